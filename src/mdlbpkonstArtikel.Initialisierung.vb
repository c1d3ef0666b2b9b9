' Opens the article table through the host application's dataset API and keeps field handles and
' counts in module-level variables. It also offers helpers that read or change the current article
' record. BPArtikel_Initialisieren must run first. It creates the BPArtikel dataset, selects the
' Nr index, loads the Sel fields, counts the enabled variants, prices, images and descriptions,
' and binds the field handles. BPTabelleInitialisiert is a shared registry of finished steps, so a
' repeated call returns early. The later helpers read whatever record BPArtikel currently points
' at, and they move the cursors of BPArtikel, the Mandant datasets and BPLager.
Partial Module mdlbpkonstArtikel
#Region "Artikel"
    ''' <summary>
    ''' Filled by BPSelFeldArtikelLaden. The key is the number after "Sel" in a field name, and the
    ''' value is a BPSelFeld entry. When two names give the same number, the first one added stays.
    ''' </summary>
    Public BPSelFeldArtikel As SortedList
#Region "Artikel allgemeine Felder"
    ''' <summary>
    ''' Set during initialisation from the application variable for the count of used MA. Only a
    ''' count of exactly 1 gives False.
    ''' </summary>
    Public BPArtikelKategorie_Fixe_Zuordnung As Boolean
    Public BPARTIKEL_ARTIKELART As BpNT.AutoField
    Public BPARTIKEL_ARTNR As BpNT.AutoField
    Public BPARTIKEL_EINH As BpNT.AutoField
    Public BPARTIKEL_KUBEZ1 As BpNT.AutoField
    Public BPARTIKEL_STSCHL As BpNT.AutoField
    Public BPARTIKEL_AUCWEBKZ As BpNT.AutoField
    Public BPARTIKEL_AUCWEBID As BpNT.AutoField
    Public BPARTIKEL_LTZAEND As BpNT.AutoField
    Public BPARTIKEL_ERSTBZR As BpNT.AutoField
#End Region

    ''' <summary>
    ''' With On Error Resume Next, a missing field does not stop the routine. That handle keeps its
    ''' earlier value (Nothing if it was never set), and the next assignment still runs.
    ''' </summary>
    Public Sub BPKonstArtikel_init()
        On Error Resume Next
        BPARTIKEL_ARTIKELART = BPArtikel.Fields("Artikelart")
        BPARTIKEL_ARTNR = BPArtikel.Fields("ArtNr")
        BPARTIKEL_EINH = BPArtikel.Fields("EinH")
        BPARTIKEL_KUBEZ1 = BPArtikel.Fields("KUBEZ1")
        BPARTIKEL_STSCHL = BPArtikel.Fields("STSCHL")
        BPARTIKEL_AUCWEBKZ = BPArtikel.Fields("AucWebKz")
        BPARTIKEL_AUCWEBID = BPArtikel.Fields("AucWebID")
        BPARTIKEL_LTZAEND = BPArtikel.Fields("LtzAend")
        BPARTIKEL_ERSTBZR = BPArtikel.Fields("ErstBzr")
    End Sub

    Public Function BPArtikel_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        ' Once "ARTIKEL" is registered, every later call returns here. The MitInit binding and the
        ' FTP dataset are then not revisited.
        If BPTabelleInitialisiert.Contains("ARTIKEL") Then
            'Mit TRUE zurückgeben, da oObjekte schon erstellt sind.
            Return True
        End If
        'BPVorgangskopf kann Initialisiert werden.
        Try
            ' On failure nothing is registered, so a later call tries again. The caller gets False
            ' after the log entry and the critical message box.
            BPArtikel = BPapp.DataSetInfos.Item("Artikel").CreateDataSet
        Catch Err As Exception
            Meldung = "Fehler beim Versuch die Tabelle Artikel zu initialisieren." & vbNewLine
            Meldung = Meldung & Err.Message
            Protokoll.WriteEntry("BPArtikel_Initialisieren: " & Meldung, 999)
            MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
            Return False
        End Try

        ' Registered before the remaining setup. If a later step throws, the table still counts as
        ' initialised and later calls skip the setup.
        BPTabelleInitialisiert.Add("ARTIKEL")
        Dim anzBPMA As Integer

        'Index auf Nr setzen
        BPArtikel.Indices("Nr").Select()
        ' Puts the cursor on the first record in Nr order, so the field handles refer to a real
        ' record.
        BPArtikel.First()
        BPArtikel.AutoSetSatzDatum = True

        ' Must come after CreateDataSet, because it walks BPArtikel.Fields.
        BPSelFeldArtikelLaden()

        ' Freigeschaltete Variantenausprägungen (Felder VgbAusPVar1..10) und Preisgruppen (Vk1..30,
        ' so weit die Voraussetzungsprüfung sucht), Artikelbilder und Artikelbezeichnungen.
        BPAnzahl_freigeschalteter_Artikelvarianten = BPArtikel_Feldanzahl("VgbAusPVar", 10)
        ' Counts only an unbroken run from Vk1 upward. For example, with Vk1 to Vk5 present the
        ' result is 5, even if Vk7 exists.
        BPAnzahl_freigeschalteter_Preise = BPArtikel_Feldanzahl("Vk", 30)
        BPAnzahl_freigeschalteter_Artikelbilder = BPAnzahl_Artikelbilder()
        BPAnzahl_freigeschalteter_Artikelbezeichnungen = BPAnzahl_Artikelbezeichnungen()

        Try
            BPSpecialObjectsoAppObject = BPapp.GetSpecialObject(BpNT.SpecialObjects.soAppObject)
            ' If the application object or the variable cannot be read, the count falls back to 0.
            anzBPMA = BPSpecialObjectsoAppObject.GetAppVar(BpNT.AppVariablen.Var6_AnzahlVerwendeterMA)

        Catch ex As Exception
            anzBPMA = 0
        End Try
        ' Example: a value of 1 gives False. A value of 3, or 0 after a failed read, gives True.
        If anzBPMA = 1 Then
            BPArtikelKategorie_Fixe_Zuordnung = False
        Else
            BPArtikelKategorie_Fixe_Zuordnung = True
        End If


        'Optionale Initialisierung:
        If MitInit And Not BPTabelleInitialisiert.Contains("ARTIKEL_INIT") Then
            'Mit Initialisierung
            BPKonstArtikel_init()
            ' The separate "ARTIKEL_INIT" flag means the full binding in BPKonstArtikel_init is
            ' done at most once.
            BPTabelleInitialisiert.Add("ARTIKEL_INIT")
        Else
            'Ohne Initialisierung:
            Try
                ' Without the full init, only ArtNr, STSCHL, EinH, Artikelart and KUBEZ1 are
                ' bound. AucWebKz, AucWebID, LtzAend and ErstBzr stay unset. Each field has its
                ' own Try, so one missing field does not stop the others.
                BPARTIKEL_ARTNR = BPArtikel.Fields("ArtNR")
            Catch ex As Exception
                Protokoll.WriteErrorEntry("Fehler beim setzen vom Feld BPARTIKEL_ARTNR" & ex.Message)
            End Try
            Try
                BPARTIKEL_STSCHL = BPArtikel.Fields("STSCHL")
            Catch ex As Exception
                Protokoll.WriteErrorEntry("Fehler beim setzen vom Feld BPARTIKEL_STSCHL" & ex.Message)
            End Try
            Try
                BPARTIKEL_EINH = BPArtikel.Fields("EinH")
            Catch ex As Exception
                Protokoll.WriteErrorEntry("Fehler beim setzen vom Feld BPARTIKEL_EINH" & ex.Message)
            End Try

            Try
                BPARTIKEL_ARTIKELART = BPArtikel.Fields("Artikelart")
            Catch ex As Exception
                Protokoll.WriteErrorEntry("Fehler beim setzen vom Feld BPARTIKEL_ARTIKELART" & ex.Message)
            End Try

            Try
                ' A missing KUBEZ1 is ignored without a log entry.
                BPARTIKEL_KUBEZ1 = BPArtikel.Fields("KUBEZ1")
            Catch ex As Exception
            End Try
        End If
        'Ende Optionale Initialisierung.
        'Initialisierung Artikel FTP
        If BPTabelleInitialisiert.Contains("ARTIKELFTP") Then
            Return True
        Else
            Try
                ' A second dataset on the same Artikel table, so its cursor is independent of
                ' BPArtikel. If creation fails, BPArtikelFTP stays Nothing and is not registered,
                ' yet the function still returns True.
                BPArtikelFTP = BPapp.DataSetInfos.Item("Artikel").CreateDataSet
                BPTabelleInitialisiert.Add("ARTIKELFTP")
            Catch ex As Exception
                BPArtikelFTP = Nothing
            End Try
        End If
        'Ende Initialisierung Artikel FTP
        Return True
    End Function

    ''' <summary>So viele Felder Praefix1, Praefix2, ... (höchstens Bis) hat die Tabelle Artikel, ohne Lücke.</summary>
    Private Function BPArtikel_Feldanzahl(ByVal Praefix As String, ByVal Bis As Integer) As Integer
        ' Probes Praefix1 up to PraefixBis and stops at the first field that is Nothing or throws.
        ' If Praefix1 is missing or Bis is 0, the result is 0.
        Dim Anzahl As Integer = 0
        For i As Integer = 1 To Bis
            Try
                If BPArtikel.Fields(Praefix & i.ToString) Is Nothing Then Exit For
                Anzahl = i
            Catch ex As Exception
                Exit For
            End Try
        Next
        Return Anzahl
    End Function

    Function BPAnzahl_Artikelbilder() As Integer
        Dim FBILD As BpNT.AutoField
        Try
            BPSpecialObjectsoAppObject = BPapp.GetSpecialObject(BpNT.SpecialObjects.soAppObject)
            ' The application variable is the main source. The field probing below runs only if
            ' this read throws.
            BPAnzahl_Artikelbilder = BPSpecialObjectsoAppObject.GetAppVar(BpNT.AppVariablen.Var3_AnzahlArtikelbilder)
        Catch ex As Exception
            Protokoll.WriteEntryProcedure("Die Anzahl an Bildern konnte über die internen Funktionen nicht ermittelt werden - nun wird iterativ geprüft.", 999)
            ' The fallback probes Bild2 to Bild20 and stores the count in the module variable
            ' BPAnzahl_freigeschalteter_Artikelbilder. Example: Bild2 and Bild3 readable, Bild4
            ' throws, gives 3. If Bild2 already throws, the result is whatever that variable held
            ' before. Only an exception ends the loop, so a field returned as Nothing still
            ' counts.
            For i As Integer = 2 To 20
                Try
                    FBILD = BPArtikel.Fields("Bild" & i.ToString)
                    BPAnzahl_freigeschalteter_Artikelbilder = i
                Catch ex2 As Exception
                    Meldung = "auf das " & i.ToString & ". Artikelbild konnte nicht mehr zugegriffen werden - somit sind es: " & BPAnzahl_freigeschalteter_Artikelbilder.ToString & " Artikelbilder."
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    Exit For
                End Try
            Next
            BPAnzahl_Artikelbilder = BPAnzahl_freigeschalteter_Artikelbilder
        End Try
    End Function

    Function BPAnzahl_Artikelbezeichnungen() As Integer
        Dim anzBPArtBez As Integer = 0
        Try
            BPSpecialObjectsoAppObject = BPapp.GetSpecialObject(BpNT.SpecialObjects.soAppObject)
            anzBPArtBez = BPSpecialObjectsoAppObject.GetAppVar(BpNT.AppVariablen.Var4_AnzahlArtikelbezeichnungen)
        Catch ex As Exception
            Dim InitString As String
            Protokoll.WriteEntryProcedure("Die Anzahl an Artikelbezeichnungen konnte über die internen Funktionen nicht ermittelt werden - nun wird iterativ geprüft.", 999)
            ' As a fallback, the count starts at 0 and rises by one for each readable Bez field,
            ' with at most 20 probes.
            For i As Integer = 1 To 20
                Try
                    ' Reading .Text makes a missing field fail here. A Nothing field also throws
                    ' at this point. Example: Bez1 to Bez3 readable, Bez4 fails, gives 3.
                    InitString = BPArtikel.Fields("Bez" & i.ToString).Text
                    anzBPArtBez += 1
                Catch ex2 As Exception
                    Meldung = "auf die " & i.ToString & ". Artikelbezeichnung konnte nicht mehr zugegriffen werden - somit sind es: " & anzBPArtBez.ToString & " Artikelbezeichnungen."
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    Exit For
                End Try
            Next
        End Try
        Return anzBPArtBez
    End Function

    ''' <summary>
    ''' Walks every field of BPArtikel. It keeps only names that start with "SEL" in any letter case
    ''' and whose FieldType is not the access-denied marker.
    ''' </summary>
    Public Sub BPSelFeldArtikelLaden()
        'Vorbereitet für Unterr-Suchbegriff!
        Dim i As Integer
        Dim BPAppField As BpNT.AutoField
        For Each BPAppField In BPArtikel.Fields
            Try
                If BPAppField.Name.ToUpper.StartsWith("SEL") Then
                    If BPAppField.FieldType.ToLower <> "(zugriff verwährt!)" Then
                        ' Val takes the number after the first three characters. Example: "Sel12"
                        ' gives key 12, while "SelX" gives 0. Mid keeps the raw suffix as
                        ' SelNumber.
                        i = Val(Mid(BPAppField.Name, 4))
                        ' BPSelFeld is one module-level variable, filled again on each pass before
                        ' it is added.
                        BPSelFeld.Fieldinfo = BPAppField.Info
                        BPSelFeld.SelNumber = Mid(BPAppField.Name, 4)
                        BPSelFeld.Fieldtype = BPAppField.FieldType
                        Try
                            ' A duplicate key throws. The empty Catch then keeps the entry already
                            ' stored for that number.
                            BPSelFeldArtikel.Add(i, BPSelFeld)
                        Catch ex As Exception
                            'Nur Hinzufügen.
                        End Try
                    End If
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Finds the Nr of the ArtAP record whose Bez matches exactly, using the Bez index. If no
    ''' record matches, the result is 1. If the match has a null Nr, the result is 0. The cursors of
    ''' BPMandant and BPMandant_ArtAP are left moved.
    ''' </summary>
    Public Function BPGetAusprägungNR_from_Bez(ByVal Bez As String) As Integer
        BPMandant.First()
        BPMandant_ArtAP.First()
        BPMandant_ArtAP.Indices("Bez").Select()
        ' SetKey, then assigning the key field, then GotoKey is the key-search sequence this
        ' dataset API uses. It appears the same way in the other lookups here.
        BPMandant_ArtAP.SetKey()
        BPMandant_ArtAP.Fields("Bez").AsString = Bez
        If BPMandant_ArtAP.GotoKey = True Then
            BPGetAusprägungNR_from_Bez = IntegerNotDBNull(BPMandant_ArtAP.Fields("Nr").Value, 0)
        Else
            BPGetAusprägungNR_from_Bez = 1
        End If
    End Function

#Region "Diverses"

    ''' <summary>
    ''' Creates a temporary article, posts it, and reads back the LTZAEND timestamp written on the
    ''' server side, then deletes the article. Every failure path returns the local Now instead.
    ''' </summary>
    Public Function BPUhrzeitCheck() As Date
        'Legt einen Testartikel an um zu sehen, welche Uhrzeit auf dem BP Rechner vorliegt.
        Dim RandomNr As New System.Random
        Dim TestArtNr As String
        Dim LTZAEND As Date
        Dim I As Integer
        Dim TestFehler As Boolean
        Dim freiArtikelNr As Boolean
        TestArtNr = ""
        I = 0
        freiArtikelNr = True
        'Quick-Fix: Prüfung auf Existenz eines Testartikels, sonst evtl. exceptions vom IFRAME     
        TestFehler = False
        BPArtikel.Indices("Nr").Select()
        ' Tries up to 1000 random numbers from "SC30000" to "SC31999" (Next excludes its upper
        ' bound). It stops at the first number that has no article yet.
        While freiArtikelNr = True And I < 1000
            Dim randomZahlLong As Long = RandomNr.Next(30000, 32000)
            TestArtNr = "SC" & randomZahlLong.ToString
            BPArtikel.SetKey()
            BPARTIKEL_ARTNR.AsString = TestArtNr
            If BPArtikel.GotoKey Then
                I += 1
            Else
                freiArtikelNr = False
            End If
        End While
        ' All 1000 tries hit existing articles, so no test record is created.
        If freiArtikelNr = True And I = 1000 Then
            Return Now
        End If

        ' BPArtikel_Append is treated as successful only when it returns an empty string.
        If BPArtikel_Append() <> "" Then
            Return Now
        End If
        BPARTIKEL_ARTNR.Text = TestArtNr
        BPArtikel.Fields("Bez1").Text = "TESTARTIKEL VON DER COM APPLIKATION UM DIE UHRZEIT VOM SERVER ZU TESTEN."
        Try
            BPArtikel.Post()
        Catch ex As Exception
            Meldung = "Beim Anlegen eines Testartikels im " & BPProgrammversion & " gab es einen Fehler: " & ex.Message
            Protokoll.WriteErrorEntry("BPUhrzeitCheck: " & Meldung)
            Try
                ' Cancel discards the unposted record, so the failed test article is not left in
                ' insert state.
                BPArtikel.Cancel()
            Catch ex2 As Exception
            End Try
            Return Now
        End Try
        Try
            ' A null LTZAEND becomes 1/1/1900. Without an error flag, that date is returned as the
            ' result.
            LTZAEND = DateNOTDBNull(BPArtikel.Fields("LTZAEND").Value, #1/1/1900#)
        Catch ex As Exception
            Meldung = "Beim Auslesen des letzten Änderungsdatum von einem Testartikel ist ein Fehler aufgetreten:" & vbNewLine
            Meldung = Meldung & "ist evtl. die Einstellung: 'Unterstützung für die Suche und Sortierung nach letzter Datensatzänderung' über den DBManager nicht freigeschaltet? " & vbNewLine & ex.Message
            Protokoll.WriteErrorEntry("BPUhrzeitCheck: " & Meldung)
            TestFehler = True
        End Try
        ' Delete runs only after a successful Edit. If Edit fails, the test article stays and Now
        ' is returned. Errors from Delete are ignored, so LTZAEND is still returned even if the
        ' record remains.
        If BPArtikel_Edit() <> "" Then
            TestFehler = True
        Else
            Try
                BPArtikel.Delete()
            Catch ex As Exception
            End Try
        End If

        If TestFehler Then
            Return Now
        Else
            Return LTZAEND
        End If
    End Function

#End Region
    Public Function BPSuchbegriffARTIKEL(ByVal Suchbegriff As String) As String
        Dim sr2 As String
        Suchbegriff = UCase(Suchbegriff)
        ' The valid characters of the Suchbeg field are fetched once and cached in a module
        ' variable. While the cache is empty, it is fetched again on every call.
        If BPValidChars_Artikel_Suchbeg = "" Then
            BPValidChars_Artikel_Suchbeg = BPArtikel.Fields("Suchbeg").FieldInfo.ValidChars
        End If
        For i As Integer = 1 To Len(Suchbegriff)
            sr2 = Mid(Suchbegriff, i, 1)
            ' Every occurrence of an invalid character is replaced with "-". Example: if "!" is
            ' not valid, "AB!C" becomes "AB-C" before the Replacestr call.
            If InStr(BPValidChars_Artikel_Suchbeg, sr2) = 0 Then
                Suchbegriff = Suchbegriff.Replace(sr2, "-")
            End If
        Next
        Suchbegriff = Replacestr(Suchbegriff, "-", "")
        Return Suchbegriff
    End Function

#End Region
    ''' <summary>
    ''' Works on the record BPArtikel currently points at. BPArtnr is used only for messages and for
    ''' the customer-stock lookup, so the caller must position BPArtikel on that article first.
    ''' </summary>
    Public Function BPGetVerfuegbareMenge(ByVal BPArtnr As String, Optional ByVal KundenlagerEinbeziehen As Boolean = True) As Double
        Dim BPEinh As String
        Dim einhMengenfaktor As Double
        Dim verfMenge As Double = 0
        BPEinh = ""
        Meldung = ""
        Protokoll.WriteEntry("Verfügbare Menge: Artikelart: " & IntegerNotDBNull(BPARTIKEL_ARTIKELART.Value, 0).ToString, 10)
        Protokoll.WriteEntry("Verfügbare Menge: Fertigungsartikel: " & IntegerNotDBNull(BPArtikel.Fields("FertArtKz").Value, 0).ToString, 10)
        Protokoll.WriteEntry("Verfügbare Menge: SLiVerfMge: " & DoubleNOTDBNull(BPArtikel.Fields("SLiVerfMge").Value, 0).ToString, 10)
        Protokoll.WriteEntry("Verfügbare Menge: VerfMge: " & DoubleNOTDBNull(BPArtikel.Fields("VerfMge").Value, 0).ToString, 10)
        Protokoll.WriteEntry("Verfügbare Menge: Einheit: " & StringNOTDBNull(BPARTIKEL_EINH.Text, "").ToString, 10)
        ' The field reads that compute the quantity run inside SyncLock on BPArtikel. The log
        ' lines above run outside the lock.
        SyncLock BPArtikel
            ' Artikelart 1 with FertArtKz 0 counts as a bill-of-materials article and uses the SLi
            ' quantities. Every other article uses VerfMge.
            If IntegerNotDBNull(BPARTIKEL_ARTIKELART.Value, 0) = 1 And IntegerNotDBNull(BPArtikel.Fields("FertArtKz").Value, 0) = 0 Then
                Meldung = "Bestandsprüfung: Der Artikel " & BPArtnr & " ist ein Stücklistenartikel."
                If KundenlagerEinbeziehen Then
                    Meldung = Meldung & vbNewLine & "Kundenlager einbeziehen."
                    verfMenge = DoubleNOTDBNull(BPArtikel.Fields("SLiVerfMge").Value, 0) - DoubleNOTDBNull(BPArtikel.Fields("SLiKBstLDMge").Value, 0)
                    If DoubleNOTDBNull(BPArtikel.Fields("SLiVerfMge").Value, 0) = 0 Then
                        Meldung = Meldung & vbNewLine & "Kein Lagerbestand für den Artikel: " & BPArtnr & " gefunden. Sind evtl. die Lager der Stücklistenartikel unterschiedlich?"
                    End If
                Else
                    Meldung = Meldung & vbNewLine & "Kundenlager nicht einbeziehen."
                    verfMenge = DoubleNOTDBNull(BPArtikel.Fields("SLiVerfMge").Value, 0)
                End If
                Meldung = Meldung & vbNewLine & "Verfügbar: " & verfMenge.ToString
            Else
                'kein stücklistenartikel:
                Meldung = "Bestandsprüfung: Der Artikel " & BPArtnr & " ist kein Stücklistenartikel. Direkt verfügbare Menge: " & DoubleNOTDBNull(BPArtikel.Fields("VerfMge").Value, 0).ToString
                If KundenlagerEinbeziehen Then
                    Meldung = Meldung & vbNewLine & "Kundenlager einbeziehen."
                    ' Example: VerfMge 100 with 30 in customer stores gives 70. With a unit factor
                    ' of 10, the final result is 7.
                    verfMenge = DoubleNOTDBNull(BPArtikel.Fields("VerfMge").Value, 0) - BPGetMengeInKundenLagern(BPArtnr)
                Else
                    Meldung = Meldung & vbNewLine & "Kundenlager nicht einbeziehen."
                    verfMenge = DoubleNOTDBNull(BPArtikel.Fields("VerfMge").Value, 0)
                End If
            End If
            Meldung = Meldung & vbNewLine & "Verfügbar: " & verfMenge.ToString
            Protokoll.WriteEntry("BPGetVerfuegbareMenge: " & Meldung, 999)
        End SyncLock

        SyncLock BPArtikel
            BPEinh = StringNOTDBNull(BPARTIKEL_EINH.Text, "")
        End SyncLock

        If BPEinh <> "" Then
            'Bestand teilen durch den Mengenfaktor, da die Verfügbaren Mengen auf die Grundeinheit zurückgerechnet sind.
            'bei Fertigungsartikeln ist das auch so. Nur bei den Stücklistenartikeln nicht.
            'Es wird eine ebene tiefergebohrt und werden dort die mengen zurückgerechnet.
            If IsNothing(BPMandant_Einh_Mengenfaktor_Hash) Then
                BPMandant_Einh_MengenfaktorHash_Einlesen()
            End If
            If BPMandant_Einh_Mengenfaktor_Hash.Count = 0 And BPMandant_Einh.RecordCount > 0 Then
                BPMandant_Einh_MengenfaktorHash_Einlesen()
            End If

            Try
                ' If the lookup throws, the factor falls back to 1, so the quantity is returned
                ' undivided.
                einhMengenfaktor = CDbl(BPMandant_Einh_Mengenfaktor_Hash(BPEinh))
            Catch ex As Exception
                Meldung = "Mengenteiler kann für die Einheit: " & BPEinh & " nicht gefunden werden. 1 wird angenommen."
                Protokoll.WriteEntry("BPGetVerfuegbareMenge: " & Meldung, 999)
                einhMengenfaktor = 1
            End Try
            ' A factor of 0 is also replaced by 1, so the division below never divides by zero.
            If einhMengenfaktor = 0 Then
                Meldung = "Bei der Einheit: " & BPEinh & " ist ein Mengenteiler von 0 hinterlegt - das darf nicht sein!"
                Protokoll.WriteErrorEntry("BPGetVerfuegbareMenge: " & Meldung)
                einhMengenfaktor = 1
            End If
            Try

                verfMenge = verfMenge / einhMengenfaktor
            Catch ex As Exception
                verfMenge = 0
                Meldung = "Verfügbare Menge: " & verfMenge & "  /  Mengenteiler: " & einhMengenfaktor
                Protokoll.WriteEntry("BPGetVerfuegbareMenge: " & Meldung, 999)
            End Try
        Else
            ' With no unit, no division takes place and the undivided quantity is returned.
            Meldung = "Beim Artikel: " & BPArtnr & " ist keine Einheit hinterlegt!"
            Protokoll.WriteErrorEntry("BPGetVerfuegbareMenge: " & Meldung)
        End If

        If Not IsNumeric(verfMenge) Then
            Meldung = "Die Abfrage der verfügbaren Menge erzeugte einen Fehler: " & verfMenge.ToString
            Protokoll.WriteErrorEntry("BPGetVerfuegbareMenge: " & Meldung)
            verfMenge = 0
        Else
            Meldung = "Verfügbare Menge: " & verfMenge.ToString
            Protokoll.WriteEntry("BPGetVerfuegbareMenge: " & Meldung, 999)
        End If
        Return verfMenge
    End Function

    ''' <summary>
    ''' Summe der Menge (Mge) des Artikels in den Kundenlagern, d.h. den Lagern aus Mandant_LagS mit
    ''' gesetztem KdLagKz. Verschiebt BPLager.
    ''' </summary>
    Public Function BPGetMengeInKundenLagern(ByVal BPArtnr As String) As Double
        Dim Menge As Double = 0
        Try
            ' Walks every row of Mandant_LagS and leaves its cursor at Eof. Only rows with KdLagKz
            ' true are looked up.
            BPMandant_Lags.First()
            Do Until BPMandant_Lags.Eof
                If BooleanNotDBnull(BPMandant_Lags.Fields("KdLagKz").Value, False) Then
                    BPLager.Indices("LagNr").Select()
                    BPLager.SetKey()
                    ' Both key parts, LagNr and ArtNr, are set before GotoKey. A store with no
                    ' entry for the article adds nothing. Example: two customer stores with 5 and
                    ' 12 give 17.
                    BPLager_LagNR.AsString = BPMandant_Lags.Fields("LagNr").Text
                    BPLager_ArtNR.AsString = BPArtnr
                    If BPLager.GotoKey() Then Menge += DoubleNOTDBNull(BPLager.Fields("Mge").Value, 0)
                End If
                BPMandant_Lags.Next()
            Loop
        Catch ex As Exception
            ' An exception part way through is only logged, and the partial sum collected so far
            ' is returned.
            Protokoll.WriteErrorEntry("BPGetMengeInKundenLagern: " & ex.Message)
        End Try
        Return Menge
    End Function

End Module
