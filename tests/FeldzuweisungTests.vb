Imports BrareNo
Imports System.Windows.Forms
Imports FirebirdSql.Data.FirebirdClient
Imports PureComponents.EntrySet.Lists

' Die fünf Seiten der Feldzuweisung (Artikel Upload, Marktplatz Upload, Adresse Download, Vorgang,
' Vorgangposition): Feldliste aktualisieren, Formel ändern und beim Zeilenwechsel speichern, Vorschau
' auf dem Demo-Datensatz. Die Seiten öffnen wie im Navigator (ObjectFinder.CreateForm, TopLevel False).
' Eigene Schlüssel: Artikel J13T-1, Shop-IDs 9131.
Public Class FeldzuweisungTests

    ''' <summary>
    ''' One host window is shared by every test in the class. It is created on the first Oeffnen
    ''' call and then reused.
    ''' </summary>
    Private Shared Wirt As Form

    ''' <summary>
    ''' Each call makes sure the ERP login and the shop database are open. It then creates the page
    ''' by name, embeds it borderless in the host window, and points Einstform at it.
    ''' </summary>
    Private Shared Function Oeffnen(Of T As Form)(name As String) As T
        ErpAnmelden()
        ShopDatenbankOeffnen()
        If Wirt Is Nothing Then
            Wirt = New Form With {.Width = 1200, .Height = 900}
            Wirt.Show()
        End If
        ' The cast throws if the name creates a form that is not of type T.
        Dim seite = CType(ObjectFinder.CreateForm(name), T)
        ' TopLevel must be False before Parent is assigned, because WinForms refuses to add a
        ' top-level form as a child control.
        seite.TopLevel = False
        seite.Parent = Wirt
        seite.FormBorderStyle = FormBorderStyle.None
        seite.Show()
        ' Pending messages are processed so the page's load and layout run before the test touches
        ' its controls.
        Application.DoEvents()
        Einstform = seite
        Return seite
    End Function

    Private Shared Function Wert(sql As String, ParamArray werte As Object()) As Object
        Using cmd As New FbCommand(sql, FB_Tabellen)
            For i = 0 To werte.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, werte(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Runs on the shop connection FB_CON_byzo without parameters, so every value must be a literal
    ''' in the SQL.
    ''' </summary>
    Private Shared Sub Shop(sql As String)
        Using cmd As New FbCommand(sql, FB_CON_byzo)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Demodaten can be run repeatedly. GotoKey decides between Edit and Append, and
    ''' update-or-insert on fixed ID 9131 rewrites the shop rows instead of adding new ones.
    ''' </summary>
    Private Shared Sub Demodaten()
        ' A range left over from another test could hide J13T-1 from the key lookup, so it is
        ' cancelled first.
        If BPArtikel.IsRanged Then BPArtikel.CancelRange()
        BPArtikel.Indices("Nr").Select()
        BPArtikel.SetKey()
        BPArtikel.Fields("ARTNR").AsString = "J13T-1"
        If BPArtikel.GotoKey() Then BPArtikel.Edit() Else BPArtikel.Append()
        ' ARTNR is assigned again because after Append the new record does not carry the key
        ' entered after SetKey.
        BPArtikel.Fields("ARTNR").AsString = "J13T-1"
        BPArtikel.Fields("Suchbeg").AsString = "J13T-1"
        BPArtikel.Fields("Bez1").AsString = "Testschraube"
        BPArtikel.Post()
        ' Preview formulas on the article upload page evaluate against this article, so Bez1
        ' "Testschraube" and ArtNr "J13T-1" appear in the expected previews.
        FBSetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, "J13T-1", "APPPARAMETER", Nothing)
        ' The rows are linked by ID: address 9131 belongs to ebayuser 9131, order 9131 uses it as
        ' billing, shipping and buyer, and transaction 9131 belongs to that order with Sku J13T-1.
        Shop("update or insert into ""ebayuser"" (""ID"",""Email"") values (9131,'kunde9131@example.org') matching (""ID"")")
        Shop("update or insert into ""address"" (""ID"",""eBayUserDBID"",""Name"",""CityName"",""Country"") values (9131,9131,'Erika Muster','Berlin','DE') matching (""ID"")")
        Shop("update or insert into ""apOrders"" (""ID"",""OrderNr"",""Email"",""BillingAddressDBID"",""ShippingAddressID"",""BuyerDbID"") values (9131,'B-9131','kunde9131@example.org',9131,9131,9131) matching (""ID"")")
        Shop("update or insert into ""transactions"" (""ID"",""OrderDBID"",""Sku"",""ItemTitle"") values (9131,9131,'J13T-1','Testschraube') matching (""ID"")")
    End Sub

    ''' <summary>Feldliste aktualisieren (Frage mit Ja beantwortet).</summary>
    Private Shared Sub FeldlisteAktualisieren(knopf As Object)
        ' While the Using block is active, the question raised by the refresh is answered Yes.
        Using m As New Meldungen(DialogResult.Yes)
            ' knopf is typed Object, so PerformClick is bound late and any button type can be
            ' passed.
            knopf.PerformClick()
        End Using
    End Sub

    ''' <summary>
    ''' Returns click arguments for column 1 of the first row whose column 0 equals feldname and, if
    ''' given, whose column 3 equals zieltabelle. The comparison is case-sensitive, and a missing
    ''' row throws.
    ''' </summary>
    Private Shared Function Zelle(g As LightGrid, feldname As String, Optional zieltabelle As String = Nothing) As LightGrid.CellClickEventArgs
        For i = 0 To g.Rows.Count - 1
            If g.Rows(i).Cells(0).Text = feldname AndAlso (zieltabelle Is Nothing OrElse g.Rows(i).Cells(3).Text = zieltabelle) Then
                Return New LightGrid.CellClickEventArgs(g.Rows(i).Cells(1))
            End If
        Next
        Throw New Exception("Zeile " & feldname & " fehlt im Raster")
    End Function

    ''' <summary>Gespeicherte Formel und benutzte Bezeichner der Zeile.</summary>
    Private Shared Function Gespeichert(feldname As String, zieltabelle As String) As String
        ' The formula and identifiers are joined with " | ". In Firebird a NULL in either column
        ' makes the whole result NULL, which arrives here as DBNull.
        Return CStr(Wert("select Feldzuweisung||' | '||UsedIdentifiers from Feldzuweisungen where Feldname=@p0 and Zieltabelle=@p1", feldname, zieltabelle))
    End Function

    <Fact>
    Public Sub Artikel_Upload_Feldliste_aus_dem_Shop_Formel_auf_dem_Demoartikel_und_beim_Zeilenwechsel_gespeichert()
        ' The formula typed for Brand is only written to the table when the RefCode row is
        ' clicked; the final assertion depends on that row change.
        ErpAnmelden() : ShopDatenbankOeffnen() : Demodaten()
        Dim s = Oeffnen(Of frmEinstSyncArtikUpload)("frmEinstSyncArtikUpload")
        Try
            FeldlisteAktualisieren(s.cmdFeldListeAktualisieren)
            Assert.Equal("<MAGICBUTTON>", CStr(Wert("select Vorgabe from Feldzuweisungen where Feldname='TaxClassDBID' and Quelltabelle='ARTIKELUPLOAD'")))
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "Brand"))
            ' The doubled quotes give the formula ARTIKEL.Bez1+" ("+ARTIKEL.ArtNr+")". On the demo
            ' article this evaluates to "Testschraube (J13T-1)", and the preview updates from the
            ' text change alone.
            s.txtFeldzuweisung.Text = "ARTIKEL.Bez1+"" (""+ARTIKEL.ArtNr+"")"""
            Assert.Equal("Testschraube (J13T-1)", s.lblVorschau.Text)
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "RefCode"))
            ' The stored value is the formula, then " | ", then the used identifiers separated by
            ' commas in order of appearance.
            Assert.Equal("ARTIKEL.Bez1+"" (""+ARTIKEL.ArtNr+"")"" | ARTIKEL.Bez1,ARTIKEL.ArtNr", Gespeichert("Brand", "StockItem"))
        Finally
            s.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Marktplatz_Upload_Feldliste_loescht_keine_Zeilen_anderer_Seiten_und_Vorschau_auf_dem_Demoartikel()
        ErpAnmelden() : ShopDatenbankOeffnen() : Demodaten()
        ' Rows for other pages are created first, so the count taken next includes rows that the
        ' marketplace refresh must not delete.
        Feldzuweisungsliste_AS_aktualisieren(New List(Of String) From {"StockItem"}, "ARTIKELUPLOAD", "")
        Feldzuweisungsliste_BP_aktualisieren(New List(Of String) From {"VORGANG"}, "")
        ' The count covers everything except marketplace upload rows that have a marketplace set.
        Dim vorher = CInt(Wert("select count(*) from Feldzuweisungen where Quelltabelle<>'MARKTPLATZUPLOAD' or Marktplatz is null"))
        ' With this value, the assertions below expect rows stored under Marktplatz '77'.
        FBSetProgrammParameter("UsedSiteID", FBProgramParameterType.STRING, "77*", "APPPARAMETER", Nothing)
        Dim s = Oeffnen(Of frmEinstSyncArtikMarktplatzUpload)("frmEinstSyncArtikMarktplatzUpload")
        Try
            FeldlisteAktualisieren(s.cmdFeldListeAktualisieren)
            Assert.Equal(vorher, CInt(Wert("select count(*) from Feldzuweisungen where Quelltabelle<>'MARKTPLATZUPLOAD' or Marktplatz is null")))
            Assert.True(CInt(Wert("select count(*) from Feldzuweisungen where Quelltabelle='MARKTPLATZUPLOAD' and Marktplatz='77'")) > 0)
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "CurrencyCode"))
            s.txtFeldzuweisung.Text = "ARTIKEL.ArtNr+""-EUR"""
            Assert.Equal("J13T-1-EUR", s.lblVorschau.Text)
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "EnvID"))
            Assert.Equal("ARTIKEL.ArtNr+""-EUR"" | ARTIKEL.ArtNr", Gespeichert("CurrencyCode", "StockItemDetail"))
        Finally
            s.Close()
        End Try
        ' Ohne Marktplatz: Schließen lässt Layout und Demoartikel der Seite „Artikel Upload“ stehen.
        FBSetProgrammParameter("UsedSiteID", FBProgramParameterType.STRING, "", "APPPARAMETER", Nothing)
        ' The Finally block restores "77*" so the marketplace setting stays the same for other
        ' tests, even if the check fails.
        Try
            Using m As New Meldungen()
                Oeffnen(Of frmEinstSyncArtikMarktplatzUpload)("frmEinstSyncArtikMarktplatzUpload").Close()
            End Using
            ' Opening and closing the page without a marketplace must not overwrite the demo
            ' article parameter set by Demodaten.
            Assert.Equal("J13T-1", FBGetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
        Finally
            FBSetProgrammParameter("UsedSiteID", FBProgramParameterType.STRING, "77*", "APPPARAMETER", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub Adresse_Download_Feldliste_aus_dem_ERP_Formel_auf_der_Demoadresse_und_beim_Zeilenwechsel_gespeichert()
        ErpAnmelden() : ShopDatenbankOeffnen() : Demodaten()
        ' The leading 9131 matches the address row from Demodaten. The email in the preview comes
        ' from the linked ebayuser row.
        FBSetProgrammParameter("ASVORSCHAUDEMOADRNR", FBProgramParameterType.STRING, "9131 - Erika Muster Berlin", "APPPARAMETER", Nothing)
        Dim s = Oeffnen(Of frmEinstSyncAdresseDownload)("frmEinstSyncAdresseDownload")
        Try
            FeldlisteAktualisieren(s.cmdFeldListeAktualisieren)
            ' The list comes from the ERP, so the NA1 row for ANSCHRIFT_RE is expected to carry
            ' direction DOWN.
            Assert.Equal("DOWN", CStr(Wert("select first 1 UpOrDown from Feldzuweisungen where Feldname='NA1' and Zieltabelle='ANSCHRIFT_RE'")))
            ' The target table is passed because NA1 can appear for more than one target; without
            ' it the first NA1 row would be chosen.
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "NA1", "ANSCHRIFT_RE"))
            s.txtFeldzuweisung.Text = "asaddress.ADDRESS_NAME_RE+"", ""+asaddress.EBAYUSER_EMAIL"
            Assert.Equal("Erika Muster, kunde9131@example.org", s.lblVorschau.Text)
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "ORT", "ANSCHRIFT_RE"))
            Assert.Equal("asaddress.ADDRESS_NAME_RE+"", ""+asaddress.EBAYUSER_EMAIL | asaddress.ADDRESS_NAME_RE,asaddress.EBAYUSER_EMAIL", Gespeichert("NA1", "ANSCHRIFT_RE"))
        Finally
            s.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Vorgang_Feldliste_aus_dem_ERP_Formel_auf_der_Demobestellung_und_beim_Zeilenwechsel_gespeichert()
        ErpAnmelden() : ShopDatenbankOeffnen() : Demodaten()
        ' The leading 9131 and the number B-9131 refer to order 9131 from Demodaten, whose billing
        ' address gives "Erika Muster".
        FBSetProgrammParameter("ASVORSCHAUDEMOORDERNR", FBProgramParameterType.STRING, "9131 - B-9131", "APPPARAMETER", Nothing)
        Dim s = Oeffnen(Of frmEinstSyncVorgang)("frmEinstSyncVorgang")
        Try
            FeldlisteAktualisieren(s.cmdFeldListeAktualisieren)
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "AUCWEBID"))
            s.txtFeldzuweisung.Text = "asorder.APORDERS_ORDERNR+"" / ""+asorder.ADDRESS_NAME_RE"
            Assert.Equal("B-9131 / Erika Muster", s.lblVorschau.Text)
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "SEL1"))
            Assert.Equal("asorder.APORDERS_ORDERNR+"" / ""+asorder.ADDRESS_NAME_RE | asorder.APORDERS_ORDERNR,asorder.ADDRESS_NAME_RE", Gespeichert("AUCWEBID", "VORGANG"))
        Finally
            s.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Vorgangposition_Feldliste_aus_dem_ERP_Formel_auf_der_Demoposition_und_beim_Zeilenwechsel_gespeichert()
        ErpAnmelden() : ShopDatenbankOeffnen() : Demodaten()
        ' The position refers to order B-9131 and article J13T-1, whose transaction row supplies
        ' the item title "Testschraube".
        FBSetProgrammParameter("ASVORSCHAUDEMOORDERPOSNR", FBProgramParameterType.STRING, "B-9131,J13T-1, Erika Muster", "APPPARAMETER", Nothing)
        Dim s = Oeffnen(Of frmEinstSyncVorgangposition)("frmEinstSyncVorgangposition")
        Try
            FeldlisteAktualisieren(s.cmdFeldListeAktualisieren)
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "BEZ"))
            s.txtFeldzuweisung.Text = "astransactions.TRANSACTIONS_ITEMTITLE+"" ""+astransactions.APORDERS_ORDERNR"
            Assert.Equal("Testschraube B-9131", s.lblVorschau.Text)
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "ARTNR"))
            Assert.Equal("astransactions.TRANSACTIONS_ITEMTITLE+"" ""+astransactions.APORDERS_ORDERNR | astransactions.TRANSACTIONS_ITEMTITLE,astransactions.APORDERS_ORDERNR", Gespeichert("BEZ", "VORGANGPOSITION"))
        Finally
            s.Close()
        End Try
    End Sub

    ''' <summary>Beantwortet ein modales Fenster der Klasse Fenstername: merkt sich den Text seines Textfelds,
    ''' setzt Neu hinein (wenn nicht Nothing) und schließt es mit OK.</summary>
    Private Class Dialogantwort
        Implements IDisposable
        ''' <summary>
        ''' Holds the text box content as it was before Neu replaced it, so the test can check what
        ''' the dialog was shown.
        ''' </summary>
        Public Gezeigt As String
        Private ReadOnly Fenstername As String, Neu As String
        ''' <summary>
        ''' A WinForms timer ticks on the UI thread and only while messages are pumped. It therefore
        ''' fires inside the modal loop of the dialog that the test's call is blocked on.
        ''' </summary>
        Private WithEvents Uhr As New Timer With {.Interval = 100}

        Public Sub New(fenstername As String, neu As String)
            Me.Fenstername = fenstername : Me.Neu = neu
            Uhr.Start()
        End Sub

        ''' <summary>
        ''' Matches forms by type name and visibility. Setting DialogResult to OK closes the modal
        ''' dialog and lets the blocked call return.
        ''' </summary>
        Private Sub Uhr_Tick(sender As Object, e As EventArgs) Handles Uhr.Tick
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                If f.GetType().Name <> Fenstername OrElse Not f.Visible Then Continue For
                Dim feld = Textfeld(f)
                Gezeigt = feld.Text
                If Neu IsNot Nothing Then feld.Text = Neu
                f.DialogResult = DialogResult.OK
            Next
        End Sub

        ''' <summary>
        ''' Searches depth-first through the child controls and returns the first TextBox found, or
        ''' Nothing.
        ''' </summary>
        Private Shared Function Textfeld(c As Control) As TextBox
            For Each k As Control In c.Controls
                If TypeOf k Is TextBox Then Return CType(k, TextBox)
                Dim t = Textfeld(k)
                If t IsNot Nothing Then Return t
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Stopping the timer keeps it from answering later dialogs with the same name.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Uhr.Stop() : Uhr.Dispose()
        End Sub
    End Class

    <Fact>
    Public Sub Formeldialog_und_Feldlupe_F2_schreiben_zurueck_F3_zeigt_die_Vorschau()
        ErpAnmelden() : ShopDatenbankOeffnen() : Demodaten()
        Dim s = Oeffnen(Of frmEinstSyncArtikUpload)("frmEinstSyncArtikUpload")
        Try
            FeldlisteAktualisieren(s.cmdFeldListeAktualisieren)
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "RefCode"))
            s.txtFeldzuweisung.Text = "ARTIKEL.Bez1"
            ' The formula dialog opens with the current formula ARTIKEL.Bez1. It returns
            ' ARTIKEL.ArtNr, which replaces the formula, and the preview becomes J13T-1.
            Using d As New Dialogantwort("FormelDialog", "ARTIKEL.ArtNr")
                s.cmdLL_FX.PerformClick()
                Assert.Equal("ARTIKEL.Bez1", d.Gezeigt)
            End Using
            Assert.Equal("ARTIKEL.ArtNr", s.txtFeldzuweisung.Text)
            Assert.Equal("J13T-1", s.lblVorschau.Text)
            Using d As New Dialogantwort("FrmFeldlupe", "ARTIKEL.ArtNr+""/""+ARTIKEL.Bez1")
                ' F2 opens the magnifier on the formula itself, and the answered text is written
                ' back, giving the preview "J13T-1/Testschraube".
                Formular_Lupe(s.txtFeldzuweisung, New KeyEventArgs(Keys.F2))
                Assert.Equal("ARTIKEL.ArtNr", d.Gezeigt)
            End Using
            Assert.Equal("J13T-1/Testschraube", s.lblVorschau.Text)
            Using d As New Dialogantwort("FrmFeldlupe", "geändert")
                ' F3 opens the magnifier on the preview text. The assertion after the block shows
                ' that its edit is not written back into the formula.
                Formular_Lupe(s.txtFeldzuweisung, New KeyEventArgs(Keys.F3))
                Assert.Equal("J13T-1/Testschraube", d.Gezeigt)
            End Using
            Assert.Equal("ARTIKEL.ArtNr+""/""+ARTIKEL.Bez1", s.txtFeldzuweisung.Text)
        Finally
            s.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Alle_pruefen_nennt_fehlerhafte_Felder()
        ErpAnmelden() : ShopDatenbankOeffnen() : Demodaten()
        Dim s = Oeffnen(Of frmEinstSyncArtikUpload)("frmEinstSyncArtikUpload")
        Try
            FeldlisteAktualisieren(s.cmdFeldListeAktualisieren)
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "Condition"))
            ' The trailing plus leaves the Condition formula incomplete, so the check must list
            ' Condition. The valid RefCode formula must not appear.
            s.txtFeldzuweisung.Text = "ARTIKEL.ArtNr+"
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "RefCode"))
            s.txtFeldzuweisung.Text = "ARTIKEL.ArtNr"
            Using m As New Meldungen()
                s.cmdCheckAllForErrors.PerformClick()
                Assert.Contains("Folgende Felder enthalten Fehler:", m.ToString())
                Assert.Contains("Condition", m.ToString())
                Assert.DoesNotContain("RefCode", m.ToString())
            End Using
            ' Eine getippte Formel, ohne danach die Zeile zu wechseln: „Alle prüfen“ speichert sie zuerst.
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "RefCode"))
            ' This formula is typed without a following row change, and the assertion after Check
            ' All shows it was saved first.
            s.txtFeldzuweisung.Text = "ARTIKEL.ArtNr+"""""
            Using m As New Meldungen()
                s.cmdCheckAllForErrors.PerformClick()
            End Using
            Assert.Equal("ARTIKEL.ArtNr+"""" | ARTIKEL.ArtNr", Gespeichert("RefCode", "StockItem"))
            ' Clearing Condition and switching rows stores an empty formula, so later tests do not
            ' inherit the faulty one.
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "Condition"))
            s.txtFeldzuweisung.Text = ""
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "RefCode"))
        Finally
            s.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Gespeicherte_Formel_mit_einem_Feld_das_das_ERP_nicht_hat_wird_beim_erneuten_Auswaehlen_und_von_Alle_pruefen_gemeldet()
        ErpAnmelden() : ShopDatenbankOeffnen() : Demodaten()
        Dim s = Oeffnen(Of frmEinstSyncArtikUpload)("frmEinstSyncArtikUpload")
        Try
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "ASCF_WARENGRUPPE2"))
            ' The field does not exist in the ERP. Switching away stores it, and switching back
            ' evaluates it again, which produces a preview starting with "FEHLER:".
            s.txtFeldzuweisung.Text = "ARTIKEL.WARENGRUPPE_GIBTS_NICHT"
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "ASCF_WARENGRUPPE3"))
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "ASCF_WARENGRUPPE2"))
            Assert.StartsWith("FEHLER:", s.lblVorschau.Text)
            Using m As New Meldungen()
                s.cmdCheckAllForErrors.PerformClick()
                Assert.Contains("ASCF_WARENGRUPPE2", m.ToString())
            End Using
            ' Clears the stored formula again so the unknown field does not stay behind for other
            ' tests.
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "ASCF_WARENGRUPPE2"))
            s.txtFeldzuweisung.Text = ""
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "ASCF_WARENGRUPPE3"))
        Finally
            s.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Standardansicht_2_Zeilen_und_1_Zeile_auf_jeder_Seite_der_Feldzuweisung()
        ErpAnmelden() : ShopDatenbankOeffnen() : Demodaten()
        For Each name In {"frmEinstSyncArtikUpload", "frmEinstSyncArtikMarktplatzUpload", "frmEinstSyncAdresseDownload", "frmEinstSyncVorgang", "frmEinstSyncVorgangposition"}
            Dim s = Oeffnen(Of Form)(name)
            Try
                ' Controls.Find searches all child controls. Index 0 throws if the control is
                ' missing, so each of the five pages must have these names.
                Dim raster = CType(s.Controls.Find("DGVFelder", True)(0), LightGrid)
                Dim layout = s.Controls.Find("cmdLoadDefaultLayout", True)(0)
                FeldlisteAktualisieren(s.Controls.Find("cmdFeldListeAktualisieren", True)(0))
                ' Columns are addressed by index, so the assertions depend on the grid's column
                ' order.
                Dim vorgabe = raster.Columns(6)
                ' „2 Zeilen“: Feldzuweisung und Vorgabe in einem Band übereinander
                Using m As New Meldungen(DialogResult.Yes)
                    ' Setting Text on the layout control triggers the confirmation, which is
                    ' answered Yes. The message names the chosen layout.
                    layout.Text = "2 Zeilen"
                    Assert.Contains("Standardansicht (2 Zeilen)", m.ToString())
                End Using
                Assert.True(vorgabe.Width = 500 AndAlso vorgabe.BandHorizontalIndex = 1, name)
                Assert.Equal(vorgabe.BandVerticalIndex, raster.Columns(5).BandVerticalIndex)
                Using m As New Meldungen(DialogResult.Yes)
                    layout.Text = "1 Zeile"
                    Assert.Contains("Standardansicht (1 Zeile)", m.ToString())
                End Using
                ' In the one-row layout, column 6 goes back to band 0 at vertical position 6 with
                ' width 300, and column 13 is hidden.
                Assert.True(vorgabe.Width = 300 AndAlso vorgabe.BandHorizontalIndex = 0 AndAlso vorgabe.BandVerticalIndex = 6, name)
                Assert.False(raster.Columns(13).Visible)
            Finally
                s.Close()
            End Try
        Next
    End Sub

    <Fact>
    Public Sub Formelfelder_und_ERP_Feldliste_warten_auf_die_laufende_Abfrage_eines_anderen_Ablaufs()
        ErpAnmelden()
        For Each zugriff As Action In {Sub() LL_Define_Fields("ALLEFELDER", True),
                                       Sub() Feldzuweisungsliste_BP_aktualisieren(New List(Of String) From {"VORGANG"}, "")}
            ' ein anderer Ablauf (z. B. der Bestellabgleich) hat gerade eine Abfrage auf der Verbindung
            FB_EXECUTE = True
            ' FB_EXECUTE is set to True beforehand, and the access runs on a pool thread. It must
            ' still be running after 500 ms.
            Dim t = Threading.Tasks.Task.Run(zugriff)
            Threading.Thread.Sleep(500)
            Assert.False(t.IsCompleted)
            FB_EXECUTE = False
            ' Once the flag is cleared, the access must finish within 10 seconds and leave the
            ' flag False.
            Assert.True(t.Wait(10000))
            Assert.False(FB_EXECUTE)
        Next
    End Sub

    <Fact>
    Public Sub Artikel_Upload_zeigt_Steuerklassen_und_Kategoriebaum_des_Shops()
        ErpAnmelden() : ShopDatenbankOeffnen() : Demodaten()
        ' Category 9131 is a root (parent 0) on site 1000, and 9132 is its child; the tree
        ' assertions below depend on this.
        Shop("update or insert into ""TaxClasses"" (""ID"",""VatPercent"") values (9131,19) matching (""ID"")")
        Shop("update or insert into ""categories"" (""SiteID"",""CategoryID"",""CategoryParentID"",""CategoryName"") values (1000,9131,0,'Werkzeug') matching (""SiteID"",""CategoryID"")")
        Shop("update or insert into ""categories"" (""SiteID"",""CategoryID"",""CategoryParentID"",""CategoryName"") values (1000,9132,9131,'Schrauben') matching (""SiteID"",""CategoryID"")")
        Dim F = Global.BrareNo.My.MyProject.Forms
        Dim s = Oeffnen(Of frmEinstSyncArtikUpload)("frmEinstSyncArtikUpload")
        Try
            FeldlisteAktualisieren(s.cmdFeldListeAktualisieren)
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "TaxClassDBID"))
            s.cmdRelations.PerformClick()
            Assert.True(F.frmRelationenFB.Visible)
            ' The relations window lists the shop's tax classes, with the ID in column 0.
            Assert.Contains(F.frmRelationenFB.DGVRelationen.Rows.Cast(Of Object), Function(r) r.Cells(0).Text = "9131")
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "SmartCategoryID"))
            Assert.True(s.cmdSmartCategories.Visible)
            s.cmdSmartCategories.PerformClick()
            ' Tree nodes are keyed by category ID, and their text has the form "(ID) Name".
            Dim knoten = F.frmSmartCategory.TVSmartCategory.Nodes("9131")
            Assert.Equal("(9131) Werkzeug", knoten.Text)
            Assert.Equal("(9132) Schrauben", knoten.Nodes("9132").Text)
        Finally
            s.Close()
            ' The category window is a default instance that lives beyond the page, so it is
            ' closed here as well.
            F.frmSmartCategory.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Feldliste_aus_dem_ERP_in_Grossbuchstaben_bekommt_die_Vorgaben_der_Datenbankanpassung()
        ErpAnmelden() : ShopDatenbankOeffnen()
        Feldzuweisungsliste_AS_aktualisieren(New List(Of String) From {"StockItem"}, "ARTIKELUPLOAD", "")
        ' The ERP list is built after the shop list. The next assertion expects exactly one EMAIL1
        ' row for ANSCHRIFT_RE.
        Assert.True(Feldzuweisungsliste_BP_aktualisieren(New List(Of String) From {"ANSCHRIFT_RE", "VORGANG"}, ""))
        Assert.Equal(1, CInt(Wert("select count(*) from Feldzuweisungen where Feldname='EMAIL1' and Zieltabelle='ANSCHRIFT_RE'")))
        ' Setting DBVERSION to 1 makes the update check run its database changes from that version
        ' on. Afterwards DBVERSION is expected to read 13.
        FBSetProgrammParameter("DBVERSION", FBProgramParameterType.INTEGER, 1, "APPPARAMETER", Nothing)
        Using m As New Meldungen()
            Datenbank_auf_updates_pruefen()
        End Using
        Assert.Equal("asaddress.EBAYUSER_EMAIL", CStr(Wert("select Vorgabe from Feldzuweisungen where Feldname='EMAIL1' and Zieltabelle='ANSCHRIFT_RE'")))
        Assert.StartsWith("bei uns immer eine Bestellung", CStr(Wert("select Vorgabebez from Feldzuweisungen where Feldname='ART' and Zieltabelle='VORGANG'")))
        Assert.Equal(13, CInt(FBGetProgrammParameter("DBVERSION", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing)))
    End Sub

End Class
