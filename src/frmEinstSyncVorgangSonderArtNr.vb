''' <summary>
''' Die acht Sonderartikelnummern (SONDERARTNR1..8, SONDERARTMENGE1..8, SONDERARTPREIS1..8 in
''' APPPARAMETER): Formeln, die der Bestellungabgleich je Bestellung auswertet
''' (BPSonderArtNr_Anlegen) und die frmEinstReorgSonderArtNrKorrektur zur Auswahl anbietet.
''' </summary>
Public Class frmEinstSyncVorgangSonderArtNr

    Private Sub frmEinstSyncVorgangSonderArtNr_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Unvollstaendig As String = ""

        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)

        ' Eine Artikelnummer ohne Menge oder Preis überspringt der Abgleich bei jedem Lauf mit einem Fehlereintrag.
        For i As Integer = 1 To 8
            If Me.Controls("txtSONDERARTNR" & i.ToString).Text.Trim <> "" Then
                If Me.Controls("txtSONDERARTMENGE" & i.ToString).Text.Trim = "" Or Me.Controls("txtSONDERARTPREIS" & i.ToString).Text.Trim = "" Then
                    Unvollstaendig &= " " & i.ToString
                End If
            End If
        Next
        If Unvollstaendig <> "" Then
            Meldung = "Bei den Sonderartikelnummern" & Unvollstaendig & " fehlt die Menge oder der Preis - sie werden so nicht hinzugefügt."
            MessageBox.Show(Meldung, "Sonderartikelnummern", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub frmEinstSyncVorgangSonderArtNr_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)
        Protokoll.WriteEntry("Modul Einstellungen Sonderartikelnummern wurde aufgerufen", 999)
    End Sub

End Class
