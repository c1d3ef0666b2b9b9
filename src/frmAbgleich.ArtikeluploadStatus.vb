' Shows the progress and final outcome of the background worker that syncs articles, using a
' status label, a progress bar, a status grid and the log. Each progress report carries a
' BGWProgress in its UserState, and its Art field picks one of three actions: update the progress
' display, add a neutral grid message, or add a red error message. On completion,
' BGWUP_Artikel_Status becomes FERTIG only if there was no error, no cancellation and the result
' is 100; every other outcome sets ABBRUCH.
#Region "Imports"

Option Explicit On
Imports System.ComponentModel
Imports System
Imports bpac 'Brother P-Touch Active X Control
Imports PureComponents.ActionSet
Imports System.Windows.Forms
Imports FirebirdSql.Data.FirebirdClient
Imports PureComponents

#End Region

Partial Public Class frmAbgleich
    Inherits System.Windows.Forms.Form

#Region "Backgroundworker ändern Events"

    Private Sub BGWUp_Artikel_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BGWUP_Artikel.ProgressChanged
        ' Every ReportProgress call must pass a BGWProgress as its state, or this cast throws on
        ' the UI thread.
        Dim ThisBGWProgress As BGWProgress = CType(e.UserState, BGWProgress)

        Select Case ThisBGWProgress.Art

            Case BGWProgressArt.FORTSCHRITTSANZEIGE
                ' Refresh repaints the form so the label appears at once, before the long sync
                ' moves on.
                If lblSyncStatusUpload.Visible = False Then
                    lblSyncStatusUpload.Visible = True
                    Refresh()
                End If
                If ThisBGWProgress.Rekordanzahl > 0 Then
                    ' Caps the counter so the label never shows more records done than exist, e.g.
                    ' Counter 12 with Rekordanzahl 10 reads "10/10".
                    If ThisBGWProgress.Counter > ThisBGWProgress.Rekordanzahl Then ThisBGWProgress.Counter = ThisBGWProgress.Rekordanzahl
                    lblSyncStatusUpload.Text = ThisBGWProgress.Labeltext & " - " & ThisBGWProgress.Counter & "/" & ThisBGWProgress.Rekordanzahl
                Else
                    ' If Rekordanzahl is zero or less, no record count is known, so only the text
                    ' is shown.
                    lblSyncStatusUpload.Text = ThisBGWProgress.Labeltext
                End If

                ' A percentage above the bar's maximum is shown as Maximum - 1, e.g. 105 with
                ' Maximum 100 gives 99.
                If e.ProgressPercentage > PBarUpload.Maximum Then
                    PBarUpload.Value = PBarUpload.Maximum - 1
                Else
                    PBarUpload.Value = e.ProgressPercentage
                End If

            Case BGWProgressArt.DGVSTATUSMELDUNG
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, ThisBGWProgress.DGVStatusmeldung, Meldungsfarbe.neutral)
                ' The grid gets every message, but only non-empty ones reach the log.
                If ThisBGWProgress.DGVStatusmeldung <> "" Then Protokoll.WriteEntryProcedure(ThisBGWProgress.DGVStatusmeldung, 999)

            Case BGWProgressArt.FEHLER
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, ThisBGWProgress.Meldung, Meldungsfarbe.rot)
                If ThisBGWProgress.Meldung <> "" Then Protokoll.WriteErrorEntry("BGWUP_Artikel:" & ThisBGWProgress.Meldung)

        End Select

    End Sub

    Private Sub BGWUP_Artikel_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWUP_Artikel.RunWorkerCompleted
        ' This text is set for every outcome, so it does not mean success.
        lblSyncStatusUpload.Text = "Artikel bearbeitet."

        If Not e.Error Is Nothing Then
            'By occurence of an error
            Meldung = "Ein Fehler ist bei UP_Artikel aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
            ' The grid gets only the short notice, because the exception details are appended
            ' after this call.
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
            Meldung &= vbCrLf
            Meldung += "Message: " & e.Error.Message & vbCrLf
            Meldung += "Stacktrace: " & e.Error.StackTrace.ToString & vbCrLf
            Meldung += "Source: " & e.Error.Source & vbCrLf
            ' The inner exception is added only when one exists.
            If Not IsNothing(e.Error.InnerException) Then Meldung += "InnerException: " & e.Error.InnerException.ToString & vbCrLf
            Protokoll.WriteErrorEntry("BGWUP_Artikel_RunWorkerCompleted: " & Meldung)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            BGWUP_Artikel_Status = BGW_Status.ABBRUCH
        ElseIf e.Cancelled Then
            'By cancellation
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Abbruch", Meldungsfarbe.hellrot)
            Protokoll.WriteEntryProcedure("ABBRUCH", 999)
            BGWUP_Artikel_Status = BGW_Status.ABBRUCH
        Else
            'By success  
            If CInt(e.Result) = 100 Then
                Protokoll.WriteEntryProcedure("FERTIG" & vbCrLf & "--------------------------------------------", 999)
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Alle Artikel abgeglichen.", Meldungsfarbe.grün)
                BGWUP_Artikel_Status = BGW_Status.FERTIG
            Else
                Meldung = "Ein Fehler ist bei UP_Artikel aufgetreten. Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex."
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
                MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                BGWUP_Artikel_Status = BGW_Status.ABBRUCH
            End If
        End If
    End Sub


#End Region

End Class
