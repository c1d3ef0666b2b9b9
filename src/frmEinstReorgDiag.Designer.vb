<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEinstReorgDiag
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
        Dim ButtonStyle2 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim CheckBoxLabelStyle1 As PureComponents.EntrySet.Controls.CheckBoxLabelStyle = New PureComponents.EntrySet.Controls.CheckBoxLabelStyle()
        Dim CheckBoxStyle1 As PureComponents.EntrySet.Controls.CheckBoxStyle = New PureComponents.EntrySet.Controls.CheckBoxStyle()
        Dim CheckSignStyle1 As PureComponents.EntrySet.Controls.CheckSignStyle = New PureComponents.EntrySet.Controls.CheckSignStyle()
        Dim LabelStyle1 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LightGridBackgroundStyle1 As PureComponents.EntrySet.Lists.LightGridBackgroundStyle = New PureComponents.EntrySet.Lists.LightGridBackgroundStyle()
        Dim LightGridBandStyle1 As PureComponents.EntrySet.Lists.LightGridBandStyle = New PureComponents.EntrySet.Lists.LightGridBandStyle()
        Dim LightGridCell1 As PureComponents.EntrySet.Lists.LightGridCell = New PureComponents.EntrySet.Lists.LightGridCell()
        Dim LightGridCell2 As PureComponents.EntrySet.Lists.LightGridCell = New PureComponents.EntrySet.Lists.LightGridCell()
        Dim LightGridCell3 As PureComponents.EntrySet.Lists.LightGridCell = New PureComponents.EntrySet.Lists.LightGridCell()
        Dim LightGridCell4 As PureComponents.EntrySet.Lists.LightGridCell = New PureComponents.EntrySet.Lists.LightGridCell()
        Dim LightGridCell5 As PureComponents.EntrySet.Lists.LightGridCell = New PureComponents.EntrySet.Lists.LightGridCell()
        Dim LightGridCell6 As PureComponents.EntrySet.Lists.LightGridCell = New PureComponents.EntrySet.Lists.LightGridCell()
        Dim LightGridCell7 As PureComponents.EntrySet.Lists.LightGridCell = New PureComponents.EntrySet.Lists.LightGridCell()
        Dim LightGridCell8 As PureComponents.EntrySet.Lists.LightGridCell = New PureComponents.EntrySet.Lists.LightGridCell()
        Dim LightGridCellStyle1 As PureComponents.EntrySet.Lists.LightGridCellStyle = New PureComponents.EntrySet.Lists.LightGridCellStyle()
        Dim LightGridCellStyle2 As PureComponents.EntrySet.Lists.LightGridCellStyle = New PureComponents.EntrySet.Lists.LightGridCellStyle()
        Dim LightGridCellStyle3 As PureComponents.EntrySet.Lists.LightGridCellStyle = New PureComponents.EntrySet.Lists.LightGridCellStyle()
        Dim LightGridCellStyle4 As PureComponents.EntrySet.Lists.LightGridCellStyle = New PureComponents.EntrySet.Lists.LightGridCellStyle()
        Dim LightGridCellStyle5 As PureComponents.EntrySet.Lists.LightGridCellStyle = New PureComponents.EntrySet.Lists.LightGridCellStyle()
        Dim LightGridCellStyle6 As PureComponents.EntrySet.Lists.LightGridCellStyle = New PureComponents.EntrySet.Lists.LightGridCellStyle()
        Dim LightGridCellStyle7 As PureComponents.EntrySet.Lists.LightGridCellStyle = New PureComponents.EntrySet.Lists.LightGridCellStyle()
        Dim LightGridCellStyle8 As PureComponents.EntrySet.Lists.LightGridCellStyle = New PureComponents.EntrySet.Lists.LightGridCellStyle()
        Dim LightGridColumnBinding1 As PureComponents.EntrySet.Lists.LightGridColumnBinding = New PureComponents.EntrySet.Lists.LightGridColumnBinding()
        Dim LightGridColumnBinding2 As PureComponents.EntrySet.Lists.LightGridColumnBinding = New PureComponents.EntrySet.Lists.LightGridColumnBinding()
        Dim LightGridColumnBinding3 As PureComponents.EntrySet.Lists.LightGridColumnBinding = New PureComponents.EntrySet.Lists.LightGridColumnBinding()
        Dim LightGridColumnBinding4 As PureComponents.EntrySet.Lists.LightGridColumnBinding = New PureComponents.EntrySet.Lists.LightGridColumnBinding()
        Dim LightGridColumnHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle = New PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle()
        Dim LightGridColumnStyle1 As PureComponents.EntrySet.Lists.LightGridColumnStyle = New PureComponents.EntrySet.Lists.LightGridColumnStyle()
        Dim LightGridColumnStyle2 As PureComponents.EntrySet.Lists.LightGridColumnStyle = New PureComponents.EntrySet.Lists.LightGridColumnStyle()
        Dim LightGridColumnStyle3 As PureComponents.EntrySet.Lists.LightGridColumnStyle = New PureComponents.EntrySet.Lists.LightGridColumnStyle()
        Dim LightGridColumnStyle4 As PureComponents.EntrySet.Lists.LightGridColumnStyle = New PureComponents.EntrySet.Lists.LightGridColumnStyle()
        Dim LightGridFilterStyle1 As PureComponents.EntrySet.Lists.LightGridFilterStyle = New PureComponents.EntrySet.Lists.LightGridFilterStyle()
        Dim LightGridFlag1 As PureComponents.EntrySet.Lists.LightGridFlag = New PureComponents.EntrySet.Lists.LightGridFlag()
        Dim LightGridFlag2 As PureComponents.EntrySet.Lists.LightGridFlag = New PureComponents.EntrySet.Lists.LightGridFlag()
        Dim LightGridFlag3 As PureComponents.EntrySet.Lists.LightGridFlag = New PureComponents.EntrySet.Lists.LightGridFlag()
        Dim LightGridFlag4 As PureComponents.EntrySet.Lists.LightGridFlag = New PureComponents.EntrySet.Lists.LightGridFlag()
        Dim LightGridFlag5 As PureComponents.EntrySet.Lists.LightGridFlag = New PureComponents.EntrySet.Lists.LightGridFlag()
        Dim LightGridFlag6 As PureComponents.EntrySet.Lists.LightGridFlag = New PureComponents.EntrySet.Lists.LightGridFlag()
        Dim LightGridFlag7 As PureComponents.EntrySet.Lists.LightGridFlag = New PureComponents.EntrySet.Lists.LightGridFlag()
        Dim LightGridFlag8 As PureComponents.EntrySet.Lists.LightGridFlag = New PureComponents.EntrySet.Lists.LightGridFlag()
        Dim LightGridFxRowStyle1 As PureComponents.EntrySet.Lists.LightGridFxRowStyle = New PureComponents.EntrySet.Lists.LightGridFxRowStyle()
        Dim LightGridHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridHeaderStyle = New PureComponents.EntrySet.Lists.LightGridHeaderStyle()
        Dim LightGridHighlight1 As PureComponents.EntrySet.Lists.LightGridHighlight = New PureComponents.EntrySet.Lists.LightGridHighlight()
        Dim LightGridHighlight2 As PureComponents.EntrySet.Lists.LightGridHighlight = New PureComponents.EntrySet.Lists.LightGridHighlight()
        Dim LightGridHighlight3 As PureComponents.EntrySet.Lists.LightGridHighlight = New PureComponents.EntrySet.Lists.LightGridHighlight()
        Dim LightGridHighlight4 As PureComponents.EntrySet.Lists.LightGridHighlight = New PureComponents.EntrySet.Lists.LightGridHighlight()
        Dim LightGridHighlight5 As PureComponents.EntrySet.Lists.LightGridHighlight = New PureComponents.EntrySet.Lists.LightGridHighlight()
        Dim LightGridHighlight6 As PureComponents.EntrySet.Lists.LightGridHighlight = New PureComponents.EntrySet.Lists.LightGridHighlight()
        Dim LightGridHighlight7 As PureComponents.EntrySet.Lists.LightGridHighlight = New PureComponents.EntrySet.Lists.LightGridHighlight()
        Dim LightGridHighlight8 As PureComponents.EntrySet.Lists.LightGridHighlight = New PureComponents.EntrySet.Lists.LightGridHighlight()
        Dim LightGridImageResources1 As PureComponents.EntrySet.Lists.LightGridImageResources = New PureComponents.EntrySet.Lists.LightGridImageResources()
        Dim LightGridInsertStyle1 As PureComponents.EntrySet.Lists.LightGridInsertStyle = New PureComponents.EntrySet.Lists.LightGridInsertStyle()
        Dim LightGridListBoxBinding1 As PureComponents.EntrySet.Lists.LightGridListBoxBinding = New PureComponents.EntrySet.Lists.LightGridListBoxBinding()
        Dim LightGridListBoxBinding2 As PureComponents.EntrySet.Lists.LightGridListBoxBinding = New PureComponents.EntrySet.Lists.LightGridListBoxBinding()
        Dim LightGridListBoxBinding3 As PureComponents.EntrySet.Lists.LightGridListBoxBinding = New PureComponents.EntrySet.Lists.LightGridListBoxBinding()
        Dim LightGridListBoxBinding4 As PureComponents.EntrySet.Lists.LightGridListBoxBinding = New PureComponents.EntrySet.Lists.LightGridListBoxBinding()
        Dim LightGridListNavigatorStyle1 As PureComponents.EntrySet.Lists.LightGridListNavigatorStyle = New PureComponents.EntrySet.Lists.LightGridListNavigatorStyle()
        Dim LightGridListStyle1 As PureComponents.EntrySet.Lists.LightGridListStyle = New PureComponents.EntrySet.Lists.LightGridListStyle()
        Dim LightGridLocalization1 As PureComponents.EntrySet.Lists.LightGridLocalization = New PureComponents.EntrySet.Lists.LightGridLocalization()
        Dim LightGridLocalizationEditorValidation1 As PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation = New PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation()
        Dim LightGridLocalizationFilterMenu1 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu()
        Dim LightGridLocalizationFilterRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow()
        Dim LightGridLocalizationListNavigatorRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow = New PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow()
        Dim LightGridLocalizationTotalRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow = New PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow()
        Dim LightGridProgressBarStyle1 As PureComponents.EntrySet.Lists.LightGridProgressBarStyle = New PureComponents.EntrySet.Lists.LightGridProgressBarStyle()
        Dim LightGridProgressBarStyle2 As PureComponents.EntrySet.Lists.LightGridProgressBarStyle = New PureComponents.EntrySet.Lists.LightGridProgressBarStyle()
        Dim LightGridProgressBarStyle3 As PureComponents.EntrySet.Lists.LightGridProgressBarStyle = New PureComponents.EntrySet.Lists.LightGridProgressBarStyle()
        Dim LightGridProgressBarStyle4 As PureComponents.EntrySet.Lists.LightGridProgressBarStyle = New PureComponents.EntrySet.Lists.LightGridProgressBarStyle()
        Dim LightGridProgressBarStyle5 As PureComponents.EntrySet.Lists.LightGridProgressBarStyle = New PureComponents.EntrySet.Lists.LightGridProgressBarStyle()
        Dim LightGridProgressBarStyle6 As PureComponents.EntrySet.Lists.LightGridProgressBarStyle = New PureComponents.EntrySet.Lists.LightGridProgressBarStyle()
        Dim LightGridProgressBarStyle7 As PureComponents.EntrySet.Lists.LightGridProgressBarStyle = New PureComponents.EntrySet.Lists.LightGridProgressBarStyle()
        Dim LightGridProgressBarStyle8 As PureComponents.EntrySet.Lists.LightGridProgressBarStyle = New PureComponents.EntrySet.Lists.LightGridProgressBarStyle()
        Dim LightGridProgressBarStyle9 As PureComponents.EntrySet.Lists.LightGridProgressBarStyle = New PureComponents.EntrySet.Lists.LightGridProgressBarStyle()
        Dim LightGridProgressBarStyle10 As PureComponents.EntrySet.Lists.LightGridProgressBarStyle = New PureComponents.EntrySet.Lists.LightGridProgressBarStyle()
        Dim LightGridProgressBarStyle11 As PureComponents.EntrySet.Lists.LightGridProgressBarStyle = New PureComponents.EntrySet.Lists.LightGridProgressBarStyle()
        Dim LightGridProgressBarStyle12 As PureComponents.EntrySet.Lists.LightGridProgressBarStyle = New PureComponents.EntrySet.Lists.LightGridProgressBarStyle()
        Dim LightGridRow1 As PureComponents.EntrySet.Lists.LightGridRow = New PureComponents.EntrySet.Lists.LightGridRow()
        Dim LightGridRow2 As PureComponents.EntrySet.Lists.LightGridRow = New PureComponents.EntrySet.Lists.LightGridRow()
        Dim LightGridRowHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridRowHeaderStyle = New PureComponents.EntrySet.Lists.LightGridRowHeaderStyle()
        Dim LightGridStatusRowStyle1 As PureComponents.EntrySet.Lists.LightGridStatusRowStyle = New PureComponents.EntrySet.Lists.LightGridStatusRowStyle()
        Dim LightGridStyle1 As PureComponents.EntrySet.Lists.LightGridStyle = New PureComponents.EntrySet.Lists.LightGridStyle()
        Dim LightGridTotalRowStyle1 As PureComponents.EntrySet.Lists.LightGridTotalRowStyle = New PureComponents.EntrySet.Lists.LightGridTotalRowStyle()
        Dim Mark1 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim Mark2 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim Mark3 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim Mark4 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim Mark5 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim Mark6 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim Mark7 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim Mark8 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim MarkStyle1 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle2 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle3 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle4 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle5 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle6 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle7 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim MarkStyle8 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Me.DGVUnterschiede = New PureComponents.EntrySet.Lists.LightGrid()
        Me.Tabelle = New PureComponents.EntrySet.Lists.LightGridColumn()
        Me.Feldname = New PureComponents.EntrySet.Lists.LightGridColumn()
        Me.Empfehlung = New PureComponents.EntrySet.Lists.LightGridColumn()
        Me.IST = New PureComponents.EntrySet.Lists.LightGridColumn()
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.cmdFeldzuweisungen = New PureComponents.EntrySet.Controls.Button()
        Me.lblFeldzuweisungen = New PureComponents.EntrySet.Controls.Label()
        Me.cmdProtokollordner_oeffnen = New PureComponents.EntrySet.Controls.Button()
        Me.chkProtokollstufeMax = New PureComponents.EntrySet.Controls.CheckBox()
        Me.cmdBPFelder = New System.Windows.Forms.Button()
        CType(Me.DGVUnterschiede, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelOben.SuspendLayout()
        CType(Me.cmdFeldzuweisungen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFeldzuweisungen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdProtokollordner_oeffnen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DGVUnterschiede
        '
        Me.DGVUnterschiede.AllowDeleting = False
        Me.DGVUnterschiede.AllowEditing = False
        Me.DGVUnterschiede.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DGVUnterschiede.Columns.AddRange(New PureComponents.EntrySet.Lists.LightGridColumn() {Me.Tabelle, Me.Feldname, Me.Empfehlung, Me.IST})
        Me.DGVUnterschiede.HeaderText = "Unterschiedliche Einstellungen"
        Me.DGVUnterschiede.ImageResources = LightGridImageResources1
        LightGridLocalization1.EditorValidation = LightGridLocalizationEditorValidation1
        LightGridLocalizationFilterMenu1.FxRow = "Fx Row"
        LightGridLocalization1.FilterMenu = LightGridLocalizationFilterMenu1
        LightGridLocalization1.FilterRow = LightGridLocalizationFilterRow1
        LightGridLocalization1.ListNavigatorRow = LightGridLocalizationListNavigatorRow1
        LightGridLocalization1.TotalRow = LightGridLocalizationTotalRow1
        Me.DGVUnterschiede.Localization = LightGridLocalization1
        Me.DGVUnterschiede.Location = New System.Drawing.Point(16, 119)
        Me.DGVUnterschiede.Name = "DGVUnterschiede"
        LightGridCell1.Flag = LightGridFlag1
        LightGridCell1.Highlight = LightGridHighlight1
        Mark1.Style = MarkStyle1
        LightGridCell1.Mark = Mark1
        LightGridCell1.Parent = Me.DGVUnterschiede
        LightGridCell1.ProgressBar = LightGridProgressBarStyle1
        LightGridCell1.Style = LightGridCellStyle1
        LightGridCell2.Flag = LightGridFlag2
        LightGridCell2.Highlight = LightGridHighlight2
        Mark2.Style = MarkStyle2
        LightGridCell2.Mark = Mark2
        LightGridCell2.Parent = Me.DGVUnterschiede
        LightGridCell2.ProgressBar = LightGridProgressBarStyle2
        LightGridCell2.Style = LightGridCellStyle2
        LightGridCell3.Flag = LightGridFlag3
        LightGridCell3.Highlight = LightGridHighlight3
        Mark3.Style = MarkStyle3
        LightGridCell3.Mark = Mark3
        LightGridCell3.Parent = Me.DGVUnterschiede
        LightGridCell3.ProgressBar = LightGridProgressBarStyle3
        LightGridCell3.Style = LightGridCellStyle3
        LightGridCell4.Flag = LightGridFlag4
        LightGridCell4.Highlight = LightGridHighlight4
        Mark4.Style = MarkStyle4
        LightGridCell4.Mark = Mark4
        LightGridCell4.Parent = Me.DGVUnterschiede
        LightGridCell4.ProgressBar = LightGridProgressBarStyle4
        LightGridCell4.Style = LightGridCellStyle4
        LightGridRow1.Cells.AddRange(New PureComponents.EntrySet.Lists.LightGridCell() {LightGridCell1, LightGridCell2, LightGridCell3, LightGridCell4})
        LightGridRow1.Parent = Me.DGVUnterschiede
        LightGridRow1.Value = Nothing
        LightGridCell5.Flag = LightGridFlag5
        LightGridCell5.Highlight = LightGridHighlight5
        Mark5.Style = MarkStyle5
        LightGridCell5.Mark = Mark5
        LightGridCell5.Parent = Me.DGVUnterschiede
        LightGridCell5.ProgressBar = LightGridProgressBarStyle5
        LightGridCell5.Style = LightGridCellStyle5
        LightGridCell6.Flag = LightGridFlag6
        LightGridCell6.Highlight = LightGridHighlight6
        Mark6.Style = MarkStyle6
        LightGridCell6.Mark = Mark6
        LightGridCell6.Parent = Me.DGVUnterschiede
        LightGridCell6.ProgressBar = LightGridProgressBarStyle6
        LightGridCell6.Style = LightGridCellStyle6
        LightGridCell7.Flag = LightGridFlag7
        LightGridCell7.Highlight = LightGridHighlight7
        Mark7.Style = MarkStyle7
        LightGridCell7.Mark = Mark7
        LightGridCell7.Parent = Me.DGVUnterschiede
        LightGridCell7.ProgressBar = LightGridProgressBarStyle7
        LightGridCell7.Style = LightGridCellStyle7
        LightGridCell8.Flag = LightGridFlag8
        LightGridCell8.Highlight = LightGridHighlight8
        Mark8.Style = MarkStyle8
        LightGridCell8.Mark = Mark8
        LightGridCell8.Parent = Me.DGVUnterschiede
        LightGridCell8.ProgressBar = LightGridProgressBarStyle8
        LightGridCell8.Style = LightGridCellStyle8
        LightGridRow2.Cells.AddRange(New PureComponents.EntrySet.Lists.LightGridCell() {LightGridCell5, LightGridCell6, LightGridCell7, LightGridCell8})
        LightGridRow2.Parent = Me.DGVUnterschiede
        LightGridRow2.Value = Nothing
        Me.DGVUnterschiede.Rows.AddRange(New PureComponents.EntrySet.Lists.LightGridRow() {LightGridRow1, LightGridRow2})
        Me.DGVUnterschiede.ShowFilterRow = False
        Me.DGVUnterschiede.ShowFxText = False
        Me.DGVUnterschiede.ShowInsertRow = False
        Me.DGVUnterschiede.ShowListNavigator = False
        Me.DGVUnterschiede.ShowRowHeader = False
        Me.DGVUnterschiede.ShowStatusRow = False
        Me.DGVUnterschiede.ShowTotalRow = False
        Me.DGVUnterschiede.Size = New System.Drawing.Size(652, 174)
        Me.DGVUnterschiede.StatusRowText = "PureComponents LightGrid Status Row"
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
        Me.DGVUnterschiede.Style = LightGridStyle1
        Me.DGVUnterschiede.TabIndex = 6
        LightGridColumnBinding1.Parent = Me.DGVUnterschiede
        Me.Tabelle.ColumnBinding = LightGridColumnBinding1
        Me.Tabelle.Filter = ""
        Me.Tabelle.ListBoxBinding = LightGridListBoxBinding1
        Me.Tabelle.Parent = Me.DGVUnterschiede
        Me.Tabelle.ProgressBar = LightGridProgressBarStyle9
        Me.Tabelle.Style = LightGridColumnStyle1
        Me.Tabelle.Text = "Tabelle"
        LightGridColumnBinding2.Parent = Me.DGVUnterschiede
        Me.Feldname.ColumnBinding = LightGridColumnBinding2
        Me.Feldname.Filter = ""
        Me.Feldname.ListBoxBinding = LightGridListBoxBinding2
        Me.Feldname.Parent = Me.DGVUnterschiede
        Me.Feldname.ProgressBar = LightGridProgressBarStyle10
        Me.Feldname.Style = LightGridColumnStyle2
        Me.Feldname.Text = "Feldname"
        LightGridColumnBinding3.Parent = Me.DGVUnterschiede
        Me.Empfehlung.ColumnBinding = LightGridColumnBinding3
        Me.Empfehlung.Filter = ""
        Me.Empfehlung.ListBoxBinding = LightGridListBoxBinding3
        Me.Empfehlung.Parent = Me.DGVUnterschiede
        Me.Empfehlung.ProgressBar = LightGridProgressBarStyle11
        Me.Empfehlung.Style = LightGridColumnStyle3
        Me.Empfehlung.Text = "Empfehlung"
        LightGridColumnBinding4.Parent = Me.DGVUnterschiede
        Me.IST.ColumnBinding = LightGridColumnBinding4
        Me.IST.Filter = ""
        Me.IST.ListBoxBinding = LightGridListBoxBinding4
        Me.IST.Parent = Me.DGVUnterschiede
        Me.IST.ProgressBar = LightGridProgressBarStyle12
        Me.IST.Style = LightGridColumnStyle4
        Me.IST.Text = "Aktuelle Einstellung"
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(739, 41)
        Me.PanelOben.TabIndex = 2
        '
        'lblHeadline
        '
        Me.lblHeadline.AutoSize = True
        Me.lblHeadline.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.lblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(90, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Diagnose"
        '
        'cmdFeldzuweisungen
        '
        Me.cmdFeldzuweisungen.Description = Nothing
        Me.cmdFeldzuweisungen.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdFeldzuweisungen.Location = New System.Drawing.Point(16, 88)
        Me.cmdFeldzuweisungen.Name = "cmdFeldzuweisungen"
        Me.cmdFeldzuweisungen.Size = New System.Drawing.Size(196, 25)
        ButtonStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFeldzuweisungen.Style = ButtonStyle1
        Me.cmdFeldzuweisungen.TabIndex = 3
        Me.cmdFeldzuweisungen.Text = "Zuweisungen in Protokoll schreiben"
        '
        'lblFeldzuweisungen
        '
        Me.lblFeldzuweisungen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFeldzuweisungen.BackColor = System.Drawing.Color.Transparent
        Me.lblFeldzuweisungen.ForeColor = System.Drawing.Color.Black
        Me.lblFeldzuweisungen.Location = New System.Drawing.Point(12, 47)
        Me.lblFeldzuweisungen.Name = "lblFeldzuweisungen"
        Me.lblFeldzuweisungen.Size = New System.Drawing.Size(670, 35)
        LabelStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFeldzuweisungen.Style = LabelStyle1
        Me.lblFeldzuweisungen.TabIndex = 4
        Me.lblFeldzuweisungen.TabStop = False
        Me.lblFeldzuweisungen.Text = "Feldzuweisungen werden geprüft - alle Feldzuweisungen die nicht der Vorgabe entsp" & _
            "rechen werden in die Protokolldatei geschrieben - diese können Sie dann an Comp" & _
            "usoft zur Überprüfung schicken."
        '
        'cmdProtokollordner_oeffnen
        '
        Me.cmdProtokollordner_oeffnen.Description = Nothing
        Me.cmdProtokollordner_oeffnen.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdProtokollordner_oeffnen.Image = My.Resources.Resources.folder_star
        Me.cmdProtokollordner_oeffnen.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdProtokollordner_oeffnen.Location = New System.Drawing.Point(218, 88)
        Me.cmdProtokollordner_oeffnen.Name = "cmdProtokollordner_oeffnen"
        Me.cmdProtokollordner_oeffnen.Size = New System.Drawing.Size(25, 25)
        ButtonStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProtokollordner_oeffnen.Style = ButtonStyle2
        Me.cmdProtokollordner_oeffnen.TabIndex = 5
        '
        'chkProtokollstufeMax
        '
        Me.chkProtokollstufeMax.Description = Nothing
        Me.chkProtokollstufeMax.Location = New System.Drawing.Point(451, 88)
        Me.chkProtokollstufeMax.Name = "chkProtokollstufeMax"
        Me.chkProtokollstufeMax.Size = New System.Drawing.Size(217, 15)
        CheckBoxStyle1.CheckStyle = CheckSignStyle1
        CheckBoxStyle1.LabelStyle = CheckBoxLabelStyle1
        Me.chkProtokollstufeMax.Style = CheckBoxStyle1
        Me.chkProtokollstufeMax.TabIndex = 7
        Me.chkProtokollstufeMax.Tag = "indirekt"
        Me.chkProtokollstufeMax.Text = "maximale Protokollierung einschalten"
        '
        'cmdBPFelder
        '
        Me.cmdBPFelder.Location = New System.Drawing.Point(263, 88)
        Me.cmdBPFelder.Name = "cmdBPFelder"
        Me.cmdBPFelder.Size = New System.Drawing.Size(167, 25)
        Me.cmdBPFelder.TabIndex = 8
        Me.cmdBPFelder.Text = "büro+ Felder in Protokoll"
        Me.cmdBPFelder.UseVisualStyleBackColor = True
        '
        'frmEinstReorgDiag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(739, 384)
        Me.Controls.Add(Me.cmdBPFelder)
        Me.Controls.Add(Me.chkProtokollstufeMax)
        Me.Controls.Add(Me.DGVUnterschiede)
        Me.Controls.Add(Me.cmdProtokollordner_oeffnen)
        Me.Controls.Add(Me.lblFeldzuweisungen)
        Me.Controls.Add(Me.cmdFeldzuweisungen)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "frmEinstReorgDiag"
        Me.Text = "frmEinstReorgDiag"
        CType(Me.DGVUnterschiede, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.cmdFeldzuweisungen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFeldzuweisungen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdProtokollordner_oeffnen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
    Friend WithEvents cmdProtokollordner_oeffnen As PureComponents.EntrySet.Controls.Button
    Friend WithEvents lblFeldzuweisungen As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdFeldzuweisungen As PureComponents.EntrySet.Controls.Button
    Friend WithEvents DGVUnterschiede As PureComponents.EntrySet.Lists.LightGrid
    Friend WithEvents Empfehlung As PureComponents.EntrySet.Lists.LightGridColumn
    Friend WithEvents IST As PureComponents.EntrySet.Lists.LightGridColumn
    Friend WithEvents Feldname As PureComponents.EntrySet.Lists.LightGridColumn
    Friend WithEvents Tabelle As PureComponents.EntrySet.Lists.LightGridColumn
    Friend WithEvents chkProtokollstufeMax As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents cmdBPFelder As System.Windows.Forms.Button
End Class
