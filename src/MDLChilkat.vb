' Wraps the Chilkat FTP, SFTP, HTTP, SSH tunnel, Zip, REST and Global objects, which are held as
' module-wide WithEvents fields so the rest of the program shares one instance of each. The
' initialisers for FTP, SFTP, HTTP, Zip and Global replace their instance with a newly unlocked
' one and set an _Unlocked flag; later calls test that flag before doing the work again. Several
' FTP helpers reach their target folder by going to the root and then stepping into the path. They
' also serialise work by waiting on ChilkatFTP_EXECUTE, then setting and clearing it around each
' remote operation. Transfer events from the FTP object drive the FrmChilkat progress window only
' while FTPStatusAnzeigen is True, and uploads pass a preview image to that window through
' ChilkatFTP_FTPIMGStream.
Option Explicit On
Option Infer On

Imports System.IO
Imports System.Net

Module mdlChilkat
#Region "Chilkat Global"
    ''' <summary>
    ''' Set by ChilkatGLOB_Unlock_and_initialize and Nothing until that function runs; it is
    ''' disposed and recreated whenever the flag below is False.
    ''' </summary>
    Public ChilkatGlob As Chilkat.Global
    ''' <summary>
    ''' True only after UnlockBundle succeeded on the current ChilkatGlob instance; the initialiser
    ''' returns early while this is True and the instance exists.
    ''' </summary>
    Public ChilKatGlob_Unlocked As Boolean = False
#End Region

#Region "ChilkatFTP"
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses further down keep working when
    ''' ChilkatFTP_Unlock_and_initialize assigns a new instance, because VB moves the handlers to
    ''' the new object on assignment.
    ''' </summary>
    Public WithEvents ChilkatFTP As New Chilkat.Ftp2
    ''' <summary>
    ''' Set only after UnlockComponent succeeds, and reset to False at the start of every
    ''' re-initialisation.
    ''' </summary>
    Public ChilKatFTP_Unlocked As Boolean = False
    ''' <summary>
    ''' Replaced by ChilkatSFTP_Unlock_and_initialize and disconnected, with any error swallowed, by
    ''' ChilkatFTP_Verbindung_Trennen.
    ''' </summary>
    Public WithEvents ChilkatSFTP As New Chilkat.SFtp
    Public ChilkatSFTP_Unlocked As Boolean = False

    ''' <summary>
    ''' Recreated by ChilkatHTTP_Unlock_and_initialize; no event handlers for it appear in this
    ''' module.
    ''' </summary>
    Public WithEvents ChilKatHTTP As New Chilkat.Http
    Public ChilKatHTTP_Unlocked As Boolean = False

    ''' <summary>
    ''' Set to Nothing by ChilkatSSHTunnel_Verbindung_Trennen once the shutdown completes;
    ''' ChilkatSSHTunnel_Verbindung_Aufbauen creates and unlocks a new instance when it finds
    ''' Nothing here.
    ''' </summary>
    Public WithEvents ChilKatSSHTunnel As New Chilkat.SshTunnel

    ''' <summary>
    ''' Gates the FrmChilkat updates: while False, the begin-transfer handlers close the window, and
    ''' the percent and rate handlers return immediately.
    ''' </summary>
    Public FTPStatusAnzeigen As Boolean = False 'In Auftragsformular definieren in Ini-Datei pürfen ob Wert vorhanden ist oder nicht (da mehrere Instanzen vorhanden)
    Public FTPRetryConnectWaitTimeInSeconds As Integer = 1
    ''' <summary>
    ''' Stamped with Now at the start of each upload or download, but only while the status window
    ''' is shown; the percent handler reads it to estimate the remaining time.
    ''' </summary>
    Public ChilkatFTP_Startzeit As Date
    Public ChilkatFTP_FTPDiagnoseprotokollierung As Boolean = False
    ''' <summary>
    ''' Polled by the abort-check handler, which clears it and aborts the running transfer;
    ''' ChilkatFTP_Uploadfile resets it before each upload so an earlier press does not cancel the
    ''' next one.
    ''' </summary>
    Public Chilkatftp_AbortButtonPressed As Boolean = False
    ''' <summary>
    ''' Holds a decoded copy of the image being uploaded so the begin-upload handler can show it;
    ''' ChilkatFTP_Uploadfile disposes it and sets it to Nothing after PutFile.
    ''' </summary>
    Public ChilkatFTP_FTPIMGStream As Drawing.Image
    ''' <summary>
    ''' Local size of the current upload source. It is used as the total in the progress label when
    ''' the event reports zero bytes, and as the local side of the checksize comparison.
    ''' </summary>
    Public ChilKatFTP_Filesize As Long = 0
    ''' <summary>
    ''' Every function that uses it polls up to 500 times at 10 ms, about 5 seconds, and then sets
    ''' it whether or not the previous holder has cleared it.
    ''' </summary>
    Public ChilkatFTP_EXECUTE As Boolean = False 'Verhindern von gleichzeitigem Nutzungsversuch der FTPControl-Module mit mehreren Paralleltasks
    Public Chilkatftp_SessionLogPath As String

    ''' <summary>
    ''' Passes the name unchanged to DeleteRemoteFile; the Boolean result is discarded and
    ''' ChilkatFTP_EXECUTE is not taken.
    ''' </summary>
    Public Sub ChilkatFTP_Removefile(FTPDateiname As String)

        ChilkatFTP.DeleteRemoteFile(FTPDateiname)

    End Sub

    ''' <summary>
    ''' Downloads with GetFile; like the delete wrapper, it reports no result and does not wait on
    ''' ChilkatFTP_EXECUTE.
    ''' </summary>
    Public Sub ChilkatFTP_Downloadfile(Quelldateiname As String, Zieldateiname As String)

        ChilkatFTP.GetFile(Quelldateiname, Zieldateiname)

    End Sub


    ''' <summary>
    ''' Returns an empty string when the disconnects went through, otherwise the FTP object's
    ''' LastErrorText. An FTP failure returns at once, so the SFTP object is then not disconnected.
    ''' </summary>
    Public Function ChilkatFTP_Verbindung_Trennen() As String

        Dim myErrorText As String = ""
        If IsNothing(ChilkatFTP) And IsNothing(ChilkatSFTP) Then
            Return myErrorText
        End If
        If Not IsNothing(ChilkatFTP) Then

            Dim success As Boolean
            Try
                success = ChilkatFTP.Disconnect()
            Catch ex As Exception
                ' An exception from Disconnect counts as success, so only an explicit False result
                ' produces error text.
                success = True
            End Try
            'check for error..

            If success <> True Then
                Try
                    myErrorText = ChilkatFTP.LastErrorText
                Catch ex As Exception
                    myErrorText = ""
                End Try
                Return myErrorText
            End If
        End If

        ' Reached after a successful FTP disconnect or when ChilkatFTP is Nothing; the SFTP result
        ' is ignored and the error text is forced back to empty.
        If Not IsNothing(ChilkatSFTP) Then
            Try
                ChilkatSFTP.Disconnect()
            Catch ex As Exception

            End Try

            myErrorText = ""

        End If

        Return myErrorText
    End Function

    ''' <summary>
    ''' Chilkat reports the percentage of the current file. Values from 1 to 99 update the bar and
    ''' the estimate, 100 shows the last-block message, and any other value resets the display.
    ''' </summary>
    Private Sub Chilkatftp_OnPercentDone(sender As Object, args As Chilkat.PercentDoneEventArgs) Handles ChilkatFTP.OnPercentDone
        ' Wird aufgerufen, wenn eine Datei auf oder ab geladen wird.
        If Not FTPStatusAnzeigen Then Exit Sub
        Dim timeleft As Long
        Dim TransferTime As Long = 0
        If (args.PercentDone > 0) And (args.PercentDone < 100) Then

            Try
                FrmChilkat.PBFortschritt.Value = args.PercentDone
            Catch ex As Exception

            End Try
            Try
                ' If the helper throws, TransferTime keeps 0 and the estimate below becomes 0,
                ' which blanks the label.
                TransferTime = ZeitdifferenzZweiUhrzeiten(Now, ChilkatFTP_Startzeit)
            Catch ex As Exception
            End Try
            Try
                ' Linear extrapolation, where the total is elapsed × 100 / percent and the
                ' remaining time is the total minus elapsed. With 20 elapsed at 40 percent, 100 ×
                ' 20 / 40 − 20 = 30, shown as "30 s". The Double result is converted when it is
                ' assigned to the Long.
                timeleft = (100 * TransferTime / args.PercentDone) - TransferTime
                If timeleft = 0 Then
                    FrmChilkat.lblTimeLeft.Text = ""
                Else
                    FrmChilkat.lblTimeLeft.Text = "verbleibende Zeit: " & timeleft.ToString & " s"
                End If

            Catch ex As Exception

            End Try
        ElseIf args.PercentDone = 100 Then
            Try
                FrmChilkat.PBFortschritt.Value = 100
                FrmChilkat.lblTimeLeft.Text = "letzter Block wird übertragen..."
            Catch ex As Exception

            End Try
        Else
            Try
                FrmChilkat.PBFortschritt.Value = 0
                FrmChilkat.lblTimeLeft.Text = "Dauer wird berechnet..."
            Catch ex As Exception

            End Try

        End If

        Try
            ' Forces an immediate repaint so the new values appear while the transfer is still
            ' running.
            FrmChilkat.Refresh()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The verify-tree and task-completed handlers are wired up but empty, so every event argument
    ''' passes back unchanged.
    ''' </summary>
    Private Sub Chilkatftp_OnVerifyDeleteDir(sender As Object, args As Chilkat.FtpTreeEventArgs) Handles ChilkatFTP.OnVerifyDeleteDir
    End Sub

    Private Sub Chilkatftp_OnVerifyDeleteFile(sender As Object, args As Chilkat.FtpTreeEventArgs) Handles ChilkatFTP.OnVerifyDeleteFile
    End Sub

    Private Sub Chilkatftp_OnVerifyDownloadDir(sender As Object, args As Chilkat.FtpTreeEventArgs) Handles ChilkatFTP.OnVerifyDownloadDir
    End Sub

    Private Sub Chilkatftp_OnVerifyUploadDir(sender As Object, args As Chilkat.FtpTreeEventArgs) Handles ChilkatFTP.OnVerifyUploadDir
    End Sub

    Private Sub Chilkatftp_OnTaskCompleted(sender As Object, args As Chilkat.TaskCompletedEventArgs) Handles ChilkatFTP.OnTaskCompleted
    End Sub

    ''' <summary>
    ''' Reports whether a file exists by asking the server for its size. The remote directory is
    ''' left at the file's folder, and ChilkatFTP_EXECUTE is cleared on every return path.
    ''' </summary>
    Public Function ChilkatFTP_ExistsFile(Pfad_mit_Dateiname As String) As Boolean
        Dim count As Integer
        Dim success As Boolean
        Dim DateinameOHNEPfad As String
        ' Path.GetDirectoryName gives backslash separators on Windows, so "/daten/x.txt" yields
        ' "\daten". That is why Replacestr is applied with the backslash and slash arguments
        ' before the server sees the folder.
        Dim pfad As String = Path.GetDirectoryName(Pfad_mit_Dateiname)
        DateinameOHNEPfad = Path.GetFileName(Pfad_mit_Dateiname)
        ' Read before the flag wait, so it reflects the remote directory at entry.
        Dim Currentremotedir As String = ChilkatFTP.GetCurrentRemoteDir
        pfad = Replacestr(pfad, "\", "/")
        DateinameOHNEPfad = Replacestr(DateinameOHNEPfad, "\", "/")
        count = 0
        ' Waits at most 500 × 10 ms = 5 s for another caller to clear the flag, then continues
        ' either way.
        While ChilkatFTP_EXECUTE And count < 500
            Threading.Thread.Sleep(10)
            count += 1
        End While
        ChilkatFTP_EXECUTE = True
        ' Going to the root first gives entering the folder a known starting point; the root step
        ' is skipped when the current directory already matches the folder.
        If Currentremotedir <> pfad Then
            success = ChilkatFTP.ChangeRemoteDir("/")
        End If
        ' A folder that cannot be entered is reported as a missing file.
        success = ChilkatFTP.ChangeRemoteDir(pfad)
        If Not success Then
            ChilkatFTP_EXECUTE = False
            Return False
        End If
        ' GetSizeByName Gibt den Wert -1 zurück, wenn die Datei nicht existiert.
        Dim FTPDateigr As Integer = ChilkatFTP.GetSizeByName(DateinameOHNEPfad)
        If FTPDateigr < 0 Then ' Datei existiert nicht:
            ChilkatFTP_EXECUTE = False
            Return False
        End If
        ChilkatFTP_EXECUTE = False
        Return True


    End Function

    ''' <summary>
    ''' Renames within the folder of the new name. Only the file-name part of the old path is used,
    ''' so both names must live in the new name's folder.
    ''' </summary>
    Public Function ChilKatFTP_RenameFile(AlterNameMitPfadangabe As String,
                                          NeuerNameMitPfadangabe As String) As Boolean

        Dim count As Integer
        Dim success As Boolean
        Dim Pfad As String = Path.GetDirectoryName(NeuerNameMitPfadangabe)
        Dim NeuerDateiname As String = Path.GetFileName(NeuerNameMitPfadangabe)
        Dim AlterDateiname As String
        AlterDateiname = Path.GetFileName(AlterNameMitPfadangabe)
        Dim Currentremotedir As String = ChilkatFTP.GetCurrentRemoteDir
        Pfad = Replacestr(Pfad, "\", "/")
        NeuerDateiname = Replacestr(NeuerDateiname, "\", "/")
        AlterDateiname = Replacestr(AlterDateiname, "\", "/")
        count = 0
        While ChilkatFTP_EXECUTE And count < 500
            Threading.Thread.Sleep(10)
            count += 1
        End While
        ChilkatFTP_EXECUTE = True
        If Currentremotedir <> Pfad Then
            success = ChilkatFTP.ChangeRemoteDir("/")
        End If
        success = ChilkatFTP.ChangeRemoteDir(Pfad)
        If Not success Then
            ChilkatFTP_EXECUTE = False
            Return False
        End If
        ' An exception from RenameRemoteFile is logged with LastErrorText and reported as False; a
        ' plain False result is returned without a log entry.
        Try
            success = ChilkatFTP.RenameRemoteFile(AlterDateiname, NeuerDateiname)
        Catch ex As Exception
            If Not IsNothing(Protokoll) Then
                Protokoll.WriteErrorEntry(ChilkatFTP.LastErrorText)
            End If
            ChilkatFTP_EXECUTE = False
            Return False
        End Try
        ChilkatFTP_EXECUTE = False
        Return success
    End Function

    ''' <summary>
    ''' Tests a folder by entering it and then going back to the root "/", so after True the remote
    ''' directory is the root, not the folder. A failed return to the root is logged but still
    ''' reports True.
    ''' </summary>
    Public Function ChilKatFTP_ExistsDir(Pfadname As String) As Boolean
        Dim count As Integer
        Dim success As Boolean
        count = 0
        While ChilkatFTP_EXECUTE And count < 500
            Threading.Thread.Sleep(10)
            count += 1
        End While
        ChilkatFTP_EXECUTE = True
        ' Pfadname is sent as given: unlike the file helpers, it is neither converted to forward
        ' slashes nor preceded by a root change.
        success = ChilkatFTP.ChangeRemoteDir(Pfadname)
        If success Then
            If Not IsNothing(Protokoll) Then
                Protokoll.WriteEntry("Ordner: " & Pfadname & " existiert", 10)
            End If

            success = ChilkatFTP.ChangeRemoteDir("/")
            Dim eintragungsmeldung As String
            If Not success Then
                eintragungsmeldung = "---Der Ordner: " & Pfadname & " existiert - es konnte aber nicht wieder einen Ordner höher gewechselt werden." & vbNewLine & ChilkatFTP.LastErrorText
                If Not IsNothing(Protokoll) Then
                    Protokoll.WriteErrorEntry(eintragungsmeldung)
                End If
            End If
            ChilKatFTP_ExistsDir = True
        Else
            ChilKatFTP_ExistsDir = False

        End If

        ChilkatFTP_EXECUTE = False
    End Function

    ''' <summary>
    ''' Uploads a local file to the path in Destinationfile, connecting first when needed. It walks
    ''' or creates each folder, optionally skips a file of identical size, and returns a
    ''' Chilkat_Upload_Result. Every exit after the flag is taken clears ChilkatFTP_EXECUTE.
    ''' </summary>
    Public Function ChilkatFTP_Uploadfile(Sourcefile As String, Destinationfile As String,
                                       Optional CreateDirs As Boolean = True,
                                          Optional checksize As Boolean = False) As Chilkat_Upload_Result

        Dim count As Integer, dateiname As String = ""
        Dim ZielordnerWurdeNeuAngelegt As Boolean = False
        Dim success As Boolean = False

        Dim LocalFileSize As Long
        Dim FTPFilesize As Long
        Dim aFTPList As String()

        ' Checked before any connection attempt, so a missing source returns sourcenotfound
        ' without touching the server.
        If Not File.Exists(Sourcefile) Then
            If Not IsNothing(Protokoll) Then
                Protokoll.WriteErrorEntry("---Die Quelldatei: " & Sourcefile & " existiert nicht!")
            End If
            Return Chilkat_Upload_Result.sourcenotfound
        End If

        Dim m_strFTPRootOrdnerUnten As String = ""

        ' An open session is reused. ChilkatFtp_Verbindung_Aufbauen is called only when
        ' disconnected, and any non-empty string it returns is treated as a failure.
        If Not ChilkatFTP.IsConnected Then
            m_strFTPRootOrdnerUnten = ChilkatFtp_Verbindung_Aufbauen(True)

        End If
        If m_strFTPRootOrdnerUnten <> "" Then
            If Not IsNothing(Protokoll) Then
                Protokoll.WriteErrorEntry("---Fehler beim Versuch die FTP Verbindung aufzubauen.")
            End If
            Return Chilkat_Upload_Result.error
        End If

        ' FileLen of the local file; it feeds the progress label and the checksize comparison
        ' below.
        ChilkatFTP_Filesize = FileLen(Sourcefile)
        Chilkatftp_AbortButtonPressed = False

        Destinationfile = Replacestr(Destinationfile, "\", "/")
        ' For "/kunden/bilder/foto.jpg" the split gives "", "kunden", "bilder", "foto.jpg". The
        ' last entry becomes dateiname and is then blanked, leaving only folder segments, and the
        ' loop skips the empty entries.
        aFTPList = Destinationfile.Split("/"c)
        If aFTPList.Length > 0 Then dateiname = aFTPList(aFTPList.Length - 1)
        If aFTPList.Length > 0 Then aFTPList(aFTPList.Length - 1) = ""

        count = 0
        While ChilkatFTP_EXECUTE And count < 500
            Threading.Thread.Sleep(10)
            count += 1
        End While
        ChilkatFTP_EXECUTE = True
        Dim SourcePfad As String

        Dim currentremotedir As String = ChilkatFTP.GetCurrentRemoteDir

        ' The same example gives "/kunden/bilder" once backslashes are replaced; if the server
        ' already reports that directory, the folder walk below is skipped.
        SourcePfad = Replace(Path.GetDirectoryName(Destinationfile), "\", "/")

        If currentremotedir <> SourcePfad Then
            If Not IsNothing(Protokoll) Then
                Protokoll.WriteEntry("---Der aktuelle Ordner: " & currentremotedir & " unterscheidet sich vom gewünschten Zielordner: " & SourcePfad & " - es wird ins Hauptverzeichnis gewechselt.", 10)
            End If
            ' Starts at the root and enters one segment at a time, so each missing level can be
            ' created before the code descends into it.
            success = ChilkatFTP.ChangeRemoteDir("/")
            ZielordnerWurdeNeuAngelegt = False
            For count = 0 To aFTPList.Length - 1
                If aFTPList(count) = "" Then
                Else
                    success = ChilkatFTP.ChangeRemoteDir(aFTPList(count))
                    If Not success Then
                        Meldung = "---Versuch in Ordner: " & aFTPList(count) & " zu wechseln hat nicht funktioniert."
                        Meldung &= vbNewLine & ChilkatFTP.LastErrorText
                        If Not IsNothing(Protokoll) Then
                            Protokoll.WriteEntry(Meldung, 10)
                        End If

                        'alles immer auf übertragen sobald 1x ein Fehler gekommen ist
                        If CreateDirs Then

                            ' With CreateDirs, a segment that cannot be entered is created in the
                            ' current directory and then entered; a failure at either step returns
                            ' error. Without CreateDirs, the first missing segment returns error.
                            success = ChilkatFTP.CreateRemoteDir(aFTPList(count))
                            If Not success Then
                                Meldung = "---Den Ordner: " & aFTPList(count) & " (vom Pfad: " & Destinationfile & ") gibt es nicht - er konnte aber nicht angelegt werden." & vbNewLine
                                Meldung &= ChilkatFTP.LastErrorText
                                If Not IsNothing(Protokoll) Then
                                    Protokoll.WriteErrorEntry(Meldung)
                                End If
                                ChilkatFTP_EXECUTE = False
                                Return Chilkat_Upload_Result.error
                            Else
                                Meldung = "---Der Ordner: " & aFTPList(count) & " (vom Pfad: " & Destinationfile & ") wurde angelegt."
                                If Not IsNothing(Protokoll) Then
                                    Protokoll.WriteEntry(Meldung, 10)
                                End If
                                ' Once any level has been created, the file cannot already exist
                                ' there, so the checksize test below is skipped.
                                ZielordnerWurdeNeuAngelegt = True
                                success = ChilkatFTP.ChangeRemoteDir(aFTPList(count))
                                If Not success Then
                                    Meldung = "---Den Ordner: " & aFTPList(count) & " (vom Pfad: " & Destinationfile & ") gab es nicht - er sollte angelegt werden, konnte aber nicht angelegt werden."
                                    Meldung &= ChilkatFTP.LastErrorText
                                    If Not IsNothing(Protokoll) Then
                                        Protokoll.WriteErrorEntry(Meldung)
                                    End If
                                    ChilkatFTP_EXECUTE = False
                                    Return Chilkat_Upload_Result.error
                                Else
                                    Meldung = "---Nun konnte erfolgreich in den Ordner gewechselt werden."
                                    If Not IsNothing(Protokoll) Then
                                        Protokoll.WriteEntry(Meldung, 10)
                                    End If
                                End If
                            End If
                        Else
                            Meldung = "---Den Ordner: " & aFTPList(count) & " (vom Pfad: " & Destinationfile & ") gibt es nicht - er soll aber auch nicht angelegt werden." & vbNewLine
                            Meldung &= ChilkatFTP.LastErrorText
                            If Not IsNothing(Protokoll) Then
                                Protokoll.WriteErrorEntry(Meldung)
                            End If
                            ChilkatFTP_EXECUTE = False
                            Return Chilkat_Upload_Result.error
                        End If
                    Else
                        If Not IsNothing(Protokoll) Then
                            Protokoll.WriteEntry("---Versuch in Ordner: " & aFTPList(count) & " zu wechseln hat funktioniert.", 10)
                        End If
                    End If
                End If
            Next
        End If
        ' Cleared so the next PutFile is not treated as resuming an earlier partial transfer.
        ChilkatFTP.RestartNext = False
        ' With checksize, a remote file whose size equals the local size counts as already
        ' uploaded and returns existing without a transfer. A different positive size is only
        ' logged, and a missing file reports -1; in both cases the upload proceeds.
        If checksize And Not ZielordnerWurdeNeuAngelegt Then

            LocalFileSize = ChilkatFTP_Filesize
            FTPFilesize = ChilkatFTP.GetSizeByName64(dateiname)

            If LocalFileSize = FTPFilesize Then
                Meldung = "---FTPUPload: Datei lokal und auf dem FTP  in gleicher Größe vorhanden: " & LocalFileSize.ToString
                If Not IsNothing(Protokoll) Then
                    Protokoll.WriteEntry(Meldung, 999)
                End If
                If Not IsNothing(Protokoll) Then
                    Protokoll.WriteEntry("---FTPUPload: (" & Sourcefile & ") -> (" & ChilkatFTP.GetCurrentRemoteDir & "/" & dateiname & ")", 10)
                End If
                ChilkatFTP_EXECUTE = False
                Return Chilkat_Upload_Result.existing
            ElseIf FTPFilesize > 0 Then
                Meldung = "---lokale Dateigröße: " & LocalFileSize.ToString & " <-> FTP Dateigröße:" & FTPFilesize
                If Not IsNothing(Protokoll) Then
                    Protokoll.WriteEntry(Meldung, 10)
                End If
            End If
        End If

        ' A preview is prepared only while the status window is active and the source ends in
        ' .jpg, .png or .gif, matched without regard to case.
        If FTPStatusAnzeigen And (Sourcefile.ToLower.EndsWith(".jpg") Or Sourcefile.ToLower.EndsWith(".png") Or Sourcefile.ToLower.EndsWith(".gif")) Then
            Try
                ' The image is copied into a new Bitmap so the stream and the decoded image can be
                ' closed before PutFile reads the same file; a decode error just leaves no
                ' preview.
                Using fs As Stream = File.Open(Sourcefile, FileMode.Open)
                    Using img As Drawing.Image = Drawing.Image.FromStream(fs)
                        ChilkatFTP_FTPIMGStream = New Drawing.Bitmap(img)
                    End Using
                End Using

            Catch ex As Exception

                ChilkatFTP_FTPIMGStream = Nothing
            End Try
        End If
        ChilkatFTP.RestartNext = False
        Try
            ' dateiname is relative to the remote directory entered above.
            success = ChilkatFTP.PutFile(Sourcefile, dateiname)
        Catch ex As Exception
            Meldung = "Ein Fehler ist bei FTPPutfile aufgetreten: " & ex.Message & vbNewLine
            Meldung &= "Quelle: " & Sourcefile & vbNewLine
            Meldung &= "Ziel: " & dateiname
            If Not IsNothing(Protokoll) Then
                Protokoll.WriteErrorEntry(Meldung)
            End If
        End Try

        ' The picture box is cleared before the image is disposed so the form never paints a
        ' disposed bitmap.
        If Not IsNothing(ChilkatFTP_FTPIMGStream) Then
            Try
                If FrmChilkat.PicBoxUpload.Image Is ChilkatFTP_FTPIMGStream Then FrmChilkat.PicBoxUpload.Image = Nothing
            Catch ex As Exception
            End Try
            ChilkatFTP_FTPIMGStream.Dispose()
        End If
        ChilkatFTP_FTPIMGStream = Nothing
        ' A False result logs LastErrorText and returns error; otherwise the destination is logged
        ' and success returned.
        If Not success Then
            If Not IsNothing(Protokoll) Then
                Protokoll.WriteErrorEntry(ChilkatFTP.LastErrorText)
            End If
            ChilkatFTP_EXECUTE = False
            Return Chilkat_Upload_Result.error
        End If
        Meldung = "---Datei wurde hochgeladen von: " & Sourcefile & vbNewLine &
    "----- nach: " & ChilkatFTP.GetCurrentRemoteDir & " - " & dateiname
        If Not IsNothing(Protokoll) Then
            Protokoll.WriteEntry(Meldung, 10)
        End If
        ChilkatFTP_EXECUTE = False
        Return Chilkat_Upload_Result.success

    End Function
    ''' <summary>
    ''' Chilkat raises this periodically during a transfer, at the 100 ms heartbeat set at
    ''' initialisation. The log entry is written only when Abort already arrives True; a pending
    ''' abort-button press is consumed here and becomes Abort = True.
    ''' </summary>
    Private Sub Chilkatftp_OnAbortCheck(sender As Object, args As Chilkat.AbortCheckEventArgs) Handles ChilkatFTP.OnAbortCheck
        If args.Abort Then
            Meldung = "---Die Kommunikation mit dem FTP Server wurde abgebrochen."
            If Not IsNothing(Protokoll) Then
                Protokoll.WriteErrorEntry(Meldung)
            End If
        End If
        If Chilkatftp_AbortButtonPressed Then
            Chilkatftp_AbortButtonPressed = False
            args.Abort = True
        End If
        ' Pumps the message loop so clicks on the progress window, including the abort control,
        ' are processed during the transfer.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Logs the path, then either closes the window when status display is off or records the start
    ''' time, shows the window top-most, positions it and resets its labels.
    ''' </summary>
    Private Sub Chilkatftp_OnBeginDownloadFile(sender As Object, args As Chilkat.FtpTreeEventArgs) Handles ChilkatFTP.OnBeginDownloadFile
        If Not IsNothing(Protokoll) Then
            Protokoll.WriteEntry("---Chilkat Download: " & args.Path, 10)
        End If
        If Not FTPStatusAnzeigen Then
            Try
                If FrmChilkat.Visible Then
                    FrmChilkat.Visible = False
                    FrmChilkat.Hide()
                    FrmChilkat.Close()
                End If
            Catch ex As Exception
            End Try
            Exit Sub
        End If

        ChilkatFTP_Startzeit = Now
        Try
            FrmChilkat.Show()
        Catch ex As Exception
        End Try
        Try
            FrmChilkat.FrmChilkatSetTopMost()

        Catch ex As Exception

        End Try
        ' Both location fields start at -1. The first transfer places the window 65 pixels above
        ' the vertical centre of the primary working area, flush with its right edge. For a 1920 ×
        ' 1040 area and a 300-wide form, Top = 1040 / 2 − 65 = 455 and Left = 1920 − 300 = 1620.
        If FrmChilkatLocationTop < 0 Or FrmChilkatLocationLeft < 0 Then
            Dim myscreenwidth As Integer = Screen.PrimaryScreen.WorkingArea.Width
            Dim myscreenheight As Integer = Screen.PrimaryScreen.WorkingArea.Height


            FrmChilkatLocationTop = myscreenheight / 2 - 65
            FrmChilkatLocationLeft = myscreenwidth - FrmChilkat.Width


        End If
        Try
            ' The computed values stay in the module fields, so later transfers reuse the
            ' position; a negative value leaves that coordinate unchanged.
            If FrmChilkatLocationTop >= 0 Then
                FrmChilkat.Top = FrmChilkatLocationTop
            End If
            If FrmChilkatLocationLeft >= 0 Then
                FrmChilkat.Left = FrmChilkatLocationLeft
            End If
        Catch ex As Exception
        End Try

        Dim Dateiendung As String
        Try
            ' The label keeps the form "done / total", and the rate handlers parse the total back
            ' out of the text after the slash. A zero NumBytes falls back to ChilKatFTP_Filesize,
            ' which only uploads set.
            If args.NumBytes = 0 Then
                FrmChilkat.lblDateiFortschritt.Text = "0 / " & ChilKatFTP_Filesize.ToString
            Else
                FrmChilkat.lblDateiFortschritt.Text = "0 / " & args.NumBytes.ToString
            End If
            FrmChilkat.lblSpeed.Text = "0 KByte/s"
            FrmChilkat.lblTimeLeft.Text = ""
            FrmChilkat.Height = 130
        Catch ex As Exception
        End Try
        Try
            ' For "a/foto.jpg", GetExtension with ToUpper gives ".JPG", and the leading dot is
            ' stripped to "JPG" for the caption.
            Dateiendung = StringNOTDBNull(Path.GetExtension(args.Path).ToUpper, "")
            If Left(Dateiendung, 1) = "." Then Dateiendung = Dateiendung.Substring(1)

            FrmChilkat.Text = "(" & Dateiendung & ") Download..."
            FrmChilkat.cmdAbbruch.Visible = False
        Catch ex As Exception

        End Try

        Try
            FrmChilkat.PBFortschritt.Visible = True
            FrmChilkat.Visible = True
            FrmChilkat.BringToFront()
            FrmChilkat.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same window preparation as for downloads, plus a preview. JPG, PNG and GIF show the image
    ''' prepared by ChilkatFTP_Uploadfile, PDF shows the first ImageList entry, and other types use
    ''' the compact height.
    ''' </summary>
    Private Sub Chilkatftp_OnBeginUploadFile(sender As Object, args As Chilkat.FtpTreeEventArgs) Handles ChilkatFTP.OnBeginUploadFile
        Dim Dateiendung As String = ""
        If Not IsNothing(Protokoll) Then
            Protokoll.WriteEntry("---Chilkat Upload: " & args.Path, 10)
        End If
        If Not FTPStatusAnzeigen Then
            Try
                If FrmChilkat.Visible Then
                    FrmChilkat.Visible = False
                    FrmChilkat.Hide()
                    FrmChilkat.Close()
                End If
            Catch ex As Exception
            End Try
            Exit Sub
        End If
        ChilkatFTP_Startzeit = Now
        Try
            FrmChilkat.Show()
        Catch ex As Exception
        End Try
        Try
            FrmChilkat.FrmChilkatSetTopMost()
        Catch ex As Exception

        End Try

        If FrmChilkatLocationTop < 0 Or FrmChilkatLocationLeft < 0 Then
            Dim myscreenwidth As Integer = Screen.PrimaryScreen.WorkingArea.Width
            Dim myscreenheight As Integer = Screen.PrimaryScreen.WorkingArea.Height


            FrmChilkatLocationTop = myscreenheight / 2 - 65
            FrmChilkatLocationLeft = myscreenwidth - FrmChilkat.Width


        End If
        Try
            If FrmChilkatLocationTop >= 0 Then
                FrmChilkat.Top = FrmChilkatLocationTop
            End If
            If FrmChilkatLocationLeft >= 0 Then
                FrmChilkat.Left = FrmChilkatLocationLeft
            End If
        Catch ex As Exception
        End Try

        Try
            If args.NumBytes = 0 Then
                FrmChilkat.lblDateiFortschritt.Text = "0 / " & ChilKatFTP_Filesize.ToString
            Else
                FrmChilkat.lblDateiFortschritt.Text = "0 / " & args.NumBytes.ToString
            End If
            FrmChilkat.lblSpeed.Text = "0 KByte/s"
            FrmChilkat.lblTimeLeft.Text = ""
        Catch ex As Exception
        End Try
        Try
            Dateiendung = StringNOTDBNull(Path.GetExtension(args.Path).ToUpper, "")

            If Left(Dateiendung, 1) = "." Then Dateiendung = Dateiendung.Substring(1)
            FrmChilkat.Text = "(" & Dateiendung & ") Upload..."

        Catch ex As Exception

        End Try

        ' 253 is the height with the picture box visible. A missing preview, because the file
        ' could not be decoded or there was no status display when the upload prepared it, falls
        ' back to 130.
        If Dateiendung = "JPG" Or Dateiendung = "PNG" Or Dateiendung = "GIF" Then
            Try
                If Not IsNothing(ChilkatFTP_FTPIMGStream) Then
                    FrmChilkat.Height = 253
                    FrmChilkat.PicBoxUpload.Image = ChilkatFTP_FTPIMGStream
                    FrmChilkat.PicBoxUpload.Refresh()
                Else
                    FrmChilkat.Height = 130
                End If
            Catch ex As Exception
                FrmChilkat.Height = 130
            End Try
        ElseIf Dateiendung = "PDF" Then
            Try
                FrmChilkat.Height = 253
                FrmChilkat.PicBoxUpload.Image = FrmChilkat.ImageList.Images(0)
                FrmChilkat.PicBoxUpload.Refresh()
            Catch ex As Exception
                FrmChilkat.Height = 130
            End Try

        Else
            Try
                FrmChilkat.Height = 130
            Catch ex As Exception

            End Try
        End If

        Try
            FrmChilkat.PBFortschritt.Visible = True
            FrmChilkat.Visible = True
            FrmChilkat.BringToFront()
            FrmChilkat.Refresh()
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Logs the byte count and closes the window whatever FTPStatusAnzeigen says; each UI step has
    ''' its own Try so a failure in one still lets the others run.
    ''' </summary>
    Private Sub Chilkatftp_OnEndDownloadFile(sender As Object, args As Chilkat.FtpTreeEventArgs) Handles ChilkatFTP.OnEndDownloadFile
        Meldung = "---Chilkat: " & args.NumBytes.ToString & " Bytes heruntergeladen nach: " & args.Path
        If Not IsNothing(Protokoll) Then
            Protokoll.WriteEntry(Meldung, 999)
        End If


        Try
            FrmChilkat.Visible = False
        Catch ex As Exception

        End Try
        Try
            FrmChilkat.Hide()
        Catch ex As Exception

        End Try
        Try
            FrmChilkat.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same closing sequence as the download handler, with an upload log entry.
    ''' </summary>
    Private Sub Chilkatftp_OnEndUploadFile(sender As Object, args As Chilkat.FtpTreeEventArgs) Handles ChilkatFTP.OnEndUploadFile
        Meldung = "---Chilkat: " & args.NumBytes.ToString & " Bytes hochgeladen."
        If Not IsNothing(Protokoll) Then
            Protokoll.WriteEntry(Meldung, 999)
        End If

        Try
            FrmChilkat.Visible = False
        Catch ex As Exception

        End Try
        Try
            FrmChilkat.Hide()
        Catch ex As Exception

        End Try
        Try
            FrmChilkat.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads the total back from the label text after "/": "0 / 20480" gives " 20480", which
    ''' converts to 20480. It then writes the new count and speed. If the label is not in that form,
    ''' the conversion throws and the update is skipped.
    ''' </summary>
    Private Sub Chilkatftp_OnDownloadRate(sender As Object, args As Chilkat.DataRateEventArgs) Handles ChilkatFTP.OnDownloadRate
        Dim m_lngAnzBytes As Long
        If Not FTPStatusAnzeigen Then Exit Sub
        Try
            m_lngAnzBytes = CType(Mid(FrmChilkat.lblDateiFortschritt.Text, InStr(FrmChilkat.lblDateiFortschritt.Text, "/") + 1), Long)
            FrmChilkat.lblDateiFortschritt.Text = args.ByteCount.ToString & " / " & m_lngAnzBytes.ToString
            FrmChilkat.lblSpeed.Text = BytesToKilobytes(args.BytesPerSec).ToString & " KB/s"
            FrmChilkat.Refresh()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same label parsing as the download-rate handler, applied to uploads.
    ''' </summary>
    Private Sub Chilkatftp_OnUploadRate(sender As Object, args As Chilkat.DataRateEventArgs) Handles ChilkatFTP.OnUploadRate
        If Not FTPStatusAnzeigen Then Exit Sub
        Dim m_lngAnzBytes As Long
        Try
            m_lngAnzBytes = CType(Mid(FrmChilkat.lblDateiFortschritt.Text, InStr(FrmChilkat.lblDateiFortschritt.Text, "/") + 1), Long)
            FrmChilkat.lblDateiFortschritt.Text = args.ByteCount.ToString & " / " & m_lngAnzBytes.ToString
            FrmChilkat.lblSpeed.Text = BytesToKilobytes(args.BytesPerSec).ToString & " KB/s"
            FrmChilkat.Refresh()
        Catch ex As Exception

        End Try

    End Sub

    '  NET FTP ----------------------------------------------------------------------------

    Public Function Net_FTPGetDirectoryList(ulp As Chilkat_FTPZugang_Struktur) As Boolean
        ' Lists a folder with FtpWebRequest, using the URL and credentials in ulp. Returns True
        ' once the listing has been read to the end, and False after a message box on any
        ' exception. The reader is closed in Finally on both paths.
        Dim myNetworkcredential As New NetworkCredential(ulp.FTP_Benutzername, ulp.FTP_Kennwort)
        Dim myStreamReader As StreamReader = Nothing
        Try
            Dim myFtpWebRequest As System.Net.FtpWebRequest

            myFtpWebRequest = CType(FtpWebRequest.Create(ulp.FTP_Ordneradresse), FtpWebRequest)

            myFtpWebRequest.Credentials = myNetworkcredential
            myFtpWebRequest.Method = System.Net.WebRequestMethods.Ftp.ListDirectoryDetails
            Dim myFTPResponse As System.Net.FtpWebResponse
            myFTPResponse = CType(myFtpWebRequest.GetResponse, System.Net.FtpWebResponse)
            myStreamReader = New StreamReader(myFTPResponse.GetResponseStream())

            Dim Dateiname As String = ""
            Dim Dateigroesse As Long = 0
            Dim Zeitstempel As String = ""
            While myStreamReader.Peek <> -1
                Dim s As String = myStreamReader.ReadLine()
                ' Expects Unix-style listing lines: directory entries ending in "." are skipped,
                ' and lines starting with "-" are parsed as plain files.
                If s.ToLower.StartsWith("d", StringComparison.InvariantCulture) And s.EndsWith(".", StringComparison.InvariantCulture) Then
                ElseIf s.ToLower.StartsWith("-", StringComparison.InvariantCulture) Then
                    ' InStrRev is 1-based and Substring is 0-based, so the cut starts three
                    ' characters after the last colon, past the two minute digits and a space;
                    ' TrimStart removes any further padding.
                    Dateiname = s.Substring(InStrRev(s, ":") + 3).TrimStart
                    ' The size is read as the second word after the login name: the next word is
                    ' dropped and the text is cut at the following space. This relies on the owner
                    ' column matching ulp.FTP_Benutzername.
                    Zeitstempel = Mid(s, InStr(s, ulp.FTP_Benutzername) + Len(ulp.FTP_Benutzername) + 1)
                    Zeitstempel = Trim(Mid(Zeitstempel, InStr(Zeitstempel, " ")))
                    Zeitstempel = Left(Zeitstempel, InStr(Zeitstempel, " ") - 1)
                    ' CLng throws on a non-numeric field, which the general Catch turns into a
                    ' message box and False.
                    Dateigroesse = CLng(Zeitstempel)
                End If
            End While

        Catch myURIEx As UriFormatException
            MsgBox(myURIEx.Message)
            Return False
        Catch myWebException As WebException
            MsgBox(myWebException.Message)
            Return False
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        Finally
            If Not IsNothing(myStreamReader) Then
                myStreamReader.Close()
            End If
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Asks the server for a file's modification time with GetDateTimestamp. On any exception, the
    ''' fallback assigned first is returned and the failure is logged at level 999.
    ''' </summary>
    Public Function NET_FTPGetTimeDate(Benutzername As String,
                                       Kennwort As String,
                                       FTPLink As String) As Date
        NET_FTPGetTimeDate = CType("01.01.1900 00:00:00", Date)
        Try
            Dim request As FtpWebRequest = CType(WebRequest.Create(FTPLink), FtpWebRequest)
            request.Credentials = New NetworkCredential(Benutzername, Kennwort)
            request.Method = System.Net.WebRequestMethods.Ftp.GetDateTimestamp

            Dim response As FtpWebResponse = CType(request.GetResponse, FtpWebResponse)

            NET_FTPGetTimeDate = response.LastModified
            response.Close()
            request = Nothing
        Catch ex As Exception
            Meldung = "---Die Uhrzeit der FTP Datei: " & FTPLink & " konnte nicht erkannt werden. " & ex.Message
            Try
                If Not IsNothing(Protokoll) Then
                    Protokoll.WriteEntry(Meldung, 999)
                End If
            Catch ex2 As Exception

            End Try
        End Try
    End Function


    '------------------------------------------------------------------------
    ' FTP nach Funktionsmuster wie in Ftp_utility_demo erstellt. -----------
    '------------------------------------------------------------------------

    Public Function ChilkatFTP_GetFileSize(FTPDateiname_komplett As String) As Integer
        ' Returns the remote size from GetSizeByName, or -1 when the file's folder cannot be
        ' entered. The Integer return type limits sizes to the Int32 range, whereas
        ' ChilkatFTP_Uploadfile uses GetSizeByName64.
        Dim count As Integer
        Dim fehler As Boolean = False

        ' Captured before the flag wait, like in the other helpers.
        Dim currentremotedir As String = ChilkatFTP.GetCurrentRemoteDir

        FTPDateiname_komplett = Replacestr(FTPDateiname_komplett, "\", "/")
        Dim FTPDateiname As String = Path.GetFileName(FTPDateiname_komplett)
        Dim FTPPfad As String = Path.GetDirectoryName(FTPDateiname_komplett)
        FTPPfad = Replacestr(FTPPfad, "\", "/")
        count = 0
        While ChilkatFTP_EXECUTE And count < 500
            Threading.Thread.Sleep(10)
            count += 1
        End While
        ChilkatFTP_EXECUTE = True
        ' The folder is entered through the root only when it differs from the current directory.
        ' Only a failed change to the root is logged; a failed change into the folder fills
        ' Meldung without writing it.
        If currentremotedir <> FTPPfad Then
            Dim success As Boolean = ChilkatFTP.ChangeRemoteDir("/")
            If Not success Then
                Meldung = "---Ein Fehler ist aufgetreten bei GetFileSize und dem Versuch auf den Home-Ordner zu wechseln:" & ChilkatFTP.LastErrorText
                If Not IsNothing(Protokoll) Then
                    Protokoll.WriteErrorEntry(Meldung)
                End If
                fehler = True
            Else
                success = ChilkatFTP.ChangeRemoteDir(FTPPfad)

                If Not success Then
                    Meldung = "---Ein Fehler ist aufgetreten bei GetFileSize und dem Versuch auf den " & FTPPfad & " Ordner zu wechseln:" & ChilkatFTP.LastErrorText
                    fehler = True
                End If
            End If
        End If


        If fehler Then
            ChilkatFTP_GetFileSize = -1 ' Datei nicht gefunden, da Ordner nicht vorhanden
            ChilkatFTP_EXECUTE = False
            Exit Function
        End If

        ' GetSizeByName Gibt den Wert -1 zurück, wenn die Datei nicht existiert.
        ChilkatFTP_GetFileSize = ChilkatFTP.GetSizeByName(FTPDateiname)
        ChilkatFTP_EXECUTE = False

    End Function


    ''' <summary>
    ''' Collects one Chilkat_FTPDatei_struktur per entry of a remote folder, where an empty path
    ''' means the root. Every failure returns the empty list created first, never Nothing. This
    ''' helper does not wait on ChilkatFTP_EXECUTE.
    ''' </summary>
    Public Function ChilkatFTP_GetDirList(FTPPfadname As String) As List(Of Chilkat_FTPDatei_struktur)

        Dim Dircount As Integer
        Dim count As Integer
        Dim success As Boolean
        ChilkatFTP_GetDirList = New List(Of Chilkat_FTPDatei_struktur)
        ChilkatFTP_GetDirList.Clear()

        Dim myChilkatFTP_DirList_Item As Chilkat_FTPDatei_struktur = Nothing

        Dim myChilkatFTP_DirList As New List(Of Chilkat_FTPDatei_struktur)

        Dim currentremotedir As String = ""

        If FTPPfadname.Trim = "" Then
            FTPPfadname = "/"
        End If

        ' An error here leaves the directory empty, which forces the root-and-enter sequence
        ' below.
        Try
            currentremotedir = ChilkatFTP.GetCurrentRemoteDir
        Catch ex As Exception

        End Try

        If currentremotedir <> FTPPfadname Then
            success = ChilkatFTP.ChangeRemoteDir("/")
            If Not success Then
                Meldung = "---Ein Fehler ist aufgetreten bei ChilkatFTP_GetDirList und dem Versuch auf den Home-Ordner zu wechseln:" & ChilkatFTP.LastErrorText
                If Not IsNothing(Protokoll) Then
                    Protokoll.WriteErrorEntry(Meldung)
                End If
                Exit Function
            End If

            success = ChilkatFTP.ChangeRemoteDir(FTPPfadname)


            If Not success Then
                Meldung = "---Ein Fehler ist aufgetreten bei ChilkatFTP_GetDirList und dem Versuch auf den " & FTPPfadname & " Ordner zu wechseln:" & ChilkatFTP.LastErrorText
                If Not IsNothing(Protokoll) Then
                    Protokoll.WriteErrorEntry(Meldung)
                End If
                Exit Function
            End If
        End If


        ' GetDirCount lists the current remote directory. A negative count is a listing error,
        ' logged with LastErrorText, after which the empty list is returned.
        Dircount = ChilkatFTP.GetDirCount()
        If IsNothing(Dircount) Then
            ' Fehlermeldung unter LastErrorText

            Try
                If Not IsNothing(Protokoll) Then
                    Protokoll.WriteErrorEntry(ChilkatFTP.LastErrorText)
                End If
            Catch
            End Try
        ElseIf Dircount < 0 Then
            If Not IsNothing(Protokoll) Then
                Protokoll.WriteErrorEntry(ChilkatFTP.LastErrorText)
            End If
        Else
            myChilkatFTP_DirList.Clear()
            If Dircount > 0 Then
                For count = 0 To Dircount - 1
                    ' The same item variable is refilled for each entry before it is added.
                    ' FullFileName joins with "/", so under the root "/" an entry foto.jpg becomes
                    ' "//foto.jpg".
                    myChilkatFTP_DirList_Item.Pathname = FTPPfadname
                    myChilkatFTP_DirList_Item.FullFileName = FTPPfadname & "/" & ChilkatFTP.GetFilename(count)
                    myChilkatFTP_DirList_Item.Filename = ChilkatFTP.GetFilename(count)
                    If ChilkatFTP.GetIsDirectory(count) Then
                        myChilkatFTP_DirList_Item.IsDirectory = True
                    Else
                        myChilkatFTP_DirList_Item.IsDirectory = False
                    End If
                    myChilkatFTP_DirList_Item.Permissions = ChilkatFTP.GetPermissions(count)
                    myChilkatFTP_DirList_Item.LastWriteTime = ChilkatFTP.GetLastModifiedTime(count)
                    myChilkatFTP_DirList_Item.FileLength = ChilkatFTP.GetSize(count)


                    ' Contains skips an entry equal to one already in the list.
                    If Not myChilkatFTP_DirList.Contains(myChilkatFTP_DirList_Item) Then
                        myChilkatFTP_DirList.Add(myChilkatFTP_DirList_Item)

                    End If
                Next
            End If
            Return myChilkatFTP_DirList


        End If
    End Function


    ''' <summary>
    ''' Returns the full paths of the entries under Pfadname and descends into subfolders when
    ''' Rekursiv is True, so a directory appears before its contents. A failed first change returns
    ''' the empty list. It does not take ChilkatFTP_EXECUTE.
    ''' </summary>
    Public Function ChilkatFTP_GetFileAndDirList(Pfadname As String, Optional Rekursiv As Boolean = False) As List(Of String)
        ChilkatFTP_GetFileAndDirList = New List(Of String)

        ChilkatFTP_GetFileAndDirList.Clear()
        Dim count As Integer

        If Pfadname.Trim = "" Then
            Pfadname = "/"
        End If
        Dim success As Boolean = ChilkatFTP.ChangeRemoteDir(Pfadname)
        If Not success Then
            ' Fehler z.B. Keine Remote-Connection mehr!
            If Not IsNothing(Protokoll) Then
                Protokoll.WriteErrorEntry("---ChilkatFTP_GetFileAndDirList:" & ChilkatFTP.LastErrorText)
            End If
            Exit Function
        End If
        Dim Dircount As Integer = ChilkatFTP.GetDirCount()

        If IsNothing(Dircount) Then
            ' Fehlermeldung unter LastErrorText
            Try
                If Not IsNothing(Protokoll) Then
                    Protokoll.WriteErrorEntry(ChilkatFTP.LastErrorText)
                End If
            Catch
            End Try
        ElseIf Dircount < 0 Then
            If Not IsNothing(Protokoll) Then
                Protokoll.WriteErrorEntry(ChilkatFTP.LastErrorText)
            End If
        ElseIf Dircount > 0 Then
            For count = 0 To Dircount - 1
                ' Re-entered before each entry because the recursive call below moves the remote
                ' directory, while GetFilename(count) and GetIsDirectory(count) read the listing
                ' of the current directory.
                success = ChilkatFTP.ChangeRemoteDir(Pfadname)
                If Not success Then
                    ' Fehler z.B. Keine Remote-Connection mehr!
                    If Not IsNothing(Protokoll) Then
                        Protokoll.WriteErrorEntry("---ChilkatFTP_GetFileAndDirList:" & ChilkatFTP.LastErrorText)
                    End If
                    Exit For
                End If
                ' This Contains check only guards entries added at this level; the results merged
                ' by AddRange are not checked.
                If Not ChilkatFTP_GetFileAndDirList.Contains(Pfadname & "/" & ChilkatFTP.GetFilename(count)) Then
                    ChilkatFTP_GetFileAndDirList.Add(Pfadname & "/" & ChilkatFTP.GetFilename(count))
                End If
                If ChilkatFTP.GetIsDirectory(count) Then

                    ' For "/daten" with a subfolder "a" holding "x.txt", the list gets "/daten/a"
                    ' and then "/daten/a/x.txt". "." and ".." are excluded so the recursion does
                    ' not revisit the same or a parent folder.
                    If Rekursiv And ChilkatFTP.GetFilename(count) <> ".." And ChilkatFTP.GetFilename(count) <> "." Then
                        ChilkatFTP_GetFileAndDirList.AddRange(ChilkatFTP_GetFileAndDirList(Pfadname & "/" & ChilkatFTP.GetFilename(count), True))

                    End If

                End If
            Next
        End If

    End Function


    ''' <summary>
    ''' Returns the bare names, not the paths, of directory entries in Pfadname, skipping ".." and
    ''' duplicates, while holding the EXECUTE flag. A failed directory change yields an empty list.
    ''' </summary>
    Public Function ChilKatFTP_GetSubDirsList(Pfadname As String) As List(Of String)
        Dim count As Integer

        Dim success As Boolean

        ChilKatFTP_GetSubDirsList = New List(Of String)
        ChilKatFTP_GetSubDirsList.Clear()


        If Pfadname.Trim = "" Then
            Pfadname = "/"
        End If
        count = 0
        While ChilkatFTP_EXECUTE And count < 500
            Threading.Thread.Sleep(10)
            count += 1
        End While

        ChilkatFTP_EXECUTE = True
        success = ChilkatFTP.ChangeRemoteDir(Pfadname)
        If Not success Then
            ' Fehler z.B. Keine Remote-Connection mehr!
            If Not IsNothing(Protokoll) Then
                Protokoll.WriteErrorEntry("---Chilkat_GetDirList:" & ChilkatFTP.LastErrorText)
            End If
            ChilkatFTP_EXECUTE = False
            Exit Function
        End If
        Dim Dircount As Integer = ChilkatFTP.GetDirCount()

        If IsNothing(Dircount) Then
            ' Fehlermeldung unter LastErrorText
            Try
                If Not IsNothing(Protokoll) Then
                    Protokoll.WriteErrorEntry(ChilkatFTP.LastErrorText)
                End If
            Catch
            End Try
        ElseIf Dircount < 0 Then
            If Not IsNothing(Protokoll) Then
                Protokoll.WriteErrorEntry(ChilkatFTP.LastErrorText)
            End If
        ElseIf Dircount > 0 Then
            For count = 0 To Dircount - 1
                If ChilkatFTP.GetIsDirectory(count) Then
                    ' Only ".." is filtered here, so a "." entry reported as a directory is kept.
                    If ChilkatFTP.GetFilename(count) <> ".." Then

                        If Not ChilKatFTP_GetSubDirsList.Contains(ChilkatFTP.GetFilename(count)) Then

                            ChilKatFTP_GetSubDirsList.Add(ChilkatFTP.GetFilename(count))
                        End If
                    End If
                End If
            Next
        End If
        ChilkatFTP_EXECUTE = False
    End Function


    ''' <summary>
    ''' Returns at once while the current instance is already unlocked. Otherwise it disconnects and
    ''' disposes the old object, creates and unlocks a new Ftp2, and enables events with a 100 ms
    ''' heartbeat so the percent, rate and abort-check handlers fire during transfers.
    ''' </summary>
    Public Function ChilkatFTP_Unlock_and_initialize() As Boolean
        If ChilKatFTP_Unlocked And Not IsNothing(ChilkatFTP) Then
            Return True
        End If
        ChilKatFTP_Unlocked = False
        Dim success As Boolean
        ' Errors from disconnecting or disposing the old object are ignored so initialisation
        ' always continues.
        Try
            If Not IsNothing(ChilkatFTP) Then
                ChilkatFTP.Disconnect()
                ChilkatFTP.Dispose()
                ChilkatFTP = Nothing
            End If
        Catch ex As Exception
        End Try
        ChilkatFTP = New Chilkat.Ftp2
        success = ChilkatFTP.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")
        ' On failure the new, still locked instance stays in the field and the flag stays False,
        ' so the next call tries again.
        If Not success Then
            If Not IsNothing(Protokoll) Then
                Protokoll.WriteErrorEntry("---Fehler beim Initialisieren des Chilkat FTP Moduls: " & ChilkatFTP.LastErrorText)
            End If
            Return False
        End If
        ChilkatFTP.EnableEvents = True
        ChilkatFTP.HeartbeatMs = 100

        ChilKatFTP_Unlocked = True
        Return True
    End Function

    ''' <summary>
    ''' Same replace-and-unlock sequence as the FTP initialiser, applied to the SFTP object.
    ''' </summary>
    Public Function ChilkatSFTP_Unlock_and_initialize() As Boolean
        If ChilkatSFTP_Unlocked And Not IsNothing(ChilkatSFTP) Then
            Return True
        End If
        ChilkatSFTP_Unlocked = False
        Dim success As Boolean
        Try
            If Not IsNothing(ChilkatSFTP) Then
                ChilkatSFTP.Disconnect()
                ChilkatSFTP.Dispose()
                ChilkatSFTP = Nothing
            End If
        Catch ex As Exception
        End Try
        ChilkatSFTP = New Chilkat.SFtp
        success = ChilkatSFTP.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")
        If Not success Then
            If Not IsNothing(Protokoll) Then
                Protokoll.WriteErrorEntry("---Fehler beim Initialisieren des Chilkat SFTP Moduls: " & ChilkatSFTP.LastErrorText)
            End If
            Return False
        End If
        ChilkatSFTP.EnableEvents = True
        ChilkatSFTP.HeartbeatMs = 100

        ChilkatSFTP_Unlocked = True
        Return True
    End Function
    '---------------------------------------------------------------------------------
    ' FTP nach Funktionsmuster wie in Ftp_utility_demo erstellt. (ENDE) ----------
    '---------------------------------------------------------------------------------

    Public Function ChilkatHTTP_Unlock_and_initialize() As Boolean
        ' Same pattern as the FTP initialiser, except that the old HTTP object is only disposed,
        ' not disconnected.
        If ChilKatHTTP_Unlocked And Not IsNothing(ChilKatHTTP) Then
            Return True
        End If
        ChilKatHTTP_Unlocked = False
        Dim success As Boolean
        Try
            If Not IsNothing(ChilKatHTTP) Then
                ChilKatHTTP.Dispose()
                ChilKatHTTP = Nothing
            End If
        Catch ex As Exception

        End Try
        ChilKatHTTP = New Chilkat.Http
        success = ChilKatHTTP.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")
        If Not success Then
            If Not IsNothing(Protokoll) Then
                Protokoll.WriteErrorEntry("---Fehler beim Initialisieren des Chilkat HTTP Moduls: " & ChilKatHTTP.LastErrorText)
            End If
            Return False
        End If
        ChilKatHTTP.EnableEvents = True
        ChilKatHTTP.HeartbeatMs = 100

        ChilKatHTTP_Unlocked = True
        Return True
    End Function

#End Region

#Region "Chilkat SSH Tunnel"

    ''' <summary>
    ''' Shuts the tunnel down in a fixed order: stop accepting clients (waiting for its threads),
    ''' disconnect existing clients, close the tunnel, then dispose. The first failing step ends the
    ''' sequence and its LastErrorText is returned. Only full success sets the field to Nothing and
    ''' returns an empty string.
    ''' </summary>
    Public Function ChilkatSSHTunnel_Verbindung_Trennen() As String

        Dim myErrorText As String = ""
        If IsNothing(ChilKatSSHTunnel) Then
            myErrorText = ""
        Else
            Dim success As Boolean
            Dim AufThreadsWarten As Boolean = True
            Try
                success = ChilKatSSHTunnel.StopAccepting(AufThreadsWarten)
            Catch ex As Exception
                success = False
            End Try


            If Not success Then
                Try

                    myErrorText = ChilKatSSHTunnel.LastErrorText
                Catch ex As Exception
                    myErrorText = ""
                End Try

            Else
                ' Called with False, and unlike the other two steps it is not wrapped in Try.
                success = ChilKatSSHTunnel.DisconnectAllClients(False)
                If Not success Then
                    Try

                        myErrorText = ChilKatSSHTunnel.LastErrorText
                    Catch ex As Exception
                        myErrorText = ""
                    End Try

                Else
                    Try
                        success = ChilKatSSHTunnel.CloseTunnel(AufThreadsWarten)
                    Catch ex As Exception
                        success = False
                    End Try


                    If Not success Then
                        Try
                            myErrorText = ChilKatSSHTunnel.LastErrorText
                        Catch ex As Exception
                            myErrorText = ""
                        End Try
                    Else
                        ChilKatSSHTunnel.Dispose()
                        ' Leaving Nothing here makes ChilkatSSHTunnel_Verbindung_Aufbauen create
                        ' and unlock a new instance on its next call.
                        ChilKatSSHTunnel = Nothing
                    End If

                End If
            End If
        End If
        Return myErrorText
    End Function

    ''' <summary>
    ''' Connects to the SSH host, authenticates with the password, then listens on the local port
    ''' and forwards connections to DestHostname:DestPort. Returns an empty string only when
    ''' BeginAccepting succeeds, otherwise a message built around LastErrorText. Protokoll must be
    ''' set, since it is used here without a Nothing check.
    ''' </summary>
    Public Function ChilkatSSHTunnel_Verbindung_Aufbauen(ResetVerbindung As Boolean, SSHTunneldaten As Chilkat_SSHTunnel_Struktur) As String
        Dim myErrorText As String = ""
        If ResetVerbindung Then
            Protokoll.WriteEntry("SSH Verbindung wird zunächst getrennt.", 10)
            ChilkatSSHTunnel_Verbindung_Trennen()
        End If
        Dim success As Boolean
        ' A new instance is created only when the previous one was released, for example after a
        ' complete ChilkatSSHTunnel_Verbindung_Trennen.
        If IsNothing(ChilKatSSHTunnel) Then
            ChilKatSSHTunnel = New Chilkat.SshTunnel
            success = ChilKatSSHTunnel.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")
            If Not success Then
                myErrorText = "Fehler beim Entsperren des Chilkat-Moduls: " & vbNewLine & ChilKatSSHTunnel.LastErrorText
                Return myErrorText
            Else
                Protokoll.WriteEntryProcedure("ChilkatSSH wurde erfolgreich entsperrt.", 10)
            End If
        End If


        ' Connect gives up after 5000 ms; verbose Chilkat logging is switched on only at log level
        ' 10.
        ChilKatSSHTunnel.ConnectTimeoutMs = 5000
        If Protokoll_Protokollierstufe = 10 Then
            ChilKatSSHTunnel.VerboseLogging = True
            Protokoll.WriteEntryProcedure("Verbose Modus beim SSH Zugriff eingeschaltet", 999)
        End If
        success = ChilKatSSHTunnel.Connect(SSHTunneldaten.SSHTunnelHost, SSHTunneldaten.SSHTunnelPort)
        If Not success Then
            'Wenn Anmeldung an Tunnel selbst schon scheitert 


            myErrorText = ChilKatSSHTunnel.LastErrorText
            ' Known Chilkat error phrases get a readable explanation with host and port in front
            ' of them; unmatched errors are returned as the raw LastErrorText.
            If myErrorText.Contains("Connection attempt failed") Then
                Meldung = Now.ToString & vbNewLine
                Meldung &= "Falsche SSH Tunnel-IP Adresse / falscher Host / falsche SSH Port-Nummer ??" & vbNewLine
                Meldung &= "SSH Hostadresse: " & SSHTunneldaten.SSHTunnelHost & vbNewLine
                Meldung &= "SSH Tunnelport: " & SSHTunneldaten.SSHTunnelPort & vbNewLine
                Meldung &= myErrorText
                myErrorText = Meldung
            End If
            If myErrorText.Contains("timeout waiting for connect") Then
                Meldung = Now.ToString & vbNewLine
                Meldung &= "SSH Tunnel Fehler !" & vbNewLine
                Meldung &= "Der Zielserver kann offensichtlich gar nicht erreicht werden." & vbNewLine
                Meldung &= "Host: " & SSHTunneldaten.SSHTunnelHost & vbNewLine & vbNewLine
                Meldung &= myErrorText
                myErrorText = Meldung
            End If

        Else
            ' Only a "password error" text gets the extended message, and the password itself is
            ' never included in it.
            success = ChilKatSSHTunnel.AuthenticatePw(SSHTunneldaten.SSHTunnelUsername, SSHTunneldaten.SSHTunnelPassword)
            If Not success Then
                ' Wenn Anmeldung an Tunnel scheitert (Benutzer, Kennwort)

                myErrorText = ChilKatSSHTunnel.LastErrorText
                If myErrorText.Contains("password error") Then
                    Meldung = Now.ToString & vbNewLine
                    Meldung &= "SSH Tunnel Fehler !" & vbNewLine
                    Meldung &= "Benutzername oder Kennwort falsch!" & vbNewLine
                    Meldung &= "Benutzername: " & SSHTunneldaten.SSHTunnelUsername & vbNewLine
                    Meldung &= "Kennwort: <wird hier nicht angezeigt!>" & vbNewLine
                    Meldung &= myErrorText
                    myErrorText = Meldung
                End If

            Else
                ' SSH Tunnelverbindung konnte hergestellt werden - wenn Portangabe passt

                ChilKatSSHTunnel.DestPort = SSHTunneldaten.SSHTunnelRemotePort
                ' The forwarding target comes from SSHTunnelRemotePort and SSHTunnelListenIP and
                ' is set before BeginAccepting opens SSHTunnelLocalPort.
                ChilKatSSHTunnel.DestHostname = SSHTunneldaten.SSHTunnelListenIP
                success = ChilKatSSHTunnel.BeginAccepting(SSHTunneldaten.SSHTunnelLocalPort)
                If Not success Then
                    ' Wenn Portzuordnung scheitert (sollte ja offen sein, Antwort von lokal und vom Remoteport):
                    myErrorText = Now.ToString & vbNewLine
                    myErrorText &= "Fehler beim Herstellen der SSH Tunnelverbindung." & vbNewLine
                    myErrorText &= "SSH Benutzername und SSH Kennwort - sollten passen - die Authentifizierung hat geklappt. Es scheitert an der ListenIP oder dem RemotePort." & vbNewLine
                    myErrorText &= "SSH Tunnel RemotePort: " & SSHTunneldaten.SSHTunnelRemotePort.ToString & vbNewLine
                    myErrorText &= "SSH Tunnel Listen IP:" & SSHTunneldaten.SSHTunnelListenIP & vbNewLine
                    myErrorText &= "SSH Benutzername: " & SSHTunneldaten.SSHTunnelUsername & vbNewLine
                    myErrorText &= "SSHKennwort: <wird hier nicht angezeigt!>" & vbNewLine

                    ' A "failed to start the background" error is reported as the local port
                    ' already being in use.
                    If ChilKatSSHTunnel.LastErrorText.ToLower.Contains("failed to start the background") Then
                        myErrorText &= "Es scheint so, dass der lokal zu verwendene Port bereits in Verwendung ist!" & vbNewLine
                    End If
                    Try
                        myErrorText &= ChilKatSSHTunnel.LastErrorText
                    Catch ex As Exception

                    End Try

                Else
                    ' SSH Tunnel wurde erfolgreich errichtet

                End If
            End If
        End If
        Return myErrorText
    End Function
#End Region

#Region "Chilkat Zip"

    Public ChilkatZIP_Unlocked As Boolean = False

    ''' <summary>
    ''' Reused for every zip and unzip call; ChilkatZIP_Unlock_and_initialize may replace it before
    ''' each use.
    ''' </summary>
    Public WithEvents ChilkatZIP As New Chilkat.Zip
    ''' <summary>
    ''' Creates a new archive containing one file or folder, optionally password protected. Returns
    ''' True only after WriteZipAndClose succeeds. Each failing step leaves its message in Meldung,
    ''' which is logged once at level 999 before False is returned.
    ''' </summary>
    Public Function ChilkatZIP_ZipFile(Sourcefile As String, DestinationZipfile As String, Optional pass As String = "") As Boolean
        ChilkatZIP_Unlock_and_initialize()
        Dim success As Boolean = ChilkatZIP.NewZip(DestinationZipfile)

        If Not success Then
            Meldung = "Fehler beim Versuch die Zip Datei: " & DestinationZipfile & " zu erstellen:" & vbNewLine
            Meldung &= ChilkatZIP.LastErrorText

        Else
            ' An empty pass switches password protection off for this archive.
            If pass <> "" Then
                'Kennwortgeschützt öffnen

                ChilkatZIP.SetPassword(pass)
                ChilkatZIP.PasswordProtect = True
            Else
                ChilkatZIP.PasswordProtect = False
            End If

            success = ChilkatZIP.AppendOneFileOrDir(Sourcefile, False)
            If Not success Then
                Meldung = "Fehler beim Versuch die Zip Datei: " & DestinationZipfile & " zu erstellen:" & vbNewLine
                Meldung &= ChilkatZIP.LastErrorText

            Else
                success = ChilkatZIP.WriteZipAndClose()
                If Not success Then

                    Meldung = "Fehler beim Versuch die Zip Datei: " & DestinationZipfile & " zu erstellen:" & vbNewLine
                    Meldung &= ChilkatZIP.LastErrorText
                Else
                    Return True
                End If
            End If


        End If
        If Not IsNothing(Protokoll) Then
            Protokoll.WriteEntry(Meldung, 999)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Opens an archive and extracts it into DestinationDirectory, using pass as the decryption
    ''' password when it is not empty. Returns False, with a log entry, when opening fails or Unzip
    ''' returns a negative count.
    ''' </summary>
    Public Function ChilkatZIP_UnzipFile(SourceZipFile As String, DestinationDirectory As String, Optional pass As String = "") As Boolean
        'Erwartet SourceOrdner und Ziel-Ordner als Ziel ...
        ChilkatZIP_Unlock_and_initialize()

        Dim success As Boolean = ChilkatZIP.OpenZip(SourceZipFile)
        If Not success Then
            Meldung = "Fehler beim Versuch die Zip Datei: " & SourceZipFile & " zu öffnen:" & vbNewLine
            Meldung &= ChilkatZIP.LastErrorText
            If Not IsNothing(Protokoll) Then
                Protokoll.WriteEntry(Meldung, 999)
            End If
            Return False


        End If
        If pass <> "" Then
            'Kennwortgeschützt öffnen
            ChilkatZIP.DecryptPassword = pass

        End If
        ' Unzip returns the number of files extracted, or a negative value on error.
        Dim file_saved As Integer = ChilkatZIP.Unzip(DestinationDirectory)
        ' Closed before the result is checked, so the archive is released on both paths.
        ChilkatZIP.CloseZip()
        If file_saved < 0 Then
            Meldung = "Es hab ein Fehler beim Versuch die Datei: " & SourceZipFile & " in den Ordner: " & DestinationDirectory & " zu entpacken:" & vbNewLine
            Meldung &= ChilkatZIP.LastErrorText

            If Not IsNothing(Protokoll) Then
                Protokoll.WriteEntry(Meldung, 999)
            End If
            Return False
        End If
        ' On success this text is left in Meldung but not logged.
        Meldung = "Daten erfolgreich entpackt"

        Return True

    End Function

    ''' <summary>
    ''' Same unlock-once pattern as the FTP initialiser; the Zip object gets events enabled but no
    ''' heartbeat setting.
    ''' </summary>
    Public Function ChilkatZIP_Unlock_and_initialize() As Boolean
        If ChilkatZIP_Unlocked And Not IsNothing(ChilkatZIP) Then
            Return True
        End If
        ChilkatZIP_Unlocked = False
        Dim success As Boolean
        Try
            If Not IsNothing(ChilkatZIP) Then
                ChilkatZIP.Dispose()
                ChilkatZIP = Nothing
            End If
        Catch ex As Exception
        End Try
        ChilkatZIP = New Chilkat.Zip
        success = ChilkatZIP.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")
        If Not success Then
            If Not IsNothing(Protokoll) Then
                Protokoll.WriteErrorEntry("---Fehler beim Initialisieren des Chilkat Zip Moduls: " & ChilkatZIP.LastErrorText)
            End If
            Return False
        End If
        ChilkatZIP.EnableEvents = True

        ChilkatZIP_Unlocked = True
        Return True
    End Function

#End Region

#Region "Chilkat REST"
    Public ChilkatRest_Unlocked As Boolean = False
    ''' <summary>
    ''' Not unlocked in this module; ChilkatGLOB_Unlock_and_initialize unlocks it through
    ''' UnlockBundle.
    ''' </summary>
    Public WithEvents ChilkatRest As New Chilkat.Rest
    ''' <summary>
    ''' Image passed along with every percent update to MediaQueueFormularupdate.
    ''' </summary>
    Public ChilkatRest_IMGStream As Drawing.Image
    Public WithEvents ChilkatJSON As New Chilkat.JsonObject


    ''' <summary>
    ''' Always returns False after a message box, pointing callers to
    ''' ChilkatGLOB_Unlock_and_initialize.
    ''' </summary>
    Public Function ChilkatREST_Unlock_and_initialize() As Boolean
        ' Unlock de Chilkat Rest ist kritisch
        MessageBox.Show("ChilkatRest kann nicht unlocked werden - ChilkatGlob_Unlock_and_initialize verwenden!")
        Return False


    End Function

    ''' <summary>
    ''' Forwards progress to the media queue window only while MediaQueueFormular exists.
    ''' </summary>
    Private Sub Chilkatrest_OnPercentDone(sender As Object, args As Chilkat.PercentDoneEventArgs) Handles ChilkatRest.OnPercentDone
        If IsNothing(MediaQueueFormular) Then Exit Sub
        MediaQueueFormularupdate(ChilkatRest_IMGStream, args.PercentDone)

    End Sub


    ''' <summary>
    ''' Unlocks the whole Chilkat bundle through a Global object, using the same replace-and-unlock
    ''' pattern as the other initialisers; the flag is set only on success.
    ''' </summary>
    Public Function ChilkatGLOB_Unlock_and_initialize() As Boolean
        If ChilKatGlob_Unlocked And Not IsNothing(ChilkatGlob) Then
            Return True
        End If
        ChilKatGlob_Unlocked = False
        Dim success As Boolean
        Try
            If Not IsNothing(ChilkatGlob) Then
                ChilkatGlob.Dispose()
                ChilkatGlob = Nothing
            End If
        Catch ex As Exception
        End Try
        ChilkatGlob = New Chilkat.Global
        success = ChilkatGlob.UnlockBundle("YOUR_CHILKAT_UNLOCK_CODE")
        If Not success Then
            If Not IsNothing(Protokoll) Then
                Protokoll.WriteErrorEntry("---Fehler beim Initialisieren des Chilkat Global Moduls: " & ChilkatGlob.LastErrorText)
            End If
            Return False
        End If

        ChilKatGlob_Unlocked = True
        Return True
    End Function

#End Region

#Region "Chilkat IMAP"

    Public WithEvents ChilkatIMAP As New Chilkat.Imap

#End Region

    ''' <summary>
    ''' -1 means not yet placed: the begin-transfer handlers compute a default position once and
    ''' keep it here for later transfers.
    ''' </summary>
    Public FrmChilkatLocationTop As Integer = -1
    Public FrmChilkatLocationLeft As Integer = -1

End Module
