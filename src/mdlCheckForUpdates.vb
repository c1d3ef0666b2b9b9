' Holds the shared update settings and the server query used by FrmCheckforUpdates. UpdatesSuchen
' fills Updatecheck for a visible full-version check and opens the form modally. The form then
' calls CheckForUpdate once for each enabled channel.
Imports Chilkat
Module mdlCheckForUpdates
    Public Structure UpdateCheck_Struct
        Public CheckforBeta As Boolean
        Public CheckforFull As Boolean
        Public URL_PHP_BETA As String
        Public URL_PHP_FULL As String
        Public CurrentBETAVersion As Integer
        Public CurrentFullVersion As Integer
        Public ChangeURLPath As String
        Public Silent As Boolean
    End Structure


    Public Updatecheck As UpdateCheck_Struct


    ''' <summary>
    ''' Appends the version to the URL, for example 512 becomes "?prgversion=512". Only the exact
    ''' reply "Kein Update vorhanden" means no update, so any other text, including an empty string,
    ''' counts as an update. Failures are logged and return False.
    ''' </summary>
    Public Function CheckForUpdate(sUrl As String, AktuelleVersion As Integer) As Boolean

        ChilkatHTTP_Unlock_and_initialize()

        sUrl = sUrl & "?prgversion=" & AktuelleVersion.ToString

        Dim Antwort As String
        Try
            Antwort = ChilKatHTTP.QuickGetStr(sUrl)
        Catch ex As Exception
            Protokoll.WriteEntry("CheckForUpdate: " & ex.Message & vbCrLf & sUrl, 999)
            CheckForUpdate = False
            Exit Function
        End Try

        If IsNothing(Antwort) Then
            Protokoll.WriteErrorEntry("CheckForUpdate: Fehler beim Versuch die aktuelle Version rauszufinden" & vbCrLf & sUrl)
            Return (False)
        End If

        If Antwort = "Kein Update vorhanden" Then
            CheckForUpdate = False
        Else
            CheckForUpdate = True
        End If
    End Function

    Public Sub UpdatesSuchen()
        Updatecheck.CheckforBeta = False
        Updatecheck.CheckforFull = True
        Updatecheck.URL_PHP_BETA = ""
        ' The version script and the change file share one folder, named after the program.
        Updatecheck.URL_PHP_FULL = "https://www.software-vendor.example/Dateien/V5/" & mdlVerschlüsselung.CSProgrammName & "/" & mdlVerschlüsselung.CSProgrammName & ".php"
        Updatecheck.CurrentFullVersion = InterneProgrammVersionNummerKurz
        Updatecheck.ChangeURLPath = "https://www.software-vendor.example/Dateien/V5/" & mdlVerschlüsselung.CSProgrammName & "/" & mdlVerschlüsselung.CSProgrammName & "Change.txt"
        Updatecheck.Silent = False

        Dim frmCheckForUpdate As New FrmCheckforUpdates
        Dim result As System.Windows.Forms.DialogResult
        result = frmCheckForUpdate.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        frmCheckForUpdate.Dispose()
    End Sub

End Module
