'Stand-in for the publisher's unlock web service (service.asmx), which can't be had here.
'It listens on 127.0.0.1 on the port given on the command line and is reached through the
'http_proxy setting, so requests arrive in proxy form. A GET is answered with 200, for the
'connection test. Each SOAP 1.1 operation that SmsUnlockWebService.Service declares is answered
'with a refusal that begins "Error: ": this stand-in never gives an unlock code or a box code.
Module UnlockService

    Private Const msNamespace As String = "http://www.publisher.example/unlockservice"

    Sub Main(ByVal args() As String)
        Dim objListener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        objListener.Start()
        Console.WriteLine("Unlock service stand-in listening on 127.0.0.1:" & args(0))
        Do
            Using objClient As TcpClient = objListener.AcceptTcpClient()
                Try
                    Answer(objClient.GetStream())
                Catch ex As Exception
                    Console.WriteLine("Request failed: " & ex.Message)
                End Try
            End Using
        Loop
    End Sub

    Private Function ReadLine(ByVal objStream As Stream) As String
        Dim sbLine As New StringBuilder
        Dim iByte As Integer = objStream.ReadByte()
        Do While iByte >= 0 And iByte <> 10
            If iByte <> 13 Then sbLine.Append(ChrW(iByte))
            iByte = objStream.ReadByte()
        Loop
        Return sbLine.ToString()
    End Function

    Private Sub Answer(ByVal objStream As NetworkStream)
        Dim sRequestLine As String = ReadLine(objStream)
        If sRequestLine = "" Then Return
        Dim iLength As Integer = 0
        Dim sAction As String = ""
        Dim bContinue As Boolean = False
        Dim sHeader As String = ReadLine(objStream)
        Do While sHeader <> ""
            Dim iColon As Integer = sHeader.IndexOf(":"c)
            If iColon > 0 Then
                Dim sValue As String = sHeader.Substring(iColon + 1).Trim()
                Select Case sHeader.Substring(0, iColon).Trim().ToLowerInvariant()
                    Case "content-length"
                        iLength = CInt(sValue)
                    Case "soapaction"
                        sAction = sValue.Trim(""""c)
                    Case "expect"
                        bContinue = sValue.ToLowerInvariant() = "100-continue"
                End Select
            End If
            sHeader = ReadLine(objStream)
        Loop
        If bContinue Then Send(objStream, "HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)

        Dim byBody(iLength - 1) As Byte
        Dim iRead As Integer = 0
        Do While iRead < iLength
            Dim iCount As Integer = objStream.Read(byBody, iRead, iLength - iRead)
            If iCount = 0 Then Exit Do
            iRead += iCount
        Loop
        Console.WriteLine(sRequestLine & " " & sAction)

        Dim sBody As String
        Dim sType As String
        If sRequestLine.StartsWith("GET ") Then
            sBody = "Unlock service stand-in"
            sType = "text/plain"
        Else
            sBody = Refusal(sAction.Substring(sAction.LastIndexOf("/"c) + 1), Encoding.UTF8.GetString(byBody, 0, iRead))
            sType = "text/xml; charset=utf-8"
        End If
        Dim byAnswer() As Byte = Encoding.UTF8.GetBytes(sBody)
        Send(objStream, "HTTP/1.1 200 OK" & vbCrLf & "Content-Type: " & sType & vbCrLf & _
            "Content-Length: " & byAnswer.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        objStream.Write(byAnswer, 0, byAnswer.Length)
    End Sub

    Private Sub Send(ByVal objStream As Stream, ByVal sText As String)
        Dim byText() As Byte = Encoding.ASCII.GetBytes(sText)
        objStream.Write(byText, 0, byText.Length)
    End Sub

    'Builds the SOAP answer of one operation, document/literal wrapped: <OpResponse><OpResult>.
    Private Function Refusal(ByVal sOperation As String, ByVal sRequest As String) As String
        Dim objRequest As New XmlDocument
        objRequest.LoadXml(sRequest)
        Dim objNames As New XmlNamespaceManager(objRequest.NameTable)
        objNames.AddNamespace("u", msNamespace)
        Dim objCall As XmlNode = objRequest.SelectSingleNode("//u:" & sOperation, objNames)
        Dim fnArg As Func(Of String, String) = Function(sName As String)
                                                    Dim objArg As XmlNode = objCall.SelectSingleNode("u:" & sName, objNames)
                                                    If objArg Is Nothing Then Return ""
                                                    Return objArg.InnerText
                                                End Function
        Dim sResult As String
        Dim sOut As String = ""
        Select Case sOperation
            Case "GetUnlockCode"
                sResult = "Error: No unlock code is given here for product " & fnArg("sProductCode") & " and box code " & fnArg("sBoxCode") & "."
            Case "Test"
                sResult = "Error: The unlock service refuses the test here."
            Case "IsProductCurrent"
                sResult = "Error: No version information is given here for product " & fnArg("sProductCode") & " " & _
                    fnArg("iCurrentVersionMajor") & "." & fnArg("iCurrentVersionMinor") & "."
                sOut = "<sTextToDisplay>" & SecurityElement.Escape(fnArg("sTextToDisplay")) & "</sTextToDisplay>" & _
                    "<sLinkForUpdate>" & SecurityElement.Escape(fnArg("sLinkForUpdate")) & "</sLinkForUpdate>"
            Case "GetBoxCode"
                sResult = "Error: No box code is given here for order " & fnArg("sOrderID") & "."
            Case Else
                sResult = "Error: Unknown operation " & sOperation & "."
        End Select
        Return "<?xml version=""1.0"" encoding=""utf-8""?>" & _
            "<soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" & _
            "<" & sOperation & "Response xmlns=""" & msNamespace & """>" & _
            "<" & sOperation & "Result>" & SecurityElement.Escape(sResult) & "</" & sOperation & "Result>" & sOut & _
            "</" & sOperation & "Response></soap:Body></soap:Envelope>"
    End Function

End Module
