''' <summary>
''' L'ultimo errore di un'operazione: codice e messaggio, azzerati da Reset all'inizio di ogni operazione.
''' </summary>
Public Class CErrore
    Public CodiceErrore As String = ""
    Public MessaggioErrore As String = ""

    Public Sub Reset()
        CodiceErrore = ""
        MessaggioErrore = ""
    End Sub
End Class
