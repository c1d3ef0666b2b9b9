' Holds shared state for working with an external application through the BpNT automation objects:
' the application handle, counters and version values, character strings, and dataset handles that
' other code reads and sets. The three _Initialisieren functions share one lazy pattern. Each
' creates a named dataset from BPapp.DataSetInfos once, records an uppercase key in
' BPTabelleInitialisiert, and returns True immediately on later calls. BPapp must be assigned
' before any of them runs. BPGetFeldInfo maps a table name or path string to one dataset variable
' and reads a field's type and description from it, falling back to "*" whenever the lookup cannot
' be done.
Imports BpNT
Imports System.Windows.Forms
Imports Microsoft.Win32.SafeHandles

Partial Module mdlBPNext

    ''' <summary>
    ''' These are the Win32 values for SetWindowPos: 128 is the SWP_HIDEWINDOW flag for wFlags, and
    ''' -2 is HWND_NOTOPMOST for hWndInsertAfter.
    ''' </summary>
    Private Const SWP_HIDEWINDOW As Integer = 128
    Private Const HWND_NOTOPMOST As Integer = -2

    Public Const BPMindestversion As String = "6201"
    Public BPapp As BpNT.Application
    Public BPAnzahl_freigeschalteter_Preise As Integer = 0
    Public BPAnzahl_Freigeschalteter_Rabattgruppen As Integer = 0
    Public BPAnzahl_freigeschalteter_Artikelbilder As Integer = 1
    Public BPAnzahl_freigeschalteter_Artikelbezeichnungen As Integer = 1
    Public BPAnzahl_freigeschalteter_Artikelwebshopkategorien As Integer = 0
    Public BPAnzahl_freigeschalteter_Artikelvarianten As Integer = 0
    Public BPAnzahl_freigeschalteter_Einkaufspreise As Integer = 1
    ''' <summary>
    ''' Used as the caption suffix of the error boxes below, so a failure shows a title such as
    ''' "Fehler beim Zugriff auf büro+".
    ''' </summary>
    Public BPProgrammversion As String = "büro+"
    Public BPProgrammversionHauptnummer As Integer = 10
    Public BPProgrammversionBuildNummer As Integer = 0
    Public BPValidChars_Adressen_Suchbeg As String = ""
    Public BPValidChars_Adressen_BnkVb_BLZ As String = ""
    Public BPValidChars_Adressen_BnkVb_Knr As String = ""
    Public BPValidChars_Artikel_Suchbeg As String = ""
    Public BPValidChars_Artikel_ArtNR As String = ""

    ''' <summary>
    ''' hWndInsertAfter is declared as Integer, so the negative HWND_NOTOPMOST value can be passed
    ''' as it stands. Per Win32, a nonzero return means success.
    ''' </summary>
    Public Declare Function SetWindowPos Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer

    Public BPKundendaten As BPKundendatenStruktur
    ''' <summary>
    ''' Returns True if the Kontenplan dataset is ready, creating it on the first successful call.
    ''' On failure it writes the message to Protokoll with event id 999, shows an application-modal
    ''' critical box, and returns False without recording the key, so the next call tries again.
    ''' </summary>
    Public Function BPKontenplan_Initialisieren() As Boolean
        ' prüft, ob das entsprechende Datenset zur Verfügung steht
        ' wenn nicht, erfolgt eine Initialisierung
        If BPTabelleInitialisiert.Contains("KONTENPLAN") Then
            Return True
        End If

        Try
            ' Any exception lands in the catch below, including a NullReferenceException when
            ' BPapp has not been assigned or an error for an unknown dataset name.
            BPKontenplan = BPapp.DataSetInfos.Item("Kontenplan").CreateDataSet()
        Catch ex As Exception
            Meldung = "Fehler beim Versuch die Tabelle Kontenplan zu initialisieren." & vbNewLine
            Meldung = Meldung & ex.Message
            Protokoll.WriteEntry("BPKontenplan_Initialisieren: " & Meldung, 999)
            MsgBox(Meldung, MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, "Fehler beim Zugriff auf " & BPProgrammversion)
            Return False
        End Try
        ' Puts the newly created dataset on its first record before it is marked ready, so callers
        ' start from a known position.
        BPKontenplan.First()

        ' The key is added only after creation succeeded. The early return above stops the same
        ' key from being added twice by this function.
        BPTabelleInitialisiert.Add("KONTENPLAN")
        Return True
    End Function
    ''' <summary>
    ''' Same lazy pattern as BPKontenplan_Initialisieren, for the Banken dataset stored in BPBanken
    ''' under the key "BANKEN".
    ''' </summary>
    Public Function BPBanken_Initialisieren() As Boolean
        ' prüft, ob das entsprechende Datenset zur Verfügung steht
        ' wenn nicht, erfolgt eine Initialisierung
        If BPTabelleInitialisiert.Contains("BANKEN") Then
            Return True
        End If

        Try
            BPBanken = BPapp.DataSetInfos.Item("Banken").CreateDataSet()
        Catch ex As Exception
            Meldung = "Fehler beim Versuch die Tabelle Banken zu initialisieren." & vbNewLine
            Meldung = Meldung & ex.Message
            Protokoll.WriteEntry("BPBanken_Initialisieren: " & Meldung, 999)
            MsgBox(Meldung, MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, "Fehler beim Zugriff auf " & BPProgrammversion)
            Return False
        End Try
        BPBanken.First()

        BPTabelleInitialisiert.Add("BANKEN")
        Return True
    End Function
    ''' <summary>
    ''' Same lazy pattern, for the Kontakte dataset stored in BPKontakte under the key "KONTAKTE".
    ''' </summary>
    Public Function BPKontakte_Initialisieren() As Boolean
        ' prüft, ob das entsprechende Datenset zur Verfügung steht
        ' wenn nicht, erfolgt eine Initialisierung
        If BPTabelleInitialisiert.Contains("KONTAKTE") Then
            Return True
        End If

        Try
            BPKontakte = BPapp.DataSetInfos.Item("Kontakte").CreateDataSet()
        Catch ex As Exception
            Meldung = "Fehler beim Versuch die Tabelle Kontakte zu initialisieren." & vbNewLine
            Meldung = Meldung & ex.Message
            Protokoll.WriteEntry("BPKontakte_Initialisieren: " & Meldung, 999)
            MsgBox(Meldung, MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, "Fehler beim Zugriff auf " & BPProgrammversion)
            Return False
        End Try
        BPKontakte.First()

        BPTabelleInitialisiert.Add("KONTAKTE")
        Return True
    End Function

    Public BPMandPfad As String


    Public BPSelFeld As BPSelFeldStruct

    Public BPMandant_AVkBez As AutoDataSet
    Public BPMandant_AdrVtl As AutoDataSet
    Public BPMandant_AdrP As AutoDataSet
    Public BPAdressen_BnkVb As AutoDataSet
    Public BPKontakte As AutoDataSet
    Public BPBanken As AutoDataSet
    ''' <summary>
    ''' These dataset variables stay Nothing until a matching initialisation assigns them.
    ''' BPGetFeldInfo reports "*" for a table whose dataset is still Nothing, because the failed
    ''' access is caught.
    ''' </summary>
    Public BPKontenplan As AutoDataSet


    Public BPSpecialObjectVorgangWandeln As BpNT.IAutoWandeln2
    Public BPSpecialObjectVorgangAnlegen As BpNT.IAutoVorgang
    Public BPSpecialObjectVorgangBuchen As BpNT.IAutoVorgang3
    Public BPSpecialObjectsoAppObject As BpNT.IAutoAppObject2
    Public BPBetragGrp As BpNT.AutoBetragGrp

    Public BPSpecialObjectVorgang As BpNT.IAutoVorgang
    Public BPIAutoStrings As BpNT.IAutoStrings
    Public BPRichtext As BpNT.AutoRichText
    Public BPSpecialObjectDoublette As BpNT.IAutoDoublette

    Public BPAutoNotifications As AutoNotifications
    Public BPAutoSpecialNachricht As AutoSpecialNachricht

    Public BPAutoSpecialEvents As BpNT.AutoSpecialEvents

    Public BPIndexSelName_Hash As New Hashtable()

    Public BPTransactionStarted As Boolean = False

    Public MandantName As String = ""

    ''' <summary>
    ''' A plain Object instance usable as a SyncLock target. None of the functions shown here lock
    ''' it.
    ''' </summary>
    Public BPNextLock As New Object()
    Public BPIstInitialisiert As Boolean = False

    Public BPFeldliste As New List(Of String)
    ''' <summary>
    ''' Holds the uppercase keys of datasets already created, and is the only thing the
    ''' _Initialisieren functions consult to decide whether creation is needed.
    ''' </summary>
    Public BPTabelleInitialisiert As New List(Of String)
    Public BPTabelleInitialisiert_Lower As New List(Of String)

    Public LizenzDatum As Date

    ''' <summary>
    ''' Looks up a field by exact, case-sensitive match on the table string, so "artikel" matches no
    ''' case. A string that matches no case returns the "*" defaults unchanged. Each case reads
    ''' FieldType through an IAutoField5 cast and the description through FieldInfo cast to
    ''' IAutoFieldInfo2.
    ''' </summary>
    Public Function BPGetFeldInfo(BPTabellenname As String, BPFeldname As String) As BPFeldInfo

        Dim BPFeldInfoStruktur As BPFeldInfo
        'ersteinmal alles keifen
        BPFeldInfoStruktur.BPFeldBeschreibung = "*"
        BPFeldInfoStruktur.BPFeldTyp = "*"
        'jetzt suchen wir das Feld
        Select Case BPTabellenname
            Case Is = "ARTIKEL" ' 1
                Try
                    ' The field is fetched twice. If the type read succeeds but the description
                    ' read throws, the catch resets both values, so a caller never gets a real
                    ' type paired with a "*" description.
                    BPFeldInfoStruktur.BPFeldTyp = CType(BPArtikel.Fields.Item(BPFeldname), IAutoField5).FieldType
                    BPFeldInfoStruktur.BPFeldBeschreibung = CType(CType(BPArtikel.Fields.Item(BPFeldname), IAutoField5).FieldInfo, IAutoFieldInfo2).Info
                Catch ex As Exception
                    BPFeldInfoStruktur.BPFeldBeschreibung = "*"
                    BPFeldInfoStruktur.BPFeldTyp = "*"
                End Try
            ' Both the plural and singular table names read from the same BPAdressen dataset.
            Case Is = "ADRESSEN", "ADRESSE" 'Pos 2
                Try
                    BPFeldInfoStruktur.BPFeldTyp = CType(BPAdressen.Fields.Item(BPFeldname), IAutoField5).FieldType
                    BPFeldInfoStruktur.BPFeldBeschreibung = CType(CType(BPAdressen.Fields.Item(BPFeldname), IAutoField5).FieldInfo, IAutoFieldInfo2).Info
                Catch ex As Exception
                    BPFeldInfoStruktur.BPFeldBeschreibung = "*"
                    BPFeldInfoStruktur.BPFeldTyp = "*"
                End Try
            ' The bare name and the full path from the article through the tax key both resolve to
            ' BPMandant_Ust.
            Case Is = "UST", "ARTIKEL->STSCHL->MANDANT->UST" 'Pos 11
                Try
                    BPFeldInfoStruktur.BPFeldTyp = CType(BPMandant_Ust.Fields.Item(BPFeldname), IAutoField5).FieldType
                    BPFeldInfoStruktur.BPFeldBeschreibung = CType(CType(BPMandant_Ust.Fields.Item(BPFeldname), IAutoField5).FieldInfo, IAutoFieldInfo2).Info
                Catch ex As Exception
                    BPFeldInfoStruktur.BPFeldBeschreibung = "*"
                    BPFeldInfoStruktur.BPFeldTyp = "*"
                End Try
            Case Is = "ARTIKEL->STDLIEFERANT", "ARTIKELLIEFERANTEN" 'Pos 14
                Try
                    BPFeldInfoStruktur.BPFeldTyp = CType(BPArtikelLieferanten.Fields.Item(BPFeldname), IAutoField5).FieldType
                    BPFeldInfoStruktur.BPFeldBeschreibung = CType(CType(BPArtikelLieferanten.Fields.Item(BPFeldname), IAutoField5).FieldInfo, IAutoFieldInfo2).Info
                Catch ex As Exception
                    BPFeldInfoStruktur.BPFeldBeschreibung = "*"
                    BPFeldInfoStruktur.BPFeldTyp = "*"
                End Try


            ' All ten ARTAP paths share BPMandant_ArtAP, so the result is the same whichever of
            ' ARTAP1 to ARTAP10 is named.
            Case Is = "ARTIKEL->MANDANT->ARTAP1", "ARTIKEL->MANDANT->ARTAP2", "ARTIKEL->MANDANT->ARTAP3", "ARTIKEL->MANDANT->ARTAP4", 'Pos 19
                "ARTIKEL->MANDANT->ARTAP5", "ARTIKEL->MANDANT->ARTAP6", "ARTIKEL->MANDANT->ARTAP7", "ARTIKEL->MANDANT->ARTAP8",
                "ARTIKEL->MANDANT->ARTAP9", "ARTIKEL->MANDANT->ARTAP10"
                Try
                    BPFeldInfoStruktur.BPFeldTyp = CType(BPMandant_ArtAP.Fields.Item(BPFeldname), IAutoField5).FieldType
                    BPFeldInfoStruktur.BPFeldBeschreibung = CType(CType(BPMandant_ArtAP.Fields.Item(BPFeldname), IAutoField5).FieldInfo, IAutoFieldInfo2).Info
                Catch ex As Exception
                    BPFeldInfoStruktur.BPFeldBeschreibung = "*"
                    BPFeldInfoStruktur.BPFeldTyp = "*"

                End Try
            ' The ten ARTAPS paths and the bare "ARTAPS" all share BPMandant_ArtAP_ArtAPs.
            Case Is = "ARTIKEL->MANDANT->ARTAP1->ARTAPS", "ARTIKEL->MANDANT->ARTAP2->ARTAPS", "ARTIKEL->MANDANT->ARTAP3->ARTAPS", 'Pos 20
                "ARTIKEL->MANDANT->ARTAP4->ARTAPS", "ARTIKEL->MANDANT->ARTAP5->ARTAPS", "ARTIKEL->MANDANT->ARTAP6->ARTAPS",
                "ARTIKEL->MANDANT->ARTAP7->ARTAPS", "ARTIKEL->MANDANT->ARTAP8->ARTAPS", "ARTIKEL->MANDANT->ARTAP9->ARTAPS",
                "ARTIKEL->MANDANT->ARTAP10->ARTAPS", "ARTAPS"
                ' InStr returns 0 when there is no dot, so only dot-free names are looked up in
                ' the dataset. Any name containing a dot, such as "A.B", is not looked up and gets
                ' the fixed Integer type and position description set below.
                If InStr(BPFeldname, ".") = 0 Then
                    Try
                        BPFeldInfoStruktur.BPFeldTyp = CType(BPMandant_ArtAP_ArtAPs.Fields.Item(BPFeldname), IAutoField5).FieldType
                        BPFeldInfoStruktur.BPFeldBeschreibung = CType(CType(BPMandant_ArtAP_ArtAPs.Fields.Item(BPFeldname), IAutoField5).FieldInfo, IAutoFieldInfo2).Info
                    Catch ex As Exception
                        BPFeldInfoStruktur.BPFeldBeschreibung = "*"
                        BPFeldInfoStruktur.BPFeldTyp = "*"
                    End Try
                Else
                    BPFeldInfoStruktur.BPFeldTyp = "Integer"
                    BPFeldInfoStruktur.BPFeldBeschreibung = "Position der Variante innerhalb der Ausprägung"
                End If
            'Weitere Artikelfelder
            Case Is = "ARTIKEL->WGRNR", "ARTIKEL->WGRNR->WARENGRUPPEN" 'Pos 28
                Try
                    BPFeldInfoStruktur.BPFeldTyp = CType(BPWarengruppen.Fields.Item(BPFeldname), IAutoField5).FieldType
                    BPFeldInfoStruktur.BPFeldBeschreibung = CType(CType(BPWarengruppen.Fields.Item(BPFeldname), IAutoField5).FieldInfo, IAutoFieldInfo2).Info
                Catch ex As Exception
                    BPFeldInfoStruktur.BPFeldBeschreibung = "*"
                    BPFeldInfoStruktur.BPFeldTyp = "*"
                End Try
            Case Is = "LAGER" 'Pos 3
                Try
                    BPFeldInfoStruktur.BPFeldTyp = CType(BPLager.Fields.Item(BPFeldname), IAutoField5).FieldType
                    BPFeldInfoStruktur.BPFeldBeschreibung = CType(CType(BPLager.Fields.Item(BPFeldname), IAutoField5).FieldInfo, IAutoFieldInfo2).Info
                Catch ex As Exception
                    BPFeldInfoStruktur.BPFeldBeschreibung = "*"
                    BPFeldInfoStruktur.BPFeldTyp = "*"
                End Try
            Case Is = "EINH" 'Pos 6
                Try
                    BPFeldInfoStruktur.BPFeldTyp = CType(BPMandant_Einh.Fields.Item(BPFeldname), IAutoField5).FieldType
                    BPFeldInfoStruktur.BPFeldBeschreibung = CType(CType(BPMandant_Einh.Fields.Item(BPFeldname), IAutoField5).FieldInfo, IAutoFieldInfo2).Info
                Catch ex As Exception
                    BPFeldInfoStruktur.BPFeldBeschreibung = "*"
                    BPFeldInfoStruktur.BPFeldTyp = "*"
                End Try
            ' The path form here begins with "ADRESSEN", while the contact-person path below
            ' begins with "ADRESSE". Callers must pass exactly one of the listed strings.
            Case Is = "ANSCHRIFTEN", "ANSCHRIFT", "ADRESSEN->ANSCHRIFTEN" 'Pos 7
                Try
                    BPFeldInfoStruktur.BPFeldTyp = CType(BPAnschriften.Fields.Item(BPFeldname), IAutoField5).FieldType
                    BPFeldInfoStruktur.BPFeldBeschreibung = CType(CType(BPAnschriften.Fields.Item(BPFeldname), IAutoField5).FieldInfo, IAutoFieldInfo2).Info
                Catch ex As Exception
                    BPFeldInfoStruktur.BPFeldBeschreibung = "*"
                    BPFeldInfoStruktur.BPFeldTyp = "*"
                End Try
            Case Is = "ARTIKEL->ARTIKELZUSAETZE", "ARTIKELZUSAETZE" 'Pos 8
                Try
                    BPFeldInfoStruktur.BPFeldTyp = CType(BPArtikelZusaetze.Fields.Item(BPFeldname), IAutoField5).FieldType
                    BPFeldInfoStruktur.BPFeldBeschreibung = CType(CType(BPArtikelZusaetze.Fields.Item(BPFeldname), IAutoField5).FieldInfo, IAutoFieldInfo2).Info
                Catch ex As Exception
                    BPFeldInfoStruktur.BPFeldBeschreibung = "*"
                    BPFeldInfoStruktur.BPFeldTyp = "*"
                End Try
            ' Only the bare name and this one full path reach BPAnsprechpartner.
            Case Is = "ANSPRECHPARTNER", "ADRESSE->ANSCHRIFTEN->ANSPRECHPARTNER" 'Pos 9
                Try
                    BPFeldInfoStruktur.BPFeldTyp = CType(BPAnsprechpartner.Fields.Item(BPFeldname), IAutoField5).FieldType
                    BPFeldInfoStruktur.BPFeldBeschreibung = CType(CType(BPAnsprechpartner.Fields.Item(BPFeldname), IAutoField5).FieldInfo, IAutoFieldInfo2).Info
                Catch ex As Exception
                    BPFeldInfoStruktur.BPFeldBeschreibung = "*"
                    BPFeldInfoStruktur.BPFeldTyp = "*"
                End Try
            ' Only the path form is accepted. A bare "BNKVB" matches no case and yields "*".
            Case Is = "ADRESSEN->BNKVB" 'Pos 10
                Try
                    BPFeldInfoStruktur.BPFeldTyp = CType(BPAdressen_BnkVb.Fields.Item(BPFeldname), IAutoField5).FieldType
                    BPFeldInfoStruktur.BPFeldBeschreibung = CType(CType(BPAdressen_BnkVb.Fields.Item(BPFeldname), IAutoField5).FieldInfo, IAutoFieldInfo2).Info
                Catch ex As Exception
                    BPFeldInfoStruktur.BPFeldBeschreibung = "*"
                    BPFeldInfoStruktur.BPFeldTyp = "*"
                End Try
            ' The remaining cases follow the same lookup-with-fallback pattern, each for a single
            ' table name.
            Case Is = "DOKUMENTE" 'Pos 12
                Try
                    BPFeldInfoStruktur.BPFeldTyp = CType(BPDokumente.Fields.Item(BPFeldname), IAutoField5).FieldType
                    BPFeldInfoStruktur.BPFeldBeschreibung = CType(CType(BPDokumente.Fields.Item(BPFeldname), IAutoField5).FieldInfo, IAutoFieldInfo2).Info
                Catch ex As Exception
                    BPFeldInfoStruktur.BPFeldBeschreibung = "*"
                    BPFeldInfoStruktur.BPFeldTyp = "*"
                End Try
            Case Is = "ARTIKELKATEGORIEN" 'Pos 13
                Try
                    BPFeldInfoStruktur.BPFeldTyp = CType(BPArtikelkategorien.Fields.Item(BPFeldname), IAutoField5).FieldType
                    BPFeldInfoStruktur.BPFeldBeschreibung = CType(CType(BPArtikelkategorien.Fields.Item(BPFeldname), IAutoField5).FieldInfo, IAutoFieldInfo2).Info
                Catch ex As Exception
                    BPFeldInfoStruktur.BPFeldBeschreibung = "*"
                    BPFeldInfoStruktur.BPFeldTyp = "*"
                End Try

        End Select

        ' The result always has both members set, either from the dataset, from the dot rule, or
        ' as "*".
        Return BPFeldInfoStruktur

    End Function

End Module
