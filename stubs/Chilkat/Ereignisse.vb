' Ersatz für die Ereignis-Argumente der Chilkat-.NET-Bibliothek (nur die Felder, die src/MDLChilkat.vb liest)
' sowie die Typen, die src/ nur nennt (Rest mit seinem Ereignis, JsonObject, JsonArray, Imap).
Namespace Chilkat

    Public Class PercentDoneEventArgs
        Inherits EventArgs
        Public Property PercentDone As Integer
    End Class

    Public Class AbortCheckEventArgs
        Inherits EventArgs
        ''' <summary>Der Handler setzt True, um die laufende Übertragung abzubrechen.</summary>
        Public Property Abort As Boolean
    End Class

    Public Class FtpTreeEventArgs
        Inherits EventArgs
        Public Property Path As String
        Public Property NumBytes As Long
    End Class

    Public Class DataRateEventArgs
        Inherits EventArgs
        Public Property ByteCount As Long
        Public Property BytesPerSec As Long
    End Class

    Public Class TaskCompletedEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>src/ ruft keine Methode auf, es hält nur einen Handler für OnPercentDone.</summary>
    Public Class Rest
        Public Event OnPercentDone(sender As Object, args As PercentDoneEventArgs)
    End Class

    Public Class JsonObject
    End Class

    Public Class JsonArray
    End Class

    Public Class Imap
    End Class

End Namespace
