Imports System.Reflection

''' <summary>Download a catalogue from a tile, extract its pages, open it in the viewer.</summary>
Public Class CatalogoTests
    Private Const Privato As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Private Shared Function Tessera(id As Integer) As CCatalogo
        Return SuUI(Function() MMain.FM.ElencoStriscie.SelectMany(Function(s) s.ElencoCatalogi).First(Function(c) c.IdServer = id))
    End Function

    ''' <summary>Runs one of FMain's button handlers, as a click does, and reads the viewer's zoom.</summary>
    Private Shared Function Premi(bottone As String) As Single
        Return SuUI(Function()
                        GetType(FMain).GetMethod(bottone & "_ElementClick", Privato).Invoke(MMain.FM, {Nothing, Nothing})
                        Return MMain.FM.PdfViewer1.ZoomFactor
                    End Function)
    End Function

    <Fact>
    Public Sub DownloadExtractsThePagesAndOpensTheCatalogue()
        SulCampione(Sub(s)
                  Dim ct As CCatalogo = Tessera(101)
                  SuUI(Sub()
                           MMain.NT.EseguiSQL("DELETE FROM pagine WHERE idserver=101", MMain.Errore)
                           MMain.NT.EseguiSQL("UPDATE documenti SET badge=1 WHERE idserver=101", MMain.Errore)
                           ct.Badge = True
                           ct.ProcediAScarico()
                       End Sub)
                  Attendi(Function() SuUI(Function() MMain.FM.IdCatalogoAttuale) = 101 AndAlso Valore("SELECT COUNT(*) FROM pagine WHERE idserver=101") = 3, 60)
                  Assert.Equal("Cucina Linea Parete attrezzata da 360 cm Elettrodomestici da incasso", Valore("SELECT testi FROM pagine WHERE idserver=101 AND npagina=3"))
                  Assert.Equal(3, SuUI(Function() MMain.FM.PdfViewer1.PageCount))
                  Assert.Equal("| Cucine Moderne 2026", SuUI(Function() MMain.FM.NavButton12.Caption))
                  Assert.False(SuUI(Function() ct.Badge))
                  Assert.Equal(0L, Valore("SELECT badge FROM documenti WHERE idserver=101"))
                  Assert.Equal(1L, Valore("SELECT COUNT(*) FROM eventi WHERE descrizione='Apro catalogo Cucine Moderne 2026(Rev. 1)' AND idcatalogo=101"))

                  ' The catalogue opens fitting the page's width; "Fit" shows the whole page (the sample's are 420 x 595 pt).
                  Dim vista As Size = SuUI(Function() MMain.FM.PdfViewer1.ClientSize)
                  Assert.Equal(75 * vista.Width / 420, SuUI(Function() MMain.FM.PdfViewer1.ZoomFactor), 3)
                  Dim adatta As Single = Premi("NavButton22")
                  Assert.Equal(75 * Math.Min(vista.Width / 420, vista.Height / 595), adatta, 3)
                  Assert.Equal(adatta + 5, Premi("NavButton21"), 3)
                  Assert.Equal(adatta, Premi("NavButton20"), 3)
                  Premi("NavButton2")
                  Assert.Equal(0, SuUI(Function() MMain.FM.PdfViewer1.PageCount))
                  Assert.True(SuUI(Function() MMain.FM.XtraTabControl1.SelectedTabPage Is MMain.FM.XtraTabPage1 AndAlso MMain.FM.IdCatalogoAttuale = 0))

                  ' The page list and the PDF come in at once: pages listed after the extraction have no
                  ' image yet, and the next click on the tile extracts them before it opens the catalogue.
                  SuUI(Sub() GetType(CCatalogo).GetMethod("PictureBox1_Click", Privato).Invoke(ct, {Nothing, Nothing}))
                  Attendi(Function() SuUI(Function() MMain.FM.IdCatalogoAttuale) = 101, 60)
                  Assert.Equal(3L, Valore("SELECT COUNT(*) FROM pagine WHERE idserver=101 AND immagine IS NOT NULL AND immaginepr IS NOT NULL"))
              End Sub)
    End Sub

    ''' <summary>The text of the message box the program shows, which is then closed: once it is shown, and
    ''' again until it is gone, as a close that comes before the box is modal is lost.</summary>
    Private Shared Function Messaggio() As String
        Dim m As Form = Nothing
        Attendi(Function()
                    m = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name.Contains("MessageBox") AndAlso f.Visible)
                    Return m IsNot Nothing
                End Function, 30)
        Messaggio = m.GetType().GetField("msgbox_text", Privato).GetValue(m)
        Attendi(Function()
                    If m.Visible AndAlso m.IsHandleCreated Then m.BeginInvoke(Sub() m.Close())
                    Return Not m.Visible
                End Function, 30)
    End Function

    <Fact>
    Public Sub AnUnreadableOrUndownloadablePdfIsRemovedAndTold()
        SulCampione(Sub(s)
                  Dim pdf As String = MMain.NT.PercorsoCataloghi & "101.pdf"
                  File.WriteAllText(pdf, "non un pdf")
                  MMain.FM.BeginInvoke(Sub() MMain.FM.IdCatalogoAttuale = 101)
                  Assert.Equal(MMain.NT.TR("BREAKCAT"), Messaggio())
                  Assert.False(File.Exists(pdf))
                  Assert.Equal(0, SuUI(Function() MMain.FM.IdCatalogoAttuale))

                  ' A catalogue the server doesn't have: nothing is kept, its place is freed and the tile is still to download.
                  Dim ct As CCatalogo = Tessera(102)
                  SuUI(Sub()
                           ct.LinkCatalogo = "http://pdfapp.example/files/manca.pdf"
                           ct.ProcediAScarico()
                       End Sub)
                  Assert.Equal(MMain.NT.TR("NOINTERNET"), Messaggio())
                  Assert.False(File.Exists(MMain.NT.PercorsoCataloghi & "102.pdf"))
                  Assert.True(SuUI(Function() MMain.FM.InScarico.Count = 0 AndAlso Not ct.GaugeControl1.Visible AndAlso ct.DaScaricare))
              End Sub)
    End Sub
End Class
