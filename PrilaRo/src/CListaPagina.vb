' Lets the user jump to a PDF page from a card list: clicking a card sets the main form's PDF
' viewer to the page number stored in that card's row, and hovering over a card shows a hand
' cursor.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Layout.ViewInfo
Imports DevExpress.XtraPdfViewer
Public Class CListaPagina
    Private Sub LayoutView1_MouseDown(sender As Object, e As MouseEventArgs) Handles LayoutView1.MouseDown
        Dim lv = DirectCast(sender, DevExpress.XtraGrid.Views.Layout.LayoutView)
        ' The screen cursor position is converted to grid client coordinates so the hit test
        ' matches the grid's own layout.
        Dim mousePos = lv.GridControl.PointToClient(Control.MousePosition)
        Dim hInfo As LayoutViewHitInfo = lv.CalcHitInfo(mousePos)

        If hInfo.InCard Then
            Dim row As System.Data.DataRow = lv.GetDataRow(hInfo.RowHandle)

            ' The row's npagina value is converted implicitly to the viewer's page number.
            MMain.FM.PdfViewer1.CurrentPageNumber = row("npagina")

        End If

    End Sub

    Private Sub LayoutView1_MouseMove(sender As Object, e As MouseEventArgs) Handles LayoutView1.MouseMove
        Dim lv = DirectCast(sender, DevExpress.XtraGrid.Views.Layout.LayoutView)
        Dim mousePos = lv.GridControl.PointToClient(Control.MousePosition)
        Dim hInfo As LayoutViewHitInfo = lv.CalcHitInfo(mousePos)

        ' Only cards get the hand cursor, which marks them as the clickable areas that MouseDown
        ' acts on.
        If hInfo.InCard Then
            Me.GridControl1.Cursor = Cursors.Hand
        Else
            Me.GridControl1.Cursor = Cursors.Default
        End If
    End Sub
End Class
