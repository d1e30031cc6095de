<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HeaderFooter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HeaderFooter))
        Me.LeftPanel = New DevExpress.XtraEditors.TextEdit()
        Me.RightPanel = New DevExpress.XtraEditors.TextEdit()
        Me.CenterPanel = New DevExpress.XtraEditors.TextEdit()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        CType(Me.LeftPanel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightPanel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CenterPanel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LeftPanel
        '
        resources.ApplyResources(Me.LeftPanel, "LeftPanel")
        Me.LeftPanel.Name = "LeftPanel"
        Me.LeftPanel.Properties.Appearance.Options.UseTextOptions = True
        Me.LeftPanel.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.LeftPanel.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.LeftPanel.Properties.AutoHeight = CType(resources.GetObject("LeftPanel.Properties.AutoHeight"), Boolean)
        '
        'RightPanel
        '
        resources.ApplyResources(Me.RightPanel, "RightPanel")
        Me.RightPanel.Name = "RightPanel"
        Me.RightPanel.Properties.Appearance.Options.UseTextOptions = True
        Me.RightPanel.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.RightPanel.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.RightPanel.Properties.AutoHeight = CType(resources.GetObject("RightPanel.Properties.AutoHeight"), Boolean)
        '
        'CenterPanel
        '
        resources.ApplyResources(Me.CenterPanel, "CenterPanel")
        Me.CenterPanel.Name = "CenterPanel"
        Me.CenterPanel.Properties.Appearance.Options.UseTextOptions = True
        Me.CenterPanel.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CenterPanel.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.CenterPanel.Properties.AutoHeight = CType(resources.GetObject("CenterPanel.Properties.AutoHeight"), Boolean)
        '
        'SimpleButton1
        '
        Me.SimpleButton1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.SimpleButton1.Image = CType(resources.GetObject("SimpleButton1.Image"), System.Drawing.Image)
        Me.SimpleButton1.ImageIndex = 0
        Me.SimpleButton1.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        resources.ApplyResources(Me.SimpleButton1, "SimpleButton1")
        Me.SimpleButton1.Name = "SimpleButton1"
        '
        'ImageCollection1
        '
        resources.ApplyResources(Me.ImageCollection1, "ImageCollection1")
        Me.ImageCollection1.ImageStream = CType(resources.GetObject("ImageCollection1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollection1.Images.SetKeyName(0, "tvarka.png")
        Me.ImageCollection1.Images.SetKeyName(1, "tvarka_hover.png")
        '
        'HeaderFooter
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.SimpleButton1)
        Me.Controls.Add(Me.CenterPanel)
        Me.Controls.Add(Me.RightPanel)
        Me.Controls.Add(Me.LeftPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "HeaderFooter"
        CType(Me.LeftPanel.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightPanel.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CenterPanel.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LeftPanel As DevExpress.XtraEditors.TextEdit
    Friend WithEvents RightPanel As DevExpress.XtraEditors.TextEdit
    Friend WithEvents CenterPanel As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection
End Class
