<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditUser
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
        Me.ImageSlider1 = New DevExpress.XtraEditors.Controls.ImageSlider()
        Me.lOriginalName = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbVardas = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbSlaptazodis = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbTipas = New System.Windows.Forms.ComboBox()
        Me.bOK = New System.Windows.Forms.Button()
        Me.bAtsaukti = New System.Windows.Forms.Button()
        CType(Me.ImageSlider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageSlider1
        '
        Me.ImageSlider1.AllowLooping = True
        Me.ImageSlider1.Location = New System.Drawing.Point(12, 12)
        Me.ImageSlider1.Name = "ImageSlider1"
        Me.ImageSlider1.Size = New System.Drawing.Size(120, 100)
        Me.ImageSlider1.TabIndex = 0
        '
        'lOriginalName
        '
        Me.lOriginalName.Location = New System.Drawing.Point(12, 118)
        Me.lOriginalName.Name = "lOriginalName"
        Me.lOriginalName.Size = New System.Drawing.Size(120, 16)
        Me.lOriginalName.TabIndex = 1
        Me.lOriginalName.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(144, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 20)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Vardas:"
        '
        'tbVardas
        '
        Me.tbVardas.Location = New System.Drawing.Point(240, 12)
        Me.tbVardas.Name = "tbVardas"
        Me.tbVardas.Size = New System.Drawing.Size(150, 20)
        Me.tbVardas.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(144, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 20)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Slaptažodis:"
        '
        'tbSlaptazodis
        '
        Me.tbSlaptazodis.Location = New System.Drawing.Point(240, 44)
        Me.tbSlaptazodis.Name = "tbSlaptazodis"
        Me.tbSlaptazodis.Size = New System.Drawing.Size(150, 20)
        Me.tbSlaptazodis.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(144, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 20)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Tipas:"
        '
        'cbTipas
        '
        Me.cbTipas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTipas.Items.AddRange(New Object() {"F", "A", "P"})
        Me.cbTipas.Location = New System.Drawing.Point(240, 76)
        Me.cbTipas.Name = "cbTipas"
        Me.cbTipas.Size = New System.Drawing.Size(60, 21)
        Me.cbTipas.TabIndex = 7
        '
        'bOK
        '
        Me.bOK.Location = New System.Drawing.Point(220, 124)
        Me.bOK.Name = "bOK"
        Me.bOK.Size = New System.Drawing.Size(80, 26)
        Me.bOK.TabIndex = 8
        Me.bOK.Text = "Gerai"
        Me.bOK.UseVisualStyleBackColor = True
        '
        'bAtsaukti
        '
        Me.bAtsaukti.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bAtsaukti.Location = New System.Drawing.Point(310, 124)
        Me.bAtsaukti.Name = "bAtsaukti"
        Me.bAtsaukti.Size = New System.Drawing.Size(80, 26)
        Me.bAtsaukti.TabIndex = 9
        Me.bAtsaukti.Text = "Atšaukti"
        Me.bAtsaukti.UseVisualStyleBackColor = True
        '
        'EditUser
        '
        Me.AcceptButton = Me.bOK
        Me.CancelButton = Me.bAtsaukti
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(402, 162)
        Me.Controls.Add(Me.ImageSlider1)
        Me.Controls.Add(Me.lOriginalName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbVardas)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tbSlaptazodis)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cbTipas)
        Me.Controls.Add(Me.bOK)
        Me.Controls.Add(Me.bAtsaukti)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditUser"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.ImageSlider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ImageSlider1 As DevExpress.XtraEditors.Controls.ImageSlider
    Friend WithEvents lOriginalName As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbVardas As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbSlaptazodis As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cbTipas As System.Windows.Forms.ComboBox
    Friend WithEvents bOK As System.Windows.Forms.Button
    Friend WithEvents bAtsaukti As System.Windows.Forms.Button
End Class
