' Copies one billing address and an optional separate delivery address, each joined with its
' ebayuser row, into the BPAdressen, BPAnschriften and BPAnsprechpartner tables. The field values
' come from the assignment tables in FBDataset, whose expressions LL19.LL evaluates against the
' loaded source row. A contact that already carries the source ID in its selection field is
' updated in place. Otherwise a new address, Anschrift and contact are created, optionally after a
' duplicate check on postal data and e-mail that either reuses an existing address or records the
' candidates and stops. Finally the standard billing and delivery flags are set on the address,
' its Anschriften and its contacts.
Partial Module mdlBrareNo

    ''' <summary>
    ''' Returns "-1" when loading, configuration or a required lookup fails, and "DUBLETTE" when
    ''' postal duplicates were recorded and nothing was created. Otherwise it returns the address
    ''' number that was used. A non-empty BPadrNr_Dub skips the address and billing Anschrift steps
    ''' entirely and attaches a new billing contact to that address and to Anschrift BPansNr_Dub.
    ''' The duplicate check also reuses these two parameters as locals, setting them when an e-mail
    ''' match is found.
    ''' </summary>
    Function BPAdresse_Anlegen(ByVal ASEBAYUSERID As Integer, ByVal ASUSERID_RE As Integer, ByVal ASUSERID_LI As Integer, ByVal DublettenCheckAktiv As Boolean, Optional ByVal BPadrNr_Dub As String = "", Optional ByVal BPansNr_Dub As Integer = 0) As String
        'ASEBAYUSERID=Objektschlüssel Ebayuser
        'ASUSERID= Usernummer in AS-Business
        Dim rFeldzuweisungen_li As String
        Dim rFeldzuweisungen_re As String
        Dim rAdrNr As String
        Dim rAdrNr_Ab As String
        Dim rBpLand_Li As Integer
        Dim rBpLand As Integer
        Dim Found As Boolean
        Dim Reset As Boolean
        Dim rAnsNr_Li As Integer
        Dim rAnsNr As Integer
        Dim rLieferAnsprechpartner_Selektionsfeld As String
        Dim rLieferAnsprechpartner_Index As String
        Dim rRechnungsAnsprechpartner_Selektionsfeld As String
        Dim rRechnungsAnsprechpartner_Index As String
        Dim rAspNr_Li As Integer
        Dim rAspNr As Integer
        Dim rAsEMail As String
        Dim rAsLAND As Integer
        Dim rAsdn_dub As String
        Dim rAsdn_dub_out As String
        Dim DublettenCheckAsp_Aktiv As Boolean
        Dim rAdrNrOnly As Boolean
        Dim rAsOrt As String
        Dim rAsPLZ As String
        Dim rAsStr As String
        Dim DublettenSel As String
        Dim rDum As String = ""
        Dim TempString As String
        Dim rDataRow As DataRow
        Dim rDublettenSelect As DataRow()
        Dim rStringWert As String = ""

        DublettenSel = ""
        ' This is the start value for a new address number. After each new address it is written
        ' back with the number just issued, so that the next search starts from there.
        rAdrNr_Ab = FBGetProgrammParameter("BPAdrNR_Neu_ab", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        ' When this parameter is true, a postal duplicate is only reused if one of its contacts
        ' has the same e-mail. Without such a match the candidates are recorded as duplicates.
        DublettenCheckAsp_Aktiv = FBHashGetProgrammParameter("DublettenCheckAspEmail", FBProgramParameterType.BOOLEAN)

        Reset = False
        Found = False
        rAdrNr = ""
        rAnsNr = 0
        rAnsNr_Li = 0
        rAspNr = 0
        rAspNr_Li = 0
        rBpLand = 0
        rBpLand_Li = 0
        rAsPLZ = ""
        rAsStr = ""
        rAsOrt = ""
        rAsLAND = 0
        rAsEMail = ""
        TempString = ""
        rAsdn_dub = ""
        rAsdn_dub_out = ""
        rAdrNrOnly = False
        rFeldzuweisungen_re = ""
        rFeldzuweisungen_li = ""
        ' These configured field names hold the source IDs on a contact. The billing ID and the
        ' delivery ID each have their own field, and each field is searched through the index
        ' resolved just below.
        rRechnungsAnsprechpartner_Selektionsfeld = FBGetProgrammParameter("BPAnspSelFeld_RE", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        rRechnungsAnsprechpartner_Index = ""
        rLieferAnsprechpartner_Selektionsfeld = FBGetProgrammParameter("BPAnspSelFeld_LI", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        rLieferAnsprechpartner_Index = ""
        ' These resolve the index names used to search contacts by the billing and the delivery
        ' selection field. Without the right index, the SetKey/GotoKey lookups further down would
        ' not match on the selection field.
        rRechnungsAnsprechpartner_Index = BPGetIndexSelName(BPTabellenname_Auswahl.ANSPRECHPARTNER, "ASCF_RECHNUNGSANSCHRIFT")
        rLieferAnsprechpartner_Index = BPGetIndexSelName(BPTabellenname_Auswahl.ANSPRECHPARTNER, "ASCF_LIEFERANSCHRIFT")

        Meldung = "-----  ASUSERID_Rechnung: " & ASUSERID_RE.ToString & " wird geprüft -----"
        Protokoll.WriteEntryProcedure(Meldung, 999)

        ' The expressions of all assignment rows are joined into two comma-separated strings, one
        ' for billing and one for delivery. They are upper-cased below so that the delivery query
        ' can test with InStr which source columns are actually referenced.
        For Each rDataRow In FBDataset.Tables("FELDZUWEISUNGEN_ADRESSE").Rows
            rFeldzuweisungen_re = rFeldzuweisungen_re & rDataRow.Item("Feldzuweisung").ToString & ","
        Next
        For Each rDataRow In FBDataset.Tables("Feldzuweisungen_Anschrift_RE").Rows
            rFeldzuweisungen_re = rFeldzuweisungen_re & rDataRow.Item("Feldzuweisung").ToString & ","
        Next
        For Each rDataRow In FBDataset.Tables("Feldzuweisungen_Ansprechpartner_RE").Rows
            rFeldzuweisungen_re = rFeldzuweisungen_re & rDataRow.Item("Feldzuweisung").ToString & ","
        Next
        For Each rDataRow In FBDataset.Tables("Feldzuweisungen_Anschrift_LI").Rows
            rFeldzuweisungen_li = rFeldzuweisungen_li & rDataRow.Item("Feldzuweisung").ToString & ","
        Next
        For Each rDataRow In FBDataset.Tables("Feldzuweisungen_Ansprechpartner_LI").Rows
            rFeldzuweisungen_li = rFeldzuweisungen_li & rDataRow.Item("Feldzuweisung").ToString & ","
        Next
        rFeldzuweisungen_re = rFeldzuweisungen_re.ToUpper
        rFeldzuweisungen_li = rFeldzuweisungen_li.ToUpper

        ' Builds the billing query. Every address column is selected twice, with the aliases
        ' ADDRESS_<NAME>_RE and ADDRESS_<NAME>_LI, and the ebayuser columns are selected as
        ' EBAYUSER_<NAME>. The two tables are listed without a join condition, so only the two ID
        ' filters in the WHERE clause narrow the result to one row.
        DublettenSel = "Select " & vbCrLf
        For Each rAddressFeldname As String In ASaddressFeldnamenListe
            DublettenSel = DublettenSel & " ""address"".""" & rAddressFeldname & """ as ADDRESS_" & rAddressFeldname.ToUpper & "_RE," & vbCrLf
            DublettenSel = DublettenSel & " ""address"".""" & rAddressFeldname & """ as ADDRESS_" & rAddressFeldname.ToUpper & "_LI," & vbCrLf
        Next
        For Each rEbayuserFeldname As String In ASebayuserFeldnamenListe
            DublettenSel = DublettenSel & " ""ebayuser"".""" & rEbayuserFeldname & """ as EBAYUSER_" & rEbayuserFeldname.ToUpper & "," & vbCrLf
        Next

        ' The column EBAYUSER_EMAIL is added when the configured list lacks Email, because the
        ' duplicate check reads this column by that alias.
        If Not ASebayuserFeldnamenListe.Contains("Email") Then
            DublettenSel = DublettenSel & " ""ebayuser"".""Email"" as EBAYUSER_EMAIL," & vbCrLf
        End If
        ' Removes the trailing "," plus CRLF (three characters) after the last column. For
        ' example, "... as EBAYUSER_EMAIL," & vbCrLf ends up as "... as EBAYUSER_EMAIL" before
        ' FROM is appended.
        If Microsoft.VisualBasic.Right(DublettenSel, 3) = "," & vbCrLf Then DublettenSel = Microsoft.VisualBasic.Left(DublettenSel, DublettenSel.Length - 3)
        DublettenSel = DublettenSel & " FROM "
        DublettenSel = DublettenSel & " ""address"" ," & vbCrLf
        DublettenSel = DublettenSel & " ""ebayuser"" " & vbCrLf

        DublettenSel = DublettenSel & " Where "
        DublettenSel = DublettenSel & " (""address"".""ID""=" & ASUSERID_RE & ") AND "
        DublettenSel = DublettenSel & " (""ebayuser"".""ID""=" & ASEBAYUSERID & ");  "

        ' The generated SQL is logged only when IsIde() returns true.
        If IsIde() Then Protokoll.WriteEntryProcedure(DublettenSel, 999)

        'Die Rechnungsadresse aus byzo holen:
        If Not FBFillDataset("asaddress", fbDataAdapter_asaddress, "", DublettenSel, "", FB_CON_byzo, Nothing) Then Return "-1"
        ' Exactly one row is required. Zero rows means one of the IDs is unknown, and more than
        ' one row would leave the source values ambiguous.
        If FBDataset.Tables("asaddress").Rows.Count <> 1 Then
            Meldung = "Da stimmt was nicht beim Versuch die Rechnungsadresse aus byzo mit der address.userID: " & ASUSERID_RE.ToString & " zu laden - die Adresse gibt es nicht! (Anzahl<>1)"
            Protokoll.WriteErrorEntry(Meldung)
            Return "-1"
        End If

        ' The columns of the loaded row become variables under their alias names, so the
        ' Feldzuweisung expressions can reference them. This must happen before any
        ' EvaluateExpression call below.
        LL19.LL.Variables.AddFromDataRow(FBDataset.Tables("asaddress").Rows(0))

        ' LL_Define_Fields runs after the variables are registered and before the first expression
        ' is evaluated.
        LL_Define_Fields("ALLEFELDER", True)

        'Den BpAnspr. über die ASCF_RECHNUNGSANSCHRIFT-Selektion finden. Falls nicht da (Reset = False), dann Neuanlage:

        If BPadrNr_Dub <> "" Then
            'ACHTUNG: Es ist eine Mehrfachzuweisung gefunden worden die von außen befohlenermaßen zugewiesen werden soll
            'die entsprechende Anschrift und der entsprechende Ansprechpartner wird dann zugewiesen
            rAdrNrOnly = True
        Else
            ' The normal path: search for an existing billing contact, otherwise run the optional
            ' duplicate check and create a new address.
            rAdrNrOnly = False
            Meldung = "Adresse zur Rechnung wird geprüft"
            Protokoll.WriteEntryProcedure(Meldung, 999)

            'Suche ob es zur AdrNr. schon einen Ansprechpartner in AS-Business gibt.
            Reset = False

            ' The contact is searched through the billing selection index, with the key set to
            ' ASUSERID_RE as text. A hit sets Reset, which means update in place, and takes over
            ' the address, Anschrift and contact numbers of that contact.
            BPAnsprechpartner.Indices(rRechnungsAnsprechpartner_Index).Select()
            BPAnsprechpartner.SetKey()
            BPAnsprechpartner.Fields(rRechnungsAnsprechpartner_Selektionsfeld).AsString = ASUSERID_RE.ToString
            If BPAnsprechpartner.GotoKey Then
                'Ansprechpartner gefunden
                Reset = True
                rAdrNr = BPAnsprechpartner_AdrNr.Text
                rAnsNr = BPAnsprechpartner_AnsNr.Value
                rAspNr = BPAnsprechpartner_AspNr.Value
                Meldung = "Rechnungsansprechpartner: ASUSERID '" & ASUSERID_RE & "' beim Ansprechpartner gefunden - Adresse wird verändert:" & rAdrNr & " - " & rAnsNr.ToString & " - " & rAspNr.ToString
                Protokoll.WriteEntryProcedure(Meldung, 999)
            Else
                'Der Rechnungsansprechpartner wurde nicht gefunden
                rAdrNr = ""
                ' No existing contact was found, so all three numbers start at zero or empty and
                ' new records will be created below.
                rAnsNr = 0
                rAspNr = 0

                ' The duplicate check needs exactly one assignment row for each of PLZ, STR, ORT
                ' and LAND with target ANSCHRIFT_RE. Each row's expression is evaluated against
                ' the billing row. A missing row, a second row, or an expression that fails
                ' returns "-1" before anything is written.
                If DublettenCheckAktiv Then
                    'Wenn die Dubletten geprüft werden sollen...
                    rDublettenSelect = FBDataset.Tables("Feldzuweisungen_Anschrift_RE").Select("Feldname='PLZ' and ZielTabelle='ANSCHRIFT_RE'")
                    If rDublettenSelect.Length <> 1 Then
                        Meldung = "kann keine Postleitzahlzuweisung finden - das ist für die Dublettenprüfung aber notwendig."
                        Protokoll.WriteErrorEntry("BPAdresse_Anlegen: Dublettenprüfung:" & Meldung)
                        Return "-1"
                    Else
                        rDataRow = rDublettenSelect(0)
                        TempString = CStr(rDataRow.Item("Feldzuweisung"))
                        Try
                            rAsPLZ = CStr(LL19.LL.EvaluateExpression(TempString, True))
                        Catch ex As Exception
                            Meldung = "(DublettePLZ): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel dazu nicht finden!"
                            Protokoll.WriteErrorEntry(Meldung)
                            Return "-1"
                        End Try

                        rDublettenSelect = FBDataset.Tables("Feldzuweisungen_Anschrift_RE").Select("Feldname='STR' and ZielTabelle='ANSCHRIFT_RE'")
                        If rDublettenSelect.Length <> 1 Then
                            Meldung = "kann keine Strassenzuweisung finden - das ist für die Dublettenprüfung aber notwendig."
                            Protokoll.WriteErrorEntry("BPAdresse_Anlegen: Dublettenprüfung:" & Meldung)
                            Return "-1"
                        Else
                            rDataRow = rDublettenSelect(0)
                            TempString = CStr(rDataRow.Item("Feldzuweisung"))
                            Try
                                rAsStr = CStr(LL19.LL.EvaluateExpression(TempString, True))
                            Catch ex As Exception
                                Meldung = "(DubletteStr): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel dazu nicht finden!"
                                Protokoll.WriteErrorEntry(Meldung)
                                Return "-1"
                            End Try
                        End If

                        rDublettenSelect = FBDataset.Tables("Feldzuweisungen_Anschrift_RE").Select("Feldname='ORT' and ZielTabelle='ANSCHRIFT_RE'")
                        If rDublettenSelect.Length <> 1 Then
                            Meldung = "kann keine Ortzuweisung finden - das ist für die Dublettenprüfung aber notwendig."
                            Protokoll.WriteErrorEntry("BPAdresse_Anlegen: Dublettenprüfung:" & Meldung)
                            Return "-1"
                        Else
                            rDataRow = rDublettenSelect(0)
                            TempString = CStr(rDataRow.Item("Feldzuweisung"))
                            Try
                                rAsOrt = CStr(LL19.LL.EvaluateExpression(TempString, True))
                            Catch ex As Exception
                                Meldung = "(DubletteOrt): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel dazu nicht finden!"
                                Protokoll.WriteErrorEntry(Meldung)
                                Return "-1"
                            End Try
                        End If

                        rDublettenSelect = FBDataset.Tables("Feldzuweisungen_Anschrift_RE").Select("Feldname='LAND' and ZielTabelle='ANSCHRIFT_RE'")
                        If rDublettenSelect.Length <> 1 Then
                            Meldung = "kann keine Landzuweisung finden - das ist für die Dublettenprüfung aber notwendig."
                            Protokoll.WriteErrorEntry("BPAdresse_Anlegen: Dublettenprüfung:" & Meldung)
                            Return "-1"
                        Else
                            rDataRow = rDublettenSelect(0)
                            TempString = CStr(rDataRow.Item("Feldzuweisung"))
                            Try
                                ' The country is converted with CInt. A value that cannot be read
                                ' as an integer throws and leads to "-1" like a failed expression.
                                rAsLAND = CInt(LL19.LL.EvaluateExpression(TempString, True))
                            Catch ex As Exception
                                Meldung = "(DubletteLand): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel dazu nicht finden!"
                                Protokoll.WriteErrorEntry(Meldung)
                                Return "-1"
                            End Try
                        End If

                        ' The e-mail comes from the ebayuser column that was forced into the query
                        ' above. DBNull becomes an empty string.
                        rAsEMail = StringNOTDBNull(FBDataset.Tables("asaddress").Rows(0).Item("EBAYUSER_EMAIL"), "")

                        Meldung = "Dublettenprüfung mit folgenden Daten:" & vbCrLf
                        Meldung = Meldung & "PLZ: " & rAsPLZ & ", "
                        Meldung = Meldung & "Ort: " & rAsOrt & ", "
                        Meldung = Meldung & "Strasse: " & rAsStr & ", "
                        Meldung = Meldung & "Land: " & rAsLAND.ToString & ", "
                        Meldung = Meldung & "email: " & rAsEMail
                        Protokoll.WriteEntryProcedure(Meldung, 999)

                        ' The duplicate finder is a special object that the application returns
                        ' for a fixed index. FindFirstDoublette searches by country, PLZ, city and
                        ' street, and on a hit its LastAdrNr and LastAnsNr describe the match.
                        BPSpecialObjectDoublette = BPapp.GetSpecialObject(CType(6, BpNT.SpecialObjects))
                        rAsdn_dub_out = ""
                        If BPSpecialObjectDoublette.FindFirstDoublette(rAsLAND, rAsPLZ, rAsOrt, rAsStr) Then
                            ' A hit is remembered as "AdrNr/AnsNr", and this first entry starts
                            ' the list of candidates.
                            rAsdn_dub = BPSpecialObjectDoublette.LastAdrNr & "/" & BPSpecialObjectDoublette.LastAnsNr
                        End If
                        rAsdn_dub_out = rAsdn_dub

                        If DublettenCheckAsp_Aktiv Then
                            'Der Check ist der gleiche für die Anschrift: PLZ,ORT,Str,LAND - somit kann hier mit denselben Adressen gesucht werden:
                            If rAsdn_dub <> "" Then
                                ' KeyFieldCount = 1 makes GotoKey match on AdrNr alone. The loop
                                ' therefore walks every contact of the duplicate address until
                                ' AdrNr changes or Eof is reached.
                                BPAnsprechpartner2.Indices("AdrNrAnsNrAspNr").Select()
                                BPAnsprechpartner2.SetKey()
                                BPAnsprechpartner2.Fields("AdrNr").AsString = BPSpecialObjectDoublette.LastAdrNr
                                BPAnsprechpartner2.KeyFieldCount = 1
                                If BPAnsprechpartner2.GotoKey() Then
                                    Do While BPAnsprechpartner2.Fields("AdrNr").Text = BPSpecialObjectDoublette.LastAdrNr And Not BPAnsprechpartner2.Eof
                                        ' EMail1 and EMail2 are each compared with the source
                                        ' e-mail, ignoring case. An empty source e-mail also
                                        ' equals an empty contact e-mail.
                                        If StringNOTDBNull(BPAnsprechpartner2.Fields("EMail1").Text, "").ToLower = rAsEMail.ToLower Or StringNOTDBNull(BPAnsprechpartner2.Fields("EMail2").Text, "").ToLower = rAsEMail.ToLower Then
                                            Meldung = "Es wurde eine Adressdublette bei Adresse: " & rAsdn_dub & " gefunden, die automatisch zugewiesen wurde."
                                            Protokoll.WriteEntryProcedure(Meldung, 999)
                                            ' On a match, the duplicate's address and the matching
                                            ' contact's Anschrift are taken over and control jumps
                                            ' straight to contact creation. Reset is still False
                                            ' there, so a new billing contact is appended to that
                                            ' existing Anschrift.
                                            BPadrNr_Dub = BPSpecialObjectDoublette.LastAdrNr
                                            BPansNr_Dub = IntegerNotDBNull(BPAnsprechpartner2.Fields("AnsNr").Value, 0)
                                            rAdrNrOnly = True
                                            GoTo Ansprechpartner_RE
                                        End If
                                        BPAnsprechpartner2.Next()
                                    Loop
                                    'Dem konnte nicht gefolgt werden - es ist also kein BpNT-Ansprechpartner zugehörig
                                End If
                            End If
                        End If

                        ' Without an e-mail match, all further postal duplicates are collected.
                        ' The list is stored under the key "ebayuserID,billingID,deliveryID" and
                        ' "DUBLETTE" is returned without creating any record.
                        If rAsdn_dub <> "" Then
                            'Es gibt eine Dublette oder mehrere. Hier wird die Liste gefüllt:
                            While BPSpecialObjectDoublette.FindNextDoublette(rAsLAND, rAsOrt, rAsStr)
                                rAsdn_dub = BPSpecialObjectDoublette.LastAdrNr & "/" & BPSpecialObjectDoublette.LastAnsNr
                                'Wenn der Ansprechpartner sofort zugewiesen werden und stimmen soll darf auch
                                'die E-Mail nicht als Dublettenkriterium aufgenommen werden!!!
                                If DublettenCheckAsp_Aktiv Then
                                    BPAnsprechpartner2.Indices("AdrNrAnsNrAspNr").Select()
                                    BPAnsprechpartner2.SetKey()
                                    BPAnsprechpartner2.Fields("AdrNr").AsString = BPSpecialObjectDoublette.LastAdrNr
                                    BPAnsprechpartner2.KeyFieldCount = 1
                                    If BPAnsprechpartner2.GotoKey() Then
                                        Do While BPAnsprechpartner2.Fields("AdrNr").Text = BPSpecialObjectDoublette.LastAdrNr And Not BPAnsprechpartner2.Eof
                                            If StringNOTDBNull(BPAnsprechpartner2.Fields("EMail1").Text, "").ToLower = rAsEMail.ToLower Or StringNOTDBNull(BPAnsprechpartner2.Fields("EMail2").Text, "").ToLower = rAsEMail.ToLower Then
                                                Meldung = "Es wurde eine Adressdublette bei Adresse: " & rAsdn_dub & " gefunden, die automatisch zugewiesen wurde."
                                                Protokoll.WriteEntryProcedure(Meldung, 999)
                                                BPadrNr_Dub = BPSpecialObjectDoublette.LastAdrNr
                                                BPansNr_Dub = IntegerNotDBNull(BPAnsprechpartner2.Fields("AnsNr").Value, 0)
                                                rAdrNrOnly = True
                                                GoTo Ansprechpartner_RE
                                            End If
                                            BPAnsprechpartner2.Next()
                                        Loop
                                        'Dem konnte nicht gefolgt werden - es ist also kein BpNT-Ansprechpartner zugehörig
                                    End If
                                End If

                                If rAsdn_dub <> "" Then
                                    rAsdn_dub_out = rAsdn_dub_out & "," & rAsdn_dub
                                End If
                            End While

                            ' A trailing comma is cut off, so the stored list ends with its last
                            ' "AdrNr/AnsNr" entry.
                            If Microsoft.VisualBasic.Right(rAsdn_dub_out, 1) = "," Then
                                rAsdn_dub_out = Microsoft.VisualBasic.Left(rAsdn_dub_out, rAsdn_dub_out.Length - 1)
                            End If

                            Meldung = "Es wurden AdressDubletten gefunden: " & rAsdn_dub_out
                            Protokoll.WriteEntryProcedure(Meldung, 999)

                            'Insertstring bauen:
                            rDum = "UPDATE or INSERT INTO USER_Dublette (as_user,BPAdrnr) "
                            ' The row is keyed by as_user. Running the same three IDs again
                            ' replaces the stored duplicate list instead of adding a second row.
                            ' For example, IDs 17, 42 and 43 give the key '17,42,43'.
                            rDum = rDum & " values ('" & ASEBAYUSERID.ToString.Trim & "," & ASUSERID_RE.ToString.Trim & "," & ASUSERID_LI.ToString.Trim & "','" & rAsdn_dub_out & "') matching (as_user);"

                            FBExecuteSQLNonQuery(rDum, Nothing)

                            Return "DUBLETTE"
                        End If
                    End If
                End If
            End If

            ' When an existing contact was found, the address is located by its number and a
            ' missing address returns "-1". When none was found, a new address is appended,
            ' numbered and posted, and then located again by key so that the following Edit works
            ' on the new record.
            BPAdressen.Indices("Nr").Select()
            If Reset Then
                'Den Key auf die gefundene Adressnummer legen:
                BPAdressen.SetKey()
                BPAdressen_AdrNr.AsString = rAdrNr
                If Not BPAdressen.GotoKey Then
                    Meldung = "Rechnungsanschrift: Die Adressnummer: " & rAdrNr & " sollte es eigentlich geben - wird aber nicht gefunden."
                    Protokoll.WriteErrorEntry(Meldung)
                    Return "-1"
                End If
            Else
                'Adresse wird neu angelegt.
                BPAdressen_Append()

                ' SetupNr returns a free address number starting at the configured value. That
                ' number is written into the record before the first Post.
                rAdrNr = BPAdressen.SetupNr(rAdrNr_Ab)
                BPAdressen_AdrNr.Text = rAdrNr

                Meldung = "Eine neue Adressnummer ab: " & rAdrNr_Ab & " wurde gesucht - neue Nummer: " & rAdrNr
                Protokoll.WriteEntryProcedure(Meldung, 999)

                BPAdressen.Post()

                ' The issued number is saved as the next start value, so that the next run does
                ' not search from the old starting point again.
                FBSetProgrammParameter("BPAdrNR_Neu_ab", FBProgramParameterType.STRING, rAdrNr, "APPPARAMETER", Nothing)

                'Den Key auf die neue Adressnummer legen!
                BPAdressen.Indices("Nr").Select()
                BPAdressen.SetKey()
                BPAdressen_AdrNr.AsString = rAdrNr
                BPAdressen.GotoKey()
            End If
            ' Every address assignment is applied in one Edit/Post. On an existing address
            ' (Reset), rows flagged FELDNOUPDATE = TRUE are skipped, so those fields keep their
            ' stored value. A new address always receives every field.
            BPAdressen.Edit()
            For Each rDataRow In FBDataset.Tables("FELDZUWEISUNGEN_ADRESSE").Rows
                If Reset = True And rDataRow.Item("FELDNOUPDATE").ToString.ToUpper = "TRUE" Then
                    'Adresse gefunden und nix updaten:
                Else
                    TempString = CStr(rDataRow.Item("Feldzuweisung"))
                    ' FELDTYP selects the conversion. DBNull becomes False, 0, 0, 1/1/1900 or an
                    ' empty string. An expression or field error is only logged, the field stays
                    ' unchanged and the loop moves on to the next row.
                    Select Case rDataRow.Item("FELDTYP").ToString.ToUpper
                        Case "BOOLEAN"
                            Try
                                BPAdressen.Fields(rDataRow.Item("Feldname")).Value = BooleanNotDBnull(LL19.LL.EvaluateExpression(TempString, True), False)
                            Catch ex As Exception
                                Meldung = "Adresse:(" & rDataRow.Item("Feldname").ToString & ")(BOOLEAN): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try

                        Case "INTEGER"
                            Try
                                BPAdressen.Fields(rDataRow.Item("Feldname")).Value = IntegerNotDBNull(LL19.LL.EvaluateExpression(TempString, True), 0)
                            Catch ex As Exception
                                Meldung = "Adresse:(" & rDataRow.Item("Feldname").ToString & ")(INTEGER): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try

                        Case "DOUBLE", "NUMERIC"
                            Try
                                BPAdressen.Fields(rDataRow.Item("Feldname")).Value = DoubleNOTDBNull(LL19.LL.EvaluateExpression(TempString, True), 0)
                            Catch ex As Exception
                                Meldung = "Adresse:(" & rDataRow.Item("Feldname").ToString & ")(DOUBLE): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try

                        Case "DATE", "DATETIME"
                            Try
                                BPAdressen.Fields(rDataRow.Item("Feldname")).Value = DateNOTDBNull(LL19.LL.EvaluateExpression(TempString, True), #1/1/1900#)
                            Catch ex As Exception
                                Meldung = "Adresse:(" & rDataRow.Item("Feldname").ToString & ")(DATE,DATETIME): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try

                        Case Else
                            Try
                                ' In the string branch, a failed evaluation skips the row with
                                ' Continue For. A SUCHBEG value is passed through
                                ' BPAdresseSuchbegAnpassen before it is written.
                                rStringWert = StringNOTDBNull(LL19.LL.EvaluateExpression(TempString, True), "")
                            Catch ex As Exception
                                Meldung = "Adresse:(" & rDataRow.Item("Feldname").ToString & ")(STRING): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                                Protokoll.WriteErrorEntry(Meldung)
                                Continue For
                            End Try
                            If rDataRow.Item("Feldname").ToString.ToUpper = "SUCHBEG" Then
                                rStringWert = BPAdresseSuchbegAnpassen(rStringWert)
                            End If
                            Try
                                BPAdressen.Fields(rDataRow.Item("Feldname")).Text = rStringWert

                                ' Each written string field is logged at level 10, unlike the
                                ' level-999 messages used elsewhere.
                                Protokoll.WriteEntryProcedure("String Feld wurde angepasst: " & rDataRow.Item("Feldname").ToString & " - " & rStringWert, 10)
                            Catch ex As Exception
                                Meldung = "Adresse:(" & rDataRow.Item("Feldname").ToString & ")(STRING): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try

                    End Select
                End If
            Next

            ' The address is posted before the Anschrift is handled.
            BPAdressen.Post()

            'Adresse ist angelegt, jetzt die Rechnungsanschrift:
            Meldung = "Anschrift zur Rechnung wird geprüft"
            Protokoll.WriteEntryProcedure(Meldung, 999)

            ' The same find-or-create pattern is used for the billing Anschrift. An existing one
            ' is located by address and Anschrift number, and a missing one returns "-1". A new
            ' one gets its number from BPGetNewAnsNr for this address, is posted and is then
            ' located again by key.
            If Reset Then
                BPAnschriften.Indices("AdrNrAnsNr").Select()
                BPAnschriften.SetKey()
                BPAnschriften_AdrNr.AsString = rAdrNr
                BPAnschriften_AnsNr.Value = rAnsNr
                If Not BPAnschriften.GotoKey Then
                    Meldung = "Rechnungsanschrift: Die Anschrift: " & rAnsNr.ToString & " zur Adressnummer: " & rAdrNr & " sollte es eigentlich geben - wird aber nicht gefunden."
                    Protokoll.WriteErrorEntry(Meldung)
                    Return "-1"
                End If
            Else
                'Neue Anschrift erzeugen:
                rAnsNr = mdlBPKonstAnschriften2.BPGetNewAnsNr(rAdrNr)
                BPAnschriften_Append()
                BPAnschriften_AdrNr.Text = rAdrNr
                BPAnschriften_AnsNr.Value = rAnsNr
                BPAnschriften.Post()
                Meldung = "Eine neue Rechnungsanschrift der Adresse: " & rAdrNr.ToUpper & " wurde angelegt mit der Anschriftnummer: " & rAnsNr.ToString
                Protokoll.WriteEntryProcedure(Meldung, 999)
                BPAnschriften.Indices("AdrNrAnsNr").Select()
                BPAnschriften.SetKey()
                BPAnschriften_AdrNr.AsString = rAdrNr
                BPAnschriften_AnsNr.Value = rAnsNr
                BPAnschriften.GotoKey()
            End If

            rBpLand = 0
            BPAnschriften_Edit()
            ' Applies the billing Anschrift assignments with the same FELDNOUPDATE and type rules
            ' as for the address.
            For Each rDataRow In FBDataset.Tables("Feldzuweisungen_Anschrift_RE").Rows
                If Reset = True And rDataRow.Item("FELDNOUPDATE").ToString.ToUpper = "TRUE" Then
                    'Adresse gefunden und nix updaten:
                Else
                    TempString = CStr(rDataRow.Item("Feldzuweisung"))
                    Select Case rDataRow.Item("FELDTYP").ToString.ToUpper
                        Case "BOOLEAN"
                            Try
                                BPAnschriften.Fields(rDataRow.Item("Feldname")).Value = BooleanNotDBnull(LL19.LL.EvaluateExpression(TempString, True), False)
                            Catch ex As Exception
                                Meldung = "ReAnschrift:(" & rDataRow.Item("Feldname").ToString & ")(BOOLEAN): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try
                        Case "INTEGER"
                            Try
                                BPAnschriften.Fields(rDataRow.Item("Feldname")).Value = IntegerNotDBNull(LL19.LL.EvaluateExpression(TempString, True), 0)
                            Catch ex As Exception
                                Meldung = "ReAnschrift:(" & rDataRow.Item("Feldname").ToString & ")(INTEGER): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try
                            ' An INTEGER assignment to LAND is evaluated a second time and kept in
                            ' rBpLand. A failed evaluation keeps 0.
                            If rDataRow.Item("Feldname").ToString.ToUpper = "LAND" Then
                                Try
                                    rBpLand = IntegerNotDBNull(LL19.LL.EvaluateExpression(TempString, True), 0)
                                Catch
                                    rBpLand = 0
                                End Try
                            End If

                        Case "DOUBLE", "NUMERIC"
                            Try
                                BPAnschriften.Fields(rDataRow.Item("Feldname")).Value = DoubleNOTDBNull(LL19.LL.EvaluateExpression(TempString, True), 0)
                            Catch ex As Exception
                                Meldung = "ReAnschrift:(" & rDataRow.Item("Feldname").ToString & ")(DOUBLE): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try

                        Case "DATE", "DATETIME"
                            Try
                                BPAnschriften.Fields(rDataRow.Item("Feldname")).Value = DateNOTDBNull(LL19.LL.EvaluateExpression(TempString, True), #1/1/1900#)
                            Catch ex As Exception
                                Meldung = "ReAnschrift:(" & rDataRow.Item("Feldname").ToString & ")(DATE,DATETIME): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try

                        Case Else
                            Try
                                BPAnschriften.Fields(rDataRow.Item("Feldname")).Text = StringNOTDBNull(LL19.LL.EvaluateExpression(TempString, True), "")
                            Catch ex As Exception
                                Meldung = "ReAnschrift:(" & rDataRow.Item("Feldname").ToString & ")(STRING): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try

                    End Select
                End If
            Next

            BPAnschriften.Post()
            ' After the other fields are posted, a nonzero country is written again in its own
            ' Edit/Post. A value of 0 leaves the field as the loop set it.
            If rBpLand <> 0 Then
                'Bei der Anschrift wurde ein Land zugewiesen
                'Es wird hier das Anschriftsland gesetzt.
                BPAnschriften.Edit()
                BPAnschriften.Fields("Land").Value = rBpLand
                BPAnschriften.Post()
            End If
        End If

' This label is reached by falling through from the normal path or by GoTo from the e-mail
' duplicate match. It is also reached when the caller supplied a duplicate address.
Ansprechpartner_RE:
        'So - und hier wird der Rechnungsansprechpartner angelegt:
        If rAdrNrOnly Then
            rAdrNr = BPadrNr_Dub
            rAnsNr = BPansNr_Dub
        End If

        Meldung = "Ansprechpartner zur Rechnungsanschrift wird geprüft:" & rAdrNr & " / " & rAnsNr.ToString
        Protokoll.WriteEntryProcedure(Meldung, 999)
        ' Reset is True only when the billing contact was found through its selection field. In
        ' that case the contact must still exist under its three-part key, otherwise "-1" is
        ' returned.
        If Reset Then
            BPAnsprechpartner.Indices("AdrNrAnsNrAspNr").Select()
            BPAnsprechpartner.SetKey()
            BPAnsprechpartner_AdrNr.AsString = rAdrNr
            BPAnsprechpartner_AnsNr.Value = rAnsNr
            BPAnsprechpartner_AspNr.Value = rAspNr
            If Not BPAnsprechpartner.GotoKey Then
                Meldung = "Rechnungsansprechpartner: Den Ansprechpartner: " & rAspNr.ToString & " zur Anschrift: " & rAnsNr.ToString & " zur Adressnummer: " & rAdrNr & " sollte es eigentlich geben - wird aber nicht gefunden."
                Protokoll.WriteErrorEntry(Meldung)
                Return "-1"
            End If
        Else
            'Neuer Ansprechpartner muss erzeugt und mit den Daten eingetragen werden.
            rAspNr = mdlBPKonstAnsprechpartner2.BPGetNewAspNr(rAdrNr, rAnsNr)
            BPAnsprechpartner_Append()

            BPAnsprechpartner_AdrNr.Text = rAdrNr
            BPAnsprechpartner_AnsNr.Value = rAnsNr
            BPAnsprechpartner_AspNr.Value = rAspNr
            ' ASUSERID_RE is stored in the billing selection field. A later call with the same ID
            ' then finds this contact in the lookup at the top and updates it instead of creating
            ' another one.
            BPAnsprechpartner.Fields(rRechnungsAnsprechpartner_Selektionsfeld).Text = ASUSERID_RE.ToString

            BPAnsprechpartner.Post()
            Meldung = "Ein neuer Ansprechpartner: " & rAspNr.ToString & " der Rechnungssanschrift: " & rAdrNr.ToUpper & " wurde angelegt."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            BPAnsprechpartner.Indices("AdrNrAnsNrAspNr").Select()
            BPAnsprechpartner.SetKey()
            BPAnsprechpartner_AdrNr.AsString = rAdrNr
            BPAnsprechpartner_AnsNr.Value = rAnsNr
            BPAnsprechpartner_AspNr.Value = rAspNr
            BPAnsprechpartner.GotoKey()
        End If

        ' Applies the billing contact assignments with the same skip and conversion rules as
        ' above, then posts.
        BPAnsprechpartner_Edit()
        For Each rDataRow In FBDataset.Tables("Feldzuweisungen_Ansprechpartner_RE").Rows
            If Reset = True And rDataRow.Item("FELDNOUPDATE").ToString.ToUpper = "TRUE" Then
                'Adresse gefunden und nix updaten:
            Else
                TempString = CStr(rDataRow.Item("Feldzuweisung"))
                Select Case rDataRow.Item("FELDTYP").ToString.ToUpper
                    Case "BOOLEAN"
                        Try
                            BPAnsprechpartner.Fields(rDataRow.Item("Feldname")).Value = BooleanNotDBnull(LL19.LL.EvaluateExpression(TempString, True), False)
                        Catch ex As Exception
                            Meldung = "ReAsp:(" & rDataRow.Item("Feldname").ToString & ")(BOOLEAN): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                    Case "INTEGER"
                        Try
                            BPAnsprechpartner.Fields(rDataRow.Item("Feldname")).Value = IntegerNotDBNull(LL19.LL.EvaluateExpression(TempString, True), 0)
                        Catch ex As Exception
                            Meldung = "ReAsp:(" & rDataRow.Item("Feldname").ToString & ")(INTEGER): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                    Case "DOUBLE", "NUMERIC"
                        Try
                            BPAnsprechpartner.Fields(rDataRow.Item("Feldname")).Value = DoubleNOTDBNull(LL19.LL.EvaluateExpression(TempString, True), 0)
                        Catch ex As Exception
                            Meldung = "ReAsp:(" & rDataRow.Item("Feldname").ToString & ")(DOUBLE): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                    Case "DATE", "DATETIME"
                        Try
                            BPAnsprechpartner.Fields(rDataRow.Item("Feldname")).Value = DateNOTDBNull(LL19.LL.EvaluateExpression(TempString, True), #1/1/1900#)
                        Catch ex As Exception
                            Meldung = "ReAsp:(" & rDataRow.Item("Feldname").ToString & ")(DATE,DATETIME): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                    Case Else
                        Try
                            BPAnsprechpartner.Fields(rDataRow.Item("Feldname")).Text = StringNOTDBNull(LL19.LL.EvaluateExpression(TempString, True), "")
                        Catch ex As Exception
                            Meldung = "ReAsp:(" & rDataRow.Item("Feldname").ToString & ")(STRING): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                End Select
            End If
        Next
        BPAnsprechpartner.Post()

        '**** Jetzt die Anschrift für die Lieferanschrift anlegen:

        Protokoll.WriteEntry("LIEFERANSCHRIFT -----------------------------------------------------------------------", 999)
        ' The delivery query selects only the address and ebayuser columns whose alias appears in
        ' the upper-cased billing or delivery assignment text. The ebayuser columns get _RE/_LI
        ' suffixes here. The trailing-comma trim and the two ID filters work as in the billing
        ' query, except that the address ID is ASUSERID_LI.
        DublettenSel = "Select " & vbCrLf
        For Each rAddressFeldname As String In ASaddressFeldnamenListe
            'Checken ob in der Feldliste ADDRESS_feldname_RE auftaucht - und ob dann das Feld für die Selektion gebraucht wird
            If InStr(rFeldzuweisungen_re, "ADDRESS_" & rAddressFeldname.ToUpper & "_RE") > 0 Then
                DublettenSel = DublettenSel & " ""address"".""" & rAddressFeldname & """ as ADDRESS_" & rAddressFeldname.ToUpper & "_RE," & vbCrLf
            End If
            If InStr(rFeldzuweisungen_li, "ADDRESS_" & rAddressFeldname.ToUpper & "_LI") > 0 Then
                DublettenSel = DublettenSel & " ""address"".""" & rAddressFeldname & """ as ADDRESS_" & rAddressFeldname.ToUpper & "_LI," & vbCrLf
            End If
        Next
        For Each rEbayuserFeldname As String In ASebayuserFeldnamenListe
            If InStr(rFeldzuweisungen_re, "EBAYUSER_" & rEbayuserFeldname.ToUpper & "_RE") > 0 Then
                DublettenSel = DublettenSel & " ""ebayuser"".""" & rEbayuserFeldname & """ as EBAYUSER_" & rEbayuserFeldname.ToUpper & "_RE," & vbCrLf
            End If
            If InStr(rFeldzuweisungen_li, "EBAYUSER_" & rEbayuserFeldname.ToUpper & "_LI") > 0 Then
                DublettenSel = DublettenSel & " ""ebayuser"".""" & rEbayuserFeldname & """ as EBAYUSER_" & rEbayuserFeldname.ToUpper & "_LI," & vbCrLf
            End If
        Next
        If Microsoft.VisualBasic.Right(DublettenSel, 3) = "," & vbCrLf Then DublettenSel = Microsoft.VisualBasic.Left(DublettenSel, DublettenSel.Length - 3)
        DublettenSel = DublettenSel & " FROM "
        DublettenSel = DublettenSel & " ""address"" ," & vbCrLf
        DublettenSel = DublettenSel & " ""ebayuser"" " & vbCrLf

        DublettenSel = DublettenSel & " Where "
        DublettenSel = DublettenSel & " (""address"".""ID""=" & ASUSERID_LI & ") AND "
        DublettenSel = DublettenSel & " (""ebayuser"".""ID""=" & ASEBAYUSERID & ");  "
        If IsIde() Then Protokoll.WriteEntryProcedure(DublettenSel, 999)

        ' A failed fill is treated as "no separate delivery address". The whole delivery block is
        ' then skipped and rAnsNr_Li and rAspNr_Li stay 0.
        If Not FBFillDataset("asaddress", fbDataAdapter_asaddress, "", DublettenSel, "", FB_CON_byzo, Nothing) Then
            Meldung = "Adresse im byzo hat keine separate Lieferanschrift"
            Protokoll.WriteEntryProcedure(Meldung, 999)
            'Das ist legitim und kein Grund irgendwas zu machen.
        Else
            ' A loaded result with other than one row returns "-1". The billing records written
            ' above stay in place.
            If FBDataset.Tables("asaddress").Rows.Count <> 1 Then
                Meldung = "Da stimmt was nicht beim Versuch die Lieferadresse aus byzo mit der address.userID: " & ASUSERID_LI.ToString & " zu laden - die Adresse gibt es nicht! (Anzahl<>1)"
                Protokoll.WriteErrorEntry(Meldung)

                Return "-1"
            End If

            ' The variables are cleared before the delivery row is registered, so expressions see
            ' only the delivery row's values.
            LL19.LL.Variables.Clear()
            LL19.LL.Variables.AddFromDataRow(FBDataset.Tables("asaddress").Rows(0))
            LL_Define_Fields("ALLEFELDER", True)

            Meldung = "Lieferanschrift wird geprüft"
            Protokoll.WriteEntryProcedure(Meldung, 999)
            ' Found plays the role for delivery that Reset plays for billing. It controls the
            ' FELDNOUPDATE skip and whether the delivery contact is looked up or created.
            Found = False
            Meldung = "Separate Lieferanschrift gefunden"
            Protokoll.WriteEntryProcedure(Meldung, 999)

            'Prüfen ob es bereits einen Lieferansprechpartner mit der address.ID gibt:
            BPAnsprechpartner.Indices(rLieferAnsprechpartner_Index).Select()
            BPAnsprechpartner.SetKey()
            BPAnsprechpartner.Fields(rLieferAnsprechpartner_Selektionsfeld).AsString = ASUSERID_LI.ToString

            ' A delivery contact that carries ASUSERID_LI supplies the address number as well.
            ' rAdrNr is replaced by that contact's AdrNr, and this number is used for everything
            ' that follows, including the return value.
            If BPAnsprechpartner.GotoKey Then
                'Lieferansprechpartner wurde gefunden:
                Found = True
                rAdrNr = BPAnsprechpartner_AdrNr.Text
                rAnsNr_Li = BPAnsprechpartner_AnsNr.Value
                rAspNr_Li = BPAnsprechpartner_AspNr.Value

                BPAnschriften.Indices("AdrNrAnsNr").Select()
                BPAnschriften.SetKey()
                BPAnschriften_AdrNr.AsString = rAdrNr
                BPAnschriften_AnsNr.Value = rAnsNr_Li
                ' The result of GotoKey is not checked here, so the following Edit works on
                ' whatever record the cursor is on.
                BPAnschriften.GotoKey()

                Meldung = "Lieferanprechpartner: Die LieferadresseID wurde beim Ansprechpartner gefunden - die Adresse wird nur verändert:" & rAdrNr & " - " & rAnsNr_Li.ToString & " - " & rAspNr_Li.ToString
                Protokoll.WriteEntryProcedure(Meldung, 999)
            Else
                'Der Lieferansprechpartner wurde nicht gefunden - neue Anschrift erzeugen:
                rAnsNr_Li = mdlBPKonstAnschriften2.BPGetNewAnsNr(rAdrNr)
                BPAnschriften_Append()
                BPAnschriften_AdrNr.Text = rAdrNr
                BPAnschriften_AnsNr.Value = rAnsNr_Li
                BPAnschriften.Post()
                Meldung = "Eine neue Lieferanschrift der Adresse: " & rAdrNr.ToUpper & " wurde angelegt mit der Anschriftnummer: " & rAnsNr_Li.ToString
                Protokoll.WriteEntryProcedure(Meldung, 999)
                BPAnschriften.Indices("AdrNrAnsNr").Select()
                BPAnschriften.SetKey()
                BPAnschriften_AdrNr.AsString = rAdrNr
                BPAnschriften_AnsNr.Value = rAnsNr_Li
                BPAnschriften.GotoKey()
            End If

            ' Applies the delivery Anschrift assignments. LAND is captured in rBpLand_Li and
            ' rewritten after the Post, the same way as for billing.
            rBpLand_Li = 0
            BPAnschriften_Edit()

            'Lieferanschrift-Felder belegen:
            For Each rDataRow In FBDataset.Tables("Feldzuweisungen_Anschrift_LI").Rows
                If Found = True And rDataRow.Item("FELDNOUPDATE").ToString.ToUpper = "TRUE" Then
                    'Adresse gefunden und nix updaten:
                Else
                    TempString = CStr(rDataRow.Item("Feldzuweisung"))
                    Select Case rDataRow.Item("FELDTYP").ToString.ToUpper
                        Case "BOOLEAN"
                            Try
                                BPAnschriften.Fields(rDataRow.Item("Feldname")).Value = BooleanNotDBnull(LL19.LL.EvaluateExpression(TempString, True), False)
                            Catch ex As Exception
                                Meldung = "LiAnschrift:(" & rDataRow.Item("Feldname").ToString & ")(BOOLEAN): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try
                        Case "INTEGER"
                            Try
                                BPAnschriften.Fields(rDataRow.Item("Feldname")).Value = IntegerNotDBNull(LL19.LL.EvaluateExpression(TempString, True), 0)
                            Catch ex As Exception
                                Meldung = "LiAnschrift:(" & rDataRow.Item("Feldname").ToString & ")(INTEGER): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try
                            If rDataRow.Item("Feldname").ToString.ToUpper = "LAND" Then
                                Try
                                    rBpLand_Li = IntegerNotDBNull(LL19.LL.EvaluateExpression(TempString, True), 0)
                                Catch
                                    rBpLand_Li = 0
                                End Try
                            End If

                        Case "DOUBLE", "NUMERIC"
                            Try
                                BPAnschriften.Fields(rDataRow.Item("Feldname")).Value = DoubleNOTDBNull(LL19.LL.EvaluateExpression(TempString, True), 0)
                            Catch ex As Exception
                                Meldung = "LiAnschrift:(" & rDataRow.Item("Feldname").ToString & ")(DOUBLE): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try

                        Case "DATE", "DATETIME"
                            Try
                                BPAnschriften.Fields(rDataRow.Item("Feldname")).Value = DateNOTDBNull(LL19.LL.EvaluateExpression(TempString, True), #1/1/1900#)
                            Catch ex As Exception
                                Meldung = "LiAnschrift:(" & rDataRow.Item("Feldname").ToString & ")(DATE,DATETIME): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try

                        Case Else
                            Try
                                BPAnschriften.Fields(rDataRow.Item("Feldname")).Text = StringNOTDBNull(LL19.LL.EvaluateExpression(TempString, True), "")
                            Catch ex As Exception
                                Meldung = "LiAnschrift:(" & rDataRow.Item("Feldname").ToString & ")(STRING): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try

                    End Select
                End If
            Next

            BPAnschriften.Post()
            If rBpLand_Li <> 0 Then
                'Bei der Anschrift wurde ein Land zugewiesen
                'Es wird hier das Anschriftsland gesetzt.
                BPAnschriften.Edit()
                BPAnschriften.Fields("Land").Value = rBpLand_Li
                BPAnschriften.Post()
            End If

            'So - und hier wird der Lieferansprechpartner angelegt:
            Meldung = "Ansprechpartner zur Lieferadresse wird geprüft"
            Protokoll.WriteEntryProcedure(Meldung, 999)

            ' A found delivery contact must still exist under its three-part key, otherwise "-1"
            ' is returned. Otherwise a new contact is appended to the delivery Anschrift.
            If Found Then
                BPAnsprechpartner.Indices("AdrNrAnsNrAspNr").Select()
                BPAnsprechpartner.SetKey()
                BPAnsprechpartner_AdrNr.AsString = rAdrNr
                BPAnsprechpartner_AnsNr.Value = rAnsNr_Li
                BPAnsprechpartner_AspNr.Value = rAspNr_Li
                If Not BPAnsprechpartner.GotoKey Then
                    Meldung = "Lieferansprechpartner: Den Ansprechpartner: " & rAspNr_Li.ToString & " zur Anschrift: " & rAnsNr_Li.ToString & " zur Adressnummer: " & rAdrNr & " sollte es eigentlich geben - wird aber nicht gefunden."
                    Protokoll.WriteErrorEntry(Meldung)
                    Return "-1"
                End If
            Else
                'Neuer Ansprechpartner muss erzeugt und mit den Daten eingetragen werden.
                rAspNr_Li = mdlBPKonstAnsprechpartner2.BPGetNewAspNr(rAdrNr, rAnsNr_Li)
                BPAnsprechpartner_Append()

                BPAnsprechpartner_AdrNr.Text = rAdrNr
                BPAnsprechpartner_AnsNr.Value = rAnsNr_Li
                BPAnsprechpartner_AspNr.Value = rAspNr_Li
                ' ASUSERID_LI goes into the delivery selection field, so a later call finds this
                ' contact through the delivery lookup.
                BPAnsprechpartner.Fields(rLieferAnsprechpartner_Selektionsfeld).Text = ASUSERID_LI.ToString

                BPAnsprechpartner.Post()
                Meldung = "Ein neuer Ansprechpartner: " & rAspNr_Li.ToString & " der Lieferanschrift: " & rAdrNr.ToUpper & " wurde angelegt."
                Protokoll.WriteEntryProcedure(Meldung, 999)
                BPAnsprechpartner.Indices("AdrNrAnsNrAspNr").Select()
                BPAnsprechpartner.SetKey()
                BPAnsprechpartner_AdrNr.AsString = rAdrNr
                BPAnsprechpartner_AnsNr.Value = rAnsNr_Li
                BPAnsprechpartner_AspNr.Value = rAspNr_Li

                BPAnsprechpartner.GotoKey()
            End If

            ' Applies the delivery contact assignments with the same skip and conversion rules,
            ' then posts.
            BPAnsprechpartner_Edit()
            For Each rDataRow In FBDataset.Tables("Feldzuweisungen_Ansprechpartner_LI").Rows
                If Found = True And rDataRow.Item("FELDNOUPDATE").ToString.ToUpper = "TRUE" Then
                    'Adresse gefunden und nix updaten:
                Else
                    TempString = CStr(rDataRow.Item("Feldzuweisung"))
                    Select Case rDataRow.Item("FELDTYP").ToString.ToUpper
                        Case "BOOLEAN"
                            Try
                                BPAnsprechpartner.Fields(rDataRow.Item("Feldname")).Value = BooleanNotDBnull(LL19.LL.EvaluateExpression(TempString, True), False)
                            Catch ex As Exception
                                Meldung = "LiAsp:(" & rDataRow.Item("Feldname").ToString & ")(BOOLEAN): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try
                        Case "INTEGER"
                            Try
                                BPAnsprechpartner.Fields(rDataRow.Item("Feldname")).Value = IntegerNotDBNull(LL19.LL.EvaluateExpression(TempString, True), 0)
                            Catch ex As Exception
                                Meldung = "LiAsp:(" & rDataRow.Item("Feldname").ToString & ")(INTEGER): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try
                        Case "DOUBLE", "NUMERIC"
                            Try
                                BPAnsprechpartner.Fields(rDataRow.Item("Feldname")).Value = DoubleNOTDBNull(LL19.LL.EvaluateExpression(TempString, True), 0)
                            Catch ex As Exception
                                Meldung = "LiAsp:(" & rDataRow.Item("Feldname").ToString & ")(DOUBLE): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try
                        Case "DATE", "DATETIME"
                            Try
                                BPAnsprechpartner.Fields(rDataRow.Item("Feldname")).Value = DateNOTDBNull(LL19.LL.EvaluateExpression(TempString, True), #1/1/1900#)
                            Catch ex As Exception
                                Meldung = "LiAsp:(" & rDataRow.Item("Feldname").ToString & ")(DATE,DATETIME): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try
                        Case Else
                            Try
                                BPAnsprechpartner.Fields(rDataRow.Item("Feldname")).Text = StringNOTDBNull(LL19.LL.EvaluateExpression(TempString, True), "")
                            Catch ex As Exception
                                Meldung = "LiAsp:(" & rDataRow.Item("Feldname").ToString & ")(STRING): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & rDataRow.Item("Feldzuweisung").ToString & " nicht auswerten!"
                                Protokoll.WriteErrorEntry(Meldung)
                            End Try
                    End Select
                End If
            Next
            BPAnsprechpartner.Post()

        End If

        'Jetzt die Standardanschriften und Standardansprechpartner setzen: rAdrNr, rAnsNr, rAspNr
        Meldung = "Standard Rechnungs- und Lieferadresse wird gesetzt (" & rAdrNr & ":" & rAnsNr.ToString & "/" & rAnsNr_Li.ToString & ")"
        Protokoll.WriteEntryProcedure(Meldung, 999)

        ' The address is located again by number, because the cursor may be anywhere after the
        ' steps above. If it is missing, the error is only logged and no flags are set.
        BPAdressen.First()
        BPAdressen.Indices("Nr").Select()
        BPAdressen.SetKey()
        BPAdressen_AdrNr.AsString = rAdrNr

        If Not BPAdressen.GotoKey Then
            Meldung = "Da stimmt was nicht - es wurde die Adresse: " & rAdrNr & " gesucht aber nicht gefunden..."
            Protokoll.WriteErrorEntry(Meldung)
        Else
            BPAdressen_Edit()
            ' ReAnsNr and LiAnsNr point to the standard billing and delivery Anschrift. LiAnsNr
            ' becomes 0 when there was no delivery address.
            BPAdressen.Fields("ReAnsNr").Value = rAnsNr
            BPAdressen.Fields("LiAnsNr").Value = rAnsNr_Li
            BPAdressen.Post()
            Meldung = "Haken für Standard Rechnungs- und Lieferanschrift wird bei der Anschrift gesetzt."
            Protokoll.WriteEntryProcedure(Meldung, 999)

            BPAnschriften.First()
            BPAnschriften.Indices("AdrNrAnsNr").Select()
            BPAnschriften.SetKey()
            BPAnschriften_AdrNr.AsString = rAdrNr
            ' With KeyFieldCount = 1 all Anschriften of the address are visited. StdReKz is True
            ' only on rAnsNr and StdLiKz only on rAnsNr_Li. For example, with Anschriften 1, 2 and
            ' 3, rAnsNr = 1 and rAnsNr_Li = 3, number 1 gets StdReKz, number 3 gets StdLiKz and
            ' number 2 gets neither.
            BPAnschriften.KeyFieldCount = 1
            If Not BPAnschriften.GotoKey Then
                Meldung = "Rechnungsanschrift setzen: Da stimmt was nicht - es wurde die Adresse: " & rAdrNr & " gesucht aber nicht gefunden..."
                Protokoll.WriteErrorEntry(Meldung)
                ' A missing Anschrift jumps to the end. The address number is still returned, not
                ' "-1".
                GoTo BR_ENDE
            Else
                Do While BPAnschriften_AdrNr.Text = rAdrNr And Not BPAnschriften.Eof
                    'Hier werden die Standardkennzeichen der Anschriften gesetzt:
                    BPAnschriften_Edit()
                    If IntegerNotDBNull(BPAnschriften_AnsNr.Value, 0) = rAnsNr Then
                        BPAnschriften.Fields("StdReKz").Value = True
                    Else
                        BPAnschriften.Fields("StdReKz").Value = False
                    End If

                    If IntegerNotDBNull(BPAnschriften_AnsNr.Value, 0) = rAnsNr_Li Then
                        BPAnschriften.Fields("StdLiKz").Value = True
                    Else
                        BPAnschriften.Fields("StdLiKz").Value = False
                    End If
                    BPAnschriften.Post()
                    BPAnschriften.Next()
                Loop
            End If

            Meldung = "Standard Rechnungsansprechpartner wird gesetzt (BPADRNR:" & rAdrNr & "/" & rAnsNr.ToString & "/" & rAspNr.ToString & ")"
            Protokoll.WriteEntryProcedure(Meldung, 999)
            BPAnsprechpartner.First()
            BPAnsprechpartner.Indices("AdrNrAnsNrAspNr").Select()
            BPAnsprechpartner.SetKey()
            BPAnsprechpartner_AdrNr.AsString = rAdrNr
            BPAnsprechpartner_AnsNr.Value = rAnsNr

            ' KeyFieldCount = 2 restricts the walk to the contacts of the billing Anschrift. StdKz
            ' ends up True only on rAspNr among them.
            BPAnsprechpartner.KeyFieldCount = 2
            If Not BPAnsprechpartner.GotoKey Then
                Meldung = "Rechnungsansprechpartner setzen: Da stimmt was nicht - es wurde die Adresse: " & rAdrNr & " mit der Anschrift: " & rAnsNr.ToString & " gesucht aber nicht gefunden..."
                Protokoll.WriteErrorEntry(Meldung)
                GoTo BR_ENDE
            Else
                Do While BPAnsprechpartner_AdrNr.Text = rAdrNr And CInt(BPAnsprechpartner_AnsNr.Value) = rAnsNr And Not BPAnsprechpartner.Eof
                    BPAnsprechpartner_Edit()
                    If IntegerNotDBNull(BPAnsprechpartner_AspNr.Value, 0) = rAspNr Then
                        BPAnsprechpartner.Fields("StdKz").Value = True
                    Else
                        BPAnsprechpartner.Fields("StdKz").Value = False
                    End If

                    BPAnsprechpartner.Post()
                    BPAnsprechpartner.Next()
                Loop
            End If

            ' Skipped when billing and delivery share one Anschrift, or when there is no delivery
            ' Anschrift (rAnsNr_Li = 0). A second pass over the same
            ' contacts would move StdKz from rAspNr to rAspNr_Li.
            If Not rAnsNr_Li = rAnsNr AndAlso rAnsNr_Li <> 0 Then
                Meldung = "Standard Lieferansprechpartner wird gesetzt(BPADRNR:" & rAdrNr & "/" & rAnsNr_Li.ToString & "/" & rAspNr_Li.ToString & ")" & Chr(34)
                Protokoll.WriteEntryProcedure(Meldung, 999)

                BPAnsprechpartner.First()
                BPAnsprechpartner.Indices("AdrNrAnsNrAspNr").Select()
                BPAnsprechpartner.SetKey()
                BPAnsprechpartner_AdrNr.AsString = rAdrNr
                BPAnsprechpartner_AnsNr.Value = rAnsNr_Li

                BPAnsprechpartner.KeyFieldCount = 2
                If Not BPAnsprechpartner.GotoKey Then
                    Meldung = "Lieferansprechpartner setzen: Da stimmt was nicht - es wurde die Adresse: " & rAdrNr & " mit der Anschrift: " & rAnsNr_Li.ToString & " gesucht aber nicht gefunden..."
                    Protokoll.WriteErrorEntry(Meldung)
                    GoTo BR_ENDE
                Else
                    ' Within the delivery Anschrift, StdKz ends up True only on rAspNr_Li.
                    Do While BPAnsprechpartner_AdrNr.Text = rAdrNr And CInt(BPAnsprechpartner_AnsNr.Value) = rAnsNr_Li And Not BPAnsprechpartner.Eof
                        BPAnsprechpartner_Edit()
                        If IntegerNotDBNull(BPAnsprechpartner_AspNr.Value, 0) = rAspNr_Li Then
                            BPAnsprechpartner.Fields("StdKz").Value = True
                        Else
                            BPAnsprechpartner.Fields("StdKz").Value = False
                        End If
                        BPAnsprechpartner.Post()
                        BPAnsprechpartner.Next()
                    Loop
                End If
            End If

            ' The billing Anschrift's AspNr is set to the billing contact. If no Anschrift with
            ' that key exists, nothing is written, and an exception is only logged.
            Try
                BPAnschriften.First()
                BPAnschriften.Indices("AdrNrAnsNr").Select()
                BPAnschriften.SetKey()
                BPAnschriften_AdrNr.AsString = rAdrNr
                BPAnschriften_AnsNr.AsInteger = rAnsNr

                If BPAnschriften.GotoKey Then
                    'Anschrift gefunden:
                    BPAnschriften.Edit()
                    BPAnschriften.Fields("AspNr").Value = rAspNr
                    BPAnschriften.Post()
                End If
            Catch ex As Exception
                Meldung = "Fehler beim Versuch bei der Adresse: " & rAdrNr & " bei der Anschrift: " & rAnsNr.ToString & " den Standardrechnungsansprechpartner zu setzen: " & ex.Message
                Protokoll.WriteErrorEntry(Meldung)
            End Try

            ' The delivery Anschrift gets rAspNr_Li unless it is the billing Anschrift. When there
            ' was no delivery address, the key uses Anschrift 0, and nothing is written unless an
            ' Anschrift with that key exists.
            If Not rAnsNr = rAnsNr_Li Then
                Try
                    BPAnschriften.First()
                    BPAnschriften.Indices("AdrNrAnsNr").Select()
                    BPAnschriften.SetKey()
                    BPAnschriften_AdrNr.AsString = rAdrNr

                    BPAnschriften_AnsNr.AsInteger = rAnsNr_Li

                    If BPAnschriften.GotoKey Then
                        'Anschrift gefunden:
                        BPAnschriften.Edit()
                        BPAnschriften.Fields("AspNr").Value = rAspNr_Li
                        BPAnschriften.Post()
                    End If
                Catch ex As Exception
                    Meldung = "Fehler beim Versuch bei der Adresse: " & rAdrNr & " bei der Anschrift: " & rAnsNr_Li.ToString & " den Standardlieferansprechpartner zu setzen: " & ex.Message
                    Protokoll.WriteErrorEntry(Meldung)
                End Try
            End If
        End If

' This label is reached at the end or by GoTo after a failed flag lookup. Both cases return the
' address number that was used.
BR_ENDE:
        Return rAdrNr

    End Function

End Module
