''' <summary>
''' Apre un nuovo messaggio nel programma di posta dell'utente, pronto da spedire: scrive una bozza
''' (.eml segnato come non inviato) con destinatari, oggetto, testo e allegati, e la passa al sistema.
''' </summary>
Public Class CInviaMail
    ''' <summary>
    ''' Destinatari and Allegati are only ever added to, never cleared, so a second SendMailPopup on
    ''' the same object repeats the earlier recipients and attachments.
    ''' </summary>
    Private Destinatari As New List(Of String)
    Private Allegati As New List(Of String)

    Public Sub AddRecipientTo(Indirizzo As String)
        Destinatari.Add(Indirizzo)
    End Sub

    Public Sub AddAttachment(Percorso As String)
        Allegati.Add(Percorso)
    End Sub

    Public Sub SendMailPopup(Oggetto As String, Corpo As String)
        ' Base64 text never contains "-", so a boundary that opens with "----=_" cannot match a
        ' body line. The GUID in "N" format (32 hex digits) makes it unique per message.
        Dim Separatore As String = "----=_" & Guid.NewGuid.ToString("N")
        Dim sb As New Text.StringBuilder
        ' Mail clients that honour X-Unsent open the .eml as a new message ready to edit and send,
        ' not as a received one.
        sb.Append("X-Unsent: 1" & vbCrLf)
        sb.Append("To: " & Join(Destinatari.ToArray, ", ") & vbCrLf)
        ' An RFC 2047 encoded word keeps accented subjects intact. For example, "Ciao" becomes
        ' "=?utf-8?B?Q2lhbw==?=".
        sb.Append("Subject: =?utf-8?B?" & Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(Oggetto)) & "?=" & vbCrLf)
        sb.Append("MIME-Version: 1.0" & vbCrLf)
        sb.Append("Content-Type: multipart/mixed; boundary=""" & Separatore & """" & vbCrLf & vbCrLf)
        sb.Append("--" & Separatore & vbCrLf)
        sb.Append("Content-Type: text/plain; charset=utf-8" & vbCrLf)
        sb.Append("Content-Transfer-Encoding: base64" & vbCrLf & vbCrLf)
        sb.Append(Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(Corpo), Base64FormattingOptions.InsertLineBreaks) & vbCrLf)
        For Each Allegato As String In Allegati
            Dim Nome As String = IO.Path.GetFileName(Allegato)
            sb.Append("--" & Separatore & vbCrLf)
            sb.Append("Content-Type: application/octet-stream; name=""" & Nome & """" & vbCrLf)
            sb.Append("Content-Disposition: attachment; filename=""" & Nome & """" & vbCrLf)
            sb.Append("Content-Transfer-Encoding: base64" & vbCrLf & vbCrLf)
            ' A missing or unreadable attachment throws here, before any draft file is written.
            sb.Append(Convert.ToBase64String(IO.File.ReadAllBytes(Allegato), Base64FormattingOptions.InsertLineBreaks) & vbCrLf)
        Next
        ' The trailing "--" closes the multipart body.
        sb.Append("--" & Separatore & "--" & vbCrLf)

        Dim Bozza As String = NT.PercorsoTemp & "mail_" & Guid.NewGuid.ToString("N") & ".eml"
        IO.File.WriteAllText(Bozza, sb.ToString)
        NT.Apri(Bozza)
    End Sub
End Class
