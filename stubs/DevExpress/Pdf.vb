' Stand-in for the control suite: the PDF viewer. A renderer is not rebuilt: it hands on to
' poppler-utils (pdfinfo for the pages and their sizes, pdftoppm for the page images). It shows one
' page at a time; the mouse wheel moves through the pages, and dragging moves
' a page larger than the view. Loading and rendering need no window, so they work off the UI thread.

Imports DevExpress.StandIn

Namespace DevExpress.XtraPdfViewer
    Public Enum PdfZoomMode
        Custom
        ActualSize
        PageLevel
        FitToWidth
        FitToVisible
    End Enum

    Public Enum PdfNavigationPaneVisibility
        [Default]
        Hidden
    End Enum

    Public Class PdfPopupMenuShowingEventArgs
        Inherits EventArgs
        Public ReadOnly Property ItemLinks As New List(Of Object)
    End Class

    Public Delegate Sub PdfPopupMenuShowingEventHandler(sender As Object, e As PdfPopupMenuShowingEventArgs)

    Public Class PdfViewer
        Inherits Control
        Private Const PixelPerPunto As Single = 96 / 72
        Private Archivio As String
        Private Pagine As New List(Of SizeF)
        Private Pagina As Integer
        Private _zoomMode As PdfZoomMode = PdfZoomMode.PageLevel
        Private _zoom As Single = 100
        Private Scorrimento As Point
        Private Trascina As Point?
        Private ReadOnly Immagini As New Dictionary(Of String, Bitmap)

        Public ReadOnly Property Appearance As StandIn.Appearance
        Public Property HandTool As Boolean
        ''' <summary>
        ''' Only kept: no navigation pane is drawn, whereas DevExpress's viewer shows its side pane
        ''' of bookmarks and thumbnails according to this setting.
        ''' </summary>
        Public Property NavigationPaneInitialVisibility As PdfNavigationPaneVisibility
        ''' <summary>Raised on a right click; the viewer has no menu items of its own.</summary>
        Public Event PopupMenuShowing As PdfPopupMenuShowingEventHandler

        Public Sub New()
            Appearance = New StandIn.Appearance(Me)
            DoubleBuffered = True
            SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub

        Public ReadOnly Property PageCount As Integer
            Get
                Return Pagine.Count
            End Get
        End Property

        Public Property CurrentPageNumber As Integer
            Get
                Return Pagina
            End Get
            Set(value As Integer)
                If PageCount = 0 Then Return
                Pagina = Math.Max(1, Math.Min(value, PageCount))
                Scorrimento = Point.Empty
                Invalidate()
            End Set
        End Property

        Public Property ZoomMode As PdfZoomMode
            Get
                Return _zoomMode
            End Get
            Set(value As PdfZoomMode)
                _zoomMode = value
                Scorrimento = Point.Empty
                Invalidate()
            End Set
        End Property

        ''' <summary>Percent of the page's size at 96 dpi. In a fit mode it reads the zoom that the fit
        ''' gives; setting it switches to a custom zoom.</summary>
        Public Property ZoomFactor As Single
            Get
                If PageCount = 0 Then Return _zoom
                Dim p As SizeF = Pagine(Pagina - 1)
                Dim l As Single = 100 * ClientSize.Width / (p.Width * PixelPerPunto)
                Dim a As Single = 100 * ClientSize.Height / (p.Height * PixelPerPunto)
                Select Case _zoomMode
                    Case PdfZoomMode.PageLevel : Return Math.Min(l, a)
                    Case PdfZoomMode.FitToVisible, PdfZoomMode.FitToWidth : Return l
                    Case PdfZoomMode.ActualSize : Return 100
                End Select
                Return _zoom
            End Get
            Set(value As Single)
                _zoom = Math.Max(5, value)
                ZoomMode = PdfZoomMode.Custom
            End Set
        End Property

        ''' <summary>Throws for a file that pdfinfo can't read.</summary>
        Public Sub LoadDocument(path As String)
            path = path.Replace("\"c, "/"c)
            Dim dimensioni As New List(Of SizeF)
            For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(
                    Poppler("pdfinfo", "-f 1 -l 1000000 """ & path & """"), "Page +\d+ size: +([\d.]+) x ([\d.]+)")
                dimensioni.Add(New SizeF(CSng(Val(m.Groups(1).Value)), CSng(Val(m.Groups(2).Value))))
            Next
            If dimensioni.Count = 0 Then Throw New IO.InvalidDataException("No pages in " & path)
            CloseDocument()
            Archivio = path
            Pagine = dimensioni
            Pagina = 1
        End Sub

        Public Sub CloseDocument()
            Archivio = Nothing
            Pagine = New List(Of SizeF)
            Pagina = 0
            Scorrimento = Point.Empty
            SvuotaCache()
            Invalidate()
        End Sub

        ''' <summary>The page rendered with its largest edge that many pixels long.</summary>
        Public Function CreateBitmap(pageNumber As Integer, largestEdgeLength As Integer) As Bitmap
            Dim base As String = IO.Path.Combine(IO.Path.GetTempPath(), "pdfviewer-" & Guid.NewGuid.ToString("N"))
            Poppler("pdftoppm", String.Format("-png -f {0} -l {0} -scale-to {1} -singlefile ""{2}"" ""{3}""", pageNumber, largestEdgeLength, Archivio, base))
            Try
                Using b As New Bitmap(base & ".png")
                    Return New Bitmap(b)
                End Using
            Finally
                IO.File.Delete(base & ".png")
            End Try
        End Function

        ''' <summary>The printer is a device this machine lacks: the pages are shown as they would print.</summary>
        Public Sub Print()
            If PageCount = 0 Then Return
            Using anteprima As New Form With {.Text = IO.Path.GetFileName(Archivio), .Size = New Size(700, 800), .StartPosition = FormStartPosition.CenterParent}
                Dim pagine As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.Gray}
                For n As Integer = 1 To PageCount
                    pagine.Controls.Add(New PictureBox With {.Image = CreateBitmap(n, 600), .SizeMode = PictureBoxSizeMode.AutoSize, .Margin = New Padding(10)})
                Next
                anteprima.Controls.Add(pagine)
                anteprima.ShowDialog(FindForm())
            End Using
        End Sub

        Private Shared Function Poppler(programma As String, argomenti As String) As String
            Dim si As New ProcessStartInfo(programma, argomenti) With {.UseShellExecute = False, .CreateNoWindow = True,
                .RedirectStandardOutput = True, .RedirectStandardError = True}
            Using p As Process = Process.Start(si)
                Dim errori As Threading.Tasks.Task(Of String) = p.StandardError.ReadToEndAsync()
                Dim uscita As String = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                If p.ExitCode <> 0 Then Throw New IO.IOException(programma & ": " & errori.Result)
                Return uscita
            End Using
        End Function

        Private Sub SvuotaCache()
            For Each b As Bitmap In Immagini.Values
                b.Dispose()
            Next
            Immagini.Clear()
        End Sub

        ''' <summary>The current page at the current zoom, rendered once and kept.</summary>
        Private Function Immagine() As Bitmap
            Dim p As SizeF = Pagine(Pagina - 1)
            Dim lato As Integer = Math.Max(1, CInt(Math.Max(p.Width, p.Height) * PixelPerPunto * ZoomFactor / 100))
            Dim chiave As String = Pagina & "/" & lato
            If Not Immagini.ContainsKey(chiave) Then
                If Immagini.Count >= 8 Then SvuotaCache()
                Immagini(chiave) = CreateBitmap(Pagina, lato)
            End If
            Return Immagini(chiave)
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If PageCount = 0 OrElse ClientSize.Width = 0 OrElse ClientSize.Height = 0 Then Return
            Dim img As Bitmap = Immagine()
            Dim x As Integer = If(img.Width < ClientSize.Width, (ClientSize.Width - img.Width) \ 2, -Scorrimento.X)
            Dim y As Integer = If(img.Height < ClientSize.Height, (ClientSize.Height - img.Height) \ 2, -Scorrimento.Y)
            e.Graphics.DrawImage(img, x, y, img.Width, img.Height)
        End Sub

        ''' <summary>Moves a page larger than the view; False when it can't move that way.</summary>
        Private Function Scorri(dx As Integer, dy As Integer) As Boolean
            Dim img As Bitmap = Immagine()
            Dim nuovo As New Point(Math.Max(0, Math.Min(Scorrimento.X + dx, img.Width - ClientSize.Width)),
                                   Math.Max(0, Math.Min(Scorrimento.Y + dy, img.Height - ClientSize.Height)))
            If nuovo = Scorrimento Then Return False
            Scorrimento = nuovo
            Invalidate()
            Return True
        End Function

        ''' <summary>Down (1) or up (-1): scrolls a page taller than the view, then turns it.</summary>
        Private Sub Sfoglia(verso As Integer)
            If PageCount > 0 AndAlso Not Scorri(0, verso * ClientSize.Height \ 4) Then CurrentPageNumber = Pagina + verso
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            Sfoglia(If(e.Delta > 0, -1, 1))
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            If e.Button = MouseButtons.Left AndAlso HandTool Then Trascina = e.Location
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If Trascina.HasValue AndAlso PageCount > 0 Then
                Scorri(Trascina.Value.X - e.X, Trascina.Value.Y - e.Y)
                Trascina = e.Location
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            Trascina = Nothing
            If e.Button = MouseButtons.Right Then RaiseEvent PopupMenuShowing(Me, New PdfPopupMenuShowingEventArgs)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then SvuotaCache()
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
