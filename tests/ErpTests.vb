Imports System.Xml.Linq
Imports BrareNo

' Die Anmeldung an das ERP (mdlBPLogin, BP_Tabellen_Initialisieren) und die Tabellenmodule auf den
' Daten des ERP-Stand-ins (BPNT_DATEN).
Public Class ErpTests

    <Fact>
    Public Sub Anmeldung_oeffnet_alle_Tabellen_mit_Fortschritt_im_Begruessungsbildschirm()
        ' The splash form comes from the My.Forms default instances, so the test sees the same
        ' instance that the login fills in.
        Dim splash = Global.BrareNo.My.MyProject.Forms.frmSplashScreen
        ' Hinter der Lizenzprüfung wie cmdOK_Click: BPInitialisieren, dann BP_Tabellen_Initialisieren.
        ErpAnmelden(True)
        ' The Finally block hides the splash screen even when an assertion fails, so later tests
        ' do not start with a visible splash.
        Try
            ' Ein Schritt je Tabellenmodul; danach ist die Leiste wieder ausgeblendet.
            Assert.Equal(35, splash.PBarFortschritt.Value)
            Assert.False(splash.PBarFortschritt.Visible)
            For Each tabelle In {"ADRESSEN", "ANSCHRIFTEN", "ANSPRECHPARTNER", "ARTIKEL", "ARTIKEL2", "ARTIKELKATEGORIEN",
                                 "ARTIKELKATEGORIENZO", "KONTENPLAN", "ARTIKELLIEFERANTEN", "ARTIKELZUSAETZE", "BENUTZER",
                                 "BESTELLEINGANG", "BILDER", "GLOBALDATA", "GLOBALDATA_LAE", "MANDANT", "MANDANT_ADRVTL",
                                 "MANDANT_FRW", "MANDANT_ZAB", "ARTIKELSTUECKLISTE", "DOKUMENTE", "LAGER", "MANDANT_LAGS",
                                 "LAGERBESTAND", "MANDANT_ARTAP", "MANDANT_UST", "VERSANDARCHIV", "VERSANDARTEN", "VORGANG",
                                 "VORGANGARCHIV", "VORGANGARTEN", "VORGANGPOSITION", "VORGANGPOSITIONARCHIV", "WARENGRUPPEN"}
                ' Contains checks membership only, so order and extra entries do not matter. The
                ' failure message names the missing table and every table that was actually
                ' initialised.
                Assert.True(BPTabelleInitialisiert.Contains(tabelle), tabelle & " fehlt in " & String.Join(",", BPTabelleInitialisiert))
            Next
            ' Was frmHauptForm nach der Anmeldung liest.
            Assert.Contains("SUPERVISOR", BPBenutzer_Berechtigungsbezeichnung("Supervisor").ToUpper)
        Finally
            splash.Hide()
        End Try
    End Sub

    <Fact>
    Public Sub Artikel_Schluesselsuche_Bereich_und_Aendern_landen_in_der_Datendatei()
        ' Drei Artikel in der Datendatei des Mandanten, zwei mit Änderungsdatum im Jahr 2001.
        ErpSaetzeEinspielen("Artikel", <Satz ArtNr="FT-A1" Bez1="Erster" LtzAend="2001-05-01T10:00:00"/>,
                            <Satz ArtNr="FT-A2" Bez1="Zweiter" LtzAend="2001-06-01T10:00:00"/>,
                            <Satz ArtNr="FT-A3" Bez1="Dritter" LtzAend="2002-01-01T10:00:00"/>)
        ' The records are written before the login, so opening the table modules reads all three.
        ErpAnmelden(True)

        ' Schlüsselsuche wie mdlBrareNo.4
        BPArtikel.Indices("Nr").Select()
        ' After SetKey, the assignment to BPARTIKEL_ARTNR fills the search key rather than the
        ' current record. The assertions show this: GotoKey then lands on FT-A2 with Bez1
        ' "Zweiter".
        BPArtikel.SetKey()
        BPARTIKEL_ARTNR.AsString = "FT-A2"
        Assert.True(BPArtikel.GotoKey)
        Assert.Equal("Zweiter", BPArtikel.Fields("Bez1").Text)
        BPArtikel.SetKey()
        BPARTIKEL_ARTNR.AsString = "FT-FEHLT"
        ' A key that does not exist makes GotoKey return False instead of raising an error.
        Assert.False(BPArtikel.GotoKey)

        ' Bereich über das Änderungsdatum wie frmAbgleich.5
        BPArtikel.Indices("LtzAend").Select()
        ' Each bound takes the value assigned after its Set call. With 1/1/2001 to 12/31/2001,
        ' FT-A1 (May) and FT-A2 (June) fall inside, and FT-A3 (2002-01-01) falls outside.
        BPArtikel.SetRangeStart()
        BPArtikel.Fields("LtzAend").AsDateTime = #1/1/2001#
        BPArtikel.SetRangeEnd()
        BPArtikel.Fields("LtzAend").AsDateTime = #12/31/2001#
        BPArtikel.ApplyRange()
        Dim gefunden As New List(Of String)
        ' The loop walks the range in LtzAend index order, which is why FT-A1 comes before FT-A2.
        Do While Not BPArtikel.Eof
            gefunden.Add(BPARTIKEL_ARTNR.Text)
            BPArtikel.Next()
        Loop
        Assert.Equal({"FT-A1", "FT-A2"}, gefunden)
        Assert.Equal(2, BPArtikel.RecordCount)
        ' The range is lifted so that the following key lookup works on the whole table and not
        ' only on the 2001 records.
        BPArtikel.CancelRange()

        ' Ändern über BPArtikel_Edit und Post
        BPArtikel.Indices("Nr").Select()
        BPArtikel.SetKey()
        BPARTIKEL_ARTNR.AsString = "FT-A1"
        Assert.True(BPArtikel.GotoKey)
        ' The test expects an empty string from BPArtikel_Edit before any field may be changed.
        Assert.Equal("", BPArtikel_Edit())
        BPArtikel.Fields("Bez1").Text = "Erster geändert"
        BPArtikel.Post()

        ' The file is read directly from disk, so the check covers what Post persisted. Filtering
        ' on the FT-A prefix keeps other records out, and ToDictionary would throw on a duplicate
        ' ArtNr.
        Dim saetze = XDocument.Load(Path.Combine(ErpDaten, "Mandant1", "Artikel.xml")).Root.Elements("Satz").Where(Function(s) CStr(s.@ArtNr).StartsWith("FT-A")).ToDictionary(Function(s) CStr(s.@ArtNr))
        Assert.Equal("Erster geändert", saetze("FT-A1").@Bez1)
        ' AutoSetSatzDatum: Post setzt das Änderungsdatum.
        Assert.Equal(Today, Date.Parse(saetze("FT-A1").@LtzAend, Globalization.CultureInfo.InvariantCulture).Date)
        Assert.Equal("Zweiter", saetze("FT-A2").@Bez1)
        ' Exactly three FT-A records show that Post changed FT-A1 in place and did not append a
        ' new record.
        Assert.Equal(3, saetze.Count)
    End Sub

End Class
