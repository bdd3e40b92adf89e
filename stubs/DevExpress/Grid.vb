' Stand-in for the control suite: the grid with its card layout view.

Imports DevExpress.StandIn

Namespace DevExpress.XtraLayout
    Public Enum SizeConstraintsType
        [Default]
        SupportHorzAlignment
        Custom
    End Enum

    Public Class BaseLayoutItem
        Inherits StandIn.InitComponent
        Public Property Location As Point
        Public Property Size As Size
        Public Property MinSize As Size
        Public Property MaxSize As Size
        Public Property TextSize As Size
        Public Property TextVisible As Boolean = True
        Public Property SizeConstraintsType As SizeConstraintsType
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Base
    Public Enum ShowFilterPanelMode
        [Default]
        ShowAlways
        Never
    End Enum

    Public Class BaseView
        Inherits InitComponent
        Public Property GridControl As GridControl
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Grid
    Public Class GridView
        Inherits Base.BaseView
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Columns
    Public Class ColumnOptions
        Public Property AllowSort As Utils.DefaultBoolean = Utils.DefaultBoolean.Default
    End Class

    Public Class LayoutViewColumn
        Inherits Component
        Public Property Name As String
        Public Property Caption As String
        Public Property FieldName As String
        Public Property ColumnEdit As XtraEditors.Repository.RepositoryItem
        Public Property LayoutViewField As Views.Layout.LayoutViewField
        Public ReadOnly Property OptionsColumn As New ColumnOptions
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Layout
    Public Enum LayoutViewMode
        SingleRecord
        Row
        Column
        MultiRow
        MultiColumn
        Carousel
    End Enum

    Public Class LayoutViewField
        Inherits XtraLayout.BaseLayoutItem
        Public Property EditorPreferredWidth As Integer
        Public Property Bounds As Rectangle
    End Class

    Public Class ItemTextOptions
        Public Property TextToControlDistance As Integer
    End Class

    Public Class LayoutViewCard
        Inherits InitComponent
        Public Property Text As String
        Public Property CustomizationFormText As String
        Public Property GroupBordersVisible As Boolean = True
        Public Property HeaderButtonsLocation As Utils.GroupElementLocation
        Public ReadOnly Property Items As New List(Of XtraLayout.BaseLayoutItem)
        Public ReadOnly Property OptionsItemText As New ItemTextOptions
    End Class

    Public Class LayoutViewCustomizationOptions
        Public Property AllowFilter As Boolean = True
        Public Property AllowSort As Boolean = True
    End Class

    Public Class LayoutViewFilterOptions
        Public Property AllowColumnMRUFilterList As Boolean = True
        Public Property AllowFilterEditor As Boolean = True
    End Class

    Public Class LayoutViewFindOptions
        Public Property AllowFindPanel As Boolean = True
        Public Property ShowClearButton As Boolean = True
        Public Property ShowCloseButton As Boolean = True
        Public Property ShowFindButton As Boolean = True
    End Class

    Public Class LayoutViewOptionsView
        Public Property ShowCardBorderIfCaptionHidden As Boolean = True
        Public Property ShowCardCaption As Boolean = True
        Public Property ShowHeaderPanel As Boolean = True
        Public Property ShowFilterPanelMode As Base.ShowFilterPanelMode
        Public Property ViewMode As LayoutViewMode = LayoutViewMode.SingleRecord
    End Class

    Public Class LayoutView
        Inherits Base.BaseView
        Public Property CardMinSize As Size
        Public Property TemplateCard As LayoutViewCard
        Public ReadOnly Property Columns As New List(Of Columns.LayoutViewColumn)
        Public ReadOnly Property OptionsCustomization As New LayoutViewCustomizationOptions
        Public ReadOnly Property OptionsFilter As New LayoutViewFilterOptions
        Public ReadOnly Property OptionsFind As New LayoutViewFindOptions
        Public ReadOnly Property OptionsView As New LayoutViewOptionsView
        Public Event MouseDown As MouseEventHandler
        Public Event MouseMove As MouseEventHandler
        Public Function CalcHitInfo(pt As Point) As ViewInfo.LayoutViewHitInfo
            Return New ViewInfo.LayoutViewHitInfo
        End Function
        Public Function GetDataRow(rowHandle As Integer) As DataRow
            Return Nothing
        End Function
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Layout.ViewInfo
    Public Class LayoutViewHitInfo
        Public Property InCard As Boolean
        Public Property InFieldValue As Boolean
        Public Property RowHandle As Integer = -1
        Public Property Column As Columns.LayoutViewColumn
        Public Property HitField As LayoutViewField
        Public Property HitPoint As Point
        Public Property HitRect As Rectangle
    End Class
End Namespace

Namespace DevExpress.XtraGrid
    Public Class GridControl
        Inherits InitPanel
        Public Property MainView As Views.Base.BaseView
        Public Property MenuManager As Object
        Public Property DataSource As Object
        Public ReadOnly Property LookAndFeel As New LookAndFeel.LookAndFeelSettings
        Public ReadOnly Property RepositoryItems As New List(Of XtraEditors.Repository.RepositoryItem)
        Public ReadOnly Property ViewCollection As New List(Of Views.Base.BaseView)
    End Class
End Namespace
