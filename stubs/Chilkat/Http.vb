' Ersatz für Chilkat.Http der Chilkat-.NET-Bibliothek: GET als Text und Download in eine Datei über System.Net.
Namespace Chilkat

    Public Class Http
        Implements IDisposable

        Public Property Login As String = ""
        Public Property Password As String = ""
        Public Property EnableEvents As Boolean
        Public Property HeartbeatMs As Integer
        Public ReadOnly Property LastErrorText As String = ""

        ''' <summary>Schaltet die Bibliothek frei, nicht das Programm: jeder übergebene Text wird angenommen.</summary>
        Public Function UnlockComponent(unlockCode As String) As Boolean
            Return True
        End Function

        ''' <summary>Antwort als Text, Nothing bei Fehler oder HTTP-Status ab 400 (Grund in LastErrorText).</summary>
        Public Function QuickGetStr(url As String) As String
            _LastErrorText = ""
            Try
                Using wc = NeuerClient()
                    Return wc.DownloadString(url)
                End Using
            Catch ex As Exception
                _LastErrorText = Fehlertext(ex, url)
                Return Nothing
            End Try
        End Function

        ''' <summary>Lädt url in die Datei localPath; False bei Fehler (Grund in LastErrorText, z.B. "StatusCode: 404").</summary>
        Public Function Download(url As String, localPath As String) As Boolean
            _LastErrorText = ""
            Try
                Using wc = NeuerClient()
                    wc.DownloadFile(url, localPath)
                End Using
                Return True
            Catch ex As Exception
                _LastErrorText = Fehlertext(ex, url)
                Return False
            End Try
        End Function

        Private Function NeuerClient() As WebClient
            Dim wc As New WebClient With {.Encoding = Text.Encoding.UTF8}
            If Login <> "" Then wc.Credentials = New NetworkCredential(Login, Password)
            Return wc
        End Function

        Private Shared Function Fehlertext(ex As Exception, url As String) As String
            Dim s = "URL: " & url & vbCrLf & ex.Message
            Dim wex = TryCast(ex, WebException)
            Dim antwort = If(wex Is Nothing, Nothing, TryCast(wex.Response, HttpWebResponse))
            If antwort IsNot Nothing Then s &= vbCrLf & "StatusCode: " & CInt(antwort.StatusCode).ToString & " " & antwort.StatusDescription
            Return s
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
