' Shows the progress and outcome of a background worker that syncs order shipping status, and
' turns each row's status text in the order grid into an event icon. The ProgressChanged handler
' branches on the kind of BGWProgress payload: progress updates the label and progress bar, while
' status and error messages go to the status table and the log. RunWorkerCompleted checks for an
' error, then for cancellation, then for a result of 100, and sets BGWDown_Versandstatus_Status to
' FERTIG or ABBRUCH. DGVBildanzeige finds the status and event columns by header text and sets
' icon indexes, and the grid's RowsChange event calls it for a single row.
Imports BrareNo.mdlAllgemein
Imports BrareNo.mdlAuftrag
Imports BrareNo.mdlDGV
Imports BrareNo.mdlGlobal
Imports BrareNo.mdlLL_Felder


Partial Public Class frmAbgleich
    Inherits System.Windows.Forms.Form

    Private Sub BGWDown_Versandstatus_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BGWDown_Versandstatus.ProgressChanged
        ' e.UserState is cast implicitly here, so every ReportProgress call from the worker must
        ' pass a BGWProgress object.
        Dim BGWProgress As BGWProgress = e.UserState

        Select Case BGWProgress.Art
            Case BGWProgressArt.FORTSCHRITTSANZEIGE
                ' The label is made visible and the form repainted only the first time, so it
                ' shows before its text changes.
                If lblSyncStatusBestellungen.Visible = False Then
                    lblSyncStatusBestellungen.Visible = True
                    Refresh()
                End If

                ' For Labeltext "Lade", Counter 3 and Rekordanzahl 10 the label reads "Lade -
                ' 3/10"; a count of 0 shows the label text alone.
                If BGWProgress.Rekordanzahl > 0 Then
                    lblSyncStatusBestellungen.Text = BGWProgress.Labeltext & " - " & CStr(BGWProgress.Counter) & "/" & CStr(BGWProgress.Rekordanzahl)
                Else
                    lblSyncStatusBestellungen.Text = BGWProgress.Labeltext
                End If
                ' A percentage above Maximum is clamped to one below it, e.g. Maximum 100 and
                ' percentage 120 give 99.
                If e.ProgressPercentage > PBarBestellungen.Maximum Then
                    PBarBestellungen.Value = PBarBestellungen.Maximum - 1
                Else
                    PBarBestellungen.Value = e.ProgressPercentage
                End If

            Case BGWProgressArt.DGVSTATUSMELDUNG
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, BGWProgress.DGVStatusmeldung, Meldungsfarbe.neutral)
                Protokoll.WriteEntryProcedure(BGWProgress.DGVStatusmeldung, 999)

            Case BGWProgressArt.FEHLER
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, BGWProgress.Meldung, Meldungsfarbe.rot)
                Protokoll.WriteErrorEntry("BGWDown_Versandstatus:" & BGWProgress.Meldung)
        End Select

    End Sub

    Private Sub BGWDown_Versandstatus_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWDown_Versandstatus.RunWorkerCompleted

        ' This is set before any check, so the label reads the same after an error, a cancellation
        ' or a success.
        lblSyncStatusBestellungen.Text = "Versandstatus bearbeitet."

        ' The error is checked first because reading e.Result throws when the worker ended with an
        ' exception or was cancelled.
        If Not e.Error Is Nothing Then
            Meldung = "Ein Fehler ist bei Down_Versandstatus aufgetreten. " &
                      "Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.rot)
            ' The grid gets only the short message; the log and message box also get the exception
            ' details below.
            Meldung = Meldung & vbNewLine

            Meldung = Meldung & "Message: " & e.Error.Message & vbNewLine
            Meldung = Meldung & "Stacktrace: " & e.Error.StackTrace.ToString & vbNewLine
            Meldung = Meldung & "Source: " & e.Error.Source & vbNewLine
            If Not IsNothing(e.Error.InnerException) Then
                Meldung = Meldung & "InnerException: " & e.Error.InnerException.ToString & vbNewLine
            End If

            Protokoll.WriteErrorEntry("BGWDown_Versandstatus_RunWorkerCompleted: " & Meldung)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
            BGWDown_Versandstatus_Status = BGW_Status.ABBRUCH
            ' Returning here skips the cancellation and result checks, so an error always ends as
            ' ABBRUCH.
            Return
        End If

        If e.Cancelled = True Then
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Abbruch", Meldungsfarbe.hellrot)
            Protokoll.WriteEntryProcedure("ABBRUCH", 999)
            BGWDown_Versandstatus_Status = BGW_Status.ABBRUCH
        Else
            ' Only a result of exactly 100 counts as success; any other value, including 0 when no
            ' result was set, is treated as a failure.
            If CInt(e.Result) = 100 Then
                Protokoll.WriteEntryProcedure("FERTIG", 999)
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Versandstatus abgeglichen.", Meldungsfarbe.grün)
                BGWDown_Versandstatus_Status = BGW_Status.FERTIG
            Else
                Meldung = "Ein Fehler ist bei Down_Versandstatus aufgetreten. " &
                          "Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.rot)
                MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
                BGWDown_Versandstatus_Status = BGW_Status.ABBRUCH
            End If

        End If
    End Sub

#Region "### DGV ###"

    ''' <summary>
    ''' Das neue Eregnis-Icon anzeigen.
    ''' </summary>
    Private Sub DGVSyncBestellungen_RowsChange(source As Object, e As PureComponents.EntrySet.Lists.LightGrid.ChangeEventArgs) Handles DGVSyncBestellungen.RowsChange
        ' Any exception is swallowed so a failed icon update never escapes the grid event.
        Try
            If IsNothing(e.Row) = False Then
                DGVBildanzeige(DGVSyncBestellungen, e.Row.Index)
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <param name="Datenreihe">-1 --> Grid durchlaufen, pos. Zahl - nur diese Zahl bearbeiten.</param>
    Public Sub DGVBildanzeige(ByVal DGV As PureComponents.EntrySet.Lists.LightGrid,
                              ByVal Datenreihe As Integer)

        ' Index 0 doubles as "not found" for both column searches.
        Dim Spalte_Meldung As Integer = 0
        Dim Spalte_Ereignis As Integer = 0
        Dim i As Integer = 0
        Dim bis As Integer = 0
        Dim index As Integer = 0
        Dim j As Integer = 0


        Dim Status As String = ""

        ' The search runs from the last column backward, so the rightmost column with a matching
        ' header wins.
        For j = DGV.Columns.Count - 1 To 0 Step -1
            If DGV.Columns.Item(j).Text = "FEHLERSTATUS" Then
                Spalte_Meldung = j
                Exit For
            End If
        Next
        For j = DGV.Columns.Count - 1 To 0 Step -1
            If DGV.Columns.Item(j).Text = "EREIGNIS" Then
                Spalte_Ereignis = j
                Exit For
            End If
        Next

        ' If no FEHLERSTATUS column is found, or it is column 0, no icons are set.
        If Spalte_Meldung = 0 Then Exit Sub

        ' Datenreihe -1 walks every row (5 rows give 0 to 4); a value of 3 handles row 3 only. An
        ' empty grid gives bis = -1, so the loop does nothing.
        If Datenreihe < 0 Then
            i = 0 : bis = DGV.Rows.Count - 1
        Else
            i = Datenreihe : bis = Datenreihe
        End If

        For index = i To bis

            ' Rows that already show an icon above 0 are skipped, so a set icon is not replaced by
            ' later status text.
            If DGV.Rows.Item(index).Cells.Item(Spalte_Ereignis).ImageIndex > 0 Then Continue For

            'Bestellung.. FEHLERsSTATUS ermitteln.
            Status = DGV.Rows.Item(index).Cells.Item(Spalte_Meldung).Text

            ' Light and full green, yellow and red map to icons 1 to 6 in that order; any other
            ' text clears the icon to 0.
            Select Case Status
                Case "hellgrün"
                    DGV.Rows.Item(index).Cells(Spalte_Ereignis).ImageIndex = 1
                Case "grün"
                    DGV.Rows.Item(index).Cells(Spalte_Ereignis).ImageIndex = 2

                Case "hellgelb"
                    DGV.Rows.Item(index).Cells(Spalte_Ereignis).ImageIndex = 3
                Case "gelb"
                    DGV.Rows.Item(index).Cells(Spalte_Ereignis).ImageIndex = 4

                Case "hellrot"
                    DGV.Rows.Item(index).Cells(Spalte_Ereignis).ImageIndex = 5
                Case "rot"
                    DGV.Rows.Item(index).Cells(Spalte_Ereignis).ImageIndex = 6
                Case Else
                    DGV.Rows.Item(index).Cells(Spalte_Ereignis).ImageIndex = 0
            End Select
        Next
    End Sub


#End Region


End Class
