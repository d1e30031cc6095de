<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Koeficientai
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Koeficientai))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.tbK1 = New System.Windows.Forms.TextBox
        Me.tbK3 = New System.Windows.Forms.TextBox
        Me.tbK2 = New System.Windows.Forms.TextBox
        Me.tbK4 = New System.Windows.Forms.TextBox
        Me.tbK8 = New System.Windows.Forms.TextBox
        Me.tbK6 = New System.Windows.Forms.TextBox
        Me.tbK7 = New System.Windows.Forms.TextBox
        Me.tbK5 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.tbS11 = New System.Windows.Forms.TextBox
        Me.tbS9 = New System.Windows.Forms.TextBox
        Me.tbS10 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox
        Me.CheckEdit1 = New DevExpress.XtraEditors.CheckEdit
        CType(Me.CheckEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Name = "Label5"
        '
        'tbK1
        '
        Me.tbK1.ForeColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.tbK1, "tbK1")
        Me.tbK1.Name = "tbK1"
        '
        'tbK3
        '
        Me.tbK3.ForeColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.tbK3, "tbK3")
        Me.tbK3.Name = "tbK3"
        '
        'tbK2
        '
        Me.tbK2.ForeColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.tbK2, "tbK2")
        Me.tbK2.Name = "tbK2"
        '
        'tbK4
        '
        Me.tbK4.ForeColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.tbK4, "tbK4")
        Me.tbK4.Name = "tbK4"
        '
        'tbK8
        '
        Me.tbK8.ForeColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.tbK8, "tbK8")
        Me.tbK8.Name = "tbK8"
        '
        'tbK6
        '
        Me.tbK6.ForeColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.tbK6, "tbK6")
        Me.tbK6.Name = "tbK6"
        '
        'tbK7
        '
        Me.tbK7.ForeColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.tbK7, "tbK7")
        Me.tbK7.Name = "tbK7"
        '
        'tbK5
        '
        Me.tbK5.ForeColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.tbK5, "tbK5")
        Me.tbK5.Name = "tbK5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Name = "Label8"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Name = "Label9"
        '
        'tbS11
        '
        Me.tbS11.ForeColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.tbS11, "tbS11")
        Me.tbS11.Name = "tbS11"
        '
        'tbS9
        '
        Me.tbS9.ForeColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.tbS9, "tbS9")
        Me.tbS9.Name = "tbS9"
        '
        'tbS10
        '
        Me.tbS10.ForeColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.tbS10, "tbS10")
        Me.tbS10.Name = "tbS10"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label10.Name = "Label10"
        '
        'CheckedListBox1
        '
        resources.ApplyResources(Me.CheckedListBox1, "CheckedListBox1")
        Me.CheckedListBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CheckedListBox1.CheckOnClick = True
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Name = "CheckedListBox1"
        '
        'CheckEdit1
        '
        resources.ApplyResources(Me.CheckEdit1, "CheckEdit1")
        Me.CheckEdit1.Name = "CheckEdit1"
        Me.CheckEdit1.Properties.Caption = resources.GetString("CheckEdit1.Properties.Caption")
        '
        'Koeficientai
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.CheckEdit1)
        Me.Controls.Add(Me.CheckedListBox1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.tbS11)
        Me.Controls.Add(Me.tbS9)
        Me.Controls.Add(Me.tbS10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.tbK8)
        Me.Controls.Add(Me.tbK6)
        Me.Controls.Add(Me.tbK7)
        Me.Controls.Add(Me.tbK5)
        Me.Controls.Add(Me.tbK4)
        Me.Controls.Add(Me.tbK2)
        Me.Controls.Add(Me.tbK3)
        Me.Controls.Add(Me.tbK1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "Koeficientai"
        Me.ShowInTaskbar = False
        Me.TransparencyKey = System.Drawing.Color.Lime
        CType(Me.CheckEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tbK1 As System.Windows.Forms.TextBox
    Friend WithEvents tbK3 As System.Windows.Forms.TextBox
    Friend WithEvents tbK2 As System.Windows.Forms.TextBox
    Friend WithEvents tbK4 As System.Windows.Forms.TextBox
    Friend WithEvents tbK8 As System.Windows.Forms.TextBox
    Friend WithEvents tbK6 As System.Windows.Forms.TextBox
    Friend WithEvents tbK7 As System.Windows.Forms.TextBox
    Friend WithEvents tbK5 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents tbS11 As System.Windows.Forms.TextBox
    Friend WithEvents tbS9 As System.Windows.Forms.TextBox
    Friend WithEvents tbS10 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents CheckEdit1 As DevExpress.XtraEditors.CheckEdit

End Class
