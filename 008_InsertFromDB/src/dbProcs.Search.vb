' Turns free text typed by the user into SQLite WHERE clauses over the `Pavadinimai` table and
' runs them against every database row enabled in `frmParams.dbGrid`, filling `frmMain._DBTree`
' (name search) or `frmMain._RTree` (resource search) with the hits. Each public search sub clears
' its tree, builds one or more `GLOB`/`LIKE` conditions, and hands each condition to a
' per-database loop that opens a read-only connection, queries, and closes it again. In multi-word
' mode the "all words" and "any word" results can both be shown in the same tree, each block
' followed by a separator node carrying its label. Wait cursor, taskbar progress and tree layout
' are switched on before the work and restored in `Finally` blocks, so they recover even when a
' query throws.
Option Strict Off
#Region "Imports"
Imports System.Data.SQLite
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
#End Region

Partial Module dbProcs
#Region "Search"

#Region "Smart Search"
    ''' <summary>
    ''' Searches names across all enabled databases; input shorter than three characters after
    ''' trimming does nothing, so "ab" or "  " leaves the tree untouched.
    ''' </summary>
    Public Sub SmartSearch(ByVal SearchText As String)
        If Trim(SearchText) = "" Then Exit Sub
        SearchText = Trim(SearchText)
        If Len(SearchText) < 3 Then Exit Sub
        Dim addedStatement As String
        Dim SQL_Statement As String = ""
        addedStatement = ""
        Dim strArray As String()
        Dim ArrayCount As Long = -1
        ' The taskbar indicator stays indeterminate until the `Finally` block resets it to
        ' no-progress.
        Windows7.DesktopIntegration.WindowsForms.WindowsFormsExtensions.SetTaskbarProgressState(frmMain, Windows7.DesktopIntegration.Windows7Taskbar.ThumbnailProgressState.Indeterminate)

        Dim previousCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        frmMain.UseWaitCursor = True

        ' The selection is read here, before `Nodes.Clear` below, because clearing the tree
        ' removes the selected node and its text.
        If frmMain.ButtonEdit1.Properties.Buttons(1).Tag = 0 Then
            Dim Selnode As TreeListNode
            Selnode = frmMain._DBTree.Selection(0)
            If IsNothing(Selnode) = False Then
                Select Case Selnode.Level
                    Case 0
                        ' A node's text is "code name" as built in `SearchinDB`, so the first
                        ' space-separated token is the code; for text "01 Walls" this yields
                        ' `AND(PavadinimoKodas LIKE "01%")`.
                        addedStatement = "AND(PavadinimoKodas LIKE """ & Split(Selnode.GetValue(0), " ")(0) & "%"")"
                    Case 1
                        addedStatement = "AND(PavadinimoKodas LIKE """ & Split(Selnode.GetValue(0), " ")(0) & "%"")"
                    Case 2
                        ' Level 2 and 3 nodes take the code of their level-1 ancestor; selected
                        ' nodes deeper than level 3 leave `addedStatement` empty.
                        addedStatement = "AND(PavadinimoKodas LIKE """ & Split(Selnode.ParentNode.GetValue(0), " ")(0) & "%"")"
                    Case 3
                        addedStatement = "AND(PavadinimoKodas LIKE """ & Split(Selnode.ParentNode.ParentNode.GetValue(0), " ")(0) & "%"")"
                End Select
            End If
        End If

        ' Everything from here on runs inside `Try`, so the layout, cursor and taskbar are
        ' restored in `Finally` even if a query fails.
        Try
        frmMain._DBTree.SuspendLayout()
        frmMain._DBTree.Nodes.Clear()
        frmMain.UseWaitCursor = True
        frmMain.Refresh()
        ' SQLite `GLOB` is case-sensitive, so each letter is rewritten into a bracket class
        ' matching both cases. Accented letters are replaced first, and no class inserted later
        ' contains a lowercase letter that a later `Replace` targets. Example: "kėdė" becomes
        ' `[kK][ėĖ][dD][ėĖ]`.
        Dim sSearchText As String = LCase(SearchText)
        sSearchText = Replace(sSearchText, "ą", "[ąĄ]")
        sSearchText = Replace(sSearchText, "č", "[čČ]")
        sSearchText = Replace(sSearchText, "ę", "[ęĘ]")
        sSearchText = Replace(sSearchText, "ė", "[ėĖ]")
        sSearchText = Replace(sSearchText, "ū", "[ūŪ]")
        sSearchText = Replace(sSearchText, "ų", "[ųŲ]")
        sSearchText = Replace(sSearchText, "ž", "[žŽ]")
        sSearchText = Replace(sSearchText, "š", "[šŠ]")

        ' Plain letters also match their accented forms, e.g. "a" becomes `[aAąĄ]`. Letters
        ' without a mapping, such as x, y, w and q, stay literal and case-sensitive.
        sSearchText = Replace(sSearchText, "a", "[aAąĄ]")
        sSearchText = Replace(sSearchText, "c", "[cCčČ]")
        sSearchText = Replace(sSearchText, "e", "[eEęĘėĖ]")
        sSearchText = Replace(sSearchText, "u", "[uUųŲūŪ]")
        sSearchText = Replace(sSearchText, "i", "[iIįĮ]")
        sSearchText = Replace(sSearchText, "z", "[zZžŽ]")
        sSearchText = Replace(sSearchText, "s", "[sSšŠ]")
        sSearchText = Replace(sSearchText, "b", "[bB]")
        sSearchText = Replace(sSearchText, "d", "[dD]")
        sSearchText = Replace(sSearchText, "f", "[fF]")
        sSearchText = Replace(sSearchText, "g", "[gG]")
        sSearchText = Replace(sSearchText, "h", "[hH]")
        sSearchText = Replace(sSearchText, "j", "[jJ]")
        sSearchText = Replace(sSearchText, "k", "[kK]")
        sSearchText = Replace(sSearchText, "l", "[lL]")
        sSearchText = Replace(sSearchText, "m", "[mM]")
        sSearchText = Replace(sSearchText, "n", "[nN]")
        sSearchText = Replace(sSearchText, "o", "[oO]")
        sSearchText = Replace(sSearchText, "p", "[pP]")
        sSearchText = Replace(sSearchText, "r", "[rR]")
        sSearchText = Replace(sSearchText, "t", "[tT]")
        sSearchText = Replace(sSearchText, "v", "[vV]")

        ' A space means multi-word mode: each word becomes its own `GLOB` term.
        If InStr(sSearchText, " ") > 0 Then
            'daug žodžių, search visi žodžiai ir bet kuris žodis
            ' sudaromas žodžių masyvas
            Dim SearchArray() As String = Split(sSearchText, " ")
            Dim i As Integer
            For i = 0 To UBound(SearchArray)
                ' Length is measured after expansion, so "ab" (now `[aAąĄ][bB]`, 10 characters)
                ' passes while "xy" stays 2 characters and is dropped. Empty pieces from double
                ' spaces are always dropped.
                If Len(SearchArray(i)) > 2 Then
                    ArrayCount = ArrayCount + 1
                    ReDim Preserve strArray(ArrayCount)
                    ' Quotes are doubled so the word stays inside the double-quoted SQL literal.
                    ' `FixFirstCase` only changes words that do not already start with a bracket
                    ' class.
                    strArray(ArrayCount) = Replace(FixFirstCase(SearchArray(i)), """", """""")
                End If
            Next

            'jei tik vienas žodis, tada jokios intelektualios paieškos
            If IsNothing(strArray) Then
                ' No word passed the filter, so the tree stays empty.
            ElseIf UBound(strArray) = 0 Then
                ' With a single surviving word the search is a plain substring `GLOB`, with no
                ' all-words or any-word pass and no separator node.
                SQL_Statement = "Pavadinimas GLOB """ & "*" & strArray(0) & "*"""
                Dim pref As String = SQL_Statement
                If frmMain.ButtonEdit1.Properties.Buttons(1).Tag = 0 Then
                    pref = "(" & SQL_Statement & ")" & addedStatement    'jei pažymėta konkreti klasė, tada tikrinam ir jos kiekį
                End If
                SearchInAllDBs(pref & " ORDER BY PavadinimoKodas")
            Else

                ' The two settings are checked independently, so both passes can run in turn, each
                ' appending its results and then its own separator line.
                If My.Settings.Paieska_VisiZodziai = True Then
                    'Jei multi-žodžių paieška.
                    'Tiesiog sudaroma iš eilės surašant žodžius
                    'Visi žodžiai
                    SQL_Statement = "(Pavadinimas GLOB """ & "*" & strArray(0) & "*"")"
                    ' For the words `[aA]1` and `[bB]2` this builds `(Pavadinimas GLOB
                    ' "*[aA]1*")AND(Pavadinimas GLOB "*[bB]2*")`.
                    For i = 1 To UBound(strArray)
                        SQL_Statement = SQL_Statement & "AND(Pavadinimas GLOB """ & "*" & strArray(i) & "*"")"
                    Next
                    Dim pref As String = SQL_Statement
                    If frmMain.ButtonEdit1.Properties.Buttons(1).Tag = 0 Then
                        pref = "(" & SQL_Statement & ")" & addedStatement    'jei pažymėta konkreti klasė, tada tikrinam ir jos kiekį
                    End If
                    SearchInAllDBs(pref & " ORDER BY PavadinimoKodas", "visi žodžai")
                End If

                If My.Settings.Paieska_BetKuris = True Then
                    'Bet kuris žodis
                    SQL_Statement = "(Pavadinimas GLOB """ & "*" & strArray(0) & "*"")"
                    For i = 1 To UBound(strArray)
                        SQL_Statement = SQL_Statement & "OR(Pavadinimas GLOB """ & "*" & strArray(i) & "*"")"
                    Next
                    Dim pref As String = SQL_Statement
                    ' Without the outer parentheses, `A OR B AND C` would bind as `A OR (B AND
                    ' C)`, and the class prefix would restrict only the last word.
                    If frmMain.ButtonEdit1.Properties.Buttons(1).Tag = 0 Then
                        pref = "(" & SQL_Statement & ")" & addedStatement    'jei pažymėta konkreti klasė, tada tikrinam ir jos kiekį
                    End If
                    SearchInAllDBs(pref & " ORDER BY PavadinimoKodas", "bet kuris iš žodžių")
                End If

            End If
        Else
            ''tuo atveju, jei tik vienas žodis įvestas
            sSearchText = Replace(FixFirstCase(sSearchText), """", """""")
            SQL_Statement = "Pavadinimas GLOB """ & "*" & sSearchText & "*"""
            Dim pref As String = SQL_Statement
            If frmMain.ButtonEdit1.Properties.Buttons(1).Tag = 0 Then
                pref = "(" & SQL_Statement & ")" & addedStatement    'jei pažymėta konkreti klasė, tada tikrinam ir jos kiekį
            End If
            SearchInAllDBs(pref & " ORDER BY PavadinimoKodas")
        End If

        Finally
        ' Restores the tree layout, taskbar, wait cursor and the cursor saved before the search,
        ' whichever branch ran.
        frmMain._DBTree.ResumeLayout()
        Windows7.DesktopIntegration.WindowsForms.WindowsFormsExtensions.SetTaskbarProgressState(frmMain, Windows7.DesktopIntegration.Windows7Taskbar.ThumbnailProgressState.NoProgress)
        frmMain.UseWaitCursor = False
        Cursor.Current = previousCursor
        End Try

    End Sub

    ''' <summary>
    ''' Ensures the first character matches in either case. "[xX]y" is returned unchanged, while
    ''' "xy[zZžŽ]" becomes "[xX]y[zZžŽ]".
    ''' </summary>
    Function FixFirstCase(ByVal s As String) As String
        If Left(s, 1) = "[" Then
            FixFirstCase = s
        Else
            ' `Mid` with length 9999 returns the rest of the string after the first character, for
            ' any realistic word length.
            FixFirstCase = "[" & LCase(Left(s, 1)) & UCase(Left(s, 1)) & "]" & Mid(s, 2, 9999)
        End If
    End Function


#End Region

    ''' <summary>
    ''' Runs the WHERE clause against every grid row whose columns 4 and 5 are both True and appends
    ''' the hits to `_DBTree`.
    ''' </summary>
    Function SearchInAllDBs(ByVal SearchText As String, Optional ByVal tComment As String = "") As Boolean
        Dim returnVar As Boolean = False
        Dim conn As New SQLiteConnection
        Dim sDBSrc As String = ""
        Dim i As Integer
        ' A single connection object is reused. Its connection string is reassigned for each row,
        ' which works because the previous database was closed in `Finally`.
        For i = 0 To frmParams.dbGrid.RowCount - 1
            'Patikrinam, ar turim teisę naudotis
            If frmParams.dbGrid.Rows(i).Cells(4).Value = True And frmParams.dbGrid.Rows(i).Cells(5).Value = True Then
                ' The database path is the text of column 7 followed by column 8, e.g. "C:\data\"
                ' & "names.db".
                sDBSrc = frmParams.dbGrid.Rows(i).Cells(7).Value & frmParams.dbGrid.Rows(i).Cells(8).Value
                ' Databases are opened read-only with the password that `GetPassForDB` returns for
                ' that path.
                conn.ConnectionString = "Data Source=" & sDBSrc & ";Password=" & GetPassForDB(sDBSrc) & ";Read Only=True"

                conn.Open()
                Try
                    ' `returnVar` is reassigned rather than combined, so the function returns the
                    ' result of the last database queried, and False when no row qualifies.
                    returnVar = SearchinDB(conn, SearchText)
                Finally
                    conn.Close()
                End Try
            End If
        Next
        If tComment <> "" Then
            Dim ResNode As TreeListNode = Nothing
            ' A parent of `Nothing` puts the separator at root level, after the results of this
            ' pass.
            Dim infoNode As TreeListNode = frmMain._DBTree.AppendNode(New Object() {"————————————————————————————————————————————————————————— " & tComment}, ResNode)
        End If
        Return returnVar
    End Function

    ''' <summary>
    ''' Executes the query on an already-open connection and adds one root node per row, returning
    ''' True if at least one row was read.
    ''' </summary>
    Function SearchinDB(ByRef conn As SQLiteConnection, ByVal SearchText As String) As Boolean
        Dim ResNode As TreeListNode = Nothing
        Dim scomm As New SQLiteCommand
        Dim dbTitle As String
        Dim returnVar As Boolean = False
        ' The database path is recovered from the connection string: for "Data
        ' Source=C:\a.db;Password=..." it is "C:\a.db".
        dbTitle = Split(Split(conn.ConnectionString, "Data Source=")(1), ";")(0)
        scomm = conn.CreateCommand
        ' `SearchText` already carries the `ORDER BY` clause, so rows arrive sorted by code.
        scomm.CommandText = "SELECT * FROM Pavadinimai WHERE " & SearchText

        scomm.ExecuteNonQuery()
        Dim scommReader As SQLiteDataReader = scomm.ExecuteReader
        While scommReader.Read
            returnVar = True
            ' Node text is the first two columns joined by a space, which `SmartSearch` later
            ' splits to get the code; the tag is "F " plus the database path.
            Dim infoNode As TreeListNode = frmMain._DBTree.AppendNode(New Object() {scommReader(0) & " " & scommReader(1)}, ResNode, "F " & dbTitle)
        End While
        scommReader.Close()
        scomm.Dispose()
        Return returnVar
    End Function

#Region "Resource Search"

    'Resource search

    Public Sub SmartResourceSearch(ByVal SearchText As String)
        ' Unlike `SmartSearch`, there is no minimum length and no trimming or lowercasing. Only
        ' seven lowercase letters are expanded, so other letters match case-sensitively.
        If Trim(SearchText) = "" Then Exit Sub

        Dim addedStatement As String
        Dim SQL_Statement As String = ""
        addedStatement = ""
        Dim strArray As String()
        Dim ArrayCount As Long
        Dim SpecificDatabase As String = ""
        Windows7.DesktopIntegration.WindowsForms.WindowsFormsExtensions.SetTaskbarProgressState(frmMain, Windows7.DesktopIntegration.Windows7Taskbar.ThumbnailProgressState.Indeterminate)

        Dim previousCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        frmMain.UseWaitCursor = True

        ' When the second button's Tag is 0, the selected `_RTree` node's Tag is taken as a
        ' database path, and only that database is searched.
        If frmMain.ButtonEdit2.Properties.Buttons(1).Tag = 0 Then
            Dim Selnode As TreeListNode
            Selnode = frmMain._RTree.Selection(0)
            If IsNothing(Selnode) = False Then
                SpecificDatabase = Selnode.Tag
            End If
        End If

        Try
        frmMain._RTree.SuspendLayout()
        frmMain._RTree.Nodes.Clear()

        Dim sSearchText As String
        sSearchText = SearchText
        ArrayCount = -1

        sSearchText = Replace(sSearchText, "a", "[aAąĄ]")
        sSearchText = Replace(sSearchText, "c", "[cCčČ]")
        sSearchText = Replace(sSearchText, "e", "[eEęĘėĖ]")
        sSearchText = Replace(sSearchText, "u", "[uUųŲūŪ]")
        sSearchText = Replace(sSearchText, "i", "[iIįĮ]")
        sSearchText = Replace(sSearchText, "z", "[zZžŽ]")
        sSearchText = Replace(sSearchText, "s", "[sSšŠ]")


        ' A leading or trailing space also lands here, because the raw input is not trimmed.
        If InStr(sSearchText, " ") > 0 Then
            'Sudaromas žodžių masyvas
            Dim SearchArray() As String = Split(sSearchText, " ")

            Dim i As Integer
            For i = 0 To UBound(SearchArray)
                If Len(SearchArray(i)) > 2 Then
                    ArrayCount = ArrayCount + 1
                    ReDim Preserve strArray(ArrayCount)
                    strArray(ArrayCount) = Replace(FixFirstCase(SearchArray(i)), """", """""")
                End If
            Next

            ' The `IsNothing` guard skips both passes when no word is longer than two characters,
            ' leaving the tree empty.
            If My.Settings.Paieska_VisiZodziai_RES = True AndAlso IsNothing(strArray) = False Then
                'Visi žodžiai
                SQL_Statement = "(Pavadinimas GLOB """ & "*" & strArray(0) & "*"")"
                For i = 1 To UBound(strArray)
                    SQL_Statement = SQL_Statement & "AND(Pavadinimas GLOB """ & "*" & strArray(i) & "*"")"
                Next
                Dim pref As String = SQL_Statement
                If frmMain.ButtonEdit2.Properties.Buttons(1).Tag = 0 Then
                    pref = "(" & SQL_Statement & ")" & addedStatement    'jei pažymėta konkreti klasė, tada tikrinam ir jos kiekį
                End If
                SearchInAllDBs_Resources(SpecificDatabase, pref & " ORDER BY ResursoKodas", "visi žodžai")

            End If

            If My.Settings.Paieska_BetKuris_RES = True AndAlso IsNothing(strArray) = False Then
                'Bet kuris žodis
                SQL_Statement = "(Pavadinimas GLOB """ & "*" & strArray(0) & "*"")"
                For i = 1 To UBound(strArray)
                    SQL_Statement = SQL_Statement & "OR(Pavadinimas GLOB """ & "*" & strArray(i) & "*"")"
                Next
                Dim pref As String = SQL_Statement
                If frmMain.ButtonEdit2.Properties.Buttons(1).Tag = 0 Then
                    pref = "(" & SQL_Statement & ")" & addedStatement    'jei pažymėta konkreti klasė, tada tikrinam ir jos kiekį
                End If
                SearchInAllDBs_Resources(SpecificDatabase, pref & " ORDER BY ResursoKodas", "bet kuris iš žodžių")
            End If

        Else
            ''tuo atveju, jei tik vienas žodis įvestas
            sSearchText = Replace(FixFirstCase(sSearchText), """", """""")

            SQL_Statement = "Pavadinimas GLOB """ & "*" & sSearchText & "*"""
            Dim pref As String = SQL_Statement
            If frmMain.ButtonEdit2.Properties.Buttons(1).Tag = 0 Then
                ' `addedStatement` is never assigned beyond its empty initial value in this sub,
                ' so `pref` here equals `SQL_Statement`.
                pref = pref & addedStatement    'jei pažymėta konkreti klasė, tada tikrinam ir jos kiekį
            End If
            SearchInAllDBs_Resources(SpecificDatabase, pref & " ORDER BY ResursoKodas")

        End If

        Finally
        frmMain._RTree.ResumeLayout()
        Windows7.DesktopIntegration.WindowsForms.WindowsFormsExtensions.SetTaskbarProgressState(frmMain, Windows7.DesktopIntegration.Windows7Taskbar.ThumbnailProgressState.NoProgress)
        frmMain.UseWaitCursor = False
        Cursor.Current = previousCursor
        End Try
    End Sub


    ''' <summary>
    ''' Searches resource codes instead of names. The text is uppercased and compared with
    ''' `UPPER(ResursoKodas)`, so matching ignores case for the letters `UCase` and `UPPER` both
    ''' map.
    ''' </summary>
    Public Sub SmartResourceSearch_byCode(ByVal SearchText As String)
        If Trim(SearchText) = "" Then Exit Sub
        Dim SQL_Statement As String = ""
        SearchText = UCase(SearchText)
        SearchText = Replace(SearchText, """", """""")
        Dim addedStatement As String
        addedStatement = ""
        Dim SpecificDatabase As String = ""
        Windows7.DesktopIntegration.WindowsForms.WindowsFormsExtensions.SetTaskbarProgressState(frmMain, Windows7.DesktopIntegration.Windows7Taskbar.ThumbnailProgressState.Indeterminate)

        Dim previousCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        frmMain.UseWaitCursor = True

        Try
        frmMain._RTree.SuspendLayout()
        frmMain._RTree.Nodes.Clear()


        If InStr(SearchText, " ") > 0 Then
            Dim SearchArray() As String = Split(SearchText, " ")
            ' For input "ab 12" this yields `(UPPER(ResursoKodas) LIKE
            ' "%AB%")AND(UPPER(ResursoKodas) LIKE "%12%")`; empty words from double spaces become
            ' `"%%"`, which matches every code.
            SQL_Statement = "(UPPER(ResursoKodas) LIKE ""%" & SearchArray(0) & "%"")"
            Dim i As Integer
            For i = 1 To UBound(SearchArray)
                SQL_Statement = SQL_Statement & "AND(UPPER(ResursoKodas) LIKE ""%" & SearchArray(i) & "%"")"
            Next
            Dim pref As String = SQL_Statement
            If frmMain.ButtonEdit2.Properties.Buttons(1).Tag = 0 Then
                pref = "(" & SQL_Statement & ")" & addedStatement    'jei pažymėta konkreti klasė, tada tikrinam ir jos kiekį
            End If
            ' No settings are consulted here: the all-words pass always runs, followed by the
            ' any-word pass, each with its own separator.
            SearchInAllDBs_Resources(SpecificDatabase, pref & " ORDER BY ResursoKodas", "visi žodžai")

            SQL_Statement = "(UPPER(ResursoKodas) LIKE ""%" & SearchArray(0) & "%"")"
            For i = 1 To UBound(SearchArray)
                SQL_Statement = SQL_Statement & "OR(UPPER(ResursoKodas) LIKE ""%" & SearchArray(i) & "%"")"
            Next
            pref = SQL_Statement
            If frmMain.ButtonEdit2.Properties.Buttons(1).Tag = 0 Then
                pref = "(" & SQL_Statement & ")" & addedStatement    'jei pažymėta konkreti klasė, tada tikrinam ir jos kiekį
            End If
            SearchInAllDBs_Resources(SpecificDatabase, pref & " ORDER BY ResursoKodas", "bet kuris iš žodžių")


        Else
            ' The pattern has no added wildcards, so a single word matches only a whole code
            ' unless the user typed `*`, `?` or brackets. For example, "ab*" becomes `GLOB "AB*"`.
            SQL_Statement = "UPPER(ResursoKodas) GLOB """ & SearchText & """"
            Dim pref As String = SQL_Statement
            If frmMain.ButtonEdit2.Properties.Buttons(1).Tag = 0 Then
                pref = pref & addedStatement    'jei pažymėta konkreti klasė, tada tikrinam ir jos kiekį
            End If
            SearchInAllDBs_Resources(SpecificDatabase, pref & " ORDER BY ResursoKodas")

        End If

        Finally
        frmMain._RTree.ResumeLayout()
        Windows7.DesktopIntegration.WindowsForms.WindowsFormsExtensions.SetTaskbarProgressState(frmMain, Windows7.DesktopIntegration.Windows7Taskbar.ThumbnailProgressState.NoProgress)
        frmMain.UseWaitCursor = False
        Cursor.Current = previousCursor
        End Try
    End Sub


    ''' <summary>
    ''' The resource counterpart of `SearchInAllDBs`. It requires columns 4 and 6 instead of 4 and
    ''' 5, can be limited to one database, and returns nothing.
    ''' </summary>
    Sub SearchInAllDBs_Resources(ByVal SpecificDatabase As String, ByVal SearchText As String, Optional ByVal tComment As String = "")
        Dim conn As New SQLiteConnection
        Dim sDBSrc As String = ""
        Dim i As Integer
        For i = 0 To frmParams.dbGrid.RowCount - 1
            'Patikrinam, ar turim teisę naudotis
            If frmParams.dbGrid.Rows(i).Cells(4).Value = True And frmParams.dbGrid.Rows(i).Cells(6).Value = True Then
                sDBSrc = frmParams.dbGrid.Rows(i).Cells(7).Value & frmParams.dbGrid.Rows(i).Cells(8).Value
                'Jei nurodyta konkreti duomenų bazė, tai pradedame ieškoti kito rezultato
                If SpecificDatabase = "" Or SpecificDatabase = sDBSrc Then
                    conn.ConnectionString = "Data Source=" & sDBSrc & ";Password=" & GetPassForDB(sDBSrc) & ";Read Only=True"
                    conn.Open()
                    Try
                        ' The path is passed separately, so the callee does not need to parse it
                        ' out of the connection string.
                        SearchinDB_Resources(conn, SearchText, sDBSrc)
                    Finally
                        conn.Close()
                    End Try
                End If

            End If
        Next
        ' As in the name search, the separator node is added only for labelled passes, after all
        ' databases have contributed their rows.
        If tComment <> "" Then
            Dim ResNode As TreeListNode = Nothing
            Dim infoNode As TreeListNode = frmMain._RTree.AppendNode(New Object() {"————————————————————————————————————————————————————————— " & tComment}, ResNode)
        End If
    End Sub

#End Region

#End Region

End Module
