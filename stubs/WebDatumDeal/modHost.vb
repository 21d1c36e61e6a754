' Stand-in host of the program's data service: serves WebDatumDeal.asmx on 127.0.0.1 through
' System.Web.Hosting.ApplicationHost and an HttpListener.
' Usage: mono WebDatumDeal.dll <port> <data folder>
Imports System.Net
Imports System.Web
Imports System.Web.Hosting

Public Module modHost
    Public Sub Main(ByVal args() As String)
        Dim cDataPath As String = Path.GetFullPath(args(1))
        Dim cSite As String = Path.Combine(cDataPath, "site")
        Directory.CreateDirectory(Path.Combine(cSite, "bin"))
        For Each cFile As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            If cFile.EndsWith(".dll") Then
                File.Copy(cFile, Path.Combine(cSite, "bin", Path.GetFileName(cFile)), True)
            End If
        Next
        File.WriteAllText(Path.Combine(cSite, conWebSerFN), "<%@ WebService Class=""WebDatumDealStub.WebDatumDeal"" %>")

        Dim oHost As ListenerHost = CType(ApplicationHost.CreateApplicationHost(GetType(ListenerHost), "/", cSite), ListenerHost)
        oHost.Serve(CInt(args(0)), cDataPath)
    End Sub
End Module

''' <summary>Lives in the ASP.NET application domain and hands each request of the listener to it.</summary>
Public Class ListenerHost
    Inherits MarshalByRefObject

    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function

    Public Sub Serve(ByVal nPort As Integer, ByVal cDataPath As String)
        WebDatumDeal.zc_DataPath = cDataPath
        Dim oListener As New HttpListener()
        oListener.Prefixes.Add("http://127.0.0.1:" & nPort & "/")
        oListener.Start()
        Console.WriteLine("WebDatumDeal stand-in: http://127.0.0.1:" & nPort & "/" & conWebSerFN)
        Do
            Dim oContext As HttpListenerContext = oListener.GetContext()
            Try
                HttpRuntime.ProcessRequest(New ListenerWorkerRequest(oContext))
            Catch ex As Exception
                ' A client that drops its connection (a cancelled call) ends only its own request.
                Console.WriteLine(ex.Message)
                oContext.Response.Abort()
            End Try
        Loop
    End Sub
End Class

''' <summary>One listener request as ASP.NET reads it; the response is sent when the request ends.</summary>
Public Class ListenerWorkerRequest
    Inherits SimpleWorkerRequest

    Private ReadOnly zo_Context As HttpListenerContext
    Private ReadOnly zo_Body As Byte()
    Private ReadOnly zo_Output As New MemoryStream()

    Public Sub New(ByVal oContext As HttpListenerContext)
        MyBase.New(oContext.Request.Url.AbsolutePath.TrimStart("/"c), oContext.Request.Url.Query.TrimStart("?"c), Nothing)
        zo_Context = oContext
        Dim oBody As New MemoryStream()
        oContext.Request.InputStream.CopyTo(oBody)
        zo_Body = oBody.ToArray()
    End Sub

    ''' <summary>
    ''' SimpleWorkerRequest reports GET for every request; this passes on the listener's own verb,
    ''' so the POST of a SOAP call reaches ASP.NET as a POST.
    ''' </summary>
    Public Overrides Function GetHttpVerbName() As String
        Return zo_Context.Request.HttpMethod
    End Function
    ''' <summary>
    ''' HttpWorkerRequest gives null for every header, and SimpleWorkerRequest keeps that; these
    ''' overrides read the listener's headers instead.
    ''' </summary>
    Public Overrides Function GetKnownRequestHeader(ByVal index As Integer) As String
        Return zo_Context.Request.Headers(GetKnownRequestHeaderName(index))
    End Function
    Public Overrides Function GetUnknownRequestHeader(ByVal name As String) As String
        Return zo_Context.Request.Headers(name)
    End Function
    Public Overrides Function GetUnknownRequestHeaders() As String()()
        Return (From cName As String In zo_Context.Request.Headers.AllKeys
                Where GetKnownRequestHeaderIndex(cName) < 0
                Select New String() {cName, zo_Context.Request.Headers(cName)}).ToArray()
    End Function
    ''' <summary>
    ''' The base request gives no preloaded body and says it is not all preloaded; here the body
    ''' copied in the constructor is handed over whole.
    ''' </summary>
    Public Overrides Function GetPreloadedEntityBody() As Byte()
        Return zo_Body
    End Function
    Public Overrides Function IsEntireEntityBodyIsPreloaded() As Boolean
        Return True
    End Function
    Public Overrides Function GetRemoteAddress() As String
        Return zo_Context.Request.RemoteEndPoint.Address.ToString
    End Function
    Public Overrides Function GetLocalPort() As Integer
        Return zo_Context.Request.LocalEndPoint.Port
    End Function

    Public Overrides Sub SendStatus(ByVal statusCode As Integer, ByVal statusDescription As String)
        zo_Context.Response.StatusCode = statusCode
        zo_Context.Response.StatusDescription = statusDescription
    End Sub
    Public Overrides Sub SendKnownResponseHeader(ByVal index As Integer, ByVal value As String)
        SendUnknownResponseHeader(GetKnownResponseHeaderName(index), value)
    End Sub
    Public Overrides Sub SendUnknownResponseHeader(ByVal name As String, ByVal value As String)
        Select Case name.ToLower
            Case "content-type"
                zo_Context.Response.ContentType = value
            Case "content-length", "transfer-encoding", "connection", "keep-alive", "server", "date"
            Case Else
                zo_Context.Response.AppendHeader(name, value)
        End Select
    End Sub
    Public Overrides Sub SendResponseFromMemory(ByVal data() As Byte, ByVal length As Integer)
        zo_Output.Write(data, 0, length)
    End Sub
    Public Overrides Sub FlushResponse(ByVal finalFlush As Boolean)
    End Sub
    Public Overrides Sub EndOfRequest()
        zo_Context.Response.ContentLength64 = zo_Output.Length
        zo_Output.WriteTo(zo_Context.Response.OutputStream)
        zo_Context.Response.Close()
    End Sub
End Class
