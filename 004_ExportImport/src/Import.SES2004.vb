' Imports an SES2004 estimate archive into a fresh copy of the standard template workbook shown in
' the shared workbook view. The archive is unpacked into temporary files, the grid is loaded, and
' grid rows from row 11 onward are walked by the code in column 12 until the code "4000-01". Each
' code range becomes a section, a subsection, an item heading or a resource row, and resource
' formulas point back to their heading row through M_File. Afterwards header placeholders are
' filled, markup rows are moved by PerkeltiPriskaiciavima, the currency is written, and the
' workbook is saved or the main form's button is enabled.
Option Explicit On

Imports VSFlex7L
Imports SpreadsheetGear

Partial Module Import
    Public Sub Import_SES2004(Optional ByVal tFileToImport As String = "", Optional ByVal DestinationFile As String = "")

        ' Worksheet row of the current item heading: -1 before the first heading and 0 after a
        ' section or subsection; only a positive value makes UzbaigtiIkaini close a heading.
        Dim M_File As Long = -1
        ' Grid row being read, starting at 11; it is reported in the error message, and is set to
        ' 9999 once the body loop ends.
        Dim L_eil_imp As Long = 11
        ' Worksheet row written last; it starts at the row of the named cell "cPozymis", and each
        ' new row is inserted just below the previous one.
        Dim l_eil_g As Long

        With frmSPG.WorkbookView1
            ' The view stays locked while workbooks are replaced and filled; it is released at the
            ' end or on the early exit for a missing file.
            .GetLock()
            .ActiveWorkbookSet.Workbooks.Close()
            ' The template sits in a Templates folder under the parent of the startup folder.
            Dim S_FILE As String = Microsoft.VisualBasic.FileIO.FileSystem.GetParentPath(Application.StartupPath) + "\Templates\samata.Standartinė.xls"
            .ActiveWorkbookSet.Workbooks.Open(S_FILE)
            l_eil_g = .ActiveWorksheet.Cells("cPozymis").Row
        End With

        Dim S_Sheet As SpreadsheetGear.IWorksheet = frmSPG.WorkbookView1.ActiveWorksheet

        Dim S_Doc, FileName, FilePath As String
        If tFileToImport = "" Then
            ' With no path passed in, the file chosen in the main form's open dialog is used.
            S_Doc = frmMainMinimal.dFileOpen.FileName
        Else
            S_Doc = tFileToImport
        End If

        ' The last separator-delimited segment is the file name and the rest is the folder with
        ' its trailing separator, e.g. "C:\d\a.ses" gives "a.ses" and "C:\d\".
        FileName = Split(S_Doc, IO.Path.DirectorySeparatorChar)(UBound(Split(S_Doc, IO.Path.DirectorySeparatorChar)))
        FilePath = Left(S_Doc, Len(S_Doc) - Len(FileName))

        Dim f As VSFlexGrid
        Dim eil As Integer

        ' Counts completed PerkeltiPriskaiciavima calls, reported as "požymis" in the error
        ' message.
        eil = 0

        ' Defaults used when grid row 0 carries no "code|rate" pair.
        Dim Valiuta_Kodas As String = "Lt"
        Dim Valiuta_Kursas As Double = 1

        Try
            ' The grid is created late-bound as a COM object and used only to read the archive.
            f = CreateObject("VSFlex7L.VSFlexGrid")

            With f
                ' Exit Sub still runs the Finally block below, but leaves the opened template in
                ' place.
                If Dir(FilePath + FileName, vbNormal) = "" Then frmSPG.WorkbookView1.ReleaseLock() : Exit Sub
                ' Two archive entries are written beside the source as files named FG and
                ' CellData, which are deleted in Finally; only FG is loaded into the grid.
                .Archive(FilePath + FileName, FilePath + "FG", ArchiveSettings.arcExtract)
                .Archive(FilePath + FileName, FilePath + "CellData", ArchiveSettings.arcExtract)

                .LoadGrid(FilePath + "FG", SaveLoadSettings.flexFileAll)

                If InStr(.RowData(0), "|") > 0 Then
                    Valiuta_Kodas = Split(.RowData(0), "|")(0)
                    Valiuta_Kursas = MyCDbl(Split(.RowData(0), "|")(1))
                End If
                ' tekstas pradžioje

                Dim ss_eil As String = f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 12)

                ' Val reads only leading digits, so "1000-05" gives 1000 and a blank code gives 0
                ' (a heading). Codes matching no case, such as 4000 from "4000-02", write nothing,
                ' but the row still advances.
                While ss_eil <> "4000-01"
                    Dim ss_val As Double = Val(ss_eil)

                    Select Case ss_val
                        Case 0
                            ' The previous heading is closed, using its row and the last written
                            ' row, before a new one starts.
                            If M_File > 0 Then
                                UzbaigtiIkaini(M_File, l_eil_g)
                            End If
                            l_eil_g += 1
                            With S_Sheet
                                ' Row indexes are zero-based, so A1 addresses use l_eil_g + 1 to
                                ' reach the same row.
                                .Cells(l_eil_g, 0).EntireRow.Insert(SpreadsheetGear.InsertShiftDirection.Down)
                                ' Column A finds the last number above it in column A via MATCH
                                ' against 1E+25 and adds 1, numbering headings in sequence.
                                .Cells(l_eil_g, 0).FormulaR1C1 = "=OFFSET(R1C;MATCH(1E+25;R1C:OFFSET(RC;-1;0))-1;0)+1"
                                .Cells(l_eil_g, 1).FormulaR1C1 = f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 2)
                                .Cells(l_eil_g, 2).Value = f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 3)
                                .Cells(l_eil_g, 3).FormulaR1C1 = f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 4)
                                .Cells(l_eil_g, 6).FormulaR1C1 = f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 7)
                                ' H sums I, J and K, which the resource rows fill below.
                                .Cells(l_eil_g, 7).FormulaR1C1 = "=RC[1]+RC[2]+RC[3]"
                                .Cells(l_eil_g, 14).FormulaR1C1 = ReformKoef(f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 15))
                                .Cells(l_eil_g, 15).FormulaR1C1 = ReformKoef(f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 16))
                                .Cells("F" & (l_eil_g + 1)).NumberFormat = "#0,00"
                                .Range("B" & (l_eil_g + 1) & ":K" & (l_eil_g + 1)).Font.Bold = True
                                ' The following resource rows build their relative references from
                                ' this row.
                                M_File = l_eil_g
                            End With

                        Case 1 To 99
                            l_eil_g += 1
                            With S_Sheet
                                .Cells(l_eil_g, 0).EntireRow.Insert(SpreadsheetGear.InsertShiftDirection.Down)
                                .Cells(l_eil_g, 1).FormulaR1C1 = f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 2)
                                .Cells(l_eil_g, 2).Value = f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 3)
                                .Cells(l_eil_g, 3).FormulaR1C1 = f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 4)
                                ' The offset M_File - l_eil_g points back to the heading row; e.g.
                                ' a heading at 20 and a resource at 23 give R[-3]. E multiplies U,
                                ' O and the heading's O.
                                .Cells(l_eil_g, 4).FormulaR1C1 = "=RC[16]*RC[10]*R[" & M_File - l_eil_g & "]C[10]"
                                ' F also multiplies by the resource's P, Q and R and divides by
                                ' the workbook name Valiuta_Kursas.
                                .Cells(l_eil_g, 5).FormulaR1C1 = "=RC[16]*RC[10]*R[" & M_File - l_eil_g & "]C[10]*RC[11]*RC[12]*RC[13]/Valiuta_Kursas"
                                ' G is E times the heading's G, the quantity copied from grid
                                ' column 7.
                                .Cells(l_eil_g, 6).FormulaR1C1 = "=RC[-2]*R[" & M_File - l_eil_g & "]C"
                                .Cells(l_eil_g, 7).FormulaR1C1 = "=RC[-2]*RC[-1]"

                                If Val(ss_eil) < 20 Then
                                    .Cells(l_eil_g, 8).FormulaR1C1 = "=RC[-1]"
                                    .Range("F" & (l_eil_g + 1)).NumberFormat = "#0,000"
                                ElseIf Val(ss_eil) < 70 Or Val(ss_eil) >= 90 Then
                                    .Cells(l_eil_g, 9).FormulaR1C1 = "=RC[-2]"
                                    .Range("F" & (l_eil_g + 1)).NumberFormat = "#0,00"
                                Else
                                    .Cells(l_eil_g, 10).FormulaR1C1 = "=RC[-3]"
                                    .Range("F" & (l_eil_g + 1)).NumberFormat = "#0,00"
                                End If

                                ' Grid columns 12–19 are copied into L through S, and columns
                                ' 14–19 pass through ReformKoef.
                                .Cells(l_eil_g, 11).FormulaR1C1 = f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 12)
                                .Cells(l_eil_g, 12).FormulaR1C1 = f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 13)
                                .Cells(l_eil_g, 13).FormulaR1C1 = ReformKoef(f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 14))
                                .Cells(l_eil_g, 14).FormulaR1C1 = ReformKoef(f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 15))
                                .Cells(l_eil_g, 15).FormulaR1C1 = ReformKoef(f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 16))
                                .Cells(l_eil_g, 16).FormulaR1C1 = ReformKoef(f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 17))
                                .Cells(l_eil_g, 17).FormulaR1C1 = ReformKoef(f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 18))
                                .Cells(l_eil_g, 18).FormulaR1C1 = ReformKoef(f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 19))
                                ' Column U takes the part of grid column 21 before "|".
                                .Cells(l_eil_g, 20).FormulaR1C1 = MyCDbl(Split(f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 21), "|")(0))

                                Dim misc1_koef As Double = 1.0#
                                Dim misc2_koef As Double = 1.0#
                                Dim misc3_koef As Double = 1.0#
                                Dim misc4_koef As Double = 1.0#

                                ' Empty grid columns 16–19 count as multiplier 1, so they do not
                                ' zero the product checked below.
                                If f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 16) = "" Then
                                    misc1_koef = 1.0#
                                Else
                                    misc1_koef = MyCDbl(f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 16))
                                End If
                                If f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 17) = "" Then
                                    misc2_koef = 1.0#
                                Else
                                    misc2_koef = MyCDbl(f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 17))
                                End If
                                If f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 18) = "" Then
                                    misc3_koef = 1.0#
                                Else
                                    misc3_koef = MyCDbl(f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 18))
                                End If
                                If f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 19) = "" Then
                                    misc4_koef = 1.0#
                                Else
                                    misc4_koef = MyCDbl(f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 19))
                                End If

                                ' The price after "|" times the multipliers is compared with the
                                ' grid value in column 6. It is stored undivided only when it
                                ' matches that value divided by the rate within 0.02; e.g. with
                                ' rate 2, price 5 and value 10 it stays 5, otherwise it becomes
                                ' 2.5.
                                If Math.Abs(MyCDbl(Split(f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 21), "|")(1)) * misc1_koef * misc2_koef * misc3_koef * misc4_koef - MyCDbl(f.Cell(CellPropertySettings.flexcpValue, L_eil_imp, 6))) < 0.02 Then
                                    .Cells(l_eil_g, 21).FormulaR1C1 = MyCDbl(Split(f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 21), "|")(1)) / Valiuta_Kursas
                                ElseIf Math.Abs(MyCDbl(Split(f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 21), "|")(1)) * misc1_koef * misc2_koef * misc3_koef * misc4_koef - MyCDbl(f.Cell(CellPropertySettings.flexcpValue, L_eil_imp, 6)) / Valiuta_Kursas) < 0.02 Then
                                    .Cells(l_eil_g, 21).FormulaR1C1 = MyCDbl(Split(f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 21), "|")(1))
                                Else
                                    .Cells(l_eil_g, 21).FormulaR1C1 = MyCDbl(Split(f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 21), "|")(1)) / Valiuta_Kursas
                                End If

                                ' Bold is cleared because the inserted row may inherit the
                                ' heading's bold.
                                .Range("B" & (l_eil_g + 1) & ":K" & (l_eil_g + 1)).Font.Bold = False
                            End With

                        Case (1000) To (1999)
                            If M_File > 0 Then
                                UzbaigtiIkaini(M_File, l_eil_g)
                            End If
                            ' With M_File at 0, no heading is closed again until a new heading
                            ' sets it.
                            M_File = 0

                            ' Codes containing "-" insert no section; they only advance the row
                            ' pointer.
                            If InStr(ss_eil, "-") = 0 Then
                                Dim st0, sk_nr, sk_pav As String
                                st0 = f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 2)
                                sk_nr = ""
                                sk_pav = ""

                                ' For "Skyrius Nr. 3 Pamatai", Mid from character 13 gives "3
                                ' Pamatai", so the number is "3" and the name is "Pamatai"; text
                                ' without the prefix becomes the whole name.
                                If st0.StartsWith("Skyrius Nr.") Then
                                    st0 = Mid(st0, 13, 999)
                                    sk_nr = Trim(Split(st0, " ")(0))
                                    sk_pav = Trim(Mid(st0, Len(sk_nr) + 1, 999))
                                Else
                                    sk_nr = ""
                                    sk_pav = Trim(st0)
                                End If

                                l_eil_g += 1
                                With frmSPG
                                    Add_Skyrius(.WorkbookView1, sk_nr, sk_pav, l_eil_g)
                                End With
                            Else
                                l_eil_g += 1
                            End If

                        Case (2000) To (2999)
                            ' poskyris

                            If M_File > 0 Then
                                UzbaigtiIkaini(M_File, l_eil_g)
                            End If
                            M_File = 0

                            ' Works like the section case, but the subsection gets no number.
                            If InStr(ss_eil, "-") = 0 Then
                                Dim poskyrio_pav As String
                                poskyrio_pav = f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 2)

                                l_eil_g += 1
                                With frmSPG
                                    Add_Poskyris(.WorkbookView1, "", poskyrio_pav, l_eil_g)
                                End With
                            Else
                                l_eil_g += 1
                            End If
                    End Select

                    L_eil_imp += 1
                    ss_eil = f.Cell(CellPropertySettings.flexcpText, L_eil_imp, 12)
                End While

                ' The last heading is still open when the loop ends and must be closed here.
                If M_File > 0 Then
                    UzbaigtiIkaini(M_File, l_eil_g)
                End If

                ' teksto pabaiga
                '------------------------------------
                L_eil_imp = 9999

                Dim st As String

                ' Header values come from fixed grid cells; st3 is the last space-separated word
                ' of cell (6,4).
                st = f.Cell(CellPropertySettings.flexcpText, 6, 2)
                Dim st1 As String = f.Cell(CellPropertySettings.flexcpText, 7, 2)
                Dim st2 As String = f.Cell(CellPropertySettings.flexcpText, 8, 2)
                Dim st3 As String = Split(f.Cell(CellPropertySettings.flexcpText, 6, 4), " ")(UBound(Split(f.Cell(CellPropertySettings.flexcpText, 6, 4), " ")))
                Dim st4 As String = f.Cell(CellPropertySettings.flexcpText, 7, 4)

                Try
                    ' Placeholders are replaced only where they fill the whole cell; fields absent
                    ' from the grid get " " or "...", and any failure skips the remaining
                    ' replacements.
                    S_Sheet.Cells.Replace("@Kompleksas", st, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, False)
                    S_Sheet.Cells.Replace("@Objektas", st1, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, False)
                    S_Sheet.Cells.Replace("@Samata", st2, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, False)
                    S_Sheet.Cells.Replace("@SamatosKodas", st3, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, False)
                    S_Sheet.Cells.Replace("@KainuLygis", st4, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, False)
                    S_Sheet.Cells.Replace("@Sudarytojas", " ", SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, False)
                    S_Sheet.Cells.Replace("@KompleksoKodas", " ", SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, False)
                    S_Sheet.Cells.Replace("@ObjektoKodas", " ", SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, False)
                    S_Sheet.Cells.Replace("@Uzsakovas", "...", SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, False)
                    S_Sheet.Cells.Replace("@Rangovas", "...", SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, False)
                    S_Sheet.Cells.Replace("@Sutartis", "...", SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, False)
                    S_Sheet.Cells.Replace("@Vadovas", "...", SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, False)
                Catch ex As Exception

                End Try

                ' Each call moves the grid row with the given 4000- code; eil counts finished
                ' calls so an error can name how far this got.
                PerkeltiPriskaiciavima(S_Sheet, f, "4000-02")
                eil += 1
                PerkeltiPriskaiciavima(S_Sheet, f, "4000-03")
                eil += 1
                PerkeltiPriskaiciavima(S_Sheet, f, "4000-04")
                eil += 1
                PerkeltiPriskaiciavima(S_Sheet, f, "4000-09")
                eil += 1
                PerkeltiPriskaiciavima(S_Sheet, f, "4000-22") ' PVM
                eil += 1
                PerkeltiPriskaiciavima(S_Sheet, f, "4000-08") ' Darbo drausme
                eil += 1

                PerkeltiPriskaiciavima(S_Sheet, f, "4000-12")
                eil += 1
                PerkeltiPriskaiciavima(S_Sheet, f, "4000-16")
                eil += 1

                Try
                    S_Sheet.Cells("Valiuta_Kodas").Value = Valiuta_Kodas
                    ' The rate is stored inverted, e.g. a rate of 2 is written as 0.5.
                    S_Sheet.Cells("Valiuta_Kursas").Value = 1# / Valiuta_Kursas
                Catch ex As Exception

                End Try

                frmMainMinimal.ListBox1.Items.Add("Sąmata """ + st2 + """ importuota")
            End With

        Catch ex As Exception
            ' The message reports the grid row being read and the markup count reached.
            MsgBox("Klaida importuojant SES2004 sąmatą " + tFileToImport + " (eilutėje " & L_eil_imp & ", požymis " & eil & "): " & ex.Message)
        Finally
            ' Temporary files are removed whether the import succeeded, failed or exited early.
            If Dir(FilePath + "FG", vbNormal) <> "" Then Kill(FilePath + "FG")
            If Dir(FilePath + "CellData", vbNormal) <> "" Then Kill(FilePath + "CellData")
        End Try

        With frmSPG.WorkbookView1
            Try
            If DestinationFile <> "" Then
                ' With a destination, the workbook is saved in Excel8 format; otherwise the main
                ' form's button is enabled.
                frmSPG.WorkbookView1.ActiveWorkbook.SaveAs(DestinationFile, SpreadsheetGear.FileFormat.Excel8)
            Else
                frmMainMinimal.Button2.Enabled = True
            End If
            Finally
            .ReleaseLock()
            End Try
        End With

    End Sub

End Module
