' Steht für: die Sonderobjekte der COM-Schnittstelle BpNT (Application.GetSpecialObject):
' Vorgang (otVorgang), Dublettensuche (otDoublette) und Anwendungsobjekt (soAppObject).
Imports System.Globalization

Namespace BpNT

    ''' <summary>
    ''' Legt Vorgänge (Belege) an oder bearbeitet sie. Append/Edit öffnen eine Transaktion auf Vorgang und
    ''' Vorgangposition; Post schreibt Kopf und Positionen, Cancel verwirft beides.
    ''' Felder: Vorgang.BelegNr/Art/AdrNr/Dat, Vorgangposition.BelegNr/ZeilenNr/PosNr/ArtNr/Bez/Mge/Einh.
    ''' </summary>
    Public Class AutoVorgang
        Implements IAutoVorgang

        Private ReadOnly app As Application
        Private kopf As AutoDataSet
        Private ReadOnly _Positionen As AutoVorgangPositionen
        Private offen As Boolean

        Friend Sub New(app As Application)
            Me.app = app
            _Positionen = New AutoVorgangPositionen(Me)
        End Sub

        Public ReadOnly Property DataSet As AutoDataSet Implements IAutoVorgang.DataSet
            Get
                If kopf Is Nothing Then kopf = app.DataSetInfos.Item("Vorgang").CreateDataSet()
                Return kopf
            End Get
        End Property

        Public ReadOnly Property Positionen As IAutoVorgangPositionen Implements IAutoVorgang.Positionen
            Get
                Return _Positionen
            End Get
        End Property

        Friend Function Tabelle(name As String) As Tabelle
            Return app.Tabelle(name)
        End Function

        Private Sub Oeffnen()
            If offen Then Throw New InvalidOperationException("Es wird bereits ein Vorgang bearbeitet.")
            If Not Tabelle("Vorgang").StarteTransaktion() Then Throw New InvalidOperationException("Die Tabelle Vorgang ist in einer anderen Transaktion.")
            If Not Tabelle("Vorgangposition").StarteTransaktion() Then
                Tabelle("Vorgang").Rollback()
                Throw New InvalidOperationException("Die Tabelle Vorgangposition ist in einer anderen Transaktion.")
            End If
            offen = True
        End Sub

        ''' <summary>Neuer Vorgang der Vorgangsart Art zur Adresse AdrNr mit der nächsten freien BelegNr.</summary>
        Public Sub Append(Art As Integer, AdrNr As String) Implements IAutoVorgang.Append
            SyncLock app.Sperre
                Oeffnen()
                DataSet.Append()
                kopf.Fields.Item("BelegNr").AsString = NeueBelegNr()
                kopf.Fields.Item("Art").AsInteger = Art
                kopf.Fields.Item("AdrNr").AsString = AdrNr
                kopf.Fields.Item("Dat").AsDateTime = Today
            End SyncLock
        End Sub

        Private Function NeueBelegNr() As String
            Dim hoechste As Long = 100000
            For Each name In {"Vorgang", "VorgangArchiv"}
                Dim t = Tabelle(name)
                Dim fd = t.Def.Feld("BelegNr")
                For Each s In t.Saetze
                    Dim n As Long
                    If Long.TryParse(Feldtypen.AlsText(s.Werte(fd.Nr)), NumberStyles.None, CultureInfo.InvariantCulture, n) Then hoechste = Math.Max(hoechste, n)
                Next
            Next
            Return (hoechste + 1).ToString(CultureInfo.InvariantCulture)
        End Function

        Public Sub Edit(BelegNr As String) Implements IAutoVorgang.Edit
            SyncLock app.Sperre
                DataSet.Indices.Item("BelegNr").Select()
                kopf.SetKey()
                kopf.Fields.Item("BelegNr").AsString = BelegNr
                If Not kopf.GotoKey() Then Throw New InvalidOperationException("Vorgang " & BelegNr & " nicht gefunden.")
                Oeffnen()
                kopf.Edit()
            End SyncLock
        End Sub

        Public Sub Post() Implements IAutoVorgang.Post
            SyncLock app.Sperre
                If Not offen Then Throw New InvalidOperationException("Es wird kein Vorgang bearbeitet.")
                Try
                    _Positionen.DataSet.Post()
                    kopf.Post()
                Catch
                    Cancel()
                    Throw
                End Try
                Tabelle("Vorgangposition").Commit()
                Tabelle("Vorgang").Commit()
                offen = False
            End SyncLock
        End Sub

        Public Sub Cancel() Implements IAutoVorgang.Cancel
            SyncLock app.Sperre
                If kopf IsNot Nothing Then kopf.Cancel()
                _Positionen.DataSet.Cancel()
                If offen Then
                    Tabelle("Vorgangposition").Rollback()
                    Tabelle("Vorgang").Rollback()
                    offen = False
                End If
            End SyncLock
        End Sub

        Friend ReadOnly Property BelegNr As String
            Get
                If Not offen Then Throw New InvalidOperationException("Es wird kein Vorgang bearbeitet.")
                Return kopf.Fields.Item("BelegNr").AsString
            End Get
        End Property
    End Class

    Public Class AutoVorgangPositionen
        Implements IAutoVorgangPositionen

        Private ReadOnly vorgang As AutoVorgang
        Private ds As AutoDataSet

        Friend Sub New(vorgang As AutoVorgang)
            Me.vorgang = vorgang
        End Sub

        ''' <summary>Die Positionen; nach Add steht er auf der neuen Position.</summary>
        Public ReadOnly Property DataSet As AutoDataSet Implements IAutoVorgangPositionen.DataSet
            Get
                If ds Is Nothing Then ds = vorgang.DataSet.App.DataSetInfos.Item("Vorgangposition").CreateDataSet()
                Return ds
            End Get
        End Property

        ''' <summary>Neue Position am Ende des Vorgangs; die Bezeichnung kommt aus dem Artikel (Bez1), falls es ihn gibt.</summary>
        Public Sub Add(Menge As Double, Einheit As String, ArtNr As String) Implements IAutoVorgangPositionen.Add
            Dim belegNr = vorgang.BelegNr
            Dim pos = vorgang.Tabelle("Vorgangposition")
            Dim fBeleg = pos.Def.Feld("BelegNr"), fZeile = pos.Def.Feld("ZeilenNr")
            Dim zeile = pos.Saetze.Where(Function(s) Feldtypen.Vergleiche(s.Werte(fBeleg.Nr), belegNr) = 0).
                Select(Function(s) If(s.Werte(fZeile.Nr) Is Nothing, 0, CInt(s.Werte(fZeile.Nr)))).DefaultIfEmpty(0).Max() + 1
            Dim artikel = vorgang.Tabelle("Artikel")
            Dim fArtNr = artikel.Def.Feld("ArtNr"), fBez = artikel.Def.Feld("Bez1")
            Dim art = artikel.Saetze.FirstOrDefault(Function(s) Feldtypen.Vergleiche(s.Werte(fArtNr.Nr), ArtNr) = 0)
            With DataSet
                .Append()
                .Fields.Item("BelegNr").AsString = belegNr
                .Fields.Item("ZeilenNr").AsInteger = zeile
                .Fields.Item("PosNr").AsInteger = zeile
                .Fields.Item("ArtNr").AsString = ArtNr
                .Fields.Item("Mge").AsFloat = Menge
                .Fields.Item("Einh").AsString = Einheit
                If art IsNot Nothing Then .Fields.Item("Bez").AsString = Feldtypen.AlsText(art.Werte(fBez.Nr))
                .Post()
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Dublettensuche über die Anschriften: gleiche Land, PLZ, Ort und Str (ohne Rücksicht auf Groß/Klein
    ''' und Leerzeichen am Rand), in der Reihenfolge AdrNr, AnsNr. FindNextDoublette sucht mit der PLZ der
    ''' ersten Suche hinter dem letzten Treffer weiter.
    ''' </summary>
    Public Class AutoDoublette
        Implements IAutoDoublette

        Private ReadOnly app As Application
        Private plz As String
        Private treffer As Satz
        Private _LastAdrNr As String = ""
        Private _LastAnsNr As Integer

        Friend Sub New(app As Application)
            Me.app = app
        End Sub

        Public Function FindFirstDoublette(Land As Integer, PLZ As String, Ort As String, Str As String) As Boolean Implements IAutoDoublette.FindFirstDoublette
            Me.plz = PLZ
            treffer = Nothing
            Return Suche(Land, Ort, Str)
        End Function

        Public Function FindNextDoublette(Land As Integer, Ort As String, Str As String) As Boolean Implements IAutoDoublette.FindNextDoublette
            If treffer Is Nothing Then Return False
            Return Suche(Land, Ort, Str)
        End Function

        Private Function Suche(land As Integer, ort As String, str As String) As Boolean
            SyncLock app.Sperre
                Dim t = app.Tabelle("Anschriften")
                Dim d = t.Def
                Dim fAdr = d.Feld("AdrNr"), fAns = d.Feld("AnsNr")
                Dim liste = t.Saetze.OrderBy(Function(s) s.Werte(fAdr.Nr), Comparer(Of Object).Create(AddressOf Feldtypen.Vergleiche)).
                    ThenBy(Function(s) s.Werte(fAns.Nr), Comparer(Of Object).Create(AddressOf Feldtypen.Vergleiche)).ToList()
                Dim ab = If(treffer Is Nothing, 0, liste.IndexOf(treffer) + 1)
                For i = ab To liste.Count - 1
                    Dim s = liste(i)
                    If Gleich(s, d.Feld("Land"), land) AndAlso Gleich(s, d.Feld("PLZ"), plz) AndAlso Gleich(s, d.Feld("Ort"), ort) AndAlso Gleich(s, d.Feld("Str"), str) Then
                        treffer = s
                        _LastAdrNr = Feldtypen.AlsText(s.Werte(fAdr.Nr))
                        _LastAnsNr = If(s.Werte(fAns.Nr) Is Nothing, 0, CInt(s.Werte(fAns.Nr)))
                        Return True
                    End If
                Next
                treffer = Nothing
                Return False
            End SyncLock
        End Function

        Private Shared Function Gleich(s As Satz, fd As FeldDef, wert As Object) As Boolean
            Return String.Equals(Feldtypen.AlsText(s.Werte(fd.Nr)).Trim(), Convert.ToString(wert, CultureInfo.CurrentCulture).Trim(), StringComparison.CurrentCultureIgnoreCase)
        End Function

        Public ReadOnly Property LastAdrNr As String Implements IAutoDoublette.LastAdrNr
            Get
                Return _LastAdrNr
            End Get
        End Property

        Public ReadOnly Property LastAnsNr As Integer Implements IAutoDoublette.LastAnsNr
            Get
                Return _LastAnsNr
            End Get
        End Property
    End Class

    ''' <summary>Anwendungsobjekt: GetAppVar liefert Angaben zur Anmeldung und zum Tabellenaufbau.</summary>
    Public Class AutoAppObject
        Implements IAutoAppObject2

        Private ReadOnly app As Application

        Friend Sub New(app As Application)
            Me.app = app
        End Sub

        ''' <summary>
        ''' Var1: angemeldeter Benutzer, Var2: Mandant, Var5: Berechtigungstext des Benutzers,
        ''' Var3: Anzahl der Bildfelder (Bild, Bild2...) und Var4: Anzahl der Bezeichnungsfelder (Bez1...) der Tabelle Artikel,
        ''' Var6: Anzahl der Mandanten.
        ''' </summary>
        Public Function GetAppVar(Variable As AppVariablen) As Object Implements IAutoAppObject2.GetAppVar
            Select Case Variable
                Case AppVariablen.Var1_Benutzer : Return app.Benutzer
                Case AppVariablen.Var2_Mandant : Return app.Mandant
                Case AppVariablen.Var5_Berechtigung : Return app.Berechtigung
                Case AppVariablen.Var3_AnzahlArtikelbilder
                    Return app.Tabelle("Artikel").Def.Felder.Where(Function(f) Text.RegularExpressions.Regex.IsMatch(f.Name, "^Bild\d*$", Text.RegularExpressions.RegexOptions.IgnoreCase)).Count()
                Case AppVariablen.Var4_AnzahlArtikelbezeichnungen
                    Return app.Tabelle("Artikel").Def.Felder.Where(Function(f) Text.RegularExpressions.Regex.IsMatch(f.Name, "^Bez\d+$", Text.RegularExpressions.RegexOptions.IgnoreCase)).Count()
                Case AppVariablen.Var6_AnzahlVerwendeterMA : Return app.Mandanten.Length
            End Select
            Throw New ArgumentException("Anwendungsvariable " & Variable.ToString() & " gibt es nicht.")
        End Function
    End Class

End Namespace
