Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports BrareNo

' Start und Anmeldung (frmLogin). Die Wege, die das Programm beenden (Datenbank nicht erreichbar,
' /?, Ungültige Lizenz), laufen in einem Kindprozess von BrareNo.exe: der Test schließt dessen
' Meldungsfenster wie ein Anwender (X11: WM_DELETE_WINDOW) und wartet auf das Programmende.
Public Class LoginTests

    Private Shared Function Parameter(name As String, typ As FBProgramParameterType) As Object
        Return FBGetProgrammParameter(name, typ, "APPPARAMETER", Nothing)
    End Function

    Private Shared Sub Setzen(name As String, typ As FBProgramParameterType, wert As Object)
        FBSetProgrammParameter(name, typ, wert, "APPPARAMETER", Nothing)
    End Sub

    ''' <summary>Ein neues Anmeldefenster zeigen (frmLogin_Load), ohne AUTOLOGON.</summary>
    Private Shared Function Anmeldefenster() As frmLogin
        EigeneDatenbankOeffnen()
        ' AUTOLOGON off keeps Load from clicking OK by itself, so the window stays for the test.
        Setzen("AUTOLOGON", FBProgramParameterType.BOOLEAN, False)
        Dim f As New frmLogin()
        f.Show()
        ' DoEvents lets queued Load work finish before the fields are read.
        Application.DoEvents()
        Return f
    End Function

    <Fact>
    Public Sub Start_oeffnet_die_Datenbank_nimmt_die_Sperre_und_laedt_die_Anmeldefelder()
        EigeneDatenbankOeffnen()
        ' An empty ComputerName means no lock, so Load takes the lock without asking, and the
        ' first assert expects this machine's upper-case name.
        Setzen("ComputerName", FBProgramParameterType.STRING, "")
        Setzen("BPANMELDENAME", FBProgramParameterType.STRING, "Starttest")
        ' Starting from 1534001, the stored version must read 1535001 after start, and PRECHECKOK
        ' must be reset to False.
        Setzen("PROGRAMMVERSION", FBProgramParameterType.INTEGER, 1534001)
        Setzen("PRECHECKOK", FBProgramParameterType.BOOLEAN, True)
        ' Der alte Parameter SYNCZEIT_ARTIK_LTZERFOLG doppelt: der zweite Satz geht beim Start.
        FBExecuteSQLNonQuery("insert into APPPARAMETER (PARANAME) values ('SYNCZEIT_ARTIK_LTZERFOLG');", Nothing)
        FBExecuteSQLNonQuery("insert into APPPARAMETER (PARANAME) values ('SYNCZEIT_ARTIK_LTZERFOLG');", Nothing)

        Dim f = Anmeldefenster()
        Try
            Assert.Equal(My.Computer.Name.ToUpper, CStr(Parameter("ComputerName", FBProgramParameterType.STRING)))
            Assert.Equal("Starttest", f.txtBPAnmeldename.Text)
            Assert.Equal("", f.txtBPKennwort.Text)
            Assert.Equal(1535001, CInt(Parameter("PROGRAMMVERSION", FBProgramParameterType.INTEGER)))
            Assert.False(CBool(Parameter("PRECHECKOK", FBProgramParameterType.BOOLEAN)))
            Assert.Equal(1, FBGetIDVALUE("select count(*) from APPPARAMETER where PARANAME='SYNCZEIT_ARTIK_LTZERFOLG';", Nothing))
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Sperre_eines_anderen_Rechners_fragt_vor_dem_Start()
        EigeneDatenbankOeffnen()
        Setzen("ComputerName", FBProgramParameterType.STRING, "ANDERER-PC")
        ' With Cancel the lock held by ANDERER-PC stays and FBCheckComputerName returns False, and
        ' the message names the other machine; with OK the lock is taken over and this machine's
        ' name is written.
        Using m As New Meldungen(DialogResult.Cancel)
            Assert.False(FBCheckComputerName())
            Assert.Contains("ANDERER-PC", m.ToString)
        End Using
        Assert.Equal("ANDERER-PC", CStr(Parameter("ComputerName", FBProgramParameterType.STRING)))
        Using m As New Meldungen(DialogResult.OK)
            Assert.True(FBCheckComputerName())
        End Using
        Assert.Equal(My.Computer.Name.ToUpper, CStr(Parameter("ComputerName", FBProgramParameterType.STRING)))
    End Sub

    <Fact>
    Public Sub Nicht_erreichbare_Datenbank_meldet_den_Fehler_und_beendet_das_Programm()
        ' An appdata folder of its own, whose INI points at a database path that does not exist;
        ' the child sees it as /usr/share/BrareNo.
        Dim appdata = Path.Combine(Environment.GetEnvironmentVariable("BRARENO_TESTORDNER"), "appdata-unerreichbar")
        Directory.CreateDirectory(Path.Combine(appdata, "Datenbank"))
        File.WriteAllText(Path.Combine(appdata, "Datenbank", "BrareNo.INI"), "[Database]" & vbLf & "FBServer=localhost" & vbLf & "DATABASEALIAS=/gibt/es/nicht/BRARENO.FDB" & vbLf)
        Using kind = KindStarten(appdata)
            Assert.True(FensterSchliessen(kind, "FEHLER!"), "Meldung FEHLER! erscheint nicht")
            Assert.True(kind.WaitForExit(60000), "Programm endet nicht")
        End Using
        ' All log files in the child's appdata are joined, since the file name depends on the
        ' date.
        Dim protokoll = String.Join(vbLf, Directory.GetFiles(Path.Combine(appdata, "Protokoll")).Select(Function(d) File.ReadAllText(d)))
        ' The expected text lists server, port 3050 and alias on separate lines.
        Assert.Contains("Fehler beim Versuch die Datenbank zu initialisieren." & vbNewLine & "localhost" & vbNewLine & "3050" & vbNewLine & "/gibt/es/nicht/BRARENO.FDB", protokoll)
    End Sub

    <Fact>
    Public Sub Startparameter_noauto_schaltet_die_vier_Automatiken_aus()
        EigeneDatenbankOeffnen()
        ' All four flags are set True first, so the test can see /noauto switch each one off in
        ' the database.
        Dim flags = {"AUTOLOGON", "AUTOSTARTARTIKELABGLEICH", "AUTOSTARTBESTELLUNGABGLEICH", "ASAUTOCONNECTONOPENSETTINGS"}
        For Each f In flags
            Setzen(f, FBProgramParameterType.BOOLEAN, True)
        Next
        Using kind = KindStarten(Nothing, "/noauto")
            Try
                Dim ende = Now.AddSeconds(60)
                ' Polls the table every 500 ms for up to 60 s until all four read False, because
                ' the child writes them while it starts.
                While Now < ende AndAlso flags.Any(Function(f) CBool(Parameter(f, FBProgramParameterType.BOOLEAN)))
                    Threading.Thread.Sleep(500)
                End While
                For Each f In flags
                    Assert.False(CBool(Parameter(f, FBProgramParameterType.BOOLEAN)), f)
                Next
                ' Ohne AUTOLOGON wartet das Anmeldefenster auf den Anwender.
                Assert.False(kind.HasExited)
            Finally
                ' Nothing else ends the waiting child, so it is killed here.
                If Not kind.HasExited Then kind.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Startparameter_dbsync_protokolliert_und_meldet_sich_automatisch_an()
        ' The stored login data let the /dbsync start log in automatically although AUTOLOGON is
        ' False.
        AnmeldedatenSpeichern("Mandant1")
        Setzen("AUTOLOGON", FBProgramParameterType.BOOLEAN, False)
        ' DBSYNCDATUM is set to today so its reset to 1/1/1900 after the run is visible.
        Setzen("DBSYNCDATUM", FBProgramParameterType.DATE, Today)
        ' Length of today's log before the start; only the part the child appends is checked.
        Dim vorher = ProtokollAb(0).Length
        Using kind = KindStarten(Nothing, "/dbsync")
            ' Die automatische Anmeldung kommt bis zur Lizenzprüfung (ohne Lizenzdatei ihr Ende).
            Assert.True(FensterSchliessen(kind, "ltige Lizenz"), "Meldung Ungültige Lizenz erscheint nicht")
            Assert.True(kind.WaitForExit(60000), "Programm endet nicht")
        End Using
        Assert.Equal(#1/1/1900#, CDate(Parameter("DBSYNCDATUM", FBProgramParameterType.DATE)))
        ' Das Protokoll ist eingeschaltet: Programm_beenden schreibt seine Schlusszeile.
        Dim neu = ProtokollAb(vorher)
        Assert.Contains("Das Programm wurde beendet.", neu)
    End Sub

    <Fact>
    Public Sub Startparameter_Fragezeichen_zeigt_die_Hilfe_und_endet()
        EigeneDatenbankOeffnen()
        Setzen("AUTOLOGON", FBProgramParameterType.BOOLEAN, False)
        Using kind = KindStarten(Nothing, "/?")
            ' The help window is matched by the title ending "gliche Startparameter"; closing it
            ' must end the program.
            Assert.True(FensterSchliessen(kind, "gliche Startparameter"), "Hilfe erscheint nicht")
            Assert.True(kind.WaitForExit(60000), "Programm endet nicht")
        End Using
    End Sub

    <Fact>
    Public Sub Firmenname_kommt_aus_dem_ERP_und_darf_beim_OK_nicht_leer_sein()
        Dim f = Anmeldefenster()
        Try
            ' cmdFirmenname fetches the company name from the ERP and disables the field.
            f.cmdFirmenname.PerformClick()
            Assert.Equal("Musterfirma GmbH", f.txtBPFirmenname.Text)
            Assert.False(f.txtBPFirmenname.Enabled)

            ' The field is cleared by code although it is disabled; OK must then refuse the empty
            ' name with a message.
            f.txtBPFirmenname.Text = ""
            Assert.Equal("", f.txtBPFirmenname.Text)
            Using m As New Meldungen()
                f.cmdOK.PerformClick()
                Assert.Contains("Der Firmenname darf nicht leer sein", m.ToString)
            End Using
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub OK_speichert_die_Anmeldefelder_und_endet_ohne_Lizenz()
        ' AUTOLOGON klickt OK mit den gespeicherten Feldern; der Mandant kommt groß geschrieben zurück.
        AnmeldedatenSpeichern("mandant1")
        Setzen("AUTOLOGON", FBProgramParameterType.BOOLEAN, True)
        Dim vorher = ProtokollAb(0).Length
        Try
            Using kind = KindStarten(Nothing)
                Assert.True(FensterSchliessen(kind, "ltige Lizenz"), "Meldung Ungültige Lizenz erscheint nicht")
                Assert.True(kind.WaitForExit(60000), "Programm endet nicht")
            End Using
        Finally
            ' Reset in Finally, so later child processes do not log in automatically.
            Setzen("AUTOLOGON", FBProgramParameterType.BOOLEAN, False)
        End Try
        Assert.Equal("MANDANT1", CStr(Parameter("BPMANDANT", FBProgramParameterType.STRING)))
        Dim neu = ProtokollAb(vorher)
        Assert.Contains("keine gültige Lizenzdatei gefunden", neu)
        ' Nach der Lizenzprüfung geht es nicht weiter.
        Assert.DoesNotContain("wurde erfolgreich initialisiert", neu)
    End Sub

    <Fact>
    Public Sub Hinter_der_Lizenzpruefung_oeffnet_das_Hauptfenster_mit_Statusleiste()
        NachDerLizenzpruefung()
        ' Die Datenbank-Updates haben die neue Datenbank von Version 1 an hochgezogen.
        Assert.Equal(13, CInt(Parameter("DBVERSION", FBProgramParameterType.INTEGER)))
        ' Reads the declared length of USER_DUBLETTE.BPADRNR from the Firebird system tables
        ' RDB$RELATION_FIELDS and RDB$FIELDS; an update step must have widened it to 5000.
        Assert.Equal(5000, FBGetIDVALUE("select f.RDB$CHARACTER_LENGTH from RDB$RELATION_FIELDS r join RDB$FIELDS f on f.RDB$FIELD_NAME = r.RDB$FIELD_SOURCE where r.RDB$RELATION_NAME = 'USER_DUBLETTE' and r.RDB$FIELD_NAME = 'BPADRNR';", Nothing))
        Assert.True(FBGetIDVALUE("select first 1 ID from Feldzuweisungen where Feldname='ASCF_VERSANDARTTYP';", Nothing) > 0, "ASCF_VERSANDARTTYP")
        Assert.False(CBool(Parameter("QuickUpdateNoPic", FBProgramParameterType.BOOLEAN)))
        Assert.Contains("MANDANT1", CStr(Parameter("BPMANDANT", FBProgramParameterType.STRING)).ToUpper)
        ' The fixed path works because /usr/share/BrareNo is the data folder in these tests.
        Assert.True(File.Exists("/usr/share/BrareNo/Datenbank/DBBackup.bat"), "DBBackup.bat")
        Assert.True(Global.BrareNo.My.MyProject.Forms.frmSplashScreen.PBarFortschritt.Value > 0, "Fortschritt")
        Dim hf = Global.BrareNo.My.MyProject.Forms.frmHauptForm
        Assert.True(hf.Visible, "Hauptfenster")
        Assert.StartsWith("ANGEMELDET", hf.lblToolStripStatusAnmeldestatus.Text)
        Assert.NotEqual("", hf.lblToolStripStatusBPversion.Text)
    End Sub

    <Fact>
    Public Sub Lizenzordner_aus_Anmeldefenster_und_Hauptmenue()
        ' Unter Mono öffnet Process.Start keinen Ordner: das Anmeldefenster meldet es, das Menü schweigt.
        Dim f = Anmeldefenster()
        Try
            Using m As New Meldungen()
                ' The label's click is raised by invoking the protected Control.OnClick via
                ' reflection, since a Label has no PerformClick.
                GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.lblLizenzordnerOeffnen, {EventArgs.Empty})
                Assert.Contains("Ordner fehlt: Der Ordner 'LIZENZ' existiert nicht.", m.ToString)
            End Using
        Finally
            f.Close()
        End Try
        ' The same action from the main menu must produce no message at all.
        NachDerLizenzpruefung()
        Using m As New Meldungen()
            Global.BrareNo.My.MyProject.Forms.frmHauptForm.ToolStripMenuItemLizenzordnerÖffnen.PerformClick()
            Assert.Equal("", m.ToString)
        End Using
    End Sub

    ' ---- Hilfen: Kindprozess von BrareNo.exe, Meldungsfenster darin finden und schließen ----

    ''' <summary>Das heutige Programmprotokoll (CommonAppDataFolder\Protokoll) ab Zeichen ab.</summary>
    Private Shared Function ProtokollAb(ab As Integer) As String
        ' The log file is named after today's date as yyyy-MM-dd.log. ab counts characters, and
        ' Substring throws if ab exceeds the text length.
        Dim datei = Path.Combine("/usr/share/BrareNo/Protokoll", Now.ToString("yyyy-MM-dd") & ".log")
        ' A missing file gives "", so the length taken before the first run of a day is 0.
        If Not File.Exists(datei) Then Return ""
        Using s As New FileStream(datei, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Return New StreamReader(s).ReadToEnd().Substring(ab)
        End Using
    End Function

    Private Shared Sub AnmeldedatenSpeichern(mandant As String)
        EigeneDatenbankOeffnen()
        ' An empty ComputerName lets the child take the lock without the question a foreign lock
        ' would raise.
        Setzen("ComputerName", FBProgramParameterType.STRING, "")
        Setzen("BPANMELDENAME", FBProgramParameterType.STRING, "Supervisor")
        Setzen("BPMANDANT", FBProgramParameterType.STRING, mandant)
        Setzen("BPFIRMENNAME", FBProgramParameterType.STRING, "Musterfirma GmbH")
    End Sub

    ''' <summary>Startet BrareNo.exe (neben den Tests); mit appdata in einem eigenen
    ''' Mount-Namensraum, in dem dieser Ordner CommonAppDataFolder ist.</summary>
    Private Shared Function KindStarten(appdata As String, ParamArray args() As String) As Process
        Dim exe = GetType(frmLogin).Assembly.Location
        Dim si As New ProcessStartInfo With {.UseShellExecute = False, .WorkingDirectory = Path.GetDirectoryName(exe)}
        ' Without appdata the program runs directly under mono on the real /usr/share/BrareNo;
        ' args are joined with plain spaces, so they must not contain spaces or quotes.
        If appdata Is Nothing Then
            si.FileName = "mono"
            si.Arguments = """" & exe & """ " & String.Join(" ", args)
        Else
            ' unshare -m gives the child a mount namespace of its own, where appdata is
            ' bind-mounted over /usr/share/BrareNo for that child only; exec lets mono take over
            ' the shell's process, so Kill and the exit code reach the program itself.
            si.FileName = "unshare"
            si.Arguments = "-m sh -c ""mount --bind '" & appdata & "' /usr/share/BrareNo && exec mono '" & exe & "' " & String.Join(" ", args) & """"
        End If
        Return Process.Start(si)
    End Function

    ''' <summary>Wartet (höchstens 90 s) auf ein Fenster des Kindes, dessen Titel auf titelEnde
    ''' endet, und schließt es wie der Anwender über den Fensterknopf; ohne ein solches
    ''' Fenster endet das Kind hier.</summary>
    Private Shared Function FensterSchliessen(kind As Process, titelEnde As String) As Boolean
        ' A null name makes XOpenDisplay use the DISPLAY environment variable.
        Dim anzeige = X11.XOpenDisplay(IntPtr.Zero)
        Try
            Dim ende = Now.AddSeconds(90)
            While Now < ende AndAlso Not kind.HasExited
                ' The whole window tree is searched from the root on every round, since the box
                ' may appear at any time.
                Dim fenster = X11.Suchen(anzeige, X11.XDefaultRootWindow(anzeige), titelEnde)
                If fenster <> IntPtr.Zero Then
                    ' Type 33 is the X11 ClientMessage event, format 32 means the data is read as
                    ' longs, and l0 carries the WM_DELETE_WINDOW atom under WM_PROTOCOLS, the
                    ' standard close request; rest has 19 elements to match SizeConst.
                    Dim ev As New X11.XClientMessageEvent With {.type = 33, .window = fenster, .format = 32,
                        .message_type = X11.XInternAtom(anzeige, "WM_PROTOCOLS", False),
                        .l0 = X11.XInternAtom(anzeige, "WM_DELETE_WINDOW", False), .rest = New IntPtr(18) {}}
                    ' Propagate is False and the mask is zero, so the event goes only to the
                    ' client that owns the window.
                    X11.XSendEvent(anzeige, fenster, False, IntPtr.Zero, ev)
                    ' XFlush sends the buffered request at once, since the display is closed right
                    ' after in Finally.
                    X11.XFlush(anzeige)
                    Return True
                End If
                Threading.Thread.Sleep(300)
            End While
            ' When no matching window appears within 90 s, the child is killed so no process
            ' lingers, and False fails the caller's assert.
            If Not kind.HasExited Then kind.Kill()
            Return False
        Finally
            X11.XCloseDisplay(anzeige)
        End Try
    End Function

    Private Class X11
        ''' <summary>
        ''' Sequential layout with IntPtr for the C long and pointer fields; each Integer field is
        ''' padded to the alignment of the IntPtr that follows it, as in the native structure.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)>
        Public Structure XClientMessageEvent
            Public type As Integer
            Public serial As IntPtr
            Public send_event As Integer
            Public display As IntPtr
            Public window As IntPtr
            Public message_type As IntPtr
            Public format As Integer
            Public l0 As IntPtr
            <MarshalAs(UnmanagedType.ByValArray, SizeConst:=19)> Public rest() As IntPtr
        End Structure

        <DllImport("libX11.so.6")> Public Shared Function XOpenDisplay(name As IntPtr) As IntPtr
        End Function
        <DllImport("libX11.so.6")> Public Shared Function XCloseDisplay(d As IntPtr) As Integer
        End Function
        <DllImport("libX11.so.6")> Public Shared Function XDefaultRootWindow(d As IntPtr) As IntPtr
        End Function
        <DllImport("libX11.so.6")> Public Shared Function XQueryTree(d As IntPtr, w As IntPtr, ByRef root As IntPtr, ByRef parent As IntPtr, ByRef children As IntPtr, ByRef n As Integer) As Integer
        End Function
        <DllImport("libX11.so.6")> Public Shared Function XFetchName(d As IntPtr, w As IntPtr, ByRef name As IntPtr) As Integer
        End Function
        <DllImport("libX11.so.6")> Public Shared Function XFree(p As IntPtr) As Integer
        End Function
        <DllImport("libX11.so.6")> Public Shared Function XInternAtom(d As IntPtr, name As String, nurWennDa As Boolean) As IntPtr
        End Function
        <DllImport("libX11.so.6")> Public Shared Function XSendEvent(d As IntPtr, w As IntPtr, weiter As Boolean, maske As IntPtr, ByRef ev As XClientMessageEvent) As Integer
        End Function
        <DllImport("libX11.so.6")> Public Shared Function XFlush(d As IntPtr) As Integer
        End Function

        Public Shared Function Suchen(d As IntPtr, w As IntPtr, titelEnde As String) As IntPtr
            Dim name As IntPtr
            ' A non-zero return with a name pointer means the window has a title; the native
            ' string is copied before XFree releases it.
            If XFetchName(d, w, name) <> 0 AndAlso name <> IntPtr.Zero Then
                Dim titel = Marshal.PtrToStringAnsi(name)
                XFree(name)
                If titel.EndsWith(titelEnde) Then Return w
            End If
            Dim root, parent, kinder As IntPtr, n As Integer
            ' If XQueryTree fails, this branch of the search ends with no match.
            If XQueryTree(d, w, root, parent, kinder, n) = 0 Then Return IntPtr.Zero
            Try
                ' Depth-first: children are checked in order and the first match is returned; the
                ' children array is freed in Finally, also on that early return.
                For i = 0 To n - 1
                    Dim gefunden = Suchen(d, Marshal.ReadIntPtr(kinder, i * IntPtr.Size), titelEnde)
                    If gefunden <> IntPtr.Zero Then Return gefunden
                Next
            Finally
                If kinder <> IntPtr.Zero Then XFree(kinder)
            End Try
            Return IntPtr.Zero
        End Function
    End Class

End Class
