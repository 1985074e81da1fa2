' Shared part of the stand-ins for the vendor's servers (stubs/UpdateServer.vb,
' stubs/ActivationService.vb): a small HttpListener on this machine that answers each request on
' a background thread until it is stopped.
Public MustInherit Class HttpStandIn
    Private Listener As New System.Net.HttpListener

    Protected Sub New(ByVal sPrefix As String)
        Listener.Prefixes.Add(sPrefix)
    End Sub

    Public Sub Start()
        Listener.Start()
        Dim t As New System.Threading.Thread(AddressOf Serve)
        t.IsBackground = True
        t.Start()
    End Sub

    Public Sub [Stop]()
        Listener.Close()
    End Sub

    ''' <summary>Writes the response to one request (a failing answer is dropped).</summary>
    Protected MustOverride Sub Answer(ByVal c As System.Net.HttpListenerContext)

    Protected Shared Sub Reply(ByVal c As System.Net.HttpListenerContext, ByVal b() As Byte)
        c.Response.ContentLength64 = b.Length
        c.Response.OutputStream.Write(b, 0, b.Length)
    End Sub

    Private Sub Serve()
        Do
            Dim c As System.Net.HttpListenerContext
            Try
                c = Listener.GetContext()
            Catch
                Exit Do
            End Try
            Try
                Answer(c)
                c.Response.Close()
            Catch
            End Try
        Loop
    End Sub
End Class
