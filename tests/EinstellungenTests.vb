Imports System.Reflection
Imports System.Windows.Forms
Imports BrareNo
Imports FirebirdSql.Data.FirebirdClient

' Das Einstellungsfenster (frmEinstAllgemein) und seine einfachen Seiten: Datenbankzugriff,
' Automatik, Mail, Artikel/Adresse/Vorgang allgemein, Wasserzeichen, Sonderartikelnummern,
' Versand und die Wartung. Jede Seite wird wie im Programm über den Navigator geöffnet
' (Open_Form_by_Name); was ein Test an APPPARAMETER ändert, stellt er am Ende wieder her.
Public Class EinstellungenTests
    Implements IDisposable

    ''' <summary>
    ''' The settings window every test works in: created in the constructor, closed in Dispose
    ''' unless a test already did so, and the only way pages are opened (Open_Form_by_Name).
    ''' </summary>
    Private ReadOnly Fenster As frmEinstAllgemein
    ''' <summary>
    ''' Snapshot of every APPPARAMETER row taken before the window exists, so Dispose can also undo
    ''' what the window itself writes while loading.
    ''' </summary>
    Private ReadOnly Parameter As DataTable
    ''' <summary>
    ''' Snapshot of the two shipping formula rows; Dispose reads the columns by position, so r(0),
    ''' r(1), r(2) depend on the column order in this select.
    ''' </summary>
    Private ReadOnly Formeln As DataTable

    ''' <summary>
    ''' Order matters: the snapshots are read before frmEinstAllgemein is created. AnzeigeFormular
    ''' is set to the window because tests read it as the form currently shown. The 200 ms of
    ''' message pumping lets the window finish showing before the first test step.
    ''' </summary>
    Public Sub New()
        NachDerLizenzpruefung()
        ShopDatenbankOeffnen()
        Parameter = Abfrage("select * from APPPARAMETER", FB_Tabellen)
        Formeln = Abfrage("select Feldname, Feldzuweisung, UsedIdentifiers from Feldzuweisungen where Feldname in ('ASCF_VERSANDART', 'ASCF_VERSANDARTTYP')", FB_Tabellen)
        Fenster = New frmEinstAllgemein()
        AnzeigeFormular = Fenster
        Fenster.Show()
        Warten(200)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Some tests close and dispose the window themselves (the supervisor test), so Close is
        ' only called while the window still exists.
        If Not Fenster.IsDisposed Then Fenster.Close()
        ' Die Einstellungen wie vor dem Test, damit die übrigen Tests ihre Vorgaben vorfinden.
        Dim neu = Abfrage("select PARANAME from APPPARAMETER", FB_Tabellen)
        ' First step: delete every parameter name absent from the snapshot. DataTable.Select needs
        ' quotes doubled, so a name O'X is matched as 'O''X'.
        For Each r As DataRow In neu.Rows
            If Parameter.Select("PARANAME = '" & CStr(r("PARANAME")).Replace("'", "''") & "'").Length = 0 Then
                Ausfuehren("delete from APPPARAMETER where PARANAME = @p0", r("PARANAME"))
            End If
        Next
        ' Every column except the key PARANAME and ID gets written back; ID is never updated.
        Dim spalten = Parameter.Columns.Cast(Of DataColumn).Where(Function(c) c.ColumnName <> "PARANAME" AndAlso c.ColumnName <> "ID").ToList()
        ' Select's index is zero-based, hence i + 1 to keep @p0 for the key; with two columns A
        ' and B this gives "update APPPARAMETER set A = @p1, B = @p2 where PARANAME = @p0".
        Dim sql = "update APPPARAMETER set " & String.Join(", ", spalten.Select(Function(c, i) c.ColumnName & " = @p" & (i + 1))) & " where PARANAME = @p0"
        For Each r As DataRow In Parameter.Rows
            ' The values are PARANAME first, then the columns in the same order as in sql,
            ' matching @p0, @p1, … Only update is issued, so this restores rows that still exist.
            Ausfuehren(sql, {r("PARANAME")}.Concat(spalten.Select(Function(c) r(c))).ToArray())
        Next
        For Each r As DataRow In Formeln.Rows
            ' Feldname, Feldzuweisung and UsedIdentifiers are written back as @p0, @p1 and @p2.
            Ausfuehren("update Feldzuweisungen set Feldzuweisung = @p1, UsedIdentifiers = @p2 where Feldname = @p0", r(0), r(1), r(2))
        Next
        ' Last step, after all database writes, so nothing FBHashProgrammParameter gathered during
        ' the test is still held when the next test starts.
        FBHashProgrammParameter.Clear()
    End Sub

#Region "Hilfen"

    ''' <summary>
    ''' Pumps window messages for at least ms milliseconds, so timers, deferred UI work and dialogs
    ''' run on the test thread; a plain Sleep would block them. The loop always runs once, even for
    ''' 0.
    ''' </summary>
    Private Shared Sub Warten(ms As Integer)
        Dim ende = Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < ende
    End Sub

    ''' <summary>
    ''' Polls the condition every 20 ms while pumping messages and returns True as soon as it holds.
    ''' After the deadline it checks one last time, so a condition that becomes true exactly at the
    ''' timeout still counts.
    ''' </summary>
    Private Shared Function WartenBis(bedingung As Func(Of Boolean), Optional sekunden As Integer = 20) As Boolean
        Dim ende = Now.AddSeconds(sekunden)
        Do
            Application.DoEvents()
            If bedingung() Then Return True
            Threading.Thread.Sleep(20)
        Loop While Now < ende
        Return bedingung()
    End Function

    Private Shared Function Abfrage(sql As String, con As FbConnection, ParamArray werte() As Object) As DataTable
        Dim t As New DataTable
        Using cmd As New FbCommand(sql, con)
            For i = 0 To werte.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, werte(i))
            Next
            Using da As New FbDataAdapter(cmd)
                da.Fill(t)
            End Using
        End Using
        Return t
    End Function

    ''' <summary>
    ''' Shortcut for commands on the program's own database FB_Tabellen.
    ''' </summary>
    Private Shared Sub Ausfuehren(sql As String, ParamArray werte() As Object)
        AusfuehrenAuf(FB_Tabellen, sql, werte)
    End Sub

    Private Shared Sub AusfuehrenAuf(con As FbConnection, sql As String, ParamArray werte() As Object)
        Using cmd As New FbCommand(sql, con)
            For i = 0 To werte.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, werte(i))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Öffnet eine Seite wie ein Klick im Navigator.</summary>
    Private Function Seite(Of T As Form)(name As String) As T
        ' The 300 ms pump lets the page load. Einstform holds the page now shown; IsAssignableFrom
        ' fails the test if it has another type and returns it typed for the caller.
        Fenster.Open_Form_by_Name(name)
        Warten(300)
        Return Assert.IsAssignableFrom(Of T)(Einstform)
    End Function

    ''' <summary>Die Seite verlassen (eine andere öffnen) und wieder öffnen.</summary>
    Private Function Wiederoeffnen(Of T As Form)(name As String) As T
        ' Opening the database access page leaves the current page. The fresh page built by Seite
        ' then shows what was stored, not what is still in the old controls.
        Fenster.Open_Form_by_Name("frmEinstAllgASFBSQL")
        Warten(200)
        Return Seite(Of T)(name)
    End Function

    Private Shared Function Feld(seite As Form, name As String) As Control
        ' First throws when no control has that name, so a renamed control fails the test at once
        ' instead of being skipped.
        Return PureAllControls(seite).Cast(Of Control).First(Function(c) c.Name = name)
    End Function

    Private Shared Function Protokolltext() As String
        ' Backslashes become slashes so a Windows-style path from Protokoll.Datei still opens
        ' where the separator is a slash. The share flags allow the program to keep writing to the
        ' log while it is read. The whole file is returned, so assertions also match entries from
        ' earlier tests.
        Using s As New FileStream(Protokoll.Datei.Replace("\", "/"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete)
            Using r As New StreamReader(s)
                Return r.ReadToEnd()
            End Using
        End Using
    End Function

    ''' <summary>Beantwortet ein Fenster, sobald es offen ist (Formeldialog, Kennwort, InputBox).</summary>
    Private Shared Function FensterBeantworten(welches As Func(Of Form, Boolean), aktion As Action(Of Form)) As Timer
        ' A Windows Forms timer ticks on the UI thread only while messages are pumped, that is,
        ' while a modal dialog runs its loop or Warten/WartenBis runs. The open forms are copied
        ' to a list because the action may close a form during the loop. The timer is stopped
        ' before the action, so later ticks do not answer again. Callers dispose it with Using.
        Dim uhr As New Timer With {.Interval = 100}
        AddHandler uhr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                     If f.Visible AndAlso welches(f) Then
                                         uhr.Stop()
                                         aktion(f)
                                     End If
                                 Next
                             End Sub
        uhr.Start()
        Return uhr
    End Function

    Private Shared Function FensterBeantworten(typname As String, aktion As Action(Of Form)) As Timer
        ' Matches the exact runtime type name, so the dialog type needs no reference here.
        Return FensterBeantworten(Function(f) f.GetType().Name = typname, aktion)
    End Function

    Private Shared Sub ArtikelLoeschen(ParamArray nummern() As String)
        ' Any range is cancelled first so the key lookup can reach every article. Numbers that are
        ' not found are skipped.
        If BPArtikel.IsRanged Then BPArtikel.CancelRange()
        For Each nr In nummern
            If ArtikelDa(nr) Then BPArtikel.Delete()
        Next
    End Sub

    Private Shared Function ArtikelDa(nr As String) As Boolean
        ' Selects the "Nr" index, enters the article number as key and jumps to it. Callers read
        ' fields or call Delete right after a True result, so they rely on the dataset staying on
        ' the found article.
        BPArtikel.Indices("Nr").Select()
        BPArtikel.SetKey()
        BPARTIKEL_ARTNR.AsString = nr
        Return BPArtikel.GotoKey()
    End Function


    ''' <summary>Zwei Lager im Shop (Tabelle Stock), die Auswahl für das Standardlager; gibt ihre IDs.</summary>
    Private Shared Function LagerAnlegen() As Integer()
        ' Inserts only missing names, so repeated calls from several tests create no duplicates.
        For Each n In {"J13-Hauptlager", "J13-Aussenlager"}
            If Abfrage("select ""ID"" from ""Stock"" where ""Name"" = @p0", FB_CON_byzo, n).Rows.Count = 0 Then
                AusfuehrenAuf(FB_CON_byzo, "insert into ""Stock"" (""Name"") values (@p0)", n)
            End If
        Next
        ' Descending by name puts "J13-Hauptlager" before "J13-Aussenlager" (H after A), so index
        ' 0 is the main store and index 1 the outer one; the article test relies on this order.
        Return Abfrage("select ""ID"" from ""Stock"" where ""Name"" starting with 'J13-' order by ""Name"" desc", FB_CON_byzo).Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))).ToArray()
    End Function


#End Region

    <Fact>
    Public Sub Einstellungen_nur_mit_Supervisor_ausser_NoSuperVisorNeeded()
        ' The main form's status label stands in for the login. Closing the fixture window first
        ' means the menu click must open a new one.
        Dim h = Global.BrareNo.My.MyProject.Forms.frmHauptForm
        Fenster.Close()
        h.lblToolStripStatusAnmeldestatus.Text = "ANGEMELDET,BENUTZER"
        ' Case 1: plain user and NoSuperVisorNeeded False. AnzeigeFormular is cleared so the later
        ' Assert.Null proves that no window opened, only the message.
        FBSetProgrammParameter("NoSuperVisorNeeded", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        AnzeigeFormular = Nothing
        Using m As New Meldungen()
            h.ToolStripMenuItemKonfigurationEinstellungen.PerformClick()
            Warten(300)
            Assert.Contains("Kein Supervisor...: Sie benötigen einen büro+ Supervisor Account", m.ToString)
        End Using
        Assert.Null(AnzeigeFormular)

        ' Case 2: the same user with NoSuperVisorNeeded True. The window opens with the database
        ' access page first.
        FBSetProgrammParameter("NoSuperVisorNeeded", FBProgramParameterType.BOOLEAN, True, "APPPARAMETER", Nothing)
        h.ToolStripMenuItemKonfigurationEinstellungen.PerformClick()
        Warten(300)
        Dim einst = Assert.IsType(Of frmEinstAllgemein)(AnzeigeFormular)
        Assert.IsType(Of frmEinstAllgASFBSQL)(Einstform)
        einst.Close()
        einst.Dispose()

        ' Case 3: a supervisor opens the window even with NoSuperVisorNeeded False.
        h.lblToolStripStatusAnmeldestatus.Text = "ANGEMELDET,SUPERVISOR"
        FBSetProgrammParameter("NoSuperVisorNeeded", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
        h.ToolStripMenuItemKonfigurationEinstellungen.PerformClick()
        Warten(300)
        Assert.IsType(Of frmEinstAllgemein)(AnzeigeFormular)
        AnzeigeFormular.Close()
        AnzeigeFormular.Dispose()
    End Sub

    <Fact>
    Public Sub Datenbankzugriff_verbindet_legt_BRARENO_an_und_gibt_den_Navigator_frei()
        Dim s = Seite(Of frmEinstAllgASFBSQL)("frmEinstAllgASFBSQL")
        ' All connection values are typed in, so the test does not depend on what APPPARAMETER
        ' holds for them.
        s.chkASAutoConnectOnOpenSettings.Checked = False
        s.txtASFBSQLServerIP.Text = "localhost"
        s.txtASFBSQLPort.Text = "3050"
        s.txtASFBSQLUserID.Text = "SYSDBA"
        s.txtASFBSQLAlias.Text = ShopDatenbank

        ' falsches Kennwort: Meldung des Programms, Navigator gesperrt
        s.txtASFBSQLPassword.Text = "falsch"
        Using m As New Meldungen()
            s.cmdASFBSQLTest.PerformClick()
            Warten(200)
            Assert.Contains("Beim Versuch, eine Verbindung zur byzo Datenbank herzustellen, ist ein Fehler aufgetreten", m.ToString)
        End Using
        Assert.Equal("Die Datenbank konnte nicht geöffnet werden!", s.lblASFBSQLVerbindung.Text)
        ' After a failed connection the navigator stays disabled, so no other page can be reached.
        Assert.False(Fenster.Navigator.Enabled)
        Assert.Equal("AS-DB getrennt", Fenster.lblFB_ASVerbindungsstatus.Text)

        ' The right password connects. The same click also creates table BRARENO with the listed
        ' columns on the shop connection, which the correction test needs.
        s.txtASFBSQLPassword.Text = "masterkey"
        s.cmdASFBSQLTest.PerformClick()
        Assert.Equal("Verbindung erfolgreich", s.lblASFBSQLVerbindung.Text)
        Assert.True(Fenster.Navigator.Enabled)
        Assert.Equal("AS-DB verbunden", Fenster.lblFB_ASVerbindungsstatus.Text)
        Assert.True(FBExistsTable("BRARENO", FB_CON_byzo))
        For Each spalte In {"ASUSERID", "ASORDERID", "ASORDERPOSID", "ASORDERSPECIALID", "ASCFREFERENCE"}
            Assert.True(FBExistsField("BRARENO", spalte, FB_CON_byzo, True), spalte)
        Next
        ' die Werte stehen in APPPARAMETER, das Kennwort verschlüsselt
        Assert.Equal(ShopDatenbank, FBGetProgrammParameter("ASFBSQLAlias", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
        ' Read back as PASSWORD, the stored value comes out as plain text again.
        Assert.Equal("masterkey", FBGetProgrammParameter("ASFBSQLPassword", FBProgramParameterType.PASSWORD, "APPPARAMETER", Nothing))
    End Sub

    ''' <summary>
    ''' Jede Seite: jedes Feld bekommt einen neuen Wert, nach dem Verlassen und Wiederöffnen steht er
    ''' wieder da und in APPPARAMETER. Hilfsfelder ohne Größe folgen ihren Auswahllisten.
    ''' </summary>
    <Theory>
    <InlineData("frmEinstAllgAutomatik")>
    <InlineData("frmEinstAllgMail")>
    <InlineData("frmEinstSyncArtikAllgemein")>
    <InlineData("frmEinstSyncArtikWasserzeichen")>
    <InlineData("frmEinstSyncAdresseAllgemein")>
    <InlineData("frmEinstSyncVorgangAllgemein")>
    <InlineData("frmEinstSyncVorgangSonderArtNr")>
    <InlineData("frmEinstSyncVorgangVersand")>
    <InlineData("frmEinstReorgAllgemein")>
    Public Sub Seite_behaelt_jeden_geaenderten_Wert(name As String)
        ' Two stores make sure the store combo on the article page has more than one item, so the
        ' combo branch below switches the selection instead of typing text.
        LagerAnlegen()
        Dim s = Seite(Of Form)(name)
        Dim erwartet As New Dictionary(Of String, String)
        Dim n = 0
        Dim indirekt As New List(Of String)
        ' Each control gets a new value chosen by name prefix and type (txt TextBox, chk, combo,
        ' nud, dtp); any other control is skipped and not expected. n counts the handled controls,
        ' so every text value is distinct.
        For Each c As Control In PureAllControls(s)
            ' Hilfsfelder hinter einer Auswahlliste (gleicher Name mit Combo/LBox) setzt die Liste selbst.
            If c.Name.StartsWith("txt") AndAlso PureAllControls(s).Cast(Of Control).Any(Function(x) x.Name = "Combo" & Mid(c.Name, 4) OrElse x.Name = "LBox" & Mid(c.Name, 4)) Then Continue For
            ' Checked before the type branch, so a control whose Tag contains "indirekt" in any
            ' case is listed even if it is not a TextBox. Listed controls skip the APPPARAMETER
            ' comparison below.
            If InStr(StringNotNothing(c.Tag, "").ToLower, "indirekt") > 0 Then indirekt.Add(c.Name)
            n += 1
            If c.Name.StartsWith("txt", StringComparison.OrdinalIgnoreCase) AndAlso TypeOf c Is TextBox Then
                ' indirekte Textfelder sind Formeln (Versand): ein Textliteral
                c.Text = If(indirekt.Contains(c.Name), """J13-" & n & """", "J13-" & n)
            ElseIf c.Name.StartsWith("chk", StringComparison.OrdinalIgnoreCase) AndAlso TypeOf c Is CheckBox Then
                CType(c, CheckBox).Checked = Not CType(c, CheckBox).Checked
            ElseIf c.Name.StartsWith("combo", StringComparison.OrdinalIgnoreCase) AndAlso TypeOf c Is ComboBox Then
                Dim cb = CType(c, ComboBox)
                ' With at least two items the combo switches to index 1, or to 0 if 1 was
                ' selected, so -1 also becomes 1. With fewer items the text is typed in.
                If cb.Items.Count > 1 Then cb.SelectedIndex = If(cb.SelectedIndex = 1, 0, 1) Else cb.Text = "J13-" & n
            ElseIf c.Name.StartsWith("nud", StringComparison.OrdinalIgnoreCase) AndAlso TypeOf c Is NumericUpDown Then
                Dim nud = CType(c, NumericUpDown)
                ' Steps up by one, or down at Maximum, so the value always changes.
                nud.Value = If(nud.Value < nud.Maximum, nud.Value + 1, nud.Value - 1)
            ElseIf c.Name.StartsWith("dtp", StringComparison.OrdinalIgnoreCase) AndAlso TypeOf c Is DateTimePicker Then
                ' Only the day counts: Wert compares dates as yyyy-MM-dd.
                CType(c, DateTimePicker).Value = New Date(2020, 2, 3, 4, 5, 6)
            Else
                Continue For
            End If
            ' The expected value is read back from the control after it was set, so any
            ' normalizing by the control is already included.
            erwartet(c.Name) = Wert(c)
        Next
        ' Guards against a page where no control fits the naming scheme, which would let the test
        ' pass with nothing checked.
        Assert.NotEmpty(erwartet)

        Using New Meldungen()
            ' Messages raised while leaving and reopening are collected and not checked.
            s = Wiederoeffnen(Of Form)(name)
        End Using
        For Each e In erwartet
            Dim c = Feld(s, e.Key)
            ' The control name is part of both sides, so a failure shows which field differs.
            Assert.Equal(e.Key & "=" & e.Value, e.Key & "=" & Wert(c))
            If indirekt.Contains(e.Key) Then Continue For
            ' The parameter name is the control name without its prefix: "combo" has five letters,
            ' the others three. ComboASStandardlager gives ASStandardlager, chkReDoArtikelupload
            ' gives ReDoArtikelupload.
            Dim p = If(e.Key.StartsWith("combo", StringComparison.OrdinalIgnoreCase), Mid(e.Key, 6), Mid(e.Key, 4))
            Dim gespeichert As Object
            If TypeOf c Is CheckBox Then
                ' Each type is read with its matching parameter type and turned into the same
                ' string form Wert produces.
                gespeichert = CBool(FBGetProgrammParameter(p, FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)).ToString
            ElseIf TypeOf c Is NumericUpDown Then
                gespeichert = CDec(FBGetProgrammParameter(p, FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing)).ToString
            ElseIf TypeOf c Is DateTimePicker Then
                gespeichert = CDate(FBGetProgrammParameter(p, FBProgramParameterType.DATE, "APPPARAMETER", Nothing)).ToString("yyyy-MM-dd")
            ElseIf TypeOf c Is TextBox AndAlso (CType(c, TextBox).PasswordChar <> vbNullChar OrElse CType(c, TextBox).UseSystemPasswordChar) Then
                gespeichert = FBGetProgrammParameter(p, FBProgramParameterType.PASSWORD, "APPPARAMETER", Nothing)
            Else
                ' ein Auswahlfeld und sein Hilfsfeld teilen sich den Parameter: gespeichert ist der Text eines der beiden
                Dim hilfsfeld = PureAllControls(s).Cast(Of Control).FirstOrDefault(Function(x) x IsNot c AndAlso x.Name.ToUpper = "TXT" & p.ToUpper)
                gespeichert = FBGetProgrammParameter(p, FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
                If hilfsfeld IsNot Nothing AndAlso CStr(gespeichert) = hilfsfeld.Text Then gespeichert = e.Value
            End If
            Assert.Equal(e.Key & "=" & e.Value, e.Key & "=" & CStr(gespeichert))
        Next
        ' Die Versandformeln stehen außerdem in FELDZUWEISUNGEN.
        If name = "frmEinstSyncVorgangVersand" Then
            ' The key is txtASCF_Versandart, so this only works while the page keeps that control
            ' name.
            Assert.Equal(erwartet("txtASCF_Versandart"), FBGetOneStringValue("Select Feldzuweisung from Feldzuweisungen where Feldname='ASCF_VERSANDART';", "", Nothing))
        End If
        Using New Meldungen()
            ' Leaving the page inside the test lets the page do its leaving work here, with its
            ' messages collected, before Dispose restores everything.
            Fenster.Open_Form_by_Name("frmEinstAllgASFBSQL")
        End Using
    End Sub

    ''' <summary>
    ''' One string form per control type, used on both sides of every comparison. Dates keep only
    ''' the day.
    ''' </summary>
    Private Shared Function Wert(c As Control) As String
        If TypeOf c Is CheckBox Then Return CType(c, CheckBox).Checked.ToString
        If TypeOf c Is NumericUpDown Then Return CType(c, NumericUpDown).Value.ToString
        If TypeOf c Is DateTimePicker Then Return CType(c, DateTimePicker).Value.ToString("yyyy-MM-dd")
        Return c.Text
    End Function

    <Fact>
    Public Sub Testmail_geht_an_den_Mailserver_ein_Fehler_bleibt_zu_sehen()
        ' Port 0 lets the system pick a free port. The listener is stopped at once, so the first
        ' send finds nobody listening; the SMTP server started later binds the same port.
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Dim s = Seite(Of frmEinstAllgMail)("frmEinstAllgMail")
        s.txtSMTPServer.Text = "127.0.0.1"
        s.txtSMTPPort.Text = port.ToString
        s.txtSMTPAuthUser.Text = ""
        s.txtSMTPAuthPassword.Text = ""
        s.txtSMTPAbsender.Text = "brareno@firma.example"
        s.txtSMTPEmpfaenger.Text = "anwender@firma.example"

        ' ein Port, der keine Zahl ist, wird gemeldet
        s.txtSMTPPort.Text = "25a"
        ' A port that is not a number is refused before any connection is tried.
        s.cmdMailTest.PerformClick()
        Assert.Equal("Der SMTP Port ist keine gültige Zahl. Der Standard Port ist 25", s.lblSMTPVerbindungMeldung.Text)
        s.txtSMTPPort.Text = port.ToString

        ' noch kein Mailserver: die Fehlermeldung ist nach dem Blinken zu sehen
        s.cmdMailTest.PerformClick()
        Warten(1500)
        Assert.StartsWith("FEHLER", s.lblSMTPVerbindungMeldung.Text)
        ' The label blinks, so it must also be visible once the wait is over.
        Assert.True(s.lblSMTPVerbindungMeldung.Visible)

        Dim ausgabe As New Text.StringBuilder
        ' A python3 SMTP server on loopback prints each received message to standard output.
        ' PYTHONUNBUFFERED makes the lines arrive as they are written instead of at exit.
        Dim psi As New ProcessStartInfo("/usr/bin/python3", "-m aiosmtpd -n -l 127.0.0.1:" & port) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        psi.EnvironmentVariables("PYTHONUNBUFFERED") = "1"
        Using server = Process.Start(psi)
            ' Output arrives on another thread, hence the lock around the shared builder.
            AddHandler server.OutputDataReceived, Sub(o, e)
                                                       SyncLock ausgabe
                                                           ausgabe.AppendLine(e.Data)
                                                       End SyncLock
                                                   End Sub
            server.BeginOutputReadLine()
            Try
                ' The send is clicked only once a TCP connection succeeds, that is, once the
                ' server listens.
                Assert.True(WartenBis(Function()
                                          Try
                                              Using c As New Net.Sockets.TcpClient("127.0.0.1", port)
                                              End Using
                                              Return True
                                          Catch ex As Exception
                                              Return False
                                          End Try
                                      End Function), "Mailserver startet nicht")
                s.cmdMailTest.PerformClick()
                Assert.Equal("Mail wurde verschickt.", s.lblSMTPVerbindungMeldung.Text)
                ' Waits until the server has printed the subject and the end of the message. The
                ' output so far is the failure text.
                Assert.True(WartenBis(Function() ausgabe.ToString.Contains("Testnachricht von BrareNo") AndAlso ausgabe.ToString.Contains("END MESSAGE")), ausgabe.ToString)
            Finally
                ' In Finally, so the server process never outlives a failed assertion.
                server.Kill()
            End Try
        End Using
        Dim mail = ausgabe.ToString
        Assert.Contains("From: brareno@firma.example", mail)
        Assert.Contains("To: anwender@firma.example", mail)
        Assert.Contains("Subject: Testnachricht von BrareNo", mail)
        ' Sending also stored the port as a string parameter.
        Assert.Equal(port.ToString, FBGetProgrammParameter("SMTPPort", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
    End Sub

    <Fact>
    Public Sub Artikel_allgemein_Standardlager_aus_dem_Shop_Marktplaetze_und_Bildgroesse()
        Dim lager = LagerAnlegen()
        ' noch nie gespeicherte Bildgröße: 1600 x 1600
        FBSetProgrammParameter("ASPicMaxHeight", FBProgramParameterType.DOUBLE, 0, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("ASPicMaxWidth", FBProgramParameterType.DOUBLE, 0, "APPPARAMETER", Nothing)
        Dim s = Seite(Of frmEinstSyncArtikAllgemein)("frmEinstSyncArtikAllgemein")
        Assert.Equal(1600D, s.nudASPicMaxHeight.Value)
        Assert.Equal(1600D, s.nudASPicMaxWidth.Value)

        ' die Lager des Shops stehen zur Auswahl; gespeichert wird die ID
        Dim eintrag = lager(1) & " - J13-Aussenlager"
        Assert.Contains(eintrag, s.ComboASStandardlager.Items.Cast(Of Object).Select(Function(x) CStr(x)))
        Assert.Contains(lager(0) & " - J13-Hauptlager", s.ComboASStandardlager.Items.Cast(Of Object).Select(Function(x) CStr(x)))
        s.ComboASStandardlager.SelectedItem = eintrag
        ' Choosing a combo entry writes only the ID into the hidden txtASStandardlager.
        Assert.Equal(lager(1).ToString, s.txtASStandardlager.Text)

        ' Marktplätze Deutschland (77) und Grossbritannien (3) ankreuzen, wie mit Maus oder Leertaste
        For i = 0 To s.LBoxUsedSiteID.Items.Count - 1
            ' Non-short-circuit Or is fine here: both sides are plain comparisons.
            s.LBoxUsedSiteID.SetItemChecked(i, i = 0 Or i = 3)
        Next
        ' Called directly because SetItemChecked from code does not build the text the way a click
        ' does. The checked IDs are joined in list order, each between asterisks.
        s.CheckChecked()
        Assert.Equal("*77**3*", s.txtUsedSiteID.Text)

        s = Wiederoeffnen(Of frmEinstSyncArtikAllgemein)("frmEinstSyncArtikAllgemein")
        Assert.Equal(eintrag, s.ComboASStandardlager.Text)
        Assert.Equal(lager(1).ToString, FBGetProgrammParameter("ASStandardlager", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
        ' Checked items come back in list order, so the array order is fixed.
        Assert.Equal({"77 - Deutschland", "3 - Grossbritannien"}, s.LBoxUsedSiteID.CheckedItems.Cast(Of Object).Select(Function(x) CStr(x)).ToArray())
        Assert.Equal("*77**3*", FBGetProgrammParameter("UsedSiteID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
    End Sub

    <Fact>
    Public Sub Adresse_allgemein_Klangdatei_wird_abgespielt_eine_fehlende_gemeldet()
        ' BRARENO_TESTORDNER overrides the temporary folder.
        Dim ordner = If(Environment.GetEnvironmentVariable("BRARENO_TESTORDNER"), Path.GetTempPath())
        Dim wav = Path.Combine(ordner, "j13-klang.wav"), roh = Path.Combine(ordner, "j13-klang.raw"), conf = Path.Combine(ordner, "j13-asound.conf")
        ' 1 s Ton, 8000 Hz, 16 bit mono
        Using w As New BinaryWriter(File.Create(wav))
            ' 8000 samples of a 440 Hz sine with amplitude 8000 at 8000 Hz give one second; at 2
            ' bytes each that is 16000 bytes.
            Dim daten = Enumerable.Range(0, 8000).SelectMany(Function(i) BitConverter.GetBytes(CShort(8000 * Math.Sin(i * 2 * Math.PI * 440 / 8000)))).ToArray()
            ' RIFF size is 36 + 16000 = 16036, the header after "RIFF" plus the data.
            w.Write(Text.Encoding.ASCII.GetBytes("RIFF")) : w.Write(36 + daten.Length) : w.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt "))
            ' fmt chunk: length 16, PCM (1), one channel, 8000 Hz, 16000 bytes per second (8000 ×
            ' 2), block size 2, 16 bits.
            w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(8000) : w.Write(16000) : w.Write(CShort(2)) : w.Write(CShort(16))
            w.Write(Text.Encoding.ASCII.GetBytes("data")) : w.Write(daten.Length) : w.Write(daten)
        End Using
        ' Ohne Soundkarte: ALSA schreibt, was abgespielt wird, in eine Datei.
        File.WriteAllText(conf, "</usr/share/alsa/alsa.conf>" & vbLf & "pcm.!default { type file; slave.pcm ""null""; file """ & roh & """; format ""raw"" }" & vbLf)
        ' A raw file from an earlier run must not make the check pass.
        File.Delete(roh)
        Environment.SetEnvironmentVariable("ALSA_CONFIG_PATH", conf)
        Try
            Dim s = Seite(Of frmEinstSyncAdresseAllgemein)("frmEinstSyncAdresseAllgemein")
            s.txtDublettenKlangdatei.Text = wav
            s.cmdDubletten_PlaySound.PerformClick()
            ' Playback counts as done once the raw file has data.
            Assert.True(WartenBis(Function() File.Exists(roh) AndAlso New FileInfo(roh).Length > 0), "nichts abgespielt")

            s.txtDublettenKlangdatei.Text = wav & ".fehlt"
            Using m As New Meldungen()
                s.cmdDubletten_PlaySound.PerformClick()
                Warten(200)
                Assert.Contains("FEHLER: Kann die angegebene Klangdatei nicht finden.", m.ToString)
            End Using
        Finally
            ' Cleared in Finally so later tests do not play into the file.
            Environment.SetEnvironmentVariable("ALSA_CONFIG_PATH", Nothing)
        End Try
    End Sub

    <Fact>
    Public Sub Versand_Vorschau_auf_dem_Demosatz_und_Formeldialog()
        ' A shipping archive record as demo data for the preview.
        BPVersandArchiv.Append()
        BPVersandArchiv.Fields("BelegNr").AsString = "J13-LS1"
        BPVersandArchiv.Fields("Na1").AsString = "J13 Kunde"
        BPVersandArchiv.Fields("Ort").AsString = "Köln"
        BPVersandArchiv.Fields("VsdArtInfo").AsString = "J13 Paket"
        BPVersandArchiv.Post()
        ' Both formulas reset to their defaults (column Vorgabe), so the page starts from a known
        ' formula; Dispose restores them from Formeln.
        Ausfuehren("update Feldzuweisungen set Feldzuweisung = Vorgabe where Feldname in ('ASCF_VERSANDART', 'ASCF_VERSANDARTTYP')")

        Dim s = Seite(Of frmEinstSyncVorgangVersand)("frmEinstSyncVorgangVersand")
        s.chkVersandstatus_uebermitteln.Checked = True
        Assert.Equal("VERSANDARCHIV.VsdArtInfo", s.txtASCF_Versandart.Text)
        ' die Auswahl bietet die ersten Sätze des Versandarchivs an
        Assert.Contains("J13-LS1 - J13 Kunde,Köln", s.ComboBPVorschauDemoVersandarchiv.Items.Cast(Of Object).Select(Function(x) CStr(x)))
        ' Belegnummer des Demosatzes eintippen: nach einer Sekunde steht die Vorschau da
        s.ComboBPVorschauDemoVersandarchiv.Text = "J13-LS1"
        ' Waits up to 5 s; on failure the current preview text is shown.
        Assert.True(WartenBis(Function() s.lblASCF_Versandart_Vorschau.Text = "J13 Paket", 5), s.lblASCF_Versandart_Vorschau.Text)
        Assert.Equal("J13 Paket", s.lblASCF_Versandarttyp_Vorschau.Text)
        Assert.True(s.cmdASCF_Versandart.Enabled)

        ' Formeldialog: neue Formel, Vorschau rechnet sie auf dem Demosatz
        Using uhr = FensterBeantworten("FormelDialog", Sub(f)
                                                          PureAllControls(f).OfType(Of TextBox).First().Text = "VERSANDARCHIV.Na1 + "" / "" + VERSANDARCHIV.Ort"
                                                          f.DialogResult = DialogResult.OK
                                                      End Sub)
            s.cmdASCF_Versandart.PerformClick()
        End Using
        Assert.Equal("VERSANDARCHIV.Na1 + "" / "" + VERSANDARCHIV.Ort", s.txtASCF_Versandart.Text)
        Assert.Equal("J13 Kunde / Köln", s.lblASCF_Versandart_Vorschau.Text)

        ' eine unbekannte Belegnummer: Vorschau rot, Formelknöpfe gesperrt
        s.ComboBPVorschauDemoVersandarchiv.Text = "J13-GIBTSNICHT"
        ' With an unknown number the preview shows this text and the formula button is disabled.
        Assert.True(WartenBis(Function() s.lblASCF_Versandart_Vorschau.Text = "<Versandarchiv Belegnr falsch>", 5))
        Assert.False(s.cmdASCF_Versandart.Enabled)

        ' beim Verlassen: Formel und benutzte Bezeichner in FELDZUWEISUNGEN
        Fenster.Open_Form_by_Name("frmEinstAllgASFBSQL")
        ' Leaving the page wrote the formula and the identifiers it uses. The identifiers are
        ' compared in upper case, since their case is not fixed.
        Dim zeile = Abfrage("select Feldzuweisung, UsedIdentifiers from Feldzuweisungen where Feldname = 'ASCF_VERSANDART'", FB_Tabellen).Rows(0)
        Assert.Equal("VERSANDARCHIV.Na1 + "" / "" + VERSANDARCHIV.Ort", CStr(zeile(0)))
        Assert.Contains("VERSANDARCHIV.NA1", CStr(zeile(1)).ToUpper)
        Assert.Contains("VERSANDARCHIV.ORT", CStr(zeile(1)).ToUpper)
    End Sub

    <Fact>
    Public Sub Wartung_Allgemein_Vollabgleich_Artikelupload_zuruecksetzen_Varianten_reparieren()
        ' A row with LTZSYNC set, which the upload reset must clear. gen_id draws the next ID from
        ' the Firebird generator GSNA_ID.
        Ausfuehren("insert into SYNC_N_ARTIKEL (ID, ARTNR, LTZSYNC) values (gen_id(GSNA_ID, 1), 'J13-SYNC', current_timestamp)")
        ' Hauptartikel mit Ausprägungen, seine Variante noch ohne
        BPArtikel.Append()
        BPArtikel.Fields("ArtNr").AsString = "J13-HAUPT"
        BPArtikel.Fields("VariantenKz").AsBoolean = True
        BPArtikel.Fields("VgbAusPVar1").AsInteger = 5
        BPArtikel.Fields("VgbAusPVar2").AsInteger = 7
        BPArtikel.Post()
        BPArtikel.Append()
        BPArtikel.Fields("ArtNr").AsString = "J13-HAUPT-V1"
        BPArtikel.Fields("ArtNrAMV").AsString = "J13-HAUPT"
        BPArtikel.Post()
        Try
            Dim s = Seite(Of frmEinstReorgAllgemein)("frmEinstReorgAllgemein")
            s.cmdDBSync.PerformClick()
            ' A full sync is started by setting DBSYNCDATUM back to 1 January 1900.
            Assert.Equal(#1/1/1900#, CDate(FBGetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, "APPPARAMETER", Nothing)))

            s.cmdReDoArtikelupload.PerformClick()
            ' The reset clears LTZSYNC on every row, sets the last success date to 1 January 1901
            ' and ticks the checkbox.
            Assert.Equal(0, FBGetRecordcount("SYNC_N_ARTIKEL", "where LTZSYNC is not null", Nothing))
            Assert.Equal(#1/1/1901#, CDate(FBGetProgrammParameter("SYNCZEIT_ARTIK_LTZERFOLG", FBProgramParameterType.DATE, "APPPARAMETER", Nothing)))
            Assert.True(s.chkReDoArtikelupload.Checked)

            ' zweimal Ja: Varianten bekommen die Ausprägungen ihres Hauptartikels
            Using m As New Meldungen(DialogResult.Yes)
                s.cmdBPAuspraegungprüfen.PerformClick()
                Warten(200)
                Assert.Contains("Alles abgearbeitet.", m.ToString)
            End Using
            ' ArtikelDa leaves the dataset on the variant, so the fields below are the variant's.
            Assert.True(ArtikelDa("J13-HAUPT-V1"))
            Assert.Equal(5, BPArtikel.Fields("VgbAusPVar1").AsInteger)
            Assert.Equal(7, BPArtikel.Fields("VgbAusPVar2").AsInteger)

            Fenster.Open_Form_by_Name("frmEinstAllgASFBSQL")
            ' Leaving the page saved the checkbox.
            Assert.True(CBool(FBGetProgrammParameter("ReDoArtikelupload", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)))
        Finally
            ' Cleanup runs in Finally: the variant is deleted before its main article, and the
            ' sync row is removed.
            ArtikelLoeschen("J13-HAUPT-V1", "J13-HAUPT")
            Ausfuehren("delete from SYNC_N_ARTIKEL where ARTNR = 'J13-SYNC'")
        End Try
    End Sub

    <Fact>
    Public Sub Diagnose_abweichende_Formeln_Protokoll_Protokollstufe_ERP_Felder()
        ' A formula that differs from its default, so it appears in the difference grid.
        Ausfuehren("update Feldzuweisungen set Feldzuweisung = 'VERSANDARCHIV.Na1' where Feldname = 'ASCF_VERSANDART'")
        Dim s = Seite(Of frmEinstReorgDiag)("frmEinstReorgDiag")
        Dim unterschiede = Assert.IsType(Of DataTable)(s.DGVUnterschiede.DataSource)
        Assert.Contains("ASCF_VERSANDART", unterschiede.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("FELDNAME"))))

        Using m As New Meldungen()
            s.cmdFeldzuweisungen.PerformClick()
            Warten(200)
            Assert.Contains("Alle Daten ins Protokoll geschrieben.", m.ToString)
        End Using
        Dim log = Protokolltext()
        ' The log entry: field and direction with target table, then the current formula (Ist) and
        ' the default (Vgb), separated by CRLF.
        Assert.Contains("ASCF_VERSANDART,VERSAND(UP) --> Zieltabelle: VERSAND" & vbCrLf & "Ist:VERSANDARCHIV.Na1" & vbCrLf & "Vgb:VERSANDARCHIV.VsdArtInfo", log)

        ' The maximum level sets both the global level and the Protokollstufe of every
        ' Feldzuweisungen row to 10; unchecking sets both to 0.
        s.chkProtokollstufeMax.Checked = True
        Assert.Equal(10, Protokoll_Protokollierstufe)
        Assert.Equal(0, FBGetRecordcount("Feldzuweisungen", "where Protokollstufe <> 10", Nothing))
        s.chkProtokollstufeMax.Checked = False
        Assert.Equal(0, Protokoll_Protokollierstufe)
        Assert.Equal(0, FBGetRecordcount("Feldzuweisungen", "where Protokollstufe <> 0", Nothing))

        Using m As New Meldungen()
            s.cmdBPFelder.PerformClick()
            Warten(200)
            Assert.Contains("Routine abgearbeitet - alle Daten ins Protokoll geschrieben.", m.ToString)
        End Using
        log = Protokolltext()
        ' Each of the six tables gets its own section in the log.
        For Each tabelle In {"ARTIKEL", "ADRESSEN", "ANSCHRIFTEN", "ANSPRECHPARTNER", "VORGANG", "VORGANGPOSITION"}
            Assert.Contains("DATENFELDER TABELLE " & tabelle, log)
        Next
        Assert.Contains("  ArtNr - ", log)
    End Sub

    <Fact>
    Public Sub Korrekturen_Bestellung_Position_Sonderartikelnummer_als_abgeholt_markieren()
        ' BRARENO is created by a successful connection test, so it is run with the stored values
        ' if the table is missing.
        If Not FBExistsTable("BRARENO", FB_CON_byzo) Then
            Dim a = Seite(Of frmEinstAllgASFBSQL)("frmEinstAllgASFBSQL")
            a.cmdASFBSQLTest.PerformClick()
        End If
        Dim bestellung As Integer, position As Integer
        ' "returning ID" gives the new order's key directly. The position refers to it through
        ' OrderDBID.
        Using cmd As New FbCommand("insert into ""apOrders"" (""OrderNr"", ""OrderTime"", ""AppShipped"", ""Archived"", ""IsCanceled"") values ('J13-B1', current_timestamp, 0, 0, 0) returning ""ID""", FB_CON_byzo)
            bestellung = CInt(cmd.ExecuteScalar())
        End Using
        Using cmd As New FbCommand("insert into ""transactions"" (""OrderDBID"", ""Sku"", ""ItemTitle"") values (@p0, 'J13-SKU', 'J13 Artikel') returning ""ID""", FB_CON_byzo)
            cmd.Parameters.AddWithValue("@p0", bestellung)
            position = CInt(cmd.ExecuteScalar())
        End Using
        ' The formula for special article number 1 is a quoted text literal.
        FBSetProgrammParameter("SONDERARTNR1", FBProgramParameterType.STRING, """J13-VERSAND""", "APPPARAMETER", Nothing)
        ' Lists ASCFREFERENCE of the BRARENO rows whose given column equals id. The column name is
        ' joined into the SQL, so only fixed names are passed.
        Dim markiert = Function(spalte As String, id As Integer) Abfrage("select ASCFREFERENCE from BRARENO where " & spalte & " = @p0", FB_CON_byzo, id).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToList()
        Try
            ' Bestellung
            Dim o = Seite(Of frmEinstReorgOrderKorrektur)("frmEinstReorgOrderKorrektur")
            ' Selects the order's row, then runs the page's click handler as a click in the grid
            ' would.
            Zeile_markieren(o, o.DGVKorrekturen, bestellung)
            Using m As New Meldungen(DialogResult.Yes)
                o.cmdKorrektur.PerformClick()
                Warten(200)
                Assert.Contains("Sind Sie sicher, dass die markierten Bestellungen: " & bestellung & " als bereits abgeholt", m.ToString)
            End Using
            ' Exactly one marker row with this text.
            Assert.Equal({"<manuell_ausgebucht>"}, markiert("ASORDERID", bestellung))
            Assert.DoesNotContain(bestellung.ToString, Zeilen(o.DGVKorrekturen))

            ' Bestellung neu einlesen: die Markierung ist wieder weg
            Using uhr = FensterBeantworten(Function(f) f.Text = "Bestellung neu einlesen", Sub(f)
                                                                                              PureAllControls(f).OfType(Of TextBox).First().Text = "J13-B1"
                                                                                              PureAllControls(f).OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                                                                          End Sub),
                  m As New Meldungen()
                o.cmdRedoOrder.PerformClick()
                Warten(200)
                Assert.Contains("Die Bestellung J13-B1 wird beim nächsten Sync neu eingelesen.", m.ToString)
            End Using
            ' Reading the order in again removes its marker.
            Assert.Empty(markiert("ASORDERID", bestellung))

            ' Position
            Dim p = Seite(Of frmEinstReorgPosKorrektur)("frmEinstReorgPosKorrektur")
            Zeile_markieren(p, p.DGVKorrekturen, position)
            Using New Meldungen(DialogResult.Yes)
                p.cmdKorrektur.PerformClick()
            End Using
            Assert.Equal({"<manuell_ausgebucht>"}, markiert("ASORDERPOSID", position))
            Assert.DoesNotContain(position.ToString, Zeilen(p.DGVKorrekturen))

            ' Sonderartikelnummer 1
            Dim k = Seite(Of frmEinstReorgSonderArtNrKorrektur)("frmEinstReorgSonderArtNrKorrektur")
            ' Special number 1 is preselected. Refresh reloads the grid so the new order appears.
            Assert.Equal("1", k.ComboSonderArtNr.Text)
            k.cmdRefresh.PerformClick()
            Zeile_markieren(k, k.DGVKorrekturen, bestellung)
            Using New Meldungen(DialogResult.Yes)
                k.cmdKorrektur.PerformClick()
            End Using
            ' Here the marker names the special number instead of "<manuell_ausgebucht>".
            Assert.Equal({"sonderartnr1"}, markiert("ASORDERSPECIALID", bestellung))
            Assert.DoesNotContain(bestellung.ToString, Zeilen(k.DGVKorrekturen))
        Finally
            Using New Meldungen()
                Fenster.Open_Form_by_Name("frmEinstAllgASFBSQL")
            End Using
            ' Removes marker rows by either ID, then the position before the order it points to.
            AusfuehrenAuf(FB_CON_byzo, "delete from BRARENO where ASORDERID = @p0 or ASORDERSPECIALID = @p0 or ASORDERPOSID = @p1", bestellung, position)
            AusfuehrenAuf(FB_CON_byzo, "delete from ""transactions"" where ""ID"" = @p0", position)
            AusfuehrenAuf(FB_CON_byzo, "delete from ""apOrders"" where ""ID"" = @p0", bestellung)
        End Try
    End Sub

    Private Shared Function Zeilen(grid As PureComponents.EntrySet.Lists.LightGrid) As List(Of String)
        ' A hidden grid counts as empty, so DoesNotContain also holds once the page hides the
        ' grid.
        If Not grid.Visible Then Return New List(Of String)
        ' The first cell holds the ID as text.
        Return Enumerable.Range(0, grid.Rows.Count).Select(Function(i) grid.Rows(i).Cells(0).Text).ToList()
    End Function

    ''' <summary>Die Zeile mit der ID anklicken: markieren, dann was der Klick in die Liste aufruft.</summary>
    Private Shared Sub Zeile_markieren(seite As Form, grid As PureComponents.EntrySet.Lists.LightGrid, id As Integer)
        ' Finds the row by its ID in the first column and fails with a clear message if it is
        ' missing.
        Dim i = Zeilen(grid).IndexOf(id.ToString)
        Assert.True(i >= 0, "Zeile " & id & " fehlt")
        grid.Rows(i).Selected = True
        ' GetMethod without binding flags finds only public methods, so DGVTabellenfelderClick
        ' must stay public on every correction page. Nothing is passed as its only argument.
        seite.GetType().GetMethod("DGVTabellenfelderClick").Invoke(seite, {Nothing})
    End Sub

    <Fact>
    Public Sub ERP_Geschwindigkeitstest_legt_an_loescht_protokolliert_und_laesst_sich_abbrechen()
        Dim s = Seite(Of FrmEinstReorgBPSpeedtest)("FrmEinstReorgBPSpeedtest")
        s.ComboAnzahlDatensätze.Text = "250"
        s.CmdTestStart.PerformClick()
        ' Waits up to 120 s for the worker to stop and the log box to report the end.
        Assert.True(WartenBis(Function() Not s.BGWSpeedtest.IsBusy AndAlso s.txtAblauf.Text.Contains("beendet"), 120))
        Assert.Contains("250 Artikeldatensätze angelegt und gleich wieder gelöscht: ", s.txtAblauf.Text)
        ' The finishing message must stand at the start of the text.
        Assert.StartsWith("BPSpeedtest beendet - Testdaten gelöscht.", s.txtAblauf.Text)
        Dim log = Protokolltext()
        Assert.Contains("Zeit zum Anlegen: ", log)
        Assert.Contains("Zeit zum Löschen: ", log)
        Assert.Contains("BGWBPSpeedtest: FERTIG", log)
        ' The first and the last test article no longer exist.
        Assert.False(ArtikelDa("CSSPEEDTEST1"))
        Assert.False(ArtikelDa("CSSPEEDTEST250"))

        ' Abbruch: die Prüfung kommt alle 100 Datensätze
        s.ComboAnzahlDatensätze.Text = "20000"
        s.CmdTestStart.PerformClick()
        Try
            ' The visible progress bar shows the run has started before it is cancelled.
            Assert.True(WartenBis(Function() s.PBarFortschritt.Visible, 60))
            s.CmdAbbruch.PerformClick()
            Assert.True(WartenBis(Function() Not s.BGWSpeedtest.IsBusy, 60))
            Assert.StartsWith("Abbruch", s.txtAblauf.Text)
            Assert.Contains("BGWBPSpeedtest: ABBRUCH", Protokolltext())
            ' The cancel button is disabled after the run stops.
            Assert.False(s.CmdAbbruch.Enabled)
        Finally
            ' der abgebrochene Lauf lässt seine Testartikel stehen
            ArtikelLoeschen(Enumerable.Range(1, 20000).Select(Function(i) "CSSPEEDTEST" & i).TakeWhile(Function(nr) ArtikelDa(nr)).ToArray())
        End Try
    End Sub

    <Fact>
    Public Sub SQL_Seite_erst_nach_dem_Kennwort()
        Dim klick = Sub(tag As String)
                        ' Finds the maintenance tree node by its Tag and calls the private handler
                        ' KnotenMausKlick with (EventArgs, node) in that order.
                        Dim knoten = Fenster.TVWartung.Nodes.Cast(Of PureComponents.EntrySet.Lists.Node).First(Function(n) CStr(n.Tag) = tag)
                        GetType(frmEinstAllgemein).GetMethod("KnotenMausKlick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Fenster, {EventArgs.Empty, knoten})
                        Warten(300)
                    End Sub
        ' The timer answers the password box that the private double-click handler of PBoxCS
        ' opens.
        Dim kennwort = Sub(eingabe As String)
                           Using uhr = FensterBeantworten("FrmPasswordInputBox", Sub(f)
                                                                                     CType(f, FrmPasswordInputBox).txtKennwort.Text = eingabe
                                                                                     CType(f, FrmPasswordInputBox).cmdOK.PerformClick()
                                                                                 End Sub)
                               GetType(frmEinstAllgemein).GetMethod("PBoxCS_DoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Fenster, {Fenster.PBoxCS, EventArgs.Empty})
                           End Using
                       End Sub
        Using m As New Meldungen()
            klick("REORG_FBSQL_ASCF")
            Assert.Contains("Für diesen Zugriff ist eine Freischaltung notwendig", m.ToString)
            kennwort("falsch")
            Assert.Contains("Kennwort: Das Kennwort ist nicht richtig.", m.ToString)
            ' Cleared so the second assertion sees only the new message.
            m.Liste.Clear()
            klick("REORG_FBSQL_BYZO")
            Assert.Contains("Für diesen Zugriff ist eine Freischaltung notwendig", m.ToString)
        End Using
        ' Neither SQL page opened before the right password.
        Assert.IsNotType(Of frmEinstReorgFBSql)(Einstform)

        ' With the accepted entry both SQL pages open.
        kennwort("****")
        klick("REORG_FBSQL_ASCF")
        Dim s = Assert.IsType(Of frmEinstReorgFBSql)(Einstform)
        Assert.Equal("SQL Befehle auf die BrareNo Datenbank", s.lblHeadline.Text)
        Assert.Contains("APPPARAMETER", s.lstTabellen.Items.Cast(Of String))
        s.txtReorgFBSQL.Text = "select PARANAME from APPPARAMETER where PARANAME = 'DBVERSION'"
        s.cmdAusfuehren.PerformClick()
        ' The query returns one row.
        Assert.Equal("1 Datensätze", s.lblErgebnis.Text)

        klick("REORG_FBSQL_BYZO")
        s = Assert.IsType(Of frmEinstReorgFBSql)(Einstform)
        Assert.Equal("SQL Befehle auf die byzo Datenbank", s.lblHeadline.Text)
        Assert.Contains("apOrders", s.lstTabellen.Items.Cast(Of String))
        LagerAnlegen()
        ' A change on the shop database asks for confirmation, answered Yes.
        s.txtReorgFBSQL.Text = "update ""Stock"" set ""Name"" = 'J13-Lager' where ""Name"" = 'J13-Hauptlager'"
        Using m As New Meldungen(DialogResult.Yes)
            s.cmdAusfuehren.PerformClick()
            Assert.Contains("Soll dieser Befehl wirklich ausgeführt werden?", m.ToString)
        End Using
        Assert.Equal("Der Befehl wurde ausgeführt.", s.lblErgebnis.Text)
        Assert.Equal(1, Abfrage("select 1 from ""Stock"" where ""Name"" = 'J13-Lager'", FB_CON_byzo).Rows.Count)
        ' Renames the store back so LagerAnlegen finds both names again.
        AusfuehrenAuf(FB_CON_byzo, "update ""Stock"" set ""Name"" = 'J13-Hauptlager' where ""Name"" = 'J13-Lager'")
    End Sub

End Class
