' Stand-in for the vendor's unlock web service (the licence server that RalbetoUnlockWebService.Service
' calls). Listens on 127.0.0.1 at the port given as first argument (default 8431) and is reached through
' http_proxy, so requests may come in proxy form. It serves the test page, answers Test, and refuses
' every GetUnlockCode with a SOAP fault: it never issues an unlock code.
Module Program

    Sub Main(ByVal args As String())
        Dim iPort As Integer = If(args.Length > 0, CInt(args(0)), 8431)
        Dim oListener As New TcpListener(IPAddress.Loopback, iPort)
        oListener.Start()
        Console.WriteLine("Unlock service stand-in listening on 127.0.0.1:" & iPort)
        Do
            Using oClient As TcpClient = oListener.AcceptTcpClient()
                Try
                    Serve(oClient.GetStream())
                Catch ex As Exception
                    Console.WriteLine(ex.Message)
                End Try
            End Using
        Loop
    End Sub

    Private Sub Serve(ByVal s As NetworkStream)
        Dim sRequest() As String = ReadLine(s).Split(" "c)
        Dim sLine As String, sAction As String = "", iLength As Integer = 0
        Do
            sLine = ReadLine(s)
            If sLine = "" Then Exit Do
            Dim iColon As Integer = sLine.IndexOf(":"c)
            Dim sName As String = sLine.Substring(0, Math.Max(iColon, 0)).ToLowerInvariant()
            Dim sValue As String = sLine.Substring(iColon + 1).Trim()
            If sName = "content-length" Then iLength = CInt(sValue)
            If sName = "soapaction" Then sAction = sValue.Trim(""""c)
            If sName = "expect" Then Send(s, "HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
        Loop
        Dim bBody(iLength - 1) As Byte, iRead As Integer = 0
        Do While iRead < iLength
            Dim n As Integer = s.Read(bBody, iRead, iLength - iRead)
            If n = 0 Then Exit Do
            iRead += n
        Loop

        Dim sPath As String = sRequest(1)
        If sPath.StartsWith("http") Then sPath = New Uri(sPath).AbsolutePath
        Console.WriteLine(sRequest(0) & " " & sRequest(1) & " " & sAction)

        If sRequest(0) = "GET" AndAlso sPath.EndsWith("/test.htm") Then
            Reply(s, "200 OK", "text/html", "<html><body>The unlock service is running.</body></html>")
        ElseIf sRequest(0) = "POST" AndAlso sAction.EndsWith("/Test") Then
            Reply(s, "200 OK", "text/xml; charset=utf-8", Envelope("<TestResponse xmlns=""http://www.vendor.example/unlockservice""><TestResult>OK</TestResult></TestResponse>"))
        ElseIf sRequest(0) = "POST" AndAlso sAction.EndsWith("/GetUnlockCode") Then
            Dim oDoc As New XmlDocument()
            oDoc.LoadXml(Encoding.UTF8.GetString(bBody, 0, iRead))
            Dim sWhy As String = "No unlock code is issued for box code '" & oDoc.GetElementsByTagName("sBoxCode")(0).InnerText _
                & "' and serial number '" & oDoc.GetElementsByTagName("sSerialNumber")(0).InnerText & "'."
            Reply(s, "500 Internal Server Error", "text/xml; charset=utf-8", Envelope("<soap:Fault><faultcode>soap:Client</faultcode><faultstring>" _
                & Security.SecurityElement.Escape(sWhy) & "</faultstring></soap:Fault>"))
        Else
            Reply(s, "404 Not Found", "text/plain", "Not found")
        End If
    End Sub

    Private Function Envelope(ByVal sBody As String) As String
        Return "<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" _
            & sBody & "</soap:Body></soap:Envelope>"
    End Function

    Private Sub Reply(ByVal s As NetworkStream, ByVal sStatus As String, ByVal sType As String, ByVal sBody As String)
        Dim bBody() As Byte = Encoding.UTF8.GetBytes(sBody)
        Send(s, "HTTP/1.1 " & sStatus & vbCrLf & "Content-Type: " & sType & vbCrLf & "Content-Length: " & bBody.Length & vbCrLf _
             & "Connection: close" & vbCrLf & vbCrLf)
        s.Write(bBody, 0, bBody.Length)
    End Sub

    Private Sub Send(ByVal s As NetworkStream, ByVal sText As String)
        Dim b() As Byte = Encoding.ASCII.GetBytes(sText)
        s.Write(b, 0, b.Length)
    End Sub

    Private Function ReadLine(ByVal s As NetworkStream) As String
        Dim oBytes As New List(Of Byte), c As Integer
        Do
            c = s.ReadByte()
            If c < 0 OrElse c = 10 Then Exit Do
            If c <> 13 Then oBytes.Add(CByte(c))
        Loop
        Return Encoding.ASCII.GetString(oBytes.ToArray())
    End Function

End Module
