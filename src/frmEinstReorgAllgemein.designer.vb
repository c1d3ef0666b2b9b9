<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEinstReorgAllgemein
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
        Dim EditBoxStyle2 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle
        Dim ControlProgressStyle2 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle
        Dim ButtonStyle35 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle
        Dim LabelStyle34 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim LabelStyle35 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim ButtonStyle36 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle
        Dim GroupBoxStyle7 As PureComponents.EntrySet.Controls.GroupBoxStyle = New PureComponents.EntrySet.Controls.GroupBoxStyle
        Dim GroupBoxHeaderStyle7 As PureComponents.EntrySet.Controls.GroupBoxHeaderStyle = New PureComponents.EntrySet.Controls.GroupBoxHeaderStyle
        Dim ButtonStyle37 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle
        Dim CheckBoxStyle2 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle
        Dim CheckSignStyle2 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle
        Dim CheckBoxLabelStyle2 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle
        Dim GroupBoxStyle8 As PureComponents.EntrySet.Controls.GroupBoxStyle = New PureComponents.EntrySet.Controls.GroupBoxStyle
        Dim GroupBoxHeaderStyle8 As PureComponents.EntrySet.Controls.GroupBoxHeaderStyle = New PureComponents.EntrySet.Controls.GroupBoxHeaderStyle
        Dim LabelStyle36 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim LabelStyle37 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim LabelStyle38 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim LabelStyle39 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim LabelStyle40 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim LabelStyle41 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim GroupBoxStyle9 As PureComponents.EntrySet.Controls.GroupBoxStyle = New PureComponents.EntrySet.Controls.GroupBoxStyle
        Dim GroupBoxHeaderStyle9 As PureComponents.EntrySet.Controls.GroupBoxHeaderStyle = New PureComponents.EntrySet.Controls.GroupBoxHeaderStyle
        Dim CheckBoxStyle3 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle
        Dim CheckSignStyle3 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle
        Dim CheckBoxLabelStyle3 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle
        Dim LabelStyle42 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim ButtonStyle38 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle
        Dim LabelStyle43 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim LabelStyle44 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim Mark1 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark
        Dim MarkStyle5 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim Mark2 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark
        Dim MarkStyle6 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim ScreenTip2 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip
        Dim ScreenTip3 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip
        Dim StickyLabel2 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel
        Dim SpinEditBoxStyle2 As PureComponents.EntrySet.Controls.SpinEditBoxStyle = New PureComponents.EntrySet.Controls.SpinEditBoxStyle
        Dim ControlProgressStyle3 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle
        Dim LabelStyle2 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim MarkStyle1 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim MarkStyle2 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim StickyLabel1 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel
        Me.PanelOben = New System.Windows.Forms.Panel
        Me.lblHeadline = New System.Windows.Forms.Label
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE = New PureComponents.EntrySet.Controls.SpinEditBox
        Me.lblPROTOKOLLDATEIEN_LOESCHEN_TAGE = New PureComponents.EntrySet.Controls.Label
        Me.txtASCFHINTERGRUNDBILD = New PureComponents.EntrySet.Controls.EditBox
        Me.cmdSCOHINTERGRUNDBILD = New PureComponents.EntrySet.Controls.Button
        Me.lblSCOHINTERGRUNDBILD = New PureComponents.EntrySet.Controls.Label
        Me.lblDBSync = New PureComponents.EntrySet.Controls.Label
        Me.cmdDBSync = New PureComponents.EntrySet.Controls.Button
        Me.GroupBox1 = New PureComponents.EntrySet.Controls.GroupBox
        Me.cmdReDoArtikelupload = New PureComponents.EntrySet.Controls.Button
        Me.chkReDoArtikelupload = New PureComponents.EntrySet.Controls.CheckBox
        Me.grpBoxSynczeiten = New PureComponents.EntrySet.Controls.GroupBox
        Me.lblSYNCZEIT_BESTELLUNGEN_LTZERFOLG = New PureComponents.EntrySet.Controls.Label
        Me.dtpSYNCZEIT_BESTELLUNGEN_LTZERFOLG = New System.Windows.Forms.DateTimePicker
        Me.lblSynczeitHinweis = New PureComponents.EntrySet.Controls.Label
        Me.lblSYNCZEIT_ARTIK_LTZERFOLG = New PureComponents.EntrySet.Controls.Label
        Me.dtpSYNCZEIT_ARTIK_LTZERFOLG = New System.Windows.Forms.DateTimePicker
        Me.lblSYNCZEIT_ARTIKVORGANG_LTZERFOLG = New PureComponents.EntrySet.Controls.Label
        Me.dtpSYNCZEIT_ARTIKVORGANG_LTZERFOLG = New System.Windows.Forms.DateTimePicker
        Me.lblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG = New PureComponents.EntrySet.Controls.Label
        Me.dtpSYNCZEIT_ARTIKUMSATZ_LTZERFOLG = New System.Windows.Forms.DateTimePicker
        Me.lblSYNCZEIT_ARTIKLAGER_LTZERFOLG = New PureComponents.EntrySet.Controls.Label
        Me.DTPSYNCZEIT_ARTIKLAGER_LTZERFOLG = New System.Windows.Forms.DateTimePicker
        Me.grpBoxQuick = New PureComponents.EntrySet.Controls.GroupBox
        Me.chkQuickUpdateNoPic = New PureComponents.EntrySet.Controls.CheckBox
        Me.lblQuickuploadHinweis = New PureComponents.EntrySet.Controls.Label
        Me.cmdBPAuspraegungprüfen = New PureComponents.EntrySet.Controls.Button
        Me.lblBPAuspraegungprüfen = New PureComponents.EntrySet.Controls.Label
        Me.pBarFortschritt = New System.Windows.Forms.ProgressBar
        Me.lblFortschritt = New PureComponents.EntrySet.Controls.Label
        Me.PanelOben.SuspendLayout()
        CType(Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPROTOKOLLDATEIEN_LOESCHEN_TAGE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtASCFHINTERGRUNDBILD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdSCOHINTERGRUNDBILD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSCOHINTERGRUNDBILD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDBSync, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdDBSync, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.cmdReDoArtikelupload, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBoxSynczeiten.SuspendLayout()
        CType(Me.lblSYNCZEIT_BESTELLUNGEN_LTZERFOLG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSynczeitHinweis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSYNCZEIT_ARTIK_LTZERFOLG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSYNCZEIT_ARTIKVORGANG_LTZERFOLG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSYNCZEIT_ARTIKLAGER_LTZERFOLG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBoxQuick.SuspendLayout()
        CType(Me.lblQuickuploadHinweis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdBPAuspraegungprüfen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBPAuspraegungprüfen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFortschritt, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.lblHeadline.Size = New System.Drawing.Size(226, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Allgemeine Einstellungen"
        '
        'NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE
        '
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.DecimalPlaces = 0
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Description = Nothing
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Mark1.Style = MarkStyle1
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.LeftMark = Mark1
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Location = New System.Drawing.Point(15, 47)
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Name = "NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE"
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Prefix = ""
        Mark2.Style = MarkStyle2
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.RightMark = Mark2
        ScreenTip2.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip2.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip2.FadeColor = System.Drawing.Color.White
        ScreenTip2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip2.ForeColor = System.Drawing.Color.Black
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.ScreenTip = ScreenTip2
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Size = New System.Drawing.Size(70, 20)
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.StickyLabel = StickyLabel2
        ControlProgressStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle2.FadeColor = System.Drawing.Color.White
        SpinEditBoxStyle2.ProgressStyle = ControlProgressStyle2
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Style = SpinEditBoxStyle2
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Suffix = ""
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.TabIndex = 1
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Text = "0"
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.ThousandsSeparator = False
        Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'lblPROTOKOLLDATEIEN_LOESCHEN_TAGE
        '
        Me.lblPROTOKOLLDATEIEN_LOESCHEN_TAGE.BackColor = System.Drawing.Color.Transparent
        Me.lblPROTOKOLLDATEIEN_LOESCHEN_TAGE.ForeColor = System.Drawing.Color.Black
        Me.lblPROTOKOLLDATEIEN_LOESCHEN_TAGE.Location = New System.Drawing.Point(91, 47)
        Me.lblPROTOKOLLDATEIEN_LOESCHEN_TAGE.Name = "lblPROTOKOLLDATEIEN_LOESCHEN_TAGE"
        Me.lblPROTOKOLLDATEIEN_LOESCHEN_TAGE.Size = New System.Drawing.Size(355, 20)
        LabelStyle34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPROTOKOLLDATEIEN_LOESCHEN_TAGE.Style = LabelStyle34
        Me.lblPROTOKOLLDATEIEN_LOESCHEN_TAGE.TabIndex = 2
        Me.lblPROTOKOLLDATEIEN_LOESCHEN_TAGE.TabStop = False
        Me.lblPROTOKOLLDATEIEN_LOESCHEN_TAGE.Text = "nach wieviel Tagen sollen alte Protokolldateien gelöscht werden?"
        '
        'txtASCFHINTERGRUNDBILD
        '
        Me.txtASCFHINTERGRUNDBILD.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtASCFHINTERGRUNDBILD.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtASCFHINTERGRUNDBILD.Description = Nothing
        Me.txtASCFHINTERGRUNDBILD.HintText = ""
        Me.txtASCFHINTERGRUNDBILD.LeftMark.Style = MarkStyle5
        Me.txtASCFHINTERGRUNDBILD.Location = New System.Drawing.Point(16, 73)
        Me.txtASCFHINTERGRUNDBILD.Name = "txtASCFHINTERGRUNDBILD"
        Me.txtASCFHINTERGRUNDBILD.RightMark.Style = MarkStyle6
        ScreenTip3.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip3.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip3.FadeColor = System.Drawing.Color.White
        ScreenTip3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip3.ForeColor = System.Drawing.Color.Black
        Me.txtASCFHINTERGRUNDBILD.ScreenTip = ScreenTip3
        Me.txtASCFHINTERGRUNDBILD.Size = New System.Drawing.Size(383, 20)
        Me.txtASCFHINTERGRUNDBILD.StickyLabel = StickyLabel1
        EditBoxStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle3.FadeColor = System.Drawing.Color.White
        EditBoxStyle2.ProgressStyle = ControlProgressStyle3
        Me.txtASCFHINTERGRUNDBILD.Style = EditBoxStyle2
        Me.txtASCFHINTERGRUNDBILD.TabIndex = 3
        '
        'cmdSCOHINTERGRUNDBILD
        '
        Me.cmdSCOHINTERGRUNDBILD.Description = Nothing
        Me.cmdSCOHINTERGRUNDBILD.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdSCOHINTERGRUNDBILD.Location = New System.Drawing.Point(405, 73)
        Me.cmdSCOHINTERGRUNDBILD.Name = "cmdSCOHINTERGRUNDBILD"
        Me.cmdSCOHINTERGRUNDBILD.Size = New System.Drawing.Size(25, 21)
        ButtonStyle35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSCOHINTERGRUNDBILD.Style = ButtonStyle35
        Me.cmdSCOHINTERGRUNDBILD.TabIndex = 4
        Me.cmdSCOHINTERGRUNDBILD.Text = "..."
        '
        'lblSCOHINTERGRUNDBILD
        '
        Me.lblSCOHINTERGRUNDBILD.BackColor = System.Drawing.Color.Transparent
        Me.lblSCOHINTERGRUNDBILD.ForeColor = System.Drawing.Color.Black
        Me.lblSCOHINTERGRUNDBILD.Location = New System.Drawing.Point(436, 73)
        Me.lblSCOHINTERGRUNDBILD.Name = "lblSCOHINTERGRUNDBILD"
        Me.lblSCOHINTERGRUNDBILD.Size = New System.Drawing.Size(135, 20)
        LabelStyle35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSCOHINTERGRUNDBILD.Style = LabelStyle35
        Me.lblSCOHINTERGRUNDBILD.TabIndex = 5
        Me.lblSCOHINTERGRUNDBILD.TabStop = False
        Me.lblSCOHINTERGRUNDBILD.Text = "Hintergrundbild"
        '
        'lblDBSync
        '
        Me.lblDBSync.BackColor = System.Drawing.Color.Transparent
        Me.lblDBSync.ForeColor = System.Drawing.Color.Black
        Me.lblDBSync.Location = New System.Drawing.Point(144, 100)
        Me.lblDBSync.Name = "lblDBSync"
        Me.lblDBSync.Size = New System.Drawing.Size(410, 18)
        LabelStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDBSync.Style = LabelStyle2
        Me.lblDBSync.TabIndex = 12
        Me.lblDBSync.TabStop = False
        Me.lblDBSync.Text = "vor dem nächsten Abgleich muss ein Datenbank-Sync durchgeführt werden"
        '
        'cmdDBSync
        '
        Me.cmdDBSync.Description = Nothing
        Me.cmdDBSync.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdDBSync.Location = New System.Drawing.Point(15, 97)
        Me.cmdDBSync.Name = "cmdDBSync"
        Me.cmdDBSync.Size = New System.Drawing.Size(123, 23)
        ButtonStyle36.BackColor = System.Drawing.SystemColors.Control
        ButtonStyle36.FadeColor = System.Drawing.SystemColors.Control
        ButtonStyle36.FillStyle = PureComponents.EntrySet.FillStyle.PB_ONECOLOR
        ButtonStyle36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ButtonStyle36.Theme = PureComponents.EntrySet.Controls.ButtonTheme.BT_DEFAULT
        Me.cmdDBSync.Style = ButtonStyle36
        Me.cmdDBSync.TabIndex = 11
        Me.cmdDBSync.Text = "DBSync veranlassen"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdReDoArtikelupload)
        Me.GroupBox1.Controls.Add(Me.chkReDoArtikelupload)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 126)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(558, 50)
        GroupBoxStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        GroupBoxStyle7.HeaderStyle = GroupBoxHeaderStyle7
        Me.GroupBox1.Style = GroupBoxStyle7
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.Text = "büro+ to byzo: nochmals synchronisieren - unabhändig von dem jeweiligen Änderungs" & _
            "datum"
        '
        'cmdReDoArtikelupload
        '
        Me.cmdReDoArtikelupload.Description = Nothing
        Me.cmdReDoArtikelupload.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdReDoArtikelupload.Location = New System.Drawing.Point(14, 26)
        Me.cmdReDoArtikelupload.Name = "cmdReDoArtikelupload"
        Me.cmdReDoArtikelupload.Size = New System.Drawing.Size(54, 19)
        ButtonStyle37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReDoArtikelupload.Style = ButtonStyle37
        Me.cmdReDoArtikelupload.TabIndex = 3
        Me.cmdReDoArtikelupload.Text = "Artikel"
        '
        'chkReDoArtikelupload
        '
        Me.chkReDoArtikelupload.Description = Nothing
        Me.chkReDoArtikelupload.Enabled = False
        Me.chkReDoArtikelupload.Location = New System.Drawing.Point(77, 28)
        Me.chkReDoArtikelupload.Name = "chkReDoArtikelupload"
        Me.chkReDoArtikelupload.Size = New System.Drawing.Size(97, 15)
        CheckBoxStyle2.CheckStyle = CheckSignStyle2
        CheckBoxStyle2.LabelStyle = CheckBoxLabelStyle2
        Me.chkReDoArtikelupload.Style = CheckBoxStyle2
        Me.chkReDoArtikelupload.TabIndex = 1
        Me.chkReDoArtikelupload.Text = "Artikel"
        '
        'grpBoxSynczeiten
        '
        Me.grpBoxSynczeiten.Controls.Add(Me.lblSYNCZEIT_BESTELLUNGEN_LTZERFOLG)
        Me.grpBoxSynczeiten.Controls.Add(Me.dtpSYNCZEIT_BESTELLUNGEN_LTZERFOLG)
        Me.grpBoxSynczeiten.Controls.Add(Me.lblSynczeitHinweis)
        Me.grpBoxSynczeiten.Controls.Add(Me.lblSYNCZEIT_ARTIK_LTZERFOLG)
        Me.grpBoxSynczeiten.Controls.Add(Me.dtpSYNCZEIT_ARTIK_LTZERFOLG)
        Me.grpBoxSynczeiten.Controls.Add(Me.lblSYNCZEIT_ARTIKVORGANG_LTZERFOLG)
        Me.grpBoxSynczeiten.Controls.Add(Me.dtpSYNCZEIT_ARTIKVORGANG_LTZERFOLG)
        Me.grpBoxSynczeiten.Controls.Add(Me.lblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG)
        Me.grpBoxSynczeiten.Controls.Add(Me.dtpSYNCZEIT_ARTIKUMSATZ_LTZERFOLG)
        Me.grpBoxSynczeiten.Controls.Add(Me.lblSYNCZEIT_ARTIKLAGER_LTZERFOLG)
        Me.grpBoxSynczeiten.Controls.Add(Me.DTPSYNCZEIT_ARTIKLAGER_LTZERFOLG)
        Me.grpBoxSynczeiten.Location = New System.Drawing.Point(15, 278)
        Me.grpBoxSynczeiten.Name = "grpBoxSynczeiten"
        Me.grpBoxSynczeiten.Size = New System.Drawing.Size(558, 157)
        GroupBoxStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        GroupBoxStyle8.HeaderStyle = GroupBoxHeaderStyle8
        Me.grpBoxSynczeiten.Style = GroupBoxStyle8
        Me.grpBoxSynczeiten.TabIndex = 14
        Me.grpBoxSynczeiten.Text = "Synczeiten"
        '
        'lblSYNCZEIT_BESTELLUNGEN_LTZERFOLG
        '
        Me.lblSYNCZEIT_BESTELLUNGEN_LTZERFOLG.BackColor = System.Drawing.Color.Transparent
        Me.lblSYNCZEIT_BESTELLUNGEN_LTZERFOLG.ForeColor = System.Drawing.Color.Black
        Me.lblSYNCZEIT_BESTELLUNGEN_LTZERFOLG.Location = New System.Drawing.Point(180, 129)
        Me.lblSYNCZEIT_BESTELLUNGEN_LTZERFOLG.Name = "lblSYNCZEIT_BESTELLUNGEN_LTZERFOLG"
        Me.lblSYNCZEIT_BESTELLUNGEN_LTZERFOLG.Size = New System.Drawing.Size(137, 20)
        LabelStyle36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSYNCZEIT_BESTELLUNGEN_LTZERFOLG.Style = LabelStyle36
        Me.lblSYNCZEIT_BESTELLUNGEN_LTZERFOLG.TabIndex = 64
        Me.lblSYNCZEIT_BESTELLUNGEN_LTZERFOLG.TabStop = False
        Me.lblSYNCZEIT_BESTELLUNGEN_LTZERFOLG.Text = "Bestellungen laden"
        '
        'dtpSYNCZEIT_BESTELLUNGEN_LTZERFOLG
        '
        Me.dtpSYNCZEIT_BESTELLUNGEN_LTZERFOLG.CustomFormat = "dd.MM.yyyy    HH:mm:ss"
        Me.dtpSYNCZEIT_BESTELLUNGEN_LTZERFOLG.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpSYNCZEIT_BESTELLUNGEN_LTZERFOLG.Location = New System.Drawing.Point(14, 129)
        Me.dtpSYNCZEIT_BESTELLUNGEN_LTZERFOLG.Name = "dtpSYNCZEIT_BESTELLUNGEN_LTZERFOLG"
        Me.dtpSYNCZEIT_BESTELLUNGEN_LTZERFOLG.Size = New System.Drawing.Size(160, 20)
        Me.dtpSYNCZEIT_BESTELLUNGEN_LTZERFOLG.TabIndex = 63
        '
        'lblSynczeitHinweis
        '
        Me.lblSynczeitHinweis.BackColor = System.Drawing.Color.Transparent
        Me.lblSynczeitHinweis.ForeColor = System.Drawing.Color.Black
        Me.lblSynczeitHinweis.Location = New System.Drawing.Point(337, 25)
        Me.lblSynczeitHinweis.Name = "lblSynczeitHinweis"
        Me.lblSynczeitHinweis.Size = New System.Drawing.Size(202, 113)
        LabelStyle37.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        LabelStyle37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSynczeitHinweis.Style = LabelStyle37
        Me.lblSynczeitHinweis.TabIndex = 61
        Me.lblSynczeitHinweis.TabStop = False
        Me.lblSynczeitHinweis.Text = "Die Automatik von BrareNo setzt diese Werte. Bitte ändern Sie nur in Ausna" & _
            "hmefällen die Zeiten!"
        '
        'lblSYNCZEIT_ARTIK_LTZERFOLG
        '
        Me.lblSYNCZEIT_ARTIK_LTZERFOLG.BackColor = System.Drawing.Color.Transparent
        Me.lblSYNCZEIT_ARTIK_LTZERFOLG.ForeColor = System.Drawing.Color.Black
        Me.lblSYNCZEIT_ARTIK_LTZERFOLG.Location = New System.Drawing.Point(180, 103)
        Me.lblSYNCZEIT_ARTIK_LTZERFOLG.Name = "lblSYNCZEIT_ARTIK_LTZERFOLG"
        Me.lblSYNCZEIT_ARTIK_LTZERFOLG.Size = New System.Drawing.Size(151, 20)
        LabelStyle38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSYNCZEIT_ARTIK_LTZERFOLG.Style = LabelStyle38
        Me.lblSYNCZEIT_ARTIK_LTZERFOLG.TabIndex = 56
        Me.lblSYNCZEIT_ARTIK_LTZERFOLG.TabStop = False
        Me.lblSYNCZEIT_ARTIK_LTZERFOLG.Text = "Artikel"
        Me.lblSYNCZEIT_ARTIK_LTZERFOLG.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtpSYNCZEIT_ARTIK_LTZERFOLG
        '
        Me.dtpSYNCZEIT_ARTIK_LTZERFOLG.CustomFormat = "dd.MM.yyyy    HH:mm:ss"
        Me.dtpSYNCZEIT_ARTIK_LTZERFOLG.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpSYNCZEIT_ARTIK_LTZERFOLG.Location = New System.Drawing.Point(14, 103)
        Me.dtpSYNCZEIT_ARTIK_LTZERFOLG.Name = "dtpSYNCZEIT_ARTIK_LTZERFOLG"
        Me.dtpSYNCZEIT_ARTIK_LTZERFOLG.Size = New System.Drawing.Size(160, 20)
        Me.dtpSYNCZEIT_ARTIK_LTZERFOLG.TabIndex = 55
        '
        'lblSYNCZEIT_ARTIKVORGANG_LTZERFOLG
        '
        Me.lblSYNCZEIT_ARTIKVORGANG_LTZERFOLG.BackColor = System.Drawing.Color.Transparent
        Me.lblSYNCZEIT_ARTIKVORGANG_LTZERFOLG.ForeColor = System.Drawing.Color.Black
        Me.lblSYNCZEIT_ARTIKVORGANG_LTZERFOLG.Location = New System.Drawing.Point(180, 77)
        Me.lblSYNCZEIT_ARTIKVORGANG_LTZERFOLG.Name = "lblSYNCZEIT_ARTIKVORGANG_LTZERFOLG"
        Me.lblSYNCZEIT_ARTIKVORGANG_LTZERFOLG.Size = New System.Drawing.Size(151, 20)
        LabelStyle39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSYNCZEIT_ARTIKVORGANG_LTZERFOLG.Style = LabelStyle39
        Me.lblSYNCZEIT_ARTIKVORGANG_LTZERFOLG.TabIndex = 54
        Me.lblSYNCZEIT_ARTIKVORGANG_LTZERFOLG.TabStop = False
        Me.lblSYNCZEIT_ARTIKVORGANG_LTZERFOLG.Text = "Änderungen an Vorgängen"
        Me.lblSYNCZEIT_ARTIKVORGANG_LTZERFOLG.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtpSYNCZEIT_ARTIKVORGANG_LTZERFOLG
        '
        Me.dtpSYNCZEIT_ARTIKVORGANG_LTZERFOLG.CustomFormat = "dd.MM.yyyy    HH:mm:ss"
        Me.dtpSYNCZEIT_ARTIKVORGANG_LTZERFOLG.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpSYNCZEIT_ARTIKVORGANG_LTZERFOLG.Location = New System.Drawing.Point(14, 77)
        Me.dtpSYNCZEIT_ARTIKVORGANG_LTZERFOLG.Name = "dtpSYNCZEIT_ARTIKVORGANG_LTZERFOLG"
        Me.dtpSYNCZEIT_ARTIKVORGANG_LTZERFOLG.Size = New System.Drawing.Size(160, 20)
        Me.dtpSYNCZEIT_ARTIKVORGANG_LTZERFOLG.TabIndex = 53
        '
        'lblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG
        '
        Me.lblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.BackColor = System.Drawing.Color.Transparent
        Me.lblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.ForeColor = System.Drawing.Color.Black
        Me.lblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.Location = New System.Drawing.Point(180, 51)
        Me.lblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.Name = "lblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG"
        Me.lblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.Size = New System.Drawing.Size(137, 20)
        LabelStyle40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.Style = LabelStyle40
        Me.lblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.TabIndex = 52
        Me.lblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.TabStop = False
        Me.lblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.Text = "Artikel letzter Umsatz"
        Me.lblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtpSYNCZEIT_ARTIKUMSATZ_LTZERFOLG
        '
        Me.dtpSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.CustomFormat = "dd.MM.yyyy    HH:mm:ss"
        Me.dtpSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.Location = New System.Drawing.Point(14, 51)
        Me.dtpSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.Name = "dtpSYNCZEIT_ARTIKUMSATZ_LTZERFOLG"
        Me.dtpSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.Size = New System.Drawing.Size(160, 20)
        Me.dtpSYNCZEIT_ARTIKUMSATZ_LTZERFOLG.TabIndex = 51
        '
        'lblSYNCZEIT_ARTIKLAGER_LTZERFOLG
        '
        Me.lblSYNCZEIT_ARTIKLAGER_LTZERFOLG.BackColor = System.Drawing.Color.Transparent
        Me.lblSYNCZEIT_ARTIKLAGER_LTZERFOLG.ForeColor = System.Drawing.Color.Black
        Me.lblSYNCZEIT_ARTIKLAGER_LTZERFOLG.Location = New System.Drawing.Point(180, 25)
        Me.lblSYNCZEIT_ARTIKLAGER_LTZERFOLG.Name = "lblSYNCZEIT_ARTIKLAGER_LTZERFOLG"
        Me.lblSYNCZEIT_ARTIKLAGER_LTZERFOLG.Size = New System.Drawing.Size(137, 20)
        LabelStyle41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSYNCZEIT_ARTIKLAGER_LTZERFOLG.Style = LabelStyle41
        Me.lblSYNCZEIT_ARTIKLAGER_LTZERFOLG.TabIndex = 50
        Me.lblSYNCZEIT_ARTIKLAGER_LTZERFOLG.TabStop = False
        Me.lblSYNCZEIT_ARTIKLAGER_LTZERFOLG.Text = "Artikel Lager"
        Me.lblSYNCZEIT_ARTIKLAGER_LTZERFOLG.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DTPSYNCZEIT_ARTIKLAGER_LTZERFOLG
        '
        Me.DTPSYNCZEIT_ARTIKLAGER_LTZERFOLG.CustomFormat = "dd.MM.yyyy    HH:mm:ss"
        Me.DTPSYNCZEIT_ARTIKLAGER_LTZERFOLG.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTPSYNCZEIT_ARTIKLAGER_LTZERFOLG.Location = New System.Drawing.Point(14, 25)
        Me.DTPSYNCZEIT_ARTIKLAGER_LTZERFOLG.Name = "DTPSYNCZEIT_ARTIKLAGER_LTZERFOLG"
        Me.DTPSYNCZEIT_ARTIKLAGER_LTZERFOLG.Size = New System.Drawing.Size(160, 20)
        Me.DTPSYNCZEIT_ARTIKLAGER_LTZERFOLG.TabIndex = 49
        '
        'grpBoxQuick
        '
        Me.grpBoxQuick.Controls.Add(Me.chkQuickUpdateNoPic)
        Me.grpBoxQuick.Controls.Add(Me.lblQuickuploadHinweis)
        Me.grpBoxQuick.Location = New System.Drawing.Point(15, 182)
        Me.grpBoxQuick.Name = "grpBoxQuick"
        Me.grpBoxQuick.Size = New System.Drawing.Size(558, 90)
        GroupBoxStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        GroupBoxStyle9.HeaderStyle = GroupBoxHeaderStyle9
        Me.grpBoxQuick.Style = GroupBoxStyle9
        Me.grpBoxQuick.TabIndex = 15
        Me.grpBoxQuick.Text = "Quickupload - bei der Synchronisation von Artikeln wird folgendes nicht berücksic" & _
            "htigt"
        '
        'chkQuickUpdateNoPic
        '
        Me.chkQuickUpdateNoPic.Description = Nothing
        Me.chkQuickUpdateNoPic.Location = New System.Drawing.Point(14, 59)
        Me.chkQuickUpdateNoPic.Name = "chkQuickUpdateNoPic"
        Me.chkQuickUpdateNoPic.Size = New System.Drawing.Size(77, 18)
        CheckBoxStyle3.CheckStyle = CheckSignStyle3
        CheckBoxStyle3.LabelStyle = CheckBoxLabelStyle3
        Me.chkQuickUpdateNoPic.Style = CheckBoxStyle3
        Me.chkQuickUpdateNoPic.TabIndex = 2
        Me.chkQuickUpdateNoPic.Text = "Bilder"
        '
        'lblQuickuploadHinweis
        '
        Me.lblQuickuploadHinweis.BackColor = System.Drawing.Color.Transparent
        Me.lblQuickuploadHinweis.ForeColor = System.Drawing.Color.Black
        Me.lblQuickuploadHinweis.Location = New System.Drawing.Point(14, 25)
        Me.lblQuickuploadHinweis.Name = "lblQuickuploadHinweis"
        Me.lblQuickuploadHinweis.Size = New System.Drawing.Size(525, 28)
        LabelStyle42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuickuploadHinweis.Style = LabelStyle42
        Me.lblQuickuploadHinweis.TabIndex = 1
        Me.lblQuickuploadHinweis.TabStop = False
        Me.lblQuickuploadHinweis.Text = "Diese Haken machen nur dann Sinn, wenn Sie ausgesuchte Teilbereiche eines Artike" & _
            "ls ändern wollen. Ist ein Artikel neu werden diese Haken ignoriert und alle Date" & _
            "n des Artikels synchronisiert."
        '
        'cmdBPAuspraegungprüfen
        '
        Me.cmdBPAuspraegungprüfen.Description = Nothing
        Me.cmdBPAuspraegungprüfen.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdBPAuspraegungprüfen.Location = New System.Drawing.Point(29, 441)
        Me.cmdBPAuspraegungprüfen.Name = "cmdBPAuspraegungprüfen"
        Me.cmdBPAuspraegungprüfen.Size = New System.Drawing.Size(131, 23)
        ButtonStyle38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBPAuspraegungprüfen.Style = ButtonStyle38
        Me.cmdBPAuspraegungprüfen.TabIndex = 25
        Me.cmdBPAuspraegungprüfen.Text = "Auspräg. prüfen"
        '
        'lblBPAuspraegungprüfen
        '
        Me.lblBPAuspraegungprüfen.BackColor = System.Drawing.Color.Transparent
        Me.lblBPAuspraegungprüfen.ForeColor = System.Drawing.Color.Black
        Me.lblBPAuspraegungprüfen.Location = New System.Drawing.Point(166, 443)
        Me.lblBPAuspraegungprüfen.Name = "lblBPAuspraegungprüfen"
        Me.lblBPAuspraegungprüfen.Size = New System.Drawing.Size(297, 20)
        LabelStyle43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBPAuspraegungprüfen.Style = LabelStyle43
        Me.lblBPAuspraegungprüfen.TabIndex = 26
        Me.lblBPAuspraegungprüfen.TabStop = False
        Me.lblBPAuspraegungprüfen.Text = "Ausprägungen im büro+ prüfen"
        Me.lblBPAuspraegungprüfen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pBarFortschritt
        '
        Me.pBarFortschritt.Location = New System.Drawing.Point(29, 470)
        Me.pBarFortschritt.Name = "pBarFortschritt"
        Me.pBarFortschritt.Size = New System.Drawing.Size(131, 20)
        Me.pBarFortschritt.TabIndex = 27
        Me.pBarFortschritt.Visible = False
        '
        'lblFortschritt
        '
        Me.lblFortschritt.BackColor = System.Drawing.Color.Transparent
        Me.lblFortschritt.ForeColor = System.Drawing.Color.Black
        Me.lblFortschritt.Location = New System.Drawing.Point(166, 470)
        Me.lblFortschritt.Name = "lblFortschritt"
        Me.lblFortschritt.Size = New System.Drawing.Size(332, 20)
        LabelStyle44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFortschritt.Style = LabelStyle44
        Me.lblFortschritt.TabIndex = 28
        Me.lblFortschritt.TabStop = False
        Me.lblFortschritt.Text = "Fortschritt:"
        Me.lblFortschritt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFortschritt.Visible = False
        '
        'frmEinstReorgAllgemein
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(722, 541)
        Me.Controls.Add(Me.lblFortschritt)
        Me.Controls.Add(Me.pBarFortschritt)
        Me.Controls.Add(Me.lblBPAuspraegungprüfen)
        Me.Controls.Add(Me.cmdBPAuspraegungprüfen)
        Me.Controls.Add(Me.grpBoxQuick)
        Me.Controls.Add(Me.grpBoxSynczeiten)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblDBSync)
        Me.Controls.Add(Me.cmdDBSync)
        Me.Controls.Add(Me.lblSCOHINTERGRUNDBILD)
        Me.Controls.Add(Me.cmdSCOHINTERGRUNDBILD)
        Me.Controls.Add(Me.txtASCFHINTERGRUNDBILD)
        Me.Controls.Add(Me.lblPROTOKOLLDATEIEN_LOESCHEN_TAGE)
        Me.Controls.Add(Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "frmEinstReorgAllgemein"
        Me.Text = "Allgemeine Einstellungen"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPROTOKOLLDATEIEN_LOESCHEN_TAGE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtASCFHINTERGRUNDBILD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdSCOHINTERGRUNDBILD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSCOHINTERGRUNDBILD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDBSync, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdDBSync, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.cmdReDoArtikelupload, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBoxSynczeiten.ResumeLayout(False)
        CType(Me.lblSYNCZEIT_BESTELLUNGEN_LTZERFOLG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSynczeitHinweis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSYNCZEIT_ARTIK_LTZERFOLG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSYNCZEIT_ARTIKVORGANG_LTZERFOLG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSYNCZEIT_ARTIKLAGER_LTZERFOLG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBoxQuick.ResumeLayout(False)
        CType(Me.lblQuickuploadHinweis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdBPAuspraegungprüfen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBPAuspraegungprüfen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFortschritt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
    Friend WithEvents NUDPROTOKOLLDATEIEN_LOESCHEN_TAGE As PureComponents.EntrySet.Controls.SpinEditBox
    Friend WithEvents lblPROTOKOLLDATEIEN_LOESCHEN_TAGE As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdSCOHINTERGRUNDBILD As PureComponents.EntrySet.Controls.Button
    Friend WithEvents txtASCFHINTERGRUNDBILD As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblSCOHINTERGRUNDBILD As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblDBSync As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdDBSync As PureComponents.EntrySet.Controls.Button
    Friend WithEvents GroupBox1 As PureComponents.EntrySet.Controls.GroupBox
    Friend WithEvents chkReDoArtikelupload As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents grpBoxSynczeiten As PureComponents.EntrySet.Controls.GroupBox
    Friend WithEvents lblSynczeitHinweis As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblSYNCZEIT_ARTIK_LTZERFOLG As PureComponents.EntrySet.Controls.Label
    Friend WithEvents dtpSYNCZEIT_ARTIK_LTZERFOLG As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblSYNCZEIT_ARTIKVORGANG_LTZERFOLG As PureComponents.EntrySet.Controls.Label
    Friend WithEvents dtpSYNCZEIT_ARTIKVORGANG_LTZERFOLG As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblSYNCZEIT_ARTIKUMSATZ_LTZERFOLG As PureComponents.EntrySet.Controls.Label
    Friend WithEvents dtpSYNCZEIT_ARTIKUMSATZ_LTZERFOLG As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblSYNCZEIT_ARTIKLAGER_LTZERFOLG As PureComponents.EntrySet.Controls.Label
    Friend WithEvents DTPSYNCZEIT_ARTIKLAGER_LTZERFOLG As System.Windows.Forms.DateTimePicker
    Friend WithEvents grpBoxQuick As PureComponents.EntrySet.Controls.GroupBox
    Friend WithEvents lblQuickuploadHinweis As PureComponents.EntrySet.Controls.Label
    Friend WithEvents chkQuickUpdateNoPic As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents lblBPAuspraegungprüfen As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdBPAuspraegungprüfen As PureComponents.EntrySet.Controls.Button
    Friend WithEvents pBarFortschritt As System.Windows.Forms.ProgressBar
    Friend WithEvents lblFortschritt As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdReDoArtikelupload As PureComponents.EntrySet.Controls.Button
    Friend WithEvents dtpSYNCZEIT_BESTELLUNGEN_LTZERFOLG As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblSYNCZEIT_BESTELLUNGEN_LTZERFOLG As PureComponents.EntrySet.Controls.Label
End Class
