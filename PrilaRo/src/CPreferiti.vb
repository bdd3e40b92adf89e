' Shows the current catalog's favourite pages as cards in a layout grid and lets the user toggle
' the favourite flag of the page currently shown. CaricaDati reloads the grid and sets
' NeiPreferiti and the button caption from the pagine table. The button click and the remove
' hotspot on a card both update preferita and then call CaricaDati, so the caption follows the
' stored flag. Clicking a card moves FM.PdfViewer1 to that page.
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Layout
Imports DevExpress.XtraGrid.Views.Layout.ViewInfo
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Base.ViewInfo


Public Class CPreferiti
    ''' <summary>
    ''' Drop-down hosting this control; a click on a card closes it, so it must be assigned before
    ''' cards can be clicked.
    ''' </summary>
    Public Contenitore As ToolStripDropDown
    ''' <summary>
    ''' True when the current page has preferita=1, as found by the last CaricaDati; it decides
    ''' whether the button clears or sets the flag.
    ''' </summary>
    Public NeiPreferiti As Boolean = False

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata InitializeComponent.
        Me.Panel1.Left = 0
        Me.Panel1.Top = 0
        Me.Height = Me.Panel1.Height
        Me.Width = Me.Panel1.Width

        ' Default caption, replaced by CaricaDati once the current page is checked.
        Me.SimpleButton1.Text = NT.TR("ADDFAVORITE")

    End Sub

    Private Sub LayoutView1_MouseDown(sender As Object, e As MouseEventArgs) Handles LayoutView1.MouseDown
        Dim view As DevExpress.XtraGrid.Views.Layout.LayoutView = sender
        Dim pt As Point = view.GridControl.PointToClient(MousePosition)
        Dim info As LayoutViewHitInfo = view.CalcHitInfo(pt)

        If info.InFieldValue = True Then
            Dim dr As DataRow = view.GetDataRow(info.RowHandle)
            Dim u() As Byte
            ' The stored image bytes are decoded only to read the image's aspect ratio and are
            ' disposed right after.
            u = dr.Item("immaginepr")
            Dim ms As New System.IO.MemoryStream(u)
            Dim img As Image = New Bitmap(ms)

            ' The 30 is a 15-pixel margin on each side. For example, a 230x130 field gives a ratio
            ' of 200/100 = 2.0.
            Dim RapportoCampo As Single = (info.HitField.Bounds.Width - 30) / (info.HitField.Bounds.Height - 30)
            Dim RapportoImmagine As Single = img.Width / img.Height
            img.Dispose()
            ms.Dispose()

            Dim w, h As Single
            Dim x2, y2 As Integer
            w = 0
            h = 0
            ' If the image is relatively taller than the field, it is fitted to the height. For
            ' example, a 100x100 image (ratio 1 < 2) gives h=100, w=100, x2=115, y2=15.
            If RapportoImmagine < RapportoCampo Then
                'VERTICALE
                h = info.HitField.Bounds.Height - 30
                w = CInt(h * RapportoImmagine)
                x2 = 15 + w
                y2 = 15
            Else
                'ORIZZONTALE
                w = info.HitField.Bounds.Width - 30
                h = CInt(w / RapportoImmagine)
                x2 = 15 + w
                y2 = 15 + (info.HitField.Bounds.Height - 30) / 2 - h / 2
            End If


            ' The remove hotspot is a 25x25 square at the top-right corner of the fitted image,
            ' relative to HitRect. In the example above it spans x 90–115 and y 15–40.
            If info.HitPoint.X - info.HitRect.Location.X >= x2 - 25 And info.HitPoint.X - info.HitRect.Location.X <= x2 Then
                If info.HitPoint.Y - info.HitRect.Location.Y >= y2 And info.HitPoint.Y - info.HitRect.Location.Y <= y2 + 25 Then
                    ' Clears the flag for the clicked card and reloads, then exits without
                    ' navigating.
                    NT.EseguiSQL("UPDATE pagine set preferita =0 WHERE idserver=" & dr.Item("idserver") & " AND npagina=" & dr.Item("npagina"), Errore)
                    CaricaDati()
                    Exit Sub
                End If
            End If
            FM.PdfViewer1.CurrentPageNumber = dr.Item("npagina")
        End If
        If info.InCard Then
            Dim dr As DataRow = view.GetDataRow(info.RowHandle)
            FM.PdfViewer1.CurrentPageNumber = dr.Item("npagina")
            Contenitore.Close()
        End If


    End Sub

    Public Sub CaricaDati()
        ' Grid rows are the flagged pages of the current catalog in page order.
        GridControl1.DataSource = NT.Tabella("SELECT * FROM pagine WHERE idserver=" & FM.IdCatalogoAttuale & " AND preferita=1 ORDER BY npagina")
        Dim dt As DataTable = NT.Tabella("SELECT npagina FROM pagine WHERE idserver=" & FM.IdCatalogoAttuale & " and npagina=" & FM.PdfViewer1.CurrentPageNumber & " AND preferita=1")
        If dt.Rows.Count = 0 Then
            NeiPreferiti = False
            Me.SimpleButton1.Text = NT.TR("ADDFAVORITE")
        Else
            NeiPreferiti = True
            Me.SimpleButton1.Text = NT.TR("REMFAVORITE")
        End If

    End Sub

    Private Sub LayoutView1_MouseMove(sender As Object, e As MouseEventArgs) Handles LayoutView1.MouseMove
        Dim view As DevExpress.XtraGrid.Views.Layout.LayoutView = sender
        Dim pt As Point = view.GridControl.PointToClient(MousePosition)
        Dim info As LayoutViewHitInfo = view.CalcHitInfo(pt)
        ' The hand cursor marks cards as clickable.
        If info.InCard Then
            GridControl1.Cursor = Cursors.Hand
        Else
            GridControl1.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        ' Toggles using the state from the last CaricaDati; the reload then updates NeiPreferiti
        ' and the caption.
        If NeiPreferiti Then
            NT.EseguiSQL("UPDATE pagine set preferita =0 WHERE idserver=" & FM.IdCatalogoAttuale & " AND npagina=" & FM.PdfViewer1.CurrentPageNumber, Errore)
        Else
            NT.EseguiSQL("UPDATE pagine set preferita =1 WHERE idserver=" & FM.IdCatalogoAttuale & " AND npagina=" & FM.PdfViewer1.CurrentPageNumber, Errore)
        End If
        CaricaDati()
    End Sub
End Class
