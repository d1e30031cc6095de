Imports System.Globalization
Imports System.Threading
Imports StatementReports

''' <summary>
''' statementreports.exe jobs on a complex with two objects, three estimates and three acts
''' (tests/data/StatementReports), each run on a fresh copy of that folder.
''' </summary>
<Collection("Ataskaitos")>
Public Class StatementReportsTests

    Friend Shared Function Duomenys() As String
        Thread.CurrentThread.CurrentCulture = New CultureInfo("lt-LT")
        Dim src As String = Path.Combine(Directory.GetParent(AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)).FullName, "tests", "data", "StatementReports")
        Dim dst As String = Path.Combine(Path.GetTempPath(), "srtest_" & Guid.NewGuid().ToString("N"))
        For Each f As String In Directory.GetFiles(src, "*", SearchOption.AllDirectories)
            Dim t As String = dst & f.Substring(src.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(t))
            File.Copy(f, t)
        Next
        Return Path.Combine(dst, "01 Mokykla -=1ae")
    End Function

    Private Shared ReadOnly Property Forma As frmMain
        Get
            Return StatementReports.My.MyProject.Forms.frmMain
        End Get
    End Property

    Private Shared Sub Laikotarpis(ByVal nuo As Date, ByVal iki As Date, ByVal ataskaitinis As Date)
        Forma.BarEditItem2.EditValue = nuo
        Forma.BarEditItem3.EditValue = iki
        Forma.BarEditItem4.EditValue = ataskaitinis
    End Sub

    ''' <summary>Reads column <paramref name="vardas"/> of the first row below the header whose cPozymis is <paramref name="pozymis"/>, counting from row <paramref name="nuo"/>.</summary>
    Private Shared Function Eilute(ByVal ws As SpreadsheetGear.IWorksheet, ByVal pozymis As String, Optional ByVal nuo As Integer = 0) As Integer
        Dim r As Integer = Math.Max(nuo, ws.Cells("cPozymis").Row + 1)
        While ws.Cells(r, ws.Cells("cPozymis").Column).Text <> pozymis
            r += 1
            If r > 500 Then Throw New Exception("nėra " & pozymis)
        End While
        Return r
    End Function

    <Fact>
    Public Sub Suvestine_Komplekso_Aktai_Per_Laikotarpi()
        Dim K As String = Duomenys()
        Laikotarpis(#2024-01-01#, #2024-12-31#, #2024-02-01#)
        GatherData.CreateNew(K)
        Dim ws = Forma.WorkbookView1.ActiveWorksheet
        Dim s1 As Integer = Eilute(ws, "s")
        While ws.Cells(s1, ws.Cells("cPavadinimas").Column).Text <> "Stogo darbai"
            s1 = Eilute(ws, "s", s1 + 1)
        End While
        ' Both acts of S1 (1573,48 + 1573,36 with VAT) are done; 4841,21 - 3146,84 remains.
        Assert.Equal(3146.84, CDbl(ws.Cells(Eilute(ws, "ts1", s1), ws.Cells("cIsViso").Column).Value), 2)
        Assert.Equal(1694.37, CDbl(ws.Cells(Eilute(ws, "ts2", s1), ws.Cells("cIsViso").Column).Value), 2)

        ' A period ending in January keeps only the January act.
        Laikotarpis(#2024-01-01#, #2024-01-31#, #2024-01-01#)
        GatherData.CreateNew(K)
        ws = Forma.WorkbookView1.ActiveWorksheet
        s1 = Eilute(ws, "s")
        While ws.Cells(s1, ws.Cells("cPavadinimas").Column).Text <> "Stogo darbai"
            s1 = Eilute(ws, "s", s1 + 1)
        End While
        Assert.Equal(1573.48, CDbl(ws.Cells(Eilute(ws, "ts1", s1), ws.Cells("cIsViso").Column).Value), 2)

        ' An estimate without its 4000-22 row is named in a message, not left half-written unsaid.
        Dim wb = SpreadsheetGear.Factory.GetWorkbook(Path.Combine(K, "2 Sandėlis -=1ae", "S3 Grindys -=1ae", "samata.xls"))
        wb.ActiveWorksheet.UsedRange.Replace("4000-22", "")
        wb.Save() : wb.Close()
        Assert.Contains(Atsakant(Sub() GatherData.CreateNew(K)), Function(t) t.Contains("S3 Grindys"))
    End Sub

    <Fact>
    Public Sub Likutine_Ispildomoji_Sankaupinis()
        Dim S1 As String = Path.Combine(Duomenys(), "1 Pagrindinis pastatas -=1ae", "S1 Stogas -=1ae")
        Laikotarpis(#2024-01-01#, #2024-12-31#, #2024-02-01#)
        Dim ws As SpreadsheetGear.IWorksheet
        Dim item As Integer

        Assert.Equal("Likutinė samata.xls", GatherData.Create_Likutine_Ispildomoji(S1, "Likutinė"))
        Assert.True(File.Exists(Path.Combine(S1, "Likutinė samata.xls")))
        ws = Forma.WorkbookView1.ActiveWorksheet
        item = ws.Cells("cPozymis").Row + 1
        Assert.Equal(30.0, CDbl(ws.Cells(item, ws.Cells("cKiekis").Column).Value), 3)

        Assert.Equal("Išpildomoji samata.xls", GatherData.Create_Likutine_Ispildomoji(S1, "Išpildomoji"))
        ws = Forma.WorkbookView1.ActiveWorksheet
        Assert.Equal(70.0, CDbl(ws.Cells(item, ws.Cells("cKiekis").Column).Value), 3)

        Assert.Equal("Sankaupinis samata.xls", GatherData.Create_Sankaupinis(S1))
        ws = Forma.WorkbookView1.ActiveWorksheet
        Dim galas As Integer = ws.Cells("cAdditionalEnd").Column
        Assert.Equal(30.0, CDbl(ws.Cells(item, galas - 8).Value), 3)   ' už ataskaitinį (vasaris)
        Assert.Equal(70.0, CDbl(ws.Cells(item, galas - 5).Value), 3)   ' nuo statybos pradžios
        Assert.Equal(30.0, CDbl(ws.Cells(item, galas - 2).Value), 3)   ' likutis
    End Sub

    ''' <summary>A row whose quantity follows another row by formula, as a companion row its item's, comes out as that row's remaining and executed quantity.</summary>
    <Fact>
    Public Sub Likutine_Ispildomoji_Eilute_Pagal_Formule()
        Dim S1 As String = Path.Combine(Duomenys(), "1 Pagrindinis pastatas -=1ae", "S1 Stogas -=1ae")
        ' E11-2 takes E11-1's quantity, four rows up, in the estimate (100) and in its acts (40 and 30).
        For Each f In {"samata.xls", Path.Combine("A1 2024-01-01-2024-01-31 -=1ae", "aktas.xls"), Path.Combine("A2 2024-02-01-2024-02-29 -=1ae", "aktas.xls")}
            Dim wb = SpreadsheetGear.Factory.GetWorkbook(Path.Combine(S1, f))
            wb.ActiveWorksheet.Cells("G15").FormulaR1C1 = "=R[-4]C"
            wb.Save() : wb.Close()
        Next
        For Each rusis In {"Likutinė", "Išpildomoji"}
            GatherData.Create_Likutine_Ispildomoji(S1, rusis)
            Dim ws = Forma.WorkbookView1.ActiveWorksheet
            Dim item As Integer = ws.Cells("cPozymis").Row + 1
            Dim kiekis = Function(r As Integer) CDbl(ws.Cells(r, ws.Cells("cKiekis").Column).Value)
            Assert.Equal(If(rusis = "Likutinė", 30.0, 70.0), kiekis(item), 3)
            Assert.Equal(kiekis(item), kiekis(item + 4), 3)
        Next
    End Sub

    <Fact>
    Public Sub Grista_Sankaupinis_Rodo_Zurnala()
        Dim S1 As String = Path.Combine(Duomenys(), "1 Pagrindinis pastatas -=1ae", "S1 Stogas -=1ae")
        Laikotarpis(#2024-01-01#, #2024-12-31#, #2024-02-01#)
        GatherData.Grista_Sankaupinis(S1)
        Dim F3 = StatementReports.My.MyProject.Forms.frmDOC_F3etc
        Dim ws = F3.WorkbookView1.ActiveWorksheet
        Dim r As Integer = ws.Cells("cPavadinimas").Row + 1
        Assert.Equal("Stogo dangos įrengimas", ws.Cells(r, ws.Cells("cPavadinimas").Column).Text)
        Assert.Equal(70.0, CDbl(ws.Cells(r, ws.Cells("cKiekis_NuoStatybuPradzios").Column).Value), 3)
        Assert.Equal(40.0, CDbl(ws.Cells(r, ws.Cells("cKiekis_IkiAtaskaitinio").Column).Value), 3)
        Forma.GristaF3 = False
        F3.Close()
    End Sub

    <Fact>
    Public Sub Redagavimas_Sriftas_Ir_Eilutes()
        GatherData.CreateNew(Duomenys())
        Dim ws = Forma.WorkbookView1.ActiveWorksheet
        ws.Cells(1, 2).Select()
        Forma.bFontBold.PerformClick()
        Forma.bInsertRow.PerformClick()
        ' The bold "Kompleksas:" line moved down under the inserted row.
        Assert.StartsWith("Kompleksas:", ws.Cells(2, 2).Text)
        Assert.True(ws.Cells(2, 2).Font.Bold)
        Assert.Equal("", ws.Cells(1, 2).Text)
        ' One more decimal on a whole percentage and on a grouped integer; a date keeps its format.
        Dim gs As String = CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator
        ws.Cells(3, 3).Select()
        Forma.bPercent.PerformClick()
        Forma.bIncreaseDecimal.PerformClick()
        Assert.Equal("0,0%", ws.Cells(3, 3).NumberFormat)
        ws.Cells(3, 4).NumberFormat = "#" & gs & "##0"
        ws.Cells(3, 4).Select()
        Forma.bIncreaseDecimal.PerformClick()
        Assert.Equal("#" & gs & "##0,0", ws.Cells(3, 4).NumberFormat)
        ws.Cells(3, 5).NumberFormat = "yyyy-mm-dd"
        ws.Cells(3, 5).Select()
        Forma.bIncreaseDecimal.PerformClick()
        Assert.Equal("yyyy-mm-dd", ws.Cells(3, 5).NumberFormat)
    End Sub

    <Fact>
    Public Sub Formos_F3_Resursai_Glausta_Teldaren()
        Dim K As String = Duomenys()
        Laikotarpis(#2024-01-01#, #2024-12-31#, #2024-02-01#)
        GatherData.CreateNew(K)
        Dim F3 = StatementReports.My.MyProject.Forms.frmDOC_F3etc
        Dim Uzverti As EventHandler = Sub() F3.BeginInvoke(New Action(AddressOf F3.Close))
        AddHandler F3.Shown, Uzverti
        AddHandler F3.Activated, Uzverti
        Try
            Forma.BarEditItem8.EditValue = CByte(2)
            GatherData.MakeF3()
            Dim ws = F3.WorkbookView1.ActiveWorksheet
            ' February acts with VAT: S1 A2 (1573,36) and S2 A1 (1392,11).
            Assert.Equal(2965.47, CDbl(ws.Cells(ws.Cells("IsVisoSuPVM").Row, ws.Cells("cAtliktuDarbuVerte").Column).Value), 2)
            Assert.Equal(2965.47.ToString("#,##0.00"), ws.Cells(ws.Cells("IsVisoSuPVM").Row, ws.Cells("cAtliktuDarbuVerte").Column).Text)
            Assert.StartsWith("Du tūkstančiai devyni šimtai šešiasdešimt penki", ws.Cells("SumaZodziais").Text)
            ' Equipment of the February acts without VAT: S1 A2's 100; the estimate rows show money, not the header's bold.
            Assert.Equal(100.0, CDbl(ws.Cells(ws.Cells("IsVisoPriesPVM").Row, ws.Cells("cIrengimai").Column).Value), 2)
            Dim samata As SpreadsheetGear.IRange = ws.Cells(ws.Cells("cDarbai").Row + 2, ws.Cells("cSamatineVerte").Column)
            Assert.Equal(CDbl(samata.Value).ToString("#,##0.00"), samata.Text)
            Assert.False(samata.Font.Bold)

            GatherData.MakeUBU()
            ws = F3.WorkbookView1.ActiveWorksheet
            Assert.Equal("Medžiagos", ws.Cells(10, 2).Text)

            GatherData.MakeUBU2()
            ws = F3.WorkbookView1.ActiveWorksheet
            ' Each object row takes its "Iš viso atlikta" totals ("to1").
            Assert.Equal("to1", ws.Cells(ws.Cells("cPavadinimas").Row + 1, ws.Cells("cPozymis").Column).Text)
            ' "Iš viso:" without VAT: all three acts, 1300,40 + 1300,30 + 1150,50.
            Assert.Equal(3751.2, CDbl(ws.Cells(Eilute(ws, "", ws.Cells("cPavadinimas").Row + 1), ws.Cells("cIsVisoBePVM").Column).Value), 2)
            ' Their equipment: S1's acts, 242 + 121 with VAT, 200 + 100 without.
            Assert.Equal(363.0, CDbl(ws.Cells(ws.Cells("cPavadinimas").Row + 1, ws.Cells("cIrengimai").Column).Value), 2)
            Assert.Equal(300.0, CDbl(ws.Cells(Eilute(ws, "", ws.Cells("cPavadinimas").Row + 1), ws.Cells("cIrengimaiBePVM").Column).Value), 2)
            ' Its SMD is the summary's "Iš viso atlikta" SMD of that object, 4175,95, not its total without VAT.
            Assert.Equal(4175.95, CDbl(ws.Cells(ws.Cells("cPavadinimas").Row + 1, ws.Cells("cSMD").Column).Value), 2)

            GatherData.Grista_F3()
            ws = F3.WorkbookView1.ActiveWorksheet
            Dim r As Integer = ws.Cells("cDarbai").Row + 1
            While ws.Cells(r, ws.Cells("cDarbai").Column).Text <> "   Stogo darbai"
                r += 1
            End While
            ' S1 without VAT since the start: 1300,40 + 1300,30.
            Assert.Equal(2600.7, CDbl(ws.Cells(r, ws.Cells("cNuoStatybosPradzios").Column).Value), 2)
            ' The totals show money as the rows do: the estimates with VAT, 2662,97 + 5568,42 + 4841,21, and their VAT.
            Assert.Equal(13072.6.ToString("0.00"), ws.Cells(ws.Cells("IsVisoSuPVM").Row, ws.Cells("cSamatineVerte").Column).Text)
            Assert.Equal(2268.8.ToString("0.00"), ws.Cells(ws.Cells("PVM").Row, ws.Cells("cSamatineVerte").Column).Text)
        Finally
            RemoveHandler F3.Shown, Uzverti
            RemoveHandler F3.Activated, Uzverti
        End Try
    End Sub

    <Fact>
    Public Sub Forma_F3_Irengimu_PVM_Sueina()
        Dim K As String = Duomenys()
        ' S1 A2's equipment 214,50: with VAT 259,545, its VAT 45,045.
        Dim wb = SpreadsheetGear.Factory.GetWorkbook(Path.Combine(K, "1 Pagrindinis pastatas -=1ae", "S1 Stogas -=1ae", "A2 2024-02-01-2024-02-29 -=1ae", "aktas.xls"))
        wb.ActiveWorksheet.Cells("J22").Value = 214.5
        wb.Save() : wb.Close()
        Laikotarpis(#2024-01-01#, #2024-12-31#, #2024-02-01#)
        GatherData.CreateNew(K)
        Dim F3 = StatementReports.My.MyProject.Forms.frmDOC_F3etc
        Atsakant(Sub() GatherData.MakeF3(), Sub(m) If m Is F3 Then F3.Close())
        Dim ws = F3.WorkbookView1.ActiveWorksheet
        Dim Irengimai = Function(eilute As String) CDbl(ws.Cells(ws.Cells(eilute).Row, ws.Cells("cIrengimai").Column).Value)
        ' The equipment column shows the summary's 259,55 (not 259,545 rounded half to even) and adds up as shown: 214,50 + 45,05 = 259,55.
        Assert.Equal(214.5, Irengimai("IsVisoPriesPVM"), 2)
        Assert.Equal(259.55, Irengimai("IsVisoSuPVM"), 2)
        Assert.Equal(Irengimai("IsVisoSuPVM"), Irengimai("IsVisoPriesPVM") + Irengimai("PVM"), 2)
    End Sub

    <Fact>
    Public Sub Forma_F3_Nuo_Metu_Pradzios_Lygu_Nuo_Statybos_Pradzios()
        Dim K As String = Duomenys()
        ' S1's two acts, each with equipment 100,006: the summary shows 1200,41 + 1300,31 without VAT over "Iš viso atlikta" 2500,71.
        For Each a In {"A1 2024-01-01-2024-01-31 -=1ae", "A2 2024-02-01-2024-02-29 -=1ae"}
            Dim wb = SpreadsheetGear.Factory.GetWorkbook(Path.Combine(K, "1 Pagrindinis pastatas -=1ae", "S1 Stogas -=1ae", a, "aktas.xls"))
            wb.ActiveWorksheet.Cells("J22").Value = 100.006
            wb.Save() : wb.Close()
        Next
        Laikotarpis(#2024-01-01#, #2024-12-31#, #2024-02-01#)
        GatherData.CreateNew(K)
        Dim F3 = StatementReports.My.MyProject.Forms.frmDOC_F3etc
        Atsakant(Sub() GatherData.MakeF3(), Sub(m) If m Is F3 Then F3.Close())
        Dim ws = F3.WorkbookView1.ActiveWorksheet
        ' Every act falls in 2024: "Nuo metų pradžios" is "Nuo statybos pradžios" in every row, the totals and their VAT too.
        For r As Integer = ws.Cells("cDarbai").Row + 1 To ws.Cells("IsVisoSuPVM").Row
            Assert.Equal(ws.Cells(r, ws.Cells("cNuoStatybosPradzios").Column).Text, ws.Cells(r, ws.Cells("cNuoMetuPradzios").Column).Text)
        Next
    End Sub

    <Fact>
    Public Sub Suvestine_Tukstanciais_Ir_Irengimai()
        Laikotarpis(#2024-01-01#, #2024-12-31#, #2024-02-01#)
        Forma.optionsNumberFormat.EditValue = CShort(3)
        Try
            GatherData.CreateNew(Duomenys())
        Finally
            Forma.optionsNumberFormat.EditValue = CShort(1)
        End Try
        Dim ws = Forma.WorkbookView1.ActiveWorksheet
        Dim s1 As Integer = Eilute(ws, "s")
        While ws.Cells(s1, ws.Cells("cPavadinimas").Column).Text <> "Stogo darbai"
            s1 = Eilute(ws, "s", s1 + 1)
        End While
        ' S1's equipment, 500 without VAT, in thousands as every other money column, and shown so.
        Assert.Equal(0.5, CDbl(ws.Cells(s1, ws.Cells("cIrengimaiBePVM").Column).Value), 4)
        Assert.Equal(0.5.ToString("0.000"), ws.Cells(s1, ws.Cells("cIrengimaiBePVM").Column).Text)
    End Sub

    <Fact>
    Public Sub Samatos_Suvestine_Formatuota()
        Laikotarpis(#2024-01-01#, #2024-12-31#, #2024-02-01#)
        GatherData.CreateNew(Path.Combine(Duomenys(), "1 Pagrindinis pastatas -=1ae", "S1 Stogas -=1ae") & "|1|0")
        Dim ws = Forma.WorkbookView1.ActiveWorksheet
        ' One estimate's summary shows its sums with cents as the complex's: 4001 without VAT.
        Assert.Equal(4001.0.ToString("0.00"), ws.Cells(Eilute(ws, "s"), ws.Cells("cIsVisoBePVM").Column).Text)
    End Sub

    <Fact>
    Public Sub Sumu_Pasirinkimu_Uzrasai_Matomi()
        GatherData.CreateNew(Duomenys())
        ' The ribbon lays its groups out once it has its window, as on the shown form.
        Dim langas As IntPtr = Forma.RibbonControl.Handle
        Dim uzrasai As New List(Of String), radijai As New List(Of System.Windows.Forms.RadioButton)
        For Each i As DevExpress.XtraEditors.Controls.RadioGroupItem In Forma.RepositoryItemRadioGroup3.Items
            uzrasai.Add(i.Description)
        Next
        Dim rasti As Action(Of System.Windows.Forms.Control) = Nothing
        rasti = Sub(c)
                    If TypeOf c Is System.Windows.Forms.RadioButton AndAlso uzrasai.Contains(c.Text) Then radijai.Add(CType(c, System.Windows.Forms.RadioButton))
                    For Each k As System.Windows.Forms.Control In c.Controls
                        rasti(k)
                    Next
                End Sub
        rasti(Forma)
        Assert.Equal(3, radijai.Count)
        ' "Sumos": each choice ("EUR, ct", "EUR", "tūkst. EUR") draws its caption beside its circle.
        For Each rb In radijai
            Using b As New System.Drawing.Bitmap(rb.Width, rb.Height)
                rb.DrawToBitmap(b, rb.ClientRectangle)
                Assert.True(Enumerable.Range(20, rb.Width - 20).Any(Function(x) Enumerable.Range(0, rb.Height).Any(Function(y) b.GetPixel(x, y).GetBrightness() < 0.4)), rb.Text)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub Tuscia_Data_Nerodoma_Siandiena_Parenkama()
        ' The first start: no period saved, "Nuo" gets the settings' empty date.
        Forma.BarEditItem2.EditValue = New Date()
        Dim langas As IntPtr = Forma.RibbonControl.Handle
        Dim rasti As Func(Of System.Windows.Forms.Control, System.Windows.Forms.Control) = Nothing
        rasti = Function(c) If(TypeOf c Is DevExpress.XtraEditors.DateEdit AndAlso CType(c, DevExpress.XtraEditors.DateEdit).Properties Is Forma.RepositoryItemDateEdit1, c,
                               c.Controls.Cast(Of System.Windows.Forms.Control)().Select(rasti).FirstOrDefault(Function(k) k IsNot Nothing))
        Dim d = rasti(Forma).Controls.OfType(Of System.Windows.Forms.DateTimePicker)().First()
        langas = d.Handle   ' the picker shows its text once it has its window
        Assert.Equal("", d.Text.Trim())
        ' The user opens its calendar, which stands on today, and closes it there: today is the date.
        Dim spausti As Action = Sub() d.GetType().GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(d, {New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, d.Width - 5, d.Height \ 2, 0)})
        spausti()
        spausti()
        Assert.Equal(Date.Today, Forma.BarEditItem2.EditValue)
        Assert.Equal(Date.Today.ToShortDateString(), d.Text)
    End Sub

    <Fact>
    Public Sub Perziuroje_Remeliai_Ties_Tekstu()
        Laikotarpis(#2024-01-01#, #2024-12-31#, #2024-02-01#)
        GatherData.CreateNew(Duomenys())
        Dim PP = StatementReports.My.MyProject.Forms.PrintPreview
        Dim lapas As System.Drawing.Bitmap = Nothing, nuo As Date = Now.AddSeconds(-1)
        ' "Spausdinti" → the preview's page, rendered as its preview control renders it; then, idle as between a
        ' user's clicks, printed to the PDF printer.
        Atsakant(Sub() Forma.BarButtonItem1.PerformClick(), Sub(m)
                                                               lapas = Perziura(PP.Document)
                                                               Windows.Forms.Application.RaiseIdle(EventArgs.Empty)
                                                               PP.SimpleButton1.PerformClick()
                                                               PP.Close()
                                                           End Sub)
        ' Border lines: pixel rows with a long grey run. Each row's text (the last one's "Liko atlikti:" and its
        ' sums, above a double border, too) lies between its upper and lower border, clear of both, as on screen
        ' and on the printed page.
        Dim linijos As List(Of Integer) = Langai.Linijos(lapas)
        ' A pixel row of text: a few dark pixels (the tip of a descender, as of "g", alone is none).
        Dim tekstas = Function(y As Integer) Enumerable.Range(0, lapas.Width).Count(Function(x) lapas.GetPixel(x, y).GetBrightness() < 0.3) >= 3
        For i As Integer = 1 To linijos.Count - 1
            Dim virsus As Integer = linijos(i - 1), apacia As Integer = linijos(i)
            If apacia - virsus <= 2 Then Continue For
            Assert.False(tekstas(virsus + 1) OrElse tekstas(apacia - 1), "eilutė " & virsus & "-" & apacia)
        Next
        ' The printed page keeps the words' spaces (a font cut to 3,75 points printed "Už s ak ov as :"); at 200 dpi
        ' through Ghostscript each row's text is clear of its borders too: the pixel rows next to them hold less than
        ' a quarter of the dark pixels of its fullest one (tips of descenders and commas, which reach into a border).
        Dim pdf As String = Nothing
        Spausdinta(nuo, pdf)
        Dim pt = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("pdftotext", """" & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim pdfTekstas As String = pt.StandardOutput.ReadToEnd()
        Assert.Contains("Užsakovas: UAB Užsakovas; Rangovas: UAB Rangovas", pdfTekstas)
        ' The table's headings show whole, wrapped ("Eil. N", "Darbo užmok", "Iš viso be PV", "Įrengimai be" were cut; pdftotext drops "Į").
        For Each antraste As String In {"Eil." & vbLf & "Nr.", "Darbo" & vbLf & "užmokestis", "Iš viso be" & vbLf & "PVM", "rengimai be" & vbLf & "PVM"}
            Assert.Contains(antraste, pdfTekstas)
        Next
        lapas = Atvaizdas(pdf, 200)
        linijos = Langai.Linijos(lapas)
        Dim tamsu = Function(y As Integer) Enumerable.Range(0, lapas.Width).Count(Function(x) lapas.GetPixel(x, y).GetBrightness() < 0.3)
        For i As Integer = 1 To linijos.Count - 1
            Dim virsus As Integer = linijos(i - 1), apacia As Integer = linijos(i)
            If apacia - virsus <= 2 Then Continue For
            Dim pilna As Integer = Enumerable.Range(virsus + 1, apacia - virsus - 1).Max(tamsu)
            Assert.False(4 * tamsu(virsus + 1) > pilna OrElse 4 * tamsu(apacia - 1) > pilna, "puslapis: eilutė " & virsus & "-" & apacia)
        Next
        lapas.Dispose()
    End Sub

    <Fact>
    Public Sub Forma_F3_Perziuroje_Pasukama_Ji_Pati()
        Laikotarpis(#2024-01-01#, #2024-12-31#, #2024-02-01#)
        GatherData.CreateNew(Duomenys())
        Dim F3 = StatementReports.My.MyProject.Forms.frmDOC_F3etc
        Dim PP = StatementReports.My.MyProject.Forms.PrintPreview
        ' Form Nr. 3 → "Spausdinti" → landscape in the preview; without a print area "Spausdinti" fails and lets the view go.
        Dim klaida As Exception = Nothing
        Atsakant(Sub() GatherData.MakeF3(), Sub(m)
                                                If m Is PP Then PP.RadioButton2.Checked = True : PP.Close()
                                                If m Is F3 Then
                                                    F3.bSpausdinti.PerformClick()
                                                    F3.WorkbookView1.ActiveWorksheet.PageSetup.PrintArea = ""
                                                    klaida = Record.Exception(Sub() F3.bSpausdinti.PerformClick())
                                                    F3.Close()
                                                End If
                                            End Sub)
        Assert.NotNull(klaida)
        Assert.True(Langai.Atrakinta(F3.WorkbookView1), "vaizdas liko užrakintas")
        Assert.Equal(SpreadsheetGear.PageOrientation.Landscape, F3.WorkbookView1.ActiveWorksheet.PageSetup.Orientation)
        Assert.Equal(SpreadsheetGear.PageOrientation.Portrait, Forma.WorkbookView1.ActiveWorksheet.PageSetup.Orientation)
    End Sub

End Class
