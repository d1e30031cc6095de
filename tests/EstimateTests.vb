Imports System.Globalization
Imports System.Threading
Imports Estimate

''' <summary>
''' estimate.exe main-window jobs on a fresh estimate made from Templates/samata.Standartinė.xls in a
''' complex\object\estimate folder tree with its properties.dat files.
''' </summary>
<Collection("Samata")>
Public Class EstimateTests

    Private Shared ReadOnly Property Forma As frmMain
        Get
            Return Estimate.My.MyProject.Forms.frmMain
        End Get
    End Property

    Private Shared ReadOnly Property Ws As SpreadsheetGear.IWorksheet
        Get
            Return Forma.WorkbookView1.ActiveWorksheet
        End Get
    End Property

    ''' <summary>Makes the folder tree, opens its samata.xls in the main window and returns its path.</summary>
    Friend Shared Function Atidaryti() As String
        Thread.CurrentThread.CurrentCulture = New CultureInfo("lt-LT")
        Dim root As String = Directory.GetParent(AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)).FullName
        ' The programs run from the suite's root, where dblist.db3's relative DATABASES/ points.
        Directory.SetCurrentDirectory(root)
        Dim K As String = Path.Combine(Path.GetTempPath(), "estest_" & Guid.NewGuid().ToString("N"), "01 Vilniaus mokykla -=1ae")
        Dim S As String = Path.Combine(K, "1 Mokyklos korpusas -=1ae", "S1 Stogo remontas -=1ae")
        Directory.CreateDirectory(S)
        File.WriteAllText(Path.Combine(K, "properties.dat"), "UAB Užsakovas" & vbLf & "UAB Rangovas" & vbLf & "Sutartis Nr. 5" & vbLf & "Jonas Jonaitis" & vbLf & vbLf & "Vilniaus mokykla" & vbLf)
        File.WriteAllText(Path.Combine(K, "1 Mokyklos korpusas -=1ae", "properties.dat"), vbLf & vbLf & vbLf & "Mokyklos korpusas" & vbLf)
        File.WriteAllText(Path.Combine(S, "properties.dat"), "Petras Petraitis" & vbLf & vbLf & "Stogo remontas" & vbLf)
        Dim f As String = Path.Combine(S, "samata.xls")
        File.Copy(Path.Combine(root, "Templates", "samata.Standartinė.xls"), f)
        With Forma.WorkbookView1
            .GetLock()
            .ActiveWorkbookSet.Workbooks.Close()
            .ActiveWorkbookSet.Workbooks.Open(f)
            .ReleaseLock()
        End With
        Forma.UndoIndex = 0
        Estimate.My.MyProject.Forms.frmMetodikos.LoadMetodikos()
        Return f
    End Function

    Friend Shared Function Eilute(ByVal pozymis As String) As Integer
        Dim r As Integer = Ws.Cells("cPozymis").Row + 1
        While Ws.Cells(r, Ws.Cells("cPozymis").Column).Text <> pozymis
            r += 1
            If r > 500 Then Throw New Exception("nėra " & pozymis)
        End While
        Return r
    End Function

    Friend Shared Function Suma(ByVal r As Integer) As Double
        Return CDbl(Ws.Cells(r, Ws.Cells("cSuma").Column).Value)
    End Function

    ''' <summary>Inserts the placeholder item (one item row, labour, material and machine rows) above the end row.</summary>
    Private Shared Sub Ikainis()
        Ws.Cells(Eilute("4000-01"), 1).Select()
        Forma.bInsert_FiktyvusIkainis.PerformClick()
    End Sub

    <Fact>
    Public Sub Naujas_Dokumentas_Saugomas_Su_Kopijomis_Ir_Atsaukiamas()
        Dim f As String = Atidaryti()
        Forma.ReplaceEtas(f, Ws)
        Forma.SetInitialCostLevel()
        Assert.Equal("Stogo remontas", Ws.Cells("Samata").Text)
        Assert.Equal("Vilniaus mokykla", Ws.Cells("Kompleksas").Text)
        Assert.Equal("Mokyklos korpusas", Ws.Cells("Objektas").Text)
        Assert.DoesNotContain("@", Ws.Cells("KainuLygis").Text)

        Forma.bSave.PerformClick()
        Dim backups As Integer = Directory.GetFiles(Path.Combine(Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath), "Backup"), "samata_*_01_1_S1_*_S.xls").Length
        Assert.True(backups > 0)
        Forma.SaveForUndo()
        Ws.Cells("Samata").Value = "Kitas"
        Forma.MyUndo()
        Assert.Equal("Stogo remontas", Ws.Cells("Samata").Text)
        Forma.bRedo.PerformClick()
        Assert.Equal("Kitas", Ws.Cells("Samata").Text)

        Dim wb As SpreadsheetGear.IWorkbook = SpreadsheetGear.Factory.GetWorkbookSet(New CultureInfo("lt-LT")).Workbooks.Open(f)
        Assert.Equal("Stogo remontas", wb.ActiveWorksheet.Cells("Samata").Text)

        ' An automatic backup that cannot be written (its file name taken by a folder) leaves the view unlocked.
        Dim uzimti As New List(Of String)
        For s As Integer = 0 To 10
            uzimti.Add(Path.Combine(Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath), "Backup", Forma.CodeStamp(f) & Now.AddSeconds(s).ToString("yyyyMMddHHmmss") & "_A.xls"))
            Directory.CreateDirectory(uzimti(s))
        Next
        Try
            Kviesti("Timer1_Tick", Nothing, EventArgs.Empty)
            Assert.True(Langai.Atrakinta(Forma.WorkbookView1))
        Finally
            For Each u As String In uzimti
                Directory.Delete(u)
            Next
        End Try

        ' The workbook in a plain subfolder of an estimate folder since renamed (-=1zz to -=1ae): the undo
        ' copy and the workbook's name go to that subfolder of the renamed folder.
        Dim aplankas As String = Path.GetDirectoryName(f)
        Directory.CreateDirectory(Path.Combine(aplankas, "Kopija"))
        Forma.WorkbookView1.ActiveWorkbook.FullName = Path.Combine(aplankas.Substring(0, aplankas.Length - 2) & "zz", "Kopija", "samata.xls")
        Forma.SaveForUndo()
        Assert.True(File.Exists(Path.Combine(aplankas, "Kopija", "samata." & Forma.UndoIndex & ".xls")))
        Assert.Equal(Path.Combine(aplankas, "Kopija", "samata.xls"), Forma.WorkbookView1.ActiveWorkbook.FullName.Replace("\", Path.DirectorySeparatorChar))

        ' A missing folder with no marked folder in its path: the warning, and the copy goes to the temp folder.
        Forma.WorkbookView1.ActiveWorkbook.FullName = Path.Combine(Path.GetTempPath(), "estest_" & Guid.NewGuid().ToString("N"), "samata.xls")
        Assert.StartsWith("Kažkas netvarkoj su sąmatos direktorija", Assert.Single(Langai.Atsakant(Sub() Forma.SaveForUndo())))
        Assert.StartsWith(Path.Combine(Microsoft.VisualBasic.FileIO.SpecialDirectories.Temp, "samata"), Forma.WorkbookView1.ActiveWorkbook.FullName.Replace("\", Path.DirectorySeparatorChar))
    End Sub

    <Fact>
    Public Sub Formatavimas_Ir_Eilutes()
        Atidaryti()
        Dim r As Integer = Eilute("4000-05")
        Ws.Cells(r, 1).EntireRow.Select()
        Forma.bFontBold.PerformClick()
        Assert.True(Ws.Cells(r, Ws.Cells("cSuma").Column).Font.Bold)
        Forma.bInsertRow.PerformClick()
        Assert.Equal("4000-05", Ws.Cells(r + 1, Ws.Cells("cPozymis").Column).Text)
        Ws.Cells(r + 1, Ws.Cells("cSuma").Column).Select()
        Forma.bPercent.PerformClick()
        Assert.Contains("%", Ws.Cells(r + 1, Ws.Cells("cSuma").Column).NumberFormat)
        ' One more decimal on a grouped integer; a date keeps its format.
        Dim gs As String = CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator
        Ws.Cells(r + 1, Ws.Cells("cSuma").Column).NumberFormat = "#" & gs & "##0"
        Forma.bIncreaseDecimal.PerformClick()
        Assert.Equal("#" & gs & "##0,0", Ws.Cells(r + 1, Ws.Cells("cSuma").Column).NumberFormat)
        Ws.Cells(r + 1, Ws.Cells("cSuma").Column).NumberFormat = "yyyy-mm-dd"
        Forma.bIncreaseDecimal.PerformClick()
        Assert.Equal("yyyy-mm-dd", Ws.Cells(r + 1, Ws.Cells("cSuma").Column).NumberFormat)
    End Sub

    <Fact>
    Public Sub Fiktyvus_Ikainis_Iterpiamas_Su_Formulemis()
        Atidaryti()
        Ikainis()
        Dim r As Integer = Eilute("4000-01")
        Dim i As Integer = r - 4
        Assert.Equal("Įkainio ruošinys", Ws.Cells(i, Ws.Cells("cPavadinimas").Column).Text)
        Assert.True(Ws.Cells(i, Ws.Cells("cSuma").Column).HasFormula)
        ' Base price of the labour row 10 and the item sum follows into the estimate total.
        Ws.Cells(i + 1, Ws.Cells("cBazineKaina").Column).Value = 10
        Assert.True(Suma(i) > 0)
        Assert.Equal(Suma(i), Suma(r), 2)
    End Sub

    <Fact>
    Public Sub Koeficientas_Ikainiui_Padvigubina_Suma()
        Atidaryti()
        Ikainis()
        Dim i As Integer = Eilute("4000-01") - 4
        Ws.Cells(i + 1, Ws.Cells("cBazineKaina").Column).Value = 10
        Dim pries As Double = Suma(i)
        Forma.RibbonControl.SelectedPage = Forma.pageKoeficientai
        Ws.Cells(i, 1).Select()
        Forma.bK4.EditValue = "2"
        Forma.BarButtonItem11.PerformClick()
        Assert.Equal(2, CDbl(Ws.Cells(i, Ws.Cells("cKoefNormai").Column).Value))
        Assert.Equal(2 * pries, Suma(i), 2)
    End Sub

    <Fact>
    Public Sub Isrankos_Resursas_Pakeiciamas()
        Atidaryti()
        Ikainis()
        Dim i As Integer = Eilute("4000-01") - 4
        Dim dj As Integer = i + 1
        Dim c As Integer = Ws.Cells("cKaina").Column
        Forma.dFromExtracts_StartRow = Ws.Cells("cPavadinimas").Row
        Forma.dFromExtracts_Sections = False
        Forma.mResourceChanged("R|Darbininkas|1100350|žm.val|12,5|1|" & Ws.Cells(dj, Ws.Cells("cPavadinimas").Column).Text & "|110010000|žm.val|" & Ws.Cells(dj, c).Value & "|1|" & Ws.Cells(dj, Ws.Cells("cPozymis").Column).Text)
        Assert.Equal("1100350", Ws.Cells(dj, Ws.Cells("cKodas").Column).Text)
        Assert.Equal(12.5, CDbl(Ws.Cells(dj, c).Value), 2)
    End Sub

    <Fact>
    Public Sub Ikainio_Eilutes_Kopijuojamos_Ir_Iklijuojamos()
        Atidaryti()
        Ikainis()
        Dim i As Integer = Eilute("4000-01") - 4
        Ws.Cells(i + 1, Ws.Cells("cBazineKaina").Column).Value = 10
        Ws.Range(i, 0, i + 3, 0).EntireRow.Select()
        Forma.bCopy.PerformClick()
        ' Pasted at a blank row put in above the totals, which stays blank below the pasted rows.
        Ws.Cells(Eilute("4000-01"), 0).Select()
        Forma.bInsertRow.PerformClick()
        Forma.bPaste.PerformClick()
        Dim r As Integer = Eilute("4000-01")
        Assert.Equal(i + 9, r)
        Assert.Equal("Įkainio ruošinys", Ws.Cells(i + 4, Ws.Cells("cPavadinimas").Column).Text)
        Assert.True(Ws.Cells(i + 4, Ws.Cells("cSuma").Column).HasFormula)
        Assert.Equal(2 * Suma(i), Suma(r), 1)
    End Sub

    <Fact>
    Public Sub Skyrius_Sumuoja_Savo_Ikainius()
        Atidaryti()
        Ws.Cells(Eilute("4000-01"), 0).Select()
        GetType(frmMain).GetMethod("mInsertSection", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Forma, New Object() {"Stogas|0"})
        Dim s As Integer = Eilute("1000")
        Assert.Equal("Skyrius Stogas", Ws.Cells(s, Ws.Cells("cPavadinimas").Column).Text)
        Ws.Cells(Eilute("1000-01"), 0).Select()
        Forma.bInsert_FiktyvusIkainis.PerformClick()
        Ws.Cells(s + 2, Ws.Cells("cBazineKaina").Column).Value = 10
        Assert.Equal(Suma(s + 1), Suma(Eilute("1000-01")), 2)
        Assert.Equal(Suma(s + 1), Suma(Eilute("4000-01")), 2)
    End Sub

    ''' <summary>A section formed from the selected item row takes in the item with its resource rows.</summary>
    <Fact>
    Public Sub Skyrius_Is_Pazymeto_Ikainio()
        Atidaryti()
        Ikainis()
        Dim i As Integer = Eilute("4000-01") - 4
        Ws.Cells(i + 1, Ws.Cells("cBazineKaina").Column).Value = 10
        Ws.Cells(i, 0).Select()
        Atsakant(Sub() Forma.bSection_set.PerformClick(),
                 Sub(m)
                     CType(m, myInputMessageBox).ButtonEdit1.Text = "Stogas"
                     CType(m, myInputMessageBox).SimpleButton1.PerformClick()
                 End Sub)
        Assert.Equal(i, Eilute("1000"))
        Assert.Equal(i + 5, Eilute("1000-01"))
        Assert.Equal(Suma(i + 1), Suma(Eilute("1000-01")), 2)
    End Sub

    ''' <summary>Feeds the picker's output line for item N7-43 to the main window above the end row, with its companion PRN7-43 after it when asked.</summary>
    Private Shared Sub IterptiIsDB(Optional ByVal suPR As Boolean = False)
        ' A line as InsertFromDB.exe prints it for item N7-43 of the sample price database.
        Dim linija As String = "I|Sienų mūrijimas iš keraminių blokelių|N7-43|m3|1|1|1|{Q=1;STOR=38;ARMUOTI=1}~Statybininkai, vidutinė kategorija 3,5|1100350|žm.h|=U3*O3*O2*P3*Q3*R3/Valiuta_Kursas|1|1100350|1|1|1|1|1|1|3,1|34,87328~Keraminiai blokeliai 440x250x238|M1203|vnt.|=U4*O4*O2*P4*Q4*R4/Valiuta_Kursas|20|M1203|1|1|1|1|1|1|25|7,630688~Mūro skiedinys M10|M1102|m3|=U5*O5*O2*P5*Q5*R5/Valiuta_Kursas|21|M1102|1|1|1|1|1|1|0,07|338,3744~Armatūra B500 Ø6|M1301|kg|=U6*O6*O2*P6*Q6*R6/Valiuta_Kursas|25|M1301|1|1|1|1|1|1|3|3,729024~Kitos medžiagos|KT001|Eur|=U7*O7*O2*P7*Q7*R7/Valiuta_Kursas|60|199999000|12,0848|1|1|1|1|1|1|12,0848~"
        ' The picker's second line for N7-43: the companion, its quantity that of the item six rows up.
        Dim pr As String = "I|Pagrindiniai resursai: Skiedinio maišyklė, 80 l, Inventoriniai pastoliai|PRN7-43|m3|=R[-6]C|1,52|1|{Q=1;STOR=38;ARMUOTI=1}~Skiedinio maišyklė, 80 l|E0301|maš.h|=U9*O9*O8*P9*Q9*R9/Valiuta_Kursas|72|E0301|1|1|1|1|1|1|0,02|11,39424~Inventoriniai pastoliai|I0101|m2|=U10*O10*O8*P10*Q10*R10/Valiuta_Kursas|90|I0101|1|1|1|1|1|1|1,5|3,038464~"
        For Each l As String In If(suPR, {linija, pr}, {linija})
            Ws.Cells(Eilute("4000-01"), 0).Select()
            Dim args As Object = GetType(System.Diagnostics.DataReceivedEventArgs).GetConstructor(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {GetType(String)}, Nothing).Invoke({l})
            Forma.DataReceivedFromInsert(Nothing, CType(args, System.Diagnostics.DataReceivedEventArgs))
        Next
    End Sub

    <Fact>
    Public Sub InsertFromDB_Ikainio_Eilute_Iterpiama_Su_Formulemis()
        Atidaryti()
        IterptiIsDB()
        Dim r As Integer = Eilute("4000-01")
        Dim i As Integer = r - 6
        Assert.Equal("N7-43", Ws.Cells(i, Ws.Cells("cKodas").Column).Text)
        ' The default methodology rounds norms, prices and sums to one decimal:
        ' 3,1 x 10,1 + 25 x 2,2 + 0,1 x 98 + 3 x 1,1 + 1 x 3,5 = 102,9
        Assert.Equal(102.9, Suma(i), 2)
        Assert.Equal(Suma(i), Suma(r), 2)
        Dim resursas As System.Diagnostics.DataReceivedEventArgs = CType(GetType(System.Diagnostics.DataReceivedEventArgs).GetConstructor(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {GetType(String)}, Nothing).Invoke({"R|Mūro skiedinys M10|M1102|m3|=U5*O5*O2*P5*Q5*R5/Valiuta_Kursas|21|M1102|1|1|1|1|1|1|0,07|338,3744"}), System.Diagnostics.DataReceivedEventArgs)
        ' A resource line with the header row selected, or with a total row above the selection, inserts nothing.
        For Each eil As Integer In {Ws.Cells("cPavadinimas").Row, r + 1}
            Ws.Cells(eil, 0).Select()
            Forma.DataReceivedFromInsert(Nothing, resursas)
            Assert.Equal(r, Eilute("4000-01"))
            Assert.True(Langai.Atrakinta(Forma.WorkbookView1))
        Next
        ' Under the item, a material takes its shown quantity digits from the active methodology, not the first one.
        Forma.Metodikos.SelectSingleNode("//Metodika[@Name=""Standartinė""]/Resursai/Apvalinimas_Kiekis_Medziagos_Rodomas").InnerText = "-1"
        Forma.Metodikos.SelectSingleNode("//Metodika[@Name=""Fiksuota kaina""]/Resursai/Apvalinimas_Kiekis_Medziagos_Rodomas").InnerText = "3"
        Forma.ActiveMetodic = "Fiksuota kaina"
        Ws.Cells(i + 2, 0).Select()
        Forma.DataReceivedFromInsert(Nothing, resursas)
        Forma.ActiveMetodic = "Standartinė"
        Assert.Equal("0,000", Ws.Cells(i + 2, Ws.Cells("cKiekis").Column).NumberFormat)
    End Sub

    ''' <summary>"Perskaičiuoti" on a new estimate with an item from the database: its prompt shows its note, and the
    ''' totals keep the item's sum.</summary>
    <Fact>
    Public Sub Perskaiciavimas_Naujoje_Samatoje()
        Atidaryti()
        IterptiIsDB()
        Dim i As Integer = Eilute("4000-01") - 6
        Dim lygis As Integer = Ws.Cells(i, 0).EntireRow.OutlineLevel
        Dim pastaba As String = ""
        Atsakant(Sub() Forma.BarButtonItem15.PerformClick(),
                 Sub(m)
                     If CType(m, myInputMessageBox).Label2.Visible Then pastaba = CType(m, myInputMessageBox).Label2.Text
                     CType(m, myInputMessageBox).SimpleButton1.PerformClick()
                 End Sub)
        Assert.Equal("Pasikeitus skaičiavimo metodikai, gali pasikeisti sumos", pastaba)
        Assert.Equal(102.9, Suma(Eilute("4000-01")), 2)
        ' The item row keeps its outline level, and its last resource row groups under it.
        Assert.Equal(lygis, Ws.Cells(i, 0).EntireRow.OutlineLevel)
        Assert.Equal(4, Ws.Cells(i + 5, 0).EntireRow.OutlineLevel)
    End Sub

    <Fact>
    Public Sub Valiuta_Is_Banko_Kursu()
        Atidaryti()
        ' The central bank's rate service is the CurrencyRates stand-in, reached as an HTTP proxy.
        Dim psi As New System.Diagnostics.ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CurrencyRates.exe") & """ 8097")
        psi.UseShellExecute = False
        Using server As System.Diagnostics.Process = System.Diagnostics.Process.Start(psi)
            Try
                Thread.Sleep(1500)
                Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:8097")
                Forma.LoadCurrencies()
                Forma.bEdit_Currencies.EditValue = "USD JAV doleris"
                Assert.Equal(3.4528 / 1.0856, CDbl(Forma.bEdit_kursas.EditValue), 6)
                Forma.bRefresh_Valiuta.PerformClick()
                Assert.Equal("USD", Ws.Cells("Valiuta_Kodas").Text)
                Assert.Equal(3.4528 / 1.0856, CDbl(Ws.Cells("Valiuta_Kursas").Value), 6)
            Finally
                server.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Kainos_Perskaiciuojamos_Pagal_Kainu_Lygi()
        Atidaryti()
        IterptiIsDB()
        Forma.LoadKainuLygiai()
        Forma.bEdit_CostLevels.EditValue = Forma.RepositoryItemComboBox4.Items.Cast(Of Object).First(Function(x) CStr(x).Contains("[ST2401, NB]"))
        Forma.bRefresh_KainuLygis.PerformClick()
        Dim i As Integer = Eilute("4000-01") - 6
        ' ST2401 prices of the sample database; M1203 is taken without transport (litas: 33,83744 and 7,07824).
        Assert.Equal(33.83744, CDbl(Ws.Cells(i + 1, Ws.Cells("cBazineKaina").Column).Value), 2)
        Assert.Equal(7.07824, CDbl(Ws.Cells(i + 2, Ws.Cells("cBazineKaina").Column).Value), 2)
        Assert.StartsWith("Statybos kainos 2024 m. I ketv.", Ws.Cells("KainuLygis").Text)
    End Sub

    ''' <summary>Runs one of the main window's private steps, as its handler does.</summary>
    Private Shared Sub Kviesti(ByVal vardas As String, ByVal ParamArray args() As Object)
        GetType(frmMain).GetMethod(vardas, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Forma, args)
    End Sub

    ''' <summary>Two sections above the end row, each holding a placeholder item with labour base price 10 and 20.</summary>
    Friend Shared Sub DuSkyriai()
        Atidaryti()
        For Each k As Integer In {10, 20}
            Ws.Cells(Eilute("4000-01"), 0).Select()
            Kviesti("mInsertSection", "S" & k & "|0")
            Ws.Cells(Eilute("4000-01") - 1, 0).Select()
            Forma.bInsert_FiktyvusIkainis.PerformClick()
            Ws.Cells(Eilute("4000-01") - 4, Ws.Cells("cBazineKaina").Column).Value = k * 3.4528
        Next
    End Sub

    <Fact>
    Public Sub Tikslinis_Perskaiciavimas_Keicia_Resursu_Bazines_Kainas()
        Atidaryti()
        Ikainis()
        Dim i As Integer = Eilute("4000-01") - 4
        Ws.Cells(i + 1, Ws.Cells("cBazineKaina").Column).Value = 10
        Dim pries As Double = Suma(i)
        ' The first choice for a number typed over an item's sum: the ratio goes into its resources' base prices.
        Kviesti("_GoalSeekIkainis", CLng(i), CLng(Ws.Cells("cSuma").Column), True, 2.0)
        Assert.Equal(20, CDbl(Ws.Cells(i + 1, Ws.Cells("cBazineKaina").Column).Value), 6)
        Assert.Equal(2 * pries, Suma(i), 2)
        ' A resource whose base price was cleared stops the rewrite; the view is not left locked.
        Ws.Cells(i + 2, Ws.Cells("cBazineKaina").Column).Value = Nothing
        Assert.ThrowsAny(Of Exception)(Sub() Kviesti("_GoalSeekIkainis", CLng(i), CLng(Ws.Cells("cSuma").Column), True, 2.0))
        Assert.True(Langai.Atrakinta(Forma.WorkbookView1))
    End Sub

    <Fact>
    Public Sub Skyriai_Apjungiami_Su_Suma()
        DuSkyriai()
        Ws.Cells(Eilute("1000-01"), 0).Select()
        Forma.bSection_merge.PerformClick()
        Dim g As Integer = Eilute("1000-01")
        Assert.Equal(Suma(Eilute("4000-01")), Suma(g), 2)
        Assert.True(Suma(g) > 30)
    End Sub

    <Fact>
    Public Sub Pazymeti_Skyriai_Pasalinami_Visi()
        DuSkyriai()
        Ws.Range(Eilute("1000"), 0, Eilute("4000-01") - 1, 0).EntireRow.Select()
        Forma.bDelete.PerformClick()
        Assert.ThrowsAny(Of Exception)(Function() Eilute("1000"))
        Assert.Equal(0, Suma(Eilute("4000-01")), 2)
    End Sub

    <Fact>
    Public Sub Poskyris_Ir_Grupavimas()
        Atidaryti()
        Ws.Cells(Eilute("4000-01"), 0).Select()
        Kviesti("mInsertSection", "Stogas|0")
        Ws.Cells(Eilute("1000-01"), 0).Select()
        Kviesti("mInsertSubsection", "Danga|0")
        Dim p As Integer = Eilute("2000-01")
        Forma.BarButtonItem14.Down = True
        Forma.BarButtonItem14.PerformClick()
        Assert.Equal(2, Ws.Cells(p, 0).EntireRow.OutlineLevel)
        Assert.Equal(1, Ws.Cells(Eilute("1000"), 0).EntireRow.OutlineLevel)
        ' With the end-of-body marker cleared, the outline is still built and the click returns.
        Ws.Cells(Eilute("4000-01"), Ws.Cells("cPozymis").Column).Value = ""
        Dim langas As frmMain = Forma
        Dim t As New Thread(Sub() langas.BarButtonItem14.PerformClick()) With {.IsBackground = True}
        t.Start()
        Assert.True(t.Join(10000))
        Assert.Equal(2, Ws.Cells(p, 0).EntireRow.OutlineLevel)
    End Sub

    <Fact>
    Public Sub Suvestine_Eilute_Skyriui()
        DuSkyriai()
        Forma.BarButtonItem18.PerformClick()
        Dim r As Integer = Eilute("3500")
        Assert.Equal(Suma(Eilute("1000") + 1), Suma(r), 2)
        Assert.Equal(1, CDbl(Ws.Cells(r, Ws.Cells("cKiekis").Column).Value), 6)
    End Sub

    <Fact>
    Public Sub Priskaiciavimai_Iskaiciuojami_Ir_Grazinami()
        Atidaryti()
        Ikainis()
        Dim i As Integer = Eilute("4000-01") - 4
        Ws.Cells(i + 1, Ws.Cells("cBazineKaina").Column).Value = 10
        Ws.Cells(Eilute("4000-08"), Ws.Cells("cDarbas").Column).Value = 0.5
        Dim viso As Double = Suma(Eilute("4000-13"))
        Forma.bPriskaiciavimai_ikiPVM.Tag = 1
        Forma.bPriskaiciavimai_iskaiciuoti.PerformClick()
        Assert.Equal(15, CDbl(Ws.Cells(i + 1, Ws.Cells("cBazineKaina").Column).Value), 6)
        Assert.Equal(viso, Suma(Eilute("4000-01")), 1)
        Forma.bPriskaiciavimai_grazinti.PerformClick()
        Assert.Equal(10, CDbl(Ws.Cells(i + 1, Ws.Cells("cBazineKaina").Column).Value), 6)
        Assert.Equal(viso, Suma(Eilute("4000-13")), 2)
        ' Moved up to 4000-20 and returned: every row up to it is restored, and so is its sum formula.
        Dim pabaiga As String = Ws.Cells(Eilute("4000-20"), Ws.Cells("cSuma").Column).FormulaR1C1
        Dim iki20 As Double = Suma(Eilute("4000-20"))
        Forma.bPriskaiciavimai_ikiPVM.Tag = 0
        Forma.bPriskaiciavimai_iskaiciuoti.PerformClick()
        Forma.bPriskaiciavimai_grazinti.PerformClick()
        Assert.Equal(pabaiga, Ws.Cells(Eilute("4000-20"), Ws.Cells("cSuma").Column).FormulaR1C1)
        Assert.Equal(iki20, Suma(Eilute("4000-20")), 2)
        ' Without the end row the option gives, or without the start row, neither moves nor returns
        ' anything, shows nothing and leaves the workbook unlocked.
        Dim poz As Integer = Ws.Cells("cPozymis").Column
        Ws.Cells(Eilute("4000-20"), poz).Value = "4000-99"
        Assert.Empty(Langai.Atsakant(Sub() Forma.bPriskaiciavimai_iskaiciuoti.PerformClick()))
        Assert.True(Langai.Atrakinta(Forma.WorkbookView1))
        Assert.Empty(Langai.Atsakant(Sub() Forma.bPriskaiciavimai_grazinti.PerformClick()))
        Assert.True(Langai.Atrakinta(Forma.WorkbookView1))
        Ws.Cells(Eilute("4000-99"), poz).Value = "4000-20"
        Ws.Cells(Eilute("4000-01"), poz).Value = "4000-98"
        Assert.Empty(Langai.Atsakant(Sub() Forma.bPriskaiciavimai_iskaiciuoti.PerformClick()))
        Assert.True(Langai.Atrakinta(Forma.WorkbookView1))
        Assert.Empty(Langai.Atsakant(Sub() Forma.bPriskaiciavimai_grazinti.PerformClick()))
        Assert.True(Langai.Atrakinta(Forma.WorkbookView1))
        Assert.Equal(10, CDbl(Ws.Cells(i + 1, Ws.Cells("cBazineKaina").Column).Value), 6)
        Assert.Equal(iki20, Suma(Eilute("4000-20")), 2)
    End Sub

    ''' <summary>Redone from a template keeping the overhead sums, when the estimate lacks one of the kept codes
    ''' (4000-22) and the template another (4000-12): the sums of the codes both have are kept and both views are
    ''' left unlocked.</summary>
    <Fact>
    Public Sub Perdaryti_Pagal_Sablona_Palieka_Priskaiciavimu_Sumas()
        Atidaryti()
        Ikainis()
        Dim sablonas As String = Path.Combine(Directory.GetParent(AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)).FullName, "Templates", "samata.Bandymas.xls")
        File.Copy(Path.Combine(Path.GetDirectoryName(sablonas), "samata.Standartinė.xls"), sablonas)
        Try
            ' The template lacks another kept code (4000-12) that the estimate has.
            With SpreadsheetGear.Factory.GetWorkbookSet(New CultureInfo("lt-LT")).Workbooks.Open(sablonas)
                .ActiveWorksheet.Cells("cPozymis").EntireColumn.Find("4000-12", .ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole).Value = "4000-96"
                .Save()
            End With
            Ws.Cells(Eilute("4000-08"), Ws.Cells("cDarbas").Column).Value = 0.5
            Ws.Cells(Eilute("4000-22"), Ws.Cells("cPozymis").Column).Value = "4000-97"
            Forma.BarButtonItem26.Tag = 1
            ' The "Šablonas" page lists the templates on disk.
            Forma.RibbonControl.SelectedPage = Forma.RibbonPage6
            Assert.Contains("Standartinė", Forma.RepositoryItemComboBox6.Items.Cast(Of String)())
            Forma.BarEditItem5.EditValue = "Bandymas"
            Forma.BarButtonItem23.PerformClick()
            Assert.Equal(0.5, CDbl(Ws.Cells(Eilute("4000-08"), Ws.Cells("cDarbas").Column).Value), 6)
            Assert.True(Langai.Atrakinta(Forma.WorkbookView1))
            Assert.True(Langai.Atrakinta(Estimate.My.MyProject.Forms.frmDOC.WorkbookView1))
        Finally
            Forma.BarButtonItem26.Tag = 0
            ' The switch ends marking the form loaded, which the form the other tests use never is.
            Forma.frmMainLoading = True
            File.Delete(sablonas)
        End Try
    End Sub

    <Fact>
    Public Sub Darbo_Sanaudos_I_Vienetus_Ir_Atgal()
        Atidaryti()
        Ikainis()
        Dim i As Integer = Eilute("4000-01") - 4
        Ws.Cells(i + 1, Ws.Cells("cBazineNorma").Column).Value = 2
        Ws.Cells(i + 1, Ws.Cells("cBazineKaina").Column).Value = 10
        Dim pries As Double = Suma(i + 1)
        Ws.Cells(i, 0).Select()
        Forma.bZmValToVNT.PerformClick()
        Assert.Equal("vnt", Ws.Cells(i + 1, Ws.Cells("cMatoVnt").Column).Text)
        Assert.Equal(pries, Suma(i + 1), 2)
        Forma.BarButtonItem24.PerformClick()
        Assert.Equal("žm.val.", Ws.Cells(i + 1, Ws.Cells("cMatoVnt").Column).Text)
        Assert.Equal(2, CDbl(Ws.Cells(i + 1, Ws.Cells("cBazineNorma").Column).Value), 6)
        Assert.Equal(pries, Suma(i + 1), 2)
    End Sub

    ''' <summary>The scaffolding (90) of companion PRN7-43 of an item of quantity 10, a placeholder item after them, goes to the section "Įrengimai" with its quantity 1,5 x 1,52 x 10 = 22,8 and the totals stay.</summary>
    <Fact>
    Public Sub Irengimai_Perkeliami_I_Skyriu()
        Atidaryti()
        IterptiIsDB(True)
        Ikainis()
        Ws.Cells(Eilute("4000-01") - 13, Ws.Cells("cKiekis").Column).Value = 10
        Dim viso As Double = Suma(Eilute("4000-15"))
        Forma.bSeparateEquipment.PerformClick()
        Assert.True(Eilute("90") > Eilute("1100"))
        Assert.True(Eilute("1100-01") < Eilute("4000-01"))
        Assert.Equal(22.8, CDbl(Ws.Cells(Eilute("90"), Ws.Cells("cKiekis").Column).Value), 6)
        Assert.Equal(viso, Suma(Eilute("4000-15")), 2)
    End Sub

    ''' <summary>Two equipment rows in a row under companion PRN7-43 (its machine row retyped 90) both go to "Įrengimai".</summary>
    <Fact>
    Public Sub Du_Irengimai_Is_Eiles_Perkeliami()
        Atidaryti()
        IterptiIsDB(True)
        Ikainis()
        Ws.Cells(Eilute("72"), Ws.Cells("cPozymis").Column).Value = 90
        Forma.bSeparateEquipment.PerformClick()
        Assert.True(Eilute("90") > Eilute("1100"))
    End Sub

    <Fact>
    Public Sub Perrinkti_Ikainiai_Keiciami_Savo_Vietose()
        Atidaryti()
        Ikainis()
        Ikainis()
        Dim i As Integer = Eilute("4000-01") - 8
        ' The picker's answer file: one entry per position row in order.
        Dim f As String = Path.Combine(Path.GetTempPath(), "estest_" & Guid.NewGuid().ToString("N") & ".txt")
        Dim d As String = "|vnt|1|1|1~Darbo jėga|110010000|žm.val|=U3*O3*O2*P3*Q3*R3|1|399999000|1|1|1|1|1|1|1|1~"
        File.WriteAllLines(f, {"Naujas A|NA" & d, ".", "Naujas B|NB" & d, "."})
        Forma.ReSetPositions(f)
        File.Delete(f)
        Assert.Equal("Naujas A", Ws.Cells(i, Ws.Cells("cPavadinimas").Column).Text)
        Assert.Equal("Naujas B", Ws.Cells(i + 2, Ws.Cells("cPavadinimas").Column).Text)
        Assert.Equal(i + 4, Eilute("4000-01"))
    End Sub

    <Fact>
    Public Sub Klaidu_Zymes_Nuimamos()
        Atidaryti()
        Ikainis()
        Dim c As SpreadsheetGear.IRange = Ws.Cells(Eilute("4000-01") - 4, Ws.Cells("cKaina").Column)
        c.Interior.Color = System.Drawing.Color.Red
        Forma.bNuimtiKlaiduPazymejima.PerformClick()
        Assert.Equal(System.Drawing.Color.White.ToArgb, c.Interior.Color.ToArgb)
    End Sub

    <Fact>
    Public Sub Kaina_Eurais_Is_Litu_Bazes()
        Atidaryti()
        IterptiIsDB()
        Forma.bEdit_Currencies.EditValue = "EUR Euras"
        Forma.bRefresh_Valiuta.PerformClick()
        Forma.LoadKainuLygiai()
        Forma.bEdit_CostLevels.EditValue = Forma.RepositoryItemComboBox4.Items.Cast(Of Object).First(Function(x) CStr(x).Contains("[ST2402, NB]"))
        Forma.bRefresh_KainuLygis.PerformClick()
        ' 1100350 costs 34,87328 Lt in the database: 10,1 EUR at the rate the code gives EUR.
        Assert.Equal(10.1, CDbl(Ws.Cells(Eilute("4000-01") - 5, Ws.Cells("cKaina").Column).Value), 2)
    End Sub

    <Fact>
    Public Sub Pavadinimu_Sinchronizavimas_Klausia()
        Dim f As String = Atidaryti()
        Assert.NotEmpty(Atsakant(Sub() Forma.CheckForChangedNames(f)))
    End Sub

    ''' <summary>Price coefficient K7 on two items selected down to the second item's row: both material sums double, and stay so after a methodology rebuild.</summary>
    <Fact>
    Public Sub Kainos_Koeficientas_Dviem_Ikainiams()
        Atidaryti()
        Ikainis()
        Ikainis()
        Dim i As Integer = Eilute("4000-01") - 8
        Ws.Cells(i + 2, Ws.Cells("cBazineKaina").Column).Value = 1000
        Ws.Cells(i + 6, Ws.Cells("cBazineKaina").Column).Value = 1000
        Dim pries As Double = Suma(i + 2)
        For Each k As DevExpress.XtraBars.BarEditItem In {Forma.bK1, Forma.bK2, Forma.bK3, Forma.bK4, Forma.bK5, Forma.bK6, Forma.bK8, Forma.bS9, Forma.bS10, Forma.bS11}
            k.EditValue = Nothing
        Next
        Forma.RibbonControl.SelectedPage = Forma.pageKoeficientai
        Ws.Range(i, 0, i + 4, 0).Select()
        Forma.bK7.EditValue = "2"
        Forma.BarButtonItem11.PerformClick()
        Assert.Equal({2.0, 2.0}, {Math.Round(Suma(i + 2) / pries, 3), Math.Round(Suma(i + 6) / pries, 3)})
        Forma.ChangeMetodics(1)
        Assert.Equal({2.0, 2.0}, {Math.Round(Suma(i + 2) / pries, 3), Math.Round(Suma(i + 6) / pries, 3)})
    End Sub

    ''' <summary>The codes of the rows from below the header to the end row.</summary>
    Private Shared Function Kodai() As List(Of String)
        Dim l As New List(Of String)
        For r As Integer = Ws.Cells("cPozymis").Row + 1 To Eilute("4000-01")
            l.Add(Ws.Cells(r, Ws.Cells("cKodas").Column).Text)
        Next
        Return l
    End Function

    ''' <summary>AUTOG re-picks item N7-43 (38 cm, with armature) by its own code and parameters from the price database in its place: unchanged prices give back the same item, norms and companion PRN7-43, and the item after them stays.</summary>
    <Fact>
    Public Sub Perrinkimas_Grazina_Ta_Pati_Ikaini_Su_Palydovu()
        Atidaryti()
        IterptiIsDB(True)
        Ikainis()
        Ws.Cells(Eilute("4000-01") - 3, Ws.Cells("cBazineKaina").Column).Value = 10
        Dim i As Integer = Eilute("4000-01") - 13
        Dim kodaiPries As List(Of String) = Kodai()
        Dim viso As Double = Suma(Eilute("4000-01"))
        Ws.Cells(i, Ws.Cells("cPavadinimas").Column).Value = "Senas"
        Forma.BarButtonItem7.PerformClick()
        Assert.Equal("Sienų mūrijimas iš keraminių blokelių", Ws.Cells(i, Ws.Cells("cPavadinimas").Column).Text)
        Assert.Equal(kodaiPries, Kodai())
        Assert.Equal(viso, Suma(Eilute("4000-01")), 2)
    End Sub

    ''' <summary>AUTOG after the picker's "Pagrindiniai resursai" changed ("Tik resursai", then "Įkainiu su resursais", written in the
    ''' user.config Mono keeps for InsertFromDB.exe, put back after): N7-43 inserted with its companion PRN7-43, N7-43 inserted
    ''' without one and the placeholder item each get their own entry, both N7-43 with the companion as the setting gives it.</summary>
    <Fact>
    Public Sub Perrinkimas_Po_Palydovo_Nustatymo_Pakeitimo()
        Atidaryti()
        IterptiIsDB(True)
        IterptiIsDB()
        Ikainis()
        Dim pries As List(Of String) = Kodai()
        Dim i As Integer = pries.IndexOf("N7-43")
        Dim h As Byte() = Security.Cryptography.SHA1.Create().ComputeHash(Text.Encoding.UTF8.GetBytes("file://" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "InsertFromDB.exe")))
        Dim f As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "InsertFromDB", "InsertFromDB.exe_Url_" & BitConverter.ToString(h).Replace("-", "").ToLower(), "user.config")
        Dim buvo As String = If(File.Exists(f), File.ReadAllText(f), Nothing)
        Dim n743 As String() = {"N7-43", "1100350", "M1203", "M1102", "M1301", "KT001"}
        Try
            Directory.CreateDirectory(Path.GetDirectoryName(f))
            For Each busena As Integer In {1, 0}
                File.WriteAllText(f, "<?xml version=""1.0"" encoding=""utf-8""?><configuration><configSections><sectionGroup name=""userSettings"" type=""System.Configuration.UserSettingsGroup, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089""><section name=""InsertFromDB.My.MySettings"" type=""System.Configuration.ClientSettingsSection, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089"" requirePermission=""false"" /></sectionGroup></configSections>" &
                                  "<userSettings><InsertFromDB.My.MySettings><setting name=""Pagrindiniai_resursai_state"" serializeAs=""String""><value>" & busena & "</value></setting></InsertFromDB.My.MySettings></userSettings></configuration>")
                Forma.BarButtonItem7.PerformClick()
                Dim su As String() = n743.Concat(If(busena = 1, {"E0301", "I0101"}, {"PRN7-43", "E0301", "I0101"})).ToArray()
                Assert.Equal(pries.Take(i).Concat(su).Concat(su).Concat(pries.Skip(i + 15)), Kodai())
            Next
        Finally
            If buvo Is Nothing Then File.Delete(f) Else File.WriteAllText(f, buvo)
        End Try
    End Sub

    ''' <summary>AUTOP re-picks item N7-43 in InsertFromDB.exe, its "Įterpti" pressed as the user would (xdotool), in place of the old one and its companion PRN7-43: unchanged, the same item, norms and companion come back.</summary>
    <Fact>
    Public Sub Perrinkimas_Su_Parametrais_Pakeicia_Ikaini()
        Atidaryti()
        IterptiIsDB(True)
        Dim i As Integer = Eilute("4000-01") - 9
        Dim kodaiPries As List(Of String) = Kodai()
        Dim viso As Double = Suma(Eilute("4000-01"))
        Ws.Cells(i, 0).Select()
        Dim xdotool As Func(Of String, String) = Function(a)
                                                     Using p As Diagnostics.Process = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("xdotool", a) With {.UseShellExecute = False, .RedirectStandardOutput = True})
                                                         Return p.StandardOutput.ReadToEnd()
                                                     End Using
                                                 End Function
        Dim spaudejas As New Thread(Sub()
                                        Dim g As String() = xdotool("search --sync --onlyvisible --name ""ir resursai i"" getwindowgeometry --shell").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                                        Dim v As Func(Of String, Integer) = Function(k) CInt(g.First(Function(l) l.StartsWith(k & "=")).Split("="c)(1))
                                        Thread.Sleep(2000)
                                        xdotool("mousemove " & (v("X") + v("WIDTH") - 106) & " " & (v("Y") + v("HEIGHT") - 28) & " click 1")
                                    End Sub)
        spaudejas.Start()
        GetType(frmMain).GetMethod("ToolStripMenuItem3_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Forma, {Nothing, EventArgs.Empty})
        spaudejas.Join()
        ' Lines that arrive after the handler returns would still be put in.
        Thread.Sleep(3000)
        Windows.Forms.Application.DoEvents()
        Assert.Equal(kodaiPries, Kodai())
        Assert.Equal(viso, Suma(Eilute("4000-01")), 2)
    End Sub

    ''' <summary>estimate.exe started with |N fills the new estimate, saves and closes, leaving no undo copy behind.</summary>
    <Fact>
    Public Sub Naujas_Su_N_Nepalieka_Kopiju()
        Dim f As String = Atidaryti()
        Dim psi As New System.Diagnostics.ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "estimate.exe") & """ " & f & "|N")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        Dim isvestis As String
        Using p As System.Diagnostics.Process = System.Diagnostics.Process.Start(psi)
            Dim klaidos As Tasks.Task(Of String) = p.StandardError.ReadToEndAsync()
            isvestis = p.StandardOutput.ReadToEnd() & klaidos.Result
            Assert.True(p.WaitForExit(120000))
        End Using
        Assert.Empty(Directory.GetFiles(Path.GetDirectoryName(f), "samata.*.xls"))
        Assert.DoesNotContain("ObjectDisposedException", isvestis)
        Dim wb As SpreadsheetGear.IWorkbook = SpreadsheetGear.Factory.GetWorkbookSet(New CultureInfo("lt-LT")).Workbooks.Open(f)
        Assert.Equal("Stogo remontas", wb.ActiveWorksheet.Cells("Samata").Text)
    End Sub

    ''' <summary>Repricing by price levels leaves none of its marks in columns AE and AF, the priced rows' nor the unpriced ones'.</summary>
    <Fact>
    Public Sub Kainu_Lygis_Nepalieka_Zymiu()
        Atidaryti()
        IterptiIsDB()
        ' The placeholder's price codes are in no level, so every level marks them unpriced.
        Ikainis()
        Forma.LoadKainuLygiai()
        Forma.bEdit_CostLevels.EditValue = Forma.RepositoryItemComboBox4.Items.Cast(Of Object).First(Function(x) CStr(x).Contains("[ST2401, NB]"))
        Forma.bRefresh_KainuLygis.PerformClick()
        Dim zymes As New List(Of String)
        For r As Integer = Ws.Cells("cPozymis").Row + 1 To Eilute("4000-01")
            zymes.Add(Ws.Cells(r, 30).Text & Ws.Cells(r, 31).Text)
        Next
        Assert.All(zymes, Sub(z) Assert.Equal("", z))
    End Sub

    ''' <summary>Pasted item rows: the labour row's price takes three decimals, the item row's price keeps its own format.</summary>
    <Fact>
    Public Sub Iklijuoto_Ikainio_Kainos_Formatas()
        Atidaryti()
        Ikainis()
        Dim i As Integer = Eilute("4000-01") - 4
        Dim c As Integer = Ws.Cells("cKaina").Column
        Dim formatas As String = Ws.Cells(i, c).NumberFormat
        Ws.Range(i, 0, i + 3, 0).EntireRow.Select()
        Forma.bCopy.PerformClick()
        Ws.Cells(Eilute("4000-01"), 0).Select()
        Forma.bPaste.PerformClick()
        Assert.Equal(formatas, Ws.Cells(i + 4, c).NumberFormat)
        Assert.Equal("#0,000", Ws.Cells(i + 5, c).NumberFormat)
    End Sub

    ''' <summary>A value typed into a cell: "Atgal" takes it back and "Pirmyn" puts it in again; after a row
    ''' inserted above it, "Atgal" takes the row out and leaves the typed value in its cell.</summary>
    <Fact>
    Public Sub Irasyta_Reiksme_Atsaukiama_Ir_Grazinama()
        Atidaryti()
        Dim langas As SpreadsheetGear.IRange = Ws.Cells(Eilute("4000-05"), Ws.Cells("cPavadinimas").Column)
        Dim pries As String = langas.Text
        langas.Select()
        Dim t As Type = GetType(SpreadsheetGear.Windows.Forms.WorkbookView)
        t.GetMethod("BeginEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Forma.WorkbookView1, {"Kita", True})
        t.GetMethod("Commit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Forma.WorkbookView1, {1, 0})
        Assert.Equal("Kita", langas.Text)
        Forma.bUndo.PerformClick()
        Assert.Equal(pries, langas.Text)
        Forma.bRedo.PerformClick()
        Assert.Equal("Kita", langas.Text)
        Dim r As Integer = langas.Row, c As Integer = langas.Column
        Dim toliau As String = Ws.Cells(r + 1, c).Text
        langas.Select()
        Forma.bInsertRow.PerformClick()
        Forma.bUndo.PerformClick()
        Assert.Equal("Kita", Ws.Cells(r, c).Text)
        Assert.Equal(toliau, Ws.Cells(r + 1, c).Text)
    End Sub

    ''' <summary>Act form F3 on the sample act renamed to this month as Lists names a new act ("<code> <start>-<end>"):
    ''' "Nuo metų pradžios" holds this year's act, its value before VAT.</summary>
    <Fact>
    Public Sub AktoF3_Nuo_Metu_Pradzios_Sis_Aktas()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("lt-LT")
        Dim src As String = Path.Combine(Directory.GetParent(Windows.Forms.Application.StartupPath).FullName, "DOCS", "K001 Gyvenamasis namas Vilniuje -=1ae")
        Dim k As String = Path.Combine(Path.GetTempPath(), "estest_" & Guid.NewGuid().ToString("N"), "K001 Gyvenamasis namas Vilniuje -=1ae")
        For Each f As String In Directory.GetFiles(src, "*", SearchOption.AllDirectories)
            Directory.CreateDirectory(Path.GetDirectoryName(k & f.Substring(src.Length)))
            File.Copy(f, k & f.Substring(src.Length))
        Next
        Dim s As String = Path.Combine(k, "O001 Bendrastatybiniai darbai -=1ae", "S001 Pamatai -=1ae")
        Dim pradzia As New Date(Now.Year, Now.Month, 1)
        Dim a As String = Path.Combine(s, "A001 " & pradzia.ToShortDateString & "-" & pradzia.AddMonths(1).AddDays(-1).ToShortDateString & " -=1ae")
        Directory.Move(Path.Combine(s, "A001 2024-03-01-2024-03-31 -=1ae"), a)
        With Forma.WorkbookView1
            .GetLock()
            .ActiveWorkbookSet.Workbooks.Close()
            .ActiveWorkbookSet.Workbooks.Open(Path.Combine(a, "aktas.xls"))
            .ReleaseLock()
        End With
        Dim verte, nuoMetu As Double
        Forma.bF3_Plati.Tag = 1
        Atsakant(Sub() Forma.bF3.PerformClick(),
                 Sub(m)
                     If Not TypeOf m Is frmDOC Then Return
                     With CType(m, frmDOC).WorkbookView1.ActiveWorksheet
                         verte = CDbl(.Cells(.Cells("IsVisoPriesPVM").Row, .Cells("cAtliktuDarbuVerte").Column).Value)
                         nuoMetu = CDbl(.Cells(.Cells("IsVisoPriesPVM").Row, .Cells("cNuoMetuPradzios").Column).Value)
                     End With
                     m.Close()
                 End Sub)
        Assert.Equal(2991.605, verte, 6)
        Assert.Equal(verte, nuoMetu, 6)
    End Sub

    ''' <summary>The print forms "Pilna siaura", "Be resursų", "Konkursinė" and the act form "F2" in the preview: the contractor
    ''' of the complex's properties.dat stands in a column the form shows.</summary>
    <Fact>
    Public Sub Rangovas_Matomas_Spausdinimo_Formose()
        Atidaryti()
        Ikainis()
        Ws.Cells(Eilute("4000-01") - 3, Ws.Cells("cBazineKaina").Column).Value = 10
        PrintForms.LoadFormsGallery()
        Estimate.My.MyProject.Forms.frmCheckErrors.Result_ErrorsFound = False
        Dim matomas As New List(Of String)
        For Each pavadinimas As String In {"Pilna siaura", "Be resursų", "Konkursinė", "F2"}
            Atsakant(Sub() Forma.galleryForms.Gallery.GetType().GetMethod("Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Forma.galleryForms.Gallery, {Forma.galleryForms.Gallery.GetItemByCaption(pavadinimas)}),
                     Sub(m)
                         If Not TypeOf m Is PrintPreview Then Return
                         With CType(m, PrintPreview).Workbook_Document.ActiveWorksheet
                             Dim c As SpreadsheetGear.IRange = .UsedRange.Find("UAB Rangovas", Nothing, SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, False)
                             matomas.Add(pavadinimas & If(c IsNot Nothing AndAlso Not c.EntireColumn.Hidden, " rodo", " nerodo"))
                         End With
                         m.Close()
                     End Sub)
        Next
        Assert.Equal({"Pilna siaura rodo", "Be resursų rodo", "Konkursinė rodo", "F2 rodo"}, matomas)
    End Sub

End Class
