' Finds order positions in the transactions table that have no BRARENO row, shows them in a grid,
' and writes BRARENO rows with the reference '<manuell_ausgebucht>' so that those positions leave
' the list. When the form is shown, dgvaufbauen loads the query into the shared FBDataset table
' "KORREKTUR" and binds the grid to it. Grid selection is copied into txtBestellposition as a
' comma-separated ID list. The single-fix button reads that text box, while the bulk button walks
' the loaded table; both reload the grid afterwards so that the inserted rows drop out.
Imports PureComponents.EntrySet

''' <summary>
''' Lists imported order positions that have no BRARENO row and lets the user add one, so they
''' stop showing up here.
''' </summary>
Public Class frmEinstReorgPosKorrektur
    Private Sub frmEinstReorgKorrektur_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Private Sub frmEinstReorgKorrektur_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Meldung = "Es kann vorkommen, dass Bestellpositionen vorhanden sind, die keinem gültigen Vorgang im büro+ mehr zuzuordnen sind." & vbCrLf
        Meldung = Meldung & "Bei jedem Bestellung-Sync würde dann versucht werden diese Positionen abzuholen, was zu Fehlern führt." & vbCrLf
        Meldung = Meldung & "Hier können Sie diese Bestellpositionen als 'bearbeitet' markieren."

        lblHinweis.Text = Meldung
        dgvaufbauen()

    End Sub

    ''' <summary>
    ''' Rebuilds the list from the database on each call. It is used on first show and after every
    ''' insert, so the grid always shows the state after the last write.
    ''' </summary>
    Sub dgvaufbauen()
        Dim strsql As String = ""
        ' Clears the old selection text and locks the grid and the fix button before loading, so a
        ' stale ID list cannot be submitted while the table is reloaded.
        DGVKorrekturen.Enabled = False
        cmdKorrektur.Enabled = False
        txtBestellposition.Text = ""


        strsql = " SELECT "
        strsql += " ""transactions"".ID,"
        strsql += " ""transactions"".""Sku"","
        strsql += " ""transactions"".""ItemTitle"","
        strsql += " ""apOrders"".""OrderTime"","
        strsql += " ""apOrders"".""OrderNr"""
        strsql += " FROM"
        strsql += " ""transactions"" "
        strsql += " LEFT OUTER JOIN ""apOrders"" ON (""transactions"".""OrderDBID"" = ""apOrders"".ID)"
        ' A LEFT JOIN combined with the IS NULL filter keeps only positions with no BRARENO
        ' row. Every insert below therefore drops that position from the next reload.
        strsql += " LEFT OUTER JOIN BRARENO ON (""transactions"".ID = BRARENO.ASORDERPOSID)"
        strsql += " WHERE "
        strsql += " (brareno.ASORDERPOSID is null);"

        ' The result is stored under the name "KORREKTUR" in the shared FBDataset. Every later
        ' step reads it from there, not from the grid.
        FBFillDataset("KORREKTUR", FBDataAdapter_KORREKTUR, "", strsql, "", FB_CON_byzo, Nothing)

        ' With an empty result, the input controls are hidden and the method returns before
        ' binding, so the grid keeps whatever it showed before and stays disabled.
        If FBDataset.Tables("KORREKTUR").Rows.Count = 0 Then
            Meldung = "Keine Bestellpositionen gefunden, die nicht schon zugewiesen wurden."
            DGVKorrekturen.Visible = False
            lblBestellposition.Visible = False
            txtBestellposition.Visible = False
            cmdKorrektur.Visible = False
            cmdAllekorrigieren.Visible = False

            MessageBox.Show(Meldung)
            Exit Sub
        Else
            DGVKorrekturen.Enabled = True
            lblBestellposition.Visible = True
            txtBestellposition.Visible = True
            cmdKorrektur.Visible = True
            cmdAllekorrigieren.Visible = True
            cmdKorrektur.Enabled = True
        End If

        DGVKorrekturen.ShowGridHeader = False
        DGVKorrekturen.ShowInsertRow = False
        DGVKorrekturen.ShowRowHeader = False
        DGVKorrekturen.ShowInsertRow = False
        DGVKorrekturen.ShowTotalRow = False
        DGVKorrekturen.ShowFilterRow = False
        DGVKorrekturen.AllowBanding = False
        DGVKorrekturen.AllowDeleting = False
        DGVKorrekturen.DataSource = FBDataset.Tables("KORREKTUR")
        DGVKorrekturen.AutoBinding = True
        DGVKorrekturen.DataBind()

        DGVKorrekturen.ShowStatusRow = True
        ' The status row shows how many unassigned positions were loaded, for example "Anzahl: 3".
        DGVKorrekturen.StatusRowText = "Anzahl: " & FBDataset.Tables("KORREKTUR").Rows.Count.ToString
    End Sub

    Private Sub DGVKorrekturen_CellClick(source As Object, e As Lists.LightGrid.CellClickEventArgs) Handles DGVKorrekturen.CellClick
        DGVTabellenfelderClick(e)
    End Sub

    Private Sub DGVKorrekturen_RowSelected(sender As Object, e As Lists.LightGrid.RowSelectedEventArgs) Handles DGVKorrekturen.RowSelected
        ' Turns a row selection into a cell click, so selecting a row and clicking a cell both
        ' refresh the ID list in the same way.
        DGVKorrekturen_CellClick(DGVKorrekturen, New Lists.LightGrid.CellClickEventArgs(e.Cell))
    End Sub

    ''' <summary>
    ''' Ignores the clicked cell and rebuilds the list from every selected row, using the first
    ''' column, which is the transactions ID.
    ''' </summary>
    Sub DGVTabellenfelderClick(ByVal Zelle As Lists.LightGrid.CellClickEventArgs)
        Dim Zeile As Integer
        Dim listitems As String = ""

        Zeile = 0

        For Zeile = 0 To DGVKorrekturen.Rows.Count - 1
            If DGVKorrekturen.Rows(Zeile).Selected = True Then
                listitems += StringNOTDBNull(DGVKorrekturen.Rows(Zeile).Cells(0).Text, "") + ","
            End If
        Next

        ' Drops the trailing separator: selected IDs 12 and 40 give "12,40," and then "12,40".
        If listitems.EndsWith(",") Then listitems = Strings.Left(listitems, listitems.Length - 1)
        txtBestellposition.Text = listitems
    End Sub

    ''' <summary>
    ''' Builds one insert per ID taken from the text box, not directly from the grid selection.
    ''' </summary>
    Private Sub cmdKorrektur_Click(sender As Object, e As EventArgs) Handles cmdKorrektur.Click
        Dim strsql As String = ""
        Dim Antwort As DialogResult
        Dim ArrBestellpositionen() As String
        Dim Bestellposition As String = ""
        Dim i As Integer = 0

        If txtBestellposition.Text = "" Then
            Meldung = "Keine Zeile mit einer Bestellposition ist markiert."
            MessageBox.Show(Meldung)
            Exit Sub
        End If

        Meldung = "Sind Sie sicher, dass die Bestellposition: " & txtBestellposition.Text & " als bereits abgeholt markiert werden soll?"
        Antwort = MessageBox.Show(Meldung, "löschen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If Antwort <> DialogResult.Yes Then Exit Sub
        ' "12,40" splits into the two entries "12" and "40".
        ArrBestellpositionen = txtBestellposition.Text.Split(",")

        PBarFortschritt.Visible = True
        PBarFortschritt.Minimum = 0
        ' The maximum is one above the number of inserts, so for two IDs the bar stops at 2 of 3
        ' before it is hidden.
        PBarFortschritt.Maximum = ArrBestellpositionen.Length + 1
        i = 0
        For Each Bestellposition In ArrBestellpositionen
            strsql = "insert into BRARENO (ASORDERPOSID,ASCFREFERENCE) values "
            strsql += " ("
            ' Val reads the leading number of each entry, so "12" becomes 12 and an entry without
            ' digits becomes 0.
            strsql += CStr(Val(Bestellposition)) & ","
            strsql += "'<manuell_ausgebucht>'"
            strsql += ");"
            FBExecuteSQLNonQuery(strsql, FB_CON_byzo)
            i += 1
            PBarFortschritt.Value = i
        Next

        PBarFortschritt.Visible = False

        ' The reload removes the positions that now have a BRARENO row and clears the text box.
        dgvaufbauen()

    End Sub

    ''' <summary>
    ''' Marks only rows whose order time is more than seven days in the past. The rows come from the
    ''' table loaded by the last dgvaufbauen call.
    ''' </summary>
    Private Sub cmdAllekorrigieren_Click(sender As Object, e As EventArgs) Handles cmdAllekorrigieren.Click
        Dim strsql As String = ""
        Dim Zeile As DataRow
        Dim i As Integer = 0
        Dim Antwort As DialogResult
        Meldung = "Sollen wirklich alle nicht zuweisbaren Bestellpositionen, die älter sind als 7 Tage automatisch auf 'abgearbeitet' gesetzt werden?"
        Antwort = MessageBox.Show(Meldung, "Alle abarbeiten?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If Antwort = DialogResult.No Then Exit Sub

        PBarFortschritt.Visible = True
        PBarFortschritt.Minimum = 0
        Try
            ' DataSet table lookup ignores case when the name is unique, so "Korrektur" finds the
            ' "KORREKTUR" table.
            PBarFortschritt.Maximum = FBDataset.Tables("Korrektur").Rows.Count + 1
        Catch ex As Exception

        End Try

        i = 0
        For Each Zeile In FBDataset.Tables("Korrektur").Rows
            ' An order time of 1 January plus 7 days gives 8 January; if that is before now, the
            ' row is marked. A missing order time (no joined apOrders row) falls back to 1900, so
            ' such rows are always marked.
            If DateAdd(DateInterval.Day, 7, DateNOTDBNull(Zeile.Item("ordertime"), #1/1/1900#)) < Now Then
                strsql = "insert into BRARENO (ASORDERPOSID,ASCFREFERENCE) values "
                strsql += " ("
                strsql += Zeile.Item("ID").ToString & ","
                strsql += "'<manuell_ausgebucht>'"
                strsql += ");"
                FBExecuteSQLNonQuery(strsql, FB_CON_byzo)
                i += 1
                PBarFortschritt.Value = i
            End If
        Next
        PBarFortschritt.Visible = False
        ' Reloads so that the rows marked here disappear, and younger rows stay listed.
        dgvaufbauen()
    End Sub

End Class
