<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEinstSyncVorgangSonderArtNr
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
        Me.lblHinweis = New PureComponents.EntrySet.Controls.Label()
        Me.lblSpalteArtNr = New PureComponents.EntrySet.Controls.Label()
        Me.lblSpalteMenge = New PureComponents.EntrySet.Controls.Label()
        Me.lblSpaltePreis = New PureComponents.EntrySet.Controls.Label()
        Me.lblSonderArtNr1 = New PureComponents.EntrySet.Controls.Label()
        Me.txtSONDERARTNR1 = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtSONDERARTMENGE1 = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtSONDERARTPREIS1 = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblSonderArtNr2 = New PureComponents.EntrySet.Controls.Label()
        Me.txtSONDERARTNR2 = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtSONDERARTMENGE2 = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtSONDERARTPREIS2 = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblSonderArtNr3 = New PureComponents.EntrySet.Controls.Label()
        Me.txtSONDERARTNR3 = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtSONDERARTMENGE3 = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtSONDERARTPREIS3 = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblSonderArtNr4 = New PureComponents.EntrySet.Controls.Label()
        Me.txtSONDERARTNR4 = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtSONDERARTMENGE4 = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtSONDERARTPREIS4 = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblSonderArtNr5 = New PureComponents.EntrySet.Controls.Label()
        Me.txtSONDERARTNR5 = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtSONDERARTMENGE5 = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtSONDERARTPREIS5 = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblSonderArtNr6 = New PureComponents.EntrySet.Controls.Label()
        Me.txtSONDERARTNR6 = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtSONDERARTMENGE6 = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtSONDERARTPREIS6 = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblSonderArtNr7 = New PureComponents.EntrySet.Controls.Label()
        Me.txtSONDERARTNR7 = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtSONDERARTMENGE7 = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtSONDERARTPREIS7 = New PureComponents.EntrySet.Controls.EditBox()
        Me.lblSonderArtNr8 = New PureComponents.EntrySet.Controls.Label()
        Me.txtSONDERARTNR8 = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtSONDERARTMENGE8 = New PureComponents.EntrySet.Controls.EditBox()
        Me.txtSONDERARTPREIS8 = New PureComponents.EntrySet.Controls.EditBox()
        Me.PanelOben.SuspendLayout()
        CType(Me.lblHinweis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSpalteArtNr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSpalteMenge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSpaltePreis, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSonderArtNr1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTNR1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTMENGE1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTPREIS1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSonderArtNr2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTNR2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTMENGE2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTPREIS2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSonderArtNr3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTNR3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTMENGE3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTPREIS3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSonderArtNr4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTNR4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTMENGE4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTPREIS4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSonderArtNr5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTNR5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTMENGE5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTPREIS5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSonderArtNr6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTNR6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTMENGE6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTPREIS6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSonderArtNr7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTNR7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTMENGE7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTPREIS7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSonderArtNr8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTNR8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTMENGE8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSONDERARTPREIS8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOben
        '
        Me.PanelOben.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelOben.Controls.Add(Me.lblHeadline)
        Me.PanelOben.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelOben.Location = New System.Drawing.Point(0, 0)
        Me.PanelOben.Name = "PanelOben"
        Me.PanelOben.Size = New System.Drawing.Size(690, 41)
        Me.PanelOben.TabIndex = 0
        '
        'lblHeadline
        '
        Me.lblHeadline.AutoSize = True
        Me.lblHeadline.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblHeadline.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeadline.Location = New System.Drawing.Point(12, 9)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(666, 16)
        Me.lblHeadline.TabIndex = 1
        Me.lblHeadline.Text = "Sonderartikelnummern, die jeder Bestellung zusätzlich hinzugefügt werden"
        '
        'lblHinweis
        '
        Me.lblHinweis.BackColor = System.Drawing.Color.Transparent
        Me.lblHinweis.ForeColor = System.Drawing.Color.Black
        Me.lblHinweis.Location = New System.Drawing.Point(15, 47)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(660, 44)
        Me.lblHinweis.TabIndex = 2
        Me.lblHinweis.TabStop = False
        Me.lblHinweis.Text = "Je Sonderartikelnummer eine Formel für Artikelnummer, Menge und Preis (Felder der Bestellung: APORDERS_..., ADDRESS_..._RE / _LI, EBAYUSER_...). Eine leere Artikelnummer schaltet die Zeile ab; Menge und Preis müssen gefüllt sein."
        '
        'lblSpalteArtNr
        '
        Me.lblSpalteArtNr.BackColor = System.Drawing.Color.Transparent
        Me.lblSpalteArtNr.ForeColor = System.Drawing.Color.Black
        Me.lblSpalteArtNr.Location = New System.Drawing.Point(40, 95)
        Me.lblSpalteArtNr.Name = "lblSpalteArtNr"
        Me.lblSpalteArtNr.Size = New System.Drawing.Size(250, 18)
        Me.lblSpalteArtNr.TabIndex = 3
        Me.lblSpalteArtNr.TabStop = False
        Me.lblSpalteArtNr.Text = "Artikelnummer (Formel)"
        '
        'lblSpalteMenge
        '
        Me.lblSpalteMenge.BackColor = System.Drawing.Color.Transparent
        Me.lblSpalteMenge.ForeColor = System.Drawing.Color.Black
        Me.lblSpalteMenge.Location = New System.Drawing.Point(297, 95)
        Me.lblSpalteMenge.Name = "lblSpalteMenge"
        Me.lblSpalteMenge.Size = New System.Drawing.Size(180, 18)
        Me.lblSpalteMenge.TabIndex = 4
        Me.lblSpalteMenge.TabStop = False
        Me.lblSpalteMenge.Text = "Menge (Formel)"
        '
        'lblSpaltePreis
        '
        Me.lblSpaltePreis.BackColor = System.Drawing.Color.Transparent
        Me.lblSpaltePreis.ForeColor = System.Drawing.Color.Black
        Me.lblSpaltePreis.Location = New System.Drawing.Point(484, 95)
        Me.lblSpaltePreis.Name = "lblSpaltePreis"
        Me.lblSpaltePreis.Size = New System.Drawing.Size(180, 18)
        Me.lblSpaltePreis.TabIndex = 5
        Me.lblSpaltePreis.TabStop = False
        Me.lblSpaltePreis.Text = "Preis (Formel)"
        '
        'lblSonderArtNr1
        '
        Me.lblSonderArtNr1.BackColor = System.Drawing.Color.Transparent
        Me.lblSonderArtNr1.ForeColor = System.Drawing.Color.Black
        Me.lblSonderArtNr1.Location = New System.Drawing.Point(15, 121)
        Me.lblSonderArtNr1.Name = "lblSonderArtNr1"
        Me.lblSonderArtNr1.Size = New System.Drawing.Size(22, 20)
        Me.lblSonderArtNr1.TabIndex = 6
        Me.lblSonderArtNr1.TabStop = False
        Me.lblSonderArtNr1.Text = "1"
        '
        'txtSONDERARTNR1
        '
        Me.txtSONDERARTNR1.Location = New System.Drawing.Point(40, 121)
        Me.txtSONDERARTNR1.Name = "txtSONDERARTNR1"
        Me.txtSONDERARTNR1.Size = New System.Drawing.Size(250, 20)
        Me.txtSONDERARTNR1.TabIndex = 7
        '
        'txtSONDERARTMENGE1
        '
        Me.txtSONDERARTMENGE1.Location = New System.Drawing.Point(297, 121)
        Me.txtSONDERARTMENGE1.Name = "txtSONDERARTMENGE1"
        Me.txtSONDERARTMENGE1.Size = New System.Drawing.Size(180, 20)
        Me.txtSONDERARTMENGE1.TabIndex = 8
        '
        'txtSONDERARTPREIS1
        '
        Me.txtSONDERARTPREIS1.Location = New System.Drawing.Point(484, 121)
        Me.txtSONDERARTPREIS1.Name = "txtSONDERARTPREIS1"
        Me.txtSONDERARTPREIS1.Size = New System.Drawing.Size(180, 20)
        Me.txtSONDERARTPREIS1.TabIndex = 9
        '
        'lblSonderArtNr2
        '
        Me.lblSonderArtNr2.BackColor = System.Drawing.Color.Transparent
        Me.lblSonderArtNr2.ForeColor = System.Drawing.Color.Black
        Me.lblSonderArtNr2.Location = New System.Drawing.Point(15, 147)
        Me.lblSonderArtNr2.Name = "lblSonderArtNr2"
        Me.lblSonderArtNr2.Size = New System.Drawing.Size(22, 20)
        Me.lblSonderArtNr2.TabIndex = 10
        Me.lblSonderArtNr2.TabStop = False
        Me.lblSonderArtNr2.Text = "2"
        '
        'txtSONDERARTNR2
        '
        Me.txtSONDERARTNR2.Location = New System.Drawing.Point(40, 147)
        Me.txtSONDERARTNR2.Name = "txtSONDERARTNR2"
        Me.txtSONDERARTNR2.Size = New System.Drawing.Size(250, 20)
        Me.txtSONDERARTNR2.TabIndex = 11
        '
        'txtSONDERARTMENGE2
        '
        Me.txtSONDERARTMENGE2.Location = New System.Drawing.Point(297, 147)
        Me.txtSONDERARTMENGE2.Name = "txtSONDERARTMENGE2"
        Me.txtSONDERARTMENGE2.Size = New System.Drawing.Size(180, 20)
        Me.txtSONDERARTMENGE2.TabIndex = 12
        '
        'txtSONDERARTPREIS2
        '
        Me.txtSONDERARTPREIS2.Location = New System.Drawing.Point(484, 147)
        Me.txtSONDERARTPREIS2.Name = "txtSONDERARTPREIS2"
        Me.txtSONDERARTPREIS2.Size = New System.Drawing.Size(180, 20)
        Me.txtSONDERARTPREIS2.TabIndex = 13
        '
        'lblSonderArtNr3
        '
        Me.lblSonderArtNr3.BackColor = System.Drawing.Color.Transparent
        Me.lblSonderArtNr3.ForeColor = System.Drawing.Color.Black
        Me.lblSonderArtNr3.Location = New System.Drawing.Point(15, 173)
        Me.lblSonderArtNr3.Name = "lblSonderArtNr3"
        Me.lblSonderArtNr3.Size = New System.Drawing.Size(22, 20)
        Me.lblSonderArtNr3.TabIndex = 14
        Me.lblSonderArtNr3.TabStop = False
        Me.lblSonderArtNr3.Text = "3"
        '
        'txtSONDERARTNR3
        '
        Me.txtSONDERARTNR3.Location = New System.Drawing.Point(40, 173)
        Me.txtSONDERARTNR3.Name = "txtSONDERARTNR3"
        Me.txtSONDERARTNR3.Size = New System.Drawing.Size(250, 20)
        Me.txtSONDERARTNR3.TabIndex = 15
        '
        'txtSONDERARTMENGE3
        '
        Me.txtSONDERARTMENGE3.Location = New System.Drawing.Point(297, 173)
        Me.txtSONDERARTMENGE3.Name = "txtSONDERARTMENGE3"
        Me.txtSONDERARTMENGE3.Size = New System.Drawing.Size(180, 20)
        Me.txtSONDERARTMENGE3.TabIndex = 16
        '
        'txtSONDERARTPREIS3
        '
        Me.txtSONDERARTPREIS3.Location = New System.Drawing.Point(484, 173)
        Me.txtSONDERARTPREIS3.Name = "txtSONDERARTPREIS3"
        Me.txtSONDERARTPREIS3.Size = New System.Drawing.Size(180, 20)
        Me.txtSONDERARTPREIS3.TabIndex = 17
        '
        'lblSonderArtNr4
        '
        Me.lblSonderArtNr4.BackColor = System.Drawing.Color.Transparent
        Me.lblSonderArtNr4.ForeColor = System.Drawing.Color.Black
        Me.lblSonderArtNr4.Location = New System.Drawing.Point(15, 199)
        Me.lblSonderArtNr4.Name = "lblSonderArtNr4"
        Me.lblSonderArtNr4.Size = New System.Drawing.Size(22, 20)
        Me.lblSonderArtNr4.TabIndex = 18
        Me.lblSonderArtNr4.TabStop = False
        Me.lblSonderArtNr4.Text = "4"
        '
        'txtSONDERARTNR4
        '
        Me.txtSONDERARTNR4.Location = New System.Drawing.Point(40, 199)
        Me.txtSONDERARTNR4.Name = "txtSONDERARTNR4"
        Me.txtSONDERARTNR4.Size = New System.Drawing.Size(250, 20)
        Me.txtSONDERARTNR4.TabIndex = 19
        '
        'txtSONDERARTMENGE4
        '
        Me.txtSONDERARTMENGE4.Location = New System.Drawing.Point(297, 199)
        Me.txtSONDERARTMENGE4.Name = "txtSONDERARTMENGE4"
        Me.txtSONDERARTMENGE4.Size = New System.Drawing.Size(180, 20)
        Me.txtSONDERARTMENGE4.TabIndex = 20
        '
        'txtSONDERARTPREIS4
        '
        Me.txtSONDERARTPREIS4.Location = New System.Drawing.Point(484, 199)
        Me.txtSONDERARTPREIS4.Name = "txtSONDERARTPREIS4"
        Me.txtSONDERARTPREIS4.Size = New System.Drawing.Size(180, 20)
        Me.txtSONDERARTPREIS4.TabIndex = 21
        '
        'lblSonderArtNr5
        '
        Me.lblSonderArtNr5.BackColor = System.Drawing.Color.Transparent
        Me.lblSonderArtNr5.ForeColor = System.Drawing.Color.Black
        Me.lblSonderArtNr5.Location = New System.Drawing.Point(15, 225)
        Me.lblSonderArtNr5.Name = "lblSonderArtNr5"
        Me.lblSonderArtNr5.Size = New System.Drawing.Size(22, 20)
        Me.lblSonderArtNr5.TabIndex = 22
        Me.lblSonderArtNr5.TabStop = False
        Me.lblSonderArtNr5.Text = "5"
        '
        'txtSONDERARTNR5
        '
        Me.txtSONDERARTNR5.Location = New System.Drawing.Point(40, 225)
        Me.txtSONDERARTNR5.Name = "txtSONDERARTNR5"
        Me.txtSONDERARTNR5.Size = New System.Drawing.Size(250, 20)
        Me.txtSONDERARTNR5.TabIndex = 23
        '
        'txtSONDERARTMENGE5
        '
        Me.txtSONDERARTMENGE5.Location = New System.Drawing.Point(297, 225)
        Me.txtSONDERARTMENGE5.Name = "txtSONDERARTMENGE5"
        Me.txtSONDERARTMENGE5.Size = New System.Drawing.Size(180, 20)
        Me.txtSONDERARTMENGE5.TabIndex = 24
        '
        'txtSONDERARTPREIS5
        '
        Me.txtSONDERARTPREIS5.Location = New System.Drawing.Point(484, 225)
        Me.txtSONDERARTPREIS5.Name = "txtSONDERARTPREIS5"
        Me.txtSONDERARTPREIS5.Size = New System.Drawing.Size(180, 20)
        Me.txtSONDERARTPREIS5.TabIndex = 25
        '
        'lblSonderArtNr6
        '
        Me.lblSonderArtNr6.BackColor = System.Drawing.Color.Transparent
        Me.lblSonderArtNr6.ForeColor = System.Drawing.Color.Black
        Me.lblSonderArtNr6.Location = New System.Drawing.Point(15, 251)
        Me.lblSonderArtNr6.Name = "lblSonderArtNr6"
        Me.lblSonderArtNr6.Size = New System.Drawing.Size(22, 20)
        Me.lblSonderArtNr6.TabIndex = 26
        Me.lblSonderArtNr6.TabStop = False
        Me.lblSonderArtNr6.Text = "6"
        '
        'txtSONDERARTNR6
        '
        Me.txtSONDERARTNR6.Location = New System.Drawing.Point(40, 251)
        Me.txtSONDERARTNR6.Name = "txtSONDERARTNR6"
        Me.txtSONDERARTNR6.Size = New System.Drawing.Size(250, 20)
        Me.txtSONDERARTNR6.TabIndex = 27
        '
        'txtSONDERARTMENGE6
        '
        Me.txtSONDERARTMENGE6.Location = New System.Drawing.Point(297, 251)
        Me.txtSONDERARTMENGE6.Name = "txtSONDERARTMENGE6"
        Me.txtSONDERARTMENGE6.Size = New System.Drawing.Size(180, 20)
        Me.txtSONDERARTMENGE6.TabIndex = 28
        '
        'txtSONDERARTPREIS6
        '
        Me.txtSONDERARTPREIS6.Location = New System.Drawing.Point(484, 251)
        Me.txtSONDERARTPREIS6.Name = "txtSONDERARTPREIS6"
        Me.txtSONDERARTPREIS6.Size = New System.Drawing.Size(180, 20)
        Me.txtSONDERARTPREIS6.TabIndex = 29
        '
        'lblSonderArtNr7
        '
        Me.lblSonderArtNr7.BackColor = System.Drawing.Color.Transparent
        Me.lblSonderArtNr7.ForeColor = System.Drawing.Color.Black
        Me.lblSonderArtNr7.Location = New System.Drawing.Point(15, 277)
        Me.lblSonderArtNr7.Name = "lblSonderArtNr7"
        Me.lblSonderArtNr7.Size = New System.Drawing.Size(22, 20)
        Me.lblSonderArtNr7.TabIndex = 30
        Me.lblSonderArtNr7.TabStop = False
        Me.lblSonderArtNr7.Text = "7"
        '
        'txtSONDERARTNR7
        '
        Me.txtSONDERARTNR7.Location = New System.Drawing.Point(40, 277)
        Me.txtSONDERARTNR7.Name = "txtSONDERARTNR7"
        Me.txtSONDERARTNR7.Size = New System.Drawing.Size(250, 20)
        Me.txtSONDERARTNR7.TabIndex = 31
        '
        'txtSONDERARTMENGE7
        '
        Me.txtSONDERARTMENGE7.Location = New System.Drawing.Point(297, 277)
        Me.txtSONDERARTMENGE7.Name = "txtSONDERARTMENGE7"
        Me.txtSONDERARTMENGE7.Size = New System.Drawing.Size(180, 20)
        Me.txtSONDERARTMENGE7.TabIndex = 32
        '
        'txtSONDERARTPREIS7
        '
        Me.txtSONDERARTPREIS7.Location = New System.Drawing.Point(484, 277)
        Me.txtSONDERARTPREIS7.Name = "txtSONDERARTPREIS7"
        Me.txtSONDERARTPREIS7.Size = New System.Drawing.Size(180, 20)
        Me.txtSONDERARTPREIS7.TabIndex = 33
        '
        'lblSonderArtNr8
        '
        Me.lblSonderArtNr8.BackColor = System.Drawing.Color.Transparent
        Me.lblSonderArtNr8.ForeColor = System.Drawing.Color.Black
        Me.lblSonderArtNr8.Location = New System.Drawing.Point(15, 303)
        Me.lblSonderArtNr8.Name = "lblSonderArtNr8"
        Me.lblSonderArtNr8.Size = New System.Drawing.Size(22, 20)
        Me.lblSonderArtNr8.TabIndex = 34
        Me.lblSonderArtNr8.TabStop = False
        Me.lblSonderArtNr8.Text = "8"
        '
        'txtSONDERARTNR8
        '
        Me.txtSONDERARTNR8.Location = New System.Drawing.Point(40, 303)
        Me.txtSONDERARTNR8.Name = "txtSONDERARTNR8"
        Me.txtSONDERARTNR8.Size = New System.Drawing.Size(250, 20)
        Me.txtSONDERARTNR8.TabIndex = 35
        '
        'txtSONDERARTMENGE8
        '
        Me.txtSONDERARTMENGE8.Location = New System.Drawing.Point(297, 303)
        Me.txtSONDERARTMENGE8.Name = "txtSONDERARTMENGE8"
        Me.txtSONDERARTMENGE8.Size = New System.Drawing.Size(180, 20)
        Me.txtSONDERARTMENGE8.TabIndex = 36
        '
        'txtSONDERARTPREIS8
        '
        Me.txtSONDERARTPREIS8.Location = New System.Drawing.Point(484, 303)
        Me.txtSONDERARTPREIS8.Name = "txtSONDERARTPREIS8"
        Me.txtSONDERARTPREIS8.Size = New System.Drawing.Size(180, 20)
        Me.txtSONDERARTPREIS8.TabIndex = 37
        '
        'frmEinstSyncVorgangSonderArtNr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(690, 340)
        Me.Controls.Add(Me.txtSONDERARTPREIS8)
        Me.Controls.Add(Me.txtSONDERARTMENGE8)
        Me.Controls.Add(Me.txtSONDERARTNR8)
        Me.Controls.Add(Me.lblSonderArtNr8)
        Me.Controls.Add(Me.txtSONDERARTPREIS7)
        Me.Controls.Add(Me.txtSONDERARTMENGE7)
        Me.Controls.Add(Me.txtSONDERARTNR7)
        Me.Controls.Add(Me.lblSonderArtNr7)
        Me.Controls.Add(Me.txtSONDERARTPREIS6)
        Me.Controls.Add(Me.txtSONDERARTMENGE6)
        Me.Controls.Add(Me.txtSONDERARTNR6)
        Me.Controls.Add(Me.lblSonderArtNr6)
        Me.Controls.Add(Me.txtSONDERARTPREIS5)
        Me.Controls.Add(Me.txtSONDERARTMENGE5)
        Me.Controls.Add(Me.txtSONDERARTNR5)
        Me.Controls.Add(Me.lblSonderArtNr5)
        Me.Controls.Add(Me.txtSONDERARTPREIS4)
        Me.Controls.Add(Me.txtSONDERARTMENGE4)
        Me.Controls.Add(Me.txtSONDERARTNR4)
        Me.Controls.Add(Me.lblSonderArtNr4)
        Me.Controls.Add(Me.txtSONDERARTPREIS3)
        Me.Controls.Add(Me.txtSONDERARTMENGE3)
        Me.Controls.Add(Me.txtSONDERARTNR3)
        Me.Controls.Add(Me.lblSonderArtNr3)
        Me.Controls.Add(Me.txtSONDERARTPREIS2)
        Me.Controls.Add(Me.txtSONDERARTMENGE2)
        Me.Controls.Add(Me.txtSONDERARTNR2)
        Me.Controls.Add(Me.lblSonderArtNr2)
        Me.Controls.Add(Me.txtSONDERARTPREIS1)
        Me.Controls.Add(Me.txtSONDERARTMENGE1)
        Me.Controls.Add(Me.txtSONDERARTNR1)
        Me.Controls.Add(Me.lblSonderArtNr1)
        Me.Controls.Add(Me.lblSpaltePreis)
        Me.Controls.Add(Me.lblSpalteMenge)
        Me.Controls.Add(Me.lblSpalteArtNr)
        Me.Controls.Add(Me.lblHinweis)
        Me.Controls.Add(Me.PanelOben)
        Me.Name = "frmEinstSyncVorgangSonderArtNr"
        Me.Text = "frmEinstSyncVorgangSonderArtNr"
        Me.PanelOben.ResumeLayout(False)
        Me.PanelOben.PerformLayout()
        CType(Me.lblHinweis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSpalteArtNr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSpalteMenge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSpaltePreis, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSonderArtNr1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTNR1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTMENGE1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTPREIS1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSonderArtNr2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTNR2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTMENGE2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTPREIS2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSonderArtNr3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTNR3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTMENGE3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTPREIS3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSonderArtNr4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTNR4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTMENGE4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTPREIS4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSonderArtNr5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTNR5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTMENGE5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTPREIS5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSonderArtNr6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTNR6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTMENGE6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTPREIS6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSonderArtNr7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTNR7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTMENGE7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTPREIS7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSonderArtNr8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTNR8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTMENGE8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSONDERARTPREIS8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents lblHeadline As System.Windows.Forms.Label
    Friend WithEvents lblHinweis As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblSpalteArtNr As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblSpalteMenge As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblSpaltePreis As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblSonderArtNr1 As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtSONDERARTNR1 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtSONDERARTMENGE1 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtSONDERARTPREIS1 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblSonderArtNr2 As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtSONDERARTNR2 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtSONDERARTMENGE2 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtSONDERARTPREIS2 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblSonderArtNr3 As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtSONDERARTNR3 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtSONDERARTMENGE3 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtSONDERARTPREIS3 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblSonderArtNr4 As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtSONDERARTNR4 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtSONDERARTMENGE4 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtSONDERARTPREIS4 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblSonderArtNr5 As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtSONDERARTNR5 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtSONDERARTMENGE5 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtSONDERARTPREIS5 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblSonderArtNr6 As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtSONDERARTNR6 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtSONDERARTMENGE6 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtSONDERARTPREIS6 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblSonderArtNr7 As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtSONDERARTNR7 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtSONDERARTMENGE7 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtSONDERARTPREIS7 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents lblSonderArtNr8 As PureComponents.EntrySet.Controls.Label
    Friend WithEvents txtSONDERARTNR8 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtSONDERARTMENGE8 As PureComponents.EntrySet.Controls.EditBox
    Friend WithEvents txtSONDERARTPREIS8 As PureComponents.EntrySet.Controls.EditBox
End Class
