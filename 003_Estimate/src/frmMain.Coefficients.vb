' Writes adjustment coefficients from the form's edit values into a SpreadsheetGear estimate
' sheet, and keeps a readable summary of them beside each position's code or name. A row whose
' cPozymis cell is empty starts a position. The rows after it with a cPozymis value under 100 form
' its group, split by that value into the ranges 1–19, 20–69 with 90–99, and 70–89.
' SetCoefficients fills the coefficient cells for a row range, then asks GetCoefficientString to
' rebuild the "K…=…; S…=…" summary from those cells, and CutCoefficientString strips an old
' summary before a new one is appended. SetCoefficientsForAll only refreshes the summaries across
' the whole sheet while holding the workbook lock.
Imports SpreadsheetGear
Imports System.Data.SQLite
Imports System.Management
Imports System.IO.Stream
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting

Partial Public Class frmMain

#Region " Windows Form Designer generated code "
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm



#End Region

    ''' <summary>
    ''' Walks rows R1 to R2, using R1 as the moving cursor while tR1 remembers the current position
    ''' row. FixCoefficients runs before any edit value is read.
    ''' </summary>
    Public Sub SetCoefficients(ByRef tSheet As IWorksheet, ByVal R1 As Long, ByVal R2 As Long)
        ' Nuskaito koeficientų lentutėje ir patvarko į cells.

        FixCoefficients()

        Dim aKeist As Boolean = BarCheckItem3.Checked ' jeigu lygu False, tai keičiame tik tuos kurių 1 (tie kurių bendros).
        Dim tR1 As Long = R1
        Dim tR2 As Long = R2

        Dim k As Double

        Dim sht As IWorksheet = tSheet

        Do While R1 <= R2

            ' An empty cPozymis marks a position row. A non-empty row reached here lies outside
            ' any group (for example a value of 100 or more), and the Else branch skips it.
            If sht.Cells.Item(R1, sht.Cells("cPozymis").Column).Text = "" Then
                tR1 = R1

                ' The position row itself takes bK4 as its norm coefficient and bK8 as its price
                ' coefficient. These are always overwritten, unlike the group rows below, which
                ' follow aKeist.
                If IsNumeric(bK4.EditValue) Then sht.Cells.Item(R1, sht.Cells("cKoefNormai").Column).FormulaR1C1 = MyCDbl(bK4.EditValue)
                If IsNumeric(bK8.EditValue) Then sht.Cells.Item(R1, sht.Cells("cKoefKainai").Column).FormulaR1C1 = MyCDbl(bK8.EditValue)

                R1 = R1 + 1

                ' The group ends at the first row whose cPozymis is empty or reads as 100 or more.
                ' An empty row is the next position, which the outer loop handles without
                ' advancing. Val returns 0 for text that does not start with a number, so such
                ' rows stay in the group but match no range below.
                Do While Val(sht.Cells.Item(R1, sht.Cells("cPozymis").Column).Text) < 100 And _
                    sht.Cells.Item(R1, sht.Cells("cPozymis").Column).Text <> ""

                    Dim kv As Double = Val(sht.Cells.Item(R1, sht.Cells("cPozymis").Column).Text)

                    ' Each range maps edit fields to columns: 1–19 gets bK1, bK5 and bS9–bS11;
                    ' 20–69 and 90–99 get bK3 and bK7; 70–89 gets bK2 and bK6. A value such as
                    ' 19.5 falls between ranges and changes nothing.
                    If kv >= 1 AndAlso kv <= 19 Then

                        k = sht.Cells.Item(R1, sht.Cells("cKoefNormai").Column).Value

                        ' With aKeist unchecked, only cells still at 1 are overwritten, so a row
                        ' given its own value keeps it. For example, a cell holding 1.15 stays,
                        ' while a cell holding 1 becomes the bK1 value. A field whose edit value
                        ' is not numeric leaves its column untouched.
                        If (IsNumeric(bK1.EditValue)) And _
                            (aKeist = True Or (aKeist = False And sht.Cells.Item(R1, sht.Cells("cKoefNormai").Column).Value = 1)) Then _
                            sht.Cells.Item(R1, sht.Cells("cKoefNormai").Column).FormulaR1C1 = MyCDbl(bK1.EditValue)


                        If (IsNumeric(bK5.EditValue)) And _
                            (aKeist = True Or (aKeist = False And sht.Cells.Item(R1, sht.Cells("cKoefKainai").Column).Value = 1)) Then _
                            sht.Cells.Item(R1, sht.Cells("cKoefKainai").Column).FormulaR1C1 = MyCDbl(bK5.EditValue)


                        If (IsNumeric(bS9.EditValue)) And _
                            (aKeist = True Or (aKeist = False And sht.Cells.Item(R1, sht.Cells("cSpecif").Column).Value = 1)) Then _
                            sht.Cells.Item(R1, sht.Cells("cSpecif").Column).FormulaR1C1 = MyCDbl(bS9.EditValue)


                        If (IsNumeric(bS10.EditValue)) And _
                            (aKeist = True Or (aKeist = False And sht.Cells.Item(R1, sht.Cells("cSezon").Column).Value = 1)) Then _
                            sht.Cells.Item(R1, sht.Cells("cSezon").Column).FormulaR1C1 = MyCDbl(bS10.EditValue)


                        If (IsNumeric(bS11.EditValue)) And _
                            (aKeist = True Or (aKeist = False And sht.Cells.Item(R1, sht.Cells("cPavoj").Column).Value = 1)) Then _
                            sht.Cells.Item(R1, sht.Cells("cPavoj").Column).FormulaR1C1 = MyCDbl(bS11.EditValue)

                    ElseIf (kv >= 20 AndAlso kv <= 69) _
                        OrElse (kv >= 90 AndAlso kv <= 99) Then

                        If (IsNumeric(bK3.EditValue)) And _
                            (aKeist = True Or (aKeist = False And sht.Cells.Item(R1, sht.Cells("cKoefNormai").Column).Value = 1)) Then _
                            sht.Cells.Item(R1, sht.Cells("cKoefNormai").Column).FormulaR1C1 = MyCDbl(bK3.EditValue)

                        If (IsNumeric(bK7.EditValue)) And _
                            (aKeist = True Or (aKeist = False And sht.Cells.Item(R1, sht.Cells("cKoefKainai").Column).Value = 1)) Then _
                            sht.Cells.Item(R1, sht.Cells("cKoefKainai").Column).FormulaR1C1 = MyCDbl(bK7.EditValue)


                    ElseIf (kv >= 70 AndAlso kv <= 89) Then

                        If (IsNumeric(bK2.EditValue)) And _
                            (aKeist = True Or (aKeist = False And sht.Cells.Item(R1, sht.Cells("cKoefNormai").Column).Value = 1)) Then _
                            sht.Cells.Item(R1, sht.Cells("cKoefNormai").Column).FormulaR1C1 = MyCDbl(bK2.EditValue)

                        If (IsNumeric(bK6.EditValue)) And _
                            (aKeist = True Or (aKeist = False And sht.Cells.Item(R1, sht.Cells("cKoefKainai").Column).Value = 1)) Then _
                            sht.Cells.Item(R1, sht.Cells("cKoefKainai").Column).FormulaR1C1 = MyCDbl(bK6.EditValue)

                    End If

                    ' Baigiam formuoti koeficientu lentute

                    R1 += 1

                Loop
                ' Surašom koeficientus į turinio stulpelį
                Dim k1 As String = GetCoefficientString(WorkbookView1.ActiveWorksheet, tR1)

                ' The summary is read from WorkbookView1.ActiveWorksheet rather than sht, so both
                ' must be the same sheet for it to show the values just written.
                If k1 <> "" Then

                    ' When BarCheckItem2 is checked, an existing summary is left as it is. An
                    ' empty summary is still removed by the Else branch regardless of this
                    ' setting.
                    If BarCheckItem2.Checked = False Then

                        ' CoefMode 0 puts the summary after the code in cKodas and strips it from
                        ' the name; any other mode does the reverse, so switching modes moves the
                        ' text across. CutCoefficientString runs before appending, so repeated
                        ' runs don't stack summaries.
                        If My.MySettings.Default.CoefMode = 0 Then
                            Dim tKodas As String = sht.Cells.Item(tR1, sht.Cells("cKodas").Column).Value
                            Dim tKodKapan As String = Split(tKodas, "(")(0)

                            sht.Cells.Item(tR1, sht.Cells("cKodas").Column).FormulaR1C1 = CutCoefficientString(sht.Cells.Item(tR1, sht.Cells("cKodas").Column).Value) & " (" & k1 & ")"
                            sht.Cells.Item(tR1, sht.Cells("cPavadinimas").Column).FormulaR1C1 = CutCoefficientString(sht.Cells.Item(tR1, sht.Cells("cPavadinimas").Column).Value)
                        Else
                            Dim txt As String = sht.Cells.Item(tR1, sht.Cells("cPavadinimas").Column).Value
                            Dim txtPav = Split(txt, "(")(0)
                            sht.Cells.Item(tR1, sht.Cells("cPavadinimas").Column).FormulaR1C1 = CutCoefficientString(sht.Cells.Item(tR1, sht.Cells("cPavadinimas").Column).Value) & " (" & k1 & ")"
                            sht.Cells.Item(tR1, sht.Cells("cKodas").Column).FormulaR1C1 = CutCoefficientString(sht.Cells.Item(tR1, sht.Cells("cKodas").Column).Value)
                        End If
                    End If

                Else
                    ' nuimame koeficientus ir palikima kodą.

                    If My.MySettings.Default.CoefMode = 0 Then
                        ' Every coefficient is 1 here, so only the column used by the current mode
                        ' is cleaned. A summary left in the other column by an earlier mode
                        ' remains.
                        sht.Cells.Item(tR1, sht.Cells("cKodas").Column).FormulaR1C1 = CutCoefficientString(sht.Cells.Item(tR1, sht.Cells("cKodas").Column).Value)
                    Else
                        sht.Cells.Item(tR1, sht.Cells("cPavadinimas").Column).FormulaR1C1 = CutCoefficientString(sht.Cells.Item(tR1, sht.Cells("cPavadinimas").Column).Value)
                    End If

                End If

                ' Re-fits the row height after the text lengths change.
                sht.Cells.Item(tR1, 1).EntireRow.AutoFit()
            Else
                R1 += 1
            End If

        Loop

        sht = Nothing

    End Sub

    ''' <summary>
    ''' Returns the trimmed text before a coefficient summary. Each marker is tested in turn and a
    ''' later match overrides an earlier one, so the cut is at the first occurrence of the last
    ''' listed marker that is present. Example: 'A-12 (K1=1.1; K5=0.9)' contains only '(K1=',
    ''' because later keys follow '; ', so the result is 'A-12'. Other parentheses, as in 'Pipe
    ''' (steel)', are kept.
    ''' </summary>
    Public Function CutCoefficientString(ByVal s As String) As String

        Dim kodKapan As String = s

        ' A string with no '(' skips the marker checks and is only trimmed.
        If InStr(s, "(") > 0 Then

            If InStr(s, "(K1=") > 0 Then kodKapan = Split(s, "(K1=")(0)
            If InStr(s, "(K2=") > 0 Then kodKapan = Split(s, "(K2=")(0)
            If InStr(s, "(K3=") > 0 Then kodKapan = Split(s, "(K3=")(0)
            If InStr(s, "(K4=") > 0 Then kodKapan = Split(s, "(K4=")(0)
            If InStr(s, "(K5=") > 0 Then kodKapan = Split(s, "(K5=")(0)
            If InStr(s, "(K6=") > 0 Then kodKapan = Split(s, "(K6=")(0)
            If InStr(s, "(K7=") > 0 Then kodKapan = Split(s, "(K7=")(0)
            If InStr(s, "(K8=") > 0 Then kodKapan = Split(s, "(K8=")(0)

            If InStr(s, "(S9=") > 0 Then kodKapan = Split(s, "(S9=")(0)
            If InStr(s, "(S10=") > 0 Then kodKapan = Split(s, "(S10=")(0)
            If InStr(s, "(S11=") > 0 Then kodKapan = Split(s, "(S11=")(0)


        End If

        Return Trim(kodKapan)

    End Function

    ''' <summary>
    ''' Refreshes the summary text of every position, from the row under the cPozymis named cell
    ''' down to the row whose cPozymis reads '4000-01'. That row must exist, because the loop stops
    ''' only there. Only the summary text is rebuilt from values already in the cells; no
    ''' coefficient values are written and FixCoefficients is not called.
    ''' </summary>
    Public Sub SetCoefficientsForAll(ByRef tSheet As IWorksheet)
        ' Nuskaito koeficientų lentutėje ir patvarko į cells.

        Try
            ' The lock is released in Finally even when an error stops the scan. Errors are
            ' shown to the user.
            tSheet.WorkbookSet.GetLock()

            Dim k As String

            Dim R1 As Long
            Dim sht As IWorksheet = tSheet
            R1 = tSheet.Cells("cPozymis").Row + 1

            k = tSheet.Cells.Item(R1, sht.Cells("cPozymis").Column).Text

            Do While k <> "4000-01"

                ' Group rows are not jumped over here; they are passed one by one and ignored
                ' because their cPozymis is non-empty.
                If sht.Cells.Item(R1, sht.Cells("cPozymis").Column).Text = "" Then

                    ' Surašom koeficientus į turinio stulpelį
                    Dim k1 As String = GetCoefficientString(WorkbookView1.ActiveWorksheet, R1)

                    If k1 <> "" Then
                        If BarCheckItem2.Checked = False Then
                            ' Unlike SetCoefficients, the text is cut at the first '(' of any
                            ' kind, not at a coefficient marker. So 'Pipe (steel) (K1=1.2)'
                            ' becomes 'Pipe' before the new summary is added. The empty-summary
                            ' branch below does use CutCoefficientString.
                            If My.MySettings.Default.CoefMode = 0 Then
                                Dim tKodas As String = sht.Cells.Item(R1, sht.Cells("cKodas").Column).Value
                                Dim tKodKapan As String = Split(tKodas, "(")(0)
                                sht.Cells.Item(R1, sht.Cells("cKodas").Column).FormulaR1C1 = Trim(tKodKapan) & " (" & k1 & ")"
                                sht.Cells.Item(R1, sht.Cells("cPavadinimas").Column).FormulaR1C1 = Trim(Split(sht.Cells.Item(R1, sht.Cells("cPavadinimas").Column).Value, "(")(0))
                            Else
                                Dim txt As String = sht.Cells.Item(R1, sht.Cells("cPavadinimas").Column).Value
                                Dim txtPav = Split(txt, "(")(0)
                                sht.Cells.Item(R1, sht.Cells("cPavadinimas").Column).FormulaR1C1 = Trim(txtPav) & " (" & k1 & ")"
                                sht.Cells.Item(R1, sht.Cells("cKodas").Column).FormulaR1C1 = Trim(Split(sht.Cells.Item(R1, sht.Cells("cKodas").Column).Value, "(")(0))
                            End If
                        End If
                    Else
                        ' nuimame koeficientus ir palikima kodą.

                        If My.MySettings.Default.CoefMode = 0 Then
                            sht.Cells.Item(R1, sht.Cells("cKodas").Column).FormulaR1C1 = CutCoefficientString(sht.Cells.Item(R1, sht.Cells("cKodas").Column).Value)
                        Else
                            sht.Cells.Item(R1, sht.Cells("cPavadinimas").Column).FormulaR1C1 = CutCoefficientString(sht.Cells.Item(R1, sht.Cells("cPavadinimas").Column).Value)
                        End If


                    End If

                    sht.Cells.Item(R1, 1).EntireRow.AutoFit()
                End If

                R1 += 1
                k = tSheet.Cells.Item(R1, sht.Cells("cPozymis").Column).Text

            Loop

            sht = Nothing


        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Dėmesio!")
        Finally
            tSheet.WorkbookSet.ReleaseLock()

        End Try
    End Sub

    ''' <summary>
    ''' Builds the summary for the position at Row from the coefficient cells themselves, so it
    ''' reflects what is stored, not the edit fields. koef starts with indices 1–11 at 1, and index
    ''' 0 is unused. Numbering follows SetCoefficients: 4 and 8 come from the position row, and the
    ''' group rows fill 1, 5, 9, 10, 11 (range 1–19), 3 and 7 (20–69, 90–99), and 2 and 6 (70–89).
    ''' </summary>
    Public Function GetCoefficientString(ByRef tSheet As IWorksheet, ByVal Row As Long) As String

        Dim koef() As Double = New Double(11) {1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1}

        Dim R1 As Long = Row

        ' Position-row values are taken as they are; a value of 1 equals the default and is left
        ' out of the summary.
        koef(4) = tSheet.Cells.Item(Row, tSheet.Cells("cKoefNormai").Column).Value
        koef(8) = tSheet.Cells.Item(Row, tSheet.Cells("cKoefKainai").Column).Value

        R1 = R1 + 1

        Dim k As String = tSheet.Cells.Item(R1, tSheet.Cells("cPozymis").Column).Text

        ' Uses the same group boundary as SetCoefficients: the loop stops at an empty cPozymis or
        ' at a value of 100 or more.
        Do While k <> "" And Val(k) < 100

            Dim kv As Double = Val(k)

            If kv >= 1 AndAlso kv <= 19 Then

                ' Only values other than 1 are kept. When several rows in one range differ from 1,
                ' the last one wins, and a row at 1 cannot reset an earlier value.
                If tSheet.Cells.Item(R1, tSheet.Cells("cKoefNormai").Column).Value <> 1 Then
                    koef(1) = tSheet.Cells.Item(R1, tSheet.Cells("cKoefNormai").Column).Value
                End If

                If tSheet.Cells.Item(R1, tSheet.Cells("cKoefKainai").Column).Value <> 1 Then
                    koef(5) = tSheet.Cells.Item(R1, tSheet.Cells("cKoefKainai").Column).Value
                End If

                If tSheet.Cells.Item(R1, tSheet.Cells("cSpecif").Column).Value <> 1 Then
                    koef(9) = tSheet.Cells.Item(R1, tSheet.Cells("cSpecif").Column).Value
                End If

                If tSheet.Cells.Item(R1, tSheet.Cells("cSezon").Column).Value <> 1 Then
                    koef(10) = tSheet.Cells.Item(R1, tSheet.Cells("cSezon").Column).Value
                End If

                If tSheet.Cells.Item(R1, tSheet.Cells("cPavoj").Column).Value <> 1 Then
                    koef(11) = tSheet.Cells.Item(R1, tSheet.Cells("cPavoj").Column).Value
                End If

            ElseIf (kv >= 20 AndAlso kv <= 69) _
                OrElse (kv >= 90 AndAlso kv <= 99) Then

                If tSheet.Cells.Item(R1, tSheet.Cells("cKoefNormai").Column).Value <> 1 Then
                    koef(3) = tSheet.Cells.Item(R1, tSheet.Cells("cKoefNormai").Column).Value
                End If
                If tSheet.Cells.Item(R1, tSheet.Cells("cKoefKainai").Column).Value <> 1 Then
                    koef(7) = tSheet.Cells.Item(R1, tSheet.Cells("cKoefKainai").Column).Value
                End If

            ElseIf (kv >= 70 AndAlso kv <= 89) Then

                If tSheet.Cells.Item(R1, tSheet.Cells("cKoefNormai").Column).Value <> 1 Then
                    koef(2) = tSheet.Cells.Item(R1, tSheet.Cells("cKoefNormai").Column).Value
                End If
                If tSheet.Cells.Item(R1, tSheet.Cells("cKoefKainai").Column).Value <> 1 Then
                    koef(6) = tSheet.Cells.Item(R1, tSheet.Cells("cKoefKainai").Column).Value
                End If

            End If

            R1 += 1
            k = tSheet.Cells.Item(R1, tSheet.Cells("cPozymis").Column).Text

        Loop

        Dim kk As String = ""

        ' Entries at 1 are omitted. Indices 1–8 are labelled K and 9–11 S, each followed by '; '.
        ' Example: a position norm of 1.2 and a 1–19 row with price 0.9 give 'K4=1.2; K5=0.9'. The
        ' & operator turns the numbers into text using the current culture.
        For R1 = 1 To 8

            If koef(R1) <> 1 Then

                kk = kk & "K" & R1 & "=" & koef(R1) & "; "
            End If
        Next

        For R1 = 9 To 11
            If koef(R1) <> 1 Then

                kk = kk & "S" & R1 & "=" & koef(R1) & "; "
            End If
        Next

        ' Drops the final '; '. An empty result means every coefficient is 1, which callers treat
        ' as a signal to remove the summary.
        If kk <> "" Then kk = Strings.Left(kk, Len(kk) - 2)
        Return kk
    End Function


End Class
