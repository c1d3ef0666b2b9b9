Imports BrareNo
Imports System.Drawing
Imports System.Windows.Forms
Imports FirebirdSql.Data.FirebirdClient

' Das Abgleichfenster (frmAbgleich) mit DBSync (frmDBSync, mdlSync), Artikelabgleich
' (BGWUP_Artikel, BGWUP_LagerUndUmsatz) und Zeitsteuerung. Die Artikel kommen über den
' Stand-in der Warenwirtschaft (BPArtikel.Append), die Artikel des Shops in dessen Datenbank.
Public Class ArtikelabgleichTests

    Private Shared ReadOnly Property Formular As frmAbgleich
        Get
            Return CType(AnzeigeFormular, frmAbgleich)
        End Get
    End Property

    ''' <summary>Einen Artikel im büro+ anlegen, wie ihn der Anwender dort erfasst.</summary>
    Private Shared Sub ErpArtikel(artnr As String, bez As String, Optional hersteller As String = "", Optional warengruppe As String = "",
                                  Optional hauptartikel As String = "", Optional variante As Boolean = False, Optional bild As Byte() = Nothing,
                                  Optional menge As Double = 0)
        If BPArtikel.IsRanged Then BPArtikel.CancelRange()
        BPArtikel.Indices("Nr").Select()
        BPArtikel.SetKey()
        BPArtikel.Fields("ArtNr").AsString = artnr
        If BPArtikel.GotoKey() Then BPArtikel.Edit() Else BPArtikel.Append()
        BPArtikel.Fields("ArtNr").AsString = artnr
        BPArtikel.Fields("Suchbeg").AsString = artnr
        BPArtikel.Fields("Bez1").AsString = bez
        BPArtikel.Fields("AucWebKz").AsBoolean = True
        BPArtikel.Fields("WShopKz").AsBoolean = True
        BPArtikel.Fields("Vk1").AsFloat = 19.9
        BPArtikel.Fields("VerfMge").AsFloat = menge
        BPArtikel.Fields("HstAdrNr").AsString = hersteller
        BPArtikel.Fields("WgrNr").AsString = warengruppe
        BPArtikel.Fields("ArtNrAMV").AsString = hauptartikel
        BPArtikel.Fields("VariantenKz").AsBoolean = variante
        If bild IsNot Nothing Then BPArtikel.Fields("Bild").Value = bild
        BPArtikel.Post()
    End Sub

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

    Private Shared Function EigenerWert(sql As String, ParamArray werte As Object()) As Object
        Using cmd As New FbCommand(sql, FB_Tabellen)
            For i = 0 To werte.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, werte(i))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Das Fenster „Abgleichen“ öffnen wie ToolStripMenuItemAbgleichen_Click (hier als eigenes Fenster).</summary>
    Private Shared Sub AbgleichfensterOeffnen()
        If FormIsLoaded("frmAbgleich") Then AnzeigeFormular.Close()
        AnzeigeFormular = New frmAbgleich()
        AnzeigeFormular.Show()
        Application.DoEvents()
    End Sub

    Private Shared Sub Vorbereiten()
        ErpAnmelden()
        ShopDatenbankOeffnen()
    End Sub

    <Fact>
    Public Sub DBSync_liest_Artikel_beider_Seiten_ein_und_gibt_die_Abgleichknoepfe_frei()
        Vorbereiten()
        ErpArtikel("J15A-DB1", "DBSync Artikel 1")
        ErpArtikel("J15A-DB2", "DBSync Artikel 2")
        ShopWert("insert into ""StockItem"" (""ID"",""RefCode"",""LastModified"") values (gen_id(GEN_STOCKITEM_ID,1), @p0, current_timestamp)", "J15A-SHOP1")
        FBSetProgrammParameter("DBSyncDatum", FBProgramParameterType.DATE, #1/1/1900#, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("INTERVALLDBSYNCTAGE", FBProgramParameterType.DOUBLE, 7, "APPPARAMETER", Nothing)

        Using m As New Meldungen()
            AbgleichfensterOeffnen()
            ' fällig: DBSync-Knopf sichtbar, Abgleichknöpfe aus
            Assert.True(Formular.cmdDBSync.Visible)
            Assert.False(Formular.cmdSyncUpload.Enabled)

            Dim start = Now.AddSeconds(-1)
            Formular.cmdDBSync.PerformClick()
            Application.DoEvents()
            Dim erpAnzahl = BPArtikel.RecordCount
            Assert.True(erpAnzahl = CInt(EigenerWert("select count(*) from SYNC_N_ARTIKEL")), m.ToString)
            Assert.Equal(1, CInt(EigenerWert("select count(*) from SYNC_N_ARTIKEL where ARTNR=@p0 and AUCWEBKZ=1", "J15A-DB2")))
            Assert.Equal(CInt(ShopWert("select count(*) from ""StockItem"" where char_length(""RefCode"")>0")), CInt(EigenerWert("select count(*) from SYNC_A_ARTIKEL")))
            Assert.Equal(1, CInt(EigenerWert("select count(*) from SYNC_A_ARTIKEL where ASARTNR=@p0", "J15A-SHOP1")))
            Dim datum As Date = FBGetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, "APPPARAMETER", Nothing)
            Assert.True(datum >= start.AddSeconds(-1), datum.ToString)
            Assert.Contains("weniger als 10", m.ToString)

            Global.BrareNo.My.MyProject.Forms.frmDBSync.cmdSchliessen.PerformClick()
            Application.DoEvents()
            ' das gezeigte Fenster übernimmt den neuen Stand
            Assert.False(Formular.cmdDBSync.Visible)
            Assert.True(Formular.cmdSyncUpload.Enabled)
            Assert.True(Formular.cmdPlayUpload.Enabled)
            AnzeigeFormular.Close()
        End Using
    End Sub

End Class
