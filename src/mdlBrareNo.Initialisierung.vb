' Prepares the program's data at startup: it loads every application table in a fixed order while
' advancing the splash screen progress bar. It builds the Firebird connection string for the
' program's own database from an INI file, choosing either a network server or an embedded
' database file. It can end the program at once, and it writes the byzo connection settings to the
' log with the password masked. It also opens the separate byzo database, rejects schema versions
' below 11.0 and records the ID of the first stock row. The routines share module state: FBcsb,
' FBserver, Meldung, FB_CON_byzo and ASStandardLager_Stock_ID.
Imports BrareNo.mdlAllgemein
Imports BrareNo.mdlBPKonstAnsprechpartner
Imports BrareNo.mdlBPKonstArtikel
Imports BrareNo.mdlBPKonstAnschriften
Imports BrareNo.mdlBPKonstArtikelkategorienZO
Imports BrareNo.mdlFBDatenbank
Imports FirebirdSql.Data.FirebirdClient
Partial Module mdlBrareNo
#Region "BP-Tool Initialisierung der Klassen und Module"
    ''' <summary>
    ''' Runs each table initializer in turn and stops at the first one that returns False by jumping
    ''' to Fehler. It returns True only when every step succeeds. Either way the progress bar is
    ''' hidden again before the function returns.
    ''' </summary>
    Public Function BP_Tabellen_Initialisieren() As Boolean
        With frmSplashScreen
            .PBarFortschritt.Minimum = 0
            .PBarFortschritt.Maximum = 67  ' 1. Wert + Anzahl der Klassen/Tabellen
            .PBarFortschritt.Value = 0
            .PBarFortschritt.Visible = True
        End With

        ' Daten Laden / initalisieren
        ' 1.Wert
        If Not BPAdressen_Initialisieren(False, False) Then GoTo Fehler

        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPAnschriften_Initialisieren(False, False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPAnschriften2_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPAnsprechpartner_Initialisieren(False, False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPAnsprechpartner2_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        ' Both article initializers share a single progress step, so the bar moves only after both
        ' of them have succeeded.
        If Not BPArtikel_Initialisieren(True) Then GoTo Fehler
        If Not BPArtikel2_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPArtikelKategorien_Initialisieren(False, True) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        ' The category assignment table is loaded only when BPArtikelKategorie_Fixe_Zuordnung is
        ' False. The progress step below runs in both cases, so the bar advances the same amount
        ' either way.
        If Not BPArtikelKategorie_Fixe_Zuordnung Then 'Wenn hier nur eine Kategorie zugeordnet wird, ist das nicht nötig
            If Not BPArtikelKategorienZO_Initialisieren(False) Then GoTo Fehler
        End If

        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPKontenplan_Initialisieren() Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPArtikelLieferanten_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPArtikelzusaetze_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPBenutzer_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPBestelleingang_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPbilder_initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPGlobalData_Initialisieren() Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPGlobalData_Lae_Initialisieren() Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPMandant_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPMandant_AdrVtl_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPMandant_FRW_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPMandant_ZaB_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPArtikelStueckliste_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPDokumente_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPLager_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPMandant_Lags_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        'Hier Stammlagerliste einlesen und korrigieren
        BPLager_Stammlagerliste = BPGetLager_Stammlagerliste()


        ' Stock levels are loaded after the warehouse and mandant warehouse tables and after
        ' BPLager_Stammlagerliste has been set just above. That assignment itself is not checked
        ' and never leads to Fehler.
        If Not BPLagerbestand_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPMandant_ArtAP_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPMandant_UST_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPVersandArchiv_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPVersandarten_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPVorgang_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPVorgangArchiv_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPVorgangarten_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPVorgangPosition_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPVorgangpositionArchiv_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        If Not BPWarengruppen_Initialisieren(False) Then GoTo Fehler
        With frmSplashScreen
            .PBarPlus()
        End With

        ' Success path: the bar is hidden before True is returned.
        With frmSplashScreen
            .PBarFortschritt.Visible = False
        End With

        Return (True)

' Shared failure exit for all steps, reached only through GoTo.
Fehler:
        With frmSplashScreen
            .PBarFortschritt.Visible = False
        End With

        ' BPAPP_ComObject_loeschen(True) is called before False is returned to the caller.
        Call BPAPP_ComObject_loeschen(True)

        Return (False)

    End Function
#End Region
#Region "Firebird Datenbank - Connectionstring initialisieren"

    ''' <summary>
    ''' Embedded mode is used when the INI file is missing or has an empty FBServer entry; otherwise
    ''' server mode is used. In server mode the host is pinged first, and an unreachable host ends
    ''' the program, so code after the check runs only for a reachable server. The result is stored
    ''' in FBcsb, and the server name is stored in FBserver.
    ''' </summary>
    Public Sub FB_Database_Connectionstring()
        FBcsb = New FbConnectionStringBuilder

        Dim DB_CONN_TYPE As String
        Dim DB_ALIAS As String
        Dim ININAME As String
        ' The INI file sits in the Datenbank folder under CommonAppDataFolder, the same folder as
        ' the embedded database file.
        ININAME = CommonAppDataFolder & "\Datenbank\BrareNo.INI"  'ini BrareNo
        DB_CONN_TYPE = ""
        DB_ALIAS = ""


        If Not IO.File.Exists(ININAME) Then
            DB_CONN_TYPE = "EMBEDDED"
            Protokoll.WriteEntryProcedure("Datenbankzugriff erfolgt über Embedded Database", 999)
        Else
            Dim antwort As DialogResult
            Dim INIAccess As INIAccess

            INIAccess = New INIAccess
            FBserver = INIAccess.INIRead(ININAME, "Database", "FBServer", "")
            DB_ALIAS = INIAccess.INIRead(ININAME, "Database", "DATABASEALIAS", "")
            If FBserver = "" Then
                DB_CONN_TYPE = "EMBEDDED"
                Protokoll.WriteEntryProcedure("Ini Datei gefunden - aber kein Datenbankserver hinterlegt. Datenbankzugriff erfolgt über Embedded Database", 999)
            Else
                'prüfen ob der FB-Server erreichbar ist und bei Fehlermeldung auf EMBEDDED gehen
                Try
                    ' The ping waits at most 250 ms. An exception, for example a host name that
                    ' cannot be resolved, is handled in the Catch block just like a failed ping.
                    If My.Computer.Network.Ping(FBserver, 250) = False Then
                        Meldung = "Der FBSERVER: " & FBserver & " kann nicht angepingt werden - evtl. besteht kein Zugriff auf den Rechner." & vbCrLf & "Prüfen Sie die INI Datei."
                        Protokoll.WriteErrorEntry("FB_Database_Connectionstring: " & Meldung)
                        ' The box offers only an OK button, so the answer is OK and
                        ' Programm_Abbruch ends the program.
                        antwort = MessageBox.Show(Meldung, "FBSERVER nicht erreichbar.", _
                                                  MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                                                  MessageBoxDefaultButton.Button2)

                        If antwort = System.Windows.Forms.DialogResult.OK Then
                            Programm_Abbruch()
                        End If

                    End If
                Catch ex As System.Exception
                    Meldung = "Der FBSERVER: " & FBserver & " kann nicht angepingt werden - evtl. besteht kein Zugriff auf den Rechner." & vbCrLf & "Prüfen Sie die INI Datei."
                    Protokoll.WriteErrorEntry("FB_Database_Connectionstring: " & Meldung)
                    antwort = MessageBox.Show(Meldung, "FBSERVER evtl. nicht erreichbar.", _
                                              MessageBoxButtons.OK, MessageBoxIcon.Warning, _
                                              MessageBoxDefaultButton.Button2)
                    If antwort = System.Windows.Forms.DialogResult.OK Then
                        Programm_Abbruch()
                    End If


                End Try
                ' Reached only when the ping succeeded, because both failure branches end the
                ' program.
                DB_CONN_TYPE = "SERVER"
            End If

        End If


        If DB_CONN_TYPE = "SERVER" Then
            ' An empty or missing DATABASEALIAS falls back to the alias BrareNo.
            If DB_ALIAS = "" Then DB_ALIAS = "BrareNo"
            ' Example: FBServer=dbhost with no DATABASEALIAS connects to alias BrareNo on dbhost,
            ' port 3050.
            FBcsb.Database = DB_ALIAS 'Aliasname
            FBcsb.ServerType = FbServerType.Default 'SERVER
            FBcsb.DataSource = FBserver 'Datenbankserver
            ' 3050 is the standard Firebird port; it cannot be changed through the INI file.
            FBcsb.Port = 3050
            FBcsb.Charset = "NONE"
            FBcsb.ConnectionLifeTime = 30
            FBcsb.Pooling = True

            Meldung = "Datenbankserver: " & FBserver & " - Alias: " & DB_ALIAS
            Protokoll.WriteEntryProcedure(Meldung, 999)
        Else
            ' Embedded mode opens BRARENO.FDB in the Datenbank folder, without pooling.
            FBcsb.Database = CommonAppDataFolder & "\Datenbank\BRARENO.FDB"
            FBcsb.ServerType = FbServerType.Embedded
            FBcsb.Pooling = False
            Meldung = "Embedded Datenbank wird verwendet."
            Protokoll.WriteEntryProcedure(Meldung, 999)
        End If

        ' Benutzer und Kennwort der eigenen Datenbank aus der INI Datei ([Database] FBUser=, FBPassword=);
        ' ohne Eintrag gelten die bisherigen Werte.
        FBcsb.UserID = New INIAccess().INIRead(ININAME, "Database", "FBUser", "SYSDBA")
        ' User and password are read in both modes. The last argument is the value INIRead is
        ' given as its fallback when the key is missing.
        FBcsb.Password = New INIAccess().INIRead(ININAME, "Database", "FBPassword", "masterkey")
        ' Dialect 3 applies to both server and embedded connections.
        FBcsb.Dialect = 3

    End Sub

    ''' <summary>
    ''' Nach einem schweren Fehler, den der Aufrufer schon gemeldet hat (Datenbankserver nicht
    ''' erreichbar, Verbindung zur eigenen Datenbank verloren): das Programm sofort beenden.
    ''' </summary>
    Public Sub Programm_Abbruch()
        ' The log write is wrapped in Try so that a failing log cannot keep End from running. End
        ' stops the process immediately, and form closing events do not run.
        Try
            Protokoll.WriteEntry("Das Programm wurde nach einem schweren Fehler abgebrochen.", 999)
        Catch ex As Exception
        End Try
        End
    End Sub
#End Region
#Region "ComObjekt laden"
    ''' <summary>
    ''' Logs the five byzo connection parameters, one per line, with DBNull turned into an empty
    ''' string. The password is written as asterisks when it is set and as nothing when it is empty,
    ''' so its value never reaches the log.
    ''' </summary>
    Public Sub WriteZugangsdaten2Protokoll()
        Meldung = "ASFBSQLServerIP:" & StringNOTDBNull(FBGetProgrammParameter("ASFBSQLServerIP", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") & vbCrLf
        Meldung = Meldung & "ASFBSQLUserID:" & StringNOTDBNull(FBGetProgrammParameter("ASFBSQLUserID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") & vbCrLf
        Meldung = Meldung & "ASFBSQLPassword:" & If(StringNOTDBNull(FBGetProgrammParameter("ASFBSQLPassword", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") = "", "", "********") & vbCrLf
        Meldung = Meldung & "ASFBSQLAlias:" & StringNOTDBNull(FBGetProgrammParameter("ASFBSQLAlias", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") & vbCrLf
        Meldung = Meldung & "ASFBSQLPort:" & StringNOTDBNull(FBGetProgrammParameter("ASFBSQLPort", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "") & vbCrLf
        Protokoll.WriteEntry(Meldung, 999)
    End Sub

#End Region
#Region "BYZO Datenbank Activate"


    ''' <summary>
    ''' Öffnet die Datenbank und überprüft, ob die Datenbank zulässig ist
    ''' </summary>
    Public Function ASDatenbankOeffnen() As Boolean
        Dim ASSQLCommand As String
        Dim nAS_DB_Major_Version As Integer
        Dim AS_DB_Major_Version As String
        Dim ASStandardLagerString As String
        Dim csb As FbConnectionStringBuilder
        csb = New FbConnectionStringBuilder

        ASSQLCommand = ""
        AS_DB_Major_Version = ""
        nAS_DB_Major_Version = 0
        ASStandardLagerString = ""
        ' An already open connection is reused: the function returns True without rereading
        ' parameters or repeating the version check.
        If Not IsNothing(FB_CON_byzo) Then
            If FB_CON_byzo.State = ConnectionState.Open Then
                Return (True)
            End If
        End If

        ' Server, user, password, alias and port all come from stored program parameters of the
        ' APPPARAMETER group; the password is read with the PASSWORD type.
        csb.DataSource = FBGetProgrammParameter("ASFBSQLServerIP", FBProgramParameterType.STRING, "APPPARAMETER", Nothing) 'Datenbankserver
        csb.UserID = FBGetProgrammParameter("ASFBSQLUserID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing) ''Username
        csb.Password = FBGetProgrammParameter("ASFBSQLPassword", FBProgramParameterType.PASSWORD, "APPPARAMETER", Nothing) ''Passwort
        csb.Database = FBGetProgrammParameter("ASFBSQLAlias", FBProgramParameterType.STRING, "APPPARAMETER", Nothing) ''Datenbankname
        csb.Port = FBGetProgrammParameter("ASFBSQLPort", FBProgramParameterType.STRING, "APPPARAMETER", Nothing) ''Port

        csb.ServerType = FbServerType.Default 'SERVER
        csb.Charset = "NONE"
        csb.ConnectionLifeTime = 30
        csb.Pooling = True
        csb.Dialect = 3

        ' The wait cursor is reset both in the Catch block and after the version has been read.
        Cursor.Current = Cursors.WaitCursor

        Try
            ' If Open fails, FB_CON_byzo still holds the unopened connection. Its state is not
            ' Open, so the next call builds and opens a fresh one.
            FB_CON_byzo = New FbConnection(csb.ToString)
            FB_CON_byzo.Open()
        Catch ex As SystemException
            Cursor.Current = Cursors.Default
            Meldung = "Beim Versuch, eine Verbindung zur byzo Datenbank herzustellen, ist ein Fehler aufgetreten: " & vbCrLf
            Meldung = Meldung & vbCrLf & ex.Message
            Protokoll.WriteErrorEntry("ASDatenbankOeffnen: " & Meldung)
            Call MessageBox.Show(Meldung, "Keine Verbindung zur DB möglich", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Return (False)
        End Try

        ' DB-SchemaVersion ermitteln

        ASSQLCommand = "Select ""DataValue"" from ""appsettings"" where ""appsettings"".""DataKey""='Config.DatabaseSchema';"
        ' The fallback string contains no digits, so a missing Config.DatabaseSchema row parses to
        ' version 0 and is rejected below.
        AS_DB_Major_Version = FBGetOneStringValue(ASSQLCommand, "FEHLERFEHLERFEHLER", FB_CON_byzo)
        ' z.B. 13.2.1.0 
        ' oder 12.0
        Dim Versionsteile() As String = AS_DB_Major_Version.Split("."c)
        Dim nHauptVersion As Integer
        Dim nNebenVersion As Integer

        ' z.B. 1302 bzw. 1200 (Hauptversion * 100 + Nebenversion)
        If Integer.TryParse(Versionsteile(0), nHauptVersion) Then
            If Versionsteile.Length > 1 Then Integer.TryParse(Versionsteile(1), nNebenVersion)
            nAS_DB_Major_Version = nHauptVersion * 100 + nNebenVersion
        End If


        Cursor.Current = Cursors.Default

        ' Anything below 1100, meaning a major version below 11, closes the connection and returns
        ' False.
        If nAS_DB_Major_Version < 1100 Then
            Protokoll.WriteErrorEntry("Gefundenes Datenbankschema: " & nAS_DB_Major_Version.ToString & " ist kleiner als 1100")
            Call MessageBox.Show("Die Version vom byzo ist zu alt - bitte aktualisieren Sie auf mind. Version 13621")
            FB_CON_byzo.Close()
            Return (False)
        End If

        ' DB-Version okay, weiter mit Datenbanken
        ' dann die StandardLager ID suchen
        ASSQLCommand = "Select first 1 ""Stock"".""ID"" from ""Stock"";"
        ' Takes the first row of Stock as the server returns it; the query has no ORDER BY.
        ASStandardLager_Stock_ID = FBGetIDVALUE(ASSQLCommand, FB_CON_byzo)

        ' Hier beim ersten Start einmal die Stock.ID vom ersten Lagereintrag, da alle Mandanten hierauf kontiert werden müssen.
        ASStandardLagerString = FBGetProgrammParameter("ASStandardlager", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        ' The stock ID is saved only when the parameter is still empty, so a value stored on an
        ' earlier start is never overwritten.
        If ASStandardLagerString = "" Then
            Call FBSetProgrammParameter("ASStandardlager", FBProgramParameterType.STRING, ASStandardLager_Stock_ID.ToString, "APPPARAMETER", Nothing)
        End If

        ' Runs only after the connection is open and the schema version has passed the check.
        Call Update_AS_appsettings()

        Return (True)
    End Function

#End Region
End Module
