' Provides a small window that imports and exports estimate data, driven either by the user or by
' a command line that selects an import or export mode. On load it extends the glass frame into
' the client area, then parses the command line and either runs an importer or exporter at once or
' prepares the buttons and clicks them itself. Button2.Tag carries a target path between the load
' handler, the button handlers and the list box handler. In the automated modes the estimate cell
' is read from frmSPG's workbook, exported to that path and written to a sibling ".dat" file
' before the application exits.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Object

''' <summary>
''' Most of the work happens in the Load handler, which dispatches on the first characters of the
''' command line; the click handlers are shared by that path and by interactive use.
''' </summary>
Public Class frmMainMinimal
    'Declare the structure of the margins ot be applied in the form
    Structure MARGINS
        ''' <summary>
        ''' The field order must stay left, right, top, bottom, because the structure is passed by
        ''' reference to the native DWM call and read in declaration order.
        ''' </summary>
        Public LeftWidth As Integer 'Width of the window border
        Public RightWidth As Integer
        Public TopHeight As Integer 'Height of the window border
        Public Buttomheight As Integer
    End Structure

    'Use the DwmExtendFrameIntoClientArea Function to extend the margins.
    Declare Function DwmExtendFrameIntoClientArea Lib "dwmapi.dll" (ByVal hWnd As IntPtr, ByRef pMarinset As MARGINS) As Integer


    ''' <summary>
    ''' Runs once at start-up, and in command-line modes acts as the program's entry logic, so the
    ''' form may never be used interactively.
    ''' </summary>
    Private Sub frmMainMinimal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim args As String
        Dim tag As String = ""

        ' The margins are in pixels, so 2, 2, 88 and 20 extend the frame 88 pixels down from the
        ' top and 20 up from the bottom. The returned HRESULT in Result is not examined, so only a
        ' thrown exception, such as a missing dwmapi.dll, reaches the Catch.
        Try
            'Initiate MARGINS structure
            Dim margins As New MARGINS With {.LeftWidth = 2, _
                               .RightWidth = 2, _
                               .TopHeight = 88, _
                               .Buttomheight = 20}
            'Extend the margin into the client area, if not suported, then an exception will be thrown.
            Dim Result As Integer = DwmExtendFrameIntoClientArea(Me.Handle, margins)
        Catch ex As Exception
            ' Shows a critical error message box and asks the application to exit.
            MsgBox("Sistema nepalaiko Aero stiliaus!", MsgBoxStyle.Critical, "Kritinė klaida")
            Application.Exit()
        End Try

        ' Command() returns everything after the executable name as one string, so every mode
        ' below parses a single string.
        args = Command()

        If args <> "" Then
            ' An optional "{{{" suffix is split off and stored in Me.Tag, which Button2_Click
            ' later passes to Export_Universal. For "ES|out.usf{{{T1", tag becomes "T1" and args
            ' becomes "ES|out.usf"; only the piece after the first "{{{" is kept.
            If InStr(args, "{{{") > 0 Then
                tag = Split(args, "{{{")(1)
                args = Split(args, "{{{")(0)
                Me.Tag = tag
            End If
            ' None of the later prefixes starts with "/", so once this branch matches, the later
            ' checks do not match.
            If Microsoft.VisualBasic.Left(args, 16) = "/FullFromSES2004" Then
                'Extract path
                Dim largs As String() = Split(args, " ")
                ' Exactly three space-separated tokens are needed, so "/FullFromSES2004 C:\data x"
                ' imports from "C:\data". Any other count, including a path that contains spaces,
                ' falls back to the folder dialog.
                If UBound(largs) = 2 Then
                    Import_SES2004_full(0, largs(1))
                Else
                    If dFolderOpen.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                        Import_SES2004_full(0, dFolderOpen.SelectedPath)
                    End If
                End If
                Application.Exit()
            End If
            ' The ninth character of the prefix is a space, so Mid from position 10 passes only
            ' what follows, up to 999 characters.
            If Microsoft.VisualBasic.Left(args, 9) = "/AECOSim " Then
                Dim params As String = Mid(args, 10, 999)
                Import_AECOSim(params)
                Application.Exit()
            End If
            If Microsoft.VisualBasic.Left(args, 1) = "I" Then
                ' The second character picks the import mode: "S" for an automated import, "K" and
                ' "O" for copying or converting a chosen file into a destination folder.
                Dim mode As String = Mid(args, 2, 1)
                Select Case mode
                    Case "S"
                        ' The argument must contain a "|". The text after it becomes the export
                        ' target, and an empty PictureBox5.Tag makes Button1_Click export to that
                        ' target and exit after the import.
                        Button2.Tag = Split(args, "|")(1)
                        Button2.Text = "į SES3"
                        PictureBox5.Tag = ""
                        Button1.PerformClick()
                    Case "K"
                        Dim filter, samata, objektas, realx As String
                        ' Everything after the first "|" is the destination prefix, optionally
                        ' followed by object and estimate names. For "IK|C:\Proj\|OBJ1|Est A",
                        ' filter is "C:\Proj\", objektas "OBJ1" and samata "Est A". Once a second
                        ' "|" is present, at least three pieces are required.
                        filter = Mid(args, InStr(args, "|") + 1, 999)
                        objektas = ""
                        samata = ""
                        If InStr(filter, "|") > 0 Then
                            objektas = Trim(Split(filter, "|")(1))
                            samata = Trim(Split(filter, "|")(2))
                            filter = Split(filter, "|")(0)
                        End If
                        With dFileOpen
                            .Filter = My.Settings.FilterImportKompleksas
                            .FileName = ""
                            .Title = "Pasirinkite importuojamo komplekso bylą"
                            If .ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                                'Extract file name
                                Dim rfile As String = Split(.FileName, IO.Path.DirectorySeparatorChar)(UBound(Split(.FileName, IO.Path.DirectorySeparatorChar)))
                                'Extract folder name
                                realx = Split(.FileName, IO.Path.DirectorySeparatorChar)(UBound(Split(.FileName, IO.Path.DirectorySeparatorChar)) - 1)
                                ' The chosen file's name selects the importer: a KDATA.INI file, a
                                ' PROPERTIES.DAT folder that is copied as it is, or a .DBF, .SMT
                                ' or .XLS/.XLSX file.
                                If UCase(rfile) = "KDATA.INI" Then
                                    ' Strips the file name and its separator to get the folder.
                                    ' For "C:\a\b\KDATA.INI" (16 characters, file name 9) the
                                    ' first 6 characters give "C:\a\b".
                                    realx = Microsoft.VisualBasic.Left(.FileName, Len(.FileName) - Len(rfile) - 1)
                                    Import_SES2004_Kompleksas(realx, filter & "|" & objektas & "|" & samata)
                                    Application.Exit()
                                ElseIf UCase(rfile) = "PROPERTIES.DAT" Then
                                    Dim newFolder As String = ""
                                    Try
                                        ' Defaults to the first space-separated word of the source
                                        ' folder name, so a folder "OBJ7 Main" gives "OBJ7" unless
                                        ' an object name was passed.
                                        Dim basicm As String = Split(realx, " ")(0)
                                        If objektas <> "" Then
                                            basicm = objektas
                                        End If
                                        ' Without an estimate name, the new name is basicm
                                        ' plus the source folder name from its first space
                                        ' on. A source folder name with no space makes Mid fail,
                                        ' and the Catch below reports it.
                                        If Trim(samata) = "" Then
                                            realx = basicm & Mid(realx, InStr(realx, " "), 999)
                                        Else
                                            realx = basicm & " " & samata & " -=1ae"

                                        End If
                                        ' Because filter is joined to the name directly, it must
                                        ' end with a separator. On a clash the numbered form
                                        ' basicm-j is tried with j starting at 1. If "C:\P\OBJ Est
                                        ' -=1ae" exists, the appendix is "Est -=1ae" and
                                        ' "C:\P\OBJ-1 Est -=1ae" is tried next.
                                        If FileIO.FileSystem.DirectoryExists(filter & realx) Then
                                            Dim appendix As String = Mid(realx, Len(basicm) + 2, 999)
                                            Dim j As Long = 1
                                            While FileIO.FileSystem.DirectoryExists(filter & basicm & "-" & j & " " & appendix)
                                                j = j + 1
                                            End While
                                            newFolder = filter & basicm & "-" & j & " " & appendix
                                        Else
                                            newFolder = filter & realx
                                        End If
                                        'Folder copy
                                        FileIO.FileSystem.CopyDirectory(FileIO.FileSystem.GetParentPath(.FileName), newFolder)
                                    Catch ex As Exception
                                        ' CopyDirectory copies the whole folder holding the chosen
                                        ' PROPERTIES.DAT. Any failure in naming or copying is
                                        ' shown in a message box instead of stopping the program.
                                        MsgBox("Klaida importuojant SES3 kompleksą: " & ex.Message)
                                    End Try
                                    Application.Exit()
                                ElseIf Microsoft.VisualBasic.Right(UCase(rfile), 4) = ".DBF" Then
                                    Import_Sistela_Kompleksas(.FileName, filter & "|" & objektas & "|" & samata)
                                    Application.Exit()
                                ElseIf Microsoft.VisualBasic.Right(UCase(rfile), 4) = ".SMT" Then
                                    Import_ProSama_Kompleksas(.FileName, filter & "|" & objektas & "|" & samata)
                                    Application.Exit()
                                ElseIf Microsoft.VisualBasic.Right(UCase(rfile), 4) = ".XLS" Or Microsoft.VisualBasic.Right(UCase(rfile), 5) = ".XLSX" Then
                                    Import_Astera_Kompleksas(.FileName, filter & "|" & objektas & "|" & samata)
                                    Application.Exit()
                                End If
                            Else
                                ' Writes "Cancel" to standard output when the file dialog is
                                ' cancelled, then requests exit.
                                Console.WriteLine("Cancel")
                                Application.Exit()
                            End If
                        End With
                    Case "O"
                        Dim filter, realx As String
                        filter = Mid(args, InStr(args, "|") + 1, 999)
                        With dFileOpen
                            .Filter = My.Settings.FilterImportObjektas
                            .FileName = ""
                            .Title = "Pasirinkite importuojamo komplekso bylą"
                            If .ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                                'Extract file name
                                Dim rfile As String = Split(.FileName, IO.Path.DirectorySeparatorChar)(UBound(Split(.FileName, IO.Path.DirectorySeparatorChar)))
                                'Extract folder name
                                realx = Split(.FileName, IO.Path.DirectorySeparatorChar)(UBound(Split(.FileName, IO.Path.DirectorySeparatorChar)) - 1)
                                ' Mirrors the "K" branch for a single object, passing only the
                                ' destination prefix to Import_SES2004_Objektas.
                                If UCase(rfile) = "ODATA.INI" Then
                                    realx = Microsoft.VisualBasic.Left(.FileName, Len(.FileName) - Len(rfile) - 1)
                                    Import_SES2004_Objektas(realx, filter)
                                    Application.Exit()
                                ElseIf UCase(rfile) = "PROPERTIES.DAT" Then
                                    Dim newFolder As String = ""
                                    Try
                                        Dim objN As String = ""
                                        Dim sendN As String = ""
                                        ' Without a "|" in the parameters, realx stays the source
                                        ' folder name, so the copy keeps the original folder name.
                                        If InStr(filter, "|") > 0 Then
                                            objN = Split(filter, "|")(1)
                                            sendN = Split(filter, "|")(2)
                                            If Trim(sendN) = "" Then
                                                realx = objN & Mid(realx, InStr(realx, " "), 999)
                                            Else
                                                realx = objN & " " & sendN & " -=1ae"
                                            End If
                                            filter = Split(filter, "|")(0)
                                        End If
                                        If FileIO.FileSystem.DirectoryExists(filter & realx) Then
                                            ' In the clash case the base name is taken again from
                                            ' realx's first word, because objN may be empty here.
                                            Dim basicmfull As String = Split(realx, " ")(0)
                                            Dim appendix As String = Mid(realx, Len(basicmfull) + 2, 999)
                                            Dim j As Long = 1
                                            While FileIO.FileSystem.DirectoryExists(filter & basicmfull & "-" & j & " " & appendix)
                                                j = j + 1
                                            End While
                                            newFolder = filter & basicmfull & "-" & j & " " & appendix
                                        Else
                                            newFolder = filter & realx
                                        End If
                                        ' Writes the chosen destination folder to standard output.
                                        Console.WriteLine(newFolder)
                                        'Folder copy
                                        FileIO.FileSystem.CopyDirectory(FileIO.FileSystem.GetParentPath(.FileName), newFolder)
                                    Catch ex As Exception
                                        MsgBox("Klaida importuojant SES3 objektą: " & ex.Message)
                                    End Try
                                    Application.Exit()
                                ElseIf Microsoft.VisualBasic.Right(UCase(rfile), 4) = ".DBF" Then
                                End If
                            Else
                                Console.WriteLine("Cancel")
                                Application.Exit()
                            End If
                        End With
                End Select
            End If
            ' The "E" modes export: "K" reuses the automated import-then-export flow, "S" saves a
            ' universal file, and any other letter opens a workbook and exports it.
            If Microsoft.VisualBasic.Left(args, 1) = "E" Then
                Dim mode As String = Mid(args, 2, 1)
                Select Case mode
                    Case "K"
                        Button2.Tag = Split(args, "|")(1)
                        Button2.Text = "į SES3"
                        PictureBox5.Tag = ""
                        Button1.PerformClick()
                    Case "O"
                    Case "S"
                        Button1.Enabled = False
                        Button2.Enabled = True
                        Button2.Tag = Split(args, "|")(1)
                        ' The save dialog has a single filter, so FilterIndex 1 is the only case.
                        ' The part after "|" is passed as the second argument of Export_Universal.
                        With dFileSave
                            .Filter = "Unifikuotas sąmatų formatas (*.usf)|*.usf"
                            If .ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                                Select Case .FilterIndex
                                    Case 1
                                        Call Export_Universal(.FileName, Split(args, "|")(1))
                                End Select
                            End If
                        End With

                    Case Else
                        ' For "EX|C:\w.xls|PDF|C:\out.pdf", params is "C:\w.xls", realx "PDF" and
                        ' format "C:\out.pdf"; format is the output path for both PDF and USF.
                        Dim params As String = Mid(args, InStr(args, "|") + 1, 999)
                        Dim realx, format As String
                        realx = ""
                        format = ""
                        If InStr(params, "|") > 0 Then
                            realx = Split(params, "|")(1)
                            format = Split(params, "|")(2)
                            params = Split(params, "|")(0)
                        End If
                        Dim wb As SpreadsheetGear.Windows.Forms.WorkbookView = frmSPG.WorkbookView1
                        ' Workbook access on the SpreadsheetGear view is wrapped in
                        ' GetLock/ReleaseLock. Finally releases the lock even when Open throws, so
                        ' later reads on frmSPG do not block.
                        wb.GetLock()
                        Try
                            wb.ActiveWorkbookSet.Workbooks.Close()
                            wb.ActiveWorkbookSet.Workbooks.Open(params)
                        Finally
                            wb.ReleaseLock()
                        End Try
                        ' With only a workbook path, Button2_Click is triggered so the user picks
                        ' the export format and file.
                        If realx = "" Then
                            'Here is the code if there is no additional parameters set
                            Button1.Enabled = False
                            Button2.Enabled = True
                            Button2.Tag = params
                            Button2.PerformClick()
                        Else
                            Select Case realx
                                Case "PDF"
                                    Export_PDF(format)
                                    Application.Exit()
                                Case "USF"
                                    Call Export_Universal(format, params)
                                    Try
                                        Me.Close()
                                    Catch ex As Exception
                                    End Try
                            End Select
                        End If
                        Try
                        Catch ex As Exception
                            Application.Exit()
                        End Try
                End Select
            End If


        End If
    End Sub

    ''' <summary>
    ''' The import filter's position decides the importer, so FilterImport in the settings must list
    ''' its formats in the order of the Case numbers below.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        With dFileOpen
            .Filter = My.Settings.FilterImport
            If .ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                Select Case .FilterIndex
                    Case 1
                        Call Import_Intelligent()
                    Case 2
                        Call Import_SES3()
                    Case 3
                        Call Import_SES2004("", "")
                    Case 4
                        Call Import_Sistela()
                    Case 5
                        Call Import_Astera("", "")
                    Case 6
                        Call Import_ProSama()
                    Case 7
                        Call Import_Universal()
                End Select
                Me.Button2.Enabled = True
            Else
                ' On cancel, when a target path is set, the marker text is written to the ".dat"
                ' sibling, made by replacing ".xls" in the path ("C:\t\x.xls" becomes
                ' "C:\t\x.dat"), so the caller sees the cancel.
                If CStr(Me.Button2.Tag) <> "" Then
                    Dim sw As StreamWriter = FileIO.FileSystem.OpenTextFileWriter(Replace(Me.Button2.Tag, ".xls", ".dat"), False)
                    sw.WriteLine("<<ATSISAKE>>")
                    sw.Close()
                End If
                Application.Exit()
                Exit Sub
            End If
        End With
        ' The automated path runs when a target is set and PictureBox5.Tag is empty. It reads the
        ' top-left cell text of the "Samata" named range under the workbook lock, exports to the
        ' target, writes that text to the ".dat" sibling, overwriting it, and requests exit.
        If Me.Button2.Tag <> "" And Me.PictureBox5.Tag = "" Then
            frmSPG.WorkbookView1.GetLock()
            Dim Samata As String
            Samata = frmSPG.WorkbookView1.ActiveWorksheet.Cells("Samata").Cells(0, 0).Text
            frmSPG.WorkbookView1.ReleaseLock()
            Export_SES3(Me.Button2.Tag)
            Dim sw As StreamWriter = FileIO.FileSystem.OpenTextFileWriter(Replace(Me.Button2.Tag, ".xls", ".dat"), False)
            sw.WriteLine(Samata)
            sw.Close()
            Application.Exit()
        Else
            ' Otherwise the form stays open for interactive use, and Button2 is already enabled by
            ' the import.
            Me.Focus()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        With dFileSave
            ' The export filter's position decides the exporter, so FilterExport must list formats
            ' in the order of these Case numbers. Universal export passes Me.Tag, taken from the
            ' command line's "{{{" suffix.
            .Filter = My.Settings.FilterExport
            If .ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                Select Case .FilterIndex
                    Case 1 'SES3
                        Call Export_SES3(.FileName)
                    Case 2 'SES2004
                        Call Export_SES2004(.FileName)
                    Case 3 'Sistela
                        Call Export_Sistela(.FileName)
                    Case 4 'Astera
                        Call Export_Astera(.FileName)
                    Case 5 'Prosama
                        Call Export_Prosama(.FileName)
                    Case 6 'Universal
                        Call Export_Universal(.FileName, Me.Tag)
                    Case 8 'XLS
                        Call Export_ExcelXLS(.FileName)
                    Case 9 'New XLS
                        Call Export_ExcelXML(.FileName)
                    Case 10 'new XML for project import
                        Call ExportToProject(.FileName)
                    Case 11 'PDF
                        Call Export_PDF(.FileName)
                    Case 12 'TXT
                        Call Export_TXT(.FileName)
                End Select
            End If
        End With
    End Sub

    Private Sub PictureBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox5.Click
        ' Shows frmSPG's default instance, which holds the workbook view that importers fill and
        ' exporters read.
        frmSPG.Show()
    End Sub

    ''' <summary>
    ''' Selecting an entry imports that estimate. With a target path in Button2.Tag it then repeats
    ''' Button1_Click's automated export: read the "Samata" cell, export to the target, write the
    ''' ".dat" file and exit.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Windows.Forms.ListBox, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If Button2.Tag <> "" Then
            ' The wait cursor is shown only while ImportSpecificEstimateFromList runs, and is
            ' reset before the export.
            Me.Cursor = Cursors.WaitCursor
            ImportSpecificEstimateFromList(sender.SelectedIndex)
            Me.Button2.Enabled = True
            Me.Cursor = Cursors.Default
            frmSPG.WorkbookView1.GetLock()
            Dim Samata As String
            Samata = frmSPG.WorkbookView1.ActiveWorksheet.Cells("Samata").Cells(0, 0).Text
            frmSPG.WorkbookView1.ReleaseLock()
            Export_SES3(Me.Button2.Tag)
            Dim sw As StreamWriter = FileIO.FileSystem.OpenTextFileWriter(Replace(Me.Button2.Tag, ".xls", ".dat"), False)
            sw.WriteLine(Samata)
            sw.Close()
            Application.Exit()
        Else
            Me.Cursor = Cursors.WaitCursor
            ImportSpecificEstimateFromList(sender.SelectedIndex)
            Me.Button2.Enabled = True
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' No Handles clause is attached, so this runs only if some other code wires it up. It imports
    ''' from a chosen folder just like the "/FullFromSES2004" command-line fallback.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If dFolderOpen.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            Import_SES2004_full(0, dFolderOpen.SelectedPath)
        End If
    End Sub

    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Call Import_IFC()
    End Sub

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        ' The output path is built from the parent of the startup folder, so a startup folder
        ' "C:\App\bin" writes "C:\App\TEMP\test.xml".
        Call ExportToProjectXML("samata.xls", FileIO.FileSystem.GetParentPath(Application.StartupPath) & "\TEMP\test.xml")
    End Sub
End Class
