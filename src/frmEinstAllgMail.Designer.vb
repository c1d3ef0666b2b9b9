<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEinstAllgMail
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
        Dim CheckBoxLabelStyle1 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim CheckBoxStyle1 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle1 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim ControlProgressStyle1 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim ControlProgressStyle2 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim ControlProgressStyle3 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim ControlProgressStyle4 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim ControlProgressStyle5 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim ControlProgressStyle6 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim EditBoxStyle1 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim EditBoxStyle2 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim EditBoxStyle3 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim EditBoxStyle4 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim EditBoxStyle5 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim EditBoxStyle6 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim LabelStyle1 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle2 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle3 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle4 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle5 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle6 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle7 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle1 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle2 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle3 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle4 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle5 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle6 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle7 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle8 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle9 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle10 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle11 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle12 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip4 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim ScreenTip5 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim ScreenTip6 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim ScreenTip7 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim ScreenTip8 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim ScreenTip9 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel4 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim StickyLabel1 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim StickyLabel2 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim StickyLabel3 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim StickyLabel8 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim StickyLabel9 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Me.lblSMTPServer = New PureComponents.EntrySet.Controls.Label()
        Me.txtSMTPServer = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtSMTPAuthUser = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblSMTPAuthUser = New PureComponents.EntrySet.Controls.Label()
        Me.txtSMTPAuthPassword = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblSMTPAuthPassword = New PureComponents.EntrySet.Controls.Label()
        Me.txtSMTPPort = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblSMTPPort = New PureComponents.EntrySet.Controls.Label()
        Me.lblSMTPVerbindungMeldung = New PureComponents.EntrySet.Controls.Label()
        Me.txtSMTPAbsender = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblSMTPAbsender = New PureComponents.EntrySet.Controls.Label()
        Me.txtSMTPEmpfaenger = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblSMTPEmpfaenger = New PureComponents.EntrySet.Controls.Label()
        Me.chkEmailNotice_Hard_Error = New PureComponents.EntrySet.Controls.CheckBox()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.cmdMailTest = New PureComponents.EntrySet.Controls.Button()
        Me.ControlHighlight = New PureComponents.EntrySet.Controls.ControlHighlight()
        Me.ControlFlash = New PureComponents.EntrySet.Controls.ControlFlash(Me.components)
        CType(Me.lblSMTPServer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSMTPServer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSMTPAuthUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSMTPAuthUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSMTPAuthPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSMTPAuthPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSMTPPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSMTPPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSMTPVerbindungMeldung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSMTPAbsender, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSMTPAbsender, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSMTPEmpfaenger, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSMTPEmpfaenger, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelOben.SuspendLayout()
        CType(Me.cmdMailTest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ControlHighlight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ControlFlash, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSMTPServer
        '
        Me.lblSMTPServer.BackColor = System.Drawing.Color.Transparent
        Me.lblSMTPServer.ForeColor = System.Drawing.Color.Black
        Me.lblSMTPServer.Location = New System.Drawing.Point(216, 50)
        Me.lblSMTPServer.Name = "lblSMTPServer"
        Me.lblSMTPServer.Size = New System.Drawing.Size(160, 18)
        LabelStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSMTPServer.Style = LabelStyle1
        Me.lblSMTPServer.TabIndex = 0
        Me.lblSMTPServer.TabStop = False
        Me.lblSMTPServer.Text = "SMTP Server (IP oder Name)"
        Me.lblSMTPServer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSMTPServer
        '
        Me.txtSMTPServer.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtSMTPServer.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtSMTPServer.Description = Nothing
        Me.txtSMTPServer.HintText = ""
        Me.txtSMTPServer.LeftMark.Style = MarkStyle1
        Me.txtSMTPServer.Location = New System.Drawing.Point(10, 49)
        Me.txtSMTPServer.Name = "txtSMTPServer"
        Me.txtSMTPServer.RightMark.Style = MarkStyle2
        ScreenTip4.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip4.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip4.FadeColor = System.Drawing.Color.White
        ScreenTip4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip4.ForeColor = System.Drawing.Color.Black
        Me.txtSMTPServer.ScreenTip = ScreenTip4
        Me.txtSMTPServer.Size = New System.Drawing.Size(200, 20)
        Me.txtSMTPServer.StickyLabel = StickyLabel4
        EditBoxStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle1.FadeColor = System.Drawing.Color.White
        EditBoxStyle1.ProgressStyle = ControlProgressStyle1
        Me.txtSMTPServer.Style = EditBoxStyle1
        Me.txtSMTPServer.TabIndex = 0
        '
        'txtSMTPAuthUser
        '
        Me.txtSMTPAuthUser.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtSMTPAuthUser.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtSMTPAuthUser.Description = Nothing
        Me.txtSMTPAuthUser.HintText = ""
        Me.txtSMTPAuthUser.LeftMark.Style = MarkStyle3
        Me.txtSMTPAuthUser.Location = New System.Drawing.Point(10, 75)
        Me.txtSMTPAuthUser.Name = "txtSMTPAuthUser"
        Me.txtSMTPAuthUser.RightMark.Style = MarkStyle4
        ScreenTip5.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip5.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip5.FadeColor = System.Drawing.Color.White
        ScreenTip5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip5.ForeColor = System.Drawing.Color.Black
        Me.txtSMTPAuthUser.ScreenTip = ScreenTip5
        Me.txtSMTPAuthUser.Size = New System.Drawing.Size(200, 20)
        Me.txtSMTPAuthUser.StickyLabel = StickyLabel1
        EditBoxStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle2.FadeColor = System.Drawing.Color.White
        EditBoxStyle2.ProgressStyle = ControlProgressStyle2
        Me.txtSMTPAuthUser.Style = EditBoxStyle2
        Me.txtSMTPAuthUser.TabIndex = 1
        '
        'lblSMTPAuthUser
        '
        Me.lblSMTPAuthUser.BackColor = System.Drawing.Color.Transparent
        Me.lblSMTPAuthUser.ForeColor = System.Drawing.Color.Black
        Me.lblSMTPAuthUser.Location = New System.Drawing.Point(216, 76)
        Me.lblSMTPAuthUser.Name = "lblSMTPAuthUser"
        Me.lblSMTPAuthUser.Size = New System.Drawing.Size(160, 18)
        LabelStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSMTPAuthUser.Style = LabelStyle2
        Me.lblSMTPAuthUser.TabIndex = 3
        Me.lblSMTPAuthUser.TabStop = False
        Me.lblSMTPAuthUser.Text = "Auth. Benutzername"
        Me.lblSMTPAuthUser.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSMTPAuthPassword
        '
        Me.txtSMTPAuthPassword.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtSMTPAuthPassword.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtSMTPAuthPassword.Description = Nothing
        Me.txtSMTPAuthPassword.HintText = ""
        Me.txtSMTPAuthPassword.LeftMark.Style = MarkStyle5
        Me.txtSMTPAuthPassword.Location = New System.Drawing.Point(10, 101)
        Me.txtSMTPAuthPassword.Name = "txtSMTPAuthPassword"
        Me.txtSMTPAuthPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSMTPAuthPassword.RightMark.Style = MarkStyle6
        ScreenTip6.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip6.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip6.FadeColor = System.Drawing.Color.White
        ScreenTip6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip6.ForeColor = System.Drawing.Color.Black
        Me.txtSMTPAuthPassword.ScreenTip = ScreenTip6
        Me.txtSMTPAuthPassword.Size = New System.Drawing.Size(200, 20)
        Me.txtSMTPAuthPassword.StickyLabel = StickyLabel2
        EditBoxStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle3.FadeColor = System.Drawing.Color.White
        EditBoxStyle3.ProgressStyle = ControlProgressStyle3
        Me.txtSMTPAuthPassword.Style = EditBoxStyle3
        Me.txtSMTPAuthPassword.TabIndex = 2
        '
        'lblSMTPAuthPassword
        '
        Me.lblSMTPAuthPassword.BackColor = System.Drawing.Color.Transparent
        Me.lblSMTPAuthPassword.ForeColor = System.Drawing.Color.Black
        Me.lblSMTPAuthPassword.Location = New System.Drawing.Point(216, 102)
        Me.lblSMTPAuthPassword.Name = "lblSMTPAuthPassword"
        Me.lblSMTPAuthPassword.Size = New System.Drawing.Size(160, 18)
        LabelStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSMTPAuthPassword.Style = LabelStyle3
        Me.lblSMTPAuthPassword.TabIndex = 5
        Me.lblSMTPAuthPassword.TabStop = False
        Me.lblSMTPAuthPassword.Text = "Auth. Kennwort"
        Me.lblSMTPAuthPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSMTPPort
        '
        Me.txtSMTPPort.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtSMTPPort.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtSMTPPort.Description = Nothing
        Me.txtSMTPPort.HintText = ""
        Me.txtSMTPPort.LeftMark.Style = MarkStyle7
        Me.txtSMTPPort.Location = New System.Drawing.Point(10, 127)
        Me.txtSMTPPort.Name = "txtSMTPPort"
        Me.txtSMTPPort.RightMark.Style = MarkStyle8
        ScreenTip7.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip7.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip7.FadeColor = System.Drawing.Color.White
        ScreenTip7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip7.ForeColor = System.Drawing.Color.Black
        Me.txtSMTPPort.ScreenTip = ScreenTip7
        Me.txtSMTPPort.Size = New System.Drawing.Size(62, 20)
        Me.txtSMTPPort.StickyLabel = StickyLabel3
        EditBoxStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle4.FadeColor = System.Drawing.Color.White
        EditBoxStyle4.ProgressStyle = ControlProgressStyle4
        Me.txtSMTPPort.Style = EditBoxStyle4
        Me.txtSMTPPort.TabIndex = 3
        '
        'lblSMTPPort
        '
        Me.lblSMTPPort.BackColor = System.Drawing.Color.Transparent
        Me.lblSMTPPort.ForeColor = System.Drawing.Color.Black
        Me.lblSMTPPort.Location = New System.Drawing.Point(216, 128)
        Me.lblSMTPPort.Name = "lblSMTPPort"
        Me.lblSMTPPort.Size = New System.Drawing.Size(160, 18)
        LabelStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSMTPPort.Style = LabelStyle4
        Me.lblSMTPPort.TabIndex = 9
        Me.lblSMTPPort.TabStop = False
        Me.lblSMTPPort.Text = "Port"
        Me.lblSMTPPort.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSMTPVerbindungMeldung
        '
        Me.lblSMTPVerbindungMeldung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSMTPVerbindungMeldung.BackColor = System.Drawing.Color.Transparent
        Me.lblSMTPVerbindungMeldung.ForeColor = System.Drawing.Color.Black
        Me.lblSMTPVerbindungMeldung.Location = New System.Drawing.Point(10, 262)
        Me.lblSMTPVerbindungMeldung.Name = "lblSMTPVerbindungMeldung"
        Me.lblSMTPVerbindungMeldung.Size = New System.Drawing.Size(497, 70)
        LabelStyle5.BorderStyle = PureComponents.EntrySet.BorderStyle.None
        LabelStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSMTPVerbindungMeldung.Style = LabelStyle5
        Me.lblSMTPVerbindungMeldung.TabIndex = 12
        Me.lblSMTPVerbindungMeldung.TabStop = False
        Me.lblSMTPVerbindungMeldung.Text = "SMTP Verbindung"
        Me.lblSMTPVerbindungMeldung.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSMTPVerbindungMeldung.Visible = False
        '
        'txtSMTPAbsender
        '
        Me.txtSMTPAbsender.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtSMTPAbsender.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtSMTPAbsender.Description = Nothing
        Me.txtSMTPAbsender.HintText = ""
        Me.txtSMTPAbsender.LeftMark.Style = MarkStyle9
        Me.txtSMTPAbsender.Location = New System.Drawing.Point(10, 153)
        Me.txtSMTPAbsender.Name = "txtSMTPAbsender"
        Me.txtSMTPAbsender.RightMark.Style = MarkStyle10
        ScreenTip8.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip8.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip8.FadeColor = System.Drawing.Color.White
        ScreenTip8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip8.ForeColor = System.Drawing.Color.Black
        Me.txtSMTPAbsender.ScreenTip = ScreenTip8
        Me.txtSMTPAbsender.Size = New System.Drawing.Size(200, 20)
        Me.txtSMTPAbsender.StickyLabel = StickyLabel8
        EditBoxStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle5.FadeColor = System.Drawing.Color.White
        EditBoxStyle5.ProgressStyle = ControlProgressStyle5
        Me.txtSMTPAbsender.Style = EditBoxStyle5
        Me.txtSMTPAbsender.TabIndex = 4
        '
        'lblSMTPAbsender
        '
        Me.lblSMTPAbsender.BackColor = System.Drawing.Color.Transparent
        Me.lblSMTPAbsender.ForeColor = System.Drawing.Color.Black
        Me.lblSMTPAbsender.Location = New System.Drawing.Point(216, 154)
        Me.lblSMTPAbsender.Name = "lblSMTPAbsender"
        Me.lblSMTPAbsender.Size = New System.Drawing.Size(160, 18)
        LabelStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSMTPAbsender.Style = LabelStyle6
        Me.lblSMTPAbsender.TabIndex = 17
        Me.lblSMTPAbsender.TabStop = False
        Me.lblSMTPAbsender.Text = "Absender Email Adresse"
        Me.lblSMTPAbsender.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSMTPEmpfaenger
        '
        Me.txtSMTPEmpfaenger.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtSMTPEmpfaenger.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtSMTPEmpfaenger.Description = Nothing
        Me.txtSMTPEmpfaenger.HintText = ""
        Me.txtSMTPEmpfaenger.LeftMark.Style = MarkStyle11
        Me.txtSMTPEmpfaenger.Location = New System.Drawing.Point(10, 179)
        Me.txtSMTPEmpfaenger.Name = "txtSMTPEmpfaenger"
        Me.txtSMTPEmpfaenger.RightMark.Style = MarkStyle12
        ScreenTip9.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip9.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip9.FadeColor = System.Drawing.Color.White
        ScreenTip9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip9.ForeColor = System.Drawing.Color.Black
        Me.txtSMTPEmpfaenger.ScreenTip = ScreenTip9
        Me.txtSMTPEmpfaenger.Size = New System.Drawing.Size(200, 20)
        Me.txtSMTPEmpfaenger.StickyLabel = StickyLabel9
        EditBoxStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle6.FadeColor = System.Drawing.Color.White
        EditBoxStyle6.ProgressStyle = ControlProgressStyle6
        Me.txtSMTPEmpfaenger.Style = EditBoxStyle6
        Me.txtSMTPEmpfaenger.TabIndex = 5
        '
        'lblSMTPEmpfaenger
        '
        Me.lblSMTPEmpfaenger.BackColor = System.Drawing.Color.Transparent
        Me.lblSMTPEmpfaenger.ForeColor = System.Drawing.Color.Black
        Me.lblSMTPEmpfaenger.Location = New System.Drawing.Point(216, 180)
        Me.lblSMTPEmpfaenger.Name = "lblSMTPEmpfaenger"
        Me.lblSMTPEmpfaenger.Size = New System.Drawing.Size(160, 18)
        LabelStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSMTPEmpfaenger.Style = LabelStyle7
        Me.lblSMTPEmpfaenger.TabIndex = 19
        Me.lblSMTPEmpfaenger.TabStop = False
        Me.lblSMTPEmpfaenger.Text = "Empfänger Email Adresse"
        Me.lblSMTPEmpfaenger.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkEmailNotice_Hard_Error
        '
        Me.chkEmailNotice_Hard_Error.Description = Nothing
        Me.chkEmailNotice_Hard_Error.Location = New System.Drawing.Point(10, 205)
        Me.chkEmailNotice_Hard_Error.Name = "chkEmailNotice_Hard_Error"
        Me.chkEmailNotice_Hard_Error.Size = New System.Drawing.Size(220, 14)
        CheckBoxStyle1.CheckStyle = CheckSignStyle1
        CheckBoxStyle1.LabelStyle = CheckBoxLabelStyle1
        Me.chkEmailNotice_Hard_Error.Style = CheckBoxStyle1
        Me.chkEmailNotice_Hard_Error.TabIndex = 6
        Me.chkEmailNotice_Hard_Error.Text = "Mail bei Ausnahmefehler schicken"
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(536, 41)
        Me.PanelOben.TabIndex = 87
        '
        'lblHeadline
        '
        Me.lblHeadline.AutoSize = True
        Me.lblHeadline.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(506, 16)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Hier sind die Einstellungen für den Versand von Mails aus ASConnect zu hinterlege" & _
    "n."
        '
        'cmdMailTest
        '
        Me.cmdMailTest.Description = Nothing
        Me.cmdMailTest.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdMailTest.Image = My.Resources.Resources.Wizard
        Me.cmdMailTest.Location = New System.Drawing.Point(10, 225)
        Me.cmdMailTest.Name = "cmdMailTest"
        Me.cmdMailTest.Size = New System.Drawing.Size(141, 31)
        ButtonStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMailTest.Style = ButtonStyle1
        Me.cmdMailTest.TabIndex = 7
        Me.cmdMailTest.Text = "testen"
        '
        'ControlHighlight
        '
        Me.ControlHighlight.DescriptionControl = Nothing
        Me.ControlHighlight.FocusBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ControlHighlight.HostingForm = Me
        '
        'ControlFlash
        '
        Me.ControlFlash.Control = Me.lblSMTPVerbindungMeldung
        '
        'frmEinstAllgMail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(536, 421)
        Me.Controls.Add(Me.PanelOben)
        Me.Controls.Add(Me.chkEmailNotice_Hard_Error)
        Me.Controls.Add(Me.txtSMTPEmpfaenger)
        Me.Controls.Add(Me.lblSMTPEmpfaenger)
        Me.Controls.Add(Me.txtSMTPAbsender)
        Me.Controls.Add(Me.lblSMTPAbsender)
        Me.Controls.Add(Me.lblSMTPVerbindungMeldung)
        Me.Controls.Add(Me.cmdMailTest)
        Me.Controls.Add(Me.txtSMTPPort)
        Me.Controls.Add(Me.lblSMTPPort)
        Me.Controls.Add(Me.txtSMTPAuthPassword)
        Me.Controls.Add(Me.lblSMTPAuthPassword)
        Me.Controls.Add(Me.txtSMTPAuthUser)
        Me.Controls.Add(Me.lblSMTPAuthUser)
        Me.Controls.Add(Me.txtSMTPServer)
        Me.Controls.Add(Me.lblSMTPServer)
        Me.Name = "frmEinstAllgMail"
        Me.Text = "frmEinstAllgMail"
        CType(Me.lblSMTPServer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSMTPServer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSMTPAuthUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSMTPAuthUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSMTPAuthPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSMTPAuthPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSMTPPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSMTPPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSMTPVerbindungMeldung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSMTPAbsender, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSMTPAbsender, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSMTPEmpfaenger, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSMTPEmpfaenger, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.cmdMailTest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ControlHighlight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ControlFlash, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtSMTPServer As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblSMTPServer As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtSMTPAuthUser As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblSMTPAuthUser As PureComponents.EntrySet.Controls.Label
    Friend WithEvents ControlHighlight As PureComponents.EntrySet.Controls.ControlHighlight
    Friend WithEvents txtSMTPAuthPassword As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblSMTPAuthPassword As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtSMTPPort As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblSMTPPort As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdMailTest As PureComponents.EntrySet.Controls.Button
    Friend WithEvents lblSMTPVerbindungMeldung As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtSMTPEmpfaenger As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblSMTPEmpfaenger As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtSMTPAbsender As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblSMTPAbsender As PureComponents.EntrySet.Controls.Label
    Friend WithEvents chkEmailNotice_Hard_Error As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents ControlFlash As PureComponents.EntrySet.Controls.ControlFlash
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
End Class
