''' <summary>
''' Struktur für FTP-Datei
''' </summary>
Public Structure Chilkat_FTPDatei_struktur
    Dim FullFileName As String          ' Gesamtpfad Bezug FTP-Ausgangsverzeichnis
    Dim Pathname As String              ' Pfadname
    Dim Filename As String              ' Dateiname
    Dim FileLength As Long              ' Dateilänge in Bytes
    Dim Permissions As String
    Dim IsDirectory As Boolean
    Dim LastWriteTime As DateTime       ' letztes Schreibdatum
End Structure

Friend Structure Chilkat_FTPZugang_Struktur
    Dim FTP_Benutzername As String
    Dim FTP_Kennwort As String
    Dim FTP_Ordneradresse As Uri
    Dim FTP_Rootfolder As String                        ' Basisverzeichnis und aktuelles FTP-Arbeitsverzeichnis
    Dim FTP_UsePassive As Boolean
    Dim FTP_Hostname As String
    Dim FTP_Port As Integer
    Dim FTP_SSLArt As String
    Dim FTP_TimeOut As Integer
    Dim FTP_SSH As Boolean
End Structure

Friend Structure Chilkat_SSHTunnel_Struktur
    Dim SSHTunnelUsername As String ' Username to connect with
    Dim SSHTunnelPassword As String ' Corresponding password
    Dim SSHTunnelHost As String ' Hostname or IP of the SSH server
    Dim SSHTunnelListenIP As String ' IP to listen on
    Dim SSHTunnelRemotePort As Integer
    Dim SSHTunnelPort As Integer
    Dim SSHTunnelLocalPort As Integer
End Structure

Public Enum Chilkat_Upload_Result
    empty = 0
    sourcenotfound = 1
    success = 2
    existing = 3
    [error] = 4
End Enum
