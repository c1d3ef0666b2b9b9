' Ersatz für die Komponenten ControlHighlight und ControlFlash von PureComponents EntrySet.

Namespace PureComponents.EntrySet.Controls

    ''' <summary>
    ''' Hebt das Eingabefeld mit dem Fokus im HostingForm farbig hervor und zeigt dessen Description im
    ''' DescriptionControl. Die Felder werden in EndInit (nach dem Aufbau des Formulars) angemeldet.
    ''' </summary>
    Public Class ControlHighlight
        Inherits Component
        Implements ISupportInitialize

        ''' <summary>
        ''' ControlHighlight registers only EditBox, ComboBox and SpinEditBox fields that sit under
        ''' HostingForm when EndInit runs. It keeps each field's old BackColor from Enter until
        ''' Leave. ControlFlash toggles Control.Visible on each tick, for Anzahl*2 ticks, and
        ''' restarts the count if Flash is called again. For example, Flash(3, 200) sets 6 ticks:
        ''' ticks 1 to 5 toggle, and tick 6 stops the timer and leaves the control visible.
        ''' </summary>
        Private ReadOnly AlteFarben As New Dictionary(Of System.Windows.Forms.Control, Color)

        Public Property HostingForm As System.Windows.Forms.Form
        Public Property DescriptionControl As System.Windows.Forms.Control
        Public Property FocusBackColor As Color = Color.Yellow
        Public Property FocusBorderColor As Color = Color.Empty

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If HostingForm IsNot Nothing Then Anmelden(HostingForm)
        End Sub

        Private Sub Anmelden(Eltern As System.Windows.Forms.Control)
            For Each Feld As System.Windows.Forms.Control In Eltern.Controls
                If TypeOf Feld Is EditBox OrElse TypeOf Feld Is ComboBox OrElse TypeOf Feld Is SpinEditBox Then
                    AddHandler Feld.Enter, AddressOf FeldBetreten
                    AddHandler Feld.Leave, AddressOf FeldVerlassen
                End If
                If Feld.HasChildren Then Anmelden(Feld)
            Next
        End Sub

        Private Shared Function Beschreibung(Feld As Object) As String
            If TypeOf Feld Is EditBox Then Return CType(Feld, EditBox).Description
            If TypeOf Feld Is ComboBox Then Return CType(Feld, ComboBox).Description
            If TypeOf Feld Is SpinEditBox Then Return CType(Feld, SpinEditBox).Description
            Return Nothing
        End Function

        Private Sub FeldBetreten(sender As Object, e As EventArgs)
            Dim Feld As System.Windows.Forms.Control = CType(sender, System.Windows.Forms.Control)
            If Not AlteFarben.ContainsKey(Feld) Then AlteFarben.Add(Feld, Feld.BackColor)
            Feld.BackColor = FocusBackColor
            If DescriptionControl IsNot Nothing Then DescriptionControl.Text = If(Beschreibung(Feld), "")
        End Sub

        Private Sub FeldVerlassen(sender As Object, e As EventArgs)
            Dim Feld As System.Windows.Forms.Control = CType(sender, System.Windows.Forms.Control)
            If AlteFarben.ContainsKey(Feld) Then
                Feld.BackColor = AlteFarben(Feld)
                AlteFarben.Remove(Feld)
            End If
        End Sub
    End Class

    ''' <summary>Lässt ein Steuerelement blinken: Flash(Anzahl, Millisekunden) blendet es so oft aus und ein;
    ''' danach ist es sichtbar (die Aufrufer zeigen damit eine Meldung, die sie erst danach sichtbar schalten).</summary>
    Public Class ControlFlash
        Inherits Component
        Implements ISupportInitialize

        Private WithEvents Takt As System.Windows.Forms.Timer
        Private Wechsel As Integer

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property Control As System.Windows.Forms.Control

        Public Sub Flash(Anzahl As Integer, Millisekunden As Integer)
            If Control Is Nothing OrElse Anzahl <= 0 Then Return
            If Takt IsNot Nothing AndAlso Takt.Enabled Then
                Takt.Stop()
            End If
            Wechsel = Anzahl * 2
            If Takt Is Nothing Then Takt = New System.Windows.Forms.Timer
            Takt.Interval = Math.Max(1, Millisekunden)
            Takt.Start()
        End Sub

        Private Sub Takt_Tick(sender As Object, e As EventArgs) Handles Takt.Tick
            Wechsel -= 1
            If Wechsel <= 0 OrElse Control Is Nothing OrElse Control.IsDisposed Then
                Takt.Stop()
                If Control IsNot Nothing AndAlso Not Control.IsDisposed Then Control.Visible = True
                Return
            End If
            Control.Visible = Not Control.Visible
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso Takt IsNot Nothing Then Takt.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
