' Steht für: das Anwendungsobjekt der Warenwirtschaft, COM-Klasse "BpNT.Application"
' (CreateObject("BpNT.Application")). Die Daten liegen in einfachen XML-Dateien im Datenordner:
' Umgebungsvariable BPNT_DATEN, sonst der Ordner "Daten" neben BpNT.dll (siehe README.md).
'
' Anmeldung (für BPInitialisieren, BPgetKundendaten, BPMandanten_Auflisten, BPBenutzer_Berechtigungsbezeichnung):
'   ReadOnly Property Firmenname As String     - Firmenname aus Firma.xml, auch vor der Anmeldung lesbar
'   ReadOnly Property Postleitzahl As String   - Postleitzahl aus Firma.xml, auch vor der Anmeldung lesbar
'   ReadOnly Property Mandanten As String()    - Namen der Mandanten aus Firma.xml, auch vor der Anmeldung lesbar
'   Function GetVersionEx() As String          - Programmversion aus Firma.xml (z. B. "6201"), auch vor der Anmeldung
'   Function Init(Firma, Mandant, Benutzer, Passwort) As Boolean
'       - meldet an und lädt die Tabellen des Mandanten. False, wenn Firma nicht der Firmenname ist, der
'         Mandant unbekannt ist oder Benutzer/Passwort nicht zu einem Satz der Tabelle Benutzer passen
'         (Name ohne Rücksicht auf Groß/Klein, Passwort genau). Fehlende/kaputte Dateien: Ausnahme.
'   Sub LogOff()                               - meldet ab, vergisst die geladenen Tabellen
'   GetSpecialObject(SpecialObjects.soAppObject).GetAppVar(AppVariablen.Var1_Benutzer / Var2_Mandant /
'       Var5_Berechtigung) - angemeldeter Benutzer, Mandant und Berechtigungstext des Benutzers
'       (Feld Berechtigung der Tabelle Benutzer, z. B. "SUPERVISOR").
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml.Linq

Namespace BpNT

    <ComVisible(True), ProgId("BpNT.Application")>
    Public Class Application
        Implements IAutoApplication18

        Friend ReadOnly Sperre As New Object
        Private ReadOnly ordner As String
        Private definitionen As List(Of TabellenDef)
        Private _DataSetInfos As AutoDataSetInfos
        Private ReadOnly tabellen As New Dictionary(Of String, Tabelle)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly letzterDatensatz As New Dictionary(Of TabellenDef, AutoDataSet)
        Private ReadOnly abfragen As New Dictionary(Of String, GetDataAbfrage)(StringComparer.OrdinalIgnoreCase)
        Private angemeldet As Boolean
        Friend Benutzer As String = ""
        Friend Mandant As String = ""
        Friend Berechtigung As String = ""

        Public Sub New()
            ordner = Environment.GetEnvironmentVariable("BPNT_DATEN")
            If String.IsNullOrEmpty(ordner) Then ordner = Path.Combine(Path.GetDirectoryName(GetType(Application).Assembly.Location), "Daten")
        End Sub

#Region "Firma und Anmeldung"

        Private Function Firma() As XElement
            Return XDocument.Load(Path.Combine(ordner, "Firma.xml")).Root
        End Function

        Public ReadOnly Property Firmenname As String
            Get
                Return If(Firma().@Name, "")
            End Get
        End Property

        Public ReadOnly Property Postleitzahl As String
            Get
                Return If(Firma().@Postleitzahl, "")
            End Get
        End Property

        Public ReadOnly Property Mandanten As String()
            Get
                Return Firma().Elements("Mandant").Select(Function(m) CStr(m.@Name)).ToArray()
            End Get
        End Property

        Public Function GetVersionEx() As String Implements IAutoApplication18.GetVersionEx
            ' If Firma.xml has no Version attribute, this stub returns the fixed text "6201"
            ' rather than the version of an installed program.
            Return If(Firma().@Version, "6201")
        End Function

        Public Function Init(Firma As String, Mandant As String, Benutzer As String, Passwort As String) As Boolean
            SyncLock Sperre
                LogOff()
                If Not String.Equals(If(Firma, "").Trim(), Firmenname.Trim(), StringComparison.CurrentCultureIgnoreCase) Then Return False
                Dim m = Mandanten.FirstOrDefault(Function(x) String.Equals(x, If(Mandant, "").Trim(), StringComparison.CurrentCultureIgnoreCase))
                If m Is Nothing Then Return False
                definitionen = TabellenDef.Laden(Path.Combine(ordner, "Tabellen.xml"))
                _DataSetInfos = New AutoDataSetInfos(definitionen.Select(Function(d) New AutoDataSetInfo(Me, d)).ToList())
                For Each d In definitionen
                    Laden(d, m)
                Next
                Dim b = tabellen("Benutzer")
                Dim fName = b.Def.Feld("Name"), fPw = b.Def.Feld("Passwort"), fRecht = b.Def.Feld("Berechtigung")
                Dim satz = b.Saetze.FirstOrDefault(Function(s) String.Equals(Feldtypen.AlsText(s.Werte(fName.Nr)), If(Benutzer, "").Trim(), StringComparison.CurrentCultureIgnoreCase) AndAlso
                                                              Feldtypen.AlsText(s.Werte(fPw.Nr)) = If(Passwort, ""))
                If satz Is Nothing Then
                    LogOff()
                    Return False
                End If
                Me.Benutzer = Feldtypen.AlsText(satz.Werte(fName.Nr))
                Me.Mandant = m
                Berechtigung = Feldtypen.AlsText(satz.Werte(fRecht.Nr))
                angemeldet = True
                Return True
            End SyncLock
        End Function

        Private Sub Laden(d As TabellenDef, mandant As String)
            Dim datei = If(d.Uebergreifend, Path.Combine(ordner, d.Name & ".xml"), Path.Combine(ordner, mandant, d.Name & ".xml"))
            tabellen(d.Name) = New Tabelle(d, datei)
            For Each u In d.Unter
                Laden(u, mandant)
            Next
        End Sub

        Public Sub LogOff()
            SyncLock Sperre
                angemeldet = False
                tabellen.Clear()
                letzterDatensatz.Clear()
                abfragen.Clear()
                _DataSetInfos = Nothing
                Benutzer = ""
                Mandant = ""
                Berechtigung = ""
            End SyncLock
        End Sub

        Private Sub PruefeAnmeldung()
            If Not angemeldet Then Throw New InvalidOperationException("Nicht an der Warenwirtschaft angemeldet (Init fehlt).")
        End Sub

#End Region

#Region "Tabellen"

        Public ReadOnly Property DataSetInfos As AutoDataSetInfos
            Get
                PruefeAnmeldung()
                Return _DataSetInfos
            End Get
        End Property

        Friend Function Tabelle(name As String) As Tabelle
            PruefeAnmeldung()
            Dim t As Tabelle = Nothing
            If Not tabellen.TryGetValue(name, t) Then Throw New ArgumentException("Tabelle '" & name & "' nicht gefunden.")
            Return t
        End Function

        Friend Function NeuerDatensatz(d As TabellenDef) As AutoDataSet
            SyncLock Sperre
                Dim ober As AutoDataSet = Nothing
                If d.Ober IsNot Nothing AndAlso Not letzterDatensatz.TryGetValue(d.Ober, ober) Then ober = NeuerDatensatz(d.Ober)
                Dim ds As New AutoDataSet(Me, Tabelle(d.Name), ober)
                letzterDatensatz(d) = ds
                Return ds
            End SyncLock
        End Function

#End Region

#Region "Sonderobjekte"

        Public Function GetSpecialObject(Art As SpecialObjects) As Object
            PruefeAnmeldung()
            Select Case Art
                Case SpecialObjects.otVorgang : Return New AutoVorgang(Me)
                Case SpecialObjects.otDoublette : Return New AutoDoublette(Me)
                Case SpecialObjects.soAppObject : Return New AutoAppObject(Me)
            End Select
            Throw New ArgumentException("Sonderobjekt " & CInt(Art).ToString() & " gibt es nicht.")
        End Function

        Public Function SpecialObject(Art As SpecialObjects) As Object
            Return GetSpecialObject(Art)
        End Function

        ''' <summary>Lässt die Oberfläche ihre anstehenden Meldungen abarbeiten.</summary>
        Public Shared Sub DoEvents()
            System.Windows.Forms.Application.DoEvents()
        End Sub

#End Region

#Region "GetData"

        Private Class GetDataAbfrage
            Public Saetze As List(Of Satz)
            Public Felder As List(Of FeldDef)
            Public Pos As Integer
        End Class

        Private Const GetDataBlock As Integer = 100

        ''' <summary>
        ''' Liest Sätze blockweise als Text: "Tabelle|Index|[Bedingung]|[First|...]|[Feld1,Feld2,...]".
        ''' First beginnt vorne (mit Definitionsteil), Next liefert den nächsten Block derselben Tabelle,
        ''' Nothing wenn nichts mehr kommt. Bedingung: nur [TRUE]. Ein leerer Index nimmt den ersten.
        ''' Antwort: "<Definition>" mit 6 Zeilen je Feld, dann je Satz "<Data>" und "<Fn>Wert</Fn>" Zeilen (CRLF).
        ''' Fehler als "<F1>Fehlermeldung: ...</F1>".
        ''' </summary>
        Public Function GetData(Befehl As String) As String
            SyncLock Sperre
                PruefeAnmeldung()
                Dim teile = TeileBefehl(Befehl)
                If teile.Count < 5 Then Return Fehler("Befehl unvollständig: " & Befehl)
                Dim tabName = teile(0).Trim()
                Dim optionen = Klammer(teile(3)).Split("|"c).Select(Function(o) o.Trim().ToUpperInvariant()).ToList()
                Dim abfrage As GetDataAbfrage = Nothing
                Dim mitDefinition = optionen.Contains("FIRST")
                If mitDefinition Then
                    Dim t As Tabelle
                    Try
                        t = Tabelle(tabName)
                    Catch ex As ArgumentException
                        Return Fehler(ex.Message)
                    End Try
                    If Not Klammer(teile(2)).Trim().Equals("TRUE", StringComparison.OrdinalIgnoreCase) Then Return Fehler("Bedingung nicht unterstützt: " & teile(2))
                    Dim idx = If(teile(1).Trim() = "", t.Def.Indizes.FirstOrDefault(), t.Def.Indizes.FirstOrDefault(Function(i) String.Equals(i.Name, teile(1).Trim(), StringComparison.OrdinalIgnoreCase)))
                    If idx Is Nothing AndAlso teile(1).Trim() <> "" Then Return Fehler("Index nicht gefunden: " & teile(1))
                    abfrage = New GetDataAbfrage With {.Felder = New List(Of FeldDef)}
                    For Each n In Klammer(teile(4)).Split(","c)
                        If n.Trim() = "" Then Continue For
                        Dim fd = t.Def.Feld(n.Trim())
                        If fd Is Nothing Then Return Fehler("Feld nicht gefunden: " & n)
                        abfrage.Felder.Add(fd)
                    Next
                    abfrage.Saetze = t.Saetze.ToList()
                    If idx IsNot Nothing Then
                        abfrage.Saetze = abfrage.Saetze.OrderBy(Function(s) s, Comparer(Of Satz).Create(
                            Function(a, b)
                                For Each fd In idx.Felder
                                    Dim c = Feldtypen.Vergleiche(a.Werte(fd.Nr), b.Werte(fd.Nr))
                                    If c <> 0 Then Return c
                                Next
                                Return a.Nr.CompareTo(b.Nr)
                            End Function)).ToList()
                    End If
                    abfragen(tabName) = abfrage
                ElseIf optionen.Contains("NEXT") Then
                    If Not abfragen.TryGetValue(tabName, abfrage) Then Return Nothing
                Else
                    Return Fehler("Weder First noch Next angegeben: " & teile(3))
                End If
                If Not mitDefinition AndAlso abfrage.Pos >= abfrage.Saetze.Count Then
                    abfragen.Remove(tabName)
                    Return Nothing
                End If
                Dim sb As New Text.StringBuilder()
                If mitDefinition Then
                    sb.Append("<Definition>" & vbCrLf)
                    For i = 0 To abfrage.Felder.Count - 1
                        Dim fd = abfrage.Felder(i)
                        sb.Append("<Field>" & vbCrLf)
                        sb.Append("<FieldName>" & fd.Name & "</FieldName>" & vbCrLf)
                        sb.Append("<FieldNr>" & (i + 1).ToString() & "</FieldNr>" & vbCrLf)
                        sb.Append("<Type>" & FdaTyp(fd.Typ) & "</Type>" & vbCrLf)
                        sb.Append("<Size>" & fd.Groesse.ToString() & "</Size>" & vbCrLf)
                        sb.Append("</Field>" & vbCrLf)
                    Next
                    sb.Append("</Definition>" & vbCrLf)
                End If
                Dim bis = Math.Min(abfrage.Pos + GetDataBlock, abfrage.Saetze.Count)
                For n = abfrage.Pos To bis - 1
                    sb.Append("<Data>" & vbCrLf)
                    For i = 0 To abfrage.Felder.Count - 1
                        Dim w = abfrage.Saetze(n).Werte(abfrage.Felder(i).Nr)
                        Dim tag = "F" & (i + 1).ToString()
                        sb.Append("<" & tag & ">" & Net.WebUtility.HtmlEncode(Feldtypen.AlsText(w)) & "</" & tag & ">" & vbCrLf)
                    Next
                    sb.Append("</Data>" & vbCrLf)
                Next
                abfrage.Pos = bis
                Return sb.ToString()
            End SyncLock
        End Function

        Private Shared Function Fehler(text As String) As String
            Return "<F1>Fehlermeldung: " & Net.WebUtility.HtmlEncode(text) & "</F1>" & vbCrLf
        End Function

        Private Shared Function FdaTyp(typ As String) As String
            If typ.Equals("WideString", StringComparison.OrdinalIgnoreCase) Then Return "fdaUnicodeString"
            If Feldtypen.IstGanzzahl(typ) Then Return "fdaInteger"
            If Feldtypen.IstZahl(typ) Then Return "fdaDouble"
            If Feldtypen.IstDatum(typ) Then Return "fdaDateTime"
            If typ.Equals("Boolean", StringComparison.OrdinalIgnoreCase) Then Return "fdaBoolean"
            Return "fdaString"
        End Function

        ' Teilt an "|" außerhalb eckiger Klammern.
        Private Shared Function TeileBefehl(befehl As String) As List(Of String)
            Dim teile As New List(Of String)
            Dim tiefe = 0
            Dim akt As New Text.StringBuilder()
            For Each c In befehl
                If c = "["c Then tiefe += 1
                If c = "]"c Then tiefe -= 1
                If c = "|"c AndAlso tiefe = 0 Then
                    teile.Add(akt.ToString())
                    akt.Clear()
                Else
                    akt.Append(c)
                End If
            Next
            teile.Add(akt.ToString())
            Return teile
        End Function

        Private Shared Function Klammer(s As String) As String
            s = s.Trim()
            If s.StartsWith("[") AndAlso s.EndsWith("]") Then s = s.Substring(1, s.Length - 2)
            Return s
        End Function

#End Region

    End Class

End Namespace
