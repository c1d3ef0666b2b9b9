Imports BrareNo
Imports System.Drawing
Imports System.Windows.Forms
Imports FirebirdSql.Data.FirebirdClient

' Das Abgleichfenster (frmAbgleich) mit DBSync (frmDBSync, mdlSync), Artikelabgleich
' (BGWUP_Artikel, BGWUP_LagerUndUmsatz) und Zeitsteuerung. Die Artikel kommen über den
' Stand-in der Warenwirtschaft (BPArtikel.Append), die Artikel des Shops in dessen Datenbank.
Public Class ArtikelabgleichTests
    Implements IDisposable

    ' Die Marktplätze (UsedSiteID) bestimmen auch, was die Seite „Marktplatz Upload“ beim
    ' Aktualisieren der Feldliste behält: nach jedem Test gilt wieder der Stand von vorher.
    Private ReadOnly MarktplaetzeVorher As String

    ''' <summary>
    ''' ArtikelabgleichEinstellen overwrites the marketplace list with *77*, so the value found
    ''' before the test is kept here.
    ''' </summary>
    Public Sub New()
        EigeneDatenbankOeffnen()
        MarktplaetzeVorher = CStr(FBGetProgrammParameter("UsedSiteID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
    End Sub

    ''' <summary>
    ''' xUnit builds a new instance for each test and disposes it afterwards, so every test restores
    ''' the marketplace list it found.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        FBSetProgrammParameter("UsedSiteID", FBProgramParameterType.STRING, MarktplaetzeVorher, "APPPARAMETER", Nothing)
    End Sub

    Private Shared ReadOnly Property Formular As frmAbgleich
        Get
            ' The cast fails if the main window shows any form other than frmAbgleich.
            Return CType(AnzeigeFormular, frmAbgleich)
        End Get
    End Property

    ''' <summary>Einen Artikel im büro+ anlegen, wie ihn der Anwender dort erfasst.</summary>
    Private Shared Sub ErpArtikel(artnr As String, bez As String, Optional hersteller As String = "", Optional warengruppe As String = "",
                                  Optional hauptartikel As String = "", Optional variante As Boolean = False, Optional bild As Byte() = Nothing,
                                  Optional menge As Double = 0, Optional bild2 As Byte() = Nothing)
        ' A range left by an earlier lookup would limit the key search, so it is cancelled first.
        If BPArtikel.IsRanged Then BPArtikel.CancelRange()
        ' The article is looked up by number and edited if found, otherwise appended. Repeated
        ' runs therefore update the same article instead of adding duplicates.
        BPArtikel.Indices("Nr").Select()
        BPArtikel.SetKey()
        BPArtikel.Fields("ArtNr").AsString = artnr
        If BPArtikel.GotoKey() Then BPArtikel.Edit() Else BPArtikel.Append()
        ' ArtNr is written again so that an appended record carries the number too.
        BPArtikel.Fields("ArtNr").AsString = artnr
        BPArtikel.Fields("Suchbeg").AsString = artnr
        BPArtikel.Fields("Bez1").AsString = bez
        ' Both web flags are set; the DBSync test later expects AUCWEBKZ=1 in SYNC_N_ARTIKEL.
        BPArtikel.Fields("AucWebKz").AsBoolean = True
        BPArtikel.Fields("WShopKz").AsBoolean = True
        BPArtikel.Fields("Vk1").AsFloat = 19.9
        BPArtikel.Fields("VerfMge").AsFloat = menge
        BPArtikel.Fields("HstAdrNr").AsString = hersteller
        BPArtikel.Fields("WgrNr").AsString = warengruppe
        BPArtikel.Fields("ArtNrAMV").AsString = hauptartikel
        BPArtikel.Fields("VariantenKz").AsBoolean = variante
        ' Image fields are written only when an image is given, so editing an existing article
        ' without images leaves its old images in place.
        If bild IsNot Nothing Then BPArtikel.Fields("Bild").Value = bild
        If bild2 IsNot Nothing Then BPArtikel.Fields("Bild2").Value = bild2
        ' After Post the record stays current, which lets callers call Edit right away, as done
        ' for ArtAusPVarBez1.
        BPArtikel.Post()
    End Sub

    ''' <summary>
    ''' The image is 300×200 with a steel-blue background and a gold ellipse. Neither colour passes
    ''' the red test in the upload check, so red pixels there can only come from the watermark. The
    ''' width of 300 also exceeds the 200 limit set below.
    ''' </summary>
    Private Shared Function JpegBild() As Byte()
        Using b As New Bitmap(300, 200), g = Graphics.FromImage(b), ms As New MemoryStream()
            g.Clear(Color.SteelBlue)
            g.FillEllipse(Brushes.Gold, 50, 40, 200, 120)
            b.Save(ms, Imaging.ImageFormat.Jpeg)
            Return ms.ToArray()
        End Using
    End Function

    Private Shared Function ShopWert(sql As String, ParamArray werte As Object()) As Object
        Using cmd As New FbCommand(sql, FB_CON_byzo)
            For i = 0 To werte.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, werte(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Same as ShopWert, but on the program's own database (FB_Tabellen).
    ''' </summary>
    Private Shared Function EigenerWert(sql As String, ParamArray werte As Object()) As Object
        Using cmd As New FbCommand(sql, FB_Tabellen)
            For i = 0 To werte.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, werte(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>„Abgleichen“ im Hauptfenster: frmAbgleich öffnet sich darin (AnzeigeFormular).</summary>
    Private Shared Sub AbgleichfensterOeffnen()
        ' A sync window still shown from an earlier test is closed first, so the menu click opens
        ' it anew. DoEvents lets the click's work finish before the type check.
        If FormIsLoaded("frmAbgleich") Then AnzeigeFormular.Close()
        Global.BrareNo.My.MyProject.Forms.frmHauptForm.ToolStripMenuItemAbgleichen.PerformClick()
        Application.DoEvents()
        Assert.IsType(Of frmAbgleich)(AnzeigeFormular)
    End Sub

    Private Shared Sub Vorbereiten()
        NachDerLizenzpruefung()
        ShopDatenbankOeffnen()
        ' wie cmdOK_Click: Ordner für die Artikelbilder auf dem Weg in den Shop
        TempOrdner_Artikel = CommonAppDataFolder & "\TEMP_ARTIKEL"
        ' CreateDirectory does nothing when the folder exists, so calling Vorbereiten in every
        ' test is harmless.
        Directory.CreateDirectory(TempOrdner_Artikel)
    End Sub


    ''' <summary>Feldzuweisungen für den Artikel-Upload: Feldliste aktualisieren wie die Seiten
    ''' „Artikel Upload“ und „Marktplatz Upload“, dann die Formeln, wie die Seiten sie speichern,
    ''' in die vorhandenen Zeilen (die ASCF_ Zeilen bringt das Schema mit).</summary>
    Private Shared Sub Zuweisungen(marktplatz As String, formeln As Dictionary(Of String, String))
        ' Both field lists are refreshed before the formulas are written, so the update below
        ' finds its rows. The second call adds the StockItemDetail rows for the given marketplace.
        Assert.True(Feldzuweisungsliste_AS_aktualisieren(New List(Of String) From {"StockItem"}, "ARTIKELUPLOAD", ""))
        Assert.True(Feldzuweisungsliste_AS_aktualisieren(New List(Of String) From {"StockItemDetail"}, "MARKTPLATZUPLOAD", marktplatz))
        For Each f In formeln
            ' Keys have the form "Table.Field"; the two parts select the row. Each formula is
            ' stored together with the identifiers it uses.
            Dim teile = f.Key.Split("."c)
            Using cmd As New FbCommand("update FELDZUWEISUNGEN set FELDZUWEISUNG=@p0, USEDIDENTIFIERS=@p1 where ZIELTABELLE=@p2 and FELDNAME=@p3 and INVISIBLE=0", FB_Tabellen)
                cmd.Parameters.AddWithValue("@p0", f.Value)
                cmd.Parameters.AddWithValue("@p1", LL19.LL_Get_UsedIdentifierslist(f.Value))
                cmd.Parameters.AddWithValue("@p2", teile(0))
                cmd.Parameters.AddWithValue("@p3", teile(1))
                ' A formula whose row is missing or hidden (INVISIBLE<>0) fails the test and names
                ' the key, instead of being silently skipped.
                Assert.True(cmd.ExecuteNonQuery() > 0, f.Key & " fehlt auf der Seite")
            End Using
        Next
    End Sub

    ''' <summary>Stand des Programms für den Artikelabgleich: DBSync erledigt, Voraussetzungen geprüft,
    ''' Marktplatz 77, Standardlager und Bilderordner des Shops, Wasserzeichen, Feldzuweisungen.</summary>
    Private Shared Function ArtikelabgleichEinstellen() As String
        ' A current DBSync date and PRECHECKOK mark the prerequisites as met. The DBSync test
        ' shows that an old date leaves the upload buttons disabled.
        FBSetProgrammParameter("DBSyncDatum", FBProgramParameterType.DATE, Now, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("PRECHECKOK", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("UsedSiteID", FBProgramParameterType.STRING, "*77*", "APPPARAMETER", Nothing)
        ' The shop stock with ID 5 is created if missing and made the standard stock. The upload
        ' test expects the stock quantity under StockLocationDBID 5.
        ShopWert("update or insert into ""Stock"" (""ID"",""Name"") values (5,'Hauptlager') matching (""ID"")")
        FBSetProgrammParameter("ASSTANDARDLAGER", FBProgramParameterType.STRING, "5", "APPPARAMETER", Nothing)
        ' Bilderordner des Shops (mit seinem Unterordner pictures)
        Dim bilderordner = Path.Combine(Environment.GetEnvironmentVariable("BRARENO_TESTORDNER"), "shopbilder")
        ' The pictures subfolder must exist; the upload test expects the image files there and
        ' Pic1RelPath relative to it.
        Directory.CreateDirectory(Path.Combine(bilderordner, "pictures"))
        FBSetProgrammParameter("ASBILDERPFAD", FBProgramParameterType.STRING, bilderordner, "APPPARAMETER", Nothing)
        ' Images are limited to 200×200, so the 300×200 test JPEG is expected in the shop with
        ' Width 200.
        FBSetProgrammParameter("ASPICMAXWIDTH", FBProgramParameterType.DOUBLE, 200, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("ASPICMAXHEIGHT", FBProgramParameterType.DOUBLE, 200, "APPPARAMETER", Nothing)
        ' Wasserzeichen (Seite „Wasserzeichen“): roter Text in der Bildmitte
        FBSetProgrammParameter("WASSERZEICHEN_USE_TEXT", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
        ' MUSTER in #FF0000, bold 48pt, transparency "100%": the red-pixel count in the upload
        ' test depends on these values.
        FBSetProgrammParameter("WASSERZEICHEN_TEXT", FBProgramParameterType.STRING, "MUSTER", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("WASSERZEICHEN_TEXT_POSITION", FBProgramParameterType.STRING, "5", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("WASSERZEICHEN_TEXT_TRANSPARENCY", FBProgramParameterType.STRING, "100%", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("WASSERZEICHEN_TEXT_SCHRIFT", FBProgramParameterType.STRING, "Arial, 48pt, style=Bold", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("WASSERZEICHEN_TEXT_FARBE", FBProgramParameterType.STRING, "#FF0000", "APPPARAMETER", Nothing)
        ' The graphic watermark is off, so only the text can add red.
        FBSetProgrammParameter("WASSERZEICHEN_USE_GRAPHIC", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        ' ASCF_MANUFACTURER falls back to J15A-STANDARD when the article has no manufacturer
        ' number or the address has no search term. The expected file names j15a-a2-1.jpg and
        ' j15a-a2-2.jpg match the ArtNr plus "-1"/"-2" parts of the image formulas.
        Zuweisungen("77", New Dictionary(Of String, String) From {
            {"StockItem.RefCode", "ARTIKEL.ArtNr"},
            {"StockItem.Brand", "ARTIKEL.Bez1"},
            {"StockItem.LastModified", "ARTIKEL.LtzAend"},
            {"StockItem.ASCF_LAGERBESTAND", "ARTIKEL.VerfMge"},
            {"StockItem.ASCF_MANUFACTURER", "if(ARTIKEL.HstAdrNr='','J15A-STANDARD',if(ARTIKEL_HSTADRNR_ADRESSEN.SuchBeg='','J15A-STANDARD',ARTIKEL_HSTADRNR_ADRESSEN.SuchBeg))"},
            {"StockItem.ASCF_WARENGRUPPE", "ARTIKEL.WgrNr"},
            {"StockItem.ASCF_IST_HAUPTARTIKEL", "ARTIKEL.VariantenKz"},
            {"StockItem.ASCF_IST_VARIANTENARTIKEL", "ARTIKEL.ArtNrAMV<>''"},
            {"StockItem.ASCF_HAUPTARTIKELNUMMER", "ARTIKEL.ArtNrAMV"},
            {"StockItem.ASCF_VAR_AUSPRAEGUNG1", "'Farbe'"},
            {"StockItem.ASCF_VAR_VARIANTE1", "ARTIKEL.ArtAusPVarBez1"},
            {"StockItem.ASCF_BILD1", "ARTIKEL.Bild+ARTIKEL.ArtNr+""-1"""},
            {"StockItem.ASCF_BILD2", "ARTIKEL.Bild2+ARTIKEL.ArtNr+""-2"""},
            {"StockItemDetail.CurrencyCode", "'EUR'"}})

        ' Returned so the caller can check the image files written to the shop folder.
        Return bilderordner
    End Function

    <Fact>
    Public Sub DBSync_liest_Artikel_beider_Seiten_ein_und_gibt_die_Abgleichknoepfe_frei()
        Vorbereiten()
        ErpArtikel("J15A-DB1", "DBSync Artikel 1")
        ErpArtikel("J15A-DB2", "DBSync Artikel 2")
        ' A shop article with a non-empty RefCode, which DBSync must copy into SYNC_A_ARTIKEL.
        ShopWert("insert into ""StockItem"" (""ID"",""RefCode"",""LastModified"") values (gen_id(GEN_STOCKITEM_ID,1), @p0, current_timestamp)", "J15A-SHOP1")
        ' A DBSync date of 1900 makes a sync due. The window shows this with the DBSync button
        ' visible and the upload disabled.
        FBSetProgrammParameter("DBSyncDatum", FBProgramParameterType.DATE, #1/1/1900#, "APPPARAMETER", Nothing)

        ' The text of m serves as failure detail and is checked for an expected message below.
        Using m As New Meldungen()
            AbgleichfensterOeffnen()
            ' fällig: DBSync-Knopf sichtbar, Abgleichknöpfe aus
            Assert.True(Formular.cmdDBSync.Visible)
            Assert.False(Formular.cmdSyncUpload.Enabled)

            ' The start is taken a second early, and the check allows another second, to cover the
            ' precision of the stored date.
            Dim start = Now.AddSeconds(-1)
            Formular.cmdDBSync.PerformClick()
            Application.DoEvents()
            ' SYNC_N_ARTIKEL must hold every ERP article, not only the web ones; the web flag is
            ' checked for J15A-DB2 alone.
            Dim erpAnzahl = BPArtikel.RecordCount
            Assert.True(erpAnzahl = CInt(EigenerWert("select count(*) from SYNC_N_ARTIKEL")), m.ToString)
            Assert.Equal(1, CInt(EigenerWert("select count(*) from SYNC_N_ARTIKEL where ARTNR=@p0 and AUCWEBKZ=1", "J15A-DB2")))
            ' Only shop articles with a non-empty RefCode count on the shop side.
            Assert.Equal(CInt(ShopWert("select count(*) from ""StockItem"" where char_length(""RefCode"")>0")), CInt(EigenerWert("select count(*) from SYNC_A_ARTIKEL")))
            Assert.Equal(1, CInt(EigenerWert("select count(*) from SYNC_A_ARTIKEL where ASARTNR=@p0", "J15A-SHOP1")))
            Dim datum As Date = FBGetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, "APPPARAMETER", Nothing)
            Assert.True(datum >= start.AddSeconds(-1), datum.ToString)
            Assert.Contains("weniger als 10", m.ToString)

            ' Closing the DBSync window must update the sync window that is already shown, without
            ' reopening it.
            Global.BrareNo.My.MyProject.Forms.frmDBSync.cmdSchliessen.PerformClick()
            Application.DoEvents()
            ' das gezeigte Fenster übernimmt den neuen Stand
            Assert.False(Formular.cmdDBSync.Visible)
            Assert.True(Formular.cmdSyncUpload.Enabled)
            Assert.True(Formular.cmdPlayUpload.Enabled)
            AnzeigeFormular.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Artikelabgleich_schreibt_neue_und_geaenderte_Artikel_in_den_Shop()
        Vorbereiten()
        Dim bilderordner = ArtikelabgleichEinstellen()

        ' büro+: Herstelleradresse, Artikel (einer mit Bild, ein Hauptartikel mit Variante); einer ist schon im Shop
        If BPAdressen.IsRanged Then BPAdressen.CancelRange()
        ' The manufacturer address is created only if missing. Its search term is what
        ' ASCF_MANUFACTURER sends, so the shop is expected to hold a Manufacturer named
        ' J15A-HERSTELLER.
        BPAdressen.Indices("Nr").Select()
        BPAdressen.SetKey()
        BPAdressen.Fields("AdrNr").AsString = "J15AH"
        If Not BPAdressen.GotoKey() Then
            BPAdressen.Append()
            BPAdressen.Fields("AdrNr").AsString = "J15AH"
            BPAdressen.Fields("Suchbeg").AsString = "J15A-HERSTELLER"
            BPAdressen.Post()
        End If
        ' The last success is set just before the articles are written, so their change times lie
        ' after it; at the end it is expected to have moved to this run.
        FBSetProgrammParameter("SYNCZEIT_ARTIK_LTZERFOLG", FBProgramParameterType.DATE, Now.AddSeconds(-2), "APPPARAMETER", Nothing)
        ErpArtikel("J15A-A1", "Tasse blau, spülmaschinenfest", hersteller:="J15AH", warengruppe:="GESCHIRR", menge:=12)
        ErpArtikel("J15A-A2", "Teller mit zwei Bildern", bild:=JpegBild(), menge:=3, bild2:=JpegBild())
        ErpArtikel("J15A-V", "T-Shirt", variante:=True)
        ErpArtikel("J15A-V-R", "T-Shirt rot", hauptartikel:="J15A-V", menge:=4)
        ' ErpArtikel leaves the variant as the current record, so its variation name is set on it
        ' directly.
        BPArtikel.Edit() : BPArtikel.Fields("ArtAusPVarBez1").AsString = "rot" : BPArtikel.Post()
        ErpArtikel("J15A-W", "Tuch", variante:=True)
        ErpArtikel("J15A-W-S", "Tuch gestreift", hauptartikel:="J15A-W", menge:=2)
        ' A value with & tests the XML escaping in VariationSpecs and VariationSpecificsData
        ' further down.
        BPArtikel.Edit() : BPArtikel.Fields("ArtAusPVarBez1").AsString = "schwarz & weiß" : BPArtikel.Post()
        ErpArtikel("J15A-A3", "Kanne (schon im Shop)", menge:=1)
        ' Shop articles from earlier runs are removed, so every J15A article except A3 is new. A3
        ' is inserted with only a RefCode, so the upload has to find it by number and fill it in.
        ShopWert("delete from ""StockItem"" where ""RefCode"" starting with 'J15A-'")
        Dim alteID = CInt(ShopWert("insert into ""StockItem"" (""RefCode"") values ('J15A-A3') returning ""ID"""))
        Dim start = Now

        Using m As New Meldungen()
            AbgleichfensterOeffnen()
            Assert.True(Formular.cmdSyncUpload.Enabled, m.ToString)
            Formular.cmdSyncUpload.PerformClick()
            Application.DoEvents()
            ' The events of the status grid are joined into one text, used both for the checks and
            ' as failure detail.
            Dim status = String.Join(vbLf, DGVStatusDataset.Tables("ARTIKEL").Rows.Cast(Of DataRow).Select(Function(r) r("EREIGNIS").ToString))
            ' The button text returns to "jetzt abgleichen" once the run is over.
            Assert.True(Formular.cmdSyncUpload.Text = "jetzt abgleichen", status & vbLf & m.ToString)
            Assert.True(status.Contains("Alle Artikel abgeglichen."), status & vbLf & m.ToString)
            Assert.Contains("Alle Lager und Umsätze angepasst.", status)

            ' StockItem über die Formeln, Hersteller und Warengruppe angelegt, Bestand je Lager
            Dim id1 = CInt(ShopWert("select ""ID"" from ""StockItem"" where ""RefCode""='J15A-A1'"))
            Assert.Equal("Tasse blau, spülmaschinenfest", ShopWert("select ""Brand"" from ""StockItem"" where ""ID""=@p0", id1))
            Assert.Equal(ShopWert("select ""ID"" from ""Manufacturer"" where ""Name""='J15A-HERSTELLER'"), ShopWert("select ""ManufacturerDBID"" from ""StockItem"" where ""ID""=@p0", id1))
            Assert.Equal(ShopWert("select ""ID"" from ""CommodityGroup"" where ""Groupname""='GESCHIRR'"), ShopWert("select ""GroupDBID"" from ""StockItem"" where ""ID""=@p0", id1))
            ' The ERP quantity 12 is expected both under standard stock 5 and as the item's total
            ' Stock.
            Assert.Equal(12, CInt(ShopWert("select ""Stock"" from ""StockItemStockMapping"" where ""StockItemDBID""=@p0 and ""StockLocationDBID""=5", id1)))
            Assert.Equal(12, CInt(ShopWert("select ""Stock"" from ""StockItem"" where ""ID""=@p0", id1)))
            ' je Marktplatz ein StockItemDetail
            Assert.Equal("EUR", ShopWert("select ""CurrencyCode"" from ""StockItemDetail"" where ""StockItemDBID""=@p0 and ""SiteID""=77", id1))
            ' Bild: apImages mit Zuordnung, Pic1RelPath
            Dim id2 = CInt(ShopWert("select ""ID"" from ""StockItem"" where ""RefCode""='J15A-A2'"))
            Dim bildID = ShopWert("select ""ApImageDBID"" from ""StockItemImagesMapping"" where ""StockItemDBID""=@p0", id2)
            Assert.NotNull(bildID)
            ' The 300×200 JPEG is scaled to the 200 limit, so Width is 200.
            Assert.Equal(200, CInt(ShopWert("select ""Width"" from ""apImages"" where ""ApImageId""=@p0", bildID)))
            Using ms As New MemoryStream(CType(ShopWert("select ""ImageData"" from ""apImages"" where ""ApImageId""=@p0", bildID), Byte())), bild As New Bitmap(ms)
                ' Every second pixel in both directions is sampled, and a pixel counts as red at
                ' R>180, G<90 and B<90. Steel blue fails on R and gold fails on G, so more than 20
                ' hits mean the watermark was drawn.
                Dim rot = 0
                For x = 0 To bild.Width - 1 Step 2
                    For y = 0 To bild.Height - 1 Step 2
                        Dim c = bild.GetPixel(x, y)
                        If c.R > 180 AndAlso c.G < 90 AndAlso c.B < 90 Then rot += 1
                    Next
                Next
                Assert.True(rot > 20, "Wasserzeichen fehlt: " & rot.ToString)
            End Using
            ' The stored path starts with "Pictures\" and has a lower-case name, while the file is
            ' looked for in the folder "pictures".
            Assert.Equal("Pictures\j15a-a2-1.jpg", ShopWert("select ""Pic1RelPath"" from ""StockItem"" where ""ID""=@p0", id2))
            Assert.True(File.Exists(Path.Combine(bilderordner, "pictures", "j15a-a2-1.jpg")))
            ' das zweite Bild (so viele Bildfelder meldet das ERP) ebenso
            Assert.Equal(2, CInt(ShopWert("select count(*) from ""StockItemImagesMapping"" where ""StockItemDBID""=@p0", id2)))
            Assert.True(File.Exists(Path.Combine(bilderordner, "pictures", "j15a-a2-2.jpg")))
            ' Variante am Hauptartikel
            Dim idV = CInt(ShopWert("select ""ID"" from ""StockItem"" where ""RefCode""='J15A-V'"))
            ' The variant points to its main article through ParentStockItemDBID and takes its
            ' name from ArtAusPVarBez1; the main article counts one variation.
            Assert.Equal(idV, CInt(ShopWert("select ""ParentStockItemDBID"" from ""StockItem"" where ""RefCode""='J15A-V-R'")))
            Assert.Equal("rot", ShopWert("select ""VariationName"" from ""StockItem"" where ""RefCode""='J15A-V-R'"))
            Assert.Equal(1, CInt(ShopWert("select ""VariationsCount"" from ""StockItem"" where ""ID""=@p0", idV)))
            ' Eine Ausprägung mit & bleibt gültiges XML, beim Hauptartikel wie bei der Variante.
            Dim specs = System.Xml.Linq.XDocument.Parse(CStr(ShopWert("select ""VariationSpecs"" from ""StockItem"" where ""RefCode""='J15A-W'")))
            Assert.Contains("schwarz & weiß", specs.Descendants("ValueName").Select(Function(v) v.Value))
            Dim daten = System.Xml.Linq.XDocument.Parse(CStr(ShopWert("select ""VariationSpecificsData"" from ""StockItem"" where ""RefCode""='J15A-W-S'")))
            Assert.Contains("schwarz & weiß", daten.Descendants("string").Select(Function(v) v.Value))
            ' der schon vorhandene Shopartikel: geändert, seine ID steht in büro+ (AucWebID, auch in der Datei)
            Assert.Equal("Kanne (schon im Shop)", ShopWert("select ""Brand"" from ""StockItem"" where ""ID""=@p0", alteID))
            ' The shop ID of the existing article has to be written back to the ERP record and
            ' into Artikel.xml under ErpDaten.
            BPArtikel.Indices("Nr").Select() : BPArtikel.SetKey() : BPArtikel.Fields("ArtNr").AsString = "J15A-A3"
            Assert.True(BPArtikel.GotoKey())
            Assert.Equal(alteID.ToString, BPArtikel.Fields("AucWebID").Text)
            Assert.Contains("AucWebID=""" & alteID.ToString & """", File.ReadAllText(Path.Combine(ErpDaten, "Mandant1", "Artikel.xml")))
            ' The last success must have moved to the time of this run.
            Dim erfolg As Date = FBGetProgrammParameter("SYNCZEIT_ARTIK_LTZERFOLG", FBProgramParameterType.DATE, "APPPARAMETER", Nothing)
            Assert.True(erfolg >= start.AddSeconds(-1), erfolg.ToString)
            AnzeigeFormular.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Nach_dem_Artikelabgleich_gehen_Lagerbuchungen_in_den_Shop_und_geloeschte_Artikel_in_die_Loeschliste()
        Vorbereiten()
        ArtikelabgleichEinstellen()
        ' büro+: Artikel, schon im Shop mit Bestand 5; dann eine Lagerbuchung auf 8 (ändert den Artikel selbst nicht)
        ErpArtikel("J15A-L1", "Lagerartikel", menge:=5)
        ' The change time is kept so the sync tables and the later edit can use the same value.
        Dim geaendert = BPArtikel.Fields("LtzAend").AsDateTime
        ShopWert("delete from ""StockItem"" where ""RefCode"" in ('J15A-L1','J15A-WEG')")
        Dim idL = CInt(ShopWert("insert into ""StockItem"" (""RefCode"",""Stock"") values ('J15A-L1',5) returning ""ID"""))
        ' im Shop ein Artikel, den es im büro+ nicht gibt (so wie ihn der DBSync eingelesen hat)
        Dim idWeg = CInt(ShopWert("insert into ""StockItem"" (""RefCode"",""LastModified"") values ('J15A-WEG',current_timestamp) returning ""ID"""))
        ' The sync rows are set by hand as DBSync would have left them. J15A-WEG exists only on
        ' the shop side. J15A-L1 exists on both sides with equal change time and CHANGE '0', so
        ' the article itself counts as unchanged.
        EigenerWert("delete from SYNC_A_ARTIKEL where ASARTNR in ('J15A-L1','J15A-WEG')")
        EigenerWert("insert into SYNC_A_ARTIKEL (ASID,ASARTNR,LTZAEND,CHANGE) values (@p0,'J15A-WEG',current_timestamp,'0')", idWeg)
        EigenerWert("update or insert into SYNC_N_ARTIKEL (ARTNR,LTZAEND,CHANGE,AUCWEBKZ) values ('J15A-L1',@p0,'0',1) matching (ARTNR)", geaendert)
        EigenerWert("update or insert into SYNC_A_ARTIKEL (ASID,ASARTNR,LTZAEND,CHANGE) values (@p0,'J15A-L1',@p1,'0') matching (ASID)", idL, geaendert)
        ' The last success is put one second ahead and the thread sleeps 1.1 s. The stock booking
        ' below is therefore later than the last success, while the article keeps its old change
        ' time.
        FBSetProgrammParameter("SYNCZEIT_ARTIK_LTZERFOLG", FBProgramParameterType.DATE, Now.AddSeconds(1), "APPPARAMETER", Nothing)
        System.Threading.Thread.Sleep(1100)
        BPArtikel.Edit()
        BPArtikel.Fields("VerfMge").AsFloat = 8
        ' Keeps the change time at geaendert, so the quantity edit does not make the article count
        ' as modified.
        BPArtikel.SetupLtzAendDat(geaendert)
        BPArtikel.Post()
        If BPLager.IsRanged Then BPLager.CancelRange()
        ' A booking of 8 in stock 1 is the only change the upload is expected to pass on.
        BPLager.Append()
        BPLager.Fields("LagNr").AsString = "1"
        BPLager.Fields("ArtNr").AsString = "J15A-L1"
        BPLager.Fields("Mge").AsFloat = 8
        BPLager.Post()

        Using m As New Meldungen()
            AbgleichfensterOeffnen()
            Formular.cmdSyncUpload.PerformClick()
            Application.DoEvents()
            Dim status = String.Join(vbLf, DGVStatusDataset.Tables("ARTIKEL").Rows.Cast(Of DataRow).Select(Function(r) r("EREIGNIS").ToString))
            Assert.True(status.Contains("Alle Lager und Umsätze angepasst."), status & vbLf & m.ToString)
            ' Stock goes from 5 to 8, and the history entry records the difference 8 − 5 = 3 with
            ' its hint.
            Assert.Equal(8, CInt(ShopWert("select ""Stock"" from ""StockItem"" where ""ID""=@p0", idL)))
            Assert.Equal(3, CInt(ShopWert("select ""StockChange"" from ""StockItemHistory"" where ""StockItemDBID""=@p0 and ""Hint""='Durch BrareNo geändert'", idL)))
            ' Löschliste: der Shopartikel ohne büro+ Artikel ist mit D markiert, das Fenster meldet es
            Assert.Equal("D", EigenerWert("select CHANGE from SYNC_A_ARTIKEL where ASID=@p0", idWeg))
            Assert.Equal("0", EigenerWert("select CHANGE from SYNC_A_ARTIKEL where ASID=@p0", idL))
            ' The main window's menu entry for the deletion list becomes visible.
            Assert.True(Global.BrareNo.My.MyProject.Forms.frmHauptForm.ToolStripMenuItemLöschliste.Visible)
            Assert.Contains("Es gibt Artikel im byzo, die gelöscht werden müssen!", status)
            AnzeigeFormular.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Zeitsteuerung_startet_nach_dem_Intervall_wartet_auf_den_Bestellabgleich_und_laesst_sich_abbrechen()
        Vorbereiten()
        ArtikelabgleichEinstellen()
        ' An interval of 5 is set with both auto-starts off, so the automation only starts through
        ' the Play button.
        FBSetProgrammParameter("IntervallArtikelabgleich", FBProgramParameterType.DOUBLE, 5, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("AutoStartArtikelabgleich", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("AutoStartBestellungabgleich", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("SYNCZEIT_ARTIK_LTZERFOLG", FBProgramParameterType.DATE, Now, "APPPARAMETER", Nothing)

        Using m As New Meldungen()
            AbgleichfensterOeffnen()
            Dim status = Function() String.Join(vbLf, DGVStatusDataset.Tables("ARTIKEL").Rows.Cast(Of DataRow).Select(Function(r) r("EREIGNIS").ToString))
            ' Play: Intervall aus den Einstellungen, der nächste Abgleich zur vollen Minute
            Formular.cmdPlayUpload.PerformClick()
            ' ImageIndex 0 shows the automation as running; 1, further down, shows it stopped.
            Assert.Equal(0, Formular.cmdPlayUpload.ImageIndex)
            Assert.Equal(Abgleich_Status.WARTEND, Status_Artikelabgleich)
            ' The next run is read back from the label. It must fall on a full minute and lie
            ' between 4 and 5 minutes ahead, plus one second of slack.
            Dim naechster = CDate(Formular.lblNächsterSyncUpload.Text)
            Assert.Equal(0, naechster.Second)
            Assert.InRange(naechster, Now.AddMinutes(4), Now.AddMinutes(5).AddSeconds(1))

            ' Countdown abgelaufen: der Tick startet den Abgleich, danach wartet die Automatik wieder
            Formular.lblNächsterSyncUpload.Text = Now.AddSeconds(-2).ToString
            Formular.Uhrzeit_einstellen("ARTIKEL")
            Assert.True(status().Contains("Artikelabgleich beendet"), status() & vbLf & m.ToString)
            Assert.Equal(Abgleich_Status.WARTEND, Status_Artikelabgleich)
            Assert.Equal("jetzt abgleichen", Formular.cmdSyncUpload.Text)
            ' Stop: die Automatik ist aus, kein nächster Abgleich
            Formular.cmdPlayUpload.PerformClick()
            Assert.Equal(1, Formular.cmdPlayUpload.ImageIndex)
            Assert.Equal("---", Formular.lblNächsterSyncUpload.Text)
            Assert.Equal(Abgleich_Status.AUS, Status_Artikelabgleich)
            ' The automation is switched on again, so the abort below can show that it also
            ' switches the automation off.
            Formular.cmdPlayUpload.PerformClick()

            ' „jetzt abgleichen“, während der Bestellabgleich läuft: der Artikelabgleich wartet
            Status_BestellungAbgleich = Abgleich_Status.GESTARTET
            Formular.cmdSyncUpload.PerformClick()
            Assert.Equal("warten...", Formular.cmdSyncUpload.Text)
            Assert.Contains("Bestellungabgleich abwarten...", status())
            ' State and button text are reset by hand, so the next click starts a real run.
            Status_BestellungAbgleich = Abgleich_Status.AUS
            Formular.cmdSyncUpload.Text = "jetzt abgleichen"

            ' ABBRUCH: ein zweiter Klick, während der Abgleich läuft
            Dim geklickt = False
            ' The handler clicks once, at the first progress report, while the button reads
            ' ABBRUCH; the flag stops later reports from clicking again.
            AddHandler Formular.BGWUP_Artikel.ProgressChanged,
                Sub()
                    If geklickt Then Exit Sub
                    geklickt = True
                    Assert.Equal("ABBRUCH", Formular.cmdSyncUpload.Text)
                    Formular.cmdSyncUpload.PerformClick()
                End Sub
            Formular.cmdSyncUpload.PerformClick()
            Assert.True(geklickt)
            ' After the abort the automation is off and the abort request counter is back at 0.
            Assert.Contains("Abbruch geklickt (1)", status())
            Assert.Equal("jetzt abgleichen", Formular.cmdSyncUpload.Text)
            Assert.Equal(1, Formular.cmdPlayUpload.ImageIndex)
            Assert.Equal("---", Formular.lblNächsterSyncUpload.Text)
            Assert.Equal(Abgleich_Status.AUS, Status_Artikelabgleich)
            Assert.Equal(0, Abbruch_Angefordert_Counter)
            AnzeigeFormular.Close()
        End Using
    End Sub

End Class
