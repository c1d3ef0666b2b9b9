Imports BrareNo.mdlBrareNo
Imports BrareNo.mdlAllgemein
Imports BrareNo.mdlFBDatenbank
Imports BrareNo.mdlGlobal

Public Class frmHauptForm

    Private Sub CMDToolStripDropDownShopOeffnen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMDToolStripDropDownShopOeffnen.Click
        Dim Shopadresse As String
        Shopadresse = FBGetProgrammParameter("Shopadresse", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        Try
            ' Starting a URL opens it in the default browser. An empty or invalid address throws
            ' and ends in the error message below.
            System.Diagnostics.Process.Start(Shopadresse)
            'Neue Fenster bleiben immer im Hintergrund.Daher
            'das Hauptfenster nach vorne holen.
            Me.BringToFront()
        Catch ex As Exception
            Meldung = "Fehler beim Versuch die Shopadresse im Standard-Browser zu öffnen."
            Protokoll.WriteEntry("cmdInternetShopoeffnen_Click: " & Meldung, 999)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, CType(Nothing, System.Windows.Forms.MessageBoxOptions), False)
        End Try
    End Sub

    Private Sub frmHauptForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' These four keys are read back in frmHauptForm_Load; the names must match there.
        FBSetProgrammParameter("frmHauptform_left", FBProgramParameterType.INTEGER, Me.Left, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("frmHauptform_top", FBProgramParameterType.INTEGER, Me.Top, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("frmHauptform_height", FBProgramParameterType.INTEGER, Me.Height, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("frmHauptform_width", FBProgramParameterType.INTEGER, Me.Width, "APPPARAMETER", Nothing)


        ' Each embedded form is closed inside its own Try, so a failing Close does not stop
        ' Programm_beenden from running.
        If FormIsLoaded("frmEinstAllgemein") Then
            'Ein Einstellungsformular ist geöffnet

            Try
                AnzeigeFormular.Close()
            Catch ex As Exception
            End Try

        End If 'Ein Einstellungsformular ist geöffnet


        If FormIsLoaded("frmAbgleich") Then
            'Das Abgleichformular ist geöffnet
            Try
                AnzeigeFormular.Close()
            Catch ex As Exception
            End Try
        End If

        If FormIsLoaded("frmVoraussetzungenPrüfen") Then
            'Das Voraussetzungen prüfen - Formular ist geöffnet
            Try
                AnzeigeFormular.Close()
            Catch ex As Exception
            End Try
        End If

        Programm_beenden()
    End Sub

    Private Sub frmHauptForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Setzen von Position und Größe
        Me.Height = FBGetProgrammParameter("frmHauptform_height", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing)
        Me.Top = FBGetProgrammParameter("frmHauptform_top", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing)
        Me.Left = FBGetProgrammParameter("frmHauptform_left", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing)
        Me.Width = FBGetProgrammParameter("frmHauptform_width", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing)

        ' A saved height and width of 0 mean no stored bounds, so the window is maximised instead.
        If Me.Height = 0 And Me.Width = 0 Then
            Me.WindowState = FormWindowState.Maximized
        Else
            If Me.Height < 200 Then Me.Height = 200
            If Me.Width < 400 Then Me.Width = 400
            ' Only the left and top edges are clamped to 0; the saved values are otherwise used as
            ' stored.
            If Me.Left < 0 Then Me.Left = 0
            If Me.Top < 0 Then Me.Top = 0
        End If
        'Ende Setzen von Position und Größe

        If Not IsIde() Then cmdDiag.Visible = False

        Hintergrundbild_laden()
        Statusbar_Eintragen()

        If Me.WindowState <> FormWindowState.Maximized Then Me.WindowState = FormWindowState.Normal

        'Hauptform nach vorne holen
        Me.BringToFront()

        ' The "dbsync" start parameter and both AutoStart flags start the same sync menu item. The
        ' update check and LoeschListeCheck run only when no sync is started automatically.
        If ProgrammStartParameter = "dbsync" Then


            ToolStripMenuItemAbgleichen.PerformClick()
        Else

            If FBGetProgrammParameter("AutoStartArtikelabgleich", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing) Then
                ToolStripMenuItemAbgleichen.PerformClick()
            ElseIf FBGetProgrammParameter("AutoStartBestellungabgleich", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing) Then
                ToolStripMenuItemAbgleichen.PerformClick()
            Else
                If FBGetProgrammParameter("AutoCheckForOnlineupdate", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing) Then

                    Updatecheck.CheckforFull = True
                    Updatecheck.URL_PHP_BETA = ""
                    Updatecheck.URL_PHP_FULL = "http://updates.example/Dateien/V5/BrareNo/BrareNoVersion.php"
                    ' Keep this version number and the URLs the same as in
                    ' ToolStripMenuItemAufNeueVersionPrüfen_Click, so the automatic check and the
                    ' manual check agree.
                    Updatecheck.CurrentFullVersion = InterneProgrammVersionNummerKurz
                    Updatecheck.ChangeURLPath = "http://updates.example/Dateien/V5/BrareNo/BrareNoChange.TXT"
                    Updatecheck.CheckforBeta = False
                    ' First check is silent. If the dialog returns Yes, the same dialog instance
                    ' is shown again with Silent = False.
                    Updatecheck.Silent = True

                    Dim Ergebnis As DialogResult
                    Dim FCheckforUpdates As New FrmCheckforUpdates()
                    Ergebnis = FCheckforUpdates.ShowDialog()

                    If Ergebnis = System.Windows.Forms.DialogResult.Yes Then

                        Updatecheck.CheckforBeta = False
                        Updatecheck.CheckforFull = True
                        Updatecheck.Silent = False
                        Ergebnis = FCheckforUpdates.ShowDialog()
                    End If
                    FCheckforUpdates.Dispose()
                End If
                LoeschListeCheck()
            End If
        End If
    End Sub

    Sub Statusbar_Eintragen()

        'Programmversionsfeld eintragen
        lblStatus_ASCFlexProgrammversion.Text = GetProgrammversion(False)

        'BPversion und Lizenzende eintragen.
        If Not BrareNoLizenz.IST_DEMOVERSION Then
            'echte Lizenz gefunden
            lblToolStripStatusLizenzende.Text = "Lizenz bis: " & Trim(BrareNoLizenz.LizenzEndeDatum.ToShortDateString)

            Try
                ' The absolute day difference is used, so an end date up to 9 days ahead or up to
                ' 9 days past colours the field pink. Example: an end date 5 days ago gives 5 <
                ' 10, so pink; 15 days ago does not turn pink here.
                If Math.Abs(DateDiff(DateInterval.Day, BrareNoLizenz.LizenzEndeDatum, Now())) < 10 Then
                    'Unter 10 Tagen noch Gültigkeit? Pink einfärben!
                    lblToolStripStatusLizenzende.BackColor = Color.Pink
                End If
            Catch ex As Exception
            End Try

        Else
            'Demo - Lizenzdatei gefunden, bzw. FALLS gefunden auch keine lizenz
            If Not lizenz Then
                ' The demo flag together with lizenz = False means no licence file at all; a demo
                ' licence shows its end date instead.
                lblToolStripStatusLizenzende.Text = "Keine Lizenz gefunden"
            Else
                lblToolStripStatusLizenzende.Text = "DEMO-Lizenz bis: " & Trim(BrareNoLizenz.LizenzEndeDatum.ToShortDateString)
            End If
            'Demo-Lizenz
            lblToolStripStatusLizenzende.BackColor = Color.Pink

        End If

    End Sub

    Sub Hintergrundbild_laden()
        Dim Hintergrundbild As String

        Hintergrundbild = FBGetProgrammParameter("ASCFHINTERGRUNDBILD", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString

        Try
            ' "<STANDARD>" is compared upper-cased, so any letter case works. An empty value also
            ' selects the built-in image.
            If Hintergrundbild.ToUpper = "<STANDARD>" Or Hintergrundbild = "" Then
                'anstatt dem hochgeladenen Hintergrundbild wird dann das
                'Programmeigene Hintergrundbild benutzt.
                Me.BackgroundImage = My.Resources.BrareNo
                Me.BackgroundImageLayout = ImageLayout.Zoom
            Else

                'Den Speicher Interop und FileStream ist hier sehr wichtig

                If System.IO.File.Exists(Hintergrundbild) Then
                    Dim Hintergrund_Image As Image
                    ' File.Open with only FileMode.Open asks for read and write access. If the
                    ' file cannot be opened this way or is not an image, the empty Catch leaves
                    ' the current background unchanged.
                    Dim streamImage As System.IO.Stream = System.IO.File.Open(Hintergrundbild, IO.FileMode.Open)

                    Try
                        Hintergrund_Image = System.Drawing.Image.FromStream(streamImage)
                    Finally
                        streamImage.Close()
                    End Try
                    Me.BackgroundImage = Hintergrund_Image
                    Me.BackgroundImageLayout = ImageLayout.Zoom
                    Me.Refresh()
                Else
                    ' A configured path that no longer exists leaves the window without a
                    ' background image.
                    Me.BackgroundImage = Nothing
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmHauptform_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        'Aufruf eigene SUB für Anpassung AnzeigeFormular - Größe
        ResizeFormular()
    End Sub

    Sub ResizeFormular()
        ' Resize also fires while Load sets the saved size. The Catch keeps a resize from failing
        ' when no embedded form can be positioned.
        Try
            With AnzeigeFormular
                .Left = 0
                ' The embedded form starts below the menu bar, so the menu stays visible and
                ' clickable.
                .Top = Menueleiste.Height
                .Height = Me.ClientSize.Height - Menueleiste.Height - StatusStrip.Height
                .Width = Me.Width
                .Refresh()
            End With
        Catch ex As Exception
        End Try
    End Sub

    Sub MenueDarstellung(ByVal wirdDargestellt As Boolean)
        'Wird aufgerufen, wenn ein anderes Formular geladen wird.
        'Abgleich, Einstellungen etc.
        'Menüellemente müssen dann deaktiviert werden um keine
        'Probleme mit paralleler Bedienung auszulösen.
        ToolStripMenuItemKonfiguration.Enabled = wirdDargestellt
        ' Beenden is disabled together with the other items, so the program cannot be ended from
        ' the menu while an embedded form is in use.
        ToolStripMenuItemBeenden.Enabled = wirdDargestellt
        ToolStripMenuItemAbgleichen.Enabled = wirdDargestellt


        ToolStripMenuItemInfo.Enabled = wirdDargestellt
        ToolStripMenuItemAufNeueVersionPrüfen.Enabled = wirdDargestellt
        ToolStripMenuItemChangeLogNeuerungenAnsehen.Enabled = wirdDargestellt
        ToolStripMenuItemAnregungenProblemeMelden.Enabled = wirdDargestellt

        'Abfrage, ob die Löschliste geladen werden soll.
        LoeschListeCheck()
        ' LoeschListeCheck runs first, so any change it makes to the item's visibility is in place
        ' before this test. A hidden item is not enabled.
        If ToolStripMenuItemLöschliste.Visible = True Then
            ToolStripMenuItemLöschliste.Enabled = wirdDargestellt
        End If


    End Sub

    Private Sub frmHauptform_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        '----------------------------------------------------------------------------------------
        'Das Loginformular wird überdeckt - es ist quasi unsichtbar, wird aber als geöffnetes
        'Formular gewinnt es bei Handbedienung kein Fokus. Also kann man nicht kein BPuser+
        'sperren, der gerade am arbeiten ist.
        frmLogin.Hide()
    End Sub

    Private Sub MenuItemKonfigurationEinstellungen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemKonfigurationEinstellungen.Click
        Dim bNoSupervisorNeeded As Boolean = False
        'Supervisor prüfung?
        bNoSupervisorNeeded = BooleanNotDBnull(FBGetProgrammParameter("NoSuperVisorNeeded", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)

        ' A comma in the login status text marks a büro+ user login. Without a comma no supervisor
        ' check is made. With one, the upper-cased text must contain ",SUPER" unless
        ' NoSuperVisorNeeded is set; a missing value counts as False.
        If InStr(lblToolStripStatusAnmeldestatus.Text, ",", CompareMethod.Binary) > 0 Then
            'BPuser+ angemeldet. Einstellungen ändern geht nur mit Supervisor!
            If Not bNoSupervisorNeeded Then
                If InStr(lblToolStripStatusAnmeldestatus.Text.ToUpper, ",SUPER", CompareMethod.Binary) = 0 Then
                    'Kein Supervisor - User angemeldet. Sperre erzwingen.
                    Meldung = "Sie benötigen einen büro+ Supervisor Account um die Einstellungen ändern zu können." & vbNewLine
                    Meldung += "Starten Sie BrareNo erneut und melden Sie sich mit einem Benutzernamen an, der im büro+ Supervisorrechte hat."
                    MessageBox.Show(Meldung, "Kein Supervisor...", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, DirectCast(Nothing, System.Windows.Forms.MessageBoxOptions), False)
                    Exit Sub
                End If
            End If

        End If


        'Menü deaktivieren um Mehrfachaufruf zu verhindern
        MenueDarstellung(False)

        ' AnzeigeFormular holds only one embedded form at a time. The sync form is closed before
        ' the reference is overwritten, or it would stay open with nothing pointing at it.
        If FormIsLoaded("frmAbgleich") Then
            'Wenn hier das Formular geladen ist, dann muss zuerst das
            'Abgleichformular geschlossen werden.
            'Achtung: diese Möglichkeit erfolgt erst früherer Versionen
            '         Aktuell kann der Abgleich nur zu Ende ausgeführt oder abgebrochen
            '         werden.

            'Abgleichformular schließen
            AnzeigeFormular.Close()


        End If

        'Einstellungsformular laden = Allgemeine Einstellungen ansteuern.
        AnzeigeFormular = New frmEinstAllgemein()

        'Das EinstellungsFormular wird dann in diesem Formular dargestellt
        '------------------------------------------------------------------
        AnzeigeFormular.TopLevel = False
        ' TopLevel is set to False on the line above first, because a top-level form cannot be
        ' given a parent control. The form is then drawn inside the main window below the menu.
        AnzeigeFormular.Parent = Me
        AnzeigeFormular.FormBorderStyle = FormBorderStyle.None


        AnzeigeFormular.WindowState = FormWindowState.Normal
        AnzeigeFormular.Show()

        ' Sizing happens after Show so the new form fills the window at once, not only after the
        ' next resize.
        ResizeFormular()


    End Sub

    Private Sub ToolStripMenuItemBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemBeenden.Click
        Dim Einstellungformgeladen As Boolean
        Einstellungformgeladen = False

        If FormIsLoaded("frmEinstAllgemein") Then
            'Ein Einstellungsformular ist geöffnet
            AnzeigeFormular.Close()
            Einstellungformgeladen = True
        End If 'Ein Einstellungsformular ist geöffnet

        If FormIsLoaded("frmAbgleich") Then
            'Das Abgleichformular ist geöffnet
            Einstellungformgeladen = True

            ' The menu is switched back on before the sync form closes, because the sync form had
            ' disabled it when it opened.
            MenueDarstellung(True)
            AnzeigeFormular.Close()
        End If

        If FormIsLoaded("frmVoraussetzungenPrüfen") Then
            'Das Voraussetzungen prüfen - Formular ist geöffnet
            Einstellungformgeladen = True
            AnzeigeFormular.Close()
        End If


        ' If any embedded form was open, this click only closes it and returns. The program ends
        ' on the next click, when no embedded form is found.
        If Einstellungformgeladen Then
            'Ein Formular ist geöffnet, daher kann das Programm noch nicht beendet werden.
            Exit Sub
        End If

        Try
            AnzeigeFormular.Close()
        Catch ex As Exception
        End Try

        Me.Close()

    End Sub

    Private Sub ToolStripMenuItemAbgleichen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemAbgleichen.Click

        If FormIsLoaded("frmEinstAllgemein") Then
            'Ein Einstellungsformular ist geöffnet
            'Einstellungsformular schließen
            AnzeigeFormular.Close()
        End If

        ' Only one sync form may exist; a second click while it is open does nothing.
        If FormIsLoaded("frmAbgleich") Then
            Exit Sub
        End If


        'Menü deaktivieren um Mehrfachaufruf zu verhindern
        MenueDarstellung(False)

        Try
            'Artikelabgleichformular laden
            AnzeigeFormular = New frmAbgleich()
        Catch ex As Exception
            Protokoll.WriteEntry("ToolStripMenuItemAbgleichen_Click: " & ex.Message, 999)
            MenueDarstellung(True)
            Exit Sub
        End Try

        'Das Abgleichformular wird dann in diesem Formular dargestellt
        AnzeigeFormular.TopLevel = False
        AnzeigeFormular.Parent = Me
        AnzeigeFormular.FormBorderStyle = FormBorderStyle.None

        AnzeigeFormular.WindowState = FormWindowState.Normal

        Try
            AnzeigeFormular.Show()

        Catch ex As Exception
            'Es ist ein Fehler beim Laden des Artikelabgleichformulars passiert
            'Vermutlich sind die Voraussetzungen für den BrareNo - Betrieb
            'nicht geprüft worden. Deshalb das Menü wieder freigeben.
            'Dadurch kann der User erst die Voraussetzungen prüfen und so den Fehler
            'als Ursache ausschließen.
            MenueDarstellung(True)
        End Try

        Try
            'Formular anpassen
            ResizeFormular()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ToolStripMenuItemHilfedateiAufrufen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemHilfedateiAufrufen.Click
        Dim HilfedateiFullPath As String
        'Path Hilfedatei zusammensetzen - momentaner Programmpfad und Dateiname
        HilfedateiFullPath = Application.StartupPath & "\" & "BrareNo Anleitung.pdf"
        'Prüfung auf Existenz der Hilfedatei

        If Not System.IO.File.Exists(HilfedateiFullPath) Then
            ' A missing help file is logged and reported; nothing is started.
            Meldung = "Kann Hilfedatei: " & HilfedateiFullPath & " nicht finden."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            MsgBox(Meldung)
            Exit Sub
        End If
        'Starten der Hilfedatei

        Try
            System.Diagnostics.Process.Start(HilfedateiFullPath)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub FernwartungStartenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemFernwartungStarten.Click
        FrmDownload.Fernwartung_starten()
    End Sub

    Private Sub ToolStripMenuItemAufNeueVersionPrüfen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemAufNeueVersionPrüfen.Click

        Updatecheck.CheckforBeta = False
        Updatecheck.CheckforFull = True
        Updatecheck.URL_PHP_BETA = ""
        Updatecheck.URL_PHP_FULL = "http://updates.example/Dateien/V5/BrareNo/BrareNoVersion.php"
        Updatecheck.CurrentFullVersion = InterneProgrammVersionNummerKurz
        Updatecheck.ChangeURLPath = "http://updates.example/Dateien/V5/BrareNo/BrareNoChange.TXT"
        Updatecheck.Silent = False

        Dim Ergebnis As DialogResult
        Dim FCheckforUpdates As New FrmCheckforUpdates()
        Ergebnis = FCheckforUpdates.ShowDialog()
        FCheckforUpdates.Dispose()

    End Sub

    Private Sub ToolStripMenuItemProtokollordnerÖffnen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemProtokollordnerÖffnen.Click
        Protokollordneröffnen()
    End Sub

    Private Sub ToolStripMenuItem_AnregungenProblemeMelden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemAnregungenProblemeMelden.Click
        'Eingaben bez. SMTP-Server, Port, Username und 
        'Passwort mit Feedbackparametern realisieren
        'alles aus Datenbankparametern lesen.
        FeedbackReceiver.SMTPAbsender = FBGetProgrammParameter("SMTPAbsender", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        FeedbackReceiver.SMTPAuthPassword = FBGetProgrammParameter("SMTPAuthPassword", FBProgramParameterType.PASSWORD, "APPPARAMETER", Nothing)
        FeedbackReceiver.SMTPAuthUser = FBGetProgrammParameter("SMTPAuthUser", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        ' Runs inside the IDE use a different feedback recipient than installed runs.
        If mdlAllgemein.IsIde Then
            mdlFeedback.FeedbackReceiver.SMTPEmpfaenger = "service@vendor.example"
        Else
            mdlFeedback.FeedbackReceiver.SMTPEmpfaenger = "info@vendor.example"
        End If

        ' The port is stored as a string; 25 is passed as the fallback.
        mdlFeedback.FeedbackReceiver.SMTPPort = mdlAllgemein.IntegerNotDBNull(CStr(FBGetProgrammParameter("SMTPPort", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)), 25)
        mdlFeedback.FeedbackReceiver.SMTPServer = FBGetProgrammParameter("SMTPServer", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        FrmFeedback.Show()
        FrmFeedback.BringToFront()
    End Sub

    Private Sub ToolStripMenuItemVoraussetzungenPrüfen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemVoraussetzungenPrüfen.Click
        MenueDarstellung(False)


        ' The sync form is closed before AnzeigeFormular is replaced with the prerequisites form.
        If FormIsLoaded("frmAbgleich") Then
            'Für den Fall, dass noch kein neues Formular geladen werden kann
            AnzeigeFormular.Close()
        End If

        'Formular für die Prüfung der Voraussetzungen laden
        AnzeigeFormular = New frmVoraussetzungenPrüfen()
        'Das Formular wird dann in diesem Formular dargestellt
        '------------------------------------------------------------------
        AnzeigeFormular.TopLevel = False
        AnzeigeFormular.Parent = Me
        AnzeigeFormular.FormBorderStyle = FormBorderStyle.None

        AnzeigeFormular.WindowState = FormWindowState.Normal
        AnzeigeFormular.Show()

        ResizeFormular()

    End Sub

    Private Sub Timer_Uhrzeit_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_Uhrzeit.Tick
        'Format Datum, Uhrzeit - Trennstring
        'Aktuelles Datum / Uhrzeit / eintragen
        ToolStripStatusLabelUhrzeit.Text = Format(Now(), "HH:mm")
        ' The timer ticks every 1000 ms, so this block runs when the seconds read 0, 5, 10 … 55,
        ' about every 5 seconds. The clock label above is updated on every tick.
        If Val(Format(Now(), "ss")) Mod 5 = 0 Then
            'Immer nur alle 5 Sekunden ausführen.
            Dim ZeitProgrammBeenden As String = ""
            ' The stored value is compared as text with Format(Now(), "HH:mm"). It must therefore
            ' have exactly that form, e.g. "07:30"; "7:30" never matches.
            ZeitProgrammBeenden = FBHashGetProgrammParameter("UHRZEITPROGRAMMBEENDEN", FBProgramParameterType.STRING)


            ' Both "-----" and an empty value mean that no automatic shutdown time is set.
            If ZeitProgrammBeenden <> "-----" And ZeitProgrammBeenden <> "" Then

                ' Once AutomaticShutDownCounter is above 0, the time no longer has to match. After
                ' the set minute has passed, shutdown is still retried on every 5-second check
                ' until the program ends.
                If Format(Now(), "HH:mm") = ZeitProgrammBeenden Or AutomaticShutDownCounter > 0 Then


                    'Ist eine Uhrzeit zum Programmbeenden hinterlegt und ist diese Aktuell?
                    Meldung = "In den Automatik Einstellungen ist hinterlegt, dass das Programm nun automatisch beendet werden soll."
                    Protokoll.WriteEntry(Meldung, 999)
                    AutomaticShutDownCounter += 1 'wenn das Programm z.B. aus sonstigen Gründen nicht beendet wird, dann wird es
                    'nach 60 Versuchen (5 Minuten) zwangsweise beendet. So verhindert man, dass Automatikprogramme
                    'nicht beendet werden.

                    'OK es ist tatsächlich die Uhrzeit zum Programmbeenden da!
                    'Erster Versuch, das Programm (geordnet) zu beenden
                    'Ist die Datenbank noch offen?
                    If Not FBCheckFBConnection("APPPARAMETER", Nothing) Then Programm_beenden()
                    If IsNothing(AnzeigeFormular) Then
                        'ist das Formular nicht geladen - dann beende!
                        Programm_beenden()
                    ElseIf Not AnzeigeFormular.Visible Then
                        'ist das Formular geladen, aber nicht sichtbar, dann beende!
                        Programm_beenden()
                    End If

                    ' The embedded form is closed and the program ended only while neither the
                    ' order sync nor the article sync has status GESTARTET. Otherwise the next
                    ' 5-second check tries again.
                    If Not Status_BestellungAbgleich = Abgleich_Status.GESTARTET And Not Status_Artikelabgleich = Abgleich_Status.GESTARTET Then
                        'Automatisches Beenden, kein Abgleich aktiv.
                        'mit dem Beenden des Formulars werden all offenen Tasks und DB - Verbindungen beendet -
                        'wenn dann nicht noch io Tasks laufen lassen - beendet sich das ganze auch!
                        AnzeigeFormular.Close()
                        Programm_beenden()
                    End If

                    ' The counter rises by one per 5-second check, so "> 60" is first true on the
                    ' 61st attempt: 61 × 5 s, a little over 5 minutes after the first attempt.
                    ' Only then is every embedded form closed and the main window closed.
                    If AutomaticShutDownCounter > 60 Then
                        '5 Minuten versucht?
                        Meldung = "Die Automatik konnte auch nach 5 Minuten das Programm nicht beenden - es wird nun zwangsweise beendet."
                        Protokoll.WriteEntry(Meldung, 999)
                        If FormIsLoaded("frmEinstAllgemein") Then
                            'Ein Einstellungsformular ist geöffnet
                            AnzeigeFormular.Close()
                        End If 'Ein Einstellungsformular ist geöffnet

                        If FormIsLoaded("frmAbgleich") Then
                            'Das Abgleichformular ist geöffnet
                            MenueDarstellung(True)
                            AnzeigeFormular.Close()
                        End If

                        If FormIsLoaded("frmVoraussetzungenPrüfen") Then
                            'Das Voraussetzungen prüfen - Formular ist geöffnet
                            AnzeigeFormular.Close()
                        End If
                        Try
                            AnzeigeFormular.Close()
                        Catch ex As Exception

                        End Try
                        ' Closing the main window raises FormClosing, which saves the window
                        ' bounds and calls Programm_beenden.
                        Me.Close()


                    End If
                End If
            End If
            ' Runs on every 5-second check, whether or not a shutdown time is set, so the login
            ' form stays hidden behind the main window.
            frmLogin.Hide()
        End If

    End Sub

    Private Sub cmdDiag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDiag.Click
        ' The diagnosis button is visible only when running in the IDE; clicking it just hides it
        ' again.
        cmdDiag.Visible = False
    End Sub

    Private Sub ToolStripMenuItemChangeLogNeuerungenAnsehen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemChangeLogNeuerungenAnsehen.Click
        Dim ChangeLogDateiURL As String = "http://updates.example/Dateien/V5/BrareNo/BrareNoChange.txt"
        Dim FormChangeLog As New FrmChangelog(ChangeLogDateiURL)


        FormChangeLog.ShowDialog()

    End Sub

    Private Sub ToolStripMenuItemInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemInfo.Click
        frmInfo.Show()
    End Sub

    Private Sub ToolStripMenuItemLöschliste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemLöschliste.Click
        'Löschliste anzeigen und bearbeiten

        If Status_Artikelabgleich = Abgleich_Status.GESTARTET Then
            Protokoll.WriteErrorEntry("Während eines Abgleichs kann man nicht die Löschliste bearbeiten.")
            Exit Sub
        End If

        If Status_BestellungAbgleich = Abgleich_Status.GESTARTET Then
            Protokoll.WriteErrorEntry("Während eines Abgleichs kann man nicht die Löschliste bearbeiten.")
            Exit Sub
        End If

        ' Same rule as for the other embedded forms: close the sync form before the reference is
        ' replaced.
        If FormIsLoaded("frmAbgleich") Then
            'Für den Fall, dass noch kein neues Formular geladen werden kann
            AnzeigeFormular.Close()
        End If


        'Menü deaktivieren um Mehrfachaufruf zu verhindern
        MenueDarstellung(False)

        AnzeigeFormular = New frmDeleteList()


        AnzeigeFormular.TopLevel = False
        AnzeigeFormular.Parent = Me
        AnzeigeFormular.FormBorderStyle = FormBorderStyle.None


        AnzeigeFormular.WindowState = FormWindowState.Normal


        AnzeigeFormular.Show()
        ResizeFormular()

    End Sub

    Private Sub ToolStripMenuItemStatistik_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemStatistik.Click
        frmStatistik.Show()
    End Sub

    Private Sub ToolStripMenuItemLizenzordnerÖffnen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemLizenzordnerÖffnen.Click
        Dim windowstarten As New System.Diagnostics.ProcessStartInfo
        Try
            ' Starting a folder path opens it in Windows Explorer. Errors, e.g. a missing folder,
            ' are ignored.
            windowstarten.FileName = CommonAppDataFolder & "\Lizenz"

            windowstarten.WindowStyle = ProcessWindowStyle.Normal
            Process.Start(windowstarten)
        Catch ex As Exception
        End Try
    End Sub
End Class
