Partial Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim SuperToolTip4 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem13 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem13 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip5 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem14 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem14 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim GalleryItemGroup3 As DevExpress.XtraBars.Ribbon.GalleryItemGroup = New DevExpress.XtraBars.Ribbon.GalleryItemGroup()
        Dim GalleryItem6 As DevExpress.XtraBars.Ribbon.GalleryItem = New DevExpress.XtraBars.Ribbon.GalleryItem()
        Dim GalleryItem7 As DevExpress.XtraBars.Ribbon.GalleryItem = New DevExpress.XtraBars.Ribbon.GalleryItem()
        Dim GalleryItem8 As DevExpress.XtraBars.Ribbon.GalleryItem = New DevExpress.XtraBars.Ribbon.GalleryItem()
        Dim GalleryItem9 As DevExpress.XtraBars.Ribbon.GalleryItem = New DevExpress.XtraBars.Ribbon.GalleryItem()
        Me.RibbonControl = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.ApplicationMenu1 = New DevExpress.XtraBars.Ribbon.ApplicationMenu(Me.components)
        Me.imageCollection2 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.bSave = New DevExpress.XtraBars.BarButtonItem()
        Me.bPaste = New DevExpress.XtraBars.BarButtonItem()
        Me.PasteMenu = New DevExpress.XtraBars.Ribbon.ApplicationMenu(Me.components)
        Me.bPaste_nodropdown = New DevExpress.XtraBars.BarButtonItem()
        Me.pPasteOver = New DevExpress.XtraBars.BarButtonItem()
        Me.bCut = New DevExpress.XtraBars.BarButtonItem()
        Me.bCopy = New DevExpress.XtraBars.BarButtonItem()
        Me.bClear = New DevExpress.XtraBars.BarButtonItem()
        Me.eFontName = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemFontEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemFontEdit()
        Me.BarButtonItem8 = New DevExpress.XtraBars.BarButtonItem()
        Me.buttongroup_Font_BIU = New DevExpress.XtraBars.BarButtonGroup()
        Me.bFontBold = New DevExpress.XtraBars.BarButtonItem()
        Me.bFontItalic = New DevExpress.XtraBars.BarButtonItem()
        Me.bFontUnderline = New DevExpress.XtraBars.BarButtonItem()
        Me.eFontColor = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemColorEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemColorEdit()
        Me.eFontSize = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.buttongroup_VerticalAlignment = New DevExpress.XtraBars.BarButtonGroup()
        Me.b_AlignmentTop = New DevExpress.XtraBars.BarButtonItem()
        Me.b_AlignmentCenter = New DevExpress.XtraBars.BarButtonItem()
        Me.b_AlignmentBottom = New DevExpress.XtraBars.BarButtonItem()
        Me.buttongroup_HorizontalAlignment = New DevExpress.XtraBars.BarButtonGroup()
        Me.b_AlignmentLeft = New DevExpress.XtraBars.BarButtonItem()
        Me.b_AlignmentMiddle = New DevExpress.XtraBars.BarButtonItem()
        Me.b_AlignmentRight = New DevExpress.XtraBars.BarButtonItem()
        Me.BarSubItem1 = New DevExpress.XtraBars.BarSubItem()
        Me.bWrapText = New DevExpress.XtraBars.BarButtonItem()
        Me.bMerge = New DevExpress.XtraBars.BarButtonItem()
        Me.bUnmerge = New DevExpress.XtraBars.BarButtonItem()
        Me.eNumberFormat = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemComboBox2 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.bIncreaseDecimal = New DevExpress.XtraBars.BarButtonItem()
        Me.bDecreaseDecimal = New DevExpress.XtraBars.BarButtonItem()
        Me.bCurrency = New DevExpress.XtraBars.BarButtonItem()
        Me.bPercent = New DevExpress.XtraBars.BarButtonItem()
        Me.bBorder_Left = New DevExpress.XtraBars.BarButtonItem()
        Me.bBorder_Right = New DevExpress.XtraBars.BarButtonItem()
        Me.bBorder_Top = New DevExpress.XtraBars.BarButtonItem()
        Me.bBorder_Bottom = New DevExpress.XtraBars.BarButtonItem()
        Me.bBorder_None = New DevExpress.XtraBars.BarButtonItem()
        Me.bBorder_Around = New DevExpress.XtraBars.BarButtonItem()
        Me.bBorder_All = New DevExpress.XtraBars.BarButtonItem()
        Me.bBorder_InsideAll = New DevExpress.XtraBars.BarButtonItem()
        Me.bBorder_InsideVertical = New DevExpress.XtraBars.BarButtonItem()
        Me.eBorderColor = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemColorEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemColorEdit()
        Me.eBorderStyle = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemImageComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox()
        Me.bInsertColumn = New DevExpress.XtraBars.BarButtonItem()
        Me.bDeleteColumn = New DevExpress.XtraBars.BarButtonItem()
        Me.bHideColumn = New DevExpress.XtraBars.BarButtonItem()
        Me.bUnhideColumn = New DevExpress.XtraBars.BarButtonItem()
        Me.bInsertRow = New DevExpress.XtraBars.BarButtonItem()
        Me.bDeleteRow = New DevExpress.XtraBars.BarButtonItem()
        Me.bHideRow = New DevExpress.XtraBars.BarButtonItem()
        Me.bUnhideRow = New DevExpress.XtraBars.BarButtonItem()
        Me.eCellColor = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemColorEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemColorEdit()
        Me.bNumber = New DevExpress.XtraBars.BarButtonItem()
        Me.bText = New DevExpress.XtraBars.BarButtonItem()
        Me.bUndo = New DevExpress.XtraBars.BarButtonItem()
        Me.bRedo = New DevExpress.XtraBars.BarButtonItem()
        Me.BarEditItem1 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemZoomTrackBar1 = New DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar()
        Me.bPrintPreview = New DevExpress.XtraBars.BarButtonItem()
        Me.bLokaloneSamata = New DevExpress.XtraBars.BarButtonItem()
        Me.bFormaBeResursu = New DevExpress.XtraBars.BarButtonItem()
        Me.bFormaKonkursine = New DevExpress.XtraBars.BarButtonItem()
        Me.bAktoForma2 = New DevExpress.XtraBars.BarButtonItem()
        Me.bDarbuSarasas = New DevExpress.XtraBars.BarButtonItem()
        Me.bDefektinis = New DevExpress.XtraBars.BarButtonItem()
        Me.bAktoForma3siaura = New DevExpress.XtraBars.BarButtonItem()
        Me.bAktoForma3plati = New DevExpress.XtraBars.BarButtonItem()
        Me.bAktoForma3dortalio = New DevExpress.XtraBars.BarButtonItem()
        Me.bAktoForma29gamybine = New DevExpress.XtraBars.BarButtonItem()
        Me.bAktoForma29buh = New DevExpress.XtraBars.BarButtonItem()
        Me.BarLinkContainerItem1 = New DevExpress.XtraBars.BarLinkContainerItem()
        Me.bFormaPilnaPlati = New DevExpress.XtraBars.BarButtonItem()
        Me.bFormaPilnaSiaura = New DevExpress.XtraBars.BarButtonItem()
        Me.bIsrankaDJatask = New DevExpress.XtraBars.BarButtonItem()
        Me.bIsrankaDJred = New DevExpress.XtraBars.BarButtonItem()
        Me.bIsrankaMedziagu = New DevExpress.XtraBars.BarButtonItem()
        Me.bIsrankaMechanizmu = New DevExpress.XtraBars.BarButtonItem()
        Me.bIsrankaIrengimu = New DevExpress.XtraBars.BarButtonItem()
        Me.bIkainotasVeiklosGrafikas = New DevExpress.XtraBars.BarButtonItem()
        Me.bAtliktuDarbuAktas = New DevExpress.XtraBars.BarButtonItem()
        Me.bAktoForma30 = New DevExpress.XtraBars.BarButtonItem()
        Me.bSaskaitaFaktura = New DevExpress.XtraBars.BarButtonItem()
        Me.bSankaupinisZurnalasDortalio = New DevExpress.XtraBars.BarButtonItem()
        Me.bAtliktuDarbuSuvestine = New DevExpress.XtraBars.BarButtonItem()
        Me.bObjektine = New DevExpress.XtraBars.BarButtonItem()
        Me.bKompleksine = New DevExpress.XtraBars.BarButtonItem()
        Me.bTurinys = New DevExpress.XtraBars.BarButtonItem()
        Me.gallerySkins = New DevExpress.XtraBars.RibbonGalleryBarItem()
        Me.listVariantai = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemComboBox4 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.bNaujasVariantas = New DevExpress.XtraBars.BarButtonItem()
        Me.bPasalintiVarianta = New DevExpress.XtraBars.BarButtonItem()
        Me.bFreezePanes = New DevExpress.XtraBars.BarButtonItem()
        Me.BarLinkContainerItem2 = New DevExpress.XtraBars.BarLinkContainerItem()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem3 = New DevExpress.XtraBars.BarButtonItem()
        Me.bMetodikaSave = New DevExpress.XtraBars.BarButtonItem()
        Me.imageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup8 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup14 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPage2 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup18 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPage3 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup2 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup6 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup3 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup4 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup11 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup10 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup12 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup13 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.pageView = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.groupView = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup7 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup15 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup17 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RepositoryItemFontEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemFontEdit()
        Me.RepositoryItemSpinEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemImageEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemImageEdit()
        Me.RepositoryItemComboBox3 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.RepositoryItemImageEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemImageEdit()
        Me.RepositoryItemMemoEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit()
        Me.RibbonStatusBar = New DevExpress.XtraBars.Ribbon.RibbonStatusBar()
        Me.ImageCollection_Forms = New DevExpress.Utils.ImageCollection(Me.components)
        Me.FormulaBar1 = New SpreadsheetGear.Windows.Forms.FormulaBar()
        Me.WorkbookView1 = New SpreadsheetGear.Windows.Forms.WorkbookView()
        Me.BarButtonItem27 = New DevExpress.XtraBars.BarButtonItem()
        Me.DefaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.GalleryControlGallery1 = New DevExpress.XtraBars.Ribbon.Gallery.GalleryControlGallery()
        Me.galleryForms = New DevExpress.XtraBars.RibbonGalleryBarItem()
        Me.groupPoskyriai = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.groupSkyriai = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPage5 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup9 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.pageIsrankos = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.Trinti = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.bDelete = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroup5 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.bInsert_Pastaba = New DevExpress.XtraBars.BarButtonItem()
        Me.bInsert_Resursas = New DevExpress.XtraBars.BarButtonItem()
        Me.bInsert_Ikainis = New DevExpress.XtraBars.BarButtonItem()
        Me.bTestLoad = New DevExpress.XtraBars.BarButtonItem()
        Me.bSaveAs = New DevExpress.XtraBars.BarButtonItem()
        Me.PopupMenu1 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.PopupMenu2 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup16 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ApplicationMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imageCollection2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PasteMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemFontEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemColorEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemColorEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemImageComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemColorEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemZoomTrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemFontEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemSpinEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemImageEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemImageEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection_Forms, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.AllowKeyTips = False
        Me.RibbonControl.ApplicationButtonDropDownControl = Me.ApplicationMenu1
        Me.RibbonControl.ApplicationButtonText = Nothing
        Me.RibbonControl.ApplicationCaption = "Šablonų derinimas"
        Me.RibbonControl.ApplicationIcon = CType(resources.GetObject("RibbonControl.ApplicationIcon"), System.Drawing.Bitmap)
        Me.RibbonControl.AutoSizeItems = True
        Me.RibbonControl.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.RibbonControl.BackgroundImage = CType(resources.GetObject("RibbonControl.BackgroundImage"), System.Drawing.Image)
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.ExpandCollapseItem.Name = ""
        Me.RibbonControl.Images = Me.imageCollection2
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.RibbonControl.ExpandCollapseItem, Me.bSave, Me.bPaste, Me.bCut, Me.bCopy, Me.bClear, Me.eFontName, Me.BarButtonItem8, Me.buttongroup_Font_BIU, Me.bFontBold, Me.bFontItalic, Me.bFontUnderline, Me.eFontColor, Me.eFontSize, Me.buttongroup_VerticalAlignment, Me.b_AlignmentTop, Me.b_AlignmentCenter, Me.b_AlignmentBottom, Me.buttongroup_HorizontalAlignment, Me.b_AlignmentLeft, Me.b_AlignmentMiddle, Me.b_AlignmentRight, Me.BarSubItem1, Me.bWrapText, Me.bMerge, Me.bUnmerge, Me.eNumberFormat, Me.bIncreaseDecimal, Me.bDecreaseDecimal, Me.bCurrency, Me.bPercent, Me.bBorder_Left, Me.bBorder_Right, Me.bBorder_Top, Me.bBorder_Bottom, Me.bBorder_None, Me.bBorder_Around, Me.bBorder_All, Me.bBorder_InsideAll, Me.bBorder_InsideVertical, Me.eBorderColor, Me.eBorderStyle, Me.bInsertColumn, Me.bDeleteColumn, Me.bHideColumn, Me.bUnhideColumn, Me.bInsertRow, Me.bDeleteRow, Me.bHideRow, Me.bUnhideRow, Me.eCellColor, Me.bNumber, Me.bText, Me.bUndo, Me.bRedo, Me.pPasteOver, Me.bPaste_nodropdown, Me.BarEditItem1, Me.bPrintPreview, Me.bLokaloneSamata, Me.bFormaBeResursu, Me.bFormaKonkursine, Me.bAktoForma2, Me.bDarbuSarasas, Me.bDefektinis, Me.bAktoForma3siaura, Me.bAktoForma3plati, Me.bAktoForma3dortalio, Me.bAktoForma29gamybine, Me.bAktoForma29buh, Me.BarLinkContainerItem1, Me.bAktoForma30, Me.bSaskaitaFaktura, Me.bSankaupinisZurnalasDortalio, Me.bAtliktuDarbuSuvestine, Me.bObjektine, Me.bKompleksine, Me.bTurinys, Me.bIsrankaDJatask, Me.bIsrankaDJred, Me.bIsrankaMedziagu, Me.bIsrankaMechanizmu, Me.bIsrankaIrengimu, Me.bIkainotasVeiklosGrafikas, Me.bAtliktuDarbuAktas, Me.gallerySkins, Me.bFormaPilnaPlati, Me.bFormaPilnaSiaura, Me.listVariantai, Me.bNaujasVariantas, Me.bPasalintiVarianta, Me.bFreezePanes, Me.BarLinkContainerItem2, Me.bMetodikaSave, Me.BarButtonItem2, Me.BarButtonItem3})
        Me.RibbonControl.LargeImages = Me.imageCollection1
        Me.RibbonControl.Location = New System.Drawing.Point(0, 0)
        Me.RibbonControl.MaxItemId = 152
        Me.RibbonControl.Name = "RibbonControl"
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1, Me.RibbonPage2, Me.RibbonPage3, Me.pageView})
        Me.RibbonControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemFontEdit1, Me.RepositoryItemFontEdit2, Me.RepositoryItemColorEdit1, Me.RepositoryItemSpinEdit1, Me.RepositoryItemComboBox1, Me.RepositoryItemTextEdit1, Me.RepositoryItemTextEdit2, Me.RepositoryItemComboBox2, Me.RepositoryItemColorEdit2, Me.RepositoryItemImageComboBox1, Me.RepositoryItemColorEdit3, Me.RepositoryItemImageEdit1, Me.RepositoryItemComboBox3, Me.RepositoryItemImageEdit2, Me.RepositoryItemZoomTrackBar1, Me.RepositoryItemComboBox4, Me.RepositoryItemMemoEdit1})
        Me.RibbonControl.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonControlStyle.Office2010
        Me.RibbonControl.Size = New System.Drawing.Size(1343, 145)
        Me.RibbonControl.StatusBar = Me.RibbonStatusBar
        Me.RibbonControl.Toolbar.ItemLinks.Add(Me.bSave)
        Me.RibbonControl.Toolbar.ItemLinks.Add(Me.bPrintPreview)
        Me.RibbonControl.Toolbar.ItemLinks.Add(Me.bUndo)
        '
        'ApplicationMenu1
        '
        Me.ApplicationMenu1.Name = "ApplicationMenu1"
        Me.ApplicationMenu1.Ribbon = Me.RibbonControl
        '
        'imageCollection2
        '
        Me.imageCollection2.ImageStream = CType(resources.GetObject("imageCollection2.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imageCollection2.Images.SetKeyName(29, "line_1.png")
        Me.imageCollection2.Images.SetKeyName(30, "line_2.png")
        Me.imageCollection2.Images.SetKeyName(31, "line_3.png")
        '
        'bSave
        '
        Me.bSave.Caption = "Išsaugoti"
        Me.bSave.Glyph = CType(resources.GetObject("bSave.Glyph"), System.Drawing.Image)
        Me.bSave.Id = 1
        Me.bSave.LargeGlyph = CType(resources.GetObject("bSave.LargeGlyph"), System.Drawing.Image)
        Me.bSave.Name = "bSave"
        '
        'bPaste
        '
        Me.bPaste.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.bPaste.Caption = "Įklijuoti"
        Me.bPaste.DropDownControl = Me.PasteMenu
        Me.bPaste.Id = 3
        Me.bPaste.ImageIndex = 8
        Me.bPaste.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys))
        Me.bPaste.LargeImageIndex = 3
        Me.bPaste.Name = "bPaste"
        Me.bPaste.ShortcutKeyDisplayString = "Ctrl+V"
        ToolTipTitleItem13.Text = "Įterpia įsimintą sritį"
        ToolTipItem13.LeftIndent = 6
        SuperToolTip4.Items.Add(ToolTipTitleItem13)
        SuperToolTip4.Items.Add(ToolTipItem13)
        Me.bPaste.SuperTip = SuperToolTip4
        '
        'PasteMenu
        '
        Me.PasteMenu.ItemLinks.Add(Me.bPaste_nodropdown)
        Me.PasteMenu.ItemLinks.Add(Me.pPasteOver)
        Me.PasteMenu.Name = "PasteMenu"
        Me.PasteMenu.Ribbon = Me.RibbonControl
        '
        'bPaste_nodropdown
        '
        Me.bPaste_nodropdown.Caption = "Įklijuoti"
        Me.bPaste_nodropdown.Id = 91
        Me.bPaste_nodropdown.ImageIndex = 8
        Me.bPaste_nodropdown.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys))
        Me.bPaste_nodropdown.LargeImageIndex = 3
        Me.bPaste_nodropdown.Name = "bPaste_nodropdown"
        ToolTipTitleItem14.Text = "Įterpia įsimintą sritį"
        ToolTipItem14.LeftIndent = 6
        SuperToolTip5.Items.Add(ToolTipTitleItem14)
        SuperToolTip5.Items.Add(ToolTipItem14)
        Me.bPaste_nodropdown.SuperTip = SuperToolTip5
        '
        'pPasteOver
        '
        Me.pPasteOver.Caption = "Užtepti"
        Me.pPasteOver.Id = 90
        Me.pPasteOver.LargeImageIndex = 3
        Me.pPasteOver.Name = "pPasteOver"
        '
        'bCut
        '
        Me.bCut.Caption = "Iškirpti"
        Me.bCut.Glyph = CType(resources.GetObject("bCut.Glyph"), System.Drawing.Image)
        Me.bCut.Id = 4
        Me.bCut.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys))
        Me.bCut.LargeGlyph = CType(resources.GetObject("bCut.LargeGlyph"), System.Drawing.Image)
        Me.bCut.Name = "bCut"
        Me.bCut.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        Me.bCut.ShortcutKeyDisplayString = "Ctrl+X"
        '
        'bCopy
        '
        Me.bCopy.Caption = "Įsiminti"
        Me.bCopy.Id = 5
        Me.bCopy.ImageIndex = 1
        Me.bCopy.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys))
        Me.bCopy.Name = "bCopy"
        Me.bCopy.RibbonStyle = CType((DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText Or DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText), DevExpress.XtraBars.Ribbon.RibbonItemStyles)
        '
        'bClear
        '
        Me.bClear.Caption = "Išvalyti"
        Me.bClear.Id = 6
        Me.bClear.ImageIndex = 13
        Me.bClear.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Delete)
        Me.bClear.Name = "bClear"
        Me.bClear.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        Me.bClear.ShortcutKeyDisplayString = "Del"
        '
        'eFontName
        '
        Me.eFontName.Edit = Me.RepositoryItemFontEdit1
        Me.eFontName.EditValue = ""
        Me.eFontName.Id = 7
        Me.eFontName.Name = "eFontName"
        Me.eFontName.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        Me.eFontName.Width = 152
        '
        'RepositoryItemFontEdit1
        '
        Me.RepositoryItemFontEdit1.AutoHeight = False
        Me.RepositoryItemFontEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemFontEdit1.Name = "RepositoryItemFontEdit1"
        '
        'BarButtonItem8
        '
        Me.BarButtonItem8.Caption = "BarButtonItem8"
        Me.BarButtonItem8.Id = 11
        Me.BarButtonItem8.Name = "BarButtonItem8"
        '
        'buttongroup_Font_BIU
        '
        Me.buttongroup_Font_BIU.Caption = "buttongroup_Font_BIU"
        Me.buttongroup_Font_BIU.Id = 12
        Me.buttongroup_Font_BIU.ItemLinks.Add(Me.bFontBold)
        Me.buttongroup_Font_BIU.ItemLinks.Add(Me.bFontItalic)
        Me.buttongroup_Font_BIU.ItemLinks.Add(Me.bFontUnderline)
        Me.buttongroup_Font_BIU.Name = "buttongroup_Font_BIU"
        '
        'bFontBold
        '
        Me.bFontBold.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.bFontBold.Caption = "Pariebintas"
        Me.bFontBold.Id = 13
        Me.bFontBold.ImageIndex = 15
        Me.bFontBold.Name = "bFontBold"
        '
        'bFontItalic
        '
        Me.bFontItalic.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.bFontItalic.Caption = "Pasviręs"
        Me.bFontItalic.Id = 14
        Me.bFontItalic.ImageIndex = 16
        Me.bFontItalic.Name = "bFontItalic"
        '
        'bFontUnderline
        '
        Me.bFontUnderline.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.bFontUnderline.Caption = "Pabrauktas"
        Me.bFontUnderline.Id = 15
        Me.bFontUnderline.ImageIndex = 17
        Me.bFontUnderline.Name = "bFontUnderline"
        '
        'eFontColor
        '
        Me.eFontColor.Edit = Me.RepositoryItemColorEdit1
        Me.eFontColor.Glyph = CType(resources.GetObject("eFontColor.Glyph"), System.Drawing.Image)
        Me.eFontColor.Id = 17
        Me.eFontColor.LargeGlyph = CType(resources.GetObject("eFontColor.LargeGlyph"), System.Drawing.Image)
        Me.eFontColor.Name = "eFontColor"
        '
        'RepositoryItemColorEdit1
        '
        Me.RepositoryItemColorEdit1.AutoHeight = False
        Me.RepositoryItemColorEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemColorEdit1.Name = "RepositoryItemColorEdit1"
        '
        'eFontSize
        '
        Me.eFontSize.Edit = Me.RepositoryItemComboBox1
        Me.eFontSize.Id = 20
        Me.eFontSize.Name = "eFontSize"
        Me.eFontSize.Width = 53
        '
        'RepositoryItemComboBox1
        '
        Me.RepositoryItemComboBox1.AutoHeight = False
        Me.RepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox1.Items.AddRange(New Object() {"7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "25", "30", "35", "40", "50", "60", "70"})
        Me.RepositoryItemComboBox1.Name = "RepositoryItemComboBox1"
        '
        'buttongroup_VerticalAlignment
        '
        Me.buttongroup_VerticalAlignment.Caption = "Vertikalus lygiavimas"
        Me.buttongroup_VerticalAlignment.Id = 22
        Me.buttongroup_VerticalAlignment.ItemLinks.Add(Me.b_AlignmentTop)
        Me.buttongroup_VerticalAlignment.ItemLinks.Add(Me.b_AlignmentCenter)
        Me.buttongroup_VerticalAlignment.ItemLinks.Add(Me.b_AlignmentBottom)
        Me.buttongroup_VerticalAlignment.Name = "buttongroup_VerticalAlignment"
        '
        'b_AlignmentTop
        '
        Me.b_AlignmentTop.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.b_AlignmentTop.Caption = "b_AlignmentTop"
        Me.b_AlignmentTop.Glyph = CType(resources.GetObject("b_AlignmentTop.Glyph"), System.Drawing.Image)
        Me.b_AlignmentTop.Id = 23
        Me.b_AlignmentTop.Name = "b_AlignmentTop"
        '
        'b_AlignmentCenter
        '
        Me.b_AlignmentCenter.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.b_AlignmentCenter.Caption = "b_AlignmentCenter"
        Me.b_AlignmentCenter.Glyph = CType(resources.GetObject("b_AlignmentCenter.Glyph"), System.Drawing.Image)
        Me.b_AlignmentCenter.Id = 24
        Me.b_AlignmentCenter.Name = "b_AlignmentCenter"
        '
        'b_AlignmentBottom
        '
        Me.b_AlignmentBottom.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.b_AlignmentBottom.Caption = "b_AlignmentBottom"
        Me.b_AlignmentBottom.Glyph = CType(resources.GetObject("b_AlignmentBottom.Glyph"), System.Drawing.Image)
        Me.b_AlignmentBottom.Id = 25
        Me.b_AlignmentBottom.Name = "b_AlignmentBottom"
        '
        'buttongroup_HorizontalAlignment
        '
        Me.buttongroup_HorizontalAlignment.Caption = "Horizontalus lygiavimas"
        Me.buttongroup_HorizontalAlignment.Id = 26
        Me.buttongroup_HorizontalAlignment.ItemLinks.Add(Me.b_AlignmentLeft)
        Me.buttongroup_HorizontalAlignment.ItemLinks.Add(Me.b_AlignmentMiddle)
        Me.buttongroup_HorizontalAlignment.ItemLinks.Add(Me.b_AlignmentRight)
        Me.buttongroup_HorizontalAlignment.Name = "buttongroup_HorizontalAlignment"
        '
        'b_AlignmentLeft
        '
        Me.b_AlignmentLeft.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.b_AlignmentLeft.Caption = "b_AlignmentLeft"
        Me.b_AlignmentLeft.Id = 27
        Me.b_AlignmentLeft.ImageIndex = 18
        Me.b_AlignmentLeft.Name = "b_AlignmentLeft"
        '
        'b_AlignmentMiddle
        '
        Me.b_AlignmentMiddle.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.b_AlignmentMiddle.Caption = "b_AlignmentMiddle"
        Me.b_AlignmentMiddle.Id = 28
        Me.b_AlignmentMiddle.ImageIndex = 19
        Me.b_AlignmentMiddle.Name = "b_AlignmentMiddle"
        '
        'b_AlignmentRight
        '
        Me.b_AlignmentRight.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.b_AlignmentRight.Caption = "b_AlignmentRight"
        Me.b_AlignmentRight.Id = 29
        Me.b_AlignmentRight.ImageIndex = 20
        Me.b_AlignmentRight.Name = "b_AlignmentRight"
        '
        'BarSubItem1
        '
        Me.BarSubItem1.Caption = "BarSubItem1"
        Me.BarSubItem1.Id = 31
        Me.BarSubItem1.Name = "BarSubItem1"
        '
        'bWrapText
        '
        Me.bWrapText.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.bWrapText.Caption = "Teksto perkėlimas"
        Me.bWrapText.Glyph = CType(resources.GetObject("bWrapText.Glyph"), System.Drawing.Image)
        Me.bWrapText.Id = 33
        Me.bWrapText.ImageIndex = 25
        Me.bWrapText.Name = "bWrapText"
        '
        'bMerge
        '
        Me.bMerge.Caption = "Apjungti cėles"
        Me.bMerge.Glyph = CType(resources.GetObject("bMerge.Glyph"), System.Drawing.Image)
        Me.bMerge.Id = 34
        Me.bMerge.Name = "bMerge"
        '
        'bUnmerge
        '
        Me.bUnmerge.Caption = "Išskirti cėles"
        Me.bUnmerge.Glyph = CType(resources.GetObject("bUnmerge.Glyph"), System.Drawing.Image)
        Me.bUnmerge.Id = 35
        Me.bUnmerge.Name = "bUnmerge"
        '
        'eNumberFormat
        '
        Me.eNumberFormat.Caption = "Formatas"
        Me.eNumberFormat.Edit = Me.RepositoryItemComboBox2
        Me.eNumberFormat.Id = 55
        Me.eNumberFormat.Name = "eNumberFormat"
        Me.eNumberFormat.Width = 110
        '
        'RepositoryItemComboBox2
        '
        Me.RepositoryItemComboBox2.AutoHeight = False
        Me.RepositoryItemComboBox2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox2.Name = "RepositoryItemComboBox2"
        '
        'bIncreaseDecimal
        '
        Me.bIncreaseDecimal.Caption = "Didinti tikslumą"
        Me.bIncreaseDecimal.Glyph = CType(resources.GetObject("bIncreaseDecimal.Glyph"), System.Drawing.Image)
        Me.bIncreaseDecimal.Id = 56
        Me.bIncreaseDecimal.Name = "bIncreaseDecimal"
        Me.bIncreaseDecimal.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bDecreaseDecimal
        '
        Me.bDecreaseDecimal.Caption = "Mažinti tikslumą"
        Me.bDecreaseDecimal.Glyph = CType(resources.GetObject("bDecreaseDecimal.Glyph"), System.Drawing.Image)
        Me.bDecreaseDecimal.Id = 57
        Me.bDecreaseDecimal.Name = "bDecreaseDecimal"
        Me.bDecreaseDecimal.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bCurrency
        '
        Me.bCurrency.Caption = "Valiuta"
        Me.bCurrency.Glyph = CType(resources.GetObject("bCurrency.Glyph"), System.Drawing.Image)
        Me.bCurrency.Id = 58
        Me.bCurrency.Name = "bCurrency"
        Me.bCurrency.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bPercent
        '
        Me.bPercent.Caption = "Procentas"
        Me.bPercent.Glyph = CType(resources.GetObject("bPercent.Glyph"), System.Drawing.Image)
        Me.bPercent.Id = 59
        Me.bPercent.Name = "bPercent"
        Me.bPercent.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bBorder_Left
        '
        Me.bBorder_Left.Caption = "Rėmelis kairėje"
        Me.bBorder_Left.Glyph = CType(resources.GetObject("bBorder_Left.Glyph"), System.Drawing.Image)
        Me.bBorder_Left.Id = 60
        Me.bBorder_Left.Name = "bBorder_Left"
        Me.bBorder_Left.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bBorder_Right
        '
        Me.bBorder_Right.Caption = "Rėmelis dešinėje"
        Me.bBorder_Right.Glyph = CType(resources.GetObject("bBorder_Right.Glyph"), System.Drawing.Image)
        Me.bBorder_Right.Id = 61
        Me.bBorder_Right.Name = "bBorder_Right"
        Me.bBorder_Right.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bBorder_Top
        '
        Me.bBorder_Top.Caption = "Rėmelis viršuje"
        Me.bBorder_Top.Glyph = CType(resources.GetObject("bBorder_Top.Glyph"), System.Drawing.Image)
        Me.bBorder_Top.Id = 62
        Me.bBorder_Top.Name = "bBorder_Top"
        Me.bBorder_Top.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bBorder_Bottom
        '
        Me.bBorder_Bottom.Caption = "Rėmelis apačioje"
        Me.bBorder_Bottom.Glyph = CType(resources.GetObject("bBorder_Bottom.Glyph"), System.Drawing.Image)
        Me.bBorder_Bottom.Id = 63
        Me.bBorder_Bottom.Name = "bBorder_Bottom"
        Me.bBorder_Bottom.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bBorder_None
        '
        Me.bBorder_None.Caption = "Jokių rėmelių"
        Me.bBorder_None.Glyph = CType(resources.GetObject("bBorder_None.Glyph"), System.Drawing.Image)
        Me.bBorder_None.Id = 64
        Me.bBorder_None.Name = "bBorder_None"
        Me.bBorder_None.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bBorder_Around
        '
        Me.bBorder_Around.Caption = "Rėmeliai aplink"
        Me.bBorder_Around.Glyph = CType(resources.GetObject("bBorder_Around.Glyph"), System.Drawing.Image)
        Me.bBorder_Around.Id = 65
        Me.bBorder_Around.Name = "bBorder_Around"
        Me.bBorder_Around.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bBorder_All
        '
        Me.bBorder_All.Caption = "Rėmeliai ištisai"
        Me.bBorder_All.Glyph = CType(resources.GetObject("bBorder_All.Glyph"), System.Drawing.Image)
        Me.bBorder_All.Id = 66
        Me.bBorder_All.Name = "bBorder_All"
        Me.bBorder_All.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bBorder_InsideAll
        '
        Me.bBorder_InsideAll.Caption = "Rėmeliai viduje"
        Me.bBorder_InsideAll.Glyph = CType(resources.GetObject("bBorder_InsideAll.Glyph"), System.Drawing.Image)
        Me.bBorder_InsideAll.Id = 67
        Me.bBorder_InsideAll.Name = "bBorder_InsideAll"
        Me.bBorder_InsideAll.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bBorder_InsideVertical
        '
        Me.bBorder_InsideVertical.Caption = "Rėmeliai vertikaliai viduje"
        Me.bBorder_InsideVertical.Glyph = CType(resources.GetObject("bBorder_InsideVertical.Glyph"), System.Drawing.Image)
        Me.bBorder_InsideVertical.Id = 68
        Me.bBorder_InsideVertical.Name = "bBorder_InsideVertical"
        Me.bBorder_InsideVertical.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'eBorderColor
        '
        Me.eBorderColor.Caption = "Spalva"
        Me.eBorderColor.Edit = Me.RepositoryItemColorEdit2
        Me.eBorderColor.EditHeight = 32
        Me.eBorderColor.Id = 70
        Me.eBorderColor.Name = "eBorderColor"
        '
        'RepositoryItemColorEdit2
        '
        Me.RepositoryItemColorEdit2.AutoHeight = False
        Me.RepositoryItemColorEdit2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemColorEdit2.Name = "RepositoryItemColorEdit2"
        '
        'eBorderStyle
        '
        Me.eBorderStyle.Caption = "Storis"
        Me.eBorderStyle.Edit = Me.RepositoryItemImageComboBox1
        Me.eBorderStyle.Id = 71
        Me.eBorderStyle.Name = "eBorderStyle"
        '
        'RepositoryItemImageComboBox1
        '
        Me.RepositoryItemImageComboBox1.AutoHeight = False
        Me.RepositoryItemImageComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemImageComboBox1.Items.AddRange(New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", "1", 29), New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", "2", 30), New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", "3", 31)})
        Me.RepositoryItemImageComboBox1.LargeImages = Me.imageCollection2
        Me.RepositoryItemImageComboBox1.Name = "RepositoryItemImageComboBox1"
        Me.RepositoryItemImageComboBox1.SmallImages = Me.imageCollection2
        '
        'bInsertColumn
        '
        Me.bInsertColumn.Caption = "Įterpti"
        Me.bInsertColumn.Glyph = CType(resources.GetObject("bInsertColumn.Glyph"), System.Drawing.Image)
        Me.bInsertColumn.Id = 73
        Me.bInsertColumn.LargeGlyph = CType(resources.GetObject("bInsertColumn.LargeGlyph"), System.Drawing.Image)
        Me.bInsertColumn.Name = "bInsertColumn"
        '
        'bDeleteColumn
        '
        Me.bDeleteColumn.Caption = "Pašalinti"
        Me.bDeleteColumn.Glyph = CType(resources.GetObject("bDeleteColumn.Glyph"), System.Drawing.Image)
        Me.bDeleteColumn.Id = 74
        Me.bDeleteColumn.LargeGlyph = CType(resources.GetObject("bDeleteColumn.LargeGlyph"), System.Drawing.Image)
        Me.bDeleteColumn.Name = "bDeleteColumn"
        Me.bDeleteColumn.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        '
        'bHideColumn
        '
        Me.bHideColumn.Caption = "Slėpti"
        Me.bHideColumn.Glyph = CType(resources.GetObject("bHideColumn.Glyph"), System.Drawing.Image)
        Me.bHideColumn.Id = 75
        Me.bHideColumn.Name = "bHideColumn"
        '
        'bUnhideColumn
        '
        Me.bUnhideColumn.Caption = "Rodyti"
        Me.bUnhideColumn.Glyph = CType(resources.GetObject("bUnhideColumn.Glyph"), System.Drawing.Image)
        Me.bUnhideColumn.Id = 76
        Me.bUnhideColumn.Name = "bUnhideColumn"
        '
        'bInsertRow
        '
        Me.bInsertRow.Caption = "Įterpti"
        Me.bInsertRow.Id = 77
        Me.bInsertRow.LargeGlyph = CType(resources.GetObject("bInsertRow.LargeGlyph"), System.Drawing.Image)
        Me.bInsertRow.Name = "bInsertRow"
        '
        'bDeleteRow
        '
        Me.bDeleteRow.Caption = "Pašalinti"
        Me.bDeleteRow.Glyph = CType(resources.GetObject("bDeleteRow.Glyph"), System.Drawing.Image)
        Me.bDeleteRow.Id = 78
        Me.bDeleteRow.LargeGlyph = CType(resources.GetObject("bDeleteRow.LargeGlyph"), System.Drawing.Image)
        Me.bDeleteRow.Name = "bDeleteRow"
        Me.bDeleteRow.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        '
        'bHideRow
        '
        Me.bHideRow.Caption = "Slėpti"
        Me.bHideRow.Glyph = CType(resources.GetObject("bHideRow.Glyph"), System.Drawing.Image)
        Me.bHideRow.Id = 79
        Me.bHideRow.Name = "bHideRow"
        '
        'bUnhideRow
        '
        Me.bUnhideRow.Caption = "Rodyti"
        Me.bUnhideRow.Glyph = CType(resources.GetObject("bUnhideRow.Glyph"), System.Drawing.Image)
        Me.bUnhideRow.Id = 80
        Me.bUnhideRow.Name = "bUnhideRow"
        '
        'eCellColor
        '
        Me.eCellColor.Edit = Me.RepositoryItemColorEdit3
        Me.eCellColor.Glyph = CType(resources.GetObject("eCellColor.Glyph"), System.Drawing.Image)
        Me.eCellColor.Id = 82
        Me.eCellColor.Name = "eCellColor"
        '
        'RepositoryItemColorEdit3
        '
        Me.RepositoryItemColorEdit3.AutoHeight = False
        Me.RepositoryItemColorEdit3.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemColorEdit3.Name = "RepositoryItemColorEdit3"
        '
        'bNumber
        '
        Me.bNumber.Caption = "Skaičius"
        Me.bNumber.Glyph = CType(resources.GetObject("bNumber.Glyph"), System.Drawing.Image)
        Me.bNumber.Id = 86
        Me.bNumber.Name = "bNumber"
        Me.bNumber.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bText
        '
        Me.bText.Caption = "Tekstas"
        Me.bText.Glyph = CType(resources.GetObject("bText.Glyph"), System.Drawing.Image)
        Me.bText.Id = 87
        Me.bText.Name = "bText"
        Me.bText.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bUndo
        '
        Me.bUndo.Caption = "Atgal"
        Me.bUndo.Id = 88
        Me.bUndo.ImageIndex = 11
        Me.bUndo.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys))
        Me.bUndo.LargeImageIndex = 5
        Me.bUndo.Name = "bUndo"
        '
        'bRedo
        '
        Me.bRedo.Caption = "Pimyn"
        Me.bRedo.Id = 89
        Me.bRedo.ImageIndex = 23
        Me.bRedo.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys))
        Me.bRedo.Name = "bRedo"
        '
        'BarEditItem1
        '
        Me.BarEditItem1.Caption = "Mastelis"
        Me.BarEditItem1.Edit = Me.RepositoryItemZoomTrackBar1
        Me.BarEditItem1.EditValue = CType(100, Short)
        Me.BarEditItem1.Id = 99
        Me.BarEditItem1.ItemAppearance.Normal.BackColor = System.Drawing.Color.Transparent
        Me.BarEditItem1.ItemAppearance.Normal.Options.UseBackColor = True
        Me.BarEditItem1.Name = "BarEditItem1"
        Me.BarEditItem1.Width = 250
        '
        'RepositoryItemZoomTrackBar1
        '
        Me.RepositoryItemZoomTrackBar1.AllowFocused = False
        Me.RepositoryItemZoomTrackBar1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RepositoryItemZoomTrackBar1.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.RepositoryItemZoomTrackBar1.LargeChange = 10
        Me.RepositoryItemZoomTrackBar1.LookAndFeel.SkinName = "Office 2010 Silver"
        Me.RepositoryItemZoomTrackBar1.Maximum = 400
        Me.RepositoryItemZoomTrackBar1.Minimum = 10
        Me.RepositoryItemZoomTrackBar1.Name = "RepositoryItemZoomTrackBar1"
        Me.RepositoryItemZoomTrackBar1.ScrollThumbStyle = DevExpress.XtraEditors.Repository.ScrollThumbStyle.ArrowDownRight
        Me.RepositoryItemZoomTrackBar1.ShowValueToolTip = True
        '
        'bPrintPreview
        '
        Me.bPrintPreview.Caption = "Spausdinimo peržiūra"
        Me.bPrintPreview.Glyph = CType(resources.GetObject("bPrintPreview.Glyph"), System.Drawing.Image)
        Me.bPrintPreview.Id = 110
        Me.bPrintPreview.LargeGlyph = CType(resources.GetObject("bPrintPreview.LargeGlyph"), System.Drawing.Image)
        Me.bPrintPreview.Name = "bPrintPreview"
        '
        'bLokaloneSamata
        '
        Me.bLokaloneSamata.Caption = "Lokalinė sąmata"
        Me.bLokaloneSamata.Glyph = CType(resources.GetObject("bLokaloneSamata.Glyph"), System.Drawing.Image)
        Me.bLokaloneSamata.Id = 112
        Me.bLokaloneSamata.ItemAppearance.Normal.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.bLokaloneSamata.ItemAppearance.Normal.Options.UseFont = True
        Me.bLokaloneSamata.Name = "bLokaloneSamata"
        Me.bLokaloneSamata.Tag = "samata"
        '
        'bFormaBeResursu
        '
        Me.bFormaBeResursu.Caption = "Forma ""be resursų"""
        Me.bFormaBeResursu.Id = 113
        Me.bFormaBeResursu.LargeGlyph = CType(resources.GetObject("bFormaBeResursu.LargeGlyph"), System.Drawing.Image)
        Me.bFormaBeResursu.Name = "bFormaBeResursu"
        Me.bFormaBeResursu.Tag = "samataBR"
        '
        'bFormaKonkursine
        '
        Me.bFormaKonkursine.Caption = "Forma ""konkursinė"""
        Me.bFormaKonkursine.Id = 114
        Me.bFormaKonkursine.ItemAppearance.Normal.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.bFormaKonkursine.ItemAppearance.Normal.Options.UseFont = True
        Me.bFormaKonkursine.LargeGlyph = CType(resources.GetObject("bFormaKonkursine.LargeGlyph"), System.Drawing.Image)
        Me.bFormaKonkursine.Name = "bFormaKonkursine"
        Me.bFormaKonkursine.Tag = "samataK"
        '
        'bAktoForma2
        '
        Me.bAktoForma2.Caption = "Akto forma Nr. 2"
        Me.bAktoForma2.Id = 115
        Me.bAktoForma2.ItemAppearance.Normal.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.bAktoForma2.ItemAppearance.Normal.Options.UseFont = True
        Me.bAktoForma2.LargeGlyph = CType(resources.GetObject("bAktoForma2.LargeGlyph"), System.Drawing.Image)
        Me.bAktoForma2.Name = "bAktoForma2"
        Me.bAktoForma2.Tag = "AktoF2"
        '
        'bDarbuSarasas
        '
        Me.bDarbuSarasas.Caption = "Darbų sąrašas"
        Me.bDarbuSarasas.Id = 116
        Me.bDarbuSarasas.Name = "bDarbuSarasas"
        Me.bDarbuSarasas.Tag = "DarbuSarasas"
        '
        'bDefektinis
        '
        Me.bDefektinis.Caption = "Defektinis žiniaraštis"
        Me.bDefektinis.Id = 117
        Me.bDefektinis.Name = "bDefektinis"
        Me.bDefektinis.Tag = "Defektinis"
        '
        'bAktoForma3siaura
        '
        Me.bAktoForma3siaura.Caption = "Akto forma Nr. 3 (siaura)"
        Me.bAktoForma3siaura.Id = 118
        Me.bAktoForma3siaura.ItemAppearance.Normal.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.bAktoForma3siaura.ItemAppearance.Normal.Options.UseFont = True
        Me.bAktoForma3siaura.Name = "bAktoForma3siaura"
        Me.bAktoForma3siaura.Tag = "AktoF3s"
        '
        'bAktoForma3plati
        '
        Me.bAktoForma3plati.Caption = "Akto forma Nr. 3 (plati)"
        Me.bAktoForma3plati.Id = 119
        Me.bAktoForma3plati.ItemAppearance.Normal.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.bAktoForma3plati.ItemAppearance.Normal.Options.UseFont = True
        Me.bAktoForma3plati.Name = "bAktoForma3plati"
        Me.bAktoForma3plati.Tag = "AktoF3p"
        '
        'bAktoForma3dortalio
        '
        Me.bAktoForma3dortalio.Caption = "Akto forma Nr. 3 (Taldaro'io)"
        Me.bAktoForma3dortalio.Id = 120
        Me.bAktoForma3dortalio.Name = "bAktoForma3dortalio"
        Me.bAktoForma3dortalio.Tag = "AktoF3dortalio"
        '
        'bAktoForma29gamybine
        '
        Me.bAktoForma29gamybine.Caption = "Akto forma Nr. 29 (gamybinė)"
        Me.bAktoForma29gamybine.Id = 121
        Me.bAktoForma29gamybine.Name = "bAktoForma29gamybine"
        Me.bAktoForma29gamybine.Tag = "AktoF29g"
        '
        'bAktoForma29buh
        '
        Me.bAktoForma29buh.Caption = "Akto forma Nr. 29 (buhalterinė)"
        Me.bAktoForma29buh.Id = 122
        Me.bAktoForma29buh.Name = "bAktoForma29buh"
        Me.bAktoForma29buh.Tag = "AktoF29buh"
        '
        'BarLinkContainerItem1
        '
        Me.BarLinkContainerItem1.Caption = "Šablonai"
        Me.BarLinkContainerItem1.Glyph = CType(resources.GetObject("BarLinkContainerItem1.Glyph"), System.Drawing.Image)
        Me.BarLinkContainerItem1.Id = 123
        Me.BarLinkContainerItem1.LargeGlyph = CType(resources.GetObject("BarLinkContainerItem1.LargeGlyph"), System.Drawing.Image)
        Me.BarLinkContainerItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bLokaloneSamata), New DevExpress.XtraBars.LinkPersistInfo(Me.bFormaPilnaPlati), New DevExpress.XtraBars.LinkPersistInfo(Me.bFormaPilnaSiaura), New DevExpress.XtraBars.LinkPersistInfo(Me.bFormaBeResursu), New DevExpress.XtraBars.LinkPersistInfo(Me.bFormaKonkursine), New DevExpress.XtraBars.LinkPersistInfo(Me.bDarbuSarasas), New DevExpress.XtraBars.LinkPersistInfo(Me.bDefektinis), New DevExpress.XtraBars.LinkPersistInfo(Me.bIsrankaDJatask, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bIsrankaDJred), New DevExpress.XtraBars.LinkPersistInfo(Me.bIsrankaMedziagu), New DevExpress.XtraBars.LinkPersistInfo(Me.bIsrankaMechanizmu), New DevExpress.XtraBars.LinkPersistInfo(Me.bIsrankaIrengimu), New DevExpress.XtraBars.LinkPersistInfo(Me.bIkainotasVeiklosGrafikas, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bAtliktuDarbuAktas, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bAktoForma2), New DevExpress.XtraBars.LinkPersistInfo(Me.bAktoForma3siaura), New DevExpress.XtraBars.LinkPersistInfo(Me.bAktoForma3plati), New DevExpress.XtraBars.LinkPersistInfo(Me.bAktoForma3dortalio), New DevExpress.XtraBars.LinkPersistInfo(Me.bAktoForma29gamybine), New DevExpress.XtraBars.LinkPersistInfo(Me.bAktoForma29buh), New DevExpress.XtraBars.LinkPersistInfo(Me.bAktoForma30), New DevExpress.XtraBars.LinkPersistInfo(Me.bSaskaitaFaktura), New DevExpress.XtraBars.LinkPersistInfo(Me.bSankaupinisZurnalasDortalio), New DevExpress.XtraBars.LinkPersistInfo(Me.bAtliktuDarbuSuvestine), New DevExpress.XtraBars.LinkPersistInfo(Me.bObjektine, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bKompleksine), New DevExpress.XtraBars.LinkPersistInfo(Me.bTurinys, True)})
        Me.BarLinkContainerItem1.MenuDrawMode = DevExpress.XtraBars.MenuDrawMode.SmallImagesText
        Me.BarLinkContainerItem1.Name = "BarLinkContainerItem1"
        '
        'bFormaPilnaPlati
        '
        Me.bFormaPilnaPlati.Caption = "Forma ""pilna plati"""
        Me.bFormaPilnaPlati.Id = 139
        Me.bFormaPilnaPlati.Name = "bFormaPilnaPlati"
        Me.bFormaPilnaPlati.Tag = "SamataPP"
        '
        'bFormaPilnaSiaura
        '
        Me.bFormaPilnaSiaura.Caption = "Forma ""pilna siaura"""
        Me.bFormaPilnaSiaura.Id = 140
        Me.bFormaPilnaSiaura.Name = "bFormaPilnaSiaura"
        Me.bFormaPilnaSiaura.Tag = "SamataPS"
        '
        'bIsrankaDJatask
        '
        Me.bIsrankaDJatask.Caption = "Darbo jėgos išranka (ataskaitoms)"
        Me.bIsrankaDJatask.Id = 131
        Me.bIsrankaDJatask.Name = "bIsrankaDJatask"
        Me.bIsrankaDJatask.Tag = "IsrankaDJa"
        '
        'bIsrankaDJred
        '
        Me.bIsrankaDJred.Caption = "Darbo jėgos išranka (redagavimui)"
        Me.bIsrankaDJred.Id = 132
        Me.bIsrankaDJred.Name = "bIsrankaDJred"
        Me.bIsrankaDJred.Tag = "IsrankaDJr"
        '
        'bIsrankaMedziagu
        '
        Me.bIsrankaMedziagu.Caption = "Medžiagų išranka"
        Me.bIsrankaMedziagu.Id = 133
        Me.bIsrankaMedziagu.Name = "bIsrankaMedziagu"
        Me.bIsrankaMedziagu.Tag = "IsrankaMed"
        '
        'bIsrankaMechanizmu
        '
        Me.bIsrankaMechanizmu.Caption = "Mechanizmų išranka"
        Me.bIsrankaMechanizmu.Id = 134
        Me.bIsrankaMechanizmu.Name = "bIsrankaMechanizmu"
        Me.bIsrankaMechanizmu.Tag = "IsrankaMech"
        '
        'bIsrankaIrengimu
        '
        Me.bIsrankaIrengimu.Caption = "Įrengimų išranka"
        Me.bIsrankaIrengimu.Id = 135
        Me.bIsrankaIrengimu.Name = "bIsrankaIrengimu"
        Me.bIsrankaIrengimu.Tag = "IsrankaIreng"
        '
        'bIkainotasVeiklosGrafikas
        '
        Me.bIkainotasVeiklosGrafikas.Caption = "Įkainotas veiklos grafikas"
        Me.bIkainotasVeiklosGrafikas.Id = 136
        Me.bIkainotasVeiklosGrafikas.Name = "bIkainotasVeiklosGrafikas"
        Me.bIkainotasVeiklosGrafikas.Tag = "IVG"
        '
        'bAtliktuDarbuAktas
        '
        Me.bAtliktuDarbuAktas.Caption = "Atliktų darbų aktas"
        Me.bAtliktuDarbuAktas.Glyph = CType(resources.GetObject("bAtliktuDarbuAktas.Glyph"), System.Drawing.Image)
        Me.bAtliktuDarbuAktas.Id = 137
        Me.bAtliktuDarbuAktas.Name = "bAtliktuDarbuAktas"
        Me.bAtliktuDarbuAktas.Tag = "aktas"
        '
        'bAktoForma30
        '
        Me.bAktoForma30.Caption = "Akto forma Nr. 30"
        Me.bAktoForma30.Id = 124
        Me.bAktoForma30.Name = "bAktoForma30"
        Me.bAktoForma30.Tag = "AktoF30"
        '
        'bSaskaitaFaktura
        '
        Me.bSaskaitaFaktura.Caption = "Sąskaita faktūra"
        Me.bSaskaitaFaktura.Id = 125
        Me.bSaskaitaFaktura.Name = "bSaskaitaFaktura"
        Me.bSaskaitaFaktura.Tag = "sf"
        '
        'bSankaupinisZurnalasDortalio
        '
        Me.bSankaupinisZurnalasDortalio.Caption = "Sankaupinis žurnalas (Taldaro'io forma)"
        Me.bSankaupinisZurnalasDortalio.Id = 126
        Me.bSankaupinisZurnalasDortalio.Name = "bSankaupinisZurnalasDortalio"
        Me.bSankaupinisZurnalasDortalio.Tag = "Sankaup"
        '
        'bAtliktuDarbuSuvestine
        '
        Me.bAtliktuDarbuSuvestine.Caption = "Atliktų darbų suvestinė"
        Me.bAtliktuDarbuSuvestine.Id = 127
        Me.bAtliktuDarbuSuvestine.Name = "bAtliktuDarbuSuvestine"
        Me.bAtliktuDarbuSuvestine.Tag = "atld"
        '
        'bObjektine
        '
        Me.bObjektine.Caption = "Objektinė sąmata"
        Me.bObjektine.Glyph = CType(resources.GetObject("bObjektine.Glyph"), System.Drawing.Image)
        Me.bObjektine.Id = 128
        Me.bObjektine.Name = "bObjektine"
        Me.bObjektine.Tag = "objektine"
        '
        'bKompleksine
        '
        Me.bKompleksine.Caption = "Kompleksinė suvestinė sąmata"
        Me.bKompleksine.Glyph = CType(resources.GetObject("bKompleksine.Glyph"), System.Drawing.Image)
        Me.bKompleksine.Id = 129
        Me.bKompleksine.Name = "bKompleksine"
        Me.bKompleksine.Tag = "kompleksine"
        '
        'bTurinys
        '
        Me.bTurinys.Caption = "Turinys"
        Me.bTurinys.Id = 130
        Me.bTurinys.Name = "bTurinys"
        Me.bTurinys.Tag = "turinys"
        '
        'gallerySkins
        '
        Me.gallerySkins.Caption = "Formos"
        Me.gallerySkins.Id = 138
        Me.gallerySkins.Name = "gallerySkins"
        '
        'listVariantai
        '
        Me.listVariantai.Caption = "Variantas:"
        Me.listVariantai.Edit = Me.RepositoryItemComboBox4
        Me.listVariantai.EditValue = "Standartinis"
        Me.listVariantai.Id = 142
        Me.listVariantai.Name = "listVariantai"
        Me.listVariantai.Width = 190
        '
        'RepositoryItemComboBox4
        '
        Me.RepositoryItemComboBox4.AutoHeight = False
        Me.RepositoryItemComboBox4.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox4.Items.AddRange(New Object() {"Standartinė", "Su fiksuotomis išlaidomis prieš PVM", "Su fiksuotomis išlaidomis po PVM"})
        Me.RepositoryItemComboBox4.Name = "RepositoryItemComboBox4"
        '
        'bNaujasVariantas
        '
        Me.bNaujasVariantas.Caption = "Naujas..."
        Me.bNaujasVariantas.Id = 145
        Me.bNaujasVariantas.Name = "bNaujasVariantas"
        '
        'bPasalintiVarianta
        '
        Me.bPasalintiVarianta.Caption = "Pašalinti..."
        Me.bPasalintiVarianta.Id = 146
        Me.bPasalintiVarianta.Name = "bPasalintiVarianta"
        '
        'bFreezePanes
        '
        Me.bFreezePanes.Caption = "Užfiksuota sritis"
        Me.bFreezePanes.Id = 147
        Me.bFreezePanes.LargeGlyph = CType(resources.GetObject("bFreezePanes.LargeGlyph"), System.Drawing.Image)
        Me.bFreezePanes.Name = "bFreezePanes"
        '
        'BarLinkContainerItem2
        '
        Me.BarLinkContainerItem2.Caption = "Metodikos"
        Me.BarLinkContainerItem2.Id = 148
        Me.BarLinkContainerItem2.LargeGlyph = CType(resources.GetObject("BarLinkContainerItem2.LargeGlyph"), System.Drawing.Image)
        Me.BarLinkContainerItem2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem2), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem3)})
        Me.BarLinkContainerItem2.Name = "BarLinkContainerItem2"
        '
        'BarButtonItem2
        '
        Me.BarButtonItem2.Caption = "M1 Standartinė SES"
        Me.BarButtonItem2.Id = 150
        Me.BarButtonItem2.Name = "BarButtonItem2"
        '
        'BarButtonItem3
        '
        Me.BarButtonItem3.Caption = "M2 Standartinė Jalronex"
        Me.BarButtonItem3.Id = 151
        Me.BarButtonItem3.Name = "BarButtonItem3"
        '
        'bMetodikaSave
        '
        Me.bMetodikaSave.Caption = "Išsaugoti"
        Me.bMetodikaSave.Id = 149
        Me.bMetodikaSave.LargeGlyph = CType(resources.GetObject("bMetodikaSave.LargeGlyph"), System.Drawing.Image)
        Me.bMetodikaSave.Name = "bMetodikaSave"
        '
        'imageCollection1
        '
        Me.imageCollection1.ImageSize = New System.Drawing.Size(32, 32)
        Me.imageCollection1.ImageStream = CType(resources.GetObject("imageCollection1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        '
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup8, Me.RibbonPageGroup14})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "Pagrindinis"
        '
        'RibbonPageGroup8
        '
        Me.RibbonPageGroup8.ItemLinks.Add(Me.BarLinkContainerItem1)
        Me.RibbonPageGroup8.ItemLinks.Add(Me.bSave)
        Me.RibbonPageGroup8.ItemLinks.Add(Me.bPrintPreview)
        Me.RibbonPageGroup8.Name = "RibbonPageGroup8"
        Me.RibbonPageGroup8.Text = "Šablonai"
        '
        'RibbonPageGroup14
        '
        Me.RibbonPageGroup14.ItemLinks.Add(Me.listVariantai)
        Me.RibbonPageGroup14.ItemLinks.Add(Me.bNaujasVariantas, True)
        Me.RibbonPageGroup14.ItemLinks.Add(Me.bPasalintiVarianta)
        Me.RibbonPageGroup14.Name = "RibbonPageGroup14"
        Me.RibbonPageGroup14.Text = "Variantai"
        '
        'RibbonPage2
        '
        Me.RibbonPage2.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup18})
        Me.RibbonPage2.Name = "RibbonPage2"
        Me.RibbonPage2.Text = "Skaičiavimo metodikos"
        '
        'RibbonPageGroup18
        '
        Me.RibbonPageGroup18.ItemLinks.Add(Me.BarLinkContainerItem2)
        Me.RibbonPageGroup18.ItemLinks.Add(Me.bMetodikaSave)
        Me.RibbonPageGroup18.Name = "RibbonPageGroup18"
        Me.RibbonPageGroup18.Text = "Metodikos"
        '
        'RibbonPage3
        '
        Me.RibbonPage3.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup2, Me.RibbonPageGroup6, Me.RibbonPageGroup3, Me.RibbonPageGroup4, Me.RibbonPageGroup11, Me.RibbonPageGroup10, Me.RibbonPageGroup12, Me.RibbonPageGroup13})
        Me.RibbonPage3.Name = "RibbonPage3"
        Me.RibbonPage3.Text = "Redagavimas"
        '
        'RibbonPageGroup2
        '
        Me.RibbonPageGroup2.ItemLinks.Add(Me.bPaste)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.bCut)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.bCopy)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.bClear)
        Me.RibbonPageGroup2.Name = "RibbonPageGroup2"
        Me.RibbonPageGroup2.Text = "Mainų sritis"
        '
        'RibbonPageGroup6
        '
        Me.RibbonPageGroup6.ItemLinks.Add(Me.bUndo)
        Me.RibbonPageGroup6.ItemLinks.Add(Me.bRedo)
        Me.RibbonPageGroup6.Name = "RibbonPageGroup6"
        Me.RibbonPageGroup6.Text = "Veiksmai"
        '
        'RibbonPageGroup3
        '
        Me.RibbonPageGroup3.ItemLinks.Add(Me.eFontName, False, "", "", True)
        Me.RibbonPageGroup3.ItemLinks.Add(Me.eFontSize, False, "", "", True)
        Me.RibbonPageGroup3.ItemLinks.Add(Me.buttongroup_Font_BIU)
        Me.RibbonPageGroup3.ItemLinks.Add(Me.eFontColor, False, "", "", True)
        Me.RibbonPageGroup3.ItemLinks.Add(Me.eCellColor, False, "", "", True)
        Me.RibbonPageGroup3.Name = "RibbonPageGroup3"
        Me.RibbonPageGroup3.Text = "Šriftas"
        '
        'RibbonPageGroup4
        '
        Me.RibbonPageGroup4.ItemLinks.Add(Me.buttongroup_VerticalAlignment)
        Me.RibbonPageGroup4.ItemLinks.Add(Me.buttongroup_HorizontalAlignment)
        Me.RibbonPageGroup4.ItemLinks.Add(Me.bWrapText, True)
        Me.RibbonPageGroup4.ItemLinks.Add(Me.bMerge)
        Me.RibbonPageGroup4.ItemLinks.Add(Me.bUnmerge)
        Me.RibbonPageGroup4.Name = "RibbonPageGroup4"
        Me.RibbonPageGroup4.Text = "Lygiavimas"
        '
        'RibbonPageGroup11
        '
        Me.RibbonPageGroup11.ItemLinks.Add(Me.bBorder_Around)
        Me.RibbonPageGroup11.ItemLinks.Add(Me.bBorder_Left)
        Me.RibbonPageGroup11.ItemLinks.Add(Me.bBorder_All)
        Me.RibbonPageGroup11.ItemLinks.Add(Me.bBorder_Top)
        Me.RibbonPageGroup11.ItemLinks.Add(Me.bBorder_None)
        Me.RibbonPageGroup11.ItemLinks.Add(Me.bBorder_Bottom)
        Me.RibbonPageGroup11.ItemLinks.Add(Me.bBorder_InsideAll)
        Me.RibbonPageGroup11.ItemLinks.Add(Me.bBorder_Right)
        Me.RibbonPageGroup11.ItemLinks.Add(Me.bBorder_InsideVertical)
        Me.RibbonPageGroup11.ItemLinks.Add(Me.eBorderColor, True)
        Me.RibbonPageGroup11.ItemLinks.Add(Me.eBorderStyle)
        Me.RibbonPageGroup11.Name = "RibbonPageGroup11"
        Me.RibbonPageGroup11.Text = "Rėmeliai"
        '
        'RibbonPageGroup10
        '
        Me.RibbonPageGroup10.ItemLinks.Add(Me.eNumberFormat, False, "", "", True)
        Me.RibbonPageGroup10.ItemLinks.Add(Me.bCurrency, False, "", "", True)
        Me.RibbonPageGroup10.ItemLinks.Add(Me.bPercent, False, "", "", True)
        Me.RibbonPageGroup10.ItemLinks.Add(Me.bNumber, False, "", "", True)
        Me.RibbonPageGroup10.ItemLinks.Add(Me.bText, False, "", "", True)
        Me.RibbonPageGroup10.ItemLinks.Add(Me.bIncreaseDecimal, True, "", "", True)
        Me.RibbonPageGroup10.ItemLinks.Add(Me.bDecreaseDecimal, False, "", "", True)
        Me.RibbonPageGroup10.Name = "RibbonPageGroup10"
        Me.RibbonPageGroup10.Text = "Skaičiai"
        '
        'RibbonPageGroup12
        '
        Me.RibbonPageGroup12.ItemLinks.Add(Me.bInsertColumn)
        Me.RibbonPageGroup12.ItemLinks.Add(Me.bDeleteColumn)
        Me.RibbonPageGroup12.ItemLinks.Add(Me.bHideColumn)
        Me.RibbonPageGroup12.ItemLinks.Add(Me.bUnhideColumn)
        Me.RibbonPageGroup12.Name = "RibbonPageGroup12"
        Me.RibbonPageGroup12.Text = "Stulpeliai"
        '
        'RibbonPageGroup13
        '
        Me.RibbonPageGroup13.ItemLinks.Add(Me.bInsertRow)
        Me.RibbonPageGroup13.ItemLinks.Add(Me.bDeleteRow)
        Me.RibbonPageGroup13.ItemLinks.Add(Me.bHideRow)
        Me.RibbonPageGroup13.ItemLinks.Add(Me.bUnhideRow)
        Me.RibbonPageGroup13.Name = "RibbonPageGroup13"
        Me.RibbonPageGroup13.Text = "Eilutės"
        '
        'pageView
        '
        Me.pageView.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.groupView, Me.RibbonPageGroup7, Me.RibbonPageGroup15, Me.RibbonPageGroup17})
        Me.pageView.Name = "pageView"
        Me.pageView.Text = "Vaizdas"
        '
        'groupView
        '
        Me.groupView.ItemLinks.Add(Me.gallerySkins)
        Me.groupView.Name = "groupView"
        Me.groupView.Text = "Lango ""oda"""
        '
        'RibbonPageGroup7
        '
        Me.RibbonPageGroup7.ItemLinks.Add(Me.BarEditItem1)
        Me.RibbonPageGroup7.Name = "RibbonPageGroup7"
        Me.RibbonPageGroup7.Text = "Mastelis"
        '
        'RibbonPageGroup15
        '
        Me.RibbonPageGroup15.ItemLinks.Add(Me.bPrintPreview)
        Me.RibbonPageGroup15.Name = "RibbonPageGroup15"
        Me.RibbonPageGroup15.Text = "Parametrai"
        '
        'RibbonPageGroup17
        '
        Me.RibbonPageGroup17.ItemLinks.Add(Me.bFreezePanes)
        Me.RibbonPageGroup17.Name = "RibbonPageGroup17"
        Me.RibbonPageGroup17.Text = "Fiksuota sritis"
        '
        'RepositoryItemFontEdit2
        '
        Me.RepositoryItemFontEdit2.AutoHeight = False
        Me.RepositoryItemFontEdit2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemFontEdit2.Name = "RepositoryItemFontEdit2"
        '
        'RepositoryItemSpinEdit1
        '
        Me.RepositoryItemSpinEdit1.AutoHeight = False
        Me.RepositoryItemSpinEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositoryItemSpinEdit1.Name = "RepositoryItemSpinEdit1"
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'RepositoryItemTextEdit2
        '
        Me.RepositoryItemTextEdit2.AutoHeight = False
        Me.RepositoryItemTextEdit2.Name = "RepositoryItemTextEdit2"
        '
        'RepositoryItemImageEdit1
        '
        Me.RepositoryItemImageEdit1.AutoHeight = False
        Me.RepositoryItemImageEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemImageEdit1.Name = "RepositoryItemImageEdit1"
        '
        'RepositoryItemComboBox3
        '
        Me.RepositoryItemComboBox3.AutoHeight = False
        Me.RepositoryItemComboBox3.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox3.Name = "RepositoryItemComboBox3"
        '
        'RepositoryItemImageEdit2
        '
        Me.RepositoryItemImageEdit2.AutoHeight = False
        Me.RepositoryItemImageEdit2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemImageEdit2.Name = "RepositoryItemImageEdit2"
        '
        'RepositoryItemMemoEdit1
        '
        Me.RepositoryItemMemoEdit1.LinesCount = 3
        Me.RepositoryItemMemoEdit1.Name = "RepositoryItemMemoEdit1"
        '
        'RibbonStatusBar
        '
        Me.RibbonStatusBar.Location = New System.Drawing.Point(0, 572)
        Me.RibbonStatusBar.Name = "RibbonStatusBar"
        Me.RibbonStatusBar.Ribbon = Me.RibbonControl
        Me.RibbonStatusBar.Size = New System.Drawing.Size(1343, 32)
        Me.RibbonStatusBar.Visible = False
        '
        'ImageCollection_Forms
        '
        Me.ImageCollection_Forms.ImageSize = New System.Drawing.Size(32, 32)
        Me.ImageCollection_Forms.ImageStream = CType(resources.GetObject("ImageCollection_Forms.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollection_Forms.Images.SetKeyName(0, "forma_pilnasiaura.png")
        Me.ImageCollection_Forms.Images.SetKeyName(1, "forma_pilnaplati.png")
        Me.ImageCollection_Forms.Images.SetKeyName(2, "forma_beresursu.png")
        Me.ImageCollection_Forms.Images.SetKeyName(3, "forma_konkursine.png")
        '
        'FormulaBar1
        '
        Me.FormulaBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.FormulaBar1.Location = New System.Drawing.Point(0, 145)
        Me.FormulaBar1.Margin = New System.Windows.Forms.Padding(0)
        Me.FormulaBar1.Name = "FormulaBar1"
        Me.FormulaBar1.Size = New System.Drawing.Size(1343, 27)
        Me.FormulaBar1.TabIndex = 2
        Me.FormulaBar1.TabStop = False
        '
        'WorkbookView1
        '
        Me.WorkbookView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WorkbookView1.Location = New System.Drawing.Point(0, 172)
        Me.WorkbookView1.Margin = New System.Windows.Forms.Padding(0)
        Me.WorkbookView1.Name = "WorkbookView1"
        Me.WorkbookView1.Size = New System.Drawing.Size(1343, 400)
        Me.WorkbookView1.TabIndex = 3
        Me.WorkbookView1.WorkbookSetState = resources.GetString("WorkbookView1.WorkbookSetState")
        '
        'BarButtonItem27
        '
        Me.BarButtonItem27.Caption = "Skyrių"
        Me.BarButtonItem27.Id = 40
        Me.BarButtonItem27.LargeGlyph = CType(resources.GetObject("BarButtonItem27.LargeGlyph"), System.Drawing.Image)
        Me.BarButtonItem27.Name = "BarButtonItem27"
        '
        'DefaultLookAndFeel1
        '
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = "Office 2010 Silver"
        '
        'galleryForms
        '
        Me.galleryForms.Caption = "Formos"
        Me.galleryForms.Gallery.ColumnCount = 4
        GalleryItemGroup3.Caption = "Pagrindinės"
        GalleryItem6.Caption = "Pilna plati"
        GalleryItem6.Description = "Pilna plati"
        GalleryItem6.ImageIndex = 1
        GalleryItem6.Tag = 1
        GalleryItem7.Caption = "Pilna siaura"
        GalleryItem7.Description = "Pilna siaura"
        GalleryItem7.ImageIndex = 0
        GalleryItem7.Tag = 2
        GalleryItem8.Caption = "Be resursų"
        GalleryItem8.Description = "Be resursų"
        GalleryItem8.ImageIndex = 2
        GalleryItem8.Tag = 3
        GalleryItem9.Caption = "Konkursinė"
        GalleryItem9.Description = "Konkursinė"
        GalleryItem9.ImageIndex = 3
        GalleryItem9.Tag = 4
        GalleryItemGroup3.Items.AddRange(New DevExpress.XtraBars.Ribbon.GalleryItem() {GalleryItem6, GalleryItem7, GalleryItem8, GalleryItem9})
        Me.galleryForms.Gallery.Groups.AddRange(New DevExpress.XtraBars.Ribbon.GalleryItemGroup() {GalleryItemGroup3})
        Me.galleryForms.Gallery.Images = Me.ImageCollection_Forms
        Me.galleryForms.Gallery.ImageSize = New System.Drawing.Size(32, 32)
        Me.galleryForms.Gallery.ShowItemText = True
        Me.galleryForms.Id = 53
        Me.galleryForms.Name = "galleryForms"
        '
        'groupPoskyriai
        '
        Me.groupPoskyriai.Name = "groupPoskyriai"
        Me.groupPoskyriai.Text = "Poskyriai"
        '
        'groupSkyriai
        '
        Me.groupSkyriai.Name = "groupSkyriai"
        Me.groupSkyriai.Text = "Skyriai"
        '
        'RibbonPage5
        '
        Me.RibbonPage5.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.groupSkyriai, Me.groupPoskyriai})
        Me.RibbonPage5.Name = "RibbonPage5"
        Me.RibbonPage5.Text = "Skyriai, poskyriai"
        '
        'RibbonPageGroup9
        '
        Me.RibbonPageGroup9.Name = "RibbonPageGroup9"
        Me.RibbonPageGroup9.Text = "Išrankos"
        '
        'pageIsrankos
        '
        Me.pageIsrankos.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup9})
        Me.pageIsrankos.Name = "pageIsrankos"
        Me.pageIsrankos.Text = "Išrankos"
        '
        'Trinti
        '
        Me.Trinti.Name = "Trinti"
        Me.Trinti.Text = "Trinti"
        '
        'bDelete
        '
        Me.bDelete.Caption = "Trinti"
        Me.bDelete.Id = 101
        Me.bDelete.LargeGlyph = CType(resources.GetObject("bDelete.LargeGlyph"), System.Drawing.Image)
        Me.bDelete.Name = "bDelete"
        '
        'RibbonPageGroup5
        '
        Me.RibbonPageGroup5.Name = "RibbonPageGroup5"
        Me.RibbonPageGroup5.Text = "Įterpti"
        '
        'bInsert_Pastaba
        '
        Me.bInsert_Pastaba.Caption = "Pastabą"
        Me.bInsert_Pastaba.Id = 51
        Me.bInsert_Pastaba.LargeGlyph = CType(resources.GetObject("bInsert_Pastaba.LargeGlyph"), System.Drawing.Image)
        Me.bInsert_Pastaba.Name = "bInsert_Pastaba"
        '
        'bInsert_Resursas
        '
        Me.bInsert_Resursas.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.bInsert_Resursas.Caption = "Resursą"
        Me.bInsert_Resursas.Id = 39
        Me.bInsert_Resursas.LargeGlyph = CType(resources.GetObject("bInsert_Resursas.LargeGlyph"), System.Drawing.Image)
        Me.bInsert_Resursas.Name = "bInsert_Resursas"
        '
        'bInsert_Ikainis
        '
        Me.bInsert_Ikainis.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.bInsert_Ikainis.Caption = "Įkainį"
        Me.bInsert_Ikainis.Glyph = CType(resources.GetObject("bInsert_Ikainis.Glyph"), System.Drawing.Image)
        Me.bInsert_Ikainis.Id = 37
        Me.bInsert_Ikainis.LargeGlyph = CType(resources.GetObject("bInsert_Ikainis.LargeGlyph"), System.Drawing.Image)
        Me.bInsert_Ikainis.Name = "bInsert_Ikainis"
        '
        'bTestLoad
        '
        Me.bTestLoad.Caption = "Test load"
        Me.bTestLoad.Id = 72
        Me.bTestLoad.LargeGlyph = CType(resources.GetObject("bTestLoad.LargeGlyph"), System.Drawing.Image)
        Me.bTestLoad.Name = "bTestLoad"
        '
        'bSaveAs
        '
        Me.bSaveAs.Caption = "Išsaugoti kaip..."
        Me.bSaveAs.Glyph = CType(resources.GetObject("bSaveAs.Glyph"), System.Drawing.Image)
        Me.bSaveAs.Id = 2
        Me.bSaveAs.LargeGlyph = CType(resources.GetObject("bSaveAs.LargeGlyph"), System.Drawing.Image)
        Me.bSaveAs.Name = "bSaveAs"
        '
        'PopupMenu1
        '
        Me.PopupMenu1.Name = "PopupMenu1"
        Me.PopupMenu1.Ribbon = Me.RibbonControl
        '
        'PopupMenu2
        '
        Me.PopupMenu2.Name = "PopupMenu2"
        Me.PopupMenu2.Ribbon = Me.RibbonControl
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.ItemLinks.Add(Me.bSave)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.Text = "Byla"
        '
        'RibbonPageGroup16
        '
        Me.RibbonPageGroup16.Name = "RibbonPageGroup16"
        Me.RibbonPageGroup16.Text = "Formos"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1343, 604)
        Me.Controls.Add(Me.WorkbookView1)
        Me.Controls.Add(Me.FormulaBar1)
        Me.Controls.Add(Me.RibbonStatusBar)
        Me.Controls.Add(Me.RibbonControl)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Ribbon = Me.RibbonControl
        Me.StatusBar = Me.RibbonStatusBar
        Me.Text = "Šablonų derinimas"
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ApplicationMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imageCollection2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PasteMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemFontEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemColorEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemColorEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemImageComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemColorEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemZoomTrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemFontEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemSpinEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemImageEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemImageEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection_Forms, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
