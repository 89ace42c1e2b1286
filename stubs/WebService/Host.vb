' Stand-in for the IIS host of the IXRORIO web service: an HttpListener on 127.0.0.1 hands each
' request to ASP.NET (System.Web.Hosting) in an application domain rooted at this program's folder.
' Usage: mono IXRORIOWebService.exe [port]   (default 8916). Data: $RENVETEC_DATA (see Catalogs.vb).
Imports System.Net
Imports System.Threading
Imports System.Web
Imports System.Web.Hosting

Module Host

    Sub Main(ByVal args() As String)
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8916)
        Dim appDir As String = AppDomain.CurrentDomain.BaseDirectory
        ' ASP.NET loads the service class and the bridge below from the application's bin folder.
        Dim binDir As String = Path.Combine(appDir, "bin")
        Directory.CreateDirectory(binDir)
        For Each f As String In Directory.GetFiles(appDir)
            If f.EndsWith(".dll") OrElse f.EndsWith(".exe") Then File.Copy(f, Path.Combine(binDir, Path.GetFileName(f)), True)
        Next
        Catalogs.EnsureCreated()
        bridge = NewBridge()
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Console.WriteLine("IXRORIO web service on http://127.0.0.1:" & port & "/IXRORIOWebServices.asmx, data in " & Catalogs.DataFolder)
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            ThreadPool.QueueUserWorkItem(Sub() Serve(ctx))
        Loop
    End Sub

    Private bridge As AspBridge

    Private Function NewBridge() As AspBridge
        Return CType(ApplicationHost.CreateApplicationHost(GetType(AspBridge), "/", AppDomain.CurrentDomain.BaseDirectory), AspBridge)
    End Function

    Private Sub Serve(ByVal ctx As HttpListenerContext)
        Try
            Dim req As HttpListenerRequest = ctx.Request
            Dim body As New MemoryStream()
            req.InputStream.CopyTo(body)
            Dim names As New List(Of String), values As New List(Of String)
            For Each k As String In req.Headers.AllKeys
                names.Add(k) : values.Add(req.Headers(k))
            Next
            Dim query As String = req.Url.Query.TrimStart("?"c)
            Dim r As Object()
            Try
                r = bridge.Process(req.HttpMethod, req.Url.AbsolutePath, query, names.ToArray(), values.ToArray(), body.ToArray())
            Catch ex As AppDomainUnloadedException
                ' ASP.NET restarts the application when files in its folder change (for example a rebuild).
                bridge = NewBridge()
                r = bridge.Process(req.HttpMethod, req.Url.AbsolutePath, query, names.ToArray(), values.ToArray(), body.ToArray())
            End Try
            ctx.Response.StatusCode = CInt(r(0))
            Dim hn As String() = CType(r(1), String()), hv As String() = CType(r(2), String())
            For i As Integer = 0 To hn.Length - 1
                Select Case hn(i).ToLowerInvariant()
                    Case "content-length", "transfer-encoding", "connection", "keep-alive", "server", "date"
                    Case "content-type" : ctx.Response.ContentType = hv(i)
                    Case Else : ctx.Response.AddHeader(hn(i), hv(i))
                End Select
            Next
            Dim data As Byte() = CType(r(3), Byte())
            ctx.Response.ContentLength64 = data.Length
            ctx.Response.OutputStream.Write(data, 0, data.Length)
        Catch ex As Exception
            Console.Error.WriteLine(ex.ToString())
            ctx.Response.StatusCode = 500
        End Try
        ctx.Response.Close()
    End Sub

End Module

''' <summary>Lives in the ASP.NET application domain and runs one request there.</summary>
Public Class AspBridge
    Inherits MarshalByRefObject

    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function

    ''' <summary>Returns {status, header names, header values, body}.</summary>
    Public Function Process(ByVal verb As String, ByVal urlPath As String, ByVal query As String, ByVal names As String(), ByVal values As String(), ByVal body As Byte()) As Object()
        Dim wr As New BridgeRequest(verb, urlPath.TrimStart("/"c), query, names, values, body)
        HttpRuntime.ProcessRequest(wr)
        wr.Done.WaitOne()
        Return New Object() {wr.Status, wr.OutNames.ToArray(), wr.OutValues.ToArray(), wr.Output.ToArray()}
    End Function
End Class

''' <summary>Passes the verb, headers and body of a request to ASP.NET and collects its reply.</summary>
Public Class BridgeRequest
    Inherits SimpleWorkerRequest

    Private ReadOnly _verb As String, _names As String(), _values As String(), _body As Byte()
    Public Status As Integer = 200
    Public ReadOnly OutNames As New List(Of String), OutValues As New List(Of String)
    Public ReadOnly Output As New MemoryStream()
    Public ReadOnly Done As New ManualResetEvent(False)

    Public Sub New(ByVal verb As String, ByVal page As String, ByVal query As String, ByVal names As String(), ByVal values As String(), ByVal body As Byte())
        ' SimpleWorkerRequest would write the response body to the TextWriter given here, but the
        ' overrides below collect it in Output instead, so the Null writer receives nothing.
        MyBase.New(page, query, TextWriter.Null)
        _verb = verb : _names = names : _values = values : _body = body
    End Sub

    Private Function Header(ByVal name As String) As String
        For i As Integer = 0 To _names.Length - 1
            If String.Equals(_names(i), name, StringComparison.OrdinalIgnoreCase) Then Return _values(i)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' SimpleWorkerRequest reports every request as GET, while this override passes on the verb the
    ''' listener received.
    ''' </summary>
    Public Overrides Function GetHttpVerbName() As String
        Return _verb
    End Function
    ''' <summary>
    ''' SimpleWorkerRequest offers no request headers, while these overrides answer from the
    ''' listener's header lists.
    ''' </summary>
    Public Overrides Function GetKnownRequestHeader(ByVal index As Integer) As String
        Return Header(GetKnownRequestHeaderName(index))
    End Function
    Public Overrides Function GetUnknownRequestHeader(ByVal name As String) As String
        Return Header(name)
    End Function
    Public Overrides Function GetUnknownRequestHeaders() As String()()
        Dim list As New List(Of String())
        For i As Integer = 0 To _names.Length - 1
            If GetKnownRequestHeaderIndex(_names(i)) < 0 Then list.Add(New String() {_names(i), _values(i)})
        Next
        Return list.ToArray()
    End Function
    ''' <summary>
    ''' SimpleWorkerRequest offers no request body, while here the whole body is already read, so
    ''' ReadEntityBody has nothing left to return.
    ''' </summary>
    Public Overrides Function GetPreloadedEntityBody() As Byte()
        Return _body
    End Function
    Public Overrides Function GetPreloadedEntityBodyLength() As Integer
        Return _body.Length
    End Function
    Public Overrides Function GetTotalEntityBodyLength() As Integer
        Return _body.Length
    End Function
    Public Overrides Function IsEntireEntityBodyIsPreloaded() As Boolean
        Return True
    End Function
    Public Overrides Function ReadEntityBody(ByVal buffer As Byte(), ByVal size As Integer) As Integer
        Return 0
    End Function
    ''' <summary>
    ''' SimpleWorkerRequest ignores the status and the response headers, while these keep them so
    ''' Host.Serve can copy them to the listener's response.
    ''' </summary>
    Public Overrides Sub SendStatus(ByVal statusCode As Integer, ByVal statusDescription As String)
        Status = statusCode
    End Sub
    Public Overrides Sub SendKnownResponseHeader(ByVal index As Integer, ByVal value As String)
        OutNames.Add(GetKnownResponseHeaderName(index)) : OutValues.Add(value)
    End Sub
    Public Overrides Sub SendUnknownResponseHeader(ByVal name As String, ByVal value As String)
        OutNames.Add(name) : OutValues.Add(value)
    End Sub
    Public Overrides Sub SendResponseFromMemory(ByVal data As Byte(), ByVal length As Integer)
        Output.Write(data, 0, length)
    End Sub
    ''' <summary>
    ''' This does nothing, unlike IIS, which sends flushed output to the client at once: here all
    ''' output waits in Output until EndOfRequest releases Process.
    ''' </summary>
    Public Overrides Sub FlushResponse(ByVal finalFlush As Boolean)
    End Sub
    Public Overrides Sub EndOfRequest()
        Done.Set()
    End Sub
End Class
