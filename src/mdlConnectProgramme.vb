''' <summary>
''' Checks order-status conditions for a shop order against the current documents (BPVorgang), the
''' document archive (BPVorgangarchiv) and the shipping tables. Each condition is read from the
''' columns of a settings row (Ablaufrow), and each search is keyed by the shop order ID prefixed
''' with "ASCF:". Every check positions a table object by index and key, logs its decision through
''' Protokoll using the shared Meldung text, and returns whether the condition holds.
''' BestellstatusPruefenVersand also collects parcel numbers into the module-level
''' BestellstatusTrackingnummer. The module also sends a duplicate-address notification, rebuilds
''' the database connection when a probe fails, and looks up field mappings through a cache.
''' </summary>
Module mdlConnectProgramme

    ''' <summary>
    ''' Comma-separated parcel numbers collected by BestellstatusPruefenVersand when a document is
    ''' found in the shipping archive. This module only appends to it and never clears it, so a
    ''' caller has to reset it before checking the next order, or numbers from earlier orders stay
    ''' in front.
    ''' </summary>
    Public BestellstatusTrackingnummer As String = ""

    ''' <summary>
    ''' Reacts to a found address duplicate with the actions switched on in the program parameters:
    ''' an email, a sound, both or neither. Failures are logged through Protokoll and never raised,
    ''' so the caller carries on whatever happens here.
    ''' </summary>
    Public Sub Dubletten_Aktion()

        Dim MailAnDublette As Boolean
        Dim PlaySound As Boolean
        Dim KlangDatei As String

        ' All three settings come from the program parameter store, and the two flags decide
        ' independently which of the two blocks below runs.
        MailAnDublette = FBHashGetProgrammParameter("DublettenSendMail", FBProgramParameterType.BOOLEAN)
        PlaySound = FBHashGetProgrammParameter("DublettenPlaySound", FBProgramParameterType.BOOLEAN)
        KlangDatei = FBHashGetProgrammParameter("DublettenKLANGDATEI", FBProgramParameterType.STRING)


        ' Stays empty if the mail step is skipped or throws.
        Dim SMTPreturn As String = ""

        If MailAnDublette Then
            Try
                ' The subject ends with the running assembly's name, so the mail shows which
                ' program found the duplicate. An exception from SendSMTPeMail is swallowed and
                ' leaves SMTPreturn empty.
                SMTPreturn = SendSMTPeMail(SMTPProtokollParameter.Mailto,
                                           SMTPProtokollParameter.Mailfrom, "Adressdublette im " &
                                           System.Reflection.Assembly.GetExecutingAssembly.GetName.Name, "Adressdublette gefunden", SMTPProtokollParameter.SMTPServer, SMTPProtokollParameter.Prio,
                                           Nothing, SMTPProtokollParameter.AuthUser, SMTPProtokollParameter.AuthPassword,
                                           SMTPProtokollParameter.SMTPPort, "", False)
            Catch ex As Exception
            End Try

            ' Success is recognised only by this exact reply text. Any other reply, including the
            ' empty string left by a caught exception, is written as an error entry.
            If SMTPreturn <> "Mail wurde verschickt." Then
                Protokoll.WriteErrorEntry("Adressdublette Emailversand: " & SMTPreturn)
            End If
        End If

        If PlaySound Then
            Try
                ' Checking for the file first turns a missing path into a readable log entry
                ' instead of an exception. Background mode starts playback and returns at once, so
                ' the caller is not held up by the sound.
                If System.IO.File.Exists(KlangDatei) Then
                    My.Computer.Audio.Play(KlangDatei, AudioPlayMode.Background)
                Else
                    ' Meldung is shared text that other routines in this module also use for their
                    ' log entries; it is overwritten here.
                    Meldung = "Kann die angegebene Klangdatei nicht finden."
                    Protokoll.WriteErrorEntry("Dubletten Klang abspielen: " & Meldung)
                End If
            Catch ex As Exception
            End Try
        End If


    End Sub

    ''' <summary>
    ''' Result of BestellstatusPruefenVorgangArchiv: whether the archive condition holds, plus the
    ''' document number of the matching archive record.
    ''' </summary>
    Public Structure BestellstatusVorgangArchivStruktur
        Public BedingungVorgangArchiv_erfüllt As Boolean
        ''' <summary>
        ''' Filled only when the condition holds; BestellstatusPruefenVorgangArchiv clears it on
        ''' every other path.
        ''' </summary>
        Public BPBelegNr As String
    End Structure

    ''' <summary>
    ''' Checks one condition against the current documents for a shop order and returns True when it
    ''' holds. The setting column decides the mode: '-----' always passes, 'KEIN VORGANG VORHANDEN'
    ''' passes only when no document with the shop ID exists, and any other value names a document
    ''' type that must exist and also satisfy the booked and done settings. OderVorgang switches
    ''' every column read to its 'OR' counterpart, so the same code evaluates the alternative
    ''' condition. Paths that never assign the result return False, the Boolean default.
    ''' </summary>
    Public Function BestellstatusPruefenVorgang(ByVal Ablaufrow As DataRow,
                                                ByVal ShopOrderID As String,
                                                ByVal ShopAuftragnummer As String,
                                                ByVal OderVorgang As Boolean) As Boolean
        Dim BedingungVorgang_erledigt_erfüllt As Boolean
        Dim BedingungVorgang_gebucht_erfüllt As Boolean
        Dim VorgangErledigtKZ As String
        Dim VorgangsKZ As String
        Dim vgebuchtKZ As String

        If OderVorgang = False Then
            VorgangsKZ = StringNOTDBNull(Ablaufrow("VVart"), "").Trim
        Else
            VorgangsKZ = StringNOTDBNull(Ablaufrow("VVartOR"), "").Trim
        End If

        Dim VGART As Integer
        ' Val reads the leading number and stops at the first non-numeric character, so a setting
        ' such as '12 xy' gives 12, and a text without leading digits gives 0.
        VGART = Val(VorgangsKZ)

        ' The trimmed text is compared as is, so '-----' and 'KEIN VORGANG VORHANDEN' must match
        ' exactly, including case. Everything else is treated as a document type.
        Select Case VorgangsKZ
            Case "-----"
                BestellstatusPruefenVorgang = True
                Meldung = "Die zu suchende Vorgangart in den aktuellen Vorgängen steht auf '-----' - Diese Bedingung ist in jedem Fall erfüllt."
                Protokoll.WriteEntryProcedure(Meldung, 10)
                Exit Function

            Case "KEIN VORGANG VORHANDEN"
                Meldung = "Suche nach Auftragsnummer: " & ShopAuftragnummer & " (ID:" & ShopOrderID & ") in den aktuellen Vorgängen (darf es nicht geben!)"

                ' Every check in this module reselects the index and sets the key before its
                ' search, because they all work on the same shared table objects.
                BPVorgang.Indices("WShopID").Select()
                BPVorgang.SetKey()
                ' Only the first key field, the shop ID, takes part in the search, so a document
                ' of any type counts as a hit.
                BPVorgang.KeyFieldCount = 1
                BPVorgang.Fields("WShopid").AsString = "ASCF:" & ShopOrderID.Trim

                ' GotoKey reports whether a record with this key exists; here a miss is the
                ' success case.
                If BPVorgang.GotoKey = False Then
                    Meldung = "Laut Einstellung darf kein Vorgang in den aktuellen Vorgängen gefunden werden - diese Bedingung ist erfüllt."
                    BestellstatusPruefenVorgang = True
                Else

                    Meldung = "Bedingung ist, dass kein Vorgang gefunden wird - es wurde aber einer gefunden (" & StringNOTDBNull(BPVorgang_BelegNr.Text, "") & ")"
                End If
                Protokoll.WriteEntryProcedure(Meldung, 10)
                Exit Function

            Case Else
                Meldung = "Suche nach der Vorgangart: " & VorgangsKZ & "(" & VGART.ToString & "), Auftragsnummer: " & ShopAuftragnummer & " (ID:" & ShopOrderID & ") in den aktuellen Vorgängen."
                Protokoll.WriteEntryProcedure(Meldung, 10)
                ' Both the shop ID and the type number go into the key, so only a document of
                ' exactly this type for this order is found. After a successful GotoKey the table
                ' stays on that record, and the booked and done checks below read from it.
                BPVorgang.Indices("WSHOPID").Select()
                BPVorgang.SetKey()
                BPVorgang.Fields("WSHOPID").AsString = "ASCF:" & ShopOrderID.Trim
                BPVorgang.Fields("Art").AsInteger = VGART

                ' Starts False so that any path that skips the done check leaves the overall
                ' result False.
                BedingungVorgang_erledigt_erfüllt = False
                Dim VorgangGefunden As Boolean
                If BPVorgang.GotoKey = True Then
                    Meldung = "Ein passender Vorgang wurde gefunden (" & StringNOTDBNull(BPVorgang_BelegNr.Text, "") & ")"
                    VorgangGefunden = True
                Else
                    Meldung = "Ein passender Vorgang wurde nicht gefunden."
                    VorgangGefunden = False
                End If
                Protokoll.WriteEntryProcedure(Meldung, 10)

                If VorgangGefunden Then

                    ' When the alternative condition is evaluated, the booked setting comes from
                    ' the OR column.
                    If OderVorgang = False Then
                        vgebuchtKZ = StringNOTDBNull(Ablaufrow("VGebuchtKZ"), "")
                    Else
                        vgebuchtKZ = StringNOTDBNull(Ablaufrow("VGebuchtKZOR"), "")
                    End If

                    ' Only the two exact texts test the booked flag; any other value, including an
                    ' empty column, counts as met. A DBNull booked flag is read as False.
                    Select Case vgebuchtKZ
                        Case "ist gesetzt"
                            If BooleanNotDBnull(BPVorgang.Fields("GebuchtKz").Value, False) = True Then
                                BedingungVorgang_gebucht_erfüllt = True
                                Meldung = "Bedingung ist, dass der Vorgang gebucht ist - er ist es. (Bedingung erfüllt)"
                            Else
                                BedingungVorgang_gebucht_erfüllt = False
                                Meldung = "Bedingung ist, dass der Vorgang gebucht ist - er ist es aber NICHT. (Bedingung nicht erfüllt)"
                            End If

                        Case "ist nicht gesetzt"
                            If BooleanNotDBnull(BPVorgang.Fields("GebuchtKz").Value, False) = False Then
                                BedingungVorgang_gebucht_erfüllt = True
                                Meldung = "Bedingung ist, dass der Vorgang nicht gebucht ist - er ist es. (Bedingung erfüllt)"
                            Else
                                BedingungVorgang_gebucht_erfüllt = False
                                Meldung = "Bedingung ist, dass der Vorgang nicht gebucht ist - er ist aber gebucht. (Bedingung nicht erfüllt)"
                            End If
                        Case Else
                            BedingungVorgang_gebucht_erfüllt = True
                            Meldung = "es ist egal, ob der Vorgang gebucht ist oder nicht."
                    End Select

                    Protokoll.WriteEntryProcedure(Meldung, 10)

                    ' The done check runs only after the booked check has passed; otherwise the
                    ' result stays False.
                    If (BedingungVorgang_gebucht_erfüllt = True) Then
                        'Nun wird geschaut, ob ein Vorgang als erledigt markiert worden ist.

                        If OderVorgang = False Then
                            VorgangErledigtKZ = StringNOTDBNull(Ablaufrow("VErledigtKz"), "")
                        Else
                            VorgangErledigtKZ = StringNOTDBNull(Ablaufrow("VErledigtKzOR"), "")
                        End If


                        ' Unlike the booked setting, only the three listed texts are handled here.
                        ' Any other value, including an empty column, leaves the done flag False
                        ' and so makes the overall result False.
                        Select Case VorgangErledigtKZ
                            Case "ist gesetzt"
                                If BooleanNotDBnull(BPVorgang.Fields("ErledigtKZ").Value, False) = True Then
                                    Meldung = "Der Vorgang muss als 'erledigt' gekennzeichnet sein - er ist es. (Bedingung erfüllt)"
                                    BedingungVorgang_erledigt_erfüllt = True
                                Else
                                    Meldung = "Der Vorgang ist muss als 'erledigt' gekennzeichnet sein - er ist es aber nicht. (Bedingung nicht erfüllt)"
                                    BedingungVorgang_erledigt_erfüllt = False
                                End If

                            Case "ist nicht gesetzt"
                                If BooleanNotDBnull(BPVorgang.Fields("ErledigtKZ").Value, False) = False Then
                                    BedingungVorgang_erledigt_erfüllt = True
                                    Meldung = "Der Vorgang darf nicht auf erledigt gesetzt sein. (Bedingung erfüllt)"
                                Else
                                    Meldung = "Der Vorgang darf nicht auf erledigt gesetzt sein - er ist er aber. (Bedingung nicht erfüllt)"
                                    BedingungVorgang_erledigt_erfüllt = False
                                End If

                            Case "egal"
                                BedingungVorgang_erledigt_erfüllt = True
                                Meldung = "Es wird nicht geprüft, ob der Vorgang auf 'erledigt' gesetzt ist."
                        End Select

                        Protokoll.WriteEntryProcedure(Meldung, 10)
                    End If
                    'Prüfen auf VGart erledigt
                    If (BedingungVorgang_erledigt_erfüllt = True) And (BedingungVorgang_gebucht_erfüllt = True) Then
                        ' Both flags must be True. Example: with VGebuchtKZ 'ist gesetzt' and
                        ' VErledigtKz 'egal', a found document whose GebuchtKz is True passes. If
                        ' its GebuchtKz is False, the done setting is never read and the function
                        ' returns False.
                        BestellstatusPruefenVorgang = True
                    End If
                End If
        End Select
    End Function

    ''' <summary>
    ''' Archive counterpart of BestellstatusPruefenVorgang, run against BPVorgangarchiv; it returns
    ''' a structure so the caller also gets the matching document number. OderVorgang only switches
    ''' the type column (VAVart or VAVartOR), while the booked, done and not-present settings are
    ''' always read from the VA columns. The type text is not trimmed here, so trailing spaces stop
    ''' '-----' from matching.
    ''' </summary>
    Public Function BestellstatusPruefenVorgangArchiv(ByVal Ablaufrow As DataRow,
                                                      ByVal ShopOrderID As String,
                                                      ByVal ShopAuftragnummer As String,
                                                      ByVal OderVorgang As Boolean) As BestellstatusVorgangArchivStruktur

        Dim VorgangErledigtKZ As String
        Dim VorgangsKZ As String
        Dim vgebuchtKZ As String
        Dim VorgangGefunden As Boolean
        Dim BedingungVorgang_gebucht_erfüllt As Boolean
        Dim BedingungVorgang_erledigt_erfüllt As Boolean

        ' Starts as 'not met, no number'; each Exit Function below returns whatever has been set
        ' by then.
        BestellstatusPruefenVorgangArchiv.BedingungVorgangArchiv_erfüllt = False
        BestellstatusPruefenVorgangArchiv.BPBelegNr = ""
        Dim BelegNr As String

        If OderVorgang = False Then
            VorgangsKZ = StringNOTDBNull(Ablaufrow("VAVart"), "")
        Else
            VorgangsKZ = StringNOTDBNull(Ablaufrow("VAVartOR"), "")
        End If

        Dim VGART As Integer
        VGART = Val(VorgangsKZ)

        Select Case VorgangsKZ
            Case "-----"
                BestellstatusPruefenVorgangArchiv.BedingungVorgangArchiv_erfüllt = True
                Meldung = "Die zu suchende Vorgangart im Vorgangarchiv steht auf '-----' - Diese Bedingung ist in jedem Fall erfüllt."
                Protokoll.WriteEntryProcedure(Meldung, 10)
                Exit Function

            Case "KEIN VORGANG VORHANDEN"
                BPVorgangarchiv.Indices("WShopID").Select()
                BPVorgangarchiv.SetKey()
                ' As in the current-document check, only the shop ID field is used, so any
                ' archived document of the order makes this condition fail.
                BPVorgangarchiv.KeyFieldCount = 1
                BPVorgangarchiv.Fields("WSHOPID").AsString = "ASCF:" & ShopOrderID.Trim

                If BPVorgangarchiv.GotoKey = False Then
                    Meldung = "Laut Einstellung darf kein Vorgang im Vorgangarchiv gefunden werden - (Bedingung erfüllt)"
                    BestellstatusPruefenVorgangArchiv.BedingungVorgangArchiv_erfüllt = True
                Else
                    Meldung = "Bedingung ist, dass kein Vorgang im Vorgangarchiv gefunden wird - es wurde aber einer gefunden (" & StringNOTDBNull(BPVorgangarchiv_Belegnr.Text, "") & ")"
                End If
                Protokoll.WriteEntryProcedure(Meldung, 10)
                Exit Function

            Case Else
                Meldung = "Suche nach der Vorgangart: " & VorgangsKZ & "(" & VGART.ToString &
                    "), Auftragsnummer: " & ShopAuftragnummer & " (ID:" & ShopOrderID & ") im Vorgangarchiv"
                Protokoll.WriteEntryProcedure(Meldung, 10)

                ' The shop ID and the type number together form the key, so only an archived
                ' document of this exact type is matched.
                BPVorgangarchiv.Indices("WSHOPID").Select()
                BPVorgangarchiv.SetKey()
                BPVorgangarchiv.Fields("WSHOPID").AsString = "ASCF:" & ShopOrderID.Trim
                BPVorgangarchiv_Art.AsInteger = VGART

                BedingungVorgang_erledigt_erfüllt = False
                If BPVorgangarchiv.GotoKey = True Then
                    BelegNr = StringNOTDBNull(BPVorgangarchiv_Belegnr.Text, "")
                    Meldung = "Ein passender Vorgang wurde gefunden (" & BelegNr & ")"
                    ' Taken as soon as a match is found, and cleared again if a later check fails.
                    BestellstatusPruefenVorgangArchiv.BPBelegNr = BelegNr
                    VorgangGefunden = True
                Else
                    Meldung = "Ein passender Vorgang wurde nicht gefunden."
                    VorgangGefunden = False
                End If
                Protokoll.WriteEntryProcedure(Meldung, 10)

                If VorgangGefunden = True Then

                    ' With VANichtVorhanden set, finding the document counts as failure.
                    ' VorgangGefunden is reset, so the booked and done checks are skipped and the
                    ' result stays False.
                    If VorgangGefunden AndAlso BooleanNotDBnull(Ablaufrow("VANichtVorhanden"), False) Then
                        'Hier wird jetzt nach einem Vorgang geschaut, der im Archiv vorhanden sein muss, aber nur dann, wenn
                        'in dem Ablaufschritt IV. das Löschen gesetzt ist.
                        Meldung = "Ein Vorgang im Archiv wurde gefunden - diese Vorgangart darf aber nicht vorkommen - Bedingung nicht erfüllt."
                        Protokoll.WriteEntryProcedure(Meldung, 10)
                        VorgangGefunden = False
                        BestellstatusPruefenVorgangArchiv.BPBelegNr = ""
                    End If

                End If

                If VorgangGefunden Then
                    Meldung = "Ein passender Vorgang wurde gefunden."
                    'Der Vorgang wurde jetzt gefunden, nun sollte noch geprüft werden ob dieser in dem Gewünschten Status sich befindet
                    'IST GEBUCHT und ERLEDIGT
                    Protokoll.WriteEntryProcedure(Meldung, 10)
                    ' Same rules as in BestellstatusPruefenVorgang. Unknown booked settings count
                    ' as met, and the done setting must be one of the three texts or the result is
                    ' False.
                    vgebuchtKZ = StringNOTDBNull(Ablaufrow("VAGebuchtKZ"), "")

                    Select Case vgebuchtKZ
                        Case "ist gesetzt"
                            If BooleanNotDBnull(BPVorgangarchiv.Fields("GebuchtKZ").Value, False) = True Then
                                BedingungVorgang_gebucht_erfüllt = True
                                Meldung = "Bedingung ist, dass der Vorgang gebucht ist - er ist es. (Bedingung erfüllt)"
                            Else
                                BedingungVorgang_gebucht_erfüllt = False
                                Meldung = "Bedingung ist, dass der Vorgang gebucht ist - er ist es NICHT. (Bedingung nicht erfüllt)"
                            End If

                        Case "ist nicht gesetzt"
                            If BooleanNotDBnull(BPVorgangarchiv.Fields("GebuchtKZ").Value, False) = False Then
                                BedingungVorgang_gebucht_erfüllt = True
                                Meldung = "Bedingung ist, dass der Vorgang nicht gebucht ist - er ist es. (Bedingung erfüllt)"
                            Else
                                BedingungVorgang_gebucht_erfüllt = False
                                Meldung = "Bedingung ist, dass der Vorgang nicht gebucht ist - er ist aber gebucht. (Bedingung nicht erfüllt)"
                            End If

                        Case Else
                            BedingungVorgang_gebucht_erfüllt = True
                            Meldung = "es ist egal, ob der Vorgang gebucht ist oder nicht."
                    End Select

                    Protokoll.WriteEntryProcedure(Meldung, 10)

                    If BedingungVorgang_gebucht_erfüllt = True Then
                        'Nun wird geschaut, ob ein Vorgang als erledigt markiert worden ist.
                        VorgangErledigtKZ = StringNOTDBNull(Ablaufrow("VAErledigtKz"), "")

                        Select Case VorgangErledigtKZ
                            Case "ist gesetzt"
                                If BooleanNotDBnull(BPVorgangarchiv.Fields("ErledigtKZ").Value, False) = True Then
                                    Meldung = "Der Vorgang muss als 'erledigt' gekennzeichnet sein - er ist es. (Bedingung erfüllt)"
                                    BedingungVorgang_erledigt_erfüllt = True
                                Else
                                    Meldung = "Der Vorgang ist muss als 'erledigt' gekennzeichnet sein - er ist es nicht. (Bedingung nicht erfüllt)"
                                    BedingungVorgang_erledigt_erfüllt = False
                                End If
                            Case "ist nicht gesetzt"
                                If BooleanNotDBnull(BPVorgangarchiv.Fields("ErledigtKZ").Value, False) = False Then
                                    BedingungVorgang_erledigt_erfüllt = True
                                    Meldung = "Der Vorgang darf nicht auf erledigt gesetzt sein - OK. (Bedingung erfüllt)"
                                Else
                                    Meldung = "Der Vorgang darf nicht auf erledigt gesetzt sein - das ist er aber. - NICHT OK (Bedingung nicht erfüllt)"
                                    BedingungVorgang_erledigt_erfüllt = False
                                End If
                            Case "egal"
                                BedingungVorgang_erledigt_erfüllt = True
                                Meldung = "Es wird nicht geprüft, ob der Vorgang auf 'erledigt' gesetzt ist. (Bedingung erfüllt)"
                        End Select

                        Protokoll.WriteEntryProcedure(Meldung, 10)
                    End If
                    'Prüfen auf VGart erledigt und gebucht

                    If (BedingungVorgang_erledigt_erfüllt = True) And (BedingungVorgang_gebucht_erfüllt = True) Then
                        BestellstatusPruefenVorgangArchiv.BedingungVorgangArchiv_erfüllt = True
                    End If
                End If
        End Select

        ' The caller only ever sees a document number together with a met condition. For example,
        ' a found record that is not booked when 'ist gesetzt' is required ends here with an empty
        ' BPBelegNr.
        If BestellstatusPruefenVorgangArchiv.BedingungVorgangArchiv_erfüllt = False Then
            BestellstatusPruefenVorgangArchiv.BPBelegNr = ""
        End If

    End Function


    ''' <summary>
    ''' Checks whether the document created for a shop order is present in, or absent from, shipping
    ''' (BPVersand), or the shipping archive when VersandArchivpruefen is set. It first finds the
    ''' archived order document of the configured type to get its document number, then looks that
    ''' number up in the chosen shipping table. The not-present flag inverts the expected outcome:
    ''' found and allowed gives True, found but forbidden False, missing but forbidden True, and
    ''' missing but required False. Log entries here use level 999 instead of 10.
    ''' </summary>
    Public Function BestellstatusPruefenVersand(ByVal Ablaufrow As DataRow,
                              ByVal ShopOrderID As String,
                              ByVal ShopAuftragnummer As String,
                              ByVal VersandArchivpruefen As Boolean) As Boolean
        Dim VSDVAVart As String = ""
        Dim VART As Integer = 0
        Dim VGefunden As Boolean = False
        Dim BelegNrV As String = ""
        Dim BelegNrVA As String
        Dim VSDnichtvorhanden As Boolean = False
        Dim PktNrV As String = ""
        Dim VersandZielGefunden As Boolean = False

        ' The flag selects both the type column and the not-present column, so the shipping and
        ' shipping-archive checks are configured separately.
        If VersandArchivpruefen = False Then
            'Versand suchen
            VSDVAVart = StringNOTDBNull(Ablaufrow("VsdVAVart"), "")

            If VSDVAVart = "-----" Then
                Meldung = "Es soll nicht im Versand nach einer Belegnummer geschaut werden."
            End If
            VSDnichtvorhanden = BooleanNotDBnull(Ablaufrow("VsdNichtVorhanden"), False)

        Else
            'Versandarchiv suchen
            VSDVAVart = StringNOTDBNull(Ablaufrow("VsdAVAVart"), "")

            If VSDVAVart = "-----" Then
                Meldung = "Es soll nicht im Versandarchiv nach einer Belegnummer geschaut werden."
            End If
            VSDnichtvorhanden = BooleanNotDBnull(Ablaufrow("VsdaNichtVorhanden"), False)

        End If


        ' '-----' switches the check off; it passes without touching any table.
        If VSDVAVart = "-----" Then
            Protokoll.WriteEntryProcedure(Meldung, 999)
            'Wenn hier nicht geprüft werden soll
            Return True
        Else
            'Hier soll geprüft werden

            'Suche im VGArchiv nach der vgart_nummer (zu den Nummern siehe Funktion mit Dropdown Vorgangart) 
            VART = Val(VSDVAVart)

            Meldung = "Im Vorgangarchiv wird nach einem Beleg: " & VSDVAVart & " gesucht um daraus die Belegnummer zu bekommen."
            Protokoll.WriteEntryProcedure(Meldung, 999)

            ' The document number of the matching archive record is what links the order to the
            ' shipping records.
            BPVorgangarchiv.Indices("WSHOPID").Select()
            BPVorgangarchiv.SetKey()
            BPVorgangarchiv.Fields("WSHOPID").AsString = "ASCF:" & ShopOrderID.Trim
            BPVorgangarchiv_Art.AsInteger = VART


            If BPVorgangarchiv.GotoKey = False Then

                VGefunden = False
            Else
                VGefunden = True
            End If


            If VGefunden = False Then
                'Falls der Vorgang NICHT im VGArchiv gefunden  werden kann ...
                Meldung = "Es kann kein Beleg zum Shop-Auftrag: " & ShopAuftragnummer & " mit der angegebenenen Belegart im Vorgangarchiv gefunden werden."

                ' When no archived document exists, there is no document number to find in
                ' shipping. A forbidden-presence setting is therefore met and a required one is
                ' not.
                If VSDnichtvorhanden = True Then
                    Meldung &= vbNewLine & "Im Versand darf der Beleg auch nicht vorhanden sein - Bedingung ist erfüllt."
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    'Dann ist die Bedingung also erfüllt
                    Return True
                Else
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    Return False
                End If

            Else
                'Wenn der Beleg im VGArchiv gefunden wurde 
                BelegNrVA = StringNOTDBNull(BPVorgangarchiv_Belegnr.Text, "")
                ' Both shipping tables are searched by this archive document number.
                Protokoll.WriteEntryProcedure("Belegnummer gefunden: " & BelegNrVA, 10)

                If VersandArchivpruefen = False Then
                    'Dann soll geschaut werden, ob der Beleg noch im Versand vorhanden ist
                    BPVersand.Indices("Belegnr").Select()
                    ' The cursor is moved to the first record before the key search on the Belegnr
                    ' index.
                    BPVersand.First()
                    BPVersand.SetKey()
                    BPVersand.Fields("BelegNr").AsString = BelegNrVA

                    If BPVersand.GotoKey = True Then
                        Meldung = "Belegnummer: " & BelegNrVA & " im Versand gefunden."
                        If VSDnichtvorhanden = True Then
                            Meldung &= vbNewLine & "Im Versand darf der Beleg nicht vorhanden sein - Bedingung ist nicht erfüllt."
                            Protokoll.WriteEntryProcedure(Meldung, 999)
                            Return False
                        End If

                        Protokoll.WriteEntryProcedure(Meldung, 999)
                        Return True
                    Else
                        Meldung = "Belegnummer: " & BelegNrVA & " im Versand NICHT gefunden."
                        If VSDnichtvorhanden = True Then
                            Meldung &= vbNewLine & "Im Versand darf der Beleg nicht vorhanden sein - Bedingung ist erfüllt."
                            Protokoll.WriteEntryProcedure(Meldung, 999)
                            Return True
                        Else
                            Protokoll.WriteEntryProcedure(Meldung, 999)
                            Return False
                        End If
                    End If

                Else
                    'Im Versandarchiv soll geprüft werden
                    'Beleg muss jetzt im BP Versandarchiv noch gefunden werden
                    BPVersandArchiv.Indices("Belegnr").Select()
                    BPVersandArchiv.First()
                    BPVersandArchiv.SetKey()
                    BPVersandarchiv_BelegNr.AsString = BelegNrVA

                    ' A hit with the not-present flag fails at once, before any parcel numbers are
                    ' collected.
                    If BPVersandArchiv.GotoKey = True Then
                        Meldung = "Belegnummer: " & BelegNrVA & " im Versandarchiv gefunden."
                        If VSDnichtvorhanden = True Then
                            Meldung &= vbNewLine & "Im Versandarchiv darf der Beleg nicht vorhanden sein - Bedingung ist nicht erfüllt."
                            Protokoll.WriteEntryProcedure(Meldung, 999)
                            Return False
                        End If

                        ' Starting at the first hit, the loop walks forward in Belegnr index order
                        ' while the number still matches, so every shipping-archive record of the
                        ' document adds its parcel number. Empty parcel numbers are skipped.
                        ' Example: records with PktNr 'P1', '' and 'P2' append 'P1,P2,', and the
                        ' trailing comma is cut below.
                        Do While Not BPVersandArchiv.Eof And BPVersandarchiv_BelegNr.AsString = BelegNrVA
                            PktNrV = StringNOTDBNull(BPVersandArchiv.Fields("PktNr").Text, "")
                            If PktNrV <> "" Then
                                BestellstatusTrackingnummer &= StringNOTDBNull(BPVersandArchiv.Fields("PktNr").Text, "") & ","
                            End If
                            BPVersandArchiv.Next()
                        Loop
                        ' Removes the last comma of the list; for an empty string Right returns ''
                        ' and nothing changes.
                        If Right(BestellstatusTrackingnummer, 1) = "," Then
                            BestellstatusTrackingnummer = Left(BestellstatusTrackingnummer, BestellstatusTrackingnummer.Length - 1)
                        End If
                        ' The message reports the whole accumulated string, which also holds
                        ' numbers left from earlier calls if the caller did not reset it.
                        If BestellstatusTrackingnummer <> "" Then
                            Meldung = "Gefungene Paketnummern: " & BestellstatusTrackingnummer
                        Else
                            Meldung = "Keine Paketnummern gefunden."
                        End If
                        Protokoll.WriteEntryProcedure(Meldung, 999)
                        ' A found record passes even when no parcel numbers were collected.
                        Return True
                    Else
                        Meldung = "Belegnummer: " & BelegNrVA & " im Versandarchiv NICHT gefunden."
                        If VSDnichtvorhanden = True Then
                            Meldung &= vbNewLine & "Im Versandarchiv darf der Beleg nicht vorhanden sein - Bedingung ist erfüllt."
                            Protokoll.WriteEntryProcedure(Meldung, 999)
                            Return True
                        Else
                            Protokoll.WriteEntryProcedure(Meldung, 999)
                            Return False
                        End If
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Probes the database through FBCheckFBConnection on APPPARAMETER. If the probe fails, it
    ''' drops the table objects and the connection-string builder, rebuilds the connection string,
    ''' reconnects and probes again. It returns True when the first probe passes, or when both the
    ''' reconnect and the second probe succeed. Each failure is logged and increments
    ''' AutomaticShutDownCounter before the function returns False.
    ''' </summary>
    Public Function ReCheckFBConnection() As Boolean
        If FBCheckFBConnection("APPPARAMETER", Nothing) Then
            'Wenn die Connection noch aktiv ist .... Programm geht unten weiter
        Else
            ' Each teardown step is wrapped separately, so an exception in one does not stop the
            ' rest of the rebuild.
            Try
                FB_Tabellen = Nothing
            Catch ex As Exception
            End Try

            Try
                FB_Tabellen.Dispose()
            Catch ex As Exception
            End Try

            Try
                FBcsb = Nothing
            Catch ex As Exception
            End Try

            Try
                ' FBcsb was set to Nothing above and is read right after this call, so this call
                ' has to build it anew.
                FB_Database_Connectionstring()
            Catch ex As Exception
            End Try

            If FBConnectToDatabase(FBcsb.ToString) = False Then
                Meldung = "Fehler beim Versuch die Datenbank zu initialisieren."
                ' The DataSource and Port reads are guarded separately, so as much of the
                ' connection data as possible ends up in the log.
                Try
                    Meldung &= FBcsb.DataSource & vbNewLine
                Catch ex As Exception
                End Try
                Try
                    Meldung &= CStr(FBcsb.Port) & vbNewLine
                Catch ex As Exception
                End Try
                Meldung &= FBcsb.Database & vbNewLine
                Protokoll.WriteErrorEntry(Meldung)
                ' Failed reconnects are counted in a shared counter; this routine only ever
                ' increments it.
                AutomaticShutDownCounter += 1
                Return False
            Else
                'Verbindung erfolgreich hergestellt. - Programm geht unten weiter.
            End If
            ' A successful connect is not relied on by itself; the same probe as at the start must
            ' pass too.
            If FBCheckFBConnection("APPPARAMETER", Nothing) Then
                'Es kann eine Verbindung mit Datenbank erstellt werden - weitermachen
            Else
                'Noch nach der neuen Verbindung ist eine Verbindung NICHT möglich.
                'Programm muss beendet werden.
                Meldung = "Die Datenbankverbindung wurde unerwartet unterbrochen - und lässt sich auch nicht neu aufbauen. Bitte beenden Sie das Programm und starten es erneut."
                Protokoll.WriteErrorEntry(Meldung)
                AutomaticShutDownCounter += 1
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns the field mapping text for a 'Table.Field' name, optionally for one price group.
    ''' Results are cached in FeldzuweisungenHash under the name, or under name &amp; '_' &amp;
    ''' PriceGroup, so the database is queried at most once per key for as long as the hash lives.
    ''' Example: 'Kunden.Anrede' with price group '2' is cached as 'Kunden.Anrede_2'.
    ''' </summary>
    Public Function HashGetFeldzuweisung(ByVal Zieltabelle_Feldname As String,
                                         Optional ByVal PriceGroup As String = "") As String

        If PriceGroup <> "" Then
            If FeldzuweisungenHash.Contains(Zieltabelle_Feldname & "_" & PriceGroup) Then
                Return FeldzuweisungenHash.Item(Zieltabelle_Feldname & "_" & PriceGroup)
            End If
        Else
            If FeldzuweisungenHash.Contains(Zieltabelle_Feldname) Then
                Return FeldzuweisungenHash.Item(Zieltabelle_Feldname)
            End If
        End If
        'Wenn die aktuellen Felder schon einmal gesucht wurden, sind sie in der Hashtabelle 
        'enthalten und die übergabe erfolgt über die Feldzuweisungenhash
        'ansonsten wird die Feldzuweisung dem Feldnamen (z.B. Kunden.Anrede) erstmals aus der Datenbank
        'geholt

        Dim Sql As String = ""
        Dim Zieltabelle As String = ""
        Dim Zielfeldname As String = ""
        Dim Feldzuweisung As String = ""

        ' Names without a dot cannot be split into table and field. They return an empty string
        ' and are not cached, so every such call reaches this check again.
        If Zieltabelle_Feldname.Contains(".") = False Then
            Return ""
        End If

        ' Splits at the first dot, using the 1-based InStr. Example: 'Kunden.Anrede' gives InStr
        ' 7, so the table is Left(...,6) = 'Kunden' and the field is Mid(...,8) = 'Anrede';
        ' 'a.b.c' gives table 'a' and field 'b.c'.
        Zieltabelle = Left(Zieltabelle_Feldname, InStr(Zieltabelle_Feldname, ".") - 1)
        Zielfeldname = Mid(Zieltabelle_Feldname, InStr(Zieltabelle_Feldname, ".") + 1)

        If PriceGroup <> "" Then
            ' The table name is compared in lower case while the field name keeps its case. Single
            ' quotes are doubled so names containing quotes remain valid SQL literals, and
            ' invisible=0 limits the lookup to visible mappings.
            Sql = "Select Feldzuweisung from Feldzuweisungen where zieltabelle='" & Zieltabelle.ToLower.Replace("'", "''") & "' and Feldname='" & Zielfeldname.Replace("'", "''") & "' and invisible=0 and Preisgruppe='" & PriceGroup.Replace("'", "''") & "';"
        Else
            Sql = "Select Feldzuweisung from Feldzuweisungen where zieltabelle='" & Zieltabelle.ToLower.Replace("'", "''") & "' and Feldname='" & Zielfeldname.Replace("'", "''") & "' and invisible=0;"
        End If
        ' The second argument is passed to FBGetOneStringValue along with the query. Whatever the
        ' call returns is cached below and returned for this key from then on.
        Feldzuweisung = FBGetOneStringValue(Sql, "FEHLERFEHLERFEHLER", Nothing)

        If PriceGroup <> "" Then
            ' The Contains checks at the top return early for existing keys, so Add never meets a
            ' duplicate here.
            FeldzuweisungenHash.Add(Zieltabelle_Feldname & "_" & PriceGroup, Feldzuweisung)
        Else
            FeldzuweisungenHash.Add(Zieltabelle_Feldname, Feldzuweisung)
        End If
        Return Feldzuweisung
    End Function

End Module
