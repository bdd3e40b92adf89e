Imports Newtonsoft.Json.Linq

Public Class SincronizzazioneTests
    <Fact>
    Public Sub SyncInsertsThenUpdatesAndDeletes()
        SulCampione(Sub(s)
                ' The first start has already synced the sample, so the fresh database holds 2
                ' categories, 3 documents and 8 pages, with images stored as bytes.
                Assert.Equal(2L, Valore("SELECT COUNT(*) FROM categorie"))
                Assert.Equal(3L, Valore("SELECT COUNT(*) FROM documenti"))
                Assert.Equal(8L, Valore("SELECT COUNT(*) FROM pagine"))
                Assert.IsType(Of Byte())(Valore("SELECT immagine FROM categorie WHERE idserver=1"))
                Assert.IsType(Of Byte())(Valore("SELECT filethumb FROM documenti WHERE idserver=201"))
                Assert.False(MMain.NT.BloccoProgramma)

                ' These placeholder PDFs for 102 and 201 let the test see whether a changed file
                ' stamp and a removed document each delete the local file.
                File.WriteAllText(MMain.NT.PercorsoCataloghi & "102.pdf", "x")
                File.WriteAllText(MMain.NT.PercorsoCataloghi & "201.pdf", "x")
                ' The catalog is edited so that 101 gets a new name and tid, 102 gets a new
                ' file_tid and three pages, 103 is added as a copy of 101, and the second category
                ' loses all its documents, 201 among them.
                s.Catalogo(Sub(c)
                               Dim documenti As JArray = c("categorie")(0)("documenti")
                               documenti(0)("nome") = "Cucine Moderne 2027"
                               documenti(0)("tid") = 20271201120000
                               documenti(1)("file_tid") = 20271201120000
                               documenti(1)("pages") = New JArray("una", "due", "tre")
                               Dim nuovo As JObject = documenti(0).DeepClone()
                               nuovo("id") = 103
                               documenti.Add(nuovo)
                               c("categorie")(1)("documenti") = New JArray()
                           End Sub)
                ' The sync runs on the UI thread, as the form's own calls do, and must report
                ' success.
                Assert.True(SuUI(Function() MMain.NT.ScaricaDati(Nothing, MMain.Errore)))

                Assert.Equal("Cucine Moderne 2027", Valore("SELECT nome FROM documenti WHERE idserver=101"))
                Assert.Equal(3L, Valore("SELECT COUNT(*) FROM pagine WHERE idserver=102"))
                Assert.Equal("tre", Valore("SELECT testi FROM pagine WHERE idserver=102 AND npagina=3"))
                Assert.False(File.Exists(MMain.NT.PercorsoCataloghi & "102.pdf"))
                Assert.Equal(1L, Valore("SELECT COUNT(*) FROM documenti WHERE idserver=103"))
                Assert.Equal(0L, Valore("SELECT COUNT(*) FROM documenti WHERE idserver=201"))
                Assert.Equal(0L, Valore("SELECT COUNT(*) FROM pagine WHERE idserver=201"))
                Assert.False(File.Exists(MMain.NT.PercorsoCataloghi & "201.pdf"))
                ' Events are expected in the server's log, with the local table left empty.
                Assert.Contains("Apro il programma", File.ReadAllText(s.Dati & "eventi.jsonl"))
                Assert.Equal(0L, Valore("SELECT COUNT(*) FROM eventi"))
                ' A thumbnail the server doesn't have is not stored, and says so.
                Assert.False(SuUI(Function() MMain.NT.ScaricaPDF(101, "http://pdfapp.example/files/manca.png", MMain.Errore)))
                    End Sub)
    End Sub

    <Fact>
    Public Sub DownloadedOnlyShowsDownloadedTilesAndTheXDeletesThePdf()
        SulCampione(Sub(s)
                ' Only 101 has a local PDF, so only its tile counts as downloaded.
                File.Copy(s.Dati & "cucine-moderne.pdf", MMain.NT.PercorsoCataloghi & "101.pdf", True)
                SuUI(Sub() MMain.FM.CaricaDati())
                ' The handler gets Nothing for sender and arguments; after it, the first strip
                ' lists only 101 and the second lists none.
                Gestore(MMain.FM, "NavButton13_ElementClick", Nothing, Nothing)
                Dim striscia As CStriscia = MMain.FM.ElencoStriscie(0)
                Dim tessera As CCatalogo = striscia.ElencoCatalogi(0)
                ' IdServer is a Single, hence 101.0F.
                Assert.Equal({101.0F}, striscia.Cataloghi.Select(Function(c) DirectCast(c(0), CCatalogo).IdServer))
                Assert.Empty(MMain.FM.ElencoStriscie(1).Cataloghi)
                Assert.True(tessera.BottoneX)
                Assert.False(striscia.ElencoCatalogi(1).Visible)

                ' The X tile's button is passed as the sender; the test expects the PDF to be gone
                ' and the filtered list to be empty.
                Gestore(striscia, "BottoneX_Click", tessera.Pulsante, EventArgs.Empty)
                Assert.False(File.Exists(MMain.NT.PercorsoCataloghi & "101.pdf"))
                Assert.Empty(striscia.Cataloghi)

                ' After this handler both documents of the first strip are listed again, and the
                ' tile whose file was deleted is marked for download.
                Gestore(MMain.FM, "NavButton14_ElementClick", Nothing, Nothing)
                Assert.Equal(2, striscia.Cataloghi.Count)
                Assert.True(tessera.DaScaricare)
                    End Sub)
    End Sub
End Class
