' Stand-in for the licence server that the program's licence client (module run) asks. The real
' server can't be had; this one answers on the given address and always refuses: every
' registration and every detach is answered "refused".
Public Class LicenseServer

    Private ReadOnly listener As New System.Net.HttpListener

    ''' <summary>Starts answering on prefix, e.g. http://localhost:8731/.</summary>
    Public Sub Start(prefix As String)
        listener.Prefixes.Add(prefix)
        listener.Start()
        Dim worker As New System.Threading.Thread(AddressOf Answer)
        worker.IsBackground = True
        worker.Start()
    End Sub

    Public Sub [Stop]()
        listener.Close()
    End Sub

    Private Sub Answer()
        While listener.IsListening
            Dim context As System.Net.HttpListenerContext
            Try
                context = listener.GetContext()
            Catch ex As Exception
                Return
            End Try
            Dim action As String = context.Request.Url.AbsolutePath.Trim("/"c)
            Dim reply As String = If(action = "status", "online", "refused")
            Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(reply)
            context.Response.ContentLength64 = bytes.Length
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        End While
    End Sub

End Class

Module Program

    ''' <summary>Runs the stand-in on the address given as the first argument until Enter is pressed.</summary>
    Sub Main(args As String())
        Dim server As New LicenseServer
        server.Start(If(args.Length > 0, args(0), "http://localhost:8731/"))
        Console.WriteLine("Licence server stand-in answering; press Enter to stop.")
        Console.ReadLine()
        server.Stop()
    End Sub

End Module
