' Implements the ribbon commands that create, merge, split and parametrize estimate sections on
' the active worksheet of WorkbookView1. Each handler calls SaveForUndo, takes the view's lock,
' and releases the lock on every exit path. Rows are recognised by the code in zero-based column
' 11: values 1..999 mark item rows, numbers from 1000 up open a section (most checks use
' 1000..1999), dashed codes such as "1000-01" close one, and "4000-01" bounds downward searches.
' Handlers turn the selection into a 1-based row (RangeSelection.Row + 1) and address cells with
' that row minus one, because Cells is zero-based while Range("n:n") is 1-based. The two private
' helpers rewrite the quantity cells between a section's start row and end row.
Imports SpreadsheetGear

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

#Region "Skyrių komandos"
    ''' <summary>
    ''' Makes a section scalable. The header row gets the quantity and unit, and each plain row
    ''' between the start and end markers gets a column-6 formula tied to the header quantity.
    ''' StartRow and EndRow are the 1-based marker rows. Kiekis must be non-zero, because each row's
    ''' current value is divided by it.
    ''' </summary>
    Private Sub SectionParametrize(ByVal StartRow As Long, ByVal EndRow As Long, ByVal Kiekis As Double, ByVal MatoVienetai As String)
        Dim w As IWorksheet
        w = WorkbookView1.ActiveWorksheet

        With w.Cells(StartRow - 1, 6)
            .FormulaR1C1 = CStr(Kiekis)
            .HorizontalAlignment = HAlign.General
            .VerticalAlignment = VAlign.Bottom
        End With
        With w.Cells(StartRow - 1, 7)
            .FormulaR1C1 = MatoVienetai
            .HorizontalAlignment = HAlign.General
            .VerticalAlignment = VAlign.Bottom
        End With

        ' Only rows with an empty column-11 code are rewritten, as a ratio times the header cell.
        ' For example, StartRow 10, Kiekis 5 and a value of 20 on row 13 give "=4*R[-3]C".
        ' Changing the header quantity afterwards rescales the row, while coded rows keep their
        ' values.
        For i = StartRow + 1 To EndRow - 1
            If w.Cells(i - 1, 11).Text = "" Then
                w.Cells(i - 1, 6).FormulaR1C1 = "=" & w.Cells(i - 1, 6).Value / Kiekis & "*R[" & StartRow - i & "]C"
            End If
        Next

        w = Nothing
    End Sub

    ''' <summary>
    ''' Reverses SectionParametrize. Each plain row's column-6 formula is replaced by its current
    ''' computed value, then the header's quantity and unit are cleared.
    ''' </summary>
    Private Sub SectionDeParametrize(ByVal StartRow As Long, ByVal EndRow As Long)
        Dim w As IWorksheet
        w = WorkbookView1.ActiveWorksheet

        For i = StartRow + 1 To EndRow - 1
            If w.Cells(i - 1, 11).Text = "" Then
                w.Cells(i - 1, 6).FormulaR1C1 = CStr(w.Cells(i - 1, 6).Value)
            End If
        Next

        ' The header is cleared only after the values are frozen. Clearing it first would leave
        ' the row formulas, which multiply by the header cell, evaluating against an empty cell.
        w.Cells(StartRow - 1, 6).FormulaR1C1 = ""
        w.Cells(StartRow - 1, 7).FormulaR1C1 = ""

        w = Nothing
    End Sub

    ''' <summary>
    ''' Inserts a new section at the selection through mInsertSection, passing the typed name with
    ''' "|0" appended. It does so only if no section opened above the selection is still unclosed.
    ''' </summary>
    Private Sub bInsert_Skyriu_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bInsert_Skyriu.ItemClick
        Dim StartRow As Long = 0

        Dim sk$

        SaveForUndo()

        WorkbookView1.GetLock()

        StartRow = WorkbookView1.ActiveWorksheetWindowInfo.RangeSelection.Row + 1

        With WorkbookView1.ActiveWorksheet
            ' Moves the start up past a contiguous block of item rows (codes 1..999), so the
            ' section is not placed inside that block.
            While (Val(.Cells(StartRow - 1, 11).Value) > 0 And Val(.Cells(StartRow - 1, 11).Value) < 1000)
                StartRow -= 1
            End While
            ' Walks upward toward the title area. If the nearest marker is a dashed code with a
            ' 1000..2999 prefix, the previous section is closed and insertion may go on. If
            ' another dashed code or an undashed code in 1000..2999 is met first, the point lies
            ' inside a section and the command stops.
            For i = StartRow - 1 To .Cells("cPavadinimas").Row + 2 Step -1
                If InStr(.Cells(i - 1, 11).Text, "-") > 0 Then
                    If (Val(Split(.Cells(i - 1, 11).Text, "-")(0)) >= 1000 And Val(Split(.Cells(i - 1, 11).Text, "-")(0)) < 3000) Then
                        Exit For
                    Else
                        myInputMessageBox.MyMessageBox("Dėmesio!", "Čia negalima suformuoti skyriaus", "", "")
                        WorkbookView1.ReleaseLock()
                        Exit Sub
                    End If
                Else
                    If .Cells(i - 1, 11).Value >= 1000 And .Cells(i - 1, 11).Value < 3000 Then
                        myInputMessageBox.MyMessageBox("Dėmesio!", "Čia negalima suformuoti skyriaus", "", "")
                        WorkbookView1.ReleaseLock()
                        Exit Sub
                    End If
                End If
            Next
        End With
        ' An empty name, including a cancelled box, leaves the sheet unchanged, although
        ' SaveForUndo has already run.
        sk = myInputMessageBox.MyInputBox("Skyrius", "Skyriaus pavadinimas:", "Sąmatos suskirstymas skyriais nors ir nėra būtinas, tačiau ženkliai palengvina jos skaitymą", "", "")

        If sk <> "" Then
            mInsertSection(sk & "|0")
        End If
        WorkbookView1.ReleaseLock()
    End Sub

    ''' <summary>
    ''' Wraps the selected rows in a new section by inserting a start marker row above them and an
    ''' end marker row below them.
    ''' </summary>
    Private Sub bSection_set_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bSection_set.ItemClick
        Dim StartRow As Long = 0
        Dim EndRow As Long = 0
        Dim sk As String

        SaveForUndo()

        WorkbookView1.GetLock()

        With WorkbookView1.ActiveWorksheetWindowInfo.RangeSelection
            StartRow = .Row + 1
            ' EndRow is the 1-based row just below the selection. Selecting 1-based rows 5..7
            ' gives Row 4 and RowCount 3, so StartRow is 5 and EndRow is 8.
            EndRow = .Row + .RowCount + 1
        End With

        With WorkbookView1.ActiveWorksheet
            ' The range is widened both ways over rows coded 1..999 so no such block is split by
            ' the new markers; EndRow ends on the first row below the range.
            While (Val(.Cells(StartRow - 1, 11).Value) > 0 And Val(.Cells(StartRow - 1, 11).Value) < 1000)
                StartRow -= 1
            End While
            While (Val(.Cells(EndRow - 1, 11).Value) > 0 And Val(.Cells(EndRow - 1, 11).Value) < 1000)
                EndRow += 1
            End While

            ' This is the same upward check as for inserting, except that only 1000..1999 counts
            ' as a section code here.
            For i = StartRow - 1 To .Cells("cPavadinimas").Row + 2 Step -1
                If InStr(.Cells(i - 1, 11).Text, "-") > 0 Then
                    If (Val(Split(.Cells(i - 1, 11).Text, "-")(0)) >= 1000 And Val(Split(.Cells(i - 1, 11).Text, "-")(0)) < 2000) Then
                        Exit For
                    Else
                        myInputMessageBox.MyMessageBox("Dėmesio!", "Čia negalima suformuoti skyriaus", "", "")
                        WorkbookView1.ReleaseLock()
                        Exit Sub
                    End If
                Else
                    If .Cells(i - 1, 11).Value >= 1000 And .Cells(i - 1, 11).Value < 2000 Then
                        myInputMessageBox.MyMessageBox("Dėmesio!", "Čia negalima suformuoti skyriaus", "", "")
                        WorkbookView1.ReleaseLock()
                        Exit Sub
                    End If
                End If
            Next
            sk = myInputMessageBox.MyInputBox("Skyrius", "Skyriaus pavadinimas:", "Sąmatos suskirstymas skyriais nors ir nėra būtinas, tačiau ženkliai palengvina jos skaitymą", "", "")

            If sk <> "" Then
                ' After the first insert the selected rows sit one row lower, so the original
                ' EndRow is now EndRow+1. Inserting there puts the end marker right after the last
                ' selected row. In the example, the start marker lands on row 5, the items on rows
                ' 6..8 and the end marker on row 9.
                .Range(StartRow & ":" & StartRow).EntireRow.Insert()
                .Range(EndRow + 1 & ":" & EndRow + 1).EntireRow.Insert()

                SectionStart(sk, StartRow, "1000")
                SectionEnd(EndRow + 1, StartRow, "1000-01")

                ' Cells is zero-based, so these address 1-based row StartRow+1 (the first row
                ' inside the section) and 1-based row EndRow+1 (the end marker, which is also the
                ' row selected next).
                .Cells(StartRow, 1).EntireRow.OutlineLevel = 1
                .Cells(EndRow, 1).EntireRow.OutlineLevel = 1

                .Cells(EndRow, 1).Select()
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    ''' <summary>
    ''' Merges two adjacent sections when the selection covers the end marker of the first and the
    ''' start marker of the second. The second section's end row is re-pointed at the first
    ''' section's start, then both middle markers are deleted.
    ''' </summary>
    Private Sub bSection_merge_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bSection_merge.ItemClick
        Dim StartRow As Long = 0
        Dim EndRow As Long = 0
        Dim SectionFirstEnd As Long = 0
        Dim SectionSecondEnd As Long = 0
        Dim SectionEnd As Long = 0
        Dim SectionStart As Long = 0
        Dim CurrentRow As Long

        SaveForUndo()

        WorkbookView1.GetLock()

        With WorkbookView1.ActiveWorksheetWindowInfo.RangeSelection
            StartRow = .Row + 1
            If .RowCount > 1 Then
                ' With one row selected, the scan still covers two rows: the selected row and the
                ' one below it.
                EndRow = .Row + .RowCount
            Else
                EndRow = StartRow + 1
            End If
        End With

        With WorkbookView1.ActiveWorksheet
            ' Because the scan runs upward, the last assignment wins, so each variable ends up
            ' holding the topmost end marker or topmost start marker among the scanned rows.
            For i = EndRow To StartRow Step -1
                If InStr(.Cells(i - 1, 11).Text, "-") > 0 Then
                    If (Val(Split(.Cells(i - 1, 11).Text, "-")(0)) >= 1000 And Val(Split(.Cells(i - 1, 11).Text, "-")(0)) < 2000) Then
                        SectionFirstEnd = i
                    End If
                Else
                    If Val(.Cells(i - 1, 11).Text) >= 1000 And Val(.Cells(i - 1, 11).Text) < 2000 Then
                        SectionSecondEnd = i
                    End If
                End If
            Next

            ' Merging needs the end marker directly above the start marker, for example an end on
            ' row 20 and a start on row 21.
            If SectionFirstEnd > 0 And SectionSecondEnd > 0 And SectionFirstEnd = SectionSecondEnd - 1 Then
                'nurandam nauja sekcijos pabaigą
                CurrentRow = SectionSecondEnd
                ' If no section end appears before the "4000-01" row, SectionEnd stays 0.
                Do While .Cells(CurrentRow - 1, 11).Text <> "4000-01"
                    If InStr(.Cells(CurrentRow - 1, 11).Text, "-") > 0 Then
                        If (Val(Split(.Cells(CurrentRow - 1, 11).Text, "-")(0)) >= 1000 And Val(Split(.Cells(CurrentRow - 1, 11).Text, "-")(0)) < 2000) Then
                            SectionEnd = CurrentRow
                            Exit Do
                        End If
                    End If
                    CurrentRow += 1
                Loop

                'nurandam sekcijos pradzia
                CurrentRow = SectionFirstEnd
                ' Walks up from the first end marker to the nearest undashed 1000..1999 code,
                ' which is the start of the first section. The loop stops at the title row and
                ' leaves SectionStart at 0 if none is found.
                Do While CurrentRow > .Cells("cPavadinimas").Row
                    If InStr(.Cells(CurrentRow - 1, 11).Text, "-") = 0 Then
                        If (Val(.Cells(CurrentRow - 1, 11).Text) >= 1000 And Val(.Cells(CurrentRow - 1, 11).Text) < 2000) Then
                            SectionStart = CurrentRow
                            Exit Do
                        End If
                    End If
                    CurrentRow -= 1
                Loop

                With .Cells(SectionEnd - 1, 8)
                    ' Columns 8, 9 and 10 each sum their own column over the rows strictly between
                    ' start and end. Only rows whose column-11 code is below 100 are counted,
                    ' since C[3], C[2] and C[1] all point at column 11. With the start on row 10
                    ' and the end on row 30, the base offset is R[-20].
                    .FormulaR1C1 = "=SUMIF(OFFSET(R[-" & SectionEnd - SectionStart & "]C[3];1;0):OFFSET(RC[3];-1;0);""<100"";OFFSET(R[-" & SectionEnd - SectionStart & "]C;1;0):OFFSET(RC;-1;0))"
                End With
                With .Cells(SectionEnd - 1, 9)
                    .FormulaR1C1 = "=SUMIF(OFFSET(R[-" & SectionEnd - SectionStart & "]C[2];1;0):OFFSET(RC[2];-1;0);""<100"";OFFSET(R[-" & SectionEnd - SectionStart & "]C;1;0):OFFSET(RC;-1;0))"
                End With
                With .Cells(SectionEnd - 1, 10)
                    .FormulaR1C1 = "=SUMIF(OFFSET(R[-" & SectionEnd - SectionStart & "]C[1];1;0):OFFSET(RC[1];-1;0);""<100"";OFFSET(R[-" & SectionEnd - SectionStart & "]C;1;0):OFFSET(RC;-1;0))"
                End With
                ' The label takes the start row's column-1 text from the position just past
                ' "Skyrius" and one separator, which yields the section name.
                .Cells(SectionEnd - 1, 1).FormulaR1C1 = "=""Iš viso už skyrių "" & MID(R[-" & SectionEnd - SectionStart & "]C;LEN(""Skyrius"")+2;999)"


                ' The lower row is deleted first, so the upper row number still points at the
                ' right row. The two deletions move the second end marker up by two rows, hence
                ' SectionEnd - 2 in the next call.
                .Range(SectionSecondEnd & ":" & SectionSecondEnd).Delete()
                .Range(SectionFirstEnd & ":" & SectionFirstEnd).Delete()
                ' The sum column follows the methodology, as on every section end row.
                Me.SectionEnd(SectionEnd - 2, SectionStart)
            Else
                myInputMessageBox.MyMessageBox("Dėmesio!", "Skyrių apjungimas negalimas!", "", "")
            End If

        End With
        WorkbookView1.ReleaseLock()
    End Sub

    ''' <summary>
    ''' Splits the section containing the selected row into two parts. An end marker for the first
    ''' part and a start marker for the new named part are inserted just above the selected row, and
    ''' the original end row is re-pointed at the new start.
    ''' </summary>
    Private Sub bSection_divide_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bSection_divide.ItemClick
        Dim StartRow As Long = 0
        Dim EndRow As Long = 0
        Dim SectionFirstEnd As Long = 0
        Dim SectionStartRow As Long = 0
        Dim i As Long
        Dim sk As String

        SaveForUndo()
        WorkbookView1.GetLock()

        With WorkbookView1.ActiveWorksheetWindowInfo.RangeSelection
            StartRow = .Row + 1
        End With

        With WorkbookView1.ActiveWorksheet
            i = StartRow
            ' Walks down to the section's end marker. Meeting a start code first means the row is
            ' not inside a section, and a start marker on the selected row itself also stops the
            ' command.
            Do While .Cells(i - 1, 11).Text <> "4000-01"
                If InStr(.Cells(i - 1, 11).Text, "-") > 0 Then
                    If (Val(Split(.Cells(i - 1, 11).Text, "-")(0)) >= 1000 And Val(Split(.Cells(i - 1, 11).Text, "-")(0)) < 2000) Then
                        SectionFirstEnd = i
                        Exit Do
                    End If
                Else
                    If Val(.Cells(i - 1, 11).Text) >= 1000 And Val(.Cells(i - 1, 11).Text) < 2000 Then
                        myInputMessageBox.MyMessageBox("Dėmesio!", "Skyriaus padalinimas negalimas!", "", "")
                        WorkbookView1.ReleaseLock()
                        Exit Sub
                    End If
                End If
                i += 1
            Loop

            i = StartRow
            ' Walks up to the section's start. In the dashed branch, Val reads only the digits
            ' before the dash, so meeting the end marker of a 1000..1999 section first stops the
            ' command.
            Do While i > .Cells("cPavadinimas").Row
                If InStr(.Cells(i - 1, 11).Text, "-") = 0 Then
                    If (Val(.Cells(i - 1, 11).Text) >= 1000 And Val(.Cells(i - 1, 11).Text) < 2000) Then
                        SectionStartRow = i
                        Exit Do
                    End If
                Else
                    If Val(.Cells(i - 1, 11).Text) >= 1000 And Val(.Cells(i - 1, 11).Text) < 2000 Then
                        myInputMessageBox.MyMessageBox("Dėmesio!", "Skyriaus padalinimas negalimas!", "", "")
                        WorkbookView1.ReleaseLock()
                        Exit Sub
                    End If
                End If
                i -= 1
            Loop

            If SectionStartRow > 0 And SectionFirstEnd > 0 And SectionFirstEnd > SectionStartRow Then
                sk = myInputMessageBox.MyInputBox("Skyrius", "Skyriaus pavadinimas:", "Sąmatos suskirstymas skyriais nors ir nėra būtinas, tačiau ženkliai palengvina jos skaitymą", "", "")
                If sk <> "" Then
                    ' Two rows are inserted at the selected row. The first closes the old section,
                    ' the second (one row lower) opens the new one, and the selected content moves
                    ' down two rows.
                    .Range(StartRow & ":" & StartRow).Insert()

                    SectionEnd(StartRow, SectionStartRow, "1000-01")
                    StartRow = StartRow + 1
                    .Range(StartRow & ":" & StartRow).Insert()
                    SectionStart(sk, StartRow, "1000")

                    ' Both insertions lie above the old end marker, so it has moved down two rows.
                    ' For example, start 10, end 30 and selection 20 give an end marker on row 20,
                    ' a new start on row 21, the old end on row 32 and an offset of R[-11].
                    SectionFirstEnd = SectionFirstEnd + 2

                    ' These are the same totals and label as in merging, now spanning from the new
                    ' start row to the old end row.
                    With .Cells(SectionFirstEnd - 1, 8)
                        .FormulaR1C1 = "=SUMIF(OFFSET(R[-" & SectionFirstEnd - StartRow & "]C[3];1;0):OFFSET(RC[3];-1;0);""<100"";OFFSET(R[-" & SectionFirstEnd - StartRow & "]C;1;0):OFFSET(RC;-1;0))"
                    End With
                    With .Cells(SectionFirstEnd - 1, 9)
                        .FormulaR1C1 = "=SUMIF(OFFSET(R[-" & SectionFirstEnd - StartRow & "]C[2];1;0):OFFSET(RC[2];-1;0);""<100"";OFFSET(R[-" & SectionFirstEnd - StartRow & "]C;1;0):OFFSET(RC;-1;0))"
                    End With
                    With .Cells(SectionFirstEnd - 1, 10)
                        .FormulaR1C1 = "=SUMIF(OFFSET(R[-" & SectionFirstEnd - StartRow & "]C[1];1;0):OFFSET(RC[1];-1;0);""<100"";OFFSET(R[-" & SectionFirstEnd - StartRow & "]C;1;0):OFFSET(RC;-1;0))"
                    End With
                    .Cells(SectionFirstEnd - 1, 1).FormulaR1C1 = "=""Iš viso už skyrių "" & MID(R[-" & SectionFirstEnd - StartRow & "]C;LEN(""Skyrius"")+2;999)"
                    SectionEnd(SectionFirstEnd, StartRow)
                End If
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    ''' <summary>
    ''' Asks for a quantity and unit and parametrizes the section whose start marker is the selected
    ''' row. Any other selected row does nothing.
    ''' </summary>
    Private Sub bSection_parametrize_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bSection_parametrize.ItemClick
        Dim StartRow As Long = 0
        Dim EndRow As Long = 0

        SaveForUndo()

        WorkbookView1.GetLock()

        StartRow = WorkbookView1.ActiveWorksheetWindowInfo.RangeSelection.Row + 1

        With WorkbookView1.ActiveWorksheet
            If InStr(.Cells(StartRow - 1, 11).Text, "-") = 0 Then
                If .Cells(StartRow - 1, 11).Value >= 1000 And .Cells(StartRow - 1, 11).Value < 2000 Then
                    EndRow = StartRow + 1
                    ' The end marker is found by exact text, so start code "1000" needs "1000-01".
                    ' Reaching "4000-01" first means the section has no end.
                    While .Cells(EndRow - 1, 11).Text <> .Cells(StartRow - 1, 11).Text & "-01"
                        If .Cells(EndRow - 1, 11).Text = "4000-01" Then
                            myInputMessageBox.MyMessageBox("Dėmesio!", "Šis skyrius be pabaigos?..", "", "")
                            WorkbookView1.ReleaseLock()
                            Exit Sub
                        End If
                        EndRow += 1
                    End While
                    ' The dialog is shown modally and disposed after its fields are read, whether
                    ' or not the values are used.
                    fSectionParametrize.ShowDialog()
                    ' Both fields are needed, and the quantity text must be numeric; otherwise
                    ' no cell changes.
                    If fSectionParametrize.ButtonEdit1.Text <> "" And fSectionParametrize.ButtonEdit2.Text <> "" And IsNumeric(fSectionParametrize.ButtonEdit1.Text) Then
                        ' The quantity text is converted implicitly to the Double parameter, after
                        ' the IsNumeric test above.
                        SectionParametrize(StartRow, EndRow, fSectionParametrize.ButtonEdit1.Text, fSectionParametrize.ButtonEdit2.Text)
                    End If
                    fSectionParametrize.Dispose()
                End If
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    ''' <summary>
    ''' Removes parametrization from the section whose start marker is selected. Its end is found
    ''' the same way as when parametrizing, and no dialog is shown.
    ''' </summary>
    Private Sub bSection_Deparametrize_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bSection_Deparametrize.ItemClick
        Dim StartRow As Long = 0
        Dim EndRow As Long = 0

        SaveForUndo()

        WorkbookView1.GetLock()

        StartRow = WorkbookView1.ActiveWorksheetWindowInfo.RangeSelection.Row + 1

        With WorkbookView1.ActiveWorksheet
            If InStr(.Cells(StartRow - 1, 11).Text, "-") = 0 Then
                If .Cells(StartRow - 1, 11).Value >= 1000 And .Cells(StartRow - 1, 11).Value < 2000 Then
                    EndRow = StartRow + 1
                    While .Cells(EndRow - 1, 11).Text <> .Cells(StartRow - 1, 11).Text & "-01"
                        If .Cells(EndRow - 1, 11).Text = "4000-01" Then
                            myInputMessageBox.MyMessageBox("Dėmesio!", "Šis skyrius be pabaigos?..", "", "")
                            WorkbookView1.ReleaseLock()
                            Exit Sub
                        End If
                        EndRow += 1
                    End While
                    SectionDeParametrize(StartRow, EndRow)
                End If
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub

#End Region
End Class
