' Holds module-level routines for shutting down the application, building help text for List &
' Label designer variables, and checking the license file against the customer data from büro+.
' Programm_beenden releases the single-workstation lock kept in the APPPARAMETER program
' parameter, closes open forms, frees the büro+ COM object and the log, then ends the process.
' ASLizenzcheck fills BrareNoLizenz and the lizenz flag, loading BPKundendaten itself when Version
' is empty. All three methods write into the shared Meldung string, and they log through
' Protokoll.
Imports System.CodeDom.Compiler
Imports System.IO
Imports System.Reflection
Imports System.Security.Permissions
Imports combit.ListLabel19
Imports FirebirdSql.Data.FirebirdClient
Imports BpNT

Partial Module mdlBrareNo

    Public LL_Define_Fields_LastField As String

    ''' <summary>
    ''' Es darf nur 1 Kunde anmelden. Sollte es einen Absturz gegeben haben, so muss
    ''' das Programm manuell freigebeben werden, warum? Ich habe keine Idee wie
    ''' man sauber prüft, ob ein Kunde exit. abgestümrt ist oder momentan gerade
    ''' arbeitet.
    ''' </summary>
    Sub Programm_beenden()

        ' The lock is cleared only when the stored ComputerName matches this machine, ignoring
        ' case, so a workstation shutting down cannot free a lock held by another one; any error
        ' here is ignored so that shutdown continues.
        Try
            ' WICHTIG 22.03.2010 darf nicht außerhalb der Funktion prüfen/setzen - kann noch nicht eingecheckt werden.
            If FBGetProgrammParameter("ComputerName", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString.ToUpper = My.Computer.Name.ToUpper Then FBSetProgrammParameter("ComputerName", FBProgramParameterType.STRING, "", "APPPARAMETER", Nothing)
        Catch ex As Exception
        End Try

        ' Each form is checked by name and then closed through AnzeigeFormular; a failure while
        ' closing is swallowed so it cannot stop the COM and log cleanup below.
        If FormIsLoaded("frmEinstAllgemein") Then
            Try
                AnzeigeFormular.Close()
            Catch ex As Exception

            End Try
        End If

        If FormIsLoaded("frmAbgleich") Then
            Try
                AnzeigeFormular.Close()
            Catch ex As Exception

            End Try
        End If

        If FormIsLoaded("frmVoraussetzungenPrüfen") Then
            Try
                AnzeigeFormular.Close()
            Catch ex As Exception

            End Try
        End If

        Protokoll.WriteEntry("FTP Verbindungen werden getrennt...", 999)

        Protokoll.WriteEntry("büro+ COM Schnittstelle wird beendet.", 999)

        BPAPP_ComObject_loeschen(True)

        If Protokollfunktion Then

            ' A positive AutomaticShutDownCounter marks an automatic shutdown, which is recorded
            ' with a different final log message.
            If AutomaticShutDownCounter > 0 Then
                Meldung = "Das Programm wird automatisch beendet."
            Else
                Meldung = "Das Programm wurde beendet."
            End If

            Protokoll.WriteEntry(Meldung, 999)
            ' Protokoll is closed only after the final message, and nothing further is written to
            ' it before the process ends.
            Protokoll.Close()
        End If


        ' End follows directly after these two forms close and terminates the process, so no
        ' caller code after Programm_beenden runs.
        frmLogin.Close()
        frmSplashScreen.Close()
        End


    End Sub

    ''' <summary>
    ''' Handles the List &amp; Label VariableHelpText event by building the designer tooltip for a
    ''' name. The name is first read as a variable; if LlGetVariableContents throws, it is treated
    ''' as a field and read with LlGetFieldContents instead. For names with a known source prefix,
    ''' the büro+ field description and type are appended.
    ''' </summary>
    Public Sub LL_VariableHelpText_BP(ByVal sender As Object, ByVal e As combit.ListLabel19.VariableHelpTextEventArgs)

        Dim Quelle As String, Feldname As String, Feldtyp As String, ListenWert As String = ""
        Dim variable As String
        Dim variableIstFeld As Boolean = False
        Dim BPDATASET As AutoDataSet
        Feldtyp = ""
        Quelle = ""
        Feldname = ""
        variable = ""
        BPDATASET = Nothing

        ' An empty name gets empty help text, and no lookups are made.
        If e.Name = "" Then
            e.HelpText = ""
            Exit Sub
        End If

        variable = e.Name

        Try

            ' If this throws, control goes straight to the outer Catch and skips the prefix
            ' lookup, so variableIstFeld stays False.
            ListenWert = LL.Core.LlGetVariableContents(e.Name)

            ' The name is split at its first dot: ARTIKEL.ARTNR gives Quelle ARTIKEL and Feldname
            ' ARTNR. A name without a dot leaves both empty and matches no case below.
            If InStr(e.Name, ".") > 0 Then
                Quelle = Left(e.Name, InStr(e.Name, ".") - 1)
                Feldname = Mid(e.Name, InStr(e.Name, ".") + 1)
            End If

            ' Several prefixes share one dataset; for example, all ten ARTIKEL_MANDANT_ARTAPn
            ' prefixes use BPMandant_ArtAP. An unknown prefix leaves BPDATASET Nothing, so no
            ' description is added.
            Select Case Quelle

                Case "ARTIKEL"
                    BPDATASET = BPArtikel

                Case "ARTIKEL_HSTADRNR_ADRESSEN", "ADRESSEN"
                    BPDATASET = BPAdressen

                Case "ANSCHRIFTEN", "ADRESSEN_RE_ANSCHRIFT", "ADRESSEN_LI_ANSCHRIFT"
                    BPDATASET = BPAnschriften

                Case "ANSPRECHPARTNER", "ADRESSEN_RE_ANSCHRIFT_ASP", "ADRESSEN_LI_ANSCHRIFT_ASP"
                    BPDATASET = BPAnsprechpartner

                Case "ARTIKEL_STSCHL_MANDANT_UST"
                    BPDATASET = BPMandant_Ust

                Case "ARTIKEL_MANDANT_ARTAP1", "ARTIKEL_MANDANT_ARTAP2", "ARTIKEL_MANDANT_ARTAP3", _
                    "ARTIKEL_MANDANT_ARTAP4", "ARTIKEL_MANDANT_ARTAP5", "ARTIKEL_MANDANT_ARTAP6", _
                    "ARTIKEL_MANDANT_ARTAP7", "ARTIKEL_MANDANT_ARTAP8", "ARTIKEL_MANDANT_ARTAP9", _
                    "ARTIKEL_MANDANT_ARTAP10"
                    BPDATASET = BPMandant_ArtAP

                Case "ARTIKELKATEGORIEN"
                    BPDATASET = BPArtikelkategorien

                Case "ARTIKEL_BESTELLEINGANG"
                    BPDATASET = BPBestelleingang

                Case "ARTIKELZUSAETZE"
                    BPDATASET = BPArtikelZusaetze

                Case "DOKUMENTE"
                    BPDATASET = BPDokumente
            End Select

            If IsNothing(BPDATASET) = False Then
                Try
                    ' A field name unknown to the dataset throws and is ignored, which keeps the
                    ' plain name. A known field yields text such as "ARTIKEL.ARTNR (Info,Type)".
                    variable = variable & " (" & BPDATASET.Fields(Feldname).Info & "," & BPDATASET.Fields(Feldname).FieldType & ")"
                Catch ex As Exception
                End Try
            End If

            ' Being True here selects the "Spalte … aus der Quelldatei" wording below.
            variableIstFeld = True
        Catch ex As Exception
            Try
                ListenWert = LL.Core.LlGetFieldContents(e.Name)
            Catch ex2 As Exception

            End Try

        End Try

        If variableIstFeld Then
            Meldung = "Spalte: '" & variable & "' aus der Quelldatei:" & vbCrLf
        Else
            Meldung = "Feld: '" & e.Name & "' als fixe Vorgabe:" & vbCrLf
        End If
        Try
            ' Formatting follows the variable type: booleans and dates are converted, with False
            ' and 1/1/1900 passed as the default arguments. If the type lookup throws, the raw
            ' contents are appended instead.
            Select Case LL.Core.LlGetVariableType(e.Name)
                Case LlFieldType.Boolean
                    Meldung &= BooleanNOTDBNull(ListenWert, False).ToString
                Case LlFieldType.Date
                    Meldung &= DateNOTDBNull(ListenWert, #1/1/1900#).ToString
                Case Else
                    Meldung &= ListenWert
            End Select
        Catch ex As Exception
            Meldung += ListenWert
        End Try


        e.HelpText = Meldung
    End Sub

    ''' <summary>
    ''' Überprüft die Dateien einer lizenzdatei ob diese von ASConnect stammt.
    ''' </summary>
    Public Sub ASLizenzcheck()
        ' msgbox, msgPLZ and msgLizenzende record which check failed. The order in which they are
        ' tested further down decides which single reason gets logged.
        Dim msgbox As Boolean
        Dim TextString As String
        Dim filepath As String = CommonAppDataFolder + "\Lizenz\ASConnect.CS"
        TextString = ""
        msgbox = False
        Dim msgLizenzende As Boolean
        Dim msgPLZ As Boolean = False
        msgLizenzende = False
        Dim Idx As Integer
        Dim Textteil As String

        ' Customer data from büro+ is read lazily; an empty Version is taken to mean it has not
        ' been loaded yet.
        If BPKundendaten.Version = "" Then BPgetKundendaten()

        ' If the file does not exist, nothing is logged, and execution falls through to the reset
        ' at the end, so lizenz ends False.
        If IO.File.Exists(filepath) Then

            TextString = My.Computer.FileSystem.ReadAllText(filepath)
            TextString = Text_Entschluesseln("<LIZENZSCHLUESSEL>", TextString, True)

            ' The decrypted text must contain this marker. Without it, ProgrammName is cleared and
            ' every further check is skipped.
            If InStr(TextString, "PROGRAMMNAME:ASCONNECT") = 0 Then
                BrareNoLizenz.ProgrammName = ""
                Protokoll.WriteEntry("ASConnect als Programmname in der Lizenzdatei nicht gefunden!", 999)
            Else

                BrareNoLizenz.ProgrammName = "ASConnect"

                Idx = InStr(TextString, "FIRMENNAME:")

                If Idx > 0 Then
                    ' The value starts right after the 11-character key and ends at the next
                    ' carriage return, so "FIRMENNAME:ABC" followed by CR LF yields "ABC". The
                    ' comparison with büro+ is exact, so case and spaces count.
                    BrareNoLizenz.KDName = Mid(TextString, Idx + 11)
                    Idx = InStr(BrareNoLizenz.KDName, vbCr)
                    BrareNoLizenz.KDName = Left(BrareNoLizenz.KDName, Idx - 1)

                    If BrareNoLizenz.KDName <> StringNOTDBNull(BPKundendaten.Firmenname, "") Then
                        Meldung = "Kundenname aus der Lizenzdatei - mit * eingegrenzt: *" & BrareNoLizenz.KDName & "*" & vbCrLf
                        Meldung += "Kundenname aus büro+ - mit * eingegrenzt: *" & StringNOTDBNull(BPKundendaten.Firmenname, "") & "*"
                        Protokoll.WriteEntry(Meldung, 999)

                        msgbox = True
                    End If
                Else
                    BrareNoLizenz.KDName = ""
                    Protokoll.WriteEntry("FIRMENNAME als Wert in der Lizenzdatei nicht gefunden.", 999)
                    msgbox = True
                End If

                Idx = InStr(TextString, "POSTLEITZAHL:")

                If Idx > 0 Then
                    ' POSTLEITZAHL: is 13 characters long; the value is extracted and compared the
                    ' same way as the company name.
                    BrareNoLizenz.KDPLZ = Mid(TextString, Idx + 13)
                    Idx = InStr(BrareNoLizenz.KDPLZ, vbCr)
                    BrareNoLizenz.KDPLZ = Left(BrareNoLizenz.KDPLZ, Idx - 1)

                    If BrareNoLizenz.KDPLZ <> StringNOTDBNull(BPKundendaten.Postleitzahl, "") Then
                        Meldung = "PLZ aus der Lizenzdatei - mit * eingegrenzt: *" & BrareNoLizenz.KDPLZ & "*" & vbCrLf
                        Meldung += "PLZ aus büro+ - mit * eingegrenzt: *" & StringNOTDBNull(BPKundendaten.Postleitzahl, "") & "*"
                        Protokoll.WriteEntry(Meldung, 999)

                        msgPLZ = True
                    End If
                Else
                    msgPLZ = True
                    Protokoll.WriteEntry("POSTLEITZAHL als Wert in der Lizenzdatei nicht gefunden.", 999)
                    BrareNoLizenz.KDPLZ = ""
                End If

                Idx = InStr(TextString, "ENDEDATUM:")

                If Idx > 0 Then
                    ' ENDEDATUM: is 10 characters long; the value must be parseable by CDate under
                    ' the current culture.
                    Textteil = Mid(TextString, Idx + 10)
                    Idx = InStr(Textteil, vbCr)
                    Textteil = Left(Textteil, Idx - 1)
                    ' An empty date, or one whose following day has already begun, counts as
                    ' expired. Adding one day keeps the license valid through the whole end day:
                    ' end date D still passes late on D but fails from midnight starting D+1.
                    ' Missing or expired dates are stored as a fixed past date.
                    If Len(Textteil) = 0 Then
                        msgLizenzende = True
                        BrareNoLizenz.LizenzEndeDatum = "31.12.1999"
                        Protokoll.WriteEntry("KEIN Lizenzendedatum in der Lizenzdatei gefunden.", 999)

                    ElseIf DateAdd(DateInterval.Day, 1, CDate(Textteil)) < Now Then
                        BrareNoLizenz.LizenzEndeDatum = "31.12.1999"
                        Meldung = "Lizenzendedatum aus Lizenz: *" & DateAdd(DateInterval.Day, 1, CDate(Textteil)).ToString & "* ist kleiner als: " & vbCrLf
                        Meldung = Meldung & "Now: " & Now.ToString
                        Protokoll.WriteEntry(Meldung, 999)
                        msgLizenzende = True
                    Else
                        BrareNoLizenz.LizenzEndeDatum = CDate(Textteil)
                        msgLizenzende = False
                    End If
                Else
                    msgLizenzende = True
                    Protokoll.WriteEntry("LIZENZENDEDATUM als Wert in der Lizenzdatei nicht gefunden.", 999)
                    BrareNoLizenz.LizenzEndeDatum = "31.12.1999"

                End If


                ' Only the first failing reason is logged, in the order name, PLZ, end date. When
                ' all pass, a fixed cutoff date still lying in the future shows a demo-mode
                ' message and rejects the license. Otherwise lizenz is set and the method returns
                ' early, which is the only path that keeps BrareNoLizenz filled.
                If msgbox = True Then
                    Protokoll.WriteEntry("Firmenname falsch!", 999)
                ElseIf msgPLZ = True Then
                    Protokoll.WriteEntry("PLZ falsch!", 999)
                ElseIf msgLizenzende Then
                    Protokoll.WriteEntry("Lizenzendedatum falsch!", 999)
                ElseIf DateValue("09.04.2017") > Now Then
                    ' 9.4.2017: Ersatz für ASCoPrüfung bzw. BekLDat
                    ' Der Lizenzcheck muss jetzt durchlaufen, da diese Prüfungen von der lizenzdatei
                    ' gelöst wurden.
                    Meldung = "FEHLER 1722 beim Anmelden an die Datenbank." & vbCrLf & _
                        "Bitte kontaktieren Sie die Fa. Beispiel Datentechnik" & vbCrLf & _
                        "Das Programm läuft im DEMO Modus."
                    Protokoll.WriteEntry("ACLizenzcheck: " & Meldung, 999)
                    MessageBox.Show(Meldung, "FEHLER 1722", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, CType(Nothing, System.Windows.Forms.MessageBoxOptions), False)
                Else
                    lizenz = True
                    Exit Sub
                End If
            End If
        End If

        ' The mismatch dialog appears only for name or PLZ failures; an expired date is only
        ' logged. The Space padding roughly aligns the license column with the büro+ column.
        If msgPLZ Or msgbox Then
            Meldung = "Die Lizenzdatei passt nicht zu den Kundendaten im büro+!" & vbCrLf
            Meldung += "Folgende Informationen sind hinterlegt:" & vbCrLf
            Meldung += "Die zusätzlichen * Zeichen dienen nur der Abgrenzung um eventuell Leerzeichen zu finden." & vbCrLf
            Meldung = Meldung & "Lizenzdatei" & Space(40) & "büro+ Kundenndaten" & vbCrLf
            Meldung = Meldung & "-------------" & Space(40) & "-------------------------" & vbCrLf
            Meldung = Meldung & "*" & BrareNoLizenz.KDPLZ & "*" & Space(47) & "*" & StringNOTDBNull(BPKundendaten.Postleitzahl, "") & "*" & vbCrLf
            Meldung = Meldung & "*" & BrareNoLizenz.KDName & "*" & Space(10) & "*" & StringNOTDBNull(BPKundendaten.Firmenname, "") & "*" & vbCrLf
            Protokoll.WriteEntry("SCLizenzcheck: " & Meldung, 999)
            MessageBox.Show(Meldung, "Falsche Lizenz", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If

        ' Every path that neither succeeds nor throws ends here. It clears the license data and
        ' sets the end date to yesterday, so it reads as expired.
        BrareNoLizenz.AllesOK = False
        BrareNoLizenz.LizenzEndeDatum = DateAdd(DateInterval.Day, -1, Now)
        BrareNoLizenz.KDName = ""
        BrareNoLizenz.KDNr = ""
        BrareNoLizenz.KDOrt = ""
        BrareNoLizenz.ProgrammName = ""
        lizenz = False
        Exit Sub

    End Sub

End Module
