<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDiagnose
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDiagnose))
        Me.cmdDeleteasarticles = New System.Windows.Forms.Button()
        Me.cmdDeleteDubletten = New System.Windows.Forms.Button()
        Me.cmdDeleteVorgang = New System.Windows.Forms.Button()
        Me.cmdDBSync = New System.Windows.Forms.Button()
        Me.cmdBPArtID_Delete = New System.Windows.Forms.Button()
        Me.cmdBPHstAdrID_Delete = New System.Windows.Forms.Button()
        Me.cmdDeleteManufacturers = New System.Windows.Forms.Button()
        Me.cmdDeleteAllRight = New System.Windows.Forms.Button()
        Me.lblHinweis = New System.Windows.Forms.Label()
        Me.cmdEXIT = New System.Windows.Forms.Button()
        Me.PBarFortschritt = New System.Windows.Forms.ProgressBar()
        Me.cmdAdressenLöschen = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmdDeleteasarticles
        '
        Me.cmdDeleteasarticles.Location = New System.Drawing.Point(237, 199)
        Me.cmdDeleteasarticles.Name = "cmdDeleteasarticles"
        Me.cmdDeleteasarticles.Size = New System.Drawing.Size(186, 36)
        Me.cmdDeleteasarticles.TabIndex = 0
        Me.cmdDeleteasarticles.Text = "Artikel im AS löschen"
        Me.cmdDeleteasarticles.UseVisualStyleBackColor = True
        '
        'cmdDeleteDubletten
        '
        Me.cmdDeleteDubletten.Location = New System.Drawing.Point(15, 199)
        Me.cmdDeleteDubletten.Name = "cmdDeleteDubletten"
        Me.cmdDeleteDubletten.Size = New System.Drawing.Size(154, 32)
        Me.cmdDeleteDubletten.TabIndex = 2
        Me.cmdDeleteDubletten.Text = "Dubletten löschen"
        Me.cmdDeleteDubletten.UseVisualStyleBackColor = True
        '
        'cmdDeleteVorgang
        '
        Me.cmdDeleteVorgang.Location = New System.Drawing.Point(15, 260)
        Me.cmdDeleteVorgang.Name = "cmdDeleteVorgang"
        Me.cmdDeleteVorgang.Size = New System.Drawing.Size(154, 36)
        Me.cmdDeleteVorgang.TabIndex = 3
        Me.cmdDeleteVorgang.Text = "Vorgang löschen"
        Me.cmdDeleteVorgang.UseVisualStyleBackColor = True
        '
        'cmdDBSync
        '
        Me.cmdDBSync.Location = New System.Drawing.Point(124, 115)
        Me.cmdDBSync.Name = "cmdDBSync"
        Me.cmdDBSync.Size = New System.Drawing.Size(184, 31)
        Me.cmdDBSync.TabIndex = 4
        Me.cmdDBSync.Text = "DBSync neu machen"
        Me.cmdDBSync.UseVisualStyleBackColor = True
        '
        'cmdBPArtID_Delete
        '
        Me.cmdBPArtID_Delete.Location = New System.Drawing.Point(237, 401)
        Me.cmdBPArtID_Delete.Name = "cmdBPArtID_Delete"
        Me.cmdBPArtID_Delete.Size = New System.Drawing.Size(187, 33)
        Me.cmdBPArtID_Delete.TabIndex = 6
        Me.cmdBPArtID_Delete.Text = "BP Artikel ID löschen"
        Me.cmdBPArtID_Delete.UseVisualStyleBackColor = True
        '
        'cmdBPHstAdrID_Delete
        '
        Me.cmdBPHstAdrID_Delete.Location = New System.Drawing.Point(237, 441)
        Me.cmdBPHstAdrID_Delete.Name = "cmdBPHstAdrID_Delete"
        Me.cmdBPHstAdrID_Delete.Size = New System.Drawing.Size(187, 33)
        Me.cmdBPHstAdrID_Delete.TabIndex = 8
        Me.cmdBPHstAdrID_Delete.Text = "BP Hersteller ID löschen"
        Me.cmdBPHstAdrID_Delete.UseVisualStyleBackColor = True
        '
        'cmdDeleteManufacturers
        '
        Me.cmdDeleteManufacturers.Location = New System.Drawing.Point(237, 241)
        Me.cmdDeleteManufacturers.Name = "cmdDeleteManufacturers"
        Me.cmdDeleteManufacturers.Size = New System.Drawing.Size(186, 35)
        Me.cmdDeleteManufacturers.TabIndex = 7
        Me.cmdDeleteManufacturers.Text = "Hersteller im AS löschen"
        Me.cmdDeleteManufacturers.UseVisualStyleBackColor = True
        '
        'cmdDeleteAllRight
        '
        Me.cmdDeleteAllRight.Location = New System.Drawing.Point(238, 59)
        Me.cmdDeleteAllRight.Name = "cmdDeleteAllRight"
        Me.cmdDeleteAllRight.Size = New System.Drawing.Size(186, 32)
        Me.cmdDeleteAllRight.TabIndex = 10
        Me.cmdDeleteAllRight.Text = "alles rechte Seite"
        Me.cmdDeleteAllRight.UseVisualStyleBackColor = True
        '
        'lblHinweis
        '
        Me.lblHinweis.AutoSize = True
        Me.lblHinweis.BackColor = System.Drawing.Color.White
        Me.lblHinweis.Location = New System.Drawing.Point(12, 9)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(339, 13)
        Me.lblHinweis.TabIndex = 11
        Me.lblHinweis.Text = "Achtung - hiermit löscht man Daten - entweder im büro+ oder im Shop !"
        '
        'cmdEXIT
        '
        Me.cmdEXIT.Location = New System.Drawing.Point(382, 8)
        Me.cmdEXIT.Name = "cmdEXIT"
        Me.cmdEXIT.Size = New System.Drawing.Size(67, 31)
        Me.cmdEXIT.TabIndex = 12
        Me.cmdEXIT.Text = "E&xit"
        Me.cmdEXIT.UseVisualStyleBackColor = True
        '
        'PBarFortschritt
        '
        Me.PBarFortschritt.Location = New System.Drawing.Point(12, 25)
        Me.PBarFortschritt.Name = "PBarFortschritt"
        Me.PBarFortschritt.Size = New System.Drawing.Size(339, 14)
        Me.PBarFortschritt.TabIndex = 13
        Me.PBarFortschritt.Visible = False
        '
        'cmdAdressenLöschen
        '
        Me.cmdAdressenLöschen.Location = New System.Drawing.Point(15, 161)
        Me.cmdAdressenLöschen.Name = "cmdAdressenLöschen"
        Me.cmdAdressenLöschen.Size = New System.Drawing.Size(154, 32)
        Me.cmdAdressenLöschen.TabIndex = 14
        Me.cmdAdressenLöschen.Text = "Adressen löschen"
        Me.cmdAdressenLöschen.UseVisualStyleBackColor = True
        '
        'frmDiagnose
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(461, 503)
        Me.Controls.Add(Me.cmdAdressenLöschen)
        Me.Controls.Add(Me.PBarFortschritt)
        Me.Controls.Add(Me.cmdEXIT)
        Me.Controls.Add(Me.lblHinweis)
        Me.Controls.Add(Me.cmdDeleteAllRight)
        Me.Controls.Add(Me.cmdBPHstAdrID_Delete)
        Me.Controls.Add(Me.cmdDeleteManufacturers)
        Me.Controls.Add(Me.cmdBPArtID_Delete)
        Me.Controls.Add(Me.cmdDBSync)
        Me.Controls.Add(Me.cmdDeleteVorgang)
        Me.Controls.Add(Me.cmdDeleteDubletten)
        Me.Controls.Add(Me.cmdDeleteasarticles)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDiagnose"
        Me.Text = "Diagnose"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdDeleteasarticles As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteDubletten As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteVorgang As System.Windows.Forms.Button
    Friend WithEvents cmdDBSync As System.Windows.Forms.Button
    Friend WithEvents cmdBPArtID_Delete As System.Windows.Forms.Button
    Friend WithEvents cmdBPHstAdrID_Delete As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteManufacturers As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteAllRight As System.Windows.Forms.Button
    Friend WithEvents lblHinweis As System.Windows.Forms.Label
    Friend WithEvents cmdEXIT As System.Windows.Forms.Button
    Friend WithEvents PBarFortschritt As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdAdressenLöschen As System.Windows.Forms.Button
End Class
