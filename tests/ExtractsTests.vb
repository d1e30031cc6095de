Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports Extracts

''' <summary>
''' All tests drive the single default frmMain from My.Forms, calling its private handlers by
''' reflection. Values set on the form, such as ExtractWhat, EstimateToLoad, EstimateToSave and the
''' option Tags, carry over from one test to the next unless a test sets them again.
''' </summary>
Public Class ExtractsTests

    ''' <summary>A copy of DOCS' sample complex; in S001 Pamatai two named sections (the first with no materials), a resource flagged 55, two equal labour rows and 2 % additional materials.</summary>
    Friend Shared Function Duomenys(Optional ByVal dst As String = Nothing) As String
        ' The expected texts depend on the Lithuanian culture, for example "36,21" and "0,0%" with
        ' a comma as the decimal separator, so the culture is set before any workbook is read.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("lt-LT")
        ' BaseDirectory ends with a separator, and GetParent of such a path returns the same
        ' folder rather than its parent, so the separator is trimmed first to reach the folder
        ' that holds DOCS.
        Dim src As String = Path.Combine(Directory.GetParent(AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c)).FullName, "DOCS", "K001 Gyvenamasis namas Vilniuje -=1ae")
        ' Without a caller's folder, each call gets a fresh GUID-named temp folder, so no test
        ' sees another's edits; the complex folder keeps its own name as the last path part.
        If dst Is Nothing Then dst = Path.Combine(Path.GetTempPath(), "extest_" & Guid.NewGuid().ToString("N"), Path.GetFileName(src))
        For Each f As String In Directory.GetFiles(src, "*", SearchOption.AllDirectories)
            ' The target path swaps the source prefix for dst, so the whole tree is rebuilt under
            ' the copy; overwrite is on, so copying into an existing dst replaces its files.
            Dim t As String = dst & f.Substring(src.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(t))
            File.Copy(f, t, True)
        Next
        Dim S As String = Path.Combine(dst, "O001 Bendrastatybiniai darbai -=1ae", "S001 Pamatai -=1ae", "samata.xls")
        Dim wb = SpreadsheetGear.Factory.GetWorkbook(S)
        With wb.ActiveWorksheet
            ' Columns are found through the named ranges cPozymis and cPavadinimas, so the edits
            ' below follow the sheet's layout instead of fixed letters.
            Dim p As Integer = .Cells("cPozymis").Column, n As Integer = .Cells("cPavadinimas").Column
            .Cells(19, n).Value = "Darbininkas 3 kat."
            .Cells(20, p).Value = 55
            ' The 0.02 written into cMedziagos on the row of L23 is what the materials extract
            ' later reports as "Papildomų medžiagų norma pagal sąmatą".
            .Cells(.Range("L23").Row, .Cells("cMedziagos").Column).Value = 0.02
            ' Rows are inserted from the bottom up so each row index still points at the intended
            ' place. Trace: the total goes in at 21, the two inserts at 13 push it to 23, and the
            ' insert at 10 pushes it to 24. The second insert at 13 lands above the first, so the
            ' "Žemės darbai" total sits just above the "Pamatai" heading.
            For Each e As Object() In New Object()() {New Object() {21, "1000-01", "Iš viso už skyrių Pamatai"}, New Object() {13, "1000", "Pamatai"}, New Object() {13, "1000-01", "Iš viso už skyrių Žemės darbai"}, New Object() {10, "1000", "Žemės darbai"}}
                .Cells(e(0), 0).EntireRow.Insert()
                .Cells(e(0), p).Value = e(1) : .Cells(e(0), n).Value = e(2)
            Next
        End With
        ' The workbook is saved and closed so that the copy on disk, which the form opens later,
        ' already holds these edits.
        wb.Save() : wb.Close()
        Return dst
    End Function

    Private Shared ReadOnly Property Forma As frmMain
        Get
            Return Extracts.My.MyProject.Forms.frmMain
        End Get
    End Property

    ''' <summary>
    ''' GetMethod searches public and non-public instance members, so private handlers can be called
    ''' by name. The argument count must match the method's signature, and an exception thrown
    ''' inside arrives wrapped in a TargetInvocationException.
    ''' </summary>
    Private Shared Sub Kviesti(ByVal vardas As String, ByVal ParamArray args() As Object)
        GetType(frmMain).GetMethod(vardas, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(Forma, args)
    End Sub

    ''' <summary>Opens the estimate in frmDOC and sets the three options (Tag 1 = on), as MakeExtract and the ribbon leave them.</summary>
    Private Shared Sub Samata(ByVal failas As String, ByVal skyriai As Integer, ByVal kainos As Integer, ByVal kodas As Integer)
        ' Every workbook in frmDOC's set is closed before the estimate is opened, so only the
        ' given file is open there.
        With Extracts.My.MyProject.Forms.frmDOC.WorkbookView1.ActiveWorkbookSet.Workbooks
            .Close() : .Open(failas)
        End With
        ' The three options are carried as integer Tags (1 = on), not as check states.
        Forma.checkSkyriai.Tag = skyriai : Forma.checkKainosSumos.Tag = kainos : Forma.checkKodas.Tag = kodas
    End Sub

    Private Shared Function Eilute(ByVal ws As SpreadsheetGear.IWorksheet, ByVal pavadinimas As String, Optional ByVal nuo As Integer = 0) As Integer
        ' The scan starts one row below the cPavadinimas header, or at nuo if that is later, and
        ' stops at row 200. It compares the displayed Text, returns the first match and throws if
        ' none is found; one test relies on that throw to prove a row is not repeated.
        For r As Integer = Math.Max(nuo, ws.Cells("cPavadinimas").Row + 1) To 200
            If ws.Cells(r, ws.Cells("cPavadinimas").Column).Text = pavadinimas Then Return r
        Next
        Throw New Exception("nėra " & pavadinimas)
    End Function

    Private Shared Function Langelis(ByVal ws As SpreadsheetGear.IWorksheet, ByVal r As Integer, ByVal vardas As String) As SpreadsheetGear.IRange
        Return ws.Cells(r, ws.Cells(vardas).Column)
    End Function

    <Fact>
    Public Sub Medziagos_Samatai_Su_Skyriais()
        Dim S As String = Path.Combine(Duomenys(), "O001 Bendrastatybiniai darbai -=1ae", "S001 Pamatai -=1ae")
        Samata(Path.Combine(S, "samata.xls"), 1, 1, 1)
        Kviesti("ExtractMED", True)
        Dim ws = Forma.WorkbookView1.ActiveWorksheet
        Dim p As Integer = Eilute(ws, "Pamatai")
        ' Sections in source order, the empty one as heading and total; inside "Pamatai" the rows sorted by sum, largest first.
        Assert.Equal({"Žemės darbai", "Iš viso už skyrių Žemės darbai"}, {Langelis(ws, p - 2, "cPavadinimas").Text, Langelis(ws, p - 1, "cPavadinimas").Text})
        Assert.Equal({"Betonas C20/25", "Armatūra A-III", "Bituminė mastika", "Iš viso už skyrių Pamatai"}, Enumerable.Range(p + 1, 4).Select(Function(r) Langelis(ws, r, "cPavadinimas").Text).ToArray)
        Assert.Equal("21-0045", Langelis(ws, p + 1, "cKodas").Text)
        Assert.Equal(3114.06, CDbl(Langelis(ws, p + 1, "cSuma").Value), 2)
        Assert.Equal(4733.07, CDbl(Langelis(ws, p + 4, "cSuma").Value), 2)
        ' The grand total equals the "Pamatai" section total because the other section has no
        ' materials.
        Assert.Equal(4733.07, CDbl(Langelis(ws, Eilute(ws, "Iš viso:"), "cSuma").Value), 2)
        Assert.Equal(0.02, CDbl(Langelis(ws, Eilute(ws, "Papildomų medžiagų norma pagal sąmatą:"), "cSuma").Value), 6)
    End Sub

    <Fact>
    Public Sub Pakeitimai_I_Samata_Skyriuje()
        Dim S As String = Path.Combine(Duomenys(), "O001 Bendrastatybiniai darbai -=1ae", "S001 Pamatai -=1ae")
        Samata(Path.Combine(S, "samata.xls"), 1, 1, 1)
        ' "S" with the estimate folder selects a single-estimate labour extract loaded from disk.
        Forma.ExtractWhat = "S" : Forma.EstimateToLoad = S
        Kviesti("bDarboJegaRed_ItemClick", Forma, Nothing)
        Dim ws = Forma.WorkbookView1.ActiveWorksheet
        Dim r As Integer = Eilute(ws, "Betonuotojas 4 kat.")
        Langelis(ws, r, "cKaina").Value = 12 : Langelis(ws, r, "cKiekis").Value = 70
        Forma.DocumentReady = True
        ' RangeChangedEventArgs has no public constructor, so it is built through Activator with
        ' non-public binding, passing the edited row as its range.
        Kviesti("WorkbookView1_RangeChanged", Forma, Activator.CreateInstance(GetType(SpreadsheetGear.Windows.Forms.RangeChangedEventArgs), BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {ws.Cells(r, 0).EntireRow}, Nothing))
        ' Column index 18 on the edited row must read "x" after the change handler has run.
        Assert.Equal("x", ws.Cells(r, 18).Text)
        Kviesti("bISamata_ItemClick", Forma, Nothing)
        ' The estimate is reopened from disk to check what bISamata_ItemClick wrote back: the new
        ' price is there and the row's code is unchanged.
        Dim sam = SpreadsheetGear.Factory.GetWorkbook(Path.Combine(S, "samata.xls")).ActiveWorksheet
        Dim b As Integer = Eilute(sam, "Betonuotojas 4 kat.")
        Assert.Equal(12.0, CDbl(Langelis(sam, b, "cKaina").Value), 6)
        Assert.Equal("1000400", Langelis(sam, b, "cKodas").Text)
    End Sub

    <Fact>
    Public Sub Pakeitimai_Samatos_Programai()
        ' File mode (estimate.exe's copy, no EstimateToSave), a new user's options as Load reads them: the edits go to stdout.
        Dim S As String = Path.Combine(Duomenys(), "O001 Bendrastatybiniai darbai -=1ae", "S001 Pamatai -=1ae")
        Samata(Path.Combine(S, "samata.xls"), 0, 0, 0)
        ' Settings are reset and frmMain_Load is called so the options come from defaults, as for
        ' a first-time user.
        Extracts.My.MySettings.Default.Reset()
        Forma.ExtractWhat = "" : Kviesti("frmMain_Load", Forma, EventArgs.Empty)
        Forma.EstimateToSave = ""
        Kviesti("ExtractMED", True)
        ' The captured output is split on NewLine with empty entries dropped, so a trailing line
        ' break adds no empty element.
        Assert.Equal({"MoveToTop", "NoSections", "R|Betonas C25/30|21-0045|m3|86|36,21|Betonas C20/25|21-0045|m3|86|36,21|21", "TheEnd"},
                     Pakeista("cPavadinimas", "Betonas C25/30").Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    ''' <summary>Concrete's cell typed over in the extract, then "Pakeitimai į sąmatą": what is printed for estimate.exe.</summary>
    Private Function Pakeista(ByVal stulpelis As String, ByVal reiksme As Object) As String
        Dim ws = Forma.WorkbookView1.ActiveWorksheet
        Dim r As Integer = Eilute(ws, "Betonas C20/25")
        Langelis(ws, r, stulpelis).Value = reiksme
        Forma.DocumentReady = True
        ' Only the one edited cell is passed as the changed range.
        Kviesti("WorkbookView1_RangeChanged", Forma, Activator.CreateInstance(GetType(SpreadsheetGear.Windows.Forms.RangeChangedEventArgs), BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {Langelis(ws, r, stulpelis)}, Nothing))
        Dim isvestis As New StringWriter, senas As TextWriter = Console.Out
        ' Console output is redirected into a StringWriter to capture what bISamata_ItemClick
        ' prints. The Finally block restores the old writer even if the handler throws, so later
        ' tests still write to the real console.
        Console.SetOut(isvestis)
        Try
            Kviesti("bISamata_ItemClick", Forma, Nothing)
        Finally
            Console.SetOut(senas)
        End Try
        Return isvestis.ToString
    End Function

    <Fact>
    Public Sub Darbo_Jega_Kompleksui()
        ' Complex mode, options off: labour of both objects, equal rows merged, codes and prices cleared.
        Dim K As String = Duomenys()
        ' The Tags are set directly because complex mode reads from EstimateToLoad and opens
        ' nothing in frmDOC first.
        Forma.checkSkyriai.Tag = 0 : Forma.checkKainosSumos.Tag = 0 : Forma.checkKodas.Tag = 0
        Forma.ExtractWhat = "K" : Forma.EstimateToLoad = K
        Kviesti("bDarboJegaRed_ItemClick", Forma, Nothing)
        Dim ws = Forma.WorkbookView1.ActiveWorksheet
        Dim r As Integer = Eilute(ws, "Darbininkas 3 kat.")
        Assert.Equal(32.88, CDbl(Langelis(ws, r, "cKiekis").Value), 2)
        ' A search starting below the first "Darbininkas 3 kat." row must throw, which proves the
        ' two equal rows were merged into one.
        Assert.Throws(Of Exception)(Function() Eilute(ws, "Darbininkas 3 kat.", r + 1))
        ' 1.6 × 12 = 19.2 is the expected "Santechnikas 4 kat." quantity.
        Assert.Equal(1.6 * 12, CDbl(Langelis(ws, Eilute(ws, "Santechnikas 4 kat."), "cKiekis").Value), 6)
        Assert.Equal("", Langelis(ws, r, "cKodas").Text)
        Assert.Equal("", Langelis(ws, r, "cKaina").Text)
        Assert.Equal("Gyvenamasis namas Vilniuje", ws.Cells("B2").Text)
        Assert.Equal("...", ws.Cells("B3").Text)
    End Sub

    <Fact>
    Public Sub Darbo_Sanaudos_Ataskaitoms()
        Dim S As String = Path.Combine(Duomenys(), "O001 Bendrastatybiniai darbai -=1ae", "S001 Pamatai -=1ae")
        Samata(Path.Combine(S, "samata.xls"), 0, 1, 1)
        ' With the button raised before the call, the assertion below shows that ExtractDJa
        ' presses it again.
        Forma.bDarboJegaAtask.Down = False ' as a second click on the pressed button leaves it
        Kviesti("ExtractDJa", True)
        Assert.True(Forma.bDarboJegaAtask.Down)
        Dim ws = Forma.WorkbookView1.ActiveWorksheet
        Dim r As Integer = Eilute(ws, "Betoniniai juostiniai pamatai")
        ' 35,5 m3 × 1,9 h = 67,45 h at 11,20 €/h.
        Assert.Equal(67.45, CDbl(Langelis(ws, r, "cNorma").Value), 6)
        Assert.Equal(11.2, CDbl(Langelis(ws, r, "cKaina").Value), 6)
        ' 67.45 h × 11.20 = 755.44, the row's sum.
        Assert.Equal(755.44, CDbl(Langelis(ws, r, "cSuma").Value), 6)
        Assert.Equal(1067.8, CDbl(Langelis(ws, Eilute(ws, "Iš viso:"), "cSuma").Value), 6)
        ' "Vid. kategorija" is the labour line's code's last three digits over 100: 1000300 is 3, 1000400 is 4.
        Assert.Equal({3.0, 4.0, 3.0}, {"Gruntas kasamas ekskavatoriumi, pakraunant į transportą", "Betoniniai juostiniai pamatai", "Hidroizoliacija bituminė, 2 sluoksniai"}.Select(Function(p) CDbl(Langelis(ws, Eilute(ws, p), "cVidKat").Value)))
    End Sub

    <Fact>
    Public Sub Darbo_Sanaudos_Po_Ikainio_Be_Resursu()
        ' A position with no resource lines just above the concrete one: the concrete position is still listed.
        Dim S As String = Path.Combine(Duomenys(), "O001 Bendrastatybiniai darbai -=1ae", "S001 Pamatai -=1ae", "samata.xls")
        Dim wb = SpreadsheetGear.Factory.GetWorkbook(S)
        With wb.ActiveWorksheet
            Dim r As Integer = Eilute(wb.ActiveWorksheet, "Betoniniai juostiniai pamatai")
            ' Inserting at the concrete row pushes that row down one and leaves a position holding
            ' only a name, with no resource lines under it.
            .Cells(r, 0).EntireRow.Insert()
            .Cells(r, .Cells("cPavadinimas").Column).Value = "Paruošiamieji darbai"
        End With
        wb.Save() : wb.Close()
        Samata(S, 0, 1, 1)
        Kviesti("ExtractDJa", True)
        Dim ws = Forma.WorkbookView1.ActiveWorksheet
        ' The sums match those of the unmodified estimate, so the inserted position changes
        ' neither the concrete row nor the total.
        Assert.Equal(755.44, CDbl(Langelis(ws, Eilute(ws, "Betoniniai juostiniai pamatai"), "cSuma").Value), 6)
        Assert.Equal(1067.8, CDbl(Langelis(ws, Eilute(ws, "Iš viso:"), "cSuma").Value), 6)
    End Sub

    <Fact>
    Public Sub Pagal_Pozymi_Kompleksui()
        ' As MakeExtract("POZ") walks a complex: the first estimate opens the template, each adds its rows flagged 55; the two are sorted by sum, largest first.
        Dim K As String = Duomenys()
        Dim S2 As String = Path.Combine(K, "O002 Vidaus inžinerinės sistemos -=1ae", "S001 Šildymas -=1ae", "samata.xls")
        Dim wb = SpreadsheetGear.Factory.GetWorkbook(S2)
        ' One row in the second object is flagged 55, so each of the two estimates contributes one
        ' matching row.
        Langelis(wb.ActiveWorksheet, Eilute(wb.ActiveWorksheet, "Tvirtinimo detalės"), "cPozymis").Value = 55
        wb.Save() : wb.Close()
        Forma.ePozymis.EditValue = "55"
        Forma.bPagalPozymi.Down = False ' as a second click on the pressed button leaves it
        Samata(Path.Combine(K, "O001 Bendrastatybiniai darbai -=1ae", "S001 Pamatai -=1ae", "samata.xls"), 0, 1, 1)
        ' The first call passes True and the second False, following the order in which
        ' MakeExtract walks the estimates.
        Kviesti("ExtractPoz", True)
        Samata(S2, 0, 1, 1)
        Kviesti("ExtractPoz", False)
        Assert.True(Forma.bPagalPozymi.Down)
        Dim ws = Forma.WorkbookView1.ActiveWorksheet
        ' The first extract row is the one below the cPavadinimas header.
        Dim r As Integer = ws.Cells("cPavadinimas").Row + 1
        Assert.Equal({"Bituminė mastika", "Tvirtinimo detalės", "Iš viso:"}, Enumerable.Range(r, 3).Select(Function(i) Langelis(ws, i, "cPavadinimas").Text).ToArray)
    End Sub

    <Fact>
    Public Sub Spausdinimo_Sritis()
        ' The print document covers the extract down to the "Iš viso" row after rows are inserted.
        Dim S As String = Path.Combine(Duomenys(), "O001 Bendrastatybiniai darbai -=1ae", "S001 Pamatai -=1ae")
        Samata(Path.Combine(S, "samata.xls"), 0, 1, 1)
        Kviesti("ExtractMED", True)
        Dim ws = Forma.WorkbookView1.ActiveWorksheet
        Using d = Forma.CreatePrintDocument(Forma.WorkbookView1.ActiveWorkbook)
            ' Row + RowCount is one past the print area's last row, so "greater than" means the
            ' norm row lies inside the area.
            Assert.True(ws.Range(ws.PageSetup.PrintArea).Row + ws.Range(ws.PageSetup.PrintArea).RowCount > Eilute(ws, "Kitų darbo užmokesčio priskaitymų norma pagal sąmatą:"))
        End Using
    End Sub

    <Fact>
    Public Sub Redagavimas_Sriftas_Ir_Eilutes()
        Dim S As String = Path.Combine(Duomenys(), "O001 Bendrastatybiniai darbai -=1ae", "S001 Pamatai -=1ae")
        Samata(Path.Combine(S, "samata.xls"), 0, 1, 1)
        Kviesti("ExtractMED", True)
        Dim ws = Forma.WorkbookView1.ActiveWorksheet
        Dim r As Integer = Eilute(ws, "Iš viso:")
        ' The cell is selected because the ribbon handlers below act on the selection.
        Langelis(ws, r, "cPavadinimas").Select()
        Forma.bFontBold.Down = True
        Kviesti("bFontBold_ItemClick", Forma, Nothing)
        ' After the insert, "Iš viso:" has moved to r + 1 and must still be bold, while r is now
        ' the inserted row, which the format checks below reuse.
        Kviesti("bInsertRow_ItemClick", Forma, Nothing)
        Assert.True(Langelis(ws, r + 1, "cPavadinimas").Font.Bold)
        Assert.Equal("Iš viso:", Langelis(ws, r + 1, "cPavadinimas").Text)
        ' One more decimal on a whole percentage and on a grouped integer; a date keeps its format.
        Dim gs As String = CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator
        Kviesti("bPercent_ItemClick", Forma, Nothing)
        Kviesti("bIncreaseDecimal_ItemClick", Forma, Nothing)
        Assert.Equal("0,0%", Langelis(ws, r, "cPavadinimas").NumberFormat)
        ' The group separator is taken from the current culture, so the format string matches the
        ' one the handler expects to extend.
        Langelis(ws, r, "cPavadinimas").NumberFormat = "#" & gs & "##0"
        Kviesti("bIncreaseDecimal_ItemClick", Forma, Nothing)
        Assert.Equal("#" & gs & "##0,0", Langelis(ws, r, "cPavadinimas").NumberFormat)
        Langelis(ws, r, "cPavadinimas").NumberFormat = "yyyy-mm-dd"
        Kviesti("bIncreaseDecimal_ItemClick", Forma, Nothing)
        Assert.Equal("yyyy-mm-dd", Langelis(ws, r, "cPavadinimas").NumberFormat)
    End Sub

    <Fact>
    Public Sub Irengimai_Objektams_Be_Skyriu()
        ' As MakeExtract("IRENG") walks a complex with "Skyriai" off: O001 has no equipment, O002 the boiler; SumEquals after each object.
        Dim K As String = Duomenys()
        Samata(Path.Combine(K, "O001 Bendrastatybiniai darbai -=1ae", "S001 Pamatai -=1ae", "samata.xls"), 0, 1, 1)
        Kviesti("ExtractIreng", True)
        ' SumEquals runs after each object's rows are added, as the walk over the complex does.
        Kviesti("SumEquals")
        Samata(Path.Combine(K, "O002 Vidaus inžinerinės sistemos -=1ae", "S001 Šildymas -=1ae", "samata.xls"), 0, 1, 1)
        Kviesti("ExtractIreng", False)
        Kviesti("SumEquals")
        Dim ws = Forma.WorkbookView1.ActiveWorksheet
        ' The cEilNr header must still read "Eil. Nr." after both objects have been extracted.
        Assert.Equal("Eil. Nr.", ws.Cells("cEilNr").Text)
        Dim r As Integer = Eilute(ws, "Dujinis katilas 24 kW")
        Assert.Equal(1650.0, CDbl(Langelis(ws, r, "cSuma").Value), 2)
        Assert.Equal(1650.0, CDbl(Langelis(ws, Eilute(ws, "Iš viso:"), "cSuma").Value), 2)
    End Sub

    <Fact>
    Public Sub Pakeitimai_Samatos_Programai_Be_Kainu_Ir_Kodu()
        ' Prices and codes hidden: the line for estimate.exe carries the row's own code and price.
        Dim S As String = Path.Combine(Duomenys(), "O001 Bendrastatybiniai darbai -=1ae", "S001 Pamatai -=1ae")
        Samata(Path.Combine(S, "samata.xls"), 0, 0, 0)
        Forma.EstimateToSave = ""
        Kviesti("ExtractMED", True)
        ' Contains is used because the printed output holds other lines around the row line.
        Assert.Contains("R|Betonas C20/25|21-0045|m3|86|40|Betonas C20/25|21-0045|m3|86|36,21|21", Pakeista("cKiekis", 40))
    End Sub

    ''' <summary>The materials extract's preview page: the wrapped header "Mato vnt." shows both its lines (in a header row
    ''' one line high the bottom-aligned cell showed "vnt." alone). The mechanisms extract previewed next shows its own page,
    ''' not the materials one.</summary>
    <Fact>
    Public Sub Medziagu_Antraste_Visa_Perziuroje()
        Samata(Path.Combine(Duomenys(), "O001 Bendrastatybiniai darbai -=1ae", "S001 Pamatai -=1ae", "samata.xls"), 0, 1, 1)
        ' lapas keeps the rendered page of the first preview only; vaizdai keeps one screenshot of
        ' the preview control per extract.
        Dim lapas As Drawing.Bitmap = Nothing, vaizdai As New List(Of Drawing.Bitmap)
        For Each israska As String In {"ExtractMED", "ExtractMECH"}
            Kviesti(israska, True)
            ' The handler casts the object it receives to PrintPreview, captures the control's
            ' image and closes the window so the loop can go on to the next extract.
            Atsakant(Sub() Kviesti("bSpausdinti_ItemClick", Forma, Nothing),
                     Sub(m)
                         With CType(m, PrintPreview).PrintPreviewControl1
                             vaizdai.Add(New Drawing.Bitmap(.Width, .Height))
                             .DrawToBitmap(vaizdai.Last, New Drawing.Rectangle(0, 0, .Width, .Height))
                             If lapas Is Nothing Then lapas = Perziura(.Document)
                         End With
                         m.Close()
                     End Sub)
        Next
        Dim w As Integer = vaizdai(0).Width
        ' Each linear index i maps to pixel (i Mod w, i \ w); a single differing pixel is enough
        ' to prove the second preview is not a repeat of the first.
        Assert.True(Enumerable.Range(0, w * vaizdai(0).Height).Any(Function(i) vaizdai(0).GetPixel(i Mod w, i \ w) <> vaizdai(1).GetPixel(i Mod w, i \ w)), "rodo ankstesnę išranką")
        ' The text lines above the header row's lower border (the first border line under the title's), up to the empty rows.
        Dim tamsu = Function(y As Integer) Enumerable.Range(0, lapas.Width).Any(Function(x) lapas.GetPixel(x, y).GetBrightness() < 0.5)
        Dim linijos As List(Of Integer) = Langai.Linijos(lapas)
        ' The scan starts one pixel above the first line found more than two pixels below the
        ' first entry of linijos.
        Dim y0 As Integer = linijos.First(Function(y) y > linijos(0) + 2) - 1, eilutes As Integer = 0, tuscia As Integer = 0
        ' The scan moves upward and stops after 8 light rows in a row. A text line is counted at
        ' each dark row whose lower neighbour is light, which is the bottom edge of each dark run.
        ' Two wrapped lines separated by a light gap give 2.
        While tuscia < 8
            If tamsu(y0) AndAlso Not tamsu(y0 + 1) Then eilutes += 1
            tuscia = If(tamsu(y0), 0, tuscia + 1)
            y0 -= 1
        End While
        Assert.Equal(2, eilutes)
    End Sub

End Class
