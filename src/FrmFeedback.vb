''' <summary>
''' "Anregungen/Probleme melden": schickt Betreff und Nachricht des Anwenders per SendSMTPeMail an
''' mdlFeedback.FeedbackReceiver, den frmHauptForm vor dem Öffnen aus den Mail-Einstellungen füllt.
''' </summary>
Public Class FrmFeedback

    ''' <summary>
    ''' Checks the input and the mail settings, then sends through SendSMTPeMail with the
    ''' FeedbackReceiver settings; the returned text is logged, shown to the user and decides
    ''' between success and failure.
    ''' </summary>
    Private Sub cmdSenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSenden.Click
        Dim strReturn As String = ""
        Dim Betreff As String = ""
        Dim Nachricht As String = ""

        ' A message of only spaces counts as empty; an empty subject is allowed and leaves just
        ' the fixed prefix.
        If txtNachricht.Text.Trim = "" Then
            Status_Anzeigen("Bitte geben Sie eine Nachricht ein.", True)
            Exit Sub
        End If

        ' Ohne SMTP Server und Absender kann nichts verschickt werden.
        If StringNOTDBNull(FeedbackReceiver.SMTPServer, "").Trim = "" Or StringNOTDBNull(FeedbackReceiver.SMTPAbsender, "").Trim = "" Then
            Status_Anzeigen("Kein SMTP Server oder Absender hinterlegt - bitte unter Einstellungen > Mail eintragen.", True)
            Exit Sub
        End If

        Betreff = "BrareNo Anregungen/Probleme: " & txtBetreff.Text.Trim
        ' Example: the message "Test" becomes "Test", a blank line, "-----", the version line and
        ' the sender line.
        Nachricht = txtNachricht.Text & vbCrLf & vbCrLf
        Nachricht &= "-----" & vbCrLf
        Nachricht &= "Programmversion: " & GetProgrammversion(False) & vbCrLf
        Nachricht &= "Absender: " & FeedbackReceiver.SMTPAbsender & vbCrLf

        Cursor = Cursors.WaitCursor
        strReturn = SendSMTPeMail _
            (FeedbackReceiver.SMTPEmpfaenger, FeedbackReceiver.SMTPAbsender, Betreff, Nachricht, FeedbackReceiver.SMTPServer, 1, Nothing, FeedbackReceiver.SMTPAuthUser, FeedbackReceiver.SMTPAuthPassword, FeedbackReceiver.SMTPPort, "", FeedbackReceiver.SMTPEnableSSL)
        Cursor = Cursors.Default

        ' Level 999 is always written by clsProtokoll, whatever Protokoll_Protokollierstufe is set
        ' to.
        Protokoll.WriteEntryProcedure("Anregungen/Probleme melden: " & strReturn, 999)
        ' Failure is recognised only by a return text starting with "FEHLER" in any case; every
        ' other text counts as sent.
        If strReturn.ToUpper.StartsWith("FEHLER") Then
            Status_Anzeigen(strReturn, True)
        Else
            ' Verschickt: Eingaben leeren, damit dieselbe Nachricht nicht zweimal abgeht.
            Status_Anzeigen(strReturn, False)
            txtBetreff.Text = ""
            txtNachricht.Text = ""
        End If
    End Sub

    Private Sub Status_Anzeigen(ByVal Text As String, ByVal Fehler As Boolean)
        lblStatus.Text = Text
        ' No code here hides the label again; each later call overwrites its text and colour.
        If Fehler Then lblStatus.BackColor = Color.LightPink Else lblStatus.BackColor = Color.LightGreen
        lblStatus.Visible = True
    End Sub

    Private Sub cmdAbbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbbruch.Click
        Me.Close()
    End Sub

End Class
