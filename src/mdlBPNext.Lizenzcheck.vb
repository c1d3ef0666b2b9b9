' Reads the encrypted license file for the current CS program from the common application data
' folder and decrypts it. It pulls labelled values such as program name, company, postal code,
' customer number, demo flag and end date out of the text. Company and postal code are compared
' with the customer data from BPgetKundendaten. Only when every check passes and the minimum date
' is not in the future is CSProgrammLizenz marked valid. Every other path ends at
' Lizenzrueckholung, which resets the license to an expired demo state. Also declares enums and
' structures for picture handling, table selection, customer data, field info and search-term
' building.
Option Explicit On

Imports System.IO
Imports PCFirebirdNext
Imports BrareNo.mdlHTTPRequest
Imports PureComponents.ActionSet
Imports PureComponents.EntrySet

Partial Module mdlBPNext



    ''' <summary>
    ''' Results are written only into CSProgrammLizenz. LizenzIstGueltig becomes True only through
    ''' the early Return in the innermost branch, and every other exit ends at the reset block.
    ''' </summary>
    Sub CSProgrammLizenzcheck()
        'dient der Lizenzprüfung eines CS Programms

        Dim LizenzFile As String
        Dim LizenzInfo As String
        ' Example: with CSProgrammName "ABC" the file read is CommonAppDataFolder\Lizenz\ABC.CS.
        LizenzFile = CommonAppDataFolder & "\Lizenz\" & CSProgrammName & ".CS"
        ' Despite its name, this flag becomes True when the company check fails, either because
        ' the name differs from büro+ or because it is missing from the file. True therefore means
        ' "wrong".
        Dim KundeIDorFirmaOK As Boolean = False

        KundeIDorFirmaOK = False

        ' Same inverted meaning as the company flag: True when the postal code differs or is
        ' missing.
        Dim KundePLZorFirmaOK As Boolean = False

        ' True means the end date is empty or already past, so True here also marks a failure.
        Dim LizenzEnddatumOK As Boolean
        LizenzEnddatumOK = False

        ' Only a result equal to 01.01.0001, the uninitialised Date value, counts as "no minimum
        ' date". It shows a developer hint and goes straight to the reset.
        If DateNOTDBNull(CSProgrammLizenz.LizenzMindestDatum, #1/1/1900#) = CDate("01.01.0001") Then
            MessageBox.Show("Kein Lizenzmindestdatum angegeben! - FRMSplashscreen - da wo auch der Programmname definiert wird")
            GoTo Lizenzrueckholung
        End If

        Dim i, j As Integer
        Dim K$
        ' An empty Version marks customer data as not yet loaded, so it is fetched only once. A
        ' False result jumps to the reset. Exceptions are swallowed, and the checks then run
        ' against whatever customer data is present.
        If BPKundendaten.Version = "" Then
            Try
                If Not (BPgetKundendaten()) Then
                    GoTo Lizenzrueckholung
                End If
            Catch ex As Exception
            End Try
        End If

        ' If the file does not exist, the whole check block is skipped. All flags stay False, so
        ' no mismatch box appears and only the reset runs.
        If File.Exists(LizenzFile) Then
            LizenzInfo = My.Computer.FileSystem.ReadAllText(LizenzFile)
            ' The program-name test is a case-insensitive substring search, so "PROGRAMMNAME:ABCD"
            ' in the file also satisfies CSProgrammName "ABC".
            LizenzInfo = Text_Entschluesseln("1XuHzaIJzhFGhhsdkTG5698Ku.k!", LizenzInfo, True)

            'Prüfung auf CSProgrammName
            If LizenzInfo.ToUpper.Contains("PROGRAMMNAME:" & CSProgrammName.ToUpper) = False Then
                CSProgrammLizenz.ProgrammName = ""
                Protokoll.WriteEntry(CSProgrammName & " als Programmname in der Lizenzdatei nicht gefunden!", 999)
                GoTo Lizenzrueckholung
            Else
                CSProgrammLizenz.ProgrammName = CSProgrammName.ToUpper
            End If

            'Prüfung auf Firmenname
            i = InStr(LizenzInfo.ToUpper, "FIRMENNAME:")

            ' The value starts right after the 11-character label "FIRMENNAME:" and ends before
            ' the next carriage return. Example: "FIRMENNAME:Muster" + CR at i=1 gives Mid from
            ' 12, j=7, Left 6 = "Muster". The comparison is exact and case-sensitive, so stray
            ' spaces cause a mismatch.
            If i > 0 Then
                CSProgrammLizenz.KDName = Mid(LizenzInfo, i + 11)
                j = InStr(CSProgrammLizenz.KDName, vbCr)
                CSProgrammLizenz.KDName = Left(CSProgrammLizenz.KDName, j - 1)

                K$ = StringNOTDBNull(BPKundendaten.Firmenname, "")
                If CSProgrammLizenz.KDName <> K$ Then
                    Meldung = "Kundenname aus der Lizenzdatei - mit * eingegrenzt: *" & CSProgrammLizenz.KDName & "*" & vbCrLf
                    Meldung = Meldung & "Kundenname aus büro+ - mit * eingegrenzt: *" & StringNOTDBNull(BPKundendaten.Firmenname, "") & "*"
                    Protokoll.WriteEntry(Meldung, 999)

                    KundeIDorFirmaOK = True
                End If
            Else
                CSProgrammLizenz.KDName = ""

                Protokoll.WriteEntry("FIRMENNAME als Wert in der Lizenzdatei nicht gefunden.", 999)
                KundeIDorFirmaOK = True
            End If

            'Prüfung auf KundenPLZ
            i = InStr(LizenzInfo.ToUpper, "POSTLEITZAHL:")
            ' The offset 13 is the length of "POSTLEITZAHL:". Value extraction and the exact
            ' comparison work as for the company name.
            If i > 0 Then
                CSProgrammLizenz.KDPLZ = Mid(LizenzInfo, i + 13)
                j = InStr(CSProgrammLizenz.KDPLZ, vbCr)
                CSProgrammLizenz.KDPLZ = Left(CSProgrammLizenz.KDPLZ, j - 1)

                K$ = StringNOTDBNull(BPKundendaten.Postleitzahl, "")
                If CSProgrammLizenz.KDPLZ <> K$ Then
                    Meldung = "PLZ aus der Lizenzdatei - mit * eingegrenzt: *" & CSProgrammLizenz.KDPLZ & "*" & vbCrLf
                    Meldung = Meldung & "PLZ aus büro+ mit * eingegrenzt: *" & StringNOTDBNull(BPKundendaten.Postleitzahl, "") & "*"
                    Protokoll.WriteEntry(Meldung, 999)

                    KundePLZorFirmaOK = True
                End If
            Else
                KundePLZorFirmaOK = True
                Protokoll.WriteEntry("POSTLEITZAHL als Wert in der Lizenzdatei nicht gefunden.", 999)
                CSProgrammLizenz.KDPLZ = ""
            End If

            'Prüfung auf KundenNummer
            i = InStr(LizenzInfo.ToUpper, "KUNDENNUMMER:")
            ' Any failure while cutting out the customer number leaves KDNr empty. The number is
            ' stored but never compared with büro+.
            If i > 0 Then
                Try
                    CSProgrammLizenz.KDNr = Mid(LizenzInfo, i + 13)
                    j = InStr(CSProgrammLizenz.KDNr, vbCr)
                    CSProgrammLizenz.KDNr = Left(CSProgrammLizenz.KDNr, j - 1)
                Catch ex As Exception
                    CSProgrammLizenz.KDNr = ""
                End Try
            Else
                CSProgrammLizenz.KDNr = ""
            End If

            'Prüfung auf DemoVersion
            i = InStr(LizenzInfo.ToUpper, "DEMO:")
            ' An empty value, or anything other than exactly "NEIN" in original case, makes it a
            ' demo. Example: "Nein" counts as a demo. If the label is absent, the license is not a
            ' demo.
            If i > 0 Then
                K$ = Mid(LizenzInfo, i + 5)
                j = InStr(K$, vbCr)
                K$ = Left(K$, j - 1)
                If Len(K$) = 0 Then
                    CSProgrammLizenz.IST_DEMOVERSION = True

                ElseIf K$ <> "NEIN" Then
                    Meldung = "Es handelt sich um eine DEMO Version"
                    Protokoll.WriteEntryProcedure(Meldung, 999)

                    CSProgrammLizenz.IST_DEMOVERSION = True
                Else
                    CSProgrammLizenz.IST_DEMOVERSION = False
                End If
            Else
                CSProgrammLizenz.IST_DEMOVERSION = False
            End If


            'Prüfung auf Lizenzendedatum
            i = InStr(LizenzInfo.ToUpper, "LIZENZENDEDATUM:")
            ' One day is added before comparing, so the license holds until the end of its last
            ' day. Example: end 10.03 fails from 11.03 00:00. An empty value also fails and stores
            ' 31.12.1999. If the label is absent, the end date is set to 31.12.2099. CDate parses
            ' in the current culture.
            If i > 0 Then
                K$ = Mid(LizenzInfo, i + 16)
                j = InStr(K$, vbCr)
                K$ = Left(K$, j - 1)
                If Len(K$) = 0 Then
                    LizenzEnddatumOK = True
                    CSProgrammLizenz.LizenzEndeDatum = CDate("31.12.1999")
                    Protokoll.WriteEntry("KEIN Lizenzendedatum in der Lizenzdatei gefunden.", 999)
                ElseIf DateAdd(DateInterval.Day, 1, CDate(K$)) < Date.Now Then
                    CSProgrammLizenz.LizenzEndeDatum = CDate("31.12.1999")
                    Meldung = "Lizenzendedatum aus Lizenz: *" & DateAdd(DateInterval.Day, 1, CDate(K$)).ToString
                    Protokoll.WriteEntry(Meldung, 999)
                    LizenzEnddatumOK = True
                Else
                    CSProgrammLizenz.LizenzEndeDatum = CDate(K$)
                    LizenzEnddatumOK = False
                End If
            Else
                LizenzEnddatumOK = False
                CSProgrammLizenz.LizenzEndeDatum = CDate("31.12.2099")
            End If

            'auf Gültigkeit der Lizenz prüfen
            If KundeIDorFirmaOK Then
                Protokoll.WriteEntry("Firmenname falsch!", 999)
            Else
                If KundePLZorFirmaOK Then
                    Protokoll.WriteEntry("PLZ falsch!", 999)
                Else
                    If CSProgrammLizenz.IST_DEMOVERSION Then
                        Protokoll.WriteEntry("Demoversion erkannt", 999)
                    Else
                        If LizenzEnddatumOK Then
                            Protokoll.WriteEntry("Lizenzendedatum falsch!", 999)
                        Else
                            'Lizenzdatum wurde von Programm festegelegt, um zu sehen, welche neuen Programmversionen noch benutzt werden dürfen.
                            If CSProgrammLizenz.LizenzMindestDatum > Now Then
                                ' A minimum date later than now also counts as invalid. The user
                                ' sees a warning box and the license is reset.
                                Meldung = "FEHLER 1722 beim Anmelden an die Datenbank." & vbCrLf & "Bitte kontaktieren Sie die Fa. Allerex Hard- & Software GmbH" & vbCrLf & "Das Programm läuft im DEMO Modus."
                                Protokoll.WriteEntry("Lizenzprüfung: " & Meldung, 999)
                                MessageBox.Show(Meldung, "FEHLER 1722", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                GoTo Lizenzrueckholung
                            Else
                                ' This is the only success path. Return skips the reset block
                                ' below.
                                CSProgrammLizenz.LizenzIstGueltig = True
                                Return
                            End If
                        End If
                    End If
                End If
            End If
        End If
' Reached by explicit jumps and also by falling through after any failed check or a missing file.
Lizenzrueckholung:

        ' The mismatch box appears for a postal-code mismatch, or for a company mismatch only
        ' outside the IDE. Demo and end-date failures reset silently after logging.
        If KundePLZorFirmaOK Or (KundeIDorFirmaOK And Not IsIde()) Then
            Meldung = "Die Lizenzdatei passt nicht zu den Kundendaten im büro+" & vbCrLf
            Meldung = Meldung & "Folgende Informationen sind hinterlegt:" & vbCrLf
            Meldung = Meldung & "Die zusätzlichen * Zeichen dienen nur der Abgrenzung um eventuell Leerzeichen zu finden." & vbCrLf
            ' The column padding uses fixed widths, so the columns line up only for values of
            ' suitable length.
            Meldung = Meldung & "Lizenzdatei" & Space(40) & "büro+ Kundenndaten" & vbCrLf
            Meldung = Meldung & "-------------" & Space(40) & "-------------------------" & vbCrLf
            Meldung = Meldung & "*" & CSProgrammLizenz.KDPLZ & "*" & Space(47) & "*" & StringNOTDBNull(BPKundendaten.Postleitzahl, "") & "*" & vbCrLf
            Meldung = Meldung & "*" & CSProgrammLizenz.KDName & "*" & Space(10) & "*" & StringNOTDBNull(BPKundendaten.Firmenname, "") & "*" & vbCrLf
            Protokoll.WriteEntry("Lizenzprüfung: " & Meldung, 999)
            MessageBox.Show(Meldung, "Falsche Lizenz", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If


        ' The reset leaves an expired state: the end date is yesterday, it is marked as a demo,
        ' and the license is invalid.
        CSProgrammLizenz.LizenzEndeDatum = DateAdd(DateInterval.Day, -1, Now)
        CSProgrammLizenz.KDName = ""
        CSProgrammLizenz.KDNr = ""
        CSProgrammLizenz.KDOrt = ""
        CSProgrammLizenz.ProgrammName = ""
        CSProgrammLizenz.IST_DEMOVERSION = True
        ' Module-specific license fields exist only for this program name, compared
        ' case-insensitively.
        If CSProgrammName.ToUpper = "SHOPCONNECTFLEX6" Then
            'Modulespezifische Daten hier initialisieren
            CSProgrammLizenz.ModulKundenspezifischePreise = False
            CSProgrammLizenz.ModulKundenspezifischePreiseEndeDatum = "01.01.1900"
        End If
        CSProgrammLizenz.LizenzIstGueltig = False
    End Sub

    Public Enum BPBildintegration : IN_DB_EINGEBUNDEN : IN_BILDERDB_EINGEBUNDEN : AUF_PLATTE_VERLINKT : KEIN_BILD_VORHANDEN : End Enum
    Public Enum BPBildType : JPG : BMP : PNG : EMPTY : ICON : LINK : METAFILE : UNKNOWN : End Enum
    Public Structure BPBildstruktur
        Public SET_Tabellenname As BPTabellenname_Auswahl 'SET=Wird als Übergabewert gesetzt; GET=Wird als Ausgabewerte gesetzt
        Public SET_IDFeld As String
        Public SET_BPID As Integer
        Public SET_Speicherort_mit_Name_ohne_Endung As String
        Public SET_Bildnummer As Integer
        Public SET_USEQUEUE As Boolean
        Public SET_MitGotoKeySuche As Boolean
        Public SET_BPTAB_UND_NUMMER_ALS_INFO As String
        Public GET_Bildname_ohne_Endung As String
        Public GET_Bildname_mit_Endung As String
        Public GET_Bildtyp As BPBildType
        Public GET_Endung As String
        Public GET_Fehlermeldung As String
        Public GET_Integration As BPBildintegration
        Public GET_Linkpfad As String
    End Structure

    Public Enum BPTabellenname_Auswahl
		ABWARTIKELDATEN
		ADRESSEN
		ADRESSEN_BNKVB
		ADRESSEN_UMS
		ANSCHRIFTEN
		ANSCHRIFTEN2
		ANSPRECHPARTNER
		ANSPRECHPARTNER2
		ARTIKEL
		ARTIKELBILD
		ARTIKEL2
		ARTIKELKATEGORIEN
		ARTIKELKATEGORIENBILD
		ARTIKELKATEGORIEN2
		ARTIKELKATEGORIENZO
		ARTIKELLIEFERANTEN
		ARTIKELSTUECKLISTE
		ARTIKELZUSAETZE
		BENUTZER
		BESTELLEINGANG
		BILDER
		DOKUMENTE
		FREIETABELLE
		GLOBALDATA
		GLOBALDATA_LAE
		HERSTELLER
		HERSTELLERBILD
		KONTAKTEARCHIV
		KONTENPLAN
		LAGER
		LAGER2
		LAGERBESTAND
		MANDANT
		MANDANT_ADRVTL
		MANDANT_ARTAP
		MANDANT_EINH
		MANDANT_FRW
		MANDANT_LAGS
		MANDANT_STS
		MANDANT_UST
		MANDANT_ZAB
		OFFENEPOSTEN
		OFFENEPOSTENHISTORY
		SEPAMANDATE
		VERSAND
		VERSANDARCHIV
		VERSANDARTEN
		VORGANG
		VORGANGARCHIV
		VORGANGARTEN
		VORGANGPOSITION
		VORGANGPOSITIONARCHIV
		WARENGRUPPEN
	End Enum

    Public Structure BPSelFeldStruct
        Public SelNumber As String
        Public Fieldinfo As String
        Public Fieldtype As String
    End Structure

    ''' <summary>
    ''' The first three fields have no declared type and are therefore Object. They can hold DBNull,
    ''' which is why every read goes through StringNOTDBNull. An empty Version triggers loading in
    ''' the license check.
    ''' </summary>
    Public Structure BPKundendatenStruktur
        Public Kundennummer
        Public Firmenname
        Public Postleitzahl
        Public Version As String
    End Structure

    Public Structure BPFeldInfo
        Public BPFeldTyp As String
        Public BPFeldBeschreibung As String
    End Structure

    Public Enum BPSuchbegriffBildungEnum
        EIGEN
        BP
    End Enum

    Public Structure BPSuchbegriffBildung
        Public Firstname As String
        Public Lastname As String
        Public Company As String
        Public City As String
        Public Bildungaus As BPSuchbegriffBildungEnum
    End Structure

End Module
