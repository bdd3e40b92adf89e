' Stand-in for the control suite: the gauge, a circular range bar over a scale with text labels.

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
        Public Sub New(description As String)
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraGauges.Base
    Public Interface IGauge
    End Interface
End Namespace

Namespace DevExpress.XtraGauges.Win.Base
    Public Class TextAppearance
        Public Property Font As Font
        Public Property TextBrush As Core.Drawing.SolidBrushObject
    End Class

    Public Class LabelComponent
        Inherits InitComponent
        Public Property Text As String = ""
        Public Property Size As SizeF
        Public Property Position As Core.Base.PointF2D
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
        Public Property MinValue As Single
        Public Property MaxValue As Single = 100
        Public Property Value As Single
        Public Property MajorTickCount As Integer
        Public Property MinorTickCount As Integer
        Public ReadOnly Property MajorTickmark As New Tickmark
        Public ReadOnly Property MinorTickmark As New Tickmark
        Public ReadOnly Property AppearanceMajorTickmark As New TickmarkAppearance
        Public ReadOnly Property AppearanceMinorTickmark As New TickmarkAppearance
        Public ReadOnly Property AppearanceTickmarkText As New Win.Base.TextAppearance
    End Class

    Public Class ArcScaleRangeBarComponent
        Inherits InitComponent
        Public Property ArcScale As ArcScaleComponent
        Public Property Value As Single
        Public Property StartOffset As Single
        Public Property ShowBackground As Boolean
        Public Property ZOrder As Integer
        Public ReadOnly Property AppearanceRangeBar As New RangeBarAppearance
    End Class

    Public Class CircularGauge
        Inherits InitComponent
        Implements XtraGauges.Base.IGauge
        Public Property Bounds As Rectangle
        Public ReadOnly Property Labels As New List(Of Win.Base.LabelComponent)
        Public ReadOnly Property RangeBars As New List(Of ArcScaleRangeBarComponent)
        Public ReadOnly Property Scales As New List(Of ArcScaleComponent)
    End Class
End Namespace

Namespace DevExpress.XtraGauges.Win
    Public Class GaugeColorScheme
        Public Property Color As Color
    End Class

    Public Class GaugeControl
        Inherits Control
        Public Shadows Property BorderStyle As XtraEditors.Controls.BorderStyles
        Public ReadOnly Property ColorScheme As New GaugeColorScheme
        Public ReadOnly Property LookAndFeel As New LookAndFeel.LookAndFeelSettings
        Public ReadOnly Property Gauges As New List(Of XtraGauges.Base.IGauge)
    End Class
End Namespace
