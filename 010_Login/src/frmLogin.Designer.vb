<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogin))
        Me.ImageList1 = New System.Windows.Forms.ImageList()
        Me.UsersList = New System.Windows.Forms.ListView()
        Me.ImageList2 = New System.Windows.Forms.ImageList()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.AutomaticUpdater1 = New wyDay.Controls.AutomaticUpdater()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.pbInfo = New System.Windows.Forms.PictureBox()
        Me.pbAddUser = New System.Windows.Forms.PictureBox()
        Me.pbSupport = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.ImageList3 = New System.Windows.Forms.ImageList()
        Me.Panel1.SuspendLayout()
        CType(Me.AutomaticUpdater1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbAddUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbSupport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'UsersList
        '
        resources.ApplyResources(Me.UsersList, "UsersList")
        Me.UsersList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.UsersList.Items.AddRange(New System.Windows.Forms.ListViewItem() {CType(resources.GetObject("UsersList.Items"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("UsersList.Items1"), System.Windows.Forms.ListViewItem)})
        Me.UsersList.LargeImageList = Me.ImageList1
        Me.UsersList.Name = "UsersList"
        Me.UsersList.SmallImageList = Me.ImageList2
        Me.UsersList.UseCompatibleStateImageBehavior = False
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "1291210581_user1.png")
        Me.ImageList2.Images.SetKeyName(1, "1291208758_receptionist.png")
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.AutomaticUpdater1)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.CheckBox1)
        Me.Panel1.Controls.Add(Me.pbInfo)
        Me.Panel1.Controls.Add(Me.pbAddUser)
        Me.Panel1.Controls.Add(Me.pbSupport)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.PictureBox3)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'AutomaticUpdater1
        '
        Me.AutomaticUpdater1.ContainerForm = Me
        Me.AutomaticUpdater1.DaysBetweenChecks = 0
        Me.AutomaticUpdater1.GUID = "b0291058-d68b-4bb2-9d4c-0732700549a3"
        resources.ApplyResources(Me.AutomaticUpdater1, "AutomaticUpdater1")
        Me.AutomaticUpdater1.Name = "AutomaticUpdater1"
        Me.AutomaticUpdater1.UpdateType = wyDay.Controls.UpdateType.DoNothing
        Me.AutomaticUpdater1.wyUpdateCommandline = Nothing
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.DarkGray
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ForeColor = System.Drawing.Color.DarkGray
        Me.Label6.Name = "Label6"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.DarkGray
        Me.Label4.Name = "Label4"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'pbInfo
        '
        resources.ApplyResources(Me.pbInfo, "pbInfo")
        Me.pbInfo.Name = "pbInfo"
        Me.pbInfo.TabStop = False
        '
        'pbAddUser
        '
        resources.ApplyResources(Me.pbAddUser, "pbAddUser")
        Me.pbAddUser.Name = "pbAddUser"
        Me.pbAddUser.TabStop = False
        '
        'pbSupport
        '
        resources.ApplyResources(Me.pbSupport, "pbSupport")
        Me.pbSupport.Name = "pbSupport"
        Me.pbSupport.TabStop = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.DarkGray
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.DarkGray
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.DarkGray
        Me.Label1.Name = "Label1"
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'ImageList3
        '
        Me.ImageList3.ImageStream = CType(resources.GetObject("ImageList3.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList3.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList3.Images.SetKeyName(0, "support_tint3.png")
        Me.ImageList3.Images.SetKeyName(1, "add_user_tint3.png")
        Me.ImageList3.Images.SetKeyName(2, "system_information_tint3.png")
        Me.ImageList3.Images.SetKeyName(3, "1291208758_receptionist.png")
        Me.ImageList3.Images.SetKeyName(4, "1280839001_user1_add.png")
        Me.ImageList3.Images.SetKeyName(5, "1331797107_note-information.png")
        '
        'frmLogin
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.UsersList)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmLogin"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.AutomaticUpdater1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbAddUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbSupport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UsersList As System.Windows.Forms.ListView
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents pbInfo As System.Windows.Forms.PictureBox
    Friend WithEvents pbAddUser As System.Windows.Forms.PictureBox
    Friend WithEvents pbSupport As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ImageList3 As System.Windows.Forms.ImageList
    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents AutomaticUpdater1 As wyDay.Controls.AutomaticUpdater
    Friend WithEvents Label7 As System.Windows.Forms.Label

End Class
