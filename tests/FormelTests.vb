Imports BrareNo

' Die Formeln der Feldzuweisungen (LL19.LL) auf ERP- und Shop-Datensätzen und die RTF-Umwandlung.
Public Class FormelTests

    <Fact>
    Public Sub RTF_Text_wird_HTML_auch_mit_mehreren_RTF_Teilen()
        ' Ein Memo kann mehrere RTF-Dokumente hintereinander enthalten; jedes wird umgewandelt.
        Dim rtf = "{\rtf1\ansi\deff0{\fonttbl{\f0 Arial;}}\f0 Erste \b fett\b0 Zeile\par}" &
                  "{\rtf1\ansi\deff0{\fonttbl{\f0 Arial;}}\f0 Zweiter Teil\par}"
        ' The first RTF part holds a bold run between plain words, so the match shows formatting
        ' survives inside a part, while the second part's text and the absence of any \rtf1 prove
        ' both concatenated documents were converted; an empty input must give an empty string.
        Dim html = ConvertRTF2HTML(rtf, "TRUE")
        Assert.Matches("Erste\s*<(b|strong)[^>]*>fett</(b|strong)>\s*Zeile", html)
        Assert.Contains("Zweiter Teil", html)
        Assert.DoesNotContain("\rtf1", html)
        Assert.DoesNotContain(vbNewLine, html)
        Assert.Equal("", ConvertRTF2HTML("", "TRUE"))
    End Sub

    ' Die Vorgaben, die mdlBrareNo.Datenbankupdate.vb (Datenbank_auf_updates_pruefen) in FELDZUWEISUNGEN schreibt,
    ' so wie sie nach dem SQL-Update in der Tabelle stehen.
    Private Const HerstellerVorgabe = "if(ARTIKEL.HstAdrNr='','<STANDARD>',if(ARTIKEL_HSTADRNR_ADRESSEN.SuchBeg='','<STANDARD>',ARTIKEL_HSTADRNR_ADRESSEN.SuchBeg))"
    ''' <summary>
    ''' Unlike HerstellerVorgabe this formula has no else branch, and the test below expects an
    ''' empty string for an article without HstAdrNr.
    ''' </summary>
    Private Const OemHerstellerVorgabe = "if(ARTIKEL.HstAdrNr<>'',ARTIKEL_HSTADRNR_ADRESSEN.SuchBeg)"
    Private Const LandVorgabe = "if(asorder.ADDRESS_COUNTRY_RE=""FR"",""F"",if(asorder.ADDRESS_COUNTRY_RE=""AT"",""A"",asorder.ADDRESS_COUNTRY_RE))"
    Private Const GesperrtVorgabe = "if(nullsafe(asorder.APORDERS_APPPAID)=1 and nullsafe(asorder.APORDERS_APPROVED)=1,false,true)"
    Private Const SperrinfoVorgabe = "if(nullsafe(asorder.APORDERS_APPPAID)=1 and nullsafe(asorder.APORDERS_APPROVED)=1,""Vorgang ist bezahlt und geprüft."",""Vorgang noch nicht bezahlt und noch nicht geprüft"")"

    ''' <summary>Wie frmAbgleich.5: Artikel und Herstelleradresse als Variablen, dann die Formel.</summary>
    Private Function HerstellerFormel(artNr As String, formel As String) As Object
        ' The article is positioned first through the "Nr" index with SetKey and GotoKey, then its
        ' fields are registered as variables, then the manufacturer address is looked up by
        ' HstAdrNr and registered too; the formula is evaluated last, when both variable sets
        ' exist.
        BPArtikel.Indices("Nr").Select()
        BPArtikel.SetKey()
        BPARTIKEL_ARTNR.AsString = artNr
        Assert.True(BPArtikel.GotoKey)
        LL_GetVariables_From_BP("ARTIKEL", "ARTIKEL", True, Nothing, False, False)
        BPAdressen.Indices("Nr").Select()
        BPAdressen.SetKey()
        BPAdressen.Fields("AdrNr").AsString = StringNOTDBNull(BPArtikel.Fields("HstAdrNr").Text, "")
        ' For FT-F2 HstAdrNr is empty, so the key is "" and GotoKey finds no address; leer then
        ' carries that into the second LL_GetVariables_From_BP call.
        Dim leer = Not BPAdressen.GotoKey()
        LL_GetVariables_From_BP("ARTIKEL_HSTADRNR_ADRESSEN", "ARTIKEL_HSTADRNR_ADRESSEN", False, Nothing, leer, False)
        Return LL19.LL.EvaluateExpression(formel, True)
    End Function

    <Fact>
    Public Sub Herstellervorgabe_auf_ERP_Artikeln()
        ' FT-F1 points to address FTHST with Suchbeg MUSTERHERSTELLER; FT-F2 has no HstAdrNr, so
        ' the outer if of HerstellerVorgabe gives '<STANDARD>'.
        ErpSaetzeEinspielen("Adressen", <Satz AdrNr="FTHST" Suchbeg="MUSTERHERSTELLER"/>)
        ErpSaetzeEinspielen("Artikel", <Satz ArtNr="FT-F1" Bez1="mit Hersteller" HstAdrNr="FTHST"/>,
                            <Satz ArtNr="FT-F2" Bez1="ohne Hersteller"/>)
        ' The records are inserted before the ERP login, so the session sees them.
        ErpAnmelden(True)
        Assert.Equal("MUSTERHERSTELLER", HerstellerFormel("FT-F1", HerstellerVorgabe))
        Assert.Equal("<STANDARD>", HerstellerFormel("FT-F2", HerstellerVorgabe))
        Assert.Equal("MUSTERHERSTELLER", HerstellerFormel("FT-F1", OemHerstellerVorgabe))
        Assert.Equal("", HerstellerFormel("FT-F2", OemHerstellerVorgabe))
    End Sub

    <Fact>
    Public Sub Land_und_Bezahltvorgaben_auf_Shop_Bestellungen()
        ' Die Spalten wie BPVorgang_Anlegen (mdlBrareNo.7) sie in die Tabelle "asorder" lädt.
        Dim asorder As New DataTable("asorder")
        ' The paid flags are Short columns, so the rows hold numbers for the formulas'
        ' nullsafe(...)=1 comparisons; DBNull is allowed in them.
        asorder.Columns.Add("APORDERS_APPPAID", GetType(Short))
        asorder.Columns.Add("APORDERS_APPROVED", GetType(Short))
        asorder.Columns.Add("ADDRESS_COUNTRY_RE", GetType(String))
        ' Each case holds the row values, the expected country code, the expected locked flag and
        ' the expected lock text. Trace: 1,1,FR gives F, not locked, "bezahlt und geprüft"; 1,0,AT
        ' gives A and locked; 1,DBNull,DE keeps DE and must also count as locked.
        For Each fall In {({1S, 1S, "FR"}, "F", False, "Vorgang ist bezahlt und geprüft."),
                          ({1S, 0S, "AT"}, "A", True, "Vorgang noch nicht bezahlt und noch nicht geprüft"),
                          ({1S, DBNull.Value, "DE"}, "DE", True, "Vorgang noch nicht bezahlt und noch nicht geprüft")}
            asorder.Rows.Clear()
            asorder.Rows.Add(fall.Item1)
            ' The variables are cleared before each case so values registered from the previous
            ' row cannot leak into the next evaluation.
            LL19.LL.Variables.Clear()
            LL19.LL.Variables.AddFromDataRow(asorder.Rows(0))
            Assert.Equal(fall.Item2, LL19.LL.EvaluateExpression(LandVorgabe, False))
            Assert.Equal(fall.Item3, CBool(LL19.LL.EvaluateExpression(GesperrtVorgabe, False)))
            Assert.Equal(fall.Item4, LL19.LL.EvaluateExpression(SperrinfoVorgabe, False))
        Next
    End Sub

End Class
