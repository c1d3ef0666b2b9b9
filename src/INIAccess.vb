Imports System.IO

''' <summary>
''' Liest INI-Dateien ([Abschnitt], Schlüssel=Wert, Kommentare mit ; oder #). Abschnitt und
''' Schlüssel ohne Beachtung der Groß-/Kleinschreibung, wie bei Windows.
''' </summary>
Public Class INIAccess

    ''' <summary>
    ''' Der Wert des Schlüssels oder Vorgabe, wenn Datei, Abschnitt oder Schlüssel fehlen.
    ''' </summary>
    Public Function INIRead(ByVal INIDatei As String, ByVal Abschnitt As String, ByVal Schluessel As String, ByVal Vorgabe As String) As String
        If Not File.Exists(INIDatei) Then Return Vorgabe
        Dim ImAbschnitt As Boolean = False
        For Each Zeile As String In File.ReadAllLines(INIDatei, System.Text.Encoding.Default)
            Zeile = Zeile.Trim
            If Zeile = "" OrElse Zeile.StartsWith(";") OrElse Zeile.StartsWith("#") Then Continue For
            If Zeile.StartsWith("[") AndAlso Zeile.EndsWith("]") Then
                ImAbschnitt = String.Equals(Zeile.Substring(1, Zeile.Length - 2).Trim, Abschnitt, StringComparison.OrdinalIgnoreCase)
            ElseIf ImAbschnitt AndAlso Zeile.Contains("=") Then
                Dim Pos As Integer = Zeile.IndexOf("="c)
                If String.Equals(Zeile.Substring(0, Pos).Trim, Schluessel, StringComparison.OrdinalIgnoreCase) Then
                    Dim Wert As String = Zeile.Substring(Pos + 1).Trim
                    If Wert.Length >= 2 AndAlso Wert.StartsWith("""") AndAlso Wert.EndsWith("""") Then Wert = Wert.Substring(1, Wert.Length - 2)
                    Return Wert
                End If
            End If
        Next
        Return Vorgabe
    End Function

End Class
