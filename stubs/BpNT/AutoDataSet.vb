' Steht für: den Datensatzzeiger BpNT.AutoDataSet der Warenwirtschaft (COM), mit Feldern,
' Indizes, Schlüsselsuche, Bereichen, Bearbeiten/Anfügen/Buchen und Transaktionen.
' Regeln (wie sie der Aufrufer erwartet):
' - Fields("X") / Fields.Item("X") ohne Rücksicht auf Groß/Klein; ein unbekannter Name wirft eine Ausnahme.
' - Nach SetKey gehen Feldzuweisungen in den Suchschlüssel, GotoKey sucht den ersten Satz in
'   Indexreihenfolge, dessen erste KeyFieldCount Indexfelder gleich sind (Vorgabe: alle Indexfelder).
' - SetRangeStart/SetRangeEnd: Feldzuweisungen gehen in Anfang bzw. Ende des Bereichs (jeweils mit
'   eigenem KeyFieldCount), ApplyRange schränkt auf Anfang <= Schlüssel <= Ende ein, CancelRange hebt auf.
'   Ein anderer Index (Indices(..).Select) hebt einen Bereich auf.
' - Wechselt der Zeiger den Satz (First, Next, SetKey, ...), wird eine offene Bearbeitung gebucht.
' - Post setzt LtzAend (falls vorhanden) auf jetzt oder den Wert von SetupLtzAendDat; mit
'   AutoSetSatzDatum zusätzlich ErstDat/ErstBzr (neu) und AendDat/AendBzr, außer nach SetSatzDatum.
' - Eine Untertabelle (NestedDataSets) zeigt nur die Sätze zum aktuellen Satz ihrer Obertabelle.
Imports System.Globalization

Namespace BpNT

    Public Class AutoDataSet

        Private Enum Zustand
            Lesen
            Bearbeiten
            Anfuegen
            Schluessel
            BereichAnfang
            BereichEnde
        End Enum

        Private Class Schluesselpuffer
            Public Werte As Object()
            Public Anzahl As Integer = -1
        End Class

        Friend ReadOnly App As Application
        Friend ReadOnly Tab As Tabelle
        Friend ReadOnly Ober As AutoDataSet
        Private ReadOnly _Fields As AutoFields
        Private ReadOnly _Indices As AutoIndices
        Private index As IndexDef
        Private ansicht As New List(Of Satz)
        Private ansichtStand As Long = -1
        Private ansichtOber As Satz
        Private pos As Integer
        Private amEnde As Boolean = True
        Private modus As Zustand = Zustand.Lesen
        Private puffer As Object()
        Private geaendert As Boolean
        Private bearbeitet As Satz
        Private suchSchluessel, bereichAnfang, bereichEnde, aktiverPuffer As Schluesselpuffer
        Private bereich As Boolean
        Private satzDatumVorgabe As Boolean
        Private ltzAendVorgabe As Object
        Private ReadOnly feldlisten As New Dictionary(Of Integer, List(Of KeyValuePair(Of AutoField, String)))
        Private naechsteListe As Integer

        Friend Sub New(app As Application, tab As Tabelle, ober As AutoDataSet)
            Me.App = app
            Me.Tab = tab
            Me.Ober = ober
            index = tab.Def.Indizes.FirstOrDefault()
            _Fields = New AutoFields(Me)
            _Indices = New AutoIndices(Me)
        End Sub

        Public ReadOnly Property Fields As AutoFields
            Get
                Return _Fields
            End Get
        End Property

        Public ReadOnly Property Indices As AutoIndices
            Get
                Return _Indices
            End Get
        End Property

        Public Property AutoSetSatzDatum As Boolean

        ' Ohne Filterausdruck der Schnittstelle schränkt Filtered nichts ein; der Wert wird nur gehalten.
        Public Property Filtered As Boolean

#Region "Ansicht und Zeiger"

        Private Sub Aktualisieren()
            Dim oberSatz As Satz = If(Ober Is Nothing, Nothing, Ober.AktuellerSatz())
            If ansichtStand = Tab.Stand AndAlso oberSatz Is ansichtOber Then Return
            Dim vorher As Satz = If(ansicht.Count > 0, ansicht(pos), Nothing)
            Dim oberGewechselt = oberSatz IsNot ansichtOber
            Dim neu = Tab.Saetze.Where(Function(s) GehoertZuOber(s, oberSatz) AndAlso ImBereich(s)).ToList()
            neu.Sort(AddressOf VergleicheSaetze)
            ansicht = neu
            ansichtStand = Tab.Stand
            ansichtOber = oberSatz
            Dim i = If(vorher Is Nothing OrElse oberGewechselt, -1, ansicht.IndexOf(vorher))
            If i >= 0 Then
                pos = i
            ElseIf vorher Is Nothing OrElse oberGewechselt Then
                pos = 0
                amEnde = ansicht.Count = 0
            ElseIf pos >= ansicht.Count Then
                pos = Math.Max(ansicht.Count - 1, 0)
                amEnde = True
            Else
                amEnde = ansicht.Count = 0
            End If
        End Sub

        Private Function GehoertZuOber(s As Satz, oberSatz As Satz) As Boolean
            If Ober Is Nothing OrElse Tab.Def.Verknuepfung.Count = 0 Then Return True
            If oberSatz Is Nothing Then Return False
            Return Tab.Def.Verknuepfung.All(Function(v) Feldtypen.Vergleiche(s.Werte(v.Key.Nr), oberSatz.Werte(v.Value.Nr)) = 0)
        End Function

        Private Function ImBereich(s As Satz) As Boolean
            If Not bereich Then Return True
            If bereichAnfang IsNot Nothing AndAlso VergleicheSchluessel(s, bereichAnfang) < 0 Then Return False
            If bereichEnde IsNot Nothing AndAlso VergleicheSchluessel(s, bereichEnde) > 0 Then Return False
            Return True
        End Function

        Private Function VergleicheSaetze(a As Satz, b As Satz) As Integer
            If index IsNot Nothing Then
                For Each fd In index.Felder
                    Dim c = Feldtypen.Vergleiche(a.Werte(fd.Nr), b.Werte(fd.Nr))
                    If c <> 0 Then Return c
                Next
            End If
            Return a.Nr.CompareTo(b.Nr)
        End Function

        Private Function VergleicheSchluessel(s As Satz, p As Schluesselpuffer) As Integer
            If index Is Nothing Then Throw New InvalidOperationException("Tabelle " & Tab.Def.Name & " hat keinen Index.")
            Dim anzahl = If(p.Anzahl < 0, index.Felder.Count, Math.Min(p.Anzahl, index.Felder.Count))
            For i = 0 To anzahl - 1
                Dim fd = index.Felder(i)
                Dim c = Feldtypen.Vergleiche(s.Werte(fd.Nr), p.Werte(fd.Nr))
                If c <> 0 Then Return c
            Next
            Return 0
        End Function

        Friend Function AktuellerSatz() As Satz
            SyncLock App.Sperre
                Aktualisieren()
                Return If(ansicht.Count = 0, Nothing, ansicht(pos))
            End SyncLock
        End Function

        ' Wie beim Satzwechsel üblich: eine offene Bearbeitung wird gebucht, ein Schlüsselmodus beendet.
        Private Sub Lesemodus()
            Select Case modus
                Case Zustand.Bearbeiten, Zustand.Anfuegen
                    If geaendert Then Post() Else Cancel()
                Case Zustand.Schluessel, Zustand.BereichAnfang, Zustand.BereichEnde
                    modus = Zustand.Lesen
            End Select
        End Sub

        Public Sub First()
            SyncLock App.Sperre
                Lesemodus()
                Aktualisieren()
                pos = 0
                amEnde = ansicht.Count = 0
            End SyncLock
        End Sub

        Public Sub [Next]()
            SyncLock App.Sperre
                Lesemodus()
                Aktualisieren()
                If pos < ansicht.Count - 1 Then
                    pos += 1
                    amEnde = False
                Else
                    amEnde = True
                End If
            End SyncLock
        End Sub

        Public ReadOnly Property Eof As Boolean
            Get
                SyncLock App.Sperre
                    Aktualisieren()
                    Return amEnde OrElse ansicht.Count = 0
                End SyncLock
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                SyncLock App.Sperre
                    Aktualisieren()
                    Return ansicht.Count
                End SyncLock
            End Get
        End Property

        Friend Sub WaehleIndex(idx As IndexDef)
            SyncLock App.Sperre
                Lesemodus()
                index = idx
                bereich = False
                ansichtStand = -1
                Aktualisieren()
            End SyncLock
        End Sub

        Friend ReadOnly Property AktiverIndex As IndexDef
            Get
                Return index
            End Get
        End Property

#End Region

#Region "Schlüssel und Bereich"

        Public Sub SetKey()
            SyncLock App.Sperre
                Lesemodus()
                suchSchluessel = NeuerPuffer()
                aktiverPuffer = suchSchluessel
                modus = Zustand.Schluessel
            End SyncLock
        End Sub

        Public Function GotoKey() As Boolean
            SyncLock App.Sperre
                If modus <> Zustand.Schluessel OrElse suchSchluessel Is Nothing Then Lesemodus() : Return False
                modus = Zustand.Lesen
                Aktualisieren()
                For i = 0 To ansicht.Count - 1
                    If VergleicheSchluessel(ansicht(i), suchSchluessel) = 0 Then
                        pos = i
                        amEnde = False
                        Return True
                    End If
                Next
                Return False
            End SyncLock
        End Function

        Public Property KeyFieldCount As Integer
            Get
                Dim p = If(modus = Zustand.Lesen, suchSchluessel, aktiverPuffer)
                If p Is Nothing OrElse p.Anzahl < 0 Then Return If(index Is Nothing, 0, index.Felder.Count)
                Return p.Anzahl
            End Get
            Set(value As Integer)
                Select Case modus
                    Case Zustand.Schluessel, Zustand.BereichAnfang, Zustand.BereichEnde
                        aktiverPuffer.Anzahl = value
                    Case Else
                        If suchSchluessel Is Nothing Then suchSchluessel = NeuerPuffer()
                        suchSchluessel.Anzahl = value
                End Select
            End Set
        End Property

        Public Sub SetRangeStart()
            SyncLock App.Sperre
                Lesemodus()
                bereichAnfang = NeuerPuffer()
                aktiverPuffer = bereichAnfang
                modus = Zustand.BereichAnfang
            End SyncLock
        End Sub

        Public Sub SetRangeEnd()
            SyncLock App.Sperre
                Lesemodus()
                bereichEnde = NeuerPuffer()
                aktiverPuffer = bereichEnde
                modus = Zustand.BereichEnde
            End SyncLock
        End Sub

        Public Sub ApplyRange()
            SyncLock App.Sperre
                Lesemodus()
                bereich = True
                ansichtStand = -1
                First()
            End SyncLock
        End Sub

        Public Sub CancelRange()
            SyncLock App.Sperre
                Lesemodus()
                bereich = False
                ansichtStand = -1
                Aktualisieren()
            End SyncLock
        End Sub

        Public ReadOnly Property IsRanged As Boolean
            Get
                Return bereich
            End Get
        End Property

        Private Function NeuerPuffer() As Schluesselpuffer
            Return New Schluesselpuffer With {.Werte = New Object(Tab.Def.Felder.Count - 1) {}}
        End Function

#End Region

#Region "Feldwerte"

        Friend Function Lese(fd As FeldDef) As Object
            If Not fd.Zugriff Then Throw New UnauthorizedAccessException("Zugriff auf das Feld " & fd.Name & " verwehrt.")
            SyncLock App.Sperre
                Select Case modus
                    Case Zustand.Schluessel, Zustand.BereichAnfang, Zustand.BereichEnde
                        Return aktiverPuffer.Werte(fd.Nr)
                    Case Zustand.Bearbeiten, Zustand.Anfuegen
                        Return puffer(fd.Nr)
                End Select
                Dim s = AktuellerSatz()
                Return If(s Is Nothing, Nothing, s.Werte(fd.Nr))
            End SyncLock
        End Function

        Friend Sub Schreibe(fd As FeldDef, wert As Object)
            If Not fd.Zugriff OrElse fd.Berechnet Then Throw New UnauthorizedAccessException("Das Feld " & fd.Name & " kann nicht geschrieben werden.")
            Dim w = Feldtypen.Konvertiere(wert, fd)
            SyncLock App.Sperre
                Select Case modus
                    Case Zustand.Schluessel, Zustand.BereichAnfang, Zustand.BereichEnde
                        aktiverPuffer.Werte(fd.Nr) = w
                    Case Zustand.Bearbeiten, Zustand.Anfuegen
                        puffer(fd.Nr) = w
                        geaendert = True
                    Case Else
                        Throw New InvalidOperationException("Tabelle " & Tab.Def.Name & ": der Datensatz ist nicht im Bearbeitungs- oder Einfügemodus (Feld " & fd.Name & ").")
                End Select
            End SyncLock
        End Sub

        Private Sub Setze(feld As String, wert As Object, nurWennLeer As Boolean)
            Dim fd = Tab.Def.Feld(feld)
            If fd Is Nothing Then Return
            If nurWennLeer AndAlso puffer(fd.Nr) IsNot Nothing Then Return
            puffer(fd.Nr) = Feldtypen.Konvertiere(wert, fd)
        End Sub

#End Region

#Region "Bearbeiten, Anfügen, Buchen"

        Public Sub Edit()
            SyncLock App.Sperre
                If modus = Zustand.Bearbeiten Then Return
                Lesemodus()
                Dim s = AktuellerSatz()
                If s Is Nothing Then Throw New InvalidOperationException("Tabelle " & Tab.Def.Name & ": kein Datensatz zum Bearbeiten vorhanden.")
                puffer = CType(s.Werte.Clone(), Object())
                bearbeitet = s
                BeginneBearbeitung(Zustand.Bearbeiten)
            End SyncLock
        End Sub

        Public Sub Append()
            SyncLock App.Sperre
                Lesemodus()
                puffer = New Object(Tab.Def.Felder.Count - 1) {}
                If Ober IsNot Nothing Then
                    Dim oberSatz = Ober.AktuellerSatz()
                    If oberSatz IsNot Nothing Then
                        For Each v In Tab.Def.Verknuepfung
                            puffer(v.Key.Nr) = oberSatz.Werte(v.Value.Nr)
                        Next
                    End If
                End If
                bearbeitet = Nothing
                BeginneBearbeitung(Zustand.Anfuegen)
            End SyncLock
        End Sub

        Private Sub BeginneBearbeitung(z As Zustand)
            modus = z
            geaendert = False
            satzDatumVorgabe = False
            ltzAendVorgabe = Nothing
        End Sub

        Public Sub Post()
            SyncLock App.Sperre
                Select Case modus
                    Case Zustand.Schluessel, Zustand.BereichAnfang, Zustand.BereichEnde
                        modus = Zustand.Lesen
                        Return
                    Case Zustand.Lesen
                        Return
                End Select
                If modus = Zustand.Bearbeiten AndAlso Not Tab.Saetze.Contains(bearbeitet) Then
                    Cancel()
                    Throw New InvalidOperationException("Tabelle " & Tab.Def.Name & ": der bearbeitete Datensatz wurde inzwischen gelöscht.")
                End If
                Dim jetzt = Now
                If AutoSetSatzDatum AndAlso Not satzDatumVorgabe Then
                    If modus = Zustand.Anfuegen Then
                        Setze("ErstDat", jetzt, True)
                        Setze("ErstBzr", App.Benutzer, True)
                    End If
                    Setze("AendDat", jetzt, False)
                    Setze("AendBzr", App.Benutzer, False)
                End If
                Setze("LtzAend", If(ltzAendVorgabe, jetzt), False)
                For Each fd In Tab.Def.Felder.Where(Function(f) f.Typ.Equals("AutoInc", StringComparison.OrdinalIgnoreCase) AndAlso puffer(f.Nr) Is Nothing)
                    puffer(fd.Nr) = Tab.Saetze.Select(Function(s) If(s.Werte(fd.Nr) Is Nothing, 0, CInt(s.Werte(fd.Nr)))).DefaultIfEmpty(0).Max() + 1
                Next
                For Each idx In Tab.Def.Indizes.Where(Function(x) x.Eindeutig)
                    Dim doppelt = Tab.Saetze.FirstOrDefault(Function(s) s IsNot bearbeitet AndAlso idx.Felder.All(Function(fd) Feldtypen.Vergleiche(s.Werte(fd.Nr), puffer(fd.Nr)) = 0))
                    If doppelt IsNot Nothing Then
                        Throw New InvalidOperationException("Tabelle " & Tab.Def.Name & ": Schlüssel bereits vorhanden (Index " & idx.Name & ": " &
                                                            String.Join(", ", idx.Felder.Select(Function(fd) Feldtypen.AlsText(puffer(fd.Nr)))) & ").")
                    End If
                Next
                Dim satz As Satz
                If modus = Zustand.Anfuegen Then
                    satz = Tab.NeuerSatz()
                    satz.Werte = puffer
                    Tab.Saetze.Add(satz)
                Else
                    satz = bearbeitet
                    satz.Werte = puffer
                End If
                modus = Zustand.Lesen
                puffer = Nothing
                bearbeitet = Nothing
                Tab.Geaendert()
                Aktualisieren()
                Dim i = ansicht.IndexOf(satz)
                If i >= 0 Then
                    pos = i
                    amEnde = False
                End If
            End SyncLock
        End Sub

        Public Sub Cancel()
            SyncLock App.Sperre
                puffer = Nothing
                bearbeitet = Nothing
                modus = Zustand.Lesen
            End SyncLock
        End Sub

        Public Sub Delete()
            SyncLock App.Sperre
                If modus = Zustand.Anfuegen Then Cancel() : Return
                If modus <> Zustand.Lesen Then Cancel()
                Dim s = AktuellerSatz()
                If s Is Nothing Then Throw New InvalidOperationException("Tabelle " & Tab.Def.Name & ": kein Datensatz zum Löschen vorhanden.")
                Tab.Saetze.Remove(s)
                Tab.Geaendert()
                Aktualisieren()
            End SyncLock
        End Sub

        ''' <summary>Setzt Erstellungs- und Änderungsdaten des bearbeiteten Satzes; AutoSetSatzDatum gilt dann für diese Buchung nicht.</summary>
        Public Sub SetSatzDatum(ErstDat As Date, ErstBzr As String, AendDat As Date, AendBzr As String)
            SyncLock App.Sperre
                If modus <> Zustand.Bearbeiten AndAlso modus <> Zustand.Anfuegen Then Throw New InvalidOperationException("Tabelle " & Tab.Def.Name & ": SetSatzDatum nur beim Bearbeiten.")
                Setze("ErstDat", ErstDat, False)
                Setze("ErstBzr", ErstBzr, False)
                Setze("AendDat", AendDat, False)
                Setze("AendBzr", AendBzr, False)
                satzDatumVorgabe = True
                geaendert = True
            End SyncLock
        End Sub

        ''' <summary>Die nächste Buchung setzt LtzAend auf diesen Wert statt auf jetzt.</summary>
        Public Sub SetupLtzAendDat(LtzAend As Date)
            ltzAendVorgabe = LtzAend
            geaendert = True
        End Sub

        ''' <summary>
        ''' Freie Nummer für das erste Feld des ersten Index (z. B. AdrNr): ab dem angegebenen Wert die
        ''' erste nicht vergebene Nummer, führender Text und Stellenzahl bleiben.
        ''' </summary>
        Public Function SetupNr(Ab As String) As String
            SyncLock App.Sperre
                Dim fd = Tab.Def.Indizes.First().Felder.First()
                Dim praefix = New String(If(Ab, "").TakeWhile(Function(c) Not Char.IsDigit(c)).ToArray())
                Dim ziffern = If(Ab, "").Substring(praefix.Length)
                Dim n As Long = If(ziffern = "", 1, Long.Parse(ziffern, CultureInfo.InvariantCulture))
                Do
                    Dim kandidat = praefix & n.ToString(New String("0"c, Math.Max(ziffern.Length, 1)), CultureInfo.InvariantCulture)
                    If Not Tab.Saetze.Any(Function(s) Feldtypen.Vergleiche(s.Werte(fd.Nr), Feldtypen.Konvertiere(kandidat, fd)) = 0) Then Return kandidat
                    n += 1
                Loop
            End SyncLock
        End Function

        Public Function TryStartTransaction() As Boolean
            SyncLock App.Sperre
                Return Tab.StarteTransaktion()
            End SyncLock
        End Function

        Public Sub Commit()
            SyncLock App.Sperre
                Lesemodus()
                Tab.Commit()
            End SyncLock
        End Sub

        Public Sub Rollback()
            SyncLock App.Sperre
                Cancel()
                Tab.Rollback()
            End SyncLock
        End Sub

#End Region

#Region "Feldlisten"

        ''' <summary>Feldliste "Name:Art,Name:Art" (Art: DisplayText, String, Text, DataString, Float, Integer, Boolean, DateTime).</summary>
        Public Function AcquireFieldList(Felder As String) As Integer
            Dim liste As New List(Of KeyValuePair(Of AutoField, String))
            For Each teil In Felder.Split(","c)
                If teil.Trim() = "" Then Continue For
                Dim paar = teil.Split(":"c)
                liste.Add(New KeyValuePair(Of AutoField, String)(Fields.Item(paar(0).Trim()), If(paar.Length > 1, paar(1).Trim(), "String")))
            Next
            SyncLock feldlisten
                naechsteListe += 1
                feldlisten.Add(naechsteListe, liste)
                Return naechsteListe
            End SyncLock
        End Function

        ''' <summary>Werte der Feldliste im aktuellen Satz: ein Wert bei einem Feld, sonst ein Object-Array.</summary>
        Public Function ReadFieldListValues(Handle As Integer) As Object
            Dim liste As List(Of KeyValuePair(Of AutoField, String))
            SyncLock feldlisten
                liste = feldlisten(Handle)
            End SyncLock
            Dim werte = liste.Select(Function(p) FeldlistenWert(p.Key, p.Value)).ToArray()
            If werte.Length = 1 Then Return werte(0)
            Return werte
        End Function

        Private Shared Function FeldlistenWert(f As AutoField, art As String) As Object
            Select Case art.ToUpperInvariant()
                Case "FLOAT", "DOUBLE" : Return f.AsFloat
                Case "INTEGER" : Return f.AsInteger
                Case "BOOLEAN" : Return f.AsBoolean
                Case "DATETIME", "DATE" : Return f.AsDateTime
                Case "DATASTRING"
                    Dim w = f.Value
                    Return If(TypeOf w Is DBNull, "", Feldtypen.ZuDatei(w, f.Def.Typ))
                Case Else : Return f.Text
            End Select
        End Function

        Public Sub ReleaseFieldList(Handle As Integer)
            SyncLock feldlisten
                feldlisten.Remove(Handle)
            End SyncLock
        End Sub

#End Region

    End Class

    ''' <summary>Die Felder eines AutoDataSet.</summary>
    Public Class AutoFields
        Inherits BenannteListe(Of AutoField)

        Friend Sub New(ds As AutoDataSet)
            MyBase.New(ds.Tab.Def.Felder.Select(Function(fd) New AutoField(ds, fd)).ToList(), "Feld", Function(f) f.Name)
        End Sub
    End Class

    ''' <summary>Die Indizes eines AutoDataSet.</summary>
    Public Class AutoIndices
        Inherits BenannteListe(Of AutoIndex)

        Friend Sub New(ds As AutoDataSet)
            MyBase.New(ds.Tab.Def.Indizes.Select(Function(i) New AutoIndex(ds, i)).ToList(), "Index", Function(i) i.Name)
        End Sub
    End Class

    ''' <summary>Eine Liste, deren Einträge ihr Name findet (ohne Groß/Klein); ein unbekannter Name wirft.</summary>
    Public Class BenannteListe(Of T As Class)
        Implements IEnumerable(Of T)

        Private ReadOnly liste As List(Of T)
        Private ReadOnly art As String
        Private ReadOnly nameVon As Func(Of T, String)

        Friend Sub New(liste As List(Of T), art As String, nameVon As Func(Of T, String))
            Me.liste = liste
            Me.art = art
            Me.nameVon = nameVon
        End Sub

        Default Public ReadOnly Property Item(Name As String) As T
            Get
                Dim e = liste.FirstOrDefault(Function(x) String.Equals(nameVon(x), Name, StringComparison.OrdinalIgnoreCase))
                If e Is Nothing Then Throw New ArgumentException(art & " '" & Name & "' nicht gefunden.")
                Return e
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return liste.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return liste.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return liste.GetEnumerator()
        End Function
    End Class

    Public Class AutoIndex
        Private ReadOnly ds As AutoDataSet
        Friend ReadOnly Def As IndexDef

        Friend Sub New(ds As AutoDataSet, def As IndexDef)
            Me.ds = ds
            Me.Def = def
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Def.Name
            End Get
        End Property

        Public ReadOnly Property Info As String
            Get
                Return Def.Info
            End Get
        End Property

        ''' <summary>Macht diesen Index zum aktuellen Index des Datensatzes (Reihenfolge und Schlüssel).</summary>
        Public Sub [Select]()
            ds.WaehleIndex(Def)
        End Sub
    End Class

End Namespace
