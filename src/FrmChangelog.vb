' Loads a changelog from a web address and shows it in a dialog. The constructor keeps the
' address. The Load handler fetches the text with the Chilkat HTTP object, normalises line breaks,
' drops a leading "HTTP:" line and fills txtChangelog. On any failure it logs an error message and
' shows it in the text box instead.
Imports ChilkatDotNet2

Public Class FrmChangelog
    Dim ChangeLogDownloadPathPrivate As String

    Public Sub New(ByVal ChangeLogDownloadPath As String)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        ChangeLogDownloadPathPrivate = ChangeLogDownloadPath
    End Sub

    Private Sub CmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub FrmChangelog_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        txtChangelog.Text = ""
        Dim ContentsOfFile As String

        ChilkatHTTP_Unlock_and_initialize()
        Try
            ContentsOfFile = ChilKatHTTP.QuickGetStr(ChangeLogDownloadPathPrivate)
            ' A Nothing result counts as a failed download. The address is logged and shown, and
            ' Exit Try skips the text processing, so the form is still shown and focused.
            If IsNothing(ContentsOfFile) Then
                Meldung = "Die Datei mit den aktuellen Versionänderungen kann nicht geladen werden." & vbNewLine
                Meldung &= ChangeLogDownloadPathPrivate
                Try
                    Protokoll.WriteErrorEntry("FrmChangelog: " & Meldung)
                Catch ex As Exception
                End Try
                txtChangelog.Text = Meldung
                Exit Try
            End If

            Try
                ContentsOfFile = System.Text.Encoding.UTF8.GetString(System.Text.Encoding.UTF8.GetBytes(ContentsOfFile))
            Catch ex As Exception
                ContentsOfFile = ""
            End Try

            ' The text box breaks lines only at CRLF, so LF-only text would otherwise show as one
            ' line.
            ContentsOfFile = ContentsOfFile.Replace(vbLf, vbCrLf)

            ' Drops a leading line that starts with "HTTP:" in any case. For "HTTP: 200\r\nv2",
            ' Mid starts at the LF after the first CR, and that LF is then removed, leaving "v2".
            ' With no CR, InStr gives 0 and the text stays whole.
            If ContentsOfFile.ToUpper.StartsWith("HTTP:") Then
                ContentsOfFile = Mid(ContentsOfFile, InStr(ContentsOfFile, vbCr) + 1)
                If ContentsOfFile.StartsWith(vbLf) Then
                    ContentsOfFile = Mid(ContentsOfFile, 2)
                End If
            End If

            txtChangelog.Text = ContentsOfFile

        Catch ex As Exception
            Meldung = "Die Datei mit den aktuellen Versionänderungen kann nicht geladen werden." & vbNewLine
            Meldung &= ChangeLogDownloadPathPrivate & vbNewLine
            Meldung &= ex.Message
            Try
                Protokoll.WriteEntry("FrmChangelog: " & Meldung, 999)
            Catch e1 As Exception

            End Try

            txtChangelog.Text = Meldung

        End Try
        Me.Show()
        cmdOK.Focus()
    End Sub
End Class
