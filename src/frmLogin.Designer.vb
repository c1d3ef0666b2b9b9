<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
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
        Dim ButtonStyle9 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim EditBoxStyle1 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle1 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim MarkStyle2 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle3 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle4 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim EditBoxStyle2 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle2 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim MarkStyle1 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle5 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle8 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim EditBoxStyle3 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle3 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim Mark3 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle6 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark4 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle7 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ComboBoxStyle2 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle()
        Dim ComboBoxStyleList2 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList()
        Dim ComboBoxStyleListItem2 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem()
        Dim ControlProgressStyle4 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle1 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle2 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle3 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle4 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim ButtonStyle10 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogin))
        Dim BPFirmnameScreenTip As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim BPPasswortScreenTip As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim BPUserScreenTip As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim BPMandantScreenTip As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim BPUserStickyLabel As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim BPPasswordStickyLabel As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim BPFirmennameStickyLabel As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim BPMandantStickyLabel As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Me.cmdFirmenname = New PureComponents.EntrySet.Controls.Button()
        Me.txtBPFirmenname = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtBPKennwort = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtBPAnmeldename = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblLizenzordnerOeffnen = New System.Windows.Forms.Label()
        Me.cmdDiag = New System.Windows.Forms.Button()
        Me.PBoxCS = New System.Windows.Forms.PictureBox()
        Me.ComboBPMandant = New PureComponents.EntrySet.Controls.ComboBox()
        Me.lblBPFirmenname = New PureComponents.EntrySet.Controls.Label()
        Me.lblBPMandant = New PureComponents.EntrySet.Controls.Label()
        Me.lblBPKennwort = New PureComponents.EntrySet.Controls.Label()
        Me.lblBPAnmeldename = New PureComponents.EntrySet.Controls.Label()
        Me.cmdAbbruch = New System.Windows.Forms.Button()
        Me.cmdOK = New PureComponents.EntrySet.Controls.Button()
        Me.ControlHighlight = New PureComponents.EntrySet.Controls.ControlHighlight()
        CType(Me.cmdFirmenname, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBPFirmenname, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBPKennwort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBPAnmeldename, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBoxCS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboBPMandant, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBPFirmenname, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBPMandant, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBPKennwort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBPAnmeldename, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ControlHighlight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdFirmenname
        '
        Me.cmdFirmenname.Description = Nothing
        Me.cmdFirmenname.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdFirmenname.Location = New System.Drawing.Point(449, 90)
        Me.cmdFirmenname.Name = "cmdFirmenname"
        Me.cmdFirmenname.Size = New System.Drawing.Size(30, 20)
        ButtonStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFirmenname.Style = ButtonStyle9
        Me.cmdFirmenname.TabIndex = 4
        Me.cmdFirmenname.Text = "..."
        '
        'txtBPFirmenname
        '
        Me.txtBPFirmenname.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtBPFirmenname.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtBPFirmenname.CausesValidation = False
        Me.txtBPFirmenname.Description = Nothing
        Me.txtBPFirmenname.Enabled = False
        Me.txtBPFirmenname.HintText = ""
        Me.txtBPFirmenname.LeftMark.Style = MarkStyle2
        Me.txtBPFirmenname.Location = New System.Drawing.Point(235, 90)
        Me.txtBPFirmenname.Name = "txtBPFirmenname"
        Me.txtBPFirmenname.RightMark.Style = MarkStyle3
        BPFirmnameScreenTip.BackColor = System.Drawing.Color.WhiteSmoke
        BPFirmnameScreenTip.BorderColor = System.Drawing.Color.DarkGray
        BPFirmnameScreenTip.FadeColor = System.Drawing.Color.White
        BPFirmnameScreenTip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        BPFirmnameScreenTip.ForeColor = System.Drawing.Color.Black
        Me.txtBPFirmenname.ScreenTip = BPFirmnameScreenTip
        Me.txtBPFirmenname.Size = New System.Drawing.Size(208, 20)
        Me.txtBPFirmenname.StickyLabel = BPFirmennameStickyLabel
        EditBoxStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle1.FadeColor = System.Drawing.Color.White
        EditBoxStyle1.ProgressStyle = ControlProgressStyle1
        Me.txtBPFirmenname.Style = EditBoxStyle1
        Me.txtBPFirmenname.TabIndex = 3
        '
        'txtBPKennwort
        '
        Me.txtBPKennwort.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtBPKennwort.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtBPKennwort.CausesValidation = False
        Me.txtBPKennwort.Description = Nothing
        Me.txtBPKennwort.HintText = ""
        Me.txtBPKennwort.LeftMark.Style = MarkStyle4
        Me.txtBPKennwort.Location = New System.Drawing.Point(235, 38)
        Me.txtBPKennwort.Name = "txtBPKennwort"
        Me.txtBPKennwort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtBPKennwort.RightMark.Style = MarkStyle5
        BPPasswortScreenTip.BackColor = System.Drawing.Color.WhiteSmoke
        BPPasswortScreenTip.BorderColor = System.Drawing.Color.DarkGray
        BPPasswortScreenTip.FadeColor = System.Drawing.Color.White
        BPPasswortScreenTip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        BPPasswortScreenTip.ForeColor = System.Drawing.Color.Black
        Me.txtBPKennwort.ScreenTip = BPPasswortScreenTip
        Me.txtBPKennwort.Size = New System.Drawing.Size(244, 20)
        Me.txtBPKennwort.StickyLabel = BPPasswordStickyLabel
        EditBoxStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle2.FadeColor = System.Drawing.Color.White
        EditBoxStyle2.ProgressStyle = ControlProgressStyle2
        Me.txtBPKennwort.Style = EditBoxStyle2
        Me.txtBPKennwort.TabIndex = 1
        '
        'txtBPAnmeldename
        '
        Me.txtBPAnmeldename.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtBPAnmeldename.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtBPAnmeldename.CausesValidation = False
        Me.txtBPAnmeldename.Description = Nothing
        Me.txtBPAnmeldename.HintText = ""
        Me.txtBPAnmeldename.LeftMark.Style = MarkStyle1
        Me.txtBPAnmeldename.Location = New System.Drawing.Point(235, 12)
        Me.txtBPAnmeldename.Name = "txtBPAnmeldename"
        Me.txtBPAnmeldename.RightMark.Style = MarkStyle8
        BPUserScreenTip.BackColor = System.Drawing.Color.WhiteSmoke
        BPUserScreenTip.BorderColor = System.Drawing.Color.DarkGray
        BPUserScreenTip.FadeColor = System.Drawing.Color.White
        BPUserScreenTip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        BPUserScreenTip.ForeColor = System.Drawing.Color.Black
        Me.txtBPAnmeldename.ScreenTip = BPUserScreenTip
        Me.txtBPAnmeldename.Size = New System.Drawing.Size(244, 20)
        Me.txtBPAnmeldename.StickyLabel = BPUserStickyLabel
        EditBoxStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle3.FadeColor = System.Drawing.Color.White
        EditBoxStyle3.ProgressStyle = ControlProgressStyle3
        Me.txtBPAnmeldename.Style = EditBoxStyle3
        Me.txtBPAnmeldename.TabIndex = 0
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Location = New System.Drawing.Point(12, 126)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(106, 13)
        Me.lblVersion.TabIndex = 33
        Me.lblVersion.Text = "GetProgrammVersion"
        '
        'lblLizenzordnerOeffnen
        '
        Me.lblLizenzordnerOeffnen.BackColor = System.Drawing.Color.Transparent
        Me.lblLizenzordnerOeffnen.Location = New System.Drawing.Point(124, 117)
        Me.lblLizenzordnerOeffnen.Name = "lblLizenzordnerOeffnen"
        Me.lblLizenzordnerOeffnen.Size = New System.Drawing.Size(25, 24)
        Me.lblLizenzordnerOeffnen.TabIndex = 32
        '
        'cmdDiag
        '
        Me.cmdDiag.Location = New System.Drawing.Point(139, 121)
        Me.cmdDiag.Name = "cmdDiag"
        Me.cmdDiag.Size = New System.Drawing.Size(31, 22)
        Me.cmdDiag.TabIndex = 37
        Me.cmdDiag.Text = "D"
        Me.cmdDiag.UseVisualStyleBackColor = True
        Me.cmdDiag.Visible = False
        '
        'PBoxCS
        '
        Me.PBoxCS.Image = My.Resources.Resources.BrareNo
        Me.PBoxCS.Location = New System.Drawing.Point(12, 12)
        Me.PBoxCS.Name = "PBoxCS"
        Me.PBoxCS.Size = New System.Drawing.Size(121, 102)
        Me.PBoxCS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PBoxCS.TabIndex = 36
        Me.PBoxCS.TabStop = False
        '
        'ComboBPMandant
        '
        Me.ComboBPMandant.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboBPMandant.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboBPMandant.Description = Nothing
        Mark3.Style = MarkStyle6
        Me.ComboBPMandant.LeftMark = Mark3
        Me.ComboBPMandant.Location = New System.Drawing.Point(235, 63)
        Me.ComboBPMandant.Name = "ComboBPMandant"
        Mark4.Style = MarkStyle7
        Me.ComboBPMandant.RightMark = Mark4
        BPMandantScreenTip.BackColor = System.Drawing.Color.WhiteSmoke
        BPMandantScreenTip.BorderColor = System.Drawing.Color.DarkGray
        BPMandantScreenTip.FadeColor = System.Drawing.Color.White
        BPMandantScreenTip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        BPMandantScreenTip.ForeColor = System.Drawing.Color.Black
        Me.ComboBPMandant.ScreenTip = BPMandantScreenTip
        Me.ComboBPMandant.Size = New System.Drawing.Size(244, 20)
        Me.ComboBPMandant.StickyLabel = BPMandantStickyLabel
        ComboBoxStyleList2.ItemStyle = ComboBoxStyleListItem2
        ComboBoxStyle2.ListStyle = ComboBoxStyleList2
        ControlProgressStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle4.FadeColor = System.Drawing.Color.White
        ComboBoxStyle2.ProgressStyle = ControlProgressStyle4
        Me.ComboBPMandant.Style = ComboBoxStyle2
        Me.ComboBPMandant.TabIndex = 2
        '
        'lblBPFirmenname
        '
        Me.lblBPFirmenname.BackColor = System.Drawing.Color.Transparent
        Me.lblBPFirmenname.ForeColor = System.Drawing.Color.Black
        Me.lblBPFirmenname.Location = New System.Drawing.Point(149, 90)
        Me.lblBPFirmenname.Name = "lblBPFirmenname"
        Me.lblBPFirmenname.Size = New System.Drawing.Size(75, 18)
        LabelStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBPFirmenname.Style = LabelStyle1
        Me.lblBPFirmenname.TabIndex = 42
        Me.lblBPFirmenname.TabStop = False
        Me.lblBPFirmenname.Text = "Firmenname"
        Me.lblBPFirmenname.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBPMandant
        '
        Me.lblBPMandant.BackColor = System.Drawing.Color.Transparent
        Me.lblBPMandant.ForeColor = System.Drawing.Color.Black
        Me.lblBPMandant.Location = New System.Drawing.Point(170, 64)
        Me.lblBPMandant.Name = "lblBPMandant"
        Me.lblBPMandant.Size = New System.Drawing.Size(54, 18)
        LabelStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBPMandant.Style = LabelStyle2
        Me.lblBPMandant.TabIndex = 41
        Me.lblBPMandant.TabStop = False
        Me.lblBPMandant.Text = "Mandant"
        Me.lblBPMandant.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBPKennwort
        '
        Me.lblBPKennwort.BackColor = System.Drawing.Color.Transparent
        Me.lblBPKennwort.ForeColor = System.Drawing.Color.Black
        Me.lblBPKennwort.Location = New System.Drawing.Point(149, 38)
        Me.lblBPKennwort.Name = "lblBPKennwort"
        Me.lblBPKennwort.Size = New System.Drawing.Size(75, 18)
        LabelStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBPKennwort.Style = LabelStyle3
        Me.lblBPKennwort.TabIndex = 40
        Me.lblBPKennwort.TabStop = False
        Me.lblBPKennwort.Text = "Kennwort"
        Me.lblBPKennwort.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBPAnmeldename
        '
        Me.lblBPAnmeldename.BackColor = System.Drawing.Color.Transparent
        Me.lblBPAnmeldename.ForeColor = System.Drawing.Color.Black
        Me.lblBPAnmeldename.Location = New System.Drawing.Point(139, 13)
        Me.lblBPAnmeldename.Name = "lblBPAnmeldename"
        Me.lblBPAnmeldename.Size = New System.Drawing.Size(85, 18)
        LabelStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBPAnmeldename.Style = LabelStyle4
        Me.lblBPAnmeldename.TabIndex = 39
        Me.lblBPAnmeldename.TabStop = False
        Me.lblBPAnmeldename.Text = "Anmeldename"
        Me.lblBPAnmeldename.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmdAbbruch.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAbbruch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAbbruch.Image = My.Resources.Resources.Abbruch
        Me.cmdAbbruch.Location = New System.Drawing.Point(235, 116)
        Me.cmdAbbruch.Name = "cmdAbbruch"
        Me.cmdAbbruch.Size = New System.Drawing.Size(87, 40)
        Me.cmdAbbruch.TabIndex = 5
        Me.cmdAbbruch.Text = "&Abbruch"
        Me.cmdAbbruch.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAbbruch.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.CausesValidation = False
        Me.cmdOK.Description = Nothing
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdOK.Image = My.Resources.Resources.ok
        Me.cmdOK.Location = New System.Drawing.Point(381, 116)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(98, 40)
        ButtonStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.Style = ButtonStyle10
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Text = "    &OK"
        '
        'ControlHighlight
        '
        Me.ControlHighlight.DescriptionControl = Nothing
        Me.ControlHighlight.HostingForm = Me
        '
        'frmLogin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(489, 175)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdAbbruch)
        Me.Controls.Add(Me.lblBPFirmenname)
        Me.Controls.Add(Me.lblBPMandant)
        Me.Controls.Add(Me.lblBPKennwort)
        Me.Controls.Add(Me.lblBPAnmeldename)
        Me.Controls.Add(Me.ComboBPMandant)
        Me.Controls.Add(Me.cmdDiag)
        Me.Controls.Add(Me.PBoxCS)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblLizenzordnerOeffnen)
        Me.Controls.Add(Me.cmdFirmenname)
        Me.Controls.Add(Me.txtBPFirmenname)
        Me.Controls.Add(Me.txtBPKennwort)
        Me.Controls.Add(Me.txtBPAnmeldename)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Login - BrareNo"
        CType(Me.cmdFirmenname, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBPFirmenname, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBPKennwort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBPAnmeldename, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBoxCS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboBPMandant, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBPFirmenname, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBPMandant, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBPKennwort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBPAnmeldename, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ControlHighlight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdFirmenname As PureComponents.EntrySet.Controls.Button
    Friend WithEvents txtBPFirmenname As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtBPKennwort As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtBPAnmeldename As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblLizenzordnerOeffnen As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents ControlHighlight As PureComponents.EntrySet.Controls.ControlHighlight
    Friend WithEvents PBoxCS As System.Windows.Forms.PictureBox
    Friend WithEvents cmdDiag As System.Windows.Forms.Button
    Friend WithEvents lblBPFirmenname As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblBPMandant As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblBPKennwort As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblBPAnmeldename As PureComponents.EntrySet.Controls.Label
    Friend WithEvents ComboBPMandant As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents cmdAbbruch As System.Windows.Forms.Button
    Friend WithEvents cmdOK As PureComponents.EntrySet.Controls.Button
End Class
