' Stand-in für List & Label 19 (combit.ListLabel19): die Formelsprache der Feldzuweisungen.
' Umfang wie in den Formeln von src/ (Vorgaben, Migrationen, im Code gebaute Formeln):
' Namen (Tabelle.Feld, auch mit "__" und "_RTF"), Texte in '...' oder "...", Zahlen, true/false,
' + - * /, = <> < > <= >=, and/or/not, Klammern und die Funktionen
' if/cond, nullsafe, date$, now, chr$. Groß-/Kleinschreibung zählt bei Namen nicht.
' Zeilenumbrüche und Chr(164) (Zeilenumbruch des Formel-Dialogs) gelten als Leerraum.
Imports System.Collections.ObjectModel
Imports System.Globalization

Namespace combit.ListLabel19

    ''' <summary>Ermittelt die Bezeichner einer Formel, ohne sie auszuwerten.</summary>
    Public Class ExpressionEvaluator
        Implements IDisposable

        Private ReadOnly LL As ListLabel

        Public Sub New(ll As ListLabel)
            Me.LL = ll
        End Sub

        ''' <summary>Alle Variablen-/Feldnamen der Formel in der Reihenfolge ihres ersten Auftretens; wirft bei Syntaxfehlern.</summary>
        Public Function GetUsedIdentifiers(expression As String, includeFields As Boolean) As ReadOnlyCollection(Of String)
            Dim Liste As New List(Of String)
            Formel.Bezeichner(Formel.Parsen(expression), Liste)
            Return New ReadOnlyCollection(Of String)(Liste)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    Friend Class Formel

        Friend Enum Art
            Wert
            Name
            Funktion
            Operation
        End Enum

        ''' <summary>Ein Knoten des Formelbaums.</summary>
        Friend Class Knoten
            Public Art As Art
            Public Text As String      ' Name, Funktionsname (klein) oder Operator
            Public Wert As Object      ' bei Art.Wert
            Public Kinder As New List(Of Knoten)
        End Class

        ' Funktionen mit kleinster und größter Zahl von Argumenten.
        Private Shared ReadOnly Funktionen As New Dictionary(Of String, Integer()) From {
            {"if", {2, 3}}, {"cond", {2, Integer.MaxValue}}, {"nullsafe", {1, 1}},
            {"date$", {1, 1}}, {"now", {0, 0}}, {"chr$", {1, 1}}}

        Private ReadOnly Quelle As String
        Private Pos As Integer

        Private Sub New(text As String)
            Quelle = If(text, "")
        End Sub

#Region "Parser"

        Friend Shared Function Parsen(text As String) As Knoten
            Dim p As New Formel(text)
            If p.Naechstes() = "" Then p.Fehler("Leere Formel")
            Dim k As Knoten = p.Oder()
            If p.Naechstes() <> "" Then p.Fehler("Unerwartetes Zeichen '" & p.Quelle(p.Pos) & "'")
            Return k
        End Function

        Private Sub Fehler(text As String)
            Throw New Exception("Formelfehler an Position " & (Pos + 1).ToString & ": " & text)
        End Sub

        Private Shared Function IstLeer(c As Char) As Boolean
            Return Char.IsWhiteSpace(c) OrElse c = ChrW(164)
        End Function

        Private Shared Function IstNamenszeichen(c As Char) As Boolean
            Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "."c OrElse c = "$"c
        End Function

        ''' <summary>Überspringt Leerraum und gibt das nächste Zeichen als Text ("" am Ende).</summary>
        Private Function Naechstes() As String
            While Pos < Quelle.Length AndAlso IstLeer(Quelle(Pos))
                Pos += 1
            End While
            Return If(Pos < Quelle.Length, Quelle(Pos).ToString, "")
        End Function

        ''' <summary>Liest einen der Operatoren, wenn er als nächstes steht.</summary>
        Private Function Nimm(ParamArray ops As String()) As String
            Naechstes()
            For Each op As String In ops
                ' Längere Operatoren stehen in ops vor ihren Anfängen ("<>" vor "<").
                If String.Compare(Quelle, Pos, op, 0, op.Length, StringComparison.Ordinal) = 0 Then
                    Pos += op.Length
                    Return op
                End If
            Next
            Return ""
        End Function

        ''' <summary>Liest ein Schlüsselwort (and, or, not), wenn es als ganzes Wort als nächstes steht.</summary>
        Private Function NimmWort(wort As String) As Boolean
            Naechstes()
            Dim Ende As Integer = Pos + wort.Length
            If String.Compare(Quelle, Pos, wort, 0, wort.Length, StringComparison.OrdinalIgnoreCase) = 0 _
                AndAlso (Ende >= Quelle.Length OrElse Not IstNamenszeichen(Quelle(Ende))) Then
                Pos = Ende
                Return True
            End If
            Return False
        End Function

        Private Shared Function Op(text As String, ParamArray kinder As Knoten()) As Knoten
            Dim k As New Knoten With {.Art = Art.Operation, .Text = text}
            k.Kinder.AddRange(kinder)
            Return k
        End Function

        Private Function Oder() As Knoten
            Dim k As Knoten = Und()
            While NimmWort("or")
                k = Op("or", k, Und())
            End While
            Return k
        End Function

        Private Function Und() As Knoten
            Dim k As Knoten = Nicht()
            While NimmWort("and")
                k = Op("and", k, Nicht())
            End While
            Return k
        End Function

        Private Function Nicht() As Knoten
            If NimmWort("not") Then Return Op("not", Nicht())
            Return Vergleich()
        End Function

        Private Function Vergleich() As Knoten
            Dim k As Knoten = Summe()
            Dim o As String = Nimm("<>", "<=", ">=", "=", "<", ">")
            If o <> "" Then k = Op(o, k, Summe())
            Return k
        End Function

        Private Function Summe() As Knoten
            Dim k As Knoten = Produkt()
            Do
                Dim o As String = Nimm("+", "-")
                If o = "" Then Return k
                k = Op(o, k, Produkt())
            Loop
        End Function

        Private Function Produkt() As Knoten
            Dim k As Knoten = Vorzeichen()
            Do
                Dim o As String = Nimm("*", "/")
                If o = "" Then Return k
                k = Op(o, k, Vorzeichen())
            Loop
        End Function

        Private Function Vorzeichen() As Knoten
            If Nimm("-") <> "" Then Return Op("neg", Vorzeichen())
            Return Grundwert()
        End Function

        Private Function Grundwert() As Knoten
            Dim c As String = Naechstes()
            Dim Start As Integer = Pos
            If c = "" Then Fehler("Formel endet unerwartet")

            If c = "(" Then
                Pos += 1
                Dim k As Knoten = Oder()
                If Nimm(")") = "" Then Fehler("')' erwartet")
                Return k
            End If

            If c = "'" OrElse c = """" Then
                Dim Ende As Integer = Quelle.IndexOf(c, Pos + 1)
                If Ende < 0 Then Fehler("Text ohne schließendes " & c)
                Pos = Ende + 1
                Return New Knoten With {.Art = Art.Wert, .Wert = Quelle.Substring(Start + 1, Ende - Start - 1)}
            End If

            If Char.IsDigit(c(0)) Then
                While Pos < Quelle.Length AndAlso (Char.IsDigit(Quelle(Pos)) OrElse Quelle(Pos) = "."c)
                    Pos += 1
                End While
                Dim Zahl As Double
                If Not Double.TryParse(Quelle.Substring(Start, Pos - Start), NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, Zahl) Then
                    Pos = Start
                    Fehler("Ungültige Zahl")
                End If
                Return New Knoten With {.Art = Art.Wert, .Wert = Zahl}
            End If

            If Not (Char.IsLetter(c(0)) OrElse c = "_") Then Fehler("Unerwartetes Zeichen '" & c & "'")
            While Pos < Quelle.Length AndAlso IstNamenszeichen(Quelle(Pos))
                Pos += 1
            End While
            Dim Name As String = Quelle.Substring(Start, Pos - Start)

            If Nimm("(") <> "" Then
                Dim f As New Knoten With {.Art = Art.Funktion, .Text = Name.ToLowerInvariant}
                Dim Grenzen As Integer() = Nothing
                ' Only the six names in Funktionen are known, so any other List & Label function,
                ' such as Str$ or Left$, fails here as an unknown function, while the library
                ' provides them.
                If Not Funktionen.TryGetValue(f.Text, Grenzen) Then
                    Pos = Start
                    Fehler("Unbekannte Funktion '" & Name & "'")
                End If
                If Nimm(")") = "" Then
                    Do
                        f.Kinder.Add(Oder())
                    Loop While Nimm(",") <> ""
                    If Nimm(")") = "" Then Fehler("')' oder ',' erwartet")
                End If
                If f.Kinder.Count < Grenzen(0) OrElse f.Kinder.Count > Grenzen(1) Then
                    Pos = Start
                    Fehler("Falsche Zahl von Argumenten für '" & Name & "'")
                End If
                Return f
            End If

            Select Case Name.ToLowerInvariant
                Case "true"
                    Return New Knoten With {.Art = Art.Wert, .Wert = True}
                Case "false"
                    Return New Knoten With {.Art = Art.Wert, .Wert = False}
            End Select
            Return New Knoten With {.Art = Art.Name, .Text = Name}
        End Function

#End Region

        ''' <summary>Sammelt die Namen im Baum (jeden einmal).</summary>
        Friend Shared Sub Bezeichner(k As Knoten, liste As List(Of String))
            If k.Art = Art.Name AndAlso Not liste.Contains(k.Text) Then liste.Add(k.Text)
            For Each Kind As Knoten In k.Kinder
                Bezeichner(Kind, liste)
            Next
        End Sub

#Region "Auswertung"

        ''' <summary>Wertet den Baum aus; Werte sind String, Double, Boolean oder Date (Nothing = leeres Datum).</summary>
        Friend Shared Function Auswerten(k As Knoten, ll As ListLabel, mitFeldern As Boolean) As Object
            Select Case k.Art
                Case Art.Wert
                    Return k.Wert
                Case Art.Name
                    Return VariableCollection.Typisiert(ll.Nachschlagen(k.Text, mitFeldern))
                Case Art.Funktion
                    Return Funktion(k, ll, mitFeldern)
            End Select

            Dim a As Object = Auswerten(k.Kinder(0), ll, mitFeldern)
            If k.Text = "not" Then Return Not Wahrheitswert(a)
            If k.Text = "neg" Then Return -Zahl(a)
            Dim b As Object = Auswerten(k.Kinder(1), ll, mitFeldern)

            Select Case k.Text
                Case "and"
                    Return Wahrheitswert(a) And Wahrheitswert(b)
                Case "or"
                    Return Wahrheitswert(a) Or Wahrheitswert(b)
                Case "+"
                    If TypeOf a Is String OrElse TypeOf b Is String Then Return AlsText(a) & AlsText(b)
                    Return Zahl(a) + Zahl(b)
                Case "-"
                    Return Zahl(a) - Zahl(b)
                Case "*"
                    Return Zahl(a) * Zahl(b)
                Case "/"
                    If Zahl(b) = 0 Then Throw New Exception("Division durch 0")
                    Return Zahl(a) / Zahl(b)
            End Select

            Dim v As Integer = Vergleichen(a, b)
            Select Case k.Text
                Case "="
                    Return v = 0
                Case "<>"
                    Return v <> 0
                Case "<"
                    Return v < 0
                Case ">"
                    Return v > 0
                Case "<="
                    Return v <= 0
                Case Else
                    Return v >= 0
            End Select
        End Function

        Private Shared Function Funktion(k As Knoten, ll As ListLabel, mitFeldern As Boolean) As Object
            Select Case k.Text
                Case "if", "cond"
                    ' Paare aus Bedingung und Wert, am Ende wahlweise ein Sonst-Wert. Ohne Sonst-Wert
                    ' gibt es den leeren Wert vom Typ des ersten Werts.
                    For i As Integer = 0 To k.Kinder.Count - 2 Step 2
                        If Wahrheitswert(Auswerten(k.Kinder(i), ll, mitFeldern)) Then Return Auswerten(k.Kinder(i + 1), ll, mitFeldern)
                    Next
                    If k.Kinder.Count Mod 2 = 1 Then Return Auswerten(k.Kinder(k.Kinder.Count - 1), ll, mitFeldern)
                    Return Leerwert(Auswerten(k.Kinder(1), ll, mitFeldern))
                Case "nullsafe"
                    ' NULL-Werte kommen schon als leere Werte ihres Typs aus den Variablen.
                    Return Auswerten(k.Kinder(0), ll, mitFeldern)
                Case "date$"
                    Dim d As Object = Auswerten(k.Kinder(0), ll, mitFeldern)
                    If d Is Nothing Then Return ""
                    If Not TypeOf d Is Date Then Throw New Exception("date$ erwartet ein Datum")
                    Return CDate(d).ToString("d", CultureInfo.CurrentCulture)
                Case "now"
                    Return Date.Now
                Case Else ' chr$
                    Return ChrW(CInt(Zahl(Auswerten(k.Kinder(0), ll, mitFeldern)))).ToString
            End Select
        End Function

        Private Shared Function Leerwert(v As Object) As Object
            If TypeOf v Is Double Then Return 0.0
            If TypeOf v Is Boolean Then Return False
            If TypeOf v Is Date Then Return Nothing
            Return ""
        End Function

        Private Shared Function Wahrheitswert(v As Object) As Boolean
            If TypeOf v Is Boolean Then Return CBool(v)
            If TypeOf v Is Double Then Return CDbl(v) <> 0
            Throw New Exception("Wahrheitswert erwartet statt '" & AlsText(v) & "'")
        End Function

        Private Shared Function Zahl(v As Object) As Double
            If TypeOf v Is Double Then Return CDbl(v)
            Throw New Exception("Zahl erwartet statt '" & AlsText(v) & "'")
        End Function

        Friend Shared Function AlsText(v As Object) As String
            If v Is Nothing Then Return ""
            Return Convert.ToString(v, CultureInfo.CurrentCulture)
        End Function

        ''' <summary>
        ''' Vergleicht zwei Werte gleichen Typs; Texte nach Zeichencode. Ein Text gegen eine Zahl wird
        ''' als Zahl verglichen, wenn er eine ist, ein leeres Datum gegen ein Datum als kleinstes Datum.
        ''' </summary>
        Private Shared Function Vergleichen(a As Object, b As Object) As Integer
            If TypeOf a Is String AndAlso TypeOf b Is String Then Return String.CompareOrdinal(CStr(a), CStr(b))
            If TypeOf a Is Double OrElse TypeOf b Is Double Then Return Zahl(AlsZahl(a)).CompareTo(Zahl(AlsZahl(b)))
            If TypeOf a Is Boolean AndAlso TypeOf b Is Boolean Then Return CBool(a).CompareTo(CBool(b))
            If (a Is Nothing OrElse TypeOf a Is Date) AndAlso (b Is Nothing OrElse TypeOf b Is Date) Then
                Return If(a Is Nothing, Date.MinValue, CDate(a)).CompareTo(If(b Is Nothing, Date.MinValue, CDate(b)))
            End If
            Throw New Exception("Werte verschiedenen Typs: '" & AlsText(a) & "' und '" & AlsText(b) & "'")
        End Function

        Private Shared Function AlsZahl(v As Object) As Object
            Dim d As Double
            If TypeOf v Is String AndAlso Double.TryParse(CStr(v), NumberStyles.Float, CultureInfo.CurrentCulture, d) Then Return d
            Return v
        End Function

#End Region

    End Class

End Namespace
