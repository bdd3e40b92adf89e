' Stand-in for the control suite: the PDF viewer. A renderer is not rebuilt: it hands on to
' poppler-utils (pdfinfo, pdftoppm).

Imports DevExpress.StandIn

Namespace DevExpress.Pdf
    Public Class PdfPrinterSettings
    End Class
End Namespace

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
        Visible
        Collapsed
        Expanded
    End Enum

    Public Class PdfPopupMenuShowingEventArgs
        Inherits EventArgs
        Public ReadOnly Property ItemLinks As New List(Of Object)
    End Class

    Public Delegate Sub PdfPopupMenuShowingEventHandler(sender As Object, e As PdfPopupMenuShowingEventArgs)

    Public Class PdfViewer
        Inherits Control
        Public ReadOnly Property Appearance As StandIn.Appearance
        Public Property HandTool As Boolean
        Public Property NavigationPaneInitialVisibility As PdfNavigationPaneVisibility
        Public Property ZoomMode As PdfZoomMode
        Public Property ZoomFactor As Single = 100
        Public Property CurrentPageNumber As Integer
        Public ReadOnly Property PageCount As Integer
        Public Event PopupMenuShowing As PdfPopupMenuShowingEventHandler
        Public Sub New()
            Appearance = New StandIn.Appearance(Me)
        End Sub
        Public Sub LoadDocument(path As String)
        End Sub
        Public Sub CloseDocument()
        End Sub
        Public Function CreateBitmap(pageNumber As Integer, largestEdgeLength As Integer) As Bitmap
            Return Nothing
        End Function
        Public Sub Print()
        End Sub
    End Class
End Namespace
