Imports DevExpress.XtraEditors.Controls
Imports System.Collections.ObjectModel
Imports SpreadsheetGear
Imports DevExpress.XtraBars
Imports DevExpress.Skins
Imports DevExpress.LookAndFeel

Partial Module GatherData


    ''' <summary>
    ''' wv receives the rows and s is the estimate folder path. atld_eil is the last used row of wv
    ''' and grows by one for each inserted row, so a following call starts below this block. pozeil
    ''' numbers estimate rows only. Every amount read from a source sheet is divided by _divider
    ''' before it is written.
    ''' </summary>
    Public Sub Gather_Samata(ByRef wv As IWorksheet _
        , ByVal s As String, ByRef Currency_Sign As String, ByRef tKainuLygis As String _
        , ByRef atld_eil As Long, ByRef pozeil As Long, ByVal _digits As Long, ByVal _divider As Long)

        ' Row indexes of marker cells in the cPozymis column of whichever source sheet is open.
        ' They are looked up again for each file.
        Dim _4000_14 As Long = 0 : Dim _4000_15 As Long = 0 : Dim _4000_16 As Long = 0
        Dim Darbas2 As Long = 0 : Dim Medziagos2 As Long = 0 : Dim iViso2 As Long = 0 : Dim iViso_2 As Long = 0 : Dim iViso_3 As Long = 0
        Dim iViso_4 As Long = 0

        ' Amounts taken from the open source sheet, already divided by _divider. Darbas, Medziagos
        ' and Mechanizmai come from the 4000-01 row, and their _1 forms come from the 4000-05 row.
        Dim Akt As Double = 0 : Dim Akt_1 As Double = 0
        Dim Medziagos As Double = 0 : Dim Medziagos_1 As Double = 0
        Dim Darbas As Double = 0 : Dim Darbas_1 As Double = 0
        Dim Mechanizmai As Double = 0 : Dim Mechanizmai_1 As Double = 0
        Dim Iranga As Double = 0
        Dim Saskaita_Uz As Double = 0
        Dim _Saskaita_Uz As Double = 0 : Dim __Saskaita_Uz As Double = 0

        Dim files As ReadOnlyCollection(Of String)
        Dim _Aktas As Integer = 0

        Try
            Dim wsh01 As SpreadsheetGear.IWorksheet
            wsh01 = wv
            ' The lock is held for the whole gather. The Finally releases it on every exit,
            ' including Exit Sub and caught exceptions.
            frmDOC.WB.GetLock()

            ' Every workbook in this set is closed before each open. wv is still written after
            ' that, so it has to belong to another workbook set.
            frmDOC.WB.ActiveWorkbookSet.Workbooks.Close()
            frmDOC.WB.ActiveWorkbookSet.Workbooks.Open(s & "\" & "samata.xls")

            Try
                ' An empty Currency_Sign takes this estimate's code. A different non-empty value
                ' is replaced by this estimate's code plus a star, and the user is warned. A
                ' starred value never equals a plain code, so later calls that get here warn as
                ' well. An error while reading the named cell is swallowed and leaves
                ' Currency_Sign unchanged.
                If UCase(frmDOC.WB.ActiveWorksheet.Cells("Valiuta_Kodas").Text) <> Currency_Sign Then
                    If Currency_Sign = "" Then
                        Currency_Sign = UCase(frmDOC.WB.ActiveWorksheet.Cells("Valiuta_Kodas").Text)
                    Else
                        Currency_Sign = UCase(frmDOC.WB.ActiveWorksheet.Cells("Valiuta_Kodas").Text) & "*"
                        MsgBox("Sąmatoje " & s & " skiriasi valiuta!", MsgBoxStyle.Exclamation, "Dėmesio!")
                    End If
                End If
            Catch ex As Exception

            End Try

            Dim Suvestines_Sablonas As String = ""
            ' Dir returns an empty string when properties.dat is missing. If the file's third line
            ' exists and is not empty, it replaces the title on the estimate row only.
            If Dir(s & "\properties.dat") <> "" Then
                Dim myFileReader As System.IO.StreamReader = FileIO.FileSystem.OpenTextFileReader(s & "\properties.dat")
                Dim temp As String = ""

                ' The first two lines are read only to skip them.
                myFileReader.ReadLine()
                myFileReader.ReadLine()
                If Not myFileReader.EndOfStream Then
                    temp = myFileReader.ReadLine()
                End If
                myFileReader.Close()

                If temp = "" Then

                Else
                    Suvestines_Sablonas = temp
                End If

            End If

            Dim _Folder As String = "" : Dim Statyba As String = "" : Dim Aktas As String = "" : Dim Aktas_Pav As String = ""
            Dim _Suvestine As String = ""

            ' _Folder is the last segment of s.
            _Folder = Split(s, IO.Path.DirectorySeparatorChar)(UBound(Split(s, IO.Path.DirectorySeparatorChar)))

            ' A folder whose upper-cased name contains stringSuvestine is left without writing any
            ' row. The currency check above has already run by then, and the Finally still
            ' releases the lock.
            If InStr(UCase(_Folder), stringSuvestine) > 0 Then Exit Sub

            ' The name is read as "<code> <title> -=<flags>". For "K7 Roof -=sx", _Suvestine
            ' becomes "s", _Folder becomes "K7 Roof", Statyba becomes "K7" and Aktas_Pav becomes
            ' "Roof". Without " -=", InStr gives 0 and Left gets a length of -1, which throws into
            ' the outer Catch.
            _Suvestine = Mid(_Folder, InStr(_Folder, " -=") + 3, 1)
            _Folder = Left(_Folder, InStr(_Folder, " -=") - 1)

            Statyba = Split(_Folder, " ")(0)
            Aktas_Pav = Mid(_Folder, InStr(_Folder, " ") + 1, 999)
            ' The properties.dat title replaces the folder-derived title, but the code still comes
            ' from the folder name.
            If Suvestines_Sablonas <> "" Then
                Aktas_Pav = Suvestines_Sablonas
            End If

            ' Each Find searches the cPozymis column from its named cell down UsedRange.RowCount
            ' rows. A marker that is absent makes Find return Nothing, so .Row throws and the
            ' outer Catch reports it and drops everything after this point.
            _4000_14 = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-14", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row
            _4000_15 = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-15", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row
            _4000_16 = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-16", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row

            Darbas2 = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-17", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row
            iViso2 = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-05", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row
            Medziagos2 = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-13", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row

            iViso_2 = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-01", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row
            iViso_3 = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-22", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row

            ' This is the cMedziagos value on the 4000-14 row, scaled by one plus the cMedziagos
            ' value on the 4000-16 row. With 1000 and 0.21 and _divider 1, the result is 1210.
            Akt = frmDOC.WB.ActiveWorksheet.Cells(_4000_14, frmDOC.WB.ActiveWorksheet.Cells("cMedziagos").Column).Value * (1 + frmDOC.WB.ActiveWorksheet.Cells(_4000_16, frmDOC.WB.ActiveWorksheet.Cells("cMedziagos").Column).Value) / _divider
            ' Akt_1 and _Saskaita_Uz come from the cSuma column of the 4000-17 and 4000-15 rows.
            ' They are written to cIsViso and cIsVisoBePVM.
            Akt_1 = frmDOC.WB.ActiveWorksheet.Cells(Darbas2, frmDOC.WB.ActiveWorksheet.Cells("cSuma").Column).Value / _divider
            _Saskaita_Uz = frmDOC.WB.ActiveWorksheet.Cells(_4000_15, frmDOC.WB.ActiveWorksheet.Cells("cSuma").Column).Value / _divider

            ' The 4000-05 row fills the three visible cost columns of the output row.
            Darbas_1 = frmDOC.WB.ActiveWorksheet.Cells(iViso2, frmDOC.WB.ActiveWorksheet.Cells("cDarbas").Column).Value / _divider

            Medziagos_1 = frmDOC.WB.ActiveWorksheet.Cells(iViso2, frmDOC.WB.ActiveWorksheet.Cells("cMedziagos").Column).Value / _divider
            Mechanizmai_1 = frmDOC.WB.ActiveWorksheet.Cells(iViso2, frmDOC.WB.ActiveWorksheet.Cells("cMechanizmai").Column).Value / _divider
            ' The 4000-01 row and the 4000-22 sum go to the extra columns 21 to 24 instead.
            Darbas = frmDOC.WB.ActiveWorksheet.Cells(iViso_2, frmDOC.WB.ActiveWorksheet.Cells("cDarbas").Column).Value / _divider
            Medziagos = frmDOC.WB.ActiveWorksheet.Cells(iViso_2, frmDOC.WB.ActiveWorksheet.Cells("cMedziagos").Column).Value / _divider
            Mechanizmai = frmDOC.WB.ActiveWorksheet.Cells(iViso_2, frmDOC.WB.ActiveWorksheet.Cells("cMechanizmai").Column).Value / _divider
            Saskaita_Uz = frmDOC.WB.ActiveWorksheet.Cells(iViso_3, frmDOC.WB.ActiveWorksheet.Cells("cSuma").Column).Value / _divider

            ' Iranga is the 4000-17 sum minus Akt. With Akt_1 1500 and Akt 1210, it is 290. It
            ' goes to cSMD, and Akt goes to cIrengimai.
            Iranga = Akt_1 - Akt

            ' The first estimate sets the price level. A later estimate with different text adds a
            ' star once. Unlike the currency, the first text is kept and the star is never added
            ' twice.
            If tKainuLygis = "" Then
                tKainuLygis = frmDOC.WB.ActiveWorksheet.Range("KainuLygis").Cells(0, 0).Text
            ElseIf tKainuLygis <> frmDOC.WB.ActiveWorksheet.Range("KainuLygis").Cells(0, 0).Text And Right(tKainuLygis, 1) <> "*" Then
                tKainuLygis = tKainuLygis & "*"
            End If

            ' pozeil grows only here, so estimate rows are numbered in sequence across calls and
            ' act rows get no number.
            atld_eil = atld_eil + 1 : pozeil = pozeil + 1
            ' A fresh row is inserted at the new pointer, so rows already below it move down
            ' instead of being overwritten.
            wsh01.Cells(atld_eil, 0).EntireRow.Insert(CType(1, InsertShiftDirection))

            ' The estimate row is tagged "s" in cPozymis. The "a" act rows and the "ts1"/"ts2"
            ' summary rows are told apart from it the same way.
            wsh01.Cells(atld_eil, wsh01.Cells("cEilNr").Column).FormulaR1C1 = pozeil
            wsh01.Cells(atld_eil, wsh01.Cells("cKodas").Column).FormulaR1C1 = Statyba

            wsh01.Cells(atld_eil, wsh01.Cells("cPavadinimas").Column).FormulaR1C1 = Aktas_Pav
            wsh01.Cells(atld_eil, wsh01.Cells("cDarbas").Column).FormulaR1C1 = Darbas_1
            wsh01.Cells(atld_eil, wsh01.Cells("cMedziagos").Column).FormulaR1C1 = Medziagos_1
            wsh01.Cells(atld_eil, wsh01.Cells("cMechanizmai").Column).FormulaR1C1 = Mechanizmai_1
            wsh01.Cells(atld_eil, wsh01.Cells("cSMD").Column).FormulaR1C1 = Iranga
            wsh01.Cells(atld_eil, wsh01.Cells("cIrengimai").Column).FormulaR1C1 = Akt
            wsh01.Cells(atld_eil, wsh01.Cells("cIsViso").Column).FormulaR1C1 = Akt_1
            wsh01.Cells(atld_eil, wsh01.Cells("cIsVisoBePVM").Column).FormulaR1C1 = _Saskaita_Uz
            ' cIrengimaiBePVM gets the 4000-14 value alone, without the 4000-16 factor used in
            ' Akt.
            wsh01.Cells(atld_eil, wsh01.Cells("cIrengimaiBePVM").Column).FormulaR1C1 = frmDOC.WB.ActiveWorksheet.Cells(_4000_14, frmDOC.WB.ActiveWorksheet.Cells("cMedziagos").Column).Value / _divider
            wsh01.Cells(atld_eil, wsh01.Cells("cPozymis").Column).FormulaR1C1 = "s"
            ' Zero-based columns 20 to 24 lie outside the named columns. They hold the source file
            ' path, the three 4000-01 values and the 4000-22 sum. The summary rows below total and
            ' subtract columns 21 to 24 as well.
            wsh01.Cells(atld_eil, 20).FormulaR1C1 = s & "\" & "samata.xls"
            wsh01.Cells(atld_eil, 21).FormulaR1C1 = Darbas
            wsh01.Cells(atld_eil, 22).FormulaR1C1 = Medziagos
            wsh01.Cells(atld_eil, 23).FormulaR1C1 = Mechanizmai
            wsh01.Cells(atld_eil, 24).FormulaR1C1 = Saskaita_Uz

            ' _atld_eil keeps the estimate row. Every summary formula and formatting range below
            ' is measured from it.
            Dim _atld_eil As Long = atld_eil

            ' Only direct subfolders are read. Their names must end in " -=" followed by three
            ' characters, the middle one being "a".
            files = My.Computer.FileSystem.GetDirectories _
            (s, FileIO.SearchOption.SearchTopLevelOnly, "* -=?a?")

            For Each foundFile As String In files

                Dim Aktas_1 As String = "" : Dim Aktas_2 As String = "" : Dim Data_Nuo As String = ""

                ' The first word and the " -=" suffix are dropped, and what remains is cut into
                ' two equal halves around one separator character. For a 21-character remainder,
                ' Aktas_2 is characters 1 to 10 and Data_Nuo is characters 12 to 21.
                Aktas_1 = Split(foundFile, IO.Path.DirectorySeparatorChar)(UBound(Split(foundFile, IO.Path.DirectorySeparatorChar)))
                Aktas_1 = Mid(Aktas_1, InStr(Aktas_1, " ") + 1, 999)
                Aktas_1 = Left(Aktas_1, InStr(Aktas_1, " -=") - 1)
                Aktas_2 = Left(Aktas_1, Len(Aktas_1) \ 2)
                Data_Nuo = Mid(Aktas_1, Len(Aktas_1) \ 2 + 2, 999)


                ' An act is kept when its second half is not before BarEditItem2 and its first
                ' half is not after BarEditItem3, so any overlap with the selected span counts. A
                ' half that CDate cannot parse throws and ends the whole gather in the outer
                ' Catch.
                If CDate(Data_Nuo) < CDate(frmMain.BarEditItem2.EditValue) Or CDate(Aktas_2) > CDate(frmMain.BarEditItem3.EditValue) Then
                    GoTo 100
                End If



                ' Opening the act replaces the estimate in frmDOC.WB, so every read below refers
                ' to aktas.xls.
                frmDOC.WB.ActiveWorkbookSet.Workbooks.Close()
                frmDOC.WB.ActiveWorkbookSet.Workbooks.Open(foundFile & "\" & "aktas.xls")


                _Folder = Split(foundFile, IO.Path.DirectorySeparatorChar)(UBound(Split(foundFile, IO.Path.DirectorySeparatorChar)))
                ' Leaving here skips the summary rows and formatting, and the rows already
                ' inserted for this estimate stay in wv.
                If InStr(UCase(_Folder), stringSuvestine) > 0 Then Exit Sub

                _Suvestine = Mid(_Folder, InStr(_Folder, " -=") + 3, 1)
                _Folder = Left(_Folder, InStr(_Folder, " -=") - 1)
                ' Code and title are taken from the act folder name in the same way as for the
                ' estimate. The properties.dat title does not apply here.
                Statyba = Split(_Folder, " ")(0)
                Aktas_Pav = Mid(_Folder, InStr(_Folder, " ") + 1, 999)


                _4000_14 = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-14", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row
                _4000_15 = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-15", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row
                _4000_16 = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-16", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row

                Darbas2 = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-17", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row
                iViso2 = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-05", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row
                Medziagos2 = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-13", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row

                iViso_2 = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-01", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row
                iViso_3 = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-22", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row

                ' These are the same markers and formulas as for the estimate, now read from the
                ' act sheet.
                Akt = frmDOC.WB.ActiveWorksheet.Cells(_4000_14, frmDOC.WB.ActiveWorksheet.Cells("cMedziagos").Column).Value * (1 + frmDOC.WB.ActiveWorksheet.Cells(_4000_16, frmDOC.WB.ActiveWorksheet.Cells("cMedziagos").Column).Value) / _divider
                Akt_1 = frmDOC.WB.ActiveWorksheet.Cells(Darbas2, frmDOC.WB.ActiveWorksheet.Cells("cSuma").Column).Value / _divider
                _Saskaita_Uz = frmDOC.WB.ActiveWorksheet.Cells(_4000_15, frmDOC.WB.ActiveWorksheet.Cells("cSuma").Column).Value / _divider

                Darbas_1 = frmDOC.WB.ActiveWorksheet.Cells(iViso2, frmDOC.WB.ActiveWorksheet.Cells("cDarbas").Column).Value / _divider

                Medziagos_1 = frmDOC.WB.ActiveWorksheet.Cells(iViso2, frmDOC.WB.ActiveWorksheet.Cells("cMedziagos").Column).Value / _divider
                Mechanizmai_1 = frmDOC.WB.ActiveWorksheet.Cells(iViso2, frmDOC.WB.ActiveWorksheet.Cells("cMechanizmai").Column).Value / _divider
                Iranga = Akt_1 - Akt
                Darbas = frmDOC.WB.ActiveWorksheet.Cells(iViso_2, frmDOC.WB.ActiveWorksheet.Cells("cDarbas").Column).Value / _divider
                Medziagos = frmDOC.WB.ActiveWorksheet.Cells(iViso_2, frmDOC.WB.ActiveWorksheet.Cells("cMedziagos").Column).Value / _divider
                Mechanizmai = frmDOC.WB.ActiveWorksheet.Cells(iViso_2, frmDOC.WB.ActiveWorksheet.Cells("cMechanizmai").Column).Value / _divider
                Saskaita_Uz = frmDOC.WB.ActiveWorksheet.Cells(iViso_3, frmDOC.WB.ActiveWorksheet.Cells("cSuma").Column).Value / _divider

                ' Act rows advance only atld_eil, so they stay directly below the estimate row and
                ' carry no cEilNr number.
                atld_eil = atld_eil + 1
                wsh01.Cells(atld_eil, 0).EntireRow.Insert(CType(1, InsertShiftDirection))
                wsh01.Cells(atld_eil, wsh01.Cells("cKodas").Column).FormulaR1C1 = Statyba
                wsh01.Cells(atld_eil, wsh01.Cells("cPavadinimas").Column).FormulaR1C1 = Aktas_Pav
                wsh01.Cells(atld_eil, wsh01.Cells("cDarbas").Column).FormulaR1C1 = Darbas_1
                wsh01.Cells(atld_eil, wsh01.Cells("cMedziagos").Column).FormulaR1C1 = Medziagos_1
                wsh01.Cells(atld_eil, wsh01.Cells("cMechanizmai").Column).FormulaR1C1 = Mechanizmai_1
                wsh01.Cells(atld_eil, wsh01.Cells("cSMD").Column).FormulaR1C1 = Iranga
                wsh01.Cells(atld_eil, wsh01.Cells("cIrengimai").Column).FormulaR1C1 = Akt
                wsh01.Cells(atld_eil, wsh01.Cells("cIsViso").Column).FormulaR1C1 = Akt_1
                wsh01.Cells(atld_eil, wsh01.Cells("cIsVisoBePVM").Column).FormulaR1C1 = _Saskaita_Uz
                wsh01.Cells(atld_eil, wsh01.Cells("cIrengimaiBePVM").Column).FormulaR1C1 = frmDOC.WB.ActiveWorksheet.Cells(_4000_14, frmDOC.WB.ActiveWorksheet.Cells("cMedziagos").Column).Value / _divider
                wsh01.Cells(atld_eil, wsh01.Cells("cPozymis").Column).FormulaR1C1 = "a"

                wsh01.Cells(atld_eil, 20).FormulaR1C1 = foundFile & "\" & "aktas.xls"
                wsh01.Cells(atld_eil, 21).FormulaR1C1 = Darbas
                wsh01.Cells(atld_eil, 22).FormulaR1C1 = Medziagos
                wsh01.Cells(atld_eil, 23).FormulaR1C1 = Mechanizmai
                wsh01.Cells(atld_eil, 24).FormulaR1C1 = Saskaita_Uz

                ' Only written acts are counted. A filtered act jumps to label 100 before this
                ' line.
                _Aktas = _Aktas + 1
100:
            Next


            ' Performed-total row, labelled in cVykdytojas and tagged "ts1".
            atld_eil = atld_eil + 1
            wsh01.Cells(atld_eil, 0).EntireRow.Insert(CType(1, InsertShiftDirection))
            wsh01.Cells(atld_eil, wsh01.Cells("cVykdytojas").Column).FormulaR1C1 = "Iš viso atlikta:"
            If _Aktas > 0 Then
                ' The relative start reaches the first act row. With the estimate at row 10, acts
                ' at 11 and 12 and this row at 13, the offset is 10-13+1 = -2, giving
                ' =SUM(R[-2]C:R[-1]C) over the act rows only. With no acts, these cells stay
                ' empty.
                wsh01.Cells(atld_eil, wsh01.Cells("cDarbas").Column).FormulaR1C1 = "=SUM(R[" & _atld_eil - atld_eil + 1 & "]C:R[-1]C)"
                wsh01.Cells(atld_eil, wsh01.Cells("cMedziagos").Column).FormulaR1C1 = "=SUM(R[" & _atld_eil - atld_eil + 1 & "]C:R[-1]C)"
                wsh01.Cells(atld_eil, wsh01.Cells("cMechanizmai").Column).FormulaR1C1 = "=SUM(R[" & _atld_eil - atld_eil + 1 & "]C:R[-1]C)"
                wsh01.Cells(atld_eil, wsh01.Cells("cSMD").Column).FormulaR1C1 = "=SUM(R[" & _atld_eil - atld_eil + 1 & "]C:R[-1]C)"
                wsh01.Cells(atld_eil, wsh01.Cells("cIrengimai").Column).FormulaR1C1 = "=SUM(R[" & _atld_eil - atld_eil + 1 & "]C:R[-1]C)"
                wsh01.Cells(atld_eil, wsh01.Cells("cIsViso").Column).FormulaR1C1 = "=SUM(R[" & _atld_eil - atld_eil + 1 & "]C:R[-1]C)"
                wsh01.Cells(atld_eil, wsh01.Cells("cIrengimaiBePVM").Column).FormulaR1C1 = "=SUM(R[" & _atld_eil - atld_eil + 1 & "]C:R[-1]C)"
                wsh01.Cells(atld_eil, wsh01.Cells("cIsVisoBePVM").Column).FormulaR1C1 = "=SUM(R[" & _atld_eil - atld_eil + 1 & "]C:R[-1]C)"

                wsh01.Cells(atld_eil, 21).FormulaR1C1 = "=SUM(R[" & _atld_eil - atld_eil + 1 & "]C:R[-1]C)"
                wsh01.Cells(atld_eil, 22).FormulaR1C1 = "=SUM(R[" & _atld_eil - atld_eil + 1 & "]C:R[-1]C)"
                wsh01.Cells(atld_eil, 23).FormulaR1C1 = "=SUM(R[" & _atld_eil - atld_eil + 1 & "]C:R[-1]C)"
                wsh01.Cells(atld_eil, 24).FormulaR1C1 = "=SUM(R[" & _atld_eil - atld_eil + 1 & "]C:R[-1]C)"
            End If
            wsh01.Cells(atld_eil, wsh01.Cells("cPozymis").Column).FormulaR1C1 = "ts1"

            ' Remaining row, tagged "ts2".
            atld_eil = atld_eil + 1
            wsh01.Cells(atld_eil, 0).EntireRow.Insert(CType(1, InsertShiftDirection))
            wsh01.Cells(atld_eil, wsh01.Cells("cVykdytojas").Column).FormulaR1C1 = "Liko atlikti:"

            ' R[-n] reaches back to the estimate row, so each cell is the estimate minus the
            ' performed total. With the estimate at row 10 and this row at 14, the formula is
            ' =R[-4]C-R[-1]C. When no act was written, the empty total counts as zero and the
            ' remaining value equals the estimate.
            wsh01.Cells(atld_eil, wsh01.Cells("cDarbas").Column).FormulaR1C1 = "=R[-" & atld_eil - _atld_eil & "]C-R[-1]C"
            wsh01.Cells(atld_eil, wsh01.Cells("cMedziagos").Column).FormulaR1C1 = "=R[-" & atld_eil - _atld_eil & "]C-R[-1]C"
            wsh01.Cells(atld_eil, wsh01.Cells("cMechanizmai").Column).FormulaR1C1 = "=R[-" & atld_eil - _atld_eil & "]C-R[-1]C"
            wsh01.Cells(atld_eil, wsh01.Cells("cSMD").Column).FormulaR1C1 = "=R[-" & atld_eil - _atld_eil & "]C-R[-1]C"
            wsh01.Cells(atld_eil, wsh01.Cells("cIrengimai").Column).FormulaR1C1 = "=R[-" & atld_eil - _atld_eil & "]C-R[-1]C"
            wsh01.Cells(atld_eil, wsh01.Cells("cIsViso").Column).FormulaR1C1 = "=R[-" & atld_eil - _atld_eil & "]C-R[-1]C"
            wsh01.Cells(atld_eil, wsh01.Cells("cIrengimaiBePVM").Column).FormulaR1C1 = "=R[-" & atld_eil - _atld_eil & "]C-R[-1]C"
            wsh01.Cells(atld_eil, wsh01.Cells("cIsVisoBePVM").Column).FormulaR1C1 = "=R[-" & atld_eil - _atld_eil & "]C-R[-1]C"

            wsh01.Cells(atld_eil, 21).FormulaR1C1 = "=R[-" & atld_eil - _atld_eil & "]C-R[-1]C"
            wsh01.Cells(atld_eil, 22).FormulaR1C1 = "=R[-" & atld_eil - _atld_eil & "]C-R[-1]C"
            wsh01.Cells(atld_eil, 23).FormulaR1C1 = "=R[-" & atld_eil - _atld_eil & "]C-R[-1]C"
            wsh01.Cells(atld_eil, 24).FormulaR1C1 = "=R[-" & atld_eil - _atld_eil & "]C-R[-1]C"

            wsh01.Cells(atld_eil, wsh01.Cells("cPozymis").Column).FormulaR1C1 = "ts2"


            ' A blank spacer row is inserted, and atld_eil is left pointing at it.
            atld_eil = atld_eil + 1
            wsh01.Cells(atld_eil, 0).EntireRow.Insert(CType(1, InsertShiftDirection))

            ' atld_eil - 3 is the last act row, or the estimate row when no act was written. This
            ' grid therefore covers the estimate and acts from cEilNr to cIsViso.
            With wsh01.Range(wsh01.Cells(_atld_eil, wsh01.Cells("cEilNr").Column).Address & ":" & wsh01.Cells(atld_eil - 3, wsh01.Cells("cIsViso").Column).Address)
                .Borders.Color = System.Drawing.Color.LightGray : .Borders.LineStyle = SpreadsheetGear.LineStyle.Continuous : .Font.Bold = False : End With

            ' The second grid also covers both summary rows, but only from cDarbas to cIsViso.
            With wsh01.Range(wsh01.Cells(_atld_eil, wsh01.Cells("cDarbas").Column).Address & ":" & wsh01.Cells(atld_eil - 1, wsh01.Cells("cIsViso").Column).Address)
                .Borders.Color = System.Drawing.Color.LightGray : .Borders.LineStyle = SpreadsheetGear.LineStyle.Continuous : .Font.Bold = False : End With


            ' Inside horizontal lines are removed in the cEilNr column across the estimate and act
            ' rows.
            With wsh01.Range(wsh01.Cells(_atld_eil, wsh01.Cells("cEilNr").Column).Address & ":" & wsh01.Cells(atld_eil - 3, wsh01.Cells("cEilNr").Column).Address)
                .Borders.Item(BordersIndex.InsideHorizontal).LineStyle = SpreadsheetGear.LineStyle.None : End With

            wsh01 = Nothing

        Catch ex As Exception
            ' Nothing is rolled back. Rows inserted before the failure stay in wv, and atld_eil
            ' and pozeil keep their advanced values.
            MsgBox("Klaida renkant sąmatos duomenis (" & s & "): " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
        Finally
            frmDOC.WB.ReleaseLock()
        End Try

    End Sub

End Module
