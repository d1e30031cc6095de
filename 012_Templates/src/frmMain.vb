' Declares the main ribbon window of the program as a DevExpress RibbonForm whose buttons, edit
' items, galleries, pages, groups and popup menus are held in WithEvents fields, so that handler
' methods can bind to their events with Handles clauses. The constructor must run
' InitializeComponent before any of these fields hold objects. Dispose releases the component
' container together with the form. Beside the controls, the form keeps one plain public field,
' SelectedRegion, as a value that outside code can read or set.
Imports DevExpress.BonusSkins
Imports DevExpress.LookAndFeel
Imports DevExpress.UserSkins
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports SpreadsheetGear
Imports System.ComponentModel

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only the managed pass (disposing True) disposes the container; on the finalizer pass
        ' other managed objects may already be finalized, so touching them is skipped, and the
        ' Nothing check covers a form whose container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths, so the RibbonForm still frees its own window handle
        ' and resources when the container is absent or the call comes from the finalizer.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, Handles clauses bind to whatever object a field holds
    ''' at the moment; assigning a new instance moves the event wiring to it, and setting a field to
    ''' Nothing detaches it.
    ''' </summary>
    Friend WithEvents bBorder_None As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bBorder_Around As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bBorder_All As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bBorder_InsideAll As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bBorder_InsideVertical As DevExpress.XtraBars.BarButtonItem
    ''' <summary>
    ''' A BarEditItem only stores an EditValue; its drawing and in-place editing come from the
    ''' repository item assigned to its Edit property, which is why repository items such as
    ''' RepositoryItemColorEdit2 and RepositoryItemImageComboBox1 are declared as separate fields.
    ''' </summary>
    Friend WithEvents eBorderColor As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemColorEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemColorEdit
    Friend WithEvents eBorderStyle As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemImageComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Friend WithEvents RibbonPageGroup11 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup10 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents bInsertColumn As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bDeleteColumn As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bHideColumn As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bUnhideColumn As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup12 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents bInsertRow As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bDeleteRow As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bHideRow As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bUnhideRow As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup13 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents eCellColor As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemColorEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemColorEdit
    ''' <summary>
    ''' DefaultLookAndFeel sets the default skin and paint style for every DevExpress control in the
    ''' application that does not override its own look and feel, so changing it restyles the whole
    ''' form at once.
    ''' </summary>
    Friend WithEvents DefaultLookAndFeel1 As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents RepositoryItemImageEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemImageEdit
    Friend WithEvents RepositoryItemComboBox3 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents RepositoryItemImageEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemImageEdit
    Friend WithEvents bNumber As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bText As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bUndo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bRedo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup6 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    ''' <summary>
    ''' An ApplicationMenu is a popup menu type that a ribbon drop-down button can show; it appears
    ''' only when a button with a drop-down style is linked to it.
    ''' </summary>
    Friend WithEvents PasteMenu As DevExpress.XtraBars.Ribbon.ApplicationMenu
    Friend WithEvents pPasteOver As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bPaste_nodropdown As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarEditItem1 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemZoomTrackBar1 As DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar
    Friend WithEvents RibbonPageGroup7 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents bPrintPreview As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup15 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents ImageCollection_Forms As DevExpress.Utils.ImageCollection
    Friend WithEvents GalleryControlGallery1 As DevExpress.XtraBars.Ribbon.Gallery.GalleryControlGallery
    Friend WithEvents bLokaloneSamata As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bFormaBeResursu As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bFormaKonkursine As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bAktoForma2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bDarbuSarasas As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bDefektinis As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bAktoForma3siaura As DevExpress.XtraBars.BarButtonItem
    ''' <summary>
    ''' A RibbonGalleryBarItem shows a row of gallery items inside the ribbon and opens a drop-down
    ''' with the remaining items when the row is too short; galleryForms and gallerySkins are both
    ''' of this kind.
    ''' </summary>
    Friend WithEvents galleryForms As DevExpress.XtraBars.RibbonGalleryBarItem
    Friend WithEvents groupPoskyriai As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents groupSkyriai As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPage5 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup9 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents pageIsrankos As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents Trinti As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents bDelete As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup5 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents bInsert_Pastaba As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bInsert_Resursas As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bInsert_Ikainis As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bTestLoad As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bSaveAs As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PopupMenu1 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents PopupMenu2 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents bAktoForma3plati As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bAktoForma3dortalio As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bAktoForma29gamybine As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bAktoForma29buh As DevExpress.XtraBars.BarButtonItem
    ''' <summary>
    ''' A BarLinkContainerItem holds links to other bar items and shows them as one expandable
    ''' entry, so the same button can appear both here and elsewhere without being a second object.
    ''' </summary>
    Friend WithEvents BarLinkContainerItem1 As DevExpress.XtraBars.BarLinkContainerItem
    Friend WithEvents bIsrankaDJatask As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bIsrankaDJred As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bIsrankaMedziagu As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bIsrankaIrengimu As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bIsrankaMechanizmu As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bIkainotasVeiklosGrafikas As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bAtliktuDarbuAktas As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bAktoForma30 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bSaskaitaFaktura As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bSankaupinisZurnalasDortalio As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bAtliktuDarbuSuvestine As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bObjektine As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bKompleksine As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bTurinys As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup8 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup16 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents gallerySkins As DevExpress.XtraBars.RibbonGalleryBarItem
    Friend WithEvents bFormaPilnaPlati As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bFormaPilnaSiaura As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup14 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    ''' <summary>
    ''' The current choice of listVariantai is read from and written to its EditValue; the combo box
    ''' repository item supplies only the item list and editing behaviour, so changing the list does
    ''' not by itself change the selected value.
    ''' </summary>
    Friend WithEvents listVariantai As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemComboBox4 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents RepositoryItemMemoEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
    Friend WithEvents bNaujasVariantas As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bPasalintiVarianta As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup17 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents bFreezePanes As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarLinkContainerItem2 As DevExpress.XtraBars.BarLinkContainerItem
    ''' <summary>
    ''' Unlike the surrounding fields this is a plain public Long: it is not in the component
    ''' container, it raises no event when assigned, and it starts at 0 until some code sets it.
    ''' </summary>
    Public SelectedRegion As Long
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem3 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bMetodikaSave As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPage2 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup18 As DevExpress.XtraBars.Ribbon.RibbonPageGroup

    ''' <summary>
    ''' InitializeComponent must run first, because until it returns every WithEvents field above is
    ''' Nothing and no Handles binding is attached, so any code in the constructor that touches a
    ''' control has to follow this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
