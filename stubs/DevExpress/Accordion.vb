' Stand-in for the control suite: the accordion, groups of elements that can be clicked.

Imports DevExpress.StandIn

Namespace DevExpress.XtraBars.Navigation
    Public Enum ElementStyle
        Group
        Item
    End Enum

    Public Enum ScrollBarMode
        [Default]
        Touch
        Fluent
        Hidden
    End Enum

    Public Class ElementClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Element As AccordionControlElement
        Public Sub New(element As AccordionControlElement)
            Me.Element = element
        End Sub
    End Class

    Public Delegate Sub ElementClickEventHandler(sender As Object, e As ElementClickEventArgs)

    Public Class AccordionElementCollection
        Inherits List(Of AccordionControlElement)
        Public Shadows Function Add() As AccordionControlElement
            Dim el As New AccordionControlElement
            MyBase.Add(el)
            Return el
        End Function
    End Class

    Public Class AccordionControlElement
        Public Property Text As String = ""
        Public Property Expanded As Boolean
        Public Property Height As Integer
        Public Property Style As ElementStyle = ElementStyle.Group
        Public Property Enabled As Boolean = True
        Public Property Tag As Object
        Public ReadOnly Property Appearance As New StateAppearances
        Public ReadOnly Property Elements As New AccordionElementCollection
    End Class

    Public Class AccordionAppearances
        Public ReadOnly Property AccordionControl As New StandIn.Appearance
        Public ReadOnly Property Group As New StateAppearances
    End Class

    Public Class AccordionControl
        Inherits InitPanel
        Public Property AllowItemSelection As Boolean
        Public Property GroupHeight As Integer
        Public Property ItemHeight As Integer
        Public Property ScrollBarMode As ScrollBarMode
        Public ReadOnly Property Appearance As New AccordionAppearances
        Public ReadOnly Property LookAndFeel As New LookAndFeel.LookAndFeelSettings
        Public ReadOnly Property Elements As New AccordionElementCollection
        Public Event ElementClick As ElementClickEventHandler
        Public Function AddGroup() As AccordionControlElement
            Return Elements.Add()
        End Function
        Public Sub BeginUpdate()
        End Sub
        Public Sub EndUpdate()
        End Sub
    End Class
End Namespace
