''' <summary>
''' Il pannello delle notifiche nella terza colonna del layout di FMain.
''' </summary>
Public Class CNotifiche
    Inherits UserControl
End Class
