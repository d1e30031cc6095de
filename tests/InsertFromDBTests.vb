Imports System.Data.SQLite
Imports System.Diagnostics
Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports DevExpress.XtraTreeList.Nodes
Imports InsertFromDB

' InsertFromDB (008): each job through the program's own code on the sample databases in DATABASES/.
Public Class InsertFromDBTests
    ''' <summary>
    ''' The parent of the folder the tests run from. Picker makes it the current directory so that
    ''' relative paths such as DATABASES/NB.db3 resolve, and the Job9 tests start the program there
    ''' and read its TEMP folder.
    ''' </summary>
    Private Shared ReadOnly Root As String = IO.Directory.GetParent(Application.StartupPath).FullName

    ' The picker's forms as frmMain_Load leaves them, without the test host's command line.
    Private Shared Function Picker() As frmMain
        ' Under lt-LT the decimal separator is a comma, which is why expected values read "0,2",
        ' "12,8" and why the factor box accepts "1,2".
        Thread.CurrentThread.CurrentCulture = New CultureInfo("lt-LT")
        Environment.CurrentDirectory = Root
        ' dbProcs keeps shared state that outlives a test, so the rate is set to 1 again before
        ' every job.
        dbProcs.Valiuta_Kursas = 1
        ' My.Forms hands out one default instance per form, so every test after the first gets the
        ' same frmMain with whatever earlier tests left on it, unless that instance was disposed.
        Dim f As frmMain = InsertFromDB.My.MyProject.Forms.frmMain
        ' The grids are filled before the trees are loaded. Job1 reads the database path back from
        ' dbGrid and Job8 reorders the cGrid rows.
        dbProcs.LoadDatabases_Parametrai(InsertFromDB.My.MyProject.Forms.frmParams.dbGrid)
        dbProcs.LoadCosts_Parametrai(InsertFromDB.My.MyProject.Forms.frmParams.cGrid)
        ' Fills _DBTree, whose roots Job1 counts, and then _RTree, where Job6 looks for a root
        ' carrying a database path in its Tag.
        f.PrimaryLoadDB()
        f.PrimaryLoadDB_Resursai()
        f.Params_Initialize()
        ' The search buttons keep their saved state in their Tag, copied here from My.Settings.
        f.ButtonEdit1.Properties.Buttons(1).Tag = InsertFromDB.My.MySettings.Default.SearchFilter_state
        f.ButtonEdit1.Properties.Buttons(2).Tag = InsertFromDB.My.MySettings.Default.PilnasTurinys
        ' Done above: showing the form must not run it again on the test host's command line.
        GetType(Form).GetEvent("Load").RemoveEventHandler(f, [Delegate].CreateDelegate(GetType(EventHandler), f, "frmMain_Load"))
        Return f
    End Function

    ' Runs a form's own event handler and returns the lines it wrote on stdout.
    Private Shared Function Run(ByVal frm As Object, ByVal handler As String) As String()
        ' Console.Out is swapped for a StringWriter, so whatever the handler prints is kept
        ' instead of reaching the real stdout.
        Dim sw As New IO.StringWriter
        Dim old As IO.TextWriter = Console.Out
        Console.SetOut(sw)
        Try
            ' Only non-public instance methods are found. A misspelt handler makes GetMethod
            ' return Nothing, and an exception thrown inside the handler reaches the test wrapped
            ' in a TargetInvocationException.
            frm.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, New Object() {frm, EventArgs.Empty})
        Finally
            ' Restoring in Finally keeps stdout captured only for this one handler, even when it
            ' throws.
            Console.SetOut(old)
        End Try
        ' Empty entries are dropped, so a blank line the handler prints is not counted by
        ' assertions like lines.Length = 4.
        Return sw.ToString().Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>
    ''' Column 0 of each direct child in tree order. Grandchildren are not included, so callers pass
    ''' the exact level they want.
    ''' </summary>
    Private Shared Function Texts(ByVal nodes As TreeListNodes) As List(Of String)
        Dim l As New List(Of String)
        For Each n As TreeListNode In nodes
            l.Add(n.GetValue(0))
        Next
        Return l
    End Function

    ' Types a value into the parameter input named in the Logika VAR row, as the user does.
    Private Shared Sub Param(ByVal name As String, ByVal value As String)
        For Each c As Control In InsertFromDB.My.MyProject.Forms.frmMain.Panel3.Controls
            ' Labels are skipped, since a label can carry the same Tag as its input. Every other
            ' matching control gets the value, and a name that matches nothing changes nothing.
            If Not TypeOf c Is Label AndAlso c.Tag = name Then c.Text = value
        Next
    End Sub

    ' The row of the fragment sheet whose column B holds the code (1-based, as the code counts).
    Private Shared Function Row(ByVal code As String) As Integer
        ' The item's rows are counted in frmIkainis's fragment sheet, which LoadFragmentas fills.
        Dim ws As SpreadsheetGear.IWorksheet = InsertFromDB.My.MyProject.Forms.frmIkainis.wbFragmentas.ActiveWorksheet
        ' Only rows 2 to 40 are searched, so a code further down is reported as absent.
        For r As Integer = 2 To 40
            If ws.Cells("B" & r).Text = code Then Return r
        Next
        ' 0 stands for not found, since real rows start at 1.
        Return 0
    End Function

    <Fact>
    Public Sub Job1_LoadsThePlainAndTheEncryptedDatabaseFromDblist()
        Dim f As frmMain = Picker()
        Dim g As DataGridView = InsertFromDB.My.MyProject.Forms.frmParams.dbGrid
        ' Row 1 of dbGrid is the second database; its columns 7 and 8 joined give that file's
        ' path.
        Assert.Equal("DATABASES/NB.db3p", g.Item(7, 1).Value & g.Item(8, 1).Value)
        ' The .db3p copy opens with the password derived from its name and length.
        Assert.Equal(2, Texts(f._DBTree.Nodes).FindAll(Function(s) s = "N Statybos darbai").Count)
        ' Column 2 of the first cGrid row holds the first price level's name.
        Assert.Equal("Statybos kainos 2024 m. II ketv.", InsertFromDB.My.MyProject.Forms.frmParams.cGrid.Item(2, 0).Value)
    End Sub

    <Fact>
    Public Sub Job2_BrowsesBothContentModesAndDemoShowsOnlyN6toN8()
        Dim f As frmMain = Picker()
        Dim root As TreeListNode = f._DBTree.Nodes(0)
        ' The root's Tag is the plain database's path, so no password is needed. Read Only keeps
        ' the sample file unchanged.
        Using conn As New SQLiteConnection("Data Source=" & CStr(root.Tag) & ";Read Only=True")
            conn.Open()
            dbProcs.LoadGrupes(conn, root, True)
            ' Index 1 among the groups LoadGrupes appended is N7.
            Dim n7 As TreeListNode = root.Nodes(1)
            dbProcs.LoadSkyriai(conn, n7, True)
            dbProcs.LoadPoskyriai(conn, n7.Nodes(0), True)
            ' The three leading spaces are part of the node text, so the indented subsection must
            ' be matched with them.
            Assert.Equal({"Plytų mūras", "   Armuotas plytų mūras", "Blokelių mūras"}, Texts(n7.Nodes(0).Nodes))
            ' LoadFragmentai reads DemoMode from the shared frmMain, so it is set on the form
            ' before loading.
            f.DemoMode = True
            dbProcs.LoadFragmentai(conn, n7.Nodes(0).Nodes(2))
            Assert.Equal({"N7-43 Sienų mūrijimas iš keraminių blokelių"}, Texts(n7.Nodes(0).Nodes(2).Nodes))
            ' "Iki grupių": fragments straight under the group; N2 is outside the demo.
            dbProcs.LoadFragmentai(conn, root.Nodes(0))
            ' With demo on, group N2 gets no fragments at all, not a shortened list.
            Assert.Equal(0, root.Nodes(0).Nodes.Count)
            ' Reset before the next load, and so that later tests on the shared form are not left
            ' in demo mode.
            f.DemoMode = False
            dbProcs.LoadFragmentai(conn, root.Nodes(0))
            ' Only the code, the first word of each node's text, is compared.
            Assert.Equal({"N2-12", "N2-13"}, Texts(root.Nodes(0).Nodes).ConvertAll(Function(s) s.Split(" "c)(0)))
        End Using
    End Sub

    <Fact>
    Public Sub Job3_ShowsAnItemAndRecomputesItsParameters()
        Dim f As frmMain = Picker()
        ' Loads the item by code into frmIkainis's sheet and fills the factor, work-composition
        ' and parameter inputs.
        dbProcs.LoadFragmentas("N7-43")
        Dim ws As SpreadsheetGear.IWorksheet = InsertFromDB.My.MyProject.Forms.frmIkainis.wbFragmentas.ActiveWorksheet
        Assert.Equal("N7-43", ws.Cells("B2").Text)
        ' Column T holds each resource's norm; the row is found by code because its position
        ' depends on the item.
        Assert.Equal(38.0, ws.Cells("T" & Row("M1203")).Value)
        Assert.Equal(3, InsertFromDB.My.MyProject.Forms.Koeficientai.CheckedListBox1.Items.Count)
        Assert.Equal(3, InsertFromDB.My.MyProject.Forms.frmDarbuSudetis.lDarbuSudetis.Items.Count)
        ' ARMUOTI=1 sets ARMNORMA=3 through IF, which R( writes as the norm of M1301.
        For Each c As Control In f.Panel3.Controls
            ' Only TextBoxes are matched here, whereas Param skips Labels alone. The assertion
            ' follows at once, so the test relies on the text change itself recomputing the sheet.
            If TypeOf c Is TextBox AndAlso c.Tag = "ARMUOTI" Then c.Text = "1"
        Next
        Assert.Equal(3.0, ws.Cells("T" & Row("M1301")).Value)
    End Sub

    <Fact>
    Public Sub Job3_LogicRewritesNamesPricesAndHidesZeroRows()
        ' Called only for the state it leaves on the shared forms.
        Picker()
        Dim ws As SpreadsheetGear.IWorksheet = InsertFromDB.My.MyProject.Forms.frmIkainis.wbFragmentas.ActiveWorksheet
        ' R1-10: WT writes the name, REPLACE puts the layer count in it; IF sets the coefficient RECALC prices in.
        dbProcs.LoadFragmentas("R1-10")
        Param("SLUOKSNIAI", "3")
        Param("SPALVOTI", "1")
        ' A2 is the item's name after WT writes it and REPLACE puts in the layer count 3 typed
        ' above.
        Assert.Equal("Vidaus sienų dažymas dispersiniais dažais, 3 sl.", ws.Cells("A2").Text)
        Assert.Equal(33.0, ws.Cells("T" & Row("M2101")).Value)
        ' The base price times the 1.15 coefficient that SPALVOTI=1 brings in: 14.950624 × 1.15 =
        ' 17.1932176, compared to 6 decimal places.
        Assert.Equal(14.950624 * 1.15, CDbl(ws.Cells("U" & Row("M2101")).Value), 6)
        ' N2-12: CLEARRES empties the norms R( sets again; DELZERO hides the zero row, SETZEROS clears the item's price.
        dbProcs.LoadFragmentas("N2-12")
        ' Straight after loading, the resource row whose norm is zero is hidden.
        Assert.True(ws.Cells("A" & Row("1100350")).EntireRow.Hidden)
        ' E2 has no formula, because SETZEROS cleared the item's price.
        Assert.Equal("", ws.Cells("E2").Formula)
        Param("GYLIS", "4")
        Param("RANKINIS", "1")
        ' With GYLIS=4 and RANKINIS=1 the same row has a norm again and is shown.
        Assert.False(ws.Cells("A" & Row("1100350")).EntireRow.Hidden)
        Assert.Equal(2.88, CDbl(ws.Cells("T" & Row("1200540")).Value), 6)
    End Sub

    <Fact>
    Public Sub Job3_ItemFactorTypedWithADecimalCommaReachesTheItemRow()
        Dim f As frmMain = Picker()
        Dim k As Koeficientai = InsertFromDB.My.MyProject.Forms.Koeficientai
        dbProcs.LoadFragmentas("N7-43")
        ' As after frmMain_Load: editing a factor box re-applies the factors to the sheet.
        f.Koef_RelativeLock = False
        Try
            ' Under lt-LT "1,2" parses as 1.2 and ends up in N2 on the item row.
            k.tbK4.Text = "1,2"
            Assert.Equal(1.2, CDbl(InsertFromDB.My.MyProject.Forms.frmIkainis.wbFragmentas.ActiveWorksheet.Cells("N2").Value), 6)
        Finally
            ' The box is reset while the lock is still off, so the sheet is recomputed with factor
            ' 1 before the lock comes back.
            k.tbK4.Text = "1"
            f.Koef_RelativeLock = True
        End Try
    End Sub

    <Fact>
    Public Sub Job4_ProcessFragmentTypedByCodeIsWrappedInCsasbCsasf()
        Dim f As frmMain = Picker()
        ' Both flags are set on the shared form before loading, which makes the process fragment
        ' print as a block.
        f.GreituojuBuduRodytiSarase = True
        f.VedamaGreituoju = True
        dbProcs.LoadFragmentas("N7-70")
        Dim lines As String() = Run(f, "Button1_Click_1")
        Assert.Equal(4, lines.Length)
        ' The header carries the fragment's code and name, then its parameters in braces.
        Assert.Equal("CSASB|N7-70 Plytų pertvaros su dažymu|{Q=1;PLOTAS=10;DSLUOKS=2;DSPALV=0}", lines(0))
        Assert.StartsWith("I|Plytų pertvarų mūrijimas, 12 cm storio|N7-2|m2|10|1|1|{}~", lines(1))
        ' R1-10's quantity is printed in its own unit of 100 m2, with a decimal comma.
        Assert.StartsWith("I|Vidaus sienų dažymas dispersiniais dažais, 2 sl.|R1-10|100 m2|0,2|1|1|{}~", lines(2))
        Assert.Equal("CSASF|N7-70 Plytų pertvaros su dažymu", lines(3))
    End Sub

    <Fact>
    Public Sub Job4_InsertPrintsTheItemLinesEstimateReads()
        Dim f As frmMain = Picker()
        dbProcs.LoadFragmentas("N7-43")
        Dim lines As String() = Run(f, "Button1_Click_1")
        Assert.Equal(2, lines.Length)
        ' The "~" after the braces separates the item's record from its resource records.
        Assert.StartsWith("I|Sienų mūrijimas iš keraminių blokelių|N7-43|m3|1|1|1|{Q=1;STOR=25;ARMUOTI=0}~", lines(0))
        Assert.Contains("|M1203|vnt.|", lines(0))
        ' A second line lists the main resources.
        Assert.StartsWith("I|Pagrindiniai resursai: ", lines(1))
    End Sub

    <Fact>
    Public Sub Job5_SearchesNamesWithAllWordsAndCodesWithPatterns()
        Dim f As frmMain = Picker()
        ' The all-words mode is chosen and the any-word mode turned off, so every word has to
        ' occur in a name.
        InsertFromDB.My.MySettings.Default.Paieska_VisiZodziai = True
        InsertFromDB.My.MySettings.Default.Paieska_BetKuris = False
        ' The upper-case word still matches the lower-case names, so case is ignored, Lithuanian
        ' letters included.
        dbProcs.SmartSearch("MŪRIJIMAS blokelių")
        Dim found As List(Of String) = Texts(f._DBTree.Nodes)
        Assert.Equal(5, found.Count)
        Assert.Equal("N7-43 Sienų mūrijimas iš keraminių blokelių", found(0))
        ' The first result's Tag starts with "F " followed by the database path.
        Assert.Equal("F DATABASES/NB.db3", f._DBTree.Nodes(0).Tag)
        dbProcs.LoadFragmentas("N7-4*")
        ' A pattern with "*" is searched as codes. N7-43 appears twice, matching the two copies
        ' Job1 loads.
        Assert.Equal({"N7-43", "N7-43"}, Texts(f._DBTree.Nodes).ConvertAll(Function(s) s.Split(" "c)(0)))
    End Sub

    <Fact>
    Public Sub Job5_EnterInTheSearchBoxSearchesAndInsertsNothing()
        ' Shown for the keys, disposed after: closing the picker ends the process.
        Using f As frmMain = Picker()
            ' Showing the form creates the window handles the key message needs.
            f.Show()
            ' An item is loaded first, so had Enter inserted it, its lines would appear on stdout.
            dbProcs.LoadFragmentas("N7-43")
            ' ButtonEdit1's inner TextBox, the control that holds focus and receives keys.
            Dim box As TextBox = f.ButtonEdit1.Controls(0).Controls.OfType(Of TextBox)().First()
            box.Text = "blokel"
            ' The Enter key as the message loop hands it to the focused box.
            Dim m As Message = Message.Create(box.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero)
            Dim sw As New IO.StringWriter, old As IO.TextWriter = Console.Out
            Console.SetOut(sw)
            ' &H100 is WM_KEYDOWN. Passing it through PreProcessMessage runs the box's own key
            ' handling for Enter.
            box.PreProcessMessage(m)
            Console.SetOut(old)
            ' Nothing printed shows that Enter inserted nothing, while the tree below shows that
            ' it searched.
            Assert.Equal("", sw.ToString())
            Assert.Contains("N7-60 Pertvarų mūrijimas iš akytojo betono blokelių", Texts(f._DBTree.Nodes))
        End Using
    End Sub

    <Fact>
    Public Sub Job6_InsertsAResourceAsR()
        Dim f As frmMain = Picker()
        ' Index 1 of the form's RadioGroup2 is chosen before the resource is loaded and inserted.
        InsertFromDB.My.MyProject.Forms.frmResursas.RadioGroup2.SelectedIndex = 1
        dbProcs.LoadResursas("M1203")
        Dim lines As String() = Run(f, "SimpleButton1_Click")
        ' The R record holds name, code and unit, then a price formula on U2.
        Assert.StartsWith("R|Keraminiai blokeliai 440x250x238|M1203|vnt.|=U2/1|20|M1203|1|", lines(0))
        ' The resource's own record only, no empty one after it.
        Assert.Single(lines(0).Split({"~"c}, StringSplitOptions.RemoveEmptyEntries))
        ' A material factor of 2 for the resource in row 2 enters its norm D2 once, whether the
        ' resource is typed by code or picked in the resource tree.
        Dim r As frmResursas = InsertFromDB.My.MyProject.Forms.frmResursas
        Dim ws As SpreadsheetGear.IWorksheet = r.wbFragmentas.ActiveWorksheet
        Try
            ' The factor is typed before each load, so both loads below see factor 2.
            r.tbK3.Text = "2"
            dbProcs.LoadResursas("M1203")
            ' Norm D2 equals the factor 2 once; a factor applied twice would show 4.
            Assert.Equal(2, CDbl(ws.Cells("D2").Value), 6)
            ' A Tag that is Nothing compares equal to "" in VB, so roots without a database path
            ' are skipped as well.
            Dim root As TreeListNode = f._RTree.Nodes.Cast(Of TreeListNode).First(Function(n) n.Tag <> "")
            Dim db As String = root.Tag
            ' A placeholder node for LoadResursai to fill with the database's resources.
            Dim visi As TreeListNode = f._RTree.AppendNode(New Object() {"..."}, root)
            ' The resource database is opened with the password GetPassForDB gives for its path.
            Using c As New SQLiteConnection("Data Source=" & db & ";Password=" & dbProcs.GetPassForDB(db) & ";Read Only=True")
                c.Open()
                dbProcs.LoadResursai(c, visi)
            End Using
            ' The trailing space keeps a code that only starts with M1203 from matching.
            dbProcs.LoadResursas(visi.Nodes.Cast(Of TreeListNode).First(Function(n) n.GetValue(0).StartsWith("M1203 ")))
            Assert.Equal(2, CDbl(ws.Cells("D2").Value), 6)
        Finally
            ' The factor is set back to 1 on the shared form, even if an assertion failed.
            r.tbK3.Text = "1"
        End Try
    End Sub

    <Fact>
    Public Sub Job7_InsertsSectionSubsectionCommentAndWorkLines()
        Dim f As frmMain = Picker()
        f.ComboBoxEdit4.Text = "Mūro darbai"
        f.CheckBox2.Checked = True
        f.CheckBox1.Checked = True
        f.TextBox2.Text = "5"
        f.TextBox3.Text = "Sienos"
        ' Assert.Equal on arrays also proves the handler printed exactly one line.
        Assert.Equal({"S|Mūro darbai|1|5|Sienos"}, Run(f, "SimpleButton8_Click"))
        ' With the section box cleared and CheckBox4 ticked, the same button prints the memo as a
        ' C line instead.
        f.CheckBox2.Checked = False
        f.CheckBox4.Checked = True
        f.MemoEdit1.Text = "Pastaba"
        Assert.Equal({"C|Pastaba"}, Run(f, "SimpleButton8_Click"))
        dbProcs.LoadFragmentas("N7-43")
        Dim d As frmDarbuSudetis = InsertFromDB.My.MyProject.Forms.frmDarbuSudetis
        ' Index 1 of the work composition is inserted through frmDarbuSudetis's own button.
        d.lDarbuSudetis.SelectedIndex = 1
        Assert.Equal({"C|Blokelių padavimas ir mūrijimas"}, Run(d, "SimpleButton1_Click"))
    End Sub

    <Fact>
    Public Sub Job8_PriceLevelOrderDecidesThePrice()
        Picker()
        Dim p As frmParams = InsertFromDB.My.MyProject.Forms.frmParams
        Using conn As New SQLiteConnection("Data Source=DATABASES/NB.db3;Read Only=True")
            conn.Open()
            ' With the first price level order, resource 1100350's price is 34.87328.
            Assert.Equal(34.87328, dbProcs.GetCost(conn, "1100350", True, "S"))
            ' cDown_Click moves the row holding the current cell, here row 0.
            p.cGrid.CurrentCell = p.cGrid.Item(1, 0)
            Run(p, "cDown_Click")
            ' With the order changed, another level's price, 33.83744, is used.
            Assert.Equal(33.83744, dbProcs.GetCost(conn, "1100350", True, "S"))
        End Using
        p.RadioGroup2.SelectedIndex = 2
        ' Button1_Click stores RadioGroup2's index in Pagrindiniai_resursai_state.
        Run(p, "Button1_Click")
        Assert.Equal(2, InsertFromDB.My.MySettings.Default.Pagrindiniai_resursai_state)
        ' Reset so that the saved value does not carry into later tests.
        InsertFromDB.My.MySettings.Default.Pagrindiniai_resursai_state = 0
    End Sub

    <Fact>
    Public Sub Job9_AutoGeneralWritesTheRecordsEstimateReadsBack()
        Dim exe As String = IO.Path.Combine(Application.StartupPath, "InsertFromDB.exe")
        Dim input As String = IO.Path.Combine(IO.Path.GetTempPath(), "datatoautogeneral.txt")
        Dim result As String = IO.Path.Combine(Application.StartupPath, "datafromautogeneral.txt")
        ' Each call writes the input file, runs the program in its own mono process and returns
        ' the lines of its result file.
        Dim atsakymas As Func(Of String, String()) = Function(eilute)
                                                         ' The first line carries currency and rate, the item
                                                         ' line follows, and a third line ends the file.
                                                         IO.File.WriteAllLines(input, {"EUR|3,4528", eilute, "N0-0"})
                                                         ' The old result is removed first, so an output from
                                                         ' an earlier run cannot pass.
                                                         IO.File.Delete(result)
                                                         ' The switch and the input path are joined into one
                                                         ' quoted argument.
                                                         Dim psi As New ProcessStartInfo("mono", """" & exe & """ ""EUR|3,4528/AUTOG" & input & """")
                                                         psi.UseShellExecute = False
                                                         psi.WorkingDirectory = Root
                                                         Using p As Process = Process.Start(psi)
                                                             ' The process is given up to 120000 ms, two minutes,
                                                             ' to exit.
                                                             Assert.True(p.WaitForExit(120000))
                                                         End Using
                                                         Return IO.File.ReadAllLines(result)
                                                     End Function
        Dim lines As String() = atsakymas("N7-43|{Q=12,8;STOR=38;ARMUOTI=1}")
        Assert.StartsWith("Sienų mūrijimas iš keraminių blokelių|N7-43|m3|12,8|1|1|{Q=12,8;STOR=38;ARMUOTI=1}~", lines(0))
        ' Resource records carry sheet formulas that divide by Valiuta_Kursas.
        Assert.Contains("|M1203|vnt.|=U4*O4*O2*P4*Q4*R4/Valiuta_Kursas|20|M1203|1|1|1|1|1|1|25|", lines(0))
        Assert.Contains("|PRN7-43|m3|=R[-6]C|1,52|1|{Q=12,8;STOR=38;ARMUOTI=1}~", lines(1))
        ' The third and fourth lines are fixed markers.
        Assert.Equal({".", "Nothing"}, {lines(2), lines(3)})
        ' The item sent back as estimate sends it, by its own code with the parameters it came with, comes back the same.
        Dim laukai As String() = lines(0).Split("|"c)
        ' Sending "N7-43|{Q=12,8;STOR=38;ARMUOTI=1}" again must give back every line unchanged.
        Assert.Equal(lines, atsakymas(laukai(1) & "|" & laukai(6).Split("~"c)(0)))
    End Sub

    <Fact>
    Public Sub Job9_AutoPRepicksAnItemSentWithoutParameters()
        Dim f As frmMain = Picker()
        ' As estimate sends it after /AUTOP for an item without a parameter field.
        dbProcs.AutoChangeParams("EUR|1|N7-43")
        Assert.Equal("N7-43", InsertFromDB.My.MyProject.Forms.frmIkainis.wbFragmentas.ActiveWorksheet.Cells("B2").Text)
    End Sub

    <Fact>
    Public Sub Job9_AutoPricesEachLineOfThePlannersFile()
        Dim exe As String = IO.Path.Combine(Application.StartupPath, "InsertFromDB.exe")
        Dim input As String = IO.Path.Combine(IO.Path.GetTempPath(), "FromAllPlan.dat")
        ' As ExportImport writes it: the element's id, then its properties, each after a "|".
        IO.File.WriteAllLines(input, {"#201|    Name=Siena S1|    PavadinimoKodas=N7-43|    STOR=38|    ARMUOTI=1|    NetVolume=12,5", "#202|    Name=Langas L1"})
        ' The result is written under Root's TEMP folder, not next to the input.
        Dim result As String = IO.Path.Combine(Root, "TEMP", "FromAllPlan_res.dat")
        ' Unlike the AUTOG call, the input path is passed after a space and without quotes.
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ EUR|3,4528/AUTO " & input)
        psi.UseShellExecute = False
        psi.WorkingDirectory = Root
        Using p As Process = Process.Start(psi)
            Assert.True(p.WaitForExit(120000))
        End Using
        Dim lines As String() = IO.File.ReadAllLines(result)
        ' Both files are removed before asserting, so a failed assertion leaves nothing behind.
        IO.File.Delete(result) : IO.File.Delete(input)
        ' The element is echoed as a C line, with NetVolume written as V.
        Assert.Equal("C|#201|    Name=Siena S1|    PavadinimoKodas=N7-43|    STOR=38|    ARMUOTI=1|    V=12,5", lines(0))
        Assert.Contains("|M1203|vnt.|=U4*O4*O2*P4*Q4*R4/Valiuta_Kursas|20|M1203|1|1|1|1|1|1|25|", lines(1))
        ' ARMUOTI=1 brings in the M1301 record with norm 3, as in Job3.
        Assert.Contains("|M1301|kg|=U6*O6*O2*P6*Q6*R6/Valiuta_Kursas|25|M1301|1|1|1|1|1|1|3|", lines(1))
        ' #202 has no PavadinimoKodas, so it produces only its own C line.
        Assert.Equal("C|#202|    Name=Langas L1", lines(3))
    End Sub
End Class
