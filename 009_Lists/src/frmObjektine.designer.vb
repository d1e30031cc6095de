<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmObjektine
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmObjektine))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBoxSablonas = New System.Windows.Forms.ComboBox()
        Me.ComboBoxSudarytojas = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBoxPastabos = New System.Windows.Forms.TextBox()
        Me.CheckIskartAtidaryt = New DevExpress.XtraEditors.CheckEdit()
        Me.Button4 = New System.Windows.Forms.Button()
        CType(Me.CheckIskartAtidaryt.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'ComboBoxSablonas
        '
        Me.ComboBoxSablonas.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxSablonas, "ComboBoxSablonas")
        Me.ComboBoxSablonas.Name = "ComboBoxSablonas"
        '
        'ComboBoxSudarytojas
        '
        Me.ComboBoxSudarytojas.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxSudarytojas, "ComboBoxSudarytojas")
        Me.ComboBoxSudarytojas.Name = "ComboBoxSudarytojas"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'TextBoxPastabos
        '
        resources.ApplyResources(Me.TextBoxPastabos, "TextBoxPastabos")
        Me.TextBoxPastabos.Name = "TextBoxPastabos"
        '
        'CheckIskartAtidaryt
        '
        resources.ApplyResources(Me.CheckIskartAtidaryt, "CheckIskartAtidaryt")
        Me.CheckIskartAtidaryt.Name = "CheckIskartAtidaryt"
        Me.CheckIskartAtidaryt.Properties.Caption = resources.GetString("CheckIskartAtidaryt.Properties.Caption")
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Name = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'frmObjektine
        '
        Me.AcceptButton = Me.Button1
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.Button2
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.CheckIskartAtidaryt)
        Me.Controls.Add(Me.TextBoxPastabos)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.ComboBoxSudarytojas)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ComboBoxSablonas)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmObjektine"
        Me.TransparencyKey = System.Drawing.Color.DarkGray
        CType(Me.CheckIskartAtidaryt.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxSablonas As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxSudarytojas As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBoxPastabos As System.Windows.Forms.TextBox
    Friend WithEvents CheckIskartAtidaryt As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents Button4 As System.Windows.Forms.Button
End Class
