Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim ToolTipSeparatorItem1 As DevExpress.Utils.ToolTipSeparatorItem = New DevExpress.Utils.ToolTipSeparatorItem()
        Dim ToolTipTitleItem2 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.mnuSarasas = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSarasas_naujas = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSarasas_redaguoti = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSarasas_atnaujinti = New System.Windows.Forms.ToolStripMenuItem()
        Me.IšvalytiLakinusFailusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSarasas_IsvalytiPilnai = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSarasas_pasalinti = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TreeList_Main = New DevExpress.XtraTreeList.TreeList()
        Me.mnuKompleksas = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuKompleksas_naujas = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuKompleksas_NaujasObjektas = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuKompleksas_redaguoti = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuKompleksas_Pasalint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuKompleksas_Pasleptas = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuKompleksas_isiminti = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuKompleksas_iskirpti = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuKompleksas_iterpti = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuKompleksas_variantai = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuKompleksas_suvestine = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuKompleksas_AtliktuDarbuSuvestine = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuKompleksas_Isrankos = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuKompleksas_turinys = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuKompleksas_SaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TreeList_Trash = New DevExpress.XtraTreeList.TreeList()
        Me.mnuKompleksas_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuKompleksas_Cut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuKompleksas_Paste = New System.Windows.Forms.ToolStripMenuItem()
        Me.AtvertiAplankąToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuObjektas = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuObjektas_Naujas = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuObjektas_NaujaSamata = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuObjektas_Redaguoti = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuObjektas_Pasalinti = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuObjektas_isiminti = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuObjektas_iskirpti = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuObjektas_iterpti = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuObjektas_variantai = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuObjektas_Objektine = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuObjektas_AtliktuDarbuSuvestine = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuObjektas_Isrankos = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuObjektas_VeiklosGrafikas = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuObjektas_SaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSamata = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSamata_Atidaryti = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSamata_Nauja = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSamata_NaujasAktas = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSamata_Redaguoti = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSamata_Pasalinti = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSamata_isiminti = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSamata_iskirpti = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSamata_iterpti = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSamata_variantai = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSamata_AtliktuDarbuSuvestine = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSamata_iPVS = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSamata_Isrankos = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSamata_LikutineSamata = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSamata_IspildomojiSamata = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSamata_GRISTOSSankaupinis = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSamata_SankaupinisZurnalas = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSamata_PalyginamojiSamata = New System.Windows.Forms.ToolStripMenuItem()
        Me.NormatyvinėSąmataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NormatyvinėSąmataSuSkirtumaisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSamata_RestorePrevious = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSamata_SaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAktas = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAktas_Atidaryti = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem22 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAktas_Naujas = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAktas_Redaguoti = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAktas_Pasalinti = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem23 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAktas_variantai = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSuvestine = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSuvestine_Atidaryti = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem24 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSuvestine_Redaguoti = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSuvestine_Pasalinti = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem25 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSuvestine_variantai = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuObjektine = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuObjektine_Atidaryti = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuObjektine_Redaguoti = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuObjektine_Pasalinti = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuObjektine_variantai = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuKiti = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DefaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.ButtonEdit1 = New DevExpress.XtraEditors.ButtonEdit()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.copypaste = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.generalCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.generalCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.generalPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVariant = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuVariantai_new = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVariantai_delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ProgressBarControl1 = New DevExpress.XtraEditors.ProgressBarControl()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.mnuAktas_iPVS = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabControl1.SuspendLayout()
        Me.mnuSarasas.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.TreeList_Main, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuKompleksas.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.TreeList_Trash, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuObjektas.SuspendLayout()
        Me.mnuSamata.SuspendLayout()
        Me.mnuAktas.SuspendLayout()
        Me.mnuSuvestine.SuspendLayout()
        Me.mnuObjektine.SuspendLayout()
        CType(Me.ButtonEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.copypaste.SuspendLayout()
        Me.mnuVariant.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.ProgressBarControl1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "1280838313_bluefish.ico")
        Me.ImageList1.Images.SetKeyName(1, "1280838316_gnome-panel-fish.ico")
        Me.ImageList1.Images.SetKeyName(2, "1280838415_mac-trashcan_full-new.ico")
        Me.ImageList1.Images.SetKeyName(3, "1280837865_lincity-ng.ico")
        '
        'TabControl1
        '
        Me.TabControl1.AllowDrop = True
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.ContextMenuStrip = Me.mnuSarasas
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.HotTrack = True
        Me.TabControl1.ImageList = Me.ImageList1
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'mnuSarasas
        '
        Me.mnuSarasas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSarasas_naujas, Me.mnuSarasas_redaguoti, Me.ToolStripMenuItem1, Me.mnuSarasas_atnaujinti, Me.IšvalytiLakinusFailusToolStripMenuItem, Me.mnuSarasas_IsvalytiPilnai, Me.ToolStripMenuItem2, Me.mnuSarasas_pasalinti})
        Me.mnuSarasas.Name = "mnuSarasas"
        resources.ApplyResources(Me.mnuSarasas, "mnuSarasas")
        '
        'mnuSarasas_naujas
        '
        Me.mnuSarasas_naujas.BackColor = System.Drawing.Color.Honeydew
        resources.ApplyResources(Me.mnuSarasas_naujas, "mnuSarasas_naujas")
        Me.mnuSarasas_naujas.ForeColor = System.Drawing.Color.Green
        Me.mnuSarasas_naujas.Name = "mnuSarasas_naujas"
        '
        'mnuSarasas_redaguoti
        '
        Me.mnuSarasas_redaguoti.Name = "mnuSarasas_redaguoti"
        resources.ApplyResources(Me.mnuSarasas_redaguoti, "mnuSarasas_redaguoti")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'mnuSarasas_atnaujinti
        '
        resources.ApplyResources(Me.mnuSarasas_atnaujinti, "mnuSarasas_atnaujinti")
        Me.mnuSarasas_atnaujinti.Name = "mnuSarasas_atnaujinti"
        '
        'IšvalytiLakinusFailusToolStripMenuItem
        '
        Me.IšvalytiLakinusFailusToolStripMenuItem.Name = "IšvalytiLakinusFailusToolStripMenuItem"
        resources.ApplyResources(Me.IšvalytiLakinusFailusToolStripMenuItem, "IšvalytiLakinusFailusToolStripMenuItem")
        '
        'mnuSarasas_IsvalytiPilnai
        '
        Me.mnuSarasas_IsvalytiPilnai.Name = "mnuSarasas_IsvalytiPilnai"
        resources.ApplyResources(Me.mnuSarasas_IsvalytiPilnai, "mnuSarasas_IsvalytiPilnai")
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'mnuSarasas_pasalinti
        '
        resources.ApplyResources(Me.mnuSarasas_pasalinti, "mnuSarasas_pasalinti")
        Me.mnuSarasas_pasalinti.Name = "mnuSarasas_pasalinti"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TreeList_Main)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Tag = "C:\SES3\DOCS\"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TreeList_Main
        '
        Me.TreeList_Main.Appearance.EvenRow.BorderColor = CType(resources.GetObject("TreeList_Main.Appearance.EvenRow.BorderColor"), System.Drawing.Color)
        Me.TreeList_Main.Appearance.FocusedRow.BackColor = CType(resources.GetObject("TreeList_Main.Appearance.FocusedRow.BackColor"), System.Drawing.Color)
        Me.TreeList_Main.Appearance.FocusedRow.BackColor2 = CType(resources.GetObject("TreeList_Main.Appearance.FocusedRow.BackColor2"), System.Drawing.Color)
        Me.TreeList_Main.Appearance.FocusedRow.Options.UseBackColor = True
        Me.TreeList_Main.Appearance.HorzLine.Options.UseBackColor = True
        Me.TreeList_Main.Appearance.Row.Options.UseTextOptions = True
        Me.TreeList_Main.Appearance.Row.TextOptions.Trimming = DevExpress.Utils.Trimming.None
        Me.TreeList_Main.Appearance.VertLine.Options.UseBackColor = True
        Me.TreeList_Main.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.TreeList_Main.ContextMenuStrip = Me.mnuKompleksas
        resources.ApplyResources(Me.TreeList_Main, "TreeList_Main")
        Me.TreeList_Main.FixedLineWidth = 5
        Me.TreeList_Main.Name = "TreeList_Main"
        Me.TreeList_Main.OptionsBehavior.AllowExpandOnDblClick = False
        Me.TreeList_Main.OptionsBehavior.AllowIncrementalSearch = True
        Me.TreeList_Main.OptionsBehavior.AutoFocusNewNode = True
        Me.TreeList_Main.OptionsBehavior.AutoMoveRowFocus = True
        Me.TreeList_Main.OptionsBehavior.Editable = False
        Me.TreeList_Main.OptionsBehavior.ExpandNodesOnIncrementalSearch = True
        Me.TreeList_Main.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.TreeList_Main.OptionsView.AutoWidth = False
        Me.TreeList_Main.OptionsView.ShowColumns = False
        Me.TreeList_Main.OptionsView.ShowHorzLines = False
        Me.TreeList_Main.OptionsView.ShowIndicator = False
        Me.TreeList_Main.OptionsView.ShowVertLines = False
        Me.TreeList_Main.Tag = "C:\Sol SES\DOCS\"
        '
        'mnuKompleksas
        '
        Me.mnuKompleksas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuKompleksas_naujas, Me.mnuKompleksas_NaujasObjektas, Me.mnuKompleksas_redaguoti, Me.mnuKompleksas_Pasalint, Me.mnuKompleksas_Pasleptas, Me.ToolStripSeparator1, Me.mnuKompleksas_isiminti, Me.mnuKompleksas_iskirpti, Me.mnuKompleksas_iterpti, Me.ToolStripSeparator2, Me.mnuKompleksas_variantai, Me.ToolStripSeparator3, Me.mnuKompleksas_suvestine, Me.mnuKompleksas_AtliktuDarbuSuvestine, Me.mnuKompleksas_Isrankos, Me.mnuKompleksas_turinys, Me.ToolStripSeparator4, Me.mnuKompleksas_SaveAs})
        Me.mnuKompleksas.Name = "mnuKompleksas"
        resources.ApplyResources(Me.mnuKompleksas, "mnuKompleksas")
        '
        'mnuKompleksas_naujas
        '
        Me.mnuKompleksas_naujas.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.mnuKompleksas_naujas, "mnuKompleksas_naujas")
        Me.mnuKompleksas_naujas.Name = "mnuKompleksas_naujas"
        '
        'mnuKompleksas_NaujasObjektas
        '
        Me.mnuKompleksas_NaujasObjektas.BackColor = System.Drawing.Color.Honeydew
        resources.ApplyResources(Me.mnuKompleksas_NaujasObjektas, "mnuKompleksas_NaujasObjektas")
        Me.mnuKompleksas_NaujasObjektas.ForeColor = System.Drawing.Color.Green
        Me.mnuKompleksas_NaujasObjektas.Name = "mnuKompleksas_NaujasObjektas"
        '
        'mnuKompleksas_redaguoti
        '
        Me.mnuKompleksas_redaguoti.Name = "mnuKompleksas_redaguoti"
        resources.ApplyResources(Me.mnuKompleksas_redaguoti, "mnuKompleksas_redaguoti")
        '
        'mnuKompleksas_Pasalint
        '
        resources.ApplyResources(Me.mnuKompleksas_Pasalint, "mnuKompleksas_Pasalint")
        Me.mnuKompleksas_Pasalint.Name = "mnuKompleksas_Pasalint"
        '
        'mnuKompleksas_Pasleptas
        '
        Me.mnuKompleksas_Pasleptas.Name = "mnuKompleksas_Pasleptas"
        resources.ApplyResources(Me.mnuKompleksas_Pasleptas, "mnuKompleksas_Pasleptas")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'mnuKompleksas_isiminti
        '
        resources.ApplyResources(Me.mnuKompleksas_isiminti, "mnuKompleksas_isiminti")
        Me.mnuKompleksas_isiminti.Name = "mnuKompleksas_isiminti"
        '
        'mnuKompleksas_iskirpti
        '
        resources.ApplyResources(Me.mnuKompleksas_iskirpti, "mnuKompleksas_iskirpti")
        Me.mnuKompleksas_iskirpti.Name = "mnuKompleksas_iskirpti"
        '
        'mnuKompleksas_iterpti
        '
        resources.ApplyResources(Me.mnuKompleksas_iterpti, "mnuKompleksas_iterpti")
        Me.mnuKompleksas_iterpti.Name = "mnuKompleksas_iterpti"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'mnuKompleksas_variantai
        '
        resources.ApplyResources(Me.mnuKompleksas_variantai, "mnuKompleksas_variantai")
        Me.mnuKompleksas_variantai.Name = "mnuKompleksas_variantai"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'mnuKompleksas_suvestine
        '
        Me.mnuKompleksas_suvestine.Name = "mnuKompleksas_suvestine"
        resources.ApplyResources(Me.mnuKompleksas_suvestine, "mnuKompleksas_suvestine")
        '
        'mnuKompleksas_AtliktuDarbuSuvestine
        '
        Me.mnuKompleksas_AtliktuDarbuSuvestine.Name = "mnuKompleksas_AtliktuDarbuSuvestine"
        resources.ApplyResources(Me.mnuKompleksas_AtliktuDarbuSuvestine, "mnuKompleksas_AtliktuDarbuSuvestine")
        '
        'mnuKompleksas_Isrankos
        '
        resources.ApplyResources(Me.mnuKompleksas_Isrankos, "mnuKompleksas_Isrankos")
        Me.mnuKompleksas_Isrankos.Name = "mnuKompleksas_Isrankos"
        '
        'mnuKompleksas_turinys
        '
        resources.ApplyResources(Me.mnuKompleksas_turinys, "mnuKompleksas_turinys")
        Me.mnuKompleksas_turinys.Name = "mnuKompleksas_turinys"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'mnuKompleksas_SaveAs
        '
        resources.ApplyResources(Me.mnuKompleksas_SaveAs, "mnuKompleksas_SaveAs")
        Me.mnuKompleksas_SaveAs.Name = "mnuKompleksas_SaveAs"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Transparent
        Me.TabPage2.Controls.Add(Me.TreeList_Trash)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Tag = "C:\Sol SES\TRASH\"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TreeList_Trash
        '
        Me.TreeList_Trash.Appearance.EvenRow.BorderColor = CType(resources.GetObject("TreeList_Trash.Appearance.EvenRow.BorderColor"), System.Drawing.Color)
        Me.TreeList_Trash.Appearance.FocusedRow.BackColor = CType(resources.GetObject("TreeList_Trash.Appearance.FocusedRow.BackColor"), System.Drawing.Color)
        Me.TreeList_Trash.Appearance.FocusedRow.Options.UseBackColor = True
        Me.TreeList_Trash.Appearance.HorzLine.Options.UseBackColor = True
        Me.TreeList_Trash.Appearance.Row.Options.UseTextOptions = True
        Me.TreeList_Trash.Appearance.Row.TextOptions.Trimming = DevExpress.Utils.Trimming.None
        Me.TreeList_Trash.Appearance.VertLine.Options.UseBackColor = True
        Me.TreeList_Trash.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        resources.ApplyResources(Me.TreeList_Trash, "TreeList_Trash")
        Me.TreeList_Trash.FixedLineWidth = 5
        Me.TreeList_Trash.Name = "TreeList_Trash"
        Me.TreeList_Trash.OptionsBehavior.Editable = False
        Me.TreeList_Trash.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.TreeList_Trash.OptionsView.AutoWidth = False
        Me.TreeList_Trash.OptionsView.ShowColumns = False
        Me.TreeList_Trash.OptionsView.ShowHorzLines = False
        Me.TreeList_Trash.OptionsView.ShowIndicator = False
        Me.TreeList_Trash.OptionsView.ShowVertLines = False
        Me.TreeList_Trash.Tag = "C:\Sol SES\Trash\"
        '
        'mnuKompleksas_Copy
        '
        resources.ApplyResources(Me.mnuKompleksas_Copy, "mnuKompleksas_Copy")
        Me.mnuKompleksas_Copy.Name = "mnuKompleksas_Copy"
        '
        'mnuKompleksas_Cut
        '
        resources.ApplyResources(Me.mnuKompleksas_Cut, "mnuKompleksas_Cut")
        Me.mnuKompleksas_Cut.Name = "mnuKompleksas_Cut"
        '
        'mnuKompleksas_Paste
        '
        resources.ApplyResources(Me.mnuKompleksas_Paste, "mnuKompleksas_Paste")
        Me.mnuKompleksas_Paste.Name = "mnuKompleksas_Paste"
        '
        'AtvertiAplankąToolStripMenuItem
        '
        resources.ApplyResources(Me.AtvertiAplankąToolStripMenuItem, "AtvertiAplankąToolStripMenuItem")
        Me.AtvertiAplankąToolStripMenuItem.Name = "AtvertiAplankąToolStripMenuItem"
        '
        'mnuObjektas
        '
        Me.mnuObjektas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuObjektas_Naujas, Me.mnuObjektas_NaujaSamata, Me.mnuObjektas_Redaguoti, Me.mnuObjektas_Pasalinti, Me.ToolStripMenuItem7, Me.mnuObjektas_isiminti, Me.mnuObjektas_iskirpti, Me.mnuObjektas_iterpti, Me.ToolStripMenuItem8, Me.mnuObjektas_variantai, Me.ToolStripMenuItem9, Me.mnuObjektas_Objektine, Me.mnuObjektas_AtliktuDarbuSuvestine, Me.mnuObjektas_Isrankos, Me.mnuObjektas_VeiklosGrafikas, Me.ToolStripMenuItem10, Me.mnuObjektas_SaveAs})
        Me.mnuObjektas.Name = "mnuObjektas"
        resources.ApplyResources(Me.mnuObjektas, "mnuObjektas")
        '
        'mnuObjektas_Naujas
        '
        Me.mnuObjektas_Naujas.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.mnuObjektas_Naujas, "mnuObjektas_Naujas")
        Me.mnuObjektas_Naujas.Name = "mnuObjektas_Naujas"
        '
        'mnuObjektas_NaujaSamata
        '
        Me.mnuObjektas_NaujaSamata.BackColor = System.Drawing.Color.Honeydew
        resources.ApplyResources(Me.mnuObjektas_NaujaSamata, "mnuObjektas_NaujaSamata")
        Me.mnuObjektas_NaujaSamata.ForeColor = System.Drawing.Color.Green
        Me.mnuObjektas_NaujaSamata.Name = "mnuObjektas_NaujaSamata"
        '
        'mnuObjektas_Redaguoti
        '
        Me.mnuObjektas_Redaguoti.Name = "mnuObjektas_Redaguoti"
        resources.ApplyResources(Me.mnuObjektas_Redaguoti, "mnuObjektas_Redaguoti")
        '
        'mnuObjektas_Pasalinti
        '
        resources.ApplyResources(Me.mnuObjektas_Pasalinti, "mnuObjektas_Pasalinti")
        Me.mnuObjektas_Pasalinti.Name = "mnuObjektas_Pasalinti"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        resources.ApplyResources(Me.ToolStripMenuItem7, "ToolStripMenuItem7")
        '
        'mnuObjektas_isiminti
        '
        resources.ApplyResources(Me.mnuObjektas_isiminti, "mnuObjektas_isiminti")
        Me.mnuObjektas_isiminti.Name = "mnuObjektas_isiminti"
        '
        'mnuObjektas_iskirpti
        '
        resources.ApplyResources(Me.mnuObjektas_iskirpti, "mnuObjektas_iskirpti")
        Me.mnuObjektas_iskirpti.Name = "mnuObjektas_iskirpti"
        '
        'mnuObjektas_iterpti
        '
        resources.ApplyResources(Me.mnuObjektas_iterpti, "mnuObjektas_iterpti")
        Me.mnuObjektas_iterpti.Name = "mnuObjektas_iterpti"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        resources.ApplyResources(Me.ToolStripMenuItem8, "ToolStripMenuItem8")
        '
        'mnuObjektas_variantai
        '
        resources.ApplyResources(Me.mnuObjektas_variantai, "mnuObjektas_variantai")
        Me.mnuObjektas_variantai.Name = "mnuObjektas_variantai"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        resources.ApplyResources(Me.ToolStripMenuItem9, "ToolStripMenuItem9")
        '
        'mnuObjektas_Objektine
        '
        Me.mnuObjektas_Objektine.Name = "mnuObjektas_Objektine"
        resources.ApplyResources(Me.mnuObjektas_Objektine, "mnuObjektas_Objektine")
        '
        'mnuObjektas_AtliktuDarbuSuvestine
        '
        Me.mnuObjektas_AtliktuDarbuSuvestine.Name = "mnuObjektas_AtliktuDarbuSuvestine"
        resources.ApplyResources(Me.mnuObjektas_AtliktuDarbuSuvestine, "mnuObjektas_AtliktuDarbuSuvestine")
        '
        'mnuObjektas_Isrankos
        '
        resources.ApplyResources(Me.mnuObjektas_Isrankos, "mnuObjektas_Isrankos")
        Me.mnuObjektas_Isrankos.Name = "mnuObjektas_Isrankos"
        '
        'mnuObjektas_VeiklosGrafikas
        '
        resources.ApplyResources(Me.mnuObjektas_VeiklosGrafikas, "mnuObjektas_VeiklosGrafikas")
        Me.mnuObjektas_VeiklosGrafikas.Name = "mnuObjektas_VeiklosGrafikas"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        resources.ApplyResources(Me.ToolStripMenuItem10, "ToolStripMenuItem10")
        '
        'mnuObjektas_SaveAs
        '
        resources.ApplyResources(Me.mnuObjektas_SaveAs, "mnuObjektas_SaveAs")
        Me.mnuObjektas_SaveAs.Name = "mnuObjektas_SaveAs"
        '
        'mnuSamata
        '
        Me.mnuSamata.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSamata_Atidaryti, Me.ToolStripMenuItem12, Me.mnuSamata_Nauja, Me.mnuSamata_NaujasAktas, Me.mnuSamata_Redaguoti, Me.mnuSamata_Pasalinti, Me.ToolStripMenuItem11, Me.mnuSamata_isiminti, Me.mnuSamata_iskirpti, Me.mnuSamata_iterpti, Me.ToolStripMenuItem13, Me.mnuSamata_variantai, Me.ToolStripMenuItem14, Me.mnuSamata_AtliktuDarbuSuvestine, Me.mnuSamata_iPVS, Me.mnuSamata_Isrankos, Me.ToolStripMenuItem15, Me.mnuSamata_LikutineSamata, Me.mnuSamata_IspildomojiSamata, Me.mnuSamata_GRISTOSSankaupinis, Me.mnuSamata_SankaupinisZurnalas, Me.mnuSamata_PalyginamojiSamata, Me.ToolStripMenuItem16, Me.mnuSamata_RestorePrevious, Me.ToolStripSeparator7, Me.mnuSamata_SaveAs})
        Me.mnuSamata.Name = "mnuSamata"
        resources.ApplyResources(Me.mnuSamata, "mnuSamata")
        '
        'mnuSamata_Atidaryti
        '
        Me.mnuSamata_Atidaryti.BackColor = System.Drawing.Color.Honeydew
        resources.ApplyResources(Me.mnuSamata_Atidaryti, "mnuSamata_Atidaryti")
        Me.mnuSamata_Atidaryti.ForeColor = System.Drawing.Color.Green
        Me.mnuSamata_Atidaryti.Name = "mnuSamata_Atidaryti"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        resources.ApplyResources(Me.ToolStripMenuItem12, "ToolStripMenuItem12")
        '
        'mnuSamata_Nauja
        '
        resources.ApplyResources(Me.mnuSamata_Nauja, "mnuSamata_Nauja")
        Me.mnuSamata_Nauja.Name = "mnuSamata_Nauja"
        '
        'mnuSamata_NaujasAktas
        '
        Me.mnuSamata_NaujasAktas.BackColor = System.Drawing.Color.Honeydew
        resources.ApplyResources(Me.mnuSamata_NaujasAktas, "mnuSamata_NaujasAktas")
        Me.mnuSamata_NaujasAktas.ForeColor = System.Drawing.Color.Green
        Me.mnuSamata_NaujasAktas.Name = "mnuSamata_NaujasAktas"
        '
        'mnuSamata_Redaguoti
        '
        Me.mnuSamata_Redaguoti.Name = "mnuSamata_Redaguoti"
        resources.ApplyResources(Me.mnuSamata_Redaguoti, "mnuSamata_Redaguoti")
        '
        'mnuSamata_Pasalinti
        '
        resources.ApplyResources(Me.mnuSamata_Pasalinti, "mnuSamata_Pasalinti")
        Me.mnuSamata_Pasalinti.Name = "mnuSamata_Pasalinti"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        resources.ApplyResources(Me.ToolStripMenuItem11, "ToolStripMenuItem11")
        '
        'mnuSamata_isiminti
        '
        resources.ApplyResources(Me.mnuSamata_isiminti, "mnuSamata_isiminti")
        Me.mnuSamata_isiminti.Name = "mnuSamata_isiminti"
        '
        'mnuSamata_iskirpti
        '
        resources.ApplyResources(Me.mnuSamata_iskirpti, "mnuSamata_iskirpti")
        Me.mnuSamata_iskirpti.Name = "mnuSamata_iskirpti"
        '
        'mnuSamata_iterpti
        '
        resources.ApplyResources(Me.mnuSamata_iterpti, "mnuSamata_iterpti")
        Me.mnuSamata_iterpti.Name = "mnuSamata_iterpti"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        resources.ApplyResources(Me.ToolStripMenuItem13, "ToolStripMenuItem13")
        '
        'mnuSamata_variantai
        '
        resources.ApplyResources(Me.mnuSamata_variantai, "mnuSamata_variantai")
        Me.mnuSamata_variantai.Name = "mnuSamata_variantai"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        resources.ApplyResources(Me.ToolStripMenuItem14, "ToolStripMenuItem14")
        '
        'mnuSamata_AtliktuDarbuSuvestine
        '
        Me.mnuSamata_AtliktuDarbuSuvestine.Name = "mnuSamata_AtliktuDarbuSuvestine"
        resources.ApplyResources(Me.mnuSamata_AtliktuDarbuSuvestine, "mnuSamata_AtliktuDarbuSuvestine")
        '
        'mnuSamata_iPVS
        '
        resources.ApplyResources(Me.mnuSamata_iPVS, "mnuSamata_iPVS")
        Me.mnuSamata_iPVS.ForeColor = System.Drawing.Color.DarkOrange
        Me.mnuSamata_iPVS.Name = "mnuSamata_iPVS"
        '
        'mnuSamata_Isrankos
        '
        resources.ApplyResources(Me.mnuSamata_Isrankos, "mnuSamata_Isrankos")
        Me.mnuSamata_Isrankos.Name = "mnuSamata_Isrankos"
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        resources.ApplyResources(Me.ToolStripMenuItem15, "ToolStripMenuItem15")
        '
        'mnuSamata_LikutineSamata
        '
        Me.mnuSamata_LikutineSamata.Name = "mnuSamata_LikutineSamata"
        resources.ApplyResources(Me.mnuSamata_LikutineSamata, "mnuSamata_LikutineSamata")
        '
        'mnuSamata_IspildomojiSamata
        '
        Me.mnuSamata_IspildomojiSamata.Name = "mnuSamata_IspildomojiSamata"
        resources.ApplyResources(Me.mnuSamata_IspildomojiSamata, "mnuSamata_IspildomojiSamata")
        '
        'mnuSamata_GRISTOSSankaupinis
        '
        Me.mnuSamata_GRISTOSSankaupinis.Name = "mnuSamata_GRISTOSSankaupinis"
        resources.ApplyResources(Me.mnuSamata_GRISTOSSankaupinis, "mnuSamata_GRISTOSSankaupinis")
        '
        'mnuSamata_SankaupinisZurnalas
        '
        Me.mnuSamata_SankaupinisZurnalas.Name = "mnuSamata_SankaupinisZurnalas"
        resources.ApplyResources(Me.mnuSamata_SankaupinisZurnalas, "mnuSamata_SankaupinisZurnalas")
        '
        'mnuSamata_PalyginamojiSamata
        '
        Me.mnuSamata_PalyginamojiSamata.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NormatyvinėSąmataToolStripMenuItem, Me.NormatyvinėSąmataSuSkirtumaisToolStripMenuItem})
        Me.mnuSamata_PalyginamojiSamata.Name = "mnuSamata_PalyginamojiSamata"
        resources.ApplyResources(Me.mnuSamata_PalyginamojiSamata, "mnuSamata_PalyginamojiSamata")
        '
        'NormatyvinėSąmataToolStripMenuItem
        '
        Me.NormatyvinėSąmataToolStripMenuItem.Name = "NormatyvinėSąmataToolStripMenuItem"
        resources.ApplyResources(Me.NormatyvinėSąmataToolStripMenuItem, "NormatyvinėSąmataToolStripMenuItem")
        '
        'NormatyvinėSąmataSuSkirtumaisToolStripMenuItem
        '
        Me.NormatyvinėSąmataSuSkirtumaisToolStripMenuItem.Name = "NormatyvinėSąmataSuSkirtumaisToolStripMenuItem"
        resources.ApplyResources(Me.NormatyvinėSąmataSuSkirtumaisToolStripMenuItem, "NormatyvinėSąmataSuSkirtumaisToolStripMenuItem")
        '
        'ToolStripMenuItem16
        '
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        resources.ApplyResources(Me.ToolStripMenuItem16, "ToolStripMenuItem16")
        '
        'mnuSamata_RestorePrevious
        '
        Me.mnuSamata_RestorePrevious.Name = "mnuSamata_RestorePrevious"
        resources.ApplyResources(Me.mnuSamata_RestorePrevious, "mnuSamata_RestorePrevious")
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'mnuSamata_SaveAs
        '
        resources.ApplyResources(Me.mnuSamata_SaveAs, "mnuSamata_SaveAs")
        Me.mnuSamata_SaveAs.Name = "mnuSamata_SaveAs"
        '
        'mnuAktas
        '
        Me.mnuAktas.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAktas_Atidaryti, Me.ToolStripMenuItem22, Me.mnuAktas_Naujas, Me.mnuAktas_iPVS, Me.mnuAktas_Redaguoti, Me.mnuAktas_Pasalinti, Me.ToolStripMenuItem23, Me.mnuAktas_variantai})
        Me.mnuAktas.Name = "mnuAktas"
        resources.ApplyResources(Me.mnuAktas, "mnuAktas")
        '
        'mnuAktas_Atidaryti
        '
        Me.mnuAktas_Atidaryti.BackColor = System.Drawing.Color.Honeydew
        resources.ApplyResources(Me.mnuAktas_Atidaryti, "mnuAktas_Atidaryti")
        Me.mnuAktas_Atidaryti.ForeColor = System.Drawing.Color.Green
        Me.mnuAktas_Atidaryti.Name = "mnuAktas_Atidaryti"
        '
        'ToolStripMenuItem22
        '
        Me.ToolStripMenuItem22.Name = "ToolStripMenuItem22"
        resources.ApplyResources(Me.ToolStripMenuItem22, "ToolStripMenuItem22")
        '
        'mnuAktas_Naujas
        '
        resources.ApplyResources(Me.mnuAktas_Naujas, "mnuAktas_Naujas")
        Me.mnuAktas_Naujas.Name = "mnuAktas_Naujas"
        '
        'mnuAktas_Redaguoti
        '
        Me.mnuAktas_Redaguoti.Name = "mnuAktas_Redaguoti"
        resources.ApplyResources(Me.mnuAktas_Redaguoti, "mnuAktas_Redaguoti")
        '
        'mnuAktas_Pasalinti
        '
        resources.ApplyResources(Me.mnuAktas_Pasalinti, "mnuAktas_Pasalinti")
        Me.mnuAktas_Pasalinti.Name = "mnuAktas_Pasalinti"
        '
        'ToolStripMenuItem23
        '
        Me.ToolStripMenuItem23.Name = "ToolStripMenuItem23"
        resources.ApplyResources(Me.ToolStripMenuItem23, "ToolStripMenuItem23")
        '
        'mnuAktas_variantai
        '
        resources.ApplyResources(Me.mnuAktas_variantai, "mnuAktas_variantai")
        Me.mnuAktas_variantai.Name = "mnuAktas_variantai"
        '
        'mnuSuvestine
        '
        Me.mnuSuvestine.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSuvestine_Atidaryti, Me.ToolStripMenuItem24, Me.mnuSuvestine_Redaguoti, Me.mnuSuvestine_Pasalinti, Me.ToolStripMenuItem25, Me.mnuSuvestine_variantai})
        Me.mnuSuvestine.Name = "mnuSuvestine"
        resources.ApplyResources(Me.mnuSuvestine, "mnuSuvestine")
        '
        'mnuSuvestine_Atidaryti
        '
        Me.mnuSuvestine_Atidaryti.BackColor = System.Drawing.Color.Honeydew
        resources.ApplyResources(Me.mnuSuvestine_Atidaryti, "mnuSuvestine_Atidaryti")
        Me.mnuSuvestine_Atidaryti.ForeColor = System.Drawing.Color.Green
        Me.mnuSuvestine_Atidaryti.Name = "mnuSuvestine_Atidaryti"
        '
        'ToolStripMenuItem24
        '
        Me.ToolStripMenuItem24.Name = "ToolStripMenuItem24"
        resources.ApplyResources(Me.ToolStripMenuItem24, "ToolStripMenuItem24")
        '
        'mnuSuvestine_Redaguoti
        '
        Me.mnuSuvestine_Redaguoti.Name = "mnuSuvestine_Redaguoti"
        resources.ApplyResources(Me.mnuSuvestine_Redaguoti, "mnuSuvestine_Redaguoti")
        '
        'mnuSuvestine_Pasalinti
        '
        resources.ApplyResources(Me.mnuSuvestine_Pasalinti, "mnuSuvestine_Pasalinti")
        Me.mnuSuvestine_Pasalinti.Name = "mnuSuvestine_Pasalinti"
        '
        'ToolStripMenuItem25
        '
        Me.ToolStripMenuItem25.Name = "ToolStripMenuItem25"
        resources.ApplyResources(Me.ToolStripMenuItem25, "ToolStripMenuItem25")
        '
        'mnuSuvestine_variantai
        '
        resources.ApplyResources(Me.mnuSuvestine_variantai, "mnuSuvestine_variantai")
        Me.mnuSuvestine_variantai.Name = "mnuSuvestine_variantai"
        '
        'mnuObjektine
        '
        Me.mnuObjektine.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuObjektine_Atidaryti, Me.mnuObjektine_Redaguoti, Me.ToolStripSeparator5, Me.mnuObjektine_Pasalinti, Me.ToolStripSeparator6, Me.mnuObjektine_variantai})
        Me.mnuObjektine.Name = "mnuObjektine"
        resources.ApplyResources(Me.mnuObjektine, "mnuObjektine")
        '
        'mnuObjektine_Atidaryti
        '
        Me.mnuObjektine_Atidaryti.BackColor = System.Drawing.Color.Honeydew
        resources.ApplyResources(Me.mnuObjektine_Atidaryti, "mnuObjektine_Atidaryti")
        Me.mnuObjektine_Atidaryti.ForeColor = System.Drawing.Color.Green
        Me.mnuObjektine_Atidaryti.Name = "mnuObjektine_Atidaryti"
        '
        'mnuObjektine_Redaguoti
        '
        Me.mnuObjektine_Redaguoti.Name = "mnuObjektine_Redaguoti"
        resources.ApplyResources(Me.mnuObjektine_Redaguoti, "mnuObjektine_Redaguoti")
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'mnuObjektine_Pasalinti
        '
        resources.ApplyResources(Me.mnuObjektine_Pasalinti, "mnuObjektine_Pasalinti")
        Me.mnuObjektine_Pasalinti.Name = "mnuObjektine_Pasalinti"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'mnuObjektine_variantai
        '
        resources.ApplyResources(Me.mnuObjektine_variantai, "mnuObjektine_variantai")
        Me.mnuObjektine_variantai.Name = "mnuObjektine_variantai"
        '
        'mnuKiti
        '
        Me.mnuKiti.Name = "mnuKiti"
        resources.ApplyResources(Me.mnuKiti, "mnuKiti")
        '
        'DefaultLookAndFeel1
        '
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = "Office 2010 Silver"
        '
        'ButtonEdit1
        '
        resources.ApplyResources(Me.ButtonEdit1, "ButtonEdit1")
        Me.ButtonEdit1.Name = "ButtonEdit1"
        Me.ButtonEdit1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.ButtonEdit1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("ButtonEdit1.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("ButtonEdit1.Properties.Buttons1"), CType(resources.GetObject("ButtonEdit1.Properties.Buttons2"), Integer), CType(resources.GetObject("ButtonEdit1.Properties.Buttons3"), Boolean), CType(resources.GetObject("ButtonEdit1.Properties.Buttons4"), Boolean), CType(resources.GetObject("ButtonEdit1.Properties.Buttons5"), Boolean), CType(resources.GetObject("ButtonEdit1.Properties.Buttons6"), DevExpress.XtraEditors.ImageLocation), CType(resources.GetObject("ButtonEdit1.Properties.Buttons7"), System.Drawing.Image), New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, resources.GetString("ButtonEdit1.Properties.Buttons8"), resources.GetObject("ButtonEdit1.Properties.Buttons9"), CType(resources.GetObject("ButtonEdit1.Properties.Buttons10"), DevExpress.Utils.SuperToolTip), CType(resources.GetObject("ButtonEdit1.Properties.Buttons11"), Boolean))})
        Me.ButtonEdit1.Properties.LookAndFeel.SkinName = "Seven"
        ToolTipTitleItem1.Appearance.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        ToolTipTitleItem1.Appearance.Options.UseImage = True
        resources.ApplyResources(ToolTipTitleItem1, "ToolTipTitleItem1")
        ToolTipItem1.LeftIndent = 6
        resources.ApplyResources(ToolTipItem1, "ToolTipItem1")
        ToolTipTitleItem2.LeftIndent = 6
        resources.ApplyResources(ToolTipTitleItem2, "ToolTipTitleItem2")
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        SuperToolTip1.Items.Add(ToolTipItem1)
        SuperToolTip1.Items.Add(ToolTipSeparatorItem1)
        SuperToolTip1.Items.Add(ToolTipTitleItem2)
        Me.ButtonEdit1.SuperTip = SuperToolTip1
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'copypaste
        '
        Me.copypaste.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.generalCopy, Me.generalCut, Me.generalPaste})
        Me.copypaste.Name = "copypaste"
        resources.ApplyResources(Me.copypaste, "copypaste")
        '
        'generalCopy
        '
        Me.generalCopy.Name = "generalCopy"
        resources.ApplyResources(Me.generalCopy, "generalCopy")
        '
        'generalCut
        '
        Me.generalCut.Name = "generalCut"
        resources.ApplyResources(Me.generalCut, "generalCut")
        '
        'generalPaste
        '
        Me.generalPaste.Name = "generalPaste"
        resources.ApplyResources(Me.generalPaste, "generalPaste")
        '
        'mnuVariant
        '
        Me.mnuVariant.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVariantai_new, Me.mnuVariantai_delete})
        Me.mnuVariant.Name = "mnuVariant"
        resources.ApplyResources(Me.mnuVariant, "mnuVariant")
        '
        'mnuVariantai_new
        '
        Me.mnuVariantai_new.Name = "mnuVariantai_new"
        resources.ApplyResources(Me.mnuVariantai_new, "mnuVariantai_new")
        '
        'mnuVariantai_delete
        '
        Me.mnuVariantai_delete.Name = "mnuVariantai_delete"
        resources.ApplyResources(Me.mnuVariantai_delete, "mnuVariantai_delete")
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.Controls.Add(Me.ProgressBarControl1)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.PictureBox3)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'ProgressBarControl1
        '
        resources.ApplyResources(Me.ProgressBarControl1, "ProgressBarControl1")
        Me.ProgressBarControl1.Name = "ProgressBarControl1"
        Me.ProgressBarControl1.Properties.Appearance.Font = CType(resources.GetObject("ProgressBarControl1.Properties.Appearance.Font"), System.Drawing.Font)
        Me.ProgressBarControl1.Properties.EndColor = System.Drawing.Color.LightYellow
        Me.ProgressBarControl1.Properties.LookAndFeel.SkinName = "Office 2010 Blue"
        Me.ProgressBarControl1.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.ProgressBarControl1.Properties.PercentView = False
        Me.ProgressBarControl1.Properties.ProgressViewStyle = DevExpress.XtraEditors.Controls.ProgressViewStyle.Broken
        Me.ProgressBarControl1.Properties.ShowTitle = True
        '
        'Label13
        '
        Me.Label13.ForeColor = System.Drawing.SystemColors.GrayText
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label14
        '
        Me.Label14.ForeColor = System.Drawing.SystemColors.GrayText
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.ForeColor = System.Drawing.SystemColors.GrayText
        Me.Label11.Name = "Label11"
        '
        'Label12
        '
        Me.Label12.ForeColor = System.Drawing.SystemColors.GrayText
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.ForeColor = System.Drawing.SystemColors.GrayText
        Me.Label9.Name = "Label9"
        '
        'Label10
        '
        Me.Label10.ForeColor = System.Drawing.SystemColors.GrayText
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.SystemColors.GrayText
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        Me.Label8.ForeColor = System.Drawing.SystemColors.GrayText
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.SystemColors.GrayText
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.SystemColors.GrayText
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.SystemColors.GrayText
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.Tag = "0"
        '
        'mnuAktas_iPVS
        '
        resources.ApplyResources(Me.mnuAktas_iPVS, "mnuAktas_iPVS")
        Me.mnuAktas_iPVS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.mnuAktas_iPVS.Name = "mnuAktas_iPVS"
        '
        'frmMain
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ButtonEdit1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmMain"
        Me.TransparencyKey = System.Drawing.Color.DarkGray
        Me.TabControl1.ResumeLayout(False)
        Me.mnuSarasas.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.TreeList_Main, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuKompleksas.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.TreeList_Trash, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuObjektas.ResumeLayout(False)
        Me.mnuSamata.ResumeLayout(False)
        Me.mnuAktas.ResumeLayout(False)
        Me.mnuSuvestine.ResumeLayout(False)
        Me.mnuObjektine.ResumeLayout(False)
        CType(Me.ButtonEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.copypaste.ResumeLayout(False)
        Me.mnuVariant.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.ProgressBarControl1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
