Imports System.Data.SQLite
Imports System.Globalization
Imports System.Threading

' ImportDBs (007): its jobs run through the program's own code. The import itself reads an Access .mdb,
' which no tool on this machine can write: its test answers for mdbtools with scripts giving their output.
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
    Public Sub Job1_Import_ReadsEveryColumnOfTheSchema()
        Dim dir As String = Path.GetDirectoryName(DatabaseManagerTests.SampleCopy("NB.db3"))
        ' mdbtools' output for a file holding only a table Rysiai with Access types written "Text (n) NOT NULL" and
        ' "Numeric (p, s)"; mdb-schema and mdb-export fail on any other table, as mdbtools does.
        File.WriteAllText(Path.Combine(dir, "mdb-ver"), "#!/bin/sh" & vbLf)
        File.WriteAllText(Path.Combine(dir, "mdb-tables"), "#!/bin/sh" & vbLf & "printf 'Rysiai\n'" & vbLf)
        File.WriteAllText(Path.Combine(dir, "mdb-schema"), "#!/bin/sh" & vbLf & "[ ""$2"" = Rysiai ] && printf 'CREATE TABLE [Rysiai]\n (\n\t[IkainioKodas]\t\t\tText (20) NOT NULL, \n\t[ResursoKodas]\t\t\tText (20), \n\t[Norma]\t\t\tNumeric (18, 0)\n);\n' && exit 0; exit 1" & vbLf)
        File.WriteAllText(Path.Combine(dir, "mdb-export"), "#!/bin/sh" & vbLf & "eval t=\${$#}; [ ""$t"" = Rysiai ] && printf 'IkainioKodas\037ResursoKodas\037Norma\036N1-1\037R1\0373\036' && exit 0; exit 1" & vbLf)
        For Each tool As String In Directory.GetFiles(dir, "mdb-*")
            Process.Start("chmod", "+x " & tool).WaitForExit()
        Next
        File.WriteAllText(Path.Combine(dir, "NB.mdb"), "")
        Dim pathVar As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", dir & ":" & pathVar)
        Using f As New ImportDBs.frmMain
            f.Show()
            f.ButtonEdit1.Text = Path.Combine(dir, "NB.mdb")
            f.ButtonEdit2.Text = Path.Combine(dir, "NB2.db3")
            f.SimpleButton1.PerformClick()
        End Using
        Environment.SetEnvironmentVariable("PATH", pathVar)
        Assert.Equal("N1-1|R1|3.0", DatabaseManagerTests.Scalar(Path.Combine(dir, "NB2.db3"), "", "SELECT IkainioKodas || '|' || ResursoKodas || '|' || Norma FROM Rysiai"))
    End Sub

    <Fact>
    Public Sub Job1_Import_FromAFileThatDoesNotOpenIsNotReportedAsImported()
        Dim dir As String = Path.GetDirectoryName(DatabaseManagerTests.SampleCopy("NB.db3"))
        Using f As New ImportDBs.frmMain
            f.Show()
            f.ButtonEdit1.Text = Path.Combine(dir, "nera.mdb")
            f.ButtonEdit2.Text = Path.Combine(dir, "NB2.db3")
            Assert.Single(Atsakant(Sub() f.SimpleButton1.PerformClick()))
            Assert.NotEqual("Bazė importuota", f.Label4.Text)
            Assert.Equal("", f.TextEdit2.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Job3_ImportResources_AsksForAFileAndShowsItsPath()
        Dim xls As String = Path.Combine(Path.GetDirectoryName(DatabaseManagerTests.SampleCopy("NB.db3")), "kainos.xls")
        File.WriteAllText(xls, "")
        Using f As New ImportDBs.frmMain
            f.Show()
            Assert.Equal({xls}, Atsakant(Sub() f.SimpleButton2.PerformClick(), failas:=xls))
        End Using
    End Sub

End Class
