<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEinstSyncArtikAllgemein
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
        Dim LabelStyle1 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle2 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim MarkStyle1 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle2 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip1 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel1 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim EditBoxStyle1 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle()
        Dim ControlProgressStyle1 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim ButtonStyle1 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim LabelStyle3 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle4 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim CheckBoxStyle1 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle1 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle1 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim Mark1 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle3 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark2 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle4 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip2 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel2 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim SpinEditBoxStyle1 As PureComponents.EntrySet.Controls.SpinEditBoxStyle = New PureComponents.EntrySet.Controls.SpinEditBoxStyle()
        Dim ControlProgressStyle2 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim Mark3 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle5 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark4 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle6 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip3 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel3 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim SpinEditBoxStyle2 As PureComponents.EntrySet.Controls.SpinEditBoxStyle = New PureComponents.EntrySet.Controls.SpinEditBoxStyle()
        Dim ControlProgressStyle3 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim CheckBoxStyle2 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle2 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle2 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim CheckBoxStyle3 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle3 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle3 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim Mark5 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle7 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim Mark6 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle8 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip4 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel4 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        Dim ComboBoxStyle1 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle()
        Dim ComboBoxStyleList1 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList()
        Dim ComboBoxStyleListItem1 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem()
        Dim ControlProgressStyle4 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        Dim LabelStyle5 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim CheckBoxStyle4 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle4 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim CheckBoxLabelStyle4 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.LBoxUsedSiteID = New System.Windows.Forms.CheckedListBox()
        Me.txtUsedSiteID = New System.Windows.Forms.TextBox()
        Me.lblUsedSiteID = New PureComponents.EntrySet.Controls.Label()
        Me.lblASBilderpfad = New PureComponents.EntrySet.Controls.Label()
        Me.txtASBilderpfad = New PureComponents.EntrySet.Controls.EditBox()
        Me.cmdASBilderpfad = New PureComponents.EntrySet.Controls.Button()
        Me.lblASPicMax = New PureComponents.EntrySet.Controls.Label()
        Me.lblASPicMaxHeight = New PureComponents.EntrySet.Controls.Label()
        Me.chkASPicUpscale = New PureComponents.EntrySet.Controls.CheckBox()
        Me.nudASPicMaxHeight = New PureComponents.EntrySet.Controls.SpinEditBox()
        Me.nudASPicMaxWidth = New PureComponents.EntrySet.Controls.SpinEditBox()
        Me.chkCheck_Kein_Umsatz = New PureComponents.EntrySet.Controls.CheckBox()
        Me.chkNoLagerFeldzuweisung = New PureComponents.EntrySet.Controls.CheckBox()
        Me.ComboASStandardlager = New PureComponents.EntrySet.Controls.ComboBox()
        Me.lblASStandardlager = New PureComponents.EntrySet.Controls.Label()
        Me.txtASStandardlager = New System.Windows.Forms.TextBox()
        Me.chkNoStockReserved = New PureComponents.EntrySet.Controls.CheckBox()
        Me.ControlHighlight = New PureComponents.EntrySet.Controls.ControlHighlight()
        Me.ControlFlash = New PureComponents.EntrySet.Controls.ControlFlash(Me.components)
        Me.PanelOben.SuspendLayout()
        CType(Me.lblUsedSiteID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblASBilderpfad, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtASBilderpfad, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdASBilderpfad, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblASPicMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblASPicMaxHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudASPicMaxHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudASPicMaxWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboASStandardlager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblASStandardlager, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.PanelOben.Size = New System.Drawing.Size(679, 41)
        Me.PanelOben.TabIndex = 87
        '
        'lblHeadline
        '
        Me.lblHeadline.AutoSize = True
        Me.lblHeadline.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(275, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Allgemeine Artikeleinstellungen"
        '
        'LBoxUsedSiteID
        '
        Me.LBoxUsedSiteID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LBoxUsedSiteID.FormattingEnabled = True
        Me.LBoxUsedSiteID.Location = New System.Drawing.Point(12, 246)
        Me.LBoxUsedSiteID.Name = "LBoxUsedSiteID"
        Me.LBoxUsedSiteID.Size = New System.Drawing.Size(244, 229)
        Me.LBoxUsedSiteID.TabIndex = 88
        Me.LBoxUsedSiteID.Tag = "indirekt"
        '
        'txtUsedSiteID
        '
        Me.txtUsedSiteID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtUsedSiteID.Location = New System.Drawing.Point(262, 246)
        Me.txtUsedSiteID.Name = "txtUsedSiteID"
        Me.txtUsedSiteID.Size = New System.Drawing.Size(125, 20)
        Me.txtUsedSiteID.TabIndex = 89
        '
        'lblUsedSiteID
        '
        Me.lblUsedSiteID.BackColor = System.Drawing.Color.Transparent
        Me.lblUsedSiteID.ForeColor = System.Drawing.Color.Black
        Me.lblUsedSiteID.Location = New System.Drawing.Point(12, 225)
        Me.lblUsedSiteID.Name = "lblUsedSiteID"
        Me.lblUsedSiteID.Size = New System.Drawing.Size(127, 19)
        LabelStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUsedSiteID.Style = LabelStyle1
        Me.lblUsedSiteID.TabIndex = 90
        Me.lblUsedSiteID.TabStop = False
        Me.lblUsedSiteID.Text = "verwendete Marktplätze"
        '
        'lblASBilderpfad
        '
        Me.lblASBilderpfad.BackColor = System.Drawing.Color.Transparent
        Me.lblASBilderpfad.ForeColor = System.Drawing.Color.Black
        Me.lblASBilderpfad.Location = New System.Drawing.Point(12, 47)
        Me.lblASBilderpfad.Name = "lblASBilderpfad"
        Me.lblASBilderpfad.Size = New System.Drawing.Size(142, 16)
        LabelStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblASBilderpfad.Style = LabelStyle2
        Me.lblASBilderpfad.TabIndex = 91
        Me.lblASBilderpfad.TabStop = False
        Me.lblASBilderpfad.Text = "byzo Bilderpfad"
        '
        'txtASBilderpfad
        '
        Me.txtASBilderpfad.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtASBilderpfad.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtASBilderpfad.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtASBilderpfad.Description = Nothing
        Me.txtASBilderpfad.HintText = ""
        Me.txtASBilderpfad.LeftMark.Style = MarkStyle1
        Me.txtASBilderpfad.Location = New System.Drawing.Point(16, 69)
        Me.txtASBilderpfad.Name = "txtASBilderpfad"
        Me.txtASBilderpfad.RightMark.Style = MarkStyle2
        ScreenTip1.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip1.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip1.FadeColor = System.Drawing.Color.White
        ScreenTip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip1.ForeColor = System.Drawing.Color.Black
        Me.txtASBilderpfad.ScreenTip = ScreenTip1
        Me.txtASBilderpfad.Size = New System.Drawing.Size(588, 20)
        Me.txtASBilderpfad.StickyLabel = StickyLabel1
        EditBoxStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle1.FadeColor = System.Drawing.Color.White
        EditBoxStyle1.ProgressStyle = ControlProgressStyle1
        Me.txtASBilderpfad.Style = EditBoxStyle1
        Me.txtASBilderpfad.TabIndex = 92
        '
        'cmdASBilderpfad
        '
        Me.cmdASBilderpfad.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdASBilderpfad.Description = Nothing
        Me.cmdASBilderpfad.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdASBilderpfad.Location = New System.Drawing.Point(610, 69)
        Me.cmdASBilderpfad.Name = "cmdASBilderpfad"
        Me.cmdASBilderpfad.Size = New System.Drawing.Size(20, 20)
        ButtonStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdASBilderpfad.Style = ButtonStyle1
        Me.cmdASBilderpfad.TabIndex = 93
        Me.cmdASBilderpfad.Text = "..."
        '
        'lblASPicMax
        '
        Me.lblASPicMax.BackColor = System.Drawing.Color.Transparent
        Me.lblASPicMax.ForeColor = System.Drawing.Color.Black
        Me.lblASPicMax.Location = New System.Drawing.Point(16, 96)
        Me.lblASPicMax.Name = "lblASPicMax"
        Me.lblASPicMax.Size = New System.Drawing.Size(148, 17)
        LabelStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblASPicMax.Style = LabelStyle3
        Me.lblASPicMax.TabIndex = 95
        Me.lblASPicMax.TabStop = False
        Me.lblASPicMax.Text = "maximale Bildgröße: B x H"
        '
        'lblASPicMaxHeight
        '
        Me.lblASPicMaxHeight.BackColor = System.Drawing.Color.Transparent
        Me.lblASPicMaxHeight.ForeColor = System.Drawing.Color.Black
        Me.lblASPicMaxHeight.Location = New System.Drawing.Point(238, 95)
        Me.lblASPicMaxHeight.Name = "lblASPicMaxHeight"
        Me.lblASPicMaxHeight.Size = New System.Drawing.Size(18, 20)
        LabelStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblASPicMaxHeight.Style = LabelStyle4
        Me.lblASPicMaxHeight.TabIndex = 97
        Me.lblASPicMaxHeight.TabStop = False
        Me.lblASPicMaxHeight.Text = "X"
        Me.lblASPicMaxHeight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkASPicUpscale
        '
        Me.chkASPicUpscale.Description = Nothing
        Me.chkASPicUpscale.Location = New System.Drawing.Point(333, 95)
        Me.chkASPicUpscale.Name = "chkASPicUpscale"
        Me.chkASPicUpscale.Size = New System.Drawing.Size(180, 20)
        CheckBoxStyle1.CheckStyle = CheckSignStyle1
        CheckBoxStyle1.LabelStyle = CheckBoxLabelStyle1
        Me.chkASPicUpscale.Style = CheckBoxStyle1
        Me.chkASPicUpscale.TabIndex = 98
        Me.chkASPicUpscale.Text = "Bilder auch hochskalieren?"
        '
        'nudASPicMaxHeight
        '
        Me.nudASPicMaxHeight.DecimalPlaces = 0
        Me.nudASPicMaxHeight.Description = Nothing
        Me.nudASPicMaxHeight.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Mark1.Style = MarkStyle3
        Me.nudASPicMaxHeight.LeftMark = Mark1
        Me.nudASPicMaxHeight.Location = New System.Drawing.Point(262, 95)
        Me.nudASPicMaxHeight.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.nudASPicMaxHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudASPicMaxHeight.Name = "nudASPicMaxHeight"
        Me.nudASPicMaxHeight.Prefix = ""
        Mark2.Style = MarkStyle4
        Me.nudASPicMaxHeight.RightMark = Mark2
        ScreenTip2.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip2.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip2.FadeColor = System.Drawing.Color.White
        ScreenTip2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip2.ForeColor = System.Drawing.Color.Black
        Me.nudASPicMaxHeight.ScreenTip = ScreenTip2
        Me.nudASPicMaxHeight.Size = New System.Drawing.Size(58, 20)
        Me.nudASPicMaxHeight.StickyLabel = StickyLabel2
        ControlProgressStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle2.FadeColor = System.Drawing.Color.White
        SpinEditBoxStyle1.ProgressStyle = ControlProgressStyle2
        Me.nudASPicMaxHeight.Style = SpinEditBoxStyle1
        Me.nudASPicMaxHeight.Suffix = ""
        Me.nudASPicMaxHeight.TabIndex = 99
        Me.nudASPicMaxHeight.Text = "1"
        Me.nudASPicMaxHeight.ThousandsSeparator = False
        Me.nudASPicMaxHeight.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'nudASPicMaxWidth
        '
        Me.nudASPicMaxWidth.DecimalPlaces = 0
        Me.nudASPicMaxWidth.Description = Nothing
        Me.nudASPicMaxWidth.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Mark3.Style = MarkStyle5
        Me.nudASPicMaxWidth.LeftMark = Mark3
        Me.nudASPicMaxWidth.Location = New System.Drawing.Point(174, 95)
        Me.nudASPicMaxWidth.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.nudASPicMaxWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudASPicMaxWidth.Name = "nudASPicMaxWidth"
        Me.nudASPicMaxWidth.Prefix = ""
        Mark4.Style = MarkStyle6
        Me.nudASPicMaxWidth.RightMark = Mark4
        ScreenTip3.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip3.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip3.FadeColor = System.Drawing.Color.White
        ScreenTip3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip3.ForeColor = System.Drawing.Color.Black
        Me.nudASPicMaxWidth.ScreenTip = ScreenTip3
        Me.nudASPicMaxWidth.Size = New System.Drawing.Size(58, 20)
        Me.nudASPicMaxWidth.StickyLabel = StickyLabel3
        ControlProgressStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle3.FadeColor = System.Drawing.Color.White
        SpinEditBoxStyle2.ProgressStyle = ControlProgressStyle3
        Me.nudASPicMaxWidth.Style = SpinEditBoxStyle2
        Me.nudASPicMaxWidth.Suffix = ""
        Me.nudASPicMaxWidth.TabIndex = 100
        Me.nudASPicMaxWidth.Text = "20"
        Me.nudASPicMaxWidth.ThousandsSeparator = False
        Me.nudASPicMaxWidth.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'chkCheck_Kein_Umsatz
        '
        Me.chkCheck_Kein_Umsatz.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCheck_Kein_Umsatz.Description = Nothing
        Me.chkCheck_Kein_Umsatz.Location = New System.Drawing.Point(16, 121)
        Me.chkCheck_Kein_Umsatz.Name = "chkCheck_Kein_Umsatz"
        Me.chkCheck_Kein_Umsatz.Size = New System.Drawing.Size(614, 20)
        CheckBoxStyle2.CheckStyle = CheckSignStyle2
        CheckBoxStyle2.LabelStyle = CheckBoxLabelStyle2
        Me.chkCheck_Kein_Umsatz.Style = CheckBoxStyle2
        Me.chkCheck_Kein_Umsatz.TabIndex = 101
        Me.chkCheck_Kein_Umsatz.Text = "Keine Umsatzprüfung durchführen - wird nicht gebraucht, wenn im ASConnect nicht m" & _
            "it Umsatzdaten gearbeitet wird."
        '
        'chkNoLagerFeldzuweisung
        '
        Me.chkNoLagerFeldzuweisung.Description = Nothing
        Me.chkNoLagerFeldzuweisung.Location = New System.Drawing.Point(16, 147)
        Me.chkNoLagerFeldzuweisung.Name = "chkNoLagerFeldzuweisung"
        Me.chkNoLagerFeldzuweisung.Size = New System.Drawing.Size(456, 20)
        CheckBoxStyle3.CheckStyle = CheckSignStyle3
        CheckBoxStyle3.LabelStyle = CheckBoxLabelStyle3
        Me.chkNoLagerFeldzuweisung.Style = CheckBoxStyle3
        Me.chkNoLagerFeldzuweisung.TabIndex = 102
        Me.chkNoLagerFeldzuweisung.Text = "Keine individuellen Lager für Feldzuweisung einblenden"
        '
        'ComboASStandardlager
        '
        Me.ComboASStandardlager.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboASStandardlager.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboASStandardlager.Description = Nothing
        Mark5.Style = MarkStyle7
        Me.ComboASStandardlager.LeftMark = Mark5
        Me.ComboASStandardlager.Location = New System.Drawing.Point(117, 199)
        Me.ComboASStandardlager.Name = "ComboASStandardlager"
        Mark6.Style = MarkStyle8
        Me.ComboASStandardlager.RightMark = Mark6
        ScreenTip4.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip4.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip4.FadeColor = System.Drawing.Color.White
        ScreenTip4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip4.ForeColor = System.Drawing.Color.Black
        Me.ComboASStandardlager.ScreenTip = ScreenTip4
        Me.ComboASStandardlager.Size = New System.Drawing.Size(203, 20)
        Me.ComboASStandardlager.StickyLabel = StickyLabel4
        ComboBoxStyleList1.ItemStyle = ComboBoxStyleListItem1
        ComboBoxStyle1.ListStyle = ComboBoxStyleList1
        ControlProgressStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle4.FadeColor = System.Drawing.Color.White
        ComboBoxStyle1.ProgressStyle = ControlProgressStyle4
        Me.ComboASStandardlager.Style = ComboBoxStyle1
        Me.ComboASStandardlager.TabIndex = 103
        Me.ComboASStandardlager.Tag = "indirekt"
        '
        'lblASStandardlager
        '
        Me.lblASStandardlager.BackColor = System.Drawing.Color.Transparent
        Me.lblASStandardlager.ForeColor = System.Drawing.Color.Black
        Me.lblASStandardlager.Location = New System.Drawing.Point(16, 199)
        Me.lblASStandardlager.Name = "lblASStandardlager"
        Me.lblASStandardlager.Size = New System.Drawing.Size(95, 20)
        LabelStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblASStandardlager.Style = LabelStyle5
        Me.lblASStandardlager.TabIndex = 104
        Me.lblASStandardlager.TabStop = False
        Me.lblASStandardlager.Text = "Standard-Lager"
        '
        'txtASStandardlager
        '
        Me.txtASStandardlager.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtASStandardlager.Location = New System.Drawing.Point(333, 199)
        Me.txtASStandardlager.Name = "txtASStandardlager"
        Me.txtASStandardlager.Size = New System.Drawing.Size(94, 20)
        Me.txtASStandardlager.TabIndex = 105
        '
        'chkNoStockReserved
        '
        Me.chkNoStockReserved.Description = Nothing
        Me.chkNoStockReserved.Location = New System.Drawing.Point(16, 173)
        Me.chkNoStockReserved.Name = "chkNoStockReserved"
        Me.chkNoStockReserved.Size = New System.Drawing.Size(628, 15)
        CheckBoxStyle4.CheckStyle = CheckSignStyle4
        CheckBoxStyle4.LabelStyle = CheckBoxLabelStyle4
        Me.chkNoStockReserved.Style = CheckBoxStyle4
        Me.chkNoStockReserved.TabIndex = 106
        Me.chkNoStockReserved.Text = "keine Lager-Kundenreservierungen, die byzo intern verwaltet für den Lagerbestand " & _
            "verwenden (Siehe Anleitung)"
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
        'frmEinstSyncArtikAllgemein
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(679, 522)
        Me.Controls.Add(Me.chkNoStockReserved)
        Me.Controls.Add(Me.txtASStandardlager)
        Me.Controls.Add(Me.lblASStandardlager)
        Me.Controls.Add(Me.ComboASStandardlager)
        Me.Controls.Add(Me.chkNoLagerFeldzuweisung)
        Me.Controls.Add(Me.chkCheck_Kein_Umsatz)
        Me.Controls.Add(Me.nudASPicMaxWidth)
        Me.Controls.Add(Me.nudASPicMaxHeight)
        Me.Controls.Add(Me.chkASPicUpscale)
        Me.Controls.Add(Me.lblASPicMaxHeight)
        Me.Controls.Add(Me.lblASPicMax)
        Me.Controls.Add(Me.cmdASBilderpfad)
        Me.Controls.Add(Me.txtASBilderpfad)
        Me.Controls.Add(Me.lblASBilderpfad)
        Me.Controls.Add(Me.lblUsedSiteID)
        Me.Controls.Add(Me.txtUsedSiteID)
        Me.Controls.Add(Me.LBoxUsedSiteID)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "frmEinstSyncArtikAllgemein"
        Me.Text = "frmEinstSyncArtikAllgemein"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.lblUsedSiteID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblASBilderpfad, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtASBilderpfad, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdASBilderpfad, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblASPicMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblASPicMaxHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudASPicMaxHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudASPicMaxWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboASStandardlager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblASStandardlager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ControlHighlight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ControlFlash, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ControlHighlight As PureComponents.EntrySet.Controls.ControlHighlight
    Friend WithEvents ControlFlash As PureComponents.EntrySet.Controls.ControlFlash
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
    Friend WithEvents LBoxUsedSiteID As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblUsedSiteID As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtUsedSiteID As System.Windows.Forms.TextBox
    Friend WithEvents cmdASBilderpfad As PureComponents.EntrySet.Controls.Button
    Friend WithEvents txtASBilderpfad As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblASBilderpfad As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblASPicMaxHeight As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblASPicMax As PureComponents.EntrySet.Controls.Label
    Friend WithEvents chkASPicUpscale As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents nudASPicMaxWidth As PureComponents.EntrySet.Controls.SpinEditBox
    Friend WithEvents nudASPicMaxHeight As PureComponents.EntrySet.Controls.SpinEditBox
    Friend WithEvents chkCheck_Kein_Umsatz As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents chkNoLagerFeldzuweisung As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents lblASStandardlager As PureComponents.EntrySet.Controls.Label
    Friend WithEvents ComboASStandardlager As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents txtASStandardlager As System.Windows.Forms.TextBox
    Friend WithEvents chkNoStockReserved As PureComponents.EntrySet.Controls.CheckBox
End Class
