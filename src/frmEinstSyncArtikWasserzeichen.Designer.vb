<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEinstSyncArtikWasserzeichen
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
        Me.PanelOben = New System.Windows.Forms.Panel()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.chkWASSERZEICHEN_USE_TEXT = New PureComponents.EntrySet.Controls.CheckBox()
        Me.txtWASSERZEICHEN_TEXT = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblWASSERZEICHEN_TEXT = New PureComponents.EntrySet.Controls.Label()
        Me.ComboWASSERZEICHEN_TEXT_POSITION = New PureComponents.EntrySet.Controls.ComboBox()
        Me.lblWASSERZEICHEN_TEXT_POSITION = New PureComponents.EntrySet.Controls.Label()
        Me.ComboWASSERZEICHEN_TEXT_TRANSPARENCY = New PureComponents.EntrySet.Controls.ComboBox()
        Me.lblWASSERZEICHEN_TEXT_TRANSPARENCY = New PureComponents.EntrySet.Controls.Label()
        Me.txtWASSERZEICHEN_TEXT_SCHRIFT = New PureComponents.EntrySet.Controls.EditBox()
        Me.cmdSchrift = New PureComponents.EntrySet.Controls.Button()
        Me.txtWASSERZEICHEN_TEXT_FARBE = New PureComponents.EntrySet.Controls.EditBox()
        Me.cmdTextfarbe = New PureComponents.EntrySet.Controls.Button()
        Me.chkWASSERZEICHEN_USE_GRAPHIC = New PureComponents.EntrySet.Controls.CheckBox()
        Me.txtWASSERZEICHEN_GRAPHIC_DATEI = New PureComponents.EntrySet.Controls.EditBox()
        Me.cmdLogodatei = New PureComponents.EntrySet.Controls.Button()
        Me.ComboWASSERZEICHEN_GRAPHIC_POSITION = New PureComponents.EntrySet.Controls.ComboBox()
        Me.lblWASSERZEICHEN_GRAPHIC_POSITION = New PureComponents.EntrySet.Controls.Label()
        Me.nudWASSERZEICHEN_GRAPHIC_SCALE = New PureComponents.EntrySet.Controls.SpinEditBox()
        Me.lblWASSERZEICHEN_GRAPHIC_SCALE = New PureComponents.EntrySet.Controls.Label()
        Me.ComboWASSERZEICHEN_GRAPHIC_TRANSPARENCY = New PureComponents.EntrySet.Controls.ComboBox()
        Me.lblWASSERZEICHEN_GRAPHIC_TRANSPARENCY = New PureComponents.EntrySet.Controls.Label()
        Me.chkWASSERZEICHEN_GRAPHIC_AUTOTRANSPARENCY = New PureComponents.EntrySet.Controls.CheckBox()
        Me.txtWASSERZEICHEN_GRAPHIC_TRANSPARENCY_COLOR = New PureComponents.EntrySet.Controls.EditBox()
        Me.cmdTransparenzfarbe = New PureComponents.EntrySet.Controls.Button()
        Me.chkWASSERZEICHEN_GRAPHIC_CONVERT2GREY = New PureComponents.EntrySet.Controls.CheckBox()
        Me.PanelOben.SuspendLayout()
        CType(Me.txtWASSERZEICHEN_TEXT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWASSERZEICHEN_TEXT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboWASSERZEICHEN_TEXT_POSITION, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWASSERZEICHEN_TEXT_POSITION, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboWASSERZEICHEN_TEXT_TRANSPARENCY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWASSERZEICHEN_TEXT_TRANSPARENCY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWASSERZEICHEN_TEXT_SCHRIFT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdSchrift, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWASSERZEICHEN_TEXT_FARBE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdTextfarbe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWASSERZEICHEN_GRAPHIC_DATEI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdLogodatei, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboWASSERZEICHEN_GRAPHIC_POSITION, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWASSERZEICHEN_GRAPHIC_POSITION, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudWASSERZEICHEN_GRAPHIC_SCALE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWASSERZEICHEN_GRAPHIC_SCALE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboWASSERZEICHEN_GRAPHIC_TRANSPARENCY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWASSERZEICHEN_GRAPHIC_TRANSPARENCY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWASSERZEICHEN_GRAPHIC_TRANSPARENCY_COLOR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdTransparenzfarbe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(600, 41)
        Me.PanelOben.TabIndex = 0
        '
        'lblHeadline
        '
        Me.lblHeadline.AutoSize = True
        Me.lblHeadline.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(576, 16)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Wasserzeichen für die Artikelbilder, die in den Shop übertragen werden"
        '
        'chkWASSERZEICHEN_USE_TEXT
        '
        Me.chkWASSERZEICHEN_USE_TEXT.Location = New System.Drawing.Point(15, 50)
        Me.chkWASSERZEICHEN_USE_TEXT.Name = "chkWASSERZEICHEN_USE_TEXT"
        Me.chkWASSERZEICHEN_USE_TEXT.Size = New System.Drawing.Size(400, 20)
        Me.chkWASSERZEICHEN_USE_TEXT.TabIndex = 2
        Me.chkWASSERZEICHEN_USE_TEXT.Text = "Text als Wasserzeichen in die Artikelbilder einfügen"
        '
        'txtWASSERZEICHEN_TEXT
        '
        Me.txtWASSERZEICHEN_TEXT.Location = New System.Drawing.Point(15, 76)
        Me.txtWASSERZEICHEN_TEXT.Name = "txtWASSERZEICHEN_TEXT"
        Me.txtWASSERZEICHEN_TEXT.Size = New System.Drawing.Size(250, 20)
        Me.txtWASSERZEICHEN_TEXT.TabIndex = 3
        '
        'lblWASSERZEICHEN_TEXT
        '
        Me.lblWASSERZEICHEN_TEXT.BackColor = System.Drawing.Color.Transparent
        Me.lblWASSERZEICHEN_TEXT.ForeColor = System.Drawing.Color.Black
        Me.lblWASSERZEICHEN_TEXT.Location = New System.Drawing.Point(272, 76)
        Me.lblWASSERZEICHEN_TEXT.Name = "lblWASSERZEICHEN_TEXT"
        Me.lblWASSERZEICHEN_TEXT.Size = New System.Drawing.Size(300, 20)
        Me.lblWASSERZEICHEN_TEXT.TabIndex = 4
        Me.lblWASSERZEICHEN_TEXT.TabStop = False
        Me.lblWASSERZEICHEN_TEXT.Text = "Wasserzeichentext"
        '
        'ComboWASSERZEICHEN_TEXT_POSITION
        '
        Me.ComboWASSERZEICHEN_TEXT_POSITION.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.ComboWASSERZEICHEN_TEXT_POSITION.Location = New System.Drawing.Point(15, 102)
        Me.ComboWASSERZEICHEN_TEXT_POSITION.Name = "ComboWASSERZEICHEN_TEXT_POSITION"
        Me.ComboWASSERZEICHEN_TEXT_POSITION.Size = New System.Drawing.Size(70, 20)
        Me.ComboWASSERZEICHEN_TEXT_POSITION.TabIndex = 5
        '
        'lblWASSERZEICHEN_TEXT_POSITION
        '
        Me.lblWASSERZEICHEN_TEXT_POSITION.BackColor = System.Drawing.Color.Transparent
        Me.lblWASSERZEICHEN_TEXT_POSITION.ForeColor = System.Drawing.Color.Black
        Me.lblWASSERZEICHEN_TEXT_POSITION.Location = New System.Drawing.Point(92, 102)
        Me.lblWASSERZEICHEN_TEXT_POSITION.Name = "lblWASSERZEICHEN_TEXT_POSITION"
        Me.lblWASSERZEICHEN_TEXT_POSITION.Size = New System.Drawing.Size(480, 20)
        Me.lblWASSERZEICHEN_TEXT_POSITION.TabIndex = 6
        Me.lblWASSERZEICHEN_TEXT_POSITION.TabStop = False
        Me.lblWASSERZEICHEN_TEXT_POSITION.Text = "Position (1 links oben, 2 mitte oben, 3 rechts oben ... 5 zentriert ... 9 rechts unten)"
        '
        'ComboWASSERZEICHEN_TEXT_TRANSPARENCY
        '
        Me.ComboWASSERZEICHEN_TEXT_TRANSPARENCY.Items.AddRange(New Object() {"100%", "75%", "50%", "25%", "10%"})
        Me.ComboWASSERZEICHEN_TEXT_TRANSPARENCY.Location = New System.Drawing.Point(15, 128)
        Me.ComboWASSERZEICHEN_TEXT_TRANSPARENCY.Name = "ComboWASSERZEICHEN_TEXT_TRANSPARENCY"
        Me.ComboWASSERZEICHEN_TEXT_TRANSPARENCY.Size = New System.Drawing.Size(70, 20)
        Me.ComboWASSERZEICHEN_TEXT_TRANSPARENCY.TabIndex = 7
        '
        'lblWASSERZEICHEN_TEXT_TRANSPARENCY
        '
        Me.lblWASSERZEICHEN_TEXT_TRANSPARENCY.BackColor = System.Drawing.Color.Transparent
        Me.lblWASSERZEICHEN_TEXT_TRANSPARENCY.ForeColor = System.Drawing.Color.Black
        Me.lblWASSERZEICHEN_TEXT_TRANSPARENCY.Location = New System.Drawing.Point(92, 128)
        Me.lblWASSERZEICHEN_TEXT_TRANSPARENCY.Name = "lblWASSERZEICHEN_TEXT_TRANSPARENCY"
        Me.lblWASSERZEICHEN_TEXT_TRANSPARENCY.Size = New System.Drawing.Size(300, 20)
        Me.lblWASSERZEICHEN_TEXT_TRANSPARENCY.TabIndex = 8
        Me.lblWASSERZEICHEN_TEXT_TRANSPARENCY.TabStop = False
        Me.lblWASSERZEICHEN_TEXT_TRANSPARENCY.Text = "Deckkraft des Textes"
        '
        'txtWASSERZEICHEN_TEXT_SCHRIFT
        '
        Me.txtWASSERZEICHEN_TEXT_SCHRIFT.ReadOnly = True
        Me.txtWASSERZEICHEN_TEXT_SCHRIFT.Location = New System.Drawing.Point(15, 154)
        Me.txtWASSERZEICHEN_TEXT_SCHRIFT.Name = "txtWASSERZEICHEN_TEXT_SCHRIFT"
        Me.txtWASSERZEICHEN_TEXT_SCHRIFT.Size = New System.Drawing.Size(250, 20)
        Me.txtWASSERZEICHEN_TEXT_SCHRIFT.TabIndex = 9
        '
        'cmdSchrift
        '
        Me.cmdSchrift.Location = New System.Drawing.Point(272, 153)
        Me.cmdSchrift.Name = "cmdSchrift"
        Me.cmdSchrift.Size = New System.Drawing.Size(100, 22)
        Me.cmdSchrift.TabIndex = 10
        Me.cmdSchrift.Text = "Schrift..."
        '
        'txtWASSERZEICHEN_TEXT_FARBE
        '
        Me.txtWASSERZEICHEN_TEXT_FARBE.ReadOnly = True
        Me.txtWASSERZEICHEN_TEXT_FARBE.Location = New System.Drawing.Point(15, 180)
        Me.txtWASSERZEICHEN_TEXT_FARBE.Name = "txtWASSERZEICHEN_TEXT_FARBE"
        Me.txtWASSERZEICHEN_TEXT_FARBE.Size = New System.Drawing.Size(250, 20)
        Me.txtWASSERZEICHEN_TEXT_FARBE.TabIndex = 11
        '
        'cmdTextfarbe
        '
        Me.cmdTextfarbe.Location = New System.Drawing.Point(272, 179)
        Me.cmdTextfarbe.Name = "cmdTextfarbe"
        Me.cmdTextfarbe.Size = New System.Drawing.Size(100, 22)
        Me.cmdTextfarbe.TabIndex = 12
        Me.cmdTextfarbe.Text = "Textfarbe..."
        '
        'chkWASSERZEICHEN_USE_GRAPHIC
        '
        Me.chkWASSERZEICHEN_USE_GRAPHIC.Location = New System.Drawing.Point(15, 220)
        Me.chkWASSERZEICHEN_USE_GRAPHIC.Name = "chkWASSERZEICHEN_USE_GRAPHIC"
        Me.chkWASSERZEICHEN_USE_GRAPHIC.Size = New System.Drawing.Size(400, 20)
        Me.chkWASSERZEICHEN_USE_GRAPHIC.TabIndex = 13
        Me.chkWASSERZEICHEN_USE_GRAPHIC.Text = "Grafik (Logo) als Wasserzeichen in die Artikelbilder einfügen"
        '
        'txtWASSERZEICHEN_GRAPHIC_DATEI
        '
        Me.txtWASSERZEICHEN_GRAPHIC_DATEI.Location = New System.Drawing.Point(15, 246)
        Me.txtWASSERZEICHEN_GRAPHIC_DATEI.Name = "txtWASSERZEICHEN_GRAPHIC_DATEI"
        Me.txtWASSERZEICHEN_GRAPHIC_DATEI.Size = New System.Drawing.Size(250, 20)
        Me.txtWASSERZEICHEN_GRAPHIC_DATEI.TabIndex = 14
        '
        'cmdLogodatei
        '
        Me.cmdLogodatei.Location = New System.Drawing.Point(272, 245)
        Me.cmdLogodatei.Name = "cmdLogodatei"
        Me.cmdLogodatei.Size = New System.Drawing.Size(100, 22)
        Me.cmdLogodatei.TabIndex = 15
        Me.cmdLogodatei.Text = "Logodatei..."
        '
        'ComboWASSERZEICHEN_GRAPHIC_POSITION
        '
        Me.ComboWASSERZEICHEN_GRAPHIC_POSITION.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.ComboWASSERZEICHEN_GRAPHIC_POSITION.Location = New System.Drawing.Point(15, 272)
        Me.ComboWASSERZEICHEN_GRAPHIC_POSITION.Name = "ComboWASSERZEICHEN_GRAPHIC_POSITION"
        Me.ComboWASSERZEICHEN_GRAPHIC_POSITION.Size = New System.Drawing.Size(70, 20)
        Me.ComboWASSERZEICHEN_GRAPHIC_POSITION.TabIndex = 16
        '
        'lblWASSERZEICHEN_GRAPHIC_POSITION
        '
        Me.lblWASSERZEICHEN_GRAPHIC_POSITION.BackColor = System.Drawing.Color.Transparent
        Me.lblWASSERZEICHEN_GRAPHIC_POSITION.ForeColor = System.Drawing.Color.Black
        Me.lblWASSERZEICHEN_GRAPHIC_POSITION.Location = New System.Drawing.Point(92, 272)
        Me.lblWASSERZEICHEN_GRAPHIC_POSITION.Name = "lblWASSERZEICHEN_GRAPHIC_POSITION"
        Me.lblWASSERZEICHEN_GRAPHIC_POSITION.Size = New System.Drawing.Size(480, 20)
        Me.lblWASSERZEICHEN_GRAPHIC_POSITION.TabIndex = 17
        Me.lblWASSERZEICHEN_GRAPHIC_POSITION.TabStop = False
        Me.lblWASSERZEICHEN_GRAPHIC_POSITION.Text = "Position (1 links oben, 2 mitte oben, 3 rechts oben ... 5 zentriert ... 9 rechts unten)"
        '
        'nudWASSERZEICHEN_GRAPHIC_SCALE
        '
        Me.nudWASSERZEICHEN_GRAPHIC_SCALE.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.nudWASSERZEICHEN_GRAPHIC_SCALE.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudWASSERZEICHEN_GRAPHIC_SCALE.Value = New Decimal(New Integer() {25, 0, 0, 0})
        Me.nudWASSERZEICHEN_GRAPHIC_SCALE.Location = New System.Drawing.Point(15, 298)
        Me.nudWASSERZEICHEN_GRAPHIC_SCALE.Name = "nudWASSERZEICHEN_GRAPHIC_SCALE"
        Me.nudWASSERZEICHEN_GRAPHIC_SCALE.Size = New System.Drawing.Size(70, 20)
        Me.nudWASSERZEICHEN_GRAPHIC_SCALE.TabIndex = 18
        '
        'lblWASSERZEICHEN_GRAPHIC_SCALE
        '
        Me.lblWASSERZEICHEN_GRAPHIC_SCALE.BackColor = System.Drawing.Color.Transparent
        Me.lblWASSERZEICHEN_GRAPHIC_SCALE.ForeColor = System.Drawing.Color.Black
        Me.lblWASSERZEICHEN_GRAPHIC_SCALE.Location = New System.Drawing.Point(92, 298)
        Me.lblWASSERZEICHEN_GRAPHIC_SCALE.Name = "lblWASSERZEICHEN_GRAPHIC_SCALE"
        Me.lblWASSERZEICHEN_GRAPHIC_SCALE.Size = New System.Drawing.Size(300, 20)
        Me.lblWASSERZEICHEN_GRAPHIC_SCALE.TabIndex = 19
        Me.lblWASSERZEICHEN_GRAPHIC_SCALE.TabStop = False
        Me.lblWASSERZEICHEN_GRAPHIC_SCALE.Text = "Größe des Logos in % des Artikelbildes"
        '
        'ComboWASSERZEICHEN_GRAPHIC_TRANSPARENCY
        '
        Me.ComboWASSERZEICHEN_GRAPHIC_TRANSPARENCY.Items.AddRange(New Object() {"100%", "75%", "50%", "25%", "10%"})
        Me.ComboWASSERZEICHEN_GRAPHIC_TRANSPARENCY.Location = New System.Drawing.Point(15, 324)
        Me.ComboWASSERZEICHEN_GRAPHIC_TRANSPARENCY.Name = "ComboWASSERZEICHEN_GRAPHIC_TRANSPARENCY"
        Me.ComboWASSERZEICHEN_GRAPHIC_TRANSPARENCY.Size = New System.Drawing.Size(70, 20)
        Me.ComboWASSERZEICHEN_GRAPHIC_TRANSPARENCY.TabIndex = 20
        '
        'lblWASSERZEICHEN_GRAPHIC_TRANSPARENCY
        '
        Me.lblWASSERZEICHEN_GRAPHIC_TRANSPARENCY.BackColor = System.Drawing.Color.Transparent
        Me.lblWASSERZEICHEN_GRAPHIC_TRANSPARENCY.ForeColor = System.Drawing.Color.Black
        Me.lblWASSERZEICHEN_GRAPHIC_TRANSPARENCY.Location = New System.Drawing.Point(92, 324)
        Me.lblWASSERZEICHEN_GRAPHIC_TRANSPARENCY.Name = "lblWASSERZEICHEN_GRAPHIC_TRANSPARENCY"
        Me.lblWASSERZEICHEN_GRAPHIC_TRANSPARENCY.Size = New System.Drawing.Size(300, 20)
        Me.lblWASSERZEICHEN_GRAPHIC_TRANSPARENCY.TabIndex = 21
        Me.lblWASSERZEICHEN_GRAPHIC_TRANSPARENCY.TabStop = False
        Me.lblWASSERZEICHEN_GRAPHIC_TRANSPARENCY.Text = "Deckkraft des Logos"
        '
        'chkWASSERZEICHEN_GRAPHIC_AUTOTRANSPARENCY
        '
        Me.chkWASSERZEICHEN_GRAPHIC_AUTOTRANSPARENCY.Location = New System.Drawing.Point(15, 350)
        Me.chkWASSERZEICHEN_GRAPHIC_AUTOTRANSPARENCY.Name = "chkWASSERZEICHEN_GRAPHIC_AUTOTRANSPARENCY"
        Me.chkWASSERZEICHEN_GRAPHIC_AUTOTRANSPARENCY.Size = New System.Drawing.Size(450, 20)
        Me.chkWASSERZEICHEN_GRAPHIC_AUTOTRANSPARENCY.TabIndex = 22
        Me.chkWASSERZEICHEN_GRAPHIC_AUTOTRANSPARENCY.Text = "Hintergrundfarbe des Logos automatisch durchsichtig machen"
        '
        'txtWASSERZEICHEN_GRAPHIC_TRANSPARENCY_COLOR
        '
        Me.txtWASSERZEICHEN_GRAPHIC_TRANSPARENCY_COLOR.ReadOnly = True
        Me.txtWASSERZEICHEN_GRAPHIC_TRANSPARENCY_COLOR.Location = New System.Drawing.Point(15, 376)
        Me.txtWASSERZEICHEN_GRAPHIC_TRANSPARENCY_COLOR.Name = "txtWASSERZEICHEN_GRAPHIC_TRANSPARENCY_COLOR"
        Me.txtWASSERZEICHEN_GRAPHIC_TRANSPARENCY_COLOR.Size = New System.Drawing.Size(250, 20)
        Me.txtWASSERZEICHEN_GRAPHIC_TRANSPARENCY_COLOR.TabIndex = 23
        '
        'cmdTransparenzfarbe
        '
        Me.cmdTransparenzfarbe.Location = New System.Drawing.Point(272, 375)
        Me.cmdTransparenzfarbe.Name = "cmdTransparenzfarbe"
        Me.cmdTransparenzfarbe.Size = New System.Drawing.Size(180, 22)
        Me.cmdTransparenzfarbe.TabIndex = 24
        Me.cmdTransparenzfarbe.Text = "Durchsichtige Farbe..."
        '
        'chkWASSERZEICHEN_GRAPHIC_CONVERT2GREY
        '
        Me.chkWASSERZEICHEN_GRAPHIC_CONVERT2GREY.Location = New System.Drawing.Point(15, 402)
        Me.chkWASSERZEICHEN_GRAPHIC_CONVERT2GREY.Name = "chkWASSERZEICHEN_GRAPHIC_CONVERT2GREY"
        Me.chkWASSERZEICHEN_GRAPHIC_CONVERT2GREY.Size = New System.Drawing.Size(450, 20)
        Me.chkWASSERZEICHEN_GRAPHIC_CONVERT2GREY.TabIndex = 25
        Me.chkWASSERZEICHEN_GRAPHIC_CONVERT2GREY.Text = "Logo in Graustufen einfügen"
        '
        'frmEinstSyncArtikWasserzeichen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(600, 440)
        Me.Controls.Add(Me.chkWASSERZEICHEN_GRAPHIC_CONVERT2GREY)
        Me.Controls.Add(Me.cmdTransparenzfarbe)
        Me.Controls.Add(Me.txtWASSERZEICHEN_GRAPHIC_TRANSPARENCY_COLOR)
        Me.Controls.Add(Me.chkWASSERZEICHEN_GRAPHIC_AUTOTRANSPARENCY)
        Me.Controls.Add(Me.lblWASSERZEICHEN_GRAPHIC_TRANSPARENCY)
        Me.Controls.Add(Me.ComboWASSERZEICHEN_GRAPHIC_TRANSPARENCY)
        Me.Controls.Add(Me.lblWASSERZEICHEN_GRAPHIC_SCALE)
        Me.Controls.Add(Me.nudWASSERZEICHEN_GRAPHIC_SCALE)
        Me.Controls.Add(Me.lblWASSERZEICHEN_GRAPHIC_POSITION)
        Me.Controls.Add(Me.ComboWASSERZEICHEN_GRAPHIC_POSITION)
        Me.Controls.Add(Me.cmdLogodatei)
        Me.Controls.Add(Me.txtWASSERZEICHEN_GRAPHIC_DATEI)
        Me.Controls.Add(Me.chkWASSERZEICHEN_USE_GRAPHIC)
        Me.Controls.Add(Me.cmdTextfarbe)
        Me.Controls.Add(Me.txtWASSERZEICHEN_TEXT_FARBE)
        Me.Controls.Add(Me.cmdSchrift)
        Me.Controls.Add(Me.txtWASSERZEICHEN_TEXT_SCHRIFT)
        Me.Controls.Add(Me.lblWASSERZEICHEN_TEXT_TRANSPARENCY)
        Me.Controls.Add(Me.ComboWASSERZEICHEN_TEXT_TRANSPARENCY)
        Me.Controls.Add(Me.lblWASSERZEICHEN_TEXT_POSITION)
        Me.Controls.Add(Me.ComboWASSERZEICHEN_TEXT_POSITION)
        Me.Controls.Add(Me.lblWASSERZEICHEN_TEXT)
        Me.Controls.Add(Me.txtWASSERZEICHEN_TEXT)
        Me.Controls.Add(Me.chkWASSERZEICHEN_USE_TEXT)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "frmEinstSyncArtikWasserzeichen"
        Me.Text = "frmEinstSyncArtikWasserzeichen"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.txtWASSERZEICHEN_TEXT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWASSERZEICHEN_TEXT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboWASSERZEICHEN_TEXT_POSITION, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWASSERZEICHEN_TEXT_POSITION, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboWASSERZEICHEN_TEXT_TRANSPARENCY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWASSERZEICHEN_TEXT_TRANSPARENCY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWASSERZEICHEN_TEXT_SCHRIFT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdSchrift, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWASSERZEICHEN_TEXT_FARBE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdTextfarbe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWASSERZEICHEN_GRAPHIC_DATEI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdLogodatei, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboWASSERZEICHEN_GRAPHIC_POSITION, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWASSERZEICHEN_GRAPHIC_POSITION, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudWASSERZEICHEN_GRAPHIC_SCALE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWASSERZEICHEN_GRAPHIC_SCALE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboWASSERZEICHEN_GRAPHIC_TRANSPARENCY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWASSERZEICHEN_GRAPHIC_TRANSPARENCY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWASSERZEICHEN_GRAPHIC_TRANSPARENCY_COLOR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdTransparenzfarbe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
    Friend WithEvents chkWASSERZEICHEN_USE_TEXT As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents txtWASSERZEICHEN_TEXT As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblWASSERZEICHEN_TEXT As PureComponents.EntrySet.Controls.Label
    Friend WithEvents ComboWASSERZEICHEN_TEXT_POSITION As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents lblWASSERZEICHEN_TEXT_POSITION As PureComponents.EntrySet.Controls.Label
    Friend WithEvents ComboWASSERZEICHEN_TEXT_TRANSPARENCY As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents lblWASSERZEICHEN_TEXT_TRANSPARENCY As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtWASSERZEICHEN_TEXT_SCHRIFT As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents cmdSchrift As PureComponents.EntrySet.Controls.Button
    Friend WithEvents txtWASSERZEICHEN_TEXT_FARBE As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents cmdTextfarbe As PureComponents.EntrySet.Controls.Button
    Friend WithEvents chkWASSERZEICHEN_USE_GRAPHIC As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents txtWASSERZEICHEN_GRAPHIC_DATEI As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents cmdLogodatei As PureComponents.EntrySet.Controls.Button
    Friend WithEvents ComboWASSERZEICHEN_GRAPHIC_POSITION As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents lblWASSERZEICHEN_GRAPHIC_POSITION As PureComponents.EntrySet.Controls.Label
    Friend WithEvents nudWASSERZEICHEN_GRAPHIC_SCALE As PureComponents.EntrySet.Controls.SpinEditBox
    Friend WithEvents lblWASSERZEICHEN_GRAPHIC_SCALE As PureComponents.EntrySet.Controls.Label
    Friend WithEvents ComboWASSERZEICHEN_GRAPHIC_TRANSPARENCY As PureComponents.EntrySet.Controls.ComboBox
    Friend WithEvents lblWASSERZEICHEN_GRAPHIC_TRANSPARENCY As PureComponents.EntrySet.Controls.Label
    Friend WithEvents chkWASSERZEICHEN_GRAPHIC_AUTOTRANSPARENCY As PureComponents.EntrySet.Controls.CheckBox
    Friend WithEvents txtWASSERZEICHEN_GRAPHIC_TRANSPARENCY_COLOR As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents cmdTransparenzfarbe As PureComponents.EntrySet.Controls.Button
    Friend WithEvents chkWASSERZEICHEN_GRAPHIC_CONVERT2GREY As PureComponents.EntrySet.Controls.CheckBox
End Class
