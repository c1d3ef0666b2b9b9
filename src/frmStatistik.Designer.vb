<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStatistik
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
        Me.lblKennzahlen = New System.Windows.Forms.Label
        Me.DGVStatistik = New System.Windows.Forms.DataGridView
        Me.lblArtikelJeTag = New System.Windows.Forms.Label
        Me.DGVArtikelJeTag = New System.Windows.Forms.DataGridView
        Me.cmdAktualisieren = New System.Windows.Forms.Button
        Me.cmdSchliessen = New System.Windows.Forms.Button
        CType(Me.DGVStatistik, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVArtikelJeTag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblKennzahlen
        '
        Me.lblKennzahlen.Location = New System.Drawing.Point(12, 9)
        Me.lblKennzahlen.Name = "lblKennzahlen"
        Me.lblKennzahlen.Size = New System.Drawing.Size(300, 18)
        Me.lblKennzahlen.TabIndex = 4
        Me.lblKennzahlen.Text = "Abgleich in Zahlen"
        '
        'DGVStatistik
        '
        Me.DGVStatistik.AllowUserToAddRows = False
        Me.DGVStatistik.AllowUserToDeleteRows = False
        Me.DGVStatistik.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DGVStatistik.BackgroundColor = System.Drawing.Color.White
        Me.DGVStatistik.Location = New System.Drawing.Point(12, 30)
        Me.DGVStatistik.Name = "DGVStatistik"
        Me.DGVStatistik.ReadOnly = True
        Me.DGVStatistik.RowHeadersVisible = False
        Me.DGVStatistik.Size = New System.Drawing.Size(300, 250)
        Me.DGVStatistik.TabIndex = 0
        '
        'lblArtikelJeTag
        '
        Me.lblArtikelJeTag.Location = New System.Drawing.Point(324, 9)
        Me.lblArtikelJeTag.Name = "lblArtikelJeTag"
        Me.lblArtikelJeTag.Size = New System.Drawing.Size(220, 18)
        Me.lblArtikelJeTag.TabIndex = 5
        Me.lblArtikelJeTag.Text = "Übertragene Artikel je Tag"
        '
        'DGVArtikelJeTag
        '
        Me.DGVArtikelJeTag.AllowUserToAddRows = False
        Me.DGVArtikelJeTag.AllowUserToDeleteRows = False
        Me.DGVArtikelJeTag.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DGVArtikelJeTag.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DGVArtikelJeTag.BackgroundColor = System.Drawing.Color.White
        Me.DGVArtikelJeTag.Location = New System.Drawing.Point(324, 30)
        Me.DGVArtikelJeTag.Name = "DGVArtikelJeTag"
        Me.DGVArtikelJeTag.ReadOnly = True
        Me.DGVArtikelJeTag.RowHeadersVisible = False
        Me.DGVArtikelJeTag.Size = New System.Drawing.Size(220, 250)
        Me.DGVArtikelJeTag.TabIndex = 1
        '
        'cmdAktualisieren
        '
        Me.cmdAktualisieren.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAktualisieren.Location = New System.Drawing.Point(12, 290)
        Me.cmdAktualisieren.Name = "cmdAktualisieren"
        Me.cmdAktualisieren.Size = New System.Drawing.Size(100, 23)
        Me.cmdAktualisieren.TabIndex = 2
        Me.cmdAktualisieren.Text = "Aktualisieren"
        '
        'cmdSchliessen
        '
        Me.cmdSchliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSchliessen.Location = New System.Drawing.Point(444, 290)
        Me.cmdSchliessen.Name = "cmdSchliessen"
        Me.cmdSchliessen.Size = New System.Drawing.Size(100, 23)
        Me.cmdSchliessen.TabIndex = 3
        Me.cmdSchliessen.Text = "Schließen"
        '
        'frmStatistik
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.CancelButton = Me.cmdSchliessen
        Me.ClientSize = New System.Drawing.Size(556, 325)
        Me.Controls.Add(Me.cmdSchliessen)
        Me.Controls.Add(Me.cmdAktualisieren)
        Me.Controls.Add(Me.DGVArtikelJeTag)
        Me.Controls.Add(Me.lblArtikelJeTag)
        Me.Controls.Add(Me.DGVStatistik)
        Me.Controls.Add(Me.lblKennzahlen)
        Me.MaximizeBox = False
        Me.Name = "frmStatistik"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Statistik"
        CType(Me.DGVStatistik, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVArtikelJeTag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblKennzahlen As System.Windows.Forms.Label
    Friend WithEvents DGVStatistik As System.Windows.Forms.DataGridView
    Friend WithEvents lblArtikelJeTag As System.Windows.Forms.Label
    Friend WithEvents DGVArtikelJeTag As System.Windows.Forms.DataGridView
    Friend WithEvents cmdAktualisieren As System.Windows.Forms.Button
    Friend WithEvents cmdSchliessen As System.Windows.Forms.Button
End Class
