' Imports one estimate from a Visual FoxPro data source into the standard estimate template shown
' in frmSPG's workbook view. ImportSpecificEstimateFromList_sistela opens the template and reads a
' currency row. It then walks the sections from the n table, each section's items (d table,
' GRUP=10) and each item's resource rows (GRUP>10). Every item is packed into a '~'-separated
' string of '|' fields, and Add_Skyrius and Add_Ikainis write these at a running row counter.
' Percentages from the t table then go into marker rows, and the header placeholders are filled,
' with every WHERE clause built by EstimateFilter_sistela.
Imports System.IO
Imports SpreadsheetGear
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.OleDb

Partial Module Import

    ''' <summary>
    ''' KCode, oCode and sCode select one estimate and are bound as the first three positional
    ''' parameters of every query. The data path comes from frmMainMinimal.ListBox1.Tag.
    ''' </summary>
    Public Sub ImportSpecificEstimateFromList_sistela(ByVal KCode As String, ByVal oCode As String, ByVal sCode As String)

        ' Closes every open workbook and opens the template from the Templates folder under the
        ' parent of the startup directory. Later cell lookups by name (cPavadinimas, cPozymis,
        ' Valiuta_Kodas…) depend on this template.
        frmSPG.WorkbookView1.GetLock()
        frmSPG.WorkbookView1.ActiveWorkbookSet.Workbooks.Close()
        frmSPG.WorkbookView1.ActiveWorkbookSet.Workbooks.Open(Directory.GetParent(Application.StartupPath).FullName & "\Templates\samata.Standartinė.xls")
        frmSPG.WorkbookView1.ReleaseLock()

        Dim Cn As OleDbConnection
        Dim Cm As New OleDbCommand
        Dim Dr As OleDbDataReader

        Dim SpreadCode As String
        SpreadCode = frmMainMinimal.ListBox1.Tag
        ' Derives the table suffix from the last path segment by dropping its last four characters
        ' and its first character. For example, "C:\data\s0042.dbf" becomes "s0042.dbf", then
        ' "s0042", then "0042", so the queries use n0042, d0042 and t0042.
        SpreadCode = Split(SpreadCode, IO.Path.DirectorySeparatorChar)(UBound(Split(SpreadCode, IO.Path.DirectorySeparatorChar)))
        SpreadCode = Left(SpreadCode, Len(SpreadCode) - 4)
        SpreadCode = Mid(SpreadCode, 2, 999)
        ' The same Tag is the OLE DB data source, so the suffix and the connection always refer to
        ' the same path.
        Cn = New OleDbConnection("Provider=VFPOLEDB.1;Data Source=" & frmMainMinimal.ListBox1.Tag & ";codepage=1252")
        Cn.Open()
        ' The Finally closes the connection even when a query or cell write throws partway
        ' through.
        Try
        Cm = New OleDbCommand
        Cm = Cn.CreateCommand
        ' The filter is appended last, so its three parameters are the only ones on this command.
        Cm.CommandText = "SELECT * FROM n" & SpreadCode & " WHERE (POZ=3)AND" & EstimateFilter_sistela(Cm, KCode, oCode, sCode)
        Cm.ExecuteNonQuery()
        Dr = Cm.ExecuteReader
        ' Read's result is not checked, so with no POZ=3 row the field access below throws and the
        ' Catch supplies the defaults.
        Dr.Read()
        Dim Val1 As Double
        Dim Val2 As String
        Try
            ' Val2 is the currency code and Val1 a coefficient that later multiplies every price.
            ' A code of "EUR" forces Val1 to the fixed 3.4528 regardless of PARVKOEF.
            Val2 = Trim(Dr("PARIV"))
            Val1 = Dr("PARVKOEF")
            If UCase(Val2) = "EUR" Then
                Val1 = 3.4528
            End If
        Catch ex As Exception
            Val2 = "EUR"
            Val1 = 3.4528
        End Try
        Dr.Close()
        Cm = Cn.CreateCommand
        ' Sections come from the n table with POZ=4, ordered by SKYRIUS so they appear in
        ' section-number order on the sheet.
        Cm.CommandText = "SELECT * FROM n" & SpreadCode & " WHERE (POZ=4)AND" & EstimateFilter_sistela(Cm, KCode, oCode, sCode) & " ORDER BY SKYRIUS"
        Cm.ExecuteNonQuery()
        Dr = Cm.ExecuteReader
        Dim tmpS As String
        Dim LocR As Long


        Dim iSheet As IWorksheet = frmSPG.WorkbookView1.ActiveWorksheet


        frmSPG.WorkbookView1.GetLock()

        ' Writing starts one row below the cPavadinimas cell. For example, if it is on row 10, the
        ' first section header goes on row 11 and its first item on row 12.
        LocR = iSheet.Cells("SAMATA!cPavadinimas").Row + 1

        frmSPG.WorkbookView1.ReleaseLock()

        ' Each section writes its header at LocR. Its items then follow on consecutive rows, and
        ' two rows are skipped before the next section.
        While Dr.Read
            Add_Skyrius(frmSPG.WorkbookView1, Dr("SKYRIUS"), ToNormalTitleCase(Dr("PAVADIN")), LocR)
            tmpS = ""
            Dim Cm1 As New OleDbCommand
            Cm1 = Cn.CreateCommand
            ' OLE DB binds '?' by position. The filter's three parameters are added while this
            ' text is built, before SKYRIUS on the next line, matching the order of the
            ' placeholders.
            Cm1.CommandText = "SELECT * FROM d" & SpreadCode & " WHERE " & EstimateFilter_sistela(Cm1, KCode, oCode, sCode) & "AND(SKYRIUS=?)AND(GRUP=10) ORDER BY DET_EILUTE ASC"
            Cm1.Parameters.AddWithValue("SKYRIUS", Dr("SKYRIUS"))
            Cm1.ExecuteNonQuery()
            Dim Dr1 As OleDbDataReader
            Dr1 = Cm1.ExecuteReader
            Dim VAL_I As Double
            Dim VAL_S As Double
            While Dr1.Read
                LocR = LocR + 1
                ' VAL_I and VAL_S are reset, then overwritten by KAINA and VERTE. They are carried
                ' into the labour segment and into the placeholder segment below.
                VAL_I = 1
                VAL_S = 1
                ' The first '|' segment describes the item itself. Each resource row then appends
                ' a '~' plus its own '|' fields.
                tmpS = ToNormalTitleCase(FixPavadinimasI(Dr1("PAVADIN"))) & "|" & Dr1("IKAINIS") & "|" & Dr1("MATO_PAV") & "|" & Dr1("KIEKIS") & "|" & Dr1("K4") & "|" & "1"
                VAL_I = Dr1("KAINA")
                VAL_S = Dr1("VERTE")
                Dim Cm_DarboJėga As New OleDbCommand
                Cm_DarboJėga = Cn.CreateCommand
                ' Resources belong to the same section and item line (DET_EILUTE) with GRUP above
                ' 10. Ordering by GRUP fixes the order of the appended segments.
                Cm_DarboJėga.CommandText = "SELECT * FROM d" & SpreadCode & " WHERE " & EstimateFilter_sistela(Cm_DarboJėga, KCode, oCode, sCode) & "AND(SKYRIUS=?)AND(DET_EILUTE=?)AND(GRUP>10) ORDER BY GRUP ASC"
                Cm_DarboJėga.Parameters.AddWithValue("SKYRIUS", Dr("SKYRIUS"))
                Cm_DarboJėga.Parameters.AddWithValue("DET_EILUTE", Dr1("DET_EILUTE"))
                Cm_DarboJėga.ExecuteNonQuery()
                Dim Dr_DarboJėga As OleDbDataReader
                Dr_DarboJėga = Cm_DarboJėga.ExecuteReader
                Dim DJee As Boolean
                DJee = False
                Dim DJCC As String

                While Dr_DarboJėga.Read


                    ' The branch is chosen from GRUP: 20 is labour, 21–30 Mechanizmai, 31–36 and
                    ' 38–40 Medžiagos, and 37 Transportas. Any other GRUP value, such as 11–19 or
                    ' above 40, adds nothing.
                    Select Case Val(Dr_DarboJėga("GRUP"))
                        Case 20
                            If Dr_DarboJėga("KODAS") <> "" Then
                                Dim TkainisDJ As String
                                Dim TkodasDJ As String
                                ' NORMA × 100 becomes the tail of the labour code. For example,
                                ' NORMA 3.5 gives "350" and the code "110010350".
                                TkainisDJ = Val(Dr_DarboJėga("NORMA")) * 100
                                ' Mid(1.5, 2, 1) takes the second character of 1.5 formatted for
                                ' the current culture, which is its decimal separator. Dots in
                                ' KODAS are thus replaced by the local separator.
                                TkodasDJ = Replace(Dr_DarboJėga("KODAS"), ".", Mid(1.5, 2, 1))

                                DJCC = GetDJCC(Val(Dr_DarboJėga("NORMA")))
                                ' The labour segment is skipped only when the rate is zero and the
                                ' code is blank together.
                                If Val(TkainisDJ) = 0 And Trim(TkodasDJ) = "" Then
                                Else
                                    Dim Sdarbo_grupe As String
                                    Sdarbo_grupe = Dr1("DET_EILUTE")
                                    ' The last field is KAINA / 10 × Val1. For example, KAINA 50
                                    ' with Val1 2 gives 10.
                                    tmpS = tmpS & "~" & "Darbo jėga su vidutine kategorija " & Dr_DarboJėga("NORMA") & "|" & "110010" & TkainisDJ & "|" & Dr_DarboJėga("MATO_PAV") & "||1|" & DJCC & "|1|" & Dr_DarboJėga("K1") & "|" & Dr_DarboJėga("K5") & "|" & VAL_I & "|" & VAL_S & "|1|" & TkodasDJ & "|" & Val(Dr_DarboJėga("KAINA")) / 10 * Val1
                                End If
                            End If
                        Case 21 To 30 '' Mechanizmai
                            Dim Nepavadinimas As String
                            Dim T0 As String
                            Dim T1 As Double
                            Nepavadinimas = FixPavadinimasI(ToNormalTitleCase(Trim(Dr_DarboJėga("PAVADIN"))))
                            T0 = Trim(Dr_DarboJėga("KODSUS"))
                            T1 = Val(Dr_DarboJėga("KOEFSUS"))
                            Dim Tainis As String
                            Tainis = ""
                            ' A KODSUS that is blank or non-numeric gives Val 0. Such rows get the
                            ' generic code 199999000, and T1 becomes the converted price instead
                            ' of KOEFSUS.
                            If Val(T0) = 0 Then
                                T0 = "199999" & "000"
                                Try
                                    T1 = Val(Dr_DarboJėga("KAINA")) * Val1
                                    Tainis = Val(Dr_DarboJėga("KAINA"))
                                Catch ex As Exception
                                    T1 = 0
                                    Tainis = 0
                                End Try
                            Else
                                ' A code in the form "a-b" maps to 1e8 + a×1000 + b. For example,
                                ' "12-5" gives 100012005, and a plain "12" gives 100012000 on the
                                ' next branch.
                                If InStr(T0, "-") > 0 Then
                                    T0 = 1 * 10 ^ 8 + Val(Split(T0, "-")(0)) * 1000 + Val(Split(T0, "-")(1))
                                Else
                                    T0 = 1 * 10 ^ 8 + Val(T0) * 1000
                                End If
                                Tainis = Val(Dr_DarboJėga("KAINA"))
                            End If
                            ' Tainis is always set by one of the branches above, so CDbl here gets
                            ' a number or the Catch's 0.
                            tmpS = tmpS & "~" & Nepavadinimas & "|" & Trim(Dr_DarboJėga("KODAS")) & "|" & ToNormalTitleCase(Trim(Dr_DarboJėga("MATO_PAV"))) & "||20|" & T0 & "|" & CStr(T1) & "|" & Dr_DarboJėga("K3") & "|1|1|1|1|" & Val(Dr_DarboJėga("NORMA")) & "|" & CDbl(Tainis) * Val1
                        Case 31 To 36, 38 To 40 '' Medžiagos
                            Dim T0 As String
                            Dim T1 As Double
                            T0 = Trim(Dr_DarboJėga("KODSUS"))
                            T1 = Val(Dr_DarboJėga("KOEFSUS"))

                            ' Material codes follow the same fallback as machinery, but with the
                            ' generic code 299999000.
                            If Val(T0) = 0 Then
                                T0 = "299999" & "000"
                                T1 = Val(Dr_DarboJėga("KAINA")) * Val1
                            Else
                                ' Only codes starting with "48" are remapped, to 2e8 + (code −
                                ' 48000) × 1000. For example, "48123" gives 200123000; other
                                ' non-zero codes pass through as the trimmed KODSUS.
                                If Left(T0, 2) = "48" Then
                                    T0 = 2 * 10 ^ 8 + ((Val(T0) - 48000) * 1000)
                                End If

                            End If
                            Dim NepavadinimasM As String
                            NepavadinimasM = FixPavadinimasI(ToNormalTitleCase(Trim(Dr_DarboJėga("PAVADIN"))))

                            Dim p6 As Double
                            ' A K6 that is zero or blank is written as factor 1.
                            If Val(Dr_DarboJėga("K6")) = 0 Then
                                p6 = 1
                            Else
                                p6 = Dr_DarboJėga("K6")
                            End If

                            Dim LOCNORMA As Double
                            LOCNORMA = 0

                            ' If MyCDbl cannot convert NORMA, the same row is queried again with
                            ' VAL(STR(NORMA)) so the provider returns a number. When no row
                            ' matches, LOCNORMA stays 0.
                            Try
                                LOCNORMA = MyCDbl(Dr_DarboJėga("NORMA"))
                            Catch ex As Exception
                                Dim Cm_NORMA As New OleDbCommand
                                Cm_NORMA = Cn.CreateCommand
                                ' The filter is built first, then SKYRIUS, DET_EILUTE and KODAS
                                ' are added in the same order as their '?' placeholders.
                                Cm_NORMA.CommandText = "SELECT VAL(STR(NORMA)) as NORMA FROM d" & SpreadCode & " WHERE " & EstimateFilter_sistela(Cm_NORMA, KCode, oCode, sCode) & "AND(SKYRIUS=?)AND(DET_EILUTE=?)AND(GRUP>10)AND(KODAS=?) ORDER BY GRUP ASC"
                                Cm_NORMA.Parameters.AddWithValue("SKYRIUS", Dr("SKYRIUS"))
                                Cm_NORMA.Parameters.AddWithValue("DET_EILUTE", Dr1("DET_EILUTE"))
                                Cm_NORMA.Parameters.AddWithValue("KODAS", Dr_DarboJėga("KODAS"))
                                Cm_NORMA.ExecuteNonQuery()
                                Dim Dr_NORMA As OleDbDataReader
                                Dr_NORMA = Cm_NORMA.ExecuteReader
                                If Dr_NORMA.Read Then
                                    LOCNORMA = MyCDbl(Dr_NORMA.Item(0))
                                End If
                                Dr_NORMA.Close()
                                Cm_NORMA.Dispose()

                            End Try


                            tmpS = tmpS & "~" & NepavadinimasM & "|" & Trim(Dr_DarboJėga("KODAS")) & "|" & ToNormalTitleCase(Trim(Dr_DarboJėga("MATO_PAV"))) & "||70|" & T0 & "|" & CStr(T1) & "|" & Dr_DarboJėga("K2") & "|" & p6 & "|1|1|1|" & LOCNORMA & "|" & Val(Dr_DarboJėga("KAINA")) * Val1
                        Case 37 '' Transportas
                            Dim Nepavadinimas As String
                            Nepavadinimas = FixPavadinimasI(ToNormalTitleCase(Trim(Dr_DarboJėga("PAVADIN"))))
                            Dim DJkaina As Double
                            DJkaina = 1
                            Dim ss As String
                            ss = ""
                            Try
                                ' If KAINA cannot be converted, both the converted price and the
                                ' raw price fall back to 0. Transport rows always get the generic
                                ' code 199999000.
                                DJkaina = Val(Dr_DarboJėga("KAINA")) * Val1
                                ss = Val(Dr_DarboJėga("KAINA"))
                            Catch ex As Exception
                                DJkaina = 0
                                ss = 0
                            End Try
                            tmpS = tmpS & "~" & Nepavadinimas & "|" & Trim(Dr_DarboJėga("KODAS")) & "|" & ToNormalTitleCase(Trim(Dr_DarboJėga("MATO_PAV"))) & "||90|" & "199999000" & "|" & ss & "|" & Dr_DarboJėga("K3") & "|1|1|1|1|" & Val(Dr_DarboJėga("NORMA")) & "|" & CDbl(ss) * Val1
                    End Select

                End While
                Dr_DarboJėga.Close()
                ' With no '~' in the string, no resource segment was appended. A placeholder
                ' labour segment with code 110010000 and zero amounts is added so every item
                ' carries at least one resource.
                If InStr(tmpS, "~") = 0 Then
                    tmpS = tmpS & "~" & "Darbo jėga su vidutine kategorija ???|110010000|žm.val||1|" & 199999000 & "|1|" & 1 & "|" & 1 & "|" & VAL_I & "|" & VAL_S & "|1|" & 0 & "|" & 0
                End If
                Add_Ikainis(frmSPG.WorkbookView1, tmpS, LocR)
            End While
            Dr1.Close()
            ' Leaves a gap of one empty row after the last item before the next section header.
            LocR = LocR + 2

        End While
        Dr.Close()
        Dim Cm_s As New OleDbCommand
        Dim SpPr As Double
        Dim SMi As Double
        Dim SDa As Double
        Dim SPr As Double
        Dim SRa As Double
        Dim SAD As Double
        Dim RMaza As Double
        Dim STM As Double
        Dim SES As Double
        SpPr = 0
        SMi = 0
        SDa = 0
        SPr = 0
        SRa = 0
        SAD = 0
        RMaza = 0
        ' Each percentage defaults to 0 when its t-table row is missing, except STM, which
        ' defaults to 0.21.
        STM = 0.21
        SES = 0

        Cm_s = Cn.CreateCommand
        Cm_s.CommandText = "SELECT * FROM t" & SpreadCode & " WHERE (SUSDARB3=1)AND" & EstimateFilter_sistela(Cm_s, KCode, oCode, sCode)
        Cm_s.ExecuteNonQuery()
        Dr = Cm_s.ExecuteReader
        If Dr.Read Then
            ' PPROC is stored as a percentage, so 21 becomes 0.21. Each SUSDARB3 code feeds one
            ' variable, which goes to one marker row below.
            SpPr = Dr("PPROC") / 100
        End If
        Dr.Dispose()
        Cm_s = Cn.CreateCommand
        Cm_s.CommandText = "SELECT * FROM t" & SpreadCode & " WHERE (SUSDARB3=3)AND" & EstimateFilter_sistela(Cm_s, KCode, oCode, sCode)
        Cm_s.ExecuteNonQuery()
        Dr = Cm_s.ExecuteReader
        If Dr.Read Then
            SMi = Dr("PPROC") / 100
        End If
        Dr.Dispose()
        Cm_s = Cn.CreateCommand
        Cm_s.CommandText = "SELECT * FROM t" & SpreadCode & " WHERE (SUSDARB3=21)AND" & EstimateFilter_sistela(Cm_s, KCode, oCode, sCode)
        Cm_s.ExecuteNonQuery()
        Dr = Cm_s.ExecuteReader
        If Dr.Read Then
            SDa = Dr("PPROC") / 100
        End If
        Dr.Dispose()
        Cm_s = Cn.CreateCommand
        Cm_s.CommandText = "SELECT * FROM t" & SpreadCode & " WHERE (SUSDARB3=61)AND" & EstimateFilter_sistela(Cm_s, KCode, oCode, sCode)
        Cm_s.ExecuteNonQuery()
        Dr = Cm_s.ExecuteReader
        If Dr.Read Then
            SPr = Dr("PPROC") / 100
        End If
        Dr.Dispose()
        Cm_s = Cn.CreateCommand
        Cm_s.CommandText = "SELECT * FROM t" & SpreadCode & " WHERE (SUSDARB3=31)AND" & EstimateFilter_sistela(Cm_s, KCode, oCode, sCode)
        Cm_s.ExecuteNonQuery()
        Dr = Cm_s.ExecuteReader
        If Dr.Read Then
            SRa = Dr("PPROC") / 100
        End If
        Dr.Dispose()
        Cm_s = Cn.CreateCommand
        Cm_s.CommandText = "SELECT * FROM t" & SpreadCode & " WHERE (SUSDARB3=16)AND" & EstimateFilter_sistela(Cm_s, KCode, oCode, sCode)
        Cm_s.ExecuteNonQuery()
        Dr = Cm_s.ExecuteReader
        If Dr.Read Then
            SAD = Dr("PPROC") / 100
        End If
        Dr.Dispose()
        Cm_s = Cn.CreateCommand
        Cm_s.CommandText = "SELECT * FROM t" & SpreadCode & " WHERE (SUSDARB3=81)AND" & EstimateFilter_sistela(Cm_s, KCode, oCode, sCode)
        Cm_s.ExecuteNonQuery()
        Dr = Cm_s.ExecuteReader
        If Dr.Read Then
            RMaza = Dr("PPROC") / 100
        End If
        Dr.Dispose()
        Cm_s = Cn.CreateCommand
        Cm_s.CommandText = "SELECT * FROM t" & SpreadCode & " WHERE (SUSDARB3=101)AND" & EstimateFilter_sistela(Cm_s, KCode, oCode, sCode)
        Cm_s.ExecuteNonQuery()
        Dr = Cm_s.ExecuteReader
        If Dr.Read Then
            STM = Dr("PPROC") / 100
        End If
        Dr.Dispose()
        Cm_s = Cn.CreateCommand
        Cm_s.CommandText = "SELECT * FROM t" & SpreadCode & " WHERE (SUSDARB3=41)AND" & EstimateFilter_sistela(Cm_s, KCode, oCode, sCode)
        Cm_s.ExecuteNonQuery()
        Dr = Cm_s.ExecuteReader
        If Dr.Read Then
            SES = Dr("PPROC") / 100
        End If
        Dr.Dispose()


        frmSPG.WorkbookView1.GetLock()
        ' The currency code and coefficient from the POZ=3 row, or their defaults, go into the
        ' template's named cells.
        frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Value = Trim(Val2)
        frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kursas").Value = Val1

        Dim LocRR As Long
        LocRR = 0
        With iSheet.UsedRange
            ' Each marker text is searched for within the used range, starting after the cPozymis
            ' cell. The matched row receives the fraction in the column named for it.
            LocRR = .Find("4000-02", .Cells("cPozymis"), FindLookIn.Values, LookAt.Part, SearchOrder.ByRows, SearchDirection.Next, False).Row
            If LocRR > 0 Then
                .Cells(LocRR, .Cells("cMedziagos").Column).FormulaR1C1 = CStr(SpPr)
            End If
            LocRR = .Find("4000-03", .Cells("cPozymis"), FindLookIn.Values, LookAt.Part, SearchOrder.ByRows, SearchDirection.Next, False).Row
            If LocRR > 0 Then
                .Cells(LocRR, .Cells("cMechanizmai").Column).FormulaR1C1 = CStr(SMi)
            End If

            LocRR = .Find("4000-04", .Cells("cPozymis"), FindLookIn.Values, LookAt.Part, SearchOrder.ByRows, SearchDirection.Next, False).Row
            If LocRR > 0 Then
                .Cells(LocRR, .Cells("cDarbas").Column).FormulaR1C1 = CStr(SDa)
            End If

            LocRR = .Find("4000-08", .Cells("cPozymis"), FindLookIn.Values, LookAt.Part, SearchOrder.ByRows, SearchDirection.Next, False).Row
            If LocRR > 0 Then
                .Cells(LocRR, .Cells("cDarbas").Column).FormulaR1C1 = CStr(SPr)
            End If

            LocRR = .Find("4000-09", .Cells("cPozymis"), FindLookIn.Values, LookAt.Part, SearchOrder.ByRows, SearchDirection.Next, False).Row
            If LocRR > 0 Then
                .Cells(LocRR, .Cells("cDarbas").Column).FormulaR1C1 = CStr(SRa)
            End If
            LocRR = 0
            ' The Try lets a missing or failing 4000-10 lookup be skipped while the remaining
            ' markers are still written.
            Try
                LocRR = .Find("4000-10", .Cells("cPozymis"), FindLookIn.Values, LookAt.Part, SearchOrder.ByRows, SearchDirection.Next, False).Row
                If LocRR > 0 Then
                    .Cells(LocRR, .Cells("cMedziagos").Column).FormulaR1C1 = CStr(SAD)
                End If
            Catch ex As Exception
            End Try

            ' The 4000-12, 4000-16 and 4000-22 rows get the same fraction in all three cost
            ' columns.
            LocRR = .Find("4000-12", .Cells("cPozymis"), FindLookIn.Values, LookAt.Part, SearchOrder.ByRows, SearchDirection.Next, False).Row
            If LocRR > 0 Then
                .Cells(LocRR, .Cells("cMedziagos").Column).FormulaR1C1 = CStr(RMaza)
                .Cells(LocRR, .Cells("cDarbas").Column).FormulaR1C1 = CStr(RMaza)
                .Cells(LocRR, .Cells("cMechanizmai").Column).FormulaR1C1 = CStr(RMaza)
            End If

            LocRR = .Find("4000-16", .Cells("cPozymis"), FindLookIn.Values, LookAt.Part, SearchOrder.ByRows, SearchDirection.Next, False).Row
            If LocRR > 0 Then
                .Cells(LocRR, .Cells("cMedziagos").Column).FormulaR1C1 = CStr(STM)
                .Cells(LocRR, .Cells("cDarbas").Column).FormulaR1C1 = CStr(STM)
                .Cells(LocRR, .Cells("cMechanizmai").Column).FormulaR1C1 = CStr(STM)
            End If

            LocRR = .Find("4000-22", .Cells("cPozymis"), FindLookIn.Values, LookAt.Part, SearchOrder.ByRows, SearchDirection.Next, False).Row
            If LocRR > 0 Then
                .Cells(LocRR, .Cells("cMedziagos").Column).FormulaR1C1 = CStr(SES)
                .Cells(LocRR, .Cells("cDarbas").Column).FormulaR1C1 = CStr(SES)
                .Cells(LocRR, .Cells("cMechanizmai").Column).FormulaR1C1 = CStr(SES)
            End If
        End With

        With iSheet.UsedRange
            Try
                ' Names come from GetSisName with fewer codes each time: all three codes for the
                ' estimate, an empty sCode for the object, and empty oCode and sCode for the
                ' complex. Only whole-cell matches are replaced.
                .Replace("@Samata", GetSisName(frmMainMinimal.ListBox1.Tag, KCode, oCode, sCode), LookAt.Whole, SearchOrder.ByRows, False)
                .Replace("@SamatosKodas", sCode, LookAt.Whole, SearchOrder.ByRows, False)
                .Replace("@Objektas", GetSisName(frmMainMinimal.ListBox1.Tag, KCode, oCode, ""), LookAt.Whole, SearchOrder.ByRows, False)
                .Replace("@ObjektoKodas", oCode, LookAt.Whole, SearchOrder.ByRows, False)
                .Replace("@Kompleksas", GetSisName(frmMainMinimal.ListBox1.Tag, KCode, "", ""), LookAt.Whole, SearchOrder.ByRows, False)
                .Replace("@KompleksoKodas", KCode, LookAt.Whole, SearchOrder.ByRows, False)
                ' Placeholders with no data source are filled with "...". Any failure in these
                ' replacements is ignored, leaving the remaining placeholders as they were.
                .Replace("@Sudarytojas", "...", LookAt.Whole, SearchOrder.ByRows, False)
                .Replace("@Nuo", "...", LookAt.Whole, SearchOrder.ByRows, False)
                .Replace("@Iki", "...", LookAt.Whole, SearchOrder.ByRows, False)
                .Replace("@AktoKodas", "...", LookAt.Whole, SearchOrder.ByRows, False)
                .Replace("@Vykdytojas", "...", LookAt.Whole, SearchOrder.ByRows, False)
                .Replace("@Vadovas", "...", LookAt.Whole, SearchOrder.ByRows, False)
                .Replace("@Uzsakovas", "...", LookAt.Whole, SearchOrder.ByRows, False)
                .Replace("@Rangovas", "...", LookAt.Whole, SearchOrder.ByRows, False)
                .Replace("@Sutartis", "...", LookAt.Whole, SearchOrder.ByRows, False)
                .Replace("@KainuLygis", "Sudaryta ??? kainų lygiu", LookAt.Whole, SearchOrder.ByRows, False)
            Catch ex As Exception

            End Try
        End With
        frmSPG.WorkbookView1.ReleaseLock()
        Finally
            Cn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds three positional parameters to Cmd and returns the matching WHERE fragment. It must be
    ''' called once per command, before any other parameter is added, or the '?' positions no longer
    ''' line up.
    ''' </summary>
    Private Function EstimateFilter_sistela(ByVal Cmd As OleDbCommand, ByVal KCode As String, ByVal oCode As String, ByVal sCode As String) As String
        Cmd.Parameters.AddWithValue("KOMPLEKSAS", KCode)
        Cmd.Parameters.AddWithValue("OBJEKTAS", oCode)
        Cmd.Parameters.AddWithValue("SAMATA", sCode)
        ' OBJEKTAS and SAMATA are compared through the provider's VAL(), so the string codes are
        ' converted to numbers on the provider side.
        Return "(KOMPLEKSAS=?)AND(OBJEKTAS=VAL(?))AND(SAMATA=VAL(?))"
    End Function


End Module
