Imports System.ComponentModel
Imports combit.ListLabel19
Imports combit.ListLabel19.DataProviders

Imports System.Web
Imports SautinSoft

Partial Public Class frmAbgleich
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Background worker for the StockItem upload. First it marks in SYNC_N_ARTIKEL the büro+
    ''' articles changed since the last successful run and removes those without AucWebKz. Then it
    ''' compares with SYNC_A_ARTIKEL. Finally it writes each selected article into the shop
    ''' database: manufacturers, commodity groups, variant data, stock, images and one
    ''' StockItemDetail per marketplace.
    ''' </summary>
    Private Sub BGWUP_Artikel_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGWUP_Artikel.DoWork
        'Abgleich der Artikel (StockItem)
        Dim Ltzaenderungsdatum As Date
        ' Holds the current row of the sync_n_Artikel selection inside the per-article loop. Its
        ' ArtNr column is the key for both büro+ and the shop, CHANGE decides whether the shop
        ' link is searched as for a new article, and ltzaend is only written to the log line.
        Dim aktdatarow As DataRow
        ' Carries two table/field pairs and a date bound into BP_AS_DBCompare: the büro+ side is
        ' SYNC_N_ARTIKEL keyed by ARTNR, the shop side SYNC_A_ARTIKEL keyed by ASARTNR. All four
        ' names and the date are filled just before the call.
        Dim TabellenVergleich As BP_ASID_Tabellenvergleich_sync_struct
        ' Raw result of splitting the UsedSiteID parameter at '*'. It may contain empty and
        ' repeated pieces; only BenötigteMarketplaces, which is built from it, is used when the
        ' detail rows are written.
        Dim ArrayOfMarketplaces() As String
        ' Current assignment row in both field loops, the StockItem one and the StockItemDetail
        ' one. The columns read from it are FELDNOUPDATE, FELDNAME, FeldTyp, Feldzuweisung,
        ' Zieltabelle, PROTOKOLLSTUFE, HTML and HTML_SCHRIFTART, so any change to the two "Select
        ' * from Feldzuweisungen" queries must keep all of them.
        Dim aktDatarow_Feld As DataRow
        ' Set in every type branch of the two field loops to the List & Label type matching the
        ' target column (Numeric, Boolean, Numeric_Integer, Date or Text), and to Text before each
        ' image expression is evaluated.
        Dim AktFeldLLTyp As LlFieldType
        ' Storage location number taken from BPLager_Stammlagerliste. It builds both the "LAGER"
        ' table name and the "ARTIKEL_LAGER_" variable prefix handed to LL_GetVariables_From_BP.
        Dim aktLager As String
        ' Key/value pair enumerated from the SortedList AusprägungenListe; only its Value, the
        ' variant value, is appended to VariationName.
        Dim aktdict As DictionaryEntry
        ' Variant slot number 1–10 in the variant branch; it indexes the name arrays and the value
        ' arrays in parallel.
        Dim AusprägungsCounter As Integer
        ' Image slot number 1–12 indexing feldzuImageArr. Slot 1 is the only one that also updates
        ' Pic1RelPath and PicturesLastModified on the StockItem.
        Dim imageWF As Integer

        ' The worker that raised DoWork. Every progress message and every cancellation test goes
        ' through this reference, so the handler only works when run by that worker.
        Dim myWorker As BackgroundWorker = CType(sender, BackgroundWorker)
        ' Statements against the sync and parameter tables. They are executed with Nothing as the
        ' connection argument, while every statement against the shop tables passes FB_CON_byzo; a
        ' new statement has to use the connection of the table it touches.
        Dim ParameterTabelleSQLBefehl As String = ""
        ' Reused for many shop statements in turn: the RefCode lookups, the StockItem insert or
        ' update under construction, the variant recount, the stock mapping, the image mapping and
        ' the detail statements. Each use overwrites the previous text, so the order of the steps
        ' decides what is executed.
        Dim Sql_Befehl As String = ""
        ' Value list of an insert, appended in step with the column list in Sql_Befehl so column n
        ' and value n always correspond. It is not part of an update statement.
        Dim WerteSQLBefehl As String = ""
        ' Lookup of the parent StockItem by the evaluated main article number, used only for
        ' variants.
        Dim Hauptartikel_SQLBefehl As String = ""
        ' Batched delete statement under construction: the template text followed by "ARTNR='…' OR
        ' " terms for each article without AucWebKz.
        Dim DeleteSqlString As String = ""
        ' Unchanged copy of the statement start. It resets DeleteSqlString after each executed
        ' batch and, by comparison after the loop, tells whether a partial batch is still pending.
        Dim DeleteSqlVorlage As String = ""
        ' Counts the OR terms added to the delete statement since the run started; the Mod 300
        ' test on it triggers each full batch.
        Dim Anzahl_Kommata As Integer = 0
        ' Times each step of the run for the log; it is reset and started again before each
        ' measured step.
        Dim SchrittStopuhr As New Stopwatch
        ' Lookup and insert statements for the Manufacturer and CommodityGroup tables.
        Dim Stammdaten_SQLBefehl As String = ""
        ' True when the current StockItem row has to be inserted rather than updated. Every column
        ' append branches on it to write either a column plus a value or a "column=value" pair.
        Dim NeuerArtikel As Boolean = False
        ' One message object reused for every report. Art decides which fields the receiver uses:
        ' DGVStatusmeldung for status lines and FEHLER messages, Counter and Rekordanzahl for the
        ' progress bar, Labeltext in both.
        Dim ProgressNachricht As New BGWProgress
        ' XML written to VariationSpecs for a main article or to VariationSpecificsData for a
        ' variant; it is rebuilt from the header for each such article before being appended.
        Dim VarArtikelAusprägungenXML As String
        ' Target table names handed to GetBenötigteZuweisungsVariablen: StockItem and
        ' StockItemDetail for the article field list, StockItemDetail alone for the marketplace
        ' list.
        Dim BenötigteZuweisungsfelder As New List(Of String)
        ' Passed as the fifth argument of every LL_GetVariables_From_BP call for a related table.
        ' Each lookup block sets it before the call, and it is True only when that block's GotoKey
        ' failed.
        Dim ArtikelLLVariableOK As Boolean = False
        ' This is the stored start time of the last successful run, or 01.01.1900 when none is
        ' stored.
        Dim Abgleichsdatum As Date = DateNOTDBNull(FBGetProgrammParameter("SYNCZEIT_ARTIK_LTZERFOLG", FBProgramParameterType.DATE, "APPPARAMETER", Nothing), #1/1/1900#)
        ' The start time of the run, not its end, is stored as the last successful sync. An
        ' article saved in büro+ while this run is busy has a LtzAend later than the stored value,
        ' so it falls into the next run's range again.
        Dim Syncstartzeit As Date = Now
        ' Set when a connection check or the table comparison fails. It only prevents the sync
        ' time from being stored at the end; anything already written to the shop stays written.
        Dim Verbindungsfehler As Boolean = False
        ' Read with the same 01.01.1900 fallback as the last sync time.
        Dim DBSyncDatum As Date = DateNOTDBNull(FBGetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, "APPPARAMETER", Nothing), #1/1/1900#)
        ' Counts processed records for the progress bar. It serves first the marking loop and is
        ' reset to 0 before the per-article loop.
        Dim Anzeige As Integer = 0
        ' Variable names needed by the StockItem and StockItemDetail assignments, as returned by
        ' GetBenötigteZuweisungsVariablen. It is passed to every LL_GetVariables_From_BP call in
        ' the article part.
        Dim BenötigteFelder As New List(Of String)
        ' Comma-joined text of BenötigteFelder. The substring tests on it decide per article which
        ' related büro+ tables are read.
        Dim BenötigteFelderlist As String = ""
        ' Variable names needed by the StockItemDetail assignments, fetched with the
        ' MARKTPLATZUPLOAD argument and used to refresh the article variables for each site.
        Dim BenötigteFelderMarktplatz As New List(Of String)
        ' Comma-joined text of BenötigteFelderMarktplatz.
        Dim BenötigteFelderMarktplatzlist As String = ""
        ' When set, the total stock written to StockItem ignores reserved quantities.
        Dim NoStockReserved As Boolean = CBool(FBGetProgrammParameter("NoStockReserved", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing))
        ' Index into ArrayOfMarketplaces while the list of sites is built.
        Dim SiteCounter As Integer = 0
        ' Shared loop counter for the variant slot setup, the image slot setup, the main-article
        ' specs and the price correction variants; each loop sets it anew.
        Dim i As Integer = 0
        ' Result of a DOUBLE or NUMERIC assignment, reset to 0 before each evaluation and 0 when
        ' the expression yields null.
        Dim WertDouble As Double = 0
        Dim GefundeneID As Long = 0
        ' Result of a text assignment after the ¶ conversion, the optional HTML conversion and
        ' quote doubling. The image step reuses it for the answer of ASCF_UPLOAD_IMAGE.
        Dim WertString As String = ""
        ' Result of an INTEGER or INT64 assignment, reset to 0 before each evaluation.
        Dim WertInteger As Integer = 0
        ' Result of a DATE or TIMESTAMP assignment, reset to 01.01.1900 before each evaluation.
        Dim WertTimeStamp As Date = Nothing
        ' AucWebKz of the current record in the marking loop; later the result of each BOOLEAN
        ' assignment.
        Dim WertBoolean As Boolean = False
        ' Article number of the current record: untrimmed in the marking loop, trimmed in the
        ' per-article loop.
        Dim ASID_Artnr As String = ""
        ' Shop StockItem ID of the current article; 0 while no StockItem is known, which leads to
        ' an insert and a read-back.
        Dim ArtikelASID As Long = 0
        ' StockItemDetail ID for the current article and site; 0 means the detail row has to be
        ' inserted.
        Dim DetailID As Long = 0
        ' Moment the current article's processing started, reset at the top of each loop pass.
        Dim aktuellesdatum As Date = Now
        ' Distinct article numbers collected during the run and handed to Shipping_Instock_setzen
        ' after the loop.
        Dim Shipping_udpateliste As New List(Of String)
        Shipping_udpateliste.Clear()
        ' Read from ReDoArtikelupload, the parameter that the 01.01.1901 branch sets back to
        ' False.
        Dim ReSyncFlag As Boolean = CBool(FBGetProgrammParameter("ReDoArtikelupload", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing))
        ' Each GetFeldzuweisung returns the expression text of a fixed ASCF_ assignment. An empty
        ' result switches the matching step off for the whole run.
        Dim feldzuHstName As String = GetFeldzuweisung("StockItem", "ASCF_MANUFACTURER", -100, Nothing)
        ' Evaluated manufacturer name of the current article. Only a non-blank value adds
        ' ManufacturerDBID to the statement, and it is cleared when its evaluation or lookup
        ' fails.
        Dim TextAktueller_Hersteller As String = ""
        ' Cache from manufacturer name to Manufacturer ID for the whole run, shared by the
        ' manufacturer and the OEM manufacturer step. Hashtable string keys compare
        ' case-sensitively, so "Abc" and "ABC" each get their own cache entry and their own
        ' lookup.
        Dim ManufactNameKey As New Hashtable
        ManufactNameKey.Clear()
        ' HstAdrNr text of the article for the HERSTELLERADRESSE lookup; an error while reading it
        ' yields an empty text.
        Dim HstAdrNrText As String = ""
        ' Expression for the stock value. When it is empty, 0 is written as stock for every
        ' article that gets a mapping.
        Dim feldzuLagerbestand As String = GetFeldzuweisung("StockItem", "ASCF_LAGERBESTAND", -100, Nothing)
        ' Stock value evaluated for the current article and written into the mapping row of the
        ' standard location; set to 0 before each evaluation.
        Dim gesamt_lagerbestand_artikel_ueber_alle_lager As Integer = 0
        ' Location ID from ASSTANDARDLAGER. It is put into the mapping statements as it stands, so
        ' every article's evaluated stock goes to this one location.
        Dim stocklocationID_Lagerbestand As String = StringNOTDBNull(FBGetProgrammParameter("ASSTANDARDLAGER", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
        ' Condition value used when a stock mapping row is inserted. Only a CONDITION assignment
        ' or the 0→1000 step changes it, so otherwise it keeps its value from the previous
        ' article.
        Dim Artikelcondition As Integer = 0
        ' Total read back from the stock mapping rows of the item and written as StockItem.Stock.
        Dim gesamt_lagerbestand_summe_kontrolle_gelesen As Integer = 0
        ' Expression for the OEM manufacturer; an empty one switches the OEM step off.
        Dim feldzuOemHstName As String = GetFeldzuweisung("StockItem", "ASCF_OEMMANUFACTURER", -100, Nothing)
        ' Evaluated OEM manufacturer name; a non-blank value adds OemManufacturerDBID.
        Dim TextAktuelle_OEMHersteller As String = ""
        ' Expression for commodity group 1; an empty one switches the group 1 step off.
        Dim feldzuWarengruppe As String = GetFeldzuweisung("StockItem", "ASCF_WARENGRUPPE", -100, Nothing)
        ' Evaluated name of commodity group 1, the key into WarengruppenIDs and the source of
        ' GroupDBID.
        Dim TextAktuelle_Warengruppe As String = ""
        ' Cache from group name to CommodityGroup ID for the whole run, shared by groups 1, 2 and
        ' 3, so one name maps to one ID whichever group slot uses it.
        Dim WarengruppenIDs As New Hashtable
        WarengruppenIDs.Clear()
        ' büro+ WgrNr of the article, the key for the WARENGRUPPEN lookup; it is not related to
        ' the evaluated shop group names.
        Dim TextAktuelleWarengruppe As String = ""
        ' Expression for commodity group 2, which feeds Group2DBID.
        Dim feldzuWarengruppe2 As String = GetFeldzuweisung("StockItem", "ASCF_WARENGRUPPE2", -100, Nothing)
        ' Evaluated name of commodity group 2.
        Dim TextAktuelle_Warengruppe2 As String = ""
        ' Expression for commodity group 3, which feeds Group3DBID.
        Dim feldzuWarengruppe3 As String = GetFeldzuweisung("StockItem", "ASCF_WARENGRUPPE3", -100, Nothing)
        Dim TextAktuelle_Warengruppe3 As String = ""
        ' Expression giving the main article number of a variant; an empty one means no parent is
        ' ever searched.
        Dim Feldzuhauptartikelnummer As String = GetFeldzuweisung("StockItem", "ASCF_HAUPTARTIKELNUMMER", -100, Nothing)
        ' Evaluated main article number. A non-empty value makes the article wait until a
        ' StockItem with that RefCode exists.
        Dim TextAktuelleHauptartikelnummer As String = ""
        ' Shop ID of the parent StockItem; 0 when no main article number was assigned.
        Dim ParentStockItemDBID As Long = 0
        ' Expression deciding whether the article is a main article.
        Dim Feldzuweisung_HauptartikelTrue As String = GetFeldzuweisung("StockItem", "ASCF_IST_HAUPTARTIKEL", -100, Nothing)
        ' A main article gets VariationSpecs, IsVariation NULL and no stock mapping.
        Dim HauptartikelTrue As Boolean = False
        ' Expression deciding whether the article is a variant.
        Dim feldzuweisung_Istvariantenartikel As String = GetFeldzuweisung("StockItem", "ASCF_IST_VARIANTENARTIKEL", -100, Nothing)
        ' A variant gets VariationSpecificsData, its parent link, IsVariation 1 and a recount of
        ' its parent's variants.
        Dim Istvariantenartikel As Boolean = False
        ' Variation name mapped to its value for the current variant. The SortedList keeps its
        ' keys ordered, which fixes the order of the values in VariationName.
        Dim AusprägungenListe As New SortedList
        ' Comma-joined variant values written to VariationName.
        Dim VariationsName As String = ""

        ' Only slots 1–10 are filled and read; index 0 and 11 stay unused.
        Dim feldzuweisung_Variantenartikel_ausprägung_Name(11) As String
        ' Evaluated variation names per slot; the main-article branch and the variant branch both
        ' write into this array.
        Dim VariantenArtikel_Ausprägung_Name(11) As String
        ' Value expressions per slot, from ASCF_VAR_VARIANTE1 to ASCF_VAR_VARIANTE10.
        Dim feldzuweisung_Variantenartikel_ausprägung_Wert(11) As String
        ' Evaluated variation values per slot.
        Dim VariantenArtikel_Ausprägung_WERT(11) As String

        ' The variant assignments are read once per run. A change made during the run takes effect
        ' at the next start.
        For i = 1 To 10
            ' Slot i takes its name expression from ASCF_VAR_AUSPRAEGUNG<i> and its value
            ' expression from ASCF_VAR_VARIANTE<i>; slot 3, for example, uses
            ' ASCF_VAR_AUSPRAEGUNG3 and ASCF_VAR_VARIANTE3.
            feldzuweisung_Variantenartikel_ausprägung_Name(i) = GetFeldzuweisung("StockItem", "ASCF_VAR_AUSPRAEGUNG" + i.ToString, -100, Nothing)
            VariantenArtikel_Ausprägung_Name(i) = ""
            feldzuweisung_Variantenartikel_ausprägung_Wert(i) = GetFeldzuweisung("StockItem", "ASCF_VAR_VARIANTE" + i.ToString, -100, Nothing)
            VariantenArtikel_Ausprägung_WERT(i) = ""
        Next
        VarArtikelAusprägungenXML = ""
        ' Number of slots with both a name and a value for a variant; after the StockItem write it
        ' is reused for the parent's variant count.
        Dim VariationsSpecificsCount As Integer = 0

        'Die Bildzuweisungen einlesen
        Dim feldzuImageArr(15) As String
        ' Evaluated text of one image expression, reduced later to the büro+ image name.
        Dim GrafikFeldzuweisunghier As String = ""

        For i = 1 To 12
            ' Only image slots 1–12 are used.
            feldzuImageArr(i) = GetFeldzuweisung("StockItem", "ASCF_BILD" + i.ToString, -100, Nothing)
        Next

        ' Full evaluated image text including the "(BLOB)" prefix, kept before the prefix is
        ' stripped.
        Dim BildQuelle As String = ""
        ' Times the image step of each article for the log.
        Dim BilderStopuhr As New Stopwatch
        ' RelativePath of the image uploaded for slot 1, copied into StockItem.Pic1RelPath.
        Dim Pic1RelPath As String = ""
        ' Creation date of the article, kept unchanged when a deferred variant gets its change
        ' date reset.
        Dim artikelerstdat As Date = Now
        ' Time written as the new modification time of a deferred variant.
        Dim artikelerfassjungszeit As Date = Now
        ' Creator of the article, kept on that reset; "ASCF" when the field cannot be read.
        Dim erfasstvonBp As String = ""

        'Jetzt die Marktplätze feststellen, die übertragen werden sollen.
        Dim BenötigteMarketplaces As New List(Of String)
        ' This holds the site IDs of the enabled marketplaces, separated by '*'.
        Dim BenötigteMarketplace_string As String = FBGetProgrammParameter("UsedSiteID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        ' Site ID of the marketplace whose detail row is being written.
        Dim SiteID As String = ""

        ' When set, the images of an already existing StockItem are left as they are; a newly
        ' inserted StockItem always gets its images.
        Dim QuickupdateNoPic As Boolean = CBool(FBGetProgrammParameter("QuickUpdateNoPic", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing))

        ' Number of all büro+ articles, used only for the status message.
        Dim BPArt2 As Integer = 0
        ' Number of selected sync rows. It decides whether the per-article part runs at all and is
        ' the divisor of its progress percentage.
        Dim anzahl As Integer = 0
        Dim n As Integer = 0

        ' The range left from an earlier use is dropped, so RecordCount below is the total of all
        ' articles. That total is used only for the status message.
        If BPArtikel.IsRanged = True Then BPArtikel.CancelRange()
        ' The ID index is selected before RecordCount is read.
        BPArtikel.Indices("ID").Select()
        BPArt2 = BPArtikel.RecordCount

        ' Lower bound shared by the büro+ range, the log line, the table comparison and both date
        ' tests of the selection query.
        Ltzaenderungsdatum = Abgleichsdatum

        ' Marketplace IDs are separated by '*'; empty pieces and repeats are dropped. Example:
        ' "1**3*1" → 1, 3.
        ArrayOfMarketplaces = BenötigteMarketplace_string.Split("*"c)
        For SiteCounter = 0 To ArrayOfMarketplaces.Length - 1
            ' The kept IDs stay in first-seen order, which is also the order in which each
            ' article's detail rows are written.
            If ArrayOfMarketplaces(SiteCounter).Length > 0 AndAlso Not BenötigteMarketplaces.Contains(ArrayOfMarketplaces(SiteCounter)) Then
                BenötigteMarketplaces.Add(ArrayOfMarketplaces(SiteCounter))
            End If
        Next

        ' Without a marketplace nothing is touched: the sync table is not reset, the run is
        ' cancelled and the stored sync time stays unchanged.
        If BenötigteMarketplaces.Count = 0 Then
            ' Shown as a status line. The cancelled run leaves e.Result unset.
            Meldung = "Es sind keine Marktplätze für die Übertragung aktiviert."
            ProgressNachricht.Art = BGWProgressArt.DGVSTATUSMELDUNG
            ProgressNachricht.DGVStatusmeldung = Meldung
            ProgressNachricht.Labeltext = "Artikel"
            myWorker.ReportProgress(0, ProgressNachricht)
            ' e.Cancel makes the completed-event report the run as cancelled.
            e.Cancel = True
            Exit Sub
        End If

        ' Logs the lower bound of this run.
        Protokoll.WriteEntryProcedure("büro+ Artikel prüfen ab: " + Ltzaenderungsdatum.ToString, 999)
        ' This count covers all articles, before the LtzAend range is applied.
        Meldung = BPArt2.ToString & " Artikel werden geprüft."
        ProgressNachricht.Art = BGWProgressArt.DGVSTATUSMELDUNG
        ProgressNachricht.DGVStatusmeldung = Meldung
        myWorker.ReportProgress(0, ProgressNachricht)

        'Zuerst alle Eintragungen auf UNCHANGED setzen.
        ParameterTabelleSQLBefehl = "Update SYNC_N_ARTIKEL set Change='0';"
        ' With every row reset first, only flags set later in this run, by the comparison step or
        ' the full-resync branch, can put a row into the selection. A pending flag left from an
        ' earlier run is cleared here as well.
        FBExecuteSQLNonQuery(ParameterTabelleSQLBefehl, Nothing)

        SchrittStopuhr.Reset()
        SchrittStopuhr.Start()

        ' The cursor is put on the first record before the index and range change.
        BPArtikel.First()

        'Nur die Artikel mit neuerem Änderungsdatum
        BPArtikel.Indices("LtzAend").Select()
        ' The range runs from the stored start of the last successful run up to the current time.
        ' Example: stored 08:00, now 10:00 → only articles with LtzAend between these two bounds
        ' are visited by the loop below.
        BPArtikel.SetRangeStart()
        BPArtikel.Fields("LtzAend").AsDateTime = Ltzaenderungsdatum
        BPArtikel.SetRangeEnd()
        ' Now() is taken when the range is set, so an article saved after this moment lies outside
        ' this range but inside the next run's range, which starts at Syncstartzeit.
        BPArtikel.Fields("LtzAend").AsDateTime = Now()
        BPArtikel.ApplyRange()

        ' Template for the batched delete of articles that are no longer marked for the web.
        DeleteSqlString = "Delete from SYNC_N_ARTIKEL where "
        DeleteSqlVorlage = DeleteSqlString
        Anzahl_Kommata = 0
        ' Both counters start at 0 for the marking loop.
        Anzeige = 0

        ' This count covers only the records inside the LtzAend range.
        Meldung = BPArtikel.RecordCount & " Artikel mit neuerem Datum gefunden."
        ProgressNachricht.Art = BGWProgressArt.DGVSTATUSMELDUNG
        ProgressNachricht.DGVStatusmeldung = Meldung
        ProgressNachricht.Labeltext = "Artikel"
        myWorker.ReportProgress(0, ProgressNachricht)

        ' The field objects are fetched once. The loop reads them after every Next, so they have
        ' to follow the current record.
        BPARTIKEL_AUCWEBKZ = BPArtikel.Fields("AucWebKz")
        BPARTIKEL_AUCWEBID = BPArtikel.Fields("AucWebID")
        BPARTIKEL_LTZAEND = BPArtikel.Fields("LtzAend")

        Do Until BPArtikel.Eof

            ' Read from the field object of the current record; it becomes the key of either a
            ' delete term or the upsert.
            ASID_Artnr = BPARTIKEL_ARTNR.Text

            ' With the False default passed to BooleanNotDBnull, a null AucWebKz is treated like a
            ' cleared flag and the article is removed from SYNC_N_ARTIKEL.
            WertBoolean = BooleanNotDBnull(BPARTIKEL_AUCWEBKZ.Value, False)

            'Nur Artikel mit AucWebKz werden übertragen, die anderen werden entfernt.
            If WertBoolean = False Then

                ' Each article without AucWebKz becomes one "ARTNR='…' OR " term, with single
                ' quotes in the number doubled. Every 300 terms the trailing " OR " (4 characters)
                ' is cut off and the batch is executed, so one statement never carries more than
                ' 300 conditions. Example: 650 such articles → statements of 300, 300 and, after
                ' the loop, 50 terms.
                DeleteSqlString = DeleteSqlString & " ARTNR='" & Replacestr(ASID_Artnr, "'", "''") & "' OR "

                Anzahl_Kommata = Anzahl_Kommata + 1
                If Anzahl_Kommata Mod 300 = 0 Then
                    DeleteSqlString = Strings.Left(DeleteSqlString, DeleteSqlString.Length - 4) + ";"
                    FBExecuteSQLNonQuery(DeleteSqlString, Nothing)
                    DeleteSqlString = DeleteSqlVorlage
                End If
            Else
                ' This is an upsert keyed on ArtNr. An existing row is overwritten with the
                ' current AucWebID and LtzAend, and its change flag is set back to '0'. AUCWEBKZ
                ' is always 1 and Prio always 0.
                ParameterTabelleSQLBefehl = "update or insert into SYNC_N_ARTIKEL (Artnr,AUCWEBID,ltzaend,AUCWEBKZ,change,Prio) values "
                ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & "("
                ' Single quotes are doubled so the number stays one SQL literal: AB'12 becomes
                ' 'AB''12'.
                ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & "'" & Replacestr(ASID_Artnr, "'", "''") & "',"
                ' AucWebID goes in as text; a null value becomes an empty string.
                ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & "'" & StringNOTDBNull(BPARTIKEL_AUCWEBID.Text, "") & "',"
                ' LtzAend is inserted as the default string form of the field value, so its text
                ' follows the current culture.
                ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & "'" & BPARTIKEL_LTZAEND.Value.ToString & "',"
                ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & "1,"
                ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & "'0',"
                ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & "0) matching (ArtNR);"
                ' Each web article gets its own upsert statement; unlike the deletes, these are
                ' not batched.
                FBExecuteSQLNonQuery(ParameterTabelleSQLBefehl, Nothing)
            End If

            ' Cancelling here leaves the executed deletes and upserts in place and the stored sync
            ' time unchanged, so the next run starts from the same bound.
            If myWorker.CancellationPending = True Then
                e.Cancel = True
                Exit Sub
            End If

            ' Progress is reported every 100 articles (0, 100, 200 …). The counter is incremented
            ' after the test, so the first article reports 0 %.
            If Anzeige Mod 100 = 0 Then
                ProgressNachricht.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                ProgressNachricht.Counter = Anzeige
                ProgressNachricht.Rekordanzahl = BPArtikel.RecordCount
                ProgressNachricht.Labeltext = "Artikel:"
                ' Example: with Anzeige 200 and 250 ranged records, CInt(200 * 100 / 250) reports
                ' 80 %.
                myWorker.ReportProgress(CInt(Anzeige * 100 / BPArtikel.RecordCount), ProgressNachricht)
            End If
            Anzeige = Anzeige + 1
            ' Moves to the next record inside the LtzAend range; Eof after the last one ends the
            ' loop.
            BPArtikel.Next()

        Loop

        ' The statement differs from the template only when terms from a partial batch are left
        ' over. With exactly 300, 600 … terms, nothing is executed here.
        If DeleteSqlString <> DeleteSqlVorlage Then
            DeleteSqlString = Strings.Left(DeleteSqlString, DeleteSqlString.Length - 4) + ";"
            ' The leftover terms are executed after their trailing " OR " has been cut, the same
            ' way as a full batch.
            FBExecuteSQLNonQuery(DeleteSqlString, Nothing)
        End If

        ' This runs only for a non-empty range, because the division would otherwise be by zero.
        ' At this point Anzeige equals RecordCount, so the bar shows 100 %.
        If BPArtikel.RecordCount > 0 Then
            ProgressNachricht.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
            ' Counter is set to the full count so the bar finishes at the total.
            ProgressNachricht.Counter = BPArtikel.RecordCount
            ProgressNachricht.Rekordanzahl = BPArtikel.RecordCount
            ProgressNachricht.Labeltext = "Artikel:"
            myWorker.ReportProgress(CInt(Anzeige * 100 / BPArtikel.RecordCount), ProgressNachricht)
        End If

        ' A lost connection skips the comparison and every write and keeps the stored sync time,
        ' so the same range is read again next run.
        If ReCheckFBConnection() = False Then
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Verbindung zur Datenbank getrennt. ASCF muss neu gestartet werden", Meldungsfarbe.rot)
            Verbindungsfehler = True
        Else

            ' Logs the duration of the marking step in milliseconds.
            Protokoll.WriteEntryProcedure("Schritt 1 (geänderte in DB eintragen)" + SchrittStopuhr.ElapsedMilliseconds.ToString, 10)
            SchrittStopuhr.Reset()
            SchrittStopuhr.Start()

            ' büro+ side of the comparison: the sync table and its key field.
            TabellenVergleich.BPTabellenname = "SYNC_N_ARTIKEL"
            TabellenVergleich.BPFeldname = "ARTNR"
            ' Shop side of the comparison: the sync table and its key field.
            TabellenVergleich.ASIDTabellenname = "SYNC_A_ARTIKEL"
            TabellenVergleich.ASIDFeldname = "ASARTNR"
            ' This is the lower date bound handed to BP_AS_DBCompare, the same one used for the
            ' range above.
            TabellenVergleich.Prüfdatum_String = CStr(Ltzaenderungsdatum)

            ' A failed comparison only marks the connection error. The selection and the upload
            ' still run afterwards, but the stored sync time is kept.
            If BP_AS_DBCompare(TabellenVergleich) = False Then Verbindungsfehler = True
            Protokoll.WriteEntryProcedure("Zeit für Schritt 2 (nach Vergleich):" + SchrittStopuhr.ElapsedMilliseconds.ToString, 10)
            SchrittStopuhr.Reset()
            SchrittStopuhr.Start()

            ' A stored date of exactly 01.01.1901 triggers a full resync. Every web article
            ' without ltzsync is flagged 'C', and ReDoArtikelupload is switched off again. These
            ' rows still have to pass the date condition of the selection below.
            If Abgleichsdatum = CDate("01.01.1901") Then
                ParameterTabelleSQLBefehl = "Update sync_n_artikel set change='C' where change='0' and aucwebkz=1 and ltzsync is null;"
                FBExecuteSQLNonQuery(ParameterTabelleSQLBefehl, Nothing)
                FBSetProgrammParameter("ReDoArtikelupload", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
            End If

            'Hier kommen nur die betroffenen Artikel rein.
            ParameterTabelleSQLBefehl = "Select Artnr,change,ltzaend,ltzsync from sync_n_Artikel where "
            ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & " ("
            ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & " (sync_n_artikel.change='N')"
            ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & " or"
            ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & " ("
            ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & " sync_n_artikel.change='C'"
            ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & " and"
            ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & " ("
            ' A 'C' row qualifies only if it changed after the last successful sync start, and it
            ' was either never synced or last synced before its latest change. Example: last sync
            ' 08:00, LTZAEND 09:00, LTZSYNC 08:30 → selected; with LTZSYNC 09:30 → skipped. 'N'
            ' rows qualify without any date condition.
            ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & " (sync_n_artikel.LTZAEND > '" + Ltzaenderungsdatum.ToString + "' and sync_n_artikel.LTZSYNC < sync_n_artikel.ltzaend)"
            ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & " or"
            ' Both date tests embed Ltzaenderungsdatum in its current-culture string form.
            ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & " (sync_n_artikel.LTZAEND > '" + Ltzaenderungsdatum.ToString + "' and sync_n_artikel.LTZSYNC is null)"
            ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & " )"
            ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & " )"
            ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & " );"
            ' The table is filled under the name "sync_n_Artikel" and read later as
            ' "SYNC_N_ARTIKEL". DataTableCollection resolves names case-insensitively when only
            ' one table matches.
            FBFillDataset("sync_n_Artikel", FBDataadapter_sync_n_Artikel, "", ParameterTabelleSQLBefehl, "", Nothing, Nothing)

            ' Only active, visible, non-empty UP assignments for StockItem are loaded. Ordering by
            ' field name fixes the column order of the statements built below.
            ParameterTabelleSQLBefehl = "Select * from Feldzuweisungen where zielTabelle='StockItem' AND char_length(FELDZUWEISUNG )>0 AND UPPER(INAKTIV)<>'TRUE' AND UPORDOWN='UP'  AND invisible=0 order by feldname;"
            FBFillDataset("FeldzuweisungenStockItem", FBDataAdapter_FELDZUWEISUNGEN_StockItem, "", ParameterTabelleSQLBefehl, "", Nothing, Nothing)

            ' Number of articles to be written in this run.
            anzahl = FBDataset.Tables("SYNC_N_ARTIKEL").Rows.Count

            ' Only the wording of the status message depends on whether one or several articles
            ' are selected.
            If anzahl = 1 Then
                Meldung = "1 Artikel wird hinzugefügt/geändert."
            Else
                Meldung = anzahl.ToString & " Artikel werden hinzugefügt/geändert."
            End If

            ProgressNachricht.Art = BGWProgressArt.DGVSTATUSMELDUNG
            ProgressNachricht.DGVStatusmeldung = Meldung
            ProgressNachricht.Labeltext = "Artikel"
            myWorker.ReportProgress(0, ProgressNachricht)

            ' With an empty selection the per-article part is skipped entirely, but the sync time
            ' is still advanced at the end.
            If anzahl <> 0 Then

                ' The connection is checked again before any article is written; a failure skips
                ' every article and keeps the stored sync time.
                If ReCheckFBConnection() = False Then
                    Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Verbindung zur Datenbank getrennt. ASCF muss neu gestartet werden", Meldungsfarbe.rot)
                    Verbindungsfehler = True
                Else

                    'Alle benötigten Felder werden in einer Liste gesammelt.
                    BenötigteZuweisungsfelder.Clear()
                    ' Both target tables are included so that the variables read per article also
                    ' cover the detail assignments.
                    BenötigteZuweisungsfelder.Add("StockItem")
                    BenötigteZuweisungsfelder.Add("StockItemDetail")

                    BenötigteFelder.Clear()
                    ' The field list covers StockItem and StockItemDetail assignments. Each InStr
                    ' and Contains test below decides from it whether a related büro+ table has to
                    ' be read for this article.
                    BenötigteFelder = GetBenötigteZuweisungsVariablen(BenötigteZuweisungsfelder, Nothing, "", "", False, Nothing)
                    ' The tests on this text use InStr or Contains, so a name also matches as part
                    ' of a longer one. Example: "MANDANT" is found in "MANDANT_ARTAP1", so the tax
                    ' key lookup also runs when only a price correction field is needed.
                    BenötigteFelderlist = ListOf2String(BenötigteFelder, ","c)

                    'hier werden die Objekte für LL definiert. Beim Einlesen werden sie gefüllt.
                    LL_Define_Fields("ALLEFELDER", True)

                    ' The counter restarts for the per-article progress.
                    Anzeige = 0

                    If anzahl > 0 Then
                        ProgressNachricht.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                        ProgressNachricht.Counter = Anzeige
                        ProgressNachricht.Rekordanzahl = anzahl
                        ProgressNachricht.Labeltext = "Artikel:"
                        ' This first report always shows 0 %, since Anzeige was just reset.
                        myWorker.ReportProgress(CInt(Anzeige * 100 / FBDataset.Tables("sync_n_Artikel").Rows.Count), ProgressNachricht)
                    End If

                    ' Each row is one article number selected above, handled independently. A
                    ' problem with one article skips only that article.
                    For Each aktdatarow In FBDataset.Tables("sync_n_Artikel").Rows

                        ' StopUhr restarts for each article.
                        StopUhr.Reset()
                        StopUhr.Start()

                        lastmodifiedtempdate_setzen:
                        ' A Dim with an initializer inside the loop body is reinitialized on every
                        ' iteration, so each article starts with the 1900 sentinel. A LASTMODIFIED
                        ' assignment for StockItem or StockItemDetail overwrites it. The sentinel
                        ' is tested again before sync_a_artikel is written.
                        Dim lastmodifiedtempdate As Date = CDate("01.01.1900")

                        ' The number is trimmed before it is used as the büro+ key and as the shop
                        ' RefCode.
                        ASID_Artnr = CStr(aktdatarow("ArtNr")).Trim
                        aktuellesdatum = Now()
                        ' Cleared so a main article number from the previous article cannot carry
                        ' over into this one.
                        TextAktuelleHauptartikelnummer = ""
                        ' ArtikelASID starts at 0 and is set by the RefCode lookup below.
                        ArtikelASID = 0

                        ' Each selected article number is collected once, before it is looked up.
                        ' Articles that are not found, deferred or rejected are therefore also
                        ' passed to Shipping_Instock_setzen.
                        If Not Shipping_udpateliste.Contains(ASID_Artnr) Then
                            ' Contains keeps each article number in the list once.
                            Shipping_udpateliste.Add(ASID_Artnr)
                        End If

                        Meldung = "#########################################################" & vbNewLine
                        ' The log line shows ltzaend from the sync row, empty when it is null.
                        Meldung = Meldung & "Artikelnummer: " & ASID_Artnr & " wird bearbeitet. Letztes Änderungsdatum: " & StringNOTDBNull(aktdatarow("ltzaend"), "")
                        Protokoll.WriteEntryProcedure(Meldung, 999)

                        ' The Nr index is selected before SetKey so GotoKey searches by article
                        ' number.
                        BPArtikel.Indices("Nr").Select()
                        BPArtikel.SetKey()
                        BPARTIKEL_ARTNR.AsString = ASID_Artnr

                        ' An article missing in büro+ is only logged. Nothing is written to the
                        ' shop and its ltzsync stays as it was.
                        If BPArtikel.GotoKey = False Then
                            Meldung = "Es gab einen Fehler: Der Artikel: " & ASID_Artnr & " kann nicht gefunden werden."
                            Protokoll.WriteErrorEntry(Meldung)
                        Else

                            ' The shop is searched with the same trimmed number used as RefCode,
                            ' quotes doubled.
                            Sql_Befehl = "Select ""ID"" from ""StockItem"" where ""StockItem"".""RefCode""='" + Replacestr(ASID_Artnr, "'", "''") + "';"

                            ' 0 means that no StockItem with this RefCode exists yet.
                            ArtikelASID = CInt(FBGetIDVALUE(Sql_Befehl, FB_CON_byzo))

                            'Jetzt die Variablen ermitteln
                            LL_GetVariables_From_BP("ARTIKEL", "ARTIKEL", True, BenötigteFelder, False, False)

                            ' The addresses are read only when an assignment uses variables with
                            ' this prefix.
                            If InStr(BenötigteFelderlist.ToUpper, "ARTIKEL_HSTADRNR_ADRESSEN") > 0 Then
                                ' ArtikelLLVariableOK goes to LL_GetVariables_From_BP as its fifth
                                ' argument. It is True exactly when the lookup failed, the case
                                ' the log message describes as falling back to the first address
                                ' record.
                                ArtikelLLVariableOK = False

                                ' A range left on the address table is dropped before the key
                                ' search.
                                If BPAdressen.IsRanged = True Then BPAdressen.CancelRange()
                                BPAdressen.Indices("Nr").Select()
                                BPAdressen.SetKey()

                                ' The HstAdrNr of the article is the key into the addresses. An
                                ' empty number makes GotoKey fail and takes the fallback path.
                                BPAdressen.Fields("AdrNr").AsString = StringNOTDBNull(BPArtikel.Fields("HstAdrNr").Text, "")
                                'sollte die Herstelleradresse fehlen, dann wird der erste Datensatz verwendet.
                                If BPAdressen.GotoKey() = False Then
                                    ' True tells LL_GetVariables_From_BP that the address record
                                    ' was not positioned.
                                    ArtikelLLVariableOK = True
                                    Protokoll.WriteErrorEntry("Zur ArtNr: " & ASID_Artnr & " wurde keine Herstelleradresse gefunden - der erste Adressdatensatz wird verwendet. (es gibt Feldzuweisungen, die 'ARTIKEL_HSTADRNR_ADRESSEN' enthalten.")
                                End If

                                ' The variables are read under the ARTIKEL_HSTADRNR_ADRESSEN
                                ' prefix whether the lookup succeeded or not.
                                LL_GetVariables_From_BP("ARTIKEL_HSTADRNR_ADRESSEN", "ARTIKEL_HSTADRNR_ADRESSEN", False, BenötigteFelder, ArtikelLLVariableOK, False)

                            End If

                            'Hersteller prüfen und ggfs anlegen
                            If feldzuHstName <> "" Then

                                ArtikelLLVariableOK = False
                                Try
                                    ' '¶' in the evaluated text becomes a line break. The same
                                    ' conversion is applied to every text assignment below.
                                    TextAktueller_Hersteller = Replacestr(CStr(LL19.LL.EvaluateExpression(feldzuHstName, True)), "¶", vbNewLine)
                                    ' Logs the evaluated name before it is resolved to an ID.
                                    Meldung = "Hersteller wird zugewiesen: " & TextAktueller_Hersteller
                                    Protokoll.WriteEntry(Meldung, 999)

                                Catch ex As Exception
                                    Meldung = "Es gab einen Fehler beim Versuch den Herstellername zuzuweisen: " & ex.Message
                                    Protokoll.WriteErrorEntry(Meldung)
                                    ' With the name cleared, neither the lookup nor the
                                    ' ManufacturerDBID column is done for this article.
                                    TextAktueller_Hersteller = ""
                                End Try

                                ' A blank or whitespace-only name is skipped, so an update leaves
                                ' the stored ManufacturerDBID as it is.
                                If TextAktueller_Hersteller.Trim <> "" Then
                                    Try
                                        ' The database is asked only for the first article
                                        ' carrying a given name; later articles with that name
                                        ' take the ID from the cache. Example: 500 articles of one
                                        ' manufacturer → one lookup.
                                        If ManufactNameKey.Contains(TextAktueller_Hersteller) = False Then

                                            Stammdaten_SQLBefehl = "Select ""ID"" from ""Manufacturer"" where ""Manufacturer"".""Name"" = '" & Replacestr(TextAktueller_Hersteller, "'", "''") & "';"
                                            ' A result of 0 means no Manufacturer row has this
                                            ' name and leads to the insert.
                                            GefundeneID = FBGetIDVALUE(Stammdaten_SQLBefehl, FB_CON_byzo)

                                            If GefundeneID = 0 Then
                                                ' The insert does not return the new ID, so it is
                                                ' read back by the same name.
                                                Stammdaten_SQLBefehl = "Insert into ""Manufacturer"" (""Name"") values ('" & Replacestr(TextAktueller_Hersteller, "'", "''") & "');"
                                                ' The insert runs on the shop connection like the
                                                ' lookups around it.
                                                FBExecuteSQLNonQuery(Stammdaten_SQLBefehl, FB_CON_byzo)
                                                Stammdaten_SQLBefehl = "Select ""ID"" from ""Manufacturer"" where ""Manufacturer"".""Name"" = '" & Replacestr(TextAktueller_Hersteller, "'", "''") & "';"
                                                GefundeneID = FBGetIDVALUE(Stammdaten_SQLBefehl, FB_CON_byzo)
                                            End If

                                            ' The second Contains test keeps Hashtable.Add from
                                            ' throwing on a key that is already present.
                                            If ManufactNameKey.Contains(TextAktueller_Hersteller) = False Then
                                                ManufactNameKey.Add(TextAktueller_Hersteller, GefundeneID)
                                            End If

                                        End If

                                    Catch ex As Exception
                                        ' On any error the name is cleared, so the later cache
                                        ' read for ManufacturerDBID is never attempted with a name
                                        ' that has no entry.
                                        Meldung = "Ein Fehler ist aufgetreten beim Versuch den Herstellername in der byzo Datenbank zu ermitteln." & vbNewLine & ex.Message
                                        Protokoll.WriteErrorEntry(Meldung)
                                        TextAktueller_Hersteller = ""
                                    End Try

                                End If

                            End If

                            'Weiter beim OEMHersteller
                            If feldzuOemHstName <> "" Then
                                ArtikelLLVariableOK = False

                                Try
                                    ' The OEM name is evaluated with the same ¶ conversion as the
                                    ' manufacturer name.
                                    TextAktuelle_OEMHersteller = Replacestr(CStr(LL19.LL.EvaluateExpression(feldzuOemHstName, True)), "¶", vbNewLine)
                                    Meldung = "OEM Herstellername wird zugewiesen: " & TextAktuelle_OEMHersteller
                                    Protokoll.WriteEntry(Meldung, 999)

                                Catch ex As Exception
                                    Meldung = "Es gab einen Fehler beim Versuch den OEMHerstellername zuzuweisen: " & ex.Message
                                    Protokoll.WriteErrorEntry(Meldung)
                                    TextAktuelle_OEMHersteller = ""
                                End Try

                                If TextAktuelle_OEMHersteller.Trim <> "" Then
                                    Try
                                        ' Because the cache is shared, a name already resolved as
                                        ' manufacturer is found here without another query.
                                        If ManufactNameKey.Contains(TextAktuelle_OEMHersteller) = False Then

                                            Stammdaten_SQLBefehl = "Select ""ID"" from ""Manufacturer"" where ""Manufacturer"".""Name"" = '" & Replacestr(TextAktuelle_OEMHersteller, "'", "''") & "';"
                                            GefundeneID = FBGetIDVALUE(Stammdaten_SQLBefehl, FB_CON_byzo)

                                            If GefundeneID = 0 Then
                                                ' OEM manufacturers are created in the same
                                                ' Manufacturer table as manufacturers.
                                                Stammdaten_SQLBefehl = "Insert into ""Manufacturer"" (""Name"") values ('" & Replacestr(TextAktuelle_OEMHersteller, "'", "''") & "');"
                                                FBExecuteSQLNonQuery(Stammdaten_SQLBefehl, FB_CON_byzo)
                                                Stammdaten_SQLBefehl = "Select ""ID"" from ""Manufacturer"" where ""Manufacturer"".""Name"" = '" & Replacestr(TextAktuelle_OEMHersteller, "'", "''") & "';"
                                                GefundeneID = FBGetIDVALUE(Stammdaten_SQLBefehl, FB_CON_byzo)
                                            End If

                                            If ManufactNameKey.Contains(TextAktuelle_OEMHersteller) = False Then
                                                ManufactNameKey.Add(TextAktuelle_OEMHersteller, GefundeneID)
                                            End If

                                        End If

                                    Catch ex As Exception
                                        Meldung = "Ein Fehler ist aufgetreten beim Versuch den OEMHerstellername in der byzo Datenbank zu ermitteln." & vbNewLine & ex.Message
                                        Protokoll.WriteErrorEntry(Meldung)
                                        ' With the name cleared, OemManufacturerDBID is not
                                        ' written for this article.
                                        TextAktuelle_OEMHersteller = ""
                                    End Try

                                End If

                            End If

                            'Warengruppe 1
                            If feldzuWarengruppe <> "" Then

                                ArtikelLLVariableOK = False

                                ' The log shows the assignment text before it is evaluated.
                                Protokoll.WriteEntryProcedure("Warengruppe1 wird geprüft. Feldzuweisung: " & feldzuWarengruppe, 10)

                                Try
                                    TextAktuelle_Warengruppe = Replacestr(CStr(LL19.LL.EvaluateExpression(feldzuWarengruppe, True)), "¶", vbNewLine)

                                Catch ex As Exception
                                    Meldung = "Es gab einen Fehler beim Versuch den Warengruppe1 zuzuweisen: " & ex.Message
                                    Protokoll.WriteErrorEntry(Meldung)
                                    TextAktuelle_Warengruppe = ""
                                End Try

                                If TextAktuelle_Warengruppe.Trim <> "" Then

                                    Protokoll.WriteEntryProcedure("Warengruppe1 erkannt: " & TextAktuelle_Warengruppe, 10)

                                    Try
                                        ' A cache hit skips the database and only logs the stored
                                        ' ID.
                                        If WarengruppenIDs.Contains(TextAktuelle_Warengruppe) = False Then
                                            Stammdaten_SQLBefehl = "Select ""ID"" from ""CommodityGroup"" where ""CommodityGroup"".""Groupname"" = '" & Replacestr(TextAktuelle_Warengruppe, "'", "''") & "';"
                                            GefundeneID = FBGetIDVALUE(Stammdaten_SQLBefehl, FB_CON_byzo)

                                            If GefundeneID = 0 Then

                                                Protokoll.WriteEntryProcedure("Die Warengruppe1: " & TextAktuelle_Warengruppe & " gibt es im Byzo aktuell nicht - sie wird angelegt.", 10)

                                                ' Groupname is the only lookup key. A group created
                                                ' here is found by the select that follows and by
                                                ' every later article in this run through the cache.
                                                Stammdaten_SQLBefehl = "Insert into ""CommodityGroup"" (""Groupname"",""EnvID"",""Type"") values ('" & Replacestr(TextAktuelle_Warengruppe, "'", "''") & "',2,1);"
                                                FBExecuteSQLNonQuery(Stammdaten_SQLBefehl, FB_CON_byzo)
                                                Stammdaten_SQLBefehl = "Select ""ID"" from ""CommodityGroup"" where ""CommodityGroup"".""Groupname"" = '" & Replacestr(TextAktuelle_Warengruppe, "'", "''") & "';"
                                                GefundeneID = FBGetIDVALUE(Stammdaten_SQLBefehl, FB_CON_byzo)

                                                ' The ID read back after the insert is logged.
                                                Protokoll.WriteEntryProcedure("Warengruppe1 wurde in der Tabelle CommodityGroup angelegt - ID: " & GefundeneID.ToString, 10)
                                            Else

                                                Protokoll.WriteEntryProcedure("Warengruppe1 muss nicht angelegt werden - wurde mit ID: " & GefundeneID.ToString & " in der Tabelle CommodityGroup gefunden.", 10)

                                            End If

                                            If WarengruppenIDs.Contains(TextAktuelle_Warengruppe) = False Then
                                                ' The second Contains test guards Hashtable.Add
                                                ' against a duplicate key.
                                                WarengruppenIDs.Add(TextAktuelle_Warengruppe, GefundeneID)
                                            End If
                                        Else
                                            Protokoll.WriteEntryProcedure("Die Warengruppe1 ist im Byzo mit ID: " & WarengruppenIDs.Item(TextAktuelle_Warengruppe).ToString & " vorhanden.", 10)
                                        End If

                                    Catch ex As Exception
                                        Meldung = "Ein Fehler ist aufgetreten beim Versuch die Warengruppe1 in der byzo Datenbank zu ermitteln." & vbNewLine & ex.Message
                                        Protokoll.WriteErrorEntry(Meldung)
                                        ' With the name cleared, GroupDBID is not written for this
                                        ' article.
                                        TextAktuelle_Warengruppe = ""
                                    End Try

                                Else
                                    Protokoll.WriteEntryProcedure("Warengruppenbezeichnung1 ist leer - keine Übertragung notwendig.", 10)
                                End If
                            Else
                                Protokoll.WriteEntryProcedure("Warengruppe1 soll nicht geprüft werden - die Zuweisung ist leer.", 10)
                            End If

                            'Warengruppe 2
                            If feldzuWarengruppe2 <> "" Then
                                ArtikelLLVariableOK = False

                                Try
                                    ' Group 2 is evaluated with the same ¶ conversion.
                                    TextAktuelle_Warengruppe2 = Replacestr(CStr(LL19.LL.EvaluateExpression(feldzuWarengruppe2, True)), "¶", vbNewLine)

                                Catch ex As Exception
                                    Meldung = "Es gab einen Fehler beim Versuch den Warengruppe2 zuzuweisen: " & ex.Message
                                    Protokoll.WriteErrorEntry(Meldung)
                                    TextAktuelle_Warengruppe2 = ""
                                End Try

                                If TextAktuelle_Warengruppe2.Trim <> "" Then

                                    Try
                                        ' A name already resolved for group 1 or by an earlier
                                        ' article is taken from the cache.
                                        If WarengruppenIDs.Contains(TextAktuelle_Warengruppe2) = False Then
                                            Stammdaten_SQLBefehl = "Select ""ID"" from ""CommodityGroup"" where ""CommodityGroup"".""Groupname"" = '" & Replacestr(TextAktuelle_Warengruppe2, "'", "''") & "';"
                                            GefundeneID = FBGetIDVALUE(Stammdaten_SQLBefehl, FB_CON_byzo)

                                            If GefundeneID = 0 Then
                                                ' Group 2 names are created with the same fixed
                                                ' values as group 1.
                                                Stammdaten_SQLBefehl = "Insert into ""CommodityGroup"" (""Groupname"",""EnvID"",""Type"") values ('" & Replacestr(TextAktuelle_Warengruppe2, "'", "''") & "',2,1);"
                                                FBExecuteSQLNonQuery(Stammdaten_SQLBefehl, FB_CON_byzo)
                                                Stammdaten_SQLBefehl = "Select ""ID"" from ""CommodityGroup"" where ""CommodityGroup"".""Groupname"" = '" & Replacestr(TextAktuelle_Warengruppe2, "'", "''") & "';"
                                                GefundeneID = FBGetIDVALUE(Stammdaten_SQLBefehl, FB_CON_byzo)
                                            End If

                                            If WarengruppenIDs.Contains(TextAktuelle_Warengruppe2) = False Then
                                                WarengruppenIDs.Add(TextAktuelle_Warengruppe2, GefundeneID)
                                            End If

                                        End If

                                    Catch ex As Exception
                                        Meldung = "Ein Fehler ist aufgetreten beim Versuch die Warengruppe2 in der byzo Datenbank zu ermitteln." & vbNewLine & ex.Message
                                        Protokoll.WriteErrorEntry(Meldung)
                                        ' With the name cleared, Group2DBID is not written for
                                        ' this article.
                                        TextAktuelle_Warengruppe2 = ""
                                    End Try

                                End If
                            End If

                            'Warengruppe 3
                            If feldzuWarengruppe3 <> "" Then
                                ArtikelLLVariableOK = False
                                Try
                                    ' Group 3 is evaluated with the same ¶ conversion.
                                    TextAktuelle_Warengruppe3 = Replacestr(CStr(LL19.LL.EvaluateExpression(feldzuWarengruppe3, True)), "¶", vbNewLine)

                                Catch ex As Exception
                                    Meldung = "Es gab einen Fehler beim Versuch den Warengruppe3 zuzuweisen: " & ex.Message
                                    Protokoll.WriteErrorEntry(Meldung)
                                    TextAktuelle_Warengruppe3 = ""
                                End Try

                                If TextAktuelle_Warengruppe3.Trim <> "" Then

                                    Try
                                        If WarengruppenIDs.Contains(TextAktuelle_Warengruppe3) = False Then
                                            Stammdaten_SQLBefehl = "Select ""ID"" from ""CommodityGroup"" where ""CommodityGroup"".""Groupname"" = '" & Replacestr(TextAktuelle_Warengruppe3, "'", "''") & "';"
                                            GefundeneID = FBGetIDVALUE(Stammdaten_SQLBefehl, FB_CON_byzo)

                                            If GefundeneID = 0 Then
                                                ' Group 3 names are created with the same fixed
                                                ' values as group 1.
                                                Stammdaten_SQLBefehl = "Insert into ""CommodityGroup"" (""Groupname"",""EnvID"",""Type"") values ('" & Replacestr(TextAktuelle_Warengruppe3, "'", "''") & "',2,1);"
                                                FBExecuteSQLNonQuery(Stammdaten_SQLBefehl, FB_CON_byzo)
                                                Stammdaten_SQLBefehl = "Select ""ID"" from ""CommodityGroup"" where ""CommodityGroup"".""Groupname"" = '" & Replacestr(TextAktuelle_Warengruppe3, "'", "''") & "';"
                                                GefundeneID = FBGetIDVALUE(Stammdaten_SQLBefehl, FB_CON_byzo)
                                            End If

                                            If WarengruppenIDs.Contains(TextAktuelle_Warengruppe3) = False Then
                                                WarengruppenIDs.Add(TextAktuelle_Warengruppe3, GefundeneID)
                                            End If

                                        End If

                                    Catch ex As Exception
                                        Meldung = "Ein Fehler ist aufgetreten beim Versuch die Warengruppe3 in der byzo Datenbank zu ermitteln." & vbNewLine & ex.Message
                                        Protokoll.WriteErrorEntry(Meldung)
                                        ' With the name cleared, Group3DBID is not written for
                                        ' this article.
                                        TextAktuelle_Warengruppe3 = ""
                                    End Try

                                End If
                            End If

                            ' The order intake table is read only when an assignment names
                            ' BESTELLEINGANG.
                            If InStr(BenötigteFelderlist.ToUpper, "BESTELLEINGANG") > 0 Then
                                ArtikelLLVariableOK = False
                                If BPBestelleingang.IsRanged = True Then BPBestelleingang.CancelRange()
                                ' The ArtNr index is selected before SetKey so the key search runs
                                ' on the article number.
                                BPBestelleingang.Indices("ArtNr").Select()
                                BPBestelleingang.SetKey()

                                BPBestelleingang.Fields("ArtNr").AsString = ASID_Artnr
                                ' GotoKey matches on the ArtNr key field alone.
                                BPBestelleingang.KeyFieldCount = 1

                                ' Without a matching entry the variables are read with the flag
                                ' True.
                                If BPBestelleingang.GotoKey() = False Then
                                    Protokoll.WriteEntry("Zur ArtNr " & ASID_Artnr & " wurde kein Bestelleingang gefunden. Der nächste Wareneingang kann nicht ermittelt werden. Dummy Werte (1.1.2200) werden verwendet.", 999)
                                    ArtikelLLVariableOK = True
                                End If

                                LL_GetVariables_From_BP("ARTIKEL_BESTELLEINGANG", "ARTIKEL_BESTELLEINGANG", False, BenötigteFelder, ArtikelLLVariableOK, False)

                            End If

                            'Hier werden die Mandantendaten aufgesetzt.
                            If InStr(BenötigteFelderlist.ToUpper, "MANDANT") > 0 Then
                                ' Any error while reading the tax key data is ignored, and the
                                ' article is processed further.
                                Try
                                    ArtikelLLVariableOK = False
                                    If BPMandant_Ust.IsRanged = True Then BPMandant_Ust.CancelRange()

                                    ' The tax key table is searched through its NR index.
                                    BPMandant_Ust.Indices("NR").Select()
                                    BPMandant_Ust.SetKey()
                                    ' Val turns an empty or non-numeric tax key text into 0.
                                    BPMandant_Ust.Fields("StSchl").AsInteger = CInt(Val(StringNOTDBNull(BPARTIKEL_STSCHL.Text, "")))
                                    ' A failed search sets the flag, so the dummy values the log
                                    ' line mentions are used.
                                    If BPMandant_Ust.GotoKey() = False Then
                                        Protokoll.WriteEntry("Kein Steuerschlüssel (" & StringNOTDBNull(BPARTIKEL_STSCHL.Text, "") & ") gefunden. Dummy Werte (0) werden verwendet.", 999)
                                        ArtikelLLVariableOK = True
                                    End If

                                    ' The variables are read under the ARTIKEL_STSCHL_MANDANT_UST
                                    ' prefix.
                                    LL_GetVariables_From_BP("ARTIKEL_STSCHL_MANDANT_UST", "ARTIKEL_STSCHL_MANDANT_UST", False, BenötigteFelder, ArtikelLLVariableOK, False)

                                Catch ex As Exception

                                End Try

                            End If

                            'Jetzt die Preiskorrekturfelder einlesen.
                            For i = 1 To BPAnzahl_freigeschalteter_Artikelvarianten
                                ' This is a substring match as well: "MANDANT_ARTAP1" is also
                                ' found in a list containing only "MANDANT_ARTAP12", so the lookup
                                ' for variant 1 then runs too.
                                If InStr(BenötigteFelderlist.ToUpper, "MANDANT_ARTAP" + i.ToString) > 0 Then
                                    Try

                                        ArtikelLLVariableOK = False
                                        If BPMandant_ArtAP.IsRanged = True Then BPMandant_ArtAP.CancelRange()

                                        BPMandant_ArtAP.Indices("NR").Select()
                                        BPMandant_ArtAP.SetKey()
                                        ' The key is the VgbAusPVar<i> field of the article, for i
                                        ' = 2 VgbAusPVar2; a null value becomes -1.
                                        BPMandant_ArtAP.Fields("Nr").AsInteger = IntegerNotDBNull(BPArtikel.Fields("VgbAusPVar" + CStr(i)).Value, -1)
                                        ' A failed search sets the flag without a log entry.
                                        If BPMandant_ArtAP.GotoKey() = False Then
                                            ArtikelLLVariableOK = True
                                        End If

                                        ' Each price variant gets its own prefix, for example
                                        ' ARTIKEL_MANDANT_ARTAP2; errors in this block are ignored
                                        ' and the article continues.
                                        LL_GetVariables_From_BP("ARTIKEL_MANDANT_ARTAP" + i.ToString, "ARTIKEL_MANDANT_ARTAP" + i.ToString, False, BenötigteFelder, ArtikelLLVariableOK, False)

                                    Catch ex As Exception

                                    End Try
                                End If
                            Next

                            If InStr(BenötigteFelderlist.ToUpper, "ARTIKEL_STDLIEFERANT") > 0 Then
                                'Hier wird der Standardlieferant und sein Datensatz ausgelesen.
                                ArtikelLLVariableOK = False

                                ' A range left on the supplier table is dropped before the search.
                                If BPArtikelLieferanten.IsRanged = True Then BPArtikelLieferanten.CancelRange()
                                BPArtikelLieferanten.First()
                                BPArtikelLieferanten.Indices("ArtNrAdrNr").Select()
                                BPArtikelLieferanten.SetKey()
                                ' The ArtNr key field is set; KeyFieldCount 1 below limits the
                                ' search to it.
                                BPArtikelLieferanten_ArtNr.AsString = ASID_Artnr
                                BPArtikelLieferanten.KeyFieldCount = 1

                                ' The loop walks this article's supplier rows until one has StdKz
                                ' set. If none has, it ends on the first row past them or at Eof,
                                ' and an empty line is requested instead.
                                If BPArtikelLieferanten.GotoKey() = True Then
                                    Do While BPArtikelLieferanten_ArtNr.AsString = ASID_Artnr And BPArtikelLieferanten.Eof = False
                                        If BPArtikelLieferanten.Fields("StdKz").AsBoolean = True Then Exit Do
                                        BPArtikelLieferanten.Next()
                                    Loop
                                    ' The loop condition is tested again: it fails only when the
                                    ' loop ran past this article's rows or hit Eof, so True here
                                    ' means no row with StdKz was found.
                                    If Not (BPArtikelLieferanten_ArtNr.AsString = ASID_Artnr And BPArtikelLieferanten.Eof = False) Then
                                        ArtikelLLVariableOK = True
                                    End If
                                Else
                                    'Kein Standardlieferant eingetragen
                                    ArtikelLLVariableOK = True
                                    Protokoll.WriteEntryProcedure("Zur ArtNr: " & ASID_Artnr & " wurde kein Standardlieferant gefunden - der erste Adressdatensatz wird verwendet.", 999)

                                End If

                                ' Supplier data is read from ARTIKELLIEFERANTEN under the
                                ' ARTIKEL_STDLIEFERANT_ADRESSEN prefix.
                                LL_GetVariables_From_BP("ARTIKELLIEFERANTEN", "ARTIKEL_STDLIEFERANT_ADRESSEN", False, BenötigteFelder, ArtikelLLVariableOK, False)

                            End If

                            ' The substring test here is case-sensitive, unlike the ToUpper tests
                            ' above. The field list has to contain "WARENGRUPPEN" in capitals to
                            ' trigger the lookup.
                            If BenötigteFelderlist.Contains("WARENGRUPPEN") Then

                                ArtikelLLVariableOK = False

                                ' The WgrNr is trimmed; an empty number makes no lookup and leaves
                                ' the flag False.
                                TextAktuelleWarengruppe = StringNOTDBNull(BPArtikel.Fields("WgrNr").Text, "").Trim

                                If TextAktuelleWarengruppe <> "" Then
                                    ' The cursor is reset and the Nr index selected before the key
                                    ' search.
                                    BPWarengruppen.First()
                                    BPWarengruppen.Indices("Nr").Select()
                                    BPWarengruppen.SetKey()
                                    BPWarengruppen.Fields("WgrNr").AsString = (TextAktuelleWarengruppe)

                                    If BPWarengruppen.GotoKey() = False Then
                                        ArtikelLLVariableOK = True
                                        Meldung = "Keine Warengruppe zu diesem Artikel hinterlegt - Dummy-Daten werden verwendet."
                                        Protokoll.WriteErrorEntry(Meldung)
                                    End If
                                End If
                                ' The variables are read even when WgrNr is empty.
                                LL_GetVariables_From_BP("WARENGRUPPEN", "WARENGRUPPEN", False, BenötigteFelder, ArtikelLLVariableOK, False)

                                ' When IsIde returns True, execution halts in the debugger after
                                ' each WARENGRUPPEN read.
                                If IsIde() Then
                                    Debugger.Break()
                                End If

                            End If

                            If BenötigteFelderlist.Contains("HERSTELLERADRESSE") Then

                                ArtikelLLVariableOK = False

                                Try
                                    ' Reading HstAdrNr is wrapped so an exception only empties the
                                    ' text.
                                    HstAdrNrText = StringNOTDBNull(BPArtikel.Fields("HstAdrNr").Text, "")
                                Catch ex As Exception
                                    HstAdrNrText = ""
                                End Try

                                ' With an empty HstAdrNr no lookup is made, and the variables are
                                ' read with the flag still False.
                                If HstAdrNrText.Trim <> "" Then

                                    BPAdressen.First()
                                    BPAdressen.Indices("Nr").Select()
                                    BPAdressen.SetKey()
                                    ' The HstAdrNr text is the key into the address table.
                                    BPAdressen_AdrNr.AsString = (HstAdrNrText)

                                    If BPAdressen.GotoKey() = False Then
                                        ArtikelLLVariableOK = True
                                        Meldung = "Keine gültige Herstelleradressnummer bei diesem Artikel hinterlegt - Dummy-Daten werden verwendet."
                                        Protokoll.WriteErrorEntry(Meldung)
                                    End If
                                End If

                                ' Address data is read from ADRESSEN under the HERSTELLERADRESSE
                                ' prefix.
                                LL_GetVariables_From_BP("ADRESSEN", "HERSTELLERADRESSE", False, BenötigteFelder, ArtikelLLVariableOK, False)

                            End If

                            If BenötigteFelderlist.ToUpper.Contains("ARTIKEL_LAGER") Then
                                ' There is one lookup per master storage location from
                                ' BPLager_Stammlagerliste, each only if a needed field names
                                ' ARTIKEL_LAGER_<location>. The key is the location plus the
                                ' article number.
                                For Each aktLager In BPLager_Stammlagerliste

                                    ' Both sides are upper-cased, so case does not matter:
                                    ' location "hl" matches a list containing "ARTIKEL_LAGER_HL".
                                    If BenötigteFelderlist.ToUpper.Contains("ARTIKEL_LAGER_" & aktLager.ToUpper) Then

                                        BPLager.First()
                                        BPLager.Indices("LagNr").Select()
                                        BPLager.SetKey()

                                        BPLager_LagNR.AsString = aktLager
                                        BPLager_ArtNR.AsString = ASID_Artnr

                                        ' Found: the flag stays False and the location's stock
                                        ' record is read.
                                        If BPLager.GotoKey() = True Then
                                            ArtikelLLVariableOK = False
                                        Else
                                            ArtikelLLVariableOK = True
                                            Meldung = "Bei diesem Artikel gibt es kein Stammlager: " & aktLager
                                            Protokoll.WriteEntryProcedure(Meldung, 999)

                                        End If
                                        ' Each location is read from its own LAGER<location> table
                                        ' under the ARTIKEL_LAGER_<location> prefix.
                                        LL_GetVariables_From_BP("LAGER" + aktLager, "ARTIKEL_LAGER_" + aktLager, False, BenötigteFelder, ArtikelLLVariableOK, False)

                                    End If
                                Next

                            End If

                            'Lagerbestand ermitteln
                            gesamt_lagerbestand_artikel_ueber_alle_lager = 0

                            ' Stock is the integer value of the ASCF_LAGERBESTAND assignment, and
                            ' a failing evaluation gives 0. Without the assignment it stays 0, and
                            ' 0 is then written to the stock mapping.
                            If feldzuLagerbestand <> "" Then
                                Try
                                    ' A null result becomes 0. Example: an expression giving 12
                                    ' stores 12 in the mapping row.
                                    gesamt_lagerbestand_artikel_ueber_alle_lager = IntegerNotDBNull(LL19.LL.EvaluateExpression(feldzuLagerbestand, True), 0)
                                    Meldung = "Lagerbestand gefunden: " & gesamt_lagerbestand_artikel_ueber_alle_lager.ToString
                                    Protokoll.WriteEntryProcedure(Meldung, 10)

                                Catch ex As Exception
                                    gesamt_lagerbestand_artikel_ueber_alle_lager = 0
                                    Meldung = "Es gab einen Fehler beim Versuch den Lagerbestand vom Artikel zuzuweisen. Der Lagerbestand wird auf 0 gesetzt. " + vbNewLine + ex.Message
                                    Protokoll.WriteErrorEntry(Meldung)
                                End Try
                            End If

                            ' The article starts as an update; the two branches below decide.
                            NeuerArtikel = False

                            ' A new or not yet linked article is searched by RefCode. When found,
                            ' its shop ID is stored back into AucWebID in büro+ so the link exists
                            ' for later runs. An insert is built only when no StockItem has this
                            ' RefCode.
                            If aktdatarow("CHANGE").ToString = "N" Or ArtikelASID = 0 Then

                                'Zuerst die Artikelnummer kontrollieren.
                                Sql_Befehl = "Select ID from ""StockItem"" where ""RefCode""='" & Replacestr(ASID_Artnr, "'", "''") & "';"
                                ' The same RefCode lookup as above is repeated, now through
                                ' FBGetLongVALUE.
                                GefundeneID = FBGetLongVALUE(Sql_Befehl, FB_CON_byzo)

                                If GefundeneID > 0 Then
                                    ' BPArtikel_Edit puts the büro+ record into edit mode before
                                    ' AucWebID is changed, and Post stores it.
                                    BPArtikel_Edit()

                                    BPArtikel.Fields("AucWebID").Value = GefundeneID
                                    BPArtikel.Post()
                                    ' From here on the found shop ID is used for the update.
                                    ArtikelASID = GefundeneID

                                    NeuerArtikel = False
                                Else
                                    ArtikelASID = 0
                                    ' No StockItem with this RefCode exists, so it will be
                                    ' inserted.
                                    NeuerArtikel = True
                                End If

                            Else

                                ' For a 'C' row the shop is searched by RefCode again. AucWebID in
                                ' büro+ is rewritten only when the found ID differs from the one
                                ' read above.
                                Sql_Befehl = "Select ID from ""StockItem"" where ""RefCode""='" & Replacestr(ASID_Artnr, "'", "''") & "';"
                                ' A 'C' row is matched by RefCode as well, not by the stored
                                ' AucWebID.
                                GefundeneID = FBGetLongVALUE(Sql_Befehl, FB_CON_byzo)

                                If GefundeneID = 0 Then
                                    ArtikelASID = 0
                                    ' The StockItem was removed from the shop, so it is inserted
                                    ' again.
                                    NeuerArtikel = True
                                Else

                                    NeuerArtikel = False

                                    ' Only a differing ID is written back, which spares a büro+
                                    ' write for most changed articles.
                                    If GefundeneID <> ArtikelASID Then
                                        BPArtikel_Edit()

                                        BPArtikel.Fields("AucWebID").Value = GefundeneID
                                        BPArtikel.Post()
                                        ArtikelASID = GefundeneID

                                    End If

                                End If
                            End If

                            ' For an insert, Sql_Befehl collects the column list and
                            ' WerteSQLBefehl the values, appended pairwise in the same order. For
                            ' an update, Sql_Befehl collects "column=value," pairs. Every append
                            ' ends with a comma, which is removed once before execution. Example
                            ' with two fields: Insert into "StockItem" ("A","B") values (1,'x');
                            If NeuerArtikel = True Then

                                ' The column list opens here; the values follow in WerteSQLBefehl.
                                Sql_Befehl = "Insert into ""StockItem"" ("
                                'Die Werte.
                                WerteSQLBefehl = ""

                                Protokoll.WriteEntry("Der Artikel wird neu angelegt - gefundene byzo ID: " + ArtikelASID.ToString, 999)

                            Else

                                ' The "column=value" pairs follow; the where clause is added after
                                ' the field loop.
                                Sql_Befehl = "Update ""StockItem"" set "
                                Protokoll.WriteEntry("Der Artikel wird geändert - gefundene byzo ID: " + ArtikelASID.ToString, 999)

                            End If

                            'Jetzt die ID der Hauptartikelnummer herausfinden.
                            ParentStockItemDBID = 0
                            ' Cleared again so a failed evaluation leaves it empty.
                            TextAktuelleHauptartikelnummer = ""

                            If Feldzuhauptartikelnummer <> "" Then

                                ArtikelLLVariableOK = False
                                Try
                                    ' On failure the number stays empty and the article is not
                                    ' held back for a parent.
                                    TextAktuelleHauptartikelnummer = Replacestr(CStr(LL19.LL.EvaluateExpression(Feldzuhauptartikelnummer, True)), "¶", vbNewLine)

                                Catch ex As Exception
                                    Meldung = "Es gab einen Fehler beim Versuch Die Hauptartikelnummer des Artikels zu bestimmen. " + ex.Message
                                    Protokoll.WriteErrorEntry(Meldung)
                                End Try
                            End If

                            ' A non-empty main article number makes this a variant, and its parent
                            ' has to exist in the shop first. If the parent does not exist yet,
                            ' the article is deferred.
                            If TextAktuelleHauptartikelnummer <> "" Then
                                'Zuerst den Hauptartikel auslesen.

                                Hauptartikel_SQLBefehl = "Select ID from ""StockItem"" where ""RefCode""='" & Replacestr(TextAktuelleHauptartikelnummer, "'", "''") & "';"
                                ' The parent is looked up by its RefCode, quotes doubled.
                                ParentStockItemDBID = FBGetIDVALUE(Hauptartikel_SQLBefehl, FB_CON_byzo)

                                If ParentStockItemDBID = 0 Then
                                    Meldung = "Zu dem Variantenartikel: " + ASID_Artnr + " kann der Hauptartikel mit der ArtNr: " + TextAktuelleHauptartikelnummer + " nicht gefunden werden." + vbNewLine
                                    Meldung = Meldung + "Der Artikel wird zurückgestellt."
                                    Protokoll.WriteEntryProcedure(Meldung, 999)
                                    ' This text is shown in the status grid, not only in the log.
                                    Meldung = "Bislang kein Hauptartikel im byzo zu " + ASID_Artnr + " - Abgleich nach Abschluß nochmals wiederholen!"
                                    ProgressNachricht.Art = BGWProgressArt.DGVSTATUSMELDUNG
                                    ProgressNachricht.DGVStatusmeldung = Meldung
                                    myWorker.ReportProgress(0, ProgressNachricht)

                                    'Das Änderungsdatum wird neu gesetzt - der Artikel kommt im nächsten Lauf wieder.
                                    artikelerstdat = DateNOTDBNull(BPArtikel.Fields("ErstDat").Value, #1/1/1900#)
                                    artikelerfassjungszeit = Now
                                    Try
                                        ' Reading the creator is wrapped; an error records "ASCF"
                                        ' as creator.
                                        erfasstvonBp = StringNOTDBNull(BPARTIKEL_ERSTBZR.Text, "")
                                    Catch ex As Exception
                                        erfasstvonBp = "ASCF"
                                    End Try

                                    ' The change date is reset through BPArtikel2, a second
                                    ' cursor, so the position of BPArtikel stays untouched.
                                    BPArtikel2.Indices("Nr").Select()
                                    BPArtikel2.SetKey()
                                    ' BPArtikel2 is positioned by its own Nr key field object.
                                    BPArtikel2_ArtNr.AsString = ASID_Artnr

                                    BPArtikel2.GotoKey()

                                    ' BPArtikel2_Edit puts the second cursor into edit mode before
                                    ' the dates are set.
                                    BPArtikel2_Edit()
                                    ' The creation date and creator are kept, the modification
                                    ' time is set to now and "ASCF" is recorded as the modifier.
                                    ' The new LtzAend is later than this run's start, so the
                                    ' article is inside the next run's range, by which time the
                                    ' parent may exist.
                                    BPArtikel2.SetSatzDatum(artikelerstdat, erfasstvonBp, artikelerfassjungszeit, "ASCF")
                                    BPArtikel2.SetupLtzAendDat(artikelerfassjungszeit)

                                    Try
                                        BPArtikel2.Post()
                                        ' The GoTo skips every write for the article, including
                                        ' sync_a_artikel and ltzsync. It still passes the cancel
                                        ' check and the progress report.
                                        GoTo NaechsterArtikel
                                    Catch ex As Exception
                                        BPArtikel2.Cancel()
                                        ' The article number and the exception message go to the
                                        ' error log before the run ends.
                                        Meldung = "Ein Fehler ist aufgetreten beim Versuch beim Artikel: " & ASID_Artnr & " das letzte Änderungsdatum neu zu setzen." + ex.Message
                                        Protokoll.WriteErrorEntry(Meldung)
                                        ' A failed Post ends the whole run with result 50, and the
                                        ' stored sync time is not advanced.
                                        e.Result = 50
                                        Exit Sub
                                    End Try

                                End If
                            End If

                            ' The ID lookups below rely on the caches filled above. Names whose
                            ' lookup failed were cleared there and are skipped here.
                            If TextAktueller_Hersteller.Trim <> "" Then
                                ' An insert gets the column and the value separately, an update
                                ' the pair.
                                If NeuerArtikel = True Then
                                    Sql_Befehl = Sql_Befehl & """ManufacturerDBID"","
                                    ' The ID comes from the cache filled by the manufacturer step;
                                    ' ToString gives its numeric text.
                                    WerteSQLBefehl = WerteSQLBefehl & ManufactNameKey.Item(TextAktueller_Hersteller).ToString & ","
                                Else
                                    Sql_Befehl = Sql_Befehl & """ManufacturerDBID""=" + ManufactNameKey.Item(TextAktueller_Hersteller).ToString + ","
                                End If
                                ' Logs the name and the ID that was written.
                                Protokoll.WriteEntry("Hersteller: " & TextAktueller_Hersteller & "(" & ManufactNameKey.Item(TextAktueller_Hersteller).ToString + ") wird zugewiesen.", 999)
                            End If

                            If TextAktuelle_OEMHersteller.Trim <> "" Then
                                If NeuerArtikel = True Then
                                    ' Same pattern as ManufacturerDBID, with the OEM name as key.
                                    Sql_Befehl = Sql_Befehl & """OemManufacturerDBID"","
                                    WerteSQLBefehl = WerteSQLBefehl & ManufactNameKey.Item(TextAktuelle_OEMHersteller).ToString & ","
                                Else
                                    Sql_Befehl = Sql_Befehl & """OemManufacturerDBID""=" + ManufactNameKey.Item(TextAktuelle_OEMHersteller).ToString + ","
                                End If
                                Protokoll.WriteEntry("OEMHersteller: " & TextAktuelle_OEMHersteller & "(" & ManufactNameKey.Item(TextAktuelle_OEMHersteller).ToString + ") wird zugewiesen.", 999)
                            End If

                            If TextAktuelle_Warengruppe.Trim <> "" Then
                                If NeuerArtikel = True Then
                                    Sql_Befehl = Sql_Befehl & """GroupDBID"","
                                    ' GroupDBID comes from the shared group cache.
                                    WerteSQLBefehl = WerteSQLBefehl & WarengruppenIDs.Item(TextAktuelle_Warengruppe).ToString & ","
                                Else
                                    Sql_Befehl = Sql_Befehl & """GroupDBID""=" + WarengruppenIDs.Item(TextAktuelle_Warengruppe).ToString + ","
                                End If

                                ' Logs the group 1 ID that was written.
                                Protokoll.WriteEntryProcedure("Warengruppe1 - ID Wert bei GroupDBID: " & WarengruppenIDs.Item(TextAktuelle_Warengruppe).ToString, 10)
                            Else
                                Protokoll.WriteEntryProcedure("Warengruppe1 hat keinen Inhalt.", 10)
                            End If

                            If TextAktuelle_Warengruppe2.Trim <> "" Then
                                If NeuerArtikel = True Then
                                    Sql_Befehl = Sql_Befehl & """Group2DBID"","
                                    ' Group2DBID comes from the shared group cache.
                                    WerteSQLBefehl = WerteSQLBefehl & WarengruppenIDs.Item(TextAktuelle_Warengruppe2).ToString & ","
                                Else
                                    Sql_Befehl = Sql_Befehl & """Group2DBID""=" + WarengruppenIDs.Item(TextAktuelle_Warengruppe2).ToString + ","
                                End If
                            End If

                            If TextAktuelle_Warengruppe3.Trim <> "" Then
                                If NeuerArtikel = True Then
                                    Sql_Befehl = Sql_Befehl & """Group3DBID"","
                                    ' Group3DBID comes from the shared group cache.
                                    WerteSQLBefehl = WerteSQLBefehl & WarengruppenIDs.Item(TextAktuelle_Warengruppe3).ToString & ","
                                Else
                                    Sql_Befehl = Sql_Befehl & """Group3DBID""=" + WarengruppenIDs.Item(TextAktuelle_Warengruppe3).ToString + ","
                                End If
                            End If

                            'Ermitteln, ob es sich um einen Hauptartikel handelt.
                            HauptartikelTrue = False
                            If Feldzuweisung_HauptartikelTrue <> "" Then

                                ArtikelLLVariableOK = False
                                Try
                                    ' CBool turns the result into the flag; an evaluation error
                                    ' leaves it False.
                                    HauptartikelTrue = CBool(LL19.LL.EvaluateExpression(Feldzuweisung_HauptartikelTrue, True))

                                Catch ex As Exception
                                    Meldung = "Es gab einen Fehler beim Versuch herauszufinden, ob es ein Hauptartikel ist. " + ex.Message
                                    Protokoll.WriteErrorEntry(Meldung)
                                End Try
                            End If

                            'Jetzt kommt die Prüfung, ob es ein Variantenartikel ist.
                            Istvariantenartikel = False
                            If feldzuweisung_Istvariantenartikel <> "" Then

                                ArtikelLLVariableOK = False
                                Try
                                    ' Same conversion for the variant flag; an error leaves it
                                    ' False.
                                    Istvariantenartikel = CBool(LL19.LL.EvaluateExpression(feldzuweisung_Istvariantenartikel, True))

                                Catch ex As Exception
                                    Meldung = "Es gab einen Fehler beim Versuch herauszufinden, ob es ein Hauptartikel ist. " + ex.Message
                                    Protokoll.WriteErrorEntry(Meldung)
                                End Try
                            End If

                            ' An article flagged as both main and variant is only reported.
                            ' Nothing is written for it: no StockItem change, stock, images or
                            ' details, and no ltzsync.
                            If HauptartikelTrue = True And Istvariantenartikel = True Then

                                ' This message goes to the error log and to the status grid.
                                Meldung = "Der Artikel ist Hauptartikel und zugleich Variantenartikel - das kann so nicht sein." + ASID_Artnr
                                Protokoll.WriteErrorEntry(Meldung)
                                ProgressNachricht.Art = BGWProgressArt.DGVSTATUSMELDUNG
                                ProgressNachricht.DGVStatusmeldung = Meldung
                                myWorker.ReportProgress(0, ProgressNachricht)

                            Else

                                'Beim Hauptartikel werden die Ausprägungen als VariationSpecs eingetragen.
                                If HauptartikelTrue = True Then
                                    ' For a main article, one ItemVariationSpec is written per
                                    ' slot 1–10 whose name expression yields a non-empty text, and
                                    ' Values stays empty. IsVariation is set to NULL.
                                    VarArtikelAusprägungenXML = ""
                                    ' The header declares utf-16 encoding; the text is then stored
                                    ' as it stands in VariationSpecs.
                                    VarArtikelAusprägungenXML = "<?xml version=""1.0"" encoding=""utf-16""?>" & vbNewLine
                                    VarArtikelAusprägungenXML += "<ArrayOfItemVariationSpec xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""" & vbNewLine
                                    VarArtikelAusprägungenXML += "xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">" & vbNewLine

                                    For i = 1 To 10
                                        ' Only slots with a name expression are evaluated.
                                        If feldzuweisung_Variantenartikel_ausprägung_Name(i) <> "" Then

                                            ArtikelLLVariableOK = False
                                            Try
                                                VariantenArtikel_Ausprägung_Name(i) = Replacestr(CStr(LL19.LL.EvaluateExpression(feldzuweisung_Variantenartikel_ausprägung_Name(i), True)), "¶", vbNewLine)

                                            Catch ex As Exception
                                                Meldung = "Es gab einen Fehler beim Versuch die Ausprägung: " & i.ToString & " auszulesen." + ex.Message
                                                Protokoll.WriteErrorEntry(Meldung)
                                            End Try

                                            ' A slot whose name comes out empty adds no
                                            ' ItemVariationSpec.
                                            If VariantenArtikel_Ausprägung_Name(i) <> "" Then

                                                VarArtikelAusprägungenXML += "  <ItemVariationSpec>" + vbNewLine
                                                VarArtikelAusprägungenXML += "    <VariationName>" + VariantenArtikel_Ausprägung_Name(i) + "</VariationName>" + vbNewLine
                                                VarArtikelAusprägungenXML += "    <Values>" + vbNewLine
                                                VarArtikelAusprägungenXML += "    </Values>" + vbNewLine
                                                ' Every spec is written with
                                                ' IsDefaultSpecForPictures false.
                                                VarArtikelAusprägungenXML += "   <IsDefaultSpecForPictures>false</IsDefaultSpecForPictures>" + vbNewLine
                                                VarArtikelAusprägungenXML += "  </ItemVariationSpec>" + vbNewLine

                                            End If

                                        End If
                                    Next
                                    ' The closing tag is added after the last slot, so a main
                                    ' article without any named slot gets an empty list.
                                    VarArtikelAusprägungenXML += "</ArrayOfItemVariationSpec>"

                                    ' Quotes are doubled only after the whole XML is built, so
                                    ' every name inside it is covered once.
                                    VarArtikelAusprägungenXML = Replacestr(VarArtikelAusprägungenXML, "'", "''")

                                    If NeuerArtikel = True Then
                                        ' An insert adds column and value, an update the
                                        ' "column='…'" pair.
                                        Sql_Befehl = Sql_Befehl & """VariationSpecs"","
                                        WerteSQLBefehl = WerteSQLBefehl & "'" + VarArtikelAusprägungenXML + "',"
                                    Else
                                        Sql_Befehl = Sql_Befehl & """VariationSpecs""='" + VarArtikelAusprägungenXML + "',"
                                    End If
                                    If NeuerArtikel = True Then
                                        ' A main article gets IsVariation NULL, a variant 1.
                                        Sql_Befehl = Sql_Befehl & """IsVariation"","
                                        WerteSQLBefehl = WerteSQLBefehl & "NULL,"
                                    Else
                                        Sql_Befehl = Sql_Befehl & """IsVariation""=NULL,"
                                    End If

                                End If

                                ' For a variant, a slot counts only when both its name and its
                                ' value are non-empty, and VariationSpecificsCount is the number
                                ' of such slots. ParentStockItemDBID is 0 when no main article
                                ' number was assigned.
                                If Istvariantenartikel = True Then
                                    'Hier wird die Variante festgestellt und deren Hauptartikel auch
                                    Protokoll.WriteEntry("Variantenartikel erkannt.", 10)

                                    ' The count and the name list start empty for each variant.
                                    VariationsSpecificsCount = 0
                                    AusprägungenListe.Clear()
                                    ' The dictionary root is written even when no slot qualifies.
                                    VarArtikelAusprägungenXML = "<?xml version=""1.0"" encoding=""utf-16""?>" & vbNewLine
                                    VarArtikelAusprägungenXML += "<StockItemVariationInstanceValueCaseInsensitiveDictionary>" & vbNewLine

                                    For AusprägungsCounter = 1 To 10
                                        ' A slot is considered when its value expression is
                                        ' non-empty; its name expression is evaluated along with
                                        ' it.
                                        If feldzuweisung_Variantenartikel_ausprägung_Wert(AusprägungsCounter) <> "" Then

                                            ArtikelLLVariableOK = False
                                            Try
                                                ' The name is evaluated with the ¶ conversion.
                                                VariantenArtikel_Ausprägung_Name(AusprägungsCounter) = Replacestr(CStr(LL19.LL.EvaluateExpression(feldzuweisung_Variantenartikel_ausprägung_Name(AusprägungsCounter), True)), "¶", vbNewLine)

                                            Catch ex As Exception
                                                Meldung = "Es gab einen Fehler beim Versuch die Ausprägung: " & AusprägungsCounter.ToString & " auszulesen." + ex.Message
                                                Protokoll.WriteErrorEntry(Meldung)
                                            End Try
                                            Try
                                                ' The value is evaluated with the ¶ conversion.
                                                VariantenArtikel_Ausprägung_WERT(AusprägungsCounter) = Replacestr(CStr(LL19.LL.EvaluateExpression(feldzuweisung_Variantenartikel_ausprägung_Wert(AusprägungsCounter), True)), "¶", vbNewLine)

                                            Catch ex As Exception
                                                Meldung = "Es gab einen Fehler beim Versuch herauszufinden, ob es ein Hauptartikel ist. " + ex.Message
                                                Protokoll.WriteErrorEntry(Meldung)
                                            End Try

                                            ' Example: slot 1 Size=M, slot 2 Color with an empty
                                            ' value → count 1, and only Size is written.
                                            If VariantenArtikel_Ausprägung_Name(AusprägungsCounter) <> "" And VariantenArtikel_Ausprägung_WERT(AusprägungsCounter) <> "" Then

                                                VariationsSpecificsCount = VariationsSpecificsCount + 1

                                                VarArtikelAusprägungenXML += "  <item>" + vbNewLine
                                                VarArtikelAusprägungenXML += "    <key>" + vbNewLine
                                                VarArtikelAusprägungenXML += "      <string>" + VariantenArtikel_Ausprägung_Name(AusprägungsCounter) + "</string>" + vbNewLine
                                                VarArtikelAusprägungenXML += "    </key>" + vbNewLine
                                                VarArtikelAusprägungenXML += "    <value>" + vbNewLine
                                                ' & is replaced first so the & of "&lt;" is not
                                                ' escaped again: "A&B<C" becomes "A&amp;B&lt;C".
                                                VarArtikelAusprägungenXML += "      <string>" + VariantenArtikel_Ausprägung_WERT(AusprägungsCounter).Replace("&", "&amp;").Replace("<", "&lt;") + "</string>" + vbNewLine
                                                VarArtikelAusprägungenXML += "    </value>" + vbNewLine
                                                VarArtikelAusprägungenXML += "  </item>" + vbNewLine

                                                ' CheckAusprägungen_Hauptartikel is called for each
                                                ' counted slot with the parent ID, the name and the
                                                ' value; the parent ID is 0 when no main article
                                                ' number was assigned.
                                                CheckAusprägungen_Hauptartikel(ParentStockItemDBID, VariantenArtikel_Ausprägung_Name(AusprägungsCounter), VariantenArtikel_Ausprägung_WERT(AusprägungsCounter))

                                                ' A duplicate name is logged, and only its first
                                                ' value goes into AusprägungenListe and
                                                ' VariationName. The XML receives both entries.
                                                If Not AusprägungenListe.ContainsKey(VariantenArtikel_Ausprägung_Name(AusprägungsCounter)) Then
                                                    ' The first value for a name is kept for
                                                    ' VariationName.
                                                    AusprägungenListe.Add(VariantenArtikel_Ausprägung_Name(AusprägungsCounter), VariantenArtikel_Ausprägung_WERT(AusprägungsCounter))
                                                Else
                                                    Meldung = "Da stimmt was nicht - die Ausprägung: " & VariantenArtikel_Ausprägung_Name(AusprägungsCounter) & " gibt es doppelt für diesen Artikel."
                                                    Protokoll.WriteErrorEntry(Meldung)
                                                End If

                                            End If

                                        End If
                                    Next

                                    VarArtikelAusprägungenXML += "</StockItemVariationInstanceValueCaseInsensitiveDictionary>"
                                    ' The quotes are doubled after the XML is complete, as for the
                                    ' main article.
                                    VarArtikelAusprägungenXML = Replacestr(VarArtikelAusprägungenXML, "'", "''")
                                    ' Logs the finished XML with its doubled quotes.
                                    Protokoll.WriteEntry(VarArtikelAusprägungenXML, 10)
                                    If NeuerArtikel = True Then
                                        ' The XML goes into VariationSpecificsData as one quoted
                                        ' literal.
                                        Sql_Befehl = Sql_Befehl & """VariationSpecificsData"","
                                        WerteSQLBefehl = WerteSQLBefehl & "'" + VarArtikelAusprägungenXML + "',"
                                    Else
                                        Sql_Befehl = Sql_Befehl & """VariationSpecificsData""='" + VarArtikelAusprägungenXML + "',"
                                    End If
                                    If NeuerArtikel = True Then
                                        Sql_Befehl = Sql_Befehl & """VariationSpecificsCount"","
                                        ' The slot count is written as VariationSpecificsCount.
                                        WerteSQLBefehl = WerteSQLBefehl & VariationsSpecificsCount.ToString + ","
                                    Else
                                        Sql_Befehl = Sql_Befehl & """VariationSpecificsCount""=" & VariationsSpecificsCount.ToString & ","
                                    End If

                                    If NeuerArtikel = True Then
                                        Sql_Befehl = Sql_Befehl & """ParentStockItemDBID"","
                                        ' The parent link is written as ParentStockItemDBID.
                                        WerteSQLBefehl = WerteSQLBefehl & ParentStockItemDBID.ToString + ","
                                    Else
                                        Sql_Befehl = Sql_Befehl & """ParentStockItemDBID""=" & ParentStockItemDBID.ToString & ","
                                    End If

                                    If NeuerArtikel = True Then
                                        Sql_Befehl = Sql_Befehl & """IsVariation"","
                                        ' A variant is marked with IsVariation 1.
                                        WerteSQLBefehl = WerteSQLBefehl & "1,"
                                    Else
                                        Sql_Befehl = Sql_Befehl & """IsVariation""=1,"
                                    End If

                                    ' Reset so the values of the previous variant are not carried
                                    ' over.
                                    VariationsName = ""
                                    ' A SortedList enumerates by key, so VariationName lists the
                                    ' values in alphabetical order of their variation names, not
                                    ' in slot order. Example: slot 1 Size=M, slot 2 Color=Red →
                                    ' "Red,M".
                                    For Each aktdict In AusprägungenListe
                                        ' Each value is followed by a comma; the last comma is
                                        ' removed below.
                                        VariationsName = VariationsName + aktdict.Value.ToString + ","
                                    Next

                                    If VariationsName.EndsWith(",") Then
                                        ' Example: "Red,M," becomes "Red,M".
                                        VariationsName = Strings.Left(VariationsName, VariationsName.Length - 1)
                                    End If
                                    ' The quotes are doubled after the trailing comma is removed,
                                    ' so a value ending in a quote is not cut.
                                    VariationsName = Replacestr(VariationsName, "'", "''")
                                    If NeuerArtikel = True Then
                                        Sql_Befehl = Sql_Befehl & """VariationName"","
                                        WerteSQLBefehl = WerteSQLBefehl & "'" + VariationsName + "',"
                                    Else
                                        Sql_Befehl = Sql_Befehl & """VariationName""='" + VariationsName + "',"
                                    End If

                                    ' Logs the statement built so far, before the assignment
                                    ' fields are added.
                                    Protokoll.WriteEntry(Sql_Befehl, 10)
                                End If

                                '###############################################################################################################
                                '# Hier werden die Feldzuweisungen für StockItem bearbeitet.
                                '###############################################################################################################
                                For Each aktDatarow_Feld In FBDataset.Tables("FeldzuweisungenStockItem").Rows

                                    ' FELDNOUPDATE fields are written only when the item is
                                    ' inserted. Fields starting with ASCF_ are skipped because the
                                    ' dedicated steps above handle them.
                                    If aktDatarow_Feld("FELDNOUPDATE").ToString.ToUpper = "TRUE" And NeuerArtikel = False Then
                                        'nur beim Anlegen schreiben - ansonsten überspringen
                                    ElseIf aktDatarow_Feld("FELDNAME").ToString.StartsWith("ASCF_") = False Then

                                        ' The type is upper-cased; any type not listed falls into
                                        ' the text branch.
                                        Select Case aktDatarow_Feld("FeldTyp").ToString.ToUpper

                                            Case "DOUBLE", "NUMERIC"
                                                AktFeldLLTyp = LlFieldType.Numeric
                                                WertDouble = 0
                                                Try
                                                    ' A null result becomes 0.
                                                    WertDouble = DoubleNOTDBNull(LL19.LL.EvaluateExpression(aktDatarow_Feld("Feldzuweisung").ToString, True), 0)
                                                Catch ex As Exception
                                                    Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für '" + aktDatarow_Feld("Feldname").ToString + "' zu machen. " & vbNewLine
                                                    Meldung = Meldung & "Das Zielfeld ist vom Typ: " & aktDatarow_Feld("FeldTyp").ToString & vbNewLine
                                                    Meldung = Meldung & "Die Zuweisung lautet: *" + aktDatarow_Feld("Feldzuweisung").ToString + "*" & vbNewLine
                                                    Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                                    Protokoll.WriteErrorEntry(Meldung)
                                                    ' After a failed evaluation, Exit Select leaves the
                                                    ' column out of the statement. An update keeps the
                                                    ' stored value, and an insert leaves the column to
                                                    ' the database.
                                                    Exit Select
                                                End Try

                                                If NeuerArtikel = True Then

                                                    ' Every loaded row carries StockItem as target
                                                    ' because of the query's filter, so each row adds
                                                    ' its column; the log line is written either way.
                                                    Select Case aktDatarow_Feld("Zieltabelle").ToString.ToUpper
                                                        Case "STOCKITEM"
                                                            Sql_Befehl = Sql_Befehl & """" & aktDatarow_Feld("Feldname").ToString & ""","
                                                            ' Double.ToString follows the current culture, so a
                                                            ' decimal comma is turned into a dot for SQL.
                                                            ' Example: 12,5 → 12.5.
                                                            WerteSQLBefehl = WerteSQLBefehl & Replacestr(WertDouble.ToString, ",", ".") & ","
                                                    End Select
                                                    ' The log level comes from the row's PROTOKOLLSTUFE
                                                    ' column through CInt.
                                                    Protokoll.WriteEntryProcedure(aktDatarow_Feld("Zieltabelle").ToString.ToUpper & "(neu):" & aktDatarow_Feld("Feldname").ToString & ":" & WertDouble.ToString, CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))

                                                Else
                                                    Select Case aktDatarow_Feld("Zieltabelle").ToString.ToUpper
                                                        Case "STOCKITEM"
                                                            ' The update uses the same decimal-point replacement
                                                            ' as the insert.
                                                            Sql_Befehl = Sql_Befehl & """" & aktDatarow_Feld("Feldname").ToString & """=" & Replacestr(WertDouble.ToString, ",", ".") & ","
                                                    End Select

                                                    Protokoll.WriteEntryProcedure(aktDatarow_Feld("Zieltabelle").ToString.ToUpper & "(update):" & aktDatarow_Feld("Feldname").ToString & ":" & WertDouble.ToString, CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))

                                                End If

                                            Case "BOOLEAN"
                                                AktFeldLLTyp = LlFieldType.Boolean
                                                WertBoolean = False
                                                Try
                                                    ' A null result becomes False.
                                                    WertBoolean = BooleanNotDBnull(LL19.LL.EvaluateExpression(aktDatarow_Feld("Feldzuweisung").ToString, True), False)

                                                Catch ex As Exception
                                                    Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für '" + aktDatarow_Feld("Feldname").ToString + "' zu machen. " & vbNewLine
                                                    Meldung = Meldung & "Das Zielfeld ist vom Typ: " & aktDatarow_Feld("FeldTyp").ToString & vbNewLine
                                                    Meldung = Meldung & "Die Zuweisung lautet: *" + aktDatarow_Feld("Feldzuweisung").ToString + "*" & vbNewLine
                                                    Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                                    Protokoll.WriteErrorEntry(Meldung)
                                                    Exit Select
                                                End Try

                                                If NeuerArtikel = True Then
                                                    Select Case aktDatarow_Feld("Zieltabelle").ToString.ToUpper
                                                        Case "STOCKITEM"

                                                            Sql_Befehl = Sql_Befehl & """" & aktDatarow_Feld("Feldname").ToString & ""","
                                                            If WertBoolean = True Then
                                                                ' Booleans are written as 1 or 0.
                                                                WerteSQLBefehl = WerteSQLBefehl & "1,"
                                                                Protokoll.WriteEntryProcedure("STOCKITEM(neu):" & aktDatarow_Feld("Feldname").ToString & ":" & "True", CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))
                                                            Else
                                                                WerteSQLBefehl = WerteSQLBefehl & "0,"
                                                                Protokoll.WriteEntryProcedure("STOCKITEM(neu):" & aktDatarow_Feld("Feldname").ToString & ":" & "False", CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))
                                                            End If
                                                    End Select

                                                Else
                                                    Select Case aktDatarow_Feld("Zieltabelle").ToString.ToUpper
                                                        Case "STOCKITEM"

                                                            If WertBoolean = True Then
                                                                ' An update writes the same 1 or 0 as an insert.
                                                                Sql_Befehl = Sql_Befehl & """" & aktDatarow_Feld("Feldname").ToString & """=1,"
                                                                Protokoll.WriteEntryProcedure("STOCKITEM(update):" & aktDatarow_Feld("Feldname").ToString & ":" & "True", CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))
                                                            Else
                                                                Sql_Befehl = Sql_Befehl & """" & aktDatarow_Feld("Feldname").ToString & """=0,"
                                                                Protokoll.WriteEntryProcedure("STOCKITEM(update):" & aktDatarow_Feld("Feldname").ToString & ":" & "False", CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))
                                                            End If
                                                    End Select
                                                End If

                                            Case "INTEGER", "INT64"
                                                AktFeldLLTyp = LlFieldType.Numeric_Integer
                                                WertInteger = 0
                                                Try
                                                    ' A null result becomes 0.
                                                    WertInteger = IntegerNotDBNull(LL19.LL.EvaluateExpression(aktDatarow_Feld("Feldzuweisung").ToString, True), 0)

                                                Catch ex As Exception
                                                    Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für '" + aktDatarow_Feld("Feldname").ToString + "' zu machen. " & vbNewLine
                                                    Meldung = Meldung & "Das Zielfeld ist vom Typ: " & aktDatarow_Feld("FeldTyp").ToString & vbNewLine
                                                    Meldung = Meldung & "Die Zuweisung lautet: *" + aktDatarow_Feld("Feldzuweisung").ToString + "*" & vbNewLine
                                                    Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                                    Protokoll.WriteErrorEntry(Meldung)
                                                    Exit Select
                                                End Try

                                                ' The CONDITION value is remembered for the stock
                                                ' mapping insert below.
                                                If aktDatarow_Feld("FELDNAME").ToString.ToUpper = "CONDITION" Then
                                                    Artikelcondition = WertInteger
                                                End If

                                                If NeuerArtikel = True Then

                                                    Select Case aktDatarow_Feld("Zieltabelle").ToString.ToUpper
                                                        Case "STOCKITEM"
                                                            Sql_Befehl = Sql_Befehl & """" & aktDatarow_Feld("Feldname").ToString & ""","
                                                            ' Integers are written through ToString without
                                                            ' quotes.
                                                            WerteSQLBefehl = WerteSQLBefehl & WertInteger.ToString & ","
                                                    End Select
                                                    Protokoll.WriteEntryProcedure(aktDatarow_Feld("Zieltabelle").ToString.ToUpper & "(neu):" & aktDatarow_Feld("Feldname").ToString & ":" & WertInteger.ToString, CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))

                                                Else
                                                    Select Case aktDatarow_Feld("Zieltabelle").ToString.ToUpper
                                                        Case "STOCKITEM"
                                                            ' An update writes the integer the same way.
                                                            Sql_Befehl = Sql_Befehl & """" & aktDatarow_Feld("Feldname").ToString & """=" & WertInteger.ToString & ","
                                                    End Select

                                                    Protokoll.WriteEntryProcedure(aktDatarow_Feld("Zieltabelle").ToString.ToUpper & "(update):" & aktDatarow_Feld("Feldname").ToString & ":" & WertInteger.ToString, CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))

                                                End If

                                            Case "DATE", "TIMESTAMP"
                                                AktFeldLLTyp = LlFieldType.Date
                                                WertTimeStamp = CDate("01.01.1900")
                                                Try
                                                    ' A null result becomes 01.01.1900.
                                                    WertTimeStamp = DateNOTDBNull(LL19.LL.EvaluateExpression(aktDatarow_Feld("Feldzuweisung").ToString, True), #1/1/1900#)

                                                Catch ex As Exception
                                                    Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für '" + aktDatarow_Feld("Feldname").ToString + "' zu machen. " & vbNewLine
                                                    Meldung = Meldung & "Das Zielfeld ist vom Typ: " & aktDatarow_Feld("FeldTyp").ToString & vbNewLine
                                                    Meldung = Meldung & "Die Zuweisung lautet: *" + aktDatarow_Feld("Feldzuweisung").ToString + "*" & vbNewLine
                                                    Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                                    Protokoll.WriteErrorEntry(Meldung)
                                                    Exit Select
                                                End Try

                                                ' A LASTMODIFIED value replaces the sentinel and is
                                                ' later written to sync_a_artikel.
                                                If aktDatarow_Feld("FELDNAME").ToString.ToUpper = "LASTMODIFIED" Then
                                                    lastmodifiedtempdate = WertTimeStamp
                                                End If

                                                If NeuerArtikel = True Then
                                                    Select Case aktDatarow_Feld("Zieltabelle").ToString.ToUpper
                                                        Case "STOCKITEM"
                                                            Sql_Befehl = Sql_Befehl & """" & aktDatarow_Feld("Feldname").ToString & ""","
                                                            ' The date is quoted in the "yyyy.MM.dd HH:mm:ss"
                                                            ' format; the sentinel 01.01.1900 becomes
                                                            ' '1900.01.01 00:00:00'.
                                                            WerteSQLBefehl = WerteSQLBefehl & "'" & Format(WertTimeStamp, "yyyy.MM.dd HH:mm:ss") & "',"
                                                    End Select
                                                    Protokoll.WriteEntryProcedure(aktDatarow_Feld("Zieltabelle").ToString.ToUpper & "(neu):" & aktDatarow_Feld("Feldname").ToString & ":" & Format(WertTimeStamp, "yyyy.MM.dd HH:mm:ss"), CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))
                                                Else
                                                    Select Case aktDatarow_Feld("Zieltabelle").ToString.ToUpper
                                                        Case "STOCKITEM"
                                                            ' An update writes the date in the same format.
                                                            Sql_Befehl = Sql_Befehl & """" & aktDatarow_Feld("Feldname").ToString & """='" & Format(WertTimeStamp, "yyyy.MM.dd HH:mm:ss") & "',"
                                                    End Select
                                                    Protokoll.WriteEntryProcedure(aktDatarow_Feld("Zieltabelle").ToString.ToUpper & "(update):" & aktDatarow_Feld("Feldname").ToString & ":" & Format(WertTimeStamp, "yyyy.MM.dd HH:mm:ss"), CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))

                                                End If

                                            Case Else
                                                AktFeldLLTyp = LlFieldType.Text
                                                WertString = ""
                                                Try
                                                    ' A null result becomes an empty text; ¶ becomes a
                                                    ' line break.
                                                    WertString = Replacestr(StringNOTDBNull(LL19.LL.EvaluateExpression(aktDatarow_Feld("Feldzuweisung").ToString, True), ""), "¶", vbNewLine)

                                                Catch ex As Exception
                                                    Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für '" + aktDatarow_Feld("Feldname").ToString + "' zu machen. " & vbNewLine
                                                    Meldung = Meldung & "Das Zielfeld ist vom Typ: " & aktDatarow_Feld("FeldTyp").ToString & vbNewLine
                                                    Meldung = Meldung & "Die Zuweisung lautet: *" + aktDatarow_Feld("Feldzuweisung").ToString + "*" & vbNewLine
                                                    Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                                    Protokoll.WriteErrorEntry(Meldung)
                                                    Exit Select
                                                End Try

                                                'Den Text nach html transformieren.
                                                If aktDatarow_Feld("HTML").ToString.ToUpper = "TRUE" Then
                                                    If aktDatarow_Feld("HTML_SCHRIFTART").ToString.ToUpper = "TRUE" Then
                                                        WertString = ConvertRTF2HTML(WertString, "TRUE")
                                                    Else
                                                        WertString = ConvertRTF2HTML(WertString, "FALSE")
                                                    End If
                                                End If

                                                ' Quotes are doubled after the HTML conversion, so
                                                ' the converted text is what ends up in the literal.
                                                WertString = Replacestr(WertString, "'", "''")

                                                If NeuerArtikel = True Then

                                                    Select Case aktDatarow_Feld("Zieltabelle").ToString.ToUpper
                                                        Case "STOCKITEM"
                                                            Sql_Befehl = Sql_Befehl & """" & aktDatarow_Feld("Feldname").ToString & ""","
                                                            ' The text is written as one quoted literal.
                                                            WerteSQLBefehl = WerteSQLBefehl & "'" & WertString.ToString & "',"
                                                    End Select
                                                    Protokoll.WriteEntryProcedure(aktDatarow_Feld("Zieltabelle").ToString.ToUpper & "(neu):" & aktDatarow_Feld("Feldname").ToString & ":" & WertString, CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))

                                                Else

                                                    Select Case aktDatarow_Feld("Zieltabelle").ToString.ToUpper
                                                        Case "STOCKITEM"
                                                            ' An update writes the text as a "column='…'" pair.
                                                            Sql_Befehl = Sql_Befehl & """" & aktDatarow_Feld("Feldname").ToString & """='" & WertString.ToString & "',"
                                                    End Select
                                                    Protokoll.WriteEntryProcedure(aktDatarow_Feld("Zieltabelle").ToString.ToUpper & "(Update):" & aktDatarow_Feld("Feldname").ToString & ":" & WertString, CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))

                                                End If

                                        End Select
                                    End If

                                    ' Cancellation is checked after every field. Aborting here
                                    ' leaves the statement for this article unexecuted.
                                    If myWorker.CancellationPending = True Then
                                        e.Cancel = True
                                        Exit Sub
                                    End If

                                Next

                                'jetzt wird das Komma am Ende entfernt.
                                If Strings.Right(Sql_Befehl, 1) = "," Then
                                    ' Each append ends with exactly one comma, so removing one
                                    ' leaves a well-formed list.
                                    Sql_Befehl = Strings.Left(Sql_Befehl, Sql_Befehl.Length - 1)
                                End If

                                ' The value list is trimmed the same way.
                                If Strings.Right(WerteSQLBefehl, 1) = "," Then
                                    WerteSQLBefehl = Strings.Left(WerteSQLBefehl, WerteSQLBefehl.Length - 1)
                                End If

                                If NeuerArtikel = True Then
                                    ' Example: columns "ManufacturerDBID","Name" with values
                                    ' 7,'Box' give Insert into "StockItem"
                                    ' ("ManufacturerDBID","Name") values (7,'Box');
                                    Sql_Befehl = Sql_Befehl & ") values (" & WerteSQLBefehl & ");"
                                Else
                                    ' The update is limited to the StockItem found by RefCode.
                                    Sql_Befehl = Sql_Befehl & " where ""ID""=" & ArtikelASID.ToString & ";"
                                End If
                                Protokoll.WriteEntryProcedure(Sql_Befehl, 10)
                                ' The statement runs on the shop connection.
                                FBExecuteSQLNonQuery(Sql_Befehl, FB_CON_byzo)

                                ' After an insert the new ID is read back by RefCode, because the
                                ' insert does not return it.
                                If ArtikelASID = 0 Or NeuerArtikel = True Then
                                    ' The read-back uses the same RefCode as the insert.
                                    Sql_Befehl = "Select ""ID"" from ""StockItem"" where ""StockItem"".""RefCode""='" & Replacestr(ASID_Artnr, "'", "''") & "';"

                                    ArtikelASID = FBGetIDVALUE(Sql_Befehl, FB_CON_byzo)

                                End If

                                ' All StockItems pointing at the parent are recounted, and the
                                ' count is stored on the parent. After each variant the parent's
                                ' VariationsCount matches the rows written so far.
                                If Istvariantenartikel = True Then

                                    'Die Anzahl Varianten beim Hauptartikel setzen.
                                    Sql_Befehl = " Select * from ""StockItem"" where (""StockItem"".""ParentStockItemDBID"" = " & ParentStockItemDBID.ToString & ");"
                                    ' All children of the parent are counted. Example: the third
                                    ' variant written under a parent gives VariationsCount 3 after
                                    ' its write.
                                    VariationsSpecificsCount = FBGetRecordcount("StockItem", Sql_Befehl, FB_CON_byzo)

                                    Sql_Befehl = "Update ""StockItem"" set ""VariationsCount"" = " & VariationsSpecificsCount.ToString & " where ""StockItem"".""ID"" = " & ParentStockItemDBID.ToString & ";"
                                    ' The parent row gets the count of its children.
                                    FBExecuteSQLNonQuery(Sql_Befehl, FB_CON_byzo)

                                End If

                                ' Logs the büro+ number and the shop ID after the write.
                                Protokoll.WriteEntry("STOCKITEM gefüllt: BPArtNr: " & ASID_Artnr & " - BPArtAsid:" & ArtikelASID.ToString, 999)

                                ' An ID of 0 after the write means no StockItem with this RefCode
                                ' could be found. Stock, images, details and both sync tables are
                                ' then skipped for the article.
                                If ArtikelASID = 0 Then
                                    Meldung = "Bei dem Artikel " & ASID_Artnr & " stimmt was nicht - er konnte nicht korrekt angelegt werden. Bitte prüfen Sie das Protokoll auf eventuelle Fehler."
                                    ' The FEHLER type marks this as an error message for the
                                    ' receiver.
                                    ProgressNachricht.Art = BGWProgressArt.FEHLER
                                    ProgressNachricht.DGVStatusmeldung = Meldung
                                    ProgressNachricht.Labeltext = "Artikel"
                                    myWorker.ReportProgress(0, ProgressNachricht)
                                    Protokoll.WriteErrorEntry(Meldung)
                                Else

                                    'Lagerbestand nur eintragen, wenn kein Hauptartikel zu übertragen ist.
                                    If HauptartikelTrue = False Then

                                        ' A condition of 0 is written as 1000.
                                        If Artikelcondition = 0 Then Artikelcondition = 1000
                                        ' There is one mapping row per item for the location from
                                        ' ASSTANDARDLAGER, and that value is inserted unquoted. An
                                        ' existing row gets only its Stock updated; reserved stock
                                        ' and condition stay as they are.
                                        Sql_Befehl = "Select ""ID"" from ""StockItemStockMapping"" where ""StockItemStockMapping"".""StockItemDBID"" = " & ArtikelASID.ToString() & " AND ""StockItemStockMapping"".""StockLocationDBID""=" & stocklocationID_Lagerbestand & ";"

                                        ' The mapping row of this item and location is looked up;
                                        ' 0 means none exists.
                                        GefundeneID = FBGetIDVALUE(Sql_Befehl, FB_CON_byzo)

                                        If GefundeneID = 0 Then
                                            ' A new mapping starts with EnvID 2 and StockReserved
                                            ' 0.
                                            Sql_Befehl = "Insert into ""StockItemStockMapping"" (""EnvID"",""StockItemDBID"",""StockLocationDBID"",""Stock"",""StockReserved"",""ConditionID"") values ("
                                            ' The location text is upper-cased here but not in the
                                            ' lookup; for a numeric ID both are the same.
                                            Sql_Befehl = Sql_Befehl & "2," & ArtikelASID.ToString() & "," & stocklocationID_Lagerbestand.ToUpper & "," & gesamt_lagerbestand_artikel_ueber_alle_lager & ",0," & Artikelcondition.ToString() & ");"
                                        Else
                                            ' An existing row gets only its Stock.
                                            Sql_Befehl = "Update ""StockItemStockMapping"" set ""Stock""=" & gesamt_lagerbestand_artikel_ueber_alle_lager.ToString() & " where ""ID""=" & GefundeneID.ToString & ";"
                                        End If

                                        ' Either the insert or the update runs on the shop
                                        ' connection.
                                        FBExecuteSQLNonQuery(Sql_Befehl, FB_CON_byzo)

                                        'Jetzt den Gesamtbestand im StockItem nachtragen.
                                        gesamt_lagerbestand_summe_kontrolle_gelesen = 0
                                        ' The total runs over all locations of the item, minus
                                        ' reserved stock unless NoStockReserved is set. Example:
                                        ' locations with 10 and 5, reserved 3 → 12; with
                                        ' NoStockReserved → 15. COALESCE gives 0 when the item has
                                        ' no mapping rows.
                                        Sql_Befehl = " SELECT FIRST 1 "
                                        ' NoStockReserved chooses between the total with and
                                        ' without reserved quantities.
                                        If NoStockReserved = False Then
                                            Sql_Befehl &= "   COALESCE(SUM(""StockItemStockMapping"".""Stock""),0) - COALESCE(SUM(""StockItemStockMapping"".""StockReserved""),0) AS GESAMTSUMME"
                                        Else
                                            Sql_Befehl &= "   COALESCE(SUM(""StockItemStockMapping"".""Stock""),0) AS GESAMTSUMME"
                                        End If
                                        Sql_Befehl &= " FROM"
                                        Sql_Befehl &= "   ""StockItemStockMapping"""
                                        Sql_Befehl &= " WHERE"
                                        Sql_Befehl &= "   (""StockItemStockMapping"".""StockItemDBID"" = " & ArtikelASID.ToString & ")"

                                        ' The sum is read as an integer.
                                        gesamt_lagerbestand_summe_kontrolle_gelesen = FBGetIntegerVALUE(Sql_Befehl, FB_CON_byzo)

                                        ' The StockItem total is rewritten from the mapping sum,
                                        ' not from the evaluated stock value, so other locations
                                        ' count as well.
                                        Sql_Befehl = "Update ""StockItem"" set ""Stock""=" & gesamt_lagerbestand_summe_kontrolle_gelesen.ToString & " where ""ID"" = " & ArtikelASID.ToString & ";"
                                        ' StockItem.Stock receives the summed total.
                                        FBExecuteSQLNonQuery(Sql_Befehl, FB_CON_byzo)

                                    End If

                                    '##################################################################################################################
                                    '# Die Bildinformationen kommen in die StockItemImagesMapping Tabelle,
                                    '# das Hauptbild zusätzlich in die StockItem Tabelle.
                                    If QuickupdateNoPic = True And NeuerArtikel = False Then
                                        ' QuickUpdate skips images only for items that already
                                        ' existed.
                                        Meldung = "QuickUpdate: Bilder sollen nicht geprüft werden."
                                        Protokoll.WriteEntry(Meldung, 999)
                                    Else

                                        BilderStopuhr.Reset()
                                        BilderStopuhr.Start()

                                        ' All image mappings of the item are deleted first and
                                        ' rebuilt from slots 1–12. A slot whose evaluation or
                                        ' upload fails leaves no mapping for that image.
                                        Sql_Befehl = "delete  from  ""StockItemImagesMapping"" where ""StockItemDBID""=" & ArtikelASID.ToString & ";"
                                        FBExecuteSQLNonQuery(Sql_Befehl, FB_CON_byzo)

                                        For imageWF = 1 To 12
                                            ' An empty slot is skipped at once.
                                            If feldzuImageArr(imageWF) = "" Then Continue For
                                            ' Assignment expressions shorter than 11 characters
                                            ' are skipped without evaluation.
                                            If feldzuImageArr(imageWF).Length < 11 Then Continue For

                                            AktFeldLLTyp = LlFieldType.Text
                                            GrafikFeldzuweisunghier = ""
                                            Try

                                                ' The evaluated text gets the ¶ conversion; a null
                                                ' result becomes empty.
                                                GrafikFeldzuweisunghier = Replacestr(StringNOTDBNull(LL19.LL.EvaluateExpression(feldzuImageArr(imageWF), True), ""), "¶", vbNewLine)

                                            Catch ex As Exception
                                                Meldung = "Es gab einen Fehler beim Versuch die Feldzuweisung für ASCF_BILD" & imageWF.ToString & " zu machen. " & vbNewLine
                                                Meldung = Meldung & "Die Zuweisung lautet: " + feldzuImageArr(imageWF) & vbNewLine
                                                Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                                Protokoll.WriteErrorEntry(Meldung)
                                                ' A failed evaluation skips only this slot.
                                                Continue For
                                            End Try
                                            ' The evaluated text must start with "(BLOB)" (6
                                            ' characters) and carry something after it. Mid from
                                            ' position 7 strips the prefix. Example:
                                            ' "(BLOB)abc.jpg" → "abc.jpg".
                                            If GrafikFeldzuweisunghier.Trim.Length < 7 Then Continue For

                                            ' The prefix test is case-insensitive: "(blob)x.jpg"
                                            ' is accepted as well.
                                            If GrafikFeldzuweisunghier.ToUpper.StartsWith("(BLOB)") = False Then
                                                Protokoll.WriteErrorEntry("Falsche Zuweisung beim Bild: " & imageWF.ToString & " - die Feldzuweisung fängt nicht mit einem Bildfeld aus büro+ an.")
                                                Continue For
                                            End If

                                            ' BildQuelle keeps the full text with its prefix.
                                            BildQuelle = GrafikFeldzuweisunghier

                                            GrafikFeldzuweisunghier = Mid(GrafikFeldzuweisunghier, 7)
                                            ' The name without prefix is corrected by
                                            ' BPBildnameKorrektur with False.
                                            GrafikFeldzuweisunghier = BPBildnameKorrektur(GrafikFeldzuweisunghier, False)

                                            ' ASCF_UPLOAD_IMAGE receives the corrected name and
                                            ' the slot's expression text.
                                            WertString = ASCF_UPLOAD_IMAGE(GrafikFeldzuweisunghier, feldzuImageArr(imageWF))

                                            ' ASCF_UPLOAD_IMAGE has to answer with "ID:" followed
                                            ' by the image ID. Anything else, including "FEHLER",
                                            ' "EMPTY" or an empty string, skips the slot. Mid from
                                            ' position 4 strips the prefix: "ID: 42" → "42".
                                            If WertString = "FEHLER" Or WertString = "" Or WertString = "EMPTY" Then
                                                Continue For
                                            End If

                                            ' The "ID:" test is case-insensitive as well.
                                            If WertString.ToUpper.StartsWith("ID:") = False Then
                                                Continue For
                                            End If

                                            ' Exactly "ID:" with nothing after it has length 3 and
                                            ' is skipped.
                                            If WertString.Length < 4 Then Continue For

                                            WertString = Mid(WertString, 4).Trim

                                            'Jetzt wird der Mappingdatensatz angelegt
                                            Sql_Befehl = "insert into ""StockItemImagesMapping"" ("
                                            Sql_Befehl = Sql_Befehl & """ApImageDBID"",""StockItemDBID"") values ("
                                            ' The image ID is inserted as the text that followed
                                            ' the prefix.
                                            Sql_Befehl = Sql_Befehl & WertString & "," & ArtikelASID.ToString & ");"
                                            FBExecuteSQLNonQuery(Sql_Befehl, FB_CON_byzo)

                                            'Beim Hauptbild im StockItem den relativen Pfad und den Zeitstempel aktualisieren.
                                            If imageWF = 1 Then
                                                ' RelativePath of the uploaded image is read from
                                                ' apImages.
                                                Sql_Befehl = "Select ""RelativePath"" from ""apImages"" where ""ApImageId""=" + WertString + ";"
                                                Pic1RelPath = FBGetOneStringValue(Sql_Befehl, "", FB_CON_byzo)
                                                Sql_Befehl = "update ""StockItem"" set ""Pic1RelPath""='" & Pic1RelPath & "',"
                                                ' PicturesLastModified uses the invariant
                                                ' "yyyy-MM-dd HH:mm:ss" form, unlike the dotted
                                                ' format of the field loops.
                                                Sql_Befehl = Sql_Befehl & " ""PicturesLastModified""='" & Now.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "' where ""StockItem"".""ID"" = " & ArtikelASID.ToString & ";"
                                                FBExecuteSQLNonQuery(Sql_Befehl, FB_CON_byzo)

                                            End If

                                        Next

                                        ' Logs the time the image step took.
                                        Meldung = "Zeit für Bilder: " + BilderStopuhr.ElapsedMilliseconds.ToString
                                        Protokoll.WriteEntryProcedure(Meldung, 10)
                                        BilderStopuhr.Stop()
                                    End If

                                    '####################################################################################################
                                    '# Feldzuweisungen für StockItemDetail
                                    '# Hier wird für jeden einzelnen Marktplatz ein Datensatz angelegt.
                                    '####################################################################################################

                                    BenötigteZuweisungsfelder.Clear()
                                    ' Only the detail table is used for the marketplace field
                                    ' list.
                                    BenötigteZuweisungsfelder.Add("StockItemDetail")

                                    BenötigteFelderMarktplatz.Clear()
                                    ' The marketplace field list is built once per article and
                                    ' used for every site below.
                                    BenötigteFelderMarktplatz = GetBenötigteZuweisungsVariablen(BenötigteZuweisungsfelder, Nothing, "MARKTPLATZUPLOAD", "", False, Nothing)
                                    ' Comma-joined marketplace field list.
                                    BenötigteFelderMarktplatzlist = ListOf2String(BenötigteFelderMarktplatz, ","c)

                                    ' One StockItemDetail row is written per marketplace. The
                                    ' assignment table is reloaded for each site, and the article
                                    ' variables are read again with the marketplace field list
                                    ' before evaluation.
                                    For Each SiteID In BenötigteMarketplaces

                                        ' Marktplatz is compared with SiteID as a quoted string;
                                        ' only assignments for this site are loaded.
                                        ParameterTabelleSQLBefehl = "Select * from Feldzuweisungen where zielTabelle='StockItemDetail' AND char_length(FELDZUWEISUNG )>0 AND UPPER(INAKTIV)<>'TRUE' AND UPORDOWN='UP'  AND invisible=0 and Marktplatz ='" & SiteID & "' order by feldname;"

                                        ' The detail assignment table is refilled for each site.
                                        FBFillDataset("FeldzuweisungenStockItemDetail", FBDataAdapter_FELDZUWEISUNGEN_StockItemDetail, "", ParameterTabelleSQLBefehl, "", Nothing, Nothing)

                                        ' The article variables are refreshed for each site before
                                        ' its assignments are evaluated.
                                        LL_GetVariables_From_BP("ARTIKEL", "ARTIKEL", True, BenötigteFelderMarktplatz, False, False)

                                        ' The test uses the article field list, not the
                                        ' marketplace list.
                                        If BenötigteFelderlist.Contains("WARENGRUPPEN") Then

                                            ' Here the flag starts True and is cleared only on a
                                            ' successful lookup. This is the reverse of the order
                                            ' used above, with the same outcome.
                                            ArtikelLLVariableOK = True

                                            ' The WgrNr is trimmed; empty leaves the flag True.
                                            TextAktuelleWarengruppe = StringNOTDBNull(BPArtikel.Fields("WgrNr").Text, "").Trim

                                            If TextAktuelleWarengruppe <> "" Then

                                                BPWarengruppen.First()
                                                BPWarengruppen.Indices("Nr").Select()
                                                BPWarengruppen.SetKey()
                                                BPWarengruppen.Fields("WgrNr").AsString = (TextAktuelleWarengruppe)

                                                ' Only a successful search clears the flag.
                                                If BPWarengruppen.GotoKey() = True Then
                                                    ArtikelLLVariableOK = False
                                                Else
                                                    Meldung = "Keine Warengruppe zu diesem Artikel hinterlegt - Dummy-Daten werden verwendet."
                                                    Protokoll.WriteErrorEntry(Meldung)
                                                End If
                                            End If

                                            ' The variables are read with BenötigteFelder, the
                                            ' article list.
                                            LL_GetVariables_From_BP("WARENGRUPPEN", "WARENGRUPPEN", False, BenötigteFelder, ArtikelLLVariableOK, False)

                                        End If

                                        If BenötigteFelderlist.Contains("HERSTELLERADRESSE") Then

                                            ' The flag starts True and is cleared only on a
                                            ' successful lookup.
                                            ArtikelLLVariableOK = True

                                            Try
                                                HstAdrNrText = StringNOTDBNull(BPArtikel.Fields("HstAdrNr").Text, "")
                                            Catch ex As Exception
                                                HstAdrNrText = ""
                                            End Try
                                            ArtikelLLVariableOK = True

                                            ' With an empty HstAdrNr the flag stays True, unlike
                                            ' the earlier address block, where it stays False.
                                            If HstAdrNrText.Trim <> "" Then

                                                BPAdressen.First()
                                                BPAdressen.Indices("Nr").Select()
                                                BPAdressen.SetKey()
                                                BPAdressen.Fields("AdrNr").AsString = (HstAdrNrText)

                                                ' Only a successful search clears the flag.
                                                If BPAdressen.GotoKey() = True Then
                                                    ArtikelLLVariableOK = False
                                                Else
                                                    Meldung = "Keine gültige Herstelleradressnummer bei diesem Artikel hinterlegt - Dummy-Daten werden verwendet."
                                                    Protokoll.WriteErrorEntry(Meldung)

                                                End If

                                            End If
                                            ' Address data is read again under the
                                            ' HERSTELLERADRESSE prefix.
                                            LL_GetVariables_From_BP("ADRESSEN", "HERSTELLERADRESSE", False, BenötigteFelder, ArtikelLLVariableOK, False)

                                        End If

                                        ' A detail row is identified by StockItemDBID and SiteID.
                                        ' SiteID is inserted unquoted, so it has to be numeric.
                                        Sql_Befehl = "Select ID from ""StockItemDetail"" where ""StockItemDBID""=" & ArtikelASID & " and ""SiteID""=" & SiteID.Trim & ";"
                                        ' The detail row is looked up by item and site.
                                        DetailID = FBGetIDVALUE(Sql_Befehl, FB_CON_byzo)

                                        ' NeuerArtikel is reused here for the StockItemDetail row
                                        ' of the current marketplace. From this point on it no
                                        ' longer tells whether the StockItem was inserted. Nothing
                                        ' after this loop reads it before it is set again for the
                                        ' next article.
                                        If DetailID = 0 Then
                                            ' The column list starts with the item ID and SiteID.
                                            NeuerArtikel = True
                                            Sql_Befehl = "Insert into ""StockItemDetail"" (""StockItemDBID"",""SiteID"","
                                            ' The values start with the item ID and SiteID,
                                            ' matching the two fixed columns of the insert.
                                            WerteSQLBefehl = ArtikelASID.ToString + "," + SiteID.ToString + ","
                                        Else
                                            NeuerArtikel = False
                                            ' The "column=value" pairs follow; the where clause
                                            ' comes after the loop.
                                            Sql_Befehl = "Update ""StockItemDetail"" set "
                                        End If

                                        ' Only the assignments loaded for this site are walked.
                                        For Each aktDatarow_Feld In FBDataset.Tables("FeldzuweisungenStockItemDetail").Rows

                                            ' FELDNOUPDATE applies to the detail row: skipped when
                                            ' an existing detail row is updated.
                                            If aktDatarow_Feld("FELDNOUPDATE").ToString.ToUpper = "TRUE" And NeuerArtikel = False Then
                                                'nur beim Anlegen schreiben - ansonsten überspringen
                                            ElseIf aktDatarow_Feld("FELDNAME").ToString.StartsWith("ASCF_") = False Then

                                                ' Any type not listed falls into the text branch.
                                                Select Case aktDatarow_Feld("FeldTyp").ToString.ToUpper

                                                    Case "DOUBLE", "NUMERIC"
                                                        AktFeldLLTyp = LlFieldType.Numeric
                                                        WertDouble = 0
                                                        Try
                                                            ' A null result becomes 0.
                                                            WertDouble = DoubleNOTDBNull(LL19.LL.EvaluateExpression(aktDatarow_Feld("Feldzuweisung").ToString, True), 0)
                                                        Catch ex As Exception
                                                            Meldung = "Es gab einen Fehler beim Versuch die Marktplatz Feldzuweisung für '" + aktDatarow_Feld("Feldname").ToString + "' zu machen. " & vbNewLine
                                                            Meldung = Meldung & "Das Zielfeld ist vom Typ: " & aktDatarow_Feld("FeldTyp").ToString & vbNewLine
                                                            Meldung = Meldung & "Die Zuweisung lautet: *" + aktDatarow_Feld("Feldzuweisung").ToString + "*" & vbNewLine
                                                            Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                                            Protokoll.WriteErrorEntry(Meldung)
                                                            Exit Select
                                                        End Try

                                                        If NeuerArtikel = True Then

                                                            Select Case aktDatarow_Feld("Zieltabelle").ToString.ToUpper
                                                                Case "STOCKITEMDETAIL"
                                                                    Sql_Befehl = Sql_Befehl & """" & aktDatarow_Feld("Feldname").ToString & ""","
                                                                    ' The decimal comma is turned into a dot as in the
                                                                    ' StockItem loop.
                                                                    WerteSQLBefehl = WerteSQLBefehl & Replacestr(WertDouble.ToString, ",", ".") & ","
                                                            End Select
                                                            Protokoll.WriteEntryProcedure(aktDatarow_Feld("Zieltabelle").ToString.ToUpper & "(neu):" & aktDatarow_Feld("Feldname").ToString & ":" & WertDouble.ToString, CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))

                                                        Else
                                                            Select Case aktDatarow_Feld("Zieltabelle").ToString.ToUpper
                                                                Case "STOCKITEMDETAIL"
                                                                    Sql_Befehl = Sql_Befehl & """" & aktDatarow_Feld("Feldname").ToString & """=" & Replacestr(WertDouble.ToString, ",", ".") & ","
                                                            End Select

                                                            Protokoll.WriteEntryProcedure(aktDatarow_Feld("Zieltabelle").ToString.ToUpper & "(update):" & aktDatarow_Feld("Feldname").ToString & ":" & WertDouble.ToString, CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))

                                                        End If

                                                    Case "BOOLEAN"
                                                        AktFeldLLTyp = LlFieldType.Boolean
                                                        WertBoolean = False
                                                        Try
                                                            ' A null result becomes False.
                                                            WertBoolean = BooleanNotDBnull(LL19.LL.EvaluateExpression(aktDatarow_Feld("Feldzuweisung").ToString, True), False)

                                                        Catch ex As Exception
                                                            Meldung = "Es gab einen Fehler beim Versuch die Marktplatz Feldzuweisung für '" + aktDatarow_Feld("Feldname").ToString + "' zu machen. " & vbNewLine
                                                            Meldung = Meldung & "Das Zielfeld ist vom Typ: " & aktDatarow_Feld("FeldTyp").ToString & vbNewLine
                                                            Meldung = Meldung & "Die Zuweisung lautet: *" + aktDatarow_Feld("Feldzuweisung").ToString + "*" & vbNewLine
                                                            Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                                            Protokoll.WriteErrorEntry(Meldung)
                                                            Exit Select
                                                        End Try

                                                        If NeuerArtikel = True Then

                                                            Select Case aktDatarow_Feld("Zieltabelle").ToString.ToUpper
                                                                Case "STOCKITEMDETAIL"

                                                                    Sql_Befehl = Sql_Befehl & """" & aktDatarow_Feld("Feldname").ToString & ""","
                                                                    If WertBoolean = True Then
                                                                        ' Booleans are written as 1 or 0.
                                                                        WerteSQLBefehl = WerteSQLBefehl & "1,"
                                                                        Protokoll.WriteEntryProcedure("STOCKITEMDETAIL(neu):" & aktDatarow_Feld("Feldname").ToString & ":" & "True", CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))
                                                                    Else
                                                                        WerteSQLBefehl = WerteSQLBefehl & "0,"
                                                                        Protokoll.WriteEntryProcedure("STOCKITEMDETAIL(neu):" & aktDatarow_Feld("Feldname").ToString & ":" & "False", CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))
                                                                    End If
                                                            End Select

                                                        Else
                                                            Select Case aktDatarow_Feld("Zieltabelle").ToString.ToUpper
                                                                Case "STOCKITEMDETAIL"

                                                                    If WertBoolean = True Then
                                                                        Sql_Befehl = Sql_Befehl & """" & aktDatarow_Feld("Feldname").ToString & """=1,"
                                                                        Protokoll.WriteEntryProcedure("STOCKITEMDETAIL(update):" & aktDatarow_Feld("Feldname").ToString & ":" & "True", CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))
                                                                    Else
                                                                        Sql_Befehl = Sql_Befehl & """" & aktDatarow_Feld("Feldname").ToString & """=0,"
                                                                        Protokoll.WriteEntryProcedure("STOCKITEMDETAIL(update):" & aktDatarow_Feld("Feldname").ToString & ":" & "False", CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))
                                                                    End If
                                                            End Select

                                                        End If

                                                    Case "INTEGER", "INT64"
                                                        AktFeldLLTyp = LlFieldType.Numeric_Integer
                                                        WertInteger = 0
                                                        Try
                                                            ' A null result becomes 0.
                                                            WertInteger = IntegerNotDBNull(LL19.LL.EvaluateExpression(aktDatarow_Feld("Feldzuweisung").ToString, True), 0)

                                                        Catch ex As Exception
                                                            Meldung = "Es gab einen Fehler beim Versuch die Marktplatz Feldzuweisung für '" + aktDatarow_Feld("Feldname").ToString + "' zu machen. " & vbNewLine
                                                            Meldung = Meldung & "Das Zielfeld ist vom Typ: " & aktDatarow_Feld("FeldTyp").ToString & vbNewLine
                                                            Meldung = Meldung & "Die Zuweisung lautet: *" + aktDatarow_Feld("Feldzuweisung").ToString + "*" & vbNewLine
                                                            Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                                            Protokoll.WriteErrorEntry(Meldung)
                                                            Exit Select
                                                        End Try

                                                        If NeuerArtikel = True Then

                                                            Select Case aktDatarow_Feld("Zieltabelle").ToString.ToUpper
                                                                Case "STOCKITEMDETAIL"
                                                                    Sql_Befehl = Sql_Befehl & """" & aktDatarow_Feld("Feldname").ToString & ""","
                                                                    WerteSQLBefehl = WerteSQLBefehl & WertInteger.ToString & ","
                                                            End Select
                                                            Protokoll.WriteEntryProcedure(aktDatarow_Feld("Zieltabelle").ToString.ToUpper & "(neu):" & aktDatarow_Feld("Feldname").ToString & ":" & WertInteger.ToString, CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))

                                                        Else
                                                            Select Case aktDatarow_Feld("Zieltabelle").ToString.ToUpper
                                                                Case "STOCKITEMDETAIL"
                                                                    Sql_Befehl = Sql_Befehl & """" & aktDatarow_Feld("Feldname").ToString & """=" & WertInteger.ToString & ","
                                                            End Select

                                                            Protokoll.WriteEntryProcedure(aktDatarow_Feld("Zieltabelle").ToString.ToUpper & "(update):" & aktDatarow_Feld("Feldname").ToString & ":" & WertInteger.ToString, CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))

                                                        End If

                                                    Case "DATE", "TIMESTAMP"
                                                        AktFeldLLTyp = LlFieldType.Date
                                                        WertTimeStamp = CDate("01.01.1900")
                                                        Try
                                                            ' A null result becomes 01.01.1900.
                                                            WertTimeStamp = DateNOTDBNull(LL19.LL.EvaluateExpression(aktDatarow_Feld("Feldzuweisung").ToString, True), #1/1/1900#)

                                                        Catch ex As Exception
                                                            Meldung = "Es gab einen Fehler beim Versuch die Marktplatz Feldzuweisung für '" + aktDatarow_Feld("Feldname").ToString + "' zu machen. " & vbNewLine
                                                            Meldung = Meldung & "Das Zielfeld ist vom Typ: " & aktDatarow_Feld("FeldTyp").ToString & vbNewLine
                                                            Meldung = Meldung & "Die Zuweisung lautet: *" + aktDatarow_Feld("Feldzuweisung").ToString + "*" & vbNewLine
                                                            Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                                            Protokoll.WriteErrorEntry(Meldung)
                                                            Exit Select
                                                        End Try

                                                        If aktDatarow_Feld("FELDNAME").ToString.ToUpper = "LASTMODIFIED" Then
                                                            ' With several marketplaces, the value of the last
                                                            ' site that has a LASTMODIFIED assignment is the one
                                                            ' stored.
                                                            lastmodifiedtempdate = WertTimeStamp
                                                        End If

                                                        If NeuerArtikel = True Then
                                                            Select Case aktDatarow_Feld("Zieltabelle").ToString.ToUpper
                                                                Case "STOCKITEMDETAIL"
                                                                    Sql_Befehl = Sql_Befehl & """" & aktDatarow_Feld("Feldname").ToString & ""","
                                                                    ' The date uses the same dotted format as in the
                                                                    ' StockItem loop.
                                                                    WerteSQLBefehl = WerteSQLBefehl & "'" & Format(WertTimeStamp, "yyyy.MM.dd HH:mm:ss") & "',"
                                                            End Select
                                                            Protokoll.WriteEntryProcedure(aktDatarow_Feld("Zieltabelle").ToString.ToUpper & "(neu):" & aktDatarow_Feld("Feldname").ToString & ":" & Format(WertTimeStamp, "yyyy.MM.dd HH:mm:ss"), CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))

                                                        Else
                                                            Select Case aktDatarow_Feld("Zieltabelle").ToString.ToUpper
                                                                Case "STOCKITEMDETAIL"
                                                                    Sql_Befehl = Sql_Befehl & """" & aktDatarow_Feld("Feldname").ToString & """='" & Format(WertTimeStamp, "yyyy.MM.dd HH:mm:ss") & "',"
                                                            End Select
                                                            Protokoll.WriteEntryProcedure(aktDatarow_Feld("Zieltabelle").ToString.ToUpper & "(update):" & aktDatarow_Feld("Feldname").ToString & ":" & Format(WertTimeStamp, "yyyy.MM.dd HH:mm:ss"), CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))

                                                        End If

                                                    Case Else
                                                        AktFeldLLTyp = LlFieldType.Text
                                                        WertString = ""
                                                        Try
                                                            ' A null result becomes empty; ¶ becomes a line
                                                            ' break.
                                                            WertString = Replacestr(StringNOTDBNull(LL19.LL.EvaluateExpression(aktDatarow_Feld("Feldzuweisung").ToString, True), ""), "¶", vbNewLine)

                                                        Catch ex As Exception
                                                            Meldung = "Es gab einen Fehler beim Versuch die Marktplatz Feldzuweisung für '" + aktDatarow_Feld("Feldname").ToString + "' zu machen. " & vbNewLine
                                                            Meldung = Meldung & "Das Zielfeld ist vom Typ: " & aktDatarow_Feld("FeldTyp").ToString & vbNewLine
                                                            Meldung = Meldung & "Die Zuweisung lautet: *" + aktDatarow_Feld("Feldzuweisung").ToString + "*" & vbNewLine
                                                            Meldung = Meldung & "Die Fehlermeldung lautet: " & ex.Message
                                                            Protokoll.WriteErrorEntry(Meldung)
                                                            Exit Select
                                                        End Try

                                                        ' The same HTML conversion rule as in the StockItem
                                                        ' loop.
                                                        If aktDatarow_Feld("HTML").ToString.ToUpper = "TRUE" Then
                                                            If aktDatarow_Feld("HTML_SCHRIFTART").ToString.ToUpper = "TRUE" Then
                                                                WertString = ConvertRTF2HTML(WertString, "TRUE")
                                                            Else
                                                                WertString = ConvertRTF2HTML(WertString, "FALSE")
                                                            End If
                                                        End If

                                                        ' Quotes are doubled after the HTML conversion.
                                                        WertString = Replacestr(WertString, "'", "''")

                                                        If NeuerArtikel = True Then

                                                            Select Case aktDatarow_Feld("Zieltabelle").ToString.ToUpper
                                                                Case "STOCKITEMDETAIL"
                                                                    Sql_Befehl = Sql_Befehl & """" & aktDatarow_Feld("Feldname").ToString & ""","
                                                                    WerteSQLBefehl = WerteSQLBefehl & "'" & WertString.ToString & "',"
                                                            End Select
                                                            Protokoll.WriteEntryProcedure(aktDatarow_Feld("Zieltabelle").ToString.ToUpper & "(neu):" & aktDatarow_Feld("Feldname").ToString & ":" & WertString, CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))

                                                        Else

                                                            Select Case aktDatarow_Feld("Zieltabelle").ToString.ToUpper
                                                                Case "STOCKITEMDETAIL"
                                                                    Sql_Befehl = Sql_Befehl & """" & aktDatarow_Feld("Feldname").ToString & """='" & WertString.ToString & "',"
                                                            End Select
                                                            Protokoll.WriteEntryProcedure(aktDatarow_Feld("Zieltabelle").ToString.ToUpper & "(Update):" & aktDatarow_Feld("Feldname").ToString & ":" & WertString, CInt(aktDatarow_Feld("PROTOKOLLSTUFE")))

                                                        End If

                                                End Select
                                            End If

                                            If myWorker.CancellationPending = True Then
                                                e.Cancel = True
                                                Exit Sub
                                            End If

                                        Next
                                        ' One trailing comma is removed from the columns or pairs.
                                        If Strings.Right(Sql_Befehl, 1) = "," Then
                                            Sql_Befehl = Strings.Left(Sql_Befehl, Sql_Befehl.Length - 1)
                                        End If

                                        ' One trailing comma is removed from the values.
                                        If Strings.Right(WerteSQLBefehl, 1) = "," Then
                                            WerteSQLBefehl = Strings.Left(WerteSQLBefehl, WerteSQLBefehl.Length - 1)
                                        End If

                                        If NeuerArtikel = True Then
                                            ' The insert closes with the collected values.
                                            Sql_Befehl = Sql_Befehl & ") values (" & WerteSQLBefehl & ");"
                                        Else
                                            ' The update targets the detail row found above for
                                            ' this item and site.
                                            Sql_Befehl = Sql_Befehl & " where ""ID""=" & DetailID.ToString & ";"
                                        End If
                                        Protokoll.WriteEntryProcedure(Sql_Befehl, 10)
                                        ' The detail statement runs on the shop connection.
                                        FBExecuteSQLNonQuery(Sql_Befehl, FB_CON_byzo)

                                        ' Logs the site whose detail row was written.
                                        Protokoll.WriteEntryProcedure("STOCKITEMDETAIL für Marktplatz: " + SiteID + " gefüllt.", 999)

                                        ' Cancelling between sites keeps the rows already written;
                                        ' sync_a_artikel and ltzsync are not updated for this
                                        ' article.
                                        If myWorker.CancellationPending = True Then
                                            e.Cancel = True
                                            Exit Sub
                                        End If

                                    Next

                                    'Letztes Änderungsdatum prüfen. Ggfs auf den büro+ Datensatz zurückgreifen.
                                    If lastmodifiedtempdate = CDate("01.01.1900") Then
                                        ' Without a LASTMODIFIED assignment the sentinel is still
                                        ' set, and LtzAend from büro+ is stored instead.
                                        lastmodifiedtempdate = DateNOTDBNull(BPArtikel.Fields("LtzAend").Value, #1/1/1900#)
                                    End If

                                    ' sync_a_artikel is matched on ASID, the shop ID, and its
                                    ' change flag is reset to '0'.
                                    ParameterTabelleSQLBefehl = "update or insert into sync_a_artikel (ASARTNR,ASID,ltzaend,change) values "
                                    ' The büro+ article number is stored with quotes doubled.
                                    ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & "("
                                    ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & "'" & Replacestr(ASID_Artnr, "'", "''") & "',"
                                    ' Val keeps the ID numeric in the statement.
                                    ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & Val(ArtikelASID).ToString & ",'" & lastmodifiedtempdate & "','0'"
                                    ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & ") Matching (ASID);"

                                    ' The upsert runs on the sync side with Nothing as connection.
                                    FBExecuteSQLNonQuery(ParameterTabelleSQLBefehl, Nothing)

                                    ' ltzsync is written only after every shop step of the article
                                    ' has finished.
                                    ParameterTabelleSQLBefehl = "Update sync_n_artikel set "
                                    ' ltzsync gets the moment this article's processing began,
                                    ' taken at the top of the loop, not the end. A change saved in
                                    ' büro+ while the article was being written gives LTZAEND >
                                    ' LTZSYNC, which the selection query treats as pending again.
                                    ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & " ltzsync='" & aktuellesdatum.ToString("yyyy.MM.dd HH:mm:ss") & "'"
                                    ' Quotes in the number are doubled.
                                    ParameterTabelleSQLBefehl = ParameterTabelleSQLBefehl & " where artnr = '" & Replacestr(ASID_Artnr, "'", "''") & "';"
                                    ' The update is keyed on the trimmed article number.
                                    FBExecuteSQLNonQuery(ParameterTabelleSQLBefehl, Nothing)

                                    ' Logged only when every step of the article ran.
                                    Protokoll.WriteEntryProcedure("Artikel " + ASID_Artnr + " komplett abgearbeitet.", 10)
                                End If
                            End If
                        End If

' This is also the target of the GoTo for deferred variants, so those count toward the progress as
' well.
NaechsterArtikel:
                        ' Checked after every article, including skipped and deferred ones.
                        If myWorker.CancellationPending = True Then
                            e.Cancel = True
                            Exit Sub
                        End If

                        ' The counter increases for every selected row, written or not.
                        Anzeige = Anzeige + 1
                        ProgressNachricht.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                        ProgressNachricht.Counter = Anzeige
                        ProgressNachricht.Rekordanzahl = anzahl
                        ProgressNachricht.Labeltext = "Artikel:"
                        ' anzahl is greater than 0 here, because this part runs only for a
                        ' non-empty selection.
                        myWorker.ReportProgress(CInt(Anzeige * 100 / anzahl), ProgressNachricht)

                        ' The temporary folder is emptied every 10 articles, once more after the
                        ' loop and again at the end.
                        If Anzeige Mod 10 = 0 Then
                            ' Example: the folder is emptied after articles 10, 20, 30 and so on.
                            Tempordner_Leeren("TEMP_ARTIKEL")
                        End If

                    Next

                    'Hier wird der Versandstatus der bearbeiteten Artikel gesetzt.
                    If Shipping_udpateliste.Count > 0 Then
                        ' This receives every selected article number, including those not found,
                        ' deferred or rejected.
                        Shipping_Instock_setzen(Shipping_udpateliste)
                    End If

                    ' The folder is emptied once more after the loop.
                    Tempordner_Leeren("TEMP_ARTIKEL")

                End If
            End If
        End If

        ' This line is reached after a complete run and also when a connection check failed; in
        ' that case the stored time is kept. Every
        ' Exit Sub for cancellation, and the failed date reset of a deferred variant, leave the
        ' stored time unchanged, so the same range is read again next time.
        If Verbindungsfehler = False Then
            ' The start time, not the end time, is stored as the new lower bound.
            FBSetProgrammParameter("SYNCZEIT_ARTIK_LTZERFOLG", FBProgramParameterType.DATE, Syncstartzeit, "APPPARAMETER", Nothing)
        End If

        ' The in-memory copy of the parameter just written is dropped; an exception here is
        ' ignored.
        Try
            FBHashProgrammParameter.Remove("SYNCZEIT_ARTIK_LTZERFOLG")
        Catch ex As Exception

        End Try
        ' The folder is emptied again at the end.
        Tempordner_Leeren("TEMP_ARTIKEL")

        ' A cancel requested after the loop still ends the run as cancelled, although the sync
        ' time may already be stored.
        If myWorker.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If

        ' 100 marks a completed run; 50 is returned when the change date of a deferred variant
        ' could not be reset.
        e.Result = 100

    End Sub

End Class
