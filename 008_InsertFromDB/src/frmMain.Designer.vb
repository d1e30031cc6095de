<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject
        Dim SerializableAppearanceObject5 As DevExpress.Utils.SerializableAppearanceObject
        Dim SerializableAppearanceObject6 As DevExpress.Utils.SerializableAppearanceObject
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim SuperToolTip2 As DevExpress.Utils.SuperToolTip
        Dim SuperToolTip3 As DevExpress.Utils.SuperToolTip
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem
        Dim ToolTipItem2 As DevExpress.Utils.ToolTipItem
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        ToolTipItem1 = New DevExpress.Utils.ToolTipItem()
        SerializableAppearanceObject3 = New DevExpress.Utils.SerializableAppearanceObject()
        SuperToolTip2 = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem2 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        ToolTipItem2 = New DevExpress.Utils.ToolTipItem()
        SuperToolTip3 = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem3 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem3 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        SerializableAppearanceObject4 = New DevExpress.Utils.SerializableAppearanceObject()
        SerializableAppearanceObject5 = New DevExpress.Utils.SerializableAppearanceObject()
        SerializableAppearanceObject6 = New DevExpress.Utils.SerializableAppearanceObject()
        Me.SplitContainerControl3 = New DevExpress.XtraEditors.SplitContainerControl()
        Me._DBTree = New DevExpress.XtraTreeList.TreeList()
        Me.Pavadinimas = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TrackBarControl1 = New DevExpress.XtraEditors.TrackBarControl()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.cbDarbuSudetis = New DevExpress.XtraEditors.CheckButton()
        Me.cbKoeficientai = New DevExpress.XtraEditors.CheckButton()
        Me.cbIkainis = New DevExpress.XtraEditors.CheckButton()
        Me.TextEdit1 = New DevExpress.XtraEditors.TextEdit()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ButtonEdit1 = New DevExpress.XtraEditors.ButtonEdit()
        Me.SplitContainerControl1 = New DevExpress.XtraEditors.SplitContainerControl()
        Me._RTree = New DevExpress.XtraTreeList.TreeList()
        Me.TreeListColumn1 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.TextEdit3 = New DevExpress.XtraEditors.TextEdit()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbResursas = New DevExpress.XtraEditors.CheckButton()
        Me.ButtonEdit2 = New DevExpress.XtraEditors.ButtonEdit()
        Me.TextEdit2 = New DevExpress.XtraEditors.TextEdit()
        Me.SplitContainerControl2 = New DevExpress.XtraEditors.SplitContainerControl()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.MemoEdit1 = New DevExpress.XtraEditors.MemoEdit()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.ComboBoxEdit2 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBoxEdit4 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.SimpleButton8 = New DevExpress.XtraEditors.SimpleButton()
        Me.DefaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.NodeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList_locks = New System.Windows.Forms.ImageList(Me.components)
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.ImageList_Params = New System.Windows.Forms.ImageList(Me.components)
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.SearchImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.TreeListColumn2 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        CType(Me.SplitContainerControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl3.SuspendLayout()
        CType(Me._DBTree, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarControl1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ButtonEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl1.SuspendLayout()
        CType(Me._RTree, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ButtonEdit2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextEdit2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainerControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl2.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.MemoEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.ComboBoxEdit2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.ComboBoxEdit4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainerControl3
        '
        resources.ApplyResources(Me.SplitContainerControl3, "SplitContainerControl3")
        Me.SplitContainerControl3.Name = "SplitContainerControl3"
        Me.SplitContainerControl3.Panel1.Controls.Add(Me._DBTree)
        resources.ApplyResources(Me.SplitContainerControl3.Panel1, "SplitContainerControl3.Panel1")
        Me.SplitContainerControl3.Panel2.Controls.Add(Me.Panel3)
        Me.SplitContainerControl3.Panel2.Controls.Add(Me.Label5)
        Me.SplitContainerControl3.Panel2.Controls.Add(Me.TrackBarControl1)
        Me.SplitContainerControl3.Panel2.Controls.Add(Me.Button1)
        Me.SplitContainerControl3.Panel2.Controls.Add(Me.cbDarbuSudetis)
        Me.SplitContainerControl3.Panel2.Controls.Add(Me.cbKoeficientai)
        Me.SplitContainerControl3.Panel2.Controls.Add(Me.cbIkainis)
        Me.SplitContainerControl3.Panel2.Controls.Add(Me.TextEdit1)
        Me.SplitContainerControl3.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainerControl3.Panel2.Controls.Add(Me.ButtonEdit1)
        Me.SplitContainerControl3.Panel2.MinSize = 188
        resources.ApplyResources(Me.SplitContainerControl3.Panel2, "SplitContainerControl3.Panel2")
        Me.SplitContainerControl3.SplitterPosition = 781
        '
        '_DBTree
        '
        Me._DBTree.Appearance.FocusedCell.BackColor = CType(resources.GetObject("_DBTree.Appearance.FocusedCell.BackColor"), System.Drawing.Color)
        Me._DBTree.Appearance.FocusedCell.BackColor2 = CType(resources.GetObject("_DBTree.Appearance.FocusedCell.BackColor2"), System.Drawing.Color)
        Me._DBTree.Appearance.FocusedCell.Options.UseBackColor = True
        Me._DBTree.Appearance.SelectedRow.BackColor = CType(resources.GetObject("_DBTree.Appearance.SelectedRow.BackColor"), System.Drawing.Color)
        Me._DBTree.Appearance.SelectedRow.BackColor2 = CType(resources.GetObject("_DBTree.Appearance.SelectedRow.BackColor2"), System.Drawing.Color)
        Me._DBTree.Appearance.SelectedRow.Options.UseBackColor = True
        Me._DBTree.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me._DBTree.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.Pavadinimas})
        resources.ApplyResources(Me._DBTree, "_DBTree")
        Me._DBTree.LookAndFeel.SkinName = "Seven Classic"
        Me._DBTree.LookAndFeel.UseDefaultLookAndFeel = False
        Me._DBTree.Name = "_DBTree"
        Me._DBTree.OptionsBehavior.Editable = False
        Me._DBTree.OptionsView.ShowColumns = False
        Me._DBTree.OptionsView.ShowHorzLines = False
        Me._DBTree.OptionsView.ShowIndicator = False
        Me._DBTree.OptionsView.ShowVertLines = False
        '
        'Pavadinimas
        '
        resources.ApplyResources(Me.Pavadinimas, "Pavadinimas")
        Me.Pavadinimas.FieldName = "TreeListColumn1"
        Me.Pavadinimas.Name = "Pavadinimas"
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'TrackBarControl1
        '
        resources.ApplyResources(Me.TrackBarControl1, "TrackBarControl1")
        Me.TrackBarControl1.Name = "TrackBarControl1"
        Me.TrackBarControl1.Properties.AllowFocused = False
        Me.TrackBarControl1.Properties.Appearance.BackColor = CType(resources.GetObject("TrackBarControl1.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.TrackBarControl1.Properties.Appearance.Options.UseBackColor = True
        Me.TrackBarControl1.Properties.AutoSize = False
        Me.TrackBarControl1.Properties.LookAndFeel.SkinName = "Office 2010 Silver"
        Me.TrackBarControl1.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.TrackBarControl1.Properties.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        Me.TrackBarControl1.Properties.UseParentBackground = True
        Me.TrackBarControl1.Value = 4
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'cbDarbuSudetis
        '
        Me.cbDarbuSudetis.AllowFocus = False
        resources.ApplyResources(Me.cbDarbuSudetis, "cbDarbuSudetis")
        Me.cbDarbuSudetis.Appearance.Font = CType(resources.GetObject("cbDarbuSudetis.Appearance.Font"), System.Drawing.Font)
        Me.cbDarbuSudetis.Appearance.Options.UseFont = True
        Me.cbDarbuSudetis.Appearance.Options.UseTextOptions = True
        Me.cbDarbuSudetis.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.cbDarbuSudetis.LookAndFeel.SkinName = "Seven Classic"
        Me.cbDarbuSudetis.LookAndFeel.UseDefaultLookAndFeel = False
        Me.cbDarbuSudetis.Name = "cbDarbuSudetis"
        '
        'cbKoeficientai
        '
        Me.cbKoeficientai.AllowFocus = False
        resources.ApplyResources(Me.cbKoeficientai, "cbKoeficientai")
        Me.cbKoeficientai.Appearance.Font = CType(resources.GetObject("cbKoeficientai.Appearance.Font"), System.Drawing.Font)
        Me.cbKoeficientai.Appearance.Options.UseFont = True
        Me.cbKoeficientai.LookAndFeel.SkinName = "Seven Classic"
        Me.cbKoeficientai.LookAndFeel.UseDefaultLookAndFeel = False
        Me.cbKoeficientai.Name = "cbKoeficientai"
        '
        'cbIkainis
        '
        Me.cbIkainis.AllowFocus = False
        resources.ApplyResources(Me.cbIkainis, "cbIkainis")
        Me.cbIkainis.Appearance.Font = CType(resources.GetObject("cbIkainis.Appearance.Font"), System.Drawing.Font)
        Me.cbIkainis.Appearance.Options.UseFont = True
        Me.cbIkainis.LookAndFeel.SkinName = "Seven Classic"
        Me.cbIkainis.LookAndFeel.UseDefaultLookAndFeel = False
        Me.cbIkainis.Name = "cbIkainis"
        '
        'TextEdit1
        '
        resources.ApplyResources(Me.TextEdit1, "TextEdit1")
        Me.TextEdit1.Name = "TextEdit1"
        Me.TextEdit1.Properties.Appearance.BorderColor = CType(resources.GetObject("TextEdit1.Properties.Appearance.BorderColor"), System.Drawing.Color)
        Me.TextEdit1.Properties.Appearance.ForeColor = CType(resources.GetObject("TextEdit1.Properties.Appearance.ForeColor"), System.Drawing.Color)
        Me.TextEdit1.Properties.Appearance.Options.UseBorderColor = True
        Me.TextEdit1.Properties.Appearance.Options.UseForeColor = True
        Me.TextEdit1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.TextEdit1.Properties.Mask.EditMask = resources.GetString("TextEdit1.Properties.Mask.EditMask")
        Me.TextEdit1.Properties.Mask.MaskType = CType(resources.GetObject("TextEdit1.Properties.Mask.MaskType"), DevExpress.XtraEditors.Mask.MaskType)
        Me.TextEdit1.Properties.NullValuePrompt = resources.GetString("TextEdit1.Properties.NullValuePrompt")
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'ButtonEdit1
        '
        resources.ApplyResources(Me.ButtonEdit1, "ButtonEdit1")
        Me.ButtonEdit1.Name = "ButtonEdit1"
        Me.ButtonEdit1.Properties.Appearance.BackColor = CType(resources.GetObject("ButtonEdit1.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.ButtonEdit1.Properties.Appearance.BackColor2 = CType(resources.GetObject("ButtonEdit1.Properties.Appearance.BackColor2"), System.Drawing.Color)
        Me.ButtonEdit1.Properties.Appearance.BorderColor = CType(resources.GetObject("ButtonEdit1.Properties.Appearance.BorderColor"), System.Drawing.Color)
        Me.ButtonEdit1.Properties.Appearance.ForeColor = CType(resources.GetObject("ButtonEdit1.Properties.Appearance.ForeColor"), System.Drawing.Color)
        Me.ButtonEdit1.Properties.Appearance.GradientMode = CType(resources.GetObject("ButtonEdit1.Properties.Appearance.GradientMode"), System.Drawing.Drawing2D.LinearGradientMode)
        Me.ButtonEdit1.Properties.Appearance.Image = CType(resources.GetObject("ButtonEdit1.Properties.Appearance.Image"), System.Drawing.Image)
        Me.ButtonEdit1.Properties.Appearance.Options.UseBackColor = True
        Me.ButtonEdit1.Properties.Appearance.Options.UseBorderColor = True
        Me.ButtonEdit1.Properties.Appearance.Options.UseForeColor = True
        Me.ButtonEdit1.Properties.Appearance.Options.UseImage = True
        Me.ButtonEdit1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        resources.ApplyResources(ToolTipTitleItem1, "ToolTipTitleItem1")
        ToolTipItem1.Appearance.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        ToolTipItem1.Appearance.Options.UseImage = True
        resources.ApplyResources(ToolTipItem1, "ToolTipItem1")
        ToolTipItem1.LeftIndent = 6
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        SuperToolTip1.Items.Add(ToolTipItem1)
        resources.ApplyResources(ToolTipTitleItem2, "ToolTipTitleItem2")
        ToolTipItem2.Appearance.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        ToolTipItem2.Appearance.Options.UseImage = True
        resources.ApplyResources(ToolTipItem2, "ToolTipItem2")
        ToolTipItem2.LeftIndent = 6
        SuperToolTip2.Items.Add(ToolTipTitleItem2)
        SuperToolTip2.Items.Add(ToolTipItem2)
        Me.ButtonEdit1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("ButtonEdit1.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("ButtonEdit1.Properties.Buttons1"), CType(resources.GetObject("ButtonEdit1.Properties.Buttons2"), Integer), CType(resources.GetObject("ButtonEdit1.Properties.Buttons3"), Boolean), CType(resources.GetObject("ButtonEdit1.Properties.Buttons4"), Boolean), CType(resources.GetObject("ButtonEdit1.Properties.Buttons5"), Boolean), CType(resources.GetObject("ButtonEdit1.Properties.Buttons6"), DevExpress.XtraEditors.ImageLocation), CType(resources.GetObject("ButtonEdit1.Properties.Buttons7"), System.Drawing.Image), New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, resources.GetString("ButtonEdit1.Properties.Buttons8"), resources.GetObject("ButtonEdit1.Properties.Buttons9"), CType(resources.GetObject("ButtonEdit1.Properties.Buttons10"), DevExpress.Utils.SuperToolTip), CType(resources.GetObject("ButtonEdit1.Properties.Buttons11"), Boolean)), New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("ButtonEdit1.Properties.Buttons12"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("ButtonEdit1.Properties.Buttons13"), CType(resources.GetObject("ButtonEdit1.Properties.Buttons14"), Integer), CType(resources.GetObject("ButtonEdit1.Properties.Buttons15"), Boolean), CType(resources.GetObject("ButtonEdit1.Properties.Buttons16"), Boolean), CType(resources.GetObject("ButtonEdit1.Properties.Buttons17"), Boolean), CType(resources.GetObject("ButtonEdit1.Properties.Buttons18"), DevExpress.XtraEditors.ImageLocation), CType(resources.GetObject("ButtonEdit1.Properties.Buttons19"), System.Drawing.Image), New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject2, resources.GetString("ButtonEdit1.Properties.Buttons20"), resources.GetObject("ButtonEdit1.Properties.Buttons21"), SuperToolTip1, CType(resources.GetObject("ButtonEdit1.Properties.Buttons22"), Boolean)), New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("ButtonEdit1.Properties.Buttons23"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("ButtonEdit1.Properties.Buttons24"), CType(resources.GetObject("ButtonEdit1.Properties.Buttons25"), Integer), CType(resources.GetObject("ButtonEdit1.Properties.Buttons26"), Boolean), CType(resources.GetObject("ButtonEdit1.Properties.Buttons27"), Boolean), CType(resources.GetObject("ButtonEdit1.Properties.Buttons28"), Boolean), CType(resources.GetObject("ButtonEdit1.Properties.Buttons29"), DevExpress.XtraEditors.ImageLocation), CType(resources.GetObject("ButtonEdit1.Properties.Buttons30"), System.Drawing.Image), New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject3, resources.GetString("ButtonEdit1.Properties.Buttons31"), resources.GetObject("ButtonEdit1.Properties.Buttons32"), SuperToolTip2, CType(resources.GetObject("ButtonEdit1.Properties.Buttons33"), Boolean))})
        Me.ButtonEdit1.Properties.NullValuePrompt = resources.GetString("ButtonEdit1.Properties.NullValuePrompt")
        Me.ButtonEdit1.Properties.NullValuePromptShowForEmptyValue = CType(resources.GetObject("ButtonEdit1.Properties.NullValuePromptShowForEmptyValue"), Boolean)
        Me.ButtonEdit1.Properties.ValidateOnEnterKey = True
        SuperToolTip3.AllowHtmlText = DevExpress.Utils.DefaultBoolean.[True]
        resources.ApplyResources(ToolTipTitleItem3, "ToolTipTitleItem3")
        ToolTipItem3.Appearance.Image = CType(resources.GetObject("resource.Image2"), System.Drawing.Image)
        ToolTipItem3.Appearance.Options.UseImage = True
        resources.ApplyResources(ToolTipItem3, "ToolTipItem3")
        ToolTipItem3.LeftIndent = 6
        SuperToolTip3.Items.Add(ToolTipTitleItem3)
        SuperToolTip3.Items.Add(ToolTipItem3)
        Me.ButtonEdit1.SuperTip = SuperToolTip3
        Me.ButtonEdit1.TabStop = False
        '
        'SplitContainerControl1
        '
        resources.ApplyResources(Me.SplitContainerControl1, "SplitContainerControl1")
        Me.SplitContainerControl1.Name = "SplitContainerControl1"
        Me.SplitContainerControl1.Panel1.Controls.Add(Me._RTree)
        resources.ApplyResources(Me.SplitContainerControl1.Panel1, "SplitContainerControl1.Panel1")
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.Button2)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.TextEdit3)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.cbResursas)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.ButtonEdit2)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.TextEdit2)
        Me.SplitContainerControl1.Panel2.MinSize = 188
        resources.ApplyResources(Me.SplitContainerControl1.Panel2, "SplitContainerControl1.Panel2")
        Me.SplitContainerControl1.SplitterPosition = 772
        '
        '_RTree
        '
        Me._RTree.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me._RTree.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.TreeListColumn1, Me.TreeListColumn2})
        resources.ApplyResources(Me._RTree, "_RTree")
        Me._RTree.Name = "_RTree"
        Me._RTree.OptionsBehavior.Editable = False
        Me._RTree.OptionsView.ShowColumns = False
        Me._RTree.OptionsView.ShowHorzLines = False
        Me._RTree.OptionsView.ShowIndicator = False
        Me._RTree.OptionsView.ShowVertLines = False
        '
        'TreeListColumn1
        '
        resources.ApplyResources(Me.TreeListColumn1, "TreeListColumn1")
        Me.TreeListColumn1.FieldName = "TreeListColumn1"
        Me.TreeListColumn1.Name = "TreeListColumn1"
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'TextEdit3
        '
        resources.ApplyResources(Me.TextEdit3, "TextEdit3")
        Me.TextEdit3.Name = "TextEdit3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'cbResursas
        '
        Me.cbResursas.AllowFocus = False
        resources.ApplyResources(Me.cbResursas, "cbResursas")
        Me.cbResursas.Appearance.Font = CType(resources.GetObject("cbResursas.Appearance.Font"), System.Drawing.Font)
        Me.cbResursas.Appearance.Options.UseFont = True
        Me.cbResursas.Name = "cbResursas"
        '
        'ButtonEdit2
        '
        resources.ApplyResources(Me.ButtonEdit2, "ButtonEdit2")
        Me.ButtonEdit2.Name = "ButtonEdit2"
        Me.ButtonEdit2.Properties.Appearance.BackColor = CType(resources.GetObject("ButtonEdit2.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.ButtonEdit2.Properties.Appearance.BackColor2 = CType(resources.GetObject("ButtonEdit2.Properties.Appearance.BackColor2"), System.Drawing.Color)
        Me.ButtonEdit2.Properties.Appearance.BorderColor = CType(resources.GetObject("ButtonEdit2.Properties.Appearance.BorderColor"), System.Drawing.Color)
        Me.ButtonEdit2.Properties.Appearance.ForeColor = CType(resources.GetObject("ButtonEdit2.Properties.Appearance.ForeColor"), System.Drawing.Color)
        Me.ButtonEdit2.Properties.Appearance.GradientMode = CType(resources.GetObject("ButtonEdit2.Properties.Appearance.GradientMode"), System.Drawing.Drawing2D.LinearGradientMode)
        Me.ButtonEdit2.Properties.Appearance.Image = CType(resources.GetObject("ButtonEdit2.Properties.Appearance.Image"), System.Drawing.Image)
        Me.ButtonEdit2.Properties.Appearance.Options.UseBackColor = True
        Me.ButtonEdit2.Properties.Appearance.Options.UseBorderColor = True
        Me.ButtonEdit2.Properties.Appearance.Options.UseForeColor = True
        Me.ButtonEdit2.Properties.Appearance.Options.UseImage = True
        Me.ButtonEdit2.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.ButtonEdit2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("ButtonEdit2.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("ButtonEdit2.Properties.Buttons1"), CType(resources.GetObject("ButtonEdit2.Properties.Buttons2"), Integer), CType(resources.GetObject("ButtonEdit2.Properties.Buttons3"), Boolean), CType(resources.GetObject("ButtonEdit2.Properties.Buttons4"), Boolean), CType(resources.GetObject("ButtonEdit2.Properties.Buttons5"), Boolean), CType(resources.GetObject("ButtonEdit2.Properties.Buttons6"), DevExpress.XtraEditors.ImageLocation), CType(resources.GetObject("ButtonEdit2.Properties.Buttons7"), System.Drawing.Image), New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject4, resources.GetString("ButtonEdit2.Properties.Buttons8"), resources.GetObject("ButtonEdit2.Properties.Buttons9"), CType(resources.GetObject("ButtonEdit2.Properties.Buttons10"), DevExpress.Utils.SuperToolTip), CType(resources.GetObject("ButtonEdit2.Properties.Buttons11"), Boolean)), New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("ButtonEdit2.Properties.Buttons12"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("ButtonEdit2.Properties.Buttons13"), CType(resources.GetObject("ButtonEdit2.Properties.Buttons14"), Integer), CType(resources.GetObject("ButtonEdit2.Properties.Buttons15"), Boolean), CType(resources.GetObject("ButtonEdit2.Properties.Buttons16"), Boolean), CType(resources.GetObject("ButtonEdit2.Properties.Buttons17"), Boolean), CType(resources.GetObject("ButtonEdit2.Properties.Buttons18"), DevExpress.XtraEditors.ImageLocation), CType(resources.GetObject("ButtonEdit2.Properties.Buttons19"), System.Drawing.Image), New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject5, resources.GetString("ButtonEdit2.Properties.Buttons20"), resources.GetObject("ButtonEdit2.Properties.Buttons21"), CType(resources.GetObject("ButtonEdit2.Properties.Buttons22"), DevExpress.Utils.SuperToolTip), CType(resources.GetObject("ButtonEdit2.Properties.Buttons23"), Boolean)), New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("ButtonEdit2.Properties.Buttons24"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("ButtonEdit2.Properties.Buttons25"), CType(resources.GetObject("ButtonEdit2.Properties.Buttons26"), Integer), CType(resources.GetObject("ButtonEdit2.Properties.Buttons27"), Boolean), CType(resources.GetObject("ButtonEdit2.Properties.Buttons28"), Boolean), CType(resources.GetObject("ButtonEdit2.Properties.Buttons29"), Boolean), CType(resources.GetObject("ButtonEdit2.Properties.Buttons30"), DevExpress.XtraEditors.ImageLocation), CType(resources.GetObject("ButtonEdit2.Properties.Buttons31"), System.Drawing.Image), New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject6, resources.GetString("ButtonEdit2.Properties.Buttons32"), resources.GetObject("ButtonEdit2.Properties.Buttons33"), CType(resources.GetObject("ButtonEdit2.Properties.Buttons34"), DevExpress.Utils.SuperToolTip), CType(resources.GetObject("ButtonEdit2.Properties.Buttons35"), Boolean))})
        Me.ButtonEdit2.Properties.NullValuePrompt = resources.GetString("ButtonEdit2.Properties.NullValuePrompt")
        Me.ButtonEdit2.Properties.NullValuePromptShowForEmptyValue = CType(resources.GetObject("ButtonEdit2.Properties.NullValuePromptShowForEmptyValue"), Boolean)
        Me.ButtonEdit2.Properties.ValidateOnEnterKey = True
        Me.ButtonEdit2.TabStop = False
        '
        'TextEdit2
        '
        resources.ApplyResources(Me.TextEdit2, "TextEdit2")
        Me.TextEdit2.Name = "TextEdit2"
        Me.TextEdit2.Properties.Appearance.BorderColor = CType(resources.GetObject("TextEdit2.Properties.Appearance.BorderColor"), System.Drawing.Color)
        Me.TextEdit2.Properties.Appearance.ForeColor = CType(resources.GetObject("TextEdit2.Properties.Appearance.ForeColor"), System.Drawing.Color)
        Me.TextEdit2.Properties.Appearance.Options.UseBorderColor = True
        Me.TextEdit2.Properties.Appearance.Options.UseForeColor = True
        Me.TextEdit2.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.TextEdit2.Properties.Mask.EditMask = resources.GetString("TextEdit2.Properties.Mask.EditMask")
        Me.TextEdit2.Properties.Mask.MaskType = CType(resources.GetObject("TextEdit2.Properties.Mask.MaskType"), DevExpress.XtraEditors.Mask.MaskType)
        Me.TextEdit2.Properties.NullValuePrompt = resources.GetString("TextEdit2.Properties.NullValuePrompt")
        '
        'SplitContainerControl2
        '
        resources.ApplyResources(Me.SplitContainerControl2, "SplitContainerControl2")
        Me.SplitContainerControl2.FixedPanel = DevExpress.XtraEditors.SplitFixedPanel.Panel2
        Me.SplitContainerControl2.Name = "SplitContainerControl2"
        Me.SplitContainerControl2.Panel1.Controls.Add(Me.PictureBox3)
        Me.SplitContainerControl2.Panel1.Controls.Add(Me.GroupBox3)
        Me.SplitContainerControl2.Panel1.Controls.Add(Me.PictureBox1)
        Me.SplitContainerControl2.Panel1.Controls.Add(Me.PictureBox2)
        Me.SplitContainerControl2.Panel1.Controls.Add(Me.GroupBox2)
        Me.SplitContainerControl2.Panel1.Controls.Add(Me.GroupBox1)
        resources.ApplyResources(Me.SplitContainerControl2.Panel1, "SplitContainerControl2.Panel1")
        Me.SplitContainerControl2.Panel2.Controls.Add(Me.SimpleButton8)
        Me.SplitContainerControl2.Panel2.MinSize = 180
        resources.ApplyResources(Me.SplitContainerControl2.Panel2, "SplitContainerControl2.Panel2")
        Me.SplitContainerControl2.SplitterPosition = 186
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckBox4)
        Me.GroupBox3.Controls.Add(Me.MemoEdit1)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'CheckBox4
        '
        resources.ApplyResources(Me.CheckBox4, "CheckBox4")
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'MemoEdit1
        '
        resources.ApplyResources(Me.MemoEdit1, "MemoEdit1")
        Me.MemoEdit1.Name = "MemoEdit1"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckBox3)
        Me.GroupBox2.Controls.Add(Me.ComboBoxEdit2)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'CheckBox3
        '
        resources.ApplyResources(Me.CheckBox3, "CheckBox3")
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'ComboBoxEdit2
        '
        resources.ApplyResources(Me.ComboBoxEdit2, "ComboBoxEdit2")
        Me.ComboBoxEdit2.Name = "ComboBoxEdit2"
        Me.ComboBoxEdit2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("ComboBoxEdit2.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.CheckBox2)
        Me.GroupBox1.Controls.Add(Me.TextBox3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.ComboBoxEdit4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'CheckBox2
        '
        resources.ApplyResources(Me.CheckBox2, "CheckBox2")
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'TextBox3
        '
        resources.ApplyResources(Me.TextBox3, "TextBox3")
        Me.TextBox3.Name = "TextBox3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'TextBox2
        '
        resources.ApplyResources(Me.TextBox2, "TextBox2")
        Me.TextBox2.Name = "TextBox2"
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'ComboBoxEdit4
        '
        resources.ApplyResources(Me.ComboBoxEdit4, "ComboBoxEdit4")
        Me.ComboBoxEdit4.Name = "ComboBoxEdit4"
        Me.ComboBoxEdit4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("ComboBoxEdit4.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        '
        'SimpleButton8
        '
        Me.SimpleButton8.Appearance.Font = CType(resources.GetObject("SimpleButton8.Appearance.Font"), System.Drawing.Font)
        Me.SimpleButton8.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.SimpleButton8, "SimpleButton8")
        Me.SimpleButton8.Name = "SimpleButton8"
        '
        'DefaultLookAndFeel1
        '
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = "Office 2010 Silver"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SplitContainerControl3)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.SplitContainerControl1)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.White
        Me.TabPage3.Controls.Add(Me.SplitContainerControl2)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        '
        'NodeImageList
        '
        Me.NodeImageList.ImageStream = CType(resources.GetObject("NodeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.NodeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.NodeImageList.Images.SetKeyName(0, "splitter2.png")
        '
        'ImageList_locks
        '
        Me.ImageList_locks.ImageStream = CType(resources.GetObject("ImageList_locks.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_locks.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_locks.Images.SetKeyName(0, "lock.png")
        Me.ImageList_locks.Images.SetKeyName(1, "lock-unlock.png")
        '
        'PictureBox6
        '
        resources.ApplyResources(Me.PictureBox6, "PictureBox6")
        Me.PictureBox6.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.TabStop = False
        '
        'ImageList_Params
        '
        Me.ImageList_Params.ImageStream = CType(resources.GetObject("ImageList_Params.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_Params.TransparentColor = System.Drawing.Color.Black
        Me.ImageList_Params.Images.SetKeyName(0, "Settings_24x24.png")
        Me.ImageList_Params.Images.SetKeyName(1, "Settings_24x24_activated.png")
        '
        'PictureBox4
        '
        resources.ApplyResources(Me.PictureBox4, "PictureBox4")
        Me.PictureBox4.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.TabStop = False
        '
        'SearchImageList
        '
        Me.SearchImageList.ImageStream = CType(resources.GetObject("SearchImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.SearchImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.SearchImageList.Images.SetKeyName(0, "pilnas turinys.png")
        Me.SearchImageList.Images.SetKeyName(1, "ikigrupiu.png")
        Me.SearchImageList.Images.SetKeyName(2, "Favorites_16x16.png")
        Me.SearchImageList.Images.SetKeyName(3, "Favorites_16x16_gray.png")
        '
        'TreeListColumn2
        '
        resources.ApplyResources(Me.TreeListColumn2, "TreeListColumn2")
        Me.TreeListColumn2.FieldName = "Kaina"
        Me.TreeListColumn2.Name = "TreeListColumn2"
        Me.TreeListColumn2.OptionsColumn.AllowEdit = False
        Me.TreeListColumn2.OptionsColumn.AllowMove = False
        '
        'frmMain
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.PictureBox6)
        Me.Controls.Add(Me.TabControl1)
        Me.DoubleBuffered = True
        Me.Name = "frmMain"
        CType(Me.SplitContainerControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl3.ResumeLayout(False)
        CType(Me._DBTree, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarControl1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ButtonEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl1.ResumeLayout(False)
        CType(Me._RTree, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ButtonEdit2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextEdit2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitContainerControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl2.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.MemoEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.ComboBoxEdit2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.ComboBoxEdit4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents DefaultLookAndFeel1 As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents SplitContainerControl1 As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents SplitContainerControl2 As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents MemoEdit1 As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBoxEdit2 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxEdit4 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents SimpleButton8 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ImageList_locks As System.Windows.Forms.ImageList
    Friend WithEvents SplitContainerControl3 As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents _DBTree As DevExpress.XtraTreeList.TreeList
    Friend WithEvents Pavadinimas As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList_Params As System.Windows.Forms.ImageList
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ButtonEdit1 As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents TextEdit1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cbIkainis As DevExpress.XtraEditors.CheckButton
    Friend WithEvents cbKoeficientai As DevExpress.XtraEditors.CheckButton
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents cbDarbuSudetis As DevExpress.XtraEditors.CheckButton
    Friend WithEvents NodeImageList As System.Windows.Forms.ImageList
    Friend WithEvents _RTree As DevExpress.XtraTreeList.TreeList
    Friend WithEvents TreeListColumn1 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TextEdit2 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SearchImageList As System.Windows.Forms.ImageList
    Friend WithEvents ButtonEdit2 As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents cbResursas As DevExpress.XtraEditors.CheckButton
    Friend WithEvents TextEdit3 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TrackBarControl1 As DevExpress.XtraEditors.TrackBarControl
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TreeListColumn2 As DevExpress.XtraTreeList.Columns.TreeListColumn

End Class
