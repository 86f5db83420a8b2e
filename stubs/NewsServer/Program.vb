' Stand-in for the maker's news server: HTTP listener answering SOAP ReturnValue calls and serving data/www files.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading
Imports System.Xml

Module Program

    Private Const SOAP11_NS As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const SOAP12_NS As String = "http://www.w3.org/2003/05/soap-envelope"
    Private Const SERVICE_NS As String = "http://tempuri.org/"

    Private strDataFolder As String

    Function Main(ByVal args() As String) As Integer
        Dim iPort As Integer
        If args.Length < 2 OrElse Not Integer.TryParse(args(0), iPort) Then
            Console.Error.WriteLine("Usage: mono NewsServer.exe PORT DATA_FOLDER")
            Return 2
        End If
        strDataFolder = Path.GetFullPath(args(1))
        If Not Directory.Exists(strDataFolder) Then
            Console.Error.WriteLine("Data folder not found: " & strDataFolder)
            Return 2
        End If

        Dim strPrefix As String = "http://127.0.0.1:" & iPort.ToString(CultureInfo.InvariantCulture) & "/"
        Dim oListener As New HttpListener()
        oListener.Prefixes.Add(strPrefix)
        oListener.Start()
        Console.WriteLine("NewsServer listening on " & strPrefix)
        Console.Out.Flush()

        Do
            Dim oContext As HttpListenerContext = oListener.GetContext()
            ThreadPool.QueueUserWorkItem(AddressOf HandleContext, oContext)
        Loop
    End Function

    Private Sub HandleContext(ByVal oState As Object)
        Dim oContext As HttpListenerContext = CType(oState, HttpListenerContext)
        Try
            If oContext.Request.HttpMethod = "POST" Then
                HandleSoap(oContext)
            Else
                HandleGet(oContext)
            End If
        Catch ex As Exception
            Console.Error.WriteLine("Request failed: " & ex.Message)
            Try
                oContext.Response.Abort()
            Catch
            End Try
        End Try
    End Sub

    Private Sub HandleGet(ByVal oContext As HttpListenerContext)
        Dim strRelative As String = Uri.UnescapeDataString(oContext.Request.Url.AbsolutePath).TrimStart("/"c)
        Dim strFile As String = Path.Combine(strDataFolder, "www", strRelative)
        If Not File.Exists(strFile) Then
            WriteResponse(oContext, 404, "text/plain; charset=utf-8", "Not found")
            Return
        End If
        Dim strType As String
        Select Case Path.GetExtension(strFile).ToLowerInvariant()
            Case ".xml"
                strType = "text/xml; charset=utf-8"
            Case ".html", ".htm"
                strType = "text/html; charset=utf-8"
            Case Else
                strType = "application/octet-stream"
        End Select
        WriteBytes(oContext, 200, strType, File.ReadAllBytes(strFile))
    End Sub

    Private Sub HandleSoap(ByVal oContext As HttpListenerContext)
        Dim strSoapNs As String = SOAP11_NS
        If ("" & oContext.Request.ContentType).StartsWith("application/soap+xml", StringComparison.OrdinalIgnoreCase) Then strSoapNs = SOAP12_NS
        Dim strKey As String = ""
        Dim strCode As String = ""
        Dim strParam As String = ""
        Try
            Dim oDoc As New XmlDocument()
            Using oReader As New StreamReader(oContext.Request.InputStream, Encoding.UTF8)
                oDoc.LoadXml(oReader.ReadToEnd())
            End Using
            If oDoc.DocumentElement.NamespaceURI = SOAP12_NS Then
                strSoapNs = SOAP12_NS
            ElseIf oDoc.DocumentElement.NamespaceURI = SOAP11_NS Then
                strSoapNs = SOAP11_NS
            End If
            Dim oCall As XmlNode = oDoc.SelectSingleNode("//*[local-name()='ReturnValue']")
            If oCall Is Nothing Then Throw New ArgumentException("No ReturnValue element")
            Dim iIndex As Integer = 0
            For Each oChild As XmlNode In oCall.ChildNodes
                If oChild.NodeType <> XmlNodeType.Element Then Continue For
                Select Case iIndex
                    Case 0 : strKey = oChild.InnerText
                    Case 1 : strCode = oChild.InnerText
                    Case 2 : strParam = oChild.InnerText
                End Select
                iIndex += 1
            Next
            If iIndex < 2 Then Throw New ArgumentException("ReturnValue needs key, code and param")
        Catch ex As Exception
            WriteFault(oContext, strSoapNs, True, "Bad request: " & ex.Message)
            Return
        End Try

        Dim strResult As String
        Try
            strResult = Codes.Answer(strDataFolder, strKey, strCode, strParam, oContext.Request.Headers("Host"))
        Catch ex As Exception
            WriteFault(oContext, strSoapNs, False, ex.Message)
            Return
        End Try

        Dim oBuilder As New StringBuilder()
        Using oWriter As XmlWriter = XmlWriter.Create(oBuilder, New XmlWriterSettings With {.OmitXmlDeclaration = True})
            oWriter.WriteStartElement("soap", "Envelope", strSoapNs)
            oWriter.WriteStartElement("soap", "Body", strSoapNs)
            oWriter.WriteStartElement("ReturnValueResponse", SERVICE_NS)
            oWriter.WriteElementString("ReturnValueResult", SERVICE_NS, strResult)
            oWriter.WriteEndElement()
            oWriter.WriteEndElement()
            oWriter.WriteEndElement()
        End Using
        WriteResponse(oContext, 200, SoapContentType(strSoapNs), "<?xml version=""1.0"" encoding=""utf-8""?>" & oBuilder.ToString())
    End Sub

    Private Sub WriteFault(ByVal oContext As HttpListenerContext, ByVal strSoapNs As String, ByVal bClient As Boolean, ByVal strMessage As String)
        Dim oBuilder As New StringBuilder()
        Using oWriter As XmlWriter = XmlWriter.Create(oBuilder, New XmlWriterSettings With {.OmitXmlDeclaration = True})
            oWriter.WriteStartElement("soap", "Envelope", strSoapNs)
            oWriter.WriteStartElement("soap", "Body", strSoapNs)
            oWriter.WriteStartElement("soap", "Fault", strSoapNs)
            If strSoapNs = SOAP12_NS Then
                oWriter.WriteStartElement("soap", "Code", strSoapNs)
                oWriter.WriteElementString("soap", "Value", strSoapNs, If(bClient, "soap:Sender", "soap:Receiver"))
                oWriter.WriteEndElement()
                oWriter.WriteStartElement("soap", "Reason", strSoapNs)
                oWriter.WriteStartElement("soap", "Text", strSoapNs)
                oWriter.WriteAttributeString("xml", "lang", Nothing, "en")
                oWriter.WriteString(strMessage)
                oWriter.WriteEndElement()
                oWriter.WriteEndElement()
                oWriter.WriteElementString("soap", "Detail", strSoapNs, "")
            Else
                oWriter.WriteElementString("faultcode", If(bClient, "soap:Client", "soap:Server"))
                oWriter.WriteElementString("faultstring", strMessage)
                oWriter.WriteElementString("detail", "")
            End If
            oWriter.WriteEndElement()
            oWriter.WriteEndElement()
            oWriter.WriteEndElement()
        End Using
        WriteResponse(oContext, 500, SoapContentType(strSoapNs), "<?xml version=""1.0"" encoding=""utf-8""?>" & oBuilder.ToString())
    End Sub

    Private Function SoapContentType(ByVal strSoapNs As String) As String
        If strSoapNs = SOAP12_NS Then Return "application/soap+xml; charset=utf-8"
        Return "text/xml; charset=utf-8"
    End Function

    Private Sub WriteResponse(ByVal oContext As HttpListenerContext, ByVal iStatus As Integer, ByVal strType As String, ByVal strBody As String)
        WriteBytes(oContext, iStatus, strType, New UTF8Encoding(False).GetBytes(strBody))
    End Sub

    Private Sub WriteBytes(ByVal oContext As HttpListenerContext, ByVal iStatus As Integer, ByVal strType As String, ByVal aBody() As Byte)
        Dim oResponse As HttpListenerResponse = oContext.Response
        oResponse.StatusCode = iStatus
        oResponse.ContentType = strType
        oResponse.ContentLength64 = aBody.Length
        oResponse.OutputStream.Write(aBody, 0, aBody.Length)
        oResponse.OutputStream.Close()
    End Sub

End Module
