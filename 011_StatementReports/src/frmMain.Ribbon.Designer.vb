Partial Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

#Region "Windows Form Designer generated code"

    Friend WithEvents RibbonControl As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonStatusBar As DevExpress.XtraBars.Ribbon.RibbonStatusBar
    Friend WithEvents ApplicationMenu1 As DevExpress.XtraBars.Ribbon.ApplicationMenu
    Friend WithEvents FormulaBar1 As SpreadsheetGear.Windows.Forms.FormulaBar
    Friend WithEvents WorkbookView1 As SpreadsheetGear.Windows.Forms.WorkbookView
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
    Friend WithEvents eFontSize As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents RepositoryItemSpinEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Private WithEvents imageCollection2 As DevExpress.Utils.ImageCollection
    Friend WithEvents buttongroup_VerticalAlignment As DevExpress.XtraBars.BarButtonGroup
    Friend WithEvents b_AlignmentTop As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents b_AlignmentCenter As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents b_AlignmentBottom As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents buttongroup_HorizontalAlignment As DevExpress.XtraBars.BarButtonGroup
    Friend WithEvents b_AlignmentLeft As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents b_AlignmentMiddle As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents b_AlignmentRight As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem
    Private WithEvents imageCollection1 As DevExpress.Utils.ImageCollection
    Friend WithEvents bWrapText As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bMerge As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bUnmerge As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem27 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents RepositoryItemTextEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents pageView As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents groupView As DevExpress.XtraBars.Ribbon.RibbonPageGroup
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
#End Region

End Class
