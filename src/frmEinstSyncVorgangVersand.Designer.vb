<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEinstSyncVorgangVersand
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
        Me.components = New System.ComponentModel.Container
        Dim ButtonStyle1 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle
        Dim ButtonStyle2 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle
        Dim CheckBoxLabelStyle1 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle
        Dim CheckBoxStyle1 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle
        Dim CheckSignStyle1 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle
        Dim ComboBoxStyle1 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle
        Dim ComboBoxStyle2 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle
        Dim ComboBoxStyle3 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle
        Dim ComboBoxStyleList1 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList
        Dim ComboBoxStyleList2 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList
        Dim ComboBoxStyleList3 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList
        Dim ComboBoxStyleListItem1 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem
        Dim ComboBoxStyleListItem2 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem
        Dim ComboBoxStyleListItem3 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem
        Dim ControlProgressStyle1 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle
        Dim ControlProgressStyle2 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle
        Dim ControlProgressStyle3 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle
        Dim ControlProgressStyle4 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle
        Dim ControlProgressStyle5 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle
        Dim DividerStyle1 As PureComponents.EntrySet.Controls.DividerStyle = New PureComponents.EntrySet.Controls.DividerStyle
        Dim EditBoxStyle1 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle
        Dim EditBoxStyle2 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle
        Dim LabelStyle1 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim LabelStyle2 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim LabelStyle3 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim LabelStyle4 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim LabelStyle5 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim LabelStyle6 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim LabelStyle7 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim LabelStyle8 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim Mark1 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark
        Dim Mark2 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark
        Dim Mark3 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark
        Dim Mark4 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark
        Dim Mark5 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark
        Dim Mark6 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark
        Dim MarkStyle1 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim MarkStyle2 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim MarkStyle3 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim MarkStyle4 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim MarkStyle5 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim MarkStyle6 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim MarkStyle7 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim MarkStyle8 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim MarkStyle9 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim MarkStyle10 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim ScreenTip1 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip
        Dim ScreenTip2 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip
        Dim ScreenTip3 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip
        Dim ScreenTip4 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip
        Dim ScreenTip5 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip
        Dim StickyLabel1 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel
        Dim StickyLabel2 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel
        Dim StickyLabel3 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel
        Dim StickyLabel4 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel
        Dim StickyLabel5 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel
        Me.PanelOben = New System.Windows.Forms.Panel
        Me.lblBPVorschauDemoVersandarchiv = New PureComponents.EntrySet.Controls.Label
        Me.ComboBPVorschauDemoVersandarchiv = New PureComponents.EntrySet.Controls.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ComboVersandVorgangartArchiv = New PureComponents.EntrySet.Controls.ComboBox
        Me.lblHinweis = New PureComponents.EntrySet.Controls.Label
        Me.txtVersandVorgangartArchiv = New System.Windows.Forms.TextBox
        Me.chkVersandstatus_uebermitteln = New PureComponents.EntrySet.Controls.CheckBox
        Me.lblVersandVorgangartArchiv = New PureComponents.EntrySet.Controls.Label
        Me.ComboVersandVorgangart2Archiv = New PureComponents.EntrySet.Controls.ComboBox
        Me.txtVersandVorgangart2Archiv = New System.Windows.Forms.TextBox
        Me.lblVersandVorgangart2Archiv = New PureComponents.EntrySet.Controls.Label
        Me.txtASCF_Versandart = New PureComponents.EntrySet.Controls.EditBox
        Me.txtASCF_VERSANDARTTYP = New PureComponents.EntrySet.Controls.EditBox
        Me.lblVersandart = New PureComponents.EntrySet.Controls.Label
        Me.Divider1 = New PureComponents.EntrySet.Controls.Divider
        Me.lblASCF_VERSANDARTTYP = New PureComponents.EntrySet.Controls.Label
        Me.lblASCF_Versandart_Vorschau = New PureComponents.EntrySet.Controls.Label
        Me.lblASCF_Versandarttyp_Vorschau = New PureComponents.EntrySet.Controls.Label
        Me.cmdASCF_Versandart = New PureComponents.EntrySet.Controls.Button
        Me.cmdASCF_VERSANDARTTYP = New PureComponents.EntrySet.Controls.Button
        Me.Timer_VorschauDemoNr = New System.Windows.Forms.Timer(Me.components)
        Me.PanelOben.SuspendLayout()
        CType(Me.lblBPVorschauDemoVersandarchiv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboBPVorschauDemoVersandarchiv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboVersandVorgangartArchiv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHinweis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblVersandVorgangartArchiv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboVersandVorgangart2Archiv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblVersandVorgangart2Archiv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtASCF_Versandart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtASCF_VERSANDARTTYP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblVersandart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblASCF_VERSANDARTTYP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblASCF_Versandart_Vorschau, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblASCF_Versandarttyp_Vorschau, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdASCF_Versandart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdASCF_VERSANDARTTYP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelOben.Controls.Add(Me.lblBPVorschauDemoVersandarchiv)
        Me.PanelOben.Controls.Add(Me.ComboBPVorschauDemoVersandarchiv)
        Me.PanelOben.Controls.Add(Me.Label1)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(671, 41)
        Me.PanelOben.TabIndex = 0
        '
        'lblBPVorschauDemoVersandarchiv
        '
        Me.lblBPVorschauDemoVersandarchiv.BackColor = System.Drawing.Color.Transparent
        Me.lblBPVorschauDemoVersandarchiv.ForeColor = System.Drawing.Color.Black
        Me.lblBPVorschauDemoVersandarchiv.Location = New System.Drawing.Point(192, 10)
        Me.lblBPVorschauDemoVersandarchiv.Name = "lblBPVorschauDemoVersandarchiv"
        Me.lblBPVorschauDemoVersandarchiv.Size = New System.Drawing.Size(159, 18)
        LabelStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBPVorschauDemoVersandarchiv.Style = LabelStyle1
        Me.lblBPVorschauDemoVersandarchiv.TabIndex = 2
        Me.lblBPVorschauDemoVersandarchiv.TabStop = False
        Me.lblBPVorschauDemoVersandarchiv.Text = "Demo-Versandarchivnummer"
        '
        'ComboBPVorschauDemoVersandarchiv
        '
        Me.ComboBPVorschauDemoVersandarchiv.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboBPVorschauDemoVersandarchiv.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboBPVorschauDemoVersandarchiv.Description = Nothing
        Mark1.Style = MarkStyle1
        Me.ComboBPVorschauDemoVersandarchiv.LeftMark = Mark1
        Me.ComboBPVorschauDemoVersandarchiv.Location = New System.Drawing.Point(357, 9)
        Me.ComboBPVorschauDemoVersandarchiv.Name = "ComboBPVorschauDemoVersandarchiv"
        Mark2.Style = MarkStyle3
        Me.ComboBPVorschauDemoVersandarchiv.RightMark = Mark2
        ScreenTip1.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip1.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip1.FadeColor = System.Drawing.Color.White
        ScreenTip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip1.ForeColor = System.Drawing.Color.Black
        Me.ComboBPVorschauDemoVersandarchiv.ScreenTip = ScreenTip1
        Me.ComboBPVorschauDemoVersandarchiv.Size = New System.Drawing.Size(234, 20)
        Me.ComboBPVorschauDemoVersandarchiv.StickyLabel = StickyLabel1
        ComboBoxStyleList1.ItemStyle = ComboBoxStyleListItem1
        ComboBoxStyle1.ListStyle = ComboBoxStyleList1
        ControlProgressStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle1.FadeColor = System.Drawing.Color.White
        ComboBoxStyle1.ProgressStyle = ControlProgressStyle1
        Me.ComboBPVorschauDemoVersandarchiv.Style = ComboBoxStyle1
        Me.ComboBPVorschauDemoVersandarchiv.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Versand"
        '
        'ComboVersandVorgangartArchiv
        '
        Me.ComboVersandVorgangartArchiv.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboVersandVorgangartArchiv.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboVersandVorgangartArchiv.Description = Nothing
        Mark3.Style = MarkStyle4
        Me.ComboVersandVorgangartArchiv.LeftMark = Mark3
        Me.ComboVersandVorgangartArchiv.Location = New System.Drawing.Point(16, 245)
        Me.ComboVersandVorgangartArchiv.Name = "ComboVersandVorgangartArchiv"
        Mark4.Style = MarkStyle5
        Me.ComboVersandVorgangartArchiv.RightMark = Mark4
        ScreenTip2.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip2.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip2.FadeColor = System.Drawing.Color.White
        ScreenTip2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip2.ForeColor = System.Drawing.Color.Black
        Me.ComboVersandVorgangartArchiv.ScreenTip = ScreenTip2
        Me.ComboVersandVorgangartArchiv.Size = New System.Drawing.Size(322, 20)
        Me.ComboVersandVorgangartArchiv.StickyLabel = StickyLabel2
        ComboBoxStyleList2.ItemStyle = ComboBoxStyleListItem2
        ComboBoxStyle2.ListStyle = ComboBoxStyleList2
        ControlProgressStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle2.FadeColor = System.Drawing.Color.White
        ComboBoxStyle2.ProgressStyle = ControlProgressStyle2
        Me.ComboVersandVorgangartArchiv.Style = ComboBoxStyle2
        Me.ComboVersandVorgangartArchiv.TabIndex = 1
        Me.ComboVersandVorgangartArchiv.Tag = "indirekt"
        '
        'lblHinweis
        '
        Me.lblHinweis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHinweis.BackColor = System.Drawing.Color.Transparent
        Me.lblHinweis.ForeColor = System.Drawing.Color.Black
        Me.lblHinweis.Location = New System.Drawing.Point(12, 47)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(647, 140)
        LabelStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        LabelStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHinweis.Style = LabelStyle2
        Me.lblHinweis.TabIndex = 2
        Me.lblHinweis.TabStop = False
        Me.lblHinweis.Text = "Hinweis"
        '
        'txtVersandVorgangartArchiv
        '
        Me.txtVersandVorgangartArchiv.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtVersandVorgangartArchiv.Location = New System.Drawing.Point(357, 245)
        Me.txtVersandVorgangartArchiv.Name = "txtVersandVorgangartArchiv"
        Me.txtVersandVorgangartArchiv.Size = New System.Drawing.Size(100, 20)
        Me.txtVersandVorgangartArchiv.TabIndex = 3
        '
        'chkVersandstatus_uebermitteln
        '
        Me.chkVersandstatus_uebermitteln.Description = Nothing
        Me.chkVersandstatus_uebermitteln.Location = New System.Drawing.Point(16, 193)
        Me.chkVersandstatus_uebermitteln.Name = "chkVersandstatus_uebermitteln"
        Me.chkVersandstatus_uebermitteln.Size = New System.Drawing.Size(296, 20)
        CheckBoxStyle1.CheckStyle = CheckSignStyle1
        CheckBoxStyle1.LabelStyle = CheckBoxLabelStyle1
        Me.chkVersandstatus_uebermitteln.Style = CheckBoxStyle1
        Me.chkVersandstatus_uebermitteln.TabIndex = 4
        Me.chkVersandstatus_uebermitteln.Text = "Versandstatus in den Shop übermitteln"
        '
        'lblVersandVorgangartArchiv
        '
        Me.lblVersandVorgangartArchiv.BackColor = System.Drawing.Color.Transparent
        Me.lblVersandVorgangartArchiv.ForeColor = System.Drawing.Color.Black
        Me.lblVersandVorgangartArchiv.Location = New System.Drawing.Point(16, 219)
        Me.lblVersandVorgangartArchiv.Name = "lblVersandVorgangartArchiv"
        Me.lblVersandVorgangartArchiv.Size = New System.Drawing.Size(460, 20)
        LabelStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersandVorgangartArchiv.Style = LabelStyle3
        Me.lblVersandVorgangartArchiv.TabIndex = 5
        Me.lblVersandVorgangartArchiv.TabStop = False
        Me.lblVersandVorgangartArchiv.Text = "welche Vorgangart ist im Vorgangarchiv vorhanden um den Versandstatus zu prüfen?"
        '
        'ComboVersandVorgangart2Archiv
        '
        Me.ComboVersandVorgangart2Archiv.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboVersandVorgangart2Archiv.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboVersandVorgangart2Archiv.Description = Nothing
        Mark5.Style = MarkStyle6
        Me.ComboVersandVorgangart2Archiv.LeftMark = Mark5
        Me.ComboVersandVorgangart2Archiv.Location = New System.Drawing.Point(16, 292)
        Me.ComboVersandVorgangart2Archiv.Name = "ComboVersandVorgangart2Archiv"
        Mark6.Style = MarkStyle7
        Me.ComboVersandVorgangart2Archiv.RightMark = Mark6
        ScreenTip3.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip3.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip3.FadeColor = System.Drawing.Color.White
        ScreenTip3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip3.ForeColor = System.Drawing.Color.Black
        Me.ComboVersandVorgangart2Archiv.ScreenTip = ScreenTip3
        Me.ComboVersandVorgangart2Archiv.Size = New System.Drawing.Size(322, 20)
        Me.ComboVersandVorgangart2Archiv.StickyLabel = StickyLabel3
        ComboBoxStyleList3.ItemStyle = ComboBoxStyleListItem3
        ComboBoxStyle3.ListStyle = ComboBoxStyleList3
        ControlProgressStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle3.FadeColor = System.Drawing.Color.White
        ComboBoxStyle3.ProgressStyle = ControlProgressStyle3
        Me.ComboVersandVorgangart2Archiv.Style = ComboBoxStyle3
        Me.ComboVersandVorgangart2Archiv.TabIndex = 6
        Me.ComboVersandVorgangart2Archiv.Tag = "indirekt"
        '
        'txtVersandVorgangart2Archiv
        '
        Me.txtVersandVorgangart2Archiv.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtVersandVorgangart2Archiv.Location = New System.Drawing.Point(357, 292)
        Me.txtVersandVorgangart2Archiv.Name = "txtVersandVorgangart2Archiv"
        Me.txtVersandVorgangart2Archiv.Size = New System.Drawing.Size(100, 20)
        Me.txtVersandVorgangart2Archiv.TabIndex = 7
        '
        'lblVersandVorgangart2Archiv
        '
        Me.lblVersandVorgangart2Archiv.BackColor = System.Drawing.Color.Transparent
        Me.lblVersandVorgangart2Archiv.ForeColor = System.Drawing.Color.Black
        Me.lblVersandVorgangart2Archiv.Location = New System.Drawing.Point(16, 271)
        Me.lblVersandVorgangart2Archiv.Name = "lblVersandVorgangart2Archiv"
        Me.lblVersandVorgangart2Archiv.Size = New System.Drawing.Size(51, 15)
        LabelStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersandVorgangart2Archiv.Style = LabelStyle4
        Me.lblVersandVorgangart2Archiv.TabIndex = 8
        Me.lblVersandVorgangart2Archiv.TabStop = False
        Me.lblVersandVorgangart2Archiv.Text = "oder"
        '
        'txtASCF_Versandart
        '
        Me.txtASCF_Versandart.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtASCF_Versandart.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtASCF_Versandart.Description = Nothing
        Me.txtASCF_Versandart.HintText = ""
        Me.txtASCF_Versandart.LeftMark.Style = MarkStyle8
        Me.txtASCF_Versandart.Location = New System.Drawing.Point(112, 335)
        Me.txtASCF_Versandart.Name = "txtASCF_Versandart"
        Me.txtASCF_Versandart.RightMark.Style = MarkStyle9
        ScreenTip4.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip4.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip4.FadeColor = System.Drawing.Color.White
        ScreenTip4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip4.ForeColor = System.Drawing.Color.Black
        Me.txtASCF_Versandart.ScreenTip = ScreenTip4
        Me.txtASCF_Versandart.Size = New System.Drawing.Size(226, 20)
        Me.txtASCF_Versandart.StickyLabel = StickyLabel4
        EditBoxStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle4.FadeColor = System.Drawing.Color.White
        EditBoxStyle1.ProgressStyle = ControlProgressStyle4
        Me.txtASCF_Versandart.Style = EditBoxStyle1
        Me.txtASCF_Versandart.TabIndex = 9
        Me.txtASCF_Versandart.Tag = "INDIREKT"
        '
        'txtASCF_VERSANDARTTYP
        '
        Me.txtASCF_VERSANDARTTYP.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtASCF_VERSANDARTTYP.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtASCF_VERSANDARTTYP.Description = Nothing
        Me.txtASCF_VERSANDARTTYP.HintText = ""
        Me.txtASCF_VERSANDARTTYP.LeftMark.Style = MarkStyle10
        Me.txtASCF_VERSANDARTTYP.Location = New System.Drawing.Point(112, 388)
        Me.txtASCF_VERSANDARTTYP.Name = "txtASCF_VERSANDARTTYP"
        Me.txtASCF_VERSANDARTTYP.RightMark.Style = MarkStyle2
        ScreenTip5.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip5.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip5.FadeColor = System.Drawing.Color.White
        ScreenTip5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip5.ForeColor = System.Drawing.Color.Black
        Me.txtASCF_VERSANDARTTYP.ScreenTip = ScreenTip5
        Me.txtASCF_VERSANDARTTYP.Size = New System.Drawing.Size(226, 20)
        Me.txtASCF_VERSANDARTTYP.StickyLabel = StickyLabel5
        EditBoxStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle5.FadeColor = System.Drawing.Color.White
        EditBoxStyle2.ProgressStyle = ControlProgressStyle5
        Me.txtASCF_VERSANDARTTYP.Style = EditBoxStyle2
        Me.txtASCF_VERSANDARTTYP.TabIndex = 10
        Me.txtASCF_VERSANDARTTYP.Tag = "INDIREKT"
        '
        'lblVersandart
        '
        Me.lblVersandart.BackColor = System.Drawing.Color.Transparent
        Me.lblVersandart.ForeColor = System.Drawing.Color.Black
        Me.lblVersandart.Location = New System.Drawing.Point(16, 336)
        Me.lblVersandart.Name = "lblVersandart"
        Me.lblVersandart.Size = New System.Drawing.Size(90, 20)
        LabelStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersandart.Style = LabelStyle5
        Me.lblVersandart.TabIndex = 11
        Me.lblVersandart.TabStop = False
        Me.lblVersandart.Text = "Versandart"
        '
        'Divider1
        '
        Me.Divider1.Location = New System.Drawing.Point(17, 318)
        Me.Divider1.Name = "Divider1"
        Me.Divider1.Size = New System.Drawing.Size(321, 13)
        DividerStyle1.Fading = PureComponents.EntrySet.Controls.DividerFading.None
        Me.Divider1.Style = DividerStyle1
        Me.Divider1.TabIndex = 12
        Me.Divider1.TabStop = False
        '
        'lblASCF_VERSANDARTTYP
        '
        Me.lblASCF_VERSANDARTTYP.BackColor = System.Drawing.Color.Transparent
        Me.lblASCF_VERSANDARTTYP.ForeColor = System.Drawing.Color.Black
        Me.lblASCF_VERSANDARTTYP.Location = New System.Drawing.Point(17, 388)
        Me.lblASCF_VERSANDARTTYP.Name = "lblASCF_VERSANDARTTYP"
        Me.lblASCF_VERSANDARTTYP.Size = New System.Drawing.Size(89, 20)
        LabelStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblASCF_VERSANDARTTYP.Style = LabelStyle6
        Me.lblASCF_VERSANDARTTYP.TabIndex = 13
        Me.lblASCF_VERSANDARTTYP.TabStop = False
        Me.lblASCF_VERSANDARTTYP.Text = "Versandart Typ"
        '
        'lblASCF_Versandart_Vorschau
        '
        Me.lblASCF_Versandart_Vorschau.BackColor = System.Drawing.Color.Transparent
        Me.lblASCF_Versandart_Vorschau.ForeColor = System.Drawing.Color.Black
        Me.lblASCF_Versandart_Vorschau.Location = New System.Drawing.Point(17, 362)
        Me.lblASCF_Versandart_Vorschau.Name = "lblASCF_Versandart_Vorschau"
        Me.lblASCF_Versandart_Vorschau.Size = New System.Drawing.Size(321, 20)
        LabelStyle7.BorderColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        LabelStyle7.BorderStyle = PureComponents.EntrySet.BorderStyle.SingleSolid
        LabelStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblASCF_Versandart_Vorschau.Style = LabelStyle7
        Me.lblASCF_Versandart_Vorschau.TabIndex = 14
        Me.lblASCF_Versandart_Vorschau.TabStop = False
        Me.lblASCF_Versandart_Vorschau.Text = "<Vorschau Versandart>"
        '
        'lblASCF_Versandarttyp_Vorschau
        '
        Me.lblASCF_Versandarttyp_Vorschau.BackColor = System.Drawing.Color.Transparent
        Me.lblASCF_Versandarttyp_Vorschau.ForeColor = System.Drawing.Color.Black
        Me.lblASCF_Versandarttyp_Vorschau.Location = New System.Drawing.Point(17, 414)
        Me.lblASCF_Versandarttyp_Vorschau.Name = "lblASCF_Versandarttyp_Vorschau"
        Me.lblASCF_Versandarttyp_Vorschau.Size = New System.Drawing.Size(321, 20)
        LabelStyle8.BorderColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        LabelStyle8.BorderStyle = PureComponents.EntrySet.BorderStyle.SingleSolid
        LabelStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblASCF_Versandarttyp_Vorschau.Style = LabelStyle8
        Me.lblASCF_Versandarttyp_Vorschau.TabIndex = 15
        Me.lblASCF_Versandarttyp_Vorschau.TabStop = False
        Me.lblASCF_Versandarttyp_Vorschau.Text = "<Vorschau Versandarttyp>"
        '
        'cmdASCF_Versandart
        '
        Me.cmdASCF_Versandart.Description = Nothing
        Me.cmdASCF_Versandart.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdASCF_Versandart.Image = My.Resources.Resources.FunctionHS
        Me.cmdASCF_Versandart.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdASCF_Versandart.Location = New System.Drawing.Point(344, 335)
        Me.cmdASCF_Versandart.Name = "cmdASCF_Versandart"
        Me.cmdASCF_Versandart.Size = New System.Drawing.Size(25, 20)
        ButtonStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdASCF_Versandart.Style = ButtonStyle1
        Me.cmdASCF_Versandart.TabIndex = 16
        '
        'cmdASCF_VERSANDARTTYP
        '
        Me.cmdASCF_VERSANDARTTYP.Description = Nothing
        Me.cmdASCF_VERSANDARTTYP.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdASCF_VERSANDARTTYP.Image = My.Resources.Resources.FunctionHS
        Me.cmdASCF_VERSANDARTTYP.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdASCF_VERSANDARTTYP.Location = New System.Drawing.Point(344, 388)
        Me.cmdASCF_VERSANDARTTYP.Name = "cmdASCF_VERSANDARTTYP"
        Me.cmdASCF_VERSANDARTTYP.Size = New System.Drawing.Size(25, 20)
        ButtonStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdASCF_VERSANDARTTYP.Style = ButtonStyle2
        Me.cmdASCF_VERSANDARTTYP.TabIndex = 17
        '
        'frmEinstSyncVorgangVersand
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(671, 456)
        Me.Controls.Add(Me.cmdASCF_VERSANDARTTYP)
        Me.Controls.Add(Me.cmdASCF_Versandart)
        Me.Controls.Add(Me.lblASCF_Versandarttyp_Vorschau)
        Me.Controls.Add(Me.lblASCF_Versandart_Vorschau)
        Me.Controls.Add(Me.lblASCF_VERSANDARTTYP)
        Me.Controls.Add(Me.Divider1)
        Me.Controls.Add(Me.lblVersandart)
        Me.Controls.Add(Me.txtASCF_VERSANDARTTYP)
        Me.Controls.Add(Me.txtASCF_Versandart)
        Me.Controls.Add(Me.lblVersandVorgangart2Archiv)
        Me.Controls.Add(Me.txtVersandVorgangart2Archiv)
        Me.Controls.Add(Me.ComboVersandVorgangart2Archiv)
        Me.Controls.Add(Me.lblVersandVorgangartArchiv)
        Me.Controls.Add(Me.chkVersandstatus_uebermitteln)
        Me.Controls.Add(Me.txtVersandVorgangartArchiv)
        Me.Controls.Add(Me.lblHinweis)
        Me.Controls.Add(Me.ComboVersandVorgangartArchiv)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "frmEinstSyncVorgangVersand"
        Me.Text = "frmEinstSyncVorgangVersand"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.lblBPVorschauDemoVersandarchiv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboBPVorschauDemoVersandarchiv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboVersandVorgangartArchiv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHinweis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblVersandVorgangartArchiv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboVersandVorgangart2Archiv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblVersandVorgangart2Archiv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtASCF_Versandart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtASCF_VERSANDARTTYP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblVersandart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblASCF_VERSANDARTTYP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblASCF_Versandart_Vorschau, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblASCF_Versandarttyp_Vorschau, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdASCF_Versandart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdASCF_VERSANDARTTYP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblHinweis As PureComponents.EntrySet.Controls.Label
    Friend WithEvents ComboVersandVorgangartArchiv As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents lblVersandVorgangartArchiv As PureComponents.EntrySet.Controls.Label
    Friend WithEvents chkVersandstatus_uebermitteln As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents txtVersandVorgangartArchiv As System.Windows.Forms.TextBox
    Friend WithEvents ComboVersandVorgangart2Archiv As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents lblVersandVorgangart2Archiv As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtVersandVorgangart2Archiv As System.Windows.Forms.TextBox
    Friend WithEvents lblVersandart As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtASCF_VERSANDARTTYP As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtASCF_Versandart As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents Divider1 As PureComponents.EntrySet.Controls.Divider
    Friend WithEvents lblASCF_VERSANDARTTYP As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblASCF_Versandart_Vorschau As PureComponents.EntrySet.Controls.Label
    Friend WithEvents ComboBPVorschauDemoVersandarchiv As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents lblBPVorschauDemoVersandarchiv As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdASCF_VERSANDARTTYP As PureComponents.EntrySet.Controls.Button
    Friend WithEvents cmdASCF_Versandart As PureComponents.EntrySet.Controls.Button
    Friend WithEvents lblASCF_Versandarttyp_Vorschau As PureComponents.EntrySet.Controls.Label
    Friend WithEvents Timer_VorschauDemoNr As System.Windows.Forms.Timer
End Class
