<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPasswordInputBox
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
        Me.lblKennwort = New System.Windows.Forms.Label
        Me.txtKennwort = New System.Windows.Forms.TextBox
        Me.lblKennwortVorgabe = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdAbbruch = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblKennwort
        '
        Me.lblKennwort.Location = New System.Drawing.Point(12, 12)
        Me.lblKennwort.Name = "lblKennwort"
        Me.lblKennwort.Size = New System.Drawing.Size(260, 18)
        Me.lblKennwort.TabIndex = 3
        Me.lblKennwort.Text = "Bitte geben Sie das Kennwort ein:"
        '
        'txtKennwort
        '
        Me.txtKennwort.Location = New System.Drawing.Point(12, 34)
        Me.txtKennwort.Name = "txtKennwort"
        Me.txtKennwort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtKennwort.Size = New System.Drawing.Size(260, 20)
        Me.txtKennwort.TabIndex = 0
        '
        'lblKennwortVorgabe
        '
        Me.lblKennwortVorgabe.Location = New System.Drawing.Point(12, 64)
        Me.lblKennwortVorgabe.Name = "lblKennwortVorgabe"
        Me.lblKennwortVorgabe.Size = New System.Drawing.Size(100, 18)
        Me.lblKennwortVorgabe.TabIndex = 4
        Me.lblKennwortVorgabe.Visible = False
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(116, 64)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&OK"
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAbbruch.Location = New System.Drawing.Point(197, 64)
        Me.cmdAbbruch.Name = "cmdAbbruch"
        Me.cmdAbbruch.Size = New System.Drawing.Size(75, 23)
        Me.cmdAbbruch.TabIndex = 2
        Me.cmdAbbruch.Text = "Abbruch"
        '
        'FrmPasswordInputBox
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CancelButton = Me.cmdAbbruch
        Me.ClientSize = New System.Drawing.Size(284, 99)
        Me.Controls.Add(Me.cmdAbbruch)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblKennwortVorgabe)
        Me.Controls.Add(Me.txtKennwort)
        Me.Controls.Add(Me.lblKennwort)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmPasswordInputBox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Kennwort"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblKennwort As System.Windows.Forms.Label
    Friend WithEvents txtKennwort As System.Windows.Forms.TextBox
    Friend WithEvents lblKennwortVorgabe As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdAbbruch As System.Windows.Forms.Button
End Class
