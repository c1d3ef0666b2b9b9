<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMessageboxTimer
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
        Me.components = New System.ComponentModel.Container
        Me.PBoxBild = New System.Windows.Forms.PictureBox
        Me.lblMeldung = New System.Windows.Forms.Label
        Me.lblRestzeit = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.TimerClose = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PBoxBild, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PBoxBild
        '
        Me.PBoxBild.Location = New System.Drawing.Point(12, 12)
        Me.PBoxBild.Name = "PBoxBild"
        Me.PBoxBild.Size = New System.Drawing.Size(32, 32)
        Me.PBoxBild.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PBoxBild.TabIndex = 0
        Me.PBoxBild.TabStop = False
        '
        'lblMeldung
        '
        Me.lblMeldung.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMeldung.Location = New System.Drawing.Point(56, 12)
        Me.lblMeldung.Name = "lblMeldung"
        Me.lblMeldung.Size = New System.Drawing.Size(376, 96)
        Me.lblMeldung.TabIndex = 1
        Me.lblMeldung.Text = "Meldung"
        '
        'lblRestzeit
        '
        Me.lblRestzeit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblRestzeit.Location = New System.Drawing.Point(12, 124)
        Me.lblRestzeit.Name = "lblRestzeit"
        Me.lblRestzeit.Size = New System.Drawing.Size(320, 18)
        Me.lblRestzeit.TabIndex = 2
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(357, 120)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        '
        'TimerClose
        '
        Me.TimerClose.Interval = 1000
        '
        'frmMessageboxTimer
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CancelButton = Me.cmdOK
        Me.ClientSize = New System.Drawing.Size(444, 155)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblRestzeit)
        Me.Controls.Add(Me.lblMeldung)
        Me.Controls.Add(Me.PBoxBild)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMessageboxTimer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Hinweis"
        Me.TopMost = True
        CType(Me.PBoxBild, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PBoxBild As System.Windows.Forms.PictureBox
    Friend WithEvents lblMeldung As System.Windows.Forms.Label
    Friend WithEvents lblRestzeit As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents TimerClose As System.Windows.Forms.Timer
End Class
