' Imports the one estimate selected in the main form's list box. Each line's indentation gives its
' level: an estimate line starts with six spaces and "[", a subsection line with three spaces, and
' a section line with no indent. The bracketed number may be split by ";" into a Sistela part and
' a Prosama part. It is read from the estimate line and from the nearest subsection and section
' lines above it. The list's first item then decides which importer gets the Sistela numbers or
' the Prosama numbers.
Partial Module Import


    Public Sub ImportSpecificEstimateFromList(ByVal ListLine As Long)

        Dim SectionSistelaNo As String = ""
        Dim SectionProsamaNo As String = ""
        Dim SubSectionSistelaNo As String = ""
        Dim SubSectionProsamaNo As String = ""
        Dim EstimateSistelaNo As String = ""
        Dim EstimateProsamaNo As String = ""
        Dim NumberStr As String = ""

        ' A negative index means no line is selected, so nothing is imported.
        If ListLine < 0 Then
            Exit Sub
        End If

        With frmMainMinimal.ListBox1
            If Left(CStr(.Items(CInt(ListLine))), 7) = "      [" Then
                NumberStr = CStr(.Items(CInt(ListLine)))
                ' Keeps the text from after the first "[" up to the "]". For example, "      [12;
                ' 7] Roof" gives "12; 7", which becomes Sistela "12" and Prosama "7". Without ";"
                ' only the Sistela number is set.
                NumberStr = Mid(NumberStr, InStr(NumberStr, "[") + 1, 999)
                NumberStr = Split(NumberStr, "]")(0)
                If InStr(NumberStr, ";") > 0 Then
                    EstimateSistelaNo = Trim(Split(NumberStr, ";")(0))
                    EstimateProsamaNo = Trim(Split(NumberStr, ";")(1))
                Else
                    EstimateSistelaNo = NumberStr
                End If

                Dim m As Long
                ' Scans upward so the closest enclosing subsection wins. If none is found, both
                ' numbers stay empty.
                For m = ListLine - 1 To 0 Step -1
                    If Left(CStr(.Items(CInt(m))), 4) = "   [" Then
                        NumberStr = CStr(.Items(CInt(m)))
                        NumberStr = Mid(NumberStr, InStr(NumberStr, "[") + 1, 999)
                        NumberStr = Split(NumberStr, "]")(0)
                        If InStr(NumberStr, ";") > 0 Then
                            SubSectionSistelaNo = Trim(Split(NumberStr, ";")(0))
                            SubSectionProsamaNo = Trim(Split(NumberStr, ";")(1))
                        Else
                            SubSectionSistelaNo = NumberStr
                        End If
                        Exit For
                    End If
                Next m
                Dim c As Long
                For c = ListLine - 1 To 0 Step -1
                    If Left(CStr(.Items(CInt(c))), 1) = "[" Then
                        NumberStr = CStr(.Items(CInt(c)))
                        NumberStr = Mid(NumberStr, InStr(NumberStr, "[") + 1, 999)
                        NumberStr = Split(NumberStr, "]")(0)
                        If InStr(NumberStr, ";") > 0 Then
                            SectionSistelaNo = Trim(Split(NumberStr, ";")(0))
                            SectionProsamaNo = Trim(Split(NumberStr, ";")(1))
                        Else
                            SectionSistelaNo = NumberStr
                        End If
                        Exit For
                    End If
                Next c
            Else
                ' Any line that is not an estimate just beeps and imports nothing.
                Beep()
                Exit Sub
            End If
        End With

        ' If item 0 matches neither header, nothing is imported.
        Select Case frmMainMinimal.ListBox1.Items(0)
            Case "Iš Sistelos"
                ImportSpecificEstimateFromList_sistela(SectionSistelaNo, SubSectionSistelaNo, EstimateSistelaNo)
            Case "Iš Prosamos"
                Import_ProSama_specificEstimate(SectionProsamaNo, SubSectionProsamaNo, EstimateProsamaNo)
        End Select

    End Sub

End Module
