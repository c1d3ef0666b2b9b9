''' <summary>
''' SQL Befehle auf die eigene Datenbank (FBDataBaseConnection_for_Reorg = Nothing) oder auf die
''' byzo Datenbank (= FB_CON_byzo); frmEinstAllgemein setzt die Verbindung vor dem Öffnen und
''' öffnet die Seite nur nach der SQL-Freischaltung. Ein select zeigt sein Ergebnis in der
''' Tabelle, jeder andere Befehl wird nach Rückfrage ausgeführt. Der letzte Befehl bleibt als
''' Parameter REORGFBSQL gespeichert.
''' </summary>
Public Class frmEinstReorgFBSql

    ''' <summary>
    ''' Copied from the shared FBDataBaseConnection_for_Reorg in Load, so that setting must be made
    ''' before the form opens; every list, query and command on this form runs on it.
    ''' </summary>
    Private FBCon As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing

    Private Sub frmEinstReorgFBSql_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Counterpart to the load in Load; the fields are written back under APPPARAMETER each
        ' time the form closes.
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
    End Sub

    Private Sub frmEinstReorgFBSql_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Nothing selects the headline for the program's own database, and any other connection
        ' selects the other one.
        FBCon = FBDataBaseConnection_for_Reorg
        If IsNothing(FBCon) Then
            lblHeadline.Text = "SQL Befehle auf die BrareNo Datenbank"
        Else
            lblHeadline.Text = "SQL Befehle auf die byzo Datenbank"
        End If

        ' Field values are loaded after the headline is set, so a previously stored command
        ' reappears in the text box.
        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)
        Protokoll.WriteEntry("Modul " & lblHeadline.Text & " wurde aufgerufen", 999)

        Tabellen_Auflisten()
    End Sub

    Private Sub Tabellen_Auflisten()
        ' Only user tables are listed: a system flag of 0, or null through coalesce, excludes
        ' system relations, and a null view BLR excludes views; trim strips the padding from the
        ' fixed-length names.
        Dim sql As String = "select trim(RDB$RELATION_NAME) as TABELLE from RDB$RELATIONS where coalesce(RDB$SYSTEM_FLAG,0)=0 and RDB$VIEW_BLR is null order by 1"

        lstTabellen.Items.Clear()
        ' The list is cleared first, so if the query fails it stays empty rather than showing
        ' stale names.
        If FBFillDataset("REORGFBSQL_TABELLEN", FBDataAdapter_ShowTables, "", sql, "", FBCon, Nothing) Then
            For Each r As DataRow In FBDataset.Tables("REORGFBSQL_TABELLEN").Rows
                lstTabellen.Items.Add(StringNOTDBNull(r("TABELLE"), ""))
            Next
        End If
    End Sub

    Private Sub lstTabellen_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTabellen.DoubleClick
        ' Index -1 means nothing is selected, so the command text stays unchanged.
        If lstTabellen.SelectedIndex < 0 Then Exit Sub
        ' In Anführungszeichen, weil die byzo Tabellen gemischt geschrieben sind (z.B. "apOrders")
        txtReorgFBSQL.Text = "select * from """ & lstTabellen.SelectedItem.ToString & """"
    End Sub

    Private Sub cmdAusfuehren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAusfuehren.Click
        ' Trimming lets the prefix test below work even when the text starts with spaces or line
        ' breaks.
        Dim sql As String = txtReorgFBSQL.Text.Trim
        Dim Antwort As DialogResult

        If sql = "" Then Exit Sub
        Protokoll.WriteEntryProcedure(lblHeadline.Text & ": " & sql, 999)

        ' The test ignores case, so " select * from t" becomes "SELECT * FROM T" and runs without
        ' confirmation; any other text goes to the confirmation below.
        If sql.ToUpper.StartsWith("SELECT") Or sql.ToUpper.StartsWith("WITH") Then
            ' The grid is unbound before the same dataset table is refilled.
            DGVErgebnis.DataSource = Nothing
            Me.Cursor = Cursors.WaitCursor
            If FBFillDataset("REORGFBSQL", FBSQLDataAdapter_AlleFelder, "", sql, "", FBCon, Nothing) Then
                DGVErgebnis.DataSource = FBDataset.Tables("REORGFBSQL")
                lblErgebnis.Text = FBDataset.Tables("REORGFBSQL").Rows.Count.ToString & " Datensätze"
            Else
                lblErgebnis.Text = "Fehler bei der Abfrage."
            End If
            Me.Cursor = Cursors.Default
            ' A query returns here and does not refresh the table list below.
            Exit Sub
        End If

        ' No is the default button, so pressing Enter does not run the command.
        Antwort = MessageBox.Show("Soll dieser Befehl wirklich ausgeführt werden?" & vbCrLf & vbCrLf & sql, lblHeadline.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If Antwort <> Windows.Forms.DialogResult.Yes Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        If FBExecuteSQLNonQuery(sql, FBCon) Then
            lblErgebnis.Text = "Der Befehl wurde ausgeführt."
        Else
            lblErgebnis.Text = "Fehler beim Ausführen - siehe Protokoll."
        End If
        Me.Cursor = Cursors.Default
        ' Ein create/drop ändert die Tabellenliste
        Tabellen_Auflisten()
    End Sub

End Class
