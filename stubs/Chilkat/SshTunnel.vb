' Ersatz für Chilkat.SshTunnel der Chilkat-.NET-Bibliothek: ein lokaler Port, über einen SSH-Host
' an DestHostname:DestPort weitergeleitet (SSH.NET, ForwardedPortLocal).
Imports System.Net.Sockets
Imports Renci.SshNet
Imports Renci.SshNet.Common

Namespace Chilkat

    Public Class SshTunnel
        Implements IDisposable

        Public Property ConnectTimeoutMs As Integer = 5000
        Public Property VerboseLogging As Boolean
        Public Property DestHostname As String = ""
        Public Property DestPort As Integer
        Public ReadOnly Property LastErrorText As String = ""

        Private m_Host As String
        Private m_Port As Integer
        Private m_Client As SshClient
        Private m_Weiterleitung As ForwardedPortLocal

        ''' <summary>Schaltet die Bibliothek frei, nicht das Programm: jeder übergebene Text wird angenommen.</summary>
        Public Function UnlockComponent(unlockCode As String) As Boolean
            Return True
        End Function

        ''' <summary>Prüft, ob der SSH-Host erreichbar ist; angemeldet wird erst mit AuthenticatePw.</summary>
        Public Function Connect(hostname As String, port As Integer) As Boolean
            _LastErrorText = ""
            m_Host = hostname
            m_Port = port
            Try
                ' Only a plain TCP socket is opened and closed again to test that the host answers
                ' within ConnectTimeoutMs, whereas Chilkat's Connect opens the SSH connection
                ' itself; here the SSH session is first created in AuthenticatePw.
                Using tcp As New TcpClient
                    If Not tcp.ConnectAsync(hostname, port).Wait(ConnectTimeoutMs) Then
                        _LastErrorText = "timeout waiting for connect: " & hostname & ":" & port & " (" & ConnectTimeoutMs & " ms)"
                        Return False
                    End If
                End Using
                Return True
            Catch ex As Exception
                _LastErrorText = "Connection attempt failed: " & hostname & ":" & port & vbCrLf & If(ex.InnerException, ex).Message
                Return False
            End Try
        End Function

        ''' <summary>Baut die SSH-Verbindung mit Benutzer und Kennwort auf.</summary>
        Public Function AuthenticatePw(login As String, password As String) As Boolean
            _LastErrorText = ""
            Try
                m_Client = New SshClient(m_Host, m_Port, login, password)
                m_Client.ConnectionInfo.Timeout = TimeSpan.FromMilliseconds(ConnectTimeoutMs)
                m_Client.Connect()
                Return True
            Catch ex As SshAuthenticationException
                _LastErrorText = "password error: " & ex.Message
            Catch ex As Exception
                _LastErrorText = ex.Message
            End Try
            m_Client?.Dispose()
            m_Client = Nothing
            Return False
        End Function

        ''' <summary>Nimmt auf listenPort (localhost) Verbindungen an und leitet sie an DestHostname:DestPort weiter.</summary>
        Public Function BeginAccepting(listenPort As Integer) As Boolean
            _LastErrorText = ""
            Try
                m_Weiterleitung = New ForwardedPortLocal("127.0.0.1", CUInt(listenPort), DestHostname, CUInt(DestPort))
                m_Client.AddForwardedPort(m_Weiterleitung)
                m_Weiterleitung.Start()
                Return True
            Catch ex As Exception
                _LastErrorText = "Failed to start the background thread for port " & listenPort & ": " & ex.Message
                Return False
            End Try
        End Function

        ''' <summary>Hört auf, neue Verbindungen anzunehmen (SSH.NET trennt dabei auch die bestehenden).</summary>
        Public Function StopAccepting(waitForThread As Boolean) As Boolean
            ' waitForThread is ignored and Stop returns without it, while Chilkat uses it to wait
            ' for the background thread to exit before returning.
            Return Ausfuehren(Sub() If m_Weiterleitung IsNot Nothing AndAlso m_Weiterleitung.IsStarted Then m_Weiterleitung.Stop())
        End Function

        Public Function DisconnectAllClients(waitForThreads As Boolean) As Boolean
            Return StopAccepting(waitForThreads)
        End Function

        ''' <summary>
        ''' waitForThreads is ignored here as well; only the SSH client is disconnected, and the
        ''' forwarded port is left as it is.
        ''' </summary>
        Public Function CloseTunnel(waitForThreads As Boolean) As Boolean
            Return Ausfuehren(Sub() If m_Client IsNot Nothing Then m_Client.Disconnect())
        End Function

        Private Function Ausfuehren(aktion As Action) As Boolean
            _LastErrorText = ""
            Try
                aktion()
                Return True
            Catch ex As Exception
                _LastErrorText = ex.Message
                Return False
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            m_Weiterleitung?.Dispose()
            m_Client?.Dispose()
            m_Weiterleitung = Nothing
            m_Client = Nothing
        End Sub
    End Class

End Namespace
