' Builds an XML export of a spreadsheet estimate. Export_Universal reads the complex, object and
' estimate codes from the source folder path, finds the variant folders beside it, and writes a
' Kompleksas root whose name, code and one Objektas header come from named cells of the first
' worksheet. For each variant it reopens that variant's workbook in frmSPG and passes the same
' writer to export_universal_samata while Objektas is still open. GenerateID and GenerateEilNr are
' module-wide counters.
Imports SpreadsheetGear
Imports System.Xml
Imports System.Data.OleDb
Partial Module Export
    ''' <summary>
    ''' Pre-increments the shared counter, so successive calls return consecutive values, each one
    ''' more than the counter held before.
    ''' </summary>
    Public Function GenerateID() As Long
        prosamaID = prosamaID + 1
        Return prosamaID
    End Function
    ''' <summary>
    ''' Same pattern as GenerateID, but on its own counter, so the two sequences advance
    ''' independently.
    ''' </summary>
    Public Function GenerateEilNr() As Long
        prosamaEilNr = prosamaEilNr + 1
        Return prosamaEilNr
    End Function
    Public Sub Export_Universal(ByVal FileName As String, Optional ByVal OriginPath As String = "")
        Dim MajorFolder As String = ""

        Dim ObjektoID As String = ""
        Dim ObjektoFolderName As String = ""

        Dim SamataKodas As String = "S001"
        Dim ObjektoKodas As String = "O001"
        Dim KompleksoKodas As String = "K001"


        Dim SamataFilePrefix As String = "samata"

        If OriginPath <> "" Then
            ' The estimate folder (as Lists passes it) or its samata.xls sits three folders deep:
            ' complex\object\estimate. Each code is the first space-separated word of its folder
            ' name, e.g. "K001 Name\O002 Name\S003 Name" gives K001, O002 and S003.
            If InStr(OriginPath, IO.Path.DirectorySeparatorChar & "aktas.xls") = 0 Then
                ' Removing the file name leaves the estimate folder as the last path segment,
                ' which the index arithmetic below relies on.
                OriginPath = Replace(OriginPath, IO.Path.DirectorySeparatorChar & "samata.xls", "")
                Dim a() As String = Split(OriginPath, IO.Path.DirectorySeparatorChar)
                SamataKodas = Trim(Split(a(UBound(a)), " ")(0))
                ObjektoKodas = Trim(Split(a(UBound(a) - 1), " ")(0))
                KompleksoKodas = Trim(Split(a(UBound(a) - 2), " ")(0))
            ElseIf InStr(OriginPath, IO.Path.DirectorySeparatorChar & "aktas.xls") > 0 Then
                OriginPath = Replace(OriginPath, IO.Path.DirectorySeparatorChar & "aktas.xls", "")
                Dim a() As String = Split(OriginPath, IO.Path.DirectorySeparatorChar)
                SamataKodas = Trim(Split(a(UBound(a) - 1), " ")(0))
                ObjektoKodas = Trim(Split(a(UBound(a) - 2), " ")(0))
                KompleksoKodas = Trim(Split(a(UBound(a) - 3), " ")(0))
                SamataFilePrefix = "aktas"
            End If
            ' Variant folders are searched only among the direct subfolders of this parent.
            MajorFolder = FileIO.FileSystem.GetParentPath(OriginPath)
            ObjektoID = Split(OriginPath, IO.Path.DirectorySeparatorChar)(UBound(Split(OriginPath, IO.Path.DirectorySeparatorChar)))

            ' Keeps only the part before " -=", so "S003 Name -=A01" becomes "S003 Name". The copy
            ' in ObjektoFolderName matters because the loops below reuse ObjektoID as their loop
            ' variable and overwrite it.
            ObjektoID = Split(ObjektoID, " -=")(0)
            ObjektoFolderName = ObjektoID


            ' Finds sibling folders with the same base name followed by " -=" and a short suffix.
            ' The first character of each suffix is taken as a variant code.
            Dim objektoNameSearch = System.IO.Directory.EnumerateDirectories(MajorFolder, ObjektoID + " -=???", IO.SearchOption.TopDirectoryOnly)
            If objektoNameSearch.Count > 0 Then

                If objektoNameSearch.Count > 1 Then
                    ' When several folders match, the variant characters are listed in a modal
                    ' dialog, and this code leaves VariantsToExport to that form.
                    With frmSelectVariants
                        .ListBoxControl1.Items.Clear()
                        For Each ObjektoID In objektoNameSearch
                            Dim [Variant] As String
                            [Variant] = Split(ObjektoID, IO.Path.DirectorySeparatorChar)(UBound(Split(ObjektoID, IO.Path.DirectorySeparatorChar)))
                            [Variant] = Split([Variant], " -=")(1)
                            .ListBoxControl1.Items.Add(Left([Variant], 1))
                        Next
                        .ShowDialog()
                    End With

                Else
                    ' With a single match, its first suffix character becomes VariantsToExport
                    ' directly, so "S003 Name -=A01" yields "A".
                    For Each ObjektoID In objektoNameSearch
                        Dim [Variant] As String
                        [Variant] = Split(ObjektoID, IO.Path.DirectorySeparatorChar)(UBound(Split(ObjektoID, IO.Path.DirectorySeparatorChar)))
                        [Variant] = Split([Variant], " -=")(1)
                        VariantsToExport = Left([Variant], 1)
                    Next
                End If
            End If
        End If

        ' VariantsToExport may hold several comma-separated variant characters, and each one gets
        ' its own pass.
        If VariantsToExport <> "" Then
            Dim writer As XmlTextWriter = New XmlTextWriter(FileName, System.Text.Encoding.UTF8)
            ' Counts every GetLock call so that Finally releases exactly as many locks as were
            ' taken, even if an exception stops the loop part way.
            Dim lockCount As Integer = 0
            Try

            Dim spg As SpreadsheetGear.IWorksheet
            frmSPG.WorkbookView1.GetLock()
            lockCount += 1

            Dim i As Integer
            For i = 0 To UBound(Split(VariantsToExport, ",", ))
                Dim [Variant] As String = Split(VariantsToExport, ",", )(i)
                ' Closing all workbooks first makes the next opened workbook the active one, so
                ' ActiveWorksheet reads this variant's sheet.
                frmSPG.WorkbookView1.ActiveWorkbookSet.Workbooks.Close()
                Dim folder = System.IO.Directory.EnumerateDirectories(MajorFolder, ObjektoFolderName + " -=" + [Variant] + "??", IO.SearchOption.TopDirectoryOnly)
                If folder.Count > 0 Then
                    ' Only the first matching folder is used. Opening its workbook also takes one
                    ' more counted lock.
                    For Each ObjektoID In folder
                        frmSPG.WorkbookView1.ActiveWorkbookSet.Workbooks.Open(ObjektoID & "\" & SamataFilePrefix & ".xls")
                        frmSPG.WorkbookView1.GetLock()
                        lockCount += 1
                        Exit For
                    Next
                    spg = frmSPG.WorkbookView1.ActiveWorksheet()
                    ' The header is written once, from the first variant's worksheet. Later
                    ' variants only add estimate content.
                    If i = 0 Then
                        writer.WriteStartDocument(True)
                        writer.Formatting = Formatting.Indented
                        writer.Indentation = 2
                        writer.WriteStartElement("Kompleksas")
                        writer.WriteStartElement("Pavadinimas")
                        writer.WriteAttributeString("language", "lt")
                        ' A name is read from the cell to the right of the named cell. If that
                        ' cell is blank, the named cell's own formula text is used instead.
                        Dim cellValue As String = spg.Cells("Kompleksas").Offset(0, 1).Text
                        ' Only for the complex name is an exception caught: if the blank check,
                        ' the fallback or the write fails, "Nežinomas" is written.
                        Try
                            If Trim(cellValue) = "" Then
                                cellValue = spg.Cells("Kompleksas").Offset(0, 0).FormulaR1C1
                            End If
                            writer.WriteString(cellValue)
                        Catch ex As Exception
                            writer.WriteString("Nežinomas")
                        End Try

                        writer.WriteEndElement()
                        writer.WriteStartElement("Kodas")
                        writer.WriteString(KompleksoKodas)
                        writer.WriteEndElement()
                        writer.WriteStartElement("Objektas")
                        writer.WriteStartElement("Pavadinimas")
                        writer.WriteAttributeString("language", "lt")

                        cellValue = spg.Cells("Objektas").Offset(0, 1).Text
                        If Trim(cellValue) = "" Then
                            cellValue = spg.Cells("Objektas").Offset(0, 0).FormulaR1C1
                        End If
                        writer.WriteString(cellValue)
                        writer.WriteEndElement()

                        writer.WriteStartElement("Kodas")
                        writer.WriteString(ObjektoKodas)
                        writer.WriteEndElement()
                        writer.WriteStartElement("KompleksinisSkyrius")
                        writer.WriteString("3")
                        writer.WriteEndElement()

                    End If
                    spg = Nothing
                    ' Each variant is written into the same open Objektas element, tagged with the
                    ' estimate code and its variant character.
                    export_universal_samata(writer, SamataKodas, [Variant])
                End If

            Next
            ' These two calls close Objektas and then Kompleksas, which the first pass opened.
            writer.WriteEndElement()
            writer.WriteEndElement()
            writer.WriteEndDocument()
            Finally
                writer.Close()
                For n As Integer = 1 To lockCount
                    frmSPG.WorkbookView1.ReleaseLock()
                Next
            End Try
            ' The main form is closed only after a variant export. The single-sheet branch leaves
            ' it open.
            frmMainMinimal.Close()
        Else
            ' Without variants, the worksheet already active in frmSPG is exported under one lock,
            ' and export_universal_samata receives an empty variant.
            Dim writer As XmlTextWriter = New XmlTextWriter(FileName, System.Text.Encoding.UTF8)
            frmSPG.WorkbookView1.GetLock()
            Try
            Dim spg = frmSPG.WorkbookView1.ActiveWorksheet

            writer.WriteStartDocument(True)
            writer.Formatting = Formatting.Indented
            writer.Indentation = 2
            writer.WriteStartElement("Kompleksas")
            writer.WriteStartElement("Pavadinimas")
            writer.WriteAttributeString("language", "lt")

            ' In this branch the complex name is the value of the named range's top-left cell, not
            ' the cell to its right.
            writer.WriteString(spg.Cells("Kompleksas").Cells(0, 0).Value)

            writer.WriteEndElement()
            writer.WriteStartElement("Kodas")
            writer.WriteString(KompleksoKodas)
            writer.WriteEndElement()
            writer.WriteStartElement("Objektas")
            writer.WriteStartElement("Pavadinimas")

            writer.WriteAttributeString("language", "lt")
            Dim cellValue As String = spg.Cells("Objektas").Offset(0, 1).Text
            If Trim(cellValue) = "" Then
                cellValue = spg.Cells("Objektas").Offset(0, 0).FormulaR1C1
            End If
            writer.WriteString(cellValue)
            writer.WriteEndElement()
            writer.WriteStartElement("Kodas")
            writer.WriteString(ObjektoKodas)
            writer.WriteEndElement()
            writer.WriteStartElement("KompleksinisSkyrius")
            writer.WriteString("3")
            writer.WriteEndElement()


            export_universal_samata(writer, SamataKodas, "")

            writer.WriteEndElement()
            writer.WriteEndElement()
            writer.WriteEndDocument()
            spg = Nothing
            Finally
                writer.Close()
                frmSPG.WorkbookView1.ReleaseLock()
            End Try

        End If
    End Sub
End Module
