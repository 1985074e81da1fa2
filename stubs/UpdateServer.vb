' Stand-in for the vendor's update server, which can't be had here: a small HttpListener on this
' machine that serves the files of one folder, update.ini among them (the latest version, what is
' new and the list of files, as the Update module reads it). Tests start it in-process; for a
' try by hand (the program's [CheckUPD] Server setting pointing at the same address):
'   csharp -r:WindowsApplication1.exe -e 'WindowsApplication1.UpdateServer.Main(new string[]{"http://localhost:8765/jcleaner/", "/path/to/folder"})'
Public Class UpdateServer
    Inherits HttpStandIn
    Private Folder As String
    Private BasePath As String

    Public Sub New(ByVal sPrefix As String, ByVal sFolder As String)
        MyBase.New(sPrefix)
        Folder = sFolder
        BasePath = New Uri(sPrefix).AbsolutePath
    End Sub

    Protected Overrides Sub Answer(ByVal c As System.Net.HttpListenerContext)
        Dim sRel As String = Uri.UnescapeDataString(c.Request.Url.AbsolutePath.Substring(BasePath.Length)).Trim("/"c)
        Dim sFile As String = IO.Path.Combine(Folder, sRel.Replace("/", IO.Path.DirectorySeparatorChar))
        If sRel <> "" AndAlso IO.File.Exists(sFile) Then
            Reply(c, IO.File.ReadAllBytes(sFile))
        Else
            c.Response.StatusCode = 404
        End If
    End Sub

    Public Shared Sub Main(ByVal args() As String)
        Dim s As New UpdateServer(args(0), args(1))
        s.Start()
        Console.WriteLine("Update stand-in at " & args(0) & " serving " & args(1) & "; Enter stops it.")
        Console.ReadLine()
        s.Stop()
    End Sub
End Class
