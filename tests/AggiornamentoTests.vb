''' <summary>
''' Self-update: VETRINA fetches the package into tempupdate and installs secondary updates; UPOK, run as
''' its own process in a program folder laid out here, installs the program and starts it again.
''' </summary>
Public Class AggiornamentoTests
    Private Shared Function Cartella() As String
        Dim c As String = Path.Combine(Path.GetTempPath(), "aggiornamento-" & Guid.NewGuid.ToString("N")) & "/"
        Directory.CreateDirectory(c & "tempupdate")
        Return c
    End Function

    Private Shared Sub Programma(c As String, versione As Integer)
        MMain.NT = New CPrincipale With {.IdProgramma = 4, .NomeProgramma = "VETRINA", .PercorsoProgramma = c,
                                         .PercorsoTempUpdate = c & "tempupdate/", .VersioneProgramma = versione}
    End Sub

    <Fact>
    Public Sub ScaricaIlPacchettoPiuRecenteDelProgramma()
        Dim c As String = Cartella()
        Using s As New Server
            For Each nome As String In {"4_6.PK", "3_9.PK"}
                File.WriteAllText(s.Dati & "updates/" & nome, "")
            Next
            Using z As New Ionic.Zip.ZipFile
                z.AddEntry("VETRINA.ol1", "nuovo programma")
                z.AddEntry("upok.ol1", "nuovo UPOK")
                z.AddEntry("manifest.txt", "{""PACK"":[{""NF"":""VETRINA"",""V"":""7"",""D"":""x""}]}")
                z.Save(s.Dati & "updates/4_7.PK")
            End Using
            File.WriteAllText(c & "UPOK.exe", "vecchio UPOK")
            Programma(c, 5)
            MMain.NT.ControllaEScaricaAggiornamento()
            Assert.Equal({"VERS_7.TXT", "VETRINA.ol1", "manifest.txt"}, Directory.GetFiles(c & "tempupdate").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal))
            Assert.Equal("nuovo UPOK", File.ReadAllText(c & "UPOK.exe"))
            Assert.True(MMain.NT.PresenzaAggiornamentiEXE)

            ' Already at the server's version: tempupdate is emptied and nothing is fetched.
            Programma(c, 7)
            MMain.NT.ControllaEScaricaAggiornamento()
            Assert.Empty(Directory.GetFiles(c & "tempupdate"))

            ' A package of UPOK alone is installed at once: the version is recorded and tempupdate emptied.
            Using z As New Ionic.Zip.ZipFile
                z.AddEntry("upok.ol1", "UPOK 8")
                z.AddEntry("manifest.txt", "{""PACK"":[{""NF"":""UPOK"",""V"":""8"",""D"":""""}]}")
                z.Save(s.Dati & "updates/4_8.PK")
            End Using
            MMain.NT.ControllaEScaricaAggiornamento()
            Assert.Equal("UPOK 8", File.ReadAllText(c & "UPOK.exe"))
            Assert.Equal("8", File.ReadAllText(c & "VERS.TXT"))
            Assert.Empty(Directory.GetFiles(c & "tempupdate"))
            Assert.False(MMain.NT.PresenzaAggiornamentiEXE)
        End Using
        Directory.Delete(c, True)
    End Sub

    <Fact>
    Public Sub AggiornamentoSecondarioRegistraLaVersionePiuAlta()
        Dim c As String = Cartella()
        File.WriteAllText(c & "tempupdate/manifest.txt", "{""PACK"":[{""NF"":""ALTRO.exe"",""V"":""10"",""D"":""""}]}")
        File.WriteAllText(c & "tempupdate/VERS_10.TXT", "")
        File.WriteAllText(c & "tempupdate/VERS_8.TXT", "")
        Programma(c, 9)
        MMain.NT.InstallaAggiornamento()
        Assert.Equal("10", File.ReadAllText(c & "VERS.TXT"))
        Assert.Equal(10, MMain.NT.VersioneProgramma)
        Assert.Empty(Directory.GetFiles(c & "tempupdate"))
        Directory.Delete(c, True)
    End Sub

    <Fact>
    Public Sub UpokInstallaIlProgrammaELoRiavvia()
        Dim c As String = Cartella()
        For Each f As String In Directory.GetFiles(Radice & "bin", "*.dll").Append(Radice & "bin/UPOK.exe")
            File.Copy(f, c & Path.GetFileName(f))
        Next
        ' The program is a copy of UPOK (it ends at once when nothing waits); the new one has a byte more.
        Dim upok() As Byte = File.ReadAllBytes(c & "UPOK.exe")
        File.WriteAllBytes(c & "VETRINA.exe", upok)
        File.WriteAllBytes(c & "tempupdate/VETRINA.ol1", upok.Append(CByte(0)).ToArray())
        File.WriteAllText(c & "tempupdate/Extra.ol2", "libreria")
        File.WriteAllText(c & "tempupdate/VERS_7.TXT", "")
        File.WriteAllText(c & "tempupdate/manifest.txt", "{""PACK"":[{""NF"":""ALTRO"",""V"":""9"",""D"":""no""},{""NF"":""VETRINA"",""V"":""7"",""D"":""Novità""}]}")

        ' Mono's assembly log shows the program started again from its folder (it ends after UPOK, on the same output).
        Dim avvio As New ProcessStartInfo("mono", c & "UPOK.exe") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        avvio.EnvironmentVariables("MONO_LOG_LEVEL") = "info"
        avvio.EnvironmentVariables("MONO_LOG_MASK") = "asm"
        Dim uscita As String
        Using p As Process = Process.Start(avvio)
            uscita = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
        End Using

        Assert.Equal(upok.Length + 1, File.ReadAllBytes(c & "VETRINA.exe").Length)
        Assert.Equal("7", File.ReadAllText(c & "VERS.TXT"))
        Assert.Equal("Novità", File.ReadAllText(c & "DESCUPDATE.TXT"))
        Assert.Equal("libreria", File.ReadAllText(c & "Extra.dll"))
        Assert.Equal({"VERS_7.TXT", "manifest.txt"}, Directory.GetFiles(c & "tempupdate").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal))
        Assert.Contains("'" & c & "VETRINA.exe'", uscita)
        Assert.DoesNotContain("Exception", uscita)
        Directory.Delete(c, True)
    End Sub
End Class
