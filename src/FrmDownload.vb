Imports System.IO
Imports System.ComponentModel
Imports System.Net
Imports Chilkat
Public Class FrmDownload
    ''' <summary>
    ''' Set to True when a download starts and back to False only in RunWorkerCompleted. It keeps a
    ''' second click from starting the worker again, and the Closing handler waits on it.
    ''' </summary>
    Dim am_laden As Boolean = False
    ''' <summary>
    ''' Plain-text result that the caller reads after the dialog closes. This class sets it to "OK",
    ''' "ABBRUCH", "ZU KLEIN" or "KEIN BILD", and Load resets it to empty.
    ''' </summary>
    Friend Rueckgabewert_im_Klartext As String = ""

    Private Sub Cmddownload_Click(sender As Object, e As EventArgs) Handles CmdDownload.Click
        ' The buttons are switched before the guard, so a repeated click while loading still
        ' leaves Download disabled and Abort enabled.
        CmdDownload.Enabled = False
        CmdAbbruch.Enabled = True
        If am_laden Then Return
        am_laden = True
        ' All transfer work runs in DoWork on the worker thread. The UI is updated only through
        ' ProgressChanged and RunWorkerCompleted.
        BGWDownload.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Picks the transfer method from the source text and copies the file to the target path. Every
    ''' step is reported through one shared BGWProgress object. Each failure sets e.Cancel, so
    ''' RunWorkerCompleted takes its Cancelled branch. A Result of 100 marks a run that reached the
    ''' end.
    ''' </summary>
    Private Sub BGWDownload_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGWDownload.DoWork

        'Ruecksetzen des anzuzeigenden Fortschritts
        Dim worker As BackgroundWorker = DirectCast(sender, BackgroundWorker)
        ' This single object is reused and overwritten for every ReportProgress call in this run.
        Dim atmp As BGWProgress = New BGWProgress

        ' Expected total length in bytes. The value 100 doubles as the marker for "size unknown",
        ' which ProgressChanged shows as a marquee.
        Dim Antwortlänge As Long
        ' Running total of bytes received so far, in spite of its name.
        Dim Antwortleer As Integer
        Dim txtcontainer As System.IO.FileStream

        Dim anzahl As Integer
        Dim www As System.Net.FtpWebRequest
        Dim Y As System.Net.FtpWebResponse = Nothing
        Dim Datei_konnte_nicht_geöffnet_werden As Boolean = False

        Dim Ergebnis As Boolean

        Dim tmpHtml As Chilkat.Http = New Chilkat.Http

        Dim Zielordner As String = ""
        Try
            ' GetDirectoryName throws on an unusable path. The exception is swallowed, which
            ' leaves Zielordner empty, so the Directory.Exists check below fails and reports the
            ' error.
            Zielordner = Path.GetDirectoryName(lblZieldatei.Text.Trim())
        Catch ex2 As Exception

        End Try

        If Not Directory.Exists(Zielordner) Then

            atmp.Art = BGWProgressArt.FEHLER
            Meldung = "Beim Laden der Datei ist ein Fehler aufgetreten. Der Zielordner: '" & lblZieldatei.Text.Trim & "' ist nicht vorhanden."
            atmp.Meldung = Meldung
            worker.ReportProgress(0, atmp)
            e.Cancel = True
            Exit Sub

        End If

        Dim Methode As String = ""

        ' "https" also starts with "http", so both schemes go to the HTTP branch. Only an "ftp:"
        ' prefix selects FTP.
        If lblQuelldatei.Text.ToLower.Trim.StartsWith("http") Then
            Methode = "HTTP"
        ElseIf lblQuelldatei.Text.ToLower.Trim.StartsWith("ftp:") Then
            Methode = "FTP"
        Else
            Meldung = "Der Downloadlink zeigt nicht auf eine gültige Webseite (fängt weder mit http, https noch mit ftp an) (" & lblQuelldatei.Text.ToLower.Trim & ")"
            atmp.Meldung = Meldung
            worker.ReportProgress(0, atmp)

        End If

        Try


            Select Case Methode

                Case "HTTP"

                    ' Credentials are only set when a user name is given. An empty user name means
                    ' an anonymous request.
                    If Len(lblBenutzername.Text.Trim) > 0 Then
                        tmpHtml.Login = lblBenutzername.Text
                        tmpHtml.Password = lblKennwort.Text
                    End If

                    ' The Chilkat Http object writes straight to the target file and returns False
                    ' on failure. No stream is read for HTTP, so the progress loop below is never
                    ' used for it.
                    Ergebnis = tmpHtml.Download(lblQuelldatei.Text.Trim, lblZieldatei.Text.Trim)

                    If Not Ergebnis Then

                        ' A missing file is recognised by searching the library's error text for
                        ' the 404 status. It is logged as a normal entry, while every other
                        ' failure goes in as an error entry with source and target.
                        If tmpHtml.LastErrorText.ToLower.Contains("statuscode: 404") Then
                            Meldung = "Downloaddatei kann nicht gefunden werden: " & lblQuelldatei.Text
                            Protokoll.WriteEntry(Meldung, 999)
                        Else
                            Meldung = "Fehler beim Laden des Dokumentes: " & vbCrLf & tmpHtml.LastErrorText & vbCrLf
                            Meldung = Meldung & "Quelldatei: " & lblQuelldatei.Text.Trim & vbCrLf
                            Meldung = Meldung & "Zieldatei: " & lblZieldatei.Text.Trim & vbCrLf
                            Protokoll.WriteErrorEntry(Meldung)
                        End If
                        e.Cancel = True
                    End If

                    ' Skips the chunked read loop and the Readygo cleanup and goes straight to
                    ' disposing the Http object and setting Result 100. If e.Cancel was set above,
                    ' the completed handler still takes the Cancelled branch.
                    GoTo Downloadende

                Case "FTP"

                    ' WebRequest.Create returns an FtpWebRequest for an ftp: URI. With no method
                    ' set, it downloads the file.
                    www = WebRequest.Create(lblQuelldatei.Text.Trim())
                    If Len(lblBenutzername.Text.Trim) > 0 Then www.Credentials = New NetworkCredential(lblBenutzername.Text, lblKennwort.Text)

                    ' Thirty-second timeout, in milliseconds.
                    www.Timeout = 30000

                    ' Opens the FTP transfer. If this throws, the Catch below retries once in
                    ' active mode before giving up.
                    Y = www.GetResponse()

                Case Else

                    ' A local path is copied directly. The jump to Readygo then finds no response
                    ' or file stream, the cleanup calls there fail silently, and the run ends with
                    ' Result 100.
                    If File.Exists(lblQuelldatei.Text.Trim) Then
                        FileSystem.FileCopy(lblQuelldatei.Text.Trim, lblZieldatei.Text.Trim)
                        GoTo Readygo
                    End If

                    atmp.Art = BGWProgressArt.FEHLER
                    Meldung = "Der Downloadlink ist kein HTTP(s) oder FTP Link - und die Datei ist nicht als Datei im Quellordner zu finden." & vbNewLine
                    Meldung = Meldung & lblQuelldatei.Text.Trim
                    atmp.Meldung = Meldung
                    worker.ReportProgress(0, atmp)
                    e.Cancel = True
                    Exit Sub

            End Select


        Catch ex As Exception

            ' Handling depends on which method was under way when the exception was thrown.
            Select Case Methode

                Case "FTP"

                    ' Second FTP attempt with UsePassive False, that is active mode. If it
                    ' succeeds, control leaves the Catch and continues at Downloadfortsetzen with
                    ' Y holding the new response.
                    Try
                        www = WebRequest.Create(lblQuelldatei.Text.Trim())
                        If Len(lblBenutzername.Text.Trim) > 0 Then www.Credentials = New NetworkCredential(lblBenutzername.Text, lblKennwort.Text)
                        www.UsePassive = False
                        www.Timeout = 30000
                        Y = www.GetResponse()
                    Catch ex3 As Exception
                        atmp.Art = BGWProgressArt.FEHLER
                        Meldung = "Beim Laden der Datei ist ein Fehler aufgetreten. Mögliche Ursachen:" & vbNewLine
                        Meldung = Meldung & "1) Datei existiert nicht" & vbNewLine
                        Meldung = Meldung & "2) Allgemeiner Fehler" & vbNewLine
                        Meldung = Meldung & "3) falscher Benutzername oder falsches Kennwort" & vbNewLine
                        Meldung = Meldung & "Fehlermeldung: " & vbNewLine & ex3.Message & vbNewLine
                        Meldung = Meldung & "Link: " & lblQuelldatei.Text.Trim
                        atmp.Meldung = Meldung
                        ' Y may still be Nothing here. Any exception from closing it is swallowed
                        ' so that the error report below is still sent.
                        Try
                            Y.GetResponseStream.Close()
                            Y.Close()
                        Catch ex4 As Exception
                            ' erstmal nichts tun
                        End Try

                        worker.ReportProgress(0, atmp)
                        e.Cancel = True
                        Exit Sub
                    End Try

                Case "HTTP"
                    atmp.Art = BGWProgressArt.FEHLER
                    Meldung = "Beim Laden der Datei ist ein Fehler aufgetreten. Mögliche Ursachen:" & vbNewLine
                    Meldung = Meldung & "1) Datei existiert nicht" & vbNewLine
                    Meldung = Meldung & "2) Allgemeiner Fehler" & vbNewLine
                    Meldung = Meldung & "3) falscher Benutzername oder falsches Kennwort" & vbNewLine
                    Meldung = Meldung & "Fehlermeldung: " & vbNewLine & ex.Message & vbNewLine
                    Meldung = Meldung & "Link: " & lblQuelldatei.Text.Trim
                    atmp.Meldung = Meldung
                    ' On the HTTP path Y is never assigned, so the close call throws, the GoTo is
                    ' not reached, and the report below runs.
                    Try
                        Y.GetResponseStream.Close()
                        Y.Close()
                        GoTo Downloadende
                    Catch ex4 As Exception
                        ' erstmal nichts tun
                    End Try

                    worker.ReportProgress(0, atmp)
                    e.Cancel = True
                    Exit Sub

                Case Else
                    ' Reached when the local file copy throws, for example because the target
                    ' cannot be written.
                    atmp.Art = BGWProgressArt.FEHLER
                    Meldung = "Der Downloadlink ist kein HTTP(s) oder FTP Link - und beim Kopieren gab es einen Fehler."
                    Meldung = Meldung & "Fehlermeldung: " & vbNewLine & ex.Message & vbNewLine
                    Meldung = Meldung & "Link: " & lblQuelldatei.Text.Trim
                    atmp.Meldung = Meldung
                    worker.ReportProgress(0, atmp)
                    e.Cancel = True
                    Exit Sub

            End Select

        End Try


Downloadfortsetzen:

        Select Case Methode

            Case "HTTP"
                Antwortlänge = 100

            Case "FTP"
                ' FtpWebResponse.ContentLength is -1 when the server sends no size.
                Antwortlänge = CLng(Y.ContentLength)

        End Select


        ' An unknown size becomes the marker 100, so the progress bar switches to marquee mode
        ' instead of showing a percentage.
        If Antwortlänge = -1 Then
            Antwortlänge = 100
        End If

        ' First report, with Counter 0, so the UI shows size or marquee before the first chunk
        ' arrives.
        atmp.Counter = 0
        atmp.Rekordanzahl = Antwortlänge
        atmp.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        worker.ReportProgress(0, atmp)

        Try
            ' FileMode.Create overwrites an existing target file.
            txtcontainer = New System.IO.FileStream(lblZieldatei.Text.Trim, System.IO.FileMode.Create)

        Catch ex As Exception
            Meldung = "Ein Schreibfehler ist aufgetreten: " & ex.Message & vbNewLine
            Meldung = Meldung & lblZieldatei.Text.Trim()
            Try
                Protokoll.WriteEntry(Meldung, 999)
            Catch ex2 As Exception
                ' Erst mal nichts tun
            End Try

            atmp.Art = BGWProgressArt.FEHLER
            atmp.Meldung = Meldung
            worker.ReportProgress(0, atmp)

            Datei_konnte_nicht_geöffnet_werden = True

        End Try

        ' When the target cannot be opened, the jump to Readygo still closes the FTP response
        ' before the run ends as cancelled.
        If Datei_konnte_nicht_geöffnet_werden Then
            e.Cancel = True
            GoTo Readygo
        End If

        'Übertragungsgeschwindigkeit ermitteln
        Dim tmpSW As New Stopwatch
        ' -1 means no speed has been measured yet. ProgressChanged shows the "being calculated"
        ' text for any negative value.
        Dim KBs As Double = -1
        ' Counts loop passes, not bytes, since the last speed calculation.
        Dim Bytes_übertragen As Integer = 0
        ' Counts every pass of the loop. It is only used to limit how often progress is reported.
        Dim KBs_durchschnitt As Integer = 0

        ' Reads the FTP response in chunks of up to 4096 bytes until Read returns 0 or
        ' cancellation is requested. Cancellation is checked both before and after each chunk.
        Do
            If worker.CancellationPending Then        'Abbrechen, wenn abbruch gedrückt
                e.Cancel = True
                Exit Do
            End If
            tmpSW.Start()

            ' A new buffer is allocated for each pass.
            Dim data(4095) As Byte                  'Puffer initialisieren und angeben, dass 4096 Bytes abgerufen werdne sollen
            ' Read may return fewer than 4096 bytes. A return of 0 means the end of the stream.
            anzahl = Y.GetResponseStream.Read(data, 0, 4096)
            Antwortleer = Antwortleer + anzahl      'Gesamtanzahl der abgeholten bei null anfangen und mit der Gesamtanzahl beginnen
            KBs_durchschnitt = KBs_durchschnitt + 1     'Transferschleifen zählen

            ' Reports on the first pass and then on every 50th pass (1, 50, 100, …), so the UI
            ' thread is not flooded with one message per chunk.
            If KBs_durchschnitt Mod 50 = 0 Or KBs_durchschnitt = 1 Then

                atmp.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                atmp.Counter = Antwortleer
                atmp.Rekordanzahl = Antwortlänge
                ' The speed travels as text in Meldung. ProgressChanged parses it back with Val.
                atmp.Meldung = CStr(KBs)
                worker.ReportProgress(0, atmp)
            End If

            'Wenn nach dem Abholen sowohl die Anzahl an Daten als auch die Antwortleer null sind => Abbruch
            If anzahl = Nothing And Antwortleer = Nothing Then
                atmp.Art = BGWProgressArt.FEHLER

                atmp.Meldung = "Es konnten keine Daten empfangen werden."
                worker.ReportProgress(0, atmp)
                e.Cancel = True
                Exit Do
            End If

            ' On the final pass anzahl is 0 and nothing is written.
            txtcontainer.Write(data, 0, anzahl)

            tmpSW.Stop()
            Bytes_übertragen = Bytes_übertragen + 1

            ' Every 10 passes the speed is computed as if 10 full chunks, 40960 bytes, had
            ' arrived. For example, 10 passes in 500 ms gives 40960 / 0.5 = 81920 bytes/s,
            ' displayed as 80 KB/s. The stopwatch runs only during passes and is reset after each
            ' calculation.
            If Bytes_übertragen >= 10 Then
                KBs = 40960 / (tmpSW.ElapsedMilliseconds / 1000)
                tmpSW.Reset()
                Bytes_übertragen = 0
            End If
            ' eigentlich ist es besser, wenn man nun auch Schluss macht
            If worker.CancellationPending Then
                e.Cancel = True
                Exit Do
            End If

            'Downloadfertig
            'Letzte Leseoperation hat keine Daten mehr erbracht
            ' (EOF - End of File)
            If anzahl = Nothing Then
                Try
                    txtcontainer.Dispose()
                Catch ex As Exception
                    ' Erstmal nichts tun
                End Try
                Exit Do
            End If

        Loop

' Shared cleanup for the FTP, local-copy and open-failure paths. Each step is wrapped because Y or
' txtcontainer may be Nothing or already disposed.
Readygo:

        Try
            Y.GetResponseStream.Close()
            Y.Close()

        Catch ex3 As Exception
            ' erst mal nichts tun
        End Try

        Try
            If txtcontainer IsNot Nothing Then
                txtcontainer.Dispose()
            End If
        Catch ex As Exception
            ' erst mal nichts tun
        End Try

' The HTTP path jumps directly here.
Downloadende:

        If Methode = "HTTP" Then
            Try
                tmpHtml.Dispose()
            Catch ex As Exception
                ' nothing
            End Try

        End If

        ' 100 is the success marker that RunWorkerCompleted checks. It is only read when the run
        ' was neither cancelled nor failed.
        e.Result = 100

    End Sub

    ''' <summary>
    ''' While a download runs, requests cancellation and then pumps messages until
    ''' RunWorkerCompleted, which runs on the UI thread, clears am_laden. Without DoEvents that
    ''' event could not be delivered, and the wait would never end.
    ''' </summary>
    Private Sub FrmDownload_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Falls noch ein Download am Laufen ist, Breake senden.
        If am_laden Then
            BGWDownload.CancelAsync()
            While am_laden  'Abbrechen bis download nicht läuft
                Application.DoEvents()
            End While
        End If
    End Sub

    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Clears every display field and the returned result, so each showing of the form starts
        ' from a blank state.
        lblMeldung.Text = ""
        lblGeschwindigkeit.Text = ""
        lblDateigroesse.Text = ""
        PBFortschritt.Value = 0
        ' The label is shrunk to zero size so it is not visible. Its Text is still read as the
        ' minimum file size in autostart mode.
        lblMindestgröße.Size = New Size(0, 0)
        Rueckgabewert_im_Klartext = ""
        am_laden = False
    End Sub


    Private Sub Cmdabbruch_Click(sender As Object, e As EventArgs) Handles cmdAbbruch.Click


        ' Set before cancelling. The Cancelled branch of RunWorkerCompleted does not overwrite
        ' this value.
        Rueckgabewert_im_Klartext = "ABBRUCH"
        BGWDownload.CancelAsync()


    End Sub

    Private Sub FrmDownload_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' In autostart mode the download starts as soon as the form is shown, with no click
        ' needed. Fernwartung_starten relies on this.
        If chkAutostartDownload.Checked Then
            CmdDownload.PerformClick()
        End If


    End Sub

    Private Sub BGWDownload_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BGWDownload.ProgressChanged

        ' Runs on the UI thread and reads the shared BGWProgress object according to its Art.
        Dim tmp As BGWProgress = CType(e.UserState, BGWProgress)

        Select Case tmp.Art
            'Datei wird geladen
            Case BGWProgressArt.FORTSCHRITTSANZEIGE

                lblGeschwindigkeit.Visible = True

                ' Val("-1") is below 0, so the placeholder text appears. Any other value is bytes
                ' per second, divided by 1024 to show KB/s.
                If Val(tmp.Meldung) < 0 Then
                    lblGeschwindigkeit.Text = "Geschwindigkeit wird berechnet..."
                Else
                    lblGeschwindigkeit.Text = Math.Round(Val(tmp.Meldung) / 1024, 2) & " KB/s"

                End If

                ' A Rekordanzahl of 100 means the size is unknown. The bar runs as a marquee,
                ' Value steps by one and wraps from 99 back to 1 so it stays below the maximum,
                ' and the label shows the kilobytes loaded so far.
                If tmp.Rekordanzahl = 100 Then
                    PBFortschritt.Value += 1
                    lblDateigroesse.Visible = False
                    lblDateigroesse_Text.Visible = True
                    lblDateigroesse_Text.Text = "Bereits geladen: " & Math.Round(tmp.Counter / 1024, 2) & " KB"
                    PBFortschritt.Style = ProgressBarStyle.Marquee
                    If PBFortschritt.Value = 99 Then PBFortschritt.Value = 1
                Else
                    If tmp.Rekordanzahl > 0 Then
                        ' Percentage of bytes received. For example, 204800 of 409600 gives 50.
                        PBFortschritt.Value = CInt((tmp.Counter * 100) / tmp.Rekordanzahl)
                    Else
                        PBFortschritt.Value = 0
                    End If


                    lblDateigroesse.Visible = True
                    lblDateigroesse_Text.Visible = True
                    lblDateigroesse.Text = Math.Round(tmp.Rekordanzahl / 1024, 2) & " KB"
                End If

            Case BGWProgressArt.FEHLER

                ' In autostart mode errors are only logged, with no message box, so an unattended
                ' download is not stopped by a dialog.
                If Not chkAutostartDownload.Checked Then
                    MessageBox.Show(tmp.Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

                End If
                Try
                    Protokoll.WriteErrorEntry(tmp.Meldung)
                Catch ex As Exception

                End Try

                ' Requests cancellation so the read loop stops at its next check. On most error
                ' paths the worker has already returned by this point.
                BGWDownload.CancelAsync()

            Case BGWProgressArt.MELDUNG
                'Nur eine reine Meldung --> ins Protokoll
                Protokoll.WriteErrorEntry(tmp.Meldung)

        End Select


    End Sub

    ''' <summary>
    ''' Back on the UI thread after DoWork ends. Re-enables the buttons, clears am_laden, then
    ''' handles three outcomes: an unhandled exception, a cancel, or a finished run. In autostart
    ''' mode a finished file is also validated and the form closes.
    ''' </summary>
    Private Sub BGWDownload_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGWDownload.RunWorkerCompleted

        Dim txtcontainer As System.IO.FileStream = Nothing

        CmdDownload.Enabled = True
        CmdAbbruch.Enabled = False
        am_laden = False
        lblGeschwindigkeit.Visible = False

        ' An exception escaped DoWork. The partially written target file is deleted and the dialog
        ' result becomes Abort.
        If Not e.Error Is Nothing Then
            If Not chkAutostartDownload.Checked Then
                Meldung = "Ein Fehler ist beim Download aufgetreten. Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbNewLine
                Meldung = Meldung & e.Error.Message
                MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If
            Try
                Protokoll.WriteErrorEntry("frmDownload: " & Meldung)
            Catch ex As Exception
                'Nichts
            End Try
            Try
                File.Delete(lblZieldatei.Text.Trim)
            Catch ex As Exception
                'Nichts
            End Try

            lblMeldung.Text = "Fehler..."
            DialogResult = DialogResult.Abort

        Else
            'Dateiübertragung wurde abgebrochen
            If e.Cancelled Then
                Try
                    File.Delete(lblZieldatei.Text.Trim)
                Catch ex As Exception
                    ' erstmal nichts tun
                End Try
                Try
                    Protokoll.WriteEntry("frmDownload: ABBRUCH", 999)
                Catch ex As Exception
                    ' erst mal nichts tun
                End Try
                lblMeldung.Text = "Abbruch..."
                DialogResult = DialogResult.Abort
            Else
                'Datei erfolgreich geladen
                If CInt(e.Result) = 100 Then


                    Try
                        Protokoll.WriteEntry("frmDownload: FERTIG", 999)

                    Catch ex As Exception
                        ' erst mal nichts tun
                    End Try

                    ' Autostart mode checks the downloaded file before closing: does it exist,
                    ' does it meet the minimum size, and optionally is it an image.
                    If chkAutostartDownload.Checked Then

                        ' A minimum of 0, or text that is not numeric, becomes 1, so a zero-byte
                        ' file counts as too small. With "2048" and a 1500-byte file, the file is
                        ' deleted and the result is "ZU KLEIN".
                        If CLng(Val(lblMindestgröße.Text)) = 0 Then lblMindestgröße.Text = "1"

                        ' IF OK ist, was alles auch immer gemeint sein könnte, dann diese Datei löschen.
                        If Not File.Exists(lblZieldatei.Text.Trim) Then
                            Rueckgabewert_im_Klartext = "KEIN BILD"
                            DialogResult = DialogResult.Ignore
                            Close()
                            Exit Sub
                        Else

                            If FileLen(lblZieldatei.Text.Trim) < CLng(Val(lblMindestgröße.Text)) Then

                                Try
                                    Kill(lblZieldatei.Text.Trim)
                                Catch ex As Exception
                                End Try

                                Rueckgabewert_im_Klartext = "ZU KLEIN"
                                DialogResult = DialogResult.Ignore



                            Else

                                ' Image.FromStream throws when the data is not a decodable image.
                                ' That case deletes the file and returns "KEIN BILD". On success
                                ' the image is disposed right away, because only the test matters.
                                If chkDownload_ist_Bilddatei.Checked Then
                                    ' versuchen, ob es sich um ein Bild handelt
                                    Try
                                        txtcontainer = New FileStream(lblZieldatei.Text.Trim, FileMode.Open, FileAccess.Read)
                                        PBIstBilddatei.Image = Image.FromStream(txtcontainer)
                                        PBIstBilddatei.Image.Dispose()
                                        PBIstBilddatei.Image = Nothing

                                        'hier gibt es eine OK-Datei

                                        Rueckgabewert_im_Klartext = "OK"
                                        DialogResult = DialogResult.OK
                                    Catch ex As Exception
                                        ' geht nicht, es muss ein PDF o.ä. sein.
                                        If txtcontainer IsNot Nothing Then txtcontainer.Dispose()
                                        Rueckgabewert_im_Klartext = "KEIN BILD"
                                        DialogResult = DialogResult.Ignore
                                        Try
                                            Kill(lblZieldatei.Text.Trim)
                                        Catch ex2 As Exception
                                        End Try
                                        Try
                                            PBIstBilddatei.Image = Nothing
                                        Catch ex2 As Exception
                                        End Try
                                    End Try
                                    ' Runs after both outcomes. On the failure path the stream was
                                    ' already disposed, and any exception from closing it again is
                                    ' absorbed.
                                    Try
                                        txtcontainer.Close()
                                        txtcontainer.Dispose()
                                    Catch ex As Exception
                                    End Try


                                End If

                            End If

                            ' Close ends the dialog with whatever DialogResult was set above.
                            Close()
                            Exit Sub
                        End If
                    End If

                    ' Interactive success: the bar is filled and OK is returned. Setting
                    ' DialogResult on a modal form closes it once the message box is dismissed.
                    PBFortschritt.Value = PBFortschritt.Maximum


                    Rueckgabewert_im_Klartext = "OK"
                    DialogResult = DialogResult.OK

                    lblMeldung.Text = "Datei erfolgreich geladen..."

                    MessageBox.Show("Datei erfolgreich geladen!", "Alles in Ordnung", MessageBoxButtons.OK, MessageBoxIcon.Information)


                    Exit Sub

                Else
                    '99
                    'Es ist etwas passiert
                    If Not chkAutostartDownload.Checked Then
                        Meldung = "Ein Fehler ist beim Download aufgetreten. Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbNewLine
                        Meldung = Meldung & e.Error.Message
                        MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    End If
                    Try
                        Protokoll.WriteErrorEntry("frmDownload: " & Meldung)
                    Catch ex As Exception
                        'Nichts
                    End Try
                    ' Any result other than 100 is treated as a failure. The target file is
                    ' removed and Abort is returned.
                    Try
                        File.Delete(lblZieldatei.Text.Trim)
                    Catch ex As Exception
                        'Nichts
                    End Try

                    lblMeldung.Text = "Fehler..."
                    DialogResult = DialogResult.Abort
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Downloads the remote-maintenance executable into the common application data folder, using
    ''' this form in autostart mode, and then starts it. The order is: remove any old copy, check
    ''' the connection with a ping, fill the form fields, show the dialog, confirm the file exists,
    ''' and start the process.
    ''' </summary>
    Public Sub Fernwartung_starten()
        Dim Programmpfad As String = Application.StartupPath & "\AllerexFernwartung.exe"
        Dim Ergebnis As DialogResult
        Dim Internet_ist_da As Boolean
        Dim Zieldatei As String = CommonAppDataFolder & "\AllerexFernwartung.exe"
        Dim Downloadlink As String
        Dim Startdatei As String = ""
        Downloadlink = "https://www.allerex.example/Dateien/AllerexFernwartung.exe"
        Dim tmpProzess As New Process
        Internet_ist_da = False
        Ergebnis = DialogResult.None

        ' The old copy is removed first, so the File.Exists check after the dialog reflects only
        ' this download.
        If File.Exists(Zieldatei.Trim) Then
            Try
                File.Delete(Zieldatei.Trim)
            Catch ex As Exception
                ' erst mal nichts tun
            End Try
        End If

        Cursor.Current = Cursors.WaitCursor

        If Startdatei = "" Then
            Try
                ' Ping with a 100 ms timeout. A failed ping or an exception is treated as no
                ' Internet connection.
                If My.Computer.Network.Ping("www.google.de", 100) Then
                    Internet_ist_da = True
                End If
            Catch ex As Exception
                Internet_ist_da = False
            End Try

            If Not Internet_ist_da Then
                Meldung = "Kann die notwendige Fernwartungsdatei nicht laden - ein Ping auf www.google.de hat nicht funktioniert - möglicherweise besteht keine Internetverbindung." & vbCrLf
                Meldung = Meldung & "Bitte laden Sie die Datei über die Homepage: https://www.allerex.example" & vbCrLf
                Try
                    Protokoll.WriteErrorEntry(Meldung)
                Catch ex As Exception
                    ' erst mal nichts tun
                End Try
                Cursor.Current = Cursors.Default
                MsgBox(Meldung, MsgBoxStyle.OkOnly)
                If File.Exists(Zieldatei) Then
                    File.Delete(Zieldatei)
                End If
                Exit Sub
            End If

            ' An empty user name means DoWork sets no login for the HTTP request.
            lblBenutzername.Text = ""
            lblKennwort.Text = ""
            lblQuelldatei.Text = Downloadlink.Trim
            lblZieldatei.Text = Zieldatei.Trim
            ' The image check is off, so any existing file of at least 1 byte is accepted.
            chkDownload_ist_Bilddatei.Checked = False
            ' Autostart makes Shown start the download by itself and keeps errors in the log
            ' instead of message boxes.
            chkAutostartDownload.Checked = True
            StartPosition = FormStartPosition.CenterScreen
            Text = "AllerexFernwartung wird geladen."
            Me.BringToFront()
            Try
                Ergebnis = ShowDialog()
            Catch ex As Exception
                ' erst mal nichts tun
            End Try

            ' Ignore means the file was missing or too small. Emptying Zieldatei makes the
            ' File.Exists check below fail, so the user gets the "not found" message.
            If Ergebnis = DialogResult.Ignore Then
                Zieldatei = ""
            ElseIf Ergebnis = DialogResult.Abort Then
                Meldung = "Die Datei " & Downloadlink & " konnte nicht geladen werden." & vbCrLf
                Meldung = Meldung & "Prüfen Sie das Protokoll und / oder kontaktieren Sie Allerex, falls das Programm nicht starten sollte." & vbCrLf
                Meldung = Meldung & "Bitte laden Sie die Datei über die Homepage: www.allerex.example"
                Try
                    Protokoll.WriteEntry(Meldung, 999)
                Catch ex As Exception
                    ' erst mal nichts tun
                End Try
                MessageBox.Show(Meldung)
            End If

            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
            ' No form fields are used after this.
            Dispose()

            If Not File.Exists(Zieldatei) Then
                Meldung = "Kann Fernwartungsdatei: " & Zieldatei & " nicht finden." & vbCrLf
                Meldung = Meldung & "Bitte laden Sie die Datei über die Homepage: www.allerex.example"
                Try
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                Catch ex As Exception
                    ' erst mal nichts tun
                End Try
                Cursor.Current = Cursors.Default
                MsgBox(Meldung, MsgBoxStyle.OkOnly)
                Exit Sub
            End If

            Startdatei = Zieldatei
        Else
            Try
                Protokoll.WriteEntry("Fernwartung wird gestartet aus diesem Ordner: " & Startdatei, 999)
            Catch ex As Exception
                ' erst mal nichts tun
            End Try
        End If

        Cursor.Current = Cursors.Default

        ' Nothing is started unless a downloaded file was found.
        If Startdatei = "" Then Exit Sub

        Try
            tmpProzess.StartInfo.FileName = Startdatei
            tmpProzess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            ' Starts the downloaded executable. If that fails, the folder that holds it is started
            ' instead, so the user can run the file by hand.
            tmpProzess.Start()
        Catch ex As Exception
            Meldung = "Die Fernwartung konnte nicht gestartet werden. Der Ordner, in dem die Datei liegt wird nun geöffnet."
            Try
                Protokoll.WriteErrorEntry(Meldung & vbCrLf & ex.Message)
            Catch ex2 As Exception
                ' erst mal nichts tun
            End Try
            tmpProzess.StartInfo.FileName = Path.GetDirectoryName(Startdatei)
            tmpProzess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            tmpProzess.Start()
        End Try
    End Sub

End Class
