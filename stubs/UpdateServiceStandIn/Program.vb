' Stand-in for the update web service (SoftwareVersions): listens on 127.0.0.1 at the port given on
' the command line and answers the SOAP 1.1 request LatestSQLdbCopyVersion with the version given
' there too.
'   UpdateServiceStandIn.exe PORT VERSION

Imports System.Net
Imports System.Text
Imports System.Xml.Linq

Public Module Program

    Private ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private ReadOnly Service As XNamespace = "http://www.softwareupdates.example/"

    Public Function Main(ByVal args() As String) As Integer
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: UpdateServiceStandIn.exe PORT VERSION")
            Return 2
        End If
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("Listening on http://127.0.0.1:" & args(0) & "/")
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim request As XDocument
            Using reader As New IO.StreamReader(context.Request.InputStream)
                request = XDocument.Parse(reader.ReadToEnd())
            End Using
            Dim reply As XElement
            Dim status As Integer = 200
            If request.Descendants(Service + "LatestSQLdbCopyVersion").Any() Then
                reply = New XElement(Service + "LatestSQLdbCopyVersionResponse",
                                     New XElement(Service + "LatestSQLdbCopyVersionResult", args(1)))
            Else
                status = 500
                reply = New XElement(Soap + "Fault", New XElement("faultcode", "soap:Client"),
                                     New XElement("faultstring", "Unknown operation."))
            End If
            Dim envelope As New XDocument(New XElement(Soap + "Envelope", New XAttribute(XNamespace.Xmlns + "soap", Soap),
                                                       New XElement(Soap + "Body", reply)))
            Dim data() As Byte = Encoding.UTF8.GetBytes(envelope.ToString(SaveOptions.DisableFormatting))
            context.Response.StatusCode = status
            context.Response.ContentType = "text/xml; charset=utf-8"
            context.Response.ContentLength64 = data.Length
            ' Each reply closes its connection, so no client keeps one to a stand-in that has since stopped.
            context.Response.KeepAlive = False
            context.Response.OutputStream.Write(data, 0, data.Length)
            context.Response.Close()
        Loop
    End Function

End Module
