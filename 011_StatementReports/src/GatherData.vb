' Fills a report template workbook for one folder of a three-level folder tree. CreateNew picks
' the level (tK of "K", "O" or "S") from the number of "|"-separated parts in its argument. It
' reads header lines from a properties.dat file at the top folder into the public fields, then
' opens the template in frmMain.WorkbookView1 and hands the sheet to Gather_Objektas or
' Gather_Samata. Afterwards it writes an "end" marker below the filled rows and replaces
' @-placeholders with the header fields, codes and names parsed from folder names, the date range,
' and a currency label. The public fields keep their values between calls, so a run whose
' properties.dat is missing reuses the previous header values.
Partial Module GatherData
    ''' <summary>
    ''' These four fields come from the first four lines of properties.dat and are only overwritten
    ''' when that file exists.
    ''' </summary>
    Public tUzsakovas As String
    Public tRangovas As String
    Public tSutartis As String
    Public tVadovas As String
    ''' <summary>
    ''' CreateNew sets these from folder names. A "K" run sets only the tKomplekso pair, and an "O"
    ''' run also sets the tObjekto pair, so the fields for lower levels keep values from earlier
    ''' runs.
    ''' </summary>
    Public tKompleksoPavadinimas As String
    Public tKompleksoKodas As String
    Public tObjektoPavadinimas As String
    Public tObjektoKodas As String
    Public tSamatosPavadinimas As String
    Public tSamatosKodas As String

    ''' <summary>
    ''' Takes a folder path, optionally followed by "|" parts that select the level. It always
    ''' returns an empty string; its real output is the workbook left in frmMain.WorkbookView1.
    ''' </summary>
    Public Function CreateNew(ByVal tPath As String) As String
        Dim tK As String
        Dim tKvalifikacija As String

        Dim tStepID As String

        Dim tValiuta As String
        Dim p As System.IO.StreamReader
        Dim f_name_tmp As String

        Dim tSkirstomMax As String
        Dim tSkirstomMin As String = ""
        ' tDalinti, tApvalinti and tTormFormatas are set from the number-format option below and
        ' passed unchanged to the gather routines.
        Dim tDalinti As Integer
        Dim tApvalinti As Integer
        Dim tTormFormatas As String
        Dim tDlgSt As String
        Dim tKur As String = ""
        Dim tMatavimo As String = ""
        Dim tKompleksoUzsakovas As String
        Dim tSarasas As String = ""
        Dim tSudarytojas As String = ""

        tSkirstomMax = ""
        tStepID = "Standartinė"
        tDlgSt = ""
        tValiuta = ""
        tKvalifikacija = ""
        tKompleksoUzsakovas = ""
        ' With no "|", or with three or more, tK stays "K"; one "|" gives "O" and two give "S".
        ' Example: "C:\A\B|x|y" has UBound 2, so tK becomes "S" and tPath becomes "C:\A\B".
        tK = "K"
        If InStr(tPath, "|") > 0 Then
            If UBound(Split(tPath, "|")) = 2 Then
                tK = "S"
            End If
            If UBound(Split(tPath, "|")) = 1 Then
                tK = "O"
            End If
            tPath = Split(tPath, "|")(0)
        End If
        Try
            f_name_tmp = ""
            ' properties.dat is looked up at the top folder: the path itself for "K", its parent
            ' for "O" and its grandparent for "S", so every level reads the same header file.
            If tK = "O" Then
                f_name_tmp = FileIO.FileSystem.GetParentPath(tPath)
            ElseIf tK = "S" Then
                f_name_tmp = FileIO.FileSystem.GetParentPath(FileIO.FileSystem.GetParentPath(tPath))
            ElseIf tK = "K" Then
                f_name_tmp = tPath
            End If

            If Dir(f_name_tmp & "\properties.dat") <> "" Then
                p = FileIO.FileSystem.OpenTextFileReader(f_name_tmp & "\properties.dat")
                tUzsakovas = p.ReadLine
                tRangovas = p.ReadLine
                tSutartis = p.ReadLine
                tVadovas = p.ReadLine
                ' The fifth line is read and discarded. A sixth line, when present, becomes
                ' tKompleksoUzsakovas, which later replaces the parsed name only at the "K" level.
                p.ReadLine()
                If Not p.EndOfStream Then
                    tKompleksoUzsakovas = p.ReadLine
                End If
                p.Close()
            End If
        Catch ex As Exception
            ' A read failure is only reported. The build goes on with whatever fields were already
            ' read, plus older values for the rest.
            MsgBox("Klaida parametruose (" & tPath & "): " & ex.Message, MsgBoxStyle.OkOnly, "Dėmesio!")
        End Try
        ' Option 3 selects tDalinti 3, tApvalinti 1000 and format "0,000". Option 2 selects 0, 1
        ' and "0". Any other value selects 2, 1 and the default "0,00".
        tTormFormatas = "0,00"
        If frmMain.optionsNumberFormat.EditValue = 3 Then 'tukst
            tDalinti = 3
            tApvalinti = 1000
            tTormFormatas = "0,000"
        ElseIf frmMain.optionsNumberFormat.EditValue = 2 Then '1
            tDalinti = 0
            tApvalinti = 1
            tTormFormatas = "0"
        Else '2
            tDalinti = 2
            tApvalinti = 1
        End If

        Dim i001 As Long
        Dim i002 As Long
        Dim i003 As Long
        Dim i004 As Long
        Dim DirName_S As String
        Dim i005 As Long
        Dim i006 As Long
        Dim i007 As Long
        ' The view lock is held from here until ReleaseLock in the Finally below.
        frmMain.WorkbookView1.GetLock()
        Try
        With frmMain.WorkbookView1
            ' Any open workbook is closed before the template opens. The template is "atld." plus
            ' tStepID plus ".xls", taken from the Templates folder inside the parent of the
            ' startup folder.
            .ActiveWorkbookSet.Workbooks.Close()
            .ActiveWorkbookSet.Workbooks.Open(IO.Directory.GetParent(Application.StartupPath).FullName & "\Templates\atld." & tStepID & ".xls")
        End With

        If tK = "K" Then
            ' The last path segment is read as a code and a name: text before the first space is
            ' the code, and text after it up to " -=" is the name. Example: "12 Name -=x" gives
            ' code "12" and name "Name". A segment with no space gives itself for both, because
            ' InStr returns 0 and Mid then starts at 1.
            tDlgSt = Split(tPath, IO.Path.DirectorySeparatorChar)(UBound(Split(tPath, IO.Path.DirectorySeparatorChar)))
            tKompleksoKodas = Split(tDlgSt, " ")(0)
            tKompleksoPavadinimas = Mid(tDlgSt, InStr(tDlgSt, " ") + 1, 999)
            tKompleksoPavadinimas = Split(tKompleksoPavadinimas, " -=")(0)
            If tKompleksoUzsakovas <> "" Then
                tKompleksoPavadinimas = tKompleksoUzsakovas
            End If
            With frmMain.WorkbookView1
                If tSudarytojas <> "" Then
                    .ActiveWorkbook.Names("SAMATA!Sudarytojas").RefersTo = tSudarytojas
                End If
                With .ActiveWorksheet
                    i003 = 0
                    i002 = 0
                    i001 = .Cells("cPavadinimas").Row
                    i005 = 0
                    i006 = 0
                    i007 = 0
                    ' Only direct subfolders whose names end in " -=" plus three characters with
                    ' "a" in the middle are gathered. Each is passed to Gather_Objektas with the
                    ' same sheet and the shared row variable i001.
                    For Each DirName_S In My.Computer.FileSystem.GetDirectories(tPath, FileIO.SearchOption.SearchTopLevelOnly, "* -=?a?")
                        Gather_Objektas(.Workbook.ActiveWorksheet, DirName_S, tValiuta, tSkirstomMax, i001, i006, tDalinti, tApvalinti, tTormFormatas)
                    Next

                    ' The "end" marker goes in the cPozymis column, one row below whatever row
                    ' i001 holds after the gather calls.
                    .Cells(i001 + 1, .Cells("cPozymis").Column).FormulaR1C1 = "end"

                    .UsedRange.Replace("@KainuLygis", tSkirstomMax)
                    .UsedRange.Replace("@Vadovas", tVadovas)
                    .UsedRange.Replace("@Uzsakovas", tUzsakovas)
                    .UsedRange.Replace("@Rangovas", tRangovas)
                    .UsedRange.Replace("@Sutartis", tSutartis)
                    ' At this level the object and statement placeholders are blanked. @Nuo and
                    ' @Iki come from BarEditItem2 and BarEditItem3.
                    .UsedRange.Replace("@Kompleksas", tKompleksoPavadinimas)
                    .UsedRange.Replace("@KompleksoKodas", tKompleksoKodas)
                    .UsedRange.Replace("@Objektas", "")
                    .UsedRange.Replace("@ObjektoKodas", "")
                    .UsedRange.Replace("@SamatosKodas", "")
                    .UsedRange.Replace("@Samata", "")
                    .UsedRange.Replace("@Nuo", frmMain.BarEditItem2.EditValue)
                    .UsedRange.Replace("@Iki", frmMain.BarEditItem3.EditValue)

                    ' A "*" in tValiuta after gathering triggers the mismatch warning and leaves
                    ' the radio-group labels unchanged. @SkaiciuFormatas is still replaced with
                    ' that value.
                    If InStr(tValiuta, "*") > 0 Then
                        MsgBox("Sąmatose ar aktuose skiriasi valiuta!", MsgBoxStyle.Critical, "Dėmesio!")
                    Else
                        ' Only the "K" branch falls back to "EUR" for an empty currency; the "O"
                        ' and "S" branches use tValiuta as they find it.
                        If tValiuta = "" Then
                            tValiuta = "EUR"
                        End If
                        frmMain.RepositoryItemRadioGroup3.Items(0).Description = tValiuta & ", ct"
                        frmMain.RepositoryItemRadioGroup3.Items(1).Description = tValiuta
                        frmMain.RepositoryItemRadioGroup3.Items(2).Description = "tūkst. " & tValiuta
                    End If

                    ' Same option mapping as the number format above: 3 gets the "tūkst." prefix,
                    ' 2 the bare currency, and any other value the ", ct" suffix.
                    If frmMain.optionsNumberFormat.EditValue = 3 Then
                        .UsedRange.Replace("@SkaiciuFormatas", "tūkst. " & tValiuta)
                    ElseIf frmMain.optionsNumberFormat.EditValue = 2 Then
                        .UsedRange.Replace("@SkaiciuFormatas", tValiuta)
                    Else
                        .UsedRange.Replace("@SkaiciuFormatas", tValiuta & ", ct")
                    End If
                End With
            End With
        ElseIf tK = "O" Then
            With frmMain.WorkbookView1.ActiveWorksheet
                i004 = 0
                i003 = 0
                i001 = .Cells("cPavadinimas").Row
                i005 = 0
                i006 = 0
                i007 = 0
                ' For "O", tPath itself is gathered once. Its last segment fills the tObjekto pair
                ' and the segment above it fills the tKomplekso pair; tKompleksoUzsakovas is not
                ' applied here.
                Gather_Objektas(.Workbook.ActiveWorksheet, tPath, tValiuta, tSkirstomMax, i001, i006, tDalinti, tApvalinti, tTormFormatas)
                .Cells(i001 + 1, .Cells("cPozymis").Column).FormulaR1C1 = "end"
                tDlgSt = Split(tPath, IO.Path.DirectorySeparatorChar)(UBound(Split(tPath, IO.Path.DirectorySeparatorChar)))
                tObjektoKodas = Split(tDlgSt, " ")(0)
                tObjektoPavadinimas = Mid(tDlgSt, InStr(tDlgSt, " ") + 1, 999)
                tObjektoPavadinimas = Split(tObjektoPavadinimas, " -=")(0)
                tDlgSt = Split(tPath, IO.Path.DirectorySeparatorChar)(UBound(Split(tPath, IO.Path.DirectorySeparatorChar)) - 1)
                tKompleksoKodas = Split(tDlgSt, " ")(0)
                tKompleksoPavadinimas = Mid(tDlgSt, InStr(tDlgSt, " ") + 1, 999)
                tKompleksoPavadinimas = Split(tKompleksoPavadinimas, " -=")(0)

                .UsedRange.Replace("@KainuLygis", tSkirstomMax)
                .UsedRange.Replace("@Vadovas", tVadovas)
                .UsedRange.Replace("@Uzsakovas", tUzsakovas)
                .UsedRange.Replace("@Rangovas", tRangovas)
                .UsedRange.Replace("@Sutartis", tSutartis)

                .UsedRange.Replace("@Kompleksas", tKompleksoPavadinimas)
                .UsedRange.Replace("@KompleksoKodas", tKompleksoKodas)
                .UsedRange.Replace("@Objektas", tObjektoPavadinimas)
                .UsedRange.Replace("@ObjektoKodas", tObjektoKodas)
                .UsedRange.Replace("@SamatosKodas", "")
                .UsedRange.Replace("@Samata", "")
                .UsedRange.Replace("@Nuo", frmMain.BarEditItem2.EditValue)

                .UsedRange.Replace("@Iki", frmMain.BarEditItem3.EditValue)
                If InStr(tValiuta, "*") > 0 Then
                    MsgBox("Sąmatose ar aktuose skiriasi valiuta!", MsgBoxStyle.Critical, "Dėmesio!")
                Else
                    frmMain.RepositoryItemRadioGroup3.Items(0).Description = tValiuta & ", ct"
                    frmMain.RepositoryItemRadioGroup3.Items(1).Description = tValiuta
                    frmMain.RepositoryItemRadioGroup3.Items(2).Description = "tūkst. " & tValiuta
                End If

                If frmMain.optionsNumberFormat.EditValue = 3 Then
                    .UsedRange.Replace("@SkaiciuFormatas", "tūkst. " & tValiuta)
                ElseIf frmMain.optionsNumberFormat.EditValue = 2 Then
                    .UsedRange.Replace("@SkaiciuFormatas", tValiuta)
                Else
                    .UsedRange.Replace("@SkaiciuFormatas", tValiuta & ", ct")
                End If
            End With
        ElseIf tK = "S" Then
            With frmMain.WorkbookView1.ActiveWorksheet
                i004 = 0
                i003 = 0
                i001 = .Cells("cPavadinimas").Row
                i005 = 0
                i006 = 0
                i007 = 0
                ' Gather_Samata is not given tTormFormatas. The format is applied in the next step
                ' to the block from the row below cVykdytojas in the cDarbas column through row
                ' i001 in the cIrengimaiBePVM column.
                Gather_Samata(.Workbook.ActiveWorksheet, tPath, tValiuta, tSkirstomMax, i001, i006, tDalinti, tApvalinti)
                .Range(.Cells(.Cells("cVykdytojas").Row + 1, .Cells("cDarbas").Column).Address & ":" & .Cells(i001, .Cells("cIrengimaiBePVM").Column).Address).NumberFormat = tTormFormatas

                .Cells(i001 + 1, .Cells("cPozymis").Column).FormulaR1C1 = "end"

                ' The path must have at least three segments. The last one fills the tSamatos
                ' pair, the one above it the tObjekto pair, and the one above that the tKomplekso
                ' pair, all parsed the same way as in the "K" branch.
                tDlgSt = Split(tPath, IO.Path.DirectorySeparatorChar)(UBound(Split(tPath, IO.Path.DirectorySeparatorChar)))
                tSamatosKodas = Split(tDlgSt, " ")(0)
                tSamatosPavadinimas = Mid(tDlgSt, InStr(tDlgSt, " ") + 1, 999)
                tSamatosPavadinimas = Split(tSamatosPavadinimas, " -=")(0)

                tDlgSt = Split(tPath, IO.Path.DirectorySeparatorChar)(UBound(Split(tPath, IO.Path.DirectorySeparatorChar)) - 1)
                tObjektoKodas = Split(tDlgSt, " ")(0)
                tObjektoPavadinimas = Mid(tDlgSt, InStr(tDlgSt, " ") + 1, 999)
                tObjektoPavadinimas = Split(tObjektoPavadinimas, " -=")(0)

                tDlgSt = Split(tPath, IO.Path.DirectorySeparatorChar)(UBound(Split(tPath, IO.Path.DirectorySeparatorChar)) - 2)
                tKompleksoKodas = Split(tDlgSt, " ")(0)
                tKompleksoPavadinimas = Mid(tDlgSt, InStr(tDlgSt, " ") + 1, 999)
                tKompleksoPavadinimas = Split(tKompleksoPavadinimas, " -=")(0)

                .UsedRange.Replace("@KainuLygis", tSkirstomMax)
                .UsedRange.Replace("@Vadovas", tVadovas)
                .UsedRange.Replace("@Uzsakovas", tUzsakovas)
                .UsedRange.Replace("@Rangovas", tRangovas)
                .UsedRange.Replace("@Sutartis", tSutartis)
                .UsedRange.Replace("@SamatosKodas", tSamatosKodas)
                .UsedRange.Replace("@Samata", tSamatosPavadinimas)
                .UsedRange.Replace("@Objektas", tObjektoPavadinimas)
                .UsedRange.Replace("@ObjektoKodas", tObjektoKodas)
                .UsedRange.Replace("@Kompleksas", tKompleksoPavadinimas)
                .UsedRange.Replace("@KompleksoKodas", tKompleksoKodas)
                .UsedRange.Replace("@Nuo", frmMain.BarEditItem2.EditValue)
                .UsedRange.Replace("@Iki", frmMain.BarEditItem3.EditValue)

                If InStr(tValiuta, "*") > 0 Then
                    MsgBox("Sąmatose ar aktuose skiriasi valiuta!", MsgBoxStyle.Critical, "Dėmesio!")
                Else
                    frmMain.RepositoryItemRadioGroup3.Items(0).Description = tValiuta & ", ct"
                    frmMain.RepositoryItemRadioGroup3.Items(1).Description = tValiuta
                    frmMain.RepositoryItemRadioGroup3.Items(2).Description = "tūkst. " & tValiuta
                End If

                If frmMain.optionsNumberFormat.EditValue = 3 Then
                    .UsedRange.Replace("@SkaiciuFormatas", "tūkst. " & tValiuta)
                ElseIf frmMain.optionsNumberFormat.EditValue = 2 Then
                    .UsedRange.Replace("@SkaiciuFormatas", tValiuta)
                Else
                    .UsedRange.Replace("@SkaiciuFormatas", tValiuta & ", ct")
                End If
            End With
        End If
        Finally
            frmMain.WorkbookView1.ReleaseLock()
        End Try
        Return ("")
    End Function


End Module
