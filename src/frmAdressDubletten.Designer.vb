<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdressDubletten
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
        Dim LabelStyle1 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle2 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim ButtonStyle2 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim LightGridBackgroundStyle1 As PureComponents.EntrySet.Lists.LightGridBackgroundStyle = New PureComponents.EntrySet.Lists.LightGridBackgroundStyle()
        Dim LightGridBandStyle1 As PureComponents.EntrySet.Lists.LightGridBandStyle = New PureComponents.EntrySet.Lists.LightGridBandStyle()
        Dim LightGridColumnHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle = New PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle()
        Dim LightGridFilterStyle1 As PureComponents.EntrySet.Lists.LightGridFilterStyle = New PureComponents.EntrySet.Lists.LightGridFilterStyle()
        Dim LightGridFxRowStyle1 As PureComponents.EntrySet.Lists.LightGridFxRowStyle = New PureComponents.EntrySet.Lists.LightGridFxRowStyle()
        Dim LightGridHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridHeaderStyle = New PureComponents.EntrySet.Lists.LightGridHeaderStyle()
        Dim LightGridImageResources1 As PureComponents.EntrySet.Lists.LightGridImageResources = New PureComponents.EntrySet.Lists.LightGridImageResources()
        Dim LightGridImageResources2 As PureComponents.EntrySet.Lists.LightGridImageResources = New PureComponents.EntrySet.Lists.LightGridImageResources()
        Dim LightGridInsertStyle1 As PureComponents.EntrySet.Lists.LightGridInsertStyle = New PureComponents.EntrySet.Lists.LightGridInsertStyle()
        Dim LightGridListNavigatorStyle1 As PureComponents.EntrySet.Lists.LightGridListNavigatorStyle = New PureComponents.EntrySet.Lists.LightGridListNavigatorStyle()
        Dim LightGridListStyle1 As PureComponents.EntrySet.Lists.LightGridListStyle = New PureComponents.EntrySet.Lists.LightGridListStyle()
        Dim LightGridLocalization1 As PureComponents.EntrySet.Lists.LightGridLocalization = New PureComponents.EntrySet.Lists.LightGridLocalization()
        Dim LightGridLocalization2 As PureComponents.EntrySet.Lists.LightGridLocalization = New PureComponents.EntrySet.Lists.LightGridLocalization()
        Dim LightGridLocalizationEditorValidation1 As PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation = New PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation()
        Dim LightGridLocalizationEditorValidation2 As PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation = New PureComponents.EntrySet.Lists.LightGridLocalizationEditorValidation()
        Dim LightGridLocalizationFilterMenu1 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu()
        Dim LightGridLocalizationFilterMenu2 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterMenu()
        Dim LightGridLocalizationFilterRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow()
        Dim LightGridLocalizationFilterRow2 As PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow = New PureComponents.EntrySet.Lists.LightGridLocalizationFilterRow()
        Dim LightGridLocalizationListNavigatorRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow = New PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow()
        Dim LightGridLocalizationListNavigatorRow2 As PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow = New PureComponents.EntrySet.Lists.LightGridLocalizationListNavigatorRow()
        Dim LightGridLocalizationTotalRow1 As PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow = New PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow()
        Dim LightGridLocalizationTotalRow2 As PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow = New PureComponents.EntrySet.Lists.LightGridLocalizationTotalRow()
        Dim LightGridRowHeaderStyle1 As PureComponents.EntrySet.Lists.LightGridRowHeaderStyle = New PureComponents.EntrySet.Lists.LightGridRowHeaderStyle()
        Dim LightGridStatusRowStyle1 As PureComponents.EntrySet.Lists.LightGridStatusRowStyle = New PureComponents.EntrySet.Lists.LightGridStatusRowStyle()
        Dim LightGridStyle1 As PureComponents.EntrySet.Lists.LightGridStyle = New PureComponents.EntrySet.Lists.LightGridStyle()
        Dim LightGridStyle2 As PureComponents.EntrySet.Lists.LightGridStyle = New PureComponents.EntrySet.Lists.LightGridStyle()
        Dim LightGridBackgroundStyle2 As PureComponents.EntrySet.Lists.LightGridBackgroundStyle = New PureComponents.EntrySet.Lists.LightGridBackgroundStyle()
        Dim LightGridBandStyle2 As PureComponents.EntrySet.Lists.LightGridBandStyle = New PureComponents.EntrySet.Lists.LightGridBandStyle()
        Dim LightGridColumnHeaderStyle2 As PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle = New PureComponents.EntrySet.Lists.LightGridColumnHeaderStyle()
        Dim LightGridFilterStyle2 As PureComponents.EntrySet.Lists.LightGridFilterStyle = New PureComponents.EntrySet.Lists.LightGridFilterStyle()
        Dim LightGridFxRowStyle2 As PureComponents.EntrySet.Lists.LightGridFxRowStyle = New PureComponents.EntrySet.Lists.LightGridFxRowStyle()
        Dim LightGridHeaderStyle2 As PureComponents.EntrySet.Lists.LightGridHeaderStyle = New PureComponents.EntrySet.Lists.LightGridHeaderStyle()
        Dim LightGridInsertStyle2 As PureComponents.EntrySet.Lists.LightGridInsertStyle = New PureComponents.EntrySet.Lists.LightGridInsertStyle()
        Dim LightGridListNavigatorStyle2 As PureComponents.EntrySet.Lists.LightGridListNavigatorStyle = New PureComponents.EntrySet.Lists.LightGridListNavigatorStyle()
        Dim LightGridListStyle2 As PureComponents.EntrySet.Lists.LightGridListStyle = New PureComponents.EntrySet.Lists.LightGridListStyle()
        Dim LightGridRowHeaderStyle2 As PureComponents.EntrySet.Lists.LightGridRowHeaderStyle = New PureComponents.EntrySet.Lists.LightGridRowHeaderStyle()
        Dim LightGridStatusRowStyle2 As PureComponents.EntrySet.Lists.LightGridStatusRowStyle = New PureComponents.EntrySet.Lists.LightGridStatusRowStyle()
        Dim LightGridTotalRowStyle1 As PureComponents.EntrySet.Lists.LightGridTotalRowStyle = New PureComponents.EntrySet.Lists.LightGridTotalRowStyle()
        Dim LightGridTotalRowStyle2 As PureComponents.EntrySet.Lists.LightGridTotalRowStyle = New PureComponents.EntrySet.Lists.LightGridTotalRowStyle()
        Dim LabelStyle4 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim ButtonStyle3 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdressDubletten))
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.lblBPAdrNr = New PureComponents.EntrySet.Controls.Label()
        Me.lblASUserID = New PureComponents.EntrySet.Controls.Label()
        Me.cmdExit = New PureComponents.EntrySet.Controls.Button()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.DGVByzo = New PureComponents.EntrySet.Lists.LightGrid()
        Me.DGVBP = New PureComponents.EntrySet.Lists.LightGrid()
        Me.lblHinweis = New PureComponents.EntrySet.Controls.Label()
        Me.cmdNeuerAsp = New PureComponents.EntrySet.Controls.Button()
        Me.cmdNeueAdr = New PureComponents.EntrySet.Controls.Button()
        Me.Timer_SetLayoutOrderShop = New System.Windows.Forms.Timer(Me.components)
        Me.PanelOben.SuspendLayout()
        CType(Me.lblBPAdrNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblASUserID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdExit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVByzo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVBP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHinweis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdNeuerAsp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdNeueAdr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelOben.Controls.Add(Me.lblBPAdrNr)
        Me.PanelOben.Controls.Add(Me.lblASUserID)
        Me.PanelOben.Controls.Add(Me.cmdExit)
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(788, 43)
        Me.PanelOben.TabIndex = 1
        '
        'lblBPAdrNr
        '
        Me.lblBPAdrNr.BackColor = System.Drawing.Color.Transparent
        Me.lblBPAdrNr.ForeColor = System.Drawing.Color.Black
        Me.lblBPAdrNr.Location = New System.Drawing.Point(300, 24)
        Me.lblBPAdrNr.Name = "lblBPAdrNr"
        Me.lblBPAdrNr.Size = New System.Drawing.Size(152, 16)
        LabelStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBPAdrNr.Style = LabelStyle1
        Me.lblBPAdrNr.TabIndex = 23
        Me.lblBPAdrNr.TabStop = False
        Me.lblBPAdrNr.Text = "BPAdrNr"
        '
        'lblASUserID
        '
        Me.lblASUserID.BackColor = System.Drawing.Color.Transparent
        Me.lblASUserID.ForeColor = System.Drawing.Color.Black
        Me.lblASUserID.Location = New System.Drawing.Point(300, 3)
        Me.lblASUserID.Name = "lblASUserID"
        Me.lblASUserID.Size = New System.Drawing.Size(152, 16)
        LabelStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblASUserID.Style = LabelStyle2
        Me.lblASUserID.TabIndex = 22
        Me.lblASUserID.TabStop = False
        Me.lblASUserID.Text = "ASUserID"
        '
        'cmdExit
        '
        Me.cmdExit.Description = Nothing
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Image = Global.BrareNo.My.Resources.Resources.Door
        Me.cmdExit.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdExit.Location = New System.Drawing.Point(12, 5)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(30, 30)
        ButtonStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.Style = ButtonStyle1
        Me.cmdExit.TabIndex = 21
        '
        'lblHeadline
        '
        Me.lblHeadline.AutoSize = True
        Me.lblHeadline.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.lblHeadline.Location = New System.Drawing.Point(48, 9)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(232, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Adressdubletten zuweisen"
        '
        'DGVByzo
        '
        Me.DGVByzo.AllowBanding = True
        Me.DGVByzo.AllowColumnWidthChange = False
        Me.DGVByzo.AllowDeleting = False
        Me.DGVByzo.AllowFixedColumnChange = False
        Me.DGVByzo.AllowRowHeightChange = False
        Me.DGVByzo.AllowSorting = False
        Me.DGVByzo.CellWordWrap = True
        Me.DGVByzo.HeaderText = "Adresse im byzo"
        Me.DGVByzo.ImageResources = LightGridImageResources2
        LightGridLocalization1.EditorValidation = LightGridLocalizationEditorValidation1
        LightGridLocalizationFilterMenu1.FxRow = "Fx Row"
        LightGridLocalization1.FilterMenu = LightGridLocalizationFilterMenu1
        LightGridLocalization1.FilterRow = LightGridLocalizationFilterRow1
        LightGridLocalization1.ListNavigatorRow = LightGridLocalizationListNavigatorRow1
        LightGridLocalization1.TotalRow = LightGridLocalizationTotalRow1
        Me.DGVByzo.Localization = LightGridLocalization1
        Me.DGVByzo.Location = New System.Drawing.Point(12, 71)
        Me.DGVByzo.Name = "DGVByzo"
        Me.DGVByzo.ShowColumnHeader = False
        Me.DGVByzo.ShowFilterRow = False
        Me.DGVByzo.ShowFxText = False
        Me.DGVByzo.ShowInsertRow = False
        Me.DGVByzo.ShowListNavigator = False
        Me.DGVByzo.ShowSelectedCellBorder = False
        Me.DGVByzo.ShowStatusRow = False
        Me.DGVByzo.ShowTotalRow = False
        Me.DGVByzo.Size = New System.Drawing.Size(330, 427)
        Me.DGVByzo.StatusRowText = "Statustext"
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
        Me.DGVByzo.Style = LightGridStyle1
        Me.DGVByzo.TabIndex = 2
        '
        'DGVBP
        '
        Me.DGVBP.AllowBanding = True
        Me.DGVBP.AllowColumnWidthChange = False
        Me.DGVBP.AllowDeleting = False
        Me.DGVBP.AllowFixedColumnChange = False
        Me.DGVBP.AllowRowHeightChange = False
        Me.DGVBP.AllowSorting = False
        Me.DGVBP.CellWordWrap = True
        Me.DGVBP.HeaderText = "Adresse im büro+"
        Me.DGVBP.ImageResources = LightGridImageResources1
        LightGridLocalization2.EditorValidation = LightGridLocalizationEditorValidation2
        LightGridLocalizationFilterMenu2.FxRow = "Fx Row"
        LightGridLocalization2.FilterMenu = LightGridLocalizationFilterMenu2
        LightGridLocalization2.FilterRow = LightGridLocalizationFilterRow2
        LightGridLocalization2.ListNavigatorRow = LightGridLocalizationListNavigatorRow2
        LightGridLocalization2.TotalRow = LightGridLocalizationTotalRow2
        Me.DGVBP.Localization = LightGridLocalization2
        Me.DGVBP.Location = New System.Drawing.Point(482, 71)
        Me.DGVBP.Name = "DGVBP"
        Me.DGVBP.ShowColumnHeader = False
        Me.DGVBP.ShowFilterRow = False
        Me.DGVBP.ShowFxText = False
        Me.DGVBP.ShowInsertRow = False
        Me.DGVBP.ShowListNavigator = False
        Me.DGVBP.ShowSelectedCellBorder = False
        Me.DGVBP.ShowStatusRow = False
        Me.DGVBP.ShowTotalRow = False
        Me.DGVBP.Size = New System.Drawing.Size(322, 427)
        Me.DGVBP.StatusRowText = "Statustext"
        LightGridStyle2.BackgroundStyle = LightGridBackgroundStyle2
        LightGridStyle2.BandStyle = LightGridBandStyle2
        LightGridStyle2.ColumnHeaderStyle = LightGridColumnHeaderStyle2
        LightGridStyle2.FilterStyle = LightGridFilterStyle2
        LightGridFxRowStyle2.FxForeColor = System.Drawing.Color.LightSlateGray
        LightGridStyle2.FxRowStyle = LightGridFxRowStyle2
        LightGridStyle2.GridHeaderStyle = LightGridHeaderStyle2
        LightGridInsertStyle2.LineColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        LightGridStyle2.InsertStyle = LightGridInsertStyle2
        LightGridStyle2.ListNavigatorStyle = LightGridListNavigatorStyle2
        LightGridStyle2.ListStyle = LightGridListStyle2
        LightGridStyle2.RowHeaderStyle = LightGridRowHeaderStyle2
        LightGridStyle2.StatusRowStyle = LightGridStatusRowStyle2
        LightGridTotalRowStyle2.Width = 90
        LightGridStyle2.TotalRowStyle = LightGridTotalRowStyle2
        Me.DGVBP.Style = LightGridStyle2
        Me.DGVBP.TabIndex = 6
        '
        'lblHinweis
        '
        Me.lblHinweis.BackColor = System.Drawing.Color.Transparent
        Me.lblHinweis.ForeColor = System.Drawing.Color.Black
        Me.lblHinweis.Location = New System.Drawing.Point(348, 47)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(462, 18)
        LabelStyle4.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        LabelStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHinweis.Style = LabelStyle4
        Me.lblHinweis.TabIndex = 4
        Me.lblHinweis.TabStop = False
        Me.lblHinweis.Text = "Adresse abcdef wurde angelegt"
        Me.lblHinweis.Visible = False
        '
        'cmdNeuerAsp
        '
        Me.cmdNeuerAsp.Description = Nothing
        Me.cmdNeuerAsp.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdNeuerAsp.Image = Global.BrareNo.My.Resources.Resources.aim
        Me.cmdNeuerAsp.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdNeuerAsp.Location = New System.Drawing.Point(348, 187)
        Me.cmdNeuerAsp.Name = "cmdNeuerAsp"
        Me.cmdNeuerAsp.Size = New System.Drawing.Size(128, 64)
        ButtonStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNeuerAsp.Style = ButtonStyle2
        Me.cmdNeuerAsp.TabIndex = 8
        Me.cmdNeuerAsp.Text = "neuer Ansprechpartner"
        Me.cmdNeuerAsp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'cmdNeueAdr
        '
        Me.cmdNeueAdr.Description = Nothing
        Me.cmdNeueAdr.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdNeueAdr.Image = Global.BrareNo.My.Resources.Resources.designer
        Me.cmdNeueAdr.Location = New System.Drawing.Point(348, 71)
        Me.cmdNeueAdr.Name = "cmdNeueAdr"
        Me.cmdNeueAdr.Size = New System.Drawing.Size(128, 64)
        ButtonStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNeueAdr.Style = ButtonStyle3
        Me.cmdNeueAdr.TabIndex = 7
        Me.cmdNeueAdr.Text = "neue Adresse"
        Me.cmdNeueAdr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Timer_SetLayoutOrderShop
        '
        '
        'frmAdressDubletten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CancelButton = Me.cmdExit
        Me.ClientSize = New System.Drawing.Size(788, 502)
        Me.ControlBox = False
        Me.Controls.Add(Me.DGVByzo)
        Me.Controls.Add(Me.lblHinweis)
        Me.Controls.Add(Me.cmdNeuerAsp)
        Me.Controls.Add(Me.cmdNeueAdr)
        Me.Controls.Add(Me.PanelOben)
        Me.Controls.Add(Me.DGVBP)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAdressDubletten"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Adressdubletten zuweisen"
        Me.TopMost = True
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.lblBPAdrNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblASUserID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdExit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVByzo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVBP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHinweis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdNeuerAsp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdNeueAdr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DGVByzo As PureComponents.EntrySet.Lists.LightGrid
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
    Friend WithEvents cmdExit As PureComponents.EntrySet.Controls.Button
    Friend WithEvents Timer_SetLayoutOrderShop As System.Windows.Forms.Timer
    Friend WithEvents DGVBP As PureComponents.EntrySet.Lists.LightGrid
    Friend WithEvents lblASUserID As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdNeueAdr As PureComponents.EntrySet.Controls.Button
    Friend WithEvents cmdNeuerAsp As PureComponents.EntrySet.Controls.Button
    Friend WithEvents lblHinweis As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblBPAdrNr As PureComponents.EntrySet.Controls.Label
End Class
