<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEinstSyncVorgangposition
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
        Dim ButtonStyle1 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEinstSyncVorgangposition))
        Dim CommandButtonStyle1 As PureComponents.EntrySet.Controls.CommandButtonStyle = New PureComponents.EntrySet.Controls.CommandButtonStyle
        Dim CommandButtonMenuStyle1 As PureComponents.EntrySet.Controls.CommandButtonMenuStyle = New PureComponents.EntrySet.Controls.CommandButtonMenuStyle
        Dim CommandButtonItemStyle1 As PureComponents.EntrySet.Controls.CommandButtonItemStyle = New PureComponents.EntrySet.Controls.CommandButtonItemStyle
        Dim ButtonStyle2 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle
        Dim LabelStyle1 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim Mark1 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark
        Dim MarkStyle1 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim Mark2 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark
        Dim MarkStyle2 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim ScreenTip1 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip
        Dim StickyLabel1 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel
        Dim ComboBoxStyle1 As PureComponents.EntrySet.Controls.ComboBoxStyle = New PureComponents.EntrySet.Controls.ComboBoxStyle
        Dim ComboBoxStyleList1 As PureComponents.EntrySet.Controls.ComboBoxStyleList = New PureComponents.EntrySet.Controls.ComboBoxStyleList
        Dim ComboBoxStyleListItem1 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem
        Dim ControlProgressStyle1 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle
        Dim LightGridImageResources1 As PureComponents.EntrySet.Lists.LightGridImageResources = New PureComponents.EntrySet.Lists.LightGridImageResources
        Dim LightGridLocalization1 As PureComponents.EntrySet.Lists.LightGridLocalization = New PureComponents.EntrySet.Lists.LightGridLocalization
        Dim LightGridLocalizationEditorValidation1 As PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation = New PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation
        Dim LightGridLocalizationFilterMenu1 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu
        Dim LightGridLocalizationFilterRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow
        Dim LightGridLocalizationListNavigatorRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow = New PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow
        Dim LightGridLocalizationTotalRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow = New PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow
        Dim LightGridStyle1 As PureComponents.EntrySet.Lists.LightGridStyle = New PureComponents.EntrySet.Lists.LightGridStyle
        Dim LightGridBackgroundStyle1 As PureComponents.EntrySet.Lists.LightGridBackgroundStyle = New PureComponents.EntrySet.Lists.LightGridBackgroundStyle
        Dim LightGridBandStyle1 As PureComponents.EntrySet.Lists.LightGridBandStyle = New PureComponents.EntrySet.Lists.LightGridBandStyle
        Dim LightGridColumnHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle = New PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle
        Dim LightGridFilterStyle1 As PureComponents.EntrySet.Lists.LightGridFilterStyle = New PureComponents.EntrySet.Lists.LightGridFilterStyle
        Dim LightGridFxRowStyle1 As PureComponents.EntrySet.Lists.LightGridFxRowStyle = New PureComponents.EntrySet.Lists.LightGridFxRowStyle
        Dim LightGridHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridHeaderStyle = New PureComponents.EntrySet.Lists.LightGridHeaderStyle
        Dim LightGridInsertStyle1 As PureComponents.EntrySet.Lists.LightGridInsertStyle = New PureComponents.EntrySet.Lists.LightGridInsertStyle
        Dim LightGridListNavigatorStyle1 As PureComponents.EntrySet.Lists.LightGridListNavigatorStyle = New PureComponents.EntrySet.Lists.LightGridListNavigatorStyle
        Dim LightGridListStyle1 As PureComponents.EntrySet.Lists.LightGridListStyle = New PureComponents.EntrySet.Lists.LightGridListStyle
        Dim LightGridRowHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridRowHeaderStyle = New PureComponents.EntrySet.Lists.LightGridRowHeaderStyle
        Dim LightGridStatusRowStyle1 As PureComponents.EntrySet.Lists.LightGridStatusRowStyle = New PureComponents.EntrySet.Lists.LightGridStatusRowStyle
        Dim LightGridTotalRowStyle1 As PureComponents.EntrySet.Lists.LightGridTotalRowStyle = New PureComponents.EntrySet.Lists.LightGridTotalRowStyle
        Dim LabelStyle2 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim CheckBoxStyle1 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle
        Dim CheckSignStyle1 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle
        Dim CheckBoxLabelStyle1 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle
        Dim CheckBoxStyle2 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle
        Dim CheckSignStyle2 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle
        Dim CheckBoxLabelStyle2 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle
        Dim CheckBoxStyle3 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle
        Dim CheckSignStyle3 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle
        Dim CheckBoxLabelStyle3 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle
        Dim CheckBoxStyle4 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle
        Dim CheckSignStyle4 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle
        Dim CheckBoxLabelStyle4 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle
        Dim MarkStyle3 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim MarkStyle4 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle
        Dim ScreenTip2 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip
        Dim StickyLabel2 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel
        Dim EditBoxStyle1 As PureComponents.EntrySet.Controls.EditBoxStyle = New PureComponents.EntrySet.Controls.EditBoxStyle
        Dim ControlProgressStyle2 As PureComponents.EntrySet.Controls.ControlProgressStyle = New PureComponents.EntrySet.Controls.ControlProgressStyle
        Dim CheckBoxStyle5 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle
        Dim CheckSignStyle5 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle
        Dim CheckBoxLabelStyle5 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle
        Dim LabelStyle3 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim ButtonStyle3 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle
        Dim ButtonStyle4 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle
        Dim ButtonStyle5 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle
        Dim ButtonStyle6 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle
        Me.PanelOben = New System.Windows.Forms.Panel
        Me.cmdCheckAllForErrors = New PureComponents.EntrySet.Controls.Button
        Me.lblPossibleValues = New System.Windows.Forms.Label
        Me.cmdLoadDefaultLayout = New PureComponents.EntrySet.Controls.CommandButton
        Me.cmdFeldListeAktualisieren = New PureComponents.EntrySet.Controls.Button
        Me.lblFeldbeschreibung = New System.Windows.Forms.Label
        Me.lblZielTabelle = New System.Windows.Forms.Label
        Me.lblFeldTyp = New System.Windows.Forms.Label
        Me.lblFeldname = New System.Windows.Forms.Label
        Me.lblID = New System.Windows.Forms.Label
        Me.lblBPVorschauDemoOrderNr = New PureComponents.EntrySet.Controls.Label
        Me.ComboASVorschauDemoOrderNr = New PureComponents.EntrySet.Controls.ComboBox
        Me.DGVFelder = New PureComponents.EntrySet.Lists.LightGrid
        Me.lblVorschau = New PureComponents.EntrySet.Controls.Label
        Me.chkFeldNoUpdate = New PureComponents.EntrySet.Controls.CheckBox
        Me.txtFeldzuweisung = New System.Windows.Forms.TextBox
        Me.chkHTML = New PureComponents.EntrySet.Controls.CheckBox
        Me.chkHTML_Schriftart = New PureComponents.EntrySet.Controls.CheckBox
        Me.chkinaktiv = New PureComponents.EntrySet.Controls.CheckBox
        Me.txtVorgabe = New PureComponents.EntrySet.Controls.EditBox
        Me.chkGesperrt = New PureComponents.EntrySet.Controls.CheckBox
        Me.lblPlausibilitätsprüfung = New PureComponents.EntrySet.Controls.Label
        Me.cmdVorgabeClose = New PureComponents.EntrySet.Controls.Button
        Me.cmdVorgabe = New PureComponents.EntrySet.Controls.Button
        Me.cmdLL_FX = New PureComponents.EntrySet.Controls.Button
        Me.cmdVorgabeUebernehmen = New PureComponents.EntrySet.Controls.Button
        Me.ControlHighlight = New PureComponents.EntrySet.Controls.ControlHighlight
        Me.Timer_VorschauDemoNr = New System.Windows.Forms.Timer(Me.components)
        Me.PanelOben.SuspendLayout()
        CType(Me.cmdCheckAllForErrors, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLoadDefaultLayout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdFeldListeAktualisieren, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBPVorschauDemoOrderNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboASVorschauDemoOrderNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVFelder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblVorschau, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVorgabe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPlausibilitätsprüfung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdVorgabeClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdVorgabe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLL_FX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdVorgabeUebernehmen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ControlHighlight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelOben.Controls.Add(Me.cmdCheckAllForErrors)
        Me.PanelOben.Controls.Add(Me.lblPossibleValues)
        Me.PanelOben.Controls.Add(Me.cmdLoadDefaultLayout)
        Me.PanelOben.Controls.Add(Me.cmdFeldListeAktualisieren)
        Me.PanelOben.Controls.Add(Me.lblFeldbeschreibung)
        Me.PanelOben.Controls.Add(Me.lblZielTabelle)
        Me.PanelOben.Controls.Add(Me.lblFeldTyp)
        Me.PanelOben.Controls.Add(Me.lblFeldname)
        Me.PanelOben.Controls.Add(Me.lblID)
        Me.PanelOben.Controls.Add(Me.lblBPVorschauDemoOrderNr)
        Me.PanelOben.Controls.Add(Me.ComboASVorschauDemoOrderNr)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(745, 41)
        Me.PanelOben.TabIndex = 0
        '
        'cmdCheckAllForErrors
        '
        Me.cmdCheckAllForErrors.Description = Nothing
        Me.cmdCheckAllForErrors.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdCheckAllForErrors.Image = My.Resources.Resources.magnifier
        Me.cmdCheckAllForErrors.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdCheckAllForErrors.Location = New System.Drawing.Point(44, 9)
        Me.cmdCheckAllForErrors.Name = "cmdCheckAllForErrors"
        Me.cmdCheckAllForErrors.Size = New System.Drawing.Size(23, 23)
        ButtonStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCheckAllForErrors.Style = ButtonStyle1
        Me.cmdCheckAllForErrors.TabIndex = 11
        '
        'lblPossibleValues
        '
        Me.lblPossibleValues.Location = New System.Drawing.Point(496, 22)
        Me.lblPossibleValues.Name = "lblPossibleValues"
        Me.lblPossibleValues.Size = New System.Drawing.Size(78, 13)
        Me.lblPossibleValues.TabIndex = 10
        Me.lblPossibleValues.Text = "PossibleValues"
        '
        'cmdLoadDefaultLayout
        '
        Me.cmdLoadDefaultLayout.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLoadDefaultLayout.Description = Nothing
        Me.cmdLoadDefaultLayout.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdLoadDefaultLayout.Items.AddRange(New PureComponents.EntrySet.Controls.CommandButtonItem() {CType(resources.GetObject("cmdLoadDefaultLayout.Items"), PureComponents.EntrySet.Controls.CommandButtonItem), CType(resources.GetObject("cmdLoadDefaultLayout.Items1"), PureComponents.EntrySet.Controls.CommandButtonItem)})
        Me.cmdLoadDefaultLayout.Location = New System.Drawing.Point(656, 11)
        Me.cmdLoadDefaultLayout.Name = "cmdLoadDefaultLayout"
        Me.cmdLoadDefaultLayout.Size = New System.Drawing.Size(62, 19)
        CommandButtonStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CommandButtonMenuStyle1.ItemStyle = CommandButtonItemStyle1
        CommandButtonStyle1.MenuStyle = CommandButtonMenuStyle1
        Me.cmdLoadDefaultLayout.Style = CommandButtonStyle1
        Me.cmdLoadDefaultLayout.TabIndex = 9
        Me.cmdLoadDefaultLayout.Text = "1 Zeile"
        '
        'cmdFeldListeAktualisieren
        '
        Me.cmdFeldListeAktualisieren.Description = Nothing
        Me.cmdFeldListeAktualisieren.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdFeldListeAktualisieren.Image = My.Resources.Resources.arrow_refresh_small
        Me.cmdFeldListeAktualisieren.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdFeldListeAktualisieren.Location = New System.Drawing.Point(15, 8)
        Me.cmdFeldListeAktualisieren.Name = "cmdFeldListeAktualisieren"
        Me.cmdFeldListeAktualisieren.Size = New System.Drawing.Size(23, 23)
        ButtonStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFeldListeAktualisieren.Style = ButtonStyle2
        Me.cmdFeldListeAktualisieren.TabIndex = 8
        '
        'lblFeldbeschreibung
        '
        Me.lblFeldbeschreibung.Location = New System.Drawing.Point(469, 8)
        Me.lblFeldbeschreibung.Name = "lblFeldbeschreibung"
        Me.lblFeldbeschreibung.Size = New System.Drawing.Size(91, 13)
        Me.lblFeldbeschreibung.TabIndex = 7
        Me.lblFeldbeschreibung.Text = "Feldbeschreibung"
        '
        'lblZielTabelle
        '
        Me.lblZielTabelle.Location = New System.Drawing.Point(566, 8)
        Me.lblZielTabelle.Name = "lblZielTabelle"
        Me.lblZielTabelle.Size = New System.Drawing.Size(42, 13)
        Me.lblZielTabelle.TabIndex = 5
        Me.lblZielTabelle.Text = "ZielTabelle"
        '
        'lblFeldTyp
        '
        Me.lblFeldTyp.Location = New System.Drawing.Point(596, 21)
        Me.lblFeldTyp.Name = "lblFeldTyp"
        Me.lblFeldTyp.Size = New System.Drawing.Size(45, 13)
        Me.lblFeldTyp.TabIndex = 4
        Me.lblFeldTyp.Text = "FeldTyp"
        '
        'lblFeldname
        '
        Me.lblFeldname.AutoSize = True
        Me.lblFeldname.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFeldname.Location = New System.Drawing.Point(413, 15)
        Me.lblFeldname.Name = "lblFeldname"
        Me.lblFeldname.Size = New System.Drawing.Size(61, 13)
        Me.lblFeldname.TabIndex = 3
        Me.lblFeldname.Text = "Feldname"
        '
        'lblID
        '
        Me.lblID.Location = New System.Drawing.Point(623, 8)
        Me.lblID.Name = "lblID"
        Me.lblID.Size = New System.Drawing.Size(18, 13)
        Me.lblID.TabIndex = 2
        Me.lblID.Text = "ID"
        '
        'lblBPVorschauDemoOrderNr
        '
        Me.lblBPVorschauDemoOrderNr.BackColor = System.Drawing.Color.Transparent
        Me.lblBPVorschauDemoOrderNr.ForeColor = System.Drawing.Color.Black
        Me.lblBPVorschauDemoOrderNr.Location = New System.Drawing.Point(82, 12)
        Me.lblBPVorschauDemoOrderNr.Name = "lblBPVorschauDemoOrderNr"
        Me.lblBPVorschauDemoOrderNr.Size = New System.Drawing.Size(143, 17)
        LabelStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBPVorschauDemoOrderNr.Style = LabelStyle1
        Me.lblBPVorschauDemoOrderNr.TabIndex = 1
        Me.lblBPVorschauDemoOrderNr.TabStop = False
        Me.lblBPVorschauDemoOrderNr.Text = "BstNr für Vorschaudaten"
        '
        'ComboASVorschauDemoOrderNr
        '
        Me.ComboASVorschauDemoOrderNr.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboASVorschauDemoOrderNr.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboASVorschauDemoOrderNr.Description = Nothing
        Me.ComboASVorschauDemoOrderNr.DropDownVisibleItems = 8
        Me.ComboASVorschauDemoOrderNr.DropDownWidth = 650
        Mark1.Style = MarkStyle1
        Me.ComboASVorschauDemoOrderNr.LeftMark = Mark1
        Me.ComboASVorschauDemoOrderNr.Location = New System.Drawing.Point(231, 11)
        Me.ComboASVorschauDemoOrderNr.Name = "ComboASVorschauDemoOrderNr"
        Mark2.Style = MarkStyle2
        Me.ComboASVorschauDemoOrderNr.RightMark = Mark2
        ScreenTip1.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip1.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip1.FadeColor = System.Drawing.Color.White
        ScreenTip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip1.ForeColor = System.Drawing.Color.Black
        Me.ComboASVorschauDemoOrderNr.ScreenTip = ScreenTip1
        Me.ComboASVorschauDemoOrderNr.Size = New System.Drawing.Size(176, 20)
        Me.ComboASVorschauDemoOrderNr.Sorted = True
        Me.ComboASVorschauDemoOrderNr.StickyLabel = StickyLabel1
        ComboBoxStyleList1.ItemStyle = ComboBoxStyleListItem1
        ComboBoxStyle1.ListStyle = ComboBoxStyleList1
        ControlProgressStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle1.FadeColor = System.Drawing.Color.White
        ComboBoxStyle1.ProgressStyle = ControlProgressStyle1
        Me.ComboASVorschauDemoOrderNr.Style = ComboBoxStyle1
        Me.ComboASVorschauDemoOrderNr.TabIndex = 0
        '
        'DGVFelder
        '
        Me.DGVFelder.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGVFelder.HeaderText = "Feldzuweisungen für Vorgangpositiondownload"
        Me.DGVFelder.ImageResources = LightGridImageResources1
        LightGridLocalization1.EditorValidation = LightGridLocalizationEditorValidation1
        LightGridLocalizationFilterMenu1.FxRow = "Fx Row"
        LightGridLocalization1.FilterMenu = LightGridLocalizationFilterMenu1
        LightGridLocalization1.FilterRow = LightGridLocalizationFilterRow1
        LightGridLocalization1.ListNavigatorRow = LightGridLocalizationListNavigatorRow1
        LightGridLocalization1.TotalRow = LightGridLocalizationTotalRow1
        Me.DGVFelder.Localization = LightGridLocalization1
        Me.DGVFelder.Location = New System.Drawing.Point(0, 38)
        Me.DGVFelder.Name = "DGVFelder"
        Me.DGVFelder.ShowFilterRow = False
        Me.DGVFelder.ShowFxText = False
        Me.DGVFelder.ShowInsertRow = False
        Me.DGVFelder.ShowListNavigator = False
        Me.DGVFelder.ShowStatusRow = False
        Me.DGVFelder.ShowTotalRow = False
        Me.DGVFelder.Size = New System.Drawing.Size(719, 233)
        Me.DGVFelder.StatusRowMode = CType(1, PureComponents.EntrySet.Lists.LightGridStatusRowMode)
        Me.DGVFelder.StatusRowText = "PureComponents LightGrid Status Row"
        LightGridStyle1.BackgroundStyle = LightGridBackgroundStyle1
        LightGridStyle1.BandStyle = LightGridBandStyle1
        LightGridStyle1.ColumnHeaderStyle = LightGridColumnHeaderStyle1
        LightGridStyle1.FilterStyle = LightGridFilterStyle1
        LightGridFxRowStyle1.FxForeColor = System.Drawing.Color.LightSlateGray
        LightGridStyle1.FxRowStyle = LightGridFxRowStyle1
        LightGridStyle1.GridHeaderStyle = LightGridHeaderStyle1
        LightGridInsertStyle1.LineColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        LightGridStyle1.InsertStyle = LightGridInsertStyle1
        LightGridStyle1.ListNavigatorStyle = LightGridListNavigatorStyle1
        LightGridStyle1.ListStyle = LightGridListStyle1
        LightGridStyle1.RowHeaderStyle = LightGridRowHeaderStyle1
        LightGridStyle1.StatusRowStyle = LightGridStatusRowStyle1
        LightGridTotalRowStyle1.Width = 90
        LightGridStyle1.TotalRowStyle = LightGridTotalRowStyle1
        Me.DGVFelder.Style = LightGridStyle1
        Me.DGVFelder.TabIndex = 1
        '
        'lblVorschau
        '
        Me.lblVorschau.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVorschau.BackColor = System.Drawing.Color.Transparent
        Me.lblVorschau.ForeColor = System.Drawing.Color.Black
        Me.lblVorschau.Location = New System.Drawing.Point(187, 347)
        Me.lblVorschau.Name = "lblVorschau"
        Me.lblVorschau.Size = New System.Drawing.Size(531, 48)
        LabelStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        LabelStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVorschau.Style = LabelStyle2
        Me.lblVorschau.TabIndex = 3
        Me.lblVorschau.TabStop = False
        Me.lblVorschau.Text = "Vorschau"
        '
        'chkFeldNoUpdate
        '
        Me.chkFeldNoUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkFeldNoUpdate.Description = Nothing
        Me.chkFeldNoUpdate.Location = New System.Drawing.Point(12, 303)
        Me.chkFeldNoUpdate.Name = "chkFeldNoUpdate"
        Me.chkFeldNoUpdate.Size = New System.Drawing.Size(113, 20)
        CheckBoxStyle1.CheckStyle = CheckSignStyle1
        CheckBoxStyle1.LabelStyle = CheckBoxLabelStyle1
        Me.chkFeldNoUpdate.Style = CheckBoxStyle1
        Me.chkFeldNoUpdate.TabIndex = 4
        Me.chkFeldNoUpdate.Tag = "INDIREKT"
        Me.chkFeldNoUpdate.Text = "nicht aktualisieren"
        '
        'txtFeldzuweisung
        '
        Me.txtFeldzuweisung.AllowDrop = True
        Me.txtFeldzuweisung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFeldzuweisung.Location = New System.Drawing.Point(216, 277)
        Me.txtFeldzuweisung.Multiline = True
        Me.txtFeldzuweisung.Name = "txtFeldzuweisung"
        Me.txtFeldzuweisung.Size = New System.Drawing.Size(503, 64)
        Me.txtFeldzuweisung.TabIndex = 5
        Me.txtFeldzuweisung.Tag = "indirekt"
        '
        'chkHTML
        '
        Me.chkHTML.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkHTML.Description = Nothing
        Me.chkHTML.Location = New System.Drawing.Point(12, 329)
        Me.chkHTML.Name = "chkHTML"
        Me.chkHTML.Size = New System.Drawing.Size(134, 20)
        CheckBoxStyle2.CheckStyle = CheckSignStyle2
        CheckBoxStyle2.LabelStyle = CheckBoxLabelStyle2
        Me.chkHTML.Style = CheckBoxStyle2
        Me.chkHTML.TabIndex = 6
        Me.chkHTML.Tag = "INDIREKT"
        Me.chkHTML.Text = "als HTML übertragen"
        '
        'chkHTML_Schriftart
        '
        Me.chkHTML_Schriftart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkHTML_Schriftart.Description = Nothing
        Me.chkHTML_Schriftart.Location = New System.Drawing.Point(12, 355)
        Me.chkHTML_Schriftart.Name = "chkHTML_Schriftart"
        Me.chkHTML_Schriftart.Size = New System.Drawing.Size(157, 20)
        CheckBoxStyle3.CheckStyle = CheckSignStyle3
        CheckBoxStyle3.LabelStyle = CheckBoxLabelStyle3
        Me.chkHTML_Schriftart.Style = CheckBoxStyle3
        Me.chkHTML_Schriftart.TabIndex = 7
        Me.chkHTML_Schriftart.Tag = "INDIREKT"
        Me.chkHTML_Schriftart.Text = "HTML Schriftart übertragen"
        '
        'chkinaktiv
        '
        Me.chkinaktiv.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkinaktiv.Description = Nothing
        Me.chkinaktiv.Location = New System.Drawing.Point(12, 277)
        Me.chkinaktiv.Name = "chkinaktiv"
        Me.chkinaktiv.Size = New System.Drawing.Size(63, 20)
        CheckBoxStyle4.CheckStyle = CheckSignStyle4
        CheckBoxStyle4.LabelStyle = CheckBoxLabelStyle4
        Me.chkinaktiv.Style = CheckBoxStyle4
        Me.chkinaktiv.TabIndex = 8
        Me.chkinaktiv.Tag = "INDIREKT"
        Me.chkinaktiv.Text = "Inaktiv?"
        '
        'txtVorgabe
        '
        Me.txtVorgabe.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtVorgabe.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtVorgabe.Description = Nothing
        Me.txtVorgabe.HintText = ""
        Me.txtVorgabe.LeftMark.Style = MarkStyle3
        Me.txtVorgabe.Location = New System.Drawing.Point(100, 72)
        Me.txtVorgabe.Multiline = True
        Me.txtVorgabe.Name = "txtVorgabe"
        Me.txtVorgabe.RightMark.Style = MarkStyle4
        ScreenTip2.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip2.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip2.FadeColor = System.Drawing.Color.White
        ScreenTip2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip2.ForeColor = System.Drawing.Color.Black
        Me.txtVorgabe.ScreenTip = ScreenTip2
        Me.txtVorgabe.Size = New System.Drawing.Size(450, 145)
        Me.txtVorgabe.StickyLabel = StickyLabel2
        EditBoxStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        EditBoxStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ControlProgressStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle2.FadeColor = System.Drawing.Color.White
        EditBoxStyle1.ProgressStyle = ControlProgressStyle2
        Me.txtVorgabe.Style = EditBoxStyle1
        Me.txtVorgabe.TabIndex = 10
        Me.txtVorgabe.Text = "VORGABE - NICHT SICHTBAR"
        Me.txtVorgabe.Visible = False
        '
        'chkGesperrt
        '
        Me.chkGesperrt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkGesperrt.Description = Nothing
        Me.chkGesperrt.Location = New System.Drawing.Point(12, 381)
        Me.chkGesperrt.Name = "chkGesperrt"
        Me.chkGesperrt.Size = New System.Drawing.Size(706, 20)
        CheckBoxStyle5.CheckStyle = CheckSignStyle5
        CheckBoxLabelStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        CheckBoxStyle5.LabelStyle = CheckBoxLabelStyle5
        Me.chkGesperrt.Style = CheckBoxStyle5
        Me.chkGesperrt.TabIndex = 12
        Me.chkGesperrt.Text = "Gesperrt - Die Eingabe einer anderen Zuweisung ist bei diesem Feld nicht möglich"
        Me.chkGesperrt.Visible = False
        '
        'lblPlausibilitätsprüfung
        '
        Me.lblPlausibilitätsprüfung.BackColor = System.Drawing.Color.Transparent
        Me.lblPlausibilitätsprüfung.ForeColor = System.Drawing.Color.Black
        Me.lblPlausibilitätsprüfung.Location = New System.Drawing.Point(482, 72)
        Me.lblPlausibilitätsprüfung.Name = "lblPlausibilitätsprüfung"
        Me.lblPlausibilitätsprüfung.Size = New System.Drawing.Size(220, 50)
        LabelStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        LabelStyle3.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        LabelStyle3.BorderStyle = CType(3, PureComponents.EntrySet.BorderStyle)
        LabelStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlausibilitätsprüfung.Style = LabelStyle3
        Me.lblPlausibilitätsprüfung.TabIndex = 13
        Me.lblPlausibilitätsprüfung.TabStop = False
        Me.lblPlausibilitätsprüfung.Text = "Plausibilitätsprüfung"
        Me.lblPlausibilitätsprüfung.Visible = False
        '
        'cmdVorgabeClose
        '
        Me.cmdVorgabeClose.Description = Nothing
        Me.cmdVorgabeClose.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdVorgabeClose.Image = My.Resources.Resources.abbruch_klein
        Me.cmdVorgabeClose.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdVorgabeClose.Location = New System.Drawing.Point(569, 157)
        Me.cmdVorgabeClose.Name = "cmdVorgabeClose"
        Me.cmdVorgabeClose.Size = New System.Drawing.Size(20, 20)
        ButtonStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVorgabeClose.Style = ButtonStyle3
        Me.cmdVorgabeClose.TabIndex = 11
        Me.cmdVorgabeClose.Visible = False
        '
        'cmdVorgabe
        '
        Me.cmdVorgabe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdVorgabe.Description = Nothing
        Me.cmdVorgabe.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdVorgabe.Image = My.Resources.Resources.help
        Me.cmdVorgabe.Location = New System.Drawing.Point(100, 280)
        Me.cmdVorgabe.Name = "cmdVorgabe"
        Me.cmdVorgabe.Size = New System.Drawing.Size(81, 18)
        ButtonStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVorgabe.Style = ButtonStyle4
        Me.cmdVorgabe.TabIndex = 9
        Me.cmdVorgabe.Text = "Vorgabe"
        '
        'cmdLL_FX
        '
        Me.cmdLL_FX.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdLL_FX.Description = Nothing
        Me.cmdLL_FX.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdLL_FX.Image = My.Resources.Resources.FunctionHS
        Me.cmdLL_FX.Location = New System.Drawing.Point(187, 277)
        Me.cmdLL_FX.Name = "cmdLL_FX"
        Me.cmdLL_FX.Size = New System.Drawing.Size(23, 64)
        ButtonStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLL_FX.Style = ButtonStyle5
        Me.cmdLL_FX.TabIndex = 2
        '
        'cmdVorgabeUebernehmen
        '
        Me.cmdVorgabeUebernehmen.Description = Nothing
        Me.cmdVorgabeUebernehmen.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdVorgabeUebernehmen.Image = My.Resources.Resources.arrow_down
        Me.cmdVorgabeUebernehmen.Location = New System.Drawing.Point(626, 157)
        Me.cmdVorgabeUebernehmen.Name = "cmdVorgabeUebernehmen"
        Me.cmdVorgabeUebernehmen.Size = New System.Drawing.Size(20, 40)
        ButtonStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVorgabeUebernehmen.Style = ButtonStyle6
        Me.cmdVorgabeUebernehmen.TabIndex = 21
        Me.cmdVorgabeUebernehmen.Visible = False
        '
        'ControlHighlight
        '
        Me.ControlHighlight.DescriptionControl = Nothing
        Me.ControlHighlight.FocusBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ControlHighlight.FocusBorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ControlHighlight.HostingForm = Me
        '
        'Timer_VorschauDemoNr
        '
        Me.Timer_VorschauDemoNr.Interval = 300
        '
        'frmEinstSyncVorgangposition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(745, 492)
        Me.Controls.Add(Me.cmdVorgabeUebernehmen)
        Me.Controls.Add(Me.lblPlausibilitätsprüfung)
        Me.Controls.Add(Me.chkGesperrt)
        Me.Controls.Add(Me.cmdVorgabeClose)
        Me.Controls.Add(Me.txtVorgabe)
        Me.Controls.Add(Me.cmdVorgabe)
        Me.Controls.Add(Me.chkinaktiv)
        Me.Controls.Add(Me.chkHTML_Schriftart)
        Me.Controls.Add(Me.chkHTML)
        Me.Controls.Add(Me.txtFeldzuweisung)
        Me.Controls.Add(Me.chkFeldNoUpdate)
        Me.Controls.Add(Me.lblVorschau)
        Me.Controls.Add(Me.cmdLL_FX)
        Me.Controls.Add(Me.DGVFelder)
        Me.Controls.Add(Me.PanelOben)
        Me.KeyPreview = True
        Me.Name = "frmEinstSyncVorgangposition"
        Me.Text = "Vorgangposition Einstellungen"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.cmdCheckAllForErrors, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLoadDefaultLayout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdFeldListeAktualisieren, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBPVorschauDemoOrderNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboASVorschauDemoOrderNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVFelder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblVorschau, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVorgabe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPlausibilitätsprüfung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdVorgabeClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdVorgabe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLL_FX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdVorgabeUebernehmen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ControlHighlight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblBPVorschauDemoOrderNr As PureComponents.EntrySet.Controls.Label
    Friend WithEvents ComboASVorschauDemoOrderNr As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents DGVFelder As PureComponents.EntrySet.Lists.LightGrid
    Friend WithEvents cmdLL_FX As PureComponents.EntrySet.Controls.Button
    Friend WithEvents lblVorschau As PureComponents.EntrySet.Controls.Label
    Friend WithEvents chkFeldNoUpdate As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents txtFeldzuweisung As System.Windows.Forms.TextBox
    Friend WithEvents chkHTML_Schriftart As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents chkHTML As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents chkinaktiv As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents lblZielTabelle As System.Windows.Forms.Label
    Friend WithEvents lblFeldTyp As System.Windows.Forms.Label
    Friend WithEvents lblFeldname As System.Windows.Forms.Label
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents txtVorgabe As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents cmdVorgabe As PureComponents.EntrySet.Controls.Button
    Friend WithEvents ControlHighlight As PureComponents.EntrySet.Controls.ControlHighlight
    Friend WithEvents cmdVorgabeClose As PureComponents.EntrySet.Controls.Button
    Friend WithEvents lblFeldbeschreibung As System.Windows.Forms.Label
    Friend WithEvents cmdFeldListeAktualisieren As PureComponents.EntrySet.Controls.Button
    Friend WithEvents cmdLoadDefaultLayout As PureComponents.EntrySet.Controls.CommandButton
    Friend WithEvents chkGesperrt As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents lblPlausibilitätsprüfung As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblPossibleValues As System.Windows.Forms.Label
    Friend WithEvents cmdCheckAllForErrors As PureComponents.EntrySet.Controls.Button
    Friend WithEvents Timer_VorschauDemoNr As System.Windows.Forms.Timer
    Friend WithEvents cmdVorgabeUebernehmen As PureComponents.EntrySet.Controls.Button
End Class
