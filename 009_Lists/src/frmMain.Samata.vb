' Handles the context-menu commands for the node selected in the tree list returned by
' GetSelectedList. Each node's Tag holds a folder path, optionally followed by "|" and extra text.
' When TikrintiBusena is set, several commands refuse to run if any "*.1.xls" file exists under
' that folder. Editing writes the folder's properties.dat and renames the node. The remember and
' insert commands share SCopy, so insert does nothing until remember has stored a node clone.
' Report commands start external programs with the folder as argument, and delete removes the
' matching folders on disk before removing the node.
Imports System.IO
Imports SpreadsheetGear
Imports Ionic.Zip
Imports Microsoft.Win32

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills frmSamata with the node's code and name, prefills author and notes from
    ''' properties.dat, and on OK saves the file and renames the node.
    ''' </summary>
    Private Sub mnuSamata_Redaguoti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSamata_Redaguoti.Click
        Dim LST As DevExpress.XtraTreeList.TreeList = GetSelectedList()
        Dim results As System.Collections.ObjectModel.ReadOnlyCollection(Of String), ValueTMP As String, folder As String

        ' Any "*.1.xls" file at any depth under the node's folder blocks the edit.
        If TikrintiBusena = True Then
            folder = LST.Selection(0).Tag
            ' A Tag such as "path|extra" is cut to the path part before it is searched.
            If InStr(folder, "|") > 0 Then folder = Split(folder, "|")(0)
            results = FileIO.FileSystem.GetFiles(folder, FileIO.SearchOption.SearchAllSubDirectories, "*.1.xls")
            If results.Count > 0 Then
                MsgBox("Šiuo metu su sąmatomis (aktais) šiame komplekse (objekte) dirbama. Suskleidimo keisti negalima", MsgBoxStyle.Critical)
                Exit Sub
            End If
        End If

        ' The first column holds "code name", which is split at the first space. For example, "3-2
        ' Roof" gives the code "3-2" and the name "Roof". With no space, InStr returns 0, so Mid
        ' starts at 1 and the whole value becomes the name.
        Dim ValueT As String = LST.Selection(0).GetValue(0)

        ValueTMP = ""
        With frmSamata
            .TextBox1.Text = Split(ValueT, " ")(0)
            .TextBox1.Tag = Split(ValueT, " ")(0)
            .TextBox2.Text = Mid(ValueT, InStr(ValueT, " ") + 1, 999)

            ' The file's line order is author, notes, then an optional full name. It must match
            ' the order written after OK.
            If Dir(Split(LST.Selection(0).Tag, "|")(0) & "\properties.dat") <> "" Then
                Dim filer As StreamReader
                Dim CADfailas As String

                filer = FileIO.FileSystem.OpenTextFileReader(Split(LST.Selection(0).Tag, "|")(0) & "\properties.dat")

                CADfailas = ""
                .ComboSudarytojas.Text = filer.ReadLine
                .TextBoxPastabos.Text = filer.ReadLine

                ' A third line exists only when a long name was truncated on save, so reading it
                ' restores the full name in place of the shortened node text.
                If filer.EndOfStream = False Then CADfailas = filer.ReadLine()

                filer.Close()

                If Trim(CADfailas) <> "" Then .TextBox2.Text = CADfailas

            End If

            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' A name longer than Sarasas.MaxNameLen is cut and gets "..." for display, and its
                ' full text becomes the third line of properties.dat. A shorter name writes only
                ' two lines.
                If Len(.TextBox2.Text) > Sarasas.MaxNameLen Then
                    ValueTMP = .TextBox2.Text
                    .TextBox2.Text = Strings.Left(.TextBox2.Text, Sarasas.MaxNameLen) & "..."
                Else
                    ValueTMP = ""
                End If

                ' False overwrites the file rather than appending, so a stale third line
                ' disappears when the name becomes short again.
                Dim myWriter As StreamWriter = FileIO.FileSystem.OpenTextFileWriter(Split(LST.Selection(0).Tag, "|")(0) & "\properties.dat", False)
                myWriter.WriteLine(.ComboSudarytojas.Text)
                myWriter.WriteLine(.TextBoxPastabos.Text)
                If ValueTMP <> "" Then myWriter.WriteLine(ValueTMP)
                myWriter.Close()

                RenameNode(LST.Selection(0), .TextBox1.Text, .TextBox2.Text)
            End If
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Uses the same "*.1.xls" guard as editing before VariantNode is called.
    ''' </summary>
    Private Sub mnuSamata_variantai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSamata_variantai.Click
        Dim LST As DevExpress.XtraTreeList.TreeList = GetSelectedList()
        Dim results As System.Collections.ObjectModel.ReadOnlyCollection(Of String), folder As String

        If TikrintiBusena = True Then
            folder = LST.Selection(0).Tag
            If InStr(folder, "|") > 0 Then folder = Split(folder, "|")(0)
            results = FileIO.FileSystem.GetFiles(folder, FileIO.SearchOption.SearchAllSubDirectories, "*.1.xls")
            If results.Count > 0 Then
                MsgBox("Šiuo metu su sąmatomis (aktais) šiame komplekse (objekte) dirbama. Suskleidimo keisti negalima", MsgBoxStyle.Critical)
                Exit Sub
            End If
        End If

        VariantNode(LST.Selection(0))
    End Sub

    ''' <summary>
    ''' Stores a clone of the selected node in SCopy for the insert command. It also clears OCopy
    ''' and KCopy and sets Cutted to False.
    ''' </summary>
    Private Sub mnuSamata_isiminti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSamata_isiminti.Click
        Dim LST As DevExpress.XtraTreeList.TreeList = GetSelectedList()

        SCopy = LST.Selection(0).Clone
        OCopy = Nothing
        KCopy = Nothing
        Cutted = False
    End Sub

    Private Sub mnuSamata_iterpti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSamata_iterpti.Click
        ' Without a remembered node there is nothing to paste.
        If IsNothing(SCopy) = True Then Exit Sub

        Dim ItemCodeNext As String = Split(SCopy.GetValue(0), " ")(0)

        Dim nrm As DevExpress.XtraTreeList.Nodes.TreeListNode = Nothing
        Dim pav As String = ""
        Dim root As String = "", LST As DevExpress.XtraTreeList.TreeList
        Dim presult As System.Collections.ObjectModel.ReadOnlyCollection(Of String)

        ' Takes the last segment of the copied folder path and strips the code and the " -="
        ' suffix. For example, "5 Walls -=A" becomes "Walls -=A" after Mid, then "Walls" after the
        ' split and Trim.
        pav = Split(SCopy.Tag, IO.Path.DirectorySeparatorChar)(UBound(Split(SCopy.Tag, IO.Path.DirectorySeparatorChar)))

        pav = Mid(pav, InStr(pav, " ") + 1, 999)
        pav = Trim(Split(pav, " -=")(0))

        ' This is the folder that holds the copied folder and its sibling folders with the same
        ' code and name.
        Dim parentfolder As String = Strings.Left(SCopy.Tag, InStrRev(SCopy.Tag, IO.Path.DirectorySeparatorChar) - 1)

        LST = GetSelectedList()
        ' A level-2 selection pastes into its parent and a level-1 selection into itself. At any
        ' other level nrm stays Nothing.
        If LST.Selection(0).Level = 2 Then
            nrm = LST.Selection(0).ParentNode
        ElseIf LST.Selection(0).Level = 1 Then
            nrm = LST.Selection(0)
        End If

        root = Split(nrm.Tag, "|")(0)

        ' Scans existing "code-N name -=*" folders in the target to find the next free number. For
        ' example, "5-1 Walls -=A" and "5-3 Walls -=B" give IDs 1 and 3, so newid becomes 4. Val
        ' returns 0 for a non-numeric suffix.
        presult = FileIO.FileSystem.GetDirectories(root, FileIO.SearchOption.SearchTopLevelOnly, ItemCodeNext + "-* " + pav + " -=*")

        Dim newid As Integer = 0, ID As String

        For Each ids As String In presult
            Dim res As String = Mid(ids, InStrRev(ids, IO.Path.DirectorySeparatorChar) + 1, 999)
            res = Split(res, " ")(0)

            ID = Split(res, "-")(UBound(Split(res, "-")))

            If Val(ID) > newid Then newid = Val(ID)
        Next

        newid = newid + 1

        ' Copies every source folder matching "code name -=*", covering all its " -=" variants.
        ' The code is replaced by "code-newid" and the rest of the name is kept, so "5 Walls -=B"
        ' becomes "5-4 Walls -=B".
        presult = FileIO.FileSystem.GetDirectories(parentfolder, FileIO.SearchOption.SearchTopLevelOnly, ItemCodeNext + " " + pav + " -=*")
        Dim pathFrom As String, pathMid As String, PathTo As String

        For Each path As String In presult
            pathFrom = Strings.Left(path, InStrRev(path, IO.Path.DirectorySeparatorChar))
            pathMid = Mid(path, InStrRev(path, IO.Path.DirectorySeparatorChar) + 1, 999)

            PathTo = Mid(pathMid, InStr(pathMid, " ") + 1, 999)

            FileIO.FileSystem.CopyDirectory(path, root + "\" + ItemCodeNext + "-" + CStr(newid) + " " + PathTo)
        Next

        ' Loading stays True while the children are rebuilt and the selection is restored, and it
        ' is reset afterwards.
        Loading = True
        ' The position is read before the reload replaces the child nodes, so reselection works by
        ' index. It is -1 when the selection is not a child of nrm, for example a level-1
        ' selection.
        Dim Index As Integer = nrm.Nodes.IndexOf(LST.Selection(0))
        LoadSamatos_DEVX(nrm, True)
        If Index >= 0 Then
            nrm.Nodes(Index).Selected = True
        End If
        Loading = False
    End Sub

    Private Sub mnuSamata_NaujasAktas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSamata_NaujasAktas.Click
        Dim LST As DevExpress.XtraTreeList.TreeList = GetSelectedList()
        ' Passes the selected node to Aktas_New with True.
        Aktas_New(LST.Selection(0), True)
    End Sub

    ''' <summary>
    ''' Applies the same "*.1.xls" guard, then starts extracts.exe with the node's folder followed
    ''' by "|S".
    ''' </summary>
    Private Sub mnuSamata_Isrankos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSamata_Isrankos.Click
        Dim LST As DevExpress.XtraTreeList.TreeList = GetSelectedList()
        Dim path As String
        Dim matches As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        Dim folder As String

        If TikrintiBusena = True Then
            path = Split(LST.Selection(0).Tag, "|")(0)
            matches = FileIO.FileSystem.GetFiles(path, FileIO.SearchOption.SearchAllSubDirectories, "*.1.xls")
            If matches.Count > 0 Then
                MsgBox("Šiuo metu su sąmatomis (aktais) šiame komplekse (objekte) dirbama. Suskleidimo keisti negalima", MsgBoxStyle.Critical)
                Exit Sub
            End If
        End If

        folder = Split(LST.Selection(0).Tag, "|")(0) + "|S"

        Try
            Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "extracts.exe " & folder, AppWinStyle.NormalFocus, False)
        Catch ex As Exception
            MsgBox("Klaida paleidžiant išrankų modulį: " & ex.Message(), MsgBoxStyle.OkOnly, "Dėmesio!")
        End Try
    End Sub

    ''' <summary>
    ''' Either writes a line to the standard input of a process found under the name "Atliktų darbų
    ''' suvestinė", or starts statementreports.exe with the "/SANKAUPINIS" switch and the node's
    ''' folder.
    ''' </summary>
    Private Sub mnuSamata_SankaupinisZurnalas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSamata_SankaupinisZurnalas.Click
        Dim LST As DevExpress.XtraTreeList.TreeList = GetSelectedList()

        Dim procs As Process(), value As String

        value = LST.Selection(0).GetValue(0)

        procs = Diagnostics.Process.GetProcessesByName("Atliktų darbų suvestinė")
        If UBound(procs) > 0 Then
            procs(0).StandardInput.WriteLine("Hoho")
        Else
            Dim newprocess As Process
            Dim psi As New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "statementreports.exe")

            psi.WindowStyle = ProcessWindowStyle.Normal
            Dim fld As String = LST.Selection(0).Tag
            If InStr(fld, "|") > 0 Then fld = Split(fld, "|")(0)

            psi.Arguments = "/SANKAUPINIS " & fld
            ' Redirecting standard input and output in .NET requires UseShellExecute to be False.
            psi.UseShellExecute = False
            psi.RedirectStandardOutput = True
            psi.RedirectStandardInput = True
            newprocess = Diagnostics.Process.Start(psi)
        End If
    End Sub


    ''' <summary>
    ''' Follows the same flow as the other report handlers but passes the "/LIKUTINE" switch.
    ''' </summary>
    Private Sub mnuSamata_LikutineSamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSamata_LikutineSamata.Click
        Dim LST As DevExpress.XtraTreeList.TreeList = GetSelectedList()

        Dim procs As Process(), value As String

        value = LST.Selection(0).GetValue(0)

        procs = Diagnostics.Process.GetProcessesByName("Atliktų darbų suvestinė")
        If UBound(procs) > 0 Then
            procs(0).StandardInput.WriteLine("Hoho")
        Else
            Dim newprocess As Process
            Dim psi As New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "statementreports.exe")

            psi.WindowStyle = ProcessWindowStyle.Normal
            Dim fld As String = LST.Selection(0).Tag
            If InStr(fld, "|") > 0 Then fld = Split(fld, "|")(0)

            psi.Arguments = "/LIKUTINE " & fld
            psi.UseShellExecute = False
            psi.RedirectStandardOutput = True
            psi.RedirectStandardInput = True
            newprocess = Diagnostics.Process.Start(psi)
        End If
    End Sub

    ''' <summary>
    ''' Follows the same flow as the other report handlers but passes the "/ISPILDOMOJI" switch.
    ''' </summary>
    Private Sub mnuSamata_IspildomojiSamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSamata_IspildomojiSamata.Click
        Dim LST As DevExpress.XtraTreeList.TreeList = GetSelectedList()
        Dim procs As Process(), value As String

        value = LST.Selection(0).GetValue(0)

        procs = Diagnostics.Process.GetProcessesByName("Atliktų darbų suvestinė")
        If UBound(procs) > 0 Then
            procs(0).StandardInput.WriteLine("Hoho")
        Else
            Dim newprocess As Process
            Dim psi As New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "statementreports.exe")

            psi.WindowStyle = ProcessWindowStyle.Normal
            Dim fld As String = LST.Selection(0).Tag
            If InStr(fld, "|") > 0 Then fld = Split(fld, "|")(0)

            psi.Arguments = "/ISPILDOMOJI " & fld
            psi.UseShellExecute = False
            psi.RedirectStandardOutput = True
            psi.RedirectStandardInput = True
            newprocess = Diagnostics.Process.Start(psi)
        End If
    End Sub

    Private Sub mnuSamata_PalyginamojiSamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSamata_PalyginamojiSamata.Click

    End Sub

    ''' <summary>
    ''' Follows the same flow as the other report handlers but passes the "/SANKAUPINIS_GRISTA"
    ''' switch.
    ''' </summary>
    Private Sub mnuSamata_GRISTOSSankaupinis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSamata_GRISTOSSankaupinis.Click
        Dim LST As DevExpress.XtraTreeList.TreeList = GetSelectedList()
        Dim procs As Process(), value As String

        value = LST.Selection(0).GetValue(0)

        procs = Diagnostics.Process.GetProcessesByName("Atliktų darbų suvestinė")
        If UBound(procs) > 0 Then
            procs(0).StandardInput.WriteLine("Hoho")
        Else
            Dim newprocess As Process
            Dim psi As New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "statementreports.exe")

            psi.WindowStyle = ProcessWindowStyle.Normal
            Dim fld As String = LST.Selection(0).Tag
            If InStr(fld, "|") > 0 Then fld = Split(fld, "|")(0)

            psi.Arguments = "/SANKAUPINIS_GRISTA " & fld
            psi.UseShellExecute = False
            psi.RedirectStandardOutput = True
            psi.RedirectStandardInput = True
            newprocess = Diagnostics.Process.Start(psi)
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, permanently deletes every folder beside the act's folder that shares its
    ''' prefix before " -=", then removes the node.
    ''' </summary>
    Private Sub mnuAktas_Pasalinti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAktas_Pasalinti.Click
        frmMessageBox.Label1.Text = "Ar tikrai norite pašalinti aktą?"
        frmMessageBox.Label2.Text = "Pašalintas aktas NEBUS perkeltas į šiukšliadėžę"
        frmMessageBox.OK_Button.Text = "Šalinti"

        Dim LST As DevExpress.XtraTreeList.TreeList, root As String, folder As String, aktas As String
        Dim FoldersSA As System.Collections.ObjectModel.ReadOnlyCollection(Of String)

        If frmMessageBox.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            LST = GetSelectedList()
            root = Strings.Left(LST.Selection(0).Tag, InStrRev(LST.Selection(0).Tag, IO.Path.DirectorySeparatorChar))
            folder = Mid(LST.Selection(0).Tag, InStrRev(LST.Selection(0).Tag, IO.Path.DirectorySeparatorChar) + 1, 999)
            ' For example, "7 Act -=A" gives the prefix "7 Act", so "7 Act -=B" in the same parent
            ' is deleted too.
            aktas = Strings.Left(folder, InStr(folder, " -=") - 1)

            Try
                FoldersSA = FileIO.FileSystem.GetDirectories(root, FileIO.SearchOption.SearchTopLevelOnly, aktas + " -=*")
                For Each f As String In FoldersSA
                    FileIO.FileSystem.DeleteDirectory(f, FileIO.DeleteDirectoryOption.DeleteAllContents)
                Next
                LST.Nodes.Remove(LST.Selection(0))
            Catch Err As Exception
                ' The second attempt deletes through My.Computer.FileSystem, which can show error
                ' dialogs. If that also fails, a message is shown and the node stays in the tree.
                Try

                    FoldersSA = FileIO.FileSystem.GetDirectories(root, FileIO.SearchOption.SearchTopLevelOnly, aktas + " -=*")
                    For Each f As String In FoldersSA
                        My.Computer.FileSystem.DeleteDirectory(f, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                    Next
                    LST.Nodes.Remove(LST.Selection(0))
                Catch Err2 As Exception
                    MsgBox("Klaida šalinant aktą: " & Err.Message, MsgBoxStyle.Critical, "Dėmesio!")
                End Try

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when an entry in l equals folder exactly, and False for an empty
    ''' collection. The collection is only read, never reassigned.
    ''' </summary>
    Public Function InActDirecotires(ByRef l As System.Collections.ObjectModel.ReadOnlyCollection(Of String), ByVal folder As String) As Boolean
        For Each f As String In l
            If f = folder Then Return True
        Next
        Return False
    End Function
End Class
