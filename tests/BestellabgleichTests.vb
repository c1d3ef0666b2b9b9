Imports BrareNo
Imports System.Windows.Forms
Imports FirebirdSql.Data.FirebirdClient

' Der Bestellabgleich im Fenster „Abgleichen“ (cmdSyncBestellungen: BGWDown_Adresse, BGWDown_Order,
' BGWDown_Versandstatus), die Adressdubletten (frmAdressDubletten), die Löschliste (frmDeleteList)
' und die Diagnose (frmDiagnose). Bestellungen, Adressen und Käufer stehen in der Shop-Datenbank,
' Adressen, Vorgänge und Versand im Stand-in der Warenwirtschaft.
Public Class BestellabgleichTests

    ''' <summary>
    ''' Casts whatever form is currently shown to the reconciliation window, so it throws if another
    ''' form type is shown at that moment.
    ''' </summary>
    Private Shared ReadOnly Property Formular As frmAbgleich
        Get
            Return CType(AnzeigeFormular, frmAbgleich)
        End Get
    End Property

    ''' <summary>
    ''' Runs one statement against the shop database and returns the first column of the first row,
    ''' which may be Nothing for updates or empty results.
    ''' </summary>
    Private Shared Function Shop(sql As String, ParamArray werte As Object()) As Object
        Using cmd As New FbCommand(sql, FB_CON_byzo)
            ' Each argument binds by position, so werte(0) becomes @p0 and werte(2) becomes @p2;
            ' statements must use exactly these names.
            For i = 0 To werte.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, werte(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Same binding scheme as Shop, but against the program's own database connection instead of
    ''' the shop one.
    ''' </summary>
    Private Shared Function Eigen(sql As String, ParamArray werte As Object()) As Object
        Using cmd As New FbCommand(sql, FB_Tabellen)
            For i = 0 To werte.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, werte(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Käufer, Adresse (Rechnung = Lieferung) und Bestellung im Shop; gibt die ID der Bestellung.</summary>
    Private Shared Function ShopBestellung(name As String, str As String, plz As String, ort As String, email As String,
                                           ParamArray positionen As Object()) As Integer
        ' Buyer, address and order are inserted in dependency order, each taking the generated ID
        ' from the "returning" clause of the row before.
        Dim kaeufer = CInt(Shop("insert into ""ebayuser"" (""ID"",""Email"") values (gen_id(GEN_EBAYUSER_ID,1),@p0) returning ""ID""", email))
        Dim adresse = CInt(Shop("insert into ""address"" (""ID"",""eBayUserDBID"",""Name"",""Street1"",""PostalCode"",""CityName"",""Country"") values (gen_id(GEN_ADDRESS_ID,1),@p0,@p1,@p2,@p3,@p4,'DE') returning ""ID""",
                                kaeufer, name, str, plz, ort))
        ' @p2 appears twice, so billing and shipping point to the same address row; the order
        ' number is "J15B-" plus the name.
        Dim bestellung = CInt(Shop("insert into ""apOrders"" (""ID"",""OrderNr"",""OrderTime"",""Email"",""BillingAddressDBID"",""ShippingAddressID"",""BuyerDbID"") values (gen_id(GEN_APORDERS_ID,1),@p0,current_timestamp,@p1,@p2,@p2,@p3) returning ""ID""",
                                   "J15B-" & name, email, adresse, kaeufer))
        ' The positions come in triples of SKU, quantity and price, so "J15B-A1", 2, 10.0,
        ' "J15B-A2", 1, 5.5 visits i = 0 and i = 3 and inserts two transaction rows; the SKU fills
        ' both Sku and ItemTitle.
        For i = 0 To positionen.Length - 1 Step 3
            Shop("insert into ""transactions"" (""ID"",""OrderDBID"",""Sku"",""ItemTitle"",""QuantityPurchased"",""TransactionPrice"") values (gen_id(GEN_TRANSACTIONS_ID,1),@p0,@p1,@p1,@p2,@p3)",
                 bestellung, positionen(i), positionen(i + 1), positionen(i + 2))
        Next
        ' Only the order ID is returned; tests that need the address read BillingAddressDBID back
        ' from apOrders.
        Return bestellung
    End Function

    Private Shared Sub Formel(zieltabelle As String, feldname As String, formel As String)
        ' Sets a formula and activates the row in one step; the field name is matched
        ' case-insensitively, the target table exactly, and an update that matches no row changes
        ' nothing and raises no error.
        Eigen("update FELDZUWEISUNGEN set FELDZUWEISUNG=@p0, INAKTIV='False' where ZIELTABELLE=@p1 and upper(FELDNAME)=@p2", formel, zieltabelle, feldname.ToUpper)
    End Sub

    ''' <summary>Was der Anwender vor dem Bestellabgleich einrichtet: Verbindung (legt BRARENO an),
    ''' Feldlisten und Formeln, Selektionsfelder, Voraussetzungen geprüft.</summary>
    Private Shared Sub Einrichten()
        ' The ERP side and the shop database must both be open before the BRARENO check below can
        ' run against the shop connection.
        ErpAnmelden()
        ShopDatenbankOeffnen()
        ' The connection-test button on the database settings page is what creates BRARENO, so it
        ' is pressed only when that table is still missing.
        If Not FBExistsTable("BRARENO", FB_CON_byzo) Then
            Using m As New Meldungen(), seite As New frmEinstAllgASFBSQL()
                ' die Seite steht im Hauptfenster als gezeigtes Formular
                AnzeigeFormular = seite
                seite.Show()
                ' Lets the page finish loading before its button is clicked.
                Application.DoEvents()
                seite.cmdASFBSQLTest.PerformClick()
                seite.Close()
                ' Cleared again so the next test does not treat the closed settings page as the
                ' shown form.
                AnzeigeFormular = Nothing
            End Using
        End If
        Assert.True(FBExistsTable("BRARENO", FB_CON_byzo))

        ' The three address tables take their field list from "address", while the two order
        ' tables get an empty second argument.
        Feldzuweisungsliste_BP_aktualisieren(New List(Of String) From {"ADRESSE", "ANSCHRIFT_RE", "ANSCHRIFT_LI", "ANSPRECHPARTNER_RE", "ANSPRECHPARTNER_LI"}, "address")
        Feldzuweisungsliste_BP_aktualisieren(New List(Of String) From {"VORGANG"}, "")
        Feldzuweisungsliste_BP_aktualisieren(New List(Of String) From {"VORGANGPOSITION"}, "")
        ' The formulas read shop fields through the asaddress, asorder and astransactions
        ' prefixes; the order's AucWebId formula produces "ASCF:" followed by the order ID, which
        ' is the key the tests later search on.
        Formel("ADRESSE", "Suchbeg", "asaddress.ADDRESS_NAME_RE")
        Formel("ANSCHRIFT_RE", "Na1", "asaddress.ADDRESS_NAME_RE")
        Formel("ANSCHRIFT_RE", "Str", "asaddress.ADDRESS_STREET1_RE")
        Formel("ANSCHRIFT_RE", "PLZ", "asaddress.ADDRESS_POSTALCODE_RE")
        Formel("ANSCHRIFT_RE", "Ort", "asaddress.ADDRESS_CITYNAME_RE")
        Formel("ANSCHRIFT_RE", "Land", "49")
        Formel("ANSCHRIFT_LI", "Na1", "asaddress.ADDRESS_NAME_LI")
        Formel("ANSCHRIFT_LI", "Str", "asaddress.ADDRESS_STREET1_LI")
        Formel("ANSPRECHPARTNER_RE", "NNa", "asaddress.ADDRESS_NAME_RE")
        Formel("ANSPRECHPARTNER_RE", "EMail1", "asaddress.EBAYUSER_EMAIL")
        Formel("ANSPRECHPARTNER_LI", "NNa", "asaddress.ADDRESS_NAME_LI")
        Formel("VORGANG", "Art", "4")
        Formel("VORGANG", "AucWebId", """ASCF:""+asorder.APORDERS_ID")
        Formel("VORGANGPOSITION", "ArtNr", "astransactions.TRANSACTIONS_SKU")
        Formel("VORGANGPOSITION", "Mge", "astransactions.TRANSACTIONS_QUANTITYPURCHASED")
        Formel("VORGANGPOSITION", "EPr", "astransactions.TRANSACTIONS_TRANSACTIONPRICE")
        Formel("VORGANGPOSITION", "Bez", "astransactions.TRANSACTIONS_ITEMTITLE")

        ' Billing contacts are matched through Sel1 and delivery contacts through Sel2; the tests
        ' rely on Sel1 holding the shop address ID.
        FBSetProgrammParameter("BPAnspSelFeld_RE", FBProgramParameterType.STRING, "Sel1", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("BPAnspSelFeld_LI", FBProgramParameterType.STRING, "Sel2", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("BPVPOSelFeld_AUCID", FBProgramParameterType.STRING, "Sel1", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("BPAdrNR_Neu_ab", FBProgramParameterType.STRING, "70000", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("DublettenCheckAktiv", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("PRECHECKOK", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
        ' der DBSync ist gelaufen (wieder fällig nach dem Abstand, den das Schema vorgibt)
        FBSetProgrammParameter("DBSyncDatum", FBProgramParameterType.DATE, Now, "APPPARAMETER", Nothing)
        ' Emptied after the parameter writes, as the order test does again after its own extra
        ' parameters, so values read from the hash afterwards are not left over from before these
        ' writes.
        FBHashProgrammParameter.Clear()
    End Sub

    Private Shared Sub AbgleichfensterOeffnen()
        ' Any reconciliation window already loaded is closed, so each test works on a newly
        ' constructed form.
        If FormIsLoaded("frmAbgleich") Then AnzeigeFormular.Close()
        AnzeigeFormular = New frmAbgleich()
        AnzeigeFormular.Show()
        ' Pumps messages so the form's load handling has run before the test clicks anything.
        Application.DoEvents()
    End Sub

    ''' <summary>Ein Satz der Warenwirtschaft (Tabelle des Stand-ins) anlegen.</summary>
    Private Shared Sub ErpSatz(tabelle As BpNT.AutoDataSet, ParamArray feldWert As Object())
        ' Arguments alternate field name and value, so "AdrNr", "J15BDUB", "Suchbeg",
        ' "DUBLETTENWEG" sets two fields; an odd count would index past the end.
        tabelle.Append()
        For i = 0 To feldWert.Length - 1 Step 2
            tabelle.Fields(CStr(feldWert(i))).Value = feldWert(i + 1)
        Next
        ' Post writes the appended record; until then later lookups would not see it.
        tabelle.Post()
    End Sub

    Private Shared Function Statusmeldungen() As String
        ' Joins the Ereignis column of the status grid with line feeds; the tests attach it to
        ' assertion messages so a failing sync shows its log.
        Return String.Join(vbLf, DGVStatusDataset.Tables("BESTELLUNGEN").Rows.Cast(Of DataRow).Select(Function(z) CStr(z("Ereignis"))))
    End Function

    ''' <summary>Einen Satz der Warenwirtschaft über einen Index suchen (ein oder zwei Schlüsselfelder).</summary>
    Private Shared Function ErpFinden(tabelle As BpNT.AutoDataSet, index As String, feld As String, wert As String, Optional belegNr As String = Nothing) As Boolean
        ' SetKey switches the dataset into key-entry mode on the chosen index; the values assigned
        ' next form the search key rather than changing a record.
        tabelle.Indices(index).Select()
        tabelle.SetKey()
        tabelle.Fields(feld).AsString = wert
        If belegNr IsNot Nothing Then tabelle.Fields("BelegNr").AsString = belegNr
        ' One key field for a plain lookup, two when a document number is given, as in the ArtNr
        ' plus BelegNr search for order positions.
        tabelle.KeyFieldCount = If(belegNr Is Nothing, 1, 2)
        ' On success the dataset stays positioned on the found record, which is why callers read
        ' Fields right after a true result.
        Return tabelle.GotoKey()
    End Function

    Private Shared Sub Warten()
        ' Ten rounds of message pumping with 20 ms pauses, about 200 ms, give forms time to finish
        ' loading and filling their grids.
        For i = 1 To 10
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
    End Sub

    ''' <summary>Mausklick auf eine Zeile eines LightGrid (sein DataGridView meldet CellClick).</summary>
    Private Shared Sub Klicken(grid As Control, zeile As Integer)
        Warten()
        ' The grid control wraps a DataGridView; the first one found among its children receives
        ' the click.
        Dim raster = grid.Controls.OfType(Of DataGridView)().First()
        ' Fails with the grid name and its actual row count when the requested row does not exist.
        Assert.True(zeile < raster.RowCount, grid.Name & ": " & raster.RowCount & " Zeilen")
        ' OnCellClick is protected, so it is called through reflection to raise the same CellClick
        ' event a mouse click would, here for column 0.
        raster.GetType().GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(raster, {New DataGridViewCellEventArgs(0, zeile)})
        Application.DoEvents()
    End Sub

    ''' <summary>Angezeigte Zeile (ohne gelöschte) mit dieser ID.</summary>
    Private Shared Function Zeile(tabelle As DataTable, id As Integer) As Integer
        ' Deleted rows are skipped so the index matches the visible grid: if row 0 is deleted and
        ' the ID sits in row 2, the result is 1; FindIndex gives -1 when no row matches.
        Return tabelle.Rows.Cast(Of DataRow).Where(Function(r) r.RowState <> DataRowState.Deleted).ToList().FindIndex(Function(r) CInt(r("ID")) = id)
    End Function

    ''' <summary>
    ''' Both shop orders use the street, postal code and city of an existing ERP billing address, so
    ''' the first sync must stop on two duplicates, which are then resolved in two different ways.
    ''' </summary>
    <Fact>
    Public Sub Adressdubletten_halten_den_Bestellabgleich_an_und_werden_als_Ansprechpartner_oder_neue_Adresse_zugewiesen()
        Einrichten()
        ErpSatz(BPAdressen, "AdrNr", "J15BDUB", "Suchbeg", "DUBLETTENWEG")
        ErpSatz(BPAnschriften, "AdrNr", "J15BDUB", "AnsNr", 1, "Na1", "Firma Dublette", "Str", "Dublettenweg 7", "PLZ", "33602", "Ort", "Bielefeld", "Land", 49)
        Dim zuordnen = ShopBestellung("Doppelt Dora", "Dublettenweg 7", "33602", "Bielefeld", "dora@example.org", "J15B-A1", 1, 10.0)
        Dim neuanlegen = ShopBestellung("Doppelt Dieter", "Dublettenweg 7", "33602", "Bielefeld", "dieter@example.org", "J15B-A2", 1, 5.5)
        ' The billing address IDs are what the duplicate window lists and what BRARENO and Sel1
        ' are keyed on.
        Dim doraAdresse = CInt(Shop("select ""BillingAddressDBID"" from ""apOrders"" where ""ID""=@p0", zuordnen))
        Dim dieterAdresse = CInt(Shop("select ""BillingAddressDBID"" from ""apOrders"" where ""ID""=@p0", neuanlegen))

        ' The messages shown during the block are collected in m, whose text is checked and
        ' appended to failure output.
        Using m As New Meldungen()
            AbgleichfensterOeffnen()
            Formular.cmdSyncBestellungen.PerformClick()
            Application.DoEvents()
            ' beide Anschriften gibt es schon: in USER_DUBLETTE, der Bestellabgleich hält an
            Assert.Equal(2, DublettenPruefung())
            ' AS_USER holds a comma list, so wrapping the ID in commas matches it exactly: address
            ' 5 matches ",5," but not ",15,".
            Assert.Equal("J15BDUB/1", CStr(Eigen("select BPADRNR from USER_DUBLETTE where AS_USER like @p0", "%," & doraAdresse & ",%")))
            Assert.True(Formular.cmdAdrDublette.Visible)
            Assert.Equal("2 Dubletten gefunden", Formular.cmdAdrDublette.Text)
            ' Stopped before order import, so no ERP order exists yet for zuordnen.
            Assert.False(ErpFinden(BPVorgang, "AucWebId", "AucWebId", "ASCF:" & zuordnen))

            Formular.cmdAdrDublette.PerformClick()
            Application.DoEvents()
            Dim fenster = Global.BrareNo.My.MyProject.Forms.frmAdressDubletten
            Dim links = FBDataset.Tables("Dubletten")
            ' Eine büro+ Adresse gilt nur für die Shop-Adresse, zu der sie gewählt wurde.
            Klicken(fenster.DGVByzo, Zeile(links, doraAdresse))
            Klicken(fenster.DGVBP, 0)
            Klicken(fenster.DGVByzo, Zeile(links, dieterAdresse))
            fenster.cmdNeuerAsp.PerformClick()
            Assert.Contains("Bitte erst die Adresse vom büro+ auswählen.", m.ToString)
            ' Dora wird der büro+ Adresse als Ansprechpartner zugewiesen
            Klicken(fenster.DGVByzo, Zeile(links, doraAdresse))
            Klicken(fenster.DGVBP, 0)
            ' The label shows the chosen ERP address as address number and billing-address number.
            Assert.Equal("J15BDUB/1", fenster.lblBPAdrNr.Text)
            fenster.cmdNeuerAsp.PerformClick()
            ' Dieter wird als neue Adresse angelegt
            Klicken(fenster.DGVByzo, Zeile(links, dieterAdresse))
            fenster.cmdNeueAdr.PerformClick()
            ' Messages and the window's hint are combined to explain a failing lookup below.
            Dim text = m.ToString & vbLf & fenster.lblHinweis.Text
            Assert.Equal(0, DublettenPruefung())
            ' The assignment links the shop address to the existing ERP address number through
            ' BRARENO.
            Assert.Equal("J15BDUB", CStr(Shop("select ASCFREFERENCE from BRARENO where ASUSERID=@p0", doraAdresse)))
            ' The new contact is found through Sel1 holding the shop address ID, as configured in
            ' Einrichten.
            Assert.True(ErpFinden(BPAnsprechpartner, "SelRe", "Sel1", doraAdresse.ToString), text)
            Assert.Equal("J15BDUB", BPAnsprechpartner.Fields("AdrNr").AsString)
            Assert.Equal("dora@example.org", BPAnsprechpartner.Fields("EMail1").AsString)
            ' The second address gets its own new ERP number, read back through BRARENO.
            Dim dieterNr = CStr(Shop("select ASCFREFERENCE from BRARENO where ASUSERID=@p0", dieterAdresse))
            Assert.NotEqual("J15BDUB", dieterNr)
            Assert.True(ErpFinden(BPAnschriften, "AdrNrAnsNr", "AdrNr", dieterNr), text)
            Assert.Equal("Dublettenweg 7", BPAnschriften.Fields("Str").AsString)
            fenster.cmdExit.PerformClick()
            ' Once no duplicates remain, the duplicate button on the reconciliation window is
            ' hidden again.
            Assert.False(Formular.cmdAdrDublette.Visible)

            ' der nächste Bestellabgleich legt beide Vorgänge an
            Formular.cmdSyncBestellungen.PerformClick()
            Application.DoEvents()
            ' With the duplicates resolved, the repeated sync imports both orders, each under the
            ' address number assigned to it above.
            Assert.True(ErpFinden(BPVorgang, "AucWebId", "AucWebId", "ASCF:" & zuordnen), m.ToString & Statusmeldungen())
            Assert.Equal("J15BDUB", BPVorgang.Fields("AdrNr").AsString)
            Assert.True(ErpFinden(BPVorgang, "AucWebId", "AucWebId", "ASCF:" & neuanlegen))
            Assert.Equal(dieterNr, BPVorgang.Fields("AdrNr").AsString)
            AnzeigeFormular.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Loeschliste_entfernt_Artikel_die_der_Shop_nicht_mehr_hat_kopiert_die_Liste_und_behaelt_das_Spaltenlayout()
        ShopDatenbankOeffnen()
        ' Only J15B-NOCHDA still exists in the shop as a stock item.
        Shop("insert into ""StockItem"" (""ID"",""RefCode"") values (gen_id(GEN_STOCKITEM_ID,1),'J15B-NOCHDA')")
        For Each artnr In {"J15B-NOCHDA", "J15B-WEG"}
            ' Both article numbers are marked deleted with CHANGE 'D'; the string lengths 11 and 8
            ' serve as distinct ASIDs.
            Eigen("insert into SYNC_A_ARTIKEL (ID,ASID,ASARTNR,CHANGE) values (gen_id(GEN_SYNC_A_ARTIKEL_ID,1),@p0,@p1,'D')", artnr.Length, artnr)
        Next

        Using m As New Meldungen()
            ' wie der Menüpunkt „Löschliste“
            AnzeigeFormular = New frmDeleteList()
            AnzeigeFormular.Show()
            Warten()
            Assert.Equal(0, CInt(Eigen("select count(*) from SYNC_A_ARTIKEL where ASARTNR='J15B-WEG'")))
            Assert.Equal(1, CInt(Eigen("select count(*) from SYNC_A_ARTIKEL where ASARTNR='J15B-NOCHDA' and CHANGE='D'")))
            Assert.Contains("J15B-NOCHDA", Clipboard.GetText())
            Assert.DoesNotContain("J15B-WEG", Clipboard.GetText())
            Dim liste = CType(AnzeigeFormular, frmDeleteList).DGVASStockDeleteList
            Assert.Contains("J15B-NOCHDA", String.Join(",", FBDataset.Tables("Loeschliste").Rows.Cast(Of DataRow).Select(Function(z) z("Artikelnummer"))))
            ' The width is changed before closing and expected back in a new instance, so the
            ' column layout must be saved on exit and restored on load.
            liste.Columns(1).Width = 333
            CType(AnzeigeFormular, frmDeleteList).cmdExit.PerformClick()

            AnzeigeFormular = New frmDeleteList()
            AnzeigeFormular.Show()
            Warten()
            Assert.Equal(333, CType(AnzeigeFormular, frmDeleteList).DGVASStockDeleteList.Columns(1).Width)
            AnzeigeFormular.Close()
            ' The whole run must finish without any message.
            Assert.True(m.Liste.Count = 0, m.ToString)
        End Using
    End Sub

    <Fact>
    Public Sub Diagnose_setzt_die_Shopseite_zurueck_und_meldet_den_faelligen_DBSync_im_gezeigten_Abgleichfenster()
        Einrichten()
        ' A range left from earlier tests would hide the appended article from the lookup further
        ' down.
        If BPArtikel.IsRanged Then BPArtikel.CancelRange()
        ErpSatz(BPArtikel, "ArtNr", "J15B-DIAG", "Bez1", "Diagnoseartikel", "AucWebID", "4711")
        Shop("insert into ""Manufacturer"" (""ID"",""Name"") values (gen_id(GEN_MANUFACTURER_ID,1),'J15B Hersteller')")
        Shop("insert into ""StockItem"" (""ID"",""RefCode"") values (gen_id(GEN_STOCKITEM_ID,1),'J15B-DIAG')")
        ' A duplicate row with a made-up address list, so that the duplicate deletion has
        ' something to remove.
        Eigen("insert into USER_DUBLETTE (AS_USER,BPADRNR) values ('1,2,3','J15BDIAG/1')")

        Using m As New Meldungen()
            AbgleichfensterOeffnen()
            ' Einrichten stored the current time as the last DBSync, so the DBSync button starts
            ' hidden.
            Assert.False(Formular.cmdDBSync.Visible)
            ' im Abgleichfenster „Diagnose“ (nur in der Entwicklungsumgebung sichtbar)
            Dim diagnose = Global.BrareNo.My.MyProject.Forms.frmDiagnose
            diagnose.Show()
            Warten()
            ' One click clears the shop-side article data and a second clears the duplicate table.
            diagnose.cmdDeleteAllRight.PerformClick()
            diagnose.cmdDeleteDubletten.PerformClick()
            ' The DBSync date is reset to the value the assertion expects, which makes the already
            ' open reconciliation window show its DBSync button.
            Assert.Equal(#1/1/1900#, CDate(FBGetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, "APPPARAMETER", Nothing)))
            Assert.True(Formular.cmdDBSync.Visible)
            Assert.Equal(0, CInt(Shop("select count(*) from ""StockItem""")))
            Assert.Equal(0, CInt(Shop("select count(*) from ""Manufacturer""")))
            ' The ERP article itself remains; only its AucWebID link to the shop is emptied.
            Assert.True(ErpFinden(BPArtikel, "Nr", "ArtNr", "J15B-DIAG"))
            Assert.Equal("", BPArtikel.Fields("AucWebID").AsString)
            Assert.Equal(0, DublettenPruefung())
            ' Each step run by the diagnosis colours its button light green.
            For Each knopf In {diagnose.cmdDBSync, diagnose.cmdDeleteasarticles, diagnose.cmdDeleteManufacturers, diagnose.cmdBPArtID_Delete, diagnose.cmdBPHstAdrID_Delete}
                Assert.Equal(Drawing.Color.LightGreen, knopf.BackColor)
            Next
            diagnose.Close()
            AnzeigeFormular.Close()
            Assert.True(m.Liste.Count = 0, m.ToString)
        End Using
    End Sub

    <Fact>
    Public Sub Bestellabgleich_legt_Adressen_Vorgaenge_Positionen_und_Sonderartikel_an_und_meldet_den_Versand()
        Einrichten()
        ' The special-article formula yields "J15B-EXPRESS" only when the order's shipping type is
        ' "Express" and an empty string otherwise; quantity 1 and price 9.5 apply to that line.
        FBSetProgrammParameter("SONDERARTNR1", FBProgramParameterType.STRING, "if(asorder.APORDERS_SHIPPINGTYPEUSED=""Express"",""J15B-EXPRESS"","""")", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("SONDERARTMENGE1", FBProgramParameterType.STRING, "1", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("SONDERARTPREIS1", FBProgramParameterType.STRING, "9.5", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("Versandstatus_uebermitteln", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("VersandVorgangartArchiv", FBProgramParameterType.STRING, "4", "APPPARAMETER", Nothing)
        FBHashProgrammParameter.Clear()
        ' Seite „Versand“: Versanddienst und Versandart aus dem Versandarchiv
        ' (die beiden Zeilen legt das Datenbank-Update nach der Anmeldung an; die Seite ändert nur die Formel)
        NachDerLizenzpruefung()
        ' Each pair is a field name and its new formula; the list of used identifiers is
        ' recomputed from the formula so it matches the new text.
        For Each z In {({"ASCF_VERSANDART", "if(VERSANDARCHIV.VSDART=1,""DHL"",""DPD"")"}), ({"ASCF_VERSANDARTTYP", """Paket"""})}
            ' With VSDART 1 the carrier formula gives "DHL", which is what the archived shipment
            ' below carries back into apOrders.
            Eigen("update FELDZUWEISUNGEN set FELDZUWEISUNG=@p1, USEDIDENTIFIERS=@p2 where FELDNAME=@p0", z(0), z(1), LL_Get_UsedIdentifierslist(z(1)))
        Next

        ' neuer Kunde mit zwei Positionen
        Dim neu = ShopBestellung("Neukundin Anna Müller", "Lindenweg 1", "10115", "Berlin", "anna@example.org", "J15B-A1", 2, 10.0, "J15B-A2", 1, 5.5)
        ' Express: bekommt den Sonderartikel
        Dim express = ShopBestellung("Eilig Emil", "Bahnhofstr. 9", "20095", "Hamburg", "emil@example.org", "J15B-A1", 1, 10.0)
        ' Only this order becomes Express, so only it should receive the special article.
        Shop("update ""apOrders"" set ""ShippingTypeUsed""='Express' where ""ID""=@p0", express)
        ' bekannter Kunde: im büro+ mit Ansprechpartner (Sel1 = Rechnungsadresse) und in BRARENO
        Dim bekannt = ShopBestellung("Stammkunde Karl", "Am Markt 3", "80331", "München", "karl@example.org", "J15B-A2", 3, 5.5)
        Dim karlAdresse = CInt(Shop("select ""BillingAddressDBID"" from ""apOrders"" where ""ID""=@p0", bekannt))
        ErpSatz(BPAdressen, "AdrNr", "J15BKARL", "Suchbeg", "KARL")
        ErpSatz(BPAnschriften, "AdrNr", "J15BKARL", "AnsNr", 1, "Na1", "Karl", "Str", "Am Markt 3", "PLZ", "80331", "Ort", "München", "Land", 49)
        ' Sel1 holds the shop address ID, so the sync can find this existing contact and must not
        ' create a new address.
        ErpSatz(BPAnsprechpartner, "AdrNr", "J15BKARL", "AnsNr", 1, "AspNr", 1, "NNa", "Karl", "Sel1", karlAdresse.ToString)
        Shop("insert into BRARENO (ASUSERID,ASCFREFERENCE) values (@p0,'J15BKARL')", karlAdresse)
        ' alte Bestellung: ihr Vorgang ist schon im Archiv und versandt
        Dim alt = ShopBestellung("Altkunde Otto", "Ringstr. 5", "50667", "Köln", "otto@example.org")
        Dim ottoAdresse = CInt(Shop("select ""BillingAddressDBID"" from ""apOrders"" where ""ID""=@p0", alt))
        Shop("insert into BRARENO (ASUSERID,ASCFREFERENCE) values (@p0,'J15BKARL')", ottoAdresse)
        ' The archived order carries the same "ASCF:" key the AucWebId formula would produce for
        ' this order, and shares its document number with the shipment record.
        ErpSatz(BPVorgangarchiv, "BelegNr", "J15B-RE-9", "Art", 4, "AdrNr", "J15BKARL", "AucWebId", "ASCF:" & alt)
        ErpSatz(BPVersandArchiv, "BelegNr", "J15B-RE-9", "PktNr", "00340434", "Dat", #3/2/2026#, "VsdArt", 1)

        Using m As New Meldungen()
            AbgleichfensterOeffnen()
            Formular.cmdSyncBestellungen.PerformClick()
            Application.DoEvents()
            Dim text = m.ToString & Statusmeldungen()
            ' The button is expected to read "jetzt abgleichen" again once the sync has finished.
            Assert.Equal("jetzt abgleichen", Formular.cmdSyncBestellungen.Text)
            ' neue Adresse mit Anschrift, Ansprechpartner und Buchungskonto, verknüpft in BRARENO
            Dim annaAdresse = CInt(Shop("select ""BillingAddressDBID"" from ""apOrders"" where ""ID""=@p0", neu))
            ' ExecuteScalar returns Nothing when no BRARENO row exists, which the next assertion
            ' reports with the log text.
            Dim annaNr = CStr(Shop("select ASCFREFERENCE from BRARENO where ASUSERID=@p0", annaAdresse))
            Assert.True(annaNr IsNot Nothing, text)
            Assert.True(ErpFinden(BPAnsprechpartner, "SelRe", "Sel1", annaAdresse.ToString), text)
            Assert.Equal(annaNr, BPAnsprechpartner.Fields("AdrNr").AsString)
            Assert.Equal("anna@example.org", BPAnsprechpartner.Fields("EMail1").AsString)
            Assert.True(ErpFinden(BPAnschriften, "AdrNrAnsNr", "AdrNr", annaNr), text)
            Assert.Equal("Lindenweg 1", BPAnschriften.Fields("Str").AsString)
            Assert.Equal("Neukundin Anna Müller", BPAnschriften.Fields("Na1").AsString)
            ' The booking account number equals the new address number.
            Assert.True(ErpFinden(BPKontenplan, "Nr", "KtoNr", annaNr), text)
            ' Vorgänge mit ihren Positionen; Positionen und Sonderartikel in BRARENO verknüpft
            Assert.True(ErpFinden(BPVorgang, "AucWebId", "AucWebId", "ASCF:" & neu), text)
            Assert.Equal(annaNr, BPVorgang.Fields("AdrNr").AsString)
            Dim belegAnna = BPVorgang.Fields("BelegNr").AsString
            Assert.True(ErpFinden(BPVorgang, "AucWebId", "AucWebId", "ASCF:" & bekannt), text)
            Assert.Equal("J15BKARL", BPVorgang.Fields("AdrNr").AsString)
            ' The two-field key limits the position lookup to this order's document.
            Assert.True(ErpFinden(BPVorgangPosition, "ArtNr", "ArtNr", "J15B-A1", belegAnna), text)
            Assert.Equal(2.0, BPVorgangPosition.Fields("Mge").AsFloat)
            Assert.Equal(10.0, BPVorgangPosition.Fields("EPr").AsFloat)
            ' Two positions of neu, one of express and one of bekannt give four transaction links;
            ' the special article is linked separately through ASORDERSPECIALID.
            Assert.Equal(4, CInt(Shop("select count(*) from BRARENO b join ""transactions"" t on t.""ID""=b.ASORDERPOSID where t.""OrderDBID"" in (@p0,@p1,@p2)", neu, express, bekannt)))
            Assert.True(ErpFinden(BPVorgang, "AucWebId", "AucWebId", "ASCF:" & express), text)
            Assert.True(ErpFinden(BPVorgangPosition, "ArtNr", "ArtNr", "J15B-EXPRESS", BPVorgang.Fields("BelegNr").AsString), text)
            Assert.Equal(1, CInt(Shop("select count(*) from BRARENO where ASORDERSPECIALID=@p0 and ASCFREFERENCE='sonderartnr1'", express)))
            ' archivierte Bestellung: Verknüpfung mit der Belegnummer, Versand zurück in apOrders
            Assert.Equal("J15B-RE-9", CStr(Shop("select ASCFREFERENCE from BRARENO where ASORDERID=@p0", alt)))
            ' The shipment found in the shipping archive is written back: shipped flag, parcel
            ' number, and carrier and type from the two shipping formulas.
            Assert.Equal(1, CInt(Shop("select ""AppShipped"" from ""apOrders"" where ""ID""=@p0", alt)))
            Assert.Equal("00340434", CStr(Shop("select ""AppShippingTrackingNumber"" from ""apOrders"" where ""ID""=@p0", alt)))
            Assert.Equal("DHL", CStr(Shop("select ""ShippingCarrierUsed"" from ""apOrders"" where ""ID""=@p0", alt)))
            Assert.Equal("Paket", CStr(Shop("select ""ShippingTypeUsed"" from ""apOrders"" where ""ID""=@p0", alt)))
            AnzeigeFormular.Close()
        End Using
    End Sub

End Class
