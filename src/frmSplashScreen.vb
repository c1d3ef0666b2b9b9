''' <summary>
''' Begrüßungsbildschirm des Anwendungsframeworks. Während die Anmeldung die büro+ Tabellen
''' initialisiert (BP_Tabellen_Initialisieren), zeigt PBarFortschritt den Fortschritt; jeder
''' Schritt ruft PBarPlus auf.
''' </summary>
Public NotInheritable Class frmSplashScreen

    Private Sub frmSplashScreen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Produktname und Version aus den Assemblyangaben, z.B. "BrareNo" und "Version 1.0.1535.0"
        If My.Application.Info.ProductName <> "" Then
            lblProductName.Text = My.Application.Info.ProductName
        End If
        lblVersion.Text = "Version " & My.Application.Info.Version.ToString & vbCrLf & "wird gestartet..."
    End Sub

    ''' <summary>
    ''' Rückt die Fortschrittsanzeige um einen Schritt vor (höchstens bis Maximum). Das
    ''' Anwendungsframework zeigt dieses Formular in einem eigenen Thread; dann läuft der Schritt
    ''' dort. Ist das Formular nicht (mehr) sichtbar, wird es für die Dauer der Initialisierung
    ''' wieder angezeigt.
    ''' </summary>
    Public Sub PBarPlus()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf PBarPlus))
            Exit Sub
        End If

        If Not Me.Visible Then Me.Show()
        If PBarFortschritt.Value < PBarFortschritt.Maximum Then
            PBarFortschritt.Value += 1
        End If
        Me.Refresh()
    End Sub

End Class
