Imports ComplexEstimate

''' <summary>complexestimate.exe: the complex summary from the objects' estimates, reopened and recalculated.</summary>
<Collection("Ataskaitos")>
Public Class ComplexEstimateTests

    <Fact>
    Public Sub Suvestine_Sukuriama_Atidaroma_Perskaiciuojama()
        Dim K As String = StatementReportsTests.Duomenys()
        Dim Forma As frmMain = ComplexEstimate.My.MyProject.Forms.frmMain
        ' As Sarasas.vb passes it: path|Sudarytojas|6 lines of properties.dat|template|N
        GatherData.CreateNew(K & "|Ona|UAB Užsakovas|UAB Rangovas|Sutartis Nr. 5|Jonas Jonaitis||Vilniaus mokykla|Standartinė|N")
        Dim failas As String = Path.Combine(K, "suvestine -=1ae", "suvestine.xls")
        Assert.True(File.Exists(failas))
        Assert.False(GatherData.tOpenImmediately)
        Dim ws = Forma.WorkbookView1.ActiveWorksheet
        ' Object 1 (skyrius 2): S1 4841,21 + S2 with VAT; object 2 (skyrius 3) just above cTotal3.
        Dim o1 As Integer = ws.Cells("cTotal2").Row - 1
        Assert.Equal("Pagrindinis pastatas", ws.Cells(o1, ws.Cells("cPavadinimas").Column).Text)
        Dim o2 As Integer = ws.Cells("cTotal3").Row - 1
        Assert.Equal("2", ws.Cells(o2, ws.Cells("cKodas").Column).Text)
        Dim suma2 As Double = CDbl(ws.Cells(o2, ws.Cells("cSuma").Column).Value)
        Assert.True(suma2 > 0)

        ' Reopened from the file, the sums are read again from the estimates.
        ws.Cells(o2, ws.Cells("cSuma").Column).Value = 0
        GatherData.ReloadSums()
        Assert.Equal(suma2, CDbl(Forma.WorkbookView1.ActiveWorksheet.Cells(o2, ws.Cells("cSuma").Column).Value), 2)
    End Sub

End Class
