''' <summary>
''' The server stand-in (stubs/server) on a data folder of the test's, a copy of its sample; the program
''' reaches it through the http proxy, as on a real start, and its FTP side on the port of App.config.
''' </summary>
Public Class Server
    Implements IDisposable
    Public ReadOnly Dati As String = Path.Combine(Path.GetTempPath(), "vetrina-" & Guid.NewGuid.ToString("N")) & "/"
    Private ReadOnly Processo As Process

    Public Sub New()
        Esegui("cp", "-r " & Radice & "stubs/server/sample " & Dati)
        Directory.CreateDirectory(Dati & "updates")
        Processo = Process.Start(New ProcessStartInfo("/usr/bin/python3", Radice & "stubs/server/server.py " & Dati & " --port 0 --ftp-port 2122") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' "ready http://127.0.0.1:PORT ftp://127.0.0.1:PORT"
        Dim pronto() As String = Processo.StandardOutput.ReadLine().Split(" "c)
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy(pronto(1))
    End Sub

    ''' <summary>Rewrites the data folder's catalogo.json through the given change.</summary>
    Public Sub Catalogo(modifica As Action(Of Newtonsoft.Json.Linq.JObject))
        Dim c As Newtonsoft.Json.Linq.JObject = Newtonsoft.Json.Linq.JObject.Parse(File.ReadAllText(Dati & "catalogo.json"))
        modifica(c)
        File.WriteAllText(Dati & "catalogo.json", c.ToString())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Processo.Kill()
        Processo.WaitForExit()
        Net.WebRequest.DefaultWebProxy = Nothing
        Directory.Delete(Dati, True)
    End Sub
End Class
