<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDBSync
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim LabelStyle3 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim LabelStyle4 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim ButtonStyle1 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim ButtonStyle2 As PureComponents.EntrySet.Controls.ButtonStyle = New PureComponents.EntrySet.Controls.ButtonStyle()
        Dim LabelStyle5 As PureComponents.EntrySet.Controls.LabelStyle = New PureComponents.EntrySet.Controls.LabelStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDBSync))
        Me.checkLBTabellen = New System.Windows.Forms.CheckedListBox()
        Me.TimerAutoSchliessen = New System.Windows.Forms.Timer(Me.components)
        Me.lblUeberschrift = New PureComponents.EntrySet.Controls.Label()
        Me.lblAbarbeitung = New PureComponents.EntrySet.Controls.Label()
        Me.lblFortschritt = New PureComponents.EntrySet.Controls.Label()
        Me.lblFortschrittZeit = New PureComponents.EntrySet.Controls.Label()
        Me.cmdAbbruch = New PureComponents.EntrySet.Controls.Button()
        Me.cmdSchliessen = New PureComponents.EntrySet.Controls.Button()
        Me.lblAutoSchliessen = New PureComponents.EntrySet.Controls.Label()
        Me.PBarFortschritt = New PureComponents.EntrySet.Controls.SystemProgressBar()
        CType(Me.lblUeberschrift, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAbarbeitung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFortschritt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblFortschrittZeit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdAbbruch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdSchliessen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblAutoSchliessen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'checkLBTabellen
        '
        Me.checkLBTabellen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.checkLBTabellen.FormattingEnabled = True
        Me.checkLBTabellen.Location = New System.Drawing.Point(15, 70)
        Me.checkLBTabellen.Name = "checkLBTabellen"
        Me.checkLBTabellen.Size = New System.Drawing.Size(255, 229)
        Me.checkLBTabellen.Sorted = True
        Me.checkLBTabellen.TabIndex = 0
        Me.checkLBTabellen.ThreeDCheckBoxes = True
        '
        'TimerAutoSchliessen
        '
        Me.TimerAutoSchliessen.Interval = 1000
        '
        'lblUeberschrift
        '
        Me.lblUeberschrift.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUeberschrift.BackColor = System.Drawing.Color.Transparent
        Me.lblUeberschrift.ForeColor = System.Drawing.Color.Black
        Me.lblUeberschrift.Location = New System.Drawing.Point(15, 48)
        Me.lblUeberschrift.Name = "lblUeberschrift"
        Me.lblUeberschrift.Size = New System.Drawing.Size(593, 16)
        LabelStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUeberschrift.Style = LabelStyle1
        Me.lblUeberschrift.TabIndex = 9
        Me.lblUeberschrift.TabStop = False
        Me.lblUeberschrift.Text = "Beim ersten Start von ShopConnect am Tag werden die Datentabellen eingelesen."
        '
        'lblAbarbeitung
        '
        Me.lblAbarbeitung.BackColor = System.Drawing.Color.Transparent
        Me.lblAbarbeitung.ForeColor = System.Drawing.Color.Black
        Me.lblAbarbeitung.Location = New System.Drawing.Point(279, 70)
        Me.lblAbarbeitung.Name = "lblAbarbeitung"
        Me.lblAbarbeitung.Size = New System.Drawing.Size(320, 33)
        LabelStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAbarbeitung.Style = LabelStyle2
        Me.lblAbarbeitung.TabIndex = 10
        Me.lblAbarbeitung.TabStop = False
        Me.lblAbarbeitung.Text = "Abarbeitung"
        '
        'lblFortschritt
        '
        Me.lblFortschritt.BackColor = System.Drawing.Color.Transparent
        Me.lblFortschritt.ForeColor = System.Drawing.Color.Black
        Me.lblFortschritt.Location = New System.Drawing.Point(279, 136)
        Me.lblFortschritt.Name = "lblFortschritt"
        Me.lblFortschritt.Size = New System.Drawing.Size(320, 16)
        LabelStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFortschritt.Style = LabelStyle3
        Me.lblFortschritt.TabIndex = 11
        Me.lblFortschritt.TabStop = False
        Me.lblFortschritt.Text = "lblFortschritt"
        '
        'lblFortschrittZeit
        '
        Me.lblFortschrittZeit.BackColor = System.Drawing.Color.Transparent
        Me.lblFortschrittZeit.ForeColor = System.Drawing.Color.Black
        Me.lblFortschrittZeit.Location = New System.Drawing.Point(279, 158)
        Me.lblFortschrittZeit.Name = "lblFortschrittZeit"
        Me.lblFortschrittZeit.Size = New System.Drawing.Size(320, 20)
        LabelStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFortschrittZeit.Style = LabelStyle4
        Me.lblFortschrittZeit.TabIndex = 12
        Me.lblFortschrittZeit.TabStop = False
        Me.lblFortschrittZeit.Text = "lblFortschrittZeit"
        Me.lblFortschrittZeit.Visible = False
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAbbruch.Description = Nothing
        Me.cmdAbbruch.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAbbruch.Location = New System.Drawing.Point(288, 277)
        Me.cmdAbbruch.Name = "cmdAbbruch"
        Me.cmdAbbruch.Size = New System.Drawing.Size(64, 23)
        ButtonStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAbbruch.Style = ButtonStyle1
        Me.cmdAbbruch.TabIndex = 1
        Me.cmdAbbruch.Text = "Abbruch"
        Me.cmdAbbruch.Visible = False
        '
        'cmdSchliessen
        '
        Me.cmdSchliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSchliessen.Description = Nothing
        Me.cmdSchliessen.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdSchliessen.Location = New System.Drawing.Point(544, 277)
        Me.cmdSchliessen.Name = "cmdSchliessen"
        Me.cmdSchliessen.Size = New System.Drawing.Size(64, 23)
        ButtonStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSchliessen.Style = ButtonStyle2
        Me.cmdSchliessen.TabIndex = 2
        Me.cmdSchliessen.Text = "schliessen"
        '
        'lblAutoSchliessen
        '
        Me.lblAutoSchliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAutoSchliessen.BackColor = System.Drawing.Color.Transparent
        Me.lblAutoSchliessen.ForeColor = System.Drawing.Color.Black
        Me.lblAutoSchliessen.Location = New System.Drawing.Point(285, 280)
        Me.lblAutoSchliessen.Name = "lblAutoSchliessen"
        Me.lblAutoSchliessen.Size = New System.Drawing.Size(253, 17)
        LabelStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAutoSchliessen.Style = LabelStyle5
        Me.lblAutoSchliessen.TabIndex = 15
        Me.lblAutoSchliessen.TabStop = False
        Me.lblAutoSchliessen.Text = "Dieses Fenster schliesst sich in x Sekunden."
        Me.lblAutoSchliessen.Visible = False
        '
        'PBarFortschritt
        '
        Me.PBarFortschritt.BackColor = System.Drawing.Color.Transparent
        Me.PBarFortschritt.Location = New System.Drawing.Point(279, 112)
        Me.PBarFortschritt.Name = "PBarFortschritt"
        Me.PBarFortschritt.Size = New System.Drawing.Size(320, 18)
        Me.PBarFortschritt.TabIndex = 3
        Me.PBarFortschritt.Visible = False
        '
        'frmDBSync
        '
        Me.AcceptButton = Me.cmdSchliessen
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CancelButton = Me.cmdAbbruch
        Me.ClientSize = New System.Drawing.Size(617, 312)
        Me.Controls.Add(Me.PBarFortschritt)
        Me.Controls.Add(Me.cmdSchliessen)
        Me.Controls.Add(Me.cmdAbbruch)
        Me.Controls.Add(Me.lblFortschrittZeit)
        Me.Controls.Add(Me.lblFortschritt)
        Me.Controls.Add(Me.lblAbarbeitung)
        Me.Controls.Add(Me.lblUeberschrift)
        Me.Controls.Add(Me.checkLBTabellen)
        Me.Controls.Add(Me.lblAutoSchliessen)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmDBSync"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Tabellen einlesen"
        Me.TopMost = True
        CType(Me.lblUeberschrift, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAbarbeitung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFortschritt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblFortschrittZeit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdAbbruch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdSchliessen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblAutoSchliessen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents checkLBTabellen As System.Windows.Forms.CheckedListBox
    Friend WithEvents TimerAutoSchliessen As System.Windows.Forms.Timer
    Friend WithEvents lblUeberschrift As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdAbbruch As PureComponents.EntrySet.Controls.Button
    Friend WithEvents lblFortschrittZeit As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblFortschritt As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblAbarbeitung As PureComponents.EntrySet.Controls.Label
    Friend WithEvents PBarFortschritt As PureComponents.EntrySet.Controls.SystemProgressBar
    Friend WithEvents cmdSchliessen As PureComponents.EntrySet.Controls.Button
    Friend WithEvents lblAutoSchliessen As PureComponents.EntrySet.Controls.Label
End Class
