<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmChilkat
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmChilkat))
        Me.PBFortschritt = New System.Windows.Forms.ProgressBar
        Me.lblDateiFortschritt = New System.Windows.Forms.Label
        Me.lblSpeed = New System.Windows.Forms.Label
        Me.lblTimeLeft = New System.Windows.Forms.Label
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.PicBoxUpload = New System.Windows.Forms.PictureBox
        Me.cmdAbbruch = New System.Windows.Forms.Button
        Me.cmdDefaultAccept = New System.Windows.Forms.Button
        Me.cmdDefaultCancel = New System.Windows.Forms.Button
        CType(Me.PicBoxUpload, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PBFortschritt
        '
        Me.PBFortschritt.Location = New System.Drawing.Point(12, 75)
        Me.PBFortschritt.Name = "PBFortschritt"
        Me.PBFortschritt.Size = New System.Drawing.Size(153, 18)
        Me.PBFortschritt.TabIndex = 0
        '
        'lblDateiFortschritt
        '
        Me.lblDateiFortschritt.AutoSize = True
        Me.lblDateiFortschritt.Location = New System.Drawing.Point(9, 9)
        Me.lblDateiFortschritt.Name = "lblDateiFortschritt"
        Me.lblDateiFortschritt.Size = New System.Drawing.Size(59, 13)
        Me.lblDateiFortschritt.TabIndex = 1
        Me.lblDateiFortschritt.Text = "Dateigröße"
        '
        'lblSpeed
        '
        Me.lblSpeed.AutoSize = True
        Me.lblSpeed.Location = New System.Drawing.Point(9, 31)
        Me.lblSpeed.Name = "lblSpeed"
        Me.lblSpeed.Size = New System.Drawing.Size(38, 13)
        Me.lblSpeed.TabIndex = 2
        Me.lblSpeed.Text = "Speed"
        '
        'lblTimeLeft
        '
        Me.lblTimeLeft.AutoSize = True
        Me.lblTimeLeft.Location = New System.Drawing.Point(9, 57)
        Me.lblTimeLeft.Name = "lblTimeLeft"
        Me.lblTimeLeft.Size = New System.Drawing.Size(44, 13)
        Me.lblTimeLeft.TabIndex = 3
        Me.lblTimeLeft.Text = "Timeleft"
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "acroread.png")
        '
        'PicBoxUpload
        '
        Me.PicBoxUpload.Location = New System.Drawing.Point(12, 99)
        Me.PicBoxUpload.Name = "PicBoxUpload"
        Me.PicBoxUpload.Size = New System.Drawing.Size(153, 120)
        Me.PicBoxUpload.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicBoxUpload.TabIndex = 4
        Me.PicBoxUpload.TabStop = False
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.BackColor = System.Drawing.Color.Red
        Me.cmdAbbruch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAbbruch.ForeColor = System.Drawing.Color.White
        Me.cmdAbbruch.Location = New System.Drawing.Point(147, 3)
        Me.cmdAbbruch.Name = "cmdAbbruch"
        Me.cmdAbbruch.Size = New System.Drawing.Size(32, 25)
        Me.cmdAbbruch.TabIndex = 2
        Me.cmdAbbruch.Text = "X"
        Me.cmdAbbruch.UseVisualStyleBackColor = False
        '
        'cmdDefaultAccept
        '
        Me.cmdDefaultAccept.Location = New System.Drawing.Point(101, 27)
        Me.cmdDefaultAccept.Name = "cmdDefaultAccept"
        Me.cmdDefaultAccept.Size = New System.Drawing.Size(28, 20)
        Me.cmdDefaultAccept.TabIndex = 0
        Me.cmdDefaultAccept.Text = "Button1"
        Me.cmdDefaultAccept.UseVisualStyleBackColor = True
        Me.cmdDefaultAccept.Visible = False
        '
        'cmdDefaultCancel
        '
        Me.cmdDefaultCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdDefaultCancel.Location = New System.Drawing.Point(135, 31)
        Me.cmdDefaultCancel.Name = "cmdDefaultCancel"
        Me.cmdDefaultCancel.Size = New System.Drawing.Size(25, 16)
        Me.cmdDefaultCancel.TabIndex = 1
        Me.cmdDefaultCancel.Text = "Button1"
        Me.cmdDefaultCancel.UseVisualStyleBackColor = True
        Me.cmdDefaultCancel.Visible = False
        '
        'FrmChilkat
        '
        Me.AcceptButton = Me.cmdDefaultAccept
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Lime
        Me.CancelButton = Me.cmdDefaultCancel
        Me.ClientSize = New System.Drawing.Size(179, 231)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdDefaultCancel)
        Me.Controls.Add(Me.cmdDefaultAccept)
        Me.Controls.Add(Me.PicBoxUpload)
        Me.Controls.Add(Me.cmdAbbruch)
        Me.Controls.Add(Me.lblTimeLeft)
        Me.Controls.Add(Me.lblSpeed)
        Me.Controls.Add(Me.lblDateiFortschritt)
        Me.Controls.Add(Me.PBFortschritt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmChilkat"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Upload / Download"
        CType(Me.PicBoxUpload, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PBFortschritt As System.Windows.Forms.ProgressBar
    Friend WithEvents lblDateiFortschritt As System.Windows.Forms.Label
    Friend WithEvents lblSpeed As System.Windows.Forms.Label
    Friend WithEvents lblTimeLeft As System.Windows.Forms.Label
    Friend WithEvents PicBoxUpload As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents cmdAbbruch As System.Windows.Forms.Button
    Friend WithEvents cmdDefaultAccept As System.Windows.Forms.Button
    Friend WithEvents cmdDefaultCancel As System.Windows.Forms.Button
End Class
