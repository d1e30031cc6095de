Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports DevExpress.XtraTreeList.Nodes

' 009_Lists: each job runs through Lists' own code on the default form instances, on a copy of the
' DOCS sample tree listed for the user Testas_Lists (lists.xml as the DEMO user's, with absolute folders).
Public Class ListsTests
    Implements IDisposable

    ''' <summary>
    ''' The user folder Users/Testas_Lists is created for each test and removed in Dispose.
    ''' </summary>
    Private Const Vartotojas As String = "Testas_Lists"
    ''' <summary>
    ''' A fresh copy of DOCS under the temp folder, with a new GUID for each instance; xUnit
    ''' constructs the class once per test.
    ''' </summary>
    Private ReadOnly Saknis As String
    Private ReadOnly VartotojoAplankas As String

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("lt-LT")
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("lt-LT")
        ' The parent of the start-up folder, where DOCS and Users lie.
        Dim programa = Directory.GetParent(Application.StartupPath).FullName
        Saknis = Path.Combine(Path.GetTempPath(), "ListsTests_" & Guid.NewGuid().ToString("N"))
        Kopijuoti(Path.Combine(programa, "DOCS"), Saknis)
        VartotojoAplankas = Path.Combine(programa, "Users", Vartotojas)
        ' File.Copy here does not overwrite, so the user folder must not already exist; Dispose
        ' removing it keeps that true for the next test.
        Kopijuoti(Path.Combine(programa, "Users", "DEMO"), VartotojoAplankas)
        ' Both list folders end with "/", and Sarasai_IsListsXml checks that TrashFolder keeps it.
        File.WriteAllText(Path.Combine(VartotojoAplankas, "lists.xml"),
            "<Lists><MainList Name=""Sąrašas"" Folder=""" & Saknis & "/""/><TrashList Name=""Šiukšliadėžė"" Folder=""" & Saknis & "/TRASH/""/></Lists>")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Both folders are removed recursively, whatever files the test created in them.
        Directory.Delete(Saknis, True)
        Directory.Delete(VartotojoAplankas, True)
    End Sub

    ''' <summary>
    ''' Copies files first, then each subfolder by recursion. Because the target is created first,
    ''' empty folders are copied too.
    ''' </summary>
    Private Shared Sub Kopijuoti(isKur As String, kur As String)
        Directory.CreateDirectory(kur)
        For Each f In Directory.GetFiles(isKur)
            File.Copy(f, Path.Combine(kur, Path.GetFileName(f)))
        Next
        For Each d In Directory.GetDirectories(isKur)
            Kopijuoti(d, Path.Combine(kur, Path.GetFileName(d)))
        Next
    End Sub

    ''' <summary>The main window as Lists starts it for the user: lists.xml read into the tabs.</summary>
    Private Shared Function Pagrindinis() As Lists.frmMain
        ' The shared default instance, so settings from a previous test are overwritten here.
        Dim f = Lists.My.MyProject.Forms.frmMain
        f.UserName = Vartotojas
        ' False makes deletion ask before it proceeds; tests that must not be asked set it
        ' themselves.
        f.Pasalinti_DontAsk = False
        ' LoadUserLists is private, so it is called by reflection to read lists.xml into the tabs.
        GetType(Lists.frmMain).GetMethod("LoadUserLists", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
        Return f
    End Function

    Private Shared Sub Paspausti(forma As Object, vardas As String)
        ' Public handlers are found too, and each is called with the form itself as sender.
        forma.GetType().GetMethod(vardas, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(forma, {forma, EventArgs.Empty})
    End Sub

    Private Shared Function Mazgas(f As Lists.frmMain, ParamArray kodai() As String) As TreeListNode
        ' Sarasas.GetNode finds the first code's node in TreeList_Main.
        Dim n As TreeListNode = Lists.Sarasas.GetNode(f.TreeList_Main, 0, kodai(0))
        For i = 1 To kodai.Length - 1
            ' Each later code must equal the first word of a child's text. For "K001", "O001",
            ' "S001" the walk goes K001, then the child "O001 …", then "S001 …". A missing code
            ' makes First throw.
            n = n.Nodes.Cast(Of TreeListNode)().First(Function(x) Split(x.GetDisplayText(0), " ")(0) = kodai(i))
        Next
        Return n
    End Function

    ''' <summary>Runs the job as Langai.Atsakant does; a dialog of type T that shows is handed to uzpildyti.</summary>
    Private Shared Function SuDialogu(Of T As Form)(uzpildyti As Action(Of T), darbas As Action) As List(Of String)
        Return Atsakant(darbas, Sub(f)
                                    ' With T = Form, any form that shows is passed to uzpildyti.
                                    If TypeOf f Is T Then uzpildyti(DirectCast(f, T))
                                End Sub)
    End Function

    Private Shared Function Knyga(kelias As String) As SpreadsheetGear.IWorksheet
        ' Opens the file in a new workbook set and returns its active sheet for reading.
        Return SpreadsheetGear.Factory.GetWorkbookSet().Workbooks.Open(kelias).ActiveWorksheet
    End Function

    <Fact>
    Public Sub Sarasai_IsListsXml_RodoPavyzdziuMedi()
        Dim f = Pagrindinis()
        ' The first complex, a count of 2 at level 1, and the first act under O001/S001 all come
        ' from the DOCS sample.
        Assert.Equal("K001 Gyvenamasis namas Vilniuje", f.TreeList_Main.Nodes(0).GetDisplayText(0))
        Assert.Equal(2L, Lists.Sarasas.GetNodeCountAtLevel(1, f.TreeList_Main))
        Assert.Equal("O001 Bendrastatybiniai darbai", f.TreeList_Main.Nodes(0).Nodes(0).GetDisplayText(0))
        Assert.Equal("A001 2024-03-01-2024-03-31", Mazgas(f, "K001", "O001", "S001").Nodes(0).GetDisplayText(0))
        Assert.Equal(Saknis & "/TRASH/", f.TrashFolder)
    End Sub

    <Fact>
    Public Sub Likutine_PaleidziaAtaskaitasSuSamatosAplanku()
        Dim f = Pagrindinis()
        f.TreeList_Main.FocusedNode = Mazgas(f, "K001", "O001", "S001")
        ' The handler returns before the file exists, so the folder is polled every 500 ms for up
        ' to 60 s.
        Paspausti(f, "mnuSamata_LikutineSamata_Click")
        Dim aplankas = Path.Combine(Saknis, "K001 Gyvenamasis namas Vilniuje -=1ae", "O001 Bendrastatybiniai darbai -=1ae", "S001 Pamatai -=1ae")
        Dim iki = Now.AddSeconds(60)
        Do While Directory.GetFiles(aplankas, "* samata.xls").Length = 0 AndAlso Now < iki
            Thread.Sleep(500)
        Loop
        ' The assertion after the wait tells a timeout apart from success.
        Assert.NotEmpty(Directory.GetFiles(aplankas, "* samata.xls"))
    End Sub

    <Fact>
    Public Sub Kompleksas_Naujas_SukuriaAplankaIrSavybes()
        Dim f = Pagrindinis()
        ' The dialog is filled on the UI thread after Kompleksas_New shows it.
        SuDialogu(Of Lists.frmKompleksas)(Sub(d)
                                               d.TextBox2.Text = "Mokykla"
                                               ' A right-click on the contractor's box (the WM_CONTEXTMENU it gets) deletes
                                               ' its entry while the customer's box keeps the focus.
                                               d.ComboUzsakovas.Text = "UAB Užsakovas"
                                               ' The customer's box keeps focus, so that the
                                               ' deletion is shown to follow the clicked box.
                                               d.ActiveControl = d.ComboUzsakovas
                                               d.ComboRangovas.SelectedIndex = 0
                                               Dim p = d.ComboRangovas.PointToScreen(New Drawing.Point(5, 5))
                                               ' &H7B is WM_CONTEXTMENU. lParam packs screen Y in
                                               ' the high word and X in the low word; for a point
                                               ' (100, 200) that is 200 × 65536 + 100 = 13107300.
                                               GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(d.ComboRangovas,
                                                   {Message.Create(d.ComboRangovas.Handle, &H7B, d.ComboRangovas.Handle, New IntPtr(p.Y << 16 Or p.X))})
                                               ' Confirming deletes the contractor entry at index 0
                                               ' from the stored list, then the menu is closed.
                                               d.mnuDeleteConfirmed.PerformClick()
                                               d.mnuPasalinti.Close()
                                               d.ComboRangovas.Text = ""
                                               d.ComboUzsakovas.Text = "Savivaldybė"
                                               ' Saved with customer "Savivaldybė" and an empty
                                               ' contractor.
                                               d.Button1.PerformClick()
                                           End Sub, Sub() Lists.Sarasas.Kompleksas_New(f.TreeList_Main))
        ' The new complex gets the next code after K001.
        Dim aplankas = Path.Combine(Saknis, "K002 Mokykla -=1ae")
        ' properties.dat has six lines, with the customer first and the rest empty.
        Assert.Equal({"Savivaldybė", "", "", "", "", ""}, File.ReadAllLines(Path.Combine(aplankas, "properties.dat")))
        Assert.Contains("Savivaldybė", File.ReadAllLines(Path.Combine(VartotojoAplankas, "uzsakovai.dat")))
        Assert.Contains("UAB Užsakovas", File.ReadAllLines(Path.Combine(VartotojoAplankas, "uzsakovai.dat")))
        ' The contractor's list lost the entry, although focus was on the customer's box.
        Assert.DoesNotContain("UAB Statybos rangovas", File.ReadAllLines(Path.Combine(VartotojoAplankas, "rangovai.dat")))
    End Sub

    <Fact>
    Public Sub Objektas_Naujas_RasoSkyriausKoda()
        Dim f = Pagrindinis()
        SuDialogu(Of Lists.frmObjektas)(Sub(d)
                                             d.TextBox2.Text = "Stogas"
                                             ' The department at index 1 is stored as "2" on the
                                             ' first line of properties.dat.
                                             d.comboSkyrius.SelectedIndex = 1
                                             d.Button1.PerformClick()
                                         End Sub, Sub() Lists.Sarasas.Objektas_New(Mazgas(f, "K001")))
        ' The new object takes code O003, after O001 and O002.
        Dim savybes = File.ReadAllLines(Path.Combine(Saknis, "K001 Gyvenamasis namas Vilniuje -=1ae", "O003 Stogas -=1ae", "properties.dat"))
        Assert.Equal("2", savybes(0))
        Assert.Equal("Stogas", savybes(3))
    End Sub

    <Fact>
    Public Sub Samata_Nauja_IsSablono()
        Dim f = Pagrindinis()
        SuDialogu(Of Lists.frmSamata)(Sub(d)
                                           d.TextBox2.Text = "Sienos"
                                           d.Button1.PerformClick()
                                       End Sub, Sub() Lists.Sarasas.Samata_New(Mazgas(f, "K001", "O001")))
        Dim samata = Path.Combine(Saknis, "K001 Gyvenamasis namas Vilniuje -=1ae", "O001 Bendrastatybiniai darbai -=1ae", "S002 Sienos -=1ae", "samata.xls")
        ' The new estimate comes from the template, as the cell four columns right of "Netto"
        ' shows.
        Assert.Equal("4000-01", Knyga(samata).Cells("Netto").Offset(0, 4).Text)
        Assert.Equal("Sienos", File.ReadAllLines(Path.Combine(Path.GetDirectoryName(samata), "properties.dat"))(2))
    End Sub

    <Fact>
    Public Sub Ipvs_PakartotinaiSiunciant_FailaiPerrasomi()
        Dim f = Pagrindinis()
        Dim kur = Path.Combine(Saknis, "iPVS") & "/"
        Dim cfg = Path.Combine(Application.StartupPath, "iPVS.cfg")
        Directory.CreateDirectory(kur)
        ' The config's lines are a first line, the target folder, the estimate and act .usf names,
        ' and an empty line.
        File.WriteAllText(cfg, "iPVS" & vbLf & kur & vbLf & "samata.usf" & vbLf & "aktas.usf" & vbLf & vbLf)
        ' A previous send left its workbooks in the target folder.
        File.WriteAllText(kur & "samata.xls", "ankstesnis")
        File.WriteAllText(kur & "aktas.xls", "ankstesnis")
        Dim s = Mazgas(f, "K001", "O001", "S001")
        ' Finally removes the config from the start-up folder even if a handler throws.
        Try
            f.TreeList_Main.FocusedNode = s
            Paspausti(f, "mnuSamata_iPVS_Click")
            f.TreeList_Main.FocusedNode = s.Nodes(0)
            Paspausti(f, "mnuAktas_iPVS_Click")
            Dim iki = Now.AddSeconds(60)
            ' Waits up to 60 s for both .usf files, since the sends finish after the handlers
            ' return.
            Do Until (File.Exists(kur & "samata.usf") AndAlso File.Exists(kur & "aktas.usf")) OrElse Now > iki
                Thread.Sleep(500)
            Loop
        Finally
            File.Delete(cfg)
        End Try
        ' The first field of the node's Tag, before "|", is the estimate's folder. Byte equality
        ' shows the earlier "ankstesnis" file was replaced.
        Assert.Equal(File.ReadAllBytes(Path.Combine(Split(s.Tag, "|")(0), "samata.xls")), File.ReadAllBytes(kur & "samata.xls"))
        Assert.Equal(File.ReadAllBytes(Path.Combine(Split(s.Nodes(0).Tag, "|")(0), "aktas.xls")), File.ReadAllBytes(kur & "aktas.xls"))
    End Sub

    <Fact>
    Public Sub Aktas_Naujas_IsSamatos_KiekiaiIrLikuciai()
        Dim f = Pagrindinis()
        ' Aktas_New is given the estimate node and True.
        SuDialogu(Of Lists.frmAktas)(Sub(d) d.Button1.PerformClick(),
                                     Sub() Lists.Sarasas.Aktas_New(Mazgas(f, "K001", "O002", "S001"), True))
        Dim aktas = Directory.GetDirectories(Path.Combine(Saknis, "K001 Gyvenamasis namas Vilniuje -=1ae", "O002 Vidaus inžinerinės sistemos -=1ae", "S001 Šildymas -=1ae"), "A001 *")(0)
        Dim ws = Knyga(Path.Combine(aktas, "aktas.xls"))
        ' The first data row is the one below the cEilNr cell, and the columns are found by named
        ' cells.
        Dim eil = ws.Cells("cEilNr").Row + 1
        Assert.Equal("Dujinis katilas 24 kW su montavimu", ws.Cells(eil, ws.Cells("cPavadinimas").Column).Text)
        Assert.Equal(0.0, CDbl(ws.Cells(eil, ws.Cells("cKiekis").Column).Value))
        Assert.Equal(1.0, CDbl(ws.Cells(eil, ws.Cells("cSamatinisKiekis").Column).Value))
        ' With nothing done yet (quantity 0) the remainder equals the estimated 1.
        Assert.Equal(1.0, CDbl(ws.Cells(eil, ws.Cells("cLikutis").Column).Value))
        Assert.Equal("NS1", ws.Cells(1, ws.Cells("cPozymis").Column).Text)
    End Sub

    <Fact>
    Public Sub Samata_Pervadinta_RasoPavadinimaKnygoje()
        ' Called only to load the user's lists.
        Pagrindinis()
        Dim aplankas = Path.Combine(Saknis, "K001 Gyvenamasis namas Vilniuje -=1ae", "O001 Bendrastatybiniai darbai -=1ae", "S001 Pamatai -=1ae")
        ' The third line of properties.dat holds the name that renaming writes into the workbook.
        File.WriteAllLines(Path.Combine(aplankas, "properties.dat"), {"Petras Petraitis", "", "Pamatai ir cokolis"})
        Lists.Sarasas.RenameInDocuments_samata(aplankas)
        Assert.Equal("Pamatai ir cokolis", Knyga(Path.Combine(aplankas, "samata.xls")).Cells("Samata").Text)
    End Sub

    <Fact>
    Public Sub Variantas_Naujas_IrAktyvinamas()
        Dim f = Pagrindinis()
        Lists.Sarasas.VariantNode(Mazgas(f, "K001", "O002"))
        Dim k = Path.Combine(Saknis, "K001 Gyvenamasis namas Vilniuje -=1ae")
        ' The ? wildcard matches the single trailing character, so each suffix variant is counted
        ' exactly once.
        Assert.Single(Directory.GetDirectories(k, "O002 * -=2a?"))
        Assert.Single(Directory.GetDirectories(k, "O002 * -=1u?"))
        ' Activating variant 1 gives the first folder its earlier suffix back.
        Lists.Sarasas.ActivateVariant(Mazgas(f, "K001", "O002"), 1)
        Assert.Single(Directory.GetDirectories(k, "O002 * -=1a?"))
    End Sub

    <Fact>
    Public Sub Kompleksas_Trinamas_IKeliamasISiuksliadeze()
        Dim f = Pagrindinis()
        f.TreeList_Main.FocusedNode = Mazgas(f, "K001")
        ' With DontAsk set, the delete runs without a confirmation dialog.
        f.Pasalinti_DontAsk = True
        Paspausti(f, "mnuKompleksas_pasalint_Click")
        Assert.True(Directory.Exists(Path.Combine(Saknis, "TRASH", "K001 Gyvenamasis namas Vilniuje -=1ae")))
        ' The complex moved to TRASH, and the tree no longer shows it.
        Assert.Equal(0, f.TreeList_Main.Nodes.Count)
    End Sub

    <Fact>
    Public Sub Siuksliadeze_Isvaloma_IZipa()
        Dim f = Pagrindinis()
        Paspausti(f, "mnuSarasas_IsvalytiPilnai_Click")
        ' Emptying the trash leaves one trash*.zip in TEMP.
        Assert.Single(Directory.GetFiles(Path.Combine(Saknis, "TEMP"), "trash*.zip"))
        Assert.True(Directory.Exists(Path.Combine(Saknis, "TRASH", "S Bendras -=1ae", "S Bendras -=1ae")))
        ' The TRASH structure kept a nested "S Bendras -=1ae" folder without its own
        ' properties.dat.
        Assert.False(File.Exists(Path.Combine(Saknis, "TRASH", "S Bendras -=1ae", "properties.dat")))
    End Sub

    <Fact>
    Public Sub LaikiniFailai_Isvalomi()
        Dim f = Pagrindinis()
        Dim s = Path.Combine(Saknis, "K001 Gyvenamasis namas Vilniuje -=1ae", "O001 Bendrastatybiniai darbai -=1ae", "S001 Pamatai -=1ae")
        ' A numbered copy beside the workbook, which ClearList should remove.
        File.Copy(Path.Combine(s, "samata.xls"), Path.Combine(s, "samata.1.xls"))
        Lists.Sarasas.ClearList(f.TreeList_Main)
        Assert.False(File.Exists(Path.Combine(s, "samata.1.xls")))
        Assert.True(File.Exists(Path.Combine(s, "samata.xls")))
    End Sub

    <Fact>
    Public Sub Paieska_RandaKitaSutampanti()
        Dim f = Pagrindinis()
        ' The search starts from the focused first complex and moves focus to the match it finds.
        f.TreeList_Main.FocusedNode = f.TreeList_Main.Nodes(0)
        Assert.True(Lists.Sarasas.SearchInLists("šildymas"))
        Assert.Equal("S001 Šildymas", f.TreeList_Main.FocusedNode.GetDisplayText(0))
        ' A word that matches nothing returns False.
        Assert.False(Lists.Sarasas.SearchInLists("mokykla"))
    End Sub

    <Fact>
    Public Sub Demo_RodoTikTrisKompleksus()
        Dim f = Pagrindinis()
        For Each k In {"K002 A", "K003 B", "K004 C"}
            ' Three empty complexes make four in all, one more than demo allows.
            Directory.CreateDirectory(Path.Combine(Saknis, k & " -=1ae"))
        Next
        f.UserName = "DEMO"
        ' The counter is shared across tests and is reset so that LoadList counts from zero.
        Lists.Sarasas.TopNodeCounter = 0
        ' Any dialog is handled with no action, and the message boxes' texts are collected.
        Dim pranesimai = SuDialogu(Of Form)(Sub(d)
                                            End Sub, Sub() Lists.Sarasas.LoadList(f.TreeList_Main))
        Assert.Equal(3, f.TreeList_Main.Nodes.Count)
        Assert.Contains(pranesimai, Function(p) p.Contains("DEMO režimu programa rodys tik 3"))
    End Sub

    <Fact>
    Public Sub Progresas_AktuSumaPrieSamatos()
        Dim f = Pagrindinis()
        ' The estimate folder and 2 give a progress of 50.
        f.ShowProgress(Path.Combine(Saknis, "K001 Gyvenamasis namas Vilniuje -=1ae", "O001 Bendrastatybiniai darbai -=1ae", "S001 Pamatai -=1ae"), 2)
        Assert.Equal(50, CInt(f.ProgressBarControl1.EditValue))
    End Sub

    <Fact>
    Public Sub IskirptasObjektas_KompleksoKopijaNetrinaSaltinio()
        Dim f = Pagrindinis()
        f.TreeList_Main.FocusedNode = Mazgas(f, "K001", "O001")
        ' The Ctrl+X key handler is called directly to cut O001.
        GetType(Lists.frmMain).GetMethod("TreeList_Main_KeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f.TreeList_Main, New KeyEventArgs(Keys.Control Or Keys.X)})
        f.TreeList_Main.FocusedNode = Mazgas(f, "K001")
        ' Copying the whole complex after the cut leaves its source in place on paste.
        Paspausti(f, "mnuKompleksas_isiminti_Click")
        Paspausti(f, "mnuKompleksas_iterpti_Click")
        ' The pasted copy is named K001-1 because K001 still exists.
        Assert.True(Directory.Exists(Path.Combine(Saknis, "K001-1 Gyvenamasis namas Vilniuje -=1ae")))
        Assert.True(Directory.Exists(Path.Combine(Saknis, "K001 Gyvenamasis namas Vilniuje -=1ae")))
    End Sub

    <Fact>
    Public Sub Aktas_Redaguotas_NumerisIrLaikotarpisKnygoje()
        ' The act's old folder, whose parent holds the renamed folder afterwards.
        Dim a = Path.Combine(Saknis, "K001 Gyvenamasis namas Vilniuje -=1ae", "O001 Bendrastatybiniai darbai -=1ae", "S001 Pamatai -=1ae", "A001 2024-03-01-2024-03-31 -=1ae")
        Dim f = Pagrindinis()
        f.TreeList_Main.FocusedNode = Mazgas(f, "K001", "O001", "S001", "A001")
        SuDialogu(Of Lists.frmAktas)(Sub(d)
                                         d.TextBox1.Text = "A013"
                                         ' A one-day range, so both ends of the period are the
                                         ' same day.
                                         d.MonthCalendar1.SetSelectionRange(New Date(2026, 12, 9), New Date(2026, 12, 9))
                                         d.Button1.PerformClick()
                                     End Sub, Sub() Paspausti(f, "mnuAktas_Redaguoti_Click"))
        ' The folder is renamed from the new number and the chosen range.
        Dim ws = Knyga(Path.Combine(Path.GetDirectoryName(a), "A013 2026-12-09-2026-12-09 -=1ae", "aktas.xls"))
        ' J8 shows the period with " - " between its ends.
        Assert.Equal("2026-12-09 - 2026-12-09", ws.Cells("J8").Text)
        Assert.Equal("A013", ws.Cells("J9").Text)
    End Sub

    <Fact>
    Public Sub Objektas_TuscioVardoIrKodoDublikatoNepriima()
        Dim f = Pagrindinis()
        Dim rezultatai As New List(Of DialogResult)
        SuDialogu(Of Lists.frmObjektas)(Sub(d)
                                             ' The first click is made with the name empty.
                                             d.Button1.PerformClick()
                                             rezultatai.Add(d.DialogResult)
                                             ' Reset so that the second check can show its own
                                             ' result.
                                             d.DialogResult = DialogResult.None
                                             d.TextBox1.Text = "O001"
                                             d.TextBox2.Text = "Dublikatas"
                                             d.Button1.PerformClick()
                                             rezultatai.Add(d.DialogResult)
                                             ' Cancel closes the dialog, so Objektas_New returns
                                             ' and the job ends.
                                             d.DialogResult = DialogResult.Cancel
                                         End Sub, Sub() Lists.Sarasas.Objektas_New(Mazgas(f, "K001")))
        Assert.Equal({DialogResult.None, DialogResult.None}, rezultatai.ToArray())
    End Sub

    <Fact>
    Public Sub Objektas_RedaguotasIKitoObjektoKodaNepriimamas()
        Dim f = Pagrindinis()
        f.TreeList_Main.FocusedNode = Mazgas(f, "K001", "O002")
        SuDialogu(Of Lists.frmObjektas)(Sub(d)
                                             d.TextBox1.Text = "O001"
                                             d.Button1.PerformClick()
                                             ' Closed with Cancel only if the dialog refused, so
                                             ' that the job can end either way.
                                             If d.DialogResult = DialogResult.None Then d.DialogResult = DialogResult.Cancel
                                         End Sub, Sub() Paspausti(f, "mnuObjektas_Redaguoti_Click"))
        ' A single O001 folder means O002 was not renamed to the code O001.
        Assert.Single(Directory.GetDirectories(Path.Combine(Saknis, "K001 Gyvenamasis namas Vilniuje -=1ae"), "O001 *"))
    End Sub

    <Fact>
    Public Sub Samata_AnkstesneVersija_VartotojuiSuTarpuVarde()
        Dim saknis2 = Path.Combine(Saknis, "Ruta Vaitkute")
        ' A list folder whose name contains a space.
        Directory.CreateDirectory(saknis2)
        Directory.Move(Path.Combine(Saknis, "K001 Gyvenamasis namas Vilniuje -=1ae"), Path.Combine(saknis2, "K001 Gyvenamasis namas Vilniuje -=1ae"))
        Dim xml = Path.Combine(VartotojoAplankas, "lists.xml")
        ' The main folder in lists.xml is changed before Pagrindinis reads it.
        File.WriteAllText(xml, File.ReadAllText(xml).Replace("""" & Saknis & "/""", """" & saknis2 & "/"""))
        ' The backup as estimate.exe names it on saving the estimate.
        Dim samata = Path.Combine(saknis2, "K001 Gyvenamasis namas Vilniuje -=1ae", "O001 Bendrastatybiniai darbai -=1ae", "S001 Pamatai -=1ae", "samata.xls")
        ' The backup name is CodeStamp of the estimate's path, a timestamp and "_S.xls".
        Dim kopija = Path.Combine(Application.StartupPath, "Backup", Estimate.My.MyProject.Forms.frmMain.CodeStamp(samata) & "20261215120000_S.xls")
        Directory.CreateDirectory(Path.GetDirectoryName(kopija))
        File.Copy(samata, kopija)
        Dim f = Pagrindinis()
        f.TreeList_Main.FocusedNode = Mazgas(f, "K001", "O001", "S001")
        Paspausti(f, "mnuSamata_RestorePrevious_Click")
        ' The backup is removed once the list is filled, before asserting, so nothing is left
        ' behind.
        File.Delete(kopija)
        ' The last column of each list row is the backup's full path.
        Assert.Equal({kopija}, Lists.My.MyProject.Forms.frmPreviousVersions.ListView1.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(i.SubItems.Count - 1).Text))
        Lists.My.MyProject.Forms.frmPreviousVersions.Close()
    End Sub

    <Fact>
    Public Sub Objektas_Trinamas_SiuksliadezejeVisuVardu()
        Dim f = Pagrindinis()
        f.TreeList_Main.FocusedNode = Mazgas(f, "K001", "O002")
        ' The confirmation box is answered with OK.
        SuDialogu(Of Lists.frmMessageBox)(Sub(d) d.OK_Button.PerformClick(), Sub() Paspausti(f, "mnuObjektas_Pasalinti_Click"))
        ' The deleted object ends up in the trash under "S Bendras -=1ae".
        Assert.True(Directory.Exists(Path.Combine(Saknis, "TRASH", "S Bendras -=1ae", "O002 Vidaus inžinerinės sistemos -=1ae")))
    End Sub

    <Fact>
    Public Sub IskirptasKompleksasSuVariantu_SaltinioVariantuNelieka()
        Dim f = Pagrindinis()
        ' K001 gets a second variant before it is cut.
        Lists.Sarasas.VariantNode(Mazgas(f, "K001"))
        f.TreeList_Main.FocusedNode = Mazgas(f, "K001")
        GetType(Lists.frmMain).GetMethod("TreeList_Main_KeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f.TreeList_Main, New KeyEventArgs(Keys.Control Or Keys.X)})
        ' The paste runs with K001 still focused.
        Paspausti(f, "mnuKompleksas_iterpti_Click")
        ' Both variant folders moved under the code K001-1.
        Assert.Equal(2, Directory.GetDirectories(Saknis, "K001-1 Gyvenamasis namas Vilniuje -=*").Length)
        Assert.Empty(Directory.GetDirectories(Saknis, "K001 *"))
    End Sub

    <Fact>
    Public Sub Suvestine_RodomiJosVariantai()
        Dim k = Path.Combine(Saknis, "K001 Gyvenamasis namas Vilniuje -=1ae")
        ' Created before Pagrindinis, so the loaded tree already includes both.
        Directory.CreateDirectory(Path.Combine(k, "suvestine -=1ae"))
        Directory.CreateDirectory(Path.Combine(k, "suvestine -=2ue"))
        Dim f = Pagrindinis()
        ' The summary node is found by its first word, Kompleksinė.
        Dim s = Mazgas(f, "K001", "Kompleksinė")
        ' Columns 1 and 2 show the variants' numbers.
        Assert.Equal({"1", "2"}, {s.GetDisplayText(1), s.GetDisplayText(2)})
    End Sub
End Class
