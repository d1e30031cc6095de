<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class myInputMessageBox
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(myInputMessageBox))
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.CheckEdit1 = New DevExpress.XtraEditors.CheckEdit()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.SimpleButton2 = New DevExpress.XtraEditors.SimpleButton()
    Me.SimpleButton3 = New DevExpress.XtraEditors.SimpleButton()
    Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
    Me.ButtonEdit1 = New DevExpress.XtraEditors.ButtonEdit()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Panel1.SuspendLayout()
    CType(Me.CheckEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.ButtonEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'Panel1
    '
    Me.Panel1.BackColor = System.Drawing.Color.White
    Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"),System.Drawing.Image)
    Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
    Me.Panel1.Controls.Add(Me.CheckEdit1)
    Me.Panel1.Controls.Add(Me.Label2)
    Me.Panel1.Controls.Add(Me.SimpleButton2)
    Me.Panel1.Controls.Add(Me.SimpleButton3)
    Me.Panel1.Controls.Add(Me.SimpleButton1)
    Me.Panel1.Controls.Add(Me.ButtonEdit1)
    Me.Panel1.Controls.Add(Me.Label1)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Panel1.Location = New System.Drawing.Point(0, 0)
    Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(624, 171)
    Me.Panel1.TabIndex = 0
    '
    'CheckEdit1
    '
    Me.CheckEdit1.Location = New System.Drawing.Point(191, 57)
    Me.CheckEdit1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.CheckEdit1.Name = "CheckEdit1"
    Me.CheckEdit1.Properties.Caption = "CheckEdit1"
    Me.CheckEdit1.Size = New System.Drawing.Size(417, 21)
    Me.CheckEdit1.TabIndex = 8
    '
    'Label2
    '
    Me.Label2.BackColor = System.Drawing.Color.Transparent
    Me.Label2.ForeColor = System.Drawing.Color.DarkGray
    Me.Label2.Location = New System.Drawing.Point(189, 84)
    Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(419, 46)
    Me.Label2.TabIndex = 7
    Me.Label2.Text = "Pastaba" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "sdasdas" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ssdsd"
    '
    'SimpleButton2
    '
    Me.SimpleButton2.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.SimpleButton2.Location = New System.Drawing.Point(529, 135)
    Me.SimpleButton2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.SimpleButton2.Name = "SimpleButton2"
    Me.SimpleButton2.Size = New System.Drawing.Size(79, 28)
    Me.SimpleButton2.TabIndex = 6
    Me.SimpleButton2.Text = "Atsisakyti"
    '
    'SimpleButton3
    '
    Me.SimpleButton3.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.SimpleButton3.Location = New System.Drawing.Point(529, 135)
    Me.SimpleButton3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.SimpleButton3.Name = "SimpleButton3"
    Me.SimpleButton3.Size = New System.Drawing.Size(79, 28)
    Me.SimpleButton3.TabIndex = 9
    Me.SimpleButton3.Text = "Atšaukti"
    Me.SimpleButton3.Visible = False
    '
    'SimpleButton1
    '
    Me.SimpleButton1.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(186,Byte))
    Me.SimpleButton1.Appearance.Options.UseFont = true
    Me.SimpleButton1.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.SimpleButton1.Location = New System.Drawing.Point(365, 135)
    Me.SimpleButton1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.SimpleButton1.Name = "SimpleButton1"
    Me.SimpleButton1.Size = New System.Drawing.Size(156, 28)
    Me.SimpleButton1.TabIndex = 5
    Me.SimpleButton1.Text = "Tvarka"
    '
    'ButtonEdit1
    '
    Me.ButtonEdit1.Location = New System.Drawing.Point(193, 31)
    Me.ButtonEdit1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.ButtonEdit1.Name = "ButtonEdit1"
    Me.ButtonEdit1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
    Me.ButtonEdit1.Size = New System.Drawing.Size(415, 22)
    Me.ButtonEdit1.TabIndex = 4
    '
    'Label1
    '
    Me.Label1.AutoSize = true
    Me.Label1.BackColor = System.Drawing.Color.Transparent
    Me.Label1.Location = New System.Drawing.Point(189, 11)
    Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(57, 17)
    Me.Label1.TabIndex = 3
    Me.Label1.Text = "Prompt:"
    '
    'myInputMessageBox
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(120!, 120!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
    Me.BackColor = System.Drawing.Color.Black
    Me.ClientSize = New System.Drawing.Size(624, 171)
    Me.Controls.Add(Me.Panel1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
    Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
    Me.Name = "myInputMessageBox"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "myInputMessageBox"
    Me.TopMost = true
    Me.Panel1.ResumeLayout(false)
    Me.Panel1.PerformLayout()
    CType(Me.CheckEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.ButtonEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(false)

  End Sub
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents SimpleButton3 As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents ButtonEdit1 As DevExpress.XtraEditors.ButtonEdit
  Friend WithEvents CheckEdit1 As DevExpress.XtraEditors.CheckEdit
End Class
