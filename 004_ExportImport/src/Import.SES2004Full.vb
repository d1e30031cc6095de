' Imports SES2004 data from folder trees into a new folder layout, and fills worksheet rows with
' totals and imported percentages. Import_SES2004_full either takes one complex, object or
' estimate file chosen in a dialog, or walks the complex folders under a folder given on the
' command line or picked by the user. Import_SES2004_Kompleksas and Import_SES2004_Objektas each
' read their ini file, create a named target folder holding a properties.dat, and hand every
' subfolder matching "*.??" one level down, ending in Import_SES2004_samata.
' PerkeltiPriskaiciavima copies three percentage values for one marker from the old grid into the
' new sheet through FixPercents. UzbaigtiIkaini writes the total formulas and formatting for a
' block of rows on the active sheet, and progress and errors go to frmMainMinimal.ListBox1.
Imports System.IO
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Text
Imports System.Convert
Imports SpreadsheetGear
Imports ExportImport.Functions
Imports ExportImport.modMain
Imports System.Math
Imports System.Drawing

Partial Module Import
    ''' <summary>
    ''' SES3_ik_eil is the total row and SES3Eil the last detail row, both as zero-based Cells
    ''' indexes; the A1 ranges below add 1 to turn them into sheet row numbers.
    ''' </summary>
    Sub UzbaigtiIkaini(ByVal SES3_ik_eil As Long, ByVal SES3Eil As Long)
        ' With no detail rows there is nothing to total, so no formulas are written and only the
        ' formatting below is applied.
        If SES3Eil > SES3_ik_eil Then
        ' The offsets are relative to the total row. With SES3_ik_eil = 10 and SES3Eil = 14 the
        ' formula covers R[1]..R[4], the four detail rows, and multiplies this column by the
        ' column to its left row by row.
        frmSPG.WorkbookView1.ActiveWorksheet.Cells(SES3_ik_eil, 5).FormulaR1C1 = "=SUMPRODUCT(R[1]C:R[" & SES3Eil - SES3_ik_eil & "]C;R[1]C[-1]:R[" & SES3Eil - SES3_ik_eil & "]C[-1])"
        frmSPG.WorkbookView1.ActiveWorksheet.Cells(SES3_ik_eil, 8).FormulaR1C1 = "=SUM(R[1]C:R[" & SES3Eil - SES3_ik_eil & "]C)"
        frmSPG.WorkbookView1.ActiveWorksheet.Cells(SES3_ik_eil, 9).FormulaR1C1 = "=SUM(R[1]C:R[" & SES3Eil - SES3_ik_eil & "]C)"
        frmSPG.WorkbookView1.ActiveWorksheet.Cells(SES3_ik_eil, 10).FormulaR1C1 = "=SUM(R[1]C:R[" & SES3Eil - SES3_ik_eil & "]C)"
        End If
        ' The formatted range runs from the total row through the last detail row in A1 numbering.
        frmSPG.WorkbookView1.ActiveWorksheet.Range("B" & SES3_ik_eil + 1 & ":D" & SES3Eil + 1).HorizontalAlignment = SpreadsheetGear.HAlign.Center
        frmSPG.WorkbookView1.ActiveWorksheet.Range("E" & SES3_ik_eil + 1 & ":K" & SES3Eil + 1).HorizontalAlignment = SpreadsheetGear.HAlign.General
        frmSPG.WorkbookView1.ActiveWorksheet.Range("H" & SES3_ik_eil + 1 & ":K" & SES3Eil + 1).NumberFormat = "#0,00"
        frmSPG.WorkbookView1.ActiveWorksheet.Range("B" & SES3_ik_eil + 1 & ":K" & SES3Eil + 1).VerticalAlignment = SpreadsheetGear.VAlign.Center
        With frmSPG.WorkbookView1.ActiveWorksheet.Range("A" & SES3_ik_eil + 1 & ":K" & SES3Eil + 1)
            With .Borders
                .LineStyle = LineStyle.DotGrid
                .Weight = BorderWeight.Thin
                .Color = System.Drawing.Color.LightGray
            End With
            ' A diagonal line is drawn in every cell of the block as well as the dotted grid.
            With .Borders(BordersIndex.DiagonalUp)
                .LineStyle = LineStyle.DotGrid
                .Weight = BorderWeight.Thin
                .Color = System.Drawing.Color.Gray
            End With
        End With
        ' Column A loses its left edge so the block has no outer border on that side.
        With frmSPG.WorkbookView1.ActiveWorksheet.Range("A" & SES3_ik_eil + 1 & ":A" & SES3Eil + 1)
            With .Borders(BordersIndex.EdgeLeft)
                .LineStyle = LineStyle.None
            End With
        End With
        frmSPG.WorkbookView1.ActiveWorksheet.Range("A" & SES3_ik_eil + 1 & ":C" & SES3Eil + 1).EntireRow.AutoFit()
    End Sub
    ''' <summary>
    ''' Pozymis is the marker that ties a row of the old grid to a row of the new sheet. Only the
    ''' three value columns of the matched sheet row are changed.
    ''' </summary>
    Sub PerkeltiPriskaiciavima(ByRef nEstimate As SpreadsheetGear.IWorksheet, ByRef oEstimate As VSFlex7L.VSFlexGrid, ByVal Pozymis As String)
        Dim nRow As Long = -1
        Dim N2004row As Long = -1
        Try
            ' FindRow searches column 12 of the old grid and gives -1 when the marker is missing.
            nRow = oEstimate.FindRow(Pozymis, , 12)
            ' The search starts after the cell named cPozymis, matches whole cell values row by
            ' row and is case-sensitive. If nothing is found, Find gives no range, reading .Row
            ' throws, and the Catch below reports both indexes.
            N2004row = nEstimate.Cells.Find(Pozymis, nEstimate.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row
            ' Reached when the sheet has the marker but column 12 of the old grid does not. The
            ' three cells are coloured red and commented, so the row stays visible as not
            ' imported.
            If nRow = -1 And N2004row > 0 Then  'blogas pozymis, nepavyko atrasti iskomo pozymio
                nEstimate.Cells(N2004row, nEstimate.Cells("cDarbas").Column).Interior.Color = Color.Red
                nEstimate.Cells(N2004row, nEstimate.Cells("cMedziagos").Column).Interior.Color = Color.Red
                nEstimate.Cells(N2004row, nEstimate.Cells("cMechanizmai").Column).Interior.Color = Color.Red
                nEstimate.Cells(N2004row, nEstimate.Cells("cDarbas").Column).AddComment("Nepavyko importuoti reikšmių!")
            Else
                ' Grid columns 9, 10 and 11 feed the columns of the cells named cDarbas,
                ' cMedziagos and cMechanizmai, in that order. Each is converted to a fraction
                ' before it is written.
                nEstimate.Cells(N2004row, nEstimate.Cells("cDarbas").Column).FormulaR1C1 = FixPercents(oEstimate.TextMatrix(nRow, 9))
                nEstimate.Cells(N2004row, nEstimate.Cells("cMedziagos").Column).FormulaR1C1 = FixPercents(oEstimate.TextMatrix(nRow, 10))
                nEstimate.Cells(N2004row, nEstimate.Cells("cMechanizmai").Column).FormulaR1C1 = FixPercents(oEstimate.TextMatrix(nRow, 11))
            End If
        Catch ex As Exception
            MsgBox("Klaida importuojant SES2004 sąmatą (perkeliant priskaičiavimų reikšmes:" & nRow & ", " & N2004row & "): " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Turns percentage text into a fraction. "12.5 %" loses the space and the sign, becomes "12,5"
    ''' and goes to MyCDbl; a result of 12.5 gives 0.125. Text without a dot goes to MyCDbl
    ''' unchanged and is also divided by 100.
    ''' </summary>
    Function FixPercents(ByVal p As String) As Double
        p = Replace(p, " ", "")
        p = Replace(p, "%", "")
        If InStr(p, ".") > 0 Then
            FixPercents = MyCDbl(Replace(p, ".", ",")) / 100
        Else
            FixPercents = MyCDbl(p) / 100
        End If
    End Function
    ''' <summary>
    ''' A level of 1, 2 or 3 imports one complex, object or estimate picked in a file dialog. Any
    ''' level of 0 or less imports every complex folder found under a source folder.
    ''' </summary>
    Public Sub Import_SES2004_full(ByVal level As Integer, ByVal tDestinationPath As String)
        If level > 0 Then                                       'jei pasirinktas importavimas
            With frmMainMinimal.dFileOpen
                Select Case level
                    Case Is = 1
                        .Filter = "SES2004 kompleksas (kdata.ini)|kdata.ini"
                    Case Is = 2
                        .Filter = "SES2004 objektas (odata.ini)|odata.ini"
                    Case Is = 3
                        .Filter = "SES2004 sąmata (sdata.ini)|sdata.ini"
                    ' Any other positive level keeps the dialog's previous filter; the second
                    ' Select then matches no case and nothing is imported.
                    Case Else
                End Select
                If .ShowDialog = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
                Dim CurrentFile As String = frmMainMinimal.dFileOpen.FileName
                ' The last path segment is the file name. For "C:\data\0012.A05\kdata.ini" this
                ' gives "kdata.ini", and the next line gives "C:\data\0012.A05", the folder the
                ' import functions expect.
                Dim tFilename As String = Split(CurrentFile, IO.Path.DirectorySeparatorChar)(UBound(Split(CurrentFile, IO.Path.DirectorySeparatorChar)))
                Dim tOldPath As String = Left(CurrentFile, Len(CurrentFile) - Len(tFilename) - 1)
                Select Case level
                    Case Is = 1
                        Import_SES2004_Kompleksas(tOldPath, tDestinationPath)
                    Case Is = 2
                        .Filter = "SES2004 objektas (odata.ini)|odata.ini"
                        Import_SES2004_Objektas(tOldPath, tDestinationPath)
                    Case Is = 3
                        .Filter = "SES2004 sąmata (sdata.ini)|sdata.ini"
                        Import_SES2004_samata(tOldPath, tDestinationPath)
                End Select
            End With
            Exit Sub
        End If
        '---------------------------
        Dim myArgs() As String   'Jeigu nėra varnelės language atsiunčia pervadinimo parametrą, kuris yra aplankas sąmatoms
        myArgs = Split(Command(), " ")   'atskiriame komandinės eilutės parametrus
        ' UBound = 2 means the command line split into exactly three space-separated tokens, and
        ' the third is taken as the source folder. Otherwise the user picks the folder.
        If UBound(myArgs) = 2 Then 'jeigu turime trečią parametrą (path'as į iškeliamų failų aplanką) tai įkeliame visas rastas iošmetas
            Dim Force_source As String   'pirminis aplankas kampe
            Force_source = myArgs(2)
            Dim d As String
            Dim kds As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
            ' Only top-level subfolders whose names match "*.??" are treated as complex folders.
            kds = My.Computer.FileSystem.GetDirectories(Force_source, FileIO.SearchOption.SearchTopLevelOnly, "*.??")
            If kds.Count > 0 Then
                For Each d In kds
                    ' Showing the form and pumping messages before each complex keeps the window
                    ' and its log list updated during a long batch.
                    frmMainMinimal.Show()
                    System.Windows.Forms.Application.DoEvents()
                    Import_SES2004_Kompleksas(d, tDestinationPath)
                Next d
            End If
        Else
            If frmMainMinimal.dFolderOpen.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim Force_source As String   'pirminis aplankas kampe
            Force_source = frmMainMinimal.dFolderOpen.SelectedPath
            Dim d As String
            Dim kds As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
            kds = My.Computer.FileSystem.GetDirectories(Force_source, FileIO.SearchOption.SearchTopLevelOnly, "*.??")
            If kds.Count > 0 Then
                For Each d In kds
                    frmMainMinimal.Show()
                    System.Windows.Forms.Application.DoEvents()
                    Import_SES2004_Kompleksas(d, tDestinationPath)
                Next d
            End If
        End If
    End Sub
    ''' <summary>
    ''' OldPath is the complex folder holding kdata.ini. DestinationPath is either a plain parent
    ''' folder or a "|"-separated set of base folder, prefix and project name.
    ''' </summary>
    Sub Import_SES2004_Kompleksas(ByVal OldPath As String, ByVal DestinationPath As String)
        Dim tOldkompleksoSuv As String = Split(OldPath, IO.Path.DirectorySeparatorChar)(UBound(Split(OldPath, IO.Path.DirectorySeparatorChar)))
        Dim tPavadinimas As String = ""
        Dim tUzsakovas As String = ""
        Dim tRangovas As String = ""
        Dim tVadovas As String = ""
        Dim tSutartis As String = ""
        Dim tPastabos As String = ""
        ' A folder named "0012.A05" gives number "0012". Below, it gives suffix " -=5ae"; any
        ' letter other than A after the dot gives "ue" instead. Without a "|" destination, a name
        ' with no dot is logged and the complex is skipped.
        Dim tKompleksoNr As String = Split(tOldkompleksoSuv, ".", )(0)
        Dim ExtraPath As String = ""
        Dim tExtraInfo As String = ""

        Dim tProperties As String
        Try
            ' The ini file is read with the Windows-1257 code page. Any read or parse error is
            ' logged and the complex is skipped before any target folder is created.
            tProperties = My.Computer.FileSystem.ReadAllText(OldPath & "\kdata.ini", System.Text.Encoding.GetEncoding(1257))
            tPavadinimas = GetParameter(tProperties, "Pavadinimas")
            tUzsakovas = GetParameter(tProperties, "Uzsakovas")
            tRangovas = GetParameter(tProperties, "Rangovas")
            tVadovas = GetParameter(tProperties, "Vadovas")
            tSutartis = GetParameter(tProperties, "Sutartis")
            tPastabos = GetParameter(tProperties, "Pastabos")
        Catch ex As Exception
            frmMainMinimal.ListBox1.Items.Add("Klaida skaitant komplekso parametrus: " & ex.Message)
            Exit Sub
        End Try


        ' Names are capped at 70 characters, or 50 when the complex number is longer than four
        ' characters. An 80-character name with number "0012" keeps its first 70 characters plus
        ' "...", and the full name goes to the last line of properties.dat.
        Dim max_pavadinimo_ilgis As Integer = 70
        If Len(tKompleksoNr) > 4 Then max_pavadinimo_ilgis = 50
        If Len(tPavadinimas) > max_pavadinimo_ilgis Then
            tExtraInfo = tPavadinimas
            tPavadinimas = Left(tPavadinimas, max_pavadinimo_ilgis) & "..."
        End If
        ' FixPavadinimas runs after the cut, so it sees the shortened name with its "...".
        tPavadinimas = FixPavadinimas(tPavadinimas)

        Dim NewPath As String = ""
        ' In the "|" form, parts 0 and 1 are joined with no separator between them, and an empty
        ' part 2 falls back to the complex name. The string must contain at least three parts for
        ' the indexing below.
        If InStr(DestinationPath, "|") > 0 Then         ' perduodamas pavadinimas katalogams
            Dim tProjPav As String = ""
            If Trim(Split(DestinationPath, "|")(2)) = "" Then
                tProjPav = tPavadinimas
            Else
                tProjPav = Trim(Split(DestinationPath, "|")(2))
            End If
            NewPath = Split(DestinationPath, "|")(0) & Split(DestinationPath, "|")(1) & " " & tProjPav & " -=1ae"
            DestinationPath = Split(DestinationPath, "|")(0)
        Else
            If InStr(tOldkompleksoSuv, ".") = 0 Then
                frmMainMinimal.ListBox1.Items.Add("Klaida: komplekso aplanko pavadinime nėra taško: " & tOldkompleksoSuv)
                Exit Sub
            End If
            Dim suvestineSuffix As String = ""
            ' The suffix is built from the text after the first dot: its first letter picks "ae"
            ' or "ue", and Val of the rest gives the number.
            If Left(Split(UCase(tOldkompleksoSuv), ".")(1), 1) = "A" Then
                suvestineSuffix = " -=" & Val(Mid(Split(UCase(tOldkompleksoSuv), ".")(1), 2, 999)) & "ae"
            Else
                suvestineSuffix = " -=" & Val(Mid(Split(UCase(tOldkompleksoSuv), ".")(1), 2, 999)) & "ue"
            End If
            Dim tKatalCode As String = ""

            ' If the folder already exists, a dash and a five-digit random number follow the
            ' complex number. Rnd() = 0.4321 gives 4321, padded to "00004321" and cut to "04321".
            If FileIO.FileSystem.DirectoryExists(DestinationPath & "\" & tKompleksoNr & " " & tPavadinimas & suvestineSuffix) Then tKatalCode = tKompleksoNr & "-" & Right("00000" & CInt(Rnd() * 10000), 5) & " " & tPavadinimas & suvestineSuffix Else tKatalCode = tKompleksoNr & " " & tPavadinimas & suvestineSuffix

            ' Targets longer than 250 characters get the "\\?\" long-path prefix unless the
            ' destination already starts with it. The length is measured before a trailing
            ' backslash is removed.
            If Len(DestinationPath & "\" & tKatalCode) > 250 And Left(DestinationPath, 4) <> "\\?\" Then
                ExtraPath = "\\?\"
            End If
            If Right(DestinationPath, 1) = "\" Then DestinationPath = Left(DestinationPath, Len(DestinationPath) - 1)
            NewPath = ExtraPath & DestinationPath & "\" & tKatalCode
        End If
        Console.WriteLine(NewPath)
        FileIO.FileSystem.CreateDirectory(NewPath)
        ' properties.dat is overwritten, one value per line in this fixed order: customer,
        ' contractor, contract, manager, notes, and the full name when it was shortened.
        Dim wo As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(NewPath & "\properties.dat", False)
        wo.WriteLine(tUzsakovas)
        wo.WriteLine(tRangovas)
        wo.WriteLine(tSutartis)
        wo.WriteLine(tVadovas)
        wo.WriteLine(tPastabos)
        wo.WriteLine(tExtraInfo)
        wo.Close()
        frmMainMinimal.ListBox1.Items.Add("Importuojamas kompleksas """ & tPavadinimas)
        ' Each subfolder matching "*.??" is imported as an object inside the new complex folder.
        Dim tKatalogai As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(OldPath, FileIO.SearchOption.SearchTopLevelOnly, "*.??")
        If tKatalogai.Count > 0 Then
            Dim Katalogas As String
            For Each Katalogas In tKatalogai
                Import_SES2004_Objektas(Katalogas, NewPath)
            Next Katalogas
        End If
    End Sub
    ''' <summary>
    ''' Works like Import_SES2004_Kompleksas one level lower: it reads odata.ini and passes
    ''' subfolders on as estimates.
    ''' </summary>
    Sub Import_SES2004_Objektas(ByVal OldPath As String, ByVal DestinationPath As String)
        Dim ExtraPath As String = ""
        Dim tOldObjektoSuv As String = Split(OldPath, IO.Path.DirectorySeparatorChar)(UBound(Split(OldPath, IO.Path.DirectorySeparatorChar)))
        ' Folders whose names contain "SUV." in any letter case are skipped without any message.
        If InStr(UCase(tOldObjektoSuv), "SUV.") <> 0 Then Exit Sub
        Dim tObjNr As String = Split(tOldObjektoSuv, ".", )(0)
        Dim tPavadinimas As String = ""
        Dim tVadovas As String = ""
        Dim tPastabos As String = ""
        ' The "3" default is replaced by whatever GetParameter returns once the file is read; when
        ' the read fails, the object is skipped.
        Dim tSkyrius As String = "3"
        Dim tExtraInfo As String = ""

        Dim tProperties As String
        Try
            tProperties = My.Computer.FileSystem.ReadAllText(OldPath & "\odata.ini", System.Text.Encoding.GetEncoding(1257))
            tPavadinimas = GetParameter(tProperties, "Pavadinimas")
            tVadovas = GetParameter(tProperties, "Vadovas")
            tPastabos = GetParameter(tProperties, "Pastabos")
            tSkyrius = GetParameter(tProperties, "Skyrius")
        Catch ex As Exception
            frmMainMinimal.ListBox1.Items.Add("Klaida skaitant objekto " & tObjNr & " parametrus: " & ex.Message)
            Exit Sub
        End Try


        Dim max_pavadinimo_ilgis As Integer = 70

        ' A destination path longer than 80 characters also lowers the name cap to 50, which keeps
        ' nested paths shorter.
        If Len(tObjNr) > 4 Or Len(DestinationPath) > 80 Then max_pavadinimo_ilgis = 50

        If Len(tPavadinimas) > max_pavadinimo_ilgis Then
            tExtraInfo = tPavadinimas
            tPavadinimas = Left(tPavadinimas, max_pavadinimo_ilgis) & "..."
        End If
        tPavadinimas = FixPavadinimas(tPavadinimas)

        Dim NewPath As String = ""

        If InStr(DestinationPath, "|") > 0 Then
            Dim tProjPav As String = ""
            If Trim(Split(DestinationPath, "|")(2)) = "" Then
                tProjPav = tPavadinimas
            Else
                tProjPav = Trim(Split(DestinationPath, "|")(2))
            End If
            NewPath = Split(DestinationPath, "|")(0) & Split(DestinationPath, "|")(1) & " " & tProjPav & " -=1ae"
            DestinationPath = Split(DestinationPath, "|")(0)
        Else
            ' Unlike the complex level, there is no check for a dot here, and the destination is
            ' used as given without trimming a trailing backslash.
            Dim suvestineSuffix As String = ""
            If Left(Split(UCase(tOldObjektoSuv), ".")(1), 1) = "A" Then
                suvestineSuffix = " -=" & Val(Mid(Split(UCase(tOldObjektoSuv), ".")(1), 2, 999)) & "ae"
            Else
                suvestineSuffix = " -=" & Val(Mid(Split(UCase(tOldObjektoSuv), ".")(1), 2, 999)) & "ue"
            End If

            Dim tKatalCode As String = ""
            If FileIO.FileSystem.DirectoryExists(DestinationPath & "\" & tObjNr & " " & tPavadinimas & suvestineSuffix) Then tKatalCode = tObjNr & "-" & Right("00000" & CInt(Rnd() * 10000), 5) & " " & tPavadinimas & suvestineSuffix Else tKatalCode = tObjNr & " " & tPavadinimas & suvestineSuffix

            If Len(DestinationPath & "\" & tKatalCode) > 250 And Left(DestinationPath, 4) <> "\\?\" Then
                ExtraPath = "\\?\"
            End If

            NewPath = ExtraPath & DestinationPath & "\" & tKatalCode
        End If
        Console.WriteLine(NewPath)
        FileIO.FileSystem.CreateDirectory(NewPath)
        ' The object's properties.dat has four lines: section, manager, notes, and the full name
        ' when it was shortened.
        Dim wo As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(NewPath & "\properties.dat", False)
        wo.WriteLine(tSkyrius)
        wo.WriteLine(tVadovas)
        wo.WriteLine(tPastabos)
        wo.WriteLine(tExtraInfo)
        wo.Close()
        frmMainMinimal.ListBox1.Items.Add("Importuojamas objektas """ & tPavadinimas)
        ' Each subfolder matching "*.??" is imported as an estimate into the new object folder.
        Dim tKatalogai As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(OldPath, FileIO.SearchOption.SearchTopLevelOnly, "*.??")
        If tKatalogai.Count > 0 Then
            Dim Katalogas As String
            For Each Katalogas In tKatalogai
                Import_SES2004_samata(Katalogas, NewPath)
            Next Katalogas
        End If
    End Sub
End Module
