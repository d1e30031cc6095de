' Re-prices the active estimate worksheet from cost-level price databases and holds the ribbon
' handlers for forms, templates and resource insertion. RecalcCostsByLevel opens the database
' list, may first refresh price and coefficient cells through ReloadResources, and then tries cost
' levels from the combo box in order. For each level it calls RecalcEstimateBySpecificLevel, which
' uses GetCostClass and GetCost per row. Worksheet columns AE and AF are shared state between
' these calls: rows already marked priced in AE are skipped by later levels. Every sheet change
' sits between WorkbookView1.GetLock and ReleaseLock.
Imports SpreadsheetGear

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    'nustatom susietą lygią ir DB
    Public Sub GetCostLevelName(ByRef conn As SQLite.SQLiteConnection, ByVal CostLevelCode As String, ByVal DatabaseCode As String, ByRef CostLevelName As String, ByRef costLevelClass As String)
        ' The name is cleared first, so it stays "" when no KainuLygiai row matches;
        ' costLevelClass is only overwritten when a row is found.
        CostLevelName = ""

        'nustatom maršrutą į DB
        Dim cmd1 As New SQLite.SQLiteCommand
        cmd1 = conn.CreateCommand
        cmd1.CommandText = "SELECT * FROM Databases WHERE Kodas=@Kodas"
        cmd1.Parameters.AddWithValue("@Kodas", DatabaseCode)
        cmd1.ExecuteNonQuery()
        Dim rd As SQLite.SQLiteDataReader = cmd1.ExecuteReader
        rd.Read()
        Dim conn2 As New SQLite.SQLiteConnection()
        ' The price database file is built from ordinal columns 7 and 8 of the Databases row, and
        ' is opened read-only with its own password.
        conn2.ConnectionString = "Data Source=" & rd(7) & rd(8) & ";Password=" & GetPassForDB(rd(7) & rd(8)) & ";Read Only=True"
        conn2.Open()

        Dim cmd2 As New SQLite.SQLiteCommand
        cmd2 = conn2.CreateCommand
        cmd2.CommandText = "SELECT * FROM KainuLygiai WHERE (LygioKodas=@LygioKodas)AND(Klase=@Klase)"
        cmd2.Parameters.AddWithValue("@LygioKodas", CostLevelCode)
        cmd2.Parameters.AddWithValue("@Klase", costLevelClass)
        cmd2.ExecuteNonQuery()
        Dim rd2 As SQLite.SQLiteDataReader = cmd2.ExecuteReader
        ' When several rows match, the last one read supplies both outputs: the name from ordinal
        ' 1 and the class from ordinal 3.
        Do While rd2.Read()
            CostLevelName = rd2(1)
            costLevelClass = rd2(3)
        Loop
        cmd2.Dispose()
        conn2.Close()
        cmd1.Dispose()
    End Sub

    Private Sub bRefresh_KainuLygis_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bRefresh_KainuLygis.ItemClick
        ' The undo snapshot is taken before the recalculation, which rewrites many cells and not
        ' just KainuLygis.
        SaveForUndo()
        WorkbookView1.GetLock()
        ' The returned level name, possibly followed by one "*", is written into the named cell
        ' KainuLygis.
        WorkbookView1.ActiveWorksheet.Cells("KainuLygis").FormulaR1C1 = RecalcCostsByLevel("")
        WorkbookView1.ReleaseLock()
    End Sub

    'funkcija nustato, kuriuos įkainius galima rasti (per visas DB)
    Public Function RecalcCostsByLevel(ByVal LygioKodas As String) As String
        Dim LygioPavadinimas As String = ""
        Dim ResourceCount As String = ""

        Me.Cursor = Cursors.WaitCursor

        'nustatom į kurią DB kreiptis ir gaunam jungtį (jei jos nera, sukuriam)
        Dim conn As New SQLite.SQLiteConnection
        ' The database list is looked for in a DATABASES folder under the parent of the startup
        ' folder.
        Dim path As String = System.IO.Directory.GetParent(Application.StartupPath).FullName
        ' Only a path that starts with exactly two backslashes is changed, and every "\\" in it is
        ' doubled. For example "\\srv\app" becomes "\\\\srv\app", while "\\\\srv\app" and "C:\app"
        ' stay as they are.
        If Not (Strings.Left(path, 4) = "\\\\") And Strings.Left(path, 2) = "\\" Then
            path = Replace(path, "\\", "\\\\")
        End If
        conn.ConnectionString = "Data Source=" & path & "\DATABASES\dblist.db3;Read Only=True"
        conn.Open()

        'susirandam ir atkuriam susietus įkainius
        Dim conn2 As New SQLite.SQLiteConnection
        Dim LastDB = ""
        Dim GotLevel As Boolean = False
        Dim costLevel As String = ""
        Dim costLevelDBcode As String = ""
        Dim costLevelClass As String = ""
        Dim dbKodas As String = ""
        ' Price codes and coefficients are refreshed from the databases only while this toggle's
        ' Tag is 0.
        If bCheck_NeperskaiciuotiRedaguotu.Tag = 0 Then ReloadResources(conn)
        WorkbookView1.GetLock()
        ' Columns AE and AF hold the "priced" and "unpriced" marks written by
        ' RecalcEstimateBySpecificLevel. They are cleared before the run so old marks don't carry
        ' over, and again at the end.
        WorkbookView1.ActiveWorksheet.Range("AE:AF").ClearContents()
        WorkbookView1.ReleaseLock()

        ' Items before the selected level are skipped. From the selected item onward, each level
        ' is tried in list order until one level prices every remaining row.
        For i = 0 To RepositoryItemComboBox4.Items.Count - 1
            If RepositoryItemComboBox4.Items(i) = bEdit_CostLevels.EditValue Then
                GotLevel = True
            End If
            If GotLevel = True Then
                costLevel = RepositoryItemComboBox4.Items(i)
                ' The name is taken once, from the first level tried, up to and including the
                ' space before "[". For "Level A [C1, DB2]", " [" is at position 8, so the name is
                ' "Level A ".
                If LygioPavadinimas = "" Then LygioPavadinimas = Strings.Left(costLevel, InStr(costLevel, " ["))
                ' Continuing that example, the text after "[" with "]" removed is "C1, DB2".
                ' Splitting it on ", " gives the class "C1", which is passed on as the level code,
                ' and the database code "DB2".
                costLevelDBcode = Trim(Replace(Mid(costLevel, InStr(costLevel, "[") + 1, 999), "]", ""))
                costLevelClass = Split(costLevelDBcode, ", ")(0)
                dbKodas = Split(costLevelDBcode, ", ")(1)
                costLevelDBcode = GetDatabasePath(conn, dbKodas)
                ' The price connection is reopened only when the database path differs from the
                ' previous item's, so neighbouring levels in one database share it.
                If LastDB <> costLevelDBcode Then
                    If LastDB <> "" Then conn2.Close()
                    conn2.ConnectionString = "Data Source=" & costLevelDBcode & ";Password=" & GetPassForDB(costLevelDBcode) & ";Read Only=True"
                    conn2.Open()
                    LastDB = costLevelDBcode
                End If

                'jei nesurandam tinkamo įkainio, dedam "*"
                If RecalcEstimateBySpecificLevel(conn2, costLevelClass) = True Then
                    Exit For
                Else
                    ResourceCount = ResourceCount + "*"
                End If
            End If
        Next

        'atlaisvinam lentelę nuo parametrų
        If Len(ResourceCount) > 1 Then ResourceCount = Strings.Left(ResourceCount, 1)
        WorkbookView1.GetLock()
        ' Clearing the marks again means the next refresh starts with every row unpriced.
        WorkbookView1.ActiveWorksheet.Range("AE:AF").ClearContents()
        WorkbookView1.ReleaseLock()
        conn.Close()
        Me.Cursor = Cursors.Default
        Return LygioPavadinimas & ResourceCount
    End Function

    ''' <summary>
    ''' Walks the rows from just below the cKodas header down to the row whose cPozymis text is
    ''' "4000-01".
    ''' </summary>
    Public Sub ReloadResources(ByRef t_conn As SQLite.SQLiteConnection)
        Dim i As Long
        i = 0
        With WorkbookView1
            .GetLock()

            With .ActiveWorksheet
                i = .Cells("cKodas").Row + 1
                Dim cPozymis As String = .Cells(i, .Cells("cPozymis").Column).Text
                Dim iPozymis As Double
                Dim irasas As String = ""

                Do Until cPozymis = "4000-01"
                    'Ieškom išteklių įkainių
                    If cPozymis = "" Then
                        Dim cmd0 As New SQLite.SQLiteCommand
                        cmd0 = t_conn.CreateCommand
                        'ieškom pagal visas duombazes
                        cmd0.CommandText = "SELECT * FROM Databases ORDER BY Prioritetas ASC"
                        cmd0.ExecuteNonQuery()
                        Dim rd0 As SQLite.SQLiteDataReader = cmd0.ExecuteReader
                        While rd0.Read()
                            Dim DBpath As String = rd0("Directory") & rd0("Database")
                            Dim conn_ikainiuDB As New SQLite.SQLiteConnection
                            conn_ikainiuDB.ConnectionString = "Data Source=" & DBpath & ";Password=" & GetPassForDB(DBpath) & ";Read Only=True"
                            conn_ikainiuDB.Open()

                            Dim cmd1 As New SQLite.SQLiteCommand
                            cmd1 = conn_ikainiuDB.CreateCommand
                            'tikrinam arba įkainyje yra šis išteklius
                            cmd1.CommandText = "SELECT IkainioKodas FROM Ikainiai WHERE (IkainioKodas=@IkainioKodas)"
                            ' Only the text before the first space in the cKodas cell is used as
                            ' the item code.
                            cmd1.Parameters.AddWithValue("@IkainioKodas", Split(.Cells(i, .Cells("cKodas").Column).Text, " ")(0))
                            cmd1.ExecuteNonQuery()
                            Dim rd As SQLite.SQLiteDataReader = cmd1.ExecuteReader
                            'čia suradom tinkamą įkainį, todėl perrašom resursus
                            If rd.Read = True Then
                                i = i + 1
                                cPozymis = .Cells(i, .Cells("cPozymis").Column).Text
                                ' Val gives 0 for an empty flag and 4000 for "4000-01", so the
                                ' loop stops at the next item row or at the end marker.
                                Do While CDbl(Val(cPozymis)) > 0 And CDbl(Val(cPozymis)) < 100
                                    Dim cmd2 As New SQLite.SQLiteCommand
                                    cmd2 = conn_ikainiuDB.CreateCommand
                                    cmd2.CommandText = "SELECT KainosKodas, Koeficientas FROM Resursai WHERE (ResursoKodas=@ResursoKodas)"
                                    cmd2.Parameters.AddWithValue("@ResursoKodas", Split(.Cells(i, .Cells("cKodas").Column).Text, " ")(0))
                                    cmd2.ExecuteNonQuery()
                                    Dim rd2 As SQLite.SQLiteDataReader = cmd2.ExecuteReader
                                    ' A resource that is missing from Resursai keeps its current
                                    ' price code and coefficient.
                                    If rd2.Read = True Then
                                        .Cells(i, .Cells("cKainosKodas").Column).FormulaR1C1 = rd2("KainosKodas")
                                        .Cells(i, .Cells("cKainosKoef").Column).FormulaR1C1 = rd2("Koeficientas")
                                    End If
                                    cmd2.Dispose()
                                    i = i + 1
                                    cPozymis = .Cells(i, .Cells("cPozymis").Column).Text
                                Loop
                                cmd1.Dispose()
                                conn_ikainiuDB.Close()
                                cmd0.Dispose()
                                ' At this point i already points at the first row after the
                                ' resources. Continue Do skips the increment at the bottom so that
                                ' row is tested next, and it also stops the search of
                                ' lower-priority databases.
                                Continue Do
                            End If
                            cmd1.Dispose()
                            conn_ikainiuDB.Close()
                        End While
                        cmd0.Dispose()
                    End If
                    ' This is reached when the row is not an item or no database holds the item.
                    i = i + 1
                    cPozymis = .Cells(i, .Cells("cPozymis").Column).Text
                Loop
            End With
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Returns True only when every row this pass tries gets a price. Rows already marked in AE by
    ''' an earlier level are left as they are.
    ''' </summary>
    Public Function RecalcEstimateBySpecificLevel(ByRef t_conn As SQLite.SQLiteConnection, ByVal LygioKodas As String) As Boolean
        Dim fResult As Boolean
        Dim fContinue As Boolean = True
        Dim i As Long
        Dim res_cost As Double
        Dim res_class As String
        i = 0
        fResult = False
        With WorkbookView1
            Try
                .GetLock()

                With .ActiveWorksheet
                    i = .Cells("cKodas").Row + 1
                    Dim cPozymis As String = .Cells(i, .Cells("cPozymis").Column).Text
                    res_cost = 0
                    res_class = ""

                    Do Until cPozymis = "4000-01"
                        ' The class comes from the item row's code and stays in force for the rows
                        ' below it until the next item row.
                        If cPozymis = "" Then
                            res_class = GetCostClass(.Cells(i, .Cells("cKodas").Column).Text)
                        End If

                        'ieskom įrašo DB
                        If CDbl(Val(cPozymis)) > 0 And CDbl(Val(cPozymis)) < 1000 Then

                            'jei tai įkainis ir tinkamas įkainis nesurastas
                            If .Cells(i, 30).Text = "" Then
                                'jei klasė žinoma, išbandome klasėje
                                If res_class <> "" Then
                                    ' The class-qualified level is tried first. For level "C1" and
                                    ' class "KLN" the lookup code is "C1KLN", and if that finds
                                    ' nothing, plain "C1" is tried.
                                    res_cost = GetCost(t_conn, LygioKodas & res_class, .Cells(i, .Cells("cKainosKodas").Column).Text)
                                    'jei įkainio nėra klasėje, tuomet išbando klasės lygyje
                                    If res_cost = -999 Then res_cost = GetCost(t_conn, LygioKodas, .Cells(i, .Cells("cKainosKodas").Column).Text)

                                    'visais kitais atvejais išbandom bendrame lygyje
                                Else
                                    res_cost = GetCost(t_conn, LygioKodas, .Cells(i, .Cells("cKainosKodas").Column).Text)
                                End If

                                'radom įkainį
                                If res_cost > -999 Then
                                    'jei kaina yra koeficientas, kaina yra padauginam iš koeficiento
                                    If IsNumeric(.Cells(i, .Cells("cKainosKoef").Column).Value) Then res_cost = res_cost * .Cells(i, .Cells("cKainosKoef").Column).Value
                                    .Cells(i, .Cells("cBazineKaina").Column).FormulaR1C1 = res_cost
                                    .Cells(i, 30).FormulaR1C1 = "x"

                                    'nesurado įkainio
                                Else
                                    fResult = True
                                    ' Column 31 (AF) marks the row as unpriced at this level.
                                    ' fResult makes the function return False, so the caller moves
                                    ' on to the next level.
                                    .Cells(i, 31).FormulaR1C1 = "x"
                                End If
                            End If
                        End If
                        i = i + 1
                        cPozymis = .Cells(i, .Cells("cPozymis").Column).Text
                    Loop
                End With
            Catch ex As Exception

            Finally
                .ReleaseLock()
            End Try
        End With
        ' fContinue never changes, so the function returns True unless at least one row was marked
        ' unpriced.
        If fResult = True Then
            Return False
        Else
            Return fContinue
        End If
    End Function

    Public Function GetCost(ByRef t_conn As SQLite.SQLiteConnection, ByVal LygioKodas As String, ByVal KainosKodas As String) As Double
        Dim currentEstimateCost As Double

        ' This price code returns 1 without any database lookup.
        If KainosKodas = "199999000" Then
            Return 1

        Else
            currentEstimateCost = -999
            'išsirenkam kainos tipą
            Try
                Dim cmd As New SQLite.SQLiteCommand
                cmd = t_conn.CreateCommand
                Dim kaina As String = "Kaina"
                ' The column name can only be one of two fixed literals: Kaina when the toggle's
                ' Tag is not 0, and KainaBeTransporto when it is 0.
                If bCheck_KainaSuTransportu.Tag = 0 Then kaina = "KainaBeTransporto"
                cmd.CommandText = "SELECT " & kaina & " FROM Kainos WHERE (KainosKodas=@KainosKodas)AND(LygioKodas=@LygioKodas)"
                cmd.Parameters.AddWithValue("@KainosKodas", KainosKodas)
                cmd.Parameters.AddWithValue("@LygioKodas", LygioKodas)
                cmd.ExecuteNonQuery()
                Dim rd As SQLite.SQLiteDataReader = cmd.ExecuteReader

                'jei pavyko surast atitinkamą kainą, paimam ją.
                If rd.Read() Then
                    ' If no matching row exists, or any exception occurs, the result stays at
                    ' -999, which callers use to mean not found.
                    currentEstimateCost = rd(0)
                End If
                cmd.Dispose()

            Catch ex As Exception

            End Try
        End If
        Return currentEstimateCost
    End Function

    Public Function GetCostClass(ByVal fCode As String) As String
        Dim cCostClass As String
        ' The comparison is case-insensitive because both prefixes are upper-cased.
        Dim costInputType As String = UCase(Strings.Left(fCode, 1))
        Dim expenseType As String = UCase(Strings.Left(fCode, 2))
        cCostClass = ""
        ' For example, "p12" and "TP5" give "KLN", "mn40" gives "MN", and any other code,
        ' including "", gives "".
        If costInputType = "K" Or costInputType = "P" Or expenseType = "T7" Or expenseType = "TP" Then
            cCostClass = "KLN"
        ElseIf expenseType = "MN" Then
            cCostClass = "MN"
        End If
        Return cCostClass
    End Function

    'nustatom įkainių DB maršrutą
    Public Function GetDatabasePath(ByRef conn As SQLite.SQLiteConnection, ByVal DatabaseCode As String) As String
        Dim cDatabasePath As String = ""

        'nustatom maršrutą į įkainių DB
        Dim cmd As New SQLite.SQLiteCommand
        cmd = conn.CreateCommand
        cmd.CommandText = "SELECT * FROM Databases WHERE Kodas=@Kodas"
        cmd.Parameters.AddWithValue("@Kodas", DatabaseCode)
        cmd.ExecuteNonQuery()
        Dim rd As SQLite.SQLiteDataReader = cmd.ExecuteReader
        ' The path joins the Directory and Database columns and is "" when no row has this code.
        If rd.Read Then
            cDatabasePath = rd("Directory") & rd("Database")
        End If
        cmd.Dispose()
        Return cDatabasePath
    End Function

    Private Sub F3Group_CheckedChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bF3_Siaura.ItemClick, bF3_Plati.ItemClick
        Try
            Dim btn As DevExpress.XtraBars.BarButtonItem = e.Item
            ' The clicked button's glyph is picked by its old Tag, and then its Tag is flipped
            ' between 0 and 1.
            btn.Glyph = ImageCollectionRadio.Images(btn.Tag) ' the new glyph 
            btn.Tag = 1 - btn.Tag
            If btn.Name = "bF3_Siaura" Then
                bF3_Plati.Glyph = ImageCollectionRadio.Images(bF3_Plati.Tag) ' the new glyph 
                ' The partner's glyph also uses its old Tag, and its Tag is then set opposite to
                ' the clicked button's. Starting from Tags 0 and 1, a click gives 1 and 0, so
                ' every click swaps both buttons, even when the clicked one was already chosen.
                bF3_Plati.Tag = 1 - btn.Tag
            Else
                bF3_Siaura.Glyph = ImageCollectionRadio.Images(bF3_Siaura.Tag) ' the new glyph 
                bF3_Siaura.Tag = 1 - btn.Tag
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub F29Group_CheckedChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bF29_gamybine.ItemClick, bF29_buhalterine.ItemClick
        Try
            Dim btn As DevExpress.XtraBars.BarButtonItem = e.Item
            ' This is the same two-button swap as the F3 pair. bF29 reads bF29_gamybine.Tag = 1
            ' when it builds the form.
            btn.Glyph = ImageCollectionRadio.Images(btn.Tag) ' the new glyph 
            btn.Tag = 1 - btn.Tag
            If btn.Name = "bF29_gamybine" Then
                bF29_buhalterine.Glyph = ImageCollectionRadio.Images(bF29_buhalterine.Tag) ' the new glyph 
                bF29_buhalterine.Tag = 1 - btn.Tag
            Else
                bF29_gamybine.Glyph = ImageCollectionRadio.Images(bF29_gamybine.Tag) ' the new glyph 
                bF29_gamybine.Tag = 1 - btn.Tag
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub bInsert_Resursas_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bInsert_Resursas.ItemClick, bInsert_Resursas_nodropdown.ItemClick
        Dim SSParam As String = ""
        Dim ResType As String = "ResT"

        'paruošiam parametrus
        Try
            WorkbookView1.GetLock()
            With WorkbookView1.ActiveWorksheet
                'jei pažymėta virš antraštės, perkeliam žymėjimą į pirmą eilutę po ja
                Dim FirstEmptyRow As Long = .WindowInfo.RangeSelection.Row
                ' A selection at or above the header row is moved to the first row below
                ' cPavadinimas. FirstEmptyRow is read again below, once the selection has settled.
                If FirstEmptyRow < .Cells("cPavadinimas").Row + 1 Then .Cells("cPavadinimas").Offset(1, 0).Select()
                Dim RowPozymis As String = .Cells(FirstEmptyRow, .Cells("cPozymis").Column).Value
                'jei pažymėta po aktų, perkeliam į paskutinio akto apačią
                Dim LastActRow As Long

                ' The search starts after the cPozymis header cell and matches whole cell values
                ' only.
                LastActRow = .Cells.Find("4000-01", .Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, False).Row

                ' A selection below the "4000-01" row is moved up onto that row.
                If FirstEmptyRow > LastActRow Then
                    .Cells(LastActRow, 1).Select()
                End If
                FirstEmptyRow = .WindowInfo.RangeSelection.Row
                RowPozymis = .Cells(FirstEmptyRow, .Cells("cPozymis").Column).Value

                ' On a resource row (flag between 0 and 100) the insert type becomes "ResI";
                ' anywhere else it stays "ResT".
                If Val(RowPozymis) > 0 And Val(RowPozymis) < 100 Then
                    ResType = "ResI"
                End If
                SSParam = .Cells("Valiuta_Kodas").Value & "|" & .Cells("Valiuta_Kursas").Value
            End With
        Catch ex As Exception

        Finally
            WorkbookView1.ReleaseLock()

        End Try

        'tikrinam ar nera paleistas bent kartą, kitu atveju atsiranda 2 instance'ai (jei leisti keliskart)

        Dim pro() As System.Diagnostics.Process
        pro = System.Diagnostics.Process.GetProcessesByName("Iterpti")
        ' UBound greater than 0 means at least two processes have that name; in that case a line
        ' is written to the first one's standard input and nothing new is started.
        If UBound(pro) > 0 Then
            pro(0).StandardInput.WriteLine("Hoho")
        Else
            Dim myProcess As System.Diagnostics.Process = Nothing
            Dim myProcessStartInfo As System.Diagnostics.ProcessStartInfo
            Dim DemoStr As String = ""
            If DemoMode Then DemoStr = "|DEMO"
            myProcessStartInfo = New System.Diagnostics.ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "InsertFromDB.exe")
            myProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal
            ' The arguments are joined with "|". For example, currency "X" at rate 1.5 on a
            ' resource row gives "X|1.5|ResI", with "|DEMO" added in demo mode.
            myProcessStartInfo.Arguments = SSParam & "|" & ResType & DemoStr
            ' Redirecting the streams requires UseShellExecute to be False. BeginOutputReadLine
            ' then passes each output line to DataReceivedFromInsert as it arrives.
            myProcessStartInfo.UseShellExecute = False
            myProcessStartInfo.RedirectStandardOutput = True
            myProcessStartInfo.RedirectStandardInput = True

            myProcess = System.Diagnostics.Process.Start(myProcessStartInfo)
            myProcess.EnableRaisingEvents = True
            AddHandler myProcess.OutputDataReceived, AddressOf DataReceivedFromInsert
            myProcess.BeginOutputReadLine()
        End If
    End Sub

    Private Sub bHelp_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bHelp.ItemClick
        frmHelp.Show()
    End Sub

    Private Sub BarButtonItem1_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        ' Ctrl+F is sent to whichever control has focus.
        SendKeys.Send("^f")
    End Sub

    Private Sub bF2_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bF2.ItemClick
        PrintForms.PrintForm_universal("F2")
    End Sub

    Private Sub bF3_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bF3.ItemClick
        'veiksmų skaičiaus F3 lentelės formavimo pasirinkimai
        frmDOC.MakeF3(bF3_Plati.Tag = 1)
    End Sub

    Private Sub bDerintiFormasAkto_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bDerintiFormasAkto.ItemClick
        PrintForms_parameters.Tag = "F2"
        PrintForms_parameters.ShowDialog()
    End Sub

    Private Sub bTemplatesA_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bTemplatesA.ItemClick
        Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "Templates.exe", AppWinStyle.NormalFocus)
    End Sub

    Private Sub bF29_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bF29.ItemClick
        frmDOC.MakeF29(bF29_gamybine.Tag = 1)
    End Sub

    Private Sub bF30_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bF30.ItemClick
        frmDOC.MakeF30()
    End Sub

    Private Sub bClear_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bClear.ItemClick
        ' The undo snapshot is taken before the active cell is cleared, so the clear can be
        ' reversed.
        SaveForUndo()
        WorkbookView1.GetLock()
        WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo.ActiveCell.ClearContents()
        WorkbookView1.ReleaseLock()
    End Sub

    Private Sub BarButtonItem2_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem2.ItemClick
        frmMetodikos.LoadMetodikos()
        frmMetodikos.ShowDialog()
        ' The gallery is rebuilt after the dialog closes. If no item has ActiveMetodic as its
        ' caption, the exception is swallowed and nothing is checked.
        LoadMetodikosGallery()
        Try
            Me.lMetodikos.Gallery.GetItemByCaption(ActiveMetodic).Checked = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub bMetodika_FiksKaina_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        ' The method changes to 2 only when the user answers yes; the standard handler below does
        ' the same with 1.
        If myInputMessageBox.MyMessageBox("Dėmesio!", "Ar tikrai norite pakeisti skaičiavimo metodiką?", "Pasikeitus skaičiavimo metodikai, gali pasikeisti sumos", "Taip, Ne") = vbYes Then ChangeMetodics(2)
    End Sub

    Private Sub bMetodika_standartine_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        If myInputMessageBox.MyMessageBox("Dėmesio!", "Ar tikrai norite pakeisti skaičiavimo metodiką?", "Pasikeitus skaičiavimo metodikai, gali pasikeisti sumos", "Taip, Ne") = vbYes Then ChangeMetodics(1)
    End Sub

End Class
