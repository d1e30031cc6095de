' Prepares the main window and, when a file path is passed on the command line, opens it as the
' working spreadsheet. The load handler first restores the window layout and ribbon state from
' My.Settings. It then parses the command line, offers to restore from numbered backups, and opens
' the workbook in WorkbookView1. After that it syncs the complex, object and estimate names from
' folder names through CheckForChangedNames and fills the method gallery through
' LoadMetodikosGallery. Each access to WorkbookView1 sits between GetLock and ReleaseLock. Without
' the "O" flag the form closes right after the file is opened.
Imports SpreadsheetGear
Imports SpreadsheetGear.Shapes
Imports System.IO
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraBars.Helpers
Imports DevExpress.Skins
Imports DevExpress.UserSkins
Imports System.Xml


Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Runs once when the form loads; with an empty command line the whole file-handling block is
    ''' skipped and the window stays open with no workbook loaded.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles MyBase.Load

    ' Only warns when the current culture's decimal separator is not a comma; loading continues
    ' either way.
    Dim Pavad As String = Threading.Thread.CurrentThread.CurrentCulture.Name
    Dim ThCult As New System.Globalization.CultureInfo(Pavad)
    If ThCult.NumberFormat.NumberDecimalSeparator <> "," _
        Then MsgBox("Regioninės nuostatos neatitinka standartinių lietuviškų!", MsgBoxStyle.Exclamation, "Dėmesio!")

        Dim expandForm As Boolean
        Dim isOutput As Boolean
        Dim frmCaptoion As String
        frmCaptoion = "Sąmata"
        BonusSkins.Register()
        SkinManager.EnableFormSkins()
        Application.EnableVisualStyles()
        SkinHelper.InitSkinGallery(gallerySkins, False)

        Try
            With My.Settings
                ' Bounds are restored only when a width was saved and the position is not far
                ' off-screen, so default or corrupted settings leave the designer size in place.
                If .FormWidth > 0 And .FormLeft > -1000 And .FormTop > -1000 Then

                    Me.Left = .FormLeft : Me.Top = .FormTop
                    Me.Width = .FormWidth : Me.Height = .FormHeight

                End If
                ' A saved Minimized state is ignored so the window never opens minimized.
                If My.Settings.FormState <> FormWindowState.Minimized Then Me.WindowState = My.Settings.FormState
                ' Ribbon_ActiveTab is an index into Pages; an out-of-range value throws into the
                ' Catch, skipping the toolbar layout, status bar and coefficient steps after it.
                Me.Ribbon.SelectedPage = Me.Ribbon.Pages(.Ribbon_ActiveTab)
                '1. Ribbon bar priaugimas;
                If FileIO.FileSystem.FileExists(Application.StartupPath + "\estimate_ToolBarsLayout.xml") Then Me.Ribbon.Toolbar.RestoreLayoutFromXml(Application.StartupPath + "\estimate_ToolBarsLayout.xml")

                Me.Ribbon.StatusBar.Visible = My.Settings.StatusBar

                ' BarButtonItem16 and BarButtonItem17 act as a radio pair where Tag 1 marks the
                ' selected one and Images(0) is its glyph; CoefMode 0 selects 16, 1 selects 17,
                ' and any other value selects neither.
                If My.Settings.CoefMode = 0 Then
                    Me.BarButtonItem16.Glyph = Me.ImageCollectionRadio.Images(0) : Me.BarButtonItem16.Tag = 1 : Me.BarButtonItem17.Glyph = Me.ImageCollectionRadio.Images(1) : Me.BarButtonItem17.Tag = 0
                ElseIf My.Settings.CoefMode = 1 Then
                    Me.BarButtonItem16.Glyph = Me.ImageCollectionRadio.Images(1) : Me.BarButtonItem16.Tag = 0 : Me.BarButtonItem17.Glyph = Me.ImageCollectionRadio.Images(0) : Me.BarButtonItem17.Tag = 1
                Else
                    Me.BarButtonItem16.Glyph = Me.ImageCollectionRadio.Images(1) : Me.BarButtonItem16.Tag = 0 : Me.BarButtonItem17.Glyph = Me.ImageCollectionRadio.Images(1) : Me.BarButtonItem17.Tag = 0
                End If
            End With
        Catch ex As Exception
            MsgBox("Klaida nuskaitant nuostatas: " + ex.Message, MsgBoxStyle.Critical, "Sąmata")
        End Try

        Me.BarButtonItem26.Tag = 0
        ' The glyph index is derived from the tag: Tag 0 gives Images(1 - 0) = Images(1), and Tag
        ' 1 would give Images(0).
        Me.BarButtonItem26.Glyph = Me.ImageCollectionCheck.Images(1 - CInt(Me.BarButtonItem26.Tag))


        Me.HelpButton = True

        Dim FileName As String
        isOutput = False
        expandForm = False
        Dim TAD As String = ""
        Dim pavadinimaiPakeisti As Boolean

        ' The command line takes the form "path|flags". For example, "C:\a\samata.xls|ON" sets
        ' expandForm and isOutput, while "C:\a\samata.xls|A12" sets TAD to "12".
        If Command() <> "" Then

            FileName = Command()
            ' "|DEMO" is stripped first so that the following split sees only the path and the
            ' flag part.
            If InStr(FileName, "|DEMO") > 0 Then
                Me.DemoMode = True : FileName = Replace(FileName, "|DEMO", "")
            End If
            If InStr(FileName, "|") > 0 Then
                Dim strCommand As String = Split(FileName, "|")(1)

                ' Flag parts of one or two characters are read as letters O and N; longer parts
                ' count only if they start with "A", and everything after the "A" becomes TAD.
                If Len(strCommand) <= 2 Then
                    If InStr(strCommand, "O") > 0 Then expandForm = True
                    If InStr(strCommand, "N") > 0 Then isOutput = True
                Else
                    If Strings.Left(Split(FileName, "|")(1), 1) = "A" Then TAD = Mid(Split(FileName, "|")(1), 2, 9999)
                End If
                FileName = Split(FileName, "|")(0)
            End If

            ' Only paths containing SAMATA.XLS or AKTAS.XLS are opened; other paths skip loading,
            ' but the later steps still run against whatever the view holds.
            If File.Exists(FileName) And (InStr(UCase(FileName), "SAMATA.XLS") > 0 Or InStr(UCase(FileName), "AKTAS.XLS") > 0) Then

                Dim tCaption As String

                '1. Gauname paskutiniojo backup numerį
                '2. Jei tas didesnis už jau esantį, tai persukam.
                If InStr(UCase(FileName), "SAMATA.XLS") > 0 Then

                    ' Numbered copies are named samata.N.xls; intLast ends as the highest N, so
                    ' samata.3.xls and samata.7.xls give 7. Val returns 0 for a non-numeric middle
                    ' part, and only a positive N triggers the restore prompt.
                    Dim intLast As Long = -1
                    Dim tDir As String = FileIO.FileSystem.GetParentPath(FileName)

                    For Each foundFile As String In FileIO.FileSystem.GetFiles(tDir, FileIO.SearchOption.SearchTopLevelOnly, "samata.*.xls")
                        ' Keeps just the file name, which is the last segment after the directory
                        ' separator.
                        Dim tFN As String = Split(foundFile, IO.Path.DirectorySeparatorChar)(UBound(Split(foundFile, IO.Path.DirectorySeparatorChar), 1))
                        If Val(Split(tFN, ".")(1)) > intLast Then intLast = CLng(Val(Split(tFN, ".")(1)))
                    Next

                    If intLast > 0 Then

                        tCaption = "Sąmata atidaryta arba buvo nekorektiškai užsidariusi."
                        If InStr(UCase(FileName), "AKTAS.XLS") > 0 Then tCaption = "Aktas atidarytas arba buvo nekorektiškai užsidaręs."

                        ' Only result 6 restores; any other answer leaves all files untouched.
                        Select Case myInputMessageBox.MyMessageBox("Dėmesio!", tCaption & " Atstatyti iš paskutinės versijos?", "", "Taip|Ne")
                            Case 6
                                ' The highest backup is first renamed to lastversion.xls because
                                ' the wildcard delete that follows removes samata.xls and every
                                ' numbered copy; the survivor is then renamed back to samata.xls.
                                If File.Exists(tDir + "\lastversion.xls") Then Kill(tDir + "\lastversion.xls")
                                FileIO.FileSystem.RenameFile(tDir + "\samata." + intLast.ToString + ".xls", "lastversion.xls")
                                Kill(tDir + "\samata*.xls")
                                FileIO.FileSystem.RenameFile(tDir + "\lastversion.xls", "samata.xls")
                        End Select
                    End If
                End If

                With Me.WorkbookView1
                    .GetLock()
                    ' Closing every open workbook first makes the newly opened file the
                    ' ActiveWorkbook that the code below relies on.
                    .ActiveWorkbookSet.Workbooks.Close()
                    .ActiveWorkbookSet.Workbooks.Open(FileName)

                    ' In a single-line If, all three colon-separated statements run only when
                    ' isOutput is set, and the file is saved right after its output preparation.
                    If isOutput Then ReplaceEtas(FileName, Me.WorkbookView1.ActiveWorksheet) : SetInitialCostLevel() : .ActiveWorkbook.Save()

                    ' The view's own context menu is kept in DefaultContextmenu before the custom
                    ' sheet menu replaces it.
                    DefaultContextmenu = .ContextMenuStrip
                    .ContextMenuStrip = Me.SheetMenu1

                    ' patikrinti, ar brėžiniuose buvo išmestas kas nors.
                    Try
                        CheckForChangedNames(FileName)
                        ' IsModified is read right after the name sync, so it reflects only the
                        ' name changes made by CheckForChangedNames; an isOutput save just before
                        ' it has already cleared earlier changes.
                        pavadinimaiPakeisti = .ActiveWorkbook.IsModified
                    Catch ex As Exception

                    End Try

                    .ReleaseLock()

                End With

                ' Act files select RibbonPage2 and change the caption prefix; estimate files hide
                ' that page.
                If InStr(UCase(FileName), "AKTAS.XLS") > 0 Then
                    Me.RibbonControl.SelectedPage = Me.RibbonPage2
                    frmCaptoion = "Aktas"
                Else
                    Me.RibbonPage2.Visible = False
                End If

            End If

            'gaunam nuostata, ar rodyt outlinus
            If Not expandForm Then
                ' Close does not leave this handler by itself, so it is left here: the steps
                ' below are for a window that stays open.
                Me.Close() : Exit Sub
            Else
                Try
                    ' The DisplayOutline setting drives both the toggle button state and the
                    ' sheet's outline display; OutlineDocument2 runs only when outlines are shown.
                    If My.Settings.DisplayOutline Then
                        Try
                            Me.BarButtonItem14.Down = True : OutlineDocument2()
                            Me.WorkbookView1.GetLock()
                            Me.WorkbookView1.ActiveWorksheetWindowInfo.DisplayOutline = True
                        Catch ex As Exception
                        Finally
                            Me.WorkbookView1.ReleaseLock()
                        End Try
                    Else
                        Try
                            Me.BarButtonItem14.Down = False
                            Me.WorkbookView1.GetLock()
                            Me.WorkbookView1.ActiveWorksheetWindowInfo.DisplayOutline = False
                        Catch ex As Exception
                        Finally
                            Me.WorkbookView1.ReleaseLock()
                        End Try
                    End If

                Catch ex As Exception

                    MsgBox("Klaida nuskaitant nuostatas: " + ex.Message, MsgBoxStyle.Critical, "Sąmata")

                End Try

            End If

            Try

                With Me.WorkbookView1
                    .GetLock()
                    ' The caption uses the top-left cell of the range named "Samata"; if the name
                    ' is missing, the Catch leaves only the prefix.
                    Me.Text = frmCaptoion & ": " & .ActiveWorksheet.Cells("Samata").Cells(0, 0).Value
                    Me.Ribbon.ApplicationCaption = frmCaptoion & ": " & .ActiveWorksheet.Cells("Samata").Cells(0, 0).Value
                End With

            Catch ex As Exception

                Me.Text = frmCaptoion

            Finally

                ' ReleaseLock sits in Finally so the lock taken inside the Try is released even
                ' when reading the caption fails.
                Me.WorkbookView1.ReleaseLock()

            End Try

            ' Methods are loaded before the gallery is built from metodikos.xml, so the check on
            ' the sheet's method below can find its gallery item.
            frmMetodikos.LoadMetodikos()
            LoadMetodikosGallery()

            Try

                With Me.WorkbookView1

                    .GetLock()

                    ' Any exception in this block, including a caption with no gallery item, sets
                    ' ActiveMetodic back to "Standartinė".
                    If .ActiveWorksheet.Cells("Metodika").Text <> "" Then
                        ActiveMetodic = .ActiveWorksheet.Cells("Metodika").Text
                        Me.lMetodikos.Gallery.GetItemByCaption(ActiveMetodic).Checked = True
                    End If

                End With

            Catch ex As Exception

                ActiveMetodic = "Standartinė"

            Finally

                Me.WorkbookView1.ReleaseLock()

            End Try


            ' The undo snapshot is taken before any fragment inserts, so undo returns to the state
            ' of the file as opened.
            SaveForUndo()
            LoadFormsGallery()
            Try
                With Me.WorkbookView1
                    .GetLock()
                    ' The file opens as unmodified unless the name sync above changed cells. The
                    ' fragment inserts below come after this, so they do count as changes.
                    .ActiveWorkbook.IsModified = pavadinimaiPakeisti
                    .ReleaseLock()
                End With

            Catch ex As Exception

            End Try

            'nustatom naują nagą printerį, jei jį nurodė į komandinę eilutę!
            If TAD <> "" Then
                AutoInsertFragments(TAD)
            End If

            Try
                Me.WorkbookView1.GetLock()

                ' Reads the second row (SpreadsheetGear indexes from zero) in the column of the
                ' named cell cPozymis.
                Dim ePozymis As String = Me.WorkbookView1.ActiveWorkbook.ActiveWorksheet.Cells(1, Me.WorkbookView1.ActiveWorkbook.ActiveWorksheet.Cells.Item("cPozymis").Column).Text
                If ePozymis <> "" Then
                    ' A marker such as "ANS2" passes the fourth character, 2, to ReloadLikuciai.
                    ' The marker is then cleared so the prompt is not shown on the next open.
                    If Strings.Left(ePozymis, 3) = "ANS" Then
                        If MsgBox("Aktas sudarytas nuo sąmatos. Sutikrinti likučius?", vbQuestion + vbOKCancel, "Dėmesio!") = vbOK Then
                            frmDOC.ReloadLikuciai(CInt(Val(Mid(ePozymis, 4, 1))))
                            Me.WorkbookView1.ActiveWorkbook.ActiveWorksheet.Cells(1, Me.WorkbookView1.ActiveWorkbook.ActiveWorksheet.Cells.Item("cPozymis").Column).FormulaR1C1 = ""
                        End If
                    End If
                End If

                Me.WorkbookView1.ReleaseLock()
            Catch ex As Exception

            End Try


        End If

        ' This line is reached only when the form stays open, because the non-expanded path closes
        ' the form and exits earlier.
        Me.frmMainLoading = False

    End Sub

    Public Sub CheckForChangedNames(ByVal tCommand As String)

        Dim tstrFN() As String = Split(tCommand, IO.Path.DirectorySeparatorChar)
        Dim tCount As Integer = 0

        Dim kompl_name As String = ""
        Dim object_name As String = ""
        Dim sum_name As String = ""

        Dim tempCommand As String = tCommand
        Dim strExtr As String = ""
        Dim tName As String = ""

        ' An act file sits one folder deeper than an estimate, so one extra parent step is taken.
        If UCase(tstrFN(UBound(tstrFN, 1))) = "AKTAS.XLS" Then tempCommand = FileIO.FileSystem.GetParentPath(tempCommand)


        ' After this step tempCommand is the estimate's own folder; each later GetParentPath moves
        ' one level up.
        tempCommand = FileIO.FileSystem.GetParentPath(tempCommand)
        If Me.WorkbookView1.ActiveWorksheet.Cells("Samata").Locked = False Then
            strExtr = Split(tempCommand, IO.Path.DirectorySeparatorChar)(UBound(Split(tempCommand, IO.Path.DirectorySeparatorChar), 1))
            strExtr = Mid(strExtr, InStr(strExtr, " ") + 1, 999)
            strExtr = Trim(Split(strExtr, " -=")(0))
            If Strings.Right(strExtr, 3) = "..." Then
                Dim TFile As System.IO.StreamReader = FileIO.FileSystem.OpenTextFileReader(tempCommand & "\properties.dat")
                tName = TFile.ReadLine
                tName = TFile.ReadLine : tName = ""
                ' If properties.dat ends before the wanted line, tName stays empty and is compared
                ' as is.
                If Not TFile.EndOfStream Then tName = TFile.ReadLine
                TFile.Close()
            Else
                tName = strExtr
            End If
            If Me.WorkbookView1.ActiveWorksheet.Cells("Samata").Cells(0, 0).Text <> tName Then sum_name = tName
        End If

        ' objektas
        tempCommand = FileIO.FileSystem.GetParentPath(tempCommand)
        If Me.WorkbookView1.ActiveWorksheet.Cells("Objektas").Locked = False Then
            strExtr = Split(tempCommand, IO.Path.DirectorySeparatorChar)(UBound(Split(tempCommand, IO.Path.DirectorySeparatorChar), 1))
            strExtr = Mid(strExtr, InStr(strExtr, " ") + 1, 999)
            strExtr = Trim(Split(strExtr, " -=")(0))
            tName = ""
            If Strings.Right(strExtr, 3) = "..." Then
                Dim TFile As System.IO.StreamReader = FileIO.FileSystem.OpenTextFileReader(tempCommand & "\properties.dat")
                tName = TFile.ReadLine
                tName = TFile.ReadLine
                tName = TFile.ReadLine : tName = ""
                If Not TFile.EndOfStream Then tName = TFile.ReadLine
                TFile.Close()
            Else
                tName = strExtr
            End If

            If Me.WorkbookView1.ActiveWorksheet.Cells("Objektas").Cells(0, 0).Text <> tName Then object_name = tName
        End If


        ' kompleksas
        tempCommand = FileIO.FileSystem.GetParentPath(tempCommand)
        If Me.WorkbookView1.ActiveWorksheet.Cells("Kompleksas").Locked = False Then
            strExtr = Split(tempCommand, IO.Path.DirectorySeparatorChar)(UBound(Split(tempCommand, IO.Path.DirectorySeparatorChar), 1))
            strExtr = Mid(strExtr, InStr(strExtr, " ") + 1, 999)
            strExtr = Trim(Split(strExtr, " -=")(0))
            tName = ""
            If Strings.Right(strExtr, 3) = "..." Then
                Dim TFile As System.IO.StreamReader = FileIO.FileSystem.OpenTextFileReader(tempCommand & "\properties.dat")
                tName = TFile.ReadLine
                tName = TFile.ReadLine
                tName = TFile.ReadLine
                tName = TFile.ReadLine
                tName = TFile.ReadLine : tName = ""
                If Not TFile.EndOfStream Then tName = TFile.ReadLine
                TFile.Close()
            Else
                tName = strExtr
            End If
            If Me.WorkbookView1.ActiveWorksheet.Cells("Kompleksas").Cells(0, 0).Text <> tName Then kompl_name = tName
        End If

        ' Nothing is asked when every checked name already matches or every cell is locked.
        If kompl_name <> "" Or object_name <> "" Or sum_name <> "" Then

            Dim fileName As String
            fileName = "sąmatoje"
            If InStr(UCase(tCommand), "AKTAS.XLS") > 0 Then fileName = "akte"

            Select Case MsgBox("Buvo koreguoti komplekso, objekto ar sąmatos pavadinimai. Pakeisti " & fileName & "? (Cancel reiškia ""ne, ir nebeklausti"")", MsgBoxStyle.YesNoCancel, "Dėmesio!")
                Case MsgBoxResult.Yes
                    If kompl_name <> "" Then Me.WorkbookView1.ActiveWorksheet.Cells("Kompleksas").Value = kompl_name
                    If object_name <> "" Then Me.WorkbookView1.ActiveWorksheet.Cells("Objektas").Value = object_name
                    If sum_name <> "" Then Me.WorkbookView1.ActiveWorksheet.Cells("Samata").Value = sum_name
                Case MsgBoxResult.Cancel
                    Me.WorkbookView1.ActiveWorksheet.Cells("Kompleksas").Locked = True
                    Me.WorkbookView1.ActiveWorksheet.Cells("Objektas").Locked = True
                    Me.WorkbookView1.ActiveWorksheet.Cells("Samata").Locked = True
            End Select

        End If


    End Sub

    ''' <summary>
    ''' Rebuilds the method gallery from metodikos.xml in the startup folder. The group is taken
    ''' from the first existing item and cleared, then one item is added for each Metodika element,
    ''' captioned from its Name attribute. ImageIndex counts up from 0, so three elements get
    ''' indices 0, 1 and 2.
    ''' </summary>
    Public Sub LoadMetodikosGallery()
        Try
            With Me.lMetodikos
                Dim inGroup As GalleryItemGroup

                Try
                    inGroup = .Gallery.GetAllItems()(0).GalleryGroup
                    inGroup.Items.Clear()
                Catch ex As Exception

                End Try

                Dim xmlDoc As New XmlDocument()
                xmlDoc.Load(Application.StartupPath & "\metodikos.xml")

                lMetodikos.Gallery.GetAllItems.Clear()


                Dim i As Long = -1

                For Each XN As XmlNode In xmlDoc.GetElementsByTagName("Metodika")
                    Dim newItem As New GalleryItem
                    i = i + 1
                    newItem.Caption = XN.Attributes("Name").Value
                    newItem.ImageIndex = CInt(i)
                    inGroup.Items.Add(newItem)

                Next
            End With

        Catch ex As Exception

            MsgBox("Klaida užkraunant metodikas: " + ex.Message, MsgBoxStyle.Critical, "Dėmesio!")

        End Try

    End Sub

    ''' <summary>
    ''' Returns the text between the first "&gt;" and the next "&lt;", so "&lt;a&gt;xyz&lt;/a&gt;"
    ''' gives "xyz". A string with no "&gt;" throws, because index 1 of the split does not exist.
    ''' </summary>
    Public Function GetTValue(ByVal xmlstring As String) As String

        Dim tTexts As String() = Split(xmlstring, ">")
        Dim tText As String() = Split(tTexts(1), "<")

        Return tText(0)

    End Function


    Private Sub bTestLoad_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bTestLoad.ItemClick
    End Sub


End Class
