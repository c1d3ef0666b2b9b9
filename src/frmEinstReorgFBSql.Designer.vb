<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEinstReorgFBSql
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
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.lblTabellen = New System.Windows.Forms.Label()
        Me.lstTabellen = New System.Windows.Forms.ListBox()
        Me.lblSQL = New System.Windows.Forms.Label()
        Me.txtReorgFBSQL = New System.Windows.Forms.TextBox()
        Me.cmdAusfuehren = New System.Windows.Forms.Button()
        Me.lblErgebnis = New System.Windows.Forms.Label()
        Me.DGVErgebnis = New System.Windows.Forms.DataGridView()
        Me.PanelOben.SuspendLayout()
        CType(Me.DGVErgebnis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(690, 41)
        Me.PanelOben.TabIndex = 0
        '
        'lblHeadline
        '
        Me.lblHeadline.AutoSize = True
        Me.lblHeadline.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(666, 16)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "SQL Befehle auf die Datenbank"
        '
        'lblTabellen
        '
        Me.lblTabellen.Location = New System.Drawing.Point(12, 47)
        Me.lblTabellen.Name = "lblTabellen"
        Me.lblTabellen.Size = New System.Drawing.Size(180, 18)
        Me.lblTabellen.TabIndex = 2
        Me.lblTabellen.Text = "Tabellen"
        '
        'lstTabellen
        '
        Me.lstTabellen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstTabellen.IntegralHeight = False
        Me.lstTabellen.Location = New System.Drawing.Point(12, 68)
        Me.lstTabellen.Name = "lstTabellen"
        Me.lstTabellen.Size = New System.Drawing.Size(180, 380)
        Me.lstTabellen.TabIndex = 3
        '
        'lblSQL
        '
        Me.lblSQL.Location = New System.Drawing.Point(204, 47)
        Me.lblSQL.Name = "lblSQL"
        Me.lblSQL.Size = New System.Drawing.Size(400, 18)
        Me.lblSQL.TabIndex = 4
        Me.lblSQL.Text = "SQL Befehl (Doppelklick auf eine Tabelle gibt ein select)"
        '
        'txtReorgFBSQL
        '
        Me.txtReorgFBSQL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReorgFBSQL.Multiline = True
        Me.txtReorgFBSQL.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtReorgFBSQL.Location = New System.Drawing.Point(204, 68)
        Me.txtReorgFBSQL.Name = "txtReorgFBSQL"
        Me.txtReorgFBSQL.Size = New System.Drawing.Size(470, 100)
        Me.txtReorgFBSQL.TabIndex = 5
        '
        'cmdAusfuehren
        '
        Me.cmdAusfuehren.Location = New System.Drawing.Point(204, 174)
        Me.cmdAusfuehren.Name = "cmdAusfuehren"
        Me.cmdAusfuehren.Size = New System.Drawing.Size(100, 23)
        Me.cmdAusfuehren.TabIndex = 6
        Me.cmdAusfuehren.Text = "Ausführen"
        '
        'lblErgebnis
        '
        Me.lblErgebnis.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblErgebnis.Location = New System.Drawing.Point(312, 178)
        Me.lblErgebnis.Name = "lblErgebnis"
        Me.lblErgebnis.Size = New System.Drawing.Size(362, 18)
        Me.lblErgebnis.TabIndex = 7
        Me.lblErgebnis.Text = ""
        '
        'DGVErgebnis
        '
        Me.DGVErgebnis.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGVErgebnis.AllowUserToAddRows = False
        Me.DGVErgebnis.AllowUserToDeleteRows = False
        Me.DGVErgebnis.BackgroundColor = System.Drawing.Color.White
        Me.DGVErgebnis.ReadOnly = True
        Me.DGVErgebnis.Location = New System.Drawing.Point(204, 203)
        Me.DGVErgebnis.Name = "DGVErgebnis"
        Me.DGVErgebnis.Size = New System.Drawing.Size(470, 245)
        Me.DGVErgebnis.TabIndex = 8
        '
        'frmEinstReorgFBSql
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(690, 460)
        Me.Controls.Add(Me.DGVErgebnis)
        Me.Controls.Add(Me.lblErgebnis)
        Me.Controls.Add(Me.cmdAusfuehren)
        Me.Controls.Add(Me.txtReorgFBSQL)
        Me.Controls.Add(Me.lblSQL)
        Me.Controls.Add(Me.lstTabellen)
        Me.Controls.Add(Me.lblTabellen)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "frmEinstReorgFBSql"
        Me.Text = "frmEinstReorgFBSql"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.DGVErgebnis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
    Friend WithEvents lblTabellen As System.Windows.Forms.Label
    Friend WithEvents lstTabellen As System.Windows.Forms.ListBox
    Friend WithEvents lblSQL As System.Windows.Forms.Label
    Friend WithEvents txtReorgFBSQL As System.Windows.Forms.TextBox
    Friend WithEvents cmdAusfuehren As System.Windows.Forms.Button
    Friend WithEvents lblErgebnis As System.Windows.Forms.Label
    Friend WithEvents DGVErgebnis As System.Windows.Forms.DataGridView
End Class
