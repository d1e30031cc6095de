' Reads an IFC XML export as plain text lines, picks out slab, column and wall elements, and
' collects each one's property and quantity name=value pairs by following ref attributes from one
' tag to its definition elsewhere in the file. Results build up in the shared elements and
' elements_prop arrays at index elementq, are echoed to a ListBox, then written as one
' pipe-delimited line per element for an external program. The quantity and property readers
' append to elements_prop(elementq), so they must run right after elementq is advanced for the
' current element. The module also builds a coefficient string from a worksheet block and runs an
' AECOSim import that polls for a finish marker file.
Imports Microsoft.Win32
Imports SpreadsheetGear
Imports SpreadsheetGear.Shapes
Imports SpreadsheetGear.Windows.Forms
Imports System.Drawing.Text

Partial Module Import

    ''' <summary>
    ''' Builds text such as "K4=1.2; S9=0.9" from a worksheet block. Row supplies K4 and K8 from
    ''' columns 14 and 15, and the rows under it supply the rest according to their cPozymis code.
    ''' Coefficients still equal to 1 are left out, and an empty string means none differ from 1.
    ''' </summary>
    Function GetCoefficientString(ByRef tSheet As IWorksheet, ByVal Row As Long) As String
        Dim s As String
        Dim i As Long, r As Long
        Dim Pozymis As String
        Dim pozVal As Double
        ' Index 0 is never used. Indexes 1 to 8 print as K1 to K8 and 9 to 11 as S9 to S11.
        Dim k() As Double = {1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1}

        r = Row

        k(4) = tSheet.Cells(r, 14).Value
        k(8) = tSheet.Cells(r, 15).Value

        r = r + 1

        Pozymis = tSheet.Cells(r, tSheet.Cells("cPozymis").Column).Text

        ' The block ends at an empty cPozymis cell or a code of 100 or more. Text that Val reads
        ' as 0 matches no Case, so that row is skipped and the loop goes on.
        Do Until Pozymis = "" Or Val(Pozymis) >= 100

            pozVal = Val(Pozymis)

            Select Case pozVal
                Case 1 To 19
                    ' A cell equal to 1 is ignored, so an earlier non-1 value survives. A later
                    ' row with a non-1 value overwrites it.
                    If tSheet.Cells(r, 14).Value <> 1 Then k(1) = tSheet.Cells(r, 14).Value
                    If tSheet.Cells(r, 15).Value <> 1 Then k(5) = tSheet.Cells(r, 15).Value
                    If tSheet.Cells(r, 16).Value <> 1 Then k(9) = tSheet.Cells(r, 16).Value
                    If tSheet.Cells(r, 17).Value <> 1 Then k(10) = tSheet.Cells(r, 17).Value
                    If tSheet.Cells(r, 18).Value <> 1 Then k(11) = tSheet.Cells(r, 18).Value

                Case 20 To 69, 90 To 99
                    If tSheet.Cells(r, 14).Value <> 1 Then k(3) = tSheet.Cells(r, 14).Value
                    If tSheet.Cells(r, 15).Value <> 1 Then k(7) = tSheet.Cells(r, 15).Value

                Case 70 To 89
                    If tSheet.Cells(r, 14).Value <> 1 Then k(2) = tSheet.Cells(r, 14).Value
                    If tSheet.Cells(r, 15).Value <> 1 Then k(6) = tSheet.Cells(r, 15).Value


            End Select

            r = r + 1

            Pozymis = tSheet.Cells(r, tSheet.Cells("cPozymis").Column).Text

        Loop

        s = ""

        For i = 1 To 8
            If k(i) <> 1 Then
                s = s & "K" & i & "=" & k(i) & "; "
            End If
        Next i

        For i = 9 To 11
            If k(i) <> 1 Then
                s = s & "S" & i & "=" & k(i) & "; "
            End If
        Next i

        ' Drops the trailing "; " left by the last entry.
        If s <> "" Then s = Left(s, Len(s) - 2)

        GetCoefficientString = s

    End Function

    Sub Import_IFC()
        Dim s As String

        Dim ss() As String

        ' The whole file is read at once and searched repeatedly by the helper routines below,
        ' which rescan every line on each call.
        s = My.Computer.FileSystem.ReadAllText(FileIO.FileSystem.GetParentPath(Application.StartupPath) & "\Downloads\Nuotekos.ifcxml", System.Text.Encoding.UTF8)

        ss = Split(s, vbLf)

        Dim s2 As String = ""
        Dim ii As Long

        For ii = 0 To UBound(ss)

            ' Each line is stripped of surrounding spaces, CR and tabs so that whole-tag string
            ' comparisons match.
            s2 = Replace(Trim(ss(ii)), vbCr, "")

            s2 = Replace(s2, vbTab, "")

            If s2.StartsWith("<IfcSlab id") Then
                ' elementq is raised before the ReDim, so element data starts at index 1 and index
                ' 0 is never filled.
                elementq = elementq + 1
                ReDim Preserve elements(elementq)
                ReDim Preserve elements_prop(elementq)
                ' Takes the first quoted attribute value as the element id: <IfcSlab id="i42">
                ' gives i42.
                elements(elementq) = Split(s2, """")(1)
                frmMainMinimal.ListBox1.Items.Add("Plokštė " & elements(elementq))
                ifcGetProperties(elements(elementq), ss, "IfcSlab")
                ifcGetQuantities(elements(elementq), ss, "IfcSlab")
            ElseIf s2.StartsWith("<IfcColumn id") Then
                elementq = elementq + 1
                ReDim Preserve elements(elementq)
                ReDim Preserve elements_prop(elementq)
                elements(elementq) = Split(s2, """")(1)
                frmMainMinimal.ListBox1.Items.Add("Kolona " & elements(elementq))
                ifcGetProperties(elements(elementq), ss, "IfcColumn")
                ifcGetQuantities(elements(elementq), ss, "IfcColumn")
            ElseIf s2.StartsWith("<IfcWallStandardCase id") Then
                elementq = elementq + 1
                ReDim Preserve elements(elementq)
                ReDim Preserve elements_prop(elementq)
                elements(elementq) = Split(s2, """")(1)
                frmMainMinimal.ListBox1.Items.Add("Siena " & elements(elementq))
                ifcGetProperties(elements(elementq), ss, "IfcWallStandardCase")
                ifcGetQuantities(elements(elementq), ss, "IfcWallStandardCase")
            End If

        Next

        Dim sw As IO.StreamWriter

        ' False overwrites any existing file instead of appending to it.
        sw = FileIO.FileSystem.OpenTextFileWriter(FileIO.FileSystem.GetParentPath(Application.StartupPath) & "\TEMP\FromAllPlan.dat", False)

        For ii = 1 To elementq
            ' Each pair in elements_prop starts with vbLf, so Mid from position 2 drops the first
            ' one and the rest become "|". For example vbLf & "    A=1" & vbLf & "    B=2" for
            ' element i42 gives "i42|    A=1|    B=2".
            sw.WriteLine(elements(ii) & "|" & Replace(Mid(elements_prop(ii), 2, 9999), vbLf, "|"))
        Next ii

        sw.Close()

        ' Shell starts the program and returns without waiting for it to finish.
        Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "InsertFromDB.exe EUR|3,4528/AUTO " & FileIO.FileSystem.GetParentPath(Application.StartupPath) & "\TEMP\FromAllPlan.dat", AppWinStyle.NormalFocus)

    End Sub

    ''' <summary>
    ''' Finds every self-closing reference &lt;pType xsi:nil="true" ref="ID"/&gt; whose third
    ''' following line names an IfcPropertySet. It then resolves that set's ref, so an element
    ''' linked to several sets collects all of them.
    ''' </summary>
    Sub ifcGetProperties(ByVal ID As String, _
                    ByRef ss() As String, ByVal pType As String)
        Dim ii As Long, s As String

        For ii = 0 To UBound(ss)

            s = Replace(Trim(ss(ii)), vbCr, "")

            s = Replace(s, vbTab, "")

            If s = "<" & pType & " xsi:nil=""true"" ref=""" & ID & """/>" AndAlso InStr(ss(ii + 3), "<IfcPropertySet ") > 0 Then

                Dim sref As String

                ' Cuts from " ref=" onward, and the second field of a split on double quotes is
                ' the ref value.
                sref = Mid(ss(ii + 3), InStr(ss(ii + 3), " ref=") + 1, 999)
                sref = Split(sref, """")(1)

                ifcGetPropertySet(sref, ss, "IfcPropertySet")

            End If


        Next

    End Sub

    ''' <summary>
    ''' Same search as ifcGetProperties, except that the line three below must name an
    ''' IfcElementQuantity, which is then resolved.
    ''' </summary>
    Sub ifcGetQuantities(ByVal ID As String, ByRef ss() As String, ByVal pType As String)

        Dim ii As Long, s As String

        For ii = 0 To UBound(ss)

            s = Replace(Trim(ss(ii)), vbCr, "")

            s = Replace(s, vbTab, "")

            If s = "<" & pType & " xsi:nil=""true"" ref=""" & ID & """/>" AndAlso InStr(ss(ii + 3), "<IfcElementQuantity ") > 0 Then

                Dim sref As String

                sref = Mid(ss(ii + 3), InStr(ss(ii + 3), " ref=") + 1, 999)
                sref = Split(sref, """")(1)
                ifcGetElementQuantity(sref, ss, "IfcElementQuantity")

            End If

        Next

    End Sub

    ''' <summary>
    ''' Finds the definition line &lt;pType id="ID"&gt; and walks its children up to the matching
    ''' closing tag. Single values are read directly, and complex properties recurse with pType
    ''' IfcComplexProperty because they use the same layout.
    ''' </summary>
    Sub ifcGetPropertySet(ByVal ID As String, _
                    ByRef ss() As String, _
                    Optional ByVal pType As String = "IfcPropertySet")

        Dim ii As Long, jj As Long
        Dim s As String
        Dim sref As String

        For ii = 0 To UBound(ss)

            s = Replace(Trim(ss(ii)), vbCr, "")

            s = Replace(s, vbTab, "")

            If s = "<" & pType & " id=""" & ID & """>" Then

                For jj = ii + 1 To UBound(ss) - 1

                    s = Replace(Trim(ss(jj)), vbCr, "")

                    s = Replace(s, vbTab, "")

                    ' Exit Sub at the first closing tag also stops the outer scan, so only the
                    ' first definition with this id is read.
                    If s = "</" & pType & ">" Then Exit Sub

                    If s.StartsWith("<IfcPropertySingleValue ") Then

                        sref = Mid(s, InStr(s, " ref=") + 1, 999)
                        sref = Split(sref, """")(1)
                        ifcGetPropertySingleValue(sref, ss)

                    ElseIf s.StartsWith("<IfcComplexProperty ") Then

                        sref = Mid(s, InStr(s, " ref=") + 1, 999)
                        sref = Split(sref, """")(1)
                        ifcGetPropertySet(sref, ss, "IfcComplexProperty")

                    End If


                Next


            End If

        Next

    End Sub

    ''' <summary>
    ''' Finds the element quantity definition by id and resolves each volume, area or length
    ''' quantity it references, stopping at its closing tag.
    ''' </summary>
    Sub ifcGetElementQuantity(ByVal ID As String, _
                    ByRef ss() As String, _
                    Optional ByVal pType As String = "IfcElementQuantity")

        Dim ii As Long, jj As Long
        Dim s As String
        Dim sref As String

        For ii = 0 To UBound(ss)

            s = Replace(Trim(ss(ii)), vbCr, "")

            s = Replace(s, vbTab, "")

            If s = "<" & pType & " id=""" & ID & """>" Then

                For jj = ii + 1 To UBound(ss) - 1

                    s = Replace(Trim(ss(jj)), vbCr, "")

                    s = Replace(s, vbTab, "")

                    If s = "</" & pType & ">" Then Exit Sub

                    If s.StartsWith("<IfcQuantityVolume ") Or s.StartsWith("<IfcQuantityArea ") Or s.StartsWith("<IfcQuantityLength ") Then

                        sref = Mid(s, InStr(s, " ref=") + 1, 999)
                        sref = Split(sref, """")(1)
                        ' Passes the child's own tag name as pType: "<IfcQuantityArea ref=..."
                        ' splits to IfcQuantityArea, so the value lookup matches the right
                        ' definition tag.
                        ifcGetElementQuantityValue(sref, ss, Split(Split(s, "<")(1), " ")(0))

                    End If

                Next

            End If

        Next

    End Sub

    ''' <summary>
    ''' Reads one property's Name and the value on the line after &lt;NominalValue&gt;, then appends
    ''' "    Name=value" to the current element.
    ''' </summary>
    Sub ifcGetPropertySingleValue(ByVal ID As String, _
                    ByRef ss() As String)

        Dim ii As Long, jj As Long
        Dim s As String
        Dim var As String = ""


        For ii = 0 To UBound(ss)

            s = Replace(Trim(ss(ii)), vbCr, "")

            s = Replace(s, vbTab, "")

            If s = "<IfcPropertySingleValue id=""" & ID & """>" Then

                For jj = ii + 1 To UBound(ss) - 1

                    s = Replace(Trim(ss(jj)), vbCr, "")

                    s = Replace(s, vbTab, "")

                    If s = "</IfcPropertySingleValue>" Then Exit Sub

                    If s.StartsWith("<Name>") Then

                        ' Text between the first ">" and the next "<": <Name>Width</Name> gives
                        ' Width, with four leading spaces added as indentation.
                        var = "    " & Split(Split(s, ">")(1), "<")(0)

                    ElseIf s = "<NominalValue>" Then

                        ' The value is on the next line, such as <IfcLabel>C30</IfcLabel>, which
                        ' gives C30. Leading spaces come before the first ">" and do not affect
                        ' the result.
                        s = ss(jj + 1)

                        s = Replace(s, vbCr, "")

                        s = Replace(s, vbTab, "")

                        frmMainMinimal.ListBox1.Items.Add(var & "=" & Split(Split(s, ">")(1), "<")(0))

                        ' Writes to the element at elementq, not to one looked up by ID, so this
                        ' relies on being called while that element is current.
                        elements_prop(elementq) = elements_prop(elementq) & vbLf & var & "=" & Split(Split(s, ">")(1), "<")(0)

                    End If

                Next


            End If

        Next

    End Sub

    ''' <summary>
    ''' Like ifcGetPropertySingleValue, but any child line containing "Value&gt;" is taken as the
    ''' value, for example &lt;AreaValue&gt;12.5&lt;/AreaValue&gt;.
    ''' </summary>
    Sub ifcGetElementQuantityValue(ByVal ID As String, _
                    ByRef ss() As String, _
                    ByVal pType As String)

        Dim ii As Long, jj As Long
        Dim s As String
        Dim var As String = ""

        For ii = 0 To UBound(ss)

            s = Replace(Trim(ss(ii)), vbCr, "")

            s = Replace(s, vbTab, "")

            If s = "<" & pType & " id=""" & ID & """>" Then

                For jj = ii + 1 To UBound(ss) - 1

                    s = Replace(Trim(ss(jj)), vbCr, "")

                    s = Replace(s, vbTab, "")

                    If s = "</" & pType & ">" Then Exit Sub

                    If s.StartsWith("<Name>") Then

                        var = "    " & Split(Split(s, ">")(1), "<")(0)

                    ElseIf InStr(s, "Value>") > 0 Then

                        s = Replace(s, vbCr, "")

                        s = Replace(s, vbTab, "")

                        frmMainMinimal.ListBox1.Items.Add(var & "=" & Split(Split(s, ">")(1), "<")(0))

                        elements_prop(elementq) = elements_prop(elementq) & vbLf & var & "=" & Split(Split(s, ">")(1), "<")(0)

                    End If

                Next


            End If

        Next

    End Sub

    ''' <summary>
    ''' Loads the estimate template and starts the external converter on inputfile. It then blocks
    ''' until the converter writes a .fin marker, loads the .dat results and opens the estimate
    ''' program.
    ''' </summary>
    Sub Import_AECOSim(ByVal inputfile As String)

        InitializeEstimate()

        FileIO.FileSystem.CreateDirectory(FileIO.FileSystem.GetParentPath(Application.StartupPath) & "\SAS")
        ProcessElements(inputfile)

        Threading.Thread.Sleep(2000)

        ' Polls every two seconds with no time limit, so the calling thread waits until the marker
        ' file exists.
        Do Until FileIO.FileSystem.FileExists(FileIO.FileSystem.GetParentPath(Application.StartupPath) & "\SAS\FromAECOSIM_res.fin")
            Threading.Thread.Sleep(2000)
        Loop

        LoadEstimate(FileIO.FileSystem.GetParentPath(Application.StartupPath) & "\SAS\FromAECOSIM_res.dat")

        Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "estimate.exe " & FileIO.FileSystem.GetParentPath(Application.StartupPath) & "\SAS\samata.xls|O", AppWinStyle.NormalFocus)

    End Sub

    Sub ProcessElements(ByVal inputfile As String)

        Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "InsertFromDB.exe EUR|3,4528/AUTOAECOSIM " & inputfile, AppWinStyle.NormalFocus)

    End Sub

    ''' <summary>
    ''' Replaces whatever the view has open with a fresh copy of the template workbook.
    ''' </summary>
    Sub InitializeEstimate()

        Dim v As SpreadsheetGear.Windows.Forms.WorkbookView

        Dim pth As String

        v = frmDOC.WorkbookView1

        ' The view's lock is held while its workbook set is changed from code, and it is released
        ' afterwards.
        v.GetLock()

        ' Closes every workbook in the set before the template is opened.
        v.ActiveWorkbookSet.Workbooks.Close()

        pth = FileIO.FileSystem.GetParentPath(Application.StartupPath) & "\Templates\samata.Standartinė.xls"

        v.ActiveWorkbookSet.Workbooks.Open(pth)

        v.ReleaseLock()

        v = Nothing

    End Sub

End Module
