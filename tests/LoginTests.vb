Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms

' 010_Login. The licence check stays in force (no licence file exists here): the first test shows it
' failing; the others call the parts behind it directly, on the default form instances as Login joins them.
Public Class LoginTests

    ''' <summary>
    ''' Sets Lithuanian culture in the constructor, which runs before each test, so messages and
    ''' number formats match the Lithuanian strings asserted below.
    ''' </summary>
    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("lt-LT")
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("lt-LT")
    End Sub

    ''' <summary>
    ''' Looks up a non-public instance method, such as a form's event handler, so a test can call it
    ''' directly; it returns Nothing for an unknown name, and the following Invoke then throws.
    ''' </summary>
    Private Shared Function Handler(target As Object, name As String) As MethodInfo
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    Private Shared ReadOnly Property UsersDir As String
        Get
            ' The folder beside the application folder; for example, a startup path of /a/bin
            ' gives /a/Users.
            Return Path.Combine(Directory.GetParent(Application.StartupPath).FullName, "Users")
        End Get
    End Property

    <Fact>
    Public Sub Unlicensed_CheckFails_WithMessageForInfo()
        ' Precondition: the test shows the failing path only while no licence file sits in the
        ' current directory.
        Assert.False(File.Exists(Path.Combine(Directory.GetCurrentDirectory(), "lorvalio.lic")))
        ' Cleared first, so the Contains check sees only what LicencePresent writes.
        Login.My.MyProject.Forms.frmLogin.InfoMessage = ""
        Assert.False(Login.security.LicencePresent())
        Assert.Contains("> Licencijos aplanke " & Directory.GetCurrentDirectory() & " nerasta.", Login.My.MyProject.Forms.frmLogin.InfoMessage)
    End Sub

    <Fact>
    Public Sub LicenceData_WrittenToDesktop_WithMachineFacts()
        Dim failas = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "licence.dat")
        ' Removed first, so the text read afterwards can only come from GenerateLicenceData.
        File.Delete(failas)
        ' The board id comes through COM WMI, which Mono lacks: Login says so in a message box.
        Dim boxes = Atsakant(Sub() Login.My.MyProject.Forms.info.GenerateLicenceData())
        Assert.Contains(boxes, Function(b) b.Contains("Klaida gaunant Motininės plokštės ID"))
        Dim turinys = File.ReadAllText(failas)
        File.Delete(failas)
        Assert.StartsWith(">>CPU:", turinys)
        Assert.Contains(">>IP:", turinys)
        Assert.Contains(">>NETID:", turinys)
    End Sub

    <Fact>
    Public Sub Users_LoadedFromPropertiesDat()
        ' Records whether Users already existed, so cleanup removes only the test user's folder,
        ' or the whole Users folder if this test created it.
        Dim buvo = Directory.Exists(UsersDir)
        Dim aplankas = Path.Combine(UsersDir, "Testas_Login_1")
        Directory.CreateDirectory(aplankas)
        ' Three lines, read back as picture index, type and password, in that order.
        File.WriteAllLines(Path.Combine(aplankas, "properties.dat"), {"3", "P", "slaptas"})
        Try
            Login.Vartotojai.LoadUsersNEW()
            Dim usr = Login.Vartotojai.QUASATORUsers.Single(Function(u) u.Vardas = "Testas_Login_1")
            Assert.Equal(3, usr.PictureIndex)
            Assert.Equal("P", usr.Tipas)
            Assert.Equal("slaptas", usr.Slaptazodis)
        Finally
            Directory.Delete(If(buvo, aplankas, UsersDir), True)
        End Try
    End Sub

    <Fact>
    Public Sub Pass_WrongPassword_Refused()
        Dim item As New ListViewItem("Jonas") With {.Tag = "teisingas"}
        Dim sarasas = Login.My.MyProject.Forms.frmLogin.UsersList
        Dim langas = sarasas.Handle ' Mono keeps a selection only in a list with a window
        sarasas.Items.Add(item)
        item.Selected = True
        Dim forma = Login.My.MyProject.Forms.pass
        ' Runs the visibility handler before the password is typed, as showing the form would.
        Handler(forma, "pass_VisibleChanged").Invoke(forma, {forma, EventArgs.Empty})
        forma.tbSlaptazodis.Text = "neteisingas"
        Handler(forma, "bOK_Click").Invoke(forma, {forma, EventArgs.Empty})
        Assert.Equal("Neteisingas slaptažodis.", forma.lKlaida.Text)
        ' A wrong password keeps the login form open.
        Assert.False(Login.My.MyProject.Forms.frmLogin.IsDisposed)
    End Sub

    <Fact>
    Public Sub NaujasVartotojas_ListsRodoTusciaSarasa()
        ' With no existing users, the new user lands in the first row of the users list, which the
        ' Items(0) check reads.
        Login.Vartotojai.SESUsers = {}
        Dim redaktorius = Login.My.MyProject.Forms.EditUser
        ' An empty original name makes the editor handle a brand-new user.
        redaktorius.lOriginalName.Text = ""
        Handler(redaktorius, "EditUser_VisibleChanged").Invoke(redaktorius, {redaktorius, EventArgs.Empty})
        redaktorius.tbVardas.Text = "Testas_Login_3"
        redaktorius.tbSlaptazodis.Text = "s2"
        ' Index 1 is stored as type "A", as the properties.dat check shows.
        redaktorius.cbTipas.SelectedIndex = 1
        Handler(redaktorius, "bOK_Click").Invoke(redaktorius, {redaktorius, EventArgs.Empty})
        Assert.Equal("Testas_Login_3", Login.My.MyProject.Forms.frmUsers.Users.Items(0).SubItems(1).Text)
        Dim aplankas = Path.Combine(UsersDir, "Testas_Login_3")
        Dim docs = Path.Combine(Directory.GetParent(UsersDir).FullName, "DOCS", "Testas_Login_3")
        Try
            ' Saving writes the user's folder, with picture index "0", and may create a DOCS
            ' folder for the user, so both are removed in Finally.
            Handler(Login.My.MyProject.Forms.frmUsers, "bSave_Click").Invoke(Login.My.MyProject.Forms.frmUsers, {Login.My.MyProject.Forms.frmUsers, EventArgs.Empty})
            Assert.Equal({"0", "A", "s2"}, File.ReadAllLines(Path.Combine(aplankas, "properties.dat")))
            Dim f = Lists.My.MyProject.Forms.frmMain
            f.UserName = "Testas_Login_3"
            ' A new user's lists load into an enabled, empty tree, and loading creates
            ' uzsakovai.dat.
            Handler(f, "LoadUserLists").Invoke(f, Nothing)
            Assert.True(f.TreeList_Main.Enabled)
            Assert.Equal(0, f.TreeList_Main.Nodes.Count)
            Assert.True(File.Exists(Path.Combine(aplankas, "uzsakovai.dat")))
        Finally
            ' Each folder is deleted only if it exists, so cleanup still runs without error when
            ' an earlier step failed before creating it.
            If Directory.Exists(aplankas) Then Directory.Delete(aplankas, True)
            If Directory.Exists(docs) Then Directory.Delete(docs, True)
        End Try
    End Sub
End Class
