Imports PureComponents.EntrySet.Controls

Partial Class frmAbgleich
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Sie kann mit der Windows Form-Designer geändert werden.  
    'Das Bearbeiten ist mit dem Code-Editor nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim groupboxstyle2 As PureComponents.EntrySet.Controls.GroupBoxStyle = New PureComponents.EntrySet.Controls.GroupBoxStyle
        Dim groupboxheaderstyle1 As PureComponents.EntrySet.Controls.GroupBoxHeaderStyle = New PureComponents.EntrySet.Controls.GroupBoxHeaderStyle
        Dim buttonstyle1 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle
        Dim labelstyle1 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim buttonstyle2 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle
        Dim labelstyle2 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim labelstyle3 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim buttonstyle3 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbgleich))
        Dim dividerstyle1 As PureComponents.EntrySet.Controls.DividerStyle = New PureComponents.EntrySet.Controls.DividerStyle
        Dim buttonstyle4 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle
        Dim groupboxstyle1 As PureComponents.EntrySet.Controls.GroupBoxStyle = New PureComponents.EntrySet.Controls.GroupBoxStyle
        Dim groupboxheaderstyle2 As PureComponents.EntrySet.Controls.GroupBoxHeaderStyle = New PureComponents.EntrySet.Controls.GroupBoxHeaderStyle
        Dim labelstyle4 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim buttonstyle5 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle
        Dim labelstyle5 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim labelstyle6 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim buttonstyle6 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle
        Dim lightgridimageresources1 As PureComponents.EntrySet.Lists.LightGridImageResources = New PureComponents.EntrySet.Lists.LightGridImageResources
        Dim lightgridlocalization1 As PureComponents.EntrySet.Lists.LightGridLocalization = New PureComponents.EntrySet.Lists.LightGridLocalization
        Dim lightgridlocalizationeditorvalidation1 As PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation = New PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation
        Dim lightgridlocalizationfiltermenu1 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu
        Dim lightgridlocalizationfilterrow1 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow
        Dim lightgridlocalizationlistnavigatorrow1 As PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow = New PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow
        Dim lightgridlocalizationtotalrow1 As PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow = New PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow
        Dim lightgridstyle1 As PureComponents.EntrySet.Lists.LightGridStyle = New PureComponents.EntrySet.Lists.LightGridStyle
        Dim lightgridbackgroundstyle1 As PureComponents.EntrySet.Lists.LightGridBackgroundStyle = New PureComponents.EntrySet.Lists.LightGridBackgroundStyle
        Dim lightgridbandstyle1 As PureComponents.EntrySet.Lists.LightGridBandStyle = New PureComponents.EntrySet.Lists.LightGridBandStyle
        Dim lightgridcolumnheaderstyle1 As PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle = New PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle
        Dim lightgridfilterstyle1 As PureComponents.EntrySet.Lists.LightGridFilterStyle = New PureComponents.EntrySet.Lists.LightGridFilterStyle
        Dim lightgridfxrowstyle1 As PureComponents.EntrySet.Lists.LightGridFxRowStyle = New PureComponents.EntrySet.Lists.LightGridFxRowStyle
        Dim lightgridheaderstyle1 As PureComponents.EntrySet.Lists.LightGridHeaderStyle = New PureComponents.EntrySet.Lists.LightGridHeaderStyle
        Dim lightgridinsertstyle1 As PureComponents.EntrySet.Lists.LightGridInsertStyle = New PureComponents.EntrySet.Lists.LightGridInsertStyle
        Dim lightgridlistnavigatorstyle1 As PureComponents.EntrySet.Lists.LightGridListNavigatorStyle = New PureComponents.EntrySet.Lists.LightGridListNavigatorStyle
        Dim lightgridliststyle1 As PureComponents.EntrySet.Lists.LightGridListStyle = New PureComponents.EntrySet.Lists.LightGridListStyle
        Dim lightgridrowheaderstyle1 As PureComponents.EntrySet.Lists.LightGridRowHeaderStyle = New PureComponents.EntrySet.Lists.LightGridRowHeaderStyle
        Dim lightgridstatusrowstyle1 As PureComponents.EntrySet.Lists.LightGridStatusRowStyle = New PureComponents.EntrySet.Lists.LightGridStatusRowStyle
        Dim lightgridtotalrowstyle1 As PureComponents.EntrySet.Lists.LightGridTotalRowStyle = New PureComponents.EntrySet.Lists.LightGridTotalRowStyle
        Dim lightgridimageresources2 As PureComponents.EntrySet.Lists.LightGridImageResources = New PureComponents.EntrySet.Lists.LightGridImageResources
        Dim lightgridlocalization2 As PureComponents.EntrySet.Lists.LightGridLocalization = New PureComponents.EntrySet.Lists.LightGridLocalization
        Dim lightgridlocalizationeditorvalidation2 As PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation = New PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation
        Dim lightgridlocalizationfiltermenu2 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu
        Dim lightgridlocalizationfilterrow2 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow
        Dim lightgridlocalizationlistnavigatorrow2 As PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow = New PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow
        Dim lightgridlocalizationtotalrow2 As PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow = New PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow
        Dim lightgridstyle2 As PureComponents.EntrySet.Lists.LightGridStyle = New PureComponents.EntrySet.Lists.LightGridStyle
        Dim lightgridbackgroundstyle2 As PureComponents.EntrySet.Lists.LightGridBackgroundStyle = New PureComponents.EntrySet.Lists.LightGridBackgroundStyle
        Dim lightgridbandstyle2 As PureComponents.EntrySet.Lists.LightGridBandStyle = New PureComponents.EntrySet.Lists.LightGridBandStyle
        Dim lightgridcolumnheaderstyle2 As PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle = New PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle
        Dim lightgridfilterstyle2 As PureComponents.EntrySet.Lists.LightGridFilterStyle = New PureComponents.EntrySet.Lists.LightGridFilterStyle
        Dim lightgridfxrowstyle2 As PureComponents.EntrySet.Lists.LightGridFxRowStyle = New PureComponents.EntrySet.Lists.LightGridFxRowStyle
        Dim lightgridheaderstyle2 As PureComponents.EntrySet.Lists.LightGridHeaderStyle = New PureComponents.EntrySet.Lists.LightGridHeaderStyle
        Dim lightgridinsertstyle2 As PureComponents.EntrySet.Lists.LightGridInsertStyle = New PureComponents.EntrySet.Lists.LightGridInsertStyle
        Dim lightgridlistnavigatorstyle2 As PureComponents.EntrySet.Lists.LightGridListNavigatorStyle = New PureComponents.EntrySet.Lists.LightGridListNavigatorStyle
        Dim lightgridliststyle2 As PureComponents.EntrySet.Lists.LightGridListStyle = New PureComponents.EntrySet.Lists.LightGridListStyle
        Dim lightgridrowheaderstyle2 As PureComponents.EntrySet.Lists.LightGridRowHeaderStyle = New PureComponents.EntrySet.Lists.LightGridRowHeaderStyle
        Dim lightgridstatusrowstyle2 As PureComponents.EntrySet.Lists.LightGridStatusRowStyle = New PureComponents.EntrySet.Lists.LightGridStatusRowStyle
        Dim lightgridtotalrowstyle2 As PureComponents.EntrySet.Lists.LightGridTotalRowStyle = New PureComponents.EntrySet.Lists.LightGridTotalRowStyle
        Me.PanelOben = New System.Windows.Forms.Panel
        Me.grpBoxBestellungen = New PureComponents.EntrySet.Controls.GroupBox
        Me.cmdSyncBestellungen = New PureComponents.EntrySet.Controls.Button
        Me.lblLtzSyncBestellungen = New PureComponents.EntrySet.Controls.Label
        Me.cmdAdrDublette = New PureComponents.EntrySet.Controls.Button
        Me.lblNächsterSyncBestellungen = New PureComponents.EntrySet.Controls.Label
        Me.lblSyncStatusBestellungen = New PureComponents.EntrySet.Controls.Label
        Me.PBarBestellungen = New System.Windows.Forms.ProgressBar
        Me.cmdDiag = New PureComponents.EntrySet.Controls.Button
        Me.cmdPlayBestellungen = New System.Windows.Forms.Button
        Me.ILPlay = New System.Windows.Forms.ImageList(Me.components)
        Me.Divider = New PureComponents.EntrySet.Controls.Divider
        Me.cmdExit = New PureComponents.EntrySet.Controls.Button
        Me.PBoxCS = New System.Windows.Forms.PictureBox
        Me.GrpBoxArtikel = New PureComponents.EntrySet.Controls.GroupBox
        Me.lblLtzSyncUpload = New PureComponents.EntrySet.Controls.Label
        Me.cmdSyncUpload = New PureComponents.EntrySet.Controls.Button
        Me.cmdPlayUpload = New System.Windows.Forms.Button
        Me.lblNächsterSyncUpload = New PureComponents.EntrySet.Controls.Label
        Me.lblSyncStatusUpload = New PureComponents.EntrySet.Controls.Label
        Me.PBarUpload = New System.Windows.Forms.ProgressBar
        Me.cmdDBSync = New PureComponents.EntrySet.Controls.Button
        Me.DGVSyncUpload = New PureComponents.EntrySet.Lists.LightGrid
        Me.DGVSyncBestellungen = New PureComponents.EntrySet.Lists.LightGrid
        Me.ImageListDGVFarben = New System.Windows.Forms.ImageList(Me.components)
        Me.BGWUP_Artikel = New System.ComponentModel.BackgroundWorker
        Me.BGWUP_LagerUndUmsatz = New System.ComponentModel.BackgroundWorker
        Me.TimerAbgleichen = New System.Windows.Forms.Timer(Me.components)
        Me.BGWDown_Adresse = New System.ComponentModel.BackgroundWorker
        Me.ControlFlash = New PureComponents.EntrySet.Controls.ControlFlash(Me.components)
        Me.BGWDown_Order = New System.ComponentModel.BackgroundWorker
        Me.BGWDown_Versandstatus = New System.ComponentModel.BackgroundWorker
        Me.PanelOben.SuspendLayout()
        Me.grpBoxBestellungen.SuspendLayout()
        CType(Me.cmdSyncBestellungen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblLtzSyncBestellungen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdAdrDublette, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblNächsterSyncBestellungen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSyncStatusBestellungen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdDiag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdExit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBoxCS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpBoxArtikel.SuspendLayout()
        CType(Me.lblLtzSyncUpload, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdSyncUpload, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblNächsterSyncUpload, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSyncStatusUpload, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdDBSync, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVSyncUpload, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVSyncBestellungen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ControlFlash, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.Transparent
        Me.PanelOben.Controls.Add(Me.grpBoxBestellungen)
        Me.PanelOben.Controls.Add(Me.Divider)
        Me.PanelOben.Controls.Add(Me.cmdExit)
        Me.PanelOben.Controls.Add(Me.PBoxCS)
        Me.PanelOben.Controls.Add(Me.GrpBoxArtikel)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(949, 151)
        Me.PanelOben.TabIndex = 0
        '
        'grpBoxBestellungen
        '
        Me.grpBoxBestellungen.Controls.Add(Me.cmdSyncBestellungen)
        Me.grpBoxBestellungen.Controls.Add(Me.lblLtzSyncBestellungen)
        Me.grpBoxBestellungen.Controls.Add(Me.cmdAdrDublette)
        Me.grpBoxBestellungen.Controls.Add(Me.lblNächsterSyncBestellungen)
        Me.grpBoxBestellungen.Controls.Add(Me.lblSyncStatusBestellungen)
        Me.grpBoxBestellungen.Controls.Add(Me.PBarBestellungen)
        Me.grpBoxBestellungen.Controls.Add(Me.cmdDiag)
        Me.grpBoxBestellungen.Controls.Add(Me.cmdPlayBestellungen)
        Me.grpBoxBestellungen.Location = New System.Drawing.Point(59, 12)
        Me.grpBoxBestellungen.Name = "grpBoxBestellungen"
        Me.grpBoxBestellungen.Size = New System.Drawing.Size(407, 125)
        groupboxstyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        groupboxstyle2.HeaderStyle = groupboxheaderstyle1
        Me.grpBoxBestellungen.Style = groupboxstyle2
        Me.grpBoxBestellungen.TabIndex = 19
        Me.grpBoxBestellungen.Text = "Bestellungen"
        '
        'cmdSyncBestellungen
        '
        Me.cmdSyncBestellungen.Description = Nothing
        Me.cmdSyncBestellungen.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdSyncBestellungen.Image = My.Resources.Resources.accept
        Me.cmdSyncBestellungen.Location = New System.Drawing.Point(8, 24)
        Me.cmdSyncBestellungen.Name = "cmdSyncBestellungen"
        Me.cmdSyncBestellungen.Size = New System.Drawing.Size(108, 24)
        buttonstyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSyncBestellungen.Style = buttonstyle1
        Me.cmdSyncBestellungen.TabIndex = 4
        Me.cmdSyncBestellungen.Text = "jetzt abgleichen"
        Me.cmdSyncBestellungen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLtzSyncBestellungen
        '
        Me.lblLtzSyncBestellungen.BackColor = System.Drawing.Color.Transparent
        Me.lblLtzSyncBestellungen.ForeColor = System.Drawing.Color.Black
        Me.lblLtzSyncBestellungen.Location = New System.Drawing.Point(122, 29)
        Me.lblLtzSyncBestellungen.Name = "lblLtzSyncBestellungen"
        Me.lblLtzSyncBestellungen.Size = New System.Drawing.Size(271, 15)
        labelstyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLtzSyncBestellungen.Style = labelstyle1
        Me.lblLtzSyncBestellungen.TabIndex = 8
        Me.lblLtzSyncBestellungen.TabStop = False
        Me.lblLtzSyncBestellungen.Text = "letzter Abgleich: -----"
        '
        'cmdAdrDublette
        '
        Me.cmdAdrDublette.Description = Nothing
        Me.cmdAdrDublette.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdAdrDublette.Image = My.Resources.Resources.lightning
        Me.cmdAdrDublette.Location = New System.Drawing.Point(247, 54)
        Me.cmdAdrDublette.Name = "cmdAdrDublette"
        Me.cmdAdrDublette.Size = New System.Drawing.Size(146, 40)
        buttonstyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        buttonstyle2.BorderColor = System.Drawing.Color.Gray
        buttonstyle2.FadeColor = System.Drawing.Color.Gainsboro
        buttonstyle2.FillStyle = PureComponents.EntrySet.FillStyle.Solid
        buttonstyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        buttonstyle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        buttonstyle2.Theme = PureComponents.EntrySet.Controls.ButtonTheme.Plain
        Me.cmdAdrDublette.Style = buttonstyle2
        Me.cmdAdrDublette.TabIndex = 22
        Me.cmdAdrDublette.Text = "Dublette gefunden"
        Me.cmdAdrDublette.Visible = False
        '
        'lblNächsterSyncBestellungen
        '
        Me.lblNächsterSyncBestellungen.BackColor = System.Drawing.Color.Transparent
        Me.lblNächsterSyncBestellungen.ForeColor = System.Drawing.Color.Black
        Me.lblNächsterSyncBestellungen.Location = New System.Drawing.Point(36, 54)
        Me.lblNächsterSyncBestellungen.Name = "lblNächsterSyncBestellungen"
        Me.lblNächsterSyncBestellungen.Size = New System.Drawing.Size(194, 20)
        labelstyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNächsterSyncBestellungen.Style = labelstyle2
        Me.lblNächsterSyncBestellungen.TabIndex = 9
        Me.lblNächsterSyncBestellungen.TabStop = False
        Me.lblNächsterSyncBestellungen.Text = "nächste Synchronisation"
        Me.lblNächsterSyncBestellungen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSyncStatusBestellungen
        '
        Me.lblSyncStatusBestellungen.BackColor = System.Drawing.Color.Transparent
        Me.lblSyncStatusBestellungen.ForeColor = System.Drawing.Color.Black
        Me.lblSyncStatusBestellungen.Location = New System.Drawing.Point(9, 79)
        Me.lblSyncStatusBestellungen.Name = "lblSyncStatusBestellungen"
        Me.lblSyncStatusBestellungen.Size = New System.Drawing.Size(221, 17)
        labelstyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSyncStatusBestellungen.Style = labelstyle3
        Me.lblSyncStatusBestellungen.TabIndex = 11
        Me.lblSyncStatusBestellungen.TabStop = False
        Me.lblSyncStatusBestellungen.Text = "Bestellungensynchronisation"
        '
        'PBarBestellungen
        '
        Me.PBarBestellungen.Location = New System.Drawing.Point(8, 102)
        Me.PBarBestellungen.Name = "PBarBestellungen"
        Me.PBarBestellungen.Size = New System.Drawing.Size(260, 15)
        Me.PBarBestellungen.TabIndex = 7
        Me.PBarBestellungen.Value = 50
        '
        'cmdDiag
        '
        Me.cmdDiag.Description = Nothing
        Me.cmdDiag.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdDiag.Location = New System.Drawing.Point(267, 3)
        Me.cmdDiag.Name = "cmdDiag"
        Me.cmdDiag.Size = New System.Drawing.Size(126, 20)
        buttonstyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDiag.Style = buttonstyle3
        Me.cmdDiag.TabIndex = 23
        Me.cmdDiag.Text = "Diag"
        '
        'cmdPlayBestellungen
        '
        Me.cmdPlayBestellungen.ImageIndex = 1
        Me.cmdPlayBestellungen.ImageList = Me.ILPlay
        Me.cmdPlayBestellungen.Location = New System.Drawing.Point(8, 53)
        Me.cmdPlayBestellungen.Name = "cmdPlayBestellungen"
        Me.cmdPlayBestellungen.Size = New System.Drawing.Size(22, 22)
        Me.cmdPlayBestellungen.TabIndex = 20
        Me.cmdPlayBestellungen.UseVisualStyleBackColor = True
        '
        'ILPlay
        '
        Me.ILPlay.ImageStream = CType(resources.GetObject("ILPlay.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ILPlay.TransparentColor = System.Drawing.Color.Transparent
        Me.ILPlay.Images.SetKeyName(0, "control_stop.png")
        Me.ILPlay.Images.SetKeyName(1, "control_play_blue.png")
        '
        'Divider
        '
        Me.Divider.Location = New System.Drawing.Point(472, 15)
        Me.Divider.Name = "Divider"
        Me.Divider.Orientation = PureComponents.EntrySet.Controls.DividerOrientation.Vertical
        Me.Divider.Size = New System.Drawing.Size(10, 122)
        dividerstyle1.Fading = PureComponents.EntrySet.Controls.DividerFading.Symmetric
        dividerstyle1.LineStyle = PureComponents.EntrySet.Controls.DividerLineStyle.Convex
        Me.Divider.Style = dividerstyle1
        Me.Divider.TabIndex = 5
        Me.Divider.TabStop = False
        '
        'cmdExit
        '
        Me.cmdExit.Description = Nothing
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdExit.Image = My.Resources.Resources.Door
        Me.cmdExit.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdExit.Location = New System.Drawing.Point(12, 12)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(41, 41)
        buttonstyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.Style = buttonstyle4
        Me.cmdExit.TabIndex = 20
        '
        'PBoxCS
        '
        Me.PBoxCS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBoxCS.Image = CType(resources.GetObject("PBoxCS.Image"), System.Drawing.Image)
        Me.PBoxCS.Location = New System.Drawing.Point(858, 3)
        Me.PBoxCS.Name = "PBoxCS"
        Me.PBoxCS.Size = New System.Drawing.Size(48, 42)
        Me.PBoxCS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBoxCS.TabIndex = 18
        Me.PBoxCS.TabStop = False
        '
        'GrpBoxArtikel
        '
        Me.GrpBoxArtikel.Controls.Add(Me.lblLtzSyncUpload)
        Me.GrpBoxArtikel.Controls.Add(Me.cmdSyncUpload)
        Me.GrpBoxArtikel.Controls.Add(Me.cmdPlayUpload)
        Me.GrpBoxArtikel.Controls.Add(Me.lblNächsterSyncUpload)
        Me.GrpBoxArtikel.Controls.Add(Me.lblSyncStatusUpload)
        Me.GrpBoxArtikel.Controls.Add(Me.PBarUpload)
        Me.GrpBoxArtikel.Location = New System.Drawing.Point(488, 12)
        Me.GrpBoxArtikel.Name = "GrpBoxArtikel"
        Me.GrpBoxArtikel.Size = New System.Drawing.Size(350, 125)
        groupboxstyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        groupboxstyle1.HeaderStyle = groupboxheaderstyle2
        Me.GrpBoxArtikel.Style = groupboxstyle1
        Me.GrpBoxArtikel.TabIndex = 13
        Me.GrpBoxArtikel.Text = "Artikel"
        '
        'lblLtzSyncUpload
        '
        Me.lblLtzSyncUpload.BackColor = System.Drawing.Color.Transparent
        Me.lblLtzSyncUpload.ForeColor = System.Drawing.Color.Black
        Me.lblLtzSyncUpload.Location = New System.Drawing.Point(122, 29)
        Me.lblLtzSyncUpload.Name = "lblLtzSyncUpload"
        Me.lblLtzSyncUpload.Size = New System.Drawing.Size(225, 15)
        labelstyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLtzSyncUpload.Style = labelstyle4
        Me.lblLtzSyncUpload.TabIndex = 14
        Me.lblLtzSyncUpload.TabStop = False
        Me.lblLtzSyncUpload.Text = "letzter Abgleich: -----"
        '
        'cmdSyncUpload
        '
        Me.cmdSyncUpload.Description = Nothing
        Me.cmdSyncUpload.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdSyncUpload.Image = My.Resources.Resources.accept
        Me.cmdSyncUpload.Location = New System.Drawing.Point(8, 24)
        Me.cmdSyncUpload.Name = "cmdSyncUpload"
        Me.cmdSyncUpload.Size = New System.Drawing.Size(108, 24)
        buttonstyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSyncUpload.Style = buttonstyle5
        Me.cmdSyncUpload.TabIndex = 2
        Me.cmdSyncUpload.Text = "jetzt abgleichen"
        Me.cmdSyncUpload.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdPlayUpload
        '
        Me.cmdPlayUpload.ImageIndex = 1
        Me.cmdPlayUpload.ImageList = Me.ILPlay
        Me.cmdPlayUpload.Location = New System.Drawing.Point(8, 53)
        Me.cmdPlayUpload.Name = "cmdPlayUpload"
        Me.cmdPlayUpload.Size = New System.Drawing.Size(22, 22)
        Me.cmdPlayUpload.TabIndex = 4
        Me.cmdPlayUpload.UseVisualStyleBackColor = True
        '
        'lblNächsterSyncUpload
        '
        Me.lblNächsterSyncUpload.BackColor = System.Drawing.Color.Transparent
        Me.lblNächsterSyncUpload.ForeColor = System.Drawing.Color.Black
        Me.lblNächsterSyncUpload.Location = New System.Drawing.Point(36, 54)
        Me.lblNächsterSyncUpload.Name = "lblNächsterSyncUpload"
        Me.lblNächsterSyncUpload.Size = New System.Drawing.Size(211, 20)
        labelstyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNächsterSyncUpload.Style = labelstyle5
        Me.lblNächsterSyncUpload.TabIndex = 15
        Me.lblNächsterSyncUpload.TabStop = False
        Me.lblNächsterSyncUpload.Text = "nächste Synchronisation"
        Me.lblNächsterSyncUpload.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSyncStatusUpload
        '
        Me.lblSyncStatusUpload.BackColor = System.Drawing.Color.Transparent
        Me.lblSyncStatusUpload.ForeColor = System.Drawing.Color.Black
        Me.lblSyncStatusUpload.Location = New System.Drawing.Point(9, 79)
        Me.lblSyncStatusUpload.Name = "lblSyncStatusUpload"
        Me.lblSyncStatusUpload.Size = New System.Drawing.Size(260, 15)
        labelstyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSyncStatusUpload.Style = labelstyle6
        Me.lblSyncStatusUpload.TabIndex = 17
        Me.lblSyncStatusUpload.TabStop = False
        Me.lblSyncStatusUpload.Text = "Artikelsynchronisation"
        '
        'PBarUpload
        '
        Me.PBarUpload.Location = New System.Drawing.Point(8, 102)
        Me.PBarUpload.Name = "PBarUpload"
        Me.PBarUpload.Size = New System.Drawing.Size(260, 15)
        Me.PBarUpload.TabIndex = 13
        Me.PBarUpload.Value = 50
        '
        'cmdDBSync
        '
        Me.cmdDBSync.Description = Nothing
        Me.cmdDBSync.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdDBSync.Location = New System.Drawing.Point(306, 231)
        Me.cmdDBSync.Name = "cmdDBSync"
        Me.cmdDBSync.Size = New System.Drawing.Size(226, 76)
        buttonstyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        buttonstyle6.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        buttonstyle6.FillStyle = PureComponents.EntrySet.FillStyle.Solid
        buttonstyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        buttonstyle6.Theme = PureComponents.EntrySet.Controls.ButtonTheme.Plain
        Me.cmdDBSync.Style = buttonstyle6
        Me.cmdDBSync.TabIndex = 12
        Me.cmdDBSync.Text = "DBSync"
        Me.cmdDBSync.Visible = False
        '
        'DGVSyncUpload
        '
        Me.DGVSyncUpload.HeaderText = "Artikel"
        Me.DGVSyncUpload.ImageResources = lightgridimageresources1
        lightgridlocalization1.EditorValidation = lightgridlocalizationeditorvalidation1
        lightgridlocalizationfiltermenu1.FxRow = "Fx Row"
        lightgridlocalization1.FilterMenu = lightgridlocalizationfiltermenu1
        lightgridlocalization1.FilterRow = lightgridlocalizationfilterrow1
        lightgridlocalization1.ListNavigatorRow = lightgridlocalizationlistnavigatorrow1
        lightgridlocalization1.TotalRow = lightgridlocalizationtotalrow1
        Me.DGVSyncUpload.Localization = lightgridlocalization1
        Me.DGVSyncUpload.Location = New System.Drawing.Point(512, 157)
        Me.DGVSyncUpload.Name = "DGVSyncUpload"
        Me.DGVSyncUpload.Size = New System.Drawing.Size(260, 208)
        Me.DGVSyncUpload.StatusRowText = "Anzahl Artikel im Shop"
        lightgridstyle1.BackgroundStyle = lightgridbackgroundstyle1
        lightgridstyle1.BandStyle = lightgridbandstyle1
        lightgridstyle1.ColumnHeaderStyle = lightgridcolumnheaderstyle1
        lightgridstyle1.FilterStyle = lightgridfilterstyle1
        lightgridfxrowstyle1.FxForeColor = System.Drawing.Color.LightSlateGray
        lightgridstyle1.FxRowStyle = lightgridfxrowstyle1
        lightgridstyle1.GridHeaderStyle = lightgridheaderstyle1
        lightgridinsertstyle1.LineColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        lightgridstyle1.InsertStyle = lightgridinsertstyle1
        lightgridstyle1.ListNavigatorStyle = lightgridlistnavigatorstyle1
        lightgridstyle1.ListStyle = lightgridliststyle1
        lightgridstyle1.RowHeaderStyle = lightgridrowheaderstyle1
        lightgridstyle1.StatusRowStyle = lightgridstatusrowstyle1
        lightgridtotalrowstyle1.Width = 90
        lightgridstyle1.TotalRowStyle = lightgridtotalrowstyle1
        Me.DGVSyncUpload.Style = lightgridstyle1
        Me.DGVSyncUpload.TabIndex = 1
        '
        'DGVSyncBestellungen
        '
        Me.DGVSyncBestellungen.HeaderText = "Bestellungen"
        Me.DGVSyncBestellungen.ImageResources = lightgridimageresources2
        lightgridlocalization2.EditorValidation = lightgridlocalizationeditorvalidation2
        lightgridlocalizationfiltermenu2.FxRow = "Fx Row"
        lightgridlocalization2.FilterMenu = lightgridlocalizationfiltermenu2
        lightgridlocalization2.FilterRow = lightgridlocalizationfilterrow2
        lightgridlocalization2.ListNavigatorRow = lightgridlocalizationlistnavigatorrow2
        lightgridlocalization2.TotalRow = lightgridlocalizationtotalrow2
        Me.DGVSyncBestellungen.Localization = lightgridlocalization2
        Me.DGVSyncBestellungen.Location = New System.Drawing.Point(12, 157)
        Me.DGVSyncBestellungen.Name = "DGVSyncBestellungen"
        Me.DGVSyncBestellungen.Size = New System.Drawing.Size(260, 208)
        Me.DGVSyncBestellungen.StatusRowText = "offene Bestellungen im Shop:"
        lightgridstyle2.BackgroundStyle = lightgridbackgroundstyle2
        lightgridstyle2.BandStyle = lightgridbandstyle2
        lightgridstyle2.ColumnHeaderStyle = lightgridcolumnheaderstyle2
        lightgridstyle2.FilterStyle = lightgridfilterstyle2
        lightgridfxrowstyle2.FxForeColor = System.Drawing.Color.LightSlateGray
        lightgridstyle2.FxRowStyle = lightgridfxrowstyle2
        lightgridstyle2.GridHeaderStyle = lightgridheaderstyle2
        lightgridinsertstyle2.LineColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        lightgridstyle2.InsertStyle = lightgridinsertstyle2
        lightgridstyle2.ListNavigatorStyle = lightgridlistnavigatorstyle2
        lightgridstyle2.ListStyle = lightgridliststyle2
        lightgridstyle2.RowHeaderStyle = lightgridrowheaderstyle2
        lightgridstyle2.StatusRowStyle = lightgridstatusrowstyle2
        lightgridtotalrowstyle2.Width = 90
        lightgridstyle2.TotalRowStyle = lightgridtotalrowstyle2
        Me.DGVSyncBestellungen.Style = lightgridstyle2
        Me.DGVSyncBestellungen.TabIndex = 3
        '
        'ImageListDGVFarben
        '
        Me.ImageListDGVFarben.ImageStream = CType(resources.GetObject("ImageListDGVFarben.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListDGVFarben.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListDGVFarben.Images.SetKeyName(0, "Farbkugel_weiss.png")
        Me.ImageListDGVFarben.Images.SetKeyName(1, "Farbkugel_hellgrün.png")
        Me.ImageListDGVFarben.Images.SetKeyName(2, "Farbkugel_grün.png")
        Me.ImageListDGVFarben.Images.SetKeyName(3, "Farbkugel_hellgelb.png")
        Me.ImageListDGVFarben.Images.SetKeyName(4, "Farbkugel_gelb.png")
        Me.ImageListDGVFarben.Images.SetKeyName(5, "Farbkugel_hellrot.png")
        Me.ImageListDGVFarben.Images.SetKeyName(6, "Farbkugel_rot.png")
        '
        'BGWUP_Artikel
        '
        Me.BGWUP_Artikel.WorkerReportsProgress = True
        Me.BGWUP_Artikel.WorkerSupportsCancellation = True
        '
        'BGWUP_LagerUndUmsatz
        '
        Me.BGWUP_LagerUndUmsatz.WorkerReportsProgress = True
        Me.BGWUP_LagerUndUmsatz.WorkerSupportsCancellation = True
        '
        'TimerAbgleichen
        '
        Me.TimerAbgleichen.Enabled = True
        Me.TimerAbgleichen.Interval = 1000
        '
        'BGWDown_Adresse
        '
        Me.BGWDown_Adresse.WorkerReportsProgress = True
        Me.BGWDown_Adresse.WorkerSupportsCancellation = True
        '
        'ControlFlash
        '
        Me.ControlFlash.Control = Me.cmdDBSync
        '
        'BGWDown_Order
        '
        Me.BGWDown_Order.WorkerReportsProgress = True
        Me.BGWDown_Order.WorkerSupportsCancellation = True
        '
        'BGWDown_Versandstatus
        '
        Me.BGWDown_Versandstatus.WorkerReportsProgress = True
        Me.BGWDown_Versandstatus.WorkerSupportsCancellation = True
        '
        'frmAbgleich
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(949, 563)
        Me.Controls.Add(Me.cmdDBSync)
        Me.Controls.Add(Me.DGVSyncBestellungen)
        Me.Controls.Add(Me.DGVSyncUpload)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "frmAbgleich"
        Me.Opacity = 0
        Me.Text = "frmAbgleich"
        Me.PanelOben.ResumeLayout(False)
        Me.grpBoxBestellungen.ResumeLayout(False)
        CType(Me.cmdSyncBestellungen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLtzSyncBestellungen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdAdrDublette, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblNächsterSyncBestellungen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSyncStatusBestellungen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdDiag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdExit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBoxCS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpBoxArtikel.ResumeLayout(False)
        CType(Me.lblLtzSyncUpload, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdSyncUpload, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblNächsterSyncUpload, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSyncStatusUpload, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdDBSync, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVSyncUpload, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVSyncBestellungen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ControlFlash, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
