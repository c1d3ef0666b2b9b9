''' <summary>
''' Erzeugt Formulare des Programms über ihren Klassennamen (die Einstellungsseiten in
''' frmEinstAllgemein).
''' </summary>
Public Class ObjectFinder

    ''' <summary>
    ''' Neue Instanz des Formulars Formularname (Groß-/Kleinschreibung egal); Ausnahme, wenn es
    ''' kein Formular dieses Namens gibt.
    ''' </summary>
    Public Shared Function CreateForm(ByVal Formularname As String) As Form
        For Each Typ As Type In Reflection.Assembly.GetExecutingAssembly.GetTypes
            If String.Equals(Typ.Name, Formularname, StringComparison.OrdinalIgnoreCase) AndAlso GetType(Form).IsAssignableFrom(Typ) Then
                Return CType(Activator.CreateInstance(Typ), Form)
            End If
        Next
        Throw New ArgumentException("Das Formular " & Formularname & " gibt es nicht.")
    End Function

End Class
