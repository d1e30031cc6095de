<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pass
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lVartotojas = New System.Windows.Forms.Label()
        Me.tbSlaptazodis = New System.Windows.Forms.TextBox()
        Me.lKlaida = New System.Windows.Forms.Label()
        Me.bOK = New System.Windows.Forms.Button()
        Me.bAtsaukti = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lVartotojas
        '
        Me.lVartotojas.Location = New System.Drawing.Point(12, 12)
        Me.lVartotojas.Name = "lVartotojas"
        Me.lVartotojas.Size = New System.Drawing.Size(256, 20)
        Me.lVartotojas.TabIndex = 0
        '
        'tbSlaptazodis
        '
        Me.tbSlaptazodis.Location = New System.Drawing.Point(12, 36)
        Me.tbSlaptazodis.Name = "tbSlaptazodis"
        Me.tbSlaptazodis.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbSlaptazodis.Size = New System.Drawing.Size(256, 20)
        Me.tbSlaptazodis.TabIndex = 1
        '
        'lKlaida
        '
        Me.lKlaida.ForeColor = System.Drawing.Color.Red
        Me.lKlaida.Location = New System.Drawing.Point(12, 62)
        Me.lKlaida.Name = "lKlaida"
        Me.lKlaida.Size = New System.Drawing.Size(256, 20)
        Me.lKlaida.TabIndex = 2
        '
        'bOK
        '
        Me.bOK.Location = New System.Drawing.Point(98, 88)
        Me.bOK.Name = "bOK"
        Me.bOK.Size = New System.Drawing.Size(80, 26)
        Me.bOK.TabIndex = 3
        Me.bOK.Text = "Gerai"
        Me.bOK.UseVisualStyleBackColor = True
        '
        'bAtsaukti
        '
        Me.bAtsaukti.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bAtsaukti.Location = New System.Drawing.Point(188, 88)
        Me.bAtsaukti.Name = "bAtsaukti"
        Me.bAtsaukti.Size = New System.Drawing.Size(80, 26)
        Me.bAtsaukti.TabIndex = 4
        Me.bAtsaukti.Text = "Atšaukti"
        Me.bAtsaukti.UseVisualStyleBackColor = True
        '
        'pass
        '
        Me.AcceptButton = Me.bOK
        Me.CancelButton = Me.bAtsaukti
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(280, 126)
        Me.Controls.Add(Me.lVartotojas)
        Me.Controls.Add(Me.tbSlaptazodis)
        Me.Controls.Add(Me.lKlaida)
        Me.Controls.Add(Me.bOK)
        Me.Controls.Add(Me.bAtsaukti)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "pass"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Slaptažodis"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lVartotojas As System.Windows.Forms.Label
    Friend WithEvents tbSlaptazodis As System.Windows.Forms.TextBox
    Friend WithEvents lKlaida As System.Windows.Forms.Label
    Friend WithEvents bOK As System.Windows.Forms.Button
    Friend WithEvents bAtsaukti As System.Windows.Forms.Button
End Class
