' Ersatz für Chilkat.SFtp der Chilkat-.NET-Bibliothek. src/ legt es an, schaltet es frei und trennt es nur;
' eine Verbindung baut es nie auf, daher hält dieser Ersatz keine.
Namespace Chilkat

    Public Class SFtp
        Implements IDisposable

        Public Property EnableEvents As Boolean
        Public Property HeartbeatMs As Integer
        Public ReadOnly Property LastErrorText As String = ""

        ''' <summary>Schaltet die Bibliothek frei, nicht das Programm: jeder übergebene Text wird angenommen.</summary>
        Public Function UnlockComponent(unlockCode As String) As Boolean
            Return True
        End Function

        Public Sub Disconnect()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
