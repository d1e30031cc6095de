' Picks and runs an importer for the file chosen in frmMainMinimal.dFileOpen, first by extension
' and then by what the file contains. Workbooks are opened in the shared frmSPG.WorkbookView1
' while holding its lock, and the workbook's defined names decide which importer runs. SMT files
' are tried with TestForProSama and then TestForSES2004. xlsDocLoaded tells Import_SES3 that a
' workbook is already open so it does not reopen it; this code sets the flag to True and never
' resets it. Errors are shown in message boxes and are not rethrown.
Partial Module Import
    Dim elements() As String
    Dim elements_prop() As String
    Dim djkainoskodai(50, 2) As String
    Dim djkainoskodai_loaded As Boolean = False
    Public xlsDocLoaded As Boolean = False
    Dim elementq As Long = 0

    Public Sub Import_Intelligent()
        Dim openfile As String = frmMainMinimal.dFileOpen.FileName
        ' Each test is a substring search in the upper-cased path, so letter case does not matter,
        ' and the branches are tried in this order; "A.XLSX" also contains ".XLS" and takes the
        ' workbook branch.
        If InStr(UCase(openfile), ".DBF") > 0 Then
            Import_Sistela()
        ElseIf InStr(UCase(openfile), ".TXT") > 0 Then
            Import_Universal()
        ElseIf InStr(UCase(openfile), ".XLS") > 0 Then
            ' Stays False until Open succeeds, so the Catch can report an opening error apart from
            ' an analysis error.
            Dim isxlshere As Boolean = False
            Try
                With frmSPG.WorkbookView1
                    ' The lock taken here is released in Finally. Closing every workbook in the
                    ' set before Open makes the new file the ActiveWorkbook.
                    .GetLock()
                    .ActiveWorkbookSet.Workbooks.Close()
                    .ActiveWorkbookSet.Workbooks.Open(openfile)
                    xlsDocLoaded = True
                    isxlshere = True
                    ' Counts names that exactly equal the three markers. A count of 3 means all
                    ' three are present, and this check runs before the SES3 one.
                    Dim _IsAstera As Integer = 0
                    Dim IWSNames As SpreadsheetGear.INames = .ActiveWorkbook.Names
                    Dim IWSName As SpreadsheetGear.IName
                    For Each IWSName In IWSNames
                        If IWSName.Name = "S_P1" Then _IsAstera += 1
                        If IWSName.Name = "S_P" Then _IsAstera += 1
                        If IWSName.Name = "val" Then _IsAstera += 1
                    Next
                    If _IsAstera = 3 Then
                        Import_Astera("", "")
                        GoTo endb
                    End If
                    ' These are substring matches, so one name such as "cKodasTotal" adds 2, and
                    ' extra names that contain "Total" push the sum past 3 so the branch is
                    ' skipped. A workbook that fits neither pattern stays open and nothing more is
                    ' imported.
                    Dim _IsSES3 As Integer = 0
                    For Each IWSName In IWSNames
                        If InStr(IWSName.Name, "cPavadinimas") > 0 Then _IsSES3 += 1
                        If InStr(IWSName.Name, "cKodas") > 0 Then _IsSES3 += 1
                        If InStr(IWSName.Name, "Total") > 0 Then _IsSES3 += 1
                    Next
                    If _IsSES3 = 3 Then
                        ' xlsDocLoaded is already True here, so Import_SES3 reuses the workbook
                        ' that was just opened. It takes and releases the lock again inside this
                        ' lock's scope.
                        Import_SES3()
                        GoTo endb
                    End If
endb:
                End With
            Catch ex As Exception
                If isxlshere Then
                    MsgBox("Klaida analizuojant bylos turinį: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
                Else
                    MsgBox("Klaida atidarant bylą " & openfile & ": " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
                End If
            Finally
                ' Runs after a failed Open as well, which matches the GetLock above.
                frmSPG.WorkbookView1.ReleaseLock()
            End Try
        ElseIf InStr(UCase(openfile), ".SMT") > 0 Then
            Try
                ' A ProSama match jumps to endm, so the SES2004 probe runs only for files that are
                ' not ProSama.
                If TestForProSama(openfile) Then
                    Import_ProSama()
                    GoTo endm
                End If
                If TestForSES2004(openfile) Then
                    Import_SES2004("", "")
                End If
            Catch ex As Exception
                MsgBox("Klaida analizuojant bylą " & openfile & ": " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
            End Try
        End If
endm:
    End Sub

    ''' <summary>
    ''' Only the first line and, if it contains "&lt;?xml", the second line are checked, and the
    ''' "prosama" match is case-sensitive. A missing or empty file never enters the loop and reaches
    ''' the final Return True. Any exception gives False.
    ''' </summary>
    Public Function TestForProSama(ByVal FileName As String) As Boolean
        Try
            If System.IO.File.Exists(FileName) Then
                Dim sr As New System.IO.StreamReader(FileName)
                Dim line As String
                While sr.Peek <> -1
                    line = sr.ReadLine()
                    If InStr(line, "<?xml") > 0 Then
                        ' At end of file ReadLine returns Nothing, and InStr then gives 0, so the
                        ' result is False.
                        line = sr.ReadLine()
                        If InStr(line, "prosama") > 0 Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                End While
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Function TestForSES2004(ByVal FileName As String) As Boolean
        ' Splits the path into the file name and its directory with the trailing separator; for
        ' example "C:\d\x.smt" gives FN "x.smt" and ZRC "C:\d\".
        Dim AR() As String = Split(FileName, IO.Path.DirectorySeparatorChar)
        Dim FN As String = AR(UBound(AR))
        Dim ZRC As String = Left(FileName, Len(FileName) - Len(FN))
        Dim VSGrid As VSFlex7L.VSFlexGrid
        Try
            VSGrid = CreateObject("VSFlex7L.VSFlexGrid")
            With VSGrid
                ' The file counts as SES2004 only if both archive entries extract and the grid
                ' loads from "FG". The first failure leads to Return False.
                .Archive(ZRC & FN, ZRC & "FG", VSFlex7L.ArchiveSettings.arcExtract)
                .Archive(ZRC & FN, ZRC & "CellData", VSFlex7L.ArchiveSettings.arcExtract)
                .LoadGrid(ZRC & "FG", VSFlex7L.SaveLoadSettings.flexFileAll)
            End With
            Return True
        Catch ex As Exception
            Return False
        Finally
            ' This runs on success and failure alike. "CellData" is spelled as extracted, so this
            ' removes the CellData extract.
            Kill(ZRC & "FG")
            Kill(ZRC & "CellData")
        End Try
    End Function

    Public Sub Import_SES3()
        frmMainMinimal.ListBox1.Items.Clear()
        frmMainMinimal.ListBox1.Items.Add("Iš SES3")
        Dim openfile As String = frmMainMinimal.dFileOpen.FileName
        Dim workbookView As SpreadsheetGear.Windows.Forms.WorkbookView
        Try
            workbookView = frmSPG.WorkbookView1
            workbookView.GetLock()
            ' Reopens the file only when the workbook was not loaded by Import_Intelligent, so
            ' this method also works when called on its own.
            If Not xlsDocLoaded Then
                workbookView.ActiveWorkbookSet.Workbooks.Close()
                workbookView.ActiveWorkbookSet.Workbooks.Open(openfile)
            End If
            ' Text files are rejected. Exit Sub still passes through Finally, so the
            ' lock is released.
            If workbookView.ActiveWorkbook.FileFormat = SpreadsheetGear.FileFormat.UnicodeText Or workbookView.ActiveWorkbook.FileFormat = SpreadsheetGear.FileFormat.Text Then
                MsgBox("Neteisingas bylos formatas!", MsgBoxStyle.Critical, "Dėmesio!")
                Exit Sub
            End If

            ' The substring name test is the same as in Import_Intelligent, so a direct call
            ' rejects workbooks that are not SES3.
            Dim _IsSES3 As Integer = 0
            Dim IWSNames As SpreadsheetGear.INames = workbookView.ActiveWorkbook.Names
            Dim IWSName As SpreadsheetGear.IName
            For Each IWSName In IWSNames
                If InStr(IWSName.Name, "cPavadinimas") > 0 Then _IsSES3 += 1
                If InStr(IWSName.Name, "cKodas") > 0 Then _IsSES3 += 1
                If InStr(IWSName.Name, "Total") > 0 Then _IsSES3 += 1
            Next
            If _IsSES3 = 3 Then
                With workbookView.ActiveWorksheet
                    ' Cells(0, 0) takes the top-left cell of each named SAMATA range, and Text is
                    ' its formatted display text.
                    frmMainMinimal.ListBox1.Items.Add("Kompleksas: " & .Cells("SAMATA!Kompleksas").Cells(0, 0).Text)
                    frmMainMinimal.ListBox1.Items.Add("Objektas: " & .Cells("SAMATA!Objektas").Cells(0, 0).Text)
                    frmMainMinimal.ListBox1.Items.Add("Sąmata: " & .Cells("SAMATA!Samata").Cells(0, 0).Text)
                    frmMainMinimal.ListBox1.Items.Add("Suma: " & .Cells("SAMATA!Total").Cells(0, 0).Text)
                End With

            Else
                MsgBox("Klaida importuojant iš SES3: tai ne SES3 sąmata!", MsgBoxStyle.Critical, "Dėmesio!")
            End If
        Catch ex As Exception
            MsgBox("Klaida importuojant iš SES3: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
        Finally
            frmSPG.WorkbookView1.ReleaseLock()
        End Try

    End Sub
End Module
