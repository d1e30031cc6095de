''' <summary>
''' Shows a price-list spreadsheet (wbFragmentas) in a window tied to frmMain: size and offset from
''' frmMain are written back into frmMain's fields, and a user close unchecks frmMain.cbIkainis.
''' Edits to columns C and D are intercepted: a value is derived from the entry and the row's
''' coefficient columns, written to other columns, and the typed entry is discarded. AddCoefsToCode
''' scans rows 2 to the row number held in Tag and appends a coefficient summary to the code in B2.
''' Every worksheet access is bracketed by wbFragmentas.GetLock and ReleaseLock.
''' </summary>
Public Class frmIkainis
    Private Sub frmIkainis_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user close unchecks the box; closes from code or application shutdown leave it as
        ' it is.
        If e.CloseReason = CloseReason.UserClosing Then frmMain.cbIkainis.Checked = False
    End Sub

    Private Sub frmIkainis_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = Color.DarkGray
            ' Margins of 2 on every side extend the window frame two pixels into the client area.
            Dim frameMargins As MARGINS
            frameMargins = New MARGINS()
            frameMargins.LeftWidth = 2
            frameMargins.RightWidth = 2
            frameMargins.TopHeight = 2
            frameMargins.Buttomheight = 2
            Dim result As Integer = DwmExtendFrameIntoClientArea(Handle, frameMargins)
        Catch ex As Exception
            ' Any exception from the DWM call, such as dwmapi.dll not being found, shows this
            ' message and exits the application.
            MsgBox("Sistema nepalaiko Aero stiliaus!", MsgBoxStyle.Critical, "Kritinė klaida")
            Application.Exit()
        End Try


        ' Restores the size last saved by ResizeEnd.
        Me.Width = frmMain.Ikainis_width
        Me.Height = frmMain.Ikainis_height

        wbFragmentas.GetLock()
        ' Sets the price column header to include the current currency code, e.g. "Kaina (EUR)"
        ' when Valiuta_Kodas is "EUR".
        wbFragmentas.ActiveWorksheet.Cells("E1").FormulaR1C1 = "Kaina (" + dbProcs.Valiuta_Kodas + ")"
        wbFragmentas.ReleaseLock()

    End Sub

    Private Sub frmIkainis_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        ' While frmMain's ikainis_RelativeLock is True, moves are not recorded, so the stored
        ' offset keeps its old value.
        If frmMain.ikainis_RelativeLock = False Then
            frmMain.Ikainis_RelativeLeft = Me.Left - frmMain.Left
            frmMain.Ikainis_RelativeTop = Me.Top - frmMain.Top
        End If
    End Sub

    ''' <summary>
    ''' Field order must stay left, right, top, bottom to match the native layout; it is passed
    ''' ByRef, so the API receives a pointer to it.
    ''' </summary>
    Public Structure MARGINS
        Public LeftWidth As Integer
        Public RightWidth As Integer
        Public TopHeight As Integer
        Public Buttomheight As Integer
    End Structure

    <System.Runtime.InteropServices.DllImport("dwmapi.dll")> Public Shared Function DwmExtendFrameIntoClientArea( _
    ByVal hWnd As IntPtr, _
    ByRef pMarinset As MARGINS) As Integer
    End Function

    ''' <summary>
    ''' Reads band code (K) and coefficients (N, O, and P–R) for each row and keeps, per slot, the
    ''' first coefficient other than 1, then rebuilds B2 as its first word plus a suffix such as "
    ''' (K1=1.2*, S9=1.1)".
    ''' </summary>
    Public Sub AddCoefsToCode()
        ' Slots 1–11 are used and index 0 never is; -1 marks an empty slot, and ForTypes counts
        ' the first value plus every later row that differs from it, not distinct values.
        Dim CoefPrices = {-1#, -1#, -1#, -1#, -1#, -1#, -1#, -1#, -1#, -1#, -1#, -1#}
        Dim ForTypes = {1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1}
        Dim dbVert As Integer = -1
        Dim KCoefVert As Double = -1
        Dim KedsCoefVert As Double = -1
        Dim NewCodeAddition As String = " ("
        wbFragmentas.GetLock()
        With wbFragmentas.ActiveWorkbook.ActiveWorksheet
            ' Tag must hold the last data row; row 1 is the header.
            For i = 2 To Me.Tag
                dbVert = CInt(.Cells("K" & i).Value)
                KCoefVert = CDbl(.Cells("N" & i).Value)
                KedsCoefVert = CDbl(.Cells("O" & i).Value)
                ' Band code chooses the slots: 0 fills 4 and 8, below 20 fills 1, 5, 9, 10 and 11,
                ' below 70 fills 3 and 7, below 90 fills 2 and 6.
                If dbVert = 0 Then
                    If KCoefVert <> 1 Then
                        If CoefPrices(4) = -1 Then
                            CoefPrices(4) = KCoefVert
                        Else
                            If CoefPrices(4) <> KCoefVert Then
                                ForTypes(4) += 1
                            End If
                        End If
                    End If
                    If KedsCoefVert <> 1 Then
                        If CoefPrices(8) = -1 Then
                            CoefPrices(8) = KedsCoefVert
                        Else
                            If CoefPrices(8) <> KedsCoefVert Then
                                ForTypes(8) += 1
                            End If
                        End If
                    End If
                ElseIf dbVert < 20 Then
                    If KCoefVert <> 1 Then
                        If CoefPrices(1) = -1 Then
                            CoefPrices(1) = KCoefVert
                        Else
                            If CoefPrices(1) <> KCoefVert Then
                                ForTypes(1) += 1
                            End If
                        End If
                    End If
                    If KedsCoefVert <> 1 Then
                        If CoefPrices(5) = -1 Then
                            CoefPrices(5) = KedsCoefVert
                        Else
                            If CoefPrices(5) <> KedsCoefVert Then
                                ForTypes(5) += 1
                            End If
                        End If
                    End If
                    'Sienos/stogo uzpylimas
                    KedsCoefVert = .Cells("P" & i).Value
                    ' P, Q and R are read only for this band, so slots 9 to 11 stay empty for the
                    ' others.
                    If KedsCoefVert <> 1 Then
                        If CoefPrices(9) = -1 Then
                            CoefPrices(9) = KedsCoefVert
                        Else
                            If CoefPrices(9) <> KedsCoefVert Then
                                ForTypes(9) += 1
                            End If
                        End If
                    End If
                    KedsCoefVert = .Cells("Q" & i).Value
                    If KedsCoefVert <> 1 Then
                        If CoefPrices(10) = -1 Then
                            CoefPrices(10) = KedsCoefVert
                        Else
                            If CoefPrices(10) <> KedsCoefVert Then
                                ForTypes(10) += 1
                            End If
                        End If
                    End If
                    KedsCoefVert = .Cells("R" & i).Value
                    If KedsCoefVert <> 1 Then
                        If CoefPrices(11) = -1 Then
                            CoefPrices(11) = KedsCoefVert
                        Else
                            If CoefPrices(11) <> KedsCoefVert Then
                                ForTypes(11) += 1
                            End If
                        End If
                    End If
                ElseIf dbVert < 70 Then
                    If KCoefVert <> 1 Then
                        If CoefPrices(3) = -1 Then
                            CoefPrices(3) = KCoefVert
                        Else
                            If CoefPrices(3) <> KCoefVert Then
                                ForTypes(3) += 1
                            End If
                        End If
                    End If
                    If KedsCoefVert <> 1 Then
                        If CoefPrices(7) = -1 Then
                            CoefPrices(7) = KedsCoefVert
                        Else
                            If CoefPrices(7) <> KedsCoefVert Then
                                ForTypes(7) += 1
                            End If
                        End If
                    End If
                ElseIf dbVert < 90 Then
                    If KCoefVert <> 1 Then
                        If CoefPrices(2) = -1 Then
                            CoefPrices(2) = KCoefVert
                        Else
                            If CoefPrices(2) <> KCoefVert Then
                                ForTypes(2) += 1
                            End If
                        End If
                    End If
                    If KedsCoefVert <> 1 Then
                        If CoefPrices(6) = -1 Then
                            CoefPrices(6) = KedsCoefVert
                        Else
                            If CoefPrices(6) <> KedsCoefVert Then
                                ForTypes(6) += 1
                            End If
                        End If
                    End If
                ElseIf dbVert < 100 Then
                    'Hermetizacija
                End If
            Next i

            ' Example: N values 1.2 and 1.3 in band 5 leave slot 1 at 1.2 with count 2, giving
            ' "K1=1.2*, "; the star means another row in that slot had a different value.
            For i = 1 To 8
                If CoefPrices(i) > 0 And CoefPrices(i) <> 1 Then
                    NewCodeAddition += "K" & i & "=" & CoefPrices(i)
                    If ForTypes(i) > 1 Then
                        NewCodeAddition += "*, "
                    Else
                        NewCodeAddition += ", "
                    End If
                End If
            Next i
            For i = 9 To 11
                If CoefPrices(i) > 0 And CoefPrices(i) <> 1 Then
                    NewCodeAddition += "S" & i & "=" & CoefPrices(i)
                    If ForTypes(i) > 1 Then
                        NewCodeAddition += "*, "
                    Else
                        NewCodeAddition += ", "
                    End If
                End If
            Next i
            ' Trims the final ", " (including after "*") and closes the bracket.
            If Strings.Right(NewCodeAddition, 2) = ", " Then NewCodeAddition = Strings.Left(NewCodeAddition, Len(NewCodeAddition) - 2) + ")"
            ' With no coefficients the suffix is empty, so B2 is reduced to its first word.
            If NewCodeAddition = " (" Then NewCodeAddition = ""
            ' Only the part of B2 before the first space is kept, so an older suffix is replaced:
            ' "ABC (K1=1.1)" becomes "ABC (K1=1.2*)".
            wbFragmentas.ActiveWorkbook.ActiveWorksheet.Cells("B2").FormulaR1C1 = Trim(Split(wbFragmentas.ActiveWorkbook.ActiveWorksheet.Cells("B2").Value, " ")(0)) + NewCodeAddition
        End With

        wbFragmentas.ReleaseLock()
    End Sub

    Private Sub frmIkainis_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        frmMain.Ikainis_width = Me.Width
        frmMain.Ikainis_height = Me.Height
    End Sub

    ''' <summary>
    ''' Handles only columns D and C; edits elsewhere pass through unchanged.
    ''' </summary>
    Private Sub wbFragmentas_CellEndEdit(ByVal sender As Object, ByVal e As SpreadsheetGear.Windows.Forms.CellEndEditEventArgs) Handles wbFragmentas.CellEndEdit
        Dim LastVal As String = e.ActiveCell.FormulaR1C1
        Dim KcoefCatVert As Long
        If e.ActiveCell.Column = 4 Then 'Samdis iraso tik K arba L SutartiesEkiKaina
            wbFragmentas.GetLock()
            With wbFragmentas.ActiveWorksheet
                ' Walks up from the edited row to the nearest row with empty column J, taken as
                ' the category row; if the edited row's J is empty, it is its own category row and
                ' its N factor is applied twice.
                KcoefCatVert = e.ActiveCell.Row
                Dim CatName As String = .Cells(KcoefCatVert, 10).Text
                While CatName <> ""
                    KcoefCatVert -= 1
                    CatName = .Cells(KcoefCatVert, 10).Text
                End While
                ' Marks the row's band code in column K with a fixed value, which AddCoefsToCode
                ' puts in its last branch.
                .Cells(e.ActiveCell.Row, 11).FormulaR1C1 = "199999000"
                Dim Ekainis As Double = 0.0#
                Try
                    ' Example: entry 100, category N 1, row N 1.25, O, P, Q 1 and Valiuta_Kursas 1
                    ' give 100 / 1.25 = 80; any exception leaves 0.
                    Ekainis = (Val(e.Entry) / .Cells(KcoefCatVert, 14).Value / .Cells(e.ActiveCell.Row, 14).Value / .Cells(e.ActiveCell.Row, 15).Value / .Cells(e.ActiveCell.Row, 16).Value / .Cells(e.ActiveCell.Row, 17).Value * .Cells("Valiuta_Kursas").Value)
                Catch ex As Exception

                End Try
                .Cells(e.ActiveCell.Row, 12).FormulaR1C1 = Ekainis
                .Cells(e.ActiveCell.Row, 20).FormulaR1C1 = Ekainis
            End With
            ' Cancelling the edit throws away the typed entry, so column D keeps its previous
            ' content and only L and T change.
            e.Cancel = True
            wbFragmentas.CancelEdit()
            wbFragmentas.ReleaseLock()
        ElseIf e.ActiveCell.Column = 3 Then
            wbFragmentas.GetLock()
            With wbFragmentas.ActiveWorksheet
                KcoefCatVert = e.ActiveCell.Row
                Dim CatName As String = .Cells(KcoefCatVert, 10).Text
                While CatName <> ""
                    KcoefCatVert -= 1
                    CatName = .Cells(KcoefCatVert, 10).Text
                End While
                Dim fiksupr As Double = 0.0#
                Try
                    ' Divides the entry by the row's column M and the category row's column M; a
                    ' failure leaves 0 in column S.
                    fiksupr = Val(e.Entry) / .Cells(e.ActiveCell.Row, 13).Value / .Cells(KcoefCatVert, 13).Value
                Catch ex As Exception

                End Try
                .Cells(e.ActiveCell.Row, 19).FormulaR1C1 = fiksupr
            End With

            ' Column C also keeps its previous content; only column S receives the result.
            e.Cancel = True
            wbFragmentas.CancelEdit()
            wbFragmentas.ReleaseLock()
        End If
    End Sub
End Class
