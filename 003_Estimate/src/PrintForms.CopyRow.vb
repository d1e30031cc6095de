' Copies one estimate row from a source worksheet to a print-form worksheet through paired column
' references, o_ for the source and t_ for the target. CopyRow may insert a row, then pastes
' values, rebuilds merges on the name column, pastes formats with digit counts taken from the
' parameters form, and copies an extra column block. The module-level MergedPreviously flag
' carries state between calls, so rows must be copied top to bottom for vertical name merges to
' carry over.
Imports SpreadsheetGear
Imports SpreadsheetGear.Styles
Imports SpreadsheetGear.Drawing
Imports System.Reflection
Imports System.Drawing.Printing
Imports System.Text.RegularExpressions
Partial Module PrintForms

    ''' <summary>
    ''' The column of the range named cSuma can only grow. Its width is saved, AutoFit runs, and the
    ''' saved width is restored if AutoFit made the column narrower. Any exception is swallowed.
    ''' </summary>
    Sub FitWidth(ByRef tSheet As SpreadsheetGear.IWorksheet, ByVal s As String)
        Try
            Dim W As Double = tSheet.Range("cSuma").EntireColumn.ColumnWidth
            tSheet.Range("cSuma").EntireColumn.AutoFit()
            If CDbl(tSheet.Range("cSuma").EntireColumn.ColumnWidth) < W Then
                tSheet.Range("cSuma").EntireColumn.ColumnWidth = W
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Drops $ signs and then every digit, so "$C$12" gives "C" and "A1:B2" gives "A:B".
    ''' </summary>
    Function GetColumn(ByVal tAddress As String) As String
        Dim t = Replace(tAddress, "$", "")
        GetColumn = Regex.Replace(t, "[0-9]", "")
    End Function
    Public Sub CopyRow(ByRef FromWS As SpreadsheetGear.IWorksheet, ByVal FromEil As Long, ByRef ToWS As SpreadsheetGear.IWorksheet, ByVal ToEil As Long, Optional ByVal ShiftDown As Boolean = False)
        ' With ShiftDown, a whole row is inserted at the target's AfterEnding range, pushing it
        ' and the rows below it down by one.
        If ShiftDown Then ToWS.Range("AfterEnding").EntireRow.Insert(SpreadsheetGear.InsertShiftDirection.Down)

        ' Only values are pasted here. Errors are ignored, so one bad column reference does not
        ' stop the other columns.
        On Error Resume Next
        FromWS.Cells(FromEil, o_cEilNr.Column).Copy(ToWS.Cells(ToEil, t_cEilNr.Column), PasteType.Values, PasteOperation.None, False, False)
        FromWS.Cells(FromEil, o_cPavadinimas.Column).Copy(ToWS.Cells(ToEil, t_cPavadinimas.Column), PasteType.Values, PasteOperation.None, False, False)
        FromWS.Cells(FromEil, o_cKodas.Column).Copy(ToWS.Cells(ToEil, t_cKodas.Column), PasteType.Values, PasteOperation.None, False, False)
        FromWS.Cells(FromEil, o_cMatoVnt.Column).Copy(ToWS.Cells(ToEil, t_cMatoVnt.Column), PasteType.Values, PasteOperation.None, False, False)
        FromWS.Cells(FromEil, o_cNorma.Column).Copy(ToWS.Cells(ToEil, t_cNorma.Column), PasteType.Values, PasteOperation.None, False, False)
        FromWS.Cells(FromEil, o_cKaina.Column).Copy(ToWS.Cells(ToEil, t_cKaina.Column), PasteType.Values, PasteOperation.None, False, False)
        FromWS.Cells(FromEil, o_cKiekis.Column).Copy(ToWS.Cells(ToEil, t_cKiekis.Column), PasteType.Values, PasteOperation.None, False, False)
        FromWS.Cells(FromEil, o_cSuma.Column).Copy(ToWS.Cells(ToEil, t_cSuma.Column), PasteType.Values, PasteOperation.None, False, False)
        FromWS.Cells(FromEil, o_cDarbas.Column).Copy(ToWS.Cells(ToEil, t_cDarbas.Column), PasteType.Values, PasteOperation.None, False, False)
        FromWS.Cells(FromEil, o_cMedziagos.Column).Copy(ToWS.Cells(ToEil, t_cMedziagos.Column), PasteType.Values, PasteOperation.None, False, False)
        FromWS.Cells(FromEil, o_cMechanizmai.Column).Copy(ToWS.Cells(ToEil, t_cMechanizmai.Column), PasteType.Values, PasteOperation.None, False, False)
        FromWS.Cells(FromEil, o_cPozymis.Column).Copy(ToWS.Cells(ToEil, t_cPozymis.Column), PasteType.Values, PasteOperation.None, False, False)
        On Error GoTo 0
        ' Name-cell merges run without error suppression. i walks right while cells report
        ' MergeCells, so i - 1 is the last merged column.
        If FromWS.Cells(FromEil, o_cPavadinimas.Column).MergeCells Then
            Dim i As Long = o_cPavadinimas.Column + 1
            Do While FromWS.Cells(FromEil, i).MergeCells
                i += 1
            Loop
            ' No merged neighbour means the merge covers only the name column and spans rows. The
            ' source area is unmerged so the top-left format can be pasted alone, then merged
            ' again. If the previous call also took this branch, the target cell is merged with
            ' the one above.
            If o_cPavadinimas.Column = i - 1 Then
                With FromWS.Range(FromEil, o_cPavadinimas.Column, FromEil, i - 1).MergeArea
                    .UnMerge()
                    .Item(0, 0).Copy(ToWS.Cells(ToEil, t_cPavadinimas.Column), PasteType.Formats, PasteOperation.None, False, False)
                    If MergedPreviously Then ToWS.Cells(ToEil - 1, t_cPavadinimas.Column, ToEil, t_cPavadinimas.Column).Merge()
                    .Merge()
                    MergedPreviously = True
                End With

            Else
                ' For a merge across columns, the formats of the whole run are pasted and the
                ' target is merged up to column i - 1. Clearing the flag keeps the next row from
                ' merging upward.
                FromWS.Range(FromEil, o_cPavadinimas.Column, FromEil, i - 1).Copy(ToWS.Cells(ToEil, t_cPavadinimas.Column), PasteType.Formats, PasteOperation.None, False, False)
                ToWS.Cells(ToEil, t_cPavadinimas.Column, ToEil, i - 1).Merge()
                MergedPreviously = False
            End If
        Else
            ' Without a merge on the name cell, only its format is copied and no vertical merge
            ' carries over.
            FromWS.Cells(FromEil, o_cPavadinimas.Column).Copy(ToWS.Cells(ToEil, t_cPavadinimas.Column), PasteType.Formats, PasteOperation.None, False, False)
            MergedPreviously = False
        End If

        On Error Resume Next
        FromWS.Cells(FromEil, o_cEilNr.Column).Cells(0, 0).Copy(ToWS.Cells(ToEil, t_cEilNr.Column), PasteType.Formats, PasteOperation.None, False, False)
        FromWS.Cells(FromEil, o_cKodas.Column).Copy(ToWS.Cells(ToEil, t_cKodas.Column), PasteType.Formats, PasteOperation.None, False, False)
        FromWS.Cells(FromEil, o_cMatoVnt.Column).Copy(ToWS.Cells(ToEil, t_cMatoVnt.Column), PasteType.Formats, PasteOperation.None, False, False)
        FromWS.Cells(FromEil, o_cNorma.Column).Copy(ToWS.Cells(ToEil, t_cNorma.Column), PasteType.Formats, PasteOperation.None, False, False)
        FromWS.Cells(FromEil, o_cKaina.Column).Copy(ToWS.Cells(ToEil, t_cKaina.Column), PasteType.Formats, PasteOperation.None, False, False)
        ' The price format becomes "0," plus CostDigits zeros, so 3 gives "0,000". The zeros are
        ' cut from a 19-zero string, so values above 19 still give 19 zeros. Zero or less gives
        ' "0".
        If My.Forms.PrintForms_parameters.CostDigits.Value > 0 Then
            ToWS.Cells(ToEil, t_cKaina.Column).NumberFormat = "0," + Right("0000000000000000000", Convert.ToInt32(My.Forms.PrintForms_parameters.CostDigits.Value))
        Else
            ToWS.Cells(ToEil, t_cKaina.Column).NumberFormat = "0"
        End If
        FromWS.Cells(FromEil, o_cKiekis.Column).Copy(ToWS.Cells(ToEil, t_cKiekis.Column), PasteType.Formats, PasteOperation.None, False, False)
        FromWS.Cells(FromEil, o_cSuma.Column).Copy(ToWS.Cells(ToEil, t_cSuma.Column), PasteType.Formats, PasteOperation.None, False, False)
        ' The sum column follows the same rule, using SumDigits.
        If My.Forms.PrintForms_parameters.SumDigits.Value > 0 Then
            ToWS.Cells(ToEil, t_cSuma.Column).NumberFormat = "0," + Right("0000000000000000000", Convert.ToInt32(My.Forms.PrintForms_parameters.SumDigits.Value))
        Else
            ToWS.Cells(ToEil, t_cSuma.Column).NumberFormat = "0"
        End If

        FromWS.Cells(FromEil, o_cDarbas.Column).Copy(ToWS.Cells(ToEil, t_cDarbas.Column), PasteType.Formats, PasteOperation.None, False, False)
        FromWS.Cells(FromEil, o_cMedziagos.Column).Copy(ToWS.Cells(ToEil, t_cMedziagos.Column), PasteType.Formats, PasteOperation.None, False, False)
        FromWS.Cells(FromEil, o_cMechanizmai.Column).Copy(ToWS.Cells(ToEil, t_cMechanizmai.Column), PasteType.Formats, PasteOperation.None, False, False)
        FromWS.Cells(FromEil, o_cPozymis.Column).Copy(ToWS.Cells(ToEil, t_cPozymis.Column), PasteType.Formats, PasteOperation.None, False, False)
        On Error GoTo 0
        On Error Resume Next

        ' Extra columns are copied by offset onto the block at t_cAdditionalStart, first as a full
        ' paste and then with formats again. Nothing is copied if the end column lies before the
        ' start.
        For i As Integer = 0 To o_cAdditionalEnd.Column - o_cAdditionalStart.Column
            FromWS.Cells(FromEil, o_cAdditionalStart.Column + i).Copy(ToWS.Cells(ToEil, t_cAdditionalStart.Column + i))
            FromWS.Cells(FromEil, o_cAdditionalStart.Column + i).Copy(ToWS.Cells(ToEil, t_cAdditionalStart.Column + i), PasteType.Formats, PasteOperation.None, False, False)
        Next
        On Error GoTo 0
    End Sub

End Module
