Imports ComplexEstimate

''' <summary>complexestimate.exe: the complex summary from the objects' estimates (reopening and recalculating read Command(), run from the exe).</summary>
<Collection("Ataskaitos")>
Public Class ComplexEstimateTests

    <Fact>
    Public Sub Suvestine_Sukuriama_Is_Objektu_Samatu()
        Dim K As String = StatementReportsTests.Duomenys()
        Dim Forma As frmMain = ComplexEstimate.My.MyProject.Forms.frmMain
        ' As Sarasas.vb passes it: path|Sudarytojas|6 lines of properties.dat|template|N
        GatherData.CreateNew(K & "|Ona|UAB Užsakovas|UAB Rangovas|Sutartis Nr. 5|Jonas Jonaitis||Vilniaus mokykla|Standartinė|N")
        Dim failas As String = Path.Combine(K, "suvestine -=1ae", "suvestine.xls")
        Assert.True(File.Exists(failas))
        Assert.False(GatherData.tOpenImmediately)
        Dim ws = Forma.WorkbookView1.ActiveWorksheet
        ' Each object sums its estimates' 4000-17 above the total of its skyrius (properties.dat line 1):
        ' object 1 (skyrius 2) S1 4841,21 + S2 5568,42, object 2 (skyrius 3) S3 2662,97.
        Dim o1 As Integer = ws.Cells("cTotal2").Row - 1
        Assert.Equal("Pagrindinis pastatas", ws.Cells(o1, ws.Cells("cPavadinimas").Column).Text)
        Dim o2 As Integer = ws.Cells("cTotal3").Row - 1
        Assert.Equal("2", ws.Cells(o2, ws.Cells("cKodas").Column).Text)
        Assert.Equal(10409.63, CDbl(ws.Cells(o1, ws.Cells("cSuma").Column).Value), 2)
        Assert.Equal(2662.97, CDbl(ws.Cells(o2, ws.Cells("cSuma").Column).Value), 2)
        Assert.Equal(2662.97, CDbl(ws.Cells("cTotal3").Offset(0, ws.Cells("cSuma").Column).Value), 2)
        ' The total rows show their sums as the rows above them: equipment 605,00, and 605,00 + 363,00 in all.
        Assert.Equal("605,00", ws.Cells("cTotal2").Offset(0, ws.Cells("cIrengimai").Column).Text)
        Assert.Equal("968,00", ws.Cells("cTotal9").Offset(1, ws.Cells("cIrengimai").Column).Text)

        ' An estimate without its 4000-17 row is named in a message, not left out unsaid.
        K = StatementReportsTests.Duomenys()
        Dim wb = SpreadsheetGear.Factory.GetWorkbook(Path.Combine(K, "2 Sandėlis -=1ae", "S3 Grindys -=1ae", "samata.xls"))
        wb.ActiveWorksheet.UsedRange.Replace("4000-17", "", SpreadsheetGear.LookAt.Whole)
        wb.Save() : wb.Close()
        Assert.Contains(Atsakant(Sub() GatherData.CreateNew(K & "|Ona|UAB Užsakovas|UAB Rangovas|Sutartis Nr. 5|Jonas Jonaitis||Vilniaus mokykla|Standartinė|N")), Function(t) t.Contains("S3 Grindys"))
    End Sub

End Class
