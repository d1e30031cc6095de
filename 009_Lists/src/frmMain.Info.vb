' Fills the main form's detail panel and progress bar for the tree node the user picks, and
' handles the open, new and remove commands for estimates. ShowInfo works out the node's level
' from how many "|" separators its Tag holds. It then reads that folder's properties.dat into
' label pairs and calls ShowProgress with the same level. ShowProgress walks the folders below
' that level and compares each samata.xls "Total" (read by GetSum) with the summed "Total" of the
' aktas.xls files in the act subfolders (read by GetActSum). The remove command either deletes
' objektine folders outright or moves estimate folders into a trash tree it builds on demand,
' renaming them so their codes stay distinct.
Imports System.Data.OleDb
Imports DevExpress.XtraTreeList
Imports System.IO
Imports SpreadsheetGear
Imports DevExpress.XtraTreeList.Nodes
Imports Microsoft.Win32

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the node's title, properties and folder creation time, then refreshes the progress bar
    ''' for the same folder and level; the number of "|" separators in the Tag picks one of three
    ''' label layouts.
    ''' </summary>
    Sub ShowInfo(ByRef tnode As TreeListNode)
        Try
            Cursor = Cursors.WaitCursor

            Dim ftext As String = ""

            ' Nothing is shown while Sarasas.Loading is set or PictureBox2.Tag is not 1, but
            ' Finally still resets the cursor.
            If Not Sarasas.Loading And PictureBox2.Tag = 1 Then
                Dim checkstr As String = tnode.Tag
                Dim text2 As String = tnode.GetValue(0)

                Dim tText As String
                Dim stream As StreamReader
                Dim tText2 As String
                Dim stream2 As StreamReader
                Dim text3 As String
                ' UBound of the split counts the separators: a Tag with no "|" gives 0, and one
                ' with two gives 2 and takes the third layout.
                Select Case UBound(Split(checkstr, "|"))
                    Case 0
                        ' Title is the text after the first space, so "K1 Namas" gives "Namas";
                        ' with no space InStr returns 0 and the whole text is kept.
                        tText = Mid(text2, InStr(text2, " ") + 1, 999)
                        ' At this level properties.dat is read as five fixed lines in order:
                        ' sUzsakovas, sRangovas, sSutartis, sVadovas and sPastabos.
                        If Dir(checkstr & "\properties.dat") <> "" Then
                            stream = My.Computer.FileSystem.OpenTextFileReader(checkstr & "\properties.dat")
                            ftext = stream.ReadLine
                            Label6.Text = My.Resources.sUzsakovas & ":"
                            Label5.Text = ftext
                            ftext = stream.ReadLine
                            Label8.Text = My.Resources.sRangovas & ":"
                            Label7.Text = ftext
                            ftext = stream.ReadLine
                            Label10.Text = My.Resources.sSutartis & ":"
                            Label9.Text = ftext
                            ftext = stream.ReadLine
                            Label12.Text = My.Resources.sVadovas & ":"
                            Label11.Text = ftext
                            ftext = stream.ReadLine
                            Label14.Text = My.Resources.sPastabos & ":"
                            Label13.Text = ftext
                            ' An optional sixth line, when it is not empty, replaces the title
                            ' taken from the tree text.
                            If Not stream.EndOfStream Then
                                ftext = stream.ReadLine
                                If ftext <> "" Then tText = ftext
                            End If
                            stream.Close()
                        End If

                        Label2.Text = tText
                        Label4.Text = My.Computer.FileSystem.GetDirectoryInfo(checkstr).CreationTime

                        ' With no separator, Split(...)(0) is the whole Tag, the same folder used
                        ' above.
                        ShowProgress(Split(checkstr, "|")(0), 0)
                    ' Object level reads only three lines and blanks the Label9–Label12 pairs so
                    ' values from a previously shown node don't stay visible.
                    Case 1
                        tText2 = Mid(text2, InStr(text2, " ") + 1, 999)
                        If Dir(Split(checkstr, "|")(0) & "\properties.dat") <> "" Then
                            stream2 = My.Computer.FileSystem.OpenTextFileReader(Split(checkstr, "|")(0) & "\properties.dat")
                            ftext = stream2.ReadLine
                            Label6.Text = My.Resources.sSkyrius & ":"
                            Label5.Text = ftext
                            ftext = stream2.ReadLine
                            Label8.Text = My.Resources.sVadovas & ":"
                            Label7.Text = ftext
                            Label10.Text = ""
                            Label9.Text = ""
                            Label12.Text = ""
                            Label11.Text = ""
                            ftext = stream2.ReadLine
                            Label14.Text = My.Resources.sPastabos & ":"
                            Label13.Text = ftext
                            If Not stream2.EndOfStream Then
                                ftext = stream2.ReadLine
                                If ftext <> "" Then tText2 = ftext
                            End If
                            stream2.Close()
                        End If

                        Label2.Text = tText2
                        Label4.Text = My.Computer.FileSystem.GetDirectoryInfo(Split(checkstr, "|")(0)).CreationTime

                        ShowProgress(Split(checkstr, "|")(0), 1)
                    ' Estimate level reads two lines, sSudarytojas and sPastabos, and blanks every
                    ' pair in between.
                    Case 2
                        text3 = Mid(text2, InStr(text2, " ") + 1, 999)
                        If Dir(Split(checkstr, "|")(0) & "\properties.dat") <> "" Then
                            Dim stream3 As StreamReader = My.Computer.FileSystem.OpenTextFileReader(Split(checkstr, "|")(0) & "\properties.dat")
                            ftext = stream3.ReadLine
                            Label6.Text = My.Resources.sSudarytojas & ":"
                            Label5.Text = ftext
                            Label8.Text = ""
                            Label7.Text = ""
                            Label10.Text = ""
                            Label9.Text = ""
                            Label12.Text = ""
                            Label11.Text = ""
                            ftext = stream3.ReadLine
                            Label14.Text = My.Resources.sPastabos & ":"
                            Label13.Text = ftext
                            If Not stream3.EndOfStream Then
                                ftext = stream3.ReadLine
                                If ftext <> "" Then text3 = ftext
                            End If
                            stream3.Close()
                        End If

                        Label2.Text = text3
                        Label4.Text = My.Computer.FileSystem.GetDirectoryInfo(Split(checkstr, "|")(0)).CreationTime

                        ShowProgress(Split(checkstr, "|")(0), 2)
                End Select
            End If

        Catch ex As Exception
            ' Any failure ends the method with the labels only partly updated and is reported to
            ' the user. Finally still restores the cursor.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Dėmesio!")
            Exit Sub

        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Sets the bar to the share of the estimate total already covered by acts, and colours it red
    ''' with a tooltip when some folders could not be read.
    ''' </summary>
    Sub ShowProgress(ByVal tPath As String, ByVal level As Integer)
        Dim actSum As Double

        Dim sum As Double

        Dim ErrorStr As String = ""

        ProgressBarControl1.Refresh()

        sum = 0
        actSum = 0

        Select Case level
            ' Here there is no Try, so a missing or unreadable samata.xls propagates to ShowInfo's
            ' message box.
            Case 2

                ' Failui, esančiam sąmatos lygyje

                sum = GetSum(tPath & "\samata.xls")
                actSum += GetActSum(tPath)
            Case 1
                ' Nagrinejam šį aplankalą objektinių lygyje
                Dim folders As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(tPath, FileIO.SearchOption.SearchTopLevelOnly, "* -=?a?")
                If folders.Count > 0 Then
                    For Each objektine As String In folders
                        ' Folders whose path contains "\OBJEKTINE -=" (matched case-insensitively
                        ' through UCase) are left out of the totals.
                        If InStr(UCase(objektine), "\OBJEKTINE -=") = 0 Then
                            Try
                                sum += GetSum(objektine & "\samata.xls")
                                ' GetSum runs first, so if the acts fail the folder's estimate is
                                ' already counted but none of its acts are.
                                actSum += GetActSum(objektine)
                            Catch ex As Exception
                                ' A failing folder is noted and the loop goes on, so one bad
                                ' workbook does not hide the rest of the totals.
                                ErrorStr &= vbLf & ex.Message & " (" & objektine & ")"
                            End Try
                        End If
                    Next
                End If
            Case 0
                ' Nagrinejam šį aplankalą kompleksų lygyje
                Dim komplesks As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(tPath, FileIO.SearchOption.SearchTopLevelOnly, "* -=?a?")
                If komplesks.Count > 0 Then
                    For Each kompleksas As String In komplesks
                        ' Complex level goes two folders deep, skipping SUVESTINE complexes and
                        ' then OBJEKTINE folders inside each complex.
                        If InStr(UCase(kompleksas), "\SUVESTINE -=") = 0 Then

                            Dim objektines As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(kompleksas, FileIO.SearchOption.SearchTopLevelOnly, "* -=?a?")
                            If objektines.Count > 0 Then
                                For Each objektine As String In objektines
                                    If InStr(UCase(objektine), "\OBJEKTINE -=") = 0 Then
                                        Try
                                            sum += GetSum(objektine & "\samata.xls")
                                            actSum += GetActSum(objektine)
                                        Catch ex As Exception
                                            ErrorStr &= vbLf & ex.Message & " (" & objektine & ")"
                                        End Try
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
        End Select

        ' Each error starts with vbLf, so dropping the first character leaves the messages
        ' separated by line feeds only.
        If Len(ErrorStr) > 2 Then ErrorStr = Mid(ErrorStr, 2, 99999)

        ' Tag keeps the raw estimate total. The position is a rounded percentage: acts of 500
        ' against a total of 2000 give 25, and a zero total gives 0.
        ProgressBarControl1.Tag = sum
        If sum > 0 Then
            ProgressBarControl1.Position = CInt(actSum / sum * 100)
        Else
            ProgressBarControl1.Position = 0
        End If
        If ErrorStr <> "" Then
            ProgressBarControl1.ToolTip = ErrorStr
            ProgressBarControl1.ForeColor = Color.Red
        Else
            ProgressBarControl1.ToolTip = ""
            ProgressBarControl1.ForeColor = Color.Black
        End If
        ProgressBarControl1.Refresh()

    End Sub

    ''' <summary>
    ''' Opens one workbook in its own SpreadsheetGear workbook set and returns the value of its
    ''' "Total" name from the active sheet.
    ''' </summary>
    Function GetSum(ByVal tPath As String) As Double
        Dim workBookSet As IWorkbookSet = Factory.GetWorkbookSet()

        workBookSet.GetLock()
        Try
        ' Clears any workbooks already in the set before opening, so only the requested file is
        ' held.
        workBookSet.Workbooks.Close()
        Dim workBook As SpreadsheetGear.IWorkbook = workBookSet.Workbooks.Open(tPath)
        GetSum = workBook.ActiveWorksheet.Cells("Total").Value
        workBook.Close()
        Finally
        ' The lock is released and the set disposed even when opening or reading fails; the
        ' exception still reaches the caller.
        workBookSet.ReleaseLock()
        workBookSet.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Sums "Total" from aktas.xls in each act subfolder matching the same " -=?a?" pattern. It
    ''' returns 0 when there are none, and the first failure propagates without returning a partial
    ''' sum.
    ''' </summary>
    Function GetActSum(ByVal tPath As String) As Double
        GetActSum = 0
        Dim files As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(tPath, FileIO.SearchOption.SearchTopLevelOnly, "* -=?a?")
        If files.Count > 0 Then
            For Each tStr As String In files
                ' Each act file gets a fresh workbook set that is locked, used once and disposed
                ' before the next one.
                Dim workBookSet As IWorkbookSet = Factory.GetWorkbookSet()

                workBookSet.GetLock()
                Try
                workBookSet.Workbooks.Close()
                Dim workBook As SpreadsheetGear.IWorkbook = workBookSet.Workbooks.Open(tStr & "\aktas.xls")
                GetActSum += workBook.ActiveWorksheet.Cells("Total").Value
                workBook.Close()
                Finally
                workBookSet.ReleaseLock()
                workBookSet.Dispose()
                End Try
            Next
        End If
    End Function

    ''' <summary>
    ''' Launches estimate.exe from the application folder on the selected node's samata.xls.
    ''' </summary>
    Private Sub mnuSamata_Atidaryti_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSamata_Atidaryti.Click
        Dim TreeList As TreeList = GetSelectedList()
        Dim aliases As String = TreeList.Selection(0).Tag

        Try
            ' The argument is the folder path followed by "\samata.xls|O". Wait is False, so the
            ' menu returns as soon as the process starts.
            Shell((Application.StartupPath & IO.Path.DirectorySeparatorChar & "estimate.exe " & Split(aliases, "|")(0) & IO.Path.DirectorySeparatorChar & "samata.xls|O"), AppWinStyle.NormalFocus, False, -1)
        Catch ex As Exception
            MsgBox("Klaida paleidžiant sąmatos modulį: " & ex.Message, MsgBoxStyle.OkOnly, "Dėmesio!")
        End Try

    End Sub


    ''' <summary>
    ''' Splitting the Tag at indexes 1 and 2 throws unless it has at least two "|" separators, and
    ''' nothing here catches that. The new estimate is created under the selected node's parent.
    ''' </summary>
    Private Sub mnuSamata_Nauja_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSamata_Nauja.Click
        Dim TreeList As TreeList = GetSelectedList()
        Dim aliases As String = TreeList.Selection(0).Tag

        Dim initNumber As String = Split(aliases, "|")(1)
        Dim initCode As String = Split(aliases, "|")(2)
        Dim nd As TreeListNode = TreeList.Selection(0).ParentNode
        Samata_New(nd)

    End Sub

    ''' <summary>
    ''' After confirmation, objektine folders are deleted permanently, while estimate folders are
    ''' moved into the trash tree under a code that is unused there.
    ''' </summary>
    Private Sub mnuSamata_Pasalinti_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSamata_Pasalinti.Click
        Dim TreeList As TreeList = GetSelectedList()
        Dim tCode As String
        Dim tNode As TreeListNode
        Dim tNode2 As TreeListNode
        Dim w1 As StreamWriter
        Dim w2 As StreamWriter

        ' tPath keeps the parent folder path up to and including its last separator; aliases is
        ' the remaining folder name.
        Dim tPath As String = Strings.Left(TreeList.Selection(0).Tag, InStrRev(TreeList.Selection(0).Tag, IO.Path.DirectorySeparatorChar))

        Dim aliases As String = Mid(TreeList.Selection(0).Tag, InStrRev(TreeList.Selection(0).Tag, IO.Path.DirectorySeparatorChar) + 1, 999)

        ' prefix is the part before " -=", so "K1 Namas -=1ae" gives "K1 Namas". Strings.Left
        ' throws on a negative length when " -=" is absent.
        Dim prefix As String = Strings.Left(aliases, InStr(aliases, " -=") - 1)
        Dim name As String
        Dim nn As String = ""

        If UCase(prefix) = "OBJEKTINE" Then
            frmMessageBox.Label1.Text = "Ar tikrai norite pašalinti objektinę?"
            frmMessageBox.Label2.Text = "Pašalinta objektinė NEBUS perkelta į šiukšliadėžę"
        Else
            frmMessageBox.Label1.Text = "Ar tikrai norite pašalinti sąmatą?"
            frmMessageBox.Label2.Text = "Pašalinta sąmata bus perkelta į šiukšliadėžę"
        End If
        frmMessageBox.OK_Button.Text = "Šalinti"
        If frmMessageBox.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            If UCase(prefix) = "OBJEKTINE" Then
                ' Every sibling folder named "Objektine -=..." is deleted with all contents, not
                ' only the selected one.
                Dim files As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(tPath, FileIO.SearchOption.SearchTopLevelOnly, prefix & " -=*")
                For Each file As String In files
                    prefix = Mid(file, InStrRev(file, IO.Path.DirectorySeparatorChar) + 1, 999)
                    name = Mid(file, InStrRev(file, " -="), 9899)
                    My.Computer.FileSystem.DeleteDirectory(file, FileIO.DeleteDirectoryOption.DeleteAllContents)
                Next
                TreeList.Nodes.Remove(TreeList.Selection(0))
            Else
                ' The trash needs a level 1 "S" node to receive estimates. When it is missing, an
                ' "S Bendras -=1ae" complex and then an object inside it are created and loaded.
                tNode = GetNode(TreeList_Trash, 1, "S", "")
                If IsNothing(tNode) Then
                    tNode2 = GetNode(TreeList_Trash, 0, "S", "")
                    If IsNothing(tNode2) Then
                        Try
                            ' Four placeholder lines and a note make up the five lines that
                            ' ShowInfo's first layout reads.
                            My.Computer.FileSystem.CreateDirectory(TreeList_Trash.Tag & "S Bendras -=1ae")
                            w1 = My.Computer.FileSystem.OpenTextFileWriter(TreeList_Trash.Tag & "S Bendras -=1ae\properties.dat", False)
                            w1.WriteLine("...")
                            w1.WriteLine("...")
                            w1.WriteLine("...")
                            w1.WriteLine("...")
                            w1.WriteLine("Čia patenka trinami objektai")
                            w1.Close()

                            LoadKompleksas_DEVX(TreeList_Trash, TreeList_Trash.Tag & "S Bendras -=1ae")
                            tNode = GetNode(TreeList_Trash, 0, "S", "")
                        Catch ex As Exception
                            MsgBox("Klaida sukuriant 'S Bendras' kompleksą šiukšliadėžėje: " & ex.Message)
                            Exit Sub
                        End Try
                        tNode2 = GetNode(TreeList_Trash, 0, "S", "")
                    End If
                    Try
                        ' The object is created inside the "S" complex found or just built, then
                        ' loaded so GetNode can return it as the level 1 target.
                        My.Computer.FileSystem.CreateDirectory(tNode2.Tag & "\S Bendras -=1ae")
                        w2 = My.Computer.FileSystem.OpenTextFileWriter(tNode2.Tag & "\S Bendras -=1ae\properties.dat", False)
                        w2.WriteLine("...")
                        w2.WriteLine("...")
                        w2.WriteLine("...")
                        w2.WriteLine("...")
                        w2.WriteLine("Čia patenka trinamos sąmatos")
                        w2.Close()

                        LoadObjektai_DEVX(tNode2, False)
                        tNode = GetNode(TreeList_Trash, 1, "S", "")
                    Catch ex As Exception
                        MsgBox("Klaida sukuriant 'S Bendras' objektą šiukšliadėžėje: " & ex.Message)
                        Exit Sub
                    End Try
                End If

                ' The code is the first word of prefix, made unique in the trash target: if "K1"
                ' and "K1-1" are both reported by CheckCode, the moved folders get "K1-2". Only
                ' the second word is passed as the name.
                If CheckCode(tNode.Tag, Split(prefix, " ")(0), Split(prefix, " ")(1)) Then
                    Dim i As Integer = 1
                    While CheckCode(tNode.Tag, Split(prefix, " ")(0) & "-" & i, Split(prefix, " ")(1))
                        i += 1
                    End While
                    tCode = Split(prefix, " ")(0) & "-" & i
                Else
                    tCode = Split(prefix, " ")(0)
                End If

                'Atliekame faktinį samatu šalinimą
                Dim folders As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(tPath, FileIO.SearchOption.SearchTopLevelOnly, prefix & " -=*")
                For Each folder As String In folders
                    prefix = Mid(folder, InStrRev(folder, IO.Path.DirectorySeparatorChar) + 1, 999)
                    prefix = Mid(prefix, Len(Split(prefix, " ")(0)) + 2, 999)
                    prefix = Strings.Left(prefix, InStr(prefix, " -=") - 1)
                    name = Mid(folder, InStrRev(folder, " -="), 9899)
                    My.Computer.FileSystem.MoveDirectory(folder, Split(tNode.Tag, "|")(0) & "\" & tCode & " " & prefix & name)
                    If prefix Like "* -=?a?" Then nn = prefix
                Next
                ' Reloads the trash object so the moved folders show there, then drops the
                ' selected node from the current list.
                LoadObjektai_DEVX(tNode, True)
                TreeList.Nodes.Remove(TreeList.Selection(0))
            End If
        End If

    End Sub

End Class
