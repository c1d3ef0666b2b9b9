' Turns one order, identified by its apOrders ID, into a document record of BPVorgang. It first
' builds a SELECT over apOrders with its billing-address, shipping-address and ebayuser joins,
' keeping only the columns that the FELDZUWEISUNGEN_VORGANG formulas mention, and loads the single
' matching row into the asorder table over FB_CON_byzo. If the order's AucWebId key is found in
' the archive it stops. If an existing document carries the key, that document is updated;
' otherwise a new one is appended for the contact found through the billing address ID. Every
' assignment formula is then evaluated, and a field is written only when its value differs, with a
' single edit opened lazily and posted once, followed by a second pass for RELAND and LILAND. The
' result is the document number, or one of the markers "-1", "ARCHIV:" or "LOCKED:".
Partial Module mdlBrareNo

#Region "Sub BPVorgang_Anlegen"
    ''' <summary>
    ''' Returns the document number on success, "-1" on any load, lookup or creation failure,
    ''' "ARCHIV:" plus the number when the order is already archived, and "LOCKED:" plus the number
    ''' when BPVorgang_Edit reports a non-empty result. Formula errors on single fields are only
    ''' logged and do not change the result.
    ''' </summary>
    Public Function BPVorgang_Anlegen(ByVal ASOrderID As Integer) As String
        Dim tstrSQL As String = ""
        Dim tstrBelegNr As String = ""
        Dim ldrArtRow As DataRow
        Dim larrArtRows() As DataRow
        Dim tintRELAdrNr As String = ""
        Dim tlngVorgangArt As Integer = 0
        Dim tstrREAspVNA As String = ""
        Dim tstrREAspNNA As String = ""
        Dim tintRELAND As Integer = 0
        Dim tintLILAND As Integer = 0
        Dim tstrLIAspVNA As String = ""
        Dim tstrLIAspNNA As String = ""
        Dim tstrFormel As String = ""
        Dim tstrREASPSelFeld_RE As String
        Dim tstrVorgangsFilter_RE As String
        Dim tintBillingAddressDBID As Integer = 0


        'Vorgangsdaten
        Dim tblnVorgangNew As Boolean = False
        Dim tblnHasEdit As Boolean = False
        Dim tintVorgangVorgInt As Integer = 0
        Dim tintVorgangNeuInt As Integer = 0
        Dim tblnVorgangVorgBool As Boolean = False
        Dim tblnVorgangNeuBool As Boolean = False
        Dim tdblVorgangVorgDouble As Double = 0
        Dim tdblVorgangNeuDouble As Double = 0
        Dim tdatVorgangVorgDate As Date = "01.01.1900"
        Dim tdatNeuNeuDate As Date = "01.01.1900"
        Dim tstrVorgangVorg As String = ""
        Dim tstrVorgangNeu As String = ""


        ' The index name and the key field used to find the billing contact are both taken from
        ' configuration, so the contact lookup further down depends on these two values matching a
        ' real index and field of BPAnsprechpartner.
        tstrREASPSelFeld_RE = FBGetProgrammParameter("BPAnspSelFeld_RE", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        tstrVorgangsFilter_RE = ""
        tstrVorgangsFilter_RE = BPGetIndexSelName(BPTabellenname_Auswahl.ANSPRECHPARTNER, "ASCF_RECHNUNGSANSCHRIFT")

        ' This object is used only on the creation path, where Append, Cancel and Post are called
        ' on it and the new document number is read from its DataSet.
        BPSpecialObjectVorgangAnlegen = BPapp.SpecialObject(CType(1, BpNT.SpecialObjects))

        Meldung = "--------------   Vorgang anlegen   --------------"
        Protokoll.WriteEntry(Meldung, ProtokollGruppe.Vorgang)

        ' The formula texts of all assignment rows are joined with commas into one search string.
        ' For example, the formulas APORDERS_ORDERNO and ADDRESS_CITY_RE give
        ' "APORDERS_ORDERNO,ADDRESS_CITY_RE,APORDERS_BILLINGADDRESSDBID".
        Dim tstrFeldZuweisungKurz As String = ""
        For Each ldrArtRow In FBDataset.Tables("FELDZUWEISUNGEN_VORGANG").Rows
            tstrFeldZuweisungKurz &= ldrArtRow.Item("Feldzuweisung").ToString & ","
        Next
        ' The billing address alias is always added to the search string, so that column is
        ' selected whenever apOrders lists it. It is needed later to find the contact for a new
        ' document.
        tstrFeldZuweisungKurz &= "APORDERS_BILLINGADDRESSDBID"

        tstrSQL = "Select " & vbCrLf
        ' alle Username-InfoFelder übertragen
        For Each tempUsername_Infofelder As String In ASapOrdersFeldnamenListe
            ' InStr with CompareMethod.Binary is a case-sensitive substring test, so formulas must
            ' spell the aliases in upper case. Any column whose alias appears inside a longer
            ' formula text is selected too. Example: an apOrders column OrderNo is selected as
            ' APORDERS_ORDERNO when a formula contains that text.
            If InStr(tstrFeldZuweisungKurz, "APORDERS_" & tempUsername_Infofelder.ToUpper, CompareMethod.Binary) > 0 Then
                tstrSQL &= " """ & "apOrders" & """." & """" & tempUsername_Infofelder & """ as APORDERS_" & tempUsername_Infofelder.ToUpper & "," & vbCrLf
            End If
        Next
        ' alle BillingAdress-InfoFelder übertragen
        For Each tempAddresse_Infofelder As String In ASaddressFeldnamenListe
            ' A single address column may be selected twice, once from the billing join as the _RE
            ' alias and once from the shipping join as the _LI alias, depending on which suffix
            ' the formulas use.
            If InStr(tstrFeldZuweisungKurz, "ADDRESS_" & tempAddresse_Infofelder.ToUpper & "_RE", CompareMethod.Binary) > 0 Then
                tstrSQL &= " """ & "address_RE" & """." & """" & tempAddresse_Infofelder & """ as ADDRESS_" & tempAddresse_Infofelder.ToUpper & "_RE" & "," & vbCrLf
            End If
            If InStr(tstrFeldZuweisungKurz, "ADDRESS_" & tempAddresse_Infofelder.ToUpper & "_LI", CompareMethod.Binary) > 0 Then
                tstrSQL &= " """ & "address_LI" & """." & """" & tempAddresse_Infofelder & """ as ADDRESS_" & tempAddresse_Infofelder.ToUpper & "_LI" & "," & vbCrLf
            End If
        Next

        ' alle ebayuser-InfoFelder übertragen
        For Each tempEbayUser_Infofelder As String In ASebayuserFeldnamenListe
            If InStr(tstrFeldZuweisungKurz, "EBAYUSER_" & tempEbayUser_Infofelder.ToUpper, CompareMethod.Binary) > 0 Then
                tstrSQL &= " """ & "ebayuser" & """." & """" & tempEbayUser_Infofelder & """ as EBAYUSER_" & tempEbayUser_Infofelder.ToUpper & "," & vbCrLf
            End If
        Next

        ' den letzten Beistrich entfernen
        tstrSQL = Left(tstrSQL, tstrSQL.Length - 3)
        tstrSQL = tstrSQL & vbCrLf
        tstrSQL = tstrSQL & " FROM"
        tstrSQL = tstrSQL & " ""apOrders""" & vbCrLf
        ' All three joins are LEFT OUTER, so the order row is still returned when an address or
        ' buyer record is missing. In that case the columns from the missing side come back as
        ' DBNull.
        tstrSQL = tstrSQL & " LEFT OUTER JOIN ""address"" ""address_RE"" ON (""apOrders"".""BillingAddressDBID"" = ""address_RE"".""ID"")" & vbCrLf
        tstrSQL = tstrSQL & " LEFT OUTER JOIN ""address"" ""address_LI"" ON (""apOrders"".""ShippingAddressID"" = ""address_LI"".""ID"")" & vbCrLf
        tstrSQL = tstrSQL & " LEFT OUTER JOIN ""ebayuser"" ON (""apOrders"".""BuyerDbID"" = ""ebayuser"".""ID"")" & vbCrLf
        tstrSQL = tstrSQL & " Where ("
        ' The order ID is an Integer, so concatenating it into the WHERE clause can only insert
        ' digits.
        tstrSQL = tstrSQL & " ""apOrders"".""ID""=" & ASOrderID.ToString & ");"

        If IsIde() Then Protokoll.WriteEntryProcedure(tstrSQL, ProtokollGruppe.Vorgang)
        ' The Refill action reloads the asorder table with this order. A load failure returns "-1"
        ' before any document is touched.
        If FBFillDataset("asorder", FBDataSetAktion.Refill, "", tstrSQL, "", FB_CON_byzo, Nothing) = False Then
            Return "-1"
        End If

        ' Exactly one row is required. Both zero rows and duplicate rows end with "-1".
        If FBDataset.Tables("asorder").Rows.Count <> 1 Then
            Meldung = "Da stimmt was nicht beim Versuch die Order aus byzo mit der asorder.orderID: " & ASOrderID.ToString & " zu laden - die Adresse gibt es nicht! (Anzahl<>1)"
            Protokoll.WriteErrorEntry(Meldung)
            Return "-1"
        End If
        ldrArtRow = FBDataset.Tables("asorder").Rows(0)

        ' The order row is handed to LL here, ahead of every LL.EvaluateExpression call in this
        ' function, including the ART formula and all field assignments.
        LL.Variables.Clear()
        LL.Variables.AddFromDataRow(ldrArtRow)
        LL_Define_Fields("ALLEFELDER", True)

        Meldung = "OrderID: " & ASOrderID.ToString & " - büro+ Vorgang zur Rechnung wird geprüft"
        Protokoll.WriteEntryProcedure(Meldung, ProtokollGruppe.Vorgang)


        ' The archive is checked before the open documents, using the key "ASCF:" plus the order
        ' ID. An archived order is reported with its document number and never changed again.
        BPVorgangarchiv.Indices.Item("AucWebId").Select()
        BPVorgangarchiv.SetKey()
        BPVorgangarchiv.KeyFieldCount = 1
        BPVorgangarchiv.Fields.Item("AucWebId").AsString = "ASCF:" & ASOrderID.ToString
        If BPVorgangarchiv.GotoKey = True Then
            tstrBelegNr = StringNOTDBNull(BPVorgangarchiv_Belegnr.Text, "")
            Meldung = "Vorgangarchiv: ASID Bestellung '" & ASOrderID.ToString & "' im Vorgangarchiv bei BelegNr: " & tstrBelegNr & " gefunden - Vorgang wird nicht mehr bearbeitet."
            Protokoll.WriteEntryProcedure(Meldung, ProtokollGruppe.Vorgang)
            Return "ARCHIV:" & tstrBelegNr
        End If

        BPVorgang.Indices.Item("AucWebId").Select()
        BPVorgang.SetKey()
        BPVorgang.KeyFieldCount = 1
        ' The open documents are searched with the same AucWebId key, so running this twice for
        ' one order finds and updates the first document instead of creating a second one.
        BPVorgang.Fields.Item("AucWebId").AsString = "ASCF:" & ASOrderID.ToString

        tblnVorgangNew = False

        If BPVorgang.GotoKey = True Then
            tstrBelegNr = StringNOTDBNull(BPVorgang_BelegNr.Text, "")
            Meldung = "Vorgang: ASID Bestellung '" & ASOrderID.ToString & "' bei BelegNr: " & tstrBelegNr & " gefunden - Vorgang wird verändert."
            Protokoll.WriteEntryProcedure(Meldung, ProtokollGruppe.Vorgang)
            tblnVorgangNew = False
        Else
            ' Only the creation path needs the billing address ID. It converts the
            ' APORDERS_BILLINGADDRESSDBID column of the loaded row.
            tintBillingAddressDBID = CInt(ldrArtRow.Item("APORDERS_BILLINGADDRESSDBID"))
            ' den Ansprechpartner anhand der BillingAdressDBID der Bestellung (APORDERS_BILLINGADDRESSDBID) bestimmen
            BPAnsprechpartner.Indices.Item(tstrVorgangsFilter_RE).Select()
            BPAnsprechpartner.SetKey()
            ' The contact is searched by the billing address ID written as text. Without a
            ' matching contact the function returns "-1", because a new document needs the
            ' contact's AdrNr.
            BPAnsprechpartner.Fields.Item(tstrREASPSelFeld_RE).AsString = tintBillingAddressDBID.ToString
            If BPAnsprechpartner.GotoKey = False Then
                Meldung = "Kann zu der byzo Bestellung: " & ASOrderID.ToString & " im büro+ keinen Ansprechpartner finden, der die passende AS BillingAddressDBID: " & tintBillingAddressDBID.ToString & " hat - bitte kontaktieren Sie Allerex."
                Protokoll.WriteEntryProcedure(Meldung, ProtokollGruppe.Vorgang)
                Return "-1"
            End If

            tintRELAdrNr = StringNOTDBNull(BPAnsprechpartner_AdrNr.Text, "")

            '  Suche die passende FZ aus Vorgang
            larrArtRows = FBDataset.Tables("Feldzuweisungen_Vorgang").Select("Feldname='ART' and ZielTabelle='VORGANG'")
            If larrArtRows.Length <> 1 Then
                Meldung = "kann keine 'ART' des neu zu erstellenden Vorgangs ermitteln. Der Vorgang kann nicht angelegt werden."
                Protokoll.WriteErrorEntry("BPVporgang_Anlegen: " & Meldung)
                Return "-1"
            End If

            ldrArtRow = larrArtRows(0)
            tstrFormel = ldrArtRow.Item("Feldzuweisung")
            Try
                ' The formula result is converted to Integer. A failed evaluation is logged and
                ' returns "-1" before anything is created.
                tlngVorgangArt = LL.EvaluateExpression(tstrFormel, True)
            Catch ematherr As Exception
                Meldung = "(Vorgangart): " & vbCrLf & ematherr.Message & vbCrLf & "Kann die Formel dazu nicht finden!"
                Protokoll.WriteErrorEntry(Meldung)
                Return "-1"
            End Try
            Meldung = "Vorgang wird angelegt: Vorgangart: " & tlngVorgangArt.ToString & " - Adresse: " & tintRELAdrNr
            Protokoll.WriteEntryProcedure(Meldung, ProtokollGruppe.Vorgang)

            'prüfen ob der angeforderte Vorgang gibt
            If BPVorgangarten_Hash.ContainsKey(tlngVorgangArt) = False Then
                Meldung = "Die gewünschte Vorgangart: " & tlngVorgangArt.ToString() & " existiert nicht - bitte FXFormel dazu ansehen!"
                Protokoll.WriteErrorEntry(Meldung)
                Return "-1"
            End If
            ' Append is tried up to three times. Before each retry the pending append is cancelled
            ' and the thread sleeps 5000 ms, so a run of failures costs at least ten seconds. The
            ' first two messages are only collected into Meldung and are logged only when the
            ' third attempt also fails.
            Try
                BPSpecialObjectVorgangAnlegen.Append(tlngVorgangArt, tintRELAdrNr)
            Catch eappend As Exception
                Meldung = "Fehler beim Versuch einen neuen Vorgang anzulegen - es wird nochmals versucht..." & eappend.Message
                BPSpecialObjectVorgangAnlegen.Cancel()
                System.Threading.Thread.Sleep(5000)
                Try
                    BPSpecialObjectVorgangAnlegen.Append(tlngVorgangArt, tintRELAdrNr)
                Catch eappend2 As Exception
                    Meldung = Meldung & vbCrLf & "Auch beim zweiten Versuch gab es eine Fehler: " & eappend2.Message
                    BPSpecialObjectVorgangAnlegen.Cancel()

                    System.Threading.Thread.Sleep(5000)
                    Try
                        BPSpecialObjectVorgangAnlegen.Append(tlngVorgangArt, tintRELAdrNr)
                    Catch eappend3 As Exception
                        Meldung = Meldung & vbCrLf & "Auch beim dritten Versuch gab es eine Fehler.--> Abbruch: " & eappend3.Message
                        Protokoll.WriteErrorEntry("BPVorgang_anlegen: " & Meldung)
                        Return "-1"
                    End Try

                End Try
            End Try

            ' The new document number is read from the special object before Post. The code then
            ' re-finds the document through BPVorgang by this number.
            tstrBelegNr = BPSpecialObjectVorgangAnlegen.DataSet.Fields.Item("BelegNr").AsString

            BPSpecialObjectVorgangAnlegen.Post()
            ' Marking the document as new makes the loop below apply every formula, including
            ' those flagged FELDNOUPDATE.
            tblnVorgangNew = True
        End If

        ' Both paths arrive here with tstrBelegNr set. The document is positioned through the
        ' BelegNr index, so the field writes below go to the found or created record.
        BPVorgang.Indices.Item("BelegNr").Select()
        BPVorgang.SetKey()
        BPVorgang_BelegNr.AsString = tstrBelegNr

        If BPVorgang.GotoKey = False Then
            Meldung = "Der Vorgang mit der BelegNr: " & tstrBelegNr & " wurde gerade angelegt oder gefunden - aber er kann nicht erneut gefunden werden."
            Protokoll.WriteErrorEntry(Meldung)
            Return "-1"
        End If

        tintRELAND = 0
        tintLILAND = 0

        ' The same pattern is used for every type: read the stored value, evaluate the formula,
        ' compare the two, and write only on a difference. Since BPVorgang_Edit is called at most
        ' once, tblnHasEdit carries the open edit across all fields and on to the Post further
        ' down.
        For Each ldrArtRow In FBDataset.Tables("FELDZUWEISUNGEN_VORGANG").Rows
            ' The empty Then branch skips rows flagged FELDNOUPDATE, but only for an existing
            ' document. A new document receives all fields.
            If ldrArtRow.Item("FELDNOUPDATE").ToString.ToUpper = "TRUE" And tblnVorgangNew = False Then
            Else
                tstrFormel = ldrArtRow.Item("Feldzuweisung")
                Select Case ldrArtRow.Item("FELDTYP").ToString.ToUpper
                    Case "BOOLEAN"
                        ' DBNull in the stored value is read as False, and the new value defaults
                        ' to False before evaluation. A stored null therefore counts as equal to a
                        ' False result, and no edit is opened for it.
                        tblnVorgangVorgBool = BooleanNOTDBNull(BPVorgang.Fields.Item(ldrArtRow.Item("Feldname")).Value, False)
                        tblnVorgangNeuBool = False
                        Try
                            tblnVorgangNeuBool = BooleanNOTDBNull(LL.EvaluateExpression(tstrFormel, True), False)
                            If tblnVorgangNeuBool <> tblnVorgangVorgBool Then
                                If tblnHasEdit = False Then
                                    ' A non-empty result from BPVorgang_Edit ends the whole
                                    ' function with "LOCKED:". Fields written earlier in this run
                                    ' remain unposted in that case.
                                    If BPVorgang_Edit() <> "" Then
                                        Return "LOCKED:" & tstrBelegNr
                                    End If
                                    tblnHasEdit = True
                                End If
                                BPVorgang.Fields.Item(ldrArtRow.Item("Feldname")).Value = tblnVorgangNeuBool
                            End If

                        Catch eparabool As Exception
                            Meldung = "(" & ldrArtRow.Item("Feldname").ToString & ")(BOOLEAN): " & vbCrLf & eparabool.Message & vbCrLf & "Kann die Formel: " & ldrArtRow.Item("Feldzuweisung").ToString() & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                    Case "INTEGER"
                        tintVorgangVorgInt = IntegerNotDBNull(BPVorgang.Fields.Item(ldrArtRow.Item("Feldname")).Value, 0)
                        tintVorgangNeuInt = 0
                        Try
                            ' When the evaluation throws, tintVorgangNeuInt keeps the 0 it was
                            ' reset to. The RELAND and LILAND capture below then stores 0, which
                            ' the country pass treats as "no value".
                            tintVorgangNeuInt = IntegerNotDBNull(LL.EvaluateExpression(tstrFormel, True), 0)
                            If tintVorgangNeuInt <> tintVorgangVorgInt Then
                                If tblnHasEdit = False Then
                                    If BPVorgang_Edit() <> "" Then
                                        Return "LOCKED:" & tstrBelegNr
                                    End If
                                    tblnHasEdit = True
                                End If
                                BPVorgang.Fields.Item(ldrArtRow.Item("Feldname")).Value = tintVorgangNeuInt
                            End If
                        Catch eparaint As Exception
                            Meldung = "(" & ldrArtRow.Item("Feldname").ToString & ")(INTEGER): " & vbCrLf & eparaint.Message & vbCrLf & "Kann die Formel: " & ldrArtRow.Item("Feldzuweisung").ToString() & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                        ' The computed invoice and delivery countries are kept so they can be
                        ' compared and set again after the main Post.
                        If ldrArtRow.Item("Feldname").ToString.ToUpper = "RELAND" Then tintRELAND = tintVorgangNeuInt
                        If ldrArtRow.Item("Feldname").ToString.ToUpper = "LILAND" Then tintLILAND = tintVorgangNeuInt

                    Case "DOUBLE", "NUMERIC"
                        tdblVorgangVorgDouble = DoubleNOTDBNull(BPVorgang.Fields.Item(ldrArtRow.Item("Feldname")).Value, 0)
                        tdblVorgangNeuDouble = 0
                        Try
                            tdblVorgangNeuDouble = DoubleNOTDBNull(LL.EvaluateExpression(tstrFormel, True), 0)
                            If tdblVorgangNeuDouble <> tdblVorgangVorgDouble Then
                                If tblnHasEdit = False Then
                                    If BPVorgang_Edit() <> "" Then
                                        Return "LOCKED:" & tstrBelegNr
                                    End If
                                    tblnHasEdit = True
                                End If
                                BPVorgang.Fields.Item(ldrArtRow.Item("Feldname")).Value = tdblVorgangNeuDouble
                            End If
                        Catch eparadouble As Exception
                            Meldung = "(" & ldrArtRow.Item("Feldname").ToString & ")(DOUBLE): " & vbCrLf & eparadouble.Message & vbCrLf & "Kann die Formel: " & ldrArtRow.Item("Feldzuweisung").ToString() & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                    Case "DATE", "DATETIME"
                        ' The date 1 January 1900 stands for an empty date on both sides. A null
                        ' stored date therefore equals a formula that yields null.
                        tdatVorgangVorgDate = DateNOTDBNull(BPVorgang.Fields.Item(ldrArtRow.Item("Feldname")).Value, #1/1/1900#)
                        tdatNeuNeuDate = "01.01.1900"
                        Try
                            tdatNeuNeuDate = DateNOTDBNull(LL.EvaluateExpression(tstrFormel, True), #1/1/1900#)
                            If tdatNeuNeuDate <> tdatVorgangVorgDate Then
                                If tblnHasEdit = False Then
                                    If BPVorgang_Edit() <> "" Then
                                        Return "LOCKED:" & tstrBelegNr
                                    End If
                                    tblnHasEdit = True
                                End If
                                BPVorgang.Fields.Item(ldrArtRow.Item("Feldname")).Value = tdatNeuNeuDate
                            End If

                        Catch eparadate As Exception
                            Meldung = "(" & ldrArtRow.Item("Feldname").ToString & ")(DATE,DATETIME): " & vbCrLf & eparadate.Message & vbCrLf & "Kann die Formel: " & ldrArtRow.Item("Feldzuweisung").ToString() & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try


                    Case Else
                        ' Every other FELDTYP is compared as text, using the field's Text property
                        ' rather than its Value.
                        tstrVorgangVorg = StringNOTDBNull(BPVorgang.Fields.Item(ldrArtRow.Item("Feldname")).Text, "")
                        tstrVorgangNeu = ""

                        Try
                            ' Alle anderen Felder werden als Strings geprüft
                            If CStr(ldrArtRow.Item("Feldname")).ToUpper = "WSHOPID" Then
                                tstrVorgangNeu = "ASCF:" & StringNOTDBNull(LL.EvaluateExpression(tstrFormel, True), "")
                            Else
                                tstrVorgangNeu = StringNOTDBNull(LL.EvaluateExpression(tstrFormel, True), "")
                            End If
                            If tstrVorgangNeu <> tstrVorgangVorg Then
                                If tblnHasEdit = False Then
                                    If BPVorgang_Edit() <> "" Then
                                        Return "LOCKED:" & tstrBelegNr
                                    End If
                                    tblnHasEdit = True
                                End If
                                BPVorgang.Fields.Item(ldrArtRow.Item("Feldname")).Text = tstrVorgangNeu
                            End If

                        Catch eparastr As Exception
                            Meldung = "(" & ldrArtRow.Item("Feldname").ToString & ")(STRING): " & vbCrLf & eparastr.Message & vbCrLf & "Kann die Formel: " & ldrArtRow.Item("Feldzuweisung").ToString() & " nicht auswerten!"
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                        ' The first and last names of the invoice and delivery contacts are kept
                        ' for the combined contact fields after the loop. When a field's formula
                        ' fails, its captured value is an empty string.
                        If ldrArtRow.Item("Feldname").ToString.ToUpper = "REASPVNA" Then tstrREAspVNA = tstrVorgangNeu
                        If ldrArtRow.Item("Feldname").ToString.ToUpper = "REASPNNA" Then tstrREAspNNA = tstrVorgangNeu

                        If ldrArtRow.Item("Feldname").ToString.ToUpper = "LIASPVNA" Then tstrLIAspVNA = tstrVorgangNeu
                        If ldrArtRow.Item("Feldname").ToString.ToUpper = "LIASPNNA" Then tstrLIAspNNA = tstrVorgangNeu

                End Select
            End If
        Next
        ' The combined invoice contact is the first name, a space and the last name. For example,
        ' "A" and "B" give "A B", and two empty parts give a single space. That single space is
        ' still compared with the stored text and written when it differs.
        tstrVorgangVorg = StringNOTDBNull(BPVorgang.Fields.Item("ReAspAnsp").Text, "")
        tstrVorgangNeu = tstrREAspVNA & " " & tstrREAspNNA
        If tstrVorgangNeu <> tstrVorgangVorg Then
            If tblnHasEdit = False Then
                If BPVorgang_Edit() <> "" Then
                    Return "LOCKED:" & tstrBelegNr
                End If
                tblnHasEdit = True
            End If
            BPVorgang.Fields.Item("ReAspAnsp").Text = tstrVorgangNeu
        End If

        ' The delivery contact is combined the same way from the LI first and last names.
        tstrVorgangVorg = StringNOTDBNull(BPVorgang.Fields.Item("LiAspAnsp").Text, "")
        tstrVorgangNeu = tstrLIAspVNA & " " & tstrLIAspNNA
        If tstrVorgangNeu <> tstrVorgangVorg Then
            If tblnHasEdit = False Then
                If BPVorgang_Edit() <> "" Then
                    Return "LOCKED:" & tstrBelegNr
                End If
                tblnHasEdit = True
            End If
            BPVorgang.Fields.Item("LiAspAnsp").Text = tstrVorgangNeu
        End If

        ' A single Post saves all field changes of this run. When no value differed, the record is
        ' never put into edit mode.
        If tblnHasEdit = True Then
            BPVorgang.Post()
            tblnHasEdit = False
            If (tblnVorgangNew = True) Then
                Meldung = "Der Vorgang: " & tstrBelegNr & " wurde neu angelegt."
            Else
                Meldung = "Der Vorgang: " & tstrBelegNr & " wurde geändert."
            End If
        Else
            Meldung = "Am vorhandenen Vorgang: " & tstrBelegNr & " wurden keine Änderungen vorgenommen."
        End If
        Protokoll.WriteEntryProcedure(Meldung, ProtokollGruppe.Vorgang)

        ' Only non-zero countries are applied, since 0 means the formula was missing or failed.
        ' The three branches differ only in which of RELAND and LILAND they compare. Each one
        ' re-finds the document by number after the first Post and posts again when something
        ' changed.
        If (tintRELAND <> 0) And (tintLILAND <> 0) Then
            ' wenn Rechnungsland oder das Lieferland im Vorgang anders sind wie RELAND, LILAND setzen

            BPVorgang.Indices.Item("Belegnr").Select()
            BPVorgang.SetKey()
            BPVorgang_BelegNr.AsString = tstrBelegNr
            If BPVorgang.GotoKey = True Then
                ' Here the stored RELAND is compared with the value captured during the loop. It
                ' differs only if the earlier write did not hold.
                tintVorgangVorgInt = IntegerNotDBNull(BPVorgang.Fields.Item("RELAND").Value, 0)
                tintVorgangNeuInt = tintRELAND
                If tintVorgangNeuInt <> tintVorgangVorgInt Then
                    If tblnHasEdit = False Then
                        If BPVorgang_Edit() <> "" Then
                            Return "LOCKED:" & tstrBelegNr
                        End If
                        tblnHasEdit = True
                    End If
                    BPVorgang.Fields.Item("RELAND").Value = tintVorgangNeuInt
                    Meldung = "Am Vorgang: " & tstrBelegNr & " wird das Rechnungsland auf " & tintVorgangNeuInt.ToString & " geändert."
                    Protokoll.WriteEntryProcedure(Meldung, ProtokollGruppe.Vorgang)
                End If

                ' LILAND is handled the same way. The edit opened for RELAND is reused, so both
                ' changes go out with one Post.
                tintVorgangVorgInt = IntegerNotDBNull(BPVorgang.Fields.Item("LILAND").Value, 0)
                tintVorgangNeuInt = tintLILAND
                If tintVorgangNeuInt <> tintVorgangVorgInt Then
                    If tblnHasEdit = False Then
                        If BPVorgang_Edit() <> "" Then
                            Return "LOCKED:" & tstrBelegNr
                        End If
                        tblnHasEdit = True
                    End If
                    BPVorgang.Fields.Item("LILAND").Value = tintVorgangNeuInt
                    Meldung = "Am Vorgang: " & tstrBelegNr & " wird das Lieferland auf " & tintVorgangNeuInt.ToString & " geändert."
                    Protokoll.WriteEntryProcedure(Meldung, ProtokollGruppe.Vorgang)
                End If
                If tblnHasEdit = True Then
                    ' findet sonst nichts mehr statt? 
                    BPVorgang.Post()
                    tblnHasEdit = False
                End If
            End If
        ElseIf tintRELAND <> 0 Then
            ' Only the invoice country is known here, so only RELAND is checked.
            BPVorgang.Indices.Item("Belegnr").Select()
            BPVorgang.SetKey()
            BPVorgang_BelegNr.AsString = tstrBelegNr
            If BPVorgang.GotoKey = True Then
                tintVorgangVorgInt = IntegerNotDBNull(BPVorgang.Fields.Item("RELAND").Value, 0)
                tintVorgangNeuInt = tintRELAND
                If tintVorgangNeuInt <> tintVorgangVorgInt Then
                    If tblnHasEdit = False Then
                        If BPVorgang_Edit() <> "" Then
                            Return "LOCKED:" & tstrBelegNr
                        End If
                        tblnHasEdit = True
                    End If
                    BPVorgang.Fields.Item("RELAND").Value = tintVorgangNeuInt
                    Meldung = "Am Vorgang: " & tstrBelegNr & " wird das Rechnungsland auf " & tintVorgangNeuInt.ToString & " geändert."
                    Protokoll.WriteEntryProcedure(Meldung, ProtokollGruppe.Vorgang)
                End If
                If tblnHasEdit = True Then
                    ' findet sonst nichts mehr statt? 
                    BPVorgang.Post()
                    tblnHasEdit = False
                End If
            End If
        ElseIf tintLILAND <> 0 Then
            ' Only the delivery country is known here, so only LILAND is checked.
            BPVorgang.Indices.Item("Belegnr").Select()
            BPVorgang.SetKey()
            BPVorgang_BelegNr.AsString = tstrBelegNr
            If BPVorgang.GotoKey = True Then
                tintVorgangVorgInt = IntegerNotDBNull(BPVorgang.Fields.Item("LILAND").Value, 0)
                tintVorgangNeuInt = tintLILAND
                If tintVorgangNeuInt <> tintVorgangVorgInt Then
                    If tblnHasEdit = False Then
                        If BPVorgang_Edit() <> "" Then
                            Return "LOCKED:" & tstrBelegNr
                        End If
                        tblnHasEdit = True
                    End If
                    BPVorgang.Fields.Item("LILAND").Value = tintVorgangNeuInt
                    Meldung = "Am Vorgang: " & tstrBelegNr & " wird das Lieferland auf " & tintVorgangNeuInt.ToString & " geändert."
                    Protokoll.WriteEntryProcedure(Meldung, ProtokollGruppe.Vorgang)
                End If
                If tblnHasEdit = True Then
                    ' findet sonst nichts mehr statt? 
                    BPVorgang.Post()
                    tblnHasEdit = False
                End If
            End If
        End If

        ' Reaching this point means the document exists and every change that was needed has been
        ' posted. The number returned is the one that the callers' AucWebId key now maps to.
        Meldung = "Vorgang: " & tstrBelegNr & " wurde neu angelegt bzw. geändert."
        Protokoll.WriteEntryProcedure(Meldung, ProtokollGruppe.Vorgang)
        Return tstrBelegNr
    End Function
#End Region


End Module
