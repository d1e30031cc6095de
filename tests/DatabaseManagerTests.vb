Imports System.Data.SQLite
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports DatabaseManager

' DatabaseManager (002): each job run through the program's own code on copies of the sample databases.
Public Class DatabaseManagerTests

    ''' <summary>
    ''' Each test gets a new instance, so every test runs under lt-LT. With that culture, 2.4 shows
    ''' as "2,4" and a typed "2,5" is read back as 2.5.
    ''' </summary>
    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("lt-LT")
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("lt-LT")
    End Sub

    ' A copy of a sample database of DATABASES/ in a folder of its own.
    Friend Shared Function SampleCopy(ByVal name As String) As String
        ' Every copy gets a folder of its own, so tests never share a file. Job3 counts the files
        ' in that folder and expects exactly the database and its backup.
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        Dim dst As String = Path.Combine(dir, name)
        ' The samples sit in DATABASES under the parent of the folder the tests run from.
        File.Copy(Path.Combine(Directory.GetParent(Application.StartupPath).FullName, "DATABASES", name), dst)
        Return dst
    End Function

    ' The manager shown and connected to db, as after typing the path and pressing "Prisijungti".
    Private Shared Function Connected(ByVal db As String) As frmMain
        ' Show raises Load before the path is typed in and the button pressed, in the order a user
        ' meets them.
        Dim f As New frmMain
        f.Show()
        f.BarEditItem1.EditValue = db
        f.BarButtonItem24.PerformClick()
        Return f
    End Function

    Friend Shared Function Scalar(ByVal db As String, ByVal pwd As String, ByVal sql As String) As Object
        ' Read Only keeps the checks from changing the file. ExecuteScalar gives SQLite integers
        ' as Long and REAL values as Double, which is why the asserts compare with 35L and 2.5.
        Using c As New SQLiteConnection("Data Source=" & db & ";Password=" & pwd & ";Read Only=True")
            c.Open()
            Using cmd As New SQLiteCommand(sql, c)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    <Fact>
    Public Sub Job1_Connect_DecryptsTheDb3pToWorkOnIt()
        Dim db As String = SampleCopy("NB.db3p")
        Using f As frmMain = Connected(db)
            Assert.Equal(db, f.Text)
            ' An empty password reads the 35 rows, so after connecting the file is no longer
            ' encrypted.
            Assert.Equal(35L, Scalar(db, "", "SELECT count(*) FROM Rysiai"))
        End Using
    End Sub

    <Fact>
    Public Sub Job2_LoadTable_NamesTypesAndValues()
        Using f As frmMain = Connected(SampleCopy("NB.db3"))
            f.BarButtonItem7.PerformClick()
            With f.WB.ActiveWorksheet
                Assert.Equal("Rysiai", .Name)
                Assert.Equal("Norma", .Cells(0, 2).Text)
                Assert.Equal("System.Double", .Cells(1, 2).Text)
                Assert.Equal("N2-12", .Cells(2, 0).Text)
                Assert.Equal("2,4", .Cells(2, 2).Text)
                ' Row 0 holds column names, row 1 their .NET types, and data starts at row 2. That
                ' gives 2 + 35 = 37 used rows.
                Assert.Equal(37, .UsedRange.RowCount)
            End With
        End Using
    End Sub

    <Fact>
    Public Sub Job3_SaveTable_WritesTheSheetBackAndKeepsABackup()
        Dim db As String = SampleCopy("NB.db3")
        Using f As frmMain = Connected(db)
            f.BarButtonItem7.PerformClick()
            f.WB.ActiveWorksheet.Cells(2, 2).Value = "2,5"
            Assert.Equal({"Lentelė išsaugota."}, Atsakant(Sub() f.BarButtonItem25.PerformClick()))
        End Using
        ' The count stays 35, so the save rewrote the rows without duplicating them.
        Assert.Equal(2.5, Scalar(db, "", "SELECT Norma FROM Rysiai WHERE IkainioKodas='N2-12' AND ResursoKodas='1200540'"))
        Assert.Equal(35L, Scalar(db, "", "SELECT count(*) FROM Rysiai"))
        Assert.Equal(2, Directory.GetFiles(Path.GetDirectoryName(db)).Length)
    End Sub

    <Fact>
    Public Sub Job4_Checks_MarkCodesMissingFromTheirTables()
        Using f As frmMain = Connected(SampleCopy("NB.db3"))
            ' Each call reads the sheet that is active now, because each load button switches the
            ' sheet.
            Dim ws = Function() f.WB.ActiveWorksheet
            f.BarButtonItem7.PerformClick()
            ws().Cells(3, 1).Value = "XX999"
            f.BarButtonItem30.PerformClick()
            ' XX999 is not a resource code, so only row 3 gets the mark in column 4.
            Assert.Equal({"", "*"}, {ws().Cells(2, 4).Text, ws().Cells(3, 4).Text})

            f.BarButtonItem5.PerformClick()
            ws().Cells(2, 0).Value = "N9.9.99.00"
            f.BarButtonItem31.PerformClick()
            Assert.Equal({"*", ""}, {ws().Cells(2, 5).Text, ws().Cells(3, 5).Text})

            f.BarButtonItem15.PerformClick()
            f.BarEditItem2.EditValue = SampleCopy("NB.db3p")
            f.BarEditItem3.EditValue = "ST2401"
            ws().Cells(2, 6).Value = "NERA"
            f.BarButtonItem29.PerformClick()
            Assert.Equal("*", ws().Cells(2, 9).Text)
            ' Range(2, RowCount - 2) covers data rows 2 to RowCount - 1. Only the row given NERA
            ' is marked.
            Assert.Equal(1, Enumerable.Range(2, ws().UsedRange.RowCount - 2).Count(Function(r) ws().Cells(r, 9).Text = "*"))
            ' A check leaves nothing open that would stop the save after it.
            Assert.Equal({"Lentelė išsaugota."}, Atsakant(Sub() f.BarButtonItem25.PerformClick()))
        End Using
    End Sub

    <Fact>
    Public Sub Job6_ItemAndResourceSentByEstimate_AreWrittenOnConnecting()
        Dim db As String = SampleCopy("NB.db3")
        ' A message starting with R is a resource; otherwise the leading letter is dropped (IN99-1
        ' is stored as N99-1). The sixth, seventh and eighth fields of a resource land in Pozymis,
        ' KainosKodas and Koeficientas. So "XR-2}…}70}XK-2}2" becomes "XR-2 70 XK-2 2.0".
        For Each m As String In {"IN99-1}Bandomasis įkainis}m3|1200540}Smėlis}m3}2,4}10}20}199999000}1|XR-1}Naujas resursas}t}0,5}3}25}XK-1}1,5", "R|XR-2}Kitas resursas}kg}1}2}70}XK-2}2"}
            Dim f As New frmMain
            ' The private Zinute is set before Show and the connect click, so the message is there
            ' when the database is opened.
            GetType(frmMain).GetField("Zinute", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, m)
            f.Show()
            f.BarEditItem1.EditValue = db
            Assert.Equal({If(m(0) = "R", "Resursas", "Įkainis") & " įrašytas į bazę."}, Atsakant(Sub() f.BarButtonItem24.PerformClick()))
            Assert.Equal(If(m(0) = "R", "Resursai", "Rysiai"), f.WB.ActiveWorksheet.Name)
            ' The form is disposed before the next message, so each message connects afresh to the
            ' same file.
            f.Dispose()
        Next
        Assert.Equal("Bandomasis įkainis|m3", Scalar(db, "", "SELECT Pavadinimas || '|' || MatoVienetuKodas FROM Ikainiai JOIN Pavadinimai USING (PavadinimoKodas) WHERE IkainioKodas='N99-1'"))
        Assert.Equal("1200540 2.4;XR-1 0.5", Scalar(db, "", "SELECT group_concat(ResursoKodas || ' ' || Norma, ';') FROM Rysiai WHERE IkainioKodas='N99-1'"))
        Assert.Equal("XR-1 25 XK-1 1.5;XR-2 70 XK-2 2.0", Scalar(db, "", "SELECT group_concat(ResursoKodas || ' ' || Pozymis || ' ' || KainosKodas || ' ' || Koeficientas, ';') FROM Resursai WHERE ResursoKodas LIKE 'XR-%'"))
        ' 1200540 was already a resource, so the item's link does not add it again.
        Assert.Equal(1L, Scalar(db, "", "SELECT count(*) FROM Resursai WHERE ResursoKodas='1200540'"))
    End Sub

    <Fact>
    Public Sub Job7_ItemAndResourceAlreadyInTheDb_ItemStandsOnceAsSent()
        Dim db As String = SampleCopy("NB.db3")
        Dim pranesimai As New List(Of String)
        For Each m As String In {"IN2-12}Grunto kasimas}m3|1200540}Mašinistai}žm.h}3}40}2}1200540}1", "R|1200540}Mašinistai}žm.h}1}40}2}1200540}1"}
            Dim f As New frmMain
            GetType(frmMain).GetField("Zinute", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, m)
            f.Show()
            f.BarEditItem1.EditValue = db
            pranesimai.AddRange(Atsakant(Sub() f.BarButtonItem24.PerformClick()))
            f.Dispose()
        Next
        ' Both codes already exist. The item is still written, but the resource is refused with a
        ' message.
        Assert.Equal({"Įkainis įrašytas į bazę.", "Resursas su tokiu kodu jau yra bazėje, neįrašytas."}, pranesimai.ToArray())
        Assert.Equal("N2-12 Grunto kasimas m3", Scalar(db, "", "SELECT group_concat(FragmentoKodas || ' ' || Pavadinimas || ' ' || MatoVienetuKodas, ';') FROM Ikainiai JOIN Pavadinimai USING (PavadinimoKodas) WHERE IkainioKodas='N2-12'"))
        ' The sample's N2-12 link had Norma 2.4. Now the sent item's single link, at 3.0, is all
        ' that remains.
        Assert.Equal("1200540 3.0", Scalar(db, "", "SELECT group_concat(ResursoKodas || ' ' || Norma, ';') FROM Rysiai WHERE IkainioKodas='N2-12'"))
    End Sub

    <Fact>
    Public Sub Job5_Protect_AndClosing_EncryptTheDb3pWithItsDerivedPassword()
        Dim db As String = SampleCopy("NB.db3")
        Dim f As frmMain = Connected(db)
        f.BarButtonItem28.PerformClick()
        ' Protecting switches the connection to the same path with a p appended.
        Assert.Equal(db & "p", f.BarEditItem1.EditValue)
        Assert.Equal({"Bazė automatiškai apsaugota"}, Atsakant(Sub() f.Close()))
        ' The password comes from the .db3p path. The file opens with it, while an empty password
        ' fails.
        Dim pwd As String = f.GetPassForDB(db & "p")
        Assert.Equal(35L, Scalar(db & "p", pwd, "SELECT count(*) FROM Rysiai"))
        Assert.ThrowsAny(Of SQLiteException)(Function() Scalar(db & "p", "", "SELECT count(*) FROM Rysiai"))
    End Sub

End Class
