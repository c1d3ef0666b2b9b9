''' <summary>
''' Shows a grid of articles whose rows in sync_a_artikel carry change='D', and copies their IDs and
''' numbers to the clipboard. When the form is shown, it opens the database. DeleteRefresh then
''' removes rows whose article number no longer exists as a RefCode in the byzo StockItem table.
''' ShowGrid then reloads the remaining rows and binds them. DeleteRefresh and ShowGrid both refill
''' the shared FBDataset table "Loeschliste", so the last fill is what the grid shows. The refresh
''' button repeats the same pair of calls, and the exit button stores the column layout that the
''' next Shown event restores.
''' </summary>
Public Class frmDeleteList

  Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
    Dim strLayout As String = ""

    'Spaltenlayout holen und in Einstellungen speichern.
    strLayout = LightGrid_SaveColumnLayoutOrder(Me.DGVASStockDeleteList)
    FBSetProgrammParameter("LAYOUT_LOESCHLISTE", FBProgramParameterType.STRING, strLayout, "APPPARAMETER", Nothing)

    FBHashProgrammParameter.Clear()
    Protokoll.WriteEntry("Löschliste wurde beendet", 999)
    LoeschListeCheck()
    Me.Close()
  End Sub

  Private Sub frmDeleteList_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    ' This runs on every close, including the one after a failed database open in
    ' frmDeleteList_Shown.
    Call frmHauptForm.MenueDarstellung(True)
    Call frmHauptForm.Statusbar_Eintragen()
  End Sub

  Private Sub frmDeleteList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

  End Sub

  Public Sub DeleteRefresh()
    Dim strSQLTEMP As String = ""
    Dim objForeignID As Long = 0

    'die Liste schon mal updaten. Das könnten auch die Fremd ID's los sein (Artikel wurde im "byzo" schon gelöscht)
    strSQLTEMP = "Select * from sync_a_artikel where sync_a_artikel.change='D';"
    FBFillDataset("Loeschliste", FBDataAdapter_Loeschliste, "", strSQLTEMP, "", Nothing, Nothing)
    If IsNothing(FBDataset.Tables("Loeschliste")) = True Then
      Exit Sub
    End If

    For Each DTRow1 As DataRow In FBDataset.Tables("Loeschliste").Rows
      ' Doubling single quotes keeps the literal valid; an article number O'Neil becomes
      ' 'O''Neil'.
      strSQLTEMP = "Select ""ID"" from ""StockItem"" where ""RefCode""='" & DTRow1.Item("ASARTNR").ToString.Trim.Replace("'", "''") & "';"
      objForeignID = FBGetIDVALUE(strSQLTEMP, FB_CON_byzo)
      ' A returned ID of 0 counts as not found in byzo, so the sync row is deleted because nothing
      ' is left to remove there.
      If objForeignID = 0 Then
        strSQLTEMP = "Delete from sync_a_artikel where sync_a_artikel.ASARTNR='" & DTRow1.Item("ASARTNR").ToString.Trim.Replace("'", "''") & "';"
        FBExecuteSQLNonQuery(strSQLTEMP, Nothing)
      End If
    Next
  End Sub

  Public Sub ShowGrid()
    Dim strSQLTEMP As String = ""
    Dim strText As String = ""


    'die Liste zurücksetzen
    strSQLTEMP = "Select ASID, ASARTNR as Artikelnummer from sync_a_artikel where sync_a_artikel.change='D';"
    ' This refill replaces the table that DeleteRefresh loaded and keeps only the rows that
    ' survived pruning, with ASARTNR aliased as Artikelnummer for the loop below.
    FBFillDataset("Loeschliste", FBDataAdapter_Loeschliste, "", strSQLTEMP, "", Nothing, Nothing)
    If IsNothing(FBDataset.Tables("Loeschliste")) = True Then
      Exit Sub
    End If

    Me.DGVASStockDeleteList.AllowAutomaticColumnResizing = True
    Me.DGVASStockDeleteList.AllowColumnWidthChange = True
    Me.DGVASStockDeleteList.AllowDeleting = False
    Me.DGVASStockDeleteList.AllowDrop = False
    Me.DGVASStockDeleteList.AllowEditing = False
    Me.DGVASStockDeleteList.AllowFixedColumnChange = False
    Me.DGVASStockDeleteList.AllowRowHeightChange = False
    Me.DGVASStockDeleteList.ShowFxRow = False
    Me.DGVASStockDeleteList.ShowFxText = False
    Me.DGVASStockDeleteList.ShowInsertRow = False
    Me.DGVASStockDeleteList.ShowTotalRow = False
    Me.DGVASStockDeleteList.ShowFilterRow = False

    Me.DGVASStockDeleteList.Style.ListStyle.AlternatingRowBackColor = Color.LightYellow
    Me.DGVASStockDeleteList.AutoBinding = True
    Me.DGVASStockDeleteList.HeaderText = "Liste mit Artikeln, die im byzo zu löschen sind - die Nummern stehen auch in der Zwischenablage."
    Try
      ' Any exception here is swallowed, for example when the grid has no columns yet.
      Me.DGVASStockDeleteList.TotalRowColumn = Me.DGVASStockDeleteList.Columns(0)
    Catch ex As Exception
    End Try

    Me.DGVASStockDeleteList.DataSource = FBDataset.Tables("Loeschliste")
    ' The header line keeps strText non-empty even with zero rows. An ASID of 17 with a blank
    ' number adds the line "17, <Artikel ohne Artikelnummer>".
    strText = "ID,Artikelnummer (ReferenzCode)" & vbNewLine
    For Each DTRow1 As DataRow In FBDataset.Tables("Loeschliste").Rows
      'Hinweis: Hier wird die ASARTNR und nicht die ASID benötigt welche momentan durch die Konfiguration der Felder ziemlich egal ist.
      If StringNOTDBNull(DTRow1.Item("Artikelnummer").ToString.Trim, "") = "" Then 'Achtung: der ReferenzCode muss im byzo als Pflichtfeld mit HINWEIS eingegeben werden.
        strText = strText & StringNOTDBNull(DTRow1.Item("ASID").ToString.Trim, "") & ", " & "<Artikel ohne Artikelnummer>" & vbNewLine
      Else
        strText = strText & StringNOTDBNull(DTRow1.Item("ASID").ToString.Trim, "") & ", " & DTRow1.Item("Artikelnummer").ToString & vbNewLine
      End If
    Next

    Me.DGVASStockDeleteList.TotalRowFunction = CType(2, PureComponents.EntrySet.Lists.LightGridTotalRowFunction)
    ' The total row function is set, but the row stays hidden.
    Me.DGVASStockDeleteList.ShowTotalRow = False
    Me.DGVASStockDeleteList.Refresh()

    Clipboard.SetText(strText)
  End Sub

  Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
    Windows.Forms.Cursor.Current = Cursors.WaitCursor

    ' Pruning runs before ShowGrid, so the grid lists only articles still present in byzo.
    Call Me.DeleteRefresh()
    Call Me.ShowGrid()

    Windows.Forms.Cursor.Current = Cursors.Default
  End Sub

  Private Sub frmDeleteList_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
    Dim strLayout As String = ""

    ' Without an open database, the form closes before any query runs.
    If ASDatenbankOeffnen() = False Then
      MessageBox.Show("Die Datenbank konnte nicht geöffnet werden!", "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Me.Close()
      Exit Sub
    End If

    Call Me.DeleteRefresh()
    Call Me.ShowGrid()

    'Spaltenlayout laden
    strLayout = CType(FBGetProgrammParameter("LAYOUT_LOESCHLISTE", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), String)
    ' The stored layout is applied after ShowGrid has bound the data source, so the grid's columns
    ' exist.
    LightGrid_LoadColumnLayoutOrder(Me.DGVASStockDeleteList, strLayout)

  End Sub
End Class
