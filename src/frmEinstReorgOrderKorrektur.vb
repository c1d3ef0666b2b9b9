''' <summary>
''' Lets a user mark open orders as already handled, so the order sync stops trying to fetch them,
''' or undo that for one order so it is fetched again. The grid is filled from a join of apOrders
''' against BRARENO into the shared dataset table KORREKTUR. Selecting rows writes their
''' first-column values, comma separated, into txtBestellung. The correction button splits that text
''' back into IDs and inserts one BRARENO row per ID. Each action that gets past its confirmation
''' ends by calling dgvaufbauen, so handled orders drop out of the list.
''' </summary>
Public Class frmEinstReorgOrderKorrektur

    Private Sub frmEinstReorgOrderKorrektur_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Meldung = "Es kann vorkommen, dass Bestellungen vorhanden sind, die im byzo ungültig sind." & vbNewLine
        Meldung &= "Bei jedem Bestellung-Sync würde dann versucht werden diese Bestellung abzuholen, was zu Fehlern führt." & vbNewLine
        Meldung &= "Hier können Sie diese Bestellung als 'bearbeitet' markieren." & vbNewLine
        Meldung &= "Achtung - in dieser Liste stehen auch die Bestellungen, die aktiv sind, also noch nicht im Vorgangarchiv gelandet sind!"
        lblHinweis.Text = Meldung
        ' The list is loaded on Shown rather than in the empty Load handler, so the form is
        ' already on screen when the query runs.
        dgvaufbauen()
    End Sub


    ''' <summary>
    ''' Rebuilds the list of open orders that have no row in BRARENO yet. The buttons stay
    ''' disabled and the selection text is cleared until the new result is bound.
    ''' </summary>
    Sub dgvaufbauen()
        Dim sql As String = ""

        DGVKorrekturen.Enabled = False
        cmdKorrektur.Enabled = False
        txtBestellung.Text = ""

        sql = "SELECT "
        sql &= " ""apOrders"".""ID"" as apOrders_ID," & vbNewLine
        sql &= " ""apOrders"".""OrderNr"" as aporders_ordernr " & vbNewLine
        sql &= " FROM"
        sql &= " ""apOrders"""
        ' The LEFT JOIN with the IS NULL test keeps only orders that have no BRARENO row.
        ' Inserting such a row is therefore what removes an order from this list.
        sql &= " LEFT OUTER JOIN ""BRARENO"" ON (""apOrders"".""ID"" = ""BRARENO"".""ASORDERID"" )" & vbNewLine
        sql &= " where ("
        sql &= " (""BRARENO"".""ASORDERID"" is null) AND " & vbNewLine
        ' Each flag filter accepts 0 or NULL, so orders whose shipped, archived or cancelled
        ' column was never set still count as open.
        sql &= " (""apOrders"".""AppShipped""=0 or ""apOrders"".""AppShipped"" IS NULL) AND " & vbNewLine
        sql &= " (""apOrders"".""Archived""=0 or ""apOrders"".""Archived"" IS NULL) AND " & vbNewLine
        sql &= " (""apOrders"".""IsCanceled""=0 or ""apOrders"".""IsCanceled"" IS NULL)  " & vbNewLine
        sql &= " );"

        ' The result goes into the KORREKTUR table of the shared FBDataset, which is also what
        ' cmdAllekorrigieren_Click walks through.
        FBFillDataset("KORREKTUR", FBDataAdapter_KORREKTUR, "", sql, "", FB_CON_byzo, Nothing)

        ' With no rows, every grid-related control is hidden and the method returns before
        ' binding, so the grid's DataSource is not reassigned.
        If FBDataset.Tables("KORREKTUR").Rows.Count = 0 Then
            Meldung = "Keine Bestellung gefunden, die nicht schon zugewiesen wurden."

            DGVKorrekturen.Visible = False
            lblBestellung.Visible = False
            txtBestellung.Visible = False
            cmdKorrektur.Visible = False
            cmdAllekorrigieren.Visible = False
            pbarFortschritt.Visible = False
            MessageBox.Show(Meldung)
            Exit Sub
        Else
            DGVKorrekturen.Enabled = True
            DGVKorrekturen.Visible = True
            lblBestellung.Visible = True
            txtBestellung.Visible = True
            cmdKorrektur.Visible = True
            cmdAllekorrigieren.Visible = False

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
        ' The status row shows the row count, for example "Anzahl: 3" for three open orders.
        DGVKorrekturen.StatusRowText = "Anzahl: " & CStr(FBDataset.Tables("KORREKTUR").Rows.Count)
    End Sub

    Private Sub DGVKorrekturen_CellClick(ByVal source As Object, ByVal e As PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs) Handles DGVKorrekturen.CellClick
        DGVTabellenfelderClick(e)
    End Sub

    Private Sub DGVKorrekturen_RowSelected(ByVal sender As Object, ByVal e As PureComponents.EntrySet.Lists.LightGrid.RowSelectedEventArgs) Handles DGVKorrekturen.RowSelected
        ' A selection is routed through the click handler with a built CellClickEventArgs, so
        ' selecting a row updates txtBestellung the same way a cell click does.
        DGVKorrekturen_CellClick(DGVKorrekturen, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(e.Cell))
    End Sub
    ''' <summary>
    ''' Zelle is not read, because the method scans every grid row instead. This is why
    ''' cmdKorrektur_Click can call it with Nothing to refresh the text from the current selection.
    ''' </summary>
    Sub DGVTabellenfelderClick(ByVal Zelle As PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs)

        Dim p As Integer
        Dim s As String = ""

        p = 0

        For p = 0 To DGVKorrekturen.Rows.Count - 1
            If DGVKorrekturen.Rows(p).Selected = True Then
                ' Cell 0 is the first query column, apOrders_ID, so the text collects internal IDs
                ' rather than order numbers. With rows 12 and 15 selected, s becomes "12,15," and
                ' the trailing comma is cut below.
                s += StringNOTDBNull(DGVKorrekturen.Rows(p).Cells(0).Text, "") & ","
            End If
        Next

        If s.EndsWith(",") Then
            s = Microsoft.VisualBasic.Left(s, s.Length - 1)
        End If

        txtBestellung.Text = s
    End Sub

    Private Sub cmdKorrektur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdKorrektur.Click
        Dim s As String = ""
        Dim id As String
        Dim ids() As String
        Dim i As Integer
        Dim antwort As DialogResult

        id = ""
        i = 0

        ' The selection is read again before the check, so any manual edit of txtBestellung is
        ' replaced by what the grid has selected.
        DGVTabellenfelderClick(Nothing)
        If txtBestellung.Text = "" Then
            Meldung = "Keine Zeile mit einer Bestellung ist markiert."
            MessageBox.Show(Meldung)
            Exit Sub
        End If

        Meldung = "Sind Sie sicher, dass die markierten Bestellungen: " & txtBestellung.Text & " als bereits abgeholt markiert werden soll?"
        antwort = MessageBox.Show(Meldung, "löschen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If antwort <> Windows.Forms.DialogResult.Yes Then
            Exit Sub
        End If

        ' Splitting "12,15" gives two IDs. Each one goes unquoted into the ASORDERID value, so the
        ' text must hold numeric IDs only.
        ids = txtBestellung.Text.Split(CChar(","))

        pbarFortschritt.Visible = True
        pbarFortschritt.Minimum = 0
        ' Maximum is one above the ID count, so the last Value, equal to the count, stays within
        ' range.
        pbarFortschritt.Maximum = ids.Length + 1
        i = 0
        For Each id In ids
            s = "insert into BRARENO (asorderid,ascfreference) values "
            s &= " ("
            s = s & id.ToString & ","
            ' The fixed ascfreference text tags the row as manually booked out. Once the row
            ' exists, the LEFT JOIN in dgvaufbauen excludes the order.
            s &= "'<manuell_ausgebucht>');"

            FBExecuteSQLNonQuery(s, FB_CON_byzo)

            i += 1
            pbarFortschritt.Value = i
        Next
        pbarFortschritt.Visible = False

        dgvaufbauen()
    End Sub

    Private Sub cmdAllekorrigieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAllekorrigieren.Click
        Dim s As String = ""
        Dim i As Integer
        Dim antwort As DialogResult

        i = 0

        Meldung = "Sollen wirklich alle nicht zuweisbaren Bestellungen, die älter sind als 7 Tage automatisch auf 'abgearbeitet' gesetzt werden?"
        antwort = MessageBox.Show(Meldung, "Alle abarbeiten?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If antwort = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        pbarFortschritt.Minimum = 0

        Try
            ' Maximum is the row count plus one, for example 51 for 50 rows, so the final Value of
            ' 50 stays in range.
            pbarFortschritt.Maximum = FBDataset.Tables("Korrektur").Rows.Count + 1
        Catch ex As Exception

        End Try

        pbarFortschritt.Visible = True

        For Each dr As DataRow In FBDataset.Tables("Korrektur").Rows
            ' An order is booked out when its order time plus seven days lies before now. An order
            ' from ten days ago qualifies; one from three days ago does not. The 1900 default
            ' passed to DateNOTDBNull would qualify as well.
            If DateAdd(DateInterval.Day, 7, DateNOTDBNull(dr("scswflex_ordertime").ToString, #1/1/1900#)) < Now Then
                s = "insert into BRARENO (asorderid,ascfreference) values "
                s &= " ("
                s = s & dr("apOrders_ID").ToString & ","
                s &= "'<manuell_ausgebucht>');"
                FBExecuteSQLNonQuery(s, FB_CON_byzo)
                Protokoll.WriteEntry(s, 10)
            End If
            ' i counts every row visited, whether booked out or not, so the bar tracks rows
            ' checked rather than rows inserted.
            i += 1
            pbarFortschritt.Value = i
        Next
        pbarFortschritt.Visible = False

        dgvaufbauen()
    End Sub

    Private Sub cmdRedoOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRedoOrder.Click
        Dim s As String = ""
        Dim bestellnr As String = ""
        Dim dro_TR As DataRow
        Dim i As Integer

        Dim iddoc As Long

        'aod=AllOrderDetails

        i = 0
        iddoc = 0

        Meldung = "Für Testzwecke kann es sinnvoll sein eine bereits eingelesene Bestellung erneut einzulesen." & vbNewLine
        Meldung &= "Damit das funktioniert MUSS der Vorgang im büro+ manuell gelöscht werden." & vbNewLine
        Meldung &= "im ASCFlex wird lediglich hinterlegt, dass die Bestellung erneut geholt wird. Das passiert beim nächsten Bestellung-Sync." & vbNewLine
        Meldung &= "Alle Positionen zu dieser Bestellung werden ebenfalls neu eingelesen." & vbNewLine
        Meldung &= "Geben Sie die byzo-Bestellnummer ein (Axxxx), die erneut geholt werden soll:"

        ' InputBox also returns an empty string on Cancel, so cancelling and entering nothing both
        ' end the handler below.
        bestellnr = InputBox(Meldung, "Bestellung neu einlesen", "")

        If bestellnr = "" Then
            Exit Sub
        End If

        ' Doubling single quotes keeps an order number that contains an apostrophe inside the SQL
        ' string literal.
        s = "Select ""ID"",""OrderNr"" from ""apOrders"" where ""apOrders"".""OrderNr""='" & bestellnr.Replace("'", "''") & "';"

        iddoc = FBGetIDVALUE(s, FB_CON_byzo)
        ' A result of 0 from FBGetIDVALUE is taken to mean that no order has this number.
        If iddoc = 0 Then
            MessageBox.Show("Kann diese Bestellung nicht finden.")
            Exit Sub
        End If

        s = "Select ""ID"" from ""transactions"" where ""transactions"".""OrderDBID""=" & iddoc.ToString & ";"
        'unverbuchte Bestellungen raussuchen. Keine Prüfung ob irgendeine Position bereits gewandert ist, seis gegeben.

        FBFillDataset("aod", FBDataAdapter_ASorder, "", s, "", FB_CON_byzo, Nothing)

        pbarFortschritt.Minimum = 0
        ' Here Maximum equals the row count exactly. With zero positions the loop is skipped, and
        ' only the order-level deletes run.
        pbarFortschritt.Maximum = FBDataset.Tables("aod").Rows.Count
        pbarFortschritt.Value = 0
        pbarFortschritt.Visible = True

        i = 0
        For Each dro_TR In FBDataset.Tables("aod").Rows

            ' Each transaction ID of the order is matched against ASORDERPOSID, removing the link
            ' rows for that order's positions so they are read in again.
            s = "delete from ""BRARENO"" where ""BRARENO"".""ASORDERPOSID""=" & dro_TR("ID").ToString
            FBExecuteSQLNonQuery(s, FB_CON_byzo)
            Protokoll.WriteEntryProcedure(s, 10)

            i += 1
            pbarFortschritt.Value = i

        Next

        ' The order-level link rows are removed after the position links. Together the three
        ' deletes leave no BRARENO reference to this order or its positions.
        s = "delete from ""BRARENO"" where ""BRARENO"".""ASORDERID""=" & iddoc.ToString
        FBExecuteSQLNonQuery(s, FB_CON_byzo)

        s = "delete from ""BRARENO"" where ""BRARENO"".""ASORDERSPECIALID""=" & iddoc.ToString
        FBExecuteSQLNonQuery(s, FB_CON_byzo)

        pbarFortschritt.Visible = False

        ' Rebuilding the list brings the order back into it if its flags still mark it as open,
        ' because its BRARENO order row is gone.
        dgvaufbauen()

        Meldung = "Die Bestellung " & bestellnr & " wird beim nächsten Sync neu eingelesen. Bitte daran denken diese zunächst im büro+ zu löschen."
        MessageBox.Show(Meldung)
    End Sub


    ''' <summary>
    ''' Nothing is loaded here; the grid is filled in the Shown handler.
    ''' </summary>
    Private Sub frmEinstReorgOrderKorrektur_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
