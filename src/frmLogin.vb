' Login dialog that opens the Firebird database, reads stored form values and command-line
' switches, and then signs on to the BP client with user name, password, Mandant and company name.
' Load checks the database, brings the stored program version up to date and splits a
' comma-separated Mandant list into the combo box. When AUTOLOGON is set or /dbsync was passed,
' Load calls cmdOK_Click itself. cmdOK_Click needs the company name that cmdFirmenname_Click
' fetches. It then checks the client installation, version, licence and tables in that order, and
' either opens frmHauptForm or jumps to the BrechDasAbApps cleanup. State is shared through
' globals such as Meldung, ProgrammStartParameter, BPapp and the APPPARAMETER parameter table.
Imports PureComponents.EntrySet
Imports PureComponents.EntrySet.Controls
Imports PureComponents.EntrySet.Win32
Imports PureComponents

Imports System.Text

Imports FirebirdSql
Imports FirebirdSql.Data
Imports FirebirdSql.Data.FirebirdClient

Public Class frmLogin

    ''' <summary>
    ''' Mandant selected at load time. It is set only when the combo text held a comma-separated
    ''' list. Otherwise it stays empty, and cmdOK_Click then skips the Mandant-change reset.
    ''' </summary>
    Dim BisherigerMandant As String = ""
    Private Sub cmdFirmenname_Click(sender As Object, e As EventArgs) Handles cmdFirmenname.Click
        'Alle BP-Kundendaten abholen und auswerten (für den Vorschlag der Kunden_ID(Cardfile_id) bei der Kommunikation mit BP
        Me.Cursor = Cursors.WaitCursor
        ' If the customer data cannot be fetched, the cursor is restored and the company name
        ' field keeps its old value.
        If Not BPgetKundendaten() Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        'Firmenname aus cardfile übernehmen als Anhaltspunkt
        txtBPFirmenname.Enabled = True
        ' The second argument supplies an empty string as the fallback. The text box is disabled
        ' outside this handler, so only this button can fill it, and cmdOK_Click refuses to log in
        ' while it is empty.
        txtBPFirmenname.Text = StringNOTDBNull(BPKundendaten.Firmenname, "")
        txtBPFirmenname.Enabled = False
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub frmLogin_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Any exception while hiding the splash screen is swallowed, so closing the login form
            ' never fails because of it.
            frmSplashScreen.Hide()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub frmLogin_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim x As Integer = 0
        Dim PROGRAMMVERSION As Integer = 0

        ' The diagnostics button is shown only when the program runs inside the IDE.
        cmdDiag.Visible = IsIde()

        FB_Database_Connectionstring()

        'Schauen ob die Datenbank ordnungsgemäß geladen werden kann.
        If FBConnectToDatabase(FBcsb.ToString) = False Then
            ' The error text is built from the connection string builder filled by
            ' FB_Database_Connectionstring. DataSource and Port are each wrapped in their own Try,
            ' so a failure reading one still leaves the rest of the message.
            Meldung = "Fehler beim Versuch die Datenbank zu initialisieren." & vbNewLine
            Try
                Meldung = Meldung & FBcsb.DataSource & vbNewLine
            Catch ex As Exception

            End Try
            Try
                Meldung = Meldung & FBcsb.Port & vbNewLine
            Catch ex As Exception

            End Try
            Meldung = Meldung & FBcsb.Database & vbNewLine

            Protokoll.WriteEntry("frmHauptform_Load: " & Meldung, 999)
            MsgBox(Meldung, MsgBoxStyle.Information, "FEHLER!")
            ' The form is closed first, and Programm_beenden follows, so a failed database check
            ' never reaches the login fields.
            Me.Close()
            Programm_beenden()
        End If

        ' Datenbankcheck, z.B. ob die wichtigsten Tabellen vorhanden sind
        If FBCheckComputerName() = False Then Programm_beenden()

        'Damit man bei einem SPLASHSCREEN angezeigt wird
        Me.ShowInTaskbar = True
        lblVersion.Text = GetProgrammversion(False)

        ' Fills the form's controls from the APPPARAMETER table, including the Mandant list that
        ' is split further below. It runs before Startparameter so that the noauto handling
        ' afterwards sees the stored values.
        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)
        Startparameter()
        'ein paar Automatismen ausschalten, wenn ein Startparameter NOAUTO übergeben wurde.
        If ProgrammStartParameter.ToLower = "noauto" Then
            Dim mylist As New List(Of String)
            mylist.Add("AUTOLOGON")
            mylist.Add("AUTOSTARTARTIKELABGLEICH")
            mylist.Add("AUTOSTARTBESTELLUNGABGLEICH")
            mylist.Add("ASAUTOCONNECTONOPENSETTINGS")
            NoAutoStart_Update(mylist)
        End If

        'Den alten Doppel-Parameter SYNCZEIT (heißt jetzt CHECKONLINEZEIT) löschen
        RemoveDoubleSyncZeit_Parameter()

        'Damit es nicht optisch verwirrt
        Me.Refresh()

        'Den Dezimaltrennerwert prüfen
        Dezimaltrennerzeichen_Pruefen()

        ' Moves the splash screen to the left screen edge, presumably so it does not cover the
        ' login form.
        frmSplashScreen.Left = 2


        'Im Login sind EINE Anmeldeadresse, EINE Firmenname (wird aber derzeit noch nicht benötigt
        'und mehrere Mandanten möglich - je Zeile einem Mandanten (MANDANTNAME, MANDANTNAMENSZUSATZ)
        Dim sMandanten() As String
        ' A stored value such as "A,B,C" becomes three combo entries, and "A" is selected. A
        ' single name without a comma stays as plain text, and BisherigerMandant stays empty.
        If InStr(ComboBPMandant.Text, ",") > 0 Then
            sMandanten = ComboBPMandant.Text.Split(",")
            For x = 0 To sMandanten.Length - 1
                ComboBPMandant.Items.Add(sMandanten(x))
            Next
            ComboBPMandant.SelectedIndex = 0
            BisherigerMandant = ComboBPMandant.Text
        End If


        ' A value of 0 is treated as "parameter missing". The first run stores the current
        ' internal version, so the mismatch check below does not fire then.
        PROGRAMMVERSION = FBGetProgrammParameter("PROGRAMMVERSION", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing)


        'Wenn der Programmversionsparameter nicht vorhanden ist, dann wird er angelegt.
        If PROGRAMMVERSION = 0 Then
            PROGRAMMVERSION = InterneProgrammVersionNummerLang
            FBSetProgrammParameter("PROGRAMMVERSION", FBProgramParameterType.INTEGER, PROGRAMMVERSION, "APPPARAMETER", Nothing)
        End If

        'Zeit neu anstoßen, wenn die aktuelle Version nicht passt - auf Werkszustand zurücksetzen
        If PROGRAMMVERSION <> InterneProgrammVersionNummerLang Then
            ' A version change sets PRECHECKOK back to False before the new version number is
            ' written. This forces the prerequisite check to run again.
            FBSetProgrammParameter("PRECHECKOK", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
            FBSetProgrammParameter("PROGRAMMVERSION", FBProgramParameterType.INTEGER, InterneProgrammVersionNummerLang, "APPPARAMETER", Nothing)
        End If

        'Das DBsync Datum auf ein altes Datum setzen um das DBsync auszulösen
        If ProgrammStartParameter = "dbsync" Then
            FBSetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, CDate("01.01.1900"), "APPPARAMETER", Nothing)
        End If

        'Wenn das AUTOLOGON - Flag gesetzt ist
        If CBool(FBGetProgrammParameter("AUTOLOGON", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)) Or ProgrammStartParameter = "dbsync" Then

            'dann einloggen ...

            'kurz eine Anzeige vornehmen, dass AUTOLOGON darauf wartet
            Me.Text = Me.Text & " - AUTOLOGON läuft..."
            Me.Refresh()

            'Abbruch und OK während des setzvorgangs inaktivieren
            cmdAbbruch.Enabled = False
            cmdOK.Enabled = False

            ' Both buttons are disabled first, so the user cannot click them while autologon runs.
            ' PerformClick tut bei einem gesperrten Button nichts, daher der Aufruf direkt.
            cmdOK_Click(cmdOK, EventArgs.Empty)
        Else
            ' Without autologon, the password is always cleared and gets focus, so a stored
            ' password is never reused.
            txtBPKennwort.Text = ""
            txtBPKennwort.Focus()
        End If

    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Dim sBPBenutzerberechtigungstr As String
        Dim sBPMandanten As String = ""
        Dim DaSiScript As FBDasiScriptStruct
        Dim sBPVersion As String = ""
        Dim sgeladen As String
        Dim sinstalliert As String
        Dim myProcessStartInfo As New ProcessStartInfo
        Dim sSQL As String = ""

        ' The company name comes only from cmdFirmenname_Click, because the text box is disabled.
        If txtBPFirmenname.Text = "" Then
            MessageBox.Show("Der Firmenname darf nicht leer sein. Klicken Sie auf den Button mit den 3 Punkten.")
            Exit Sub
        End If


        'MANDANT in solche mit nur Großbuchstaben umwandeln
        ComboBPMandant.Text = ComboBPMandant.Text.ToUpper
        ' Writes the form fields, including the Mandant just converted to upper case, back to
        ' APPPARAMETER before any check can end the program. Entered values are therefore kept
        ' even if login fails.
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)

        Me.Cursor = Cursors.WaitCursor
        If Not BPCheckIfClientisInstalled() Then
            Me.Cursor = Cursors.Default
            Meldung = "BüroPlus / Topkontor ERP scheint nicht installiert zu sein. Das Programm wird beendet."
            MessageBox.Show(Meldung, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
            ' End stops the process at once, without the cleanup that Programm_beenden or
            ' BrechDasAbApps perform.
            Me.Close()
            End
        End If

        ' LÖSCHEN VON ARTIKELN - temporären Arbeitsordner bereitstellen, soweit noch nicht da.
        TempOrdner_Artikel = CommonAppDataFolder & "\TEMP_ARTIKEL"
        If My.Computer.FileSystem.DirectoryExists(TempOrdner_Artikel) = False Then
            ' Creates the working folder only when it does not exist yet; its contents are then
            ' cleared on every login.
            My.Computer.FileSystem.CreateDirectory(TempOrdner_Artikel)
        End If
        Tempordner_Leeren("TEMP_ARTIKEL")

        sBPVersion = BPVersion_Registry()
        ' The registry string has the form "loaded|installed". For "X|1234", sgeladen is "X" and
        ' sinstalliert is "1234".
        sgeladen = Strings.Left(sBPVersion, InStr(sBPVersion, "|") - 1)
        sinstalliert = Mid(sBPVersion, InStr(sBPVersion, "|") + 1)

        ' Val compares numerically, so "9" counts as lower than "10" here, which a string
        ' comparison would not do.
        If Val(sinstalliert) < Val(BPMindestversion) Then
            Meldung = "ACHTUNG - Ihre Version vom " & sgeladen & " ist zu alt." & vbNewLine
            Meldung = Meldung & "Ihr Versionsstand: " & sinstalliert & vbNewLine
            Meldung = Meldung & "Mindestversionsstand: " & BPMindestversion & vbNewLine
            Meldung = Meldung & "Das Programm kann nicht fortgesetzt werden."
            MessageBox.Show(Meldung, "Programmversion zu alt!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
            Programm_beenden()
        End If


        ' Lizenzdaten prüfen
        ASLizenzcheck()
        ' The licence folder is opened in Explorer so that the user can copy a licence file into
        ' it, and the program then ends.
        If lizenz = False Then
            Meldung = "Entweder ist das Lizenzdatum überschritten oder es wurde keine gültige Lizenzdatei gefunden." & vbNewLine
            Meldung = Meldung & "" & vbNewLine
            Meldung = Meldung & vbNewLine & "Bitte setzen Sie sich mit der Firma Allerex Hard- & Software GmbH in Verbindung." & vbNewLine
            Meldung = Meldung & vbNewLine & "Die Lizenzdatei muss in folgenden Ordner kopiert werden: "
            Meldung = Meldung & vbNewLine & CommonAppDataFolder & "\Lizenz"

            Meldung = Meldung & vbNewLine & vbNewLine
            Meldung = Meldung & "Möchten Sie das Programm nur testen fordern Sie bitte unverbindlich eine Testlizenz an." & vbNewLine
            myProcessStartInfo.FileName = CommonAppDataFolder & "\Lizenz"
            myProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal
            ' Wie beim Label und im Hauptmenü: lässt sich der Ordner nicht öffnen, folgt trotzdem die Meldung.
            Try
                Process.Start(myProcessStartInfo)
            Catch ex As Exception
            End Try
            Protokoll.WriteEntry("frmlogin_cmdOK: " & Meldung, 999)
            MessageBox.Show(Meldung, "Ungültige Lizenz", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
            Programm_beenden()
        End If


        'Jetzt den Kommunikationsaufbau mit Büro Plus starten
        If BPInitialisieren(txtBPAnmeldename.Text, txtBPKennwort.Text, ComboBPMandant.Text, txtBPFirmenname.Text, "NEXT") = False Then
            ' A failed sign-on goes to the cleanup label, which releases the COM object and clears
            ' the password. It does not end the program directly.
            GoTo BrechDasAbApps
        End If
        Meldung = "büro+ wurde erfolgreich initialisiert."
        Protokoll.WriteEntry("frmLogin OK: " & Meldung, 999)

        'Alle Tabellen, die in BP als Datenbank existieren konvertieren in Interbasetabellen und diese initialisieren.
        Protokoll.WriteEntry("büro+ Tabellen werden initialisiert...", 999)

        If BP_Tabellen_Initialisieren() = False Then
            GoTo BrechDasAbApps
        End If

        'ablaufdatum prüfen
        If CheckAblaufdatum(#10/31/2040#) = False Then
            Programm_beenden()
            Exit Sub
        End If

        ' Any count above 9 is logged and then capped at 9, so later code never sees a larger
        ' value.
        If BPAnzahl_freigeschalteter_Preise > 9 Then
            Meldung = "Die Anzahl an freigeschalteten Preisen ist größer als 10 - BrareNo unterstützt nur die ersten 10 Verkaufpreisgruppen!"
            Protokoll.WriteEntryProcedure(Meldung, 999)

            BPAnzahl_freigeschalteter_Preise = 9
        End If


        'Wenn die Lizenz noch läuft, aber in 5 Tagen ablaufen würde
        If lizenz = True And Not IsIde() Then
            ' The warning appears only within five days of the licence end. DateDiff counts
            ' calendar-day boundaries. If the end date is three days after today, the message says
            ' 4 days because of the +1. The timed dialog closes on its own after 20
            ' (MessageboxCloseTime).
            If DateAdd(DateInterval.Day, 5, Now) > BrareNoLizenz.LizenzEndeDatum Then
                Dim Rueckgabewert As DialogResult
                Dim meinMessageboxCloseZeitvariable As Long = DateDiff(DateInterval.Day, Now, BrareNoLizenz.LizenzEndeDatum) + 1

                Meldung = "Die Lizenz von BrareNo läuft in " & meinMessageboxCloseZeitvariable & " Tagen ab - bitte setzen Sie sich rechtzeitig mit der Firma Allerex Hard- & Software GmbH in Verbindung." & vbNewLine
                Meldung = Meldung & "Das Programm wird sonst nicht starten."
                Protokoll.WriteEntryProcedure(Meldung, 999)
                frmMessageboxTimer.Messageboxmeldung = Meldung
                frmMessageboxTimer.MessageboxTitel = "Lizenz läuft ab..."
                frmMessageboxTimer.Bild = frmMessageboxTimer.BildEnum.Ausrufezeichen
                frmMessageboxTimer.MessageboxCloseTime = 20
                Rueckgabewert = frmMessageboxTimer.ShowDialog()
            End If
        End If

        ' When the uppercased Mandant differs from the one selected at load, PRECHECKOK is reset
        ' and DBSYNCDATUM is set to a very old date. The next run then repeats the prerequisite
        ' check and the DB sync.
        If (BisherigerMandant.ToUpper) <> "" Then
            If BisherigerMandant <> ComboBPMandant.Text.ToUpper Then
                FBSetProgrammParameter("PRECHECKOK", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
                FBSetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, CDate("01.01.1900"), "APPPARAMETER", Nothing)
                Meldung = "Sie haben den Mandanten gewechselt - daher ist es notwendig die 'Voraussetzungen zu prüfen' und ein 'DBsync' ist erforderlich." & vbNewLine
                Meldung = Meldung & "der bisherige Mandant war: " & BisherigerMandant & vbNewLine
                Meldung = Meldung & "der neue Mandant ist: " & ComboBPMandant.Text.ToUpper

                Protokoll.WriteEntryProcedure(Meldung, 999)
                MessageBox.Show(Meldung)
            End If
        End If


        ' The returned Mandant list is stored under BPMANDANT, where later starts read it.
        sBPMandanten = BPMandanten_Auflisten(ComboBPMandant.Text)
        FBSetProgrammParameter("BPMANDANT", FBProgramParameterType.STRING, sBPMandanten, "APPPARAMETER", Nothing)

        Datenbank_auf_updates_pruefen()
        ResetQuickUpload()

        ' Sets the logging level to 0, both in the global variable and in every row of
        ' Feldzuweisungen.
        Protokoll_Protokollierstufe = 0
        sSQL = "Update Feldzuweisungen set Protokollstufe=0;"
        FBExecuteSQLNonQuery(sSQL, Nothing)

        DaSiScript.Datenbankdateiname = "BRARENO"
        DaSiScript.ProgrammName = "BRARENO"

        FBDaSiScript_erstellen(DaSiScript)

        'Die Auslöseintervalle von ArtikelAbgleich und BestellungAbgleich neu ins Global übernehmen
        IntervallBestellungAbgleich = FBGetProgrammParameter("IntervallBestellungabgleich", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing)
        IntervallArtikelAbgleich = FBGetProgrammParameter("IntervallArtikelabgleich", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing)

        ' Both re-upload flags start as False after every login.
        FBSetProgrammParameter("ReDoArtikelupload", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)

        FBSetProgrammParameter("ReDoArtikelkategorienupload", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        frmSplashScreen.Hide()

        ' Read before frmHauptForm is shown. An empty string leads to the plain "ANGEMELDET"
        ' status text further down.
        sBPBenutzerberechtigungstr = BPBenutzer_Berechtigungsbezeichnung(txtBPAnmeldename.Text)
        frmHauptForm.Show()
        frmHauptForm.Text = "BrareNo - Mandant: " & ComboBPMandant.Text
        Protokoll.WriteEntry("büro+ Mandant: " & ComboBPMandant.Text, 999)

        'Infos am frmHauptform anzeigen
        frmHauptForm.lblToolStripStatusLizenzende.Text = "Lizenz bis: " & Trim(BrareNoLizenz.LizenzEndeDatum.ToShortDateString)
        'Die Label einfärben, wenn die Lizenz abläuft
        Try
            ' Abs makes the pink marking apply within 10 days on either side of the end date. For
            ' example, 4 days before and 4 days after the end both qualify.
            If Math.Abs(DateDiff(DateInterval.Day, BrareNoLizenz.LizenzEndeDatum, Now)) < 10 Then
                frmHauptForm.lblToolStripStatusLizenzende.BackColor = Color.Pink
            End If
        Catch ex As Exception

        End Try

        If sBPBenutzerberechtigungstr.Length > 0 Then frmHauptForm.lblToolStripStatusAnmeldestatus.Text = "ANGEMELDET," & sBPBenutzerberechtigungstr Else frmHauptForm.lblToolStripStatusAnmeldestatus.Text = "ANGEMELDET"
        frmHauptForm.ToolStripStatusAmpelGelb.Visible = False
        frmHauptForm.ToolStripStatusAmpelGrün.Visible = True
        frmHauptForm.ToolStripStatusAmpelRot.Visible = False
        ' The cast requires BPapp to implement IAutoApplication18. Otherwise CType throws an
        ' InvalidCastException.
        frmHauptForm.lblToolStripStatusBPversion.Text = CType(BPapp, BpNT.IAutoApplication18).GetVersionEx()
        frmHauptForm.lblStatus_ASCFlexProgrammversion.Text = "BrareNo: " & GetProgrammversion(False)

        Me.Cursor = Cursors.Default
        ' The login form is only hidden, and frmHauptForm carries on from here.
        Me.Hide()
        frmSplashScreen.Hide()
        Exit Sub

BrechDasAbApps:
        ' Failure path: releases the COM object, clears the password and enables both buttons
        ' again. The autologon path disables them before it calls this handler.
        BPAPP_ComObject_loeschen(True)
        Me.Cursor = Cursors.Default
        txtBPKennwort.Text = ""
        cmdOK.Enabled = True
        cmdAbbruch.Enabled = True
        Try
            Me.Close()
        Catch ex As Exception

        End Try
        frmSplashScreen.Close()
    End Sub


    ''' <summary>
    ''' Reads switches of the form /name or /name:value from the command line. The result goes into
    ''' the global ProgrammStartParameter and, for /?, into a help message.
    ''' </summary>
    Public Sub Startparameter()
        'Damit die Startparameter ausgewertet werden
        Dim myReg As System.Text.RegularExpressions.Regex
        Dim firstArg As String
        Dim posDoppelpunkt As Integer
        Dim paramName As String

        Dim paramValue As String

        Dim myParameterhelpanzeige As Boolean = False

        myReg = New System.Text.RegularExpressions.Regex("^/(?<name>\w+)(?:\:(?<value>.+)$|\:$|$)", System.Text.RegularExpressions.RegexOptions.Compiled)
        ProgrammStartParameter = ""

        ' GetCommandLineArgs also returns the program path, which is skipped because only
        ' arguments starting with "/" are evaluated.
        For Each firstArg In System.Environment.GetCommandLineArgs()

            If firstArg.StartsWith("/") Then

                ' The argument is split at the first colon. "/dbsync:x" gives the name "dbsync"
                ' and the value "x", and "/noauto" gives "noauto" with an empty value.
                posDoppelpunkt = firstArg.IndexOf(":"c)
                If posDoppelpunkt <> -1 Then
                    paramName = firstArg.Substring(1, posDoppelpunkt - 1)
                    paramValue = firstArg.Substring(posDoppelpunkt + 1)
                Else
                    paramName = firstArg.Substring(1)
                    paramValue = String.Empty
                End If

                Select Case paramName.ToLower
                    Case "dbsync"
                        ProgrammStartParameter = "dbsync"
                        ' /dbsync also turns on logging, in addition to setting the start
                        ' parameter.
                        Protokollfunktion = True

                    Case "noauto"
                        ProgrammStartParameter = paramName.ToLower

                    Case "?"
                        myParameterhelpanzeige = True

                    ' An unknown switch resets ProgrammStartParameter to empty. If /dbsync is
                    ' followed by an unknown switch, nothing is set. /? leaves the value
                    ' unchanged.
                    Case Else
                        ProgrammStartParameter = ""
                End Select

            End If
        Next

        Meldung = ""
        If myParameterhelpanzeige = True Then
            Meldung = "Folgende Parameter sind möglich:" & vbNewLine
            Meldung = Meldung & "/dbsync  Startet die notwendige, regelmäßige Datenbanksynchronisierung. ASConnect wird anschließend beendet." & vbNewLine
            Meldung = Meldung & "/noauto  deaktiviert alle Automatismen im Programm." & vbNewLine
            Meldung = Meldung & "" & vbNewLine
            Meldung = Meldung & "Der Aufruf des Programmes sieht dann beispielsweise so aus:" & vbNewLine
            Meldung = Meldung & Chr(34) & Application.ExecutablePath & Chr(34) & " /dbsync"

            MessageBox.Show(Meldung, "Mögliche Startparameter", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, 0, False)
            ' If a COM object already exists, it is released before the program ends after showing
            ' the help.
            If (Not IsNothing(BPapp)) Then Call BPAPP_ComObject_loeschen(True)
            Programm_beenden()
        End If

    End Sub

    Private Sub cmdAbbruch_Click(sender As Object, e As EventArgs) Handles cmdAbbruch.Click

        Me.Close()
        ' Also closes the splash screen, because closing only the login form leaves it open.
        frmSplashScreen.Close()

    End Sub

    Private Sub lblLizenzordnerOeffnen_Click(sender As Object, e As EventArgs) Handles lblLizenzordnerOeffnen.Click
        Dim myProcessStartInfo As New ProcessStartInfo
        myProcessStartInfo.FileName = CommonAppDataFolder & "\Lizenz"
        myProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal

        Try
            ' Opens the licence folder through the shell. If that fails, a message is shown and
            ' the parent data folder is opened instead; a second failure is ignored.
            Process.Start(myProcessStartInfo)
        Catch ex As Exception
            Meldung = "Der Ordner 'LIZENZ' existiert nicht."
            MessageBox.Show(Meldung, "Ordner fehlt", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
            myProcessStartInfo.FileName = CommonAppDataFolder
            myProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal

            Try
                Process.Start(myProcessStartInfo)
            Catch ex2 As Exception

            End Try


        End Try

    End Sub

End Class
