Partial Module Import

    ''' <summary>
    ''' Builds the estimate in frmDOC, where InitializeEstimate left the template open, from the
    ''' lines InsertFromDB writes: "S|group" starts a section, "C|text" is a note and
    ''' "I|item fields~resource fields~…" a rate with its resources. The estimate is saved as
    ''' samata.xls beside datFile.
    ''' </summary>
    Sub LoadEstimate(ByVal datFile As String)
        Dim Eil As Long
        Dim SkyriusAtidarytas As Boolean = False
        With frmDOC.WorkbookView1
            .GetLock()
            Try
                Eil = .ActiveWorksheet.Cells("SAMATA!cPavadinimas").Row
                For Each Eilute As String In IO.File.ReadAllLines(datFile)
                    Select Case Left(Eilute, 2)
                        Case "S|"
                            ' The end row of the open section is passed over first.
                            If SkyriusAtidarytas Then Eil += 1
                            Eil += 1
                            Add_Skyrius(frmDOC.WorkbookView1, "", Mid(Eilute, 3), Eil)
                            SkyriusAtidarytas = True
                        Case "C|"
                            Eil += 1
                            Add_Pastaba(frmDOC.WorkbookView1, Mid(Eilute, 3), Eil)
                        Case "I|"
                            Eil += 1
                            Add_Ikainis(frmDOC.WorkbookView1, Mid(Eilute, 3), Eil)
                    End Select
                Next
                .ActiveWorkbook.SaveAs(IO.Path.Combine(IO.Path.GetDirectoryName(datFile), "samata.xls"), SpreadsheetGear.FileFormat.Excel8)
            Catch ex As Exception
                MsgBox("Klaida kuriant sąmatą: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub

End Module
