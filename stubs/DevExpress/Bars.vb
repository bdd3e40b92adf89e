' Stand-in for the control suite: the bar manager with its items, and the popup menu that shows them.

Imports DevExpress.StandIn

Namespace DevExpress.XtraBars
    Public Enum BarDockStyle
        None
        Top
        Bottom
    End Enum

    <Flags>
    Public Enum BarCanDockStyle
        Bottom = 4
        All = 63
    End Enum

    Public Class ItemClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As BarItem
        Public Sub New(item As BarItem)
            Me.Item = item
        End Sub
    End Class

    Public Delegate Sub ItemClickEventHandler(sender As Object, e As ItemClickEventArgs)

    Public Class BarItem
        Inherits Component
        Public Property Caption As String = ""
        Public Property Glyph As Image
        Public Property Tag As Object
        Public ReadOnly Property ItemAppearance As New StateAppearances
        Public ReadOnly Property ItemInMenuAppearance As New StateAppearances
        Public Event ItemClick As ItemClickEventHandler
        Friend Sub PerformClick()
            RaiseEvent ItemClick(Me, New ItemClickEventArgs(Me))
        End Sub
    End Class

    Public Class BarButtonItem
        Inherits BarItem
    End Class

    ''' <summary>A line of text in a menu; it can't be clicked.</summary>
    Public Class BarStaticItem
        Inherits BarItem
    End Class

    Public Class BarItems
        Inherits List(Of BarItem)
        Public Function CreateButton(caption As String) As BarButtonItem
            Dim b As New BarButtonItem With {.Caption = caption}
            Add(b)
            Return b
        End Function
    End Class

    Public Class BarOptions
        Public Property MultiLine As Boolean
        Public Property UseWholeRow As Boolean
        Public Property AllowQuickCustomization As Boolean = True
        Public Property DrawDragBorder As Boolean = True
    End Class

    Public Class Bar
        Public Property BarName As String
        Public Property Text As String
        Public Property DockCol As Integer
        Public Property DockRow As Integer
        Public Property DockStyle As BarDockStyle
        Public Property CanDockStyle As BarCanDockStyle = BarCanDockStyle.All
        Public ReadOnly Property OptionsBar As New BarOptions
    End Class

    Public Class BarDockControl
        Inherits Panel
    End Class

    ''' <summary>
    ''' This stub's manager only keeps its lists and settings. No bar, main menu or status bar is
    ''' docked or drawn on Form, unlike DevExpress, where the manager shows its bars on the form.
    ''' </summary>
    Public Class BarManager
        Inherits InitComponent
        Public ReadOnly Property Items As New BarItems
        Public ReadOnly Property Bars As New List(Of Bar)
        Public ReadOnly Property DockControls As New List(Of BarDockControl)
        Public Property Form As Control
        Public Property MainMenu As Bar
        Public Property StatusBar As Bar
        Public Property MaxItemId As Integer
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    ''' <summary>A menu of bar items; it shows those of its items that are still in its manager.</summary>
    Public Class PopupMenu
        Inherits InitComponent
        Private ReadOnly _items As New List(Of BarItem)
        Public Property Manager As BarManager
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub

        Public Sub AddItems(items As BarItem())
            For Each it As BarItem In items
                If Not _items.Contains(it) Then _items.Add(it)
                If Manager IsNot Nothing AndAlso Not Manager.Items.Contains(it) Then Manager.Items.Add(it)
            Next
        End Sub

        Public Sub ShowPopup(screenPoint As Point)
            Dim menu As New ContextMenuStrip
            For Each it As BarItem In _items
                If Manager IsNot Nothing AndAlso Not Manager.Items.Contains(it) Then Continue For
                Dim mi As New ToolStripMenuItem(it.Caption, it.Glyph)
                If it.ItemAppearance.Normal.Font IsNot Nothing Then mi.Font = it.ItemAppearance.Normal.Font
                If it.ItemInMenuAppearance.Normal.BackColor <> Color.Empty Then mi.BackColor = it.ItemInMenuAppearance.Normal.BackColor
                If Not TypeOf it Is BarStaticItem Then
                    Dim target As BarItem = it
                    AddHandler mi.Click, Sub() target.PerformClick()
                End If
                menu.Items.Add(mi)
            Next
            menu.Show(screenPoint)
        End Sub
    End Class
End Namespace
