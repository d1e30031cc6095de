' Recalculates the balance rows in frmMain's workbook view from estimate workbooks stored in
' folders on disk. The base folder comes from the command line. Each category text in column 1
' above the cTotal3 row selects matching folders, and each sub-folder of those holds a samata.xls
' that is opened in frmDOC.WB. Marker rows in each estimate give a materials value and a total,
' which are summed, scaled and rounded by the chosen number format, then written back to that
' category's row. Both workbook views are locked while in use and released in Finally blocks.
Imports System.Management
Imports System.IO
Imports SpreadsheetGear
Partial Module GatherData
    ''' <summary>
    ''' Methodas perskaičiuoti balansą, kai pasikeičia sąmatų suminės vertės
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ReloadSums()
        Dim koeficientas As Integer
        Dim tukstanciai As Integer
        Dim statusas As String = ""
        Dim stringPriedas As String = ""
        Dim stringReplace As String = ""
        Dim stringStatus As String = ""
        Dim savivaldybe As String = ""
        Dim tik_savivalda As Long = 0
        Dim StringLevel As String = "0,00"
        ' The number-format option sets the divisor and the decimals: 3 shows thousands to three
        ' places, 2 shows whole units, and any other value shows units to two places.
        If frmMain.optionsNumberFormat.EditValue = 3 Then
            koeficientas = 3
            tukstanciai = 1000
            StringLevel = "0,000"
        ElseIf frmMain.optionsNumberFormat.EditValue = 2 Then
            koeficientas = 0
            tukstanciai = 1
            StringLevel = "0"
        Else
            koeficientas = 2
            tukstanciai = 1
        End If
        ' The command line may carry extra data after a "|", so only the part before it is used as
        ' the path.
        Dim objektoAplanka As String = Command()
        If InStr(objektoAplanka, "|") > 0 Then
            objektoAplanka = Split(objektoAplanka, "|")(0)
        End If
        Dim objektas As String = Split(objektoAplanka, "\")(UBound(Split(objektoAplanka, "\")))
        ' When the path names the SUVESTINE.XLS summary (checked case-insensitively), going up two
        ' parent levels gives the folder that holds the category folders.
        If InStr(UCase(objektoAplanka), "SUVESTINE.XLS") > 0 Then
            objektoAplanka = FileIO.FileSystem.GetParentPath(FileIO.FileSystem.GetParentPath(objektoAplanka))
        End If
        Dim savivalda_kat As String = ""
        ' ciklas eina per visus Action Time Workbook'us
        frmMain.WorkbookView1.GetLock()
        ' The Finally releases the main view's lock even when reading or writing throws, but such
        ' exceptions still reach the caller.
        Try
        With frmMain.WorkbookView1.ActiveWorksheet
            ' Rows are walked upward from the row just above cTotal3, and the loop stops at the
            ' first blank column-1 cell, so the categories must form an unbroken block.
            Dim BalanceRow As Long = .Cells("cTotal3").Row - 1
            While .Cells(BalanceRow, 1).Text <> ""
                savivalda_kat = .Cells(BalanceRow, 1).Text
                Dim TimeWorkBook As String
                ' ciklas eina per visus aptartinų darbų kalendorinius planus
                For Each TimeWorkBook In My.Computer.FileSystem.GetDirectories(objektoAplanka, FileIO.SearchOption.SearchTopLevelOnly, savivalda_kat & " * -=?a?")
                    ' Totals restart for each matched folder; folder names must start with the
                    ' category text and a space, and end in " -=" plus three characters with "a"
                    ' in the middle.
                    Dim suma As Long = 0
                    Dim kiekis As Long = 0
                    Dim medziagos As Long = 0
                    Dim samatos_visos_suma As Long = 0
                    Dim vertesMed As Double = 0
                    Dim vertesVis As Double = 0
                    stringStatus = Split(TimeWorkBook, "\")(UBound(Split(TimeWorkBook, "\")))
                    ' Names are upper-cased before this test, so stringSuvestine only matches if
                    ' it is upper case; matching folders are skipped and leave the row untouched.
                    If InStr(UCase(stringStatus), stringSuvestine) = 0 Then
                        ' Example: "P3 North district -=Xa1" gives status "X", appendix "P3" and
                        ' "North district" as the name written to the row.
                        statusas = Mid(stringStatus, InStr(stringStatus, " -=") + 3, 1) 'nuskaito statusą objektas
                        stringStatus = Left(stringStatus, InStr(stringStatus, " -=") - 1)  'pasalina statusą
                        stringPriedas = Split(stringStatus, " ")(0) 'Priedo numeris
                        stringReplace = Mid(stringStatus, InStr(stringStatus, " ") + 1, 999) 'suveda visa savivaldybe?

                        For Each objektas In My.Computer.FileSystem.GetDirectories(TimeWorkBook, FileIO.SearchOption.SearchTopLevelOnly, "* -=?a?")
                            ' perkrauna statuso samatas
                            Try
                                frmDOC.WB.GetLock()
                                ' Every workbook in the set is closed first, so the newly opened
                                ' samata.xls is the active sheet read below.
                                frmDOC.WB.ActiveWorkbookSet.Workbooks.Close()
                                frmDOC.WB.ActiveWorkbookSet.Workbooks.Open(objektas & "\samata.xls")
                                ' Each Find searches the cPozymis column downward for an exact,
                                ' case-sensitive marker; a missing marker yields Nothing, the .Row
                                ' access throws, and the empty Catch skips the rest of that
                                ' estimate.
                                kiekis = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-14", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row
                                medziagos = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-16", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row
                                samatos_visos_suma = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-17", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row
                                ' The materials value is the cMedziagos cell on the 4000-14 row
                                ' times one plus the cell on the 4000-16 row; for example, 1000
                                ' and 0.21 give 1210.
                                vertesMed += frmDOC.WB.ActiveWorksheet.Cells(kiekis, frmDOC.WB.ActiveWorksheet.Cells("cMedziagos").Column).Value * (1 + frmDOC.WB.ActiveWorksheet.Cells(medziagos, frmDOC.WB.ActiveWorksheet.Cells("cMedziagos").Column).Value)
                                vertesVis += frmDOC.WB.ActiveWorksheet.Cells(samatos_visos_suma, frmDOC.WB.ActiveWorksheet.Cells("cSuma").Column).Value
                                ' The first price level read is kept, and a later different one
                                ' appends a single "*"; this value is not reset between
                                ' categories.
                                If savivaldybe = "" Then
                                    savivaldybe = frmDOC.WB.ActiveWorksheet.Range("KainuLygis").Cells(0, 0).Text
                                Else
                                    If savivaldybe <> frmDOC.WB.ActiveWorksheet.Range("KainuLygis").Cells(0, 0).Text And Right(savivaldybe, 1) <> "*" Then
                                        savivaldybe = savivaldybe & "*"
                                    End If
                                End If
                            Catch ex As Exception
                            Finally
                                frmDOC.WB.ReleaseLock()
                            End Try
                        Next
                        ' The row is written after each matched folder, so when several folders
                        ' match one category, the last one processed wins.
                        .Cells(BalanceRow, .Cells("cPavadinimas").Column).FormulaR1C1 = stringReplace
                        ' Math.Round rounds halves to even: with format 2, 1234.5 becomes 1234,
                        ' and with format 3, 12345.678 / 1000 becomes 12.346.
                        .Cells(BalanceRow, .Cells("cIrengimai").Column).FormulaR1C1 = Math.Round(vertesMed / tukstanciai, koeficientas)
                        .Cells(BalanceRow, .Cells("cSuma").Column).FormulaR1C1 = Math.Round(vertesVis / tukstanciai, koeficientas)
                    End If
                Next
                BalanceRow = BalanceRow - 1
            End While
        End With
        Finally
            frmMain.WorkbookView1.ReleaseLock()
        End Try
    End Sub

End Module
