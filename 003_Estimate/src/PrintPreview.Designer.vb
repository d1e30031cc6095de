<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintPreview
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintPreview))
        Dim SuperToolTip2 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip
        Dim ToolTipTitleItem5 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem
        Dim SuperToolTip3 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip
        Dim ToolTipTitleItem6 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem
        Dim ToolTipItem2 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem
        Me.PrintPreviewControl1 = New System.Windows.Forms.PrintPreviewControl
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton
        Me.DefaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.SpinEdit1 = New DevExpress.XtraEditors.SpinEdit
        Me.Label4 = New System.Windows.Forms.Label
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.ZoomTrackBarControl1 = New DevExpress.XtraEditors.ZoomTrackBarControl
        Me.Label5 = New System.Windows.Forms.Label
        Me.TextEdit1 = New DevExpress.XtraEditors.TextEdit
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.PictureBox7 = New System.Windows.Forms.PictureBox
        Me.ImageList_pagearrows = New System.Windows.Forms.ImageList(Me.components)
        Me.GalleryControlGallery1 = New DevExpress.XtraBars.Ribbon.Gallery.GalleryControlGallery
        Me.cbPrinters = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.Printer_pictures = New System.Windows.Forms.ImageList(Me.components)
        Me.HyperLinkEdit1 = New DevExpress.XtraEditors.HyperLinkEdit
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.SpinEdit8 = New DevExpress.XtraEditors.SpinEdit
        Me.SpinEdit9 = New DevExpress.XtraEditors.SpinEdit
        Me.Label6 = New System.Windows.Forms.Label
        Me.RadioButton5 = New System.Windows.Forms.RadioButton
        Me.RadioButton6 = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.SpinEdit6 = New DevExpress.XtraEditors.SpinEdit
        Me.SimpleButton2 = New DevExpress.XtraEditors.SimpleButton
        Me.SimpleButton5 = New DevExpress.XtraEditors.SimpleButton
        Me.SpinEdit7 = New DevExpress.XtraEditors.SpinEdit
        Me.SpinEdit10 = New DevExpress.XtraEditors.SpinEdit
        Me.SpinEdit11 = New DevExpress.XtraEditors.SpinEdit
        Me.ShapeContainer2 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Me.LineShape2 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.PictureBox8 = New System.Windows.Forms.PictureBox
        Me.PictureBox9 = New System.Windows.Forms.PictureBox
        Me.Workbook_Document = New SpreadsheetGear.Windows.Forms.WorkbookView
        Me.SimpleButton3 = New DevExpress.XtraEditors.SimpleButton
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpinEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ZoomTrackBarControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ZoomTrackBarControl1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPrinters.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HyperLinkEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.SpinEdit8.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpinEdit9.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.SpinEdit6.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpinEdit7.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpinEdit10.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpinEdit11.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PrintPreviewControl1
        '
        resources.ApplyResources(Me.PrintPreviewControl1, "PrintPreviewControl1")
        Me.PrintPreviewControl1.BackColor = System.Drawing.Color.White
        Me.PrintPreviewControl1.Name = "PrintPreviewControl1"
        Me.PrintPreviewControl1.UseAntiAlias = True
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Image = CType(resources.GetObject("SimpleButton1.Image"), System.Drawing.Image)
        Me.SimpleButton1.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        resources.ApplyResources(Me.SimpleButton1, "SimpleButton1")
        Me.SimpleButton1.Name = "SimpleButton1"
        '
        'DefaultLookAndFeel1
        '
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = "Office 2010 Silver"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'SpinEdit1
        '
        resources.ApplyResources(Me.SpinEdit1, "SpinEdit1")
        Me.SpinEdit1.Name = "SpinEdit1"
        Me.SpinEdit1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SpinEdit1.Properties.IsFloatValue = False
        Me.SpinEdit1.Properties.LookAndFeel.SkinName = "Seven"
        Me.SpinEdit1.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.SpinEdit1.Properties.Mask.EditMask = resources.GetString("SpinEdit1.Properties.Mask.EditMask")
        Me.SpinEdit1.Properties.MaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.SpinEdit1.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.PictureBox4, "PictureBox4")
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.TabStop = False
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'ZoomTrackBarControl1
        '
        resources.ApplyResources(Me.ZoomTrackBarControl1, "ZoomTrackBarControl1")
        Me.ZoomTrackBarControl1.Name = "ZoomTrackBarControl1"
        CType(Me.ZoomTrackBarControl1.Properties, DevExpress.XtraEditors.Repository.RepositoryItemTrackBar).Maximum = 200
        CType(Me.ZoomTrackBarControl1.Properties, DevExpress.XtraEditors.Repository.RepositoryItemTrackBar).Minimum = 10
        Me.ZoomTrackBarControl1.Properties.ScrollThumbStyle = DevExpress.XtraEditors.Repository.ScrollThumbStyle.ArrowDownRight
        Me.ZoomTrackBarControl1.Value = 100
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'TextEdit1
        '
        resources.ApplyResources(Me.TextEdit1, "TextEdit1")
        Me.TextEdit1.Name = "TextEdit1"
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'PictureBox6
        '
        resources.ApplyResources(Me.PictureBox6, "PictureBox6")
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.TabStop = False
        '
        'PictureBox7
        '
        resources.ApplyResources(Me.PictureBox7, "PictureBox7")
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.TabStop = False
        '
        'ImageList_pagearrows
        '
        Me.ImageList_pagearrows.ImageStream = CType(resources.GetObject("ImageList_pagearrows.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_pagearrows.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_pagearrows.Images.SetKeyName(0, "triangle left yellow.png")
        Me.ImageList_pagearrows.Images.SetKeyName(1, "triangle left.png")
        Me.ImageList_pagearrows.Images.SetKeyName(2, "triangle right yellow.png")
        Me.ImageList_pagearrows.Images.SetKeyName(3, "triangle right.png")
        '
        'cbPrinters
        '
        resources.ApplyResources(Me.cbPrinters, "cbPrinters")
        Me.cbPrinters.Name = "cbPrinters"
        Me.cbPrinters.Properties.AllowFocused = False
        Me.cbPrinters.Properties.AutoHeight = CType(resources.GetObject("cbPrinters.Properties.AutoHeight"), Boolean)
        Me.cbPrinters.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cbPrinters.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cbPrinters.Properties.LargeImages = Me.Printer_pictures
        '
        'Printer_pictures
        '
        Me.Printer_pictures.ImageStream = CType(resources.GetObject("Printer_pictures.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Printer_pictures.TransparentColor = System.Drawing.Color.Transparent
        Me.Printer_pictures.Images.SetKeyName(0, "1316688460_ooo-printeradmin.png")
        Me.Printer_pictures.Images.SetKeyName(1, "1316688460_ooo-printeradmin_offline.png")
        Me.Printer_pictures.Images.SetKeyName(2, "1316689011_printer.png")
        Me.Printer_pictures.Images.SetKeyName(3, "1316689011_printer_offline.png")
        Me.Printer_pictures.Images.SetKeyName(4, "1316689011_printer_blur.png")
        '
        'HyperLinkEdit1
        '
        resources.ApplyResources(Me.HyperLinkEdit1, "HyperLinkEdit1")
        Me.HyperLinkEdit1.Name = "HyperLinkEdit1"
        Me.HyperLinkEdit1.Properties.AllowFocused = False
        Me.HyperLinkEdit1.Properties.Appearance.BackColor = CType(resources.GetObject("HyperLinkEdit1.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.HyperLinkEdit1.Properties.Appearance.ForeColor = CType(resources.GetObject("HyperLinkEdit1.Properties.Appearance.ForeColor"), System.Drawing.Color)
        Me.HyperLinkEdit1.Properties.Appearance.Options.UseBackColor = True
        Me.HyperLinkEdit1.Properties.Appearance.Options.UseForeColor = True
        Me.HyperLinkEdit1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.SpinEdit8)
        Me.GroupBox1.Controls.Add(Me.SpinEdit9)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.RadioButton5)
        Me.GroupBox1.Controls.Add(Me.RadioButton6)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'SpinEdit8
        '
        resources.ApplyResources(Me.SpinEdit8, "SpinEdit8")
        Me.SpinEdit8.Name = "SpinEdit8"
        Me.SpinEdit8.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SpinEdit8.Properties.IsFloatValue = False
        Me.SpinEdit8.Properties.LookAndFeel.SkinName = "Seven"
        Me.SpinEdit8.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.SpinEdit8.Properties.Mask.EditMask = resources.GetString("SpinEdit8.Properties.Mask.EditMask")
        Me.SpinEdit8.Properties.MaxValue = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'SpinEdit9
        '
        resources.ApplyResources(Me.SpinEdit9, "SpinEdit9")
        Me.SpinEdit9.Name = "SpinEdit9"
        Me.SpinEdit9.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SpinEdit9.Properties.IsFloatValue = False
        Me.SpinEdit9.Properties.LookAndFeel.SkinName = "Seven"
        Me.SpinEdit9.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.SpinEdit9.Properties.Mask.EditMask = resources.GetString("SpinEdit9.Properties.Mask.EditMask")
        Me.SpinEdit9.Properties.MaxValue = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'RadioButton5
        '
        resources.ApplyResources(Me.RadioButton5, "RadioButton5")
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'RadioButton6
        '
        resources.ApplyResources(Me.RadioButton6, "RadioButton6")
        Me.RadioButton6.Checked = True
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.TabStop = True
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RadioButton2)
        Me.GroupBox2.Controls.Add(Me.RadioButton1)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'RadioButton2
        '
        resources.ApplyResources(Me.RadioButton2, "RadioButton2")
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.Checked = True
        resources.ApplyResources(Me.RadioButton1, "RadioButton1")
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Controls.Add(Me.SpinEdit6)
        Me.GroupBox3.Controls.Add(Me.SimpleButton2)
        Me.GroupBox3.Controls.Add(Me.SimpleButton5)
        Me.GroupBox3.Controls.Add(Me.SpinEdit7)
        Me.GroupBox3.Controls.Add(Me.SpinEdit10)
        Me.GroupBox3.Controls.Add(Me.SpinEdit11)
        Me.GroupBox3.Controls.Add(Me.ShapeContainer2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'SpinEdit6
        '
        resources.ApplyResources(Me.SpinEdit6, "SpinEdit6")
        Me.SpinEdit6.Name = "SpinEdit6"
        Me.SpinEdit6.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SpinEdit6.Properties.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.SpinEdit6.Properties.LookAndFeel.SkinName = "Seven"
        Me.SpinEdit6.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.SpinEdit6.Properties.MaxValue = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'SimpleButton2
        '
        resources.ApplyResources(Me.SimpleButton2, "SimpleButton2")
        Me.SimpleButton2.Name = "SimpleButton2"
        '
        'ToolTipTitleItem5
        '
        resources.ApplyResources(ToolTipTitleItem5, "ToolTipTitleItem1")
        '
        'ToolTipItem1
        '
        ToolTipItem1.Appearance.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        ToolTipItem1.Appearance.Options.UseImage = True
        resources.ApplyResources(ToolTipItem1, "ToolTipItem1")
        ToolTipItem1.LeftIndent = 6
        SuperToolTip2.Items.Add(ToolTipTitleItem5)
        SuperToolTip2.Items.Add(ToolTipItem1)
        Me.SimpleButton2.SuperTip = SuperToolTip2
        '
        'SimpleButton5
        '
        resources.ApplyResources(Me.SimpleButton5, "SimpleButton5")
        Me.SimpleButton5.Name = "SimpleButton5"
        '
        'ToolTipTitleItem6
        '
        resources.ApplyResources(ToolTipTitleItem6, "ToolTipTitleItem2")
        '
        'ToolTipItem2
        '
        ToolTipItem2.Appearance.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        ToolTipItem2.Appearance.Options.UseImage = True
        resources.ApplyResources(ToolTipItem2, "ToolTipItem2")
        ToolTipItem2.LeftIndent = 6
        SuperToolTip3.Items.Add(ToolTipTitleItem6)
        SuperToolTip3.Items.Add(ToolTipItem2)
        Me.SimpleButton5.SuperTip = SuperToolTip3
        '
        'SpinEdit7
        '
        resources.ApplyResources(Me.SpinEdit7, "SpinEdit7")
        Me.SpinEdit7.Name = "SpinEdit7"
        Me.SpinEdit7.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SpinEdit7.Properties.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.SpinEdit7.Properties.LookAndFeel.SkinName = "Seven"
        Me.SpinEdit7.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.SpinEdit7.Properties.MaxValue = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'SpinEdit10
        '
        resources.ApplyResources(Me.SpinEdit10, "SpinEdit10")
        Me.SpinEdit10.Name = "SpinEdit10"
        Me.SpinEdit10.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SpinEdit10.Properties.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.SpinEdit10.Properties.LookAndFeel.SkinName = "Seven"
        Me.SpinEdit10.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.SpinEdit10.Properties.MaxValue = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'SpinEdit11
        '
        resources.ApplyResources(Me.SpinEdit11, "SpinEdit11")
        Me.SpinEdit11.Name = "SpinEdit11"
        Me.SpinEdit11.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SpinEdit11.Properties.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.SpinEdit11.Properties.LookAndFeel.SkinName = "Seven"
        Me.SpinEdit11.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.SpinEdit11.Properties.MaxValue = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'ShapeContainer2
        '
        resources.ApplyResources(Me.ShapeContainer2, "ShapeContainer2")
        Me.ShapeContainer2.Name = "ShapeContainer2"
        Me.ShapeContainer2.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape1, Me.LineShape2})
        Me.ShapeContainer2.TabStop = False
        '
        'LineShape1
        '
        resources.ApplyResources(Me.LineShape1, "LineShape1")
        Me.LineShape1.Name = "LineShape1"
        '
        'LineShape2
        '
        resources.ApplyResources(Me.LineShape2, "LineShape2")
        Me.LineShape2.Name = "LineShape2"
        '
        'PictureBox5
        '
        Me.PictureBox5.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.PictureBox5, "PictureBox5")
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.TabStop = False
        '
        'PictureBox8
        '
        Me.PictureBox8.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.PictureBox8, "PictureBox8")
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.TabStop = False
        '
        'PictureBox9
        '
        Me.PictureBox9.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.PictureBox9, "PictureBox9")
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.TabStop = False
        '
        'Workbook_Document
        '
        resources.ApplyResources(Me.Workbook_Document, "Workbook_Document")
        Me.Workbook_Document.Name = "Workbook_Document"
        Me.Workbook_Document.WorkbookSetState = resources.GetString("Workbook_Document.WorkbookSetState")
        '
        'SimpleButton3
        '
        resources.ApplyResources(Me.SimpleButton3, "SimpleButton3")
        Me.SimpleButton3.Cursor = System.Windows.Forms.Cursors.Default
        Me.SimpleButton3.Image = CType(resources.GetObject("SimpleButton3.Image"), System.Drawing.Image)
        Me.SimpleButton3.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.SimpleButton3.Name = "SimpleButton3"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'PrintPreview
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.SimpleButton3)
        Me.Controls.Add(Me.Workbook_Document)
        Me.Controls.Add(Me.PictureBox9)
        Me.Controls.Add(Me.PictureBox8)
        Me.Controls.Add(Me.PictureBox5)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.cbPrinters)
        Me.Controls.Add(Me.HyperLinkEdit1)
        Me.Controls.Add(Me.PictureBox7)
        Me.Controls.Add(Me.PictureBox6)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.TextEdit1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ZoomTrackBarControl1)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.SpinEdit1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SimpleButton1)
        Me.Controls.Add(Me.PrintPreviewControl1)
        Me.Name = "PrintPreview"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpinEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ZoomTrackBarControl1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ZoomTrackBarControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbPrinters.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HyperLinkEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.SpinEdit8.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpinEdit9.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.SpinEdit6.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpinEdit7.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpinEdit10.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpinEdit11.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PrintPreviewControl1 As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents DefaultLookAndFeel1 As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SpinEdit1 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ZoomTrackBarControl1 As DevExpress.XtraEditors.ZoomTrackBarControl
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextEdit1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList_pagearrows As System.Windows.Forms.ImageList
    Friend WithEvents GalleryControlGallery1 As DevExpress.XtraBars.Ribbon.Gallery.GalleryControlGallery
    Friend WithEvents cbPrinters As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents Printer_pictures As System.Windows.Forms.ImageList
    Friend WithEvents HyperLinkEdit1 As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents SpinEdit8 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents SpinEdit9 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents SpinEdit6 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton5 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SpinEdit7 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents SpinEdit10 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents SpinEdit11 As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents ShapeContainer2 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents LineShape2 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents Workbook_Document As SpreadsheetGear.Windows.Forms.WorkbookView
    Friend WithEvents SimpleButton3 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog

End Class
