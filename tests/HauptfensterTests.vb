Imports System.Drawing
Imports System.Windows.Forms
Imports BrareNo

' Das Hauptfenster (frmHauptForm) nach der Anmeldung und was sein Menü öffnet: Fenster und
' Statusleiste, Beenden und zeitgesteuertes Beenden (in einem Kindprozess, denn beide enden mit
' End), Shop, Hilfe und Protokollordner, Update-Prüfung und Änderungen, Anregungen per Mail,
' Statistik, Info, Löschliste und der Downloaddialog der Fernwartung.
Public Class HauptfensterTests

    Private Shared ReadOnly Property Hauptfenster As frmHauptForm
        Get
            ' This is the My.Forms default instance. Every test that calls NachDerLizenzpruefung
            ' shares this one window, so state left on it carries into later tests.
            Return Global.BrareNo.My.MyProject.Forms.frmHauptForm
        End Get
    End Property

    ''' <summary>Was cmdOK_Click nach der Lizenzprüfung aufruft, soweit das Hauptfenster es braucht:
    ''' ERP anmelden, Hauptfenster zeigen, Anmeldestatus und ERP-Version in die Statusleiste.</summary>
    Private Shared Sub NachDerLizenzpruefung()
        ErpAnmelden()
        ' When an earlier test already showed the shared window, showing it and filling the status
        ' bar are skipped; ErpAnmelden still runs on every call.
        If Hauptfenster.Visible Then Exit Sub
        Hauptfenster.Show()
        Hauptfenster.lblToolStripStatusAnmeldestatus.Text = "ANGEMELDET," & BPBenutzer_Berechtigungsbezeichnung("Supervisor")
        Hauptfenster.lblToolStripStatusBPversion.Text = CType(BPapp, BpNT.IAutoApplication18).GetVersionEx()
    End Sub

    Private Shared Sub Parameter(name As String, typ As FBProgramParameterType, wert As Object)
        ' All parameters in these tests go to the APPPARAMETER table.
        FBSetProgrammParameter(name, typ, wert, "APPPARAMETER", Nothing)
    End Sub

    ''' <summary>Löst ausloesen aus; sobald ein Fenster vom Typ T sichtbar ist (auch modal),
    ''' liest lesen daraus, dann wird es geschlossen. Nothing, wenn keins kam.</summary>
    Private Shared Function Abfangen(Of T As Form)(ausloesen As Action, lesen As Func(Of T, String)) As String
        Dim ergebnis As String = Nothing
        ' A WinForms Timer ticks on the UI thread, so it fires only while the wait loop below
        ' pumps messages, or while a modal dialog's own message loop runs; that is how it also
        ' finds forms opened with ShowDialog.
        Using uhr As New Timer With {.Interval = 200}
            AddHandler uhr.Tick,
                Sub()
                    Dim f = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                    If f Is Nothing Then Exit Sub
                    ' The timer stops before lesen runs, so a later tick cannot read the same form
                    ' again while lesen or Close is still busy.
                    uhr.Stop()
                    ergebnis = lesen(f)
                    ' lesen may already have closed the form, for example by clicking OK, hence
                    ' the Visible check.
                    If f.Visible Then f.Close()
                End Sub
            uhr.Start()
            ausloesen()
            Dim bis = Now.AddSeconds(10)
            ' The wait lasts at most 10 seconds. If lesen returns Nothing, the result looks the
            ' same as no form at all and the function returns Nothing.
            Do While ergebnis Is Nothing And Now < bis
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
        End Using
        Return ergebnis
    End Function

    ''' <summary>Startet einen Hilfsserver (python3) und wartet, bis er auf adresse:port antwortet.</summary>
    Private Shared Function Server(programm As String, argumente As String, adresse As String, port As Integer) As Process
        ' Polls up to 100 times at 100 ms, about 10 s, for a TCP connection; on the first
        ' successful connect the process is returned and the probe client is disposed at once.
        Dim p = Process.Start(New ProcessStartInfo(programm, argumente) With {.UseShellExecute = False})
        For i = 1 To 100
            Try
                Using c As New Net.Sockets.TcpClient(adresse, port)
                    Return p
                End Using
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        ' On timeout the started process is killed so it does not outlive the test.
        p.Kill()
        Throw New Exception("Server startet nicht: " & programm & " " & argumente)
    End Function

    Private Shared Function UpdateServer(version As Integer) As Process
        ' The script path comes from BRARENO_REPO, and the same UPDATE_ADRESSE value is both
        ' passed to the script and polled on port 80. The version number is what the update check
        ' and the changelog then report, e.g. V:1535.
        Return Server("python3", """" & Path.Combine(Environment.GetEnvironmentVariable("BRARENO_REPO"), "stubs/UpdateServer/updateserver.py") & """ --version " & version & " --adresse " & Environment.GetEnvironmentVariable("UPDATE_ADRESSE"), Environment.GetEnvironmentVariable("UPDATE_ADRESSE"), 80)
    End Function

    Private Shared Sub Beenden(p As Process)
        ' WaitForExit after Kill makes sure port 80 is free before the next UpdateServer call in
        ' the same test.
        p.Kill()
        p.WaitForExit()
    End Sub

    Private Shared Function ProtokollLaenge() As Long
        ' A missing log gives 0, so ProtokollAb reads the whole file the child creates.
        Return If(File.Exists(Protokoll.Datei), New FileInfo(Protokoll.Datei).Length, 0)
    End Function

    Private Shared Function ProtokollAb(laenge As Long) As String
        ' FileShare.ReadWrite allows reading while the program still holds the log open for
        ' writing; seeking to the earlier length returns only what was appended since.
        Using s As New FileStream(Protokoll.Datei, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            s.Seek(laenge, SeekOrigin.Begin)
            Return New StreamReader(s).ReadToEnd()
        End Using
    End Function

#Region "Kindprozess: Wege, die mit End enden"

    ''' <summary>Läuft im Kindprozess (aus Kind_starten): Hauptfenster zeigen, den
    ''' Arbeitsplatz sperren wie frmLogin_Load, dann beenden: "Beenden" über das Menü mit gegebener
    ''' Fenstergröße, "Uhrzeit" über die in UHRZEITPROGRAMMBEENDEN eingetragene Uhrzeit.</summary>
    Public Shared Sub Kindprozess(art As String)
        Try
            ' The child repeats what a real start does: ERP login and shown main window, then
            ' FBCheckComputerName writes this machine's name as the lock, which the Beenden test
            ' expects to be cleared again.
            NachDerLizenzpruefung()
            FBCheckComputerName()
            ' With logging on, the shutdown path writes the closing lines the parent test reads.
            Protokollfunktion = True
            If art = "Beenden" Then
                ' These bounds are the values the parent test reads back from frmHauptform_left,
                ' top, width and height.
                Hauptfenster.Bounds = New Rectangle(30, 40, 850, 610)
                Hauptfenster.ToolStripMenuItemBeenden.PerformClick()
            Else
                ' Example: at 12:34:55 it sleeps 6 s to 12:35:01, so at least about 50 seconds of
                ' the written minute remain before the window runs and checks the time.
                If Now.Second >= 50 Then Threading.Thread.Sleep((61 - Now.Second) * 1000)
                Parameter("UHRZEITPROGRAMMBEENDEN", FBProgramParameterType.STRING, Format(Now, "HH:mm"))
                ' FBHashProgrammParameter is cleared so the next read of UHRZEITPROGRAMMBEENDEN
                ' cannot return an earlier value held there.
                FBHashProgrammParameter.Clear()
                Application.Run(Hauptfenster)
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
        ' The tests expect exit code 0 from both paths; reaching this line, with or without a
        ' printed exception, gives exit code 3, which the Equal(0, ...) asserts report.
        Environment.Exit(3)
    End Sub

    ''' <summary>Startet Kindprozess(art) in einem eigenen Prozess: ein kleines Programm neben den
    ''' Tests (mit deren Bindungsumleitungen), einmal mit mcs übersetzt. Gibt den Exitcode.</summary>
    Private Shared Function Kind_starten(art As String) As Integer
        ' The child executable is built once next to the test assembly and reused while the file
        ' exists, so a change to Kindprozess's signature needs the file deleted first.
        Dim ordner = Path.GetDirectoryName(GetType(HauptfensterTests).Assembly.Location)
        Dim exe = Path.Combine(ordner, "kind_hauptfenster.exe")
        If Not File.Exists(exe) Then
            Dim quelle = Path.Combine(Environment.GetEnvironmentVariable("BRARENO_TESTORDNER"), "kind_hauptfenster.cs")
            ' The C# stub only forwards a[0], so a start without an argument throws before
            ' Kindprozess runs.
            File.WriteAllText(quelle, "static class Kind { static void Main(string[] a) { BrareNo.Tests.HauptfensterTests.Kindprozess(a[0]); } }")
            Dim mcs = Process.Start(New ProcessStartInfo("mcs", "-out:kind_hauptfenster.exe -r:BrareNo.Tests.dll """ & quelle & """") With {.UseShellExecute = False, .WorkingDirectory = ordner})
            mcs.WaitForExit()
            ' A copy of the test config gives the child the same binding redirects as the test
            ' assembly.
            File.Copy(Path.Combine(ordner, "BrareNo.Tests.dll.config"), exe & ".config", True)
        End If
        Dim p = Process.Start(New ProcessStartInfo("mono", "kind_hauptfenster.exe " & art) With {.UseShellExecute = False, .WorkingDirectory = ordner})
        ' After 90 s a hung child is killed and -1 is returned, which fails the Equal(0, ...)
        ' asserts.
        If Not p.WaitForExit(90000) Then p.Kill() : Return -1
        Return p.ExitCode
    End Function

    <Fact>
    Public Sub Beenden_speichert_Fenster_gibt_Arbeitsplatz_frei_und_schliesst_Protokoll()
        ' Opens the test's own database so the reads below see the APPPARAMETER table the child
        ' wrote to.
        EigeneDatenbankOeffnen()
        Dim laenge = ProtokollLaenge()
        Assert.Equal(0, Kind_starten("Beenden"))
        Dim neu = ProtokollAb(laenge)
        Assert.Contains("büro+ COM Schnittstelle wird beendet.", neu)
        ' The closing line must be the last text appended, ending in CRLF.
        Assert.EndsWith("Das Programm wurde beendet." & vbCrLf, neu)
        ' An empty ComputerName shows the child released the workstation lock on exit.
        Assert.Equal("", FBGetProgrammParameter("ComputerName", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString)
        Assert.Equal(850, CInt(FBGetProgrammParameter("frmHauptform_width", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing)))
        Assert.Equal(610, CInt(FBGetProgrammParameter("frmHauptform_height", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing)))
        Assert.Equal(30, CInt(FBGetProgrammParameter("frmHauptform_left", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing)))
        Assert.Equal(40, CInt(FBGetProgrammParameter("frmHauptform_top", FBProgramParameterType.INTEGER, "APPPARAMETER", Nothing)))
    End Sub

    <Fact>
    Public Sub Uhrzeit_Programm_beenden_beendet_das_Programm_zur_eingestellten_Minute()
        EigeneDatenbankOeffnen()
        Dim laenge = ProtokollLaenge()
        Try
            Assert.Equal(0, Kind_starten("Uhrzeit"))
        Finally
            ' Overwritten in Finally so the configured shutdown minute does not stay in the table
            ' for later tests, even when the child fails.
            Parameter("UHRZEITPROGRAMMBEENDEN", FBProgramParameterType.STRING, "-----")
        End Try
        Dim neu = ProtokollAb(laenge)
        Assert.Contains("In den Automatik Einstellungen ist hinterlegt, dass das Programm nun automatisch beendet werden soll.", neu)
        Assert.Contains("Das Programm wird automatisch beendet.", neu)
        Assert.Equal("", FBGetProgrammParameter("ComputerName", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString)
    End Sub

#End Region

    <Fact>
    Public Sub Fenster_bekommt_gespeicherte_Groesse_Hintergrundbild_und_Statusleiste()
        ' A fresh frmHauptForm is created below rather than the shared default instance, so its
        ' own load applies the stored size and background image.
        NachDerLizenzpruefung()
        Dim bild = Path.Combine(Environment.GetEnvironmentVariable("BRARENO_TESTORDNER"), "hintergrund.png")
        ' The 64×48 size is the fingerprint: the expected BackgroundImage size proves the file
        ' named in ASCFHINTERGRUNDBILD was loaded.
        Using b As New Bitmap(64, 48)
            b.Save(bild, Imaging.ImageFormat.Png)
        End Using
        Parameter("ASCFHINTERGRUNDBILD", FBProgramParameterType.STRING, bild)
        Parameter("frmHauptform_width", FBProgramParameterType.INTEGER, 820)
        Parameter("frmHauptform_height", FBProgramParameterType.INTEGER, 560)
        Dim f As New frmHauptForm
        Try
            f.Show()
            ' The clock timer is switched off so it does not keep running on this extra window
            ' after the test.
            f.Timer_Uhrzeit.Enabled = False
            Assert.Equal(New Size(820, 560), f.Size)
            Assert.Equal(New Size(64, 48), f.BackgroundImage.Size)
            Assert.Equal(GetProgrammversion(False), f.lblStatus_ASCFlexProgrammversion.Text)
            Assert.StartsWith("Lizenz bis: ", f.lblToolStripStatusLizenzende.Text)

            ' Ohne Lizenzdatei (Demo-Kennung, keine Lizenz) sagt die Statusleiste das, rot unterlegt.
            Dim vorher = BrareNoLizenz
            ' BrareNoLizenz and lizenz are shared module state and are restored in Finally, so
            ' later tests see the real licence state.
            Dim lizenzVorher = lizenz
            Try
                BrareNoLizenz.IST_DEMOVERSION = True
                lizenz = False
                f.Statusbar_Eintragen()
                Assert.Equal("Keine Lizenz gefunden", f.lblToolStripStatusLizenzende.Text)
                Assert.Equal(Color.Pink, f.lblToolStripStatusLizenzende.BackColor)
            Finally
                BrareNoLizenz = vorher
                lizenz = lizenzVorher
            End Try

            ' Ein eingestelltes Bild, das es nicht mehr gibt: kein Hintergrundbild.
            Parameter("ASCFHINTERGRUNDBILD", FBProgramParameterType.STRING, bild & ".fehlt")
            ' Reloading with a path that does not exist must leave BackgroundImage Nothing.
            f.Hintergrundbild_laden()
            Assert.Null(f.BackgroundImage)
        Finally
            ' Restores <STANDARD> for later tests; the window is hidden, not closed.
            Parameter("ASCFHINTERGRUNDBILD", FBProgramParameterType.STRING, "<STANDARD>")
            f.Hide()
        End Try
    End Sub

    <Fact>
    Public Sub Shop_oeffnen_ohne_Shopadresse_meldet_den_Fehler()
        NachDerLizenzpruefung()
        ' With an empty Shopadresse opening the browser fails; DoEvents lets queued handlers run
        ' before the collected messages are checked.
        Parameter("Shopadresse", FBProgramParameterType.STRING, "")
        Using m As New Meldungen()
            Hauptfenster.CMDToolStripDropDownShopOeffnen.PerformClick()
            Application.DoEvents()
            Assert.Contains("FEHLER: Fehler beim Versuch die Shopadresse im Standard-Browser zu öffnen.", m.ToString)
        End Using
    End Sub

    <Fact>
    Public Sub Hilfe_ohne_Anleitung_meldet_die_fehlende_Datei_Protokollordner_wird_angelegt()
        NachDerLizenzpruefung()
        Using m As New Meldungen()
            Hauptfenster.ToolStripMenuItemHilfedateiAufrufen.PerformClick()
            ' The expected path is built from Application.StartupPath with a backslash, the same
            ' way the program joins it.
            Assert.Contains("Kann Hilfedatei: " & Application.StartupPath & "\BrareNo Anleitung.pdf nicht finden.", m.ToString)
            Hauptfenster.ToolStripMenuItemProtokollordnerÖffnen.PerformClick()
        End Using
        ' Checked after the Using block: opening the log folder from the menu must have created
        ' Protokoll.Ordner.
        Assert.True(Directory.Exists(Protokoll.Ordner))
    End Sub

    <Fact>
    Public Sub Update_Pruefung_aus_dem_Menue_und_beim_Start_und_Aenderungen()
        NachDerLizenzpruefung()
        ' Server version 1535 is taken as no newer release, so the menu check reports no new
        ' version, and the changelog from the same server contains V:1535.
        Dim p = UpdateServer(1535)
        Try
            Assert.Equal("Keine neue Programmversion vorhanden.",
                         Abfangen(Of FrmCheckforUpdates)(Sub() Hauptfenster.ToolStripMenuItemAufNeueVersionPrüfen.PerformClick(), Function(f) f.txtChange.Text))
            Assert.Contains("V:1535", Abfangen(Of FrmChangelog)(Sub() Hauptfenster.ToolStripMenuItemChangeLogNeuerungenAnsehen.PerformClick(), Function(f) f.txtChangelog.Text))
        Finally
            Beenden(p)
        End Try

        ' Beim Start mit AutoCheckForOnlineupdate: erst still prüfen, bei neuer Version zeigen.
        p = UpdateServer(1536)
        Parameter("AutoCheckForOnlineupdate", FBProgramParameterType.BOOLEAN, True)
        Dim f2 As New frmHauptForm
        Try
            Assert.StartsWith("Eine neue Programmversion wurde gefunden.", Abfangen(Of FrmCheckforUpdates)(Sub() f2.Show(), Function(f) f.txtChange.Text))
        Finally
            ' Reset before hiding so later main windows do not check again on start.
            Parameter("AutoCheckForOnlineupdate", FBProgramParameterType.BOOLEAN, False)
            f2.Timer_Uhrzeit.Enabled = False
            f2.Hide()
            Beenden(p)
        End Try
    End Sub

    <Fact>
    Public Sub Anregungen_gehen_als_Mail_an_den_Empfaenger_aus_den_SMTP_Einstellungen()
        NachDerLizenzpruefung()
        ' A random port from 20000 to 39999 lowers the chance of hitting a port still held by an
        ' earlier run.
        Dim port = 20000 + New Random().Next(20000)
        Dim postfach = Path.Combine(Environment.GetEnvironmentVariable("BRARENO_TESTORDNER"), "postfach")
        ' aiosmtpd with the Mailbox handler stores each received mail as a file under
        ' postfach/new, which is read below.
        Dim p = Server("/usr/bin/python3", "-m aiosmtpd -n -l 127.0.0.1:" & port & " -c aiosmtpd.handlers.Mailbox """ & postfach & """", "127.0.0.1", port)
        Try
            Parameter("SMTPServer", FBProgramParameterType.STRING, "127.0.0.1")
            Parameter("SMTPPort", FBProgramParameterType.STRING, port.ToString)
            Parameter("SMTPAbsender", FBProgramParameterType.STRING, "anwender@firma.example")
            ' The menu opens the FrmFeedback default instance, which is then filled and sent
            ' directly.
            Hauptfenster.ToolStripMenuItemAnregungenProblemeMelden.PerformClick()
            Dim fb = Global.BrareNo.My.MyProject.Forms.FrmFeedback
            fb.txtBetreff.Text = "Hauptfenstertest"
            fb.txtNachricht.Text = "Der Abgleich bleibt stehen."
            fb.cmdSenden.PerformClick()
            Assert.Equal("Mail wurde verschickt.", fb.lblStatus.Text)
            fb.Close()
            ' Single fails unless exactly one mail is in the mailbox, so the folder must be empty
            ' when the test starts.
            Dim mail = File.ReadAllText(Directory.GetFiles(Path.Combine(postfach, "new")).Single())
            ' The recipient is fixed in the program, not taken from SMTPAbsender, and the subject
            ' gets a fixed prefix before the entered text.
            Assert.Contains("To: info@vendor.example", mail)
            Assert.Contains("Subject: BrareNo Anregungen/Probleme: Hauptfenstertest", mail)
            Assert.Contains("Der Abgleich bleibt stehen.", mail)
        Finally
            Beenden(p)
        End Try
    End Sub

    <Fact>
    Public Sub Statistik_zaehlt_die_zum_Loeschen_vorgemerkten_Artikel()
        NachDerLizenzpruefung()
        Dim st = Global.BrareNo.My.MyProject.Forms.frmStatistik
        ' Reads the Wert column of the row whose Kennzahl is 'davon zum Löschen vorgemerkt';
        ' Single throws if that row is missing or duplicated.
        Dim wert = Function() CInt(CType(st.DGVStatistik.DataSource, DataTable).Select("Kennzahl='davon zum Löschen vorgemerkt'").Single()("Wert"))
        Hauptfenster.ToolStripMenuItemStatistik.PerformClick()
        Dim vorher = wert()
        ' A row with CHANGE 'D' counts as marked for deletion; the fixed ID 91201 is removed in
        ' Finally so the count returns to vorher.
        FBExecuteSQLNonQuery("insert into SYNC_A_ARTIKEL (ID, ASID, ASARTNR, CHANGE) values (91201, 91201, 'HF-STATISTIK', 'D')", Nothing)
        Try
            ' The new count is read only after cmdAktualisieren reloads the grid.
            st.cmdAktualisieren.PerformClick()
            Assert.Equal(vorher + 1, wert())
        Finally
            FBExecuteSQLNonQuery("delete from SYNC_A_ARTIKEL where ID = 91201", Nothing)
            st.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Info_zeigt_Version_und_Datenordner_Kennwort_fuer_den_Neueinlesen_Reset_bleibt()
        NachDerLizenzpruefung()
        Dim info = Global.BrareNo.My.MyProject.Forms.frmInfo
        Hauptfenster.ToolStripMenuItemInfo.PerformClick()
        Try
            Assert.Equal(GetProgrammversion(False), info.lblVersion.Text)
            Assert.Contains(CommonAppDataFolder, info.txtDescription.Text)

            ' Doppelklick aufs Logo fragt das Kennwort ab; ein falsches bricht ab, ohne etwas zu ändern.
            Using m As New Meldungen()
                ' The double-click handler is non-public, so it is invoked by reflection with a
                ' null sender; Abfangen catches the password box, reads its default, enters a
                ' wrong password and clicks OK.
                Dim vorgabe = Abfangen(Of FrmPasswordInputBox)(
                    Sub() GetType(frmInfo).GetMethod("LogoPictureBox_DoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(info, {Nothing, EventArgs.Empty}),
                    Function(k)
                        Dim v = k.lblKennwortVorgabe.Text
                        k.txtKennwort.Text = "falsch"
                        k.cmdOK.PerformClick()
                        Return v
                    End Function)
                ' A wrong entry must produce both messages and change nothing.
                Assert.Equal("<KENNWORT>", vorgabe)
                Assert.Contains("Das Kennwort ist nicht richtig.", m.ToString)
                Assert.Contains("Abbruch...", m.ToString)
            End Using
        Finally
            info.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Loeschliste_erscheint_bei_Artikeln_mit_D_und_oeffnet_frmDeleteList()
        NachDerLizenzpruefung()
        ShopDatenbankOeffnen()
        ' Any leftover row 91202 is removed first, so the first check reflects only existing rows:
        ' the menu item must be available exactly when some row has change='D'.
        FBExecuteSQLNonQuery("delete from SYNC_A_ARTIKEL where ID = 91202", Nothing)
        ' LoeschListeCheck sets the menu item's Available state, so it must be called again after
        ' the insert.
        LoeschListeCheck()
        Dim ohne = FBGetRecordcount("SYNC_A_ARTIKEL", "select * from sync_a_artikel where sync_a_artikel.change='D';", Nothing)
        Assert.Equal(ohne > 0, Hauptfenster.ToolStripMenuItemLöschliste.Available)
        FBExecuteSQLNonQuery("insert into SYNC_A_ARTIKEL (ID, ASID, ASARTNR, CHANGE) values (91202, 91202, 'HF-LOESCHLISTE', 'D')", Nothing)
        Try
            LoeschListeCheck()
            Assert.True(Hauptfenster.ToolStripMenuItemLöschliste.Available)
            Hauptfenster.ToolStripMenuItemLöschliste.PerformClick()
            Assert.IsType(Of frmDeleteList)(AnzeigeFormular)
            Assert.True(AnzeigeFormular.Visible)
            ' Das eingebettete Fenster endet über der Statusleiste.
            Dim lage = AnzeigeFormular.Bounds.ToString & " " & Hauptfenster.ClientSize.ToString
            ' Computed before Close and asserted after it, so the list window is closed even when
            ' the check fails.
            Dim passt = AnzeigeFormular.Bottom <= Hauptfenster.ClientSize.Height - Hauptfenster.StatusStrip.Height
            AnzeigeFormular.Close()
            Assert.True(passt, lage)
            Assert.True(Hauptfenster.ToolStripMenuItemInfo.Enabled)
        Finally
            FBExecuteSQLNonQuery("delete from SYNC_A_ARTIKEL where ID = 91202", Nothing)
        End Try
    End Sub

    ''' <summary>Der Downloaddialog, so wie Fernwartung_starten ihn aufruft (Autostart, danach
    ''' Rückgabe im Klartext).</summary>
    Private Shared Function Herunterladen(quelle As String, ziel As String, mindestgroesse As String, bild As Boolean) As String
        Using d As New FrmDownload
            ' The test relies on chkAutostartDownload making the dialog start the download itself,
            ' so ShowDialog returns without user input.
            d.lblBenutzername.Text = ""
            d.lblKennwort.Text = ""
            d.lblQuelldatei.Text = quelle
            d.lblZieldatei.Text = ziel
            d.chkDownload_ist_Bilddatei.Checked = bild
            d.chkAutostartDownload.Checked = True
            d.lblMindestgröße.Text = mindestgroesse
            d.ShowDialog()
            ' Result strings seen in the test: "OK" for a local copy, "" for a successful HTTP
            ' download, "ZU KLEIN" and "KEIN BILD" for failed checks.
            Return d.Rueckgabewert_im_Klartext
        End Using
    End Function

    <Fact>
    Public Sub Downloaddialog_laedt_ueber_HTTP_und_kopiert_lokal_mit_Mindestgroesse_und_Bildpruefung()
        ErpAnmelden()
        Dim ordner = Environment.GetEnvironmentVariable("BRARENO_TESTORDNER")
        Dim bild = Path.Combine(ordner, "download_quelle.png")
        Using b As New Bitmap(20, 10)
            b.Save(bild, Imaging.ImageFormat.Png)
        End Using
        Dim ziel = Path.Combine(ordner, "download_ziel.dat")

        ' A local path is copied byte for byte, and the PNG passes the image check.
        Assert.Equal("OK", Herunterladen(bild, ziel, "", True))
        Assert.Equal(File.ReadAllBytes(bild), File.ReadAllBytes(ziel))
        ' A minimum size of 1000000 exceeds the small PNG, so the result is ZU KLEIN and no target
        ' file remains.
        Assert.Equal("ZU KLEIN", Herunterladen(bild, ziel, "1000000", False))
        Assert.False(File.Exists(ziel))

        Dim p = UpdateServer(1535)
        Try
            ' The changelog text from the update server downloads with result "", and its text
            ' contains V:1535.
            Assert.Equal("", Herunterladen("http://updates.example/Dateien/V5/BrareNo/BrareNoChange.txt", ziel, "", False))
            Assert.Contains("V:1535", File.ReadAllText(ziel))
            ' The same text file with the image check gives KEIN BILD, and the target file is
            ' removed.
            Assert.Equal("KEIN BILD", Herunterladen("http://updates.example/Dateien/V5/BrareNo/BrareNoChange.txt", ziel, "", True))
            Assert.False(File.Exists(ziel))
        Finally
            Beenden(p)
        End Try
    End Sub

End Class
