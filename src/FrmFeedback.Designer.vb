<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFeedback
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblHinweis = New System.Windows.Forms.Label
        Me.lblBetreff = New System.Windows.Forms.Label
        Me.txtBetreff = New System.Windows.Forms.TextBox
        Me.lblNachricht = New System.Windows.Forms.Label
        Me.txtNachricht = New System.Windows.Forms.TextBox
        Me.lblStatus = New System.Windows.Forms.Label
        Me.cmdSenden = New System.Windows.Forms.Button
        Me.cmdAbbruch = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblHinweis
        '
        Me.lblHinweis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHinweis.Location = New System.Drawing.Point(12, 9)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(460, 30)
        Me.lblHinweis.TabIndex = 6
        Me.lblHinweis.Text = "Beschreiben Sie Ihre Anregung oder das Problem. Die Nachricht wird über den in den Einstellungen (Mail) hinterlegten SMTP Server verschickt."
        '
        'lblBetreff
        '
        Me.lblBetreff.Location = New System.Drawing.Point(12, 45)
        Me.lblBetreff.Name = "lblBetreff"
        Me.lblBetreff.Size = New System.Drawing.Size(80, 18)
        Me.lblBetreff.TabIndex = 7
        Me.lblBetreff.Text = "Betreff"
        '
        'txtBetreff
        '
        Me.txtBetreff.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBetreff.Location = New System.Drawing.Point(98, 42)
        Me.txtBetreff.Name = "txtBetreff"
        Me.txtBetreff.Size = New System.Drawing.Size(374, 20)
        Me.txtBetreff.TabIndex = 0
        '
        'lblNachricht
        '
        Me.lblNachricht.Location = New System.Drawing.Point(12, 71)
        Me.lblNachricht.Name = "lblNachricht"
        Me.lblNachricht.Size = New System.Drawing.Size(80, 18)
        Me.lblNachricht.TabIndex = 8
        Me.lblNachricht.Text = "Nachricht"
        '
        'txtNachricht
        '
        Me.txtNachricht.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNachricht.Location = New System.Drawing.Point(98, 68)
        Me.txtNachricht.Multiline = True
        Me.txtNachricht.Name = "txtNachricht"
        Me.txtNachricht.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNachricht.Size = New System.Drawing.Size(374, 220)
        Me.txtNachricht.TabIndex = 1
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.Location = New System.Drawing.Point(12, 298)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(298, 36)
        Me.lblStatus.TabIndex = 4
        Me.lblStatus.Visible = False
        '
        'cmdSenden
        '
        Me.cmdSenden.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSenden.Location = New System.Drawing.Point(316, 298)
        Me.cmdSenden.Name = "cmdSenden"
        Me.cmdSenden.Size = New System.Drawing.Size(75, 23)
        Me.cmdSenden.TabIndex = 2
        Me.cmdSenden.Text = "&Senden"
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAbbruch.Location = New System.Drawing.Point(397, 298)
        Me.cmdAbbruch.Name = "cmdAbbruch"
        Me.cmdAbbruch.Size = New System.Drawing.Size(75, 23)
        Me.cmdAbbruch.TabIndex = 3
        Me.cmdAbbruch.Text = "Schließen"
        '
        'FrmFeedback
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CancelButton = Me.cmdAbbruch
        Me.ClientSize = New System.Drawing.Size(484, 341)
        Me.Controls.Add(Me.cmdAbbruch)
        Me.Controls.Add(Me.cmdSenden)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.txtNachricht)
        Me.Controls.Add(Me.lblNachricht)
        Me.Controls.Add(Me.txtBetreff)
        Me.Controls.Add(Me.lblBetreff)
        Me.Controls.Add(Me.lblHinweis)
        Me.MinimumSize = New System.Drawing.Size(400, 300)
        Me.Name = "FrmFeedback"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Anregungen/Probleme melden"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblHinweis As System.Windows.Forms.Label
    Friend WithEvents lblBetreff As System.Windows.Forms.Label
    Friend WithEvents txtBetreff As System.Windows.Forms.TextBox
    Friend WithEvents lblNachricht As System.Windows.Forms.Label
    Friend WithEvents txtNachricht As System.Windows.Forms.TextBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cmdSenden As System.Windows.Forms.Button
    Friend WithEvents cmdAbbruch As System.Windows.Forms.Button
End Class
