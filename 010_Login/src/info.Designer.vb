<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class info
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.bDemo = New System.Windows.Forms.Button()
        Me.bUzdaryti = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(456, 200)
        Me.Label1.TabIndex = 0
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(12, 12)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(456, 200)
        Me.ListBox1.TabIndex = 1
        Me.ListBox1.Visible = False
        '
        'bDemo
        '
        Me.bDemo.Location = New System.Drawing.Point(12, 224)
        Me.bDemo.Name = "bDemo"
        Me.bDemo.Size = New System.Drawing.Size(150, 28)
        Me.bDemo.TabIndex = 2
        Me.bDemo.Text = "Paleisti DEMO režimu"
        Me.bDemo.UseVisualStyleBackColor = True
        '
        'bUzdaryti
        '
        Me.bUzdaryti.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bUzdaryti.Location = New System.Drawing.Point(378, 224)
        Me.bUzdaryti.Name = "bUzdaryti"
        Me.bUzdaryti.Size = New System.Drawing.Size(90, 28)
        Me.bUzdaryti.TabIndex = 4
        Me.bUzdaryti.Text = "Uždaryti"
        Me.bUzdaryti.UseVisualStyleBackColor = True
        '
        'info
        '
        Me.AcceptButton = Me.bDemo
        Me.CancelButton = Me.bUzdaryti
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(480, 264)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.bDemo)
        Me.Controls.Add(Me.bUzdaryti)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "info"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Licencija"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents bDemo As System.Windows.Forms.Button
    Friend WithEvents bUzdaryti As System.Windows.Forms.Button
End Class
