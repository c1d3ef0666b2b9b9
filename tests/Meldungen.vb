Imports System.Reflection
Imports System.Windows.Forms

' Fängt die Meldungsfenster (MessageBox/MsgBox) ab, die der Programmcode während eines Tests
' zeigt: merkt sich Titel und Text und beantwortet sie mit Antwort (Vorgabe: erste Schaltfläche).
' Ein Timer auf dem Testthread läuft auch in der Nachrichtenschleife des modalen Fensters.
Public Class Meldungen
    Implements IDisposable

    Public ReadOnly Liste As New List(Of String)
    Public Antwort As DialogResult = DialogResult.None
    Private WithEvents Uhr As New Timer With {.Interval = 100}

    Public Sub New(Optional antwort As DialogResult = DialogResult.None)
        Me.Antwort = antwort
        Uhr.Start()
    End Sub

    Private Sub Uhr_Tick(sender As Object, e As EventArgs) Handles Uhr.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name <> "MessageBoxForm" Then Continue For
            Dim text = CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
            Liste.Add(f.Text & ": " & text)
            If Antwort = DialogResult.None Then
                Dim knoepfe = CType(f.GetType().GetField("buttons", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Button())
                f.DialogResult = knoepfe.First(Function(k) k IsNot Nothing).DialogResult
            Else
                f.DialogResult = Antwort
            End If
            f.Close()
        Next
    End Sub

    ''' <summary>Alle abgefangenen Meldungen als ein Text (für Assert.Contains).</summary>
    Public Overrides Function ToString() As String
        Return String.Join(vbLf, Liste)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Uhr.Stop()
        Uhr.Dispose()
    End Sub
End Class
