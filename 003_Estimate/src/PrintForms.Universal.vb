' Builds a print preview of the active estimate sheet by copying chosen rows into a template
' workbook, then shows a print dialog for it. Named column ranges are recorded twice: once from
' the main sheet into the o_ fields and once from the template, opened in PrintPreview's workbook
' view, into the t_ fields. Source rows are then walked by the marker text in the cPozymis column,
' and each row is copied when its marker band is switched on in PrintForms_parameters. After the
' "4000-01" marker ends the body, the Calculations choice decides which trailing rows are copied
' and which coefficients go to RecalcCostsSums. Column visibility, placeholders, widths, optional
' ending comments and the print area are then set, and both views stay locked until the Finally
' block.
Partial Module PrintForms
    Public Sub PrintForm_universal(ByVal PrintFormName As String)
        ' kam holds the marker text of the current source row, and every branch of the main loop
        ' is chosen from it.
        Dim kam As String = "" 'kategorija
        ' israsyti is passed to every CopyRow call in this routine. It is set once, from whether
        ' the template defines the name AfterEnding.
        Dim israsyti As Boolean = False
        ' eil is the current source row. It also appears in the error message, so a failure
        ' reports the last source row reached.
        Dim eil As Long = 0 'salygos irasymo eilute
        ' The XML is reloaded on every call, before any lock is taken, so a failing Load throws
        ' out of the routine with no lock held.
        pfXMLFile = New System.Xml.XmlDocument
        pfXMLFile.Load(Application.StartupPath & "\printforms.xml")

        LoadForm_Attributes(PrintFormName)

        ' The main view's lock is released in the Finally block whatever happens in between.
        frmMain.WorkbookView1.GetLock()
        ' previewView is declared outside the Try so that the Finally block can release the
        ' preview's lock only when it was actually taken.
        Dim previewView As SpreadsheetGear.Windows.Forms.WorkbookView = Nothing

        Try

            Dim oBook As SpreadsheetGear.IWorkbook
            oBook = frmMain.WorkbookView1.ActiveWorkbook
            ' Each name is looked up sheet-scoped as "SheetName!name". When NameExists is false
            ' the assignment is skipped, so the module-level field keeps whatever value it already
            ' held.
            If NameExists("cEilNr", oBook.ActiveWorksheet) Then o_cEilNr = oBook.Names(oBook.ActiveSheet.Name & "!" & "cEilNr").RefersToRange
            If NameExists("cPavadinimas", oBook.ActiveWorksheet) Then o_cPavadinimas = oBook.Names(oBook.ActiveSheet.Name & "!" & "cPavadinimas").RefersToRange
            If NameExists("cKodas", oBook.ActiveWorksheet) Then o_cKodas = oBook.Names(oBook.ActiveSheet.Name & "!" & "cKodas").RefersToRange
            If NameExists("cMatoVnt", oBook.ActiveWorksheet) Then o_cMatoVnt = oBook.Names(oBook.ActiveSheet.Name & "!" & "cMatoVnt").RefersToRange
            If NameExists("cNorma", oBook.ActiveWorksheet) Then o_cNorma = oBook.Names(oBook.ActiveSheet.Name & "!" & "cNorma").RefersToRange
            If NameExists("cKaina", oBook.ActiveWorksheet) Then o_cKaina = oBook.Names(oBook.ActiveSheet.Name & "!" & "cKaina").RefersToRange
            If NameExists("cKiekis", oBook.ActiveWorksheet) Then o_cKiekis = oBook.Names(oBook.ActiveSheet.Name & "!" & "cKiekis").RefersToRange
            If NameExists("cSuma", oBook.ActiveWorksheet) Then o_cSuma = oBook.Names(oBook.ActiveSheet.Name & "!" & "cSuma").RefersToRange
            If NameExists("cDarbas", oBook.ActiveWorksheet) Then o_cDarbas = oBook.Names(oBook.ActiveSheet.Name & "!" & "cDarbas").RefersToRange
            If NameExists("cMedziagos", oBook.ActiveWorksheet) Then o_cMedziagos = oBook.Names(oBook.ActiveSheet.Name & "!" & "cMedziagos").RefersToRange
            If NameExists("cMechanizmai", oBook.ActiveWorksheet) Then o_cMechanizmai = oBook.Names(oBook.ActiveSheet.Name & "!" & "cMechanizmai").RefersToRange
            If NameExists("cPozymis", oBook.ActiveWorksheet) Then o_cPozymis = oBook.Names(oBook.ActiveSheet.Name & "!" & "cPozymis").RefersToRange
            If NameExists("cAdditionalStart", oBook.ActiveWorksheet) Then o_cAdditionalStart = oBook.Names(oBook.ActiveSheet.Name & "!" & "cAdditionalStart").RefersToRange
            If NameExists("cAdditionalEnd", oBook.ActiveWorksheet) Then o_cAdditionalEnd = oBook.Names(oBook.ActiveSheet.Name & "!" & "cAdditionalEnd").RefersToRange
            ' From here on the source is read through frmMain.WorkbookView1.ActiveWorksheet rather
            ' than this reference.
            oBook = Nothing


            ' The preview window takes the main form's position and size.
            With PrintPreview
                .Left = frmMain.Left
                .Top = frmMain.Top
                .Width = frmMain.Width
                .Height = frmMain.Height


                Dim oView As SpreadsheetGear.Windows.Forms.WorkbookView
                oView = .Workbook_Document
                ' previewView is set right after GetLock, so the Finally block releases exactly
                ' the lock taken here.
                oView.GetLock()
                previewView = oView
                ' Closing every workbook in the preview's set leaves the freshly opened template
                ' as the workbook that oView.ActiveWorkbook and oView.ActiveWorksheet return
                ' below.
                oView.ActiveWorkbookSet.Workbooks.Close()
                With oView.ActiveWorkbookSet.Workbooks

                    ' For example, TemplateFile "A" and TemplateVariant "1" open "<parent of
                    ' startup folder>\Templates\A.1.xls".
                    .Open(System.IO.Directory.GetParent(Application.StartupPath).FullName & "\Templates\" & CType(PrintForms_parameters.TemplateFile, DevExpress.XtraEditors.TextEdit).Text & "." & CType(PrintForms_parameters.TemplateVariant, DevExpress.XtraEditors.TextEdit).Text & ".xls")
                End With

                ' tBook is used only to read the template's names. All later writes go through
                ' oView.ActiveWorksheet.
                Dim tBook As SpreadsheetGear.IWorkbook
                tBook = oView.ActiveWorkbook


                ' These are the same sheet-scoped lookups, run on the template. The t_ fields give
                ' the target columns and the template's header row.
                If NameExists("cEilNr", tBook.ActiveWorksheet) Then t_cEilNr = tBook.Names(tBook.ActiveSheet.Name & "!" & "cEilNr").RefersToRange
                If NameExists("cPavadinimas", tBook.ActiveWorksheet) Then t_cPavadinimas = tBook.Names(tBook.ActiveSheet.Name & "!" & "cPavadinimas").RefersToRange
                If NameExists("cKodas", tBook.ActiveWorksheet) Then t_cKodas = tBook.Names(tBook.ActiveSheet.Name & "!" & "cKodas").RefersToRange
                If NameExists("cMatoVnt", tBook.ActiveWorksheet) Then t_cMatoVnt = tBook.Names(tBook.ActiveSheet.Name & "!" & "cMatoVnt").RefersToRange
                If NameExists("cNorma", tBook.ActiveWorksheet) Then t_cNorma = tBook.Names(tBook.ActiveSheet.Name & "!" & "cNorma").RefersToRange
                If NameExists("cKaina", tBook.ActiveWorksheet) Then t_cKaina = tBook.Names(tBook.ActiveSheet.Name & "!" & "cKaina").RefersToRange
                If NameExists("cKiekis", tBook.ActiveWorksheet) Then t_cKiekis = tBook.Names(tBook.ActiveSheet.Name & "!" & "cKiekis").RefersToRange
                If NameExists("cSuma", tBook.ActiveWorksheet) Then t_cSuma = tBook.Names(tBook.ActiveSheet.Name & "!" & "cSuma").RefersToRange
                If NameExists("cDarbas", tBook.ActiveWorksheet) Then t_cDarbas = tBook.Names(tBook.ActiveSheet.Name & "!" & "cDarbas").RefersToRange
                If NameExists("cMedziagos", tBook.ActiveWorksheet) Then t_cMedziagos = tBook.Names(tBook.ActiveSheet.Name & "!" & "cMedziagos").RefersToRange
                If NameExists("cMechanizmai", tBook.ActiveWorksheet) Then t_cMechanizmai = tBook.Names(tBook.ActiveSheet.Name & "!" & "cMechanizmai").RefersToRange
                If NameExists("cPozymis", tBook.ActiveWorksheet) Then t_cPozymis = tBook.Names(tBook.ActiveSheet.Name & "!" & "cPozymis").RefersToRange
                If NameExists("cAdditionalStart", tBook.ActiveWorksheet) Then t_cAdditionalStart = tBook.Names(tBook.ActiveSheet.Name & "!" & "cAdditionalStart").RefersToRange
                ' When the template lacks cAdditionalEnd but the source has cAdditionalStart, the
                ' end is derived from the source's column span. For example, a source start in
                ' column 12 and end in column 15 give an offset of 3 columns from the template's
                ' cAdditionalStart.
                If NameExists("cAdditionalEnd", tBook.ActiveWorksheet) Then
                    t_cAdditionalEnd = tBook.Names(tBook.ActiveSheet.Name & "!" & "cAdditionalEnd").RefersToRange
                ElseIf Not IsNothing(o_cAdditionalStart) Then
                    t_cAdditionalEnd = tBook.ActiveWorksheet.Cells("cAdditionalStart").Offset(0, o_cAdditionalEnd.Column - o_cAdditionalStart.Column)
                End If

                Try
                    ' Copies the source block from row 1 down to the source end row, across the
                    ' start to end columns. The destination is the template's cAdditionalStart
                    ' moved up by its row minus 1, so the paste lands in row 1. For example, a
                    ' template start in row 5 gives an offset of -4. Any failure is swallowed and
                    ' printing goes on without the block.
                    If Not IsNothing(o_cAdditionalStart) Then frmMain.WorkbookView1.ActiveWorkbook.ActiveWorksheet.Range(1, o_cAdditionalStart.Column, o_cAdditionalEnd.Row, o_cAdditionalEnd.Column).Copy(tBook.ActiveWorksheet.Cells("cAdditionalStart").Offset(-t_cAdditionalStart.Row + 1, 0))
                Catch ex As Exception
                End Try


                ' Whether the template defines AfterEnding fixes israsyti for every CopyRow call
                ' that follows.
                If NameExists("AfterEnding", tBook.ActiveWorksheet) Then
                    'Kategorijos slygos isvedimas
                    israsyti = True
                    'kategorIjos salygos vykdymas
                Else
                    'kategorijos salygos praleidimas
                    israsyti = False
                End If

                ' tBook is dropped, and the template is reached only through oView from here on.
                tBook = Nothing

                ' The body starts one row below the source header row. Every copy first increments
                ' dr, so the first copied row lands one row below the template's header row.
                eil = o_cPavadinimas.Row + 1
                Dim dr As Long = t_cPavadinimas.Row

                ' dr2 later captures dr just before the trailing rows are copied, giving
                ' RecalcCostsSums its starting row.
                Dim dr2 As Long = dr

                ' eU is the target row of the last copied row with an empty marker. Rows with
                ' markers 90 to 99 add into column AA of that row. It stays 0 until such a row is
                ' copied.
                Dim eU As Long = 0 'eilute pozicijos paprega

                ' PozEil and PozEil3 remember the target rows of the latest copied 1000-1999 and
                ' 2000-2999 markers, so that a following zero-sum dash row can delete them. PozEil
                ' is reused as a loop counter in the calculation cases.
                Dim PozEil As Long = 0 'Darbu praleidimui
                ' PozEil2 is the loop counter for the ending comment rows.
                Dim PozEil2 As Long 'Darbu praleidimui
                Dim PozEil3 As Long = 0 'Darbu praleidimui
                ' The loop ends only when a marker cell's displayed Text is exactly "4000-01".
                ' Afterwards eil points at that row, which the calculation cases use as their base
                ' row.
                While frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cPozymis.Column).Text <> "4000-01"

                    ' Val on this text reads only the leading number, so "1500-2" gives 1500.
                    ' Empty or non-numeric text gives 0.
                    kam = frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cPozymis.Column).Text

                    ' Rows with an empty marker are copied when Rows2 item 0 is checked and either
                    ' ZeroSums item 0 is unchecked or the sum is non-zero.
                    If kam = "" Then
                        ' Val turns a blank or non-numeric sum into 0, so such rows count as
                        ' zero-sum rows.
                        Dim it As String = CStr(Val(frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cSuma.Column).Value))
                        ' Trace: with Rows2 item 0 checked, ZeroSums item 0 checked and a sum of
                        ' 0, the row is skipped. With ZeroSums item 0 unchecked, the row is copied
                        ' whatever its sum.
                        If (PrintForms_parameters.Rows2.Items(0).CheckState = CheckState.Checked And (((PrintForms_parameters.ZeroSums.Items(0).CheckState = CheckState.Checked) And (Not it = 0)) Or (PrintForms_parameters.ZeroSums.Items(0).CheckState = CheckState.Unchecked))) Then
                            dr = dr + 1
                            CopyRow(frmMain.WorkbookView1.ActiveWorksheet, eil, oView.ActiveWorksheet, dr, israsyti)
                            eU = dr
                            ' With Bolds item 0 checked, bold is turned off on the row just below
                            ' the new row.
                            If PrintForms_parameters.Bolds.Items(0).CheckState = CheckState.Checked Then oView.ActiveWorksheet.Range(dr + 1 & ":" & dr + 1).Font.Bold = False

                            ' Index 1 moves the text after the first "(" in the code into the
                            ' name. For example, code "A12(3)" and name "Pipe" become code "A12"
                            ' and name "Pipe (3)". Mid with 9999 takes the whole remainder.
                            If PrintForms_parameters.RadioGroup1.SelectedIndex = 1 Then
                                Dim sal As String = oView.ActiveWorksheet.Cells(dr, t_cKodas.Column).Text
                                If InStr(sal, "(") > 0 Then
                                    oView.ActiveWorksheet.Cells(dr, t_cPavadinimas.Column).FormulaR1C1 = oView.ActiveWorksheet.Cells(dr, t_cPavadinimas.Column).Text & " (" & Mid(sal, InStr(sal, "(") + 1, 9999)
                                    ' Split(...)(0) keeps only the text before the first "(".
                                    ' Writing through FormulaR1C1 stores the text as a plain
                                    ' value.
                                    oView.ActiveWorksheet.Cells(dr, t_cKodas.Column).FormulaR1C1 = Split(sal, "(")(0)
                                End If
                            ElseIf PrintForms_parameters.RadioGroup1.SelectedIndex = 2 Then
                                ' Index 2 only trims the code at the first "(" and leaves the name
                                ' as it is.
                                Dim sal As String = oView.ActiveWorksheet.Cells(dr, t_cKodas.Column).Text
                                If InStr(sal, "(") > 0 Then
                                    oView.ActiveWorksheet.Cells(dr, t_cKodas.Column).FormulaR1C1 = Split(sal, "(")(0)
                                End If
                            End If

                        End If
                    ElseIf Val(kam) > 0 And Val(kam) < 20 Then
                        'salyga ar Irasyti skyriu - jei langelis nera tuscias
                        If PrintForms_parameters.Rows1.Items(0).CheckState = CheckState.Checked And (PrintForms_parameters.ZeroSums.Items(0).CheckState = CheckState.Checked And (frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cSuma.Column).Value <> 0) Or PrintForms_parameters.ZeroSums.Items(0).CheckState = CheckState.Unchecked) Then
                            dr = dr + 1
                            CopyRow(frmMain.WorkbookView1.ActiveWorksheet, eil, oView.ActiveWorksheet, dr, israsyti)
                        End If

                    ElseIf Val(kam) >= 20 And Val(kam) < 70 Then
                        'salyga ar irasyti skiltis jei  ir nebuveo kategorijos irasymo
                        If PrintForms_parameters.Rows1.Items(1).CheckState = CheckState.Checked And (PrintForms_parameters.ZeroSums.Items(0).CheckState = CheckState.Checked And (frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cSuma.Column).Value <> 0) Or PrintForms_parameters.ZeroSums.Items(0).CheckState = CheckState.Unchecked) Then
                            ' Markers 20 to 69 use Rows1 item 1 with the same zero-sum rule.
                            dr = dr + 1
                            CopyRow(frmMain.WorkbookView1.ActiveWorksheet, eil, oView.ActiveWorksheet, dr, israsyti)
                        End If
                    ElseIf Val(kam) >= 70 And Val(kam) < 90 Then
                        'salyga ar irasyti kolona
                        If PrintForms_parameters.Rows1.Items(2).CheckState = CheckState.Checked And (PrintForms_parameters.ZeroSums.Items(0).CheckState = CheckState.Checked And (frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cSuma.Column).Value <> 0) Or PrintForms_parameters.ZeroSums.Items(0).CheckState = CheckState.Unchecked) Then
                            ' Markers 70 to 89 use Rows1 item 2 with the same zero-sum rule.
                            dr = dr + 1
                            CopyRow(frmMain.WorkbookView1.ActiveWorksheet, eil, oView.ActiveWorksheet, dr, israsyti)
                        End If
                    ElseIf Val(kam) >= 90 And Val(kam) < 100 Then
                        'salyga ar irasyti eiluciu grupe
                        If PrintForms_parameters.Rows1.Items(3).CheckState = CheckState.Checked And (PrintForms_parameters.ZeroSums.Items(0).CheckState = CheckState.Checked And (frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cSuma.Column).Value <> 0) Or PrintForms_parameters.ZeroSums.Items(0).CheckState = CheckState.Unchecked) Then
                            ' Markers 90 to 99 use Rows1 item 3 with the same zero-sum rule.
                            dr = dr + 1
                            CopyRow(frmMain.WorkbookView1.ActiveWorksheet, eil, oView.ActiveWorksheet, dr, israsyti)
                        End If
                        ' This runs whether or not the row was copied. The row's cMedziagos value
                        ' is added to column AA of target row eU and accumulates over several such
                        ' rows. For example, AA holding 5 and a source value of 2.5 give 7.5.
                        If eU > 0 Then oView.ActiveWorksheet.Cells("AA" & eU).FormulaR1C1 = oView.ActiveWorksheet.Cells("AA" & eU).Value + frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cMedziagos.Column).Value
                    ElseIf kam = PrintForms_parameters.SuPozymiu_value.Text And PrintForms_parameters.Rows1.Items(4).CheckState = CheckState.Checked Then
                        'salyga ar irasyti su pozymiu
                        dr = dr + 1
                        ' The marker is matched as text against SuPozymiu_value, with no zero-sum
                        ' check. Markers between 1 and 99 never reach this branch because the
                        ' numeric bands are tested first.
                        CopyRow(frmMain.WorkbookView1.ActiveWorksheet, eil, oView.ActiveWorksheet, dr, israsyti)

                    ElseIf (Val(kam) >= 1000 And Val(kam) < 3000) And PrintForms_parameters.Rows2.Items(1).CheckState = CheckState.Checked Then
                        'salyga ar irasyti eilute
                        If InStr(kam, "-") > 0 AndAlso PrintForms_parameters.ZeroSums.Items(1).CheckState = CheckState.Checked AndAlso (frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cSuma.Column).Value = 0) Then
                            ' A 1000-2999 marker containing "-", with a zero sum and ZeroSums item
                            ' 1 checked, is not copied. Instead it deletes the earlier copied row
                            ' of its band. Trace: "1500" copied to target row 20 sets PozEil to
                            ' 20. A later zero-sum "1500-1" deletes row 20 and moves dr from 20
                            ' back to 19.
                            If Val(kam) < 2000 Then
                                oView.ActiveWorksheet.Cells(PozEil, 1).EntireRow.Delete()
                            Else
                                oView.ActiveWorksheet.Cells(PozEil3, 1).EntireRow.Delete()
                            End If
                            ' Stepping dr back lets the next copied row fill the slot freed by the
                            ' delete.
                            dr = dr - 1
                        Else
                            ' Otherwise the row is copied, and its target row is remembered by
                            ' band for a possible later delete.
                            dr = dr + 1
                            If Val(kam) < 2000 Then
                                PozEil = dr

                            Else
                                PozEil3 = dr
                            End If

                            CopyRow(frmMain.WorkbookView1.ActiveWorksheet, eil, oView.ActiveWorksheet, dr, israsyti)
                            ' With Bolds item 1 checked, bold is turned off on the row just below
                            ' the new row.
                            If PrintForms_parameters.Bolds.Items(1).CheckState = CheckState.Checked Then oView.ActiveWorksheet.Range(dr + 1 & ":" & dr + 1).Font.Bold = False

                        End If
                    ElseIf (Val(kam) >= 3000 And Val(kam) < 4000) And PrintForms_parameters.Rows2.Items(2).CheckState = CheckState.Checked Then
                        'salyga ar irasyti eilute
                        dr = dr + 1
                        ' Markers 3000 to 3999 are copied when Rows2 item 2 is checked, with no
                        ' zero-sum check.
                        CopyRow(frmMain.WorkbookView1.ActiveWorksheet, eil, oView.ActiveWorksheet, dr, israsyti)
                    End If
                    ' eil advances for every source row, whether or not it was copied.
                    eil = eil + 1
                End While

                Dim pozUsk As Long = 0 ' 4000-17 eilutes paieskai
                Dim pozUsk2 As Long = 0 ' 4000-08 eilutes paieskai
                Dim usk As Long = 0 ' vienai 4000-08 eilutei
                ' The coefficients start at 1 and keep that value whenever the matching divisor
                ' below is zero.
                Dim ko1 As Double, ko2 As Double, ko3 As Double, ko4 As Double, ko5 As Double, ko6 As Double
                ko1 = 1
                ko2 = 1
                ko3 = 1
                ko4 = 1
                ko5 = 1
                ko6 = 1

                Dim PozUnikalus As String
                ' PozUnikalus keeps the column letters of cPozymis's address. After the "$" signs
                ' are removed, "C5" keeps "C" because its second character is a digit, and "AB5"
                ' keeps "AB". This handles column names of one or two letters.
                PozUnikalus = frmMain.WorkbookView1.ActiveWorksheet.Range("cPozymis").Address
                PozUnikalus = Replace(PozUnikalus, "$", "")
                If IsNumeric(Mid(PozUnikalus, 2, 1)) Then
                    PozUnikalus = Left(PozUnikalus, 1)
                Else
                    PozUnikalus = Left(PozUnikalus, 2)
                End If

                ' Calculations decides how the rows after the body are printed. The searches below
                ' look down the marker column from the "4000-01" row to row UsedRange.RowCount.
                Select Case PrintForms_parameters.Calculations.SelectedIndex
                    Case 0 ' Nekoreguota spausdinimo forma

                        ' Case 0 copies every visible consecutive row whose marker is at least
                        ' 4000, starting with the "4000-01" row itself. It stops at the first
                        ' lower marker.
                        Do While Val(frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cPozymis.Column).Text) >= 4000 'Spausdinam visas paskutines eilutes, kurios yra po darbu sarasu
                            'salyga ar irasyti eilute jei yra bent viena neslepta pozicija?
                            If Not frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cPozymis.Column).EntireRow.Hidden Then
                                dr = dr + 1
                                CopyRow(frmMain.WorkbookView1.ActiveWorksheet, eil, oView.ActiveWorksheet, dr, israsyti)
                            End If
                            eil = eil + 1
                        Loop
                    Case 1 ' Koreguojame viena kaina (darbu/medziagu/mechanizmu)
                        'salyga ar irasyti eilute jei yra bent viena neslepta pozicija?
                        dr2 = dr
                        ' Find begins after the given cell. When no "4000-17" is found, fnd17 is
                        ' Nothing, pozUsk stays 0 and nothing is copied.
                        Dim fnd17 As SpreadsheetGear.IRange = frmMain.WorkbookView1.ActiveWorksheet.Range(PozUnikalus & eil & ":" & PozUnikalus & frmMain.WorkbookView1.ActiveWorksheet.UsedRange.RowCount).Find("4000-17", frmMain.WorkbookView1.ActiveWorksheet.Range(PozUnikalus & eil))
                        If Not IsNothing(fnd17) Then pozUsk = fnd17.Row
                        If pozUsk <> 0 Then    'jei randmas 4000-17 formulė
                            If Not frmMain.WorkbookView1.ActiveWorksheet.Cells(pozUsk, o_cPozymis.Column).EntireRow.Hidden Then
                                dr = dr + 1
                                ' In case 1, only the "4000-17" row is copied, and only when it is
                                ' visible.
                                CopyRow(frmMain.WorkbookView1.ActiveWorksheet, pozUsk, oView.ActiveWorksheet, dr, israsyti)
                            End If
                        End If
                        ' ko1 to ko3 are the "4000-13" value divided by the "4000-01" value for
                        ' each cost column. For example, a Darbas of 1200 against 1000 gives ko1 =
                        ' 1.2.
                        pozUsk = frmMain.WorkbookView1.ActiveWorksheet.Range(PozUnikalus & eil & ":" & PozUnikalus & frmMain.WorkbookView1.ActiveWorksheet.UsedRange.RowCount).Find("4000-13", frmMain.WorkbookView1.ActiveWorksheet.Range(PozUnikalus & eil)).Row

                        If frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cDarbas.Column).Value <> 0 Then ko1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(pozUsk, o_cDarbas.Column).Value / frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cDarbas.Column).Value 'darbo koeficientas
                        If frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cMedziagos.Column).Value <> 0 Then ko2 = frmMain.WorkbookView1.ActiveWorksheet.Cells(pozUsk, o_cMedziagos.Column).Value / frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cMedziagos.Column).Value 'medziagos koeficientas
                        If frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cMechanizmai.Column).Value <> 0 Then ko3 = frmMain.WorkbookView1.ActiveWorksheet.Cells(pozUsk, o_cMechanizmai.Column).Value / frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cMechanizmai.Column).Value 'mechanizmu  koeficientas

                        ' The "4000-16" row supplies ko4 to ko6 as 1 plus its value. For example,
                        ' 0.05 gives 1.05, and 0 leaves the coefficient at 1.
                        pozUsk = frmMain.WorkbookView1.ActiveWorksheet.Range(PozUnikalus & eil & ":" & PozUnikalus & frmMain.WorkbookView1.ActiveWorksheet.UsedRange.RowCount).Find("4000-16", frmMain.WorkbookView1.ActiveWorksheet.Range(PozUnikalus & eil)).Row     'Randam montavimo eilute,kad prideti po pakoregavimo

                        If frmMain.WorkbookView1.ActiveWorksheet.Cells(pozUsk, o_cDarbas.Column).Value <> 0 Then ko4 = 1 + frmMain.WorkbookView1.ActiveWorksheet.Cells(pozUsk, o_cDarbas.Column).Value 'darbo koeficientas
                        If frmMain.WorkbookView1.ActiveWorksheet.Cells(pozUsk, o_cMedziagos.Column).Value <> 0 Then ko5 = 1 + frmMain.WorkbookView1.ActiveWorksheet.Cells(pozUsk, o_cMedziagos.Column).Value 'medziagos koeficientas
                        If frmMain.WorkbookView1.ActiveWorksheet.Cells(pozUsk, o_cMechanizmai.Column).Value <> 0 Then ko6 = 1 + frmMain.WorkbookView1.ActiveWorksheet.Cells(pozUsk, o_cMechanizmai.Column).Value 'mechanizmu  koeficientas

                        ' Recalculation happens only when the "4000-16" and "4000-01" sums differ
                        ' by at least 0.01. Otherwise the copied rows keep their values.
                        If Math.Abs(frmMain.WorkbookView1.ActiveWorksheet.Cells(pozUsk, o_cSuma.Column).Value - frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cSuma.Column).Value) >= 0.01 Then '<- suma ir visi stulpeliai rekalkuojami

                            ' Only case 1 passes the extra multipliers together with True.
                            RecalcCostsSums(oView.ActiveWorksheet, dr2, ko1, ko2, ko3, ko4, ko5, ko6, True)

                        End If
                    Case 2 ' Koreguojame visas kainas ta paciu koeficientu
                        'salyga ar irasyti eilute jei yra bent viena neslepta pozicija?
                        dr2 = dr
                        ' Case 2 copies the visible rows from "4000-13" through "4000-17"
                        ' inclusive, and only when "4000-17" is not above "4000-13".
                        pozUsk = frmMain.WorkbookView1.ActiveWorksheet.Range(PozUnikalus & eil & ":" & PozUnikalus & frmMain.WorkbookView1.ActiveWorksheet.UsedRange.RowCount).Find("4000-13", frmMain.WorkbookView1.ActiveWorksheet.Range(PozUnikalus & eil)).Row
                        pozUsk2 = frmMain.WorkbookView1.ActiveWorksheet.Range(PozUnikalus & eil & ":" & PozUnikalus & frmMain.WorkbookView1.ActiveWorksheet.UsedRange.RowCount).Find("4000-17", frmMain.WorkbookView1.ActiveWorksheet.Range(PozUnikalus & eil)).Row

                        If pozUsk > 0 And pozUsk2 >= pozUsk Then    'jei randmas 4000-17 formulė
                            For PozEil = pozUsk To pozUsk2
                                If Not frmMain.WorkbookView1.ActiveWorksheet.Cells(PozEil, o_cPozymis.Column).EntireRow.Hidden Then
                                    dr = dr + 1
                                    CopyRow(frmMain.WorkbookView1.ActiveWorksheet, PozEil, oView.ActiveWorksheet, dr, israsyti)
                                End If
                            Next
                        End If
                        Dim Dsum As Double 'Buvusi eilutes suma 4000-13
                        Dim osDsum As Double 'Buvusi eilutes suma 4000-06
                        Dsum = frmMain.WorkbookView1.ActiveWorksheet.Cells(pozUsk, o_cDarbas.Column).Value
                        osDsum = frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cDarbas.Column).Value

                        ' The ratios are the same as in case 1, with "4000-13" divided by
                        ' "4000-01".
                        If frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cDarbas.Column).Value <> 0 Then ko1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(pozUsk, o_cDarbas.Column).Value / frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cDarbas.Column).Value 'darbo koeficientas

                        If frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cMedziagos.Column).Value <> 0 Then ko2 = frmMain.WorkbookView1.ActiveWorksheet.Cells(pozUsk, o_cMedziagos.Column).Value / frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cMedziagos.Column).Value 'medziagos koeficientas

                        If frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cMechanizmai.Column).Value <> 0 Then ko3 = frmMain.WorkbookView1.ActiveWorksheet.Cells(pozUsk, o_cMechanizmai.Column).Value / frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cMechanizmai.Column).Value 'mechanizmu  koeficientas

                        ' Here the 0.01 threshold compares the "4000-13" sum with the "4000-01"
                        ' sum.
                        If Math.Abs(frmMain.WorkbookView1.ActiveWorksheet.Cells(pozUsk, o_cSuma.Column).Value - frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cSuma.Column).Value) >= 0.01 Then '<- suma ir visi stulpeliai rekalkuojami

                            ' The extra multipliers are passed as 1, so only ko1 to ko3 vary.
                            RecalcCostsSums(oView.ActiveWorksheet, dr2, ko1, ko2, ko3, 1, 1, 1, False)


                        End If
                    Case 3 ' Koreguojame visas kainas, bet NE rekalkuojame (detalizuojame)
                        'salyga ar irasyti eilutes jei yra bent viena neslepta pozicija?
                        dr2 = dr
                        ' Ddr is the first target row of the trailing block and later receives the
                        ' "4000-08" sum.
                        Dim Ddr As Long = dr + 1
                        pozUsk = frmMain.WorkbookView1.ActiveWorksheet.Range(PozUnikalus & eil & ":" & PozUnikalus & frmMain.WorkbookView1.ActiveWorksheet.UsedRange.RowCount).Find("4000-05", frmMain.WorkbookView1.ActiveWorksheet.Range(PozUnikalus & eil)).Row
                        pozUsk2 = frmMain.WorkbookView1.ActiveWorksheet.Range(PozUnikalus & eil & ":" & PozUnikalus & frmMain.WorkbookView1.ActiveWorksheet.UsedRange.RowCount).Find("4000-17", frmMain.WorkbookView1.ActiveWorksheet.Range(PozUnikalus & eil)).Row
                        ' Case 3 copies the visible rows from "4000-05" through "4000-17" but
                        ' skips the "4000-08" row found here.
                        usk = frmMain.WorkbookView1.ActiveWorksheet.Range(PozUnikalus & eil & ":" & PozUnikalus & frmMain.WorkbookView1.ActiveWorksheet.UsedRange.RowCount).Find("4000-08", frmMain.WorkbookView1.ActiveWorksheet.Range(PozUnikalus & eil)).Row  'Randam su 4000-08 formule


                        If pozUsk > 0 And pozUsk2 >= pozUsk Then    'jei randmas 4000-17 formulė
                            For PozEil = pozUsk To pozUsk2
                                If PozEil <> usk Then
                                    If Not frmMain.WorkbookView1.ActiveWorksheet.Cells(PozEil, o_cPozymis.Column).EntireRow.Hidden Then
                                        dr = dr + 1
                                        CopyRow(frmMain.WorkbookView1.ActiveWorksheet, PozEil, oView.ActiveWorksheet, dr, israsyti)
                                    End If
                                End If
                            Next
                        End If

                        ' ko1 folds the "4000-08" sum into the numerator. For example, a Darbas of
                        ' 900 at "4000-05", a "4000-08" sum of 100 and a "4000-01" Darbas of 1000
                        ' give ko1 = 1.0.
                        If frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cDarbas.Column).Value <> 0 Then ko1 = (frmMain.WorkbookView1.ActiveWorksheet.Cells(pozUsk, o_cDarbas.Column).Value + frmMain.WorkbookView1.ActiveWorksheet.Cells(usk, o_cSuma.Column).Value) / frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cDarbas.Column).Value

                        If frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cMedziagos.Column).Value <> 0 Then ko2 = frmMain.WorkbookView1.ActiveWorksheet.Cells(pozUsk, o_cMedziagos.Column).Value / frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cMedziagos.Column).Value 'medziagos koeficientas

                        If frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cMechanizmai.Column).Value <> 0 Then ko3 = frmMain.WorkbookView1.ActiveWorksheet.Cells(pozUsk, o_cMechanizmai.Column).Value / frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cMechanizmai.Column).Value 'mechanizmu  koeficientas


                        ' Case 3 always recalculates, without the 0.01 threshold.
                        RecalcCostsSums(oView.ActiveWorksheet, dr2, ko1, ko2, ko3, 1, 1, 1, False)

                        ' The skipped "4000-08" sum is added to Darbas and Suma of the first
                        ' trailing target row. Writing through FormulaR1C1 leaves a plain value
                        ' there.
                        oView.ActiveWorksheet.Cells(Ddr, t_cDarbas.Column).FormulaR1C1 = oView.ActiveWorksheet.Cells(Ddr, t_cDarbas.Column).Value + frmMain.WorkbookView1.ActiveWorksheet.Cells(usk, o_cSuma.Column).Value
                        oView.ActiveWorksheet.Cells(Ddr, t_cSuma.Column).FormulaR1C1 = oView.ActiveWorksheet.Cells(Ddr, t_cSuma.Column).Value + frmMain.WorkbookView1.ActiveWorksheet.Cells(usk, o_cSuma.Column).Value

                    Case 4 ' Nekoreguojame kainu
                        'salyga ar irasyti eilute jei yra bent viena neslepta pozicija?
                        dr2 = dr
                        ' Case 4 copies the visible rows from "4000-21" through "4000-17" and then
                        ' always recalculates, with ratios based on "4000-21".
                        pozUsk = frmMain.WorkbookView1.ActiveWorksheet.Range(PozUnikalus & eil & ":" & PozUnikalus & frmMain.WorkbookView1.ActiveWorksheet.UsedRange.RowCount).Find("4000-21", frmMain.WorkbookView1.ActiveWorksheet.Range(PozUnikalus & eil)).Row
                        pozUsk2 = frmMain.WorkbookView1.ActiveWorksheet.Range(PozUnikalus & eil & ":" & PozUnikalus & frmMain.WorkbookView1.ActiveWorksheet.UsedRange.RowCount).Find("4000-17", frmMain.WorkbookView1.ActiveWorksheet.Range(PozUnikalus & eil)).Row

                        If pozUsk > 0 And pozUsk2 >= pozUsk Then    'jei randmas 4000-17 formulė
                            For PozEil = pozUsk To pozUsk2
                                If Not frmMain.WorkbookView1.ActiveWorksheet.Cells(PozEil, o_cPozymis.Column).EntireRow.Hidden Then
                                    dr = dr + 1
                                    CopyRow(frmMain.WorkbookView1.ActiveWorksheet, PozEil, oView.ActiveWorksheet, dr, israsyti)
                                End If
                            Next
                        End If

                        If frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cDarbas.Column).Value <> 0 Then ko1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(pozUsk, o_cDarbas.Column).Value / frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cDarbas.Column).Value 'darbo koeficientas

                        If frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cMedziagos.Column).Value <> 0 Then ko2 = frmMain.WorkbookView1.ActiveWorksheet.Cells(pozUsk, o_cMedziagos.Column).Value / frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cMedziagos.Column).Value 'medziagos koeficientas

                        If frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cMechanizmai.Column).Value <> 0 Then ko3 = frmMain.WorkbookView1.ActiveWorksheet.Cells(pozUsk, o_cMechanizmai.Column).Value / frmMain.WorkbookView1.ActiveWorksheet.Cells(eil, o_cMechanizmai.Column).Value 'mechanizmu  koeficientas

                        RecalcCostsSums(oView.ActiveWorksheet, dr2, ko1, ko2, ko3, 1, 1, 1, False)
                End Select

                Dim endcollumn As Long
                Dim endrow2 As Long

                ' endcollumn holds a row number: the first row below the template's cPozymis cell.
                ' Together with endrow2 it bounds the rows cleared below.
                endcollumn = oView.ActiveWorksheet.Cells("cPozymis").Row + 1
                ' endrow2 is the last body or trailing row. Ending comments are appended after
                ' this point and are never cleared.
                endrow2 = dr

                ' End of export
                Try

                    ' CheckState 0 (unchecked) hides the column, while 1 (checked) and 2
                    ' (indeterminate) show it because CBool treats any non-zero as True. State 2
                    ' also clears the cells from endcollumn to endrow2 and leaves the header rows.
                    ' Each column sits in its own Try, so a name missing from the template skips
                    ' only that column.
                    oView.ActiveWorksheet.Cells("cEilNr").EntireColumn.Hidden = Not CBool(PrintForms_parameters.Columns.Items(0).CheckState)
                    If Val(PrintForms_parameters.Columns.Items(0).CheckState) = 2 Then oView.ActiveWorksheet.Range(endcollumn, oView.ActiveWorksheet.Cells("cEilNr").Column, endrow2, oView.ActiveWorksheet.Cells("cEilNr").Column).ClearContents()
                Catch ex As Exception
                End Try


                Try
                    ' Columns items follow the named columns in order: 1 cPavadinimas, 2 cKodas, 3
                    ' cMatoVnt, 4 cNorma, 5 cKaina, 6 cKiekis, 7 cSuma, 8 cDarbas, 9 cMedziagos,
                    ' 10 cMechanizmai.
                    oView.ActiveWorksheet.Cells("cPavadinimas").EntireColumn.Hidden = Not CBool(PrintForms_parameters.Columns.Items(1).CheckState)
                    If Val(PrintForms_parameters.Columns.Items(1).CheckState) = 2 Then oView.ActiveWorksheet.Range(endcollumn, oView.ActiveWorksheet.Cells("cPavadinimas").Column, endrow2, oView.ActiveWorksheet.Cells("cPavadinimas").Column).ClearContents()
                Catch ex As Exception
                End Try

                Try
                    oView.ActiveWorksheet.Cells("cKodas").EntireColumn.Hidden = Not CBool(PrintForms_parameters.Columns.Items(2).CheckState)
                    If Val(PrintForms_parameters.Columns.Items(2).CheckState) = 2 Then oView.ActiveWorksheet.Range(endcollumn, oView.ActiveWorksheet.Cells("cKodas").Column, endrow2, oView.ActiveWorksheet.Cells("cKodas").Column).ClearContents()
                Catch ex As Exception
                End Try

                Try
                    oView.ActiveWorksheet.Cells("cMatoVnt").EntireColumn.Hidden = Not CBool(PrintForms_parameters.Columns.Items(3).CheckState)
                    If Val(PrintForms_parameters.Columns.Items(3).CheckState) = 2 Then oView.ActiveWorksheet.Range(endcollumn, oView.ActiveWorksheet.Cells("cMatoVnt").Column, endrow2, oView.ActiveWorksheet.Cells("cMatoVnt").Column).ClearContents()
                Catch ex As Exception
                End Try

                Try
                    oView.ActiveWorksheet.Cells("cNorma").EntireColumn.Hidden = Not CBool(PrintForms_parameters.Columns.Items(4).CheckState)
                    If Val(PrintForms_parameters.Columns.Items(4).CheckState) = 2 Then oView.ActiveWorksheet.Range(endcollumn, oView.ActiveWorksheet.Cells("cNorma").Column, endrow2, oView.ActiveWorksheet.Cells("cNorma").Column).ClearContents()
                Catch ex As Exception
                End Try

                Try
                    oView.ActiveWorksheet.Cells("cKaina").EntireColumn.Hidden = Not CBool(PrintForms_parameters.Columns.Items(5).CheckState)
                    If Val(PrintForms_parameters.Columns.Items(5).CheckState) = 2 Then oView.ActiveWorksheet.Range(endcollumn, oView.ActiveWorksheet.Cells("cKaina").Column, endrow2, oView.ActiveWorksheet.Cells("cKaina").Column).ClearContents()
                Catch ex As Exception
                End Try

                Try
                    oView.ActiveWorksheet.Cells("cKiekis").EntireColumn.Hidden = Not CBool(PrintForms_parameters.Columns.Items(6).CheckState)
                    If Val(PrintForms_parameters.Columns.Items(6).CheckState) = 2 Then oView.ActiveWorksheet.Range(endcollumn, oView.ActiveWorksheet.Cells("cKiekis").Column, endrow2, oView.ActiveWorksheet.Cells("cKiekis").Column).ClearContents()
                Catch ex As Exception
                End Try


                Try
                    ' The cSuma visibility is applied again after the placeholders and print area
                    ' have been set.
                    oView.ActiveWorksheet.Cells("cSuma").EntireColumn.Hidden = Not CBool(PrintForms_parameters.Columns.Items(7).CheckState)
                    If Val(PrintForms_parameters.Columns.Items(7).CheckState) = 2 Then oView.ActiveWorksheet.Range(endcollumn, oView.ActiveWorksheet.Cells("cSuma").Column, endrow2, oView.ActiveWorksheet.Cells("cSuma").Column).ClearContents()
                Catch ex As Exception
                End Try

                Try
                    oView.ActiveWorksheet.Cells("cDarbas").EntireColumn.Hidden = Not CBool(PrintForms_parameters.Columns.Items(8).CheckState)
                    If Val(PrintForms_parameters.Columns.Items(8).CheckState) = 2 Then oView.ActiveWorksheet.Range(endcollumn, oView.ActiveWorksheet.Cells("cDarbas").Column, endrow2, oView.ActiveWorksheet.Cells("cDarbas").Column).ClearContents()
                Catch ex As Exception
                End Try
                Try
                    oView.ActiveWorksheet.Cells("cMedziagos").EntireColumn.Hidden = Not CBool(PrintForms_parameters.Columns.Items(9).CheckState)
                    If Val(PrintForms_parameters.Columns.Items(9).CheckState) = 2 Then oView.ActiveWorksheet.Range(endcollumn, oView.ActiveWorksheet.Cells("cMedziagos").Column, endrow2, oView.ActiveWorksheet.Cells("cMedziagos").Column).ClearContents()
                Catch ex As Exception
                End Try
                Try
                    oView.ActiveWorksheet.Cells("cMechanizmai").EntireColumn.Hidden = Not CBool(PrintForms_parameters.Columns.Items(10).CheckState)
                    If Val(PrintForms_parameters.Columns.Items(10).CheckState) = 2 Then oView.ActiveWorksheet.Range(endcollumn, oView.ActiveWorksheet.Cells("cMechanizmai").Column, endrow2, oView.ActiveWorksheet.Cells("cMechanizmai").Column).ClearContents()
                Catch ex As Exception
                End Try

                With oView.ActiveWorksheet
                    Dim rk As SpreadsheetGear.IRange

                    rk = .UsedRange
                    ' Each placeholder gets a fresh UsedRange, together with the source sheet and
                    ' the matching "SAMATA!" name.
                    ReplaceEtas(rk, "@Kompleksas", frmMain.WorkbookView1.ActiveWorksheet, "SAMATA!Kompleksas")

                    rk = .UsedRange
                    ReplaceEtas(rk, "@Objektas", frmMain.WorkbookView1.ActiveWorksheet, "SAMATA!Objektas")

                    rk = .UsedRange
                    ReplaceEtas(rk, "@Samata", frmMain.WorkbookView1.ActiveWorksheet, "SAMATA!Samata")

                    rk = .UsedRange
                    ReplaceEtas(rk, "@KainuLygis", frmMain.WorkbookView1.ActiveWorksheet, "SAMATA!KainuLygis")

                    Try
                        Dim atst As Integer = 0
                        ' When the command line contains a path ending in "aktas.xls", atst
                        ' becomes -1. The three codes then come from GetCode(-1), GetCode(0) and
                        ' GetCode(1) instead of GetCode(0) to GetCode(2). Any failure leaves the
                        ' placeholders as they are.
                        If InStr(Command, IO.Path.DirectorySeparatorChar & "aktas.xls") > 0 Then atst = atst - 1 'jei importuojamas skaiciuoklese aktas, atitinkamai paslinkiamos eilutes
                        .UsedRange.Replace("@KompleksoKodas", GetCode(0 + atst), 0, , 0)
                        .UsedRange.Replace("@ObjektoKodas", GetCode(1 + atst), 0, , 0)
                        .UsedRange.Replace("@SamatosKodas", GetCode(2 + atst), 0, , 0)

                    Catch ex As Exception
                    End Try


                    ' "@Firma" in the left, right and center headers is replaced with the global
                    ' parameter "Firma".
                    .PageSetup.LeftHeader = Replace(.PageSetup.LeftHeader, "@Firma", GetGlobalParam("Firma"))

                    .PageSetup.RightHeader = Replace(.PageSetup.RightHeader, "@Firma", GetGlobalParam("Firma"))

                    .PageSetup.CenterHeader = Replace(.PageSetup.CenterHeader, "@Firma", GetGlobalParam("Firma"))

                    ' The header sum is copied as the source's displayed text, except when the
                    ' cSuma column is in state 2 and its figures are cleared.
                    If Val(PrintForms_parameters.Columns.Items(7).CheckState) <> 2 Then
                        .Cells("SumaAntrasteje").FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells("SumaAntrasteje").Text
                    End If

                    ' Row heights are autofitted from the header row down to one row past the last
                    ' copied row.
                    .Range(.Range("cEilNr").Row & ":" & dr + 1).EntireRow.AutoFit()

                End With

                ' FitWidth runs on the four money columns after all values are in place.
                FitWidth(oView.ActiveWorksheet, "cSuma")
                FitWidth(oView.ActiveWorksheet, "cDarbas")
                FitWidth(oView.ActiveWorksheet, "cMedziagos")
                FitWidth(oView.ActiveWorksheet, "cMechanizmai")

                'issikvieciam papildomus komentarus is salygos paskutinio bloko
                If PrintForms_parameters.cbCopyEndingComments.CheckState = CheckState.Checked Then
                    ' All source rows after "4000-17", up to row UsedRange.RowCount, are appended
                    ' below the printed rows.
                    pozUsk = frmMain.WorkbookView1.ActiveWorksheet.Range(PozUnikalus & eil & ":" & PozUnikalus & frmMain.WorkbookView1.ActiveWorksheet.UsedRange.RowCount).Find("4000-17", frmMain.WorkbookView1.ActiveWorksheet.Range(PozUnikalus & eil)).Row
                    pozUsk2 = frmMain.WorkbookView1.ActiveWorksheet.UsedRange.RowCount

                    For PozEil2 = pozUsk + 1 To pozUsk2
                        dr = dr + 1
                        CopyRow(frmMain.WorkbookView1.ActiveWorksheet, PozEil2, oView.ActiveWorksheet, dr, israsyti)
                        oView.ActiveWorksheet.Cells(dr, 1).EntireRow.AutoFit()
                        ' A row taller than 14 after autofit gets 14 more. For example, 30 becomes
                        ' 44, while a row of 14 or less keeps its fitted height.
                        If oView.ActiveWorksheet.Cells(dr, 1).EntireRow.RowHeight > 14 Then oView.ActiveWorksheet.Cells(dr, 1).EntireRow.RowHeight += 14
                    Next
                End If

                Try
                    ' The main form's ReplaceEtas gets the source workbook's full path. Any error
                    ' from it is ignored.
                    frmMain.ReplaceEtas(frmMain.WorkbookView1.ActiveWorkbook.FullName, oView.ActiveWorksheet) 'Tychusletaid koreguojam Etas teksta paciame apacioje jei yra
                Catch ex As Exception
                End Try

                Dim pr1 As String()
                ' Splitting the print area on "$" turns "$A$1:$K$80" into "", "A", "1:", "K" and
                ' "80". The last part becomes the used row count. When t_cAdditionalEnd is set,
                ' the part before it becomes that cell's column letter: $M$3 gives "M". Join then
                ' rebuilds, for example, "$A$1:$M$120".
                pr1 = Split(oView.ActiveWorksheet.PageSetup.PrintArea, "$")
                If Not IsNothing(t_cAdditionalEnd) Then pr1(UBound(pr1) - 1) = Split(t_cAdditionalEnd.Address, "$")(1)
                pr1(UBound(pr1)) = oView.ActiveWorksheet.UsedRange.RowCount
                oView.ActiveWorksheet.PageSetup.PrintArea = Join(pr1, "$")

                Try

                    ' The cSuma hidden state is reapplied at the end, with any error ignored.
                    oView.ActiveWorksheet.Cells("cSuma").EntireColumn.Hidden = Not CBool(PrintForms_parameters.Columns.Items(7).CheckState)
                Catch ex As Exception
                End Try

                ' oView is cleared, and the print document is built straight from
                ' Workbook_Document's active workbook.
                oView = Nothing

                ' The Using block disposes the print document after the modal preview dialog
                ' closes.
                Using printDocument As SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument = CreatePrintDocument(.Workbook_Document.ActiveWorkbook)
                    .Document = printDocument
                    .ShowDialog(frmMain)
                End Using

            End With

        Catch ex As Exception
            ' Every failure in the Try is reported in one box, with eil showing the source row
            ' last reached.
            MessageBox.Show(frmMain, ex.Message & " (document row " & CStr(eil) & ")", "SpreadsheetGear Explorer", _
            MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The preview lock is released only when it was taken. The main view's lock is always
            ' released.
            If Not IsNothing(previewView) Then previewView.ReleaseLock()
            frmMain.WorkbookView1.ReleaseLock()
        End Try
    End Sub

End Module
