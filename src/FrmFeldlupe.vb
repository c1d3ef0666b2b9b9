''' <summary>
''' Dialog that shows text placed in txtFeld once the form appears, with Chr(164) turned into line
''' breaks, and returns OK or Cancel to its caller.
''' </summary>
Public Class FrmFeldlupe

    Private Sub CmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Setting DialogResult closes a modal form and hands this value back to ShowDialog.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub CmdAbbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbbruch.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub FrmFeldLupe_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Runs on Shown, so text the caller set before showing is converted too.
        Me.txtFeld.Text = Me.txtFeld.Text.Replace(Chr(164), vbCrLf)
        ' Leaves the caret at the start with nothing selected.
        Me.txtFeld.SelectionStart = 0
        Me.txtFeld.SelectionLength = 0
    End Sub

    Private Sub TxtFeld_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFeld.KeyDown
        ' Ctrl+A selects the whole text.
        If (e.Control And e.KeyCode = Keys.A) Then
            Me.txtFeld.SelectAll()
        End If
    End Sub

    Private Sub FrmFeldlupe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
