' Runs the order synchronisation. One click handler acts as a start button or a cancel button,
' depending on its caption and on shared status fields. A run starts up to three background
' workers in a fixed order: addresses, orders, and then shipping status if that is enabled. For
' each stage the handler sets the stage's status field to LAEUFT and pumps the message loop until
' that field changes. Any result other than FERTIG, or any cancel click, goes to
' Bestellungabgleich_Abbruch. That routine resets the button and the progress bar, switches the
' automation off and sets the status to AUS. The success time is stored only after every stage has
' finished.
Imports PureComponents.EntrySet
Imports PureComponents.EntrySet.Data
Imports PureComponents.EntrySet.Controls
Imports PureComponents.EntrySet.Lists
Imports System.Net.Mail
Imports ChilkatDotNet2
Imports System.IO.File

Imports combit.ListLabel19
Imports combit.ListLabel19.DataProviders

Partial Public Class frmAbgleich
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The same button starts the run and cancels it. While a run is active its caption is
    ''' "ABBRUCH" (set below), so further clicks re-enter this handler, which only counts them and
    ''' returns. The polling loops further down read that counter.
    ''' </summary>
    Private Sub cmdSyncBestellungen_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles cmdSyncBestellungen.Click

        Dim myTimer As Stopwatch
        Dim jetzt As Date
        Dim LetzterAbgleich As DateTime
        Dim DubletteGefundenCounter As Integer = 0
        ' Read once at the start of the run, so changing the setting during a run does not affect
        ' it. False skips the third stage entirely.
        Dim AbgleichVersandstatusIstGewünscht As Boolean = FBHashGetProgrammParameter("Versandstatus_uebermitteln", FBProgramParameterType.BOOLEAN)
        myTimer = New Stopwatch

        If DBSync_gestartet = True Then
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "DBSync läuft gerade...", Meldungsfarbe.hellrot)
            Exit Sub
        End If

        ' A visible DBSync button means DBSync should run first. The click is passed on to DBSync
        ' and no order sync starts on this click.
        If cmdDBSync.Visible = True Then
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "DBSync wird automatisch gestartet.", Meldungsfarbe.hellrot)
            cmdDBSync.PerformClick()
            Exit Sub
        End If

        ' Each cancel click asks every busy worker to cancel. Clicks 1 to 3 only send CancelAsync.
        ' The fourth click (counter 4, which is > 3) discards the busy workers by force.
        If cmdSyncBestellungen.Text.ToUpper.Trim = "ABBRUCH" Then
            Abbruch_Angefordert_Counter += 1
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Abbruch geklickt (" & Abbruch_Angefordert_Counter.ToString & ")", Meldungsfarbe.hellrot)
            Protokoll.WriteEntryProcedure("Abbruch geklickt...", 999)
            If BGWDown_Adresse.IsBusy Then BGWDown_Adresse.CancelAsync()
            If BGWDown_Order.IsBusy Then BGWDown_Order.CancelAsync()
            If BGWDown_Versandstatus.IsBusy Then BGWDown_Versandstatus.CancelAsync()
            ' A busy BackgroundWorker cannot be restarted. So each one still busy is disposed and
            ' replaced with a fresh worker that has the same progress and cancellation flags.
            If Abbruch_Angefordert_Counter > 3 Then
                If BGWDown_Adresse.IsBusy Then
                    BGWDown_Adresse.Dispose()
                    BGWDown_Adresse = New Global.System.ComponentModel.BackgroundWorker
                    BGWDown_Adresse.WorkerReportsProgress = True
                    BGWDown_Adresse.WorkerSupportsCancellation = True
                End If
                If BGWDown_Order.IsBusy Then
                    BGWDown_Order.Dispose()
                    BGWDown_Order = New Global.System.ComponentModel.BackgroundWorker
                    BGWDown_Order.WorkerReportsProgress = True
                    BGWDown_Order.WorkerSupportsCancellation = True
                End If
                If BGWDown_Versandstatus.IsBusy Then
                    BGWDown_Versandstatus.Dispose()
                    BGWDown_Versandstatus = New Global.System.ComponentModel.BackgroundWorker
                    BGWDown_Versandstatus.WorkerReportsProgress = True
                    BGWDown_Versandstatus.WorkerSupportsCancellation = True
                End If
                ' Bestellungabgleich_Abbruch sets the counter back to 0. Restoring the saved value
                ' keeps it above 3, so the polling loop still running in the earlier invocation of
                ' this handler leaves through its Exit Do.
                Dim AnzahlAbbruchKlicks As Integer = Abbruch_Angefordert_Counter
                Call Bestellungabgleich_Abbruch()
                Abbruch_Angefordert_Counter = AnzahlAbbruchKlicks
            End If
            Exit Sub
        End If

        ' While the article sync runs, the caption becomes "warten..." and the method returns
        ' without changing Status_BestellungAbgleich. Artikelabgleich_Abbruch later restores the
        ' caption, so the user can click again.
        Select Case Status_Artikelabgleich
            Case Abgleich_Status.GESTARTET
                cmdSyncBestellungen.Text = "warten..."
                Meldung = "Artikelabgleich abwarten..."
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.gelb)
                Exit Sub
        End Select

        ' The stored PRECHECKOK flag must be true, otherwise nothing starts and no state is
        ' changed.
        If CBool(FBGetProgrammParameter("PRECHECKOK", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)) = False Then
            MessageBox.Show("Nicht alle Voraussetzungen für einen reibungslosen Ablauf sind erfüllt. Bitte starten Sie 'Voraussetzungen prüfen' und korrigieren Sie die bemängelten Fehler.", "Nicht alle Voraussetzungen sind erfüllt...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
            Exit Sub
        End If

        ' From here the click counts as a running sync. Refresh paints the cancel caption before
        ' the blocking work below begins.
        Status_BestellungAbgleich = Abgleich_Status.GESTARTET
        cmdSyncBestellungen.Text = "ABBRUCH"
        cmdSyncBestellungen.TextAlign = ContentAlignment.MiddleCenter
        cmdSyncBestellungen.Image = My.Resources.cancel
        Me.Refresh()

        ' Found duplicates block the whole run. For example, a count of 3 shows "3 Dubletten
        ' gefunden" and jumps to the common end label. That label restores the button and sets the
        ' status to AUS or WARTEND.
        DubletteGefundenCounter = DublettenPruefung()

        If DubletteGefundenCounter > 0 Then
            If DubletteGefundenCounter = 1 Then
                cmdAdrDublette.Text = "1 Dublette gefunden"
            Else
                cmdAdrDublette.Text = DubletteGefundenCounter.ToString & " Dubletten gefunden"
            End If
            cmdAdrDublette.Visible = True
            cmdAdrDublette.BringToFront()
            Meldung = cmdAdrDublette.Text & " - Erst Dubletten zuweisen!"
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.rot)
            GoTo NeuerBestellabgleichWählen
        Else
            cmdAdrDublette.Visible = False
        End If

        WriteZugangsdaten2Protokoll()

        ' Any cancel click counted so far ends the run here, before a worker starts. The end label
        ' resets the counter.
        If Abbruch_Angefordert_Counter > 0 Then GoTo NeuerBestellabgleichWählen '===> wenn Abbruch angefordert wurde, nichts unternehmen

        ' A missing value falls back to 1900-01-01. In this handler the value is only written to
        ' the log.
        LetzterAbgleich = DateNOTDBNull(FBGetProgrammParameter("SYNCZEIT_BESTELLUNGEN_LTZERFOLG", FBProgramParameterType.DATE, "APPPARAMETER", Nothing), New DateTime(1900, 1, 1))
        Protokoll.WriteEntryProcedure("letzte erfolgreiche Bestellung Synchronisation:" & LetzterAbgleich, 999)

        ' Taken before the stages start, so the success time stored at the end is the start of
        ' this run, not its end.
        jetzt = Now
        FeldzuweisungenHash.Clear()
        '============================================================================================================================================================================================================
        PBarBestellungen.Visible = True
        PBarBestellungen.Value = 0
        Meldung = "Bestellungabgleich gestartet" & vbCrLf & "---------------------------------------"
        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.neutral)
        Meldung = "-------------------------------------------------------------------------" & vbCrLf
        Meldung &= "----------------   Bestellungabgleich gestartet   -----------------------"
        Protokoll.WriteEntry(Meldung, 999)
        myTimer.Reset()
        myTimer.Start()
        Meldung = "Adressen von neuen Bestellungen werden abgeglichen"
        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.grün)
        Protokoll.WriteEntry("BGWDown_Adresse_Status = LAEUFT", 999)
        BGWDown_Adresse_Status = BGW_Status.LAEUFT

        ' A worker still busy from an earlier run would refuse RunWorkerAsync, so it is replaced
        ' before starting.
        If BGWDown_Adresse.IsBusy Then
            BGWDown_Adresse.Dispose()
            BGWDown_Adresse = New Global.System.ComponentModel.BackgroundWorker
            BGWDown_Adresse.WorkerReportsProgress = True
            BGWDown_Adresse.WorkerSupportsCancellation = True
        End If
        BGWDown_Adresse.RunWorkerAsync()
        ' Busy-wait on the UI thread. DoEvents keeps the form responsive and lets cancel clicks
        ' reach the handler again. Each pass repeats CancelAsync after a click, and after more
        ' than three clicks the loop exits even though the status is still LAEUFT.
        Do While BGWDown_Adresse_Status = BGW_Status.LAEUFT
            If Abbruch_Angefordert_Counter > 0 Then BGWDown_Adresse.CancelAsync()
            If Abbruch_Angefordert_Counter > 3 Then Exit Do
            Application.DoEvents()
        Loop
        ' Anything but FERTIG counts as failure, including LAEUFT left behind by a forced exit
        ' from the loop.
        If Not BGWDown_Adresse_Status = BGW_Status.FERTIG Then
            Call Bestellungabgleich_Abbruch()
            Exit Sub
        End If
        ' A stage that reached FERTIG is still discarded if a cancel click arrived during it.
        If Abbruch_Angefordert_Counter > 0 Then
            Call Bestellungabgleich_Abbruch()
            Exit Sub
        End If

        Call DGVSync_Status_Setzen()
        '==========================================================================================================================================================================================================
        DubletteGefundenCounter = DublettenPruefung()
        If DubletteGefundenCounter > 0 Then
            If DubletteGefundenCounter = 1 Then
                cmdAdrDublette.Text = "1 Dublette gefunden"
            Else
                cmdAdrDublette.Text = DubletteGefundenCounter.ToString & " Dubletten gefunden"
            End If
            cmdAdrDublette.Visible = True
            cmdAdrDublette.BringToFront()
            Meldung = cmdAdrDublette.Text
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.rot)
            GoTo NeuerBestellabgleichWählen
        Else
            cmdAdrDublette.Visible = False
        End If
        '===========================================================================================================================================================================================
        myTimer.Reset()
        myTimer.Start()
        Meldung = "Neue Bestellungen werden abgeglichen"
        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.grün)
        Protokoll.WriteEntry("BGWDown_Order_Status = LAEUFT", 999)
        BGWDown_Order_Status = BGW_Status.LAEUFT
        If BGWDown_Order.IsBusy Then
            BGWDown_Order.Dispose()
            BGWDown_Order = New Global.System.ComponentModel.BackgroundWorker
            BGWDown_Order.WorkerReportsProgress = True
            BGWDown_Order.WorkerSupportsCancellation = True
        End If
        BGWDown_Order.RunWorkerAsync()
        ' Same wait, cancel and force-exit pattern as the address stage, and the same two exit
        ' checks follow.
        Do While BGWDown_Order_Status = BGW_Status.LAEUFT
            If Abbruch_Angefordert_Counter > 0 Then
                BGWDown_Order.CancelAsync()
            End If
            If Abbruch_Angefordert_Counter > 3 Then Exit Do
            Application.DoEvents()
        Loop
        If Not BGWDown_Order_Status = BGW_Status.FERTIG Then
            Call Bestellungabgleich_Abbruch()
            Exit Sub
        End If
        If Abbruch_Angefordert_Counter > 0 Then
            Call Bestellungabgleich_Abbruch()
            Exit Sub
        End If
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        If AbgleichVersandstatusIstGewünscht = False Then
            Meldung = "Versandstatus soll nicht abgelichen werden."
            Protokoll.WriteEntry(Meldung, 999)
        Else
            Meldung = "Versandstatus wird abgeglichen"
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.grün)
            Protokoll.WriteEntry("BGWDown_Versandstatus_Status = LAEUFT", 999)
            BGWDown_Versandstatus_Status = BGW_Status.LAEUFT
            If BGWDown_Versandstatus.IsBusy Then
                BGWDown_Versandstatus.Dispose()
                BGWDown_Versandstatus = New Global.System.ComponentModel.BackgroundWorker
                BGWDown_Versandstatus.WorkerReportsProgress = True
                BGWDown_Versandstatus.WorkerSupportsCancellation = True
            End If
            BGWDown_Versandstatus.RunWorkerAsync()
            ' Same polling pattern as the two earlier stages. Failure or cancellation here also
            ' prevents the success time from being stored.
            Do While BGWDown_Versandstatus_Status = BGW_Status.LAEUFT
                If Abbruch_Angefordert_Counter > 0 Then
                    BGWDown_Versandstatus.CancelAsync()
                End If
                If Abbruch_Angefordert_Counter > 3 Then Exit Do
                Application.DoEvents()
            Loop
            If Not BGWDown_Versandstatus_Status = BGW_Status.FERTIG Then
                Call Bestellungabgleich_Abbruch()
                Exit Sub
            End If
            If Abbruch_Angefordert_Counter > 0 Then
                Call Bestellungabgleich_Abbruch()
                Exit Sub
            End If
        End If

        Call DGVSync_Status_Setzen()

        ' Reached only when every stage that ran ended in FERTIG with no cancel click. The
        ' duplicate jumps and the aborts skip it.
        FBSetProgrammParameter("SYNCZEIT_BESTELLUNGEN_LTZERFOLG", FBProgramParameterType.DATE, jetzt, "APPPARAMETER", Nothing)

        Try
            ' Removes the cached copy so the hash no longer holds the old time. Any exception from
            ' the removal is ignored.
            FBHashProgrammParameter.Remove("SYNCZEIT_BESTELLUNGEN_LTZERFOLG")
        Catch ex As Exception

        End Try

        '==================================================================================================================================================================================================================
NeuerBestellabgleichWählen:
        ' Shared end for normal completion and for the duplicate and early-cancel jumps. In those
        ' cases "fertig" is also logged, and the status follows the automation toggle instead of
        ' AUS.
        cmdSyncBestellungen.Text = "jetzt abgleichen"
        cmdSyncBestellungen.Image = My.Resources.accept
        cmdSyncBestellungen.TextAlign = ContentAlignment.MiddleRight
        Abbruch_Angefordert_Counter = 0
        lblSyncStatusBestellungen.Text = "Bestellungensynchronisation"
        PBarBestellungen.Visible = False
        Meldung = "--------------------------------------" & vbCrLf & "Bestellungabgleich fertig"
        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.grün)
        Meldung = "----------------   Bestellungabgleich fertig   -----------------------" & vbCrLf
        Meldung &= "----------------------------------------------------------------------"
        Protokoll.WriteEntry(Meldung, 999)

        ' ImageIndex 1 marks the automation as off. Otherwise the sync goes back to WARTEND.
        If cmdPlayBestellungen.ImageIndex = 1 Then
            Protokoll.WriteEntryProcedure("Die Automatik zum Bestellabgleich steht auf 'aus'", 999)
            Status_BestellungAbgleich = Abgleich_Status.AUS
        Else
            Protokoll.WriteEntryProcedure("Die Automatik zum Bestellabgleich ist eingeschaltet.", 999)
            Status_BestellungAbgleich = Abgleich_Status.WARTEND
        End If

        ' An article-sync click that was queued as "warten..." during this run is now carried out.
        If cmdSyncUpload.Text = "warten..." Then
            '--------- man drückte auf "jetzt abgleichen" während des Bestellungabgleichs, wartet auf diesen Moment
            cmdSyncUpload.Text = "jetzt abgleichen"
            cmdSyncUpload.PerformClick()
        End If

    End Sub


    ''' <summary>
    ''' Undoes the article sync UI after a cancel. It also switches that automation off (ImageIndex
    ''' 1) and sets the status to AUS. A waiting order button only gets its caption back and is not
    ''' clicked.
    ''' </summary>
    Private Sub Artikelabgleich_Abbruch()
        Protokoll.WriteEntry("Artikelabgleich_Abbruch: Alle Statuswerte sind wieder auf AUS", 999)
        Protokoll.WriteEntry("-------------------------------------------------------------", 999)
        Protokoll.WriteEntry("-------------------------------------------------------------", 999)
        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Abbruch", Meldungsfarbe.hellrot)
        cmdSyncUpload.Text = "jetzt abgleichen"
        cmdSyncUpload.TextAlign = ContentAlignment.MiddleRight
        Abbruch_Angefordert_Counter = 0
        cmdSyncUpload.Image = My.Resources.accept
        PBarUpload.Visible = False
        lblSyncStatusUpload.Visible = False
        cmdPlayUpload.ImageIndex = 1
        lblNächsterSyncUpload.Text = "---"
        Status_Artikelabgleich = Abgleich_Status.AUS
        If cmdSyncBestellungen.Text = "warten..." Then
            '--------- man drückte auf "jetzt abgleichen" während des Artikel-Abgleichs, wartet auf diesen Moment
            cmdSyncBestellungen.Text = "jetzt abgleichen"
        End If
    End Sub

    ''' <summary>
    ''' Mirror of Artikelabgleich_Abbruch for orders. It resets the counter, turns the order
    ''' automation off and sets the status to AUS. Unlike the normal end, a waiting article sync
    ''' only gets its caption back and is not started.
    ''' </summary>
    Private Sub Bestellungabgleich_Abbruch()
        Protokoll.WriteEntry("Bestellungabgleich_Abbruch: Alle Statuswerte sind wieder auf AUS", 999)
        Protokoll.WriteEntry("----------------------------------------------------------------", 999)
        Protokoll.WriteEntry("----------------------------------------------------------------", 999)
        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Abbruch", Meldungsfarbe.hellrot)
        cmdSyncBestellungen.Text = "jetzt abgleichen"
        cmdSyncBestellungen.TextAlign = ContentAlignment.MiddleRight
        Abbruch_Angefordert_Counter = 0
        cmdSyncBestellungen.Image = My.Resources.accept
        PBarBestellungen.Visible = False
        lblSyncStatusBestellungen.Visible = False
        cmdPlayBestellungen.ImageIndex = 1
        lblNächsterSyncBestellungen.Text = "---"
        Status_BestellungAbgleich = Abgleich_Status.AUS

        If cmdSyncUpload.Text = "warten..." Then
            '--------- man drückte auf "jetzt abgleichen" während des Bestellungabgleichs, wartet auf diesen Moment
            cmdSyncUpload.Text = "jetzt abgleichen"
        End If
    End Sub

    ''' <summary>
    ''' Shows the image for the changed row. A row of Nothing is ignored, and any exception from the
    ''' image display is swallowed so grid changes never fail.
    ''' </summary>
    Private Sub DGVSyncArtikel_RowsChange(ByVal source As Object, ByVal e As PureComponents.EntrySet.Lists.LightGrid.ChangeEventArgs) Handles DGVSyncUpload.RowsChange
        Try
            If Not IsNothing(e.Row) Then
                DGVBildanzeige(DGVSyncUpload, e.Row.Index)
            End If
        Catch Ex As Exception
        End Try
    End Sub

End Class
