' Stand-in for the control suite: the accordion, groups of elements that can be clicked. Elements are
' drawn one under the other (a group's own elements while it is expanded), their text with the marks
' <br> (line break), <size=N> and <color=NAME>; it scrolls when they don't fit. A click on an enabled
' item raises ElementClick, a click on a group header expands or collapses it.

Imports System.Linq
Imports System.Text.RegularExpressions
Imports DevExpress.StandIn

Namespace DevExpress.XtraBars.Navigation
    Public Enum ElementStyle
        Group
        Item
    End Enum

    Public Enum ScrollBarMode
        [Default]
    End Enum

    Public Class ElementClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Element As AccordionControlElement
        Public Sub New(element As AccordionControlElement)
            Me.Element = element
        End Sub
    End Class

    Public Delegate Sub ElementClickEventHandler(sender As Object, e As ElementClickEventArgs)

    ''' <summary>Elements of the control or of a group; a change repaints the control.</summary>
    Public Class AccordionElementCollection
        Inherits List(Of AccordionControlElement)
        Friend Owner As AccordionControl
        Public Shadows Function Add() As AccordionControlElement
            Dim el As New AccordionControlElement
            el.Elements.Owner = Owner
            MyBase.Add(el)
            Owner?.Cambiato()
            Return el
        End Function
        Public Shadows Function Remove(el As AccordionControlElement) As Boolean
            Remove = MyBase.Remove(el)
            Owner?.Cambiato()
        End Function
        Public Shadows Sub Clear()
            MyBase.Clear()
            Owner?.Cambiato()
        End Sub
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
        ''' <summary>
        ''' This stub stores AllowItemSelection without reading it and never keeps a clicked item
        ''' highlighted, unlike DevExpress, where enabling it leaves the clicked item shown as
        ''' selected.
        ''' </summary>
        Public Property AllowItemSelection As Boolean
        Public Property GroupHeight As Integer
        Public Property ItemHeight As Integer
        Public Property ScrollBarMode As ScrollBarMode
        Public ReadOnly Property Appearance As New AccordionAppearances
        ''' <summary>
        ''' LookAndFeel is never read here: this stub paints fixed dark colours, set in New and in
        ''' OnPaint, instead of taking them from a skin as DevExpress does.
        ''' </summary>
        Public ReadOnly Property LookAndFeel As New LookAndFeel.LookAndFeelSettings
        Public ReadOnly Property Elements As New AccordionElementCollection
        Public Event ElementClick As ElementClickEventHandler
        Private Aggiornamento As Integer
        ' Where each shown element was drawn at the last paint (unscrolled coordinates).
        Private ReadOnly Posti As New List(Of Tuple(Of AccordionControlElement, Rectangle))
        Private Sopra As AccordionControlElement

        Public Sub New()
            Elements.Owner = Me
            AutoScroll = True
            DoubleBuffered = True
            BackColor = Color.FromArgb(37, 37, 38)
            ForeColor = Color.White
        End Sub
        Public Function AddGroup() As AccordionControlElement
            Return Elements.Add()
        End Function
        Public Sub BeginUpdate()
            Aggiornamento += 1
        End Sub
        Public Sub EndUpdate()
            Aggiornamento = Math.Max(0, Aggiornamento - 1)
            Cambiato()
        End Sub
        Friend Sub Cambiato()
            If Aggiornamento = 0 Then Invalidate()
        End Sub

        ''' <summary>The element's appearances in its state, most particular first: its own, the groups', the control's.</summary>
        Private Function Aspetti(el As AccordionControlElement) As List(Of StandIn.Appearance)
            Dim stato As Func(Of StateAppearances, StandIn.Appearance) =
                Function(s) If(Not el.Enabled, s.Disabled, If(el Is Sopra, s.Hovered, s.Normal))
            Dim a As New List(Of StandIn.Appearance) From {stato(el.Appearance), el.Appearance.Normal}
            If el.Style = ElementStyle.Group Then a.AddRange({stato(Appearance.Group), Appearance.Group.Normal})
            a.Add(Appearance.AccordionControl)
            Return a
        End Function

        ''' <summary>The lines of the element's text; a line takes the size and colour set before its text.</summary>
        Private Function Linee(el As AccordionControlElement) As List(Of Tuple(Of String, Font, Color))
            Dim a As List(Of StandIn.Appearance) = Aspetti(el)
            Dim f As Font = If(a.Select(Function(x) x.Font).FirstOrDefault(Function(x) x IsNot Nothing), Font)
            Dim c As Color = a.Select(Function(x) x.ForeColor).FirstOrDefault(Function(x) Not x.IsEmpty)
            If c.IsEmpty Then c = If(el.Enabled, ForeColor, Color.Gray)
            Dim righe As New List(Of Tuple(Of String, Font, Color))
            Dim riga As String = "", fc As Font = f, cc As Color = c, fr As Font = f, cr As Color = c
            For Each p As String In Regex.Split(If(el.Text, ""), "(<[^>]*>)")
                Dim m As Match = Regex.Match(p, "^<(/?\w+)=?([^>]*)>$")
                If Not m.Success Then
                    If riga = "" Then fr = fc : cr = cc
                    riga &= p
                    Continue For
                End If
                Select Case m.Groups(1).Value.ToLower
                    Case "br" : righe.Add(Tuple.Create(riga, fr, cr)) : riga = "" : fr = fc : cr = cc
                    Case "size" : fc = New Font(f.FontFamily, CSng(Val(m.Groups(2).Value)), f.Style)
                    Case "color" : cc = ColorTranslator.FromHtml(m.Groups(2).Value)
                End Select
            Next
            righe.Add(Tuple.Create(riga, fr, cr))
            Return righe
        End Function

        Private Function Rientro(el As AccordionControlElement) As Integer
            Return If(el.Style = ElementStyle.Group, 10, 22)
        End Function

        Private Sub Disponi(lista As AccordionElementCollection, ByRef y As Integer, g As Graphics)
            For Each el As AccordionControlElement In lista
                Dim h As Single = 8
                For Each l As Tuple(Of String, Font, Color) In Linee(el)
                    h += g.MeasureString(l.Item1, l.Item2, DisplayRectangle.Width - Rientro(el) - 20).Height
                Next
                Dim minimo As Integer = If(el.Height > 0, el.Height, If(el.Style = ElementStyle.Group, GroupHeight, ItemHeight))
                Posti.Add(Tuple.Create(el, New Rectangle(0, y, DisplayRectangle.Width, Math.Max(minimo, CInt(h)))))
                y += Posti(Posti.Count - 1).Item2.Height
                If el.Expanded Then Disponi(el.Elements, y, g)
            Next
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Posti.Clear()
            Dim alto As Integer = 0
            Disponi(Elements, alto, e.Graphics)
            If AutoScrollMinSize.Height <> alto Then AutoScrollMinSize = New Size(0, alto)
            e.Graphics.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y)
            For Each p As Tuple(Of AccordionControlElement, Rectangle) In Posti
                Dim el As AccordionControlElement = p.Item1, r As Rectangle = p.Item2
                Dim gruppo As Boolean = el.Style = ElementStyle.Group
                Dim fondo As Color = Aspetti(el).Select(Function(x) x.BackColor).FirstOrDefault(Function(x) Not x.IsEmpty)
                If fondo.IsEmpty AndAlso el.Enabled AndAlso el Is Sopra Then fondo = Color.FromArgb(64, 64, 64)
                If fondo.IsEmpty AndAlso gruppo Then fondo = Color.FromArgb(50, 50, 50)
                If Not fondo.IsEmpty Then
                    Using b As New SolidBrush(fondo)
                        e.Graphics.FillRectangle(b, r)
                    End Using
                End If
                Dim righe As List(Of Tuple(Of String, Font, Color)) = Linee(el)
                Dim larghezza As Integer = r.Width - Rientro(el) - 20
                Dim y As Single = r.Y + (r.Height - righe.Sum(Function(l) e.Graphics.MeasureString(l.Item1, l.Item2, larghezza).Height)) / 2
                For Each l As Tuple(Of String, Font, Color) In righe
                    Dim h As Single = e.Graphics.MeasureString(l.Item1, l.Item2, larghezza).Height
                    Using b As New SolidBrush(l.Item3)
                        e.Graphics.DrawString(l.Item1, l.Item2, b, New RectangleF(r.X + Rientro(el), y, larghezza, h))
                    End Using
                    y += h
                Next
                If gruppo Then
                    ' The arrow: down while expanded, right while collapsed.
                    Dim cx As Integer = r.Right - 14, cy As Integer = r.Y + r.Height \ 2
                    Dim punte() As Point = If(el.Expanded, {New Point(cx - 5, cy - 2), New Point(cx + 5, cy - 2), New Point(cx, cy + 3)},
                                                           {New Point(cx - 2, cy - 5), New Point(cx - 2, cy + 5), New Point(cx + 3, cy)})
                    Using b As New SolidBrush(righe(0).Item3)
                        e.Graphics.FillPolygon(b, punte)
                    End Using
                End If
            Next
        End Sub

        Private Function ElementoIn(pt As Point) As AccordionControlElement
            pt.Offset(-AutoScrollPosition.X, -AutoScrollPosition.Y)
            Return Posti.Where(Function(p) p.Item2.Contains(pt)).Select(Function(p) p.Item1).FirstOrDefault()
        End Function

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim el As AccordionControlElement = ElementoIn(e.Location)
            If el IsNot Sopra Then Sopra = el : Invalidate()
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            Sopra = Nothing
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            Dim el As AccordionControlElement = ElementoIn(e.Location)
            If el Is Nothing OrElse Not el.Enabled Then Exit Sub
            ' In this stub a click on a group only expands or collapses it and raises no
            ' ElementClick, unlike DevExpress, which raises ElementClick for groups too. Handlers
            ' there commonly return early when e.Element.Style is Group.
            If el.Style = ElementStyle.Group Then
                el.Expanded = Not el.Expanded
                Invalidate()
            Else
                RaiseEvent ElementClick(Me, New ElementClickEventArgs(el))
            End If
        End Sub
    End Class
End Namespace
