' Helpers for a Sistela export read the active worksheet of frmSPG. They walk down from a given
' row while the cPozymis cell holds a value from 1 to 99, and use the first row whose value is
' below 20 to supply price, norm or category. Other functions normalise codes and names as
' strings. LoadMVNT fills MVNT from matovnt.txt, and MVNTCODE then maps a unit name to a numeric
' code, so LoadMVNT must run first.
Imports SpreadsheetGear
Imports DevExpress
Imports DevExpress.XtraScheduler
Imports Microsoft.Office.Interop
Imports DevExpress.XtraEditors
Imports System.Text
Partial Module Export

    ''' <summary>
    ''' Scans from row eil and returns cBazineKaina from the first row whose cPozymis text has a Val
    ''' of 1 to 19. It returns 0 once the value leaves 1 to 99; a blank cell gives Val 0 and ends
    ''' the loop at once.
    ''' </summary>
    Function GetDJKaina(ByVal eil As Long) As Double
        With frmSPG.WorkbookView1.ActiveWorksheet
            'Ciklas teksto eilutese ieskant pozicijos numerio nuo 1 iki 19
            Do While Val(.Cells(eil, .Cells("cPozymis").Column).Text) > 0 And Val(.Cells(eil, .Cells("cPozymis").Column).Text) < 100
                If Val(.Cells(eil, .Cells("cPozymis").Column).Text) > 0 And Val(.Cells(eil, .Cells("cPozymis").Column).Text) < 20 Then
                    Return .Cells(eil, .Cells("cBazineKaina").Column).Value
                End If
                eil += 1
            Loop
        End With
        Return 0
    End Function

    ''' <summary>
    ''' Uses the same scan as GetDJKaina but returns cNorma.
    ''' </summary>
    Function GetDJNorma(ByVal eil As Long) As Double
        With frmSPG.WorkbookView1.ActiveWorksheet
            'Ciklas teksto eilutese ieskant pozicijos numerio nuo 1 iki 19
            Do While Val(.Cells(eil, .Cells("cPozymis").Column).Text) > 0 And Val(.Cells(eil, .Cells("cPozymis").Column).Text) < 100
                If Val(.Cells(eil, .Cells("cPozymis").Column).Text) > 0 And Val(.Cells(eil, .Cells("cPozymis").Column).Text) < 20 Then
                    Return .Cells(eil, .Cells("cNorma").Column).Value
                End If
                eil += 1
            Loop
        End With
        Return 0
    End Function


    ''' <summary>
    ''' Takes the last three characters of cKodas on the first 1-to-19 row and divides them by 100,
    ''' so a code ending in "125" gives 1.25.
    ''' </summary>
    Function GetDJKateg(ByVal eil As Long) As Double
        Dim sTmp As String
        With frmSPG.WorkbookView1.ActiveWorksheet
            'Ciklas teksto eilutese ieskant pozicijos numerio nuo 1 iki 19
            Do While Val(.Cells(eil, .Cells("cPozymis").Column).Text) > 0 And Val(.Cells(eil, .Cells("cPozymis").Column).Text) < 100
                If Val(.Cells(eil, .Cells("cPozymis").Column).Text) > 0 And Val(.Cells(eil, .Cells("cPozymis").Column).Text) < 20 Then
                    sTmp = .Cells(eil, .Cells("cKodas").Column).Text
                    sTmp = Right(sTmp, 3)
                    Return Val(sTmp) / 100
                End If
                eil += 1
            Loop
        End With
        Return 0
    End Function

    ''' <summary>
    ''' Keeps the text before the first space, so "ABC 12" gives "ABC".
    ''' </summary>
    Function FixCode(ByVal s As String) As String
        If s <> "" Then
            FixCode = Split(s, " ")(0)
        Else
            FixCode = ""
        End If
    End Function

    ''' <summary>
    ''' For "100123045", characters 2-6 give 123 and characters 7-9 give 45, producing "123-45";
    ''' "100123000" gives "123". A code not starting with "1" adds 48000, so "200010" gives "48010".
    ''' </summary>
    Function SUSCODE(ByVal s As String) As String
        If Left(s, 1) = "1" Then
            If Right(s, 3) = "000" Then
                SUSCODE = Val(Mid(s, 2, 5))
            Else
                SUSCODE = Val(Mid(s, 2, 5)) & "-" & Val(Mid(s, 7, 3))
            End If
        Else
            SUSCODE = Val(Mid(s, 2, 5)) + 48000
        End If
    End Function

    ''' <summary>
    ''' Starts one row below eil and returns False if a 1-to-19 row appears before cPozymis leaves 1
    ''' to 99, otherwise True.
    ''' </summary>
    Function NeedToForceDJ(ByVal eil As Long) As Boolean
        eil += 1
        Dim s As String
        With frmSPG.WorkbookView1.ActiveWorksheet
            'Ciklas teksto eilutese ieskant pozicijos numerio nuo 1 iki 19
            s = .Cells(eil, .Cells("cPozymis").Column).Value
            Do While Val(s) > 0 And Val(s) < 100
                If Val(s) > 0 And Val(s) < 20 Then
                    Return False
                End If
                eil += 1
                s = .Cells(eil, .Cells("cPozymis").Column).Value
            Loop
        End With
        Return True
    End Function

    ''' <summary>
    ''' Turns line breaks into spaces, collapses runs of spaces, trims, cuts the text to 240
    ''' characters and uppercases it when caseup is set.
    ''' </summary>
    Function sis_FixPavadin(s As String, ByVal caseup As Boolean) As String
        Try
            s = Replace(s, vbCr, " ")
            s = Replace(s, vbLf, " ")

            While InStr(s, "  ") > 0
                s = Replace(s, "  ", " ")
            End While
            s = Trim(s)
            s = Left(s, 240)
            If caseup Then s = UCase(s)
        Catch ex As Exception

        End Try
        Return s
    End Function

    Sub LoadMVNT()
        ' Builds the path from the parent of the startup folder, not from the startup folder
        ' itself.
        Dim FileName As String = FileIO.FileSystem.GetParentPath(Application.StartupPath) & "\Templates\SISTELA\"
        Try
            Dim sTxt As String = My.Computer.FileSystem.ReadAllText(FileName & "matovnt.txt", System.Text.Encoding.UTF8)
            ' Removes CR so the text splits into one MVNT entry per line on LF alone.
            MVNT = Split(Replace(sTxt, vbCr, ""), vbLf)
        Catch ex As Exception
            MsgBox("Klaida nuskaitant mato vienetus: " & ex.Message, vbOKOnly + vbCritical, "Dėmesio!")
        End Try
    End Sub

    ''' <summary>
    ''' Skips MVNT(0) and any line without a tab, and compares the uppercased vnt with the second
    ''' field. It returns the first field on a match, or 642 if nothing matches.
    ''' </summary>
    Function MVNTCODE(ByVal vnt As String) As Integer
        Dim i As Integer
        Dim sarr() As String
        MVNTCODE = 0
        Try
            For i = 1 To UBound(MVNT)
                sarr = Split(MVNT(i), vbTab)
                If UBound(sarr) < 1 Then i = i
                If UBound(sarr) < 1 Then Continue For
                If sarr(0) = 510 Then i = i
                If UCase(vnt) = sarr(1) Then
                    MVNTCODE = sarr(0)
                    Exit Function
                End If
            Next
            MVNTCODE = 642
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function


End Module
