<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUsers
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUsers))
        Me.Users = New System.Windows.Forms.ListView()
        Me.Paveikslelis = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Vardas = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Tipas = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Slaptazodis = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.bSave = New DevExpress.XtraEditors.SimpleButton()
        Me.DefaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.bAdd = New DevExpress.XtraEditors.SimpleButton()
        Me.bDelete = New DevExpress.XtraEditors.SimpleButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Users
        '
        Me.Users.Activation = System.Windows.Forms.ItemActivation.OneClick
        resources.ApplyResources(Me.Users, "Users")
        Me.Users.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Users.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Paveikslelis, Me.Vardas, Me.Tipas, Me.Slaptazodis})
        Me.Users.FullRowSelect = True
        Me.Users.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.Users.LabelEdit = True
        Me.Users.LargeImageList = Me.ImageList2
        Me.Users.MultiSelect = False
        Me.Users.Name = "Users"
        Me.Users.SmallImageList = Me.ImageList2
        Me.Users.UseCompatibleStateImageBehavior = False
        Me.Users.View = System.Windows.Forms.View.Details
        '
        'Paveikslelis
        '
        resources.ApplyResources(Me.Paveikslelis, "Paveikslelis")
        '
        'Vardas
        '
        resources.ApplyResources(Me.Vardas, "Vardas")
        '
        'Tipas
        '
        resources.ApplyResources(Me.Tipas, "Tipas")
        '
        'Slaptazodis
        '
        resources.ApplyResources(Me.Slaptazodis, "Slaptazodis")
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "user-1-icon.png")
        Me.ImageList2.Images.SetKeyName(1, "user-2-icon.png")
        Me.ImageList2.Images.SetKeyName(2, "user-3-icon.png")
        Me.ImageList2.Images.SetKeyName(3, "user-4-icon.png")
        Me.ImageList2.Images.SetKeyName(4, "user-5-icon.png")
        Me.ImageList2.Images.SetKeyName(5, "user-6-icon.png")
        Me.ImageList2.Images.SetKeyName(6, "user-7-icon.png")
        Me.ImageList2.Images.SetKeyName(7, "user-8-icon.png")
        Me.ImageList2.Images.SetKeyName(8, "user-anonymous-icon.png")
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "user-1-icon.png")
        Me.ImageList1.Images.SetKeyName(1, "user-2-icon.png")
        Me.ImageList1.Images.SetKeyName(2, "user-3-icon.png")
        Me.ImageList1.Images.SetKeyName(3, "user-4-icon.png")
        Me.ImageList1.Images.SetKeyName(4, "user-5-icon.png")
        Me.ImageList1.Images.SetKeyName(5, "user-6-icon.png")
        Me.ImageList1.Images.SetKeyName(6, "user-7-icon.png")
        Me.ImageList1.Images.SetKeyName(7, "user-8-icon.png")
        Me.ImageList1.Images.SetKeyName(8, "user-anonymous-icon.png")
        '
        'bSave
        '
        resources.ApplyResources(Me.bSave, "bSave")
        Me.bSave.Appearance.Font = CType(resources.GetObject("bSave.Appearance.Font"), System.Drawing.Font)
        Me.bSave.Appearance.Options.UseFont = True
        Me.bSave.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bSave.Name = "bSave"
        '
        'DefaultLookAndFeel1
        '
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = "Seven Classic"
        '
        'bAdd
        '
        resources.ApplyResources(Me.bAdd, "bAdd")
        Me.bAdd.Appearance.BackColor = CType(resources.GetObject("bAdd.Appearance.BackColor"), System.Drawing.Color)
        Me.bAdd.Appearance.BackColor2 = CType(resources.GetObject("bAdd.Appearance.BackColor2"), System.Drawing.Color)
        Me.bAdd.Appearance.GradientMode = CType(resources.GetObject("bAdd.Appearance.GradientMode"), System.Drawing.Drawing2D.LinearGradientMode)
        Me.bAdd.Appearance.Options.UseBackColor = True
        Me.bAdd.Image = CType(resources.GetObject("bAdd.Image"), System.Drawing.Image)
        Me.bAdd.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.bAdd.Name = "bAdd"
        '
        'bDelete
        '
        resources.ApplyResources(Me.bDelete, "bDelete")
        Me.bDelete.Appearance.GradientMode = CType(resources.GetObject("bDelete.Appearance.GradientMode"), System.Drawing.Drawing2D.LinearGradientMode)
        Me.bDelete.Image = CType(resources.GetObject("bDelete.Image"), System.Drawing.Image)
        Me.bDelete.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.bDelete.Name = "bDelete"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'frmUsers
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Users)
        Me.Controls.Add(Me.bDelete)
        Me.Controls.Add(Me.bAdd)
        Me.Controls.Add(Me.bSave)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmUsers"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Users As System.Windows.Forms.ListView
    Friend WithEvents bSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents DefaultLookAndFeel1 As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents bAdd As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents bDelete As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Paveikslelis As System.Windows.Forms.ColumnHeader
    Friend WithEvents Vardas As System.Windows.Forms.ColumnHeader
    Friend WithEvents Slaptazodis As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Tipas As System.Windows.Forms.ColumnHeader
End Class
