' Builds a summary workbook for one object folder from the estimate subfolders inside it.
' CreateNew takes either a plain folder path or a pipe-delimited string of fields, and collects
' header values from the folder names and the properties.dat files. It opens a template in
' frmMain.WorkbookView1, chosen by price level. For each matching subfolder it opens samata.xls
' through frmDOC.WB, finds marker rows in the cPozymis column and writes one summary row into the
' template. Afterwards it sorts the rows, replaces the @ placeholders and saves the result as
' objektine.xls in a new "objektine -=1ae" subfolder.
Imports SpreadsheetGear

Module GatherData
    ''' <summary>
    ''' Set only when tPath carries pipe fields, where it becomes True if the seventh field is "O";
    ''' being module-level, it otherwise keeps its value from an earlier call.
    ''' </summary>
    Public tOpenImmediately As Boolean = False
    ''' <summary>
    ''' The output folder "objektine -=1ae" also matches the subfolder pattern used below, so names
    ''' containing this text are skipped and a rerun does not summarise its own output.
    ''' </summary>
    Const stringObjektine As String = "OBJEKTINE"
    Public Function CreateNew(ByVal tPath As String) As String
        Dim sSuBuDirektoriju As String = ""
        Dim oImciuPavadinimas As String = ""
        Dim oSarasoEile As String = ""
        Dim tKodas As String = ""
        Dim tKodas2 As String = ""
        Dim tPapPavadinimas As String = ""
        Dim tuzsakovas As String = " "
        Dim trangovas As String = " "
        Dim tsudarytojas As String = ""
        Dim tvadovas As String = ""
        Dim tObjektinio_vert As String = ""
        Dim tKompleksas As String = ""
        Dim tKompleksoKodas As String = ""
        Dim tObjektas As String = ""
        ' Picks the template objektine.Standartinė.xls unless pipe field 5 overrides it.
        Dim tKainuLygis As String = "Standartinė"
        Dim tKatalogas As String = ""
        Dim tSutartis As String = " "
        Dim Valiuta_Kodas As String = ""
        Dim tsPath As String = ""

        Try
            ' Expected form is path|field1|…|field6; with fewer fields the Split index throws into
            ' the empty Catch, and because field 0 is assigned last, tPath then keeps the whole
            ' string, e.g. "a|b" stays "a|b".
            If InStr(tPath, "|") > 0 Then
                tsudarytojas = Split(tPath, "|")(1)
                tvadovas = Split(tPath, "|")(2)
                tObjektinio_vert = Split(tPath, "|")(3)
                tsPath = Split(tPath, "|")(4)
                tKainuLygis = Split(tPath, "|")(5)
                tOpenImmediately = Split(tPath, "|")(6) = "O"
                tPath = Split(tPath, "|")(0)
            Else
                ' Given the path of an existing objektine.xls, two parent steps lead from the file
                ' through its "objektine -=1ae" folder back to the object folder.
                If InStr(UCase(tPath), "OBJEKTINE.XLS") > 0 Then
                    tPath = FileIO.FileSystem.GetParentPath(tPath)
                    tPath = FileIO.FileSystem.GetParentPath(tPath)
                End If
                If Dir(tPath & "\properties.dat") <> "" Then
                    Dim intfilenum As System.IO.StreamReader = FileIO.FileSystem.OpenTextFileReader(tPath & "\properties.dat")
                    intfilenum.ReadLine()
                    tvadovas = intfilenum.ReadLine
                    tObjektinio_vert = intfilenum.ReadLine
                    tsPath = intfilenum.ReadLine
                    intfilenum.Close()
                End If
            End If
        Catch ex As Exception

        End Try

        ' The last path segment is split at its first space, e.g. "C:\P\7 Stogas\12 Namas" gives
        ' tKodas2 "12" and tKompleksas "Namas"; with no space InStr returns 0, so both get the
        ' whole segment.
        sSuBuDirektoriju = Split(tPath, IO.Path.DirectorySeparatorChar)(UBound(Split(tPath, IO.Path.DirectorySeparatorChar)))
        tKodas2 = Split(sSuBuDirektoriju, " ")(0) 'Objekto numeris
        tKompleksas = Mid(sSuBuDirektoriju, InStr(sSuBuDirektoriju, " ") + 1, 999)
        If tsPath <> "" Then tKompleksas = tsPath

        ' The same split on the parent folder: "7 Stogas" gives tKompleksoKodas "7" and tObjektas
        ' "Stogas".
        sSuBuDirektoriju = Split(FileIO.FileSystem.GetParentPath(tPath), IO.Path.DirectorySeparatorChar)(UBound(Split(FileIO.FileSystem.GetParentPath(tPath), IO.Path.DirectorySeparatorChar)))
        tKompleksoKodas = Split(sSuBuDirektoriju, " ")(0)
        tObjektas = Mid(sSuBuDirektoriju, InStr(sSuBuDirektoriju, " ") + 1, 999)
        If Dir(FileIO.FileSystem.GetParentPath(tPath) & "\properties.dat") <> "" Then
            Dim intfilenum As System.IO.StreamReader = FileIO.FileSystem.OpenTextFileReader(FileIO.FileSystem.GetParentPath(tPath) & "\properties.dat")
            tuzsakovas = intfilenum.ReadLine
            trangovas = intfilenum.ReadLine
            tSutartis = intfilenum.ReadLine
            tObjektinio_vert = intfilenum.ReadLine
            sSuBuDirektoriju = intfilenum.ReadLine
            tsPath = intfilenum.ReadLine
            intfilenum.Close()
            If tsPath <> "" Then tObjektas = tsPath
        End If

        ' Drops any " -=" suffix, e.g. "Namas -=1ab" becomes "Namas".
        tObjektas = Split(tObjektas, " -=")(0)
        tKompleksas = Split(tKompleksas, " -=")(0)
        With frmMain.WorkbookView1
            ' The main view stays locked until the Finally around the save.
            .GetLock()
            .ActiveWorkbookSet.Workbooks.Close()
            .ActiveWorkbookSet.Workbooks.Open(IO.Directory.GetParent(Application.StartupPath).FullName & "\Templates\objektine." & tKainuLygis & ".xls")

            Dim osheet As IWorksheet = .ActiveWorksheet

            ' Only top-level subfolders whose names end in " -=" plus three characters with 'a' in
            ' the middle, e.g. "101 Sienos -=2ab".
            Dim odirectories As Global.System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(tPath, Global.Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "* -=?a?")

            ' para ends up as the row of the last item written; after the loop it sets the bottom
            ' border and the end of the sort range, and it stays 0 if no folder was processed.
            Dim iKopa, i1, i2, i3, iSumaBendr, para As Long
            para = 0 : iSumaBendr = 0
            iKopa = 0 : i1 = 0 : i2 = 0 : i3 = 0
            Dim bIsLT As Boolean = False
            Dim bPridurti_1 = False
            Dim nrFormat = "0,00"
            Dim iSkaiciuSk, iSkaiciuVisiem As Integer
            ' Option 3 shows thousands: 12345.678 / 1000 rounded to 3 places gives 12.346; option
            ' 2 gives whole units; any other value keeps 2 decimals.
            If frmMain.optionsNumberFormat.EditValue = 3 Then
                iSkaiciuSk = 3 : iSkaiciuVisiem = 1000 : nrFormat = "0,000"
            ElseIf frmMain.optionsNumberFormat.EditValue = 2 Then
                iSkaiciuSk = 0 : iSkaiciuVisiem = 1 : nrFormat = "0"
            Else
                iSkaiciuSk = 2 : iSkaiciuVisiem = 1
            End If

            'Patikrinkime ar būtent kursas nurodo 1 lietuvos litas
            Try
                ' A failed search ends in the Catch, so bPridurti_1 is True only when the template
                ' text contains "Lt/€".
                If osheet.UsedRange.Find("Lt/€", osheet.Cells(1, 1), FindLookIn.Values, LookAt.Part, SearchOrder.ByColumns, SearchDirection.Next, True).Row > 0 Then
                    bPridurti_1 = True
                End If
            Catch ex As Exception

            End Try

            For Each sSuBuDirektoriju In odirectories
                iKopa = 0 : i1 = 0 : i2 = 0 : i3 = 0
                oSarasoEile = Split(sSuBuDirektoriju, IO.Path.DirectorySeparatorChar)(UBound(Split(sSuBuDirektoriju, IO.Path.DirectorySeparatorChar)))
                ' For "101 Sienos -=2ab", lines below yield oImciuPavadinimas "2", tKodas "101"
                ' and tPapPavadinimas "Sienos".
                If InStr(UCase(oSarasoEile), stringObjektine) > 0 Then GoTo skip_loop

                oImciuPavadinimas = Mid(oSarasoEile, InStr(oSarasoEile, " -=") + 3, 1)
                oSarasoEile = Left(oSarasoEile, InStr(oSarasoEile, " -=") - 1)
                tKodas = Split(oSarasoEile, " ")(0)
                tPapPavadinimas = Trim(Mid(oSarasoEile, InStr(oSarasoEile, " ") + 1, 999))

                ' A name ending in "..." is replaced by the third line of that subfolder's
                ' properties.dat.
                If Right(tPapPavadinimas, 3) = "..." Then
                    If Dir(sSuBuDirektoriju & "\properties.dat") <> "" Then
                        Dim at As System.IO.StreamReader = FileIO.FileSystem.OpenTextFileReader(sSuBuDirektoriju & "\properties.dat")
                        Dim sEil As String = ""
                        sEil = at.ReadLine()
                        sEil = at.ReadLine()
                        tPapPavadinimas = at.ReadLine()
                        at.Close()
                    End If
                End If

                frmDOC.WB.GetLock()
                frmDOC.WB.ActiveWorkbookSet.Workbooks.Close()
                frmDOC.WB.ActiveWorkbookSet.Workbooks.Open(sSuBuDirektoriju & "\samata.xls")
                '*****************************************
                '*****************************************
                iKopa = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-05", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByColumns, SearchDirection.Next, True).Row
                i1 = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-14", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByColumns, SearchDirection.Next, True).Row
                i2 = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-16", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByColumns, SearchDirection.Next, True).Row
                i3 = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-17", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByColumns, SearchDirection.Next, True).Row
                ' Mismatches append "*" each time, so "EUR" then "USD", "USD" gives "EUR**";
                ' tKatalogas below stops after one "*".
                If Valiuta_Kodas = "" Then
                    Valiuta_Kodas = frmDOC.WB.ActiveWorksheet.Cells("Valiuta_Kodas").Text
                ElseIf Valiuta_Kodas <> frmDOC.WB.ActiveWorksheet.Cells("Valiuta_Kodas").Text Then
                    Valiuta_Kodas = Valiuta_Kodas & "*"
                End If
                If tKatalogas = "" Then
                    ' Cells(0, 0) is the top-left cell of the KainuLygis range, since
                    ' SpreadsheetGear indexes from zero.
                    tKatalogas = frmDOC.WB.ActiveWorksheet.Range("KainuLygis").Cells(0, 0).Text
                ElseIf tKatalogas <> frmDOC.WB.ActiveWorksheet.Range("KainuLygis").Cells(0, 0).Text And Right(tKatalogas, 1) <> "*" Then
                    tKatalogas = tKatalogas & "*"
                End If
                If (InStr(frmDOC.WB.ActiveWorksheet.Cells("SumaAntrasteje").Text, "€") > 0 Or InStr(UCase(frmDOC.WB.ActiveWorksheet.Cells("SumaAntrasteje").Text), "EUR") > 0) And InStr(UCase(frmDOC.WB.ActiveWorksheet.Cells("SumaAntrasteje").Text), "LT") > 0 Then
                    bIsLT = True
                Else
                    bIsLT = False
                End If
                iSumaBendr = iSumaBendr + 1
                ' Row is zero-based while the A1 reference para+1 is 1-based, so the insert hits
                ' cTotal's own row; with cTotal on sheet row 10, para is 9, "10:10" is inserted,
                ' cTotal moves to row 11, and the item fills the new blank row at index 9.
                para = osheet.Cells("cTotal").Row
                osheet.Range(para + 1 & ":" & para + 1).Insert()
                osheet.Cells(para, osheet.Cells("cEilNr").Column).FormulaR1C1 = iSumaBendr
                osheet.Cells(para, osheet.Cells("cKodas").Column).FormulaR1C1 = tKodas
                osheet.Cells(para, osheet.Cells("cPavadinimas").Column).FormulaR1C1 = tPapPavadinimas
                osheet.Cells(para, osheet.Cells("cDarbas").Column).FormulaR1C1 = Math.Round(frmDOC.WB.ActiveWorksheet.Cells(iKopa, frmDOC.WB.ActiveWorksheet.Cells("cDarbas").Column).Value / iSkaiciuVisiem, iSkaiciuSk)
                osheet.Cells(para, osheet.Cells("cMedziagos").Column).FormulaR1C1 = Math.Round(frmDOC.WB.ActiveWorksheet.Cells(iKopa, frmDOC.WB.ActiveWorksheet.Cells("cMedziagos").Column).Value / iSkaiciuVisiem, iSkaiciuSk)
                osheet.Cells(para, osheet.Cells("cMechanizmai").Column).FormulaR1C1 = Math.Round(frmDOC.WB.ActiveWorksheet.Cells(iKopa, frmDOC.WB.ActiveWorksheet.Cells("cMechanizmai").Column).Value / iSkaiciuVisiem, iSkaiciuSk)
                ' With optionsForm 1 the column takes the 4000-16 sum; otherwise the 4000-14 sum
                ' times (1 + the cMedziagos value on the 4000-16 row), e.g. 1000 × 1.1 = 1100,
                ' which shows as 1.1 under option 3.
                If frmMain.optionsForm.EditValue = 1 Then
                    If bPridurti_1 Then
                        ' Numeric column indexes here are zero-based fixed positions, not named
                        ' cells: 11 to 13 hold € figures and 14 to 16 hold Lt figures.
                        osheet.Cells(para, 12).FormulaR1C1 = "=ROUND(RC[-1]*0,21;2)"
                        osheet.Cells(para, 15).FormulaR1C1 = frmDOC.WB.ActiveWorksheet.Cells(i2, frmDOC.WB.ActiveWorksheet.Cells("cSuma").Column).Value
                    End If
                    osheet.Cells(para, osheet.Cells("cIreng_PVM").Column).FormulaR1C1 = Math.Round(frmDOC.WB.ActiveWorksheet.Cells(i2, frmDOC.WB.ActiveWorksheet.Cells("cSuma").Column).Value / iSkaiciuVisiem, iSkaiciuSk)
                Else
                    osheet.Cells(para, osheet.Cells("cIreng_PVM").Column).FormulaR1C1 = Math.Round(Math.Round(frmDOC.WB.ActiveWorksheet.Cells(i1, frmDOC.WB.ActiveWorksheet.Cells("cSuma").Column).Value * (1 + frmDOC.WB.ActiveWorksheet.Cells(i2, frmDOC.WB.ActiveWorksheet.Cells("cMedziagos").Column).Value), 2) / iSkaiciuVisiem, iSkaiciuSk)
                End If
                osheet.Cells(para, osheet.Cells("cViso").Column).FormulaR1C1 = Math.Round(frmDOC.WB.ActiveWorksheet.Cells(i3, frmDOC.WB.ActiveWorksheet.Cells("cSuma").Column).Value / iSkaiciuVisiem, iSkaiciuSk)
                ' Under optionsForm 1 this gives cViso minus cIreng_PVM when those sit one and two
                ' columns to the right.
                osheet.Cells(para, osheet.Cells("cSMD").Column).FormulaR1C1 = "=RC[2]-RC[1]"
                osheet.Range(osheet.Cells(para, osheet.Cells("cDarbas").Column).Address & ":" & osheet.Cells(para, osheet.Cells("cViso").Column).Address).NumberFormat = nrFormat

                If bPridurti_1 Then
                    ' The difference is concatenated as text into the formula, so its decimal
                    ' separator follows the current culture, in line with the ';' separator and
                    ' the comma decimal of the constant.
                    osheet.Cells(para, 11).FormulaR1C1 = "=ROUND(" & frmDOC.WB.ActiveWorksheet.Cells(i3, frmDOC.WB.ActiveWorksheet.Cells("cSuma").Column).Value - frmDOC.WB.ActiveWorksheet.Cells(i2, frmDOC.WB.ActiveWorksheet.Cells("cSuma").Column).Value & "/3,45928;2)"
                    ' Index 13 adds indexes 11 and 12; index 14 is index 16 minus index 15, the Lt
                    ' difference.
                    osheet.Cells(para, 13).FormulaR1C1 = "=RC[-2]+RC[-1]"
                    osheet.Cells(para, 16).FormulaR1C1 = frmDOC.WB.ActiveWorksheet.Cells(i3, frmDOC.WB.ActiveWorksheet.Cells("cSuma").Column).Value
                    osheet.Cells(para, 14).FormulaR1C1 = "=RC[2]-RC[1]"
                End If

                With osheet.Range(osheet.Cells(para, osheet.Cells("cEilNr").Column).Address & ":" & osheet.Cells(para, osheet.Cells("cViso").Column).Address)
                    .Borders.Color = Color.LightGray
                    .Borders.LineStyle = LineStyle.Continuous
                End With
                With osheet.Range(osheet.Cells(para, osheet.Cells("cPavadinimas").Column).Address & ":" & osheet.Cells(para, osheet.Cells("cViso").Column).Address)
                    .HorizontalAlignment = HAlign.General
                End With
                ' frmDOC.WB is released here, since the text formulas below touch only the summary
                ' sheet.
                frmDOC.WB.ReleaseLock()
                If bPridurti_1 Then
                    Try
                        ' R1C1 columns are 1-based, so RC15 to RC17 are indexes 14 to 16 (Lt) and
                        ' RC12 to RC14 are indexes 11 to 13 (€), joined on two lines; an error
                        ' only shows a message and the loop continues.
                        osheet.Cells(para, osheet.Cells("cSMD").Column).FormulaR1C1 = "=RC15 & "" Lt"" & char(10) & RC12 & "" €"""
                        osheet.Cells(para, osheet.Cells("cIreng_PVM").Column).FormulaR1C1 = "=RC16 & "" Lt"" & char(10) & RC13 & "" €"""
                        osheet.Cells(para, osheet.Cells("cViso").Column).FormulaR1C1 = "=RC17 & "" Lt"" & char(10) & RC14 & "" €"""
                        osheet.Range(osheet.Cells(para, osheet.Cells("cSMD").Column).Address & ":" & osheet.Cells(para, osheet.Cells("cViso").Column).Address).HorizontalAlignment = HAlign.Right
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                End If
skip_loop:
            Next
            With osheet.Range(osheet.Cells(para, osheet.Cells("cEilNr").Column).Address & ":" & osheet.Cells(para, osheet.Cells("cViso").Column).Address)
                .Borders(BordersIndex.EdgeBottom).Color = Color.Black
            End With
            osheet.Range(osheet.Cells(osheet.Cells("cTotal").Row, osheet.Cells("cDarbas").Column).Address & ":" & osheet.Cells(osheet.Cells("cTotal").Row, osheet.Cells("cViso").Column).Address).NumberFormat = nrFormat
            Dim sort1 As New SortKey(osheet.Cells("cKodas").Column, SortOrder.Ascending, SortDataOption.TextAsNumbers)
            ' Sorts from the row below cEilNr through para by cKodas, with text read as numbers,
            ' so "9" comes before "10".
            osheet.Cells(osheet.Cells("cEilNr").Row + 1, osheet.Cells("cEilNr").Column, para, osheet.Cells("cViso").Column).Sort(SortOrientation.Rows, False, sort1)

            ' Only option 3 puts "tūkst. " before the currency code.
            If frmMain.optionsNumberFormat.EditValue = 3 Then
                osheet.UsedRange.Replace("@SkaiciuFormatas", "tūkst. " & Valiuta_Kodas, LookAt.Part, SearchOrder.ByColumns, False)
            ElseIf frmMain.optionsNumberFormat.EditValue = 2 Then
                osheet.UsedRange.Replace("@SkaiciuFormatas", Valiuta_Kodas, LookAt.Part, SearchOrder.ByColumns, False)
            Else
                osheet.UsedRange.Replace("@SkaiciuFormatas", Valiuta_Kodas, LookAt.Part, SearchOrder.ByColumns, False)
            End If
            osheet.UsedRange.Replace("@KainuLygis", tKatalogas, LookAt.Part, SearchOrder.ByColumns, False)
            osheet.UsedRange.Replace("@Vadovas", tvadovas, LookAt.Part, SearchOrder.ByColumns, False)
            osheet.UsedRange.Replace("@Sudarytojas", tsudarytojas, LookAt.Part, SearchOrder.ByColumns, False)
            ' @Kompleksas takes the parent folder's name and @Objektas the object folder's own
            ' name, each matched anywhere inside a cell.
            osheet.UsedRange.Replace("@Kompleksas", tObjektas, LookAt.Part, SearchOrder.ByColumns, False)
            osheet.UsedRange.Replace("@KompleksoKodas", tKompleksoKodas, LookAt.Part, SearchOrder.ByColumns, False)
            osheet.UsedRange.Replace("@Objektas", tKompleksas, LookAt.Part, SearchOrder.ByColumns, False)
            osheet.UsedRange.Replace("@ObjektoKodas", tKodas2, LookAt.Part, SearchOrder.ByColumns, False)
            osheet.UsedRange.Replace("@Uzsakovas", tuzsakovas, LookAt.Part, SearchOrder.ByColumns, False)
            osheet.UsedRange.Replace("@Rangovas", trangovas, LookAt.Part, SearchOrder.ByColumns, False)
            osheet.UsedRange.Replace("@Sutartis", tSutartis, LookAt.Part, SearchOrder.ByColumns, False)
            If frmMain.optionsForm.EditValue = 1 Then
                osheet.Cells("cIreng_PVM").FormulaR1C1 = "PVM"
            Else
                osheet.Cells("cIreng_PVM").FormulaR1C1 = "Įrengimai"
            End If
            Try
                ' CreateDirectory does nothing if the folder exists; Excel8 writes the .xls
                ' format.
                System.IO.Directory.CreateDirectory(tPath & "\objektine -=1ae")
                .ActiveWorkbook.SaveAs(tPath & "\objektine -=1ae\objektine.xls", FileFormat.Excel8)
            Catch ex As Exception
                MsgBox("Klaida išsaugojant objektinę: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
            Finally
                .ReleaseLock()
            End Try
        End With
        ' Returns an empty string whenever the method runs to this point, even if the save failed.
        Return ""
    End Function
End Module
