Public Class NotificheTests
    ''' <summary>
    ''' The first poll brings the sample's general notice (10 Dec) and its notice on catalogue 102, which
    ''' is stored: the notices are kept, 102 gets its badge, the list reloads after the message; a click on
    ''' the notice in the panel opens 102, which deletes its notice and drops its day from the panel.
    ''' </summary>
    <Fact>
    Public Sub PollStoresNoticesReloadsAndOpeningTheCatalogueDropsItsNotice()
        Using s As New Server
            NuovoDatabase()
            Avvia()
            Try
                Dim msg As Form = Nothing
                Attendi(Function()
                            msg = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType.Name.Contains("MessageBox"))
                            Return msg IsNot Nothing
                        End Function, 30)
                ' The message is the one for updated catalogues; the reload waits for it.
                Assert.Equal(MMain.NT.TR("MSUPCAT"), msg.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(msg))
                Dim vecchia As CStriscia = SuUI(Function() MMain.FM.ElencoStriscie(0))
                File.Copy(s.Dati & "cucine-classiche.pdf", MMain.NT.PercorsoCataloghi & "102.pdf", True)
                msg.BeginInvoke(Sub() msg.Close())
                Attendi(Function() SuUI(Function() MMain.FM.ElencoStriscie.Count > 0 AndAlso MMain.FM.ElencoStriscie(0) IsNot vecchia AndAlso
                                                   Not MMain.FM.CataloghiAggiornati), 30)

                Assert.Equal(2L, Valore("SELECT SUM(nuova) FROM notifiche"))
                Assert.Equal(20261216003316.0, Valore("SELECT tnotifiche FROM settaggi"))
                Assert.Equal(1L, Valore("SELECT badge FROM documenti WHERE idserver=102"))
                Assert.True(SuUI(Function() MMain.FM.ElencoStriscie.SelectMany(Function(x) x.ElencoCatalogi).First(Function(c) c.IdServer = 102).Badge))
                Assert.NotNull(SuUI(Function() MMain.FM.TaskbarAssistant1.OverlayIcon))
                Dim giorno16 As String = New Date(2026, 12, 16).ToShortDateString, giorno10 As String = New Date(2026, 12, 10).ToShortDateString
                Assert.Equal({giorno16 & " 1", giorno10 & " 1"}, SuUI(Function() MMain.FM.AccordionControl1.Elements.Select(Function(g) g.Text & " " & g.Elements.Count).ToArray()))

                ' The panel is opened five times (closed in between) and keeps its height; the general notice is
                ' then read; its first group's item, the notice on 102, is clicked.
                SuUI(Sub()
                         For i As Integer = 1 To 9
                             MMain.FM.ApriNotifiche()
                         Next
                         Assert.True(MMain.FM.FlyoutPanel1.IsPopupOpen AndAlso MMain.FM.FlyoutPanel1.Height > 100)
                         MMain.FM.AccordionControl1.Refresh()
                         GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                             Invoke(MMain.FM.AccordionControl1, {New MouseEventArgs(MouseButtons.Left, 1, 50, 50, 0)})
                     End Sub)
                Assert.Equal(102.0F, SuUI(Function() MMain.FM.IdCatalogoAttuale))
                Assert.Equal(0L, Valore("SELECT COUNT(*) FROM notifiche WHERE documento<>0 OR nuova<>0"))
                Assert.Equal(0L, Valore("SELECT badge FROM documenti WHERE idserver=102"))
                Assert.Equal({giorno10}, SuUI(Function() MMain.FM.AccordionControl1.Elements.Select(Function(g) g.Text).ToArray()))
                Assert.Null(SuUI(Function() MMain.FM.TaskbarAssistant1.OverlayIcon))
            Finally
                Chiudi()
                File.Delete(MMain.NT.PercorsoCataloghi & "102.pdf")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' A notice with a null document is a general one, and one whose dataora is no date takes the time it
    ''' arrives: both are kept and listed, and the program goes on.
    ''' </summary>
    <Fact>
    Public Sub NoticesWithANullDocumentOrNoDateAreKeptAsGeneralNotices()
        Using s As New Server
            File.WriteAllText(s.Dati & "notifiche.json", "[{""id"":5,""dataora"":""20261212080000"",""titolo"":""A"",""testo"":"""",""documento"":null}," &
                                                         "{""id"":6,""dataora"":""202612"",""titolo"":""B"",""testo"":"""",""documento"":0}]")
            NuovoDatabase()
            Avvia()
            Try
                Attendi(Function() SuUI(Function() MMain.FM.AccordionControl1.Elements.Sum(Function(g) g.Elements.Count)) = 2, 30)
                Assert.Equal(2L, Valore("SELECT COUNT(*) FROM notifiche WHERE documento=0"))
                Assert.Equal(Today, CDate(Valore("SELECT dataora FROM notifiche WHERE idserver=6")).Date)
            Finally
                Chiudi()
            End Try
        End Using
    End Sub
End Class
