' Marks open shop orders as shipped by matching them against archived transactions and shipping
' records, and also evaluates how the order download worker ended. BGWDown_Versandstatus_DoWork
' reads up to two configured transaction types and collects the identifiers used by the
' shipping-method field assignments. It then selects every order in "apOrders" that is neither
' shipped, archived nor cancelled. For each order it finds a document number in BPVorgangarchiv,
' reads the matching BPVersandArchiv records, and writes carrier, type, date and package numbers
' back with a parameterized update. Progress and errors go to the UI only through ReportProgress
' with one reused BGWProgress object, while the shared Meldung field and Protokoll carry messages
' and log entries.
#Region "Imports"
Imports FirebirdSql.Data.FirebirdClient
Imports BpNT

#End Region

Partial Public Class frmAbgleich
    Inherits System.Windows.Forms.Form

#Region "ByAuftrag"
    ''' <summary>
    ''' Maps the worker outcome to BGWDown_Order_Status and a status-grid entry. An exception or a
    ''' cancellation sets ABBRUCH, and so does any result other than 100. Only a result of exactly
    ''' 100 sets FERTIG.
    ''' </summary>
    Private Sub BGWDown_Order_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWDown_Order.RunWorkerCompleted

        lblSyncStatusBestellungen.Text = "Bestellungen bearbeitet."
        ' Error is checked first and Cancelled second, because reading e.Result throws when the
        ' worker failed or was cancelled. Reversing the order would raise an exception inside this
        ' handler.
        If Not e.Error Is Nothing Then
            Meldung = "Ein Fehler ist bei Down_Order aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
            ' The status grid receives only the short text. The technical details are appended
            ' afterwards, so they reach only the log and the message box.
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.rot)
            Meldung = Meldung + vbNewLine
            Meldung = Meldung + "Message: " + e.Error.Message + Chr(13) + Chr(10)
            Meldung = Meldung + "Stacktrace: " + e.Error.StackTrace.ToString + Chr(13) + Chr(10)
            Meldung = Meldung + "Source: " + e.Error.Source + Chr(13) + Chr(10)
            ' The inner exception is appended only when present, which avoids a null reference on
            ' exceptions without one.
            If Not IsNothing(e.Error.InnerException) Then
                Meldung = Meldung + "InnerException: " + e.Error.InnerException.ToString + Chr(13) + Chr(10)
            End If
            Protokoll.WriteErrorEntry("BGWDown_Order_RunWorkerCompleted: " + Meldung)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
            ' Each branch assigns BGWDown_Order_Status exactly once, so the field always reflects
            ' the last completed run.
            BGWDown_Order_Status = BGW_Status.ABBRUCH
        ElseIf e.Cancelled Then
            'fehlermeldung schon erzeugt, hier nur Abbruch wegen Fehler melden
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Abbruch", Meldungsfarbe.hellrot)
            Protokoll.WriteEntryProcedure("ABBRUCH", 999)
            BGWDown_Order_Status = BGW_Status.ABBRUCH
        ElseIf CInt(e.Result) = 100 Then
            Protokoll.WriteEntryProcedure("FERTIG", 999)
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Alle Bestellungen abgeglichen.", Meldungsfarbe.grün)
            BGWDown_Order_Status = BGW_Status.FERTIG
        Else
            ' No exception exists in this branch, so the message carries no technical details.
            Meldung = "Ein Fehler ist bei Down_Order aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.rot)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
            BGWDown_Order_Status = BGW_Status.ABBRUCH
        End If

    End Sub

    ''' <summary>
    ''' Runs on the worker thread and touches the UI only through ReportProgress. Any path that does
    ''' not exit through cancellation ends by setting e.Result to 100, including the
    ''' configuration-error paths.
    ''' </summary>
    Private Sub BGWDown_Versandstatus_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGWDown_Versandstatus.DoWork
        Dim b As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
        Dim progress As New BGWProgress

        Dim Paketnummer As String = ""
        ' The initial value is replaced for each order at the start of its shipping lookup. The
        ' date written to an order therefore always comes from that order's own shipping records.
        Dim Versanddatum As Date = Now()
        Dim Versandtyp As String = ""
        Dim Versandarttyp As String = ""
        Dim Anz_Datens_Select As Integer = 0
        Dim Zaehl_Datens_Select As Integer = 0
        Dim byzoBestellID As Integer
        ' Collects the package numbers of all matching shipping records as a comma-separated list,
        ' for example "A1,B2,", before it is trimmed and written.
        Dim vkValueString As String = ""
        Dim Belegnummer1 As String = ""
        Dim Belegnummer2 As String = ""
        Dim strUpdateSQLStatement As String
        Dim oCMD As FbCommand


        Dim strFBStatement As String = ""
        Dim usedidentifiers() As String
        Dim usedidentifierString As String = ""

        ' VorgangArt is the required first transaction type. IntegerNotDBNull falls back to 0 when
        ' the parameter is empty.
        Dim VorgangArt As Integer
        Dim VorgangArt2 As Integer


        'Parameterauswertung

        '********VORGANGART Parameter*****
        'dazu im Vorgangsarchiv suchen, die Belegnummer herausfinden und im Versandarchiv nachsehen

        VorgangArt = IntegerNotDBNull(FBHashGetProgrammParameter("VersandVorgangartArchiv", FBProgramParameterType.STRING), 0)


        ' The second type is optional. A value of 0, or a value equal to the first type, disables
        ' the second archive lookup.
        VorgangArt2 = IntegerNotDBNull(FBHashGetProgrammParameter("VersandVorgangart2Archiv", FBProgramParameterType.STRING), 0)


        ' These expressions are evaluated later for each shipping record to produce the carrier
        ' and the shipping type.
        Dim VersandartFeldname As String = GetFeldzuweisung("VERSAND", "ASCF_VERSANDART", -100, Nothing)
        Dim VersandarttypFeldname As String = GetFeldzuweisung("VERSAND", "ASCF_VERSANDARTTYP", -100, Nothing)

        Dim strFieldlist As String = ""

        'Liste der aktuell benötigten LLDatenbankfelder
        Dim listLL_FB_Feldname As New List(Of String)
        ' The usedidentifiers column holds a comma-separated list. Empty entries and duplicates
        ' are skipped, so "A,,B" adds A and B, and the second list adds only names not already
        ' present.
        strFBStatement = "Select usedidentifiers from Feldzuweisungen where Feldname='ASCF_VERSANDART';"
        strFieldlist = FBGetOneStringValue(strFBStatement, "FEHLERFEHLERFEHLER", Nothing)
        usedidentifiers = strFieldlist.Split(",")
        For Each usedidentifierString In usedidentifiers 'in assoziiertem Array durch Feldnamen ersetzen
            If usedidentifierString.Length > 0 Then
                If Not listLL_FB_Feldname.Contains(usedidentifierString) Then
                    listLL_FB_Feldname.Add(usedidentifierString)
                End If
            End If
        Next

        ' Identifiers needed by the shipping-type expression are merged into the same list, so one
        ' read per shipping record supplies both expressions.
        strFBStatement = "Select usedidentifiers from Feldzuweisungen where Feldname='ASCF_VERSANDARTTYP';"
        strFieldlist = FBGetOneStringValue(strFBStatement, "FEHLERFEHLERFEHLER", Nothing)
        usedidentifiers = strFieldlist.Split(",")
        For Each usedidentifierString In usedidentifiers 'in assoziiertem Array durch Feldnamen ersetzen
            If usedidentifierString.Length > 0 Then
                If Not listLL_FB_Feldname.Contains(usedidentifierString) Then
                    listLL_FB_Feldname.Add(usedidentifierString)
                End If
            End If
        Next


        Meldung = "--------------   Versandstatus prüfen   --------------"
        Protokoll.WriteEntryProcedure(Meldung, 999)

#Region "Prüfen ob Vorgänge archiviert und abgleichen"


        ' Initial report with zero counts, so the label changes before the order query runs.
        progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        progress.Counter = 0
        progress.Rekordanzahl = 0
        progress.Labeltext = "Versandstatus..."
        CType(sender, System.ComponentModel.BackgroundWorker).ReportProgress(0, progress)

        ' The first type must be a key of BPVorgangarten_Hash, otherwise no order is processed.
        ' The error travels to the UI as a FEHLER progress report.
        If Not BPVorgangarten_Hash.ContainsKey(VorgangArt) Then
            Meldung = "Die Vorgangart, nach der im Vorgangarchiv bzgl. Versandstatus gesucht werden soll existiert nicht (Einstellungen -> Vorgang ->Versand)"
            Protokoll.WriteErrorEntry(Meldung)
            progress.Art = BGWProgressArt.FEHLER
            progress.Meldung = Meldung
            CType(sender, System.ComponentModel.BackgroundWorker).ReportProgress(0, progress)

        ElseIf Not VorgangArt = VorgangArt2 And Not VorgangArt2 = 0 AndAlso Not BPVorgangarten_Hash.ContainsKey(VorgangArt2) Then
            Meldung = "Die Vorgangart (2), nach der im Vorgangarchiv bzgl. Versandstatus gesucht werden soll existiert nicht (Einstellungen -> Vorgang ->Versand)"
            Protokoll.WriteErrorEntry(Meldung)
            progress.Art = BGWProgressArt.FEHLER
            progress.Meldung = Meldung
            CType(sender, System.ComponentModel.BackgroundWorker).ReportProgress(0, progress)

        Else

            'selektieren aller Bestellungen, die gelistet werden sollen

            strFBStatement = "SELECT "
            ' Selects the open orders, treating a NULL in AppShipped, Archived or IsCanceled the
            ' same as 0.
            strFBStatement = strFBStatement & " ""apOrders"".""ID"" as apOrders_ID," & vbCrLf
            strFBStatement = strFBStatement & " ""apOrders"".""AppShipped"" as aporders_appshipped," & vbCrLf
            strFBStatement = strFBStatement & " ""apOrders"".""Archived"" as aporders_archived, " & vbCrLf
            strFBStatement = strFBStatement & " ""apOrders"".""IsCanceled"" as aporders_iscanceled " & vbCrLf
            strFBStatement = strFBStatement & " FROM"
            strFBStatement = strFBStatement & " ""apOrders"""
            strFBStatement = strFBStatement & " where ("
            strFBStatement = strFBStatement & " (""apOrders"".""AppShipped""=0 or ""apOrders"".""AppShipped"" IS NULL) AND " & vbCrLf
            strFBStatement = strFBStatement & " (""apOrders"".""Archived""=0 or ""apOrders"".""Archived"" IS NULL) AND " & vbCrLf
            strFBStatement = strFBStatement & " (""apOrders"".""IsCanceled""=0 or ""apOrders"".""IsCanceled"" IS NULL)  " & vbCrLf
            strFBStatement = strFBStatement & " );"

            ' The full SQL is logged only when IsIde() returns True.
            If IsIde() Then
                Meldung = "SQLAbfrage für Versandatstus" + vbCrLf + strFBStatement
                Protokoll.WriteEntry(Meldung, 999)
            End If

            ' The rows land in the "ASVERSANDSTATUS" table of FBDataset, which the loop below
            ' reads.
            FBFillDataset("ASVERSANDSTATUS", FBDataAdapter_ASVERSANDSTATUS, "", strFBStatement, "", FB_CON_byzo, Nothing)

            ' With zero rows, the loop and the percentage calculation are never reached, so
            ' Anz_Datens_Select is never used as a divisor of 0.
            If FBDataset.Tables("ASVERSANDSTATUS").Rows.Count = 0 Then
                Meldung = "Keine neuen Bestellungen gefunden, die nicht schon zugewiesen wurden."
                Protokoll.WriteEntryProcedure(Meldung, 999)
                progress.Art = BGWProgressArt.DGVSTATUSMELDUNG
                progress.DGVStatusmeldung = Meldung            'Meldung ins Datagridview schreiben
                CType(sender, System.ComponentModel.BackgroundWorker).ReportProgress(0, progress)
            Else

                ' Honours a cancellation request made while the query ran, before any order is
                ' changed.
                If b.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If

                Anz_Datens_Select = FBDataset.Tables("ASVERSANDSTATUS").Rows.Count 'für Select-Fortschritt 
                Zaehl_Datens_Select = 0
                progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                progress.Counter = Zaehl_Datens_Select
                progress.Rekordanzahl = Anz_Datens_Select
                progress.Labeltext = "Versandstatus:"
                ' The percentage is the processed count times 100 divided by the total, rounded by
                ' CInt. For example, 3 of 8 gives 37.5, which rounds to 38.
                CType(sender, System.ComponentModel.BackgroundWorker).ReportProgress(CInt(Zaehl_Datens_Select * 100 / Anz_Datens_Select), progress)

                Dim dr As DataRow
                ' Each order is handled independently. A lookup miss or a failed update only logs
                ' and moves on to the next order.
                For Each dr In FBDataset.Tables("ASVERSANDSTATUS").Rows
                    'byzo Order-Datensatz durchlaufen

                    'aporders_id
                    byzoBestellID = IntegerNotDBNull(dr.Item("aporders_id"), 0)

                    ' Reset for each order so that a document number found for the previous order
                    ' cannot be reused.
                    Belegnummer1 = ""
                    Belegnummer2 = ""
                    'zu den Vorgängen passende Bestellungen nach Versandstatus durchsuchen

                    If VorgangArt <> 0 Then

                        'Vorgangarchiv selektieren mit byzoIDs
                        BPVorgangarchiv.First()
                        'auf bestimmten Index einstellen
                        BPVorgangarchiv.Indices("AucWebId").Select()

                        'indexfeld1, indexfeld2 

                        BPVorgangarchiv.SetKey()
                        ' The key uses two index fields: AucWebId plus the transaction type
                        ' written to BPVorgangarchiv_Art. Order ID 4711 searches for "ASCF:4711"
                        ' together with VorgangArt.
                        BPVorgangarchiv.KeyFieldCount = 2
                        BPVorgangarchiv.Fields("AucWebId").asstring = "ASCF:" & byzoBestellID.ToString
                        BPVorgangarchiv_Art.asinteger = VorgangArt
                        'suchschlüssel anwenden
                        If BPVorgangarchiv.GotoKey = False Then
                            ' A miss leaves Belegnummer1 empty, which later decides whether the
                            ' second document number is needed.
                            Meldung = "zur byzo Bestellung: " & byzoBestellID.ToString & " kann kein Vorgang (1) im Archiv gefunden werden"
                            Protokoll.WriteEntry(Meldung, 999)
                            Belegnummer1 = ""
                        Else
                            ' The document number of the found archive entry becomes the search
                            ' key for the shipping archive.
                            Belegnummer1 = StringNOTDBNull(BPVorgangarchiv_Belegnr.Text, "")
                            Meldung = "Belegnummer:" & Belegnummer1 & " gefunden - dazu wird nun das Versandarchiv durchsucht."
                            Protokoll.WriteEntry(Meldung, 999)

                        End If

                    End If

                    ' Repeats the archive lookup with VorgangArt2, using the same key layout and
                    ' the same cursor.
                    If Not VorgangArt2 = 0 And Not VorgangArt2 = VorgangArt Then

                        'Vorgangarchiv selektieren mit byzoIDs
                        BPVorgangarchiv.First()
                        'auf bestimmten Index einstellen
                        BPVorgangarchiv.Indices("AucWebId").Select()
                        'indexfeld1, indexfeld2 
                        BPVorgangarchiv.SetKey()
                        BPVorgangarchiv.KeyFieldCount = 2
                        BPVorgangarchiv.Fields("AucWebId").asstring = "ASCF:" & byzoBestellID.ToString
                        BPVorgangarchiv_Art.asinteger = VorgangArt2
                        'suchschlüssel anwenden
                        If BPVorgangarchiv.GotoKey = False Then
                            Meldung = "zur byzo Bestellung: " & byzoBestellID.ToString & " kann kein Vorgang (2) im Archiv gefunden werden"
                            Protokoll.WriteEntry(Meldung, 999)
                            Belegnummer2 = ""
                        Else
                            Belegnummer2 = StringNOTDBNull(BPVorgangarchiv_Belegnr.Text, "")
                            Meldung = "Belegnummer:" & Belegnummer2 & " gefunden - dazu wird nun das Versandarchiv durchsucht."
                            Protokoll.WriteEntry(Meldung, 999)

                        End If

                    End If


                    ' Without any document number, no update runs. The order keeps AppShipped 0
                    ' and is selected again on the next run.
                    If Belegnummer1 = "" And Belegnummer2 = "" Then
                        Meldung = "zur byzo Bestellung: " & byzoBestellID.ToString & " kann kein Vorgang im Archiv gefunden werden --> Versandstatus kann nicht ermittelt werden."
                        Protokoll.WriteEntryProcedure(Meldung, 999)

                    Else

                        ' Only Belegnummer1 is written to the log here, even when Belegnummer2 was
                        ' also found.
                        Meldung = "zur byzo Bestellung: " & byzoBestellID.ToString & " wird der Versandstatus geprüft. Belegnummer 1: " & Belegnummer1
                        Protokoll.WriteEntry(Meldung, 999)


                        ' Resets the values for each order, so empty carrier and type strings are
                        ' written if every expression evaluation fails.
                        vkValueString = ""
                        Versanddatum = "01.01.1900"

                        Versandtyp = ""
                        Versandarttyp = ""

                        ' Belegnummer1 is searched first. Belegnummer2 is consulted only when this
                        ' search yields no package number.
                        If Belegnummer1 <> "" Then

                            ''neuer int. SUCHschlüssel: BelegNr
                            BPVersandArchiv.Indices("Belegnr").Select()

                            ' After the index is selected, SetKey, the key assignment and GotoKey
                            ' position the cursor on the first shipping record with this document
                            ' number.
                            BPVersandArchiv.First()
                            ''suchschlüssel anwenden
                            BPVersandArchiv.SetKey()
                            BPVersandarchiv_BelegNr.AsString = Belegnummer1
                            'suchschlüssel anwenden
                            If BPVersandArchiv.GotoKey = False Then
                                Meldung = "Die Belegnummer: " & Belegnummer1 & " wurde im Versandarchiv nicht gefunden."
                                Protokoll.WriteEntryProcedure(Meldung, 999)
                            Else
                                'gefunden (Beleg 1) -> Daten müssen ausgelesen werden
                                Meldung = "Die Belegnummer: " & Belegnummer1 & " wurde im Versandarchiv gefunden."
                                Protokoll.WriteEntryProcedure(Meldung, 999)
                                ' Reads consecutive records in index order until end of file or a
                                ' different document number. Carrier, type and date are
                                ' overwritten each pass, so the last record wins, while package
                                ' numbers accumulate.
                                Do Until BPVersandArchiv.eof Or (Not BPVersandarchiv_BelegNr.AsString = Belegnummer1)


                                    'Hash füllen mit onlineshopkonformen Werten
                                    LL_GetVariables_From_BP("VERSANDARCHIV", "VERSANDARCHIV", True, listLL_FB_Feldname, False, False)
                                    ' A failed evaluation is logged and leaves the earlier value
                                    ' in place. The loop then carries on with the next record.
                                    Try
                                        'Versandtyp aus VERSAND auslesen (zu den Einträgen, die in der Feldzuweisung angegeben sind)
                                        Versandtyp = StringNOTDBNull(LL.EvaluateExpression(VersandartFeldname, False), "")
                                    Catch ex As Exception
                                        Meldung = "Ein Fehler ist aufgetreten beim Versuch den Versandtyp herauszufinden:" & ex.Message & vbCrLf
                                        Meldung = Meldung + vbCrLf
                                        Meldung = Meldung + "UsedIdentifiers:" & VersandartFeldname
                                        Protokoll.WriteErrorEntry(Meldung)
                                    End Try


                                    Try
                                        'VERSANDARTTYPE
                                        'Versandarttyp aus VERSAND auslesen (zu den Einträgen, die in der Feldzuweisung angegeben sind)
                                        Versandarttyp = StringNOTDBNull(LL.EvaluateExpression(VersandarttypFeldname, False), "")
                                    Catch ex As Exception
                                        Meldung = "Ein Fehler ist aufgetreten beim Versuch den Versandarttyp herauszufinden:" & ex.Message & vbCrLf
                                        Meldung = Meldung + vbCrLf
                                        Meldung = Meldung + "UsedIdentifiers:" & VersandarttypFeldname
                                        Protokoll.WriteErrorEntry(Meldung)
                                    End Try

                                    'letztes Versanddatum auslesen
                                    Versanddatum = DateNOTDBNull(BPVersandArchiv.Fields("Dat").text, New Date(1900, 1, 1))
                                    'aktuelle Uhrzeit zum Versanddatum addieren
                                    Versanddatum = DateAdd(DateInterval.Hour, Now.Hour, Versanddatum)
                                    ' The time of day at run time is added to the date from "Dat".
                                    ' A run at 14:05:09 yields that date at 14:05:09.
                                    Versanddatum = DateAdd(DateInterval.Minute, Now.Minute, Versanddatum)
                                    Versanddatum = DateAdd(DateInterval.Second, Now.Second, Versanddatum)

                                    ' The value is treated as local time and converted to UTC
                                    ' using the machine's time zone.
                                    Versanddatum = Versanddatum.ToUniversalTime


                                    ' Records without a package number add nothing to the list,
                                    ' but they still update carrier, type and date.
                                    Paketnummer = StringNOTDBNull(BPVersandArchiv.Fields("PktNr").text, "")
                                    If Not Paketnummer = "" Then
                                        ''Wenn wir eine Paketnummer haben, dann geben wir diese gleich weiter. Komma vermeiden
                                        vkValueString = vkValueString & Paketnummer & ","
                                    End If

                                    ' Advancing the cursor is what eventually ends the loop.
                                    ' Without it, the same record would be read forever.
                                    BPVersandArchiv.Next()
                                Loop


                            End If

                        End If

                        ' The second document number is searched only when the first produced no
                        ' package numbers.
                        If vkValueString = "" And Not Belegnummer2 = "" Then


                            ''neuer int. SUCHschlüssel: BelegNr
                            BPVersandArchiv.Indices("Belegnr").Select()

                            BPVersandArchiv.First()
                            ''suchschlüssel anwenden
                            BPVersandArchiv.SetKey()
                            BPVersandarchiv_BelegNr.AsString = Belegnummer2
                            'suchschlüssel anwenden
                            If BPVersandArchiv.GotoKey = False Then
                                Meldung = "Die Belegnummer: " & Belegnummer2 & " wurde im Versandarchiv nicht gefunden."
                                Protokoll.WriteEntryProcedure(Meldung, 999)
                            Else
                                'gefunden (Beleg 2) -> Daten müssen ausgelesen werden
                                Meldung = "Die Belegnummer: " & Belegnummer2 & " wurde im Versandarchiv gefunden."
                                Protokoll.WriteEntryProcedure(Meldung, 999)
                                ' Uses the same reading rules as the first loop, so the last
                                ' record found for Belegnummer2 supplies carrier, type and date.
                                Do Until BPVersandArchiv.eof Or (Not BPVersandarchiv_BelegNr.AsString = Belegnummer2)

                                    'Hash füllen mit onlineshopkonformen Werten
                                    LL_GetVariables_From_BP("VERSANDARCHIV", "VERSANDARCHIV", True, listLL_FB_Feldname, False, False)
                                    Try
                                        'Versandtyp aus VERSAND auslesen (zu den Einträgen, die in der Feldzuweisung angegeben sind)
                                        Versandtyp = StringNOTDBNull(LL.EvaluateExpression(VersandartFeldname, False), "")
                                    Catch ex As Exception
                                        Meldung = "Ein Fehler ist aufgetreten beim Versuch den Versandtyp herauszufinden:" & ex.Message & vbCrLf
                                        Meldung = Meldung + vbCrLf
                                        Meldung = Meldung + "UsedIdentifiers:" & VersandartFeldname
                                        Protokoll.WriteErrorEntry(Meldung)
                                    End Try


                                    Try
                                        'VERSANDARTTYPE
                                        'Versandarttyp aus VERSAND auslesen (zu den Einträgen, die in der Feldzuweisung angegeben sind)
                                        Versandarttyp = StringNOTDBNull(LL.EvaluateExpression(VersandarttypFeldname, False), "")
                                    Catch ex As Exception
                                        Meldung = "Ein Fehler ist aufgetreten beim Versuch den Versandarttyp herauszufinden:" & ex.Message & vbCrLf
                                        Meldung = Meldung + vbCrLf
                                        Meldung = Meldung + "UsedIdentifiers:" & VersandarttypFeldname
                                        Protokoll.WriteErrorEntry(Meldung)
                                    End Try

                                    'letztes Versanddatum auslesen
                                    Versanddatum = DateNOTDBNull(BPVersandArchiv.Fields("Dat").text, New Date(1900, 1, 1))
                                    Versanddatum = DateAdd(DateInterval.Hour, Now.Hour, Versanddatum)
                                    Versanddatum = DateAdd(DateInterval.Minute, Now.Minute, Versanddatum)
                                    Versanddatum = DateAdd(DateInterval.Second, Now.Second, Versanddatum)

                                    Versanddatum = Versanddatum.ToUniversalTime

                                    Paketnummer = StringNOTDBNull(BPVersandArchiv.Fields("PktNr").text, "")
                                    If Not Paketnummer = "" Then
                                        ''Wenn wir eine Paketnummer haben, dann geben wir diese gleich weiter. Komma vermeiden
                                        vkValueString = vkValueString & Paketnummer & ","
                                    End If

                                    ' Moves to the next record, so the loop ends at end of file or
                                    ' at the next document number.
                                    BPVersandArchiv.Next()
                                    'Weiter ob noch ein Versandvorgang vorhanden ist...
                                Loop


                            End If

                        End If


                        ' Without package numbers, the order is left unchanged even if shipping
                        ' records were found, and it stays open for the next run.
                        If Len(vkValueString) = 0 Then
                            Meldung = "Keine Paketnummer gefunden."
                            Protokoll.WriteEntryProcedure(Meldung, 999)

                        Else

                            ' Removes the single trailing separator: "A1,B2," becomes "A1,B2".
                            If Strings.Right(vkValueString, 1) = "," Then
                                vkValueString = Strings.Left(vkValueString, Len(vkValueString) - 1)
                            End If

                            ' Single and double quotes are removed from the package list before it
                            ' is stored.
                            vkValueString = Replace(vkValueString, "'", "")
                            vkValueString = Replace(vkValueString, """", "")

                            ' Truncation happens after the comma is removed, so a long list can
                            ' end partway through a package number.
                            vkValueString = Strings.Left(vkValueString, 200) 'Begrenzt die Anzeige auf das UTF8-Feldmaximum

                            Meldung = "gefundene Paketnummer(n): " & vkValueString
                            Protokoll.WriteEntryProcedure(Meldung, 999)

                            ' Sets carrier, type, shipped flag, shipping date, tracking numbers
                            ' and "ts" for exactly one order, matched by its ID.
                            strUpdateSQLStatement = "Update ""apOrders"" set ""ShippingTypeUsed"" = @shippingtypeused , " & vbCrLf
                            strUpdateSQLStatement = strUpdateSQLStatement & " ""ShippingCarrierUsed"" = @shippingcarrierused , " & vbCrLf
                            strUpdateSQLStatement = strUpdateSQLStatement & " ""AppShipped"" = @appshipped , " & vbCrLf
                            strUpdateSQLStatement = strUpdateSQLStatement & " ""AppShippingDate"" = @appshippingdate , " & vbCrLf
                            strUpdateSQLStatement = strUpdateSQLStatement & " ""AppShippingTrackingNumber"" = @appshippingtrackingnumber , " & vbCrLf
                            strUpdateSQLStatement = strUpdateSQLStatement & " ""ts"" = @ts  " & vbCrLf
                            strUpdateSQLStatement = strUpdateSQLStatement & " where ""apOrders"".""ID"" = @apordersid ;"

                            ' The command runs on FB_CON_byzo, the same connection used for the
                            ' order query.
                            oCMD = New FbCommand(strUpdateSQLStatement, FB_CON_byzo)

                            'Anhand von Params arbeiten wegen Apostroph in den Bemerkungen, Suchfeldern, Straßennamen etc.
                            oCMD.Parameters.AddWithValue("@shippingtypeused", Strings.Left(Versandarttyp, 35))
                            ' The carrier is cut to 50 characters here, and the shipping type was
                            ' cut to 35 in the previous parameter.
                            oCMD.Parameters.AddWithValue("@ShippingCarrierUsed", Strings.Left(Versandtyp, 50))
                            oCMD.Parameters.AddWithValue("@appshipped", 1) 'versendet
                            oCMD.Parameters.AddWithValue("@appshippingdate", Versanddatum)
                            oCMD.Parameters.AddWithValue("@appshippingtrackingnumber", vkValueString)
                            ' Each update stores a fresh GUID string in "ts".
                            oCMD.Parameters.AddWithValue("@ts", System.Guid.NewGuid().ToString()) 'Timestamp    
                            oCMD.Parameters.AddWithValue("@apordersid", byzoBestellID) 'Bestellungs-ID aus byzo

                            ' A failed update does not stop the loop. The order keeps AppShipped 0
                            ' and is retried on the next run.
                            If FBExecuteQueryWithParameter(oCMD).Result = False Then
                                oCMD.Dispose()
                                'Fehlermeldung wird von FunktionAufgerufen
                            End If
                            oCMD.Dispose()

                        End If

                    End If

                    ' A cancellation is checked after each order. Orders already updated keep
                    ' their new shipped status.
                    If b.CancellationPending Then
                        e.Cancel = True
                        Exit Sub
                    End If
                    Zaehl_Datens_Select = Zaehl_Datens_Select + 1
                    progress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                    progress.Counter = Zaehl_Datens_Select
                    progress.Rekordanzahl = Anz_Datens_Select
                    progress.Labeltext = "Versandstatus:"
                    ' Reports progress after each order, whether or not that order was updated.
                    b.ReportProgress(CInt(Zaehl_Datens_Select * 100 / Anz_Datens_Select), progress)

                Next  'Bestellungen abgearbeitet
            End If

        End If

#End Region


        ' The value 100 is the one the completion handlers in this class treat as success.
        e.Result = 100

    End Sub

#End Region
End Class
