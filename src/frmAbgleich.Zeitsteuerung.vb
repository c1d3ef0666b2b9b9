' Schedules and supervises the form's periodic article and order synchronisations, and runs one
' background job that creates addresses for new orders. Each play button switches its schedule on
' or off and then calls the timer tick directly. The tick shows the last successful runs, writes
' the next due time into a label and, through Uhrzeit_einstellen, clicks the matching sync button
' once that time has passed. The next-sync labels double as state: "---" means nothing is
' scheduled, and any other text is parsed back as the due time. DBSyncCheck enables or hides these
' controls depending on whether a DB sync is due, and the BGWUP_LagerUndUmsatz completion handler
' turns the worker outcome into status-grid entries and BGW_Status values.
Imports System.ComponentModel
Partial Public Class frmAbgleich
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks the worker outcome in the order BackgroundWorker requires: Error first, then
    ''' Cancelled, and only then Result, because reading Result after a failed or cancelled run
    ''' throws. Each branch records the outcome in BGWUP_LagerundUmsatz_Status. Only a result of
    ''' exactly 100 counts as FERTIG; every other completed result is treated as ABBRUCH.
    ''' </summary>
    Private Sub BGWUP_LagerUndUmsatz_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWUP_LagerUndUmsatz.RunWorkerCompleted
        lblSyncStatusUpload.Text = "Lager und Umsatz bearbeitet."
        If e.Error IsNot Nothing Then
            Meldung = "Ein Fehler ist bei UP_Lager_und_Umsatz aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
            ' The status grid has already received the short text, so the details appended from
            ' here on reach only the log and the message box.
            Meldung = Meldung & vbNewLine
            Meldung = Meldung & "Message: " & e.Error.Message & vbNewLine
            Meldung = Meldung & "Stacktrace: " & e.Error.StackTrace.ToString & vbNewLine
            Meldung = Meldung & "Source: " & e.Error.Source & vbNewLine
            If Not IsNothing(e.Error.InnerException) Then
                Meldung = Meldung & "InnerException: " & e.Error.InnerException.ToString & vbNewLine
            End If
            Protokoll.WriteErrorEntry("BGWUP_LagerUndUmsatz: " & Meldung)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
            BGWUP_LagerundUmsatz_Status = BGW_Status.ABBRUCH
        ElseIf e.Cancelled = True Then
            ' A cancellation is logged as ABBRUCH, marked light red in the grid and sets the same
            ' ABBRUCH status as an error does.
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Abbruch", Meldungsfarbe.hellrot)
            Protokoll.WriteEntryProcedure("ABBRUCH", 999)
            BGWUP_LagerundUmsatz_Status = BGW_Status.ABBRUCH
        Else
            ' A completed run with any result other than 100 shows the error text without
            ' exception details, since no exception exists in this case.
            If CInt(e.Result) = 100 Then
                Protokoll.WriteEntryProcedure("FERTIG", 999)
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Alle Lager und Umsätze angepasst.", Meldungsfarbe.grün)
                BGWUP_LagerundUmsatz_Status = BGW_Status.FERTIG
            Else
                Meldung = "Ein Fehler ist bei UP_Lager_und_Umsatz aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
                MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
                BGWUP_LagerundUmsatz_Status = BGW_Status.ABBRUCH
            End If
        End If

    End Sub

    ''' <summary>
    ''' ImageIndex 1 is the stopped state. Switching on reloads the interval in minutes from the
    ''' program parameters, so changed settings take effect, and sets the schedule to WARTEND. It
    ''' then calls the tick at once, so the next due time appears without waiting for the timer.
    ''' Switching off resets the label to "---", which the tick also reads as nothing scheduled.
    ''' </summary>
    Private Sub cmdPlayUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlayUpload.Click
        If cmdPlayUpload.ImageIndex = 1 Then
            cmdPlayUpload.ImageIndex = 0
            IntervallArtikelAbgleich = FBGetProgrammParameter("IntervallArtikelabgleich", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing)
            Status_Artikelabgleich = Abgleich_Status.WARTEND
            TimerAbgleichen_Tick(Me, New System.EventArgs)
        Else
            cmdPlayUpload.ImageIndex = 1
            lblNächsterSyncUpload.Text = "---"
            Status_Artikelabgleich = Abgleich_Status.AUS
        End If
    End Sub

    ''' <summary>
    ''' Same toggle for the order schedule, using IntervallBestellungAbgleich,
    ''' lblNächsterSyncBestellungen and Status_BestellungAbgleich.
    ''' </summary>
    Private Sub cmdPlayBestellungen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlayBestellungen.Click
        If cmdPlayBestellungen.ImageIndex = 1 Then
            cmdPlayBestellungen.ImageIndex = 0
            IntervallBestellungAbgleich = FBGetProgrammParameter("IntervallBestellungabgleich", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing)
            Status_BestellungAbgleich = Abgleich_Status.WARTEND
            TimerAbgleichen_Tick(Me, New System.EventArgs)
        Else
            cmdPlayBestellungen.ImageIndex = 1
            lblNächsterSyncBestellungen.Text = "---"
            Status_BestellungAbgleich = Abgleich_Status.AUS
        End If
    End Sub

    ''' <summary>
    ''' Runs on every timer tick and on play-button clicks. The shutdown check, the form checks and
    ''' the dbsync parameter each come first and can end the tick before any schedule is touched.
    ''' Application.DoEvents between the steps keeps the window responsive during the parameter
    ''' reads.
    ''' </summary>
    Private Sub TimerAbgleichen_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerAbgleichen.Tick
        Dim Jetzt As DateTime = Now
        Dim LtzAbgleich As String = ""

        ' Automatic shutdown only happens here while neither sync is GESTARTET, so a running job
        ' is not interrupted by this branch.
        If (Status_Artikelabgleich <> Abgleich_Status.GESTARTET) And (Status_BestellungAbgleich <> Abgleich_Status.GESTARTET) And (AutomaticShutDownCounter > 0) Then
            Meldung = "Der Status für den Artikelabgleich ist nicht 'gestartet'" & vbNewLine
            Meldung += "und der Status für den Bestellabgleich ist nicht 'gestartet'" & vbNewLine
            Meldung += "UND der AutomaticShutdowncounter ist > 0"
            Protokoll.WriteEntryProcedure(Meldung, 999)
            Programm_beenden()
            Exit Sub
        End If

        If Not FormIsLoaded("frmAbgleich") Then
            Meldung = "Das Formular frmAbgleich ist nicht geladen, hier wird abgebrochen."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            Exit Sub
        End If
        Application.DoEvents()
        ' When AnzeigeFormular is frmAbgleich but hidden, the tick ends, so no sync is scheduled
        ' or triggered while it is not visible.
        If AnzeigeFormular.Name = "frmAbgleich" AndAlso Not AnzeigeFormular.Visible Then
            Protokoll.WriteEntryProcedure("Das Formular frmAbgleich ist nicht sichtbar - hier wird abgebrochen.", 999)
            Exit Sub
        End If
        Application.DoEvents()

        'FRAGE 01: Als parameter dbsync angegeben? Wenn ja dann starten
        If ProgrammStartParameter = "dbsync" Then
            ' With the dbsync start parameter the tick clicks the DB sync button once and stops
            ' the timer, so no regular schedule runs in this mode.
            Protokoll.WriteEntryProcedure("Der Parameter 'dbsync' wurde angegeben - der DBSync wird gestartet - anschließend wird der Timer hier gestoppt.", 999)
            Me.Refresh()
            cmdDBSync.PerformClick()
            TimerAbgleichen.Stop()
            Exit Sub
        End If
        Application.DoEvents()
        If Status_Artikelabgleich <> Abgleich_Status.GESTARTET Then
            ' This is only refreshed while the article sync is not running. A missing last-success
            ' time falls back to 1/1/1900, which, like 1/1/1901, is shown as no previous run.
            Dim LtzSyncZeit_Artikeltypen As DateTime = DateNOTDBNull(FBHashGetProgrammParameter("SYNCZEIT_ARTIK_LTZERFOLG", FBProgramParameterType.DATE), #1/1/1900#)
            If IsNothing(LtzSyncZeit_Artikeltypen) Then
                Meldung = "Timer - Artikelabgleich: Verbindung zur Datenbank getrennt. ASCF muss neu gestartet werden"
                Protokoll.WriteErrorEntry(Meldung)
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
                TimerAbgleichen.Stop()
                Exit Sub
            End If
            'FRAGE 02: Wurde noch kein Upload gemacht ist "ltzerfolg" leer.
            If LtzSyncZeit_Artikeltypen = CDate("1.1.1900") Or LtzSyncZeit_Artikeltypen = CDate("1.1.1901") Then
                lblLtzSyncUpload.Text = "letzter Abgleich: -----"
            Else
                lblLtzSyncUpload.Text = "letzter Abgleich: " & LtzSyncZeit_Artikeltypen.ToString
            End If
        End If
        Application.DoEvents()

        'FRAGE 03: Ebenso für Auftragsabgleich diese Frage beantworten
        If Status_BestellungAbgleich <> Abgleich_Status.GESTARTET Then
            ' For orders only 1/1/1900 is shown as no previous run; 1/1/1901 would be displayed as
            ' a real time.
            Dim LtzSyncZeit_Bestellungen As DateTime = DateNOTDBNull(FBHashGetProgrammParameter("SYNCZEIT_BESTELLUNGEN_LTZERFOLG", FBProgramParameterType.DATE), #1/1/1900#)
            If IsNothing(LtzSyncZeit_Bestellungen) Then
                Meldung = "Timer - Bestellabgleich: Verbindung zur Datenbank getrennt. ASCF muss neu gestartet werden"
                Protokoll.WriteErrorEntry(Meldung)
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Verbindung zur Datenbank getrennt. ASCF muss neu gestartet werden", Meldungsfarbe.rot)
                TimerAbgleichen.Stop()
                Exit Sub
            End If
            'FRAGE 02: Wurde noch kein Download gemacht ist "ltzerfolg" leer.
            If LtzSyncZeit_Bestellungen = CDate("1.1.1900") Then
                lblLtzSyncBestellungen.Text = "letzter Abgleich: -----"
            Else
                lblLtzSyncBestellungen.Text = "letzter Abgleich: " & LtzSyncZeit_Bestellungen.ToString
            End If
        End If

        Application.DoEvents()

        'Eintragungen vornehmen Artikelsync
        If Status_Artikelabgleich = Abgleich_Status.AUS And cmdPlayUpload.ImageIndex = 1 Then
            ' The label is blanked only when the status is AUS and the button shows the stopped
            ' image; in every other case the schedule is maintained.
            lblNächsterSyncUpload.Text = "---"
        Else
            If Status_Artikelabgleich <> Abgleich_Status.GESTARTET Then
                ' A due time is computed only when the label reads "---", that is after switching
                ' on or after a triggered run, and it is kept until reached. Times are aligned to
                ' full minutes. With an interval of 15 and now at 10:03:20, 15*60-20 = 880 seconds
                ' are added, giving 10:18:00. At second 0 the interval is simply added in minutes.
                If lblNächsterSyncUpload.Text = "---" Then
                    If Jetzt.Second = 0 Then
                        lblNächsterSyncUpload.Text = DateAdd(DateInterval.Minute, IntervallArtikelAbgleich, Jetzt)
                    Else
                        lblNächsterSyncUpload.Text = DateAdd(DateInterval.Second, ((IntervallArtikelAbgleich * 60) - Jetzt.Second), Jetzt)
                    End If
                End If
                ' Uhrzeit_einstellen compares the label with the current time and starts the
                ' article sync once the due time has passed.
                Uhrzeit_einstellen("ARTIKEL")
            Else
                ' While the article sync is GESTARTET the tick ends here, so the order schedule is
                ' neither refreshed nor triggered until that run has finished.
                Exit Sub
            End If
        End If

        Application.DoEvents()

        'Eintragungen vornehmen Bestellsync
        If Status_BestellungAbgleich = Abgleich_Status.AUS And cmdPlayBestellungen.ImageIndex = 1 Then
            lblNächsterSyncBestellungen.Text = "---"
        Else
            If Status_BestellungAbgleich <> Abgleich_Status.GESTARTET Then
                ' Same scheduling for orders; unlike the article block, a running order sync does
                ' not end the tick early.
                If lblNächsterSyncBestellungen.Text = "---" Then
                    If Jetzt.Second = 0 Then
                        lblNächsterSyncBestellungen.Text = DateAdd(DateInterval.Minute, IntervallBestellungAbgleich, Jetzt)
                    Else
                        lblNächsterSyncBestellungen.Text = DateAdd(DateInterval.Second, ((IntervallBestellungAbgleich * 60) - Jetzt.Second), Jetzt)
                    End If
                End If
                Uhrzeit_einstellen("BESTELLUNG")
            End If
        End If

        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Reads the due time back from the label text. If the text can't be converted, as with "---",
    ''' the remaining time becomes 10 seconds and nothing fires. The +1 together with CInt rounding
    ''' means the sync starts only once now is more than half a second past the due time. At 0.6 s
    ''' past, -0.6 rounds to -1 and gives 0, which triggers; at 0.4 s past the result is 1, so a
    ''' later tick must fire it. Only the ARTIKEL comparison ignores case.
    ''' </summary>
    Public Sub Uhrzeit_einstellen(ByVal Abgleichtyp As String)
        Dim Differenz As TimeSpan
        Dim RestSekunden As Integer

        If Abgleichtyp.ToUpper = "ARTIKEL" Then
            Try
                Differenz = Convert.ToDateTime(lblNächsterSyncUpload.Text).Subtract(Now)
                RestSekunden = CInt(Differenz.TotalSeconds) + 1
            Catch ex As Exception
                RestSekunden = 10
            End Try
            If RestSekunden <= 0 Then
                ' The label is reset before the click, so the following tick computes a fresh due
                ' time from that moment on.
                lblNächsterSyncUpload.Text = "---"
                cmdSyncUpload.PerformClick()
            End If
        ElseIf Abgleichtyp = "BESTELLUNG" Then
            Try
                Differenz = Convert.ToDateTime(lblNächsterSyncBestellungen.Text).Subtract(Now)
                RestSekunden = CInt(Differenz.TotalSeconds) + 1
            Catch ex As Exception
                RestSekunden = 10
            End Try
            If RestSekunden <= 0 Then
                lblNächsterSyncBestellungen.Text = "---"
                cmdSyncBestellungen.PerformClick()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Abgleich_Aktiv = True means a DB sync is due. That disables both sync buttons and both play
    ''' buttons and shows cmdDBSync instead. A sync is due when the program was started with dbsync,
    ''' or when DBSyncDatum plus INTERVALLDBSYNCTAGE days lies before now, for example a stored date
    ''' plus 30 days that has already passed. A missing date defaults to 1/1/1900.
    ''' </summary>
    Public Sub DBSyncCheck()
        Dim Abgleich_Aktiv As Boolean = False
        If ProgrammStartParameter = "dbsync" Then
            'DB - Sync über Parameter gestartet -> also Sync möglich
            Abgleich_Aktiv = True
        Else
            Dim DBSyncDatum As Date = DateNOTDBNull(FBGetProgrammParameter("DBSyncDatum", FBProgramParameterType.DATE, "APPPARAMETER", Nothing), #1/1/1900#)
            Dim IntervallDBSyncTage As Integer = FBGetProgrammParameter("INTERVALLDBSYNCTAGE", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing)
            Dim tempDatum As Date
            tempDatum = DateAdd(DateInterval.Day, IntervallDBSyncTage, DBSyncDatum)
            If tempDatum < Now Then
                Abgleich_Aktiv = True
            Else
                Abgleich_Aktiv = False
            End If
        End If
        If Not Abgleich_Aktiv Then
            'Notwendigen DB-Sync ebenfalls prüfen -> Sind die Abläufe vorher gespeicherten Daten gleich der Anzahl im ASCF Server
            'davon hängt ab ob der Abgleich starten kann oder nicht!!!
            'Abgleich starten
            cmdSyncUpload.Enabled = True
            cmdSyncBestellungen.Enabled = True
            cmdDBSync.Visible = False
            cmdPlayBestellungen.Enabled = True
            cmdPlayUpload.Enabled = True
        Else
            'Abgleich nicht starten
            cmdSyncUpload.Enabled = False
            cmdSyncBestellungen.Enabled = False
            cmdDBSync.Visible = True
            cmdPlayBestellungen.Enabled = False
            cmdPlayUpload.Enabled = False
        End If
        ' Refresh repaints at once, so the changed buttons are visible even if the UI thread stays
        ' busy afterwards.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' A caption of "ABBRUCH" marks a running sync; clicking that button cancels it before the form
    ''' closes.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        'Wurde ein Abgleich Aktiv während viewerexit aktiviert , den über Abbruch beenden!!!
        If cmdSyncUpload.Text.ToUpper.Trim = "ABBRUCH" Then
            cmdSyncUpload.PerformClick()
        End If
        If cmdSyncBestellungen.Text.ToUpper.Trim = "ABBRUCH" Then
            cmdSyncBestellungen.PerformClick()
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and takes open orders whose billing address has no BRARENO row
    ''' yet. For each order it creates an address with BPAdresse_Anlegen, stores the mapping and
    ''' calls BPBuchungskonto_Anlegen. Progress and messages reach the UI only through
    ''' ReportProgress with a BGWProgress object.
    ''' </summary>
    Private Sub BGWDown_Adresse_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGWDown_Adresse.DoWork
        Dim SQLFeldzuweisungen As String = ""
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        Dim SQLStatement As String = ""
        Dim Fortschritt As BGWProgress = New BGWProgress
        Dim SQLStatementWhere As String = ""
        Dim AdressnummerOriginal As Integer = 0
        Dim AnzahlNeueAdressen As Integer = 0
        Dim i As Integer = 0
        ' Read once before the loop and passed unchanged to every BPAdresse_Anlegen call.
        Dim DublettenCheckAktiv As Boolean = CBool(FBHashGetProgrammParameter("DublettenCheckAktiv", FBProgramParameterType.BOOLEAN))
        Dim Neue_AdrNr As String = ""
        Dim AdrSuchbegriff As String = ""
        Dim zugewiesen As Boolean = False
        Dim recordcount As Integer = 0
        Dim recordindex As Integer = 0


        ' The first report uses a count of 0, so the progress display resets before the query
        ' runs.
        Fortschritt.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        Fortschritt.Counter = 0
        Fortschritt.Rekordanzahl = 0
        Fortschritt.Labeltext = "Adressen..."
        worker.ReportProgress(0, Fortschritt)

        'Alle Zuweisungen in Vec Adressen finden in dieser Tabelle statt.
        SQLStatement = "SELECT "
        ' The LEFT JOIN combined with the ASUSERID IS NULL filter keeps only orders without a
        ' BRARENO row, so mapped billing addresses drop out on later runs. NULL flags count as 0,
        ' so only orders that are not shipped, not archived and not cancelled qualify.
        SQLStatement += " ""apOrders"".""ID"" as apOrders_ID,"
        SQLStatement += " ""apOrders"".""BillingAddressDBID"" as apOrders_BillingAddressDBID,"
        SQLStatement += " ""apOrders"".""ShippingAddressID"" as apOrders_ShippingAddressID,"
        SQLStatement += " ""apOrders"".""BuyerDbID"" as apOrders_BuyerDbID,"
        SQLStatement += " ""apOrders"".""AppShipped"" as aporders_appshipped," & vbNewLine
        SQLStatement += " ""apOrders"".""Archived"" as aporders_archived, " & vbNewLine
        SQLStatement += " ""apOrders"".""IsCanceled"" as aporders_iscanceled, " & vbNewLine
        SQLStatement += " ""BRARENO"".""ASUSERID"" as BRARENO_ASUSERID,"
        SQLStatement += " ""BRARENO"".""ASCFREFERENCE"" as BRARENO_ASCFREFERENCE,"
        SQLStatement += " ""BRARENO"".""CHANGETIME"" as BRARENO_CHANGETIME"
        SQLStatement += " FROM"
        SQLStatement += " ""apOrders"""
        SQLStatement += " LEFT OUTER JOIN ""BRARENO"" ON (""apOrders"".""BillingAddressDBID"" = ""BRARENO"".""ASUSERID"")"
        SQLStatement += " where ("
        SQLStatement += " (""BRARENO"".""ASUSERID"" is null) AND " & vbNewLine
        SQLStatement += " (""apOrders"".""AppShipped""=0 or ""apOrders"".""AppShipped"" IS NULL) AND " & vbNewLine
        SQLStatement += " (""apOrders"".""Archived""=0 or ""apOrders"".""Archived"" IS NULL) AND " & vbNewLine
        SQLStatement += " (""apOrders"".""IsCanceled""=0 or ""apOrders"".""IsCanceled"" IS NULL)  " & vbNewLine
        SQLStatement += " );"

        ' The full SQL text is logged only when IsIde is true.
        If IsIde() Then
            Meldung = "SQL Abfrage für bislang unbekannte Adressen:" & vbNewLine & SQLStatement
            Protokoll.WriteEntry(Meldung, 999)
        End If

        FBFillDataset("ASNEUBESTELLUNG", FBDataAdapter_ASNeubestellung, "", SQLStatement, "", FB_CON_byzo, Nothing)
        ' With no rows the worker jumps to L0, which also keeps the percentage calculation below
        ' from dividing by zero.
        If FBDataset.Tables("ASNEUBESTELLUNG").Rows.Count = 0 Then
            Meldung = "Keine neuen Adressen von Bestellungen gefunden, die nicht schon zugewiesen wurden."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            Fortschritt.Art = BGWProgressArt.DGVSTATUSMELDUNG
            Fortschritt.DGVStatusmeldung = Meldung
            worker.ReportProgress(0, Fortschritt)
            GoTo L0
        End If

        ' Cancellation is checked after the query and after each row; leaving through Exit Sub
        ' sets e.Cancel and leaves Result unset.
        If worker.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

        recordcount = FBDataset.Tables("ASNEUBESTELLUNG").Rows.Count
        recordindex = 0

        'Gesamtanzahl der Rekorde herausfinden und dann progress reporten.
        Fortschritt.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        Fortschritt.Counter = recordindex
        Fortschritt.Rekordanzahl = recordcount
        Fortschritt.Labeltext = "Adressen:"
        ' The percentage is recordindex*100/recordcount rounded by CInt; for example, 3 of 8 rows
        ' gives 37.5, which is reported as 38.
        worker.ReportProgress(CInt((recordindex * 100) / recordcount), Fortschritt)

        zugewiesen = False
        'Durchgehen der Geänderten oder Neuen Adressen
        For Each tempAdressrow As DataRow In FBDataset.Tables("ASNEUBESTELLUNG").Rows
            ' The field assignment tables for the five address targets are filled once, on the
            ' first row, before the first BPAdresse_Anlegen call. Only rows for the DOWN direction
            ' that are active, visible and have a non-empty Feldzuweisung are loaded.
            If zugewiesen = False Then
                'Felzuweisungen Adresse:
                SQLFeldzuweisungen = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ADRESSE' and " &
                    "Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='" & "DOWN" & "' and " &
                    "UPPER(Feldzuweisungen.inaktiv)='FALSE' " &
                    " and invisible=0 order by feldname;"
                FBFillDataset("FELDZUWEISUNGEN_ADRESSE", FBDataAdapter_FELDZUWEISUNGEN_Adresse, "", SQLFeldzuweisungen, "", Nothing, Nothing)
                SQLFeldzuweisungen = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSCHRIFT_RE' and " &
                    "Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='" & "DOWN" & "' and " &
                    "UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"
                FBFillDataset("Feldzuweisungen_Anschrift_RE", FBDataAdapter_FELDZUWEISUNGEN_Anschrift_RE, "", SQLFeldzuweisungen, "", Nothing, Nothing)
                SQLFeldzuweisungen = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSCHRIFT_LI' and " &
                    "Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='" & "DOWN" & "' and " &
                    "UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"
                FBFillDataset("Feldzuweisungen_Anschrift_LI", FBDataAdapter_FELDZUWEISUNGEN_Anschrift_LI, "", SQLFeldzuweisungen, "", Nothing, Nothing)
                SQLFeldzuweisungen = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSPRECHPARTNER_RE' and " &
                    "Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='" & "DOWN" & "' and " &
                    "UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"
                FBFillDataset("Feldzuweisungen_Ansprechpartner_RE", FBDataAdapter_FELDZUWEISUNGEN_Ansprechpartner_RE, "", SQLFeldzuweisungen, "", Nothing, Nothing)
                SQLFeldzuweisungen = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSPRECHPARTNER_LI' and " &
                    "Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='" & "DOWN" & "' and " &
                    "UPPER(Feldzuweisungen.inaktiv)='FALSE' and invisible=0 order by feldname;"
                FBFillDataset("Feldzuweisungen_Ansprechpartner_LI", FBDataAdapter_FELDZUWEISUNGEN_Ansprechpartner_LI, "", SQLFeldzuweisungen, "", Nothing, Nothing)
                zugewiesen = True
            End If

            ' Passes the order's buyer, billing and shipping IDs. The Select Case below
            ' distinguishes "DUBLETTE", "-1" or an empty string, and any other value, which it
            ' treats as the new address number.
            Neue_AdrNr = BPAdresse_Anlegen(CInt(tempAdressrow("apOrders_BuyerDbID")), CInt(tempAdressrow("apOrders_BillingAddressDBID")), CInt(tempAdressrow("apOrders_ShippingAddressID")), DublettenCheckAktiv, "", 0)

            'Funktion errechnet amtliche Adressnummer
            Select Case Neue_AdrNr
                ' A duplicate inserts no BRARENO row, so this order stays unmapped and is selected
                ' again on the next run. After Dubletten_Aktion the loop continues with the next
                ' order.
                Case "DUBLETTE"
                    Meldung = "Eine Adressdublette wurde gefunden - bitte Dubletten zuweisen."
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    Fortschritt.Art = BGWProgressArt.FEHLER
                    Fortschritt.Meldung = Meldung
                    worker.ReportProgress(0, Fortschritt)
                    Dubletten_Aktion()
                ' A failure ends the loop, so the remaining orders stay unmapped until a later
                ' run.
                Case "-1", ""
                    Meldung = "Ein Fehler ist aufgetreten beim Versuch die Adresse: " & vbNewLine & tempAdressrow("apOrders_BillingAddressDBID").ToString & " zuzuweisen. " & vbNewLine & "Bitte prüfen Sie das Protokoll."
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    Fortschritt.Art = BGWProgressArt.FEHLER
                    Fortschritt.Meldung = Meldung
                    worker.ReportProgress(0, Fortschritt)
                    Exit For
                Case Else
                    ' The mapping row ties the billing address ID to the new address number, with
                    ' single quotes doubled for the SQL literal. After this insert the query above
                    ' no longer returns orders with this billing ID.
                    SQLStatement = "insert into BRARENO (ASUSERID,ASCFREFERENCE) values "
                    SQLStatement += " ("
                    SQLStatement += tempAdressrow("apOrders_BillingAddressDBID").ToString & ","
                    SQLStatement += "'" & Neue_AdrNr.Replace("'", "''") & "');"

                    FBExecuteSQLNonQuery(SQLStatement, FB_CON_byzo)

                    ' Positions BPAdressen on the record whose AdrNr equals the new number through
                    ' the Nr index. Only when that record is found is its Suchbeg, or an empty
                    ' string if it is missing, passed to BPBuchungskonto_Anlegen.
                    With BPAdressen
                        .First()
                        .Indices("Nr").Select()
                        .SetKey()
                        .Fields("AdrNr").AsString = Neue_AdrNr
                        If .GotoKey() Then
                            AdrSuchbegriff = StringNOTDBNull(.Fields("Suchbeg").Text, "")

                            BPBuchungskonto_Anlegen(Neue_AdrNr, AdrSuchbegriff, "", "", "")

                        End If
                    End With
            End Select

            If worker.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If

            ' The counter advances after every row that did not end the loop, so the last row
            ' reports 100 percent.
            recordindex += 1
            Fortschritt.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            Fortschritt.Counter = recordindex
            Fortschritt.Rekordanzahl = recordcount
            Fortschritt.Labeltext = "Adressen:"
            worker.ReportProgress(CInt((recordindex * 100) / recordcount), Fortschritt)

        Next
L0:
        ' L0 is reached when no orders were found, after the loop completes and after an Exit For;
        ' each of these paths sets Result to 100.
        e.Result = 100
    End Sub
End Class
