''' <summary>
''' Meldungsfenster, das sich nach MessageboxCloseTime Sekunden selbst schließt. Der Aufrufer
''' setzt Messageboxmeldung, MessageboxTitel, Bild und MessageboxCloseTime vor ShowDialog. OK
''' und der Ablauf der Zeit geben beide DialogResult.OK.
''' </summary>
Public Class frmMessageboxTimer

    Public Enum BildEnum
        Keines
        Ausrufezeichen
    End Enum

    Public Messageboxmeldung As String = ""
    Public MessageboxTitel As String = ""
    Public Bild As BildEnum = BildEnum.Keines
    ''' <summary>
    ''' Sekunden bis zum Schließen; 0 oder weniger: das Fenster bleibt offen, bis OK geklickt wird.
    ''' </summary>
    Public MessageboxCloseTime As Integer = 0

    Private Restzeit As Integer = 0

    Private Sub frmMessageboxTimer_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Bei jedem Anzeigen neu füllen, weil die Standardinstanz mehrmals gezeigt werden kann.
        If Not Me.Visible Then
            TimerClose.Stop()
            Exit Sub
        End If

        Me.Text = MessageboxTitel
        lblMeldung.Text = Messageboxmeldung
        Select Case Bild
            Case BildEnum.Ausrufezeichen
                PBoxBild.Image = SystemIcons.Exclamation.ToBitmap
            Case Else
                PBoxBild.Image = Nothing
        End Select

        Restzeit = MessageboxCloseTime
        If Restzeit > 0 Then
            Restzeit_Anzeigen()
            TimerClose.Start()
        Else
            lblRestzeit.Text = ""
        End If
    End Sub

    Private Sub TimerClose_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerClose.Tick
        Restzeit -= 1
        If Restzeit <= 0 Then
            TimerClose.Stop()
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
            Exit Sub
        End If
        Restzeit_Anzeigen()
    End Sub

    Private Sub Restzeit_Anzeigen()
        lblRestzeit.Text = "Dieses Fenster schließt sich in " & Restzeit.ToString & " Sekunden."
    End Sub

End Class
