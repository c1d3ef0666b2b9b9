' Measures how fast the article table of the BpNT database handles writes. It creates a chosen
' number of test articles on a BackgroundWorker, deletes them again, and reports the elapsed
' milliseconds. The start button passes the record count from the combo box to DoWork, which sends
' messages and percentages through ReportProgress. ProgressChanged writes these into the log text
' box and progress bar on the UI thread, and RunWorkerCompleted logs the outcome and resets the
' controls. FormClosing and RunWorkerCompleted share the bSchliessenNachTest flag, so a close
' requested during a run is postponed until the worker has stopped.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Threading
Imports BpNT

Public Class FrmEinstReorgBPSpeedtest

    ' Ein Schließen während des Tests wird nach dessen Ende nachgeholt.
    Private bSchliessenNachTest As Boolean = False

    ''' <summary>
    ''' Removes any range and the leftover test record; errors are swallowed so closing the form
    ''' never fails. While a test runs, closing cancels it and the form closes when the run has
    ''' ended.
    ''' </summary>
    Private Sub FrmEinstReorgBPSpeedtest_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'Laufenden Test erst abbrechen, bevor die Artikeltabelle hier benutzt wird
        If BGWSpeedtest.IsBusy Then
            ' Closing is refused while the worker is busy, and the flag makes RunWorkerCompleted
            ' call Close again; that second pass reaches the cleanup below because the worker is
            ' then idle.
            BGWSpeedtest.CancelAsync()
            bSchliessenNachTest = True
            e.Cancel = True
            Exit Sub
        End If

        'Range ev. wieder aufheben
        If BPArtikel.IsRanged Then BPArtikel.CancelRange()

        Try

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Sicherheitshalber die Artikel mit der ArtNr = "CSSPEEDTEST1234" wieder löschen
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            BPArtikel.First()
            ' This seeks by key: select the "Nr" index, switch into key mode with SetKey, fill the
            ' article number, and GotoKey returns True only if a matching record was positioned.
            BPArtikel.Indices("Nr").Select()
            BPArtikel.SetKey()
            BPARTIKEL_ARTNR.AsString = "CSSPEEDTEST1234"
            If BPArtikel.GotoKey() Then
                ' The record is put into edit mode before it is deleted.
                BPArtikel.Edit()
                BPArtikel.Delete()
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Fills the hint and reference labels and preselects 500 records as the test size.
    ''' </summary>
    Private Sub FrmEinstReorgBPSpeedtest_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Meldung = "Hier haben Sie die Möglichkeit einen Geschwindigkeitstest zu der büro+ Datenbank zu machen." & vbNewLine
        Meldung &= "Es ist normal, dass die Geschwindigkeit nicht immer 100%ig identisch ist aber eine grobe Einschätzung können Sie hier schon erkennen." & vbNewLine
        Meldung &= "In der büro+ Datenbank werden neue Artikeldatensätze angelegt und diese gleich wieder gelöscht." & vbNewLine
        LblHinweis.Text = Meldung

        Meldung = "Referenzgeschwindigkeiten:" & vbNewLine
        Meldung &= "Büro+ Version 6201" & vbNewLine
        Meldung &= "AMD Ryzen 7, 4800H, 16GB, lok. BPServer, NVMe HDD, 250 Artikel: 8224ms" & vbNewLine
        Meldung &= "AMD Ryzen 7, 4800H, 16GB, lok. BPServer, NVMe HDD, 500 Artikel: 17202ms" & vbNewLine
        LblReferenzgeschwindigkeit.Text = Meldung

        ComboAnzahlDatensätze.Text = "500"

    End Sub

    Private Sub CmdTestStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdTestStart.Click

        ' A second click during a run is ignored, since RunWorkerAsync on a busy worker throws.
        If BGWSpeedtest.IsBusy Then Exit Sub

        CmdAbbruch.Enabled = True
        ' Repaint now so the enabled cancel button shows before the wait cursor is set.
        Me.Refresh()

        ' The count is passed as the raw combo text and converted in DoWork, so non-numeric text
        ' fails there and comes back as e.Error in RunWorkerCompleted.
        Cursor.Current = Cursors.WaitCursor

        'Übergabe der Testdatensätze an den Hintergrundworker 
        BGWSpeedtest.RunWorkerAsync(ComboAnzahlDatensätze.Text)

    End Sub

    ''' <summary>
    ''' Runs on a worker thread. It removes a leftover test record, times the creation of articles
    ''' CSSPEEDTEST1 to CSSPEEDTESTn, then times their deletion, and sets Result to 100 only if no
    ''' cancellation is pending at the end.
    ''' </summary>
    Private Sub BGWSpeedtest_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGWSpeedtest.DoWork

        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        Dim br As Integer
        Dim AnzahlDatensaetze As Integer
        Dim BGWProgress As New BGWProgress
        Dim tl As Double
        Dim tc As Long
        Dim timer As New Stopwatch

        ''Kopf aufbauen
        AnzahlDatensaetze = CType(e.Argument, Integer)
        Meldung = "BPSpeedtest mit " & AnzahlDatensaetze.ToString & " Datensätzen gestartet: " & Now & vbNewLine & "--------------"

        BGWProgress.Art = BGWProgressArt.MELDUNG
        BGWProgress.Meldung = Meldung
        ' Percentage 0 with a MELDUNG payload makes ProgressChanged only prepend the text to the
        ' log.
        worker.ReportProgress(0, BGWProgress)

        ''Sicherheitshalber mal prüfen, ob ev. eine Range auf der Artikeltabelle noch aktiv ist
        If BPArtikel.IsRanged Then BPArtikel.CancelRange()

        Try

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Sicherheitshalber die Artikel mit der ArtNr = "CSSPEEDTEST1234" wieder löschen
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            BPArtikel.Indices("Nr").Select()
            BPArtikel.SetKey()
            BPARTIKEL_ARTNR.AsString = "CSSPEEDTEST1234"
            If BPArtikel.GotoKey() Then BPArtikel.Delete()

        Catch ex As Exception
            'Dieser Datensatz sollte nicht vorhanden sein, da wir alle Datensätze 
            'mit der Artikelnummer beginnend mit "CSSPEEDTEST" löschen
        End Try

        ' Checked before the stopwatch starts, so a cancel requested during the cleanup produces
        ' no timing.
        If worker.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If
        timer.Reset()
        timer.Start()
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Anlegen der Testdatensätze
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim listArtikel As New List(Of String)
        For br = 1 To AnzahlDatensaetze
            Try
                ' The number is listed before Append, so the deletion loop also tries articles
                ' whose Post failed; exceptions while creating are swallowed and never set
                ' bLoeschFehler.
                listArtikel.Add("CSSPEEDTEST" & br.ToString)

                BPArtikel.Append()
                BPArtikel.Fields("ArtNr").Text = "CSSPEEDTEST" & br.ToString
                BPArtikel.Fields("BEZ1").Text = "CSSPEEDTEST" & br.ToString

                BPArtikel.Post()
            Catch ex As Exception
            End Try

            ' Progress and cancellation are handled every 100 records. With 250 records, reports
            ' come at 100 and 200 as 40 and 80 percent, and a run under 100 records is never
            ' checked for cancellation inside the loop.
            If (br Mod 100 = 0) Then
                BGWProgress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                BGWProgress.Counter = br
                BGWProgress.Rekordanzahl = AnzahlDatensaetze
                worker.ReportProgress(CInt((br * 100) / AnzahlDatensaetze), BGWProgress)
                If worker.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        Next br
        ' tc holds only the creation time; the stopwatch is reset so the deletion phase is
        ' measured separately.
        tc = timer.ElapsedMilliseconds
        Protokoll.WriteEntry("Zeit zum Anlegen: " & tc.ToString & " ms", 999)
        timer.Reset()
        timer.Start()
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Wieder Löschen der Testdatensätze
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim bLoeschFehler As Boolean = False
        ' br restarts so the deletion phase drives the progress bar again from 0 percent.
        br = 0
        For Each sArtikelnummer As String In listArtikel
            br += 1
            Try
                BPArtikel.Indices("Nr").Select()
                BPArtikel.SetKey()
                BPArtikel.Fields("ARTNR").AsString = sArtikelnummer
                ' A number that GotoKey cannot find is skipped silently; only an exception marks
                ' the run as not fully cleaned up.
                If BPArtikel.GotoKey Then BPArtikel.Delete()

            Catch ex As Exception
                bLoeschFehler = True
            End Try

            If (br Mod 100 = 0) Then
                BGWProgress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                BGWProgress.Counter = br
                BGWProgress.Rekordanzahl = AnzahlDatensaetze
                worker.ReportProgress(CInt((br * 100) / AnzahlDatensaetze), BGWProgress)
                If worker.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        Next sArtikelnummer
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim tl2 As Long
        tl2 = timer.ElapsedMilliseconds
        Protokoll.WriteEntry("Zeit zum Löschen: " & tl2.ToString & " ms", 999)

        ' The reported total is creation plus deletion time, for example 4100 ms plus 4124 ms
        ' gives 8224 ms.
        tl = tc + tl2
        Meldung = AnzahlDatensaetze.ToString & " Artikeldatensätze angelegt und gleich wieder gelöscht: " & tl.ToString & " ms"

        BGWProgress.Art = BGWProgressArt.MELDUNG
        BGWProgress.Meldung = Meldung
        worker.ReportProgress(0, BGWProgress)

        Meldung = If(bLoeschFehler, "BPSpeedtest beendet - nicht alle Testdaten konnten gelöscht werden.", "BPSpeedtest beendet - Testdaten gelöscht.")

        BGWProgress.Art = BGWProgressArt.MELDUNG
        BGWProgress.Meldung = Meldung
        worker.ReportProgress(0, BGWProgress)

        'Wenn ein Abbruch ansteht kein Ergebnis übergeben
        If worker.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

        ' 100 is the success marker that RunWorkerCompleted tests for.
        e.Result = 100

    End Sub

    ''' <summary>
    ''' Runs on the UI thread. MELDUNG text is put above the existing text, so the log reads newest
    ''' first.
    ''' </summary>
    Private Sub BGWSpeedtest_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BGWSpeedtest.ProgressChanged

        Dim BGWProgress As BGWProgress = CType(e.UserState, BGWProgress)

        If BGWProgress.Art = BGWProgressArt.FEHLER Then
            txtAblauf.Text = txtAblauf.Text & vbCrLf & 0
        ElseIf BGWProgress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE AndAlso (BGWProgress.Counter = 1I Or BGWProgress.Counter Mod 50I = 0I Or BGWProgress.Counter = BGWProgress.Rekordanzahl) Then
            ' The bar is set up on the first percentage report and hidden again when the run
            ' completes.
            If Not PBarFortschritt.Visible Then
                PBarFortschritt.Visible = True
                PBarFortschritt.Minimum = 0
                PBarFortschritt.Maximum = 100
            End If
            PBarFortschritt.Value = e.ProgressPercentage
        ElseIf BGWProgress.Art = BGWProgressArt.MELDUNG Then
            txtAblauf.Text = BGWProgress.Meldung & vbCrLf & txtAblauf.Text
        End If

    End Sub

    Private Sub BGWSpeedtest_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWSpeedtest.RunWorkerCompleted

        ' Order matters: Result may only be read when neither Error nor Cancelled is set, because
        ' RunWorkerCompletedEventArgs.Result throws otherwise.
        If e.Error IsNot Nothing Then
            Meldung = "Ein Fehler ist beim BPSpeedtest aufgetreten." & vbNewLine
            Meldung &= e.Error.Message
            txtAblauf.Text = "Fehler!" & vbCrLf & txtAblauf.Text
            Protokoll.WriteErrorEntry("BGWBPSpeedtest: " & Meldung)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf e.Cancelled Then
            Protokoll.WriteEntry("BGWBPSpeedtest: ABBRUCH", 999)
            txtAblauf.Text = "Abbruch" & vbCrLf & txtAblauf.Text
        ElseIf CInt(e.Result) = 100 Then
            Protokoll.WriteEntry("BGWBPSpeedtest: FERTIG", 999)
        Else
            Meldung = "Ein Fehler ist beim BPSpeedtest aufgetreten." & vbNewLine
            Meldung &= e.Error.Message
            txtAblauf.Text = "Fehler!" & vbCrLf & txtAblauf.Text
            Protokoll.WriteErrorEntry("BGWBPSpeedtest: " & Meldung)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        PBarFortschritt.Visible = False
        CmdAbbruch.Enabled = False
        Cursor.Current = Cursors.Default

        If bSchliessenNachTest Then
            ' The flag is cleared before Close so the renewed FormClosing runs its cleanup instead
            ' of postponing again.
            bSchliessenNachTest = False
            Me.Close()
        End If

    End Sub

    Private Sub CmdAbbruch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdAbbruch.Click

        ' CancelAsync only raises CancellationPending, and DoWork stops at its next check, so the
        ' stop can lag by up to 100 records.
        BGWSpeedtest.CancelAsync()

    End Sub

End Class
