' Inserts the estimate's structural rows into the active worksheet of WorkbookView1: free-text
' notes, fragment header and total rows, and section and subsection start/end pairs. Every routine
' holds the workbook view lock while editing and inserts its new rows above the selected row or
' above a given zero-based row. Columns are located through the worksheet's named cells such as
' cPavadinimas, cPozymis and cKodas. Each inserted row is tagged in the cPozymis column: "3000"
' for notes, and "3001" for fragment header and total rows. mInsertFragmentCommentF relies on that
' tag and a matching cKodas to find the header written earlier by mInsertFragmentCommentB, so the
' header must already exist above before a total is inserted.
Imports System.Xml

Imports SpreadsheetGear

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Eil is a zero-based row index, and the default -1 means "above the current selection".
    ''' NewEil is one greater than the insert position, so NewEil - 1 addresses the new row and
    ''' NewEil addresses the row pushed down beneath it.
    ''' </summary>
    Private Sub mInsertComment(ByVal Text As String, Optional ByVal Eil As Long = -1)
        ' A "|" in the text becomes a line break inside the merged, wrapped cell, so "a|b" shows
        ' as two lines.
        If InStr(Text, "|") Then Text = Replace(Text, "|", vbLf)

        WorkbookView1.GetLock()

        Dim Ws As IWorksheet = WorkbookView1.ActiveWorkbook.ActiveWorksheet

        Dim NewEil As Long = 0
        If Eil >= 0 Then
            NewEil = Eil + 1
            Ws.Cells(Eil, 1).EntireRow.Insert()
        Else
            NewEil = Ws.WindowInfo.RangeSelection.Row + 1
            Ws.WindowInfo.RangeSelection.EntireRow.Insert()
        End If

        ' The name-through-mechanisms span is merged so the note reads as one wide cell.
        With Ws.Cells(NewEil - 1, Ws.Cells("cPavadinimas").Column, NewEil - 1, Ws.Cells("cMechanizmai").Column)
            .FormulaR1C1 = Text
            .Merge()
            .HorizontalAlignment = HAlign.Left
            .Font.Bold = False
            .Font.Italic = True
            .WrapText = True
        End With

        Ws.Cells(NewEil - 1, Ws.Cells("cPozymis").Column).FormulaR1C1 = "3000"
        ' Selection returns to the row that was selected before the insert, which is now one
        ' lower, so repeated inserts stack above it.
        Ws.Cells(NewEil, Ws.Cells("cPavadinimas").Column).Select()
        ' AutoFit runs after the text is written so the row takes the height of the wrapped text.
        Ws.Range(NewEil - 1, Ws.Cells("cPavadinimas").Column, NewEil - 1, Ws.Cells("cMechanizmai").Column).EntireRow.AutoFit()

        WorkbookView1.ReleaseLock()
    End Sub
    ''' <summary>
    ''' Text is expected as "code name|rate". For example, "F1 Walls|{Q=2}" gives Code "F1", name "
    ''' Walls" (Mid keeps the leading space) and rate "{Q=2}". Field (1) of the split is always
    ''' read, so Text needs at least one "|".
    ''' </summary>
    Private Sub mInsertFragmentCommentB(ByVal Text As String, Optional ByVal Eil As Long = -1)
        WorkbookView1.GetLock()

        Dim Ws As IWorksheet = WorkbookView1.ActiveWorkbook.ActiveWorksheet

        Dim NewEil As Long = 0
        If Eil >= 0 Then
            NewEil = Eil + 1
            Ws.Cells(Eil, 1).EntireRow.Insert()
        Else
            NewEil = Ws.WindowInfo.RangeSelection.Row + 1
            Ws.WindowInfo.RangeSelection.EntireRow.Insert()
        End If

        Dim Rate As String
        Rate = Split(Text, "|")(1)
        Text = Split(Text, "|")(0)

        Dim Code As String
        Code = Split(Text, " ")(0)
        Text = Mid(Text, Len(Code) + 1, 9999)

        Ws.Cells(NewEil - 1, Ws.Cells("cPavadinimas").Column).Value = Text
        Ws.Cells(NewEil - 1, Ws.Cells("cKodas").Column).Value = Code
        Ws.Cells(NewEil - 1, Ws.Cells("cKainosKodas").Column).Value = Rate
        ' The quantity is taken after "Q=" up to the next ";", with any "}" dropped, so "{Q=2}"
        ' yields "2". This header quantity is what mInsertFragmentCommentF later multiplies into
        ' each item row.
        If InStr(Rate, "Q=") > 0 Then
            Dim StrQ As String
            StrQ = Split(Rate, "Q=")(1)
            StrQ = Split(StrQ, ";")(0)
            StrQ = Replace(StrQ, "}", "")

            Ws.Cells(NewEil - 1, Ws.Cells("cKiekis").Column).Value = MyCDbl(StrQ)
        End If

        With Ws.Cells(NewEil - 1, Ws.Cells("cPavadinimas").Column, NewEil - 1, Ws.Cells("cMechanizmai").Column)
            .HorizontalAlignment = HAlign.Left
            .VerticalAlignment = VAlign.Bottom
            .Font.Bold = True
            .Font.Italic = True
            .WrapText = True
        End With
        Ws.Cells(NewEil - 1, Ws.Cells("cKiekis").Column).HorizontalAlignment = HAlign.General
        Ws.Cells(NewEil - 1, Ws.Cells("cKainosKodas").Column).WrapText = False

        ' Marker 3001 together with the code in cKodas is what mInsertFragmentCommentF searches
        ' for.
        Ws.Cells(NewEil - 1, Ws.Cells("cPozymis").Column).FormulaR1C1 = "3001"
        Ws.Cells(NewEil, Ws.Cells("cPavadinimas").Column).Select()
        Ws.Range(NewEil - 1, Ws.Cells("cPavadinimas").Column, NewEil - 1, Ws.Cells("cMechanizmai").Column).EntireRow.AutoFit()
        WorkbookView1.ReleaseLock()
    End Sub
    ''' <summary>
    ''' Inserts the closing total row of the fragment whose code is the first word of Text.
    ''' </summary>
    Private Sub mInsertFragmentCommentF(ByVal Text As String, Optional ByVal Eil As Long = -1)
        WorkbookView1.GetLock()
        Dim Ws As IWorksheet = WorkbookView1.ActiveWorkbook.ActiveWorksheet
        Dim NewEil As Long = 0
        If Eil >= 0 Then
            NewEil = Eil + 1
            Ws.Cells(Eil, 1).EntireRow.Insert()
        Else
            NewEil = Ws.WindowInfo.RangeSelection.Row + 1
            Ws.WindowInfo.RangeSelection.EntireRow.Insert()
        End If

        Dim Code As String
        Code = Split(Text, " ")(0)

        ' FragmentoPradzia ends up as the one-based row number of the matching header, whose
        ' zero-based index is i - 1. It stays -1 if no header is found, and then the inserted row
        ' is left blank.
        Dim FragmentoPradzia As Long = -1
        ' The scan runs upward from the row just above the new one, and the nearest matching
        ' header wins. The lowest row checked is zero-based 8, so headers above it are never
        ' found.
        For i As Long = NewEil - 1 To 9 Step -1
            If Ws.Cells(i - 1, Ws.Cells("cPozymis").Column).Text = "3001" And Ws.Cells(i - 1, Ws.Cells("cKodas").Column).Text = Code Then
                FragmentoPradzia = i
                Exit For
            End If
        Next

        If FragmentoPradzia > 0 Then
            ' This loop walks from the header down to the row above the total. Rows with an empty
            ' marker and a quantity get that quantity rewritten as a product with the header's
            ' cKiekis. With the header at row 10 and an item at row 13 holding 5, the item becomes
            ' "=5*R[-3]C". The header row itself is skipped because its marker is 3001.
            For j As Long = FragmentoPradzia To NewEil - 1
                If Ws.Cells(j - 1, Ws.Cells("cPozymis").Column).Text = "" And Ws.Cells(j - 1, Ws.Cells("cKiekis").Column).Text <> "" Then
                    Ws.Cells(j - 1, Ws.Cells("cKiekis").Column).FormulaR1C1 = "=" & Ws.Cells(j - 1, Ws.Cells("cKiekis").Column).Value & "*R[-" & j - FragmentoPradzia & "]C"
                End If
            Next

            With Ws.Cells(NewEil - 1, Ws.Cells("cPavadinimas").Column, NewEil - 1, Ws.Cells("cNorma").Column)
                .FormulaR1C1 = "Iš viso fragmentui " & Text & ":"
                .Merge()
                .HorizontalAlignment = HAlign.Left
                .Font.Bold = True
                .Font.Italic = True
                .WrapText = True
            End With
            ' The total row also carries 3001 but has no cKodas, so a later search for the same
            ' code still stops at the header.
            Ws.Cells(NewEil - 1, Ws.Cells("cPozymis").Column).FormulaR1C1 = "3001"

            Dim Metodika As XmlNode = Me.Metodikos.SelectSingleNode("//Metodika[@Name=""" & ActiveMetodic & """]")
            Dim SumMetodas As String = ""
            SumMetodas = Metodika.SelectSingleNode("Skyriai/Suma_metodas").InnerText

            Dim FormulesStulpelis As Long = Ws.Cells("cPozymis").Column

            ' Each formula sums its own column from the header row to the row just above the
            ' total, filtered by the marker column. R[FragmentoPradzia - NewEil] is relative to
            ' the total row (one-based NewEil), so a header at row 10 and a total at row 20 give
            ' R[-10], which is row 10. The C[...] offset shifts from the formula's column to
            ' cPozymis. Mode 1 uses the criterion "<100" on the marker; otherwise "=" matches rows
            ' whose marker is blank.
            If CDbl(Metodika.SelectSingleNode("Skyriai/Suma_metodas").InnerText) = 1 Then
                Ws.Cells(NewEil - 1, Ws.Cells("cDarbas").Column).FormulaR1C1 = "=SUMIF(R[" & FragmentoPradzia - NewEil & "]C[" & FormulesStulpelis - Ws.Cells("cDarbas").Column & "]:OFFSET(RC;-1;" & FormulesStulpelis - Ws.Cells("cDarbas").Column & ");""<100"";R[" & FragmentoPradzia - NewEil & "]C:OFFSET(RC;-1;0))"
                Ws.Cells(NewEil - 1, Ws.Cells("cMedziagos").Column).FormulaR1C1 = "=SUMIF(R[" & FragmentoPradzia - NewEil & "]C[" & FormulesStulpelis - Ws.Cells("cMedziagos").Column & "]:OFFSET(RC;-1;" & FormulesStulpelis - Ws.Cells("cMedziagos").Column & ");""<100"";R[" & FragmentoPradzia - NewEil & "]C:OFFSET(RC;-1;0))"
                Ws.Cells(NewEil - 1, Ws.Cells("cMechanizmai").Column).FormulaR1C1 = "=SUMIF(R[" & FragmentoPradzia - NewEil & "]C[" & FormulesStulpelis - Ws.Cells("cMechanizmai").Column & "]:OFFSET(RC;-1;" & FormulesStulpelis - Ws.Cells("cMechanizmai").Column & ");""<100"";R[" & FragmentoPradzia - NewEil & "]C:OFFSET(RC;-1;0))"
            Else
                Ws.Cells(NewEil - 1, Ws.Cells("cDarbas").Column).FormulaR1C1 = "=SUMIF(R[" & FragmentoPradzia - NewEil & "]C[" & FormulesStulpelis - Ws.Cells("cDarbas").Column & "]:OFFSET(RC;-1;" & FormulesStulpelis - Ws.Cells("cDarbas").Column & ");""="";R[" & FragmentoPradzia - NewEil & "]C:OFFSET(RC;-1;0))"
                Ws.Cells(NewEil - 1, Ws.Cells("cMedziagos").Column).FormulaR1C1 = "=SUMIF(R[" & FragmentoPradzia - NewEil & "]C[" & FormulesStulpelis - Ws.Cells("cMedziagos").Column & "]:OFFSET(RC;-1;" & FormulesStulpelis - Ws.Cells("cMedziagos").Column & ");""="";R[" & FragmentoPradzia - NewEil & "]C:OFFSET(RC;-1;0))"
                Ws.Cells(NewEil - 1, Ws.Cells("cMechanizmai").Column).FormulaR1C1 = "=SUMIF(R[" & FragmentoPradzia - NewEil & "]C[" & FormulesStulpelis - Ws.Cells("cMechanizmai").Column & "]:OFFSET(RC;-1;" & FormulesStulpelis - Ws.Cells("cMechanizmai").Column & ");""="";R[" & FragmentoPradzia - NewEil & "]C:OFFSET(RC;-1;0))"
            End If
            ' When SumaS_metodas is 1, cSuma becomes the sum of the three cells to its right.
            ' Otherwise cSuma is summed over the fragment with the same blank-marker SUMIF.
            If CDbl(Metodika.SelectSingleNode("Skyriai/SumaS_metodas").InnerText) = 1 Then
                Ws.Cells(NewEil - 1, Ws.Cells("cSuma").Column).FormulaR1C1 = "=RC[1]+RC[2]+RC[3]"
            Else
                Ws.Cells(NewEil - 1, Ws.Cells("cSuma").Column).FormulaR1C1 = "=SUMIF(R[" & FragmentoPradzia - NewEil & "]C[" & FormulesStulpelis - Ws.Cells("cSuma").Column & "]:OFFSET(RC;-1;" & FormulesStulpelis - Ws.Cells("cSuma").Column & ");""="";R[" & FragmentoPradzia - NewEil & "]C:OFFSET(RC;-1;0))"
            End If
            With Ws.Range(NewEil - 1, Ws.Cells("cSuma").Column, NewEil - 1, Ws.Cells("cMechanizmai").Column)
                .NumberFormat = "#0,00"
                .HorizontalAlignment = HAlign.General
                .Font.Bold = True
            End With
            Ws.Range("A" & NewEil & ":I" & NewEil).Borders.LineStyle = LineStyle.None
            With Ws.Range("H" & NewEil & ":K" & NewEil).Borders
                .Color = System.Drawing.Color.LightGray
                .Weight = BorderWeight.Thin
            End With
        End If

        Ws.Cells(NewEil, Ws.Cells("cPavadinimas").Column).Select()
        Ws.Range(NewEil - 1, Ws.Cells("cPavadinimas").Column, NewEil - 1, Ws.Cells("cMechanizmai").Column).EntireRow.AutoFit()

        WorkbookView1.ReleaseLock()
    End Sub
    ''' <summary>
    ''' Two rows are inserted above the selection: a start row tagged 1000 and an end row tagged
    ''' 1000-01. Text is "title|flag|number|text". When flag is "1", the third field (converted with
    ''' CDbl) and the fourth field go to SectionParametrize.
    ''' </summary>
    Private Sub mInsertSection(ByVal Text As String)
        WorkbookView1.GetLock()

        Dim Ws As IWorksheet = WorkbookView1.ActiveWorkbook.ActiveWorksheet

        Dim NewEil As Long
        NewEil = Ws.WindowInfo.RangeSelection.Row + 1
        Ws.Cells(Ws.WindowInfo.RangeSelection.Row, 1).EntireRow.Insert()
        Ws.Cells(Ws.WindowInfo.RangeSelection.Row, 1).EntireRow.Insert()

        SectionStart(Split(Text, "|")(0), NewEil, "1000")
        SectionEnd(NewEil + 1, NewEil, "1000-01")
        If Split(Text, "|")(1) = "1" Then
            SectionParametrize(NewEil, NewEil + 1, CDbl(Split(Text, "|")(2)), Split(Text, "|")(3))
        End If

        Ws.Cells(NewEil, Ws.Cells("cPavadinimas").Column).Select()
        ' Both new rows, zero-based NewEil - 1 and NewEil, get outline level 1 so sections can be
        ' grouped; subsections use level 2.
        Ws.Cells(NewEil - 1, Ws.Cells("cPavadinimas").Column).EntireRow.OutlineLevel = 1
        Ws.Cells(NewEil, Ws.Cells("cPavadinimas").Column).EntireRow.OutlineLevel = 1
        WorkbookView1.ReleaseLock()
    End Sub
    ''' <summary>
    ''' Does the same two-row insert as mInsertSection, but with markers 2000 and 2000-01 and
    ''' outline level 2. Only the title before the first "|" is used, and there is no
    ''' parametrization.
    ''' </summary>
    Private Sub mInsertSubsection(ByVal Text As String)
        WorkbookView1.GetLock()

        Dim Ws As IWorksheet = WorkbookView1.ActiveWorkbook.ActiveWorksheet

        Dim NewEil As Long
        NewEil = Ws.WindowInfo.RangeSelection.Row + 1
        Ws.Cells(Ws.WindowInfo.RangeSelection.Row, 1).EntireRow.Insert()
        Ws.Cells(Ws.WindowInfo.RangeSelection.Row, 1).EntireRow.Insert()

        SectionStart(Split(Text, "|")(0), NewEil, "2000")
        SectionEnd(NewEil + 1, NewEil, "2000-01")

        Ws.Cells(NewEil, Ws.Cells("cPavadinimas").Column).Select()
        Ws.Cells(NewEil - 1, Ws.Cells("cPavadinimas").Column).EntireRow.OutlineLevel = 2
        Ws.Cells(NewEil, Ws.Cells("cPavadinimas").Column).EntireRow.OutlineLevel = 2
        WorkbookView1.ReleaseLock()
    End Sub
    Private Sub bInsert_Pastaba_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bInsert_Pastaba.ItemClick
        Dim TextToInsert As String
        TextToInsert = myInputMessageBox.MyInputBox("Pastaba", "Pastabos tekstas:", "Pastaba - tai laisvas tekstas, skirtas paaiškinti kažkokius sąmatos momentus (korektūras, kiekius ir pan.)", "", "")
        ' An empty result leaves the sheet untouched.
        If TextToInsert = "" Then Exit Sub

        With WorkbookView1
            ' The undo snapshot is taken before the lock and before any change, so undo restores
            ' the sheet without the new row.
            SaveForUndo()
            .GetLock()

            Dim NewEil As Long = .ActiveWorksheetWindowInfo.RangeSelection.Row + 1
            ' The A1 row "NewEil" is the one-based form of the selected row, so the new row goes
            ' above the selection, as in mInsertComment.
            .ActiveWorksheet.Range(NewEil & ":" & NewEil).Insert()
            ' The text goes into zero-based column 1 before the merge. Unlike mInsertComment, "|"
            ' is not turned into a line break, and the row is neither autofitted nor reselected.
            .ActiveWorksheet.Cells(NewEil - 1, 1).FormulaR1C1 = TextToInsert
            With .ActiveWorksheet.Cells(NewEil - 1, .ActiveWorksheet.Cells("cPavadinimas").Column, NewEil - 1, .ActiveWorksheet.Cells("cMechanizmai").Column)
                .Merge()
                .HorizontalAlignment = HAlign.Left
                .Font.Bold = False
                .Font.Italic = True
                .WrapText = True
            End With

            .ActiveWorksheet.Cells(NewEil - 1, .ActiveWorksheet.Cells("cPozymis").Column).FormulaR1C1 = "3000"
            .ReleaseLock()
        End With
    End Sub
End Class
