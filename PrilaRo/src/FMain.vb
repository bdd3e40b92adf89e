' Main window of a catalog viewer: it builds category strips of catalog tiles from the local
' tables, opens a chosen catalog PDF with page list, search, zoom and a share/save/print popup,
' and lists notices in a flyout accordion with a count on the taskbar overlay. A one-second timer
' polls the server for notices, and the download handler passes the parsed JSON to
' GestisciNotifiche on a background thread. That thread stores new notices and sets the shared
' flags ForzaAggiornamento, NuoviCataloghi and CataloghiAggiornati. When the catalog list is
' showing, those flags lead straight to a reload through VisualizzaMessaggioForzatura. Otherwise
' the reload waits for ChiudiCatalogo, which runs when IdCatalogoAttuale is set to 0.
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Navigation
Imports DevExpress.XtraGrid.Views.Base
Imports System.IO
Imports DevExpress.XtraPdfViewer
Imports System.Threading
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json
Public Class FMain
    Public DaScaricare As New List(Of CCatalogo)
    Public InScarico As New List(Of CCatalogo)
    ''' <summary>
    ''' Page list panel, added along the bottom of the form in New; its grid gets the open catalog's
    ''' pages and is cleared in ChiudiCatalogo.
    ''' </summary>
    Private ListaPagine As New CListaPagina
    ''' <summary>
    ''' Search control shown in a dropdown under the search button; its grid is bound to the same
    ''' pages query as ListaPagine whenever a catalog opens.
    ''' </summary>
    Private Cerca As New CCerca
    Private Preferiti As New CPreferiti
    Public Notifiche As New CNotifiche
    ''' <summary>
    ''' Id of the open catalog; 0 means none is open, and the IdCatalogoAttuale setter treats 0 as a
    ''' request to close.
    ''' </summary>
    Private _IdCatalogoAttuale As Single = 0
    ''' <summary>
    ''' Ticks once a second; Timer1_Tick counts ticks in ContaTempo and only polls the server once
    ''' the count runs out.
    ''' </summary>
    Dim Timer1 As New System.Windows.Forms.Timer

    ''' <summary>
    ''' The linkfile column of the open catalog, put into the mail body in place of *C*; emptied on
    ''' close.
    ''' </summary>
    Public LinkCatalogoAttuale As String = ""
    ''' <summary>
    ''' One strip per categorie row, in ordid order; the index of a strip here is also the
    ''' VScrollBar1 value that scrolls to it.
    ''' </summary>
    Public ElencoStriscie As New List(Of CStriscia)
    ''' <summary>
    ''' Applies any reload that GestisciNotifiche postponed while a catalog was on screen. It then
    ''' clears the open catalog's state and returns to the list page. The message text follows the
    ''' same order as VisualizzaMessaggioForzatura: new catalogs first, then updated ones, then the
    ''' generic text.
    ''' </summary>
    Public Sub ChiudiCatalogo()
        If ForzaAggiornamento Then
            If NuoviCataloghi Then
                MsgBox(NT.TR("MSNEWCAT"), vbOKOnly + vbInformation, NT.TitoloProgramma)
            ElseIf CataloghiAggiornati Then
                MsgBox(NT.TR("MSUPCAT"), vbOKOnly + vbInformation, NT.TitoloProgramma)
            Else
                MsgBox(NT.TR("MSUPAGG"), vbOKOnly + vbInformation, NT.TitoloProgramma)
            End If
            ' NT.ScaricaDati runs before CaricaDati rebuilds the strips, and the three flags are
            ' cleared only after both, so the next poll starts from a clean state.
            NT.ScaricaDati(Nothing, Errore)
            CaricaDati()
            NuoviCataloghi = False
            CataloghiAggiornati = False
            ForzaAggiornamento = False
        End If
        ' The field is reset directly rather than through the property, because setting the
        ' property to 0 would call this method again.
        _IdCatalogoAttuale = 0
        LinkCatalogoAttuale = ""
        ListaPagine.Visible = False
        XtraTabControl1.SelectedTabPage = XtraTabPage1
        ListaPagine.GridControl1.DataSource = Nothing
        Cerca.GridControl1.DataSource = Nothing
        PdfViewer1.CloseDocument()

    End Sub
    ''' <summary>
    ''' Opens the catalog whose id is assigned, or closes it on 0. The PDF is the id followed by
    ''' ".pdf" in NT.PercorsoCataloghi. The setter binds the page grids, loads the PDF and clears
    ''' the catalog's badge. It then logs the opening and drops the notices tied to the catalog
    ''' before switching to the viewer page.
    ''' </summary>
    Public Property IdCatalogoAttuale As Single
        Get
            Return _IdCatalogoAttuale
        End Get
        Set(ByVal valore As Single)
            ' Assigning 0 is how callers close the viewer, for example the Home button handler.
            If valore = 0 Then
                ChiudiCatalogo()
                Exit Property
            End If

            ' The field is set before the file check, but a missing file then runs ChiudiCatalogo,
            ' which puts it back to 0.
            _IdCatalogoAttuale = valore

            ' Example: an id of 12 looks for "12.pdf" in NT.PercorsoCataloghi.
            If File.Exists(NT.PercorsoCataloghi & IdCatalogoAttuale & ".pdf") = False Then
                ChiudiCatalogo()
                Exit Property
            End If

            Dim dt As DataTable
            ' The name, revision label and link read here feed the caption, the log text and
            ' LinkCatalogoAttuale.
            dt = NT.Tabella("SELECT nome,revlabel,linkfile FROM documenti WHERE idserver=" & _IdCatalogoAttuale)

            If dt.Rows.Count > 0 Then
                ' The caption starts with "| ", and the export names built in PremoBottonePOP depend
                ' on that prefix.
                NavButton12.Caption = "| " & dt.Rows(0)("nome")
            Else
                NavButton12.Caption = ""
            End If
            ' Both grids run the same query, each getting its own table, with rows ordered by page
            ' number.
            ListaPagine.GridControl1.DataSource = NT.Tabella("SELECT * from pagine WHERE idserver=" & _IdCatalogoAttuale & " ORDER BY npagina")
            Cerca.GridControl1.DataSource = NT.Tabella("SELECT * from pagine WHERE idserver=" & _IdCatalogoAttuale & " ORDER BY npagina")


            LinkCatalogoAttuale = dt.Rows(0)("linkfile")
            Try
                PdfViewer1.LoadDocument(NT.PercorsoCataloghi & IdCatalogoAttuale & ".pdf")
            Catch EX As Exception
                ' The unreadable file is removed, so the next attempt with this id takes the
                ' missing-file branch above instead of failing to load again.
                File.Delete(NT.PercorsoCataloghi & IdCatalogoAttuale & ".pdf")
                ' Only the field is reset; the Return skips the tab switch at the end, so the view
                ' stays on the page it was on.
                _IdCatalogoAttuale = 0
                MsgBox(NT.TR("BREAKCAT"), vbExclamation + vbOKOnly, NT.NomeProgramma)
                Return
            End Try

            ' The badge is cleared in the documenti table and then on the tiles in memory.
            NT.EseguiSQL("UPDATE documenti SET badge=0 WHERE idserver=" & _IdCatalogoAttuale, Errore)
            ' Exit For leaves only the inner loop, so every strip is still searched and a catalog
            ' shown in several strips is cleared in each of them.
            For Each s As CStriscia In ElencoStriscie
                For Each ct As CCatalogo In s.ElencoCatalogi
                    If ct.Badge And ct.IdServer = _IdCatalogoAttuale Then
                        ct.Badge = False
                        Exit For
                    End If
                Next
            Next

            ' The log result is not acted on, so a failed write does not stop the catalog from
            ' opening.
            If NT.SalvaLog("Apro catalogo " & dt.Rows(0)("nome") & "(" & dt.Rows(0)("revlabel") & ")", 4, _IdCatalogoAttuale, Errore) = False Then

            End If

            ' Notices tied to this catalog are deleted from the table, and their items are removed
            ' from the accordion without a full CaricaNotifiche rebuild.
            dt = NT.Tabella("SELECT id FROM notifiche where documento=" & _IdCatalogoAttuale)
            If dt.Rows.Count > 0 Then
                NT.EseguiSQL("DELETE FROM notifiche WHERE documento=" & _IdCatalogoAttuale, Errore)
                AccordionControl1.BeginUpdate()
                Dim rebuild As Boolean = True
                ' Removing from a collection while For Each walks it breaks the enumeration, so
                ' each pass removes one element and starts over until a pass removes nothing. A
                ' group that is already empty is removed too. Example: a group with two items for
                ' this catalog takes four passes: one for each item, one for the now empty group
                ' and a last one that finds nothing.
                Do While rebuild
                    rebuild = False
                    For Each gruppo As DevExpress.XtraBars.Navigation.AccordionControlElement In AccordionControl1.Elements
                        If gruppo.Elements.Count > 0 Then
                            For Each el As DevExpress.XtraBars.Navigation.AccordionControlElement In gruppo.Elements
                                If Not IsNothing(el.Tag) Then
                                    ' Item 0 of the Tag is the document id set in CaricaNotifiche.
                                    If el.Tag(0) = _IdCatalogoAttuale Then
                                        gruppo.Elements.Remove(el)
                                        rebuild = True
                                        Exit For
                                    End If
                                End If

                            Next

                        Else
                            AccordionControl1.Elements.Remove(gruppo)
                            rebuild = True
                            Exit For
                        End If
                    Next
                Loop

                ' Pairs with BeginUpdate above so the accordion redraws once after all removals.
                AccordionControl1.EndUpdate()

                ' Recounted because the deleted notices no longer add to the overlay number.
                ContaNotifiche()
            End If

            ' The zoom is reset to fit the visible area on every opening, undoing any zoom from
            ' the previous catalog.
            PdfViewer1.ZoomMode = DevExpress.XtraPdfViewer.PdfZoomMode.FitToVisible
            XtraTabControl1.SelectedTabPage = FM.XtraTabPage2

        End Set
    End Property
    ''' <summary>
    ''' Shows a message as a warning box titled with the program name.
    ''' </summary>
    Public Sub VisualizzaErrore(Messaggio As String)
        MsgBox(Messaggio, vbExclamation + vbOKOnly, NT.NomeProgramma)
    End Sub
    ''' <summary>
    ''' Sets up the window to fill the primary screen's working area and places the page list,
    ''' notices panel and button icons and captions. It then starts the poll timer. The first tick
    ''' comes about a second later, and because ContaTempo starts at 60 that tick polls at once.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.icona
        ListaPagine.Visible = False
        Me.Controls.Add(ListaPagine)
        ListaPagine.Left = 0
        ' ListaPagine is placed before the form is resized to the working area; the bottom, left
        ' and right anchors then carry it along the bottom edge as the form grows.
        ListaPagine.Width = Me.Width
        ListaPagine.Height = 200
        ' The panel is 200 pixels high and ends 75 pixels above the form's bottom edge.
        ListaPagine.Top = Me.Height - ListaPagine.Height - 75
        ListaPagine.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
        ' Columns 1 and 2 start collapsed. Ridimensiona widens column 1 to 25 when the strips are
        ' taller than the form, and column 2 receives Notifiche below.
        TableLayoutPanel3.ColumnStyles(1).Width = 0
        TableLayoutPanel3.ColumnStyles(2).Width = 0
        ' The form is sized to the working area, so the taskbar stays visible.
        Me.Left = Screen.PrimaryScreen.WorkingArea.Left
        Me.Top = Screen.PrimaryScreen.WorkingArea.Top
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height

        TableLayoutPanel3.Controls.Add(Notifiche, 2, 0)
        Notifiche.Dock = DockStyle.Fill

        ' CONTENITORE stays hidden until FMain_Load shows it, and it is moved by changing its Top
        ' when scrolling.
        CONTENITORE.Visible = False
        CONTENITORE.Top = 0
        CONTENITORE.BackColor = Color.Transparent


        PIANO.BackColor = Color.FromArgb(255, 58, 58, 58)
        NavButton7.Glyph = My.Resources.Resources.condividi_24
        NavButton6.Glyph = My.Resources.Resources.preferiti_24
        NavButton4.Glyph = My.Resources.Resources.cerca_24
        NavButton2.Glyph = My.Resources.Resources.home_24
        NavButton3.Glyph = My.Resources.Resources.anteprime_pagine_24

        NavButton15.Glyph = My.Resources.Resources.notifiche

        NavButton14.Glyph = My.Resources.Resources.tutti_cataloghi
        NavButton13.Glyph = My.Resources.Resources.cataloghi_scaricati
        NavButton16.Glyph = My.Resources.Resources.scarica_tutto
        NavButton17.Glyph = My.Resources.Resources.sito
        NavButton18.Glyph = My.Resources.Resources.mail
        NavButton19.Glyph = My.Resources.Resources.telefono
        ' Contact buttons show the site, mail and phone from NT; NavButton19's caption is also the
        ' number dialled by its click handler.
        NavButton17.Caption = NT.SitoDitta
        NavButton18.Caption = NT.MailDitta
        NavButton19.Caption = NT.TelefonoDitta

        NavButton22.Glyph = My.Resources.Resources.adatta_zoom
        NavButton22.Caption = ""
        NavButton21.Glyph = My.Resources.Resources.zoom_piu
        NavButton21.Caption = ""
        NavButton20.Glyph = My.Resources.Resources.zoom_meno
        NavButton20.Caption = ""

        ' The all-catalogs button starts highlighted, the same state NavButton14_ElementClick
        ' sets.
        NavButton14.Appearance.BackColor = NT.ColorePulsanteCataloghi

        ' Captions come from NT.TR translation keys.
        NavButton16.Caption = NT.TR("DOWNALLCAT")
        NavButton14.Caption = NT.TR("ALLCAT")
        NavButton13.Caption = NT.TR("CATDOWN")
        NavButton15.Caption = NT.TR("NOTIFY")
        NavButton2.Caption = NT.TR("HOME")
        NavButton22.Caption = NT.TR("ZOOMA")
        NavButton21.Caption = NT.TR("ZOOMP")
        NavButton20.Caption = NT.TR("ZOOMM")
        NavButton7.Caption = NT.TR("SHARE")
        NavButton6.Caption = NT.TR("PREF")
        NavButton4.Caption = NT.TR("FIND")
        NavButton3.Caption = NT.TR("PAGES")
        ' A one-second interval; Timer1_Tick resets it on every tick.
        Timer1.Interval = 1000
        AddHandler Timer1.Tick, AddressOf Timer1_Tick
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Tab headers are hidden because navigation goes through the buttons. The form is shown before
    ''' CaricaDati so the window is on screen while the strips are built. A failed load leaves its
    ''' code and message in Errore.
    ''' </summary>
    Private Sub FMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        XtraTabControl1.ShowTabHeader = DefaultBoolean.False
        CONTENITORE.Visible = True
        Me.Show()
        If CaricaDati() = False Then
        End If

        ' The overlay is counted before the accordion is filled from the notifiche table.
        ContaNotifiche()
        CaricaNotifiche()
    End Sub
    ''' <summary>
    ''' Delegate used to rerun CaricaDati on the UI thread.
    ''' </summary>
    Delegate Function callcaricadati()
    ''' <summary>
    ''' Rebuilds all category strips from the categorie table and returns True on success. When
    ''' called from another thread, it runs itself on the UI thread through Invoke; the result of
    ''' that call is discarded, and this branch returns False.
    ''' </summary>
    Public Function CaricaDati() As Boolean
        If Me.InvokeRequired Then
            Dim d As New callcaricadati(AddressOf CaricaDati)
            Me.Invoke(d)
        Else

            Errore.Reset()
            Try
                ' For every tile whose w is set, w and wp are cancelled if busy before the strips
                ' are dropped.
                For Each s As CStriscia In ElencoStriscie
                    For Each c As CCatalogo In s.ElencoCatalogi
                        If IsNothing(c.w) = False Then
                            If c.w.IsBusy Then c.w.CancelAsync()
                            If c.wp.IsBusy Then c.wp.CancelAsync()
                        End If
                    Next
                Next
                ElencoStriscie.Clear()
                CONTENITORE.Controls.Clear()

                Dim dt As DataTable = NT.Tabella("SELECT * From categorie ORDER by ordid")
                ' Strips stack from Top 10 with 20 pixels between them. Example: strips 150 high
                ' get tops of 10, 180 and 350.
                Dim Top As Integer = 10
                For Each r As DataRow In dt.Rows
                    If r.RowState = DataRowState.Deleted Then Continue For
                    Dim s As New CStriscia
                    ' Strips stay hidden while they are added and placed, and are all shown
                    ' together after the loop.
                    s.PIANO.BackColor = Color.FromArgb(126, 126, 126)
                    s.Visible = False
                    ElencoStriscie.Add(s)
                    CONTENITORE.Controls.Add(s)
                    CONTENITORE.Refresh()
                    s.Top = Top
                    s.Left = 0
                    s.Width = CONTENITORE.Width
                    s.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                    ' The strip's Height is read only after Categoria is set, so the next Top uses
                    ' the height the strip has at that point.
                    s.Categoria = r
                    Top = s.Top + s.Height + 20
                Next

                For Each s As CStriscia In ElencoStriscie
                    s.Visible = True
                Next

                ' The container ends at the bottom of the last strip. The scroll bar moves one
                ' step per strip, so 5 strips give Maximum 4, and value k shows strip k. With no
                ' rows the scroll bar keeps its old range.
                If ElencoStriscie.Count > 0 Then
                    CONTENITORE.Height = ElencoStriscie(ElencoStriscie.Count - 1).Top + ElencoStriscie(ElencoStriscie.Count - 1).Height
                    VScrollBar1.Minimum = 0
                    VScrollBar1.Maximum = ElencoStriscie.Count - 1
                    VScrollBar1.Value = 0
                End If
                Ridimensiona()
            Catch ex As Exception
                ' Failures are reported through Errore with code "111" and the exception text, not
                ' thrown.
                Errore.CodiceErrore = "111"
                Errore.MessaggioErrore = ex.Message
                Return False
            End Try
            Return True
        End If
    End Function
    ''' <summary>
    ''' Assigning 0 goes through the property setter, which closes the open catalog through
    ''' ChiudiCatalogo.
    ''' </summary>
    Private Sub NavButton2_ElementClick(sender As Object, e As NavElementEventArgs) Handles NavButton2.ElementClick

        IdCatalogoAttuale = 0
    End Sub
    ''' <summary>
    ''' Toggles the page list. Each time it is shown, its width is set to the form width minus 10
    ''' and it is raised above the viewer.
    ''' </summary>
    Private Sub NavButton3_ElementClick(sender As Object, e As NavElementEventArgs) Handles NavButton3.ElementClick
        If ListaPagine.Visible Then
            ListaPagine.Visible = False
        Else
            ListaPagine.Width = Me.Width - 10
            ListaPagine.Visible = True
            ListaPagine.BringToFront()

        End If
    End Sub

    ''' <summary>
    ''' Handles every share popup item. Tag(0) carries the verb given to AggiungiVocePopMenu. Except
    ''' for printing, each branch first looks up the pages row for the open catalog and the viewer's
    ''' current page, and does nothing when no row exists.
    ''' </summary>
    Public Sub PremoBottonePOP(sender As Object, e As ItemClickEventArgs)
        Select Case e.Item.Tag(0)
            Case "IMMAGINE"

                Dim dt As DataTable
                ' Only the existence of the row matters here; the image is rendered from the PDF,
                ' not taken from linkimmagine.
                dt = NT.Tabella("SELECT linkimmagine FROM pagine WHERE idserver=" & _IdCatalogoAttuale & " AND npagina=" & PdfViewer1.CurrentPageNumber)
                If dt.Rows.Count > 0 Then
                    ' The export name is the page title, "_PG" and the page number, passed through
                    ' RimpiazzaCaratteriVietati. Mid from position 2 drops the first character,
                    ' which comes from the "|" prefix set in IdCatalogoAttuale.
                    Dim p As String = Mid(NT.RimpiazzaCaratteriVietati(RTrim(LTrim(NavButton12.Caption)) & "_PG" & PdfViewer1.CurrentPageNumber) & ".jpg", 2)
                    Try

                        ' Any earlier export of the same page is deleted so Save writes a fresh
                        ' file.
                        If File.Exists(NT.PercorsoTemp & p) Then File.Delete(NT.PercorsoTemp & p)

                        Dim img As System.Drawing.Image
                        ' Renders the current page as a bitmap whose longer edge is 1024 pixels.
                        img = PdfViewer1.CreateBitmap(PdfViewer1.CurrentPageNumber, 1024)
                        img.Save(NT.PercorsoTemp & p, Imaging.ImageFormat.Jpeg)
                        img.Dispose()
                    Catch exx As Exception
                        MsgBox(exx.Message, vbExclamation + vbOKOnly, NT.NomeProgramma)
                        Exit Sub
                    End Try

                    ' The dialog proposes the temp file's name; the chosen path is overwritten by
                    ' a copy of the temp JPEG.
                    Dim SD As New SaveFileDialog()
                    SD.Filter = NT.TR("TYPEIM")
                    SD.Title = NT.TR("SAVEIM")
                    SD.CheckPathExists = True
                    SD.FileName = p
                    Dim res As DialogResult = SD.ShowDialog()
                    ' On cancel or an empty name, the rendered image stays only in the temp
                    ' folder.
                    If SD.FileName = "" Or res <> DialogResult.OK Then
                        Exit Select
                    End If

                    Dim m As String = SD.FileName

                    Try
                        If File.Exists(m) Then File.Delete(m)
                        File.Copy(NT.PercorsoTemp & p, m)
                    Catch ex As Exception
                        MsgBox(ex.Message, vbExclamation + vbOKOnly, NT.NomeProgramma)
                    End Try

                End If
            Case "FACEBOOK"
                Dim dt As DataTable
                dt = NT.Tabella("SELECT linkimmagine FROM pagine WHERE idserver=" & _IdCatalogoAttuale & " AND npagina=" & PdfViewer1.CurrentPageNumber)
                If dt.Rows.Count > 0 Then
                    ' Opens the Facebook share page with the page's image link appended as the u
                    ' parameter.
                    Dim target As String = "https://www.facebook.com/sharer/sharer.php?u=" & dt.Rows(0)("linkimmagine")
                    NT.Apri(target)
                End If
            Case "MAIL"

                Dim dt As DataTable
                dt = NT.Tabella("SELECT linkimmagine FROM pagine WHERE idserver=" & _IdCatalogoAttuale & " AND npagina=" & PdfViewer1.CurrentPageNumber)
                If dt.Rows.Count > 0 Then
                    Dim msg As New CInviaMail

                    ' Mail body template: *P* becomes the program title, *L* the program download
                    ' link and *C* the open catalog's link.
                    Dim sBody = Replace(NT.CorpoMail, "*P*", NT.TitoloProgramma)
                    sBody = Replace(sBody, "*L*", NT.LinkScaricoProgramma)
                    sBody = Replace(sBody, "*C*", LinkCatalogoAttuale)
                    ' Same naming and rendering as the IMMAGINE branch; the rendered page goes in
                    ' as the mail attachment.
                    Dim p As String = Mid(NT.RimpiazzaCaratteriVietati(RTrim(LTrim(NavButton12.Caption)) & "_PG" & PdfViewer1.CurrentPageNumber) & ".jpg", 2)
                    Try

                        If File.Exists(NT.PercorsoTemp & p) Then File.Delete(NT.PercorsoTemp & p)

                        Dim img As System.Drawing.Image
                        img = PdfViewer1.CreateBitmap(PdfViewer1.CurrentPageNumber, 1024)
                        img.Save(NT.PercorsoTemp & p, Imaging.ImageFormat.Jpeg)
                        img.Dispose()
                    Catch ex As Exception
                        MsgBox(ex.Message, vbExclamation + vbOKOnly, NT.NomeProgramma)
                        Exit Sub
                    End Try
                    msg.AddAttachment(NT.PercorsoTemp & p)
                    ' The subject comes from the CONDIVISODAOG text with *P* replaced by the
                    ' program title.
                    Dim Ogg As String = Replace(NT.TR("CONDIVISODAOG"), "*P*", NT.TitoloProgramma)


                    msg.SendMailPopup(Ogg, sBody)
                End If
            Case "TWITTER"
                Dim dt As DataTable
                dt = NT.Tabella("SELECT linkimmagine FROM pagine WHERE idserver=" & _IdCatalogoAttuale & " AND npagina=" & PdfViewer1.CurrentPageNumber)
                If dt.Rows.Count > 0 Then
                    ' Opens the Twitter status page with the page's image link as the status text.
                    Dim target As String = "https://twitter.com/home?status=" & dt.Rows(0)("linkimmagine")
                    NT.Apri(target)
                End If
            Case "STAMPA"
                ' Prints through the viewer's own print call, without the page lookup done by the
                ' other branches.
                PdfViewer1.Print()
        End Select
    End Sub

    ''' <summary>
    ''' Clearing every item link leaves the viewer with no context menu entries of its own.
    ''' </summary>
    Private Sub PdfViewer1_PopupMenuShowing(sender As Object, e As PdfPopupMenuShowingEventArgs) Handles PdfViewer1.PopupMenuShowing
        e.ItemLinks.Clear()
    End Sub

    ''' <summary>
    ''' Items of the share popup currently being built; ResettaPopMenu empties it before each
    ''' rebuild.
    ''' </summary>
    Public BottoniMenuPop As New List(Of BarItem)

    ''' <summary>
    ''' Removes each listed item from BM.Items and then empties the list, so each share click starts
    ''' a fresh menu.
    ''' </summary>
    Public Sub ResettaPopMenu()
        For Each b As BarItem In BottoniMenuPop
            BM.Items.Remove(b)
        Next
        BottoniMenuPop.Clear()
    End Sub
    ''' <summary>
    ''' Creates a button in BM.Items with the caption, glyph and label font. The verb array goes
    ''' into its Tag, and PremoBottonePOP reads Tag(0). The button is listed in BottoniMenuPop only
    ''' when AggiungiAMenu is True, and the caller attaches the ItemClick handler.
    ''' </summary>
    Public Function AggiungiVocePopMenu(Descrizione As String, Verbo() As Object, Immagine As Image, Optional AggiungiAMenu As Boolean = True) As BarItem

        Dim bi As BarItem = BM.Items.CreateButton(Descrizione)
        bi.Tag = Verbo
        bi.Glyph = Immagine

        bi.ItemAppearance.SetFont(NT.FontEtichetta)
        If AggiungiAMenu Then
            BottoniMenuPop.Add(bi)
        End If
        Return bi

    End Function
    ''' <summary>
    ''' Opens the search dropdown under the clicked button. Its right edge sits 5 pixels left of the
    ''' button's right edge. Example: a button at X 800 and 100 wide with Cerca 400 wide gives X 800
    ''' − 400 + 100 − 5 = 495, and Y equals the button height.
    ''' </summary>
    Private Sub NavButton4_ElementClick(sender As Object, e As NavElementEventArgs) Handles NavButton4.ElementClick
        Dim tendina As ToolStripDropDown
        Dim host As ToolStripControlHost
        Dim PuntoCursore As Point

        PuntoCursore = TileNavPane1.PointToClient(Cursor.Position)

        Dim hi As TileNavPaneHitInfo = TileNavPane1.ViewInfo.CalcHitInfo(PuntoCursore)
        ' The button bounds come from a hit test at the cursor; if the cursor is not over a
        ' button, nothing is shown.
        If hi.InButton Then
            Dim r As Rectangle = hi.ButtonInfo.Bounds
            tendina = New ToolStripDropDown
            tendina.BackColor = Color.Black
            ' A new dropdown is made on every click, and Cerca.Contenitore is pointed at it before
            ' showing.
            Cerca.Contenitore = tendina
            host = New ToolStripControlHost(Cerca)
            tendina.Items.Add(host)
            Cerca.TextEdit1.Text = ""
            Cerca.Contenitore.Show(TileNavPane1.PointToScreen(New Point(r.X - Cerca.Width + r.Width - 5, r.Height)))
            Cerca.TextEdit1.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Same placement as the search dropdown. The favorites list is reloaded through
    ''' Preferiti.CaricaDati before it is shown.
    ''' </summary>
    Private Sub NavButton6_ElementClick(sender As Object, e As NavElementEventArgs) Handles NavButton6.ElementClick
        Dim tendina As ToolStripDropDown
        Dim host As ToolStripControlHost
        Dim PuntoCursore As Point
        PuntoCursore = TileNavPane1.PointToClient(Cursor.Position)

        Dim hi As TileNavPaneHitInfo = TileNavPane1.ViewInfo.CalcHitInfo(PuntoCursore)
        If hi.InButton Then
            Dim r As Rectangle = hi.ButtonInfo.Bounds
            tendina = New ToolStripDropDown
            tendina.BackColor = Color.Black
            Preferiti.Contenitore = tendina
            host = New ToolStripControlHost(Preferiti)
            tendina.Items.Add(host)
            Preferiti.CaricaDati()
            Preferiti.Contenitore.Show(TileNavPane1.PointToScreen(New Point(r.X - Preferiti.Width + r.Width - 5, r.Height)))
        End If


    End Sub

    ''' <summary>
    ''' Rebuilds the share popup on each click: a heading, four share items, a blank spacer and
    ''' Print. Each clickable item is wired to PremoBottonePOP. The popup opens under the left edge
    ''' of the button.
    ''' </summary>
    Private Sub NavButton7_ElementClick(sender As Object, e As NavElementEventArgs) Handles NavButton7.ElementClick

        Dim r As Rectangle
        Dim PuntoCursore As Point
        PuntoCursore = TileNavPane1.PointToClient(Cursor.Position)

        Dim hi As TileNavPaneHitInfo = TileNavPane1.ViewInfo.CalcHitInfo(PuntoCursore)
        If hi.InButton Then
            r = hi.ButtonInfo.Bounds
            ResettaPopMenu()
            AggiungiTestoPopMenu(NT.TR("SHAREPAGEON"), Nothing)
            Dim bi As BarItem
            bi = FM.AggiungiVocePopMenu(NT.TR("FACEBOOK"), {"FACEBOOK"}, My.Resources.Resources.condividi_facebook)
            AddHandler bi.ItemClick, AddressOf PremoBottonePOP
            bi = FM.AggiungiVocePopMenu(NT.TR("TWITTER"), {"TWITTER"}, My.Resources.Resources.condividi_twitter)
            AddHandler bi.ItemClick, AddressOf PremoBottonePOP
            bi = FM.AggiungiVocePopMenu(NT.TR("MAIL"), {"MAIL"}, My.Resources.Resources.condividi_email)
            AddHandler bi.ItemClick, AddressOf PremoBottonePOP
            bi = FM.AggiungiVocePopMenu(NT.TR("SAVEIM"), {"IMMAGINE"}, My.Resources.Resources.immagine32)
            AddHandler bi.ItemClick, AddressOf PremoBottonePOP
            ' An empty static item separates the share entries from Print.
            AggiungiTestoPopMenu("", Nothing)
            bi = FM.AggiungiVocePopMenu(NT.TR("PRINT"), {"STAMPA"}, My.Resources.Resources.stampa)
            AddHandler bi.ItemClick, AddressOf PremoBottonePOP
            FM.PM.AddItems(FM.BottoniMenuPop.ToArray)
            Dim p1 As System.Drawing.Point = TileNavPane1.PointToScreen(New Point(r.X, r.Height))
            FM.PM.ShowPopup(p1)
        End If
    End Sub

    ''' <summary>
    ''' Creates a non-clickable caption with a light blue-grey background and bold Arial 10 for use
    ''' as a heading or spacer in the popup. It is listed in BottoniMenuPop unless AggiungiAMenu is
    ''' False.
    ''' </summary>
    Public Function AggiungiTestoPopMenu(Descrizione As String, Immagine As Image, Optional AggiungiAMenu As Boolean = True) As BarStaticItem
        Dim bsi As New BarStaticItem
        bsi.Caption = Descrizione
        bsi.Glyph = Immagine
        bsi.ItemInMenuAppearance.Normal.Options.UseBackColor = True
        bsi.ItemInMenuAppearance.Normal.BackColor = Color.FromArgb(255, 226, 229, 234)
        bsi.ItemInMenuAppearance.Normal.Options.UseBackColor = True
        bsi.ItemAppearance.Normal.Options.UseFont = True
        bsi.ItemAppearance.Normal.Font = New Font("Arial", 10, FontStyle.Bold)
        If AggiungiAMenu Then
            BottoniMenuPop.Add(bsi)
        End If
        Return bsi
    End Function
    ''' <summary>
    ''' Toggles the notices flyout. When opening, it sizes the flyout 250 wide and 100 pixels
    ''' shorter than TableLayoutPanel3, anchored at the bottom, and marks the general notices read
    ''' before showing it.
    ''' </summary>
    Public Sub ApriNotifiche()
        If FlyoutPanel1.IsPopupOpen = False Then
            FlyoutPanel1.OwnerControl = TableLayoutPanel3
            FlyoutPanel1.Width = 250
            FlyoutPanel1.Height = TableLayoutPanel3.Height - 100
            FlyoutPanel1.Options.AnchorType = Win.PopupToolWindowAnchor.Bottom
            FlyoutPanel1.Options.CloseOnHidingOwner = True
            FlyoutPanel1.LookAndFeel.SkinName = "Sharp Plus"
            AccordionControl1.LookAndFeel.SkinName = "Sharp Plus"
            ' Only general notices are marked read when the flyout opens. Catalog notices stay new
            ' until their catalog is opened, when IdCatalogoAttuale deletes them.
            NT.EseguiSQL("UPDATE notifiche SET nuova=0 WHERE documento=0", Errore)
            ' Recounted after the update so the overlay drops by the general notices just marked
            ' read.
            ContaNotifiche()
            FlyoutPanel1.ShowPopup()
        Else
            FlyoutPanel1.HidePopup()
        End If
    End Sub
    Private Sub NavButton15_ElementClick(sender As Object, e As NavElementEventArgs) Handles NavButton15.ElementClick
        ApriNotifiche()

    End Sub

    ''' <summary>
    ''' This highlights the chosen filter button and has every strip recompute its size for all
    ''' catalogs. NavButton13_ElementClick does the same for downloaded catalogs only.
    ''' </summary>
    Private Sub NavButton14_ElementClick(sender As Object, e As NavElementEventArgs) Handles NavButton14.ElementClick
        NavButton14.Appearance.BackColor = NT.ColorePulsanteCataloghi
        NavButton13.Appearance.BackColor = Color.Black
        For Each s As CStriscia In ElencoStriscie
            s.VisualizzaTutto = True
            s.CalcolaDimensione()
        Next
    End Sub

    Private Sub NavButton13_ElementClick(sender As Object, e As NavElementEventArgs) Handles NavButton13.ElementClick
        NavButton13.Appearance.BackColor = NT.ColorePulsanteCataloghi
        NavButton14.Appearance.BackColor = Color.Black
        For Each s As CStriscia In ElencoStriscie
            s.VisualizzaTutto = False
            s.CalcolaDimensione()
        Next
    End Sub
    ''' <summary>
    ''' Shows column 1 at 25 pixels when the last strip's bottom plus 85 is taller than the form,
    ''' and collapses it otherwise. Example: a last strip at Top 700 and 150 high gives 935, so a
    ''' form 900 high shows the column. In both cases scrolling returns to the first strip.
    ''' </summary>
    Public Sub Ridimensiona()
        On Error Resume Next
        If IsNothing(ElencoStriscie) Then Exit Sub
        If ElencoStriscie.Count = 0 Then Exit Sub
        Dim altezza As Single = ElencoStriscie(ElencoStriscie.Count - 1).Top + ElencoStriscie(ElencoStriscie.Count - 1).Height + 85
        If altezza > Me.Height Then
            ' The width is only set when the column is collapsed, so a width already set is kept.
            If TableLayoutPanel3.ColumnStyles(1).Width = 0.0 Then TableLayoutPanel3.ColumnStyles(1).Width = 25
            VScrollBar1.Value = 0
        Else
            VScrollBar1.Value = 0
            TableLayoutPanel3.ColumnStyles(1).Width = 0
        End If
    End Sub
    ''' <summary>
    ''' Every resize recalculates the scroll column and scrolls back to the first strip.
    ''' </summary>
    Private Sub FMain_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Ridimensiona()
    End Sub
    ''' <summary>
    ''' Moves the container up so the strip at index Value sits 10 pixels below the top. Example:
    ''' Value 2 with that strip at Top 350 sets CONTENITORE.Top to −340; value 0 with the first
    ''' strip at 10 gives 0.
    ''' </summary>
    Private Sub VScrollBar1_ValueChanged(sender As Object, e As EventArgs) Handles VScrollBar1.ValueChanged
        Dim Top As Single = ElencoStriscie(VScrollBar1.Value).Top - 10
        CONTENITORE.Top = -Top
        CONTENITORE.Refresh()
    End Sub
    Delegate Sub callcaricanotifiche()
    ''' <summary>
    ''' Rebuilds the accordion from every stored notice, newest first, with one expanded group per
    ''' calendar day. When called from another thread, it reruns itself on the UI thread.
    ''' </summary>
    Public Sub CaricaNotifiche()
        If Me.InvokeRequired Then
            Dim d As New callcaricanotifiche(AddressOf CaricaNotifiche)
            Me.Invoke(d)
        Else
            Try

                AccordionControl1.Elements.Clear()
                Dim dt As DataTable
                dt = NT.Tabella("SELECT * FROM notifiche ORDER by dataora DESC")
                ' Groups are keyed by an eight-digit year, month and day string, so notices from
                ' the same day share one group whatever their time. Because rows come newest
                ' first, groups and the items in each group are ordered newest first.
                Dim d As New Generic.Dictionary(Of String, AccordionControlElement)
                For Each reg As DataRow In dt.Rows
                    Dim dataora As Date = reg("dataora")
                    Dim gruppo As AccordionControlElement
                    If d.ContainsKey(Format(dataora.Year, "0000") & Format(dataora.Month, "00") & Format(dataora.Day, "00")) = False Then
                        gruppo = AccordionControl1.AddGroup()
                        gruppo.Text = dataora.ToShortDateString
                        gruppo.Expanded = True
                        gruppo.Height = 36
                        gruppo.Appearance.Normal.Font = New Font("Verdana", 11)
                        gruppo.Appearance.Hovered.Font = New Font("Verdana", 11)
                        gruppo.Appearance.Pressed.Font = New Font("Verdana", 11)
                        d.Add(Format(dataora.Year, "0000") & Format(dataora.Month, "00") & Format(dataora.Day, "00"), gruppo)
                        gruppo.Expanded = True
                    Else
                        gruppo = d(Format(dataora.Year, "0000") & Format(dataora.Month, "00") & Format(dataora.Day, "00"))
                    End If

                    Dim el As AccordionControlElement = gruppo.Elements.Add
                    ' The item text is the title, then a line break and the body text in a smaller
                    ' gray font.
                    el.Text = String.Format("{0}<br><size=9><color=gray>{1}", reg("titolo"), reg("testo"))
                    el.Style = ElementStyle.Item
                    ' General notices (documento 0) are shown disabled and carry no Tag, so
                    ' AccordionControl1_ElementClick ignores clicks on them. Catalog notices carry
                    ' {document id, revision label}, and IdCatalogoAttuale and
                    ' AccordionControl1_ElementClick read item 0.
                    If reg("documento") = 0 Then
                        el.Enabled = False
                        el.Tag = Nothing
                    Else
                        el.Tag = {reg("documento"), reg("documento_rev_label")}
                    End If

                    ' General notices are disabled, so their disabled color is what shows: gray
                    ' once read, cyan while still new.
                    If reg("nuova") = 0 And el.Enabled = False Then
                        el.Appearance.Disabled.ForeColor = Color.Gray
                    Else
                        el.Appearance.Disabled.ForeColor = Color.Cyan
                    End If

                    el.Appearance.Normal.Font = New Font("Verdana", 11)
                    el.Appearance.Hovered.Font = New Font("Verdana", 11)
                    el.Appearance.Pressed.Font = New Font("Verdana", 11)
                    el.Appearance.Disabled.Font = New Font("Verdana", 11)
                Next

            Catch ex As Exception
            End Try
        End If
    End Sub

    Delegate Sub callcontanotifiche()
    ''' <summary>
    ''' Sets the taskbar overlay to the number of pending items. The count is the entries in
    ''' NT.CataloghiAggiornati, a collection separate from this form's Boolean of the same name,
    ''' plus the unread notices whose document is not in it. Example: the collection holds 7 and the
    ''' unread notices are for 7, 9 and 0, giving 1 + 2 = 3 and notifica_3. Zero clears the overlay,
    ''' and counts above 40 leave the previous icon.
    ''' </summary>
    Public Sub ContaNotifiche()
        If Me.InvokeRequired Then
            Dim d As New callcontanotifiche(AddressOf ContaNotifiche)
            Me.Invoke(d)
        Else

            Try
                Dim contatore As Integer = 0
                contatore = contatore + NT.CataloghiAggiornati.Count
                Dim dt As DataTable = NT.Tabella("SELECT documento FROM notifiche WHERE nuova=1")
                For Each reg As DataRow In dt.Rows
                    If NT.CataloghiAggiornati.Contains(reg("documento")) = False Then
                        contatore = contatore + 1
                    End If
                Next

                If contatore = 0 Then
                    TaskbarAssistant1.OverlayIcon = Nothing
                    Exit Sub
                End If


                Select Case contatore
                    Case 1
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_1
                    Case 2
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_2
                    Case 3
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_3
                    Case 4
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_4
                    Case 5
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_5
                    Case 6
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_6
                    Case 7
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_7
                    Case 8
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_8
                    Case 9
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_9
                    Case 10
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_10
                    Case 11
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_11
                    Case 12
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_12
                    Case 13
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_13
                    Case 14
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_14
                    Case 15
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_15
                    Case 16
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_16
                    Case 17
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_17
                    Case 18
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_18
                    Case 19
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_19
                    Case 20
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_20
                    Case 21
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_21
                    Case 22
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_22
                    Case 23
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_23
                    Case 24
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_24
                    Case 25
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_25
                    Case 26
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_26
                    Case 27
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_27
                    Case 28
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_28
                    Case 29
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_29
                    Case 30
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_30
                    Case 31
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_31
                    Case 32
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_32
                    Case 33
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_33
                    Case 34
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_34
                    Case 35
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_35
                    Case 36
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_36
                    Case 37
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_37
                    Case 38
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_38
                    Case 39
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_39
                    Case 40
                        TaskbarAssistant1.OverlayIcon = My.Resources.Resources.notifica_40

                End Select
            Catch ex As Exception
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Downloads every catalog after confirmation. When NT.BloccoProgramma is set, a working
    ''' connection is required first, and the flag is cleared only after the test passes.
    ''' </summary>
    Private Sub NavButton16_ElementClick(sender As Object, e As NavElementEventArgs) Handles NavButton16.ElementClick
        If NT.BloccoProgramma Then
            If NT.TestConnessione = False Then
                MsgBox(NT.TR("NOINTERNET"), vbExclamation + vbOKOnly)
                Exit Sub
            End If
            NT.BloccoProgramma = False
        End If
        If MsgBox(NT.TR("MSDOWNALLCAT"), vbQuestion + vbYesNo, NT.NomeProgramma) = vbNo Then
            Exit Sub
        End If
        For Each s As CStriscia In ElencoStriscie
            For Each c As CCatalogo In s.ElencoCatalogi
                ' BloccaApertura is set on each tile before its ProcediAScarico call.
                c.BloccaApertura = True
                c.ProcediAScarico()
            Next
        Next
    End Sub
    ''' <summary>
    ''' PageLevel zoom shows the whole page.
    ''' </summary>
    Private Sub NavButton22_ElementClick(sender As Object, e As NavElementEventArgs) Handles NavButton22.ElementClick
        PdfViewer1.ZoomMode = DevExpress.XtraPdfViewer.PdfZoomMode.PageLevel
    End Sub

    Private Sub NavButton21_ElementClick(sender As Object, e As NavElementEventArgs) Handles NavButton21.ElementClick
        ' Each click raises the zoom factor by 5; NavButton20 lowers it by the same step.
        PdfViewer1.ZoomFactor = PdfViewer1.ZoomFactor + 5
    End Sub

    Private Sub NavButton20_ElementClick(sender As Object, e As NavElementEventArgs) Handles NavButton20.ElementClick
        PdfViewer1.ZoomFactor = PdfViewer1.ZoomFactor - 5
    End Sub

    Private Sub NavButton17_ElementClick(sender As Object, e As NavElementEventArgs) Handles NavButton17.ElementClick
        ' Opens the company link from NT.
        NT.Apri(NT.LinkDitta)
    End Sub

    Private Sub NavButton18_ElementClick(sender As Object, e As NavElementEventArgs) Handles NavButton18.ElementClick
        ' Opens a mail window addressed to NT.MailDitta with empty subject and body.
        Dim invioEmail As New CInviaMail()
        invioEmail.AddRecipientTo(NT.MailDitta)
        invioEmail.SendMailPopup("", "")
    End Sub

    ''' <summary>
    ''' WebClient reused for every poll; WithEvents connects it to w_DownloadDataCompleted.
    ''' </summary>
    Private WithEvents w As New WebClient
    ''' <summary>
    ''' Starts at 60 so the first tick polls at once. After a poll it counts 0 to 60, so the next
    ''' poll comes on the 61st tick, about a minute later.
    ''' </summary>
    Private ContaTempo As Integer = 60

    ''' <summary>
    ''' Worker thread running GestisciNotifiche; it is set back to Nothing at the end of that
    ''' method.
    ''' </summary>
    Private trdnotifiche As Thread = Nothing
    ''' <summary>
    ''' Parsed poll response; its keys "error", "timestamp" and "notifiche" are read.
    ''' </summary>
    Private ElencoNotifiche As Dictionary(Of String, Object)
    ''' <summary>
    ''' Set when a notice names a catalog; cleared after the reload by VisualizzaMessaggioForzatura
    ''' or ChiudiCatalogo.
    ''' </summary>
    Private ForzaAggiornamento As Boolean = False
    ''' <summary>
    ''' NuoviCataloghi and CataloghiAggiornati choose the reload message text and accumulate until a
    ''' reload clears them.
    ''' </summary>
    Public NuoviCataloghi As Boolean = False
    Public CataloghiAggiornati As Boolean = False

    ''' <summary>
    ''' Counts ticks and, once ContaTempo has reached 60, resets it and starts an asynchronous
    ''' download of the notices URL. If the previous download is still running, WebClient throws and
    ''' the catch skips this poll; ContaTempo is already 0, so the next attempt comes 61 ticks
    ''' later.
    ''' </summary>
    Private Sub Timer1_Tick(obj As Object, e As EventArgs)
        Try
            Timer1.Interval = 1000

            ' The URL carries the action, program id, language and last saved timestamp, for
            ' example
            ' LinkServer?action=notifiche&app=<IdProgramma>&lang=<Lingua>&timestamp=<TNotifiche>.
            Dim LinkWeb As String = NT.LinkServer & "?action=notifiche&app=" & NT.IdProgramma & "&lang=" & NT.Lingua & "&timestamp=" & NT.TNotifiche
            If ContaTempo < 60 Then
                ContaTempo = ContaTempo + 1
                Exit Sub
            Else
                ContaTempo = 0
            End If

            If IsNothing(w) Then w = New WebClient
            w.DownloadDataAsync(New Uri(LinkWeb))
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Runs on a background thread. It stores each notice not yet in the table, classifies it by
    ''' documento and flags new or updated catalogs. It then refreshes the count and list and
    ''' chooses between a forced reload and the alert popup. UI work goes through Invoke or through
    ''' the called methods' own InvokeRequired checks.
    ''' </summary>
    Private Sub GestisciNotifiche()
        ' Only ForzaAggiornamento is reset per batch; the two catalog flags keep earlier values
        ' until a reload clears them.
        ForzaAggiornamento = False
        NT.TNotifiche = ElencoNotifiche("timestamp")
        NT.SalvaSettaggi(Errore)

        Dim daAggiornare As Boolean = False
        For Each notifica As Newtonsoft.Json.Linq.JObject In ElencoNotifiche("notifiche")
            ' Val turns a missing or non-numeric documento into 0, which makes the notice general.
            Dim DocCod As Integer = Val(notifica("documento").ToString)
            ' Notices are deduplicated by server id. A notice already stored is not inserted again
            ' but still goes through the catalog check below.
            Dim dt As DataTable = NT.Tabella("SELECT idserver FROM notifiche WHERE idserver=" & CInt(notifica("id")))
            If dt.Rows.Count = 0 Then
                Dim NDT As String = notifica("dataora").ToString
                Dim data As Date
                ' dataora is read by position: characters 1-4 are the year, 5-6 the month, 7-8 the
                ' day, 9-10 the hour, 11-12 the minute and 13-14 the second. It is then rewritten
                ' as yyyy-MM-dd HH:mm:ss for the SQL text. A dataora that is no date takes the time
                ' the notice arrives.
                Try
                    data = New Date(Val(Mid(NDT, 1, 4)), Val(Mid(NDT, 5, 2)), Val(Mid(NDT, 7, 2)), Val(Mid(NDT, 9, 2)), Val(Mid(NDT, 11, 2)), Val(Mid(NDT, 13, 2)))
                Catch ex As Exception
                    data = Now
                End Try
                Dim DTpronticome As String = Format(data, "yyyy-MM-dd HH:mm:ss")

                ' The stored notice has nuova=1 so it counts as unread. Numbers go through
                ' NumeroSql, so a bad tid becomes NULL, and text fields pass through NT.CONVAP
                ' before being quoted.
                Dim sql As String = "INSERT into notifiche (tid,tidnotifica,[idserver],dataora,titolo,testo,documento,documento_rev_label,documento_nome,nuova) VALUES(" & NumeroSql(notifica("tid_documento")) & "," & NumeroSql(notifica("tid_notifica")) & "," & NumeroSql(notifica("id")) & ",'" & DTpronticome & "','" & NT.CONVAP(notifica("titolo").ToString) & "','" & NT.CONVAP(notifica("testo").ToString) & "'," & DocCod & ",'" & NT.CONVAP(notifica("documento_rev_label").ToString) & "','" & NT.CONVAP(notifica("documento_nome").ToString) & "',1)"
                If NT.EseguiSQL(sql, Errore) = False Then

                End If
            End If

            ' A documento above 0 ties the notice to a catalog. If the catalog is not stored
            ' locally it counts as new; if it is stored it counts as updated, and its badge is set
            ' in the table and on the first matching tile. A documento of 0 (or null) is a general
            ' notice and can only lead to the alert popup.
            If DocCod > 0 Then
                Dim documenti_tid As Double = notifica("tid_documento")
                Dim dti As DataTable = NT.Tabella("SELECT idserver,tid from documenti WHERE idserver=" & DocCod)
                ' An id missing from documenti marks a new catalog; an id that is present marks an
                ' update.
                If dti.Rows.Count = 0 Then
                    ForzaAggiornamento = True
                    NuoviCataloghi = True
                Else
                    CataloghiAggiornati = True
                    ForzaAggiornamento = True
                    NT.EseguiSQL("UPDATE documenti SET badge=1 WHERE idserver=" & DocCod, Errore)
                    Dim esci As Boolean = False
                    ' The tiles are walked on the UI thread, where CaricaDati rebuilds them.
                    Invoke(New MethodInvoker(Sub()
                               For Each s As CStriscia In ElencoStriscie

                                   For Each c As CCatalogo In s.ElencoCatalogi
                                       If c.IdServer = DocCod Then
                                           c.Badge = True
                                           esci = True
                                           Exit For
                                       End If
                                   Next
                                   If esci Then Exit For
                               Next
                           End Sub))
                End If
            Else
                ' Any general notice in the batch sets daAggiornare, which can lead to the alert
                ' popup.
                daAggiornare = True
            End If
        Next
        trdnotifiche = Nothing

        ContaNotifiche()
        CaricaNotifiche()
        ' A forced reload outranks the alert. It runs at once only on the catalog list page;
        ' otherwise the flags stay set, and ChiudiCatalogo does the reload when the catalog is
        ' closed.
        If ForzaAggiornamento Then
            If XtraTabControl1.SelectedTabPage.Equals(XtraTabPage1) Then
                VisualizzaMessaggioForzatura()
            Else

            End If
        Else
            If daAggiornare Then
                VisualizzaPOP()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Formats a JSON number for SQL with the invariant culture, so 12.5 becomes "12.5" and not
    ''' "12,5" under a comma-decimal culture. A token that fails the decimal conversion, such as a
    ''' JSON null, gives the unquoted word NULL.
    ''' </summary>
    Private Shared Function NumeroSql(valore As Newtonsoft.Json.Linq.JToken) As String
        Try
            Return CDec(valore).ToString(System.Globalization.CultureInfo.InvariantCulture)
        Catch ex As Exception
            Return "NULL"
        End Try
    End Function
    Delegate Sub callvisualizzaforzatura()
    ''' <summary>
    ''' Shows the reload message and then reloads and clears the flags, the same sequence
    ''' ChiudiCatalogo runs. Called from the worker thread, it reruns itself on the UI thread.
    ''' </summary>
    Public Sub VisualizzaMessaggioForzatura()
        If Me.InvokeRequired Then
            Dim d As New callvisualizzaforzatura(AddressOf VisualizzaMessaggioForzatura)
            Me.Invoke(d)
        Else
            If NuoviCataloghi Then
                MsgBox(NT.TR("MSNEWCAT"), vbOKOnly + vbInformation, NT.TitoloProgramma)
            ElseIf CataloghiAggiornati Then
                MsgBox(NT.TR("MSUPCAT"), vbOKOnly + vbInformation, NT.TitoloProgramma)
            Else
                MsgBox(NT.TR("MSUPAGG"), vbOKOnly + vbInformation, NT.TitoloProgramma)
            End If
            NT.ScaricaDati(Nothing, Errore)
            CaricaDati()
            NuoviCataloghi = False
            CataloghiAggiornati = False
            ForzaAggiornamento = False
        End If
    End Sub
    Delegate Sub callvisualizzapop()
    ''' <summary>
    ''' Shows the new-notices alert on the UI thread; closing the alert leads to AL_FormClosing.
    ''' </summary>
    Public Sub VisualizzaPOP()
        If Me.InvokeRequired Then
            Dim d As New callvisualizzapop(AddressOf VisualizzaPOP)
            Me.Invoke(d)
        Else
            AlertControl1.Show(Me, NT.NomeProgramma, NT.TR("PRESENTNEWNOT"))
        End If
    End Sub

    ''' <summary>
    ''' When the alert closes while the catalog list is showing, the notices flyout opens unless it
    ''' is already open.
    ''' </summary>
    Private Sub AL_FormClosing(sender As Object, e As DevExpress.XtraBars.Alerter.AlertFormClosingEventArgs) Handles AlertControl1.FormClosing
        If XtraTabControl1.SelectedTabPage.Equals(XtraTabPage1) Then

            If FlyoutPanel1.IsPopupOpen = False Then
                ApriNotifiche()
            End If


        End If
    End Sub

    ''' <summary>
    ''' Decodes the UTF-8 JSON reply into a dictionary. It stops when "error" is true and otherwise
    ''' saves the new timestamp. It hands a non-empty notices list to GestisciNotifiche on a new
    ''' thread. A failed download makes e.Result throw, and the catch drops that poll silently.
    ''' </summary>
    Private Sub w_DownloadDataCompleted(sender As Object, e As DownloadDataCompletedEventArgs) Handles w.DownloadDataCompleted
        Dim daAggiornare As Boolean = False
        Try

            Dim result As String = Encoding.UTF8.GetString(e.Result)
            ElencoNotifiche = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(result)
            If ElencoNotifiche("error") = True Then
                Exit Sub

            End If

            NT.TNotifiche = ElencoNotifiche("timestamp")
            NT.SalvaSettaggi(Errore)

            ' "notifiche" holds a JSON array, and its count is read through late binding.
            If ElencoNotifiche("notifiche").count = 0 Then
                Exit Sub
            End If

            trdnotifiche = New Thread(New ThreadStart(AddressOf GestisciNotifiche))
            ' A background thread does not keep the process alive when the window closes.
            trdnotifiche.IsBackground = True
            trdnotifiche.Start()

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Opens the catalog of a clicked catalog notice; general notices have no Tag and are ignored.
    ''' Each strip scrolls to the matching tile. A tile not yet downloaded starts its download; a
    ''' downloaded one has its badge cleared and is opened through IdCatalogoAttuale. The loops do
    ''' not stop at the first match.
    ''' </summary>
    Private Sub AccordionControl1_ElementClick(sender As Object, e As ElementClickEventArgs) Handles AccordionControl1.ElementClick
        If IsNothing(e.Element.Tag) Then Exit Sub
        Dim daaprire() As Object = e.Element.Tag
        For Each s As CStriscia In ElencoStriscie
            For Each c As CCatalogo In s.ElencoCatalogi
                ' daaprire(0) is the document id stored in the Tag by CaricaNotifiche.
                If c.IdServer = daaprire(0) Then
                    If s.HScrollBar1.Visible Then
                        ' s.Cataloghi(k)(0) holds the tile shown at scroll position k, so the
                        ' scroll value is set to the tile's index.
                        For k As Integer = 0 To s.Cataloghi.Count - 1
                            If c.Equals(s.Cataloghi(k)(0)) Then
                                s.HScrollBar1.Value = k
                                Exit For
                            End If

                        Next
                    End If
                    If c.Scaricato = False Then
                        c.ProcediAScarico()
                    Else
                        If c.Badge Then
                            c.Badge = False
                            c.MostraBadge = False
                            NT.EseguiSQL("UPDATE documenti SET badge=0 WHERE idserver=" & c.IdServer, Errore)
                            ' Removing the id from NT.CataloghiAggiornati lowers the count that
                            ' ContaNotifiche puts on the overlay.
                            NT.CataloghiAggiornati.Remove(c.IdServer)
                            FM.ContaNotifiche()
                        End If
                        IdCatalogoAttuale = daaprire(0)
                    End If

                End If
            Next
        Next
    End Sub

    Private Sub NavButton19_ElementClick(sender As Object, e As NavElementEventArgs) Handles NavButton19.ElementClick
        ' Spaces are removed before dialling, so a caption of "12 34 56" opens "tel:123456";
        ' failures to open it are ignored.
        Dim NumTel As String = Replace(NavButton19.Caption, " ", "")
        Try
            NT.Apri("tel:" & NumTel)
        Catch ex As Exception

        End Try
    End Sub


End Class
