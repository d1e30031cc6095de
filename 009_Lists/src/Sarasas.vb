' Mirrors a folder tree in a four-level DevExpress TreeList (Kompleksas, Objektas, Samata, Aktas),
' where each folder is named "CODE NAME -=" plus a variant digit, an a/u active flag and an e/c
' expanded flag. LoadList walks the root folder held in the list's Tag, and each Load*_DEVX
' routine appends nodes one level down. Each node Tag holds the folder path plus "|" fields, and
' later code reads the number of fields as the node's level. The *_New routines run a dialog,
' create a folder with properties.dat and, for Samata and Aktas, a workbook, then append the node
' directly. Variant, rename, search, template-list and cleanup helpers follow the same naming.
Imports System.IO
Imports DevExpress.XtraTreeList.Nodes
Imports SpreadsheetGear
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraEditors
Imports Windows7.DesktopIntegration.WindowsForms

Module Sarasas
    ''' <summary>
    ''' Raised at the start of LoadList and ClearList and lowered when they finish; nothing in this
    ''' module reads it.
    ''' </summary>
    Public Loading As Boolean
    ''' <summary>
    ''' Longest name kept in a folder name. A longer name is cut to its first 50 characters plus
    ''' "...", and the full text goes into properties.dat. The loaders show that saved text whenever
    ''' a folder name ends in "...", so a 60-character name gives a 53-character name part on disk
    ''' but its full caption in the tree.
    ''' </summary>
    Public Const MaxNameLen = 50
    Public KCopy, KCopy_, OCopy, SCopy As DevExpress.XtraTreeList.Nodes.TreeListNode
    ''' <summary>
    ''' Incremented once per top-level folder by LoadList and ClearList. Divided by
    ''' My.Settings.LastCountOfTopNodes and multiplied by 100, it drives the taskbar progress: 5
    ''' folders of a remembered 20 show 25.
    ''' </summary>
    Public TopNodeCounter As Long
    ''' <summary>
    ''' Millisecond accumulators. In this module only _timer2 is added to, with the time
    ''' LoadSamatos_DEVX spends starting its directory enumeration.
    ''' </summary>
    Public _timer1 As Double = 0
    Public _timer2 As Double = 0
    Public _timer3 As Double = 0
    Public _timer4 As Double = 0
    Public _timer5 As Double = 0

    ''' <summary>
    ''' Per-level load timers. _timerK gets the whole duration of LoadList. _timerO, _timerS and
    ''' _timerA are added to once per child node, each time with the time elapsed since their loader
    ''' call began, so one call adds a growing series of partial durations rather than one total.
    ''' </summary>
    Public _timerK As Double = 0
    Public _timerO As Double = 0
    Public _timerS As Double = 0
    Public _timerA As Double = 0

    ''' <summary>
    ''' Returns the first control on frmMain's selected tab whose name contains "TreeList", cast to
    ''' a TreeList, or Nothing when the tab has none. The Tag of that list is the root folder that
    ''' LoadList and Kompleksas_New build on.
    ''' </summary>
    Public Function GetSelectedList() As DevExpress.XtraTreeList.TreeList
        For Each MyControl In frmMain.TabControl1.SelectedTab.Controls
            If InStr(MyControl.name, "TreeList") > 0 Then Return DirectCast(MyControl, DevExpress.XtraTreeList.TreeList)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Finds the next free number among siblings. The first space-separated word of each node's
    ''' column 0 is checked against the level's letter, the characters after the letter go through
    ''' Val, and the largest result is kept. Level 0 scans the top nodes of TLW; levels 1, 2 and 3
    ''' scan Node's children for O, S and A codes, so Node is required above level 0. Val stops at
    ''' the first non-digit, so "O12b" counts as 12.
    ''' </summary>
    Public Function GetNewCode(ByRef TLW As TreeList, Level As Integer, Optional ByRef Node As DevExpress.XtraTreeList.Nodes.TreeListNode = Nothing) As String
        Dim Code As String
        Dim MaxNumber As Long
        If Level = 0 Then
            For Each Kompleksas In TLW.Nodes
                Dim Number = Split(Kompleksas.getvalue(0), " ")(0)
                If Number Like "K*" AndAlso Val(Mid(Number, 2, 999)) > MaxNumber Then MaxNumber = Val(Mid(Number, 2, 999))
            Next
        Else
            ' Level 3 and any higher level fall back to the A prefix.
            If Level = 1 Then Code = "O*" Else If Level = 2 Then Code = "S*" Else Code = "A*"
            For Each Objektas In Node.Nodes
                Dim Number = Split(Objektas.getvalue(0), " ")(0)
                If Number Like Code AndAlso Val(Mid(Number, 2, 999)) > MaxNumber Then MaxNumber = Val(Mid(Number, 2, 999))
            Next
        End If
        ' Zero-pads to at least three digits without cutting longer numbers. A largest of 7 gives
        ' "008" and 998 gives "999"; 999 gives "1000", because the length taken is then 4. With no
        ' matching siblings the result is "001".
        Return Right("000" & MaxNumber + 1, Math.Max(3, Len("" & MaxNumber + 1)))
    End Function

    ''' <summary>
    ''' Returns True when the code is already taken, that is, when the folder part of tPath directly
    ''' holds a folder whose name starts with tCode and a space and contains " -=". For example,
    ''' tCode "O003" finds "O003 Name -=1ae". A bare "S", in any case and with surrounding spaces,
    ''' returns False before the disk is touched.
    ''' </summary>
    Public Function CheckCode(ByVal tPath As String, ByVal tCode As String, ByVal tName As String) As Boolean
        If UCase(Trim(tCode)) = "S" Then Return False
        ' Any "|" fields of a node tag are cut away, so only the folder path is searched.
        tPath = Split(tPath, "|")(0)
        Dim Duplicates = My.Computer.FileSystem.GetDirectories(tPath, FileIO.SearchOption.SearchTopLevelOnly, tCode & " * -=*")
        Return Duplicates.Count > 0
    End Function

    ''' <summary>
    ''' Rejects text containing a backslash, slash, asterisk, question mark, double quote, angle
    ''' bracket or "|". Besides being refused in Windows folder names, "|" is the field separator in
    ''' node tags. A "*" or "?" in a name would also act as a wildcard in ShowVariants_DEVX, which
    ''' uses names inside search patterns.
    ''' </summary>
    Public Function ValidForFolder(ByVal s As String) As Boolean
        If s.Contains("\") Or s.Contains("/") Or s.Contains("*") Or s.Contains("?") Or
            s.Contains("""") Or s.Contains("<") Or s.Contains(">") Or s.Contains("|") Then Return False
        Return True
    End Function

#Region "BUSINESS LOGIC"

    ''' <summary>
    ''' Creates a new Kompleksas. It proposes the next K code and fills frmKompleksas and its combo
    ''' boxes from the user's list files. On OK it creates the folder, writes properties.dat and
    ''' adds the node through LoadKompleksas_DEVX. A failure after OK is reported in a message box,
    ''' and the form is closed in every case.
    ''' </summary>
    Public Sub Kompleksas_New(ByRef TLW As TreeList)
        Dim Code = "K" & GetNewCode(TLW, 0)
        Dim Kompleksas As String = ""
        With frmKompleksas
            .TextBox1.Text = Code
            .TextBox1.Tag = Code
            ' Label1.Tag receives the Tag of the selected list, the root folder the new folder
            ' will be created in.
            .Label1.Tag = GetSelectedList.Tag
            .TextBox2.Text = ""
            LoadComboList(.ComboUzsakovas, "uzsakovai.dat")
            LoadComboList(.ComboRangovas, "rangovai.dat")
            LoadComboList(.ComboSutartis, "sutartys.dat")
            LoadComboList(.ComboVadovas, "vadovai.dat")
            If .ShowDialog() = DialogResult.OK Then
                Try
                    .TextBox2.Text = Trim(.TextBox2.Text)
                    .TextBox1.Text = Trim(.TextBox1.Text)
                    ' A non-empty Button4.Tag skips creation altogether and rebuilds the whole
                    ' list with LoadList.
                    If .Button4.Tag = "" Then
                        ' Here the full name is stored in Kompleksas only when it gets cut, so the
                        ' sixth properties line is empty otherwise. LoadList and
                        ' LoadKompleksas_DEVX read that line only when the folder name ends in
                        ' "...", so both cases show the right caption.
                        If Len(.TextBox2.Text) > MaxNameLen Then
                            Kompleksas = .TextBox2.Text
                            .TextBox2.Text = Left(.TextBox2.Text, MaxNameLen) & "..."
                        End If
                        ' TLW.Tag is joined to the folder name without a separator, so it must
                        ' already end with one. The suffix "-=1ae" marks variant 1, active and
                        ' expanded.
                        My.Computer.FileSystem.CreateDirectory(TLW.Tag & .TextBox1.Text & " " & .TextBox2.Text & " -=1ae")
                        ' properties.dat for a Kompleksas holds six lines in this order: the four
                        ' combo values, the notes text and the full name. The loaders skip five
                        ' lines and take the sixth.
                        Dim tWrite = My.Computer.FileSystem.OpenTextFileWriter(TLW.Tag & .TextBox1.Text & " " & .TextBox2.Text & " -=1ae\properties.dat", False)
                        tWrite.WriteLine(.ComboUzsakovas.Text)
                        tWrite.WriteLine(.ComboRangovas.Text)
                        tWrite.WriteLine(.ComboSutartis.Text)
                        tWrite.WriteLine(.ComboVadovas.Text)
                        tWrite.WriteLine(.TextBoxPastabos.Text)
                        tWrite.WriteLine(Kompleksas)
                        tWrite.Close()
                        ' Appends just this node, with its variants and child objects, instead of
                        ' reloading the whole list.
                        LoadKompleksas_DEVX(TLW, TLW.Tag & .TextBox1.Text & " " & .TextBox2.Text & " -=1ae")
                    Else
                        LoadList(TLW)
                    End If
                Catch ex As Exception
                    MsgBox("Klaida kuriant kompleksą: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
                End Try
            End If
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Creates a new Objektas under Kompleksas node K in the same way as Kompleksas_New. The node
    ''' is appended directly with a one-field tag (the folder path and "|0"), the shape
    ''' LoadObjektai_DEVX gives, which later code reads as level 1. Exceptions after OK are
    ''' discarded without a message.
    ''' </summary>
    Public Sub Objektas_New(ByRef K As DevExpress.XtraTreeList.Nodes.TreeListNode)
        Dim Code = "O" & GetNewCode(K.TreeList, 1, K)
        Dim Objektas As String = ""
        With frmObjektas
            .TextBox1.Text = Code
            .TextBox1.Tag = Code
            ' The tag of a Kompleksas has no "|" part, so K.Tag can be used as a folder path as it
            ' is.
            .Label1.Tag = K.Tag
            .TextBox2.Text = ""

            If .ShowDialog() = DialogResult.OK Then
                Try
                    .TextBox2.Text = Trim(.TextBox2.Text)
                    .TextBox1.Text = Trim(.TextBox1.Text)
                    If .Button4.Tag = "" Then
                        ' Unlike in Kompleksas_New, the full name is always stored, and the node
                        ' caption uses it rather than the possibly cut folder name.
                        Objektas = .TextBox2.Text
                        If Len(.TextBox2.Text) > MaxNameLen Then
                            .TextBox2.Text = Left(.TextBox2.Text, MaxNameLen) & "..."
                        End If
                        My.Computer.FileSystem.CreateDirectory(K.Tag & "\" & .TextBox1.Text & " " & .TextBox2.Text & " -=1ae")
                        Dim tWrite = My.Computer.FileSystem.OpenTextFileWriter(K.Tag & "\" & .TextBox1.Text & " " & .TextBox2.Text & " -=1ae\properties.dat", False)
                        ' Only the text before the first ". " of the comboSkyrius choice is
                        ' stored, so "3. Some text" is saved as "3".
                        tWrite.WriteLine(Split(.comboSkyrius.Text, ". ")(0))
                        tWrite.WriteLine(.comboVadovas.Text)
                        tWrite.WriteLine(.TextBoxPastabos.Text)
                        tWrite.WriteLine(Objektas)
                        tWrite.Close()
                        ' --------
                        Dim ThisNode = K.TreeList.AppendNode(New Object() {.TextBox1.Text & " " & Objektas}, K, K.Tag & IO.Path.DirectorySeparatorChar & .TextBox1.Text & " " & .TextBox2.Text & " -=1ae" & "|" & 0)
                        ' --------
                    Else
                        ' A non-empty Button4.Tag clears and reloads K's children from disk
                        ' instead of creating a folder.
                        LoadObjektai_DEVX(K, True)
                    End If
                Catch ex As Exception
                End Try
            End If
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Creates a new Samata under Objektas node O. It makes the folder and properties.dat as for
    ''' the other levels and copies in samata.xls. The workbook comes from the one picked in the
    ''' dialog (the form's Tag) or else from the chosen Templates file. It then starts estimate.exe
    ''' on the workbook and appends the node. On failure, the folder is deleted only when this call
    ''' created it.
    ''' </summary>
    Public Sub Samata_New(ByRef O As DevExpress.XtraTreeList.Nodes.TreeListNode)
        Dim Tag, tPath, SamatosTipas, Code As String
        Code = "S" & GetNewCode(O.TreeList, 2, O)
        ' This suffix is appended to the workbook path on the estimate.exe command line: "|N" by
        ' default, or "|NO" when the dialog asks for the workbook to be opened at once.
        Dim blnProtected As String = "|N"
        Dim Samata As String = ""
        ' Stays empty when the target folder already existed, so the rollback in the Catch never
        ' removes a folder this call did not make.
        Dim NewFolder As String = ""
        With frmSamata
            .TextBox1.Text = Code
            .TextBox1.Tag = Code
            .Label1.Tag = O.Tag
            .TextBox2.Text = ""
            LoadTemplates(.ComboSablonas, "samata")
            If .ShowDialog() = DialogResult.OK Then
                Try
                    Tag = O.Tag
                    tPath = Split(Tag, "|")(0)
                    ' The Objektas tag's second field is carried into the new node's tag
                    ' unchanged; for example, "...\O001 X -=1ae|0" gives SamatosTipas "0".
                    SamatosTipas = Split(Tag, "|")(1)
                    .TextBox2.Text = Trim(.TextBox2.Text)
                    .TextBox1.Text = Trim(.TextBox1.Text)
                    ' When no name was typed and a source workbook was chosen, the name is taken
                    ' from the first line of the .dat file beside that workbook. That file is
                    ' found by replacing ".xls" with ".dat" in the workbook path.
                    If Trim(.TextBox2.Text) = "" AndAlso .Tag <> "" Then
                        Dim tReadText = My.Computer.FileSystem.OpenTextFileReader(Replace(.Tag, ".xls", ".dat"))
                        .TextBox2.Text = tReadText.ReadLine()
                        tReadText.Close()
                    End If
                    Samata = .TextBox2.Text
                    If Len(.TextBox2.Text) > MaxNameLen Then
                        .TextBox2.Text = Left(.TextBox2.Text, MaxNameLen) & "..."
                    End If
                    ' The folder is recorded for rollback only if it is new, because
                    ' CreateDirectory leaves an existing folder as it is and gives no sign of it.
                    If Not My.Computer.FileSystem.DirectoryExists(tPath & "\" & .TextBox1.Text & " " & .TextBox2.Text & " -=1ae") Then NewFolder = tPath & "\" & .TextBox1.Text & " " & .TextBox2.Text & " -=1ae"
                    My.Computer.FileSystem.CreateDirectory(tPath & "\" & .TextBox1.Text & " " & .TextBox2.Text & " -=1ae")
                    ' properties.dat for a Samata holds three lines: the ComboSudarytojas text,
                    ' the notes and the full name. LoadSamatos_DEVX and RenameInDocuments_samata
                    ' read the third line.
                    Dim tWrite = My.Computer.FileSystem.OpenTextFileWriter(tPath & "\" & .TextBox1.Text & " " & .TextBox2.Text & " -=1ae\properties.dat", False)
                    tWrite.WriteLine(.ComboSudarytojas.Text)
                    tWrite.WriteLine(.TextBoxPastabos.Text)
                    tWrite.WriteLine(Samata)
                    tWrite.Close()
                    If .Tag <> "" Then
                        My.Computer.FileSystem.CopyFile(.Tag, tPath & "\" & .TextBox1.Text & " " & .TextBox2.Text & " -=1ae\samata.xls")
                    Else
                        ' Templates sits in the parent of the application folder. The file name is
                        ' "samata.", then the combo text, then ".xls", which reverses how
                        ' LoadTemplates built the list.
                        Dim RealSourcePath = Directory.GetParent(Application.StartupPath).FullName & "\Templates\samata." & .ComboSablonas.Text & ".xls"
                        My.Computer.FileSystem.CopyFile(RealSourcePath, tPath & "\" & .TextBox1.Text & " " & .TextBox2.Text & " -=1ae\samata.xls")
                    End If
                    Dim PassToExcel = tPath & IO.Path.DirectorySeparatorChar & .TextBox1.Text & " " & .TextBox2.Text & " -=1ae" & IO.Path.DirectorySeparatorChar & "samata.xls"
                    If .checkOpenImmediately.Checked Then blnProtected &= "O"
                    ' The path and the "|N" or "|NO" suffix form one argument string, such as
                    ' "...\S004 Name -=1ae\samata.xls|NO".
                    Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "estimate.exe " & PassToExcel & blnProtected, AppWinStyle.MinimizedFocus)

                    ' --------
                    Dim ThisNode = O.TreeList.AppendNode(New Object() {.TextBox1.Text & " " & Samata}, O, tPath & IO.Path.DirectorySeparatorChar & .TextBox1.Text & " " & .TextBox2.Text & " -=1ae" & "|" & SamatosTipas & "|" & 0)
                    ' The node appended above has a two-field tag, path|type|0, the same shape
                    ' LoadSamatos_DEVX gives; ExpandAll then shows the new child.
                    O.ExpandAll()
                    ' --------
                Catch ex As Exception
                    Try
                        ' Errors during cleanup are ignored so that the original error message is
                        ' still shown.
                        If NewFolder <> "" Then FileIO.FileSystem.DeleteDirectory(NewFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    Catch
                    End Try
                    MsgBox("Klaida kuriant sąmatą: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
                End Try
            End If
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Creates a new Aktas under Samata node S. The new act continues from the latest earlier act
    ''' when one exists and otherwise starts from the parent samata.xls; NuoSamatos forces the
    ''' second case. The copied workbook gets item rows, price level and currency cells through
    ''' frmDOCtoDOC's two SpreadsheetGear views. Its quantity and remainder cells are then set by
    ''' the chosen radio button, and the result is saved, opened in estimate.exe and appended as a
    ''' node.
    ''' </summary>
    Public Sub Aktas_New(ByRef S As DevExpress.XtraTreeList.Nodes.TreeListNode, Optional NuoSamatos As Boolean = False)
        Dim AktoKodas, tPath, Tag As String
        AktoKodas = "A" & GetNewCode(S.TreeList, 3, S)
        Dim tProtected As String = "|N"
        Dim Operacija As String = ""
        Dim VariantNumber As Integer = 0
        Dim LastSamataCode As String = ""
        Dim LastSamata As String = ""
        Dim LastTemplate As String = ""
        Dim SamatosKodas As String = ""

        ' Only active folders, with "a" in the flag position, count as earlier acts.
        Dim Aktai = My.Computer.FileSystem.GetDirectories(Split(S.Tag, "|")(0), FileIO.SearchOption.SearchTopLevelOnly, "* -=?a?")
        If Aktai.Count > 0 Then
            For Each Sdir In Aktai
                ' An act folder is named "CODE START-END -=flags". After the code and flags are
                ' dropped, the text is two equal-length date strings joined by "-". For a
                ' 21-character text, the end half starts at (21+1)\2+1 = 12, and the start half is
                ' the first 21\2 = 10 characters.
                SamatosKodas = Split(Sdir, IO.Path.DirectorySeparatorChar)(UBound(Split(Sdir, IO.Path.DirectorySeparatorChar)))
                SamatosKodas = Mid(SamatosKodas, InStr(SamatosKodas, " ") + 1, 999) 'Nuo kelintos simbolio eina kodas
                SamatosKodas = Split(SamatosKodas, " -=")(0) 'Iki kurios paskutinės raidės eina kodas
                If LastSamata = "" Then LastSamata = Mid(SamatosKodas, (Len(SamatosKodas) + 1) \ 2 + 1, 999)
                ' Keeps the folder whose end date is latest. On a tie the later folder in
                ' enumeration order wins, because the test is >=. The first folder seeds
                ' LastSamata, so it is compared with itself and is always taken at first.
                If CDate(Mid(SamatosKodas, (Len(SamatosKodas) + 1) \ 2 + 1, 999)) >= CDate(LastSamata) Then
                    LastSamataCode = Left(SamatosKodas, Len(SamatosKodas) \ 2)
                    LastSamata = Mid(SamatosKodas, (Len(SamatosKodas) + 1) \ 2 + 1, 999)
                    LastTemplate = Sdir
                End If
            Next
            ' Operacija becomes "A" whenever at least one earlier act exists, even if NuoSamatos
            ' then discards it; it appears only in the marker written at the end.
            Operacija = "A"
        End If

        ' Starting from the samata ignores earlier acts: an empty LastTemplate selects the
        ' samata.xls branches below.
        If NuoSamatos = True Then LastTemplate = ""

        With frmAktas
            .TextBox1.Text = AktoKodas
            .TextBox1.Tag = AktoKodas
            .Label1.Tag = S.Tag
            LoadTemplates(.ComboSablonas, "aktas")
            ' Preselects the current calendar month, from its first day to one month later minus
            ' one day, which is the month's last day.
            .MonthCalendar1.SetSelectionRange(Now.Year & "." & Now.Month & ".01", (CDate(Now.Year & "." & Now.Month & ".01")).AddMonths(1).AddDays(-1))
            If .ShowDialog() = DialogResult.OK Then
                Try
                    Tag = S.Tag
                    tPath = Split(Tag, "|")(0)
                    SamatosKodas = Split(Tag, "|")(1)
                    ' The folder name and the node caption are the code plus the selected range in
                    ' short date form, so the running culture's date format decides both. This is
                    ' the text the scan above splits in half.
                    Dim AktoData = .TextBox1.Text & " " & .MonthCalendar1.SelectionStart.ToShortDateString & "-" & .MonthCalendar1.SelectionEnd.ToShortDateString
                    My.Computer.FileSystem.CreateDirectory(tPath & "\" & AktoData & " -=1ae")
                    ' properties.dat for an act holds three lines: ComboSudarytojas, the notes and
                    ' ComboVykdytojas. No full name is stored, because the name is built from the
                    ' dates.
                    Dim tWrite = My.Computer.FileSystem.OpenTextFileWriter(tPath & "\" & AktoData & " -=1ae\properties.dat", False)
                    tWrite.WriteLine(.ComboSudarytojas.Text)
                    tWrite.WriteLine(.TextBoxPastabos.Text)
                    tWrite.WriteLine(.ComboVykdytojas.Text)
                    tWrite.Close()
                    ' A continued act starts as a copy of the latest act's workbook; a fresh one
                    ' starts from the chosen Templates file.
                    If LastTemplate <> "" Then
                        My.Computer.FileSystem.CopyFile(LastTemplate & "\aktas.xls", tPath & "\" & AktoData & " -=1ae\aktas.xls")
                    Else
                        My.Computer.FileSystem.CopyFile(Directory.GetParent(Application.StartupPath).FullName & "\Templates\aktas." & .ComboSablonas.Text & ".xls", tPath & "\" & AktoData & " -=1ae\aktas.xls")
                    End If

                    Dim Mypath = tPath & IO.Path.DirectorySeparatorChar & AktoData & " -=1ae" & IO.Path.DirectorySeparatorChar & "aktas.xls"

                    ' wbTo holds the new act throughout and stays locked until it is saved. wbFrom
                    ' is opened twice, first on the samata (fresh acts only) and then on the
                    ' template, and each time it is locked and released around its own use. All
                    ' workbooks in a view are closed before each Open.
                    With frmDOCtoDOC
                        With .wbTo
                            .GetLock()
                            .ActiveWorkbookSet.Workbooks.Close()
                            .ActiveWorkbookSet.Workbooks.Open(Mypath)
                        End With

                        Dim tLastVal As String = ""
                        Dim tLastCVP As String = ""
                        Dim ValiutosKursas As String = ""
                        Dim ValiutosKodas As String = ""
                        Dim tLastMetodika As String = ""
                        Dim LastVal As Long

                        ' Fresh act: every row from two rows under cEilNr through one row under
                        ' Total is copied from the samata into the act, at the same offset under
                        ' the act's own cEilNr. LastVal is that row count, and it bounds every
                        ' later row loop.
                        If LastTemplate = "" Then
                            With .wbFrom
                                .GetLock()
                                .ActiveWorkbookSet.Workbooks.Close()
                                .ActiveWorkbookSet.Workbooks.Open(tPath & "\samata.xls")
                                ' KainuLygis is read as the text of the first cell of that named
                                ' range; the other values come from single named cells.
                                tLastVal = .ActiveWorksheet.Range("KainuLygis").Cells(0, 0).Text
                                tLastCVP = .ActiveWorksheet.Cells("KainuLygis_kodas").Text
                                ValiutosKursas = .ActiveWorksheet.Cells("Valiuta_Kursas").Text
                                ValiutosKodas = .ActiveWorksheet.Cells("Valiuta_Kodas").Text
                                ' Metodika is read inside its own Try, so a samata without that
                                ' name still goes through.
                                Try
                                    tLastMetodika = .ActiveWorksheet.Cells("Metodika").Text
                                Catch ex As Exception
                                End Try

                                With .ActiveWorksheet
                                    Dim tRange = .Range(.Cells("cEilNr").Offset(2, 0).Row & ":" & .Cells("Total").Offset(1, 3).Row)
                                    LastVal = tRange.RowCount
                                    .Range(.Cells("cEilNr").Offset(2, 0).Row & ":" & .Cells("Total").Offset(1, 3).Row) _
                                         .Copy(frmDOCtoDOC.wbTo.ActiveWorksheet.Range(frmDOCtoDOC.wbTo.ActiveWorksheet.Cells("cEilNr").Offset(2, 0).Row & ":" & frmDOCtoDOC.wbTo.ActiveWorksheet.Cells("cEilNr").Offset(2, 0).Row))
                                End With

                                .ReleaseLock()

                            End With
                        Else
                            ' Continued act: the same four values are read from the copied earlier
                            ' act, and LastVal counts its item rows the same way, without copying
                            ' any rows.
                            With .wbTo.ActiveWorksheet
                                tLastVal = frmDOCtoDOC.wbTo.ActiveWorksheet.Range("KainuLygis").Cells(0, 0).Text
                                tLastCVP = frmDOCtoDOC.wbTo.ActiveWorksheet.Cells("KainuLygis_kodas").Text
                                ValiutosKursas = frmDOCtoDOC.wbTo.ActiveWorksheet.Cells("Valiuta_Kursas").Text
                                ValiutosKodas = frmDOCtoDOC.wbTo.ActiveWorksheet.Cells("Valiuta_Kodas").Text

                                Dim tRange = .Range(.Cells("cEilNr").Offset(2, 0).Row & ":" & .Cells("Total").Offset(1, 3).Row)
                                LastVal = tRange.RowCount
                            End With
                        End If

                        ' In both cases the header, meaning every row from the top down to the
                        ' cEilNr row, is replaced by the chosen template's header. The four saved
                        ' values are written back into it afterwards, so prices and currency carry
                        ' over under the template's layout.
                        With .wbFrom
                            .GetLock()
                            .ActiveWorkbookSet.Workbooks.Close()
                            .ActiveWorkbookSet.Workbooks.Open(Directory.GetParent(Application.StartupPath).FullName & "\Templates\aktas." & frmAktas.ComboSablonas.Text & ".xls")
                            With .ActiveWorksheet
                                .Range("1:" & .Cells("cEilNr").Row) _
                                    .Copy(frmDOCtoDOC.wbTo.ActiveWorksheet.Range("A1"))
                            End With
                            .ReleaseLock()
                        End With
                        frmDOCtoDOC.wbTo.ActiveWorksheet.Cells("KainuLygis_kodas").Value = tLastCVP
                        frmDOCtoDOC.wbTo.ActiveWorksheet.Cells("Valiuta_Kursas").Value = ValiutosKursas
                        frmDOCtoDOC.wbTo.ActiveWorksheet.Cells("Valiuta_Kodas").Value = ValiutosKodas
                        ' The price level is assigned through FormulaR1C1, so text that reads as a
                        ' number or formula is parsed rather than stored as plain text.
                        frmDOCtoDOC.wbTo.ActiveWorksheet.Cells("KainuLygis").FormulaR1C1 = tLastVal

                        Dim ArrayOfHideRows As String = ""
                        Dim FirstMergedRowToHide As Long = 0
                        Dim LastMergedRowToHide As Long = 0

                        With .wbTo
                            With .ActiveWorksheet
                                ' Fresh act only: two blank cells are inserted into each of the
                                ' LastVal+1 rows under the cSamatinisKiekis header, pushing those
                                ' rows' cells right by two columns. The Catch retries the insert
                                ' when it fails.
                                If LastTemplate = "" Then
                                    Dim tRange = .Cells("cSamatinisKiekis").Offset(1, 0).Address
                                    Try
                                        .Range(.Cells("cSamatinisKiekis").Offset(1, 0).Address & ":" & .Cells("cSamatinisKiekis").Offset(1 + LastVal, 0).Address).Insert(InsertShiftDirection.Right)
                                        .Range(.Cells("cSamatinisKiekis").Offset(1, 0).Address & ":" & .Cells("cSamatinisKiekis").Offset(1 + LastVal, 0).Address).Insert(InsertShiftDirection.Right)
                                    Catch ex As Exception
                                        ' The fallback unmerges merged cells in the
                                        ' cSamatinisKiekis column first and records each as
                                        ' "column:last column:row|", so they can be merged again after
                                        ' the insert.
                                        Dim tRow1 = .Cells("cSamatinisKiekis").Row
                                        For tRow = tRow1 To .Cells("cSamatinisKiekis").Row + LastVal
                                            If .Cells(tRow, .Cells("cSamatinisKiekis").Column).MergeCells Then
                                                FirstMergedRowToHide = .Cells(tRow, .Cells("cSamatinisKiekis").Column).MergeArea.Column
                                                LastMergedRowToHide = .Cells(tRow, .Cells("cSamatinisKiekis").Column).MergeArea.Column + .Cells(tRow, .Cells("cSamatinisKiekis").Column).MergeArea.ColumnCount - 1
                                                ArrayOfHideRows &= FirstMergedRowToHide & ":" & LastMergedRowToHide & ":" & tRow & "|"
                                                .Cells(tRow, .Cells("cSamatinisKiekis").Column).MergeArea.UnMerge()
                                            End If
                                        Next tRow
                                        .Range(.Cells("cSamatinisKiekis").Offset(1, 0).Address & ":" & .Cells("cSamatinisKiekis").Offset(1 + LastVal, 0).Address).Insert(InsertShiftDirection.Right)
                                        .Range(.Cells("cSamatinisKiekis").Offset(1, 0).Address & ":" & .Cells("cSamatinisKiekis").Offset(1 + LastVal, 0).Address).Insert(InsertShiftDirection.Right)
                                    End Try
                                    ' Total is redefined on the SAMATA sheet as the cSuma cell
                                    ' LastVal rows below its header, Netto as the cSuma cell of
                                    ' the pasted "4000-01" row.
                                    .Names.Add("Total", "=SAMATA!" & .Cells("cSuma").Offset(LastVal, 0).Address)
                                    .Names.Add("Netto", "=SAMATA!" & .Cells(.Cells("cPozymis").EntireColumn.Find("4000-01", .Cells("cPozymis"), FindLookIn.Values, LookAt.Whole).Row, .Cells("cSuma").Column).Address)
                                    ' Copies the values, not the formulas, of the cKiekis rows
                                    ' into the cSamatinisKiekis rows, so those cells hold plain
                                    ' numbers that do not follow later edits.
                                    .Range(.Cells("cKiekis").Offset(1, 0).Address & ":" & .Cells("cKiekis").Offset(1 + LastVal, 0).Address).Copy(.Range(.Cells("cSamatinisKiekis").Offset(1, 0).Address & ":" & .Cells("cSamatinisKiekis").Offset(1 + LastVal, 0).Address), PasteType.Values)
                                    .Range(.Cells("cSamatinisKiekis").Offset(1, 0).Address & ":" & .Cells("cSamatinisKiekis").Offset(1 + LastVal, 0).Address).Font.Color = System.Drawing.Color.DarkGray
                                    .Range(.Cells("cLikutis").Offset(1, 0).Address & ":" & .Cells("cLikutis").Offset(1 + LastVal, 0).Address).Font.Color = System.Drawing.Color.DarkGray


                                    ' Re-merges each recorded area, widened by the two inserted
                                    ' columns, but only when it reached past the cSamatinisKiekis
                                    ' column. For example, entry "5:8:20" with cSamatinisKiekis in
                                    ' column 6 merges row 20 from column 5 to column 10.
                                    If InStr(ArrayOfHideRows, "|") > 0 Then
                                        ' Drops the trailing "|" so that Split yields no empty
                                        ' last entry.
                                        ArrayOfHideRows = Left(ArrayOfHideRows, Len(ArrayOfHideRows) - 1)
                                        Dim tRowCount As Long = 0
                                        For tRow = 0 To UBound(Split(ArrayOfHideRows, "|"))
                                            FirstMergedRowToHide = CLng(Split(Split(ArrayOfHideRows, "|")(tRow), ":")(0))
                                            LastMergedRowToHide = Split(Split(ArrayOfHideRows, "|")(tRow), ":")(1)
                                            tRowCount = Split(Split(ArrayOfHideRows, "|")(tRow), ":")(2)
                                            If LastMergedRowToHide > .Cells("cSamatinisKiekis").Column Then .Cells(tRowCount, FirstMergedRowToHide, tRowCount, LastMergedRowToHide + 2).Merge()
                                        Next tRow
                                    End If

                                    ' Option 1 sets the quantity of plain rows to 0 (keeping any
                                    ' formula) and gives every item row the remainder formula. A
                                    ' row is an item when its cPozymis value is below 2000 or is
                                    ' 3001. A blank cPozymis gives Val 0 and counts as an item.
                                    ' Only blank or "3001" rows have their quantity changed.
                                    If frmAktas.RadioButton1.Checked Then
                                        VariantNumber = 1
                                        For tRow = .Cells("cKiekis").Row + 1 To .Cells("cKiekis").Row + LastVal + 1
                                            If (Val(.Cells(tRow, .Cells("cPozymis").Column).Text) < 2000 Or Val(.Cells(tRow, .Cells("cPozymis").Column).Text) = 3001) Then
                                                If (.Cells(tRow, .Cells("cPozymis").Column).Text = "" Or .Cells(tRow, .Cells("cPozymis").Column).Text = "3001") _
                                                    AndAlso Not .Cells(tRow, .Cells("cKiekis").Column).HasFormula Then .Cells(tRow, .Cells("cKiekis").Column).FormulaR1C1 = 0
                                                ' This R1C1 formula is relative to the cLikutis
                                                ' cell: the cell one column to its left minus the
                                                ' cell two columns to its left.
                                                .Cells(tRow, .Cells("cLikutis").Column).FormulaR1C1 = "=RC[-1]-RC[-2]"
                                            End If
                                        Next tRow
                                    ElseIf frmAktas.RadioButton2.Checked Then
                                        ' Option 2 fills the quantity as a percentage, with
                                        ' TextBox2 holding the percent. With RadioButton4 the
                                        ' percentage is taken of the cell's own current quantity,
                                        ' otherwise of the cLikutis value; 25 percent of 200 gives
                                        ' 50. Cells that hold a formula are left alone.
                                        VariantNumber = 2
                                        For tRow = .Cells("cKiekis").Row + 1 To .Cells("cKiekis").Row + LastVal + 1
                                            If (Val(.Cells(tRow, .Cells("cPozymis").Column).Text) < 2000 Or Val(.Cells(tRow, .Cells("cPozymis").Column).Text) = 3001) Then
                                                If (.Cells(tRow, .Cells("cPozymis").Column).Text = "" Or .Cells(tRow, .Cells("cPozymis").Column).Text = "3001") _
                                                    AndAlso Not .Cells(tRow, .Cells("cKiekis").Column).HasFormula Then
                                                    If frmAktas.RadioButton4.Checked Then .Cells(tRow, .Cells("cKiekis").Column).FormulaR1C1 = .Cells(tRow, .Cells("cKiekis").Column).Value * Val(frmAktas.TextBox2.Text) / 100 Else .Cells(tRow, .Cells("cKiekis").Column).FormulaR1C1 = .Cells(tRow, .Cells("cLikutis").Column).Value * Val(frmAktas.TextBox2.Text) / 100
                                                End If
                                                .Cells(tRow, .Cells("cLikutis").Column).FormulaR1C1 = "=RC[-1]-RC[-2]"
                                            End If
                                        Next tRow
                                    Else
                                        ' Any other choice keeps the copied quantities and only
                                        ' writes the remainder formula.
                                        VariantNumber = 3
                                        For tRow = .Cells("cKiekis").Row + 1 To .Cells("cKiekis").Row + LastVal + 1
                                            If (Val(.Cells(tRow, .Cells("cPozymis").Column).Text) < 2000 Or Val(.Cells(tRow, .Cells("cPozymis").Column).Text) = 3001) Then
                                                .Cells(tRow, .Cells("cLikutis").Column).FormulaR1C1 = "=RC[-1]-RC[-2]"
                                            End If
                                        Next tRow
                                    End If
                                Else
                                    ' Continued act: the previous act's remainder becomes the
                                    ' base. For each item row, Kiekis is the old cLikutis value
                                    ' and NewKiekis the cSamatinisKiekis value, and the new
                                    ' remainder formula subtracts their difference. NewKiekis 100
                                    ' and Kiekis 40 give "=RC[-1]-RC[-2]-60". A negative
                                    ' difference such as -10 gives "--10", which adds 10.
                                    Dim Skirtumas As Double = 0
                                    Dim Kiekis As Double = 0
                                    Dim NewKiekis As Double = 0

                                    .WorkbookSet.Calculation = 0
                                    ' Option 1: blank or "3001" rows restart at quantity 0 unless
                                    ' they hold a formula.
                                    If frmAktas.RadioButton1.Checked Then
                                        For tRow = .Cells("cKiekis").Row + 1 To .Cells("cKiekis").Row + LastVal + 1
                                            If (Val(.Cells(tRow, .Cells("cPozymis").Column).Text) < 2000 Or Val(.Cells(tRow, .Cells("cPozymis").Column).Text) = 3001) Then
                                                If (.Cells(tRow, .Cells("cPozymis").Column).Text = "" Or .Cells(tRow, .Cells("cPozymis").Column).Text = "3001") Then
                                                    Skirtumas = .Cells(tRow, .Cells("cKiekis").Column).Value
                                                    Dim tVal As String = .Cells(tRow, .Cells("cLikutis").Column).Value
                                                    Kiekis = .Cells(tRow, .Cells("cLikutis").Column).Value
                                                    NewKiekis = .Cells(tRow, .Cells("cSamatinisKiekis").Column).Value
                                                    If Not .Cells(tRow, .Cells("cKiekis").Column).HasFormula Then _
                                                    .Cells(tRow, .Cells("cKiekis").Column).FormulaR1C1 = 0
                                                    .Cells(tRow, .Cells("cLikutis").Column).FormulaR1C1 = "=RC[-1]-RC[-2]-" & NewKiekis - Kiekis
                                                Else
                                                    Skirtumas = .Cells(tRow, .Cells("cKiekis").Column).Value
                                                    Kiekis = .Cells(tRow, .Cells("cLikutis").Column).Value
                                                    NewKiekis = .Cells(tRow, .Cells("cSamatinisKiekis").Column).Value
                                                    .Cells(tRow, .Cells("cLikutis").Column).FormulaR1C1 = "=RC[-1]-RC[-2]-" & NewKiekis - Kiekis
                                                End If
                                            End If
                                        Next tRow
                                    ElseIf frmAktas.RadioButton2.Checked Then
                                        For tRow = .Cells("cKiekis").Row + 1 To .Cells("cKiekis").Row + LastVal + 1
                                            If (Val(.Cells(tRow, .Cells("cPozymis").Column).Text) < 2000 Or Val(.Cells(tRow, .Cells("cPozymis").Column).Text) = 3001) Then
                                                If (.Cells(tRow, .Cells("cPozymis").Column).Text = "" Or .Cells(tRow, .Cells("cPozymis").Column).Text = "3001") Then
                                                    Skirtumas = .Cells(tRow, .Cells("cKiekis").Column).Value
                                                    Kiekis = .Cells(tRow, .Cells("cLikutis").Column).Value
                                                    NewKiekis = .Cells(tRow, .Cells("cSamatinisKiekis").Column).Value
                                                    ' Option 2: the quantity is a percentage of the
                                                    ' samata quantity with RadioButton4, otherwise of
                                                    ' the previous remainder Kiekis; cells that hold a
                                                    ' formula keep it.
                                                    If frmAktas.RadioButton4.Checked Then
                                                        If Not .Cells(tRow, .Cells("cKiekis").Column).HasFormula Then
                                                            .Cells(tRow, .Cells("cKiekis").Column).FormulaR1C1 = .Cells(tRow, .Cells("cSamatinisKiekis").Column).Value * Val(frmAktas.TextBox2.Text) / 100
                                                        End If
                                                    Else
                                                        If Not .Cells(tRow, .Cells("cKiekis").Column).HasFormula Then
                                                            .Cells(tRow, .Cells("cKiekis").Column).FormulaR1C1 = Kiekis * Val(frmAktas.TextBox2.Text) / 100
                                                        End If
                                                    End If
                                                    .Cells(tRow, .Cells("cLikutis").Column).FormulaR1C1 = "=RC[-1]-RC[-2]-" & (NewKiekis - Kiekis)
                                                Else
                                                    Skirtumas = .Cells(tRow, .Cells("cKiekis").Column).Value
                                                    Kiekis = .Cells(tRow, .Cells("cLikutis").Column).Value
                                                    NewKiekis = .Cells(tRow, .Cells("cSamatinisKiekis").Column).Value
                                                    .Cells(tRow, .Cells("cLikutis").Column).FormulaR1C1 = "=RC[-1]-RC[-2]-" & (NewKiekis - Kiekis)
                                                End If
                                            End If
                                        Next tRow
                                    Else
                                        ' Option 3: blank or "3001" rows take the whole previous
                                        ' remainder as their quantity, replacing even a formula.
                                        For tRow = .Cells("cKiekis").Row + 1 To .Cells("cKiekis").Row + LastVal + 1
                                            If (Val(.Cells(tRow, .Cells("cPozymis").Column).Text) < 2000 Or Val(.Cells(tRow, .Cells("cPozymis").Column).Text) = 3001) Then
                                                If (.Cells(tRow, .Cells("cPozymis").Column).Text = "" Or .Cells(tRow, .Cells("cPozymis").Column).Text = "3001") Then
                                                    Skirtumas = .Cells(tRow, .Cells("cKiekis").Column).Value
                                                    Kiekis = .Cells(tRow, .Cells("cLikutis").Column).Value
                                                    NewKiekis = .Cells(tRow, .Cells("cSamatinisKiekis").Column).Value
                                                    .Cells(tRow, .Cells("cKiekis").Column).FormulaR1C1 = Kiekis
                                                    .Cells(tRow, .Cells("cLikutis").Column).FormulaR1C1 = "=RC[-1]-RC[-2]-" & (NewKiekis - Kiekis)
                                                Else
                                                    Skirtumas = .Cells(tRow, .Cells("cKiekis").Column).Value
                                                    Kiekis = .Cells(tRow, .Cells("cLikutis").Column).Value
                                                    NewKiekis = .Cells(tRow, .Cells("cSamatinisKiekis").Column).Value
                                                    .Cells(tRow, .Cells("cLikutis").Column).FormulaR1C1 = "=RC[-1]-RC[-2]-" & (NewKiekis - Kiekis)
                                                End If
                                            End If
                                        Next tRow
                                    End If
                                    .WorkbookSet.Calculation = 1
                                End If

                                ' Only when the act starts from the samata, a marker is written at
                                ' row index 1 of the cPozymis column: Operacija, "NS" and the
                                ' option number. That gives "ANS2" when earlier acts exist and
                                ' option 2 was chosen, or "NS1" when no earlier acts exist and
                                ' option 1 was chosen.
                                If NuoSamatos Then .Cells(1, .Cells("cPozymis").Column).FormulaR1C1 = Operacija & "NS" & VariantNumber
                            End With
                            ' The workbook is saved before the lock is released and before
                            ' estimate.exe is started on the file.
                            .ActiveWorkbook.Save()
                            .ReleaseLock()
                        End With
                    End With

                    If .checkOpenImmediately.Checked Then tProtected &= "O"
                    ' Uses the same argument form as Samata_New: the workbook path with "|N" or
                    ' "|NO" attached.
                    Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "estimate.exe " & Mypath & tProtected, AppWinStyle.MinimizedFocus)

                    ' --------
                    Dim ThisNode = S.TreeList.AppendNode(New Object() {AktoData}, S, tPath & IO.Path.DirectorySeparatorChar & AktoData & " -=1ae" & "|" & SamatosKodas & "|" & 0 & "|" & 0)
                    ' The node appended just before gets a three-field tag, path|SamatosKodas|0|0.
                    ' By then SamatosKodas holds the Samata tag's second field, not the date text
                    ' it held during the scan.
                    S.ExpandAll()
                Catch ex As Exception
                    MsgBox("Klaida kuriant aktą " & .TextBox1.Text & " " & .MonthCalendar1.SelectionStart & "-" & .MonthCalendar1.SelectionEnd & ": " & ex.Message)
                End Try
                ' --------

            End If
            .Close()
        End With
    End Sub

#End Region

#Region "TREE LOADING ROUTINES"

    ''' <summary>
    ''' Appends one top-level node for Kompleksas folder K, shows its variant columns and loads its
    ''' children. The node is expanded only when the folder carries the "e" flag and has at least
    ''' one active child. For "K004 Short... -=2ae", the active variant is 2, the caption is the
    ''' code plus the sixth properties.dat line, and the tag is K itself with no "|" field. The
    ''' function returns True.
    ''' </summary>
    Public Function LoadKompleksas_DEVX(ByRef TreeList As DevExpress.XtraTreeList.TreeList, ByVal K As String) As Boolean
        Dim fnt As New System.Drawing.Font("Tahoma", 8, FontStyle.Bold)
        Dim RootNode As TreeListNode = Nothing
        Dim intActiveV As Integer
        Dim strNodeName As String = Split(K, IO.Path.DirectorySeparatorChar)(UBound(Split(K, IO.Path.DirectorySeparatorChar)))
        Dim strNewTitle As String
        Dim strBeforeSlash As String
        Dim path As String
        ' The character right after " -=" is the active variant; it is converted to Integer on
        ' assignment.
        intActiveV = Mid(strNodeName, InStr(strNodeName, " -=") + 3, 1)
        strNodeName = Left(strNodeName, InStr(strNodeName, " -=") - 1)
        strBeforeSlash = Split(strNodeName, " ")(0)
        strNewTitle = ""
        path = ""
        ' Only cut names cause properties.dat to be read. The first five lines are skipped, and a
        ' missing sixth line or an unreadable file leaves the folder name as the caption.
        If Right(strNodeName, 3) = "..." Then
            Try
                Dim strRead = My.Computer.FileSystem.OpenTextFileReader(K & "\properties.dat")
                strNewTitle = strRead.ReadLine() 'Sudarytojas
                strNewTitle = strRead.ReadLine() 'Uzsakovas
                strNewTitle = strRead.ReadLine() 'Rangovas
                strNewTitle = strRead.ReadLine() 'Sutartis
                strNewTitle = strRead.ReadLine() 'Vadovas
                strNewTitle = ""
                If Not strRead.EndOfStream() Then strNewTitle = strRead.ReadLine()

                strRead.Close()
            Catch ex As Exception
            End Try
        End If
        If strNewTitle <> "" Then path = Split(strNodeName, " ")(0) & " " & strNewTitle Else path = strNodeName

        ' The node's Tag is the bare folder path, which later code reads as level 0.
        Dim newNode = TreeList.AppendNode(New Object() {path}, RootNode, K)
        ' Variant siblings are looked for in TreeList.Tag, the root folder, by the name part
        ' without flags.
        ShowVariants_DEVX(newNode, TreeList.Tag, strNodeName, intActiveV)
        Dim ButThereAreObjektines = LoadObjektai_DEVX(newNode)
        If Right(K, 1) = "e" And ButThereAreObjektines Then
            newNode.ExpandAll()
        Else
            newNode.Expanded = False
        End If
        LoadKompleksas_DEVX = True
    End Function

    ''' <summary>
    ''' Renames the node's folder so that its last character records the expanded ("e") or collapsed
    ''' ("c") state, then rewrites the tags of the node and its descendants. For example, "...\O001
    ''' X -=1ac" becomes "...\O001 X -=1ae". Nothing happens when the flag already matches; a failed
    ''' rename shows a message and leaves the tags as they were.
    ''' </summary>
    Public Sub SetNodeState(ByRef tNode As TreeListNode, ByVal Expanded As Boolean)
        Dim Path As String
        Dim newState As String
        Dim NewPath As String
        Path = Split(tNode.Tag, "|")(0)
        If Expanded Then newState = "e" Else newState = "c"
        NewPath = Left(Path, Len(Path) - 1) & newState
        If Path <> NewPath Then
            Try
                ' RenameDirectory takes only the new last path segment, not a full path.
                FileIO.FileSystem.RenameDirectory(Path, Split(NewPath, IO.Path.DirectorySeparatorChar)(UBound(Split(NewPath, IO.Path.DirectorySeparatorChar))))
                RenamePaths(tNode, NewPath)
            Catch ex As Exception
                MsgBox("Klaida pervadinant: " & ex.Message, MsgBoxStyle.OkOnly, "Dėmesio!")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Replaces the folder path in tNode's tag with NewPath. Children, grandchildren and
    ''' great-grandchildren get NewPath in front of the last one, two or three segments of their old
    ''' paths, keeping their "|" fields. With NewPath "R\K1 -=1ae", child tag "R\K1 -=1ac\O001 X
    ''' -=1ae|0" becomes "R\K1 -=1ae\O001 X -=1ae|0". Descendant tags are expected to contain "|",
    ''' as every tag below level 0 does.
    ''' </summary>
    Public Sub RenamePaths(ByRef tNode As TreeListNode, ByVal NewPath As String)
        Dim tObject As String
        Dim tPath As String
        tObject = tNode.Tag
        tPath = Split(tObject, "|")(0)
        If InStr(tObject, "|") > 0 Then
            tNode.Tag = NewPath & Mid(tObject, InStr(tObject, "|"), 999)
        Else
            tNode.Tag = NewPath
        End If
        For Each N In tNode.Nodes
            tObject = N.tag
            tPath = Split(tObject, "|")(0)
            Dim Temp = Split(tPath, IO.Path.DirectorySeparatorChar)
            N.tag = NewPath & IO.Path.DirectorySeparatorChar & Temp(UBound(Temp)) & Mid(tObject, InStr(tObject, "|"), 999)
            For Each N1 In N.nodes
                tObject = N1.tag
                tPath = Split(tObject, "|")(0)
                Temp = Split(tPath, IO.Path.DirectorySeparatorChar)
                N1.tag = NewPath & IO.Path.DirectorySeparatorChar & Temp(UBound(Temp) - 1) & IO.Path.DirectorySeparatorChar & Temp(UBound(Temp)) & Mid(tObject, InStr(tObject, "|"), 999)
                For Each N2 In N1.nodes
                    tObject = N2.tag
                    tPath = Split(tObject, "|")(0)
                    Temp = Split(tPath, IO.Path.DirectorySeparatorChar)
                    N2.tag = NewPath & IO.Path.DirectorySeparatorChar & Temp(UBound(Temp) - 2) & IO.Path.DirectorySeparatorChar & Temp(UBound(Temp) - 1) & IO.Path.DirectorySeparatorChar & Temp(UBound(Temp)) & Mid(tObject, InStr(tObject, "|"), 999)
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Only level 2, a Samata tag with two "|" fields, has a document to update; other levels do
    ''' nothing.
    ''' </summary>
    Public Sub RenameInDocuments(ByVal tPath As String, ByVal level As Integer)
        If level = 2 Then RenameInDocuments_samata(tPath)
    End Sub

    ''' <summary>
    ''' Writes a Samata's title into the named cell "Samata" of its samata.xls. The title is the
    ''' third line of properties.dat when present, otherwise the name part of the folder, which is
    ''' the text after the code and before " -=". For example, "S002 Roof -=1ae" gives "Roof".
    ''' </summary>
    Public Sub RenameInDocuments_samata(ByVal tPath As String)
        Dim strTitle As String = ""
        Dim SamatosKodas = Split(tPath, IO.Path.DirectorySeparatorChar)(UBound(Split(tPath, IO.Path.DirectorySeparatorChar)))
        Dim AditionalInfoTexts As String
        SamatosKodas = Mid(SamatosKodas, InStr(SamatosKodas, " ") + 1, 999)
        SamatosKodas = Trim(Split(SamatosKodas, " -=")(0))
        If Dir(tPath & "\properties.dat") <> "" Then
            Dim tRead = My.Computer.FileSystem.OpenTextFileReader(tPath & "\properties.dat")
            AditionalInfoTexts = ""
            strTitle = tRead.ReadLine()
            strTitle = tRead.ReadLine()
            ' The folder name is put in before the optional third line is read, so a file with
            ' only two lines falls back to it.
            strTitle = SamatosKodas
            If Not tRead.EndOfStream() Then strTitle = tRead.ReadLine()
            tRead.Close()
        End If
        If strTitle = "" Then strTitle = SamatosKodas
        ' wbFrom is locked, emptied, loaded with the workbook, saved and unlocked, the same
        ' pattern Aktas_New uses.
        With frmDOCtoDOC.wbFrom
            .GetLock()
            .ActiveWorkbookSet.Workbooks.Close()
            .ActiveWorkbookSet.Workbooks.Open(tPath & "\samata.xls")
            With .ActiveWorksheet
                .Cells("Samata").FormulaR1C1 = strTitle
            End With
            .ActiveWorkbook.Save()
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Renames the node's folder to tCode, tName and the unchanged flag part, then updates the
    ''' tags, the caption and, for a Samata, its workbook title. The flag part is the text after the
    ''' last space of the path, such as "-=1ae". With "S002" and "New", "...\S002 Old -=1ae|0|0"
    ''' becomes "...\S002 New -=1ae". Nothing changes when the new path equals the old one; a
    ''' failure shows a message.
    ''' </summary>
    Public Sub RenameNode(ByRef tNode As TreeListNode, ByVal tCode As String, ByVal tName As String)
        Dim Tag As String
        Dim Path As String
        Dim Path0 As String
        Dim AdditionalInfoText As String
        Dim Name As String
        Tag = tNode.Tag
        If InStr(Tag, "|") > 0 Then Path0 = Left(Tag, InStr(Tag, "|") - 1) Else Path0 = Tag
        Name = Split(Path0, IO.Path.DirectorySeparatorChar)(UBound(Split(Path0, IO.Path.DirectorySeparatorChar)))

        AdditionalInfoText = Mid(Path0, InStrRev(Path0, " ") + 1, 999)
        Path = Left(Path0, Len(Path0) - Len(Name) - 1) & IO.Path.DirectorySeparatorChar & tCode & " " & tName & " " & AdditionalInfoText
        If Path <> Path0 Then
            Try
                FileIO.FileSystem.RenameDirectory(Path0, tCode & " " & tName & " " & AdditionalInfoText)
                RenamePaths(tNode, Path)
                tNode.SetValue(0, tCode & " " & tName)
                ' The level passed on is the number of "|" fields in the old tag.
                RenameInDocuments(Path, UBound(Split(Tag, "|")))
            Catch ex As Exception
                MsgBox("Klaida pervadinant: " & ex.Message, MsgBoxStyle.OkOnly, "Dėmesio!")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Adds a variant by copying the node's active folder. Columns 1 to 9 hold variant numbers and
    ''' column 10 the active one; MaxV is the highest filled column. A first variant makes the
    ''' single folder into variants 1 and 2, a later one takes MaxV+1, and nothing happens at 9. The
    ''' copy becomes the active folder and the original becomes inactive: "S001 X -=1ae" yields
    ''' "S001 X -=2ae" and "S001 X -=1ue". The node then points at the copy.
    ''' </summary>
    Public Sub VariantNode(ByRef tNode As TreeListNode)
        Dim i As Integer
        Dim MaxV As Integer = 0
        Dim ActiveV As Integer
        Dim font As New System.Drawing.Font("Tahoma", 8, FontStyle.Regular)
        Dim fontB As New Font("Tahoma", 8, FontStyle.Bold)
        For i = 1 To 9
            If tNode.GetValue(i) & "" <> "" Then
                MaxV = i
            End If
        Next
        Dim FirstVariant As Boolean = (MaxV = 0)
        If MaxV < 9 Then
            If MaxV = 0 Then
                tNode.SetValue(10, 1)
                tNode.SetValue(1, "1")
                tNode.SetValue(2, "2")
                ActiveV = 1
                MaxV = 2
            Else
                MaxV += 1
                tNode.SetValue(MaxV, MaxV)
                ActiveV = tNode.GetValue(10)
                tNode.SetValue(10, MaxV)
            End If
            tNode.SetValue(10, MaxV)

            ' tPath0 is the path up to the last " -=", found in the whole tag because the "|"
            ' fields never contain " -=". Name0R is the e/c flag, which both folders keep.
            Dim tObject As String = tNode.Tag
            Dim tCodesDir As String = ""
            If InStr(tObject, "|") > 0 Then tCodesDir = Mid(tObject, InStr(tObject, "|"), 999)
            Dim tPath1 As String = Split(tObject, "|")(0)
            Dim tPath0 As String = Left(tObject, InStrRev(tObject, " -=") - 1)
            Dim Name = Split(tPath1, IO.Path.DirectorySeparatorChar)(UBound(Split(tPath1, IO.Path.DirectorySeparatorChar)))
            Dim Name0 = Left(Name, InStr(Name, " -=") - 1)
            Dim Name0R = Right(Name, 1)
            Try
                FileIO.FileSystem.CopyDirectory(tPath1, tPath0 & " -=" & MaxV & "a" & Name0R)
                FileIO.FileSystem.RenameDirectory(tPath1, Name0 & " -=" & ActiveV & "u" & Name0R)
            Catch ex As Exception
                ' On failure the columns are put back. A first attempt clears column 1 and column
                ' 10, a later one restores the previous active number, and the new column is
                ' cleared either way.
                MsgBox("Klaida kuriant variantą: " & ex.Message, MsgBoxStyle.OkOnly, "Dėmesio!")
                tNode.SetValue(MaxV, "")
                If FirstVariant Then
                    tNode.SetValue(1, "")
                    tNode.SetValue(10, Nothing)
                Else
                    tNode.SetValue(10, ActiveV)
                End If
                Exit Sub
            End Try
            tNode.Tag = tPath0 & " -=" & MaxV & "a" & Name0R & tCodesDir
            ' Children are cleared and reloaded from the copy by the number of "|" fields in the
            ' tag: 0 for Kompleksas, 1 for Objektas, 2 for Samata.
            tNode.Nodes.Clear()
            Select Case UBound(Split(tNode.Tag, "|"))
                Case 0 '--- NODE IS KOMPLEKSAS: LOADING OBJEKTAI ---
                    LoadObjektai_DEVX(tNode)
                Case 1 '--- NODE IS OBJEKTAS: LOADING SAMATOS
                    LoadSamatos_DEVX(tNode)
                Case 2 '--- NODE IS SAMATA: LOADING AKTAI
                    LoadAktai_DEVX(tNode)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Deletes an inactive variant's folder and clears its column. The active variant is refused.
    ''' The folder is looked for with the e/c letter of the active folder, then with the other.
    ''' </summary>
    Public Sub DeleteVariant(ByRef tNode As TreeListNode, ByVal vn As Integer)
        ' An empty column means that variant does not exist.
        If tNode.GetValue(vn) & "" = "" Then Exit Sub
        If vn = tNode.GetValue(10) Then
            MsgBox("Neleidžiama trinti aktyvaus varianto!", MsgBoxStyle.Information, "Dėmesio!")
        Else
            ' The column is cleared before deleting and set back to vn in the Catch when the
            ' folder could not be removed.
            tNode.SetValue(vn, "")
            Dim tObject As String = tNode.Tag
            Dim tCodesDir As String = ""
            If InStr(tObject, "|") > 0 Then tCodesDir = Mid(tObject, InStr(tObject, "|"), 999)
            Dim tPath1 As String = Split(tObject, "|")(0)
            Dim tPath0 As String = Left(tObject, InStrRev(tObject, " -=") - 1)
            Dim Name = Split(tPath1, IO.Path.DirectorySeparatorChar)(UBound(Split(tPath1, IO.Path.DirectorySeparatorChar)))
            Dim Name0 = Left(Name, InStr(Name, " -=") - 1)
            Dim Name0R = Right(Name, 1)
            Try
                Dim VariantPath As String = tPath0 & " -=" & vn & "u" & Name0R
                If Not FileIO.FileSystem.DirectoryExists(VariantPath) Then VariantPath = tPath0 & " -=" & vn & "u" & If(Name0R = "e", "c", "e")
                FileIO.FileSystem.DeleteDirectory(VariantPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
            Catch ex As Exception
                tNode.SetValue(vn, vn)
                MsgBox("Klaida kuriant variantą: " & ex.Message, MsgBoxStyle.OkOnly, "Dėmesio!")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Switches the active variant. The current active folder is renamed to "u". The chosen
    ''' variant's folder, found as "ue" or otherwise "uc", is renamed to "a" with the same e/c
    ''' letter, and the node's tag, column 10 and children follow. With active "S001 X -=2ae" and
    ''' target 1 stored as "S001 X -=1uc", the folders become "S001 X -=2ue" and "S001 X -=1ac". An
    ''' empty column or the current variant does nothing.
    ''' </summary>
    Public Sub ActivateVariant(ByRef tNode As TreeListNode, ByVal ActivatedVariant As Integer)
        If Val(tNode.GetValue(ActivatedVariant)) > 0 AndAlso ActivatedVariant <> tNode.GetValue(10) Then
            Dim CBack, tObject, tCodesDir As String
            tObject = tNode.Tag
            tCodesDir = ""
            If InStr(tObject, "|") > 0 Then
                tObject = Split(tObject, "|")(0)
                tCodesDir = Mid(tNode.Tag, InStr(tNode.Tag, "|"), 999)
            End If
            ' Cutting the last three characters (digit, a/u, e/c) leaves a path ending in " -=",
            ' so Name is "CODE NAME -=", and a digit plus two flags complete a sibling name.
            Dim tPath0 = Left(tObject, Len(tObject) - 3)
            Dim Name = Split(tPath0, IO.Path.DirectorySeparatorChar)(UBound(Split(tPath0, IO.Path.DirectorySeparatorChar)))
            Dim Name0R = Right(tObject, 1)
            Try
                ' The old active folder keeps its own e/c letter.
                FileIO.FileSystem.RenameDirectory(tObject, Name & tNode.GetValue(10) & "u" & Name0R)
                If Dir(tPath0 & ActivatedVariant & "ue", vbDirectory) <> "" Then
                    FileIO.FileSystem.RenameDirectory(tPath0 & ActivatedVariant & "ue", Name & ActivatedVariant & "ae")
                    tNode.Tag = tPath0 & ActivatedVariant & "ae" & tCodesDir
                Else
                    FileIO.FileSystem.RenameDirectory(tPath0 & ActivatedVariant & "uc", Name & ActivatedVariant & "ac")
                    tNode.Tag = tPath0 & ActivatedVariant & "ac" & tCodesDir
                End If

                Dim font As New System.Drawing.Font("Tahoma", 8, FontStyle.Regular)
                Dim fontB As New System.Drawing.Font("Tahoma", 8, FontStyle.Bold)

                tNode.SetValue(10, ActivatedVariant)
                tNode.Nodes.Clear()

                Select Case UBound(Split(tNode.Tag, "|"))
                    Case 0 '--- NODE IS KOMPLEKSAS: LOADING OBJEKTAI ---
                        LoadObjektai_DEVX(tNode)
                    Case 1 '--- NODE IS OBJEKTAS: LOADING SAMATOS
                        LoadSamatos_DEVX(tNode)
                    Case 2 '--- NODE IS SAMATA: LOADING AKTAI
                        LoadAktai_DEVX(tNode)
                End Select
            Catch ex As Exception
                MsgBox("Klaida keičiant aktyvų variantą: " & ex.Message, MsgBoxStyle.OkOnly, "Dėmesio!")
            End Try
            ' frmMain.ShowInfo runs whether or not the renames succeeded.
            frmMain.ShowInfo(tNode)
        End If
    End Sub

    ''' <summary>
    ''' Finds the first node by code, meaning the first word of column 0's display text. When ByCode
    ''' is empty it matches ByName appearing anywhere in that text instead. Level 0 searches the top
    ''' nodes and level 1 the children of every top node; other levels, or both criteria empty, give
    ''' Nothing.
    ''' </summary>
    Public Function GetNode(ByRef TLW As TreeList, ByVal level As Integer, Optional ByVal ByCode As String = "", Optional ByVal ByName As String = "") As TreeListNode
        If level = 0 Then
            For Each tNode As TreeListNode In TLW.Nodes
                If ByCode <> "" Then
                    If Split(tNode.GetDisplayText(0), " ")(0) <> ByCode Then Continue For
                    Return tNode
                ElseIf ByName <> "" Then
                    If InStr(tNode.GetDisplayText(0), ByName) > 0 Then
                        Return tNode
                    End If
                End If
            Next
        ElseIf level = 1 Then
            For Each K As TreeListNode In TLW.Nodes
                For Each O As TreeListNode In K.Nodes
                    If ByCode <> "" Then
                        If Split(O.GetDisplayText(0), " ")(0) <> ByCode Then Continue For
                        Return O
                    ElseIf ByName <> "" Then
                        If InStr(O.GetDisplayText(0), ByName) > 0 Then
                            Return O
                        End If
                    End If
                Next
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Counts the nodes on one level by summing child counts. Level 0 is the top nodes, level 1
    ''' their children and level 2 the grandchildren; any other level gives 0. Three top nodes with
    ''' 2, 0 and 4 children give 6 at level 1.
    ''' </summary>
    Public Function GetNodeCountAtLevel(ByVal Level As Integer, ByRef myTreeListView As TreeList) As Long
        If Level = 0 Then
            GetNodeCountAtLevel = myTreeListView.Nodes.Count
        ElseIf Level = 1 Then
            GetNodeCountAtLevel = 0
            Dim N As TreeListNode
            For Each N In myTreeListView.Nodes
                GetNodeCountAtLevel += N.Nodes.Count
            Next
            Exit Function
        ElseIf Level = 2 Then
            GetNodeCountAtLevel = 0
            Dim N As TreeListNode, N1 As TreeListNode
            For Each N In myTreeListView.Nodes
                For Each N1 In N.Nodes
                    GetNodeCountAtLevel += N1.Nodes.Count
                Next
            Next
            Exit Function
        Else
            GetNodeCountAtLevel = 0
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the whole tree from the root folder in the list's Tag, and disables the list if
    ''' that folder is missing. Otherwise it recreates the nodes and all eleven columns and adds
    ''' each active top folder as a node, using the same steps as LoadKompleksas_DEVX. The taskbar
    ''' shows progress against the remembered folder count, and the top nodes are sorted by caption
    ''' at the end. A folder that fails to load is reported and skipped.
    ''' </summary>
    Public Sub LoadList(ByRef myTreeListView As TreeList)
        Dim dtStart = Now
        If Not FileIO.FileSystem.DirectoryExists(myTreeListView.Tag) Then
            myTreeListView.Enabled = False
            Exit Sub
        End If
        ' With a remembered count the taskbar shows percentages; without one it shows an
        ' indeterminate bar.
        If My.Settings.LastCountOfTopNodes > 0 Then
            frmMain.SetTaskbarProgressState(Windows7.DesktopIntegration.Windows7Taskbar.ThumbnailProgressState.Normal)
            frmMain.SetTaskbarProgress(0)
        Else
            frmMain.SetTaskbarProgressState(Windows7.DesktopIntegration.Windows7Taskbar.ThumbnailProgressState.Indeterminate)
        End If
        Loading = True
        Dim nData As TreeListNode = Nothing
        Dim nRoot As TreeListNode = Nothing
        Dim Name As String = ""
        Dim Namel As String = ""
        Dim ActiveVariant As Integer
        With myTreeListView
            .BeginUnboundLoad()
            .Nodes.Clear()
            .BeginUpdate()
            .Columns.Clear()
            .Columns.Add()
            .Columns(0).Caption = "Pavadinimas"
            .Columns(0).VisibleIndex = 0
            ' Column 0 takes the list width minus 99 for the nine 11-pixel variant columns, minus
            ' 20 more.
            .Columns(0).Width = .Width - 99 - 20
            For i = 1 To 9
                .Columns.Add()
                .Columns(i).Caption = "v" & i
                .Columns(i).MinWidth = 5
                .Columns(i).Width = 11
                .Columns(i).Visible = True
            Next
            ' Column 10 is hidden and holds the active variant number that the variant routines
            ' compare against.
            .Columns.Add()
            .Columns(10).Caption = "act"
            .Columns(10).Visible = False
            .EndUpdate()
            ' Only active folders are listed. Inactive variants ("u") appear only as filled
            ' variant columns, through ShowVariants_DEVX.
            Dim myDir = IO.Directory.EnumerateDirectories(myTreeListView.Tag, "* -=?a?", IO.SearchOption.TopDirectoryOnly)
            For Each FolderNです In myDir
                Try
                    Dim strNodeName As String = Split(FolderNです, IO.Path.DirectorySeparatorChar)(UBound(Split(FolderNです, IO.Path.DirectorySeparatorChar)))
                    ActiveVariant = Mid(strNodeName, InStr(strNodeName, " -=") + 3, 1)
                    strNodeName = Left(strNodeName, InStr(strNodeName, " -=") - 1)
                    Dim strBeforeSlash As String = Split(strNodeName, " ")(0)
                    Name = ""
                    If Right(strNodeName, 3) = "..." Then
                        Try
                            Dim strRead = My.Computer.FileSystem.OpenTextFileReader(FolderNです & "\properties.dat")
                            Name = strRead.ReadLine() 'Sudarytojas
                            Name = strRead.ReadLine() 'Uzsakovas
                            Name = strRead.ReadLine() 'Rangovas
                            Name = strRead.ReadLine() 'Sutartis
                            Name = strRead.ReadLine() 'Vadovas
                            Name = ""
                            If Not strRead.EndOfStream() Then Name = strRead.ReadLine()

                            strRead.Close()
                        Catch ex As Exception
                        End Try
                    End If
                    If Name <> "" Then Namel = Split(strNodeName, " ")(0) & " " & Name Else Namel = strNodeName
                    nData = .AppendNode(New Object() {Namel}, nRoot, FolderNです)
                    ShowVariants_DEVX(nData, myTreeListView.Tag, strNodeName, ActiveVariant)
                    Dim ButThereAreObjektines = LoadObjektai_DEVX(nData)
                    ' A node is expanded only when its folder carries "e" and has at least one
                    ' active child folder.
                    nData.Expanded = (Right(FolderNです, 1) = "e") And ButThereAreObjektines
                    TopNodeCounter += 1
                    If My.Settings.LastCountOfTopNodes > 0 Then frmMain.SetTaskbarProgress(TopNodeCounter / My.Settings.LastCountOfTopNodes * 100)
                    ' In DEMO mode the loop stops with a message once TopNodeCounter passes 2, so
                    ' at most three top nodes are shown when the counter started at 0.
                    If TopNodeCounter > 2 And frmMain.UserName = "DEMO" Then
                        MsgBox("Yra ir daugiau kompleksų, tačiau DEMO režimu programa rodys tik 3", MsgBoxStyle.Information, "Dėmesio!")
                        Exit For
                    End If
                Catch ex As Exception
                    MsgBox("Nepavyko užkrauti komplekso: " & FolderNです, MsgBoxStyle.Critical, "Dėmesio!")
                End Try
            Next FolderNです
            .EndUnboundLoad()
            ' Sorting happens after all nodes are in; until then the nodes follow folder
            ' enumeration order.
            .BeginSort()
            .Columns(0).SortOrder = System.Windows.Forms.SortOrder.Ascending
            .EndSort()
        End With
        Loading = False
        frmMain.SetTaskbarProgressState(Windows7.DesktopIntegration.Windows7Taskbar.ThumbnailProgressState.NoProgress)
        Dim tDelta = Now.Subtract(dtStart)
        _timerK += CLng(tDelta.TotalMilliseconds)
    End Sub

    ''' <summary>
    ''' Loads the active Objektas folders of Kompleksas node K as children, each tagged "path|0",
    ''' and loads the Samata children of each one except a "suvestine" folder. Returns True when K's
    ''' folder has at least one active subfolder. FullyReload clears existing children first;
    ''' without it, nodes already under K would be duplicated.
    ''' </summary>
    Public Function LoadObjektai_DEVX(ByRef K As DevExpress.XtraTreeList.Nodes.TreeListNode, Optional FullyReload As Boolean = False) As Boolean
        Dim j As Integer = 0
        Dim Path As String = K.Tag
        Dim ActiveVariant As String
        Dim nData As TreeListNode
        Dim myDir As IEnumerable(Of String)
        Dim strNodeName As String
        Dim tName As String
        Dim Name As String
        Dim strBeforeSlash As String
        Dim dtStart = Now

        If FullyReload Then K.Nodes.Clear()

        Name = ""
        tName = ""
        ' The search uses only the path part of K's tag.
        myDir = (IO.Directory.EnumerateDirectories(Split(Path, "|")(0), "* -=?a?", IO.SearchOption.TopDirectoryOnly))
        If myDir.Count > 0 Then
            For Each FolderNです In myDir
                strNodeName = Split(FolderNです, IO.Path.DirectorySeparatorChar)(UBound(Split(FolderNです, IO.Path.DirectorySeparatorChar)))
                ActiveVariant = Mid(strNodeName, InStr(strNodeName, " -=") + 3, 1)
                strNodeName = Left(strNodeName, InStr(strNodeName, " -=") - 1)
                strBeforeSlash = Split(strNodeName, " ")(0)
                Name = ""
                ' A folder named suvestine, in any case, gets a fixed caption. The separate test
                ' on the lowercase strBeforeSlash below skips loading its children, and the
                ' "suvestine -=1ae" folder named by Suvestine_New meets that test.
                If UCase(strNodeName) = "SUVESTINE" Then
                    strNodeName = "Kompleksinė suvestinė sąmata"
                Else
                    ' Cut names take the fourth properties.dat line, which matches the four lines
                    ' Objektas_New writes.
                    If Right(strNodeName, 3) = "..." Then
                        Try
                            Dim strRead = My.Computer.FileSystem.OpenTextFileReader(FolderNです & "\properties.dat")
                            Name = strRead.ReadLine() 'Sudarytojas
                            Name = strRead.ReadLine() 'Uzsakovas
                            Name = strRead.ReadLine() 'Rangovas
                            Name = ""
                            If Not strRead.EndOfStream() Then Name = strRead.ReadLine()
                            strRead.Close()
                        Catch ex As Exception
                        End Try
                    End If
                End If
                If Name <> "" Then tName = Split(strNodeName, " ")(0) & " " & Name Else tName = strNodeName

                'Objektinėse sąmatose negali būt tarpinio lygio variantų
                nData = K.TreeList.AppendNode(New Object() {tName}, K, FolderNです & "|" & j)
                ' Variants are matched by the folder name before " -=" and are looked for beside
                ' the folder, in K's folder.
                ShowVariants_DEVX(nData, Path, Split(IO.Path.GetFileName(FolderNです), " -=")(0), ActiveVariant)
                If strBeforeSlash = "suvestine" Then
                Else
                    Dim tDelta = Now.Subtract(dtStart)
                    _timerO += CLng(tDelta.TotalMilliseconds)

                    Dim ButThereAreSamatos = LoadSamatos_DEVX(nData)

                    nData.Expanded = (Right(FolderNです, 1) = "e") And ButThereAreSamatos
                End If
            Next FolderNです
            LoadObjektai_DEVX = True
        Else
            LoadObjektai_DEVX = False
        End If
    End Function

    ''' <summary>
    ''' Loads the active Samata folders of Objektas node O as children tagged "path|type|0", where
    ''' type is the second field of O's tag, and loads each one's acts. An "objektine" folder, in
    ''' any case, gets a fixed caption. Any exception, including one from a tag without a second
    ''' field, is shown with the folder path and makes the function return False; nodes added before
    ''' the failure remain.
    ''' </summary>
    Public Function LoadSamatos_DEVX(ByRef O As DevExpress.XtraTreeList.Nodes.TreeListNode, Optional FullyReload As Boolean = False) As Boolean
        Dim path = Split(O.Tag, "|")(0)
        Dim sTypeCode As Integer = Split(O.Tag, "|")(1)
        Dim ActiveVariant As String
        Dim i As Integer = 0
        Dim strNodeName As String
        Dim tName As String
        Dim strBeforeSlash As String
        Dim Name As String
        Dim nData As TreeListNode
        Dim itemPath As String
        Dim myDir As IEnumerable(Of String)
        Dim dtStart = Now
        Try
            If FullyReload Then O.Nodes.Clear()
            Name = ""
            tName = ""
            Dim TimingStart = Now
            myDir = (IO.Directory.EnumerateDirectories(path, "* -=?a?", IO.SearchOption.TopDirectoryOnly))
            Dim tDelta = Now.Subtract(TimingStart)
            _timer2 += CLng(tDelta.TotalMilliseconds)
            If myDir.Count > 0 Then
                For Each itemPath In myDir
                    strNodeName = Split(itemPath, IO.Path.DirectorySeparatorChar)(UBound(Split(itemPath, IO.Path.DirectorySeparatorChar)))
                    ActiveVariant = Mid(strNodeName, InStr(strNodeName, " -=") + 3, 1)
                    strNodeName = Left(strNodeName, InStr(strNodeName, " -=") - 1)
                    strBeforeSlash = Split(strNodeName, " ")(0)
                    Name = ""
                    If UCase(strNodeName) = "OBJEKTINE" Then
                        strNodeName = "Objektinė sąmata"
                    Else
                        Dim tDelta1 = Now
                        ' Cut names take the third properties.dat line, the full name that
                        ' Samata_New writes.
                        If Right(strNodeName, 3) = "..." Then
                            Try
                                Dim strRead = My.Computer.FileSystem.OpenTextFileReader(itemPath & "\properties.dat")
                                Name = strRead.ReadLine() 'Sudarytojas
                                Name = strRead.ReadLine() 'Aktą sudarė
                                Name = ""
                                If Not strRead.EndOfStream() Then Name = strRead.ReadLine()
                                strRead.Close()
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                    If Name <> "" Then tName = Split(strNodeName, " ")(0) & " " & Name Else tName = strNodeName

                    nData = O.TreeList.AppendNode(New Object() {tName}, O, itemPath & "|" & sTypeCode & "|" & i)
                    ShowVariants_DEVX(nData, path, Split(IO.Path.GetFileName(itemPath), " -=")(0), ActiveVariant)
                    Dim tDeltaS = Now.Subtract(dtStart)
                    _timerS += CLng(tDeltaS.TotalMilliseconds)
                    Dim ButThereAreAktai = LoadAktai_DEVX(nData)

                    nData.Expanded = (Right(itemPath, 1) = "e") And ButThereAreAktai
                Next itemPath

                LoadSamatos_DEVX = True
            Else
                LoadSamatos_DEVX = False
            End If

        Catch ex As Exception
            MsgBox("Nepavyko nuskaityti sąmatų iš objekto: " & path & vbLf & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
            LoadSamatos_DEVX = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the active act folders under S and, recursively, any active folders inside each act.
    ''' All of them are tagged with three fields, "path|type|0|0", where type is the second field of
    ''' S's tag, so nested acts read as the same level. Captions are the folder name before " -=",
    ''' with no properties.dat lookup. Returns True when at least one active subfolder exists.
    ''' </summary>
    Public Function LoadAktai_DEVX(ByRef S As DevExpress.XtraTreeList.Nodes.TreeListNode) As Boolean
        Dim myDir As IEnumerable(Of String)
        Dim Varint As String
        Dim varint_ As Integer = 0
        Dim path As String = Split(S.Tag, "|")(0)
        Dim Path_ As Integer = Split(S.Tag, "|")(1)
        Dim nData As DevExpress.XtraTreeList.Nodes.TreeListNode
        Dim strNodeName As String
        Dim tName As String
        Dim FolderNです As String
        Dim dtStart = Now

        myDir = System.IO.Directory.EnumerateDirectories(path, "* -=?a?", System.IO.SearchOption.TopDirectoryOnly)
        If myDir.Count > 0 Then
            For Each FolderNです In myDir
                strNodeName = Split(FolderNです, IO.Path.DirectorySeparatorChar)(UBound(Split(FolderNです, IO.Path.DirectorySeparatorChar)))
                Varint = Mid(strNodeName, InStr(strNodeName, " -=") + 3, 1)
                strNodeName = Left(strNodeName, InStr(strNodeName, " -=") - 1)
                tName = Split(strNodeName, " ")(0)
                nData = S.TreeList.AppendNode(New Object() {strNodeName}, S, FolderNです & "|" & Path_ & "|" & 0 & "|" & 0)
                ShowVariants_DEVX(nData, path, strNodeName, Varint)
                Dim tDelta = Now.Subtract(dtStart)
                _timerA += CLng(tDelta.TotalMilliseconds)
                Dim ButThereAreSubAktai = LoadAktai_DEVX(nData)
                nData.Expanded = (Right(FolderNです, 1) = "e") And ButThereAreSubAktai
            Next FolderNです
            LoadAktai_DEVX = True
            Exit Function
        End If
        LoadAktai_DEVX = False
    End Function

    ''' <summary>
    ''' Fills a node's variant columns from the folder names beside it. Each sibling named tName
    ''' plus " -=" with an inactive flag sets the column for its digit; the active variant's column
    ''' is set too, and column 10 receives ActiveVariant. Without an inactive sibling nothing is
    ''' written, so a single-variant node keeps its columns empty. For example, "S001 X -=1ue" and
    ''' "S001 X -=3uc" with active variant 2 fill columns 1, 2 and 3 and set column 10 to 2.
    ''' </summary>
    Public Sub ShowVariants_DEVX(ByRef tNode As DevExpress.XtraTreeList.Nodes.TreeListNode, ByVal tPath As String, ByVal tName As String, ByVal ActiveVariant As Integer)
        Dim font As New System.Drawing.Font("Tahoma", 8, FontStyle.Regular)
        Dim fontB As New Font("Tahoma", 8, FontStyle.Bold)
        Dim tVariantNumber As String
        Dim intVariantNumber As Integer
        ' Indexed by variant digit 0 to 9. An entry stays 0 unless that variant exists, and zero
        ' entries are never written to a column.
        Dim tVariantBooleanList(9) As Integer
        'bandom kraut nuo "KODAS VARDAS *" ješką "KODAS VARDAS *-=?u?" ir tyrinėt, ar tiksliai ten yra aktų teps ar netps variantai
        Dim myDir = IO.Directory.EnumerateDirectories(Split(tPath, "|")(0), tName & " -=?u?", IO.SearchOption.TopDirectoryOnly)

        If myDir.Count > 0 Then
            For Each FolderNです In myDir
                tVariantNumber = Split(FolderNです, IO.Path.DirectorySeparatorChar)(UBound(Split(FolderNです, IO.Path.DirectorySeparatorChar)))
                intVariantNumber = Val(Mid(tVariantNumber, InStr(tVariantNumber, " -=") + 3, 1))
                tVariantBooleanList(intVariantNumber) = intVariantNumber
            Next FolderNです
            ' The active variant is marked separately, since its folder has the "a" flag and does
            ' not match the "?u?" pattern.
            tVariantBooleanList(ActiveVariant) = ActiveVariant

            For Each lI In tVariantBooleanList
                If lI <> 0 Then
                    tNode.SetValue(lI, lI)
                    ' Column 10 is written once per marked variant, each time with the same
                    ' ActiveVariant.
                    tNode.SetValue(10, ActiveVariant)
                End If
            Next
        End If
    End Sub

#End Region

#Region "FIND ROUTINES"
    ''' <summary>
    ''' Depth-first search over up to four levels of the selected list; it focuses the first node
    ''' whose column 0 passes MatchesSearch and returns False when nothing matches.
    ''' </summary>
    Public Function SearchInLists_old(ByVal TextToSearch As String) As Boolean
        Dim myTreeListView As DevExpress.XtraTreeList.TreeList = GetSelectedList()
        With myTreeListView
            For Each tNode As Object In .Nodes
                If MatchesSearch(tNode.getvalue(0), TextToSearch) Then
                    .FocusedNode = tNode
                    Return True
                End If
                For Each tNode2 As Object In tNode.Nodes
                    If MatchesSearch(tNode2.getvalue(0), TextToSearch) Then
                        .FocusedNode = tNode2
                        Return True
                    End If
                    For Each tNode3 As Object In tNode2.nodes
                        If MatchesSearch(tNode3.getvalue(0), TextToSearch) Then
                            .FocusedNode = tNode3
                            Return True
                        End If
                        For Each tNode4 As Object In tNode3.nodes
                            If MatchesSearch(tNode4.getvalue(0), TextToSearch) Then
                                .FocusedNode = tNode4
                                Return True
                            End If
                        Next
                    Next
                Next
            Next
        End With
        Return False
    End Function

    ''' <summary>
    ''' Find-next. It walks the same depth-first order as SearchInLists_old but accepts a match only
    ''' after the first selected node has been passed, and it does not wrap back to the top. Each
    ''' node is tested before it can set OK, so the selected node itself is never returned, while
    ''' its own children, visited right after it, can be.
    ''' </summary>
    Public Function SearchInLists(ByVal TextToSearch As String) As Boolean
        Dim myTreeListView As DevExpress.XtraTreeList.TreeList = GetSelectedList()
        Dim cSelectedNode As DevExpress.XtraTreeList.Nodes.TreeListNode = myTreeListView.Selection(0)
        Dim OK As Boolean = False
        With myTreeListView
            For Each tNode As Object In .Nodes
                If MatchesSearch(tNode.GetValue(0), TextToSearch) And OK Then
                    .FocusedNode = tNode
                    Return True
                End If
                If tNode.Equals(cSelectedNode) Then OK = True
                For Each tNode2 As Object In tNode.Nodes
                    If MatchesSearch(tNode2.getvalue(0), TextToSearch) And OK Then
                        .FocusedNode = tNode2
                        Return True
                    End If
                    If tNode2.Equals(cSelectedNode) Then OK = True
                    For Each tNode3 As Object In tNode2.nodes
                        If MatchesSearch(tNode3.getvalue(0), TextToSearch) And OK Then
                            .FocusedNode = tNode3
                            Return True
                        End If
                        If tNode3.Equals(cSelectedNode) Then OK = True
                        For Each tNode4 As Object In tNode3.nodes
                            If MatchesSearch(tNode4.getvalue(0), TextToSearch) And OK Then
                                .FocusedNode = tNode4
                                Return True
                            End If
                            If tNode4.Equals(cSelectedNode) Then OK = True
                        Next
                    Next
                Next
            Next
        End With
        Return False
    End Function

    ''' <summary>
    ''' Case-insensitive match of What against Where. If the whole phrase is a substring, it matches
    ''' at once; otherwise every space-separated word of What must occur inside some word of Where.
    ''' Where "S001 Roof repair" and What "repair s001" fail as a phrase, but both words are found,
    ''' so Matches is 2, equal to UBound 1 plus 1, and the result is True. An empty What after
    ''' trimming matches any non-empty Where, since InStr returns 1 for an empty search string.
    ''' </summary>
    Private Function MatchesSearch(ByVal Where As String, ByVal What As String) As Boolean
        Dim ReturnValue As Boolean = False
        What = Trim(What)
        ' Each pair of spaces becomes one in a single pass, so three spaces become two. That
        ' leaves an empty word, which Filter finds inside any word.
        What = Replace(What, "  ", " ")
        If InStr(LCase(Where), LCase(What)) > 0 Then
            Return True
        Else
            Dim Matches As Integer = 0
            Dim Word As String
            For Each Word In Split(What, " ")
                If UBound(Filter(Split(Where, " "), Word, True, CompareMethod.Text)) >= 0 Then
                    Matches += 1
                Else
                    ' A missing word subtracts one, so any miss keeps Matches below the word
                    ' count.
                    Matches -= 1
                End If
            Next
            If Matches - 1 = UBound(Split(What, " ")) Then Return True
        End If
        Return False
    End Function

#End Region

#Region "TEMPLATES ROUTINES"

    ''' <summary>
    ''' Sets up a Kompleksas summary estimate. It gathers six properties.dat lines of node K's
    ''' folder into one "|"-joined text and starts complexestimate.exe with it, together with other
    ''' values. It then appends a node for a "suvestine -=1ae" folder under K's folder. No folder or
    ''' file is created in this routine.
    ''' </summary>
    Public Sub Suvestine_New(ByRef K As DevExpress.XtraTreeList.Nodes.TreeListNode)
        Dim tPath, strTemplate_ As String
        With frmSuvestine
            LoadTemplates(.ComboBoxSablonas, "kompleksine")
            If .ShowDialog() = DialogResult.OK Then
                Try
                    Dim Tag As String = K.Tag
                    tPath = Split(Tag, "|")(0)
                    strTemplate_ = "N"
                    If Dir(tPath & "\properties.dat") <> "" Then
                        Dim tRead = My.Computer.FileSystem.OpenTextFileReader(tPath & "\properties.dat")
                        ' Label1 serves as the buffer for the joined lines. Without properties.dat
                        ' it gets five "..." fields and an empty sixth, so the field count stays
                        ' the same.
                        .Label1.Text = tRead.ReadLine()
                        .Label1.Text &= "|" & tRead.ReadLine()
                        .Label1.Text &= "|" & tRead.ReadLine()
                        .Label1.Text &= "|" & tRead.ReadLine()
                        .Label1.Text &= "|" & tRead.ReadLine()
                        .Label1.Text &= "|" & tRead.ReadLine()
                        tRead.Close()
                    Else
                        .Label1.Text = "...|...|...|...|...|"
                    End If
                    If .CheckEdit1.Checked Then strTemplate_ = "O"
                    ' All values go in one "|"-joined argument: the folder path,
                    ' ComboBoxSudarytojas, the six property fields, the template name and "N" or
                    ' "O", ten fields in all.
                    Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "complexestimate.exe " & tPath & "|" & .ComboBoxSudarytojas.Text & "|" & .Label1.Text & "|" & .ComboBoxSablonas.Text & "|" & strTemplate_, AppWinStyle.NormalFocus)
                    ' --------
                    Dim ThisNode = K.TreeList.AppendNode(New Object() {"Kompleksinė suvestinė sąmata"}, K, tPath & IO.Path.DirectorySeparatorChar & "suvestine -=1ae|" & 0)
                    ' The appended tag has one "|" field, the Objektas shape, and
                    ' LoadObjektai_DEVX later skips loading children for this lowercase name.
                    K.ExpandAll()
                Catch ex As Exception
                    MsgBox("Klaida sudarant suvestinę: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
                End Try
            End If
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Works like Suvestine_New but starts objectestimate.exe. It passes the folder path,
    ''' ComboBoxSudarytojas, lines two to four of properties.dat, the template name and "N" or "O"
    ''' in one "|"-joined argument. The appended node's tag has two "|" fields, the shape
    ''' LoadSamatos_DEVX gives, and LoadSamatos_DEVX is where an "objektine" folder gets its fixed
    ''' caption.
    ''' </summary>
    Public Sub Objektine_New(ByRef K As DevExpress.XtraTreeList.Nodes.TreeListNode)
        Dim tPath, sudare, strUzsakovas, strTag, strTemplate, strTemplate_ As String
        Dim tKodas As String = ""
        With frmObjektine
            LoadTemplates(.ComboBoxSablonas, "objektine")
            If .ShowDialog() = DialogResult.OK Then
                Try
                    Dim Tag As String = K.Tag
                    tPath = Split(Tag, "|")(0)
                    sudare = ""
                    strTemplate_ = "N"
                    strTag = ""
                    strUzsakovas = ""
                    ' Without properties.dat the three property fields stay empty but keep their
                    ' places in the argument.
                    If Dir(tPath & "\properties.dat") <> "" Then
                        Dim tRead = My.Computer.FileSystem.OpenTextFileReader(tPath & "\properties.dat")
                        tKodas = tRead.ReadLine()
                        sudare = tRead.ReadLine()
                        strTag = tRead.ReadLine()
                        strUzsakovas = tRead.ReadLine()
                        tRead.Close()
                    End If
                    If .CheckIskartAtidaryt.Checked Then strTemplate_ = "O"
                    strTemplate = tPath & "|" & .ComboBoxSudarytojas.Text & "|" & sudare & "|" & strTag & "|" & strUzsakovas & "|" & .ComboBoxSablonas.Text & "|" & strTemplate_

                    Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "objectestimate.exe " & tPath & "|" & .ComboBoxSudarytojas.Text & "|" & sudare & "|" & strTag & "|" & strUzsakovas & "|" & .ComboBoxSablonas.Text & "|" & strTemplate_, AppWinStyle.NormalFocus)

                    ' --------
                    Dim ThisNode = K.TreeList.AppendNode(New Object() {"Objektinė sąmata"}, K, tPath & IO.Path.DirectorySeparatorChar & "objektine -=1ae|0|0")
                    K.ExpandAll()
                Catch ex As Exception
                    MsgBox("Klaida sudarant objektinę: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
                End Try
            End If
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Lists templates named "&lt;TemplateName&gt;.&lt;variant&gt;.xls" from the Templates folder
    ''' in the parent of the application folder. They are sorted by full path, and only the middle
    ''' part is shown, so "samata.B.xls" appears as "B"; the *_New routines rebuild the file name
    ''' from this text. With no matching file the combo is left unchanged; otherwise it is cleared,
    ''' refilled and set to the first item.
    ''' </summary>
    Public Sub LoadTemplates(ByRef CB As ComboBox, ByVal TemplateName As String)
        Dim x = My.Computer.FileSystem.GetFiles(Directory.GetParent(Application.StartupPath).FullName & "\Templates\", FileIO.SearchOption.SearchTopLevelOnly, TemplateName & ".*.xls")
        Dim xx As String
        If x.Count > 0 Then
            CB.Items.Clear()
            For Each xx In x.OrderBy(Function(f) f)
                xx = Split(xx, IO.Path.DirectorySeparatorChar)(UBound(Split(xx, IO.Path.DirectorySeparatorChar)))
                ' Skips TemplateName and its dot, since length + 2 is the first kept character;
                ' the next line then drops ".xls".
                xx = Mid(xx, Len(TemplateName) + 2, 999)
                xx = Left(xx, Len(xx) - 4)
                CB.Items.Add(xx)
            Next
            CB.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Fills a combo from Users\&lt;UserName&gt;\&lt;FileName&gt; under the parent of the
    ''' application folder, one item per line. The items are cleared only after the file opens, so a
    ''' missing file leaves the old items and shows a message.
    ''' </summary>
    Public Sub LoadComboList(ByRef CB As ComboBox, ByVal FileName As String)
        Try
            Dim tRead = My.Computer.FileSystem.OpenTextFileReader(Directory.GetParent(Application.StartupPath).FullName & "\Users\" & frmMain.UserName & "\" & FileName)
            CB.Items.Clear()
            Do Until tRead.EndOfStream()
                CB.Items.Add(tRead.ReadLine())
            Loop
            tRead.Close()
        Catch ex As Exception
            MsgBox("Klaida išsaugant reikšmę faile " & Directory.GetParent(Application.StartupPath).FullName & "\Users\" & frmMain.UserName & "\" & FileName & vbLf & ex.Message, MsgBoxStyle.OkOnly, "Dėmesio!")
        End Try
    End Sub

    ''' <summary>
    ''' Appends one line to the same per-user file; blank or whitespace-only text is ignored.
    ''' </summary>
    Public Sub AppendToList(ByVal TextToAppend As String, ByVal FileName As String)
        If Trim(TextToAppend) = "" Then Exit Sub
        Try
            Dim tWrite = My.Computer.FileSystem.OpenTextFileWriter(Directory.GetParent(Application.StartupPath).FullName & "\Users\" & frmMain.UserName & "\" & FileName, True)
            tWrite.WriteLine(TextToAppend)
            tWrite.Close()
        Catch ex As Exception
            MsgBox("Klaida išsaugant reikšmę faile " & Directory.GetParent(Application.StartupPath).FullName & "\Users\" & frmMain.UserName & "\" & FileName & vbLf & ex.Message, MsgBoxStyle.OkOnly, "Dėmesio!")
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites the per-user file from the combo's current items, leaving out every item equal to
    ''' TextToAppend, then reloads the combo from the file. All duplicates of that text are removed,
    ''' and the file ends up holding the combo's other items rather than its own former content.
    ''' </summary>
    Public Sub RemoveFromList(ByVal TextToAppend As String, ByVal FileName As String, ByRef cb As ComboBox)
        If Trim(TextToAppend) = "" Then Exit Sub
        Dim tValue As Object
        Try
            ' The file is opened for overwrite, so it is emptied before the items are written
            ' back.
            Dim tWrite = My.Computer.FileSystem.OpenTextFileWriter(Directory.GetParent(Application.StartupPath).FullName & "\Users\" & frmMain.UserName & "\" & FileName, False)
            For Each tValue In cb.Items
                If tValue <> TextToAppend Then tWrite.WriteLine(tValue)
            Next
            tWrite.Close()
            LoadComboList(cb, FileName)
        Catch ex As Exception
            MsgBox("Klaida išsaugant reikšmę faile " & Directory.GetParent(Application.StartupPath).FullName & "\Users\" & frmMain.UserName & "\" & FileName & vbLf & ex.Message, MsgBoxStyle.OkOnly, "Dėmesio!")
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Deletes numbered workbook copies, meaning files ending in a dot, one to three characters and
    ''' ".xls" such as "aktas.12.xls". It walks every third- and fourth-level folder under the root
    ''' in the list's Tag, counting Kompleksas folders as the first level. Active and inactive
    ''' variants are both covered, because "* -=???" accepts any flags. Tree nodes are not touched.
    ''' Errors inside one folder are swallowed and the walk goes on, and progress uses
    ''' TopNodeCounter as LoadList does.
    ''' </summary>
    Public Sub ClearList(ByRef myTreeListView As TreeList)

        If My.Settings.LastCountOfTopNodes > 0 Then
            frmMain.SetTaskbarProgressState(Windows7.DesktopIntegration.Windows7Taskbar.ThumbnailProgressState.Normal)
            frmMain.SetTaskbarProgress(0)
        Else
            frmMain.SetTaskbarProgressState(Windows7.DesktopIntegration.Windows7Taskbar.ThumbnailProgressState.Indeterminate)
        End If

        Loading = True
        Dim nRoot As TreeListNode = Nothing
        Dim nData As TreeListNode = Nothing

        Dim Name As String = ""

        With myTreeListView
            ' Path0, Path1, Path2 and Path are the Kompleksas, Objektas, Samata and Aktas folders
            ' in turn; files are deleted only at the last two depths.
            For Each Path0 As String In My.Computer.FileSystem.GetDirectories(myTreeListView.Tag, FileIO.SearchOption.SearchTopLevelOnly, "* -=???")
                Try
                    For Each Path1 As String In My.Computer.FileSystem.GetDirectories(Path0, FileIO.SearchOption.SearchTopLevelOnly, "* -=???")
                        Try
                            For Each Path2 As String In My.Computer.FileSystem.GetDirectories(Path1, FileIO.SearchOption.SearchTopLevelOnly, "* -=???")
                                Try
                                    For Each Path As String In My.Computer.FileSystem.GetDirectories(Path2, FileIO.SearchOption.SearchTopLevelOnly, "* -=???")
                                        Try
                                            For Each item As String In
                                                My.Computer.FileSystem.GetFiles(Path,
                                                                                FileIO.SearchOption.SearchTopLevelOnly, "*.?.xls")
                                                FileIO.FileSystem.DeleteFile(item)
                                            Next

                                            For Each item As String In
                                                My.Computer.FileSystem.GetFiles(Path,
                                                                                FileIO.SearchOption.SearchTopLevelOnly, "*.??.xls")
                                                FileIO.FileSystem.DeleteFile(item)
                                            Next

                                            For Each item As String In
                                                My.Computer.FileSystem.GetFiles(Path,
                                                                                FileIO.SearchOption.SearchTopLevelOnly, "*.???.xls")
                                                FileIO.FileSystem.DeleteFile(item)
                                            Next

                                        Catch ex As Exception
                                        End Try
                                    Next

                                    ' The Samata folder itself is cleaned after its acts.
                                    For Each item As String In
                                        My.Computer.FileSystem.GetFiles(Path2,
                                                                        FileIO.SearchOption.SearchTopLevelOnly, "*.?.xls")
                                        FileIO.FileSystem.DeleteFile(item)
                                    Next

                                    For Each item As String In
                                        My.Computer.FileSystem.GetFiles(Path2,
                                                                        FileIO.SearchOption.SearchTopLevelOnly, "*.??.xls")
                                        FileIO.FileSystem.DeleteFile(item)
                                    Next

                                    For Each item As String In
                                        My.Computer.FileSystem.GetFiles(Path2,
                                                                        FileIO.SearchOption.SearchTopLevelOnly, "*.???.xls")
                                        FileIO.FileSystem.DeleteFile(item)
                                    Next

                                Catch ex As Exception
                                End Try
                            Next
                        Catch ex As Exception
                        End Try
                    Next


                    ' Counted once per top folder, after its subtree, whether or not errors
                    ' occurred inside it.
                    TopNodeCounter += 1
                    If My.Settings.LastCountOfTopNodes > 0 Then frmMain.SetTaskbarProgress(TopNodeCounter / My.Settings.LastCountOfTopNodes * 100)

                Catch ex As Exception

                End Try

            Next
        End With
        Loading = False

        frmMain.SetTaskbarProgressState(Windows7.DesktopIntegration.Windows7Taskbar.ThumbnailProgressState.NoProgress)

    End Sub

End Module
