<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEinstAllgAutomatik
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
        Dim MarkStyle1 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark1 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim CheckBoxStyle4 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle4 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle4 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim CheckBoxStyle5 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle5 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle5 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim CheckBoxStyle2 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle2 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle2 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim CheckBoxStyle6 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle6 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle6 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim LabelStyle3 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim CheckBoxStyle3 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle3 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle3 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim LabelStyle1 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim Mark4 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle4 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark5 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle5 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip3 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel4 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim ComboBoxStyle2 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle()
        Dim ComboBoxStyleList2 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList()
        Dim ComboBoxStyleListItem2 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem()
        Dim ControlProgressStyle2 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim Mark6 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle7 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark7 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle8 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip4 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel5 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim SpinEditBoxStyle3 As PureComponents.EntrySet.Controls.SpinEditBoxStyle = New PureComponents.EntrySet.Controls.SpinEditBoxStyle()
        Dim ControlProgressStyle4 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim Mark2 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle2 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark3 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle3 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip2 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel3 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim SpinEditBoxStyle2 As PureComponents.EntrySet.Controls.SpinEditBoxStyle = New PureComponents.EntrySet.Controls.SpinEditBoxStyle()
        Dim ControlProgressStyle3 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle4 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim Mark8 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle6 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip5 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel6 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim ComboBoxStyle3 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle()
        Dim ComboBoxStyleList3 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList()
        Dim ComboBoxStyleListItem3 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem()
        Dim ControlProgressStyle5 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle5 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim DividerStyle1 As PureComponents.EntrySet.Controls.DividerStyle = New PureComponents.EntrySet.Controls.DividerStyle()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.lblIntervallArtikelabgleich = New PureComponents.EntrySet.Controls.Label()
        Me.NUDIntervallArtikelabgleich = New PureComponents.EntrySet.Controls.SpinEditBox()
        Me.NUDIntervallBestellungabgleich = New PureComponents.EntrySet.Controls.SpinEditBox()
        Me.lblIntervallBestellungabgleich = New PureComponents.EntrySet.Controls.Label()
        Me.chkAutoLogon = New PureComponents.EntrySet.Controls.CheckBox()
        Me.chkAutoStartArtikelabgleich = New PureComponents.EntrySet.Controls.CheckBox()
        Me.chkAutoStartBestellungabgleich = New PureComponents.EntrySet.Controls.CheckBox()
        Me.chkAutoCheckForOnlineupdate = New PureComponents.EntrySet.Controls.CheckBox()
        Me.lblUhrzeitProgrammBeenden = New PureComponents.EntrySet.Controls.Label()
        Me.ComboUhrzeitProgrammBeenden = New PureComponents.EntrySet.Controls.ComboBox()
        Me.ComboAutoCloseMessagebox = New PureComponents.EntrySet.Controls.ComboBox()
        Me.lblAutoCloseMessageBox = New PureComponents.EntrySet.Controls.Label()
        Me.Divider1 = New PureComponents.EntrySet.Controls.Divider()
        Me.chkNoSuperVisorNeeded = New PureComponents.EntrySet.Controls.CheckBox()
        Me.ControlHighlight = New PureComponents.EntrySet.Controls.ControlHighlight()
        Me.ControlFlash = New PureComponents.EntrySet.Controls.ControlFlash(Me.components)
        Me.PanelOben.SuspendLayout()
        CType(Me.lblIntervallArtikelabgleich, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUDIntervallArtikelabgleich, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUDIntervallBestellungabgleich, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblIntervallBestellungabgleich, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblUhrzeitProgrammBeenden, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboUhrzeitProgrammBeenden, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboAutoCloseMessagebox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAutoCloseMessageBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ControlHighlight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ControlFlash, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.lblHeadline.Size = New System.Drawing.Size(352, 16)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Hier sind die Einstellungen für die Automatik zu hinterlegen"
        '
        'lblIntervallArtikelabgleich
        '
        Me.lblIntervallArtikelabgleich.BackColor = System.Drawing.Color.Transparent
        Me.lblIntervallArtikelabgleich.ForeColor = System.Drawing.Color.Black
        Me.lblIntervallArtikelabgleich.Location = New System.Drawing.Point(92, 47)
        Me.lblIntervallArtikelabgleich.Name = "lblIntervallArtikelabgleich"
        Me.lblIntervallArtikelabgleich.Size = New System.Drawing.Size(233, 20)
        LabelStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIntervallArtikelabgleich.Style = LabelStyle3
        Me.lblIntervallArtikelabgleich.TabIndex = 88
        Me.lblIntervallArtikelabgleich.TabStop = False
        Me.lblIntervallArtikelabgleich.Text = "Intervall Artikelabgleich in Minuten"
        '
        'NUDIntervallArtikelabgleich
        '
        Me.NUDIntervallArtikelabgleich.DecimalPlaces = 0
        Me.NUDIntervallArtikelabgleich.Description = Nothing
        Me.NUDIntervallArtikelabgleich.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Mark1.Style = MarkStyle1
        Me.NUDIntervallArtikelabgleich.LeftMark = Mark1
        Me.NUDIntervallArtikelabgleich.Location = New System.Drawing.Point(15, 47)
        Me.NUDIntervallArtikelabgleich.Maximum = New Decimal(New Integer() {90, 0, 0, 0})
        Me.NUDIntervallArtikelabgleich.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUDIntervallArtikelabgleich.Name = "NUDIntervallArtikelabgleich"
        Me.NUDIntervallArtikelabgleich.Prefix = ""
        Mark4.Style = MarkStyle4
        Me.NUDIntervallArtikelabgleich.RightMark = Mark4
        ScreenTip3.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip3.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip3.FadeColor = System.Drawing.Color.White
        ScreenTip3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip3.ForeColor = System.Drawing.Color.Black
        Me.NUDIntervallArtikelabgleich.ScreenTip = ScreenTip3
        Me.NUDIntervallArtikelabgleich.Size = New System.Drawing.Size(70, 20)
        Me.NUDIntervallArtikelabgleich.StickyLabel = StickyLabel4
        ControlProgressStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle2.FadeColor = System.Drawing.Color.White
        SpinEditBoxStyle3.ProgressStyle = ControlProgressStyle2
        Me.NUDIntervallArtikelabgleich.Style = SpinEditBoxStyle3
        Me.NUDIntervallArtikelabgleich.Suffix = ""
        Me.NUDIntervallArtikelabgleich.TabIndex = 89
        Me.NUDIntervallArtikelabgleich.Text = "1"
        Me.NUDIntervallArtikelabgleich.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NUDIntervallArtikelabgleich.ThousandsSeparator = False
        Me.NUDIntervallArtikelabgleich.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NUDIntervallBestellungabgleich
        '
        Me.NUDIntervallBestellungabgleich.DecimalPlaces = 0
        Me.NUDIntervallBestellungabgleich.Description = Nothing
        Me.NUDIntervallBestellungabgleich.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Mark6.Style = MarkStyle7
        Me.NUDIntervallBestellungabgleich.LeftMark = Mark6
        Me.NUDIntervallBestellungabgleich.Location = New System.Drawing.Point(15, 73)
        Me.NUDIntervallBestellungabgleich.Maximum = New Decimal(New Integer() {90, 0, 0, 0})
        Me.NUDIntervallBestellungabgleich.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUDIntervallBestellungabgleich.Name = "NUDIntervallBestellungabgleich"
        Me.NUDIntervallBestellungabgleich.Prefix = ""
        Mark7.Style = MarkStyle8
        Me.NUDIntervallBestellungabgleich.RightMark = Mark7
        ScreenTip4.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip4.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip4.FadeColor = System.Drawing.Color.White
        ScreenTip4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip4.ForeColor = System.Drawing.Color.Black
        Me.NUDIntervallBestellungabgleich.ScreenTip = ScreenTip4
        Me.NUDIntervallBestellungabgleich.Size = New System.Drawing.Size(70, 20)
        Me.NUDIntervallBestellungabgleich.StickyLabel = StickyLabel5
        ControlProgressStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle4.FadeColor = System.Drawing.Color.White
        SpinEditBoxStyle2.ProgressStyle = ControlProgressStyle4
        Me.NUDIntervallBestellungabgleich.Style = SpinEditBoxStyle2
        Me.NUDIntervallBestellungabgleich.Suffix = ""
        Me.NUDIntervallBestellungabgleich.TabIndex = 90
        Me.NUDIntervallBestellungabgleich.Text = "1"
        Me.NUDIntervallBestellungabgleich.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NUDIntervallBestellungabgleich.ThousandsSeparator = False
        Me.NUDIntervallBestellungabgleich.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblIntervallBestellungabgleich
        '
        Me.lblIntervallBestellungabgleich.BackColor = System.Drawing.Color.Transparent
        Me.lblIntervallBestellungabgleich.ForeColor = System.Drawing.Color.Black
        Me.lblIntervallBestellungabgleich.Location = New System.Drawing.Point(92, 73)
        Me.lblIntervallBestellungabgleich.Name = "lblIntervallBestellungabgleich"
        Me.lblIntervallBestellungabgleich.Size = New System.Drawing.Size(233, 20)
        LabelStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIntervallBestellungabgleich.Style = LabelStyle1
        Me.lblIntervallBestellungabgleich.TabIndex = 91
        Me.lblIntervallBestellungabgleich.TabStop = False
        Me.lblIntervallBestellungabgleich.Text = "Intervall Bestellungabgleich in Minuten"
        '
        'chkAutoLogon
        '
        Me.chkAutoLogon.Description = Nothing
        Me.chkAutoLogon.Location = New System.Drawing.Point(92, 182)
        Me.chkAutoLogon.Name = "chkAutoLogon"
        Me.chkAutoLogon.Size = New System.Drawing.Size(259, 20)
        CheckBoxStyle4.CheckStyle = CheckSignStyle4
        CheckBoxStyle4.LabelStyle = CheckBoxLabelStyle4
        Me.chkAutoLogon.Style = CheckBoxStyle4
        Me.chkAutoLogon.TabIndex = 92
        Me.chkAutoLogon.Text = "Autologon bei Programmstart"
        '
        'chkAutoStartArtikelabgleich
        '
        Me.chkAutoStartArtikelabgleich.Description = Nothing
        Me.chkAutoStartArtikelabgleich.Location = New System.Drawing.Point(92, 208)
        Me.chkAutoStartArtikelabgleich.Name = "chkAutoStartArtikelabgleich"
        Me.chkAutoStartArtikelabgleich.Size = New System.Drawing.Size(272, 20)
        CheckBoxStyle5.CheckStyle = CheckSignStyle5
        CheckBoxStyle5.LabelStyle = CheckBoxLabelStyle5
        Me.chkAutoStartArtikelabgleich.Style = CheckBoxStyle5
        Me.chkAutoStartArtikelabgleich.TabIndex = 93
        Me.chkAutoStartArtikelabgleich.Text = "Autostart Artikelabgleich bei Programmstart"
        '
        'chkAutoStartBestellungabgleich
        '
        Me.chkAutoStartBestellungabgleich.Description = Nothing
        Me.chkAutoStartBestellungabgleich.Location = New System.Drawing.Point(92, 234)
        Me.chkAutoStartBestellungabgleich.Name = "chkAutoStartBestellungabgleich"
        Me.chkAutoStartBestellungabgleich.Size = New System.Drawing.Size(272, 20)
        CheckBoxStyle2.CheckStyle = CheckSignStyle2
        CheckBoxStyle2.LabelStyle = CheckBoxLabelStyle2
        Me.chkAutoStartBestellungabgleich.Style = CheckBoxStyle2
        Me.chkAutoStartBestellungabgleich.TabIndex = 94
        Me.chkAutoStartBestellungabgleich.Text = "Autostart Bestellungabgleich bei Programmstart"
        '
        'chkAutoCheckForOnlineupdate
        '
        Me.chkAutoCheckForOnlineupdate.Description = Nothing
        Me.chkAutoCheckForOnlineupdate.Location = New System.Drawing.Point(92, 260)
        Me.chkAutoCheckForOnlineupdate.Name = "chkAutoCheckForOnlineupdate"
        Me.chkAutoCheckForOnlineupdate.Size = New System.Drawing.Size(272, 20)
        CheckBoxStyle6.CheckStyle = CheckSignStyle6
        CheckBoxStyle6.LabelStyle = CheckBoxLabelStyle6
        Me.chkAutoCheckForOnlineupdate.Style = CheckBoxStyle6
        Me.chkAutoCheckForOnlineupdate.TabIndex = 95
        Me.chkAutoCheckForOnlineupdate.Text = "Beim Starten auf Online Updates prüfen"
        '
        'lblUhrzeitProgrammBeenden
        '
        Me.lblUhrzeitProgrammBeenden.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUhrzeitProgrammBeenden.BackColor = System.Drawing.Color.Transparent
        Me.lblUhrzeitProgrammBeenden.ForeColor = System.Drawing.Color.Black
        Me.lblUhrzeitProgrammBeenden.Location = New System.Drawing.Point(92, 99)
        Me.lblUhrzeitProgrammBeenden.Name = "lblUhrzeitProgrammBeenden"
        Me.lblUhrzeitProgrammBeenden.Size = New System.Drawing.Size(446, 30)
        LabelStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUhrzeitProgrammBeenden.Style = LabelStyle4
        Me.lblUhrzeitProgrammBeenden.TabIndex = 98
        Me.lblUhrzeitProgrammBeenden.TabStop = False
        Me.lblUhrzeitProgrammBeenden.Text = "Um eine externe Datensicherung zu ermöglichen können Sie hier eine Uhrzeit einste" & _
            "llen, wann das Programm zeitgesteuert beendet wird."
        '
        'ComboUhrzeitProgrammBeenden
        '
        Me.ComboUhrzeitProgrammBeenden.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.ComboUhrzeitProgrammBeenden.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ComboUhrzeitProgrammBeenden.Description = Nothing
        Me.ComboUhrzeitProgrammBeenden.DropDownMode = PureComponents.EntrySet.Controls.DropDownMode.List
        Me.ComboUhrzeitProgrammBeenden.DropDownVisibleItems = 12
        Mark3.Style = MarkStyle3
        Me.ComboUhrzeitProgrammBeenden.LeftMark = Mark3
        Me.ComboUhrzeitProgrammBeenden.Location = New System.Drawing.Point(15, 99)
        Me.ComboUhrzeitProgrammBeenden.Name = "ComboUhrzeitProgrammBeenden"
        Me.ComboUhrzeitProgrammBeenden.ReadOnly = True
        Mark5.Style = MarkStyle5
        Me.ComboUhrzeitProgrammBeenden.RightMark = Mark5
        ScreenTip2.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip2.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip2.FadeColor = System.Drawing.Color.White
        ScreenTip2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip2.ForeColor = System.Drawing.Color.Black
        Me.ComboUhrzeitProgrammBeenden.ScreenTip = ScreenTip2
        Me.ComboUhrzeitProgrammBeenden.Size = New System.Drawing.Size(70, 20)
        Me.ComboUhrzeitProgrammBeenden.StickyLabel = StickyLabel3
        ComboBoxStyleList2.ItemStyle = ComboBoxStyleListItem2
        ComboBoxStyle2.ListStyle = ComboBoxStyleList2
        ControlProgressStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle3.FadeColor = System.Drawing.Color.White
        ComboBoxStyle2.ProgressStyle = ControlProgressStyle3
        Me.ComboUhrzeitProgrammBeenden.Style = ComboBoxStyle2
        Me.ComboUhrzeitProgrammBeenden.TabIndex = 99
        '
        'ComboAutoCloseMessagebox
        '
        Me.ComboAutoCloseMessagebox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboAutoCloseMessagebox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboAutoCloseMessagebox.Description = Nothing
        Mark2.Style = MarkStyle2
        Me.ComboAutoCloseMessagebox.LeftMark = Mark2
        Me.ComboAutoCloseMessagebox.Location = New System.Drawing.Point(15, 135)
        Me.ComboAutoCloseMessagebox.Name = "ComboAutoCloseMessagebox"
        Mark8.Style = MarkStyle6
        Me.ComboAutoCloseMessagebox.RightMark = Mark8
        ScreenTip5.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip5.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip5.FadeColor = System.Drawing.Color.White
        ScreenTip5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip5.ForeColor = System.Drawing.Color.Black
        Me.ComboAutoCloseMessagebox.ScreenTip = ScreenTip5
        Me.ComboAutoCloseMessagebox.Size = New System.Drawing.Size(70, 20)
        Me.ComboAutoCloseMessagebox.StickyLabel = StickyLabel6
        ComboBoxStyleList3.ItemStyle = ComboBoxStyleListItem3
        ComboBoxStyle3.ListStyle = ComboBoxStyleList3
        ControlProgressStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle5.FadeColor = System.Drawing.Color.White
        ComboBoxStyle3.ProgressStyle = ControlProgressStyle5
        Me.ComboAutoCloseMessagebox.Style = ComboBoxStyle3
        Me.ComboAutoCloseMessagebox.TabIndex = 100
        Me.ComboAutoCloseMessagebox.Visible = False
        '
        'lblAutoCloseMessageBox
        '
        Me.lblAutoCloseMessageBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAutoCloseMessageBox.BackColor = System.Drawing.Color.Transparent
        Me.lblAutoCloseMessageBox.ForeColor = System.Drawing.Color.Black
        Me.lblAutoCloseMessageBox.Location = New System.Drawing.Point(92, 135)
        Me.lblAutoCloseMessageBox.Name = "lblAutoCloseMessageBox"
        Me.lblAutoCloseMessageBox.Size = New System.Drawing.Size(432, 41)
        LabelStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAutoCloseMessageBox.Style = LabelStyle5
        Me.lblAutoCloseMessageBox.TabIndex = 101
        Me.lblAutoCloseMessageBox.TabStop = False
        Me.lblAutoCloseMessageBox.Text = "Abfrage und Warnmeldungen automatisch nach x Sekunden schließen. 0 einstellen, we" & _
            "nn die Nachrichten nicht automatisch geschlossen werden sollen."
        Me.lblAutoCloseMessageBox.Visible = False
        '
        'Divider1
        '
        Me.Divider1.Location = New System.Drawing.Point(92, 286)
        Me.Divider1.Name = "Divider1"
        Me.Divider1.Size = New System.Drawing.Size(422, 12)
        DividerStyle1.Fading = PureComponents.EntrySet.Controls.DividerFading.None
        Me.Divider1.Style = DividerStyle1
        Me.Divider1.TabIndex = 102
        Me.Divider1.TabStop = False
        '
        'chkNoSuperVisorNeeded
        '
        Me.chkNoSuperVisorNeeded.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkNoSuperVisorNeeded.Description = Nothing
        Me.chkNoSuperVisorNeeded.Location = New System.Drawing.Point(92, 304)
        Me.chkNoSuperVisorNeeded.Name = "chkNoSuperVisorNeeded"
        Me.chkNoSuperVisorNeeded.Size = New System.Drawing.Size(422, 30)
        CheckBoxStyle3.CheckStyle = CheckSignStyle3
        CheckBoxStyle3.LabelStyle = CheckBoxLabelStyle3
        Me.chkNoSuperVisorNeeded.Style = CheckBoxStyle3
        Me.chkNoSuperVisorNeeded.TabIndex = 103
        Me.chkNoSuperVisorNeeded.Text = "Konfigurationseinstellungen dürfen auch ohne Supervisor Account aufgerufen werden" & _
            ""
        '
        'ControlHighlight
        '
        Me.ControlHighlight.DescriptionControl = Nothing
        Me.ControlHighlight.FocusBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ControlHighlight.HostingForm = Me
        '
        'ControlFlash
        '
        Me.ControlFlash.Control = Nothing
        '
        'frmEinstAllgAutomatik
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(536, 376)
        Me.Controls.Add(Me.chkNoSuperVisorNeeded)
        Me.Controls.Add(Me.Divider1)
        Me.Controls.Add(Me.lblAutoCloseMessageBox)
        Me.Controls.Add(Me.ComboAutoCloseMessagebox)
        Me.Controls.Add(Me.ComboUhrzeitProgrammBeenden)
        Me.Controls.Add(Me.lblUhrzeitProgrammBeenden)
        Me.Controls.Add(Me.chkAutoCheckForOnlineupdate)
        Me.Controls.Add(Me.chkAutoStartBestellungabgleich)
        Me.Controls.Add(Me.chkAutoStartArtikelabgleich)
        Me.Controls.Add(Me.chkAutoLogon)
        Me.Controls.Add(Me.lblIntervallBestellungabgleich)
        Me.Controls.Add(Me.NUDIntervallBestellungabgleich)
        Me.Controls.Add(Me.NUDIntervallArtikelabgleich)
        Me.Controls.Add(Me.lblIntervallArtikelabgleich)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "frmEinstAllgAutomatik"
        Me.Text = "frmEinstAllgAutomatik"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.lblIntervallArtikelabgleich, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUDIntervallArtikelabgleich, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUDIntervallBestellungabgleich, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblIntervallBestellungabgleich, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblUhrzeitProgrammBeenden, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboUhrzeitProgrammBeenden, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboAutoCloseMessagebox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAutoCloseMessageBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ControlHighlight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ControlFlash, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ControlHighlight As PureComponents.EntrySet.Controls.ControlHighlight
    Friend WithEvents ControlFlash As PureComponents.EntrySet.Controls.ControlFlash
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
    Friend WithEvents lblIntervallBestellungabgleich As PureComponents.EntrySet.Controls.Label
    Friend WithEvents NUDIntervallBestellungabgleich As PureComponents.EntrySet.Controls.SpinEditBox
    Friend WithEvents NUDIntervallArtikelabgleich As PureComponents.EntrySet.Controls.SpinEditBox
    Friend WithEvents lblIntervallArtikelabgleich As PureComponents.EntrySet.Controls.Label
    Friend WithEvents chkAutoStartBestellungabgleich As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents chkAutoStartArtikelabgleich As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents chkAutoLogon As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents ComboUhrzeitProgrammBeenden As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents lblUhrzeitProgrammBeenden As PureComponents.EntrySet.Controls.Label
    Friend WithEvents chkAutoCheckForOnlineupdate As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents ComboAutoCloseMessagebox As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents lblAutoCloseMessageBox As PureComponents.EntrySet.Controls.Label
    Friend WithEvents Divider1 As PureComponents.EntrySet.Controls.Divider
    Friend WithEvents chkNoSuperVisorNeeded As PureComponents.EntrySet.Controls.CheckBox
End Class
