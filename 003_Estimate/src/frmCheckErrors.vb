' Validates the active estimate worksheet in the main form's workbook view and reports problem
' cells. CheckForErrors runs up to three passes, each enabled by a check box: a formula and
' blank-cell pass keyed on each row's code in the cPozymis column, a pass for cells holding error
' values, and a pass for zero norms or suspicious prices. Every hit goes through MarkAsError,
' which appends "row:column" to one shared, growing array and can paint the cell red. The
' auto-check toggles are saved on every change, while the five scan options are saved as a flag
' string only when a scan runs.
Imports SpreadsheetGear
Public Class frmCheckErrors
    ''' <summary>
    ''' Set at the end of every CheckForErrors run: True when at least one entry was recorded,
    ''' including a caught exception message.
    ''' </summary>
    Public Result_ErrorsFound As Boolean = False
    Private Sub SimpleButton1_Click(sender As System.Object, e As System.EventArgs) Handles SimpleButton1.Click
        ' Runs the scan on demand; the outcome is shown in a message box and left in
        ' Result_ErrorsFound.
        CheckForErrors()
    End Sub

    ''' <summary>
    ''' Scans the active estimate sheet and records every problem cell as "row:column". The lock is
    ''' taken before any cell is read and released in Finally, so an exception still frees the
    ''' workbook view. The Catch records a failed scan as one more entry, so it still saves the
    ''' options, reports whatever was found and sets Result_ErrorsFound.
    ''' </summary>
    Public Sub CheckForErrors()

        ' Entries collected so far; starts as Nothing and grows one slot at a time in MarkAsError
        ' or the Catch block.
        Dim idx_i() As String
        ' Index of the last entry in idx_i, so -1 means none; the first hit raises it to 0 and
        ' gives the array length 1.
        Dim idx As Long = -1
        Dim a As Integer
        Dim c As Integer
        Dim b As Long
        Dim sdata As String
        frmMain.WorkbookView1.GetLock()

        Try
            If cbTikrintiFormules.Checked Then
                With frmMain.WorkbookView1.ActiveWorksheet()
                    ' Data rows start just below the row of the named cell cPozymis; the other
                    ' named cells only supply column numbers.
                    b = .Cells("cPozymis").Row + 1
                    sdata = .Cells(b, .Cells("cPozymis").Column).Text
                    ' Stops at the first row whose code reads as 4000 or more. Val returns 0 for
                    ' blank or non-numeric text, so such rows keep the loop going. Rows coded 100
                    ' to 3999 pass through this pass without checks.
                    While Val(sdata) < 4000
                        ' A row with no code must carry formulas in cKaina, cSuma, cDarbas,
                        ' cMedziagos and cMechanizmai.
                        If sdata = "" Then

                            If Not .Cells(b, .Cells("cKaina").Column).HasFormula Then MarkAsError(b, .Cells("cKaina").Column, idx_i, idx)
                            If Not .Cells(b, .Cells("cSuma").Column).HasFormula Then MarkAsError(b, .Cells("cSuma").Column, idx_i, idx)
                            If Not .Cells(b, .Cells("cDarbas").Column).HasFormula Then MarkAsError(b, .Cells("cDarbas").Column, idx_i, idx)
                            If Not .Cells(b, .Cells("cMedziagos").Column).HasFormula Then MarkAsError(b, .Cells("cMedziagos").Column, idx_i, idx)
                            If Not .Cells(b, .Cells("cMechanizmai").Column).HasFormula Then MarkAsError(b, .Cells("cMechanizmai").Column, idx_i, idx)
                        Else
                            ' Coded rows are split by range: code 15 lands here, 45 in the next
                            ' branch, 85 in the one after, 95 in the last. Each range requires
                            ' formulas in cNorma, cKaina, cKiekis and cSuma, plus one of cDarbas,
                            ' cMedziagos or cMechanizmai. The other two of those three must be
                            ' blank after trimming.
                            If Val(sdata) < 20 Then
                                If Not .Cells(b, .Cells("cNorma").Column).HasFormula Then MarkAsError(b, .Cells("cNorma").Column, idx_i, idx)
                                If Not .Cells(b, .Cells("cKaina").Column).HasFormula Then MarkAsError(b, .Cells("cKaina").Column, idx_i, idx)
                                If Not .Cells(b, .Cells("cKiekis").Column).HasFormula Then MarkAsError(b, .Cells("cKiekis").Column, idx_i, idx)
                                If Not .Cells(b, .Cells("cSuma").Column).HasFormula Then MarkAsError(b, .Cells("cSuma").Column, idx_i, idx)
                                If Not .Cells(b, .Cells("cDarbas").Column).HasFormula Then MarkAsError(b, .Cells("cDarbas").Column, idx_i, idx)
                                If Not Trim(.Cells(b, .Cells("cMedziagos").Column).Text) = "" Then MarkAsError(b, .Cells("cMedziagos").Column, idx_i, idx)
                                If Not Trim(.Cells(b, .Cells("cMechanizmai").Column).Text) = "" Then MarkAsError(b, .Cells("cMechanizmai").Column, idx_i, idx)
                            ElseIf Val(sdata) < 70 Then
                                If Not .Cells(b, .Cells("cNorma").Column).HasFormula Then MarkAsError(b, .Cells("cNorma").Column, idx_i, idx)
                                If Not .Cells(b, .Cells("cKaina").Column).HasFormula Then MarkAsError(b, .Cells("cKaina").Column, idx_i, idx)
                                If Not .Cells(b, .Cells("cKiekis").Column).HasFormula Then MarkAsError(b, .Cells("cKiekis").Column, idx_i, idx)
                                If Not .Cells(b, .Cells("cSuma").Column).HasFormula Then MarkAsError(b, .Cells("cSuma").Column, idx_i, idx)
                                If Not .Cells(b, .Cells("cMedziagos").Column).HasFormula Then MarkAsError(b, .Cells("cMedziagos").Column, idx_i, idx)
                                If Not Trim(.Cells(b, .Cells("cDarbas").Column).Text) = "" Then MarkAsError(b, .Cells("cDarbas").Column, idx_i, idx)
                                If Not Trim(.Cells(b, .Cells("cMechanizmai").Column).Text) = "" Then MarkAsError(b, .Cells("cMechanizmai").Column, idx_i, idx)

                            ElseIf Val(sdata) < 90 Then
                                ' Codes 70 to 89 take the formula in cMechanizmai; the 90 to 99
                                ' branch below repeats the rule used for 20 to 69.
                                If Not .Cells(b, .Cells("cNorma").Column).HasFormula Then MarkAsError(b, .Cells("cNorma").Column, idx_i, idx)
                                If Not .Cells(b, .Cells("cKaina").Column).HasFormula Then MarkAsError(b, .Cells("cKaina").Column, idx_i, idx)
                                If Not .Cells(b, .Cells("cKiekis").Column).HasFormula Then MarkAsError(b, .Cells("cKiekis").Column, idx_i, idx)
                                If Not .Cells(b, .Cells("cSuma").Column).HasFormula Then MarkAsError(b, .Cells("cSuma").Column, idx_i, idx)
                                If Not .Cells(b, .Cells("cMechanizmai").Column).HasFormula Then MarkAsError(b, .Cells("cMechanizmai").Column, idx_i, idx)
                                If Not Trim(.Cells(b, .Cells("cDarbas").Column).Text) = "" Then MarkAsError(b, .Cells("cDarbas").Column, idx_i, idx)
                                If Not Trim(.Cells(b, .Cells("cMedziagos").Column).Text) = "" Then MarkAsError(b, .Cells("cMedziagos").Column, idx_i, idx)
                            ElseIf Val(sdata) < 100 Then
                                If Not .Cells(b, .Cells("cNorma").Column).HasFormula Then MarkAsError(b, .Cells("cNorma").Column, idx_i, idx)
                                If Not .Cells(b, .Cells("cKaina").Column).HasFormula Then MarkAsError(b, .Cells("cKaina").Column, idx_i, idx)
                                If Not .Cells(b, .Cells("cKiekis").Column).HasFormula Then MarkAsError(b, .Cells("cKiekis").Column, idx_i, idx)
                                If Not .Cells(b, .Cells("cSuma").Column).HasFormula Then MarkAsError(b, .Cells("cSuma").Column, idx_i, idx)
                                If Not .Cells(b, .Cells("cMedziagos").Column).HasFormula Then MarkAsError(b, .Cells("cMedziagos").Column, idx_i, idx)
                                If Not Trim(.Cells(b, .Cells("cDarbas").Column).Text) = "" Then MarkAsError(b, .Cells("cDarbas").Column, idx_i, idx)
                                If Not Trim(.Cells(b, .Cells("cMechanizmai").Column).Text) = "" Then MarkAsError(b, .Cells("cMechanizmai").Column, idx_i, idx)
                            End If
                        End If
                        ' Advance and re-read the code; the While condition is then tested on the
                        ' new row.
                        b = b + 1
                        sdata = .Cells(b, .Cells("cPozymis").Column).Text
                    End While

                End With

            End If

            If cbTikrintiReiksmes.Checked Then
                With frmMain.WorkbookView1.ActiveWorksheet
                    ' Covers every column from 1 through the cMechanizmai column. Rows run from
                    ' the cPozymis row itself, not the row below, down to and including the Total
                    ' row. Any cell whose value is an error, such as a failed formula, is flagged.
                    For a = 1 To .Cells("cMechanizmai").Column
                        For c = .Cells("cPozymis").Row To .Cells("Total").Row
                            If .Cells(c, a).ValueType = SpreadsheetGear.ValueType.Error Then
                                MarkAsError(c, a, idx_i, idx)
                            End If
                        Next
                    Next
                End With
            End If

            If cbTikrintiKainas.Checked Or cbTikrintiNormas.Checked Then
                With frmMain.WorkbookView1.ActiveWorksheet

                    b = .Cells("cPozymis").Row + 1
                    sdata = .Cells(b, .Cells("cPozymis").Column).Text
                    While Val(sdata) < 4000
                        ' Only coded rows below 100 are checked here; blank codes are skipped,
                        ' even though they keep the loop running.
                        If Not sdata = "" And Val(sdata) < 100 Then
                            If cbTikrintiNormas.Checked Then
                                If .Cells(b, .Cells("cNorma").Column).Value = 0 Then MarkAsError(b, .Cells("cNorma").Column, idx_i, idx)
                            End If
                            If cbTikrintiKainas.Checked Then
                                ' A price is flagged when it equals any of the four listed values
                                ' or is below 0.01. Because 0.0029 and 0.00029 are already below
                                ' 0.01, only 0.29 and 0.029 add anything to the final test.
                                If .Cells(b, .Cells("cKaina").Column).Value = 0.29 Or .Cells(b, .Cells("cKaina").Column).Value = 0.029 Or .Cells(b, .Cells("cKaina").Column).Value = 0.0029 Or .Cells(b, .Cells("cKaina").Column).Value = 0.00029 _
                                    Or .Cells(b, .Cells("cKaina").Column).Value < 0.01 Then MarkAsError(b, .Cells("cKaina").Column, idx_i, idx)
                            End If
                        End If
                        b = b + 1
                        sdata = .Cells(b, .Cells("cPozymis").Column).Text
                    End While
                End With
            End If
        Catch ex As Exception
            ' A failure anywhere ends all remaining passes. Its message is stored as one entry,
            ' after any hits recorded before it.
            idx = idx + 1
            ReDim Preserve idx_i(idx)
            idx_i(idx) = ex.Message
        Finally
            ' Released first in Finally so the view is freed before the message box blocks.
            frmMain.WorkbookView1.ReleaseLock()
            ' Flags are stored in fixed order: cbTikrintiKainas, cbTikrintiNormas,
            ' cbTikrintiFormules, cbTikrintiReiksmes, CheckEdit4. For example, only the formula
            ' and value checks on with coloring off gives "00110". frmCheckErrors_Load reads the
            ' same positions back.
            Dim s As String = ""
            If cbTikrintiKainas.Checked Then s = "1" Else s = "0"
            If cbTikrintiNormas.Checked Then s = s & "1" Else s = s & "0"
            If cbTikrintiFormules.Checked Then s = s & "1" Else s = s & "0"
            If cbTikrintiReiksmes.Checked Then s = s & "1" Else s = s & "0"
            If CheckEdit4.Checked Then s = s & "1" Else s = s & "0"
            My.Settings.Check_Options = s

            If idx >= 0 Then
                s = ""
                ' b is reused as the entry counter; the list comes out like "(12:5),(9:3)," with a
                ' trailing comma.
                For b = 0 To idx
                    s = s & "(" & idx_i(b) & "),"
                Next
                MsgBox("Rastos klaidos arba neatitikimai: " & s)
                Result_ErrorsFound = True
            Else
                Result_ErrorsFound = False
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Appends one entry built from the row and column numbers as given, so row 12, column 5 gives
    ''' "12:5". The array and counter are ByRef so the caller's collection grows. The counter is
    ''' raised before ReDim Preserve, so it always equals the last valid index. With CheckEdit4 on,
    ''' the red fill is written into the worksheet's cell formatting.
    ''' </summary>
    Sub MarkAsError(ByVal eil As Long, ByVal st As Long, ByRef ErrorsFound() As String, ByRef ErrorCount As Long)
        If CheckEdit4.Checked Then frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, st).Interior.Color = System.Drawing.Color.Red
        ErrorCount = ErrorCount + 1
        ReDim Preserve ErrorsFound(ErrorCount)
        ErrorsFound(ErrorCount) = eil & ":" & st
    End Sub

    ''' <summary>
    ''' The auto-check toggles are persisted immediately on each change, unlike the five scan
    ''' options.
    ''' </summary>
    Private Sub CheckEdit2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckEdit2.CheckedChanged
        My.Settings.Check_AutoOnSave = CheckEdit2.Checked
    End Sub

    Private Sub CheckEdit1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckEdit1.CheckedChanged
        My.Settings.Check_AutoOnPrint = CheckEdit1.Checked
    End Sub

    Private Sub CheckEdit3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckEdit3.CheckedChanged
        My.Settings.Check_AutoOnExport = CheckEdit3.Checked
    End Sub

    Private Sub frmCheckErrors_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Assigning Checked raises the matching CheckedChanged handler when the state changes,
        ' which writes the same value back to settings.
        CheckEdit1.Checked = My.Settings.Check_AutoOnPrint

        CheckEdit2.Checked = My.Settings.Check_AutoOnSave

        CheckEdit3.Checked = My.Settings.Check_AutoOnExport

        Try
            Dim s As String = My.Settings.Check_Options
            ' An empty setting enables all five checks. A shorter string leaves the missing
            ' positions unchecked, since Mid past the end returns an empty string: "111" turns on
            ' only the first three.
            If s = "" Then s = "11111"
            cbTikrintiKainas.Checked = Mid(s, 1, 1) = "1"
            cbTikrintiNormas.Checked = Mid(s, 2, 1) = "1"
            cbTikrintiFormules.Checked = Mid(s, 3, 1) = "1"
            cbTikrintiReiksmes.Checked = Mid(s, 4, 1) = "1"
            CheckEdit4.Checked = Mid(s, 5, 1) = "1"
        Catch ex As Exception
        End Try

    End Sub
End Class
