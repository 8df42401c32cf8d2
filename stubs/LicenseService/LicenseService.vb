' Stand-in for the licence web service. It listens on 127.0.0.1 only and refuses every request
' with HTTP 404 and the body "Not Found": no address is ever registered, so it grants no licence.
' Start: mono LicenseService.exe [PORT] (default 7071); the add-in finds it through
' SERIENBRIEF_PDF_LICENSE_URL=http://127.0.0.1:PORT/api/GetLicenseVersionSerienbriefPdf
Imports System.Net
Imports System.Text

Public Class LicenseServer
    Private ReadOnly _Listener As New HttpListener

    Public Sub New(Port As Integer)
        _Listener.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        _Listener.Start()
        _Listener.BeginGetContext(AddressOf Answer, Nothing)
    End Sub

    Private Sub Answer(Result As IAsyncResult)
        Dim Context As HttpListenerContext
        Try
            Context = _Listener.EndGetContext(Result)
        Catch ex As Exception
            Return ' stopped
        End Try
        _Listener.BeginGetContext(AddressOf Answer, Nothing)
        Dim Body = Encoding.UTF8.GetBytes("Not Found")
        Context.Response.StatusCode = 404
        Context.Response.ContentType = "text/plain; charset=utf-8"
        Context.Response.ContentLength64 = Body.Length
        Context.Response.OutputStream.Write(Body, 0, Body.Length)
        Context.Response.Close()
    End Sub

    Public Sub [Stop]()
        _Listener.Close()
    End Sub
End Class

Module Program
    Sub Main(Args As String())
        Dim Port = If(Args.Length > 0, CInt(Args(0)), 7071)
        Dim Server As New LicenseServer(Port)
        Console.WriteLine("Licence service stand-in on http://127.0.0.1:" & Port & "/ (always 404 Not Found)")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
