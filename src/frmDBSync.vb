''' <summary>
''' Runs a two-step table synchronization the moment the form loads. The load handler fills a
''' checked list with one entry per source table, reads each into its sync table, and ticks it with
''' its record count. On success it stores the run's start time as a program parameter and warns if
''' fewer than 10 flagged articles arrived. Closing is blocked while cmdSchliessen is disabled. The
''' close path re-enables controls on the display form and clears the global started flag. A
''' countdown timer then closes the form or, when the program was started with "dbsync", ends the
''' program.
''' </summary>
Public Class frmDBSync

    ''' <summary>
    ''' Remaining countdown ticks before auto close; set to 20 or 10 at the end of the load handler
    ''' and reduced by one on each timer tick.
    ''' </summary>
    Private AutoschliessenZEIT As Integer = 0

    Private Sub frmSynceinlesen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closing is refused while cmdSchliessen is disabled, which the load handler keeps during
        ' the whole run; only an allowed close clears DBSync_gestartet.
        If cmdSchliessen.Enabled = False Then
            e.Cancel = True
        Else
            DBSync_gestartet = False
        End If
    End Sub
    Private Sub frmSynceinlesen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim StartDatum As Date
        Dim Anzahl As Integer

        StartDatum = Now
        Anzahl = 0

        'Synclisten arrangieren
        checkLBTabellen.Items.Add("büro+ Artikel")
        checkLBTabellen.Items.Add("byzo Artikel")

        'Fenster zentrieren
        Me.Left = CInt((frmHauptForm.Width - Me.Width) / 2) + frmHauptForm.Left
        Me.Top = (frmHauptForm.Top) + 100

        'lblUeberschrift
        lblUeberschrift.Text = "Die letzte erfolgreiche komplette Synchronisation war am: " & FBGetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, "APPPARAMETER", Nothing).ToString()

        'Fortschrittsbalken einstellen
        PBarFortschritt.Minimum = 0
        PBarFortschritt.Maximum = 100
        PBarFortschritt.Step = 1

        lblFortschritt.Text = ""
        lblFortschrittZeit.Text = ""

        cmdSchliessen.Enabled = False 'damit kann man das Formular NICHT mehr schliessen (Synceinlesen)"

        ' Show and Refresh make the form visible before the long synchronous work inside Load;
        ' otherwise nothing would paint until it finished.
        Me.Show()
        Me.Refresh()

        ' Without an index on AucWebID the run stops before any table is read, and cmdSchliessen
        ' is re-enabled so the user can close; Exit Sub skips the Fehler label, so no countdown
        ' starts on this path.
        If Not BPIstIndexFreigeschaltet(BPTabellenname_Auswahl.ARTIKEL, "AucWebID") Then
            Meldung = "Es ist kein Index (Sortierung) auf das Feld AucWebID (Erweiterung für Auctionsplattform) in der Artikeltabelle gesetzt. Der Vorgang kann nicht fortgesetzt werden."
            MessageBox.Show(Meldung, "FEHLER!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cmdSchliessen.Enabled = True
            Exit Sub
        End If

        lblFortschritt.Visible = True
        lblFortschrittZeit.Visible = True
        PBarFortschritt.Visible = True
        cmdAbbruch.Visible = True

        frmHauptForm.Refresh()
        Me.Refresh()
        Application.DoEvents()

        Protokoll.WriteEntry("----------------------------------------------------------", 999)
        Protokoll.WriteEntryProcedure("DBSync gestartet.", 999)

        'Los geht es
        StartDatum = Now

        ' Entries run in list order; the first failure jumps to Fehler, leaving later entries
        ' unchecked and the stored sync date unchanged.
        For i = 0 To checkLBTabellen.Items.Count - 1
            checkLBTabellen.SelectedIndex = i

            ' Only entries whose text starts with BYZO, compared in upper case, open the second
            ' database first; a failed connection is written to the status grid and log and aborts
            ' the run.
            If checkLBTabellen.Items(i).ToString.ToUpper.StartsWith("BYZO") = True Then
                lblAbarbeitung.Text = "Verbindung zur byzo Datenbank wird hergestellt..."
                Me.Refresh()
                'Anmeldung an Datenbank
                'Verbindung zur Advanced Shop Datenbank
                If ASDatenbankOeffnen() = False Then
                    Meldung = "FEHLER bei der Anmeldung an die byzo Datenbank."
                    Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
                    Protokoll.WriteErrorEntry(Meldung)
                    lblAbarbeitung.Text = "Verbindung zur byzo Datenbank konnte nicht hergestellt werden."
                    GoTo Fehler
                End If
            End If


            ' Matches the exact item text, so the text is only rewritten with its count after its
            ' Case has run; a rewritten item would no longer match any Case.
            Select Case CStr(checkLBTabellen.Items(i))
                Case "büro+ Artikel"
                    Meldung = "büro+ Artikel werden eingelesen."
                    lblAbarbeitung.Text = Meldung
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    If Sync_Tabelle_N_einlesen("ARTIKEL") Then
                        ' Appends the row count of the filled sync table, e.g. "...: 250", and
                        ' ticks the entry as done.
                        checkLBTabellen.Items(i) = CStr(checkLBTabellen.Items(i)) & ": " & CStr(FBGetRecordcount("SYNC_N_ARTIKEL", "", Nothing))
                        checkLBTabellen.SetItemChecked(i, True)
                    Else
                        Protokoll.WriteEntryProcedure("Abbruch", 999)
                        lblAbarbeitung.Text = "Abbruch"
                        GoTo Fehler
                    End If
                Case "byzo Artikel"
                    Meldung = "byzo Artikel werden eingelesen."
                    lblAbarbeitung.Text = Meldung
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    If Sync_Tabelle_AS_einlesen("ARTIKEL") Then
                        checkLBTabellen.Items(i) = CStr(checkLBTabellen.Items(i)) & ": " & CStr(FBGetRecordcount("SYNC_A_ARTIKEL", "", Nothing))
                        checkLBTabellen.SetItemChecked(i, True)
                    Else
                        Protokoll.WriteEntryProcedure("Abbruch", 999)
                        lblAbarbeitung.Text = "Abbruch"
                        GoTo Fehler
                    End If
            End Select
            checkLBTabellen.Refresh()
        Next

        lblAbarbeitung.Text = "Alle Tabellen korrekt eingelesen."
        ' Reached only when every entry was read without a jump to Fehler.
        FBSetProgrammParameter("DBSyncDatum", FBProgramParameterType.DATE, StartDatum, "APPPARAMETER", Nothing)

        'Es muss wenigstens EIN Artikel als gültiger Artikel zu büro+ gefunden worden sein
        Anzahl = FBGetRecordcount("SYNC_N_ARTIKEL", "Select * from Sync_N_Artikel where sync_n_artikel.AucWebKz=1", Nothing)

        'Wenn weniger als 10 Artikel vorgefunden wurden, gibt es einen Warnhinweis
        If Anzahl < 10 Then
            Meldung = "BrareNo hat weniger als 10 gültige Artikel im büro+ gefunden, die in byzo übertragen werden sollen." & vbCrLf
            Meldung &= "Evtl. liegt hier ein Programmfehler vor. Starten Sie keinen Artikelabgleich, wenn es eigentlich mehr als 10 Artikel sein sollten, die Sie im Shop platzieren wollen!" & vbCrLf
            Meldung &= "Empfehlung: Starten Sie BrareNo erneut und machen Sie abermals einen DBSYNC - kontaktieren Sie Allerex, wenn das Problem weiterhin besteht."

            MessageBox.Show(Meldung, "HINWEIS - FEHLER?", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If


        'Synceinlesen
        CType(AnzeigeFormular, frmAbgleich).cmdDBSync.Visible = DBSyncAnzeigen()
        Protokoll.WriteEntry("----------------------------------------------------------", 999)
        Protokoll.WriteEntryProcedure("DBSync erledigt.", 999)

' Success and failure both fall through here, so after the loop the controls are always unlocked
' and the countdown always started.
Fehler:
        PBarFortschritt.Visible = False
        lblFortschritt.Visible = False
        lblFortschrittZeit.Visible = False
        cmdSchliessen.Enabled = True

        cmdAbbruch.Visible = False

        'Automatischer Start, dann nach 20 Sekunden beenden
        If ProgrammStartParameter = "dbsync" Then
            AutoschliessenZEIT = 20
        Else
            AutoschliessenZEIT = 10
        End If
        lblAutoSchliessen.Text = "Dieses Fenster schließt sich in " & AutoschliessenZEIT.ToString & " Sekunden."
        If lblAutoSchliessen.Visible = False Then lblAutoSchliessen.Visible = True
        TimerAutoSchliessen.Enabled = True
        TimerAutoSchliessen.Start()

    End Sub

    Private Sub cmdschliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSchliessen.Click
        'Die Abgleichsbuttons im Abgleichformular aktivieren
        CType(AnzeigeFormular, frmAbgleich).lblSyncStatusBestellungen.Enabled = True
        CType(AnzeigeFormular, frmAbgleich).lblSyncStatusUpload.Enabled = True
        CType(AnzeigeFormular, frmAbgleich).cmdPlayBestellungen.Enabled = True
        CType(AnzeigeFormular, frmAbgleich).cmdPlayUpload.Enabled = True
        CType(AnzeigeFormular, frmAbgleich).lblNächsterSyncBestellungen.Visible = True
        CType(AnzeigeFormular, frmAbgleich).lblNächsterSyncUpload.Visible = True
        CType(AnzeigeFormular, frmAbgleich).lblLtzSyncBestellungen.Enabled = True
        CType(AnzeigeFormular, frmAbgleich).lblLtzSyncUpload.Enabled = True

        CType(AnzeigeFormular, frmAbgleich).cmdSyncBestellungen.Enabled = True
        CType(AnzeigeFormular, frmAbgleich).cmdSyncUpload.Enabled = True

        'Abgleichliste aktivieren und löschen
        LoeschListeCheck()


        ' Stops the timer first so no later tick clicks again or ends the program after closing;
        ' on error the close is retried once and a second failure is ignored.
        Try
            TimerAutoSchliessen.Stop()
            TimerAutoSchliessen.Enabled = False
            CType(AnzeigeFormular, frmAbgleich).DBSyncCheck()
            Me.Close()
        Catch ex As Exception
            Protokoll.WriteErrorEntry("Ein Fehler ist aufgetreten beim Versuch das Synchronisationsfenster zu schließen: " & vbCrLf & ex.Message)
            Try
                Me.Close()
            Catch ex2 As Exception

            End Try
        End Try
    End Sub

    Private Sub TimerAutoSchliessen_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerAutoSchliessen.Tick
        ' At zero the timer is disabled before acting, so this branch runs once; otherwise the
        ' form closes through cmdSchliessen so the same re-enable path runs.
        If AutoschliessenZEIT = 0 Then
            'Formular schliessen
            TimerAutoSchliessen.Enabled = False
            If ProgrammStartParameter = "dbsync" Then
                'Programm beenden
                Programm_beenden()
            Else
                CType(AnzeigeFormular, frmAbgleich).DBSyncCheck()
                cmdSchliessen.PerformClick()
            End If

        Else
            'herunterzählen
            lblAutoSchliessen.Text = "Dieses Fenster schließt sich in " & AutoschliessenZEIT.ToString & " Sekunden."
            AutoschliessenZEIT -= 1
            ' Keeps frmLogin hidden for as long as the countdown runs.
            If frmLogin.Visible = True Then frmLogin.Hide()
        End If
    End Sub

    Private Sub cmdAbbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbbruch.Click
        ' Only requests cancellation of running background workers without waiting for them, then
        ' allows closing.
        If BGWBPSynceinlesen.IsBusy Then BGWBPSynceinlesen.CancelAsync()
        If BGWASIDSynceinlesen.IsBusy Then BGWASIDSynceinlesen.CancelAsync()
        cmdSchliessen.Enabled = True
    End Sub

    Private Sub frmSynceinlesen_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Minimizing this form also minimizes the main form.
        If WindowState = FormWindowState.Minimized Then
            frmHauptForm.WindowState = FormWindowState.Minimized
        End If
    End Sub
End Class
