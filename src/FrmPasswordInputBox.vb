''' <summary>
''' Kennwortabfrage: der Aufrufer legt das erwartete Kennwort in lblKennwortVorgabe (unsichtbar)
''' ab. ShowDialog gibt nur dann OK, wenn die Eingabe genau damit übereinstimmt; ein falsches
''' Kennwort und Abbruch geben Cancel.
''' </summary>
Public Class FrmPasswordInputBox

    Private Sub FrmPasswordInputBox_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Die Standardinstanz kann mehrmals gezeigt werden: keine Eingabe vom letzten Mal stehen lassen.
        If Me.Visible Then
            txtKennwort.Text = ""
            txtKennwort.Focus()
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Groß-/Kleinschreibung zählt; ohne Vorgabe gibt es keine Freigabe.
        If lblKennwortVorgabe.Text <> "" AndAlso txtKennwort.Text = lblKennwortVorgabe.Text Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            MessageBox.Show("Das Kennwort ist nicht richtig.", "Kennwort", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
        Me.Close()
    End Sub

End Class
