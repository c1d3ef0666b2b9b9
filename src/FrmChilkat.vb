''' <summary>
''' Shows a lime window while work can be cancelled; pressing cancel turns it coral, disables the
''' button and sets the shared Chilkatftp_AbortButtonPressed flag.
''' </summary>
Public Class FrmChilkat
    Public Sub FrmChilkatSetTopMost()
        SetWindowPos(Me.Handle, -1, 0, 0, 0, 0, 1107)
    End Sub
    Private Sub CmdAbbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbbruch.Click
        Me.BackColor = Color.Coral
        cmdAbbruch.Enabled = False
        ' The button is disabled first, so repeat clicks cannot act again.
        Chilkatftp_AbortButtonPressed = True
    End Sub

    Private Sub FrmChilkat_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.BackColor = Color.Lime
        cmdAbbruch.Enabled = True
        Me.BringToFront()
    End Sub
End Class
