' Writes the rows of an itemised estimate into the active worksheet of a SpreadsheetGear
' WorkbookView. Add_Ikainis inserts a header row and then one row per component, parsed from text
' in which "~" separates records and "|" separates fields. The closing procedures add labelled
' sub-section starts and section or sub-section total rows. All of them share one column layout:
' each component row holds a numeric code in L and copies its amount H into I, J or K by that
' code, and total rows sum I:K only over rows whose L is below 100. Row arguments are 1-based for
' A1 addresses and are lowered by one for the zero-based Cells indexer.
Imports DevExpress.XtraScheduler
Imports System.Reflection
Imports Sautinsoft
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Security.Permissions
Imports System.Text.RegularExpressions
Imports DevExpress.XtraEditors
Imports System.Runtime.InteropServices

'/////////////////////////////////////////////////////////////////////////////////////////////////////////////////
Partial Module Import

#Region " Import closure statements "

    ' Create new sectio end
    Private Sub SectionEnd(ByRef WBV As SpreadSheetGear.Windows.Forms.WorkbookView, ByVal Row As Long, ByVal SectionStartRow As Long, Optional ByVal ID As String = "1000-01")
        ' Unlike Add_Ikainis, this procedure takes no workbook lock.
        Dim WSH As SpreadsheetGear.IWorksheet = WBV.ActiveWorksheet
        ' Cells(Row - 1, 1) is column B of sheet row Row. The label reads the start row's B text
        ' and drops its first LEN("Skyrius")+1 characters, so "Skyrius 3 Stogas" becomes "Iš viso
        ' už skyrių 3 Stogas". With SectionStartRow 10 and Row 25 the reference is R[-15]C.
        WSH.Cells(Row - 1, 1).FormulaR1C1 = "=""Iš viso už skyrių "" & MID(R[" & SectionStartRow - Row & "]C;LEN(""Skyrius"")+2;999)"
        With WSH.Range("B" & Row & ":E" & Row)
            .Merge()
            .HorizontalAlignment = SpreadsheetGear.HAlign.Left
            .VerticalAlignment = SpreadsheetGear.VAlign.Top
            .EntireRow.AutoFit()
        End With
        WSH.Range("B" & Row & ":K" & Row).Font.Bold = True
        WSH.Range("B" & Row & ":K" & Row).Font.Italic = False

        ' I, J and K each sum their own column strictly between the start row and this row, using
        ' L as the criterion column (C[3], C[2] and C[1] all point to L). With start 10 and Row 25
        ' the range is rows 11 to 24. Add_Ikainis leaves L empty on header rows, so only component
        ' rows with a code below 100 are added.
        WSH.Cells(Row - 1, 8).FormulaR1C1 = "=SUMIF(OFFSET(R[-" + CStr(Row - SectionStartRow) + "]C[3];1;0):OFFSET(RC[3];-1;0);""<100"";OFFSET(R[-" + CStr(Row - SectionStartRow) + "]C;1;0):OFFSET(RC;-1;0))"
        WSH.Cells(Row - 1, 9).FormulaR1C1 = "=SUMIF(OFFSET(R[-" + CStr(Row - SectionStartRow) + "]C[2];1;0):OFFSET(RC[2];-1;0);""<100"";OFFSET(R[-" + CStr(Row - SectionStartRow) + "]C;1;0):OFFSET(RC;-1;0))"
        WSH.Cells(Row - 1, 10).FormulaR1C1 = "=SUMIF(OFFSET(R[-" + CStr(Row - SectionStartRow) + "]C[1];1;0):OFFSET(RC[1];-1;0);""<100"";OFFSET(R[-" + CStr(Row - SectionStartRow) + "]C;1;0):OFFSET(RC;-1;0))"
        ' The row total is the sum of the three buckets.
        WSH.Cells(Row - 1, 7).FormulaR1C1 = "=RC[1]+RC[2]+RC[3]"

        ' Writes the row ID into L. The default "1000-01" is not a number below 100, so this row
        ' fails the "<100" test of any enclosing total.
        WSH.Cells(Row - 1, 11).FormulaR1C1 = ID

        'SKAICIU FORMATAI
        WSH.Range("H" & Row & ":K" & Row).NumberFormat = "#0,00"
        WSH.Range("H" & Row & ":K" & Row).HorizontalAlignment = SpreadsheetGear.HAlign.General

        'APVEDIMAI NUIMAMI
        WSH.Range("A" & Row & ":I" & Row).Borders.LineStyle = SpreadsheetGear.LineStyle.None

        'RAMESNIS TURI UZIMTI H:K
        With WSH.Range("H" & Row & ":K" & Row).Borders
            .Color = Drawing.Color.LightGray
            .LineStyle = SpreadsheetGear.LineStyle.Continuous
            .Weight = SpreadsheetGear.BorderWeight.Thin
        End With
    End Sub
    ' Create new sub-section start
    Private Sub SubSectionStart(ByRef WBV As SpreadSheetGear.Windows.Forms.WorkbookView, ByVal Text As String, ByVal Row As Long, Optional ByVal ID As String = "2000")
        Dim WSH As SpreadsheetGear.IWorksheet = WBV.ActiveWorksheet
        ' The sub-section title goes into column B of sheet row Row.
        WSH.Cells(Row - 1, 1).Value = Text
        With WSH.Range("B" & Row & ":E" & Row)
            .Merge()
            .HorizontalAlignment = SpreadsheetGear.HAlign.Left
            .VerticalAlignment = SpreadsheetGear.VAlign.Bottom
            .Font.Bold = True
            .Borders.LineStyle = SpreadsheetGear.LineStyle.None
            .EntireRow.AutoFit()
            ' Bottom alignment plus 14 extra points leaves a visual gap above the title.
            .EntireRow.RowHeight += 14
        End With
        With WSH.Range("H" & Row & ":K" & Row)
            .Borders.LineStyle = SpreadsheetGear.LineStyle.None
        End With
        ' The default ID 2000 is not below 100, so this row is excluded from the totals.
        WSH.Cells(Row - 1, 11).FormulaR1C1 = ID
    End Sub
    ' Create new sub-sectio end
    Private Sub SubSectionEnd(ByRef WBV As SpreadSheetGear.Windows.Forms.WorkbookView, ByVal Row As Long, ByVal SectionStartRow As Long, Optional ByVal ID As String = "2000-01")
        Dim WSH As SpreadsheetGear.IWorksheet = WBV.ActiveWorksheet
        ' Unlike SectionEnd, the label repeats the start row's whole B text without stripping a
        ' prefix.
        WSH.Cells(Row - 1, 1).FormulaR1C1 = "=""Iš viso už poskyrį "" & R[" & SectionStartRow - Row & "]C"
        With WSH.Range("B" & Row & ":E" & Row)
            .Merge()
            .HorizontalAlignment = SpreadsheetGear.HAlign.Left
            .VerticalAlignment = SpreadsheetGear.VAlign.Top
            .EntireRow.AutoFit()
        End With
        WSH.Range("B" & Row & ":K" & Row).Font.Bold = True
        WSH.Range("B" & Row & ":K" & Row).Font.Italic = False

        ' Same criterion-on-L sums as the section total, bounded by the sub-section start row.
        WSH.Cells(Row - 1, 8).FormulaR1C1 = "=SUMIF(OFFSET(R[-" + CStr(Row - SectionStartRow) + "]C[3];1;0):OFFSET(RC[3];-1;0);""<100"";OFFSET(R[-" + CStr(Row - SectionStartRow) + "]C;1;0):OFFSET(RC;-1;0))"
        WSH.Cells(Row - 1, 9).FormulaR1C1 = "=SUMIF(OFFSET(R[-" + CStr(Row - SectionStartRow) + "]C[2];1;0):OFFSET(RC[2];-1;0);""<100"";OFFSET(R[-" + CStr(Row - SectionStartRow) + "]C;1;0):OFFSET(RC;-1;0))"
        WSH.Cells(Row - 1, 10).FormulaR1C1 = "=SUMIF(OFFSET(R[-" + CStr(Row - SectionStartRow) + "]C[1];1;0):OFFSET(RC[1];-1;0);""<100"";OFFSET(R[-" + CStr(Row - SectionStartRow) + "]C;1;0):OFFSET(RC;-1;0))"
        WSH.Cells(Row - 1, 7).FormulaR1C1 = "=RC[1]+RC[2]+RC[3]"

        WSH.Cells(Row - 1, 11).FormulaR1C1 = ID

        'SKAICIU FORMATAI
        WSH.Range("H" & Row & ":K" & Row).NumberFormat = "#0,00"
        WSH.Range("H" & Row & ":K" & Row).HorizontalAlignment = SpreadsheetGear.HAlign.General

        'APVEDIMAI NUIMAMI
        WSH.Range("A" & Row & ":I" & Row).Borders.LineStyle = SpreadsheetGear.LineStyle.None

        'RAMESNIS TURI UZIMTI H:K
        With WSH.Range("H" & Row & ":K" & Row).Borders
            .Color = Drawing.Color.LightGray
            .LineStyle = SpreadsheetGear.LineStyle.Continuous
            .Weight = SpreadsheetGear.BorderWeight.Thin
        End With
    End Sub

#End Region

#Region " Add new line "

    ''' <summary>
    ''' ActiveLine is the zero-based index of the row that receives the header. It grows by one per
    ''' component row, so on return it indexes the last inserted component row.
    ''' </summary>
    Private Sub Add_Ikainis(ByRef WB As SpreadSheetGear.Windows.Forms.WorkbookView, ByVal Text As String, ByRef ActiveLine As Long)
        Dim StartRecordingLine As Long = 0
        ' The lock is released in Finally, so a failed parse or conversion does not leave the view
        ' locked.
        WB.GetLock()
        Try

        With WB.ActiveWorkbook.ActiveWorksheet

            ' RowStart is the same row in 1-based form; ActiveLine 9 gives RowStart 10.
            Dim RowStart As Long = ActiveLine + 1
            Dim Comment As String = .Cells(RowStart - 1, .Cells("cPozymis").Column).Text

            ' Įterpia eilutę į darbinį lapą
            Dim i As Integer
            .Cells(RowStart - 1, 1).EntireRow.Insert()
            ' The first record is the header and needs at least six fields (indexes 0 to 5).
            Dim I1() As String = Split(Text, "~")
            Dim I2() As String = Split(I1(0), "|")
            For i = 0 To UBound(I2)
                I2(i) = Trim(I2(i))
                ' A raw "~" would split records, so literal tildes arrive as "{aprox}". Angle
                ' brackets arrive HTML-escaped and are restored here.
                If InStr(I2(i), "{aprox}") Then I2(i) = Replace(I2(i), "{aprox}", "~")
                If InStr(I2(i), "&lt;") Then I2(i) = Replace(I2(i), "&lt;", "<")
                If InStr(I2(i), "&gt;") Then I2(i) = Replace(I2(i), "&gt;", ">")
            Next

            .Range("A" & CStr(RowStart) & ":K" & CStr(RowStart)).Font.Bold = True
            ' MATCH with 1E+25 in approximate mode finds the last number above in column A. Adding
            ' 1 gives the next item number, so if the last number is 7 the header gets 8.
            .Range("A" & CStr(RowStart)).FormulaR1C1 = "=OFFSET(R1C;MATCH(1E+25;R1C:OFFSET(RC;-1;0))-1;0)+1"
            .Cells("B" & RowStart).Value = DeFixPavadinimasI(I2(0))
            .Cells("C" & RowStart).Value = I2(1)
            .Cells("D" & RowStart).Value = I2(2)
            ' Field 3 is the header quantity formula; every component's G multiplies by it.
            .Cells("G" & CStr(RowStart)).FormulaR1C1 = I2(3)
            .Cells("O" & CStr(RowStart)).Value = I2(4)
            .Cells("P" & CStr(RowStart)).Value = I2(5)

            'ARK VISOS EILUTES PERKELIAMOS IR KORIGUOJAMOS?
            Dim HasCoefs As Boolean = False

            Dim I3() As String = {""}
            Dim i2i As Integer = 0
            ' After the loop, i2i - 1 equals the number of component rows written, whether the
            ' loop ends normally or by Exit For. With no "~" at all, i2i stays 1.
            For i2i = 1 To UBound(I1)

                ' An empty record, such as one after a trailing "~", ends the component list.
                If I1(i2i) = "" Then Exit For
                I3 = Split(I1(i2i), "|")

                'KOREGAVIMAI CIA
                For i = 0 To UBound(I3)
                    I3(i) = Trim(I3(i))
                    If InStr(I3(i), "{aprox}") Then I3(i) = Replace(I3(i), "{aprox}", "~")
                    If InStr(I3(i), "&lt;") Then I3(i) = Replace(I3(i), "&lt;", "<")
                    If InStr(I3(i), "&gt;") Then I3(i) = Replace(I3(i), "&gt;", ">")
                Next i

                ' Component rows are inserted below the header in record order, the first one at
                ' RowStart + 1.
                .Range(CStr(RowStart + i2i) & ":" & CStr(RowStart + i2i)).EntireRow.Insert()
                ActiveLine += 1
                .Range("B" & CStr(RowStart + i2i) & ":K" & CStr(RowStart + i2i)).Font.Bold = False
                ' Each component record needs 14 fields; field 3 is not read.
                .Cells("U" & CStr(+RowStart + i2i)).Value = I3(12)
                .Cells("O" & CStr(+RowStart + i2i)).Value = I3(7)
                .Cells("P" & CStr(+RowStart + i2i)).Value = I3(8)
                .Cells("Q" & CStr(+RowStart + i2i)).Value = I3(9)
                .Cells("R" & CStr(+RowStart + i2i)).Value = I3(10)
                .Cells("S" & CStr(+RowStart + i2i)).Value = I3(11)
                ' CDbl throws on non-numeric text. Any coefficient in O:S other than 1 marks the
                ' item as having coefficients.
                If CDbl(I3(7)) <> 1 Or CDbl(I3(8)) <> 1 Or CDbl(I3(9)) <> 1 Or CDbl(I3(10)) <> 1 Or CDbl(I3(11)) <> 1 Then
                    HasCoefs = True
                End If

                'Formatas del sarkastiko
                .Cells("C" & CStr(RowStart + i2i) & ":D" & CStr(RowStart + 1)).NumberFormat = "@"

                .Cells("C" & CStr(RowStart + i2i)).FormulaR1C1 = I3(1)
                .Cells("B" & CStr(RowStart + i2i)).FormulaR1C1 = DeFixPavadinimasI(I3(0))
                .Cells("D" & CStr(RowStart + i2i)).FormulaR1C1 = I3(2)
                .Cells("L" & CStr(RowStart + i2i)).FormulaR1C1 = I3(4)
                .Cells("M" & CStr(RowStart + i2i)).Value = I3(5)
                .Cells("N" & CStr(RowStart + i2i)).Value = I3(6)
                .Cells("V" & CStr(RowStart + i2i)).Value = I3(13)

                ' G is the per-unit quantity times the header quantity, and H is unit price times
                ' G.
                .Cells("G" & CStr(RowStart + i2i)).Formula = "=E" + CStr(RowStart + i2i) + "*G" + CStr(RowStart)
                .Cells("H" & CStr(RowStart + i2i)).Formula = "=F" + CStr(RowStart + i2i) + "*G" + CStr(RowStart + i2i)
                ' Offsets from E give U × O × header O. For the third component, i2i is 3, so
                ' R[-3] reaches the header row.
                .Cells("E" & CStr(RowStart + i2i)).FormulaR1C1 = "=RC[16]*RC[10]*R[" & (0 - i2i) & "]C[10]"

                'G stulpelis iterpia aukščiau
                .Cells("F" & CStr(RowStart + i2i)).FormulaR1C1 = "=RC[16]*RC[10]*R[" & (0 - i2i) & "]C[10]*RC[11]*RC[12]*RC[13]/Valiuta_Kursas"
                .Cells("F" & CStr(RowStart + i2i)).NumberFormat = "#0,00"

                ' The code in L selects the bucket: below 20 goes to I, 20–69 to J, 70–89 to K and
                ' 90–99 to J again. A code of 45 therefore lands in J, and codes of 100 or more
                ' fill no bucket. Val returns 0 for non-numeric text, which sends it to I.
                If Val(I3(4)) < 20 Then
                    .Cells("I" & CStr(RowStart + i2i)).Formula = "=H" + CStr(RowStart + i2i)
                ElseIf Val(I3(4)) < 70 Then
                    .Cells("J" & CStr(RowStart + i2i)).Formula = "=H" + CStr(RowStart + i2i)
                ElseIf Val(I3(4)) < 90 Then
                    .Cells("K" & CStr(RowStart + i2i)).Formula = "=H" + CStr(RowStart + i2i)
                ElseIf Val(I3(4)) < 100 Then
                    .Cells("J" & CStr(RowStart + i2i)).Formula = "=H" + CStr(RowStart + i2i)
                End If
            Next
            ' For three components these become R[1]C:R[3]C. Without components, the header's I:K
            ' stay empty.
            If i2i > 1 Then
            .Cells("I" & CStr(RowStart)).FormulaR1C1 = "=SUM(R[1]C:R[" + CStr(i2i - 1) + "]C)"
            .Cells("J" & CStr(RowStart)).FormulaR1C1 = "=SUM(R[1]C:R[" + CStr(i2i - 1) + "]C)"
            .Cells("K" & CStr(RowStart)).FormulaR1C1 = "=SUM(R[1]C:R[" + CStr(i2i - 1) + "]C)"
            End If

            .Cells("H" & CStr(RowStart)).FormulaR1C1 = "=RC[1]+RC[2]+RC[3]"
            If i2i > 1 Then
            ' The header unit price is the sum of component unit price × per-unit quantity.
            ' Components with (E=2, F=3) and (E=1, F=5) give 11.
            .Cells("F" & CStr(RowStart)).FormulaR1C1 = "=SUMPRODUCT(R[1]C:R[" + CStr(i2i - 1) + "]C;R[1]C[-1]:R[" + CStr(i2i - 1) + "]C[-1])"
            End If
            .Cells("F" & CStr(RowStart)).NumberFormat = "#0,00"

            ' RowStart + i2i - 1 is the last component row, so the formatting covers the header
            ' plus all components.
            .Range("B" & CStr(RowStart) & ":D" & CStr(RowStart + i2i - 1)).HorizontalAlignment = SpreadsheetGear.HAlign.Left
            .Range("E" & CStr(RowStart) & ":K" & CStr(RowStart + i2i - 1)).HorizontalAlignment = SpreadsheetGear.HAlign.General
            .Range("H" & CStr(RowStart) & ":K" & CStr(RowStart + i2i - 1)).NumberFormat = "#0,00"

            .Range("B" & CStr(RowStart) & ":K" & CStr(RowStart + i2i - 1)).VerticalAlignment = SpreadsheetGear.VAlign.Center

            With .Range("A" & CStr(RowStart) & ":K" & CStr(RowStart + i2i - 1))
                With .Borders
                    .LineStyle = SpreadsheetGear.LineStyle.Continuous
                    .Weight = SpreadsheetGear.BorderWeight.Hairline
                    .Color = System.Drawing.Color.LightGray
                End With
                With .Borders(SpreadsheetGear.BordersIndex.InsideVertical)
                    .LineStyle = SpreadsheetGear.LineStyle.Continuous
                    .Weight = SpreadsheetGear.BorderWeight.Hairline
                    .Color = System.Drawing.Color.Gray
                End With
            End With

            ' Removing the inner horizontal borders in A makes the item number column read as one
            ' block for the whole item.
            With .Range("A" & CStr(RowStart) & ":A" & CStr(RowStart + i2i - 1))
                'apatinio braksnio trinimas
                With .Borders(SpreadsheetGear.BordersIndex.InsideHorizontal)
                    .LineStyle = SpreadsheetGear.LineStyle.None
                End With
            End With

            If HasCoefs Then
                ' Any earlier " (...)" suffix in C is cut off before the new one is appended, so
                ' repeated imports do not stack suffixes. An empty result leaves C unsuffixed.
                Dim Coeffs As String = GetCoefficientString(WB.ActiveWorkbook.ActiveWorksheet, RowStart - 1)
                If InStr(.Cells("C" & CStr(RowStart)).FormulaR1C1, " (") > 0 Then
                    .Cells("C" & CStr(RowStart)).FormulaR1C1 = Split(.Cells("C" & CStr(RowStart)).FormulaR1C1, " (")(0)
                End If
                If Coeffs <> "" Then
                    .Cells("C" & CStr(RowStart)).FormulaR1C1 = .Cells("C" & CStr(RowStart)).FormulaR1C1 & " (" & Coeffs & ")"
                End If
            End If

            ' Row heights are refitted after merging the text and formats into the rows.
            .Range("A" & CStr(RowStart) & ":C" & CStr(RowStart + i2i - 1)).EntireRow.AutoFit()

        End With

        Finally
        WB.ReleaseLock()
        End Try

    End Sub

#End Region

End Module 'Import
'/////////////////////////////////////////////////////////////////////////////////////////////////////////////////
