' Handles the main project tree's expand, click, double-click, key and focus events, treating each
' node's Tag as a folder path optionally followed by "|"-separated parts. The number of "|"
' separators in the Tag decides the node's kind. That kind picks the context menu, the external
' program launched on double-click, and how properties.dat is read into the detail labels. Ctrl+C
' and Ctrl+X store a clone of the selected node in one of KCopy, OCopy or SCopy by tree level.
' Ctrl+V and Delete act only by clicking menu items, so the real work happens in those items'
' handlers. Expand and collapse state is passed to SetNodeState except while Loading is set.
Imports System.IO
Imports System.Runtime.InteropServices
Imports SpreadsheetGear
Imports Microsoft.Win32
Imports DevExpress.Utils
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Meniu pasirinkimai"

    ''' <summary>
    ''' Searches the first selected node's children for one whose first-column text is exactly
    ''' "Objektinė sąmata". If one is found, it opens that child's objektine.xls in
    ''' objectestimate.exe and stops there, even when launching fails. Only when no such child
    ''' exists is Objektine_New called for the selected node.
    ''' </summary>
    Private Sub mnuObjektas_objektine_Click(sender As Object, e As EventArgs) Handles mnuObjektas_Objektine.Click
        Dim TreeList As TreeList
        TreeList = GetSelectedList()
        If TreeList.Selection(0).HasChildren Then
            Dim Node As TreeListNode
            For Each Node In TreeList.Selection(0).Nodes
                If Node.GetDisplayText(0) = "Objektinė sąmata" Then
                    Try
                        ' The folder is the part of the child's Tag before the first "|". The
                        ' program path and workbook path are joined with a single space into one
                        ' command line.
                        Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "objectestimate.exe " & Split(Node.Tag, "|")(0) & IO.Path.DirectorySeparatorChar & "objektine.xls")
                    Catch ex As Exception
                        MsgBox("Klaida paleidžiant objektinės modulį: " & ex.Message, MsgBoxStyle.OkOnly, "Dėmesio!")
                    End Try
                    Exit Sub
                End If
            Next Node
        End If
        ' Reached when the selected node has no children or none of them carries the "Objektinė
        ' sąmata" label.
        Objektine_New(TreeList.Selection(0))
    End Sub
#End Region
#Region "Medžio valdymas"
    Private Sub TreeList_Main_AfterCollapse(sender As Object, e As NodeEventArgs) Handles TreeList_Main.AfterCollapse
        ' The Loading guard keeps expand and collapse events raised while the tree is being filled
        ' from being recorded by SetNodeState.
        If Not Loading Then SetNodeState(e.Node, False)
    End Sub
    Private Sub TreeList_Main_AfterExpand(sender As Object, e As NodeEventArgs) Handles TreeList_Main.AfterExpand
        If Not Loading Then SetNodeState(e.Node, True)
    End Sub
    Private Sub TreeList_Main_MouseUp(sender As Object, e As MouseEventArgs) Handles TreeList_Main.MouseUp
        Dim TreeList As TreeList = TryCast(sender, TreeList)
        Dim Kolona As Integer
        With TreeList
            ' A right click counts only with no modifier keys held and the tree in its regular
            ' state.
            If e.Button = MouseButtons.Right AndAlso Control.ModifierKeys = Keys.None AndAlso .State = TreeListState.Regular Then
                ' The X offset past column 0 is integer-divided by column 1's width plus one, so
                ' every variant column is assumed to have column 1's width. Example: column 0 is
                ' 200 wide and column 1 is 39, and the click is at X=290. Then 90 \ 40 = 2, which
                ' is variant 3.
                Kolona = CInt(e.X - sender.columns(0).width)
                Kolona = CInt(Kolona \ (sender.columns(1).width + 1))
                If Kolona >= 0 And Kolona < 10 Then
                    ' The menu carries the node in Tag and the 1-based variant number in Text for
                    ' its item handlers to read.
                    mnuVariant.Tag = sender.selection(0)
                    mnuVariant.Text = Kolona + 1
                    .ContextMenuStrip = mnuVariant
                    .ContextMenuStrip.Show(MousePosition)
                Else
                    ' Outside the variant columns, a menu opens only for a click on a cell. That
                    ' node is focused first so the menu handlers act on the node under the mouse.
                    Dim P As Point = .PointToClient(MousePosition)
                    Dim T As TreeListHitInfo = .CalcHitInfo(P)
                    If T.HitInfoType = HitInfoType.Cell Then
                        .FocusedNode = T.Node
                        Dim Ref As String
                        Ref = T.Node.Tag
                        ' UBound of the split is the separator count: 0 gives mnuKompleksas, 1
                        ' gives a summary or object menu, 2 gives an objektine or samata menu, and
                        ' 3 gives mnuAktas.
                        Select Case UBound(Split(Ref, "|"))
                            Case 0
                                .ContextMenuStrip = mnuKompleksas
                            Case 1
                                ' Takes the last path segment of the text before the first "|" and
                                ' tests whether it contains "suvestine". Example: Tag
                                ' "C:\p\suvestine1|x" gives "suvestine1", so mnuSuvestine is used.
                                If InStr(Split(Split(Ref, "|")(0), IO.Path.DirectorySeparatorChar)(UBound(Split(Split(Ref, "|")(0), IO.Path.DirectorySeparatorChar))), "suvestine") <> 0 Then
                                    .ContextMenuStrip = mnuSuvestine
                                Else
                                    .ContextMenuStrip = mnuObjektas
                                End If
                            Case 2
                                ' Same last-segment test as above, but for "objektine" on nodes
                                ' with two separators.
                                If InStr(Split(Split(Ref, "|")(0), IO.Path.DirectorySeparatorChar)(UBound(Split(Split(Ref, "|")(0), IO.Path.DirectorySeparatorChar))), "objektine") > 0 Then
                                    .ContextMenuStrip = mnuObjektine
                                Else
                                    .ContextMenuStrip = mnuSamata
                                End If
                            Case 3
                                .ContextMenuStrip = mnuAktas
                        End Select
                        ' With four or more separators no case matches, so the menu assigned on an
                        ' earlier click is shown again.
                        .ContextMenuStrip.Show(MousePosition)
                    End If
                End If
            ElseIf e.Button = MouseButtons.Left AndAlso Control.ModifierKeys = Keys.None Then
                ' A left click uses the same column arithmetic as the right click and activates
                ' the variant directly, with no menu.
                With sender
                    Kolona = CInt(e.X - .columns(0).width)
                    Kolona = CInt(Kolona \ (.columns(1).width + 1))
                    If Kolona >= 0 And Kolona < 10 Then
                        ActivateVariant(sender.selection(0), Kolona + 1)
                    End If
                End With
            End If
        End With
    End Sub
    ''' <summary>
    ''' Column 0 is bold on top-level nodes. In every other column, only the column whose
    ''' AbsoluteIndex equals the node's value in column 10 is drawn black and bold, while the rest
    ''' are gray. A stored 3 therefore highlights AbsoluteIndex 3.
    ''' </summary>
    Private Sub TreeList_Main_CustomDrawNodeCell(sender As Object, e As CustomDrawNodeCellEventArgs) Handles TreeList_Main.CustomDrawNodeCell
        Select Case e.Column.AbsoluteIndex
            Case 0
                If e.Node.Level = 0 Then
                    e.Appearance.Font = New System.Drawing.Font(e.Appearance.Font, System.Drawing.FontStyle.Bold)
                End If
            Case Is > 0
                If e.Column.AbsoluteIndex = e.Node.GetValue(10) Then
                    e.Appearance.ForeColor = System.Drawing.Color.Black
                    e.Appearance.Font = New System.Drawing.Font(e.Appearance.Font, System.Drawing.FontStyle.Bold)
                Else
                    e.Appearance.ForeColor = System.Drawing.Color.Gray
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Uses the same separator count and last-segment tests as the right-click menu. Plain groups
    ''' toggle expansion, and workbook nodes start the matching external program on the folder
    ''' before the first "|".
    ''' </summary>
    Private Sub TreeList_Main_DoubleClick(sender As Object, e As EventArgs) Handles TreeList_Main.DoubleClick
        Dim TreeList As TreeList = TryCast(sender, TreeList)
        With TreeList
            Dim Ref As String = TreeList.FocusedNode.Tag
            Select Case UBound(Split(Ref, "|"))
                Case 0
                    ' A Tag with no separator is a top-level folder, so double-click only expands
                    ' or collapses it.
                    TreeList.FocusedNode.Expanded = Not TreeList.FocusedNode.Expanded
                Case 1
                    If InStr(Split(Split(Ref, "|")(0), IO.Path.DirectorySeparatorChar)(UBound(Split(Split(Ref, "|")(0), IO.Path.DirectorySeparatorChar))), "suvestine") > 0 Then
                        Try
                            Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "complexestimate.exe " & Split(Ref, "|")(0) & IO.Path.DirectorySeparatorChar & "suvestine.xls", AppWinStyle.NormalFocus)
                        Catch ex As Exception
                            MsgBox("Klaida paleidžiant suvestinės modulį: " & ex.Message, MsgBoxStyle.OkOnly, "Dėmesio!")
                        End Try
                    Else
                        ' A one-separator node whose folder name lacks "suvestine" is a container,
                        ' so it toggles too.
                        TreeList.FocusedNode.Expanded = Not TreeList.FocusedNode.Expanded
                    End If
                Case 2
                    If InStr(Split(Split(Ref, "|")(0), IO.Path.DirectorySeparatorChar)(UBound(Split(Split(Ref, "|")(0), IO.Path.DirectorySeparatorChar))), "objektine") > 0 Then
                        Try
                            Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "objectestimate.exe " & Split(Ref, "|")(0) & IO.Path.DirectorySeparatorChar & "objektine.xls", AppWinStyle.NormalFocus)
                        Catch ex As Exception
                            MsgBox("Klaida paleidžiant objektinės modulį: " & ex.Message, MsgBoxStyle.OkOnly, "Dėmesio!")
                        End Try
                    Else
                        Try
                            Dim sDemo As String = ""
                            ' With UserName "DEMO" and folder "D:\x", the argument becomes
                            ' "D:\x\samata.xls|O|DEMO". Otherwise it ends at "|O".
                            If UserName = "DEMO" Then sDemo = "|DEMO"
                            Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "estimate.exe " & Split(Ref, "|")(0) & IO.Path.DirectorySeparatorChar & "samata.xls|O" & sDemo, AppWinStyle.NormalFocus)
                        Catch ex As Exception
                            MsgBox("Klaida paleidžiant sąmatos modulį: " & ex.Message, MsgBoxStyle.OkOnly, "Dėmesio!")
                        End Try
                    End If
                Case 3
                    Try
                        ' Act nodes always open aktas.xls in estimate.exe with the "|O" suffix but
                        ' never the demo marker.
                        Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "estimate.exe " & Split(Ref, "|")(0) & IO.Path.DirectorySeparatorChar & "aktas.xls|O", AppWinStyle.NormalFocus)
                    Catch ex As Exception
                        MsgBox("Klaida paleidžiant objektinės modulį: " & ex.Message, MsgBoxStyle.OkOnly, "Dėmesio!")
                    End Try
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Copy and cut fill exactly one of KCopy, OCopy and SCopy by the selected node's level 0, 1 or
    ''' 2 and clear the other two. At level 3 or deeper no case runs and all three slots stay as
    ''' they were.
    ''' </summary>
    Private Sub TreeList_Main_KeyDown(sender As Object, e As KeyEventArgs) Handles TreeList_Main.KeyDown
        If e.Control And e.KeyCode = Keys.C Then
            ' Copying clears Cutted, so a later paste sees a copy even if an earlier cut was
            ' pending.
            Cutted = False
            With GetSelectedList
                Select Case .Selection(0).Level
                    Case 0
                        KCopy = .Selection(0).Clone
                        OCopy = Nothing
                        SCopy = Nothing
                    Case 1
                        KCopy = Nothing
                        OCopy = .Selection(0).Clone
                        SCopy = Nothing
                    Case 2
                        KCopy = Nothing
                        OCopy = Nothing
                        SCopy = .Selection(0).Clone
                End Select
            End With
            e.Handled = True
        ElseIf e.Control And e.KeyCode = Keys.X Then
            With GetSelectedList
                Select Case .Selection(0).Level
                    Case 0
                        ' Cutting fills the same slots as copying and also sets Cutted. Ctrl+C
                        ' clears it.
                        Cutted = True
                        KCopy = .Selection(0).Clone
                        OCopy = Nothing
                        SCopy = Nothing
                    Case 1
                        Cutted = True
                        KCopy = Nothing
                        OCopy = .Selection(0).Clone
                        SCopy = Nothing
                    Case 2
                        Cutted = True
                        KCopy = Nothing
                        OCopy = Nothing
                        SCopy = .Selection(0).Clone
                End Select
            End With
            e.Handled = True
        ElseIf e.Control And e.KeyCode = Keys.V Then
            With GetSelectedList
                ' When the first selection entry is Nothing, paste goes straight to the
                ' mnuKompleksas_iterpti item.
                If IsNothing(.Selection(0)) Then
                    mnuKompleksas_iterpti.PerformClick()
                Else
                    ' On a level 0 node KCopy takes priority over OCopy. On level 1, OCopy takes
                    ' priority over SCopy. Level 2 always goes to the samata paste item, leaving
                    ' the check for an empty slot to that item.
                    Select Case .Selection(0).Level
                        Case 0
                            If Not IsNothing(KCopy) Then
                                mnuKompleksas_iterpti.PerformClick()
                            ElseIf Not IsNothing(OCopy) Then
                                mnuObjektas_iterpti.PerformClick()
                            End If
                        Case 1
                            If Not IsNothing(OCopy) Then
                                mnuObjektas_iterpti.PerformClick()
                            ElseIf Not IsNothing(SCopy) Then
                                mnuSamata_iterpti.PerformClick()
                            End If
                        Case 2
                            mnuSamata_iterpti.PerformClick()
                    End Select
                End If
            End With
            e.Handled = True
        ElseIf e.KeyCode = Keys.Delete Then
            With GetSelectedList
                Select Case .Selection(0).Level
                    Case 0
                        mnuKompleksas_Pasalint.PerformClick()
                    Case 1
                        mnuObjektas_Pasalinti.PerformClick()
                    Case 2
                        mnuSamata_Pasalinti.PerformClick()
                End Select
            End With
            ' Marking the key handled stops the tree's own default handling of these keys.
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Refreshes the detail panel for the first selected node, but only after loading and while
    ''' PictureBox2.Tag equals 1. Any exception is swallowed, leaving the panel partly updated.
    ''' </summary>
    Private Sub TreeList_Main_AfterFocusNode(sender As Object, e As NodeEventArgs) Handles TreeList_Main.AfterFocusNode
        Try
            Cursor = Cursors.WaitCursor
            Dim sR As String = ""
            If Not Loading And PictureBox2.Tag = 1 Then
                Dim TreeList As TreeList = TryCast(sender, TreeList)
                With TreeList
                    Dim Ref As String
                    Ref = TreeList.Selection(0).Tag
                    Dim txt As String
                    txt = CType(TreeList.Selection(0).GetValue(0), String)
                    Select Case UBound(Split(Ref, "|"))
                        Case 0
                            Dim objektas As String
                            ' The default name is the first-column text after its first space, so
                            ' "3 Namas" gives "Namas". With no space, InStr returns 0 and the
                            ' whole text is kept.
                            objektas = Mid(txt, InStr(txt, " ") + 1, 999)
                            ' A Tag with no separator is used whole as the folder. Dir returns an
                            ' empty string when properties.dat is absent, so the file is read only
                            ' if it exists.
                            If Dir(Ref & "\properties.dat") <> "" Then
                                Dim reader As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(Ref & "\properties.dat")
                                sR = reader.ReadLine
                                Label6.Text = My.Resources.sUzsakovas & ":"
                                Label5.Text = sR
                                sR = reader.ReadLine
                                Label8.Text = My.Resources.sRangovas & ":"
                                Label7.Text = sR
                                sR = reader.ReadLine
                                Label10.Text = My.Resources.sSutartis & ":"
                                Label9.Text = sR
                                sR = reader.ReadLine
                                Label12.Text = My.Resources.sVadovas & ":"
                                Label11.Text = sR
                                sR = reader.ReadLine
                                Label14.Text = My.Resources.sPastabos & ":"
                                Label13.Text = sR
                                ' An optional sixth line, when not empty, overrides the name taken
                                ' from the tree text.
                                If Not reader.EndOfStream Then
                                    sR = reader.ReadLine
                                    If sR <> "" Then objektas = sR
                                End If
                                reader.Close()
                            End If
                            Label2.Text = objektas
                            Label4.Text = My.Computer.FileSystem.GetDirectoryInfo(Ref).CreationTime
                            ' The second argument to ShowProgress is the separator count, 0 to 2,
                            ' matching the case.
                            ShowProgress(Split(Ref, "|")(0), 0)
                        Case 1
                            Dim objektine As String
                            objektine = Mid(txt, InStr(txt, " ") + 1, 999)
                            ' For one-separator nodes, properties.dat holds three lines. The third
                            ' and fourth label pairs are blanked because this kind has no values
                            ' for them.
                            If Dir(Split(Ref, "|")(0) & "\properties.dat") <> "" Then
                                Dim reader As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(Split(Ref, "|")(0) & "\properties.dat")
                                sR = reader.ReadLine
                                Label6.Text = My.Resources.sSkyrius & ":"
                                Label5.Text = sR
                                sR = reader.ReadLine
                                Label8.Text = My.Resources.sVadovas & ":"
                                Label7.Text = sR
                                Label10.Text = ""
                                Label9.Text = ""
                                Label12.Text = ""
                                Label11.Text = ""
                                sR = reader.ReadLine
                                Label14.Text = My.Resources.sPastabos & ":"
                                Label13.Text = sR
                                ' An optional fourth line, when not empty, replaces the displayed
                                ' name.
                                If Not reader.EndOfStream Then
                                    sR = reader.ReadLine
                                    If sR <> "" Then objektine = sR
                                End If
                                reader.Close()
                            End If
                            Label2.Text = objektine
                            Label4.Text = My.Computer.FileSystem.GetDirectoryInfo(Split(Ref, "|")(0)).CreationTime
                            ShowProgress(Split(Ref, "|")(0), 1)
                        Case 2
                            Dim sarasas As String
                            sarasas = Mid(txt, InStr(txt, " ") + 1, 999)
                            ' For two-separator nodes only two lines are read and the middle label
                            ' pairs are cleared. An optional third line renames.
                            If Dir(Split(Ref, "|")(0) & "\properties.dat") <> "" Then
                                Dim reader As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(Split(Ref, "|")(0) & "\properties.dat")
                                sR = reader.ReadLine
                                Label6.Text = My.Resources.sSudarytojas & ":"
                                Label5.Text = sR
                                Label8.Text = ""
                                Label7.Text = ""
                                Label10.Text = ""
                                Label9.Text = ""
                                Label12.Text = ""
                                Label11.Text = ""
                                sR = reader.ReadLine
                                Label14.Text = My.Resources.sPastabos & ":"
                                Label13.Text = sR
                                If Not reader.EndOfStream Then
                                    sR = reader.ReadLine
                                    If sR <> "" Then sarasas = sR
                                End If
                                reader.Close()
                            End If
                            Label2.Text = sarasas
                            Label4.Text = My.Computer.FileSystem.GetDirectoryInfo(Split(Ref, "|")(0)).CreationTime
                            ' Nodes with three separators match no case, so the panel keeps its
                            ' previous contents for them.
                            ShowProgress(Split(Ref, "|")(0), 2)
                    End Select
                End With
            End If
        Catch ex As Exception
        Finally
            ' The wait cursor is reset here so it is restored even when the empty Catch has
            ' swallowed an exception.
            Cursor = Cursors.Default
        End Try
    End Sub
#End Region

End Class
