Imports System.IO
Imports System.Globalization
Imports System.Drawing.Imaging

Module mdlAllgemein

    Public Meldung As String = ""
    ''' <summary>
    ''' Das Programmprotokoll: CommonAppDataFolder\Protokoll\JJJJ-MM-TT.log (siehe clsProtokoll).
    ''' </summary>
    Public Protokoll As New clsProtokoll
    ''' <summary>
    ''' True, wenn das Programm mit /dbsync gestartet wurde: dann schreibt Programm_beenden die
    ''' Schlusszeile und schließt das Protokoll.
    ''' </summary>
    Public Protokollfunktion As Boolean = False
    ''' <summary>
    ''' 0 = nur die Einträge der Stufe 999 (und Fehler), 10 = auch die Detaileinträge der Stufe 10.
    ''' </summary>
    Public Protokoll_Protokollierstufe As Integer = 0
    ''' <summary>
    ''' Gemeinsamer Datenordner des Programms (Datenbank, Lizenz, Protokoll, TEMP_ARTIKEL, ...).
    ''' </summary>
    Public ReadOnly CommonAppDataFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\BrareNo"

    Public SMTPProtokollParameter As SMTPParameterStruct

    Public Structure SMTPParameterStruct
        Public Mailto As String
        Public Mailfrom As String
        Public SMTPServer As String
        Public SMTPPort As Integer
        Public AuthUser As String
        Public AuthPassword As String
        Public Prio As Integer '1 = hoch, 3 = normal, 5 = niedrig
        Public EnableSSL As Boolean
        Public EmailNotice_Hard_Error As Boolean
    End Structure

    ''' <summary>
    ''' Rückmeldung der BackgroundWorker an den UI-Thread (ReportProgress UserState).
    ''' </summary>
    Public Structure BGWProgress
        Public Art As BGWProgressArt
        Public Counter As Integer
        Public Rekordanzahl As Integer
        Public Labeltext As String
        Public Meldung As String
        Public DGVStatusmeldung As String
    End Structure

    ''' <summary>
    ''' Rückmeldung der Voraussetzungsprüfung (frmVoraussetzungenPrüfen). Grad ist der Bildindex
    ''' in ILBPCheck: 0 ok, 1 Warnung, 2 Stopp.
    ''' </summary>
    Public Structure BGWPrecheckProgressStruct
        Public Art As BGWProgressArt
        Public Ampel As Ampel
        Public Grad As Integer
        Public Counter As Integer
        Public Tabelle As String
        Public DGVStatusmeldung As String
        Public FehlerFelder As Boolean
        Public KeineFreischaltung As Boolean
    End Structure

    Public Enum BGWProgressArt
        FORTSCHRITTSANZEIGE
        DGVSTATUSMELDUNG
        MELDUNG
        FEHLER
    End Enum

    Public Enum BGW_Status
        AUS
        LAEUFT
        FERTIG
        ABBRUCH
    End Enum

    ''' <summary>
    ''' Werte = Bildindex in ILAmpel.
    ''' </summary>
    Public Enum Ampel
        gruen = 0
        gelb = 1
        rot = 2
    End Enum

    ''' <summary>
    ''' Protokollstufen: unter 10 und ab 999 wird immer geschrieben, 10 bis 998 nur, wenn
    ''' Protokoll_Protokollierstufe mindestens so hoch ist.
    ''' </summary>
    Public Enum LogLevel
        [Error] = 1
        Detail = 10
        Immer = 999
    End Enum

    ''' <summary>
    ''' Immer geschriebene Einträge, im Protokoll mit ihrer Gruppe gekennzeichnet.
    ''' </summary>
    Public Enum ProtokollGruppe
        Vorgang = 1000
    End Enum

    ''' <summary>
    ''' DataAdapter-Nummern für FBFillDataset, die nicht in mdlGlobal stehen.
    ''' </summary>
    Public Enum FBDataSetAktion As Integer
        Refill = 1000
    End Enum

#Region "Umwandlungen"

    Public Function StringNOTDBNull(ByVal Wert As Object, ByVal Vorgabe As String) As String
        If IsNothing(Wert) OrElse IsDBNull(Wert) Then Return Vorgabe
        Return Wert.ToString
    End Function

    Public Function StringNotNothing(ByVal Wert As Object, ByVal Vorgabe As String) As String
        Return StringNOTDBNull(Wert, Vorgabe)
    End Function

    Public Function IntegerNotDBNull(ByVal Wert As Object, ByVal Vorgabe As Integer) As Integer
        Return Umwandeln(Wert, Vorgabe, Function(w) CInt(w))
    End Function

    Public Function LongNotDBnull(ByVal Wert As Object, ByVal Vorgabe As Long) As Long
        Return Umwandeln(Wert, Vorgabe, Function(w) CLng(w))
    End Function

    Public Function DoubleNOTDBNull(ByVal Wert As Object, ByVal Vorgabe As Double) As Double
        Return Umwandeln(Wert, Vorgabe, Function(w) CDbl(w))
    End Function

    ''' <summary>
    ''' Nimmt auch Text ("True"/"False", "1"/"0") und Zahlen (SMALLINT BOOLVALUE).
    ''' </summary>
    Public Function BooleanNotDBnull(ByVal Wert As Object, ByVal Vorgabe As Boolean) As Boolean
        Return Umwandeln(Wert, Vorgabe, Function(w) CBool(w))
    End Function

    ''' <summary>
    ''' DBNull und Nothing geben die Vorgabe; Text wird ohne Leerzeichen umgewandelt; was sich nicht
    ''' umwandeln lässt, gibt ebenfalls die Vorgabe.
    ''' </summary>
    Private Function Umwandeln(Of T)(ByVal Wert As Object, ByVal Vorgabe As T, ByVal Umwandlung As Func(Of Object, T)) As T
        If IsNothing(Wert) OrElse IsDBNull(Wert) Then Return Vorgabe
        Try
            If TypeOf Wert Is String Then Wert = CStr(Wert).Trim
            Return Umwandlung(Wert)
        Catch ex As Exception
            Return Vorgabe
        End Try
    End Function

    ''' <summary>
    ''' Text wird zuerst als deutsches Datum ("31.12.2020 13:45") gelesen, dann in der Kultur des
    ''' Rechners und invariant.
    ''' </summary>
    Public Function DateNOTDBNull(ByVal Wert As Object, ByVal Vorgabe As Date) As Date
        If IsNothing(Wert) OrElse IsDBNull(Wert) Then Return Vorgabe
        If TypeOf Wert Is Date Then Return CDate(Wert)
        Dim Ergebnis As Date
        Dim Text As String = Wert.ToString.Trim
        If Date.TryParse(Text, New CultureInfo("de-DE"), DateTimeStyles.None, Ergebnis) Then Return Ergebnis
        If Date.TryParse(Text, CultureInfo.CurrentCulture, DateTimeStyles.None, Ergebnis) Then Return Ergebnis
        If Date.TryParse(Text, CultureInfo.InvariantCulture, DateTimeStyles.None, Ergebnis) Then Return Ergebnis
        Return Vorgabe
    End Function

#End Region

#Region "Texte"

    Public Function Replacestr(ByVal Text As String, ByVal Suchen As String, ByVal Ersetzen As String) As String
        If String.IsNullOrEmpty(Text) Then Return ""
        If String.IsNullOrEmpty(Suchen) Then Return Text
        Return Text.Replace(Suchen, If(Ersetzen, ""))
    End Function

    ''' <summary>
    ''' Entfernt die HTML-Tags und wandelt die Entities um ("&lt;b&gt;M&amp;uuml;ller&lt;/b&gt;" → "Müller").
    ''' </summary>
    Public Function StripHTML(ByVal HTMLText As String) As String
        If String.IsNullOrEmpty(HTMLText) Then Return ""
        Dim Text As String = System.Text.RegularExpressions.Regex.Replace(HTMLText, "<[^>]*>", "")
        Return System.Web.HttpUtility.HtmlDecode(Text)
    End Function

    Public Function ListOf2String(ByVal Liste As List(Of String), ByVal Trennzeichen As Char) As String
        If IsNothing(Liste) Then Return ""
        Return String.Join(Trennzeichen.ToString, Liste)
    End Function

    ''' <summary>
    ''' Ersetzt die in Windows-Dateinamen verbotenen Zeichen.
    ''' </summary>
    Public Function CleanFilename(ByVal Dateiname As String, ByVal Ersatz As String) As String
        If String.IsNullOrEmpty(Dateiname) Then Return ""
        Dim Verboten As New List(Of Char)(Path.GetInvalidFileNameChars())
        Verboten.AddRange("\/:*?""<>|".ToCharArray)
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In Dateiname
            If Verboten.Contains(c) OrElse Char.IsControl(c) Then sb.Append(Ersatz) Else sb.Append(c)
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Für Batchdateien: der Text in Codepage 850 (Konsole), als ANSI-Zeichen dargestellt.
    ''' </summary>
    Public Function ANSI_To_DOS(ByVal Zeile As String) As String
        If String.IsNullOrEmpty(Zeile) Then Return ""
        Try
            Return System.Text.Encoding.GetEncoding(1252).GetString(System.Text.Encoding.GetEncoding(850).GetBytes(Zeile))
        Catch ex As Exception
            Return Zeile
        End Try
    End Function

#End Region

#Region "Programm und Formulare"

    ''' <summary>
    ''' Prozedur, die GetCallingProcedure aufruft, und deren Aufrufer.
    ''' </summary>
    Public Function GetCallingProcedure() As String
        Dim st As New StackTrace(1, False)
        Dim Text As String = ""
        For i As Integer = 0 To Math.Min(1, st.FrameCount - 1)
            Dim m As Reflection.MethodBase = st.GetFrame(i).GetMethod
            If IsNothing(m) Then Continue For
            Text &= If(i = 0, "Prozedur: ", " - aufgerufen von: ") & If(IsNothing(m.DeclaringType), "", m.DeclaringType.Name & ".") & m.Name
        Next
        Return Text
    End Function

    ''' <summary>
    ''' True, wenn ein Debugger angehängt ist (Entwicklungsumgebung).
    ''' </summary>
    Public Function IsIde() As Boolean
        Return Debugger.IsAttached
    End Function

    Public Function FormIsLoaded(ByVal Formularname As String) As Boolean
        For Each frm As Form In Application.OpenForms
            If String.Equals(frm.Name, Formularname, StringComparison.CurrentCultureIgnoreCase) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Alle Steuerelemente des Formulars, auch die in Panels, Gruppen usw.
    ''' </summary>
    Public Function AllControls(ByVal Container As Control) As ArrayList
        Dim Liste As New ArrayList
        For Each ctl As Control In Container.Controls
            Liste.Add(ctl)
            If ctl.HasChildren Then Liste.AddRange(AllControls(ctl))
        Next
        Return Liste
    End Function

    Public Sub RootExpand(ByVal Knoten As TreeNodeCollection)
        For Each Knoten1 As TreeNode In Knoten
            Knoten1.Expand()
        Next
    End Sub

    ''' <summary>
    ''' Das Programm rechnet und baut SQL mit deutschen Zahlentexten: das Dezimaltrennzeichen muss
    ''' ein Komma sein.
    ''' </summary>
    Public Sub Dezimaltrennerzeichen_Pruefen()
        Dim Trenner As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        If Trenner <> "," Then
            Meldung = "Das Dezimaltrennzeichen dieses Rechners ist '" & Trenner & "' - BrareNo benötigt ein Komma." & vbNewLine
            Meldung &= "Bitte stellen Sie in der Systemsteuerung (Region) das Dezimaltrennzeichen ',' ein."
            Protokoll.WriteErrorEntry("Dezimaltrennerzeichen_Pruefen: " & Meldung)
            MessageBox.Show(Meldung, "Dezimaltrennzeichen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' False (mit Meldung), wenn das Ablaufdatum des Programms überschritten ist.
    ''' </summary>
    Public Function CheckAblaufdatum(ByVal Ablaufdatum As Date) As Boolean
        If Now.Date <= Ablaufdatum.Date Then Return True
        Meldung = "Diese Programmversion ist nur bis zum " & Ablaufdatum.ToShortDateString & " lauffähig." & vbNewLine
        Meldung &= "Bitte setzen Sie sich mit der Firma Allerex Hard- & Software GmbH in Verbindung."
        Protokoll.WriteErrorEntry("CheckAblaufdatum: " & Meldung)
        MessageBox.Show(Meldung, "Ablaufdatum überschritten", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return False
    End Function

    Public Sub Protokollordneröffnen()
        Try
            Directory.CreateDirectory(Protokoll.Ordner)
            Process.Start(Protokoll.Ordner)
        Catch ex As Exception
            Meldung = "Der Protokollordner " & Protokoll.Ordner & " kann nicht geöffnet werden: " & ex.Message
            MessageBox.Show(Meldung, "Protokollordner", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Anzahl der noch nicht zugewiesenen Adressdubletten (Einträge in USER_DUBLETTE).
    ''' </summary>
    Public Function DublettenPruefung() As Integer
        Return FBGetRecordcount("USER_DUBLETTE", "", Nothing)
    End Function

#End Region

#Region "Dateien und Ordner"

    ''' <summary>
    ''' Löscht die Dateien im Unterordner Ordnername von CommonAppDataFolder (z.B. TEMP_ARTIKEL).
    ''' </summary>
    Public Sub Tempordner_Leeren(ByVal Ordnername As String)
        Dim Ordner As String = CommonAppDataFolder & "\" & Ordnername
        If Not Directory.Exists(Ordner) Then Exit Sub
        For Each Datei As String In Directory.GetFiles(Ordner)
            Try
                File.Delete(Datei)
            Catch ex As Exception
                Protokoll.WriteEntry("Tempordner_Leeren: " & Datei & " konnte nicht gelöscht werden: " & ex.Message, 10)
            End Try
        Next
    End Sub

    Public Function Schreibrechte_in_Ordner(ByVal Ordner As String) As Boolean
        Dim Testdatei As String = Path.Combine(Ordner, "Schreibtest_" & Guid.NewGuid.ToString("N") & ".tmp")
        Try
            File.WriteAllText(Testdatei, "Test")
            File.Delete(Testdatei)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function ComputeSHA1Hash_of_File(ByVal Dateiname As String, ByVal Kleinbuchstaben As Boolean) As String
        Using sha As New Security.Cryptography.SHA1Managed, fs As New FileStream(Dateiname, FileMode.Open, FileAccess.Read, FileShare.Read)
            Dim Hash As String = BitConverter.ToString(sha.ComputeHash(fs)).Replace("-", "")
            Return If(Kleinbuchstaben, Hash.ToLower, Hash)
        End Using
    End Function

    Public Function ConvertImage2ByteArray(ByVal Dateiname As String) As Byte()
        Return File.ReadAllBytes(Dateiname)
    End Function

    ''' <summary>
    ''' Verkleinert das Bild auf höchstens MaxBreite x MaxHoehe (Seitenverhältnis bleibt);
    ''' vergrößert nur mit Vergroessern. Quelle und Ziel dürfen dieselbe Datei sein. JPG wird mit
    ''' der Qualität (0-100) gespeichert, andere Formate in ihrem Format.
    ''' </summary>
    Public Sub ResizePicture(ByVal Quelle As String, ByVal Ziel As String, ByVal MaxBreite As Integer, ByVal MaxHoehe As Integer, ByVal Qualitaet As Integer, ByVal Vergroessern As Boolean)
        Dim Original As Image
        Using ms As New MemoryStream(File.ReadAllBytes(Quelle))
            Original = Image.FromStream(ms)
            Dim Format As ImageFormat = Original.RawFormat
            Dim Faktor As Double = Math.Min(MaxBreite / Original.Width, MaxHoehe / Original.Height)
            If Faktor > 1 AndAlso Not Vergroessern Then Faktor = 1
            Dim Breite As Integer = Math.Max(1, CInt(Original.Width * Faktor))
            Dim Hoehe As Integer = Math.Max(1, CInt(Original.Height * Faktor))
            Using Bild As New Bitmap(Breite, Hoehe)
                Using g As Graphics = Graphics.FromImage(Bild)
                    g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                    g.DrawImage(Original, 0, 0, Breite, Hoehe)
                End Using
                Original.Dispose()
                ' Über einen FileStream gespeichert: so gilt der Pfad wie bei den übrigen Dateizugriffen (auch mit "\" unter Mono).
                Using Datei As New FileStream(Ziel, FileMode.Create)
                    If Format.Equals(ImageFormat.Jpeg) OrElse Ziel.ToLower.EndsWith(".jpg") OrElse Ziel.ToLower.EndsWith(".jpeg") Then
                        Dim Parameter As New EncoderParameters(1)
                        Parameter.Param(0) = New EncoderParameter(Encoder.Quality, CLng(Qualitaet))
                        Dim Codec As ImageCodecInfo = ImageCodecInfo.GetImageEncoders.First(Function(c) c.FormatID = ImageFormat.Jpeg.Guid)
                        Bild.Save(Datei, Codec, Parameter)
                    ElseIf Format.Equals(ImageFormat.MemoryBmp) Then
                        Bild.Save(Datei, ImageFormat.Png)
                    Else
                        Bild.Save(Datei, Format)
                    End If
                End Using
            End Using
        End Using
    End Sub

#End Region

#Region "Größen und Zeiten"

    Public Function BytesToMegabytes(ByVal Bytes As Double) As Double
        Return Math.Round(Bytes / 1024 / 1024, 2)
    End Function

    Public Function BytesToKilobytes(ByVal Bytes As Double) As Double
        Return Math.Round(Bytes / 1024, 1)
    End Function

    ''' <summary>
    ''' 93784 Sekunden → "1 Tag(e) 02:03:04".
    ''' </summary>
    Public Function SekundenInZeit(ByVal Sekunden As Double) As String
        Dim ts As TimeSpan = TimeSpan.FromSeconds(Math.Max(0, Sekunden))
        Dim Zeit As String = String.Format("{0:00}:{1:00}:{2:00}", ts.Hours, ts.Minutes, ts.Seconds)
        If ts.Days > 0 Then Zeit = ts.Days.ToString & " Tag(e) " & Zeit
        Return Zeit
    End Function

    ''' <summary>
    ''' Geschätzte Restzeit aus der bisherigen Dauer je erledigtem Datensatz.
    ''' </summary>
    Public Function Restzeitberechnung(ByVal Startzeit As Date, ByVal Gesamtanzahl As Integer, ByVal Erledigt As Integer) As String
        If Erledigt <= 0 OrElse Gesamtanzahl <= 0 Then Return ""
        Dim Bisher As Double = (Now - Startzeit).TotalSeconds
        Return SekundenInZeit(Bisher / Erledigt * Math.Max(0, Gesamtanzahl - Erledigt))
    End Function

    ''' <summary>
    ''' Abstand zweier Zeitpunkte in ganzen Sekunden (immer positiv).
    ''' </summary>
    Public Function ZeitdifferenzZweiUhrzeiten(ByVal Zeit1 As Date, ByVal Zeit2 As Date) As Long
        Return Math.Abs(DateDiff(DateInterval.Second, Zeit1, Zeit2))
    End Function

    ''' <summary>
    ''' Ortszeit vom NTP-Server (SNTP, UDP 123); DateTime.MinValue, wenn keine Antwort kommt.
    ''' </summary>
    Public Function Atomzeit(ByVal NTPServer As String) As DateTime
        Try
            Dim Daten(47) As Byte
            Daten(0) = &H1B 'LI 0, Version 3, Modus 3 (Client)
            Using udp As New Net.Sockets.UdpClient()
                udp.Client.ReceiveTimeout = 3000
                udp.Connect(NTPServer, 123)
                udp.Send(Daten, Daten.Length)
                Dim Gegenstelle As Net.IPEndPoint = Nothing
                Daten = udp.Receive(Gegenstelle)
            End Using
            'Transmit Timestamp ab Byte 40: Sekunden und Sekundenbruchteil seit 1.1.1900 (UTC)
            Dim Sekunden As ULong = (CULng(Daten(40)) << 24) Or (CULng(Daten(41)) << 16) Or (CULng(Daten(42)) << 8) Or Daten(43)
            Dim Bruchteil As ULong = (CULng(Daten(44)) << 24) Or (CULng(Daten(45)) << 16) Or (CULng(Daten(46)) << 8) Or Daten(47)
            Dim Millisekunden As Double = Sekunden * 1000.0 + Bruchteil * 1000.0 / 4294967296.0
            Return New DateTime(1900, 1, 1, 0, 0, 0, DateTimeKind.Utc).AddMilliseconds(Millisekunden).ToLocalTime
        Catch ex As Exception
            Protokoll.WriteEntry("Atomzeit: " & NTPServer & ": " & ex.Message, 10)
            Return DateTime.MinValue
        End Try
    End Function

#End Region

#Region "E-Mail"

    ''' <summary>
    ''' Verschickt eine E-Mail über den SMTP-Server. Gibt "Mail wurde verschickt." zurück oder einen
    ''' Text, der mit "FEHLER" beginnt. Mehrere Empfänger durch Komma oder Semikolon getrennt;
    ''' Prio 1 = hoch, 3 = normal, 5 = niedrig.
    ''' </summary>
    Public Function SendSMTPeMail(ByVal MailTo As String, ByVal MailFrom As String, ByVal Betreff As String, ByVal Nachricht As String,
                                  ByVal SMTPServer As String, ByVal Prio As Integer, ByVal Anhaenge As List(Of String),
                                  ByVal AuthUser As String, ByVal AuthPassword As String, ByVal SMTPPort As Integer,
                                  Optional ByVal MailCC As String = "", Optional ByVal EnableSSL As Boolean = False) As String
        Try
            Using Mail As New Net.Mail.MailMessage()
                Mail.From = New Net.Mail.MailAddress(MailFrom)
                Mail.To.Add(Replacestr(MailTo, ";", ","))
                If Not String.IsNullOrEmpty(MailCC) Then Mail.CC.Add(Replacestr(MailCC, ";", ","))
                Mail.Subject = Betreff
                Mail.Body = Nachricht
                Select Case Prio
                    Case 1
                        Mail.Priority = Net.Mail.MailPriority.High
                    Case 5
                        Mail.Priority = Net.Mail.MailPriority.Low
                    Case Else
                        Mail.Priority = Net.Mail.MailPriority.Normal
                End Select
                If Not IsNothing(Anhaenge) Then
                    For Each Anhang As String In Anhaenge
                        Mail.Attachments.Add(New Net.Mail.Attachment(Anhang))
                    Next
                End If
                Using Client As New Net.Mail.SmtpClient(SMTPServer, If(SMTPPort > 0, SMTPPort, 25))
                    Client.EnableSsl = EnableSSL
                    If Not String.IsNullOrEmpty(AuthUser) Then
                        Client.Credentials = New Net.NetworkCredential(AuthUser, AuthPassword)
                    End If
                    Client.Send(Mail)
                End Using
            End Using
            Return "Mail wurde verschickt."
        Catch ex As Exception
            Dim Fehler As String = "FEHLER beim Mailversand: " & ex.Message
            If Not IsNothing(ex.InnerException) Then Fehler &= " - " & ex.InnerException.Message
            Return Fehler
        End Try
    End Function

#End Region

End Module
