' Handles the context-menu commands for complexes and objects in the project tree lists. Each
' node's Tag holds a directory path, sometimes followed by '|' and more text, and each object
' directory is named 'code name -=suffix'. Every handler first gets the active TreeList from
' Sarasas.GetSelectedList and works on its first selected node. Several commands refuse to run
' when TikrintiBusena is set and any '*.1.xls' file exists below the node's directory. Removal
' moves object directories into an 'S' complex of TreeList_Trash or deletes summaries outright,
' editing rewrites properties.dat, and remember/paste copy an object's directories under a new
' numbered code.
Imports SpreadsheetGear
Imports System.Diagnostics
Imports System.IO
Imports DevExpress.XtraTreeList.Nodes

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub mnuKompleksas_Isrankos_Click(sender As System.Object, e As System.EventArgs) Handles mnuKompleksas_Isrankos.Click
        Dim currList As DevExpress.XtraTreeList.TreeList = Sarasas.GetSelectedList()
        ' When TikrintiBusena is set, any '*.1.xls' file found at any depth below the complex
        ' blocks the command with a critical message. Here the Tag is searched as it stands,
        ' without cutting it at '|'.
        If TikrintiBusena Then
            Dim strDir As String = currList.Selection(0).Tag
            Dim filesinDir As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = FileIO.FileSystem.GetFiles(strDir, Microsoft.VisualBasic.FileIO.SearchOption.SearchAllSubDirectories, "*.1.xls")
            If filesinDir.Count > 0 Then
                MsgBox("Šiuo metu su sąmatomis (aktais) šiame komplekse (objekte) dirbama. Suskleidimo keisti negalima", MsgBoxStyle.Critical, Nothing)
                Exit Sub
            End If
        End If
        ' Only the directory part of the Tag is kept, and '|K' is appended so the extracts module
        ' receives the path plus a complex flag as its command-line argument. The object handler
        ' passes '|O' instead.
        Dim path As String = Split(currList.Selection(0).Tag, "|")(0) & "|K"
        Try
            ' The whole command is one string, so the argument is whatever follows the first space
            ' after extracts.exe. A failed start is caught and reported, and nothing else changes.
            Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "extracts.exe " & path, AppWinStyle.NormalFocus)
        Catch ex As Exception
            MsgBox("Klaida paleidžiant išrankų modulį: " & ex.Message, MsgBoxStyle.OkOnly, "Dėmesio!")
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves the complex, object and estimate menus. The selected node's Tag is passed
    ''' unchanged to the reports program.
    ''' </summary>
    Private Sub mnuKompleksas_AtliktuDarbuSuvestine_Click(sender As System.Object, e As System.EventArgs) Handles mnuKompleksas_AtliktuDarbuSuvestine.Click, mnuObjektas_AtliktuDarbuSuvestine.Click, mnuSamata_AtliktuDarbuSuvestine.Click
        Dim currList As DevExpress.XtraTreeList.TreeList = Sarasas.GetSelectedList()
        Dim path As String = currList.Selection(0).GetValue(0)
        ' An existing process is looked up by its window-process name. A line is written to its
        ' standard input only when the lookup returns more than one entry. In every other case a
        ' new instance is launched.
        Dim ASprogramos As Process() = Process.GetProcessesByName("Atliktų darbų suvestinė")

        If UBound(ASprogramos) > 0 Then
            ASprogramos(0).StandardInput.WriteLine("Hoho")
        Else
            Dim myProcessStartInfo As New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "statementreports.exe")
            myProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal
            myProcessStartInfo.Arguments = currList.Selection(0).Tag
            ' Redirecting standard input and output requires UseShellExecute to be False.
            myProcessStartInfo.UseShellExecute = False
            myProcessStartInfo.RedirectStandardOutput = True
            myProcessStartInfo.RedirectStandardInput = True
            Dim ASprograma As Process = Process.Start(myProcessStartInfo)
        End If

    End Sub

    Private Sub mnuObjektas_Naujas_Click(sender As System.Object, e As System.EventArgs) Handles mnuObjektas_Naujas.Click
        Dim currList As DevExpress.XtraTreeList.TreeList = Sarasas.GetSelectedList()
        Dim strDir As String = currList.Selection(0).Tag
        ' Split(...)(1) expects the Tag to contain '|'. Without it, the index is out of range and
        ' the handler throws before creating anything.
        Dim strCode As String = Split(strDir, "|")(1)

        ' The new object is created under the parent of the selected node, so it becomes a sibling
        ' of the selected object.
        Sarasas.Objektas_New(currList.Selection(0).ParentNode)

    End Sub

    Private Sub mnuObjektas_NaujaSamata_Click(sender As System.Object, e As System.EventArgs) Handles mnuObjektas_NaujaSamata.Click

        Dim currList As DevExpress.XtraTreeList.TreeList = Sarasas.GetSelectedList()

        ' The new estimate goes under the selected object node itself.
        Sarasas.Samata_New(currList.Selection(0))
    End Sub

    Private Sub mnuObjektas_Pasalinti_Click(sender As System.Object, e As System.EventArgs) Handles mnuObjektas_Pasalinti.Click

        Dim currList As DevExpress.XtraTreeList.TreeList = Sarasas.GetSelectedList()
        Dim strCode As String
        Dim strDir As String
        Dim strAfterDir As String
        Dim strObjName As String

        ' Splits the Tag at its last separator. For example, 'C:\D\K1 -=x\12 Pastatas -=0a1' gives
        ' strDir 'C:\D\K1 -=x\' (trailing separator kept), strAfterDir '12 Pastatas -=0a1' and
        ' strCode '12 Pastatas'.
        strDir = Strings.Left(currList.Selection(0).Tag, InStrRev(currList.Selection(0).Tag, IO.Path.DirectorySeparatorChar))

        strAfterDir = Mid(currList.Selection(0).Tag, InStrRev(currList.Selection(0).Tag, IO.Path.DirectorySeparatorChar) + 1, 999)
        ' The directory name must contain ' -='. Otherwise InStr returns 0 and Left is called with
        ' -1, which throws.
        strCode = Strings.Left(strAfterDir, InStr(strAfterDir, " -=") - 1)
        strObjName = ""

        ' The 'SUVESTINE' code is compared case-insensitively. Summaries are deleted permanently,
        ' while other objects are moved into the trash tree.
        If UCase(strCode) = "SUVESTINE" Then
            frmMessageBox.Label1.Text = "Ar tikrai norite pašalinti suvestinę?"
            frmMessageBox.Label2.Text = "Pašalinta suvestinė NEBUS perkelta į šiukšliadėžę"
        Else
            frmMessageBox.Label1.Text = "Ar tikrai norite pašalinti objektą?"
            frmMessageBox.Label2.Text = "Pašalintas objektas bus perkeltas į šiukšliadėžę"
        End If

        frmMessageBox.OK_Button.Text = "Šalinti"
        ' Nothing on disk or in the list changes unless the user confirms with the button
        ' relabelled 'Šalinti'.
        If frmMessageBox.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim myDirs As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
            If UCase(strCode) = "SUVESTINE" Then
                ' Every sibling directory whose name starts with the same 'code name -=' is
                ' removed, so several suffix variants of one item go together.
                myDirs = FileIO.FileSystem.GetDirectories(strDir, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, strCode & " -=*")

                For Each strsubDir In myDirs
                    strCode = Mid(strsubDir, InStrRev(strsubDir, IO.Path.DirectorySeparatorChar) + 1, 999)
                    strObjName = Mid(strsubDir, InStrRev(strsubDir, " -="), 9899)
                    FileIO.FileSystem.DeleteDirectory(strsubDir, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
                Next
            Else

                ' Looks for the level-0 node with code 'S' in the trash tree, which receives the
                ' removed objects.
                Dim nodeS As TreeListNode = Sarasas.GetNode(TreeList_Trash, 0, "S", "")

                If IsNothing(nodeS) Then
                    'sukurti kataloga ('S Bendras') (leidus kataloga 'S' su kitu pavadinimu)
                    Try
                        ' TreeList_Trash.Tag is concatenated directly with the new name, so it
                        ' must already end with a separator. The new properties.dat gets four
                        ' '...' lines and a fifth descriptive line.
                        FileIO.FileSystem.CreateDirectory(TreeList_Trash.Tag & "S Bendras -=1ae")
                        Dim myw As StreamWriter = FileIO.FileSystem.OpenTextFileWriter(TreeList_Trash.Tag & "S Bendras -=1ae\properties.dat", False)
                        myw.WriteLine("...")
                        myw.WriteLine("...")
                        myw.WriteLine("...")
                        myw.WriteLine("...")
                        myw.WriteLine("Čia patenka trinami objektai")
                        myw.Close()
                        Sarasas.LoadKompleksas_DEVX(TreeList_Trash, TreeList_Trash.Tag & "S Bendras -=1ae")
                        ' After the new complex is loaded into the trash tree, the lookup is
                        ' repeated so nodeS refers to the real node. If creation fails, the
                        ' handler exits before the selected node is removed.
                        nodeS = Sarasas.GetNode(TreeList_Trash, 0, "S", "")
                    Catch ex As Exception
                        MsgBox("Klaida sukuriant 'S Bendras' kompleksą šiukšliadėžėje: " & ex.Message)
                        Exit Sub
                    End Try
                End If

                Try
                    Dim objCode As String
                    ' strCode must hold at least two words. The first word is the object code and
                    ' the second is checked together with it by CheckCode. A True result means the
                    ' code is already taken in the trash complex.
                    If Sarasas.CheckCode(nodeS.Tag, Split(strCode, " ")(0), Split(strCode, " ")(1)) Then

                        Dim tmpi As Integer = 1
                        ' Tries suffixes -1, -2, … until CheckCode reports the code as free. For
                        ' example, if '12' and '12-1' are taken, objCode becomes '12-2'.
                        Do Until Sarasas.CheckCode(nodeS.Tag, Split(strCode, " ")(0) & "-" & tmpi, Split(strCode, " ")(1)) = False
                            tmpi = tmpi + 1
                        Loop
                        objCode = Split(strCode, " ")(0) & "-" & tmpi
                    Else
                        objCode = Split(strCode, " ")(0)
                    End If



                    ' Lists the matching directories again so each of them can be moved.
                    myDirs = FileIO.FileSystem.GetDirectories(strDir, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, strCode & " -=*")

                    For Each strsubDir In myDirs
                        strCode = Mid(strsubDir, InStrRev(strsubDir, IO.Path.DirectorySeparatorChar) + 1, 999)
                        ' Keeps everything after the first space (the name and the ' -=' suffix)
                        ' and puts objCode in front. For example, '12 Pastatas -=0a1' becomes
                        ' '12-2 Pastatas -=0a1' inside the trash complex.
                        FileIO.FileSystem.MoveDirectory(strsubDir, nodeS.Tag & "\" & objCode & " " & Mid(strCode, InStr(strCode, " ") + 1))

                        If strCode Like "* -=?a?" Then
                            strAfterDir = strCode
                        End If
                    Next
                    ' Reloads the objects under the trash node so the tree shows the moved
                    ' directories.
                    Sarasas.LoadObjektai_DEVX(nodeS, True)

                Catch ex As Exception
                    MsgBox("Klaida trinant objektą: " & ex.Message)
                End Try
            End If

            ' Runs for both branches once the user has confirmed, taking the selected node out of
            ' the visible list.
            currList.Nodes.Remove(currList.Selection.Item(0))
        End If
    End Sub

    Private Sub mnuObjektas_Redaguoti_Click(sender As System.Object, e As System.EventArgs) Handles mnuObjektas_Redaguoti.Click

        Dim currList As DevExpress.XtraTreeList.TreeList = Sarasas.GetSelectedList()
        ' Same busy check as the other handlers, but the Tag is first cut at '|' so only the
        ' directory is searched.
        If TikrintiBusena Then

            Dim strDir As String = currList.Selection(0).Tag
            If InStr(strDir, "|") > 0 Then strDir = Split(strDir, "|")(0)
            Dim filesinDir As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = FileIO.FileSystem.GetFiles(strDir, Microsoft.VisualBasic.FileIO.SearchOption.SearchAllSubDirectories, "*.1.xls")
            If filesinDir.Count > 0 Then
                MsgBox("Šiuo metu su sąmatomis (aktais) šiame komplekse (objekte) dirbama. Suskleidimo keisti negalima", MsgBoxStyle.Critical, Nothing)
                Exit Sub
            End If
        End If
        ' Column 0 holds 'code name'. TextBox1 gets the code, and its Tag keeps a copy of the code
        ' before any edit. TextBox2 gets the rest after the first space.
        Dim strKodas As String = currList.Selection(0).GetValue(0)
        Dim strStage As String = ""
        Dim strObjNot As String = ""
        With frmObjektas
            .TextBox1.Text = Split(strKodas, " ")(0)
            .TextBox1.Tag = Split(strKodas, " ")(0)
            .TextBox2.Text = Mid(strKodas, InStr(strKodas, " ") + 1, 999)
            If Dir(Split(currList.Selection(0).Tag, "|")(0) & "\properties.dat") <> "" Then
                Dim objSkyrius As StreamReader = FileIO.FileSystem.OpenTextFileReader(Split(currList.Selection(0).Tag, "|")(0) & "\properties.dat")
                strStage = objSkyrius.ReadLine
                For Each item In .comboSkyrius.Items
                    ' Items are matched by prefix against the stored stage. The loop does not stop
                    ' early, so the last matching item wins.
                    If Strings.Left(item, Len(strStage)) = strStage Then
                        .comboSkyrius.Text = item
                    End If
                Next
                .comboVadovas.Text = objSkyrius.ReadLine
                .TextBoxPastabos.Text = objSkyrius.ReadLine
                If Not objSkyrius.EndOfStream Then strObjNot = objSkyrius.ReadLine
                objSkyrius.Close()
            End If
            ' A stored full name replaces the shortened name shown in the tree.
            If strObjNot <> "" Then .TextBox2.Text = strObjNot

            .Label1.Tag = Split(currList.Selection(0).ParentNode.Tag, "|")(0)
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' A name longer than MaxNameLen is kept whole for properties.dat and shortened for
                ' display. For example, with a limit of 40, a 55-character name shows as its first
                ' 40 characters plus '...'.
                If Len(.TextBox2.Text) > Sarasas.MaxNameLen Then
                    strObjNot = .TextBox2.Text
                    .TextBox2.Text = Strings.Left(.TextBox2.Text, Sarasas.MaxNameLen) & "..."
                Else
                    strObjNot = ""
                End If
                Dim objSkyrius As StreamWriter = FileIO.FileSystem.OpenTextFileWriter(Split(currList.Selection(0).Tag, "|")(0) & "\properties.dat", False)
                objSkyrius.WriteLine(.comboSkyrius.Text)
                objSkyrius.WriteLine(.comboVadovas.Text)
                objSkyrius.WriteLine(.TextBoxPastabos.Text)
                If strObjNot <> "" Then objSkyrius.WriteLine(strObjNot)
                objSkyrius.Close()
                ' Renames the node with the edited code and the possibly shortened name.
                Sarasas.RenameNode(currList.Selection(0), .TextBox1.Text, .TextBox2.Text)

            End If
            ' Closes the shared form instance after the dialog, whether it was confirmed or not.
            .Close()
        End With


    End Sub

    Private Sub mnuObjektas_variantai_Click(sender As System.Object, e As System.EventArgs) Handles mnuObjektas_variantai.Click
        Dim currList As DevExpress.XtraTreeList.TreeList = Sarasas.GetSelectedList()
        If TikrintiBusena Then
            Dim strDir As String = currList.Selection(0).Tag
            If InStr(strDir, "|") > 0 Then strDir = Split(strDir, "|")(0)
            Dim filesinDir As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = FileIO.FileSystem.GetFiles(strDir, Microsoft.VisualBasic.FileIO.SearchOption.SearchAllSubDirectories, "*.1.xls")
            If filesinDir.Count > 0 Then
                MsgBox("Šiuo metu su sąmatomis (aktais) šiame komplekse (objekte) dirbama. Suskleidimo keisti negalima", MsgBoxStyle.Critical, Nothing)
                Exit Sub
            End If
        End If

        ' Passes the selected node to VariantNode only after the busy check allows it.
        Sarasas.VariantNode(currList.Selection(0))

    End Sub

    Private Sub mnuObjektas_isiminti_Click(sender As System.Object, e As System.EventArgs) Handles mnuObjektas_isiminti.Click
        Dim currList As DevExpress.XtraTreeList.TreeList = Sarasas.GetSelectedList()
        ' Stores a clone of the selected node as the object to paste and clears KCopy. SCopy is
        ' left untouched, and paste prefers OCopy when both are set.
        Sarasas.OCopy = currList.Selection(0).Clone
        Sarasas.KCopy = Nothing
        Cutted = False
    End Sub

    Private Sub mnuObjektas_iterpti_Click(sender As System.Object, e As System.EventArgs) Handles mnuObjektas_iterpti.Click
        ' With no object stored, paste falls through to the estimate paste if an estimate is
        ' stored, and otherwise does nothing.
        If IsNothing(Sarasas.OCopy) Then
            If IsNothing(Sarasas.SCopy) Then Exit Sub
            mnuSamata_iterpti.PerformClick()
            Exit Sub
        End If
        Dim strEiles As String = Split(Sarasas.OCopy.GetValue(0), " ")(0)
        Dim strEilioNum As String
        Dim numName As String = ""

        ' Takes the last path segment of the copied Tag, drops the code before the first space,
        ' and cuts at ' -='. For example, '12 Pastatas -=0a1' gives 'Pastatas'.
        Dim strObjName As String = Split(Sarasas.OCopy.Tag, IO.Path.DirectorySeparatorChar)(UBound(Split(Sarasas.OCopy.Tag, IO.Path.DirectorySeparatorChar)))
        strObjName = Mid(strObjName, InStr(strObjName, " ") + 1, 999)
        strObjName = Trim(Split(strObjName, " -=")(0))

        ' This is the copied object's parent directory without the trailing separator, and it is
        ' where the source directories are read from.
        Dim dir As String = Strings.Left(Sarasas.OCopy.Tag, InStrRev(Sarasas.OCopy.Tag, IO.Path.DirectorySeparatorChar) - 1)
        Dim selListas As DevExpress.XtraTreeList.TreeList = Sarasas.GetSelectedList()
        Dim parentNode As TreeListNode
        ' The target complex is the selected node at level 0 or its parent at level 1. The
        ' selection must be at one of these levels, or parentNode stays unset.
        If selListas.Selection(0).Level = 1 Then parentNode = selListas.Selection(0).ParentNode
        If selListas.Selection(0).Level = 0 Then parentNode = selListas.Selection(0)
        Dim myDirs As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = FileIO.FileSystem.GetDirectories(parentNode.Tag, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, strEiles & "-*" & " " & strObjName & " -=*")

        Dim num As Integer = 0
        ' Finds the highest numeric suffix among existing copies. For example, '12-1 Pastatas' and
        ' '12-3 Pastatas' give 3, so num becomes 4. With no copies, num becomes 1. A non-numeric
        ' suffix counts as 0 through Val.
        For Each strsubDir In myDirs
            numName = Mid(strsubDir, InStrRev(strsubDir, IO.Path.DirectorySeparatorChar) + 1, 999)
            strEilioNum = Split(numName, " ")(0)
            strEilioNum = Split(strEilioNum, "-")(UBound(Split(strEilioNum, "-")))
            If Val(strEilioNum) > num Then num = Val(strEilioNum)
        Next
        num = num + 1
        myDirs = FileIO.FileSystem.GetDirectories(dir, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, strEiles & " " & strObjName & " -=*")
        For Each strsubDir In myDirs
            numName = Strings.Left(strsubDir, InStrRev(strsubDir, IO.Path.DirectorySeparatorChar))
            strObjName = Mid(strsubDir, InStrRev(strsubDir, IO.Path.DirectorySeparatorChar) + 1, 999)
            strObjName = Mid(strObjName, InStr(strObjName, " ") + 1, 999)
            ' Each source directory is copied under the new code, for example '12 Pastatas -=0a1'
            ' becomes '12-4 Pastatas -=0a1'. The original stays in place.
            FileIO.FileSystem.CopyDirectory(strsubDir, parentNode.Tag & "\" & strEiles & "-" & num & " " & strObjName)
        Next
        Sarasas.Loading = True
        ' The position of the selected node among the complex's children is taken before the
        ' reload. It is -1 when the complex itself is selected, and then nothing is reselected.
        Dim objectIndex = parentNode.Nodes.IndexOf(selListas.Selection(0))
        Sarasas.LoadObjektai_DEVX(parentNode, True)
        If objectIndex >= 0 Then parentNode.Nodes.Item(objectIndex).Selected = True

        ' Sarasas.Loading is held True while the list is rebuilt and reselected, and cleared
        ' afterwards.
        Sarasas.Loading = False
    End Sub

    Private Sub mnuObjektas_Isrankos_Click(sender As System.Object, e As System.EventArgs) Handles mnuObjektas_Isrankos.Click
        Dim currList As DevExpress.XtraTreeList.TreeList = Sarasas.GetSelectedList()
        If TikrintiBusena Then
            Dim strDir As String = currList.Selection(0).Tag
            If InStr(strDir, "|") > 0 Then strDir = Split(strDir, "|")(0)
            Dim filesinDir As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = FileIO.FileSystem.GetFiles(strDir, Microsoft.VisualBasic.FileIO.SearchOption.SearchAllSubDirectories, "*.1.xls")
            If filesinDir.Count > 0 Then
                MsgBox("Šiuo metu su sąmatomis (aktais) šiame komplekse (objekte) dirbama. Suskleidimo keisti negalima", MsgBoxStyle.Critical, Nothing)
                Exit Sub
            End If
        End If
        ' Same launch as the complex command, but with the '|O' flag for a single object.
        Dim path As String = Split(currList.Selection(0).Tag, "|")(0) & "|O"
        Try
            Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "extracts.exe " & path, AppWinStyle.NormalFocus)
        Catch ex As Exception
            MsgBox("Klaida paleidžiant išrankų modulį: " & ex.Message, MsgBoxStyle.OkOnly, "Dėmesio!")
        End Try
    End Sub

End Class
