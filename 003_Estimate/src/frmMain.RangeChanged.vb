' Handles the estimate worksheet's change and selection events and writes the title and total rows
' of sections. Editing a coefficient cell rewrites the code or name text of the row it belongs to.
' Selecting cells shows a status-bar sum, loads the coefficient editors from an item's detail
' rows, and sets the context menu from a row's cPozymis code. Those codes are the shared
' convention: 1–99 mark detail rows under a row with a blank code, 1000–1999 mark sections
' (hyphenated on end rows), and 2000 and above mark subsections. SectionStart and SectionEnd must
' get the same one-based row numbering, because the total's label formula reads the title cell
' back by relative offset.
Imports SpreadsheetGear
Imports System.Xml
Imports System.Text.RegularExpressions

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Returns each R1C1 reference in tCell's formula as an absolute "R&lt;row&gt;C&lt;col&gt;"
    ''' string with one-based numbers, in match order and with duplicates kept; a formula without
    ''' references yields an empty array because Temp starts with upper bound -1. Example: in
    ''' zero-based row 4, column 2, "=R[1]C+R2C3" gives "R6C3" and "R2C3".
    ''' </summary>
    Public Function GetReferences(ByRef tCell As IRange) As String()

        Dim tStr As String = ""
        Dim tColl As MatchCollection
        Dim ntColl(), Temp(-1) As String


        ' Each match is an R part followed by a C part, and each part is an absolute number, a
        ' bracketed signed offset or nothing.
        tColl = Regex.Matches(tCell.FormulaR1C1, "[Rr](\d+|(?:\[-?\d+\])){0,5}[Cc](\d+|(?:\[-?\d+\])){0,5}")
        For Each tValue In tColl
            ' Splitting on "C" leaves the row part, still prefixed with R, in element 0 and the
            ' column part in element 1.
            ntColl = Split(tValue.value, "C")
            ntColl(0) = Replace(ntColl(0), "R", "")

            If InStr(ntColl(0), "[") <> 0 Then
                ntColl(0) = Replace(ntColl(0), "[", "")
                ntColl(0) = Replace(ntColl(0), "]", "")
                ' A bracketed offset is relative to tCell, whose zero-based Row 10 is R1C1 row 11:
                ' "R[-2]" becomes row 9. Absolute parts such as "R3" pass through unchanged.
                ntColl(0) = tCell.Row + 1 + Val(ntColl(0))
            End If
            If InStr(ntColl(1), "[") <> 0 Then
                ntColl(1) = Replace(ntColl(1), "[", "")
                ntColl(1) = Replace(ntColl(1), "]", "")
                ntColl(1) = tCell.Column + 1 + Val(ntColl(1))
            End If
            ' A bare R or C means tCell's own row or column, so "RC[1]" from zero-based row 10,
            ' column 5 gives "R11C7".
            If ntColl(0) = "" Then ntColl(0) = tCell.Row + 1
            If ntColl(1) = "" Then ntColl(1) = tCell.Column + 1
            ReDim Preserve Temp(UBound(Temp) + 1)

            Temp(UBound(Temp)) = "R" & ntColl(0) & "C" & ntColl(1)

        Next

        GetReferences = Temp
    End Function

    ''' <summary>
    ''' Multiplies the U column, or V when Costs is True, by Coefficient on consecutive rows
    ''' starting one after Row, wherever the row's code in column index 11 falls in the band picked
    ''' by Column: 5 and 7 take 1–99, 8 takes 1–19, 9 takes 20–69 and 10 takes 70–89. Any other
    ''' Column leaves both bounds at 0, so no row matches, though the rows are still walked.
    ''' </summary>
    Private Sub _GoalSeekIkainis(ByVal Row As Long, _
                                    ByVal Column As Long, _
                                    ByVal Costs As Boolean, _
                                    ByVal Coefficient As Double)
        ' Cells(row, column) is zero-based while the A1 address ColumnDiff & (CellRow + 1) is
        ' one-based, so both name one row: Row 9 gives CellRow 10, column index 11 of zero-based
        ' row 10, and "U11".
        Dim CellRow As Integer = Row + 1
        Dim kGetValue As String
        Dim FromValue, ToValue As Integer
        Dim ColumnDiff As String

        kGetValue = ""

        'Nustatyti reiksmiu intervala
        ColumnDiff = "U"
        If Costs = True Then ColumnDiff = "V"

        Select Case Column
            Case 5, 7

                FromValue = 1
                ToValue = 100

            Case 8

                FromValue = 1
                ToValue = 20

            Case 9

                FromValue = 20
                ToValue = 70

            Case 10

                FromValue = 70
                ToValue = 90

        End Select

        ' The view lock is held for the whole walk and released in Finally even when a conversion
        ' throws.
        Me.WorkbookView1.GetLock()
        Try
            With WorkbookView1.ActiveWorksheet

                kGetValue = .Cells(CellRow, 11).Text

                ' The walk ends at the first code cell that is blank or whose numeric value is 100
                ' or more.
                Do While Val(kGetValue) < 100 And kGetValue <> ""

                    If Val(kGetValue) >= FromValue And Val(kGetValue) < ToValue Then
                        ' The cell's FormulaR1C1 text is read as a number and replaced by the
                        ' product as a constant, so 10 with Coefficient 1.5 becomes 15.
                        .Cells(ColumnDiff & CStr(CellRow + 1)).FormulaR1C1 = _
                            CDbl(.Cells(ColumnDiff & CStr(CellRow + 1)).FormulaR1C1) * Coefficient
                    End If

                    CellRow += 1
                    kGetValue = .Cells(CellRow, 11).Text

                Loop

            End With

        Finally
            Me.WorkbookView1.ReleaseLock()
        End Try

    End Sub
    ''' <summary>
    ''' When a cell in one of the five coefficient columns changes, rewrites the code or name text
    ''' of the owning row from GetCoefficientString's text for that row.
    ''' </summary>
    Private Sub WorkbookView1_RangeChanged(sender As Object, e As SpreadsheetGear.Windows.Forms.RangeChangedEventArgs) Handles WorkbookView1.RangeChanged
        Dim tCoeffRow As Long

        With WorkbookView1.ActiveWorksheet

            ' Every column used below is located through named cells such as cKoefNormai, so a
            ' sheet without names is left untouched.
            If .Names.Count = 0 Then
                Exit Sub
            End If

            'patikrinimas koeficientas normaliu kainu
            If e.Range.Column = .Cells("cKoefNormai").Column Or _
                    e.Range.Column = .Cells("cKoefKainai").Column Or _
                    e.Range.Column = .Cells("cSpecif").Column Or _
                    e.Range.Column = .Cells("cSezon").Column Or _
                    e.Range.Column = .Cells("cPavoj").Column Then

                tCoeffRow = e.Range.Row

                Dim tTemp = .Cells(tCoeffRow, .Cells("cPozymis").Column).Text

                ' Climbs from the edited row to the nearest row at or above it whose cPozymis cell
                ' is blank; an edit on such a row keeps that row.
                Do While tTemp <> ""
                    tCoeffRow = tCoeffRow - 1
                    tTemp = .Cells(tCoeffRow, .Cells("cPozymis").Column).Text
                Loop

                Dim tStr As String = GetCoefficientString(WorkbookView1.ActiveWorksheet, tCoeffRow)

                ' A non-empty string goes into the column chosen by CoefMode (code when 0, name
                ' otherwise) as CutCoefficientString of its value followed by " (" & tStr & ")",
                ' unless BarCheckItem2 is checked. The other column gets CutCoefficientString
                ' alone either way.
                If tStr <> "" Then

                    Dim tKodas, tNapascius As String

                    If My.Settings.CoefMode = 0 Then

                        tKodas = .Cells(tCoeffRow, .Cells("cKodas").Column).Value
                        tNapascius = Split(tKodas, "(")(0)

                        If BarCheckItem2.Checked = False Then
                            .Cells(tCoeffRow, .Cells("cKodas").Column).FormulaR1C1 = _
                                        CutCoefficientString(.Cells(tCoeffRow, .Cells("cKodas").Column).Value) & " (" & tStr & ")"
                        End If
                        .Cells(tCoeffRow, .Cells("cPavadinimas").Column).FormulaR1C1 = _
                                        CutCoefficientString(.Cells(tCoeffRow, .Cells("cPavadinimas").Column).Value)

                    Else

                        tKodas = .Cells(tCoeffRow, .Cells("cPavadinimas").Column).Value
                        tNapascius = Split(tKodas, "(")(0)

                        If BarCheckItem2.Checked = False Then
                            .Cells(tCoeffRow, .Cells("cPavadinimas").Column).FormulaR1C1 = _
                                        CutCoefficientString(.Cells(tCoeffRow, .Cells("cPavadinimas").Column).Value) & " (" & tStr & ")"
                        End If
                        .Cells(tCoeffRow, .Cells("cKodas").Column).FormulaR1C1 = _
                                        CutCoefficientString(.Cells(tCoeffRow, .Cells("cKodas").Column).Value)


                    End If

                Else

                    ' With an empty coefficient string only the CoefMode column is rewritten, with
                    ' nothing appended.
                    If My.Settings.CoefMode = 0 Then

                        .Cells(tCoeffRow, .Cells("cKodas").Column).FormulaR1C1 = _
                                        CutCoefficientString(.Cells(tCoeffRow, .Cells("cKodas").Column).Value)

                    Else

                        .Cells(tCoeffRow, .Cells("cPavadinimas").Column).FormulaR1C1 = _
                                        CutCoefficientString(.Cells(tCoeffRow, .Cells("cPavadinimas").Column).Value)

                    End If

                End If

            End If
        End With
    End Sub

    ''' <summary>
    ''' Refreshes the status-bar sum, the coefficient editors on the coefficient page and the
    ''' context-menu items; nothing runs while frmMainLoading is set.
    ''' </summary>
    Private Sub WorkbookView1_RangeSelectionChanged(sender As Object, e As SpreadsheetGear.Windows.Forms.RangeSelectionChangedEventArgs) Handles WorkbookView1.RangeSelectionChanged
        If frmMainLoading Then Exit Sub

        With WorkbookView1.ActiveWorksheet

            If .Names.Count = 0 Then
                Exit Sub
            End If

            If Ribbon.StatusBar.Visible Then
                Dim tRange = WorkbookView1.ActiveWorksheetWindowInfo.RangeSelection

                ' A sum is shown for anything larger than one cell. Each area is summed separately
                ' through EvaluateValue, so A1:A2 plus C1 adds SUM(A1:A2) and SUM(C1), and any
                ' evaluation error puts the exception message in the caption.
                If tRange.RowCount > 1 Or tRange.ColumnCount > 1 Or tRange.AreaCount > 1 Then
                    bSum.Caption = "Suma:"
                    Try
                        Dim tVal As Double = 0
                        For Each itm As IRange In tRange.Areas
                            tVal += DirectCast(WorkbookView1.ActiveWorksheet, SpreadsheetGear.ISheet).EvaluateValue("SUM(" & itm.Address & ")")
                        Next
                        bSumValue.Caption = tVal
                    Catch ex As Exception
                        bSumValue.Caption = ex.Message
                    End Try
                Else
                    bSum.Caption = ""
                    bSumValue.Caption = ""
                End If
            End If

            ' SelectedRegion starts at the selection's first row and is moved by the page block
            ' below, so the menu check afterwards may read a different row.
            SelectedRegion = WorkbookView1.ActiveWorksheetWindowInfo.RangeSelection.Row

            Select Case RibbonControl.SelectedPage.Name

                Case "pageKoeficientai"

                    Dim tRowNum As String = .Cells(SelectedRegion, .Cells("cPozymis").Column).Text

                    ' Codes of 4000 and above disable both buttons; otherwise BarButtonItem11
                    ' needs a code from 0 to 99, and since Val of a blank cell is 0, a blank-code
                    ' row enables it too.
                    If Val(tRowNum) >= 4000 Then

                        BarButtonItem11.Enabled = False
                        BarButtonItem12.Enabled = False

                    Else

                        BarButtonItem12.Enabled = WithinSection(SelectedRegion)
                        BarButtonItem11.Enabled = (Val(tRowNum) >= 0 And Val(tRowNum) < 100)

                    End If

                    ' From a detail row (code 1–99) the scan climbs to the row above whose code is
                    ' blank, so bK4 and bK8 load from that row; a blank or larger code loads them
                    ' from the selected row itself.
                    If Val(tRowNum) > 0 And Val(tRowNum) < 100 Then

                        Do While Not tRowNum = ""
                            SelectedRegion = SelectedRegion - 1
                            tRowNum = .Cells(SelectedRegion, .Cells("cPozymis").Column).Text
                        Loop

                    End If

                    'pozymis stulpelio verte
                    bK4.EditValue = .Cells(SelectedRegion, .Cells("cKoefNormai").Column).Value
                    bK8.EditValue = .Cells(SelectedRegion, .Cells("cKoefKainai").Column).Value

                    SelectedRegion = SelectedRegion + 1
                    tRowNum = .Cells(SelectedRegion, .Cells("cPozymis").Column).Text

                    ' Each following detail row fills one editor group by its code: below 20 the
                    ' five K1/K5/S9/S10/S11 editors, 70–90 bK2 and bK6, other codes up to 99 bK3
                    ' and bK7, with a later row in a band overwriting an earlier one. Example:
                    ' item row 10, code 5 at 11, 75 at 12, blank at 13 fills bK1 from 11 and bK2
                    ' from 12 and leaves SelectedRegion at 13.
                    Do While Val(tRowNum) > 0 And Val(tRowNum) < 100

                        'Pozymiu nustatimai
                        If Val(tRowNum) < 20 Then
                            bK1.EditValue = .Cells(SelectedRegion, .Cells("cKoefNormai").Column).Value
                            bK5.EditValue = .Cells(SelectedRegion, .Cells("cKoefKainai").Column).Value
                            bS9.EditValue = .Cells(SelectedRegion, .Cells("cSpecif").Column).Value
                            bS10.EditValue = .Cells(SelectedRegion, .Cells("cSezon").Column).Value
                            bS11.EditValue = .Cells(SelectedRegion, .Cells("cPavoj").Column).Value
                        ElseIf Val(tRowNum) < 70 Or Val(tRowNum) > 90 Then
                            bK3.EditValue = .Cells(SelectedRegion, .Cells("cKoefNormai").Column).Value
                            bK7.EditValue = .Cells(SelectedRegion, .Cells("cKoefKainai").Column).Value
                        Else
                            bK2.EditValue = .Cells(SelectedRegion, .Cells("cKoefNormai").Column).Value
                            bK6.EditValue = .Cells(SelectedRegion, .Cells("cKoefKainai").Column).Value
                        End If

                        SelectedRegion = SelectedRegion + 1
                        tRowNum = .Cells(SelectedRegion, .Cells("cPozymis").Column).Text

                    Loop

            End Select

            ' On the coefficient page this is the first row after the detail rows, elsewhere the
            ' selection's first row; Val reads a blank or non-numeric cell as 0 and "1014-01" as
            ' 1014.
            Dim tValStr As String = .Cells(SelectedRegion, .Cells("cPozymis").Column).Text

            Select Case Val(tValStr)

                ' Code 0 shows item 3 with its separator and hides item 2, codes 1–99 do the
                ' reverse, and any other code hides both.
                Case 0
                    'skyrius

                    SheetMenu1.Items("ToolStripMenuItem3").Visible = True
                    SheetMenu1.Items("ToolStripSeparator3").Visible = True

                    SheetMenu1.Items("ToolStripMenuItem2").Visible = False
                    SheetMenu1.Items("ToolStripSeparator2").Visible = False

                Case 1 To 99

                    'paaiskinimas

                    SheetMenu1.Items("ToolStripMenuItem2").Visible = True
                    SheetMenu1.Items("ToolStripSeparator2").Visible = True


                    SheetMenu1.Items("ToolStripMenuItem3").Visible = False
                    SheetMenu1.Items("ToolStripSeparator3").Visible = False

                Case Else

                    SheetMenu1.Items("ToolStripMenuItem2").Visible = False
                    SheetMenu1.Items("ToolStripSeparator2").Visible = False

                    SheetMenu1.Items("ToolStripMenuItem3").Visible = False
                    SheetMenu1.Items("ToolStripSeparator3").Visible = False

            End Select
        End With
    End Sub
    ''' <summary>
    ''' Scans upward from Row, testing Row itself first, to the first code between 1000 and 1999,
    ''' and returns True for a plain code as SectionStart writes and False for a hyphenated one as
    ''' SectionEnd writes; other codes, such as 2000-level ones, are passed over. Example: below
    ''' "1000" gives True, below "1000-01" gives False.
    ''' </summary>
    Public Function WithinSection(ByVal Row As Long) As Boolean

        WithinSection = False

        With WorkbookView1.ActiveWorksheet

            Dim tRowNum As String = .Cells(Row, .Cells("cPozymis").Column).Text

            ' The scan stops at the row of the cPozymis name cell without testing it, so reaching
            ' it without a hit returns False.
            Do While Row > .Cells("cPozymis").Row

                If Val(tRowNum) >= 1000 And Val(tRowNum) < 2000 Then
                    'Search inner Metodics makrostructure e.g. 1014-01
                    If InStr(tRowNum, "-") > 0 Then
                        Return False
                    Else
                        Return True
                    End If

                End If

                Row = Row - 1

                tRowNum = .Cells(Row, .Cells("cPozymis").Column).Text

            Loop

        End With

    End Function
    ''' <summary>
    ''' Writes a title row at one-based row Row; Row - 1 is that same row in zero-based Cells
    ''' indexing, so the title lands in column B, the first cell of the merged B:E range, and ID
    ''' goes to column index 11.
    ''' </summary>
    Private Sub SectionStart(ByVal Text As String, ByVal Row As Long, Optional ByVal ID As String = "1000")

        Dim tStr As String

        tStr = "Skyrius "

        ' IDs of 2000 and above get no "Skyrius " prefix; SectionEnd relies on this when it strips
        ' the prefix from the title.
        If Val(ID) >= 2000 Then tStr = ""

        With WorkbookView1.ActiveWorksheet

            .Cells(Row - 1, 1).Value = tStr & Text

            With .Range("B" & Row & ":E" & Row)
                .Merge()
                .HorizontalAlignment = SpreadsheetGear.HAlign.Left
                .VerticalAlignment = SpreadsheetGear.VAlign.Bottom

                .Font.Bold = True
                .Borders.LineStyle = LineStyle.None
            End With

            .Cells(Row - 1, 11).FormulaR1C1 = ID
            .Cells(Row - 1, 11).EntireRow.AutoFit()
            ' AutoFit sizes the row for the bold title first, and 14 points are added on top of
            ' the fitted height.
            .Cells(Row - 1, 11).EntireRow.RowHeight += 14

        End With

    End Sub

    ''' <summary>
    ''' Writes the total row at one-based Row for the section titled at SectionStartRow, in
    ''' SectionStart's numbering. ActiveMetodic must name a Metodika node having
    ''' Skyriai/Suma_metodas and Skyriai/SumaS_metodas, which pick the summing formulas.
    ''' </summary>
    Private Sub SectionEnd(ByVal Row As Long, ByVal SectionStartRow As Long, Optional ByVal ID As String = "1000-01")


        Dim MetodikaNode As XmlNode = Metodikos.SelectSingleNode("//Metodika[@Name=""" & ActiveMetodic & """]")

        Dim tSum As String = "Iš viso už skyrių "
        Dim tNottation As String = "Skyrius  " ' DO NOT ERASE NOTTATION '
        Const lenth As Integer = 999


        If Val(ID) >= 2000 Then
            tSum = "Iš viso už poskyrį "
            tNottation = " "
        End If

        With WorkbookView1.ActiveWorksheet

            ' The label reads the title cell SectionStartRow - Row rows up in the same column. MID
            ' starts at LEN(tNottation): "Skyrius  " has 9 characters, so "Skyrius Foo" yields
            ' "Foo", while the subsection notation " " gives 1 and keeps the whole title; lenth
            ' only caps how much text is returned.
            .Cells(Row - 1, 1).FormulaR1C1 = "=""" & tSum & """ & MID(R[" & SectionStartRow - Row & "]C;LEN(""" & tNottation & """);" & lenth & ")"

            With .Range("B" & Row & ":E" & Row)
                .Merge()
                .HorizontalAlignment = SpreadsheetGear.HAlign.General
                .VerticalAlignment = SpreadsheetGear.VAlign.Top
            End With


            .Range("B" & Row & ":K" & Row).Font.Bold = True
            .Range("B" & Row & ":K" & Row).Font.Italic = False

            Dim tVal As String = ""
            tVal = MetodikaNode.SelectSingleNode("Skyriai/Suma_metodas").InnerText

            Dim tPozymis As Long = .Cells("cPozymis").Column

            ' Value 1 sums each cost column from the title row to the row just above the total,
            ' over rows whose cPozymis is a number below 100; any other value sums only rows with
            ' a blank cPozymis. Example: if cPozymis is 3 columns right of cDarbas, with title row
            ' 5 and total row 12, the criteria range is R[-7]C[3]:OFFSET(RC;-1;3).
            If CDbl(MetodikaNode.SelectSingleNode("Skyriai/Suma_metodas").InnerText) = 1 Then

                .Cells(Row - 1, .Cells("cDarbas").Column).FormulaR1C1 = "=SUMIF(R[" & SectionStartRow - Row & "]C[" & tPozymis - .Cells("cDarbas").Column & "]:OFFSET(RC;-1;" & tPozymis - .Cells("cDarbas").Column & ");""<100"";R[" & SectionStartRow - Row & "]C:OFFSET(RC;-1;0))"
                .Cells(Row - 1, .Cells("cMedziagos").Column).FormulaR1C1 = "=SUMIF(R[" & SectionStartRow - Row & "]C[" & tPozymis - .Cells("cMedziagos").Column & "]:OFFSET(RC;-1;" & tPozymis - .Cells("cMedziagos").Column & ");""<100"";R[" & SectionStartRow - Row & "]C:OFFSET(RC;-1;0))"
                .Cells(Row - 1, .Cells("cMechanizmai").Column).FormulaR1C1 = "=SUMIF(R[" & SectionStartRow - Row & "]C[" & tPozymis - .Cells("cMechanizmai").Column & "]:OFFSET(RC;-1;" & tPozymis - .Cells("cMechanizmai").Column & ");""<100"";R[" & SectionStartRow - Row & "]C:OFFSET(RC;-1;0))"

            Else

                .Cells(Row - 1, .Cells("cDarbas").Column).FormulaR1C1 = "=SUMIF(R[" & SectionStartRow - Row & "]C[" & tPozymis - .Cells("cDarbas").Column & "]:OFFSET(RC;-1;" & tPozymis - .Cells("cDarbas").Column & ");""="";R[" & SectionStartRow - Row & "]C:OFFSET(RC;-1;0))"
                .Cells(Row - 1, .Cells("cMedziagos").Column).FormulaR1C1 = "=SUMIF(R[" & SectionStartRow - Row & "]C[" & tPozymis - .Cells("cMedziagos").Column & "]:OFFSET(RC;-1;" & tPozymis - .Cells("cMedziagos").Column & ");""="";R[" & SectionStartRow - Row & "]C:OFFSET(RC;-1;0))"
                .Cells(Row - 1, .Cells("cMechanizmai").Column).FormulaR1C1 = "=SUMIF(R[" & SectionStartRow - Row & "]C[" & tPozymis - .Cells("cMechanizmai").Column & "]:OFFSET(RC;-1;" & tPozymis - .Cells("cMechanizmai").Column & ");""="";R[" & SectionStartRow - Row & "]C:OFFSET(RC;-1;0))"

            End If

            ' Value 1 makes cSuma the sum of the three cells to its right on the total row;
            ' otherwise cSuma sums its own column over blank-cPozymis rows like the cost columns
            ' above.
            If CDbl(MetodikaNode.SelectSingleNode("Skyriai/SumaS_metodas").InnerText) = 1 Then

                .Cells(Row - 1, .Cells("cSuma").Column).FormulaR1C1 = "=RC[1]+RC[2]+RC[3]"

            Else

                .Cells(Row - 1, .Cells("cSuma").Column).FormulaR1C1 = "=SUMIF(R[" & SectionStartRow - Row & "]C[" & tPozymis - .Cells("cSuma").Column & "]:OFFSET(RC;-1;" & tPozymis - .Cells("cSuma").Column & ");""="";R[" & SectionStartRow - Row & "]C:OFFSET(RC;-1;0))"

            End If

            ' As text, so that "2000-01" stays a code and is not read as a date.
            .Cells(Row - 1, 11).NumberFormat = "@"
            .Cells(Row - 1, 11).FormulaR1C1 = ID

            ' The number format covers every column from cSuma through cMechanizmai on the total
            ' row, zero-based Row - 1.
            With .Range(Row - 1, .Cells("cSuma").Column, Row - 1, .Cells("cMechanizmai").Column) 'sum data
                .NumberFormat = "#0,00"
                .HorizontalAlignment = HAlign.General
            End With

            .Range("A" & Row & ":I" & Row).Borders.LineStyle = SpreadsheetGear.LineStyle.None

            With .Range("H" & Row & ":K" & Row).Borders
                .Color = System.Drawing.Color.LightGray
                .Weight = SpreadsheetGear.BorderWeight.Thin
            End With
        End With

    End Sub

End Class
