Imports ObjectEstimate

''' <summary>objectestimate.exe: the object estimate from its estimates, in both form kinds.</summary>
<Collection("Ataskaitos")>
Public Class ObjectEstimateTests

    <Fact>
    Public Sub Objektine_Su_PVM_Ir_Su_Irengimais()
        Dim O As String = Path.Combine(StatementReportsTests.Duomenys(), "1 Pagrindinis pastatas -=1ae")
        Dim Forma As frmMain = ObjectEstimate.My.MyProject.Forms.frmMain
        Forma.optionsForm = New DevExpress.XtraBars.BarEditItem() With {.EditValue = CShort(1)}
        ' As Sarasas.vb passes it: path|Sudarytojas|vadovas|pastabos|full name|template|O
        GatherData.CreateNew(O & "|Ona|Petras||Pagrindinis pastatas|Standartinė|O")
        Assert.True(GatherData.tOpenImmediately)
        Assert.True(File.Exists(Path.Combine(O, "objektine -=1ae", "objektine.xls")))
        Dim ws = Forma.WorkbookView1.ActiveWorksheet
        Dim s1 As Integer = ws.Cells("cEilNr").Row + 1
        Assert.Equal("S1", ws.Cells(s1, ws.Cells("cKodas").Column).Text)
        Assert.Equal(4841.21, CDbl(ws.Cells(s1, ws.Cells("cViso").Column).Value), 2)
        Assert.Equal(840.21, CDbl(ws.Cells(s1, ws.Cells("cIreng_PVM").Column).Value), 2)
        Assert.Equal("PVM", ws.Cells("cIreng_PVM").Text)
        ' The "Iš viso" row shows its sums as the rows above it: D 1400,00 + 1840,00.
        Assert.Equal("3240,00", ws.Cells(ws.Cells("cTotal").Row, ws.Cells("cDarbas").Column).Text)

        ' "Forma su įrengimais": equipment 500 with VAT.
        Forma.optionsForm.EditValue = CShort(2)
        GatherData.CreateNew(Path.Combine(O, "objektine -=1ae", "objektine.xls"))
        ws = Forma.WorkbookView1.ActiveWorksheet
        Assert.Equal(605.0, CDbl(ws.Cells(s1, ws.Cells("cIreng_PVM").Column).Value), 2)
        Assert.Equal("Įrengimai", ws.Cells("cIreng_PVM").Text)
        ' Rebuilt from the object's properties.dat: line 1 is its section, not who made it.
        Assert.Equal("Sudarė: ; Vadovas: Petras", ws.Cells(4, 2).Text)
        ' In thousands: 1,400 + 1,840.
        Forma.optionsNumberFormat.EditValue = CShort(3)
        GatherData.CreateNew(Path.Combine(O, "objektine -=1ae", "objektine.xls"))
        Forma.optionsNumberFormat.EditValue = CShort(1)
        ws = Forma.WorkbookView1.ActiveWorksheet
        Assert.Equal("3,240", ws.Cells(ws.Cells("cTotal").Row, ws.Cells("cDarbas").Column).Text)
    End Sub

    <Fact>
    Public Sub Issaugota_Objektine_Atidaroma_Ne_Sudaroma_Is_Naujo()
        Dim O As String = Path.Combine(StatementReportsTests.Duomenys(), "1 Pagrindinis pastatas -=1ae")
        Dim Forma As frmMain = ObjectEstimate.My.MyProject.Forms.frmMain
        GatherData.CreateNew(O & "|Ona|Petras||Pagrindinis pastatas|Standartinė|O")
        Forma.WorkbookView1.ActiveWorksheet.Cells(6, 2).Value = "Pastaba"
        Forma.bSaveAs.PerformClick()
        Dim xls As String = Path.Combine(O, "objektine -=1ae", "objektine.xls")
        Dim pries As Byte() = File.ReadAllBytes(xls)
        ' Started as Lists reopens it; a rebuild would save over the file within a few seconds.
        Using p As Diagnostics.Process = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "objectestimate.exe") & """ " & xls) With {.UseShellExecute = False})
            Threading.Thread.Sleep(10000)
            p.Kill()
        End Using
        Assert.Equal(pries, File.ReadAllBytes(xls))
    End Sub

End Class
