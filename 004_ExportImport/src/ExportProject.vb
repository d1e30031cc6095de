' Builds project schedule files from the active worksheet estimate or from a text template.
' ExportToProjectXML fills a project XML template by string replacement and appends one task
' element built by AddTask, then replaces the Duration placeholder that AddTask left in it.
' ExportToProject copies a template MPP file to the destination and opens it with Aspose.Tasks. It
' then walks the worksheet rows by their marker column to build a task tree of chained leaf tasks
' with material resource assignments, and saves over the copy. AddResource and ResourceExists keep
' a string array that is passed by reference through that walk, so each code, name and price
' combination becomes one project resource.
Imports Aspose.Tasks
Imports Aspose.Tasks.Saving
Module ExportProject

    Public Sub ExportToProjectXML(ByVal EstimatetoExport As String, ByVal DestinationFile As String)


        ' StartupPath is the executable's folder, so the template is read from a Templates folder
        ' one level above it; nothing here catches a missing file, so that error leaves the
        ' method.
        Dim sTemplate As String = My.Computer.FileSystem.ReadAllText(FileIO.FileSystem.GetParentPath(Application.StartupPath) & "\Templates\project.xml")

        ' The placeholders get fixed text, so every export carries the same project name and
        ' creation date.
        sTemplate = sTemplate.Replace("@@ProjectName@@", "Test")
        sTemplate = sTemplate.Replace("@@CreationDate@@", "2016-01-01T08:00:00")

        ' The template text is kept as it is and the Tasks block is appended after it, so the
        ' template has to stop before Tasks; the closing Project tag is appended below. Each new
        ' line starts with a line feed, a carriage return and tab indentation.
        sTemplate &= vbLf & vbCr & vbTab & "<Tasks>"


        ' AddTask extends sTemplate in place through its ByRef parameter; only the row number and
        ' the name reach the output, so this task gets UID and ID 1.
        AddTask(sTemplate, "1", "K16-44", "Kažkoks kelininkų darbas", "vnt", 1)
        ' This has to run after AddTask, because the Duration placeholder exists only in the task
        ' text; every task added before this call would get the same 124-hour value.
        sTemplate = sTemplate.Replace("@@LastTaskDuration@@", "PT124H0M0S")


        sTemplate &= vbLf & vbCr & vbTab & "</Tasks>"

        sTemplate &= vbLf & vbCr & "</Project>"

        ' Passing False overwrites an existing destination file instead of appending to it.
        My.Computer.FileSystem.WriteAllText(DestinationFile, sTemplate, False)

    End Sub

    ''' <summary>
    ''' Appends one Task element to f by reference. The row number becomes both UID and ID, and the
    ''' name becomes Name; every other element is fixed text, including dates, cost, outline number
    ''' 1.1 and outline level 2.
    ''' </summary>
    Public Sub AddTask(ByRef f As String, ByVal EilNr As String, ByVal IkKodas As String, ByVal IkPavadinimas As String,
                       ByVal ikMatoVienetai As String, ByVal IkKiekis As Double)

        Dim sTab As String

        sTab = vbLf & vbCr & vbTab & vbTab & vbTab

        f &= vbLf & vbCr & vbTab & vbTab & "<Task>"
        f &= sTab & "<UID>" & EilNr & "</UID>"
        f &= sTab & "<ID>" & EilNr & "</ID>"
        f &= sTab & "<Name>" & IkPavadinimas & "</Name>"
        f &= sTab & "<Active>1</Active>"
        f &= sTab & "<Manual>1</Manual>"
        f &= sTab & "<Type>0</Type>"
        f &= sTab & "<OutlineNumber>1.1</OutlineNumber>"
        f &= sTab & "<OutlineLevel>2</OutlineLevel>"
        f &= sTab & "<Priority>500</Priority>"
        f &= sTab & "<Start>2015-08-01T08:00:00</Start>"
        f &= sTab & "<Finish>2015-08-21T12:00:00</Finish>"
        ' The placeholder is left for the caller to fill; ExportToProjectXML does so right after
        ' calling this method.
        f &= sTab & "<Duration>@@LastTaskDuration@@</Duration>"
        f &= sTab & "<ManualStart>2015-08-01T08:00:00</ManualStart>"
        f &= sTab & "<ManualFinish>2015-08-21T12:00:00</ManualFinish>"
        f &= sTab & "<ManualDuration>PT124H0M0S</ManualDuration>"
        f &= sTab & "<DurationFormat>7</DurationFormat>"
        f &= sTab & "<Work>PT0H0M0S</Work>"
        f &= sTab & "<ResumeValid>0</ResumeValid>"
        f &= sTab & "<EffortDriven>0</EffortDriven>"
        f &= sTab & "<Recurring>0</Recurring>"
        f &= sTab & "<OverAllocated>0</OverAllocated>"
        f &= sTab & "<Estimated>0</Estimated>"
        f &= sTab & "<Milestone>0</Milestone>"
        f &= sTab & "<Summary>0</Summary>"
        f &= sTab & "<DisplayAsSummary>0</DisplayAsSummary>"
        f &= sTab & "<Critical>1</Critical>"
        f &= sTab & "<IsSubproject>0</IsSubproject>"
        f &= sTab & "<IsSubprojectReadOnly>0</IsSubprojectReadOnly>"
        f &= sTab & "<ExternalTask>0</ExternalTask>"
        f &= sTab & "<EarlyStart>2015-08-01T08:00:00</EarlyStart>"
        f &= sTab & "<EarlyFinish>2015-08-21T12:00:00</EarlyFinish>"
        f &= sTab & "<LateStart>2015-08-01T08:00:00</LateStart>"
        f &= sTab & "<LateFinish>2015-08-21T13:00:00</LateFinish>"
        f &= sTab & "<StartVariance>0</StartVariance>"
        f &= sTab & "<FinishVariance>0</FinishVariance>"
        f &= sTab & "<WorkVariance>0.00</WorkVariance>"
        f &= sTab & "<FreeSlack>0</FreeSlack>"
        f &= sTab & "<TotalSlack>0</TotalSlack>"
        f &= sTab & "<StartSlack>0</StartSlack>"
        f &= sTab & "<FinishSlack>0</FinishSlack>"
        f &= sTab & "<FixedCost>0</FixedCost>"
        f &= sTab & "<FixedCostAccrual>3</FixedCostAccrual>"
        f &= sTab & "<PercentComplete>0</PercentComplete>"
        f &= sTab & "<PercentWorkComplete>0</PercentWorkComplete>"
        f &= sTab & "<Cost>7516.13</Cost>"
        f &= sTab & "<OvertimeCost>0</OvertimeCost>"
        f &= sTab & "<OvertimeWork>PT0H0M0S</OvertimeWork>"
        f &= sTab & "<ActualDuration>PT0H0M0S</ActualDuration>"
        f &= sTab & "<ActualCost>0</ActualCost>"
        f &= sTab & "<ActualOvertimeCost>0</ActualOvertimeCost>"
        f &= sTab & "<ActualWork>PT0H0M0S</ActualWork>"
        f &= sTab & "<ActualOvertimeWork>PT0H0M0S</ActualOvertimeWork>"
        f &= sTab & "<RegularWork>PT0H0M0S</RegularWork>"
        f &= sTab & "<RemainingDuration>PT124H0M0S</RemainingDuration>"
        f &= sTab & "<RemainingCost>7516.13</RemainingCost>"
        f &= sTab & "<RemainingWork>PT0H0M0S</RemainingWork>"
        f &= sTab & "<RemainingOvertimeCost>0</RemainingOvertimeCost>"
        f &= sTab & "<RemainingOvertimeWork>PT0H0M0S</RemainingOvertimeWork>"
        f &= sTab & "<ACWP>0.00</ACWP>"
        f &= sTab & "<CV>0.00</CV>"
        f &= sTab & "<ConstraintType>0</ConstraintType>"
        f &= sTab & "<CalendarUID>-1</CalendarUID>"
        f &= sTab & "<LevelAssignments>1</LevelAssignments>"
        f &= sTab & "<LevelingCanSplit>1</LevelingCanSplit>"
        f &= sTab & "<LevelingDelay>0</LevelingDelay>"
        f &= sTab & "<LevelingDelayFormat>8</LevelingDelayFormat>"
        f &= sTab & "<IgnoreResourceCalendar>0</IgnoreResourceCalendar>"
        f &= sTab & "<HideBar>0</HideBar>"
        f &= sTab & "<Rollup>0</Rollup>"
        f &= sTab & "<BCWS>0.00</BCWS>"
        f &= sTab & "<BCWP>0.00</BCWP>"
        f &= sTab & "<PhysicalPercentComplete>0</PhysicalPercentComplete>"
        f &= sTab & "<EarnedValueMethod>0</EarnedValueMethod>"
        f &= sTab & "<IsPublished>1</IsPublished>"
        f &= sTab & "<CommitmentType>0</CommitmentType>"

        ' Closes at the same two-tab indentation as the opening tag, so the nesting in the written
        ' file stays aligned.
        f &= vbLf & vbCr & vbTab & vbTab & "</Task>"
    End Sub


    ''' <summary>
    ''' Eksportuoja aktyvią SES3 sąmatą į MS Project failą
    ''' </summary>
    ''' <param name="DestinationFile">Sunaikins esantį failą, jei toks yra</param>
    Public Sub ExportToProject(ByVal DestinationFile As String)

        ' The license file is loaded from the executable's own folder before any project object is
        ' created.
        Dim lic As New Aspose.Tasks.License()
        lic.SetLicense(FileIO.FileSystem.GetParentPath(Application.ExecutablePath) & "\Aspose.Tasks.lic")

        Dim nilus() As String

        Try
            ' The template test.mpp is copied over the destination, since True allows overwriting,
            ' and is then opened from there, so the later save replaces the copy. If the copy
            ' fails, the message is shown and nothing else runs.
            FileIO.FileSystem.CopyFile(FileIO.FileSystem.GetParentPath(Application.ExecutablePath) & "\test.mpp", DestinationFile, True)
        Catch e As Exception
            MsgBox(e.Message)
            Exit Sub
        End Try

        Dim proj As New Project(DestinationFile)
        ' Document properties and currency settings are fixed: euro with two decimal digits, the
        ' symbol after the amount, and new tasks starting at the project start date.
        proj.Set(Prj.Author, "SES3 Export Module")
        proj.Set(Prj.LastAuthor, "")
        proj.Set(Prj.Revision, 1)
        proj.Set(Prj.Keywords, "MSP Aspose, SES3")
        proj.Set(Prj.Comments, "Eksportuota iš SES3 sąmatos")
        proj.Set(Prj.CurrencyCode, "EUR")
        proj.Set(Prj.CurrencyDigits, 2)
        proj.Set(Prj.CurrencySymbol, "€")
        proj.Set(Prj.CurrencySymbolPosition, CurrencySymbolPositionType.After)
        proj.Set(Prj.NewTaskStartDate, TaskStartDateType.ProjectStartDate)
        ' iLastTask holds the open 1000-range heading, iLastSubtask the open 2000-range heading,
        ' and iPrevTask the last leaf task, which is used to chain leaves one after another.
        Dim iLastSubtask As Aspose.Tasks.Task = Nothing
        Dim iLastTask As Aspose.Tasks.Task = Nothing
        Dim iPrevTask As Aspose.Tasks.Task

        ' One counter is shared by every created task, so IDs run 1, 2, 3 in row order across
        ' headings and leaves alike.
        Dim iUID As Int64 = 0


        With frmSPG.WorkbookView1

            ' The workbook stays locked for the whole row walk; the Finally releases it even when
            ' a row throws, and it does so before the save runs.
            .GetLock()
            Try

            Dim subtask As Aspose.Tasks.Task
            Dim TaskLink As Aspose.Tasks.TaskLink

            Dim iRow As Int64
            Dim CellValue As String
            Dim lastTaskLastRowValue As Double

            With .ActiveWorksheet

                ' Rows are read starting just below the cell named cPavadinimas. Each row's kind
                ' comes from its cPozymis text read through Val, so only leading digits count and
                ' an empty cell reads as 0.
                iRow = .Cells("cPavadinimas").Row + 1
                CellValue = .Cells(iRow, .Cells("cPozymis").Column).Text

                ' The walk ends at the first row whose marker is 4000 or more. Empty rows read as
                ' 0 and keep it going, and other markers outside the heading ranges are skipped
                ' here.
                Do While Val(CellValue) < 4000
                    ' An empty marker starts a leaf task; the rows after it with markers from 1 to
                    ' 99 belong to that leaf.
                    If CellValue = "" Then


                        If iRow = 116 Then iRow = iRow


                        iUID += 1


                        ' The leaf's duration in hours is the cKiekis value of the next row when
                        ' that row's marker is between 1 and 19, and 0 otherwise. For example, a
                        ' next row marked 10 with quantity 40 gives a 40-hour task.
                        lastTaskLastRowValue = 0
                        If Val(.Cells(iRow + 1, .Cells("cPozymis").Column).Text) > 0 And Val(.Cells(iRow + 1, .Cells("cPozymis").Column).Text) < 20 Then
                            lastTaskLastRowValue = .Cells(iRow + 1, .Cells("cKiekis").Column).Value
                        End If

                        ' The open 2000-range heading is chosen over the open 1000-range heading,
                        ' and the root is used only when both are cleared. A new 1000-range
                        ' heading leaves iLastSubtask as it is, so only a hyphenated 2000-range
                        ' marker moves leaves back under the task.
                        If Not IsNothing(iLastSubtask) Then
                            subtask = iLastSubtask.Children.Add(.Cells(iRow, .Cells("cPavadinimas").Column).Text)

                            'naujas subtaskas, idedam atitinkama ID
                            subtask.Set(Tsk.Id, CInt(iUID))

                        ElseIf Not IsNothing(iLastTask) Then
                            subtask = iLastTask.Children.Add(.Cells(iRow, .Cells("cPavadinimas").Column).Text)

                            'naujas subtaskas, idedam atitinkama ID
                            subtask.Set(Tsk.Id, CInt(iUID))

                        Else
                            subtask = proj.RootTask.Children.Add(.Cells(iRow, .Cells("cPavadinimas").Column).Text)

                            'naujas subtaskas, idedam atitinkama ID
                            subtask.Set(Tsk.Id, CInt(iUID))

                        End If

                        ' The first leaf starts at the root's start. Each later leaf is linked
                        ' finish-to-start to the previous one, across headings too, and starts at
                        ' that leaf's finish, so all leaves form one sequential chain.
                        If IsNothing(iPrevTask) Then
                            subtask.Set(Tsk.Start, proj.RootTask.Get(Of DateTime)(Tsk.Start))
                            subtask.Set(Tsk.Duration, proj.GetDuration(lastTaskLastRowValue, TimeUnitType.Hour))

                            iPrevTask = subtask
                        Else
                            TaskLink = proj.TaskLinks.Add(iPrevTask, subtask)
                            TaskLink.LinkType = TaskLinkType.FinishToStart

                            subtask.Set(Tsk.Start, iPrevTask.Get(Of DateTime)(Tsk.Finish))
                            subtask.Set(Tsk.Duration, proj.GetDuration(lastTaskLastRowValue, TimeUnitType.Hour))

                            iPrevTask = subtask
                        End If
                        ' Moves to the row after the leaf, the same row its duration was read
                        ' from.
                        iRow += 1

                        CellValue = .Cells(iRow, .Cells("cPozymis").Column).Text


                        ' Consumes every following row whose marker is from 1 to 99; an empty or
                        ' non-numeric marker, or one of 100 or more, ends the block. Markers 1 to
                        ' 19 add no resource.
                        Do While Val(CellValue) > 0 And Val(CellValue) < 100
                            ' Markers 20 to 69 and 90 to 99 form one group and 70 to 89 the other;
                            ' both run the same resource steps.
                            If (Val(CellValue) >= 20 And Val(CellValue) < 70) Or (Val(CellValue) >= 90 And Val(CellValue) < 100) Then
                                'matanu total section

                                Dim resursas As String = ResourceExists(.Cells(iRow, .Cells("cKodas").Column).Text, .Cells(iRow, .Cells("cPavadinimas").Column).Text, .Cells(iRow, .Cells("cKaina").Column).Value, nilus)
                                ' A resource matching this row's code, name and price is reused
                                ' through the ID stored in nilus; otherwise a new one is created.
                                Dim ResId As Resource
                                If resursas = "" Then
                                    'not exists
                                    Try
                                        ' Errors here are swallowed. The resource is registered in
                                        ' nilus right after it is added, before its type, unit
                                        ' label and rate are set from the row.
                                        ResId = proj.Resources.Add(.Cells(iRow, .Cells("cPavadinimas").Column).Text)
                                        AddResource(ResId.Get(Of Int32)(Rsc.Id), .Cells(iRow, .Cells("cKodas").Column).Text, .Cells(iRow, .Cells("cPavadinimas").Column).Text, .Cells(iRow, .Cells("cKaina").Column).Value, nilus)
                                        ResId.Set(Rsc.Type, ResourceType.Material)
                                        ResId.Set(Rsc.MaterialLabel, .Cells(iRow, .Cells("cMatoVnt").Column).Text)
                                        ResId.Set(Rsc.StandardRate, CDec(.Cells(iRow, .Cells("cKaina").Column).Value))

                                    Catch ex As Exception

                                    End Try
                                Else
                                    'exists
                                    Try
                                        ' The stored ID text is parsed back to an integer for the
                                        ' lookup.
                                        ResId = proj.Resources.GetById(CInt(Val(resursas)))
                                    Catch ex As Exception
                                    End Try

                                End If

                                Try
                                    ' The assignment's units come from the row's cKiekis quantity;
                                    ' failures are swallowed, so one bad row does not stop the
                                    ' export.
                                    Dim assignment As ResourceAssignment = proj.ResourceAssignments.Add(subtask, ResId)

                                    assignment.Set(Asn.Units, CDbl(.Cells(iRow, .Cells("cKiekis").Column).Value))
                                Catch ex As Exception

                                End Try

                            ElseIf Val(CellValue) >= 70 And Val(CellValue) < 90 Then
                                'dirbama total section
                                Dim resursas As String = ResourceExists(.Cells(iRow, .Cells("cKodas").Column).Text, .Cells(iRow, .Cells("cPavadinimas").Column).Text, .Cells(iRow, .Cells("cKaina").Column).Value, nilus)
                                ' Same steps as the other marker group: reuse by code, name and
                                ' price, or else add a material resource and register its ID.
                                Dim ResId As Resource
                                If resursas = "" Then
                                    'not exists
                                    Try
                                        ResId = proj.Resources.Add(.Cells(iRow, .Cells("cPavadinimas").Column).Text)
                                        AddResource(ResId.Get(Of Int32)(Rsc.Id), .Cells(iRow, .Cells("cKodas").Column).Text, .Cells(iRow, .Cells("cPavadinimas").Column).Text, .Cells(iRow, .Cells("cKaina").Column).Value, nilus)
                                        ResId.Set(Rsc.Type, ResourceType.Material)
                                        ResId.Set(Rsc.MaterialLabel, .Cells(iRow, .Cells("cMatoVnt").Column).Text)
                                        ResId.Set(Rsc.StandardRate, CDec(.Cells(iRow, .Cells("cKaina").Column).Value))

                                    Catch ex As Exception

                                    End Try
                                Else
                                    'exists
                                    Try
                                        ResId = proj.Resources.GetById(CInt(Val(resursas)))
                                    Catch ex As Exception
                                    End Try
                                End If

                                Try
                                    Dim assignment As ResourceAssignment = proj.ResourceAssignments.Add(subtask, ResId)

                                    assignment.Set(Asn.Units, CDbl(.Cells(iRow, .Cells("cKiekis").Column).Value))
                                Catch ex As Exception

                                End Try


                            End If

                            iRow += 1
                            CellValue = .Cells(iRow, .Cells("cPozymis").Column).Text

                        Loop

                        ' Steps back one row because the outer loop advances again at its end;
                        ' without this, the row that ended the block would never be checked as a
                        ' heading, a leaf or the end marker.
                        iRow -= 1


                    ElseIf (Val(CellValue) >= 1000 And Val(CellValue) < 2000) Then

                        ' Val reads only the leading number, so a hyphenated marker still falls in
                        ' this range; the hyphen clears the open heading instead of opening a new
                        ' one.
                        If InStr(CellValue, "-") = 0 Then
                            iUID += 1
                            iLastTask = proj.RootTask.Children.Add(.Cells(iRow, .Cells("cPavadinimas").Column).Text)

                            'naujas taskas, idedam atitinkama ID
                            iLastTask.Set(Tsk.Id, CInt(iUID))
                        Else
                            iLastTask = Nothing
                        End If

                    ElseIf Val(CellValue) >= 2000 And Val(CellValue) < 3000 Then
                        ' 2000-range headings go under the open 1000-range heading, or under the
                        ' root when none is open. A hyphen clears the open one, so the following
                        ' leaves fall back to the task or to the root.
                        If InStr(CellValue, "-") = 0 Then
                            If Not IsNothing(iLastTask) Then
                                iUID += 1
                                iLastSubtask = iLastTask.Children.Add(.Cells(iRow, .Cells("cPavadinimas").Column).Text)

                                'naujas subtaskas, idedam atitinkama ID
                                iLastSubtask.Set(Tsk.Id, CInt(iUID))
                            Else
                                iUID += 1
                                iLastSubtask = proj.RootTask.Children.Add(.Cells(iRow, .Cells("cPavadinimas").Column).Text)

                                'naujas subtaskas, idedam atitinkama ID
                                iLastSubtask.Set(Tsk.Id, CInt(iUID))
                            End If
                        Else
                            iLastSubtask = Nothing
                        End If

                    End If

                    iRow += 1
                    CellValue = .Cells(iRow, .Cells("cPozymis").Column).Text
                Loop

            End With
            Finally
                .ReleaseLock()
            End Try

            Try
                ' Saving to the path the template was copied to replaces that copy with the built
                ' project; a failure is only reported in a message box.
                proj.Save(DestinationFile, SaveFileFormat.MPP)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End With

    End Sub


    ''' <summary>
    ''' Prideda į masyvą resursą, jei jo nėra
    ''' </summary>
    ''' <param name="ID">Irašo į ID</param>
    ''' <param name="Kodas">Kodas - tikrinama ar jau yra masyve esantis subjektas su atitinkamais duomenimis</param>
    ''' <param name="Pavadinimas">Pavadinimas - tikrinama ar jau yra masyve esantis subjektas su atitinkamais duomenimis</param>
    ''' <param name="Kaina">Kaina - tikrinama ar jau yra masyve esantis subjektas su atitinkamais duomenimis</param>
    ''' <param name="resursai">Pridedamas į masyvą</param>
    Public Sub AddResource(ByVal ID As String, ByVal Kodas As String, ByVal Pavadinimas As String, ByVal Kaina As Double, ByRef resursai() As String)

        ' Entries take the form ID|code|name|price, with code and name trimmed and the price
        ' rounded to three places in the current culture's number format. For example, ID 5, code
        ' " K1 ", name "Sand" and price 12.34567 give 5|K1|Sand|12.346.
        If Not IsNothing(resursai) Then
            Dim i As Int32

            For i = LBound(resursai) To UBound(resursai)
                ' An entry identical in all four fields is not added a second time.
                If ID & "|" & Trim(Kodas) & "|" & Trim(Pavadinimas) & "|" & Math.Round(Kaina, 3) = resursai(i) Then
                    'exists
                    Exit Sub
                End If
            Next

            ' The array grows by one element for each new entry and keeps the earlier ones.
            ReDim Preserve resursai(UBound(resursai) + 1)

            resursai(UBound(resursai)) = ID & "|" & Trim(Kodas) & "|" & Trim(Pavadinimas) & "|" & Math.Round(Kaina, 3)
        Else
            ' A Nothing array, as on the first call from ExportToProject, becomes a one-element
            ' array holding this entry.
            ReDim Preserve resursai(0)
            resursai(UBound(resursai)) = ID & "|" & Trim(Kodas) & "|" & Trim(Pavadinimas) & "|" & Math.Round(Kaina, 3)
        End If
    End Sub

    ''' <summary>
    ''' Tikrina utf identifikuoti ir grazina ID, kad butu galima ji sekant sukurti
    ''' </summary>
    Public Function ResourceExists(ByVal Kodas As String, ByVal Pavadinimas As String, ByVal Kaina As Double, ByRef resursai() As String) As String

        ' Builds the same trimmed, rounded text as AddResource, so the comparison matches what was
        ' stored.
        If Not IsNothing(resursai) Then
            Dim i As Int32

            For i = LBound(resursai) To UBound(resursai)
                ' Compares only the code, name and price fields of each entry, ignoring its ID,
                ' and returns the ID field of the first match.
                If Trim(Kodas) & "|" & Trim(Pavadinimas) & "|" & Math.Round(Kaina, 3) = Split(resursai(i), "|")(1) & "|" & Split(resursai(i), "|")(2) & "|" & Split(resursai(i), "|")(3) Then
                    'exists
                    Return Split(resursai(i), "|")(0)
                End If
            Next

        End If
        ' An empty string means no match, including when the array is still Nothing; callers test
        ' for it to decide whether to create the resource.
        Return ""
    End Function

End Module
