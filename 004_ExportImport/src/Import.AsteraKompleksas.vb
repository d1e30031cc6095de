' Builds a three-level folder tree from a family of spreadsheet files named prefix_group_item that
' sit next to the chosen file. It also maps a decimal value to a nine-digit code through a band
' table that is filled on first use. Import_Astera_Kompleksas opens each workbook in the shared
' frmDOC.WorkbookView1, holding its lock, to read one title cell. It then creates the top folder,
' one folder per distinct group code and one folder per item file, writing a properties.dat into
' each, and hands each item file to Import_Astera with a samata.xls target inside the item folder.
' GetDJCC calls LoadDJKainosKodai itself whenever djkainoskodai_loaded is False.
Imports System
Imports System.IO
Imports System.IO.Directory
Imports System.IO.Path
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports SpreadsheetGear
Imports System.Data.OleDb
Imports DevExpress.XtraEditors
Imports System.Xml.XPath
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports SautinSoft


Partial Module Import

    ''' <summary>
    ''' Scans rows 0 to 50 in order and returns column 2 of the first row whose inclusive bounds
    ''' contain s, otherwise the fallback code. For example, s = 2,15 lies in row 11 (2,11 to 2,2)
    ''' and gives 300002002, while s = 0,5 or s = 7 matches no row. A value between one row's upper
    ''' bound and the next row's lower bound, such as 1,105, also matches no row and gets the
    ''' fallback.
    ''' </summary>
    Public Function GetDJCC(ByVal s As Double) As String

        ' The table is built on the first call and reused by later calls.
        If djkainoskodai_loaded = False Then LoadDJKainosKodai()

        Dim val As String
        For i = 0 To 50

            If s >= djkainoskodai(i, 0) And s <= djkainoskodai(i, 1) Then
                val = djkainoskodai(i, 2)
                ' Jumps past the fallback assignment, so a matched code is returned unchanged.
                GoTo Grazinti
            End If

        Next

        ' Reached only when no row matched, which includes every value below 1 or above 6.
        val = "399999000"
Grazinti:
        Return val

    End Function

    ''' <summary>
    ''' Fills the 51 rows that GetDJCC scans: column 0 is the lower bound, column 1 the upper bound
    ''' and column 2 the code. Each whole number n from 1 to 5 is cut into ten bands (n to n,1, then
    ''' steps of 0,1 up to n,91 to n,99), and row 50 covers only 6.
    ''' </summary>
    Sub LoadDJKainosKodai()

        ' The bounds are written as strings with a comma decimal separator. VB converts them to
        ' numbers under the current culture, so they become these fractions only where that
        ' culture uses a comma.
        djkainoskodai(0, 0) = "1"
        djkainoskodai(0, 1) = "1,1"
        djkainoskodai(0, 2) = "300001001"

        djkainoskodai(1, 0) = "1,11"
        djkainoskodai(1, 1) = "1,2"
        djkainoskodai(1, 2) = "300001002"

        djkainoskodai(2, 0) = "1,21"
        djkainoskodai(2, 1) = "1,3"
        djkainoskodai(2, 2) = "300001003"

        djkainoskodai(3, 0) = "1,31"
        djkainoskodai(3, 1) = "1,4"
        djkainoskodai(3, 2) = "300001004"

        djkainoskodai(4, 0) = "1,41"
        djkainoskodai(4, 1) = "1,5"
        djkainoskodai(4, 2) = "300001005"

        djkainoskodai(5, 0) = "1,51"
        djkainoskodai(5, 1) = "1,6"
        djkainoskodai(5, 2) = "300001006"

        djkainoskodai(6, 0) = "1,61"
        djkainoskodai(6, 1) = "1,7"
        djkainoskodai(6, 2) = "300001007"

        djkainoskodai(7, 0) = "1,71"
        djkainoskodai(7, 1) = "1,8"
        djkainoskodai(7, 2) = "300001008"

        djkainoskodai(8, 0) = "1,81"
        djkainoskodai(8, 1) = "1,9"
        djkainoskodai(8, 2) = "300001009"

        djkainoskodai(9, 0) = "1,91"
        djkainoskodai(9, 1) = "1,99"
        ' Codes rise by one per band, and the last band of each whole number rolls over to the
        ' next thousand. Thus 1,91 to 1,99 gives 300002000, while 2 to 2,1 gives 300002001.
        djkainoskodai(9, 2) = "300002000"

        djkainoskodai(10, 0) = "2"
        djkainoskodai(10, 1) = "2,1"
        djkainoskodai(10, 2) = "300002001"

        djkainoskodai(11, 0) = "2,11"
        djkainoskodai(11, 1) = "2,2"
        djkainoskodai(11, 2) = "300002002"

        djkainoskodai(12, 0) = "2,21"
        djkainoskodai(12, 1) = "2,3"
        djkainoskodai(12, 2) = "300002003"

        djkainoskodai(13, 0) = "2,31"
        djkainoskodai(13, 1) = "2,4"
        djkainoskodai(13, 2) = "300002004"

        djkainoskodai(14, 0) = "2,41"
        djkainoskodai(14, 1) = "2,5"
        djkainoskodai(14, 2) = "300002005"

        djkainoskodai(15, 0) = "2,51"
        djkainoskodai(15, 1) = "2,6"
        djkainoskodai(15, 2) = "300002006"

        djkainoskodai(16, 0) = "2,61"
        djkainoskodai(16, 1) = "2,7"
        djkainoskodai(16, 2) = "300002007"

        djkainoskodai(17, 0) = "2,71"
        djkainoskodai(17, 1) = "2,8"
        djkainoskodai(17, 2) = "300002008"

        djkainoskodai(18, 0) = "2,81"
        djkainoskodai(18, 1) = "2,9"
        djkainoskodai(18, 2) = "300002009"

        djkainoskodai(19, 0) = "2,91"
        djkainoskodai(19, 1) = "2,99"
        djkainoskodai(19, 2) = "300003000"

        djkainoskodai(20, 0) = "3"
        djkainoskodai(20, 1) = "3,1"
        djkainoskodai(20, 2) = "300003001"

        djkainoskodai(21, 0) = "3,11"
        djkainoskodai(21, 1) = "3,2"
        djkainoskodai(21, 2) = "300003002"

        djkainoskodai(22, 0) = "3,21"
        djkainoskodai(22, 1) = "3,3"
        djkainoskodai(22, 2) = "300003003"

        djkainoskodai(23, 0) = "3,31"
        djkainoskodai(23, 1) = "3,4"
        djkainoskodai(23, 2) = "300003004"

        djkainoskodai(24, 0) = "3,41"
        djkainoskodai(24, 1) = "3,5"
        djkainoskodai(24, 2) = "300003005"

        djkainoskodai(25, 0) = "3,51"
        djkainoskodai(25, 1) = "3,6"
        djkainoskodai(25, 2) = "300003006"

        djkainoskodai(26, 0) = "3,61"
        djkainoskodai(26, 1) = "3,7"
        djkainoskodai(26, 2) = "300003007"

        djkainoskodai(27, 0) = "3,71"
        djkainoskodai(27, 1) = "3,8"
        djkainoskodai(27, 2) = "300003008"

        djkainoskodai(28, 0) = "3,81"
        djkainoskodai(28, 1) = "3,9"
        djkainoskodai(28, 2) = "300003009"

        djkainoskodai(29, 0) = "3,91"
        djkainoskodai(29, 1) = "3,99"
        djkainoskodai(29, 2) = "300004000"

        djkainoskodai(30, 0) = "4"
        djkainoskodai(30, 1) = "4,1"
        djkainoskodai(30, 2) = "300004001"

        djkainoskodai(31, 0) = "4,11"
        djkainoskodai(31, 1) = "4,2"
        djkainoskodai(31, 2) = "300004002"

        djkainoskodai(32, 0) = "4,21"
        djkainoskodai(32, 1) = "4,3"
        djkainoskodai(32, 2) = "300004003"

        djkainoskodai(33, 0) = "4,31"
        djkainoskodai(33, 1) = "4,4"
        djkainoskodai(33, 2) = "300004004"

        djkainoskodai(34, 0) = "4,41"
        djkainoskodai(34, 1) = "4,5"
        djkainoskodai(34, 2) = "300004005"

        djkainoskodai(35, 0) = "4,51"
        djkainoskodai(35, 1) = "4,6"
        djkainoskodai(35, 2) = "300004006"

        djkainoskodai(36, 0) = "4,61"
        djkainoskodai(36, 1) = "4,7"
        djkainoskodai(36, 2) = "300004007"

        djkainoskodai(37, 0) = "4,71"
        djkainoskodai(37, 1) = "4,8"
        djkainoskodai(37, 2) = "300004008"

        djkainoskodai(38, 0) = "4,81"
        djkainoskodai(38, 1) = "4,9"
        djkainoskodai(38, 2) = "300004009"

        djkainoskodai(39, 0) = "4,91"
        djkainoskodai(39, 1) = "4,99"
        djkainoskodai(39, 2) = "300005000"

        djkainoskodai(40, 0) = "5"
        djkainoskodai(40, 1) = "5,1"
        djkainoskodai(40, 2) = "300005001"

        djkainoskodai(41, 0) = "5,11"
        djkainoskodai(41, 1) = "5,2"
        djkainoskodai(41, 2) = "300005002"

        djkainoskodai(42, 0) = "5,21"
        djkainoskodai(42, 1) = "5,3"
        djkainoskodai(42, 2) = "300005003"

        djkainoskodai(43, 0) = "5,31"
        djkainoskodai(43, 1) = "5,4"
        djkainoskodai(43, 2) = "300005004"

        djkainoskodai(44, 0) = "5,41"
        djkainoskodai(44, 1) = "5,5"
        djkainoskodai(44, 2) = "300005005"

        djkainoskodai(45, 0) = "5,51"
        djkainoskodai(45, 1) = "5,6"
        djkainoskodai(45, 2) = "300005006"

        djkainoskodai(46, 0) = "5,61"
        djkainoskodai(46, 1) = "5,7"
        djkainoskodai(46, 2) = "300005007"

        djkainoskodai(47, 0) = "5,71"
        djkainoskodai(47, 1) = "5,8"
        djkainoskodai(47, 2) = "300005008"

        djkainoskodai(48, 0) = "5,81"
        djkainoskodai(48, 1) = "5,9"
        djkainoskodai(48, 2) = "300005009"

        djkainoskodai(49, 0) = "5,91"
        djkainoskodai(49, 1) = "5,99"
        djkainoskodai(49, 2) = "300006000"

        ' The lower and upper bounds are equal, so only a value of exactly 6 gets 300006001.
        djkainoskodai(50, 0) = "6"
        djkainoskodai(50, 1) = "6"
        djkainoskodai(50, 2) = "300006001"

        ' Set only after every row is written; GetDJCC checks this flag to skip the reload.
        djkainoskodai_loaded = True

    End Sub

    ''' <summary>
    ''' Imports one file family. The name of FileToImport starts with the shared prefix, and tDest
    ''' carries base|code|name. Base is prepended to the folder names with no separator added, so to
    ''' land inside a directory it must already end with one.
    ''' </summary>
    Public Sub Import_Astera_Kompleksas(ByVal FileToImport As String, _
                                         ByVal tDest As String)

        ' Longest name part used in a folder name; a longer name is cut to 50 characters and gets
        ' ... appended.
        Dim ILGIS_SKAITMENA As Integer = 50

        frmMainMinimal.ListBox1.Items.Clear()
        frmMainMinimal.ListBox1.Items.Add("Iš Asteros")
        Try
            Dim pagr_tiek_kodas As String
            Dim pagr_tiek_pavadinimas As String
            Dim obj_dar_kodas As String               'Darbo objekto kodas
            Dim obj_dar_pavadinimas As String
            Dim obj_dar_vieta As String
            Dim sav_kurso_kodas As String
            Dim tiek_fail_list As ObjectModel.ReadOnlyCollection(Of String)
            Dim tiek_fail As String

            Dim statybos_objektinis_kodas As String
            Dim statybos_objektinis_pavadinimas As String
            Dim statybos_objektinis_skyrius As String
            Dim statybos_objektinis_vieta As String

            Dim output As System.IO.StreamWriter

            Dim kompl_darbo_kodas As String
            Dim kompl_darbo_pavadinimas As String
            Dim kompl_darbo_vieta As String

            Dim direktorijos() As String
            Dim indeksas As Integer

            Dim out_objekto_failas As System.IO.StreamWriter

            Dim kompl_darbo_failu_list As ObjectModel.ReadOnlyCollection(Of String)
            Dim out_kompl_darbo_failas As System.IO.StreamWriter

            ' tDest must contain at least two | separators. With fewer, this line raises an index
            ' error, which the Catch below turns into a message box before any folder is created.
            pagr_tiek_kodas = Split(tDest, "|")(0)
            obj_dar_kodas = Split(tDest, "|")(1)
            pagr_tiek_pavadinimas = Split(tDest, "|")(2)
            statybos_objektinis_kodas = ""
            statybos_objektinis_skyrius = ""

            frmMainMinimal.ListBox1.Tag = FileToImport

            obj_dar_pavadinimas = ""
            obj_dar_vieta = ""
            tiek_fail = ""
            statybos_objektinis_pavadinimas = ""
            kompl_darbo_pavadinimas = ""

            ' Opening replaces whatever workbooks the shared view held, and the lock is held only
            ' while the view is touched.
            With frmDOC.WorkbookView1
                .GetLock()
                .ActiveWorkbookSet.Workbooks.Close()
                .ActiveWorkbookSet.Workbooks.Open(FileToImport)

                ' SpreadsheetGear cell indexes are zero-based, so this reads B6 of the active
                ' sheet; the lower levels read B7 and B8.
                obj_dar_pavadinimas = .ActiveWorksheet.Cells(5, 1).Value

                ' Takes the file name after the last directory separator, then the part before its
                ' first underscore: C:\in\ABC_01_02.xls gives ABC. This prefix drives both file
                ' searches below.
                tiek_fail = Split(FileToImport, IO.Path.DirectorySeparatorChar)(UBound(Split(FileToImport, IO.Path.DirectorySeparatorChar)))
                tiek_fail = Split(tiek_fail, "_")(0)
                .ReleaseLock()
            End With

            ' An empty code in tDest falls back to the file prefix, and an empty name falls back
            ' to the cleaned B6 title.
            If obj_dar_kodas = "" Then obj_dar_kodas = tiek_fail
            If pagr_tiek_pavadinimas = "" Then pagr_tiek_pavadinimas = FixPavadinimas(obj_dar_pavadinimas)
            If Len(pagr_tiek_pavadinimas) > ILGIS_SKAITMENA Then
                obj_dar_vieta = Left(pagr_tiek_pavadinimas, ILGIS_SKAITMENA) & "..."
            Else
                obj_dar_vieta = pagr_tiek_pavadinimas
            End If

            ' The top folder name is base, code, a space, the shortened name and " -=1ae". Every
            ' lower folder is nested under this exact string, so the same concatenation is
            ' repeated below.
            FileIO.FileSystem.CreateDirectory(pagr_tiek_kodas & obj_dar_kodas & " " & obj_dar_vieta & " -=1ae")

            ' False overwrites any existing properties.dat. The top-level file gets four empty
            ' lines, an import stamp with the current time, and the full name.
            output = FileIO.FileSystem.OpenTextFileWriter( _
            pagr_tiek_kodas & obj_dar_kodas & " " & obj_dar_vieta & " -=1ae\properties.dat", False)
            output.WriteLine("")
            output.WriteLine("")
            output.WriteLine("")
            output.WriteLine("")
            output.WriteLine("Importuota iš Asteros " & Now)
            output.WriteLine(pagr_tiek_pavadinimas)
            output.Close()

            ' Starts as an empty array, so FindIndex returns -1 for the first group code.
            ReDim direktorijos(-1)
            sav_kurso_kodas = ""

            ' Matches files in FileToImport's folder named prefix, underscore, anything,
            ' underscore, anything, with an extension starting with .xls. Both .xls and .xlsx
            ' therefore qualify.
            tiek_fail_list = My.Computer.FileSystem.GetFiles( _
                    FileIO.FileSystem.GetParentPath(FileToImport), _
                    FileIO.SearchOption.SearchTopLevelOnly, _
                    tiek_fail & "_*_*.xls*")

            For Each sfile In tiek_fail_list

                sav_kurso_kodas = Split(sfile, IO.Path.DirectorySeparatorChar)(UBound(Split(sfile, IO.Path.DirectorySeparatorChar)))
                ' The second underscore-separated part is the group code: ABC_01_02.xls gives 01.
                sav_kurso_kodas = Split(sav_kurso_kodas, "_")(1)

                ' Several files can share a group code. Only the first one found creates the group
                ' folder and supplies its title, and the inner loop then covers all files of that
                ' group, so each item is imported once.
                indeksas = Array.FindIndex(direktorijos, Function(elementas) elementas = sav_kurso_kodas)
                If indeksas < 0 Then
                    ReDim Preserve direktorijos(UBound(direktorijos) + 1)
                    direktorijos(UBound(direktorijos)) = sav_kurso_kodas

                    With frmDOC.WorkbookView1
                        .GetLock()
                        .ActiveWorkbookSet.Workbooks.Close()
                        .ActiveWorkbookSet.Workbooks.Open(sfile)
                        ' The group title comes from B7 of the first file found for the group.
                        statybos_objektinis_pavadinimas = .ActiveWorksheet.Cells(6, 1).Value
                        .ReleaseLock()
                    End With

                    statybos_objektinis_pavadinimas = FixPavadinimas(statybos_objektinis_pavadinimas)
                    statybos_objektinis_vieta = ""
                    If Len(statybos_objektinis_pavadinimas) > ILGIS_SKAITMENA Then
                        statybos_objektinis_vieta = Left(statybos_objektinis_pavadinimas, ILGIS_SKAITMENA) & "..."
                    Else
                        statybos_objektinis_vieta = statybos_objektinis_pavadinimas
                    End If

                    FileIO.FileSystem.CreateDirectory(pagr_tiek_kodas & obj_dar_kodas & " " & obj_dar_vieta & " -=1ae\" & sav_kurso_kodas & " " & statybos_objektinis_vieta & " -=1ae")

                    out_objekto_failas = FileIO.FileSystem.OpenTextFileWriter( _
                    pagr_tiek_kodas & obj_dar_kodas & " " & obj_dar_vieta & " -=1ae\" & sav_kurso_kodas & " " & statybos_objektinis_vieta & " -=1ae\properties.dat", False)
                    out_objekto_failas.WriteLine("3")
                    out_objekto_failas.WriteLine("")
                    out_objekto_failas.WriteLine("")
                    out_objekto_failas.WriteLine(statybos_objektinis_pavadinimas)
                    out_objekto_failas.Close()

                    ' Narrows the search to the files of this group, for example ABC_01_*.xls*.
                    kompl_darbo_failu_list = My.Computer.FileSystem.GetFiles( _
                            FileIO.FileSystem.GetParentPath(FileToImport), _
                            FileIO.SearchOption.SearchTopLevelOnly, _
                            tiek_fail & "_" & sav_kurso_kodas & "_*.xls*")

                    For Each kompl_darbo_failas2 In kompl_darbo_failu_list

                        kompl_darbo_kodas = Split(kompl_darbo_failas2, IO.Path.DirectorySeparatorChar)(UBound(Split(kompl_darbo_failas2, IO.Path.DirectorySeparatorChar)))
                        ' The third underscore part, up to its first dot, is the item code.
                        ' ABC_01_02.xls gives 02, and ABC_01_02_x.xls also gives 02.
                        kompl_darbo_kodas = Split(kompl_darbo_kodas, "_")(2)
                        kompl_darbo_kodas = Split(kompl_darbo_kodas, ".")(0)

                        With frmDOC.WorkbookView1
                            .GetLock()
                            .ActiveWorkbookSet.Workbooks.Close()
                            .ActiveWorkbookSet.Workbooks.Open(kompl_darbo_failas2)
                            ' The item title comes from B8.
                            kompl_darbo_pavadinimas = .ActiveWorksheet.Cells(7, 1).Value
                            .ReleaseLock()
                        End With

                        kompl_darbo_pavadinimas = FixPavadinimas(kompl_darbo_pavadinimas)
                        kompl_darbo_vieta = ""
                        If Len(kompl_darbo_pavadinimas) > ILGIS_SKAITMENA Then
                            kompl_darbo_vieta = Left(kompl_darbo_pavadinimas, ILGIS_SKAITMENA) & "..."
                        Else
                            kompl_darbo_vieta = kompl_darbo_pavadinimas
                        End If

                        FileIO.FileSystem.CreateDirectory(pagr_tiek_kodas & obj_dar_kodas & " " & obj_dar_vieta & " -=1ae\" _
                              & sav_kurso_kodas & " " & statybos_objektinis_vieta _
                              & " -=1ae\" & kompl_darbo_kodas & " " & kompl_darbo_vieta _
                              & " -=1ae")

                        out_kompl_darbo_failas = _
                                   FileIO.FileSystem.OpenTextFileWriter(pagr_tiek_kodas & obj_dar_kodas & " " & obj_dar_vieta & " -=1ae\" _
                                   & sav_kurso_kodas & " " & statybos_objektinis_vieta _
                                   & " -=1ae\" & kompl_darbo_kodas & " " & kompl_darbo_vieta _
                                   & " -=1ae\properties.dat", False)
                        ' The item-level properties.dat holds two empty lines and the full title.
                        out_kompl_darbo_failas.WriteLine("")
                        out_kompl_darbo_failas.WriteLine("")
                        out_kompl_darbo_failas.WriteLine(kompl_darbo_pavadinimas)
                        out_kompl_darbo_failas.Close()

                        ' Runs only after the item folder and its properties.dat exist, so the
                        ' item workbook is imported into samata.xls inside that folder.
                        Import_Astera(kompl_darbo_failas2, pagr_tiek_kodas & obj_dar_kodas & " " & obj_dar_vieta & " -=1ae\" _
                        & sav_kurso_kodas & " " & statybos_objektinis_vieta _
                        & " -=1ae\" & kompl_darbo_kodas & " " & kompl_darbo_vieta _
                        & " -=1ae\samata.xls")

                    Next
                End If

            Next

        Catch ex As Exception
            ' Any exception from any step ends up here and stops the run. Folders and properties
            ' files already written stay on disk.
            MsgBox("Klaida importuojant Asteros kompleksą: " & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Dėmesio!")
        End Try

    End Sub

End Module
