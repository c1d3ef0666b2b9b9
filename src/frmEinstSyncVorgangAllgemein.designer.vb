<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEinstSyncVorgangAllgemein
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
        Dim ComboBoxStyle8 As PureComponents.EntrySet.Controls.ComboBoxStyle
        Dim ComboBoxStyleList8 As PureComponents.EntrySet.Controls.ComboBoxStyleList
        Dim ComboBoxStyleListItem8 As PureComponents.EntrySet.Controls.ComboBoxStyleListItem
        Dim ControlProgressStyle8 As PureComponents.EntrySet.Controls.ControlProgressStyle
        Dim LabelStyle8 As PureComponents.EntrySet.Controls.LabelStyle
        Dim Mark1 As PureComponents.EntrySet.Mark = New PureComponents.EntrySet.Mark()
        Dim Mark9 As PureComponents.EntrySet.Mark
        Dim MarkStyle9 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Mark9 = New PureComponents.EntrySet.Mark()
        Dim MarkStyle10 As PureComponents.EntrySet.MarkStyle = New PureComponents.EntrySet.MarkStyle()
        Dim ScreenTip1 As PureComponents.EntrySet.Controls.ScreenTip = New PureComponents.EntrySet.Controls.ScreenTip()
        Dim StickyLabel1 As PureComponents.EntrySet.Controls.StickyLabel = New PureComponents.EntrySet.Controls.StickyLabel()
        ComboBoxStyle8 = New PureComponents.EntrySet.Controls.ComboBoxStyle()
        ComboBoxStyleList8 = New PureComponents.EntrySet.Controls.ComboBoxStyleList()
        ComboBoxStyleListItem8 = New PureComponents.EntrySet.Controls.ComboBoxStyleListItem()
        ControlProgressStyle8 = New PureComponents.EntrySet.Controls.ControlProgressStyle()
        LabelStyle8 = New PureComponents.EntrySet.Controls.LabelStyle()
        Me.PanelOben = New System.Windows.Forms.Panel
        Me.lblHeadline = New System.Windows.Forms.Label
        Me.ComboBPVPOSelFeld_AUCID = New PureComponents.EntrySet.Controls.ComboBox
        Me.lblBPVPOSelFeld_WSHOPID = New PureComponents.EntrySet.Controls.Label
        Me.txtBPVPOSelFeld_AUCID = New System.Windows.Forms.TextBox
        Me.PanelOben.SuspendLayout()
        CType(Me.ComboBPVPOSelFeld_AUCID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBPVPOSelFeld_WSHOPID, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.lblHeadline.Size = New System.Drawing.Size(297, 24)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Allgemeine Vorgangeinstellungen"
        '
        'ComboBPVPOSelFeld_AUCID
        '
        Me.ComboBPVPOSelFeld_AUCID.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ComboBPVPOSelFeld_AUCID.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ComboBPVPOSelFeld_AUCID.Description = Nothing
        Mark1.Style = MarkStyle9
        Me.ComboBPVPOSelFeld_AUCID.LeftMark = Mark1
        Me.ComboBPVPOSelFeld_AUCID.Location = New System.Drawing.Point(16, 72)
        Me.ComboBPVPOSelFeld_AUCID.Name = "ComboBPVPOSelFeld_AUCID"
        Mark9.Style = MarkStyle10
        Me.ComboBPVPOSelFeld_AUCID.RightMark = Mark9
        ScreenTip1.BackColor = System.Drawing.Color.WhiteSmoke
        ScreenTip1.BorderColor = System.Drawing.Color.DarkGray
        ScreenTip1.FadeColor = System.Drawing.Color.White
        ScreenTip1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        ScreenTip1.ForeColor = System.Drawing.Color.Black
        Me.ComboBPVPOSelFeld_AUCID.ScreenTip = ScreenTip1
        Me.ComboBPVPOSelFeld_AUCID.Size = New System.Drawing.Size(387, 20)
        Me.ComboBPVPOSelFeld_AUCID.StickyLabel = StickyLabel1
        ComboBoxStyleList8.ItemStyle = ComboBoxStyleListItem8
        ComboBoxStyle8.ListStyle = ComboBoxStyleList8
        ControlProgressStyle8.BackColor = System.Drawing.Color.FromArgb(CType(CType(187, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(187, Byte), Integer))
        ControlProgressStyle8.FadeColor = System.Drawing.Color.White
        ComboBoxStyle8.ProgressStyle = ControlProgressStyle8
        Me.ComboBPVPOSelFeld_AUCID.Style = ComboBoxStyle8
        Me.ComboBPVPOSelFeld_AUCID.TabIndex = 10
        Me.ComboBPVPOSelFeld_AUCID.Tag = "indirekt"
        '
        'lblBPVPOSelFeld_WSHOPID
        '
        Me.lblBPVPOSelFeld_WSHOPID.BackColor = System.Drawing.Color.Transparent
        Me.lblBPVPOSelFeld_WSHOPID.ForeColor = System.Drawing.Color.Black
        Me.lblBPVPOSelFeld_WSHOPID.Location = New System.Drawing.Point(16, 47)
        Me.lblBPVPOSelFeld_WSHOPID.Name = "lblBPVPOSelFeld_WSHOPID"
        Me.lblBPVPOSelFeld_WSHOPID.Size = New System.Drawing.Size(604, 20)
        LabelStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBPVPOSelFeld_WSHOPID.Style = LabelStyle8
        Me.lblBPVPOSelFeld_WSHOPID.TabIndex = 12
        Me.lblBPVPOSelFeld_WSHOPID.TabStop = False
        Me.lblBPVPOSelFeld_WSHOPID.Text = "Selektionsfeld der Vorgangsposition, in dem die byzo ID der Bestellungsposition s" & _
            "teht"
        '
        'txtBPVPOSelFeld_AUCID
        '
        Me.txtBPVPOSelFeld_AUCID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtBPVPOSelFeld_AUCID.Location = New System.Drawing.Point(409, 73)
        Me.txtBPVPOSelFeld_AUCID.Name = "txtBPVPOSelFeld_AUCID"
        Me.txtBPVPOSelFeld_AUCID.Size = New System.Drawing.Size(77, 20)
        Me.txtBPVPOSelFeld_AUCID.TabIndex = 14
        '
        'frmEinstSyncVorgangAllgemein
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(722, 507)
        Me.Controls.Add(Me.txtBPVPOSelFeld_AUCID)
        Me.Controls.Add(Me.lblBPVPOSelFeld_WSHOPID)
        Me.Controls.Add(Me.ComboBPVPOSelFeld_AUCID)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "frmEinstSyncVorgangAllgemein"
        Me.Text = "Allgemeine Vorgangeinstellungen"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.ComboBPVPOSelFeld_AUCID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBPVPOSelFeld_WSHOPID, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
    Friend WithEvents lblBPVPOSelFeld_WSHOPID As PureComponents.EntrySet.Controls.Label
    Friend WithEvents ComboBPVPOSelFeld_AUCID As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents txtBPVPOSelFeld_AUCID As System.Windows.Forms.TextBox
End Class
