<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFeldlupe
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
        Me.txtFeld = New System.Windows.Forms.TextBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdAbbruch = New System.Windows.Forms.Button
        Me.PanelRechts = New System.Windows.Forms.Panel
        Me.PanelRechts.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtFeld
        '
        Me.txtFeld.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFeld.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFeld.Location = New System.Drawing.Point(0, 0)
        Me.txtFeld.MaxLength = 0
        Me.txtFeld.Multiline = True
        Me.txtFeld.Name = "txtFeld"
        Me.txtFeld.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtFeld.Size = New System.Drawing.Size(721, 526)
        Me.txtFeld.TabIndex = 0
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(0, 0)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(63, 34)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAbbruch.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAbbruch.Location = New System.Drawing.Point(721, 492)
        Me.cmdAbbruch.Name = "cmdAbbruch"
        Me.cmdAbbruch.Size = New System.Drawing.Size(63, 34)
        Me.cmdAbbruch.TabIndex = 2
        Me.cmdAbbruch.Text = "Abbruch"
        Me.cmdAbbruch.UseVisualStyleBackColor = True
        '
        'PanelRechts
        '
        Me.PanelRechts.Controls.Add(Me.cmdOK)
        Me.PanelRechts.Dock = System.Windows.Forms.DockStyle.Right
        Me.PanelRechts.Location = New System.Drawing.Point(721, 0)
        Me.PanelRechts.Name = "PanelRechts"
        Me.PanelRechts.Size = New System.Drawing.Size(63, 526)
        Me.PanelRechts.TabIndex = 3
        '
        'FrmFeldlupe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CancelButton = Me.cmdAbbruch
        Me.ClientSize = New System.Drawing.Size(784, 526)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdAbbruch)
        Me.Controls.Add(Me.txtFeld)
        Me.Controls.Add(Me.PanelRechts)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "FrmFeldlupe"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Feldlupe (Dieses Fenster öffnet sich durch Drücken der F2 Taste)"
        Me.TopMost = True
        Me.PanelRechts.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtFeld As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdAbbruch As System.Windows.Forms.Button
    Friend WithEvents PanelRechts As System.Windows.Forms.Panel
End Class
