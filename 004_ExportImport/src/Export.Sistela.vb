Imports System.Windows.Forms
Imports System.Globalization
Imports System.Math
Imports System.Data.OleDb
Imports SpreadsheetGear
Imports System.Drawing

Partial Module Export
    ''' <summary>
    ''' Exports the active worksheet of frmSPG into six FoxPro tables in the folder of FileName.
    ''' Each table is named by a one-letter prefix plus the file name. Nothing is written unless the
    ''' frmSistela dialog returns OK. The worksheet is read in several separate passes from the row
    ''' under cPavadinimas. Each pass stops at the first row whose cPozymis value is 4000 or more.
    ''' </summary>
    Public Sub Export_Sistela(ByVal FileName As String)
        ' Spaces and other non-word characters are removed from the file name, apart from its
        ' extension, because the name, with a one-letter prefix,
        ' becomes an unquoted table name in every INSERT below. A space would split that name in
        ' the SQL text.
        FileName = FileIO.FileSystem.GetParentPath(FileName) & "\" & System.Text.RegularExpressions.Regex.Replace(System.IO.Path.GetFileNameWithoutExtension(Replace(FileIO.FileSystem.GetName(FileName), " ", "")), "\W", "") & System.IO.Path.GetExtension(FileName)
        ' conn is opened only after the dialog returns OK and all six template copies succeed.
        ' Once the main Try below is entered, the Finally block closes it on every path out, so
        ' the DBF files are not left held by this method after a failed pass.
        Dim conn As OleDb.OleDbConnection
        ' These three variables are reused many times. Each insert takes a fresh command from
        ' conn.CreateCommand and assigns it to one of them, so no parameter list carries over from
        ' one row or one table to the next.
        Dim cmd1, cmd2, cmd3 As OleDb.OleDbCommand
        ' KURSAS holds the currency rate read once from the Valiuta_Kursas cell. The converted
        ' prices in the d and p tables are divided by it, so a rate of 2 halves each such sheet
        ' price and a rate of 1 leaves it unchanged.
        Dim KURSAS As Double
        ' sqlp1 names the target columns and qpav holds one ? marker for each of them. Both are
        ' rebuilt before each table's pass, and they must always change together, because the
        ' provider fills columns from markers strictly by position.
        Dim sqlp1 As String
        Dim qpav As String
        ' nKiekis numbers the codes generated for blank cKodas cells. It starts at 0 for each run
        ' and is shared by the labour, material and addition branches, so the first blank code met
        ' anywhere in the run becomes "0000001".
        Dim nKiekis As Integer
        Dim ic As String = frmMainMinimal.Button2.Tag
        Dim icp As String = GetCode(ic, 0)
        Dim ics As String = GetCode(ic, 1)
        Dim icrs As String = GetCode(ic, 2)

        ' Pre-fills the dialog from the named cells Kompleksas, Objektas and Samata. Any failure
        ' is swallowed, so a missing name leaves that box and the ones after it as they were.
        With frmSistela
            ' The lock keeps other threads away from the workbook set while the three named cells
            ' are read. The Finally below releases it before the dialog opens, so the lock is not
            ' held while the dialog waits for input.
            frmSPG.WorkbookView1.GetLock()
            Try
                ' Cells(0, 0) picks the top-left cell of the named range, so a name that covers
                ' several cells still yields one value. An empty cell converts to an empty string,
                ' which clears the box rather than failing.
                .TextBox2.Text = frmSPG.WorkbookView1.ActiveWorksheet.Cells("Kompleksas").Cells(0, 0).Value
                .TextBox3.Text = frmSPG.WorkbookView1.ActiveWorksheet.Cells("Objektas").Cells(0, 0).Value
                ' TextBox5 later names the estimate header row in the n table, TextBox3 the object
                ' header row and TextBox2 the complex header row. Unless the user edits them in
                ' the dialog, these named cells become those three names.
                .TextBox5.Text = frmSPG.WorkbookView1.ActiveWorksheet.Cells("Samata").Cells(0, 0).Value
            Catch ex As Exception
            Finally
                frmSPG.WorkbookView1.ReleaseLock()
            End Try
        End With

        With frmSistela
            ' Cancelling the dialog ends the method with nothing copied or written.
            If .ShowDialog() = (DialogResult.OK) Then
                ' Sys0301k holds the template folder path ending in a backslash, so each
                ' template's subfolder and file name can be appended to it directly.
                Dim Sys0301k As String
                ' Templates are read from the TEMPLATES folder next to the parent of the startup
                ' folder.
                Sys0301k = FileIO.FileSystem.GetParentPath(Application.StartupPath) & "\Templates\"

                Try
                    ' Each template is copied over any earlier export of the same name (overwrite
                    ' is True), so every run starts from empty template tables. The prefixes d, p,
                    ' s, n and t must match the INSERT targets below.
                    FileIO.FileSystem.CopyFile(Sys0301k & "SISTELA\FDAR.DBF", FileIO.FileSystem.GetParentPath(FileName) & "\d" & FileIO.FileSystem.GetName(FileName), True)
                    FileIO.FileSystem.CopyFile(Sys0301k & "SISTELA\FPOR.DBF", FileIO.FileSystem.GetParentPath(FileName) & "\p" & FileIO.FileSystem.GetName(FileName), True)
                    FileIO.FileSystem.CopyFile(Sys0301k & "SISTELA\NSAM.DBF", FileIO.FileSystem.GetParentPath(FileName) & "\s" & FileIO.FileSystem.GetName(FileName), True)
                    FileIO.FileSystem.CopyFile(Sys0301k & "SISTELA\NSUV.DBF", FileIO.FileSystem.GetParentPath(FileName) & "\n" & FileIO.FileSystem.GetName(FileName), True)
                    ' The o copy receives no INSERT anywhere in this method, so it leaves the
                    ' export as an unchanged copy of OBJS.DBF.
                    FileIO.FileSystem.CopyFile(Sys0301k & "SISTELA\OBJS.DBF", FileIO.FileSystem.GetParentPath(FileName) & "\o" & FileIO.FileSystem.GetName(FileName), True)
                    FileIO.FileSystem.CopyFile(Sys0301k & "SISTELA\STSA.DBF", FileIO.FileSystem.GetParentPath(FileName) & "\t" & FileIO.FileSystem.GetName(FileName), True)

                Catch er As Exception
                    ' A failed copy is reported and the export stops, because the inserts below
                    ' need every template table.
                    MsgBox(er.Message)
                    ' Leaving here happens before the connection is opened and before the sheet
                    ' lock is taken, so there is nothing to release. Copies that succeeded before
                    ' the failing one stay on disk.
                    Exit Sub
                End Try
                ' Runs before the first MVNTCODE lookup below.
                LoadMVNT()
                ' With VFPOLEDB the data source is a folder and each DBF file in it is a table.
                ' That is why the table names below carry no path.
                conn = New OleDb.OleDbConnection("Provider=VFPOLEDB.1;Data Source=" & FileIO.FileSystem.GetParentPath(FileName) & ";codepage=1252")
                ' Open runs outside the main Try. If it throws, the method ends at once with the
                ' template copies in place, no lock taken and no Finally to run.
                conn.Open()
                ' nbook stays Nothing until the grouping pass creates the scratch workbook set.
                ' That lets the Finally block tell whether there is a scratch set to close when an
                ' error strikes in an earlier pass.
                Dim nbook As IWorkbookSet = Nothing
                ' bLocked becomes True only after GetLock has returned. The Finally block tests
                ' it, so the lock is released only when this method actually took it.
                Dim bLocked As Boolean = False
                Try
                Dim Worksheet_ As IWorksheet
                sqlp1 = ""
                qpav = ""
                ' This value of 1 is overwritten by the cell read below. A rate cell holding text
                ' that is not a number throws during that read, and the export then ends through
                ' the Finally block before any d row is written.
                KURSAS = 1
                nKiekis = 0
                ' Worksheet_ is used for the marker reads and the named-cell row lookups, while
                ' most field values are read through frmSPG.WorkbookView1.ActiveWorksheet. Both
                ' refer to one sheet only as long as the active sheet does not change while the
                ' export runs.
                Worksheet_ = ExportImport.frmSPG.WorkbookView1.ActiveWorksheet()
                ' Every MsgBox raised by the passes below is shown while this lock is held. The
                ' user must close each message before the export goes on.
                frmSPG.WorkbookView1.GetLock()
                bLocked = True
                ' The rate is read once and divides every converted price below. The lock taken
                ' here stays in place for all reads and all writes back to the sheet, until the
                ' release at the end.
                KURSAS = frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kursas").Value
                ' cr starts at 0 and is raised at each blank-marker row, so the first priced line
                ' in the sheet is numbered 1, the second 2, and so on through the whole first
                ' pass.
                Dim nr, cr As Long
                nr = 0
                cr = 0
                ' fskyr is set only at blank-marker rows and is cleared once the extra zero row
                ' has been written. It therefore concerns only the row directly under a priced
                ' line.
                Dim fskyr As Boolean
                fskyr = False
                ' nskyrius counts the section headers seen so far in the current pass. Every pass
                ' resets it to 0 before it starts, so each table numbers its sections from the top
                ' of the sheet in the same way.
                Dim nskyrius As Integer
                nskyrius = 0
                ' kpozymis and dprice are set at each blank-marker row and read by the resource
                ' rows after it. Their values therefore always belong to the most recent priced
                ' line above the row being written.
                Dim kpozymis As String = ""
                Dim dprice As String = ""

                ' Column list for the d table. Each insert in the first pass must supply one value
                ' per column, in this order.
                sqlp1 = "[KOMPLEKSAS],[OBJEKTAS],[RANGOVAS],[SAMATA],[SKYRIUS],[SUSDARB1],[SAM_EILUTE],[DET_EILUTE],[GRUP],[IKAINIS],[K1],[K2],[K3],[K4],[KODAS],[MATO_PAV],[KIEKIS],[NORMA],[KAINA],[VERTE],[PAVADIN],[NGR4],[KODSUS],[MVNTSUS],[KOEFSUS],[K5],[KAINBEK5],[VNTKAIN],[DETEIL1],[SUS1],[MVNTS1],[KOEF1],[FIZKIE1],[SUS2],[KOEF2],[FIZKIE2],[POZYS],[POSU],[VYKDYTOJAS],[SDET_EIL],[SDET_EI1],[XSAMATA],[XSKYRIUS],[K6],[PRIDPOZ],[FIKAINIS],[FKIEKIS],[TABR],[PGRAFA],[PSTORIS]"
                ' sqlp1 names 50 columns, and qpav must hold the same number of markers. Each of
                ' the five d branches adds exactly 50 parameters in sqlp1 order.
                qpav = "?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?"
                Dim lpavadinimas As String
                ' The table name is the file name without ".dbf", so "d" plus this name resolves
                ' to the DBF copied above.
                lpavadinimas = Replace(FileIO.FileSystem.GetName(FileName), ".dbf", "")
                ' Data rows begin directly under the row of the named cell cPavadinimas. Every
                ' pass restarts from here.
                Dim nEil As Long = Worksheet_.Cells("cPavadinimas").Row + 1
                Dim poz2 As String
                ' poz2 is read through Text, which is the marker as displayed. A marker such as
                ' "4000-02" therefore keeps its dash and suffix for the tests below.
                poz2 = Worksheet_.Cells(nEil, Worksheet_.Cells("cPozymis").Column).Text
                ' Val reads the leading number of the marker text: "" gives 0, "25" gives 25, and
                ' "4000-02" gives 4000. The first row reading 4000 or more ends the pass.
                Do While Val(poz2) < 4000 'supsleiziam eilutes iki pabaigos
                    ' A blank marker marks the row of a priced line. The rows under it, up to the
                    ' next blank marker, are its resources, and they take their row number,
                    ' IKAINIS and "I"/"S" flag from this row.
                    If poz2 = "" Then 'randam naujo skyriaus pradzia

                        ' nr stays 0 in this method, so cr steps by one at each blank-marker row.
                        ' All resource rows under a line share that line's cr in SAM_EILUTE and
                        ' DET_EILUTE.
                        cr = cr + nr + 1
                        ' When this returns True, the next row enters the labour branch whatever
                        ' its marker is, and one extra zero labour line is inserted ahead of it.
                        ' Blank-marker rows are tested first, so the flag never applies to the
                        ' start of another line.
                        fskyr = NeedToForceDJ(nEil)
                        Try
                            ' Each insert builds a new command on the shared connection. The
                            ' parameters added below belong only to this row's INSERT and are not
                            ' shared with any other row.
                            cmd1 = conn.CreateCommand()

                            With cmd1
                                .CommandType = CommandType.Text
                                ' The provider binds the ? markers by position, so the names given
                                ' to Add and AddWithValue are only labels. The Add calls must
                                ' follow sqlp1 column by column, with one call per marker in qpav.
                                ' Moving, adding or dropping a single Add shifts every later value
                                ' into the wrong column.
                                .CommandText = "INSERT INTO d" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"
                                ' Every insert in every pass takes KOMPLEKSAS from the trimmed
                                ' TextBox1, so all rows of all five written tables carry the same
                                ' value.
                                .Parameters.Add("KOMPLEKSAS", OleDbType.[Char]).Value = Trim(frmSistela.TextBox1.Text)
                                ' Val turns empty or non-numeric text into 0, so a blank field
                                ' writes 0 rather than failing.
                                .Parameters.AddWithValue("OBJEKTAS", Val(Trim(frmSistela.TextBox4.Text)))
                                ' Val skips spaces, so TextBox7 reads the same here as the trimmed
                                ' boxes beside it. Example: " 12 " gives 12, and an empty box
                                ' gives 0.
                                .Parameters.AddWithValue("RANGOVAS", Val(frmSistela.TextBox7.Text))
                                .Parameters.AddWithValue("SAMATA", Val(Trim(frmSistela.TextBox6.Text)))
                                ' Lines that come before the first section header are filed under
                                ' section 1, the first header's own number, as the n and t tables
                                ' number sections from 1. The counter itself stays a header count.
                                .Parameters.AddWithValue("SKYRIUS", Max(nskyrius, 1))
                                .Parameters.AddWithValue("SUSDARB1", 0)
                                ' Both row-number columns get the same counter, so the detail line
                                ' and its resources share one row number.
                                .Parameters.Add("SAM_EILUTE", OleDbType.Numeric).Value = cr
                                .Parameters.Add("DET_EILUTE", OleDbType.Numeric).Value = cr

                                ' GRUP tells the d row type: 10 for the priced line, 20 for rows
                                ' that take the labour branch, 30 for markers 20 to 69 and 90 to
                                ' 99, and 40 for markers 70 to 89.
                                .Parameters.AddWithValue("GRUP", 10)
                                ' Only the first space-separated word of the line's code is used,
                                ' and it is kept in dprice. Every resource row up to the next
                                ' blank-marker row writes the same IKAINIS. Resource rows before
                                ' the first line get an empty value.
                                dprice = Split(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKodas").Column).Value)(0)
                                .Parameters.AddWithValue("IKAINIS", dprice)
                                ' The line row keeps all of K1 to K4 at 1. Resource rows put
                                ' cKoefNormai into one of them instead: K1 for labour-branch rows,
                                ' K3 for markers 20 to 69 and 90 to 99, and K2 for markers 70 to
                                ' 89.
                                .Parameters.AddWithValue("K1", 1)
                                .Parameters.AddWithValue("K2", 1)
                                .Parameters.AddWithValue("K3", 1)
                                .Parameters.AddWithValue("K4", 1)
                                ' A line gets "I" only when the row under it has marker exactly 90
                                ' and the row after that is blank or has a marker of 100 or more.
                                ' In other words, the single resource is the 90 row. Example:
                                ' blank, "90", blank gives "I"; blank, "90", "25" gives "S".
                                ' kpozymis keeps its value until the next blank-marker row.
                                If Val(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil + 1, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column).Text) = 90 And (Val(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil + 2, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column).Text) >= 100 Or Val(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil + 2, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column).Text) = 0) Then
                                    kpozymis = "I"
                                Else
                                    kpozymis = "S"
                                End If
                                ' In the line row KODAS carries the "I" or "S" flag. In resource
                                ' rows the same column holds the resource's own code, taken from
                                ' cKodas or cBazineNorma or generated.
                                .Parameters.AddWithValue("KODAS", kpozymis)

                                ' CheckBox1 decides upper-casing. When it is checked, units and
                                ' resource names are sent through UCase, and the line name is
                                ' passed to sis_FixPavadin with the box state.
                                If frmSistela.CheckBox1.Checked Then
                                    .Parameters.AddWithValue("MATO_PAV", UCase(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMatoVnt").Column).Value))
                                Else
                                    .Parameters.AddWithValue("MATO_PAV", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMatoVnt").Column).Value)
                                End If
                                ' CDbl throws on non-numeric text. The Catch below then reports
                                ' the sheet row and skips only this insert, and the loop goes on.
                                .Parameters.AddWithValue("KIEKIS", CDbl(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKiekis").Column).Value))
                                ' NORMA is the fixed number 70 for every line row, whatever the
                                ' sheet holds. The s rows and the n rows write the same 70 into
                                ' K6.
                                .Parameters.AddWithValue("NORMA", 70)
                                ' KAINA and VERTE for the line come from the row below it, in the
                                ' cSpecif and cSezon columns, not from the line's own row.
                                .Parameters.AddWithValue("KAINA", CDbl(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil + 1, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cSpecif").Column).Value))
                                .Parameters.AddWithValue("VERTE", CDbl(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil + 1, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cSezon").Column).Value))
                                ' The line name passes through sis_FixPavadin together with the
                                ' CheckBox1 state. Resource rows, by contrast, upper-case their
                                ' names directly with UCase.
                                .Parameters.AddWithValue("PAVADIN", sis_FixPavadin(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).Value, frmSistela.CheckBox1.Checked))

                                ' From NGR4 to KAINBEK5 the line row writes fixed values. The
                                ' material, addition and equipment branches fill KODSUS, MVNTSUS,
                                ' KOEFSUS, K5 and KAINBEK5 from the sheet instead.
                                .Parameters.AddWithValue("NGR4", 0)
                                .Parameters.AddWithValue("KODSUS", "")
                                .Parameters.AddWithValue("MVNTSUS", 0)
                                .Parameters.AddWithValue("KOEFSUS", 0)
                                .Parameters.AddWithValue("K5", 1)
                                .Parameters.AddWithValue("KAINBEK5", 0)

                                ' From VNTKAIN to PSTORIS every d branch writes the same fixed
                                ' values in the same order. A new d column at this end of sqlp1
                                ' needs one more Add in each of the five branches and one more
                                ' marker in qpav.
                                .Parameters.Add("VNTKAIN", OleDbType.Double).Value = 0
                                .Parameters.Add("DETEIL1", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("SUS1", OleDbType.[Char]).Value = ""
                                .Parameters.Add("MVNTS1", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("KOEF1", OleDbType.Double).Value = 0
                                .Parameters.Add("FIZKIE1", OleDbType.Double).Value = 0
                                .Parameters.Add("SUS2", OleDbType.[Char]).Value = ""
                                .Parameters.Add("KOEF2", OleDbType.Double).Value = 0
                                .Parameters.Add("FIZKIE2", OleDbType.Double).Value = 0
                                .Parameters.Add("POZYS", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("POSU", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("VYKDYTOJAS", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("SDET_EIL", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("SDET_EI1", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("XSAMATA", OleDbType.[Char]).Value = ""
                                .Parameters.Add("XSKYRIUS", OleDbType.[Char]).Value = ""
                                .Parameters.Add("K6", OleDbType.Double).Value = 1
                                .Parameters.Add("PRIDPOZ", OleDbType.[Char]).Value = ""
                                .Parameters.Add("FIKAINIS", OleDbType.[Char]).Value = ""
                                .Parameters.Add("FKIEKIS", OleDbType.Double).Value = 0
                                .Parameters.Add("TABR", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("PGRAFA", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("PSTORIS", OleDbType.Double).Value = 0

                                ' The insert runs only after all 50 parameters are in place. An
                                ' exception from any cell read above skips it, so a d row is
                                ' written whole or not at all.
                                cmd1.ExecuteNonQuery()
                            End With

                        Catch er As Exception
                            ' Each row has its own Try, so a failed insert loses only that row.
                            ' The tables keep everything written so far, and the export continues.
                            MsgBox("Klaida eilutėje " & nEil & ": " & er.Message)
                        End Try


                    ElseIf Val(poz2) < 20 Or fskyr Then  'randam darbo užmokestį
                        Try

                            cmd2 = conn.CreateCommand()

                            With cmd2
                                .CommandType = CommandType.Text
                                ' This branch writes into the same d table with the same 50-column
                                ' list as the line row. Only the values and their sources differ.
                                .CommandText = "INSERT INTO d" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"
                                .Parameters.Add("KOMPLEKSAS", OleDbType.[Char]).Value = Trim(frmSistela.TextBox1.Text)
                                .Parameters.AddWithValue("OBJEKTAS", Val(Trim(frmSistela.TextBox4.Text)))
                                .Parameters.AddWithValue("RANGOVAS", Val(frmSistela.TextBox7.Text))
                                .Parameters.AddWithValue("SAMATA", Val(Trim(frmSistela.TextBox6.Text)))
                                .Parameters.AddWithValue("SKYRIUS", Max(nskyrius, 1))
                                .Parameters.AddWithValue("SUSDARB1", 0)
                                .Parameters.Add("SAM_EILUTE", OleDbType.Numeric).Value = cr
                                .Parameters.Add("DET_EILUTE", OleDbType.Numeric).Value = cr

                                .Parameters.AddWithValue("GRUP", 20)
                                .Parameters.AddWithValue("IKAINIS", dprice)
                                ' K1 receives cKoefNormai as the cell holds it. AddWithValue then
                                ' types the parameter from the value, so a number goes as a double
                                ' and text goes as a string.
                                .Parameters.AddWithValue("K1", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKoefNormai").Column).Value)
                                .Parameters.AddWithValue("K2", 1)
                                .Parameters.AddWithValue("K3", 1)
                                .Parameters.AddWithValue("K4", 1)
                                Dim ksuskod As String
                                If fskyr Then
                                    ' A forced row never reads cBazineNorma, so its code is always
                                    ' blank at the test below and it always receives a generated
                                    ' number.
                                    ksuskod = ""
                                Else
                                    ' The labour code comes from the cBazineNorma column, not from
                                    ' cKodas. A numeric cell turns into text in the current
                                    ' culture, so 2.5 becomes "2,5" where the comma is the decimal
                                    ' separator, and the next step makes it "2.5" again.
                                    ksuskod = frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cBazineNorma").Column).Value
                                End If

                                ' Commas become dots so that the norm code keeps one decimal
                                ' separator whatever the sheet locale shows.
                                ksuskod = Replace(ksuskod, ",", ".")
                                If Trim(ksuskod) = "" Then
                                    ' A blank code is replaced by a seven-digit number from
                                    ' nKiekis. Example: the 12th generated code is "0000012". One
                                    ' counter serves the labour, material and addition branches,
                                    ' so generated codes are unique within one export run.
                                    nKiekis = nKiekis + 1
                                    ' Past 9999999 only the last seven digits are kept. Example: a
                                    ' counter of 12345678 gives "2345678".
                                    ksuskod = Right("0000000" & nKiekis, 7)
                                    ' The generated code is written into the user's sheet, in the
                                    ' cKodas cell of this row. The sheet keeps it after the
                                    ' export, and any later pass that reads cKodas sees it as the
                                    ' row's code.
                                    frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKodas").Column).FormulaR1C1 = ksuskod
                                    ' The font is set to white, and the code stays in the cell as
                                    ' its value.
                                    frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKodas").Column).Font.Color = System.Drawing.Color.White

                                End If
                                .Parameters.AddWithValue("KODAS", ksuskod)

                                ' Labour rows always get this fixed unit text. cMatoVnt and
                                ' CheckBox1 are not read in this branch.
                                .Parameters.AddWithValue("MATO_PAV", "ŽM.VAL.")
                                If fskyr Then
                                    .Parameters.AddWithValue("KIEKIS", 0)
                                Else
                                    ' The quantity is passed as the cell's own value without
                                    ' conversion, so a number goes as a double and text goes as a
                                    ' string. The line row, by contrast, converts its quantity
                                    ' with CDbl.
                                    .Parameters.AddWithValue("KIEKIS", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKiekis").Column).Value)
                                End If
                                Dim drbnorma As Double = 0
                                'randam darbo normą
                                If Not fskyr AndAlso IsNumeric(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKodas").Column).Value) Then
                                    ' The norm is the last three characters of a numeric cKodas
                                    ' divided by 100. Example: "1234567" gives "567" and then
                                    ' 5.67. A non-numeric code, or a forced row, leaves the norm
                                    ' at 0.
                                    drbnorma = MyCDbl(Microsoft.VisualBasic.Right(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKodas").Column).Value, 3)) / 100
                                End If
                                ' For a forced row, or a cKodas that is not numeric, this writes
                                ' the initial 0.
                                .Parameters.AddWithValue("NORMA", drbnorma)
                                If fskyr Then
                                    .Parameters.AddWithValue("KAINA", 0)
                                Else
                                    ' The labour price is multiplied by 10 before the exchange
                                    ' rate is applied. Example: a base price of 4.5 at a rate of 2
                                    ' gives 22.5. Material, addition and equipment rows are only
                                    ' divided by the rate.
                                    .Parameters.AddWithValue("KAINA", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cBazineKaina").Column).Value * 10 / KURSAS)
                                End If

                                If fskyr Then
                                    .Parameters.AddWithValue("VERTE", 0)
                                Else
                                    ' VERTE here is the cSuma value as the sheet holds it. Of the
                                    ' labour-branch price fields, only KAINA is scaled by the
                                    ' rate.
                                    .Parameters.AddWithValue("VERTE", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value)
                                End If

                                ' Labour-branch rows carry an empty name, whatever cPavadinimas
                                ' holds.
                                .Parameters.AddWithValue("PAVADIN", "")

                                .Parameters.AddWithValue("NGR4", 0)
                                .Parameters.AddWithValue("KODSUS", "")
                                .Parameters.AddWithValue("MVNTSUS", 0)
                                .Parameters.AddWithValue("KOEFSUS", 0)
                                ' K5 takes cKoefKainai here and in the other three resource
                                ' branches. The line row writes K5 as 1.
                                .Parameters.AddWithValue("K5", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKoefKainai").Column).Value)

                                ' Labour-branch rows write 0 here. The material, addition and
                                ' equipment branches derive KAINBEK5 from cKaina and cKoefKainai.
                                .Parameters.AddWithValue("KAINBEK5", 0)


                                .Parameters.Add("VNTKAIN", OleDbType.Double).Value = 0
                                ' The label DETEIL does not match the column name DETEIL1. Binding
                                ' is positional, so only this line's place in the sequence decides
                                ' which column it fills.
                                .Parameters.Add("DETEIL", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("SUS1", OleDbType.[Char]).Value = ""
                                .Parameters.Add("MVNTS1", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("KOEF1", OleDbType.Double).Value = 0
                                .Parameters.Add("FIZKIE1", OleDbType.Double).Value = 0
                                .Parameters.Add("SUS2", OleDbType.[Char]).Value = ""
                                .Parameters.Add("KOEF2", OleDbType.Double).Value = 0
                                .Parameters.Add("FIZKIE2", OleDbType.Double).Value = 0
                                .Parameters.Add("POZYS", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("POSU", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("VYKDYTOJAS", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("SDET_EIL", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("SDET_EI1", OleDbType.[Integer]).Value = 0

                                .Parameters.Add("XSAMATA", OleDbType.[Char]).Value = ""
                                .Parameters.Add("XSKYRIUS", OleDbType.[Char]).Value = ""
                                .Parameters.Add("K6", OleDbType.Double).Value = 1
                                .Parameters.Add("PRIDPOZ", OleDbType.[Char]).Value = ""
                                .Parameters.Add("FIKAINIS", OleDbType.[Char]).Value = ""
                                .Parameters.Add("FKIEKIS", OleDbType.Double).Value = 0
                                .Parameters.Add("TABR", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("PGRAFA", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("PSTORIS", OleDbType.Double).Value = 0
                                cmd2.ExecuteNonQuery()
                                ' A forced row is written with zero quantity, norm, price and
                                ' value, and does not consume the sheet row. Stepping nEil back by
                                ' one means the increment at the loop end brings the loop back to
                                ' the same row. That row is then classified again by its own
                                ' marker, now with fskyr cleared. Removing the decrement would
                                ' drop the real row.
                                If fskyr Then
                                    nEil = nEil - 1
                                    fskyr = False
                                End If

                            End With

                        Catch er As Exception
                            MsgBox("Klaida eilutėje " & nEil & ": " & er.Message)
                        End Try

                    ElseIf Val(poz2) >= 20 And Val(poz2) < 70 Then  'randam medžiagas
                        Try

                            cmd3 = conn.CreateCommand()

                            With cmd3
                                .CommandType = CommandType.Text
                                .CommandText = "INSERT INTO d" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"
                                .Parameters.Add("KOMPLEKSAS", OleDbType.[Char]).Value = Trim(frmSistela.TextBox1.Text)
                                .Parameters.AddWithValue("OBJEKTAS", Val(Trim(frmSistela.TextBox4.Text)))
                                .Parameters.AddWithValue("RANGOVAS", Val(frmSistela.TextBox7.Text))
                                .Parameters.AddWithValue("SAMATA", Val(Trim(frmSistela.TextBox6.Text)))
                                .Parameters.AddWithValue("SKYRIUS", Max(nskyrius, 1))
                                .Parameters.AddWithValue("SUSDARB1", 0)
                                .Parameters.Add("SAM_EILUTE", OleDbType.Numeric).Value = cr
                                .Parameters.Add("DET_EILUTE", OleDbType.Numeric).Value = cr

                                ' GRUP 30 is shared with the rows 90 to 99 branch below, so the
                                ' two kinds of rows are not told apart by GRUP in the d table.
                                .Parameters.AddWithValue("GRUP", 30)
                                .Parameters.AddWithValue("IKAINIS", dprice)
                                .Parameters.AddWithValue("K1", 1)
                                .Parameters.AddWithValue("K2", 1)
                                ' Here cKoefNormai goes into K3, while K1, K2 and K4 stay at 1.
                                .Parameters.AddWithValue("K3", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKoefNormai").Column).Value)
                                .Parameters.AddWithValue("K4", 1)
                                Dim ksuskod As String
                                ' Codes are upper-cased and cut to 17 characters before the blank
                                ' test, so a code made only of spaces still gets a generated
                                ' number.
                                ksuskod = UCase(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKodas").Column).Value)

                                ' Example: a 20-character code keeps only its first 17 characters.
                                ' A shorter code is left as it is.
                                ksuskod = Left(ksuskod, 17)
                                If Trim(ksuskod) = "" Then
                                    nKiekis = nKiekis + 1
                                    ksuskod = Right("0000000" & nKiekis, 7)
                                    frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKodas").Column).FormulaR1C1 = ksuskod
                                    frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKodas").Column).Font.Color = System.Drawing.Color.White

                                End If
                                .Parameters.AddWithValue("KODAS", ksuskod)

                                If frmSistela.CheckBox1.Checked Then
                                    .Parameters.AddWithValue("MATO_PAV", UCase(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMatoVnt").Column).Value))
                                Else
                                    .Parameters.AddWithValue("MATO_PAV", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMatoVnt").Column).Value)
                                End If
                                ' Unlike the line row, which converts its quantity with CDbl,
                                ' resource quantities go through as the raw cell value.
                                .Parameters.AddWithValue("KIEKIS", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKiekis").Column).Value)
                                ' NORMA for these rows is read from the cBazineNorma column, the
                                ' same column the labour branch uses as its code.
                                .Parameters.AddWithValue("NORMA", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cBazineNorma").Column).Value)
                                ' Example: a base price of 25 at a rate of 2 is written as 12.5. A
                                ' rate of 1 leaves sheet amounts unchanged.
                                .Parameters.AddWithValue("KAINA", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cBazineKaina").Column).Value / KURSAS)

                                ' Example: a cSuma of 50 at a rate of 2 is written as 25.
                                .Parameters.AddWithValue("VERTE", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value / KURSAS)
                                If frmSistela.CheckBox1.Checked Then
                                    .Parameters.AddWithValue("PAVADIN", UCase(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).Value))
                                Else
                                    .Parameters.AddWithValue("PAVADIN", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).Value)

                                End If

                                .Parameters.AddWithValue("NGR4", 0)
                                ' ksuskod now switches to the price code from cKainosKodas. KODAS
                                ' has already been added above, so reusing the variable does not
                                ' change it.
                                ksuskod = frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKainosKodas").Column).Value
                                Dim mvntsuskod As String
                                mvntsuskod = ""
                                ' KODSUS is built only from a price code exactly 9 characters
                                ' long. Characters 2 to 6 give the main number. A non-zero last
                                ' three characters are added after a dash. Example: "A00123045"
                                ' gives 123 and 45, so "123-45". Any other length leaves KODSUS
                                ' empty.
                                If Len(ksuskod) = 9 Then
                                    ' Val gives a number, and storing it in the string drops
                                    ' leading zeros. Example: "00123" becomes "123".
                                    mvntsuskod = Val(Mid(ksuskod, 2, 5))
                                    If Val(Right(ksuskod, 3)) > 0 Then mvntsuskod = mvntsuskod & "-" & Val(Right(ksuskod, 3))

                                End If
                                .Parameters.AddWithValue("KODSUS", mvntsuskod)
                                ' MVNTCODE always receives the upper-cased unit here, whether or
                                ' not CheckBox1 is checked. The MATO_PAV column above follows
                                ' CheckBox1 instead.
                                .Parameters.AddWithValue("MVNTSUS", MVNTCODE(UCase(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMatoVnt").Column).Value)))
                                ' KOEFSUS is 1 in material, addition and equipment rows. The line
                                ' and labour-branch rows write 0.
                                .Parameters.AddWithValue("KOEFSUS", 1)
                                .Parameters.AddWithValue("K5", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKoefKainai").Column).Value)
                                ' Dividing by cKoefKainai gives the price before that coefficient.
                                ' The cell must hold a non-zero number for the result to be a
                                ' finite price.
                                .Parameters.AddWithValue("KAINBEK5", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKaina").Column).Value / frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKoefKainai").Column).Value)


                                .Parameters.Add("VNTKAIN", OleDbType.Double).Value = 0
                                .Parameters.Add("DETEIL", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("SUS1", OleDbType.[Char]).Value = ""
                                .Parameters.Add("MVNTS1", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("KOEF1", OleDbType.Double).Value = 0
                                .Parameters.Add("FIZKIE1", OleDbType.Double).Value = 0
                                .Parameters.Add("SUS2", OleDbType.[Char]).Value = ""
                                .Parameters.Add("KOEF2", OleDbType.Double).Value = 0
                                .Parameters.Add("FIZKIE2", OleDbType.Double).Value = 0
                                .Parameters.Add("POZYS", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("POSU", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("VYKDYTOJAS", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("SDET_EIL", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("SDET_EI1", OleDbType.[Integer]).Value = 0

                                .Parameters.Add("XSAMATA", OleDbType.[Char]).Value = ""
                                .Parameters.Add("XSKYRIUS", OleDbType.[Char]).Value = ""
                                .Parameters.Add("K6", OleDbType.Double).Value = 1
                                .Parameters.Add("PRIDPOZ", OleDbType.[Char]).Value = ""

                                .Parameters.Add("FIKAINIS", OleDbType.[Char]).Value = ""
                                .Parameters.Add("FKIEKIS", OleDbType.Double).Value = 0
                                .Parameters.Add("TABR", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("PGRAFA", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("PSTORIS", OleDbType.Double).Value = 0


                                cmd3.ExecuteNonQuery()
                            End With

                        Catch er As Exception
                            MsgBox("Klaida eilutėje " & nEil & ": " & er.Message)
                        End Try


                    ElseIf Val(poz2) >= 70 And Val(poz2) < 90 Then  'randam priedus

                        Try
                            Dim cmd4 As OleDb.OleDbCommand

                            cmd4 = conn.CreateCommand()

                            With cmd4
                                .CommandType = CommandType.Text
                                .CommandText = "INSERT INTO d" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"
                                .Parameters.Add("KOMPLEKSAS", OleDbType.[Char]).Value = Trim(frmSistela.TextBox1.Text)
                                .Parameters.AddWithValue("OBJEKTAS", Val(Trim(frmSistela.TextBox4.Text)))
                                .Parameters.AddWithValue("RANGOVAS", Val(frmSistela.TextBox7.Text))
                                .Parameters.AddWithValue("SAMATA", Val(Trim(frmSistela.TextBox6.Text)))
                                .Parameters.AddWithValue("SKYRIUS", Max(nskyrius, 1))
                                .Parameters.AddWithValue("SUSDARB1", 0)
                                .Parameters.Add("SAM_EILUTE", OleDbType.Numeric).Value = cr
                                .Parameters.Add("DET_EILUTE", OleDbType.Numeric).Value = cr

                                .Parameters.AddWithValue("GRUP", 40)
                                .Parameters.AddWithValue("IKAINIS", dprice)
                                .Parameters.AddWithValue("K1", 1)
                                ' Additions put cKoefNormai into K2, while K1, K3 and K4 stay at
                                ' 1.
                                .Parameters.AddWithValue("K2", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKoefNormai").Column).Value)
                                .Parameters.AddWithValue("K3", 1)
                                .Parameters.AddWithValue("K4", 1)
                                Dim ksuskod As String
                                ksuskod = UCase(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKodas").Column).Value)

                                ksuskod = Left(ksuskod, 17)
                                If Trim(ksuskod) = "" Then
                                    nKiekis = nKiekis + 1
                                    ksuskod = Right("0000000" & nKiekis, 7)
                                    frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKodas").Column).FormulaR1C1 = ksuskod
                                    frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKodas").Column).Font.Color = System.Drawing.Color.White

                                End If
                                .Parameters.AddWithValue("KODAS", ksuskod)

                                If frmSistela.CheckBox1.Checked Then
                                    .Parameters.AddWithValue("MATO_PAV", UCase(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMatoVnt").Column).Value))
                                Else
                                    .Parameters.AddWithValue("MATO_PAV", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMatoVnt").Column).Value)
                                End If
                                .Parameters.AddWithValue("KIEKIS", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKiekis").Column).Value)
                                .Parameters.AddWithValue("NORMA", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cBazineNorma").Column).Value)
                                .Parameters.AddWithValue("KAINA", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cBazineKaina").Column).Value / KURSAS)

                                .Parameters.AddWithValue("VERTE", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value / KURSAS)
                                If frmSistela.CheckBox1.Checked Then
                                    .Parameters.AddWithValue("PAVADIN", UCase(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).Value))
                                Else
                                    .Parameters.AddWithValue("PAVADIN", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).Value)

                                End If

                                .Parameters.AddWithValue("NGR4", 0)
                                ksuskod = frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKainosKodas").Column).Value
                                Dim mvntsuskod As String
                                mvntsuskod = ""
                                If Len(ksuskod) = 9 Then
                                    ' Additions keep only the main number, with no dash suffix.
                                    mvntsuskod = Val(Mid(ksuskod, 2, 5))

                                End If
                                ' Example: "A00123045" gives 123 + 48000 = 48123. A code whose
                                ' length is not 9 leaves mvntsuskod empty, Val gives 0, and KODSUS
                                ' becomes "48000".
                                mvntsuskod = Val(mvntsuskod) + 48000
                                ' KODSUS here is the number as text, for example "48123", and
                                ' never has a dash part.
                                .Parameters.AddWithValue("KODSUS", mvntsuskod)
                                .Parameters.AddWithValue("MVNTSUS", MVNTCODE(UCase(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMatoVnt").Column).Value)))
                                .Parameters.AddWithValue("KOEFSUS", 1)
                                .Parameters.AddWithValue("K5", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKoefKainai").Column).Value)
                                ' The same division as in the material branch, so cKoefKainai must
                                ' hold a non-zero number here too.
                                .Parameters.AddWithValue("KAINBEK5", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKaina").Column).Value / frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKoefKainai").Column).Value)


                                .Parameters.Add("VNTKAIN", OleDbType.Double).Value = 0
                                .Parameters.Add("DETEIL", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("SUS1", OleDbType.[Char]).Value = ""
                                .Parameters.Add("MVNTS1", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("KOEF1", OleDbType.Double).Value = 0
                                .Parameters.Add("FIZKIE1", OleDbType.Double).Value = 0
                                .Parameters.Add("SUS2", OleDbType.[Char]).Value = ""
                                .Parameters.Add("KOEF2", OleDbType.Double).Value = 0
                                .Parameters.Add("FIZKIE2", OleDbType.Double).Value = 0
                                .Parameters.Add("POZYS", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("POSU", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("VYKDYTOJAS", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("SDET_EIL", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("SDET_EI1", OleDbType.[Integer]).Value = 0

                                .Parameters.Add("XSAMATA", OleDbType.[Char]).Value = ""
                                .Parameters.Add("XSKYRIUS", OleDbType.[Char]).Value = ""
                                .Parameters.Add("K6", OleDbType.Double).Value = 1
                                .Parameters.Add("PRIDPOZ", OleDbType.[Char]).Value = ""

                                .Parameters.Add("FIKAINIS", OleDbType.[Char]).Value = ""
                                .Parameters.Add("FKIEKIS", OleDbType.Double).Value = 0
                                .Parameters.Add("TABR", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("PGRAFA", OleDbType.[Integer]).Value = 0
                                .Parameters.Add("PSTORIS", OleDbType.Double).Value = 0

                                cmd4.ExecuteNonQuery()
                            End With

                        Catch er As Exception
                            MsgBox("Klaida eilutėje " & nEil & ": " & er.Message)
                        End Try

                    ElseIf Val(poz2) >= 90 And Val(poz2) < 100 Then  'randam rangovu

                        ' Rows 90 to 99 are exported only when the line they belong to was marked
                        ' "I" at the blank row above. Otherwise the row is not written and a
                        ' warning is shown for each such row.
                        If kpozymis = "I" Then
                            Try
                                Dim cmd5 As OleDb.OleDbCommand

                                cmd5 = conn.CreateCommand()

                                With cmd5
                                    .CommandType = CommandType.Text
                                    .CommandText = "INSERT INTO d" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"
                                    .Parameters.Add("KOMPLEKSAS", OleDbType.[Char]).Value = Trim(frmSistela.TextBox1.Text)
                                    .Parameters.AddWithValue("OBJEKTAS", Val(Trim(frmSistela.TextBox4.Text)))
                                    .Parameters.AddWithValue("RANGOVAS", Val(frmSistela.TextBox7.Text))
                                    .Parameters.AddWithValue("SAMATA", Val(Trim(frmSistela.TextBox6.Text)))
                                    .Parameters.AddWithValue("SKYRIUS", Max(nskyrius, 1))
                                    .Parameters.AddWithValue("SUSDARB1", 0)
                                    .Parameters.Add("SAM_EILUTE", OleDbType.Numeric).Value = cr
                                    .Parameters.Add("DET_EILUTE", OleDbType.Numeric).Value = cr

                                    ' Equipment rows are written with GRUP 30 and the same fields
                                    ' as material rows, except that no code is generated for a
                                    ' blank cKodas.
                                    .Parameters.AddWithValue("GRUP", 30)
                                    .Parameters.AddWithValue("IKAINIS", dprice)
                                    .Parameters.AddWithValue("K1", 1)
                                    .Parameters.AddWithValue("K2", 1)
                                    .Parameters.AddWithValue("K3", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKoefNormai").Column).Value)
                                    .Parameters.AddWithValue("K4", 1)
                                    Dim ksuskod As String
                                    ' A blank cKodas stays blank here. This branch has no
                                    ' generated-code step, so such a row is written with an empty
                                    ' KODAS.
                                    ksuskod = UCase(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKodas").Column).Value)

                                    ksuskod = Left(ksuskod, 17)
                                    .Parameters.AddWithValue("KODAS", ksuskod)

                                    If frmSistela.CheckBox1.Checked Then
                                        .Parameters.AddWithValue("MATO_PAV", UCase(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMatoVnt").Column).Value))
                                    Else
                                        .Parameters.AddWithValue("MATO_PAV", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMatoVnt").Column).Value)
                                    End If
                                    .Parameters.AddWithValue("KIEKIS", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKiekis").Column).Value)
                                    .Parameters.AddWithValue("NORMA", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cBazineNorma").Column).Value)
                                    .Parameters.AddWithValue("KAINA", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cBazineKaina").Column).Value / KURSAS)

                                    .Parameters.AddWithValue("VERTE", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value / KURSAS)
                                    If frmSistela.CheckBox1.Checked Then
                                        .Parameters.AddWithValue("PAVADIN", UCase(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).Value))
                                    Else
                                        .Parameters.AddWithValue("PAVADIN", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).Value)

                                    End If

                                    .Parameters.AddWithValue("NGR4", 0)
                                    ' Price codes for these rows follow the material rule, dash
                                    ' suffix included. Example: "A00123045" gives "123-45".
                                    ksuskod = frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKainosKodas").Column).Value
                                    Dim mvntsuskod As String
                                    mvntsuskod = ""
                                    If Len(ksuskod) = 9 Then
                                        mvntsuskod = Val(Mid(ksuskod, 2, 5))
                                        If Val(Right(ksuskod, 3)) > 0 Then mvntsuskod = mvntsuskod & "-" & Val(Right(ksuskod, 3))

                                    End If
                                    .Parameters.AddWithValue("KODSUS", mvntsuskod)
                                    .Parameters.AddWithValue("MVNTSUS", MVNTCODE(UCase(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMatoVnt").Column).Value)))
                                    .Parameters.AddWithValue("KOEFSUS", 1)
                                    .Parameters.AddWithValue("K5", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKoefKainai").Column).Value)
                                    .Parameters.AddWithValue("KAINBEK5", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKaina").Column).Value / frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKoefKainai").Column).Value)


                                    .Parameters.Add("VNTKAIN", OleDbType.Double).Value = 0
                                    .Parameters.Add("DETEIL", OleDbType.[Integer]).Value = 0
                                    .Parameters.Add("SUS1", OleDbType.[Char]).Value = ""
                                    .Parameters.Add("MVNTS1", OleDbType.[Integer]).Value = 0
                                    .Parameters.Add("KOEF1", OleDbType.Double).Value = 0
                                    .Parameters.Add("FIZKIE1", OleDbType.Double).Value = 0
                                    .Parameters.Add("SUS2", OleDbType.[Char]).Value = ""
                                    .Parameters.Add("KOEF2", OleDbType.Double).Value = 0
                                    .Parameters.Add("FIZKIE2", OleDbType.Double).Value = 0
                                    .Parameters.Add("POZYS", OleDbType.[Integer]).Value = 0
                                    .Parameters.Add("POSU", OleDbType.[Integer]).Value = 0
                                    .Parameters.Add("VYKDYTOJAS", OleDbType.[Integer]).Value = 0
                                    .Parameters.Add("SDET_EIL", OleDbType.[Integer]).Value = 0
                                    .Parameters.Add("SDET_EI1", OleDbType.[Integer]).Value = 0
                                    .Parameters.Add("XSAMATA", OleDbType.[Char]).Value = ""
                                    .Parameters.Add("XSKYRIUS", OleDbType.[Char]).Value = ""
                                    .Parameters.Add("K6", OleDbType.Double).Value = 1
                                    .Parameters.Add("PRIDPOZ", OleDbType.[Char]).Value = ""
                                    .Parameters.Add("FIKAINIS", OleDbType.[Char]).Value = ""
                                    .Parameters.Add("FKIEKIS", OleDbType.Double).Value = 0
                                    .Parameters.Add("TABR", OleDbType.[Integer]).Value = 0
                                    .Parameters.Add("PGRAFA", OleDbType.[Integer]).Value = 0
                                    .Parameters.Add("PSTORIS", OleDbType.Double).Value = 0


                                    cmd5.ExecuteNonQuery()
                                End With

                            Catch er As Exception
                                MsgBox("Klaida eilutėje " & nEil & ": " & er.Message)
                            End Try
                        Else
                            MsgBox("Aptiktas įrengimas įkainyje kartu su kitais resursais! Informuokite apie tai tel. +370 600 00000", MsgBoxStyle.Exclamation, "Dėmesio!")
                        End If
                    ElseIf Val(poz2) >= 1000 And Val(poz2) < 2000 And InStr(poz2, "-") = 0 Then
                        ' A section header is a marker from 1000 to 1999 with no "-" in the text.
                        ' Val stops at the dash, so "1000-01" also reads as 1000, and the InStr
                        ' test alone separates headers from summary rows. Every pass counts
                        ' sections with this same test so that SKYRIUS values line up across the
                        ' tables. A change here must be made in each pass.
                        nskyrius = nskyrius + 1
                    End If
                    ' Markers from 100 to 999, from 2000 to 3999, and from 1000 to 1999 with a
                    ' dash match none of the branches. They are stepped over here and produce no d
                    ' row.
                    nEil = nEil + 1
                    ' The next marker is read before the loop test, so the test always sees the
                    ' row that is about to be handled.
                    poz2 = Worksheet_.Cells(nEil, Worksheet_.Cells("cPozymis").Column).Text
                Loop

                ' Sudarytinės sąmatos

                ' A separate in-memory workbook set is used as scratch space for grouping. The
                ' user's workbook is not sorted or trimmed. It is closed at the end of the method.
                nbook = Factory.GetWorkbookSet()
                ' The scratch workbook belongs to nbook, not to the workbook set shown in frmSPG.
                ' Its sorting and row deletions therefore never reach the user's sheet.
                Dim workbook As IWorkbook = nbook.Workbooks.Add()


                ' Column widths are tripled because the loops below read the scratch sheet through
                ' Text. Text returns what a cell displays, and a narrow column can show a numeric
                ' cell as number signs instead of its value.
                workbook.ActiveWorksheet.Range("A:AA").ColumnWidth = workbook.ActiveWorksheet.Range("A:A").ColumnWidth * 3
                ' The section count restarts, so scratch column 1 receives the same numbers that
                ' the d rows of the same sheet rows got as SKYRIUS.
                nskyrius = 0

                ' nEil2 is raised before each write, so scratch data begins at row 1 and row 0
                ' stays empty. Every scratch loop below starts at row 1 to match.
                Dim nEil2 As Long = 0
                ' The grouping pass rereads the sheet from the top, restarting both the section
                ' count and the row pointer.
                nEil = Worksheet_.Cells("cPavadinimas").Row + 1
                poz2 = Worksheet_.Cells(nEil, Worksheet_.Cells("cPozymis").Column).Text
                ' The same end rule as the first pass applies. The loop stops at the first marker
                ' of 4000 or more, so that row must exist below the data.
                Do While Val(poz2) < 4000 'supsleiziam eilutes iki pabaigos
                    ' Only markers 20 to 99 (materials, additions and equipment) go to the grouped
                    ' table. Labour rows are not collected.
                    If Val(poz2) >= 20 And Val(poz2) < 100 Then 'rašom į excel
                        nEil2 = nEil2 + 1
                        ' Scratch layout: 1 section, 2 code, 3 name, 4 unit, 5 base price, 6
                        ' quantity, 7 marker, 8 price code text, 9 cKainosKoef, 10 cKoefNormai, 11
                        ' cKoefKainai, 12 code as text. The sort keys and the merge test depend on
                        ' columns 1, 2, 3 and 5.
                        workbook.ActiveWorksheet.Cells(nEil2, 1).FormulaR1C1 = Max(nskyrius, 1)
                        ' Trim treats an empty cell as an empty string, so an empty cKodas also
                        ' takes the single-space branch.
                        If Trim(Worksheet_.Cells(nEil, Worksheet_.Cells("cKodas").Column).Value) <> "" Then
                            ' By this pass, rows 20 to 89 that reached the first pass's code step
                            ' already hold a generated code in cKodas. A blank is left for rows 90
                            ' to 99, which the first pass never numbers, and for rows whose
                            ' first-pass insert failed before that step.
                            workbook.ActiveWorksheet.Cells(nEil2, 2).FormulaR1C1 = Worksheet_.Cells(nEil, Worksheet_.Cells("cKodas").Column).Value
                        Else
                            ' A row with no code gets a single space in column 2. All codeless
                            ' rows in one section then share one key and merge with each other
                            ' when price and name also match.
                            workbook.ActiveWorksheet.Cells(nEil2, 2).FormulaR1C1 = " "
                        End If
                        ' Section, code, name and base price together decide whether two rows
                        ' merge. The name is compared as displayed text.
                        workbook.ActiveWorksheet.Cells(nEil2, 3).FormulaR1C1 = Worksheet_.Cells(nEil, Worksheet_.Cells("cPavadinimas").Column).Value
                        workbook.ActiveWorksheet.Cells(nEil2, 4).FormulaR1C1 = Worksheet_.Cells(nEil, Worksheet_.Cells("cMatoVnt").Column).Value
                        ' The base price stays in sheet currency here. The p insert divides it by
                        ' KURSAS, once.
                        workbook.ActiveWorksheet.Cells(nEil2, 5).Value = Worksheet_.Cells(nEil, Worksheet_.Cells("cBazineKaina").Column).Value
                        ' Column 6 is the only column the merge adds up. Every other column of the
                        ' kept row stays as it was copied.
                        workbook.ActiveWorksheet.Cells(nEil2, 6).Value = Worksheet_.Cells(nEil, Worksheet_.Cells("cKiekis").Column).Value
                        ' The marker is copied so that the recode loop after the merge can turn it
                        ' into the p table's POZYMIS.
                        workbook.ActiveWorksheet.Cells(nEil2, 7).FormulaR1C1 = Worksheet_.Cells(nEil, Worksheet_.Cells("cPozymis").Column).Value
                        ' Text is used to keep the price code as it is displayed in the main
                        ' sheet.
                        workbook.ActiveWorksheet.Cells(nEil2, 8).FormulaR1C1 = Worksheet_.Cells(nEil, Worksheet_.Cells("cKainosKodas").Column).Text
                        workbook.ActiveWorksheet.Cells(nEil2, 9).Value = Worksheet_.Cells(nEil, Worksheet_.Cells("cKainosKoef").Column).Value
                        workbook.ActiveWorksheet.Cells(nEil2, 10).Value = Worksheet_.Cells(nEil, Worksheet_.Cells("cKoefNormai").Column).Value
                        workbook.ActiveWorksheet.Cells(nEil2, 11).Value = Worksheet_.Cells(nEil, Worksheet_.Cells("cKoefKainai").Column).Value
                        ' Column 12 keeps a second copy of the code, the one that receives the
                        ' "-n" suffix. Column 2 stays unchanged as the sort and merge key.
                        workbook.ActiveWorksheet.Cells(nEil2, 12).FormulaR1C1 = Worksheet_.Cells(nEil, Worksheet_.Cells("cKodas").Column).Text
                    ElseIf Val(poz2) >= 1000 And Val(poz2) < 2000 And InStr(poz2, "-") = 0 Then
                        nskyrius = nskyrius + 1
                    End If
                    nEil = nEil + 1
                    poz2 = Worksheet_.Cells(nEil, Worksheet_.Cells("cPozymis").Column).Text
                Loop


                ' Masyvo sujungimas
                If nEil2 > 1 Then
                    Dim sortKey1 As New SpreadsheetGear.SortKey(1, SpreadsheetGear.SortOrder.Ascending, SortDataOption.TextAsNumbers)
                    Dim sortKey2 As New SpreadsheetGear.SortKey(2, SpreadsheetGear.SortOrder.Ascending, SortDataOption.TextAsNumbers)
                    Dim sortKey3 As New SpreadsheetGear.SortKey(3, SpreadsheetGear.SortOrder.Ascending, SortDataOption.TextAsNumbers)

                    ' Sorting by section, code and name makes rows with equal keys adjacent, which
                    ' the merge loop needs. TextAsNumbers sorts numeric text by value, so "9"
                    ' comes before "10".
                    workbook.ActiveWorksheet.UsedRange.Sort(SortOrientation.Rows, False, sortKey1, sortKey2, sortKey3)

                    nEil = 1
                    ' nGood counts the rows that have received a suffix so far. It only grows.
                    Dim nGood As Long = 0
                    ' Column 1 always holds a section number of at least 1, so the first empty
                    ' cell in it marks the end of the data.
                    Do While workbook.ActiveWorksheet.Cells(nEil, 1).Text <> ""
                        ' Only neighbouring rows are compared, so the sort above must run first.
                        ' Rows with the same section and code are merged only if both price and
                        ' name match. Sorting is by section, code and name, not by price. Equal
                        ' rows separated by a row with a different price stay apart.
                        If workbook.ActiveWorksheet.Cells(nEil, 1).Text = workbook.ActiveWorksheet.Cells(nEil + 1, 1).Text And workbook.ActiveWorksheet.Cells(nEil, 2).Text = workbook.ActiveWorksheet.Cells(nEil + 1, 2).Text Then
                            ' Price or name differs: the earlier row gets "-" and the running
                            ' nGood count appended to its column 12 code, and the later row keeps
                            ' the plain code. nGood is never reset, so suffixes count across the
                            ' whole sheet, not per code. Example: with two differing pairs, the
                            ' first pair's row gets "-1" and the second pair's row gets "-2".
                            If workbook.ActiveWorksheet.Cells(nEil, 5).Value <> workbook.ActiveWorksheet.Cells(nEil + 1, 5).Value Or workbook.ActiveWorksheet.Cells(nEil, 3).Text <> workbook.ActiveWorksheet.Cells(nEil + 1, 3).Text Then
                                nGood = nGood + 1

                                ' The suffix goes on the earlier row of each differing pair.
                                ' Example: three rows with one code and three prices give the
                                ' first row "-1" and the second "-2", and the third keeps the
                                ' plain code.
                                workbook.ActiveWorksheet.Cells(nEil, 12).FormulaR1C1 = workbook.ActiveWorksheet.Cells(nEil, 12).Text & "-" & nGood
                            Else
                                ' Rows are identical in section, code, price and name: the
                                ' quantities are added into this row and the next row is deleted.
                                ' Example: quantities 2, 3 and 5 collapse into one row of 10. The
                                ' step back makes the same row be compared with its new neighbour
                                ' after the increment.
                                workbook.ActiveWorksheet.Cells(nEil, 6).Value = workbook.ActiveWorksheet.Cells(nEil, 6).Value + workbook.ActiveWorksheet.Cells(nEil + 1, 6).Value
                                ' Deleting the whole row shifts every row below it up by one, so
                                ' nEil + 1 now points at the row that followed the deleted one.
                                workbook.ActiveWorksheet.Cells(nEil + 1, 1).EntireRow.Delete(DeleteShiftDirection.Up)
                                nEil = nEil - 1
                            End If
                        End If
                        nEil = nEil + 1

                    Loop
                End If

                    ' This loop stands outside the If, so it runs even when there is only one row.
                    ' With no rows at all, the first column 1 cell is empty and the loop does not
                    ' start.
                    nEil = 1

                    ' The marker in column 7 becomes the POZYMIS written below: 20 to 69 become 3,
                    ' and 70 or more become 2. That includes the 90 to 99 equipment rows. Rows
                    ' below 20 never reach this sheet.
                    Do While workbook.ActiveWorksheet.Cells(nEil, 1).Text <> ""
                        If workbook.ActiveWorksheet.Cells(nEil, 7).Value >= 20 And workbook.ActiveWorksheet.Cells(nEil, 7).Value < 70 Then
                            workbook.ActiveWorksheet.Cells(nEil, 7).FormulaR1C1 = 3
                        End If
                        ' The first test writes 3, which is below 70, so the second test cannot
                        ' also fire on the same row. Reversing the order would let a row changed
                        ' to 2 be tested again against the first range and kept at 2.
                        If workbook.ActiveWorksheet.Cells(nEil, 7).Value >= 70 Then
                            workbook.ActiveWorksheet.Cells(nEil, 7).FormulaR1C1 = 2
                        End If

                        nEil = nEil + 1
                    Loop

                'Sudarytinės sąmatos eilutės

                sqlp1 = "[KOMPLEKSAS],[OBJEKTAS],[RANGOVAS],[SAMATA],[SKYRIUS],[SUSDARB1],[SUSDARB2],[POZYMIS],[KODAS],[MATOVNT],[KIEKIS],[KAINA],[NGR4],[KODSUS],[MVNTSUS],[KOEFSUS],[PAVADIN],[MARKE],[K5],[KAINBEK5],[SUS1],[SUS2],[XSAMATA],[XSKYRIUS]"
                qpav = "?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?"
                nEil = 1
                Dim pvd As String = ""
                ' The p table gets one row for each scratch row left after the merge, in sorted
                ' order rather than in sheet order.
                Do While workbook.ActiveWorksheet.Cells(nEil, 1).Text <> ""

                    Try


                        cmd1 = conn.CreateCommand()
                        With cmd1
                            .CommandType = CommandType.Text
                            .CommandText = "INSERT INTO p" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"
                            .Parameters.Add("KOMPLEKSAS", OleDbType.[Char]).Value = Trim(frmSistela.TextBox1.Text)
                            .Parameters.AddWithValue("OBJEKTAS", Val(Trim(frmSistela.TextBox4.Text)))
                            .Parameters.AddWithValue("RANGOVAS", Val(frmSistela.TextBox7.Text))
                            .Parameters.AddWithValue("SAMATA", Val(Trim(frmSistela.TextBox6.Text)))
                            ' SKYRIUS is read back from column 1 through Val, so it is the section
                            ' number stored there.
                            .Parameters.AddWithValue("SKYRIUS", Val(workbook.ActiveWorksheet.Cells(nEil, 1).Text))
                            .Parameters.AddWithValue("SUSDARB1", 0)
                            .Parameters.AddWithValue("SUSDARB2", 0)
                            ' POZYMIS is 3 or 2 after the recode loop above, read from column 7's
                            ' displayed text.
                            .Parameters.AddWithValue("POZYMIS", Val(workbook.ActiveWorksheet.Cells(nEil, 7).Text))
                            ' KODAS is limited to 11 characters. A suffix such as "-3" on a longer
                            ' code is cut away, so two entries kept apart in the merge can arrive
                            ' with the same KODAS.
                            .Parameters.AddWithValue("KODAS", Left(workbook.ActiveWorksheet.Cells(nEil, 12).Text, 11))
                            ' The unit text goes to MVNTCODE as stored in the sheet. The d rows
                            ' pass it through UCase first.
                            .Parameters.AddWithValue("MATOVNT", Val(MVNTCODE(workbook.ActiveWorksheet.Cells(nEil, 4).Text)))
                            ' The quantity is read through Text, so a merged sum is sent as the
                            ' scratch cell displays it.
                            .Parameters.AddWithValue("KIEKIS", MyCDbl(workbook.ActiveWorksheet.Cells(nEil, 6).Text))
                            ' The scratch sheet holds base prices in sheet currency, so each price
                            ' is divided by the rate here, once. KAINBEK5 below gets the same
                            ' value, with K5 fixed at 1.
                            .Parameters.AddWithValue("KAINA", MyCDbl(workbook.ActiveWorksheet.Cells(nEil, 5).Text) / KURSAS)
                            .Parameters.AddWithValue("NGR4", 0)
                            ' KODSUS comes from SUSCODE, given the price code text from column 8.
                            ' The d rows build KODSUS inline from cKainosKodas instead.
                            .Parameters.AddWithValue("KODSUS", SUSCODE(workbook.ActiveWorksheet.Cells(nEil, 8).Text))
                            ' MVNTSUS repeats the unit code written to MATOVNT above.
                            .Parameters.AddWithValue("MVNTSUS", Val(MVNTCODE(workbook.ActiveWorksheet.Cells(nEil, 4).Text)))
                            .Parameters.AddWithValue("KOEFSUS", 1)
                            pvd = workbook.ActiveWorksheet.Cells(nEil, 3).Text
                            ' Names over 60 characters are cut to 57 and "..." is added, which
                            ' keeps them at 60. Example: a 75-character name becomes 57 characters
                            ' plus the dots.
                            If Len(pvd) > 60 Then
                                .Parameters.AddWithValue("PAVADIN", Left(pvd, 57) & "...")
                            Else
                                .Parameters.AddWithValue("PAVADIN", pvd)
                            End If
                            .Parameters.AddWithValue("MARKE", "")
                            .Parameters.AddWithValue("K5", 1)
                            .Parameters.AddWithValue("KAINBEK5", MyCDbl(workbook.ActiveWorksheet.Cells(nEil, 5).Text) / KURSAS)
                            .Parameters.AddWithValue("SUS1", "")
                            .Parameters.AddWithValue("SUS2", "")
                            .Parameters.AddWithValue("XSAMATA", "")
                            .Parameters.AddWithValue("XSKYRIUS", "")

                            cmd1.ExecuteNonQuery()
                        End With

                    Catch er As Exception
                        ' Unlike the d pass, this message gives only the provider's error text and
                        ' no row index. The loop then moves to the next scratch row.
                        MsgBox(er.Message)
                    End Try

                    nEil = nEil + 1
                Loop


                'Detalizuotos sąmatos

                sqlp1 = "[KOMPLEKSAS],[OBJEKTAS],[RANGOVAS],[SAMATA],[SKYRIUS],[SUSDARB1],[SUSDARB2],[SAM_EILUTE],[DET_EILUTE],[POZYMIS],[IKAINIS],[MATOVNT],[IMLUMAS],[KIEKIS],[KATEG],[UZMOKEST],[MEDZIAG],[MECHANIZ],[K1],[K2],[K3],[K4],[K6],[K8],[K9],[VYKDYTOJAS],[KIEKIS1],[KIEKIS2],[KIEKIS3],[METAI],[KOEFPERV],[DETEIL1],[SUS1],[MVNTS1],[KOEF1],[FIZKIE1],[SUS2],[KOEF2],[FIZKIE2],[POZYS],[POSU],[MEDZPOZS],[XSAMATA],[XSKYRIUS],[PRIDPOZ]"
                ' The s table has 45 columns, and each insert must keep this order.
                qpav = "?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?"
                ' The s pass rereads the sheet from the top, with its own section count reset just
                ' below.
                nEil = Worksheet_.Cells("cPavadinimas").Row + 1
                poz2 = Worksheet_.Cells(nEil, Worksheet_.Cells("cPozymis").Column).Text
                nskyrius = 0
                Do While Val(poz2) < 4000 'supsleiziam eilutes iki pabaigos
                    ' One s row is written for each blank-marker row, that is, one per priced
                    ' line. Its row number comes from cEilNr, while the d rows use the counter cr.
                    If poz2 = "" Then 'randam naujo skyriaus pradzia
                        Try
                            Dim cmd6 As OleDb.OleDbCommand

                            cmd6 = conn.CreateCommand()
                            With cmd6
                                .CommandType = CommandType.Text
                                .CommandText = "INSERT INTO s" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"
                                ' KOMPLEKSAS is passed with AddWithValue here. The value is the
                                ' same trimmed TextBox1 text as in the d table.
                                .Parameters.AddWithValue("KOMPLEKSAS", Trim(frmSistela.TextBox1.Text))
                                .Parameters.AddWithValue("OBJEKTAS", Val(Trim(frmSistela.TextBox4.Text)))
                                .Parameters.AddWithValue("RANGOVAS", Val(Trim(frmSistela.TextBox7.Text)))
                                .Parameters.AddWithValue("SAMATA", Val(Trim(frmSistela.TextBox6.Text)))
                                ' Max(nskyrius, 1) gives the same section number as the d rows of
                                ' the same line.
                                .Parameters.AddWithValue("SKYRIUS", Max(nskyrius, 1))
                                .Parameters.AddWithValue("SUSDARB1", 0)
                                .Parameters.AddWithValue("SUSDARB2", 0)
                                ' SAM_EILUTE and DET_EILUTE both take the raw cEilNr value of the
                                ' line's row.
                                .Parameters.AddWithValue("SAM_EILUTE", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cEilNr").Column).Value)
                                .Parameters.AddWithValue("DET_EILUTE", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cEilNr").Column).Value)
                                ' Every s row writes "S", including lines that the first pass
                                ' flagged "I" in the d table.
                                .Parameters.AddWithValue("POZYMIS", "S")
                                ' IKAINIS here is FixCode applied to the whole cKodas value. The d
                                ' rows use only its first space-separated word.
                                .Parameters.AddWithValue("IKAINIS", FixCode(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKodas").Column).Value))
                                .Parameters.AddWithValue("MATOVNT", MVNTCODE(UCase(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMatoVnt").Column).Value)))
                                ' Norm, category and labour price for the line are taken from the
                                ' row below it, the line's first resource row.
                                .Parameters.AddWithValue("IMLUMAS", GetDJNorma(nEil + 1))
                                ' KIEKIS is the line's own quantity as a raw value. The d line row
                                ' converts the same cell with CDbl.
                                .Parameters.AddWithValue("KIEKIS", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKiekis").Column).Value)
                                .Parameters.AddWithValue("KATEG", GetDJKateg(nEil + 1))
                                ' The labour price gets the same factor of 10 as the labour rows
                                ' in the d table, but no division by the rate.
                                .Parameters.AddWithValue("UZMOKEST", GetDJKaina(nEil + 1) * 10)
                                ' MEDZIAG and MECHANIZ are read from the line's own row, not from
                                ' its resource rows.
                                .Parameters.AddWithValue("MEDZIAG", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).Value)
                                .Parameters.AddWithValue("MECHANIZ", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column).Value)
                                .Parameters.AddWithValue("K1", 1)
                                .Parameters.AddWithValue("K2", 1)
                                .Parameters.AddWithValue("K3", 1)
                                ' K4 carries the line's cKoefNormai. The d line row writes K4 as 1
                                ' for the same line.
                                .Parameters.AddWithValue("K4", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cKoefNormai").Column).Value)
                                ' K6 is fixed at 70, the same number the d line rows write as
                                ' NORMA.
                                .Parameters.AddWithValue("K6", 70)
                                ' These are the same row-below cells that gave KAINA and VERTE to
                                ' the d table.
                                .Parameters.AddWithValue("K8", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil + 1, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cSpecif").Column).Value)
                                .Parameters.AddWithValue("K9", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil + 1, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cSezon").Column).Value)
                                ' From VYKDYTOJAS on, the s row writes fixed zeros and empty
                                ' texts.
                                .Parameters.AddWithValue("VYKDYTOJAS", 0)
                                .Parameters.AddWithValue("KIEKIS1", 0)
                                .Parameters.AddWithValue("KIEKIS2", 0)
                                .Parameters.AddWithValue("KIEKIS3", 0)
                                .Parameters.AddWithValue("METAI", "")
                                .Parameters.AddWithValue("KOEFPERV", 0)
                                .Parameters.AddWithValue("DETEIL1", 0)
                                .Parameters.AddWithValue("SUS1", "")
                                .Parameters.AddWithValue("MVNTS1", 0)
                                .Parameters.AddWithValue("KOEF1", 0)
                                .Parameters.AddWithValue("FIZKIE1", 0)
                                .Parameters.AddWithValue("SUS2", "")
                                .Parameters.AddWithValue("KOEF2", 0)
                                .Parameters.AddWithValue("FIZKIE2", 0)
                                .Parameters.AddWithValue("POZYS", 0)
                                .Parameters.AddWithValue("POSU", 0)
                                .Parameters.AddWithValue("MEDZPOZS", 0)
                                .Parameters.AddWithValue("XSAMATA", "")
                                .Parameters.AddWithValue("XSKYRIUS", "")
                                .Parameters.AddWithValue("PRIDPOZ", "")
                            End With
                            ' ExecuteNonQuery sits outside the With but inside the Try, so a
                            ' failed s insert is reported and the pass goes on with the next row.
                            cmd6.ExecuteNonQuery()

                        Catch er As Exception
                            ' This message uses a critical icon and names the S table together
                            ' with the row index.
                            MsgBox("Klaida formuojant lentelę S (eilutė " & nEil & ") :" & er.Message, MsgBoxStyle.Critical, "Dėmesio!")
                        End Try
                    ElseIf Val(poz2) >= 1000 And Val(poz2) < 2000 And InStr(poz2, "-") = 0 Then
                        nskyrius = nskyrius + 1
                    End If
                    nEil = nEil + 1
                    poz2 = Worksheet_.Cells(nEil, Worksheet_.Cells("cPozymis").Column).Text
                Loop

                ' The year is the four characters from position 9. This assumes KainuLygis starts
                ' with "Sudarta ", which is eight characters long. "spalio" adds "10" and "kovo"
                ' adds "03". Example: "Sudarta 2015 ... kovo" gives "201503". Any other text
                ' leaves only the year, and a missing prefix leaves nMetai empty.
                Dim nMetai As String = ""
                ' KainuLygis is read through Text, so the year is taken from the displayed wording
                ' of the cell.
                Dim kainuLygis As String = frmSPG.WorkbookView1.ActiveWorksheet.Cells("KainuLygis").Text
                If InStr(kainuLygis, "Sudarta ") > 0 Then
                    nMetai = Mid(kainuLygis, 9, 4)
                    ' If both words occur, both suffixes are added in this order. Example: "2015"
                    ' becomes "20151003".
                    If InStr(kainuLygis, "spalio") > 0 Then nMetai = nMetai & "10"
                    If InStr(kainuLygis, "kovo") > 0 Then nMetai = nMetai & "03"
                End If

                ' The n table has 52 columns. This list is shared by the section, fallback and
                ' three header inserts, which must all keep this order.
                sqlp1 = "[KOMPLEKSAS],[OBJEKTAS],[SAMATA],[SKYRIUS],[SUSDARB2],[RANGOVAS],[VYKDYTOJAS],[POZ],[K11],[K21],[K31],[K41],[K6],[SKDATANS],[POZATL],[KOEFTARI],[POZFOND],[PAVADIN],[M29SAM],[PERIOD],[FAKRANG],[FAKVYKD],[FAKPOZ],[PAR1PAV],[PAR1POZ],[PAR2POZ],[PAR5POZ],[PAR6PAV],[PAR6POZ],[PAR7POZ],[PAR10POZ],[PAR14POZ],[PAR19POZ],[PAR70POZ],[PAR97PAV],[PAR97POZ],[PAR115POZ],[PAR114POZ],[PARXXPOZ],[PARXXXPOZ],[KAUPPOZ],[XSAMATA],[XSKYRIUS],[STAMOBK],[IVDAT],[KODAT],[SK5MEDZ],[SK5MECH],[PARISV],[PARIV],[PARVKOEF],[PARPOZV]"
                qpav = "?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?"
                ' The n pass also restarts at the first data row, with its own section count.
                nEil = Worksheet_.Cells("cPavadinimas").Row + 1
                poz2 = Worksheet_.Cells(nEil, Worksheet_.Cells("cPozymis").Column).Text
                nskyrius = 0
                ' besk marks whether any section row reached the n table. It starts at 0, so the
                ' single "Be skyriaus" row is written when none did.
                Dim besk As Long = 0
                Dim Pleft As String
                Do While Val(poz2) < 4000 'supsleiziam eilutes iki pabaigos
                    ' One n row with POZ 4 is written for each section header. The fallback and
                    ' the three header rows after this loop complete the table.
                    If Val(poz2) >= 1000 And Val(poz2) < 2000 And InStr(poz2, "-") = 0 Then
                        nskyrius = nskyrius + 1
                        ' Pleft takes the header name as displayed in cPavadinimas.
                        Pleft = frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).Text
                        ' Only the first word is dropped. Example: "Skyrius 2. Stogas" becomes "2.
                        ' Stogas". Names that do not start with "Skyrius" are used whole.
                        If Pleft.StartsWith("Skyrius") Then Pleft = Mid(Pleft, InStr(Pleft, " ") + 1, 999)
                        Try
                            Dim cmd11 As OleDb.OleDbCommand

                            cmd11 = conn.CreateCommand()
                            With cmd11
                                .CommandType = CommandType.Text
                                .CommandText = "INSERT INTO n" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"


                                .Parameters.AddWithValue("KOMPLEKSAS", Trim(frmSistela.TextBox1.Text))
                                .Parameters.AddWithValue("OBJEKTAS", Val(Trim(frmSistela.TextBox4.Text)))
                                .Parameters.AddWithValue("SAMATA", Val(Trim(frmSistela.TextBox6.Text)))
                                If nskyrius = 0 Then nskyrius = 1
                                .Parameters.AddWithValue("SKYRIUS", nskyrius)
                                .Parameters.AddWithValue("SUSDARB2", 0)
                                .Parameters.AddWithValue("RANGOVAS", Val(Trim(frmSistela.TextBox7.Text)))
                                .Parameters.AddWithValue("VYKDYTOJAS", 0)
                                ' POZ gives the level of each n row: 4 for the section rows here,
                                ' then 3, 2 and 1 for the header rows after the loop. Each of
                                ' those steps also sets one more of SKYRIUS, SAMATA and OBJEKTAS
                                ' to 0.
                                .Parameters.AddWithValue("POZ", 4)
                                ' Section rows write 1 into K11 to K41. The three header rows
                                ' after the loop write 0 into all four.
                                .Parameters.AddWithValue("K11", 1)
                                .Parameters.AddWithValue("K21", 1)
                                .Parameters.AddWithValue("K31", 1)
                                .Parameters.AddWithValue("K41", 1)
                                .Parameters.AddWithValue("K6", 70)
                                ' Section rows carry the date text built from KainuLygis. The
                                ' fallback and header rows below write the fixed "06" instead.
                                .Parameters.AddWithValue("SKDATANS", nMetai)
                                .Parameters.AddWithValue("POZATL", "K")
                                .Parameters.AddWithValue("KOEFTARI", 1)
                                .Parameters.AddWithValue("POZFOND", 0)
                                ' The section name is trimmed but not cut. The t table takes the
                                ' same text and cuts it to 60 characters.
                                .Parameters.AddWithValue("PAVADIN", Trim(Pleft))
                                .Parameters.AddWithValue("M29SAM", 0)
                                .Parameters.AddWithValue("PERIOD", "")
                                .Parameters.AddWithValue("FAKRANG", 0)
                                .Parameters.AddWithValue("FAKVYKD", 0)
                                .Parameters.AddWithValue("FAKPOZ", 0)
                                .Parameters.AddWithValue("PAR1PAV", "")
                                .Parameters.AddWithValue("PAR1POZ", 0)
                                .Parameters.AddWithValue("PAR2POZ", 0)
                                .Parameters.AddWithValue("PAR5POZ", 0)
                                .Parameters.AddWithValue("PAR6PAV", "")
                                .Parameters.AddWithValue("PAR6POZ", 0)
                                .Parameters.AddWithValue("PAR7POZ", 0)
                                .Parameters.AddWithValue("PAR10POZ", 0)
                                ' PAR14POZ and PAR19POZ are 1 in every n row this method writes.
                                ' The other PAR..POZ columns are always 0.
                                .Parameters.AddWithValue("PAR14POZ", 1)
                                .Parameters.AddWithValue("PAR19POZ", 1)
                                .Parameters.AddWithValue("PAR70POZ", 0)
                                .Parameters.AddWithValue("PAR97PAV", "")
                                .Parameters.AddWithValue("PAR97POZ", 0)
                                .Parameters.AddWithValue("PAR115POZ", 0)
                                .Parameters.AddWithValue("PAR114POZ", 0)
                                .Parameters.AddWithValue("PARXXPOZ", 0)
                                .Parameters.AddWithValue("PARXXXPOZ", 0)
                                .Parameters.AddWithValue("KAUPPOZ", 0)
                                .Parameters.AddWithValue("XSAMATA", "")
                                .Parameters.AddWithValue("XSKYRIUS", "")
                                .Parameters.AddWithValue("STAMOBK", "")
                                ' IVDAT and KODAT get today's date with no time part, through
                                ' typed Date parameters.
                                .Parameters.Add("IVDAT", OleDbType.Date).Value = Now.Date
                                .Parameters.Add("KODAT", OleDbType.Date).Value = Now.Date
                                .Parameters.AddWithValue("SK5MEDZ", 0)
                                .Parameters.AddWithValue("SK5MECH", 0)
                                ' For EUR the conversion factor is 1. Any other currency code
                                ' writes Valiuta_Kursas, the same rate used to divide prices
                                ' above. Both branches write the code into PARISV and PARIV.
                                If frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text = "EUR" Then
                                    .Parameters.AddWithValue("PARISV", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text)
                                    .Parameters.AddWithValue("PARIV", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text)
                                    .Parameters.AddWithValue("PARVKOEF", 1)
                                    .Parameters.AddWithValue("PARPOZV", 1)
                                Else
                                    .Parameters.AddWithValue("PARISV", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text)
                                    .Parameters.AddWithValue("PARIV", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text)
                                    ' PARVKOEF passes the rate cell's raw value, the same cell
                                    ' that gave KURSAS.
                                    .Parameters.AddWithValue("PARVKOEF", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kursas").Value)
                                    .Parameters.AddWithValue("PARPOZV", 1)
                                End If

                                cmd11.ExecuteNonQuery()
                            End With
                            ' besk is set only after an insert succeeds. If every section insert
                            ' fails, the fallback row below is also written.
                            besk = 1

                        Catch er As Exception
                            ' A failed section insert is reported and leaves besk unchanged, and
                            ' the loop goes on to the next header.
                            MsgBox("Klaida formuojant lentelę N (eilutė " & nEil & ") :" & er.Message, MsgBoxStyle.Critical, "Dėmesio!")
                        End Try
                    End If
                    nEil = nEil + 1
                    poz2 = Worksheet_.Cells(nEil, Worksheet_.Cells("cPozymis").Column).Text
                Loop

                ' With no section rows, a single section 1 named "Be skyriaus" is written so that
                ' the estimate still has a section level.
                If besk = 0 Then
                    ' This insert and the three header inserts after it have no Try of their own.
                    ' A failure in any of them skips the rest of the export, the t pass included,
                    ' and goes straight to the Finally block.
                    cmd1 = conn.CreateCommand()

                    With cmd1
                        .CommandType = CommandType.Text
                        .CommandText = "INSERT INTO n" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"


                        .Parameters.AddWithValue("KOMPLEKSAS", Trim(frmSistela.TextBox1.Text))
                        .Parameters.AddWithValue("OBJEKTAS", Val(Trim(frmSistela.TextBox4.Text)))
                        .Parameters.AddWithValue("SAMATA", Val(Trim(frmSistela.TextBox6.Text)))
                        ' With no headers, nskyrius is 0 here and becomes 1. If headers existed
                        ' but every section insert failed, this row takes the last header's
                        ' number.
                        If nskyrius = 0 Then nskyrius = 1
                        .Parameters.AddWithValue("SKYRIUS", nskyrius)
                        .Parameters.AddWithValue("SUSDARB2", 0)
                        .Parameters.AddWithValue("RANGOVAS", Val(Trim(frmSistela.TextBox7.Text)))
                        .Parameters.AddWithValue("VYKDYTOJAS", 0)
                        .Parameters.AddWithValue("POZ", 4)
                        .Parameters.AddWithValue("K11", 1)
                        .Parameters.AddWithValue("K21", 1)
                        .Parameters.AddWithValue("K31", 1)
                        .Parameters.AddWithValue("K41", 1)
                        .Parameters.AddWithValue("K6", 70)
                        ' SKDATANS is the fixed "06" here, not the text built from KainuLygis.
                        .Parameters.AddWithValue("SKDATANS", "06")
                        .Parameters.AddWithValue("POZATL", "K")
                        .Parameters.AddWithValue("KOEFTARI", 1)
                        .Parameters.AddWithValue("POZFOND", 0)
                        .Parameters.AddWithValue("PAVADIN", "Be skyriaus")
                        .Parameters.AddWithValue("M29SAM", 0)
                        .Parameters.AddWithValue("PERIOD", "")
                        .Parameters.AddWithValue("FAKRANG", 0)
                        .Parameters.AddWithValue("FAKVYKD", 0)
                        .Parameters.AddWithValue("FAKPOZ", 0)
                        .Parameters.AddWithValue("PAR1PAV", "")
                        .Parameters.AddWithValue("PAR1POZ", 0)
                        .Parameters.AddWithValue("PAR2POZ", 0)
                        .Parameters.AddWithValue("PAR5POZ", 0)
                        .Parameters.AddWithValue("PAR6PAV", "")
                        .Parameters.AddWithValue("PAR6POZ", 0)
                        .Parameters.AddWithValue("PAR7POZ", 0)
                        .Parameters.AddWithValue("PAR10POZ", 0)
                        .Parameters.AddWithValue("PAR14POZ", 1)
                        .Parameters.AddWithValue("PAR19POZ", 1)
                        .Parameters.AddWithValue("PAR70POZ", 0)
                        .Parameters.AddWithValue("PAR97PAV", "")
                        .Parameters.AddWithValue("PAR97POZ", 0)
                        .Parameters.AddWithValue("PAR115POZ", 0)
                        .Parameters.AddWithValue("PAR114POZ", 0)
                        .Parameters.AddWithValue("PARXXPOZ", 0)
                        .Parameters.AddWithValue("PARXXXPOZ", 0)
                        .Parameters.AddWithValue("KAUPPOZ", 0)
                        .Parameters.AddWithValue("XSAMATA", "")
                        .Parameters.AddWithValue("XSKYRIUS", "")
                        .Parameters.AddWithValue("STAMOBK", "")
                        .Parameters.Add("IVDAT", OleDbType.Date).Value = Now.Date
                        .Parameters.Add("KODAT", OleDbType.Date).Value = Now.Date
                        .Parameters.AddWithValue("SK5MEDZ", 0)
                        .Parameters.AddWithValue("SK5MECH", 0)
                        If frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text = "EUR" Then
                            .Parameters.AddWithValue("PARISV", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text)
                            .Parameters.AddWithValue("PARIV", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text)
                            .Parameters.AddWithValue("PARVKOEF", 1)
                            .Parameters.AddWithValue("PARPOZV", 1)
                        Else
                            .Parameters.AddWithValue("PARISV", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text)
                            .Parameters.AddWithValue("PARIV", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text)
                            .Parameters.AddWithValue("PARVKOEF", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kursas").Value)
                            .Parameters.AddWithValue("PARPOZV", 1)
                        End If

                        cmd1.ExecuteNonQuery()
                    End With
                End If

                ' Header row for the estimate itself: POZ 3 with SKYRIUS 0, named from TextBox5.
                cmd1 = conn.CreateCommand()
                With cmd1
                    .CommandType = CommandType.Text
                    .CommandText = "INSERT INTO n" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"


                    .Parameters.AddWithValue("KOMPLEKSAS", Trim(frmSistela.TextBox1.Text))
                    .Parameters.AddWithValue("OBJEKTAS", Val(Trim(frmSistela.TextBox4.Text)))
                    .Parameters.AddWithValue("SAMATA", Val(Trim(frmSistela.TextBox6.Text)))
                    .Parameters.AddWithValue("SKYRIUS", 0)
                    .Parameters.AddWithValue("SUSDARB2", 0)
                    .Parameters.AddWithValue("RANGOVAS", Val(Trim(frmSistela.TextBox7.Text)))
                    .Parameters.AddWithValue("VYKDYTOJAS", 0)
                    .Parameters.AddWithValue("POZ", 3)
                    ' The header rows write 0 into K11 to K41, while the section rows write 1.
                    .Parameters.AddWithValue("K11", 0)
                    .Parameters.AddWithValue("K21", 0)
                    .Parameters.AddWithValue("K31", 0)
                    .Parameters.AddWithValue("K41", 0)
                    .Parameters.AddWithValue("K6", 70)
                    .Parameters.AddWithValue("SKDATANS", "06")
                    .Parameters.AddWithValue("POZATL", "K")
                    .Parameters.AddWithValue("KOEFTARI", 1)
                    .Parameters.AddWithValue("POZFOND", 0)
                    ' TextBox5 was filled from the Samata cell when the dialog opened, unless the
                    ' user changed it.
                    .Parameters.AddWithValue("PAVADIN", Trim(frmSistela.TextBox5.Text))
                    .Parameters.AddWithValue("M29SAM", 0)
                    .Parameters.AddWithValue("PERIOD", "")
                    .Parameters.AddWithValue("FAKRANG", 0)
                    .Parameters.AddWithValue("FAKVYKD", 0)
                    .Parameters.AddWithValue("FAKPOZ", 0)
                    .Parameters.AddWithValue("PAR1PAV", "")
                    .Parameters.AddWithValue("PAR1POZ", 0)
                    .Parameters.AddWithValue("PAR2POZ", 0)
                    .Parameters.AddWithValue("PAR5POZ", 0)
                    .Parameters.AddWithValue("PAR6PAV", "")
                    .Parameters.AddWithValue("PAR6POZ", 0)
                    .Parameters.AddWithValue("PAR7POZ", 0)
                    .Parameters.AddWithValue("PAR10POZ", 0)
                    .Parameters.AddWithValue("PAR14POZ", 1)
                    .Parameters.AddWithValue("PAR19POZ", 1)
                    .Parameters.AddWithValue("PAR70POZ", 0)
                    .Parameters.AddWithValue("PAR97PAV", "")
                    .Parameters.AddWithValue("PAR97POZ", 0)
                    .Parameters.AddWithValue("PAR115POZ", 0)
                    .Parameters.AddWithValue("PAR114POZ", 0)
                    .Parameters.AddWithValue("PARXXPOZ", 0)
                    .Parameters.AddWithValue("PARXXXPOZ", 0)
                    .Parameters.AddWithValue("KAUPPOZ", 0)
                    .Parameters.AddWithValue("XSAMATA", "")
                    .Parameters.AddWithValue("XSKYRIUS", "")
                    .Parameters.AddWithValue("STAMOBK", "")
                    .Parameters.Add("IVDAT", OleDbType.Date).Value = Now.Date
                    .Parameters.Add("KODAT", OleDbType.Date).Value = Now.Date


                    .Parameters.AddWithValue("SK5MEDZ", 0)
                    .Parameters.AddWithValue("SK5MECH", 0)
                    If frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text = "EUR" Then
                        .Parameters.AddWithValue("PARISV", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text)
                        .Parameters.AddWithValue("PARIV", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text)
                        .Parameters.AddWithValue("PARVKOEF", 1)
                        .Parameters.AddWithValue("PARPOZV", 1)
                    Else
                        .Parameters.AddWithValue("PARISV", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text)
                        .Parameters.AddWithValue("PARIV", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text)
                        .Parameters.AddWithValue("PARVKOEF", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kursas").Value)
                        .Parameters.AddWithValue("PARPOZV", 1)
                    End If

                    cmd1.ExecuteNonQuery()
                End With

                ' Header row for the object: POZ 2, with SAMATA also 0, named from TextBox3.
                cmd2 = conn.CreateCommand()

                With cmd2
                    .CommandType = CommandType.Text
                    .CommandText = "INSERT INTO n" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"

                    .Parameters.AddWithValue("KOMPLEKSAS", Trim(frmSistela.TextBox1.Text))
                    .Parameters.AddWithValue("OBJEKTAS", Val(Trim(frmSistela.TextBox4.Text)))
                    ' SAMATA and SKYRIUS are both 0 on the object row. OBJEKTAS still comes from
                    ' TextBox4.
                    .Parameters.AddWithValue("SAMATA", 0)
                    .Parameters.AddWithValue("SKYRIUS", 0)
                    .Parameters.AddWithValue("SUSDARB2", 0)
                    .Parameters.AddWithValue("RANGOVAS", Val(Trim(frmSistela.TextBox7.Text)))
                    .Parameters.AddWithValue("VYKDYTOJAS", 0)
                    .Parameters.AddWithValue("POZ", 2)
                    .Parameters.AddWithValue("K11", 0)
                    .Parameters.AddWithValue("K21", 0)
                    .Parameters.AddWithValue("K31", 0)
                    .Parameters.AddWithValue("K41", 0)
                    .Parameters.AddWithValue("K6", 70)
                    .Parameters.AddWithValue("SKDATANS", "06")
                    .Parameters.AddWithValue("POZATL", "K")
                    .Parameters.AddWithValue("KOEFTARI", 1)
                    .Parameters.AddWithValue("POZFOND", 0)
                    ' TextBox3 was filled from the Objektas cell when the dialog opened.
                    .Parameters.AddWithValue("PAVADIN", Trim(frmSistela.TextBox3.Text))
                    .Parameters.AddWithValue("M29SAM", 0)
                    .Parameters.AddWithValue("PERIOD", "")
                    .Parameters.AddWithValue("FAKRANG", 0)
                    .Parameters.AddWithValue("FAKVYKD", 0)
                    .Parameters.AddWithValue("FAKPOZ", 0)
                    .Parameters.AddWithValue("PAR1PAV", "")
                    .Parameters.AddWithValue("PAR1POZ", 0)
                    .Parameters.AddWithValue("PAR2POZ", 0)
                    .Parameters.AddWithValue("PAR5POZ", 0)
                    .Parameters.AddWithValue("PAR6PAV", "")
                    .Parameters.AddWithValue("PAR6POZ", 0)
                    .Parameters.AddWithValue("PAR7POZ", 0)
                    .Parameters.AddWithValue("PAR10POZ", 0)
                    .Parameters.AddWithValue("PAR14POZ", 1)
                    .Parameters.AddWithValue("PAR19POZ", 1)
                    .Parameters.AddWithValue("PAR70POZ", 0)
                    .Parameters.AddWithValue("PAR97PAV", "")
                    .Parameters.AddWithValue("PAR97POZ", 0)
                    .Parameters.AddWithValue("PAR115POZ", 0)
                    .Parameters.AddWithValue("PAR114POZ", 0)
                    .Parameters.AddWithValue("PARXXPOZ", 0)
                    .Parameters.AddWithValue("PARXXXPOZ", 0)
                    .Parameters.AddWithValue("KAUPPOZ", 0)
                    .Parameters.AddWithValue("XSAMATA", "")
                    .Parameters.AddWithValue("XSKYRIUS", "")
                    .Parameters.AddWithValue("STAMOBK", "")
                    .Parameters.Add("IVDAT", OleDbType.Date).Value = Now.Date
                    .Parameters.Add("KODAT", OleDbType.Date).Value = Now.Date

                    .Parameters.AddWithValue("SK5MEDZ", 0)
                    .Parameters.AddWithValue("SK5MECH", 0)
                    If frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text = "EUR" Then
                        .Parameters.AddWithValue("PARISV", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text)
                        .Parameters.AddWithValue("PARIV", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text)
                        .Parameters.AddWithValue("PARVKOEF", 1)
                        .Parameters.AddWithValue("PARPOZV", 1)
                    Else
                        .Parameters.AddWithValue("PARISV", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text)
                        .Parameters.AddWithValue("PARIV", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text)
                        .Parameters.AddWithValue("PARVKOEF", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kursas").Value)
                        .Parameters.AddWithValue("PARPOZV", 1)
                    End If

                    cmd2.ExecuteNonQuery()
                End With

                ' Header row for the complex: POZ 1, with OBJEKTAS also 0. The name comes from
                ' TextBox2 and is cut to 119 characters.
                cmd3 = conn.CreateCommand()

                With cmd3
                    .CommandType = CommandType.Text
                    .CommandText = "INSERT INTO n" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"

                    .Parameters.AddWithValue("KOMPLEKSAS", Trim(frmSistela.TextBox1.Text))
                    ' OBJEKTAS is 0 here as well as SAMATA and SKYRIUS, so only KOMPLEKSAS and
                    ' RANGOVAS identify the complex row.
                    .Parameters.AddWithValue("OBJEKTAS", 0)
                    .Parameters.AddWithValue("SAMATA", 0)
                    .Parameters.AddWithValue("SKYRIUS", 0)
                    .Parameters.AddWithValue("SUSDARB2", 0)
                    .Parameters.AddWithValue("RANGOVAS", Val(Trim(frmSistela.TextBox7.Text)))
                    .Parameters.AddWithValue("VYKDYTOJAS", 0)
                    .Parameters.AddWithValue("POZ", 1)
                    .Parameters.AddWithValue("K11", 0)
                    .Parameters.AddWithValue("K21", 0)
                    .Parameters.AddWithValue("K31", 0)
                    .Parameters.AddWithValue("K41", 0)
                    .Parameters.AddWithValue("K6", 70)
                    .Parameters.AddWithValue("SKDATANS", "06")
                    ' This row alone writes an empty POZATL and a KOEFTARI of 0. The section, "Be
                    ' skyriaus", estimate and object rows write "K" and 1.
                    .Parameters.AddWithValue("POZATL", "")
                    .Parameters.AddWithValue("KOEFTARI", 0)
                    .Parameters.AddWithValue("POZFOND", 0)
                    ' The TextBox2 text, filled from Kompleksas, is trimmed first and then cut.
                    ' Example: a 130-character name keeps its first 119 characters.
                    .Parameters.AddWithValue("PAVADIN", Left(Trim(frmSistela.TextBox2.Text), 119))
                    .Parameters.AddWithValue("M29SAM", 0)
                    .Parameters.AddWithValue("PERIOD", "")
                    .Parameters.AddWithValue("FAKRANG", 0)
                    .Parameters.AddWithValue("FAKVYKD", 0)
                    .Parameters.AddWithValue("FAKPOZ", 0)
                    .Parameters.AddWithValue("PAR1PAV", "")
                    .Parameters.AddWithValue("PAR1POZ", 0)
                    .Parameters.AddWithValue("PAR2POZ", 0)
                    .Parameters.AddWithValue("PAR5POZ", 0)
                    .Parameters.AddWithValue("PAR6PAV", "")
                    .Parameters.AddWithValue("PAR6POZ", 0)
                    .Parameters.AddWithValue("PAR7POZ", 0)
                    .Parameters.AddWithValue("PAR10POZ", 0)
                    .Parameters.AddWithValue("PAR14POZ", 1)
                    .Parameters.AddWithValue("PAR19POZ", 1)
                    .Parameters.AddWithValue("PAR70POZ", 0)
                    .Parameters.AddWithValue("PAR97PAV", "")
                    .Parameters.AddWithValue("PAR97POZ", 0)
                    .Parameters.AddWithValue("PAR115POZ", 0)
                    .Parameters.AddWithValue("PAR114POZ", 0)
                    .Parameters.AddWithValue("PARXXPOZ", 0)
                    .Parameters.AddWithValue("PARXXXPOZ", 0)
                    .Parameters.AddWithValue("KAUPPOZ", 0)
                    .Parameters.AddWithValue("XSAMATA", "")
                    .Parameters.AddWithValue("XSKYRIUS", "")
                    .Parameters.AddWithValue("STAMOBK", "")
                    .Parameters.Add("IVDAT", OleDbType.Date).Value = Now.Date
                    .Parameters.Add("KODAT", OleDbType.Date).Value = Now.Date


                    .Parameters.AddWithValue("SK5MEDZ", 0)
                    .Parameters.AddWithValue("SK5MECH", 0)
                    If frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text = "EUR" Then
                        .Parameters.AddWithValue("PARISV", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text)
                        .Parameters.AddWithValue("PARIV", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text)
                        .Parameters.AddWithValue("PARVKOEF", 1)
                        .Parameters.AddWithValue("PARPOZV", 1)
                    Else
                        .Parameters.AddWithValue("PARISV", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text)
                        .Parameters.AddWithValue("PARIV", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text)
                        .Parameters.AddWithValue("PARVKOEF", frmSPG.WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kursas").Value)
                        .Parameters.AddWithValue("PARPOZV", 1)
                    End If

                    cmd3.ExecuteNonQuery()
                End With

                'Didelės sąmatos


                sqlp1 = "[KOMPLEKSAS],[OBJEKTAS],[RANGOVAS],[SAMATA],[SKYRIUS],[SUSDARB1],[SUSDARB2],[SUSDARB3],[DIML],[DUZM],[ISLMEDZ],[ISLMEX],[TIESISL],[PPROC],[K5],[MATOVNT],[KIEKIS],[PAVADIN],[POZYMIS],[KATEG],[ATLYG],[POZY],[FAKRANG],[FAKVYKD],[METAI],[ISLMEDZ3],[ISLMECH3],[UZMOKES3],[TIESISL3],[XSAMATA],[XSKYRIUS],[STAMOBK],[NUOKO],[KURSP],[POZYMIS2],[SUMOSPAV],[KOKIAISL],[KURSPSP],[KAIPSPSP],[ZENKSK],[ARSUMSP],[PRIDPOZ]"
                qpav = "?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?"
                ' The t pass restarts at the first data row. It keeps its own section count, norm
                ' total and header name.
                nEil = Worksheet_.Cells("cPavadinimas").Row + 1
                poz2 = Worksheet_.Cells(nEil, Worksheet_.Cells("cPozymis").Column).Text
                nskyrius = 0
                ' Torvdiml adds up the labour norms of the current section. It is set back to 0 at
                ' each header.
                Dim Torvdiml As Double = 0
                ' pav1 keeps the last header name, so that the summary rows below that header can
                ' reuse it.
                Dim pav1 As String = ""
                Do While Val(poz2) < 4000 'supsleiziam eilutes iki pabaigos
                    ' A row from 1000 to 1999 that has a dash is a section summary. It is written
                    ' to the t table with the section number and name taken from the last header
                    ' above it.
                    If Val(poz2) >= 1000 And Val(poz2) < 2000 And InStr(poz2, "-") > 0 Then
                        Try
                            Dim cmd10 As OleDb.OleDbCommand

                            cmd10 = conn.CreateCommand()
                            With cmd10
                                .CommandType = CommandType.Text
                                .CommandText = "INSERT INTO t" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"

                                .Parameters.AddWithValue("KOMPLEKSAS", Trim(frmSistela.TextBox1.Text))
                                .Parameters.AddWithValue("OBJEKTAS", Val(Trim(frmSistela.TextBox4.Text)))
                                .Parameters.AddWithValue("RANGOVAS", Val(Trim(frmSistela.TextBox7.Text)))
                                .Parameters.AddWithValue("SAMATA", Val(Trim(frmSistela.TextBox6.Text)))
                                ' Unlike the other passes, this one does not raise a section
                                ' number of 0 to 1. A summary row above every header is written
                                ' with section 0.
                                .Parameters.AddWithValue("SKYRIUS", nskyrius)
                                .Parameters.AddWithValue("SUSDARB1", 0)
                                ' SUSDARB2 is 3 for section summaries and for the "Be skyriaus"
                                ' row. The 4000 rows after this loop write 5.
                                .Parameters.AddWithValue("SUSDARB2", 3)
                                .Parameters.AddWithValue("SUSDARB3", 0)
                                ' DIML is the sum of GetDJNorma over the labour rows (markers 1 to
                                ' 19) since the last header. Example: norms 1.5 and 2.25 give
                                ' 3.75. It is reset at each header, so labour rows after a
                                ' section's summary count toward nothing until the next header.
                                .Parameters.AddWithValue("DIML", Torvdiml)
                                ' These amounts come from the summary row's own cDarbas,
                                ' cMedziagos, cMechanizmai and cSuma cells, as the sheet holds
                                ' them, with no division by the rate.
                                .Parameters.AddWithValue("DUZM", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value)
                                .Parameters.AddWithValue("ISLMEDZ", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).Value)
                                .Parameters.AddWithValue("ISLMEX", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column).Value)
                                .Parameters.AddWithValue("TIESISL", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value)
                                .Parameters.AddWithValue("PPROC", 0)
                                ' K5, MATOVNT and KIEKIS are empty or 0 on summary rows. The "Be
                                ' skyriaus" row writes KIEKIS 1 instead.
                                .Parameters.AddWithValue("K5", 0)
                                .Parameters.AddWithValue("MATOVNT", "")
                                .Parameters.AddWithValue("KIEKIS", 0)
                                ' The summary row takes the name of the header above it, trimmed
                                ' and cut to 60 characters. A summary before any header gets an
                                ' empty name.
                                .Parameters.AddWithValue("PAVADIN", Microsoft.VisualBasic.Left(Trim(pav1), 60))
                                .Parameters.AddWithValue("POZYMIS", 0)
                                .Parameters.AddWithValue("KATEG", 0.0)
                                .Parameters.AddWithValue("ATLYG", 0)
                                ' POZY is "S" in every t row this method writes.
                                .Parameters.AddWithValue("POZY", "S")
                                .Parameters.AddWithValue("FAKRANG", 0)
                                .Parameters.AddWithValue("FAKVYKD", 0)
                                .Parameters.AddWithValue("METAI", "")
                                .Parameters.AddWithValue("ISLMEDZ3", 0)
                                .Parameters.AddWithValue("ISLMECH3", 0)
                                .Parameters.AddWithValue("UZMOKES3", 0)
                                .Parameters.AddWithValue("TIESISL3", 0)
                                .Parameters.AddWithValue("XSAMATA", "")
                                .Parameters.AddWithValue("XSKYRIUS", "")
                                .Parameters.AddWithValue("STAMOBK", "")
                                .Parameters.AddWithValue("NUOKO", "")
                                .Parameters.AddWithValue("KURSP", 0)
                                .Parameters.AddWithValue("POZYMIS2", 0)
                                .Parameters.AddWithValue("SUMOSPAV", "")
                                .Parameters.AddWithValue("KOKIAISL", "")
                                .Parameters.AddWithValue("KURSPSP", "")
                                .Parameters.AddWithValue("KAIPSPSP", "")
                                .Parameters.AddWithValue("ZENKSK", 0)
                                .Parameters.AddWithValue("ARSUMSP", 0)
                                .Parameters.AddWithValue("PRIDPOZ", "")

                                cmd10.ExecuteNonQuery()
                            End With
                            besk = 1
                        Catch er As Exception
                            MsgBox("Klaida formuojant lentelę N (eilutė " & nEil & ") :" & er.Message, MsgBoxStyle.Critical, "Dėmesio!")
                        End Try

                    ElseIf Val(poz2) >= 1000 And Val(poz2) < 2000 And InStr(poz2, "-") = 0 Then
                        ' Resetting the norm total here keeps each summary limited to the labour
                        ' rows of its own section.
                        Torvdiml = 0
                        nskyrius = nskyrius + 1
                        pav1 = frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).Text
                        ' This applies the same "Skyrius" rule as the n pass, so a section's t
                        ' name is its n name cut to 60 characters.
                        If pav1.StartsWith("Skyrius") Then pav1 = Mid(pav1, InStr(pav1, " ") + 1, 999)

                    ElseIf Val(poz2) > 0 And Val(poz2) < 20 Then
                        ' The norm is read at the labour row itself. The s pass reads it from the
                        ' row under each priced line instead.
                        Torvdiml = Torvdiml + GetDJNorma(nEil)
                    End If
                    nEil = nEil + 1
                    poz2 = Worksheet_.Cells(nEil, Worksheet_.Cells("cPozymis").Column).Text
                Loop

                ' This runs when no section header was found. nEil now points at the first row
                ' with marker 4000 or more, so the totals below are read from that row. With no
                ' header ever resetting it, Torvdiml holds the norm total of every labour row in
                ' the sheet.
                If nskyrius = 0 Then
                    Dim cmd11 As OleDb.OleDbCommand
                    cmd11 = conn.CreateCommand()

                    With cmd11
                        .CommandType = CommandType.Text
                        .CommandText = "INSERT INTO t" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"

                        .Parameters.AddWithValue("KOMPLEKSAS", Trim(frmSistela.TextBox1.Text))
                        .Parameters.AddWithValue("OBJEKTAS", Val(Trim(frmSistela.TextBox4.Text)))
                        .Parameters.AddWithValue("RANGOVAS", Val(Trim(frmSistela.TextBox7.Text)))
                        .Parameters.AddWithValue("SAMATA", Val(Trim(frmSistela.TextBox6.Text)))
                        ' With no headers, the whole sheet is reported as section 1.
                        .Parameters.AddWithValue("SKYRIUS", 1)
                        .Parameters.AddWithValue("SUSDARB1", 0)
                        .Parameters.AddWithValue("SUSDARB2", 3)
                        .Parameters.AddWithValue("SUSDARB3", 0)
                        .Parameters.AddWithValue("DIML", Torvdiml)
                        .Parameters.AddWithValue("DUZM", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value)
                        .Parameters.AddWithValue("ISLMEDZ", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).Value)
                        .Parameters.AddWithValue("ISLMEX", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column).Value)
                        .Parameters.AddWithValue("TIESISL", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value)
                        .Parameters.AddWithValue("PPROC", 0)
                        .Parameters.AddWithValue("K5", 0)
                        .Parameters.AddWithValue("MATOVNT", "")
                        ' KIEKIS is 1 on this row, while section summary rows write 0.
                        .Parameters.AddWithValue("KIEKIS", 1)
                        .Parameters.AddWithValue("PAVADIN", "Be skyriaus")
                        .Parameters.AddWithValue("POZYMIS", 0)
                        .Parameters.AddWithValue("KATEG", 0.0)
                        .Parameters.AddWithValue("ATLYG", 0)
                        .Parameters.AddWithValue("POZY", "S")
                        .Parameters.AddWithValue("FAKRANG", 0)
                        .Parameters.AddWithValue("FAKVYKD", 0)
                        .Parameters.AddWithValue("METAI", "")
                        .Parameters.AddWithValue("ISLMEDZ3", 0)
                        .Parameters.AddWithValue("ISLMECH3", 0)
                        .Parameters.AddWithValue("UZMOKES3", 0)
                        .Parameters.AddWithValue("TIESISL3", 0)
                        .Parameters.AddWithValue("XSAMATA", "")
                        .Parameters.AddWithValue("XSKYRIUS", "")
                        .Parameters.AddWithValue("STAMOBK", "")
                        .Parameters.AddWithValue("NUOKO", "")
                        .Parameters.AddWithValue("KURSP", 0)
                        .Parameters.AddWithValue("POZYMIS2", 0)
                        .Parameters.AddWithValue("SUMOSPAV", "")
                        .Parameters.AddWithValue("KOKIAISL", "")
                        .Parameters.AddWithValue("KURSPSP", "")
                        .Parameters.AddWithValue("KAIPSPSP", "")
                        .Parameters.AddWithValue("ZENKSK", 0)
                        .Parameters.AddWithValue("ARSUMSP", 0)
                        .Parameters.AddWithValue("PRIDPOZ", "")

                        cmd11.ExecuteNonQuery()

                    End With


                End If ' jei nėra skyrių

                ' This loop continues from the row where the previous loop stopped, so nEil must
                ' not be reset before it. It handles consecutive rows whose marker reads exactly
                ' 4000 and stops at the first other value, a blank one included. Suffixes not
                ' listed below write nothing.
                Do While Val(poz2) = 4000
                    ' Select Case compares the whole marker text exactly. A case matches only when
                    ' the cell shows the suffix exactly as written, with no spaces and no other
                    ' digits.
                    Select Case poz2
                        ' Each case writes one t row with SKYRIUS 9999 and SUSDARB2 5. The cases
                        ' differ in SUSDARB1, SUSDARB3, POZYMIS and KATEG, in which amount column
                        ' gets cSuma, and in which cell gives the percentage and which fixed text
                        ' starts the name.
                        Case "4000-02" 'papildomos medžiagos 
                            Try
                                Dim cmd10 As OleDb.OleDbCommand

                                cmd10 = conn.CreateCommand()
                                With cmd10
                                    .CommandType = CommandType.Text
                                    .CommandText = "INSERT INTO t" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"

                                    .Parameters.AddWithValue("KOMPLEKSAS", Trim(frmSistela.TextBox1.Text))
                                    .Parameters.AddWithValue("OBJEKTAS", Val(Trim(frmSistela.TextBox4.Text)))
                                    .Parameters.AddWithValue("RANGOVAS", Val(Trim(frmSistela.TextBox7.Text)))
                                    .Parameters.AddWithValue("SAMATA", Val(Trim(frmSistela.TextBox6.Text)))
                                    .Parameters.AddWithValue("SKYRIUS", 9999)
                                    .Parameters.AddWithValue("SUSDARB1", 901)
                                    .Parameters.AddWithValue("SUSDARB2", 5)
                                    .Parameters.AddWithValue("SUSDARB3", 1)
                                    .Parameters.AddWithValue("DIML", 0)
                                    .Parameters.AddWithValue("DUZM", 0)
                                    ' For this case cSuma goes into both ISLMEDZ and TIESISL. DUZM
                                    ' and ISLMEX stay 0.
                                    .Parameters.AddWithValue("ISLMEDZ", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value)
                                    .Parameters.AddWithValue("ISLMEX", 0)
                                    .Parameters.AddWithValue("TIESISL", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value)
                                    ' The sheet holds the rate as a fraction, and both PPROC and
                                    ' the name text show it times 100. Example: 0.05 becomes 5 and
                                    ' the name ends in "5%".
                                    .Parameters.AddWithValue("PPROC", MyCDbl(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).Value) * 100)
                                    .Parameters.AddWithValue("K5", 0)
                                    .Parameters.AddWithValue("MATOVNT", "")
                                    .Parameters.AddWithValue("KIEKIS", 0)
                                    ' The percentage is joined to the text in the current
                                    ' culture's number format, so a value of 5.5 may appear as
                                    ' "5,5".
                                    .Parameters.AddWithValue("PAVADIN", "PAPILDOMŲ MEDŽIAGŲ VERTĖ " & MyCDbl(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).Value) * 100 & "%")

                                    ' POZYMIS 1 and KATEG 2 mark this row. The 4000-03 row writes
                                    ' 2 and 3, and the 4000-04 row writes 3 and 1.
                                    .Parameters.AddWithValue("POZYMIS", 1)
                                    .Parameters.AddWithValue("KATEG", 2)
                                    .Parameters.AddWithValue("ATLYG", 0)
                                    .Parameters.AddWithValue("POZY", "S")
                                    .Parameters.AddWithValue("FAKRANG", 0)
                                    .Parameters.AddWithValue("FAKVYKD", 0)
                                    .Parameters.AddWithValue("METAI", "")
                                    .Parameters.AddWithValue("ISLMEDZ3", 0)
                                    .Parameters.AddWithValue("ISLMECH3", 0)
                                    .Parameters.AddWithValue("UZMOKES3", 0)
                                    .Parameters.AddWithValue("TIESISL3", 0)
                                    .Parameters.AddWithValue("XSAMATA", "")
                                    .Parameters.AddWithValue("XSKYRIUS", "")
                                    .Parameters.AddWithValue("STAMOBK", "")
                                    .Parameters.AddWithValue("NUOKO", "")
                                    .Parameters.AddWithValue("KURSP", 0)
                                    .Parameters.AddWithValue("POZYMIS2", 0)
                                    .Parameters.AddWithValue("SUMOSPAV", "")
                                    .Parameters.AddWithValue("KOKIAISL", "")
                                    .Parameters.AddWithValue("KURSPSP", "")
                                    .Parameters.AddWithValue("KAIPSPSP", "")
                                    .Parameters.AddWithValue("ZENKSK", 0)
                                    .Parameters.AddWithValue("ARSUMSP", 0)
                                    .Parameters.AddWithValue("PRIDPOZ", "")

                                    cmd10.ExecuteNonQuery()
                                End With
                            Catch er As Exception
                                MsgBox("Klaida formuojant lentelę N (eilutė " & nEil & ") :" & er.Message, MsgBoxStyle.Critical, "Dėmesio!")
                            End Try

                        ' This case has the same layout as 4000-02, but cSuma goes into ISLMEX and
                        ' the percentage comes from cMechanizmai.
                        Case "4000-03" 'Papildomi mechanizmai
                            Try
                                Dim cmd10 As OleDb.OleDbCommand

                                cmd10 = conn.CreateCommand()
                                With cmd10
                                    .CommandType = CommandType.Text
                                    .CommandText = "INSERT INTO t" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"

                                    .Parameters.AddWithValue("KOMPLEKSAS", Trim(frmSistela.TextBox1.Text))
                                    .Parameters.AddWithValue("OBJEKTAS", Val(Trim(frmSistela.TextBox4.Text)))
                                    .Parameters.AddWithValue("RANGOVAS", Val(Trim(frmSistela.TextBox7.Text)))
                                    .Parameters.AddWithValue("SAMATA", Val(Trim(frmSistela.TextBox6.Text)))
                                    .Parameters.AddWithValue("SKYRIUS", 9999)
                                    .Parameters.AddWithValue("SUSDARB1", 901)
                                    .Parameters.AddWithValue("SUSDARB2", 5)
                                    .Parameters.AddWithValue("SUSDARB3", 3)
                                    .Parameters.AddWithValue("DIML", 0)
                                    .Parameters.AddWithValue("DUZM", 0)
                                    .Parameters.AddWithValue("ISLMEDZ", 0)
                                    .Parameters.AddWithValue("ISLMEX", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value)
                                    .Parameters.AddWithValue("TIESISL", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value)
                                    .Parameters.AddWithValue("PPROC", MyCDbl(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column).Value) * 100)
                                    .Parameters.AddWithValue("K5", 0)
                                    .Parameters.AddWithValue("MATOVNT", "")
                                    .Parameters.AddWithValue("KIEKIS", 0)
                                    .Parameters.AddWithValue("PAVADIN", "PAPILDOMŲ MECHANIZMŲ VERTĖ " & MyCDbl(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column).Value) * 100 & "%")

                                    .Parameters.AddWithValue("POZYMIS", 2)
                                    .Parameters.AddWithValue("KATEG", 3)
                                    .Parameters.AddWithValue("ATLYG", 0)
                                    .Parameters.AddWithValue("POZY", "S")
                                    .Parameters.AddWithValue("FAKRANG", 0)
                                    .Parameters.AddWithValue("FAKVYKD", 0)
                                    .Parameters.AddWithValue("METAI", "")
                                    .Parameters.AddWithValue("ISLMEDZ3", 0)
                                    .Parameters.AddWithValue("ISLMECH3", 0)
                                    .Parameters.AddWithValue("UZMOKES3", 0)
                                    .Parameters.AddWithValue("TIESISL3", 0)
                                    .Parameters.AddWithValue("XSAMATA", "")
                                    .Parameters.AddWithValue("XSKYRIUS", "")
                                    .Parameters.AddWithValue("STAMOBK", "")
                                    .Parameters.AddWithValue("NUOKO", "")
                                    .Parameters.AddWithValue("KURSP", 0)
                                    .Parameters.AddWithValue("POZYMIS2", 0)
                                    .Parameters.AddWithValue("SUMOSPAV", "")
                                    .Parameters.AddWithValue("KOKIAISL", "")
                                    .Parameters.AddWithValue("KURSPSP", "")
                                    .Parameters.AddWithValue("KAIPSPSP", "")
                                    .Parameters.AddWithValue("ZENKSK", 0)
                                    .Parameters.AddWithValue("ARSUMSP", 0)
                                    .Parameters.AddWithValue("PRIDPOZ", "")

                                    cmd10.ExecuteNonQuery()
                                End With
                            Catch er As Exception
                                MsgBox("Klaida formuojant lentelę N (eilutė " & nEil & ") :" & er.Message, MsgBoxStyle.Critical, "Dėmesio!")
                            End Try

                        ' Here cSuma goes into DUZM and TIESISL, and the percentage comes from
                        ' cDarbas.
                        Case "4000-04" 'papildomas darbo užmokestis
                            Try
                                Dim cmd10 As OleDb.OleDbCommand

                                cmd10 = conn.CreateCommand()
                                With cmd10
                                    .CommandType = CommandType.Text
                                    .CommandText = "INSERT INTO t" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"

                                    .Parameters.AddWithValue("KOMPLEKSAS", Trim(frmSistela.TextBox1.Text))
                                    .Parameters.AddWithValue("OBJEKTAS", Val(Trim(frmSistela.TextBox4.Text)))
                                    .Parameters.AddWithValue("RANGOVAS", Val(Trim(frmSistela.TextBox7.Text)))
                                    .Parameters.AddWithValue("SAMATA", Val(Trim(frmSistela.TextBox6.Text)))
                                    .Parameters.AddWithValue("SKYRIUS", 9999)
                                    .Parameters.AddWithValue("SUSDARB1", 920)
                                    .Parameters.AddWithValue("SUSDARB2", 5)
                                    .Parameters.AddWithValue("SUSDARB3", 21)
                                    .Parameters.AddWithValue("DIML", 0)
                                    .Parameters.AddWithValue("DUZM", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value)
                                    .Parameters.AddWithValue("ISLMEDZ", 0)
                                    .Parameters.AddWithValue("ISLMEX", 0)
                                    .Parameters.AddWithValue("TIESISL", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value)
                                    .Parameters.AddWithValue("PPROC", MyCDbl(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value) * 100)
                                    .Parameters.AddWithValue("K5", 0)
                                    .Parameters.AddWithValue("MATOVNT", "")
                                    .Parameters.AddWithValue("KIEKIS", 0)
                                    .Parameters.AddWithValue("PAVADIN", "PAPILDOMAS DARBO UŽMOKESTIS " & MyCDbl(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value) * 100 & "%")

                                    .Parameters.AddWithValue("POZYMIS", 3)
                                    .Parameters.AddWithValue("KATEG", 1)
                                    .Parameters.AddWithValue("ATLYG", 0)
                                    .Parameters.AddWithValue("POZY", "S")
                                    .Parameters.AddWithValue("FAKRANG", 0)
                                    .Parameters.AddWithValue("FAKVYKD", 0)
                                    .Parameters.AddWithValue("METAI", "")
                                    .Parameters.AddWithValue("ISLMEDZ3", 0)
                                    .Parameters.AddWithValue("ISLMECH3", 0)
                                    .Parameters.AddWithValue("UZMOKES3", 0)
                                    .Parameters.AddWithValue("TIESISL3", 0)
                                    .Parameters.AddWithValue("XSAMATA", "")
                                    .Parameters.AddWithValue("XSKYRIUS", "")
                                    .Parameters.AddWithValue("STAMOBK", "")
                                    .Parameters.AddWithValue("NUOKO", "")
                                    .Parameters.AddWithValue("KURSP", 0)
                                    .Parameters.AddWithValue("POZYMIS2", 0)
                                    .Parameters.AddWithValue("SUMOSPAV", "")
                                    .Parameters.AddWithValue("KOKIAISL", "")
                                    .Parameters.AddWithValue("KURSPSP", "")
                                    .Parameters.AddWithValue("KAIPSPSP", "")
                                    .Parameters.AddWithValue("ZENKSK", 0)
                                    .Parameters.AddWithValue("ARSUMSP", 0)
                                    .Parameters.AddWithValue("PRIDPOZ", "")

                                    cmd10.ExecuteNonQuery()
                                End With
                            Catch er As Exception
                                MsgBox("Klaida formuojant lentelę N (eilutė " & nEil & ") :" & er.Message, MsgBoxStyle.Critical, "Dėmesio!")
                            End Try

                        ' For this row only TIESISL gets cSuma. It is written with SUSDARB1 940,
                        ' SUSDARB3 41 and POZYMIS 4.
                        Case "4000-22" 'statybvietės

                            Try
                                Dim cmd10 As OleDb.OleDbCommand

                                cmd10 = conn.CreateCommand()
                                With cmd10
                                    .CommandType = CommandType.Text
                                    .CommandText = "INSERT INTO t" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"

                                    .Parameters.AddWithValue("KOMPLEKSAS", Trim(frmSistela.TextBox1.Text))
                                    .Parameters.AddWithValue("OBJEKTAS", Val(Trim(frmSistela.TextBox4.Text)))
                                    .Parameters.AddWithValue("RANGOVAS", Val(Trim(frmSistela.TextBox7.Text)))
                                    .Parameters.AddWithValue("SAMATA", Val(Trim(frmSistela.TextBox6.Text)))
                                    .Parameters.AddWithValue("SKYRIUS", 9999)
                                    .Parameters.AddWithValue("SUSDARB1", 940)
                                    .Parameters.AddWithValue("SUSDARB2", 5)
                                    .Parameters.AddWithValue("SUSDARB3", 41)
                                    .Parameters.AddWithValue("DIML", 0)
                                    .Parameters.AddWithValue("DUZM", 0)
                                    .Parameters.AddWithValue("ISLMEDZ", 0)
                                    .Parameters.AddWithValue("ISLMEX", 0)
                                    .Parameters.AddWithValue("TIESISL", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value)
                                    ' From this case on, the percentage is read from cDarbas, and
                                    ' the amount always goes to TIESISL only.
                                    .Parameters.AddWithValue("PPROC", MyCDbl(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value) * 100)
                                    .Parameters.AddWithValue("K5", 0)
                                    .Parameters.AddWithValue("MATOVNT", "")
                                    .Parameters.AddWithValue("KIEKIS", 0)
                                    ' This name and the later ones end with the fixed text "%
                                    ' (0.00)" after the percentage.
                                    .Parameters.AddWithValue("PAVADIN", "STATYBVIETĖS IŠLAIDOS " & MyCDbl(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value) * 100 & "% (0.00)")

                                    .Parameters.AddWithValue("POZYMIS", 4)
                                    .Parameters.AddWithValue("KATEG", 0)
                                    .Parameters.AddWithValue("ATLYG", 0)
                                    .Parameters.AddWithValue("POZY", "S")
                                    .Parameters.AddWithValue("FAKRANG", 0)
                                    .Parameters.AddWithValue("FAKVYKD", 0)
                                    .Parameters.AddWithValue("METAI", "")
                                    .Parameters.AddWithValue("ISLMEDZ3", 0)
                                    .Parameters.AddWithValue("ISLMECH3", 0)
                                    .Parameters.AddWithValue("UZMOKES3", 0)
                                    .Parameters.AddWithValue("TIESISL3", 0)
                                    .Parameters.AddWithValue("XSAMATA", "")
                                    .Parameters.AddWithValue("XSKYRIUS", "")
                                    .Parameters.AddWithValue("STAMOBK", "")
                                    .Parameters.AddWithValue("NUOKO", "")
                                    .Parameters.AddWithValue("KURSP", 0)
                                    .Parameters.AddWithValue("POZYMIS2", 0)
                                    .Parameters.AddWithValue("SUMOSPAV", "")
                                    .Parameters.AddWithValue("KOKIAISL", "")
                                    .Parameters.AddWithValue("KURSPSP", "")
                                    .Parameters.AddWithValue("KAIPSPSP", "")
                                    .Parameters.AddWithValue("ZENKSK", 0)
                                    .Parameters.AddWithValue("ARSUMSP", 0)
                                    .Parameters.AddWithValue("PRIDPOZ", "")

                                    cmd10.ExecuteNonQuery()
                                End With
                            Catch er As Exception
                                MsgBox("Klaida formuojant lentelę N (eilutė " & nEil & ") :" & er.Message, MsgBoxStyle.Critical, "Dėmesio!")
                            End Try

                        ' This row is written with SUSDARB1 930, SUSDARB3 31 and POZYMIS 3, and
                        ' only TIESISL gets cSuma.
                        Case "4000-09" 'socialinis draudimas

                            Try
                                Dim cmd10 As OleDb.OleDbCommand

                                cmd10 = conn.CreateCommand()
                                With cmd10
                                    .CommandType = CommandType.Text
                                    .CommandText = "INSERT INTO t" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"

                                    .Parameters.AddWithValue("KOMPLEKSAS", Trim(frmSistela.TextBox1.Text))
                                    .Parameters.AddWithValue("OBJEKTAS", Val(Trim(frmSistela.TextBox4.Text)))
                                    .Parameters.AddWithValue("RANGOVAS", Val(Trim(frmSistela.TextBox7.Text)))
                                    .Parameters.AddWithValue("SAMATA", Val(Trim(frmSistela.TextBox6.Text)))
                                    .Parameters.AddWithValue("SKYRIUS", 9999)
                                    .Parameters.AddWithValue("SUSDARB1", 930)
                                    .Parameters.AddWithValue("SUSDARB2", 5)
                                    .Parameters.AddWithValue("SUSDARB3", 31)
                                    .Parameters.AddWithValue("DIML", 0)
                                    .Parameters.AddWithValue("DUZM", 0)
                                    .Parameters.AddWithValue("ISLMEDZ", 0)
                                    .Parameters.AddWithValue("ISLMEX", 0)
                                    .Parameters.AddWithValue("TIESISL", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value)
                                    .Parameters.AddWithValue("PPROC", MyCDbl(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value) * 100)
                                    .Parameters.AddWithValue("K5", 0)
                                    .Parameters.AddWithValue("MATOVNT", "")
                                    .Parameters.AddWithValue("KIEKIS", 0)
                                    .Parameters.AddWithValue("PAVADIN", "SOCIALINIO DRAUDIMO IŠLAIDOS " & MyCDbl(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value) * 100 & "% (0.00)")

                                    .Parameters.AddWithValue("POZYMIS", 3)
                                    .Parameters.AddWithValue("KATEG", 0)
                                    .Parameters.AddWithValue("ATLYG", 0)
                                    .Parameters.AddWithValue("POZY", "S")
                                    .Parameters.AddWithValue("FAKRANG", 0)
                                    .Parameters.AddWithValue("FAKVYKD", 0)
                                    .Parameters.AddWithValue("METAI", "")
                                    .Parameters.AddWithValue("ISLMEDZ3", 0)
                                    .Parameters.AddWithValue("ISLMECH3", 0)
                                    .Parameters.AddWithValue("UZMOKES3", 0)
                                    .Parameters.AddWithValue("TIESISL3", 0)
                                    .Parameters.AddWithValue("XSAMATA", "")
                                    .Parameters.AddWithValue("XSKYRIUS", "")
                                    .Parameters.AddWithValue("STAMOBK", "")
                                    .Parameters.AddWithValue("NUOKO", "")
                                    .Parameters.AddWithValue("KURSP", 0)
                                    .Parameters.AddWithValue("POZYMIS2", 0)
                                    .Parameters.AddWithValue("SUMOSPAV", "")
                                    .Parameters.AddWithValue("KOKIAISL", "")
                                    .Parameters.AddWithValue("KURSPSP", "")
                                    .Parameters.AddWithValue("KAIPSPSP", "")
                                    .Parameters.AddWithValue("ZENKSK", 0)
                                    .Parameters.AddWithValue("ARSUMSP", 0)
                                    .Parameters.AddWithValue("PRIDPOZ", "")

                                    cmd10.ExecuteNonQuery()
                                End With
                            Catch er As Exception
                                MsgBox("Klaida formuojant lentelę N (eilutė " & nEil & ") :" & er.Message, MsgBoxStyle.Critical, "Dėmesio!")
                            End Try

                        ' 4000-08 shares SUSDARB1 960 with 4000-12. The two differ in SUSDARB3, 61
                        ' against 81, and in POZYMIS, 3 against 4.
                        Case "4000-08" 'pridėtinės išlaidos

                            Try
                                Dim cmd10 As OleDb.OleDbCommand

                                cmd10 = conn.CreateCommand()
                                With cmd10
                                    .CommandType = CommandType.Text
                                    .CommandText = "INSERT INTO t" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"

                                    .Parameters.AddWithValue("KOMPLEKSAS", Trim(frmSistela.TextBox1.Text))
                                    .Parameters.AddWithValue("OBJEKTAS", Val(Trim(frmSistela.TextBox4.Text)))
                                    .Parameters.AddWithValue("RANGOVAS", Val(Trim(frmSistela.TextBox7.Text)))
                                    .Parameters.AddWithValue("SAMATA", Val(Trim(frmSistela.TextBox6.Text)))
                                    .Parameters.AddWithValue("SKYRIUS", 9999)
                                    .Parameters.AddWithValue("SUSDARB1", 960)
                                    .Parameters.AddWithValue("SUSDARB2", 5)
                                    .Parameters.AddWithValue("SUSDARB3", 61)
                                    .Parameters.AddWithValue("DIML", 0)
                                    .Parameters.AddWithValue("DUZM", 0)
                                    .Parameters.AddWithValue("ISLMEDZ", 0)
                                    .Parameters.AddWithValue("ISLMEX", 0)
                                    .Parameters.AddWithValue("TIESISL", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value)
                                    .Parameters.AddWithValue("PPROC", MyCDbl(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value) * 100)
                                    .Parameters.AddWithValue("K5", 0)
                                    .Parameters.AddWithValue("MATOVNT", "")
                                    .Parameters.AddWithValue("KIEKIS", 0)
                                    .Parameters.AddWithValue("PAVADIN", "PRIDĖTINĖS IŠLAIDOS " & MyCDbl(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value) * 100 & "% (0.00)")

                                    .Parameters.AddWithValue("POZYMIS", 3)
                                    .Parameters.AddWithValue("KATEG", 0)
                                    .Parameters.AddWithValue("ATLYG", 0)
                                    .Parameters.AddWithValue("POZY", "S")
                                    .Parameters.AddWithValue("FAKRANG", 0)
                                    .Parameters.AddWithValue("FAKVYKD", 0)
                                    .Parameters.AddWithValue("METAI", "")
                                    .Parameters.AddWithValue("ISLMEDZ3", 0)
                                    .Parameters.AddWithValue("ISLMECH3", 0)
                                    .Parameters.AddWithValue("UZMOKES3", 0)
                                    .Parameters.AddWithValue("TIESISL3", 0)
                                    .Parameters.AddWithValue("XSAMATA", "")
                                    .Parameters.AddWithValue("XSKYRIUS", "")
                                    .Parameters.AddWithValue("STAMOBK", "")
                                    .Parameters.AddWithValue("NUOKO", "")
                                    .Parameters.AddWithValue("KURSP", 0)
                                    .Parameters.AddWithValue("POZYMIS2", 0)
                                    .Parameters.AddWithValue("SUMOSPAV", "")
                                    .Parameters.AddWithValue("KOKIAISL", "")
                                    .Parameters.AddWithValue("KURSPSP", "")
                                    .Parameters.AddWithValue("KAIPSPSP", "")
                                    .Parameters.AddWithValue("ZENKSK", 0)
                                    .Parameters.AddWithValue("ARSUMSP", 0)
                                    .Parameters.AddWithValue("PRIDPOZ", "")


                                    cmd10.ExecuteNonQuery()
                                End With
                            Catch er As Exception
                                MsgBox("Klaida formuojant lentelę N (eilutė " & nEil & ") :" & er.Message, MsgBoxStyle.Critical, "Dėmesio!")
                            End Try

                        ' 4000-10 shares SUSDARB1 930 with 4000-09. It writes SUSDARB3 16 and
                        ' POZYMIS 4 instead.
                        Case "4000-10" 'kitos išlaidos
                            Try
                                Dim cmd10 As OleDb.OleDbCommand

                                cmd10 = conn.CreateCommand()
                                With cmd10
                                    .CommandType = CommandType.Text
                                    .CommandText = "INSERT INTO t" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"

                                    .Parameters.AddWithValue("KOMPLEKSAS", Trim(frmSistela.TextBox1.Text))
                                    .Parameters.AddWithValue("OBJEKTAS", Val(Trim(frmSistela.TextBox4.Text)))
                                    .Parameters.AddWithValue("RANGOVAS", Val(Trim(frmSistela.TextBox7.Text)))
                                    .Parameters.AddWithValue("SAMATA", Val(Trim(frmSistela.TextBox6.Text)))
                                    .Parameters.AddWithValue("SKYRIUS", 9999)
                                    .Parameters.AddWithValue("SUSDARB1", 930)
                                    .Parameters.AddWithValue("SUSDARB2", 5)
                                    .Parameters.AddWithValue("SUSDARB3", 16)
                                    .Parameters.AddWithValue("DIML", 0)
                                    .Parameters.AddWithValue("DUZM", 0)
                                    .Parameters.AddWithValue("ISLMEDZ", 0)
                                    .Parameters.AddWithValue("ISLMEX", 0)
                                    .Parameters.AddWithValue("TIESISL", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value)
                                    .Parameters.AddWithValue("PPROC", MyCDbl(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value) * 100)
                                    .Parameters.AddWithValue("K5", 0)
                                    .Parameters.AddWithValue("MATOVNT", "")
                                    .Parameters.AddWithValue("KIEKIS", 0)
                                    .Parameters.AddWithValue("PAVADIN", "KITOS IŠLAIDOS " & MyCDbl(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value) * 100 & "% (0.00)")

                                    .Parameters.AddWithValue("POZYMIS", 4)
                                    .Parameters.AddWithValue("KATEG", 0)
                                    .Parameters.AddWithValue("ATLYG", 0)
                                    .Parameters.AddWithValue("POZY", "S")
                                    .Parameters.AddWithValue("FAKRANG", 0)
                                    .Parameters.AddWithValue("FAKVYKD", 0)
                                    .Parameters.AddWithValue("METAI", "")
                                    .Parameters.AddWithValue("ISLMEDZ3", 0)
                                    .Parameters.AddWithValue("ISLMECH3", 0)
                                    .Parameters.AddWithValue("UZMOKES3", 0)
                                    .Parameters.AddWithValue("TIESISL3", 0)
                                    .Parameters.AddWithValue("XSAMATA", "")
                                    .Parameters.AddWithValue("XSKYRIUS", "")
                                    .Parameters.AddWithValue("STAMOBK", "")
                                    .Parameters.AddWithValue("NUOKO", "")
                                    .Parameters.AddWithValue("KURSP", 0)
                                    .Parameters.AddWithValue("POZYMIS2", 0)
                                    .Parameters.AddWithValue("SUMOSPAV", "")
                                    .Parameters.AddWithValue("KOKIAISL", "")
                                    .Parameters.AddWithValue("KURSPSP", "")
                                    .Parameters.AddWithValue("KAIPSPSP", "")
                                    .Parameters.AddWithValue("ZENKSK", 0)
                                    .Parameters.AddWithValue("ARSUMSP", 0)
                                    .Parameters.AddWithValue("PRIDPOZ", "")


                                    cmd10.ExecuteNonQuery()
                                End With
                            Catch er As Exception
                                MsgBox("Klaida formuojant lentelę N (eilutė " & nEil & ") :" & er.Message, MsgBoxStyle.Critical, "Dėmesio!")
                            End Try

                        Case "4000-12" 'pelnas
                            Try
                                Dim cmd10 As OleDb.OleDbCommand

                                cmd10 = conn.CreateCommand()
                                With cmd10
                                    .CommandType = CommandType.Text
                                    .CommandText = "INSERT INTO t" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"

                                    .Parameters.AddWithValue("KOMPLEKSAS", Trim(frmSistela.TextBox1.Text))
                                    .Parameters.AddWithValue("OBJEKTAS", Val(Trim(frmSistela.TextBox4.Text)))
                                    .Parameters.AddWithValue("RANGOVAS", Val(Trim(frmSistela.TextBox7.Text)))
                                    .Parameters.AddWithValue("SAMATA", Val(Trim(frmSistela.TextBox6.Text)))
                                    .Parameters.AddWithValue("SKYRIUS", 9999)
                                    .Parameters.AddWithValue("SUSDARB1", 960)
                                    .Parameters.AddWithValue("SUSDARB2", 5)
                                    .Parameters.AddWithValue("SUSDARB3", 81)
                                    .Parameters.AddWithValue("DIML", 0)
                                    .Parameters.AddWithValue("DUZM", 0)
                                    .Parameters.AddWithValue("ISLMEDZ", 0)
                                    .Parameters.AddWithValue("ISLMEX", 0)
                                    .Parameters.AddWithValue("TIESISL", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value)
                                    .Parameters.AddWithValue("PPROC", MyCDbl(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value) * 100)
                                    .Parameters.AddWithValue("K5", 0)
                                    .Parameters.AddWithValue("MATOVNT", "")
                                    .Parameters.AddWithValue("KIEKIS", 0)
                                    .Parameters.AddWithValue("PAVADIN", "PELNAS " & MyCDbl(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value) * 100 & "% (0.00)")

                                    .Parameters.AddWithValue("POZYMIS", 4)
                                    .Parameters.AddWithValue("KATEG", 0)
                                    .Parameters.AddWithValue("ATLYG", 0)
                                    .Parameters.AddWithValue("POZY", "S")
                                    .Parameters.AddWithValue("FAKRANG", 0)
                                    .Parameters.AddWithValue("FAKVYKD", 0)
                                    .Parameters.AddWithValue("METAI", "")
                                    .Parameters.AddWithValue("ISLMEDZ3", 0)
                                    .Parameters.AddWithValue("ISLMECH3", 0)
                                    .Parameters.AddWithValue("UZMOKES3", 0)
                                    .Parameters.AddWithValue("TIESISL3", 0)
                                    .Parameters.AddWithValue("XSAMATA", "")
                                    .Parameters.AddWithValue("XSKYRIUS", "")
                                    .Parameters.AddWithValue("STAMOBK", "")
                                    .Parameters.AddWithValue("NUOKO", "")
                                    .Parameters.AddWithValue("KURSP", 0)
                                    .Parameters.AddWithValue("POZYMIS2", 0)
                                    .Parameters.AddWithValue("SUMOSPAV", "")
                                    .Parameters.AddWithValue("KOKIAISL", "")
                                    .Parameters.AddWithValue("KURSPSP", "")
                                    .Parameters.AddWithValue("KAIPSPSP", "")
                                    .Parameters.AddWithValue("ZENKSK", 0)
                                    .Parameters.AddWithValue("ARSUMSP", 0)
                                    .Parameters.AddWithValue("PRIDPOZ", "")


                                    cmd10.ExecuteNonQuery()
                                End With
                            Catch er As Exception
                                MsgBox("Klaida formuojant lentelę N (eilutė " & nEil & ") :" & er.Message, MsgBoxStyle.Critical, "Dėmesio!")
                            End Try

                        ' This is the only case with SUSDARB1 970. It writes SUSDARB3 101 and
                        ' POZYMIS 4.
                        Case "4000-16" 'pridėtinės vertės mokestis
                            Try
                                Dim cmd10 As OleDb.OleDbCommand

                                cmd10 = conn.CreateCommand()
                                With cmd10
                                    .CommandType = CommandType.Text
                                    .CommandText = "INSERT INTO t" & lpavadinimas & " (" & sqlp1 & ") VALUES (" & qpav & ");"

                                    .Parameters.AddWithValue("KOMPLEKSAS", Trim(frmSistela.TextBox1.Text))
                                    .Parameters.AddWithValue("OBJEKTAS", Val(Trim(frmSistela.TextBox4.Text)))
                                    .Parameters.AddWithValue("RANGOVAS", Val(Trim(frmSistela.TextBox7.Text)))
                                    .Parameters.AddWithValue("SAMATA", Val(Trim(frmSistela.TextBox6.Text)))
                                    .Parameters.AddWithValue("SKYRIUS", 9999)
                                    .Parameters.AddWithValue("SUSDARB1", 970)
                                    .Parameters.AddWithValue("SUSDARB2", 5)
                                    .Parameters.AddWithValue("SUSDARB3", 101)
                                    .Parameters.AddWithValue("DIML", 0)
                                    .Parameters.AddWithValue("DUZM", 0)
                                    .Parameters.AddWithValue("ISLMEDZ", 0)
                                    .Parameters.AddWithValue("ISLMEX", 0)
                                    .Parameters.AddWithValue("TIESISL", frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value)
                                    .Parameters.AddWithValue("PPROC", MyCDbl(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value) * 100)
                                    .Parameters.AddWithValue("K5", 0)
                                    .Parameters.AddWithValue("MATOVNT", "")
                                    .Parameters.AddWithValue("KIEKIS", 0)
                                    .Parameters.AddWithValue("PAVADIN", "PRIDĖTINĖS VERTĖS MOKESTIS " & MyCDbl(frmSPG.WorkbookView1.ActiveWorksheet.Cells(nEil, frmSPG.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value) * 100 & "% (0.00)")

                                    .Parameters.AddWithValue("POZYMIS", 4)
                                    .Parameters.AddWithValue("KATEG", 0)
                                    .Parameters.AddWithValue("ATLYG", 0)
                                    .Parameters.AddWithValue("POZY", "S")
                                    .Parameters.AddWithValue("FAKRANG", 0)
                                    .Parameters.AddWithValue("FAKVYKD", 0)
                                    .Parameters.AddWithValue("METAI", "")
                                    .Parameters.AddWithValue("ISLMEDZ3", 0)
                                    .Parameters.AddWithValue("ISLMECH3", 0)
                                    .Parameters.AddWithValue("UZMOKES3", 0)
                                    .Parameters.AddWithValue("TIESISL3", 0)
                                    .Parameters.AddWithValue("XSAMATA", "")
                                    .Parameters.AddWithValue("XSKYRIUS", "")
                                    .Parameters.AddWithValue("STAMOBK", "")
                                    .Parameters.AddWithValue("NUOKO", "")
                                    .Parameters.AddWithValue("KURSP", 0)
                                    .Parameters.AddWithValue("POZYMIS2", 0)
                                    .Parameters.AddWithValue("SUMOSPAV", "")
                                    .Parameters.AddWithValue("KOKIAISL", "")
                                    .Parameters.AddWithValue("KURSPSP", "")
                                    .Parameters.AddWithValue("KAIPSPSP", "")
                                    .Parameters.AddWithValue("ZENKSK", 0)
                                    .Parameters.AddWithValue("ARSUMSP", 0)
                                    .Parameters.AddWithValue("PRIDPOZ", "")

                                    cmd10.ExecuteNonQuery()
                                End With
                            Catch er As Exception
                                MsgBox("Klaida formuojant lentelę N (eilutė " & nEil & ") :" & er.Message, MsgBoxStyle.Critical, "Dėmesio!")
                            End Try

                    End Select

                    ' Rows whose text matches no case still move the loop on. The loop ends at the
                    ' first row whose marker does not read exactly 4000, so the t rows follow the
                    ' order of the sheet.
                    nEil = nEil + 1
                    poz2 = Worksheet_.Cells(nEil, Worksheet_.Cells("cPozymis").Column).Text
                Loop

                ' This clears only the local reference. The workbook in frmSPG stays open, and the
                ' Finally block still uses frmSPG directly.
                Worksheet_ = Nothing
                Finally
                ' Closes only the scratch workbooks created for grouping. The workbook in frmSPG
                ' stays open.
                If nbook IsNot Nothing Then nbook.Workbooks.Close()

                ' Pairs with the GetLock taken before the first pass. The view stays locked for
                ' the whole export.
                If bLocked Then ExportImport.frmSPG.WorkbookView1.ReleaseLock()

                ' Closing the connection releases the DBF files so that the estimating program can
                ' open them.
                conn.Close()
                End Try

            End If
        End With

    End Sub

End Module
