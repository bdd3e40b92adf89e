' Stand-in for the control suite: the flyout panel, the alert window, the taskbar assistant, the adorner
' manager and the vertical grid.

Imports DevExpress.StandIn

Namespace DevExpress.Utils.Win
    Public Enum PopupToolWindowAnchor
        TopLeft
        TopRight
        Top
        Bottom
        Left
        Right
        Center
        Manual
    End Enum
End Namespace

Namespace DevExpress.Utils
    Public Class FlyoutPanelOptions
        Public Property AnchorType As Win.PopupToolWindowAnchor = Win.PopupToolWindowAnchor.TopLeft
        Public Property CloseOnHidingOwner As Boolean = True
    End Class

    Public Class FlyoutPanel
        Inherits InitPanel
        Public Property OwnerControl As Control
        Public ReadOnly Property Options As New FlyoutPanelOptions
        Public ReadOnly Property LookAndFeel As New LookAndFeel.LookAndFeelSettings
        Public ReadOnly Property IsPopupOpen As Boolean
        Public Sub ShowPopup()
            _IsPopupOpen = True
            Visible = True
        End Sub
        Public Sub HidePopup()
            _IsPopupOpen = False
            Visible = False
        End Sub
    End Class

    Public Class FlyoutPanelControl
        Inherits InitPanel
        Public Property FlyoutPanel As FlyoutPanel
    End Class
End Namespace

Namespace DevExpress.Utils.VisualEffects
    Public Class AdornerUIManager
        Inherits InitComponent
        Public Property Owner As Control
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class
End Namespace

Namespace DevExpress.Utils.Taskbar
    ''' <summary>The taskbar belongs to the desktop, which this machine lacks: the overlay icon is only kept.</summary>
    Public Class TaskbarAssistant
        Inherits Component
        Public Property ParentControl As Control
        Public Property OverlayIcon As Image
    End Class
End Namespace

Namespace DevExpress.XtraVerticalGrid
    Public Class VGridControl
        Inherits InitPanel
    End Class
End Namespace

Namespace DevExpress.XtraBars.Alerter
    Public Class AlertFormClosingEventArgs
        Inherits FormClosingEventArgs
        Public Sub New(reason As CloseReason)
            MyBase.New(reason, False)
        End Sub
    End Class

    Public Delegate Sub AlertFormClosingEventHandler(sender As Object, e As AlertFormClosingEventArgs)

    Public Class AlertControl
        Inherits InitComponent
        Public Property AllowHotTrack As Boolean = True
        Public Property AutoFormDelay As Integer = 7000
        Public Property ShowPinButton As Boolean = True
        Public Property ShowToolTips As Boolean = True
        Public ReadOnly Property AppearanceCaption As New StandIn.Appearance
        Public ReadOnly Property AppearanceText As New StandIn.Appearance
        Public ReadOnly Property AppearanceHotTrackedText As New StandIn.Appearance
        Public ReadOnly Property LookAndFeel As New LookAndFeel.LookAndFeelSettings
        Public Event FormClosing As AlertFormClosingEventHandler
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
        Public Sub Show(owner As Form, caption As String, text As String)
        End Sub
    End Class
End Namespace
