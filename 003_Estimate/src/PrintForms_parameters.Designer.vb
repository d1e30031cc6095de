<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintForms_parameters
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintForms_parameters))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.bOpenTemplate = New DevExpress.XtraEditors.SimpleButton()
        Me.TemplateVariant = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TemplateFile = New DevExpress.XtraEditors.ButtonEdit()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Rows2 = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.SuPozymiu_value = New DevExpress.XtraEditors.TextEdit()
        Me.Rows1 = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Columns = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.SwapCostAndQuantity = New DevExpress.XtraEditors.CheckEdit()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.SumDigits = New DevExpress.XtraEditors.SpinEdit()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CostDigits = New DevExpress.XtraEditors.SpinEdit()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Calculations = New DevExpress.XtraEditors.RadioGroup()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.cbCopyEndingComments = New System.Windows.Forms.CheckBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.BaseValues = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.ZeroSums = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Bolds = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.SimpleButton4 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.AddForm = New DevExpress.XtraEditors.SimpleButton()
        Me.PrintForms_list = New DevExpress.XtraEditors.ListBoxControl()
        Me.SimpleButton2 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton3 = New DevExpress.XtraEditors.SimpleButton()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.RadioGroup1 = New DevExpress.XtraEditors.RadioGroup()
        Me.TabControl1.SuspendLayout
        Me.TabPage3.SuspendLayout
        CType(Me.TemplateVariant.Properties,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.TemplateFile.Properties,System.ComponentModel.ISupportInitialize).BeginInit
        Me.TabPage1.SuspendLayout
        CType(Me.PictureBox5,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.PictureBox6,System.ComponentModel.ISupportInitialize).BeginInit
        Me.GroupBox2.SuspendLayout
        CType(Me.Rows2,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.SuPozymiu_value.Properties,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Rows1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.GroupBox1.SuspendLayout
        CType(Me.Columns,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.SwapCostAndQuantity.Properties,System.ComponentModel.ISupportInitialize).BeginInit
        Me.TabPage2.SuspendLayout
        CType(Me.PictureBox7,System.ComponentModel.ISupportInitialize).BeginInit
        Me.GroupBox4.SuspendLayout
        CType(Me.SumDigits.Properties,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.CostDigits.Properties,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.PictureBox4,System.ComponentModel.ISupportInitialize).BeginInit
        Me.GroupBox3.SuspendLayout
        CType(Me.Calculations.Properties,System.ComponentModel.ISupportInitialize).BeginInit
        Me.TabPage4.SuspendLayout
        CType(Me.PictureBox3,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.PictureBox2,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.PictureBox1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.GroupBox7.SuspendLayout
        CType(Me.BaseValues,System.ComponentModel.ISupportInitialize).BeginInit
        Me.GroupBox6.SuspendLayout
        CType(Me.ZeroSums,System.ComponentModel.ISupportInitialize).BeginInit
        Me.GroupBox5.SuspendLayout
        CType(Me.Bolds,System.ComponentModel.ISupportInitialize).BeginInit
        Me.TabControl2.SuspendLayout
        Me.TabPage6.SuspendLayout
        CType(Me.PrintForms_list,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.PictureBox8,System.ComponentModel.ISupportInitialize).BeginInit
        Me.GroupBox8.SuspendLayout
        CType(Me.RadioGroup1.Properties,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.bOpenTemplate)
        Me.TabPage3.Controls.Add(Me.TemplateVariant)
        Me.TabPage3.Controls.Add(Me.Label2)
        Me.TabPage3.Controls.Add(Me.TemplateFile)
        Me.TabPage3.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = true
        '
        'bOpenTemplate
        '
        Me.bOpenTemplate.AllowFocus = false
        Me.bOpenTemplate.Image = CType(resources.GetObject("bOpenTemplate.Image"),System.Drawing.Image)
        Me.bOpenTemplate.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        resources.ApplyResources(Me.bOpenTemplate, "bOpenTemplate")
        Me.bOpenTemplate.Name = "bOpenTemplate"
        '
        'TemplateVariant
        '
        resources.ApplyResources(Me.TemplateVariant, "TemplateVariant")
        Me.TemplateVariant.Name = "TemplateVariant"
        Me.TemplateVariant.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("TemplateVariant.Properties.Buttons"),DevExpress.XtraEditors.Controls.ButtonPredefines))})
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'TemplateFile
        '
        resources.ApplyResources(Me.TemplateFile, "TemplateFile")
        Me.TemplateFile.Name = "TemplateFile"
        Me.TemplateFile.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.PictureBox5)
        Me.TabPage1.Controls.Add(Me.PictureBox6)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.SwapCostAndQuantity)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = true
        '
        'PictureBox5
        '
        resources.ApplyResources(Me.PictureBox5, "PictureBox5")
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.TabStop = false
        '
        'PictureBox6
        '
        resources.ApplyResources(Me.PictureBox6, "PictureBox6")
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.TabStop = false
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Rows2)
        Me.GroupBox2.Controls.Add(Me.SuPozymiu_value)
        Me.GroupBox2.Controls.Add(Me.Rows1)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = false
        '
        'Rows2
        '
        Me.Rows2.AllowGrayed = true
        Me.Rows2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Rows2.Items.AddRange(New DevExpress.XtraEditors.Controls.CheckedListBoxItem() {New DevExpress.XtraEditors.Controls.CheckedListBoxItem(resources.GetObject("Rows2.Items"), resources.GetString("Rows2.Items1"), CType(resources.GetObject("Rows2.Items2"),System.Windows.Forms.CheckState)), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(resources.GetObject("Rows2.Items3"), resources.GetString("Rows2.Items4"), CType(resources.GetObject("Rows2.Items5"),System.Windows.Forms.CheckState)), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(resources.GetObject("Rows2.Items6"), resources.GetString("Rows2.Items7"), CType(resources.GetObject("Rows2.Items8"),System.Windows.Forms.CheckState))})
        resources.ApplyResources(Me.Rows2, "Rows2")
        Me.Rows2.Name = "Rows2"
        '
        'SuPozymiu_value
        '
        resources.ApplyResources(Me.SuPozymiu_value, "SuPozymiu_value")
        Me.SuPozymiu_value.Name = "SuPozymiu_value"
        '
        'Rows1
        '
        Me.Rows1.AllowGrayed = true
        Me.Rows1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Rows1.Items.AddRange(New DevExpress.XtraEditors.Controls.CheckedListBoxItem() {New DevExpress.XtraEditors.Controls.CheckedListBoxItem(resources.GetObject("Rows1.Items"), resources.GetString("Rows1.Items1"), CType(resources.GetObject("Rows1.Items2"),System.Windows.Forms.CheckState)), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(resources.GetObject("Rows1.Items3"), resources.GetString("Rows1.Items4"), CType(resources.GetObject("Rows1.Items5"),System.Windows.Forms.CheckState)), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(resources.GetObject("Rows1.Items6"), resources.GetString("Rows1.Items7"), CType(resources.GetObject("Rows1.Items8"),System.Windows.Forms.CheckState)), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(resources.GetObject("Rows1.Items9"), resources.GetString("Rows1.Items10"), CType(resources.GetObject("Rows1.Items11"),System.Windows.Forms.CheckState)), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(resources.GetObject("Rows1.Items12"), resources.GetString("Rows1.Items13"), CType(resources.GetObject("Rows1.Items14"),System.Windows.Forms.CheckState))})
        resources.ApplyResources(Me.Rows1, "Rows1")
        Me.Rows1.Name = "Rows1"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Columns)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = false
        '
        'Columns
        '
        Me.Columns.AllowGrayed = true
        Me.Columns.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Columns.Items.AddRange(New DevExpress.XtraEditors.Controls.CheckedListBoxItem() {New DevExpress.XtraEditors.Controls.CheckedListBoxItem(CType(resources.GetString("Columns.Items"),Object), resources.GetString("Columns.Items1"), CType(resources.GetObject("Columns.Items2"),System.Windows.Forms.CheckState)), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(CType(resources.GetString("Columns.Items3"),Object), resources.GetString("Columns.Items4"), CType(resources.GetObject("Columns.Items5"),System.Windows.Forms.CheckState)), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(CType(resources.GetString("Columns.Items6"),Object), resources.GetString("Columns.Items7"), CType(resources.GetObject("Columns.Items8"),System.Windows.Forms.CheckState)), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(CType(resources.GetString("Columns.Items9"),Object), resources.GetString("Columns.Items10"), CType(resources.GetObject("Columns.Items11"),System.Windows.Forms.CheckState)), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(CType(resources.GetString("Columns.Items12"),Object), resources.GetString("Columns.Items13"), CType(resources.GetObject("Columns.Items14"),System.Windows.Forms.CheckState)), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(CType(resources.GetString("Columns.Items15"),Object), resources.GetString("Columns.Items16"), CType(resources.GetObject("Columns.Items17"),System.Windows.Forms.CheckState)), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(CType(resources.GetString("Columns.Items18"),Object), resources.GetString("Columns.Items19"), CType(resources.GetObject("Columns.Items20"),System.Windows.Forms.CheckState)), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(CType(resources.GetString("Columns.Items21"),Object), resources.GetString("Columns.Items22"), CType(resources.GetObject("Columns.Items23"),System.Windows.Forms.CheckState)), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(CType(resources.GetString("Columns.Items24"),Object), resources.GetString("Columns.Items25"), CType(resources.GetObject("Columns.Items26"),System.Windows.Forms.CheckState)), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(CType(resources.GetString("Columns.Items27"),Object), resources.GetString("Columns.Items28"), CType(resources.GetObject("Columns.Items29"),System.Windows.Forms.CheckState)), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(CType(resources.GetString("Columns.Items30"),Object), resources.GetString("Columns.Items31"), CType(resources.GetObject("Columns.Items32"),System.Windows.Forms.CheckState))})
        resources.ApplyResources(Me.Columns, "Columns")
        Me.Columns.Name = "Columns"
        '
        'SwapCostAndQuantity
        '
        resources.ApplyResources(Me.SwapCostAndQuantity, "SwapCostAndQuantity")
        Me.SwapCostAndQuantity.Name = "SwapCostAndQuantity"
        Me.SwapCostAndQuantity.Properties.Caption = resources.GetString("SwapCostAndQuantity.Properties.Caption")
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.PictureBox7)
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Controls.Add(Me.PictureBox4)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = true
        '
        'PictureBox7
        '
        resources.ApplyResources(Me.PictureBox7, "PictureBox7")
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.TabStop = false
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.SumDigits)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.CostDigits)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.Label3)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = false
        '
        'SumDigits
        '
        resources.ApplyResources(Me.SumDigits, "SumDigits")
        Me.SumDigits.Name = "SumDigits"
        Me.SumDigits.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SumDigits.Properties.IsFloatValue = false
        Me.SumDigits.Properties.Mask.EditMask = resources.GetString("SumDigits.Properties.Mask.EditMask")
        Me.SumDigits.Properties.MaxValue = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'CostDigits
        '
        resources.ApplyResources(Me.CostDigits, "CostDigits")
        Me.CostDigits.Name = "CostDigits"
        Me.CostDigits.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.CostDigits.Properties.IsFloatValue = false
        Me.CostDigits.Properties.Mask.EditMask = resources.GetString("CostDigits.Properties.Mask.EditMask")
        Me.CostDigits.Properties.MaxValue = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'PictureBox4
        '
        resources.ApplyResources(Me.PictureBox4, "PictureBox4")
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.TabStop = false
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.Calculations)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = false
        '
        'Calculations
        '
        resources.ApplyResources(Me.Calculations, "Calculations")
        Me.Calculations.Name = "Calculations"
        Me.Calculations.Properties.Appearance.BackColor = CType(resources.GetObject("Calculations.Properties.Appearance.BackColor"),System.Drawing.Color)
        Me.Calculations.Properties.Appearance.Options.UseBackColor = true
        Me.Calculations.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Calculations.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("Calculations.Properties.Items"), resources.GetString("Calculations.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("Calculations.Properties.Items2"), resources.GetString("Calculations.Properties.Items3")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("Calculations.Properties.Items4"), resources.GetString("Calculations.Properties.Items5")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("Calculations.Properties.Items6"), resources.GetString("Calculations.Properties.Items7")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("Calculations.Properties.Items8"), resources.GetString("Calculations.Properties.Items9"))})
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.PictureBox8)
        Me.TabPage4.Controls.Add(Me.GroupBox8)
        Me.TabPage4.Controls.Add(Me.cbCopyEndingComments)
        Me.TabPage4.Controls.Add(Me.PictureBox3)
        Me.TabPage4.Controls.Add(Me.PictureBox2)
        Me.TabPage4.Controls.Add(Me.PictureBox1)
        Me.TabPage4.Controls.Add(Me.GroupBox7)
        Me.TabPage4.Controls.Add(Me.GroupBox6)
        Me.TabPage4.Controls.Add(Me.GroupBox5)
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = true
        '
        'cbCopyEndingComments
        '
        resources.ApplyResources(Me.cbCopyEndingComments, "cbCopyEndingComments")
        Me.cbCopyEndingComments.Name = "cbCopyEndingComments"
        Me.cbCopyEndingComments.UseVisualStyleBackColor = true
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = false
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = false
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = false
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.BaseValues)
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = false
        '
        'BaseValues
        '
        Me.BaseValues.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.BaseValues.CheckOnClick = true
        resources.ApplyResources(Me.BaseValues, "BaseValues")
        Me.BaseValues.Items.AddRange(New DevExpress.XtraEditors.Controls.CheckedListBoxItem() {New DevExpress.XtraEditors.Controls.CheckedListBoxItem(resources.GetObject("BaseValues.Items"), resources.GetString("BaseValues.Items1"), CType(resources.GetObject("BaseValues.Items2"),System.Windows.Forms.CheckState)), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(resources.GetObject("BaseValues.Items3"), resources.GetString("BaseValues.Items4"), CType(resources.GetObject("BaseValues.Items5"),System.Windows.Forms.CheckState))})
        Me.BaseValues.Name = "BaseValues"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.ZeroSums)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = false
        '
        'ZeroSums
        '
        Me.ZeroSums.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.ZeroSums.CheckOnClick = true
        resources.ApplyResources(Me.ZeroSums, "ZeroSums")
        Me.ZeroSums.Items.AddRange(New DevExpress.XtraEditors.Controls.CheckedListBoxItem() {New DevExpress.XtraEditors.Controls.CheckedListBoxItem(resources.GetObject("ZeroSums.Items"), resources.GetString("ZeroSums.Items1"), CType(resources.GetObject("ZeroSums.Items2"),System.Windows.Forms.CheckState)), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(resources.GetObject("ZeroSums.Items3"), resources.GetString("ZeroSums.Items4"), CType(resources.GetObject("ZeroSums.Items5"),System.Windows.Forms.CheckState))})
        Me.ZeroSums.Name = "ZeroSums"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Bolds)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = false
        '
        'Bolds
        '
        Me.Bolds.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Bolds.CheckOnClick = true
        resources.ApplyResources(Me.Bolds, "Bolds")
        Me.Bolds.Items.AddRange(New DevExpress.XtraEditors.Controls.CheckedListBoxItem() {New DevExpress.XtraEditors.Controls.CheckedListBoxItem(resources.GetObject("Bolds.Items"), resources.GetString("Bolds.Items1")), New DevExpress.XtraEditors.Controls.CheckedListBoxItem(resources.GetObject("Bolds.Items2"), resources.GetString("Bolds.Items3"))})
        Me.Bolds.Name = "Bolds"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = true
        '
        'TabControl2
        '
        resources.ApplyResources(Me.TabControl2, "TabControl2")
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Multiline = true
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.White
        Me.TabPage6.Controls.Add(Me.SimpleButton4)
        Me.TabPage6.Controls.Add(Me.SimpleButton1)
        Me.TabPage6.Controls.Add(Me.AddForm)
        Me.TabPage6.Controls.Add(Me.PrintForms_list)
        resources.ApplyResources(Me.TabPage6, "TabPage6")
        Me.TabPage6.Name = "TabPage6"
        '
        'SimpleButton4
        '
        resources.ApplyResources(Me.SimpleButton4, "SimpleButton4")
        Me.SimpleButton4.Image = CType(resources.GetObject("SimpleButton4.Image"),System.Drawing.Image)
        Me.SimpleButton4.LookAndFeel.SkinName = "Seven"
        Me.SimpleButton4.LookAndFeel.UseDefaultLookAndFeel = false
        Me.SimpleButton4.Name = "SimpleButton4"
        '
        'SimpleButton1
        '
        resources.ApplyResources(Me.SimpleButton1, "SimpleButton1")
        Me.SimpleButton1.Image = CType(resources.GetObject("SimpleButton1.Image"),System.Drawing.Image)
        Me.SimpleButton1.LookAndFeel.SkinName = "Seven"
        Me.SimpleButton1.LookAndFeel.UseDefaultLookAndFeel = false
        Me.SimpleButton1.Name = "SimpleButton1"
        '
        'AddForm
        '
        resources.ApplyResources(Me.AddForm, "AddForm")
        Me.AddForm.Image = CType(resources.GetObject("AddForm.Image"),System.Drawing.Image)
        Me.AddForm.LookAndFeel.SkinName = "Seven"
        Me.AddForm.LookAndFeel.UseDefaultLookAndFeel = false
        Me.AddForm.Name = "AddForm"
        '
        'PrintForms_list
        '
        resources.ApplyResources(Me.PrintForms_list, "PrintForms_list")
        Me.PrintForms_list.Appearance.BackColor = CType(resources.GetObject("PrintForms_list.Appearance.BackColor"),System.Drawing.Color)
        Me.PrintForms_list.Appearance.ForeColor = CType(resources.GetObject("PrintForms_list.Appearance.ForeColor"),System.Drawing.Color)
        Me.PrintForms_list.Appearance.Options.UseBackColor = true
        Me.PrintForms_list.Appearance.Options.UseForeColor = true
        Me.PrintForms_list.Appearance.Options.UseTextOptions = true
        Me.PrintForms_list.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.PrintForms_list.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PrintForms_list.HighlightedItemStyle = DevExpress.XtraEditors.HighlightStyle.Skinned
        Me.PrintForms_list.Items.AddRange(New Object() {resources.GetString("PrintForms_list.Items"), resources.GetString("PrintForms_list.Items1"), resources.GetString("PrintForms_list.Items2"), resources.GetString("PrintForms_list.Items3")})
        Me.PrintForms_list.Name = "PrintForms_list"
        '
        'SimpleButton2
        '
        resources.ApplyResources(Me.SimpleButton2, "SimpleButton2")
        Me.SimpleButton2.Name = "SimpleButton2"
        '
        'SimpleButton3
        '
        resources.ApplyResources(Me.SimpleButton3, "SimpleButton3")
        Me.SimpleButton3.Name = "SimpleButton3"
        '
        'PictureBox8
        '
        resources.ApplyResources(Me.PictureBox8, "PictureBox8")
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.TabStop = false
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.RadioGroup1)
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = false
        '
        'RadioGroup1
        '
        resources.ApplyResources(Me.RadioGroup1, "RadioGroup1")
        Me.RadioGroup1.Name = "RadioGroup1"
        Me.RadioGroup1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.RadioGroup1.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("RadioGroup1.Properties.Items"), resources.GetString("RadioGroup1.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("RadioGroup1.Properties.Items2"), resources.GetString("RadioGroup1.Properties.Items3")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("RadioGroup1.Properties.Items4"), resources.GetString("RadioGroup1.Properties.Items5"))})
        '
        'PrintForms_parameters
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.SimpleButton3)
        Me.Controls.Add(Me.SimpleButton2)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.TabControl2)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "PrintForms_parameters"
        Me.TabControl1.ResumeLayout(false)
        Me.TabPage3.ResumeLayout(false)
        Me.TabPage3.PerformLayout
        CType(Me.TemplateVariant.Properties,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.TemplateFile.Properties,System.ComponentModel.ISupportInitialize).EndInit
        Me.TabPage1.ResumeLayout(false)
        CType(Me.PictureBox5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.PictureBox6,System.ComponentModel.ISupportInitialize).EndInit
        Me.GroupBox2.ResumeLayout(false)
        CType(Me.Rows2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.SuPozymiu_value.Properties,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Rows1,System.ComponentModel.ISupportInitialize).EndInit
        Me.GroupBox1.ResumeLayout(false)
        CType(Me.Columns,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.SwapCostAndQuantity.Properties,System.ComponentModel.ISupportInitialize).EndInit
        Me.TabPage2.ResumeLayout(false)
        CType(Me.PictureBox7,System.ComponentModel.ISupportInitialize).EndInit
        Me.GroupBox4.ResumeLayout(false)
        Me.GroupBox4.PerformLayout
        CType(Me.SumDigits.Properties,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.CostDigits.Properties,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.PictureBox4,System.ComponentModel.ISupportInitialize).EndInit
        Me.GroupBox3.ResumeLayout(false)
        CType(Me.Calculations.Properties,System.ComponentModel.ISupportInitialize).EndInit
        Me.TabPage4.ResumeLayout(false)
        Me.TabPage4.PerformLayout
        CType(Me.PictureBox3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.PictureBox2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.PictureBox1,System.ComponentModel.ISupportInitialize).EndInit
        Me.GroupBox7.ResumeLayout(false)
        CType(Me.BaseValues,System.ComponentModel.ISupportInitialize).EndInit
        Me.GroupBox6.ResumeLayout(false)
        CType(Me.ZeroSums,System.ComponentModel.ISupportInitialize).EndInit
        Me.GroupBox5.ResumeLayout(false)
        CType(Me.Bolds,System.ComponentModel.ISupportInitialize).EndInit
        Me.TabControl2.ResumeLayout(false)
        Me.TabPage6.ResumeLayout(false)
        CType(Me.PrintForms_list,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.PictureBox8,System.ComponentModel.ISupportInitialize).EndInit
        Me.GroupBox8.ResumeLayout(false)
        CType(Me.RadioGroup1.Properties,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents SwapCostAndQuantity As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Rows2 As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents SuPozymiu_value As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Rows1 As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Columns As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Calculations As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents BaseValues As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents ZeroSums As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Bolds As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents AddForm As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PrintForms_list As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TemplateVariant As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TemplateFile As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents SimpleButton3 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents bOpenTemplate As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents SumDigits As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CostDigits As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cbCopyEndingComments As System.Windows.Forms.CheckBox
    Friend WithEvents SimpleButton4 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioGroup1 As DevExpress.XtraEditors.RadioGroup
End Class
