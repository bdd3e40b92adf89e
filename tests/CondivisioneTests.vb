''' <summary>
''' Tests the Share menu on catalogue 101, opened at page 2. The stubs folder goes first on PATH,
''' and XDG_OPEN_LOG names a temporary log, so what the program hands the desktop opener can be read
''' back from that log. Aperto waits for an entry in the log and takes it. UltimaMail opens the mail
''' draft named in that entry and decodes its parts. The tests check the Facebook link, the mail of
''' a page and the mail to the firm, and that Save image writes only when the dialog is confirmed.
''' </summary>
Public Class CondivisioneTests
    ''' <summary>
    ''' One log for the whole class; Aperto empties it after each read, so one read never sees an
    ''' earlier test's entry.
    ''' </summary>
    Private Shared ReadOnly Registro As String = Path.GetTempFileName()

    Shared Sub New()
        ' Set in the shared constructor, before any test starts the program, so the processes it
        ' launches inherit both variables.
        Environment.SetEnvironmentVariable("XDG_OPEN_LOG", Registro)
        Environment.SetEnvironmentVariable("PATH", Radice & "stubs/bin:" & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    ''' <summary>Opens the sample's first catalogue, downloaded, at page 2.</summary>
    Private Sub ApriCatalogo(s As Server)
        ' Overwrite, as an earlier test may have left 101.pdf in place.
        File.Copy(s.Dati & "cucine-moderne.pdf", MMain.NT.PercorsoCataloghi & "101.pdf", True)
        SuUI(Sub() MMain.FM.IdCatalogoAttuale = 101)
        SuUI(Sub() MMain.FM.PdfViewer1.CurrentPageNumber = 2)
    End Sub

    ''' <summary>Opens the Share menu with a click on its button and clicks the item of that caption; one
    ''' that opens a dialog is clicked without waiting for it.</summary>
    Private Sub Premi(voce As String, Optional attendi As Boolean = True)
        PagineTests.Premi(MMain.FM.NavButton7)
        ' The open menu is found through ToolStripManager's private list of weak references:
        ' entries whose target is gone fail OfType, and Last picks the latest visible
        ' ContextMenuStrip.
        Dim menu As ContextMenuStrip = SuUI(Function() CType(GetType(ToolStripManager).GetField("toolstrips", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).
                                           GetValue(Nothing), List(Of WeakReference)).Select(Function(w) w.Target).OfType(Of ContextMenuStrip).Last(Function(m) m.Visible))
        ' An empty entry stands for the separator, whose Text is empty.
        Assert.Equal({"SHAREPAGEON", "FACEBOOK", "TWITTER", "MAIL", "SAVEIM", "", "PRINT"}.Select(Function(t) If(t = "", "", MMain.NT.TR(t))),
                     SuUI(Function() menu.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text).ToArray()))
        Dim clic As Action = Sub()
                                 menu.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = MMain.NT.TR(voce)).PerformClick()
                                 menu.Close()
                             End Sub
        ' BeginInvoke only queues the click, so a modal dialog opened by the item does not block
        ' the test thread.
        If attendi Then SuUI(clic) Else MMain.FM.BeginInvoke(clic)
    End Sub

    ''' <summary>What the desktop's opener was last handed.</summary>
    Private Function Aperto() As String
        Attendi(Function() File.ReadAllText(Registro).Trim() <> "", 20)
        Aperto = File.ReadAllLines(Registro).Last()
        ' Cleared so the next call waits for a new entry instead of returning this one again.
        File.WriteAllText(Registro, "")
    End Function

    ''' <summary>What the mail program was last handed: the draft's headers and its base64 parts, decoded.</summary>
    Private Function UltimaMail(ByRef parti As List(Of Byte())) As String
        Dim bozza As String = Aperto()
        Assert.DoesNotContain("\", bozza)
        Dim testo As String = File.ReadAllText(bozza)
        ' The boundary is the first quoted value in the draft. Splitting on "--" plus the boundary
        ' leaves the headers first and the closing tail last; Skip(1) and Take(Length - 2) keep
        ' only the parts between them.
        Dim blocchi() As String = testo.Split({"--" & testo.Split(""""c)(1)}, StringSplitOptions.None)
        ' A part's body starts after the blank line ending its headers; Convert.FromBase64String
        ' skips the surrounding line breaks.
        parti = blocchi.Skip(1).Take(blocchi.Length - 2).Select(Function(b) Convert.FromBase64String(b.Substring(b.IndexOf(vbCrLf & vbCrLf)))).ToList()
        Return testo
    End Function

    <Fact>
    Public Sub ShareOnFacebookMailOfAPageAndMailToTheFirm()
        SulCampione(Sub(s)
                ApriCatalogo(s)
                Premi("FACEBOOK")
                Assert.Equal("https://www.facebook.com/sharer/sharer.php?u=" & Valore("SELECT linkimmagine FROM pagine WHERE idserver=101 AND npagina=2"), Aperto())
                Dim parti As List(Of Byte()) = Nothing
                Premi("MAIL")
                Dim mail As String = UltimaMail(parti)
                Assert.Contains("X-Unsent: 1", mail)
                Assert.Contains("To: " & vbCrLf, mail)
                ' The subject is an encoded word, and the base64 between "?B?" and the next "?"
                ' holds its UTF-8 text.
                Dim oggetto As String = Text.Encoding.UTF8.GetString(Convert.FromBase64String(mail.Split({"?B?"}, StringSplitOptions.None)(1).Split("?"c)(0)))
                Assert.Equal(MMain.NT.TR("CONDIVISODAOG").Replace("*P*", "Vetrina Cataloghi"), oggetto)
                Dim corpo As String = Text.Encoding.UTF8.GetString(parti(0))
                Assert.Contains("Vetrina Cataloghi", corpo)
                Assert.Contains("www.vetrina.example/pdfapp", corpo)
                Assert.Contains("http://pdfapp.example/files/cucine-moderne.pdf", corpo)
                Assert.DoesNotContain("*", corpo)
                Assert.Contains("filename=""Cucine_Moderne_2026_PG2.jpg""", mail)
                Using img As Image = Image.FromStream(New MemoryStream(parti(1)))
                    Assert.Equal(1024, Math.Max(img.Width, img.Height))
                End Using

                ' The mail to the firm reuses the draft check; this time To carries the address
                ' instead of being empty.
                Gestore(MMain.FM, "NavButton18_ElementClick", Nothing, Nothing)
                Assert.Contains("To: info@vetrina.example" & vbCrLf, UltimaMail(parti))
                    End Sub)
    End Sub

    <Fact>
    Public Sub SaveImageCopiesThePageWhereTheDialogSays()
        SulCampione(Sub(s)
                ApriCatalogo(s)
                Dim destinazione As String = Path.GetTempPath() & Guid.NewGuid.ToString("N") & ".jpg"
                ' Cancel first, then Save, to the same path: a cancelled dialog must leave no
                ' file.
                For Each conferma As Boolean In {False, True}
                    Premi("SAVEIM", False)
                    Attendi(Function() Application.OpenForms.Cast(Of Form).Any(Function(f) f.Text = MMain.NT.TR("SAVEIM")), 20)
                    Dim dialogo As Form = Application.OpenForms.Cast(Of Form).First(Function(f) f.Text = MMain.NT.TR("SAVEIM"))
                    dialogo.Invoke(Sub()
                                       dialogo.Controls.OfType(Of ComboBox).First(Function(c) c.Text.EndsWith(".jpg")).Text = destinazione
                                       dialogo.Controls.OfType(Of Button).First(Function(b) b.Text = If(conferma, "Save", "Cancel")).PerformClick()
                                   End Sub)
                    Attendi(Function() Not dialogo.Visible, 10)
                    ' An empty call on the UI thread lets it finish what the closing dialog queued
                    ' before the file is checked.
                    SuUI(Sub() Return)
                    If conferma Then Attendi(Function() File.Exists(destinazione), 10) Else Assert.False(File.Exists(destinazione))
                Next
                Using img As Image = Image.FromFile(destinazione)
                    Assert.Equal(1024, Math.Max(img.Width, img.Height))
                End Using
                File.Delete(destinazione)
                    End Sub)
    End Sub
End Class
