Imports System.IO
Imports DevExpress.XtraEditors
Imports System.Data.SQLite
Imports SpreadsheetGear
Imports SpreadsheetGear.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports SautinSoft
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraEditors.Drawing
Imports DevExpress.XtraEditors.Controls
Imports System.Threading.Thread

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Fills placeholders in WB's used range from folder names and properties.dat files found by
    ''' walking up from sPath: an optional act folder, then the estimate folder, its object folder
    ''' and its complex folder, one level each. Each level's folder name gives a code and a title,
    ''' and its properties.dat, when present, supplies extra fields and may replace the title.
    ''' </summary>
    Public Sub ReplaceEtas(ByVal sPath As String, ByRef WB As IWorksheet)
        Dim lRow As Long
        Dim sStr As String
        Dim sReplace As String
        Dim sAutoriai As String = ""
        Dim sUzsakovas As String = ""
        Dim sProjekto As String
        Dim sAktoNr As String
        Dim sAktoKodas As String
        Dim sVadovas As String
        Dim sSutartis As String
        Dim sNuo As String
        Dim sIki As String
        Dim sVykdytojas As String
        Dim sSamata As String
        Dim sSamatosKodas As String

        Dim sObjektas As String
        Dim sObjektoKodas As String
        Dim sKompleksas As String
        Dim sKompleksoKodas As String
        Dim sTvirtintoja As String

        ' These start empty so that @Nuo, @Iki, @AktoKodas, @Vykdytojas, @Rangovas, @Vadovas,
        ' @Sutartis and @Uzsakovas are replaced with empty text when the path is not an act or a
        ' properties.dat file is missing.
        sTvirtintoja = ""
        sSutartis = ""
        sVadovas = ""
        sAktoKodas = ""
        sNuo = ""
        sIki = ""
        sVykdytojas = ""
        sAktoNr = ""

        ' Upper-casing the path makes the match case-insensitive. Only a workbook named AKTAS.XLS
        ' takes this branch, and sPath then becomes its folder.
        If InStr(UCase(sPath), IO.Path.DirectorySeparatorChar & "AKTAS.XLS") > 0 Then
            sPath = FileIO.FileSystem.GetParentPath(sPath)
            sStr = Split(sPath, IO.Path.DirectorySeparatorChar)(UBound(Split(sPath, IO.Path.DirectorySeparatorChar)))
            ' The act folder name is split on spaces. The first word is the act code and the
            ' second word holds both ends of the period, so the name needs at least one space.
            sAktoKodas = Split(sStr, " ")(0)
            sStr = Split(sStr, " ")(1)
            sStr = Split(sStr, " -=")(0)
            sProjekto = Mid(sStr, (Len(sStr) + 1) \ 2 + 1, 999)
            ' The second word is halved. With "AAAABBBB" (8 characters) sNuo is "AAAA", and sIki
            ' starts at (8+1)\2+1 = 5, giving "BBBB". With an odd length such as "ABCDEFG", sNuo
            ' is "ABC", sIki is "EFG", and the middle character is dropped.
            sNuo = Strings.Left(sStr, Len(sStr) \ 2)
            sIki = Mid(sStr, (Len(sStr) + 1) \ 2 + 1, 999)


            Dim objReader As StreamReader
            objReader = FileIO.FileSystem.OpenTextFileReader(sPath & "\properties.dat")
            sAktoNr = objReader.ReadLine
            sStr = objReader.ReadLine
            sVykdytojas = objReader.ReadLine
            objReader.Close()
        End If

        ' Whether or not the act branch ran, this lands on the estimate folder. From a workbook
        ' path it drops the file name; from an act folder it goes up one level.
        sPath = FileIO.FileSystem.GetParentPath(sPath)


        sStr = Split(sPath, IO.Path.DirectorySeparatorChar)(UBound(Split(sPath, IO.Path.DirectorySeparatorChar)))

        ''Samata
        sSamatosKodas = Split(sStr, " ")(0)
        ' The code is the text before the first space, and the title starts after that code and
        ' its space. For "12 Roof works -=x" the code is "12", Mid starts at 2+2 = 4 and gives
        ' "Roof works -=x", and the next line cuts that to "Roof works".
        sSamata = Mid(sStr, Len(sSamatosKodas) + 2, 999)
        ' The folder name must contain " -=". Without it InStr returns 0, Left gets a length of -1
        ' and throws.
        sSamata = Strings.Left(sSamata, InStr(sSamata, " -=") - 1)
        ''Ziureti ar yra parameteras in savininko papildoma dat byla
        If Dir(sPath & "\properties.dat", FileAttribute.Normal) <> "" Then
            Dim objReader As StreamReader
            objReader = FileIO.FileSystem.OpenTextFileReader(sPath & "\properties.dat")
            sAutoriai = objReader.ReadLine
            sStr = objReader.ReadLine
            sStr = ""
            sStr = objReader.ReadLine
            If Trim(sStr) <> "" Then
                sSamata = sStr
            End If
            objReader.Close()
        End If

        sPath = FileIO.FileSystem.GetParentPath(sPath)
        sStr = Split(sPath, IO.Path.DirectorySeparatorChar)(UBound(Split(sPath, IO.Path.DirectorySeparatorChar)))

        ''Objektas
        sObjektoKodas = Split(sStr, " ")(0)
        sObjektas = Mid(sStr, Len(sObjektoKodas) + 2, 999)
        sObjektas = Strings.Left(sObjektas, InStr(sObjektas, " -=") - 1)
        ''Ziureti ar yra parameteras in savininko papildoma dat byla
        If Dir(sPath & "\properties.dat", FileAttribute.Normal) <> "" Then
            Dim objReader As StreamReader
            objReader = FileIO.FileSystem.OpenTextFileReader(sPath & "\properties.dat")
            sStr = objReader.ReadLine
            sStr = objReader.ReadLine
            sStr = objReader.ReadLine
            sStr = ""
            sStr = objReader.ReadLine
            If Trim(sStr) <> "" Then
                sObjektas = sStr
            End If

            objReader.Close()
        End If

        sPath = FileIO.FileSystem.GetParentPath(sPath)

        sStr = Split(sPath, IO.Path.DirectorySeparatorChar)(UBound(Split(sPath, IO.Path.DirectorySeparatorChar)))

        ''Kompleksas
        sKompleksoKodas = Split(sStr, " ")(0)
        sKompleksas = Mid(sStr, Len(sKompleksoKodas) + 2, 999)
        sKompleksas = Strings.Left(sKompleksas, InStr(sKompleksas, " -=") - 1)
        ''Ziureti ar yra parameteras in savininko papildoma dat byla
        If Dir(sPath & "\properties.dat", FileAttribute.Normal) <> "" Then
            Dim objReader As StreamReader
            objReader = FileIO.FileSystem.OpenTextFileReader(sPath & "\properties.dat")
            sUzsakovas = objReader.ReadLine
            sTvirtintoja = objReader.ReadLine
            sSutartis = objReader.ReadLine
            sVadovas = objReader.ReadLine
            sStr = objReader.ReadLine
            sStr = objReader.ReadLine
            If Trim(sStr) <> "" Then
                sKompleksas = sStr
            End If

            objReader.Close()
        End If

        Dim oRc As SpreadsheetGear.IRange
        oRc = WB.UsedRange
        ' "@SamatosKodas" must be replaced before "@Samata", because "@Samata" is its prefix. In
        ' the other order, "@SamatosKodas" would become the title followed by "osKodas".
        oRc.Replace("@SamatosKodas", sSamatosKodas)
        oRc.Replace("@Samata", sSamata)
        oRc.Replace("@Objektas", sObjektas)
        oRc.Replace("@ObjektoKodas", sObjektoKodas)
        oRc.Replace("@Kompleksas", sKompleksas)
        oRc.Replace("@KompleksoKodas", sKompleksoKodas)


        ' When there is no author list, the @Sudarytojas placeholder stays in the sheet.
        If sAutoriai <> "" Then oRc.Replace("@Sudarytojas", sAutoriai)


        sReplace = ""
        sStr = ""

        sReplace = "@Rangovas"
        sStr = sTvirtintoja
        Try
            ' Unlike the other placeholders, this one is replaced only in the fixed zero-based
            ' block of rows 0 to 100 and columns 0 to 30, not across the used range.
            WB.Cells(0, 0, 100, 30).Replace(What:=sReplace, Replacement:=sStr)

        Catch Ex As Exception
            Try
                ' This fallback runs if Replace throws. Find gives the first row that still holds
                ' the placeholder. When nothing is found, reading Row on Nothing throws, the inner
                ' Catch sets -1, and the loop below does not run.
                lRow = oRc.Find(What:=sReplace, After:=oRc.Cells(0, 0)).Row
            Catch ex2 As Exception
                lRow = -1
            End Try

            While lRow >= 0
                ' Each cell in the row is rewritten through its R1C1 formula text, which covers
                ' both constants and formulas. Find then runs again from the top, so each pass
                ' handles the next remaining row until none is left.
                For i = 0 To WB.UsedRange.ColumnCount
                    If InStr(WB.Cells(lRow, i).FormulaR1C1, sReplace) > 0 Then WB.Cells(lRow, i).FormulaR1C1 = Replace(WB.Cells(lRow, i).FormulaR1C1, sReplace, sStr)
                Next
                Try
                    lRow = oRc.Find(What:=sReplace, After:=oRc.Cells(0, 0)).Row
                Catch ex2 As Exception
                    lRow = -1
                End Try
            End While
        End Try

        ' The remaining placeholders use the same Replace and the same row-by-row fallback, but
        ' over the whole used range.
        sReplace = "@Vadovas"
        sStr = sVadovas
        Try
            oRc.Replace(What:=sReplace, Replacement:=sStr)
        Catch Ex As Exception
            Try
                lRow = oRc.Find(What:=sReplace, After:=oRc.Cells(0, 0)).Row
            Catch ex2 As Exception
                lRow = -1
            End Try

            While lRow >= 0
                For i = 0 To WB.UsedRange.ColumnCount
                    If InStr(WB.Cells(lRow, i).FormulaR1C1, sReplace) > 0 Then WB.Cells(lRow, i).FormulaR1C1 = Replace(WB.Cells(lRow, i).FormulaR1C1, sReplace, sStr)
                Next
                Try
                    lRow = oRc.Find(What:=sReplace, After:=oRc.Cells(0, 0)).Row
                Catch ex2 As Exception
                    lRow = -1
                End Try
            End While
        End Try

        sReplace = "@Uzsakovas"
        sStr = sUzsakovas
        Try
            oRc.Replace(What:=sReplace, Replacement:=sStr)
        Catch Ex As Exception
            Try
                lRow = oRc.Find(What:=sReplace, After:=oRc.Cells(0, 0)).Row
            Catch ex2 As Exception
                lRow = -1
            End Try

            While lRow >= 0
                For i = 0 To WB.UsedRange.ColumnCount
                    If InStr(WB.Cells(lRow, i).FormulaR1C1, sReplace) > 0 Then WB.Cells(lRow, i).FormulaR1C1 = Replace(WB.Cells(lRow, i).FormulaR1C1, sReplace, sStr)
                Next
                Try
                    lRow = oRc.Find(What:=sReplace, After:=oRc.Cells(0, 0)).Row
                Catch ex2 As Exception
                    lRow = -1
                End Try
            End While
        End Try

        sReplace = "@Sutartis"
        sStr = sSutartis
        Try
            oRc.Replace(What:=sReplace, Replacement:=sStr)
        Catch Ex As Exception
            Try
                lRow = oRc.Find(What:=sReplace, After:=oRc.Cells(0, 0)).Row
            Catch ex2 As Exception
                lRow = -1
            End Try

            While lRow >= 0
                For i = 0 To WB.UsedRange.ColumnCount
                    If InStr(WB.Cells(lRow, i).FormulaR1C1, sReplace) > 0 Then WB.Cells(lRow, i).FormulaR1C1 = Replace(WB.Cells(lRow, i).FormulaR1C1, sReplace, sStr)
                Next
                Try
                    lRow = oRc.Find(What:=sReplace, After:=oRc.Cells(0, 0)).Row
                Catch ex2 As Exception
                    lRow = -1
                End Try
            End While
        End Try


        ' @Nuo and @Iki take the two halves of the act folder's period word and stay empty outside
        ' an act.
        sReplace = "@Nuo"
        sStr = sNuo
        Try
            oRc.Replace(What:=sReplace, Replacement:=sStr)
        Catch Ex As Exception
            Try
                lRow = oRc.Find(What:=sReplace, After:=oRc.Cells(0, 0)).Row
            Catch ex2 As Exception
                lRow = -1
            End Try

            While lRow >= 0
                For i = 0 To WB.UsedRange.ColumnCount
                    If InStr(WB.Cells(lRow, i).FormulaR1C1, sReplace) > 0 Then WB.Cells(lRow, i).FormulaR1C1 = Replace(WB.Cells(lRow, i).FormulaR1C1, sReplace, sStr)
                Next
                Try
                    lRow = oRc.Find(What:=sReplace, After:=oRc.Cells(0, 0)).Row
                Catch ex2 As Exception
                    lRow = -1
                End Try
            End While
        End Try


        sReplace = "@Iki"
        sStr = sIki
        Try
            oRc.Replace(What:=sReplace, Replacement:=sStr)
        Catch Ex As Exception
            Try
                lRow = oRc.Find(What:=sReplace, After:=oRc.Cells(0, 0)).Row
            Catch ex2 As Exception
                lRow = -1
            End Try

            While lRow >= 0
                For i = 0 To WB.UsedRange.ColumnCount
                    If InStr(WB.Cells(lRow, i).FormulaR1C1, sReplace) > 0 Then WB.Cells(lRow, i).FormulaR1C1 = Replace(WB.Cells(lRow, i).FormulaR1C1, sReplace, sStr)
                Next
                Try
                    lRow = oRc.Find(What:=sReplace, After:=oRc.Cells(0, 0)).Row
                Catch ex2 As Exception
                    lRow = -1
                End Try
            End While
        End Try

        sReplace = "@AktoKodas"
        sStr = sAktoKodas
        Try
            oRc.Replace(What:=sReplace, Replacement:=sStr)
        Catch Ex As Exception
            Try
                lRow = oRc.Find(What:=sReplace, After:=oRc.Cells(0, 0)).Row
            Catch ex2 As Exception
                lRow = -1
            End Try

            While lRow >= 0
                For i = 0 To WB.UsedRange.ColumnCount
                    If InStr(WB.Cells(lRow, i).FormulaR1C1, sReplace) > 0 Then WB.Cells(lRow, i).FormulaR1C1 = Replace(WB.Cells(lRow, i).FormulaR1C1, sReplace, sStr)
                Next
                Try
                    lRow = oRc.Find(What:=sReplace, After:=oRc.Cells(0, 0)).Row
                Catch ex2 As Exception
                    lRow = -1
                End Try
            End While
        End Try

        sReplace = "@Vykdytojas"
        sStr = sVykdytojas
        Try
            oRc.Replace(What:=sReplace, Replacement:=sStr)
        Catch Ex As Exception
            Try
                lRow = oRc.Find(What:=sReplace, After:=oRc.Cells(0, 0)).Row
            Catch ex2 As Exception
                lRow = -1
            End Try

            While lRow >= 0
                For i = 0 To WB.UsedRange.ColumnCount
                    If InStr(WB.Cells(lRow, i).FormulaR1C1, sReplace) > 0 Then WB.Cells(lRow, i).FormulaR1C1 = Replace(WB.Cells(lRow, i).FormulaR1C1, sReplace, sStr)
                Next
                Try
                    lRow = oRc.Find(What:=sReplace, After:=oRc.Cells(0, 0)).Row
                Catch ex2 As Exception
                    lRow = -1
                End Try
            End While
        End Try

        oRc = Nothing
    End Sub

    ''' <summary>
    ''' Returns a password string for a database path ending in .DB3P, in any letter case, and an
    ''' empty string for any other path.
    ''' </summary>
    Public Function GetPassForDB(ByVal dbPath As String) As String
        If UCase(Strings.Right(dbPath, 5)) = ".DB3P" Then
            ' The key is the upper-cased file name up to its first period. For
            ' "...\Data.main.db3p" it is "DATA".
            Dim sKey As String = UCase(Split(Split(dbPath, IO.Path.DirectorySeparatorChar)(UBound(Split(dbPath, IO.Path.DirectorySeparatorChar))), ".")(0))
            Dim enc As New Estimate.Simple3DES(sKey)
            ' The text that gets encrypted is the file's current length in bytes, written as a
            ' decimal number. The file must therefore exist, and its size is part of the result.
            Dim sEncPass As String = enc.EncryptData(CStr(My.Computer.FileSystem.GetFileInfo(dbPath).Length))
            Return sEncPass
        End If
        Return ""
    End Function

End Class
