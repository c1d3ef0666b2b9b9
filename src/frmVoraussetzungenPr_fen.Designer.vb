<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVoraussetzungenPrüfen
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
        Me.components = New System.ComponentModel.Container()
        Dim ButtonStyle1 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim LabelStyle1 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle2 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle3 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVoraussetzungenPrüfen))
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.lblUeberschrift = New PureComponents.EntrySet.Controls.Label()
        Me.cmdExit = New PureComponents.EntrySet.Controls.Button()
        Me.PBoxCS = New System.Windows.Forms.PictureBox()
        Me.lblPrecheck = New PureComponents.EntrySet.Controls.Label()
        Me.lblFreischaltung = New PureComponents.EntrySet.Controls.Label()
        Me.cmdAbbruch = New System.Windows.Forms.Button()
        Me.PBarFortschritt = New System.Windows.Forms.ProgressBar()
        Me.DGVBPCheck = New System.Windows.Forms.DataGridView()
        Me.PBAmpel = New System.Windows.Forms.PictureBox()
        Me.cmdprüfen = New System.Windows.Forms.Button()
        Me.BGWPrecheck = New System.ComponentModel.BackgroundWorker()
        Me.ILBPCheck = New System.Windows.Forms.ImageList(Me.components)
        Me.ILAmpel = New System.Windows.Forms.ImageList(Me.components)
        Me.PanelOben.SuspendLayout()
        CType(Me.lblUeberschrift, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdExit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBoxCS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPrecheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFreischaltung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVBPCheck, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBAmpel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.Transparent
        Me.PanelOben.Controls.Add(Me.lblUeberschrift)
        Me.PanelOben.Controls.Add(Me.cmdExit)
        Me.PanelOben.Controls.Add(Me.PBoxCS)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(719, 50)
        Me.PanelOben.TabIndex = 1
        '
        'lblUeberschrift
        '
        Me.lblUeberschrift.BackColor = System.Drawing.Color.Transparent
        Me.lblUeberschrift.ForeColor = System.Drawing.Color.Black
        Me.lblUeberschrift.Location = New System.Drawing.Point(59, 6)
        Me.lblUeberschrift.Name = "lblUeberschrift"
        Me.lblUeberschrift.Size = New System.Drawing.Size(221, 41)
        LabelStyle1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUeberschrift.Style = LabelStyle1
        Me.lblUeberschrift.TabIndex = 26
        Me.lblUeberschrift.TabStop = False
        Me.lblUeberschrift.Text = "Voraussetzungen prüfen"
        Me.lblUeberschrift.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdExit
        '
        Me.cmdExit.Description = Nothing
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdExit.Image = My.Resources.Resources.Door
        Me.cmdExit.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdExit.Location = New System.Drawing.Point(12, 6)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(41, 41)
        ButtonStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.Style = ButtonStyle1
        Me.cmdExit.TabIndex = 25
        '
        'PBoxCS
        '
        Me.PBoxCS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBoxCS.Image = CType(resources.GetObject("PBoxCS.Image"), System.Drawing.Image)
        Me.PBoxCS.Location = New System.Drawing.Point(632, 5)
        Me.PBoxCS.Name = "PBoxCS"
        Me.PBoxCS.Size = New System.Drawing.Size(48, 42)
        Me.PBoxCS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBoxCS.TabIndex = 18
        Me.PBoxCS.TabStop = False
        '
        'lblPrecheck
        '
        Me.lblPrecheck.BackColor = System.Drawing.Color.Transparent
        Me.lblPrecheck.ForeColor = System.Drawing.Color.Black
        Me.lblPrecheck.Location = New System.Drawing.Point(205, 56)
        Me.lblPrecheck.Name = "lblPrecheck"
        Me.lblPrecheck.Size = New System.Drawing.Size(197, 30)
        LabelStyle2.BorderColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        LabelStyle2.BorderStyle = PureComponents.EntrySet.BorderStyle.Line
        LabelStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrecheck.Style = LabelStyle2
        Me.lblPrecheck.TabIndex = 24
        Me.lblPrecheck.TabStop = False
        Me.lblPrecheck.Text = "Voraussetzungen prüfen"
        Me.lblPrecheck.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFreischaltung
        '
        Me.lblFreischaltung.BackColor = System.Drawing.Color.Transparent
        Me.lblFreischaltung.ForeColor = System.Drawing.Color.Black
        Me.lblFreischaltung.Location = New System.Drawing.Point(408, 56)
        Me.lblFreischaltung.Name = "lblFreischaltung"
        Me.lblFreischaltung.Size = New System.Drawing.Size(119, 30)
        LabelStyle3.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        LabelStyle3.BorderStyle = PureComponents.EntrySet.BorderStyle.Line
        LabelStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFreischaltung.Style = LabelStyle3
        Me.lblFreischaltung.TabIndex = 23
        Me.lblFreischaltung.TabStop = False
        Me.lblFreischaltung.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblFreischaltung.Visible = False
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.Image = My.Resources.Resources.abbruch_klein
        Me.cmdAbbruch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAbbruch.Location = New System.Drawing.Point(84, 56)
        Me.cmdAbbruch.Name = "cmdAbbruch"
        Me.cmdAbbruch.Size = New System.Drawing.Size(80, 30)
        Me.cmdAbbruch.TabIndex = 20
        Me.cmdAbbruch.Text = "Abbruch"
        Me.cmdAbbruch.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdAbbruch.UseVisualStyleBackColor = True
        '
        'PBarFortschritt
        '
        Me.PBarFortschritt.Location = New System.Drawing.Point(12, 92)
        Me.PBarFortschritt.Name = "PBarFortschritt"
        Me.PBarFortschritt.Size = New System.Drawing.Size(515, 10)
        Me.PBarFortschritt.TabIndex = 7
        Me.PBarFortschritt.Value = 50
        '
        'DGVBPCheck
        '
        Me.DGVBPCheck.AllowUserToAddRows = False
        Me.DGVBPCheck.AllowUserToDeleteRows = False
        Me.DGVBPCheck.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGVBPCheck.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVBPCheck.Location = New System.Drawing.Point(12, 108)
        Me.DGVBPCheck.Name = "DGVBPCheck"
        Me.DGVBPCheck.ReadOnly = True
        Me.DGVBPCheck.RowHeadersVisible = False
        Me.DGVBPCheck.Size = New System.Drawing.Size(668, 287)
        Me.DGVBPCheck.TabIndex = 20
        '
        'PBAmpel
        '
        Me.PBAmpel.BackColor = System.Drawing.Color.Transparent
        Me.PBAmpel.Location = New System.Drawing.Point(170, 56)
        Me.PBAmpel.Name = "PBAmpel"
        Me.PBAmpel.Size = New System.Drawing.Size(29, 30)
        Me.PBAmpel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBAmpel.TabIndex = 21
        Me.PBAmpel.TabStop = False
        '
        'cmdprüfen
        '
        Me.cmdprüfen.Image = CType(resources.GetObject("cmdprüfen.Image"), System.Drawing.Image)
        Me.cmdprüfen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdprüfen.Location = New System.Drawing.Point(12, 56)
        Me.cmdprüfen.Name = "cmdprüfen"
        Me.cmdprüfen.Size = New System.Drawing.Size(66, 30)
        Me.cmdprüfen.TabIndex = 19
        Me.cmdprüfen.Text = "Prüfen"
        Me.cmdprüfen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdprüfen.UseVisualStyleBackColor = True
        '
        'BGWPrecheck
        '
        Me.BGWPrecheck.WorkerReportsProgress = True
        Me.BGWPrecheck.WorkerSupportsCancellation = True
        '
        'ILBPCheck
        '
        Me.ILBPCheck.ImageStream = CType(resources.GetObject("ILBPCheck.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ILBPCheck.TransparentColor = System.Drawing.Color.Transparent
        Me.ILBPCheck.Images.SetKeyName(0, "ok.png")
        Me.ILBPCheck.Images.SetKeyName(1, "warning.png")
        Me.ILBPCheck.Images.SetKeyName(2, "stop.png")
        '
        'ILAmpel
        '
        Me.ILAmpel.ImageStream = CType(resources.GetObject("ILAmpel.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ILAmpel.TransparentColor = System.Drawing.Color.Transparent
        Me.ILAmpel.Images.SetKeyName(0, "AmpelGrün.ico")
        Me.ILAmpel.Images.SetKeyName(1, "AmpelGelb.ico")
        Me.ILAmpel.Images.SetKeyName(2, "AmpelRot.ico")
        '
        'frmVoraussetzungenPrüfen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(719, 514)
        Me.Controls.Add(Me.DGVBPCheck)
        Me.Controls.Add(Me.PBAmpel)
        Me.Controls.Add(Me.lblFreischaltung)
        Me.Controls.Add(Me.lblPrecheck)
        Me.Controls.Add(Me.PanelOben)
        Me.Controls.Add(Me.PBarFortschritt)
        Me.Controls.Add(Me.cmdprüfen)
        Me.Controls.Add(Me.cmdAbbruch)
        Me.Name = "frmVoraussetzungenPrüfen"
        Me.Text = "frmVoraussetzungenPrüfen"
        Me.PanelOben.ResumeLayout(False)
        CType(Me.lblUeberschrift, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdExit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBoxCS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPrecheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFreischaltung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVBPCheck, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBAmpel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents PBoxCS As System.Windows.Forms.PictureBox
    Friend WithEvents PBarFortschritt As System.Windows.Forms.ProgressBar
    Friend WithEvents BGWPrecheck As System.ComponentModel.BackgroundWorker
    Friend WithEvents cmdprüfen As System.Windows.Forms.Button
    Friend WithEvents DGVBPCheck As System.Windows.Forms.DataGridView
    Friend WithEvents ILBPCheck As System.Windows.Forms.ImageList
    Friend WithEvents cmdAbbruch As System.Windows.Forms.Button
    Friend WithEvents PBAmpel As System.Windows.Forms.PictureBox
    Friend WithEvents ILAmpel As System.Windows.Forms.ImageList
    Friend WithEvents lblFreischaltung As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblPrecheck As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdExit As PureComponents.EntrySet.Controls.Button
    Friend WithEvents lblUeberschrift As PureComponents.EntrySet.Controls.Label
End Class
