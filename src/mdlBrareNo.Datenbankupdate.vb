' These routines keep the Firebird-backed configuration current. They build a nested conditional
' expression that maps country ISO codes to country numbers, using the global country dataset
' BPGlobalData_Lae. Datenbank_auf_updates_pruefen reads the stored DBVERSION parameter, then
' applies numbered migration steps one after another to the Feldzuweisungen rows and a few tables.
' After each step it writes the next version back and logs it to Protokoll, often also showing the
' module-level Meldung text in a dialog. ResetQuickUpload clears one program parameter in the same
' APPPARAMETER store that holds DBVERSION.
Imports BpNT
Imports FirebirdSql.Data.FirebirdClient

Partial Module mdlBrareNo

#Region "Funktionen und Sub's für das Gesamte Modul"

    ''' <summary>
    ''' Builds one expression string with one branch per country record, each shaped
    ''' if(Quellfeld='code',number, and ending in DefaultLand. Example: two rows AA/1 and BB/2,
    ''' Quellfeld "x" and DefaultLand 276 give "if(x='AA',1," then "if(x='BB',2," then "276" and
    ''' finally "))", each on its own line. With no usable rows the result is just the default value
    ''' followed by a newline.
    ''' </summary>
    Public Function LL_Get_Land_Zuweisung_ASCF(ByVal Quellfeld As String, Optional ByVal DefaultLand As Integer = 276) As String
        Dim Zuweisung As String = ""
        ' Counts the if( branches that were opened, so the same number of closing parentheses can
        ' be appended later.
        Dim persCount As Integer = 0
        Dim i As Integer = 0


        Dim ZuweisungFremdschluessel As String = ""
        Dim FremdschluesselID As Long = 0

        Try

            ' Rewinds the shared dataset before reading; the loop leaves the cursor at Eof, and
            ' any other code that reads BPGlobalData_Lae sees that position afterwards.
            BPGlobalData_Lae.First()
            Do Until BPGlobalData_Lae.Eof
                ' A record whose ISO code text is empty adds no branch and no closing parenthesis,
                ' so the expression stays balanced.
                If StringNOTDBNull(BPGlobalData_Lae.Fields.Item("LandISOKennz").Text, "").Length > 0 Then

                    persCount = persCount + 1
                    Zuweisung &= "if(" & Quellfeld & "='" & BPGlobalData_Lae.Fields.Item("LandISOKennz").Text & "'," & BPGlobalData_Lae.Fields.Item("Landnr").Text & "," & vbNewLine

                End If
                BPGlobalData_Lae.Next()
            Loop

            ' The default is the innermost else value, reached only when no code compares equal.
            Zuweisung &= DefaultLand.ToString & vbNewLine

            ' Closes each branch opened in the loop; a mismatch here would leave the expression
            ' with unbalanced parentheses.
            For i = 1 To persCount
                Zuweisung &= ")"
            Next i

            Return Zuweisung
        Catch ex As Exception
            ' A successful run always returns at least the default value, so an empty string tells
            ' the caller that reading the dataset failed.
            Return ""
        End Try
    End Function

    Public Function ChilkatFtp_Verbindung_Aufbauen(ByVal Komplett As Boolean) As String
        Return ""
    End Function

    Public Sub MediaQueueFormularupdate(ByVal Anzeigebild As System.Drawing.Image, ByVal Prozent As Integer)

    End Sub

    ''' <summary>
    ''' Runs every pending migration step in one call. Each block handles exactly one version and
    ''' raises the local DBVersion by one, so the next block's condition matches and a database at
    ''' version 1 is carried through to 13 in one pass. Blocks must stay in ascending order for this
    ''' chaining to work. A stored value outside 1 to 12 matches no step that changes anything, so
    ''' nothing is changed.
    ''' </summary>
    Public Sub Datenbank_auf_updates_pruefen()
        Dim DBVersion As Integer = 0
        Dim SQLString As String = ""
        Dim LongValue As Long = 0
        Dim StringValue As String = ""
        ' Loop counter used only for the picture-field step of version 10.
        Dim ZL As Integer = 0


        ZL = 0
        ' The stored parameter is the single source of truth between program starts; CInt turns
        ' the returned value into the integer the blocks compare against.
        DBVersion = CInt(FBGetProgrammParameter("DBVERSION", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing))

        If DBVersion = 1 Then

            'Bisher keine Version hinterlegt oder auf 1 gestellt.
            Protokoll.WriteEntry("Datenbank wird auf Version 2 angepasst.", 999)
            ' Inside the SQL literal each doubled quote becomes one quote, so the stored Vorgabe
            ' reads
            ' if(ARTIKEL.HstAdrNr='','<STANDARD>',if(ARTIKEL_HSTADRNR_ADRESSEN.SuchBeg='','<STANDARD>',ARTIKEL_HSTADRNR_ADRESSEN.SuchBeg)).
            SQLString = "Update Feldzuweisungen set Vorgabe='if(ARTIKEL.HstAdrNr='''',''<STANDARD>'',if(ARTIKEL_HSTADRNR_ADRESSEN.SuchBeg='''',''<STANDARD>'',ARTIKEL_HSTADRNR_ADRESSEN.SuchBeg))' where Feldzuweisungen.Feldname='ASCF_MANUFACTURER';"
            FBExecuteSQLNonQuery(SQLString, Nothing)
            ' Pflicht is stored as the text 'False' rather than a boolean literal, matching how
            ' the other rows in this table are written.
            SQLString = "Update Feldzuweisungen set Pflicht='False' where Feldzuweisungen.Feldname='ASCF_MANUFACTURER';"
            FBExecuteSQLNonQuery(SQLString, Nothing)
            SQLString = "Update Feldzuweisungen set Vorgabe='if(ARTIKEL.HstAdrNr<>'''',ARTIKEL_HSTADRNR_ADRESSEN.SuchBeg)' where Feldzuweisungen.Feldname='ASCF_OEMMANUFACTURER';"
            FBExecuteSQLNonQuery(SQLString, Nothing)

            ' The new version is written only after all of the step's statements have been issued;
            ' the next block tests this local value, not the stored one.
            DBVersion = 2
            FBSetProgrammParameter("DBVERSION", FBProgramParameterType.INTEGER, DBVersion, "APPPARAMETER", Nothing)
            Protokoll.WriteEntry("Datenbank wurde auf Version " & DBVersion.ToString & " angepasst.", 999)
            Meldung = "Die Datenbankstruktur wurde angepasst - Prüfen Sie die Feldzuweisung bei folgenden Feldern - die Vorgabe zeigt wie wir es lösen:" & vbNewLine
            Meldung &= "Artikel    --> ASCF_MANUFACTURER" & vbNewLine
            Meldung &= "Artikel    --> ASCF_OEMMANUFACTURER" & vbNewLine
            ' MessageBox.Show is modal, so the migration pauses at each step that has a message
            ' until the user confirms it.
            MessageBox.Show(Meldung)
            Protokoll.WriteEntry(Meldung, 999)
            Protokoll.WriteEntry("Datenbank wurde auf Version 2 angepasst.", 999)
        End If

        ' Reached both directly (stored version 2) and by falling through from the block above in
        ' the same call.
        If DBVersion = 2 Then
            'Debit Vorgang bei uns immer eine Bestellung vom Kunden - mit Wenn / Dann Abfragen lässt sich das auch variieren, wenn man Vorkasse- und Rechnungsbestellungen trennen möchte. Der Haken nicht aktualisieren ist ausgewählt.
            SQLString = "Update Feldzuweisungen set Vorgabe='date$(Now ())' where Feldzuweisungen.Feldname='GSPDAT' and Feldzuweisungen.Zieltabelle='VORGANG';"
            FBExecuteSQLNonQuery(SQLString, Nothing)
            SQLString = "Update Feldzuweisungen set Vorgabebez='Aktuelles Datum - das ist das Datum, wann zu letzt der Vorgang bzgl. gesperrt geprüft wurde' where Feldzuweisungen.Feldname='GSPDAT' and Feldzuweisungen.Zieltabelle='VORGANG';"
            FBExecuteSQLNonQuery(SQLString, Nothing)

            ' VB doubles quotes ("") inside the string, so the stored expression uses
            ' double-quoted text literals, while the SQL literal itself stays single-quoted.
            SQLString = "Update Feldzuweisungen set Vorgabe='if(nullsafe(asorder.APORDERS_APPPAID)=1 and nullsafe(asorder.APORDERS_APPROVED)=1,""Vorgang ist bezahlt und geprüft."",""Vorgang noch nicht bezahlt und noch nicht geprüft"")' where Feldzuweisungen.Feldname='GSPINFO' and Feldzuweisungen.Zieltabelle='VORGANG';"
            FBExecuteSQLNonQuery(SQLString, Nothing)
            SQLString = "Update Feldzuweisungen set Vorgabebez='Vorgang wird gesperrt, wenn er nicht als bezahlt und geprüft markiert ist.' where Feldzuweisungen.Feldname='GSPINFO' and Feldzuweisungen.Zieltabelle='VORGANG';"
            FBExecuteSQLNonQuery(SQLString, Nothing)

            ' The lock flag GSPKZ gets false only when both the paid and the approved flag equal
            ' 1; any other combination locks the Vorgang.
            SQLString = "Update Feldzuweisungen set Vorgabe='if(nullsafe(asorder.APORDERS_APPPAID)=1 and nullsafe(asorder.APORDERS_APPROVED)=1,false,true)' where Feldzuweisungen.Feldname='GSPKZ' and Feldzuweisungen.Zieltabelle='VORGANG';"
            FBExecuteSQLNonQuery(SQLString, Nothing)
            SQLString = "Update Feldzuweisungen set Vorgabebez='Vorgang wird gesperrt, wenn er nicht als bezahlt und geprüft markiert ist.' where Feldzuweisungen.Feldname='GSPKZ' and Feldzuweisungen.Zieltabelle='VORGANG';"
            FBExecuteSQLNonQuery(SQLString, Nothing)


            SQLString = "Update Feldzuweisungen set Vorgabebez='bei uns immer eine Bestellung vom Kunden - mit Wenn / Dann Abfragen lässt sich das auch variieren, wenn man Vorkasse- und Rechnungsbestellungen trennen möchte. Der Haken nicht aktualisieren ist ausgewählt.' where Feldzuweisungen.Feldname='ART' and Feldzuweisungen.Zieltabelle='VORGANG';"
            FBExecuteSQLNonQuery(SQLString, Nothing)

            DBVersion = 3
            FBSetProgrammParameter("DBVERSION", FBProgramParameterType.INTEGER, DBVersion, "APPPARAMETER", Nothing)
            Protokoll.WriteEntry("Datenbank wurde auf Version " & DBVersion.ToString & " angepasst.", 999)
            Meldung = "Die Datenbankstruktur wurde angepasst - Prüfen Sie die Feldzuweisung bei folgenden Feldern - die Vorgabe zeigt wie wir es lösen:" & vbNewLine
            Meldung &= "Vorgang    --> ART" & vbNewLine
            Meldung &= "Vorgang    --> GSPDAT" & vbNewLine
            Meldung &= "Vorgang    --> GSPINFO" & vbNewLine
            Meldung &= "Vorgang    --> GSPKZ" & vbNewLine
            MessageBox.Show(Meldung)
            Protokoll.WriteEntry(Meldung, 999)
        End If

        If DBVersion = 3 Then
            ' Stores a nested expression that turns FR into F and AT into A and passes every other
            ' country code through unchanged. LILANDKENNZ on the next statement gets the same rule
            ' for the delivery-address field.
            SQLString = "Update Feldzuweisungen set Vorgabe='if(asorder.ADDRESS_COUNTRY_RE=""FR"",""F"",if(asorder.ADDRESS_COUNTRY_RE=""AT"",""A"",asorder.ADDRESS_COUNTRY_RE))' where Feldzuweisungen.Feldname='RELANDKENNZ' and Feldzuweisungen.Zieltabelle='VORGANG';"
            FBExecuteSQLNonQuery(SQLString, Nothing)
            SQLString = "Update Feldzuweisungen set Vorgabe='if(asorder.ADDRESS_COUNTRY_LI=""FR"",""F"",if(asorder.ADDRESS_COUNTRY_LI=""AT"",""A"",asorder.ADDRESS_COUNTRY_LI))' where Feldzuweisungen.Feldname='LILANDKENNZ' and Feldzuweisungen.Zieltabelle='VORGANG';"
            FBExecuteSQLNonQuery(SQLString, Nothing)

            ' Adds two indexes on SYNC_A_ARTIKEL, one on ASARTNR and one on ASID, through the
            ' shared helper.
            FBCreateTableFieldIndex("SYNC_A_ARTIKEL", "ASARTNR", "SYNC_A_ARTIKEL_INDEX01", False, Nothing)
            FBCreateTableFieldIndex("SYNC_A_ARTIKEL", "ASID", "SYNC_A_ARTIKEL_INDEX02", False, Nothing)

            ' Widens both USER_DUBLETTE columns to 500 characters; the version 4 step widens
            ' BPADRNR again, to 5000.
            SQLString = "ALTER TABLE USER_DUBLETTE ALTER COLUMN BPADRNR TYPE VARCHAR(500);"
            FBExecuteSQLNonQuery(SQLString, Nothing)
            SQLString = "ALTER TABLE USER_DUBLETTE ALTER COLUMN AS_USER TYPE VARCHAR(500);"
            FBExecuteSQLNonQuery(SQLString, Nothing)

            DBVersion = 4
            FBSetProgrammParameter("DBVERSION", FBProgramParameterType.INTEGER, DBVersion, "APPPARAMETER", Nothing)
            Protokoll.WriteEntry("Datenbank wurde auf Version " & DBVersion.ToString & " angepasst.", 999)
            Meldung = "Die Datenbankstruktur wurde angepasst - Prüfen Sie die Feldzuweisung bei folgenden Feldern - die Vorgabe zeigt wie wir es lösen:" & vbNewLine
            Meldung &= "Vorgang    --> RELANDKENNZ" & vbNewLine
            Meldung &= "Vorgang    --> LILANDKENNZ" & vbNewLine
            MessageBox.Show(Meldung)
            Protokoll.WriteEntry(Meldung, 999)
        End If

        If DBVersion = 4 Then
            ' Applies only to BPADRNR; AS_USER stays at the 500 set in the previous step.
            SQLString = "ALTER TABLE USER_DUBLETTE ALTER COLUMN BPADRNR TYPE VARCHAR(5000);"
            FBExecuteSQLNonQuery(SQLString, Nothing)

            DBVersion = 5
            FBSetProgrammParameter("DBVERSION", FBProgramParameterType.INTEGER, DBVersion, "APPPARAMETER", Nothing)
            Protokoll.WriteEntry("Datenbank wurde auf Version " & DBVersion.ToString & " angepasst.", 999)
        End If

        If DBVersion = 5 Then
            ' Empties USER_DUBLETTE completely before the address mappings below are changed; no
            ' rows are kept.
            FBDeleteTableContent("USER_DUBLETTE", Nothing)

            ' The same e-mail source is assigned to EMAIL1 in four target tables: delivery and
            ' invoice addresses and both contact persons.
            SQLString = "Update Feldzuweisungen set Vorgabe='asaddress.EBAYUSER_EMAIL' where Feldzuweisungen.Feldname='EMAIL1' and Feldzuweisungen.Zieltabelle='ANSCHRIFT_LI';"
            FBExecuteSQLNonQuery(SQLString, Nothing)
            SQLString = "Update Feldzuweisungen set Vorgabe='asaddress.EBAYUSER_EMAIL' where Feldzuweisungen.Feldname='EMAIL1' and Feldzuweisungen.Zieltabelle='ANSCHRIFT_RE';"
            FBExecuteSQLNonQuery(SQLString, Nothing)
            SQLString = "Update Feldzuweisungen set Vorgabe='asaddress.EBAYUSER_EMAIL' where Feldzuweisungen.Feldname='EMAIL1' and Feldzuweisungen.Zieltabelle='ANSPRECHPARTNER_RE';"
            FBExecuteSQLNonQuery(SQLString, Nothing)
            SQLString = "Update Feldzuweisungen set Vorgabe='asaddress.EBAYUSER_EMAIL' where Feldzuweisungen.Feldname='EMAIL1' and Feldzuweisungen.Zieltabelle='ANSPRECHPARTNER_LI';"
            FBExecuteSQLNonQuery(SQLString, Nothing)
            SQLString = "Update Feldzuweisungen set Vorgabe='asaddress.EBAYUSER_BANKACCOUNTNR' where Feldzuweisungen.Feldname='KNR' and Feldzuweisungen.Zieltabelle='ADRESSE';"
            FBExecuteSQLNonQuery(SQLString, Nothing)
            SQLString = "Update Feldzuweisungen set Vorgabe='asaddress.EBAYUSER_BANKACCOUNTOWNER' where Feldzuweisungen.Feldname='KINHAB' and Feldzuweisungen.Zieltabelle='ADRESSE';"
            FBExecuteSQLNonQuery(SQLString, Nothing)
            SQLString = "Update Feldzuweisungen set Vorgabe='asaddress.EBAYUSER_IBAN' where Feldzuweisungen.Feldname='IBAN' and Feldzuweisungen.Zieltabelle='ADRESSE';"
            FBExecuteSQLNonQuery(SQLString, Nothing)

            ' In this step the dialog appears before the new version is saved, so the stored
            ' version stays at 5 until the user has confirmed.
            Meldung = "Die Datenbankstruktur wurde angepasst - Prüfen Sie die Feldzuweisung bei folgenden Feldern - die Vorgabe zeigt wie wir es lösen:" & vbNewLine
            Meldung &= "Adresse --> EMAIL1 (Rechnungsanschrift)" & vbNewLine
            Meldung &= "Adresse --> EMAIL1 (Lieferanschrift)" & vbNewLine
            Meldung &= "Adresse --> EMAIL1 (Rechnungsansprechpartner)" & vbNewLine
            Meldung &= "Adresse --> EMAIL1 (Lieferansprechpartner)" & vbNewLine
            Meldung &= "Adresse --> KNR    (Kontonummer)" & vbNewLine
            Meldung &= "Adresse --> KINHAB (Kontoinhaber)" & vbNewLine
            Meldung &= "Adresse --> IBAN   (IBAN)" & vbNewLine
            MessageBox.Show(Meldung)
            Protokoll.WriteEntry(Meldung, 999)

            DBVersion = 6
            FBSetProgrammParameter("DBVERSION", FBProgramParameterType.INTEGER, DBVersion, "APPPARAMETER", Nothing)
            Protokoll.WriteEntry("Datenbank wurde auf Version " & DBVersion.ToString & " angepasst.", 999)
        End If

        If DBVersion = 6 Then
            ' No Zieltabelle filter is used here, so every row with this Feldname is blanked,
            ' whatever its target table.
            SQLString = "Update Feldzuweisungen set Vorgabebez='Keine Zuweisung Inaktiv und nicht aktualisieren ist ausgewählt',Vorgabe='' where Feldzuweisungen.Feldname='LANDBEZ';"
            FBExecuteSQLNonQuery(SQLString, Nothing)
            SQLString = "Update Feldzuweisungen set Vorgabebez='Keine Zuweisung Inaktiv und nicht aktualisieren ist ausgewählt',Vorgabe='' where Feldzuweisungen.Feldname='LANDKENNZ';"
            FBExecuteSQLNonQuery(SQLString, Nothing)
            SQLString = "Update Feldzuweisungen set Vorgabebez='Keine Zuweisung Inaktiv und nicht aktualisieren ist ausgewählt',Vorgabe='' where Feldzuweisungen.Feldname='LILANDBEZ';"
            FBExecuteSQLNonQuery(SQLString, Nothing)
            SQLString = "Update Feldzuweisungen set Vorgabebez='Keine Zuweisung Inaktiv und nicht aktualisieren ist ausgewählt',Vorgabe='' where Feldzuweisungen.Feldname='RELANDBEZ';"
            FBExecuteSQLNonQuery(SQLString, Nothing)
            SQLString = "Update Feldzuweisungen set Vorgabebez='Keine Zuweisung Inaktiv und nicht aktualisieren ist ausgewählt',Vorgabe='' where Feldzuweisungen.Feldname='LILANDKENNZ';"
            FBExecuteSQLNonQuery(SQLString, Nothing)
            SQLString = "Update Feldzuweisungen set Vorgabebez='Keine Zuweisung Inaktiv und nicht aktualisieren ist ausgewählt',Vorgabe='' where Feldzuweisungen.Feldname='RELANDKENNZ';"
            FBExecuteSQLNonQuery(SQLString, Nothing)

            Meldung = "Die Datenbankstruktur wurde angepasst. Prüfen Sie die Feldzuweisung erneut auf unsere Vorgaben bei folgenden Feldern:" & vbNewLine
            Meldung &= "AS to büro+:  LANDBEZ und LANDKENNZ (Keine Zuweisung mehr notwendig)" & vbNewLine
            Meldung &= "Vorgang:  LILANDBEZ und RELANDBEZ (Keine Zuweisung mehr notwendig)" & vbNewLine
            Meldung &= "Vorgang:  LILANDKENNZ und RELANDKENNZ (Keine Zuweisung mehr notwendig)" & vbNewLine
            MessageBox.Show(Meldung)
            ' The banner lines frame the message in the log so that changed field assignments
            ' stand out from routine entries.
            Protokoll.WriteEntry("**********************    FELDZUWEISUNGEN HABEN SICH GEÄNDERT   ********************************", 999)
            Protokoll.WriteEntry(Meldung, 999)
            Protokoll.WriteEntry("**********************    FELDZUWEISUNGEN HABEN SICH GEÄNDERT   ********************************", 999)

            DBVersion = 7
            FBSetProgrammParameter("DBVERSION", FBProgramParameterType.INTEGER, DBVersion, "APPPARAMETER", Nothing)
            Protokoll.WriteEntry("Datenbank wurde auf Version " & DBVersion.ToString & " angepasst.", 999)
        End If


        If DBVersion = 7 Then
            ' This step changes only descriptive texts, not any Vorgabe expression.
            SQLString = "Update Feldzuweisungen set Feldbeschreibung='Hersteller Marke' where Feldzuweisungen.Feldname='Brand';"
            FBExecuteSQLNonQuery(SQLString, Nothing)

            SQLString = "Update Feldzuweisungen set Vorgabebez='Die Kurzbezeichnung der Fremdwährung bei uns: EUR' where Feldzuweisungen.Feldname='WAEHR';"
            FBExecuteSQLNonQuery(SQLString, Nothing)

            ' The stored text documents the allowed USTKAT values 1, 2 and 3 for whoever maintains
            ' the assignment.
            SQLString = "Update Feldzuweisungen set Vorgabebez='1 = Inland, 2 = Ausland, 3 = EU-Ausland' where Feldzuweisungen.Feldname='USTKAT';"
            FBExecuteSQLNonQuery(SQLString, Nothing)

            DBVersion = 8
            FBSetProgrammParameter("DBVERSION", FBProgramParameterType.INTEGER, DBVersion, "APPPARAMETER", Nothing)
            Protokoll.WriteEntry("Datenbank wurde auf Version " & DBVersion.ToString & " angepasst.", 999)
        End If

        ' Step 8 changes no data and only moves the version forward, so the chain to version 9 is
        ' not broken.
        If DBVersion = 8 Then

            DBVersion = 9
            FBSetProgrammParameter("DBVERSION", FBProgramParameterType.INTEGER, DBVersion, "APPPARAMETER", Nothing)
            Protokoll.WriteEntry("Datenbank wurde auf Version " & DBVersion.ToString & " angepasst.", 999)
        End If

        If DBVersion = 9 Then
            ' Sets AUCWEBID in VORGANG to FeldNoUpdate 'False', so it no longer counts as a
            ' do-not-update field.
            SQLString = "Update Feldzuweisungen set FeldNoUpdate='False' where Feldzuweisungen.Feldname='AUCWEBID' and Zieltabelle='VORGANG';"
            FBExecuteSQLNonQuery(SQLString, Nothing)

            DBVersion = 10
            FBSetProgrammParameter("DBVERSION", FBProgramParameterType.INTEGER, DBVersion, "APPPARAMETER", Nothing)
            Protokoll.WriteEntry("Datenbank wurde auf Version " & DBVersion.ToString & " angepasst.", 999)
        End If

        If DBVersion = 10 Then
            ' Picture 1 is handled separately because its source field is ARTIKEL.Bild with no
            ' number; the other pictures use numbered Bild fields.
            SQLString = "Update Feldzuweisungen set VORGABE='ARTIKEL.Bild+ARTIKEL.ArtNr+""-1""' where Feldzuweisungen.Feldname='ASCF_BILD1';"
            FBExecuteSQLNonQuery(SQLString, Nothing)
            ' The loop covers ASCF_BILD2 to ASCF_BILD12. Loop Until tests after the increment, so
            ' it runs 11 times. Example: ZL=3 stores ARTIKEL.Bild3+ARTIKEL.ArtNr+"-3" for
            ' ASCF_BILD3.
            ZL = 2
            Do
                SQLString = "Update Feldzuweisungen set VORGABE='ARTIKEL.Bild" & ZL.ToString & "+ARTIKEL.ArtNr+""-" & ZL.ToString & """' where Feldzuweisungen.Feldname='ASCF_BILD" & ZL.ToString & "';"
                FBExecuteSQLNonQuery(SQLString, Nothing)
                ZL += 1
            Loop Until ZL > 12

            DBVersion = 11
            FBSetProgrammParameter("DBVERSION", FBProgramParameterType.INTEGER, DBVersion, "APPPARAMETER", Nothing)
            Protokoll.WriteEntry("Datenbank wurde auf Version " & DBVersion.ToString & " angepasst.", 999)
        End If

        If DBVersion = 11 Then
            SQLString = "Select ID from Feldzuweisungen where Feldzuweisungen.Feldname='ASCF_LAGERBESTAND';"
            ' The lookup result is 0 when the row is not found. The insert below runs only in that
            ' case, so running the step again does not create a duplicate ASCF_LAGERBESTAND row.
            LongValue = FBGetIDVALUE(SQLString, Nothing)
            If LongValue = 0 Then

                ' The insert lists 20 columns; the values appended below must follow exactly this
                ' order and count.
                SQLString = "Insert into Feldzuweisungen (Feldname," & vbNewLine
                SQLString &= "Feldtyp, " & vbNewLine
                SQLString &= "Feldbeschreibung, " & vbNewLine
                SQLString &= "Zieltabelle, " & vbNewLine
                SQLString &= "Quelltabelle, " & vbNewLine
                SQLString &= "Feldzuweisung, " & vbNewLine
                SQLString &= "Vorgabe, " & vbNewLine
                SQLString &= "Vorgabebez, " & vbNewLine
                SQLString &= "Feldnoupdate," & vbNewLine
                SQLString &= "HTML," & vbNewLine
                SQLString &= "HTML_Schriftart," & vbNewLine
                SQLString &= "PFLICHT," & vbNewLine
                SQLString &= "UPORDOWN," & vbNewLine
                SQLString &= "inaktiv," & vbNewLine
                SQLString &= "Feldlaenge," & vbNewLine
                SQLString &= "gesperrt," & vbNewLine
                SQLString &= "usedidentifiers," & vbNewLine
                SQLString &= "Protokollstufe," & vbNewLine
                SQLString &= "history," & vbNewLine
                SQLString &= "invisible) values ("

                ' The first five values are Feldname, Feldtyp, Feldbeschreibung, Zieltabelle
                ' (StockItem) and Quelltabelle (ARTIKELUPLOAD).
                SQLString &= "'ASCF_LAGERBESTAND','INTEGER','Lagerbestand der Artikel aus büro+','StockItem','ARTIKELUPLOAD'," & vbNewLine

                StringValue = "Select Feldzuweisung from Feldzuweisungen where feldzuweisungen.feldname='Stock';"
                ' The new field takes over Feldzuweisung, Vorgabe, Vorgabebez and UsedIdentifiers
                ' from the existing Stock row. Replace doubles single quotes so the copied text
                ' stays valid inside the SQL literal.
                SQLString &= "'" & Replace(FBGetOneStringValue(StringValue, "FEHLERFEHLERFEHLER", Nothing), "'", "''") & "'," & vbNewLine

                StringValue = "Select Vorgabe from Feldzuweisungen where feldzuweisungen.feldname='Stock';"
                SQLString &= "'" & Replace(FBGetOneStringValue(StringValue, "FEHLERFEHLERFEHLER", Nothing), "'", "''") & "'," & vbNewLine

                StringValue = "Select Vorgabebez from Feldzuweisungen where feldzuweisungen.feldname='Stock';"
                SQLString &= "'" & Replace(FBGetOneStringValue(StringValue, "FEHLERFEHLERFEHLER", Nothing), "'", "''") & "'," & vbNewLine

                ' These six values fill Feldnoupdate through inaktiv; among them PFLICHT is 'True'
                ' and UPORDOWN is 'UP'.
                SQLString &= "'False','False','False','True','UP','False'," & vbNewLine
                ' Feldlaenge 4, then gesperrt 'False'.
                SQLString &= "4," & vbNewLine
                SQLString &= "'False'," & vbNewLine

                StringValue = "Select UsedIdentifiers from Feldzuweisungen where feldzuweisungen.feldname='Stock';"
                SQLString &= "'" & Replace(FBGetOneStringValue(StringValue, "FEHLERFEHLERFEHLER", Nothing), "'", "''") & "'," & vbNewLine

                ' Protokollstufe 0, history 'FALSE' and invisible 0 complete the 20 values.
                SQLString &= "0,'FALSE',0);" & vbNewLine
                FBExecuteSQLNonQuery(SQLString, Nothing)

            End If

            ' Runs whether or not the insert happened, so the old Stock row is hidden in both
            ' cases.
            SQLString = "Update Feldzuweisungen set invisible=1 where Feldzuweisungen.Feldname='Stock';"
            FBExecuteSQLNonQuery(SQLString, Nothing)

            DBVersion = 12
            FBSetProgrammParameter("DBVERSION", FBProgramParameterType.INTEGER, DBVersion, "APPPARAMETER", Nothing)
            Protokoll.WriteEntry("Datenbank wurde auf Version " & DBVersion.ToString & " angepasst.", 999)
        End If

        If DBVersion = 12 Then
            ' Same check-then-insert pattern as in step 11, here for the shipping-method field.
            SQLString = "Select ID from Feldzuweisungen where Feldzuweisungen.Feldname='ASCF_VERSANDART';"
            LongValue = FBGetIDVALUE(SQLString, Nothing)
            If LongValue = 0 Then

                SQLString = "Insert into Feldzuweisungen (Feldname," & vbNewLine
                SQLString &= "Feldtyp, " & vbNewLine
                SQLString &= "Feldbeschreibung, " & vbNewLine
                SQLString &= "Zieltabelle, " & vbNewLine
                SQLString &= "Quelltabelle, " & vbNewLine
                SQLString &= "Feldzuweisung, " & vbNewLine
                SQLString &= "Vorgabe, " & vbNewLine
                SQLString &= "Vorgabebez, " & vbNewLine
                SQLString &= "Feldnoupdate," & vbNewLine
                SQLString &= "HTML," & vbNewLine
                SQLString &= "HTML_Schriftart," & vbNewLine
                SQLString &= "PFLICHT," & vbNewLine
                SQLString &= "UPORDOWN," & vbNewLine
                SQLString &= "inaktiv," & vbNewLine
                SQLString &= "Feldlaenge," & vbNewLine
                SQLString &= "gesperrt," & vbNewLine
                SQLString &= "usedidentifiers," & vbNewLine
                SQLString &= "Protokollstufe," & vbNewLine
                SQLString &= "history," & vbNewLine
                SQLString &= "invisible) values ("

                ' Both the source and the target table are VERSAND, and Feldzuweisung, Vorgabe and
                ' usedidentifiers all point to VERSANDARCHIV.VsdArtInfo; Feldlaenge is 50.
                SQLString &= "'ASCF_VERSANDART','STRING','Versandart','VERSAND','VERSAND'," & vbNewLine
                SQLString &= "'VERSANDARCHIV.VsdArtInfo'," & vbNewLine
                SQLString &= "'VERSANDARCHIV.VsdArtInfo'," & vbNewLine
                SQLString &= "''," & vbNewLine
                SQLString &= "'False','False','False','True','UP','False'," & vbNewLine
                SQLString &= "50," & vbNewLine
                SQLString &= "'False'," & vbNewLine
                SQLString &= "'VERSANDARCHIV.VsdArtInfo'," & vbNewLine
                SQLString &= "0,'FALSE',0);" & vbNewLine
                FBExecuteSQLNonQuery(SQLString, Nothing)

            End If

            ' ASCF_VERSANDARTTYP gets values identical to ASCF_VERSANDART apart from its Feldname,
            ' including the description 'Versandart'.
            SQLString = "Select ID from Feldzuweisungen where Feldzuweisungen.Feldname='ASCF_VERSANDARTTYP';"
            LongValue = FBGetIDVALUE(SQLString, Nothing)
            If LongValue = 0 Then

                SQLString = "Insert into Feldzuweisungen (Feldname," & vbNewLine
                SQLString &= "Feldtyp, " & vbNewLine
                SQLString &= "Feldbeschreibung, " & vbNewLine
                SQLString &= "Zieltabelle, " & vbNewLine
                SQLString &= "Quelltabelle, " & vbNewLine
                SQLString &= "Feldzuweisung, " & vbNewLine
                SQLString &= "Vorgabe, " & vbNewLine
                SQLString &= "Vorgabebez, " & vbNewLine
                SQLString &= "Feldnoupdate," & vbNewLine
                SQLString &= "HTML," & vbNewLine
                SQLString &= "HTML_Schriftart," & vbNewLine
                SQLString &= "PFLICHT," & vbNewLine
                SQLString &= "UPORDOWN," & vbNewLine
                SQLString &= "inaktiv," & vbNewLine
                SQLString &= "Feldlaenge," & vbNewLine
                SQLString &= "gesperrt," & vbNewLine
                SQLString &= "usedidentifiers," & vbNewLine
                SQLString &= "Protokollstufe," & vbNewLine
                SQLString &= "history," & vbNewLine
                SQLString &= "invisible) values ("

                SQLString &= "'ASCF_VERSANDARTTYP','STRING','Versandart','VERSAND','VERSAND'," & vbNewLine
                SQLString &= "'VERSANDARCHIV.VsdArtInfo'," & vbNewLine
                SQLString &= "'VERSANDARCHIV.VsdArtInfo'," & vbNewLine
                SQLString &= "''," & vbNewLine
                SQLString &= "'False','False','False','True','UP','False'," & vbNewLine
                SQLString &= "50," & vbNewLine
                SQLString &= "'False'," & vbNewLine
                SQLString &= "'VERSANDARCHIV.VsdArtInfo'," & vbNewLine
                SQLString &= "0,'FALSE',0);" & vbNewLine
                FBExecuteSQLNonQuery(SQLString, Nothing)

            End If

            ' After this, 13 is the highest version; any later call leaves the data unchanged.
            DBVersion = 13
            FBSetProgrammParameter("DBVERSION", FBProgramParameterType.INTEGER, DBVersion, "APPPARAMETER", Nothing)
            Protokoll.WriteEntry("Datenbank wurde auf Version " & DBVersion.ToString & " angepasst.", 999)
        End If

        If DBVersion = 13 Then

        End If

    End Sub

    Public Sub ResetQuickUpload()
        ' Writes False as a boolean to QuickUpdateNoPic in the same APPPARAMETER store that holds
        ' DBVERSION.
        FBSetProgrammParameter("QuickUpdateNoPic", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
    End Sub

#End Region

End Module
