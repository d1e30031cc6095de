' Runs a fragment's stored logic script against the SpreadsheetGear workbook shown in frmIkainis.
' LoadLogic first builds a name/value parameter table, either from the input controls on
' frmMain.Panel3 or from a "name=value;..." string. It then reads the fragment's Logika rows in
' EilNr order and dispatches each command by its prefix: SET and IF grow the parameter table,
' while R, W and WT write computed values into resource and work rows. PROCESS commands load
' further fragments and collect their rows on the third worksheet, and those rows are moved back
' to the first sheet once the script ends. The workbook view lock is held while the commands run
' and is released in the Finally block.
Imports System.Data.SQLite

Imports SpreadsheetGear

Imports DevExpress.XtraEditors
Imports System.Math

Partial Module dbProcs

    ''' <summary>
    ''' fCode selects the Logika rows to run. frmIkainis.Tag is read as the fragment's used row
    ''' count, and it is replaced when PROCESS rows were merged.
    ''' </summary>
    Public Sub LoadLogic(ByRef conn As SQLiteConnection, fCode As String, Optional PredefinedParams As String = "")
        Dim myCmd As SQLiteCommand, dr1 As SQLiteDataReader
        Dim k1 As String, k As String, k2 As String, v As String, kk As String, kkm As String, kv As String

        Dim dRec As Double, iRec As Integer, sRec As String
        Dim ivd As Integer, sSouce As String, sValue As String, pre As String
        Dim UsedRowsCount As Integer, bExtended As Boolean, bOverriden As Boolean = False
        Dim rCnt As Integer = 0
        ' Fixed table of 61 slots shared by every command. rCnt is both the number of filled
        ' entries and the next free index, so more than 61 parameters in total raise an index
        ' error.
        Dim Parametrai(60) As Parametras


        If PredefinedParams = "" Then
            ' Each non-Label control supplies one parameter: its Tag is the name, and its Text
            ' after FixIfLooksNumeric is the value.
            For Each ctr As Object In frmMain.Panel3.Controls
                If Not TypeOf ctr Is Label Then
                    Parametrai(rCnt).Pavadinimas = ctr.tag
                    sValue = FixIfLooksNumeric(ctr.Text)
                    Parametrai(rCnt).Reiksme = sValue
                    rCnt += 1
                End If
            Next
        Else

            ' The expected form is "name=value;name=value"; an item without "=" makes temp(1)
            ' raise an index error. For example, "Q=12;L=3" gives two parameters.
            Dim sVars() As String = Split(PredefinedParams, ";")
            Dim temp() As String
            For i As Integer = 0 To UBound(sVars)
                temp = Split(sVars(i), "=")
                Parametrai(rCnt).Pavadinimas = temp(0)
                sValue = FixIfLooksNumeric(temp(1))
                Parametrai(rCnt).Reiksme = sValue
                ' A parameter named Q is also written to row 1, column 6 of the work table, with
                ' the lock taken just for that write because the main lock is taken later.
                If Parametrai(rCnt).Pavadinimas = "Q" Then
                    frmIkainis.wbFragmentas.GetLock()
                    SetValue_Ikainis(1, 6, sValue)
                    frmIkainis.wbFragmentas.ReleaseLock()
                End If
                rCnt += 1
            Next

        End If

        frmIkainis.wbFragmentas.GetLock()
        Try

        ' The title from tPavadinimas goes to A2, and rows 2 to 500 are unhidden before any
        ' command runs.
        frmIkainis.wbFragmentas.ActiveWorkbook.ActiveWorksheet.Cells("A2").Value = frmIkainis.tPavadinimas.Text

        With frmIkainis.wbFragmentas.ActiveWorkbook.ActiveWorksheet.Cells("A2:Z500")
            .Rows.Hidden = False
        End With


        myCmd = New SQLiteCommand()


        k1 = ""
        k = ""
        kk = ""
        kkm = ""
        k2 = ""
        v = ""
        sRec = ""
        kv = ""
        ivd = 0
        dRec = 0
        iRec = 0
        bExtended = False


        Dim heading(), headCode, headstr, ctyp As String
        Dim OverridePlus As Boolean = False

        myCmd = conn.CreateCommand()
        ' Rows starting with 'VAR ' are excluded. The rest run strictly in EilNr order, because
        ' later commands read parameters set by earlier ones.
        myCmd.CommandText = "SELECT * FROM Logika WHERE (FragmentoKodas=@fCode)AND(Komanda not like 'VAR %') ORDER BY EilNr"
        myCmd.Parameters.AddWithValue("@fCode", fCode)
        myCmd.ExecuteNonQuery()
        dr1 = myCmd.ExecuteReader()

        While dr1.Read()
            k1 = dr1(1)

            ' This only ever raises QInLogic to True; it never resets it to False.
            If frmMain.QInLogic = False Then
                frmMain.QInLogic = (InStr(k1, "Q") > 0)
            End If

            If Left(k1, 4) = "SET " Then

                ' SET name=expr: FixDiv is applied to the text after "SET ", then the value is
                ' evaluated on the active sheet and appended at rCnt without checking for an
                ' existing name.
                k = Mid(k1, 5, 255)
                k = FixDiv(k)

                Parametrai(rCnt).Pavadinimas = Split(k, "=")(0)
                Parametrai(rCnt).Reiksme = CStr(frmIkainis.wbFragmentas.ActiveSheet.EvaluateValue(ReplaceVariables(Split(k, "=")(1), Parametrai, rCnt, True)))

                rCnt += 1

            ElseIf Left(k1, 2) = "R(" Then 'Resursai
                ' R(row;key;col)=expr, where k is the text between "R(" and the first ")".
                ' Example: "R(3;X;5)=P*2" gives row 3, key X and column 5; the column is mapped by
                ' TRCol and then made zero-based.
                k = Mid(k1, 3, InStr(k1, ")") - 3)
                kk = Split(k, ";")(0)

                If IsNumeric(kk) Then
                    sRec = Val(kk)
                Else
                    sRec = Val(ReplaceVariables(kk, Parametrai, rCnt, True))
                End If

                kkm = Split(k, ";")(1)
                If IsNumeric(kkm) Then
                    kv = kkm
                Else
                    kv = ReplaceVariables(kkm, Parametrai, rCnt, True)
                End If


                k2 = Split(k, ";")(2)

                If IsNumeric(k2) Then
                    ivd = Val(k2)
                Else
                    ivd = CInt(ReplaceVariables(k2, Parametrai, rCnt, True))
                End If
                ivd = TRCol(ivd)
                ivd = ivd - 1

                ' Only the text between the first and second "=" is taken as the expression.
                v = Split(k1, "=")(1)


                dRec = 0

                v = ReplaceVariables(v, Parametrai, rCnt, True)

                Dim ret As Object


                ret = frmIkainis.wbFragmentas.ActiveWorkbook.Worksheets("Sheet2").EvaluateValue(v)

                ' If evaluation on Sheet2 gives Nothing or a SpreadsheetGear ValueError, 0 is
                ' stored. A plain number is used as written. Otherwise the evaluated result is
                ' converted to Double.
                If IsNothing(ret) Then
                    dRec = 0
                ElseIf ret.GetType().ToString = "SpreadsheetGear.ValueError" Then
                    dRec = 0
                ElseIf IsNumeric(v) Then
                    dRec = CDbl(v)
                Else
                    dRec = CDbl(frmIkainis.wbFragmentas.ActiveWorkbook.Worksheets("Sheet2").EvaluateValue(v))
                End If


                ' Zero-based columns 3 and 4 are redirected to 19 and 20 before writing.
                If ivd = 3 Then ivd = 19
                If ivd = 4 Then ivd = 20

                SetValue_Resource(CInt(sRec), kv, ivd, dRec)

            ElseIf Left(k1, 2) = "G(" Then 'Geras_Darbas

            ElseIf Left(k1, 2) = "J(" Then 'Jeigu

            ElseIf Left(k1, 2) = "W(" Then 'Work
                ' W(row;col)=value is rewritten to W(row;col;value) so both forms parse alike.
                ' Example: "W(2;7)=10" becomes "W(2;7;10)", so k is "2;7;10)" and the third field
                ' loses its ")", giving SetValue_Ikainis(2, 7, 10).
                If InStr(k1, ")=") > 0 Then
                    k1 = Replace(k1, ")=", ";") & ")"
                End If

                k = Mid(k1, 3, 999)

                kk = Split(k, ";")(0)
                If IsNumeric(kk) Then
                    sRec = Val(kk)
                Else
                    sRec = Val(ReplaceVariables(kk, Parametrai, rCnt, True))
                End If

                k2 = Split(k, ";")(1)
                If IsNumeric(k2) Then
                    ivd = Val(k2)
                Else
                    ivd = CInt(ReplaceVariables(k2, Parametrai, rCnt, True))
                End If

                v = Split(k, ";")(2)
                v = Replace(v, ")", "")


                If IsNumeric(v) Then
                    dRec = CDbl(v)
                Else
                    dRec = CDbl(frmIkainis.wbFragmentas.ActiveWorkbook.Worksheets("Sheet2").EvaluateValue(ReplaceVariables(v, Parametrai, rCnt, True)))
                End If

                SetValue_Ikainis(CInt(sRec), ivd, dRec)


            ElseIf Left(k1, 3) = "WT(" Then 'Work
                ' WT(row;col)=text: the column comes from the text before ")". The text after the
                ' first "=" is written as text, with no variable substitution.
                k = Mid(k1, 4, 999)

                kk = Split(k, ";")(0)
                If IsNumeric(kk) Then
                    sRec = Val(kk)
                Else
                    sRec = Val(ReplaceVariables(kk, Parametrai, rCnt, True))
                End If

                k2 = Split(Split(k, ")")(0), ";")(1)
                If IsNumeric(k2) Then
                    ivd = Val(k2)
                Else
                    ivd = CInt(ReplaceVariables(k2, Parametrai, rCnt, True))
                End If

                v = Split(k, "=")(1)


                SetTextValue_Ikainis(CInt(sRec), ivd, v)

            ElseIf Left(k1, 3) = "IF " Then
                k = Mid(k1, 4, 999)

                ' IF cond;name=expr;...: the condition is substituted, passed through Preprocess
                ' and has doubled quotes collapsed before evaluation on Sheet2. The assignments
                ' run only when it evaluates true.
                kk = Preprocess(ReplaceVariables(Split(k, ";")(0), Parametrai, rCnt, True))
                kk = Replace(kk, Chr(34) & Chr(34), Chr(34))

                If frmIkainis.wbFragmentas.ActiveWorkbook.Worksheets("Sheet2").EvaluateValue(kk) Then

                    k = Trim(Mid(k, InStr(k, ";") + 1, 999))

                    For Each row As String In Split(k, ";")
                        kkm = Split(row, "=")(0)
                        k2 = Split(row, "=")(1)

                        ' Parametras_AlreadyExists supplies the slot to write. If the expression
                        ' evaluates to Nothing, the raw text is kept. rCnt grows when the slot
                        ' lies at or beyond the current count.
                        iRec = Parametras_AlreadyExists(Parametrai, rCnt, kkm)
                        Parametrai(iRec).Pavadinimas = kkm
                        Parametrai(iRec).Reiksme = CStr(frmIkainis.wbFragmentas.ActiveWorkbook.Worksheets("Sheet2").EvaluateValue(ReplaceVariables(k2, Parametrai, rCnt, True)))
                        If IsNothing(Parametrai(iRec).Reiksme) And k2 <> "" Then Parametrai(iRec).Reiksme = k2

                        If iRec >= rCnt Then rCnt = iRec + 1

                    Next
                End If

            ElseIf Left(k1, 7) = "REPLACE" Then 'Remplace
                ' REPLACE find;replacement: the text starts after "REPLACE " (8 characters).
                ' Matching is partial, row by row and not case-sensitive, over the active sheet's
                ' used range.
                k = Mid(k1, 9, 999)
                kk = Split(k, ";")(0)
                kkm = ReplaceVariables(Split(k, ";")(1), Parametrai, rCnt, False)


                frmIkainis.wbFragmentas.ActiveWorkbook.ActiveWorksheet.UsedRange.Replace(kk, kkm, LookAt.Part, SearchOrder.ByRows, False)

            ElseIf Left(k1, 6) = "RECALC" Then 'RECALC

                ' An optional argument after the first space goes to RecalcRes; a bare RECALC
                ' passes an empty string.
                If InStr(k1, " ") > 0 Then
                    RecalcRes(conn, Split(k1, " ")(1))
                Else
                    RecalcRes(conn, "")
                End If

            ElseIf Left(k1, 8) = "CLEARRES" Then 'Naikinam Resursų ir Darbų eilutes

                ClearRes()

            ElseIf Left(k1, 7) = "DELZERO" Then 'Naikinam Resursų ir darbų eilutes, kuriose nėra reikšmių

                ' DELZERO n first unhides rows 1 to frmIkainis.Tag and fully recalculates, so
                ' DelZeroRes sees current values. Without a space before n, Split raises an index
                ' error.
                frmIkainis.wbFragmentas.ActiveWorkbook.ActiveWorksheet.Cells("1:" & frmIkainis.Tag).Rows.Hidden = False
                frmIkainis.wbFragmentas.ActiveWorkbook.WorkbookSet.CalculateFull()

                DelZeroRes(CInt(Split(k1, " ")(1)))
                bOverriden = True
            ElseIf Left(k1, 5) = "SAND(" Then 'Suormoriam sąmatą

            ElseIf Left(k1, 4) = "PNZ(" Then 'Perskaičiuojam Nuomas Įmokų Profilį;

            ElseIf Left(k1, 9) = "SETZEROS " Then 'Sunullenam reiksmes pasirinktoje kolonoje


                SetZeros(Split(k1, " ")(1))


            ElseIf Left(k1, 7) = "PROCESS" Then
                ' PROCESS code;name=expr;...): this is the text after "PROCESS " with its last
                ' character dropped. Substituted assignments are collected in headstr, in the same
                ' name=value;... form that LoadLogic accepts as PredefinedParams.
                k = Mid(k1, 9, 9999)
                k = Left(k, Len(k) - 1)
                heading = Split(k, ";")
                headCode = ReplaceVariables(heading(0), Parametrai, rCnt, True)

                headstr = ""
                ctyp = ""
                OverridePlus = False

                k = Trim(Mid(k, InStr(k, ";") + 1, 999))

                For Each row As String In Split(k, ";")
                    kkm = Split(row, "=")(0)
                    k2 = Split(row, "=")(1)


                    ctyp = k2
                    k2 = ReplaceVariables(k2, Parametrai, rCnt, True)

                    ' If substitution leaves any single value unchanged, OverridePlus is set and
                    ' the whole nested load is skipped.
                    If ctyp = k2 Then
                        OverridePlus = True
                    End If

                    headstr = headstr & kkm & "=" & k2 & ";"
                Next

                If Not OverridePlus Then


                    ' The trailing ";" is dropped, and ExtendedLogic_Public is raised only around
                    ' LoadFragmentas. Zero-based rows 1 to frmIkainis.Tag of the first sheet, as
                    ' that load leaves them, are then appended below the third sheet's used range.
                    headstr = Left(headstr, Len(headstr) - 1)
                    ExtendedLogic_Public = True
                    LoadFragmentas(headCode, headstr)
                    ExtendedLogic_Public = False

                    With frmIkainis.wbFragmentas.ActiveWorkbook
                        .Worksheets(0).Range(1, 0, CInt(frmIkainis.Tag), 1).EntireRow.Copy(.Worksheets(2).Cells(.Worksheets(2).UsedRange.RowCount + 1, 0))
                    End With

                    bExtended = True


                End If


            End If


        End While
        dr1.Close()


        ' Collected PROCESS rows replace the first sheet's rows from row 2 on. A2:Z500 is cleared
        ' and reformatted, the rows are copied in and deleted from the third sheet, AE1 is marked
        ' "EL", and frmIkainis.Tag becomes the collected row count.
        If bExtended = True Then

            With frmIkainis.wbFragmentas.ActiveWorkbook

                With .Worksheets(0).Cells("A2:Z500")
                    .Clear()
                    .WrapText = True
                    .Font.Size = 10
                    .Rows.Hidden = False
                End With

                UsedRowsCount = .Worksheets(2).UsedRange.RowCount

                .Worksheets(2).UsedRange.EntireRow.Copy(.Worksheets(0).Cells(1, 0))

                With .Worksheets(0).Cells("A2:Z500")
                End With

                .Worksheets(2).UsedRange.EntireRow.Delete(DeleteShiftDirection.Up)

                .Worksheets(0).Cells(0, 30).FormulaR1C1 = "EL"
                frmIkainis.Tag = UsedRowsCount

                sSouce = CStr(frmMain.Panel3.Tag)

                pre = ""
                Try
                    ' The title adds the name looked up from the second "|" field of Panel3.Tag;
                    ' any error leaves that part empty.
                    pre = GetPavadinimas(conn, Split(CStr(frmMain.Panel3.Tag), "|")(1))

                Catch ex As Exception

                End Try

                frmIkainis.Text = fCode & " " & pre

            End With

        Else
            ' With no PROCESS rows, the EL marker in AE1 is cleared.
            frmIkainis.wbFragmentas.ActiveWorkbook.Worksheets(0).Cells(0, 30).FormulaR1C1 = ""
        End If

        myCmd.Dispose()

        Finally
        ' Released in Finally so that an exception in any command does not leave the workbook view
        ' locked.
        frmIkainis.wbFragmentas.ReleaseLock()
        End Try

    End Sub

    ''' <summary>
    ''' Clears the formula in column Col, a 1-based number given as text, for each row 1 to
    ''' frmIkainis.Tag whose column K is empty. Example: Col "5" with an empty K3 clears E3, because
    ''' Cells(2, 4) is zero-based.
    ''' </summary>
    Public Sub SetZeros(ByVal Col As String)
        With frmIkainis.wbFragmentas.ActiveWorkbook.ActiveWorksheet
            For i = 1 To frmIkainis.Tag
                If CStr(.Cells("K" & i).Value) = "" Then
                    .Cells(i - 1, Val(Col) - 1).Formula = ""
                End If
            Next
        End With
    End Sub
End Module
