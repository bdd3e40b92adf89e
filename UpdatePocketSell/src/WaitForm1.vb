''' <summary>
''' La finestra di attesa del gestore dello splash: mostra il titolo e la descrizione che riceve.
''' </summary>
Public Class WaitForm1
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub SetCaption(caption As String)
        LabelCaption.Text = caption
    End Sub

    Public Overrides Sub SetDescription(description As String)
        LabelDescrizione.Text = description
    End Sub
End Class
