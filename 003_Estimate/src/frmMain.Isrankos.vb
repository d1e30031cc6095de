' Fills the estimate worksheet with data from outside sources: a cost level text from SQLite
' databases, exchange rates from a web service, and price changes sent back by the extracts.exe
' helper program. The four extract buttons save a copy of the workbook to the TEMP folder and
' start the helper with the copy's path and a resource-type suffix. Each line the helper writes to
' its standard output is handled by DataReceivedFromExtracts. Those lines share state through
' dFromExtracts_StartRow and dFromExtracts_Sections: a MoveToTop or MoveNextSection reply sets
' where the R replies that follow start searching, so those replies must come first. Most workbook
' changes are made while holding WorkbookView1's lock, after SaveForUndo.
Imports System.IO

Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors

Imports SpreadsheetGear
Imports SpreadsheetGear.Windows.Forms
Imports System.Net


Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    Public Sub SetInitialCostLevel()
        Dim strServer As String
        Dim sqlConnection1 As Data.SQLite.SQLiteConnection
        Dim sqlCmd As Data.SQLite.SQLiteCommand
        Dim sqlReader As Data.SQLite.SQLiteDataReader
        Dim data1 As String
        Dim defaultCostLevel As String
        Dim KainuLygioKodas As String
        Dim BazesServeris As String
        Dim BazesPrefix As String

        defaultCostLevel = "Sudaryta ... kainų lygiu"
        strServer = System.IO.Directory.GetParent(System.Windows.Forms.Application.StartupPath).FullName
        ' A UNC start-up folder such as \\srv\app becomes \\\\srv\app before it goes into the
        ' connection string; a path that already holds four backslashes in a row is left as is.
        If InStr(strServer, "\\") > 0 And InStr(strServer, "\\\\") = 0 Then
            strServer = Replace(strServer, "\\", "\\\\")
        End If

        Try
            sqlConnection1 = New System.Data.SQLite.SQLiteConnection
            sqlConnection1.ConnectionString = "Data Source=" & strServer & "\DATABASES\dblist.db3;Read Only=True"
            sqlConnection1.Open()
            sqlCmd = New SQLite.SQLiteCommand
            sqlCmd = sqlConnection1.CreateCommand
            sqlCmd.CommandText = "SELECT * FROM KainuLygiai WHERE Naudoti=1 ORDER BY Prioritetas ASC LIMIT 1"
            sqlCmd.ExecuteNonQuery()
            sqlReader = sqlCmd.ExecuteReader

            data1 = ""
            KainuLygioKodas = ""
            If sqlReader.Read Then
                data1 = sqlReader.Item(1)
                KainuLygioKodas = sqlReader.Item(0)
            End If
            sqlCmd.Dispose()

            sqlCmd = sqlConnection1.CreateCommand
            sqlCmd.CommandText = "SELECT * FROM Databases WHERE Kodas=@Kodas"
            sqlCmd.Parameters.AddWithValue("@Kodas", data1)
            sqlCmd.ExecuteNonQuery()
            sqlReader = sqlCmd.ExecuteReader

            BazesServeris = ""
            BazesPrefix = ""
            If sqlReader.Read Then
                BazesServeris = sqlReader.Item(7)
                BazesPrefix = sqlReader.Item(8)
            End If
            sqlCmd.Dispose()
            sqlConnection1.Close()

            ' Columns 7 and 8 are joined directly, with no separator added, and the same joined
            ' string is what GetPassForDB receives.
            sqlConnection1.ConnectionString = "Data Source=" & BazesServeris & BazesPrefix & ";Password=" & GetPassForDB(BazesServeris & BazesPrefix) & ";Read Only=True"
            sqlConnection1.Open()
            sqlCmd = sqlConnection1.CreateCommand
            sqlCmd.CommandText = "SELECT Tekstas FROM KainuLygiai WHERE LygioKodas=@LygioKodas"
            sqlCmd.Parameters.AddWithValue("@LygioKodas", KainuLygioKodas)
            sqlCmd.ExecuteNonQuery()
            sqlReader = sqlCmd.ExecuteReader
            If sqlReader.Read Then
                defaultCostLevel = sqlReader.Item(0)
            End If
            sqlCmd.Dispose()
            sqlConnection1.Close()


        Catch ex As Exception
            MsgBox("Klaida nustatant pirminį kainų lygį: " & ex.Message)
        Finally
            ' Runs after an error too. LookAt.Whole changes only cells in the active sheet's used
            ' range whose whole text is @KainuLygis, not cells that merely contain it.
            WorkbookView1.ActiveWorksheet.UsedRange.Replace("@KainuLygis", defaultCostLevel, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, False)
        End Try

    End Sub


    ''' <summary>
    ''' Sends the estimate to extracts.exe with suffix MED; the three handlers below follow the same
    ''' steps and differ only in the suffix MECH, DARB or IRENG.
    ''' </summary>
    Private Sub bIsrankos_medziagos_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bIsrankos_medziagos.ItemClick
        Dim strFileName As String
        Dim strFilePath As String
        Dim sSaveName As String
        Dim ipName() As System.Diagnostics.Process
        Dim myProcess As Process


        strFilePath = FileIO.FileSystem.GetParentPath(Application.StartupPath) & IO.Path.DirectorySeparatorChar & "TEMP" & IO.Path.DirectorySeparatorChar
        strFileName = "for_extracts_samata.xls"
        ' Undo state is recorded here, and again for every reply line in DataReceivedFromExtracts.
        Call SaveForUndo()
        ' SaveAs makes the workbook take the temporary file's name, so the current name is kept
        ' here and put back right after saving; otherwise the open estimate would stay named after
        ' the TEMP copy.
        sSaveName = WorkbookView1.ActiveWorkbook.FullName

        Try

            WorkbookView1.GetLock()
            ' FileFormat.Excel8 writes the Excel 97-2003 binary format that the .xls name implies.
            WorkbookView1.ActiveWorkbook.SaveAs(strFilePath & strFileName, FileFormat.Excel8)
            WorkbookView1.ActiveWorkbook.FullName = sSaveName

        Catch ex As Exception
            MsgBox("Klaida perduodant duomenis išrankoms: " & ex.Message)
            ' Exit Sub leaves without starting the helper, and the Finally still releases the lock
            ' first.
            Exit Sub
        Finally
            WorkbookView1.ReleaseLock()
        End Try

        ipName = System.Diagnostics.Process.GetProcessesByName("Isrankos")
        If UBound(ipName) > 0 Then
            ipName(0).StandardInput.WriteLine("Hoho") ' atkišu IŠRANKAI
        Else
            Dim PI As New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "extracts.exe")
            PI.WindowStyle = ProcessWindowStyle.Normal
            ' The helper gets one argument: the copy's full path and a mode suffix after a | sign.
            ' For a start-up folder C:\App\Bin this is C:\App\TEMP\for_extracts_samata.xls|MED.
            PI.Arguments = strFilePath & strFileName & "|MED"
            ' UseShellExecute must be False for standard input and output to be redirected.
            PI.UseShellExecute = False
            PI.RedirectStandardOutput = True
            PI.RedirectStandardInput = True
            myProcess = Process.Start(PI)
            myProcess.EnableRaisingEvents = True
            ' Each line the helper writes raises OutputDataReceived, handled by
            ' DataReceivedFromExtracts. The event is raised off the UI thread, and that handler
            ' takes the workbook lock around its changes.
            AddHandler myProcess.OutputDataReceived, AddressOf DataReceivedFromExtracts
            ' Asynchronous reading starts only with this call, so the handler is attached before
            ' it to catch the first lines.
            myProcess.BeginOutputReadLine()
        End If

    End Sub

    ''' <summary>
    ''' Same flow as the materials button, with suffix MECH.
    ''' </summary>
    Private Sub bIsrankos_mechanizmai_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bIsrankos_mechanizmai.ItemClick
        Dim strFileName As String
        Dim strFilePath As String
        Dim sSaveName As String
        Dim ipName() As System.Diagnostics.Process
        Dim myProcess As Process

        strFilePath = FileIO.FileSystem.GetParentPath(Application.StartupPath) & IO.Path.DirectorySeparatorChar & "TEMP" & IO.Path.DirectorySeparatorChar
        strFileName = "for_extracts_samata.xls"
        Call SaveForUndo()
        sSaveName = WorkbookView1.ActiveWorkbook.FullName

        Try
            WorkbookView1.GetLock()
            WorkbookView1.ActiveWorkbook.SaveAs(strFilePath & strFileName, FileFormat.Excel8)
            WorkbookView1.ActiveWorkbook.FullName = sSaveName ' neduodam išrankoms failą su R1C1, kad tikrai išsisaugotų A1 formatu
        Catch ex As Exception
            MsgBox("Klaida perduodant duomenis išrankoms: " & ex.Message)
            Exit Sub
        Finally
            WorkbookView1.ReleaseLock()
        End Try

        ipName = System.Diagnostics.Process.GetProcessesByName("Isrankos")
        If UBound(ipName) > 0 Then
            ipName(0).StandardInput.WriteLine("Hoho") ' atkišu IŠRANKAI
        Else
            Dim PI As New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "extracts.exe")
            PI.WindowStyle = ProcessWindowStyle.Normal
            PI.Arguments = strFilePath & strFileName & "|MECH"
            PI.UseShellExecute = False
            PI.RedirectStandardOutput = True
            PI.RedirectStandardInput = True
            myProcess = Process.Start(PI)
            myProcess.EnableRaisingEvents = True
            AddHandler myProcess.OutputDataReceived, AddressOf DataReceivedFromExtracts
            myProcess.BeginOutputReadLine()
        End If

    End Sub


    ''' <summary>
    ''' Same flow as the materials button, with suffix DARB.
    ''' </summary>
    Private Sub bIsrankos_darbojega_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bIsrankos_darbojega.ItemClick
        Dim strFileName As String
        Dim strFilePath As String
        Dim sSaveName As String
        Dim ipName() As System.Diagnostics.Process
        Dim myProcess As Process


        strFilePath = FileIO.FileSystem.GetParentPath(Application.StartupPath) & IO.Path.DirectorySeparatorChar & "TEMP" & IO.Path.DirectorySeparatorChar
        strFileName = "for_extracts_samata.xls"
        Call SaveForUndo()
        sSaveName = WorkbookView1.ActiveWorkbook.FullName

        Try
            WorkbookView1.GetLock()
            WorkbookView1.ActiveWorkbook.SaveAs(strFilePath & strFileName, FileFormat.Excel8)
            WorkbookView1.ActiveWorkbook.FullName = sSaveName

        Catch ex As Exception
            MsgBox("Klaida perduodant duomenis išrankoms: " & ex.Message)
            Exit Sub
        Finally
            WorkbookView1.ReleaseLock()
        End Try

        ipName = System.Diagnostics.Process.GetProcessesByName("Isrankos")
        If UBound(ipName) > 0 Then
            ipName(0).StandardInput.WriteLine("Hoho") ' atkišu IŠRANKAI
        Else
            Dim PI As New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "extracts.exe")
            PI.WindowStyle = ProcessWindowStyle.Normal
            PI.Arguments = strFilePath & strFileName & "|DARB"
            PI.UseShellExecute = False
            PI.RedirectStandardOutput = True
            PI.RedirectStandardInput = True
            myProcess = Process.Start(PI)
            myProcess.EnableRaisingEvents = True
            AddHandler myProcess.OutputDataReceived, AddressOf DataReceivedFromExtracts
            myProcess.BeginOutputReadLine()
        End If

    End Sub

    ''' <summary>
    ''' Same flow as the materials button, with suffix IRENG.
    ''' </summary>
    Private Sub bIsrankos_irengimai_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bIsrankos_irengimai.ItemClick
        Dim strFileName As String
        Dim strFilePath As String
        Dim sSaveName As String
        Dim ipName() As System.Diagnostics.Process
        Dim myProcess As Process


        strFilePath = FileIO.FileSystem.GetParentPath(Application.StartupPath) & IO.Path.DirectorySeparatorChar & "TEMP" & IO.Path.DirectorySeparatorChar
        strFileName = "for_extracts_samata.xls"
        Call SaveForUndo()
        sSaveName = WorkbookView1.ActiveWorkbook.FullName

        Try
            WorkbookView1.GetLock()
            WorkbookView1.ActiveWorkbook.SaveAs(strFilePath & strFileName, FileFormat.Excel8)
            WorkbookView1.ActiveWorkbook.FullName = sSaveName

        Catch ex As Exception
            MsgBox("Klaida perduodant duomenis išrankoms: " & ex.Message)
            Exit Sub
        Finally
            WorkbookView1.ReleaseLock()
        End Try

        ipName = System.Diagnostics.Process.GetProcessesByName("Isrankos")
        If UBound(ipName) > 0 Then
            ipName(0).StandardInput.WriteLine("Hoho") ' atkišu IŠRANKAI
        Else
            Dim PI As New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "extracts.exe")
            PI.WindowStyle = ProcessWindowStyle.Normal
            PI.Arguments = strFilePath & strFileName & "|IRENG"
            PI.UseShellExecute = False
            PI.RedirectStandardOutput = True
            PI.RedirectStandardInput = True
            myProcess = Process.Start(PI)
            myProcess.EnableRaisingEvents = True
            AddHandler myProcess.OutputDataReceived, AddressOf DataReceivedFromExtracts
            myProcess.BeginOutputReadLine()
        End If

    End Sub

    ' Išrankos grąžina
    Private Sub DataReceivedFromExtracts(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        Dim i As Long
        Dim sTemp As String
        Dim sCode As String()

        ' Every reply line records undo state and takes the workbook lock, including lines that
        ' change nothing.
        Call SaveForUndo()
        Call WorkbookView1.GetLock()

        ' The first |-separated field selects the action. R lines are passed on whole, so
        ' mResourceChanged sees the R at index 0.
        sCode = Split(e.Data, "|")

        If sCode(0) = "Test" Then
            MsgBox("Testinis signalas")

            ' Tik pradėjus naują rinkmeną nustatomas startas
        ElseIf sCode(0) = "MoveToTop" Then
            ' The row index of the cell named cPavadinimas becomes the scan start, and later
            ' searches begin on the row after it.
            dFromExtracts_StartRow = WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Row
            ' Jei pažymėtas nenaudoti skirstymai, tai nustatomas atitinkamas kintamasis
        ElseIf sCode(0) = "NoSections" Then
            dFromExtracts_Sections = False

            ' Ieškoma sekančio skyriaus pozicijos
        ElseIf sCode(0) = "MoveNextSection" Then
            ' Walks down the cPozymis column from the row after the current start while the value
            ' is under 4000, stopping at the first value from 1000 to 1999 with no minus sign.
            ' With start 10, a 5 in row 11 and 1200 in row 12, the start becomes 12. A value like
            ' 1200-1 has Val 1200 but is passed over for its minus sign. Reaching 4000 or more
            ' first leaves the start unchanged.
            i = dFromExtracts_StartRow + 1
            sTemp = WorkbookView1.ActiveWorksheet.Cells(i, WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column).Text
            Do While Val(sTemp) < 4000
                If Val(sTemp) >= 1000 And Val(sTemp) < 2000 And InStr(sTemp, "-") = 0 Then
                    dFromExtracts_StartRow = i
                    Exit Do
                End If
                i = i + 1
                sTemp = WorkbookView1.ActiveWorksheet.Cells(i, WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column).Text
            Loop

            ' Tvarkoma išraiška
        ElseIf sCode(0) = "R" Then
            mResourceChanged(e.Data)

        ElseIf sCode(0) = "TheEnd" Then

        End If
        ' TheEnd and unknown commands only pass through the undo and lock steps.
        Call WorkbookView1.ReleaseLock()

    End Sub

    ' resource changed
    Public Sub mResourceChanged(ByVal s As String)
        ' 0 - "R", 1 - Pavadinimas, 2 - Kodas, 3 - Mato vnt., 4 - Kaina, 5 - Bazine kaina, 6 - Bazes nepavadinimas,
        ' 7 - Bazes kodas, 8 - Mato vnt., 9 - Bazine kaina, 10 - Pozymis
        Dim vData As String()
        Dim b0 As Double
        Dim t1 As String = ""
        Dim lRow As Long

        ' By the indexes read below, fields 6, 7, 8, 9 and 11 identify the sheet row, fields 1 to
        ' 4 are the new values, and fields 5 and 10 scale the base norm.
        vData = Split(s, "|")
        b0 = 1


        With WorkbookView1.ActiveWorksheet
            ' The search starts below dFromExtracts_StartRow, so a MoveToTop or MoveNextSection
            ' reply must have set it first.
            lRow = dFromExtracts_StartRow + 1
            ' With sections on, the loop continues while cPozymis is below 1000 or from 2000 to
            ' 3999, so it ends at the next value from 1000 to 1999 or at 4000 or more; with
            ' sections off, only 4000 or more ends it. Blank cells have Val 0 and are passed over.
            t1 = .Cells(lRow, .Cells("cPozymis").Column).Text
            ' Ieškoma eilutės, kurios naudojamų resursų eilutę atnaujinam
            Do While (dFromExtracts_Sections And ((Val(t1) < 1000) Or (Val(t1) >= 2000 And Val(t1) < 4000))) _
                Or (Not (dFromExtracts_Sections) And Val(t1) < 4000)

                ' Only rows whose cPozymis lies strictly between 0 and 100 are compared, and every
                ' such row matching all five fields is updated, not just the first.
                If 0 < Val(t1) And Val(t1) < 100 Then
                    If .Cells(lRow, .Cells("cPavadinimas").Column).Text = vData(6) _
                    And .Cells(lRow, .Cells("cKodas").Column).Text = vData(7) _
                    And .Cells(lRow, .Cells("cMatoVnt").Column).Text = vData(8) _
                    And MyCDbl(.Cells(lRow, .Cells("cKaina").Column).Value) = MyCDbl(vData(9)) _
                    And .Cells(lRow, .Cells("cPozymis").Column).Text = vData(11) _
                    Then

                        ' Naudojamų kiekis pagal bazinę normą gali būti skirtingas dėl tranportavimo išlaidų
                        If vData(5) <> vData(10) Then
                            ' When the two texts differ, the norm is multiplied by field 5 over
                            ' field 10: a norm of 2 with 12 and 10 becomes 2.4. Writing through
                            ' FormulaR1C1 replaces any formula in the cell with the number.
                            .Cells(lRow, .Cells("cBazineNorma").Column).FormulaR1C1 = .Cells(lRow, .Cells("cBazineNorma").Column).Value * (CDbl(vData(5)) / CDbl(vData(10)))
                        End If

                        ' Įrašoma nauja kaina ir kt.
                        .Cells(lRow, .Cells("cPavadinimas").Column).FormulaR1C1 = vData(1)
                        .Cells(lRow, .Cells("cKodas").Column).FormulaR1C1 = vData(2)
                        .Cells(lRow, .Cells("cMatoVnt").Column).FormulaR1C1 = vData(3)

                        ' GoalSeek changes the V cell of the same row until cKaina equals field 4.
                        ' Cells is zero-based while the A1 text is one-based, so row index 14 is
                        ' V15.
                        If Not .Cells(lRow, .Cells("cKaina").Column).GoalSeek(CDbl(vData(4)), WorkbookView1.ActiveWorksheet.Cells("V" & lRow + 1)) Then
                            My.Forms.myInputMessageBox.MyMessageBox("Dėmesio!", "Tikslinis perskaičiavimas nepavyko.", "", "")
                        End If
                        .Cells(lRow, .Cells("cKainosKodas").Column).FormulaR1C1 = "199999000"
                        ' The coefficient receives cKaina's value after the goal seek, whether or
                        ' not it reached the target.
                        .Cells(lRow, .Cells("cKainosKoef").Column).FormulaR1C1 = .Cells(lRow, .Cells("cKaina").Column).Value
                        ' A red font over the whole row marks each row this reply changed.
                        .Cells(lRow, 1).EntireRow.Font.Color = System.Drawing.Color.Red

                    End If
                End If

                lRow = lRow + 1
                t1 = .Cells(lRow, .Cells("cPozymis").Column).Text
            Loop
        End With

    End Sub

    ''' <summary>
    ''' Reloads a ribbon page's lists each time it is selected: currencies and cost levels for
    ''' pageKainos, templates for RibbonPage6.
    ''' </summary>
    Private Sub RibbonControl_SelectedPageChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RibbonControl.SelectedPageChanged
        Dim af As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        Dim sTemp As String

        If RibbonControl.SelectedPage.Name = "pageKainos" Then
            ' The AppStarting cursor shows while the currency download runs. A currency error only
            ' shows a message, so cost levels still load.
            Me.Cursor = Cursors.AppStarting
            Try
                LoadCurrencies()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            LoadKainuLygiai()
            Me.Cursor = Cursors.Default
        ElseIf RibbonControl.SelectedPage.Name = "RibbonPage6" Then

            ' Templates are named samata.<name>.xls and only <name> is listed. For
            ' "samata.Namai.xls", Mid from position 8 gives "Namai.xls", and dropping four
            ' characters gives "Namai".
            af = My.Computer.FileSystem.GetFiles(Directory.GetParent(Application.StartupPath).FullName & "\Templates\", FileIO.SearchOption.SearchTopLevelOnly, "samata.*.xls")
            ' With no template found, the combo keeps its old entries and selection.
            If af.Count > 0 Then
                RepositoryItemComboBox6.Items.Clear()

                For Each s As String In af
                    ' Last path segment, the file name.
                    sTemp = Split(s, IO.Path.DirectorySeparatorChar)(UBound(Split(s, IO.Path.DirectorySeparatorChar)))
                    sTemp = Mid(sTemp, Len("Samata") + 2, 999)
                    sTemp = Strings.Left(sTemp, Len(sTemp) - 4)
                    RepositoryItemComboBox6.Items.Add(sTemp)
                Next
                BarEditItem5.EditValue = RepositoryItemComboBox6.Items.Item(0)
            End If

        End If

    End Sub

    Private Sub bRefresh_Valiuta_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bRefresh_Valiuta.ItemClick
        Dim c As Double

        ' The -1 string that bEdit_Currencies_EditValueChanged leaves for an unknown rate converts
        ' to -1 here.
        c = Val(CDbl(bEdit_kursas.EditValue))
        ' A zero rate, or the -1 left when the currency's rate was not found, leaves the sheet unchanged.
        If c > 0 Then
            With WorkbookView1
                Try
                    Call SaveForUndo()
                    .GetLock()
                    .ActiveWorksheet.Cells("Valiuta_Kursas").FormulaR1C1 = c
                    ' The code is the first space-separated word of the combo text, such as USD
                    ' from an entry starting with USD.
                    .ActiveWorksheet.Cells("Valiuta_Kodas").FormulaR1C1 = Split(CStr(bEdit_Currencies.EditValue))(0)
                    ' The heading sum gets the code as a literal suffix: code EUR gives the format
                    ' 0,00 "EUR".
                    .ActiveWorksheet.Cells("SumaAntrasteje").NumberFormat = "0,00 """ & .ActiveWorksheet.Cells("Valiuta_Kodas").Value & """"
                Catch ex As Exception
                    MsgBox("Klaida bandant priskirti valiutą: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
                Finally
                    .ReleaseLock()
                End Try
            End With
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when a stream to a fixed web address opens; any exception, whatever its
    ''' cause, gives False. The client and the stream are both disposed on leaving.
    ''' </summary>
    Public Function IsConnectedToInternet() As Boolean
        Try
            Using WC As New WebClient()
                Using WC.OpenRead("http://www.vendor-site.example")
                    Return True
                End Using
            End Using
        Catch
            Return False
        End Try
    End Function


    Public Sub LoadCurrencies()
        Dim sCurrency, sLangg As String
        Dim url As String
        Dim xmlResult As String
        Dim k As Long
        Dim item As String()

        ' Offline nothing changes: the combo keeps its items and stays enabled.
        If IsConnectedToInternet() Then
            Try

                url = "http://webservices.lb.lt/ExchangeRates/ExchangeRates.asmx/getListOfCurrencies"
                Dim webClient As New System.Net.WebClient
                webClient.Encoding = System.Text.Encoding.UTF8
                xmlResult = webClient.DownloadString(url)
                sCurrency = ""
                sLangg = ""


                ' Pirmiausia įdedam LTL ir sudedam kursą 1

                RepositoryItemComboBox5.Items.Clear()
                ' LTL is first in the list whenever the download succeeds, with a rate of 1.
                RepositoryItemComboBox5.Items.Add("LTL Lietuvos litas")
                bEdit_kursas.EditValue = 1

                ' Parsing is line-based. A line starting with <currency> gives the code through
                ' GetTValue, then lines are skipped to the next Lithuanian description, whose text
                ' completes an entry of code, space and description.
                item = Split(xmlResult, vbLf)
                k = 0
                Do While k < UBound(item)
                    If Strings.Left(Trim(item(k)), 10) = "<currency>" Then
                        sCurrency = GetTValue(Trim(item(k)))
                        k = k + 1
                        Do Until Strings.Left(Trim(item(k)), Len("<description lang=""lt"">")) = "<description lang=""lt"">"
                            k += 1
                        Loop
                        sLangg = GetTValue(Trim(item(k)))
                        RepositoryItemComboBox5.Items.Add(sCurrency & " " & sLangg)
                    End If
                    k = k + 1
                Loop
                ' Choosing the first entry, LTL, matches the rate of 1 set above;
                ' bEdit_Currencies_EditValueChanged also gives 1 for LTL.
                bEdit_Currencies.EditValue = RepositoryItemComboBox5.Items.Item(0)

            Catch e As Exception
                ' Any download or parsing error disables the currency selector instead of showing
                ' a message.
                bEdit_Currencies.Enabled = False
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Sets bEdit_kursas from the first word of the chosen currency: a fixed 3.4528 for EUR, 1 for
    ''' LTL, otherwise 3.4528 divided by the amount that the rate service lists for that code.
    ''' </summary>
    Private Sub bEdit_Currencies_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bEdit_Currencies.EditValueChanged
        Dim url As String
        Dim xmlResult As String
        Dim item As String()
        Dim k As Integer
        Dim kursHelper As String


        If Split(CStr(bEdit_Currencies.EditValue))(0) = "EUR" Then
            bEdit_kursas.EditValue = 3.4528
            Exit Sub
        End If
        ' LTL, which the rate list doesn't hold, keeps its rate 1 without any download.
        If Split(CStr(bEdit_Currencies.EditValue))(0) = "LTL" Then
            bEdit_kursas.EditValue = 1
            Exit Sub
        End If

        url = "http://webservices.lb.lt/FxRates/FxRates.asmx/getCurrentFxRates?tp=LT"
        Dim webClient As New System.Net.WebClient
        webClient.Encoding = System.Text.Encoding.UTF8
        ' Offline or with the rate service down, an empty answer leaves the rate at -1 below, as
        ' for a currency not found.
        Try
            xmlResult = webClient.DownloadString(url)
        Catch ex As Exception
            xmlResult = ""
        End Try
        item = Split(xmlResult, vbLf)

        ' The feed is read line by line, and the line after the one holding <Ccy>CODE</Ccy> is
        ' taken as its <Amt> line.
        For k = 0 To UBound(item)
            If InStr(item(k), "<Ccy>" & Split(CStr(bEdit_Currencies.EditValue))(0) & "</Ccy>") > 0 Then

                kursHelper = item(k + 1)
                kursHelper = Replace(kursHelper, "<Amt>", "")
                kursHelper = Replace(kursHelper, "</Amt>", "")
                ' The dot becomes a comma so that the implicit String-to-Double conversion in the
                ' division reads the amount as a decimal where the comma is the separator.
                kursHelper = Replace(kursHelper, ".", ",")

                ' An amount of 1.25 gives 3.4528 / 1.25 = 2.76224.
                bEdit_kursas.EditValue = (3.4528 / kursHelper)

                Exit Sub
            End If
        Next
        bEdit_kursas.EditValue = "-1"

    End Sub

    ''' <summary>
    ''' Fills the cost level combo from every KainuLygiai row in dblist.db3 in Prioritetas order,
    ''' enabled or not, and selects the first entry.
    ''' </summary>
    Public Sub LoadKainuLygiai()
        Dim sqlConnection1 As Data.SQLite.SQLiteConnection
        Dim sqlCmd As Data.SQLite.SQLiteCommand
        Dim sqlReader As Data.SQLite.SQLiteDataReader
        Dim KainuLygiaiName As String = ""
        Dim KainuLygiaiType As String = "S"
        Dim strServer As String

        strServer = System.IO.Directory.GetParent(System.Windows.Forms.Application.StartupPath).FullName
        ' Same UNC backslash doubling as in SetInitialCostLevel.
        If InStr(strServer, "\\") > 0 And InStr(strServer, "\\\\") = 0 Then
            strServer = Replace(strServer, "\\", "\\\\")
        End If

        ' Visas prisijungimo prie bazės dalykas
        sqlConnection1 = New Data.SQLite.SQLiteConnection
        sqlConnection1.ConnectionString = "Data Source=" & strServer & "\DATABASES\dblist.db3;Read Only=True"
        sqlConnection1.Open()
        sqlCmd = New SQLite.SQLiteCommand
        sqlCmd = sqlConnection1.CreateCommand

        ' Informacijos įrašymas į klasifikaciją
        sqlCmd.CommandText = "SELECT * FROM KainuLygiai ORDER BY Prioritetas"
        sqlCmd.ExecuteNonQuery()
        sqlReader = sqlCmd.ExecuteReader

        RepositoryItemComboBox4.Items.Clear()
        Do While sqlReader.Read()
            ' GetCostLevelName receives the open connection and columns 0 and 1 of the row. A row
            ' is listed only if KainuLygiaiName is non-empty afterwards, as text of the form name
            ' [KainuLygioKodas, BazesKodas].
            GetCostLevelName(sqlConnection1, sqlReader.Item(0), sqlReader.Item(1), KainuLygiaiName, KainuLygiaiType)
            If KainuLygiaiName <> "" Then
                RepositoryItemComboBox4.Items.Add(KainuLygiaiName & " [" & sqlReader.Item("KainuLygioKodas") & ", " & sqlReader.Item("BazesKodas") & "]")
            End If
        Loop
        sqlCmd.Dispose()
        sqlConnection1.Close()

        bEdit_CostLevels.EditValue = RepositoryItemComboBox4.Items.Item(0)

    End Sub


End Class
