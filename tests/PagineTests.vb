Imports System.Reflection
Imports DevExpress.XtraBars.Navigation
Imports DevExpress.XtraGrid.Views.Layout

''' <summary>
''' The pages of the open catalogue as cards (Pages strip, search, favourites), clicked as a user clicks:
''' the real cursor moved onto the point, then the control's mouse event there.
''' </summary>
Public Class PagineTests
    Implements IDisposable
    Private ReadOnly S As New Server

    ''' <summary>Catalogue 101 open, with its PDF and page images (a red X where CCatalogo draws it).</summary>
    Public Sub New()
        File.WriteAllText(S.Dati & "notifiche.json", "[]")
        NuovoDatabase()
        Avvia()
        File.Copy(S.Dati & "cucine-moderne.pdf", MMain.NT.PercorsoCataloghi & "101.pdf", True)
        SuUI(Sub() MMain.NT.EseguiSQL("UPDATE pagine SET immagine=" & Immagine(141, 200, False) & ",immaginepr=" & Immagine(141, 200, True) & " WHERE idserver=101", MMain.Errore))
        SuUI(Sub() MMain.FM.IdCatalogoAttuale = 101)
    End Sub

    ''' <summary>A page image as a blob literal (the OleDb type names are ambiguous here), with or without the X.</summary>
    Private Shared Function Immagine(larghezza As Integer, altezza As Integer, x As Boolean) As String
        Using b As New Bitmap(larghezza, altezza), g As Graphics = Graphics.FromImage(b), ms As New MemoryStream
            g.Clear(Color.Beige)
            If x Then g.FillRectangle(Brushes.Red, b.Width - 26, 2, 24, 24)
            b.Save(ms, Imaging.ImageFormat.Jpeg)
            Return "X'" & BitConverter.ToString(ms.ToArray).Replace("-", "") & "'"
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' FMain's drop-downs are left to the finalizer; left to the end of the run, Mono fails to free
        ' their back buffers on the closed display and the runner exits with an error.
        SuUI(Sub()
                 Campo(Of CCerca)("Cerca").Contenitore?.Dispose()
                 Campo(Of CPreferiti)("Preferiti").Contenitore?.Dispose()
             End Sub)
        Chiudi()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        S.Dispose()
    End Sub

    Private Shared Sub Clic(c As Control, p As Point, Optional evento As String = "OnMouseDown")
        SuUI(Sub()
                 Cursor.Position = c.PointToScreen(p)
                 c.GetType().GetMethod(evento, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)})
             End Sub)
    End Sub

    Friend Shared Sub Premi(b As NavButton, Optional p As TileNavPane = Nothing)
        p = If(p, MMain.FM.TileNavPane1)
        Clic(p, Centro(SuUI(Function() CType(b.GetType.GetField("Bounds", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(b), Rectangle))), "OnMouseClick")
    End Sub

    Private Shared Function Centro(r As Rectangle) As Point
        Return New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2)
    End Function

    ''' <summary>Where the control draws the X: the middle of its red pixels.</summary>
    Private Shared Function Rosso(c As Control) As Point
        Return SuUI(Function()
                        Using b As New Bitmap(c.Width, c.Height)
                            c.DrawToBitmap(b, New Rectangle(Point.Empty, b.Size))
                            Dim l = (From x In Enumerable.Range(0, b.Width) From y In Enumerable.Range(0, b.Height) Let p = b.GetPixel(x, y)
                                     Where p.R > 180 AndAlso p.G < 80 AndAlso p.B < 80 Select New Point(x, y)).ToList
                            Return New Point(CInt(l.Average(Function(p) p.X)), CInt(l.Average(Function(p) p.Y)))
                        End Using
                    End Function)
    End Function

    ''' <summary>The centres of the cards the view shows, by row, as its hit test finds them.</summary>
    Private Shared Function Schede(v As LayoutView) As List(Of Point)
        Return SuUI(Function()
                        Dim l As New List(Of Point)
                        For x As Integer = 0 To v.GridControl.Width Step 5
                            For y As Integer = 0 To v.GridControl.Height Step 5
                                Dim h = v.CalcHitInfo(New Point(x, y))
                                If h.RowHandle = l.Count Then l.Add(Centro(h.HitRect))
                            Next
                        Next
                        Return l
                    End Function)
    End Function

    Private Shared Function Pagina() As Integer
        Return SuUI(Function() MMain.FM.PdfViewer1.CurrentPageNumber)
    End Function

    Private Shared Function Campo(Of T)(nome As String) As T
        Return GetType(FMain).GetField(nome, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(MMain.FM)
    End Function

    <Fact>
    Public Sub PagesStripCardGoesToItsPage()
        Dim lista = Campo(Of CListaPagina)("ListaPagine")
        Premi(MMain.FM.NavButton3, MMain.FM.TileNavPane2)
        Assert.True(SuUI(Function() lista.Visible))
        Dim c = Schede(lista.LayoutView1)
        Assert.Equal(3, c.Count)
        Clic(lista.GridControl1, c(2), "OnMouseMove")
        Assert.Equal(Cursors.Hand, SuUI(Function() lista.GridControl1.Cursor))
        Clic(lista.GridControl1, c(2))
        Assert.Equal(3, Pagina())
    End Sub

    <Fact>
    Public Sub SearchNarrowsThePagesAndGoesToOne()
        Dim cerca = Campo(Of CCerca)("Cerca")
        Premi(MMain.FM.NavButton4)
        Assert.True(SuUI(Function() cerca.Contenitore.Visible))
        SuUI(Sub() cerca.TextEdit1.Text = "linea")
        Assert.Single(Schede(cerca.LayoutView1))
        SuUI(Sub() cerca.TextEdit1.Text = "")
        Assert.Equal(3, Schede(cerca.LayoutView1).Count)
        SuUI(Sub() cerca.TextEdit1.Text = "Cucina")
        Dim c = Schede(cerca.LayoutView1)
        Assert.Equal(2, c.Count)
        Clic(cerca.GridControl1, c(0))
        Assert.Equal(2, Pagina())
        Assert.False(SuUI(Function() cerca.Contenitore.Visible))
    End Sub

    <Fact>
    Public Sub FavouritesAddListGoAndRemoveByTheirX()
        Dim pref = Campo(Of CPreferiti)("Preferiti")
        Dim stato = Function() SuUI(Function() pref.SimpleButton1.Text) & CLng(Valore("SELECT preferita FROM pagine WHERE idserver=101 AND npagina=2"))
        Dim aggiungi As String = MMain.NT.TR("ADDFAVORITE") & "0", togli As String = MMain.NT.TR("REMFAVORITE") & "1"
        SuUI(Sub() MMain.FM.PdfViewer1.CurrentPageNumber = 2)
        Premi(MMain.FM.NavButton6)
        Assert.Equal(aggiungi, stato())
        SuUI(Sub() pref.SimpleButton1.PerformClick())
        Assert.Equal(togli, stato())
        SuUI(Sub() pref.SimpleButton1.PerformClick())
        Assert.Equal(aggiungi, stato())
        SuUI(Sub() pref.SimpleButton1.PerformClick())

        SuUI(Sub() MMain.FM.PdfViewer1.CurrentPageNumber = 1)
        Dim c = Schede(pref.LayoutView1)
        Assert.Single(c)
        Clic(pref.GridControl1, c(0))
        Assert.Equal(2, Pagina())
        Assert.False(SuUI(Function() pref.Contenitore.Visible))

        Premi(MMain.FM.NavButton6)
        Assert.Equal(togli, stato())
        SuUI(Sub() MMain.FM.PdfViewer1.CurrentPageNumber = 1)
        Clic(pref.GridControl1, Rosso(pref.GridControl1))
        Assert.Equal(aggiungi, stato())
        Assert.Empty(Schede(pref.LayoutView1))
        Assert.True(SuUI(Function() pref.Contenitore.Visible))
        Assert.Equal(1, Pagina())

        ' A page wider than its card: the X is found at the corner of the picture, in the card's middle.
        SuUI(Sub() MMain.NT.EseguiSQL("UPDATE pagine SET preferita=1,immaginepr=" & Immagine(400, 141, True) & " WHERE idserver=101 AND npagina=3", MMain.Errore))
        SuUI(Sub() pref.CaricaDati())
        Clic(pref.GridControl1, Rosso(pref.GridControl1))
        Assert.Equal(0L, Valore("SELECT preferita FROM pagine WHERE idserver=101 AND npagina=3"))
    End Sub
End Class
