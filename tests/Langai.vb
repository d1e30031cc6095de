Imports System.Reflection
Imports System.Windows.Forms

''' <summary>The one timer with which the test classes answer what a program shows, as a user would.</summary>
Friend Module Langai

    ''' <summary>Runs a job: each message box it shows is closed and its text returned, a file dialog is
    ''' answered with failas, and each other window that shows is handed once to atsakymas (posted to the
    ''' window, so that a dialog it opens in turn is answered too); windows already shown are left alone.</summary>
    Friend Function Atsakant(ByVal darbas As Action, Optional ByVal atsakymas As Action(Of Form) = Nothing, Optional ByVal failas As String = "") As List(Of String)
        Dim tekstai As New List(Of String)
        Dim atsakyti As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)().Where(Function(m) m.Visible))
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   atsakyti.RemoveWhere(Function(m) Not m.Visible)
                                   For Each m As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If m.GetType().Name = "MessageBoxForm" Then
                                           tekstai.Add(CStr(m.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(m)))
                                           m.Close()
                                       ElseIf failas <> "" AndAlso m.GetType().Name = "DialogForm" Then
                                           m.Controls.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = failas
                                           m.Controls.OfType(Of Button).First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
                                       ElseIf atsakymas IsNot Nothing AndAlso m.Visible AndAlso atsakyti.Add(m) Then
                                           m.BeginInvoke(New Action(Sub() atsakymas(m)))
                                       End If
                                   Next
                               End Sub
            t.Start()
            darbas()
        End Using
        Return tekstai
    End Function

    ''' <summary>True when another thread, as the picker's output thread, takes the view's workbook lock within 5 s,
    ''' as it can when no job holds it.</summary>
    Friend Function Atrakinta(ByVal vaizdas As SpreadsheetGear.Windows.Forms.WorkbookView) As Boolean
        Dim t As New Threading.Thread(Sub()
                                          vaizdas.GetLock()
                                          vaizdas.ReleaseLock()
                                      End Sub) With {.IsBackground = True}
        t.Start()
        Return t.Join(5000)
    End Function

    ''' <summary>The text of the PDF that the CUPS-PDF printer writes into ~/PDF for a job sent since nuo, once it is
    ''' whole (ends with %%EOF); kelias is its path, for the caller to remove.</summary>
    Friend Function Spausdinta(ByVal nuo As Date, Optional ByRef kelias As String = Nothing) As String
        Dim katalogas As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF"), tekstas As String = ""
        For i As Integer = 1 To 600
            kelias = If(IO.Directory.Exists(katalogas), IO.Directory.GetFiles(katalogas, "*.pdf").FirstOrDefault(Function(x) IO.File.GetLastWriteTime(x) >= nuo), Nothing)
            If kelias IsNot Nothing Then tekstas = Text.Encoding.GetEncoding(28591).GetString(IO.File.ReadAllBytes(kelias))
            If tekstas.TrimEnd().EndsWith("%%EOF") Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return tekstas
    End Function

    ''' <summary>A printed PDF's page rendered at dpi by Ghostscript (CUPS-PDF's own converter); the PDF is removed.</summary>
    Friend Function Atvaizdas(ByVal pdf As String, ByVal dpi As Integer) As Drawing.Bitmap
        Dim png As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".png")
        Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("gs", "-q -dNOPAUSE -dBATCH -sDEVICE=png16m -r" & dpi & " -sOutputFile=" & png & " """ & pdf & """") With {.UseShellExecute = False}).WaitForExit()
        IO.File.Delete(pdf)
        Using b As New Drawing.Bitmap(png)
            Atvaizdas = New Drawing.Bitmap(b)
        End Using
        IO.File.Delete(png)
    End Function

    ''' <summary>A print document's first page as its preview draws it.</summary>
    Friend Function Perziura(ByVal dokumentas As Drawing.Printing.PrintDocument) As Drawing.Bitmap
        Dim pc As New Drawing.Printing.PreviewPrintController
        dokumentas.PrintController = pc
        dokumentas.Print()
        Return CType(pc.GetPreviewPageInfo()(0).Image, Drawing.Bitmap)
    End Function

    ''' <summary>A page's border lines: the pixel rows with a run of 100 grey pixels.</summary>
    Friend Function Linijos(ByVal lapas As Drawing.Bitmap) As List(Of Integer)
        Return Enumerable.Range(0, lapas.Height).Where(Function(y)
                                                           Dim ilgis As Integer = 0
                                                           For x As Integer = 0 To lapas.Width - 1
                                                               ilgis = If(lapas.GetPixel(x, y).GetBrightness() < 0.95F, ilgis + 1, 0)
                                                               If ilgis >= 100 Then Return True
                                                           Next
                                                           Return False
                                                       End Function).ToList()
    End Function

End Module
