Imports BpNT
Imports FirebirdSql.Data.FirebirdClient
''' <summary>
''' Die büro+ Datensätze als List &amp; Label Variablen (Name PRÄFIX.FELD, z.B. ARTIKEL.ARTNR) für die
''' Formeln der Feldzuweisungen, und die Feldliste der büro+ Zieltabellen in FELDZUWEISUNGEN.
''' </summary>
Module mdlBP_LL_Felder

    ''' <summary>
    ''' Der Datensatzzeiger zu einem Tabellennamen oder Variablenpräfix, z.B. "LAGER1" und
    ''' "ARTIKEL_LAGER_1" -> BPLager, "HERSTELLERADRESSE" -> BPAdressen; Nothing wenn unbekannt.
    ''' </summary>
    Public Function BPDataSet_zu_Tabellenname(ByVal Tabellenname As String) As AutoDataSet
        Tabellenname = Tabellenname.ToUpper
        If Tabellenname.StartsWith("LAGER") Or Tabellenname.StartsWith("ARTIKEL_LAGER_") Then Return BPLager
        If Tabellenname.StartsWith("MANDANT_ARTAP") Or Tabellenname.StartsWith("ARTIKEL_MANDANT_ARTAP") Then Return BPMandant_ArtAP
        Select Case Tabellenname
            Case "ARTIKEL"
                Return BPArtikel
            Case "ADRESSEN", "ADRESSE", "ARTIKEL_HSTADRNR_ADRESSEN", "HERSTELLERADRESSE"
                Return BPAdressen
            Case "ANSCHRIFTEN", "ANSCHRIFT_RE", "ANSCHRIFT_LI"
                Return BPAnschriften
            Case "ANSPRECHPARTNER", "ANSPRECHPARTNER_RE", "ANSPRECHPARTNER_LI"
                Return BPAnsprechpartner
            Case "BESTELLEINGANG", "ARTIKEL_BESTELLEINGANG"
                Return BPBestelleingang
            Case "MANDANT_UST", "ARTIKEL_STSCHL_MANDANT_UST"
                Return BPMandant_Ust
            Case "ARTIKELLIEFERANTEN", "ARTIKEL_STDLIEFERANT_ADRESSEN"
                Return BPArtikelLieferanten
            Case "WARENGRUPPEN"
                Return BPWarengruppen
            Case "ARTIKELKATEGORIEN"
                Return BPArtikelkategorien
            Case "ARTIKELZUSAETZE"
                Return BPArtikelZusaetze
            Case "DOKUMENTE"
                Return BPDokumente
            Case "VERSANDARCHIV"
                Return BPVersandArchiv
            Case "VORGANG"
                Return BPVorgang
            Case "VORGANGPOSITION"
                Return BPVorgangPosition
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Leerwert passend zum Feldtyp: 0, False, 01.01.2200 oder "".
    ''' </summary>
    Private Function LL_Leerwert(ByVal Feldtyp As String) As Object
        Select Case BPFeldtyp_zu_FBFeldtyp(Feldtyp)
            Case "BOOLEAN"
                Return False
            Case "INTEGER"
                Return 0
            Case "DOUBLE"
                Return 0.0
            Case "DATETIME"
                Return #1/1/2200#
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Feldtyp der Feldzuweisungen (BOOLEAN, INTEGER, DOUBLE, DATETIME, STRING) zu einem büro+
    ''' Feldtyp.
    ''' </summary>
    Public Function BPFeldtyp_zu_FBFeldtyp(ByVal Feldtyp As String) As String
        Feldtyp = StringNOTDBNull(Feldtyp, "").ToUpper
        If Feldtyp.Contains("BOOL") Then Return "BOOLEAN"
        If Feldtyp.Contains("INT") Or Feldtyp.Contains("BYTE") Or Feldtyp.Contains("WORD") Or Feldtyp.Contains("AUTOINC") Then Return "INTEGER"
        If Feldtyp.Contains("FLOAT") Or Feldtyp.Contains("DOUBLE") Or Feldtyp.Contains("CURRENCY") Or Feldtyp.Contains("NUMERIC") Or Feldtyp.Contains("BCD") Then Return "DOUBLE"
        If Feldtyp.Contains("DATE") Or Feldtyp.Contains("TIME") Then Return "DATETIME"
        Return "STRING"
    End Function

    ''' <summary>
    ''' Überträgt den aktuellen Datensatz der Tabelle als Variablen PRÄFIX.FELD nach LL19.LL; bei
    ''' Textfeldern zusätzlich PRÄFIX.FELD_RTF mit dem Rohtext.
    ''' </summary>
    ''' <param name="Tabellenname">z.B. ARTIKEL, LAGER1, MANDANT_ARTAP2 (siehe BPDataSet_zu_Tabellenname)</param>
    ''' <param name="Praefix">Variablenpräfix, z.B. ARTIKEL_LAGER_1</param>
    ''' <param name="VariablenLeeren">True: die bisherigen Variablen werden vorher gelöscht</param>
    ''' <param name="BenoetigteFelder">nur diese Variablen (groß geschrieben, PRÄFIX.FELD); Nothing = alle</param>
    ''' <param name="Leerwerte">True: kein passender Datensatz, die Variablen bekommen Leerwerte</param>
    ''' <param name="MitProtokoll">True: jede Variable wird protokolliert</param>
    Public Sub LL_GetVariables_From_BP(ByVal Tabellenname As String, ByVal Praefix As String, ByVal VariablenLeeren As Boolean, ByVal BenoetigteFelder As List(Of String), ByVal Leerwerte As Boolean, ByVal MitProtokoll As Boolean)
        Dim BPDataSet As AutoDataSet = BPDataSet_zu_Tabellenname(Tabellenname)
        Dim Name As String
        Dim Wert As Object

        If IsNothing(BPDataSet) Then
            Protokoll.WriteErrorEntry("LL_GetVariables_From_BP: Die Tabelle " & Tabellenname & " ist unbekannt oder nicht initialisiert.")
            Exit Sub
        End If
        If VariablenLeeren Then LL19.LL.Variables.Clear()
        Praefix = Praefix.ToUpper

        For Each Feld As AutoField In BPDataSet.Fields
            Name = Praefix & "." & Feld.Name.ToUpper
            If Not IsNothing(BenoetigteFelder) AndAlso Not BenoetigteFelder.Contains(Name) Then Continue For
            Try
                If Not Feld.CanAccess Then Continue For
                If Leerwerte Then
                    Wert = LL_Leerwert(Feld.FieldType)
                Else
                    Wert = Feld.Value
                    If IsDBNull(Wert) Or IsNothing(Wert) Then Wert = LL_Leerwert(Feld.FieldType)
                End If
                If Feld.FieldType.ToUpper = "TEXT" Then
                    LL19.LL.Variables.Add(Name & "_RTF", If(Leerwerte, "", Feld.AsString))
                    If Not Leerwerte Then Wert = Feld.Text
                End If
                LL19.LL.Variables.Add(Name, Wert)
                If MitProtokoll Then Protokoll.WriteEntry("LL-Variable " & Name & " = " & Wert.ToString, 10)
            Catch ex As Exception
                Protokoll.WriteErrorEntry("LL_GetVariables_From_BP: Die Variable " & Name & " kann nicht gesetzt werden: " & ex.Message)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Führt eine Abfrage auf einer der gemeinsamen Verbindungen aus wie die Hilfsfunktionen von
    ''' mdlFBDatenbank: wartet höchstens 500 × 10 ms, bis FB_EXECUTE frei ist, setzt es während der
    ''' Abfrage und gibt es danach (auch nach einem Fehler) wieder frei.
    ''' </summary>
    Public Function FBMitExecuteSperre(Of T)(ByVal Abfrage As Func(Of T)) As T
        Dim Warten As Integer = 0
        While FB_EXECUTE And Warten < 500
            Threading.Thread.Sleep(10)
            Warten += 1
        End While
        FB_EXECUTE = True
        Try
            Return Abfrage()
        Finally
            FB_EXECUTE = False
        End Try
    End Function

    ''' <summary>
    ''' Legt die büro+ Felder, die die Feldzuweisungen benutzen (USEDIDENTIFIERS mit Punkt), als
    ''' LL19.LL Felder mit Leerwert an; LL_GetVariables_From_BP füllt sie beim Einlesen. Ein Feld,
    ''' das die büro+ Tabelle nicht hat, wird nicht angelegt (die Formel meldet es als unbekannt);
    ''' Bezeichner anderer Tabellen (Shop) bekommen Leertext. Feldname "ALLEFELDER" nimmt alle
    ''' Zuweisungen, sonst die zu diesem Zielfeld. Derselbe Feldname wird nur neu aufgebaut, wenn
    ''' Neu gesetzt ist.
    ''' </summary>
    Public Sub LL_Define_Fields(ByVal Feldname As String, ByVal Neu As Boolean)
        Dim SQL As String
        Dim Tabelle As New DataTable
        Dim Definiert As New List(Of String)
        Dim BPDataSet As AutoDataSet
        Dim Wert As Object

        If Not Neu And Feldname = LL_Define_Fields_LastField Then Exit Sub
        LL_Define_Fields_LastField = Feldname
        LL19.LL.Fields.Clear()

        SQL = "Select USEDIDENTIFIERS from Feldzuweisungen where char_length(USEDIDENTIFIERS)>0 and upper(inaktiv)<>'TRUE' and invisible=0"
        If Feldname.ToUpper <> "ALLEFELDER" Then SQL &= " and Feldname=@Feldname"
        Try
            Using Kommando As New FbCommand(SQL, FB_Tabellen)
                Kommando.Parameters.AddWithValue("@Feldname", Feldname)
                Using Adapter As New FbDataAdapter(Kommando)
                    FBMitExecuteSperre(Function() Adapter.Fill(Tabelle))
                End Using
            End Using
        Catch ex As Exception
            Protokoll.WriteErrorEntry("LL_Define_Fields: " & ex.Message)
            Exit Sub
        End Try

        For Each Zeile As DataRow In Tabelle.Rows
            For Each Bezeichner As String In Zeile.Item(0).ToString.ToUpper.Split(","c)
                Bezeichner = Bezeichner.Trim
                If InStr(Bezeichner, ".") = 0 OrElse Definiert.Contains(Bezeichner) Then Continue For
                Definiert.Add(Bezeichner)
                Wert = ""
                Try
                    BPDataSet = BPDataSet_zu_Tabellenname(Left(Bezeichner, InStr(Bezeichner, ".") - 1))
                    If Not IsNothing(BPDataSet) Then Wert = LL_Leerwert(BPDataSet.Fields(Mid(Bezeichner, InStr(Bezeichner, ".") + 1)).FieldType)
                Catch ex As Exception
                    ' Feld, das die büro+ Tabelle nicht hat: nicht anlegen, die Formel meldet es
                    Continue For
                End Try
                LL19.LL.Fields.Add(Bezeichner, Wert)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Trägt die Felder der büro+ Tabellen zu den Zieltabellen (ADRESSE, ANSCHRIFT_RE/_LI,
    ''' ANSPRECHPARTNER_RE/_LI, VORGANG, VORGANGPOSITION) in FELDZUWEISUNGEN ein (UPORDOWN DOWN):
    ''' neue Felder werden angelegt (Feldname in Großbuchstaben, so wie Datenbank_auf_updates_pruefen
    ''' und die Seiten sie suchen), vorhandene wieder sichtbar, nicht mehr vorhandene unsichtbar.
    ''' False, wenn eine Zieltabelle unbekannt ist.
    ''' </summary>
    Public Function Feldzuweisungsliste_BP_aktualisieren(ByVal Zieltabellen As List(Of String), ByVal Quelltabelle As String) As Boolean
        Dim BPDataSet As AutoDataSet
        Dim Feldnamen As New List(Of String)
        Dim Kommando As FbCommand
        Dim ID As Long
        Dim Vorhanden As New DataTable

        For Each Zieltabelle As String In Zieltabellen
            BPDataSet = BPDataSet_zu_Tabellenname(Zieltabelle)
            If IsNothing(BPDataSet) Then
                Meldung = "Zur Zieltabelle " & Zieltabelle & " gibt es keine " & BPProgrammversion & " Tabelle - die Feldliste kann nicht aktualisiert werden."
                Protokoll.WriteErrorEntry(Meldung)
                MessageBox.Show(Meldung)
                Return False
            End If
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            Feldnamen.Clear()
            For Each Feld As AutoField In BPDataSet.Fields
                If Not Feld.CanAccess Then Continue For
                Feldnamen.Add(Feld.Name.ToUpper)
                Kommando = New FbCommand("Select ID from Feldzuweisungen where upper(Feldname)=@Feldname and Zieltabelle=@Zieltabelle;", FB_Tabellen)
                Kommando.Parameters.AddWithValue("@Feldname", Feld.Name.ToUpper)
                Kommando.Parameters.AddWithValue("@Zieltabelle", Zieltabelle)
                ID = LongNotDBnull(FBMitExecuteSperre(Function() Kommando.ExecuteScalar()), 0)
                Kommando.Dispose()
                If ID = 0 Then
                    Kommando = New FbCommand("Insert into FELDZUWEISUNGEN (Feldname, Feldtyp, Feldbeschreibung, Quelltabelle, Zieltabelle, Feldlaenge, Feldzuweisung, " &
                        "Vorgabe, FeldNoUpdate, HTML, HTML_Schriftart, Pflicht, UpOrDown, Inaktiv, Invisible) values " &
                        "(@Feldname, @Feldtyp, @Feldbeschreibung, @Quelltabelle, @Zieltabelle, @Feldlaenge, '', '', 'False', 'False', 'False', 'False', 'DOWN', 'False', 0);")
                    Kommando.Parameters.AddWithValue("@Feldname", Feld.Name.ToUpper)
                    Kommando.Parameters.AddWithValue("@Zieltabelle", Zieltabelle)
                    Kommando.Parameters.AddWithValue("@Quelltabelle", Quelltabelle.ToUpper)
                    Kommando.Parameters.AddWithValue("@Feldlaenge", Feld.FieldInfo.Size)
                Else
                    Kommando = New FbCommand("Update Feldzuweisungen set Invisible=0, Feldtyp=@Feldtyp, Feldbeschreibung=@Feldbeschreibung where ID=@ID;")
                    Kommando.Parameters.AddWithValue("@ID", ID)
                End If
                Kommando.Parameters.AddWithValue("@Feldtyp", BPFeldtyp_zu_FBFeldtyp(Feld.FieldType))
                Kommando.Parameters.AddWithValue("@Feldbeschreibung", StringNOTDBNull(Feld.Info, ""))
                FBExecuteQueryWithParameter(Kommando)
            Next

            ' Felder, die es in büro+ nicht mehr gibt, ausblenden (eigene ASCF_ Felder bleiben).
            Vorhanden.Clear()
            Kommando = New FbCommand("Select ID, Feldname from Feldzuweisungen where Zieltabelle=@Zieltabelle and Invisible=0;", FB_Tabellen)
            Kommando.Parameters.AddWithValue("@Zieltabelle", Zieltabelle)
            Using Adapter As New FbDataAdapter(Kommando)
                FBMitExecuteSperre(Function() Adapter.Fill(Vorhanden))
            End Using
            Kommando.Dispose()
            For Each Zeile As DataRow In Vorhanden.Rows
                If Zeile.Item("Feldname").ToString.ToUpper.StartsWith("ASCF_") Or Feldnamen.Contains(Zeile.Item("Feldname").ToString.ToUpper) Then Continue For
                Kommando = New FbCommand("Update Feldzuweisungen set Invisible=1 where ID=@ID;")
                Kommando.Parameters.AddWithValue("@ID", Zeile.Item("ID"))
                FBExecuteQueryWithParameter(Kommando)
                Protokoll.WriteEntry("Die Feldzuweisung für " & Zeile.Item("Feldname").ToString & ", aus Zieltabelle: " & Zieltabelle & " wurde unsichtbar gemacht.", 999)
            Next
        Next
        Windows.Forms.Cursor.Current = Cursors.Default
        Return True
    End Function

End Module
