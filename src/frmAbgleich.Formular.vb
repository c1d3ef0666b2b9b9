' Manages the lifecycle of a sync form that shows an order grid and an upload grid side by side.
' On show, it opens the byzo database, loads table field-name lists and prepares both grids. It
' then resets both syncs to off and, if the app parameters request it, arms them and runs the
' timer handler once. Resizing keeps the two grids at equal halves of the form. Closing restores
' the main form's background, menu and status bar.
Option Strict Off
Option Explicit On

Imports PureComponents.EntrySet
Imports FirebirdSql.Data.FirebirdClient

Partial Public Class frmAbgleich
    Inherits System.Windows.Forms.Form

    Private Sub frmAbgleich_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Any exception from reloading the background image is swallowed, so the menu and status
        ' bar below are still restored.
        Try
            frmHauptForm.Hintergrundbild_laden()

        Catch ex2 As Exception

        End Try

        frmHauptForm.MenueDarstellung(True)
        frmHauptForm.Statusbar_Eintragen()
    End Sub


    Private Sub frmAbgleich_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' For example, a width of 1048 gives (1048 - 48) / 2 = 500 for each grid, and the upload
        ' grid starts 4 pixels to the right of the order grid. Subtracting 280 from the height
        ' leaves room for the controls below the grids.
        DGVSyncBestellungen.Width = (Me.Width - 48) / 2          'Zellenbreite berechnen
        DGVSyncBestellungen.Height = Me.Height - 280

        DGVSyncUpload.Width = DGVSyncBestellungen.Width            'Zellenbreite berechnen
        DGVSyncUpload.Left = DGVSyncBestellungen.Left + DGVSyncBestellungen.Width + 4
        DGVSyncUpload.Height = Me.Height - 280

        'unter Bestellungsabgleich
        grpBoxBestellungen.Width = DGVSyncBestellungen.Width - cmdExit.Width - 20

        'unter Artikelabgleich
        GrpBoxArtikel.Left = DGVSyncUpload.Left
        GrpBoxArtikel.Width = DGVSyncUpload.Width - PBoxCS.Width - 20

        'Adressdublette Button verschieben
        cmdAdrDublette.Left = grpBoxBestellungen.Left + grpBoxBestellungen.Width - cmdAdrDublette.Width - 80
        Divider.Left = DGVSyncUpload.Left - 10
        ' The sync button is centred on the form: a form width of 1000 and a button width of 120
        ' give 500 - 60 = 440.
        cmdDBSync.Left = CInt(Me.Width / 2) - CInt(cmdDBSync.Width / 2)
        cmdDBSync.BringToFront()
        Me.Opacity = 1

    End Sub

    Private Sub frmAbgleich_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim X As Integer = 0
        Dim running As Boolean = False
        Dim i As Integer = 0

        ' Exit stays disabled while the form loads and is enabled again on each exit path further
        ' down.
        cmdExit.Enabled = False

        Cursor.Current = Cursors.WaitCursor

        'DB Verbindungen aufbauen
        If ASDatenbankOeffnen() = False Then
            MessageBox.Show("Die byzo Datenbank konnte nicht geöffnet werden! Bitte prüfen Sie die Einstellungen.", "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
            ' Exit is enabled first because PerformClick raises no Click on a disabled button.
            cmdExit.Enabled = True
            cmdExit.PerformClick()
            Exit Sub
        End If

        ASStockItemFeldnamenListe.Clear()
        ASStockItemFeldnamenListe = FBGetFieldnames("StockItem", Nothing)

        ASaddressFeldnamenListe.Clear()
        ASebayuserFeldnamenListe.Clear()
        ASapOrdersFeldnamenListe.Clear()
        AStransactionsFeldnamenListe.Clear()

        ASaddressFeldnamenListe = FBGetFieldnames("address", FB_CON_byzo)
        ASebayuserFeldnamenListe = FBGetFieldnames("ebayuser", FB_CON_byzo)
        ASapOrdersFeldnamenListe = FBGetFieldnames("apOrders", FB_CON_byzo)
        AStransactionsFeldnamenListe = FBGetFieldnames("transactions", FB_CON_byzo)

        'Email Protokoll erstellen
        Call Email_ProtokollParameter_Zusammenstellen()

        'Spaltenüberschrift der Gribs eintragen
        DGVEinstellen()

        DGVSyncBestellungen.Refresh()
        DGVSyncUpload.Refresh()

        ' The status labels and sync buttons are disabled while the grids are filled by
        ' DGVSync_Status_Setzen, then enabled again afterwards.
        lblSyncStatusBestellungen.Enabled = False
        lblSyncStatusUpload.Enabled = False

        PBarUpload.Visible = False
        PBarBestellungen.Visible = False
        cmdPlayBestellungen.Enabled = False
        cmdPlayUpload.Enabled = False
        lblNächsterSyncBestellungen.Visible = False
        lblNächsterSyncUpload.Visible = False
        lblLtzSyncBestellungen.Enabled = False
        lblLtzSyncUpload.Enabled = False

        cmdSyncBestellungen.Enabled = False
        cmdSyncUpload.Enabled = False

        DGVSync_Status_Setzen()

        'ProgressBar auf 0 setzen
        PBarUpload.Value = 0
        PBarBestellungen.Value = 0
        'sichtbar machen
        lblSyncStatusBestellungen.Enabled = True
        lblSyncStatusUpload.Enabled = True

        cmdPlayBestellungen.Enabled = True
        cmdPlayUpload.Enabled = True
        lblNächsterSyncBestellungen.Visible = True
        lblNächsterSyncUpload.Visible = True
        lblLtzSyncBestellungen.Enabled = True
        lblLtzSyncUpload.Enabled = True
        cmdSyncBestellungen.Enabled = True
        cmdSyncUpload.Enabled = True

        ' Two 50 ms pauses with DoEvents let pending window messages, such as repaints of the
        ' re-enabled controls, run before the remaining setup.
        For i = 1 To 2
            Threading.Thread.Sleep(50)
            Application.DoEvents()
        Next

        Cursor.Current = Cursors.Default

        Call DublettenButton_Anzeigen()

        'Eventuell gibt es noch Bilder in der Bilderliste zum laden
        Call DGVBildanzeige(DGVSyncBestellungen, -1)
        Call DGVBildanzeige(DGVSyncUpload, -1)

        Call DBSyncCheck()

        'auf True setzen
        If ProgrammStartParameter = "dbsync" Then
            cmdExit.Enabled = True
            cmdDBSync.PerformClick()
        End If


        ' Both syncs start as AUS, with image index 1 and "---" as the next run; the autostart
        ' checks below may switch them to WARTEND.
        cmdPlayBestellungen.ImageIndex = 1
        Status_BestellungAbgleich = Abgleich_Status.AUS
        lblNächsterSyncBestellungen.Text = "---"

        cmdPlayUpload.ImageIndex = 1
        Status_Artikelabgleich = Abgleich_Status.AUS
        lblNächsterSyncUpload.Text = "---"

        ' A visible delete-list menu item on the main form produces a red message in the article
        ' status table.
        If frmHauptForm.ToolStripMenuItemLöschliste.Visible = True Then
            Meldung = "Es gibt Artikel im byzo, die gelöscht werden müssen!"
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, Meldung, Meldungsfarbe.rot)
        End If

        cmdExit.Enabled = True

        LL_Define_Fields_LastField = ""

        'bei Autostart
        If CBool(FBGetProgrammParameter("AutoStartArtikelabgleich", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)) Then
            cmdPlayUpload.ImageIndex = 0
            IntervallArtikelAbgleich = FBGetProgrammParameter("IntervallArtikelabgleich", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing)
            Status_Artikelabgleich = Abgleich_Status.WARTEND
        End If

        If CBool(FBGetProgrammParameter("AutoStartBestellungabgleich", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)) Then
            cmdPlayBestellungen.ImageIndex = 0
            IntervallBestellungAbgleich = FBGetProgrammParameter("IntervallBestellungabgleich", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing)
            Status_BestellungAbgleich = Abgleich_Status.WARTEND
        End If

        ' Image index 0 means at least one sync was armed, so the tick handler is called directly
        ' for an immediate first run rather than waiting a full interval.
        If cmdPlayUpload.ImageIndex = 0 Or cmdPlayBestellungen.ImageIndex = 0 Then
            'Timer ersteinmal zu Beginn einmal durchlaufen lassen
            TimerAbgleichen_Tick(Me, New System.EventArgs())
        End If
    End Sub

End Class
