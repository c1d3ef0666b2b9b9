<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEinstAllgASFBSQL
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim LabelStyle1 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim MarkStyle1 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim MarkStyle2 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim ScreenTip1 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip
        Dim StickyLabel1 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel
        Dim EditBoxStyle1 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle
        Dim ControlProgressStyle1 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle
        Dim MarkStyle3 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim MarkStyle4 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim ScreenTip2 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip
        Dim StickyLabel2 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel
        Dim EditBoxStyle2 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle
        Dim ControlProgressStyle2 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle
        Dim LabelStyle2 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim MarkStyle5 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim MarkStyle6 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim ScreenTip3 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip
        Dim StickyLabel3 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel
        Dim EditBoxStyle3 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle
        Dim ControlProgressStyle3 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle
        Dim LabelStyle3 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim MarkStyle7 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim MarkStyle8 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim ScreenTip4 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip
        Dim StickyLabel4 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel
        Dim EditBoxStyle4 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle
        Dim ControlProgressStyle4 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle
        Dim LabelStyle4 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim LabelStyle5 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim CheckBoxStyle1 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle
        Dim CheckSignStyle1 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle
        Dim CheckBoxLabelStyle1 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle
        Dim ButtonStyle1 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle
        Dim MarkStyle9 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim MarkStyle10 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim ScreenTip5 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip
        Dim StickyLabel5 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel
        Dim EditBoxStyle5 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle
        Dim ControlProgressStyle5 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle
        Dim LabelStyle6 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Me.lblASFBSQLServerIP = New PureComponents.EntrySet.Controls.Label
        Me.txtASFBSQLServerIP = New PureComponents.EntrySet.Controls.EditBox
        Me.txtASFBSQLUserID = New PureComponents.EntrySet.Controls.EditBox
        Me.lblASFBSQLUserID = New PureComponents.EntrySet.Controls.Label
        Me.txtASFBSQLPassword = New PureComponents.EntrySet.Controls.EditBox
        Me.lblASFBSQLPassword = New PureComponents.EntrySet.Controls.Label
        Me.txtASFBSQLPort = New PureComponents.EntrySet.Controls.EditBox
        Me.lblASFBSQLPort = New PureComponents.EntrySet.Controls.Label
        Me.lblASFBSQLVerbindung = New PureComponents.EntrySet.Controls.Label
        Me.chkASAutoConnectOnOpenSettings = New PureComponents.EntrySet.Controls.CheckBox
        Me.cmdASFBSQLTest = New PureComponents.EntrySet.Controls.Button
        Me.PanelOben = New System.Windows.Forms.Panel
        Me.lblHeadline = New System.Windows.Forms.Label
        Me.txtASFBSQLAlias = New PureComponents.EntrySet.Controls.EditBox
        Me.lblASFBSQLAlias = New PureComponents.EntrySet.Controls.Label
        Me.ControlHighlight = New PureComponents.EntrySet.Controls.ControlHighlight
        CType(Me.lblASFBSQLServerIP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtASFBSQLServerIP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtASFBSQLUserID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblASFBSQLUserID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtASFBSQLPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblASFBSQLPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtASFBSQLPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblASFBSQLPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblASFBSQLVerbindung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdASFBSQLTest, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelOben.SuspendLayout()
        CType(Me.txtASFBSQLAlias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblASFBSQLAlias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ControlHighlight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblASFBSQLServerIP
        '
        Me.lblASFBSQLServerIP.BackColor = System.Drawing.Color.Transparent
        Me.lblASFBSQLServerIP.ForeColor = System.Drawing.Color.Black
        Me.lblASFBSQLServerIP.Location = New System.Drawing.Point(221, 48)
        Me.lblASFBSQLServerIP.Name = "lblASFBSQLServerIP"
        Me.lblASFBSQLServerIP.Size = New System.Drawing.Size(160, 18)
        LabelStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblASFBSQLServerIP.Style = LabelStyle1
        Me.lblASFBSQLServerIP.TabIndex = 0
        Me.lblASFBSQLServerIP.TabStop = False
        Me.lblASFBSQLServerIP.Text = "Serveradresse (IP oder Name)"
        Me.lblASFBSQLServerIP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtASFBSQLServerIP
        '
        Me.txtASFBSQLServerIP.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtASFBSQLServerIP.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtASFBSQLServerIP.Description = Nothing
        Me.txtASFBSQLServerIP.HintText = ""
        Me.txtASFBSQLServerIP.LeftMark.Style = MarkStyle1
        Me.txtASFBSQLServerIP.Location = New System.Drawing.Point(15, 47)
        Me.txtASFBSQLServerIP.Name = "txtASFBSQLServerIP"
        Me.txtASFBSQLServerIP.RightMark.Style = MarkStyle2
        ScreenTip1.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip1.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip1.FadeColor = System.Drawing.Color.White
        ScreenTip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip1.ForeColor = System.Drawing.Color.Black
        Me.txtASFBSQLServerIP.ScreenTip = ScreenTip1
        Me.txtASFBSQLServerIP.Size = New System.Drawing.Size(200, 20)
        Me.txtASFBSQLServerIP.StickyLabel = StickyLabel1
        EditBoxStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle1.FadeColor = System.Drawing.Color.White
        EditBoxStyle1.ProgressStyle = ControlProgressStyle1
        Me.txtASFBSQLServerIP.Style = EditBoxStyle1
        Me.txtASFBSQLServerIP.TabIndex = 0
        '
        'txtASFBSQLUserID
        '
        Me.txtASFBSQLUserID.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtASFBSQLUserID.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtASFBSQLUserID.Description = Nothing
        Me.txtASFBSQLUserID.HintText = ""
        Me.txtASFBSQLUserID.LeftMark.Style = MarkStyle3
        Me.txtASFBSQLUserID.Location = New System.Drawing.Point(15, 73)
        Me.txtASFBSQLUserID.Name = "txtASFBSQLUserID"
        Me.txtASFBSQLUserID.RightMark.Style = MarkStyle4
        ScreenTip2.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip2.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip2.FadeColor = System.Drawing.Color.White
        ScreenTip2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip2.ForeColor = System.Drawing.Color.Black
        Me.txtASFBSQLUserID.ScreenTip = ScreenTip2
        Me.txtASFBSQLUserID.Size = New System.Drawing.Size(200, 20)
        Me.txtASFBSQLUserID.StickyLabel = StickyLabel2
        EditBoxStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle2.FadeColor = System.Drawing.Color.White
        EditBoxStyle2.ProgressStyle = ControlProgressStyle2
        Me.txtASFBSQLUserID.Style = EditBoxStyle2
        Me.txtASFBSQLUserID.TabIndex = 1
        '
        'lblASFBSQLUserID
        '
        Me.lblASFBSQLUserID.BackColor = System.Drawing.Color.Transparent
        Me.lblASFBSQLUserID.ForeColor = System.Drawing.Color.Black
        Me.lblASFBSQLUserID.Location = New System.Drawing.Point(221, 74)
        Me.lblASFBSQLUserID.Name = "lblASFBSQLUserID"
        Me.lblASFBSQLUserID.Size = New System.Drawing.Size(160, 18)
        LabelStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblASFBSQLUserID.Style = LabelStyle2
        Me.lblASFBSQLUserID.TabIndex = 5
        Me.lblASFBSQLUserID.TabStop = False
        Me.lblASFBSQLUserID.Text = "Benutzername"
        Me.lblASFBSQLUserID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtASFBSQLPassword
        '
        Me.txtASFBSQLPassword.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtASFBSQLPassword.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtASFBSQLPassword.Description = Nothing
        Me.txtASFBSQLPassword.HintText = ""
        Me.txtASFBSQLPassword.LeftMark.Style = MarkStyle5
        Me.txtASFBSQLPassword.Location = New System.Drawing.Point(15, 99)
        Me.txtASFBSQLPassword.Name = "txtASFBSQLPassword"
        Me.txtASFBSQLPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtASFBSQLPassword.RightMark.Style = MarkStyle6
        ScreenTip3.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip3.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip3.FadeColor = System.Drawing.Color.White
        ScreenTip3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip3.ForeColor = System.Drawing.Color.Black
        Me.txtASFBSQLPassword.ScreenTip = ScreenTip3
        Me.txtASFBSQLPassword.Size = New System.Drawing.Size(200, 20)
        Me.txtASFBSQLPassword.StickyLabel = StickyLabel3
        EditBoxStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle3.FadeColor = System.Drawing.Color.White
        EditBoxStyle3.ProgressStyle = ControlProgressStyle3
        Me.txtASFBSQLPassword.Style = EditBoxStyle3
        Me.txtASFBSQLPassword.TabIndex = 2
        '
        'lblASFBSQLPassword
        '
        Me.lblASFBSQLPassword.BackColor = System.Drawing.Color.Transparent
        Me.lblASFBSQLPassword.ForeColor = System.Drawing.Color.Black
        Me.lblASFBSQLPassword.Location = New System.Drawing.Point(221, 98)
        Me.lblASFBSQLPassword.Name = "lblASFBSQLPassword"
        Me.lblASFBSQLPassword.Size = New System.Drawing.Size(160, 18)
        LabelStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblASFBSQLPassword.Style = LabelStyle3
        Me.lblASFBSQLPassword.TabIndex = 7
        Me.lblASFBSQLPassword.TabStop = False
        Me.lblASFBSQLPassword.Text = "Kennwort"
        Me.lblASFBSQLPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtASFBSQLPort
        '
        Me.txtASFBSQLPort.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtASFBSQLPort.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtASFBSQLPort.Description = Nothing
        Me.txtASFBSQLPort.HintText = ""
        Me.txtASFBSQLPort.LeftMark.Style = MarkStyle7
        Me.txtASFBSQLPort.Location = New System.Drawing.Point(15, 150)
        Me.txtASFBSQLPort.Name = "txtASFBSQLPort"
        Me.txtASFBSQLPort.RightMark.Style = MarkStyle8
        ScreenTip4.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip4.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip4.FadeColor = System.Drawing.Color.White
        ScreenTip4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip4.ForeColor = System.Drawing.Color.Black
        Me.txtASFBSQLPort.ScreenTip = ScreenTip4
        Me.txtASFBSQLPort.Size = New System.Drawing.Size(67, 20)
        Me.txtASFBSQLPort.StickyLabel = StickyLabel4
        EditBoxStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle4.FadeColor = System.Drawing.Color.White
        EditBoxStyle4.ProgressStyle = ControlProgressStyle4
        Me.txtASFBSQLPort.Style = EditBoxStyle4
        Me.txtASFBSQLPort.TabIndex = 4
        '
        'lblASFBSQLPort
        '
        Me.lblASFBSQLPort.BackColor = System.Drawing.Color.Transparent
        Me.lblASFBSQLPort.ForeColor = System.Drawing.Color.Black
        Me.lblASFBSQLPort.Location = New System.Drawing.Point(88, 150)
        Me.lblASFBSQLPort.Name = "lblASFBSQLPort"
        Me.lblASFBSQLPort.Size = New System.Drawing.Size(160, 18)
        LabelStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblASFBSQLPort.Style = LabelStyle4
        Me.lblASFBSQLPort.TabIndex = 9
        Me.lblASFBSQLPort.TabStop = False
        Me.lblASFBSQLPort.Text = "Port"
        Me.lblASFBSQLPort.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblASFBSQLVerbindung
        '
        Me.lblASFBSQLVerbindung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblASFBSQLVerbindung.BackColor = System.Drawing.Color.Transparent
        Me.lblASFBSQLVerbindung.ForeColor = System.Drawing.Color.Black
        Me.lblASFBSQLVerbindung.Location = New System.Drawing.Point(15, 239)
        Me.lblASFBSQLVerbindung.Name = "lblASFBSQLVerbindung"
        Me.lblASFBSQLVerbindung.Size = New System.Drawing.Size(521, 41)
        LabelStyle5.BorderStyle = PureComponents.EntrySet.BorderStyle.Raised3D
        LabelStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblASFBSQLVerbindung.Style = LabelStyle5
        Me.lblASFBSQLVerbindung.TabIndex = 12
        Me.lblASFBSQLVerbindung.TabStop = False
        Me.lblASFBSQLVerbindung.Text = "ASFBSQL Verbindung"
        Me.lblASFBSQLVerbindung.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblASFBSQLVerbindung.Visible = False
        '
        'chkASAutoConnectOnOpenSettings
        '
        Me.chkASAutoConnectOnOpenSettings.Description = Nothing
        Me.chkASAutoConnectOnOpenSettings.Location = New System.Drawing.Point(15, 213)
        Me.chkASAutoConnectOnOpenSettings.Name = "chkASAutoConnectOnOpenSettings"
        Me.chkASAutoConnectOnOpenSettings.Size = New System.Drawing.Size(303, 20)
        CheckBoxStyle1.CheckStyle = CheckSignStyle1
        CheckBoxStyle1.LabelStyle = CheckBoxLabelStyle1
        Me.chkASAutoConnectOnOpenSettings.Style = CheckBoxStyle1
        Me.chkASAutoConnectOnOpenSettings.TabIndex = 6
        Me.chkASAutoConnectOnOpenSettings.Text = "automatisch beim Öffnen der Einstellungen verbinden"
        '
        'cmdASFBSQLTest
        '
        Me.cmdASFBSQLTest.Description = Nothing
        Me.cmdASFBSQLTest.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdASFBSQLTest.Image = My.Resources.Resources.Wizard
        Me.cmdASFBSQLTest.Location = New System.Drawing.Point(15, 176)
        Me.cmdASFBSQLTest.Name = "cmdASFBSQLTest"
        Me.cmdASFBSQLTest.Size = New System.Drawing.Size(141, 31)
        ButtonStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdASFBSQLTest.Style = ButtonStyle1
        Me.cmdASFBSQLTest.TabIndex = 5
        Me.cmdASFBSQLTest.Text = "testen / verbinden"
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(560, 41)
        Me.PanelOben.TabIndex = 88
        '
        'lblHeadline
        '
        Me.lblHeadline.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(507, 23)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Hier sind die Einstellungen für den Datenbankzugriff auf die Firebird Datenbank v" & _
            "on byzo zu hinterlegen."
        '
        'txtASFBSQLAlias
        '
        Me.txtASFBSQLAlias.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtASFBSQLAlias.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtASFBSQLAlias.Description = Nothing
        Me.txtASFBSQLAlias.HintText = ""
        Me.txtASFBSQLAlias.LeftMark.Style = MarkStyle9
        Me.txtASFBSQLAlias.Location = New System.Drawing.Point(15, 125)
        Me.txtASFBSQLAlias.Name = "txtASFBSQLAlias"
        Me.txtASFBSQLAlias.RightMark.Style = MarkStyle10
        ScreenTip5.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip5.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip5.FadeColor = System.Drawing.Color.White
        ScreenTip5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip5.ForeColor = System.Drawing.Color.Black
        Me.txtASFBSQLAlias.ScreenTip = ScreenTip5
        Me.txtASFBSQLAlias.Size = New System.Drawing.Size(200, 20)
        Me.txtASFBSQLAlias.StickyLabel = StickyLabel5
        EditBoxStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle5.FadeColor = System.Drawing.Color.White
        EditBoxStyle5.ProgressStyle = ControlProgressStyle5
        Me.txtASFBSQLAlias.Style = EditBoxStyle5
        Me.txtASFBSQLAlias.TabIndex = 3
        '
        'lblASFBSQLAlias
        '
        Me.lblASFBSQLAlias.BackColor = System.Drawing.Color.Transparent
        Me.lblASFBSQLAlias.ForeColor = System.Drawing.Color.Black
        Me.lblASFBSQLAlias.Location = New System.Drawing.Point(221, 124)
        Me.lblASFBSQLAlias.Name = "lblASFBSQLAlias"
        Me.lblASFBSQLAlias.Size = New System.Drawing.Size(160, 18)
        LabelStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblASFBSQLAlias.Style = LabelStyle6
        Me.lblASFBSQLAlias.TabIndex = 90
        Me.lblASFBSQLAlias.TabStop = False
        Me.lblASFBSQLAlias.Text = "Alias"
        Me.lblASFBSQLAlias.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ControlHighlight
        '
        Me.ControlHighlight.DescriptionControl = Nothing
        Me.ControlHighlight.FocusBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ControlHighlight.HostingForm = Me
        '
        'frmEinstAllgASFBSQL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(560, 455)
        Me.Controls.Add(Me.txtASFBSQLAlias)
        Me.Controls.Add(Me.lblASFBSQLAlias)
        Me.Controls.Add(Me.PanelOben)
        Me.Controls.Add(Me.chkASAutoConnectOnOpenSettings)
        Me.Controls.Add(Me.lblASFBSQLVerbindung)
        Me.Controls.Add(Me.cmdASFBSQLTest)
        Me.Controls.Add(Me.txtASFBSQLPort)
        Me.Controls.Add(Me.lblASFBSQLPort)
        Me.Controls.Add(Me.txtASFBSQLPassword)
        Me.Controls.Add(Me.lblASFBSQLPassword)
        Me.Controls.Add(Me.txtASFBSQLUserID)
        Me.Controls.Add(Me.lblASFBSQLUserID)
        Me.Controls.Add(Me.txtASFBSQLServerIP)
        Me.Controls.Add(Me.lblASFBSQLServerIP)
        Me.Name = "frmEinstAllgASFBSQL"
        Me.Text = "frmEinstAllgASFBSQL"
        CType(Me.lblASFBSQLServerIP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtASFBSQLServerIP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtASFBSQLUserID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblASFBSQLUserID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtASFBSQLPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblASFBSQLPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtASFBSQLPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblASFBSQLPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblASFBSQLVerbindung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdASFBSQLTest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelOben.ResumeLayout(False)
        CType(Me.txtASFBSQLAlias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblASFBSQLAlias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ControlHighlight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtASFBSQLServerIP As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblASFBSQLServerIP As PureComponents.EntrySet.Controls.Label
    Friend WithEvents ControlHighlight As PureComponents.EntrySet.Controls.ControlHighlight
    Friend WithEvents txtASFBSQLPassword As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblASFBSQLPassword As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtASFBSQLUserID As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblASFBSQLUserID As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtASFBSQLPort As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblASFBSQLPort As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdASFBSQLTest As PureComponents.EntrySet.Controls.Button
    Friend WithEvents lblASFBSQLVerbindung As PureComponents.EntrySet.Controls.Label
    Friend WithEvents chkASAutoConnectOnOpenSettings As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
    Friend WithEvents txtASFBSQLAlias As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblASFBSQLAlias As PureComponents.EntrySet.Controls.Label
End Class
