Imports PureComponents.EntrySet.Lists
Public Class frmEinstSyncVorgangposition
    ''' <summary>
    ''' Maps column names such as "FELDZUWEISUNG", "PFLICHT" or "ID" to DGVFelder column indexes;
    ''' DGVFuellen rebuilds it, so every cell lookup here depends on DGVFuellen having run for the
    ''' current grid.
    ''' </summary>
    Dim HashSpaltenindex As New Hashtable
    ''' <summary>
    ''' Set from the PFLICHT cell of the selected row; Feldzuweisung_Textchange and
    ''' DGVTabellenfelderClick use it to turn an empty preview into an error.
    ''' </summary>
    Dim Ist_Pflichtfeld As Boolean = False
    ''' <summary>
    ''' True only while cmdCheckAllForErrors walks the rows; then DGVTabellenfelderClick neither
    ''' saves the previous field nor calls Formular_CheckGesperrt, and lblFeldname_TextChanged skips
    ''' recoloring the grid.
    ''' </summary>
    Dim LupenFeldercheck As Boolean = False
    ''' <summary>
    ''' While False, Shown hides the two HTML checkboxes by shrinking them to zero size; their
    ''' Checked values are still loaded, saved and used for the preview.
    ''' </summary>
    Dim HTML_Uebertragen_Anzeigen As Boolean = False

    ''' <summary>
    ''' Persists the grid column order and the demo combo text as program parameters, so Shown can
    ''' restore both on the next opening.
    ''' </summary>
    Private Sub frmEinstSyncVorgang_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim LayoutverkaufKopf As String = ""

        'Bestellposition
        LayoutverkaufKopf = LightGrid_SaveColumnLayoutOrder(DGVFelder)
        'In der Datenbank abspeichern
        FBSetProgrammParameter("LAYOUT_VORGANG", FBProgramParameterType.STRING, LayoutverkaufKopf, "APPPARAMETER", Nothing)
        ' Stored as typed and put back into the combo on Shown.
        FBSetProgrammParameter("ASVORSCHAUDEMOORDERPOSNR", FBProgramParameterType.STRING, ComboASVorschauDemoOrderNr.Text, "APPPARAMETER", Nothing)
        ' Saves the currently shown field, because a save otherwise happens only when another row
        ' is selected or a flag checkbox loses focus.
        FeldzuweisungSpeichern()
        LupenFeldercheck = False
    End Sub
    ''' <summary>
    ''' Prepares what Shown and ComboASVorschauDemoNr_Textchange need: both field-name lists for the
    ''' explicit SELECT of the demo order, and the demo combo entries.
    ''' </summary>
    Private Sub frmEinstSyncVorgangposition_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Index As Integer = 0
        Dim str1 As String
        Dim str2 As String
        Dim tmpitem As String
        Dim d As System.Data.DataRow
        Dim modd As System.Data.DataRow

        str1 = ""
        str2 = ""
        Protokoll.WriteEntry("Modul: Einstellungen->Vorgangposition wurde aufgerufen", 999)

        AStransactionsFeldnamenListe.Clear()
        ' These lists supply the column names that ComboASVorschauDemoNr_Textchange turns into
        ' aliased SELECT columns.
        AStransactionsFeldnamenListe = FBGetFieldnames("transactions", FB_CON_byzo)
        ASapOrdersFeldnamenListe.Clear()
        ASapOrdersFeldnamenListe = FBGetFieldnames("apOrders", FB_CON_byzo)


        'Demo-Artikel einstellen
        ComboASVorschauDemoOrderNr.Items.Clear()
        ' Picks 10 transaction rows with a non-empty Sku, joined to their order and shipping
        ' address; without ORDER BY the database decides which 10 come back.
        str2 = "SELECT first 10 ""apOrders"".""OrderNr"",""transactions"".""ID"",""transactions"".""Sku"",""address"".""Name"",""address"".""Company""" & vbCrLf
        str2 += " FROM " & vbCrLf
        str2 += """transactions""" & vbCrLf
        str2 += " LEFT OUTER JOIN ""apOrders"" ON (""transactions"".""OrderDBID"" = ""apOrders"".""ID"")" & vbCrLf
        str2 += " LEFT OUTER JOIN ""address"" ON (""apOrders"".""ShippingAddressID"" = ""address"".""ID"")" & vbCrLf
        str2 += " WHERE " & vbCrLf
        str2 += "(""transactions"".""Sku"" IS NOT NULL) AND " & vbCrLf
        str2 += "(""transactions"".""Sku"" <> '')" & vbCrLf


        FBFillDataset("astransactionslimit", FBDataAdapter_AStransactions_limited, "", str2, "", FB_CON_byzo, Nothing)
        For Each modd In FBDataset.Tables("astransactionslimit").Rows()
            ' Builds the "OrderNr,Sku, Name" text that ComboASVorschauDemoNr_Textchange splits
            ' again at the commas; for example order 1001 with Sku SKU7 and name Miller gives
            ' "1001,SKU7, Miller".
            tmpitem = modd("OrderNr").ToString & "," & modd("Sku").ToString & ", " & modd("Name").ToString
            str1 = tmpitem
            ComboASVorschauDemoOrderNr.Items.Add(str1)
        Next

        'Ggf. die letzten 10 Bestellpositionen einfügen
        If FBGetRecordcount("""transactions""", "", FB_CON_byzo) > 50 Then
            str2 = "SELECT first 10 ""apOrders"".""OrderNr"",""transactions"".""ID"",""transactions"".""Sku"",""address"".""Name"",""address"".""Company""" & vbCrLf
            str2 += " FROM " & vbCrLf
            str2 += """transactions""" & vbCrLf
            str2 += " LEFT OUTER JOIN ""apOrders"" ON (""transactions"".""OrderDBID"" = ""apOrders"".""ID"")" & vbCrLf
            str2 += " LEFT OUTER JOIN ""address"" ON (""apOrders"".""ShippingAddressID"" = ""address"".""ID"")" & vbCrLf
            str2 += " WHERE " & vbCrLf
            str2 += "(""transactions"".""Sku"" IS NOT NULL) AND " & vbCrLf
            str2 += "(""transactions"".""Sku"" <> '') order by ""ID"" desc;" & vbCrLf
            FBFillDataset("astransactionslimit", FBDataAdapter_AStransactions_limited, "", str2, "", FB_CON_byzo, Nothing)
            For Each d In FBDataset.Tables("astransactionslimit").Rows()
                tmpitem = d("OrderNr").ToString & "," & d("Sku").ToString & ", " & d("Name").ToString
                str1 = tmpitem
                ComboASVorschauDemoOrderNr.Items.Add(str1)
            Next
        End If


    End Sub
    ''' <summary>
    ''' Order matters: the demo text is restored, then the grid and HashSpaltenindex are built, and
    ''' only then are the lookups by column name made.
    ''' </summary>
    Private Sub frmEinstSyncVorgang_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Dim str1 As String = ""
        Dim Layout As String = ""
        Layout = FBGetProgrammParameter("LAYOUT_VORGANG", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)

        GetAlleFormularControls(Me)
        LupenFeldercheck = False
        'Sorgt dafür, dass die nicht mehr verwendeten Controls im IDE nicht erscheinen
        Formular_DontShowIDEInformation(Me)

        ' Detached so that restoring the saved text does not start the debounce timer; the demo
        ' order is loaded directly further down, after the handler is attached again.
        RemoveHandler ComboASVorschauDemoOrderNr.TextChanged, AddressOf ComboASVorschauDemoOrderNr_TextChanged
        str1 = StringNOTDBNull(FBGetProgrammParameter("ASVORSCHAUDEMOORDERPOSNR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim()
        ' Any exception from setting the text or the first index is swallowed, so Shown goes on
        ' without a demo selection.
        Try
            If str1 <> "" Then
                ComboASVorschauDemoOrderNr.Text = str1
            Else
                'Sonst ersten Eintrag einsetzen
                ComboASVorschauDemoOrderNr.SelectedIndex = 0
            End If


        Catch ex As Exception

        End Try
        'Layout-Funktion aufrufen:
        DGVFuellen()
        'Layout überprüfen, gibt es einen Grund das Layout neu zu setzen?
        LightGrid_LoadColumnLayoutOrder(DGVFelder, Layout)
        'Haben die Lesezeichen eine Sperre hinterlegt, die nicht überschreibbare Felder zugewiesen haben ?()
        Formular_CheckGesperrt()
        'Einfärben der Konflikte in der LightGrid
        LightGrid_Unterschiede_einfaerben(DGVFelder, HashSpaltenindex.Item("FELDZUWEISUNG"), HashSpaltenindex.Item("VORGABE"), True)
        'Start-Layout aufrufen
        AddHandler cmdLoadDefaultLayout.TextChanged, AddressOf cmdLoadDefaultLayout_TextChanged
        ' Zero size rather than Visible=False hides the checkboxes while keeping them usable as
        ' state holders.
        If HTML_Uebertragen_Anzeigen = False Then
            chkHTML.Size = New Drawing.Size(0, 0)
            chkHTML_Schriftart.Size = New Drawing.Size(0, 0)
        End If

        AddHandler ComboASVorschauDemoOrderNr.TextChanged, AddressOf ComboASVorschauDemoOrderNr_TextChanged
        'Falls noch nicht eingelesen:
        ComboASVorschauDemoNr_Textchange()
        ' When Formular_DGVShowFirstRow returns True, the preview is recomputed for the row it has
        ' shown.
        If Formular_DGVShowFirstRow(HashSpaltenindex) Then
            Feldzuweisung_Textchange()
        End If
        'Feldbeschreibung,Zieltabelle,FeldTyp,ID verbergen
        lblFeldbeschreibung.Size = New Drawing.Size(0, 0)
        ' These labels are shrunk, not removed, because their Text is read as the current field's
        ' state by DGVTabellenfelderClick, Feldzuweisung_Textchange and FeldzuweisungSpeichern.
        lblPossibleValues.Size = New Drawing.Size(0, 0)
        lblZielTabelle.Size = New Drawing.Size(0, 0)
        lblID.Size = New Drawing.Size(0, 0)
        lblFeldTyp.Size = New Drawing.Size(0, 0)
    End Sub

    ''' <summary>
    ''' Attaches the Click handlers of the default-value buttons, then hands control to
    ''' Formular_VorgabeClick.
    ''' </summary>
    Private Sub cmdVorgabe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVorgabe.Click
        AddHandler cmdVorgabeUebernehmen.Click, AddressOf Formular_CMDVorgabeUebernehmen_click
        AddHandler cmdVorgabeClose.Click, AddressOf Formular_cmdVorgabeClose_Click
        Formular_VorgabeClick(Me)
    End Sub

    ''' <summary>
    ''' Loads only visible DOWN-direction assignments for VORGANGPOSITION, sorted by field name, and
    ''' rebuilds HashSpaltenindex before binding so that the indexes match the new table.
    ''' </summary>
    Public Sub DGVFuellen()
        Dim col As LightGridColumn = Nothing
        Dim strSQL As String = ""

        HashSpaltenindex.Clear()

        'Anzeigen der Feldzuweisungen - SQL-Befehl
        strSQL = "Select * from Feldzuweisungen where "
        strSQL += "(Zieltabelle='VORGANGPOSITION') AND "
        strSQL += "UPORDOWN='DOWN'  and invisible=0 order by feldname;"

        ' FeldzuweisungSpeichern later finds rows of this table with Rows.Find by ID, which needs
        ' the table to carry a primary key.
        FBFillDataset("FELDZUWEISUNGEN", FBDataAdapter_FELDZUWEISUNGEN_Vorgang, "", strSQL, "", Nothing, Nothing)
        HashSpaltenindex = Formular_DGVFuellen(Nothing)
        'Füllen der Codes
        DGVFelder.DataSource = FBDataset.Tables("FELDZUWEISUNGEN")
    End Sub

    ''' <summary>
    ''' Also called directly by RowSelected, MouseWheel and cmdCheckAllForErrors; a negative row
    ''' index (no data row) is ignored.
    ''' </summary>
    Private Sub DGVFelder_CellClick(ByVal source As Object, ByVal e As PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs) Handles DGVFelder.CellClick
        '--------------------------------------------------
        'Wird aufgerufen durch DGVFelder Events RowSelected, MouseWheel sowie CellClick - event
        If e.Cell.Row.Index < 0 Then
            Exit Sub
        End If
        DGVTabellenfelderClick(e)

    End Sub
    ''' <summary>
    ''' A double click opens the expression editor through cmdLL_FX, unless the selected field is
    ''' locked.
    ''' </summary>
    Private Sub DGVFelder_CellDoubleClick(ByVal source As Object, ByVal e As PureComponents.EntrySet.Lists.LightGrid.CellDoubleClickEventArgs) Handles DGVFelder.CellDoubleClick
        If chkGesperrt.Checked Then
            MessageBox.Show("Gesperrt!")
            Exit Sub
        End If
        cmdLL_FX.PerformClick()

    End Sub
    ''' <summary>
    ''' Wraps the selected cell in click arguments so that row selection takes exactly the click
    ''' path.
    ''' </summary>
    Private Sub DGVFelder_RowSelected(ByVal sender As Object, ByVal e As PureComponents.EntrySet.Lists.LightGrid.RowSelectedEventArgs) Handles DGVFelder.RowSelected
        '------------------------------------------------------------------
        'Neu anzeigen (gleiches Verhalten wie DGVFelder_CellClick)
        DGVFelder_CellClick(Me.DGVFelder, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(e.Cell))

    End Sub
    ''' <summary>
    ''' Steps in order: save the field being left, detach the checkbox handlers, copy the new row's
    ''' cells into the controls, set the expression text (which triggers the preview), build the
    ''' header text, and reattach the handlers.
    ''' </summary>
    Public Sub DGVTabellenfelderClick(ByVal Zelle As PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs)
        Dim status As Boolean = True
        Dim str1 As String = ""
        Dim Feldlänge As Integer = 0
        Dim WerteListe(2) As String
        Dim PossibleValues As String = ""

        'Eine Speicherung sollte nur dann erfolgen, wenn zum letzten Feld eine Zuweisung eingegeben wurde:
        '1 Aufruf bei Programmstart => ID leer
        '2 Aufruf DGVFuellen => ID leer
        '3 Lupentest => Es soll keine Zuweisung - ausser der letzen - gespeichert werden!
        'Feldzuweisung Speichern
        If LupenFeldercheck = False Then
            ' lblID still holds the ID of the previously shown row here, so this stores the field
            ' being left, not the one just clicked.
            If lblID.Text <> "" And lblID.Text <> "ID" Then
                FeldzuweisungSpeichern()
            End If
        End If

        ' Detached so that setting the checkboxes from the new row neither saves half-loaded
        ' values through LostFocus nor recomputes the preview through CheckedChanged.
        RemoveHandler chkFeldNoUpdate.LostFocus, AddressOf chkFeldNoUpdate_LostFocus
        RemoveHandler chkHTML.CheckedChanged, AddressOf chkHTML_CheckedChanged
        RemoveHandler chkHTML.LostFocus, AddressOf chkHTML_LostFocus
        RemoveHandler chkinaktiv.LostFocus, AddressOf chkinaktiv_LostFocus

        ' Each cell is found by column name through HashSpaltenindex; null or empty cells fall
        ' back to False or "".
        Ist_Pflichtfeld = BooleanNotDBnull((DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("PFLICHT")).Text), False)
        lblPossibleValues.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("POSSIBLEVALUES")).Text, "")
        lblFeldname.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("FELDNAME")).Text, "")
        ' From here on lblID holds the new row's ID, which FeldzuweisungSpeichern and
        ' Feldzuweisung_Textchange use as the target row.
        lblID.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("ID")).Text, "")
        lblZielTabelle.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("ZIELTABELLE")).Text, "")
        lblFeldbeschreibung.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("FELDBESCHREIBUNG")).Text, "")
        chkFeldNoUpdate.Checked = BooleanNotDBnull((DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("FELDNOUPDATE")).Text), False)
        chkHTML.Checked = BooleanNotDBnull((DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("HTML")).Text), False)
        chkHTML_Schriftart.Checked = BooleanNotDBnull((DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("HTML_SCHRIFTART")).Text), False)

        chkinaktiv.Checked = BooleanNotDBnull((DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("INAKTIV")).Text), False)

        lblFeldTyp.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("FELDTYP")).Text, "")
        txtVorgabe.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("VORGABE")).Text, "")
        chkGesperrt.Checked = BooleanNotDBnull((DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("GESPERRT")).Text), False)
        ' Set after the labels, so the TextChanged-driven preview already uses the new row's type,
        ' name and allowed values. TextChanged fires only when the text actually differs, so an
        ' equal text is recomputed here directly.
        If txtFeldzuweisung.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("FELDZUWEISUNG")).Text, "") Then Call Feldzuweisung_Textchange()
        txtFeldzuweisung.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("FELDZUWEISUNG")).Text, "")
        ' The length is used only for the header text built below.
        Feldlänge = IntegerNotDBNull((DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("FELDLAENGE")).Text), 0)

        ' Example: name "Menge", type "NUMERIC", length 10 and description "Anzahl" give "Menge -
        ' NUMERIC(10) : Anzahl"; a length of 0 leaves out the parentheses.
        str1 = lblFeldname.Text & " - " & lblFeldTyp.Text
        If Feldlänge > 0 Then
            str1 += "(" & Feldlänge.ToString & ")"
        End If
        str1 += " : " & lblFeldbeschreibung.Text

        If chkGesperrt.Checked Then
            str1 += " Das Feld ist gesperrt - eine andere Zuweisung zu hinterlegen ist nicht möglich!"
        End If


        ' status stays True, so the second case is the mandatory one; both cases act only on an
        ' empty assignment and otherwise keep the preview Feldzuweisung_Textchange just set.
        Select Case Ist_Pflichtfeld
            Case False
                If txtFeldzuweisung.Text.Trim = "" Then
                    lblVorschau.Text = ""
                    lblVorschau.Style.BackColor = Drawing.Color.LightGreen
                End If
            Case status
                If txtFeldzuweisung.Text.Trim = "" Then
                    lblVorschau.Text = "FEHLER: Pflichtfeld nicht gefüllt"
                    lblVorschau.Style.BackColor = Drawing.Color.LightPink
                End If
        End Select
        DGVFelder.StatusRowText = str1
        DGVFelder.HeaderText = str1
        'Feldüberprüfung nur beim click auf Cellclick aufrufen
        If LupenFeldercheck = False Then
            ' Skipped during the bulk check, where only the preview colors are collected.
            Formular_CheckGesperrt()
        End If
        ' Reattached only now that all controls show the new row, so later user changes save and
        ' preview again.
        AddHandler chkFeldNoUpdate.LostFocus, AddressOf chkFeldNoUpdate_LostFocus
        AddHandler chkHTML.CheckedChanged, AddressOf chkHTML_CheckedChanged
        AddHandler chkHTML.LostFocus, AddressOf chkHTML_LostFocus
        AddHandler chkinaktiv.LostFocus, AddressOf chkinaktiv_LostFocus
        'Werdeneingaben in der Textbox erlauben
        txtFeldzuweisung.AllowDrop = True
    End Sub

    ''' <summary>
    ''' Writes only the assignment and four flags, with booleans stored as "True"/"False" text.
    ''' lblID must hold a numeric ID; when no field is loaded nothing is saved.
    ''' </summary>
    Public Sub FeldzuweisungSpeichern()
        Dim PBcommand As FirebirdSql.Data.FirebirdClient.FbCommand
        Dim strSQL As String = ""

        If lblID.Text = "" Or lblID.Text = "ID" Then Exit Sub

        strSQL = "Update Feldzuweisungen set "
        strSQL += " Feldzuweisung=@Feldzuweisung,FeldNoUpdate=@FeldNoUpdate,HTML=@HTML,HTML_SCHRIFTART=@HTML_SCHRIFTART,INAKTIV=@INAKTIV "
        strSQL += " where id=@id;"
        ' Values go in as parameters, so quotes in the expression text need no escaping here.
        PBcommand = New FirebirdSql.Data.FirebirdClient.FbCommand(strSQL)
        PBcommand.Parameters.AddWithValue("@Feldzuweisung", txtFeldzuweisung.Text)
        PBcommand.Parameters.AddWithValue("@FeldNoUpdate", chkFeldNoUpdate.Checked.ToString)
        PBcommand.Parameters.AddWithValue("@HTML", chkHTML.Checked.ToString)
        PBcommand.Parameters.AddWithValue("@HTML_SCHRIFTART", chkHTML_Schriftart.Checked.ToString)
        PBcommand.Parameters.AddWithValue("@INAKTIV", chkinaktiv.Checked.ToString)

        PBcommand.Parameters.AddWithValue("@ID", CInt(lblID.Text))

        ' On failure the DataTable copy is left untouched, so the grid keeps showing what the
        ' database holds.
        If FBExecuteQueryWithParameter(PBcommand).Result = False Then
            PBcommand.Dispose()
            Exit Sub
        End If
        PBcommand.Dispose()

        'Aktualisieren der Dataset-Tabelle FELDZUWEISUNGEN
        Dim row As System.Data.DataRow = FBDataset.Tables("FELDZUWEISUNGEN").Rows.Find(CInt(lblID.Text))
        If IsNothing(row) = False Then
            row.BeginEdit()
            row("FELDZUWEISUNG") = txtFeldzuweisung.Text
            row("FeldNoUpdate") = chkFeldNoUpdate.Checked.ToString
            row("HTML") = chkHTML.Checked.ToString
            row("HTML_SCHRIFTART") = chkHTML_Schriftart.Checked.ToString
            row("INAKTIV") = chkinaktiv.Checked.ToString
            ' CHANGETIME is set in the DataTable only, from the local clock; the UPDATE above does
            ' not write it.
            row("CHANGETIME") = Now
            row.EndEdit()
        End If
    End Sub

    ''' <summary>
    ''' The handler is detached while Formular_LL_FX_Click runs, so the click handler cannot run
    ''' again during that call, and attached again afterwards.
    ''' </summary>
    Private Sub cmdLL_FX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLL_FX.Click
        RemoveHandler cmdLL_FX.Click, AddressOf cmdLL_FX_Click
        Formular_LL_FX_Click(Me)
        AddHandler cmdLL_FX.Click, AddressOf cmdLL_FX_Click
    End Sub


    Private Sub txtFeldzuweisung_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFeldzuweisung.TextChanged
        Feldzuweisung_Textchange()
    End Sub

    ''' <summary>
    ''' Guards come first: a demo order marked as not found, then no selected field; after that the
    ''' target field's LL fields are defined, UsedIdentifiers is stored, the expression is
    ''' evaluated, and the result is checked and colored.
    ''' </summary>
    Public Sub Feldzuweisung_Textchange()

        Dim sql As String = ""
        Dim FBFieldtype As combit.ListLabel19.LlFieldType
        Dim Possiblevalues() As String

        lblPlausibilitätsprüfung.Visible = False
        ' The pink combo background is the marker ComboASVorschauDemoNr_Textchange sets when no
        ' demo row was found, so this check depends on that color.
        If ComboASVorschauDemoOrderNr.Style.BackColor = Drawing.Color.LightPink Then
            lblVorschau.Text = "<DIE DEMO ORDER KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ORDERNR EINTRAGEN>"
            lblVorschau.Style.BackColor = Drawing.Color.LightPink
            cmdLL_FX.Enabled = False
            Exit Sub
        End If

        '--------------------------------------------------------------------
        'Aktualisieren des Ergebnisfeldes:
        If lblID.Text = "" Or lblID.Text = "ID" Then
            lblVorschau.Text = "<KEIN ZIELFELD AUSGEWÄHLT>"
            lblVorschau.Style.BackColor = Drawing.Color.LightPink
            cmdLL_FX.Enabled = False
            'Can't do something without an ID
            Exit Sub
        End If

        Meldung = "Daten für Bestellungposition: " & ComboASVorschauDemoOrderNr.Text & " werden eingelesen."
        Protokoll.WriteEntryProcedure(Meldung, 999)
        'Demo Bestellung zuweisen
        '--------------------------------------------------------------------------------
        cmdLL_FX.Enabled = True
        txtFeldzuweisung.BackColor = Drawing.Color.LightGreen
        lblVorschau.Style.BackColor = Drawing.Color.White


        Dim FBFeldzuweisung As String = txtFeldzuweisung.Text
        Dim FBFeldname As String = lblFeldname.Text
        Dim IstFBFeld As Boolean = False
        Try
            ' A failure here is only logged; the evaluation below goes on.
            FBFieldtype = LL19.LL_GET_Feldtyp(lblFeldTyp.Text.ToUpper)
        Catch ex As Exception
            Meldung = "Feldtyp kann nicht bestimmt werden: " & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
        End Try


        ' Formular_FX_LetztesZielFeld remembers the last target field, so LL_Define_Fields runs
        ' only when the field changes, not on every keystroke in the expression box.
        If lblFeldname.Text <> Formular_FX_LetztesZielFeld Then
            Formular_FX_LetztesZielFeld = lblFeldname.Text
            'Fix: 2.52 - Immer aktualisieren
            LL_Define_Fields(lblFeldname.Text, True)
        End If

        ' Whether any LL fields are defined decides the second argument passed to
        ' EvaluateExpression.
        If LL19.LL.Fields.Count > 0 Then
            IstFBFeld = True
        Else
            IstFBFeld = False
        End If

        ' An empty assignment clears the row's UsedIdentifiers, so no stale identifier list
        ' remains.
        If FBFeldzuweisung = "" Then
            lblVorschau.Text = ""

            Try
                sql = "Update Feldzuweisungen set UsedIdentifiers='' where ID=" & lblID.Text & ";"
                FBExecuteSQLNonQuery(sql, Nothing)
            Catch ex As Exception

            End Try
        Else
            Try
                '2.53 Feldzuweisung auffangen => nicht als Fehlermeldung!
                sql = "Update Feldzuweisungen set UsedIdentifiers='" & LL19.LL_Get_UsedIdentifierslist(FBFeldzuweisung).Replace("'", "''") & "' where ID=" & lblID.Text & ";"
                'Usedidentifiers aktualisieren
                FBExecuteSQLNonQuery(sql, Nothing)

                'Neu für 1.16 - Wert nicht aus der DB auslesen sondern komplett berechnen!
                lblVorschau.Text = Replacestr(CStr(LL19.LL.EvaluateExpression(FBFeldzuweisung, IstFBFeld)), "¶", vbNewLine)
                'Possiblevalues prüfen
                If lblPossibleValues.Text.Trim <> "" Then
                    'Enthält die Liste gültige Inhalte
                    Possiblevalues = Array.ConvertAll(Split(lblPossibleValues.Text.ToUpper, ","), Function(s As String) s.Trim)
                    ' Allowed values are upper-cased, split at commas and trimmed, then compared
                    ' exactly with the upper-cased preview; for example "A, B ,C" becomes A, B and
                    ' C, so a preview "b" matches while "b" followed by a line break does not.
                    If Array.IndexOf(Possiblevalues, Me.lblVorschau.Text.ToUpper) >= 0 Then
                        'Ist enthalten
                        lblPlausibilitätsprüfung.Visible = False
                    Else
                        'falscher Eintrag, Warnung ausgeben
                        lblPlausibilitätsprüfung.Text = "Der Vorschauwert ist ungültig." & vbNewLine & "Die möglichen Werte wären: " & vbNewLine & lblPossibleValues.Text
                        ' Places the warning 50 pixels above the grid's lower edge, left-aligned
                        ' with the expression box.
                        lblPlausibilitätsprüfung.Top = DGVFelder.Location.Y + DGVFelder.Height - 50
                        lblPlausibilitätsprüfung.Left = txtFeldzuweisung.Left
                        lblPlausibilitätsprüfung.Visible = True
                        lblVorschau.Style.BackColor = Drawing.Color.LightPink
                    End If
                Else
                    lblPlausibilitätsprüfung.Visible = False
                End If
            Catch ex As Exception
                ' The exception text becomes the preview with the "FEHLER" prefix, which the
                ' coloring below and the bulk check treat as an error.
                Meldung = "FEHLER:" & ex.Message
                lblVorschau.Text = Meldung
                Protokoll.WriteErrorEntry("Vorgang: Feldzuweisung Textchange:" & Meldung)

            End Try
        End If

        ' A mandatory field with an empty result is marked with the same prefix, so it is colored
        ' as an error as well.
        If Ist_Pflichtfeld = True And lblVorschau.Text.Trim = "" Then
            lblVorschau.Text = "FEHLER: Pflichtfeld nicht gefüllt"
        End If

        ' Pink is what cmdCheckAllForErrors counts; green is set only when no allowed-values
        ' warning is shown, so that warning's pink survives.
        If lblVorschau.Text.StartsWith("FEHLER") = True Then
            lblVorschau.Style.BackColor = Drawing.Color.LightPink
        Else
            If lblPlausibilitätsprüfung.Visible = False Then
                lblVorschau.Style.BackColor = Drawing.Color.LightGreen
            End If
            'Soll HTML übertragen werden?
            If chkHTML.Checked = True Then
                If chkHTML_Schriftart.Checked Then
                    lblVorschau.Text = ConvertRTF2HTML(lblVorschau.Text, "TRUE")
                Else
                    lblVorschau.Text = ConvertRTF2HTML(lblVorschau.Text, "FALSE")
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Debounce: every change restarts a 1000 ms timer, so typing "1001" quickly leads to one
    ''' demo-order load, one second after the last key.
    ''' </summary>
    Private Sub ComboASVorschauDemoOrderNr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboASVorschauDemoOrderNr.TextChanged
        Timer_VorschauDemoNr.Stop()
        Timer_VorschauDemoNr.Interval = 1000
        Timer_VorschauDemoNr.Start()
    End Sub

    ''' <summary>
    ''' The HTML flags change the shown preview, so it is recomputed at once.
    ''' </summary>
    Private Sub chkHTML_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHTML.CheckedChanged
        Feldzuweisung_Textchange()
    End Sub
    Private Sub chkHTML_Schriftart_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHTML_Schriftart.CheckedChanged
        Feldzuweisung_Textchange()
    End Sub
    ''' <summary>
    ''' Recomputes at once with the variables already loaded; the changed text also starts the
    ''' timer, after which the new order's variables are loaded and the preview is computed again.
    ''' </summary>
    Private Sub ComboASVorschauDemoAdrnr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboASVorschauDemoOrderNr.SelectedIndexChanged
        Feldzuweisung_Textchange()
    End Sub

    ''' <summary>
    ''' After confirmation, the field list for VORGANGPOSITION is updated and the grid, with
    ''' HashSpaltenindex, is rebuilt only if that update succeeds.
    ''' </summary>
    Private Sub cmdFeldListeAktualisieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFeldListeAktualisieren.Click
        Dim Antwort As DialogResult
        Dim replist As New Generic.List(Of String)

        Antwort = MessageBox.Show("Soll die Feldliste aktualisiert werden?", "Feldliste aktualisieren?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, Nothing, False)
        If Antwort = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        replist.Clear()
        replist.Add("VORGANGPOSITION")
        If Feldzuweisungsliste_BP_aktualisieren(replist, "") = False Then
            Exit Sub
        End If
        DGVFuellen()
    End Sub

    ''' <summary>
    ''' The button text selects the action: "LAYOUT" does nothing, "2 ZEILEN" loads
    ''' LAYOUT_VORGANG_VORGABE2, and any other text loads LAYOUT_VORGANG_VORGABE1, each after a
    ''' confirmation that defaults to No.
    ''' </summary>
    Private Sub cmdLoadDefaultLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadDefaultLayout.Click
        If CType(sender, PureComponents.EntrySet.Controls.CommandButton).Text.ToUpper = "LAYOUT" Then
            Exit Sub
        End If

        Dim Antwort As System.Windows.Forms.DialogResult
        Dim str1 As String = ""

        If CType(sender, PureComponents.EntrySet.Controls.CommandButton).Text.ToUpper = "2 ZEILEN" Then
            Meldung = "Soll die Standardansicht (2 Zeilen) der Tabelle geladen werden?"
        Else
            Meldung = "Soll die Standardansicht (1 Zeile) der Tabelle geladen werden?"
        End If

        Antwort = MessageBox.Show(Meldung, "Layout zurücksetzen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2, Nothing, False)
        If Antwort = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        If CType(sender, PureComponents.EntrySet.Controls.CommandButton).Text.ToUpper = "2 ZEILEN" Then
            str1 = FBGetProgrammParameter("LAYOUT_VORGANG_VORGABE2", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        Else
            str1 = FBGetProgrammParameter("LAYOUT_VORGANG_VORGABE1", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        End If

        LightGrid_LoadColumnLayoutOrder(DGVFelder, str1)

    End Sub
    ''' <summary>
    ''' Attached in Shown after the stored layout is applied; from then on each change of the
    ''' button's text runs the same confirm-and-load path as a click.
    ''' </summary>
    Private Sub cmdLoadDefaultLayout_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        cmdLoadDefaultLayout.PerformClick()
    End Sub

    ''' <summary>
    ''' Keys in the expression box go to Formular_Lupe.
    ''' </summary>
    Private Sub txtFeldzuweisung_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFeldzuweisung.KeyDown
        Formular_Lupe(sender, e)
    End Sub

    ''' <summary>
    ''' Saves the current field, then selects every row through the click path with LupenFeldercheck
    ''' set, collecting each field name whose preview ends up pink, without duplicates and sorted
    ''' for the message.
    ''' </summary>
    Private Sub cmdCheckAllForErrors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCheckAllForErrors.Click
        Dim Fehlerliste As New Generic.List(Of String)
        Dim FehlerTitel As String

        Fehlerliste.Clear()

        ' This exact text is what ComboASVorschauDemoNr_Textchange and Feldzuweisung_Textchange
        ' show when the demo order was not found, so without an order no check is made.
        If lblVorschau.Text = "<DIE DEMO ORDER KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ORDERNR EINTRAGEN>" Then
            MessageBox.Show("Keine gültige Order ausgewählt - die Prüfung kann nicht erfolgen.")
            Exit Sub
        End If
        Cursor.Current = Cursors.WaitCursor
        FeldzuweisungSpeichern()
        LupenFeldercheck = True
        ' Each simulated click recomputes the preview synchronously, so lblVorschau's color is
        ' read for row i.
        For i As Integer = 0 To DGVFelder.Rows.Count - 1
            DGVFelder.ScrollToRow(i)
            DGVFelder.Rows(i).Cells(1).Selected = True
            DGVFelder_CellClick(Me.DGVFelder, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(DGVFelder.Rows(i).Cells(1)))
            DGVFelder.Refresh()
            If lblVorschau.Style.BackColor = Drawing.Color.LightPink Then
                If Fehlerliste.Contains(lblFeldname.Text) = False Then
                    Fehlerliste.Add(lblFeldname.Text)
                End If
            End If
        Next
        ' Restored so that ordinary row changes save and check locks again.
        LupenFeldercheck = False
        Cursor.Current = Cursors.Default
        ' For example, with errors in "Preis" and "Menge" the message lists "Menge" before
        ' "Preis".
        If Fehlerliste.Count = 0 Then
            Meldung = "Alle Felder konnten zugewiesen werden."
        Else
            Fehlerliste.Sort()
            Meldung = "Folgende Felder enthalten Fehler:" & vbNewLine
            For Each FehlerTitel In Fehlerliste
                Meldung += FehlerTitel & vbNewLine
            Next
        End If

        MessageBox.Show(Meldung)

    End Sub

    ''' <summary>
    ''' PureLightGridMouseScroll yields the row to show, or a negative value when nothing changes;
    ''' the row is then loaded like a click.
    ''' </summary>
    Private Sub DGVFelder_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DGVFelder.MouseWheel
        Dim selindex As Integer = 0
        selindex = PureLightGridMouseScroll(e, DGVFelder)
        If selindex < 0 Then
            Exit Sub
        End If
        DGVFelder_CellClick(DGVFelder, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(DGVFelder.Rows(selindex).Cells(1)))
        DGVFelder.Refresh()
    End Sub

    ''' <summary>
    ''' Each flag checkbox saves the current field as soon as it loses focus, so a flag change is
    ''' stored without waiting for a row change.
    ''' </summary>
    Private Sub chkinaktiv_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkinaktiv.LostFocus
        FeldzuweisungSpeichern()
    End Sub
    Private Sub chkHTML_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHTML.LostFocus
        FeldzuweisungSpeichern()
    End Sub
    Private Sub chkFeldNoUpdate_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFeldNoUpdate.LostFocus
        FeldzuweisungSpeichern()
    End Sub
    Private Sub chkHTML_Schriftart_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHTML_Schriftart.LostFocus
        FeldzuweisungSpeichern()
    End Sub
    ''' <summary>
    ''' Stopping first makes each debounce period load the demo order only once.
    ''' </summary>
    Private Sub Timer_VorschauDemoNr_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_VorschauDemoNr.Tick
        Timer_VorschauDemoNr.Stop()
        ComboASVorschauDemoNr_Textchange()
    End Sub
    ''' <summary>
    ''' Loads the demo order picked in the combo into the List &amp; Label variables. Example:
    ''' "1001,SKU7, Name" drops everything after the second comma, giving OrderNr "1001" and Sku
    ''' "SKU7".
    ''' </summary>
    Public Sub ComboASVorschauDemoNr_Textchange()
        Dim str1 As String = ""
        Dim str12 As String
        Dim cnget As Boolean = False
        Dim replist As New Generic.List(Of String)
        Dim sql As String = ""
        'Wenn noch keine Demo-Order eingestellt ist, dann soll auch nichts weiter eingestellt werden.

        str1 = ComboASVorschauDemoOrderNr.Text
        ' Text from " - " on is dropped first, so "1001,SKU7 - x" becomes "1001,SKU7".
        If InStr(str1, " - ") > 0 Then
            str1 = Microsoft.VisualBasic.Left(str1, (InStr(str1, " - ") - 1)).Trim
        End If

        str1 = Trim(str1)
        If str1 = "" Then
            Exit Sub
        End If
        Try
            ' With fewer than two commas, Left gets -1 and throws; the Catch keeps the text. With no
            ' comma at all the next check exits.
            str1 = Microsoft.VisualBasic.Left(str1, InStr(InStr(str1, ",") + 1, str1, ",") - 1)
        Catch ex As Exception

        End Try

        'Primary Key!
        If InStr(str1, ",") = 0 Then
            ' Reached for text without any comma, such as a bare "1001", which therefore loads no
            ' demo order.
            Exit Sub
        End If

        str12 = Mid(str1, InStr(str1, ",") + 1).Trim
        'OrderNr und Sku!
        str1 = Microsoft.VisualBasic.Left(str1, InStr(str1, ",") - 1).Trim
        ' Both parts are needed, because the query below filters on Sku and OrderNr together.
        If str1 = "" Or str12 = "" Then
            Exit Sub
        End If

        Protokoll.WriteEntry("------------ Demo OrderNr: " & str1 & " ------------", 999)

        'Die Sql-Abfrage soll explizit festgelegt werden => Performance!!
        sql = "Select " & vbNewLine
        ' Each column is aliased with its table prefix, such as transactions_Sku, so the ID
        ' columns of both tables stay distinct and these aliases become the LL variable names.
        For Each str111 In AStransactionsFeldnamenListe
            sql += " ""transactions"".""" & str111 & """ as transactions_" & str111 & "," & vbNewLine
        Next
        For Each str111 In ASapOrdersFeldnamenListe
            ' apOrders columns whose alias would exceed 31 characters are left out, so they are
            ' not available as variables in the preview.
            If ("apOrders_" & str111).Length > 31 Then Continue For ' Firebird 3: Namen höchstens 31 Zeichen
            sql += " ""apOrders"".""" & str111 & """ as apOrders_" & str111 & "," & vbNewLine
        Next
        ' Removes the last comma with its vbNewLine, which are 3 characters, before FROM is
        ' appended.
        sql = Microsoft.VisualBasic.Left(sql, sql.Length - 3)
        sql += vbNewLine
        sql += " FROM"
        sql += " ""transactions""" & vbNewLine
        sql += " LEFT OUTER JOIN ""apOrders""  ON (""transactions"".""OrderDBID"" = ""apOrders"".""ID"")" & vbNewLine
        sql += " Where ("
        ' Single quotes in both values are doubled so they stay inside the SQL string literals.
        sql += " ""transactions"".""Sku""='" & str12.Replace("'", "''") & "' and ""apOrders"".""OrderNr""='" & str1.Replace("'", "''") & "');"
        ' The full SQL is logged only when IsIde returns True.
        If IsIde() = True Then
            Protokoll.WriteEntry(sql, 999)
        End If
        FBFillDataset("astransactions", FBDataAdapter_AStransactions, "", sql, "", FB_CON_byzo, Nothing)


        Try
            ' No matching row marks the combo pink, which makes Feldzuweisung_Textchange show the
            ' not-found message instead of evaluating.
            If FBDataset.Tables("astransactions").Rows.Count = 0 Then
                lblVorschau.Text = "<DIE DEMO ORDER KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ORDERNR EINTRAGEN>"
                ComboASVorschauDemoOrderNr.Style.BackColor = Drawing.Color.LightPink
                lblVorschau.Style.BackColor = Drawing.Color.LightPink
                cmdLL_FX.Enabled = False
                Exit Sub
            Else
                lblVorschau.Text = ""
            End If
        Catch ex As Exception
            Meldung = "Ein Fehler ist bei der SQL Abfrage aufgetreten - der Vorgang kann nicht fortgesetzt werden:" & ex.Message & vbNewLine
            Meldung += sql
            Protokoll.WriteErrorEntry(Meldung)
            Exit Sub
        End Try

        '--------------------------------------------------------------------------------

        Formular_Felddarstellung(False)
        ' Variables are cleared and then filled from the first result row only, so if several rows
        ' match, later ones are ignored.
        LL19.LL.Variables.Clear()
        'Füllen der Variablen aus der Demo-Order
        LL19.LL.Variables.AddFromDataRow(FBDataset.Tables("astransactions").Rows(0))

        Formular_Felddarstellung(True)
        ' Green removes the not-found marker, so the next Feldzuweisung_Textchange evaluates
        ' again.
        ComboASVorschauDemoOrderNr.Style.BackColor = Drawing.Color.LightGreen

        cmdLL_FX.Enabled = True
        ' Recomputes the preview of the selected field with the new demo variables.
        Feldzuweisung_Textchange()

    End Sub
    ''' <summary>
    ''' The field name changes with each row load; the grid's conflict coloring is then refreshed,
    ''' except during the bulk check.
    ''' </summary>
    Private Sub lblFeldname_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFeldname.TextChanged
        If LupenFeldercheck = True Then
            Exit Sub
        End If
        'Einfärben der Konflikte in der LightGrid
        LightGrid_Unterschiede_einfaerben(DGVFelder, HashSpaltenindex.Item("FELDZUWEISUNG"), HashSpaltenindex.Item("VORGABE"), False)
    End Sub

    Private Sub frmEinstSyncVorgangposition_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the default-value panel only while its text box is visible.
        If e.KeyCode = Windows.Forms.Keys.Escape And txtVorgabe.Visible = True Then
            Formular_cmdVorgabeClose_Click(Me, Nothing)
        End If
    End Sub

End Class
