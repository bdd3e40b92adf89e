''' <summary>
''' Builds a horizontal strip of catalog thumbnails for one category row and lays them out in a
''' scrollable container. Setting Categoria shows the category's image or name, loads the category's
''' documents, creates one CCatalogo per row with a label and a corner button, and then calls
''' CalcolaDimensione and Ridimensiona. CalcolaDimensione fills Cataloghi with one entry per
''' displayed catalog, holding its position and size. The scrollbar uses its value as an index into
''' that list to slide CONTENITORE. Clicking a catalog's button deletes its downloaded PDF and
''' recomputes the layout.
''' </summary>
Public Class CStriscia

    ''' <summary>
    ''' Every catalog created for the current category, in document order; Categoria replaces it
    ''' with a new list each time it is set.
    ''' </summary>
    Public ElencoCatalogi As List(Of CCatalogo)

    Public Sub New()

        ' Chiamata richiesta da Progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub
    Public WriteOnly Property Categoria As DataRow
        Set(value As DataRow)

            ElencoCatalogi = New List(Of CCatalogo)

            ' The category image is shown only when it has a link and stored bytes; otherwise the
            ' label fills the strip with the category name.
            If value("linkimmagine") <> "" And Not IsDBNull(value("immagine")) Then
                Label1.Visible = False
                PictureBox1.Dock = DockStyle.Fill
                PictureBox1.Image = New Bitmap(New IO.MemoryStream(CType(value("immagine"), Byte())))
            Else
                Label1.Dock = DockStyle.Fill
                Label1.Visible = True
                Label1.Text = value("nome")

            End If

            ' Each document of this category, in ordid order, becomes one catalog in the strip.
            Dim readertmp As DataTable = MMain.NT.Tabella("SELECT * FROM documenti WHERE idcategoria=" & value("idserver") & " ORDER by ordid")

            ' Running left edge: the first catalog starts at 20, and each next one starts after
            ' the previous width plus a 20-pixel gap.
            Dim pos As Integer = 20
            For Each rowdoc As DataRow In readertmp.Rows
                If rowdoc.RowState = DataRowState.Deleted Then
                    Continue For
                End If

                Dim visibile As Boolean = True
                If visibile Then
                    Dim cat1 As New CCatalogo
                    cat1.Visible = False
                    CONTENITORE.Controls.Add(cat1)
                    cat1.Left = pos
                    cat1.Top = 20
                    ' The height leaves 60 pixels at the bottom for the label, which is placed 2
                    ' pixels below the catalog and is 30 pixels tall.
                    cat1.Height = CONTENITORE.Height - 60
                    cat1.IdServer = rowdoc("idserver")
                    cat1.Etichetta = New DevExpress.XtraEditors.LabelControl
                    cat1.Etichetta.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
                    cat1.Etichetta.Appearance.Options.UseTextOptions = True
                    cat1.Etichetta.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
                    cat1.Etichetta.ForeColor = Color.White
                    cat1.Etichetta.Font = New Font("Verdana", 12)
                    cat1.Etichetta.Text = Trim(rowdoc("nome"))

                    cat1.Nome = Trim(rowdoc("nome"))
                    cat1.Revlabel = Trim(rowdoc("revlabel"))
                    Me.CONTENITORE.Controls.Add(cat1.Etichetta)

                    cat1.Etichetta.Left = pos
                    cat1.Etichetta.Top = cat1.Top + cat1.Height + 2

                    cat1.Etichetta.Height = 30
                    cat1.Etichetta.Visible = False
                    cat1.Striscia = Me
                    cat1.Pulsante = New PictureBox
                    cat1.Pulsante.Height = 24
                    cat1.Pulsante.Width = 24
                    cat1.Pulsante.Image = Nothing
                    ' The button sits in the thumbnail's top-right corner with a 5-pixel margin
                    ' and follows that corner on resize through the anchor; its Tag carries the
                    ' catalog so BottoneX_Click can find it.
                    cat1.PictureBox1.Controls.Add(cat1.Pulsante)
                    cat1.Pulsante.Top = 5
                    cat1.Pulsante.Left = cat1.PictureBox1.Width - cat1.Pulsante.Width - 5
                    cat1.Pulsante.Anchor = AnchorStyles.Right Or AnchorStyles.Top
                    cat1.Pulsante.Tag = cat1
                    cat1.Pulsante.BackColor = Color.Transparent
                    AddHandler cat1.Pulsante.Click, AddressOf BottoneX_Click
                    cat1.LinkCatalogo = rowdoc("linkfile")
                    ' A catalog counts as downloaded when a PDF named after its IdServer exists in
                    ' PercorsoCataloghi; otherwise it is flagged for download.
                    If IO.File.Exists(MMain.NT.PercorsoCataloghi & cat1.IdServer & ".pdf") Then
                        cat1.Scaricato = True
                    Else
                        cat1.Scaricato = False
                        cat1.DaScaricare = True
                    End If

                    ' MostraBadge keeps the badge from the data, so CalcolaDimensione can restore
                    ' Badge after the downloaded-only view has cleared it.
                    If rowdoc("badge") = 1 Then
                        cat1.Badge = True
                        cat1.MostraBadge = True
                    End If


                    If rowdoc("linkfilethumb") <> "" And Not IsDBNull(rowdoc("filethumb")) Then
                        Dim image1 As Image = New Bitmap(New IO.MemoryStream(CType(rowdoc("filethumb"), Byte())))
                        ' Rateo is height over width, and the width is derived from the fixed
                        ' height; e.g. a thumbnail 141 high and 100 wide gives 1.41, so a height
                        ' of 440 gives a width of about 312.
                        cat1.Rateo = image1.Height / image1.Width
                        cat1.Width = cat1.Height / cat1.Rateo

                        cat1.PictureBox1.Image = image1
                    Else
                        cat1.PictureBox1.Visible = True
                        cat1.PictureBox1.Image = Nothing
                        cat1.BackColor = Color.Black
                        ' Without a thumbnail a fixed 1.41 ratio is used, with the same
                        ' height-to-width derivation.
                        cat1.Rateo = 1.41
                        cat1.Width = cat1.Height / cat1.Rateo
                    End If
                    cat1.Etichetta.Width = cat1.Width
                    cat1.Etichetta.Visible = True
                    cat1.BackColor = Color.Black

                    pos = pos + cat1.Width + 20
                    ElencoCatalogi.Add(cat1)
                    refresh()
                End If
            Next

            If ElencoCatalogi.Count > 0 Then
                ' The container reaches the right edge of the last catalog; CalcolaDimensione then
                ' sets the width again.
                CONTENITORE.Width = ElencoCatalogi(ElencoCatalogi.Count - 1).Left + ElencoCatalogi(ElencoCatalogi.Count - 1).Width
            End If
            CalcolaDimensione()
            Ridimensiona()
        End Set
    End Property

    ''' <summary>
    ''' True shows every catalog; False shows only downloaded ones, each with its delete button.
    ''' </summary>
    Public VisualizzaTutto As Boolean = True
    Public LunghezzaMassima As Single = 0
    Public LunghezzaMassima2 As Single = 0
    Public LunghezzaAttuale As Single = 0
    ''' <summary>
    ''' Each entry holds the catalog, left, height and width, followed by a second position, height
    ''' and width computed the same way.
    ''' </summary>
    Public Cataloghi As New List(Of Object())
    Public Sub CalcolaDimensione()
        If IsNothing(ElencoCatalogi) Then Exit Sub
        Cataloghi.Clear()
        Dim Pos As Integer = 20
        Dim Pos2 As Integer = 20
        ' Both heights are the container height minus 50, so the two position sets come out equal.
        Dim Altezza As Single = CONTENITORE.Height - 50
        Dim Altezza2 As Single = CONTENITORE.Height - 50
        LunghezzaMassima = 0
        ' The container stays hidden while catalogs are moved and is shown again at the end.
        CONTENITORE.Visible = False
        If VisualizzaTutto Then
            For Each cat As CCatalogo In ElencoCatalogi

                cat.Visible = False
                cat.Etichetta.Visible = False
                cat.BottoneX = False

                ' In the full view, catalogs not downloaded are flagged for download again and
                ' remembered badges come back.
                If Not cat.Scaricato Then cat.DaScaricare = True
                If cat.MostraBadge Then cat.Badge = True

                Cataloghi.Add(New Object() {cat, Pos, Altezza, CInt(Altezza / cat.Rateo), Pos2, Altezza2, CInt(Altezza2 / cat.Rateo)})
                ' Example: a container 490 high gives Altezza 440; with Rateo 1.41 the width is
                ' 312, so the next Pos is 20 + 312 + 20 = 352.
                Pos = Pos + (Altezza / cat.Rateo) + 20
                LunghezzaMassima = Pos
                Pos2 = Pos2 + (Altezza2 / cat.Rateo) + 20
                LunghezzaMassima2 = Pos2
            Next
        Else
            For Each cat As CCatalogo In ElencoCatalogi
                cat.Visible = False
                cat.Etichetta.Visible = False
                ' In the downloaded-only view, badges are cleared and the delete button is
                ' enabled; catalogs not downloaded are left out of Cataloghi and stay hidden.
                If cat.Scaricato Then
                    cat.Badge = False
                    cat.MostraBadge = False
                    cat.BottoneX = True

                    Cataloghi.Add(New Object() {cat, Pos, Altezza, CInt(Altezza / cat.Rateo), Pos2, Altezza2, CInt(Altezza2 / cat.Rateo)})
                    Pos = Pos + (Altezza / cat.Rateo) + 20
                    LunghezzaMassima = Pos
                    Pos2 = Pos2 + (Altezza2 / cat.Rateo) + 20
                    LunghezzaMassima2 = Pos2
                End If
            Next
        End If

        If Cataloghi.Count > 0 Then
            ' LunghezzaMassima already includes the last catalog's left edge and gap, and its
            ' width is added to that; the scrollbar gets one step per displayed catalog.
            CONTENITORE.Width = LunghezzaMassima + Cataloghi(Cataloghi.Count - 1)(3)
            HScrollBar1.Minimum = 0
            HScrollBar1.Maximum = Cataloghi.Count - 1
        End If


        ' The scrollbar appears only when the strip is longer than the visible panel PIANO; in
        ' both cases the strip goes back to its start.
        If LunghezzaMassima > PIANO.Width Then
            HScrollBar1.Visible = True
            HScrollBar1.Value = 0
            CONTENITORE.Left = 0
            HScrollBar1.Refresh()
        Else
            HScrollBar1.Visible = False
            HScrollBar1.Value = 0
            CONTENITORE.Left = 0

        End If

        ' Applies the computed geometry; Top is kept, and each label goes 2 pixels below its
        ' catalog with the same width.
        For Each it As Object() In Cataloghi
            Dim cat As CCatalogo = it(0)
            cat.Visible = True
            cat.Etichetta.Visible = True
            cat.Left = it(1)
            cat.Height = it(2)
            cat.Width = it(3)
            cat.Etichetta.Left = cat.Left
            cat.Etichetta.Top = cat.Top + cat.Height + 2
            cat.Etichetta.Width = cat.Width
        Next

        CONTENITORE.Visible = True

    End Sub

    Public Sub Ridimensiona()
        ' Any error in the following steps is skipped, and execution goes on with the next
        ' statement.
        On Error Resume Next

        ' Repeats the scrollbar visibility test on each resize, using the length from the last
        ' CalcolaDimensione.
        If Me.LunghezzaMassima > PIANO.Width Then
            HScrollBar1.Visible = True
            HScrollBar1.Minimum = 0
            HScrollBar1.Value = 0
        Else

            HScrollBar1.Visible = False
        End If

    End Sub

    Private Sub CStriscia_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Ridimensiona()
    End Sub

    Private Sub HScrollBar1_ValueChanged(sender As Object, e As EventArgs) Handles HScrollBar1.ValueChanged
        ' The scroll value indexes Cataloghi, and the container shifts so that catalog starts 20
        ' pixels from the panel edge; e.g. a left of 352 gives CONTENITORE.Left = -332.
        Dim left1 As Single = Cataloghi(HScrollBar1.Value)(1)
        CONTENITORE.Left = -left1 + 20
        CONTENITORE.Refresh()
    End Sub
    Private Sub BottoneX_Click(sender As Object, e As EventArgs)
        Dim cat As CCatalogo = sender.Tag
        ' After the file is removed, recomputing hides the catalog in the downloaded-only view or
        ' flags it for download in the full view.
        cat.Scaricato = False
        If IO.File.Exists(MMain.NT.PercorsoCataloghi & cat.IdServer & ".pdf") Then
            IO.File.Delete(MMain.NT.PercorsoCataloghi & cat.IdServer & ".pdf")
        End If
        CalcolaDimensione()
    End Sub

End Class
