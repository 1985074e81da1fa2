' Stand-in for the vendor's activation service, which can't be had here: a small HttpListener on
' this machine that Form17 asks ([Activation] Server in Config.set). It always refuses: every
' activation request gets "REFUSED" and the count of activations left is 0. Tests start it
' in-process; by hand:
'   csharp -r:WindowsApplication1.exe -e 'WindowsApplication1.ActivationService.Main(new string[]{"http://localhost:8766/activation/"})'
Public Class ActivationService
    Inherits HttpStandIn

    Public Sub New(ByVal sPrefix As String)
        MyBase.New(sPrefix)
    End Sub

    Protected Overrides Sub Answer(ByVal c As System.Net.HttpListenerContext)
        Reply(c, System.Text.Encoding.UTF8.GetBytes(If(c.Request.QueryString("count") IsNot Nothing, "0", "REFUSED")))
    End Sub

    Public Shared Sub Main(ByVal args() As String)
        Dim s As New ActivationService(args(0))
        s.Start()
        Console.WriteLine("Activation stand-in (always refuses) at " & args(0) & "; Enter stops it.")
        Console.ReadLine()
        s.Stop()
    End Sub
End Class
