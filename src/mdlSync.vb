' Copies article keys and last-change timestamps from two sources into the Firebird staging tables
' SYNC_N_ARTIKEL and SYNC_A_ARTIKEL. It then compares the two tables and writes marks into their
' CHANGE columns for new, changed and deleted items. Each copy runs on its own BackgroundWorker.
' The public Sync_Tabelle_*_einlesen functions block the caller in a DoEvents loop so that
' progress and completion events still reach frmDBSync. The workers and their handlers share the
' module fields BGWrueckmeldung, Startzeit_Aktueller_Vorgang and AbbruchSync. The change query in
' BP_AS_DBCompare reads both staging tables directly, so both loads must finish before it is
' called.
Imports FirebirdSql.Data.FirebirdClient
Imports FirebirdSql.Data.Isql
Imports System.ComponentModel
Imports BrareNo.mdlFBDatenbank
Imports BrareNo.mdlLL_Felder
Imports BrareNo.mdlAllgemein
Imports BrareNo.mdlPermissions
Imports BrareNo.mdlGlobal

Module mdlSync

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below follow the field, and they stay attached
    ''' when the Sync functions assign a fresh worker to it.
    ''' </summary>
    Public WithEvents BGWBPSynceinlesen As New System.ComponentModel.BackgroundWorker
    Public WithEvents BGWASIDSynceinlesen As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Single progress record reused for every report of both workers; the ProgressChanged handlers
    ''' receive it as UserState.
    ''' </summary>
    Dim BGWrueckmeldung As BGWProgress
    ''' <summary>
    ''' Set by the RunWorkerCompleted handlers when a worker ended with e.Cancel = True. That covers
    ''' a user cancel and every error exit of the N worker; it is read once the worker is no longer
    ''' busy.
    ''' </summary>
    Dim AbbruchSync As Boolean = False
    ''' <summary>
    ''' Start time of the running load, taken by each worker before its main step and passed to
    ''' Restzeitberechnung for the remaining-time label.
    ''' </summary>
    Private Startzeit_Aktueller_Vorgang As DateTime

    ''' <summary>
    ''' Runs the N load for Tabellenname on a new worker and waits for it to end. Returns False when
    ''' the worker ended cancelled, True otherwise.
    ''' </summary>
    Public Function Sync_Tabelle_N_einlesen(ByVal Tabellenname As String) As Boolean

        ' Cleared first so a cancellation from an earlier run does not make this run report
        ' failure.
        AbbruchSync = False

        ' A new worker per call; assigning it to the WithEvents field moves the DoWork,
        ' ProgressChanged and RunWorkerCompleted handlers onto it.
        BGWBPSynceinlesen = New System.ComponentModel.BackgroundWorker
        BGWBPSynceinlesen.WorkerReportsProgress = True
        BGWBPSynceinlesen.WorkerSupportsCancellation = True
        BGWBPSynceinlesen.RunWorkerAsync(Tabellenname)

        ' Pumps the message loop while waiting, because ProgressChanged and RunWorkerCompleted are
        ' raised on the UI thread. Without DoEvents the form would freeze and AbbruchSync would
        ' not be set before the check below.
        While BGWBPSynceinlesen.IsBusy

            Application.DoEvents()

        End While

        If AbbruchSync = True Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Same pattern as Sync_Tabelle_N_einlesen for the AS load. A count mismatch in that worker is
    ''' reported but not cancelled, so this function still returns True in that case.
    ''' </summary>
    Public Function Sync_Tabelle_AS_einlesen(ByVal Tabellenname As String) As Boolean

        AbbruchSync = False

        BGWASIDSynceinlesen = New System.ComponentModel.BackgroundWorker
        BGWASIDSynceinlesen.WorkerReportsProgress = True
        BGWASIDSynceinlesen.WorkerSupportsCancellation = True
        BGWASIDSynceinlesen.RunWorkerAsync(Tabellenname)

        While BGWASIDSynceinlesen.IsBusy

            Application.DoEvents()

        End While

        If AbbruchSync = True Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Worker body for the N load. It empties SYNC_N_ARTIKEL, pulls the chosen article fields from
    ''' BPArtikel into BPXMLDataset, writes them back in multi-row INSERTs and then checks the row
    ''' count. Each error path sets e.Cancel, so the caller gets False.
    ''' </summary>
    Private Sub BGWBPSynceinlesenDoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) _
   Handles BGWBPSynceinlesen.DoWork

        Dim sqlstring As String = ""
        Dim sqlstringgueltig As String = ""

        Dim Tabellenname As String
        Dim TabellenHauptcode As String
        Dim Anzahl As Integer
        Dim ALANZ As Integer
        Dim ENDANZ As Integer
        Dim MSEC As Integer

        Dim myrow As DataRow

        Dim aktArtNR As String
        Dim AUCWEBID As String


        Dim Bedingung As String = ""

        Tabellenname = CType(e.Argument, String)
        Anzahl = 0
        ALANZ = 0
        ENDANZ = 0
        MSEC = 0

        Dim swBP As New Stopwatch

        aktArtNR = ""
        AUCWEBID = ""

        ' Index name that is embedded as the second part of the Bedingung strings below.
        TabellenHauptcode = BPGetIndexSelName(BPTabellenname_Auswahl.ARTIKEL, "ASCFWSHOPKZ")

        '************************************************************************
        '  BP-Artikel oder Artikelkategorie?
        '************************************************************************

        Select Case Tabellenname
            Case "ARTIKEL"
                ' The staging table is cleared and its ID sequence restarted, so each load starts
                ' at ID 1 with no rows left from an earlier run.
                FBDeleteTableContent("SYNC_N_ARTIKEL", Nothing)
                sqlstring = "ALTER SEQUENCE GSNA_ID RESTART WITH 1;"

                FBExecuteSQLNonQuery(sqlstring, Nothing)


        End Select

        Startzeit_Aktueller_Vorgang = Now()

        Select Case Tabellenname

            Case "ARTIKEL"

                ' Drops any range filter, so RecordCount and the read below cover the whole
                ' article table.
                BPArtikel.CancelRange()

                BPArtikel.First()
                BPArtikel.Indices.Item("Nr").Select()

                ' Record count before reading, kept in ENDANZ for the final comparison with the
                ' rows that land in SYNC_N_ARTIKEL.
                ENDANZ = BPArtikel.RecordCount
                ALANZ = 0

                swBP.Reset()
                swBP.Start()

                '*************************************************************************
                'Gewollte Felder einlesen in eine temporäre Datatable 
                '*************************************************************************

                BPArtikel.Indices.Item("Nr").Select()
                BPArtikel.First()


                ' The first call uses First and later calls use Next. The results are read
                ' afterwards from BPXMLDataset.Tables("Artikel").
                Bedingung = "Artikel|" & TabellenHauptcode & "|[TRUE]|[First|FullFieldList|Parameter]|[Artnr,LtzAend,AucWebID,GSPKz,LtzUmsDat,AucWebKz]"
                MDLErgebnis = BPXML2Dataset(Bedingung, "")

                Bedingung = "Artikel|" & TabellenHauptcode & "|[TRUE]|[Next|FullFieldList|Parameter]|[Artnr,LtzAend,AucWebID,GSPKz,LtzUmsDat,AucWebKz]"
                MDLErgebnis = BPXML2Dataset(Bedingung, "")

                ' An empty result means more records follow, so Next is repeated until the first
                ' non-empty result.
                While MDLErgebnis = ""
                    MDLErgebnis = BPXML2Dataset(Bedingung, "")
                End While

                ' Only "ENDE" counts as a complete read. Any other text is treated as a read
                ' error, and the worker ends cancelled.
                If MDLErgebnis <> "ENDE" Then
                    Meldung = "Es ist ein Fehler beim Einlesen der Artikel aufgetreten. (Protokoll ansehen!)"
                    BGWrueckmeldung.Art = BGWProgressArt.FEHLER
                    BGWrueckmeldung.Meldung = Meldung
                    BGWBPSynceinlesen.ReportProgress(0, BGWrueckmeldung)
                    Protokoll.WriteErrorEntry("BGWBPSynceinlesenDoWork: " & Meldung)
                    e.Cancel = True
                    Exit Sub
                End If

                '*************************************************************************
                'Infomeldung - Anzahl büro+ Artikel bestimmen  
                '*************************************************************************

                Anzahl = BPXMLDataset.Tables("Artikel").Rows.Count

                ' Time of the read phase in milliseconds; the stopwatch is then restarted to time
                ' the insert phase.
                Meldung = "Zeit zum Einlesen von " & Anzahl & " in das temporäre Dataset: " & swBP.ElapsedMilliseconds.ToString
                Protokoll.WriteEntryProcedure(Meldung, 10)

                swBP.Reset()
                swBP.Start()

                ' Counter and Rekordanzahl feed the "n / total" label and the remaining-time
                ' estimate in the progress handler.
                BGWrueckmeldung.Rekordanzahl = Anzahl
                BGWrueckmeldung.Counter = 0
                BGWrueckmeldung.Labeltext = "ARTIKEL"

                Protokoll.WriteEntryProcedure(Anzahl.ToString & " " & BGWrueckmeldung.Labeltext & " werden eingelesen.", 999)

                BGWrueckmeldung.Art = BGWProgressArt.FORTSCHRITTSANZEIGE

                '*************************************************************************
                'Einlesen aus temporärem Dataset in eigene Datenbank
                '*************************************************************************

                sqlstring = "INSERT into SYNC_N_ARTIKEL (ARTNR,LTZAEND,CHANGE,AUCWEBKZ,LTZUMSDAT,AUCWEBID)  "
                ' Copy of the bare INSERT header. The builder is reset to it after each flush, and
                ' comparing against it shows whether unsent rows remain.
                sqlstringgueltig = sqlstring


                For Each myrow In BPXMLDataset.Tables("Artikel").Rows

                    aktArtNR = myrow.Item("ArtNr").ToString.Trim
                    AUCWEBID = myrow.Item("AUCWEBID").ToString

                    '*************************************************************************
                    '     Neue SQL Anweisung beginnen
                    '*************************************************************************

                    ALANZ = ALANZ + 1
                    ' Each row becomes one SELECT from RDB$DATABASE, the Firebird system table
                    ' with exactly one row, so the UNION ALL chain inserts one row per SELECT.
                    sqlstring += " SELECT "

                    sqlstring = sqlstring & "'" & Replace(aktArtNR.Trim, "'", "''") & "',"
                    sqlstring = sqlstring & "'" & Replace(myrow.Item("LTZAEND").ToString, "'", "''") & "',"
                    ' CHANGE starts at '0'; BP_AS_DBCompare later sets it to 'N' or 'C'.
                    sqlstring += "'0',"

                    ' AUCWEBKZ is stored as 1 only when AucWebKz is set and GspKZ is not. For
                    ' example, AucWebKz True with GspKZ True stores 0.
                    If CBool(myrow.Item("AUCWEBKZ")) And Not CBool(myrow.Item("GspKZ")) Then
                        sqlstring += "1,"
                    Else
                        sqlstring += "0,"
                    End If

                    ' A last-sale date equal to the fixed placeholder date is written as NULL
                    ' instead of that date.
                    If CDate(myrow.Item("LtzUmsDat")) = CDate("01.01.1900") Then
                        sqlstring += "NULL,"
                    Else
                        sqlstring = sqlstring & "'" & Replace(myrow.Item("LtzUmsDat").ToString, "'", "''") & "',"
                    End If

                    sqlstring = sqlstring & "'" & Replace(AUCWEBID, "'", "''") & "'"

                    ' Every SELECT ends with " UNION ALL ", which is 11 characters and is cut off
                    ' before a batch is sent.
                    sqlstring += " FROM RDB$DATABASE UNION ALL "

                    '################################################################################

                    '         ######################### Kompatibilitätscode wg. Anzahl paralleler Prozesse  #######################

                    If ALANZ Mod 100 = 0 Then
                        ' Sends a batch every 100 rows. At ALANZ = 100 the trailing " UNION ALL "
                        ' is replaced by ";" and the statement runs; at 200 the next batch goes,
                        ' and so on.
                        sqlstring = Microsoft.VisualBasic.Left(sqlstring, sqlstring.Length - 11) & ";"
                        FBExecuteSQLNonQuery(sqlstring, Nothing)
                        sqlstring = sqlstringgueltig
                    End If

                    '###################################################################################################


                    BGWrueckmeldung.Counter = ALANZ


                    BGWrueckmeldung.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                    ' Percent of rows done. For example, 37 of 200 gives 18.5, which CInt rounds
                    ' to the even 18. Anzahl is at least 1 here because the loop only runs over
                    ' existing rows.
                    BGWBPSynceinlesen.ReportProgress(CInt((ALANZ * 100) / Anzahl), BGWrueckmeldung)


                    ' Checked after every row, so a cancel takes effect within one row. Batches
                    ' already sent stay in SYNC_N_ARTIKEL.
                    If BGWBPSynceinlesen.CancellationPending Then
                        e.Cancel = True
                        Exit Sub
                    End If



                Next

                ' Sends the last partial batch. For example, 250 rows are flushed at 100 and 200,
                ' and the remaining 50 go here. With a multiple of 100 the builder equals the
                ' header and nothing is sent.
                If sqlstring <> sqlstringgueltig Then
                    sqlstring = Microsoft.VisualBasic.Left(sqlstring, sqlstring.Length - 11) & ";"
                    FBExecuteSQLNonQuery(sqlstring, Nothing)
                End If


                Meldung = "Zeit zum übertragen der Daten aus dem temporären Dataset in die eigene Datenbankdatei: " & swBP.ElapsedMilliseconds.ToString
                Protokoll.WriteEntryProcedure(Meldung, 10)


                ' Rows actually stored, counted back from the table.
                MSEC = FBGetRecordcount("SYNC_N_ARTIKEL", "", Nothing)

                ' The load counts as good only if the dataset row count, the record count before
                ' reading and the stored row count all agree.
                If Anzahl <> MSEC Or ENDANZ <> MSEC Then

                    Meldung = "Unterschied zwischen büro+ Artikel-Tabelle und der gerade eingelesenen Artikeltabelle gefunden. --> Protokoll."
                    BGWrueckmeldung.Art = BGWProgressArt.FEHLER
                    BGWrueckmeldung.Meldung = Meldung
                    BGWBPSynceinlesen.ReportProgress(0, BGWrueckmeldung)

                    Meldung = Meldung & vbNewLine
                    Meldung = Meldung & "Datensatzanzahl büro+ vor Einlesen: " & ENDANZ & vbNewLine
                    Meldung = Meldung & "Datensatzanzahl eingelesen: " & MSEC.ToString
                    Protokoll.WriteErrorEntry("BGWBPSynceinlesenDoWork: " & Meldung)

                    e.Cancel = True
                    Exit Sub

                End If

                '##############################################################

                Meldung = MSEC.ToString & " Artikel in der Zwischentabelle. "
                Protokoll.WriteEntryProcedure(Meldung, 999)

                ' Leaves BPArtikel without a range filter after the load.
                BPArtikel.CancelRange()

            ' No load is done for this name or for any name other than ARTIKEL; the worker still
            ' ends with Result 100.
            Case "ARTIKELKATEGORIEN"
        End Select

        ' Catches a cancel requested after the last per-row check.
        If BGWBPSynceinlesen.CancellationPending Then
            e.Cancel = True
            Exit Sub
        End If

        e.Result = 100
    End Sub


    ''' <summary>
    ''' Worker body for the AS load. It empties SYNC_A_ARTIKEL, reads ID, RefCode and LastModified
    ''' from StockItem over FB_CON_byzo, and copies them in batches counted by rows read. Unlike the
    ''' N load, a count mismatch is reported but does not cancel the worker.
    ''' </summary>
    Private Sub BGWASIDSynceinlesenDoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) _
        Handles BGWASIDSynceinlesen.DoWork


        Dim sqlstring As String = ""
        Dim sqlstringgueltig As String = ""

        Dim Tabellenname As String
        Dim ALANZ As Integer
        Dim SQLStringHauptCode As String = ""


        Dim Wert As String = ""



        Dim rs As FbDataReader = Nothing


        Tabellenname = CType(e.Argument, String)

        ALANZ = 0
        Dim Anzahl As Integer = 0
        Dim ANZ As Integer = 0

        '************************************************************************
        '  AS-Artikel oder Artikelkategorie einlesen?
        '************************************************************************

        Select Case Tabellenname
            Case "ARTIKEL"
                ' Cleared and its sequence restarted, as in the N load, so IDs start at 1 on each
                ' run.
                FBDeleteTableContent("SYNC_A_ARTIKEL", Nothing)
                sqlstring = "ALTER SEQUENCE GEN_SYNC_A_ARTIKEL_ID RESTART WITH 1;"

                FBExecuteSQLNonQuery(sqlstring, Nothing)

        End Select

        ' Counter reset so the label starts from 0 before the first flush.
        BGWrueckmeldung.Counter = 0
        BGWrueckmeldung.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
        Startzeit_Aktueller_Vorgang = Now()

        Select Case Tabellenname
            Case "ARTIKEL"
                ALANZ = 0

                ' Only items with a non-empty RefCode are read. The same SQL is passed to
                ' FBGetRecordcount, so Anzahl is the expected number of rows the reader returns.
                sqlstringgueltig = "SELECT ""ID"",""RefCode"",""LastModified"" from ""StockItem"" where char_length(""RefCode"")>0; "
                Anzahl = FBGetRecordcount("""StockItem""", sqlstringgueltig, FB_CON_byzo)

                BGWrueckmeldung.Rekordanzahl = Anzahl
                BGWrueckmeldung.Labeltext = "byzo Artikel"

                Protokoll.WriteEntryProcedure(Anzahl.ToString & " " & BGWrueckmeldung.Labeltext, 999)
                Protokoll.WriteEntry(sqlstringgueltig, 10)


                '*************************************************************************
                'Einlesen aus byzo-Datenbank
                '*************************************************************************

                Dim cmd As New FbCommand(sqlstringgueltig, FB_CON_byzo)

                '*************************************************************************
                'DatasetReader ausführen und temporärenSatz befüllen
                '*************************************************************************

                While FB_EXECUTE

                    System.Threading.Thread.Sleep(10)

                End While
                ' Claims the shared FB_EXECUTE flag after waiting for it in 10 ms steps. The flag
                ' is cleared right after ExecuteReader, whether it succeeds or throws, so it
                ' covers starting a query, not reading its rows.
                FB_EXECUTE = True

                Try
                    rs = cmd.ExecuteReader
                    FB_EXECUTE = False
                Catch ex As Exception
                    FB_EXECUTE = False
                    Meldung = "Fehler beim AS Artikel einlesen: " & ex.Message
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    ' A failed query leaves rs Nothing, which skips the load; the worker then ends
                    ' normally with Result 100.
                    rs = Nothing
                End Try

                If IsNothing(rs) Then
                    '###################################################### Kein Datensatz gefunden, nichts zu tun
                Else

                    sqlstring = "INSERT INTO SYNC_A_ARTIKEL (ASID, LTZAEND ,ASARTNR,CHANGE) "
                    SQLStringHauptCode = sqlstring

                    While rs.Read

                        ' Counts every row read, including rows skipped below, so the later check
                        ' compares rows read with Anzahl, not rows inserted.
                        ALANZ = ALANZ + 1

                        Wert = Replace(StringNOTDBNull(rs("RefCode"), ""), "'", "''").Trim

                        ' A RefCode that is empty after trimming, such as one made only of spaces,
                        ' adds no SELECT.
                        If Wert = "" Then

                            ' nichts zu tun bei Wert leer


                        Else

                            sqlstring = sqlstring & " SELECT "

                            sqlstring = sqlstring & "'" & Replace(StringNOTDBNull(rs("ID"), "").ToString, "'", "''") & "',"

                            Wert = rs("LastModified").ToString

                            ' A LastModified text shorter than 5 characters, such as the empty
                            ' text of a NULL value, is replaced by a fixed placeholder timestamp.
                            If Len(Wert) < 5 Then
                                Wert = "01.01.1900 00:00:00"
                            End If
                            sqlstring = sqlstring & "'" & Replace(Wert, "'", "''") & "',"
                            sqlstring = sqlstring & "'" & Replace(StringNOTDBNull(rs("RefCode"), ""), "'", "''").Trim & "',"
                            ' CHANGE starts at '0'; BP_AS_DBCompare may later set it to 'D'.
                            sqlstring = sqlstring & "'0'"

                            sqlstring = sqlstring & " FROM RDB$DATABASE UNION ALL "

                            '################################################################################

                        End If

                        ' Flushes after every 100 rows read, cutting the trailing " UNION ALL " as
                        ' in the N load. Progress is reported only here, so the counter moves in
                        ' steps of 100.
                        If ALANZ Mod 100 = 0 Then
                            sqlstring = Microsoft.VisualBasic.Left(sqlstring, sqlstring.Length - 11) & ";"
                            FBExecuteSQLNonQuery(sqlstring, Nothing)

                            sqlstring = SQLStringHauptCode
                            BGWrueckmeldung.Counter = ALANZ
                            BGWrueckmeldung.Art = BGWProgressArt.FORTSCHRITTSANZEIGE

                            ' Same percentage as in the N load; for example, 300 of 1200 rows
                            ' gives 25.
                            BGWASIDSynceinlesen.ReportProgress(CInt((ALANZ * 100) / Anzahl), BGWrueckmeldung)


                        End If

                        ' On cancel, the reader and command are closed here because Exit Sub skips
                        ' the cleanup further down.
                        If BGWASIDSynceinlesen.CancellationPending = True Then
                            Protokoll.WriteEntry("Cancel wurde geklickt...", 10)
                            e.Cancel = True
                            rs.Close()
                            cmd.Dispose()
                            Exit Sub
                        End If

                    End While

                    ' Logs the pending batch text before the final flush.
                    Protokoll.WriteEntry(vbNewLine & vbNewLine & sqlstring & vbNewLine & vbNewLine, 10)
                    If sqlstring <> SQLStringHauptCode Then
                        sqlstring = Microsoft.VisualBasic.Left(sqlstring, sqlstring.Length - 11) & ";"
                        FBExecuteSQLNonQuery(sqlstring, Nothing)
                    End If

                    '##############################################################
                    Protokoll.WriteEntry((ALANZ).ToString & " Datensätze gefunden.", 10)

                    'ALANZ ist der  Wert aus der Schleife
                    ' Hier wird verglichen:  Ist die Anzahl der eingeschriebenen Datensätze in Synctabelle SYNC_A_ARTIKEL identisch
                    ' mit der Gesamtanzahl der Datensätze im byzo?
                    rs.Close()

                    ' A mismatch is shown to the user and logged as an error, but e.Cancel stays
                    ' False.
                    If ALANZ <> Anzahl Then

                        Meldung = "ACHTUNG - es sollten eigentlich " & Anzahl.ToString & " Artikel Datensätze sein - tatsächlich wurden nur " & ALANZ.ToString & " eingelesen." & vbNewLine
                        Meldung = Meldung & "Führen Sie auf keinen Fall einen Artikelabgleich durch, ehe das Problem nicht behoben ist. Es droht sonst Datenverlust!"
                        Protokoll.WriteErrorEntry("BGWSWSynceinlesenDoWork: " & Meldung)

                        BGWrueckmeldung.Art = BGWProgressArt.FEHLER
                        BGWrueckmeldung.Meldung = Meldung
                        BGWASIDSynceinlesen.ReportProgress(0, BGWrueckmeldung)


                    End If
                End If
                ' The command is disposed whether or not the reader was obtained.
                cmd.Dispose()


            Case "ARTIKELKATEGORIEN"


        End Select
        ' Closes the reader a final time; if that throws, the error is logged and Programm_Abbruch
        ' is called.
        Try
            If rs IsNot Nothing Then rs.Close()
        Catch ex As Exception
            Meldung = "Ein Fehler ist aufgetreten: " & ex.Message
            Protokoll.WriteErrorEntry("BGWASIDSyncEinlesen: " & Meldung)
            Programm_Abbruch()
        End Try

        ' Clears the shared flag once more before the worker ends.
        FB_EXECUTE = False
        e.Result = 100

    End Sub


    ''' <summary>
    ''' Runs on the UI thread. Progress reports move the bar on every call but refresh the count and
    ''' remaining-time labels only when the counter is a multiple of 500. Error reports become a
    ''' neutral entry in the ARTIKEL status grid.
    ''' </summary>
    Private Sub BGWBPSynceinlesen_OnProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) _
        Handles BGWBPSynceinlesen.ProgressChanged

        Dim BGWrueckmeldung_local As BGWProgress = CType(e.UserState, BGWProgress)

        Select Case BGWrueckmeldung_local.Art
            Case BGWProgressArt.FORTSCHRITTSANZEIGE
                frmDBSync.PBarFortschritt.Value = e.ProgressPercentage
                If BGWrueckmeldung_local.Counter Mod 500 = 0 Then
                    frmDBSync.lblFortschritt.Text = BGWrueckmeldung_local.Counter.ToString & " / " & BGWrueckmeldung_local.Rekordanzahl.ToString
                    frmDBSync.lblFortschrittZeit.Text = "Restzeit: " & Restzeitberechnung(Startzeit_Aktueller_Vorgang, BGWrueckmeldung_local.Rekordanzahl, BGWrueckmeldung_local.Counter)
                    frmDBSync.Refresh()
                End If

            Case BGWProgressArt.FEHLER

                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, BGWrueckmeldung_local.Meldung, Meldungsfarbe.neutral)

        End Select


    End Sub
    ''' <summary>
    ''' Runs on the UI thread for the AS worker. It sets the bar from every report, including error
    ''' reports sent with 0 percent, and shows errors in a message box.
    ''' </summary>
    Private Sub BGWASidSynceinlesen_OnProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) _
        Handles BGWASIDSynceinlesen.ProgressChanged

        Dim BGWrueckmeldung_local As BGWProgress = CType(e.UserState, BGWProgress)

        frmDBSync.PBarFortschritt.Value = e.ProgressPercentage

        ' The AS worker changes Counter only in steps of 100, so its reports always pass the
        ' multiple-of-10 test.
        If BGWrueckmeldung_local.Counter Mod 10 = 0 Or BGWrueckmeldung_local.Counter = 1 Then

            frmDBSync.lblFortschritt.Text = BGWrueckmeldung_local.Counter.ToString & " / " & BGWrueckmeldung_local.Rekordanzahl.ToString
            frmDBSync.lblFortschrittZeit.Text = "Restzeit: " & Restzeitberechnung(Startzeit_Aktueller_Vorgang, BGWrueckmeldung_local.Rekordanzahl, BGWrueckmeldung_local.Counter)

        End If

        If BGWrueckmeldung_local.Art = BGWProgressArt.FEHLER Then

            MessageBox.Show(BGWrueckmeldung_local.Meldung, "ACHTUNG!", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If

    End Sub

    ''' <summary>
    ''' Tells whether a database sync is due. It returns False when the program was started with the
    ''' dbsync parameter. Otherwise it returns True once the stored DBSyncDatum plus
    ''' INTERVALLDBSYNCTAGE days is no later than now.
    ''' </summary>
    Public Function DBSyncAnzeigen() As Boolean

        Dim dbsyncdatum As DateTime
        Dim TageBisDBSync As Integer

        If ProgrammStartParameter = "dbsync" Then
            Return False
        End If

        dbsyncdatum = FBGetProgrammParameter("DBSyncDatum", FBProgramParameterType.DATE, "APPPARAMETER", Nothing)
        TageBisDBSync = CInt(FBGetProgrammParameter("INTERVALLDBSYNCTAGE", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing))

        ' For example, a last sync 10 days ago with an interval of 7 gives a date 3 days in the
        ' past, so True. With an interval of 14 that date lies 4 days ahead, so False.
        If DateAdd(DateInterval.Day, TageBisDBSync, dbsyncdatum) > Now Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Ends the N run on the UI thread. It fills the bar, clears the labels and records a cancelled
    ''' end in AbbruchSync for Sync_Tabelle_N_einlesen.
    ''' </summary>
    Private Sub BGWBPSynceinlesen_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) _
        Handles BGWBPSynceinlesen.RunWorkerCompleted

        frmDBSync.PBarFortschritt.Value = frmDBSync.PBarFortschritt.Maximum

        frmDBSync.lblFortschritt.Text = ""
        frmDBSync.lblFortschrittZeit.Text = ""

        If e.Cancelled Then

            AbbruchSync = True

        End If

    End Sub

    ''' <summary>
    ''' Same completion steps for the AS run, read by Sync_Tabelle_AS_einlesen.
    ''' </summary>
    Private Sub BGWASIDSynceinlesen_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) _
        Handles BGWASIDSynceinlesen.RunWorkerCompleted

        frmDBSync.PBarFortschritt.Value = frmDBSync.PBarFortschritt.Maximum

        frmDBSync.lblFortschritt.Text = ""
        frmDBSync.lblFortschrittZeit.Text = ""

        If e.Cancelled Then

            AbbruchSync = True

        End If

    End Sub

    ''' <summary>
    ''' Compares the BP staging table with the AS staging table named in TVG and writes marks into
    ''' their CHANGE columns. New shop items in BP get 'N' and changed ones get 'C'. AS rows whose
    ''' item is gone or no longer flagged for the shop get 'D'. Returns False on a lost connection
    ''' or a failed step-5 query, and True once step 5 has run.
    ''' </summary>
    Public Function BP_AS_DBCompare(ByVal TVG As BP_ASID_Tabellenvergleich_sync_struct) As Boolean
        Dim sqlstring As String = ""
        Dim sqlstringbefehl As String = ""
        Dim sqlstringgueltig As String = ""
        Dim ASIDAnz As Integer = 0
        Dim BPAnz As Integer = 0

        Dim cmd As FirebirdSql.Data.FirebirdClient.FbCommand
        Dim rs As FirebirdSql.Data.FirebirdClient.FbDataReader
        rs = Nothing

        Dim masterdatum As Date
        Dim i As Integer

        i = 0

        ' An empty check date falls back to a fixed early default.
        If TVG.Prüfdatum_String = "" Then
            TVG.Prüfdatum_String = "1900.1.1"
        End If

        ' Converted to Date by implicit conversion, so Prüfdatum_String must be text that parses
        ' as a date.
        masterdatum = TVG.Prüfdatum_String
        ' When the check date has no time part, AS rows whose LTZAEND equals it exactly are set to
        ' NULL, which makes them count as changed in step 2. The check date then moves back one
        ' day.
        If masterdatum.ToLongTimeString = "00:00:00" Then
            sqlstringbefehl = "Update  " & TVG.ASIDTabellenname & " set LTZAEND = NULL where " & TVG.ASIDTabellenname & ".ltzaend='" & TVG.Prüfdatum_String & "';"
            FBExecuteSQLNonQuery(sqlstringbefehl, Nothing)
            masterdatum = TVG.Prüfdatum_String
            TVG.Prüfdatum_String = masterdatum.AddDays(-1)
        End If


        Meldung = TVG.BPTabellenname & " wird gegengeprüft mit der byzotabelle..."
        Protokoll.WriteEntryProcedure(Meldung, 999)

        '######################################################   Feststellen ob ASCF Verbunden ist. 
        If ReCheckFBConnection() = False Then
            ' Each step rechecks the connection first. A lost connection adds a red status entry
            ' and stops the comparison with False.
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Verbindung zur Datenbank getrennt. ASCF muss neu gestartet werden", Meldungsfarbe.rot)
            Return False
        End If


        '################################# Reset change Feld SynctabellenByzo, und SYNC_N Tabelle  ############
        sqlstringbefehl = "Update  " & TVG.BPTabellenname & " set Change = '0';"
        ' All marks in both tables are reset to '0' first, so only marks set by this run remain.
        FBExecuteSQLNonQuery(sqlstringbefehl, Nothing)
        Protokoll.WriteEntryProcedure(sqlstringbefehl, 10)

        sqlstringbefehl = "Update  " & TVG.ASIDTabellenname & " set Change = '0';"
        FBExecuteSQLNonQuery(sqlstringbefehl, Nothing)
        Protokoll.WriteEntryProcedure(sqlstringbefehl, 10)

        ' The counts are only logged; a BP count of 0 skips steps 1 and 2.
        ASIDAnz = FBGetRecordcount(TVG.ASIDTabellenname, "", Nothing)
        BPAnz = FBGetRecordcount(TVG.BPTabellenname, "", Nothing)

        Protokoll.WriteEntryProcedure("Datensätze byzo Tabelle: " & TVG.ASIDTabellenname & ": " & ASIDAnz.ToString, 999)
        Protokoll.WriteEntryProcedure("Anzahl Datensätze büro+ Tabelle: " & TVG.BPTabellenname & ": " & BPAnz.ToString, 999)

        '################################################################# Artikel erkennen, die es im büro+ nicht gibt ###########################

        If BPAnz = 0 Then
        Else
            ' Step 1 selects shop items (AUCWEBKZ=1) whose key has no match in the AS table; for
            ' them the LEFT JOIN leaves the AS key NULL.
            sqlstring = "SELECT  " & TVG.BPTabellenname & "." & TVG.BPFeldname
            sqlstring = sqlstring & " FROM " & TVG.BPTabellenname
            sqlstring = sqlstring & " LEFT JOIN " & TVG.ASIDTabellenname
            sqlstring = sqlstring & " ON " & TVG.BPTabellenname & "." & TVG.BPFeldname
            sqlstring = sqlstring & " = " & TVG.ASIDTabellenname & "." & TVG.ASIDFeldname
            sqlstring = sqlstring & " WHERE ((( " & TVG.BPTabellenname & ".AUCWEBKZ)=1) AND"
            sqlstring = sqlstring & " (( " & TVG.ASIDTabellenname & "." & TVG.ASIDFeldname & ") Is Null))"


            Protokoll.WriteEntry("###############   1.  Vergleich  Alle neuen büro+ Artikel erkennen #############", 999)
            If IsIde() Then Protokoll.WriteEntry(sqlstring, 999)

            '######################################################   Feststellen ob ASCF Verbunden ist. 
            If ReCheckFBConnection() = False Then
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Verbindung zur Datenbank getrennt. ASCF muss neu gestartet werden", Meldungsfarbe.rot)
                Return False
            End If

            ' All comparison queries run on FB_Tabellen, while the AS load read from FB_CON_byzo.
            cmd = New FbCommand(sqlstring, FB_Tabellen)
            '*************************************************************************
            'DatasetReader ausführen und temporärenSatz befüllen
            '*************************************************************************

            While FB_EXECUTE

                System.Threading.Thread.Sleep(10)

            End While

            FB_EXECUTE = True

            Try
                rs = cmd.ExecuteReader
                FB_EXECUTE = False
            Catch e As Exception
                FB_EXECUTE = False
            End Try

            i = 0

            If IsNothing(rs) Then

                ' Nichts zu tun
            Else
                ' Rows found are marked 'N' through an UPDATE whose WHERE is a chain of key
                ' comparisons joined by OR.
                sqlstringbefehl = "Update " & TVG.BPTabellenname & " set Change = 'N' where "
                sqlstringgueltig = sqlstringbefehl

                While rs.Read
                    sqlstringbefehl = sqlstringbefehl & "(" & TVG.BPTabellenname & "." & TVG.BPFeldname & " = '" & Replace(rs.Item(TVG.BPFeldname).ToString.Trim, "'", "''") & "') or "
                    i = i + 1

                    ' Flushed every 500 keys. The trailing "or " (3 characters) is cut and ";"
                    ' added; for example, "...('A1') or " becomes "...('A1') ;".
                    If i Mod 500 = 0 Then

                        sqlstringbefehl = Microsoft.VisualBasic.Left(sqlstringbefehl, sqlstringbefehl.Length - 3) & ";"
                        FBExecuteSQLNonQuery(sqlstringbefehl, Nothing)

                        sqlstringbefehl = sqlstringgueltig

                        Meldung = i.ToString & " neue Datensätze schon gefunden..."
                        Protokoll.WriteEntry("BP_AS_DBCOMPARE: " & Meldung, 999)
                    End If

                End While

                ' Sends the remaining keys. None remain when the count was a multiple of 500 or
                ' when nothing was found.
                If sqlstringbefehl <> sqlstringgueltig Then

                    sqlstringbefehl = Microsoft.VisualBasic.Left(sqlstringbefehl, sqlstringbefehl.Length - 3) & ";"
                    FBExecuteSQLNonQuery(sqlstringbefehl, Nothing)
                    sqlstringbefehl = sqlstringgueltig

                End If
                rs.Close()
                cmd.Dispose()

                Meldung = i.ToString & " neue Datensätze gefunden..."
                Protokoll.WriteEntry("BP_AS_DBCOMPARE: " & Meldung, 999)

            End If

            Protokoll.WriteEntry("###############   2. Vergleich  Alle geänderten büro+ Daten erkennen #############", 10)
            Protokoll.WriteEntry(sqlstringbefehl, 10)

            Protokoll.WriteEntryProcedure("Tabelle: " & TVG.BPTabellenname & ": " & i.ToString & " neue Datensätze im büro+ gefunden.", 999)

            '################################################### Alle geänderten BP_Artikeldatensätze erkennen

            '######################################################   Feststellen ob ASCF Verbunden ist. 
            If ReCheckFBConnection() = False Then
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Verbindung zur Datenbank getrennt. ASCF muss neu gestartet werden", Meldungsfarbe.rot)
                Return False
            End If

            '##############################################################################   NUR ÄNDERUNGEN AUF SHOPARTIKEL

            i = 0


            ' Step 2 selects items present in both staging tables whose timestamps differ, or
            ' whose AS timestamp is NULL, limited to AUCWEBKZ=1 by the outer query. GROUP BY
            ' returns each key once even if it matches several AS rows. This query names
            ' SYNC_N_ARTIKEL and SYNC_A_ARTIKEL directly rather than the TVG table names.
            sqlstring = "Select N1.ARTNR,N1.AUCWEBKZ from ("

            sqlstring = sqlstring & " Select SYNC_N_ARTIKEL.ARTNR, SYNC_N_ARTIKEL.AUCWEBKZ FROM"
            sqlstring = sqlstring & " SYNC_N_ARTIKEL, SYNC_A_ARTIKEL Where"
            sqlstring = sqlstring & " ("
            sqlstring = sqlstring & " (SYNC_N_ARTIKEL.ARTNR = SYNC_A_ARTIKEL.ASARTNR) AND"
            ' For example, timestamps 800 ms apart stay unmarked, while timestamps 1500 ms apart
            ' are marked.
            sqlstring = sqlstring & " (ABS(DATEDIFF(MILLISECOND, SYNC_N_ARTIKEL.LTZAEND, SYNC_A_ARTIKEL.LTZAEND)) > 999)" 'sekundengenauer Vergleich
            sqlstring = sqlstring & " ) "
            sqlstring = sqlstring & " OR"
            sqlstring = sqlstring & " ("
            sqlstring = sqlstring & " (SYNC_N_ARTIKEL.ARTNR = SYNC_A_ARTIKEL.ASARTNR) AND "
            sqlstring = sqlstring & " (SYNC_A_ARTIKEL.LTZAEND IS NULL) "
            sqlstring = sqlstring & " )"
            sqlstring = sqlstring & " GROUP by"
            sqlstring = sqlstring & " SYNC_N_ARTIKEL.ARTNR,"
            sqlstring = sqlstring & " SYNC_N_ARTIKEL.AUCWEBKZ)  as N1"

            'Kriterium für Neu-Zulage
            sqlstring = sqlstring & "  where N1.AUCWEBKZ=1"


            If IsIde() Then Protokoll.WriteEntry(sqlstring, 999)

            cmd = New FbCommand(sqlstring, FB_Tabellen)
            '*************************************************************************
            'DatasetReader ausführen und temporärenSatz befüllen
            '*************************************************************************

            While FB_EXECUTE

                System.Threading.Thread.Sleep(10)

            End While
            FB_EXECUTE = True

            Try
                rs = cmd.ExecuteReader
                FB_EXECUTE = False

            Catch ex As Exception
                FB_EXECUTE = False
                rs = Nothing

            End Try

            ' Changed keys get 'C', in batches of 250 keys per UPDATE, using the same OR-chain
            ' trimming as step 1.
            sqlstringbefehl = "Update  " & TVG.BPTabellenname & " set " & TVG.BPTabellenname & ".Change = 'C' where "
            sqlstringgueltig = sqlstringbefehl

            If IsNothing(rs) Then

                ' Nichts
            Else
                While rs.Read
                    sqlstringbefehl = sqlstringbefehl & "(" & TVG.BPTabellenname & "." & TVG.BPFeldname & " = '" & Replace(rs.Item(TVG.BPFeldname).ToString.Trim, "'", "''") & "') or "
                    i = i + 1
                    If i Mod 250 = 0 Then

                        sqlstringbefehl = Microsoft.VisualBasic.Left(sqlstringbefehl, sqlstringbefehl.Length - 3) & ";"
                        FBExecuteSQLNonQuery(sqlstringbefehl, Nothing)

                        sqlstringbefehl = sqlstringgueltig

                    End If
                    If i Mod 250 = 0 Then
                        Meldung = i.ToString & " geänderte Datensätze schon gefunden..."
                        Protokoll.WriteEntryProcedure(Meldung, 999)
                    End If

                End While

                If sqlstringbefehl <> sqlstringgueltig Then
                    sqlstringbefehl = Microsoft.VisualBasic.Left(sqlstringbefehl, sqlstringbefehl.Length - 3) & ";"
                    FBExecuteSQLNonQuery(sqlstringbefehl, Nothing)
                    sqlstringbefehl = sqlstringgueltig
                End If

                rs.Close()
                cmd.Dispose()

                Protokoll.WriteEntryProcedure("Tabelle: " & TVG.BPTabellenname & ": " & i.ToString & " geänderte Datensätze im büro+ gefunden.", 999)

            End If

        End If
        i = 0

        '######################################################   Feststellen ob ASCF Verbunden ist. 
        If ReCheckFBConnection() = False Then
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Verbindung zur Datenbank getrennt. ASCF muss neu gestartet werden", Meldungsfarbe.rot)
            Return False
        End If
        '################################################### kenden löschen oder analog setzen
        sqlstring = "SELECT  " & TVG.ASIDTabellenname & ".ASID "
        ' Step 4 runs even when the BP table is empty. It selects AS rows whose key has no match
        ' in the BP table, which is every AS row when the BP table is empty.
        sqlstring = sqlstring & " FROM  " & TVG.ASIDTabellenname & " LEFT JOIN  " & TVG.BPTabellenname & " ON  " & TVG.ASIDTabellenname & "." & TVG.ASIDFeldname & "= " & TVG.BPTabellenname & "." & TVG.BPFeldname & " "
        sqlstring = sqlstring & " WHERE ((( " & TVG.BPTabellenname & "." & TVG.BPFeldname & ") Is Null));"

        Protokoll.WriteEntry("###############   4.  Vergleich  byzoartikel D setzen, die es nicht mehr gibt #############", 10)
        If IsIde() Then Protokoll.WriteEntry(sqlstring, 999)

        cmd = New FbCommand(sqlstring, FB_Tabellen)
        '*************************************************************************
        'DatasetReader ausführen und temporärenSatz befüllen
        '*************************************************************************
        While FB_EXECUTE

            System.Threading.Thread.Sleep(10)

        End While

        FB_EXECUTE = True

        Try
            rs = cmd.ExecuteReader
            FB_EXECUTE = False

        Catch ex As Exception
            FB_EXECUTE = False
            rs = Nothing

        End Try

        i = 0

        ' These AS rows get 'D' by ASID, in batches of 250.
        sqlstringbefehl = "Update " & TVG.ASIDTabellenname & " set Change = 'D' where  "
        sqlstringgueltig = sqlstringbefehl

        If IsNothing(rs) Then

            ' nichts zu erledigen

        Else
            While rs.Read

                sqlstringbefehl = sqlstringbefehl & "(" & "ASID" & " = '" & Replace(rs.Item("ASID").ToString.Trim, "'", "''") & "') or "
                i = i + 1
                If i Mod 250 = 0 Then

                    sqlstringbefehl = Microsoft.VisualBasic.Left(sqlstringbefehl, sqlstringbefehl.Length - 3) & ";"

                    FBExecuteSQLNonQuery(sqlstringbefehl, Nothing)

                    sqlstringbefehl = sqlstringgueltig
                End If

                If i Mod 250 = 0 Then
                    Meldung = i.ToString & " gelöschte Datensätze schon gefunden..."

                    Protokoll.WriteEntryProcedure(Meldung, 999)

                End If

            End While

            If sqlstringbefehl <> sqlstringgueltig Then

                sqlstringbefehl = Microsoft.VisualBasic.Left(sqlstringbefehl, sqlstringbefehl.Length - 3) & ";"
                FBExecuteSQLNonQuery(sqlstringbefehl, Nothing)
                sqlstringbefehl = sqlstringgueltig
            End If

            rs.Close()
            cmd.Dispose()

        End If

        '##############################################################

        i = 0

        ' Step 5 selects AS rows whose matching BP row has AUCWEBKZ=0. AS rows without a BP match
        ' are not selected, because the NULL AUCWEBKZ from the LEFT JOIN never equals 0; step 4
        ' covers those rows.
        sqlstring = "Select " & TVG.ASIDTabellenname & "." & TVG.ASIDFeldname & "," & TVG.ASIDTabellenname & ".CHANGE From "
        sqlstring = sqlstring & TVG.ASIDTabellenname & " LEFT JOIN "
        sqlstring = sqlstring & TVG.BPTabellenname & " ON "
        sqlstring = sqlstring & TVG.ASIDTabellenname & "."
        sqlstring = sqlstring & TVG.ASIDFeldname
        sqlstring = sqlstring & " = "
        sqlstring = sqlstring & TVG.BPTabellenname & "."
        sqlstring = sqlstring & TVG.BPFeldname

        sqlstring = sqlstring & " WHERE (" & TVG.BPTabellenname & ".AUCWEBKZ=0);"

        Protokoll.WriteEntry("###############   5.  Vergleich  Alle Shopartikel auf D setzen, die im büro+ den AucWebKZ Haken nicht mehr haben.  ###########", 10)
        Protokoll.WriteEntry(sqlstring, 10)
        If IsIde() Then Protokoll.WriteEntry(sqlstring, 999)

        '######################################################   Feststellen ob ASCF Verbunden ist. 
        If ReCheckFBConnection() = False Then
            ' On a lost connection this step is skipped, and the function reaches its end without
            ' Return, so it yields False.
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Verbindung zur Datenbank getrennt. ASCF muss neu gestartet werden", Meldungsfarbe.rot)
        Else

            cmd = New FbCommand(sqlstring, FB_Tabellen)
            '*************************************************************************
            'DatasetReader ausführen und temporärenSatz befüllen
            '*************************************************************************

            While FB_EXECUTE

                System.Threading.Thread.Sleep(10)

            End While
            FB_EXECUTE = True

            Try

                rs = cmd.ExecuteReader
                FB_EXECUTE = False
            Catch ex As Exception
                FB_EXECUTE = False

                ' A failed step-5 query also ends with the default result False.
                Exit Function
            End Try

            i = 0

            sqlstringbefehl = "Update  " & TVG.ASIDTabellenname & " set Change = 'D' where  "
            sqlstringgueltig = sqlstringbefehl

            If IsNothing(rs) Then

                ' nichts zu erledigen

            Else

                While rs.Read

                    ' Marks by TVG.ASIDFeldname rather than by ASID as in step 4, so every AS row
                    ' sharing that key value gets 'D'.
                    sqlstringbefehl = sqlstringbefehl & "(" & TVG.ASIDFeldname & " = '" & Replace(rs.Item(TVG.ASIDFeldname).ToString.Trim, "'", "''") & "') or "
                    i = i + 1
                    If i Mod 250 = 0 Then

                        sqlstringbefehl = Microsoft.VisualBasic.Left(sqlstringbefehl, sqlstringbefehl.Length - 3) & ";"
                        FBExecuteSQLNonQuery(sqlstringbefehl, Nothing)

                        sqlstringbefehl = sqlstringgueltig
                    End If

                    If i Mod 250 = 0 Then
                        Meldung = i.ToString & " gelöschte Datensätze schon gefunden..."
                        Protokoll.WriteEntryProcedure(Meldung, 999)

                    End If
                End While

                If sqlstringbefehl <> sqlstringgueltig Then

                    sqlstringbefehl = Microsoft.VisualBasic.Left(sqlstringbefehl, sqlstringbefehl.Length - 3) & ";"
                    FBExecuteSQLNonQuery(sqlstringbefehl, Nothing)
                    sqlstringbefehl = sqlstringgueltig
                End If

                rs.Close()
                cmd.Dispose()

                Protokoll.WriteEntryProcedure("Tabelle: " & TVG.ASIDTabellenname & ": " & i.ToString & " zu löschende Datensätze im byzo gefunden.", 999)

            End If
            ' True is reached whenever the step-5 query ran, whether or not it found rows.
            Return True
        End If
    End Function

End Module
