' Runs the manual article synchronization from the form's upload button and keeps two status
' grids, one for articles and one for orders, filled with event rows. DGVEinstellen must run
' before any status rows are shown, because it creates the ARTIKEL and BESTELLUNGEN tables in
' DGVStatusDataset and binds the grids to them. The click handler drives two background workers in
' turn, first the article upload and then the stock and sales check. While each worker runs, the
' handler pumps the message loop, so further clicks on the same button arrive as cancel requests.
' Shared fields such as Abbruch_Angefordert_Counter, Status_Artikelabgleich and the worker status
' fields carry state between these nested calls, and DGVSync_Status_Setzen refreshes the counts in
' the grids' status rows.
Imports PureComponents.EntrySet.Lists
Imports System.ComponentModel

Partial Public Class frmAbgleich
    Inherits System.Windows.Forms.Form

#Region "Controls"
    ''' <summary>
    ''' Statuszeilen der Artikel- und Bestellungsgrids aktualisieren
    ''' </summary>
    Public Sub DGVSync_Status_Setzen()
        ' Both counters start at zero, so a failure in the second Try leaves the status row with
        ' the fallback text rather than stale numbers.
        Dim anzBestellpositionen As Integer = 0
        Dim anzNichtSynchronisiert As Integer = 0
        Dim sql As String = ""

        ' Any active range on the article and category sources is cancelled first, so RecordCount
        ' below is read with no range applied; the ranges are not restored afterwards.
        If BPArtikel.IsRanged Then BPArtikel.CancelRange()
        If BPArtikelkategorien.IsRanged Then BPArtikelkategorien.CancelRange()

        Try
            ' Compares the number of "StockItem" rows in the byzo database with the local article
            ' count, for example "950 von 1000 Artikel im byzo.". The text goes through the shared
            ' Meldung field, which is overwritten here.
            Meldung = FBGetRecordcount("""StockItem""", "", FB_CON_byzo).ToString + " von " + BPArtikel.RecordCount.ToString + " Artikel im byzo. "
            DGVSyncUpload.StatusRowText = Meldung
        Catch ex As Exception
            ' Each count has its own Try, so a failing article query still lets the order counts
            ' be shown.
            DGVSyncUpload.StatusRowText = "Kann Artikelanzahl im byzo nicht ermitteln."
        End Try

        sql = "SELECT count(*) as anz   "
        sql += " FROM  ""BRARENO"" "
        ' The right outer join keeps every "transactions" row; rows without an "BRARENO"
        ' entry have a null asorderposid and are counted as not synchronized. Example: 40 order
        ' lines, 35 of them with an entry, gives 5.
        sql += " RIGHT OUTER JOIN ""transactions"" ON (""BRARENO"".asorderposid = ""transactions"".ID)"
        sql += " WHERE"
        sql += " ""BRARENO"".asorderposid is null;"

        Try
            ' The total comes from a plain row count of "transactions", while the unsynchronized
            ' number comes from the join query built above, so both figures describe the same
            ' table.
            anzBestellpositionen = FBGetRecordcount("""transactions""", "", FB_CON_byzo)
            anzNichtSynchronisiert = FBGetIntegerVALUE(sql, FB_CON_byzo)
            DGVSyncBestellungen.StatusRowText = anzBestellpositionen.ToString + " Bestellungpositionen im byzo, davon sind " + anzNichtSynchronisiert.ToString + " noch nicht synchronisiert."
        Catch ex As Exception
            DGVSyncBestellungen.StatusRowText = "Kann Bestellunganzahl im byzo nicht ermitteln."
        End Try
    End Sub
    ''' <summary>
    ''' Standartrohformatierung des DGVStatus
    ''' </summary>
    Public Sub DGVEinstellen()



        '' Abfüllen der DatentabelleDGVStatus
        ' Tabellenstruktur anlegen, sofern nicht vorhanden (nur für ersten Start nötig
        If Not DGVStatusDataset.Tables.Contains("ARTIKEL") Then

            ' The tables are created only when missing, so later calls keep the rows already
            ' logged and only reset the grid layout.
            DGVStatusDataset.Tables.Add("ARTIKEL")
            Dim dc As New DataColumn
            ' ID is an auto-increment integer starting at 1 and rising by 1, so the first logged
            ' event gets 1, the next 2, and so on; this gives each row its insertion order.
            dc = DGVStatusDataset.Tables.Item("ARTIKEL").Columns.Add("ID", GetType(Integer))
            dc.AutoIncrement = True
            dc.AutoIncrementSeed = 1
            dc.AutoIncrementStep = 1
            ' Tabellenstruktur anlegen
            DGVStatusDataset.Tables.Item("ARTIKEL").Columns.Add("UHRZEIT")
            DGVStatusDataset.Tables.Item("ARTIKEL").Columns.Add("EREIGNIS")
            DGVStatusDataset.Tables.Item("ARTIKEL").Columns.Add("FEHLERSTATUS")
        End If

        ' Same structure as ARTIKEL; the two tables must stay column-identical because both grids
        ' get the same column set bound by these names.
        If Not DGVStatusDataset.Tables.Contains("BESTELLUNGEN") Then
            DGVStatusDataset.Tables.Add("BESTELLUNGEN")
            Dim dc As New DataColumn
            dc = DGVStatusDataset.Tables.Item("BESTELLUNGEN").Columns.Add("ID", GetType(Integer))
            dc.AutoIncrement = True
            dc.AutoIncrementSeed = 1
            dc.AutoIncrementStep = 1
            ' Tabellenstruktur anlegen
            DGVStatusDataset.Tables.Item("BESTELLUNGEN").Columns.Add("UHRZEIT")
            DGVStatusDataset.Tables.Item("BESTELLUNGEN").Columns.Add("EREIGNIS")
            DGVStatusDataset.Tables.Item("BESTELLUNGEN").Columns.Add("FEHLERSTATUS")
        End If
        ' Both grids receive the same display settings: read-only, full-row selection, a visible
        ' status row for the counts from DGVSync_Status_Setzen, and no filter, insert or total
        ' rows.
        DGVSyncUpload.ShowFilterRow = False
        DGVSyncUpload.ShowFxRow = False
        DGVSyncUpload.ShowGridHeader = True
        DGVSyncUpload.ShowTotalRow = False

        DGVSyncUpload.ShowAlternateRows = True
        DGVSyncUpload.ShowInsertRow = False
        DGVSyncUpload.ShowSelectedCellBorder = False
        DGVSyncUpload.ShowStatusRow = True
        DGVSyncUpload.ShowListNavigator = False
        DGVSyncUpload.ShowRowHeader = False

        DGVSyncUpload.AllowColumnWidthChange = True
        DGVSyncUpload.AllowSorting = True
        DGVSyncUpload.AllowRowHeightChange = True
        DGVSyncUpload.AllowFixedColumnChange = False
        DGVSyncUpload.AllowBanding = False
        DGVSyncUpload.AllowEditing = False
        DGVSyncUpload.SelectionMode = LightGridSelectionMode.FullRowSelect
        DGVSyncUpload.Style.ListStyle.TrackingMode = LightGridTrackingMode.Cell
        DGVSyncUpload.StatusRowMode = LightGridStatusRowMode.Default

        ' ImageListDGVFarben supplies the images that the hidden FEHLERSTATUS column refers to
        ' through its ImageIndex.
        DGVSyncUpload.HeaderText = "Artikel"
        DGVSyncUpload.Style.ListStyle.AlternatingRowBackColor = Color.LightYellow
        DGVSyncUpload.Style.ListStyle.RowHeight = 30
        DGVSyncUpload.ImageList = Me.ImageListDGVFarben


        DGVSyncBestellungen.ShowFilterRow = False
        DGVSyncBestellungen.ShowFxRow = False
        DGVSyncBestellungen.ShowGridHeader = True
        DGVSyncBestellungen.ShowTotalRow = False

        DGVSyncBestellungen.ShowAlternateRows = True
        DGVSyncBestellungen.ShowInsertRow = False
        DGVSyncBestellungen.ShowSelectedCellBorder = False
        DGVSyncBestellungen.ShowStatusRow = True
        DGVSyncBestellungen.ShowListNavigator = False
        DGVSyncBestellungen.ShowRowHeader = False

        DGVSyncBestellungen.AllowColumnWidthChange = True
        DGVSyncBestellungen.AllowSorting = True
        DGVSyncBestellungen.AllowRowHeightChange = True
        DGVSyncBestellungen.AllowFixedColumnChange = False
        DGVSyncBestellungen.AllowBanding = False
        DGVSyncBestellungen.AllowEditing = False
        DGVSyncBestellungen.SelectionMode = LightGridSelectionMode.FullRowSelect
        DGVSyncBestellungen.Style.ListStyle.TrackingMode = LightGridTrackingMode.Cell
        DGVSyncBestellungen.StatusRowMode = LightGridStatusRowMode.Default

        DGVSyncBestellungen.HeaderText = "Bestellungen"
        DGVSyncBestellungen.Style.ListStyle.AlternatingRowBackColor = Color.LightYellow
        DGVSyncBestellungen.Style.ListStyle.RowHeight = 30
        DGVSyncBestellungen.ImageList = Me.ImageListDGVFarben


        ' Columns are cleared before being rebuilt, so calling this method again does not add
        ' duplicate columns.
        DGVSyncUpload.Columns.Clear()
        DGVSyncBestellungen.Columns.Clear()

        Dim tmpspalte As LightGridColumn = Nothing

        ' The hidden ID column is the sorted column with a descending sort state; because IDs rise
        ' with each added row, a descending order lists later events before earlier ones.
        tmpspalte = New LightGridColumn("ID")
        tmpspalte.AllowFilterMenu = False
        ' Width 1 together with Visible False keeps the column out of sight while it still serves
        ' for sorting.
        tmpspalte.Width = 1
        tmpspalte.DataType = LightGridColumnDataType.Integer
        tmpspalte.ColumnBinding.ValueMember = "ID"
        tmpspalte.ColumnBinding.DisplayMember = "ID"
        tmpspalte.Text = "ID"
        tmpspalte.IsSorted = True
        tmpspalte.Visible = False
        tmpspalte.LastSortState = SortDirection.Descending

        DGVSyncUpload.Columns.Add(tmpspalte)

        tmpspalte = New LightGridColumn("UHRZEIT")
        tmpspalte.AllowFilterMenu = False
        tmpspalte.Width = 60
        tmpspalte.DataType = LightGridColumnDataType.String
        tmpspalte.ColumnBinding.ValueMember = "UHRZEIT"
        tmpspalte.ColumnBinding.DisplayMember = "UHRZEIT"
        tmpspalte.Text = "UHRZEIT"
        tmpspalte.IsSorted = False
        tmpspalte.LastSortState = SortDirection.Descending
        DGVSyncUpload.Columns.Add(tmpspalte)

        ' EREIGNIS is the wide message column; multi-line messages such as the start and end
        ' separators are written into it.
        tmpspalte = New LightGridColumn("EREIGNIS")
        tmpspalte.AllowFilterMenu = False
        tmpspalte.Width = 600
        tmpspalte.DataType = LightGridColumnDataType.String
        tmpspalte.ColumnBinding.ValueMember = "EREIGNIS"
        tmpspalte.ColumnBinding.DisplayMember = "EREIGNIS"
        tmpspalte.Text = "EREIGNIS"
        DGVSyncUpload.Columns.Add(tmpspalte)


        ' FEHLERSTATUS is bound but hidden, and its ImageIndex 0 points into the grid's image
        ' list.
        tmpspalte = New LightGridColumn("FEHLERSTATUS")
        tmpspalte.AllowFilterMenu = False
        tmpspalte.Width = 10
        tmpspalte.DataType = LightGridColumnDataType.String
        tmpspalte.ColumnBinding.ValueMember = "FEHLERSTATUS"
        tmpspalte.ColumnBinding.DisplayMember = "FEHLERSTATUS"
        tmpspalte.Text = "FEHLERSTATUS"
        tmpspalte.Visible = False
        tmpspalte.ImageIndex = 0
        DGVSyncUpload.Columns.Add(tmpspalte)


        ' The order grid gets its own column objects with the same settings as the article grid; a
        ' LightGridColumn instance is created for each grid rather than shared.
        tmpspalte = New LightGridColumn("ID")
        tmpspalte.AllowFilterMenu = False
        tmpspalte.Width = 1
        tmpspalte.DataType = LightGridColumnDataType.Integer
        tmpspalte.ColumnBinding.ValueMember = "ID"
        tmpspalte.ColumnBinding.DisplayMember = "ID"
        tmpspalte.Text = "ID"
        tmpspalte.IsSorted = True
        tmpspalte.Visible = False
        tmpspalte.LastSortState = SortDirection.Descending

        DGVSyncBestellungen.Columns.Add(tmpspalte)

        tmpspalte = New LightGridColumn("UHRZEIT")
        tmpspalte.AllowFilterMenu = False
        tmpspalte.Width = 60
        tmpspalte.DataType = LightGridColumnDataType.String
        tmpspalte.ColumnBinding.ValueMember = "UHRZEIT"
        tmpspalte.ColumnBinding.DisplayMember = "UHRZEIT"
        tmpspalte.Text = "UHRZEIT"
        tmpspalte.IsSorted = False
        tmpspalte.LastSortState = SortDirection.Descending
        DGVSyncBestellungen.Columns.Add(tmpspalte)

        tmpspalte = New LightGridColumn("EREIGNIS")
        tmpspalte.AllowFilterMenu = False
        tmpspalte.Width = 600
        tmpspalte.DataType = LightGridColumnDataType.String
        tmpspalte.ColumnBinding.ValueMember = "EREIGNIS"
        tmpspalte.ColumnBinding.DisplayMember = "EREIGNIS"
        tmpspalte.Text = "EREIGNIS"
        DGVSyncBestellungen.Columns.Add(tmpspalte)


        tmpspalte = New LightGridColumn("FEHLERSTATUS")
        tmpspalte.AllowFilterMenu = False
        tmpspalte.Width = 10
        tmpspalte.DataType = LightGridColumnDataType.String
        tmpspalte.ColumnBinding.ValueMember = "FEHLERSTATUS"
        tmpspalte.ColumnBinding.DisplayMember = "FEHLERSTATUS"
        tmpspalte.Text = "FEHLERSTATUS"
        tmpspalte.Visible = False
        tmpspalte.ImageIndex = 0
        DGVSyncBestellungen.Columns.Add(tmpspalte)


        ' The data sources are set only after the columns exist, so each column's ValueMember
        ' binds to the matching DataTable column.
        DGVSyncUpload.DataSource = DGVStatusDataset.Tables.Item("ARTIKEL")
        DGVSyncBestellungen.DataSource = DGVStatusDataset.Tables.Item("BESTELLUNGEN")

    End Sub
    ''' <summary>
    ''' Sets DBSync_gestartet, which the article sync handler checks first; while it is True,
    ''' article sync only logs a message and does nothing else.
    ''' </summary>
    Private Sub cmdDBSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDBSync.Click

        DBSync_gestartet = True
        frmDBSync.Visible = True
    End Sub
    ''' <summary>
    ''' Handles cmdSyncUpload. The button's text selects the action: "ABBRUCH" means a run is active
    ''' and the click is a cancel request; any other text starts a run. A cancel click arrives as a
    ''' nested call of this same handler while the run loops with Application.DoEvents.
    ''' </summary>
    Private Sub cmdSyncArtikel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSyncUpload.Click
        ' Sync starten
        If DBSync_gestartet Then
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "DBSync läuft gerade...", Meldungsfarbe.hellrot)
        Else

            ' When the database sync button is visible, a click here starts the database sync
            ' instead of the article sync.
            If cmdDBSync.Visible Then
                ' Datenbank Synchronisation starten, wenn die Option verfügbar ist.
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "DBSync wird automatisch gestartet.", Meldungsfarbe.hellrot)
                cmdDBSync.PerformClick()

            Else
                ' The PRECHECKOK application parameter gates every run; if it is not True, only a
                ' warning is shown and no state changes.
                If Not CBool(FBGetProgrammParameter("PRECHECKOK", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)) Then
                    MessageBox.Show("Nicht alle Voraussetzungen für einen reibungslosen Ablauf sind erfüllt. Bitte starten Sie 'Voraussetzungen prüfen' und korrigieren Sie die bemängelten Fehler.", _
                                    "Nicht alle Voraussetzungen sind erfüllt...", _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Exclamation, _
                                    MessageBoxDefaultButton.Button1, _
                                    CType(0, MessageBoxOptions), _
                                    False)
                Else

                    ' Each cancel click raises the counter and calls CancelAsync on whichever
                    ' worker is busy. The running loop also watches this counter and leaves once
                    ' it exceeds 3.
                    If cmdSyncUpload.Text.ToUpper.Trim = "ABBRUCH" Then
                        ' Abbruch?
                        Abbruch_Angefordert_Counter += 1
                        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Abbruch geklickt (" + (Abbruch_Angefordert_Counter).ToString + ")", Meldungsfarbe.hellrot)
                        Protokoll.WriteEntryProcedure("Abbruch geklickt...", 999)
                        If BGWUP_Artikel.IsBusy Then BGWUP_Artikel.CancelAsync()
                        If BGWUP_LagerUndUmsatz.IsBusy Then BGWUP_LagerUndUmsatz.CancelAsync()
                        ' On the fourth click and later, busy workers are disposed and replaced by
                        ' fresh ones with progress and cancellation enabled, so that a stuck
                        ' worker no longer blocks the next run.
                        If Abbruch_Angefordert_Counter > 3 Then


                            If BGWUP_Artikel.IsBusy Then
                                BGWUP_Artikel.Dispose()
                                BGWUP_Artikel = New BackgroundWorker
                                BGWUP_Artikel.WorkerReportsProgress = True
                                BGWUP_Artikel.WorkerSupportsCancellation = True
                            End If
                            If BGWUP_LagerUndUmsatz.IsBusy Then
                                BGWUP_LagerUndUmsatz.Dispose()
                                BGWUP_LagerUndUmsatz = New BackgroundWorker
                                BGWUP_LagerUndUmsatz.WorkerReportsProgress = True
                                BGWUP_LagerUndUmsatz.WorkerSupportsCancellation = True

                            End If
                            ' The click count is saved and written back after
                            ' Artikelabgleich_Abbruch, so the running loop still sees a value
                            ' above 3 and exits.
                            Dim AnzahlAbbruchKlicks As Integer = Abbruch_Angefordert_Counter
                            Artikelabgleich_Abbruch()
                            Abbruch_Angefordert_Counter = AnzahlAbbruchKlicks

                        End If
                    Else
                        ' An order sync that is running blocks the start; the button shows
                        ' "warten..." and the handler returns without touching the tail that
                        ' resets the button.
                        If Status_BestellungAbgleich = Abgleich_Status.GESTARTET Then
                            'Beide Upload Funktionen verwenden die atWorksocket, daher
                            'können sie nicht gleichzeitig laufen.
                            'Artikelabgleich wartet mit dem Start, bis der Bestellungsupload fertig ist.
                            cmdSyncUpload.Text = "warten..."
                            Meldung = "Bestellungabgleich abwarten..."
                            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.gelb)
                            Exit Sub

                        Else
                            ' The button turns into a cancel button before any long work starts,
                            ' and Refresh repaints it at once so the user sees the change.
                            Status_Artikelabgleich = Abgleich_Status.GESTARTET

                            cmdSyncUpload.Text = "ABBRUCH"
                            cmdSyncUpload.TextAlign = ContentAlignment.MiddleCenter
                            cmdSyncUpload.Image = My.Resources.cancel
                            Me.Refresh()


                            'Protokolldatei und Zugangsdatei neu erstellen
                            WriteZugangsdaten2Protokoll()


                            ' From here on, the run is skipped if a cancel is already pending, but
                            ' the tail below still resets the button and the status.
                            Wasserzeichen_Initialisieren()

                            If Abbruch_Angefordert_Counter <= 0 Then
                                ' The time of the last successful article sync is read only to be
                                ' written to the log; a null parameter falls back to the given
                                ' default.
                                Dim letzteSyncZeit As Date = DateNOTDBNull(FBGetProgrammParameter("SYNCZEIT_ARTIK_LTZERFOLG", FBProgramParameterType.DATE, "APPPARAMETER", Nothing), #1/1/1900#)
                                Protokoll.WriteEntryProcedure("letzte erfolgreiche Artikel Synchronisation:" & CStr(letzteSyncZeit), 999)
                                'Temporäre Artikelbilder löschen
                                Tempordner_Leeren("TEMP_ARTIKEL")


                                ' FeldzuweisungenHash is emptied at the start of each run, so no
                                ' entries carry over from a previous run.
                                FeldzuweisungenHash.Clear()

                                ' Sync starten
                                PBarUpload.Visible = True
                                ' Progress starts at zero and the bar is hidden again in the tail
                                ' once the run ends.
                                PBarUpload.Value = 0
                                Meldung = "Artikelabgleich gestartet" & vbCrLf & _
                                          "---------------------------------------"
                                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.neutral)

                                Meldung = "Artikel werden abgeglichen"
                                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.grün)
                                Protokoll.WriteEntryProcedure("BGWUP_Artikel_Status = LAEUFT", 999)

                                ' A failed connection check logs an error and skips both phases,
                                ' but control still reaches the tail, which resets the button.
                                If Not ReCheckFBConnection() Then
                                    ' Db Verbindung neu prüfen, bevor große Datenmengen verschoben werden. 
                                    ' sonst lange Timeouts des Bgw
                                    Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Verbindung zur Datenbank getrennt. ASCF muss neu gestartet werden", Meldungsfarbe.rot)
                                Else

                                    ' The status is set to LAEUFT before the worker starts, so the
                                    ' wait loop below sees LAEUFT on its first check.
                                    BGWUP_Artikel_Status = BGW_Status.LAEUFT
                                    'prävention eines Bildungsfehlers des BGW. Wird einmal für längere Zeit ein BGW nicht verwendet,
                                    ' kann man ihn nicht aufrufen, wenn er "busy" ist...
                                    If BGWUP_Artikel.IsBusy Then
                                        BGWUP_Artikel.Dispose()
                                        BGWUP_Artikel = New BackgroundWorker
                                        BGWUP_Artikel.WorkerReportsProgress = True
                                        BGWUP_Artikel.WorkerSupportsCancellation = True

                                    End If

                                    ' The worker runs in the background while this handler stays
                                    ' in the loop; DoEvents keeps the form responsive and lets
                                    ' cancel clicks re-enter the handler.
                                    BGWUP_Artikel.RunWorkerAsync()

                                    ' The loop ends only when BGWUP_Artikel_Status leaves LAEUFT,
                                    ' or when more than three cancel clicks have arrived. While a
                                    ' cancel is pending, CancelAsync is repeated on each pass.
                                    Do While BGWUP_Artikel_Status = BGW_Status.LAEUFT

                                        If Abbruch_Angefordert_Counter > 0 Then BGWUP_Artikel.CancelAsync()
                                        If Abbruch_Angefordert_Counter > 3 Then Exit Do
                                        Application.DoEvents()
                                    Loop

                                    ' Any end state other than FERTIG, including leaving the loop
                                    ' after repeated cancel clicks, aborts the whole run, and Exit
                                    ' Sub skips the tail.
                                    If BGWUP_Artikel_Status <> BGW_Status.FERTIG Then
                                        Artikelabgleich_Abbruch()
                                        Exit Sub
                                    End If

                                    ' Even a worker that finished normally leads to an abort when
                                    ' a cancel was clicked during the run, so the second phase
                                    ' never starts after a cancel request.
                                    If Abbruch_Angefordert_Counter > 0 Then
                                        Artikelabgleich_Abbruch()
                                        Exit Sub
                                    End If


                                    ' After LoeschListeCheck, the visibility of the delete-list
                                    ' menu item on the main form is used as the sign that articles
                                    ' must be deleted in byzo.
                                    LoeschListeCheck()

                                    If frmHauptForm.ToolStripMenuItemLöschliste.Visible Then
                                        Meldung = "Es gibt Artikel im byzo, die gelöscht werden müssen!"
                                        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
                                    End If

                                    ' The status rows are refreshed between the two phases, so the
                                    ' article count reflects the upload that just finished.
                                    DGVSync_Status_Setzen()

                                    Meldung = "Lager und Umsatz werden geprüft"
                                    Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.grün)
                                    Protokoll.WriteEntryProcedure("BGWUP_LagerundUmsatz_Status = LAEUFT", 999)

                                    If Not ReCheckFBConnection() Then
                                        ' Db Verbindung neu prüfen, bevor große Datenmengen verschoben werden. 
                                        ' sonst lange Timeouts des Bgw
                                        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Verbindung zur Datenbank getrennt. ASCF muss neu gestartet werden", Meldungsfarbe.rot)
                                    Else

                                        ' The second phase repeats the pattern of the first: set
                                        ' LAEUFT, replace a busy worker, start it, then loop with
                                        ' DoEvents until the status changes or the cancel limit is
                                        ' passed.
                                        BGWUP_LagerundUmsatz_Status = BGW_Status.LAEUFT

                                        ' prävention eines Bildungsfehlers des BGW. Wird einmal für längere Zeit ein BGW nicht verwendet,
                                        ' kann man ihn nicht aufrufen, wenn er "busy" ist...
                                        If BGWUP_LagerUndUmsatz.IsBusy = True Then
                                            BGWUP_LagerUndUmsatz.Dispose()
                                            BGWUP_LagerUndUmsatz = New BackgroundWorker
                                            BGWUP_LagerUndUmsatz.WorkerReportsProgress = True
                                            BGWUP_LagerUndUmsatz.WorkerSupportsCancellation = True

                                        End If


                                        BGWUP_LagerUndUmsatz.RunWorkerAsync()

                                        Do While BGWUP_LagerundUmsatz_Status = BGW_Status.LAEUFT
                                            If Abbruch_Angefordert_Counter > 0 Then
                                                BGWUP_LagerUndUmsatz.CancelAsync()
                                            End If
                                            If Abbruch_Angefordert_Counter > 3 Then Exit Do
                                            Application.DoEvents()
                                        Loop
                                        ' As in the first phase, a status other than FERTIG or a
                                        ' pending cancel ends the run through
                                        ' Artikelabgleich_Abbruch without reaching the tail.
                                        If BGWUP_LagerundUmsatz_Status <> BGW_Status.FERTIG Then
                                            Artikelabgleich_Abbruch()
                                            Exit Sub
                                        End If
                                        If Abbruch_Angefordert_Counter > 0 Then
                                            Artikelabgleich_Abbruch()
                                            Exit Sub
                                        End If
                                        ' The final refresh shows the counts after both phases
                                        ' have completed.
                                        DGVSync_Status_Setzen()

                                        Meldung = "---------------------------------------" & vbCrLf & _
                                                  "Artikelabgleich beendet"
                                        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.neutral)
                                    End If
                                End If

                            End If
                        End If
                        ' The tail runs after a completed run, after a failed connection check and
                        ' when the run was skipped; it clears the temporary article folder again
                        ' and turns the button back from cancel to start.
                        Tempordner_Leeren("TEMP_ARTIKEL")
                        PBarUpload.Visible = False
                        lblSyncStatusUpload.Text = "Artikelsynchronisation"
                        cmdSyncUpload.Text = "jetzt abgleichen"

                        cmdSyncUpload.Image = My.Resources.accept
                        cmdSyncUpload.TextAlign = ContentAlignment.MiddleRight


                        ' The cancel counter is reset here so that the next run is not skipped by
                        ' the check before the first phase.
                        Abbruch_Angefordert_Counter = 0
                        ' ImageIndex 1 on cmdPlayUpload marks automatic sync as off; the status
                        ' becomes AUS then, and WARTEND otherwise.
                        If cmdPlayUpload.ImageIndex = 1 Then
                            ' Automatischer abgleich ist ausgeschaltet.
                            Protokoll.WriteEntryProcedure("Die Automatik zum Artikelabgleich steht auf 'aus'", 999)
                            Status_Artikelabgleich = Abgleich_Status.AUS
                        Else
                            Protokoll.WriteEntryProcedure("Die Automatik zum Artikelabgleich ist eingeschaltet.", 999)
                            Status_Artikelabgleich = Abgleich_Status.WARTEND
                        End If
                        ' Falls ein Bestellungsabgleich darauf wartet, dass der Artikelabgleich fertig ist, kann er jetzt starten.
                        If cmdSyncBestellungen.Text = "warten..." Then
                            cmdSyncBestellungen.Text = "jetzt abgleichen"
                            cmdSyncBestellungen.PerformClick()
                        End If

                    End If
                End If
            End If
        End If

    End Sub
#End Region

End Class
