' Steht für: die Datenhaltung der Warenwirtschaft hinter der COM-Schnittstelle BpNT.
' Die Tabellendefinitionen (Felder, Feldtypen, Indizes, Untertabellen) stehen in
' <Datenordner>\Tabellen.xml, die Datensätze einer Tabelle in <Datenordner>\<Mandant>\<Tabelle>.xml
' (bei Global="ja" in <Datenordner>\<Tabelle>.xml). Format: siehe README.md.
Imports System.Globalization
Imports System.IO
Imports System.Xml.Linq

Namespace BpNT

    Friend Class FeldDef
        Public Name As String
        Public Typ As String
        Public Info As String
        Public Groesse As Integer
        Public Zeichen As String
        Public Zugriff As Boolean = True
        Public Berechnet As Boolean
        Public Nr As Integer
    End Class

    Friend Class IndexDef
        Public Name As String
        Public Info As String
        Public Felder As New List(Of FeldDef)
        Public Eindeutig As Boolean
    End Class

    Friend Class TabellenDef
        Public Name As String
        Public Bez As String
        Public Uebergreifend As Boolean
        Public Felder As New List(Of FeldDef)
        Public Indizes As New List(Of IndexDef)
        Public Unter As New List(Of TabellenDef)
        Public Ober As TabellenDef
        ' Paare (Feld dieser Tabelle, Feld der Obertabelle), über die ein Untersatz zum Obersatz gehört.
        Public Verknuepfung As New List(Of KeyValuePair(Of FeldDef, FeldDef))

        Public Function Feld(name As String) As FeldDef
            Return Felder.FirstOrDefault(Function(f) String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>Liest Tabellen.xml: alle Tabellen mit ihren Untertabellen.</summary>
        Public Shared Function Laden(datei As String) As List(Of TabellenDef)
            Dim liste As New List(Of TabellenDef)
            For Each x In XDocument.Load(datei).Root.Elements("Tabelle")
                liste.Add(AusXml(x, Nothing))
            Next
            Return liste
        End Function

        Private Shared Function AusXml(x As XElement, ober As TabellenDef) As TabellenDef
            Dim t As New TabellenDef With {.Name = CStr(x.@Name), .Bez = If(x.@Bez, CStr(x.@Name)), .Ober = ober,
                                           .Uebergreifend = Ja(x.@Global) OrElse (ober IsNot Nothing AndAlso ober.Uebergreifend)}
            For Each f In x.Elements("Feld")
                Dim fd As New FeldDef With {.Name = f.@Name, .Typ = If(f.@Typ, "String"), .Info = If(f.@Info, f.@Name),
                                            .Zeichen = f.@Zeichen, .Nr = t.Felder.Count,
                                            .Zugriff = Not Nein(f.@Zugriff), .Berechnet = Ja(f.@Berechnet)}
                If f.@Groesse IsNot Nothing Then fd.Groesse = CInt(f.@Groesse)
                If fd.Groesse = 0 AndAlso Feldtypen.IstText(fd.Typ) Then fd.Groesse = 255
                If fd.Zeichen Is Nothing Then fd.Zeichen = Feldtypen.AlleZeichen
                t.Felder.Add(fd)
            Next
            For Each i In x.Elements("Index")
                Dim id As New IndexDef With {.Name = i.@Name, .Info = If(i.@Info, i.@Name), .Eindeutig = Ja(i.@Eindeutig)}
                For Each n In i.@Felder.Split(","c)
                    Dim fd = t.Feld(n.Trim())
                    If fd Is Nothing Then Throw New InvalidDataException("Tabellen.xml: Indexfeld " & n & " fehlt in Tabelle " & t.Name)
                    id.Felder.Add(fd)
                Next
                t.Indizes.Add(id)
            Next
            If ober IsNot Nothing AndAlso x.@Verknuepfung IsNot Nothing Then
                For Each paar In x.@Verknuepfung.Split(","c)
                    Dim teile = paar.Split("="c)
                    Dim eigen = t.Feld(teile(0).Trim())
                    Dim fremd = ober.Feld(teile(teile.Length - 1).Trim())
                    If eigen Is Nothing OrElse fremd Is Nothing Then Throw New InvalidDataException("Tabellen.xml: Verknüpfung " & paar & " von " & t.Name & " passt nicht.")
                    t.Verknuepfung.Add(New KeyValuePair(Of FeldDef, FeldDef)(eigen, fremd))
                Next
            End If
            For Each u In x.Elements("Tabelle")
                t.Unter.Add(AusXml(u, t))
            Next
            Return t
        End Function

        Private Shared Function Ja(s As String) As Boolean
            Return s IsNot Nothing AndAlso (s.Equals("ja", StringComparison.OrdinalIgnoreCase) OrElse s.Equals("true", StringComparison.OrdinalIgnoreCase))
        End Function

        Private Shared Function Nein(s As String) As Boolean
            Return s IsNot Nothing AndAlso (s.Equals("nein", StringComparison.OrdinalIgnoreCase) OrElse s.Equals("false", StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

    Friend Class Satz
        Public Werte As Object()
        Public Nr As Long
    End Class

    ''' <summary>Die Datensätze einer Tabelle im Speicher, mit Rückschreiben in ihre Datei.</summary>
    Friend Class Tabelle
        Public ReadOnly Def As TabellenDef
        Public ReadOnly Datei As String
        Public ReadOnly Saetze As New List(Of Satz)
        ' Wird bei jeder Änderung erhöht; die Datensätze (AutoDataSet) bauen daran ihre Ansicht neu auf.
        Public Stand As Long
        Private naechsteNr As Long
        Private sicherung As List(Of KeyValuePair(Of Satz, Object()))

        Public Sub New(def As TabellenDef, datei As String)
            Me.Def = def
            Me.Datei = datei
            If File.Exists(datei) Then
                For Each x In XDocument.Load(datei).Root.Elements("Satz")
                    Dim s = NeuerSatz()
                    For Each a In x.Attributes()
                        Dim fd = def.Feld(a.Name.LocalName)
                        If fd Is Nothing Then Throw New InvalidDataException(datei & ": unbekanntes Feld " & a.Name.LocalName)
                        s.Werte(fd.Nr) = Feldtypen.AusDatei(a.Value, fd.Typ)
                    Next
                    Saetze.Add(s)
                Next
            End If
        End Sub

        Public Function NeuerSatz() As Satz
            naechsteNr += 1
            Return New Satz With {.Werte = New Object(Def.Felder.Count - 1) {}, .Nr = naechsteNr}
        End Function

        Public ReadOnly Property InTransaktion As Boolean
            Get
                Return sicherung IsNot Nothing
            End Get
        End Property

        ''' <summary>Nach jeder Änderung: Stand erhöhen und (außerhalb einer Transaktion) die Datei schreiben.</summary>
        Public Sub Geaendert()
            Stand += 1
            If sicherung Is Nothing Then Speichern()
        End Sub

        Public Sub Speichern()
            Dim wurzel As New XElement(Def.Name)
            For Each s In Saetze
                Dim x As New XElement("Satz")
                For Each fd In Def.Felder
                    Dim w = s.Werte(fd.Nr)
                    If w IsNot Nothing Then x.SetAttributeValue(fd.Name, Feldtypen.ZuDatei(w, fd.Typ))
                Next
                wurzel.Add(x)
            Next
            Directory.CreateDirectory(Path.GetDirectoryName(Datei))
            Dim neu = Datei & ".neu"
            wurzel.Save(neu)
            If File.Exists(Datei) Then File.Delete(Datei)
            File.Move(neu, Datei)
        End Sub

        Public Function StarteTransaktion() As Boolean
            If sicherung IsNot Nothing Then Return False
            sicherung = Saetze.Select(Function(s) New KeyValuePair(Of Satz, Object())(s, CType(s.Werte.Clone(), Object()))).ToList()
            Return True
        End Function

        Public Sub Commit()
            If sicherung Is Nothing Then Throw New InvalidOperationException("Keine Transaktion aktiv (Tabelle " & Def.Name & ").")
            sicherung = Nothing
            Speichern()
        End Sub

        Public Sub Rollback()
            If sicherung Is Nothing Then Throw New InvalidOperationException("Keine Transaktion aktiv (Tabelle " & Def.Name & ").")
            Saetze.Clear()
            For Each paar In sicherung
                paar.Key.Werte = paar.Value
                Saetze.Add(paar.Key)
            Next
            sicherung = Nothing
            Stand += 1
        End Sub
    End Class

    ''' <summary>Feldtypen, wie FieldType sie meldet, und die Umwandlung der Werte.</summary>
    Friend Module Feldtypen
        ' Zulässige Zeichen eines Textfeldes ohne eigene Vorgabe: druckbares ASCII und Latin-1.
        Public ReadOnly AlleZeichen As String = New String(Enumerable.Range(32, 95).Concat(Enumerable.Range(160, 96)).Select(Function(i) ChrW(i)).ToArray())

        Public Function IstText(typ As String) As Boolean
            Select Case typ.ToUpperInvariant()
                Case "STRING", "WIDESTRING", "MEMO", "BLOB" : Return True
            End Select
            Return False
        End Function

        Public Function IstGanzzahl(typ As String) As Boolean
            Select Case typ.ToUpperInvariant()
                Case "INTEGER", "SMALLINT", "AUTOINC", "BYTE" : Return True
            End Select
            Return False
        End Function

        Public Function IstZahl(typ As String) As Boolean
            Select Case typ.ToUpperInvariant()
                Case "DOUBLE", "FLOAT", "CURRENCY" : Return True
            End Select
            Return False
        End Function

        Public Function IstDatum(typ As String) As Boolean
            Select Case typ.ToUpperInvariant()
                Case "DATE", "TIME", "DATETIME" : Return True
            End Select
            Return False
        End Function

        Public Function IstBild(typ As String) As Boolean
            Return typ.Equals("Graphic", StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>Wandelt einen geschriebenen Wert in den Typ des Feldes; leer oder Null gibt Nothing.</summary>
        Public Function Konvertiere(wert As Object, fd As FeldDef) As Object
            If wert Is Nothing OrElse TypeOf wert Is DBNull Then Return Nothing
            Dim s = TryCast(wert, String)
            Dim typ = fd.Typ
            If IstText(typ) Then
                Dim t = CStr(wert)
                If fd.Groesse > 0 AndAlso t.Length > fd.Groesse Then t = t.Substring(0, fd.Groesse)
                Return t
            End If
            If s IsNot Nothing AndAlso s.Trim() = "" AndAlso Not IstBild(typ) Then Return Nothing
            If IstGanzzahl(typ) Then Return CInt(wert)
            If IstZahl(typ) Then Return CDbl(wert)
            If IstDatum(typ) Then Return CDate(wert)
            If typ.Equals("Boolean", StringComparison.OrdinalIgnoreCase) Then
                If s IsNot Nothing Then
                    If s.Trim().Equals("ja", StringComparison.OrdinalIgnoreCase) Then Return True
                    If s.Trim().Equals("nein", StringComparison.OrdinalIgnoreCase) Then Return False
                End If
                Return CBool(wert)
            End If
            If IstBild(typ) Then
                If s IsNot Nothing Then Return If(s = "", Nothing, s)
                Return CType(wert, Byte())
            End If
            If TypeOf wert Is Byte() Then Return wert
            If s IsNot Nothing Then Return System.Text.Encoding.UTF8.GetBytes(s)
            Return CType(wert, Byte())
        End Function

        ''' <summary>Anzeigetext eines Wertes (Text, AsString, DisplayText).</summary>
        Public Function AlsText(wert As Object) As String
            If wert Is Nothing Then Return ""
            If TypeOf wert Is Byte() Then Return ""
            If TypeOf wert Is Double Then Return CDbl(wert).ToString(CultureInfo.CurrentCulture)
            Return CStr(wert)
        End Function

        ''' <summary>Vergleich zweier Feldwerte für Indexreihenfolge und Schlüsselsuche; Nothing ist der kleinste Wert.</summary>
        Public Function Vergleiche(a As Object, b As Object) As Integer
            If a Is Nothing Then Return If(b Is Nothing, 0, -1)
            If b Is Nothing Then Return 1
            If TypeOf a Is String OrElse TypeOf b Is String Then
                Return String.Compare(CStr(a), CStr(b), CultureInfo.InvariantCulture, CompareOptions.IgnoreCase)
            End If
            If TypeOf a Is Byte() OrElse TypeOf b Is Byte() Then Return 0
            If TypeOf a Is Integer AndAlso TypeOf b Is Double OrElse TypeOf a Is Double AndAlso TypeOf b Is Integer Then
                Return CDbl(a).CompareTo(CDbl(b))
            End If
            Return CType(a, IComparable).CompareTo(b)
        End Function

        ' In der Datei: Zahlen und Datum unabhängig von der Ländereinstellung, Bytes als Base64,
        ' ein verknüpftes Bild als "Link:" und Dateiname.
        Public Function ZuDatei(wert As Object, typ As String) As String
            If IstBild(typ) AndAlso TypeOf wert Is String Then Return "Link:" & CStr(wert)
            If TypeOf wert Is Date Then Return CDate(wert).ToString("yyyy-MM-dd\THH:mm:ss", CultureInfo.InvariantCulture)
            If TypeOf wert Is Double Then Return CDbl(wert).ToString("R", CultureInfo.InvariantCulture)
            If TypeOf wert Is Boolean Then Return If(CBool(wert), "ja", "nein")
            If TypeOf wert Is Byte() Then Return Convert.ToBase64String(CType(wert, Byte()))
            Return Convert.ToString(wert, CultureInfo.InvariantCulture)
        End Function

        Public Function AusDatei(text As String, typ As String) As Object
            If IstText(typ) Then Return text
            If text = "" Then Return Nothing
            If IstGanzzahl(typ) Then Return Integer.Parse(text, CultureInfo.InvariantCulture)
            If IstZahl(typ) Then Return Double.Parse(text, CultureInfo.InvariantCulture)
            If IstDatum(typ) Then Return Date.ParseExact(text, {"yyyy-MM-dd\THH:mm:ss", "yyyy-MM-dd\THH:mm", "yyyy-MM-dd"}, CultureInfo.InvariantCulture, DateTimeStyles.None)
            If typ.Equals("Boolean", StringComparison.OrdinalIgnoreCase) Then
                Return text.Equals("ja", StringComparison.OrdinalIgnoreCase) OrElse text.Equals("true", StringComparison.OrdinalIgnoreCase) OrElse text = "1"
            End If
            If IstBild(typ) AndAlso text.StartsWith("Link:", StringComparison.OrdinalIgnoreCase) Then Return text.Substring(5)
            Return Convert.FromBase64String(text)
        End Function
    End Module

End Namespace
