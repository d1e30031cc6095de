<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim GalleryItemGroup1 As DevExpress.XtraBars.Ribbon.GalleryItemGroup = New DevExpress.XtraBars.Ribbon.GalleryItemGroup()
        Dim GalleryItem1 As DevExpress.XtraBars.Ribbon.GalleryItem = New DevExpress.XtraBars.Ribbon.GalleryItem()
        Dim GalleryItemGroup2 As DevExpress.XtraBars.Ribbon.GalleryItemGroup = New DevExpress.XtraBars.Ribbon.GalleryItemGroup()
        Dim GalleryItem2 As DevExpress.XtraBars.Ribbon.GalleryItem = New DevExpress.XtraBars.Ribbon.GalleryItem()
        Me.RibbonControl = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonStatusBar = New DevExpress.XtraBars.Ribbon.RibbonStatusBar()
        Me.ApplicationMenu1 = New DevExpress.XtraBars.Ribbon.ApplicationMenu(Me.components)
        Me.FormulaBar1 = New SpreadsheetGear.Windows.Forms.FormulaBar()
        Me.WorkbookView1 = New SpreadsheetGear.Windows.Forms.WorkbookView()
        Me.bSave = New DevExpress.XtraBars.BarButtonItem()
        Me.bSaveAs = New DevExpress.XtraBars.BarButtonItem()
        Me.bPaste = New DevExpress.XtraBars.BarButtonItem()
        Me.bCut = New DevExpress.XtraBars.BarButtonItem()
        Me.bCopy = New DevExpress.XtraBars.BarButtonItem()
        Me.bClear = New DevExpress.XtraBars.BarButtonItem()
        Me.eFontName = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemFontEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemFontEdit()
        Me.RepositoryItemFontEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemFontEdit()
        Me.BarButtonItem8 = New DevExpress.XtraBars.BarButtonItem()
        Me.buttongroup_Font_BIU = New DevExpress.XtraBars.BarButtonGroup()
        Me.bFontBold = New DevExpress.XtraBars.BarButtonItem()
        Me.bFontItalic = New DevExpress.XtraBars.BarButtonItem()
        Me.bFontUnderline = New DevExpress.XtraBars.BarButtonItem()
        Me.eFontColor = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemColorEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemColorEdit()
        Me.RibbonPage3 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup2 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup3 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup4 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPage4 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.eFontSize = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.RepositoryItemSpinEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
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
        Me.bInsert_Ikainis = New DevExpress.XtraBars.BarButtonItem()
        Me.bInsert_Resursas = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroup5 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.groupSkyriai = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.bSection_set = New DevExpress.XtraBars.BarButtonItem()
        Me.bSection_merge = New DevExpress.XtraBars.BarButtonItem()
        Me.bSection_divide = New DevExpress.XtraBars.BarButtonItem()
        Me.bSection_delete = New DevExpress.XtraBars.BarButtonItem()
        Me.bSubsection_set = New DevExpress.XtraBars.BarButtonItem()
        Me.bSubsection_merge = New DevExpress.XtraBars.BarButtonItem()
        Me.bSubsection_divide = New DevExpress.XtraBars.BarButtonItem()
        Me.bSubsection_delete = New DevExpress.XtraBars.BarButtonItem()
        Me.bSection_parametrize = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPage5 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.groupPoskyriai = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarButtonItem27 = New DevExpress.XtraBars.BarButtonItem()
        Me.eSection_amount = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.eSection_units = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.bInsert_Pastaba = New DevExpress.XtraBars.BarButtonItem()
        Me.gallerySkins = New DevExpress.XtraBars.RibbonGalleryBarItem()
        Me.pageView = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.groupView = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.galleryForms = New DevExpress.XtraBars.RibbonGalleryBarItem()
        Me.RibbonPageGroup8 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.bPrint_Configure = New DevExpress.XtraBars.BarButtonItem()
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
        Me.RibbonPageGroup11 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup10 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.RectangleShape1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.bTestLoad = New DevExpress.XtraBars.BarButtonItem()
        Me.bInsertColumn = New DevExpress.XtraBars.BarButtonItem()
        Me.bDeleteColumn = New DevExpress.XtraBars.BarButtonItem()
        Me.bHideColumn = New DevExpress.XtraBars.BarButtonItem()
        Me.bUnhideColumn = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroup12 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.bInsertRow = New DevExpress.XtraBars.BarButtonItem()
        Me.bDeleteRow = New DevExpress.XtraBars.BarButtonItem()
        Me.bHideRow = New DevExpress.XtraBars.BarButtonItem()
        Me.bUnhideRow = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroup13 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.eCellColor = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemColorEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemColorEdit()
        Me.DefaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.RepositoryItemImageEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemImageEdit()
        Me.RepositoryItemComboBox3 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.RepositoryItemImageEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemImageEdit()
        Me.bNumber = New DevExpress.XtraBars.BarButtonItem()
        Me.bText = New DevExpress.XtraBars.BarButtonItem()
        Me.bUndo = New DevExpress.XtraBars.BarButtonItem()
        Me.bRedo = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroup6 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.PasteMenu = New DevExpress.XtraBars.Ribbon.ApplicationMenu(Me.components)
        Me.pPasteOver = New DevExpress.XtraBars.BarButtonItem()
        Me.bPaste_nodropdown = New DevExpress.XtraBars.BarButtonItem()
        Me.bInsert_FiktyvusIkainis = New DevExpress.XtraBars.BarButtonItem()
        Me.IkainisMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.bInsert_Resursas_nodropdown = New DevExpress.XtraBars.BarButtonItem()
        Me.bIterpti_FiktyvusResursas = New DevExpress.XtraBars.BarButtonItem()
        Me.ResursasMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.BarEditItem1 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemZoomTrackBar1 = New DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar()
        Me.RibbonPageGroup7 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.bSection_Deparametrize = New DevExpress.XtraBars.BarButtonItem()
        Me.bDelete = New DevExpress.XtraBars.BarButtonItem()
        Me.Trinti = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.bIsrankos_darbojega = New DevExpress.XtraBars.BarButtonItem()
        Me.bIsrankos_medziagos = New DevExpress.XtraBars.BarButtonItem()
        Me.bIsrankos_mechanizmai = New DevExpress.XtraBars.BarButtonItem()
        Me.bIsrankos_irengimai = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem5 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem6 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem7 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem9 = New DevExpress.XtraBars.BarButtonItem()
        Me.pageIsrankos = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup9 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup14 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarButtonItem10 = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroup15 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.ImageCollection_Forms = New DevExpress.Utils.ImageCollection(Me.components)
        Me.GalleryControlGallery1 = New DevExpress.XtraBars.Ribbon.Gallery.GalleryControlGallery()
        Me.bK1 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemButtonEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.bK3 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemButtonEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.bK2 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemButtonEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.bK4 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemButtonEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.bK5 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemButtonEdit5 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.bK7 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemButtonEdit6 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.bK6 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemButtonEdit7 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.bK8 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemButtonEdit8 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.bS9 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemButtonEdit9 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.bS10 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemButtonEdit10 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.bS11 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemButtonEdit11 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.BarButtonItem11 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem12 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem13 = New DevExpress.XtraBars.BarButtonItem()
        Me.pageKoeficientai = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.PageGroupNormai = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.PageGroupKainai = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.PageGroupOptionsK = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarEditItem2 = New DevExpress.XtraBars.BarEditItem()
        Me.BarEditItem3 = New DevExpress.XtraBars.BarEditItem()
        Me.BarCheckItem1 = New DevExpress.XtraBars.BarCheckItem()
        Me.BarCheckItem2 = New DevExpress.XtraBars.BarCheckItem()
        Me.BarCheckItem3 = New DevExpress.XtraBars.BarCheckItem()
        Me.ImageCollectionCheck = New DevExpress.Utils.ImageCollection(Me.components)
        Me.bS9Auto = New DevExpress.XtraBars.BarButtonItem()
        Me.bS10Auto = New DevExpress.XtraBars.BarButtonItem()
        Me.bS11Auto = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroup16 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.bInsert_Skyriu = New DevExpress.XtraBars.BarButtonItem()
        Me.bInsert_Poskyrį = New DevExpress.XtraBars.BarButtonItem()
        Me.bEdit_CostLevels = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemComboBox4 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.bEdit_Currencies = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemComboBox5 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.bRefresh_KainuLygis = New DevExpress.XtraBars.BarButtonItem()
        Me.pageKainos = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.bEdit_kursas = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.bRefresh_Valiuta = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroup17 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.bCheck_KainaSuTransportu = New DevExpress.XtraBars.BarButtonItem()
        Me.bBePaklaidu = New DevExpress.XtraBars.BarButtonItem()
        Me.bF2 = New DevExpress.XtraBars.BarButtonItem()
        Me.bF3 = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPage2 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup18 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup19 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.bF29 = New DevExpress.XtraBars.BarButtonItem()
        Me.bF30 = New DevExpress.XtraBars.BarButtonItem()
        Me.ImageCollectionRadio = New DevExpress.Utils.ImageCollection(Me.components)
        Me.bF3_Siaura = New DevExpress.XtraBars.BarButtonItem()
        Me.bF3_Plati = New DevExpress.XtraBars.BarButtonItem()
        Me.bHelp = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroup20 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.bDerintiFormasAkto = New DevExpress.XtraBars.BarButtonItem()
        Me.bTemplatesA = New DevExpress.XtraBars.BarButtonItem()
        Me.bF29_gamybine = New DevExpress.XtraBars.BarButtonItem()
        Me.bF29_buhalterine = New DevExpress.XtraBars.BarButtonItem()
        Me.RepositoryItemRadioGroup1 = New DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup()
        Me.RibbonPage6 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup21 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.bPriskaiciavimai_iskaiciuoti = New DevExpress.XtraBars.BarButtonItem()
        Me.bPriskaiciavimai_grazinti = New DevExpress.XtraBars.BarButtonItem()
        Me.bPriskaiciavimai_ikiPVM = New DevExpress.XtraBars.BarButtonItem()
        Me.bPriskaiciavimai_IkiTeisioginiu = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroup22 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.bCheck_NeperskaiciuotiRedaguotu = New DevExpress.XtraBars.BarButtonItem()
        Me.bInsert_Ikainis_nodropdown = New DevExpress.XtraBars.BarButtonItem()
        Me.bIterpti_Ikaini_nodrop = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem3 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem4 = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroup23 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.SheetMenu1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmInsertIkainis = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmInsertResursas = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmSSSmenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.bFreezePanes = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroup24 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarEditItem4 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemButtonEdit12 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.RepositoryItemTextEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemButtonEdit13 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.RepositoryItemColorEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemColorEdit()
        Me.bUnfreezePanes = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem14 = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroup25 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.bSum = New DevExpress.XtraBars.BarStaticItem()
        Me.bSumValue = New DevExpress.XtraBars.BarStaticItem()
        Me.bStatusBar = New DevExpress.XtraBars.BarCheckItem()
        Me.RibbonPageGroup26 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.lMetodikos = New DevExpress.XtraBars.RibbonGalleryBarItem()
        Me.ImageCollection_numbers = New DevExpress.Utils.ImageCollection(Me.components)
        Me.BarButtonItem15 = New DevExpress.XtraBars.BarButtonItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmTipasDJ = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmTipasMED = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmTipasMECH = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmTipasIRENG = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.bInsert_Ikainis_b = New DevExpress.XtraBars.BarButtonItem()
        Me.PopupMenu1 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.bIterpti_FiktyvusResursasAtskiraPozicija = New DevExpress.XtraBars.BarButtonItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.BarButtonItem16 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem17 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarStaticItem1 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarButtonItem18 = New DevExpress.XtraBars.BarButtonItem()
        Me.bTikrintiKlaidas = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroup27 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.bNuimtiKlaiduPazymejima = New DevExpress.XtraBars.BarButtonItem()
        Me.bSeparateEquipment = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem19 = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroup28 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarButtonItem20 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem21 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem22 = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPage7 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup29 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarEditItem5 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemComboBox6 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.BarButtonItem23 = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroup30 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.bZmValToVNT = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem24 = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageGroup31 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.BarButtonItem25 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem26 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem28 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem29 = New DevExpress.XtraBars.BarButtonItem()
        Me.RepositoryItemComboBox7 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmNewWorksheet_Empty = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmNewWorksheet_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmNewWorksheet_EmptyCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.imageCollection2 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.imageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ApplicationMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemFontEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemFontEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemColorEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemSpinEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemColorEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemImageComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemColorEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemImageEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemImageEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PasteMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IkainisMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ResursasMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemZoomTrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection_Forms, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollectionCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollectionRadio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemRadioGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemButtonEdit13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemColorEdit4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection_numbers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imageCollection2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SheetMenu1.SuspendLayout()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ApplicationButtonDropDownControl = Me.ApplicationMenu1
        Me.RibbonControl.ApplicationCaption = "Sąmata"
        Me.RibbonControl.ApplicationIcon = CType(resources.GetObject("RibbonControl.ApplicationIcon"), System.Drawing.Bitmap)
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.ExpandCollapseItem.Name = ""
        Me.RibbonControl.Images = Me.imageCollection2
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.RibbonControl.ExpandCollapseItem, Me.bSave, Me.bSaveAs, Me.bPaste, Me.bCut, Me.bCopy, Me.bClear, Me.eFontName, Me.BarButtonItem8, Me.buttongroup_Font_BIU, Me.bFontBold, Me.bFontItalic, Me.bFontUnderline, Me.eFontColor, Me.eFontSize, Me.buttongroup_VerticalAlignment, Me.b_AlignmentTop, Me.b_AlignmentCenter, Me.b_AlignmentBottom, Me.buttongroup_HorizontalAlignment, Me.b_AlignmentLeft, Me.b_AlignmentMiddle, Me.b_AlignmentRight, Me.BarSubItem1, Me.bWrapText, Me.bMerge, Me.bUnmerge, Me.bInsert_Ikainis, Me.bInsert_Resursas, Me.bSection_set, Me.bSection_merge, Me.bSection_divide, Me.bSection_delete, Me.bSubsection_set, Me.bSubsection_merge, Me.bSubsection_divide, Me.bSubsection_delete, Me.bSection_parametrize, Me.BarButtonItem27, Me.eSection_amount, Me.eSection_units, Me.bInsert_Pastaba, Me.gallerySkins, Me.galleryForms, Me.bPrint_Configure, Me.eNumberFormat, Me.bIncreaseDecimal, Me.bDecreaseDecimal, Me.bCurrency, Me.bPercent, Me.bBorder_Left, Me.bBorder_Right, Me.bBorder_Top, Me.bBorder_Bottom, Me.bBorder_None, Me.bBorder_Around, Me.bBorder_All, Me.bBorder_InsideAll, Me.bBorder_InsideVertical, Me.eBorderColor, Me.eBorderStyle, Me.bTestLoad, Me.bInsertColumn, Me.bDeleteColumn, Me.bHideColumn, Me.bUnhideColumn, Me.bInsertRow, Me.bDeleteRow, Me.bHideRow, Me.bUnhideRow, Me.eCellColor, Me.bNumber, Me.bText, Me.bUndo, Me.bRedo, Me.pPasteOver, Me.bPaste_nodropdown, Me.bInsert_FiktyvusIkainis, Me.bInsert_Resursas_nodropdown, Me.bIterpti_FiktyvusResursas, Me.BarEditItem1, Me.bSection_Deparametrize, Me.bDelete, Me.bIsrankos_darbojega, Me.bIsrankos_medziagos, Me.bIsrankos_mechanizmai, Me.bIsrankos_irengimai, Me.BarButtonItem5, Me.BarButtonItem6, Me.BarButtonItem7, Me.BarButtonItem9, Me.BarButtonItem10, Me.bK1, Me.bK3, Me.bK2, Me.bK4, Me.bK5, Me.bK7, Me.bK6, Me.bK8, Me.bS9, Me.bS10, Me.bS11, Me.BarButtonItem11, Me.BarButtonItem12, Me.BarButtonItem13, Me.BarEditItem2, Me.BarEditItem3, Me.BarCheckItem1, Me.BarCheckItem2, Me.BarCheckItem3, Me.bS9Auto, Me.bS10Auto, Me.bS11Auto, Me.bInsert_Skyriu, Me.bInsert_Poskyrį, Me.bEdit_CostLevels, Me.bEdit_Currencies, Me.bRefresh_KainuLygis, Me.bEdit_kursas, Me.bRefresh_Valiuta, Me.bCheck_KainaSuTransportu, Me.bBePaklaidu, Me.bF2, Me.bF3, Me.bF29, Me.bF30, Me.bF3_Siaura, Me.bF3_Plati, Me.bHelp, Me.BarButtonItem1, Me.bDerintiFormasAkto, Me.bTemplatesA, Me.bF29_gamybine, Me.bF29_buhalterine, Me.BarButtonItem2, Me.bPriskaiciavimai_iskaiciuoti, Me.bPriskaiciavimai_grazinti, Me.bPriskaiciavimai_ikiPVM, Me.bPriskaiciavimai_IkiTeisioginiu, Me.bCheck_NeperskaiciuotiRedaguotu, Me.bInsert_Ikainis_nodropdown, Me.bIterpti_Ikaini_nodrop, Me.BarButtonItem3, Me.BarButtonItem4, Me.bFreezePanes, Me.BarEditItem4, Me.bUnfreezePanes, Me.BarButtonItem14, Me.bSum, Me.bSumValue, Me.bStatusBar, Me.lMetodikos, Me.BarButtonItem15, Me.bInsert_Ikainis_b, Me.bIterpti_FiktyvusResursasAtskiraPozicija, Me.BarButtonItem16, Me.BarButtonItem17, Me.BarStaticItem1, Me.BarButtonItem18, Me.bTikrintiKlaidas, Me.bNuimtiKlaiduPazymejima, Me.bSeparateEquipment, Me.BarButtonItem19, Me.BarButtonItem20, Me.BarButtonItem21, Me.BarButtonItem22, Me.BarEditItem5, Me.BarButtonItem23, Me.bZmValToVNT, Me.BarButtonItem24, Me.BarButtonItem25, Me.BarButtonItem26, Me.BarButtonItem28, Me.BarButtonItem29})
        Me.RibbonControl.LargeImages = Me.imageCollection1
        Me.RibbonControl.Location = New System.Drawing.Point(0, 0)
        Me.RibbonControl.MaxItemId = 175
        Me.RibbonControl.Name = "RibbonControl"
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1, Me.RibbonPage3, Me.RibbonPage5, Me.pageKoeficientai, Me.pageKainos, Me.pageIsrankos, Me.RibbonPage7, Me.RibbonPage6, Me.RibbonPage2, Me.pageView})
        Me.RibbonControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemFontEdit1, Me.RepositoryItemFontEdit2, Me.RepositoryItemColorEdit1, Me.RepositoryItemComboBox1, Me.RepositoryItemSpinEdit1, Me.RepositoryItemTextEdit1, Me.RepositoryItemTextEdit2, Me.RepositoryItemComboBox2, Me.RepositoryItemColorEdit2, Me.RepositoryItemImageComboBox1, Me.RepositoryItemColorEdit3, Me.RepositoryItemImageEdit1, Me.RepositoryItemComboBox3, Me.RepositoryItemImageEdit2, Me.RepositoryItemZoomTrackBar1, Me.RepositoryItemButtonEdit1, Me.RepositoryItemButtonEdit2, Me.RepositoryItemButtonEdit3, Me.RepositoryItemButtonEdit4, Me.RepositoryItemButtonEdit5, Me.RepositoryItemButtonEdit6, Me.RepositoryItemButtonEdit7, Me.RepositoryItemButtonEdit8, Me.RepositoryItemButtonEdit9, Me.RepositoryItemButtonEdit10, Me.RepositoryItemButtonEdit11, Me.RepositoryItemComboBox4, Me.RepositoryItemComboBox5, Me.RepositoryItemTextEdit3, Me.RepositoryItemRadioGroup1, Me.RepositoryItemButtonEdit12, Me.RepositoryItemTextEdit4, Me.RepositoryItemButtonEdit13, Me.RepositoryItemColorEdit4, Me.RepositoryItemComboBox6, Me.RepositoryItemComboBox7})
        Me.RibbonControl.Size = New System.Drawing.Size(1280, 145)
        Me.RibbonControl.StatusBar = Me.RibbonStatusBar
        Me.RibbonControl.Toolbar.ItemLinks.Add(Me.bSave)
        Me.RibbonControl.Toolbar.ItemLinks.Add(Me.bUndo)
        Me.RibbonControl.Toolbar.ItemLinks.Add(Me.bRedo)
        '
        'ApplicationMenu1
        '
        Me.ApplicationMenu1.ItemLinks.Add(Me.bSave)
        Me.ApplicationMenu1.ItemLinks.Add(Me.bSaveAs)
        Me.ApplicationMenu1.ItemLinks.Add(Me.bHelp)
        Me.ApplicationMenu1.Name = "ApplicationMenu1"
        Me.ApplicationMenu1.Ribbon = Me.RibbonControl
        '
        'PasteMenu
        '
        Me.PasteMenu.ItemLinks.Add(Me.bPaste_nodropdown)
        Me.PasteMenu.ItemLinks.Add(Me.pPasteOver)
        Me.PasteMenu.Name = "PasteMenu"
        Me.PasteMenu.Ribbon = Me.RibbonControl
        '
        'IkainisMenu
        '
        Me.IkainisMenu.ItemLinks.Add(Me.bIterpti_Ikaini_nodrop)
        Me.IkainisMenu.ItemLinks.Add(Me.bInsert_FiktyvusIkainis)
        Me.IkainisMenu.Name = "IkainisMenu"
        Me.IkainisMenu.Ribbon = Me.RibbonControl
        '
        'ResursasMenu
        '
        Me.ResursasMenu.ItemLinks.Add(Me.bInsert_Resursas_nodropdown)
        Me.ResursasMenu.ItemLinks.Add(Me.bIterpti_FiktyvusResursas)
        Me.ResursasMenu.ItemLinks.Add(Me.bIterpti_FiktyvusResursasAtskiraPozicija)
        Me.ResursasMenu.Name = "ResursasMenu"
        Me.ResursasMenu.Ribbon = Me.RibbonControl
        '
        'PopupMenu1
        '
        Me.PopupMenu1.ItemLinks.Add(Me.bIterpti_Ikaini_nodrop)
        Me.PopupMenu1.ItemLinks.Add(Me.bInsert_FiktyvusIkainis)
        Me.PopupMenu1.Name = "PopupMenu1"
        Me.PopupMenu1.Ribbon = Me.RibbonControl
        '
        'imageCollection2
        '
        Me.imageCollection2.ImageStream = CType(resources.GetObject("imageCollection2.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        '
        'imageCollection1
        '
        Me.imageCollection1.ImageSize = New System.Drawing.Size(32, 32)
        Me.imageCollection1.ImageStream = CType(resources.GetObject("imageCollection1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        '
        'ImageCollectionRadio
        '
        Me.ImageCollectionRadio.ImageStream = CType(resources.GetObject("ImageCollectionRadio.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        '
        'ImageCollectionCheck
        '
        Me.ImageCollectionCheck.ImageStream = CType(resources.GetObject("ImageCollectionCheck.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        '
        'ImageCollection_numbers
        '
        Me.ImageCollection_numbers.ImageStream = CType(resources.GetObject("ImageCollection_numbers.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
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
        'bSave
        '
        Me.bSave.Caption = "Išsaugoti"
        Me.bSave.Id = 1
        Me.bSave.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys))
        Me.bSave.Name = "bSave"
        '
        'bSaveAs
        '
        Me.bSaveAs.Caption = "Eksportuoti..."
        Me.bSaveAs.Id = 2
        Me.bSaveAs.Name = "bSaveAs"
        '
        'bPaste
        '
        Me.bPaste.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.bPaste.Caption = "Įklijuoti"
        Me.bPaste.DropDownControl = Me.PasteMenu
        Me.bPaste.Id = 3
        Me.bPaste.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys))
        Me.bPaste.Name = "bPaste"
        '
        'bCut
        '
        Me.bCut.Caption = "Iškirpti"
        Me.bCut.Id = 4
        Me.bCut.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys))
        Me.bCut.Name = "bCut"
        Me.bCut.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bCopy
        '
        Me.bCopy.Caption = "Įsiminti"
        Me.bCopy.Id = 5
        Me.bCopy.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys))
        Me.bCopy.Name = "bCopy"
        Me.bCopy.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bClear
        '
        Me.bClear.Caption = "Išvalyti"
        Me.bClear.Id = 6
        Me.bClear.Name = "bClear"
        Me.bClear.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'eFontName
        '
        Me.eFontName.Edit = Me.RepositoryItemFontEdit1
        Me.eFontName.EditValue = "Arial"
        Me.eFontName.Id = 7
        Me.eFontName.Name = "eFontName"
        Me.eFontName.Width = 152
        '
        'BarButtonItem8
        '
        Me.BarButtonItem8.Caption = "BarButtonItem8"
        Me.BarButtonItem8.Id = 8
        Me.BarButtonItem8.Name = "BarButtonItem8"
        '
        'buttongroup_Font_BIU
        '
        Me.buttongroup_Font_BIU.Caption = "buttongroup_Font_BIU"
        Me.buttongroup_Font_BIU.Id = 9
        Me.buttongroup_Font_BIU.ItemLinks.Add(Me.bFontBold)
        Me.buttongroup_Font_BIU.ItemLinks.Add(Me.bFontItalic)
        Me.buttongroup_Font_BIU.ItemLinks.Add(Me.bFontUnderline)
        Me.buttongroup_Font_BIU.Name = "buttongroup_Font_BIU"
        '
        'bFontBold
        '
        Me.bFontBold.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.bFontBold.Caption = "Pariebintas"
        Me.bFontBold.Id = 10
        Me.bFontBold.Name = "bFontBold"
        '
        'bFontItalic
        '
        Me.bFontItalic.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.bFontItalic.Caption = "Pasviręs"
        Me.bFontItalic.Id = 11
        Me.bFontItalic.Name = "bFontItalic"
        '
        'bFontUnderline
        '
        Me.bFontUnderline.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.bFontUnderline.Caption = "Pabrauktas"
        Me.bFontUnderline.Id = 12
        Me.bFontUnderline.Name = "bFontUnderline"
        '
        'eFontColor
        '
        Me.eFontColor.Edit = Me.RepositoryItemColorEdit1
        Me.eFontColor.EditValue = System.Drawing.Color.Red
        Me.eFontColor.Glyph = CType(resources.GetObject("eFontColor.Glyph"), System.Drawing.Image)
        Me.eFontColor.Id = 13
        Me.eFontColor.Name = "eFontColor"
        '
        'eFontSize
        '
        Me.eFontSize.Edit = Me.RepositoryItemComboBox1
        Me.eFontSize.EditValue = 10
        Me.eFontSize.Id = 14
        Me.eFontSize.Name = "eFontSize"
        Me.eFontSize.Width = 53
        '
        'buttongroup_VerticalAlignment
        '
        Me.buttongroup_VerticalAlignment.Caption = "Vertikalus lygiavimas"
        Me.buttongroup_VerticalAlignment.Id = 15
        Me.buttongroup_VerticalAlignment.ItemLinks.Add(Me.b_AlignmentTop)
        Me.buttongroup_VerticalAlignment.ItemLinks.Add(Me.b_AlignmentCenter)
        Me.buttongroup_VerticalAlignment.ItemLinks.Add(Me.b_AlignmentBottom)
        Me.buttongroup_VerticalAlignment.Name = "buttongroup_VerticalAlignment"
        '
        'b_AlignmentTop
        '
        Me.b_AlignmentTop.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.b_AlignmentTop.Caption = "Viršuje"
        Me.b_AlignmentTop.Id = 16
        Me.b_AlignmentTop.Name = "b_AlignmentTop"
        '
        'b_AlignmentCenter
        '
        Me.b_AlignmentCenter.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.b_AlignmentCenter.Caption = "Viduryje"
        Me.b_AlignmentCenter.Id = 17
        Me.b_AlignmentCenter.Name = "b_AlignmentCenter"
        '
        'b_AlignmentBottom
        '
        Me.b_AlignmentBottom.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.b_AlignmentBottom.Caption = "Apačioje"
        Me.b_AlignmentBottom.Id = 18
        Me.b_AlignmentBottom.Name = "b_AlignmentBottom"
        '
        'buttongroup_HorizontalAlignment
        '
        Me.buttongroup_HorizontalAlignment.Caption = "Horizontalus lygiavimas"
        Me.buttongroup_HorizontalAlignment.Id = 19
        Me.buttongroup_HorizontalAlignment.ItemLinks.Add(Me.b_AlignmentLeft)
        Me.buttongroup_HorizontalAlignment.ItemLinks.Add(Me.b_AlignmentMiddle)
        Me.buttongroup_HorizontalAlignment.ItemLinks.Add(Me.b_AlignmentRight)
        Me.buttongroup_HorizontalAlignment.Name = "buttongroup_HorizontalAlignment"
        '
        'b_AlignmentLeft
        '
        Me.b_AlignmentLeft.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.b_AlignmentLeft.Caption = "Kairėje"
        Me.b_AlignmentLeft.Id = 20
        Me.b_AlignmentLeft.Name = "b_AlignmentLeft"
        '
        'b_AlignmentMiddle
        '
        Me.b_AlignmentMiddle.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.b_AlignmentMiddle.Caption = "Centre"
        Me.b_AlignmentMiddle.Id = 21
        Me.b_AlignmentMiddle.Name = "b_AlignmentMiddle"
        '
        'b_AlignmentRight
        '
        Me.b_AlignmentRight.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.b_AlignmentRight.Caption = "Dešinėje"
        Me.b_AlignmentRight.Id = 22
        Me.b_AlignmentRight.Name = "b_AlignmentRight"
        '
        'BarSubItem1
        '
        Me.BarSubItem1.Caption = "BarSubItem1"
        Me.BarSubItem1.Id = 23
        Me.BarSubItem1.Name = "BarSubItem1"
        '
        'bWrapText
        '
        Me.bWrapText.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.bWrapText.Caption = "Teksto perkėlimas"
        Me.bWrapText.Id = 24
        Me.bWrapText.Name = "bWrapText"
        '
        'bMerge
        '
        Me.bMerge.Caption = "Apjungti cėles"
        Me.bMerge.Id = 25
        Me.bMerge.Name = "bMerge"
        '
        'bUnmerge
        '
        Me.bUnmerge.Caption = "Išskirti cėles"
        Me.bUnmerge.Id = 26
        Me.bUnmerge.Name = "bUnmerge"
        '
        'bInsert_Ikainis
        '
        Me.bInsert_Ikainis.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.bInsert_Ikainis.Caption = "Įkainį"
        Me.bInsert_Ikainis.DropDownControl = Me.IkainisMenu
        Me.bInsert_Ikainis.Id = 27
        Me.bInsert_Ikainis.Name = "bInsert_Ikainis"
        '
        'bInsert_Resursas
        '
        Me.bInsert_Resursas.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.bInsert_Resursas.Caption = "Resursą"
        Me.bInsert_Resursas.DropDownControl = Me.ResursasMenu
        Me.bInsert_Resursas.Id = 28
        Me.bInsert_Resursas.Name = "bInsert_Resursas"
        '
        'bSection_set
        '
        Me.bSection_set.Caption = "Iš pažymėtų eilučių"
        Me.bSection_set.Id = 29
        Me.bSection_set.Name = "bSection_set"
        '
        'bSection_merge
        '
        Me.bSection_merge.Caption = "Apjungti"
        Me.bSection_merge.Id = 30
        Me.bSection_merge.Name = "bSection_merge"
        '
        'bSection_divide
        '
        Me.bSection_divide.Caption = "Padalinti"
        Me.bSection_divide.Id = 31
        Me.bSection_divide.Name = "bSection_divide"
        '
        'bSection_delete
        '
        Me.bSection_delete.Caption = "Pašalinti"
        Me.bSection_delete.Id = 32
        Me.bSection_delete.Name = "bSection_delete"
        Me.bSection_delete.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bSubsection_set
        '
        Me.bSubsection_set.Caption = "Iš pažymėtų eilučių"
        Me.bSubsection_set.Id = 33
        Me.bSubsection_set.Name = "bSubsection_set"
        '
        'bSubsection_merge
        '
        Me.bSubsection_merge.Caption = "Apjungti"
        Me.bSubsection_merge.Id = 34
        Me.bSubsection_merge.Name = "bSubsection_merge"
        '
        'bSubsection_divide
        '
        Me.bSubsection_divide.Caption = "Padalinti"
        Me.bSubsection_divide.Id = 35
        Me.bSubsection_divide.Name = "bSubsection_divide"
        '
        'bSubsection_delete
        '
        Me.bSubsection_delete.Caption = "Pašalinti"
        Me.bSubsection_delete.Id = 36
        Me.bSubsection_delete.Name = "bSubsection_delete"
        Me.bSubsection_delete.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bSection_parametrize
        '
        Me.bSection_parametrize.Caption = "Parametrizuoti"
        Me.bSection_parametrize.Id = 37
        Me.bSection_parametrize.Name = "bSection_parametrize"
        '
        'BarButtonItem27
        '
        Me.BarButtonItem27.Caption = "Skyrių"
        Me.BarButtonItem27.Id = 38
        Me.BarButtonItem27.Name = "BarButtonItem27"
        '
        'eSection_amount
        '
        Me.eSection_amount.Caption = "Kiekis"
        Me.eSection_amount.Edit = Me.RepositoryItemTextEdit1
        Me.eSection_amount.Id = 39
        Me.eSection_amount.Name = "eSection_amount"
        '
        'eSection_units
        '
        Me.eSection_units.Caption = "Mato vnt."
        Me.eSection_units.Edit = Me.RepositoryItemTextEdit2
        Me.eSection_units.Id = 40
        Me.eSection_units.Name = "eSection_units"
        '
        'bInsert_Pastaba
        '
        Me.bInsert_Pastaba.Caption = "Pastabą"
        Me.bInsert_Pastaba.Id = 41
        Me.bInsert_Pastaba.Name = "bInsert_Pastaba"
        '
        'gallerySkins
        '
        Me.gallerySkins.Caption = "Lango išvaizda"
        Me.gallerySkins.Id = 42
        Me.gallerySkins.Name = "gallerySkins"
        '
        'galleryForms
        '
        Me.galleryForms.Caption = "Formos"
        Me.galleryForms.Id = 43
        Me.galleryForms.Name = "galleryForms"
        Me.galleryForms.Gallery.ColumnCount = 4
        GalleryItemGroup1.Caption = "Formos"
        GalleryItem1.Caption = "Standartinė"
        GalleryItem1.ImageIndex = 0
        GalleryItemGroup1.Items.AddRange(New DevExpress.XtraBars.Ribbon.GalleryItem() {GalleryItem1})
        Me.galleryForms.Gallery.Groups.AddRange(New DevExpress.XtraBars.Ribbon.GalleryItemGroup() {GalleryItemGroup1})
        Me.galleryForms.Gallery.Images = Me.ImageCollection_Forms
        Me.galleryForms.Gallery.ImageSize = New System.Drawing.Size(32, 32)
        Me.galleryForms.Gallery.ShowItemText = True
        '
        'bPrint_Configure
        '
        Me.bPrint_Configure.Caption = "Derinti formas"
        Me.bPrint_Configure.Id = 44
        Me.bPrint_Configure.Name = "bPrint_Configure"
        '
        'eNumberFormat
        '
        Me.eNumberFormat.Caption = "Formatas"
        Me.eNumberFormat.Edit = Me.RepositoryItemComboBox2
        Me.eNumberFormat.Id = 45
        Me.eNumberFormat.Name = "eNumberFormat"
        Me.eNumberFormat.Width = 110
        '
        'bIncreaseDecimal
        '
        Me.bIncreaseDecimal.Caption = "Didinti tikslumą"
        Me.bIncreaseDecimal.Id = 46
        Me.bIncreaseDecimal.Name = "bIncreaseDecimal"
        Me.bIncreaseDecimal.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bDecreaseDecimal
        '
        Me.bDecreaseDecimal.Caption = "Mažinti tikslumą"
        Me.bDecreaseDecimal.Id = 47
        Me.bDecreaseDecimal.Name = "bDecreaseDecimal"
        Me.bDecreaseDecimal.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bCurrency
        '
        Me.bCurrency.Caption = "Valiuta"
        Me.bCurrency.Id = 48
        Me.bCurrency.Name = "bCurrency"
        Me.bCurrency.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bPercent
        '
        Me.bPercent.Caption = "Procentas"
        Me.bPercent.Id = 49
        Me.bPercent.Name = "bPercent"
        Me.bPercent.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bBorder_Left
        '
        Me.bBorder_Left.Caption = "Rėmelis kairėje"
        Me.bBorder_Left.Id = 50
        Me.bBorder_Left.Name = "bBorder_Left"
        Me.bBorder_Left.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bBorder_Right
        '
        Me.bBorder_Right.Caption = "Rėmelis dešinėje"
        Me.bBorder_Right.Id = 51
        Me.bBorder_Right.Name = "bBorder_Right"
        Me.bBorder_Right.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bBorder_Top
        '
        Me.bBorder_Top.Caption = "Rėmelis viršuje"
        Me.bBorder_Top.Id = 52
        Me.bBorder_Top.Name = "bBorder_Top"
        Me.bBorder_Top.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bBorder_Bottom
        '
        Me.bBorder_Bottom.Caption = "Rėmelis apačioje"
        Me.bBorder_Bottom.Id = 53
        Me.bBorder_Bottom.Name = "bBorder_Bottom"
        Me.bBorder_Bottom.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bBorder_None
        '
        Me.bBorder_None.Caption = "Jokių rėmelių"
        Me.bBorder_None.Id = 54
        Me.bBorder_None.Name = "bBorder_None"
        Me.bBorder_None.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bBorder_Around
        '
        Me.bBorder_Around.Caption = "Rėmeliai aplink"
        Me.bBorder_Around.Id = 55
        Me.bBorder_Around.Name = "bBorder_Around"
        Me.bBorder_Around.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bBorder_All
        '
        Me.bBorder_All.Caption = "Rėmeliai ištisai"
        Me.bBorder_All.Id = 56
        Me.bBorder_All.Name = "bBorder_All"
        Me.bBorder_All.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bBorder_InsideAll
        '
        Me.bBorder_InsideAll.Caption = "Rėmeliai viduje"
        Me.bBorder_InsideAll.Id = 57
        Me.bBorder_InsideAll.Name = "bBorder_InsideAll"
        Me.bBorder_InsideAll.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bBorder_InsideVertical
        '
        Me.bBorder_InsideVertical.Caption = "Rėmeliai vertikaliai viduje"
        Me.bBorder_InsideVertical.Id = 58
        Me.bBorder_InsideVertical.Name = "bBorder_InsideVertical"
        Me.bBorder_InsideVertical.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'eBorderColor
        '
        Me.eBorderColor.Caption = "Spalva"
        Me.eBorderColor.Edit = Me.RepositoryItemColorEdit2
        Me.eBorderColor.EditValue = System.Drawing.Color.Black
        Me.eBorderColor.Id = 59
        Me.eBorderColor.Name = "eBorderColor"
        '
        'eBorderStyle
        '
        Me.eBorderStyle.Caption = "Storis"
        Me.eBorderStyle.Edit = Me.RepositoryItemImageComboBox1
        Me.eBorderStyle.EditValue = 1
        Me.eBorderStyle.Id = 60
        Me.eBorderStyle.Name = "eBorderStyle"
        '
        'bTestLoad
        '
        Me.bTestLoad.Caption = "Test load"
        Me.bTestLoad.Id = 61
        Me.bTestLoad.Name = "bTestLoad"
        '
        'bInsertColumn
        '
        Me.bInsertColumn.Caption = "Įterpti"
        Me.bInsertColumn.Id = 62
        Me.bInsertColumn.Name = "bInsertColumn"
        '
        'bDeleteColumn
        '
        Me.bDeleteColumn.Caption = "Pašalinti"
        Me.bDeleteColumn.Id = 63
        Me.bDeleteColumn.Name = "bDeleteColumn"
        Me.bDeleteColumn.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bHideColumn
        '
        Me.bHideColumn.Caption = "Slėpti"
        Me.bHideColumn.Id = 64
        Me.bHideColumn.Name = "bHideColumn"
        Me.bHideColumn.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bUnhideColumn
        '
        Me.bUnhideColumn.Caption = "Rodyti"
        Me.bUnhideColumn.Id = 65
        Me.bUnhideColumn.Name = "bUnhideColumn"
        Me.bUnhideColumn.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bInsertRow
        '
        Me.bInsertRow.Caption = "Įterpti"
        Me.bInsertRow.Id = 66
        Me.bInsertRow.Name = "bInsertRow"
        '
        'bDeleteRow
        '
        Me.bDeleteRow.Caption = "Pašalinti"
        Me.bDeleteRow.Id = 67
        Me.bDeleteRow.Name = "bDeleteRow"
        Me.bDeleteRow.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bHideRow
        '
        Me.bHideRow.Caption = "Slėpti"
        Me.bHideRow.Id = 68
        Me.bHideRow.Name = "bHideRow"
        Me.bHideRow.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bUnhideRow
        '
        Me.bUnhideRow.Caption = "Rodyti"
        Me.bUnhideRow.Id = 69
        Me.bUnhideRow.Name = "bUnhideRow"
        Me.bUnhideRow.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'eCellColor
        '
        Me.eCellColor.Edit = Me.RepositoryItemColorEdit3
        Me.eCellColor.EditValue = System.Drawing.Color.Yellow
        Me.eCellColor.Glyph = CType(resources.GetObject("eCellColor.Glyph"), System.Drawing.Image)
        Me.eCellColor.Id = 70
        Me.eCellColor.Name = "eCellColor"
        '
        'bNumber
        '
        Me.bNumber.Caption = "Skaičius"
        Me.bNumber.Id = 71
        Me.bNumber.Name = "bNumber"
        Me.bNumber.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bText
        '
        Me.bText.Caption = "Tekstas"
        Me.bText.Id = 72
        Me.bText.Name = "bText"
        Me.bText.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bUndo
        '
        Me.bUndo.Caption = "Atgal"
        Me.bUndo.Id = 73
        Me.bUndo.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys))
        Me.bUndo.Name = "bUndo"
        '
        'bRedo
        '
        Me.bRedo.Caption = "Pirmyn"
        Me.bRedo.Id = 74
        Me.bRedo.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys))
        Me.bRedo.Name = "bRedo"
        Me.bRedo.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'pPasteOver
        '
        Me.pPasteOver.Caption = "Užtepti"
        Me.pPasteOver.Id = 75
        Me.pPasteOver.Name = "pPasteOver"
        '
        'bPaste_nodropdown
        '
        Me.bPaste_nodropdown.Caption = "Įklijuoti"
        Me.bPaste_nodropdown.Id = 76
        Me.bPaste_nodropdown.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys))
        Me.bPaste_nodropdown.Name = "bPaste_nodropdown"
        '
        'bInsert_FiktyvusIkainis
        '
        Me.bInsert_FiktyvusIkainis.Caption = "Fiktyvų įkainį"
        Me.bInsert_FiktyvusIkainis.Id = 77
        Me.bInsert_FiktyvusIkainis.Name = "bInsert_FiktyvusIkainis"
        '
        'bInsert_Resursas_nodropdown
        '
        Me.bInsert_Resursas_nodropdown.Caption = "Resursą iš duomenų bazės"
        Me.bInsert_Resursas_nodropdown.Id = 78
        Me.bInsert_Resursas_nodropdown.Name = "bInsert_Resursas_nodropdown"
        '
        'bIterpti_FiktyvusResursas
        '
        Me.bIterpti_FiktyvusResursas.Caption = "Fiktyvų resursą"
        Me.bIterpti_FiktyvusResursas.Id = 79
        Me.bIterpti_FiktyvusResursas.Name = "bIterpti_FiktyvusResursas"
        '
        'BarEditItem1
        '
        Me.BarEditItem1.Caption = "Mastelis"
        Me.BarEditItem1.Edit = Me.RepositoryItemZoomTrackBar1
        Me.BarEditItem1.EditValue = 100
        Me.BarEditItem1.Id = 80
        Me.BarEditItem1.Name = "BarEditItem1"
        Me.BarEditItem1.Width = 250
        '
        'bSection_Deparametrize
        '
        Me.bSection_Deparametrize.Caption = "Panaikinti parametrizavimą"
        Me.bSection_Deparametrize.Id = 81
        Me.bSection_Deparametrize.Name = "bSection_Deparametrize"
        Me.bSection_Deparametrize.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bDelete
        '
        Me.bDelete.Caption = "Trinti"
        Me.bDelete.Id = 82
        Me.bDelete.Name = "bDelete"
        '
        'bIsrankos_darbojega
        '
        Me.bIsrankos_darbojega.Caption = "Darbo jėga"
        Me.bIsrankos_darbojega.Id = 83
        Me.bIsrankos_darbojega.Name = "bIsrankos_darbojega"
        '
        'bIsrankos_medziagos
        '
        Me.bIsrankos_medziagos.Caption = "Medžiagos"
        Me.bIsrankos_medziagos.Id = 84
        Me.bIsrankos_medziagos.Name = "bIsrankos_medziagos"
        '
        'bIsrankos_mechanizmai
        '
        Me.bIsrankos_mechanizmai.Caption = "Mechanizmai"
        Me.bIsrankos_mechanizmai.Id = 85
        Me.bIsrankos_mechanizmai.Name = "bIsrankos_mechanizmai"
        '
        'bIsrankos_irengimai
        '
        Me.bIsrankos_irengimai.Caption = "Įrengimai"
        Me.bIsrankos_irengimai.Id = 86
        Me.bIsrankos_irengimai.Name = "bIsrankos_irengimai"
        '
        'BarButtonItem5
        '
        Me.BarButtonItem5.Caption = "BarButtonItem5"
        Me.BarButtonItem5.Id = 87
        Me.BarButtonItem5.Name = "BarButtonItem5"
        '
        'BarButtonItem6
        '
        Me.BarButtonItem6.Caption = "BarButtonItem6"
        Me.BarButtonItem6.Id = 88
        Me.BarButtonItem6.Name = "BarButtonItem6"
        '
        'BarButtonItem7
        '
        Me.BarButtonItem7.Caption = "Perrinkti įkainius"
        Me.BarButtonItem7.Id = 89
        Me.BarButtonItem7.Name = "BarButtonItem7"
        '
        'BarButtonItem9
        '
        Me.BarButtonItem9.Caption = "BarButtonItem9"
        Me.BarButtonItem9.Id = 90
        Me.BarButtonItem9.Name = "BarButtonItem9"
        '
        'BarButtonItem10
        '
        Me.BarButtonItem10.Caption = "Nuostatos"
        Me.BarButtonItem10.Id = 91
        Me.BarButtonItem10.Name = "BarButtonItem10"
        '
        'bK1
        '
        Me.bK1.Caption = "Darbo sąnaudoms"
        Me.bK1.Edit = Me.RepositoryItemButtonEdit1
        Me.bK1.EditValue = "1"
        Me.bK1.Id = 92
        Me.bK1.Name = "bK1"
        Me.bK1.Width = 70
        '
        'bK3
        '
        Me.bK3.Caption = "Medžiagoms"
        Me.bK3.Edit = Me.RepositoryItemButtonEdit2
        Me.bK3.EditValue = "1"
        Me.bK3.Id = 93
        Me.bK3.Name = "bK3"
        Me.bK3.Width = 70
        '
        'bK2
        '
        Me.bK2.Caption = "Mechanizmams"
        Me.bK2.Edit = Me.RepositoryItemButtonEdit3
        Me.bK2.EditValue = "1"
        Me.bK2.Id = 94
        Me.bK2.Name = "bK2"
        Me.bK2.Width = 70
        '
        'bK4
        '
        Me.bK4.Caption = "Įkainiui"
        Me.bK4.Edit = Me.RepositoryItemButtonEdit4
        Me.bK4.EditValue = "1"
        Me.bK4.Id = 95
        Me.bK4.Name = "bK4"
        Me.bK4.Width = 70
        '
        'bK5
        '
        Me.bK5.Caption = "Darbo užmokesčiui"
        Me.bK5.Edit = Me.RepositoryItemButtonEdit5
        Me.bK5.EditValue = "1"
        Me.bK5.Id = 96
        Me.bK5.Name = "bK5"
        Me.bK5.Width = 70
        '
        'bK7
        '
        Me.bK7.Caption = "Medžiagoms"
        Me.bK7.Edit = Me.RepositoryItemButtonEdit6
        Me.bK7.EditValue = "1"
        Me.bK7.Id = 97
        Me.bK7.Name = "bK7"
        Me.bK7.Width = 70
        '
        'bK6
        '
        Me.bK6.Caption = "Mechanizmams"
        Me.bK6.Edit = Me.RepositoryItemButtonEdit7
        Me.bK6.EditValue = "1"
        Me.bK6.Id = 98
        Me.bK6.Name = "bK6"
        Me.bK6.Width = 70
        '
        'bK8
        '
        Me.bK8.Caption = "Įkainiui"
        Me.bK8.Edit = Me.RepositoryItemButtonEdit8
        Me.bK8.EditValue = "1"
        Me.bK8.Id = 99
        Me.bK8.Name = "bK8"
        Me.bK8.Width = 70
        '
        'bS9
        '
        Me.bS9.Caption = "Specifiniai"
        Me.bS9.Edit = Me.RepositoryItemButtonEdit9
        Me.bS9.EditValue = "1"
        Me.bS9.Id = 100
        Me.bS9.Name = "bS9"
        Me.bS9.Width = 70
        '
        'bS10
        '
        Me.bS10.Caption = "Sezoniniai"
        Me.bS10.Edit = Me.RepositoryItemButtonEdit10
        Me.bS10.EditValue = "1"
        Me.bS10.Id = 101
        Me.bS10.Name = "bS10"
        Me.bS10.Width = 70
        '
        'bS11
        '
        Me.bS11.Caption = "Pavojingumo"
        Me.bS11.Edit = Me.RepositoryItemButtonEdit11
        Me.bS11.EditValue = "1"
        Me.bS11.Id = 102
        Me.bS11.Name = "bS11"
        Me.bS11.Width = 70
        '
        'BarButtonItem11
        '
        Me.BarButtonItem11.Caption = "Įkainiui"
        Me.BarButtonItem11.Id = 103
        Me.BarButtonItem11.Name = "BarButtonItem11"
        '
        'BarButtonItem12
        '
        Me.BarButtonItem12.Caption = "Skyriui"
        Me.BarButtonItem12.Id = 104
        Me.BarButtonItem12.Name = "BarButtonItem12"
        '
        'BarButtonItem13
        '
        Me.BarButtonItem13.Caption = "Visai sąmatai"
        Me.BarButtonItem13.Id = 105
        Me.BarButtonItem13.Name = "BarButtonItem13"
        '
        'BarEditItem2
        '
        Me.BarEditItem2.Caption = "BarEditItem2"
        Me.BarEditItem2.Edit = Me.RepositoryItemSpinEdit1
        Me.BarEditItem2.Id = 106
        Me.BarEditItem2.Name = "BarEditItem2"
        '
        'BarEditItem3
        '
        Me.BarEditItem3.Caption = "BarEditItem3"
        Me.BarEditItem3.Edit = Me.RepositoryItemComboBox7
        Me.BarEditItem3.Id = 107
        Me.BarEditItem3.Name = "BarEditItem3"
        '
        'BarCheckItem1
        '
        Me.BarCheckItem1.Caption = "BarCheckItem1"
        Me.BarCheckItem1.Id = 108
        Me.BarCheckItem1.Name = "BarCheckItem1"
        '
        'BarCheckItem2
        '
        Me.BarCheckItem2.Caption = "BarCheckItem2"
        Me.BarCheckItem2.Id = 109
        Me.BarCheckItem2.Name = "BarCheckItem2"
        '
        'BarCheckItem3
        '
        Me.BarCheckItem3.Caption = "BarCheckItem3"
        Me.BarCheckItem3.Id = 110
        Me.BarCheckItem3.Name = "BarCheckItem3"
        '
        'bS9Auto
        '
        Me.bS9Auto.Caption = "Automatiškai"
        Me.bS9Auto.Glyph = CType(resources.GetObject("bS9Auto.Glyph"), System.Drawing.Image)
        Me.bS9Auto.Id = 111
        Me.bS9Auto.Name = "bS9Auto"
        Me.bS9Auto.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        Me.bS9Auto.Tag = 0
        '
        'bS10Auto
        '
        Me.bS10Auto.Caption = "Automatiškai"
        Me.bS10Auto.Glyph = CType(resources.GetObject("bS10Auto.Glyph"), System.Drawing.Image)
        Me.bS10Auto.Id = 112
        Me.bS10Auto.Name = "bS10Auto"
        Me.bS10Auto.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        Me.bS10Auto.Tag = 0
        '
        'bS11Auto
        '
        Me.bS11Auto.Caption = "Automatiškai"
        Me.bS11Auto.Glyph = CType(resources.GetObject("bS11Auto.Glyph"), System.Drawing.Image)
        Me.bS11Auto.Id = 113
        Me.bS11Auto.Name = "bS11Auto"
        Me.bS11Auto.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        Me.bS11Auto.Tag = 0
        '
        'bInsert_Skyriu
        '
        Me.bInsert_Skyriu.Caption = "Skyrių"
        Me.bInsert_Skyriu.Id = 114
        Me.bInsert_Skyriu.Name = "bInsert_Skyriu"
        '
        'bInsert_Poskyrį
        '
        Me.bInsert_Poskyrį.Caption = "Poskyrį"
        Me.bInsert_Poskyrį.Id = 115
        Me.bInsert_Poskyrį.Name = "bInsert_Poskyrį"
        '
        'bEdit_CostLevels
        '
        Me.bEdit_CostLevels.Caption = "Kainų lygis"
        Me.bEdit_CostLevels.Edit = Me.RepositoryItemComboBox4
        Me.bEdit_CostLevels.Id = 116
        Me.bEdit_CostLevels.Name = "bEdit_CostLevels"
        Me.bEdit_CostLevels.Width = 250
        '
        'bEdit_Currencies
        '
        Me.bEdit_Currencies.Caption = "Valiuta"
        Me.bEdit_Currencies.Edit = Me.RepositoryItemComboBox5
        Me.bEdit_Currencies.Id = 117
        Me.bEdit_Currencies.Name = "bEdit_Currencies"
        Me.bEdit_Currencies.Width = 180
        '
        'bRefresh_KainuLygis
        '
        Me.bRefresh_KainuLygis.Caption = "Perskaičiuoti kainas"
        Me.bRefresh_KainuLygis.Id = 118
        Me.bRefresh_KainuLygis.Name = "bRefresh_KainuLygis"
        '
        'bEdit_kursas
        '
        Me.bEdit_kursas.Caption = "Kursas"
        Me.bEdit_kursas.Edit = Me.RepositoryItemTextEdit3
        Me.bEdit_kursas.EditValue = "1"
        Me.bEdit_kursas.Id = 119
        Me.bEdit_kursas.Name = "bEdit_kursas"
        Me.bEdit_kursas.Width = 100
        '
        'bRefresh_Valiuta
        '
        Me.bRefresh_Valiuta.Caption = "Taikyti valiutą"
        Me.bRefresh_Valiuta.Id = 120
        Me.bRefresh_Valiuta.Name = "bRefresh_Valiuta"
        '
        'bCheck_KainaSuTransportu
        '
        Me.bCheck_KainaSuTransportu.Caption = "Kainos su transportu"
        Me.bCheck_KainaSuTransportu.Glyph = CType(resources.GetObject("bCheck_KainaSuTransportu.Glyph"), System.Drawing.Image)
        Me.bCheck_KainaSuTransportu.Id = 121
        Me.bCheck_KainaSuTransportu.Name = "bCheck_KainaSuTransportu"
        Me.bCheck_KainaSuTransportu.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        Me.bCheck_KainaSuTransportu.Tag = 0
        '
        'bBePaklaidu
        '
        Me.bBePaklaidu.Caption = "Be paklaidų"
        Me.bBePaklaidu.Id = 122
        Me.bBePaklaidu.Name = "bBePaklaidu"
        '
        'bF2
        '
        Me.bF2.Caption = "Forma F2"
        Me.bF2.Id = 123
        Me.bF2.Name = "bF2"
        '
        'bF3
        '
        Me.bF3.Caption = "Forma F3"
        Me.bF3.Id = 124
        Me.bF3.Name = "bF3"
        '
        'bF29
        '
        Me.bF29.Caption = "Forma F29"
        Me.bF29.Id = 125
        Me.bF29.Name = "bF29"
        '
        'bF30
        '
        Me.bF30.Caption = "Forma F30"
        Me.bF30.Id = 126
        Me.bF30.Name = "bF30"
        '
        'bF3_Siaura
        '
        Me.bF3_Siaura.Caption = "Siaura"
        Me.bF3_Siaura.Glyph = CType(resources.GetObject("bF3_Siaura.Glyph"), System.Drawing.Image)
        Me.bF3_Siaura.Id = 127
        Me.bF3_Siaura.Name = "bF3_Siaura"
        Me.bF3_Siaura.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        Me.bF3_Siaura.Tag = 0
        '
        'bF3_Plati
        '
        Me.bF3_Plati.Caption = "Plati"
        Me.bF3_Plati.Glyph = CType(resources.GetObject("bF3_Plati.Glyph"), System.Drawing.Image)
        Me.bF3_Plati.Id = 128
        Me.bF3_Plati.Name = "bF3_Plati"
        Me.bF3_Plati.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        Me.bF3_Plati.Tag = 1
        '
        'bHelp
        '
        Me.bHelp.Caption = "Pagalba"
        Me.bHelp.Id = 129
        Me.bHelp.Name = "bHelp"
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.Caption = "Ieškoti"
        Me.BarButtonItem1.Id = 130
        Me.BarButtonItem1.ItemShortcut = New DevExpress.XtraBars.BarShortcut(CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys))
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'bDerintiFormasAkto
        '
        Me.bDerintiFormasAkto.Caption = "Derinti formas"
        Me.bDerintiFormasAkto.Id = 131
        Me.bDerintiFormasAkto.Name = "bDerintiFormasAkto"
        '
        'bTemplatesA
        '
        Me.bTemplatesA.Caption = "Šablonai"
        Me.bTemplatesA.Id = 132
        Me.bTemplatesA.Name = "bTemplatesA"
        '
        'bF29_gamybine
        '
        Me.bF29_gamybine.Caption = "Gamybinė"
        Me.bF29_gamybine.Glyph = CType(resources.GetObject("bF29_gamybine.Glyph"), System.Drawing.Image)
        Me.bF29_gamybine.Id = 133
        Me.bF29_gamybine.Name = "bF29_gamybine"
        Me.bF29_gamybine.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        Me.bF29_gamybine.Tag = 1
        '
        'bF29_buhalterine
        '
        Me.bF29_buhalterine.Caption = "Buhalterinė"
        Me.bF29_buhalterine.Glyph = CType(resources.GetObject("bF29_buhalterine.Glyph"), System.Drawing.Image)
        Me.bF29_buhalterine.Id = 134
        Me.bF29_buhalterine.Name = "bF29_buhalterine"
        Me.bF29_buhalterine.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        Me.bF29_buhalterine.Tag = 0
        '
        'BarButtonItem2
        '
        Me.BarButtonItem2.Caption = "Metodikos"
        Me.BarButtonItem2.Id = 135
        Me.BarButtonItem2.Name = "BarButtonItem2"
        '
        'bPriskaiciavimai_iskaiciuoti
        '
        Me.bPriskaiciavimai_iskaiciuoti.Caption = "Įskaičiuoti į kainas"
        Me.bPriskaiciavimai_iskaiciuoti.Id = 136
        Me.bPriskaiciavimai_iskaiciuoti.Name = "bPriskaiciavimai_iskaiciuoti"
        '
        'bPriskaiciavimai_grazinti
        '
        Me.bPriskaiciavimai_grazinti.Caption = "Grąžinti"
        Me.bPriskaiciavimai_grazinti.Id = 137
        Me.bPriskaiciavimai_grazinti.Name = "bPriskaiciavimai_grazinti"
        '
        'bPriskaiciavimai_ikiPVM
        '
        Me.bPriskaiciavimai_ikiPVM.Caption = "Iki PVM"
        Me.bPriskaiciavimai_ikiPVM.Glyph = CType(resources.GetObject("bPriskaiciavimai_ikiPVM.Glyph"), System.Drawing.Image)
        Me.bPriskaiciavimai_ikiPVM.Id = 138
        Me.bPriskaiciavimai_ikiPVM.Name = "bPriskaiciavimai_ikiPVM"
        Me.bPriskaiciavimai_ikiPVM.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        Me.bPriskaiciavimai_ikiPVM.Tag = 1
        '
        'bPriskaiciavimai_IkiTeisioginiu
        '
        Me.bPriskaiciavimai_IkiTeisioginiu.Caption = "Iki tiesioginių išlaidų"
        Me.bPriskaiciavimai_IkiTeisioginiu.Glyph = CType(resources.GetObject("bPriskaiciavimai_IkiTeisioginiu.Glyph"), System.Drawing.Image)
        Me.bPriskaiciavimai_IkiTeisioginiu.Id = 139
        Me.bPriskaiciavimai_IkiTeisioginiu.Name = "bPriskaiciavimai_IkiTeisioginiu"
        Me.bPriskaiciavimai_IkiTeisioginiu.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        Me.bPriskaiciavimai_IkiTeisioginiu.Tag = 0
        '
        'bCheck_NeperskaiciuotiRedaguotu
        '
        Me.bCheck_NeperskaiciuotiRedaguotu.Caption = "Neperskaičiuoti redaguotų"
        Me.bCheck_NeperskaiciuotiRedaguotu.Glyph = CType(resources.GetObject("bCheck_NeperskaiciuotiRedaguotu.Glyph"), System.Drawing.Image)
        Me.bCheck_NeperskaiciuotiRedaguotu.Id = 140
        Me.bCheck_NeperskaiciuotiRedaguotu.Name = "bCheck_NeperskaiciuotiRedaguotu"
        Me.bCheck_NeperskaiciuotiRedaguotu.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        Me.bCheck_NeperskaiciuotiRedaguotu.Tag = 0
        '
        'bInsert_Ikainis_nodropdown
        '
        Me.bInsert_Ikainis_nodropdown.Caption = "Įkainį"
        Me.bInsert_Ikainis_nodropdown.Id = 141
        Me.bInsert_Ikainis_nodropdown.Name = "bInsert_Ikainis_nodropdown"
        '
        'bIterpti_Ikaini_nodrop
        '
        Me.bIterpti_Ikaini_nodrop.Caption = "Įkainį iš duomenų bazės"
        Me.bIterpti_Ikaini_nodrop.Id = 142
        Me.bIterpti_Ikaini_nodrop.Name = "bIterpti_Ikaini_nodrop"
        '
        'BarButtonItem3
        '
        Me.BarButtonItem3.Caption = "Įkainį į duomenų bazę"
        Me.BarButtonItem3.Id = 143
        Me.BarButtonItem3.Name = "BarButtonItem3"
        '
        'BarButtonItem4
        '
        Me.BarButtonItem4.Caption = "Resursą į duomenų bazę"
        Me.BarButtonItem4.Id = 144
        Me.BarButtonItem4.Name = "BarButtonItem4"
        '
        'bFreezePanes
        '
        Me.bFreezePanes.Caption = "Užfiksuoti sritį"
        Me.bFreezePanes.Id = 145
        Me.bFreezePanes.Name = "bFreezePanes"
        '
        'BarEditItem4
        '
        Me.BarEditItem4.Caption = "Paieška"
        Me.BarEditItem4.Edit = Me.RepositoryItemButtonEdit12
        Me.BarEditItem4.Id = 146
        Me.BarEditItem4.Name = "BarEditItem4"
        Me.BarEditItem4.Width = 200
        '
        'bUnfreezePanes
        '
        Me.bUnfreezePanes.Caption = "Atfiksuoti sritį"
        Me.bUnfreezePanes.Id = 147
        Me.bUnfreezePanes.Name = "bUnfreezePanes"
        Me.bUnfreezePanes.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'BarButtonItem14
        '
        Me.BarButtonItem14.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.BarButtonItem14.Caption = "Grupavimas"
        Me.BarButtonItem14.Id = 148
        Me.BarButtonItem14.Name = "BarButtonItem14"
        '
        'bSum
        '
        Me.bSum.Caption = " "
        Me.bSum.Id = 149
        Me.bSum.Name = "bSum"
        '
        'bSumValue
        '
        Me.bSumValue.Caption = " "
        Me.bSumValue.Id = 150
        Me.bSumValue.Name = "bSumValue"
        '
        'bStatusBar
        '
        Me.bStatusBar.Caption = "Būsenos juosta"
        Me.bStatusBar.Id = 151
        Me.bStatusBar.Name = "bStatusBar"
        '
        'lMetodikos
        '
        Me.lMetodikos.Caption = "Metodika"
        Me.lMetodikos.Id = 152
        Me.lMetodikos.Name = "lMetodikos"
        Me.lMetodikos.Gallery.ColumnCount = 2
        GalleryItemGroup2.Caption = "Metodikos"
        GalleryItem2.Caption = "Standartinė"
        GalleryItem2.ImageIndex = 0
        GalleryItemGroup2.Items.AddRange(New DevExpress.XtraBars.Ribbon.GalleryItem() {GalleryItem2})
        Me.lMetodikos.Gallery.Groups.AddRange(New DevExpress.XtraBars.Ribbon.GalleryItemGroup() {GalleryItemGroup2})
        Me.lMetodikos.Gallery.Images = Me.ImageCollection_numbers
        Me.lMetodikos.Gallery.ShowItemText = True
        '
        'BarButtonItem15
        '
        Me.BarButtonItem15.Caption = "Perskaičiuoti"
        Me.BarButtonItem15.Id = 153
        Me.BarButtonItem15.Name = "BarButtonItem15"
        '
        'bInsert_Ikainis_b
        '
        Me.bInsert_Ikainis_b.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.bInsert_Ikainis_b.Caption = "Įkainį"
        Me.bInsert_Ikainis_b.DropDownControl = Me.PopupMenu1
        Me.bInsert_Ikainis_b.Id = 154
        Me.bInsert_Ikainis_b.Name = "bInsert_Ikainis_b"
        '
        'bIterpti_FiktyvusResursasAtskiraPozicija
        '
        Me.bIterpti_FiktyvusResursasAtskiraPozicija.Caption = "Fiktyvų resursą atskira pozicija"
        Me.bIterpti_FiktyvusResursasAtskiraPozicija.Id = 155
        Me.bIterpti_FiktyvusResursasAtskiraPozicija.Name = "bIterpti_FiktyvusResursasAtskiraPozicija"
        '
        'BarButtonItem16
        '
        Me.BarButtonItem16.Caption = "Suvestinė kodo stulpelyje"
        Me.BarButtonItem16.Glyph = CType(resources.GetObject("BarButtonItem16.Glyph"), System.Drawing.Image)
        Me.BarButtonItem16.Id = 156
        Me.BarButtonItem16.Name = "BarButtonItem16"
        Me.BarButtonItem16.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        Me.BarButtonItem16.Tag = 1
        '
        'BarButtonItem17
        '
        Me.BarButtonItem17.Caption = "Suvestinė pavadinimo stulpelyje"
        Me.BarButtonItem17.Glyph = CType(resources.GetObject("BarButtonItem17.Glyph"), System.Drawing.Image)
        Me.BarButtonItem17.Id = 157
        Me.BarButtonItem17.Name = "BarButtonItem17"
        Me.BarButtonItem17.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        Me.BarButtonItem17.Tag = 0
        '
        'BarStaticItem1
        '
        Me.BarStaticItem1.Caption = " "
        Me.BarStaticItem1.Id = 158
        Me.BarStaticItem1.Name = "BarStaticItem1"
        '
        'BarButtonItem18
        '
        Me.BarButtonItem18.Caption = "Suvestinės eilutės"
        Me.BarButtonItem18.Id = 159
        Me.BarButtonItem18.Name = "BarButtonItem18"
        '
        'bTikrintiKlaidas
        '
        Me.bTikrintiKlaidas.Caption = "Tikrinti klaidas"
        Me.bTikrintiKlaidas.Id = 160
        Me.bTikrintiKlaidas.Name = "bTikrintiKlaidas"
        '
        'bNuimtiKlaiduPazymejima
        '
        Me.bNuimtiKlaiduPazymejima.Caption = "Nuimti klaidų žymes"
        Me.bNuimtiKlaiduPazymejima.Id = 161
        Me.bNuimtiKlaiduPazymejima.Name = "bNuimtiKlaiduPazymejima"
        Me.bNuimtiKlaiduPazymejima.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'bSeparateEquipment
        '
        Me.bSeparateEquipment.Caption = "Įrengimus į skyrių"
        Me.bSeparateEquipment.Id = 162
        Me.bSeparateEquipment.Name = "bSeparateEquipment"
        '
        'BarButtonItem19
        '
        Me.BarButtonItem19.Caption = "Pagrindines medžiagas į skyrių"
        Me.BarButtonItem19.Id = 163
        Me.BarButtonItem19.Name = "BarButtonItem19"
        '
        'BarButtonItem20
        '
        Me.BarButtonItem20.Caption = "BarButtonItem20"
        Me.BarButtonItem20.Id = 164
        Me.BarButtonItem20.Name = "BarButtonItem20"
        '
        'BarButtonItem21
        '
        Me.BarButtonItem21.Caption = "Trinti nepažymėtus"
        Me.BarButtonItem21.Id = 165
        Me.BarButtonItem21.Name = "BarButtonItem21"
        '
        'BarButtonItem22
        '
        Me.BarButtonItem22.Caption = "Dubliuoti įkainį"
        Me.BarButtonItem22.Id = 166
        Me.BarButtonItem22.Name = "BarButtonItem22"
        '
        'BarEditItem5
        '
        Me.BarEditItem5.Caption = "Šablonas"
        Me.BarEditItem5.Edit = Me.RepositoryItemComboBox6
        Me.BarEditItem5.Id = 167
        Me.BarEditItem5.Name = "BarEditItem5"
        Me.BarEditItem5.Width = 200
        '
        'BarButtonItem23
        '
        Me.BarButtonItem23.Caption = "Perdaryti pagal šabloną"
        Me.BarButtonItem23.Id = 168
        Me.BarButtonItem23.Name = "BarButtonItem23"
        '
        'bZmValToVNT
        '
        Me.bZmValToVNT.Caption = "Žm.val. į vienetus"
        Me.bZmValToVNT.Id = 169
        Me.bZmValToVNT.Name = "bZmValToVNT"
        '
        'BarButtonItem24
        '
        Me.BarButtonItem24.Caption = "Vienetus į žm.val."
        Me.BarButtonItem24.Id = 170
        Me.BarButtonItem24.Name = "BarButtonItem24"
        '
        'BarButtonItem25
        '
        Me.BarButtonItem25.Caption = "BarButtonItem25"
        Me.BarButtonItem25.Id = 171
        Me.BarButtonItem25.Name = "BarButtonItem25"
        '
        'BarButtonItem26
        '
        Me.BarButtonItem26.Caption = "Palikti priskaičiavimų sumas"
        Me.BarButtonItem26.Glyph = CType(resources.GetObject("BarButtonItem26.Glyph"), System.Drawing.Image)
        Me.BarButtonItem26.Id = 172
        Me.BarButtonItem26.Name = "BarButtonItem26"
        Me.BarButtonItem26.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        Me.BarButtonItem26.Tag = 0
        '
        'BarButtonItem28
        '
        Me.BarButtonItem28.Caption = "BarButtonItem28"
        Me.BarButtonItem28.Id = 173
        Me.BarButtonItem28.Name = "BarButtonItem28"
        '
        'BarButtonItem29
        '
        Me.BarButtonItem29.Caption = "BarButtonItem29"
        Me.BarButtonItem29.Id = 174
        Me.BarButtonItem29.Name = "BarButtonItem29"
        '
        'RepositoryItemFontEdit1
        '
        Me.RepositoryItemFontEdit1.AutoHeight = False
        Me.RepositoryItemFontEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemFontEdit1.Name = "RepositoryItemFontEdit1"
        '
        'RepositoryItemFontEdit2
        '
        Me.RepositoryItemFontEdit2.AutoHeight = False
        Me.RepositoryItemFontEdit2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemFontEdit2.Name = "RepositoryItemFontEdit2"
        '
        'RepositoryItemColorEdit1
        '
        Me.RepositoryItemColorEdit1.AutoHeight = False
        Me.RepositoryItemColorEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemColorEdit1.Name = "RepositoryItemColorEdit1"
        AddHandler Me.RepositoryItemColorEdit1.Click, AddressOf Me.RepositoryItemColorEdit1_Click
        '
        'RepositoryItemComboBox1
        '
        Me.RepositoryItemComboBox1.AutoHeight = False
        Me.RepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox1.Items.AddRange(New Object() {"7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "18", "20", "25", "30", "40"})
        Me.RepositoryItemComboBox1.Name = "RepositoryItemComboBox1"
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
        'RepositoryItemComboBox2
        '
        Me.RepositoryItemComboBox2.AutoHeight = False
        Me.RepositoryItemComboBox2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox2.Name = "RepositoryItemComboBox2"
        '
        'RepositoryItemColorEdit2
        '
        Me.RepositoryItemColorEdit2.AutoHeight = False
        Me.RepositoryItemColorEdit2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemColorEdit2.Name = "RepositoryItemColorEdit2"
        '
        'RepositoryItemImageComboBox1
        '
        Me.RepositoryItemImageComboBox1.AutoHeight = False
        Me.RepositoryItemImageComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemImageComboBox1.Items.AddRange(New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", 1, 29), New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", 2, 30), New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", 3, 31)})
        Me.RepositoryItemImageComboBox1.SmallImages = Me.imageCollection2
        Me.RepositoryItemImageComboBox1.Name = "RepositoryItemImageComboBox1"
        '
        'RepositoryItemColorEdit3
        '
        Me.RepositoryItemColorEdit3.AutoHeight = False
        Me.RepositoryItemColorEdit3.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemColorEdit3.Name = "RepositoryItemColorEdit3"
        AddHandler Me.RepositoryItemColorEdit3.Click, AddressOf Me.RepositoryItemColorEdit3_Click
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
        'RepositoryItemZoomTrackBar1
        '
        Me.RepositoryItemZoomTrackBar1.AutoHeight = False
        Me.RepositoryItemZoomTrackBar1.Maximum = 400
        Me.RepositoryItemZoomTrackBar1.Minimum = 10
        Me.RepositoryItemZoomTrackBar1.Name = "RepositoryItemZoomTrackBar1"
        '
        'RepositoryItemButtonEdit1
        '
        Me.RepositoryItemButtonEdit1.AutoHeight = False
        Me.RepositoryItemButtonEdit1.Name = "RepositoryItemButtonEdit1"
        '
        'RepositoryItemButtonEdit2
        '
        Me.RepositoryItemButtonEdit2.AutoHeight = False
        Me.RepositoryItemButtonEdit2.Name = "RepositoryItemButtonEdit2"
        '
        'RepositoryItemButtonEdit3
        '
        Me.RepositoryItemButtonEdit3.AutoHeight = False
        Me.RepositoryItemButtonEdit3.Name = "RepositoryItemButtonEdit3"
        '
        'RepositoryItemButtonEdit4
        '
        Me.RepositoryItemButtonEdit4.AutoHeight = False
        Me.RepositoryItemButtonEdit4.Name = "RepositoryItemButtonEdit4"
        '
        'RepositoryItemButtonEdit5
        '
        Me.RepositoryItemButtonEdit5.AutoHeight = False
        Me.RepositoryItemButtonEdit5.Name = "RepositoryItemButtonEdit5"
        '
        'RepositoryItemButtonEdit6
        '
        Me.RepositoryItemButtonEdit6.AutoHeight = False
        Me.RepositoryItemButtonEdit6.Name = "RepositoryItemButtonEdit6"
        '
        'RepositoryItemButtonEdit7
        '
        Me.RepositoryItemButtonEdit7.AutoHeight = False
        Me.RepositoryItemButtonEdit7.Name = "RepositoryItemButtonEdit7"
        '
        'RepositoryItemButtonEdit8
        '
        Me.RepositoryItemButtonEdit8.AutoHeight = False
        Me.RepositoryItemButtonEdit8.Name = "RepositoryItemButtonEdit8"
        '
        'RepositoryItemButtonEdit9
        '
        Me.RepositoryItemButtonEdit9.AutoHeight = False
        Me.RepositoryItemButtonEdit9.Name = "RepositoryItemButtonEdit9"
        '
        'RepositoryItemButtonEdit10
        '
        Me.RepositoryItemButtonEdit10.AutoHeight = False
        Me.RepositoryItemButtonEdit10.Name = "RepositoryItemButtonEdit10"
        '
        'RepositoryItemButtonEdit11
        '
        Me.RepositoryItemButtonEdit11.AutoHeight = False
        Me.RepositoryItemButtonEdit11.Name = "RepositoryItemButtonEdit11"
        '
        'RepositoryItemComboBox4
        '
        Me.RepositoryItemComboBox4.AutoHeight = False
        Me.RepositoryItemComboBox4.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox4.Name = "RepositoryItemComboBox4"
        '
        'RepositoryItemComboBox5
        '
        Me.RepositoryItemComboBox5.AutoHeight = False
        Me.RepositoryItemComboBox5.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox5.Name = "RepositoryItemComboBox5"
        '
        'RepositoryItemTextEdit3
        '
        Me.RepositoryItemTextEdit3.AutoHeight = False
        Me.RepositoryItemTextEdit3.Name = "RepositoryItemTextEdit3"
        '
        'RepositoryItemRadioGroup1
        '
        Me.RepositoryItemRadioGroup1.Name = "RepositoryItemRadioGroup1"
        '
        'RepositoryItemButtonEdit12
        '
        Me.RepositoryItemButtonEdit12.AutoHeight = False
        Me.RepositoryItemButtonEdit12.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositoryItemButtonEdit12.Name = "RepositoryItemButtonEdit12"
        '
        'RepositoryItemTextEdit4
        '
        Me.RepositoryItemTextEdit4.AutoHeight = False
        Me.RepositoryItemTextEdit4.Name = "RepositoryItemTextEdit4"
        '
        'RepositoryItemButtonEdit13
        '
        Me.RepositoryItemButtonEdit13.AutoHeight = False
        Me.RepositoryItemButtonEdit13.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositoryItemButtonEdit13.Name = "RepositoryItemButtonEdit13"
        '
        'RepositoryItemColorEdit4
        '
        Me.RepositoryItemColorEdit4.AutoHeight = False
        Me.RepositoryItemColorEdit4.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemColorEdit4.Name = "RepositoryItemColorEdit4"
        '
        'RepositoryItemComboBox6
        '
        Me.RepositoryItemComboBox6.AutoHeight = False
        Me.RepositoryItemComboBox6.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox6.Name = "RepositoryItemComboBox6"
        '
        'RepositoryItemComboBox7
        '
        Me.RepositoryItemComboBox7.AutoHeight = False
        Me.RepositoryItemComboBox7.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox7.Name = "RepositoryItemComboBox7"
        '
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1, Me.RibbonPageGroup6, Me.RibbonPageGroup5, Me.RibbonPageGroup24, Me.Trinti, Me.RibbonPageGroup26, Me.RibbonPageGroup8, Me.RibbonPageGroup27, Me.RibbonPageGroup20})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "Sąmata"
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.ItemLinks.Add(Me.bSave)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.bSaveAs)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.Text = "Byla"
        '
        'RibbonPageGroup6
        '
        Me.RibbonPageGroup6.ItemLinks.Add(Me.bUndo)
        Me.RibbonPageGroup6.ItemLinks.Add(Me.bRedo)
        Me.RibbonPageGroup6.Name = "RibbonPageGroup6"
        Me.RibbonPageGroup6.Text = "Veiksmai"
        '
        'RibbonPageGroup5
        '
        Me.RibbonPageGroup5.ItemLinks.Add(Me.bInsert_Ikainis)
        Me.RibbonPageGroup5.ItemLinks.Add(Me.bInsert_Resursas)
        Me.RibbonPageGroup5.ItemLinks.Add(Me.bInsert_Skyriu)
        Me.RibbonPageGroup5.ItemLinks.Add(Me.bInsert_Poskyrį)
        Me.RibbonPageGroup5.ItemLinks.Add(Me.bInsert_Pastaba)
        Me.RibbonPageGroup5.Name = "RibbonPageGroup5"
        Me.RibbonPageGroup5.Text = "Įterpti"
        '
        'RibbonPageGroup24
        '
        Me.RibbonPageGroup24.ItemLinks.Add(Me.BarEditItem4)
        Me.RibbonPageGroup24.Name = "RibbonPageGroup24"
        Me.RibbonPageGroup24.Text = "Paieška"
        '
        'Trinti
        '
        Me.Trinti.ItemLinks.Add(Me.bDelete)
        Me.Trinti.Name = "Trinti"
        Me.Trinti.Text = "Trinti"
        '
        'RibbonPageGroup26
        '
        Me.RibbonPageGroup26.ItemLinks.Add(Me.lMetodikos)
        Me.RibbonPageGroup26.ItemLinks.Add(Me.BarButtonItem15)
        Me.RibbonPageGroup26.ItemLinks.Add(Me.BarButtonItem2)
        Me.RibbonPageGroup26.Name = "RibbonPageGroup26"
        Me.RibbonPageGroup26.Text = "Skaičiavimo metodika"
        '
        'RibbonPageGroup8
        '
        Me.RibbonPageGroup8.ItemLinks.Add(Me.galleryForms)
        Me.RibbonPageGroup8.ItemLinks.Add(Me.bPrint_Configure)
        Me.RibbonPageGroup8.Name = "RibbonPageGroup8"
        Me.RibbonPageGroup8.Text = "Spausdinimas"
        '
        'RibbonPageGroup27
        '
        Me.RibbonPageGroup27.ItemLinks.Add(Me.bTikrintiKlaidas)
        Me.RibbonPageGroup27.ItemLinks.Add(Me.bNuimtiKlaiduPazymejima)
        Me.RibbonPageGroup27.Name = "RibbonPageGroup27"
        Me.RibbonPageGroup27.Text = "Klaidos"
        '
        'RibbonPageGroup20
        '
        Me.RibbonPageGroup20.ItemLinks.Add(Me.BarButtonItem10)
        Me.RibbonPageGroup20.ItemLinks.Add(Me.bHelp)
        Me.RibbonPageGroup20.Name = "RibbonPageGroup20"
        Me.RibbonPageGroup20.Text = "Kita"
        '
        'RibbonPage3
        '
        Me.RibbonPage3.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup2, Me.RibbonPageGroup3, Me.RibbonPageGroup4, Me.RibbonPageGroup11, Me.RibbonPageGroup10, Me.RibbonPageGroup12, Me.RibbonPageGroup13, Me.RibbonPageGroup25})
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
        'RibbonPageGroup3
        '
        Me.RibbonPageGroup3.ItemLinks.Add(Me.eFontName)
        Me.RibbonPageGroup3.ItemLinks.Add(Me.eFontSize)
        Me.RibbonPageGroup3.ItemLinks.Add(Me.buttongroup_Font_BIU)
        Me.RibbonPageGroup3.ItemLinks.Add(Me.eFontColor)
        Me.RibbonPageGroup3.ItemLinks.Add(Me.eCellColor)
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
        Me.RibbonPageGroup10.ItemLinks.Add(Me.bCurrency)
        Me.RibbonPageGroup10.ItemLinks.Add(Me.bPercent)
        Me.RibbonPageGroup10.ItemLinks.Add(Me.bNumber)
        Me.RibbonPageGroup10.ItemLinks.Add(Me.bText)
        Me.RibbonPageGroup10.ItemLinks.Add(Me.bIncreaseDecimal, True)
        Me.RibbonPageGroup10.ItemLinks.Add(Me.bDecreaseDecimal)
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
        'RibbonPageGroup25
        '
        Me.RibbonPageGroup25.ItemLinks.Add(Me.BarButtonItem1)
        Me.RibbonPageGroup25.Name = "RibbonPageGroup25"
        Me.RibbonPageGroup25.Text = "Paieška"
        '
        'RibbonPage5
        '
        Me.RibbonPage5.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.groupSkyriai, Me.RibbonPageGroup16, Me.groupPoskyriai, Me.RibbonPageGroup29})
        Me.RibbonPage5.Name = "RibbonPage5"
        Me.RibbonPage5.Text = "Skyriai, poskyriai"
        '
        'groupSkyriai
        '
        Me.groupSkyriai.ItemLinks.Add(Me.bInsert_Ikainis_b)
        Me.groupSkyriai.ItemLinks.Add(Me.bInsert_Skyriu, True)
        Me.groupSkyriai.ItemLinks.Add(Me.bSection_set)
        Me.groupSkyriai.ItemLinks.Add(Me.bSection_merge)
        Me.groupSkyriai.ItemLinks.Add(Me.bSection_divide)
        Me.groupSkyriai.ItemLinks.Add(Me.bSection_delete)
        Me.groupSkyriai.Name = "groupSkyriai"
        Me.groupSkyriai.Text = "Skyriai"
        '
        'RibbonPageGroup16
        '
        Me.RibbonPageGroup16.ItemLinks.Add(Me.bSection_parametrize)
        Me.RibbonPageGroup16.ItemLinks.Add(Me.bSection_Deparametrize)
        Me.RibbonPageGroup16.Name = "RibbonPageGroup16"
        Me.RibbonPageGroup16.Text = "Parametrizavimas"
        '
        'groupPoskyriai
        '
        Me.groupPoskyriai.ItemLinks.Add(Me.bInsert_Poskyrį)
        Me.groupPoskyriai.ItemLinks.Add(Me.bSubsection_set)
        Me.groupPoskyriai.ItemLinks.Add(Me.bSubsection_delete)
        Me.groupPoskyriai.Name = "groupPoskyriai"
        Me.groupPoskyriai.Text = "Poskyriai"
        '
        'RibbonPageGroup29
        '
        Me.RibbonPageGroup29.ItemLinks.Add(Me.BarButtonItem14)
        Me.RibbonPageGroup29.ItemLinks.Add(Me.BarButtonItem18)
        Me.RibbonPageGroup29.Name = "RibbonPageGroup29"
        Me.RibbonPageGroup29.Text = "Struktūra"
        '
        'pageKoeficientai
        '
        Me.pageKoeficientai.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.PageGroupNormai, Me.PageGroupKainai, Me.PageGroupOptionsK})
        Me.pageKoeficientai.Name = "pageKoeficientai"
        Me.pageKoeficientai.Text = "Koeficientai"
        '
        'PageGroupNormai
        '
        Me.PageGroupNormai.ItemLinks.Add(Me.bK1)
        Me.PageGroupNormai.ItemLinks.Add(Me.bK2)
        Me.PageGroupNormai.ItemLinks.Add(Me.bK3)
        Me.PageGroupNormai.ItemLinks.Add(Me.bK4)
        Me.PageGroupNormai.Name = "PageGroupNormai"
        Me.PageGroupNormai.Text = "Normų koeficientai"
        '
        'PageGroupKainai
        '
        Me.PageGroupKainai.ItemLinks.Add(Me.bK5)
        Me.PageGroupKainai.ItemLinks.Add(Me.bK6)
        Me.PageGroupKainai.ItemLinks.Add(Me.bK7)
        Me.PageGroupKainai.ItemLinks.Add(Me.bK8)
        Me.PageGroupKainai.ItemLinks.Add(Me.bS9, True)
        Me.PageGroupKainai.ItemLinks.Add(Me.bS9Auto)
        Me.PageGroupKainai.ItemLinks.Add(Me.bS10)
        Me.PageGroupKainai.ItemLinks.Add(Me.bS10Auto)
        Me.PageGroupKainai.ItemLinks.Add(Me.bS11)
        Me.PageGroupKainai.ItemLinks.Add(Me.bS11Auto)
        Me.PageGroupKainai.Name = "PageGroupKainai"
        Me.PageGroupKainai.Text = "Kainų koeficientai"
        '
        'PageGroupOptionsK
        '
        Me.PageGroupOptionsK.ItemLinks.Add(Me.BarButtonItem11)
        Me.PageGroupOptionsK.ItemLinks.Add(Me.BarButtonItem12)
        Me.PageGroupOptionsK.ItemLinks.Add(Me.BarButtonItem13)
        Me.PageGroupOptionsK.ItemLinks.Add(Me.BarButtonItem16, True)
        Me.PageGroupOptionsK.ItemLinks.Add(Me.BarButtonItem17)
        Me.PageGroupOptionsK.Name = "PageGroupOptionsK"
        Me.PageGroupOptionsK.Text = "Taikyti"
        '
        'pageKainos
        '
        Me.pageKainos.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup17, Me.RibbonPageGroup21, Me.RibbonPageGroup22, Me.RibbonPageGroup30})
        Me.pageKainos.Name = "pageKainos"
        Me.pageKainos.Text = "Kainos"
        '
        'RibbonPageGroup17
        '
        Me.RibbonPageGroup17.ItemLinks.Add(Me.bEdit_CostLevels)
        Me.RibbonPageGroup17.ItemLinks.Add(Me.bRefresh_KainuLygis)
        Me.RibbonPageGroup17.ItemLinks.Add(Me.bCheck_NeperskaiciuotiRedaguotu, True)
        Me.RibbonPageGroup17.ItemLinks.Add(Me.bCheck_KainaSuTransportu)
        Me.RibbonPageGroup17.Name = "RibbonPageGroup17"
        Me.RibbonPageGroup17.Text = "Kainų lygis"
        '
        'RibbonPageGroup21
        '
        Me.RibbonPageGroup21.ItemLinks.Add(Me.bEdit_Currencies)
        Me.RibbonPageGroup21.ItemLinks.Add(Me.bEdit_kursas)
        Me.RibbonPageGroup21.ItemLinks.Add(Me.bRefresh_Valiuta)
        Me.RibbonPageGroup21.Name = "RibbonPageGroup21"
        Me.RibbonPageGroup21.Text = "Valiuta"
        '
        'RibbonPageGroup22
        '
        Me.RibbonPageGroup22.ItemLinks.Add(Me.bPriskaiciavimai_ikiPVM)
        Me.RibbonPageGroup22.ItemLinks.Add(Me.bPriskaiciavimai_IkiTeisioginiu)
        Me.RibbonPageGroup22.ItemLinks.Add(Me.bPriskaiciavimai_iskaiciuoti, True)
        Me.RibbonPageGroup22.ItemLinks.Add(Me.bPriskaiciavimai_grazinti)
        Me.RibbonPageGroup22.Name = "RibbonPageGroup22"
        Me.RibbonPageGroup22.Text = "Priskaičiavimai"
        '
        'RibbonPageGroup30
        '
        Me.RibbonPageGroup30.ItemLinks.Add(Me.bZmValToVNT)
        Me.RibbonPageGroup30.ItemLinks.Add(Me.BarButtonItem24)
        Me.RibbonPageGroup30.Name = "RibbonPageGroup30"
        Me.RibbonPageGroup30.Text = "Darbo sąnaudos"
        '
        'pageIsrankos
        '
        Me.pageIsrankos.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup9, Me.RibbonPageGroup14})
        Me.pageIsrankos.Name = "pageIsrankos"
        Me.pageIsrankos.Text = "Išrankos"
        '
        'RibbonPageGroup9
        '
        Me.RibbonPageGroup9.ItemLinks.Add(Me.bIsrankos_darbojega)
        Me.RibbonPageGroup9.ItemLinks.Add(Me.bIsrankos_medziagos)
        Me.RibbonPageGroup9.ItemLinks.Add(Me.bIsrankos_mechanizmai)
        Me.RibbonPageGroup9.ItemLinks.Add(Me.bIsrankos_irengimai)
        Me.RibbonPageGroup9.Name = "RibbonPageGroup9"
        Me.RibbonPageGroup9.Text = "Išrankos"
        '
        'RibbonPageGroup14
        '
        Me.RibbonPageGroup14.ItemLinks.Add(Me.BarButtonItem7)
        Me.RibbonPageGroup14.ItemLinks.Add(Me.BarButtonItem3, True)
        Me.RibbonPageGroup14.ItemLinks.Add(Me.BarButtonItem4)
        Me.RibbonPageGroup14.Name = "RibbonPageGroup14"
        Me.RibbonPageGroup14.Text = "Duomenų bazė"
        '
        'RibbonPage7
        '
        Me.RibbonPage7.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup28})
        Me.RibbonPage7.Name = "RibbonPage7"
        Me.RibbonPage7.Text = "Pertvarkymas"
        '
        'RibbonPageGroup28
        '
        Me.RibbonPageGroup28.ItemLinks.Add(Me.bSeparateEquipment)
        Me.RibbonPageGroup28.ItemLinks.Add(Me.BarButtonItem19)
        Me.RibbonPageGroup28.ItemLinks.Add(Me.BarButtonItem21)
        Me.RibbonPageGroup28.ItemLinks.Add(Me.BarButtonItem22)
        Me.RibbonPageGroup28.Name = "RibbonPageGroup28"
        Me.RibbonPageGroup28.Text = "Pertvarkymas"
        '
        'RibbonPage6
        '
        Me.RibbonPage6.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup31})
        Me.RibbonPage6.Name = "RibbonPage6"
        Me.RibbonPage6.Text = "Šablonas"
        '
        'RibbonPageGroup31
        '
        Me.RibbonPageGroup31.ItemLinks.Add(Me.BarEditItem5)
        Me.RibbonPageGroup31.ItemLinks.Add(Me.BarButtonItem26)
        Me.RibbonPageGroup31.ItemLinks.Add(Me.BarButtonItem23)
        Me.RibbonPageGroup31.Name = "RibbonPageGroup31"
        Me.RibbonPageGroup31.Text = "Perdaryti pagal šabloną"
        '
        'RibbonPage2
        '
        Me.RibbonPage2.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup18, Me.RibbonPageGroup19})
        Me.RibbonPage2.Name = "RibbonPage2"
        Me.RibbonPage2.Text = "Aktas"
        '
        'RibbonPageGroup18
        '
        Me.RibbonPageGroup18.ItemLinks.Add(Me.bF2)
        Me.RibbonPageGroup18.ItemLinks.Add(Me.bF3, True)
        Me.RibbonPageGroup18.ItemLinks.Add(Me.bF3_Plati)
        Me.RibbonPageGroup18.ItemLinks.Add(Me.bF3_Siaura)
        Me.RibbonPageGroup18.ItemLinks.Add(Me.bF29, True)
        Me.RibbonPageGroup18.ItemLinks.Add(Me.bF29_gamybine)
        Me.RibbonPageGroup18.ItemLinks.Add(Me.bF29_buhalterine)
        Me.RibbonPageGroup18.ItemLinks.Add(Me.bF30, True)
        Me.RibbonPageGroup18.Name = "RibbonPageGroup18"
        Me.RibbonPageGroup18.Text = "Akto formos"
        '
        'RibbonPageGroup19
        '
        Me.RibbonPageGroup19.ItemLinks.Add(Me.bDerintiFormasAkto)
        Me.RibbonPageGroup19.ItemLinks.Add(Me.bTemplatesA)
        Me.RibbonPageGroup19.ItemLinks.Add(Me.bBePaklaidu)
        Me.RibbonPageGroup19.Name = "RibbonPageGroup19"
        Me.RibbonPageGroup19.Text = "Derinimas"
        '
        'pageView
        '
        Me.pageView.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.groupView, Me.RibbonPageGroup7, Me.RibbonPageGroup15, Me.RibbonPageGroup23})
        Me.pageView.Name = "pageView"
        Me.pageView.Text = "Vaizdas"
        '
        'groupView
        '
        Me.groupView.ItemLinks.Add(Me.gallerySkins)
        Me.groupView.Name = "groupView"
        Me.groupView.Text = "Lango išvaizda"
        '
        'RibbonPageGroup7
        '
        Me.RibbonPageGroup7.ItemLinks.Add(Me.BarEditItem1)
        Me.RibbonPageGroup7.Name = "RibbonPageGroup7"
        Me.RibbonPageGroup7.Text = "Mastelis"
        '
        'RibbonPageGroup15
        '
        Me.RibbonPageGroup15.ItemLinks.Add(Me.bFreezePanes)
        Me.RibbonPageGroup15.ItemLinks.Add(Me.bUnfreezePanes)
        Me.RibbonPageGroup15.Name = "RibbonPageGroup15"
        Me.RibbonPageGroup15.Text = "Fiksuota sritis"
        '
        'RibbonPageGroup23
        '
        Me.RibbonPageGroup23.ItemLinks.Add(Me.bStatusBar)
        Me.RibbonPageGroup23.Name = "RibbonPageGroup23"
        Me.RibbonPageGroup23.Text = "Būsenos juosta"
        '
        'RibbonPage4
        '
        Me.RibbonPage4.Name = "RibbonPage4"
        Me.RibbonPage4.Text = "RibbonPage4"
        '
        'RibbonStatusBar
        '
        Me.RibbonStatusBar.ItemLinks.Add(Me.bSum)
        Me.RibbonStatusBar.ItemLinks.Add(Me.bSumValue)
        Me.RibbonStatusBar.ItemLinks.Add(Me.BarStaticItem1)
        Me.RibbonStatusBar.Location = New System.Drawing.Point(0, 768)
        Me.RibbonStatusBar.Name = "RibbonStatusBar"
        Me.RibbonStatusBar.Ribbon = Me.RibbonControl
        Me.RibbonStatusBar.Size = New System.Drawing.Size(1280, 32)
        '
        'FormulaBar1
        '
        Me.FormulaBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.FormulaBar1.Location = New System.Drawing.Point(0, 145)
        Me.FormulaBar1.Margin = New System.Windows.Forms.Padding(0)
        Me.FormulaBar1.Name = "FormulaBar1"
        Me.FormulaBar1.Size = New System.Drawing.Size(1280, 27)
        Me.FormulaBar1.TabIndex = 2
        Me.FormulaBar1.TabStop = False
        '
        'WorkbookView1
        '
        Me.WorkbookView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WorkbookView1.Location = New System.Drawing.Point(0, 172)
        Me.WorkbookView1.Margin = New System.Windows.Forms.Padding(0)
        Me.WorkbookView1.Name = "WorkbookView1"
        Me.WorkbookView1.Size = New System.Drawing.Size(1280, 596)
        Me.WorkbookView1.TabIndex = 3
        Me.WorkbookView1.WorkbookSetState = resources.GetString("WorkbookView1.WorkbookSetState")
        '
        'SheetMenu1
        '
        Me.SheetMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmInsertIkainis, Me.cmInsertResursas, Me.ToolStripSeparator1, Me.cmCut, Me.cmCopy, Me.cmPaste, Me.ToolStripSeparator2, Me.ToolStripMenuItem2, Me.ToolStripSeparator3, Me.ToolStripMenuItem3, Me.ToolStripSeparator4, Me.ToolStripMenuItem1, Me.cmSSSmenu})
        Me.SheetMenu1.Name = "SheetMenu1"
        Me.SheetMenu1.Size = New System.Drawing.Size(260, 226)
        '
        'cmInsertIkainis
        '
        Me.cmInsertIkainis.Name = "cmInsertIkainis"
        Me.cmInsertIkainis.Size = New System.Drawing.Size(259, 22)
        Me.cmInsertIkainis.Text = "Įterpti įkainį"
        '
        'cmInsertResursas
        '
        Me.cmInsertResursas.Name = "cmInsertResursas"
        Me.cmInsertResursas.Size = New System.Drawing.Size(259, 22)
        Me.cmInsertResursas.Text = "Įterpti resursą"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(256, 6)
        '
        'cmCut
        '
        Me.cmCut.Name = "cmCut"
        Me.cmCut.Size = New System.Drawing.Size(259, 22)
        Me.cmCut.Text = "Iškirpti"
        '
        'cmCopy
        '
        Me.cmCopy.Name = "cmCopy"
        Me.cmCopy.Size = New System.Drawing.Size(259, 22)
        Me.cmCopy.Text = "Įsiminti"
        '
        'cmPaste
        '
        Me.cmPaste.Name = "cmPaste"
        Me.cmPaste.Size = New System.Drawing.Size(259, 22)
        Me.cmPaste.Text = "Įklijuoti"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(256, 6)
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmTipasDJ, Me.cmTipasMED, Me.cmTipasMECH, Me.cmTipasIRENG})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(259, 22)
        Me.ToolStripMenuItem2.Text = "Resurso tipas"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(256, 6)
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(259, 22)
        Me.ToolStripMenuItem3.Text = "Pakeisti įkainį iš duomenų bazės"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(256, 6)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmNewWorksheet_Empty, Me.cmNewWorksheet_Copy, Me.cmNewWorksheet_EmptyCopy})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(259, 22)
        Me.ToolStripMenuItem1.Text = "Naujas lapas"
        '
        'cmSSSmenu
        '
        Me.cmSSSmenu.Name = "cmSSSmenu"
        Me.cmSSSmenu.Size = New System.Drawing.Size(259, 22)
        Me.cmSSSmenu.Text = "Standartinis meniu"
        '
        'cmTipasDJ
        '
        Me.cmTipasDJ.Name = "cmTipasDJ"
        Me.cmTipasDJ.Size = New System.Drawing.Size(259, 22)
        Me.cmTipasDJ.Text = "Darbo jėga"
        '
        'cmTipasMED
        '
        Me.cmTipasMED.Name = "cmTipasMED"
        Me.cmTipasMED.Size = New System.Drawing.Size(259, 22)
        Me.cmTipasMED.Text = "Medžiagos"
        '
        'cmTipasMECH
        '
        Me.cmTipasMECH.Name = "cmTipasMECH"
        Me.cmTipasMECH.Size = New System.Drawing.Size(259, 22)
        Me.cmTipasMECH.Text = "Mechanizmai"
        '
        'cmTipasIRENG
        '
        Me.cmTipasIRENG.Name = "cmTipasIRENG"
        Me.cmTipasIRENG.Size = New System.Drawing.Size(259, 22)
        Me.cmTipasIRENG.Text = "Įrengimai"
        '
        'cmNewWorksheet_Empty
        '
        Me.cmNewWorksheet_Empty.Name = "cmNewWorksheet_Empty"
        Me.cmNewWorksheet_Empty.Size = New System.Drawing.Size(259, 22)
        Me.cmNewWorksheet_Empty.Text = "Tuščias"
        '
        'cmNewWorksheet_Copy
        '
        Me.cmNewWorksheet_Copy.Name = "cmNewWorksheet_Copy"
        Me.cmNewWorksheet_Copy.Size = New System.Drawing.Size(259, 22)
        Me.cmNewWorksheet_Copy.Text = "Lapo kopija"
        '
        'cmNewWorksheet_EmptyCopy
        '
        Me.cmNewWorksheet_EmptyCopy.Name = "cmNewWorksheet_EmptyCopy"
        Me.cmNewWorksheet_EmptyCopy.Size = New System.Drawing.Size(259, 22)
        Me.cmNewWorksheet_EmptyCopy.Text = "Lapo kopija be darbų"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 600000
        '
        'DefaultLookAndFeel1
        '
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = "Office 2010 Silver"
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.RectangleShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(0, 0)
        Me.ShapeContainer1.TabStop = False
        Me.ShapeContainer1.Visible = False
        '
        'RectangleShape1
        '
        Me.RectangleShape1.Name = "RectangleShape1"
        Me.RectangleShape1.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1280, 800)
        Me.Controls.Add(Me.WorkbookView1)
        Me.Controls.Add(Me.FormulaBar1)
        Me.Controls.Add(Me.RibbonStatusBar)
        Me.Controls.Add(Me.RibbonControl)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Ribbon = Me.RibbonControl
        Me.StatusBar = Me.RibbonStatusBar
        Me.Text = "Sąmata"
        Me.bStatusBar.Checked = True
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ApplicationMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemFontEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemFontEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemColorEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemSpinEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemColorEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemImageComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemColorEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemImageEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemImageEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PasteMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IkainisMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ResursasMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemZoomTrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection_Forms, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollectionCheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollectionRadio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemRadioGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemButtonEdit13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemColorEdit4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection_numbers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imageCollection2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SheetMenu1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RibbonControl As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonStatusBar As DevExpress.XtraBars.Ribbon.RibbonStatusBar
    Friend WithEvents ApplicationMenu1 As DevExpress.XtraBars.Ribbon.ApplicationMenu
    Friend WithEvents FormulaBar1 As SpreadsheetGear.Windows.Forms.FormulaBar
    Friend WithEvents WorkbookView1 As SpreadsheetGear.Windows.Forms.WorkbookView
    Friend WithEvents bSave As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bSaveAs As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bPaste As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bCut As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bCopy As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bClear As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents eFontName As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemFontEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemFontEdit
    Friend WithEvents RepositoryItemFontEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemFontEdit
    Friend WithEvents BarButtonItem8 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents buttongroup_Font_BIU As DevExpress.XtraBars.BarButtonGroup
    Friend WithEvents bFontBold As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bFontItalic As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bFontUnderline As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents eFontColor As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemColorEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemColorEdit
    Friend WithEvents RibbonPage3 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup2 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup3 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup4 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPage4 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents eFontSize As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents RepositoryItemSpinEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Friend WithEvents buttongroup_VerticalAlignment As DevExpress.XtraBars.BarButtonGroup
    Friend WithEvents b_AlignmentTop As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents b_AlignmentCenter As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents b_AlignmentBottom As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents buttongroup_HorizontalAlignment As DevExpress.XtraBars.BarButtonGroup
    Friend WithEvents b_AlignmentLeft As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents b_AlignmentMiddle As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents b_AlignmentRight As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents bWrapText As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bMerge As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bUnmerge As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bInsert_Ikainis As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bInsert_Resursas As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup5 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents groupSkyriai As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents bSection_set As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bSection_merge As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bSection_divide As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bSection_delete As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bSubsection_set As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bSubsection_merge As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bSubsection_divide As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bSubsection_delete As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bSection_parametrize As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPage5 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents groupPoskyriai As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents BarButtonItem27 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents eSection_amount As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents eSection_units As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents bInsert_Pastaba As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents gallerySkins As DevExpress.XtraBars.RibbonGalleryBarItem
    Friend WithEvents pageView As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents groupView As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents galleryForms As DevExpress.XtraBars.RibbonGalleryBarItem
    Friend WithEvents RibbonPageGroup8 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents bPrint_Configure As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents eNumberFormat As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemComboBox2 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents bIncreaseDecimal As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bDecreaseDecimal As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bCurrency As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bPercent As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bBorder_Left As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bBorder_Right As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bBorder_Top As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bBorder_Bottom As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bBorder_None As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bBorder_Around As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bBorder_All As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bBorder_InsideAll As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bBorder_InsideVertical As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents eBorderColor As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemColorEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemColorEdit
    Friend WithEvents eBorderStyle As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemImageComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Friend WithEvents RibbonPageGroup11 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup10 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents RectangleShape1 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents bTestLoad As DevExpress.XtraBars.BarButtonItem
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
    Friend WithEvents DefaultLookAndFeel1 As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents RepositoryItemImageEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemImageEdit
    Friend WithEvents RepositoryItemComboBox3 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents RepositoryItemImageEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemImageEdit
    Friend WithEvents bNumber As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bText As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bUndo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bRedo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup6 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents PasteMenu As DevExpress.XtraBars.Ribbon.ApplicationMenu
    Friend WithEvents pPasteOver As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bPaste_nodropdown As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bInsert_FiktyvusIkainis As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents IkainisMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents bInsert_Resursas_nodropdown As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bIterpti_FiktyvusResursas As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ResursasMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents BarEditItem1 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemZoomTrackBar1 As DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar
    Friend WithEvents RibbonPageGroup7 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents bSection_Deparametrize As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bDelete As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Trinti As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents bIsrankos_darbojega As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bIsrankos_medziagos As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bIsrankos_mechanizmai As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bIsrankos_irengimai As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem5 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem6 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem7 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem9 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents pageIsrankos As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup9 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup14 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents BarButtonItem10 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup15 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents ImageCollection_Forms As DevExpress.Utils.ImageCollection
    Friend WithEvents GalleryControlGallery1 As DevExpress.XtraBars.Ribbon.Gallery.GalleryControlGallery
    Friend WithEvents bK1 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemButtonEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents bK3 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemButtonEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents bK2 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemButtonEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents bK4 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemButtonEdit4 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents bK5 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemButtonEdit5 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents bK7 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemButtonEdit6 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents bK6 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemButtonEdit7 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents bK8 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemButtonEdit8 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents bS9 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemButtonEdit9 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents bS10 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemButtonEdit10 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents bS11 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemButtonEdit11 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents BarButtonItem11 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem12 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem13 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents pageKoeficientai As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents PageGroupNormai As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents PageGroupKainai As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents PageGroupOptionsK As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents BarEditItem2 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents BarEditItem3 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents BarCheckItem1 As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents BarCheckItem2 As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents BarCheckItem3 As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents ImageCollectionCheck As DevExpress.Utils.ImageCollection
    Friend WithEvents bS9Auto As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bS10Auto As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bS11Auto As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup16 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents bInsert_Skyriu As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bInsert_Poskyrį As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bEdit_CostLevels As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemComboBox4 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents bEdit_Currencies As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemComboBox5 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents bRefresh_KainuLygis As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents pageKainos As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents bEdit_kursas As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents bRefresh_Valiuta As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup17 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents bCheck_KainaSuTransportu As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bBePaklaidu As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bF2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bF3 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPage2 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup18 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup19 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents bF29 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bF30 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ImageCollectionRadio As DevExpress.Utils.ImageCollection
    Friend WithEvents bF3_Siaura As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bF3_Plati As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bHelp As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup20 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents bDerintiFormasAkto As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bTemplatesA As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bF29_gamybine As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bF29_buhalterine As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RepositoryItemRadioGroup1 As DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup
    Friend WithEvents RibbonPage6 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup21 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bPriskaiciavimai_iskaiciuoti As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bPriskaiciavimai_grazinti As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bPriskaiciavimai_ikiPVM As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bPriskaiciavimai_IkiTeisioginiu As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup22 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents bCheck_NeperskaiciuotiRedaguotu As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bInsert_Ikainis_nodropdown As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bIterpti_Ikaini_nodrop As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem3 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem4 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup23 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents SheetMenu1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmInsertIkainis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmInsertResursas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmSSSmenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bFreezePanes As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup24 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents BarEditItem4 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemButtonEdit12 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents RepositoryItemTextEdit4 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents RepositoryItemButtonEdit13 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents RepositoryItemColorEdit4 As DevExpress.XtraEditors.Repository.RepositoryItemColorEdit
    Friend WithEvents bUnfreezePanes As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem14 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup25 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents bSum As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents bSumValue As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents bStatusBar As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents RibbonPageGroup26 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents lMetodikos As DevExpress.XtraBars.RibbonGalleryBarItem
    Friend WithEvents ImageCollection_numbers As DevExpress.Utils.ImageCollection
    Friend WithEvents BarButtonItem15 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmTipasDJ As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmTipasMED As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmTipasMECH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmTipasIRENG As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bInsert_Ikainis_b As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PopupMenu1 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents bIterpti_FiktyvusResursasAtskiraPozicija As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BarButtonItem16 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem17 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarStaticItem1 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarButtonItem18 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bTikrintiKlaidas As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup27 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents bNuimtiKlaiduPazymejima As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bSeparateEquipment As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem19 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup28 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents BarButtonItem20 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem21 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem22 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPage7 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup29 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents BarEditItem5 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemComboBox6 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents BarButtonItem23 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup30 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents bZmValToVNT As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem24 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroup31 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents BarButtonItem25 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem26 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem28 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem29 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RepositoryItemComboBox7 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmNewWorksheet_Empty As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmNewWorksheet_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmNewWorksheet_EmptyCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator

    Public SelectedRegion As Long
    Public DefaultContextmenu As ContextMenuStrip
    Public Metodikos As Xml.XmlDocument
    Private pIterpti As Process
    Private LevelsToUse As String()

End Class
