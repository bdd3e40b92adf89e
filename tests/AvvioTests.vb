''' <summary>
''' Starting on a new database writes version 0, one settings row and the event "Apro il programma",
''' makes a six-character IDAnonimo kept out of the stored param, and sets BloccoProgramma. After
''' IDAnonimo is cleared in memory, a second start reads the same ID back without adding a settings
''' row.
''' </summary>
Public Class AvvioTests
    <Fact>
    Public Sub StartCreatesSettingsAndReadsThemBack()
        NuovoDatabase()
        Avvia()
        Try
            Assert.Equal(0L, Valore("SELECT numero FROM versione"))
            Dim param As String = Valore("SELECT param FROM settaggi")
            Assert.DoesNotContain(MMain.NT.IDAnonimo, param)
            Assert.Equal(6, MMain.NT.IDAnonimo.Length)
            Assert.Equal("Apro il programma", Valore("SELECT descrizione FROM eventi"))
            Assert.True(MMain.NT.BloccoProgramma)
        Finally
            Chiudi()
        End Try
        Dim primo As String = MMain.NT.IDAnonimo
        MMain.NT.IDAnonimo = ""
        Avvia()
        Try
            Assert.Equal(primo, MMain.NT.IDAnonimo)
            Assert.Equal(1L, Valore("SELECT COUNT(*) FROM settaggi"))
        Finally
            Chiudi()
        End Try
    End Sub
End Class
