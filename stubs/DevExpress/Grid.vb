' Stand-in for the control suite: the grid with its card layout view. The grid shows the rows of its
' DataSource (a DataTable, through its DefaultView, so that a RowFilter narrows them) as cards with the
' picture of the column's field, side by side (Row) or stacked (Column), with a scroll bar when they
' don't fit; the view raises the grid's mouse events and hit-tests that layout.

Imports DevExpress.StandIn

Namespace DevExpress.XtraLayout
    Public Enum SizeConstraintsType
        [Default]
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
        ''' <summary>
        ''' Never read: the grid draws a field's bytes as a picture whatever editor is set, and
        ''' RepositoryItemPictureEdit.ShowMenu shows no menu, unlike DevExpress, where the column's
        ''' editor draws and edits the value.
        ''' </summary>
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
        ''' <summary>
        ''' OptionsCustomization, OptionsFilter and OptionsFind are only stored: no sort, filter
        ''' editor or find panel is offered here, as DevExpress would offer when they are True.
        ''' </summary>
        Public ReadOnly Property OptionsCustomization As New LayoutViewCustomizationOptions
        Public ReadOnly Property OptionsFilter As New LayoutViewFilterOptions
        Public ReadOnly Property OptionsFind As New LayoutViewFindOptions
        Public ReadOnly Property OptionsView As New LayoutViewOptionsView
        Public Event MouseDown As MouseEventHandler
        Public Event MouseMove As MouseEventHandler
        Friend Const Spazio As Integer = 6
        ''' <summary>Room left around the picture inside its field.</summary>
        Friend Const Margine As Integer = 15

        Friend Sub OnMouse(giu As Boolean, e As MouseEventArgs)
            If giu Then RaiseEvent MouseDown(Me, e) Else RaiseEvent MouseMove(Me, e)
        End Sub

        ''' <summary>The card's size: its field's (Size within MinSize and MaxSize), at least CardMinSize; the field fills the card.</summary>
        Friend Function Scheda() As Size
            Dim f As LayoutViewField = Columns(0).LayoutViewField
            Dim w As Integer = Math.Max(f.Size.Width, f.MinSize.Width), h As Integer = Math.Max(f.Size.Height, f.MinSize.Height)
            If f.MaxSize.Width > 0 Then w = Math.Min(w, f.MaxSize.Width)
            If f.MaxSize.Height > 0 Then h = Math.Min(h, f.MaxSize.Height)
            Return New Size(Math.Max(w, CardMinSize.Width), Math.Max(h, CardMinSize.Height))
        End Function

        Friend ReadOnly Property InRiga As Boolean
            Get
                ' Only Row lays cards side by side; SingleRecord, the default, stacks all cards
                ' like Column here, whereas DevExpress shows one card at a time in that mode.
                Return OptionsView.ViewMode = LayoutViewMode.Row
            End Get
        End Property

        ''' <summary>The card of a row, in the grid's client coordinates, moved by the scroll bar.</summary>
        Friend Function Rettangolo(riga As Integer) As Rectangle
            Dim c As Size = Scheda()
            If InRiga Then Return New Rectangle(Spazio + riga * (c.Width + Spazio) - GridControl.Scorrimento, Spazio, c.Width, c.Height)
            Return New Rectangle(Spazio, Spazio + riga * (c.Height + Spazio) - GridControl.Scorrimento, c.Width, c.Height)
        End Function

        ''' <summary>The picture zoomed into the field less its margins, at the left and in the middle vertically:
        ''' where CPreferiti's hit test of the X drawn on a favourite's picture looks for it.</summary>
        Friend Shared Function Figura(campo As Rectangle, img As Size) As Rectangle
            Dim r As Rectangle = Rectangle.Inflate(campo, -Margine, -Margine)
            Dim k As Double = Math.Min(r.Width / img.Width, r.Height / img.Height)
            Dim h As Integer = CInt(img.Height * k)
            Return New Rectangle(r.X, r.Y + (r.Height - h) \ 2, CInt(img.Width * k), h)
        End Function

        ''' <summary>The field fills the card, so a point in a card is in its field's value.</summary>
        Public Function CalcHitInfo(pt As Point) As ViewInfo.LayoutViewHitInfo
            Dim info As New ViewInfo.LayoutViewHitInfo With {.HitPoint = pt}
            Dim righe As DataView = GridControl.Righe
            If righe Is Nothing Then Return info
            For i As Integer = 0 To righe.Count - 1
                Dim r As Rectangle = Rettangolo(i)
                If r.Contains(pt) Then
                    info.InCard = True
                    info.InFieldValue = True
                    info.RowHandle = i
                    info.HitRect = r
                    info.HitField = Columns(0).LayoutViewField
                    info.HitField.Bounds = New Rectangle(Point.Empty, r.Size)
                    Exit For
                End If
            Next
            Return info
        End Function

        Public Function GetDataRow(rowHandle As Integer) As DataRow
            Dim righe As DataView = GridControl.Righe
            If righe Is Nothing OrElse rowHandle < 0 OrElse rowHandle >= righe.Count Then Return Nothing
            Return righe(rowHandle).Row
        End Function
    End Class
End Namespace

Namespace DevExpress.XtraGrid.Views.Layout.ViewInfo
    Public Class LayoutViewHitInfo
        Public Property InCard As Boolean
        Public Property InFieldValue As Boolean
        Public Property RowHandle As Integer = -1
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
        Public ReadOnly Property LookAndFeel As New LookAndFeel.LookAndFeelSettings
        Public ReadOnly Property RepositoryItems As New List(Of XtraEditors.Repository.RepositoryItem)
        Public ReadOnly Property ViewCollection As New List(Of Views.Base.BaseView)
        Private _dataSource As Object
        Friend Righe As DataView
        Private ReadOnly BarraO As New HScrollBar With {.Dock = DockStyle.Bottom, .Visible = False}
        Private ReadOnly BarraV As New VScrollBar With {.Dock = DockStyle.Right, .Visible = False}

        Public Sub New()
            ' Not double-buffered: FMain's drop-downs are finalized with the grid in them, and Mono then
            ' frees a back buffer on a closed display, which ends the process.
            BackColor = Color.FromArgb(59, 62, 77)
            Controls.Add(BarraO)
            Controls.Add(BarraV)
            AddHandler BarraO.ValueChanged, Sub() Invalidate()
            AddHandler BarraV.ValueChanged, Sub() Invalidate()
        End Sub

        ''' <summary>A DataTable is shown through its DefaultView, so a RowFilter set there narrows the cards.</summary>
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                If Righe IsNot Nothing Then RemoveHandler Righe.ListChanged, AddressOf Dispone
                _dataSource = value
                ' Only a DataTable yields cards; any other source, such as a list or a DataView,
                ' leaves Righe Nothing and the grid empty, whereas DevExpress binds lists and
                ' other list sources too.
                Righe = TryCast(value, DataTable)?.DefaultView
                If Righe IsNot Nothing Then AddHandler Righe.ListChanged, AddressOf Dispone
                BarraO.Value = 0
                BarraV.Value = 0
                Dispone()
            End Set
        End Property

        Private ReadOnly Property Vista As Views.Layout.LayoutView
            Get
                Dim v As Views.Layout.LayoutView = TryCast(MainView, Views.Layout.LayoutView)
                ' The designer sets the grid's size before the view has its column.
                If v Is Nothing OrElse v.Columns.Count = 0 OrElse v.Columns(0).LayoutViewField Is Nothing Then Return Nothing
                Return v
            End Get
        End Property

        Private ReadOnly Property Barra As ScrollBar
            Get
                If Vista.InRiga Then Return BarraO Else Return BarraV
            End Get
        End Property

        Friend ReadOnly Property Scorrimento As Integer
            Get
                Return If(Barra.Visible, Barra.Value, 0)
            End Get
        End Property

        ''' <summary>Shows the scroll bar of the view's direction when the cards go past the grid.</summary>
        Private Sub Dispone(Optional sender As Object = Nothing, Optional e As ListChangedEventArgs = Nothing)
            If Vista Is Nothing Then Return
            Dim passo As Integer = If(Vista.InRiga, Vista.Scheda().Width, Vista.Scheda().Height) + Views.Layout.LayoutView.Spazio
            Dim totale As Integer = If(Righe Is Nothing, 0, Righe.Count) * passo + Views.Layout.LayoutView.Spazio
            Dim visto As Integer = If(Vista.InRiga, ClientSize.Width, ClientSize.Height)
            Dim b As ScrollBar = Barra
            ' Visible reads False while the grid is hidden, so the need is kept apart.
            Dim serve As Boolean = totale > visto
            b.Visible = serve
            If serve Then
                b.Maximum = totale - 1
                b.LargeChange = Math.Max(1, visto)
                b.SmallChange = Math.Max(1, passo \ 4)
                b.Value = Math.Min(b.Value, totale - visto)
            End If
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            Dispone()
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If Vista Is Nothing OrElse Not Barra.Visible Then Return
            Dim b As ScrollBar = Barra
            b.Value = Math.Max(0, Math.Min(b.Maximum - b.LargeChange + 1, b.Value - Math.Sign(e.Delta) * b.SmallChange * 2))
        End Sub

        ''' <summary>The view raises the grid's mouse events, with itself as sender.</summary>
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If Vista IsNot Nothing Then Vista.OnMouse(True, e)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If Vista IsNot Nothing Then Vista.OnMouse(False, e)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Vista Is Nothing OrElse Righe Is Nothing Then Return
            For i As Integer = 0 To Righe.Count - 1
                Dim r As Rectangle = Vista.Rettangolo(i)
                If Not r.IntersectsWith(ClientRectangle) Then Continue For
                Using br As New SolidBrush(Color.FromArgb(78, 82, 99))
                    e.Graphics.FillRectangle(br, r)
                End Using
                ' Only the first column is drawn, and only as a picture from a Byte() value; card
                ' captions and field texts are not drawn whatever OptionsView and TextVisible say,
                ' unlike DevExpress.
                Dim dati As Byte() = TryCast(Righe(i)(Vista.Columns(0).FieldName), Byte())
                If dati Is Nothing Then Continue For
                Using ms As New IO.MemoryStream(dati), img As Image = Image.FromStream(ms)
                    e.Graphics.DrawImage(img, Views.Layout.LayoutView.Figura(r, img.Size))
                End Using
            Next
        End Sub
    End Class
End Namespace
