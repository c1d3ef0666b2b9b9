<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEinstAllgemein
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
        Dim ActionScreenTip1 As PureComponents.ActionSet.Controls.ActionScreenTip = New PureComponents.ActionSet.Controls.ActionScreenTip
        Dim ContextMenuStrings1 As PureComponents.EntrySet.Lists.ContextMenuStrings = New PureComponents.EntrySet.Lists.ContextMenuStrings
        Dim TreeViewStyle1 As PureComponents.EntrySet.Lists.TreeViewStyle = New PureComponents.EntrySet.Lists.TreeViewStyle
        Dim NodeStyle1 As PureComponents.EntrySet.Lists.NodeStyle = New PureComponents.EntrySet.Lists.NodeStyle
        Dim CheckBoxStyle1 As PureComponents.EntrySet.Lists.CheckBoxStyle = New PureComponents.EntrySet.Lists.CheckBoxStyle
        Dim ExpandBoxStyle1 As PureComponents.EntrySet.Lists.ExpandBoxStyle = New PureComponents.EntrySet.Lists.ExpandBoxStyle
        Dim NodeTooltipStyle1 As PureComponents.EntrySet.Lists.NodeTooltipStyle = New PureComponents.EntrySet.Lists.NodeTooltipStyle
        Dim NodeBackgroundStyle1 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim NodeBackgroundStyle2 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim NodeBackgroundStyle3 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim ActionScreenTip2 As PureComponents.ActionSet.Controls.ActionScreenTip = New PureComponents.ActionSet.Controls.ActionScreenTip
        Dim ContextMenuStrings5 As PureComponents.EntrySet.Lists.ContextMenuStrings = New PureComponents.EntrySet.Lists.ContextMenuStrings
        Dim TreeViewStyle3 As PureComponents.EntrySet.Lists.TreeViewStyle = New PureComponents.EntrySet.Lists.TreeViewStyle
        Dim NodeStyle4 As PureComponents.EntrySet.Lists.NodeStyle = New PureComponents.EntrySet.Lists.NodeStyle
        Dim CheckBoxStyle3 As PureComponents.EntrySet.Lists.CheckBoxStyle = New PureComponents.EntrySet.Lists.CheckBoxStyle
        Dim ExpandBoxStyle3 As PureComponents.EntrySet.Lists.ExpandBoxStyle = New PureComponents.EntrySet.Lists.ExpandBoxStyle
        Dim NodeTooltipStyle4 As PureComponents.EntrySet.Lists.NodeTooltipStyle = New PureComponents.EntrySet.Lists.NodeTooltipStyle
        Dim NodeBackgroundStyle10 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim NodeBackgroundStyle11 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim NodeBackgroundStyle12 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim ActionScreenTip4 As PureComponents.ActionSet.Controls.ActionScreenTip = New PureComponents.ActionSet.Controls.ActionScreenTip
        Dim ContextMenuStrings6 As PureComponents.EntrySet.Lists.ContextMenuStrings = New PureComponents.EntrySet.Lists.ContextMenuStrings
        Dim TreeViewStyle4 As PureComponents.EntrySet.Lists.TreeViewStyle = New PureComponents.EntrySet.Lists.TreeViewStyle
        Dim NodeStyle5 As PureComponents.EntrySet.Lists.NodeStyle = New PureComponents.EntrySet.Lists.NodeStyle
        Dim CheckBoxStyle4 As PureComponents.EntrySet.Lists.CheckBoxStyle = New PureComponents.EntrySet.Lists.CheckBoxStyle
        Dim ExpandBoxStyle4 As PureComponents.EntrySet.Lists.ExpandBoxStyle = New PureComponents.EntrySet.Lists.ExpandBoxStyle
        Dim NodeTooltipStyle5 As PureComponents.EntrySet.Lists.NodeTooltipStyle = New PureComponents.EntrySet.Lists.NodeTooltipStyle
        Dim NodeBackgroundStyle13 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim NodeBackgroundStyle14 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim NodeBackgroundStyle15 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim NodeBackgroundStyle4 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim NodeBackgroundStyle5 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim NodeBackgroundStyle6 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim NodeBackgroundStyle7 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim NodeBackgroundStyle8 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim LabelStyle1 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim LabelStyle2 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim LabelStyle3 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle
        Dim ActionScreenTip3 As PureComponents.ActionSet.Controls.ActionScreenTip = New PureComponents.ActionSet.Controls.ActionScreenTip
        Dim NodeBackgroundStyle16 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim NodeBackgroundStyle17 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim NodeBackgroundStyle18 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim NodeBackgroundStyle19 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim NodeBackgroundStyle9 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim NodeBackgroundStyle20 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim NodeBackgroundStyle21 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim NodeBackgroundStyle22 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim NodeBackgroundStyle23 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim NodeBackgroundStyle24 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim NodeBackgroundStyle25 As PureComponents.EntrySet.Lists.NodeBackgroundStyle = New PureComponents.EntrySet.Lists.NodeBackgroundStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEinstAllgemein))
        Me.Panellinks = New System.Windows.Forms.Panel
        Me.Navigator = New PureComponents.ActionSet.Navigators.OutlookNavigator
        Me.NavDatenbankzugriff = New PureComponents.ActionSet.Navigators.Items.NavigatorControlGroup
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TVDatenbankzugriff = New PureComponents.EntrySet.Lists.TreeView
        Me.TVDatenbankzugriff_AS = New PureComponents.EntrySet.Lists.Node
        Me.TVDatenbankzugriff_Automatik = New PureComponents.EntrySet.Lists.Node
        Me.TVDatenbankzugriff_Mail = New PureComponents.EntrySet.Lists.Node
        Me.NavSynchronisation = New PureComponents.ActionSet.Navigators.Items.NavigatorControlGroup
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.TVSync = New PureComponents.EntrySet.Lists.TreeView
        Me.TVSync_Artikel = New PureComponents.EntrySet.Lists.Node
        Me.TVSync_Adresse = New PureComponents.EntrySet.Lists.Node
        Me.TVSYNC_VORGANG = New PureComponents.EntrySet.Lists.Node
        Me.NavWartung = New PureComponents.ActionSet.Navigators.Items.NavigatorControlGroup
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.TVWartung = New PureComponents.EntrySet.Lists.TreeView
        Me.TVReorg_Allgemein = New PureComponents.EntrySet.Lists.Node
        Me.TVReorg_FBsql_ASCF = New PureComponents.EntrySet.Lists.Node
        Me.TVReorg_FBSQL_byzo = New PureComponents.EntrySet.Lists.Node
        Me.TVReorg_Diagnose = New PureComponents.EntrySet.Lists.Node
        Me.TVReorg_OrderKorrektur = New PureComponents.EntrySet.Lists.Node
        Me.TVReorg_PosKorrektur = New PureComponents.EntrySet.Lists.Node
        Me.TVReorg_SondKorrektur = New PureComponents.EntrySet.Lists.Node
        Me.TVReorg_BPSpeedtest = New PureComponents.EntrySet.Lists.Node
        Me.Paneloben = New System.Windows.Forms.Panel
        Me.PBoxCS = New System.Windows.Forms.PictureBox
        Me.lblFB_ASVerbindungsstatus = New PureComponents.EntrySet.Controls.Label
        Me.lblDEMO = New PureComponents.EntrySet.Controls.Label
        Me.lblUeberschrift = New PureComponents.EntrySet.Controls.Label
        Me.cmdExit = New System.Windows.Forms.Button
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.NavAllgemein = New PureComponents.ActionSet.Navigators.Items.NavigatorControlGroup
        Me.TVSync_Adresse_DOWNLOAD = New PureComponents.EntrySet.Lists.Node
        Me.TVSYNC_VORGANG_VORGANG = New PureComponents.EntrySet.Lists.Node
        Me.TVSYNC_VORGANG_VORGANGPOSITION = New PureComponents.EntrySet.Lists.Node
        Me.TVSYNC_VORGANG_Allgemein = New PureComponents.EntrySet.Lists.Node
        Me.TVSYNC_VORGANG_SONDERARTNR = New PureComponents.EntrySet.Lists.Node
        Me.TVSYNC_VORGANG_VERSAND = New PureComponents.EntrySet.Lists.Node
        Me.TVSync_Adresse_Allgemein = New PureComponents.EntrySet.Lists.Node
        Me.TVSync_Artikel_Wasserzeichen = New PureComponents.EntrySet.Lists.Node
        Me.TVSync_Artikel_Upload = New PureComponents.EntrySet.Lists.Node
        Me.TVSync_Artikel_Allgemein_Upload = New PureComponents.EntrySet.Lists.Node
        Me.TVSync_Artikel_Marktplatz_Upload = New PureComponents.EntrySet.Lists.Node
        Me.Panellinks.SuspendLayout()
        CType(Me.Navigator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Navigator.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.TVDatenbankzugriff, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        CType(Me.TVSync, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.TVWartung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Paneloben.SuspendLayout()
        CType(Me.PBoxCS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFB_ASVerbindungsstatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDEMO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblUeberschrift, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panellinks
        '
        Me.Panellinks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panellinks.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panellinks.Controls.Add(Me.Navigator)
        Me.Panellinks.Location = New System.Drawing.Point(0, 43)
        Me.Panellinks.Name = "Panellinks"
        Me.Panellinks.Size = New System.Drawing.Size(226, 471)
        Me.Panellinks.TabIndex = 0
        '
        'Navigator
        '
        Me.Navigator.AllowAnimations = False
        Me.Navigator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Navigator.Cursor = System.Windows.Forms.Cursors.Default
        Me.Navigator.Enabled = False
        Me.Navigator.Groups.Add(Me.NavDatenbankzugriff)
        Me.Navigator.Groups.Add(Me.NavSynchronisation)
        Me.Navigator.Groups.Add(Me.NavWartung)
        Me.Navigator.Location = New System.Drawing.Point(0, 0)
        Me.Navigator.Maximalized = True
        Me.Navigator.Name = "Navigator"
        Me.Navigator.NavigatorMinimalizable = False
        Me.Navigator.Size = New System.Drawing.Size(223, 380)
        Me.Navigator.TabIndex = 0
        Me.Navigator.Text = "Navigator"
        Me.Navigator.VisibleGroupCount = 3
        '
        'NavDatenbankzugriff
        '
        Me.NavDatenbankzugriff.Control = Me.Panel1
        Me.NavDatenbankzugriff.Expanded = False
        Me.NavDatenbankzugriff.Image = CType(resources.GetObject("NavDatenbankzugriff.Image"), System.Drawing.Image)
        Me.NavDatenbankzugriff.ScreenTip = ActionScreenTip1
        Me.NavDatenbankzugriff.Text = "Datenbankzugriff"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TVDatenbankzugriff)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 29)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(221, 215)
        Me.Panel1.TabIndex = 15
        '
        'TVDatenbankzugriff
        '
        Me.TVDatenbankzugriff.AllowAdding = False
        Me.TVDatenbankzugriff.AllowArranging = False
        Me.TVDatenbankzugriff.AllowDeleting = False
        Me.TVDatenbankzugriff.AllowEditing = False
        Me.TVDatenbankzugriff.ContextMenuStrings = ContextMenuStrings1
        Me.TVDatenbankzugriff.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TVDatenbankzugriff.LabelEdit = False
        Me.TVDatenbankzugriff.Location = New System.Drawing.Point(0, 0)
        Me.TVDatenbankzugriff.Name = "TVDatenbankzugriff"
        Me.TVDatenbankzugriff.Nodes.AddRange(New PureComponents.EntrySet.Lists.Node() {Me.TVDatenbankzugriff_AS, Me.TVDatenbankzugriff_Automatik, Me.TVDatenbankzugriff_Mail})
        Me.TVDatenbankzugriff.Size = New System.Drawing.Size(221, 215)
        TreeViewStyle1.BorderColor = System.Drawing.Color.RoyalBlue
        TreeViewStyle1.FadeColor = System.Drawing.Color.LightSteelBlue
        TreeViewStyle1.FillStyle = PureComponents.EntrySet.FillStyle.Gradient180
        TreeViewStyle1.NodeSpaceVertical = 8
        CheckBoxStyle1.BorderColor = System.Drawing.Color.CornflowerBlue
        CheckBoxStyle1.BorderStyle = PureComponents.EntrySet.Lists.CheckBoxBorderStyle.GradientButton
        CheckBoxStyle1.CheckColor = System.Drawing.Color.RoyalBlue
        CheckBoxStyle1.HoverBackColor = System.Drawing.Color.LightSteelBlue
        CheckBoxStyle1.HoverBorderColor = System.Drawing.Color.RoyalBlue
        CheckBoxStyle1.HoverCheckColor = System.Drawing.Color.Black
        NodeStyle1.CheckBoxStyle = CheckBoxStyle1
        ExpandBoxStyle1.BackColor = System.Drawing.Color.CornflowerBlue
        ExpandBoxStyle1.BorderColor = System.Drawing.Color.RoyalBlue
        ExpandBoxStyle1.ForeColor = System.Drawing.Color.RoyalBlue
        NodeStyle1.ExpandBoxStyle = ExpandBoxStyle1
        NodeStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        NodeStyle1.HoverBackColor = System.Drawing.Color.LightSteelBlue
        NodeStyle1.ImageAlign = PureComponents.EntrySet.Lists.NodeImageAlign.Left
        NodeStyle1.SelectedBackColor = System.Drawing.Color.LightSteelBlue
        NodeStyle1.SelectedBorderColor = System.Drawing.Color.CornflowerBlue
        NodeTooltipStyle1.BackColor = System.Drawing.Color.LightSteelBlue
        NodeTooltipStyle1.BorderColor = System.Drawing.Color.RoyalBlue
        NodeTooltipStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        NodeStyle1.TooltipStyle = NodeTooltipStyle1
        TreeViewStyle1.NodeStyle = NodeStyle1
        TreeViewStyle1.ShowPlusMinus = False
        TreeViewStyle1.TrackNodeHover = False
        Me.TVDatenbankzugriff.Style = TreeViewStyle1
        Me.TVDatenbankzugriff.TabIndex = 1
        Me.TVDatenbankzugriff.Tooltips = False
        '
        'TVDatenbankzugriff_AS
        '
        Me.TVDatenbankzugriff_AS._TreeView = Me.TVDatenbankzugriff
        Me.TVDatenbankzugriff_AS.BackgroundStyle = NodeBackgroundStyle1
        Me.TVDatenbankzugriff_AS.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVDatenbankzugriff_AS.Image = My.Resources.Resources.AS_16x16
        Me.TVDatenbankzugriff_AS.Tag = "ASCFFBSQL"
        Me.TVDatenbankzugriff_AS.Text = "byzo FBSQL"
        Me.TVDatenbankzugriff_AS.TreeView = Me.TVDatenbankzugriff
        Me.TVDatenbankzugriff_AS.YOrder = 0
        '
        'TVDatenbankzugriff_Automatik
        '
        Me.TVDatenbankzugriff_Automatik._TreeView = Me.TVDatenbankzugriff
        Me.TVDatenbankzugriff_Automatik.BackgroundStyle = NodeBackgroundStyle2
        Me.TVDatenbankzugriff_Automatik.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVDatenbankzugriff_Automatik.Image = My.Resources.Resources.time
        Me.TVDatenbankzugriff_Automatik.Tag = "AUTOMATIK"
        Me.TVDatenbankzugriff_Automatik.Text = "Automatik"
        Me.TVDatenbankzugriff_Automatik.TreeView = Me.TVDatenbankzugriff
        Me.TVDatenbankzugriff_Automatik.YOrder = 2
        '
        'TVDatenbankzugriff_Mail
        '
        Me.TVDatenbankzugriff_Mail._TreeView = Me.TVDatenbankzugriff
        Me.TVDatenbankzugriff_Mail.BackgroundStyle = NodeBackgroundStyle3
        Me.TVDatenbankzugriff_Mail.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVDatenbankzugriff_Mail.Image = My.Resources.Resources.email
        Me.TVDatenbankzugriff_Mail.Tag = "ALLGMAIL"
        Me.TVDatenbankzugriff_Mail.Text = "eMail"
        Me.TVDatenbankzugriff_Mail.TreeView = Me.TVDatenbankzugriff
        Me.TVDatenbankzugriff_Mail.YOrder = 3
        '
        'NavSynchronisation
        '
        Me.NavSynchronisation.Control = Me.Panel3
        Me.NavSynchronisation.Expanded = False
        Me.NavSynchronisation.Image = CType(resources.GetObject("NavSynchronisation.Image"), System.Drawing.Image)
        Me.NavSynchronisation.ScreenTip = ActionScreenTip2
        Me.NavSynchronisation.Text = "Synchronisation"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.TVSync)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(1, 29)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(221, 215)
        Me.Panel3.TabIndex = 14
        '
        'TVSync
        '
        Me.TVSync.AllowAdding = False
        Me.TVSync.AllowArranging = False
        Me.TVSync.AllowDeleting = False
        Me.TVSync.AllowEditing = False
        Me.TVSync.ContextMenuStrings = ContextMenuStrings5
        Me.TVSync.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TVSync.LabelEdit = False
        Me.TVSync.Location = New System.Drawing.Point(0, 0)
        Me.TVSync.Name = "TVSync"
        Me.TVSync.Nodes.AddRange(New PureComponents.EntrySet.Lists.Node() {Me.TVSync_Artikel, Me.TVSync_Adresse, Me.TVSYNC_VORGANG})
        Me.TVSync.Size = New System.Drawing.Size(221, 215)
        TreeViewStyle3.BorderColor = System.Drawing.Color.RoyalBlue
        TreeViewStyle3.FadeColor = System.Drawing.Color.LightSteelBlue
        TreeViewStyle3.FillStyle = PureComponents.EntrySet.FillStyle.Gradient180
        TreeViewStyle3.NodeSpaceVertical = 8
        CheckBoxStyle3.BorderColor = System.Drawing.Color.CornflowerBlue
        CheckBoxStyle3.BorderStyle = PureComponents.EntrySet.Lists.CheckBoxBorderStyle.GradientButton
        CheckBoxStyle3.CheckColor = System.Drawing.Color.RoyalBlue
        CheckBoxStyle3.HoverBackColor = System.Drawing.Color.LightSteelBlue
        CheckBoxStyle3.HoverBorderColor = System.Drawing.Color.RoyalBlue
        CheckBoxStyle3.HoverCheckColor = System.Drawing.Color.Black
        NodeStyle4.CheckBoxStyle = CheckBoxStyle3
        ExpandBoxStyle3.BackColor = System.Drawing.Color.CornflowerBlue
        ExpandBoxStyle3.BorderColor = System.Drawing.Color.RoyalBlue
        ExpandBoxStyle3.ForeColor = System.Drawing.Color.RoyalBlue
        NodeStyle4.ExpandBoxStyle = ExpandBoxStyle3
        NodeStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        NodeStyle4.HoverBackColor = System.Drawing.Color.LightSteelBlue
        NodeStyle4.ImageAlign = PureComponents.EntrySet.Lists.NodeImageAlign.Left
        NodeStyle4.SelectedBackColor = System.Drawing.Color.LightSteelBlue
        NodeStyle4.SelectedBorderColor = System.Drawing.Color.CornflowerBlue
        NodeTooltipStyle4.BackColor = System.Drawing.Color.LightSteelBlue
        NodeTooltipStyle4.BorderColor = System.Drawing.Color.RoyalBlue
        NodeTooltipStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        NodeStyle4.TooltipStyle = NodeTooltipStyle4
        TreeViewStyle3.NodeStyle = NodeStyle4
        TreeViewStyle3.TrackNodeHover = False
        Me.TVSync.Style = TreeViewStyle3
        Me.TVSync.TabIndex = 2
        Me.TVSync.Tooltips = False
        '
        'TVSync_Artikel
        '
        Me.TVSync_Artikel._TreeView = Me.TVSync
        Me.TVSync_Artikel.BackgroundStyle = NodeBackgroundStyle10
        Me.TVSync_Artikel.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVSync_Artikel.Image = My.Resources.Resources.application_view_detail
        Me.TVSync_Artikel.Text = "Artikel"
        Me.TVSync_Artikel.TreeView = Me.TVSync
        Me.TVSync_Artikel.YOrder = 0
        '
        'TVSync_Adresse
        '
        Me.TVSync_Adresse._TreeView = Me.TVSync
        Me.TVSync_Adresse.BackgroundStyle = NodeBackgroundStyle11
        Me.TVSync_Adresse.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVSync_Adresse.Image = My.Resources.Resources.user_female
        Me.TVSync_Adresse.Text = "Adresse"
        Me.TVSync_Adresse.TreeView = Me.TVSync
        Me.TVSync_Adresse.YOrder = 2
        '
        'TVSYNC_VORGANG
        '
        Me.TVSYNC_VORGANG._TreeView = Me.TVSync
        Me.TVSYNC_VORGANG.BackgroundStyle = NodeBackgroundStyle12
        Me.TVSYNC_VORGANG.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVSYNC_VORGANG.Image = My.Resources.Resources.newspaper_add
        Me.TVSYNC_VORGANG.Text = "Vorgang"
        Me.TVSYNC_VORGANG.TreeView = Me.TVSync
        Me.TVSYNC_VORGANG.YOrder = 4
        '
        'NavWartung
        '
        Me.NavWartung.Control = Me.Panel2
        Me.NavWartung.Expanded = True
        Me.NavWartung.Image = CType(resources.GetObject("NavWartung.Image"), System.Drawing.Image)
        Me.NavWartung.ScreenTip = ActionScreenTip4
        Me.NavWartung.Text = "Wartung"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TVWartung)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(1, 29)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(221, 215)
        Me.Panel2.TabIndex = 13
        '
        'TVWartung
        '
        Me.TVWartung.AllowAdding = False
        Me.TVWartung.AllowArranging = False
        Me.TVWartung.AllowDeleting = False
        Me.TVWartung.AllowEditing = False
        Me.TVWartung.ContextMenuStrings = ContextMenuStrings6
        Me.TVWartung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TVWartung.Location = New System.Drawing.Point(0, 0)
        Me.TVWartung.Name = "TVWartung"
        Me.TVWartung.Nodes.AddRange(New PureComponents.EntrySet.Lists.Node() {Me.TVReorg_Allgemein, Me.TVReorg_FBsql_ASCF, Me.TVReorg_FBSQL_byzo, Me.TVReorg_Diagnose, Me.TVReorg_OrderKorrektur, Me.TVReorg_PosKorrektur, Me.TVReorg_SondKorrektur, Me.TVReorg_BPSpeedtest})
        Me.TVWartung.Size = New System.Drawing.Size(221, 215)
        TreeViewStyle4.BorderColor = System.Drawing.Color.RoyalBlue
        TreeViewStyle4.FadeColor = System.Drawing.Color.LightSteelBlue
        TreeViewStyle4.FillStyle = PureComponents.EntrySet.FillStyle.Gradient180
        CheckBoxStyle4.BorderColor = System.Drawing.Color.CornflowerBlue
        CheckBoxStyle4.BorderStyle = PureComponents.EntrySet.Lists.CheckBoxBorderStyle.GradientButton
        CheckBoxStyle4.CheckColor = System.Drawing.Color.RoyalBlue
        CheckBoxStyle4.HoverBackColor = System.Drawing.Color.LightSteelBlue
        CheckBoxStyle4.HoverBorderColor = System.Drawing.Color.RoyalBlue
        CheckBoxStyle4.HoverCheckColor = System.Drawing.Color.Black
        NodeStyle5.CheckBoxStyle = CheckBoxStyle4
        ExpandBoxStyle4.BackColor = System.Drawing.Color.CornflowerBlue
        ExpandBoxStyle4.BorderColor = System.Drawing.Color.RoyalBlue
        ExpandBoxStyle4.ForeColor = System.Drawing.Color.RoyalBlue
        NodeStyle5.ExpandBoxStyle = ExpandBoxStyle4
        NodeStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        NodeStyle5.HoverBackColor = System.Drawing.Color.LightSteelBlue
        NodeStyle5.ImageAlign = PureComponents.EntrySet.Lists.NodeImageAlign.Left
        NodeStyle5.SelectedBackColor = System.Drawing.Color.LightSteelBlue
        NodeStyle5.SelectedBorderColor = System.Drawing.Color.CornflowerBlue
        NodeTooltipStyle5.BackColor = System.Drawing.Color.LightSteelBlue
        NodeTooltipStyle5.BorderColor = System.Drawing.Color.RoyalBlue
        NodeTooltipStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        NodeStyle5.TooltipStyle = NodeTooltipStyle5
        TreeViewStyle4.NodeStyle = NodeStyle5
        Me.TVWartung.Style = TreeViewStyle4
        Me.TVWartung.TabIndex = 0
        '
        'TVReorg_Allgemein
        '
        Me.TVReorg_Allgemein._TreeView = Me.TVWartung
        Me.TVReorg_Allgemein.BackgroundStyle = NodeBackgroundStyle13
        Me.TVReorg_Allgemein.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVReorg_Allgemein.Image = My.Resources.Resources.Freitexte
        Me.TVReorg_Allgemein.Tag = "REORG_ALLGEMEIN"
        Me.TVReorg_Allgemein.Text = "Allgemein"
        Me.TVReorg_Allgemein.TreeView = Me.TVWartung
        Me.TVReorg_Allgemein.YOrder = 0
        '
        'TVReorg_FBsql_ASCF
        '
        Me.TVReorg_FBsql_ASCF._TreeView = Me.TVWartung
        Me.TVReorg_FBsql_ASCF.BackgroundStyle = NodeBackgroundStyle14
        Me.TVReorg_FBsql_ASCF.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVReorg_FBsql_ASCF.Image = My.Resources.Resources.database
        Me.TVReorg_FBsql_ASCF.Tag = "REORG_FBSQL_ASCF"
        Me.TVReorg_FBsql_ASCF.Text = "FBSql ASConnect"
        Me.TVReorg_FBsql_ASCF.TreeView = Me.TVWartung
        Me.TVReorg_FBsql_ASCF.YOrder = 1
        '
        'TVReorg_FBSQL_byzo
        '
        Me.TVReorg_FBSQL_byzo._TreeView = Me.TVWartung
        Me.TVReorg_FBSQL_byzo.BackgroundStyle = NodeBackgroundStyle15
        Me.TVReorg_FBSQL_byzo.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVReorg_FBSQL_byzo.Image = My.Resources.Resources.attach
        Me.TVReorg_FBSQL_byzo.Tag = "REORG_FBSQL_BYZO"
        Me.TVReorg_FBSQL_byzo.Text = "FBSql byzo"
        Me.TVReorg_FBSQL_byzo.TreeView = Me.TVWartung
        Me.TVReorg_FBSQL_byzo.YOrder = 2
        '
        'TVReorg_Diagnose
        '
        Me.TVReorg_Diagnose._TreeView = Me.TVWartung
        Me.TVReorg_Diagnose.BackgroundStyle = NodeBackgroundStyle4
        Me.TVReorg_Diagnose.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVReorg_Diagnose.Image = My.Resources.Resources.magnifier
        Me.TVReorg_Diagnose.Tag = "REORG_DIAGNOSE"
        Me.TVReorg_Diagnose.Text = "Diagnose"
        Me.TVReorg_Diagnose.TreeView = Me.TVWartung
        Me.TVReorg_Diagnose.YOrder = 3
        '
        'TVReorg_OrderKorrektur
        '
        Me.TVReorg_OrderKorrektur._TreeView = Me.TVWartung
        Me.TVReorg_OrderKorrektur.BackgroundStyle = NodeBackgroundStyle5
        Me.TVReorg_OrderKorrektur.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVReorg_OrderKorrektur.Image = My.Resources.Resources.error_delete
        Me.TVReorg_OrderKorrektur.Tag = "REORG_ORDERKORREKTUR"
        Me.TVReorg_OrderKorrektur.Text = "Order Korrektur"
        Me.TVReorg_OrderKorrektur.TreeView = Me.TVWartung
        Me.TVReorg_OrderKorrektur.YOrder = 4
        '
        'TVReorg_PosKorrektur
        '
        Me.TVReorg_PosKorrektur._TreeView = Me.TVWartung
        Me.TVReorg_PosKorrektur.BackgroundStyle = NodeBackgroundStyle6
        Me.TVReorg_PosKorrektur.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVReorg_PosKorrektur.Image = My.Resources.Resources.error_delete
        Me.TVReorg_PosKorrektur.Tag = "REORG_POSKORREKTUR"
        Me.TVReorg_PosKorrektur.Text = "Pos.Korrektur"
        Me.TVReorg_PosKorrektur.TreeView = Me.TVWartung
        Me.TVReorg_PosKorrektur.YOrder = 5
        '
        'TVReorg_SondKorrektur
        '
        Me.TVReorg_SondKorrektur._TreeView = Me.TVWartung
        Me.TVReorg_SondKorrektur.BackgroundStyle = NodeBackgroundStyle7
        Me.TVReorg_SondKorrektur.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVReorg_SondKorrektur.Image = My.Resources.Resources.wrench_orange
        Me.TVReorg_SondKorrektur.Tag = "REORG_SONDERARTNRKORREKTUR"
        Me.TVReorg_SondKorrektur.Text = "SonderArtNr Korrektur"
        Me.TVReorg_SondKorrektur.TreeView = Me.TVWartung
        Me.TVReorg_SondKorrektur.YOrder = 6
        '
        'TVReorg_BPSpeedtest
        '
        Me.TVReorg_BPSpeedtest._TreeView = Me.TVWartung
        Me.TVReorg_BPSpeedtest.BackgroundStyle = NodeBackgroundStyle8
        Me.TVReorg_BPSpeedtest.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVReorg_BPSpeedtest.Image = My.Resources.Resources.Run
        Me.TVReorg_BPSpeedtest.Tag = "REORG_BPSPEEDTEST"
        Me.TVReorg_BPSpeedtest.Text = "büro+ Speedtest"
        Me.TVReorg_BPSpeedtest.TreeView = Me.TVWartung
        Me.TVReorg_BPSpeedtest.YOrder = 7
        '
        'Paneloben
        '
        Me.Paneloben.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Paneloben.Controls.Add(Me.PBoxCS)
        Me.Paneloben.Controls.Add(Me.lblFB_ASVerbindungsstatus)
        Me.Paneloben.Controls.Add(Me.lblDEMO)
        Me.Paneloben.Controls.Add(Me.lblUeberschrift)
        Me.Paneloben.Controls.Add(Me.cmdExit)
        Me.Paneloben.Dock = System.Windows.Forms.DockStyle.Top
        Me.Paneloben.Location = New System.Drawing.Point(0, 0)
        Me.Paneloben.Name = "Paneloben"
        Me.Paneloben.Size = New System.Drawing.Size(689, 50)
        Me.Paneloben.TabIndex = 2
        '
        'PBoxCS
        '
        Me.PBoxCS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBoxCS.Image = My.Resources.Resources.CS_Blanko_Logo_klein
        Me.PBoxCS.Location = New System.Drawing.Point(593, 4)
        Me.PBoxCS.Name = "PBoxCS"
        Me.PBoxCS.Size = New System.Drawing.Size(48, 41)
        Me.PBoxCS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBoxCS.TabIndex = 19
        Me.PBoxCS.TabStop = False
        '
        'lblFB_ASVerbindungsstatus
        '
        Me.lblFB_ASVerbindungsstatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFB_ASVerbindungsstatus.BackColor = System.Drawing.Color.Transparent
        Me.lblFB_ASVerbindungsstatus.ForeColor = System.Drawing.Color.Black
        Me.lblFB_ASVerbindungsstatus.Location = New System.Drawing.Point(508, 4)
        Me.lblFB_ASVerbindungsstatus.Name = "lblFB_ASVerbindungsstatus"
        Me.lblFB_ASVerbindungsstatus.Size = New System.Drawing.Size(78, 41)
        LabelStyle1.BackColor = System.Drawing.Color.LightPink
        LabelStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFB_ASVerbindungsstatus.Style = LabelStyle1
        Me.lblFB_ASVerbindungsstatus.TabIndex = 4
        Me.lblFB_ASVerbindungsstatus.TabStop = False
        Me.lblFB_ASVerbindungsstatus.Text = "AS-DB getrennt"
        Me.lblFB_ASVerbindungsstatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDEMO
        '
        Me.lblDEMO.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDEMO.BackColor = System.Drawing.Color.Transparent
        Me.lblDEMO.ForeColor = System.Drawing.Color.Black
        Me.lblDEMO.Location = New System.Drawing.Point(406, 4)
        Me.lblDEMO.Name = "lblDEMO"
        Me.lblDEMO.Size = New System.Drawing.Size(96, 41)
        LabelStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        LabelStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDEMO.Style = LabelStyle2
        Me.lblDEMO.TabIndex = 3
        Me.lblDEMO.TabStop = False
        Me.lblDEMO.Text = "DEMO"
        Me.lblDEMO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblUeberschrift
        '
        Me.lblUeberschrift.BackColor = System.Drawing.Color.Transparent
        Me.lblUeberschrift.ForeColor = System.Drawing.Color.Black
        Me.lblUeberschrift.Location = New System.Drawing.Point(50, 3)
        Me.lblUeberschrift.Name = "lblUeberschrift"
        Me.lblUeberschrift.Size = New System.Drawing.Size(215, 41)
        LabelStyle3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUeberschrift.Style = LabelStyle3
        Me.lblUeberschrift.TabIndex = 2
        Me.lblUeberschrift.TabStop = False
        Me.lblUeberschrift.Text = "Programmeinstellungen"
        Me.lblUeberschrift.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdExit
        '
        Me.cmdExit.Image = My.Resources.Resources.Door
        Me.cmdExit.Location = New System.Drawing.Point(3, 3)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(41, 41)
        Me.cmdExit.TabIndex = 0
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(200, 100)
        Me.Panel4.TabIndex = 0
        '
        'NavAllgemein
        '
        Me.NavAllgemein.Control = Nothing
        Me.NavAllgemein.Expanded = True
        Me.NavAllgemein.Image = Nothing
        Me.NavAllgemein.ScreenTip = ActionScreenTip3
        Me.NavAllgemein.Text = "Datenzugriff"
        '
        'TVSync_Adresse_DOWNLOAD
        '
        Me.TVSync_Adresse_DOWNLOAD._TreeView = Me.TVSync
        Me.TVSync_Adresse_DOWNLOAD.BackgroundStyle = NodeBackgroundStyle16
        Me.TVSync_Adresse_DOWNLOAD.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVSync_Adresse_DOWNLOAD.Image = My.Resources.Resources.user_add
        Me.TVSync_Adresse_DOWNLOAD.Parent = Me.TVSync_Adresse
        Me.TVSync_Adresse_DOWNLOAD.Tag = "ADRESSE_DOWNLOAD"
        Me.TVSync_Adresse_DOWNLOAD.Text = "AS to büro+"
        Me.TVSync_Adresse_DOWNLOAD.TreeView = Me.TVSync
        Me.TVSync_Adresse_DOWNLOAD.YOrder = 2
        '
        'TVSYNC_VORGANG_VORGANG
        '
        Me.TVSYNC_VORGANG_VORGANG._TreeView = Me.TVSync
        Me.TVSYNC_VORGANG_VORGANG.BackgroundStyle = NodeBackgroundStyle17
        Me.TVSYNC_VORGANG_VORGANG.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVSYNC_VORGANG_VORGANG.Image = My.Resources.Resources.basket
        Me.TVSYNC_VORGANG_VORGANG.Parent = Me.TVSYNC_VORGANG
        Me.TVSYNC_VORGANG_VORGANG.Tag = "VORGANG_VORGANG"
        Me.TVSYNC_VORGANG_VORGANG.Text = "Vorgang"
        Me.TVSYNC_VORGANG_VORGANG.TreeView = Me.TVSync
        Me.TVSYNC_VORGANG_VORGANG.YOrder = 1
        '
        'TVSYNC_VORGANG_VORGANGPOSITION
        '
        Me.TVSYNC_VORGANG_VORGANGPOSITION._TreeView = Me.TVSync
        Me.TVSYNC_VORGANG_VORGANGPOSITION.BackgroundStyle = NodeBackgroundStyle18
        Me.TVSYNC_VORGANG_VORGANGPOSITION.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVSYNC_VORGANG_VORGANGPOSITION.Image = My.Resources.Resources.basket_go
        Me.TVSYNC_VORGANG_VORGANGPOSITION.Parent = Me.TVSYNC_VORGANG
        Me.TVSYNC_VORGANG_VORGANGPOSITION.Tag = "VORGANG_VORGANGPOSITION"
        Me.TVSYNC_VORGANG_VORGANGPOSITION.Text = "Vorgangposition"
        Me.TVSYNC_VORGANG_VORGANGPOSITION.TreeView = Me.TVSync
        Me.TVSYNC_VORGANG_VORGANGPOSITION.YOrder = 2
        '
        'TVSYNC_VORGANG_Allgemein
        '
        Me.TVSYNC_VORGANG_Allgemein._TreeView = Me.TVSync
        Me.TVSYNC_VORGANG_Allgemein.BackgroundStyle = NodeBackgroundStyle19
        Me.TVSYNC_VORGANG_Allgemein.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVSYNC_VORGANG_Allgemein.Image = My.Resources.Resources.Freitexte
        Me.TVSYNC_VORGANG_Allgemein.Parent = Me.TVSYNC_VORGANG
        Me.TVSYNC_VORGANG_Allgemein.Tag = "VORGANG_ALLGEMEIN"
        Me.TVSYNC_VORGANG_Allgemein.Text = "Allgemein"
        Me.TVSYNC_VORGANG_Allgemein.TreeView = Me.TVSync
        Me.TVSYNC_VORGANG_Allgemein.YOrder = 0
        '
        'TVSYNC_VORGANG_SONDERARTNR
        '
        Me.TVSYNC_VORGANG_SONDERARTNR._TreeView = Me.TVSync
        Me.TVSYNC_VORGANG_SONDERARTNR.BackgroundStyle = NodeBackgroundStyle9
        Me.TVSYNC_VORGANG_SONDERARTNR.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVSYNC_VORGANG_SONDERARTNR.Image = My.Resources.Resources.attach
        Me.TVSYNC_VORGANG_SONDERARTNR.Parent = Me.TVSYNC_VORGANG
        Me.TVSYNC_VORGANG_SONDERARTNR.Tag = "VORGANG_SONDERARTNR"
        Me.TVSYNC_VORGANG_SONDERARTNR.Text = "Sondernummer"
        Me.TVSYNC_VORGANG_SONDERARTNR.TreeView = Me.TVSync
        Me.TVSYNC_VORGANG_SONDERARTNR.YOrder = 3
        '
        'TVSYNC_VORGANG_VERSAND
        '
        Me.TVSYNC_VORGANG_VERSAND._TreeView = Me.TVSync
        Me.TVSYNC_VORGANG_VERSAND.BackgroundStyle = NodeBackgroundStyle20
        Me.TVSYNC_VORGANG_VERSAND.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVSYNC_VORGANG_VERSAND.Image = My.Resources.Resources.package
        Me.TVSYNC_VORGANG_VERSAND.Parent = Me.TVSYNC_VORGANG
        Me.TVSYNC_VORGANG_VERSAND.Tag = "VORGANG_VERSAND"
        Me.TVSYNC_VORGANG_VERSAND.Text = "Versand"
        Me.TVSYNC_VORGANG_VERSAND.TreeView = Me.TVSync
        Me.TVSYNC_VORGANG_VERSAND.YOrder = 4
        '
        'TVSync_Adresse_Allgemein
        '
        Me.TVSync_Adresse_Allgemein._TreeView = Me.TVSync
        Me.TVSync_Adresse_Allgemein.BackgroundStyle = NodeBackgroundStyle21
        Me.TVSync_Adresse_Allgemein.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVSync_Adresse_Allgemein.Image = My.Resources.Resources.Freitexte
        Me.TVSync_Adresse_Allgemein.Parent = Me.TVSync_Adresse
        Me.TVSync_Adresse_Allgemein.Tag = "ADRESSE_ALLGEMEIN"
        Me.TVSync_Adresse_Allgemein.Text = "Allgemein"
        Me.TVSync_Adresse_Allgemein.TreeView = Me.TVSync
        Me.TVSync_Adresse_Allgemein.YOrder = 0
        '
        'TVSync_Artikel_Wasserzeichen
        '
        Me.TVSync_Artikel_Wasserzeichen._TreeView = Me.TVSync
        Me.TVSync_Artikel_Wasserzeichen.BackgroundStyle = NodeBackgroundStyle22
        Me.TVSync_Artikel_Wasserzeichen.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVSync_Artikel_Wasserzeichen.Image = My.Resources.Resources.rainbow
        Me.TVSync_Artikel_Wasserzeichen.Parent = Me.TVSync_Artikel
        Me.TVSync_Artikel_Wasserzeichen.Tag = "WASSERZEICHEN"
        Me.TVSync_Artikel_Wasserzeichen.Text = "Wasserzeichen"
        Me.TVSync_Artikel_Wasserzeichen.TreeView = Me.TVSync
        Me.TVSync_Artikel_Wasserzeichen.YOrder = 4
        '
        'TVSync_Artikel_Upload
        '
        Me.TVSync_Artikel_Upload._TreeView = Me.TVSync
        Me.TVSync_Artikel_Upload.BackgroundStyle = NodeBackgroundStyle23
        Me.TVSync_Artikel_Upload.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVSync_Artikel_Upload.Image = My.Resources.Resources.page_world
        Me.TVSync_Artikel_Upload.Parent = Me.TVSync_Artikel
        Me.TVSync_Artikel_Upload.Tag = "ARTIKEL_UPLOAD"
        Me.TVSync_Artikel_Upload.Text = "Upload"
        Me.TVSync_Artikel_Upload.TreeView = Me.TVSync
        Me.TVSync_Artikel_Upload.YOrder = 1
        '
        'TVSync_Artikel_Allgemein_Upload
        '
        Me.TVSync_Artikel_Allgemein_Upload._TreeView = Me.TVSync
        Me.TVSync_Artikel_Allgemein_Upload.BackgroundStyle = NodeBackgroundStyle24
        Me.TVSync_Artikel_Allgemein_Upload.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVSync_Artikel_Allgemein_Upload.Image = My.Resources.Resources.Freitexte
        Me.TVSync_Artikel_Allgemein_Upload.Parent = Me.TVSync_Artikel
        Me.TVSync_Artikel_Allgemein_Upload.Tag = "ARTIKELALLGEMEIN-UPLOAD"
        Me.TVSync_Artikel_Allgemein_Upload.Text = "Allgemein"
        Me.TVSync_Artikel_Allgemein_Upload.TreeView = Me.TVSync
        Me.TVSync_Artikel_Allgemein_Upload.YOrder = 0
        '
        'TVSync_Artikel_Marktplatz_Upload
        '
        Me.TVSync_Artikel_Marktplatz_Upload._TreeView = Me.TVSync
        Me.TVSync_Artikel_Marktplatz_Upload.BackgroundStyle = NodeBackgroundStyle25
        Me.TVSync_Artikel_Marktplatz_Upload.ContextMenuSource = PureComponents.EntrySet.Lists.ContextMenuSource.TreeView
        Me.TVSync_Artikel_Marktplatz_Upload.Image = My.Resources.Resources.money
        Me.TVSync_Artikel_Marktplatz_Upload.Parent = Me.TVSync_Artikel
        Me.TVSync_Artikel_Marktplatz_Upload.Tag = "MARKTPLATZ_UPLOAD"
        Me.TVSync_Artikel_Marktplatz_Upload.Text = "Marktplatz"
        Me.TVSync_Artikel_Marktplatz_Upload.TreeView = Me.TVSync
        Me.TVSync_Artikel_Marktplatz_Upload.YOrder = 2
        '
        'frmEinstAllgemein
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(689, 514)
        Me.Controls.Add(Me.Paneloben)
        Me.Controls.Add(Me.Panellinks)
        Me.Name = "frmEinstAllgemein"
        Me.Text = "allgemeine Einstellungen"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panellinks.ResumeLayout(False)
        CType(Me.Navigator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Navigator.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.TVDatenbankzugriff, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        CType(Me.TVSync, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.TVWartung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Paneloben.ResumeLayout(False)
        CType(Me.PBoxCS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFB_ASVerbindungsstatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDEMO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblUeberschrift, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panellinks As System.Windows.Forms.Panel
    Friend WithEvents Paneloben As System.Windows.Forms.Panel
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents lblUeberschrift As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblDEMO As PureComponents.EntrySet.Controls.Label
    Friend WithEvents Navigator As PureComponents.ActionSet.Navigators.OutlookNavigator
    Friend WithEvents NavAllgemein As PureComponents.ActionSet.Navigators.Items.NavigatorControlGroup
    Friend WithEvents NavWartung As PureComponents.ActionSet.Navigators.Items.NavigatorControlGroup
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents NavSynchronisation As PureComponents.ActionSet.Navigators.Items.NavigatorControlGroup
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents NavDatenbankzugriff As PureComponents.ActionSet.Navigators.Items.NavigatorControlGroup
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TVDatenbankzugriff As PureComponents.EntrySet.Lists.TreeView
    Friend WithEvents TVDatenbankzugriff_AS As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVWartung As PureComponents.EntrySet.Lists.TreeView
    Friend WithEvents lblFB_ASVerbindungsstatus As PureComponents.EntrySet.Controls.Label
    Friend WithEvents TVDatenbankzugriff_Mail As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVSync As PureComponents.EntrySet.Lists.TreeView
    Friend WithEvents TVSync_Adresse As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVSync_Adresse_DOWNLOAD As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVSync_Artikel As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVSync_Artikel_Wasserzeichen As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVSync_Artikel_Upload As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVSync_Artikel_Allgemein_Upload As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVSync_Artikel_Marktplatz_Upload As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVSync_Adresse_Allgemein As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVDatenbankzugriff_Automatik As PureComponents.EntrySet.Lists.Node
    Friend WithEvents PBoxCS As System.Windows.Forms.PictureBox
    Friend WithEvents TVReorg_FBSQL_byzo As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVReorg_Diagnose As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVSYNC_VORGANG As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVSYNC_VORGANG_VORGANG As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVSYNC_VORGANG_VORGANGPOSITION As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVSYNC_VORGANG_Allgemein As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVSYNC_VORGANG_SONDERARTNR As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVSYNC_VORGANG_VERSAND As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVReorg_FBsql_ASCF As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVReorg_Allgemein As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVReorg_PosKorrektur As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVReorg_OrderKorrektur As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVReorg_SondKorrektur As PureComponents.EntrySet.Lists.Node
    Friend WithEvents TVReorg_BPSpeedtest As PureComponents.EntrySet.Lists.Node
End Class
