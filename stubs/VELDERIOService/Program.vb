' Stand-in for the FileTrac claims web service (VELDERIOService.asmx, namespace
' http://localhost/QBWebService) that VELDERIO calls through its proxy
' VELDERIOWebService.VELDERIOService. It serves HTTP itself on 127.0.0.1 with HttpListener:
' SOAP 1.1 document/literal (wrapped) POSTs to any path, answered by the operations of class
' Service, and plain GETs of update packages from the folder "downloads" beside the data file.
Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization

Module Program

    Public Const ServiceNamespace As String = "http://localhost/QBWebService"
    Private Const SoapNamespace As String = "http://schemas.xmlsoap.org/soap/envelope/"

    ''' <summary>
    ''' The port this instance listens on. GetDownloadURL builds its address on it.
    ''' </summary>
    Public Port As Integer

    Private Serializers As New Dictionary(Of String, XmlSerializer)

    ''' <summary>
    ''' VELDERIOService.exe [port] [data file]. Missing arguments come from app.config (Port,
    ''' DataFile), then default to 8731 and VELDERIOData.xml beside the program.
    ''' </summary>
    Sub Main(ByVal args() As String)
        Dim sPort As String = ConfigurationManager.AppSettings("Port")
        Dim sDataFile As String = ConfigurationManager.AppSettings("DataFile")

        If args.Length > 0 Then sPort = args(0)
        If String.IsNullOrEmpty(sPort) Then sPort = "8731"
        If String.IsNullOrEmpty(sDataFile) Then sDataFile = "VELDERIOData.xml"
        sDataFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sDataFile)
        If args.Length > 1 Then sDataFile = Path.GetFullPath(args(1))
        Port = CInt(sPort)

        DataStore.Load(sDataFile)

        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        listener.Start()
        Console.WriteLine("VELDERIOService listening on http://127.0.0.1:" & Port & "/VELDERIOService.asmx, data file " & sDataFile)

        ' One request at a time, so the data set needs no locking.
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            ' Each connection closes after its answer, so the client never reuses one that the
            ' listener is about to drop as idle.
            context.Response.KeepAlive = False
            Try
                If context.Request.HttpMethod = "GET" Then
                    ServeDownload(context)
                Else
                    ServeSoap(context)
                End If
            Catch ex As Exception
                Console.WriteLine("Error: " & ex.Message)
            Finally
                context.Response.Close()
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' Sends the file named by the last part of the path from the downloads folder, or 404.
    ''' </summary>
    Private Sub ServeDownload(ByVal context As HttpListenerContext)
        Dim sFile As String = Path.Combine(DataStore.DownloadFolder, Path.GetFileName(Uri.UnescapeDataString(context.Request.Url.AbsolutePath)))
        If File.Exists(sFile) Then
            Dim data() As Byte = File.ReadAllBytes(sFile)
            context.Response.ContentType = "application/octet-stream"
            context.Response.ContentLength64 = data.Length
            context.Response.OutputStream.Write(data, 0, data.Length)
        Else
            context.Response.StatusCode = 404
        End If
    End Sub

    ''' <summary>
    ''' The body's first element names the operation, a public method of Service. Each parameter
    ''' is read from the child element of the same name (a missing one stays Nothing, or 0), and
    ''' the result is written as &lt;OpResponse&gt;&lt;OpResult&gt;. Errors, a wrong login among
    ''' them, go back as a SOAP fault.
    ''' </summary>
    Private Sub ServeSoap(ByVal context As HttpListenerContext)
        Dim method As MethodInfo = Nothing
        Dim result As Object = Nothing
        Dim sFault As String = Nothing

        Try
            ' A streaming reader, not an XmlDocument: Mono's XmlNodeReader loses the xsi:type of
            ' the date parameters declared As Object.
            Dim reader As XmlReader = XmlReader.Create(context.Request.InputStream)
            reader.ReadToFollowing("Body", SoapNamespace)
            reader.Read()
            reader.MoveToContent()
            method = GetType(Service).GetMethod(reader.LocalName, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            If method Is Nothing Then Throw New Exception("Unknown operation: " & reader.LocalName)

            Dim params() As ParameterInfo = method.GetParameters()
            Dim values(params.Length - 1) As Object
            For i As Integer = 0 To params.Length - 1
                If params(i).ParameterType.IsValueType Then values(i) = Activator.CreateInstance(params(i).ParameterType)
            Next
            If Not reader.IsEmptyElement Then
                reader.Read()
                Do While reader.MoveToContent() = XmlNodeType.Element
                    Dim param As ParameterInfo = params.FirstOrDefault(Function(p) String.Equals(p.Name, reader.LocalName, StringComparison.OrdinalIgnoreCase))
                    If param Is Nothing Then
                        reader.Skip()
                    Else
                        values(param.Position) = Serializer(param.ParameterType, reader.LocalName, reader.NamespaceURI).Deserialize(reader)
                    End If
                Loop
            End If
            result = method.Invoke(New Service, values)
        Catch ex As TargetInvocationException
            sFault = ex.InnerException.Message
        Catch ex As Exception
            sFault = ex.Message
        End Try

        Dim output As New MemoryStream
        Dim writer As XmlWriter = XmlWriter.Create(output, New XmlWriterSettings With {.Encoding = New UTF8Encoding(False)})
        writer.WriteStartElement("soap", "Envelope", SoapNamespace)
        writer.WriteStartElement("soap", "Body", SoapNamespace)
        If sFault Is Nothing Then
            writer.WriteStartElement(method.Name & "Response", ServiceNamespace)
            Serializer(method.ReturnType, method.Name & "Result", ServiceNamespace).Serialize(writer, result)
            writer.WriteEndElement()
        Else
            Console.WriteLine("Fault: " & sFault)
            context.Response.StatusCode = 500
            writer.WriteStartElement("soap", "Fault", SoapNamespace)
            writer.WriteElementString("faultcode", "soap:Server")
            writer.WriteElementString("faultstring", sFault)
            writer.WriteElementString("detail", "")
            writer.WriteEndElement()
        End If
        writer.WriteEndElement()
        writer.WriteEndElement()
        writer.Close()

        Dim data() As Byte = output.ToArray()
        context.Response.ContentType = "text/xml; charset=utf-8"
        context.Response.ContentLength64 = data.Length
        context.Response.OutputStream.Write(data, 0, data.Length)
    End Sub

    Private Function Serializer(ByVal pType As Type, ByVal pElement As String, ByVal pNamespace As String) As XmlSerializer
        Dim sKey As String = pType.FullName & "|" & pElement & "|" & pNamespace
        If Not Serializers.ContainsKey(sKey) Then
            Serializers(sKey) = New XmlSerializer(pType, New XmlRootAttribute(pElement) With {.Namespace = pNamespace})
        End If
        Return Serializers(sKey)
    End Function

End Module
