' Stand-in for the maker's licence server: a small SOAP server on this machine that answers the
' registration web service's operations (Service1) and always refuses: no key is authenticated,
' no key has licences or registered users, every demo has expired, and adding or removing a user
' is refused with a SOAP fault.
' Start: mono stubs.exe [prefix], the prefix by default http://127.0.0.1:8731/
' (mono stubs.exe QuoteWerks <action> [value] instead leaves a request for the running QuoteWerks
' stand-in: see QuoteWerks\QuoteWerks.vb.)
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml
Imports System.Xml.Linq

Namespace StandIn

    Public Module LicenceServer

        Public Const DefaultPrefix As String = "http://127.0.0.1:8731/"
        Private Const SoapNs As String = "http://schemas.xmlsoap.org/soap/envelope/"

        Public Sub Main(ByVal args() As String)
            If args.Length > 0 AndAlso args(0) = "QuoteWerks" Then
                ' Written whole, then moved in place, so that QuoteWerks never reads half a request.
                File.WriteAllText(QuoteWerks.Application.RequestFile() & ".new", String.Join(" ", args.Skip(1)))
                File.Move(QuoteWerks.Application.RequestFile() & ".new", QuoteWerks.Application.RequestFile())
                Return
            End If
            Dim listener As New HttpListener
            listener.Prefixes.Add(If(args.Length > 0, args(0), DefaultPrefix))
            listener.Start()
            Console.WriteLine("Licence server stand-in listening on " & If(args.Length > 0, args(0), DefaultPrefix))
            Do
                Dim context As HttpListenerContext = listener.GetContext()
                Try
                    Answer(context)
                Catch ex As Exception
                    Console.WriteLine(ex.Message)
                End Try
            Loop
        End Sub

        Private Sub Answer(ByVal context As HttpListenerContext)
            Dim request As XDocument
            Using reader As New StreamReader(context.Request.InputStream)
                request = XDocument.Parse(reader.ReadToEnd())
            End Using
            ' The operation is the first element of the SOAP body.
            Dim operation As XElement = request.Root.Element(XName.Get("Body", SoapNs)).Elements().First()
            Dim name As String = operation.Name.LocalName
            Console.WriteLine("{0} {1}", name, String.Join(", ", operation.Elements().Select(Function(x) x.Value)))

            Dim result As String = Nothing
            Dim fault As String = Nothing
            Select Case name.TrimEnd("2"c)
                Case "isAuthenticated", "getDemoVersionStatus"
                    result = "false"
                Case "getLicenseCount", "getRegisteredUserCount", "getMajorVersion", "getMinorVersion"
                    result = "0"
                Case "getExpiryDate"
                    result = XmlConvert.ToString(Date.Today.AddDays(-1), XmlDateTimeSerializationMode.Unspecified)
                Case "getLicenseInfo"
                    fault = "The licence key is not authenticated."
                Case "addUser", "removeUser"
                    fault = "The licence key is not authenticated: the registered users cannot be changed."
                Case Else
                    fault = "Unknown operation " & name & "."
            End Select

            Dim body As XElement
            If fault Is Nothing Then
                body = New XElement(XName.Get(name & "Response", operation.Name.NamespaceName),
                                    New XElement(XName.Get(name & "Result", operation.Name.NamespaceName), result))
                context.Response.StatusCode = 200
            Else
                body = New XElement(XName.Get("Fault", SoapNs),
                                    New XElement("faultcode", "soap:Server"),
                                    New XElement("faultstring", fault))
                context.Response.StatusCode = 500
            End If
            Dim envelope As New XElement(XName.Get("Envelope", SoapNs),
                                         New XAttribute(XNamespace.Xmlns + "soap", SoapNs),
                                         New XElement(XName.Get("Body", SoapNs), body))
            Dim bytes() As Byte = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?>" & envelope.ToString(SaveOptions.DisableFormatting))
            context.Response.ContentType = "text/xml; charset=utf-8"
            context.Response.ContentLength64 = bytes.Length
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        End Sub

    End Module

End Namespace
