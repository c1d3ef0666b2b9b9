' Builds address search terms, creates or completes accounts in the chart of accounts, and writes
' a table's field list to the log. BPAdrSuchbegriffKorrektur takes the company, or last name plus
' first name, and shapes it by its own rule or by the mask bits in the mandant's AdrP parameters.
' It then filters the result against the valid characters of the address search field.
' BPBuchungskonto_Anlegen looks up the account by number, fills in an empty search term or
' description, or appends a new account with fixed defaults. It returns the account number or
' "FEHLER". BPFelder2Protokoll creates a dataset for the chosen table, records the table as
' initialised and logs every field with an access marker.
Imports BpNT
Imports PureComponents.EntrySet
Imports System.Security.Cryptography
Imports combit.ListLabel19


Partial Module mdlBPNext

    Public Function BPAdrSuchbegriffKorrektur(ByVal BPSuchbegriffVorgabe As BPSuchbegriffBildung) As String
        Dim suchbegBP As String
        ' The valid character set is read from the field info on the first call and kept in the
        ' module variable for later calls.
        If BPValidChars_Adressen_Suchbeg = "" Then
            BPValidChars_Adressen_Suchbeg = BPAdressen_Suchbeg.FieldInfo.ValidChars
        End If

        ' EIGEN concatenates last and first name with no separator, so Lastname "Müller" and
        ' Firstname "Anna" give "MÜLLERANNA" once uppercased and stripped of spaces.
        If BPSuchbegriffVorgabe.Bildungaus = BPSuchbegriffBildungEnum.EIGEN Then
            'Suchbegriffbildung wie es die Automatikbildung macht
            'BP: Suchbegriff eine „2“ vom Text vor der AdNr eine „7“ vom Text nach der AdNr
            'Matchcode ist max. 25 Stellen lang und kann Buchstaben und Ziffern enthalten
            'erste Position des Matchcode muss ein Buchstabe sein.
            'Leerzeichen werden entfernt. Bindestrich entfernt. Umlaute erlaubt.
            If StringNOTDBNull(BPSuchbegriffVorgabe.Company, "") <> "" Then
                suchbegBP = BPSuchbegriffVorgabe.Company
            Else
                suchbegBP = BPSuchbegriffVorgabe.Lastname & BPSuchbegriffVorgabe.Firstname
            End If
            suchbegBP = UCase(mdlAllgemein.StripHTML(suchbegBP))
            suchbegBP = suchbegBP.Replace(" ", "")
        Else
            'Suchbegriffbildung wie es %AdrP% macht
            'KZ Fi-Kurzbez = wie foglend machen
            '              = sonst kpl. Firma oder wenn einzelperson dann Kur-Nachname gefolgt von Kur-Vorname
            '   kein F2 und kein F3
            'alpha-numerisch [ABCDEFGHIJKLMNOPQRSTUVWXYZÄÖÜ+-1234567890] keine Bindestriche, keine Sonerzeichen, kein führende Ziffer
            'dieses KZ = wie folgend machen
            '   bei Firma die ersten 8 Buchstaben der Firma ohne WO,DER,DIE,DAS,UND
            '   bei EInzelperson wie oben: Kurz-Name
            'die ersten keine zwischen A-Z und Ä Ö Ü
            'keine Bindestriche


            BPMandant.First()
            BPMandant_AdrP.First()

            ' The "Prm" field holds an array whose element at index 1 is read as a bit mask: bit 4
            ' selects the short form below, and bit 16 additionally appends the city.
            Dim Masken As Array = BPMandant_AdrP.Fields("Prm").Value
            Dim Maske As Byte = Masken.GetValue(1)

            If (Maske And 4) = 4 Then
                If mdlAllgemein.StringNOTDBNull(BPSuchbegriffVorgabe.Company, "") <> "" Then
                    suchbegBP = BPSuchbegriffVorgabe.Company
                    suchbegBP = UCase(mdlAllgemein.StripHTML(suchbegBP))
                    ' The replacements remove substrings anywhere, not only whole words, and run
                    ' in this order, so "SUNDERLAND" loses "DER" and becomes "SUNLAND", which no
                    ' longer contains "UND".
                    suchbegBP = suchbegBP.Replace("WO", "")
                    suchbegBP = suchbegBP.Replace("DER", "")
                    suchbegBP = suchbegBP.Replace("DIE", "")
                    suchbegBP = suchbegBP.Replace("DAS", "")
                    suchbegBP = suchbegBP.Replace("UND", "")
                Else
                    suchbegBP = BPSuchbegriffVorgabe.Lastname & BPSuchbegriffVorgabe.Firstname
                    suchbegBP = UCase(mdlAllgemein.StripHTML(suchbegBP))
                    ' Keeps only the text after the last space; with no space InStrRev returns 0,
                    ' so Mid starts at 1 and the whole string stays.
                    suchbegBP = Mid(suchbegBP, InStrRev(suchbegBP, " ") + 1)
                End If

                If (Maske And 16) = 16 Then
                    Dim strOrt As String = mdlAllgemein.StripHTML(BPSuchbegriffVorgabe.City)
                    ' The comma and space added here still pass through the character filter
                    ' below, which drops them unless the valid set contains them.
                    suchbegBP = suchbegBP & ", " & strOrt
                End If
            Else
                If mdlAllgemein.StringNOTDBNull(BPSuchbegriffVorgabe.Company, "") <> "" Then
                    suchbegBP = BPSuchbegriffVorgabe.Company
                Else
                    suchbegBP = BPSuchbegriffVorgabe.Lastname & BPSuchbegriffVorgabe.Firstname
                End If
                ' Unlike the short form above, this branch removes every space after uppercasing.
                suchbegBP = UCase(mdlAllgemein.StripHTML(suchbegBP))

                suchbegBP = suchbegBP.Replace(" ", "")
            End If
        End If

        Dim ichar As String

        'Überprüfung auf erlaubte Zeichen im Suchbegriff
        For i = 1 To Len(suchbegBP)
            ' An invalid character is replaced by "-" everywhere in the string, which keeps the
            ' length unchanged, so the loop bound taken at the start stays valid; e.g. "A.B"
            ' becomes "A-B".
            ichar = Mid(suchbegBP, i, 1)
            If InStr(BPValidChars_Adressen_Suchbeg, ichar) = 0 Then
                suchbegBP = suchbegBP.Replace(ichar, "-")
            End If
        Next

        ' Removes the placeholders together with any hyphens that were in the input, so "A-B" ends
        ' as "AB".
        suchbegBP = Replacestr(suchbegBP, "-", "")
        ' Caps the result at 25 characters.
        Return Left(suchbegBP, 25)

    End Function


    Public Function BPBuchungskonto_Anlegen(ByVal BPAdrNr As String, _
                                            ByVal Suchbeg As String, _
                                            Optional ByVal ReNa2 As String = "", _
                                            Optional ByVal ReNa3 As String = "", _
                                            Optional ByVal BktoNr As String = "") As String

        ' Without an explicit account number the address number is used as the account number.
        If BktoNr.Trim = "" Then BktoNr = BPAdrNr

        ' The search term is cut to the size of the chart-of-accounts search field.
        Suchbeg = Left(Suchbeg.Trim, BPKontenplan.Fields("Suchbeg").FieldInfo.Size)
        ReNa2 = Trim(ReNa2)
        ReNa3 = Trim(ReNa3)

        ' Both name parts are joined with a space only when both are present; otherwise ReNa2
        ' stays as it is.
        If ReNa2 <> "" AndAlso ReNa3 <> "" Then
            ReNa2 = ReNa2 & " " & ReNa3
        End If

        ' With no name text at all, the search term doubles as the account description.
        If ReNa2 = "" Then
            ReNa2 = Suchbeg
        End If

        Dim ReNa2Kurz As String
        Try
            ' If the field size cannot be read, the description falls back to an empty string.
            ReNa2Kurz = Left(ReNa2, BPKontenplan.Fields("Bez").FieldInfo.Size)
        Catch ex As Exception
            ReNa2Kurz = ""
        End Try


        'prüfen, ob es dieses Konto bereits gibt
        BPKontenplan.First()
        ' Selects the "Nr" index, enters key mode and sets KtoNr, so GotoKey positions on the
        ' account with that number.
        BPKontenplan.Indices("Nr").Select()
        BPKontenplan.SetKey()
        BPKontenplan.Fields("KtoNr").AsString = BktoNr
        If BPKontenplan.GotoKey() Then
            'wenn kein Suchbegriff oder keine Bezeichnung im Ergebnis-Konto existiert, diese nachtragen
            Try
                ' Only empty fields are filled; existing search terms and descriptions are left as
                ' they are. A failed edit is logged and cancelled, and the description step still
                ' runs.
                If mdlAllgemein.StringNOTDBNull(BPKontenplan.Fields("Suchbeg").Text, "") = "" Then
                    BPKontenplan.Edit()
                    BPKontenplan.Fields("Suchbeg").Text = Suchbeg
                    BPKontenplan.Post()
                End If

            Catch ex As Exception
                Protokoll.WriteErrorEntry("BPKontenplan Suchbeg editieren: " & ex.Message)
                BPKontenplan.Cancel()
            End Try

            Try
                If mdlAllgemein.StringNOTDBNull(BPKontenplan.Fields("Bez").Text, "") = "" Then
                    ReNa2 = Trim(ReNa2)
                    BPKontenplan.Edit()
                    BPKontenplan.Fields("Bez").Text = ReNa2Kurz
                    BPKontenplan.Post()
                End If

            Catch ex As Exception
                Protokoll.WriteErrorEntry("BPKontenplan Bez editieren: " & ex.Message)
                BPKontenplan.Cancel()
            End Try

            ' The existing account number is returned whether or not the updates succeeded.
            Return BktoNr


        Else 'in Buchhaltungen anlegen

            ' A non-empty return from BPKontenplan_Append is treated as failure, so callers get
            ' "FEHLER" instead of an account number.
            If BPKontenplan_Append() <> "" Then
                ' hier sollte ein FEHLER ausgegeben werden. Mal sien ob das immer geht
                Return "FEHLER"
            Else

                ' New accounts get the record date set automatically and fixed values for tax key,
                ' collective flag, opening-balance flag, open-item flag and category.
                BPKontenplan.AutoSetSatzDatum = True
                BPKontenplan.Fields("KtoNr").Text = BktoNr
                BPKontenplan.Fields("Suchbeg").Text = Suchbeg
                BPKontenplan.Fields("Bez").Text = ReNa2Kurz
                BPKontenplan.Fields("Stschl").Value = 254 '  (0x0001 = 100% Deutschland, 0x0010=Schweiz 60%; 0x0011= 40% Schweiz; 0x0040 und 0x0041 seit 01.01.2011
                BPKontenplan.Fields("Sammelkz").AsBoolean = False
                BPKontenplan.Fields("EBBuchKz").AsBoolean = True
                BPKontenplan.Fields("KeineOpKz").AsBoolean = False
                BPKontenplan.Fields("Kategorie").AsInteger = 134218240 '  Öffnen
                ' wozu ist das "Definition Position 93-96"  nur bei der Wareneingangskalkulation interessant.
                Try
                    ' If the post fails, the message is logged and the pending append is
                    ' cancelled, and "FEHLER" is returned.
                    BPKontenplan.Post()
                    Protokoll.WriteEntryProcedure("Ein Kontenplan wurde mit der Kontonummer: " & BktoNr & " angelegt.", 999)
                    Return BktoNr
                Catch ex As Exception
                    Meldung = "Es gab einen Fehler beim Versuch einen Kontenplan anzulegen für AdrNr: " & BktoNr & vbNewLine & ex.Message
                    Protokoll.WriteErrorEntry(Meldung)
                    BPKontenplan.Cancel()
                    Return "FEHLER"
                End Try
            End If

        End If
    End Function

    Public Sub BPFelder2Protokoll(ByVal Tabname As BPTabellenname_Auswahl)
        Dim AccTest As String
        Dim BPDBF As AutoDataSet
        Dim BPDBFFeld As AutoField
        Dim DB_TabellenName As String = ""

        Protokoll.WriteEntry("-------------------------------------------------", 999)
        ' Enum values not listed here leave the table name empty.
        Select Case Tabname
            Case BPTabellenname_Auswahl.ARTIKEL
                DB_TabellenName = "Artikel"
            Case BPTabellenname_Auswahl.ADRESSEN
                DB_TabellenName = "Adressen"
            Case BPTabellenname_Auswahl.ANSCHRIFTEN
                DB_TabellenName = "Anschriften"
            Case BPTabellenname_Auswahl.ANSPRECHPARTNER
                DB_TabellenName = "Ansprechpartner"
            Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN
                DB_TabellenName = "Artikelkategorien"
            Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN
                DB_TabellenName = "Artikellieferanten"
            Case BPTabellenname_Auswahl.ARTIKELSTUECKLISTE
                DB_TabellenName = "ARTIKELSTUECKLISTE"
            Case BPTabellenname_Auswahl.ARTIKELZUSAETZE
                DB_TabellenName = "ARTIKELZUSAETZE"
            Case BPTabellenname_Auswahl.DOKUMENTE
                DB_TabellenName = "DOKUMENTE"
            Case BPTabellenname_Auswahl.LAGER
                DB_TabellenName = "LAGER"
            Case BPTabellenname_Auswahl.LAGERBESTAND
                DB_TabellenName = "LAGERBESTAND"
            Case BPTabellenname_Auswahl.MANDANT
                DB_TabellenName = "MANDANT"
            Case BPTabellenname_Auswahl.VORGANG
                DB_TabellenName = "VORGANG"
            Case BPTabellenname_Auswahl.VORGANGPOSITION
                DB_TabellenName = "VORGANGPOSITION"
        End Select
        Try
            ' If the dataset cannot be created, an error is logged and the sub ends before the
            ' table is recorded or any field is written.
            BPDBF = BPapp.DataSetInfos.Item(DB_TabellenName).CreateDataSet
        Catch ex As Exception
            Meldung = "Die Tabelle: " & DB_TabellenName & " kann nicht initialisiert werden: " & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            Exit Sub

        End Try

        ' The uppercased name is added to BPTabelleInitialisiert only after the dataset was
        ' created.
        BPTabelleInitialisiert.Add(DB_TabellenName.ToUpper)

        Protokoll.WriteEntry("", 999)
        Protokoll.WriteEntry("DATENFELDER TABELLE " & DB_TabellenName.ToUpper, 999)
        Protokoll.WriteEntry("", 999)
        Protokoll.WriteEntry("-------------------------------------------------", 999)

        For Each BPDBFFeld In BPDBF.Fields
            ' Each field line ends with " +" when the field can be accessed and with " /" when it
            ' cannot.
            If BPDBFFeld.CanAccess Then
                AccTest = " +"
            Else
                AccTest = " /"
            End If
            Protokoll.WriteEntry("  " & BPDBFFeld.Name & " - " & BPDBFFeld.Info & " (" & BPDBFFeld.FieldType & ")" & AccTest, 999)
        Next
    End Sub

End Module
