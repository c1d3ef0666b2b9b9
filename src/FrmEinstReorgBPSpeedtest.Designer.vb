<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEinstReorgBPSpeedtest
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmEinstReorgBPSpeedtest))
        Me.PanelOben = New System.Windows.Forms.Panel
        Me.lblHeadline = New System.Windows.Forms.Label
        Me.txtAblauf = New System.Windows.Forms.TextBox
        Me.PBarFortschritt = New System.Windows.Forms.ProgressBar
        Me.BGWSpeedtest = New System.ComponentModel.BackgroundWorker
        Me.LblAnzahlDatensätze = New System.Windows.Forms.Label
        Me.ComboAnzahlDatensätze = New System.Windows.Forms.ComboBox
        Me.LblHinweis = New System.Windows.Forms.Label
        Me.LblReferenzgeschwindigkeit = New System.Windows.Forms.Label
        Me.CmdAbbruch = New System.Windows.Forms.Button
        Me.CmdTestStart = New System.Windows.Forms.Button
        Me.PanelOben.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.SteelBlue
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(739, 41)
        Me.PanelOben.TabIndex = 2
        '
        'lblHeadline
        '
        Me.lblHeadline.AutoSize = True
        Me.lblHeadline.BackColor = System.Drawing.Color.SteelBlue
        Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.lblHeadline.ForeColor = System.Drawing.Color.White
        Me.lblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(275, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "büro+ / erp complete Speedtest"
        '
        'txtAblauf
        '
        Me.txtAblauf.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtAblauf.Location = New System.Drawing.Point(16, 192)
        Me.txtAblauf.Multiline = True
        Me.txtAblauf.Name = "txtAblauf"
        Me.txtAblauf.ReadOnly = True
        Me.txtAblauf.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAblauf.Size = New System.Drawing.Size(315, 178)
        Me.txtAblauf.TabIndex = 7
        '
        'PBarFortschritt
        '
        Me.PBarFortschritt.Location = New System.Drawing.Point(604, 158)
        Me.PBarFortschritt.Name = "PBarFortschritt"
        Me.PBarFortschritt.Size = New System.Drawing.Size(123, 28)
        Me.PBarFortschritt.TabIndex = 11
        '
        'BGWSpeedtest
        '
        Me.BGWSpeedtest.WorkerReportsProgress = True
        Me.BGWSpeedtest.WorkerSupportsCancellation = True
        '
        'LblAnzahlDatensätze
        '
        Me.LblAnzahlDatensätze.AutoSize = True
        Me.LblAnzahlDatensätze.Location = New System.Drawing.Point(22, 166)
        Me.LblAnzahlDatensätze.Name = "LblAnzahlDatensätze"
        Me.LblAnzahlDatensätze.Size = New System.Drawing.Size(115, 13)
        Me.LblAnzahlDatensätze.TabIndex = 12
        Me.LblAnzahlDatensätze.Text = "Anzahl Testdatensätze"
        '
        'ComboAnzahlDatensätze
        '
        Me.ComboAnzahlDatensätze.FormattingEnabled = True
        Me.ComboAnzahlDatensätze.Items.AddRange(New Object() {"250", "500", "1000", "5000", "10000", "20000"})
        Me.ComboAnzahlDatensätze.Location = New System.Drawing.Point(143, 163)
        Me.ComboAnzahlDatensätze.Name = "ComboAnzahlDatensätze"
        Me.ComboAnzahlDatensätze.Size = New System.Drawing.Size(75, 21)
        Me.ComboAnzahlDatensätze.TabIndex = 13
        '
        'LblHinweis
        '
        Me.LblHinweis.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblHinweis.Location = New System.Drawing.Point(12, 44)
        Me.LblHinweis.Name = "LblHinweis"
        Me.LblHinweis.Size = New System.Drawing.Size(715, 105)
        Me.LblHinweis.TabIndex = 14
        Me.LblHinweis.Text = "Hinweis"
        '
        'LblReferenzgeschwindigkeit
        '
        Me.LblReferenzgeschwindigkeit.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblReferenzgeschwindigkeit.Location = New System.Drawing.Point(337, 192)
        Me.LblReferenzgeschwindigkeit.Name = "LblReferenzgeschwindigkeit"
        Me.LblReferenzgeschwindigkeit.Size = New System.Drawing.Size(390, 178)
        Me.LblReferenzgeschwindigkeit.TabIndex = 17
        Me.LblReferenzgeschwindigkeit.Text = "Referenzgeschwindigkeit"
        '
        'CmdAbbruch
        '
        Me.CmdAbbruch.Image = CType(resources.GetObject("CmdAbbruch.Image"), System.Drawing.Image)
        Me.CmdAbbruch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdAbbruch.Location = New System.Drawing.Point(483, 158)
        Me.CmdAbbruch.Name = "CmdAbbruch"
        Me.CmdAbbruch.Size = New System.Drawing.Size(80, 30)
        Me.CmdAbbruch.TabIndex = 16
        Me.CmdAbbruch.Text = "&Abbruch"
        Me.CmdAbbruch.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CmdAbbruch.UseVisualStyleBackColor = True
        '
        'CmdTestStart
        '
        Me.CmdTestStart.Image = CType(resources.GetObject("CmdTestStart.Image"), System.Drawing.Image)
        Me.CmdTestStart.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdTestStart.Location = New System.Drawing.Point(337, 158)
        Me.CmdTestStart.Name = "CmdTestStart"
        Me.CmdTestStart.Size = New System.Drawing.Size(115, 30)
        Me.CmdTestStart.TabIndex = 15
        Me.CmdTestStart.Text = "Test &starten"
        Me.CmdTestStart.UseVisualStyleBackColor = True
        '
        'FrmEinstReorgBPSpeedtest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(739, 427)
        Me.Controls.Add(Me.LblReferenzgeschwindigkeit)
        Me.Controls.Add(Me.CmdAbbruch)
        Me.Controls.Add(Me.CmdTestStart)
        Me.Controls.Add(Me.LblHinweis)
        Me.Controls.Add(Me.ComboAnzahlDatensätze)
        Me.Controls.Add(Me.LblAnzahlDatensätze)
        Me.Controls.Add(Me.PBarFortschritt)
        Me.Controls.Add(Me.txtAblauf)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "FrmEinstReorgBPSpeedtest"
        Me.Text = "frmEinstReorgBPSpeedtest"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
    Friend WithEvents txtAblauf As System.Windows.Forms.TextBox
    Friend WithEvents BGWSpeedtest As System.ComponentModel.BackgroundWorker
    Friend WithEvents PBarFortschritt As System.Windows.Forms.ProgressBar
    Friend WithEvents LblAnzahlDatensätze As System.Windows.Forms.Label
    Friend WithEvents ComboAnzahlDatensätze As System.Windows.Forms.ComboBox
    Friend WithEvents LblHinweis As System.Windows.Forms.Label
    Friend WithEvents CmdTestStart As System.Windows.Forms.Button
    Friend WithEvents CmdAbbruch As System.Windows.Forms.Button
    Friend WithEvents LblReferenzgeschwindigkeit As System.Windows.Forms.Label
End Class
