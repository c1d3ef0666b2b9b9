' A diagnosis form for field assignments (Feldzuweisungen) whose current assignment differs from
' its default (Vorgabe). It shows those rows in a grid and can also write them to the log. A
' checkbox switches the logging level between 0 and 10, both in memory and in every
' Feldzuweisungen row. Another button writes büro+ settings and the fields of six tables to the
' log behind a progress window. The Shown handler and the Feldzuweisungen button fill the same
' named table in FBDataset through the same adapter, using different column lists and sort orders.
Imports FirebirdSql.Data
Imports FirebirdSql.Data.FirebirdClient

Public Class frmEinstReorgDiag

    ''' <summary>
    ''' Selects all columns of the differing rows, sorted by field name. It writes a banner, a
    ''' column caption and then one entry per row to the log. An empty result shows a message and
    ''' returns before anything is logged.
    ''' </summary>
    Private Sub cmdFeldzuweisungen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFeldzuweisungen.Click
        Dim dr As DataRow
        Dim Befehl As String = ""
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        'Tabelle füllen
        Befehl = "Select * from Feldzuweisungen where Feldzuweisung<>Vorgabe order by Feldname;"
        FBFillDataset("Feldzuweisungen", FBDataAdapter_FELDZUWEISUNGEN, "", Befehl, "", Nothing, Nothing)

        If FBDataset.Tables("Feldzuweisungen").Rows.Count = 0 Then
            System.Windows.Forms.MessageBox.Show("Keine Unterschiede gefunden.")
            Exit Sub
        End If

        Meldung = vbCrLf
        Meldung += "--------------------------------------------" & vbCrLf
        Meldung += "-----  Feldzuweisungen werden geprüft  -----" & vbCrLf
        Meldung += "--------------------------------------------" & vbCrLf
        Meldung += vbCrLf & vbCrLf
        Protokoll.WriteEntry(Meldung, 999)
        Meldung = "Feldname, Tabelle(UPorDOWN)" + vbTab + "Feldzuweisung" + vbTab + "Vorgabe" & vbTab
        Protokoll.WriteEntry(Meldung, 999)

        For Each dr In FBDataset.Tables("Feldzuweisungen").Rows
            ' StringNOTDBNull turns null columns into empty strings. For example, Feldname X,
            ' Quelltabelle A, UpOrDown UP and Zieltabelle B give "X,A(UP) --> Zieltabelle: B",
            ' followed by an "Ist:" line and a "Vgb:" line.
            Meldung = StringNOTDBNull(dr.Item("Feldname"), "") & "," & _
            StringNOTDBNull(dr.Item("Quelltabelle"), "") & "(" & _
            StringNOTDBNull(dr.Item("UpOrDown"), "") & ") --> Zieltabelle: " & StringNOTDBNull(dr.Item("Zieltabelle"), "") & vbCrLf
            Meldung += "Ist:" & StringNOTDBNull(dr.Item("Feldzuweisung"), "") & vbCrLf
            Meldung += "Vgb:" & StringNOTDBNull(dr.Item("Vorgabe"), "")

            Protokoll.WriteEntry(Meldung, 999)
        Next

        System.Windows.Forms.Cursor.Current = Cursors.Default
        System.Windows.Forms.MessageBox.Show("Alle Daten ins Protokoll geschrieben.")
    End Sub
    Private Sub cmdProtokollordner_oeffnen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProtokollordner_oeffnen.Click
        Protokollordneröffnen()
    End Sub

    Private Sub frmEinstReorgDiag_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Protokoll.WriteEntry("Modul: Einstellungen->Reorg Diagnose wurde aufgerufen", 999)
    End Sub
    ''' <summary>
    ''' Runs once the form is first displayed and binds the grid to the table filled here. The grid
    ''' gets only five columns, sorted by target table.
    ''' </summary>
    Private Sub frmEinstReorgDiag_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        Dim Befehl As String = ""
        Befehl = "Select ZielTabelle,Feldname,Feldzuweisung,Vorgabe,UPORDOWN from Feldzuweisungen where Feldzuweisung<>Vorgabe order by ZielTabelle;"
        FBFillDataset("Feldzuweisungen", FBDataAdapter_FELDZUWEISUNGEN, "", Befehl, "", Nothing, Nothing)

        DGVUnterschiede.DataSource = FBDataset.Tables("Feldzuweisungen")
        DGVUnterschiede.AutoBinding = True
    End Sub
    ''' <summary>
    ''' When checked, the in-memory level and the Protokollstufe column of every Feldzuweisungen row
    ''' are both set to 10. When unchecked, both are set to 0, so memory and database stay in step.
    ''' </summary>
    Private Sub chkProtokollstufeMax_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkProtokollstufeMax.CheckedChanged
        Dim Befehl As String = ""

        If chkProtokollstufeMax.Checked Then
            'Protokollierstufe auf 10 setzen
            Protokoll_Protokollierstufe = 10

            Befehl = "Update Feldzuweisungen set Protokollstufe=10;"
            FBExecuteSQLNonQuery(Befehl, Nothing)
        Else
            Protokoll_Protokollierstufe = 0

            Befehl = "Update Feldzuweisungen set Protokollstufe=0;"
            FBExecuteSQLNonQuery(Befehl, Nothing)
        End If
    End Sub
    Private Sub cmdBPFelder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBPFelder.Click

        Dim Startposition As Drawing.Point
        Dim Fortschrittfenster As New frmFortschrittsanzeige
        Dim Abschlussmeldung As String = "Routine abgearbeitet - alle Daten ins Protokoll geschrieben."

        'Hauptform positionieren
        'X-Koordinate
        Startposition.X = System.Windows.Forms.Control.MousePosition.X
        'Korrektur wegen des Tastenfeldes
        If Startposition.X + 100 > System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width Then
            Startposition.X -= 100
        End If

        'Y-Koordinate
        Startposition.Y = System.Windows.Forms.Control.MousePosition.Y
        If Startposition.Y + 100 > System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height Then
            Startposition.Y -= 100
        End If

        'An Mausposition anzeigen
        Fortschrittfenster.lblFortschritt.Text = "Daten werden in Protokoll geschrieben"
        Fortschrittfenster.PBarFortschritt.Minimum = 0
        ' A maximum of 6 matches the six table calls below, each of which advances the bar by one.
        Fortschrittfenster.PBarFortschritt.Maximum = 6
        Fortschrittfenster.PBarFortschritt.Value = 0
        Fortschrittfenster.Visible = True
        Fortschrittfenster.Left = Startposition.X
        Fortschrittfenster.Top = Startposition.Y
        'An den Vordergrund bringen (vor Matrix, aber hinter Menübänder)
        Fortschrittfenster.BringToFront()

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' Disabled so the dump cannot be started again while it runs; it is re-enabled after the
        ' Try, on success and on failure alike.
        Me.cmdBPFelder.Enabled = False

        Protokoll.WriteEntry("**********************   büro+ Daten in Protokoll schreiben ****************************", 999)
        Protokoll.WriteEntry("", 999)
        Protokoll.WriteEntry("BPAnzahl_Freigeschalteter_Rabattgruppen: " & BPAnzahl_Freigeschalteter_Rabattgruppen.ToString, 999)
        Protokoll.WriteEntry("BPAnzahl_freigeschalteter_Preise: " & BPAnzahl_freigeschalteter_Preise.ToString, 999)

        ' Tables are written in a fixed order. An exception stops at the failing table, skips the
        ' remaining ones and leaves the bar at its last value. The full exception goes to the log,
        ' and only its message goes to the final dialog.
        Try
            BPFelder2Protokoll(BPTabellenname_Auswahl.ARTIKEL)
            Fortschrittfenster.PBarFortschritt.Value += 1
            BPFelder2Protokoll(BPTabellenname_Auswahl.ADRESSEN)
            Fortschrittfenster.PBarFortschritt.Value += 1
            BPFelder2Protokoll(BPTabellenname_Auswahl.ANSCHRIFTEN)
            Fortschrittfenster.PBarFortschritt.Value += 1
            BPFelder2Protokoll(BPTabellenname_Auswahl.ANSPRECHPARTNER)
            Fortschrittfenster.PBarFortschritt.Value += 1
            BPFelder2Protokoll(BPTabellenname_Auswahl.VORGANG)
            Fortschrittfenster.PBarFortschritt.Value += 1
            BPFelder2Protokoll(BPTabellenname_Auswahl.VORGANGPOSITION)
            Fortschrittfenster.PBarFortschritt.Value += 1

        Catch ex As Exception
            Protokoll.WriteEntry("Fehler beim Schreiben der büro+ Daten: " & ex.ToString, 999)
            Abschlussmeldung = "Routine abgebrochen - nicht alle Daten ins Protokoll geschrieben: " & ex.Message
        End Try

        ' The Catch swallows the exception, so this cleanup and the closing message run in every
        ' case.
        System.Windows.Forms.Cursor.Current = Cursors.Default

        Fortschrittfenster.Visible = False
        Fortschrittfenster.Dispose()
        Me.cmdBPFelder.Enabled = True
        System.Windows.Forms.MessageBox.Show(Abschlussmeldung)

    End Sub
End Class
