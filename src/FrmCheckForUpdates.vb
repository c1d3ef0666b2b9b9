''' <summary>
''' Checks a web server for newer beta or full program versions and shows what changed, with
''' everything done in the Load handler. The handler reads the shared Updatecheck settings, asks
''' CheckForUpdate about each enabled channel, downloads the change text, splits a leading download
''' URL off it and trims old entries. Silent mode closes the form with Yes or No without showing it.
''' Otherwise the form shows the text and a clickable download link, and OK returns Yes. Updatecheck
''' must be filled in before the form loads, as UpdatesSuchen does.
''' </summary>
Public Class FrmCheckforUpdates

    Private Sub FrmCheckforUpdates_Load(sender As Object, e As EventArgs) Handles Me.Load
        txtChange.Text = ""
        Dim sChange As String = ""
        Dim bNewversion As Boolean = False
        Dim bOk = False
        Dim sDownloadlink = ""

        ' The wait cursor is reset on every exit path, either at the early exit below or at Ende.
        Cursor.Current = Cursors.WaitCursor
        ChilkatHTTP_Unlock_and_initialize()

        ' With no channel enabled the form closes with No before any request is made.
        If Updatecheck.CheckforBeta = False And Updatecheck.CheckforFull = False Then
            Cursor.Current = Cursors.Default
            Me.DialogResult = DialogResult.No
            Me.Close()
            Exit Sub
        End If


        If (Updatecheck.CheckforBeta = True) Then
            If (StringNOTDBNull(Updatecheck.URL_PHP_BETA, "") <> "") Then
                ' CheckForUpdate also returns False when the request fails or returns Nothing, so
                ' a network error is reported here as "no new beta".
                If CheckForUpdate(Updatecheck.URL_PHP_BETA, Updatecheck.CurrentBETAVersion) = False Then
                    sChange = "Keine neue BETA Version vorhanden."
                Else
                    Try
                        sChange = ChilKatHTTP.QuickGetStr(Updatecheck.ChangeURLPath)
                    Catch ex As Exception
                        Meldung = "Die Datei mit den aktuellen Versionsänderungen kann nicht geladen werden." & vbCrLf
                        Meldung = Meldung & ex.Message
                        Protokoll.WriteEntry("frmCheckForUpdates: " & Meldung, 999)
                        txtChange.Text = Meldung
                        GoTo Ende
                    End Try
                    If IsNothing(sChange) Then
                        Meldung = "Fehler beim Versuch die URL abzurufen: " & Updatecheck.ChangeURLPath
                        Protokoll.WriteErrorEntry("frmCheckForUpdates: " & Meldung)
                        txtChange.Text = Meldung
                        GoTo Ende
                    End If
                    ' Marks a beta as found, so the full-version branch keeps this change text
                    ' instead of loading it again, and Silent mode returns Yes.
                    bNewversion = True
                End If
            End If
        End If


        If (Updatecheck.CheckforFull = True) Then
            If (StringNOTDBNull(Updatecheck.URL_PHP_FULL, "") <> "") Then
                If CheckForUpdate(Updatecheck.URL_PHP_FULL, Updatecheck.CurrentFullVersion) = False Then
                    ' The "no new version" note is added only when the beta check found nothing,
                    ' so it cannot contradict a found beta.
                    If bNewversion = False Then
                        Meldung = "Keine neue Programmversion vorhanden."
                        If sChange.Length > 0 Then sChange = sChange & vbCrLf
                        sChange = sChange & Meldung
                    End If
                Else
                    If bNewversion = False Then
                        Try
                            sChange = ChilKatHTTP.QuickGetStr(Updatecheck.ChangeURLPath)
                        Catch ex As Exception
                            Meldung = "Die Datei mit den aktuellen Versionsänderungen kann nicht geladen werden." & vbCrLf
                            Meldung = Meldung & ex.Message
                            Protokoll.WriteEntry("frmCheckForUpdates: " & Meldung, 999)
                            txtChange.Text = Meldung
                            GoTo Ende
                        End Try
                        If IsNothing(sChange) Then
                            Meldung = "Die Datei mit den aktuellen Versionsänderungen kann nicht geladen werden." & vbCrLf
                            Meldung = Meldung & Updatecheck.ChangeURLPath
                            Protokoll.WriteEntry("frmCheckForUpdates: " & Meldung, 999)
                            txtChange.Text = Meldung
                            GoTo Ende
                        End If
                    End If
                    ' Marks a full version as found, for the header text and the Silent result.
                    bOk = True
                End If
            Else
                ' The full check is enabled but has no script URL, so no version is queried and
                ' only the change text is loaded.
                Try
                    sChange = ChilKatHTTP.QuickGetStr(Updatecheck.ChangeURLPath)
                Catch ex As Exception
                    Meldung = "Die Datei mit den aktuellen Versionsänderungen kann nicht geladen werden." & vbCrLf
                    Meldung = Meldung & ex.Message
                    Protokoll.WriteEntry("frmCheckForUpdates: " & Meldung, 999)
                    txtChange.Text = Meldung
                    GoTo Ende
                End Try
                If IsNothing(sChange) Then
                    Meldung = "Die Datei mit den aktuellen Versionsänderungen kann nicht geladen werden." & vbCrLf
                    Meldung = Meldung & Updatecheck.ChangeURLPath
                    Protokoll.WriteEntry("frmCheckForUpdates: " & Meldung, 999)
                    txtChange.Text = Meldung
                    GoTo Ende
                End If
            End If

        End If


        If IsNothing(sChange) Then
            If IsIde() Then Stop
            sChange = ""
        End If

        ' If the change text starts with an http or https URL, its first line is taken as the
        ' download link and the rest as the change list.
        If sChange.Length > 0 Then
            If sChange.ToUpper.StartsWith("HTTP://") Or sChange.ToUpper.StartsWith("HTTPS://") Then
                If InStr(sChange, vbCr) > 0 Then
                    Try
                        sDownloadlink = Strings.Left(sChange, InStr(sChange, vbCr) - 1)
                        If Strings.Left(sDownloadlink, 1) <> "h" And Strings.Left(sDownloadlink, 1) <> "H" And sDownloadlink.Length > 1 Then sDownloadlink = Mid(sDownloadlink, 2)
                        sChange = Mid(sChange, InStr(sChange, vbCr) + 1)
                        ' The split is made at CR, so the LF of a CRLF pair is dropped here.
                        If sChange.StartsWith(vbLf) Then sChange = Mid(sChange, 2)
                    Catch ex As Exception

                    End Try
                End If
            End If


            ' Entries for the current version and older ones start at the "V:" marker. For
            ' example, with version 512 and text "V:513 new" CRLF "V:512 old", the marker is at
            ' position 12, and Left(…, 11) keeps only "V:513 new" CRLF.
            If InStr(sChange, "V:" & Updatecheck.CurrentFullVersion.ToString) > 0 Then
                If Updatecheck.CheckforBeta = False Then sChange = Strings.Left(sChange, InStr(sChange, "V:" & Updatecheck.CurrentFullVersion.ToString) - 1)
                If bNewversion = True Or bOk = True Then sChange = "Eine neue Programmversion wurde gefunden." & vbCrLf & "--------------------------------------" & vbCrLf & sChange
                Try
                    ' If the marker was already cut off above, InStr gives 0 and Left gets −2,
                    ' which throws. The empty Catch then keeps the text as it is, so this cut only
                    ' takes effect when the beta check left the marker in place.
                    sChange = Strings.Left(sChange, InStr(sChange, "V:" & Updatecheck.CurrentFullVersion.ToString) - 2)
                Catch ex As Exception

                End Try
            End If

        End If

' Load failures jump here, with txtChange already holding the error text.
Ende:
        Cursor.Current = Cursors.Default


        ' In Silent mode the form is never shown. The caller learns from the DialogResult alone
        ' whether any channel found an update.
        If Updatecheck.Silent = True Then
            If bNewversion = True Or bOk = True Then
                Me.DialogResult = DialogResult.Yes
            Else
                Me.DialogResult = DialogResult.No
            End If
            Me.Close()
            Exit Sub
        End If

        If sDownloadlink.Length > 0 Then
            llblDownloadlink.Text = sDownloadlink
            llblDownloadlink.Font = New Font(llblDownloadlink.Font.FontFamily.Name, 9)
        End If

        If IsNothing(sChange) Then
            sChange = "Es gab einen Fehler beim Versuch herauszufinden, ob es neuere Versionen gibt"
        Else
            sChange = sChange.Replace(vbLf, vbCrLf)
        End If
        ' An error message written into txtChange earlier takes priority over the change text.
        If txtChange.Text.Length = 0 Then txtChange.Text = sChange
        ShowInTaskbar = True
        WindowState = FormWindowState.Normal
        Me.Show()
        Me.BringToFront()
    End Sub

    Private Sub CmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Me.DialogResult = DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub LlblWebsite_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llblDownloadlink.LinkClicked

        Try
            ' Passing the URL to Process.Start opens it in the default browser. A failure is
            ' logged and shown, and the form stays open.
            System.Diagnostics.Process.Start(Me.llblDownloadlink.Text)
            Me.BringToFront()
        Catch ex As Exception
            Meldung = "Fehler beim Versuch die Webadresse im Standard-Browser zu öffnen." & vbCrLf
            Meldung = Meldung & ex.Message
            Protokoll.WriteEntry("frmCheckForUpdate: " & Meldung, 999)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
        End Try
    End Sub

    Private Sub FrmCheckforUpdates_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    End Sub


End Class
