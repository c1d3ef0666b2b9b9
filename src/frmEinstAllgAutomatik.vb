''' <summary>
''' On load, passes the form and the key "APPPARAMETER" to Pure_Formularfelder_Laden, logs the call,
''' then fills both combo boxes. On closing, hands the same form and key to
''' Pure_Formularfelder_Schreiben. The combo boxes are filled only after the loading routine has
''' run.
''' </summary>
Public Class frmEinstAllgAutomatik

#Region " Formevents / Parameter "

    Private Sub frmEinstAllgAutomatik_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
    End Sub

    Private Sub frmEinstAllgAutomatik_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strValue As String = ""
        Dim i As Integer = 0

        Call Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)

        Call Protokoll.WriteEntry("Modul Einstellungen Automatik wurde aufgerufen", 999)

        'Uhrzeiten in Combobox Uhrzeit Programm beenden eintragen
        For i = 0 To 23
            strValue = i.ToString
            ' Pads one-digit hours with a leading zero, so 7 becomes "07:00" while 10 stays
            ' "10:00", giving 24 entries from 00:00 to 23:00.
            If Len(strValue) = 1 Then
                strValue = "0" & strValue
            End If
            Me.ComboUhrzeitProgrammBeenden.Items.Add(strValue & ":00")
        Next i

        'Combobox füllen
        Me.ComboAutoCloseMessagebox.Items.Clear()
        ' The eight entries, from 0 to 1200, are added as Integer values, not strings.
        Me.ComboAutoCloseMessagebox.Items.Add(0)
        Me.ComboAutoCloseMessagebox.Items.Add(30)
        Me.ComboAutoCloseMessagebox.Items.Add(60)
        Me.ComboAutoCloseMessagebox.Items.Add(120)
        Me.ComboAutoCloseMessagebox.Items.Add(240)
        Me.ComboAutoCloseMessagebox.Items.Add(300)
        Me.ComboAutoCloseMessagebox.Items.Add(600)
        Me.ComboAutoCloseMessagebox.Items.Add(1200)

    End Sub

#End Region
End Class
