' Mail settings form: on load its fields are filled through Pure_Formularfelder_Laden under the
' key "APPPARAMETER", and on closing they are handed to Pure_Formularfelder_Schreiben under the
' same key. The test button checks the SMTP entries in a fixed order and stops at the first gap
' with a pink message label. It then writes the fields, calls
' Email_ProtokollParameter_Zusammenstellen and sends a test mail through SendSMTPeMail, whose
' returned text sets the label's colour. Messages pass through the shared Meldung variable before
' being logged and shown.
Imports PureComponents.EntrySet

Public Class frmEinstAllgMail
    ''' <summary>
    ''' Runs on every close, so the fields are written whether or not a test was sent.
    ''' </summary>
    Private Sub frmEinstMySQL_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
    End Sub

    Private Sub frmEinstMySQL_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)
        Protokoll.WriteEntry("Modul Einstellungen Mail wurde aufgerufen", 999)

    End Sub

    ''' <summary>
    ''' Checks run in the order server, recipient, port present, port numeric, sender. Each one
    ''' exits on failure, so only the first problem is reported.
    ''' </summary>
    Private Sub cmdmailTest_Click(sender As System.Object, e As System.EventArgs) Handles cmdMailTest.Click
        Dim strReturn As String = ""

        If txtSMTPServer.Text = "" Then
            Meldung = "Kein SMTP Server angegeben."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            lblSMTPVerbindungMeldung.Visible = True
            lblSMTPVerbindungMeldung.Text = Meldung
            lblSMTPVerbindungMeldung.Style.BackColor = Color.LightPink
            ControlFlash.Flash(5, 100)
            Exit Sub
        End If

        If txtSMTPEmpfaenger.Text = "" Then
            Meldung = "Kein Empfänger angegeben."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            lblSMTPVerbindungMeldung.Visible = True
            lblSMTPVerbindungMeldung.Text = Meldung
            lblSMTPVerbindungMeldung.Style.BackColor = Color.LightPink
            ControlFlash.Flash(5, 100)
            Exit Sub
        End If

        If txtSMTPPort.Text = "" Then
            Meldung = "Kein SMTP Port angegeben. Der Standard Port ist 25"
            Protokoll.WriteEntryProcedure(Meldung, 999)
            lblSMTPVerbindungMeldung.Visible = True
            lblSMTPVerbindungMeldung.Text = Meldung
            lblSMTPVerbindungMeldung.Style.BackColor = Color.LightPink
            ControlFlash.Flash(5, 100)
            Exit Sub
        End If

        Dim intPort As Integer
        Try
            ' Text such as "abc" raises InvalidCastException, and a value too large for Integer
            ' raises OverflowException. Both are caught below, while any other exception is not
            ' handled here.
            intPort = CInt(txtSMTPPort.Text)
        Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
            Meldung = "Der SMTP Port ist keine gültige Zahl. Der Standard Port ist 25"
            Protokoll.WriteEntryProcedure(Meldung, 999)
            lblSMTPVerbindungMeldung.Visible = True
            lblSMTPVerbindungMeldung.Text = Meldung
            lblSMTPVerbindungMeldung.Style.BackColor = Color.LightPink
            ControlFlash.Flash(5, 100)
            Exit Sub
        End Try

        If txtSMTPAbsender.Text = "" Then
            Meldung = "Kein Absender angegeben."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            lblSMTPVerbindungMeldung.Visible = True
            lblSMTPVerbindungMeldung.Text = Meldung
            lblSMTPVerbindungMeldung.Style.BackColor = Color.LightPink
            ControlFlash.Flash(5, 100)
            Exit Sub
        End If

        ' The fields are written before sending, so the entered values reach
        ' Pure_Formularfelder_Schreiben even when the test mail fails.
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)

        Email_ProtokollParameter_Zusammenstellen()

        ' The send runs on the UI thread, so the form stays blocked until SendSMTPeMail returns.
        Cursor = Cursors.WaitCursor
        ' The port was converted by the checks above; port text that CInt rejects is reported there.
        strReturn = SendSMTPeMail _
            (txtSMTPEmpfaenger.Text, txtSMTPAbsender.Text, "Testnachricht von BrareNo", "Testnachricht von BrareNo", txtSMTPServer.Text, 1, Nothing, txtSMTPAuthUser.Text, txtSMTPAuthPassword.Text, intPort, "", False)

        Cursor = Cursors.Default

        Protokoll.WriteEntryProcedure(strReturn, 999)
        ' A case-insensitive prefix test sorts the result. "Fehler: ..." turns the label pink and
        ' flashes, while any other text, including an empty string, turns it green.
        If strReturn.ToUpper.StartsWith("FEHLER") Then
            lblSMTPVerbindungMeldung.Style.BackColor = Color.LightPink
            ControlFlash.Flash(5, 100)
        Else
            lblSMTPVerbindungMeldung.Style.BackColor = Color.LightGreen
        End If

        ' The label shows the returned text for both outcomes.
        lblSMTPVerbindungMeldung.Text = strReturn

        lblSMTPVerbindungMeldung.Visible = True
    End Sub

End Class
