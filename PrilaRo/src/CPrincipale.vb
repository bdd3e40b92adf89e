Imports Newtonsoft.Json
Imports System.Data.OleDb
Imports System.Net
Imports DevExpress.XtraEditors

Public Class CPrincipale

    ''' <summary>
    ''' Folder of the program. File names such as VERS.TXT and UPOK.exe are joined to it directly,
    ''' so it must end with a path separator.
    ''' </summary>
    Public Property PercorsoProgramma As String = ""
    Public PercorsoTemp As String = ""
    ''' <summary>
    ''' Staging folder for downloaded update packages. Every path here is built by concatenation,
    ''' and SvuotaTEMPUPDATE drops its last character, so the value must end with a separator.
    ''' </summary>
    Public PercorsoTempUpdate As String = ""
    Public VolumeProgramma As String = ""
    Public NomeProgramma As String = ""
    Public TitoloProgramma As String = ""
    ''' <summary>
    ''' It is also the prefix before the underscore in update package names, and the app parameter
    ''' of every data request sent to LinkServer.
    ''' </summary>
    Public IdProgramma As Integer = 0 'indica l'id del programma sul server da prendere nello script PHP
    Public CN As OleDbConnection 'indica la connessione aperta sul database
    ''' <summary>
    ''' Folder of cached PDFs, each named by the document's server id plus ".pdf". ScaricaDati
    ''' deletes a cached file whenever its document's file changes or the document disappears from
    ''' the server.
    ''' </summary>
    Public PercorsoCataloghi As String = ""
    ''' <summary>
    ''' Loaded from VERS.TXT in Inizializza, and rewritten together with that file by
    ''' SalvaVersioneProgramma.
    ''' </summary>
    Public VersioneProgramma As Integer = 0 'questa variabile memorizza la versione corrente del programma, serva per capire se sul server c'è una versione + aggiornata
    Public VersioneDataBase As Integer = 0
    ''' <summary>
    ''' Six-character code read or created by CaricaSettaggi. ScaricaDati attaches it as "ida" to
    ''' each event row it uploads.
    ''' </summary>
    Public IDAnonimo As String = ""
    Public BloccoProgramma As Boolean = False
    ''' <summary>
    ''' Default TripleDES key for CRIPTA and DECRIPTA when no key is passed. Its UTF-8 bytes must
    ''' number 16 or 24, or setting tdes.Key throws.
    ''' </summary>
    Private Const SKEY As String = "YOUR-24-CHARACTER-KEY-00"
    ''' <summary>
    ''' Starts as an empty dictionary, so if the constructor cannot load the resource, TR falls back
    ''' to returning each key unchanged.
    ''' </summary>
    Private Traduzioni As Dictionary(Of String, String) = New Dictionary(Of String, String)
    ''' <summary>
    ''' Set in the constructor to "it" for Italian cultures and "en" for every other culture.
    ''' </summary>
    Public Lingua As String = ""
    ''' <summary>
    ''' Persisted in the tnotifiche column of settaggi by SalvaSettaggi and read back by
    ''' CaricaSettaggi.
    ''' </summary>
    Public TNotifiche As Double = 0

    Public SitoDitta As String = "XXX"
    Public LinkDitta As String = "XXX"
    Public LinkScaricoProgramma As String = "WWW"
    Public MailDitta As String = "YYY"
    Public TelefonoDitta As String = "ZZZ"

    Public LinkServer As String = "http://pdfapp.example/"
    Public ColoreFasciaSplash As Color = Color.Cyan
    Public ColorePulsanteCataloghi As Color = Color.CadetBlue
    Public FontEtichetta As Font = New Font("Verdana", 10)

    ''' <summary>
    ''' Written by ControllaEScaricaAggiornamento, which runs on the background thread started by
    ''' Inizializza, so its value can change while the splash is already open.
    ''' </summary>
    Public PresenzaAggiornamentiEXE As Boolean = False
    ''' <summary>
    ''' Server ids of existing documents that have a row in notifiche; ScaricaDati adds each id at
    ''' most once.
    ''' </summary>
    Public CataloghiAggiornati As List(Of Single) = New List(Of Single)
    ''' <summary>
    ''' Filled from the CONDIVISODA translation in the constructor.
    ''' </summary>
    Public CorpoMail As String = ""

    ''' <summary>
    ''' Parts of a path as split by SmontaPercorso. NomeFile has no extension, and NomeFileCompleto
    ''' rejoins name and extension with a dot.
    ''' </summary>
    Structure DatPercorsoFile
        Public PercorsoCompleto, PercorsoFile, NomeFile, NomeFileCompleto, EstensioneFile As String
    End Structure


    ''' <summary>
    ''' Questa funzione installa gli eventuali aggiornamenti presenti nella cartella TEMPUPDATE e li esegue in ordine logico
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InstallaAggiornamento()

        ' Any exception, from a missing or malformed manifest to a VERS file name without an
        ' underscore, ends the method before the staging folder is emptied. manifest.txt then
        ' stays, and Inizializza calls this method again on the next start.
        Try

            ' manifest.txt must be a JSON object whose PACK entry is an array of objects, each
            ' carrying an NF file name.
            Dim Manifest As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(IO.File.ReadAllText(NT.PercorsoTempUpdate & "manifest.txt"))

            For Each riga As Newtonsoft.Json.Linq.JObject In Manifest("PACK")
                If UCase(riga("NF").ToString) <> UCase(NomeProgramma) & ".EXE" And UCase(riga("NF").ToString) <> "UPOK.EXE" Then

                End If
            Next

            'OK, hora cerco eventuali file di aggiornamento secondari
            Dim FileSecondari() As String = IO.Directory.GetFiles(NT.PercorsoTempUpdate)
            ' Picks the highest number among staged markers named VERS_<n>, the markers
            ' ControllaEScaricaAggiornamento writes after extracting a package. With VERS_12.TXT
            ' and VERS_15.TXT staged, the result is 15.
            Dim VersioneDaInstallare As Integer = 0


            For Each fSecondario As String In FileSecondari
                Dim DatPath As DatPercorsoFile = NT.SmontaPercorso(fSecondario)
                ' SmontaPercorso strips the extension, so for VERS_15.TXT NomeFile is VERS_15 and
                ' the split below yields "15" at index 1.
                If UCase(Mid(DatPath.NomeFile, 1, 4)) = "VERS" Then
                    Dim ArgoDatFile() As String = Split(DatPath.NomeFile, "_")
                    If CInt(ArgoDatFile(1)) > VersioneDaInstallare Then
                        VersioneDaInstallare = ArgoDatFile(1)
                    End If
                End If
            Next
            ' The log row is written even when no marker was found, in which case it reports
            ' version 0.
            If SalvaLog("Installato aggiornamento secondario " & VersioneDaInstallare.ToString(), 0, 0, Errore) = False Then

            End If
            'OK, ho la versione da installare, faccio la cosa + semplice: aggiorno il file VERS.TXt e mi tengo la versione + aggiornata.

            If VersioneDaInstallare > VersioneProgramma Then
                ' A marker at or below the current version changes nothing; only a newer one
                ' rewrites VERS.TXT and VersioneProgramma.
                SalvaVersioneProgramma(VersioneDaInstallare)
            End If

            'abbiamo finito...svuotiamo tutto per bene!!!!
            SvuotaTEMPUPDATE()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Deletes the files directly inside the staging folder and leaves subfolders alone. The first
    ''' file that cannot be deleted ends the loop, and the error is swallowed.
    ''' </summary>
    Public Sub SvuotaTEMPUPDATE()
        Try

            ' Mid drops the trailing separator before listing. An empty PercorsoTempUpdate gives a
            ' length of -1, Mid throws, and nothing is deleted.
            Dim Files() As String = IO.Directory.GetFiles(Mid(PercorsoTempUpdate, 1, Len(PercorsoTempUpdate) - 1))
            For Index As Integer = 0 To UBound(Files) Step 1
                IO.File.Delete(Files(Index))
            Next

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Empties the staging folder and asks the server for its package list. If the newest package
    ''' for this program is newer than VersioneProgramma, it downloads and extracts it and leaves a
    ''' VERS_&lt;n&gt;.TXT marker for InstallaAggiornamento. Every failure is swallowed and simply
    ''' ends the check.
    ''' </summary>
    Public Sub ControllaEScaricaAggiornamento()
        Try

            ' Clearing first keeps markers or executables from an earlier run out of the package
            ' about to be extracted.
            SvuotaTEMPUPDATE()

            'Ok, proviamoci!
            Dim requestFiles As HttpWebRequest = HttpWebRequest.Create("http://pdfapp.example/updates")

            Dim responseFiles As HttpWebResponse = requestFiles.GetResponse()
            Dim sr = New IO.StreamReader(responseFiles.GetResponseStream())

            ' The body must be a JSON array of objects, each with a name field; an empty array
            ' ends the check at once.
            Dim ListaFile As List(Of Object) = JsonConvert.DeserializeObject(Of List(Of Object))(sr.ReadToEnd())
            responseFiles.Close()
            If ListaFile.Count = 0 Then : Exit Sub : End If 'troppo facile così!

            'OK, eseguo il download del file crendo il nome file sulla base della macchina logica!
            'scelta 1: trovo la versione + alta
            Dim versionemax As Integer = 0
            Dim FileDaScaricare As String = ""

            ' Names are read as <IdProgramma>_<version>.<ext>. With IdProgramma 7 and names
            ' 7_12.zip, 7_15.zip and 8_20.zip, only the first two match, and 7_15.zip wins with
            ' version 15. A matching name with no underscore makes sp(1) throw, which ends the
            ' whole check.
            For Each riga As Newtonsoft.Json.Linq.JObject In ListaFile

                Dim sp() As String = Split(riga("name").ToString, "_")
                If UCase(sp(0)) = IdProgramma.ToString() Then
                    Dim sp2() As String = Split(sp(1), ".")
                    If versionemax < Val(sp2(0)) Then
                        versionemax = Val(sp2(0))
                        FileDaScaricare = riga("name").ToString()
                    End If
                End If
            Next

            ' A package is fetched only when it is strictly newer; an equal version is skipped.
            If versionemax > VersioneProgramma Then

                ' Only the base name is kept: 7_15.zip becomes 7_15, and the package is fetched as
                ' 7_15.PK from the address in the IndirizzoFTP app setting.
                Dim NomeFile As DatPercorsoFile = SmontaPercorso(FileDaScaricare)
                ' The download runs without UI, with a 5000 ms timeout, and overwrites any file of
                ' the same name.
                My.Computer.Network.DownloadFile(System.Configuration.ConfigurationManager.AppSettings("IndirizzoFTP") & NomeFile.NomeFile & ".PK", PercorsoTempUpdate & NomeFile.NomeFile & ".PK", "<FTP_USER>", "<FTP_PASSWORD>", False, 5000, True)

                'Lo unzippo!
                Using zipall As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(PercorsoTempUpdate & NomeFile.NomeFile & ".PK") 'percorso nella cartella temp evidentemente così da non sporcare tutto!
                    'ogni file del pacchetto deve restare dentro tempupdate, se no niente aggiornamento
                    For Each voce As Ionic.Zip.ZipEntry In zipall
                        ' Each entry's resolved path must start with the resolved staging folder.
                        ' A single entry pointing outside it ends the method before anything is
                        ' extracted, and the .PK file stays until the next SvuotaTEMPUPDATE.
                        If Not IO.Path.GetFullPath(PercorsoTempUpdate & voce.FileName).StartsWith(IO.Path.GetFullPath(PercorsoTempUpdate)) Then Exit Sub
                    Next
                    zipall.ExtractAll(PercorsoTempUpdate)
                End Using

                ' The archive is removed once extracted. The marker's name carries the version
                ' that InstallaAggiornamento reads; its content, the current time, is not read
                ' back anywhere in this class.
                IO.File.Delete(PercorsoTempUpdate & NomeFile.NomeFile & ".PK")
                IO.File.WriteAllText(PercorsoTempUpdate & "VERS_" & versionemax.ToString & ".TXT", Now.ToString)

                'OK, controlliamo se c'è l'aggiornamento per UPOK
                If IO.File.Exists(PercorsoTempUpdate & "upok.ol1") Then
                    ' The updater itself is replaced here, so Inizializza launches the new
                    ' UPOK.exe when it hands over.
                    IO.File.Copy(PercorsoTempUpdate & "upok.ol1", PercorsoProgramma & "UPOK.exe", True)
                    IO.File.Delete(PercorsoTempUpdate & "upok.ol1")

                    ' If nothing is staged besides manifest.txt and this package's marker, the
                    ' package held only the updater. The version is then recorded now and the
                    ' staging folder cleared, instead of waiting for Inizializza.
                    Dim trovato As Boolean = False
                    Dim elencoTMP() As String = IO.Directory.GetFiles(PercorsoTempUpdate)
                    For Each elemento As String In elencoTMP
                        If UCase(IO.Path.GetFileName(elemento)) <> "MANIFEST.TXT" And UCase(IO.Path.GetFileName(elemento)) <> "VERS_" & versionemax.ToString & ".TXT" Then
                            trovato = True
                            Exit For
                        End If
                    Next
                    If trovato = False Then

                        SalvaVersioneProgramma(versionemax)
                        SvuotaTEMPUPDATE()

                    End If
                End If

                ' True when an executable for this program, staged as NomeProgramma.ol1, remains
                ' after extraction. Inizializza looks for the same name to decide whether to hand
                ' over to UPOK.exe.
                If IO.File.Exists(PercorsoTempUpdate & NomeProgramma & ".ol1") Or IO.File.Exists(PercorsoTempUpdate & "upok.ol1") Then
                    PresenzaAggiornamentiEXE = True
                Else
                    PresenzaAggiornamentiEXE = False
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Keeps VERS.TXT and VersioneProgramma equal. The file holds only the number as text, which
    ''' Inizializza reads back with Val.
    ''' </summary>
    Public Sub SalvaVersioneProgramma(Versione As Integer)
        If IO.File.Exists(PercorsoProgramma & "VERS.TXT") Then : IO.File.Delete(PercorsoProgramma & "VERS.TXT") : End If
        IO.File.WriteAllText(PercorsoProgramma & "VERS.TXT", Versione.ToString)
        VersioneProgramma = Versione
    End Sub

    ''' <summary>
    ''' Posts the body "[]" to the data action and returns True whenever a response arrives and
    ''' parses as a JSON object, whatever it contains. Any network, HTTP or parse failure returns
    ''' False.
    ''' </summary>
    Public Function TestConnessione() As Boolean
        Try

            ' Turning off Expect: 100-continue makes the POST send its body at once, instead of
            ' first waiting for the server's interim reply.
            ServicePointManager.Expect100Continue = False
            Dim request As HttpWebRequest = HttpWebRequest.Create(LinkServer & "?action=data&app=" & IdProgramma)
            request.ContentType = "application/json"
            request.Method = "POST"

            Dim Dati As New List(Of Dictionary(Of String, Object))

            Dim requestBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(Dati)) 'Dati da inviare, convertiti in stringa 
            request.ContentLength = requestBytes.Length

            'convertiamo lilla request in un array di byte
            Dim requestStream As IO.Stream = request.GetRequestStream()
            requestStream.Write(requestBytes, 0, requestBytes.Length)
            requestStream.Close()

            'qui leggiamo la risposta del gemello!
            Dim response As HttpWebResponse = request.GetResponse()
            Dim sr = New IO.StreamReader(response.GetResponseStream())
            Dim Risposta As Newtonsoft.Json.Linq.JObject = JsonConvert.DeserializeObject(Of Newtonsoft.Json.Linq.JObject)(sr.ReadToEnd())
            response.Close()

        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Uploads all logged events, makes the local categorie, documenti and pagine tables match the
    ''' server's reply, then fetches missing images. It stops at the first failed SQL statement with
    ''' errore set by EseguiSQL; changes made before that stay, as no transaction wraps them. Any
    ''' exception gives code "111".
    ''' </summary>
    Public Function ScaricaDati(Etichetta As Label, ByRef errore As CErrore) As Boolean
        errore.Reset()
        'Il rimando è appena scattato, aggiorniamo ora lo stato della pagina o del check...
        Try

            ' Etichetta may be Nothing, in which case no progress text is shown. Refresh forces an
            ' immediate repaint while the method keeps running.
            If Not IsNothing(Etichetta) Then
                Etichetta.Text = TR("VERSION") & " " & Application.ProductVersion & " - " & NT.TR("CHECKUPDATE")
                Etichetta.Refresh()
            End If

            ServicePointManager.Expect100Continue = False
            Dim request As HttpWebRequest = HttpWebRequest.Create(LinkServer & "?action=data&app=" & IdProgramma)
            request.ContentType = "application/json"
            request.Method = "POST"

            ' Each eventi row becomes one JSON object with tid, desc, stato, idcatalogo and the
            ' anonymous id; an empty table sends "[]".
            Dim Dati As New List(Of Dictionary(Of String, Object))
            Dim DT As DataTable = Tabella("SELECT * FROM eventi ORDER BY tid")
            Dim RigaCategoria As Dictionary(Of String, Object)
            For Each riga As DataRow In DT.Rows
                RigaCategoria = New Dictionary(Of String, Object)
                RigaCategoria.Add("tid", riga("tid"))
                RigaCategoria.Add("desc", riga("descrizione"))
                RigaCategoria.Add("stato", riga("stato"))
                RigaCategoria.Add("ida", IDAnonimo)
                RigaCategoria.Add("idcatalogo", riga("idcatalogo"))
                Dati.Add(RigaCategoria)
            Next

            Dim requestBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(Dati)) 'Dati da inviare, convertiti in stringa 
            request.ContentLength = requestBytes.Length

            'convertiamo lilla request in un array di byte
            Dim requestStream As IO.Stream = request.GetRequestStream()
            requestStream.Write(requestBytes, 0, requestBytes.Length)
            requestStream.Close()

            'qui leggiamo la risposta del gemello!
            Dim response As HttpWebResponse = request.GetResponse()
            Dim sr = New IO.StreamReader(response.GetResponseStream())
            Dim Risposta As Newtonsoft.Json.Linq.JObject = JsonConvert.DeserializeObject(Of Newtonsoft.Json.Linq.JObject)(sr.ReadToEnd())
            response.Close()

            ' An error flag from the server ends the sync before any local table is touched, so
            ' the logged events remain for the next attempt.
            If CBool(Risposta("error")) Then
                errore.CodiceErrore = Risposta("error_code").ToString()
                errore.MessaggioErrore = Risposta("error_message").ToString()
                Return False
            End If

            'Ok, ora gestisco i dati ricevuti!
            EseguiSQL("DELETE FROM eventi", errore)
            Threading.Thread.Sleep(1000)

            If Not IsNothing(Etichetta) Then
                Etichetta.Text = TR("VERSION") & " " & Application.ProductVersion & " - " & TR("SAVEUPDATE")
                Etichetta.Refresh()
            End If


            ' Both tables are read once before the loop. Updates and inserts made during the loop
            ' do not show up in these snapshots, which is why the image phase reloads them.
            Dim Dtcategoria As DataTable = Tabella("SELECT * From categorie")
            Dim DTDocumenti As DataTable = Tabella("SELECT * From documenti")

            ' Server ids gathered during the loop; any local row whose idserver is missing from
            ' them is deleted afterwards.
            Dim ListaCategorieServer As New List(Of Single) 'Lista che contiene l'elenco delle categorie da ottenere dopo il mio ciclo
            Dim ListaDocumentiServer As New List(Of Single) 'Stessa lista per i documenti

            Dim ElementoPresente As Boolean = False
            Dim DocPresente As Boolean = False
            Dim sql As String = ""
            Dim np As Integer = 0
            ' Each element of categorie is an object with id, ord_id, tid, nome, immagine,
            ' immagine_tid and a documenti array.
            For Each blocco As Newtonsoft.Json.Linq.JObject In Risposta("categorie")

                ElementoPresente = False
                For Each riga As DataRow In Dtcategoria.Rows
                    If Not riga.RowState = DataRowState.Deleted Then
                        ' The id is added once for every local row scanned before the match.
                        ' Duplicates do no harm, since the list is only checked with Contains, and
                        ' with no local rows there is nothing to delete later.
                        ListaCategorieServer.Add(CInt(blocco("id")))
                        If riga("idserver") = CInt(blocco("id")) Then
                            ElementoPresente = True
                            ' tid acts as a change stamp: a differing value rewrites order, name
                            ' and stamp, while an equal stamp leaves the row alone.
                            If riga("tid") <> CDbl(blocco("tid")) Then
                                'caso UPDATE
                                sql = "UPDATE categorie SET ordid=" & CInt(blocco("ord_id")) & ",nome='" & CONVAP(blocco("nome").ToString) & "',tid=" & CDbl(blocco("tid")) & " WHERE idserver=" & riga("idserver")
                                If Not EseguiSQL(sql, errore) Then
                                    Return False
                                End If
                            End If
                            ' A new image stamp clears the stored image and saves the new link, so
                            ' the image phase below downloads it again.
                            If riga("immaginetid") <> CDbl(blocco("immagine_tid")) Then
                                'caso UPDATE
                                sql = "UPDATE categorie SET immagine=NULL,linkimmagine='" & CONVAP(blocco("immagine").ToString) & "',immaginetid=" & CDbl(blocco("immagine_tid")) & " WHERE idserver=" & riga("idserver")
                                If Not EseguiSQL(sql, errore) Then
                                    Return False
                                End If
                            End If
                            Exit For
                        End If
                    End If
                Next

                ' New categories are inserted without image bytes; immagine stays NULL, so the
                ' image phase fetches it.
                If ElementoPresente = False Then
                    'caso INSERT
                    sql = "INSERT INTO categorie(idserver,ordid,tid,nome,linkimmagine,immaginetid) VALUES(" & CInt(blocco("id")) & "," & CInt(blocco("ord_id")) & "," & CDbl(blocco("tid")) & ",'" & CONVAP(blocco("nome").ToString) & "','" & CONVAP(blocco("immagine").ToString) & "'," & CDbl(blocco("immagine_tid")) & ")"
                    If Not EseguiSQL(sql, errore) Then
                        Return False
                    End If
                End If

                'ora processo i documenti
                For Each documento As Newtonsoft.Json.Linq.JObject In blocco("documenti")
                    DocPresente = False
                    ' Documents are recorded before the local scan, so each server document is
                    ' counted whatever the local table holds.
                    ListaDocumentiServer.Add(CInt(documento("id")))
                    For Each rigadoc As DataRow In DTDocumenti.Rows
                        If Not rigadoc.RowState = DataRowState.Deleted Then
                            If rigadoc("idserver") = CInt(documento("id")) Then
                                ' The badge is 1 when notifiche holds a row for this document. It
                                ' is written only if one of the updates below runs.
                                Dim ValoreBadge As String = "0"
                                Dim DTNotifica As DataTable = Tabella("SELECT documento FROM notifiche where documento=" & CInt(documento("id")))
                                If DTNotifica.Rows.Count > 0 Then
                                    ValoreBadge = "1"
                                    If CataloghiAggiornati.Contains(CInt(documento("id"))) = False Then
                                        CataloghiAggiornati.Add(CInt(documento("id")))
                                    End If
                                End If

                                DocPresente = True
                                ' A metadata change also moves the document, through idcategoria,
                                ' to the category it now arrives under.
                                If rigadoc("tid") <> CDbl(documento("tid")) Then
                                    'eseguo update con la versione nuova
                                    sql = "UPDATE documenti SET ordid=" & CInt(documento("ord_id")) & ",tid=" & CDbl(documento("tid")) & ",revlabel='" & CONVAP(documento("rev_label").ToString) & "',nome='" & CONVAP(documento("nome").ToString) & "',badge=" & ValoreBadge & ",idcategoria=" & CInt(blocco("id")) & " WHERE idserver=" & rigadoc("idserver")
                                    If Not EseguiSQL(sql, errore) Then
                                        Return False
                                    End If
                                End If
                                ' A new file stamp invalidates everything derived from the file:
                                ' the thumbnail bytes, the page rows and the cached PDF.
                                If rigadoc("filetid") <> CDbl(documento("file_tid")) Then
                                    'eseguo update con le nuove info
                                    sql = "UPDATE documenti SET filethumb=NULL,filetid=" & CDbl(documento("file_tid")) & ",linkfile='" & CONVAP(documento("file").ToString) & "',linkfilethumb='" & CONVAP(CStr(documento("file_thumb"))) & "',badge=" & ValoreBadge & " WHERE idserver=" & rigadoc("idserver")
                                    If Not EseguiSQL(sql, errore) Then
                                        Return False
                                    End If
                                    If Not EseguiSQL("DELETE FROM pagine WHERE idserver=" & rigadoc("idserver"), errore) Then
                                        Return False
                                    End If

                                    ' Pages are numbered from 1 in arrival order, so a document
                                    ' with three pages gets npagina 1, 2 and 3.
                                    np = 0
                                    For Each pag As Newtonsoft.Json.Linq.JObject In documento("pages")
                                        np += 1
                                        sql = "INSERT INTO pagine(idserver,npagina,testi,linkimmagine,preferita) VALUES(" & CInt(documento("id")) & "," & np.ToString & ",'" & CONVAP(pag("testo").ToString) & "','" & CONVAP(pag("thumb").ToString) & "',0)"
                                        If Not EseguiSQL(sql, errore) Then
                                            Return False
                                        End If
                                    Next

                                    If IO.File.Exists(PercorsoCataloghi & CInt(documento("id")) & ".pdf") Then : IO.File.Delete(PercorsoCataloghi & CInt(documento("id")) & ".pdf") : End If

                                End If

                            End If
                        End If
                    Next
                    ' A new document is inserted with its category id and badge. Any cached PDF
                    ' with the same id is then removed, and its pages are written as in the update
                    ' case.
                    If DocPresente = False Then
                        'eseguo insert ecc ecc
                        Dim ValoreBadge As String = "0"
                        Dim DTNotifica As DataTable = Tabella("SELECT documento FROM notifiche where documento=" & CInt(documento("id")))
                        If DTNotifica.Rows.Count > 0 Then
                            ValoreBadge = "1"
                        End If

                        sql = "INSERT INTO documenti(idserver,ordid,tid,revlabel,nome,linkfile,linkfilethumb,filetid,idcategoria,badge) VALUES (" & CInt(documento("id")) & "," & CInt(documento("ord_id")) & "," & CDbl(documento("tid")) & ",'" & CONVAP(documento("rev_label").ToString) & "','" & CONVAP(documento("nome").ToString) & "','" & CONVAP(documento("file").ToString) & "','" & CONVAP(documento("file_thumb").ToString) & "'," & CDbl(documento("file_tid")) & "," & CInt(blocco("id")) & "," & ValoreBadge & ")"
                        If Not EseguiSQL(sql, errore) Then
                            Return False
                        End If

                        If IO.File.Exists(PercorsoCataloghi & CInt(documento("id")) & ".pdf") Then : IO.File.Delete(PercorsoCataloghi & CInt(documento("id")) & ".pdf") : End If

                        np = 0
                        For Each pag As Newtonsoft.Json.Linq.JObject In documento("pages")
                            np += 1
                            sql = "INSERT INTO pagine(idserver,npagina,testi,linkimmagine,preferita) VALUES(" & CInt(documento("id")) & "," & np.ToString & ",'" & CONVAP(pag("testo").ToString) & "','" & CONVAP(pag("thumb").ToString) & "',0)"
                            If Not EseguiSQL(sql, errore) Then
                                Return False
                            End If
                        Next

                    End If

                Next

            Next

            'I cicli sono terminati, ora cerco le categorie del mio db che non sono più presenti sul server e le cancello
            Dim ListaDaCancellareC As New List(Of Single)
            ' Local categories whose idserver the server no longer lists. Their ids are collected
            ' first and deleted after the loop over the table.
            For Each rigacat As DataRow In Dtcategoria.Rows
                If Not rigacat.RowState = DataRowState.Deleted Then
                    If Not ListaCategorieServer.Contains(rigacat("idserver")) Then
                        ListaDaCancellareC.Add(rigacat("idserver"))
                    End If
                End If
            Next

            For Each IdTodel As Single In ListaDaCancellareC
                If Not EseguiSQL("DELETE FROM categorie WHERE idserver=" & IdTodel, errore) Then

                    Return False

                End If
            Next

            ' The same list then collects stale documents; deleting each one also removes its page
            ' rows and cached PDF.
            ListaDaCancellareC.Clear()  'svuotiamo la lista
            'ora stessa identica cosa la facciamo con i DOCUMENTI della DTDocumenti
            For Each rigadoc As DataRow In DTDocumenti.Rows
                If Not rigadoc.RowState = DataRowState.Deleted Then
                    If Not ListaDocumentiServer.Contains(rigadoc("idserver")) Then
                        ListaDaCancellareC.Add(rigadoc("idserver"))
                    End If
                End If
            Next

            For Each IdTodel As Single In ListaDaCancellareC
                'anche qui faccio la DELETE
                If Not EseguiSQL("DELETE FROM documenti WHERE idserver=" & IdTodel, errore) Then
                    Return False
                End If
                Dim PercorsoPdf As String = PercorsoCataloghi & IdTodel & ".pdf"
                If Not EseguiSQL("DELETE FROM pagine WHERE idserver=" & IdTodel, errore) Then
                    Return False
                End If
                If IO.File.Exists(PercorsoPdf) Then : IO.File.Delete(PercorsoPdf) : End If
            Next

            'Per le immagini non uso le solite tecniche
            Dtcategoria = Tabella("SELECT * From categorie")
            ' Both tables are reloaded so the NULLs and new links written above are visible to the
            ' image passes.
            DTDocumenti = Tabella("SELECT * From documenti")
            Dim Client As New WebClient
            For Each riga As DataRow In Dtcategoria.Rows
                If Not riga.RowState = DataRowState.Deleted Then
                    ' Only rows with no stored image and a non-empty link are downloaded. Each
                    ' download and update has its own Try, so one bad link skips just that row.
                    If IsDBNull(riga("immagine")) And riga("linkimmagine") <> "" Then
                        Try

                            Dim binimg() As Byte = Client.DownloadData(riga("linkimmagine"))
                            Dim sql1 As String = ("UPDATE categorie SET immagine=@immagine WHERE idserver=" & riga("idserver"))
                            Dim comm As New OleDbCommand(sql1, CN)
                            ' The bytes go in as a command parameter rather than being joined into
                            ' the SQL text.
                            Dim paramphoto As New OleDbParameter("@immagine", SqlDbType.Image)
                            paramphoto.Value = binimg
                            comm.Parameters.Add(paramphoto)
                            comm.ExecuteNonQuery()

                        Catch ex As Exception
                            'oppsssssssssssssss, gestisco me l'errore!
                        End Try
                    End If
                End If

            Next

            For Each riga As DataRow In DTDocumenti.Rows
                If Not riga.RowState = DataRowState.Deleted Then
                    ' The same pass for document thumbnails, filling filethumb from linkfilethumb.
                    If IsDBNull(riga("filethumb")) And riga("linkfilethumb") <> "" Then
                        Try

                            Dim binimg() As Byte = Client.DownloadData(riga("linkfilethumb"))
                            Dim sql1 As String = ("UPDATE documenti SET filethumb=@immagine WHERE idserver=" & riga("idserver"))
                            Dim comm As New OleDbCommand(sql1, CN)
                            Dim paramphoto As New OleDbParameter("@immagine", SqlDbType.Image)
                            paramphoto.Value = binimg
                            comm.Parameters.Add(paramphoto)
                            comm.ExecuteNonQuery()

                        Catch ex As Exception
                            'oppsssssssssssssss, gestisco me l'errore!
                        End Try
                    End If
                End If
            Next

        Catch ex As Exception
            errore.CodiceErrore = "111"
            errore.MessaggioErrore = ex.Message
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Downloads the bytes at Link and writes them into the filethumb column of the documenti row
    ''' with that idserver. An id with no row updates nothing and still returns True.
    ''' </summary>
    Public Function ScaricaPDF(IdServer As Integer, Link As String, ByRef errore As CErrore) As Boolean
        errore.Reset()
        Try

            Dim Client As New WebClient
            Dim binimg() As Byte = Client.DownloadData(Link)
            Dim sql As String = ("UPDATE documenti SET filethumb=@immagine WHERE idserver=" & IdServer)
            Dim comm As New OleDbCommand(sql, CN)
            Dim paramphoto As New OleDbParameter("@immagine", SqlDbType.Image)
            paramphoto.Value = binimg
            comm.Parameters.Add(paramphoto)
            comm.ExecuteNonQuery()
        Catch ex As Exception
            errore.CodiceErrore = "111"
            errore.MessaggioErrore = ex.Message
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Apre un indirizzo o un file con il programma del desktop (browser, posta, telefono). Mono non lo
    ''' passa da sé al programma del desktop: su Linux lo si chiede a xdg-open.
    ''' </summary>
    Public Sub Apri(Destinazione As String)
        ' The quotes keep a destination containing spaces as a single xdg-open argument.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Process.Start(New ProcessStartInfo("xdg-open", """" & Destinazione & """") With {.UseShellExecute = False})
        Else
            ' On other platforms Process.Start uses shell execution to open the target with its
            ' associated program.
            Process.Start(Destinazione)
        End If
    End Sub

    ''' <summary>
    ''' Missing keys come back unchanged, so TR("VERSION") with no entry returns "VERSION".
    ''' </summary>
    Public Function TR(Chiave As String) As String
        If Traduzioni.ContainsKey(Chiave) Then
            Return Traduzioni(Chiave)
        Else
            Return Chiave
        End If
    End Function

    ''' <summary>
    ''' Field initializers run before this body. A failed resource parse therefore leaves Traduzioni
    ''' empty and CorpoMail as "", and TR still works.
    ''' </summary>
    Public Sub New()
        Lingua = System.Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName
        If Lingua <> "it" Then : Lingua = "en" : End If
        Try
            If Lingua = "it" Then
                Traduzioni = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(My.Resources.Resources.IT)
            Else
                Traduzioni = JsonConvert.DeserializeObject(Of Dictionary(Of String, String))(My.Resources.Resources.EN)
            End If
            CorpoMail = TR("CONDIVISODA")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Encrypts with TripleDES in ECB mode and the default PKCS7 padding, returning Base64; Nothing
    ''' and "" return "". A 3-byte input pads to one 8-byte block and gives 12 Base64 characters. An
    ''' 8-byte input gains a full padding block: 16 bytes, 24 characters. Equal inputs always give
    ''' equal outputs.
    ''' </summary>
    Public Function CRIPTA(sIn As String, Optional Chiave As String = "") As String
        If IsNothing(sIn) Then
            Return ""
        ElseIf sIn = "" Then
            Return ""
        Else
            Dim tdes As New System.Security.Cryptography.TripleDESCryptoServiceProvider
            Dim key As String = ""

            If Chiave <> "" Then
                key = Chiave
            Else
                key = SKEY
            End If

            ' A key whose UTF-8 length is not 16 or 24 bytes throws here, outside any Try, so the
            ' exception reaches the caller.
            tdes.Key = System.Text.Encoding.UTF8.GetBytes(key)
            tdes.Mode = System.Security.Cryptography.CipherMode.ECB

            Dim encrypt As System.Security.Cryptography.ICryptoTransform = tdes.CreateEncryptor
            Dim buffer As Byte() = System.Text.Encoding.UTF8.GetBytes(sIn)

            Return Convert.ToBase64String(encrypt.TransformFinalBlock(buffer, 0, buffer.Length))
        End If

    End Function

    ''' <summary>
    ''' Reverses CRIPTA with the same key rules. Bad Base64, a wrong key or broken padding return ""
    ''' rather than throwing.
    ''' </summary>
    Public Function DECRIPTA(sOut As String, Optional Chiave As String = "") As String
        If IsNothing(sOut) Then
            Return ""
        ElseIf sOut = "" Then
            Return ""
        Else
            Dim tdes As New System.Security.Cryptography.TripleDESCryptoServiceProvider
            Dim key As String = ""
            If Chiave <> "" Then
                key = Chiave
            Else
                key = SKEY
            End If

            ' The key is set before the Try, so an invalid key length still throws to the caller.
            tdes.Key = System.Text.Encoding.UTF8.GetBytes(key)
            tdes.Mode = System.Security.Cryptography.CipherMode.ECB

            Dim buffer() As Byte, sRet As String = ""
            Try
                Dim decrypt As System.Security.Cryptography.ICryptoTransform = tdes.CreateDecryptor
                buffer = Convert.FromBase64String(sOut)
                sRet = System.Text.Encoding.UTF8.GetString(decrypt.TransformFinalBlock(buffer, 0, buffer.Length))
            Catch
                Return ""
            End Try

            Return sRet
        End If
    End Function

    ''' <summary>
    ''' Doubles single quotes so text can sit inside SQL string literals: O'Neil becomes O''Neil.
    ''' </summary>
    Public Function CONVAP(Valore As String) As String
        Return Replace(Valore, "'", "''")
    End Function

    ''' <summary>
    ''' Any nonzero integer counts as True.
    ''' </summary>
    Public Function CONVBO(Valore As Integer) As Boolean
        If Valore <> 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Only the exact text "1" is True; "true", "-1" or " 1" give False.
    ''' </summary>
    Public Function CONVBO(Valore As String) As Boolean
        If Valore = "1" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Converts back to the 1 or 0 stored in numeric columns.
    ''' </summary>
    Public Function CONVBO(Valore As Boolean) As Integer
        If Valore Then : Return 1 : Else : Return 0 : End If
    End Function

    ''' <summary>
    ''' Forces a dot as decimal separator: under an Italian culture 2.5 prints as "2,5" and becomes
    ''' "2.5".
    ''' </summary>
    Public Function CONVI(Valore As Single) As String
        Return Replace(Valore.ToString, ",", ".")
    End Function

    ''' <summary>
    ''' Scans backwards for the last \ or /, then for the last dot in what follows. For
    ''' C:\tmp\7_15.zip this gives PercorsoFile C:\tmp\, NomeFile 7_15 and EstensioneFile zip. With
    ''' no separator the loop ends with i at 0, so the folder part is empty and the whole string is
    ''' the file name.
    ''' </summary>
    Public Function SmontaPercorso(NomeFile As String) As DatPercorsoFile
        Dim AppoggioFile(4) As String
        Dim MidChar As String
        Dim i As Integer

        Dim Lunghezza As Integer = Len(NomeFile)

        For i = Lunghezza To 1 Step -1
            MidChar = Mid(NomeFile, i, 1)
            If MidChar = "\" Or MidChar = "/" Then
                Exit For
            End If
        Next

        AppoggioFile(1) = Mid(NomeFile, i + 1)
        AppoggioFile(2) = Left(NomeFile, i)

        Lunghezza = Len(AppoggioFile(1))

        For i = Lunghezza To 1 Step -1
            MidChar = Mid(AppoggioFile(1), i, 1)
            If MidChar = "." Then
                Exit For
            End If
        Next

        AppoggioFile(3) = Mid(AppoggioFile(1), i + 1)

        ' With no dot, i is also 0, so Mid from 1 puts the whole name into EstensioneFile as well
        ' as NomeFile; README gives NomeFileCompleto README.README. With several dots only the
        ' last one splits: a.b.pdf gives a.b and pdf.
        If i > 0 Then
            AppoggioFile(4) = Left(AppoggioFile(1), i - 1)
        Else
            AppoggioFile(4) = AppoggioFile(1)
        End If

        ' Resets every field of the returned structure before the fields are filled.
        SmontaPercorso = Nothing
        With SmontaPercorso
            .PercorsoCompleto = NomeFile
            .EstensioneFile = AppoggioFile(3)
            .NomeFile = AppoggioFile(4)
            .PercorsoFile = AppoggioFile(2)
            .NomeFileCompleto = .NomeFile & "." & .EstensioneFile
        End With
    End Function

    ''' <summary>
    ''' Builds a 14-digit number of the form yyyyMMddHHmmss from the UTC time, so later instants
    ''' give larger values. A Double holds it exactly, as it stays far below 2^53. SalvaLog uses it
    ''' as the tid of each event.
    ''' </summary>
    Public Function NTID() As Double
        Dim AppoggioStringa As String
        Dim adesso As Date
        adesso = ORA()
        ' #12:00:00 AM# is the default Date value; only in that case is the local Now used.
        If adesso = #12:00:00 AM# Then
            adesso = Now()
        End If
        AppoggioStringa = Format(Year(adesso), "0000") & Format(Month(adesso), "00") & Format(adesso, "dd") & Format(Hour(adesso), "00") & Format(Minute(adesso), "00") & Format(Second(adesso), "00")
        NTID = CDbl(AppoggioStringa)
    End Function

    ''' <summary>
    ''' Converts the local clock to UTC through the current time zone.
    ''' </summary>
    Public Function ORA() As Date
        Dim TZ As TimeZone
        TZ = TimeZone.CurrentTimeZone

        Dim Utc As Date = TZ.ToUniversalTime(Now())
        ORA = Utc
    End Function

    ''' <summary>
    ''' Leaves the versione table holding VersioneProgramma, which must already be loaded. An empty
    ''' table first gets a 0 row, then any mismatch replaces all rows with the current number. With
    ''' an empty table and version 15, it inserts 0, sees 0 differs from 15, deletes, and inserts
    ''' 15. If there are several rows, only the first is read.
    ''' </summary>
    Public Function ControllaDataBase(ByRef errore As CErrore) As Boolean
        errore.Reset()
        Try
            '---------------------------------------------------------------------------------------------
            '20190208 - Versione 1.0.0.1
            '---------------------------------------------------------------------------------------------
            Dim dtVersione As DataTable = Tabella("SELECT * FROM versione")
            Dim versione As Integer = 0
            If dtVersione.Rows.Count = 0 Then
                'inserisco un record
                If EseguiSQL("INSERT INTO versione(numero) VALUES (0)", errore) = False Then : Return False : End If
            Else
                versione = dtVersione.Rows(0).Item("numero")
            End If
            dtVersione = Nothing

            If versione <> VersioneProgramma Then
                If EseguiSQL("DELETE FROM versione", errore) = False Then : Return False : End If
                If EseguiSQL("INSERT INTO versione(numero) VALUES (" & VersioneProgramma & ")", errore) = False Then : Return False : End If
            End If

            'eventuali modifiche del database per aggiornare la versione corrente a quella della BASE dati
            'se ukazzo non c'è nulla da modificare, va da sè!!!!!!!

        Catch ex As Exception
            errore.CodiceErrore = "111"
            errore.MessaggioErrore = ex.Message
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Checks run in order: empty text gives E149, no connection E150, a connection that is not
    ''' open E151, and a provider failure E152 with its message. The method never opens CN, so the
    ''' caller must open it first.
    ''' </summary>
    Public Function EseguiSQL(StringaSQL As String, ByRef errore As CErrore) As Boolean
        errore.Reset()

        If StringaSQL = "" Then
            errore.CodiceErrore = "E149"
            errore.MessaggioErrore = NT.TR("NOSQL")
            Return False
        End If

        If IsNothing(CN) Then
            errore.CodiceErrore = "E150"
            errore.MessaggioErrore = NT.TR("CONCLOSED")
            Return False
        End If

        If Not CN.State = ConnectionState.Open Then
            errore.CodiceErrore = "E151"
            errore.MessaggioErrore = NT.TR("CONCLOSED")
            Return False
        End If

        Try

            Dim cmd As OleDbCommand = CN.CreateCommand
            cmd.CommandText = StringaSQL
            cmd.ExecuteNonQuery()

        Catch ex As Exception

            errore.CodiceErrore = "E152"
            errore.MessaggioErrore = ex.Message
            Return False

        End Try
        Return True
    End Function

    ''' <summary>
    ''' Runs a query into a new DataTable, adding key information to the schema. Any failure, such
    ''' as a Nothing CN or bad SQL, returns the empty table, so callers see an error as zero rows.
    ''' </summary>
    Public Function Tabella(StringaSQL As String) As DataTable
        Dim t As New DataTable
        Try
            Dim CMD As New System.Data.OleDb.OleDbCommand   'Inizio dichiarazione variabili
            CMD = New OleDb.OleDbCommand(StringaSQL, CN)
            CMD.CommandType = CommandType.Text
            Dim da As New OleDb.OleDbDataAdapter(CMD)
            da.MissingSchemaAction = MissingSchemaAction.AddWithKey
            da.Fill(t)
        Catch ex As Exception
        End Try
        Return t
    End Function

    ''' <summary>
    ''' Spaces and hyphens become underscores, lowercase accented vowels lose their accent, the
    ''' listed symbols vanish, and every other character passes unchanged. "Listino prezzi-2.pdf"
    ''' becomes "Listino_prezzi_2pdf".
    ''' </summary>
    Public Function RimpiazzaCaratteriVietati(Stringa As String) As String
        Stringa = Replace(Stringa, " ", "_")
        Stringa = Replace(Stringa, "-", "_")
        Stringa = Replace(Stringa, ".", "")     'guai a togliere questo replace dalla funzione!!!!!!!
        Stringa = Replace(Stringa, "è", "e")
        Stringa = Replace(Stringa, "é", "e")
        Stringa = Replace(Stringa, "ì", "i")
        Stringa = Replace(Stringa, "ò", "o")
        Stringa = Replace(Stringa, "à", "a")
        Stringa = Replace(Stringa, "ù", "u")
        Stringa = Replace(Stringa, """", "")
        Stringa = Replace(Stringa, "'", "")
        Stringa = Replace(Stringa, "\", "")
        Stringa = Replace(Stringa, "|", "")
        Stringa = Replace(Stringa, "!", "")
        Stringa = Replace(Stringa, "£", "")
        Stringa = Replace(Stringa, "$", "")
        Stringa = Replace(Stringa, "%", "")
        Stringa = Replace(Stringa, "&", "")
        Stringa = Replace(Stringa, "/", "")
        Stringa = Replace(Stringa, "(", "")
        Stringa = Replace(Stringa, ")", "")
        Stringa = Replace(Stringa, "=", "")
        Stringa = Replace(Stringa, "?", "")
        Stringa = Replace(Stringa, "^", "")
        Stringa = Replace(Stringa, "@", "")
        ' ç is dropped, not mapped to c.
        Stringa = Replace(Stringa, "ç", "")
        Stringa = Replace(Stringa, "°", "")
        Stringa = Replace(Stringa, "#", "")
        Stringa = Replace(Stringa, "§", "")
        Stringa = Replace(Stringa, ":", "")
        Stringa = Replace(Stringa, ";", "")
        Stringa = Replace(Stringa, ",", "")

        Return Stringa
    End Function

    ''' <summary>
    ''' Appends one row to eventi stamped with NTID; these rows are what ScaricaDati uploads and
    ''' then deletes after a successful reply.
    ''' </summary>
    Public Function SalvaLog(Descrizione As String, Stato As Integer, IdCatalogo As Integer, ByRef errore As CErrore) As Boolean
        errore.Reset()

        'salva sul DB gli eventi accaduti all'interno dell'index, ad esempio download file PDF, Aprire catalogo, ecc ecc
        Try

            If EseguiSQL("INSERT INTO eventi(tid,descrizione,stato,idcatalogo) VALUES (" & NTID() & ",'" & CONVAP(Descrizione) & "'," & Stato & "," & IdCatalogo & ")", errore) = False Then : Return False : End If

        Catch ex As Exception
            errore.CodiceErrore = "111"
            errore.MessaggioErrore = ex.Message
            Return False
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Reads the single settings row: param holds the encrypted JSON with the anonymous id, and
    ''' tnotifiche holds the number kept in TNotifiche. With no row, a new id is created and saved
    ''' at once.
    ''' </summary>
    Public Function CaricaSettaggi(ByRef errore As CErrore) As Boolean
        errore.Reset()
        Try

            Dim dt As DataTable = Tabella("SELECT * FROM settaggi")
            If dt.Rows.Count = 0 Then
                'Imposto il codice anonimo per questo utente...
                IDAnonimo = Mid(Replace(System.Guid.NewGuid.ToString, "-", ""), 1, 6)
                If Not SalvaSettaggi(errore) Then : Return False : End If
            Else
                'leggo il JSON, lo converto e lo salvo nelle variabili locali
                Dim datijson As Newtonsoft.Json.Linq.JObject = JsonConvert.DeserializeObject(Of Newtonsoft.Json.Linq.JObject)(DECRIPTA(dt.Rows(0).Item("param")))
                IDAnonimo = datijson.Item("IDA").ToString()
                TNotifiche = dt.Rows(0).Item("tnotifiche")
            End If

        Catch ex As Exception
            errore.CodiceErrore = "111"
            errore.MessaggioErrore = ex.Message
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Replaces the whole settaggi table with one row. CRIPTA's Base64 output contains no single
    ''' quote, so it fits inside the SQL literal as is.
    ''' </summary>
    Public Function SalvaSettaggi(ByRef errore As CErrore) As Boolean
        errore.Reset()
        Try

            Dim datijson As New Dictionary(Of String, Object)
            datijson.Add("IDA", IDAnonimo)
            ' Quotes are doubled in the JSON before encryption, so the doubling becomes part of
            ' the encrypted text.
            Dim datistring As String = CRIPTA(Replace(JsonConvert.SerializeObject(datijson), "'", "''"))

            If Not EseguiSQL("DELETE FROM settaggi", errore) Then : Return False : End If
            If Not EseguiSQL("INSERT INTO settaggi(param,tnotifiche) VALUES ('" & datistring & "'," & TNotifiche & ")", errore) Then : Return False : End If

        Catch ex As Exception
            errore.CodiceErrore = "111"
            errore.MessaggioErrore = ex.Message
            Return False
        End Try
        Return True
    End Function


    ''' <summary>
    ''' Order matters here. Settings load first. A staged program update hands over to UPOK.exe and
    ''' ends the process. Staged files with a manifest are installed, then VERS.TXT is read. Only
    ''' after that does the background update check start, beside the modal splash.
    ''' </summary>
    Public Sub Inizializza()
        'qualsiasi tipo di pulizia necessaria all'avvio...

        'prima cosa, vediamo se c'è qualcosa da aggiornare sulla versione stabile corrente (idealmente sempre, ma magari tutto questo esiste proprio x impedire continui update server -> server update -> PDFAPP.EXE cioè inutili!!!)

        If CaricaSettaggi(Errore) = False Then

        End If

        ' PercorsoTempUpdate must exist at this point, as this listing is not inside a Try.
        Dim OL2Files() As String = IO.Directory.GetFiles(PercorsoTempUpdate, "*.ol2")

        ' A staged NomeProgramma.ol1 or any .ol2 file means program files are waiting to be
        ' replaced.
        If System.IO.File.Exists(PercorsoTempUpdate & NomeProgramma & ".ol1") Or OL2Files.Count > 0 Then


            If System.IO.File.Exists(PercorsoProgramma & "UPOK.exe") And DebugMode = False Then

                If SalvaLog("Installato aggiornamento", 0, 0, Errore) = False Then

                End If

                ' The event is logged, the updater is started, and End stops this process at once,
                ' so the rest of Inizializza does not run.
                Shell(PercorsoProgramma & "UPOK.exe", vbNormalFocus)
                End
            End If

        End If


        'prendiamoci gli eventuali aggiornamenti in giro!!!
        If IO.File.Exists(PercorsoTempUpdate & "manifest.txt") Then : InstallaAggiornamento() : End If

        If System.IO.File.Exists(PercorsoProgramma & "VERS.TXT") Then

            ' Val reads the leading number and gives 0 for text that does not start with one.
            VersioneProgramma = Val(System.IO.File.ReadAllText(PercorsoProgramma & "VERS.TXT"))

        Else
            VersioneProgramma = 0 'OK, salvare su file in ultima console, facciamolo per carità
        End If

        'faccio eseguire il thread per il check dell'aggiornamento, muoio dalla curiosità
        Dim t As Threading.Thread
        ' The check runs concurrently with the splash shown below. It writes
        ' PresenzaAggiornamentiEXE and may rewrite VersioneProgramma through
        ' SalvaVersioneProgramma.
        t = New Threading.Thread(AddressOf Me.ControllaEScaricaAggiornamento)
        t.Start()

        Dim F1 As New FSplash
        ' ShowDialog blocks until the splash closes, while the update thread keeps running.
        F1.ShowDialog()
    End Sub

End Class
