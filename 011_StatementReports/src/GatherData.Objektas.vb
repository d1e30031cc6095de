' Builds one object's block in a SpreadsheetGear statement sheet from a folder whose name carries
' a code and a title. Gather_Objektas parses the folder name, inserts a header row, and hands each
' matching subfolder to Gather_Samata. It then appends "Iš viso atlikta:" and "Liko atlikti:" rows
' whose SUMIF formulas add up only the same-labelled rows inside the block, and formats the block.
' The ByRef row cursor atld_eil is shared with the caller and Gather_Samata, and the totals are
' placed after whatever row it holds once the subfolders are done.
Partial Module GatherData
    ''' <summary>
    ''' The folder name is upper-cased before this is searched for, so the match ignores case.
    ''' </summary>
    Private Const stringSuvestine As String = "SUVESTINE"

    Public Sub Gather_Objektas(ByRef wv As SpreadsheetGear.IWorksheet, ByVal o As String, ByRef Currency_Sign As String, ByRef tKainuLygis As String, ByRef atld_eil As Long, ByRef pozeil As Long, _
                                    ByVal _digits As Long, ByVal _divider As Long, ByVal _NumberFormat As String)
        Dim b As String = ""
        Dim eil_pozymis As String = ""
        Dim eil_kodas As String = ""
        Dim eil_pavadinimas As String = ""

        ' Takes the last path segment. A trailing separator makes it empty, and the " -=" parsing
        ' below then fails.
        b = Split(o, IO.Path.DirectorySeparatorChar, , )(UBound(Split(o, IO.Path.DirectorySeparatorChar, , )))
        ' Skips the whole folder and its subfolders when the name contains the summary marker.
        If InStr(UCase(b), stringSuvestine) > 0 Then Exit Sub                                                                    'Praleidziam visa darbu rusiuojancia sub'a ir faila
        ' For "A1 Roof works -=xyz" this yields "x", the first character after " -=". A name
        ' without " -=" makes InStr return 0, so the Left call below gets length -1 and raises an
        ' error.
        eil_pozymis = Mid(b, InStr(b, " -=") + 3, 1)
        b = Left(b, InStr(b, " -=") - 1)
        ' Continuing the example, the code is "A1" and the title is "Roof works": the text before
        ' and after the first space.
        eil_kodas = Split(b, " ", , )(0)
        eil_pavadinimas = Mid(b, InStr(b, " ") + 1, 999)
        ' Advances the shared cursor so the header goes on a new row. SpreadsheetGear cell indices
        ' are zero-based.
        atld_eil += 1

        With wv

            ' Inserting rather than overwriting pushes everything below down, including the named
            ' header cells used for column lookup.
            .Cells(atld_eil, 0).EntireRow.Insert(SpreadsheetGear.InsertShiftDirection.Down)

            .Cells(atld_eil, .Cells("cKodas").Column).formulaR1C1 = eil_kodas
            .Cells(atld_eil, .Cells("cPavadinimas").Column).formulaR1C1 = eil_pavadinimas
            .Cells(atld_eil, .Cells("cPozymis").Column).formulaR1C1 = "o"

            ' Remembers the header row so the total formulas can reach back to the start of this
            ' block.
            Dim sEil = atld_eil

            ' Only direct subfolders whose names end in " -=" plus three characters, with "a" in
            ' the middle, are treated as estimates.
            For Each el As String In My.Computer.FileSystem.GetDirectories(o, FileIO.SearchOption.SearchTopLevelOnly, "* -=?a?")
                Gather_Samata(.Workbook.ActiveWorksheet, el, Currency_Sign, tKainuLygis, atld_eil, pozeil, _
                              _digits, _divider)
            Next

            atld_eil += 1
            .Cells(atld_eil, 0).EntireRow.Insert(SpreadsheetGear.InsertShiftDirection.Down)

            .Cells(atld_eil, .Cells("cVykdytojas").Column).formulaR1C1 = "Iš viso atlikta:"

            ' The row offset sEil - atld_eil is negative. With sEil = 10 and atld_eil = 25 the
            ' ranges run R[-15] to R[-1], which is rows 10 to 24. Only rows whose criteria cells
            ' equal "Iš viso atlikta:" are added, so detail rows are not counted.
            .Cells(atld_eil, .Cells("cDarbas").Column).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-1];""=Iš viso atlikta:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"
            .Cells(atld_eil, .Cells("cMedziagos").Column).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-2];""=Iš viso atlikta:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"
            .Cells(atld_eil, .Cells("cMechanizmai").Column).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-3];""=Iš viso atlikta:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"
            .Cells(atld_eil, .Cells("cSMD").Column).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-4];""=Iš viso atlikta:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"
            .Cells(atld_eil, .Cells("cIrengimai").Column).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-5];""=Iš viso atlikta:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"
            .Cells(atld_eil, .Cells("cIsViso").Column).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-6];""=Iš viso atlikta:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"
            .Cells(atld_eil, .Cells("cIrengimaiBePVM").Column).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-9];""=Iš viso atlikta:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"
            .Cells(atld_eil, .Cells("cIsVisoBePVM").Column).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-8];""=Iš viso atlikta:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"

            .Cells(atld_eil, .Cells("cPozymis").Column).formulaR1C1 = "to1"
            ' Columns 21–24 are fixed positions rather than named cells, so they do not follow a
            ' layout change in the template.
            .Cells(atld_eil, 21).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-18];""=Iš viso atlikta:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"
            .Cells(atld_eil, 22).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-19];""=Iš viso atlikta:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"
            .Cells(atld_eil, 23).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-20];""=Iš viso atlikta:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"
            .Cells(atld_eil, 24).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-21];""=Iš viso atlikta:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"

            ' The second total row goes directly below the first, and the border step relies on
            ' that.
            atld_eil += 1
            .Cells(atld_eil, 0).EntireRow.Insert(SpreadsheetGear.InsertShiftDirection.Down)

            .Cells(atld_eil, .Cells("cVykdytojas").Column).formulaR1C1 = "Liko atlikti:"

            ' Same pattern as the first total row, but it matches "Liko atlikti:" rows, so it adds
            ' up the amounts still to be done.
            .Cells(atld_eil, .Cells("cDarbas").Column).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-1];""=Liko atlikti:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"
            .Cells(atld_eil, .Cells("cMedziagos").Column).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-2];""=Liko atlikti:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"
            .Cells(atld_eil, .Cells("cMechanizmai").Column).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-3];""=Liko atlikti:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"
            .Cells(atld_eil, .Cells("cSMD").Column).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-4];""=Liko atlikti:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"
            .Cells(atld_eil, .Cells("cIrengimai").Column).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-5];""=Liko atlikti:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"
            .Cells(atld_eil, .Cells("cIsViso").Column).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-6];""=Liko atlikti:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"
            .Cells(atld_eil, .Cells("cIrengimaiBePVM").Column).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-9];""=Liko atlikti:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"
            .Cells(atld_eil, .Cells("cIsVisoBePVM").Column).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-8];""=Liko atlikti:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"
            .Cells(atld_eil, .Cells("cPozymis").Column).formulaR1C1 = "to2"
            .Cells(atld_eil, 21).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-18];""=Liko atlikti:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"
            .Cells(atld_eil, 22).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-19];""=Liko atlikti:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"
            .Cells(atld_eil, 23).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-20];""=Liko atlikti:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"
            .Cells(atld_eil, 24).formulaR1C1 = "=SUMIF(R[" & (sEil - atld_eil) & "]C[-1]:R[-1]C[-21];""=Liko atlikti:"";R[" & (sEil - atld_eil) & "]C:R[-1]C)"

            ' Spans from the row below the header labels to the last total row, covering every row
            ' inserted so far, not just this object's rows.
            With .Range(.Cells(.Cells("cPavadinimas").Row + 1, .Cells("cKodas").Column).Address & ":" & .Cells(atld_eil, .Cells("cIsViso").Column).Address)
                .HorizontalAlignment = SpreadsheetGear.HAlign.General
            End With
            With .Range(.Cells(.Cells("cVykdytojas").Row + 1, .Cells("cVykdytojas").Column).Address & ":" & .Cells(atld_eil, .Cells("cVykdytojas").Column).Address)
                .HorizontalAlignment = SpreadsheetGear.HAlign.Right
            End With
            ' Applies the caller's number format to the amount columns from cDarbas through
            ' cIrengimaiBePVM.
            With .Range(.Cells(.Cells("cVykdytojas").Row + 1, .Cells("cDarbas").Column).Address & ":" & .Cells(atld_eil, .Cells("cIrengimaiBePVM").Column).Address)
                .NumberFormat = _NumberFormat
            End With

            ' atld_eil - 1 and atld_eil are the two total rows just written.
            With .Range(.Cells(atld_eil - 1, .Cells("cDarbas").Column).Address & ":" & .Cells(atld_eil, .Cells("cIsViso").Column).Address)
                .Borders.Color = System.Drawing.Color.LightGray
                .Borders.LineStyle = SpreadsheetGear.LineStyle.Double
                .Font.Bold = False
            End With
        End With
    End Sub
End Module
