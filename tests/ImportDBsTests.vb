Imports System.Data.SQLite
Imports System.Globalization
Imports System.Threading

' ImportDBs (007): its jobs run through the program's own code. The import itself reads an Access .mdb,
' which no tool on this machine can write, so it has no test here.
Public Class ImportDBsTests

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("lt-LT")
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("lt-LT")
    End Sub

    <Fact>
    Public Sub Job2_Protect_EncryptsTheTargetSoItOpensAsDb3p()
        Dim db As String = DatabaseManagerTests.SampleCopy("NB.db3")
        Using f As New ImportDBs.frmMain
            f.Show()
            f.ButtonEdit2.Text = db
            ' The password as the import job shows it: the file name before its first dot and the length.
            f.TextEdit2.Text = New ImportDBs.Simple3DES("NB").EncryptData(CStr(New FileInfo(db).Length))
            f.Button1.PerformClick()
            Assert.False(f.Button1.Enabled)
            File.Move(db, db & "p")
            Using m As New DatabaseManager.frmMain
                Assert.Equal(f.TextEdit2.Text, m.GetPassForDB(db & "p"))
            End Using
            Assert.Equal(35L, DatabaseManagerTests.Scalar(db & "p", f.TextEdit2.Text, "SELECT count(*) FROM Rysiai"))
        End Using
    End Sub

    <Fact>
    Public Sub Job3_ImportResources_AsksForAFileAndShowsItsPath()
        Dim xls As String = Path.Combine(Path.GetDirectoryName(DatabaseManagerTests.SampleCopy("NB.db3")), "kainos.xls")
        File.WriteAllText(xls, "")
        Using f As New ImportDBs.frmMain
            f.Show()
            Assert.Equal({xls}, DatabaseManagerTests.Answered(Sub() f.SimpleButton2.PerformClick(), xls))
        End Using
    End Sub

End Class
