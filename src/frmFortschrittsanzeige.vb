''' <summary>
''' Holds a progress window whose load handler does nothing.
''' </summary>
Public Class frmFortschrittsanzeige

    Private Sub frmFortschrittsanzeige_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class
