' Stand-in for the control suite: the nav pane, a bar of buttons laid out from the left and from the
' right, each with its glyph and caption; a click on a button raises its ElementClick.

Imports DevExpress.StandIn

Namespace DevExpress.XtraBars.Navigation
    Public Enum NavButtonAlignment
        [Default]
        Left
        Right
    End Enum

    Public Enum TileBarItemSize
        [Default]
    End Enum

    Public Class NavElementEventArgs
        Inherits EventArgs
    End Class

    Public Delegate Sub NavElementClickEventHandler(sender As Object, e As NavElementEventArgs)

    Public Class NavButton
        Inherits Component
        Friend Pane As TileNavPane
        Friend Bounds As Rectangle
        Private _caption As String = ""
        Private _glyph As Image
        Private _visible As Boolean = True
        Private _enabled As Boolean = True
        Public Property Name As String
        Public Property Alignment As NavButtonAlignment
        Public Property Padding As Padding
        Public ReadOnly Property Appearance As New StandIn.Appearance
        ''' <summary>
        ''' The hovered and selected appearances are only kept: OnPaint reads Appearance alone,
        ''' whereas DevExpress paints a button with these when the mouse is over it or it is
        ''' selected.
        ''' </summary>
        Public ReadOnly Property AppearanceHovered As New StandIn.Appearance
        Public ReadOnly Property AppearanceSelected As New StandIn.Appearance
        Public Event ElementClick As NavElementClickEventHandler
        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value
                Relayout()
            End Set
        End Property
        Public Property Glyph As Image
            Get
                Return _glyph
            End Get
            Set(value As Image)
                _glyph = value
                Relayout()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                Relayout()
            End Set
        End Property
        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                Relayout()
            End Set
        End Property
        Private Sub Relayout()
            If Pane IsNot Nothing Then Pane.LayoutButtons()
        End Sub
        Friend Sub OnClick()
            RaiseEvent ElementClick(Me, New NavElementEventArgs)
            Pane.Invalidate()
        End Sub
    End Class

    Public Class NavButtonCollection
        Inherits List(Of NavButton)
        Friend Owner As TileNavPane
        Public Shadows Sub Add(b As NavButton)
            MyBase.Add(b)
            b.Pane = Owner
            Owner.LayoutButtons()
        End Sub
    End Class

    Public Class DropDownOptions
        Public Property BackColor As Color
        Public Property BeakColor As Color
    End Class

    Public Class CategoryTile
        Public ReadOnly Property DropDownOptions As New DropDownOptions
        Public Property ItemSize As TileBarItemSize
    End Class

    Public Class NavCategory
        Public Property Name As String
        Public Property OwnerCollection As Object
        Public ReadOnly Property OptionsDropDown As New DropDownOptions
        Public ReadOnly Property Tile As New CategoryTile
    End Class

    Public Class NavButtonInfo
        Public ReadOnly Property Bounds As Rectangle
        Public Sub New(button As NavButton)
            Bounds = button.Bounds
        End Sub
    End Class

    Public Class TileNavPaneHitInfo
        Public ReadOnly Property ButtonInfo As NavButtonInfo
        Public Sub New(info As NavButtonInfo)
            ButtonInfo = info
        End Sub
        Public ReadOnly Property InButton As Boolean
            Get
                Return ButtonInfo IsNot Nothing
            End Get
        End Property
    End Class

    Public Class TileNavPaneViewInfo
        Private ReadOnly _pane As TileNavPane
        Public Sub New(pane As TileNavPane)
            _pane = pane
        End Sub
        Public Function CalcHitInfo(pt As Point) As TileNavPaneHitInfo
            Dim b As NavButton = _pane.ButtonAt(pt)
            Return New TileNavPaneHitInfo(If(b Is Nothing, Nothing, New NavButtonInfo(b)))
        End Function
    End Class

    Public Class TileNavPane
        Inherits Control
        Public ReadOnly Property Buttons As New NavButtonCollection
        Public ReadOnly Property Appearance As StandIn.Appearance
        ''' <summary>
        ''' The pane's hovered appearance is only kept and never read in painting, whereas
        ''' DevExpress applies it to the element under the mouse.
        ''' </summary>
        Public ReadOnly Property AppearanceHovered As New StandIn.Appearance
        ''' <summary>
        ''' The category and the two drop-down option sets are only kept: no category tiles or
        ''' drop-down tile bars are ever shown, unlike DevExpress's pane, which opens its
        ''' categories' drop-downs on click.
        ''' </summary>
        Public ReadOnly Property DefaultCategory As New NavCategory
        Public ReadOnly Property OptionsPrimaryDropDown As New DropDownOptions
        Public ReadOnly Property OptionsSecondaryDropDown As New DropDownOptions
        Public ReadOnly Property ViewInfo As TileNavPaneViewInfo
        Public Property ButtonPadding As New Padding(12)
        Public Sub New()
            Buttons.Owner = Me
            Appearance = New StandIn.Appearance(Me)
            ViewInfo = New TileNavPaneViewInfo(Me)
            BackColor = Color.Black
            ForeColor = Color.White
            DoubleBuffered = True
        End Sub

        Private Function ButtonWidth(b As NavButton, g As Graphics) As Integer
            Dim w As Integer = ButtonPadding.Horizontal + b.Padding.Horizontal
            If b.Glyph IsNot Nothing Then w += b.Glyph.Width + 4
            If b.Caption <> "" Then w += CInt(Math.Ceiling(g.MeasureString(b.Caption, If(b.Appearance.Font, Font)).Width))
            Return w
        End Function

        ''' <summary>Left buttons go in order from the left edge; right buttons go in order and end at the right edge.</summary>
        Friend Sub LayoutButtons()
            Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
                Dim left As Integer = 0
                Dim right As Integer = Width
                For Each b As NavButton In Buttons
                    If b.Visible AndAlso b.Alignment = NavButtonAlignment.Right Then right -= ButtonWidth(b, g)
                Next
                For Each b As NavButton In Buttons
                    If Not b.Visible Then b.Bounds = Rectangle.Empty : Continue For
                    Dim w As Integer = ButtonWidth(b, g)
                    If b.Alignment = NavButtonAlignment.Right Then
                        b.Bounds = New Rectangle(right, 0, w, Height)
                        right += w
                    Else
                        b.Bounds = New Rectangle(left, 0, w, Height)
                        left += w
                    End If
                Next
            End Using
            Invalidate()
        End Sub

        Friend Function ButtonAt(pt As Point) As NavButton
            For Each b As NavButton In Buttons
                If b.Visible AndAlso b.Bounds.Contains(pt) Then Return b
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            LayoutButtons()
        End Sub

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            Dim b As NavButton = ButtonAt(e.Location)
            If b IsNot Nothing AndAlso b.Enabled Then b.OnClick()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each b As NavButton In Buttons
                If Not b.Visible OrElse b.Bounds.Width = 0 Then Continue For
                Dim x As Integer = b.Bounds.X + ButtonPadding.Left + b.Padding.Left
                If b.Appearance.BackColor <> Color.Empty Then
                    Using br As New SolidBrush(b.Appearance.BackColor)
                        e.Graphics.FillRectangle(br, b.Bounds)
                    End Using
                End If
                If b.Glyph IsNot Nothing Then
                    e.Graphics.DrawImage(b.Glyph, x, (Height - b.Glyph.Height) \ 2, b.Glyph.Width, b.Glyph.Height)
                    x += b.Glyph.Width + 4
                End If
                Dim f As Font = If(b.Appearance.Font, Font)
                Dim c As Color = If(b.Appearance.ForeColor = Color.Empty, ForeColor, b.Appearance.ForeColor)
                If Not b.Enabled AndAlso b.Appearance.ForeColor = Color.Empty Then c = Color.Silver
                Dim h As Single = e.Graphics.MeasureString(b.Caption, f).Height
                Using br As New SolidBrush(c)
                    e.Graphics.DrawString(b.Caption, f, br, x, (Height - h) / 2)
                End Using
            Next
        End Sub
    End Class
End Namespace
