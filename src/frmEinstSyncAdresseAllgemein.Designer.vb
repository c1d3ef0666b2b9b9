<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEinstSyncAdresseAllgemein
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
        Dim CheckBoxStyle1 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle
        Dim CheckSignStyle1 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle
        Dim CheckBoxLabelStyle1 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle
        Dim DividerStyle1 As PureComponents.EntrySet.Controls.DividerStyle = New PureComponents.EntrySet.Controls.DividerStyle
        Dim LabelStyle1 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim EntrySetMarkStyle1 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim EntrySetMarkStyle2 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim EntrySetScreenTip1 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip
        Dim EntrySetStickyLabel1 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel
        Dim EditBoxStyle1 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle
        Dim ControlProgressStyle1 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle
        Dim EntrySetMark1 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark
        Dim EntrySetMarkStyle3 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim EntrySetMark2 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark
        Dim EntrySetMarkStyle4 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim EntrySetScreenTip2 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip
        Dim EntrySetStickyLabel2 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel
        Dim ComboBoxStyle1 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle
        Dim ComboBoxStyleList1 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList
        Dim ComboBoxStyleListItem1 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem
        Dim ControlProgressStyle2 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle
        Dim EntrySetMark3 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark
        Dim EntrySetMarkStyle5 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim EntrySetMark4 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark
        Dim EntrySetMarkStyle6 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim EntrySetScreenTip3 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip
        Dim EntrySetStickyLabel3 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel
        Dim ComboBoxStyle2 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle
        Dim ComboBoxStyleList2 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList
        Dim ComboBoxStyleListItem2 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem
        Dim ControlProgressStyle3 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle
        Dim LabelStyle2 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim LabelStyle3 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim CheckBoxStyle2 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle
        Dim CheckSignStyle2 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle
        Dim CheckBoxLabelStyle2 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle
        Dim ButtonStyle1 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle
        Dim EntrySetMarkStyle7 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim EntrySetMarkStyle8 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim EntrySetScreenTip4 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip
        Dim EntrySetStickyLabel4 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel
        Dim EditBoxStyle2 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle
        Dim ControlProgressStyle4 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle
        Dim CheckBoxStyle3 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle
        Dim CheckSignStyle3 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle
        Dim CheckBoxLabelStyle3 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle
        Dim ButtonStyle2 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle
        Dim CheckBoxStyle4 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle
        Dim CheckSignStyle4 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle
        Dim CheckBoxLabelStyle4 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle
        Me.PanelOben = New System.Windows.Forms.Panel
        Me.lblHeadline = New System.Windows.Forms.Label
        Me.chkDublettenCheckAktiv = New PureComponents.EntrySet.Controls.CheckBox
        Me.Divider1 = New PureComponents.EntrySet.Controls.Divider
        Me.lblBPAdrNR_Neu_ab = New PureComponents.EntrySet.Controls.Label
        Me.txtBPAdrNR_Neu_ab = New PureComponents.EntrySet.Controls.EditBox
        Me.ComboBPAnspSelFeld_RE = New PureComponents.EntrySet.Controls.ComboBox
        Me.ComboBPAnspSelFeld_LI = New PureComponents.EntrySet.Controls.ComboBox
        Me.lblBPAnspSelFeld_RE = New PureComponents.EntrySet.Controls.Label
        Me.lblBPAnspSelFeld_LI = New PureComponents.EntrySet.Controls.Label
        Me.txtBPAnspSelFeld_RE = New System.Windows.Forms.TextBox
        Me.txtBPAnspSelFeld_LI = New System.Windows.Forms.TextBox
        Me.chkDublettenSendmail = New PureComponents.EntrySet.Controls.CheckBox
        Me.cmdDubletten_OpenFile = New PureComponents.EntrySet.Controls.Button
        Me.txtDublettenKlangdatei = New PureComponents.EntrySet.Controls.EditBox
        Me.chkDublettenPlaySound = New PureComponents.EntrySet.Controls.CheckBox
        Me.cmdDubletten_PlaySound = New PureComponents.EntrySet.Controls.Button
        Me.chkDublettenCheckAspEmail = New PureComponents.EntrySet.Controls.CheckBox
        Me.PanelOben.SuspendLayout()
        CType(Me.lblBPAdrNR_Neu_ab, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBPAdrNR_Neu_ab, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboBPAnspSelFeld_RE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboBPAnspSelFeld_LI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBPAnspSelFeld_RE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBPAnspSelFeld_LI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdDubletten_OpenFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDublettenKlangdatei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdDubletten_PlaySound, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(722, 41)
        Me.PanelOben.TabIndex = 0
        '
        'lblHeadline
        '
        Me.lblHeadline.AutoSize = True
        Me.lblHeadline.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.lblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(283, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Allgemeine Adresseinstellungen"
        '
        'chkDublettenCheckAktiv
        '
        Me.chkDublettenCheckAktiv.Description = Nothing
        Me.chkDublettenCheckAktiv.Location = New System.Drawing.Point(16, 211)
        Me.chkDublettenCheckAktiv.Name = "chkDublettenCheckAktiv"
        Me.chkDublettenCheckAktiv.Size = New System.Drawing.Size(430, 20)
        CheckBoxStyle1.CheckStyle = CheckSignStyle1
        CheckBoxStyle1.LabelStyle = CheckBoxLabelStyle1
        Me.chkDublettenCheckAktiv.Style = CheckBoxStyle1
        Me.chkDublettenCheckAktiv.TabIndex = 3
        Me.chkDublettenCheckAktiv.Text = "Beim Download von neuen Adressen eine Dublettenprüfung durchführen"
        '
        'Divider1
        '
        Me.Divider1.Location = New System.Drawing.Point(16, 159)
        Me.Divider1.Name = "Divider1"
        Me.Divider1.Size = New System.Drawing.Size(487, 20)
        Me.Divider1.Style = DividerStyle1
        Me.Divider1.TabIndex = 7
        Me.Divider1.TabStop = False
        '
        'lblBPAdrNR_Neu_ab
        '
        Me.lblBPAdrNR_Neu_ab.BackColor = System.Drawing.Color.Transparent
        Me.lblBPAdrNR_Neu_ab.ForeColor = System.Drawing.Color.Black
        Me.lblBPAdrNR_Neu_ab.Location = New System.Drawing.Point(16, 185)
        Me.lblBPAdrNR_Neu_ab.Name = "lblBPAdrNR_Neu_ab"
        Me.lblBPAdrNR_Neu_ab.Size = New System.Drawing.Size(170, 20)
        LabelStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBPAdrNR_Neu_ab.Style = LabelStyle1
        Me.lblBPAdrNR_Neu_ab.TabIndex = 8
        Me.lblBPAdrNR_Neu_ab.TabStop = False
        Me.lblBPAdrNR_Neu_ab.Text = "Neue Adressnummer suchen ab"
        '
        'txtBPAdrNR_Neu_ab
        '
        Me.txtBPAdrNR_Neu_ab.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtBPAdrNR_Neu_ab.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtBPAdrNR_Neu_ab.Description = Nothing
        Me.txtBPAdrNR_Neu_ab.HintText = ""
        Me.txtBPAdrNR_Neu_ab.LeftMark.Style = EntrySetMarkStyle1
        Me.txtBPAdrNR_Neu_ab.Location = New System.Drawing.Point(192, 185)
        Me.txtBPAdrNR_Neu_ab.Name = "txtBPAdrNR_Neu_ab"
        Me.txtBPAdrNR_Neu_ab.RightMark.Style = EntrySetMarkStyle2
        EntrySetScreenTip1.BackColor = System.Drawing.Color.WhiteSmoke
        EntrySetScreenTip1.BorderColor = System.Drawing.Color.DarkGray
        EntrySetScreenTip1.FadeColor = System.Drawing.Color.White
        EntrySetScreenTip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        EntrySetScreenTip1.ForeColor = System.Drawing.Color.Black
        Me.txtBPAdrNR_Neu_ab.ScreenTip = EntrySetScreenTip1
        Me.txtBPAdrNR_Neu_ab.Size = New System.Drawing.Size(74, 20)
        Me.txtBPAdrNR_Neu_ab.StickyLabel = EntrySetStickyLabel1
        EditBoxStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle1.FadeColor = System.Drawing.Color.White
        EditBoxStyle1.ProgressStyle = ControlProgressStyle1
        Me.txtBPAdrNR_Neu_ab.Style = EditBoxStyle1
        Me.txtBPAdrNR_Neu_ab.TabIndex = 2
        '
        'ComboBPAnspSelFeld_RE
        '
        Me.ComboBPAnspSelFeld_RE.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboBPAnspSelFeld_RE.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboBPAnspSelFeld_RE.Description = Nothing
        EntrySetMark1.Style = EntrySetMarkStyle3
        Me.ComboBPAnspSelFeld_RE.LeftMark = EntrySetMark1
        Me.ComboBPAnspSelFeld_RE.Location = New System.Drawing.Point(16, 81)
        Me.ComboBPAnspSelFeld_RE.Name = "ComboBPAnspSelFeld_RE"
        EntrySetMark2.Style = EntrySetMarkStyle4
        Me.ComboBPAnspSelFeld_RE.RightMark = EntrySetMark2
        EntrySetScreenTip2.BackColor = System.Drawing.Color.WhiteSmoke
        EntrySetScreenTip2.BorderColor = System.Drawing.Color.DarkGray
        EntrySetScreenTip2.FadeColor = System.Drawing.Color.White
        EntrySetScreenTip2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        EntrySetScreenTip2.ForeColor = System.Drawing.Color.Black
        Me.ComboBPAnspSelFeld_RE.ScreenTip = EntrySetScreenTip2
        Me.ComboBPAnspSelFeld_RE.Size = New System.Drawing.Size(383, 20)
        Me.ComboBPAnspSelFeld_RE.StickyLabel = EntrySetStickyLabel2
        ComboBoxStyleList1.ItemStyle = ComboBoxStyleListItem1
        ComboBoxStyle1.ListStyle = ComboBoxStyleList1
        ControlProgressStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle2.FadeColor = System.Drawing.Color.White
        ComboBoxStyle1.ProgressStyle = ControlProgressStyle2
        Me.ComboBPAnspSelFeld_RE.Style = ComboBoxStyle1
        Me.ComboBPAnspSelFeld_RE.TabIndex = 0
        Me.ComboBPAnspSelFeld_RE.Tag = "indirekt"
        '
        'ComboBPAnspSelFeld_LI
        '
        Me.ComboBPAnspSelFeld_LI.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboBPAnspSelFeld_LI.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboBPAnspSelFeld_LI.Description = Nothing
        EntrySetMark3.Style = EntrySetMarkStyle5
        Me.ComboBPAnspSelFeld_LI.LeftMark = EntrySetMark3
        Me.ComboBPAnspSelFeld_LI.Location = New System.Drawing.Point(16, 133)
        Me.ComboBPAnspSelFeld_LI.Name = "ComboBPAnspSelFeld_LI"
        EntrySetMark4.Style = EntrySetMarkStyle6
        Me.ComboBPAnspSelFeld_LI.RightMark = EntrySetMark4
        EntrySetScreenTip3.BackColor = System.Drawing.Color.WhiteSmoke
        EntrySetScreenTip3.BorderColor = System.Drawing.Color.DarkGray
        EntrySetScreenTip3.FadeColor = System.Drawing.Color.White
        EntrySetScreenTip3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        EntrySetScreenTip3.ForeColor = System.Drawing.Color.Black
        Me.ComboBPAnspSelFeld_LI.ScreenTip = EntrySetScreenTip3
        Me.ComboBPAnspSelFeld_LI.Size = New System.Drawing.Size(383, 20)
        Me.ComboBPAnspSelFeld_LI.StickyLabel = EntrySetStickyLabel3
        ComboBoxStyleList2.ItemStyle = ComboBoxStyleListItem2
        ComboBoxStyle2.ListStyle = ComboBoxStyleList2
        ControlProgressStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle3.FadeColor = System.Drawing.Color.White
        ComboBoxStyle2.ProgressStyle = ControlProgressStyle3
        Me.ComboBPAnspSelFeld_LI.Style = ComboBoxStyle2
        Me.ComboBPAnspSelFeld_LI.TabIndex = 1
        Me.ComboBPAnspSelFeld_LI.Tag = "indirekt"
        '
        'lblBPAnspSelFeld_RE
        '
        Me.lblBPAnspSelFeld_RE.BackColor = System.Drawing.Color.Transparent
        Me.lblBPAnspSelFeld_RE.ForeColor = System.Drawing.Color.Black
        Me.lblBPAnspSelFeld_RE.Location = New System.Drawing.Point(16, 56)
        Me.lblBPAnspSelFeld_RE.Name = "lblBPAnspSelFeld_RE"
        Me.lblBPAnspSelFeld_RE.Size = New System.Drawing.Size(487, 20)
        LabelStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBPAnspSelFeld_RE.Style = LabelStyle2
        Me.lblBPAnspSelFeld_RE.TabIndex = 12
        Me.lblBPAnspSelFeld_RE.TabStop = False
        Me.lblBPAnspSelFeld_RE.Text = "Selektionsfeld des Ansprechpartners, in dem die ASID der RECHNUNGSANSCHRIFT steht"
        '
        'lblBPAnspSelFeld_LI
        '
        Me.lblBPAnspSelFeld_LI.BackColor = System.Drawing.Color.Transparent
        Me.lblBPAnspSelFeld_LI.ForeColor = System.Drawing.Color.Black
        Me.lblBPAnspSelFeld_LI.Location = New System.Drawing.Point(16, 107)
        Me.lblBPAnspSelFeld_LI.Name = "lblBPAnspSelFeld_LI"
        Me.lblBPAnspSelFeld_LI.Size = New System.Drawing.Size(487, 20)
        LabelStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBPAnspSelFeld_LI.Style = LabelStyle3
        Me.lblBPAnspSelFeld_LI.TabIndex = 13
        Me.lblBPAnspSelFeld_LI.TabStop = False
        Me.lblBPAnspSelFeld_LI.Text = "Selektionsfeld des Ansprechpartners, in dem die ASID der LIEFERANSCHRIFT steht"
        '
        'txtBPAnspSelFeld_RE
        '
        Me.txtBPAnspSelFeld_RE.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtBPAnspSelFeld_RE.Location = New System.Drawing.Point(409, 82)
        Me.txtBPAnspSelFeld_RE.Name = "txtBPAnspSelFeld_RE"
        Me.txtBPAnspSelFeld_RE.Size = New System.Drawing.Size(77, 20)
        Me.txtBPAnspSelFeld_RE.TabIndex = 14
        '
        'txtBPAnspSelFeld_LI
        '
        Me.txtBPAnspSelFeld_LI.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtBPAnspSelFeld_LI.Location = New System.Drawing.Point(409, 133)
        Me.txtBPAnspSelFeld_LI.Name = "txtBPAnspSelFeld_LI"
        Me.txtBPAnspSelFeld_LI.Size = New System.Drawing.Size(79, 20)
        Me.txtBPAnspSelFeld_LI.TabIndex = 15
        '
        'chkDublettenSendmail
        '
        Me.chkDublettenSendmail.Description = Nothing
        Me.chkDublettenSendmail.Location = New System.Drawing.Point(16, 263)
        Me.chkDublettenSendmail.Name = "chkDublettenSendmail"
        Me.chkDublettenSendmail.Size = New System.Drawing.Size(291, 20)
        CheckBoxStyle2.CheckStyle = CheckSignStyle2
        CheckBoxStyle2.LabelStyle = CheckBoxLabelStyle2
        Me.chkDublettenSendmail.Style = CheckBoxStyle2
        Me.chkDublettenSendmail.TabIndex = 5
        Me.chkDublettenSendmail.Text = "Mail bei Dublettenfund senden"
        '
        'cmdDubletten_OpenFile
        '
        Me.cmdDubletten_OpenFile.Description = Nothing
        Me.cmdDubletten_OpenFile.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdDubletten_OpenFile.Location = New System.Drawing.Point(409, 315)
        Me.cmdDubletten_OpenFile.Name = "cmdDubletten_OpenFile"
        Me.cmdDubletten_OpenFile.Size = New System.Drawing.Size(24, 20)
        ButtonStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDubletten_OpenFile.Style = ButtonStyle1
        Me.cmdDubletten_OpenFile.TabIndex = 8
        Me.cmdDubletten_OpenFile.Text = "..."
        '
        'txtDublettenKlangdatei
        '
        Me.txtDublettenKlangdatei.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtDublettenKlangdatei.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtDublettenKlangdatei.Description = Nothing
        Me.txtDublettenKlangdatei.HintText = ""
        Me.txtDublettenKlangdatei.LeftMark.Style = EntrySetMarkStyle7
        Me.txtDublettenKlangdatei.Location = New System.Drawing.Point(16, 315)
        Me.txtDublettenKlangdatei.Name = "txtDublettenKlangdatei"
        Me.txtDublettenKlangdatei.RightMark.Style = EntrySetMarkStyle8
        EntrySetScreenTip4.BackColor = System.Drawing.Color.WhiteSmoke
        EntrySetScreenTip4.BorderColor = System.Drawing.Color.DarkGray
        EntrySetScreenTip4.FadeColor = System.Drawing.Color.White
        EntrySetScreenTip4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        EntrySetScreenTip4.ForeColor = System.Drawing.Color.Black
        Me.txtDublettenKlangdatei.ScreenTip = EntrySetScreenTip4
        Me.txtDublettenKlangdatei.Size = New System.Drawing.Size(383, 20)
        Me.txtDublettenKlangdatei.StickyLabel = EntrySetStickyLabel4
        EditBoxStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle4.FadeColor = System.Drawing.Color.White
        EditBoxStyle2.ProgressStyle = ControlProgressStyle4
        Me.txtDublettenKlangdatei.Style = EditBoxStyle2
        Me.txtDublettenKlangdatei.TabIndex = 7
        '
        'chkDublettenPlaySound
        '
        Me.chkDublettenPlaySound.Description = Nothing
        Me.chkDublettenPlaySound.Location = New System.Drawing.Point(16, 289)
        Me.chkDublettenPlaySound.Name = "chkDublettenPlaySound"
        Me.chkDublettenPlaySound.Size = New System.Drawing.Size(229, 20)
        CheckBoxStyle3.CheckStyle = CheckSignStyle3
        CheckBoxStyle3.LabelStyle = CheckBoxLabelStyle3
        Me.chkDublettenPlaySound.Style = CheckBoxStyle3
        Me.chkDublettenPlaySound.TabIndex = 6
        Me.chkDublettenPlaySound.Text = "Klang bei Dublettenfund abspielen"
        '
        'cmdDubletten_PlaySound
        '
        Me.cmdDubletten_PlaySound.Description = Nothing
        Me.cmdDubletten_PlaySound.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdDubletten_PlaySound.Image = Global.BrareNo.My.Resources.Resources.sound
        Me.cmdDubletten_PlaySound.Location = New System.Drawing.Point(439, 315)
        Me.cmdDubletten_PlaySound.Name = "cmdDubletten_PlaySound"
        Me.cmdDubletten_PlaySound.Size = New System.Drawing.Size(24, 20)
        ButtonStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDubletten_PlaySound.Style = ButtonStyle2
        Me.cmdDubletten_PlaySound.TabIndex = 9
        '
        'chkDublettenCheckAspEmail
        '
        Me.chkDublettenCheckAspEmail.Description = Nothing
        Me.chkDublettenCheckAspEmail.Location = New System.Drawing.Point(16, 237)
        Me.chkDublettenCheckAspEmail.Name = "chkDublettenCheckAspEmail"
        Me.chkDublettenCheckAspEmail.Size = New System.Drawing.Size(581, 20)
        CheckBoxStyle4.CheckStyle = CheckSignStyle4
        CheckBoxStyle4.LabelStyle = CheckBoxLabelStyle4
        Me.chkDublettenCheckAspEmail.Style = CheckBoxStyle4
        Me.chkDublettenCheckAspEmail.TabIndex = 4
        Me.chkDublettenCheckAspEmail.Text = "Dublette automatisch zuweisen, wenn mind. 1 Ansprechpartner der Adresse die gleic" & _
            "he e-Mail Adresse hat."
        '
        'frmEinstSyncAdresseAllgemein
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(722, 507)
        Me.Controls.Add(Me.chkDublettenCheckAspEmail)
        Me.Controls.Add(Me.cmdDubletten_PlaySound)
        Me.Controls.Add(Me.cmdDubletten_OpenFile)
        Me.Controls.Add(Me.txtDublettenKlangdatei)
        Me.Controls.Add(Me.chkDublettenPlaySound)
        Me.Controls.Add(Me.chkDublettenSendmail)
        Me.Controls.Add(Me.txtBPAnspSelFeld_LI)
        Me.Controls.Add(Me.txtBPAnspSelFeld_RE)
        Me.Controls.Add(Me.lblBPAnspSelFeld_LI)
        Me.Controls.Add(Me.lblBPAnspSelFeld_RE)
        Me.Controls.Add(Me.ComboBPAnspSelFeld_LI)
        Me.Controls.Add(Me.ComboBPAnspSelFeld_RE)
        Me.Controls.Add(Me.txtBPAdrNR_Neu_ab)
        Me.Controls.Add(Me.lblBPAdrNR_Neu_ab)
        Me.Controls.Add(Me.Divider1)
        Me.Controls.Add(Me.chkDublettenCheckAktiv)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "frmEinstSyncAdresseAllgemein"
        Me.Text = "Allgemeine Adresseinstellungen"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.lblBPAdrNR_Neu_ab, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBPAdrNR_Neu_ab, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboBPAnspSelFeld_RE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboBPAnspSelFeld_LI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBPAnspSelFeld_RE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBPAnspSelFeld_LI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdDubletten_OpenFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDublettenKlangdatei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdDubletten_PlaySound, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
    Friend WithEvents Divider1 As PureComponents.EntrySet.Controls.Divider
    Friend WithEvents chkDublettenCheckAktiv As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents lblBPAdrNR_Neu_ab As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtBPAdrNR_Neu_ab As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblBPAnspSelFeld_LI As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblBPAnspSelFeld_RE As PureComponents.EntrySet.Controls.Label
    Friend WithEvents ComboBPAnspSelFeld_LI As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents ComboBPAnspSelFeld_RE As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents txtBPAnspSelFeld_LI As System.Windows.Forms.TextBox
    Friend WithEvents txtBPAnspSelFeld_RE As System.Windows.Forms.TextBox
    Friend WithEvents chkDublettenSendmail As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents cmdDubletten_PlaySound As PureComponents.EntrySet.Controls.Button
    Friend WithEvents cmdDubletten_OpenFile As PureComponents.EntrySet.Controls.Button
    Friend WithEvents txtDublettenKlangdatei As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents chkDublettenPlaySound As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents chkDublettenCheckAspEmail As PureComponents.EntrySet.Controls.CheckBox
End Class
