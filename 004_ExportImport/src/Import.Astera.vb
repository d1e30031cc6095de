' Imports an exported estimate workbook into the standard template shown in frmSPG, optionally
' saving the result. The source path comes from the override argument or from the open dialog.
' With both workbook views locked, the template is loaded into frmSPG and the source into frmDOC.
' Source rows are walked in order: each item header and its component rows are packed into one
' delimited string for Add_Ikainis, and section and subsection rows go to Add_Skyrius and
' Add_Poskyris, all sharing the CUR_SAV_ROW output cursor. Header placeholders and summary totals
' are filled in afterwards, and the Finally block saves when a destination is given and releases
' the locks.
Partial Module Import
    Sub Import_Astera(Optional ByVal FileToImport_override As String = "", Optional ByVal tDestination As String = "")
        ' The log list is emptied on every run, so it shows only this import: its heading line
        ' followed by the source's header fields.
        frmMainMinimal.ListBox1.Items.Clear()
        frmMainMinimal.ListBox1.Items.Add("Iš Asteros")
        Dim XLSFile As String = ""
        If FileToImport_override <> "" Then
            XLSFile = FileToImport_override
        Else

            ' With no override, the path is read from the dialog's FileName property, so the
            ' caller must have set it beforehand.
            XLSFile = frmMainMinimal.dFileOpen.FileName
        End If


        ' Set right after frmDOC's lock is taken, so the Finally block releases that lock only
        ' once it has actually been acquired.
        Dim docLocked As Boolean = False
        Try
            ' Output row cursor in the template. It starts at the row of the named cell cPozymis
            ' and is incremented before each write, so the first item or section lands one row
            ' below that cell.
            Dim CUR_SAV_ROW As Long = 0
            Dim rw As Long
            With frmSPG.WorkbookView1
                ' The template view stays locked until the Finally block, across both the row loop
                ' and the totals scan.
                .GetLock()
                .ActiveWorkbookSet.Workbooks.Close()
                ' The template is looked up in a Templates folder under the parent of the startup
                ' folder, not under the startup folder itself.
                Dim tTemplate As String = FileIO.FileSystem.GetParentPath(Application.StartupPath) & "\Templates\samata.Standartinė.xls"
                .ActiveWorkbookSet.Workbooks.Open(tTemplate)
                CUR_SAV_ROW = .ActiveWorksheet.Cells("cPozymis").Row
            End With
            With frmDOC.WorkbookView1
                .GetLock()
                docLocked = True
                .ActiveWorkbookSet.Workbooks.Close()
                .ActiveWorkbookSet.Workbooks.Open(XLSFile)
                ' The currency is detected from the number format of the total cell I8. For
                ' example, a format ending in " €" matches, so eur = 3.4528; any other format
                ' gives eur = 1. Only base price values and the vv override are multiplied by eur.
                Dim numb_format As String = .ActiveWorksheet.Cells("I8").NumberFormat
                Dim eur As Double
                If InStr(numb_format, "[$EUR", CompareMethod.Binary) > 0 Or InStr(numb_format, "[$€", CompareMethod.Binary) > 0 _
                    Or InStr(numb_format, " €", CompareMethod.Binary) > 0 Or InStr(numb_format, " EUR", CompareMethod.Binary) > 0 Then
                    eur = 3.4528
                Else
                    eur = 1
                End If
                ' Section counter, numbered 1, 2, 3 in the order the SP marker rows appear.
                Dim SKILTIS As Long = 0
                Dim vIkainis As String = ""
                With .ActiveWorksheet
                    frmMainMinimal.ListBox1.Items.Add("Kompleksas: " & .Cells("B6").Text)
                    frmMainMinimal.ListBox1.Items.Add("Objektas: " & .Cells("B7").Text)
                    frmMainMinimal.ListBox1.Items.Add("Sąmata: " & .Cells("B8").Text)
                    frmMainMinimal.ListBox1.Items.Add("Suma: " & .Cells("I8").Text)
                    ' The data block starts on the row after the named cell S_P1 and ends C1 + 1
                    ' rows below S_P1. For example, C1 = 50 gives 51 rows, from S_P1 + 1 through
                    ' S_P1 + 51 inclusive.
                    Dim start_row As Long = .Cells("S_P1").Row + 1
                    Dim end_row As Long = .Cells("S_P1").Row + .Cells("C1").Value + 1

                    ' The loop body moves rw itself while it consumes component rows, so Next
                    ' continues from the row where that consumption stopped. Whatever value rw has
                    ' when the loop ends is also where the totals scan below starts.
                    For rw = start_row To end_row

                        'Izoliuojam ikaini
                        If Not .Cells(rw, 0).Text = "" Then
                            If Val(.Cells(rw, 0).Text) = 29 Then
                                rw = rw + 0
                            End If
                            Dim ika As String = .Cells(rw, 2).Text
                            Dim koefs(11) As Double
                            ' The koefs array is filled from the untrimmed column 2 text, before
                            ' the bracketed part is cut off below. Only indices 1 to 11 are read
                            ' in this method.
                            PopulateKoefs(koefs, .Cells(rw, 2).Text)
                            ' The code is shortened to the text before the first "(". For example,
                            ' "A-12 (K=1.1)" becomes "A-12".
                            If InStr(ika, "(") > 0 Then
                                ika = Trim(Split(ika, "(")(0))
                            End If
                            ' Header fields, in order: column 1 | code | column 3 | numeric column
                            ' 7 | koefs(4) | koefs(8). Component segments are appended after "~",
                            ' and Add_Ikainis parses this string, so the field order must not
                            ' change.
                            vIkainis = .Cells(rw, 1).Text & "|" & ika & "|" & .Cells(rw, 3).Text & "|" & MyCDbl(.Cells(rw, 7).Value) _
                            & "|" & koefs(4) & "|" & koefs(8)
                            ' Steps onto the first candidate component row below the header.
                            rw = rw + 1
                            ' Component rows have an empty column 0 and a non-empty column 14. The
                            ' next item header, a marker row or a blank column 14 ends this item.
                            While .Cells(rw, 0).Text = "" And Not .Cells(rw, 14).Text = ""
                                Dim txt As String = .Cells(rw, 1).Text
                                Dim narys As String = .Cells(rw, 2).Text
                                Dim mato As String = .Cells(rw, 3).Text
                                ' The column 14 value picks both the coefficient set and the
                                ' group-code encoding. The ranges are: below 20, 20 to 69, and 70
                                ' and above.
                                Dim patikslis As Integer = Val(.Cells(rw, 14).Value)
                                Dim bazine_K As Double = 0
                                Dim bazine_P As Double = 0
                                '1-mos grupes koeficientai: Pr, Elektra , Vid, Alyv
                                Dim m0 As Double = 1
                                Dim m1 As Double = 1
                                Dim m4 As Double = 1
                                Dim m5 As Double = 1
                                Dim m6 As Double = 1
                                ' Below 20: column 4 is scaled by koefs(1)*koefs(4), and column 6
                                ' by koefs(5)*koefs(8) together with koefs 9 to 11. GetBaseValue
                                ' receives the cell value and the list of multipliers.
                                If patikslis < 20 Then '4-mos grupes koeficientai: Pr, Mech  Mater Darbas
                                    m0 = koefs(1) * koefs(4)
                                    m1 = koefs(5) * koefs(8)
                                    m4 = koefs(9)
                                    m5 = koefs(10)
                                    m6 = koefs(11)
                                    bazine_K = GetBaseValue(MyCDbl(.Cells(rw, 4).Value), {m0})
                                    bazine_P = GetBaseValue(MyCDbl(.Cells(rw, 6).Value), {m1, m4, m5, m6})
                                ElseIf patikslis < 70 Then
                                    ' For 20 to 69, koefs 3 and 7 are used, and m4 to m6 stay at 1
                                    ' in the output string.
                                    m0 = koefs(3) * koefs(4)
                                    m1 = koefs(7) * koefs(8)
                                    bazine_K = GetBaseValue(MyCDbl(.Cells(rw, 4).Value), {m0})
                                    bazine_P = GetBaseValue(MyCDbl(.Cells(rw, 6).Value), {m1})
                                Else 'Juoda 
                                    ' For 70 and above, koefs 2 and 6 are used, and m4 to m6 stay
                                    ' at 1.
                                    m0 = koefs(2) * koefs(4)
                                    m1 = koefs(6) * koefs(8)
                                    bazine_K = GetBaseValue(MyCDbl(.Cells(rw, 4).Value), {m0})
                                    bazine_P = GetBaseValue(MyCDbl(.Cells(rw, 6).Value), {m1})
                                End If
                                ' The column 15 group code has its apostrophes stripped and is
                                ' then re-encoded into a single number whose leading digit depends
                                ' on the patikslis range.
                                Dim pat_grupe As String = .Cells(rw, 15).Text
                                pat_grupe = Replace(pat_grupe, "'", "")
                                If patikslis < 20 Then
                                    ' The first and last characters are dropped, the middle is
                                    ' multiplied by 1000, and the last character's value is added.
                                    ' For example, "S1234" gives 300000000 + 123*1000 + 4 =
                                    ' 300123004.
                                    pat_grupe = 300000000 + Val(Mid(pat_grupe, 2, Math.Max(Len(pat_grupe) - 2, 0))) * 1000 + Val(Right(pat_grupe, 1))
                                ElseIf patikslis >= 70 Then
                                    ' For example, "488015" gives 200000000 + 15*1000 = 200015000.
                                    pat_grupe = 200000000 + (Val(pat_grupe) - 488000) * 1000
                                ElseIf patikslis < 90 Then
                                    ' This branch is reached only for patikslis 20 to 69, because
                                    ' 70 and above are taken by the branch before it. The exact
                                    ' code "1000000" maps to 199999000, which switches vv to the
                                    ' base price below.
                                    If pat_grupe = "1000000" Then
                                        pat_grupe = 199999000
                                    ElseIf InStr(pat_grupe, "-") > 0 Then
                                        ' A dashed code splits into a main part and a suffix. For
                                        ' example, "1000012-3" gives 100000000 + 12*1000 + 3 =
                                        ' 100012003.
                                        pat_grupe = 100000000 + (Val(Split(pat_grupe, "-")(0)) - 1000000) * 1000 + Val(Split(pat_grupe, "-")(1))
                                    Else
                                        ' For example, "1000012" gives 100000000 + 12*1000 =
                                        ' 100012000.
                                        pat_grupe = 100000000 + (Val(pat_grupe) - 1000000) * 1000
                                    End If
                                End If
                                Dim vv As String = MyCDbl(.Cells(rw, 13).Value) 'Buvo Fr+El
                                ' For the 199999000 group, column 13 is replaced by the eur-scaled
                                ' base price.
                                If pat_grupe = "199999000" Then 'Kai vertimas Alyv
                                    vv = bazine_P * eur
                                End If
                                ' Each segment has 14 fields:
                                ' txt|narys|mato|(empty)|patikslis|pat_grupe|vv|m0|m1|m4|m5|m6|bazine_K|bazine_P*eur.
                                ' Note that bazine_K is not multiplied by eur, but bazine_P is.
                                vIkainis = vIkainis & "~" & txt & "|" & _
                                narys & "|" & mato & "||" & patikslis & "|" & pat_grupe & "|" & vv & "|" & _
                                m0 & "|" & m1 & "|" & m4 & "|" & m5 & "|" & m6 & "|" & bazine_K & "|" & bazine_P * eur

                                rw = rw + 1
                            End While
                            rw = rw - 1 'Kadangi perskoce vien zingsni
                            ' Each item takes exactly one output row, no matter how many component
                            ' segments its string carries.
                            CUR_SAV_ROW = CUR_SAV_ROW + 1
                            Add_Ikainis(frmSPG.WorkbookView1, vIkainis, CUR_SAV_ROW)
                        ' Section rows take their title from column 2 and their number from
                        ' SKILTIS.
                        ElseIf .Cells(rw, 16).Text = "SP" Then 'Jei skyrius
                            SKILTIS = SKILTIS + 1
                            CUR_SAV_ROW = CUR_SAV_ROW + 1
                            Add_Skyrius(frmSPG.WorkbookView1, SKILTIS, .Cells(rw, 2).Text, CUR_SAV_ROW)
                        ' US and UP rows only reserve an output row and write nothing, which keeps
                        ' later rows aligned with the layout.
                        ElseIf .Cells(rw, 16).Text = "US" Then 'Jei uzsakymo suma
                            CUR_SAV_ROW = CUR_SAV_ROW + 1
                        ElseIf .Cells(rw, 16).Text = "PP" Then 'Jei pozicijos numeris ir pavadinimas
                            CUR_SAV_ROW = CUR_SAV_ROW + 1

                            ' A subsection is written with an empty number and the column 1 text
                            ' as its title.
                            Add_Poskyris(frmSPG.WorkbookView1, "", .Cells(rw, 1).Text, CUR_SAV_ROW)

                        ElseIf .Cells(rw, 16).Text = "UP" Then 'Jei uzsakymo pavadinimas
                            CUR_SAV_ROW = CUR_SAV_ROW + 1
                        End If
                    Next
                    ' Template placeholders are replaced by partial matches over the used range.
                    ' Values come from source cells B6, B7, B8 and D7, and the remaining fields
                    ' get an empty string or "...".
                    frmSPG.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Samata", .Cells("B8").Text, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, False)
                    frmSPG.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@SamatosKodas", "", SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, False)
                    frmSPG.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@KainuLygis", .Cells("D7").Text, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, False)
                    frmSPG.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Sudarytojas", "...", SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, False)
                    frmSPG.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Objektas", .Cells("B7").Text, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, False)
                    frmSPG.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@ObjektoKodas", "", SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, False)
                    frmSPG.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Kompleksas", .Cells("B6").Text, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, False)
                    frmSPG.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@KompleksoKodas", "", SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, False)
                    frmSPG.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Uzsakovas", "...", SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, False)
                    frmSPG.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Rangovas", "...", SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, False)
                    frmSPG.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Sutartis", "...", SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, False)
                    frmSPG.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Vadovas", "...", SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, False)

                    'Importuojam  sąmatos sumą
                    While .Cells(rw, 13).Text <> "Pabaiga"
                        ' Scans the source from the current rw until column 13 reads "Pabaiga".
                        ' The column 15 code chooses the template summary row, and amounts are
                        ' copied from source columns 9, 10 and 11 into the template columns named
                        ' cDarbas, cMedziagos and cMechanizmai.
                        Dim pav As String = .Cells(rw, 15).Text
                        Dim r As Long
                        Select Case pav
                            Case "KDU"
                                ' The search starts after cPozymis, matches whole cell values row
                                ' by row without case sensitivity, and the row of the first match
                                ' becomes the target.
                                r = frmSPG.WorkbookView1.ActiveWorksheet.UsedRange.Find("4000-04", frmSPG.WorkbookView1.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, False).Row
                                If r > 0 Then
                                    frmSPG.WorkbookView1.ActiveWorksheet.Cells(r, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).FormulaR1C1 = .Cells(rw, 9).Value
                                End If
                            Case "PMD"
                                r = frmSPG.WorkbookView1.ActiveWorksheet.UsedRange.Find("4000-02", frmSPG.WorkbookView1.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, False).Row
                                If r > 0 Then
                                    frmSPG.WorkbookView1.ActiveWorksheet.Cells(r, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).FormulaR1C1 = .Cells(rw, 10).Value
                                End If
                            Case "PMZ"
                                r = frmSPG.WorkbookView1.ActiveWorksheet.UsedRange.Find("4000-03", frmSPG.WorkbookView1.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, False).Row
                                If r > 0 Then
                                    frmSPG.WorkbookView1.ActiveWorksheet.Cells(r, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column).FormulaR1C1 = .Cells(rw, 11).Value
                                End If
                            Case "SOD"
                                r = frmSPG.WorkbookView1.ActiveWorksheet.UsedRange.Find("4000-09", frmSPG.WorkbookView1.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, False).Row
                                If r > 0 Then
                                    frmSPG.WorkbookView1.ActiveWorksheet.Cells(r, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).FormulaR1C1 = .Cells(rw, 9).Value
                                End If
                            Case "STI"
                                ' STI, PLN and PVM copy all three amount columns, while the other
                                ' codes copy only one.
                                r = frmSPG.WorkbookView1.ActiveWorksheet.UsedRange.Find("4000-22", frmSPG.WorkbookView1.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, False).Row
                                If r > 0 Then
                                    frmSPG.WorkbookView1.ActiveWorksheet.Cells(r, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).FormulaR1C1 = .Cells(rw, 9).Value
                                    frmSPG.WorkbookView1.ActiveWorksheet.Cells(r, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).FormulaR1C1 = .Cells(rw, 10).Value
                                    frmSPG.WorkbookView1.ActiveWorksheet.Cells(r, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column).FormulaR1C1 = .Cells(rw, 11).Value
                                End If
                            Case "PRI"
                                r = frmSPG.WorkbookView1.ActiveWorksheet.UsedRange.Find("4000-08", frmSPG.WorkbookView1.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, False).Row
                                If r > 0 Then
                                    frmSPG.WorkbookView1.ActiveWorksheet.Cells(r, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).FormulaR1C1 = .Cells(rw, 9).Value
                                End If
                            Case "PLN"
                                r = frmSPG.WorkbookView1.ActiveWorksheet.UsedRange.Find("4000-12", frmSPG.WorkbookView1.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, False).Row
                                If r > 0 Then
                                    frmSPG.WorkbookView1.ActiveWorksheet.Cells(r, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).FormulaR1C1 = .Cells(rw, 9).Value
                                    frmSPG.WorkbookView1.ActiveWorksheet.Cells(r, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).FormulaR1C1 = .Cells(rw, 10).Value
                                    frmSPG.WorkbookView1.ActiveWorksheet.Cells(r, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column).FormulaR1C1 = .Cells(rw, 11).Value
                                End If
                            Case "PVM"
                                r = frmSPG.WorkbookView1.ActiveWorksheet.UsedRange.Find("4000-16", frmSPG.WorkbookView1.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, False).Row
                                If r > 0 Then
                                    frmSPG.WorkbookView1.ActiveWorksheet.Cells(r, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).FormulaR1C1 = .Cells(rw, 9).Value
                                    frmSPG.WorkbookView1.ActiveWorksheet.Cells(r, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).FormulaR1C1 = .Cells(rw, 10).Value
                                    frmSPG.WorkbookView1.ActiveWorksheet.Cells(r, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column).FormulaR1C1 = .Cells(rw, 11).Value
                                End If
                        End Select
                        ' Rows with a code not listed above are skipped without writing anything.
                        rw = rw + 1
                    End While
                End With
            End With
        Catch ex As Exception
            ' The error is only reported here, so the Finally block still runs and can save a
            ' partly filled template.
            MsgBox("Klaida importuojant iš Asteros: " & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Dėmesio!")
        Finally
            Try
            If tDestination <> "" Then
                ' Saved in the Excel 97-2003 format whenever a destination is given, including
                ' after an error.
                frmSPG.WorkbookView1.ActiveWorkbook.SaveAs(tDestination, SpreadsheetGear.FileFormat.Excel8)
            End If
            Finally
            ' The nested Try makes sure the locks are released even if SaveAs throws.
            frmSPG.WorkbookView1.ReleaseLock()
            If docLocked Then
                frmDOC.WorkbookView1.ReleaseLock()
            End If
            End Try
        End Try


    End Sub
End Module
