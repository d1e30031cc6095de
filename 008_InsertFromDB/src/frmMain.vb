' Main window of a desktop tool that browses SQLite databases in two DevExpress trees. It shows
' the picked item or resource in companion SpreadsheetGear windows and writes the chosen rows as
' pipe-delimited records to standard output. frmMain_Load reads the command line, restores the
' layout from My.Settings and fills the tree roots; deeper tree levels are loaded on demand
' through short-lived read-only connections. Panel3 holds a parameter form built by
' Params_Initialize and Params_Add. Edits there flow through Params_changed back into the item
' sheet or its logic, and ParamsToString packs them into each exported record. Four companion
' windows keep stored offsets from this form, follow it when it moves, are shown according to the
' active tab, and have their state saved in frmMain_FormClosing, which then ends the process.
Imports System.Runtime.InteropServices
Imports System.Data.SQLite
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.Skins
Imports DevExpress.UserSkins
Imports SpreadsheetGear
Imports Microsoft.Win32

Public Class frmMain
    ''' <summary>
    ''' Offsets of the companion windows from this form's top-left corner, and their sizes, in
    ''' pixels. frmMain_Load reads them from My.Settings and replaces a saved 0 with a default.
    ''' frmMain_LocationChanged and the show handlers apply them, and frmMain_FormClosing writes
    ''' them back.
    ''' </summary>
    Public Ikainis_RelativeLeft, Ikainis_RelativeTop, Ikainis_width, Ikainis_height As Long
    ''' <summary>
    ''' Each ...RelativeLock flag is set True just before this form moves its companion window by
    ''' code, and set back to False right after.
    ''' </summary>
    Public ikainis_RelativeLock As Boolean = True
    Public Koef_RelativeLeft, Koef_RelativeTop, Koef_width, Koef_height As Long
    Public Koef_RelativeLock As Boolean = True
    Public DarbuSudetis_RelativeLeft, DarbuSudetis_RelativeTop, DarbuSudetis_width, DarbuSudetis_height As Long
    Public DarbuSudetis_RelativeLock As Boolean = True
    ''' <summary>
    ''' Copied from My.Settings in frmMain_Load; the show and save code use cbResursas.Checked for
    ''' the resource window's visibility instead.
    ''' </summary>
    Public Resursai_state As Boolean
    Public Resursai_RelativeLeft, Resursai_RelativeTop As Long
    Public Resursai_RelativeLock As Boolean = True

    Public MeBeingActivated As Boolean
    Public IsActivated As Boolean

    ''' <summary>
    ''' Margins structure passed to DwmExtendFrameIntoClientArea. The struct is marshalled by
    ''' position, so the field order must stay left, right, top, bottom.
    ''' </summary>
    Public Structure MARGINS
        Public LeftWidth As Integer
        Public RightWidth As Integer
        Public TopHeight As Integer
        Public Buttomheight As Integer
    End Structure

    ''' <summary>
    ''' Desktop Window Manager call that extends the window frame into the client area by the given
    ''' margins; frmMain_Load uses it with a 28-pixel top band.
    ''' </summary>
    <DllImport("dwmapi.dll")> _
    Public Shared Function DwmExtendFrameIntoClientArea(ByVal hWnd As IntPtr, ByRef pMarinset As MARGINS) As Integer
    End Function

    ''' <summary>
    ''' Kinds of editor Params_Add can place in Panel3. Text and number both become a TextBox,
    ''' integer becomes a NumericUpDown, combo box a ComboBox, and list a ListBoxControl.
    ''' </summary>
    Public Enum ParameterType
        pText = 0
        pNumber = 1
        pInteger = 2
        pComboBox = 3
        pList = 4
    End Enum
    ''' <summary>
    ''' Rows whose first cell starts with this text are drawn light grey by _DBTree_NodeCellStyle in
    ''' both trees.
    ''' </summary>
    Public Const SeparatorLine As String = "—————————————————————————————————————————————————————————"
    Public DefaultResOption As Integer
    Public AlwaysDelZeros As Boolean
    ''' <summary>
    ''' Set when the command line contains |DEMO; frmMain_Load then also appends DEMO to the window
    ''' title.
    ''' </summary>
    Public DemoMode As Boolean = False
    ''' <summary>
    ''' True after a search started from button 0 of ButtonEdit1. The next press of button 2 then
    ''' only reloads the full tree and clears this flag, instead of flipping the content mode.
    ''' </summary>
    Public ActiveSearch As Boolean = False

    ''' <summary>
    ''' Index in Panel3.Controls of the quantity box. Params_Initialize adds the quantity label
    ''' first and its box second, so it sets this to 1; on the next rebuild it reads the old box at
    ''' that index to carry its value over. When QInLogic is True, a quantity change reruns
    ''' LoadLogic in Params_changed.
    ''' </summary>
    Public QControl As Integer = 0
    Public QInLogic As Boolean = False

    ''' <summary>
    ''' Saved to and restored from My.Settings under GreitasisIvedimas_RodytiSarase.
    ''' </summary>
    Public GreituojuBuduRodytiSarase As Boolean = True

    ''' <summary>
    ''' True when the current item was loaded through the code box TextEdit1, False when it was
    ''' picked in _DBTree.
    ''' </summary>
    Public VedamaGreituoju As Boolean = False

    ''' <summary>
    ''' Set by Button1_Click_1 when it deleted hidden rows from the item sheet during export; while
    ''' it is set, Params_changed reloads the item instead of running LoadLogic.
    ''' </summary>
    Public InsertedWithDelete As Boolean = False

    ''' <summary>
    ''' Set at the end of frmMain_Shown.
    ''' </summary>
    Public MainFormShown As Boolean = False

    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            ' Nothing happens until the form has been shown once, so activations raised while it
            ' is still loading change nothing. Any exception raised in this handler is swallowed
            ' by the empty Catch.
            If MainFormShown Then
                Select Case sender.selectedindex
                    Case 0
                        frmResursas.Hide()
                        If cbIkainis.Checked Then
                            ikainis_RelativeLock = True
                            frmIkainis.Left = Me.Left + Ikainis_RelativeLeft
                            frmIkainis.Top = Me.Top + Ikainis_RelativeTop
                            ikainis_RelativeLock = False
                            frmIkainis.Show()
                        End If
                        If cbDarbuSudetis.Checked Then
                            DarbuSudetis_RelativeLock = True
                            frmDarbuSudetis.Left = Me.Left + DarbuSudetis_RelativeLeft
                            frmDarbuSudetis.Top = Me.Top + DarbuSudetis_RelativeTop
                            frmDarbuSudetis.Show()
                            DarbuSudetis_RelativeLock = False
                        End If
                        If cbKoeficientai.Checked Then
                            Koef_RelativeLock = True
                            Koeficientai.Visible = False
                            Koeficientai.SetDesktopLocation(Me.Left + Koef_RelativeLeft, Me.Top + Koef_RelativeTop)
                            Koeficientai.Show()
                            Koef_RelativeLock = False
                        End If
                    Case Else
                        frmIkainis.Hide()
                        Koeficientai.Hide()
                        frmDarbuSudetis.Hide()
                        If cbResursas.Checked Then
                            frmResursas.Show()
                        End If
                End Select
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stores the window layout and UI state in My.Settings and then ends the process.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        With My.Settings
            ' A minimized window does not report its normal bounds. The bounds are therefore saved
            ' only when the form is not minimized; otherwise the last saved ones stay.
            If Me.WindowState <> FormWindowState.Minimized Then
                .FormTop = Me.Top
                .FormLeft = Me.Left
                .FormWidth = Me.Width
                .FormHeight = Me.Height
            End If
            .ActiveTab = TabControl1.SelectedIndex

            .Ikainis_RelativeLeft = Ikainis_RelativeLeft
            .Ikainis_RelativeTop = Ikainis_RelativeTop
            .Ikainis_width = Ikainis_width
            .Ikainis_height = Ikainis_height
            .Ikainis_state = cbIkainis.Checked
            .Koeficientai_RelativeLeft = Koef_RelativeLeft
            .Koeficientai_RelativeTop = Koef_RelativeTop
            .Koeficientai_width = Koef_width
            .Koeficientai_height = Koef_height
            .Koeficientai_state = cbKoeficientai.Checked
            .DarbuSudetis_RelativeLeft = DarbuSudetis_RelativeLeft
            .DarbuSudetis_RelativeTop = DarbuSudetis_RelativeTop
            .DarbuSudetis_width = DarbuSudetis_width
            .DarbuSudetis_height = DarbuSudetis_height
            .DarbuSudetis_state = cbDarbuSudetis.Checked

            .LastSearchText = ButtonEdit1.Text
            .LastIkainisGreituoju = TextEdit1.Text
            ' The tags of ButtonEdit1's buttons hold 0 or 1 toggle states: button 2 holds the
            ' content mode and button 1 the search filter. frmMain_Load restores both tags and
            ' picks each button's image from them.
            .PilnasTurinys = ButtonEdit1.Properties.Buttons(2).Tag
            .SearchFilter_state = ButtonEdit1.Properties.Buttons(1).Tag

            .Resursai_state = cbResursas.Checked
            .Resursai_RelativeLeft = Resursai_RelativeLeft
            .Resursai_RelativeTop = Resursai_RelativeTop

            .GreitasisIvedimas_RodytiSarase = GreituojuBuduRodytiSarase

            .Save()
        End With

        ' Environment.Exit ends the process with exit code 0 right after the save, whatever other
        ' forms are still open.
        Environment.Exit(0)
    End Sub

    ''' <summary>
    ''' Ctrl+F moves focus to the search box ButtonEdit1; _DBTree_KeyDown repeats this while the
    ''' tree has focus.
    ''' </summary>
    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F
                If e.Control Then
                    ButtonEdit1.Select()
                End If
        End Select
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Dwm
            Dim mrg As New MARGINS()
            ' Extends the frame 1 pixel on the left, right and bottom and 28 pixels at the top. If
            ' the call throws, as when dwmapi.dll cannot be loaded, the user is told Aero style is
            ' not supported and Application.Exit is requested.
            mrg.LeftWidth = 1
            mrg.RightWidth = 1
            mrg.TopHeight = 28
            mrg.Buttomheight = 1
            Dim Hr As Integer = DwmExtendFrameIntoClientArea(Me.Handle, mrg)
        Catch ex As Exception
            MsgBox("Sistema nepalaiko Aero stiliaus!", MsgBoxStyle.Critical, "Kritinė klaida")
            Application.[Exit]()
        End Try

        ' Registers the bonus skins and turns on skinned form frames; the skin itself is applied
        ' in frmMain_Shown.
        BonusSkins.Register()
        SkinManager.EnableFormSkins()
        Application.EnableVisualStyles()
        SkinManager.EnableFormSkins()

        ' The parameter grids are filled first because PrimaryLoadDB and PrimaryLoadDB_Resursai
        ' read frmParams.dbGrid. A row's database is listed only when column 4 and column 5
        ' (column 6 for resources) are both True. The concatenation of columns 7 and 8 is what the
        ' loaders receive.
        LoadDatabases_Parametrai(frmParams.dbGrid)
        LoadCosts_Parametrai(frmParams.cGrid)
        PrimaryLoadDB()
        PrimaryLoadDB_Resursai()
        Params_Initialize()
        ' Each of these holds the text that follows its command-line switch; an empty string means
        ' the switch is absent.
        Dim StringToCheck, SearchString, AutoInsertString, AutoInsertWithAECOSString, AutoInsertGeneralString, AutoChangeParamsString As String
        SearchString = ""
        AutoInsertString = ""
        AutoInsertWithAECOSString = ""
        AutoInsertGeneralString = ""
        AutoChangeParamsString = ""

        ' The command line holds an optional |DEMO marker, then Valiuta_Kodas|Valiuta_Kursas, an
        ' optional |ResT or |ResI suffix and at most one trailing switch. /SEARCH is cut off
        ' first, so any /AUTO switch written after /SEARCH ends up inside the search text.
        If Command() <> "" Then
            StringToCheck = Command()
            If InStr(StringToCheck, "|DEMO") > 0 Then
                DemoMode = True
                StringToCheck = Replace(StringToCheck, "|DEMO", "")
                Me.Text = Me.Text & " DEMO"
            End If
            ' Mid starting at InStr + 7 takes the text right after the seven characters of
            ' /SEARCH. For example, A|B/SEARCHabc gives SearchString abc and leaves A|B to parse.
            If InStr(StringToCheck, "/SEARCH") > 0 Then
                SearchString = Mid(StringToCheck, InStr(StringToCheck, "/SEARCH") + 7, 999)
                StringToCheck = Split(StringToCheck, "/SEARCH")(0)
            End If
            ' The longer switches are tested before /AUTO because /AUTO is a prefix of
            ' /AUTOAECOSIM, /AUTOG and /AUTOP; only the first match in this chain is used.
            ' /AUTOAECOSIM and /AUTO skip one character after the switch name (offsets 13 and 6
            ' for names of 12 and 5 characters), while /AUTOG and /AUTOP skip none.
            If InStr(StringToCheck, "/AUTOAECOSIM") > 0 Then
                AutoInsertWithAECOSString = Mid(StringToCheck, InStr(StringToCheck, "/AUTOAECOSIM") + 13, 999)
                StringToCheck = Split(StringToCheck, "/AUTOAECOSIM")(0)
            ElseIf InStr(StringToCheck, "/AUTOG") > 0 Then
                AutoInsertGeneralString = Mid(StringToCheck, InStr(StringToCheck, "/AUTOG") + 6, 999)
                StringToCheck = Split(StringToCheck, "/AUTOG")(0)
            ElseIf InStr(StringToCheck, "/AUTOP") > 0 Then
                AutoChangeParamsString = Mid(StringToCheck, InStr(StringToCheck, "/AUTOP") + 6, 999)
                StringToCheck = Split(StringToCheck, "/AUTOP")(0)
            ElseIf InStr(StringToCheck, "/AUTO") > 0 Then
                AutoInsertString = Mid(StringToCheck, InStr(StringToCheck, "/AUTO") + 6, 999)
                StringToCheck = Split(StringToCheck, "/AUTO")(0)
            End If
            ' A |ResT or |ResI suffix opens TabPage2 and sets frmResursas.RadioGroup2 to 0 or 1,
            ' and the five suffix characters are removed. Without a suffix, TabPage1 is chosen.
            If Strings.Right(StringToCheck, 5) = "|ResT" Or Strings.Right(StringToCheck, 5) = "|ResI" Then
                TabControl1.SelectedTab = TabControl1.TabPages("TabPage2")
                If Strings.Right(StringToCheck, 5) = "|ResI" Then
                    frmResursas.RadioGroup2.SelectedIndex = 1
                Else
                    frmResursas.RadioGroup2.SelectedIndex = 0
                End If
                StringToCheck = Strings.Left(StringToCheck, Len(StringToCheck) - 5)
            Else
                TabControl1.SelectedTab = TabControl1.TabPages("TabPage1")
            End If

            ' After all the cuts, the string must still hold at least one |, or Split(...)(1)
            ' throws. For example, X|Y|ResI/SEARCHab arrives here as X|Y, giving Valiuta_Kodas X
            ' and Valiuta_Kursas Y, with TabPage2 open and search text ab.
            Valiuta_Kodas = Split(StringToCheck, "|")(0)
            Valiuta_Kursas = Split(StringToCheck, "|")(1)
            ' The search runs before any automatic insert; the chain above leaves at most one of
            ' the four /AUTO strings non-empty.
            If SearchString <> "" Then
                SmartSearch(SearchString)
            End If
            If AutoInsertString <> "" Then
                AutoInsert(AutoInsertString)
            End If
            If AutoInsertWithAECOSString <> "" Then
                AutoInsertAECOSim(AutoInsertWithAECOSString)
            End If
            ' After a general automatic insert, the form is closed right away.
            If AutoInsertGeneralString <> "" Then
                AutoInsertGeneral(AutoInsertGeneralString)
                Me.Close()
            End If
            ' Parameter-change mode keeps only the first tab and disables the tree and both code
            ' and search boxes. TabPages(2) is removed before TabPages(1), so index 1 still points
            ' at the original second page.
            If AutoChangeParamsString <> "" Then
                AutoChangeParams(AutoChangeParamsString)
                Me._DBTree.Enabled = False
                TabControl1.TabPages.Remove(TabControl1.TabPages(2))
                TabControl1.TabPages.Remove(TabControl1.TabPages(1))
                TextEdit1.Enabled = False
                ButtonEdit1.Enabled = False
            End If
        End If

        ' A saved FormWidth of 0 means no layout was stored yet, so the designer bounds stay.
        With My.Settings
            If .FormWidth > 0 Then
                Me.Left = .FormLeft
                Me.Top = .FormTop
                Me.Width = .FormWidth
                Me.Height = .FormHeight
            End If
            ' A saved offset or size of 0 counts as unset. The default left offsets equal this
            ' form's width, which puts each companion window against its right edge. The default
            ' tops stack Ikainis at 0, Koeficientai under it and DarbuSudetis under both.
            Ikainis_RelativeLeft = .Ikainis_RelativeLeft
            If Ikainis_RelativeLeft = 0 Then
                Ikainis_RelativeLeft = Me.Width
            End If
            Ikainis_RelativeTop = .Ikainis_RelativeTop
            If Ikainis_RelativeTop = 0 Then
                Ikainis_RelativeTop = 0
            End If
            Ikainis_width = .Ikainis_width
            If Ikainis_width = 0 Then
                Ikainis_width = 570
            End If
            Ikainis_height = .Ikainis_height
            If Ikainis_height = 0 Then
                Ikainis_height = 200
            End If
            ' Setting Checked raises CheckButton2_CheckedChanged, which may move and show the
            ' window, so the lock is raised around the assignment.
            ikainis_RelativeLock = True
            cbIkainis.Checked = .Ikainis_state
            ikainis_RelativeLock = False

            Koef_RelativeLeft = .Koeficientai_RelativeLeft
            If Koef_RelativeLeft = 0 Then
                Koef_RelativeLeft = Me.Width
            End If
            Koef_RelativeTop = .Koeficientai_RelativeTop
            If Koef_RelativeTop = 0 Then
                ' With the default heights, Koef_RelativeTop becomes 202 and
                ' DarbuSudetis_RelativeTop becomes 400.
                Koef_RelativeTop = Ikainis_height + 2
            End If
            Koef_width = .Koeficientai_width
            If Koef_width = 0 Then
                Koef_width = 570
            End If
            Koef_height = .Koeficientai_height
            If Koef_height = 0 Then
                Koef_height = 196
            End If
            Koef_RelativeLock = True
            cbKoeficientai.Checked = .Koeficientai_state
            Koef_RelativeLock = False

            DarbuSudetis_RelativeLeft = .DarbuSudetis_RelativeLeft
            If DarbuSudetis_RelativeLeft = 0 Then
                DarbuSudetis_RelativeLeft = Me.Width
            End If
            DarbuSudetis_RelativeTop = .DarbuSudetis_RelativeTop
            If DarbuSudetis_RelativeTop = 0 Then
                DarbuSudetis_RelativeTop = Ikainis_height + 2 + Koef_height + 2
            End If
            DarbuSudetis_width = .DarbuSudetis_width
            If DarbuSudetis_width = 0 Then
                DarbuSudetis_width = 500
            End If
            DarbuSudetis_height = .DarbuSudetis_height
            If DarbuSudetis_height = 0 Then
                DarbuSudetis_height = 196
            End If
            DarbuSudetis_RelativeLock = True
            cbDarbuSudetis.Checked = .DarbuSudetis_state
            DarbuSudetis_RelativeLock = False

            ' The last search text is restored and drawn black, marking it as real input rather
            ' than the placeholder that ButtonEdit1_Click clears.
            ButtonEdit1.Text = .LastSearchText
            If .LastSearchText <> "" Then
                ButtonEdit1.ForeColor = Color.Black
            End If
            ' Images 0 and 1 of SearchImageList show the content-mode state and images 2 and 3 the
            ' filter state, so each button's image is picked from its 0 or 1 tag.
            ButtonEdit1.Properties.Buttons(2).Tag = .PilnasTurinys
            ButtonEdit1.Properties.Buttons(2).Image = SearchImageList.Images(.PilnasTurinys)
            ButtonEdit1.Properties.Buttons(1).Tag = .SearchFilter_state
            ButtonEdit1.Properties.Buttons(1).Image = SearchImageList.Images(.SearchFilter_state + 2)

            Resursai_state = .Resursai_state
            Resursai_RelativeLeft = .Resursai_RelativeLeft
            Resursai_RelativeTop = .Resursai_RelativeTop
            Resursai_RelativeLock = .Resursai_RelativeLock
            cbResursas.Checked = .Resursai_state

            GreituojuBuduRodytiSarase = .GreitasisIvedimas_RodytiSarase

            ' Shows or hides the second column of the resource tree according to the setting;
            ' _RTree_Resize gives the first column the remaining width.
            _RTree.Columns(1).Visible = .Resursai_KainaSarase

        End With
        ' As owned forms, the companion windows stay above this form and are minimized and
        ' restored together with it.
        Me.AddOwnedForm(frmIkainis)
        Me.AddOwnedForm(frmDarbuSudetis)
        Me.AddOwnedForm(Koeficientai)
        Me.AddOwnedForm(frmResursas)

        ' These handlers are attached only at the end of Load, so text set in the code boxes
        ' earlier in Load does not trigger them.
        AddHandler TextEdit1.EditValueChanged, AddressOf TextEdit1_EditValueChanged
        AddHandler TextEdit2.EditValueChanged, AddressOf TextEdit2_EditValueChanged
    End Sub

    ''' <summary>
    ''' Rebuilds _DBTree from scratch. For each database row enabled in frmParams.dbGrid, it calls
    ''' LoadHipergupes with columns 7 and 8 joined, then appends a separator row labelled with
    ''' column 1, except after the grid's last row.
    ''' </summary>
    Sub PrimaryLoadDB()
        Dim LastNode As TreeListNode = Nothing

        With _DBTree
            ' BeginUpdate and EndUpdate bracket the bulk change so the tree is redrawn once; they
            ' must stay paired.
            .SuspendLayout()
            .BeginUpdate()
            .Nodes.Clear()
            Dim x As Integer
            For x = 0 To frmParams.dbGrid.RowCount - 1
                If frmParams.dbGrid.Item(4, x).Value = True And frmParams.dbGrid.Item(5, x).Value = True Then
                    LoadHipergupes(frmParams.dbGrid.Item(7, x).Value & frmParams.dbGrid.Item(8, x).Value, True)
                    If x < frmParams.dbGrid.RowCount - 1 Then
                        ' LastNode stays Nothing, so the separator is added at root level. Its tag
                        ' is empty, which makes _DBTree_DoubleClick stop at it and
                        ' _DBTree_FocusedNodeChanged skip it.
                        .AppendNode(New Object() {"—————————————————————————————————————————————————————————" & " " & frmParams.dbGrid.Item(1, x).Value}, LastNode, "")
                    End If
                End If
            Next

            .EndUpdate()
            .ResumeLayout()
        End With
    End Sub

    ''' <summary>
    ''' Works like PrimaryLoadDB for _RTree: column 6 instead of 5 chooses the databases,
    ''' LoadResursuSkyriai is the loader, and a separator row follows each listed database.
    ''' </summary>
    Sub PrimaryLoadDB_Resursai()
        Dim LastNode As TreeListNode = Nothing

        With _RTree
            .SuspendLayout()
            .BeginUpdate()
            .Nodes.Clear()
            Dim x As Integer
            For x = 0 To frmParams.dbGrid.RowCount - 1
                If frmParams.dbGrid.Item(4, x).Value = True And frmParams.dbGrid.Item(6, x).Value = True Then
                    LoadResursuSkyriai(frmParams.dbGrid.Item(7, x).Value & frmParams.dbGrid.Item(8, x).Value, True)
                    If x < frmParams.dbGrid.RowCount Then
                        .AppendNode(New Object() {"—————————————————————————————————————————————————————————" & " " & frmParams.dbGrid.Item(1, x).Value}, LastNode, "")
                    End If
                End If
            Next

            .EndUpdate()
            .ResumeLayout()
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds Panel3 with only the quantity row (label Kiekis, tag Q), keeping the quantity typed
    ''' before the rebuild. Panel3.Tag is cleared, which keeps Params_changed idle until other code
    ''' sets the tag again.
    ''' </summary>
    Sub Params_Initialize()
        Dim LastControlText As Double = 1
        If QControl <> 0 Then
            ' On the first call QControl is 0, so the quantity starts at 1.
            LastControlText = FixIfLooksNumeric(Panel3.Controls(QControl).Text)
        End If
        Panel3.Tag = ""
        Dim Obj As Object
        Dim QLabel As Label
        Dim QTextbox As TextBox
        Panel3.SuspendLayout()

        ' Disposing a control removes it from Panel3.Controls, so the loop walks from the end to
        ' avoid skipping entries.
        For i As Integer = Panel3.Controls.Count - 1 To 0 Step -1
            Panel3.Controls(i).Dispose()
        Next
        Panel3.Controls.Clear()

        ' The trackbar value sets the label column's share in tenths. A 300-pixel panel with value
        ' 4 gives labels 120 wide, and editors start at 122 and are 178 wide.
        Dim Q1Width As Integer = Panel3.Width * TrackBarControl1.Value / 10
        QLabel = New Label
        QLabel.Text = "Kiekis"
        QLabel.Tag = "Q"
        QLabel.TextAlign = ContentAlignment.MiddleRight
        QLabel.Width = Q1Width
        QLabel.Left = 0
        QLabel.Top = 0
        QLabel.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        Panel3.Controls.Add(QLabel)
        QTextbox = New TextBox
        QTextbox.Text = LastControlText
        QTextbox.Top = 0
        QTextbox.Left = Q1Width + 2
        QTextbox.Width = Panel3.Width - (Q1Width + 2)
        QTextbox.Tag = "Q"
        QTextbox.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Panel3.Controls.Add(QTextbox)
        ' Every editor feeds Params_changed, which tells the quantity box apart from the others by
        ' its Q tag.
        AddHandler QTextbox.TextChanged, AddressOf Params_changed
        QControl = 1
        Panel3.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Appends one parameter row below the lowest control in Panel3. The row is an editor of the
    ''' given kind tagged valName, then a right-aligned label showing Name with the same tag and the
    ''' editor's height. pValues is the default text, the default number, or a |-separated item
    ''' list.
    ''' </summary>
    Sub Params_Add(ByVal valName As String, ByVal Name As String, ByVal pType As ParameterType, Optional ByVal pValues As String = "")
        Dim newLabelHeight As Integer
        Dim Newy As Integer = 0
        Dim obj As Object
        ' Newy becomes the largest Bottom of the existing controls, so rows stack in call order.
        For Each obj In Panel3.Controls
            If obj.bottom > Newy Then
                Newy = obj.bottom
            End If
        Next
        Dim Q1Width As Integer = Panel3.Width * TrackBarControl1.Value / 10
        Dim Q2Width As Integer = Panel3.Width - (Q1Width + 2)
        Panel3.SuspendLayout()
        Dim newTextBox As TextBox
        Dim newNumeric As NumericUpDown
        Select Case pType
            Case ParameterType.pText
                newTextBox = New TextBox
                newTextBox.Text = pValues
                newTextBox.Left = Q1Width + 2
                newTextBox.Top = Newy
                newTextBox.Width = Q2Width
                newTextBox.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                Panel3.Controls.Add(newTextBox)
                newTextBox.Tag = valName
                newLabelHeight = newTextBox.Height
                AddHandler newTextBox.TextChanged, AddressOf Params_changed

            Case ParameterType.pNumber
                newTextBox = New TextBox
                newTextBox.Text = pValues
                newTextBox.Left = Q1Width + 2
                newTextBox.Top = Newy
                newTextBox.Width = Q2Width
                newTextBox.Tag = valName
                newTextBox.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                Panel3.Controls.Add(newTextBox)
                newLabelHeight = newTextBox.Height
                AddHandler newTextBox.TextChanged, AddressOf Params_changed

            Case ParameterType.pInteger
                newNumeric = New NumericUpDown
                newNumeric.BorderStyle = BorderStyle.FixedSingle
                ' NumericUpDown's default range of 0 to 100 is widened to take in the default
                ' value, since a Value outside the range throws. Val("") gives 0.
                Dim defaultValue As Decimal = CDec(Val(pValues))
                newNumeric.Minimum = Math.Min(newNumeric.Minimum, defaultValue)
                newNumeric.Maximum = Math.Max(newNumeric.Maximum, defaultValue)
                newNumeric.Value = defaultValue
                newNumeric.Left = Q1Width + 2
                newNumeric.Top = Newy
                newNumeric.Width = Q2Width
                newNumeric.Tag = valName
                newNumeric.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                Panel3.Controls.Add(newNumeric)
                newLabelHeight = newNumeric.Height
                AddHandler newNumeric.ValueChanged, AddressOf Params_changed

            Case ParameterType.pComboBox
                Dim newCheck As ComboBox
                newCheck = New ComboBox
                newCheck.FlatStyle = FlatStyle.System
                ' Every |-separated part becomes an item and the first one is shown; for example,
                ' a|b|c fills a, b and c and shows a.
                Dim strArr() As String = Split(pValues, "|")
                For Each itemValue As String In strArr
                    newCheck.Items.Add(itemValue)
                Next
                newCheck.Text = strArr(0)
                newCheck.Left = Q1Width + 2
                newCheck.Top = Newy
                newCheck.Width = Q2Width
                newCheck.Tag = valName
                newCheck.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                Panel3.Controls.Add(newCheck)
                newLabelHeight = newCheck.Height
                AddHandler newCheck.SelectedIndexChanged, AddressOf Params_changed

            Case ParameterType.pList
                Dim newList As DevExpress.XtraEditors.ListBoxControl
                newList = New DevExpress.XtraEditors.ListBoxControl
                newList.BorderStyle = BorderStyles.HotFlat
                newList.Appearance.BorderColor = Color.White
                ' For a list, the first part is only the initial text: RemoveAt(0) drops it from
                ' the items, so a|b|c lists b and c with a as the text.
                Dim strArr() As String = Split(pValues, "|")
                For Each itemValue As String In strArr
                    newList.Items.Add(itemValue)
                Next
                newList.Items.RemoveAt(0)
                newList.Text = strArr(0)
                newList.Left = Q1Width + 2
                newList.Top = Newy
                newList.Width = Q2Width
                ' The list is capped at 50 pixels tall, and its label gets the same height.
                If newList.Height > 50 Then
                    newList.Height = 50
                End If
                newList.Tag = valName
                newList.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                Panel3.Controls.Add(newList)
                newLabelHeight = newList.Height
                AddHandler newList.SelectedIndexChanged, AddressOf Params_changed
        End Select

        ' The label is added after its editor, so in Panel3.Controls every label follows its
        ' editor; ParamsToString skips labels by type, not by position.
        Dim newLabel As Label
        newLabel = New Label
        newLabel.Text = Name
        newLabel.Tag = valName
        newLabel.TextAlign = ContentAlignment.MiddleRight
        newLabel.Width = Q1Width
        newLabel.Left = 0
        newLabel.Top = Newy
        newLabel.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        newLabel.Height = newLabelHeight
        Try
            Panel3.Controls.Add(newLabel)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Panel3.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Keeps the four companion windows at their stored offsets whenever this form moves. For
    ''' example, with this form at Left 100 and Ikainis_RelativeLeft 800, frmIkainis goes to Left
    ''' 900. Hidden windows are moved too, so they reappear in place.
    ''' </summary>
    Private Sub frmMain_LocationChanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        ikainis_RelativeLock = True
        frmIkainis.Left = Me.Left + Ikainis_RelativeLeft
        frmIkainis.Top = Me.Top + Ikainis_RelativeTop
        ikainis_RelativeLock = False

        Koef_RelativeLock = True
        Koeficientai.Left = Me.Left + Koef_RelativeLeft
        Koeficientai.Top = Me.Top + Koef_RelativeTop
        Koef_RelativeLock = False

        DarbuSudetis_RelativeLock = True
        frmDarbuSudetis.Left = Me.Left + DarbuSudetis_RelativeLeft
        frmDarbuSudetis.Top = Me.Top + DarbuSudetis_RelativeTop
        DarbuSudetis_RelativeLock = False

        Resursai_RelativeLock = True
        frmResursas.Left = Me.Left + Resursai_RelativeLeft
        frmResursas.Top = Me.Top + Resursai_RelativeTop
        Resursai_RelativeLock = False
    End Sub

    ''' <summary>
    ''' Runs once Load has finished and the form is visible: it opens the databases through
    ''' InitialiseDatabases, applies the Seven Classic skin and sets MainFormShown, which
    ''' frmMain_Activated waits for.
    ''' </summary>
    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        InitialiseDatabases()
        DefaultLookAndFeel1.LookAndFeel.SetSkinStyle("Seven Classic")
        MainFormShown = True
    End Sub

    ''' <summary>
    ''' Reloads _DBTree through LoadHipergupes with True and False inside an update bracket.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With _DBTree
            .SuspendLayout()
            .BeginUpdate()
            LoadHipergupes(True, False)
            .EndUpdate()
            .ResumeLayout()
        End With
    End Sub

    ''' <summary>
    ''' The lock option enables its two labels and text boxes and focuses the first box; unchecking
    ''' moves focus back to ComboBoxEdit4. SimpleButton8_Click sends the checked state as 1 or 0.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Label1.Enabled = CheckBox1.Checked
        Label2.Enabled = CheckBox1.Checked
        TextBox2.Enabled = CheckBox1.Checked
        TextBox3.Enabled = CheckBox1.Checked
        If CheckBox1.Checked Then
            TextBox2.SelectAll()
            TextBox2.Focus()
        Else
            ComboBoxEdit4.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Flips the lock picture: tag 1 becomes 0 with image 1, and any other tag becomes 1 with image
    ''' 0.
    ''' </summary>
    Private Sub PictureBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If sender.tag = 1 Then
            sender.tag = 0
            sender.image = (ImageList_locks.Images(1))
        Else
            sender.tag = 1
            sender.image = (ImageList_locks.Images(0))
        End If
    End Sub

    Private Sub PictureBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If sender.tag = 1 Then
            sender.tag = 0
            sender.image = (ImageList_locks.Images(1))
        Else
            sender.tag = 1
            sender.image = (ImageList_locks.Images(0))
        End If
    End Sub

    Private Sub _DBTree_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _DBTree.DoubleClick
        Dim Level_cnt As Integer = 0
        Dim selectedNode As TreeListNode = _DBTree.Selection(0)
        ' And binds tighter than Or. A node counts as an item when it is at level 4, at level 2 in
        ' content mode (button 2 tag 1), at level 3 with an empty tag, or a root whose tag starts
        ' with F and a space. Such a node is loaded, and Button1.PerformClick runs
        ' Button1_Click_1, which writes it to standard output.
        If _DBTree.Selection(0).Level = 4 _
        Or _DBTree.Selection(0).Level = 2 And ButtonEdit1.Properties.Buttons(2).Tag = 1 _
        Or _DBTree.Selection(0).Level = 3 And _DBTree.Selection(0).Tag = "" _
        Or _DBTree.Selection(0).Level = 0 And Strings.Left(_DBTree.Selection(0).Tag, 2) = "F " Then
            LoadFragmentas(_DBTree.Selection(0))
            Button1.PerformClick()
            Exit Sub
        End If

        ' Nodes that already have children were loaded before and are left alone. Otherwise the
        ' root node's tag names the database file; separator rows have an empty tag and stop here.
        If selectedNode.HasChildren = False Then
            Dim dbFileName As String = selectedNode.RootNode.Tag
            If dbFileName = "" Then
                Exit Sub
            End If
            _DBTree.BeginUpdate()
            Dim dbcon As New SQLiteConnection
            ' Each expansion opens its own read-only connection, with the password from
            ' GetPassForDB, and closes it once the level is loaded.
            dbcon.ConnectionString = "Data Source=" & dbFileName & ";Password=" & GetPassForDB(dbFileName) & ";Read Only=True"
            dbcon.Open()

            Dim tmpNode As TreeListNode = _DBTree.Selection(0)

            ' The node level chooses the next level to load. In content mode, a level 1 node gets
            ' its items at once instead of the intermediate levels.
            Select Case selectedNode.Level
                Case 0
                    LoadGrupes(dbcon, tmpNode, True)
                Case 1
                    If ButtonEdit1.Properties.Buttons(2).Tag = 0 Then
                        LoadSkyriai(dbcon, tmpNode, True)
                    Else
                        LoadFragmentai(dbcon, tmpNode)
                    End If
                Case 2
                    LoadPoskyriai(dbcon, tmpNode, True)
                Case 3
                    LoadFragmentai(dbcon, tmpNode)
                Case Else

            End Select
            dbcon.Close()
            _DBTree.EndUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Lazy loading for the resource tree. A root tag may start with F and a space, which is cut
    ''' off to get the database file; level 0 then loads LoadResursuPoskyriai and level 1
    ''' LoadResursai.
    ''' </summary>
    Private Sub _RTree_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _RTree.DoubleClick
        Dim Level_cnt As Integer = 0
        Dim selectedNode As TreeListNode = _RTree.Selection(0)

        If selectedNode.HasChildren = False Then
            Dim dbFileName As String = selectedNode.RootNode.Tag
            If Strings.Left(dbFileName, 2) = "F " Then
                dbFileName = Mid(dbFileName, 3, 999)
            End If
            If dbFileName = "" Then
                Exit Sub
            End If
            _RTree.BeginUpdate()
            Dim dbcon As New SQLiteConnection
            dbcon.ConnectionString = "Data Source=" & dbFileName & ";Password=" & GetPassForDB(dbFileName) & ";Read Only=True"
            dbcon.Open()

            Dim tmpNode As TreeListNode = _RTree.Selection(0)

            Select Case selectedNode.Level
                Case 0
                    LoadResursuPoskyriai(dbcon, tmpNode, True)
                Case 1
                    LoadResursai(dbcon, tmpNode, True)
                Case Else
            End Select
            dbcon.Close()
            _RTree.EndUpdate()
        End If
    End Sub

    Private Sub _DBTree_FocusedNodeChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs) Handles _DBTree.FocusedNodeChanged
        ' Moving the focus in _DBTree shows the item under it, using the same test as
        ' _DBTree_DoubleClick but without exporting. VedamaGreituoju is cleared because the item
        ' came from the tree.
        If IsNothing(_DBTree.Selection(0)) Then
            Exit Sub
        End If
        If _DBTree.Selection(0).Level = 4 _
        Or _DBTree.Selection(0).Level = 2 And ButtonEdit1.Properties.Buttons(2).Tag = 1 _
        Or _DBTree.Selection(0).Level = 3 And _DBTree.Selection(0).Tag = "" _
        Or _DBTree.Selection(0).Level = 0 And Strings.Left(_DBTree.Selection(0).Tag, 2) = "F " Then
            VedamaGreituoju = False
            LoadFragmentas(_DBTree.Selection(0))
        End If
    End Sub

    Private Sub _DBTree_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _DBTree.KeyDown
        Select Case e.KeyCode
            Case Keys.F
                If e.Control Then
                    ButtonEdit1.Select()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Shared by both trees; separator rows get light grey text.
    ''' </summary>
    Private Sub _DBTree_NodeCellStyle(ByVal sender As System.Object, ByVal e As DevExpress.XtraTreeList.GetCustomNodeCellStyleEventArgs) Handles _RTree.NodeCellStyle, _DBTree.NodeCellStyle
        If Strings.Left(e.Node.GetValue(0), Len(SeparatorLine)) = SeparatorLine Then
            e.Appearance.ForeColor = Color.LightGray
        End If
    End Sub

    Private Sub _RTree_FocusedNodeChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs) Handles _RTree.FocusedNodeChanged
        If IsNothing(_RTree.Selection(0)) Then
            Exit Sub
        End If

        ' Shows a resource in frmResursas when the focused node is at level 2, at level 3 with an
        ' empty tag, or a root whose tag starts with F and a space (And binds before Or).
        If _RTree.Selection(0).Level = 2 _
        Or _RTree.Selection(0).Level = 3 And _RTree.Selection(0).Tag = "" _
        Or _RTree.Selection(0).Level = 0 And Strings.Left(_RTree.Selection(0).Tag, 2) = "F " Then
            LoadResursas(_RTree.Selection(0))
        End If
    End Sub

    Private Sub PictureBox6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox6.Click
        ' Opens the parameter dialog modally. PictureBox4 hides itself on mouse enter and
        ' reappears when the mouse leaves PictureBox6, so the two pictures swap on hover.
        frmParams.ShowDialog()
    End Sub

    Private Sub PictureBox6_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox6.MouseLeave
        PictureBox4.Visible = True
    End Sub

    Private Sub ButtonEdit1_ButtonClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles ButtonEdit1.ButtonClick
        ' Button 0 searches and sets ActiveSearch. Button 1 flips the filter state between 0 and 1
        ' with 1 - Tag and shows image 2 or 3. Button 2 ends an active search by reloading the
        ' full tree; with no active search, it flips the content mode, shows image 0 or 1 and
        ' reloads the tree in the new mode.
        If e.Button.Index = 0 Then
            SmartSearch(ButtonEdit1.Text)
            ActiveSearch = True
        ElseIf e.Button.Index = 1 Then
            e.Button.Tag = 1 - e.Button.Tag
            e.Button.Image = (SearchImageList.Images(2 + e.Button.Tag))
        ElseIf e.Button.Index = 2 Then
            If ActiveSearch Then
                PrimaryLoadDB()
                ActiveSearch = False
            Else
                e.Button.Tag = 1 - e.Button.Tag
                e.Button.Image = (SearchImageList.Images(e.Button.Tag))
                PrimaryLoadDB()
            End If
        End If
    End Sub

    Private Sub ButtonEdit1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ButtonEdit1.KeyDown
        ' Enter searches like button 0 but leaves ActiveSearch unchanged; Handled keeps the key
        ' from reaching the editor.
        If e.KeyCode = Keys.Enter Then
            SmartSearch(ButtonEdit1.Text)
            e.Handled = True
        End If
    End Sub

    Private Sub ButtonEdit1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEdit1.Click
        ' A click on a box that still shows its placeholder empties it and turns the text black;
        ' ButtonEdit2, TextEdit1 and TextEdit2 use the same pattern.
        If sender.Text = "Paieška..." Then
            sender.Text = ""
            sender.ForeColor = Color.Black
        End If
    End Sub

    Private Sub ButtonEdit2_ButtonClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles ButtonEdit2.ButtonClick
        ' Same buttons as ButtonEdit1, for resources, but without the ActiveSearch case: button 2
        ' always flips the content mode and reloads the resource tree.
        If e.Button.Index = 0 Then
            SmartResourceSearch(ButtonEdit2.Text)
        ElseIf e.Button.Index = 1 Then
            e.Button.Tag = 1 - e.Button.Tag
            e.Button.Image = (SearchImageList.Images(2 + e.Button.Tag))
        ElseIf e.Button.Index = 2 Then
            e.Button.Tag = 1 - e.Button.Tag
            e.Button.Image = (SearchImageList.Images(e.Button.Tag))
            PrimaryLoadDB_Resursai()
        End If
    End Sub

    Private Sub ButtonEdit2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ButtonEdit2.KeyDown
        If e.KeyCode = Keys.Enter Then
            SmartResourceSearch(ButtonEdit2.Text)
            e.Handled = True
        End If
    End Sub

    Private Sub ButtonEdit2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEdit2.Click
        If sender.Text = "Paieška..." Then
            sender.Text = ""
            sender.ForeColor = Color.Black
        End If
    End Sub

    Private Sub TextEdit1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextEdit1.Click
        If sender.Text = "Įkainio kodas..." Then
            sender.Text = ""
            sender.ForeColor = Color.Black
        End If
    End Sub

    Private Sub TextEdit2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextEdit2.Click
        If sender.Text = "Resurso kodas..." Then
            sender.Text = ""
            sender.ForeColor = Color.Black
        End If
    End Sub

    Private Sub CheckButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbIkainis.CheckedChanged
        ' The window is shown or hidden here only while the first tab is open. On the other tab,
        ' TabControl1_selectedIndexChanged applies the checkbox state once the first tab is
        ' selected again.
        If TabControl1.SelectedIndex = 0 Then
            If cbIkainis.Checked Then
                ikainis_RelativeLock = True
                frmIkainis.Left = Me.Left + Ikainis_RelativeLeft
                frmIkainis.Top = Me.Top + Ikainis_RelativeTop
                ikainis_RelativeLock = False
                frmIkainis.Show()
            Else
                frmIkainis.Hide()
            End If
        End If
    End Sub

    Private Sub CheckButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbKoeficientai.CheckedChanged
        If TabControl1.SelectedIndex = 0 Then
            If cbKoeficientai.Checked Then
                Koef_RelativeLock = True
                ' Koeficientai is hidden, placed with SetDesktopLocation and then shown, so it
                ' appears directly at its offset.
                Koeficientai.Visible = False
                Koeficientai.SetDesktopLocation(Me.Left + Koef_RelativeLeft, Me.Top + Koef_RelativeTop)
                Koeficientai.Show()
                Koef_RelativeLock = False
            Else
                Koeficientai.Hide()
            End If
        End If
    End Sub

    Private Sub PictureBox4_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox4.MouseEnter
        sender.visible = False
    End Sub

    Private Sub CheckButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDarbuSudetis.CheckedChanged
        If TabControl1.SelectedIndex = 0 Then
            If cbDarbuSudetis.Checked Then
                DarbuSudetis_RelativeLock = True
                frmDarbuSudetis.Left = Me.Left + DarbuSudetis_RelativeLeft
                frmDarbuSudetis.Top = Me.Top + DarbuSudetis_RelativeTop
                frmDarbuSudetis.Show()
                DarbuSudetis_RelativeLock = False
            Else
                frmDarbuSudetis.Hide()
            End If
        End If

    End Sub

    Private Sub CheckButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbResursas.CheckedChanged
        ' The same logic for the resource window, which acts only while the second tab is open.
        If TabControl1.SelectedIndex = 1 Then
            If cbResursas.Checked Then
                Resursai_RelativeLock = True
                frmResursas.Left = Me.Left + Resursai_RelativeLeft
                frmResursas.Top = Me.Top + Resursai_RelativeTop
                Resursai_RelativeLock = False
                frmResursas.Show()
            Else
                frmResursas.Hide()
            End If
        End If
    End Sub

    Private Sub TabControl1_selectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Tab 0 hides the resource window and shows each of the three item windows whose checkbox
        ' is set, at its offset. Any other tab hides those three and shows the resource window if
        ' cbResursas is checked.
        Select Case sender.selectedindex
            Case 0
                frmResursas.Hide()
                If cbIkainis.Checked Then
                    ikainis_RelativeLock = True
                    frmIkainis.Left = Me.Left + Ikainis_RelativeLeft
                    frmIkainis.Top = Me.Top + Ikainis_RelativeTop
                    ikainis_RelativeLock = False
                    frmIkainis.Show()
                End If
                If cbDarbuSudetis.Checked Then
                    DarbuSudetis_RelativeLock = True
                    frmDarbuSudetis.Left = Me.Left + DarbuSudetis_RelativeLeft
                    frmDarbuSudetis.Top = Me.Top + DarbuSudetis_RelativeTop
                    frmDarbuSudetis.Show()
                    DarbuSudetis_RelativeLock = False
                End If
                If cbKoeficientai.Checked Then
                    Koef_RelativeLock = True
                    Koeficientai.Visible = False
                    Koeficientai.SetDesktopLocation(Me.Left + Koef_RelativeLeft, Me.Top + Koef_RelativeTop)
                    Koeficientai.Show()
                    Koef_RelativeLock = False
                End If
            Case Else
                frmIkainis.Hide()
                Koeficientai.Hide()
                frmDarbuSudetis.Hide()
                If cbResursas.Checked Then
                    frmResursas.Show()
                    Resursai_RelativeLock = True
                    frmResursas.Visible = False
                    frmResursas.SetDesktopLocation(Me.Left + Resursai_RelativeLeft, Me.Top + Resursai_RelativeTop)
                    frmResursas.Show()
                    Resursai_RelativeLock = False
                End If
        End Select
    End Sub

    Private Sub ComboBoxEdit4_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxEdit4.EditValueChanged
        ' Editing one of the three inputs checks its own checkbox and clears the other two, so
        ' SimpleButton8_Click sends only the last edited kind. ComboBoxEdit2 reacts while its
        ' value is changing, the other two after the change.
        CheckBox2.Checked = True
        CheckBox3.Checked = False
        CheckBox4.Checked = False
    End Sub

    Private Sub ComboBoxEdit2_EditValueChanging(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ChangingEventArgs) Handles ComboBoxEdit2.EditValueChanging
        CheckBox2.Checked = False
        CheckBox3.Checked = True
        CheckBox4.Checked = False
    End Sub

    Private Sub MemoEdit1_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MemoEdit1.EditValueChanged
        CheckBox4.Checked = True
        CheckBox3.Checked = False
        CheckBox2.Checked = False
    End Sub

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim InsertString As String = ""
        ' Exports the resource sheet of frmResursas as one line on standard output. The workbook
        ' lock is taken first and released on both the early exit and the normal end.
        frmResursas.wbFragmentas.GetLock()
        Dim workPage As SpreadsheetGear.IWorksheet = frmResursas.wbFragmentas.ActiveWorksheet
        Dim n As Long = 1

        If InsertString <> "" Then
            Console.WriteLine(InsertString)
        End If

        ' Empty rows 1 and 2 in columns A to C mean nothing was loaded, so nothing is written.
        If Trim(workPage.Cells(n, 0).Text) = "" And Trim(workPage.Cells(n, 1).Text) = "" And Trim(workPage.Cells(n, 2).Text) = "" _
        And Trim(workPage.Cells(n + 1, 0).Text) = "" And Trim(workPage.Cells(n + 1, 1).Text) = "" And Trim(workPage.Cells(n + 1, 2).Text) = "" Then
            InsertString = ""
            MsgBox("Resursas neįkeltas: tuščios reikšmės.", MsgBoxStyle.Critical, "Dėmesio!")
            frmResursas.wbFragmentas.ReleaseLock()
            Exit Sub
        End If
        ' Radio index 0 starts the record with I|, and any other index with R|.
        If frmResursas.RadioGroup2.SelectedIndex = 0 Then
            InsertString = "I|"
        Else
            InsertString = "R|"
        End If

        ' Each row adds a part ending in ~. A row with column K empty gives six fields: A, B, C, F
        ' in R1C1 form, N and O. A row with K filled gives fourteen: A, B, C, E, K to R, T and U.
        ' All parts go on one output line.
        While n < workPage.UsedRange.RowCount
            If workPage.Cells(n, 10).Text = "" Then
                ' Range is 1-based while Cells is 0-based, so "A" & n+1 is the same row as
                ' Cells(n, ...). Hidden rows, and rows blank in columns A to C (the formatted row 3
                ' under a resource shown in row 2 is in the used range), are skipped only when
                ' column K is empty.
                If workPage.Range("A" & n + 1).EntireRow.Hidden = False And Trim(workPage.Cells(n, 0).Text & workPage.Cells(n, 1).Text & workPage.Cells(n, 2).Text) <> "" Then
                    InsertString = InsertString & _
                    workPage.Cells(n, 0).Formula & "|" & _
                    workPage.Cells(n, 1).Formula & "|" & _
                    workPage.Cells(n, 2).Formula & "|" & _
                    workPage.Cells(n, 5).FormulaR1C1 & "|" & _
                    workPage.Cells(n, 13).Formula & "|" & _
                    workPage.Cells(n, 14).Formula & "~"
                End If
            Else
                InsertString = InsertString & _
                workPage.Cells(n, 0).Formula & "|" & _
                workPage.Cells(n, 1).Formula & "|" & _
                workPage.Cells(n, 2).Formula & "|" & _
                workPage.Cells(n, 4).Formula & "|" & _
                workPage.Cells(n, 10).Formula & "|" & _
                workPage.Cells(n, 11).Formula & "|" & _
                workPage.Cells(n, 12).Formula & "|" & _
                workPage.Cells(n, 13).Formula & "|" & _
                workPage.Cells(n, 14).Formula & "|" & _
                workPage.Cells(n, 15).Formula & "|" & _
                workPage.Cells(n, 16).Formula & "|" & _
                workPage.Cells(n, 17).Formula & "|" & _
                workPage.Cells(n, 19).Formula & "|" & _
                workPage.Cells(n, 20).Formula & "~"
            End If
            n = n + 1
        End While
        workPage = Nothing
        frmResursas.wbFragmentas.ReleaseLock()

        If InsertString <> "" Then
            Console.WriteLine(InsertString)
        End If
    End Sub

    Private Sub SimpleButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton8.Click
        ' Writes one command for the selected kind: S with the ComboBoxEdit4 text, the lock flag 0
        ' or 1 and the two lock values; P with the ComboBoxEdit2 text; or C with the memo text.
        ' CheckBox2 is tested first, so if several are checked only the first one counts.
        Dim lock As Integer = 0
        If CheckBox1.Checked Then
            lock = 1
        End If
        If CheckBox2.Checked Then
            Console.WriteLine("S|" & ComboBoxEdit4.Text & "|" & lock & "|" & TextBox2.Text & "|" & TextBox3.Text)

        ElseIf CheckBox3.Checked Then
            Console.WriteLine("P|" & ComboBoxEdit2.Text)

        ElseIf CheckBox4.Checked Then
            Console.WriteLine("C|" & MemoEdit1.Text)
        End If
    End Sub

    Private Sub Params_changed(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Panel3.Tag holds a connection string and an item key separated by |. While the tag is
        ' empty nothing happens, which is how Params_Initialize mutes this handler during a
        ' rebuild.
        If Panel3.Tag <> "" Then
            Dim IsEL As Boolean = False
            frmIkainis.wbFragmentas.GetLock()
            ' EL in cell AE1 of the first sheet changes the handling: quantity changes are not
            ' written into the sheet, and other parameter changes reload the item.
            IsEL = frmIkainis.wbFragmentas.ActiveWorkbook.Worksheets(0).Cells(0, 30).Text = "EL"
            frmIkainis.wbFragmentas.ReleaseLock()
            If sender.tag = "Q" Then 'Keičiam kiekį
                If Split(Panel3.Tag, "|")(1) <> "" Then
                    If Not IsEL Then
                        frmIkainis.wbFragmentas.GetLock()
                        ' The quantity goes as an R1C1 formula into F2, the column F cell of the
                        ' first data row, which Button1_Click_1 reads in R1C1 form. When QInLogic
                        ' is set, LoadLogic then runs again.
                        frmIkainis.wbFragmentas.ActiveWorksheet.Cells(1, 5).FormulaR1C1 = sender.text
                        frmIkainis.wbFragmentas.ReleaseLock()
                        If QInLogic Then
                            Dim dbcon As New SQLiteConnection
                            dbcon.ConnectionString = Split(Panel3.Tag, "|")(0)
                            dbcon.Open()
                            LoadLogic(dbcon, Split(Panel3.Tag, "|")(1), "")
                            dbcon.Close()
                        End If
                    End If
                End If
            Else
                Dim dbcon As New SQLiteConnection
                dbcon.ConnectionString = Split(Panel3.Tag, "|")(0)
                dbcon.Open()
                Dim myresult As String = Panel3.Tag
                ' For other parameters, EL items and items cut by a delete during export are
                ' reloaded with SHOWN; the rest go through LoadLogic on the connection opened
                ' above.
                If IsEL Then
                    LoadFragmentas(Split(Panel3.Tag, "|")(1), "SHOWN")
                Else
                    If InsertedWithDelete Then
                        LoadFragmentas(Split(Panel3.Tag, "|")(1), "SHOWN")
                    Else
                        LoadLogic(dbcon, Split(Panel3.Tag, "|")(1), "")
                    End If
                End If
                dbcon.Close()
            End If
        End If
    End Sub

    Private Sub TextEdit1_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Typing a code in TextEdit1 loads that item in upper case, marks it as quick-entered, and
        ' ticks cbIkainis so the item window is shown.
        VedamaGreituoju = True
        LoadFragmentas(UCase(sender.text))
        cbIkainis.Checked = True
    End Sub

    Private Sub TextEdit2_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' A code containing * is handed to the wildcard search; any other code loads the resource
        ' directly.
        If InStr(sender.text, "*") > 0 Then
            SmartResourceSearch_byCode(UCase(sender.text))
        Else
            LoadResursas(UCase(sender.text))
        End If
    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Writes the item sheet of frmIkainis to standard output, one line per head row together
        ' with its detail rows. The workbook lock is held for the whole scan, including the row
        ' deletions.
        Dim InsertString As String = ""
        frmIkainis.wbFragmentas.GetLock()
        ' Cleared at the start of each export and set again only if this export deletes rows.
        InsertedWithDelete = False
        Dim workPage As SpreadsheetGear.IWorksheet = frmIkainis.wbFragmentas.ActiveWorksheet
        Dim n As Long = 1

        ' The data ends at the first row, counting from 1, where column K (index 10) is empty in
        ' that row and the next two. That row index, or the used row count when there is none, is
        ' kept in frmIkainis.Tag as the exclusive end of the loop below.
        frmIkainis.Tag = workPage.UsedRange.RowCount
        While n < workPage.UsedRange.RowCount
            If workPage.Cells(n, 10).Text = "" And workPage.Cells(n + 1, 10).Text = "" And workPage.Cells(n + 2, 10).Text = "" Then
                frmIkainis.Tag = n
                Exit While
            End If
            n = n + 1
        End While

        ' An EL sheet is framed by a CSASB line before the records, carrying the window title and
        ' the parameters, and a CSASF line after them.
        If frmIkainis.wbFragmentas.ActiveWorkbook.Worksheets(0).Cells(0, 30).Text = "EL" Then
            InsertString = "CSASB|" & frmIkainis.Text & "|" & ParamsToString()
            Console.WriteLine(InsertString)
        End If

        InsertString = ""
        n = 1
        While n < frmIkainis.Tag
            If workPage.Cells(n, 1).EntireRow.Hidden = False Then
                ' A visible row with column K empty is a head row: the record collected so far is
                ' written out, and a new one starts with I| and six fields (A, B, C, F in R1C1
                ' form, N, O) plus the parameter block, which is {} for EL sheets. A row with K
                ' filled appends fourteen fields ending in ~. For example, head rows 1 and 4 with
                ' detail rows 2 and 3 give one line for rows 1 to 3.
                If workPage.Cells(n, 10).Text = "" Then
                    If InsertString <> "" Then
                        Console.WriteLine(InsertString)
                    End If
                    InsertString = "I|"
                    InsertString = InsertString & _
                        workPage.Cells(n, 0).Formula & "|" & _
                        workPage.Cells(n, 1).Formula & "|" & _
                        workPage.Cells(n, 2).Formula & "|" & _
                        workPage.Cells(n, 5).FormulaR1C1 & "|" & _
                        workPage.Cells(n, 13).Formula & "|" & _
                        workPage.Cells(n, 14).Formula
                    If frmIkainis.wbFragmentas.ActiveWorkbook.Worksheets(0).Cells(0, 30).Text = "EL" Then
                        InsertString = InsertString & "|{}~"
                    Else
                        InsertString = InsertString & "|" & ParamsToString() & "~"
                    End If
                Else
                    Dim m01, m02, m03 As String
                    m01 = workPage.Cells(n, 0).Formula
                    m02 = workPage.Cells(n, 19).Formula
                    m03 = workPage.Cells(n, 20).Formula
                    InsertString = InsertString & _
                    workPage.Cells(n, 0).Formula & "|" & _
                    workPage.Cells(n, 1).Formula & "|" & _
                    workPage.Cells(n, 2).Formula & "|" & _
                    workPage.Cells(n, 4).Formula & "|" & _
                    workPage.Cells(n, 10).Formula & "|" & _
                    workPage.Cells(n, 11).Formula & "|" & _
                    workPage.Cells(n, 12).Formula & "|" & _
                    workPage.Cells(n, 13).Formula & "|" & _
                    workPage.Cells(n, 14).Formula & "|" & _
                    workPage.Cells(n, 15).Formula & "|" & _
                    workPage.Cells(n, 16).Formula & "|" & _
                    workPage.Cells(n, 17).Formula & "|" & _
                    workPage.Cells(n, 19).Formula & "|" & _
                    workPage.Cells(n, 20).Formula & "~"
                End If
                n = n + 1
            Else
                ' A hidden row is deleted from the sheet. The rows below move up, so n stays put
                ' and the end index in frmIkainis.Tag drops by one.
                workPage.Cells(n, 1).EntireRow.Delete()
                InsertedWithDelete = True
                frmIkainis.Tag = frmIkainis.Tag - 1
            End If

        End While
        workPage = Nothing

        ' The last open record has no later head row to flush it, so it is written here.
        If InsertString <> "" Then
            Console.WriteLine(InsertString)
        End If
        If frmIkainis.wbFragmentas.ActiveWorkbook.Worksheets(0).Cells(0, 30).Text = "EL" Then
            InsertString = "CSASF|" & frmIkainis.Text
            Console.WriteLine(InsertString)
        End If

        frmIkainis.wbFragmentas.ReleaseLock()
        ' In parameter-change mode (/AUTOP on the command line), the program closes after one
        ' export.
        If InStr(Command(), "/AUTOP") > 0 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Packs Panel3's parameter editors as {tag=text;tag=text} in Controls order, skipping labels.
    ''' For example, a quantity box with 2 and a box tagged h with 3 give {Q=2;h=3}; with no editors
    ''' the result is {}.
    ''' </summary>
    Function ParamsToString() As String
        ParamsToString = "{"
        Dim obj As Object
        For Each obj In Panel3.Controls
            Select Case True
                Case TypeOf obj Is Label
                    'Nieko nepadarysim
                Case Else
                    ParamsToString = ParamsToString & obj.tag & "=" & obj.text & ";"
            End Select
        Next
        ' A length above 1 means at least one pair was added, so its trailing ; is replaced by }.
        If Len(ParamsToString) > 1 Then
            ParamsToString = Strings.Left(ParamsToString, Len(ParamsToString) - 1) & "}"
        Else
            ParamsToString = ParamsToString & "}"
        End If
    End Function

    Private Sub ButtonEdit1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEdit1.GotFocus
        ' Focus alone turns the text black, even before a click clears the placeholder.
        ButtonEdit1.ForeColor = Color.Black
    End Sub

    Private Sub TextEdit3_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextEdit3.EditValueChanged
        ' The quantity typed for a resource goes as an R1C1 formula into F2 of the resource sheet,
        ' under the workbook lock.
        frmResursas.wbFragmentas.GetLock()
        frmResursas.wbFragmentas.ActiveWorksheet.Cells(1, 5).FormulaR1C1 = sender.text
        frmResursas.wbFragmentas.ReleaseLock()
    End Sub

    Private Sub TextEdit2_EditValueChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextEdit2.EditValueChanged

    End Sub

    Private Sub TextEdit1_EditValueChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextEdit1.EditValueChanged

    End Sub

    Private Sub TrackBarControl1_EditValueChanged(sender As Object, e As EventArgs) Handles TrackBarControl1.EditValueChanged
        ' Re-splits every parameter row for the new trackbar value by the same tenths rule as
        ' Params_Add: labels take the left share, and editors start two pixels after it and take
        ' the rest.
        Dim obj As Object
        For Each obj In Panel3.Controls
            Select Case True
                Case TypeOf obj Is Label
                    obj.width = CInt(Panel3.Width * TrackBarControl1.Value / 10)
                Case Else
                    obj.left = CInt(Panel3.Width * TrackBarControl1.Value / 10) + 2
                    obj.width = Panel3.Width - (CInt(Panel3.Width * TrackBarControl1.Value / 10) + 2)
            End Select
        Next
    End Sub

    Private Sub TrackBarControl1_MouseLeave(sender As Object, e As EventArgs) Handles TrackBarControl1.MouseLeave
        ' The trackbar and Label5 swap on hover: entering the label shows the trackbar, and
        ' leaving the trackbar shows the label again.
        TrackBarControl1.Visible = False
        Label5.Visible = True
    End Sub

    Private Sub Label5_MouseEnter(sender As Object, e As EventArgs) Handles Label5.MouseEnter
        TrackBarControl1.Visible = True
        Label5.Visible = False
    End Sub

    Private Sub _RTree_Resize(sender As Object, e As EventArgs) Handles _RTree.Resize
        ' Column 0 takes whatever width column 1 leaves.
        _RTree.Columns(0).Width = _RTree.Width - _RTree.Columns(1).Width
    End Sub

End Class
