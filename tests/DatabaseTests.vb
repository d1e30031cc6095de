Imports System.Data.SQLite
Imports System.Globalization
Imports System.Threading

' The sample price databases in DATABASES/: the encrypted NB.db3p opens with the password the programs
' derive from its name and length (DatabaseManager's GetPassForDB) and holds what NB.db3 holds.
Public Class DatabaseTests

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("lt-LT")
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("lt-LT")
    End Sub

    <Fact>
    Public Sub NB_db3p_OpensWithTheDerivedPassword()
        Dim plain As String = DatabaseManagerTests.SampleCopy("NB.db3")
        Dim crypt As String = DatabaseManagerTests.SampleCopy("NB.db3p")
        Dim pwd As String
        Using f As New DatabaseManager.frmMain
            pwd = f.GetPassForDB(crypt)
        End Using
        Assert.NotEqual("", pwd)
        Assert.Equal(Rows(plain, ""), Rows(crypt, pwd))
        Assert.ThrowsAny(Of SQLiteException)(Function() Rows(crypt, ""))
    End Sub

    Private Shared Function Rows(ByVal db As String, ByVal pwd As String) As String
        Using c As New SQLiteConnection("Data Source=" & db & ";Password=" & pwd & ";Read Only=True")
            c.Open()
            Using cmd As New SQLiteCommand("SELECT group_concat(IkainioKodas || ResursoKodas || Norma, ';') FROM Rysiai", c)
                Return CStr(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

End Class
