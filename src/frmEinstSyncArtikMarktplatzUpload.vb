' A settings form for the marketplace upload fields. Each target field in the Feldzuweisungen
' table (target table StockItemDetail) gets a formula, and the form previews that formula against
' a chosen demo article. Shown builds the marketplace list from the '*'-separated UsedSiteID
' parameter, fills the grid for the selected marketplace through DGVFuellen and looks up the demo
' article. Selecting a grid row copies its columns into hidden labels and edit controls, and every
' edit re-evaluates the formula in Feldzuweisung_Textchange. The hidden lblID names the row being
' edited, and FeldzuweisungSpeichern writes the controls back to that row before another row is
' loaded, when a checkbox loses focus and when the form closes.
Imports PureComponents
Imports PureComponents.EntrySet
Imports BpNT

Public Class frmEinstSyncArtikMarktplatzUpload
    ''' <summary>
    ''' Maps column names such as "FELDZUWEISUNG" or "PFLICHT" to grid column indexes. DGVFuellen
    ''' rebuilds it, so every row read through it depends on DGVFuellen having run first.
    ''' </summary>
    Private HashSpaltenindex As New Hashtable
    ''' <summary>
    ''' Holds the PFLICHT flag of the row last loaded into the controls. A required field whose
    ''' preview is empty is reported as an error.
    ''' </summary>
    Private Ist_Pflichtfeld As Boolean = False
    ''' <summary>
    ''' True only while cmdCheckAllForErrors walks all rows. It stops each simulated row click from
    ''' saving the previous row, re-running Formular_CheckGesperrt and recoloring the grid.
    ''' </summary>
    Private LupenFeldercheck As Boolean = False
    ''' <summary>
    ''' When False, Shown shrinks both HTML checkboxes to zero size so they cannot be seen.
    ''' </summary>
    Private HTML_Uebertragen_Anzeigen As Boolean = True

    ''' <summary>
    ''' Items exist only if Shown found at least one known marketplace. Without them the grid was
    ''' never laid out, so the layout and the demo article number are not saved. The current field
    ''' assignment is saved in either case.
    ''' </summary>
    Private Sub frmEinstSyncArtikMarktplatzUpload_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Layoutstr As String = ""
        If ComboMarktplatzUpload.Items.Count > 0 Then
            Layoutstr = LightGrid_SaveColumnLayoutOrder(DGVFelder)
            FBSetProgrammParameter("LAYOUT_ARTIKEL_UPLOAD", FBProgramParameterType.STRING, Layoutstr, "APPPARAMETER", Nothing)
            FBSetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, ComboBPVorschauDemoArtikNr.Text, "APPPARAMETER", Nothing)
        End If

        FeldzuweisungSpeichern()
        LupenFeldercheck = False
    End Sub


    ''' <summary>
    ''' Fills the demo article picker with at most 10 articles, taken in "Nr" index order from the
    ''' start of the table, each shown as "ArtNr - Suchbeg".
    ''' </summary>
    Private Sub frmEinstSyncArtikelMarktplatzUpload_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim Zaehler As Integer = 0
        Dim st As String = ""
        Protokoll.WriteEntry("Modul: Einstellungen->Artikel Marktplatz Uploadfelder wurde aufgerufen", 999)
        'Demo-Daten:
        ComboBPVorschauDemoArtikNr.Items.Clear()
        ' Any active range is cancelled so that First starts at the true beginning of the article
        ' table and not inside an earlier filter.
        If BPArtikel.IsRanged Then BPArtikel.CancelRange()

        BPArtikel.Indices("Nr").Select()
        BPArtikel.First()
        ' The loop stops at end of table or after 10 entries. With an empty article table the
        ' picker stays empty.
        While Not BPArtikel.Eof And Zaehler < 10
            st = StringNOTDBNull(BPARTIKEL_ARTNR.Text, "") & " - " & StringNOTDBNull(BPArtikel.Fields("Suchbeg").Text, "")
            ComboBPVorschauDemoArtikNr.Items.Add(st)
            Zaehler = Zaehler + 1
            BPArtikel.Next()
        End While
    End Sub


    ''' <summary>
    ''' Runs the startup sequence in order: marketplace list, grid, demo article lookup, first row
    ''' preview. It also hides the labels that serve only as holders for the selected row's values.
    ''' </summary>
    Private Sub frmEinstSyncArtikMarktplatzUpload_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown
        'Daten abfragen:
        Dim DemoArtikelnummerAlt As String = ""
        Dim Layoutstr As String = ""
        ' Example: a parameter "77*3*" splits into "77", "3" and an empty piece. The empty piece
        ' is skipped, each known ID gets its labelled combo entry, and an ID not in the list adds
        ' nothing.
        Dim Siteids As String = FBGetProgrammParameter("UsedSiteID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString()
        Dim Zaehler As Integer = 0
        Dim Posids() As String
        Dim Cur_Posids As Integer

        Layoutstr = FBGetProgrammParameter("LAYOUT_ARTIKEL_UPLOAD", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)

        GetAlleFormularControls(Me)

        LupenFeldercheck = False
        Formular_DontShowIDEInformation(Me)

        Posids = Siteids.Split(CChar("*"))
        For Zaehler = 0 To Posids.Length - 1
            If Posids(Zaehler).Length > 0 Then
                Cur_Posids = CInt(Posids(Zaehler))

                If Cur_Posids = 77 Then
                    ComboMarktplatzUpload.Items.Add("77 - Deutschland")
                ElseIf Cur_Posids = 0 Then
                    ComboMarktplatzUpload.Items.Add("0 - USA")
                ElseIf Cur_Posids = 2 Then
                    ComboMarktplatzUpload.Items.Add("2 - Kanada")
                ElseIf Cur_Posids = 3 Then
                    ComboMarktplatzUpload.Items.Add("3 - Grossbritannien")
                ElseIf Cur_Posids = 15 Then
                    ComboMarktplatzUpload.Items.Add("15 - Australien")
                ElseIf Cur_Posids = 16 Then
                    ComboMarktplatzUpload.Items.Add("16 - Österreich")
                ElseIf Cur_Posids = 23 Then
                    ComboMarktplatzUpload.Items.Add("23 - Belgien (französisch)")
                ElseIf Cur_Posids = 71 Then
                    ComboMarktplatzUpload.Items.Add("71 - Frankreich")
                ElseIf Cur_Posids = 100 Then
                    ComboMarktplatzUpload.Items.Add("100 - USA Ebay Motors")
                ElseIf Cur_Posids = 101 Then
                    ComboMarktplatzUpload.Items.Add("101 - Italien")
                ElseIf Cur_Posids = 123 Then
                    ComboMarktplatzUpload.Items.Add("123 - Belgien (flämisch)")
                ElseIf Cur_Posids = 146 Then
                    ComboMarktplatzUpload.Items.Add("146 - Niederlande")
                ElseIf Cur_Posids = 186 Then
                    ComboMarktplatzUpload.Items.Add("186 - Spanien")
                ElseIf Cur_Posids = 193 Then
                    ComboMarktplatzUpload.Items.Add("193 - Schweiz")
                ElseIf Cur_Posids = 196 Then
                    ComboMarktplatzUpload.Items.Add("196 - Taiwan")
                ElseIf Cur_Posids = 201 Then
                    ComboMarktplatzUpload.Items.Add("201 - Hong Kong")
                ElseIf Cur_Posids = 203 Then
                    ComboMarktplatzUpload.Items.Add("203 - Indien")
                ElseIf Cur_Posids = 205 Then
                    ComboMarktplatzUpload.Items.Add("205 - Irland")
                ElseIf Cur_Posids = 207 Then
                    ComboMarktplatzUpload.Items.Add("207 - Malysien")
                ElseIf Cur_Posids = 211 Then
                    ComboMarktplatzUpload.Items.Add("211 - Philippinen")
                ElseIf Cur_Posids = 212 Then
                    ComboMarktplatzUpload.Items.Add("212 - Polen")
                ElseIf Cur_Posids = 216 Then
                    ComboMarktplatzUpload.Items.Add("216 - Singapur")
                ElseIf Cur_Posids = 218 Then
                    ComboMarktplatzUpload.Items.Add("218 - Schweden")
                End If

            End If
        Next

        ' With no marketplace the form stops here. The grid stays empty, and FormClosing then
        ' skips saving the layout.
        If ComboMarktplatzUpload.Items.Count = 0 Then
            Meldung = "Die verwendeten Marktplätze müssen unter Artikel --> Allgemein erst hinterlegt werden!"
            MessageBox.Show(Meldung)
            Exit Sub
        End If

        ' Selecting the first marketplace raises SelectedIndexChanged, which loads its fields into
        ' the grid.
        ComboMarktplatzUpload.SelectedIndex = 0

        If BPArtikel.IsRanged Then BPArtikel.CancelRange()

        BPArtikel.Indices("Nr").Select()
        BPArtikel.First()

        If BPArtikel.RecordCount = 0 Then
            Try
                If BPArtikel.RecordCount = 0 Then
                    MessageBox.Show("Bitte legen Sie im büro+ einen Artikel an - nur so können Sie die Funktionsweise richtig erkennen.")
                End If
            Catch ex As Exception

            End Try
        End If
        ' The TextChanged handler is detached so that restoring the saved demo article does not
        ' start the one-second lookup timer. The lookup is run directly further down.
        RemoveHandler ComboBPVorschauDemoArtikNr.TextChanged, AddressOf ComboBPVorschauDemoArtikNr_TextChanged

        ' The saved value is the full picker text, for example "1001 - Schraube".
        ' ComboASVorschauDemoNr_Textchange later cuts it back to the article number.
        DemoArtikelnummerAlt = StringNOTDBNull(FBGetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim

        Try
            If DemoArtikelnummerAlt <> "" Then
                ComboBPVorschauDemoArtikNr.Text = DemoArtikelnummerAlt
            Else
                ' If Load found no articles the picker is empty, and this index throws. The empty
                ' Catch then leaves the picker without a selection.
                ComboBPVorschauDemoArtikNr.SelectedIndex = 0
            End If
        Catch ex As Exception
        End Try

        ' The grid must be filled before the saved column layout is applied and before
        ' HashSpaltenindex is used below.
        DGVFuellen()
        LightGrid_LoadColumnLayoutOrder(DGVFelder, Layoutstr)

        Formular_CheckGesperrt()
        ' Marks grid rows whose assignment differs from their default (VORGABE), using the column
        ' indexes just built by DGVFuellen.
        LightGrid_Unterschiede_einfaerben(DGVFelder, CInt(HashSpaltenindex("FELDZUWEISUNG")), CInt(HashSpaltenindex("VORGABE")), True)

        ' Once attached, any change to this button's text acts as a click, so the default layout
        ' named by the new text is offered at once.
        AddHandler cmdLoadDefaultLayout.TextChanged, AddressOf cmdLoadDefaultLayout_TextChanged

        If HTML_Uebertragen_Anzeigen = False Then
            chkHTML.Size = New Size(0, 0)
            chkHTML_Schriftart.Size = New Size(0, 0)
        End If

        ' From here on, typing in the demo picker restarts the one-second lookup timer. The direct
        ' call that follows loads the demo article variables and then refreshes the preview.
        AddHandler ComboBPVorschauDemoArtikNr.TextChanged, AddressOf ComboBPVorschauDemoArtikNr_TextChanged
        ComboASVorschauDemoNr_Textchange()

        ' The preview is refreshed only when Formular_DGVShowFirstRow reports True.
        If Formular_DGVShowFirstRow(HashSpaltenindex) = True Then
            Feldzuweisung_Textchange()
        End If


        ' These labels carry the selected row's values (ID, target table, type, description,
        ' allowed values) for the save and preview code, so they stay on the form at zero size.
        lblFeldbeschreibung.Size = New Size(0, 0)
        lblPossibleValues.Size = New Size(0, 0)
        lblZielTabelle.Size = New Size(0, 0)
        lblID.Size = New Size(0, 0)
        lblFeldTyp.Size = New Size(0, 0)
    End Sub


    ''' <summary>
    ''' Wires the accept and close buttons of the default-value panel before Formular_VorgabeClick
    ''' opens it for this form.
    ''' </summary>
    Private Sub cmdVorgabe_Click(sender As System.Object, e As System.EventArgs) Handles cmdVorgabe.Click
        AddHandler cmdVorgabeUebernehmen.Click, AddressOf Formular_CMDVorgabeUebernehmen_click
        AddHandler cmdVorgabeClose.Click, AddressOf Formular_cmdVorgabeClose_Click
        Formular_VorgabeClick(Me)
    End Sub

    ''' <summary>
    ''' Reloads the FELDZUWEISUNGEN dataset table with the visible upload rows of the selected
    ''' marketplace, ordered by field name, and rebinds the grid. It also replaces HashSpaltenindex
    ''' with the column map returned by Formular_DGVFuellen.
    ''' </summary>
    Public Sub DGVFuellen()
        Dim SQLStr As String = ""
        Dim value As String = ""
        Dim Spalte As PureComponents.EntrySet.Lists.LightGridColumn = Nothing

        ' Val reads the leading number of the combo text, so "77 - Deutschland" gives "77". Text
        ' without a leading number gives "0".
        value = CStr(Val(ComboMarktplatzUpload.Text)).Trim
        HashSpaltenindex.Clear()
        'Dynamisches Dataset vom Marktplatz Upload holen
        SQLStr = "Select * from Feldzuweisungen where "
        SQLStr &= " (Zieltabelle='StockItemDetail') AND "
        SQLStr &= " UPORDOWN='UP' "
        SQLStr &= " and invisible=0 "
        SQLStr &= " and Quelltabelle='MARKTPLATZUPLOAD' "
        SQLStr &= " and Marktplatz = '" & value & "'"
        SQLStr &= " order by feldname;"

        ' The rows land in dataset table "FELDZUWEISUNGEN". FeldzuweisungSpeichern later finds
        ' rows there by ID.
        FBFillDataset("FELDZUWEISUNGEN", FBDataAdapter_FELDZUWEISUNGEN_Articles, "", SQLStr, "", Nothing, Nothing)

        HashSpaltenindex = Formular_DGVFuellen(Nothing)
        DGVFelder.DataSource = FBDataset.Tables("FELDZUWEISUNGEN")
    End Sub

    Private Sub DGVFelder_CellClick(ByVal source As Object, ByVal e As PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs) Handles DGVFelder.CellClick
        ' A negative row index means the click did not hit a data row, so nothing is loaded.
        If e.Cell.Row.Index < 0 Then Exit Sub
        DGVTabellenfelderClick(e)
    End Sub

    ''' <summary>
    ''' A locked field cannot be edited. Otherwise a double click opens the formula editor through
    ''' its button.
    ''' </summary>
    Private Sub DGVFelder_CellDoubleClick(ByVal source As Object, ByVal e As PureComponents.EntrySet.Lists.LightGrid.CellDoubleClickEventArgs) Handles DGVFelder.CellDoubleClick
        If chkGesperrt.Checked = True Then
            MessageBox.Show("Gesperrt!")
            Exit Sub
        End If

        cmdLL_FX.PerformClick()
    End Sub

    ''' <summary>
    ''' Selecting a row by keyboard or code is routed through the same path as a mouse click.
    ''' </summary>
    Private Sub DGVFelder_RowSelected(ByVal sender As Object, ByVal e As PureComponents.EntrySet.Lists.LightGrid.RowSelectedEventArgs) Handles DGVFelder.RowSelected
        DGVFelder_CellClick(DGVFelder, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(e.Cell))
    End Sub

    ''' <summary>
    ''' Loads one grid row into the edit controls. It first saves the row that was being edited,
    ''' which lblID still names at that point. Then it copies each column through HashSpaltenindex
    ''' into the labels and checkboxes, and finally sets the grid status text.
    ''' </summary>
    Sub DGVTabellenfelderClick(ByVal Zelle As PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs)
        Dim GehMehEinheit As Boolean = True
        Dim FBST As String = ""
        Dim Laenge As Integer = 0
        Dim StatusText As String = ""
        Dim TestvariableFelder(2) As String

        ' The save must happen before lblID is overwritten below, or the edits would be written to
        ' the new row's ID.
        If LupenFeldercheck = False Then
            If lblID.Text <> "" And lblID.Text <> "ID" Then FeldzuweisungSpeichern()
        End If
        ' While the row's values are copied into the checkboxes, these handlers are detached so
        ' that setting them neither saves a half-loaded row nor starts extra previews. They are
        ' attached again at the end.
        RemoveHandler chkFeldNoUpdate.LostFocus, AddressOf chkFeldNoUpdate_LostFocus
        RemoveHandler chkHTML.CheckedChanged, AddressOf chkHTML_CheckedChanged
        RemoveHandler chkHTML.LostFocus, AddressOf chkHTML_LostFocus
        RemoveHandler chkinaktiv.LostFocus, AddressOf chkinaktiv_LostFocus

        ' A missing or DBNull PFLICHT value counts as not required.
        Ist_Pflichtfeld = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(CInt(HashSpaltenindex("PFLICHT"))).Text, False)

        lblPossibleValues.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(CInt(HashSpaltenindex("POSSIBLEVALUES"))).Text, "")
        lblFeldname.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(CInt(HashSpaltenindex("FELDNAME"))).Text, "")
        lblID.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(CInt(HashSpaltenindex("ID"))).Text, "")
        lblZielTabelle.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(CInt(HashSpaltenindex("ZIELTABELLE"))).Text, "")
        lblFeldbeschreibung.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(CInt(HashSpaltenindex("FELDBESCHREIBUNG"))).Text, "")

        chkFeldNoUpdate.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(CInt(HashSpaltenindex("FELDNOUPDATE"))).Text, False)
        chkHTML.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(CInt(HashSpaltenindex("HTML"))).Text, False)
        chkHTML_Schriftart.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(CInt(HashSpaltenindex("HTML_SCHRIFTART"))).Text, False)
        chkinaktiv.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(CInt(HashSpaltenindex("INAKTIV"))).Text, False)

        lblFeldTyp.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(CInt(HashSpaltenindex("FELDTYP"))).Text, "")

        txtVorgabe.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(CInt(HashSpaltenindex("VORGABE"))).Text, "")
        chkGesperrt.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(CInt(HashSpaltenindex("GESPERRT"))).Text, False)

        ' Setting the text to the value it already has raises no TextChanged, so the preview is
        ' refreshed explicitly in that case. Otherwise the assignment on the next line triggers it
        ' through txtFeldzuweisung_TextChanged.
        If txtFeldzuweisung.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(CInt(HashSpaltenindex("FELDZUWEISUNG"))).Text, "") Then Call Feldzuweisung_Textchange()
        txtFeldzuweisung.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(CInt(HashSpaltenindex("FELDZUWEISUNG"))).Text, "")

        Laenge = IntegerNotDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(CInt(HashSpaltenindex("FELDLAENGE"))).Text, 0)

        'Spaltennamen Ok... Feldnamen dann setzen entsprechend
        StatusText = lblFeldname.Text & " - " & lblFeldTyp.Text
        ' Example: name "Title", type "STRING", length 80 and description "Titel" give "Title -
        ' STRING(80) : Titel". A length of 0 leaves out the parentheses.
        If Laenge > 0 Then
            StatusText &= "(" & Laenge.ToString & ")"
        End If
        StatusText &= " : " & lblFeldbeschreibung.Text
        If chkGesperrt.Checked = True Then StatusText &= " Das Feld ist gesperrt - eine andere Zuweisung zu hinterlegen ist nicht möglich!"
        ' GehMehEinheit is always True here, so the second case handles required fields. Both
        ' cases act only on an empty assignment; a filled one keeps the preview produced by
        ' Feldzuweisung_Textchange.
        Select Case Ist_Pflichtfeld
            Case False
                If txtFeldzuweisung.Text.Trim = "" Then
                    lblVorschau.Text = ""
                    lblVorschau.Style.BackColor = Color.LightGreen
                End If
            Case GehMehEinheit
                If txtFeldzuweisung.Text.Trim = "" Then
                    lblVorschau.Text = "FEHLER: Pflichtfeld nicht gefüllt"
                    lblVorschau.Style.BackColor = Color.LightPink
                End If
        End Select

        DGVFelder.StatusRowText = StatusText
        DGVFelder.HeaderText = StatusText

        ' During the batch check the lock state is not re-evaluated for each row.
        If LupenFeldercheck = False Then Formular_CheckGesperrt()

        AddHandler chkFeldNoUpdate.LostFocus, AddressOf chkFeldNoUpdate_LostFocus
        AddHandler chkHTML.CheckedChanged, AddressOf chkHTML_CheckedChanged
        AddHandler chkHTML.LostFocus, AddressOf chkHTML_LostFocus
        AddHandler chkinaktiv.LostFocus, AddressOf chkinaktiv_LostFocus

        txtFeldzuweisung.AllowDrop = True

    End Sub

    ''' <summary>
    ''' Writes the edit controls back to the row named by lblID, first in the database and then in
    ''' the cached dataset row, so the grid shows the change without a reload. Checkbox values are
    ''' stored as the strings "True" and "False".
    ''' </summary>
    Sub FeldzuweisungSpeichern()
        Dim sqlCmd As FirebirdSql.Data.FirebirdClient.FbCommand
        Dim SQLStr As String = ""
        ' "ID" is treated like an empty value, meaning that no row has been loaded yet.
        If lblID.Text = "" Or lblID.Text = "ID" Then Exit Sub
        SQLStr = "Update Feldzuweisungen set "
        SQLStr &= " Feldzuweisung=@Feldzuweisung,FeldNoUpdate=@FeldNoUpdate,HTML=@HTML,HTML_SCHRIFTART=@HTML_SCHRIFTART,INAKTIV=@INAKTIV "
        SQLStr &= " where id=@id;"

        sqlCmd = New FirebirdSql.Data.FirebirdClient.FbCommand(SQLStr)
        sqlCmd.Parameters.AddWithValue("@Feldzuweisung", txtFeldzuweisung.Text)
        sqlCmd.Parameters.AddWithValue("@FeldNoUpdate", chkFeldNoUpdate.Checked.ToString)
        sqlCmd.Parameters.AddWithValue("@HTML", chkHTML.Checked.ToString)
        sqlCmd.Parameters.AddWithValue("@HTML_SCHRIFTART", chkHTML_Schriftart.Checked.ToString)
        sqlCmd.Parameters.AddWithValue("@INAKTIV", chkinaktiv.Checked.ToString)
        sqlCmd.Parameters.AddWithValue("@ID", CInt(lblID.Text))

        ' If the database update fails, the cached row is left as it was, so grid and database
        ' stay in agreement.
        If FBExecuteQueryWithParameter(sqlCmd).Result = False Then
            sqlCmd.Dispose()
            Exit Sub
        End If

        sqlCmd.Dispose()

        ' DataTable.Rows.Find only works when the table has a primary key. If no cached row
        ' matches, only the database was changed.
        Dim row As System.Data.DataRow = FBDataset.Tables("FELDZUWEISUNGEN").Rows.Find(CInt(lblID.Text))
        If IsNothing(row) = False Then
            row.BeginEdit()
            row("FELDZUWEISUNG") = txtFeldzuweisung.Text
            row("FeldNoUpdate") = chkFeldNoUpdate.Checked.ToString
            row("HTML") = chkHTML.Checked.ToString
            row("HTML_SCHRIFTART") = chkHTML_Schriftart.Checked.ToString
            row("INAKTIV") = chkinaktiv.Checked.ToString
            ' CHANGETIME is set only in the cached row, from the local clock.
            row("CHANGETIME") = Now
            row.EndEdit()
        End If
    End Sub
    ''' <summary>
    ''' The handler is removed while Formular_LL_FX_Click runs so that a repeated click cannot
    ''' re-enter it, and then added back.
    ''' </summary>
    Private Sub cmdLL_FX_Click(sender As System.Object, e As System.EventArgs) Handles cmdLL_FX.Click
        RemoveHandler cmdLL_FX.Click, AddressOf cmdLL_FX_Click
        Formular_LL_FX_Click(Me)
        AddHandler cmdLL_FX.Click, AddressOf cmdLL_FX_Click
    End Sub

    Private Sub txtFeldzuweisung_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtFeldzuweisung.TextChanged
        Feldzuweisung_Textchange()
    End Sub

    ''' <summary>
    ''' Recomputes the preview for the selected field from the demo article data. It also stores in
    ''' the database which identifiers the formula uses, checks the result against the allowed
    ''' values and the required flag, and colors the preview green or pink. The batch check reads
    ''' that color to find errors.
    ''' </summary>
    Sub Feldzuweisung_Textchange()
        Dim SQLStr As String = ""
        Dim sqlCmd As FirebirdSql.Data.FirebirdClient.FbCommand
        ' The order of the checks matters: a demo article that was not found is reported before a
        ' missing field, and in both cases the formula button is disabled and nothing is
        ' evaluated.
        lblPlausibilitätsprüfung.Visible = False

        'Falls kein noch Artikel gefunden wurde oder nicht gewünscht ist, Meldung machen und nichts durchführen
        If ComboBPVorschauDemoArtikNr.Style.BackColor = Color.LightPink Then
            lblVorschau.Text = "<DER DEMO ARTIKEL KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ARTNR EINTRAGEN>"
            lblVorschau.Style.BackColor = Color.LightPink
            cmdLL_FX.Enabled = False
            Exit Sub
        End If
        If lblID.Text = "" Or lblID.Text = "ID" Then
            lblVorschau.Text = "<KEIN ZIELFELD AUSGEWÄHLT>"
            lblVorschau.Style.BackColor = Color.LightPink
            cmdLL_FX.Enabled = False
            Exit Sub
        Else
            cmdLL_FX.Enabled = True
        End If
        txtFeldzuweisung.BackColor = System.Drawing.Color.LightGreen
        lblVorschau.Style.BackColor = System.Drawing.Color.White

        Dim Feldtest As String = txtFeldzuweisung.Text
        Dim Feldname As String = lblFeldname.Text
        Dim Grafikfeld As Boolean = False
        Dim Feldtyp As combit.ListLabel19.LlFieldType

        ' Converts the field type text to a ListLabel field type.
        Feldtyp = LL19.LL_GET_Feldtyp(lblFeldTyp.Text.ToUpper)

        ' Fields are defined again only when the target field changes. The last target is kept in
        ' Formular_FX_LetztesZielFeld, so switching back and forth between rows redefines the
        ' fields each time.
        If lblFeldname.Text <> Formular_FX_LetztesZielFeld Then
            Formular_FX_LetztesZielFeld = lblFeldname.Text
            LL_Define_Fields(lblFeldname.Text, True)
        End If
        ' When any ListLabel fields are defined, the expression is evaluated with the graphic flag
        ' set.
        If LL19.LL.Fields.Count > 0 Then
            Grafikfeld = True
        Else
            Grafikfeld = False
        End If

        ' An empty formula clears the stored identifier list. Any failure of that update is
        ' ignored.
        If Feldtest = "" Then
            lblVorschau.Text = ""
            Try
                SQLStr = "Update Feldzuweisungen set UsedIdentifiers='' where ID=@ID;"
                sqlCmd = New FirebirdSql.Data.FirebirdClient.FbCommand(SQLStr)
                sqlCmd.Parameters.AddWithValue("@ID", CInt(lblID.Text))
                FBExecuteQueryWithParameter(sqlCmd)
                sqlCmd.Dispose()
            Catch ex As Exception
            End Try

        Else
            Try
                'Datensatz schonmal klarmachen - Text ist auch leer
                SQLStr = "Update Feldzuweisungen set UsedIdentifiers=@UsedIdentifiers where ID=@ID;"
                sqlCmd = New FirebirdSql.Data.FirebirdClient.FbCommand(SQLStr)
                ' The identifier list is saved before the formula is evaluated, so it is stored
                ' even when evaluation throws.
                sqlCmd.Parameters.AddWithValue("@UsedIdentifiers", "" & LL19.LL_Get_UsedIdentifierslist(Feldtest))
                sqlCmd.Parameters.AddWithValue("@ID", CInt(lblID.Text))
                FBExecuteQueryWithParameter(sqlCmd)
                sqlCmd.Dispose()

                ' The evaluated text uses "¶" for line breaks, which is turned into CRLF here. The
                ' allowed-value check below compares this text before any HTML conversion.
                lblVorschau.Text = Replacestr(LL19.LL.EvaluateExpression(Feldtest, Grafikfeld), "¶", vbCrLf)
                If lblPossibleValues.Text.Trim <> "" Then
                    Dim tempStr() As String
                    ' The allowed values are trimmed and compared with the whole preview, ignoring
                    ' case. Example: "NEW, USED" accepts "used".
                    tempStr = Array.ConvertAll(Split(lblPossibleValues.Text.ToUpper, ","), Function(s As String) s.Trim)
                    If Array.IndexOf(tempStr, lblVorschau.Text.ToUpper) >= 0 Then
                        lblPlausibilitätsprüfung.Visible = False
                    Else
                        lblPlausibilitätsprüfung.Text = "Der Vorschauwert ist ungültig." & vbCrLf & "Die möglichen Werte wären: " & vbCrLf & lblPossibleValues.Text
                        lblPlausibilitätsprüfung.Top = DGVFelder.Location.Y + DGVFelder.Height - 50
                        lblPlausibilitätsprüfung.Left = txtFeldzuweisung.Left
                        lblPlausibilitätsprüfung.Visible = True
                        lblVorschau.Style.BackColor = Color.LightPink
                    End If
                Else
                    lblPlausibilitätsprüfung.Visible = False
                End If
            Catch ex As Exception
                ' Any failure while saving or evaluating becomes a preview starting with "FEHLER".
                ' The color step below turns that pink, and the batch check then counts it.
                lblVorschau.Text = "FEHLER:" & ex.Message

            End Try
        End If

        'Pflichtfeld?
        If Ist_Pflichtfeld = True And lblVorschau.Text.Trim = "" Then
            ' A required field whose result is empty or whitespace becomes an error even if the
            ' formula itself evaluated without problems.
            lblVorschau.Text = "FEHLER: Pflichtfeld nicht gefüllt"
        End If

        ' HTML conversion applies only to successful previews. The font option is passed as the
        ' string "TRUE" or "FALSE". Green is not set when the allowed-value check has already
        ' colored the preview pink.
        If lblVorschau.Text.StartsWith("FEHLER") Then
            lblVorschau.Style.BackColor = Color.LightPink
        Else
            If Not lblPlausibilitätsprüfung.Visible Then lblVorschau.Style.BackColor = Color.LightGreen
            If chkHTML.Checked = True Then
                If chkHTML_Schriftart.Checked = True Then
                    lblVorschau.Text = mdlRTF2HTML.ConvertRTF2HTML(lblVorschau.Text, "TRUE")
                Else
                    lblVorschau.Text = mdlRTF2HTML.ConvertRTF2HTML(lblVorschau.Text, "FALSE")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Debounces typing in the demo picker. Each change restarts a one-second timer, so typing
    ''' "1001" quickly causes one lookup, one second after the last key.
    ''' </summary>
    Private Sub ComboBPVorschauDemoArtikNr_TextChanged(sender As Object, e As System.EventArgs) Handles ComboBPVorschauDemoArtikNr.TextChanged
        Timer_VorschauDemoNr.Stop()
        Timer_VorschauDemoNr.Interval = 1000
        Timer_VorschauDemoNr.Start()

    End Sub

    Private Sub chkHTML_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkHTML.CheckedChanged
        Feldzuweisung_Textchange()
    End Sub
    Private Sub chkHTML_Schriftart_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkHTML_Schriftart.CheckedChanged
        Feldzuweisung_Textchange()
    End Sub

    ''' <summary>
    ''' Selecting an entry refreshes the preview at once, using whatever demo variables are
    ''' currently loaded.
    ''' </summary>
    Private Sub ComboBPVorschauDemoArtikNr_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBPVorschauDemoArtikNr.SelectedIndexChanged
        Feldzuweisung_Textchange()
    End Sub

    ''' <summary>
    ''' Refreshes the stored field list for every marketplace in the combo, removes the rows of
    ''' marketplaces no longer listed and then reapplies two fixed field settings.
    ''' </summary>
    Private Sub cmdFeldListeAktualisieren_Click(sender As System.Object, e As System.EventArgs) Handles cmdFeldListeAktualisieren.Click
        Dim st As String = ""
        Dim Result As System.Windows.Forms.DialogResult
        Dim SQLStr As String = ""
        Dim Tabellennamen As New List(Of String)
        Dim Zaehler As Integer = 0

        ' The default button is No, so pressing Enter does not start the refresh.
        Result = MessageBox.Show("Soll die Feldliste aktualisiert werden?", "Feldliste aktualisieren?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If Result = System.Windows.Forms.DialogResult.No Then Exit Sub

        ' Builds a delete of every marketplace row whose marketplace is none of the listed ones.
        ' Example: sites 77 and 3 give "... Marktplatz <> '77' AND Marktplatz <> '3'".
        SQLStr = "Delete from Feldzuweisungen where Quelltabelle='MARKTPLATZUPLOAD' AND "
        'Für jede Site einen Datensatz hizufügen
        For Zaehler = 0 To ComboMarktplatzUpload.Items.Count - 1
            ' Val turns the entry "3 - Grossbritannien" into "3".
            st = CStr(Val(ComboMarktplatzUpload.Items(Zaehler).ToString()))

            Tabellennamen.Clear()
            Tabellennamen.Add("StockItemDetail")
            ' If refreshing any marketplace fails, the method stops before anything is deleted or
            ' updated.
            If Feldzuweisungsliste_AS_aktualisieren(Tabellennamen, "MARKTPLATZUPLOAD", st) = False Then Exit Sub
            SQLStr &= " Feldzuweisungen.Marktplatz <> '" & st & "' AND"

        Next
        ' With at least one marketplace the text ends in " AND", and those three characters are
        ' cut off. With none, it still ends in "AND " with a trailing space, so no delete runs at
        ' all.
        If SQLStr.EndsWith("AND") Then
            SQLStr = Microsoft.VisualBasic.Left(SQLStr, SQLStr.Length - 3)
            FBExecuteSQLNonQuery(SQLStr, Nothing)
        End If

        ' CurrencyCode is always marked as required, whatever the refresh stored for it.
        SQLStr = "Update Feldzuweisungen set Pflicht='True' where Feldname='CurrencyCode' and Zieltabelle='StockItemDetail';"
        FBExecuteSQLNonQuery(SQLStr, Nothing)

        ' CustomItemSpecifics gets the description and default that point to the formula builder
        ' behind cmdMagic.
        SQLStr = "Update Feldzuweisungen set Feldbeschreibung='Artikel Merkmale',Vorgabe='<MAGIC BUTTON>' where Feldzuweisungen.Feldname='CustomItemSpecifics' and Zieltabelle='StockItemDetail';"
        FBExecuteSQLNonQuery(SQLStr, Nothing)


        ' The grid is reloaded so it shows the refreshed and pruned rows.
        DGVFuellen()
    End Sub

    ''' <summary>
    ''' Loads one of two stored default column layouts, chosen by the button's current text. The
    ''' same method also runs when that text changes.
    ''' </summary>
    Private Sub cmdLoadDefaultLayout_Click(sender As System.Object, e As System.EventArgs) Handles cmdLoadDefaultLayout.Click
        ' The text "LAYOUT" means that no layout has been chosen yet.
        If CType(sender, PureComponents.EntrySet.Controls.CommandButton).Text.ToUpper = "LAYOUT" Then Exit Sub

        Dim Result As DialogResult
        Dim Layout As String = ""

        ' "2 ZEILEN" selects the two-line default (VORGABE2). Any other text selects the one-line
        ' default (VORGABE1).
        If CType(sender, PureComponents.EntrySet.Controls.CommandButton).Text.ToUpper = "2 ZEILEN" Then
            Meldung = "Soll die Standardansicht (2 Zeilen) der Tabelle geladen werden?"
        Else
            Meldung = "Soll die Standardansicht (1 Zeile) der Tabelle geladen werden?"
        End If

        Result = MessageBox.Show(Meldung, "Layout zurücksetzen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                 MessageBoxDefaultButton.Button2)
        If Result = Windows.Forms.DialogResult.No Then Exit Sub


        If CType(sender, PureComponents.EntrySet.Controls.CommandButton).Text.ToUpper = "2 ZEILEN" Then
            Layout = FBGetProgrammParameter("LAYOUT_ARTIKEL_UPLOAD_VORGABE2", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        Else
            Layout = FBGetProgrammParameter("LAYOUT_ARTIKEL_UPLOAD_VORGABE1", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        End If
        LightGrid_LoadColumnLayoutOrder(DGVFelder, Layout)

    End Sub

    ''' <summary>
    ''' Attached in Shown, so a change of the button text loads the chosen layout after a
    ''' confirmation.
    ''' </summary>
    Private Sub cmdLoadDefaultLayout_TextChanged(sender As System.Object, e As System.EventArgs)
        cmdLoadDefaultLayout.PerformClick()
    End Sub

    ''' <summary>
    ''' Key presses in the assignment box go to Formular_Lupe. cmdMagic sends F2 into this box.
    ''' </summary>
    Private Sub txtFeldzuweisung_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtFeldzuweisung.KeyDown
        Formular_Lupe(sender, e)
    End Sub

    ''' <summary>
    ''' Switching the marketplace reloads the grid for that marketplace.
    ''' </summary>
    Private Sub ComboMarktplatzUpload_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboMarktplatzUpload.SelectedIndexChanged
        DGVFuellen()
    End Sub

    ''' <summary>
    ''' Loads every grid row in turn as if clicked, and collects the names of the fields whose
    ''' preview ends up pink. Duplicates are skipped, and the list is shown sorted.
    ''' </summary>
    Private Sub cmdCheckAllForErrors_Click(sender As System.Object, e As System.EventArgs) Handles cmdCheckAllForErrors.Click
        Dim Fehlerzelle As New List(Of String)
        Dim Zaehler As Integer
        ' The check is refused when the preview shows the demo-article-not-found text, because
        ' every field would then fail.
        Fehlerzelle.Clear()
        'Mit Demoartikel wird gründlich getestet um die Fehler auszumachen
        If lblVorschau.Text = "<DER DEMO ARTIKEL KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ARTNR EINTRAGEN>" Then
            MessageBox.Show("Kein gültiger Artikel ausgewählt - die Prüfung kann nicht erfolgen.")
            Exit Sub
        End If

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        FeldzuweisungSpeichern()
        ' The current row is saved first. The flag then keeps the simulated clicks from saving or
        ' recoloring each row.
        LupenFeldercheck = True

        For Zaehler = 0 To DGVFelder.Rows.Count - 1
            DGVFelder.ScrollToRow(Zaehler)
            DGVFelder.Rows(Zaehler).Cells(1).Selected = True
            ' Clicking cell 1 of the row loads it into the controls, and setting the assignment
            ' text recomputes the preview.
            DGVFelder_CellClick(DGVFelder, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(DGVFelder.Rows(Zaehler).Cells(1)))

            DGVFelder.Refresh()
            ' Pink covers every error path: a failed evaluation, a value not among the allowed
            ' ones and an empty required field.
            If lblVorschau.Style.BackColor = Color.LightPink Then

                If Fehlerzelle.Contains(lblFeldname.Text) = False Then Fehlerzelle.Add(lblFeldname.Text)
            End If
        Next
        ' The flag is reset so that normal clicks save again.
        LupenFeldercheck = False

        System.Windows.Forms.Cursor.Current = Cursors.Default

        If Fehlerzelle.Count = 0 Then
            Meldung = "Alle Felder konnten zugewiesen werden."
        Else
            Fehlerzelle.Sort()
            Meldung = "Folgende Felder enthalten Fehler:" & vbCrLf
            For Each Zelle As String In Fehlerzelle
                Meldung &= Zelle & vbCrLf
            Next
        End If
        MessageBox.Show(Meldung)
    End Sub


    ''' <summary>
    ''' PureLightGridMouseScroll gives the row to move to, or a negative value when there is none.
    ''' That row is then loaded like a click.
    ''' </summary>
    Private Sub DGVFelder_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DGVFelder.MouseWheel
        Dim Row As Integer = 0
        Row = PureLightGridMouseScroll(e, DGVFelder)
        If Row < 0 Then Exit Sub

        DGVFelder_CellClick(DGVFelder, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(DGVFelder.Rows(Row).Cells(1)))
        DGVFelder.Refresh()
    End Sub

    ''' <summary>
    ''' Leaving any of the option checkboxes saves the current row at once.
    ''' </summary>
    Private Sub chkinaktiv_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkinaktiv.LostFocus
        FeldzuweisungSpeichern()
    End Sub

    Private Sub chkHTML_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkHTML.LostFocus
        FeldzuweisungSpeichern()
    End Sub

    Private Sub chkFeldNoUpdate_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFeldNoUpdate.LostFocus
        FeldzuweisungSpeichern()
    End Sub

    Private Sub chkHTML_Schriftart_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkHTML_Schriftart.LostFocus
        FeldzuweisungSpeichern()
    End Sub

    ''' <summary>
    ''' The timer fires once per burst of typing, because it stops itself before the lookup.
    ''' </summary>
    Private Sub Timer_VorschauDemoNr_Tick(sender As System.Object, e As System.EventArgs) Handles Timer_VorschauDemoNr.Tick
        Timer_VorschauDemoNr.Stop()
        ComboASVorschauDemoNr_Textchange()
    End Sub

    ''' <summary>
    ''' Finds the demo article by number and loads its data into the report variables: the article,
    ''' its product group and its manufacturer address. A group or manufacturer that is missing or
    ''' not found is loaded with the new-entry flag set. The preview is refreshed afterwards.
    ''' </summary>
    Sub ComboASVorschauDemoNr_Textchange()
        Dim DemoArtikelnummer As String = ""
        Dim NeuerEintrag As Boolean = False
        Dim HerstellerNr As String = "", WarengruppenNr As String = ""

        DemoArtikelnummer = ComboBPVorschauDemoArtikNr.Text
        ' Example: "1001 - Schraube" has " - " at position 5, so Left takes 4 characters, giving
        ' "1001".
        If InStr(DemoArtikelnummer, " - ") > 0 Then DemoArtikelnummer = Microsoft.VisualBasic.Left(DemoArtikelnummer, InStr(DemoArtikelnummer, " - ") - 1).Trim

        DemoArtikelnummer = Trim(DemoArtikelnummer)

        ' The range is cancelled and the "Nr" index selected so that GotoKey searches the whole
        ' table by article number.
        If BPArtikel.IsRanged Then BPArtikel.CancelRange()
        BPArtikel.First()
        BPArtikel.Indices.Item("Nr").Select()
        BPArtikel.SetKey()
        BPARTIKEL_ARTNR.AsString = DemoArtikelnummer

        ' When the article is not found the method leaves early. It does not reach the preview
        ' refresh, so the not-found text stays visible.
        If BPArtikel.GotoKey = False Then
            lblVorschau.Text = "<DER DEMO ARTIKEL KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ARTNR EINTRAGEN>"
            Protokoll.WriteErrorEntry("DemoArtikel: *" & DemoArtikelnummer & "* kann nicht gefunden werden.")
            ComboBPVorschauDemoArtikNr.Style.BackColor = Color.LightPink
            lblVorschau.Style.BackColor = Color.LightPink
            cmdLL_FX.Enabled = False
            Exit Sub
        Else
            lblVorschau.Text = ""

            Protokoll.WriteEntry("------------ Demo Artikelnummer: " & DemoArtikelnummer & " ------------", 999)

            ' Formular_Felddarstellung(False) here and (True) after the last variable load enclose
            ' the whole load.
            Formular_Felddarstellung(False)

            ' Loads the found article's fields as variables under the name ARTIKEL.
            LL_GetVariables_From_BP("ARTIKEL", "ARTIKEL", True, Nothing, False, False)

            'Warengruppe ermitteln
            Try
                ' Reading the field may throw. In that case the product group is treated as
                ' missing.
                WarengruppenNr = StringNOTDBNull(BPArtikel.Fields("WgrNr").Text, "")
            Catch ex As Exception
                WarengruppenNr = ""
            End Try
            ' The flag stays True unless a group record is actually found, and it is passed to the
            ' WARENGRUPPEN load.
            NeuerEintrag = True
            If WarengruppenNr.Trim <> "" Then

                BPWarengruppen.First()
                BPWarengruppen.Indices.Item("Nr").Select()
                BPWarengruppen.SetKey()
                BPWarengruppen.Fields("WgrNr").AsString = WarengruppenNr
                If BPWarengruppen.GotoKey Then
                    NeuerEintrag = False
                Else
                    Meldung = "Keine gültige Warengruppennummer bei diesem Artikel hinterlegt (" & DemoArtikelnummer & ") - Dummy-Daten werden verwendet."
                    Protokoll.WriteErrorEntry(Meldung)
                End If

            End If

            'neu: 01.08.2016
            LL_GetVariables_From_BP("WARENGRUPPEN", "WARENGRUPPEN", False, Nothing, NeuerEintrag, False)

            'Herstellernummer ermitteln
            Try
                ' The manufacturer number is read the same way as the product group, and a failure
                ' likewise counts as missing.
                HerstellerNr = StringNOTDBNull(BPArtikel.Fields("HstAdrNr").Text, "")
            Catch ex As Exception
                HerstellerNr = ""
            End Try
            ' The flag stays True unless the manufacturer address is found, and it is passed to
            ' the load of HERSTELLERADRESSE.
            NeuerEintrag = True
            If HerstellerNr.Trim <> "" Then

                BPAdressen.First()
                BPAdressen.Indices.Item("Nr").Select()
                BPAdressen.SetKey()
                BPAdressen_AdrNr.AsString = HerstellerNr
                If BPAdressen.GotoKey Then
                    NeuerEintrag = False
                Else
                    Meldung = "Keine gültige Herstelleradressnummer bei diesem Artikel hinterlegt (" & DemoArtikelnummer & ") - Dummy-Daten werden verwendet."
                    Protokoll.WriteErrorEntry(Meldung)
                End If

            End If


            'neu: 01.08.2016
            LL_GetVariables_From_BP("ADRESSEN", "HERSTELLERADRESSE", False, Nothing, NeuerEintrag, False)
            Formular_Felddarstellung(True)

            ComboBPVorschauDemoArtikNr.Style.BackColor = Color.LightGreen
            cmdLL_FX.Enabled = True
        End If
        ' Reached only after a successful lookup, so the preview is rebuilt with the new article's
        ' data.
        Feldzuweisung_Textchange()
    End Sub

    ''' <summary>
    ''' A new field name decides whether the formula builder button is shown. Outside the batch
    ''' check it also recolors the grid rows whose assignment differs from the default.
    ''' </summary>
    Private Sub lblFeldname_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblFeldname.TextChanged
        CMDRelationCheck()
        If LupenFeldercheck = True Then Exit Sub
        LightGrid_Unterschiede_einfaerben(DGVFelder, CInt(HashSpaltenindex("FELDZUWEISUNG")), CInt(HashSpaltenindex("VORGABE")), False)
    End Sub

    ''' <summary>
    ''' The formula builder button is shown only when the field is CustomItemSpecifics, compared
    ''' without regard to case.
    ''' </summary>
    Sub CMDRelationCheck()
        Dim Feldname As String = lblFeldname.Text.ToUpper
        If Feldname = "CUSTOMITEMSPECIFICS" Then
            cmdMagic.Visible = True
        Else
            cmdMagic.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Builds a formula template for CustomItemSpecifics from selection field numbers typed by the
    ''' user. It puts the template into the assignment box, where the user still has to remove the
    ''' help lines that start with "-".
    ''' </summary>
    Private Sub cmdMagic_Click(sender As System.Object, e As System.EventArgs) Handles cmdMagic.Click
        Dim Ergebnis As String = ""
        Dim Result As System.Windows.Forms.DialogResult
        Dim Zaehler As Integer = 0
        Dim Selektionsfelder As String = ""
        Dim SelektionsfelderArray() As String
        Dim Bezeichnung As String = ""
        Dim Feldname As String = lblFeldname.Text.ToUpper

        ' The button only acts on CustomItemSpecifics, which repeats the visibility rule of
        ' CMDRelationCheck.
        If Feldname <> "CUSTOMITEMSPECIFICS" Then Exit Sub
        Meldung = "Soll die Vorgaben hinterlegt werden? Die Zuweisung muss dann noch manuell erfolgen."
        Result = MessageBox.Show(Meldung, "Automatisch setzen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                 MessageBoxDefaultButton.Button2)
        If Result = Windows.Forms.DialogResult.No Then Exit Sub

        Cursor.Current = Cursors.WaitCursor

        Select Case lblFeldname.Text.ToUpper
            Case "CUSTOMITEMSPECIFICS"

                Meldung = "Geben Sie die Selektionsfelder mit Komma getrennt ein, die als Eigenschaft übertragen werden sollen." & vbCrLf
                Meldung &= "geben Sie NUR die eigentliche Nummer für das Selektionsfeld an, also beispielsweise 14,16,18"

                ' An empty answer, which includes cancelling the input box, ends the method
                ' without changing the assignment.
                Selektionsfelder = InputBox(Meldung, "gewünschte Selektionsfelder?")
                If Selektionsfelder = "" Then Exit Sub

                ' Example: "14, ,16" gives "14", " " and "16". The blank entry is skipped, and the
                ' others are trimmed.
                SelektionsfelderArray = Selektionsfelder.Split(","c)
                Ergebnis = "- Hier geht es um die Merkmale eines Artikels: " & vbCrLf
                Ergebnis &= "- Die Merkmale kommen aus einem oder mehreren Selektionsfeldern im büro+" & vbCrLf
                Ergebnis &= "- Der Text ist identisch zum Text vom Selektionsfeld, der Inhalt ist der Wert." & vbCrLf
                Ergebnis &= "- Alle Zeilen, die mit einem Bindestrich anfangen müssen später entfernt werden - dient nur zur Beschreibung." & vbCrLf
                Ergebnis &= "- Hier noch ergänzen / anpassen:" & vbCrLf
                Ergebnis &= "" & vbCrLf
                Ergebnis &= "'<?xml version=""1.0"" encoding=""utf-16""?>' + chr$(13) + chr$(10)" & vbCrLf
                Ergebnis &= "+ '<ArrayOfNameValueListType xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"">'+ chr$(13) + chr$(10)" & vbCrLf

                For Each item As String In SelektionsfelderArray
                    If item.Trim = "" Then Continue For
                    item = Trim(item)
                    Bezeichnung = ""
                    Try
                        ' The article field "SEL" & number supplies its description text, which
                        ' becomes the property name. A failed lookup is logged, shown and skipped.
                        Bezeichnung = StringNOTDBNull(BPArtikel.Fields("SEL" & item).FieldInfo.Info, "").Trim
                    Catch ex As Exception
                        Meldung = "Es gab ein Fehler beim Versuch die Bezeichnung vom Selektionsfeld: " & item & " herauszufinden - dieses Selektiosnfeld wird übersprungen." & vbCrLf
                        Meldung &= ex.Message
                        Protokoll.WriteErrorEntry(Meldung)
                        MsgBox(Meldung)
                        Continue For
                    End Try

                    ' A selection field without a description adds no entry.
                    If Bezeichnung = "" Then Continue For

                    ' Each entry is an IF expression that emits a NameValueListType element only
                    ' when ARTIKEL.SELn is not empty, with the field description as Name and the
                    ' field content as Value.
                    Ergebnis &= "+ IF (ARTIKEL.SEL" & item & "<>'','  <NameValueListType>' + chr$(13) + chr$(10)" _
                                & " + '    <Name xmlns=""urn:ebay:apis:eBLBaseComponents"">" & Bezeichnung & "</Name>' + chr$(13)+chr$(10)" _
                                & "+'    <Value xmlns=""urn:ebay:apis:eBLBaseComponents"">' + ARTIKEL.SEL" & item _
                                & " +'</Value>' + chr$(13)+chr$(10)" _
                                & "+' </NameValueListType>'+chr$(13)+chr$(10),"""")" & vbCrLf

                Next item
                ' The brand entry takes its value from HERSTELLERADRESSE.SUCHBEG and is emitted
                ' only when the article has a manufacturer number.
                Ergebnis &= "+ IF (ARTIKEL.HSTADRNR<>'','  <NameValueListType>' + chr$(13) + chr$(10)" _
                    & " + '    <Name xmlns=""urn:ebay:apis:eBLBaseComponents"">Marke</Name>' + chr$(13)+chr$(10)" _
                    & "+'    <Value xmlns=""urn:ebay:apis:eBLBaseComponents"">' + HERSTELLERADRESSE.SUCHBEG" _
                    & " +'</Value>' + chr$(13)+chr$(10)" _
                    & "+' </NameValueListType>'+chr$(13)+chr$(10),"""")" & vbCrLf

                ' The manufacturer part number is emitted only when ARTIKEL.HSTARTNR is not empty.
                Ergebnis &= "+ IF (ARTIKEL.HSTARTNR<>'','  <NameValueListType>' + chr$(13) + chr$(10)" _
                    & " + '    <Name xmlns=""urn:ebay:apis:eBLBaseComponents"">Herstellernummer</Name>' + chr$(13)+chr$(10)" _
                    & "+'    <Value xmlns=""urn:ebay:apis:eBLBaseComponents"">' + ARTIKEL.HSTARTNR" _
                    & " +'</Value>' + chr$(13)+chr$(10)" _
                    & "+' </NameValueListType>'+chr$(13)+chr$(10),"""")" & vbCrLf


                Ergebnis &= "+ '</ArrayOfNameValueListType>'"
                Ergebnis &= vbCrLf
                Ergebnis &= "- Der gesamte Hinweis-Zusatztext - also die Zeilen, die mit - anfangen darf in der Feldformel nicht enthalten sein und muss wieder entfernt werden - er dient nur als Hilfestellung."
        End Select

        Cursor.Current = Cursors.Default

        ' Setting the text runs a preview of the template. The F2 sent afterwards reaches the
        ' focused assignment box and its KeyDown handler.
        If Ergebnis.Length > 0 Then
            txtFeldzuweisung.Text = Ergebnis
            txtFeldzuweisung.Focus()
            SendKeys.Send("{F2}")

        End If

    End Sub

    ''' <summary>
    ''' Escape closes the default-value panel, but only while its text box is visible.
    ''' </summary>
    Private Sub frmEinstSyncArtikelMarktplatzUpload_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape And txtVorgabe.Visible = True Then
            Formular_cmdVorgabeClose_Click(Me, Nothing)
        End If
    End Sub
End Class
