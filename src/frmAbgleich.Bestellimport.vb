' Imports web orders into the accounting side as processes ("Vorgang") and process positions, in
' three passes run on a background worker. The first pass creates a process for each open order in
' apOrders. The second creates a position for each transaction. The third adds up to eight
' configured special article numbers to every open order. BRARENO acts as the transfer ledger: a
' successful step inserts a row keyed by order ID, transaction ID or order ID plus slot marker,
' and each pass's query excludes rows already recorded there, so a later run retries only what is
' still missing. The worker reports through one reused BGWProgress object, and
' BGWDown_Order_ProgressChanged on the UI thread turns each report into a label and progress bar
' update or a coloured status row.
Imports PureComponents.EntrySet
Imports combit.ListLabel19
Imports System.Data
Imports FirebirdSql.Data.FirebirdClient
Imports System.Net.Mail
Imports System.ComponentModel
Imports System.Net.FtpWebRequest
Imports System.Net.FtpWebResponse
Imports BrareNo.mdlGlobal
Imports BrareNo.mdlAllgemein
Imports BrareNo.mdlFBDatenbank

Partial Public Class frmAbgleich
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the worker thread and reports all UI changes through ReportProgress. Each pass can
    ''' end early by a GoTo to the next pass when its query returns no rows. Cancellation is checked
    ''' before each loop and after every row, and returns at once with e.Cancel set. In that case
    ''' e.Result stays unset, so a value of 100 only appears when all three passes have run to the
    ''' end.
    ''' </summary>
    Private Sub BGWDown_Order_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BGWDown_Order.DoWork

        Dim sqlFeldzuweisung As String = ""
        Dim sql As String = ""
        ' Get the BackgroundWorker that raised this event.
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)
        '
        Dim row As DataRow
        Dim rowpos As DataRow
        Dim rowsonderart As DataRow
        Dim progress As BGWProgress
        Dim result As String
        Dim resultpos As String
        Dim ressonderart As String
        ' Records whether the order pass has already loaded the field mapping tables. The position
        ' pass reloads them only when this is still False, which happens when the order pass was
        ' skipped because it found no orders.
        Dim m_Binnen_AuftragsHinzufuegen As Boolean
        Dim datensaetze As Integer
        Dim anzahlgefunden As Integer
        Dim maxID As Long
        Dim artnr As String
        Dim artmenge As String
        Dim artpreis As String
        '
        progress = New BGWProgress
        '
        result = ""
        resultpos = ""
        m_Binnen_AuftragsHinzufuegen = False
        datensaetze = 0
        anzahlgefunden = 0
        maxID = 0
        ' ==================================================================================================
        ' Start Download Bestellungen
        ' ==================================================================================================
        progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        progress.Counter = 0
        progress.Rekordanzahl = 0
        '
        progress.Labeltext = "Bestellungen..."
        worker.ReportProgress(0, progress)
        '
        '-----------------------------------------------------------------------
        ' Alle bislang noch nicht hinzugefügten offenen Bestellungen holen 
        '-----------------------------------------------------------------------
        sql = "SELECT "
        sql = sql & " ""apOrders"".""ID"" as apOrders_ID,
" ' immer ID für interne Verknüpfungen
        sql = sql & " ""apOrders"".""AppShipped"" as aporders_appshipped,
"
        sql = sql & " ""apOrders"".""Archived"" as aporders_archived, 
"
        sql = sql & " ""apOrders"".""IsCanceled"" as aporders_iscanceled, 
"
        sql = sql & " ""BRARENO"".""ASORDERID"" as BRARENO_ASORDERID,
"
        sql = sql & " ""BRARENO"".""ASCFREFERENCE"" as BRARENO_ASCFREFERENCE,
"
        sql = sql & " ""BRARENO"".""CHANGETIME"" as BRARENO_CHANGETIME
"
        sql = sql & " FROM"
        sql = sql & " ""apOrders"""
        ' The left join plus the "ASORDERID is null" test below keeps only orders that have no
        ' BRARENO row yet, so each order is handed on at most until a ledger row is written for
        ' it.
        sql = sql & " LEFT OUTER JOIN ""BRARENO"" ON (""apOrders"".""ID"" = ""BRARENO"".""ASORDERID"" )
"
        sql = sql & " where ("
        sql = sql & " (""BRARENO"".""ASORDERID"" is null) AND 
"
        ' Each status flag counts as "not set" when it is 0 or NULL, so orders whose flags were
        ' never filled in still qualify as open.
        sql = sql & " (""apOrders"".""AppShipped""=0 or ""apOrders"".""AppShipped"" IS NULL) AND 
"

        sql = sql & " (""apOrders"".""Archived""=0 or ""apOrders"".""Archived"" IS NULL) AND 
"

        sql = sql & " (""apOrders"".""IsCanceled""=0 or ""apOrders"".""IsCanceled"" IS NULL)  
"
        sql = sql & " );"
        '
        Meldung = "SQLAbfrage für Bestellungen" & vbNewLine & sql
        Protokoll.WriteEntry(Meldung, 10)
        '
        FBFillDataset("ASNEUBESTELLUNG", FBDataAdapter_ASNeubestellung, "", sql, "", FB_CON_byzo, Nothing)
        '
        Meldung = "Offene Bestellungen wurden in Dataset eingelesen."
        Protokoll.WriteEntry(Meldung, 10)
        ' With no new orders the whole creation region is skipped. The flag stays False, so the
        ' mapping tables are loaded before the position pass instead.
        If FBDataset.Tables("ASNEUBESTELLUNG").Rows.Count = 0 Then
            '
            '-------------------------------------------------------------------
            ' keine ältere Order mehr gefunden - nix wie weg hier
            '-------------------------------------------------------------------
            Meldung = "Keine neuen Bestellungen gefunden, die nicht schon zugewiesen wurden."
            '
            Protokoll.WriteEntryProcedure(Meldung, 999)
            progress.Art = BGWProgressArt.DGVSTATUSMELDUNG
            progress.DGVStatusmeldung = Meldung
            worker.ReportProgress(0, progress)
            ' Jumps past the mapping load and the order loop straight to the position pass.
            GoTo bgwDoWork_Order_Positionen
        End If
        ' Cancellation.
        If worker.CancellationPending Then
            ' Indicate that the task was canceled.
            e.Cancel = True
            ' Notice that we do not return e.Result.
            Return
        End If
        '
        '-----------------------------------------------------------------------
        ' alles prüfen und falls ok anlegen
        '-----------------------------------------------------------------------
        ' Wenn keine Bestellung über diese Schnittstelle zugewiesen, dann neu anlegen
        '-----------------------------------------------------------------------
        ' Bestellungen als Vorgänge anlegen (Firma etc.)
        '-----------------------------------------------------------------------

#Region "Anlegen des Vorgangs in BUHA"

        '--------------------------------------------------------------------
        ' Datentara neu holen...Feldzuweisungen für Vorgang und Vorgangpos
        '--------------------------------------------------------------------
        sqlFeldzuweisung = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='VORGANG' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' " _
            & " and invisible=0 order by feldname;"
        ' Active, download-direction, visible mappings with a non-empty assignment for the VORGANG
        ' target are loaded into FBDataset, ordered by field name. The same is then done for
        ' VORGANGPOSITION. Both are filled before the first order is processed.
        FBFillDataset("FELDZUWEISUNGEN_VORGANG", FBDataAdapter_FELDZUWEISUNGEN_Vorgang, "", sqlFeldzuweisung, "", Nothing, Nothing)
        '
        sqlFeldzuweisung = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='VORGANGPOSITION' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE'" _
            & " and invisible=0 order by feldname;"
        FBFillDataset("Feldzuweisungen_VORGANGPOSITION", FBDataADapter_Feldzuweisungen_VORGANGPOSITION, "", sqlFeldzuweisung, "", Nothing, Nothing)
        ' Marks the mapping tables as loaded so the position pass does not fetch them a second
        ' time.
        m_Binnen_AuftragsHinzufuegen = True

        datensaetze = FBDataset.Tables("ASNEUBESTELLUNG").Rows.Count
        anzahlgefunden = 0
        progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        progress.Counter = anzahlgefunden
        progress.Rekordanzahl = datensaetze
        progress.Labeltext = "Bestellung:"
        ' datensaetze is above zero here because the empty case already branched away, so the
        ' division is safe. The "/" operator yields a Double and CInt rounds it, for example 3 of
        ' 7 done gives 300/7 = 42.86, shown as 43.
        worker.ReportProgress(CInt(anzahlgefunden * 100 / datensaetze), progress)
        '
        For Each row In FBDataset.Tables("ASNEUBESTELLUNG").Rows
            '-------------------------------------------------------------------
            ' Gibt es eine Zuweisung und wenn Bestellung in BuHa, dann Vorgang
            ' dort bearbeiten. Format BestellNr;vorgang_id
            '-------------------------------------------------------------------
            Try
                ' Any exception from creating the process is mapped to "-1". One failing order is
                ' then reported like any other failure and does not stop the loop.
                result = BPVorgang_Anlegen(row("apOrders_ID"))
            Catch ex As Exception
                result = "-1"
            End Try


            '
            Select Case result
                ' A failure writes no BRARENO row, so the same order is selected again on the next
                ' run.
                Case "-1", ""
                    '
                    Meldung = "Ein Fehler ist aufgetreten beim Versuch den Vorgang: " & vbNewLine _
                                & row("apOrders_ID").ToString & " anzulegen bzw. zu ändern. " & vbNewLine _
                                & "Bitte prüfen Sie das Protokoll."
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    progress.Art = BGWProgressArt.FEHLER
                    progress.Meldung = Meldung
                    worker.ReportProgress(0, progress)
                ' Only a result prefixed "ARCHIV:" writes a ledger row. "LOCKED:" is reported as
                ' an error, and any other non-failure result leaves BRARENO unchanged for this
                ' order.
                Case Else
                    If result.StartsWith("ARCHIV:") Then
                        ' Mid is 1-based, so starting at 8 drops the seven characters of
                        ' "ARCHIV:". For example "ARCHIV:AB12" becomes "AB12", which is stored as
                        ' ASCFREFERENCE.
                        result = Mid(result, 8)
                        sql = "insert into BRARENO (asorderid,ascfreference) values "
                        sql = sql & " ("
                        sql = sql & row("apOrders_ID").ToString & ","
                        ' The order ID is inserted unquoted as a number. Single quotes in the
                        ' reference are doubled so the SQL string literal stays intact.
                        sql = sql & "'" & result.Replace("'", "''") & "');"
                        FBExecuteSQLNonQuery(sql, FB_CON_byzo)
                    ElseIf result.StartsWith("LOCKED:") Then
                        ' "LOCKED:" is also seven characters long, so Mid from 8 leaves just the
                        ' process identifier for the message.
                        Meldung = "Der Vorgang " & Mid(result, 8) & " ist gesperrt - er kann hier nicht bearbeitet werden."
                        Protokoll.WriteEntryProcedure(Meldung, 999)
                        progress.Art = BGWProgressArt.FEHLER
                        progress.Meldung = Meldung
                        worker.ReportProgress(0, progress)
                    End If
            End Select
            ' Cancellation.
            If worker.CancellationPending Then
                ' Indicate that the task was canceled.
                e.Cancel = True
                ' Notice that we do not return e.Result.
                Return
            End If

            ' The counter advances for every order, whatever its result, so the bar reaches 100%
            ' even when some orders failed.
            anzahlgefunden = anzahlgefunden + 1
            progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            progress.Counter = anzahlgefunden
            progress.Rekordanzahl = datensaetze
            progress.Labeltext = "Bestellung:"
            worker.ReportProgress(CInt(anzahlgefunden * 100 / datensaetze), progress)

        Next
        Meldung = "Alle Vorgänge wurden angelegt - Vorgangpositionen folgen nun."
        Protokoll.WriteEntry(Meldung, 999)
' Target of the jump taken when no new orders exist; execution continues into the position pass.
bgwDoWork_Order_Positionen:
#End Region

        '==================================================================================================
        ' Download Abgleich Bestellung
        '==================================================================================================
        If m_Binnen_AuftragsHinzufuegen = False Then
            '--------------------------------------------------------------------
            ' Datentara neu holen...Feldzuweisungen für Vorgang und Vorgangpos
            '--------------------------------------------------------------------
            sqlFeldzuweisung = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='VORGANG' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE' " _
            & " and invisible=0 order by feldname;"
            FBFillDataset("FELDZUWEISUNGEN_VORGANG", FBDataAdapter_FELDZUWEISUNGEN_Vorgang, "", sqlFeldzuweisung, "", Nothing, Nothing)
            '
            sqlFeldzuweisung = "Select * from Feldzuweisungen where UPPER(Feldzuweisungen.zielTabelle)='VORGANGPOSITION' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='DOWN' and UPPER(Feldzuweisungen.inaktiv)='FALSE'" _
                & " and invisible=0 order by feldname;"
            FBFillDataset("Feldzuweisungen_VORGANGPOSITION", FBDataADapter_Feldzuweisungen_VORGANGPOSITION, "", sqlFeldzuweisung, "", Nothing, Nothing)
        End If
        '-------------------------------------------------------------------------
        ' Alle bislang noch nicht hinzugefügten offenen Bestellpositionen holen
        '-------------------------------------------------------------------------
        sql = "SELECT "
        sql = sql & " ""transactions"".""ID"" as transactions_ID,
" ' immer ID für interne Verknüpfungen
        sql = sql & " ""apOrders"".""AppShipped"" as aporders_appshipped,
"
        sql = sql & " ""apOrders"".""Archived"" as aporders_archived, 
"
        sql = sql & " ""apOrders"".""IsCanceled"" as aporders_iscanceled, 
"
        sql = sql & " ""BRARENO"".""ASORDERPOSID"" as BRARENO_ASORDERPOSID,
"
        sql = sql & " ""BRARENO"".""ASCFREFERENCE"" as BRARENO_ASCFREFERENCE,
"
        sql = sql & " ""BRARENO"".""CHANGETIME"" as BRARENO_CHANGETIME
"
        sql = sql & " FROM"
        sql = sql & " ""transactions"""
        ' Anti-join on ASORDERPOSID: transactions that already have a BRARENO row are left out.
        sql = sql & " LEFT OUTER JOIN ""BRARENO"" ON (""transactions"".""ID"" = ""BRARENO"".""ASORDERPOSID"" )
"
        ' Orders are left-joined by OrderDBID. A transaction with no matching order gets NULL
        ' flags, which the 0-or-NULL tests below accept, so such transactions are selected too.
        sql = sql & " LEFT OUTER JOIN ""apOrders"" ON (""transactions"".""OrderDBID"" = ""apOrders"".""ID"" )
"
        sql = sql & " where ("
        sql = sql & " (""BRARENO"".""ASORDERPOSID"" is null) AND 
"
        sql = sql & " (""apOrders"".""AppShipped""=0 or ""apOrders"".""AppShipped"" IS NULL) AND 
"

        sql = sql & " (""apOrders"".""Archived""=0 or ""apOrders"".""Archived"" IS NULL) AND 
"

        sql = sql & " (""apOrders"".""IsCanceled""=0 or ""apOrders"".""IsCanceled"" IS NULL)  
"
        sql = sql & " );"
        '
        Meldung = "SQLAbfrage für bislang unbekannte Vorgangpositionen" & vbNewLine & sql
        Protokoll.WriteEntry(Meldung, 10)
        '
        FBFillDataset("ASNEUBESTELLUNGPOS", FBDataAdapter_ASNeubestellungpos, "", sql, "", FB_CON_byzo, Nothing)
        '
        Meldung = "Neue Vorgangpositionen wurden in Dataset eingelesen."
        Protokoll.WriteEntry(Meldung, 10)
        ' With no new positions the loop is skipped and processing goes on with the special
        ' article numbers.
        If FBDataset.Tables("ASNEUBESTELLUNGPOS").Rows.Count = 0 Then
            '
            '-------------------------------------------------------------------
            ' keine ältere Order mehr gefunden - nix wie weg hier
            '-------------------------------------------------------------------
            Meldung = "Keine neuen Bestellpositionen gefunden, die nicht schon zugewiesen wurden."
            '
            Protokoll.WriteEntryProcedure(Meldung, 999)
            progress.Art = BGWProgressArt.DGVSTATUSMELDUNG
            progress.DGVStatusmeldung = Meldung
            worker.ReportProgress(0, progress)
            GoTo bgwDoWork_Order_SondernNrn
        End If
        ' Cancellation.
        If worker.CancellationPending Then
            ' Indicate that the task was canceled.
            e.Cancel = True
            ' Notice that we do not return e.Result.
            Return
        End If

        ' alles prüfen und falls ok anlegen
        '-----------------------------------------------------------------------
        ' Bestellpositionen als Vorgangpositionen anlegen
        '-----------------------------------------------------------------------
        datensaetze = FBDataset.Tables("ASNEUBESTELLUNGPOS").Rows.Count
        anzahlgefunden = 0
        progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        progress.Counter = anzahlgefunden
        progress.Rekordanzahl = datensaetze
        progress.Labeltext = "Bestellposition:"
        ' Same percentage formula as the order pass; datensaetze is non-zero because the empty
        ' case jumped away.
        worker.ReportProgress(CInt(anzahlgefunden * 100 / datensaetze), progress)
        For Each rowpos In FBDataset.Tables("ASNEUBESTELLUNGPOS").Rows
            '-------------------------------------------------------------------
            ' Gibt es eine Zuweisung und wenn Bestellung in BuHa, dann Vorgang
            ' dort bearbeiten. Format BestellPosNr;vorgangpos_id
            '-------------------------------------------------------------------
            Try
                ' Exceptions from creating a position are turned into "-1" so the loop carries on
                ' with the next transaction.
                resultpos = BPVorgangpos_Anlegen(rowpos("transactions_id"))
            Catch ex As Exception
                resultpos = "-1"
            End Try
            '
            Select Case resultpos
                ' "0" skips both the error report and the ledger insert. The transaction stays
                ' unrecorded and is queried again on the next run.
                Case "0"
                    GoTo bgwDoWork_Order_NextPos
                ' On failure no ledger row is written, so this transaction is retried on the next
                ' run.
                Case "-1", ""
                    '
                    Meldung = "Ein Fehler ist aufgetreten beim Versuch die Vorgangposition: " & vbNewLine _
                                & rowpos("transactions_id").ToString & " anzulegen. " & vbNewLine _
                                & "Bitte prüfen Sie das Protokoll."
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    progress.Art = BGWProgressArt.FEHLER
                    progress.Meldung = Meldung
                    worker.ReportProgress(0, progress)
                ' Any other result is taken as the position reference and stored against the
                ' transaction ID. From then on the anti-join excludes this transaction.
                Case Else
                    sql = "insert into BRARENO (asorderposid,ascfreference) values "
                    sql = sql & " ("
                    sql = sql & rowpos("transactions_ID").ToString & ","
                    ' Quotes in the returned reference are doubled before being embedded as a SQL
                    ' literal.
                    sql = sql & "'" & resultpos.Replace("'", "''") & "'"
                    sql = sql & ");"
                    FBExecuteSQLNonQuery(sql, FB_CON_byzo)
            End Select
' Reached both after normal handling and by the "0" shortcut, so the cancellation check and the
' counter run for every transaction.
bgwDoWork_Order_NextPos:
            ' Cancellation.
            If worker.CancellationPending Then
                ' Indicate that the task was canceled.
                e.Cancel = True
                ' Notice that we do not return e.Result.
                Return
            End If

            anzahlgefunden = anzahlgefunden + 1
            progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            progress.Counter = anzahlgefunden
            progress.Rekordanzahl = datensaetze
            progress.Labeltext = "Bestellposition:"
            worker.ReportProgress(CInt(anzahlgefunden * 100 / datensaetze), progress)

        Next
        Meldung = "Alle Vorgangpositionen wurden angelegt - Sonderartikelnummern folgen nun."
        Protokoll.WriteEntry(Meldung, 999)
        '==================================================================================================
        ' Download Abgleich Bestellung
        '==================================================================================================
bgwDoWork_Order_SondernNrn:
        '------------------------
        ' Sonderartikelnummern
        '------------------------
        artnr = ""
        artmenge = ""
        artpreis = ""
        ressonderart = ""
        anzahlgefunden = 0
        ' Special article numbers use exactly eight program parameter slots, SONDERARTNR1 to
        ' SONDERARTNR8, each with matching SONDERARTMENGE and SONDERARTPREIS entries.
        datensaetze = 8 ' fest verdrahtet --> SONDERARTNR 1-8 !!!
        '========================================================================================
        Meldung = "-----  Sonderartikelnummern werden geprüft -----"
        Protokoll.WriteEntryProcedure(Meldung, 999)
        progress.Art = BGWProgressArt.DGVSTATUSMELDUNG
        progress.DGVStatusmeldung = Meldung
        worker.ReportProgress(0, progress)
        '========================================================================================
        datensaetze = 8
        anzahlgefunden = 0
        progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        progress.Counter = anzahlgefunden
        progress.Rekordanzahl = datensaetze
        progress.Labeltext = "Sonderartikelnummern:"
        worker.ReportProgress(CInt(anzahlgefunden * 100 / datensaetze), progress)
        '
        For i = 1 To 8
            ' An empty article number marks the slot as unused. It is skipped without a message
            ' but still counts toward progress, because gotoNextSond lies before the counter
            ' increment.
            artnr = FBHashGetProgrammParameter("SONDERARTNR" & i.ToString, FBProgramParameterType.STRING).ToString
            If artnr.Trim = "" Then
                GoTo gotoNextSond
            End If
            artmenge = FBHashGetProgrammParameter("SONDERARTMENGE" & i.ToString, FBProgramParameterType.STRING).ToString
            ' A slot with an article number but no quantity, or no price below, is logged as an
            ' error and skipped entirely. No order is touched for it.
            If artmenge.Trim = "" Then
                Meldung = "Bei der SonderArtNr: " & i.ToString & " ist keine Menge hinterlegt - so kann das nicht hinzugefügt werden."
                Protokoll.WriteErrorEntry(Meldung)
                GoTo gotoNextSond
            End If
            artpreis = FBHashGetProgrammParameter("SONDERARTPREIS" & i.ToString, FBProgramParameterType.STRING).ToString
            If artpreis.Trim = "" Then
                Meldung = "Bei der SonderArtNr: " & i.ToString & " ist kein Preis hinterlegt - so kann das nicht hinzugefügt werden."
                Protokoll.WriteErrorEntry(Meldung)
                GoTo gotoNextSond
            End If
            '--------------------------------------------------------------------------------------
            ' Alle Bestellungen holen, denen diese Sonderartikelnummer noch nicht zugewiesen ist
            '-------------------------------------------------------------------------------------
            sql = "SELECT "
            sql = sql & " ""apOrders"".""ID"" as apOrders_ID,
" ' immer ID für interne Verknüpfungen
            sql = sql & " ""apOrders"".""OrderNr"" as aporders_ordernr,
"
            sql = sql & " ""apOrders"".""AppShipped"" as aporders_appshipped,
"
            sql = sql & " ""apOrders"".""Archived"" as aporders_archived, 
"
            sql = sql & " ""apOrders"".""IsCanceled"" as aporders_iscanceled, 
"
            sql = sql & " ""BRARENO"".""ASORDERSPECIALID"" as brareno_asorderspecialid,
"
            sql = sql & " ""BRARENO"".""ASCFREFERENCE"" as brareno_ascfreference
"
            sql = sql & " FROM
"
            sql = sql & " ""apOrders""
"
            ' The join matches only the marker 'sonderartnrN' for the current slot. An order
            ' already marked for slot 2 therefore still appears for slot 3, and each slot is
            ' tracked per order on its own.
            sql = sql & " LEFT OUTER JOIN ""BRARENO"" ON (""apOrders"".""ID"" = ""BRARENO"".""ASORDERSPECIALID"" and ""BRARENO"".""ASCFREFERENCE"" ='sonderartnr" & i.ToString & "')
"
            sql = sql & " WHERE (
"
            sql = sql & " (""BRARENO"".""ASORDERSPECIALID"" is null) AND 
"
            sql = sql & " (""apOrders"".""AppShipped""=0 or ""apOrders"".""AppShipped"" IS NULL) AND 
"
            sql = sql & " (""apOrders"".""Archived""=0 or ""apOrders"".""Archived"" IS NULL) AND 
"
            sql = sql & " (""apOrders"".""IsCanceled""=0 or ""apOrders"".""IsCanceled"" IS NULL)  
"
            sql = sql & " );"
            '
            Meldung = "SQLAbfrage für unbekannte Sonderartikelnummern:" & vbNewLine & sql
            Protokoll.WriteEntry(sql, 10)
            '
            FBFillDataset("ASSONDERARTNR", FBDataAdapter_ASSonderArtNr, "", sql, "", FB_CON_byzo, Nothing)
            '
            Meldung = "Neue SonderArtNr wurden in Dataset eingelesen."
            Protokoll.WriteEntry(Meldung, 10)
            ' If every open order already carries this slot's marker, only a neutral status is
            ' reported and the loop moves on to the next slot.
            If FBDataset.Tables("ASSONDERARTNR").Rows.Count = 0 Then
                '
                '-------------------------------------------------------------------
                ' keine ältere Order mehr gefunden - nix wie weg hier
                '-------------------------------------------------------------------
                Meldung = "Keine Bestellungen gefunden, wo nicht die SonderArtNr: " & i.ToString & " schon zugewiesen ist."
                Protokoll.WriteEntryProcedure(Meldung, 999)
                progress.Art = BGWProgressArt.DGVSTATUSMELDUNG
                progress.DGVStatusmeldung = Meldung
                worker.ReportProgress(0, progress)
            Else
                ' Cancellation.
                If worker.CancellationPending Then
                    ' Indicate that the task was canceled.
                    e.Cancel = True
                    ' Notice that we do not return e.Result.
                    Return
                End If
                ' alles prüfen und falls ok anlegen
                '-----------------------------------------------------------------------
                ' Sonderartikelnummer als Vorgangposition in BuHa anlegen
                '-----------------------------------------------------------------------
                For Each rowsonderart In FBDataset.Tables("ASSONDERARTNR").Rows
                    '-------------------------------------------------------------------
                    ' Gibt es eine Zuweisung und wenn Bestellung in BuHa, dann Vorgang
                    ' dort bearbeiten. Format BestellPosNr;vorgangpos_id
                    '-------------------------------------------------------------------
                    Try
                        ' Receives the slot number, the order ID and the configured number,
                        ' quantity and price, all still as strings. Exceptions become "-1".
                        ressonderart = BPSonderArtNr_Anlegen(i, rowsonderart("apOrders_ID"), artnr, artmenge, artpreis)
                    Catch ex As Exception
                        ressonderart = "-1"
                    End Try
                    '
                    Select Case ressonderart
                        ' On failure no marker row is written, so this slot is offered for the
                        ' order again on the next run.
                        Case "-1", ""
                            '
                            Meldung = "Ein Fehler ist aufgetreten beim Versuch die Vorgangposition: für SonderArtikelnummer " _
                                        & i.ToString & " beim Vorgang: " & rowsonderart("apOrders_ID").ToString _
                                        & " anzulegen. " & vbNewLine _
                                        & "Bitte prüfen Sie das Protokoll."
                            Protokoll.WriteEntryProcedure(Meldung, 999)
                            progress.Art = BGWProgressArt.FEHLER
                            progress.Meldung = Meldung
                            worker.ReportProgress(0, progress)
                        ' For "-2" a BRARENO row with ASORDERID equal to this order is looked up.
                        ' When the lookup yields a value above zero, the order has been recorded,
                        ' so the slot is marked as done without the item being added. Otherwise no
                        ' marker is written and the slot is retried on the next run.
                        Case "-2"
                            '
                            ' Sonderartikelnummer kann nicht hinzugefügt werden, weil der Vorgang nicht gefunden werden konnte.
                            ' Später probieren
                            '
                            sql = "Select ""ID"" from ""BRARENO"" where ""BRARENO"".""ASORDERID""=" & rowsonderart("apOrders_ID").ToString & ";"
                            maxID = FBGetIDVALUE(sql, FB_CON_byzo)
                            If maxID > 0 Then
                                sql = "insert into ""BRARENO"" (ASORDERSPECIALID,ASCFREFERENCE) values "
                                sql = sql & " ("
                                sql = sql & rowsonderart("apOrders_ID").ToString & ","
                                ' The marker text "sonderartnrN" must match the join condition in
                                ' the slot query exactly; otherwise the order would be selected
                                ' again for this slot.
                                sql = sql & "'sonderartnr" & i.ToString & "');"

                                FBExecuteSQLNonQuery(sql, FB_CON_byzo)
                                '
                                Meldung = "SonderArtNr: " & i.ToString & " wurde als bearbeitet ausgebucht."
                                Protokoll.WriteEntryProcedure(Meldung, 999)
                            Else
                                '
                                ' Vorgang kann nicht gefunden werden!
                                '
                                Meldung = "SonderArtikelnummer " & i.ToString & " beim Vorgang: " & rowsonderart("apOrders_ID").ToString _
                                            & "(BstNr:" & rowsonderart("aporders_ordernr").ToString & ") kann nicht angelegt werden. " & vbNewLine _
                                            & "Der Vorgang kann nicht gefunden werden. Beim nächsten Abgleich wird erneut geprüft, ob diese Sonderartikelnummer hinzugefügt werden kann."
                                Protokoll.WriteEntryProcedure(Meldung, 999)
                                progress.Art = BGWProgressArt.FEHLER
                                progress.Meldung = Meldung
                                worker.ReportProgress(0, progress)
                            End If
                        ' Only results starting with "SONDERARTNR" or "ARCHIV" write the slot
                        ' marker. Any other non-failure result inserts nothing, and the order is
                        ' offered for this slot again next time.
                        Case Else
                            If ressonderart.StartsWith("SONDERARTNR") _
                                Or ressonderart.StartsWith("ARCHIV") Then
                                sql = "insert into ""BRARENO"" (ASORDERSPECIALID,ASCFREFERENCE) values "
                                sql = sql & " ("
                                sql = sql & rowsonderart("apOrders_ID").ToString & ","
                                sql = sql & "'sonderartnr" & i.ToString & "');"
                                '
                                FBExecuteSQLNonQuery(sql, FB_CON_byzo)
                            End If
                    End Select
                    ' Cancellation.
                    If worker.CancellationPending Then
                        ' Indicate that the task was canceled.
                        e.Cancel = True
                        ' Notice that we do not return e.Result.
                        Return
                    End If


                Next
            End If
' Shared end of every slot, reached by the skips for missing parameters as well as by normal
' completion.
gotoNextSond:
            '==================================================================================================
            ' ENDE Download Abgleich Bestellung
            '==================================================================================================

            ' Cancellation.
            If worker.CancellationPending Then
                ' Indicate that the task was canceled.
                e.Cancel = True
                ' Notice that we do not return e.Result.
                Return
            End If
            '
            anzahlgefunden = anzahlgefunden + 1
            progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            progress.Counter = anzahlgefunden
            progress.Rekordanzahl = datensaetze
            progress.Labeltext = "Sonderartikelnummern:"
            worker.ReportProgress(CInt(anzahlgefunden * 100 / datensaetze), progress)

        Next
        ' Report 100% completion on operation completed.
        e.Result = 100
    End Sub


    ''' <summary>
    ''' Runs on the UI thread for each ReportProgress call. It casts UserState back to BGWProgress
    ''' and branches on its Art: progress display, neutral status row, or red error row. The
    ''' ProgressPercentage argument is used only by the progress display branch.
    ''' </summary>
    Private Sub BGWDown_Order_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BGWDown_Order.ProgressChanged

        ' The progress percentage is a property of e.
        Dim progress As BGWProgress = CType(e.UserState, BGWProgress)
        '
        Select Case progress.Art
            Case BGWProgressArt.FORTSCHRITTSANZEIGE
                '
                ' Zeigt den Fortschrittsbalken und die Labels zur Statusänderung an.
                '
                If lblSyncStatusBestellungen.Visible = False Then
                    ' Refresh forces the label to be drawn at once, before the following status
                    ' text is set.
                    lblSyncStatusBestellungen.Visible = True
                    Me.Refresh()
                End If
                ' Counter and total are shown only when a total above zero was set. The initial
                ' report with total 0 therefore shows just "Bestellungen...".
                If Not progress.Rekordanzahl <= 0 Then
                    lblSyncStatusBestellungen.Text = progress.Labeltext & " - " & CStr(progress.Counter) & "/" & CStr(progress.Rekordanzahl)
                Else
                    lblSyncStatusBestellungen.Text = progress.Labeltext
                End If
                ' A percentage above the bar's Maximum is replaced by Maximum minus one, so
                ' assigning Value cannot fail with an out-of-range value.
                If e.ProgressPercentage > PBarBestellungen.Maximum Then
                    PBarBestellungen.Value = PBarBestellungen.Maximum - 1
                Else
                    PBarBestellungen.Value = e.ProgressPercentage
                End If
            Case BGWProgressArt.DGVSTATUSMELDUNG
                '
                ' Trägt die gegebene Meldung als neutral ins DGV ein
                '
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, progress.DGVStatusmeldung, Meldungsfarbe.neutral)
                Protokoll.WriteEntryProcedure(progress.DGVStatusmeldung, 999)
            Case BGWProgressArt.FEHLER
                '
                ' Trägt die gegebene Meldung als FEHLER rot ins DGV ein
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, progress.Meldung, Meldungsfarbe.rot)
                Protokoll.WriteErrorEntry("BGWDown_Order:" & progress.Meldung)
        End Select
    End Sub

End Class
