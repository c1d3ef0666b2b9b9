Imports BrareNo
Imports System.Windows.Forms
Imports FirebirdSql.Data.FirebirdClient
Imports PureComponents.EntrySet.Lists

' Die fünf Seiten der Feldzuweisung (Artikel Upload, Marktplatz Upload, Adresse Download, Vorgang,
' Vorgangposition): Feldliste aktualisieren, Formel ändern und beim Zeilenwechsel speichern, Vorschau
' auf dem Demo-Datensatz. Die Seiten öffnen wie im Navigator (ObjectFinder.CreateForm, TopLevel False).
' Eigene Schlüssel: Artikel J13T-1, Shop-IDs 9131.
Public Class FeldzuweisungTests

    Private Shared Wirt As Form

    Private Shared Function Oeffnen(Of T As Form)(name As String) As T
        ErpAnmelden()
        ShopDatenbankOeffnen()
        If Wirt Is Nothing Then
            Wirt = New Form With {.Width = 1200, .Height = 900}
            Wirt.Show()
        End If
        Dim seite = CType(ObjectFinder.CreateForm(name), T)
        seite.TopLevel = False
        seite.Parent = Wirt
        seite.FormBorderStyle = FormBorderStyle.None
        seite.Show()
        Application.DoEvents()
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

    Private Shared Sub Shop(sql As String)
        Using cmd As New FbCommand(sql, FB_CON_byzo)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Sub Demodaten()
        If BPArtikel.IsRanged Then BPArtikel.CancelRange()
        BPArtikel.Indices("Nr").Select()
        BPArtikel.SetKey()
        BPArtikel.Fields("ArtNr").AsString = "J13T-1"
        If BPArtikel.GotoKey() Then BPArtikel.Edit() Else BPArtikel.Append()
        BPArtikel.Fields("ArtNr").AsString = "J13T-1"
        BPArtikel.Fields("Suchbeg").AsString = "J13T-1"
        BPArtikel.Fields("Bez1").AsString = "Testschraube"
        BPArtikel.Post()
        FBSetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, "J13T-1", "APPPARAMETER", Nothing)
        Shop("update or insert into ""ebayuser"" (""ID"",""Email"") values (9131,'kunde9131@example.org') matching (""ID"")")
        Shop("update or insert into ""address"" (""ID"",""eBayUserDBID"",""Name"",""CityName"",""Country"") values (9131,9131,'Erika Muster','Berlin','DE') matching (""ID"")")
        Shop("update or insert into ""apOrders"" (""ID"",""OrderNr"",""Email"",""BillingAddressDBID"",""ShippingAddressID"",""BuyerDbID"") values (9131,'B-9131','kunde9131@example.org',9131,9131,9131) matching (""ID"")")
        Shop("update or insert into ""transactions"" (""ID"",""OrderDBID"",""Sku"",""ItemTitle"") values (9131,9131,'J13T-1','Testschraube') matching (""ID"")")
    End Sub

    ''' <summary>Feldliste aktualisieren (Frage mit Ja beantwortet).</summary>
    Private Shared Sub FeldlisteAktualisieren(knopf As Object)
        Using m As New Meldungen(DialogResult.Yes)
            knopf.PerformClick()
        End Using
    End Sub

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
        Return CStr(Wert("select Feldzuweisung||' | '||UsedIdentifiers from Feldzuweisungen where Feldname=@p0 and Zieltabelle=@p1", feldname, zieltabelle))
    End Function

    <Fact>
    Public Sub Artikel_Upload_Feldliste_aus_dem_Shop_Formel_auf_dem_Demoartikel_und_beim_Zeilenwechsel_gespeichert()
        ErpAnmelden() : ShopDatenbankOeffnen() : Demodaten()
        Dim s = Oeffnen(Of frmEinstSyncArtikUpload)("frmEinstSyncArtikUpload")
        Try
            FeldlisteAktualisieren(s.cmdFeldListeAktualisieren)
            Assert.Equal("<MAGICBUTTON>", CStr(Wert("select Vorgabe from Feldzuweisungen where Feldname='TaxClassDBID' and Quelltabelle='ARTIKELUPLOAD'")))
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "Brand"))
            s.txtFeldzuweisung.Text = "ARTIKEL.Bez1+"" (""+ARTIKEL.ArtNr+"")"""
            Assert.Equal("Testschraube (J13T-1)", s.lblVorschau.Text)
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "RefCode"))
            Assert.Equal("ARTIKEL.Bez1+"" (""+ARTIKEL.ArtNr+"")"" | ARTIKEL.Bez1,ARTIKEL.ArtNr", Gespeichert("Brand", "StockItem"))
        Finally
            s.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Marktplatz_Upload_Feldliste_loescht_keine_Zeilen_anderer_Seiten_und_Vorschau_auf_dem_Demoartikel()
        ErpAnmelden() : ShopDatenbankOeffnen() : Demodaten()
        Feldzuweisungsliste_AS_aktualisieren(New List(Of String) From {"StockItem"}, "ARTIKELUPLOAD", "")
        Feldzuweisungsliste_BP_aktualisieren(New List(Of String) From {"VORGANG"}, "")
        Dim vorher = CInt(Wert("select count(*) from Feldzuweisungen where Quelltabelle<>'MARKTPLATZUPLOAD' or Marktplatz is null"))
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
    End Sub

    <Fact>
    Public Sub Adresse_Download_Feldliste_aus_dem_ERP_Formel_auf_der_Demoadresse_und_beim_Zeilenwechsel_gespeichert()
        ErpAnmelden() : ShopDatenbankOeffnen() : Demodaten()
        FBSetProgrammParameter("ASVORSCHAUDEMOADRNR", FBProgramParameterType.STRING, "9131 - Erika Muster Berlin", "APPPARAMETER", Nothing)
        Dim s = Oeffnen(Of frmEinstSyncAdresseDownload)("frmEinstSyncAdresseDownload")
        Try
            FeldlisteAktualisieren(s.cmdFeldListeAktualisieren)
            Assert.Equal("DOWN", CStr(Wert("select first 1 UpOrDown from Feldzuweisungen where Feldname='Na1' and Zieltabelle='ANSCHRIFT_RE'")))
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "Na1", "ANSCHRIFT_RE"))
            s.txtFeldzuweisung.Text = "asaddress.ADDRESS_NAME_RE+"", ""+asaddress.EBAYUSER_EMAIL"
            Assert.Equal("Erika Muster, kunde9131@example.org", s.lblVorschau.Text)
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "Ort", "ANSCHRIFT_RE"))
            Assert.Equal("asaddress.ADDRESS_NAME_RE+"", ""+asaddress.EBAYUSER_EMAIL | asaddress.ADDRESS_NAME_RE,asaddress.EBAYUSER_EMAIL", Gespeichert("Na1", "ANSCHRIFT_RE"))
        Finally
            s.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Vorgang_Feldliste_aus_dem_ERP_Formel_auf_der_Demobestellung_und_beim_Zeilenwechsel_gespeichert()
        ErpAnmelden() : ShopDatenbankOeffnen() : Demodaten()
        FBSetProgrammParameter("ASVORSCHAUDEMOORDERNR", FBProgramParameterType.STRING, "9131 - B-9131", "APPPARAMETER", Nothing)
        Dim s = Oeffnen(Of frmEinstSyncVorgang)("frmEinstSyncVorgang")
        Try
            FeldlisteAktualisieren(s.cmdFeldListeAktualisieren)
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "AucWebId"))
            s.txtFeldzuweisung.Text = "asorder.APORDERS_ORDERNR+"" / ""+asorder.ADDRESS_NAME_RE"
            Assert.Equal("B-9131 / Erika Muster", s.lblVorschau.Text)
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "Sel1"))
            Assert.Equal("asorder.APORDERS_ORDERNR+"" / ""+asorder.ADDRESS_NAME_RE | asorder.APORDERS_ORDERNR,asorder.ADDRESS_NAME_RE", Gespeichert("AucWebId", "VORGANG"))
        Finally
            s.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Vorgangposition_Feldliste_aus_dem_ERP_Formel_auf_der_Demoposition_und_beim_Zeilenwechsel_gespeichert()
        ErpAnmelden() : ShopDatenbankOeffnen() : Demodaten()
        FBSetProgrammParameter("ASVORSCHAUDEMOORDERPOSNR", FBProgramParameterType.STRING, "B-9131,J13T-1, Erika Muster", "APPPARAMETER", Nothing)
        Dim s = Oeffnen(Of frmEinstSyncVorgangposition)("frmEinstSyncVorgangposition")
        Try
            FeldlisteAktualisieren(s.cmdFeldListeAktualisieren)
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "Bez"))
            s.txtFeldzuweisung.Text = "astransactions.TRANSACTIONS_ITEMTITLE+"" ""+astransactions.APORDERS_ORDERNR"
            Assert.Equal("Testschraube B-9131", s.lblVorschau.Text)
            s.DGVTabellenfelderClick(Zelle(s.DGVFelder, "ArtNr"))
            Assert.Equal("astransactions.TRANSACTIONS_ITEMTITLE+"" ""+astransactions.APORDERS_ORDERNR | astransactions.TRANSACTIONS_ITEMTITLE,astransactions.APORDERS_ORDERNR", Gespeichert("Bez", "VORGANGPOSITION"))
        Finally
            s.Close()
        End Try
    End Sub

End Class
