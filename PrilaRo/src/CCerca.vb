Imports DevExpress.XtraGrid.Views.Layout.ViewInfo

''' <summary>
''' La ricerca nel catalogo aperto: il testo scritto in TextEdit1 restringe le schede alle pagine i cui
''' testi lo contengono; un clic su una scheda va a quella pagina e chiude la tendina.
''' </summary>
Public Class CCerca
    ''' <summary>
    ''' Must be set before a card is clicked, since clicking a card closes it.
    ''' </summary>
    Public Contenitore As ToolStripDropDown

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' The control takes the panel's size so its host shows only the panel.
        Me.Panel1.Left = 0
        Me.Panel1.Top = 0
        Me.Height = Me.Panel1.Height
        Me.Width = Me.Panel1.Width

    End Sub

    ''' <summary>
    ''' An empty text shows every page. The text is matched literally: quotes and the LIKE wildcards are
    ''' escaped.
    ''' </summary>
    Private Sub TextEdit1_TextChanged(sender As Object, e As EventArgs) Handles TextEdit1.TextChanged
        Dim dt As DataTable = GridControl1.DataSource
        If IsNothing(dt) Then Exit Sub
        Dim testo As String = ""
        For Each c As Char In TextEdit1.Text
            If c = "'"c Then
                testo &= "''"
            ElseIf "*%[]".Contains(c) Then
                testo &= "[" & c & "]"
            Else
                testo &= c
            End If
        Next
        If testo = "" Then
            dt.DefaultView.RowFilter = ""
        Else
            dt.DefaultView.RowFilter = "testi LIKE '%" & testo & "%'"
        End If
    End Sub

    Private Sub LayoutView1_MouseDown(sender As Object, e As MouseEventArgs) Handles LayoutView1.MouseDown
        Dim view As DevExpress.XtraGrid.Views.Layout.LayoutView = sender
        Dim pt As Point = view.GridControl.PointToClient(MousePosition)
        Dim info As LayoutViewHitInfo = view.CalcHitInfo(pt)

        If info.InCard Then
            Dim dr As DataRow = view.GetDataRow(info.RowHandle)
            FM.PdfViewer1.CurrentPageNumber = dr.Item("npagina")
            Contenitore.Close()
        End If
    End Sub

    Private Sub LayoutView1_MouseMove(sender As Object, e As MouseEventArgs) Handles LayoutView1.MouseMove
        Dim view As DevExpress.XtraGrid.Views.Layout.LayoutView = sender
        Dim pt As Point = view.GridControl.PointToClient(MousePosition)
        Dim info As LayoutViewHitInfo = view.CalcHitInfo(pt)
        If info.InCard Then
            GridControl1.Cursor = Cursors.Hand
        Else
            GridControl1.Cursor = Cursors.Default
        End If
    End Sub
End Class
