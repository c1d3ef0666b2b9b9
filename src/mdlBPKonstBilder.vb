Module mdlBPKonstBilder

    ' BilderDB -------------------------------------------------------------
    Public BPBilder As BpNT.AutoDataSet, BPBilderFTP As BpNT.AutoDataSet
    Public BPBilderimage As BpNT.AutoImage, BPArtikelImage As BpNT.AutoImage
    ''' <summary>
    ''' Holds one entry for each SEL column of the Bilder table, keyed by the number after the "SEL"
    ''' prefix. BPSelFeldBilderLaden clears and refills it. The New here means it is never Nothing,
    ''' even before the first load.
    ''' </summary>
    Public BPSelFeldBilder As New SortedList
    ''' <summary>
    ''' These handles stay Nothing until BPKonstBilder_init runs, and that happens only through
    ''' BPbilder_initialisieren with MitInit True. Code that reads them earlier gets Nothing.
    ''' </summary>
    Public BPBilder_BldNr As BpNT.AutoField = Nothing
    Public BPBilder_Bild As BpNT.AutoField = Nothing
    Public BPBilder_Suchbeg As BpNT.AutoField = Nothing
    Public BPBilder_Bez As BpNT.AutoField = Nothing
    Public BPBilder_Info As BpNT.AutoField = Nothing

    ''' <summary>
    ''' Binds the module's field handles to the columns of the current BPBilder data set, so
    ''' BPBilder must already have been created by BPbilder_initialisieren.
    ''' </summary>
    Public Sub BPKonstBilder_init()
        ' Because errors are resumed, a column that cannot be found does not stop the routine. The
        ' failing assignment is skipped, that handle keeps its previous value (Nothing on a first
        ' run), and the remaining columns are still bound.
        On Error Resume Next
        BPBilder_BldNr = BPBilder.Fields("BldNr")
        BPBilder_Bild = BPBilder.Fields("Bild")
        BPBilder_Suchbeg = BPBilder.Fields("suchbeg")
        BPBilder_Bez = BPBilder.Fields("Bez")
        BPBilder_Info = BPBilder.Fields("Info")
    End Sub

    ''' <summary>
    ''' Prepares the Bilder data sets once per session and returns False only when the main data set
    ''' cannot be created. Each step is guarded by a marker string in
    ''' mdlBPNext.BPTabelleInitialisiert ("BILDER", "BILDER_INIT", "BILDERFTP"). Repeated calls
    ''' therefore skip finished steps, and a step whose marker was not written is tried again on the
    ''' next call.
    ''' </summary>
    Public Function BPbilder_initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        ' The Then branch is empty on purpose: when the marker is present the data set already
        ' exists and creation is skipped.
        If mdlBPNext.BPTabelleInitialisiert.Contains("BILDER") = True Then
        Else
            Try
                ' If creation fails, the message is logged and shown and False is returned before
                ' any marker is added. Neither BPBilder nor the SEL list then counts as
                ' initialised, so the next call starts over.
                BPBilder = mdlBPNext.BPapp.DataSetInfos.Item("Bilder").CreateDataSet()
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Bilder zu initialisieren." & vbCrLf
                Meldung += ex.Message
                Protokoll.WriteEntry("BPbilder_initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & mdlBPNext.BPProgrammversion)
                Return False
            End Try
            ' The cursor is set to the first record and the SEL list is loaded only after creation
            ' succeeded, because BPSelFeldBilderLaden walks BPBilder.Fields and needs the data
            ' set.
            BPBilder.First()
            BPSelFeldBilderLaden()
            ' The marker is written last, after the data set, the cursor and the SEL list are
            ' ready.
            mdlBPNext.BPTabelleInitialisiert.Add("BILDER")
        End If
        ' Field binding is a separate step. A first call with MitInit False creates the data set
        ' but leaves the BPBilder_ handles Nothing. A later call with True binds them once, even
        ' though "BILDER" is already marked.
        If (MitInit = True) And (mdlBPNext.BPTabelleInitialisiert.Contains("BILDER_INIT") = False) Then
            BPKonstBilder_init()
            mdlBPNext.BPTabelleInitialisiert.Add("BILDER_INIT")
        End If
        If mdlBPNext.BPTabelleInitialisiert.Contains("BILDERFTP") = True Then
        Else
            Try
                ' A second dataset on the same Bilder table gives the queue path in
                ' BPBild_extrahieren its own cursor, so resolving a link there does not move
                ' BPBilder. If creation fails it stays Nothing, and the marker below is not set,
                ' so the next call tries again.
                BPBilderFTP = mdlBPNext.BPapp.DataSetInfos.Item("Bilder").CreateDataSet()
            Catch ex As Exception
                BPBilderFTP = Nothing
            End Try

            If BPBilderFTP IsNot Nothing Then mdlBPNext.BPTabelleInitialisiert.Add("BILDERFTP")
        End If
        ' True only means that the main data set exists. The result does not say whether
        ' BPBilderFTP was created.
        Return True
    End Function

    ''' <summary>
    ''' lädt ein Bild aus der Datenbank zu dem Objekt und speichert es lokal!
    ''' </summary>
    ''' <param name="Tabellenname">Auswahl Artikel, Adresse , Artikelkategorien mdlBPNext.BPTabellenname_Auswahl</param>
    ''' <param name="IDFELD">ArtikelID, Adressenid, Artikelkategorienr, etc.</param>
    ''' <param name="Speicherort_mit_Name_mit_Endung">C:\Temp\Artikel1234.jpg</param>
    ''' <param name="Bildnummer">Bild1,Bild2,Bild3...</param>
    ''' <param name="MitGotoKeySuche">Wenn true dann wird in der Artikel- Adressen- Artikelkategorien- Tabelle gesucht und das Bild wird aus dem Bildfeld unabhängig von der gesuchten Tabelle entnommen.</param>
    ''' <returns>FEHLER (wenn nicht anders möglich, z 
    ''' .B. Artikel nicht vorhanden)
    ''' KEIN_BILD_VORHANDEN
    ''' Speicherort_mit_Name_mit_Endung wenn die Suche in der Artikel-, Adressen-, Artikelkategorien-Tabelle erfolgreich war (wenn MitGotoKeySuche Booleantrue, immer)</returns>
    ''' <remarks>verändert die aktuelle Situation der Datenbanken! Keine beachtung einer evtl. bestehenden Filterung!</remarks>
    Public Function BPBild_laden(ByVal Tabellenname As mdlBPNext.BPTabellenname_Auswahl, _
                                  ByVal IDFELD As String, _
                                  ByVal Speicherort_mit_Name_mit_Endung As String, _
                                  Optional ByVal Bildnummer As Integer = 1, _
                                  Optional ByVal MitGotoKeySuche As Boolean = False) As String
        ' Picks the picture field for the chosen table, optionally seeks the record by number,
        ' then writes the picture to the given path. The result is "FEHLER" when the record is not
        ' found, "KEIN_BILD_VORHANDEN" for a missing field, an empty picture or a failed save or
        ' copy, and otherwise the target path itself. This routine always uses the main data sets
        ' and never the FTP ones, and it keeps the caller's file name and extension unchanged.
        Dim BPFeld As BpNT.IAutoField = Nothing
        Select Case Tabellenname
            Case mdlBPNext.BPTabellenname_Auswahl.ARTIKEL
                ' Article picture numbers 1 to 20 map to Bild, Bild2 … Bild20. Any other number,
                ' including 0, matches no case. BPFeld then stays Nothing, the later GetEditObject
                ' call fails inside its Try, and the result is "KEIN_BILD_VORHANDEN".
                Select Case Bildnummer
                    Case 1
                        BPFeld = BPArtikel.Fields.Item("Bild")
                    Case 2
                        BPFeld = BPArtikel.Fields.Item("Bild2")
                    Case 3
                        BPFeld = BPArtikel.Fields.Item("Bild3")
                    Case 4
                        BPFeld = BPArtikel.Fields.Item("Bild4")
                    Case 5
                        BPFeld = BPArtikel.Fields.Item("Bild5")
                    Case 6
                        BPFeld = BPArtikel.Fields.Item("Bild6")
                    Case 7
                        BPFeld = BPArtikel.Fields.Item("Bild7")
                    Case 8
                        BPFeld = BPArtikel.Fields.Item("Bild8")
                    Case 9
                        BPFeld = BPArtikel.Fields.Item("Bild9")
                    Case 10
                        BPFeld = BPArtikel.Fields.Item("Bild10")
                    Case 11
                        BPFeld = BPArtikel.Fields.Item("Bild11")
                    Case 12
                        BPFeld = BPArtikel.Fields.Item("Bild12")
                    Case 13
                        BPFeld = BPArtikel.Fields.Item("Bild13")
                    Case 14
                        BPFeld = BPArtikel.Fields.Item("Bild14")
                    Case 15
                        BPFeld = BPArtikel.Fields.Item("Bild15")
                    Case 16
                        BPFeld = BPArtikel.Fields.Item("Bild16")
                    Case 17
                        BPFeld = BPArtikel.Fields.Item("Bild17")
                    Case 18
                        BPFeld = BPArtikel.Fields.Item("Bild18")
                    Case 19
                        BPFeld = BPArtikel.Fields.Item("Bild19")
                    Case 20
                        BPFeld = BPArtikel.Fields.Item("Bild20")

                End Select
                ' The field is chosen before the seek, but its image is read only afterwards, so
                ' the picture comes from whatever record is current at that point. Without
                ' MitGotoKeySuche the current record is used as it stands. On a failed seek,
                ' "FEHLER" is returned before any file is touched.
                If MitGotoKeySuche = True Then
                    BPArtikel.Indices.Item("Nr").Select()
                    BPArtikel.SetKey()
                    BPARTIKEL_ARTNR.AsString = IDFELD
                    If BPArtikel.GotoKey = False Then
                        Return "FEHLER"
                    End If
                End If

            ' Addresses have a single picture field, so Bildnummer is ignored here. The search
            ' number is set through the shared BPAdressen_AdrNr handle.
            Case mdlBPNext.BPTabellenname_Auswahl.ADRESSEN
                BPFeld = BPAdressen.Fields.Item("Bild")
                If MitGotoKeySuche = True Then
                    BPAdressen.Indices.Item("Nr").Select()
                    BPAdressen.SetKey()
                    BPAdressen_AdrNr.AsString = IDFELD
                    If BPAdressen.GotoKey = False Then
                        Return "FEHLER"
                    End If
                End If

            ' Here the category number is assigned as a string. BPBild_extrahieren converts it
            ' with CInt first.
            Case mdlBPNext.BPTabellenname_Auswahl.ARTIKELKATEGORIEN
                BPFeld = BPArtikelkategorien.Fields.Item("Bild")
                If MitGotoKeySuche = True Then
                    BPArtikelkategorien.Indices.Item("Nr").Select()
                    BPArtikelkategorien.SetKey()
                    BPArtikelkategorien.Fields.Item("Nr").AsString = IDFELD
                    If BPArtikelkategorien.GotoKey = False Then
                        Return "FEHLER"
                    End If
                End If

            Case mdlBPNext.BPTabellenname_Auswahl.MANDANT
                'Schlüsseleinstellung nicht nötig, wenn aktuell angemeldet (auch Multimandant)
                Select Case Bildnummer
                    Case 1
                        BPFeld = BPMandant.Fields.Item("Logo1")
                    Case 2
                        BPFeld = BPMandant.Fields.Item("Logo2")
                    Case 3
                        BPFeld = BPMandant.Fields.Item("Logo3")
                End Select


        End Select
        Dim BPBilder_image As BpNT.IAutoImage
        ' GetEditObject returns the picture as an image object. Any exception, including the one
        ' raised when BPFeld was left Nothing, becomes Nothing and is reported as no picture.
        Try
            BPBilder_image = DirectCast(BPFeld.GetEditObject(BpNT.EditTyp.AutoImage), BpNT.IAutoImage)
        Catch ex As Exception
            BPBilder_image = Nothing
        End Try
        If IsNothing(BPBilder_image) Then Return "KEIN_BILD_VORHANDEN"
        ' A field that exists but holds no picture gives the same result as a missing field, so
        ' the caller cannot tell the two apart.
        If BPBilder_image.ImageType = BpNT.ImageType.Empty Then Return "KEIN_BILD_VORHANDEN"
        ' An empty link name means the picture is stored in the field itself, and it is written
        ' directly to the caller's path with SaveToFile.
        If BPBilder_image.LinkFileName = "" Then
            Try
                BPBilder_image.SaveToFile(Speicherort_mit_Name_mit_Endung)
            Catch ex As Exception
                BPBild_laden = "KEIN_BILD_VORHANDEN"
                Exit Function
            End Try
            Return Speicherort_mit_Name_mit_Endung
        ElseIf Left(BPBilder_image.LinkFileName, 8) = "bpref://" Then
            BPBilder.Indices.Item("Nr").Select()
            BPBilder.SetKey()
            Dim Bildname As String
            Bildname = BPBilder_image.LinkFileName
            Bildname = Mid(Bildname, InStr(Bildname, "@Bld:Nr/", CompareMethod.Binary) + 8)
            BPBilder.Fields.Item("BldNr").AsString = Bildname
            'Serach
            If BPBilder.GotoKey = True Then
                ' After a successful seek, the picture is taken from the Bild column of the found
                ' Bilder record. This cast is outside any Try, so an exception here propagates to
                ' the caller.
                BPBilder_image = DirectCast(BPBilder.Fields.Item("Bild").GetEditObject(BpNT.EditTyp.AutoImage), BpNT.IAutoImage)
                Try
                    BPBilder_image.SaveToFile(Speicherort_mit_Name_mit_Endung)
                Catch ex As Exception
                    BPBild_laden = "KEIN_BILD_VORHANDEN"
                    Exit Function
                End Try
            Else
                ' A BldNr that is not in the Bilder table counts as no picture, not as "FEHLER".
                ' "FEHLER" is used only when the owner record is missing.
                Return "KEIN_BILD_VORHANDEN"
            End If
        Else
            ' Any other link text is treated as a file path and copied as it is. There is no
            ' existence check first, so a missing or unreadable source raises an exception and
            ' becomes "KEIN_BILD_VORHANDEN".
            Try
                ' File.Copy overwrites an existing target, so a second call for the same path
                ' replaces the file.
                IO.File.Copy(BPBilder_image.LinkFileName, Speicherort_mit_Name_mit_Endung, True)
            Catch ex As Exception
                BPBild_laden = "KEIN_BILD_VORHANDEN"
                Exit Function
            End Try
        End If
        ' Reached after the bpref save or the file copy; the embedded case has already returned
        ' the same value.
        Return Speicherort_mit_Name_mit_Endung
    End Function

    ''' <summary>
    ''' Takes its inputs from the SET_ members of a BPBildstruktur, reports through its GET_
    ''' members, and returns the structure as the result. With SET_USEQUEUE it uses the FTP data
    ''' sets, and it can search by number or by ID. It derives the file extension from the picture
    ''' type and records in GET_Integration how the picture is stored. Every failure returns with
    ''' the GET_ name, type and link members in their empty state and a text in GET_Fehlermeldung.
    ''' On success GET_Fehlermeldung is empty.
    ''' </summary>
    Public Function BPBild_extrahieren(ByVal BPBild As BPBildstruktur) As BPBildstruktur
        Dim BPFeld As BpNT.IAutoField = Nothing
        ' The stopwatch starts before any lookup, so the milliseconds logged after a save cover
        ' the whole call, including the seeks.
        Dim BPStoppuhr As New Stopwatch()
        BPStoppuhr.Reset()
        BPStoppuhr.Start()
        ' All outputs start empty, so an early return carries no values from an earlier use of the
        ' same structure. The failure branches below still set them again explicitly.
        BPBild.GET_Fehlermeldung = ""
        BPBild.GET_Bildtyp = BPBildType.EMPTY
        BPBild.GET_Bildname_ohne_Endung = ""
        BPBild.GET_Bildname_mit_Endung = ""
        BPBild.GET_Endung = ""
        BPBild.GET_Integration = BPBildintegration.KEIN_BILD_VORHANDEN
        BPBild.GET_Linkpfad = ""

        Select Case BPBild.SET_Tabellenname
            Case mdlBPNext.BPTabellenname_Auswahl.ARTIKEL
                ' Numbers above the enabled count in
                ' mdlBPNext.BPAnzahl_freigeschalteter_Artikelbilder are refused before any field
                ' is touched. Only the upper bound is checked: 0 and negative numbers pass, 0 maps
                ' to Bild, and negatives fall into Case Else.
                If BPBild.SET_Bildnummer > mdlBPNext.BPAnzahl_freigeschalteter_Artikelbilder Then
                    BPBild.GET_Bildtyp = BPBildType.EMPTY
                    BPBild.GET_Fehlermeldung = "Bild " & CStr(BPBild.SET_Bildnummer) & " nicht freigeschaltet."
                    Return BPBild
                Else
                    ' The queue path reads from BPArtikelFTP instead of BPArtikel, and its seeks
                    ' below also use BPArtikelFTP. This path therefore leaves the cursor and index
                    ' of BPArtikel unchanged.
                    If BPBild.SET_USEQUEUE = False Then
                        Select Case BPBild.SET_Bildnummer
                            Case 0, 1
                                BPFeld = BPArtikel.Fields.Item("Bild")
                            Case 2
                                BPFeld = BPArtikel.Fields.Item("Bild2")
                            Case 3
                                BPFeld = BPArtikel.Fields.Item("Bild3")
                            Case 4
                                BPFeld = BPArtikel.Fields.Item("Bild4")
                            Case 5
                                BPFeld = BPArtikel.Fields.Item("Bild5")
                            Case 6
                                BPFeld = BPArtikel.Fields.Item("Bild6")
                            Case 7
                                BPFeld = BPArtikel.Fields.Item("Bild7")
                            Case 8
                                BPFeld = BPArtikel.Fields.Item("Bild8")
                            Case 9
                                BPFeld = BPArtikel.Fields.Item("Bild9")
                            Case 10
                                BPFeld = BPArtikel.Fields.Item("Bild10")
                            Case 11
                                BPFeld = BPArtikel.Fields.Item("Bild11")
                            Case 12
                                BPFeld = BPArtikel.Fields.Item("Bild12")
                            Case 13
                                BPFeld = BPArtikel.Fields.Item("Bild13")
                            Case 14
                                BPFeld = BPArtikel.Fields.Item("Bild14")
                            Case 15
                                BPFeld = BPArtikel.Fields.Item("Bild15")
                            Case 16
                                BPFeld = BPArtikel.Fields.Item("Bild16")
                            Case 17
                                BPFeld = BPArtikel.Fields.Item("Bild17")
                            Case 18
                                BPFeld = BPArtikel.Fields.Item("Bild18")
                            Case 19
                                BPFeld = BPArtikel.Fields.Item("Bild19")
                            Case 20
                                BPFeld = BPArtikel.Fields.Item("Bild20")
                            ' An unknown number is not an error here: it is logged and picture 1
                            ' is used. Given the check above, this is reached for negative numbers
                            ' and for numbers over 20 when more than 20 pictures are enabled.
                            Case Else
                                Protokoll.WriteEntryProcedure("Die Artikelbildnummer konnte nicht ermittelt werden. Bild 1 wird verwendet.", 999)
                                BPFeld = BPArtikel.Fields.Item("Bild")
                        End Select
                    Else
                        Select Case BPBild.SET_Bildnummer
                            Case 0, 1
                                BPFeld = BPArtikelFTP.Fields.Item("Bild")
                            Case 2
                                BPFeld = BPArtikelFTP.Fields.Item("Bild2")
                            Case 3
                                BPFeld = BPArtikelFTP.Fields.Item("Bild3")
                            Case 4
                                BPFeld = BPArtikelFTP.Fields.Item("Bild4")
                            Case 5
                                BPFeld = BPArtikelFTP.Fields.Item("Bild5")
                            Case 6
                                BPFeld = BPArtikelFTP.Fields.Item("Bild6")
                            Case 7
                                BPFeld = BPArtikelFTP.Fields.Item("Bild7")
                            Case 8
                                BPFeld = BPArtikelFTP.Fields.Item("Bild8")
                            Case 9
                                BPFeld = BPArtikelFTP.Fields.Item("Bild9")
                            Case 10
                                BPFeld = BPArtikelFTP.Fields.Item("Bild10")
                            Case 11
                                BPFeld = BPArtikelFTP.Fields.Item("Bild11")
                            Case 12
                                BPFeld = BPArtikelFTP.Fields.Item("Bild12")
                            Case 13
                                BPFeld = BPArtikelFTP.Fields.Item("Bild13")
                            Case 14
                                BPFeld = BPArtikelFTP.Fields.Item("Bild14")
                            Case 15
                                BPFeld = BPArtikelFTP.Fields.Item("Bild15")
                            Case 16
                                BPFeld = BPArtikelFTP.Fields.Item("Bild16")
                            Case 17
                                BPFeld = BPArtikelFTP.Fields.Item("Bild17")
                            Case 18
                                BPFeld = BPArtikelFTP.Fields.Item("Bild18")
                            Case 19
                                BPFeld = BPArtikelFTP.Fields.Item("Bild19")
                            Case 20
                                BPFeld = BPArtikelFTP.Fields.Item("Bild20")
                            Case Else
                                Protokoll.WriteEntryProcedure("Die Artikelbildnummer konnte nicht ermittelt werden. Bild 1 wird verwendet.", 999)
                                BPFeld = BPArtikelFTP.Fields.Item("Bild")
                        End Select
                    End If
                    ' Without SET_MitGotoKeySuche no search is made, and the picture of whatever
                    ' record the chosen data set is on is returned.
                    If BPBild.SET_MitGotoKeySuche = True Then
                        If BPBild.SET_USEQUEUE = False Then
                            BPArtikel.Indices.Item("Nr").Select()
                            BPArtikel.SetKey()
                            BPARTIKEL_ARTNR.AsString = BPBild.SET_IDFeld
                            If BPArtikel.GotoKey = False Then
                                BPBild.GET_Bildname_ohne_Endung = ""
                                BPBild.GET_Bildname_mit_Endung = ""
                                BPBild.GET_Bildtyp = BPBildType.EMPTY
                                BPBild.GET_Endung = ""
                                BPBild.GET_Fehlermeldung = "Artikel " & BPBild.SET_IDFeld & " kann nicht gefunden werden."
                                BPBild.GET_Integration = BPBildintegration.KEIN_BILD_VORHANDEN
                                BPBild.GET_Linkpfad = ""
                                Return BPBild
                            End If
                        Else
                            ' The queue path can look up by either key. A non-empty SET_IDFeld is
                            ' searched as an article number on the Nr index; otherwise SET_BPID is
                            ' searched on the ID index. The main path has no such choice and
                            ' always searches SET_IDFeld, even when it is empty.
                            If BPBild.SET_IDFeld <> "" Then
                                ' Nach IDFeld suchen
                                BPArtikelFTP.Indices.Item("Nr").Select()
                                BPArtikelFTP.SetKey()
                                BPArtikelFTP.Fields.Item("ArtNr").AsString = BPBild.SET_IDFeld
                                If BPArtikelFTP.GotoKey = False Then
                                    BPBild.GET_Bildname_ohne_Endung = ""
                                    BPBild.GET_Bildname_mit_Endung = ""
                                    BPBild.GET_Bildtyp = BPBildType.EMPTY
                                    BPBild.GET_Endung = ""
                                    BPBild.GET_Fehlermeldung = "Artikel " & BPBild.SET_IDFeld & " kann nicht gefunden werden."
                                    BPBild.GET_Integration = BPBildintegration.KEIN_BILD_VORHANDEN
                                    BPBild.GET_Linkpfad = ""
                                    Return BPBild
                                End If
                            Else
                                ' nach ID suchen
                                BPArtikelFTP.Indices.Item("ID").Select()
                                BPArtikelFTP.SetKey()
                                BPArtikelFTP.Fields.Item("ID").AsInteger = BPBild.SET_BPID
                                If BPArtikelFTP.GotoKey = False Then
                                    BPBild.GET_Bildname_ohne_Endung = ""
                                    BPBild.GET_Bildname_mit_Endung = ""
                                    BPBild.GET_Bildtyp = BPBildType.EMPTY
                                    BPBild.GET_Endung = ""
                                    BPBild.GET_Fehlermeldung = "Artikel mit ID: " & CStr(BPBild.SET_BPID) & " kann nicht gefunden werden."
                                    BPBild.GET_Integration = BPBildintegration.KEIN_BILD_VORHANDEN
                                    BPBild.GET_Linkpfad = ""
                                    Return BPBild
                                End If

                            End If
                        End If
                    End If
                End If

            ' Addresses follow the article pattern with a single Bild field. SET_Bildnummer plays
            ' no part and there is no enabled-count check.
            Case mdlBPNext.BPTabellenname_Auswahl.ADRESSEN
                If BPBild.SET_USEQUEUE = False Then
                    BPFeld = BPAdressen.Fields.Item("Bild")
                Else
                    BPFeld = BPAdressenFTP.Fields.Item("Bild")
                End If

                If BPBild.SET_MitGotoKeySuche = True Then
                    If BPBild.SET_USEQUEUE = False Then
                        BPAdressen.Indices.Item("Nr").Select()
                        BPAdressen.SetKey()
                        BPAdressen_AdrNr.AsString = BPBild.SET_IDFeld
                        If BPAdressen.GotoKey = False Then
                            BPBild.GET_Bildname_ohne_Endung = ""
                            BPBild.GET_Bildname_mit_Endung = ""
                            BPBild.GET_Bildtyp = BPBildType.EMPTY
                            BPBild.GET_Endung = ""
                            BPBild.GET_Fehlermeldung = "Adresse " & BPBild.SET_IDFeld & " kann nicht gefunden werden."
                            BPBild.GET_Integration = BPBildintegration.KEIN_BILD_VORHANDEN
                            BPBild.GET_Linkpfad = ""
                            Return BPBild
                        End If
                    Else
                        If BPBild.SET_IDFeld <> "" Then
                            ' Nach IDFeld suchen 
                            BPAdressenFTP.Indices.Item("Nr").Select()
                            BPAdressenFTP.SetKey()
                            BPAdressenFTP.Fields.Item("AdrNr").AsString = BPBild.SET_IDFeld
                            If BPAdressenFTP.GotoKey = False Then
                                BPBild.GET_Bildname_ohne_Endung = ""
                                BPBild.GET_Bildname_mit_Endung = ""
                                BPBild.GET_Bildtyp = BPBildType.EMPTY
                                BPBild.GET_Endung = ""
                                BPBild.GET_Fehlermeldung = "Adresse " & BPBild.SET_IDFeld & " kann nicht gefunden werden."
                                BPBild.GET_Integration = BPBildintegration.KEIN_BILD_VORHANDEN
                                BPBild.GET_Linkpfad = ""
                                Return BPBild
                            End If
                        Else
                            ' nach ID suchen
                            BPAdressenFTP.Indices.Item("ID").Select()
                            BPAdressenFTP.SetKey()
                            BPAdressenFTP.Fields.Item("ID").AsInteger = BPBild.SET_BPID
                            If BPAdressenFTP.GotoKey = False Then
                                BPBild.GET_Bildname_ohne_Endung = ""
                                BPBild.GET_Bildname_mit_Endung = ""
                                BPBild.GET_Bildtyp = BPBildType.EMPTY
                                BPBild.GET_Endung = ""
                                BPBild.GET_Fehlermeldung = "Adresse mit ID: " & CStr(BPBild.SET_BPID) & " kann nicht gefunden werden."
                                BPBild.GET_Integration = BPBildintegration.KEIN_BILD_VORHANDEN
                                BPBild.GET_Linkpfad = ""
                                Return BPBild
                            End If
                        End If
                    End If
                End If

            Case mdlBPNext.BPTabellenname_Auswahl.ARTIKELKATEGORIEN
                If BPBild.SET_USEQUEUE = False Then
                    BPFeld = BPArtikelkategorien.Fields.Item("Bild")
                Else
                    BPFeld = BPArtikelkategorienFTP.Fields.Item("Bild")
                End If

                If BPBild.SET_MitGotoKeySuche = True Then
                    If BPBild.SET_USEQUEUE = False Then
                        BPArtikelkategorien.Indices.Item("Nr").Select()
                        BPArtikelkategorien.SetKey()
                        ' Category numbers are integers, so SET_IDFeld is converted with CInt.
                        ' Text that is not numeric makes CInt throw, and since nothing here
                        ' catches it, the exception propagates out of BPBild_extrahieren. The
                        ' queue path below converts the same way.
                        BPArtikelkategorien.Fields.Item("Nr").AsInteger = CInt(BPBild.SET_IDFeld)
                        If BPArtikelkategorien.GotoKey = False Then
                            BPBild.GET_Bildname_ohne_Endung = ""
                            BPBild.GET_Bildname_mit_Endung = ""
                            BPBild.GET_Bildtyp = BPBildType.EMPTY
                            BPBild.GET_Endung = ""
                            BPBild.GET_Fehlermeldung = "Artikelkategorie " & BPBild.SET_IDFeld & " kann nicht gefunden werden."
                            BPBild.GET_Integration = BPBildintegration.KEIN_BILD_VORHANDEN
                            BPBild.GET_Linkpfad = ""
                            Return BPBild
                        End If
                    Else
                        If BPBild.SET_IDFeld <> "" Then
                            ' Nach IDFeld suchen
                            BPArtikelkategorienFTP.Indices.Item("Nr").Select()
                            BPArtikelkategorienFTP.SetKey()
                            BPArtikelkategorienFTP.Fields.Item("Nr").AsInteger = CInt(BPBild.SET_IDFeld)
                            If BPArtikelkategorienFTP.GotoKey = False Then
                                BPBild.GET_Bildname_ohne_Endung = ""
                                BPBild.GET_Bildname_mit_Endung = ""
                                BPBild.GET_Bildtyp = BPBildType.EMPTY
                                BPBild.GET_Endung = ""
                                BPBild.GET_Fehlermeldung = "Artikelkategorie " & BPBild.SET_IDFeld & " kann nicht gefunden werden."
                                BPBild.GET_Integration = BPBildintegration.KEIN_BILD_VORHANDEN
                                BPBild.GET_Linkpfad = ""
                                Return BPBild
                            End If
                        Else
                            ' nach ID suchen
                            BPArtikelkategorienFTP.Indices.Item("ID").Select()
                            BPArtikelkategorienFTP.SetKey()
                            BPArtikelkategorienFTP.Fields.Item("ID").AsInteger = BPBild.SET_BPID
                            If BPArtikelkategorienFTP.GotoKey = False Then
                                BPBild.GET_Bildname_ohne_Endung = ""
                                BPBild.GET_Bildname_mit_Endung = ""
                                BPBild.GET_Bildtyp = BPBildType.EMPTY
                                BPBild.GET_Endung = ""
                                BPBild.GET_Fehlermeldung = "Artikelkategorie mit ID: " & CStr(BPBild.SET_BPID) & " kann nicht gefunden werden."
                                BPBild.GET_Integration = BPBildintegration.KEIN_BILD_VORHANDEN
                                BPBild.GET_Linkpfad = ""
                                Return BPBild
                            End If
                        End If
                    End If
                End If

            ' Client logos ignore SET_USEQUEUE and SET_MitGotoKeySuche and always read from
            ' BPMandant. Numbers other than 1 to 3 are logged and fall back to Logo1.
            Case mdlBPNext.BPTabellenname_Auswahl.MANDANT
                'Schlüsseleinstellung nicht nötig, wenn aktuell angemeldet (auch Multimandant)
                Select Case BPBild.SET_Bildnummer
                    Case 1
                        BPFeld = BPMandant.Fields.Item("Logo1")
                    Case 2
                        BPFeld = BPMandant.Fields.Item("Logo2")
                    Case 3
                        BPFeld = BPMandant.Fields.Item("Logo3")
                    Case Else
                        Protokoll.WriteEntryProcedure("Die Mandantbildnummer konnte nicht ermittelt werden. Logo 1 wird verwendet.", 999)
                        BPFeld = BPMandant.Fields.Item("Logo1")
                End Select
        End Select
        ' This runs after all seeks, so the fallback text is never used as a search key. From here
        ' on, SET_IDFeld only labels the log entries, and the changed value is also visible in the
        ' returned structure.
        If BPBild.SET_IDFeld = "" Then BPBild.SET_IDFeld = BPBild.SET_BPTAB_UND_NUMMER_ALS_INFO
        Dim BPBilder_image As BpNT.IAutoImage
        ' If SET_Tabellenname matched no case, BPFeld is still Nothing; that also fails here and
        ' is reported as "Kein Bild vorhanden".
        Try
            BPBilder_image = DirectCast(BPFeld.GetEditObject(BpNT.EditTyp.AutoImage), BpNT.IAutoImage)
        Catch ex As Exception
            BPBild.GET_Bildname_ohne_Endung = ""
            BPBild.GET_Bildname_mit_Endung = ""
            BPBild.GET_Bildtyp = BPBildType.EMPTY
            BPBild.GET_Fehlermeldung = "Kein Bild vorhanden"
            BPBild.GET_Endung = ""
            BPBild.GET_Integration = BPBildintegration.KEIN_BILD_VORHANDEN
            BPBild.GET_Linkpfad = ""
            Meldung = "Kein Bild vorhanden." & ex.Message
            Protokoll.WriteEntryProcedure(Meldung, 10)
            Return BPBild
        End Try
        If BPBilder_image.ImageType = BpNT.ImageType.Empty Then
            BPBild.GET_Bildname_ohne_Endung = ""
            BPBild.GET_Bildname_mit_Endung = ""
            BPBild.GET_Bildtyp = BPBildType.EMPTY
            BPBild.GET_Fehlermeldung = "Kein Bild vorhanden"
            BPBild.GET_Endung = ""
            BPBild.GET_Integration = BPBildintegration.KEIN_BILD_VORHANDEN
            BPBild.GET_Linkpfad = ""
            Meldung = "Kein Bild vorhanden."
            Protokoll.WriteEntryProcedure(Meldung, 10)
            Return BPBild
        ElseIf BPBilder_image.LinkFileName = "" Then
            BPBild.GET_Integration = BPBildintegration.IN_DB_EINGEBUNDEN
            BPBild.GET_Linkpfad = ""
            ' The embedded picture's own type decides the type and the extension. BMP and unknown
            ' types are reported as JPG with extension jpg. An icon keeps type ICON but gets
            ' extension jpg, because the save step converts anything other than JPG or PNG to
            ' JPEG.
            Select Case BPBilder_image.ImageType
                Case BpNT.ImageType.Jpg
                    BPBild.GET_Endung = "jpg"
                    BPBild.GET_Bildtyp = BPBildType.JPG
                    Meldung = "jpg Bild ist in DB eingebunden."
                Case BpNT.ImageType.BMP
                    BPBild.GET_Endung = "jpg"
                    BPBild.GET_Bildtyp = BPBildType.JPG
                    Meldung = "bmp Bild ist in DB eingebunden, wird als jpg gespeichert. (kann Probleme geben)"
                Case BpNT.ImageType.Png
                    BPBild.GET_Endung = "png"
                    BPBild.GET_Bildtyp = BPBildType.PNG
                    Meldung = "png Bild ist in DB eingebunden."
                Case BpNT.ImageType.Icon
                    BPBild.GET_Endung = "jpg"
                    BPBild.GET_Bildtyp = BPBildType.ICON
                    Meldung = "ico Bild ist in DB eingebunden."
                Case Else
                    BPBild.GET_Endung = "jpg"
                    BPBild.GET_Bildtyp = BPBildType.JPG
                    Meldung = "Bildtyp (in DB) konnte nicht erkannt werden. Annahme: jpg (kann Probleme geben)"
            End Select
            ' The extension is appended to the caller's base name. A base of "out\A17" with a PNG
            ' picture gives "out\A17.png". GET_Bildname_ohne_Endung is set to the base only after
            ' the save succeeds.
            BPBild.GET_Bildname_mit_Endung = BPBild.SET_Speicherort_mit_Name_ohne_Endung & "." & BPBild.GET_Endung
            Protokoll.WriteEntry("BPBild_extrahieren:(" & BPBild.SET_IDFeld & ")" & Meldung & " --> " & BPBild.GET_Bildname_mit_Endung, 999)
            ' An existing target file is deleted first. If the delete fails, the error is only
            ' logged and the save is still attempted.
            If IO.File.Exists(BPBild.GET_Bildname_mit_Endung) = True Then
                Try
                    IO.File.Delete(BPBild.GET_Bildname_mit_Endung)
                    Protokoll.WriteEntryProcedure("(" & BPBild.SET_IDFeld & ") Lokales vorhandenes Bild: " & BPBild.GET_Bildname_mit_Endung & " wurde zunächst gelöscht.", 10)
                Catch ex As Exception
                    Protokoll.WriteEntry("(" & BPBild.SET_IDFeld & ") Fehler beim Versuch das Bild: " & BPBild.GET_Bildname_mit_Endung & " auf Platte zu löschen: " & ex.Message, 999)
                End Try
            End If
            Try
                ' JPG and PNG pictures are saved as stored. Every other type, which at this point
                ' can only be ICON, is written with SaveToFileEx as JPEG so that the content
                ' matches the jpg extension. BMP was mapped to JPG above and therefore takes the
                ' SaveToFile path.
                If BPBild.GET_Bildtyp = BPBildType.JPG Or BPBild.GET_Bildtyp = BPBildType.PNG Then
                    BPBilder_image.SaveToFile(BPBild.GET_Bildname_mit_Endung)
                Else
                    BPBilder_image.SaveToFileEx(BPBild.GET_Bildname_mit_Endung, BpNT.ImageType.Jpg)
                End If
                Protokoll.WriteEntryProcedure("(" & BPBild.SET_IDFeld & ") Bild wurde auf Platte gespeichert: " & BPBild.GET_Bildname_mit_Endung & " - " & BPStoppuhr.ElapsedMilliseconds.ToString & " ms", 10)
            Catch ex As Exception
                Meldung = "Fehler beim Versuch das Bild zu speichern. " & ex.Message
                Protokoll.WriteErrorEntry("BPBild_extrahieren: (" & BPBild.SET_IDFeld & ") " & Meldung)
                BPBild.GET_Bildtyp = BPBildType.EMPTY
                BPBild.GET_Fehlermeldung = Meldung
                BPBild.GET_Bildname_ohne_Endung = ""
                BPBild.GET_Bildname_mit_Endung = ""
                BPBild.GET_Endung = ""
                BPBild.GET_Integration = BPBildintegration.KEIN_BILD_VORHANDEN
                BPBild.GET_Linkpfad = ""
                Return BPBild
            End Try
            ' On success the base name is returned without extension. GET_Integration tells the
            ' caller whether the picture was embedded, taken from the Bilder table or linked on
            ' disk.
            BPBild.GET_Bildname_ohne_Endung = BPBild.SET_Speicherort_mit_Name_ohne_Endung
            BPBild.GET_Fehlermeldung = ""
            Return BPBild


        ElseIf Left(BPBilder_image.LinkFileName, 8) = "bpref://" Then
            BPBild.GET_Integration = BPBildintegration.IN_BILDERDB_EINGEBUNDEN
            BPBild.GET_Linkpfad = BPBilder_image.LinkFileName

            Dim Bildname As String
            Bildname = BPBilder_image.LinkFileName
            ' This is the same extraction as in BPBild_laden: the text after "@Bld:Nr/" is used as
            ' BldNr.
            Bildname = Mid(Bildname, InStr(Bildname, "@Bld:Nr/", CompareMethod.Binary) + 8)
            ' The queue path seeks in BPBilderFTP, so the cursor and index of BPBilder stay where
            ' other code left them. BPBilderFTP is set only if BPbilder_initialisieren managed to
            ' create it.
            If BPBild.SET_USEQUEUE = False Then
                BPBilder.Indices.Item("Nr").Select()
                BPBilder.SetKey()
                BPBilder.Fields.Item("BldNr").AsString = Bildname
                'Serach
                If BPBilder.GotoKey = False Then
                    BPBild.GET_Bildname_ohne_Endung = ""
                    BPBild.GET_Bildname_mit_Endung = ""
                    BPBild.GET_Bildtyp = BPBildType.EMPTY
                    BPBild.GET_Endung = ""
                    BPBild.GET_Fehlermeldung = "Kein Bild vorhanden (" & Bildname & ")"
                    BPBild.GET_Integration = BPBildintegration.KEIN_BILD_VORHANDEN
                    BPBild.GET_Linkpfad = ""
                    Return BPBild
                End If
            Else
                BPBilderFTP.Indices.Item("Nr").Select()
                BPBilderFTP.SetKey()
                BPBilderFTP.Fields.Item("BldNr").AsString = Bildname
                'Serach
                If BPBilderFTP.GotoKey = False Then
                    BPBild.GET_Bildname_ohne_Endung = ""
                    BPBild.GET_Bildname_mit_Endung = ""
                    BPBild.GET_Bildtyp = BPBildType.EMPTY
                    BPBild.GET_Endung = ""
                    BPBild.GET_Fehlermeldung = "Kein Bild vorhanden (" & Bildname & ")"
                    BPBild.GET_Integration = BPBildintegration.KEIN_BILD_VORHANDEN
                    BPBild.GET_Linkpfad = ""
                    Return BPBild
                End If
            End If


            ' BPBilder_image is replaced by the picture of the found Bilder record. Type detection
            ' and saving below therefore work on that record, not on the link field, using the
            ' same type mapping as for embedded pictures.
            If BPBild.SET_USEQUEUE = False Then
                BPBilder_image = DirectCast(BPBilder.Fields.Item("Bild").GetEditObject(BpNT.EditTyp.AutoImage), BpNT.IAutoImage)
            Else
                BPBilder_image = DirectCast(BPBilderFTP.Fields.Item("Bild").GetEditObject(BpNT.EditTyp.AutoImage), BpNT.IAutoImage)
            End If
            Select Case BPBilder_image.ImageType
                Case BpNT.ImageType.Jpg
                    BPBild.GET_Endung = "jpg"
                    BPBild.GET_Bildtyp = BPBildType.JPG
                    Meldung = "jpg Bild ist verlinkt auf BilderDB"
                Case BpNT.ImageType.BMP
                    BPBild.GET_Endung = "jpg"
                    BPBild.GET_Bildtyp = BPBildType.JPG
                    Meldung = "bmp Bild ist verlinkt auf BilderDB wird als jpg gespeichert (kann Probleme geben)"
                Case BpNT.ImageType.Png
                    BPBild.GET_Endung = "png"
                    BPBild.GET_Bildtyp = BPBildType.PNG
                    Meldung = "png Bild ist verlinkt auf BilderDB"
                Case BpNT.ImageType.Icon
                    BPBild.GET_Endung = "jpg"
                    BPBild.GET_Bildtyp = BPBildType.ICON
                    Meldung = "ico Bild ist verlinkt auf BilderDB"
                Case Else
                    BPBild.GET_Endung = "jpg"
                    BPBild.GET_Bildtyp = BPBildType.JPG
                    Meldung = "Bildtyp (in BilderDB) kann nicht ermittelt werden. Annahme: jpg (kann Probleme geben) (" & BPBild.SET_IDFeld & ") "

            End Select
            ' The extension again follows the detected type, so the same base name can end in
            ' .jpg or .png depending on the picture.
            BPBild.GET_Bildname_mit_Endung = BPBild.SET_Speicherort_mit_Name_ohne_Endung & "." & BPBild.GET_Endung
            Protokoll.WriteEntry("BPBild_extrahieren:(" & BPBild.SET_IDFeld & ")" & Meldung & " --> " & BPBild.GET_Bildname_mit_Endung, 999)

            ' Only this branch checks that the target folder exists. A missing folder is logged
            ' with the full path and returned as no picture, before any delete or save.
            If IO.Directory.Exists(IO.Path.GetDirectoryName(BPBild.GET_Bildname_mit_Endung)) = False Then
                Protokoll.WriteEntry("Fehler beim Versuch das Bild: (" & BPBild.SET_IDFeld & ") " & BPBild.GET_Bildname_mit_Endung & " auf Platte zu speichern: Der Ordner: " & IO.Path.GetFullPath(BPBild.GET_Bildname_mit_Endung) & " existiert nicht!", 999)
                BPBild.GET_Bildtyp = BPBildType.EMPTY
                BPBild.GET_Bildname_ohne_Endung = ""
                BPBild.GET_Bildname_mit_Endung = ""
                BPBild.GET_Fehlermeldung = "Kein Bild vorhanden"
                BPBild.GET_Endung = ""
                BPBild.GET_Integration = BPBildintegration.KEIN_BILD_VORHANDEN
                BPBild.GET_Linkpfad = ""
                Return BPBild
            Else

                ' As in the embedded case, an existing target is deleted first, and a failed
                ' delete is only logged.
                If IO.File.Exists(BPBild.GET_Bildname_mit_Endung) = True Then
                    Try
                        IO.File.Delete(BPBild.GET_Bildname_mit_Endung)
                        Protokoll.WriteEntryProcedure("Lokales vorhandenes Bild: (" & BPBild.SET_IDFeld & ") " & BPBild.GET_Bildname_mit_Endung & " wurde zunächst gelöscht.", 10)
                    Catch ex As Exception
                        Protokoll.WriteEntry("Fehler beim Versuch das Bild: (" & BPBild.SET_IDFeld & ") " & BPBild.GET_Bildname_mit_Endung & " auf Platte zu löschen: " & ex.Message, 999)
                    End Try
                End If
                Try
                    If BPBild.GET_Bildtyp = BPBildType.JPG Or BPBild.GET_Bildtyp = BPBildType.PNG Then
                        BPBilder_image.SaveToFile(BPBild.GET_Bildname_mit_Endung)
                    Else
                        BPBilder_image.SaveToFileEx(BPBild.GET_Bildname_mit_Endung, BpNT.ImageType.Jpg)
                    End If

                    Protokoll.WriteEntryProcedure("Bild wurde auf Platte gespeichert: (" & BPBild.SET_IDFeld & ") " & BPBild.GET_Bildname_mit_Endung & " - " & BPStoppuhr.ElapsedMilliseconds.ToString & " ms", 10)
                Catch ex As Exception
                    Meldung = "Fehler beim Versuch das Bild zu speichern. " & ex.Message
                    Protokoll.WriteEntry("BPBild_extrahieren: " & Meldung, 999)
                    BPBild.GET_Bildtyp = BPBildType.EMPTY
                    BPBild.GET_Bildname_ohne_Endung = ""
                    BPBild.GET_Bildname_mit_Endung = ""
                    BPBild.GET_Fehlermeldung = Meldung
                    BPBild.GET_Endung = ""
                    BPBild.GET_Integration = BPBildintegration.KEIN_BILD_VORHANDEN
                    BPBild.GET_Linkpfad = ""
                    Return BPBild
                End Try
                BPBild.GET_Bildname_ohne_Endung = BPBild.SET_Speicherort_mit_Name_ohne_Endung
                BPBild.GET_Fehlermeldung = ""
                Return BPBild
            End If
        ElseIf IO.File.Exists(BPBilder_image.LinkFileName) Then
            '                                                       ********auf Platte verlinkt!
            BPBild.GET_Integration = BPBildintegration.AUF_PLATTE_VERLINKT
            BPBild.GET_Linkpfad = BPBilder_image.LinkFileName

            ' For a file link, the type comes from the linked file's extension compared in upper
            ' case, not from the image data. ".JPEG" and ".JPG" both give extension jpg, and
            ' unknown extensions are treated as JPEG.
            Dim LinkExtension As String = IO.Path.GetExtension(BPBilder_image.LinkFileName).ToUpper()
            Select Case LinkExtension
                Case ".JPG", ".JPEG"
                    BPBild.GET_Bildtyp = BPBildType.JPG
                    BPBild.GET_Endung = "jpg"
                    Meldung = "jpg Bild ist verlinkt auf Freigabename (" & BPBilder_image.LinkFileName & ")"
                Case ".BMP"
                    BPBild.GET_Bildtyp = BPBildType.JPG
                    BPBild.GET_Endung = "jpg"
                    Meldung = "bmp Bild ist verlinkt auf Freigabename - wird als jpg gespeichert (kann Probleme geben) (" & BPBilder_image.LinkFileName & ")"
                Case ".PNG"
                    BPBild.GET_Bildtyp = BPBildType.PNG
                    BPBild.GET_Endung = "png"
                    Meldung = "png Bild ist verlinkt auf Freigabename (" & BPBilder_image.LinkFileName & ")"
                Case ".ICO"
                    BPBild.GET_Bildtyp = BPBildType.ICON
                    BPBild.GET_Endung = "jpg"
                    Meldung = "ico Bild ist verlinkt auf Freigabename (" & BPBilder_image.LinkFileName & ")"
                Case Else
                    BPBild.GET_Bildtyp = BPBildType.JPG
                    BPBild.GET_Endung = "jpg"
                    Meldung = "Bildtyp (verlinkt auf Freigabe) kann nicht ermittelt werden. Annahme: jpg (kann Probleme geben) (" & BPBilder_image.LinkFileName & ")"
            End Select
            BPBild.GET_Bildname_mit_Endung = BPBild.SET_Speicherort_mit_Name_ohne_Endung & "." & BPBild.GET_Endung
            Protokoll.WriteEntry("BPBild_extrahieren:(" & BPBild.SET_IDFeld & ")" & Meldung & " --> " & BPBild.GET_Bildname_mit_Endung, 999)
            If IO.File.Exists(BPBild.GET_Bildname_mit_Endung) = True Then
                Try
                    IO.File.Delete(BPBild.GET_Bildname_mit_Endung)
                    Protokoll.WriteEntryProcedure("Lokales vorhandenes Bild: (" & BPBild.SET_IDFeld & ") " & BPBild.GET_Bildname_mit_Endung & " wurde zunächst gelöscht.", 10)
                Catch ex As Exception
                    Protokoll.WriteEntry("Fehler beim Versuch das Bild: (" & BPBild.SET_IDFeld & ") " & BPBild.GET_Bildname_mit_Endung & " auf Platte zu löschen: " & ex.Message, 999)
                End Try
            End If
            ' The picture is saved through the field's image object, not by copying the linked
            ' file as BPBild_laden does.
            Try
                If BPBild.GET_Bildtyp = BPBildType.JPG Or BPBild.GET_Bildtyp = BPBildType.PNG Then
                    BPBilder_image.SaveToFile(BPBild.GET_Bildname_mit_Endung)
                Else
                    BPBilder_image.SaveToFileEx(BPBild.GET_Bildname_mit_Endung, BpNT.ImageType.Jpg)
                End If
                Protokoll.WriteEntryProcedure("Bild wurde auf Platte gespeichert: (" & BPBild.SET_IDFeld & ") " & BPBild.GET_Bildname_mit_Endung & " - " & BPStoppuhr.ElapsedMilliseconds.ToString & " ms", 10)
            Catch ex As Exception
                Meldung = "Fehler beim Versuch das Bild zu speichern. " & ex.Message
                Protokoll.WriteEntry("BPBild_extrahieren: (" & BPBild.SET_IDFeld & ") " & Meldung, 999)
                BPBild.GET_Bildtyp = BPBildType.EMPTY
                BPBild.GET_Bildname_ohne_Endung = ""
                BPBild.GET_Bildname_mit_Endung = ""
                ' This failure sets the fixed text "Kein Bild vorhanden" in GET_Fehlermeldung. The
                ' other save failures pass on the exception message instead.
                BPBild.GET_Fehlermeldung = "Kein Bild vorhanden"
                BPBild.GET_Endung = ""
                BPBild.GET_Integration = BPBildintegration.KEIN_BILD_VORHANDEN
                BPBild.GET_Linkpfad = ""
                Return BPBild
            End Try
            BPBild.GET_Fehlermeldung = ""
            BPBild.GET_Bildname_ohne_Endung = BPBild.SET_Speicherort_mit_Name_ohne_Endung
            Return BPBild
        Else
            BPBild.GET_Bildname_ohne_Endung = ""
            BPBild.GET_Bildname_mit_Endung = ""
            BPBild.GET_Bildtyp = BPBildType.EMPTY
            BPBild.GET_Fehlermeldung = "Kein Bild vorhanden"
            BPBild.GET_Endung = ""
            BPBild.GET_Integration = BPBildintegration.KEIN_BILD_VORHANDEN
            BPBild.GET_Linkpfad = ""
            Return BPBild
        End If

    End Function

    ''' <summary>
    ''' Reports whether the chosen field holds a non-empty picture. Linked pictures count as present
    ''' without checking the Bilder record or the linked file. Moves cursors and selects the Nr
    ''' or ID index when SET_MitGotoKeySuche is set.
    ''' </summary>
    Public Function BPBild_vorhanden(ByVal BPBild As BPBildstruktur) As Boolean
        ' Uses the same field choice and key search as BPBild_extrahieren, including the FTP data
        ' sets and the ID fallback. It stops after reading the image object, so no file is written
        ' and no Bilder record is looked up.
        Dim BPFeld As BpNT.IAutoField = Nothing
        Select Case BPBild.SET_Tabellenname
            Case mdlBPNext.BPTabellenname_Auswahl.ARTIKEL
                ' Pictures above the enabled count are reported as absent, without a log entry.
                If BPBild.SET_Bildnummer > mdlBPNext.BPAnzahl_freigeschalteter_Artikelbilder Then
                    Return False
                Else
                    If BPBild.SET_USEQUEUE = False Then
                        Select Case BPBild.SET_Bildnummer
                            Case 0, 1
                                BPFeld = BPArtikel.Fields.Item("Bild")
                            Case 2
                                BPFeld = BPArtikel.Fields.Item("Bild2")
                            Case 3
                                BPFeld = BPArtikel.Fields.Item("Bild3")
                            Case 4
                                BPFeld = BPArtikel.Fields.Item("Bild4")
                            Case 5
                                BPFeld = BPArtikel.Fields.Item("Bild5")
                            Case 6
                                BPFeld = BPArtikel.Fields.Item("Bild6")
                            Case 7
                                BPFeld = BPArtikel.Fields.Item("Bild7")
                            Case 8
                                BPFeld = BPArtikel.Fields.Item("Bild8")
                            Case 9
                                BPFeld = BPArtikel.Fields.Item("Bild9")
                            Case 10
                                BPFeld = BPArtikel.Fields.Item("Bild10")
                            Case 11
                                BPFeld = BPArtikel.Fields.Item("Bild11")
                            Case 12
                                BPFeld = BPArtikel.Fields.Item("Bild12")
                            Case 13
                                BPFeld = BPArtikel.Fields.Item("Bild13")
                            Case 14
                                BPFeld = BPArtikel.Fields.Item("Bild14")
                            Case 15
                                BPFeld = BPArtikel.Fields.Item("Bild15")
                            Case 16
                                BPFeld = BPArtikel.Fields.Item("Bild16")
                            Case 17
                                BPFeld = BPArtikel.Fields.Item("Bild17")
                            Case 18
                                BPFeld = BPArtikel.Fields.Item("Bild18")
                            Case 19
                                BPFeld = BPArtikel.Fields.Item("Bild19")
                            Case 20
                                BPFeld = BPArtikel.Fields.Item("Bild20")
                            Case Else
                                Protokoll.WriteEntryProcedure("Die Artikelbildnummer konnte nicht ermittelt werden. Bild 1 wird verwendet.", 999)
                                BPFeld = BPArtikel.Fields.Item("Bild")
                        End Select
                    Else
                        Select Case BPBild.SET_Bildnummer
                            Case 0, 1
                                BPFeld = BPArtikelFTP.Fields.Item("Bild")
                            Case 2
                                BPFeld = BPArtikelFTP.Fields.Item("Bild2")
                            Case 3
                                BPFeld = BPArtikelFTP.Fields.Item("Bild3")
                            Case 4
                                BPFeld = BPArtikelFTP.Fields.Item("Bild4")
                            Case 5
                                BPFeld = BPArtikelFTP.Fields.Item("Bild5")
                            Case 6
                                BPFeld = BPArtikelFTP.Fields.Item("Bild6")
                            Case 7
                                BPFeld = BPArtikelFTP.Fields.Item("Bild7")
                            Case 8
                                BPFeld = BPArtikelFTP.Fields.Item("Bild8")
                            Case 9
                                BPFeld = BPArtikelFTP.Fields.Item("Bild9")
                            Case 10
                                BPFeld = BPArtikelFTP.Fields.Item("Bild10")
                            Case 11
                                BPFeld = BPArtikelFTP.Fields.Item("Bild11")
                            Case 12
                                BPFeld = BPArtikelFTP.Fields.Item("Bild12")
                            Case 13
                                BPFeld = BPArtikelFTP.Fields.Item("Bild13")
                            Case 14
                                BPFeld = BPArtikelFTP.Fields.Item("Bild14")
                            Case 15
                                BPFeld = BPArtikelFTP.Fields.Item("Bild15")
                            Case 16
                                BPFeld = BPArtikelFTP.Fields.Item("Bild16")
                            Case 17
                                BPFeld = BPArtikelFTP.Fields.Item("Bild17")
                            Case 18
                                BPFeld = BPArtikelFTP.Fields.Item("Bild18")
                            Case 19
                                BPFeld = BPArtikelFTP.Fields.Item("Bild19")
                            Case 20
                                BPFeld = BPArtikelFTP.Fields.Item("Bild20")
                            Case Else
                                Protokoll.WriteEntryProcedure("Die Artikelbildnummer konnte nicht ermittelt werden. Bild 1 wird verwendet.", 999)
                                BPFeld = BPArtikelFTP.Fields.Item("Bild")
                        End Select
                    End If
                    ' A failed search returns False without a log entry, so the caller cannot tell
                    ' a missing record from a missing picture.
                    If BPBild.SET_MitGotoKeySuche = True Then
                        If BPBild.SET_USEQUEUE = False Then
                            BPArtikel.Indices.Item("Nr").Select()
                            BPArtikel.SetKey()
                            BPARTIKEL_ARTNR.AsString = BPBild.SET_IDFeld
                            If BPArtikel.GotoKey = False Then
                                Return False
                            End If
                        Else
                            If BPBild.SET_IDFeld <> "" Then
                                BPArtikelFTP.Indices.Item("Nr").Select()
                                BPArtikelFTP.SetKey()
                                BPArtikelFTP.Fields.Item("ArtNr").AsString = BPBild.SET_IDFeld
                                If BPArtikelFTP.GotoKey = False Then
                                    Return False
                                End If
                            Else
                                BPArtikelFTP.Indices.Item("ID").Select()
                                BPArtikelFTP.SetKey()
                                BPArtikelFTP.Fields.Item("ID").AsInteger = BPBild.SET_BPID
                                If BPArtikelFTP.GotoKey = False Then
                                    Return False
                                End If
                            End If
                        End If
                    End If
                End If

            Case mdlBPNext.BPTabellenname_Auswahl.ADRESSEN
                If BPBild.SET_USEQUEUE = False Then
                    BPFeld = BPAdressen.Fields.Item("Bild")
                Else
                    BPFeld = BPAdressenFTP.Fields.Item("Bild")
                End If
                If BPBild.SET_MitGotoKeySuche = True Then
                    If BPBild.SET_USEQUEUE = False Then
                        BPAdressen.Indices.Item("Nr").Select()
                        BPAdressen.SetKey()
                        BPAdressen_AdrNr.AsString = BPBild.SET_IDFeld
                        If BPAdressen.GotoKey = False Then
                            Return False
                        End If
                    ElseIf BPBild.SET_IDFeld <> "" Then
                        BPAdressenFTP.Indices.Item("Nr").Select()
                        BPAdressenFTP.SetKey()
                        BPAdressenFTP.Fields.Item("AdrNr").AsString = BPBild.SET_IDFeld
                        If BPAdressenFTP.GotoKey = False Then
                            Return False
                        End If
                    Else
                        BPAdressenFTP.Indices.Item("ID").Select()
                        BPAdressenFTP.SetKey()
                        BPAdressenFTP.Fields.Item("ID").AsInteger = BPBild.SET_BPID
                        If BPAdressenFTP.GotoKey = False Then
                            Return False
                        End If

                    End If
                End If

            Case mdlBPNext.BPTabellenname_Auswahl.ARTIKELKATEGORIEN
                If BPBild.SET_USEQUEUE = False Then
                    BPFeld = BPArtikelkategorien.Fields.Item("Bild")
                Else
                    BPFeld = BPArtikelkategorienFTP.Fields.Item("Bild")
                End If

                If BPBild.SET_MitGotoKeySuche = True Then
                    If BPBild.SET_USEQUEUE = False Then
                        BPArtikelkategorien.Indices.Item("Nr").Select()
                        BPArtikelkategorien.SetKey()
                        ' As in BPBild_extrahieren, a non-numeric SET_IDFeld makes CInt throw, and
                        ' the exception is not caught here.
                        BPArtikelkategorien.Fields.Item("Nr").AsInteger = CInt(BPBild.SET_IDFeld)
                        If BPArtikelkategorien.GotoKey = False Then
                            Return False
                        End If
                    ElseIf BPBild.SET_IDFeld <> "" Then
                        BPArtikelkategorienFTP.Indices.Item("Nr").Select()
                        BPArtikelkategorienFTP.SetKey()
                        BPArtikelkategorienFTP.Fields.Item("Nr").AsInteger = CInt(BPBild.SET_IDFeld)
                        If BPArtikelkategorienFTP.GotoKey = False Then
                            Return False
                        End If
                    Else
                        BPArtikelkategorienFTP.Indices.Item("ID").Select()
                        BPArtikelkategorienFTP.SetKey()
                        BPArtikelkategorienFTP.Fields.Item("ID").AsInteger = BPBild.SET_BPID
                        If BPArtikelkategorienFTP.GotoKey = False Then
                            Return False
                        End If
                    End If
                End If

            Case mdlBPNext.BPTabellenname_Auswahl.MANDANT
                'Schlüsseleinstellung nicht nötig, wenn aktuell angemeldet (auch Multimandant)
                Select Case BPBild.SET_Bildnummer
                    Case 1
                        BPFeld = BPMandant.Fields.Item("Logo1")
                    Case 2
                        BPFeld = BPMandant.Fields.Item("Logo2")
                    Case 3
                        BPFeld = BPMandant.Fields.Item("Logo3")
                    Case Else
                        Protokoll.WriteEntryProcedure("Die Mandantbildnummer konnte nicht ermittelt werden. Logo 1 wird verwendet.", 999)
                        BPFeld = BPMandant.Fields.Item("Logo1")
                End Select
        End Select
        Dim BPBilder_image As BpNT.IAutoImage
        Try
            BPBilder_image = DirectCast(BPFeld.GetEditObject(BpNT.EditTyp.AutoImage), BpNT.IAutoImage)
        Catch ex As Exception
            Meldung = "Kein Bild vorhanden." & ex.Message
            Protokoll.WriteEntryProcedure(Meldung, 10)
            Return False
        End Try
        ' Any non-empty picture type, embedded or linked, gives True.
        If BPBilder_image.ImageType = BpNT.ImageType.Empty Then
            Meldung = "Kein Bild vorhanden."
            Protokoll.WriteEntryProcedure(Meldung, 10)
            Return False
        Else
            Return True
        End If

    End Function


    ''' <summary>
    ''' Rebuilds BPSelFeldBilder from the BPBilder columns whose names start with SEL. For each one
    ''' it stores the column's info, number text and type in BPSelFeld before adding it. It is
    ''' called from BPbilder_initialisieren right after the data set is created, so BPBilder is
    ''' expected to be set.
    ''' </summary>
    Public Sub BPSelFeldBilderLaden()
        Dim BPWert As Integer
        Dim BPFeld As BpNT.IAutoField
        ' Clearing first means a repeated call keeps no entries for columns that no longer
        ' qualify.
        BPSelFeldBilder.Clear()
        For Each BPFeld In BPBilder.Fields
            ' Each column is handled in its own Try, so a column whose properties cannot be read
            ' is skipped and the loop continues.
            Try
                ' The prefix test ignores letter case because the name is upper-cased first.
                If (BPFeld.Name.ToUpper.StartsWith("SEL")) Then
                    ' Columns whose type text reads "(zugriff verwährt!)", in any letter case, are
                    ' left out of the list.
                    If BPFeld.FieldType.ToLower <> "(zugriff verwährt!)" Then
                        ' Val reads the leading number from the text after the three-letter
                        ' prefix: "Sel12" gives 12, while "SelX" gives 0. The unconverted text,
                        ' here "12", goes into SelNumber.
                        BPWert = CInt(Val(Mid(BPFeld.Name, 4)))
                        BPSelFeld.Fieldinfo = BPFeld.Info
                        BPSelFeld.SelNumber = Mid(BPFeld.Name, 4)
                        BPSelFeld.Fieldtype = BPFeld.FieldType
                        Try
                            ' SortedList keys must be unique. A second column that yields the same
                            ' number, such as "Sel5" and "Sel05", makes Add throw; the exception
                            ' is discarded and the first column stays in the list.
                            BPSelFeldBilder.Add(BPWert, BPSelFeld)
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub

End Module
