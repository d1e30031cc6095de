' Reads and fills values on the main form's active worksheet for printing, builds print documents
' and derives codes from the command line. GetIncalcQueficcient finds a "4000-01" marker in column
' L, then the given ID, and divides the column H values on the rows just below each. ReplaceEtas
' checks a worksheet name with NameExists and IsNameARange. It then substitutes either the named
' cell's text or the name's cleaned formula text, using FixReference.
Imports SpreadsheetGear
Imports SpreadsheetGear.Windows.Forms
Imports SpreadsheetGear.Advanced.Cells
Imports System.Drawing.Printing
Imports SpreadsheetGear.Drawing.Printing
Partial Module PrintForms


    ''' <summary>
    ''' Returns -1 when either search finds nothing or the division throws. Example: if H under the
    ''' ID row is 50 and H under the marker row is 200, the result is 0.25.
    ''' </summary>
    Public Function GetIncalcQueficcient(ByVal TillID As String) As Double
        Dim tGetIncalcQueficcient = -1.0

        Dim WSH As IWorksheet
        WSH = frmMain.WorkbookView1.ActiveWorksheet
        Dim result, Results As IRange

        result = WSH.Range("L:L").Find("4000-01", WSH.Cells("L10"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, False)
        If result Is Nothing Then GoTo GetMeOut
        ' The ID search starts from the marker cell found above.
        Results = WSH.Range("L:L").Cells.Find(TillID, result, FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, False)
        If Results Is Nothing Then GoTo GetMeOut
        Try
            tGetIncalcQueficcient = WSH.Cells("H" & CStr(Results.Row + 1)).Value / WSH.Cells("H" & CStr(result.Row + 1)).Value
        Catch ex As Exception
            MessageBox.Show(frmMain, ex.Message, "Priskaičiavimų įskaitymas", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
GetMeOut:
        WSH = Nothing
        Return tGetIncalcQueficcient
    End Function
    Private Sub ReplaceEtas(ByRef tRange As IRange, ByVal what As String, ByRef tFromSheet As IWorksheet, ByVal replacement As String)
        If NameExists(replacement, tFromSheet) Then
            If IsNameARange(replacement, tFromSheet) Then
                Try
                    ' Uses the displayed text of the named range's top-left cell; any failure is
                    ' swallowed and tRange stays unchanged.
                    tRange.Replace(what, tFromSheet.Cells(replacement).Cells(0, 0).Text, LookAt.Part, SearchOrder.ByRows, False)
                Catch ex As Exception

                End Try

            Else
                ' For names not bound to a range, the RefersTo formula text is used instead.
                tRange.Replace(what, FixReference(tFromSheet.Names(replacement).RefersTo), LookAt.Part, SearchOrder.ByRows, False)
            End If
        End If
    End Sub
    Function NameExists(ByVal WhatName As String, ByRef WB As IWorksheet) As Boolean
        On Error Resume Next
        Dim sLen As Long

        ' A missing name makes this line raise; under Resume Next, Err.Number then tells whether
        ' it succeeded.
        sLen = Len(WB.Names(WhatName).Name)
        NameExists = Err.Number = 0
    End Function
    Function IsNameARange(ByVal WhatName As String, ByRef WB As IWorksheet) As Boolean
        Dim tIsNameARange As Boolean = False

        ' Expects the name to exist, so callers check NameExists first.
        tIsNameARange = Not IsNothing(WB.Names(WhatName).RefersToRange)
        Return tIsNameARange
    End Function
    Public Function FixReference(ByVal s As String) As String
        ' Drops the first character and all double quotes, keeping at most 999 characters.
        ' Example: ="abc" becomes abc.
        Return Replace(Mid(s, 2, 999), """", "")
    End Function
    Public Function CreatePrintDocument(ByVal workbook As IWorkbook) As WorkbookPrintDocument
        Dim printables As New List(Of IPrintable)()
        Dim sheet = workbook.ActiveWorksheet
        ' Only the active sheet's print area is printed, so PrintArea must hold a valid range
        ' reference.
        Dim tRange = sheet.Range(sheet.PageSetup.PrintArea)
        printables.Add(tRange)
        Dim printDocument As New WorkbookPrintDocument(printables)
        Return printDocument
    End Function
    Public Function GetCode(ByVal level As Integer) As String
        Dim tCode As String = Command()
        Dim tstCode As String = ""
        Try
            ' Splits the command line on the directory separator and takes the segment (3 - level)
            ' places before the last. It keeps only the text before the first space. Example:
            ' "C:\a\b\c\d x" with level 1 gives "b". An index out of range leaves an empty string.
            tstCode = Split(Split(tCode, IO.Path.DirectorySeparatorChar)(UBound(Split(tCode, IO.Path.DirectorySeparatorChar)) - (3 - level)), " ")(0)
        Catch ex As Exception

        End Try
        Return tstCode
    End Function

    Public Function GetGlobalParam(ByVal Param As String) As String
        Dim tGetGlobalParam As String = ""
        ' Only "Firma" is recognised; any other parameter returns an empty string.
        Select Case Param
            Case "Firma"
                tGetGlobalParam = "SES"
        End Select

        Return tGetGlobalParam
    End Function
End Module
