' Stand-in for the control suite: the flyout panel (shown on its owner's form at the bottom of the
' owner's bounds, the program's one anchor), the alert window (a small window at the bottom right
' of the screen that closes by itself), the taskbar assistant, the adorner manager and the vertical grid.

Imports DevExpress.StandIn

Namespace DevExpress.Utils.Win
    Public Enum PopupToolWindowAnchor
        Bottom
    End Enum
End Namespace

Namespace DevExpress.Utils
    Public Class FlyoutPanelOptions
        Public Property AnchorType As Win.PopupToolWindowAnchor
        Public Property CloseOnHidingOwner As Boolean = True
    End Class

    Public Class FlyoutPanel
        Inherits InitPanel
        Private ReadOnly Agganciati As New List(Of Control)
        Public Property OwnerControl As Control
        Public ReadOnly Property Options As New FlyoutPanelOptions
        Public ReadOnly Property LookAndFeel As New LookAndFeel.LookAndFeelSettings
        Public ReadOnly Property IsPopupOpen As Boolean

        ''' <summary>Moves the panel onto the owner's form, on top, at the bottom of the owner's bounds, centred across.</summary>
        Public Sub ShowPopup()
            Dim f As Form = OwnerControl.FindForm()
            If Parent IsNot f Then f.Controls.Add(Me)
            Dim r As Rectangle = f.RectangleToClient(OwnerControl.RectangleToScreen(OwnerControl.ClientRectangle))
            Location = New Point(r.X + (r.Width - Width) \ 2, r.Bottom - Height)
            _IsPopupOpen = True
            Visible = True
            BringToFront()
            ' The owner is hidden also when a container of its is: each of them is watched.
            Dim c As Control = OwnerControl
            Do Until c Is Nothing OrElse Agganciati.Contains(c)
                AddHandler c.VisibleChanged, AddressOf OwnerVisibleChanged
                Agganciati.Add(c)
                c = c.Parent
            Loop
        End Sub
        Public Sub HidePopup()
            _IsPopupOpen = False
            Visible = False
        End Sub
        Private Sub OwnerVisibleChanged(sender As Object, e As EventArgs)
            If Options.CloseOnHidingOwner AndAlso IsPopupOpen AndAlso Not OwnerControl.Visible Then HidePopup()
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
        ''' <summary>Shows caption and text at the bottom right of the owner's screen area for AutoFormDelay ms.</summary>
        Public Sub Show(owner As Form, caption As String, text As String)
            Dim a As New Form With {.FormBorderStyle = FormBorderStyle.None, .ShowInTaskbar = False, .TopMost = True,
                                    .StartPosition = FormStartPosition.Manual, .Size = New Size(320, 100),
                                    .BackColor = Color.FromArgb(45, 45, 48), .ForeColor = Color.White, .Padding = New Padding(10)}
            Dim area As Rectangle = Screen.FromControl(owner).WorkingArea
            a.Location = New Point(area.Right - a.Width - 10, area.Bottom - a.Height - 10)
            a.Controls.Add(New Label With {.Text = text, .Dock = DockStyle.Fill, .Font = If(AppearanceText.Font, a.Font)})
            a.Controls.Add(New Label With {.Text = caption, .Dock = DockStyle.Top, .Height = 28, .Font = If(AppearanceCaption.Font, a.Font)})
            Dim t As New System.Windows.Forms.Timer With {.Interval = AutoFormDelay}
            AddHandler t.Tick, Sub()
                                   t.Dispose()
                                   a.Close()
                               End Sub
            AddHandler a.FormClosing, Sub(s, e) RaiseEvent FormClosing(Me, New AlertFormClosingEventArgs(e.CloseReason))
            t.Start()
            a.Show(owner)
        End Sub
    End Class
End Namespace
