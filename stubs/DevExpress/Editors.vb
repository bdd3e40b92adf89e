' Stand-in for the control suite: forms, editors, scroll bars, tab control, splash manager and wait form.

Imports DevExpress.StandIn

Namespace DevExpress.XtraEditors
    Public Class XtraForm
        Inherits Form
        Public ReadOnly Property Appearance As StandIn.Appearance
        Public ReadOnly Property LookAndFeel As New LookAndFeel.LookAndFeelSettings
        Public Sub New()
            Appearance = New StandIn.Appearance(Me)
        End Sub
    End Class

    ''' <summary>
    ''' Lacks the Vertical member that DevExpress's LabelAutoSizeMode has.
    ''' </summary>
    Public Enum LabelAutoSizeMode
        [Default]
        None
        Horizontal
    End Enum

    Public Class LabelControl
        Inherits Label
        Public ReadOnly Property Appearance As StandIn.Appearance
        Private _autoSizeMode As LabelAutoSizeMode
        Public Sub New()
            Appearance = New StandIn.Appearance(Me)
        End Sub
        Public Shadows Property AutoSizeMode As LabelAutoSizeMode
            Get
                Return _autoSizeMode
            End Get
            Set(value As LabelAutoSizeMode)
                _autoSizeMode = value
                AutoSize = (value = LabelAutoSizeMode.Default OrElse value = LabelAutoSizeMode.Horizontal)
            End Set
        End Property
    End Class

    Public Class SimpleButton
        Inherits Button
        Public ReadOnly Property LookAndFeel As New LookAndFeel.LookAndFeelSettings
    End Class

    Public Class TextEdit
        Inherits TextBox
    End Class

    Public Class VScrollBar
        Inherits System.Windows.Forms.VScrollBar
    End Class

    Public Class HScrollBar
        Inherits System.Windows.Forms.HScrollBar
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Controls
    Public Enum BorderStyles
        [Default]
        NoBorder
    End Enum
End Namespace

Namespace DevExpress.XtraEditors.Repository
    Public Class RepositoryItem
        Inherits InitComponent
    End Class

    Public Class RepositoryItemPictureEdit
        Inherits RepositoryItem
        Public Property ShowMenu As Boolean = True
    End Class
End Namespace

Namespace DevExpress.XtraTab
    ''' <summary>A page of the tab control: a panel shown while it is the selected page.</summary>
    Public Class XtraTabPage
        Inherits Panel
    End Class

    Public Class XtraTabPageCollection
        Inherits List(Of XtraTabPage)
        Friend Owner As XtraTabControl
        Public Shadows Sub AddRange(pages As XtraTabPage())
            For Each p As XtraTabPage In pages
                Add(p)
                p.Dock = DockStyle.Fill
                p.Visible = (Owner.SelectedTabPage Is Nothing AndAlso Count = 1) OrElse p Is Owner.SelectedTabPage
                Owner.Controls.Add(p)
            Next
            If Owner.SelectedTabPage Is Nothing AndAlso Count > 0 Then Owner.SelectedTabPage = Item(0)
        End Sub
    End Class

    ''' <summary>Shows one page at a time; the headers are not drawn, pages are switched in code.</summary>
    Public Class XtraTabControl
        Inherits InitPanel
        Public ReadOnly Property TabPages As New XtraTabPageCollection
        Public ReadOnly Property LookAndFeel As New LookAndFeel.LookAndFeelSettings
        Public Property ShowTabHeader As Utils.DefaultBoolean = Utils.DefaultBoolean.Default
        Public Shadows Property BorderStyle As XtraEditors.Controls.BorderStyles
        Public Property BorderStylePage As XtraEditors.Controls.BorderStyles
        Private _selected As XtraTabPage
        Public Sub New()
            TabPages.Owner = Me
        End Sub
        Public Property SelectedTabPage As XtraTabPage
            Get
                Return _selected
            End Get
            Set(value As XtraTabPage)
                _selected = value
                For Each p As XtraTabPage In TabPages
                    p.Visible = p Is value
                Next
                If value IsNot Nothing Then value.BringToFront()
            End Set
        End Property
    End Class
End Namespace

Namespace DevExpress.XtraWaitForm
    ''' <summary>The form that a splash manager shows while work goes on, with a caption and a description.</summary>
    Public Class WaitForm
        Inherits Form
        Public Overridable Sub SetCaption(caption As String)
        End Sub
        Public Overridable Sub SetDescription(description As String)
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraSplashScreen
    ''' <summary>Shows a wait form of the given type over its owner form, and passes it caption and description.</summary>
    Public Class SplashScreenManager
        Inherits Component
        Private ReadOnly _formType As Type
        Private _form As XtraWaitForm.WaitForm
        Public Property ClosingDelay As Integer
        ''' <summary>
        ''' owner, useFadeIn and useFadeOut are ignored, so the form shows with no fade, whereas
        ''' DevExpress fades the form in and out when asked.
        ''' </summary>
        Public Sub New(owner As Form, formType As Type, useFadeIn As Boolean, useFadeOut As Boolean)
            _formType = formType
        End Sub
        ''' <summary>
        ''' Creates and shows the form on the calling thread, whereas DevExpress runs the wait form
        ''' on a thread of its own; so here the form repaints only when Refresh or DoEvents runs, as
        ''' in the setters below.
        ''' </summary>
        Public Sub ShowWaitForm()
            _form = DirectCast(Activator.CreateInstance(_formType), XtraWaitForm.WaitForm)
            _form.StartPosition = FormStartPosition.CenterScreen
            _form.TopMost = True
            _form.Show()
            _form.Refresh()
        End Sub
        Public Sub SetWaitFormCaption(caption As String)
            If _form Is Nothing Then Return
            _form.SetCaption(caption)
            _form.Refresh()
        End Sub
        Public Sub SetWaitFormDescription(description As String)
            If _form Is Nothing Then Return
            _form.SetDescription(description)
            _form.Refresh()
            Application.DoEvents()
        End Sub
    End Class
End Namespace
