<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDOC
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDOC))
        Me.RibbonControl = New DevExpress.XtraBars.Ribbon.RibbonControl
        Me.bSpausdinti = New DevExpress.XtraBars.BarButtonItem
        Me.bSaveAs = New DevExpress.XtraBars.BarButtonItem
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem
        Me.bDontShow = New DevExpress.XtraBars.BarButtonItem
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup
        Me.RibbonStatusBar = New DevExpress.XtraBars.Ribbon.RibbonStatusBar
        Me.FormulaBar1 = New SpreadsheetGear.Windows.Forms.FormulaBar
        Me.WorkbookView1 = New SpreadsheetGear.Windows.Forms.WorkbookView
        Me.imglistCheck = New System.Windows.Forms.ImageList(Me.components)
        Me.dSaveFile = New System.Windows.Forms.SaveFileDialog
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl
        '
        '
        '
        '
        Me.RibbonControl.ExpandCollapseItem.Id = 0
        Me.RibbonControl.ExpandCollapseItem.Name = ""
        Me.RibbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.RibbonControl.ExpandCollapseItem, Me.bSpausdinti, Me.bSaveAs, Me.BarButtonItem2, Me.bDontShow})
        resources.ApplyResources(Me.RibbonControl, "RibbonControl")
        Me.RibbonControl.MaxItemId = 6
        Me.RibbonControl.Name = "RibbonControl"
        Me.RibbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1})
        Me.RibbonControl.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonControlStyle.Office2010
        Me.RibbonControl.ShowApplicationButton = DevExpress.Utils.DefaultBoolean.True
        Me.RibbonControl.StatusBar = Me.RibbonStatusBar
        Me.RibbonControl.Toolbar.ItemLinks.Add(Me.BarButtonItem2)
        '
        'bSpausdinti
        '
        resources.ApplyResources(Me.bSpausdinti, "bSpausdinti")
        Me.bSpausdinti.Id = 1
        Me.bSpausdinti.LargeGlyph = CType(resources.GetObject("bSpausdinti.LargeGlyph"), System.Drawing.Image)
        Me.bSpausdinti.Name = "bSpausdinti"
        '
        'bSaveAs
        '
        resources.ApplyResources(Me.bSaveAs, "bSaveAs")
        Me.bSaveAs.Id = 2
        Me.bSaveAs.LargeGlyph = CType(resources.GetObject("bSaveAs.LargeGlyph"), System.Drawing.Image)
        Me.bSaveAs.Name = "bSaveAs"
        '
        'BarButtonItem2
        '
        resources.ApplyResources(Me.BarButtonItem2, "BarButtonItem2")
        Me.BarButtonItem2.Id = 3
        Me.BarButtonItem2.Name = "BarButtonItem2"
        '
        'bDontShow
        '
        resources.ApplyResources(Me.bDontShow, "bDontShow")
        Me.bDontShow.Glyph = CType(resources.GetObject("bDontShow.Glyph"), System.Drawing.Image)
        Me.bDontShow.Id = 5
        Me.bDontShow.Name = "bDontShow"
        Me.bDontShow.Tag = "0"
        '
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1})
        Me.RibbonPage1.Name = "RibbonPage1"
        resources.ApplyResources(Me.RibbonPage1, "RibbonPage1")
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.ItemLinks.Add(Me.bSaveAs)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.bSpausdinti, True)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.bDontShow)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        resources.ApplyResources(Me.RibbonPageGroup1, "RibbonPageGroup1")
        '
        'RibbonStatusBar
        '
        resources.ApplyResources(Me.RibbonStatusBar, "RibbonStatusBar")
        Me.RibbonStatusBar.Name = "RibbonStatusBar"
        Me.RibbonStatusBar.Ribbon = Me.RibbonControl
        '
        'FormulaBar1
        '
        resources.ApplyResources(Me.FormulaBar1, "FormulaBar1")
        Me.FormulaBar1.Name = "FormulaBar1"
        Me.FormulaBar1.TabStop = False
        '
        'WorkbookView1
        '
        resources.ApplyResources(Me.WorkbookView1, "WorkbookView1")
        Me.WorkbookView1.Name = "WorkbookView1"
        Me.WorkbookView1.WorkbookSetState = resources.GetString("WorkbookView1.WorkbookSetState")
        '
        'imglistCheck
        '
        Me.imglistCheck.ImageStream = CType(resources.GetObject("imglistCheck.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglistCheck.TransparentColor = System.Drawing.Color.Transparent
        Me.imglistCheck.Images.SetKeyName(0, "1326794260_checkbox_no.png")
        Me.imglistCheck.Images.SetKeyName(1, "1326794260_checkbox_yes.png")
        '
        'frmDOC
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.WorkbookView1)
        Me.Controls.Add(Me.FormulaBar1)
        Me.Controls.Add(Me.RibbonStatusBar)
        Me.Controls.Add(Me.RibbonControl)
        Me.Name = "frmDOC"
        Me.Ribbon = Me.RibbonControl
        Me.StatusBar = Me.RibbonStatusBar
        CType(Me.RibbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RibbonControl As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonStatusBar As DevExpress.XtraBars.Ribbon.RibbonStatusBar
    Friend WithEvents bSpausdinti As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bSaveAs As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents FormulaBar1 As SpreadsheetGear.Windows.Forms.FormulaBar
    Friend WithEvents WorkbookView1 As SpreadsheetGear.Windows.Forms.WorkbookView
    Friend WithEvents bDontShow As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents imglistCheck As System.Windows.Forms.ImageList
    Friend WithEvents dSaveFile As System.Windows.Forms.SaveFileDialog
End Class
