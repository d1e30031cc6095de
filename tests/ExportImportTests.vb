Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports ExportImport

' 004_ExportImport (exportimport.exe): each job through the program's own code on its default form
' instances, on a copy of the DOCS sample estimate and on inputs in tests/data/ExportImport.
Public Class ExportImportTests
    Implements IDisposable

    Private ReadOnly Aplankas As String
    Private ReadOnly Samata As String
    Private Shared ReadOnly Duomenys As String = Path.Combine(Directory.GetParent(Application.StartupPath).FullName, "tests", "data", "ExportImport")

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("lt-LT")
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("lt-LT")
        Aplankas = Path.Combine(Path.GetTempPath(), "ExportImportTests_" & Guid.NewGuid().ToString("N"))
        Dim s As String = Path.Combine(Aplankas, "K777 Namas -=1ae", "O055 Statyba -=1ae", "S009 Pamatai -=1ae")
        Directory.CreateDirectory(s)
        Samata = Path.Combine(s, "samata.xls")
        File.Copy(Path.Combine(Directory.GetParent(Application.StartupPath).FullName, "DOCS", "K001 Gyvenamasis namas Vilniuje -=1ae", "O001 Bendrastatybiniai darbai -=1ae", "S001 Pamatai -=1ae", "samata.xls"), Samata)
        Forma.ListBox1.Items.Clear()
        Forma.Button2.Tag = ""
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Aplankas, True)
    End Sub

    Private Shared ReadOnly Property Forma As frmMainMinimal
        Get
            Return ExportImport.My.MyProject.Forms.frmMainMinimal
        End Get
    End Property

    Private Shared ReadOnly Property Lapas As SpreadsheetGear.IWorksheet
        Get
            Return ExportImport.My.MyProject.Forms.frmSPG.WorkbookView1.ActiveWorksheet
        End Get
    End Property

    ''' <summary>The estimate opened in frmSPG, as the E|… launch does before an export.</summary>
    Private Sub Atidaryta(Optional ByVal failas As String = "")
        With ExportImport.My.MyProject.Forms.frmSPG.WorkbookView1
            .ActiveWorkbookSet.Workbooks.Close()
            .ActiveWorkbookSet.Workbooks.Open(If(failas = "", Samata, failas))
        End With
    End Sub

    ''' <summary>Runs a job as Langai.Atsakant does, pressing OK on the program's own dialogs.</summary>
    Private Shared Function Atsakant(ByVal darbas As Action, Optional ByVal failas As String = "") As List(Of String)
        Return Langai.Atsakant(darbas, Sub(m)
                                           If TypeOf m Is frmSelectVariants Then CType(m, frmSelectVariants).ListBoxControl1.SetSelected(0, True)
                                           If TypeOf m Is frmSistela OrElse TypeOf m Is frmSelectVariants Then m.AcceptButton.PerformClick()
                                       End Sub, failas)
    End Function

    ''' <summary>The codes of the rates (rows with an empty cPozymis) of the estimate in frmSPG.</summary>
    Private Shared Function Eilute(ByVal pozymis As String) As Integer
        Return Lapas.Cells.Find(pozymis, Lapas.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row
    End Function

    Private Shared Function Kodai() As String()
        Dim k As New List(Of String)
        Dim p As Integer = Lapas.Cells("cPozymis").Column
        For r As Integer = Lapas.Cells("cPavadinimas").Row + 1 To Lapas.UsedRange.RowCount
            If Val(Lapas.Cells(r, p).Text) >= 4000 Then Exit For
            If Lapas.Cells(r, p).Text = "" AndAlso Lapas.Cells(r, Lapas.Cells("cKodas").Column).Text <> "" Then k.Add(Lapas.Cells(r, Lapas.Cells("cKodas").Column).Text)
        Next
        Return k.ToArray()
    End Function

    <Fact>
    Public Sub Automatinis_Importas_Atpazista_Savo_Samata()
        Forma.dFileOpen.FileName = Samata
        Import.xlsDocLoaded = False
        Import.Import_Intelligent()
        Assert.Contains("Sąmata: Pamatai", Forma.ListBox1.Items.Cast(Of String))
        Assert.Contains("Kompleksas: Gyvenamasis namas Vilniuje", Forma.ListBox1.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub IS_Importas_Issaugo_Samata_Ir_Dat()
        ' As IS|<target>: the import dialog, then the estimate saved to the target and its name to .dat.
        Dim tikslas As String = Path.Combine(Aplankas, "tempimport.xls")
        Forma.Button2.Tag = tikslas
        Forma.PictureBox5.Tag = ""
        Import.xlsDocLoaded = False
        Atsakant(Sub() GetType(frmMainMinimal).GetMethod("Button1_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Forma, {Forma, EventArgs.Empty}), Samata)
        ' The job ends with Application.Exit; its quit message is taken here so later dialogs still run.
        Application.DoEvents()
        Assert.True(File.Exists(tikslas))
        Assert.Equal("Pamatai", File.ReadAllLines(Path.Combine(Aplankas, "tempimport.dat"))(0))
    End Sub

    <Fact>
    Public Sub Eksportas_I_Xls_Ir_Teksta()
        Atidaryta()
        Dim xls As String = Path.Combine(Aplankas, "kopija.xls")
        Dim txt As String = Path.Combine(Aplankas, "kopija.txt")
        Export.Export_ExcelXLS(xls)
        Atsakant(Sub() Export.Export_TXT(txt))
        Assert.Equal(SpreadsheetGear.FileFormat.Excel8, SpreadsheetGear.Factory.GetWorkbook(xls).FileFormat)
        Assert.Contains("Betoniniai juostiniai pamatai", File.ReadAllText(txt))
    End Sub

    <Fact>
    Public Sub Eksportas_I_PDF()
        Atidaryta()
        Dim pdf As String = Path.Combine(Aplankas, "samata.pdf")
        ' Opening the PDF in a viewer afterwards fails under Mono (no shell handler for a data file).
        Record.Exception(Sub() Export.Export_PDF(pdf))
        Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(File.ReadAllBytes(pdf), 0, 4))
    End Sub

    <Fact>
    Public Sub Eksportas_I_USF()
        Atidaryta()
        Dim usf As String = Path.Combine(Aplankas, "samata.usf")
        Export.VariantsToExport = ""
        Export.Export_Universal(usf, Samata)
        Dim x = System.Xml.Linq.XDocument.Load(usf)
        Assert.Equal("K777", x.Root.Element("Kodas").Value)
        Dim darbai = x.Descendants("Darbas").ToList()
        Assert.Equal(3, darbai.Count)
        Assert.Equal("E6-5", darbai(1).Element("Kodas").Value)
    End Sub

    <Fact>
    Public Sub ProSama_Eksportas_Ir_Importas()
        Atidaryta()
        Dim suma As Double = Lapas.Cells("Total").Value
        Dim smt As String = Path.Combine(Aplankas, "samata.smt")
        Export.Export_Prosama(smt)
        System.Xml.Linq.XDocument.Load(smt)
        Assert.True(Langai.Atrakinta(ExportImport.My.MyProject.Forms.frmSPG.WorkbookView1))
        Forma.dFileOpen.FileName = smt
        Import.Import_ProSama()
        Dim i As Integer = Forma.ListBox1.Items.Cast(Of String).ToList().FindIndex(Function(x) x.StartsWith("      ["))
        Import.ImportSpecificEstimateFromList(i)
        Assert.Equal({"E1-12", "E6-5", "E11-3"}, Kodai())
        ' The file's BasePrice is in the estimate's currency: the round trip gives back the same total.
        Assert.Equal(suma, CDbl(Lapas.Cells("Total").Value), 2)
        ' Names and units holding "&", "<" or ">": the file stays well-formed and reads back the same.
        Atidaryta()
        Dim pav As Integer = Lapas.Cells("cPavadinimas").Column
        Lapas.Cells("Samata").Value = "Pamatai & sienos"
        Lapas.Cells(Eilute("E6-5"), pav).Value = "Pamatai <juostiniai> & monolitiniai"
        Lapas.Cells(Eilute("21-0045"), pav).Value = "Betonas C20/25 & priedai"
        Lapas.Cells(Eilute("21-0045"), Lapas.Cells("cMatoVnt").Column).Value = "m3 <&>"
        Export.Export_Prosama(smt)
        System.Xml.Linq.XDocument.Load(smt)
        Forma.dFileOpen.FileName = smt
        Import.Import_ProSama()
        i = Forma.ListBox1.Items.Cast(Of String).ToList().FindIndex(Function(x) x.StartsWith("      ["))
        Assert.EndsWith("] Pamatai & sienos", Forma.ListBox1.Items(i))
        Import.ImportSpecificEstimateFromList(i)
        Assert.Equal("Pamatai <juostiniai> & monolitiniai", Lapas.Cells(Eilute("E6-5"), pav).Text)
        Assert.Equal("Betonas C20/25 & priedai", Lapas.Cells(Eilute("21-0045"), pav).Text)
        Assert.Equal("m3 <&>", Lapas.Cells(Eilute("21-0045"), Lapas.Cells("cMatoVnt").Column).Text)
    End Sub

    <Fact>
    Public Sub Eksportas_I_Astera_Ir_Importas()
        Atidaryta()
        Dim suma As Double = Lapas.Cells("Total").Value
        Dim astera As String = Path.Combine(Aplankas, "astera.xls")
        Export.Export_Astera(astera)
        Dim ws = SpreadsheetGear.Factory.GetWorkbookSet(New CultureInfo("lt-LT")).Workbooks.Open(astera).ActiveWorksheet
        Assert.Equal("11", ws.Cells("C1").Text)
        Assert.Equal("E6-5", ws.Cells(13, 2).Text)
        Assert.Equal("1000400", ws.Cells(14, 2).Text)
        Assert.Equal("Pamatai", ws.Cells("B8").Text)
        ' The header's "Suma:" carries the estimate's sum.
        Assert.Equal(suma, CDbl(ws.Cells("val").Value), 2)
        Assert.Equal(0.21, CDbl(ws.Cells(29, 9).Value), 3)
        Forma.dFileOpen.FileName = astera
        Import.xlsDocLoaded = False
        Assert.Empty(Atsakant(Sub() Import.Import_Intelligent()))
        ' The template's sum is in euro, which the import takes at 3,4528 over the estimate's rate.
        Assert.Equal(suma * 3.4528 / Lapas.Cells("Valiuta_Kursas").Value, CDbl(Lapas.Cells("Total").Value), 2)
    End Sub

    <Fact>
    Public Sub Astera_Importas()
        Forma.dFileOpen.FileName = Path.Combine(Duomenys, "astera.xls")
        Import.xlsDocLoaded = False
        Assert.Empty(Atsakant(Sub() Import.Import_Intelligent()))
        Assert.Contains("Sąmata: Pamatai", Forma.ListBox1.Items.Cast(Of String))
        Assert.Equal({"E1-12", "E6-5", "E11-3"}, Kodai())
        Assert.Equal(0.21, CDbl(Lapas.Cells(Eilute("4000-16"), Lapas.Cells("cDarbas").Column).Value), 3)
        Assert.Null(Lapas.Cells.Find("@", Nothing, SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Part))
        ' As IK|<list folder>|K010|Asteros with a broken copy of the workbook picked: the complex import says it failed.
        Dim sugadintas As String = Path.Combine(Aplankas, "A12_03_005.xls")
        File.WriteAllBytes(sugadintas, File.ReadAllBytes(Path.Combine(Duomenys, "astera.xls")).Take(512).ToArray())
        Assert.NotEmpty(Atsakant(Sub() Import.Import_Astera_Kompleksas(sugadintas, Aplankas & Path.DirectorySeparatorChar & "|K010|Asteros")))
        ' The program exits after this job, which lets go of the workbook lock the failed open still held.
        ExportImport.My.MyProject.Forms.frmDOC.WorkbookView1.ReleaseLock()
    End Sub

    <Fact>
    Public Sub Sistela_Eksportas_Ir_Importas()
        Atidaryta()
        Forma.Button2.Tag = Path.GetDirectoryName(Samata)
        Dim dbf As String = Path.Combine(Aplankas, "pamatai.dbf")
        Dim pranesimai = Atsakant(Sub() Export.Export_Sistela(dbf))
        Assert.Empty(pranesimai)
        Forma.dFileOpen.FileName = Path.Combine(Aplankas, "npamatai.dbf")
        Assert.Empty(Atsakant(Sub() Import.Import_Sistela()))
        Dim i As Integer = Forma.ListBox1.Items.Cast(Of String).ToList().FindIndex(Function(x) x.StartsWith("      ["))
        Import.ImportSpecificEstimateFromList(i)
        Assert.Equal({"E1-12", "E6-5", "E11-3"}, Kodai())
        ' A priced line above the first section header: it is filed under section 1 with the
        ' section's own lines, so every line comes back under the one section of the n table.
        Atidaryta()
        Lapas.Cells(Eilute("E6-5"), 0).EntireRow.Insert()
        Lapas.Cells(Eilute("E6-5") - 1, Lapas.Cells("cPozymis").Column).Value = "1000"
        Lapas.Cells(Eilute("E6-5") - 1, Lapas.Cells("cPavadinimas").Column).Value = "Skyrius 1. Pamatai"
        Assert.Empty(Atsakant(Sub() Export.Export_Sistela(Path.Combine(Aplankas, "skyrius.dbf"))))
        Forma.dFileOpen.FileName = Path.Combine(Aplankas, "nskyrius.dbf")
        Assert.Empty(Atsakant(Sub() Import.Import_Sistela()))
        Import.ImportSpecificEstimateFromList(Forma.ListBox1.Items.Cast(Of String).ToList().FindIndex(Function(x) x.StartsWith("      [")))
        Assert.Equal({"E1-12", "E6-5", "E11-3"}, Kodai())
    End Sub

    <Fact>
    Public Sub Sistela_Eksportas_Kai_Pavadinime_Bruksnys()
        ' Saved as "pamatai-2.dbf": the tables are written under the name without the dash, and read back.
        Atidaryta()
        Forma.Button2.Tag = Path.GetDirectoryName(Samata)
        Assert.Empty(Atsakant(Sub() Export.Export_Sistela(Path.Combine(Aplankas, "pamatai-2.dbf"))))
        Forma.dFileOpen.FileName = Path.Combine(Aplankas, "npamatai2.dbf")
        Assert.Empty(Atsakant(Sub() Import.Import_Sistela()))
        Import.ImportSpecificEstimateFromList(Forma.ListBox1.Items.Cast(Of String).ToList().FindIndex(Function(x) x.StartsWith("      [")))
        Assert.Equal({"E1-12", "E6-5", "E11-3"}, Kodai())
    End Sub

    <Fact>
    Public Sub Eksportas_I_USF_Be_Sodros_Eilutes()
        ' An estimate without the social insurance total (4000-09): the file is written, with no SODRA.
        Atidaryta()
        Lapas.Cells(Eilute("4000-09"), 0).EntireRow.Delete()
        Lapas.Workbook.Save()
        Dim usf As String = Path.Combine(Aplankas, "samata.usf")
        Export.VariantsToExport = ""
        Export.Export_Universal(usf, Samata)
        Dim x = System.Xml.Linq.XDocument.Load(usf)
        Assert.Empty(x.Descendants("SODRA"))
        Assert.Equal(3, x.Descendants("Darbas").Count)
    End Sub

    <Fact>
    Public Sub Samata_2004_Importuojama()
        Dim smt As String = Path.Combine(Aplankas, "samata.smt")
        File.Copy(Path.Combine(Duomenys, "samata2004.smt"), smt)
        Dim xls As String = Path.Combine(Aplankas, "is2004.xls")
        Import.Import_SES2004(smt, xls)
        Atidaryta(xls)
        Assert.Equal({"K6-1"}, Kodai())
        ' The labourer's code stays as typed, not a date; the header keeps no placeholder.
        Assert.Equal("1-03", Lapas.Cells(Lapas.Cells.Find("K6-1", Nothing).Row + 1, Lapas.Cells("cKodas").Column).Text)
        Assert.Null(Lapas.Cells.Find("@", Nothing, SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Part))
        ' Rates 560,16 with 2 % extra materials, 30 % social insurance and 21 % VAT.
        Assert.Equal(695.86, CDbl(Lapas.Cells("Total").Value), 2)
    End Sub

    <Fact>
    Public Sub Aktas_Is_Saraso_Eksportuojamas_I_USF()
        ' As Lists' "Naujas aktas pagal sąmatą" (estimate.exe it starts is ended), then EX|<aktas.xls>|USF.
        Dim s = New DevExpress.XtraTreeList.TreeList().AppendNode(New Object() {"S009 Pamatai"}, Nothing, Path.GetDirectoryName(Samata) & "|S009|0")
        Dim pries = Vaikai().Select(Function(p) p.Id).ToList()
        Langai.Atsakant(Sub() Lists.Sarasas.Aktas_New(s, True), Sub(f) If TypeOf f Is Lists.frmAktas Then CType(f, Lists.frmAktas).Button1.PerformClick())
        For Each p In Vaikai().Where(Function(v) Not pries.Contains(v.Id))
            p.Kill()
        Next
        Dim aktas As String = Directory.GetFiles(Path.GetDirectoryName(Samata), "aktas.xls", SearchOption.AllDirectories).Single()
        Atidaryta(aktas)
        Dim usf As String = Path.Combine(Aplankas, "aktas.usf")
        Export.Export_Universal(usf, aktas)
        Assert.Equal(3, System.Xml.Linq.XDocument.Load(usf).Descendants("Darbas").Count)
    End Sub

    <Fact>
    Public Sub Eksportas_I_MS_Project()
        Atidaryta()
        Dim mpp As String = Path.Combine(Aplankas, "samata.mpp")
        ExportProject.ExportToProject(mpp)
        Dim ns As System.Xml.Linq.XNamespace = "http://schemas.microsoft.com/project"
        Dim x = System.Xml.Linq.XDocument.Load(mpp)
        Assert.Contains("Betoniniai juostiniai pamatai", x.Descendants(ns + "Task").Select(Function(t) t.Element(ns + "Name").Value))
        Assert.Equal(2, x.Descendants(ns + "PredecessorLink").Count)
    End Sub

    <Fact>
    Public Sub AECOSim_Duomenys_Tampa_Samata()
        Dim dat As String = Path.Combine(Aplankas, "FromAECOSIM_res.dat")
        File.Copy(Path.Combine(Duomenys, "FromAECOSIM_res.dat"), dat)
        Import.InitializeEstimate()
        Import.LoadEstimate(dat)
        Assert.True(Langai.Atrakinta(ExportImport.My.MyProject.Forms.frmDOC.WorkbookView1))
        Atidaryta(Path.Combine(Aplankas, "samata.xls"))
        Dim r As Integer = Lapas.Cells("cPavadinimas").Row
        Assert.Equal("Skyrius Sienos", Lapas.Cells(r + 1, 1).Text)
        Assert.Equal("E8-1", Lapas.Cells(r + 3, 2).Text)
        Dim suma As Integer = Lapas.Cells("cSuma").Column
        Assert.Equal(CDbl(Lapas.Cells(r + 3, suma).Value), CDbl(Lapas.Cells(Eilute("1000-01"), suma).Value), 2)
    End Sub

    <Fact>
    Public Sub Kompleksas_2004_Importuojamas_I_Sarasa()
        ' As IK|<list folder>|… with a kdata.ini picked (also each complex of /FullFromSES2004 and,
        ' one level down, IO with an odata.ini): the 2004 tree becomes complex, object and estimate folders.
        Dim k As String = Path.Combine(Aplankas, "2004", "0007.A01")
        Dim s As String = Path.Combine(k, "0003.A01", "0012.A02")
        Directory.CreateDirectory(s)
        Dim cp As Text.Encoding = Text.Encoding.GetEncoding(1257)
        File.WriteAllText(Path.Combine(k, "kdata.ini"), "Pavadinimas=Mokykla" & vbCrLf & "Uzsakovas=Savivaldybė" & vbCrLf, cp)
        File.WriteAllText(Path.Combine(k, "0003.A01", "odata.ini"), "Pavadinimas=Sporto salė" & vbCrLf & "Skyrius=2" & vbCrLf, cp)
        File.WriteAllText(Path.Combine(s, "sdata.ini"), "Pavadinimas=Stogas" & vbCrLf, cp)
        File.Copy(Path.Combine(Duomenys, "samata2004.smt"), Path.Combine(s, "samata.smt"))
        Import.Import_SES2004_Kompleksas(k, Aplankas & Path.DirectorySeparatorChar)
        Dim kompleksas As String = Path.Combine(Aplankas, "0007 Mokykla -=1ae")
        Assert.Equal("Savivaldybė", File.ReadAllLines(Path.Combine(kompleksas, "properties.dat"))(0))
        Atidaryta(Path.Combine(kompleksas, "0003 Sporto salė -=1ae", "0012 Stogas -=2ae", "samata.xls"))
        Assert.Equal({"K6-1"}, Kodai())
    End Sub

    <Fact>
    Public Sub Sistela_Kompleksas_Importuojamas_I_Sarasa()
        ' As IK|<list folder>|K010|Sistelos with a Sistela .dbf picked: its complex, object and estimate become folders.
        Atidaryta()
        Forma.Button2.Tag = Path.GetDirectoryName(Samata)
        Atsakant(Sub() Export.Export_Sistela(Path.Combine(Aplankas, "pamatai.dbf")))
        Dim sarasas As String = Path.Combine(Aplankas, "DOCS") & Path.DirectorySeparatorChar
        Assert.Empty(Atsakant(Sub() Import.Import_Sistela_Kompleksas(Path.Combine(Aplankas, "npamatai.dbf"), sarasas & "|K010|Sistelos")))
        Dim samatos = Directory.GetFiles(Path.Combine(sarasas, "K010 Sistelos -=1ae"), "samata.xls", SearchOption.AllDirectories)
        Atidaryta(samatos.Single())
        Assert.Equal({"E1-12", "E6-5", "E11-3"}, Kodai())
    End Sub

    <Fact>
    Public Sub ES_Eksportuoja_Pasirinkta_Varianta()
        ' As ES|<estimate folder> from Lists with a second variant beside it: the variant picked in
        ' frmSelectVariants (its first item) is the one written to the USF file.
        Dim antras As String = Path.Combine(Path.GetDirectoryName(Path.GetDirectoryName(Samata)), "S009 Pamatai -=2ue")
        Directory.CreateDirectory(antras)
        File.Copy(Samata, Path.Combine(antras, "samata.xls"))
        Dim usf As String = Path.Combine(Aplankas, "samata.usf")
        Atsakant(Sub() Export.Export_Universal(usf, Path.GetDirectoryName(Samata)))
        Dim variantai = ExportImport.My.MyProject.Forms.frmSelectVariants.ListBoxControl1.Items
        Assert.Equal(2, variantai.Count)
        Dim x = System.Xml.Linq.XDocument.Load(usf)
        Assert.Equal(CStr(variantai(0)), x.Descendants("Variantas").Single().Value)
        ' The codes come from the folder names Lists passes, not the defaults.
        Assert.Equal({"K777", "O055", "S009"}, x.Descendants("Kodas").Take(3).Select(Function(k) k.Value))
        Assert.Equal(3, x.Descendants("Darbas").Count)
    End Sub

    <Fact>
    Public Sub PRJ_Mygtukas_Raso_Project_XML()
        ' As the PRJ button: the Templates/project.xml head with its task, closed into MS Project XML.
        Dim xml As String = Path.Combine(Aplankas, "test.xml")
        ExportProject.ExportToProjectXML("samata.xls", xml)
        Dim ns As System.Xml.Linq.XNamespace = "http://schemas.microsoft.com/project"
        Dim x = System.Xml.Linq.XDocument.Load(xml)
        Assert.Equal("Test", x.Root.Element(ns + "Name").Value)
        Assert.Single(x.Descendants(ns + "Task"))
        Assert.DoesNotContain("@@", File.ReadAllText(xml))
    End Sub

    ''' <summary>The processes this test process started (read from /proc) that are still running.</summary>
    Private Shared Function Vaikai() As List(Of Diagnostics.Process)
        Dim mano As Integer = Diagnostics.Process.GetCurrentProcess().Id
        Return Diagnostics.Process.GetProcesses().Where(Function(p)
                                                              Dim s As String = ""
                                                              Try
                                                                  s = File.ReadAllText("/proc/" & p.Id & "/stat")
                                                              Catch ex As Exception
                                                              End Try
                                                              Return s <> "" AndAlso s.Substring(s.LastIndexOf(")"c) + 2).Split(" "c)(1) = CStr(mano)
                                                          End Function).ToList()
    End Function

    <Fact>
    Public Sub IFC_Mygtukas_Perduoda_Elementus_InsertFromDB()
        ' As the IFC button: the walls of <root>/Downloads/Nuotekos.ifcxml with their properties and
        ' quantities go to TEMP/FromAllPlan.dat, which InsertFromDB /AUTO prices into FromAllPlan_res.dat.
        Dim saknis As String = Directory.GetParent(Application.StartupPath).FullName
        Dim ifc As String = Path.Combine(saknis, "Downloads", "Nuotekos.ifcxml")
        Dim buvo As Boolean = Directory.Exists(Path.GetDirectoryName(ifc))
        Dim savybe = Function(id As String, vardas As String, reiksme As String) String.Join(vbLf, {"<IfcPropertySingleValue id=""" & id & """>", "<Name>" & vardas & "</Name>", "<NominalValue>", "<IfcLabel-wrapper>" & reiksme & "</IfcLabel-wrapper>", "</NominalValue>", "</IfcPropertySingleValue>"})
        Dim rysys = Function(tipas As String, id As String) String.Join(vbLf, {"<IfcRelDefinesByProperties>", "<RelatedObjects>", "<IfcWallStandardCase xsi:nil=""true"" ref=""i1""/>", "</RelatedObjects>", "<RelatingPropertyDefinition>", "<" & tipas & " xsi:nil=""true"" ref=""" & id & """/>", "</RelatingPropertyDefinition>", "</IfcRelDefinesByProperties>"})
        Directory.CreateDirectory(Path.GetDirectoryName(ifc))
        ' InsertFromDB opens the databases dblist.db3 names (DATABASES/…) from the suite's root.
        Environment.CurrentDirectory = saknis
        ' One tag a line and no blank line: the import reads the file line by line.
        File.WriteAllText(ifc, String.Join(vbLf, {"<IfcWallStandardCase id=""i1"">", "</IfcWallStandardCase>", rysys("IfcPropertySet", "i2"), rysys("IfcElementQuantity", "i6"),
            "<IfcPropertySet id=""i2"">", "<IfcPropertySingleValue xsi:nil=""true"" ref=""i3""/>", "<IfcPropertySingleValue xsi:nil=""true"" ref=""i4""/>", "<IfcPropertySingleValue xsi:nil=""true"" ref=""i5""/>", "</IfcPropertySet>",
            savybe("i3", "PavadinimoKodas", "N7-43"), savybe("i4", "STOR", "38"), savybe("i5", "ARMUOTI", "1"),
            "<IfcElementQuantity id=""i6"">", "<IfcQuantityVolume xsi:nil=""true"" ref=""i7""/>", "</IfcElementQuantity>",
            "<IfcQuantityVolume id=""i7"">", "<Name>NetVolume</Name>", "<VolumeValue>12</VolumeValue>", "</IfcQuantityVolume>"}))
        Dim pries = Vaikai().Select(Function(p) p.Id).ToList()
        Dim dat As String = Path.Combine(saknis, "TEMP", "FromAllPlan.dat")
        Dim rezultatas As String = Path.Combine(saknis, "TEMP", "FromAllPlan_res.dat")
        Try
            GetType(frmMainMinimal).GetMethod("Button3_Click_1", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Forma, {Forma, EventArgs.Empty})
            For Each p In Vaikai().Where(Function(v) Not pries.Contains(v.Id))
                If Not p.WaitForExit(120000) Then p.Kill()
            Next
            Assert.Equal({"i1|    PavadinimoKodas=N7-43|    STOR=38|    ARMUOTI=1|    NetVolume=12"}, File.ReadAllLines(dat))
            Dim eilutes As String() = File.ReadAllLines(rezultatas)
            Assert.Equal("C|i1|    PavadinimoKodas=N7-43|    STOR=38|    ARMUOTI=1|    V=12", eilutes(0))
            Assert.StartsWith("I|", eilutes(1))
        Finally
            For Each f In {ifc, dat, rezultatas}
                File.Delete(f)
            Next
            If Not buvo Then Directory.Delete(Path.GetDirectoryName(ifc))
        End Try
    End Sub

    <Fact>
    Public Sub AECOSim_Paleidimas_Issaugo_Samata()
        ' As /AECOSim <file>: InsertFromDB /AUTOAECOSIM prices the model's lines into SAS/FromAECOSIM_res.dat
        ' and .fin, the estimate built from it is saved as SAS/samata.xls and estimate.exe is started on it.
        Dim sas As String = Path.Combine(Directory.GetParent(Application.StartupPath).FullName, "SAS")
        Dim buvo As Boolean = Directory.Exists(sas)
        Dim ivestis As String = Path.Combine(Aplankas, "aecosim.txt")
        File.WriteAllText(ivestis, "FAMILY:Wall;SASID=N7-43 a; STOR=38; ARMUOTI=1; Q=12;" & vbCrLf)
        Dim pries = Vaikai().Select(Function(p) p.Id).ToList()
        Environment.CurrentDirectory = Path.GetDirectoryName(sas)
        ' Should InsertFromDB never answer, the job's wait for the .fin file is ended after 3 minutes.
        Dim sargas As New Threading.Timer(Sub(o) File.WriteAllText(Path.Combine(sas, "FromAECOSIM_res.fin"), ""), Nothing, 180000, Timeout.Infinite)
        Try
            Dim pranesimai = Atsakant(Sub() Import.Import_AECOSim(ivestis))
            ' The last process started is estimate.exe, ended at once; InsertFromDB ends itself.
            Dim naujas As Boolean = True
            For Each p In Vaikai().Where(Function(v) Not pries.Contains(v.Id)).OrderByDescending(Function(v) v.StartTime)
                If Not p.WaitForExit(If(naujas, 0, 60000)) Then p.Kill()
                naujas = False
            Next
            Assert.Empty(pranesimai)
            Assert.Equal("C|FAMILY:Wall;SASID=N7-43 a; STOR=38; ARMUOTI=1; Q=12;", File.ReadAllLines(Path.Combine(sas, "FromAECOSIM_res.dat"))(1))
            Atidaryta(Path.Combine(sas, "samata.xls"))
            Dim r As Integer = Lapas.Cells("cPavadinimas").Row
            Assert.Equal("Skyrius Sienos", Lapas.Cells(r + 1, 1).Text)
            Assert.StartsWith("N7-43", Lapas.Cells(r + 3, 2).Text)
        Finally
            sargas.Dispose()
            If buvo Then
                For Each f In {"FromAECOSIM_res.dat", "FromAECOSIM_res.fin", "samata.xls"}
                    File.Delete(Path.Combine(sas, f))
                Next
            ElseIf Directory.Exists(sas) Then
                Directory.Delete(sas, True)
            End If
        End Try
    End Sub

End Class
