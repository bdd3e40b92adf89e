Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Public Class CCatalogo
    Public MostraBadge As Boolean
    ''' <summary>
    ''' Shared by the Badge, BottoneX and DaScaricare setters, so these setters need Pulsante
    ''' assigned first or they throw a NullReferenceException. Setting any of the three to False
    ''' clears the image even if another flag is still True.
    ''' </summary>
    Dim _pulsante As PictureBox = Nothing
    Dim _Badge As Boolean = False
    Dim _BottoneX As Boolean = False
    Dim _DaScaricare As Boolean = False
    Dim _Striscia As CStriscia = Nothing
    Dim _Scaricato As Boolean = False
    Dim _rateo As Single = 0
    Dim _IdServer As Single = 0
    Public Revlabel As String = ""
    Public Nome As String = ""
    Dim _Etichetta As DevExpress.XtraEditors.LabelControl = Nothing
    Dim _Etichetta2 As DevExpress.XtraEditors.LabelControl = Nothing
    Dim _LinkCatalogo As String = ""
    ''' <summary>
    ''' Set while this tile's download is queued, running or being turned into page images.
    ''' PictureBox1_Click and ProcediAScarico return at once while it is True, so a second click
    ''' cannot start a second download. Cleared on completion or on failure.
    ''' </summary>
    Dim Scarico As Boolean = False
    ''' <summary>
    ''' When True during NascondiGauge, the finished catalogue is not opened. NascondiGauge resets
    ''' it to False at its end.
    ''' </summary>
    Public BloccaApertura As Boolean = False
    Public Property Pulsante As PictureBox
        Get
            Return _pulsante
        End Get
        Set(value As PictureBox)
            _pulsante = value
        End Set
    End Property
    Property Badge As Boolean
        Get
            Return _Badge
        End Get
        Set(value As Boolean)
            _Badge = value
            If value = True Then
                ' The setter puts up the notification image. It also keeps _Badge, so the click
                ' and NascondiGauge know whether to clear the stored badge.
                _pulsante.Image = My.Resources.Resources.notifica_1
            Else
                _pulsante.Image = Nothing
            End If
        End Set
    End Property
    Property BottoneX As Boolean
        Get
            Return _BottoneX
        End Get
        Set(value As Boolean)
            _BottoneX = value
            If value = True Then
                _pulsante.Image = My.Resources.Resources.elimina_24
            Else
                _pulsante.Image = Nothing
            End If
        End Set
    End Property
    Property DaScaricare As Boolean
        Get
            Return _DaScaricare
        End Get
        Set(value As Boolean)
            _DaScaricare = value
            If value = True Then
                _pulsante.Image = My.Resources.Resources.da_scaricare_con_sfondo
            Else
                _pulsante.Image = Nothing
            End If
        End Set
    End Property
    Property Striscia As CStriscia
        Get
            Return _Striscia
        End Get
        Set(value As CStriscia)
            _Striscia = value
        End Set
    End Property
    Property Scaricato As Boolean
        Get
            Return _Scaricato
        End Get
        Set(value As Boolean)
            _Scaricato = value

        End Set
    End Property
    Property Rateo As Object
        Get
            Return _rateo
        End Get
        Set(value As Object)
            _rateo = value
        End Set
    End Property
    Property IdServer As Single
        Get
            Return _IdServer
        End Get
        Set(value As Single)
            _IdServer = value
        End Set
    End Property
    Property Etichetta As DevExpress.XtraEditors.LabelControl
        Get
            Return _Etichetta

        End Get
        Set(value As DevExpress.XtraEditors.LabelControl)
            _Etichetta = value
        End Set
    End Property
    Property Etichetta2 As DevExpress.XtraEditors.LabelControl
        Get
            Return _Etichetta2

        End Get
        Set(value As DevExpress.XtraEditors.LabelControl)
            _Etichetta2 = value
        End Set
    End Property
    Property LinkCatalogo As String
        Get
            Return _LinkCatalogo

        End Get
        Set(value As String)
            _LinkCatalogo = value
        End Set
    End Property
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' While NT.BloccoProgramma is set, a click goes ahead only if NT.TestConnessione returns
        ' True. That success also clears the flag, so later clicks skip this check.
        If NT.BloccoProgramma = True Then
            If NT.TestConnessione = False Then
                MsgBox(NT.TR("NOINTERNET"), vbExclamation)
                Exit Sub
            Else
                NT.BloccoProgramma = False
            End If
        End If
        If Scarico Then
            Exit Sub
        End If
        ' A catalogue counts as downloaded only if the PDF named after IdServer exists and is not
        ' empty. For example, IdServer 12 gives "12.pdf" under NT.PercorsoCataloghi. A zero-length
        ' file is treated like a missing one.
        If File.Exists(NT.PercorsoCataloghi & IdServer & ".pdf") Then
            Dim fi As New FileInfo(NT.PercorsoCataloghi & IdServer & ".pdf")
            If fi.Length = 0 Then
                _Scaricato = False
            Else
                _Scaricato = True
            End If
        Else
            _Scaricato = False
        End If

        If _Scaricato = True Then
            ' Any page row of this catalogue still lacking its image means extraction never
            ' finished. The images are rebuilt from the local PDF instead of downloading again.
            Dim dtimg As DataTable = NT.Tabella("SELECT immagine FROM pagine WHERE immagine IS NULL and idserver=" & IdServer)
            If dtimg.Rows.Count > 0 Then

                GaugeControl1.BackgroundImage = PictureBox1.Image
                GaugeControl1.BackgroundImageLayout = ImageLayout.Zoom
                GaugeControl1.Visible = True
                ArcScaleRangeBarComponent1.Value = 0
                ' Extraction runs on a background thread so the UI stays responsive. IsBackground
                ' lets the application exit without waiting for it.
                trd = New Threading.Thread(AddressOf GeneraImmaginiCatalogo)
                trd.IsBackground = True
                trd.Start()
            Else
                ' Once every page has an image, the catalogue opens right away. A pending badge is
                ' cleared both on screen and in the documenti table before FM.IdCatalogoAttuale is
                ' set.
                If _Badge = True Then
                    Badge = False
                    MostraBadge = False
                    NT.EseguiSQL("UPDATE documenti SET badge=0 WHERE idserver=" & _IdServer, Errore)
                    NT.CataloghiAggiornati.Remove(IdServer)
                    FM.ContaNotifiche()
                End If
                FM.IdCatalogoAttuale = IdServer

            End If
        Else
            ProcediAScarico()
        End If

    End Sub
    ''' <summary>
    ''' Public entry point that starts or queues a download. It does nothing when a download is
    ''' already under way, when the PDF is already present and non-empty, or when no link is known.
    ''' </summary>
    Public Sub ProcediAScarico()
        If Scarico Then
            Exit Sub
        End If
        If File.Exists(NT.PercorsoCataloghi & IdServer & ".pdf") Then
            Dim fi As New FileInfo(NT.PercorsoCataloghi & IdServer & ".pdf")
            If fi.Length = 0 Then
                _Scaricato = False
            Else
                _Scaricato = True
            End If
        Else
            _Scaricato = False
        End If

        If _Scaricato = True Then

        Else
            If _LinkCatalogo = "" Then
                Exit Sub
            End If
            ' When two tiles are already in FM.InScarico, this one waits in FM.DaScaricare with an
            ' "on wait" gauge. Scarico is set now so further clicks are ignored. NascondiGauge
            ' later starts it.
            If FM.InScarico.Count = 2 Then
                'metti in sospeso
                Scarico = True
                FM.DaScaricare.Add(Me)
                GaugeControl1.BackgroundImage = PictureBox1.Image
                GaugeControl1.BackgroundImageLayout = ImageLayout.Zoom
                GaugeControl1.Visible = True
                ArcScaleRangeBarComponent1.Value = 0
                LabelComponent2.Text = NT.TR("ONWAIT")
            Else
                FM.InScarico.Add(Me)
                GaugeControl1.BackgroundImage = PictureBox1.Image
                GaugeControl1.BackgroundImageLayout = ImageLayout.Zoom
                GaugeControl1.Visible = True
                ArcScaleRangeBarComponent1.Value = 0
                LabelComponent2.Text = NT.TR("DOWNCAT")
                'Avvia scarico
                ScaricaCatalogo()
            End If

        End If

    End Sub
    ''' <summary>
    ''' The file download (w) and the page-list request (wp) are separate clients, so their
    ''' completion handlers stay apart. NascondiGauge disposes w and sets it to Nothing, and
    ''' ScaricaCatalogo makes a new one when needed.
    ''' </summary>
    Public WithEvents w As New Net.WebClient

    Public WithEvents wp As New Net.WebClient
    Private trd As System.Threading.Thread = Nothing

    Sub ScaricaCatalogo()
        Try
            Scarico = True
            ' Any old PDF is deleted before downloading, so a failed download cannot leave a stale
            ' file that would count as downloaded.
            If File.Exists(NT.PercorsoCataloghi & IdServer & ".pdf") Then
                File.Delete(NT.PercorsoCataloghi & IdServer & ".pdf")
            End If

            NT.SalvaLog("Scarico catalogo " & Nome & "(" & Revlabel & ")", 5, CInt(_IdServer), Errore)

            ' The page list is requested only when the pagine table has no rows for this
            ' catalogue. GeneraImmaginiCatalogo updates those rows by page number, so they must
            ' exist before extraction.
            Dim dtc As DataTable = NT.Tabella("SELECT idserver FROM pagine WHERE idserver=" & IdServer)
            If dtc.Rows.Count = 0 Then
                If IsNothing(wp) Then
                    wp = New Net.WebClient
                End If

                wp.DownloadDataAsync(New Uri("http://cataloghi.example/?action=documento&app=" & NT.IdProgramma & "&id=" & IdServer))

            End If
            If IsNothing(w) Then
                w = New Net.WebClient
            End If

            ' The PDF is written straight to its final path. w_DownloadFileCompleted starts
            ' extraction when the transfer ends.
            w.DownloadFileAsync(New Uri(_LinkCatalogo), NT.PercorsoCataloghi & IdServer & ".pdf")
        Catch ex As Exception
            Scarico = False
            ' A download that can't start gives its place to the next one, with nothing to open.
            BloccaApertura = True
            NascondiGauge()
        End Try

    End Sub

    Private Sub w_DownloadProgressChanged(sender As Object, e As Net.DownloadProgressChangedEventArgs) Handles w.DownloadProgressChanged
        ' ProgressPercentage runs from 0 to 100 and drives both the arc and its text.
        ArcScaleRangeBarComponent1.Value = e.ProgressPercentage
        LabelComponent1.Text = e.ProgressPercentage & "%"
    End Sub
    ''' <summary>
    ''' Runs on the trd thread after a download, or after a click on a catalogue whose images are
    ''' incomplete. It renders each page, stores a plain image and a marked copy, then ends through
    ''' NascondiGauge, which marshals to the UI thread.
    ''' </summary>
    Private Sub GeneraImmaginiCatalogo()
        Dim myDoc As DevExpress.XtraPdfViewer.PdfViewer = Nothing
        Try
            LabelComponent1.Text = "-"
            LabelComponent2.Text = NT.TR("SAVECAT")

            If File.Exists(NT.PercorsoCataloghi & IdServer & ".pdf") Then
                Dim fi As New FileInfo(NT.PercorsoCataloghi & IdServer & ".pdf")
                ' An empty or missing PDF ends extraction without opening anything. BloccaApertura
                ' is raised only for the NascondiGauge call and then lowered again.
                If fi.Length = 0 Then
                    BloccaApertura = True
                    NascondiGauge()
                    BloccaApertura = False
                    Scarico = False
                    Exit Sub
                End If
            Else
                BloccaApertura = True
                NascondiGauge()
                BloccaApertura = False
                Scarico = False
                Exit Sub
            End If
            myDoc = New DevExpress.XtraPdfViewer.PdfViewer()

            myDoc.LoadDocument(NT.PercorsoCataloghi & IdServer & ".pdf")

            ArcScaleRangeBarComponent1.Value = 0
            LabelComponent2.Text = NT.TR("EXTRACTCAT")
            ' Pages are numbered from 1, the same numbering that wp_DownloadDataCompleted gives
            ' npagina.
            For i As Integer = 1 To myDoc.PageCount Step 1
                ' Progress is the share of pages done. For 3 pages it is 33.33, 66.67 and 100,
                ' shown as 33%, 67% and 100%. The clamp keeps any rounding from going above 100.
                Dim pr As Single = (i * 100) / myDoc.PageCount
                If pr > 100 Then
                    pr = 100
                End If
                ArcScaleRangeBarComponent1.Value = pr
                LabelComponent1.Text = CInt(pr) & "%"
                Dim myImg As Image = myDoc.CreateBitmap(i, 200)

                ' The copy gets the elimina_24 icon drawn 26 pixels in from its right edge and 2
                ' down. For a 150-pixel-wide page, the icon starts at x = 124.
                Dim imgpr As Image = New Bitmap(myImg)
                Using g As Graphics = Graphics.FromImage(imgpr)

                    g.DrawImage(My.Resources.Resources.elimina_24, (myImg.Width - 26), 2)

                End Using


                'Salvataggio dell'immagine nel Database
                'SQL UPDATE


                Dim sqli As String = "UPDATE pagine SET immagine=@immagine,immaginepr=@immaginepr WHERE idserver=" & _IdServer & " and npagina=" & i
                Dim cmdi As New Data.OleDb.OleDbCommand(sqli, NT.CN)
                Dim mst As New System.IO.MemoryStream
                ' Both images are saved as JPEG bytes into image parameters. Parameters are added
                ' in the order the placeholders appear, since OLE DB binds them by position.
                myImg.Save(mst, System.Drawing.Imaging.ImageFormat.Jpeg)
                Dim arrImage As Byte() = mst.ToArray()
                Dim paramimg As New OleDb.OleDbParameter("@immagine", SqlDbType.Image)
                paramimg.Value = arrImage

                Dim msti As New System.IO.MemoryStream
                imgpr.Save(msti, System.Drawing.Imaging.ImageFormat.Jpeg)
                Dim arrImagepr As Byte() = msti.ToArray()
                Dim paramimgpr As New OleDb.OleDbParameter("@immaginepr", SqlDbType.Image)
                paramimgpr.Value = arrImagepr
                cmdi.Parameters.Add(paramimg)
                cmdi.Parameters.Add(paramimgpr)
                cmdi.ExecuteNonQuery()
                cmdi.Dispose()
                mst.Dispose()
                msti.Dispose()
                myImg.Dispose()
                imgpr.Dispose()



            Next


            myDoc.Dispose()
            myDoc = Nothing

            ' NascondiGauge runs before the flags below change, so it may open the catalogue and
            ' start the next queued download. _Scaricato is set True only after every page is
            ' stored.
            NascondiGauge()

            trd = Nothing
            Scarico = False
            _Scaricato = True
        Catch ex As Exception
            ' Any failure while rendering or saving leaves the catalogue marked as not downloaded
            ' and frees the viewer. The next click checks the file again.
            If Not IsNothing(myDoc) Then myDoc.Dispose()
            Scarico = False
            NascondiGauge()
            _Scaricato = False
        End Try

    End Sub
    Delegate Sub callbackgauge()
    Private Sub NascondiGauge()
        ' Called from the extraction thread as well as the UI thread, so it re-enters itself
        ' through Invoke before touching controls or the shared lists.
        If Me.InvokeRequired Then
            Dim d As New callbackgauge(AddressOf NascondiGauge)
            Me.Invoke(d)
        Else

            If FM.InScarico.Contains(Me) Then
                FM.InScarico.Remove(Me)
            End If
            ' The last item of FM.DaScaricare is taken, so the most recently queued tile starts
            ' first. Its Scarico is already True from the queuing step.
            If FM.DaScaricare.Count > 0 Then
                Dim ct As CCatalogo = FM.DaScaricare.Item(FM.DaScaricare.Count() - 1)
                FM.InScarico.Add(ct)
                FM.DaScaricare.Remove(ct)
                ct.LabelComponent2.Text = NT.TR("DOWNCAT")
                ct.ScaricaCatalogo()

            End If
            GaugeControl1.Visible = False

            If IsNothing(w) Then

            Else
                w.Dispose()
                w = Nothing
            End If

            ' Clearing the to-download icon also clears the picture image, as the setter does.
            If _DaScaricare = True Then
                Me.DaScaricare = False
            End If
            ' The catalogue opens only when FM.XtraTabPage1 is the selected page and no failure
            ' path raised BloccaApertura. The badge is cleared as in the click handler.
            If FM.XtraTabControl1.SelectedTabPage.Equals(FM.XtraTabPage1) And BloccaApertura = False Then
                If _Badge = True Then
                    Badge = False
                    MostraBadge = False
                    NT.EseguiSQL("UPDATE documenti SET badge=0 WHERE idserver=" & _IdServer, Errore)
                    NT.CataloghiAggiornati.Remove(IdServer)
                    FM.ContaNotifiche()
                End If
                FM.IdCatalogoAttuale = IdServer

            End If
            BloccaApertura = False

        End If
    End Sub


    Private Sub w_DownloadFileCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles w.DownloadFileCompleted
        Try
            ' A download that failed or was cancelled leaves nothing to extract: what it wrote is
            ' removed and the tile is to be downloaded again; a failure is told.
            If e.Cancelled Or Not IsNothing(e.Error) Then
                If File.Exists(NT.PercorsoCataloghi & IdServer & ".pdf") Then File.Delete(NT.PercorsoCataloghi & IdServer & ".pdf")
                Scarico = False
                BloccaApertura = True
                NascondiGauge()
                ' This runs after NascondiGauge, whose DaScaricare reset would otherwise remove
                ' the icon again.
                DaScaricare = True
                If Not e.Cancelled Then MsgBox(NT.TR("NOINTERNET"), vbExclamation)
                Exit Sub
            End If
            NT.SalvaLog("Terminato scarico catalogo " & Nome & "(" & Revlabel & ")", 2, CInt(_IdServer), Errore)

            ' A finished file is handed to GeneraImmaginiCatalogo on a background thread, the same
            ' way as in the click handler.
            trd = New Threading.Thread(AddressOf GeneraImmaginiCatalogo)
            trd.IsBackground = True
            trd.Start()
        Catch ex As Exception
            MsgBox("errore")
        End Try

    End Sub

    Private Sub wp_DownloadDataCompleted(sender As Object, e As Net.DownloadDataCompletedEventArgs) Handles wp.DownloadDataCompleted
        Try

            If IsNothing(wp) Then

            Else
                wp = Nothing
            End If

            ' On a failed request, reading e.Result throws. The empty Catch then swallows this, as
            ' it does a malformed reply, and no page rows are written.
            Dim str As String = System.Text.Encoding.UTF8.GetString(e.Result)

            ' Convert the returned JSON string into a .NET object.
            Dim jsonData = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(str)

            ' A true "error" field in the reply means no rows are inserted. ScaricaCatalogo will
            ' ask again on a later download, since the rows are still missing.
            If jsonData("error") = True Then

            Else
                Dim pr As Integer = 0
                Dim insert As String = ""
                For Each obj As Newtonsoft.Json.Linq.JObject In jsonData("documento")("pages")


                    ' Rows are numbered 1, 2, 3… in the order the server lists the pages. The
                    ' catalogue id is taken from the reply itself, not from IdServer.
                    pr += 1
                    insert = "INSERT INTO pagine(idserver,npagina,testi,linkimmagine,preferita) VALUES(" & CInt(jsonData("documento")("id")) & "," & pr.ToString & ",'" & NT.CONVAP(obj("testo").ToString) & "','" & NT.CONVAP(obj("thumb").ToString) & "',0)"
                    If NT.EseguiSQL(insert, Errore) = False Then

                    Else

                    End If
                Next


            End If


        Catch ex As Exception

        End Try


    End Sub

End Class
