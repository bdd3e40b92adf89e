' Stand-in for the control suite: shared pieces (appearances, look and feel, skins, options).
' What only styles is kept as a plain value, and handed to the Windows Forms property where one exists.

Namespace DevExpress.StandIn
    ''' <summary>A panel that takes part in the designer's BeginInit/EndInit calls.</summary>
    Public Class InitPanel
        Inherits Panel
        Implements ISupportInitialize
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A component that takes part in the designer's BeginInit/EndInit calls.</summary>
    Public Class InitComponent
        Inherits Component
        Implements ISupportInitialize
        Public Property Name As String
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>
    ''' Only stored, never set or read here; in DevExpress, assigning an appearance's BackColor,
    ''' ForeColor or Font turns the matching Use flag on.
    ''' </summary>
    Public Class AppearanceOptions
        Public Property UseBackColor As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseFont As Boolean
        Public Property UseTextOptions As Boolean
    End Class

    Public Class TextOptionsSettings
        Friend Owner As Control
        Private _trimming As DevExpress.Utils.Trimming
        Public Property Trimming As DevExpress.Utils.Trimming
            Get
                Return _trimming
            End Get
            Set(value As DevExpress.Utils.Trimming)
                _trimming = value
                If TypeOf Owner Is Label Then DirectCast(Owner, Label).AutoEllipsis = (value = DevExpress.Utils.Trimming.EllipsisCharacter)
            End Set
        End Property
    End Class

    ''' <summary>Colours and font of one state; set on a control, they go to its own properties.</summary>
    Public Class Appearance
        Friend Owner As Control
        Private _backColor As Color = Color.Empty
        Private _foreColor As Color = Color.Empty
        Private _font As Font
        Public ReadOnly Property Options As New AppearanceOptions
        Public ReadOnly Property TextOptions As New TextOptionsSettings
        Public Sub New(Optional owner As Control = Nothing)
            Me.Owner = owner
            TextOptions.Owner = owner
        End Sub
        Public Property BackColor As Color
            Get
                Return _backColor
            End Get
            Set(value As Color)
                _backColor = value
                If Owner IsNot Nothing Then Owner.BackColor = value : Owner.Invalidate()
            End Set
        End Property
        Public Property ForeColor As Color
            Get
                Return _foreColor
            End Get
            Set(value As Color)
                _foreColor = value
                If Owner IsNot Nothing Then Owner.ForeColor = value : Owner.Invalidate()
            End Set
        End Property
        Public Property Font As Font
            Get
                Return _font
            End Get
            Set(value As Font)
                _font = value
                If Owner IsNot Nothing AndAlso value IsNot Nothing Then Owner.Font = value
            End Set
        End Property
    End Class

    ''' <summary>The appearances of an element in its states.</summary>
    Public Class StateAppearances
        Public ReadOnly Property Normal As New Appearance
        Public ReadOnly Property Hovered As New Appearance
        Public ReadOnly Property Pressed As New Appearance
        Public ReadOnly Property Disabled As New Appearance
        Public Sub SetFont(f As Font)
            Normal.Font = f
            Hovered.Font = f
            Pressed.Font = f
            Disabled.Font = f
        End Sub
    End Class
End Namespace

Namespace DevExpress.Utils
    ''' <summary>
    ''' Lacks True, unlike DevExpress's DefaultBoolean (True, False, Default), so the members'
    ''' numbers differ too.
    ''' </summary>
    Public Enum DefaultBoolean
        [False]
        [Default]
    End Enum

    Public Enum Trimming
        [Default]
        EllipsisCharacter
    End Enum

    Public Enum GroupElementLocation
        [Default]
        AfterText
    End Enum
End Namespace

Namespace DevExpress.LookAndFeel
    Public Enum LookAndFeelStyle
        UltraFlat
        Skin
    End Enum

    ''' <summary>The skin settings of a control: names only, nothing is painted from them.</summary>
    Public Class LookAndFeelSettings
        Public Property SkinName As String = ""
        Public Property UseDefaultLookAndFeel As Boolean = True
        Public Property Style As LookAndFeelStyle = LookAndFeelStyle.Skin
    End Class
End Namespace

Namespace DevExpress.Skins
    Public NotInheritable Class SkinManager
        ''' <summary>
        ''' Empty; in DevExpress it lets forms' title bars and borders be drawn with the skin.
        ''' </summary>
        Public Shared Sub EnableFormSkins()
        End Sub
        Public Shared Sub EnableMdiFormSkins()
        End Sub
    End Class
End Namespace

Namespace DevExpress.UserSkins
    Public NotInheritable Class BonusSkins
        ''' <summary>
        ''' Empty; DevExpress registers its bonus skins here.
        ''' </summary>
        Public Shared Sub Register()
        End Sub
    End Class
End Namespace
