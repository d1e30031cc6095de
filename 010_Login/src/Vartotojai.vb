' The users of the suite: one folder each under <root>\Users, with properties.dat as frmUsers.bSave
' writes it (line 1 picture index, line 2 type F/A/P, line 3 password).
Public Class QUASATORUser
    Public Vardas As String = ""
    Public PictureIndex As Integer
    Public Tipas As String = ""
    Public Slaptazodis As String = ""
End Class

Module Vartotojai
    ''' <summary>The user list; frmUsers edits it under this name, frmLogin reads it as QUASATORUsers.</summary>
    Public SESUsers() As QUASATORUser = {}

    Public Property QUASATORUsers() As QUASATORUser()
        Get
            Return SESUsers
        End Get
        Set(ByVal value As QUASATORUser())
            SESUsers = value
        End Set
    End Property

    Public Sub LoadUsersNEW()
        Dim fn As String = IO.Path.Combine(System.IO.Directory.GetParent(Application.StartupPath).FullName, "Users")
        Dim sarasas As New List(Of QUASATORUser)
        If IO.Directory.Exists(fn) Then
            For Each aplankas As String In IO.Directory.GetDirectories(fn)
                Dim failas As String = IO.Path.Combine(aplankas, "properties.dat")
                If IO.File.Exists(failas) Then
                    Dim eilutes() As String = IO.File.ReadAllLines(failas)
                    Dim usr As New QUASATORUser
                    usr.Vardas = IO.Path.GetFileName(aplankas)
                    If eilutes.Length > 0 Then usr.PictureIndex = Val(eilutes(0))
                    If eilutes.Length > 1 Then usr.Tipas = eilutes(1)
                    If eilutes.Length > 2 Then usr.Slaptazodis = eilutes(2)
                    sarasas.Add(usr)
                End If
            Next
        End If
        sarasas.Sort(Function(a, b) String.Compare(a.Vardas, b.Vardas, StringComparison.CurrentCulture))
        SESUsers = sarasas.ToArray()
    End Sub
End Module
