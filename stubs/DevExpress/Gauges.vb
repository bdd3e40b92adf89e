' Stand-in for the control suite: the gauge, a circular range bar over a scale with text labels.
' The gauge is drawn in its own units (the scale's Center, the labels' Position), fitted into the
' gauge's Bounds, which are scaled with the control, over its background image dimmed. Values and
' texts set from any thread repaint it.

Imports DevExpress.StandIn

Namespace DevExpress.XtraGauges.Core.Base
    Public Structure PointF2D
        Public X As Single
        Public Y As Single
        Public Sub New(x As Single, y As Single)
            Me.X = x
            Me.Y = y
        End Sub
    End Structure
End Namespace

Namespace DevExpress.XtraGauges.Core.Model
    Public Enum TickmarkShapeType
        [Default]
        Line14_2
        Line14_3
    End Enum

    Public Enum LabelOrientation
        [Default]
        AlongScaleFitToScale
    End Enum
End Namespace

Namespace DevExpress.XtraGauges.Core.Drawing
    ''' <summary>A solid brush described as "Color:Name" or "Color:#RRGGBB".</summary>
    Public Class SolidBrushObject
        Public ReadOnly Property Color As Color
        Public Sub New(description As String)
            Dim v As String = description.Substring(description.IndexOf(":"c) + 1)
            Color = If(v.StartsWith("#"), ColorTranslator.FromHtml(v), Color.FromName(v))
        End Sub
    End Class

    Public Class OpacityShader
        ''' <summary>
        ''' The description is ignored, so labels keep full opacity; in DevExpress the shader
        ''' changes the element's opacity.
        ''' </summary>
        Public Sub New(description As String)
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGauges.Base
    Public Interface IGauge
    End Interface
End Namespace

Namespace DevExpress.XtraGauges.Win.Base
    ''' <summary>A list whose AddRange, as the designer calls it, tells each item who holds it.</summary>
    Public Class OwnedList(Of T)
        Inherits List(Of T)
        Private ReadOnly Added As Action(Of T)
        Public Sub New(added As Action(Of T))
            Me.Added = added
        End Sub
        Public Shadows Sub AddRange(items As IEnumerable(Of T))
            MyBase.AddRange(items)
            For Each i As T In items
                Added(i)
            Next
        End Sub
    End Class

    ''' <summary>A part of a circular gauge: a change repaints the GaugeControl that shows it.</summary>
    Public Class GaugeComponent
        Inherits InitComponent
        Friend Gauge As Gauges.Circular.CircularGauge
        Protected Sub Changed()
            If Gauge IsNot Nothing AndAlso Gauge.Owner IsNot Nothing Then Gauge.Owner.Repaint()
        End Sub
    End Class

    Public Class TextAppearance
        Public Property Font As Font
        Public Property TextBrush As Core.Drawing.SolidBrushObject
    End Class

    Public Class LabelComponent
        Inherits GaugeComponent
        Private _text As String = ""
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value
                Changed()
            End Set
        End Property
        ''' <summary>
        ''' Size, Shader, UseColorScheme and ZOrder are only stored; Draw centres the text on
        ''' Position with no bounding size or z-order, unlike DevExpress.
        ''' </summary>
        Public Property Size As SizeF
        Public Property Position As New Core.Base.PointF2D(125, 125)
        Public Property Shader As Core.Drawing.OpacityShader
        Public Property UseColorScheme As Boolean = True
        Public Property ZOrder As Integer
        Public ReadOnly Property AppearanceText As New TextAppearance
    End Class
End Namespace

Namespace DevExpress.XtraGauges.Win.Gauges.Circular
    Public Class RangeBarAppearance
        Public Property ContentBrush As Core.Drawing.SolidBrushObject
    End Class

    Public Class TickmarkAppearance
        Public Property BorderBrush As Core.Drawing.SolidBrushObject
        Public Property ContentBrush As Core.Drawing.SolidBrushObject
    End Class

    Public Class Tickmark
        Public Property FormatString As String
        Public Property ShapeOffset As Single
        Public Property ShapeType As Core.Model.TickmarkShapeType
        Public Property TextOrientation As Core.Model.LabelOrientation
    End Class

    Public Class ArcScaleComponent
        Inherits InitComponent
        Public Property Center As Core.Base.PointF2D
        Public Property StartAngle As Single
        Public Property EndAngle As Single
        Public Property MaxValue As Single = 100
        Public Property Value As Single
        ''' <summary>
        ''' Tick counts, tickmarks and their appearances are only stored: Draw paints no scale,
        ''' ticks or tick texts, which DevExpress draws.
        ''' </summary>
        Public Property MajorTickCount As Integer
        Public Property MinorTickCount As Integer
        Public ReadOnly Property MajorTickmark As New Tickmark
        Public ReadOnly Property MinorTickmark As New Tickmark
        Public ReadOnly Property AppearanceMajorTickmark As New TickmarkAppearance
        Public ReadOnly Property AppearanceMinorTickmark As New TickmarkAppearance
        Public ReadOnly Property AppearanceTickmarkText As New Win.Base.TextAppearance
    End Class

    Public Class ArcScaleRangeBarComponent
        Inherits Win.Base.GaugeComponent
        Public Property ArcScale As ArcScaleComponent
        Private _value As Single
        Public Property Value As Single
            Get
                Return _value
            End Get
            Set(value As Single)
                _value = value
                Changed()
            End Set
        End Property
        Public Property StartOffset As Single
        Public Property ShowBackground As Boolean
        Public Property ZOrder As Integer
        Public ReadOnly Property AppearanceRangeBar As New RangeBarAppearance
    End Class

    Public Class CircularGauge
        Inherits InitComponent
        Implements XtraGauges.Base.IGauge
        Public Property Bounds As Rectangle
        Public ReadOnly Property Labels As New Win.Base.OwnedList(Of Win.Base.LabelComponent)(Sub(l) l.Gauge = Me)
        Public ReadOnly Property RangeBars As New Win.Base.OwnedList(Of ArcScaleRangeBarComponent)(Sub(b) b.Gauge = Me)
        Public ReadOnly Property Scales As New List(Of ArcScaleComponent)
        Friend Owner As GaugeControl

        ''' <summary>Draws the range bars as rings between StartOffset and 30 units further out, and the
        ''' labels centred on their Position, in a 250-unit square fitted into the scaled Bounds.</summary>
        Friend Sub Draw(g As Graphics, client As Size)
            Dim sx As Single = client.Width / CSng(Bounds.Right + Bounds.Left)
            Dim sy As Single = client.Height / CSng(Bounds.Bottom + Bounds.Top)
            Dim k As Single = Math.Min(Bounds.Width * sx, Bounds.Height * sy) / 250
            g.TranslateTransform((Bounds.Left + Bounds.Width / 2.0F) * sx - 125 * k, (Bounds.Top + Bounds.Height / 2.0F) * sy - 125 * k)
            g.ScaleTransform(k, k)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            For Each b As ArcScaleRangeBarComponent In RangeBars
                Dim sc As ArcScaleComponent = b.ArcScale
                Dim r As Single = b.StartOffset + 15
                Dim box As New RectangleF(sc.Center.X - r, sc.Center.Y - r, 2 * r, 2 * r)
                Dim sweep As Single = sc.EndAngle - sc.StartAngle
                If b.ShowBackground Then
                    Using p As New Pen(Color.FromArgb(90, Color.Gray), 30)
                        g.DrawArc(p, box, sc.StartAngle, sweep)
                    End Using
                End If
                ' The bar's value runs from 0 to the scale's MaxValue; the scale has no minimum of
                ' its own here, unlike DevExpress's MinValue.
                Dim v As Single = Math.Max(0, Math.Min(b.Value, sc.MaxValue)) / sc.MaxValue
                If v > 0 Then
                    Using p As New Pen(If(b.AppearanceRangeBar.ContentBrush Is Nothing, Color.Red, b.AppearanceRangeBar.ContentBrush.Color), 30)
                        g.DrawArc(p, box, sc.StartAngle, sweep * v)
                    End Using
                End If
            Next
            Using f As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
                For Each l As Win.Base.LabelComponent In Labels
                    Dim t As Win.Base.TextAppearance = l.AppearanceText
                    Using br As New SolidBrush(If(t.TextBrush Is Nothing, Color.White, t.TextBrush.Color))
                        g.DrawString(l.Text, If(t.Font, Owner.Font), br, l.Position.X, l.Position.Y, f)
                    End Using
                Next
            End Using
            g.ResetTransform()
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGauges.Win
    Public Class GaugeColorScheme
        Public Property Color As Color
    End Class

    Public Class GaugeControl
        Inherits Control
        Public Shadows Property BorderStyle As XtraEditors.Controls.BorderStyles
        ''' <summary>
        ''' Only stored; the colour scheme tints nothing here, while in DevExpress it tints the
        ''' elements whose UseColorScheme is True.
        ''' </summary>
        Public ReadOnly Property ColorScheme As New GaugeColorScheme
        Public ReadOnly Property LookAndFeel As New LookAndFeel.LookAndFeelSettings
        Public ReadOnly Property Gauges As New Base.OwnedList(Of XtraGauges.Base.IGauge)(Sub(g) DirectCast(g, XtraGauges.Win.Gauges.Circular.CircularGauge).Owner = Me)

        Public Sub New()
            DoubleBuffered = True
        End Sub

        ''' <summary>Repaints from any thread, once the control has a window.</summary>
        Friend Sub Repaint()
            If Not IsHandleCreated Then Return
            If InvokeRequired Then BeginInvoke(New MethodInvoker(AddressOf Invalidate)) Else Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            ' A translucent black layer over the whole control, which DevExpress's gauge control
            ' does not paint; it is what dims the background image.
            Using velo As New SolidBrush(Color.FromArgb(110, Color.Black))
                e.Graphics.FillRectangle(velo, ClientRectangle)
            End Using
            For Each g As XtraGauges.Win.Gauges.Circular.CircularGauge In Gauges
                g.Draw(e.Graphics, ClientSize)
            Next
        End Sub
    End Class
End Namespace
