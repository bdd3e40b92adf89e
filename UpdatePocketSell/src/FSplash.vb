''' <summary>
''' Class that handles its own base Load event with an empty handler.
''' </summary>
Public Class FSplash
    Private Sub FSplash_Load(sender As Object, e As EventArgs) Handles MyBase.Load


    End Sub
End Class
