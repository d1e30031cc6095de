' Collects money totals for an aktas.xls file from the samata.xls workbook two folders up and from
' the act folders beside it. AcquireSums reads three coded rows from samata.xls, then sums the
' same three rows across every matching act workbook. Each row is found by searching down from the
' named cell cPozymis for a code, and its value is read from the column of the named cell cSuma.
' RastosEilute turns a failed search into -1. Results return through the ByRef parameters, and
' every workbook is opened from one shared workbook set.
Imports SpreadsheetGear
Module AcquireSumsM
    ''' <summary>
    ''' Nothing is read unless FileName ends with aktas.xls in any letter case; otherwise every
    ''' ByRef value stays as passed in. A Samatine value is overwritten only when its code is found.
    ''' </summary>
    Public Sub AcquireSums( ByVal FileName As String, _
                           ByRef SamatineVerte As Double, _
                           ByRef SamatineVertePVM As Double, _
                           ByRef SamatineVerteSuPVM As Double, _
                           ByRef NuoStatybosPradzios As Double, _
                           ByRef NuoStatybosPradziosPVM As Double, _
                           ByRef NuoStatybosPradziosSuPVM As Double, _
                           ByRef NuoMetuPradzios As Double, _
                           ByRef NuoMetuPradziosPVM As Double, _
                           ByRef NuoMetuPradziosSuPVM As Double, _
                           Optional ByVal AlternativeCurrency As Boolean = False)

        If UCase$(Right(FileName, 9)) = "AKTAS.XLS" Then
            Dim S As String, VardoDalysA() As String, SuZvaigzdutem As String, PradzData As Long, Dir As String
            Dim x2D As IWorkbook
            Dim x2Ds As IWorkbookSet
            Dim XSheet As IWorksheet, EilDe As Long

            PradzData = 0
            VardoDalysA = Split(FileName, IO.Path.DirectorySeparatorChar)
            SuZvaigzdutem = VardoDalysA(UBound(VardoDalysA) - 1)
            ' Dir is the folder two levels above FileName. It holds samata.xls and the act folders
            ' scanned in the loop below.
            Dir = FileIO.FileSystem.GetParentPath(FileIO.FileSystem.GetParentPath(FileName))

            x2Ds = Factory.GetWorkbookSet()
            x2D = x2Ds.Workbooks.Add()
            x2D = x2Ds.Workbooks.Open(Dir & "\samata.xls")
            XSheet = x2D.ActiveWorksheet
            ' The search covers cPozymis down through as many rows as the used range holds. It
            ' needs a whole-cell match on the code and ignores letter case.
            EilDe = RastosEilute(XSheet.Range( _
                XSheet.Cells("cPozymis").Address & ":" & _
                XSheet.Cells("cPozymis").Offset(XSheet.UsedRange.RowCount, 0).Address _
            ).Find("4000-15", XSheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, False))
            If EilDe > 0 Then
                SamatineVerte = CDbl(XSheet.Cells(EilDe, XSheet.Cells("cSuma").Column).Value)
            End If
            EilDe = RastosEilute(XSheet.Range( _
                XSheet.Cells("cPozymis").Address & ":" & _
                XSheet.Cells("cPozymis").Offset(XSheet.UsedRange.RowCount, 0).Address _
            ).Find("4000-16", XSheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, False))
            If EilDe > 0 Then
                SamatineVertePVM = CDbl(XSheet.Cells(EilDe, XSheet.Cells("cSuma").Column).Value)
            End If
            EilDe = RastosEilute(XSheet.Range( _
                XSheet.Cells("cPozymis").Address & ":" & _
                XSheet.Cells("cPozymis").Offset(XSheet.UsedRange.RowCount, 0).Address _
            ).Find("4000-17", XSheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, False))
            If EilDe > 0 Then
                SamatineVerteSuPVM = CDbl(XSheet.Cells(EilDe, XSheet.Cells("cSuma").Column).Value)
            End If
            XSheet = Nothing

            x2D.Close()

            ' These totals are reset so they cover only the act folders read below. The
            ' NuoMetuPradzios totals are never reset here and are only added to, so the caller
            ' supplies their starting values.
            NuoStatybosPradzios = 0
            NuoStatybosPradziosPVM = 0
            NuoStatybosPradziosSuPVM = 0

            ' Only direct subfolders whose names match this wildcard are read. Each one is
            ' expected to hold aktas.xls, which is closed in Finally once it has been opened.
            For Each S In FileIO.FileSystem.GetDirectories(Dir, FileIO.SearchOption.SearchTopLevelOnly, "*-* -=?a?")
                x2D = x2Ds.Workbooks.Open(S & "\aktas.xls")
                Try

                VardoDalysA = Split(S.ToString, IO.Path.DirectorySeparatorChar)
                S = VardoDalysA(UBound(VardoDalysA))
                S = Mid(S, InStr(S, " ") + 1, 999)
                ' For a folder named 3 2024-01-01-2024-01-31 -=xax, these steps keep the text
                ' after the first space and cut it before " -=", giving 2024-01-01-2024-01-31.
                ' With 21 characters, the date below starts at (21+1)\2+1 = 12, giving 2024-01-31,
                ' so PradzData is 2024. This split assumes both dates have the same length.
                S = Left(S, InStr(S, " -=") - 1)

                ' The year is the end date's, the second half of "<start>-<end>", as Lists reads it.
                PradzData = Year(CDate(Mid(S, (Len(S) + 1) \ 2 + 1, 999)))

                XSheet = x2D.ActiveWorksheet
                EilDe = RastosEilute(XSheet.Range( _
                    XSheet.Cells("cPozymis").Address & ":" & _
                    XSheet.Cells("cPozymis").Offset(XSheet.UsedRange.RowCount, 0).Address _
                ).Find("4000-15", XSheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, False))

                ' Every act adds its cSuma value to NuoStatybosPradzios. Only acts whose end year
                ' equals the current calendar year also add to NuoMetuPradzios. The PVM and SuPVM
                ' rows below follow the same rule.
                If EilDe > 0 Then
                    NuoStatybosPradzios += XSheet.Cells(EilDe, XSheet.Cells("cSuma").Column).Value
                    If PradzData = Now.Year Then NuoMetuPradzios += XSheet.Cells(EilDe, XSheet.Cells("cSuma").Column).Value

                End If
                EilDe = RastosEilute(XSheet.Range( _
                    XSheet.Cells("cPozymis").Address & ":" & _
                    XSheet.Cells("cPozymis").Offset(XSheet.UsedRange.RowCount, 0).Address _
                ).Find("4000-16", XSheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, False))

                If EilDe > 0 Then
                    NuoStatybosPradziosPVM += XSheet.Cells(EilDe, XSheet.Cells("cSuma").Column).Value
                    If PradzData = Now.Year Then NuoMetuPradziosPVM += XSheet.Cells(EilDe, XSheet.Cells("cSuma").Column).Value

                End If
                EilDe = RastosEilute(XSheet.Range( _
                    XSheet.Cells("cPozymis").Address & ":" & _
                    XSheet.Cells("cPozymis").Offset(XSheet.UsedRange.RowCount, 0).Address _
                ).Find("4000-17", XSheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, False))

                If EilDe > 0 Then
                    NuoStatybosPradziosSuPVM += XSheet.Cells(EilDe, XSheet.Cells("cSuma").Column).Value
                    If PradzData = Now.Year Then NuoMetuPradziosSuPVM += XSheet.Cells(EilDe, XSheet.Cells("cSuma").Column).Value

                End If
                XSheet = Nothing

                Finally
                    ' Closing each act workbook, even after an error, keeps the shared workbook
                    ' set from holding every act open across the loop.
                    x2D.Close()
                End Try

            Next

        End If
    End Sub

    ''' <summary>
    ''' Returns the row of a Find result, or -1 when Find matched nothing, so callers can test EilDe
    ''' &gt; 0 before reading the sum.
    ''' </summary>
    Private Function RastosEilute(ByVal R As IRange) As Long
        If R Is Nothing Then Return -1
        Return R.Row
    End Function
End Module
