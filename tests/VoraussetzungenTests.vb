Imports System.Xml.Linq
Imports BrareNo
Imports FirebirdSql.Data.FirebirdClient
Imports System.Windows.Forms

' Voraussetzungen prüfen (frmVoraussetzungenPrüfen) und die Regeln, auf denen die Prüfung steht:
' BPIstIndexFreigeschaltet, BPGetIndexSelName (mdlBPNext) und BPFieldExists (mdlBPLogin).
Public Class VoraussetzungenTests

    ''' <summary>Eine vollständige Einrichtung, wie die Einstellungen sie ablegen: ein Artikel im
    ''' ERP, Selektionsfelder, Bilderordner, Feldzuweisungen für den Download und der Herstellername.</summary>
    Private Sub Einrichten()
        ShopDatenbankOeffnen()
        ErpSaetzeEinspielen("Artikel", <Satz ArtNr="VP-A1" Bez1="Voraussetzung"/>)
        ErpAnmelden(True)
        Dim bilder = Path.Combine(Environment.GetEnvironmentVariable("BRARENO_TESTORDNER"), "vp-bilder")
        Directory.CreateDirectory(Path.Combine(bilder, "web"))
        FBSetProgrammParameter("ASBilderpfad", FBProgramParameterType.STRING, bilder & "\web", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("BPVPOSelFeld_AUCID", FBProgramParameterType.STRING, "Sel1", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("BPAnspSelFeld_RE", FBProgramParameterType.STRING, "Sel1", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("BPAnspSelFeld_LI", FBProgramParameterType.STRING, "Sel2", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("Versandstatus_uebermitteln", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        ' Pflichtfelder der Feldzuweisung (z. B. ASCF_LAGERBESTAND aus dem Datenbank-Update) trägt
        ' der Anwender auf den Seiten der Feldzuweisung ein: hier ihre Vorgabe, sonst 0.
        FBExecuteSQLNonQuery("update FELDZUWEISUNGEN set FELDZUWEISUNG=coalesce(nullif(VORGABE,''),'0') where upper(PFLICHT)='TRUE' and coalesce(FELDZUWEISUNG,'')='';", Nothing)
        For Each ziel In {"ADRESSE", "ANSCHRIFT_RE", "ANSCHRIFT_LI", "ANSPRECHPARTNER_RE", "ANSPRECHPARTNER_LI"}
            Using zaehlen As New FbCommand("select count(*) from FELDZUWEISUNGEN where FELDNAME='VP_TEST' and ZIELTABELLE=@z", FB_Tabellen)
                zaehlen.Parameters.AddWithValue("@z", ziel)
                If CInt(zaehlen.ExecuteScalar()) > 0 Then Continue For
            End Using
            Using neu As New FbCommand("insert into FELDZUWEISUNGEN (FELDNAME, ZIELTABELLE, FELDZUWEISUNG, UPORDOWN, INAKTIV, PFLICHT, FELDNOUPDATE) values ('VP_TEST', @z, 'ADDRESS.LASTNAME', 'DOWN', 'False', 'False', 'False')", FB_Tabellen)
                neu.Parameters.AddWithValue("@z", ziel)
                neu.ExecuteNonQuery()
            End Using
        Next
        ' Herstellername: die Formel der Zeile ASCF_MANUFACTURER auf der Seite „Artikel Upload“
        ArtikelUploadFormel("ASCF_MANUFACTURER", "ARTIKEL.HstAdrNr")
    End Sub

    ''' <summary>Eine Formel auf der Seite „Artikel Upload“ speichern, wie die Seite es tut
    ''' (Formel und ihre benutzten Bezeichner).</summary>
    Private Shared Sub ArtikelUploadFormel(feldname As String, formel As String)
        Using cmd As New FbCommand("update FELDZUWEISUNGEN set FELDZUWEISUNG=@f, USEDIDENTIFIERS=@u where FELDNAME=@n and ZIELTABELLE='StockItem'", FB_Tabellen)
            cmd.Parameters.AddWithValue("@f", formel)
            cmd.Parameters.AddWithValue("@u", LL19.LL_Get_UsedIdentifierslist(formel))
            cmd.Parameters.AddWithValue("@n", feldname)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Wie der Menüpunkt: das Formular zeigen, dann „Prüfen“ (wartet, bis der
    ''' Hintergrundprozess fertig ist). Gibt die Ereignisse des Rasters zurück.</summary>
    Private Function Pruefen(ByRef freischaltung As String) As List(Of String)
        Dim f As New frmVoraussetzungenPrüfen()
        Using m As New Meldungen()
            f.Show()
            f.cmdprüfen.PerformClick()
            freischaltung = f.lblFreischaltung.Text
            Dim ereignisse = f.DGVBPCheck.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Ereignis").Value)).ToList()
            f.Close()
            Assert.Equal("", m.ToString())
            Return ereignisse
        End Using
    End Function

    <Fact>
    Public Sub Preisgruppen_des_ERP_gelten_eine_fehlende_wird_gemeldet()
        Einrichten()
        ' Feldliste der Seite „Artikel Upload“, dann eine Formel mit einem Verkaufspreis des ERP
        Assert.True(Feldzuweisungsliste_AS_aktualisieren(New List(Of String) From {"StockItem"}, "ARTIKELUPLOAD", ""))
        Dim vorher = FBGetOneStringValue("select Feldzuweisung from Feldzuweisungen where Feldname='Brand' and Zieltabelle='StockItem';", "", Nothing)
        Dim freischaltung As String = ""
        Try
            ArtikelUploadFormel("Brand", "ARTIKEL.Bez1+"" ab ""+ARTIKEL.Vk1")
            Dim ereignisse = Pruefen(freischaltung)
            Assert.True(freischaltung = "alles in Ordnung", String.Join(vbLf, ereignisse))
            ' Vk4 hat das ERP nicht (Vk1 bis Vk3)
            ArtikelUploadFormel("Brand", "ARTIKEL.Bez1+"" ab ""+ARTIKEL.Vk4")
            ereignisse = Pruefen(freischaltung)
            Assert.Equal("KEINE FREISCHALTUNG", freischaltung)
            Assert.Contains(ereignisse, Function(e) e.StartsWith("Es gibt eine Feldzuweisung für VK Preis Nummer: 4 (Brand)"))
        Finally
            ArtikelUploadFormel("Brand", vorher)
        End Try
    End Sub

    <Fact>
    Public Sub Voraussetzungen_pruefen_gibt_frei_und_sperrt_bei_fehlendem_ERP_Feld()
        Einrichten()
        FBSetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, Today, "APPPARAMETER", Nothing)
        Dim freischaltung As String = ""

        ' Vollständig: grün, PRECHECKOK gesetzt, DBSYNCDATUM bleibt.
        Dim ereignisse = Pruefen(freischaltung)
        Assert.True(freischaltung = "alles in Ordnung", freischaltung & vbLf & String.Join(vbLf, ereignisse))
        Assert.Contains("eBay Felderweiterung (Adressen) ist freigeschaltet.", ereignisse)
        Assert.Contains("Schreibrechte im Bilderpfad von byzo vorhanden.", ereignisse)
        Assert.True(CBool(FBGetProgrammParameter("PRECHECKOK", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)))
        Assert.Equal(Today, CDate(FBGetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, "APPPARAMETER", Nothing)))

        ' Ein Bilderpfad, der nicht auf \web endet, ist eine Warnung: gelb, freigeschaltet bleibt es.
        Dim bilderpfad = CStr(FBGetProgrammParameter("ASBilderpfad", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
        FBSetProgrammParameter("ASBilderpfad", FBProgramParameterType.STRING, Path.Combine(Environment.GetEnvironmentVariable("BRARENO_TESTORDNER"), "vp-bilder"), "APPPARAMETER", Nothing)
        Try
            ereignisse = Pruefen(freischaltung)
        Finally
            FBSetProgrammParameter("ASBilderpfad", FBProgramParameterType.STRING, bilderpfad, "APPPARAMETER", Nothing)
        End Try
        Assert.True(freischaltung = "Warnungen!", freischaltung & vbLf & String.Join(vbLf, ereignisse))
        Assert.Contains("Der Bilderpfad endet nicht mit \WEB - bitte sicherstellen, dass auch der richtige Pfad angesprochen wird!", ereignisse)
        Assert.True(CBool(FBGetProgrammParameter("PRECHECKOK", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)))

        ' Lücke: eine Kopie der ERP-Daten, in der der Tabelle Adressen das Feld AucWebKz fehlt.
        Dim daten = ErpDaten
        Dim luecke = Path.Combine(Environment.GetEnvironmentVariable("BRARENO_TESTORDNER"), "vp-bpnt-luecke")
        My.Computer.FileSystem.CopyDirectory(daten, luecke, True)
        Dim tabellen = XDocument.Load(Path.Combine(luecke, "Tabellen.xml"))
        tabellen.Root.Elements("Tabelle").First(Function(t) t.@Name = "Adressen").Elements("Feld").First(Function(x) x.@Name = "AucWebKz").Remove()
        tabellen.Save(Path.Combine(luecke, "Tabellen.xml"))
        ' Das ERP liest seinen Datenordner beim Erzeugen: abmelden, Objekt verwerfen, neu anmelden.
        BPAPP_ComObject_loeschen(True)
        Environment.SetEnvironmentVariable("BPNT_DATEN", luecke)
        Try
            ErpAnmelden(True)
            ereignisse = Pruefen(freischaltung)
        Finally
            BPAPP_ComObject_loeschen(True)
            Environment.SetEnvironmentVariable("BPNT_DATEN", daten)
            ErpAnmelden(True)
        End Try
        Assert.Equal("KEINE FREISCHALTUNG", freischaltung)
        Assert.Contains("eBay Felderweiterung (Adressen) ist NICHT freigeschaltet.", ereignisse)
        Assert.False(CBool(FBGetProgrammParameter("PRECHECKOK", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)))
        Assert.Equal(#1/1/1900#, CDate(FBGetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, "APPPARAMETER", Nothing)))
    End Sub

    <Fact>
    Public Sub BPGetIndexSelName_findet_den_Index_ueber_seine_Beschreibung()
        ErpAnmelden()
        ' Beschreibung ohne Groß/Klein; zwei Beschreibungen derselben Tabelle bleiben getrennt.
        Assert.Equal("SelRe", BPGetIndexSelName(BPTabellenname_Auswahl.ANSPRECHPARTNER, "ascf_rechnungsanschrift"))
        Assert.Equal("SelLi", BPGetIndexSelName(BPTabellenname_Auswahl.ANSPRECHPARTNER, "ASCF_LIEFERANSCHRIFT"))
        Assert.Equal("AucId", BPGetIndexSelName(BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV, "ASCFAUCID"))
        ' Ein Name ist keine Beschreibung; eine unbekannte Beschreibung gibt "".
        Assert.Equal("", BPGetIndexSelName(BPTabellenname_Auswahl.ANSPRECHPARTNER, "SelRe"))
        Assert.Equal("", BPGetIndexSelName(BPTabellenname_Auswahl.ARTIKEL, "GIBTESNICHT"))
        ' Eine Tabelle, die die Funktion nicht kennt: "FEHLER".
        Assert.Equal("FEHLER", BPGetIndexSelName(BPTabellenname_Auswahl.LAGER, "LtzAend"))
    End Sub

    <Fact>
    Public Sub BPIstIndexFreigeschaltet_ueber_Name_oder_Beschreibung()
        ErpAnmelden()
        ' Über den Namen, ohne Groß/Klein.
        Assert.True(BPIstIndexFreigeschaltet(BPTabellenname_Auswahl.ADRESSEN, "ltzaend"))
        Assert.True(BPIstIndexFreigeschaltet(BPTabellenname_Auswahl.ARTIKEL, "AucWebID"))
        ' Über die Beschreibung nur in den Tabellen, die BPGetIndexSelName kennt.
        Assert.True(BPIstIndexFreigeschaltet(BPTabellenname_Auswahl.ANSPRECHPARTNER, "ASCF_LIEFERANSCHRIFT"))
        Assert.True(BPIstIndexFreigeschaltet(BPTabellenname_Auswahl.ARTIKEL, "Artikelnummer"))
        Assert.False(BPIstIndexFreigeschaltet(BPTabellenname_Auswahl.WARENGRUPPEN, "Warengruppennummer"))
        ' Fehlt der Index: False.
        Assert.False(BPIstIndexFreigeschaltet(BPTabellenname_Auswahl.ARTIKEL, "GibtEsNicht"))
        Assert.False(BPIstIndexFreigeschaltet(BPTabellenname_Auswahl.VORGANG, "ASCFAUCID"))
    End Sub

    <Fact>
    Public Sub BPFieldExists_nur_fuer_Felder_der_geoeffneten_Tabelle()
        ErpAnmelden()
        Assert.True(BPFieldExists(BPTabellenname_Auswahl.ADRESSEN, "AucWebKz"))
        Assert.True(BPFieldExists(BPTabellenname_Auswahl.VORGANGARCHIV, "aucwebid"))
        Assert.False(BPFieldExists(BPTabellenname_Auswahl.ANSCHRIFTEN, "AucWebKz"))
        ' Eine Tabelle, die die Funktion nicht kennt: False, auch für ein vorhandenes Feld.
        Assert.False(BPFieldExists(BPTabellenname_Auswahl.LAGER, "ID"))
    End Sub

End Class
