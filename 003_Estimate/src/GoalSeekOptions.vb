Imports SpreadsheetGear

''' <summary>
''' The choices offered when a number is typed over a formula, and the proportional recalculation
''' of a section or of the whole estimate that some of them start.
''' </summary>
Public Class GoalSeekOptions

    ''' <summary>Shows the options and returns the chosen one, counted from 1, or 0 when cancelled.</summary>
    Private Function Choose(ByVal Caption As String, ByVal ParamArray Options() As String) As Integer
        ' Item values run from 1, and the first option is preselected on every call. With three
        ' options, picking the second returns 2.
        LabelControl1.Text = Caption
        RadioGroup1.Properties.Items.Clear()
        For i As Integer = 0 To UBound(Options)
            RadioGroup1.Properties.Items.Add(New DevExpress.XtraEditors.Controls.RadioGroupItem(i + 1, Options(i)))
        Next
        RadioGroup1.SelectedIndex = 0
        ' Any result other than OK, including closing the window, gives 0.
        If Me.ShowDialog() = System.Windows.Forms.DialogResult.OK Then Return RadioGroup1.SelectedIndex + 1
        Return 0
    End Function

    Public Function GoalSeek_WorkSum(ByVal SumColumn As Boolean) As Integer
        Return Choose("Įkainio reikšmę pasiekti:", "keičiant resursų bazines kainas", "keičiant resursų bazines normas", "keičiant normų koeficientą", "keičiant kainų koeficientą")
    End Function

    Public Function GoalSeek_QtyWithFormula() As String
        ' The choice comes back as text: "1" to "3", or "0" when cancelled.
        Return CStr(Choose("Kiekis skaičiuojamas formule. Naują kiekį pasiekti:", "keičiant formulės skaičių", "keičiant formulės langelį", "formulę pakeičiant skaičiumi"))
    End Function

    Public Function GoalSeek_ResourceSum() As Integer
        Return Choose("Resurso reikšmę pasiekti:", "keičiant bazinę kainą", "keičiant bazinę normą", "keičiant normos koeficientą", "keičiant kainos koeficientą")
    End Function

    Public Function GoalSeek_ResourceAmount() As Integer
        Return Choose("Resurso kiekį pasiekti:", "keičiant bazinę normą", "keičiant normos koeficientą")
    End Function

    Public Function GoalSeek_SectionSum(ByVal SumColumn As Boolean) As Integer
        Return Choose("Skyriaus reikšmę pasiekti:", "keičiant resursų bazines kainas", "keičiant resursų bazines normas", "keičiant įkainių normų koeficientus", "keičiant įkainių kainų koeficientus")
    End Function

    Public Function GoalSeek_FirstTotalSum(ByVal SumColumn As Boolean) As Integer
        Return Choose("Tiesioginių išlaidų reikšmę pasiekti:", "keičiant resursų bazines kainas", "keičiant resursų bazines normas", "keičiant įkainių normų koeficientus", "keičiant įkainių kainų koeficientus")
    End Function

    Public Function GoalSeek_TotalSum(ByVal SumColumn As Boolean, ByVal WorkColumn As Boolean) As Integer
        ' There are five options here, so results run from 1 to 5. Option 3 changes the add-ons,
        ' which moves the two coefficient options to 4 and 5, unlike the section and first-total
        ' choices.
        Return Choose("Sąmatos reikšmę pasiekti:", "keičiant resursų bazines kainas", "keičiant resursų bazines normas", "keičiant priskaičiavimus", "keičiant įkainių normų koeficientus", "keičiant įkainių kainų koeficientus")
    End Function

    ''' <summary>
    ''' Multiplies TargetColumn by Ratio in the section or subsection whose end row is Row: base
    ''' prices and norms on the resource rows (only the band of the edited cDarbas, cMedziagos or
    ''' cMechanizmai column), coefficients on the item rows. Digits rounds the result; -1 keeps it.
    ''' </summary>
    Public Sub RecalculatePart(ByVal Column As Long, ByVal Row As Long, ByVal Ratio As Double, ByVal TargetColumn As Long, ByVal Digits As Integer, ByVal Flag As Boolean)
        With frmMain.WorkbookView1.ActiveWorksheet
            ' StartCode is the text before the first hyphen of the end row's code. For example, an
            ' end row coded 1010-2 gives 1010, and the walk up stops at the row coded exactly
            ' 1010.
            Dim StartCode As String = Split(.Cells(Row, .Cells("cPozymis").Column).Text, "-")(0)
            Dim r As Long = Row - 1
            ' If no row matches, the walk stops at the header row, and every row from just below
            ' the header down to Row is taken.
            Do While r > .Cells("cPozymis").Row And .Cells(r, .Cells("cPozymis").Column).Text <> StartCode
                r -= 1
            Loop
            ' Both the start row r and the end row Row are left out; only the rows between them
            ' change.
            Recalculate(frmMain.WorkbookView1.ActiveWorksheet, Column, r + 1, Row - 1, Ratio, TargetColumn, Digits)
        End With
    End Sub

    ''' <summary>The same for every row of the estimate body, up to the "4000-01" row.</summary>
    Public Sub RecalculateEstimate(ByVal Column As Long, ByVal Ratio As Double, ByVal TargetColumn As Long, ByVal Digits As Integer, ByVal Flag As Boolean)
        With frmMain.WorkbookView1.ActiveWorksheet
            Dim r As Long = .Cells("cPozymis").Row + 1
            ' The walk also stops at the used-range row count, so without a "4000-01" row the rows
            ' up to just before that limit are covered.
            Do While .Cells(r, .Cells("cPozymis").Column).Text <> "4000-01" And r < .UsedRange.RowCount
                r += 1
            Loop
            Recalculate(frmMain.WorkbookView1.ActiveWorksheet, Column, .Cells("cPozymis").Row + 1, r - 1, Ratio, TargetColumn, Digits)
        End With
    End Sub

    Private Sub Recalculate(ByVal Ws As IWorksheet, ByVal Column As Long, ByVal FromRow As Long, ByVal ToRow As Long, ByVal Ratio As Double, ByVal TargetColumn As Long, ByVal Digits As Integer)
        ' Coefficient targets change only item rows, where the code is blank. Any other target
        ' changes only resource rows whose code falls in the band of the edited column.
        Dim OnItems As Boolean = (TargetColumn = Ws.Cells("cKoefNormai").Column Or TargetColumn = Ws.Cells("cKoefKainai").Column)
        ' If the edited column is none of the three, every code from 1 to 99 qualifies.
        Dim FromCode As Integer = 1, ToCode As Integer = 99
        If Column = Ws.Cells("cDarbas").Column Then FromCode = 1 : ToCode = 19
        If Column = Ws.Cells("cMedziagos").Column Then FromCode = 20 : ToCode = 69
        If Column = Ws.Cells("cMechanizmai").Column Then FromCode = 70 : ToCode = 89
        For r As Long = FromRow To ToRow
            Dim Code As String = Ws.Cells(r, Ws.Cells("cPozymis").Column).Text
            ' Val reads the leading number, so code 25 falls in the 20–69 band. Codes above 99
            ' never match.
            If (OnItems And Code = "") Or (Not OnItems And Code <> "" And Val(Code) >= FromCode And Val(Code) <= ToCode) Then
                Dim v As Double = 0
                ' A non-numeric resource value counts as 0, so it is written back as 0.
                If IsNumeric(Ws.Cells(r, TargetColumn).Value) Then v = CDbl(Ws.Cells(r, TargetColumn).Value)
                ' A blank coefficient counts as 1, so with Ratio 1.2 the cell receives 1.2.
                If OnItems And Ws.Cells(r, TargetColumn).Text = "" Then v = 1
                v = v * Ratio
                ' Math.Round without a mode rounds halves to even: 2.5 with Digits 0 gives 2, and
                ' 3.5 gives 4.
                If Digits >= 0 Then v = Math.Round(v, Digits)
                Ws.Cells(r, TargetColumn).Value = v
            End If
        Next
    End Sub

End Class
