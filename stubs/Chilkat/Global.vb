' Ersatz für Chilkat.Global der Chilkat-.NET-Bibliothek.
Namespace Chilkat

    Public Class [Global]
        Implements IDisposable

        Public ReadOnly Property LastErrorText As String = ""

        ''' <summary>Schaltet die Bibliothek frei, nicht das Programm: jeder übergebene Text wird angenommen.</summary>
        Public Function UnlockBundle(unlockCode As String) As Boolean
            Return True
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
