' Stand-in für List & Label 19 (combit.ListLabel19). Das Programm braucht davon nur die
' Formel-Auswertung der Feldzuweisungen: Variablen und Felder definieren, Formeln auswerten,
' benutzte Bezeichner ermitteln und einen Formel-Dialog. Gedruckt wird nichts.
' Nur die Mitglieder, die src/ aufruft; geschrieben aus deren Aufrufen.
Namespace combit.ListLabel19

    ''' <summary>Typ einer Variablen, eines Feldes oder eines Formel-Ergebnisses.</summary>
    Public Enum LlFieldType
        Text = 1
        Number = 2
        Numeric = 2
        Number_Integer = 3
        Numeric_Integer = 3
        [Boolean] = 4
        [Date] = 5
        HTML = 6
    End Enum

    ''' <summary>Optionen für LlSetOption (src/ setzt außerdem 41 und 161 als Zahl).</summary>
    Public Enum LlOption
        HelpAvailable = 1
        SortVariables = 2
    End Enum

    Public Class VariableHelpTextEventArgs
        Inherits EventArgs

        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property Name As String
        Public Property HelpText As String = ""
    End Class

    ''' <summary>Variablen oder Felder: Name (ohne Beachtung der Groß-/Kleinschreibung), Wert und Typ.</summary>
    Public Class VariableCollection

        Friend Structure Eintrag
            Public Wert As Object
            Public Typ As LlFieldType
        End Structure

        Friend ReadOnly Liste As New Dictionary(Of String, Eintrag)(StringComparer.OrdinalIgnoreCase)

        Public ReadOnly Property Count As Integer
            Get
                Return Liste.Count
            End Get
        End Property

        Public Sub Clear()
            Liste.Clear()
        End Sub

        ''' <summary>Der Typ folgt dem Wert (Text, Zahl, Ganzzahl, Wahrheitswert, Datum).</summary>
        Public Sub Add(name As String, value As Object)
            Add(name, value, TypVon(If(value Is Nothing, GetType(String), value.GetType)))
        End Sub

        Public Sub Add(name As String, value As Object, fieldType As LlFieldType)
            Liste(name) = New Eintrag With {.Wert = value, .Typ = fieldType}
        End Sub

        ''' <summary>Jede Spalte wird zur Variablen "Tabellenname.Spaltenname".</summary>
        Public Sub AddFromDataRow(row As DataRow)
            For Each Spalte As DataColumn In row.Table.Columns
                Add(row.Table.TableName & "." & Spalte.ColumnName, row(Spalte), TypVon(Spalte.DataType))
            Next
        End Sub

        Friend Shared Function TypVon(t As Type) As LlFieldType
            Select Case Type.GetTypeCode(t)
                Case TypeCode.Boolean
                    Return LlFieldType.Boolean
                Case TypeCode.DateTime
                    Return LlFieldType.Date
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32, TypeCode.Int64, TypeCode.UInt64
                    Return LlFieldType.Number_Integer
                Case TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return LlFieldType.Number
                Case Else
                    Return LlFieldType.Text
            End Select
        End Function

        ''' <summary>
        ''' Der Wert im Typ der Formelsprache: String, Double, Boolean oder Date. Ein NULL-Wert gibt
        ''' den leeren Wert des Typs ("", 0, False; beim Datum Nothing).
        ''' </summary>
        Friend Shared Function Typisiert(e As Eintrag) As Object
            Dim Leer As Boolean = e.Wert Is Nothing OrElse IsDBNull(e.Wert)
            Select Case e.Typ
                Case LlFieldType.Number, LlFieldType.Number_Integer
                    Return If(Leer, 0.0, CDbl(e.Wert))
                Case LlFieldType.Boolean
                    Return If(Leer, False, CBool(e.Wert))
                Case LlFieldType.Date
                    Return If(Leer, Nothing, CObj(CDate(e.Wert)))
                Case Else
                    Return If(Leer, "", CStr(e.Wert))
            End Select
        End Function

    End Class

    Public Class ListLabel

        Public Event VariableHelpText As EventHandler(Of VariableHelpTextEventArgs)

        Public Sub New()
            Core = New LlCore(Me)
        End Sub

        Public Property LicensingInfo As String = ""
        Public ReadOnly Property Core As LlCore
        Public ReadOnly Property Variables As New VariableCollection
        Public ReadOnly Property Fields As New VariableCollection

        ''' <summary>
        ''' Wertet eine Formel mit den definierten Variablen aus, mit includeFields auch mit den
        ''' Feldern. Das Ergebnis hat den Typ der Formel (String, Double, Boolean, Date). Ein Fehler
        ''' in der Formel (Syntax, unbekannter Name, falscher Typ) wirft eine Exception mit Meldung.
        ''' </summary>
        Public Function EvaluateExpression(expression As String, includeFields As Boolean) As Object
            Return Formel.Auswerten(Formel.Parsen(expression), Me, includeFields)
        End Function

        ''' <summary>Wert einer Variablen (oder mit mitFeldern eines Feldes); wirft, wenn unbekannt.</summary>
        Friend Function Nachschlagen(name As String, mitFeldern As Boolean) As VariableCollection.Eintrag
            Dim e As VariableCollection.Eintrag = Nothing
            ' "__" steht in Formeln für einen Punkt im Namen (Tabelle__Feld).
            For Each n As String In {name, name.Replace("__", ".")}
                If Variables.Liste.TryGetValue(n, e) Then Return e
                If mitFeldern AndAlso Fields.Liste.TryGetValue(n, e) Then Return e
            Next
            Throw New Exception("Unbekannter Bezeichner: '" & name & "'")
        End Function

    End Class

    Public Class LlCore

        Private ReadOnly LL As ListLabel
        Private ReadOnly Optionen As New Dictionary(Of Integer, Integer)

        Friend Sub New(ll As ListLabel)
            Me.LL = ll
        End Sub

        ''' <summary>Merkt sich die Option. Die Auswertung behandelt NULL-Werte immer als leere Werte.</summary>
        Public Sub LlSetOption(opt As LlOption, value As Integer)
            Optionen(opt) = value
        End Sub

        Public Function LlGetVariableContents(name As String) As String
            Return Inhalt(LL.Variables, name)
        End Function

        Public Function LlGetFieldContents(name As String) As String
            Return Inhalt(LL.Fields, name)
        End Function

        Public Function LlGetVariableType(name As String) As LlFieldType
            Return Holen(LL.Variables, name).Typ
        End Function

        ''' <summary>
        ''' Zeigt die Formel in einem Dialog zum Bearbeiten. Mit OK kommt der neue Text in formula
        ''' zurück, Zeilenumbrüche als Chr(164); mit Abbrechen bleibt formula unverändert.
        ''' </summary>
        Public Sub LlDlgEditLine(parentHandle As IntPtr, ByRef formula As String, fieldType As LlFieldType, title As String, includeFields As Boolean)
            Using Dialog As New FormelDialog(If(formula, ""), fieldType, title)
                If Dialog.ShowDialog(Windows.Forms.Control.FromHandle(parentHandle)) = Windows.Forms.DialogResult.OK Then
                    formula = Dialog.Formel
                End If
            End Using
        End Sub

        Private Shared Function Holen(sammlung As VariableCollection, name As String) As VariableCollection.Eintrag
            Dim e As VariableCollection.Eintrag = Nothing
            If Not sammlung.Liste.TryGetValue(name, e) Then Throw New Exception("Unbekannter Bezeichner: '" & name & "'")
            Return e
        End Function

        Private Shared Function Inhalt(sammlung As VariableCollection, name As String) As String
            Return Formel.AlsText(VariableCollection.Typisiert(Holen(sammlung, name)))
        End Function

    End Class

End Namespace
