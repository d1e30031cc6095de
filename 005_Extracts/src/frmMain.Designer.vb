Partial Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim GalleryItem1 As DevExpress.XtraBars.Ribbon.GalleryItem = New DevExpress.XtraBars.Ribbon.GalleryItem()
        Dim GalleryItem2 As DevExpress.XtraBars.Ribbon.GalleryItem = New DevExpress.XtraBars.Ribbon.GalleryItem()
        Dim GalleryItem3 As DevExpress.XtraBars.Ribbon.GalleryItem = New DevExpress.XtraBars.Ribbon.GalleryItem()
        Dim GalleryItem4 As DevExpress.XtraBars.Ribbon.GalleryItem = New DevExpress.XtraBars.Ribbon.GalleryItem()
        Dim GalleryItemGroup1 As DevExpress.XtraBars.Ribbon.GalleryItemGroup = New DevExpress.XtraBars.Ribbon.GalleryItemGroup()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem2 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem2 As DevExpress.Utils.ToolTipItem
        Dim SuperToolTip2 As DevExpress.Utils.SuperToolTip
        Dim ToolTipTitleItem3 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem3 As DevExpress.Utils.ToolTipItem
        Me.RibbonControl = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.ApplicationMenu1 = New DevExpress.XtraBars.Ribbon.ApplicationMenu(Me.components)
        Me.imageCollection2 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.bSaveAsNew = New DevExpress.XtraBars.BarButtonItem()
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
        Me.bMedziagos = New DevExpress.XtraBars.BarButtonItem()
        Me.bMechanizmai = New DevExpress.XtraBars.BarButtonItem()
        Me.bDarboJegaAtask = New DevExpress.XtraBars.BarButtonItem()
        Me.bIrengimai = New DevExpress.XtraBars.BarButtonItem()
        Me.ePozymis = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.bISamata = New DevExpress.XtraBars.BarButtonItem()
        Me.bcheckPagalVerte = New DevExpress.XtraBars.BarCheckItem()
        Me.bcheckPagalKaina = New DevExpress.XtraBars.BarCheckItem()
        Me.bcheckPagalKoda = New DevExpress.XtraBars.BarCheckItem()
        Me.bcheckPagalPavadinima = New DevExpress.XtraBars.BarCheckItem()
        Me.gallerySkins = New DevExpress.XtraBars.RibbonGalleryBarItem()
        Me.bRusiuoti = New DevExpress.XtraBars.BarButtonItem()
        Me.SortMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.bcheckPagalEilNr = New DevExpress.XtraBars.BarCheckItem()
        Me.bDarboJegaRed = New DevExpress.XtraBars.BarButtonItem()
        Me.BarStaticItem1 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem2 = New DevExpress.XtraBars.BarStaticItem()
        Me.checkSkyriai = New DevExpress.XtraBars.BarButtonItem()
        Me.checkKainosSumos = New DevExpress.XtraBars.BarButtonItem()
        Me.bSpausdinti = New DevExpress.XtraBars.BarButtonItem()
        Me.bPagalPozymi = New DevExpress.XtraBars.BarButtonItem()
        Me.checkKodas = New DevExpress.XtraBars.BarButtonItem()
        Me.imageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup14 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup8 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup17 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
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
        Me.RepositoryItemFontEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemFontEdit()
        Me.RepositoryItemSpinEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemImageEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemImageEdit()
        Me.RepositoryItemComboBox3 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.RepositoryItemImageEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemImageEdit()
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
        Me.ImageCollectionCheck = New DevExpress.Utils.ImageCollection(Me.components)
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
        CType(Me.RepositoryItemTextEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SortMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemFontEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemSpinEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemImageEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemImageEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection_Forms, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollectionCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        Me.RibbonControl.ApplicationButtonDropDownControl = Me.ApplicationMenu1
        Me.RibbonControl.ApplicationButtonText = Nothing
        Me.RibbonControl.ApplicationCaption = "Resursų išranka"
        Me.RibbonControl.ApplicationIcon = CType(resources.GetObject("RibbonControl.ApplicationIcon"), System.Drawing.Bitmap)
        Me.RibbonControl.AutoSizeItems = True
        Me.RibbonControl.BackgroundImage = CType(resources.GetObject("RibbonControl.BackgroundImage"), System.Drawing.Image)
        '
        '
        '
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.ExpandCollapseItem.Name = ""
        Me.RibbonControl.Images = Me.imageCollection2
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.RibbonControl.ExpandCollapseItem, Me.bSaveAsNew, Me.bPaste, Me.bCut, Me.bCopy, Me.bClear, Me.eFontName, Me.BarButtonItem8, Me.buttongroup_Font_BIU, Me.bFontBold, Me.bFontItalic, Me.bFontUnderline, Me.eFontColor, Me.eFontSize, Me.buttongroup_VerticalAlignment, Me.b_AlignmentTop, Me.b_AlignmentCenter, Me.b_AlignmentBottom, Me.buttongroup_HorizontalAlignment, Me.b_AlignmentLeft, Me.b_AlignmentMiddle, Me.b_AlignmentRight, Me.BarSubItem1, Me.bWrapText, Me.bMerge, Me.bUnmerge, Me.eNumberFormat, Me.bIncreaseDecimal, Me.bDecreaseDecimal, Me.bCurrency, Me.bPercent, Me.bBorder_Left, Me.bBorder_Right, Me.bBorder_Top, Me.bBorder_Bottom, Me.bBorder_None, Me.bBorder_Around, Me.bBorder_All, Me.bBorder_InsideAll, Me.bBorder_InsideVertical, Me.eBorderColor, Me.eBorderStyle, Me.bInsertColumn, Me.bDeleteColumn, Me.bHideColumn, Me.bUnhideColumn, Me.bInsertRow, Me.bDeleteRow, Me.bHideRow, Me.bUnhideRow, Me.eCellColor, Me.bNumber, Me.bText, Me.bUndo, Me.bRedo, Me.pPasteOver, Me.bPaste_nodropdown, Me.BarEditItem1, Me.bMedziagos, Me.bMechanizmai, Me.bDarboJegaAtask, Me.bIrengimai, Me.ePozymis, Me.bISamata, Me.bcheckPagalVerte, Me.bcheckPagalKaina, Me.bcheckPagalKoda, Me.bcheckPagalPavadinima, Me.gallerySkins, Me.bRusiuoti, Me.bDarboJegaRed, Me.BarStaticItem1, Me.BarStaticItem2, Me.checkSkyriai, Me.checkKainosSumos, Me.bSpausdinti, Me.bPagalPozymi, Me.checkKodas, Me.bcheckPagalEilNr})
        Me.RibbonControl.LargeImages = Me.imageCollection1
        Me.RibbonControl.Location = New System.Drawing.Point(0, 0)
        Me.RibbonControl.MaxItemId = 168
        Me.RibbonControl.Name = "RibbonControl"
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1, Me.RibbonPage3, Me.pageView})
        Me.RibbonControl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemFontEdit1, Me.RepositoryItemFontEdit2, Me.RepositoryItemColorEdit1, Me.RepositoryItemSpinEdit1, Me.RepositoryItemComboBox1, Me.RepositoryItemTextEdit1, Me.RepositoryItemTextEdit2, Me.RepositoryItemComboBox2, Me.RepositoryItemColorEdit2, Me.RepositoryItemImageComboBox1, Me.RepositoryItemColorEdit3, Me.RepositoryItemImageEdit1, Me.RepositoryItemComboBox3, Me.RepositoryItemImageEdit2, Me.RepositoryItemZoomTrackBar1, Me.RepositoryItemTextEdit3})
        Me.RibbonControl.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonControlStyle.Office2010
        Me.RibbonControl.Size = New System.Drawing.Size(1343, 145)
        Me.RibbonControl.StatusBar = Me.RibbonStatusBar
        Me.RibbonControl.Toolbar.ItemLinks.Add(Me.bISamata)
        Me.RibbonControl.Toolbar.ItemLinks.Add(Me.bSpausdinti)
        Me.RibbonControl.Toolbar.ItemLinks.Add(Me.bSaveAsNew)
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
        'bSaveAsNew
        '
        Me.bSaveAsNew.Caption = "Išsaugoti kaip..."
        Me.bSaveAsNew.Glyph = CType(resources.GetObject("bSaveAsNew.Glyph"), System.Drawing.Image)
        Me.bSaveAsNew.Id = 1
        Me.bSaveAsNew.LargeGlyph = CType(resources.GetObject("bSaveAsNew.LargeGlyph"), System.Drawing.Image)
        Me.bSaveAsNew.Name = "bSaveAsNew"
        '
        'bPaste
        '
        Me.bPaste.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.bPaste.Caption = "Įklijuoti"
        Me.bPaste.DropDownControl = Me.PasteMenu
        Me.bPaste.Id = 3
        Me.bPaste.ImageIndex = 8
        Me.bPaste.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V)
        Me.bPaste.LargeImageIndex = 3
        Me.bPaste.Name = "bPaste"
        Me.bPaste.ShortcutKeyDisplayString = "Ctrl+V"
        ToolTipTitleItem2.Text = "Įterpia įsimintą sritį"
        ToolTipItem2 = New DevExpress.Utils.ToolTipItem()
        ToolTipItem2.LeftIndent = 6
        SuperToolTip1.Items.Add(ToolTipTitleItem2)
        SuperToolTip1.Items.Add(ToolTipItem2)
        Me.bPaste.SuperTip = SuperToolTip1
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
        Me.bPaste_nodropdown.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V)
        Me.bPaste_nodropdown.LargeImageIndex = 3
        Me.bPaste_nodropdown.Name = "bPaste_nodropdown"
        ToolTipTitleItem3.Text = "Įterpia įsimintą sritį"
        ToolTipItem3 = New DevExpress.Utils.ToolTipItem()
        ToolTipItem3.LeftIndent = 6
        SuperToolTip2 = New DevExpress.Utils.SuperToolTip()
        SuperToolTip2.Items.Add(ToolTipTitleItem3)
        SuperToolTip2.Items.Add(ToolTipItem3)
        Me.bPaste_nodropdown.SuperTip = SuperToolTip2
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
        Me.bCut.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X)
        Me.bCut.LargeGlyph = CType(resources.GetObject("bCut.LargeGlyph"), System.Drawing.Image)
        Me.bCut.Name = "bCut"
        Me.bCut.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        Me.bCut.ShortcutKeyDisplayString = "Ctrl+X"
        '
        'bCopy
        '
        Me.bCopy.Caption = "Įsiminti"
        Me.bCopy.Id = 5
        Me.bCopy.ImageIndex = 1
        Me.bCopy.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C)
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
        Me.bClear.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        Me.bClear.ShortcutKeyDisplayString = "Del"
        '
        'eFontName
        '
        Me.eFontName.Edit = Me.RepositoryItemFontEdit1
        Me.eFontName.EditValue = ""
        Me.eFontName.Id = 7
        Me.eFontName.Name = "eFontName"
        Me.eFontName.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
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
        Me.bIncreaseDecimal.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        '
        'bDecreaseDecimal
        '
        Me.bDecreaseDecimal.Caption = "Mažinti tikslumą"
        Me.bDecreaseDecimal.Glyph = CType(resources.GetObject("bDecreaseDecimal.Glyph"), System.Drawing.Image)
        Me.bDecreaseDecimal.Id = 57
        Me.bDecreaseDecimal.Name = "bDecreaseDecimal"
        Me.bDecreaseDecimal.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        '
        'bCurrency
        '
        Me.bCurrency.Caption = "Valiuta"
        Me.bCurrency.Glyph = CType(resources.GetObject("bCurrency.Glyph"), System.Drawing.Image)
        Me.bCurrency.Id = 58
        Me.bCurrency.Name = "bCurrency"
        Me.bCurrency.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        '
        'bPercent
        '
        Me.bPercent.Caption = "Procentas"
        Me.bPercent.Glyph = CType(resources.GetObject("bPercent.Glyph"), System.Drawing.Image)
        Me.bPercent.Id = 59
        Me.bPercent.Name = "bPercent"
        Me.bPercent.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        '
        'bBorder_Left
        '
        Me.bBorder_Left.Caption = "Rėmelis kairėje"
        Me.bBorder_Left.Glyph = CType(resources.GetObject("bBorder_Left.Glyph"), System.Drawing.Image)
        Me.bBorder_Left.Id = 60
        Me.bBorder_Left.Name = "bBorder_Left"
        Me.bBorder_Left.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        '
        'bBorder_Right
        '
        Me.bBorder_Right.Caption = "Rėmelis dešinėje"
        Me.bBorder_Right.Glyph = CType(resources.GetObject("bBorder_Right.Glyph"), System.Drawing.Image)
        Me.bBorder_Right.Id = 61
        Me.bBorder_Right.Name = "bBorder_Right"
        Me.bBorder_Right.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        '
        'bBorder_Top
        '
        Me.bBorder_Top.Caption = "Rėmelis viršuje"
        Me.bBorder_Top.Glyph = CType(resources.GetObject("bBorder_Top.Glyph"), System.Drawing.Image)
        Me.bBorder_Top.Id = 62
        Me.bBorder_Top.Name = "bBorder_Top"
        Me.bBorder_Top.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        '
        'bBorder_Bottom
        '
        Me.bBorder_Bottom.Caption = "Rėmelis apačioje"
        Me.bBorder_Bottom.Glyph = CType(resources.GetObject("bBorder_Bottom.Glyph"), System.Drawing.Image)
        Me.bBorder_Bottom.Id = 63
        Me.bBorder_Bottom.Name = "bBorder_Bottom"
        Me.bBorder_Bottom.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        '
        'bBorder_None
        '
        Me.bBorder_None.Caption = "Jokių rėmelių"
        Me.bBorder_None.Glyph = CType(resources.GetObject("bBorder_None.Glyph"), System.Drawing.Image)
        Me.bBorder_None.Id = 64
        Me.bBorder_None.Name = "bBorder_None"
        Me.bBorder_None.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        '
        'bBorder_Around
        '
        Me.bBorder_Around.Caption = "Rėmeliai aplink"
        Me.bBorder_Around.Glyph = CType(resources.GetObject("bBorder_Around.Glyph"), System.Drawing.Image)
        Me.bBorder_Around.Id = 65
        Me.bBorder_Around.Name = "bBorder_Around"
        Me.bBorder_Around.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        '
        'bBorder_All
        '
        Me.bBorder_All.Caption = "Rėmeliai ištisai"
        Me.bBorder_All.Glyph = CType(resources.GetObject("bBorder_All.Glyph"), System.Drawing.Image)
        Me.bBorder_All.Id = 66
        Me.bBorder_All.Name = "bBorder_All"
        Me.bBorder_All.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        '
        'bBorder_InsideAll
        '
        Me.bBorder_InsideAll.Caption = "Rėmeliai viduje"
        Me.bBorder_InsideAll.Glyph = CType(resources.GetObject("bBorder_InsideAll.Glyph"), System.Drawing.Image)
        Me.bBorder_InsideAll.Id = 67
        Me.bBorder_InsideAll.Name = "bBorder_InsideAll"
        Me.bBorder_InsideAll.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        '
        'bBorder_InsideVertical
        '
        Me.bBorder_InsideVertical.Caption = "Rėmeliai vertikaliai viduje"
        Me.bBorder_InsideVertical.Glyph = CType(resources.GetObject("bBorder_InsideVertical.Glyph"), System.Drawing.Image)
        Me.bBorder_InsideVertical.Id = 68
        Me.bBorder_InsideVertical.Name = "bBorder_InsideVertical"
        Me.bBorder_InsideVertical.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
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
        Me.bDeleteColumn.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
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
        Me.bDeleteRow.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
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
        Me.bNumber.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        '
        'bText
        '
        Me.bText.Caption = "Tekstas"
        Me.bText.Glyph = CType(resources.GetObject("bText.Glyph"), System.Drawing.Image)
        Me.bText.Id = 87
        Me.bText.Name = "bText"
        Me.bText.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithoutText
        '
        'bUndo
        '
        Me.bUndo.Caption = "Atgal"
        Me.bUndo.Id = 88
        Me.bUndo.ImageIndex = 11
        Me.bUndo.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z)
        Me.bUndo.LargeImageIndex = 5
        Me.bUndo.Name = "bUndo"
        '
        'bRedo
        '
        Me.bRedo.Caption = "Pimyn"
        Me.bRedo.Id = 89
        Me.bRedo.ImageIndex = 23
        Me.bRedo.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y)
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
        'bMedziagos
        '
        Me.bMedziagos.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.bMedziagos.Caption = "Medžiagos"
        Me.bMedziagos.Down = True
        Me.bMedziagos.Id = 138
        Me.bMedziagos.LargeGlyph = CType(resources.GetObject("bMedziagos.LargeGlyph"), System.Drawing.Image)
        Me.bMedziagos.Name = "bMedziagos"
        '
        'bMechanizmai
        '
        Me.bMechanizmai.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.bMechanizmai.Caption = "Mechanizmai"
        Me.bMechanizmai.Glyph = CType(resources.GetObject("bMechanizmai.Glyph"), System.Drawing.Image)
        Me.bMechanizmai.Id = 139
        Me.bMechanizmai.Name = "bMechanizmai"
        '
        'bDarboJegaAtask
        '
        Me.bDarboJegaAtask.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.bDarboJegaAtask.Caption = "Darbo jėga (ataskaitoms)"
        Me.bDarboJegaAtask.Glyph = CType(resources.GetObject("bDarboJegaAtask.Glyph"), System.Drawing.Image)
        Me.bDarboJegaAtask.Id = 140
        Me.bDarboJegaAtask.Name = "bDarboJegaAtask"
        '
        'bIrengimai
        '
        Me.bIrengimai.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.bIrengimai.Caption = "Įrengimai"
        Me.bIrengimai.Glyph = CType(resources.GetObject("bIrengimai.Glyph"), System.Drawing.Image)
        Me.bIrengimai.Id = 141
        Me.bIrengimai.Name = "bIrengimai"
        '
        'ePozymis
        '
        Me.ePozymis.CaptionAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.ePozymis.Edit = Me.RepositoryItemTextEdit3
        Me.ePozymis.EditValue = "55"
        Me.ePozymis.Id = 144
        Me.ePozymis.Name = "ePozymis"
        Me.ePozymis.Width = 30
        '
        'RepositoryItemTextEdit3
        '
        Me.RepositoryItemTextEdit3.AutoHeight = False
        Me.RepositoryItemTextEdit3.Name = "RepositoryItemTextEdit3"
        '
        'bISamata
        '
        Me.bISamata.Caption = "Pakeitimus į sąmatą"
        Me.bISamata.Glyph = CType(resources.GetObject("bISamata.Glyph"), System.Drawing.Image)
        Me.bISamata.Id = 145
        Me.bISamata.ItemAppearance.Normal.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.bISamata.ItemAppearance.Normal.BorderColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.bISamata.ItemAppearance.Normal.ForeColor = System.Drawing.Color.Green
        Me.bISamata.ItemAppearance.Normal.Options.UseBackColor = True
        Me.bISamata.ItemAppearance.Normal.Options.UseBorderColor = True
        Me.bISamata.ItemAppearance.Normal.Options.UseForeColor = True
        Me.bISamata.LargeGlyph = CType(resources.GetObject("bISamata.LargeGlyph"), System.Drawing.Image)
        Me.bISamata.Name = "bISamata"
        '
        'bcheckPagalVerte
        '
        Me.bcheckPagalVerte.Caption = "Rūšiouti pagal vertę"
        Me.bcheckPagalVerte.Id = 153
        Me.bcheckPagalVerte.Name = "bcheckPagalVerte"
        Me.bcheckPagalVerte.Tag = "0"
        '
        'bcheckPagalKaina
        '
        Me.bcheckPagalKaina.Caption = "Rūšiouti pagal kainą"
        Me.bcheckPagalKaina.Id = 154
        Me.bcheckPagalKaina.Name = "bcheckPagalKaina"
        Me.bcheckPagalKaina.Tag = "1"
        '
        'bcheckPagalKoda
        '
        Me.bcheckPagalKoda.Caption = "Rūšiouti pagal kodą"
        Me.bcheckPagalKoda.Id = 155
        Me.bcheckPagalKoda.Name = "bcheckPagalKoda"
        Me.bcheckPagalKoda.Tag = "2"
        '
        'bcheckPagalPavadinima
        '
        Me.bcheckPagalPavadinima.Caption = "Rūšiouti pagal pavadinimą"
        Me.bcheckPagalPavadinima.Id = 156
        Me.bcheckPagalPavadinima.Name = "bcheckPagalPavadinima"
        Me.bcheckPagalPavadinima.Tag = "3"
        '
        'gallerySkins
        '
        Me.gallerySkins.Caption = "RibbonGalleryBarItem1"
        Me.gallerySkins.Id = 157
        Me.gallerySkins.Name = "gallerySkins"
        '
        'bRusiuoti
        '
        Me.bRusiuoti.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.bRusiuoti.Caption = "Rūšiuoti pagal vertę"
        Me.bRusiuoti.DropDownControl = Me.SortMenu
        Me.bRusiuoti.Glyph = CType(resources.GetObject("bRusiuoti.Glyph"), System.Drawing.Image)
        Me.bRusiuoti.Id = 158
        Me.bRusiuoti.LargeGlyph = CType(resources.GetObject("bRusiuoti.LargeGlyph"), System.Drawing.Image)
        Me.bRusiuoti.Name = "bRusiuoti"
        Me.bRusiuoti.Tag = "0"
        '
        'SortMenu
        '
        Me.SortMenu.ItemLinks.Add(Me.bcheckPagalVerte)
        Me.SortMenu.ItemLinks.Add(Me.bcheckPagalKaina)
        Me.SortMenu.ItemLinks.Add(Me.bcheckPagalKoda)
        Me.SortMenu.ItemLinks.Add(Me.bcheckPagalPavadinima)
        Me.SortMenu.ItemLinks.Add(Me.bcheckPagalEilNr)
        Me.SortMenu.Name = "SortMenu"
        Me.SortMenu.Ribbon = Me.RibbonControl
        '
        'bcheckPagalEilNr
        '
        Me.bcheckPagalEilNr.Caption = "Rūšiuoti pagal eilės numerį"
        Me.bcheckPagalEilNr.Id = 167
        Me.bcheckPagalEilNr.Name = "bcheckPagalEilNr"
        Me.bcheckPagalEilNr.Tag = "4"
        '
        'bDarboJegaRed
        '
        Me.bDarboJegaRed.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.bDarboJegaRed.Caption = "Darbo jėga (redagavimui)"
        Me.bDarboJegaRed.Glyph = CType(resources.GetObject("bDarboJegaRed.Glyph"), System.Drawing.Image)
        Me.bDarboJegaRed.Id = 159
        Me.bDarboJegaRed.Name = "bDarboJegaRed"
        '
        'BarStaticItem1
        '
        Me.BarStaticItem1.Caption = " "
        Me.BarStaticItem1.Id = 160
        Me.BarStaticItem1.Name = "BarStaticItem1"
        Me.BarStaticItem1.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'BarStaticItem2
        '
        Me.BarStaticItem2.Caption = " "
        Me.BarStaticItem2.Id = 161
        Me.BarStaticItem2.Name = "BarStaticItem2"
        Me.BarStaticItem2.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'checkSkyriai
        '
        Me.checkSkyriai.Caption = "Skyriai"
        Me.checkSkyriai.Glyph = CType(resources.GetObject("checkSkyriai.Glyph"), System.Drawing.Image)
        Me.checkSkyriai.Id = 162
        Me.checkSkyriai.Name = "checkSkyriai"
        Me.checkSkyriai.Tag = "0"
        '
        'checkKainosSumos
        '
        Me.checkKainosSumos.Caption = "Kainos, sumos"
        Me.checkKainosSumos.Glyph = CType(resources.GetObject("checkKainosSumos.Glyph"), System.Drawing.Image)
        Me.checkKainosSumos.Id = 163
        Me.checkKainosSumos.Name = "checkKainosSumos"
        Me.checkKainosSumos.Tag = "0"
        '
        'bSpausdinti
        '
        Me.bSpausdinti.Caption = "Spausdinti"
        Me.bSpausdinti.Glyph = CType(resources.GetObject("bSpausdinti.Glyph"), System.Drawing.Image)
        Me.bSpausdinti.Id = 164
        Me.bSpausdinti.LargeGlyph = CType(resources.GetObject("bSpausdinti.LargeGlyph"), System.Drawing.Image)
        Me.bSpausdinti.Name = "bSpausdinti"
        '
        'bPagalPozymi
        '
        Me.bPagalPozymi.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.bPagalPozymi.Caption = "Pagal požymį"
        Me.bPagalPozymi.Glyph = CType(resources.GetObject("bPagalPozymi.Glyph"), System.Drawing.Image)
        Me.bPagalPozymi.Id = 165
        Me.bPagalPozymi.Name = "bPagalPozymi"
        '
        'checkKodas
        '
        Me.checkKodas.Caption = "Kodas"
        Me.checkKodas.Glyph = CType(resources.GetObject("checkKodas.Glyph"), System.Drawing.Image)
        Me.checkKodas.Id = 166
        Me.checkKodas.Name = "checkKodas"
        Me.checkKodas.Tag = "0"
        '
        'imageCollection1
        '
        Me.imageCollection1.ImageSize = New System.Drawing.Size(32, 32)
        Me.imageCollection1.ImageStream = CType(resources.GetObject("imageCollection1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        '
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup14, Me.RibbonPageGroup8, Me.RibbonPageGroup17})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "Pagrindinis"
        '
        'RibbonPageGroup14
        '
        Me.RibbonPageGroup14.ItemLinks.Add(Me.bISamata)
        Me.RibbonPageGroup14.ItemLinks.Add(Me.bSpausdinti)
        Me.RibbonPageGroup14.ItemLinks.Add(Me.bSaveAsNew)
        Me.RibbonPageGroup14.Name = "RibbonPageGroup14"
        Me.RibbonPageGroup14.Text = "Rezultatai"
        '
        'RibbonPageGroup8
        '
        Me.RibbonPageGroup8.ItemLinks.Add(Me.bMedziagos)
        Me.RibbonPageGroup8.ItemLinks.Add(Me.bMechanizmai)
        Me.RibbonPageGroup8.ItemLinks.Add(Me.bIrengimai)
        Me.RibbonPageGroup8.ItemLinks.Add(Me.bPagalPozymi)
        Me.RibbonPageGroup8.ItemLinks.Add(Me.BarStaticItem2)
        Me.RibbonPageGroup8.ItemLinks.Add(Me.BarStaticItem1)
        Me.RibbonPageGroup8.ItemLinks.Add(Me.ePozymis)
        Me.RibbonPageGroup8.ItemLinks.Add(Me.bDarboJegaAtask, True)
        Me.RibbonPageGroup8.ItemLinks.Add(Me.bDarboJegaRed)
        Me.RibbonPageGroup8.Name = "RibbonPageGroup8"
        Me.RibbonPageGroup8.Text = "Išrankos"
        '
        'RibbonPageGroup17
        '
        Me.RibbonPageGroup17.ItemLinks.Add(Me.checkSkyriai, True)
        Me.RibbonPageGroup17.ItemLinks.Add(Me.checkKainosSumos)
        Me.RibbonPageGroup17.ItemLinks.Add(Me.checkKodas)
        Me.RibbonPageGroup17.ItemLinks.Add(Me.bRusiuoti, True)
        Me.RibbonPageGroup17.Name = "RibbonPageGroup17"
        Me.RibbonPageGroup17.Text = "Sąranka"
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
        Me.pageView.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.groupView, Me.RibbonPageGroup7, Me.RibbonPageGroup15})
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
        Me.RibbonPageGroup15.Name = "RibbonPageGroup15"
        Me.RibbonPageGroup15.Text = "Parametrai"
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
        '
        '
        '
        Me.galleryForms.Gallery.ColumnCount = 4
        GalleryItemGroup1.Caption = "Pagrindinės"
        GalleryItem1.Caption = "Pilna plati"
        GalleryItem1.Description = "Pilna plati"
        GalleryItem1.ImageIndex = 1
        GalleryItem1.Tag = 1
        GalleryItem2.Caption = "Pilna siaura"
        GalleryItem2.Description = "Pilna siaura"
        GalleryItem2.ImageIndex = 0
        GalleryItem2.Tag = 2
        GalleryItem3.Caption = "Be resursų"
        GalleryItem3.Description = "Be resursų"
        GalleryItem3.ImageIndex = 2
        GalleryItem3.Tag = 3
        GalleryItem4.Caption = "Konkursinė"
        GalleryItem4.Description = "Konkursinė"
        GalleryItem4.ImageIndex = 3
        GalleryItem4.Tag = 4
        GalleryItemGroup1.Items.AddRange(New DevExpress.XtraBars.Ribbon.GalleryItem() {GalleryItem1, GalleryItem2, GalleryItem3, GalleryItem4})
        Me.galleryForms.Gallery.Groups.AddRange(New DevExpress.XtraBars.Ribbon.GalleryItemGroup() {GalleryItemGroup1})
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
        Me.RibbonPageGroup1.ItemLinks.Add(Me.bSaveAsNew)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.Text = "Byla"
        '
        'RibbonPageGroup16
        '
        Me.RibbonPageGroup16.Name = "RibbonPageGroup16"
        Me.RibbonPageGroup16.Text = "Formos"
        '
        'ImageCollectionCheck
        '
        Me.ImageCollectionCheck.ImageStream = CType(resources.GetObject("ImageCollectionCheck.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollectionCheck.Images.SetKeyName(0, "1326794260_checkbox_yes.png")
        Me.ImageCollectionCheck.Images.SetKeyName(1, "1326794260_checkbox_no.png")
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
        Me.Text = "Resursų išranka"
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
        CType(Me.RepositoryItemTextEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SortMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemFontEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemSpinEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemImageEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemImageEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection_Forms, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollectionCheck, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
