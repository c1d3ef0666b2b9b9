''' <summary>
''' Lets the user mark open orders as already handled for one of up to eight configured special
''' article number slots by writing marker rows into BRARENO. On show, the combo is filled with the
''' numbers of the non-empty SONDERARTNR1 to SONDERARTNR8 parameters. dgvaufbauen then loads into
''' the shared FBDataset table KORREKTUR every open order that still lacks a BRARENO row for the
''' chosen slot. Selecting grid rows copies their order IDs into txtBestellungen, which is the only
''' input cmdKorrektur_Click reads. After inserting the rows it reloads the grid, so the marked
''' orders disappear from the list.
''' </summary>
Public Class frmEinstReorgSonderArtNrKorrektur

    Private Sub frmEinstReorgSonderArtNrKorrektur_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        'CB lesen
        Dim IntSonderArtNrIterator As Integer
        Dim StrSonderArtNr As String = ""

        IntSonderArtNrIterator = 0
        ComboSonderArtNr.Items.Clear()

        ' Only the slot number is added, not the parameter value: if only SONDERARTNR3 holds text,
        ' the combo contains just "3", which later becomes the reference 'sonderartnr3'.
        For IntSonderArtNrIterator = 1 To 8

            ' Trimming makes a parameter that holds only spaces count as unconfigured.
            StrSonderArtNr = CStr(FBGetProgrammParameter("SONDERARTNR" & IntSonderArtNrIterator.ToString, mdlFBDatenbank.FBProgramParameterType.STRING, "APPPARAMETER", Nothing)).Trim

            If StrSonderArtNr.Length > 0 Then
                ComboSonderArtNr.Items.Add(IntSonderArtNrIterator.ToString)
            End If
        Next

        Meldung = "Es kann vorkommen, dass Sonderartikelnummern zu Vorgängen hinzugebucht werden sollen, dessen Vorgänge aber nicht im büro+ existieren." & vbCrLf
        Meldung &= "Hier können Sie diese Sonderartikelnummern als 'bearbeitet' markieren."

        lblHinweis.Text = Meldung

        If Me.ComboSonderArtNr.Items.Count = 0 Then
            Meldung = "Es sind keine Sonderartikelnummern hinterlegt. Somit kann hier nichts eingestellt werden."
            MessageBox.Show(Meldung)

            DGVKorrekturen.Enabled = False
            cmdKorrektur.Enabled = False

            txtBestellungen.Enabled = False
            ComboSonderArtNr.Enabled = False

            Exit Sub
        Else
            DGVKorrekturen.Enabled = True
            cmdKorrektur.Enabled = True

            txtBestellungen.Enabled = True
            ComboSonderArtNr.Enabled = True

        End If

        ComboSonderArtNr.SelectedIndex = 0


    End Sub

    ''' <summary>
    ''' Clearing txtBestellungen first keeps IDs selected for a previously chosen slot from being
    ''' submitted against the newly chosen one.
    ''' </summary>
    Sub dgvaufbauen()
        Dim StrSQL As String = ""

        DGVKorrekturen.Enabled = False
        cmdKorrektur.Enabled = False

        txtBestellungen.Text = ""

        StrSQL = "SELECT "
        StrSQL += " ""apOrders"".""ID"" as apOrders_ID," & vbCrLf
        StrSQL += " ""apOrders"".""OrderNr"" as aporders_ordernr," & vbCrLf
        StrSQL += " ""apOrders"".""AppShipped"" as aporders_appshipped," & vbCrLf
        StrSQL += " ""apOrders"".""Archived"" as aporders_archived, " & vbCrLf
        StrSQL += " ""apOrders"".""IsCanceled"" as aporders_iscanceled, " & vbCrLf
        StrSQL += " ""BRARENO"".""ASORDERSPECIALID"" as brareno_asorderspecialid," & vbCrLf
        StrSQL += " ""BRARENO"".""ASCFREFERENCE"" as brareno_ascfreference" & vbCrLf
        StrSQL += " FROM" & vbCrLf
        StrSQL += " ""apOrders""" & vbCrLf
        ' The slot condition sits in the ON clause, so orders that only have rows for other slots
        ' still join as nulls; together with the IS NULL test below this keeps only orders with no
        ' marker for this slot.
        StrSQL += " LEFT OUTER JOIN ""BRARENO"" ON (""apOrders"".""ID"" = ""BRARENO"".""ASORDERSPECIALID"" and ""BRARENO"".""ASCFREFERENCE"" ='sonderartnr" & ComboSonderArtNr.Text.ToString.Replace("'", "''") & "')" & vbCrLf
        StrSQL += " WHERE (" & vbCrLf
        StrSQL += " (""BRARENO"".""ASORDERSPECIALID"" is null) AND " & vbCrLf
        ' A NULL flag is treated like 0, so orders whose shipped, archived or canceled flags were
        ' never set still count as open.
        StrSQL += " (""apOrders"".""AppShipped""=0 or ""apOrders"".""AppShipped"" IS NULL) AND " & vbCrLf
        StrSQL += " (""apOrders"".""Archived""=0 or ""apOrders"".""Archived"" IS NULL) AND " & vbCrLf
        StrSQL += " (""apOrders"".""IsCanceled""=0 or ""apOrders"".""IsCanceled"" IS NULL)  " & vbCrLf
        StrSQL += " );"

        FBFillDataset("KORREKTUR", FBDataAdapter_KORREKTUR, "", StrSQL, "", FB_CON_byzo, Nothing)

        ' On an empty result the controls are hidden and the previous binding is left in place;
        ' the next non-empty load makes them visible again.
        If FBDataset.Tables("KORREKTUR").Rows.Count = 0 Then
            Meldung = "Keine Bestellung gefunden, wo die Sonderartikelnummer: " & ComboSonderArtNr.Text & " nicht schon zugewiesen wurden."


            DGVKorrekturen.Visible = False
            lblBestellposition.Visible = False
            txtBestellungen.Visible = False
            cmdKorrektur.Visible = False

            MessageBox.Show(Meldung)

            Exit Sub
        End If

        DGVKorrekturen.Enabled = True


        DGVKorrekturen.Visible = True
        lblBestellposition.Visible = True
        txtBestellungen.Visible = True
        cmdKorrektur.Visible = True

        cmdKorrektur.Enabled = True

        DGVKorrekturen.ShowGridHeader = False
        DGVKorrekturen.ShowInsertRow = False
        DGVKorrekturen.ShowRowHeader = False
        DGVKorrekturen.ShowInsertRow = False
        DGVKorrekturen.ShowTotalRow = False
        DGVKorrekturen.ShowFilterRow = False

        'Banding verhindern
        DGVKorrekturen.AllowBanding = False
        DGVKorrekturen.AllowDeleting = False

        ' The table must be assigned before DataBind, which fills the grid from it.
        DGVKorrekturen.DataSource = FBDataset.Tables("KORREKTUR")
        DGVKorrekturen.AutoBinding = True

        DGVKorrekturen.DataBind()
        'und jetzt den Statusrow
        DGVKorrekturen.ShowStatusRow = True
        ' The count comes from the dataset table, not from the grid rows.
        DGVKorrekturen.StatusRowText = "Anzahl: " & FBDataset.Tables("KORREKTUR").Rows.Count.ToString

    End Sub

    Private Sub DGVKorrekturen_CellClick(source As Object, e As PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs) Handles DGVKorrekturen.CellClick
        DGVTabellenfelderClick(e)
    End Sub

    ''' <summary>
    ''' Selecting a row by keyboard or code is routed through the click handler, so txtBestellungen
    ''' always reflects the current selection.
    ''' </summary>
    Private Sub DGVKorrekturen_RowSelected(sender As System.Object, e As PureComponents.EntrySet.Lists.LightGrid.RowSelectedEventArgs) Handles DGVKorrekturen.RowSelected
        DGVKorrekturen_CellClick(DGVKorrekturen, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(e.Cell))
    End Sub

    Sub DGVTabellenfelderClick(ByVal Zelle As PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs)

        Dim IntIterator As Integer
        Dim StrAktuelleBestellnummern As String = ""

        IntIterator = 0

        ' Column 0 is apOrders_ID because it is the first column in the SELECT. For example,
        ' selecting the rows with IDs 12 and 15 yields "12,15," and then "12,15".
        For IntIterator = 0 To Me.DGVKorrekturen.Rows.Count - 1
            If DGVKorrekturen.Rows(IntIterator).Selected Then
                StrAktuelleBestellnummern &= StringNOTDBNull(DGVKorrekturen.Rows(IntIterator).Cells(0).Text, "") & ","
            End If

        Next

        If StrAktuelleBestellnummern.EndsWith(",") Then
            StrAktuelleBestellnummern = Strings.Left(StrAktuelleBestellnummern, StrAktuelleBestellnummern.Length - 1)
        End If

        txtBestellungen.Text = StrAktuelleBestellnummern

    End Sub

    Private Sub cmdKorrektur_Click(sender As System.Object, e As System.EventArgs) Handles cmdKorrektur.Click
        Dim StrSQL As String = ""
        Dim StrBestellNummern() As String
        Dim ResultDialog As DialogResult
        Dim IntIterator As Integer

        IntIterator = 0


        ' An empty box means no row is selected, because it is filled only from the grid
        ' selection.
        If txtBestellungen.Text = "" Then
            Meldung = "Keine Zeile mit einer Bestellung ist markiert."
            MessageBox.Show(Meldung)
            Exit Sub
        End If

        Meldung = "Sind Sie sicher, dass für die markierten Bestellung: " & txtBestellungen.Text & " die SonderArtNr: " & ComboSonderArtNr.Text & " als bereits abgeholt markiert werden soll?"

        ' The default button is No, so pressing Enter cancels.
        ResultDialog = MessageBox.Show(Meldung, "löschen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, CType(0, MessageBoxOptions), False)

        If Not ResultDialog = Windows.Forms.DialogResult.Yes Then Exit Sub


        StrBestellNummern = txtBestellungen.Text.Split(","c)

        PBarFortschritt.Visible = True
        PBarFortschritt.Minimum = 0
        ' The maximum is one more than the number of IDs, so with two IDs the bar stops at 2 of 3
        ' and never fills.
        PBarFortschritt.Maximum = StrBestellNummern.Length + 1

        IntIterator = 0

        For Each ItemForDelete As String In StrBestellNummern
            StrSQL = "insert into ""BRARENO"" (ASORDERSPECIALID,ASCFREFERENCE) values "
            StrSQL &= " ("
            ' The ID is written unquoted, so each comma-separated entry must be numeric for the
            ' INSERT to succeed.
            StrSQL &= ItemForDelete.ToString & ","
            StrSQL &= "'sonderartnr" & ComboSonderArtNr.Text.ToString.Replace("'", "''") & "');"

            ' Each ID is inserted with its own statement, so rows inserted before a failing one
            ' stay in place.
            FBExecuteSQLNonQuery(StrSQL, FB_CON_byzo)

            IntIterator = IntIterator + 1
            PBarFortschritt.Value = IntIterator

        Next

        PBarFortschritt.Visible = False

        ' Reloading applies the anti-join again, so the orders just marked drop out of the list
        ' and the selection box is cleared.
        dgvaufbauen()

    End Sub

    Private Sub cmdRefresh_Click(sender As System.Object, e As System.EventArgs) Handles cmdRefresh.Click

        ' Runs the query again for the slot currently selected in the combo.
        dgvaufbauen()

    End Sub

End Class
