''' <summary>
''' Lo splash di avvio: mentre è aperto sincronizza i cataloghi con il server, scrivendo l'avanzamento
''' in Label1, e si chiude da solo alla fine. Se la sincronizzazione non riesce blocca il programma, così
''' i download provano prima la connessione.
''' </summary>
Public Class FSplash
    Public Sub New()
        InitializeComponent()
        Fascia.BackColor = NT.ColoreFasciaSplash
        Fascia.Text = NT.TitoloProgramma
    End Sub

    Private Sub FSplash_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.Refresh()
        If NT.ScaricaDati(Label1, Errore) = False Then
            NT.BloccoProgramma = True
        End If
        Me.Close()
    End Sub
End Class
