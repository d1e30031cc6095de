' Stand-in for the Bank of Lithuania exchange-rate web service (webservices.lb.lt), which can't be
' had here, and for the vendor site the estimate editor probes for a connection. It is an HTTP
' proxy: a program run with http_proxy=http://127.0.0.1:<port> sends it every request, and it
' answers getListOfCurrencies and getCurrentFxRates from CurrencyRates.txt beside it
' (lines "code|Lithuanian name|units for one euro") and any other address with an empty page.
' Usage: CurrencyRates.exe [port], port 8087 by default.
Module CurrencyRates

    Sub Main(ByVal args() As String)
        Dim Port As Integer = If(args.Length > 0, CInt(args(0)), 8087)
        Dim Listener As New TcpListener(IPAddress.Loopback, Port)
        Listener.Start()
        Console.WriteLine("CurrencyRates listening on 127.0.0.1:" & Port)
        Do
            Using Client As TcpClient = Listener.AcceptTcpClient()
                Try
                    Answer(Client.GetStream())
                Catch ex As Exception
                    Console.WriteLine(ex.Message)
                End Try
            End Using
        Loop
    End Sub

    Private Sub Answer(ByVal Stream As NetworkStream)
        Dim Reader As New StreamReader(Stream, Text.Encoding.ASCII)
        Dim RequestLine As String = Reader.ReadLine()
        Do While Reader.ReadLine() <> ""
        Loop
        Dim Target As String = Split(RequestLine, " ")(1)
        Console.WriteLine(RequestLine)
        Dim Body As String = ""
        If InStr(Target, "/getListOfCurrencies", CompareMethod.Text) > 0 Then
            Body = "<?xml version=""1.0"" encoding=""utf-8""?>" & vbLf & "<Currencies>" & vbLf
            For Each Rate As String() In Rates()
                Body &= "  <item>" & vbLf & "    <currency>" & Rate(0) & "</currency>" & vbLf &
                        "    <description lang=""lt"">" & Rate(1) & "</description>" & vbLf & "  </item>" & vbLf
            Next
            Body &= "</Currencies>" & vbLf
        ElseIf InStr(Target, "/getCurrentFxRates", CompareMethod.Text) > 0 Then
            Body = "<?xml version=""1.0"" encoding=""utf-8""?>" & vbLf & "<FxRates>" & vbLf
            For Each Rate As String() In Rates()
                Body &= "  <FxRate>" & vbLf & "    <Tp>LT</Tp>" & vbLf & "    <Dt>" & Format(Today, "yyyy-MM-dd") & "</Dt>" & vbLf &
                        "    <CcyAmt>" & vbLf & "      <Ccy>" & Rate(0) & "</Ccy>" & vbLf & "      <Amt>" & Rate(2) & "</Amt>" & vbLf & "    </CcyAmt>" & vbLf &
                        "  </FxRate>" & vbLf
            Next
            Body &= "</FxRates>" & vbLf
        End If
        Dim Bytes() As Byte = Text.Encoding.UTF8.GetBytes(Body)
        Dim Head() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Type: text/xml; charset=utf-8" & vbCrLf &
                                                          "Content-Length: " & Bytes.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        Stream.Write(Head, 0, Head.Length)
        Stream.Write(Bytes, 0, Bytes.Length)
    End Sub

    Private Function Rates() As List(Of String())
        Dim List As New List(Of String())
        For Each Line As String In File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CurrencyRates.txt"), Text.Encoding.UTF8)
            If InStr(Line, "|") > 0 Then List.Add(Split(Line, "|"))
        Next
        Return List
    End Function

End Module
