' Runs the form side of the address download worker. The worker passes a BGWProgress object as
' UserState. The progress handler routes it to the status label, the progress bar, the order
' status grid and the log. The completion handler turns the worker's outcome into
' BGWDown_Adresse_Status, either FERTIG or ABBRUCH. The duplicate-address button is blocked while
' an order or article sync is running, and its caption shows the count from DublettenPruefung.
Imports System.ComponentModel
Partial Public Class frmAbgleich
    Inherits System.Windows.Forms.Form

#Region "Komponenten des Bestellabgleiches"
    Private Sub BGWDown_Adresse_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BGWDown_Adresse.ProgressChanged
        Dim BGWAdresseProgress As New BGWProgress
        ' The new instance is replaced at once by the UserState object. Its Art field picks one of
        ' three branches, and any other Art value is ignored.
        BGWAdresseProgress = e.UserState

        Select Case BGWAdresseProgress.Art
            Case BGWProgressArt.FORTSCHRITTSANZEIGE
                If Not lblSyncStatusBestellungen.Visible Then
                    lblSyncStatusBestellungen.Visible = True
                    ' Refresh paints the newly shown label immediately instead of waiting for the
                    ' next paint cycle.
                    Refresh()
                End If
                ' The counter is added only when Rekordanzahl is positive. For example, Counter 5
                ' and Rekordanzahl 20 give "Labeltext - 5/20".
                If BGWAdresseProgress.Rekordanzahl > 0 Then
                    lblSyncStatusBestellungen.Text = BGWAdresseProgress.Labeltext & " - " & BGWAdresseProgress.Counter & "/" & BGWAdresseProgress.Rekordanzahl
                Else
                    lblSyncStatusBestellungen.Text = BGWAdresseProgress.Labeltext
                End If

                ' Setting Value above Maximum throws, so larger percentages are clamped to Maximum
                ' - 1. For example, with Maximum 100, a report of 101 shows 99, while 100 itself
                ' goes through the else branch.
                If e.ProgressPercentage > PBarBestellungen.Maximum Then
                    PBarBestellungen.Value = PBarBestellungen.Maximum - 1   'Bei Access kann es sein, dass der Maximalwert 1 zu gering ist.
                Else
                    PBarBestellungen.Value = e.ProgressPercentage
                End If
            Case BGWProgressArt.DGVSTATUSMELDUNG
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, BGWAdresseProgress.DGVStatusmeldung, Meldungsfarbe.neutral)
                Protokoll.WriteEntryProcedure(BGWAdresseProgress.DGVStatusmeldung)
            Case BGWProgressArt.FEHLER
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, BGWAdresseProgress.Meldung, Meldungsfarbe.rot)
                Protokoll.WriteEntry("BGWDown_Adresse:" & BGWAdresseProgress.Meldung)
        End Select

    End Sub

    Private Sub BGWDown_Adresse_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BGWDown_Adresse.RunWorkerCompleted
        lblSyncStatusBestellungen.Text = "Adressen bearbeitet."

        ' Error is checked first, then Cancelled, then Result, because reading Result throws when
        ' the worker failed or was cancelled. Each branch sets the status and exits, so only one
        ' outcome is recorded.
        If Not e.Error Is Nothing Then
            Meldung = "Ein Fehler ist bei Down_Adresse aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.rot)
            ' The grid gets only the short text. The log and the message box get the extended text
            ' with message, stack trace, source and inner exception.
            Meldung &= vbNewLine
            Meldung &= "Message: " & e.Error.Message & vbNewLine
            Meldung &= "Stacktrace: " & e.Error.StackTrace.ToString & vbNewLine
            Meldung &= "Source: " & e.Error.Source & vbNewLine
            If Not IsNothing(e.Error.InnerException) Then Meldung &= "InnerException: " & e.Error.InnerException.ToString & vbNewLine

            Protokoll.WriteErrorEntry("BGWDown_Adresse_RunWorkerCompleted: " & Meldung)

            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)

            BGWDown_Adresse_Status = BGW_Status.ABBRUCH

            Exit Sub
        End If

        If e.Cancelled Then
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Abbruch", Meldungsfarbe.hellrot)
            Protokoll.WriteEntryProcedure("ABBRUCH")
            BGWDown_Adresse_Status = BGW_Status.ABBRUCH

            Exit Sub
        End If

        ' Only a result of exactly 100 counts as success. Any other value falls through to the
        ' generic error below.
        If CInt(e.Result) = 100 Then
            Protokoll.WriteEntryProcedure("FERTIG")
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, "Alle Adressen abgeglichen.", Meldungsfarbe.grün)
            BGWDown_Adresse_Status = BGW_Status.FERTIG
            Exit Sub
        End If

        'Es ist ein unerwarteter Fall.
        Meldung = "Ein Fehler ist bei Down_Adresse aufgetreten. Bitte prüfen Sie das Protokoll und / oder mailen Sie es zur Überprüfung an Allerex."
        ' Unlike the exception branch, this path writes no log entry.
        Abgleich_DGVStatus_Eintragen(DGVStatustabelle.BESTELLUNG, Meldung, Meldungsfarbe.rot)
        MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)

        BGWDown_Adresse_Status = BGW_Status.ABBRUCH
    End Sub

    Private Sub cmdDiag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDiag.Click
        frmDiagnose.Show()
    End Sub

#End Region


    Private Sub frmAbgleich_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmdExit.Enabled = False
        ' IsIde decides whether the diagnosis button stays visible. The exit button is disabled
        ' during this step and then enabled again.
        If Not IsIde() Then cmdDiag.Visible = False
        cmdExit.Enabled = True
    End Sub

#Region "Dubletten betreffend"

    Private Sub cmdAdrDublette_Click(sender As Object, e As EventArgs) Handles cmdAdrDublette.Click
        Dim Meldung As String
        Meldung = ""
        If Status_BestellungAbgleich = Abgleich_Status.GESTARTET Then
            Meldung = "Während eines Bestellabgleichs können keine Dubletten zugewiesen werden."
        End If
        ' Both checks run. If both syncs are started, the article message overwrites the order
        ' message and is the one shown.
        If Status_Artikelabgleich = Abgleich_Status.GESTARTET Then
            Meldung = "Während eines Artikelabgleichs können keine Dubletten zugewiesen werden."
        End If
        If Meldung <> "" Then
            MessageBox.Show(Meldung)
            Exit Sub
        End If
        frmAdressDubletten.Show()
    End Sub

    Public Sub DublettenButton_Anzeigen()
        'Zeigt den Button an, wenn noch Adreß-Dubletten vorhanden sind.
        Dim Dubletten As Integer = 0

        ' A count of zero or less hides the button.
        Dubletten = DublettenPruefung()

        If Dubletten > 0 Then
            ' A count of one uses the singular caption.
            If Dubletten = 1 Then
                cmdAdrDublette.Text = "1 Dublette gefunden"
            Else
                cmdAdrDublette.Text = Dubletten.ToString & " Dubletten gefunden"
            End If
            cmdAdrDublette.Visible = True
            ' BringToFront keeps the button above any controls that overlap it.
            cmdAdrDublette.BringToFront()
        Else
            cmdAdrDublette.Visible = False
        End If

    End Sub

#End Region

End Class
