' Declares the window for comparing and synchronising data, with two parallel areas: one for
' downloading orders and one for uploading, each with a grid, a start button, labels and a
' progress bar. Background workers and a timer sit alongside these areas. Construction runs
' InitializeComponent. Dispose releases the designer's component container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAbgleich
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods declared with Handles receive events from these controls and workers
    ''' when the field is assigned.
    ''' </summary>
    Friend WithEvents DGVSyncUpload As PureComponents.EntrySet.Lists.LightGrid
    Friend WithEvents PanelOben As System.Windows.Forms.Panel
    Friend WithEvents cmdSyncUpload As PureComponents.EntrySet.Controls.Button
    Friend WithEvents cmdSyncBestellungen As PureComponents.EntrySet.Controls.Button
    Friend WithEvents DGVSyncBestellungen As PureComponents.EntrySet.Lists.LightGrid
    Friend WithEvents Divider As PureComponents.EntrySet.Controls.Divider
    Friend WithEvents lblLtzSyncBestellungen As PureComponents.EntrySet.Controls.Label
    Friend WithEvents PBarBestellungen As System.Windows.Forms.ProgressBar
    Friend WithEvents lblNächsterSyncBestellungen As PureComponents.EntrySet.Controls.Label
    Friend WithEvents ILPlay As System.Windows.Forms.ImageList
    Friend WithEvents lblSyncStatusBestellungen As PureComponents.EntrySet.Controls.Label
    Friend WithEvents cmdDBSync As PureComponents.EntrySet.Controls.Button
    Friend WithEvents lblSyncStatusUpload As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblNächsterSyncUpload As PureComponents.EntrySet.Controls.Label
    Friend WithEvents lblLtzSyncUpload As PureComponents.EntrySet.Controls.Label
    Friend WithEvents PBarUpload As System.Windows.Forms.ProgressBar
    Friend WithEvents PBoxCS As System.Windows.Forms.PictureBox
    Friend WithEvents ImageListDGVFarben As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Each BackgroundWorker runs its DoWork handler on a thread-pool thread, so its handlers must
    ''' not touch controls directly except through ProgressChanged and RunWorkerCompleted.
    ''' </summary>
    Friend WithEvents BGWUP_Artikel As System.ComponentModel.BackgroundWorker
    Friend WithEvents BGWUP_LagerUndUmsatz As System.ComponentModel.BackgroundWorker
    Friend WithEvents cmdPlayUpload As System.Windows.Forms.Button
    Friend WithEvents TimerAbgleichen As System.Windows.Forms.Timer
    Friend WithEvents cmdPlayBestellungen As System.Windows.Forms.Button
    Friend WithEvents cmdExit As PureComponents.EntrySet.Controls.Button
    Friend WithEvents BGWDown_Adresse As System.ComponentModel.BackgroundWorker
    Friend WithEvents cmdAdrDublette As PureComponents.EntrySet.Controls.Button
    Friend WithEvents ControlFlash As PureComponents.EntrySet.Controls.ControlFlash
    Friend WithEvents cmdDiag As PureComponents.EntrySet.Controls.Button
    Friend WithEvents grpBoxBestellungen As PureComponents.EntrySet.Controls.GroupBox
    Friend WithEvents GrpBoxArtikel As PureComponents.EntrySet.Controls.GroupBox
    Friend WithEvents BGWDown_Order As System.ComponentModel.BackgroundWorker
    Friend WithEvents BGWDown_Versandstatus As System.ComponentModel.BackgroundWorker

#Region "Membervariablen"
    ''' <summary>
    ''' Created with each form instance but not running; elapsed time counts only after Start is
    ''' called.
    ''' </summary>
    Private StopUhr As New Stopwatch

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from finalization, so the managed components
            ' are left alone. components stays Nothing if nothing was ever added to it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form is disposed even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
