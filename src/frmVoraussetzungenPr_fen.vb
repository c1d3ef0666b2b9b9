' Runs a series of configuration and database checks on a background worker and shows each result
' as a row in a grid, with a picture and two labels that sum up the outcome. The check button
' resets the display and starts the worker. It then keeps processing window messages until the
' completion handler changes the shared run status, or until the cancel button has been clicked
' more than three times. The worker fills one progress record per check and hands it to
' ReportProgress. The progress handler turns each record into a grid row and updates the summary
' labels, and the check button reads the final label text to store PrecheckOK as true or false.
' Closing the form is refused while the worker is still busy.
Imports System.ComponentModel
Imports FirebirdSql.Data.FirebirdClient
Imports Combit.ListLabel19
Imports System.Environment
Imports BpNT
Imports System.Data.SqlClient
Imports PureComponents.EntrySet.Controls


''' <summary>
''' Form that holds the check grid, the summary labels, the picture box and the worker. The worker
''' body never touches a control. Grid rows come either from the progress handler on the UI thread
''' or from the public add method. State shared between methods is the run status field, the
''' cancel-click counter and the text of lblFreischaltung, which the progress handler writes and the
''' check button reads.
''' </summary>
Public Class frmVoraussetzungenPrüfen
    Private DGVDataset As New DataSet
    ''' <summary>
    ''' Run status shared by the check button and the completion handler. The button sets LAEUFT
    ''' before it starts the worker and then waits for the value to change. Only the completion
    ''' handler sets FERTIG or ABBRUCH. After the wait, any value other than FERTIG is treated as an
    ''' aborted run.
    ''' </summary>
    Private BGWPrecheck_Status As BGW_Status

    ''' <summary>
    ''' Closing is vetoed while the worker is busy, so the user has to cancel and wait until the
    ''' worker stops. Once closing is allowed, the method closes Einstform, reloads the main form's
    ''' background, empties FBHashProgrammParameter and restores the main menu and status bar.
    ''' </summary>
    Private Sub frmVoraussetzungenPrüfen_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If BGWPrecheck.IsBusy Then
            e.Cancel = True
            Exit Sub
        End If
        ' Exceptions from the first two cleanup calls are swallowed, so they can never stop the
        ' parameter hash from being cleared or the menu and status bar from being restored.
        Try
            Einstform.Close()
        Catch ex As Exception

        End Try
        Try
            frmHauptForm.Hintergrundbild_laden()
        Catch ex As Exception

        End Try
        FBHashProgrammParameter.Clear()
        frmHauptForm.MenueDarstellung(True)
        frmHauptForm.Statusbar_Eintragen()
    End Sub
    ''' <summary>
    ''' Builds the empty grid and shows picture 1 of ILAmpel. The check button also shows this
    ''' picture while a run is in progress, and the progress handler shows it for warnings.
    ''' </summary>
    Private Sub frmVoraussetzungenPrüfen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PBarFortschritt.Visible = False
        DGVBPCheck_Initialisieren()
        PBAmpel.Image = ILAmpel.Images(1)
    End Sub

    ''' <summary>
    ''' Creates the three columns in the order that both Rows.Add calls pass their values: image,
    ''' target table, message. Both this method and the completion handler sort on the column named
    ''' Grad, so renaming that column breaks both sorts.
    ''' </summary>
    Private Sub DGVBPCheck_Initialisieren()
        'Spalten erzeugen
        Dim imageColumn As New DataGridViewImageColumn()
        ' One variable is reused for both text columns. Each New creates a separate column object
        ' before its properties are set.
        Dim txtkol As DataGridViewTextBoxColumn

        With DGVBPCheck
            .Columns.Add(imageColumn)
            imageColumn.HeaderText = " "
            imageColumn.Name = "Grad"
            imageColumn.Visible = True
            imageColumn.SortMode = DataGridViewColumnSortMode.Automatic
            imageColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCellsExceptHeader
        End With

        txtkol = New DataGridViewTextBoxColumn()
        DGVBPCheck.Columns.Add(txtkol)
        txtkol.HeaderText = "Zieltabelle"
        txtkol.Name = "Zieltabelle"
        txtkol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        txtkol.SortMode = DataGridViewColumnSortMode.Automatic

        txtkol = New DataGridViewTextBoxColumn()
        DGVBPCheck.Columns.Add(txtkol)
        txtkol.HeaderText = "Ereignis"
        txtkol.Name = "Ereignis"
        ' The message column takes all remaining width and wraps its text. AutoSizeRowsMode
        ' AllCells, set below, then grows each row's height to fit the wrapped lines.
        txtkol.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        txtkol.SortMode = DataGridViewColumnSortMode.Automatic
        txtkol.DefaultCellStyle.WrapMode = DataGridViewTriState.True

        ' This sort is set up front on the still empty grid. The completion handler repeats the
        ' same sort once all rows are in.
        DGVBPCheck.Sort(DGVBPCheck.Columns("Grad"), System.ComponentModel.ListSortDirection.Descending)

        DGVBPCheck.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DGVBPCheck.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        DGVBPCheck.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        ' User changes are switched off so the grid only ever shows rows produced by the check: no
        ' new-row line, no deleting, no column reordering and no clipboard copy. Column widths can
        ' still be adjusted by hand.
        DGVBPCheck.AllowUserToAddRows = False
        DGVBPCheck.AllowUserToDeleteRows = False
        DGVBPCheck.AllowUserToOrderColumns = False
        DGVBPCheck.ShowEditingIcon = False
        DGVBPCheck.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        DGVBPCheck.AllowUserToResizeColumns = True
        DGVBPCheck.AllowUserToResizeRows = False

    End Sub

    ''' <summary>
    ''' Public entry point that adds a result row to the grid's Rows collection. Any failure
    ''' while building the row is swallowed, but the progress bar still
    ''' advances.
    ''' </summary>
    Public Sub DGVBPCheck_Eintrag_Hinzu(ByVal Bildnummer As Integer, ByVal Tabellenname As String, ByVal Eintrag As String)
        Try

            ' Bildnummer indexes ILBPCheck in the same way Grad does in the progress handler. An
            ' index outside the image list throws inside the Try, the row is skipped, and the
            ' progress bar below is still advanced.
            DGVBPCheck.Rows.Add(ILBPCheck.Images(Bildnummer), Tabellenname, Eintrag)
        Catch ex As Exception

        End Try

        ' Example: with Maximum 100 and Value 100, Maximum first becomes 101 and then the
        ' increment sets Value to 101. The increment below therefore never pushes Value past
        ' Maximum.
        If PBarFortschritt.Maximum = PBarFortschritt.Value Then PBarFortschritt.Maximum += 1 'So kann sie immer weiter wachsen
        PBarFortschritt.Value += 1

        ' Refresh repaints at once, so the new row appears even while the caller keeps the UI
        ' thread busy.
        DGVBPCheck.Refresh()
    End Sub

    ''' <summary>
    ''' Runs one complete check and turns its outcome into the stored PrecheckOK parameter. The
    ''' method does not return until the run ends. Its wait loop processes window messages, and that
    ''' is also how the worker's progress and completion events, which are raised on the UI thread,
    ''' get handled while the method waits.
    ''' </summary>
    Private Sub cmdprüfen_Click(sender As Object, e As EventArgs) Handles cmdprüfen.Click
        ' A click during a running check is ignored. The button is also disabled below for the
        ' same time.
        If BGWPrecheck.IsBusy Then Exit Sub
        Cursor.Current = Cursors.WaitCursor
        ' The label is emptied because the final decision compares its text with KEINE
        ' FREISCHALTUNG. A value left over from an earlier run would otherwise carry into this
        ' one.
        lblFreischaltung.Text = ""
        lblFreischaltung.Visible = True
        lblPrecheck.Text = "Prüfung läuft..."
        lblPrecheck.Visible = True
        lblPrecheck.ForeColor = Color.Black
        PBAmpel.Image = ILAmpel.Images(1)
        PBAmpel.Visible = True
        cmdprüfen.Enabled = False
        cmdExit.Enabled = False
        Refresh()

        ' Only Minimum and Value are reset. A Maximum that grew during an earlier run is kept.
        PBarFortschritt.Minimum = 0
        PBarFortschritt.Value = 0
        PBarFortschritt.Visible = True
        ' Rows of the previous run are removed, so the grid and the label summary describe only
        ' the current run.
        DGVBPCheck.Rows.Clear()
        DGVBPCheck.Refresh()

        ' The status must be LAEUFT before the worker starts. The completion handler may run
        ' during the first DoEvents call and set FERTIG or ABBRUCH, and that change is what ends
        ' the loop below.
        BGWPrecheck_Status = BGW_Status.LAEUFT
        ' Abbruch_Angefordert_Counter counts clicks on the cancel button. Resetting it here means
        ' that only clicks made during this run count toward the escape from the wait loop.
        Abbruch_Angefordert_Counter = 0
        BGWPrecheck.RunWorkerAsync()
        ' Busy-wait that keeps the form responsive: DoEvents dispatches button clicks, progress
        ' events and the completion event. The loop ends when the completion handler changes the
        ' status, or after the fourth cancel click (counter 4 > 3). In the second case the status
        ' is still LAEUFT and the worker may still be running.
        While BGWPrecheck_Status = BGW_Status.LAEUFT
            System.Windows.Forms.Application.DoEvents()
            If Abbruch_Angefordert_Counter > 3 Then Exit While
        End While
        ' Reset so that cancel clicks made after the run start counting from zero again.
        Abbruch_Angefordert_Counter = 0

        cmdExit.Enabled = True
        cmdprüfen.Enabled = True
        PBarFortschritt.Visible = False
        Cursor.Current = Cursors.Default

        ' Any status other than FERTIG, including a loop left through the cancel counter while the
        ' status is still LAEUFT, is shown as ABBRUCH. That path stores PrecheckOK as false and
        ' sets DBSYNCDATUM to the fixed date literal.
        If BGWPrecheck_Status <> BGW_Status.FERTIG Then
            lblPrecheck.Text = "ABBRUCH"
            lblFreischaltung.Text = "ABBRUCH"
            PBAmpel.Image = ILAmpel.Images(2)
            FBSetProgrammParameter("PrecheckOK", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
            FBSetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, CDate("01.01.1900"), "APPPARAMETER", Nothing)
        Else
            lblPrecheck.Text = "Prüfung beendet..."
            ' For a finished run the decision depends only on the label text left by the progress
            ' handler. Only KEINE FREISCHALTUNG blocks, so both Warnungen! and alles in Ordnung
            ' store PrecheckOK as true. After a passing run the check button stays disabled, and
            ' DBSYNCDATUM is written only on the failing paths.
            If lblFreischaltung.Text = "KEINE FREISCHALTUNG" Then
                FBSetProgrammParameter("PrecheckOK", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
                FBSetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, CDate("01.01.1900"), "APPPARAMETER", Nothing)
            Else
                FBSetProgrammParameter("PrecheckOK", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
                cmdprüfen.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs on the UI thread for each ReportProgress call of the worker. It is the only place where
    ''' worker results reach the grid and the summary labels. UserState is an Object and is assigned
    ''' to the record type by implicit conversion. Only records of kind DGVSTATUSMELDUNG are
    ''' handled; other kinds are ignored.
    ''' </summary>
    Private Sub BGWPrecheck_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BGWPrecheck.ProgressChanged
        Dim BGWPCHVars As BGWPrecheckProgressStruct = e.UserState

        With BGWPCHVars
            Select Case .Art
                Case BGWProgressArt.DGVSTATUSMELDUNG
                    ' An empty message adds no row and does not move the bar. The flag evaluation
                    ' below still runs for such a record.
                    If .DGVStatusmeldung.Length > 0 Then

                        ' The bar is shown again in case it was hidden.
                        If Not PBarFortschritt.Visible Then PBarFortschritt.Visible = True

                        Try
                            ' Grad indexes ILBPCheck with the values 0, 1 or 2 that the worker
                            ' sets. If Add fails the row is skipped, but the progress update still
                            ' runs.
                            DGVBPCheck.Rows.Add(ILBPCheck.Images(.Grad), .Tabelle, .DGVStatusmeldung)

                        Catch ex As Exception

                        End Try

                        ' Unlike the public add method, here the maximum grows when the bar is one
                        ' step short of full. Example: Maximum 100 and Value 99 become Maximum
                        ' 101. The value is then taken from the worker's percentage instead of
                        ' being incremented.
                        If PBarFortschritt.Maximum = PBarFortschritt.Value + 1 Then PBarFortschritt.Maximum += 1 'So kann sie immer weiter wachsen
                        Try
                            ' The percentage is step × 100 / 48 and goes above 100 once the worker
                            ' counts more than 48 steps. For example, step 60 gives 125. Setting a
                            ' Value above Maximum throws ArgumentOutOfRangeException, which is
                            ' swallowed here, so the bar keeps its last value.
                            PBarFortschritt.Value = e.ProgressPercentage
                        Catch ex As Exception

                        End Try


                        DGVBPCheck.Refresh()
                    End If

                    ' The summary only ever gets worse during a run. Once any record carries
                    ' KeineFreischaltung, the label stays KEINE FREISCHALTUNG for the rest of the
                    ' run, because both checks below exclude that text. Example: the records
                    ' green, red, green end as KEINE FREISCHALTUNG with picture 2.
                    If .KeineFreischaltung Then
                        lblFreischaltung.Text = "KEINE FREISCHALTUNG"
                        PBAmpel.Image = ILAmpel.Images(2)
                    End If
                    ' A record with FehlerFelder but without KeineFreischaltung, such as the
                    ' worker's Grad 1 warnings, sets Warnungen! and picture 1, unless a blocking
                    ' result has already been seen. Red records also set FehlerFelder, but the
                    ' check above has already changed the label for them, so this branch is
                    ' skipped.
                    If .FehlerFelder AndAlso Not lblFreischaltung.Text = "KEINE FREISCHALTUNG" Then
                        lblFreischaltung.Text = "Warnungen!"
                        PBAmpel.Image = ILAmpel.Images(1)
                    End If
                    ' Only while neither Warnungen! nor KEINE FREISCHALTUNG is set does a record
                    ' set alles in Ordnung and picture 0. This branch never overwrites Warnungen!,
                    ' so a warning stays until the end of the run unless a later blocking record
                    ' replaces it with KEINE FREISCHALTUNG.
                    If Not lblFreischaltung.Text = "KEINE FREISCHALTUNG" And Not lblFreischaltung.Text = "Warnungen!" Then
                        lblFreischaltung.Text = "alles in Ordnung"
                        PBAmpel.Image = ILAmpel.Images(0)
                    End If
            End Select

        End With
    End Sub

    ''' <summary>
    ''' Worker body: runs every check in a fixed order on the background thread and works only with
    ''' the BP objects, the Firebird helpers and the log. For each check it fills the reused record
    ''' with the colour, Grad (0 with gruen, 1 with gelb, 2 with rot), the two flags, the message
    ''' and the table name. It then calls ReportProgress with the running step counter.
    ''' CancellationPending is checked after most reports. Any exception that escapes arrives in the
    ''' completion handler as e.Error.
    ''' </summary>
    Private Sub BGWPrecheck_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGWPrecheck.DoWork
        ' Denominator of the percentage passed to ReportProgress. When the archive-field step is
        ' taken, the picture-path suffix check is step 48 and reports exactly 100. Each
        ' mandatory-assignment row after it pushes the value beyond 100.
        Dim MaximaleAnzahlAuszuführendeSchritte As Integer = 48 ' da kommen immer neue dazu!
        Dim DGVBPCheck_Eintrag_E As String

        Dim BGWPCHVars As BGWPrecheckProgressStruct = New BGWPrecheckProgressStruct

        Dim BGWPrecheck_Eintrag8 As Double
        Dim Versandvorgangart As Integer
        Dim Felderweiterung_freigeschaltet As Boolean
        Dim sqlstring As String
        Dim datenbankname As String
        Dim einezahl As Int32
        Dim iZ As Integer
        Dim wc As System.Net.WebClient
        Dim ASCF_AUCID As String
        Dim AnspSelFeld_RE As String
        Dim AnspSelFeld_LI As String
        Dim TestA As List(Of String)
        Dim anzJPG As Integer
        Dim Artikel_Bildpfad As String
        Dim Versandstatus As Boolean

        Dim BPCHECK_Tabellen As List(Of Integer)
        Dim BPCHECK_Tabellenwert As Integer

        ' Reporting goes through the sender.
        Dim BW = CType(sender, System.ComponentModel.BackgroundWorker)
        Dim aNumber As Integer

        sqlstring = ""
        datenbankname = ""
        einezahl = 0
        BGWPrecheck_Eintrag8 = 0
        Felderweiterung_freigeschaltet = False
        BPCHECK_Tabellenwert = 0
        iZ = 0
        aNumber = 0
        BPCHECK_Tabellen = New List(Of Integer)
        TestA = New List(Of String)
        DGVBPCheck_Eintrag_E = ""
        anzJPG = 0
        wc = New System.Net.WebClient

        ' All program parameters are read once, before any check. Each value passes through a
        ' NOTDBNull helper with a default of "", False or 0 before it is used.
        ASCF_AUCID = StringNOTDBNull(FBGetProgrammParameter("BPVPOSelFeld_AUCID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString, "")
        AnspSelFeld_RE = StringNOTDBNull(FBGetProgrammParameter("BPAnspSelFeld_RE", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString, "")
        AnspSelFeld_LI = StringNOTDBNull(FBGetProgrammParameter("BPAnspSelFeld_LI", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString, "")
        Versandstatus = BooleanNotDBnull(FBGetProgrammParameter("Versandstatus_uebermitteln", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)
        ' The shipping process type is requested as a STRING parameter and then converted to
        ' Integer with 0 as the default. It is used only when the shipping-status parameter is
        ' true.
        Versandvorgangart = IntegerNotDBNull(FBGetProgrammParameter("VersandVorgangartArchiv", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), 0)
        Artikel_Bildpfad = StringNOTDBNull(FBGetProgrammParameter("ASBilderpfad", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString, "")

        ' Opens the Firebird connection from FBcsb before the first log entry. The same call is
        ' repeated before later groups of checks.
        FBConnectToDatabase(FBcsb.ToString)
        Meldung = "Voraussetzungen prüfen wurde gestartet..."
        Protokoll.WriteEntry(Meldung, 999)

        datenbankname = FBGetProgrammParameter("BPAnmeldename", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Meldung = "büro+ Anmeldename:" & datenbankname & vbNewLine
        ' The part before the first comma of the login name is written to the log as the client.
        ' Example: for "ABC,xy", InStr returns 4 and Left takes 3 characters, giving "ABC".
        ' Without a comma, the whole name is used and no line break is appended.
        If InStr(datenbankname, ",") > 0 Then
            Meldung &= "Mandant:" & Strings.Left(datenbankname, InStr(datenbankname, ",") - 1) & vbNewLine
        Else
            Meldung &= "Mandant:" & datenbankname
        End If
        WriteZugangsdaten2Protokoll()


        ' Step 1 counts the start-up itself and sends no report. The first grid row therefore
        ' arrives as step 2, and 2 × 100 / 48 rounds to 4 percent.
        aNumber += 1

        'Kontrolle der Sortierungsreihenfolge nach letzter Änderung
        '==================================================================
        FBConnectToDatabase(FBcsb.ToString)
        ' Eleven BP tables are each checked for an enabled LtzAend index, as steps 2 to 12. To
        ' check another table, add it to this list and give it a case in the Select below. A value
        ' without a case would keep the display name of the previous table.
        BPCHECK_Tabellen.Clear()
        BPCHECK_Tabellen.Add(BPTabellenname_Auswahl.ADRESSEN)
        BPCHECK_Tabellen.Add(BPTabellenname_Auswahl.ANSCHRIFTEN)
        BPCHECK_Tabellen.Add(BPTabellenname_Auswahl.ANSPRECHPARTNER)
        BPCHECK_Tabellen.Add(BPTabellenname_Auswahl.ARTIKEL)
        BPCHECK_Tabellen.Add(BPTabellenname_Auswahl.ARTIKELLIEFERANTEN)
        BPCHECK_Tabellen.Add(BPTabellenname_Auswahl.ARTIKELSTUECKLISTE)
        BPCHECK_Tabellen.Add(BPTabellenname_Auswahl.LAGER)
        BPCHECK_Tabellen.Add(BPTabellenname_Auswahl.LAGERBESTAND)
        BPCHECK_Tabellen.Add(BPTabellenname_Auswahl.VORGANG)
        BPCHECK_Tabellen.Add(BPTabellenname_Auswahl.VORGANGARCHIV)
        BPCHECK_Tabellen.Add(BPTabellenname_Auswahl.WARENGRUPPEN)

        For Each BPCHECK_Tabellenwert In BPCHECK_Tabellen
            aNumber += 1

            ' Maps each table value to the name shown in the grid's Zieltabelle column and inside
            ' the message.
            Select Case BPCHECK_Tabellenwert
                Case BPTabellenname_Auswahl.ADRESSEN
                    DGVBPCheck_Eintrag_E = "Adressen"
                Case BPTabellenname_Auswahl.ANSCHRIFTEN
                    DGVBPCheck_Eintrag_E = "Anschriften"
                Case BPTabellenname_Auswahl.ANSPRECHPARTNER
                    DGVBPCheck_Eintrag_E = "Ansprechpartner"
                Case BPTabellenname_Auswahl.ARTIKEL
                    DGVBPCheck_Eintrag_E = "Artikel"
                Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN
                    DGVBPCheck_Eintrag_E = "Artikellieferanten"
                Case BPTabellenname_Auswahl.ARTIKELSTUECKLISTE
                    DGVBPCheck_Eintrag_E = "Artikelstücklisten"
                Case BPTabellenname_Auswahl.LAGER
                    DGVBPCheck_Eintrag_E = "Lager"
                Case BPTabellenname_Auswahl.LAGERBESTAND
                    DGVBPCheck_Eintrag_E = "Lagerbestand"
                Case BPTabellenname_Auswahl.VORGANG
                    DGVBPCheck_Eintrag_E = "Vorgang"
                Case BPTabellenname_Auswahl.VORGANGARCHIV
                    DGVBPCheck_Eintrag_E = "Vorgangarchiv"
                Case BPTabellenname_Auswahl.WARENGRUPPEN
                    DGVBPCheck_Eintrag_E = "Warengruppen"
            End Select

            ' An enabled index gives green with both flags cleared. A missing index gives red with
            ' both flags set, which makes the whole run end as KEINE FREISCHALTUNG.
            If BPIstIndexFreigeschaltet(BPCHECK_Tabellenwert, "LtzAend") Then
                Meldung = DGVBPCheck_Eintrag_E & " - Unterstützung für Suche und Sortieren nach letzte DS Änderung ist freigeschaltet."
                BGWPCHVars.Ampel = Ampel.gruen
                BGWPCHVars.Grad = 0
                BGWPCHVars.FehlerFelder = False
                BGWPCHVars.KeineFreischaltung = False
                Protokoll.WriteEntry("Precheck: Artikel: " & Meldung, 999)
            Else
                Meldung = DGVBPCheck_Eintrag_E & " - Unterstützung für Suche und Sortieren nach letzte DS Änderung ist NICHT freigeschaltet."
                BGWPCHVars.Ampel = Ampel.rot
                BGWPCHVars.Grad = 2
                BGWPCHVars.FehlerFelder = True
                BGWPCHVars.KeineFreischaltung = True
                Protokoll.WriteErrorEntry("Precheck: Artikel: " & Meldung)
            End If

            BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGWPCHVars.DGVStatusmeldung = Meldung
            BGWPCHVars.Tabelle = DGVBPCheck_Eintrag_E
            BGWPCHVars.Counter = aNumber
            ' ReportProgress is called on the worker thread, and the handler runs later on the UI
            ' thread. The percentage is CInt(step × 100 / 48), computed in Double. Example: step
            ' 12 gives exactly 25.
            BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)
            ' A cancellation requested through cmdAbbruch is noticed only at checkpoints like this
            ' one. Setting e.Cancel makes the completion handler see Cancelled and record ABBRUCH.
            If BW.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If
        Next
        '====================================================

        'Check der eBay-Felderweiterung: AucWebId und AucWebKz
        '======================================================================
        TestA.Clear()
        ' These five display names drive the Auc field checks below. The same list is cleared and
        ' reused later for the temporary folder path.
        TestA.Add("Adressen")
        TestA.Add("Anschriften")
        TestA.Add("Artikel")
        TestA.Add("Vorgänge")
        TestA.Add("Vorgängearchiv")
        ' The BP tables are moved to their first record before the field checks. Artikel is first
        ' switched to its Nr index.
        BPAdressen.First()
        BPAnschriften.First()
        BPArtikel.Indices.Item("Nr").Select()
        BPArtikel.First()
        BPVorgang.First()


        ' Steps 13 to 17. The loop variable is the outer string DGVBPCheck_Eintrag_E, so after the
        ' loop it still holds the last entry.
        For Each DGVBPCheck_Eintrag_E In TestA

            aNumber += 1

            ' The case labels must match the uppercased entries of TestA, including the umlaut in
            ' "VORGÄNGE". An entry that matches no case leaves Felderweiterung_freigeschaltet at the
            ' value from the previous iteration.
            Select Case DGVBPCheck_Eintrag_E.ToUpper
                Case "ADRESSEN"
                    Felderweiterung_freigeschaltet = BPFieldExists(BPTabellenname_Auswahl.ADRESSEN, "AucWebKz")
                Case "ANSCHRIFTEN"
                    Felderweiterung_freigeschaltet = BPFieldExists(BPTabellenname_Auswahl.ANSCHRIFTEN, "AucWebID")
                Case "ARTIKEL"
                    Felderweiterung_freigeschaltet = BPFieldExists(BPTabellenname_Auswahl.ARTIKEL, "AucWebKz")
                Case "VORGÄNGE"
                    Felderweiterung_freigeschaltet = BPFieldExists(BPTabellenname_Auswahl.VORGANG, "AucWebID")
                Case "VORGÄNGEARCHIV"
                    Felderweiterung_freigeschaltet = BPFieldExists(BPTabellenname_Auswahl.VORGANGARCHIV, "AucWebID")
            End Select

            ' A missing field gives a red, blocking row. An existing field gives green with
            ' FehlerFelder cleared.
            If Not Felderweiterung_freigeschaltet Then
                Meldung = "eBay Felderweiterung (" & DGVBPCheck_Eintrag_E & ") ist NICHT freigeschaltet."
                BGWPCHVars.Ampel = Ampel.rot
                BGWPCHVars.Grad = 2
                BGWPCHVars.FehlerFelder = True
                BGWPCHVars.KeineFreischaltung = True

                Protokoll.WriteErrorEntry("Precheck: " & DGVBPCheck_Eintrag_E & ": " & Meldung)
            Else
                Meldung = "eBay Felderweiterung (" & DGVBPCheck_Eintrag_E & ") ist freigeschaltet."
                BGWPCHVars.Ampel = Ampel.gruen
                BGWPCHVars.Grad = 0
                BGWPCHVars.FehlerFelder = False
                Protokoll.WriteEntry("Precheck: " & DGVBPCheck_Eintrag_E & ": " & Meldung, 999)
            End If

            BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGWPCHVars.DGVStatusmeldung = Meldung
            BGWPCHVars.Tabelle = DGVBPCheck_Eintrag_E
            BGWPCHVars.Counter = aNumber
            BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)
            If BW.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If

        Next
        '====================================================

        'Kontrolle der Sortierungsreihenfolge für Ansprechpartner
        '======================================================================
        FBConnectToDatabase(FBcsb.ToString)
        aNumber += 1
        ' Steps 18 and 19 check the two ANSPRECHPARTNER indices separately. Each one reconnects
        ' first, sends its own report and checks for cancellation.
        If BPIstIndexFreigeschaltet(BPTabellenname_Auswahl.ANSPRECHPARTNER, "ASCF_RECHNUNGSANSCHRIFT") Then
            Meldung = "Index (Sortierung Ansprechpartner) für ASCF_Rechnungsanschrift ist freigeschaltet."
            BGWPCHVars.Ampel = Ampel.gruen
            BGWPCHVars.Grad = 0
            BGWPCHVars.FehlerFelder = False
            BGWPCHVars.KeineFreischaltung = False
            Protokoll.WriteEntry("Precheck: Ansprechpartner: " & Meldung, 999)
        Else
            Meldung = "Index (Sortierung Ansprechpartner) für ASCF_Rechnungsanschrift fehlt. --> Siehe Anleitung"
            BGWPCHVars.Ampel = Ampel.rot
            BGWPCHVars.Grad = 2
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = True
            Protokoll.WriteErrorEntry("Precheck: Ansprechpartner: " & Meldung)
        End If

        BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
        BGWPCHVars.DGVStatusmeldung = Meldung
        BGWPCHVars.Tabelle = "Ansprechpartner"
        BGWPCHVars.Counter = aNumber
        BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)
        If BW.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

        FBConnectToDatabase(FBcsb.ToString)
        aNumber += 1
        If BPIstIndexFreigeschaltet(BPTabellenname_Auswahl.ANSPRECHPARTNER, "ASCF_LIEFERANSCHRIFT") Then
            Meldung = "Index (Sortierung Ansprechpartner) für ASCF_Lieferanschrift ist freigeschaltet."
            BGWPCHVars.Ampel = Ampel.gruen
            BGWPCHVars.Grad = 0
            BGWPCHVars.FehlerFelder = False
            BGWPCHVars.KeineFreischaltung = False
            Protokoll.WriteEntry("Precheck: Ansprechpartner: " & Meldung, 999)
        Else
            Meldung = "Index (Sortierung Ansprechpartner) für ASCF_Lieferanschrift fehlt. --> Siehe Anleitung"
            BGWPCHVars.Ampel = Ampel.rot
            BGWPCHVars.Grad = 2
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = True
            Protokoll.WriteErrorEntry("Precheck: Ansprechpartner: " & Meldung)
        End If

        BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
        BGWPCHVars.DGVStatusmeldung = Meldung
        BGWPCHVars.Tabelle = "Ansprechpartner"
        BGWPCHVars.Counter = aNumber
        BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)
        If BW.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

        'Vorgangposition
        '----------------
        aNumber += 1
        ' Step 20. The configured field name must start with SEL, compared after ToUpper, so
        ' "sel12" passes and an empty name fails. If it passes, reading that field on the first
        ' Vorgangposition record shows that the field can be accessed. The value read is
        ' discarded, because datenbankname only serves as scratch.
        If Not ASCF_AUCID.ToUpper.StartsWith("SEL") Then
            Meldung = "Das Selektionsfeld für Vorganposition ASCF - AUCID wurde nicht zugewiesen. --> Vorgang --> Allgemein"
            BGWPCHVars.Ampel = Ampel.rot
            BGWPCHVars.Grad = 2
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = True

            Protokoll.WriteErrorEntry("Precheck: Vorganposition: " & Meldung)
        Else
            BPVorgangPosition.First()
            Try
                ' A field name that cannot be resolved throws here. The catch then turns the step
                ' red and blocking and includes the exception text in the row.
                datenbankname = StringNOTDBNull(BPVorgangPosition.Fields.Item(ASCF_AUCID).Text, "")
                Meldung = ASCF_AUCID & " als Selektionsfeld für AS Bestellpositionen gefunden."
                BGWPCHVars.Ampel = Ampel.gruen
                BGWPCHVars.Grad = 0
                BGWPCHVars.FehlerFelder = False
                BGWPCHVars.KeineFreischaltung = False
                Protokoll.WriteEntry("Precheck: Vorganposition: " & Meldung, 999)
            Catch ex As Exception
                Meldung = ASCF_AUCID & " wurde als Zuweisung für AS Bestellposition gefunden (Vorgang --> Allgemein) - Fehler beim Zugriff auf das Feld:" & ex.Message
                BGWPCHVars.Ampel = Ampel.rot
                BGWPCHVars.Grad = 2
                BGWPCHVars.FehlerFelder = True
                BGWPCHVars.KeineFreischaltung = True

                Protokoll.WriteErrorEntry("Precheck: Vorganposition: " & Meldung)
            End Try
        End If

        BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
        BGWPCHVars.DGVStatusmeldung = Meldung
        BGWPCHVars.Tabelle = "Vorganposition"
        BGWPCHVars.Counter = aNumber
        BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)
        If BW.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

        'Vorgangpositionarchiv
        '----------------------
        If ASCF_AUCID.ToUpper.StartsWith("SEL") Then
            ' Step 21 exists only when the field name starts with SEL, so without it every later
            ' step number is one lower. Only a failure is reported: a successful read of the
            ' archive field adds neither a grid row nor a log entry, and no cancellation
            ' checkpoint follows.
            aNumber += 1
            BPVorgangpositionArchiv.First()
            Try
                BGWPrecheck_Eintrag8 = DoubleNOTDBNull(BPVorgangpositionArchiv.Fields.Item(ASCF_AUCID).Value, 0)
            Catch ex As Exception
                Meldung = "Beim VorgangpositionArchiv ist kein Selektionsfeld für ASCF eingerichtet."
                BGWPCHVars.Ampel = Ampel.rot
                BGWPCHVars.Grad = 2
                BGWPCHVars.FehlerFelder = True
                BGWPCHVars.KeineFreischaltung = True

                BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
                BGWPCHVars.DGVStatusmeldung = Meldung
                BGWPCHVars.Tabelle = "Vorganpositionarchiv"
                BGWPCHVars.Counter = aNumber
                BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)

                ' The explanation is appended to Meldung after ReportProgress has already received
                ' the short text. The grid therefore shows only the first sentence, while the log
                ' gets the full explanation.
                Meldung &= vbNewLine & "Das kann normalerweise gar nicht vorkommen, denn immer wenn ein Feld in der Tabelle Vorgangposition erstellt / geändert wird, dann wird das 1:1 auch in der Tabelle VorgangpositionARCHIV übertragen." & vbNewLine
                Meldung &= "Offensichtlich gab es hier einen Fehler - Gehen Sie in den DBManager in die Feldzuweisung von Vorgangposition und speichern Sie nochmals die Werte. Danach prüfen Sie in der Tabelle VorgangpositionARCHIV, ob da die Änderungen ebenfalls eingetragen wurden."

                Protokoll.WriteErrorEntry("Precheck: Vorganpositionarchiv: " & Meldung)
            End Try
        End If
        '----------------------------------------------

        'Kontrolle der Sortierungsreihenfolge für ASOrderArticles
        '========================================================
        FBConnectToDatabase(FBcsb.ToString)
        aNumber += 1
        ' Step 22 checks the ASCFAUCID index on Vorgangposition and is always reported, green or
        ' red.
        If BPIstIndexFreigeschaltet(BPTabellenname_Auswahl.VORGANGPOSITION, "ASCFAUCID") Then
            Meldung = "Index (Sortierung Vorgangposition) für ASOrderArticles (ASCFAUCID) ist freigeschaltet."
            BGWPCHVars.Ampel = Ampel.gruen
            BGWPCHVars.Grad = 0
            BGWPCHVars.FehlerFelder = False
            BGWPCHVars.KeineFreischaltung = False
            Protokoll.WriteEntry("Precheck: Vorgangposition: " & Meldung, 999)
        Else
            Meldung = "Index (Sortierung Vorgangposition) für ASOrderArticles (ASCFAUCID) fehlt. --> Siehe Anleitung"
            BGWPCHVars.Ampel = Ampel.rot
            BGWPCHVars.Grad = 2
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = True
            Protokoll.WriteErrorEntry("Precheck: Vorgangposition: " & Meldung)
        End If

        BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
        BGWPCHVars.DGVStatusmeldung = Meldung
        BGWPCHVars.Tabelle = "Vorgangposition"
        BGWPCHVars.Counter = aNumber
        BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)
        If BW.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If
        '==================================================================

        'Kontrolle der Sortierungsreihenfolge für ASOrderArticles (ASCFAUCID)
        '====================================================================
        FBConnectToDatabase(FBcsb.ToString)
        aNumber += 1
        ' Step 23 reports only a missing archive index. As with step 21, the longer explanation
        ' goes only to the log, and no cancellation checkpoint follows this step.
        If Not BPIstIndexFreigeschaltet(BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV, "ASCFAUCID") Then
            Meldung = "Index (Sortierung Vorgangpositionarchiv) für ASOrderArticles (ASCFAUCID) fehlt."
            BGWPCHVars.Ampel = Ampel.rot
            BGWPCHVars.Grad = 2
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = True

            BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGWPCHVars.DGVStatusmeldung = Meldung
            BGWPCHVars.Tabelle = "Vorgangpositionarchiv"
            BGWPCHVars.Counter = aNumber
            BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)

            Meldung &= vbNewLine & "Das kann normalerweise gar nicht vorkommen, denn immer wenn ein Feld in der Tabelle Vorgangposition erstellt / geändert wird, dann wird das 1:1 auch in der Tabelle VorgangpositionARCHIV übertragen." & vbNewLine
            Meldung &= "Offensichtlich gab es hier einen Fehler - Gehen Sie in den DBManager in die Feldzuweisung von Vorgangposition und speichern Sie nochmals die Werte. Danach prüfen Sie in der Tabelle VorgangpositionARCHIV, ob da die Änderungen ebenfalls eingetragen wurden."

            Protokoll.WriteErrorEntry("Precheck: Vorgangpositionarchiv: " & Meldung)
        End If

        'Ansprechpartner
        '----------------

        'Rechnungsanschrift
        '-----
        aNumber += 1
        ' Steps 24 and 25 repeat the SEL prefix test and the field access test for the two
        ' Ansprechpartner field names, reading them on the first Ansprechpartner record.
        If Not AnspSelFeld_RE.ToUpper.StartsWith("SEL") Then
            Meldung = "Das Selektionsfeld für Ansprechpartner ASCF_RECHNUNGSANSCHRIFT wurde nicht zugewiesen. --> Adresse --> Allgemein"
            BGWPCHVars.Ampel = Ampel.rot
            BGWPCHVars.Grad = 2
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = True

            Protokoll.WriteErrorEntry("Precheck: Ansprechpartner: " & Meldung)
        Else
            BPArtikel.Indices("Nr").Select()
            BPAnsprechpartner.First()
            Try
                datenbankname = StringNOTDBNull(BPAnsprechpartner.Fields.Item(AnspSelFeld_RE).Text, "")
                Meldung = AnspSelFeld_RE & " als Selektionsfeld für ASCF Rechnungsanprechpartner gefunden."
                BGWPCHVars.Ampel = Ampel.gruen
                BGWPCHVars.Grad = 0
                BGWPCHVars.FehlerFelder = False
                BGWPCHVars.KeineFreischaltung = False
                Protokoll.WriteEntry("Precheck: Ansprechpartner: " & Meldung, 999)
            Catch ex As Exception
                Meldung = AnspSelFeld_RE & " wurde als Zuweisung für ASCF Rechnungsanprechpartner gefunden (Adresse --> Allgemein) - Fehler beim Zugriff auf das Feld:" & ex.Message
                BGWPCHVars.Ampel = Ampel.rot
                BGWPCHVars.Grad = 2
                BGWPCHVars.FehlerFelder = True
                BGWPCHVars.KeineFreischaltung = True

                Protokoll.WriteErrorEntry("Precheck: Ansprechpartner: " & Meldung)
            End Try
        End If

        BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
        BGWPCHVars.DGVStatusmeldung = Meldung
        BGWPCHVars.Tabelle = "Ansprechpartner"
        BGWPCHVars.Counter = aNumber
        BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)
        If BW.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

        aNumber += 1
        'Lieferanschrift
        If Not AnspSelFeld_LI.ToUpper.StartsWith("SEL") Then
            Meldung = "Das Selektionsfeld für Ansprechpartner ASCF_LIEFERANSCHRIFT wurde nicht zugewiesen. --> Adresse --> Allgemein"
            BGWPCHVars.Ampel = Ampel.rot
            BGWPCHVars.Grad = 2
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = True

            Protokoll.WriteErrorEntry("Precheck: Ansprechpartner: " & Meldung)
        Else
            BPArtikel.Indices("Nr").Select()
            BPAnsprechpartner.First()
            Try
                datenbankname = StringNOTDBNull(BPAnsprechpartner.Fields.Item(AnspSelFeld_LI).Text, "")
                Meldung = AnspSelFeld_LI & " als Selektionsfeld für ASCF Lieferanprechpartner gefunden."
                BGWPCHVars.Ampel = Ampel.gruen
                BGWPCHVars.Grad = 0
                BGWPCHVars.FehlerFelder = False
                BGWPCHVars.KeineFreischaltung = False
                Protokoll.WriteEntry("Precheck: Ansprechpartner: " & Meldung, 999)
            Catch ex As Exception
                Meldung = AnspSelFeld_LI & " wurde als Zuweisung für ASCF Lieferanprechpartner gefunden (Adresse --> Allgemein) - Fehler beim Zugriff auf das Feld:" & ex.Message
                BGWPCHVars.Ampel = Ampel.rot
                BGWPCHVars.Grad = 2
                BGWPCHVars.FehlerFelder = True
                BGWPCHVars.KeineFreischaltung = True

                Protokoll.WriteErrorEntry("Precheck: Ansprechpartner: " & Meldung)
            End Try
        End If

        BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
        BGWPCHVars.DGVStatusmeldung = Meldung
        BGWPCHVars.Tabelle = "Ansprechpartner"
        BGWPCHVars.Counter = aNumber
        BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)
        If BW.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If


        'Kontrolle der Sortierungsreihenfolge für ASCF Artikel
        '====================================================================
        FBConnectToDatabase(FBcsb.ToString)
        aNumber += 1
        ' Step 26 checks the ASCFAUCWEBKZ index on Artikel.
        If BPIstIndexFreigeschaltet(BPTabellenname_Auswahl.ARTIKEL, "ASCFAUCWEBKZ") Then
            Meldung = "Index (Sortierung Artikel) für ASCF Artikel (ASCFAUCWEBKZ) ist freigeschaltet."
            BGWPCHVars.Ampel = Ampel.gruen
            BGWPCHVars.Grad = 0
            BGWPCHVars.FehlerFelder = False
            BGWPCHVars.KeineFreischaltung = False
            Protokoll.WriteEntry("Precheck: Artikel: " & Meldung, 999)
        Else
            Meldung = "Index (Sortierung Artikel) für ASCF Artikel (ASCFAUCWEBKZ) fehlt. --> Siehe Anleitung"
            BGWPCHVars.Ampel = Ampel.rot
            BGWPCHVars.Grad = 2
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = True
            Protokoll.WriteErrorEntry("Precheck: Artikel: " & Meldung)
        End If

        BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
        BGWPCHVars.DGVStatusmeldung = Meldung
        BGWPCHVars.Tabelle = "Artikel"
        BGWPCHVars.Counter = aNumber
        BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)
        If BW.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If
        '==================================================================

        'Anzahl der eBay Bilder ermitteln
        '================================
        FBConnectToDatabase(FBcsb.ToString)
        aNumber += 1
        ' Step 27 is only informational and is always green. It reports
        ' BPAnzahl_freigeschalteter_Artikelbilder, the same count that sets the start of the
        ' picture-assignment loop further down.
        Meldung = "Insgesamt: " & BPAnzahl_freigeschalteter_Artikelbilder & " Artikelbilder sind freigeschaltet."
        BGWPCHVars.Ampel = Ampel.gruen
        BGWPCHVars.Grad = 0
        BGWPCHVars.FehlerFelder = False
        BGWPCHVars.KeineFreischaltung = False
        BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
        BGWPCHVars.DGVStatusmeldung = Meldung
        BGWPCHVars.Tabelle = "Artikel"
        BGWPCHVars.Counter = aNumber
        BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)

        Protokoll.WriteEntry("Precheck: Artikel: " & Meldung, 999)

        If BW.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

        FBConnectToDatabase(FBcsb.ToString)
        aNumber += 1
        ' Step 28. The ID index is selected and any active range is cancelled first, so a range
        ' set earlier cannot limit RecordCount. Zero articles is a blocking result.
        BPArtikel.Indices("ID").Select()
        If BPArtikel.IsRanged Then BPArtikel.CancelRange()
        einezahl = BPArtikel.RecordCount
        If einezahl > 0 Then
            Meldung = einezahl.ToString & " Artikel gefunden."
            BGWPCHVars.Ampel = Ampel.gruen
            BGWPCHVars.Grad = 0
            BGWPCHVars.FehlerFelder = False
            BGWPCHVars.KeineFreischaltung = False

            Protokoll.WriteEntry("Precheck: Artikel: " & Meldung, 999)
        Else
            Meldung = "Keinen Artikel im büro+ gefunden. (Mind 1 muss vorhanden sein!)"
            BGWPCHVars.Ampel = Ampel.rot
            BGWPCHVars.Grad = 2
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = True

            Protokoll.WriteErrorEntry("Precheck: Artikel: " & Meldung)
        End If

        BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
        BGWPCHVars.DGVStatusmeldung = Meldung
        BGWPCHVars.Tabelle = "Artikel"
        BGWPCHVars.Counter = aNumber
        BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)
        If BW.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

        FBConnectToDatabase(FBcsb.ToString)
        TestA.Clear()
        ' TestA now holds one path below CommonAppDataFolder. Both loops below go through this
        ' list, so each path costs one step for existence or creation (step 29) and one step for
        ' write access (step 30). datenbankname is reused as the loop variable.
        TestA.Add(CommonAppDataFolder & "\TEMP_ARTIKEL")

        For Each datenbankname In TestA
            aNumber += 1

            ' A missing folder is created, and that counts as green. If creation throws, the row
            ' is red and blocking and carries the exception text.
            If Not My.Computer.FileSystem.DirectoryExists(datenbankname) Then
                Try
                    My.Computer.FileSystem.CreateDirectory(datenbankname)
                    Meldung = "Temporären Ordner: " & datenbankname & " erstellt."
                    BGWPCHVars.Ampel = Ampel.gruen
                    BGWPCHVars.Grad = 0
                    BGWPCHVars.FehlerFelder = False
                    BGWPCHVars.KeineFreischaltung = False

                    Protokoll.WriteEntry("Precheck: Artikel: " & Meldung, 999)
                Catch ex As Exception
                    Meldung = "Fehler beim Erstellen vom Tempordner: " & datenbankname & " - " & ex.Message
                    BGWPCHVars.Ampel = Ampel.rot
                    BGWPCHVars.Grad = 2
                    BGWPCHVars.FehlerFelder = True
                    BGWPCHVars.KeineFreischaltung = True
                    Protokoll.WriteErrorEntry("Precheck: Artikel: " & Meldung)
                End Try

            Else
                Meldung = datenbankname & " Ordner vorhanden."
                BGWPCHVars.Ampel = Ampel.gruen
                BGWPCHVars.Grad = 0
                BGWPCHVars.FehlerFelder = False
                BGWPCHVars.KeineFreischaltung = False
                Protokoll.WriteEntry("Precheck: Artikel: " & Meldung, 999)
            End If

            BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGWPCHVars.DGVStatusmeldung = Meldung
            BGWPCHVars.Tabelle = "Artikel"
            BGWPCHVars.Counter = aNumber
            BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)
            If BW.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If

        Next

        FBConnectToDatabase(FBcsb.ToString)
        For Each datenbankname In TestA
            aNumber += 1
            ' The result of Schreibrechte_in_Ordner alone decides this step, and false is
            ' blocking.
            If Schreibrechte_in_Ordner(datenbankname) Then
                Meldung = "Schreibrecht im Tempordner " & datenbankname & " vorhanden."
                BGWPCHVars.Ampel = Ampel.gruen
                BGWPCHVars.Grad = 0
                BGWPCHVars.FehlerFelder = False
                BGWPCHVars.KeineFreischaltung = False
                Protokoll.WriteEntry("Precheck: Artikel: " & Meldung, 999)
            Else
                Meldung = "Keine Schreibrechte im Ordner " & datenbankname
                BGWPCHVars.Ampel = Ampel.rot
                BGWPCHVars.Grad = 2
                BGWPCHVars.FehlerFelder = True
                BGWPCHVars.KeineFreischaltung = True
                Protokoll.WriteErrorEntry("Precheck: Artikel: " & Meldung)
            End If

            BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGWPCHVars.DGVStatusmeldung = Meldung
            BGWPCHVars.Tabelle = "Artikel"
            BGWPCHVars.Counter = aNumber
            BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)
            If BW.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If
        Next
        '==================================================================

        'Die Selektionsfelder der Rechnungs- und Lieferadresse prüfen
        '========================================================
        aNumber += 1
        ' Steps 31 and 32 run the same SEL prefix and field access tests as steps 24 and 25, for
        ' the same two field names but under ASID wording. A bad setting therefore produces two
        ' red rows.
        If Not AnspSelFeld_RE.ToUpper.StartsWith("SEL") Then
            Meldung = "Das Selektionsfeld für Ansprechpartner ASID (Rechnungsadresse) wurde nicht zugewiesen. --> Adresse --> Allgemein"
            BGWPCHVars.Ampel = Ampel.rot
            BGWPCHVars.Grad = 2
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = True

            Protokoll.WriteErrorEntry("Precheck: Ansprechpartner: " & Meldung)
        Else
            BPAnsprechpartner.First()
            Try
                datenbankname = StringNOTDBNull(BPAnsprechpartner.Fields.Item(AnspSelFeld_RE).Text, "")
                Meldung = AnspSelFeld_RE & " als Selektionsfeld für ASID Rechnungsadresse gefunden."
                BGWPCHVars.Ampel = Ampel.gruen
                BGWPCHVars.Grad = 0
                BGWPCHVars.FehlerFelder = False
                BGWPCHVars.KeineFreischaltung = False
                Protokoll.WriteEntry("Precheck: Ansprechpartner: " & Meldung, 999)
            Catch ex As Exception
                Meldung = AnspSelFeld_RE & " wurde als Zuweisung für ASID Rechnungsadresse gefunden (Adresse --> Allgemein) - Fehler beim Zugriff auf das Feld:" & ex.Message
                BGWPCHVars.Ampel = Ampel.rot
                BGWPCHVars.Grad = 2
                BGWPCHVars.FehlerFelder = True
                BGWPCHVars.KeineFreischaltung = True
                Protokoll.WriteErrorEntry("Precheck: Ansprechpartner: " & Meldung)
            End Try
        End If

        BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
        BGWPCHVars.DGVStatusmeldung = Meldung
        BGWPCHVars.Tabelle = "Ansprechpartner"
        BGWPCHVars.Counter = aNumber
        BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)
        If BW.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

        aNumber += 1
        If Not AnspSelFeld_LI.ToUpper.StartsWith("SEL") Then
            Meldung = "Das Selektionsfeld für Ansprechpartner ASID Lieferadresse wurde nicht zugewiesen. --> Adresse --> Allgemein"
            BGWPCHVars.Ampel = Ampel.rot
            BGWPCHVars.Grad = 2
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = True

            Protokoll.WriteErrorEntry("Precheck: Ansprechpartner: " & Meldung)
        Else
            BPAnsprechpartner.First()
            Try
                datenbankname = StringNOTDBNull(BPAnsprechpartner.Fields.Item(AnspSelFeld_LI).Text, "")
                Meldung = AnspSelFeld_LI & " als Selektionsfeld für ASID Lieferadresse gefunden."
                BGWPCHVars.Ampel = Ampel.gruen
                BGWPCHVars.Grad = 0
                BGWPCHVars.FehlerFelder = False
                BGWPCHVars.KeineFreischaltung = False
                Protokoll.WriteEntry("Precheck: Ansprechpartner: " & Meldung, 999)
            Catch ex As Exception
                Meldung = AnspSelFeld_LI & " wurde als Zuweisung für ASID Lieferadresse (Adresse --> Allgemein) gefunden - Fehler beim Zugriff auf das Feld:" & ex.Message
                BGWPCHVars.Ampel = Ampel.rot
                BGWPCHVars.Grad = 2
                BGWPCHVars.FehlerFelder = True
                BGWPCHVars.KeineFreischaltung = True
                Protokoll.WriteErrorEntry("Precheck: Ansprechpartner: " & Meldung)
            End Try
        End If

        BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
        BGWPCHVars.DGVStatusmeldung = Meldung
        BGWPCHVars.Tabelle = "Ansprechpartner"
        BGWPCHVars.Counter = aNumber
        BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)
        If BW.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

        aNumber += 1
        ' Step 33 compares the two field names exactly and case-sensitively, and reports only when
        ' they are equal. Two empty names also count as equal and add another red row to the
        ' prefix failures.
        If AnspSelFeld_RE = AnspSelFeld_LI Then
            Meldung = "Die Feldzuweisung für ASCF für Rechnung- und Lieferadresse sind identisch - das darf nicht sein (Adresse --> Allgemein)"
            BGWPCHVars.Ampel = Ampel.rot
            BGWPCHVars.Grad = 2
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = True
            BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGWPCHVars.DGVStatusmeldung = Meldung
            BGWPCHVars.Tabelle = "Ansprechpartner"
            BGWPCHVars.Counter = aNumber
            BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)

            Protokoll.WriteErrorEntry("Precheck: Ansprechpartner: " & Meldung)
        End If
        If BW.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

        'Kontrolle, ob es Pflichtfeldzuweisungen ohne die Angabe einer Zuweisung gibt
        '                                       ungültige Felder, laufende Nummern
        '                                       ungültige Tabellen, doppelte Eintragungen
        '----------------------------------------------------------------------------
        '----------------------------------------------------------------------------
        'Adressen
        aNumber += 1
        ' Steps 34 to 38 each load the active DOWN assignments for one target table into a named
        ' table of FBDataset, and report only when there are none. UPPER on the stored text lets
        ' 'DOWN' and 'FALSE' match in any letter case. Feldzuweisung<>'' drops empty assignments,
        ' and because the comparison yields unknown for NULL, NULL assignments are dropped as
        ' well.
        sqlstring = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ADRESSE' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE';"
        FBFillDataset("FELDZUWEISUNGEN_ADRESSE", FBDataAdapter_FELDZUWEISUNGEN_Adresse, "", sqlstring, "", Nothing, Nothing)
        ' The count is read from the dataset table named in the FBFillDataset call. The two names
        ' must match, otherwise Tables returns Nothing and reading Rows raises an exception that
        ' ends the run as e.Error.
        einezahl = FBDataset.Tables("FELDZUWEISUNGEN_ADRESSE").Rows.Count
        If einezahl = 0 Then
            Meldung = "Es gibt keine Feldzuweisungen für den Download von Adressen (AS to büro+) - das darf nicht sein."
            BGWPCHVars.Ampel = Ampel.rot
            BGWPCHVars.Grad = 2
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = True
            BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGWPCHVars.DGVStatusmeldung = Meldung
            BGWPCHVars.Tabelle = "Adressen"
            BGWPCHVars.Counter = aNumber
            BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)

            Protokoll.WriteErrorEntry("Precheck: Adressen: " & Meldung)
        End If

        aNumber += 1
        'Anschrift_RE
        sqlstring = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSCHRIFT_RE' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE';"
        FBFillDataset("Feldzuweisungen_Anschrift_RE", FBDataAdapter_FELDZUWEISUNGEN_Anschrift_RE, "", sqlstring, "", Nothing, Nothing)
        einezahl = FBDataset.Tables("Feldzuweisungen_Anschrift_RE").Rows.Count
        If einezahl = 0 Then
            Meldung = "Es gibt keine Feldzuweisungen für den Download von Anschriften_RE (AS to büro+) - das darf nicht sein (AS to büro+)."
            BGWPCHVars.Ampel = Ampel.rot
            BGWPCHVars.Grad = 2
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = True
            BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGWPCHVars.DGVStatusmeldung = Meldung
            ' Tabelle is Adressen for all five assignment checks, so their rows share one target
            ' table name in the grid.
            BGWPCHVars.Tabelle = "Adressen"
            BGWPCHVars.Counter = aNumber
            BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)

            Protokoll.WriteErrorEntry("Precheck: Adressen: " & Meldung)
        End If

        aNumber += 1
        'Anschrift_LI
        sqlstring = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSCHRIFT_LI' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE';"
        FBFillDataset("Feldzuweisungen_Anschrift_LI", FBDataAdapter_FELDZUWEISUNGEN_Anschrift_LI, "", sqlstring, "", Nothing, Nothing)
        einezahl = FBDataset.Tables("Feldzuweisungen_Anschrift_LI").Rows.Count
        If einezahl = 0 Then
            Meldung = "Es gibt keine Feldzuweisungen für den Download von Anschriften_LI (AS to büro+) - das darf nicht sein (AS to büro+)."
            BGWPCHVars.Ampel = Ampel.rot
            BGWPCHVars.Grad = 2
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = True
            BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGWPCHVars.DGVStatusmeldung = Meldung
            BGWPCHVars.Tabelle = "Adressen"
            BGWPCHVars.Counter = aNumber
            BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)

            Protokoll.WriteErrorEntry("Precheck: Adressen: " & Meldung)
        End If

        'Ansprechpartner_RE
        aNumber += 1
        sqlstring = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSPRECHPARTNER_RE' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE';"
        FBFillDataset("Feldzuweisungen_Ansprechpartner_RE", FBDataAdapter_FELDZUWEISUNGEN_Ansprechpartner_RE, "", sqlstring, "", Nothing, Nothing)
        einezahl = FBDataset.Tables("Feldzuweisungen_Ansprechpartner_RE").Rows.Count
        If einezahl = 0 Then
            Meldung = "Es gibt keine Feldzuweisungen für den Download von Ansprechpartnern_RE (AS to büro+) - das darf nicht sein (AS to büro+)."
            BGWPCHVars.Ampel = Ampel.rot
            BGWPCHVars.Grad = 2
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = True
            BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGWPCHVars.DGVStatusmeldung = Meldung
            BGWPCHVars.Tabelle = "Adressen"
            BGWPCHVars.Counter = aNumber
            BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)

            Protokoll.WriteErrorEntry("Precheck: Adressen: " & Meldung)
        End If

        'Ansprechpartner_LI
        aNumber += 1
        sqlstring = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='ANSPRECHPARTNER_LI' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE';"
        FBFillDataset("Feldzuweisungen_Ansprechpartner_LI", FBDataAdapter_FELDZUWEISUNGEN_Ansprechpartner_LI, "", sqlstring, "", Nothing, Nothing)
        einezahl = FBDataset.Tables("Feldzuweisungen_Ansprechpartner_LI").Rows.Count
        If einezahl = 0 Then
            Meldung = "Es gibt keine Feldzuweisungen für den Download von Ansprechpartnern_LI (AS to büro+) - das darf nicht sein (AS to büro+)."
            BGWPCHVars.Ampel = Ampel.rot
            BGWPCHVars.Grad = 2
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = True
            BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGWPCHVars.DGVStatusmeldung = Meldung
            BGWPCHVars.Tabelle = "Adressen"
            BGWPCHVars.Counter = aNumber
            BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)

            Protokoll.WriteErrorEntry("Precheck: Adressen: " & Meldung)
        End If

        ' Step 39 runs only when the shipping-status option is on. Otherwise only a log entry is
        ' written and no row appears.
        aNumber += 1
        'Vorgangart für die Versanderkennung
        If Versandstatus Then
            ' The configured process type must be a key of BPVorgangarten_Hash. The default 0 from
            ' the conversion passes only if 0 is itself a key.
            If Not BPVorgangarten_Hash.ContainsKey(Versandvorgangart) Then
                Meldung = "Die Vorgangart, nach der im Vorgangarchiv bzgl. Versandstatus gesucht werden soll existiert nicht (Einstellungen -> Vorgang ->Versand)"
                BGWPCHVars.Ampel = Ampel.rot
                BGWPCHVars.Grad = 2
                BGWPCHVars.FehlerFelder = True
                BGWPCHVars.KeineFreischaltung = True
                Protokoll.WriteErrorEntry("Precheck: Vorgang-Versand: " & Meldung)
            Else
                Meldung = "Die Vorgangart zur Prüfung des Versandstatus wurde gefunden."
                BGWPCHVars.Ampel = Ampel.gruen
                BGWPCHVars.Grad = 0
                BGWPCHVars.FehlerFelder = False
                BGWPCHVars.KeineFreischaltung = False
                Protokoll.WriteEntry("Precheck: Vorgang-Versand: " & Meldung, 999)
            End If
            BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGWPCHVars.DGVStatusmeldung = Meldung
            BGWPCHVars.Tabelle = "Vorgang-Versand"
            BGWPCHVars.Counter = aNumber
            BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)

        Else
            Protokoll.WriteEntry("Der Versandstatus soll nicht geprüft werden.", 999)
        End If

        ' Steps 40 to 45 look for assignments to numbered BP fields beyond the number that is
        ' enabled. Each loop runs from the enabled count plus one up to 30: with 4 enabled
        ' pictures it queries 5 to 30, and with 30 or more the body never runs. Every hit is red
        ' and blocking, all hits of one loop share one step number, and none of these loops checks
        ' for cancellation.
        aNumber += 1
        For iZ = BPAnzahl_freigeschalteter_Artikelbilder + 1 To 30
            ' The pattern has % on both sides, so the number may appear anywhere in the
            ' upper-cased assignment text. A non-empty Feldname from FBGetOneStringValue counts as
            ' a hit.
            sqlstring = "select Feldname from feldzuweisungen where upper(feldzuweisungen.FELDZUWEISUNG) like '%ARTIKEL.BILD" & iZ.ToString & "%';"
            datenbankname = FBGetOneStringValue(sqlstring, "", Nothing)
            If datenbankname <> "" Then
                Meldung = "Es gibt eine Feldzuweisung für das Artikelbild Nummer: " & iZ.ToString & " (" & datenbankname & ") obwohl es dieses Bild im büro+ nicht gibt."
                BGWPCHVars.Ampel = Ampel.rot
                BGWPCHVars.Grad = 2
                BGWPCHVars.FehlerFelder = True
                BGWPCHVars.KeineFreischaltung = True

                Protokoll.WriteErrorEntry("Precheck: Bildzuweisung: " & Meldung)
                BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
                BGWPCHVars.DGVStatusmeldung = Meldung
                BGWPCHVars.Tabelle = "Artikel"
                BGWPCHVars.Counter = aNumber
                BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)
            End If
        Next

        aNumber += 1
        For iZ = BPAnzahl_Freigeschalteter_Rabattgruppen + 1 To 30
            ' In LIKE, each underscore matches any single character. So '%__RAB3%' matches any
            ' assignment text that has at least two characters before RAB3.
            sqlstring = "select Feldname from feldzuweisungen where upper(feldzuweisungen.FELDZUWEISUNG) like '%__RAB" & iZ.ToString & "%';"
            datenbankname = FBGetOneStringValue(sqlstring, "", Nothing)
            If datenbankname <> "" Then
                Meldung = "Es gibt eine Feldzuweisung für VK Preisrabatt Nummer: " & iZ.ToString & " (" & datenbankname & ") obwohl es diese Rabattgruppe im büro+ nicht gibt."
                BGWPCHVars.Ampel = Ampel.rot
                BGWPCHVars.Grad = 2
                BGWPCHVars.FehlerFelder = True
                BGWPCHVars.KeineFreischaltung = True

                Protokoll.WriteErrorEntry("Precheck: Rabattgruppe: " & Meldung)

                BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
                BGWPCHVars.DGVStatusmeldung = Meldung
                BGWPCHVars.Tabelle = "Artikel"
                BGWPCHVars.Counter = aNumber
                BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)

            End If
        Next


        aNumber += 1
        For iZ = BPAnzahl_freigeschalteter_Preise + 1 To 30
            sqlstring = "select Feldname from feldzuweisungen where upper(feldzuweisungen.FELDZUWEISUNG) like '%ARTIKEL.VK" & iZ.ToString & "%';"
            datenbankname = FBGetOneStringValue(sqlstring, "", Nothing)
            If datenbankname <> "" Then
                Meldung = "Es gibt eine Feldzuweisung für VK Preis Nummer: " & iZ.ToString & " (" & datenbankname & ") obwohl es diese Preisgruppe im büro+ nicht gibt."
                BGWPCHVars.Ampel = Ampel.rot
                BGWPCHVars.Grad = 2
                BGWPCHVars.FehlerFelder = True
                BGWPCHVars.KeineFreischaltung = True

                Protokoll.WriteErrorEntry("Precheck: Preisgruppe: " & Meldung)
                BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
                BGWPCHVars.DGVStatusmeldung = Meldung
                BGWPCHVars.Tabelle = "Artikel"
                BGWPCHVars.Counter = aNumber
                BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)

            End If
        Next

        aNumber += 1
        For iZ = BPAnzahl_freigeschalteter_Artikelbezeichnungen + 1 To 30
            sqlstring = "select Feldname from feldzuweisungen where upper(feldzuweisungen.FELDZUWEISUNG) like '%ARTIKEL.BEZ" & iZ.ToString & "%';"
            datenbankname = FBGetOneStringValue(sqlstring, "", Nothing)
            If datenbankname <> "" Then
                Meldung = "Es gibt eine Feldzuweisung für die Bezeichnung Nummer: " & iZ.ToString & " (" & datenbankname & ") obwohl es diese Bezeichnung im büro+ nicht gibt."
                BGWPCHVars.Ampel = Ampel.rot
                BGWPCHVars.Grad = 2
                BGWPCHVars.FehlerFelder = True
                BGWPCHVars.KeineFreischaltung = True

                Protokoll.WriteErrorEntry("Precheck: Bezeichnung: " & Meldung)
                BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
                BGWPCHVars.DGVStatusmeldung = Meldung
                BGWPCHVars.Tabelle = "Artikel"
                BGWPCHVars.Counter = aNumber
                BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)

            End If
        Next

        aNumber += 1
        For iZ = BPAnzahl_freigeschalteter_Artikelvarianten + 1 To 30
            ' This loop and the next both start after the variant count. Unlike the four loops
            ' before them, they also skip inactive assignments.
            sqlstring = "select Feldname from feldzuweisungen where upper(feldzuweisungen.FELDZUWEISUNG) like '%ARTIKEL_MANDANT_ARTAP" & iZ.ToString & "%' and upper(inaktiv)='FALSE';"
            datenbankname = FBGetOneStringValue(sqlstring, "", Nothing)
            If datenbankname <> "" Then
                Meldung = "Es gibt eine Feldzuweisung für die Ausprägung Nummer: " & iZ.ToString & " (" & datenbankname & ") obwohl es diese Ausprägung im büro+ nicht gibt."
                BGWPCHVars.Ampel = Ampel.rot
                BGWPCHVars.Grad = 2
                BGWPCHVars.FehlerFelder = True
                BGWPCHVars.KeineFreischaltung = True

                Protokoll.WriteErrorEntry("Precheck: Artikelausprägung: " & Meldung)
                BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
                BGWPCHVars.DGVStatusmeldung = Meldung
                BGWPCHVars.Tabelle = "Artikel"
                BGWPCHVars.Counter = aNumber
                BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)

            End If
        Next

        aNumber += 1
        For iZ = BPAnzahl_freigeschalteter_Artikelvarianten + 1 To 30
            sqlstring = "select Feldname from feldzuweisungen where upper(feldzuweisungen.FELDZUWEISUNG) like '%ARTIKEL.ArtAusPVarBez" & iZ.ToString & "%' and upper(inaktiv)='FALSE';"
            datenbankname = FBGetOneStringValue(sqlstring, "", Nothing)
            If datenbankname <> "" Then
                Meldung = "Es gibt eine Feldzuweisung für die Variante Nummer: " & iZ.ToString & " (" & datenbankname & ") obwohl es diese Variante im büro+ nicht gibt."
                BGWPCHVars.Ampel = Ampel.rot
                BGWPCHVars.Grad = 2
                BGWPCHVars.FehlerFelder = True
                BGWPCHVars.KeineFreischaltung = True

                Protokoll.WriteErrorEntry("Precheck: Artikelvariante: " & Meldung)
                BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
                BGWPCHVars.DGVStatusmeldung = Meldung
                BGWPCHVars.Tabelle = "Artikel"
                BGWPCHVars.Counter = aNumber
                BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)

            End If
        Next

        ' The manufacturer checks have no step of their own and report with the step number of the
        ' last loop. Whether the value is empty and whether it contains <STANDARD> (in any case)
        ' are separate tests, so an empty value produces only the first red row.
        sqlstring = "Select Feldzuweisung from Feldzuweisungen where Feldname='ASCF_MANUFACTURER'"
        datenbankname = FBGetOneStringValue(sqlstring, "", Nothing)
        If datenbankname = "" Then
            Meldung = "Keine Feldzuweisung für Standard Herstellername gefunden (Artikel --> Upload --> ASCF_MANUFACTURER)"
            BGWPCHVars.Ampel = Ampel.rot
            BGWPCHVars.Grad = 2
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = True

            Protokoll.WriteErrorEntry("Precheck: Herstellername: " & Meldung)

            BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGWPCHVars.DGVStatusmeldung = Meldung
            BGWPCHVars.Tabelle = "Herstellername"
            BGWPCHVars.Counter = aNumber

            BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)
            If BW.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If

        End If
        ' A value that still contains the <STANDARD> placeholder counts as unset and is blocking.
        If datenbankname.ToUpper.Contains("<STANDARD>") Then
            Meldung = "Bei der Feldzuweisung für den Standard Herstellername ist keine gültige Zuweisung vorhanden. (<STANDARD> bei der Feldzuweisung muss eine gültige Herstellerbezeichnung sein) " &
                     "Artikel --> Upload --> ASCF_MANUFACTURER"
            BGWPCHVars.Ampel = Ampel.rot
            BGWPCHVars.Grad = 2
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = True

            Protokoll.WriteErrorEntry("Precheck: Herstellername: " & Meldung)

            BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGWPCHVars.DGVStatusmeldung = Meldung
            BGWPCHVars.Tabelle = "Herstellername"
            BGWPCHVars.Counter = aNumber
            BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)
            If BW.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If

        End If

        '===================================================================
        FBConnectToDatabase(FBcsb.ToString)
        aNumber += 1
        ' Step 46. The return value of ASDatenbankOeffnen alone decides this step, and a failure
        ' is blocking. The StockItem count at the end of the method runs over a separate
        ' connection object passed to FBGetRecordcount.
        If ASDatenbankOeffnen() Then
            Meldung = "Verbindung zur byzo FirebirdSQL Datenbank erfolgreich hergestellt."
            BGWPCHVars.Ampel = Ampel.gruen
            BGWPCHVars.Grad = 0
            BGWPCHVars.FehlerFelder = False
            BGWPCHVars.KeineFreischaltung = False
            Protokoll.WriteEntry("Precheck: FBSQL-byzo Zugriff: " & Meldung, 999)
        Else
            Meldung = "Keine Verbindung zur Firebird Datenbank von byzo möglich."
            BGWPCHVars.Ampel = Ampel.rot
            BGWPCHVars.Grad = 2
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = True
            Protokoll.WriteErrorEntry("Precheck: FBSQL-byzo Zugriff: " & Meldung)
        End If

        BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
        BGWPCHVars.DGVStatusmeldung = Meldung
        BGWPCHVars.Tabelle = "FB-DB"
        BGWPCHVars.Counter = aNumber
        BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)

        If BW.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

        'Prüfen, ob die Bilderdaten aus byzo vorhanden sind
        '==================================================
        aNumber += 1
        ' Step 47. Directory.Exists returns false for an empty path, so an unset picture path
        ' parameter gives a red, blocking row.
        If IO.Directory.Exists(Artikel_Bildpfad) Then
            Meldung = "Bilderpfad von byzo existiert."
            BGWPCHVars.Ampel = Ampel.gruen
            BGWPCHVars.Grad = 0
            BGWPCHVars.FehlerFelder = False
            BGWPCHVars.KeineFreischaltung = False

            Protokoll.WriteEntry("Precheck: Bilderpfad: " & Meldung, 999)
        Else
            Meldung = "Bilderpfad vom byzo existiert nicht (Artikel --> Bilder)"
            BGWPCHVars.Ampel = Ampel.rot
            BGWPCHVars.Grad = 2
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = True

            Protokoll.WriteErrorEntry("Precheck: Bilderpfad: " & Meldung)
        End If

        BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
        BGWPCHVars.DGVStatusmeldung = Meldung
        BGWPCHVars.Tabelle = "Bilder"
        BGWPCHVars.Counter = aNumber
        BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)

        If BW.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

        ' The write test runs only for an existing path and reuses step 47, so the grid can show
        ' two rows with that step number.
        If IO.Directory.Exists(Artikel_Bildpfad) Then
            If Schreibrechte_in_Ordner(Artikel_Bildpfad) Then
                Meldung = "Schreibrechte im Bilderpfad von byzo vorhanden."
                BGWPCHVars.Ampel = Ampel.gruen
                BGWPCHVars.Grad = 0
                BGWPCHVars.FehlerFelder = False
                BGWPCHVars.KeineFreischaltung = False
                Protokoll.WriteEntry("Precheck: Bilderpfad: " & Meldung, 999)
            Else
                Meldung = "Keine Schreibrechte im Bilderpfad vom byzo vorhanden!"
                BGWPCHVars.Ampel = Ampel.rot
                BGWPCHVars.Grad = 2
                BGWPCHVars.FehlerFelder = True
                BGWPCHVars.KeineFreischaltung = True

                Protokoll.WriteErrorEntry("Precheck: Bilderpfad: " & Meldung)
            End If
            BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGWPCHVars.DGVStatusmeldung = Meldung
            BGWPCHVars.Tabelle = "Bilder"
            BGWPCHVars.Counter = aNumber
            BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)

            If BW.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        aNumber += 1
        ' Step 48 normalises the path before the suffix test. Example: "d:\Bilder\web  " becomes
        ' "D:\BILDER\WEB" and passes. A mismatch is only a yellow warning, and unlike the green
        ' branch it writes nothing to the log.
        Artikel_Bildpfad = Artikel_Bildpfad.ToUpper.Trim
        If Not Artikel_Bildpfad.EndsWith("\WEB") Then
            Meldung = "Der Bilderpfad endet nicht mit \WEB - bitte sicherstellen, dass auch der richtige Pfad angesprochen wird!"
            ' Grad 1 is a warning only. FehlerFelder turns the light yellow, and
            ' KeineFreischaltung is not set.
            BGWPCHVars.Ampel = Ampel.gelb
            BGWPCHVars.Grad = 1
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = False
            BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGWPCHVars.DGVStatusmeldung = Meldung

        Else
            Meldung = "Der Bilderpfad scheint in Ordnung zu sein."

            BGWPCHVars.Ampel = Ampel.gruen
            BGWPCHVars.Grad = 0
            BGWPCHVars.FehlerFelder = False
            BGWPCHVars.KeineFreischaltung = False

            Protokoll.WriteEntry("Precheck: Bilder: " & Meldung, 999)
        End If
        BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
        BGWPCHVars.DGVStatusmeldung = Meldung
        BGWPCHVars.Tabelle = "Bilder"
        BGWPCHVars.Counter = aNumber
        BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)
        If BW.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

        FBConnectToDatabase(FBcsb.ToString)
        ' Each assignment with Pflicht TRUE is one step. Three tests (empty assignment, INAKTIV,
        ' FELDNOUPDATE) can each report separately for the same row. An exception inside the loop,
        ' for example from a column name not present in the table, is caught and logged, but it
        ' produces no grid row and does not change the summary.
        sqlstring = "Select * from Feldzuweisungen where UPPER(Pflicht)='TRUE';"
        FBFillDataset("Feldzuweisungen", FBDataAdapter_FELDZUWEISUNGEN, "", sqlstring, "", Nothing, Nothing)
        Try
            For Each pflichtdatensatz As DataRow In FBDataset.Tables("Feldzuweisungen").Rows
                aNumber += 1
                ' The value is trimmed after the DBNull default is applied, so DBNull, an empty
                ' string and whitespace all count as a missing assignment.
                If StringNOTDBNull(pflichtdatensatz.Item("Feldzuweisung"), "").Trim = "" Then
                    Meldung = "Keine Feldzuweisung gefunden beim Feld: " & StringNOTDBNull(pflichtdatensatz.Item("Feldname"), "") &
                        " aus der Tabelle: " & StringNOTDBNull(pflichtdatensatz.Item("Zieltabelle"), "") &
                        "(" & StringNOTDBNull(pflichtdatensatz.Item("Quelltabelle"), "") & ")"

                    BGWPCHVars.Ampel = Ampel.rot
                    BGWPCHVars.Grad = 2
                    BGWPCHVars.FehlerFelder = True
                    BGWPCHVars.KeineFreischaltung = True
                    BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
                    BGWPCHVars.DGVStatusmeldung = Meldung
                    BGWPCHVars.Tabelle = "Tabellenfelder"
                    BGWPCHVars.Counter = aNumber
                    BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)

                    Protokoll.WriteErrorEntry("Precheck: Tabellenfelder: " & Meldung)
                    If BW.CancellationPending Then
                        e.Cancel = True
                        Exit Sub
                    End If

                End If
                ' BooleanNotDBnull defaults to False, so a DBNull in INAKTIV or FELDNOUPDATE
                ' counts as active and updatable and raises no error.
                If BooleanNotDBnull(pflichtdatensatz.Item("INAKTIV"), False) Then
                    Meldung = "Die Pflichtzuweisung: " & StringNOTDBNull(pflichtdatensatz.Item("Feldname"), "") &
                        " aus der Tabelle: " & StringNOTDBNull(pflichtdatensatz.Item("Zieltabelle"), "") &
                        "(" & StringNOTDBNull(pflichtdatensatz.Item("Quelltabelle"), "") & ") steht auf 'inaktiv' - das darf nicht sein!"

                    BGWPCHVars.Ampel = Ampel.rot
                    BGWPCHVars.Grad = 2
                    BGWPCHVars.FehlerFelder = True
                    BGWPCHVars.KeineFreischaltung = True
                    BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
                    BGWPCHVars.DGVStatusmeldung = Meldung
                    BGWPCHVars.Tabelle = "Tabellenfelder"
                    BGWPCHVars.Counter = aNumber
                    BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)

                    Protokoll.WriteErrorEntry("Precheck: Tabellenfelder: " & Meldung)

                    If BW.CancellationPending Then
                        e.Cancel = True
                        Exit Sub
                    End If

                End If
                If BooleanNotDBnull(pflichtdatensatz.Item("FELDNOUPDATE"), False) Then
                    Meldung = "Die Pflichtzuweisung: " & StringNOTDBNull(pflichtdatensatz.Item("Feldname"), "") &
                        " aus der Tabelle: " & StringNOTDBNull(pflichtdatensatz.Item("Zieltabelle"), "") &
                        "(" & StringNOTDBNull(pflichtdatensatz.Item("Quelltabelle"), "") & ") steht auf 'nicht aktualisieren' - das darf nicht sein!"
                    BGWPCHVars.Ampel = Ampel.rot
                    BGWPCHVars.Grad = 2
                    BGWPCHVars.FehlerFelder = True
                    BGWPCHVars.KeineFreischaltung = True
                    BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
                    BGWPCHVars.DGVStatusmeldung = Meldung
                    BGWPCHVars.Tabelle = "Tabellenfelder"
                    BGWPCHVars.Counter = aNumber
                    BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)

                    Protokoll.WriteErrorEntry("Precheck: Tabellenfelder: " & Meldung)

                    If BW.CancellationPending Then
                        e.Cancel = True
                        Exit Sub
                    End If

                End If
            Next
        Catch ex As Exception
            Meldung = "Da stimmt was nicht beim Versuch die Pflichtfelder der Feldzuweisung auszulesen."
            Meldung &= vbNewLine & ex.Message
            BGWPCHVars.Ampel = Ampel.rot
            BGWPCHVars.Grad = 2
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = True

            Protokoll.WriteErrorEntry("Precheck: Feldzuweisung: " & Meldung)
        End Try
        '==================================================================
        einezahl = FBGetRecordcount("""StockItem""", "SELECT * from ""StockItem"" where char_length(""RefCode"")=0 or ""RefCode"" is null;", FB_CON_byzo)
        ' Counts StockItem rows whose RefCode is empty or NULL. Any positive count is only a
        ' warning (Grad 1, KeineFreischaltung false), and both outcomes go to the log through
        ' WriteEntry. This step does not increment the counter, so it reports with the last
        ' mandatory-assignment step, or with step 48 if there are no such rows.
        If einezahl > 0 Then
            Meldung = "Es gibt im byzo Artikel, die keine Lagerhaltungsnummer (Artikelnummer) haben - diese Artikel können nicht zugewiesen werden!"
            BGWPCHVars.Ampel = Ampel.gelb
            BGWPCHVars.Grad = 1
            BGWPCHVars.FehlerFelder = True
            BGWPCHVars.KeineFreischaltung = False
            BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGWPCHVars.DGVStatusmeldung = Meldung

        Else
            Meldung = "Alle Artikel im byzo haben auch eine Lagerhaltungsnummer."
            BGWPCHVars.Ampel = Ampel.gruen
            BGWPCHVars.Grad = 0
            BGWPCHVars.FehlerFelder = False
            BGWPCHVars.KeineFreischaltung = False
        End If
        Protokoll.WriteEntry("Precheck: Artikel: " & Meldung, 999)

        BGWPCHVars.Art = BGWProgressArt.DGVSTATUSMELDUNG
        BGWPCHVars.DGVStatusmeldung = Meldung
        BGWPCHVars.Tabelle = "Artikel"
        BGWPCHVars.Counter = aNumber
        BW.ReportProgress(CInt(BGWPCHVars.Counter * 100 / MaximaleAnzahlAuszuführendeSchritte), BGWPCHVars)
        If BW.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

        ' Result 100 is the only value the completion handler accepts as a finished run. Every
        ' early Exit Sub above sets e.Cancel instead and leaves Result unset.
        e.Result = 100

    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork ends and sets the status that ends the check button's
    ''' wait loop. The order of the tests matters: BackgroundWorker's Result property throws when
    ''' the run failed with an exception or was cancelled. So Error is examined first, then
    ''' Cancelled, and Result only last.
    ''' </summary>
    Private Sub BGWPrecheck_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGWPrecheck.RunWorkerCompleted
        ' Message, stack trace, source and any inner exception are written to the log and shown
        ' together in one dialog. The run then counts as aborted.
        If Not e.Error Is Nothing Then
            Meldung = "Ein Fehler ist bei Voraussetzungen prüfen aufgetreten. Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex."
            Meldung &= vbNewLine
            Meldung &= "Message: " & e.Error.Message & vbNewLine
            Meldung &= "Stacktrace: " & e.Error.StackTrace.ToString() & vbNewLine
            Meldung &= "Source: " & e.Error.Source & vbNewLine
            If Not IsNothing(e.Error.InnerException) Then
                Meldung &= "InnerException: " & e.Error.InnerException.ToString() & vbNewLine
            End If

            Protokoll.WriteErrorEntry("BGWPrecheck: " & Meldung)
            BGWPrecheck_Status = BGW_Status.ABBRUCH
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        If e.Cancelled Then
            Protokoll.WriteEntry("BGWPrecheck: ABBRUCH", 999)
            BGWPrecheck_Status = BGW_Status.ABBRUCH
        Else
            ' Only the exact value 100 set at the end of DoWork marks the run FERTIG. Any other
            ' result is shown as an error and treated as an abort.
            If CType(e.Result, Integer) = 100 Then
                Protokoll.WriteEntry("BGWPrecheck: FERTIG", 999)
                PBarFortschritt.Visible = False
                BGWPrecheck_Status = BGW_Status.FERTIG
                Try
                    ' Sorts on the Grad column, descending. Any exception from the sort is
                    ' swallowed, and the rows then stay in the order they arrived.
                    DGVBPCheck.Sort(DGVBPCheck.Columns("Grad"), System.ComponentModel.ListSortDirection.Descending)
                Catch ex As Exception

                End Try
            Else
                Meldung = "Ein Fehler ist bei Voraussetzungen prüfen aufgetreten. Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex."
                MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                BGWPrecheck_Status = BGW_Status.ABBRUCH
            End If

        End If
    End Sub

    ''' <summary>
    ''' Close goes through FormClosing, which refuses to close while the worker is busy.
    ''' </summary>
    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Close()
    End Sub

    ''' <summary>
    ''' Each click both counts toward the wait loop's escape and asks the worker to stop. The worker
    ''' stops only at its next CancellationPending checkpoint, so work between checkpoints, such as
    ''' the numbered-field loops, first runs to its end. A fourth click before the worker stops ends
    ''' the check button's loop with the status still LAEUFT, and the run is shown as ABBRUCH.
    ''' </summary>
    Private Sub cmdAbbruch_Click(sender As Object, e As EventArgs) Handles cmdAbbruch.Click
        Abbruch_Angefordert_Counter += 1
        If BGWPrecheck.IsBusy Then BGWPrecheck.CancelAsync()

    End Sub

End Class
