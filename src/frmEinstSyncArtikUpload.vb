' Lets the user map article upload target fields to formula expressions and preview each result
' for a chosen demo article. DGVFuellen loads the matching Feldzuweisungen rows into the grid and
' fills HashSpaltenindex, which every cell read depends on. Selecting a row copies its cells into
' hidden labels and checkboxes, and those controls, not the grid, are what FeldzuweisungSpeichern
' writes back and what Feldzuweisung_Textchange evaluates. ComboASVorschauDemoNr_Textchange
' positions the record stores on the demo article and loads its related records as variable groups
' before the preview is recomputed. The demo combo's LightPink back color tells the preview that
' this load failed. Edits are saved when the selected row changes, when a checkbox loses focus and
' when the form closes.
Imports PureComponents.EntrySet
Imports combit.ListLabel19
Imports FirebirdSql.Data.FirebirdClient
Imports System.Math
Imports BpNT

Public Class frmEinstSyncArtikUpload
    ''' <summary>
    ''' Maps upper-case column names such as "FELDZUWEISUNG" or "PFLICHT" to grid column indices. It
    ''' is replaced in DGVFuellen by the result of Formular_DGVFuellen, so every cell lookup in this
    ''' form is only valid after the grid has been filled.
    ''' </summary>
    Dim HashSpaltenindex As New Hashtable
    ''' <summary>
    ''' Whether the currently selected row is a mandatory field. DGVTabellenfelderClick sets it from
    ''' the PFLICHT cell, and Feldzuweisung_Textchange uses it to turn an empty preview into an
    ''' error.
    ''' </summary>
    Dim Ist_Pflichtfeld As Boolean = False
    ''' <summary>
    ''' True only while cmdCheckAllForErrors walks every row. While set, a row switch does not save
    ''' the previous assignment, and neither Formular_CheckGesperrt nor the difference coloring
    ''' runs, so the pink error state of the preview survives for the check.
    ''' </summary>
    Dim LupenFeldercheck As Boolean = False
    ''' <summary>
    ''' When False, Shown shrinks both HTML checkboxes to zero size so they cannot be used.
    ''' </summary>
    Dim HTML_Uebertragen_Anzeigen As Boolean = True

    Private Sub frmEinstSyncArtikUpload_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Layout As String = ""

        ' The relation window is shared with cmdRelations_Click and is only meaningful while this
        ' form is open, so it is closed along with the form.
        If frmRelationenFB.Visible Then
            frmRelationenFB.Close()
        End If

        ' Grid layout and demo article are persisted first, and the current row's assignment is
        ' saved afterwards. FeldzuweisungSpeichern exits on its own when no row was ever selected.
        Layout = mdlPureComponents.LightGrid_SaveColumnLayoutOrder(DGVFelder)
        FBSetProgrammParameter("LAYOUT_ARTIKEL_UPLOAD", FBProgramParameterType.STRING, Layout, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, ComboBPVorschauDemoArtikNr.Text, "APPPARAMETER", Nothing)
        FeldzuweisungSpeichern()
        LupenFeldercheck = False
    End Sub

    Private Sub frmEinstSyncArtikelUpload_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' The combo is filled here, before Shown reads the stored demo article, so that
        ' SelectedIndex 0 in Shown has an entry to fall back to.
        Protokoll.WriteEntry("Modul: Einstellungen->Artikel Uploadfelder wurde aufgerufen", 999)
        ComboBPVorschauDemoArtikNr.Items.Clear()

        ' Any range left on the shared article store by other code is cleared so that the walk
        ' starts at the first article in "Nr" order.
        If BPArtikel.IsRanged Then BPArtikel.CancelRange()
        BPArtikel.Indices("Nr").Select()
        BPArtikel.First()
        Dim Zaehler As Integer = 0
        Dim EintragText As String = ""
        ' Lists at most 10 articles, each as "ArtNr - Suchbeg", for example "1000 - SCHRAUBE".
        ' ComboASVorschauDemoNr_Textchange later cuts the text at " - ", so this format has to be
        ' kept.
        While Not BPArtikel.Eof And Zaehler < 10
            EintragText = StringNOTDBNull(BPARTIKEL_ARTNR.Text, "") + " - " + StringNOTDBNull(BPArtikel.Fields("Suchbeg").Text, "")
            ComboBPVorschauDemoArtikNr.Items.Add(EintragText)
            Zaehler = Zaehler + 1
            BPArtikel.Next()
        End While


    End Sub
    Private Sub frmEinstSyncArtikUpload_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Dim DemoANR As String = ""
        Dim LayoutArtikel As String = ""

        LayoutArtikel = ""
        ' The saved layout is only applied after DGVFuellen, because the grid needs its columns
        ' before a column order can be loaded.
        LayoutArtikel = FBGetProgrammParameter("LAYOUT_ARTIKEL_UPLOAD", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)


        GetAlleFormularControls(Me)
        LupenFeldercheck = False
        Formular_DontShowIDEInformation(Me)

        If BPArtikel.IsRanged Then BPArtikel.CancelRange()
        BPArtikel.Indices("Nr").Select()
        BPArtikel.First()

        ' With no articles there is nothing to preview, so the user is only warned and the form
        ' still opens.
        If BPArtikel.RecordCount = 0 Then
            Try
                If BPArtikel.RecordCount = 0 Then MessageBox.Show("Bitte legen Sie im büro+ einen Artikel an - nur so können Sie die Funktionsweise richtig erkennen.")

            Catch ex As Exception

            End Try

        End If

        ' The TextChanged handler is detached while the stored text is set so that the one-second
        ' reload timer is not started. The article is instead loaded once, directly, after the
        ' grid is ready.
        RemoveHandler ComboBPVorschauDemoArtikNr.TextChanged, AddressOf ComboBPVorschauDemoArtikNr_TextChanged

        DemoANR = StringNOTDBNull(FBGetProgrammParameter("BPVORSCHAUDEMOARTIKNR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim()

        Try
            If DemoANR <> "" Then
                ComboBPVorschauDemoArtikNr.Text = DemoANR
            Else
                ' Runs when no demo article was stored. With an empty combo this throws, and the
                ' catch leaves the selection empty. The SelectedIndexChanged handler stays
                ' attached, so this already triggers a preview refresh before any row is selected.
                ComboBPVorschauDemoArtikNr.SelectedIndex = 0
            End If

        Catch ex As Exception
            'ArtNr ist nicht auffindbar deshalb selected-index leer
        End Try

        ' Fills the grid and HashSpaltenindex. Everything below that reads column indices depends
        ' on this call.
        DGVFuellen()
        mdlPureComponents.LightGrid_LoadColumnLayoutOrder(DGVFelder, LayoutArtikel)

        '============================= Gesamtes Formular checken ob Felder gesperrt sind
        Formular_CheckGesperrt()
        '=====================================================================================================
        'gelb einfärben - die unterschiede...
        mdlPureComponents.LightGrid_Unterschiede_einfaerben(DGVFelder, HashSpaltenindex("FELDZUWEISUNG"), HashSpaltenindex("VORGABE"), True)

        ' From here on, a change to the layout button's text applies the matching default layout
        ' through cmdLoadDefaultLayout_Click.
        AddHandler cmdLoadDefaultLayout.TextChanged, AddressOf cmdLoadDefaultLayout_TextChanged

        If Not HTML_Uebertragen_Anzeigen Then
            chkHTML.Size = New Size(0, 0)
            chkHTML_Schriftart.Size = New Size(0, 0)
        End If

        AddHandler ComboBPVorschauDemoArtikNr.TextChanged, AddressOf ComboBPVorschauDemoArtikNr_TextChanged
        ' Loads the demo article's variables while the TextChanged handler is reattached. A failed
        ' lookup turns the combo pink, and the previews then report the missing article.
        ComboASVorschauDemoNr_Textchange()

        ' Feldzuweisung_Textchange is only called when Formular_DGVShowFirstRow reports True, so
        ' that there is a row whose values it can evaluate.
        If Formular_DGVShowFirstRow(HashSpaltenindex) Then
            Feldzuweisung_Textchange()
        End If

        ' These labels are collapsed rather than removed because they hold the selected row's
        ' hidden state, such as ID, type, target table and allowed values, which the save and
        ' preview code reads.
        lblFeldbeschreibung.Size = New Size(0, 0)
        lblPossibleValues.Size = New Size(0, 0)
        lblZielTabelle.Size = New Size(0, 0)
        lblID.Size = New Size(0, 0)
        lblFeldTyp.Size = New Size(0, 0)
    End Sub
    Private Sub cmdVorgabe_Click(sender As System.Object, e As System.EventArgs) Handles cmdVorgabe.Click
        ' The preset panel's buttons get their handlers attached here, right before
        ' Formular_VorgabeClick opens the panel.
        AddHandler cmdVorgabeUebernehmen.Click, AddressOf Formular_CMDVorgabeUebernehmen_click
        AddHandler cmdVorgabeClose.Click, AddressOf Formular_cmdVorgabeClose_Click

        Formular_VorgabeClick(Me)
    End Sub

    Sub DGVFuellen()
        Dim Sqlstring As String = ""
        Dim ObjColumn As PureComponents.EntrySet.Lists.LightGridColumn = Nothing

        HashSpaltenindex.Clear()

        ' Selects only the visible upload rows from the ARTIKELUPLOAD source whose target is
        ' StockItem or apImages, sorted by field name so that the grid order stays stable.
        Sqlstring = "Select * from Feldzuweisungen where "
        Sqlstring &= " (Zieltabelle='StockItem' or Zieltabelle='apImages') AND "
        Sqlstring &= " UPORDOWN='UP' "
        Sqlstring &= " and invisible=0 "
        Sqlstring &= " and Quelltabelle='ARTIKELUPLOAD' "
        Sqlstring &= " order by feldname;"

        ' The rows go into the shared dataset table FELDZUWEISUNGEN. FeldzuweisungSpeichern later
        ' finds rows there by ID with Rows.Find, which requires the table to have a primary key.
        FBFillDataset("FELDZUWEISUNGEN", FBDataAdapter_FELDZUWEISUNGEN_Articles, "", Sqlstring, "", Nothing, Nothing)


        ' The index map is rebuilt before the grid is bound, so that every later HashSpaltenindex
        ' lookup matches the current columns.
        HashSpaltenindex = Formular_DGVFuellen(Nothing)
        DGVFelder.DataSource = FBDataset.Tables("FELDZUWEISUNGEN")

    End Sub





    Private Sub DGVFelder_CellClick(ByVal source As Object, ByVal e As PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs) Handles DGVFelder.CellClick

        ' A negative row index, which is not a data row, is ignored.
        If e.Cell.Row.Index < 0 Then Exit Sub

        DGVTabellenfelderClick(e)

    End Sub
    Private Sub DGVFelder_CellDoubleClick(ByVal source As Object, ByVal e As PureComponents.EntrySet.Lists.LightGrid.CellDoubleClickEventArgs) Handles DGVFelder.CellDoubleClick
        ' Locked fields cannot be edited, so the formula editor is not opened for them.
        If chkGesperrt.Checked Then
            MessageBox.Show("Gesperrt!")
            Exit Sub

        End If

        cmdLL_FX.PerformClick()
    End Sub

    Private Sub DGVFelder_RowSelected(sender As Object, e As PureComponents.EntrySet.Lists.LightGrid.RowSelectedEventArgs) Handles DGVFelder.RowSelected
        ' Row selection, for example by keyboard, goes through the same path as a mouse click, so
        ' the hidden controls always follow the selected row.
        DGVFelder_CellClick(DGVFelder, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(e.Cell))

    End Sub
    ''' <summary>
    ''' Moves the selected grid row into the editing controls. The order of these steps matters
    ''' because several assignments fire change handlers that read the other controls.
    ''' </summary>
    Sub DGVTabellenfelderClick(ByVal Zelle As PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs)
        Dim Pflicht As Boolean = True
        Dim StatusText As String = ""
        Dim FeldLaenge As Integer
        Dim Feldtyp(2) As String
        Dim LL_Formel As String = ""

        FeldLaenge = 0

        '================Die aktuelle Feldzuweisung vor dem Wechsel speichern!!!!
        If Not LupenFeldercheck Then
            If Not lblID.Text = "" And Not lblID.Text = "ID" Then
                FeldzuweisungSpeichern()
            End If
        End If
        ' These handlers are detached while the checkboxes are loaded so that setting them does
        ' not save or re-evaluate with a half-loaded row. chkHTML_Schriftart's CheckedChanged
        ' handler stays attached and can still fire here.
        RemoveHandler chkFeldNoUpdate.LostFocus, AddressOf chkFeldNoUpdate_LostFocus
        RemoveHandler chkHTML.CheckedChanged, AddressOf chkHTML_CheckedChanged
        RemoveHandler chkHTML.LostFocus, AddressOf chkHTML_LostFocus
        RemoveHandler chkinaktiv.LostFocus, AddressOf chkinaktiv_LostFocus


        ' Mandatory flag, allowed values, name, ID, type and HTML flags are all set before
        ' txtFeldzuweisung. Its TextChanged handler evaluates the preview and must see the new
        ' row's values.
        Ist_Pflichtfeld = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("PFLICHT")).Text, False)
        lblPossibleValues.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("POSSIBLEVALUES")).Text, "")
        lblFeldname.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDNAME")).Text, "")
        lblID.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("ID")).Text, "")
        lblZielTabelle.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("ZIELTABELLE")).Text, "")
        lblFeldbeschreibung.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDBESCHREIBUNG")).Text, "")
        chkFeldNoUpdate.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDNOUPDATE")).Text, False)
        chkHTML.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("HTML")).Text, False)
        chkHTML_Schriftart.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("HTML_SCHRIFTART")).Text, False)
        chkinaktiv.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("INAKTIV")).Text, False)
        lblFeldTyp.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDTYP")).Text, "")
        txtVorgabe.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("VORGABE")).Text, "")
        chkGesperrt.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("GESPERRT")).Text, False)
        ' TextChanged does not fire when the new formula equals the old one, for example when two
        ' rows share an empty assignment. The preview is then refreshed explicitly, so it always
        ' reflects the new row.
        If txtFeldzuweisung.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDZUWEISUNG")).Text, "") Then Call Feldzuweisung_Textchange()
        txtFeldzuweisung.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDZUWEISUNG")).Text, "")
        FeldLaenge = IntegerNotDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDLAENGE")).Text, 0)

        ' Builds the header text, for example "Name - String(40) : description". A length of 0
        ' leaves out the parentheses.
        StatusText = lblFeldname.Text + " - " + lblFeldTyp.Text
        If FeldLaenge > 0 Then
            StatusText += "(" + FeldLaenge.ToString + ")"
        End If
        StatusText += " : " + lblFeldbeschreibung.Text
        If chkGesperrt.Checked Then
            StatusText += (" Das Feld ist gesperrt - eine andere Zuweisung zu hinterlegen ist nicht möglich!")
        End If
        '****************** Pflichtfeld und leere Zuweisung = Farbe gleich... ***********************
        Select Case Ist_Pflichtfeld
            Case False
                If txtFeldzuweisung.Text.Trim = "" Then
                    lblVorschau.Text = ""
                    lblVorschau.Style.BackColor = Color.LightGreen
                End If
            ' Matches when Ist_Pflichtfeld is True.
            Case Pflicht
                If txtFeldzuweisung.Text.Trim = "" Then
                    lblVorschau.Text = "FEHLER: Pflichtfeld nicht gefüllt"
                    lblVorschau.Style.BackColor = Color.LightPink

                End If
        End Select

        DGVFelder.StatusRowText = StatusText

        Me.DGVFelder.HeaderText = StatusText

        If Not LupenFeldercheck Then
            'Wenn Lupenfeldercheck dann soll nicht farblich der Status gesetzt werden, da bei Fehler rot eingefärbt lediglich...
            Formular_CheckGesperrt()
        End If

        ' The handlers are reattached only after all values are loaded, so later user changes save
        ' and re-evaluate as usual.
        AddHandler chkFeldNoUpdate.LostFocus, AddressOf chkFeldNoUpdate_LostFocus
        AddHandler chkHTML.CheckedChanged, AddressOf chkHTML_CheckedChanged
        AddHandler chkHTML.LostFocus, AddressOf chkHTML_LostFocus
        AddHandler chkinaktiv.LostFocus, AddressOf chkinaktiv_LostFocus
        txtFeldzuweisung.AllowDrop = True

    End Sub

    ''' <summary>
    ''' Writes the editing controls back to the selected Feldzuweisungen row and then updates the
    ''' cached dataset row, so the grid shows the change without a reload.
    ''' </summary>
    Sub FeldzuweisungSpeichern()
        Dim Sqlstring As String = ""
        Dim Befehl As FirebirdSql.Data.FirebirdClient.FbCommand

        ' Nothing is saved when no row has been selected yet. Any other text in lblID must be an
        ' integer, otherwise CInt throws below.
        If lblID.Text = "" Or lblID.Text = "ID" Then Exit Sub

        Sqlstring = "Update Feldzuweisungen set "
        Sqlstring &= " Feldzuweisung=@Feldzuweisung,FeldNoUpdate=@FeldNoUpdate,HTML=@HTML,HTML_SCHRIFTART=@HTML_SCHRIFTART,INAKTIV=@INAKTIV "
        Sqlstring &= " where id=@id;"

        Befehl = New FirebirdSql.Data.FirebirdClient.FbCommand(Sqlstring)

        Befehl.Parameters.AddWithValue("@Feldzuweisung", txtFeldzuweisung.Text)
        ' The boolean flags are stored as the strings "True" or "False", and the dataset row below
        ' uses the same form.
        Befehl.Parameters.AddWithValue("@FeldNoUpdate", chkFeldNoUpdate.Checked.ToString)
        Befehl.Parameters.AddWithValue("@HTML", chkHTML.Checked.ToString)
        Befehl.Parameters.AddWithValue("@HTML_SCHRIFTART", chkHTML_Schriftart.Checked.ToString)
        Befehl.Parameters.AddWithValue("@INAKTIV", chkinaktiv.Checked.ToString)
        Befehl.Parameters.AddWithValue("@ID", CInt(lblID.Text))
        ' If the database update fails, the cached row is left unchanged, so the grid keeps
        ' showing what the database holds.
        If Not FBExecuteQueryWithParameter(Befehl).Result Then
            Befehl.Dispose()
            Exit Sub
        End If
        Befehl.Dispose()

        '++++++++++++++++Dataset bearbeiten==============================================
        Dim ObjDatensatz As DataRow

        ' Rows.Find looks up the row by the table's primary key. A row that is not found is simply
        ' skipped.
        ObjDatensatz = FBDataset.Tables("FELDZUWEISUNGEN").Rows.Find(CInt(lblID.Text))
        If Not IsNothing(ObjDatensatz) Then
            ObjDatensatz.BeginEdit()
            ObjDatensatz("FELDZUWEISUNG") = txtFeldzuweisung.Text
            ObjDatensatz("FeldNoUpdate") = chkFeldNoUpdate.Checked.ToString
            ObjDatensatz("HTML") = chkHTML.Checked.ToString
            ObjDatensatz("HTML_SCHRIFTART") = chkHTML_Schriftart.Checked.ToString
            ObjDatensatz("INAKTIV") = chkinaktiv.Checked.ToString

            ' CHANGETIME is only set in the cached row, and it is not part of the UPDATE above.
            ObjDatensatz("CHANGETIME") = Now
            ObjDatensatz.EndEdit()

        End If

    End Sub


    Private Sub cmdLL_FX_Click(sender As System.Object, e As EventArgs) Handles cmdLL_FX.Click

        Formular_LL_FX_Click(Me)
    End Sub


    Private Sub txtFeldzuweisung_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtFeldzuweisung.TextChanged
        Feldzuweisung_Textchange()
    End Sub

    ''' <summary>
    ''' Re-evaluates the current formula for the demo article and shows the result in lblVorschau.
    ''' The back color it sets, LightPink for an error and green or white otherwise, is what
    ''' cmdCheckAllForErrors inspects.
    ''' </summary>
    Sub Feldzuweisung_Textchange()
        Dim Sqlstring As String = ""
        Dim LL_Formel As String = ""
        Dim Einzelzeile As Boolean = False
        Dim Feldname As String = ""
        Dim LL_Feldtyp As LlFieldType
        Dim Befehl As FirebirdSql.Data.FirebirdClient.FbCommand

        lblPlausibilitätsprüfung.Visible = False

        '**** Falls in der lblID kein gültiger Wert steht gleich raus!
        If ComboBPVorschauDemoArtikNr.Style.BackColor = Color.LightPink Then

            ' The combo is pink only after ComboASVorschauDemoNr_Textchange failed to find the
            ' article. Without its variables no formula can be evaluated, so the editor button is
            ' disabled.
            lblVorschau.Text = "<DER DEMO ARTIKEL KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ARTNR EINTRAGEN>"
            lblVorschau.Style.BackColor = Color.LightPink
            cmdLL_FX.Enabled = False
            Exit Sub
        End If

        ' Before any row is selected, lblID holds either nothing or its placeholder "ID".
        If lblID.Text = "" Or lblID.Text = "ID" Then
            lblVorschau.Text = "<KEIN ZIELFELD AUSGEWÄHLT>"
            lblVorschau.Style.BackColor = Color.LightPink
            cmdLL_FX.Enabled = False
            Exit Sub
        End If

        cmdLL_FX.Enabled = True

        ' Only the SmartCategoryID field gets the category picker, and its window is hidden when
        ' another field is selected.
        If lblFeldname.Text = "SmartCategoryID" Then
            cmdSmartCategories.Visible = True
        Else
            cmdSmartCategories.Visible = False
            If frmSmartCategory.Visible Then frmSmartCategory.Hide()

        End If
        '====================================================================================================
        txtFeldzuweisung.BackColor = Color.LightGreen
        lblVorschau.Style.BackColor = Color.White

        LL_Formel = txtFeldzuweisung.Text
        Feldname = lblFeldname.Text
        Einzelzeile = False
        LL_Feldtyp = LL19.LL_GET_Feldtyp(lblFeldTyp.Text.ToUpper)


        ' Field definitions are rebuilt only when the target field changes, not on every
        ' keystroke. Formular_FX_LetztesZielFeld remembers the last field for which
        ' LL_Define_Fields was called.
        If lblFeldname.Text <> Formular_FX_LetztesZielFeld Then

            Formular_FX_LetztesZielFeld = lblFeldname.Text
            LL_Define_Fields(lblFeldname.Text, True)
        End If
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '|||||||||| vorher abklären ob einzelzeile oder nicht ||||||
        '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        If LL19.LL.Fields.Count > 0 Then
            Einzelzeile = True
        Else
            Einzelzeile = False
        End If
        Dim LL_Formel_Array As String()
        ' An empty formula clears both the preview and the stored UsedIdentifiers. A failing
        ' update here is ignored so that the preview still works.
        If LL_Formel = "" Then
            lblVorschau.Text = ""
            Try

                Sqlstring = "Update Feldzuweisungen set UsedIdentifiers='' where ID=@ID;"
                Befehl = New FirebirdSql.Data.FirebirdClient.FbCommand(Sqlstring)
                Befehl.Parameters.AddWithValue("@ID", CInt(lblID.Text))
                FBExecuteQueryWithParameter(Befehl)
                Befehl.Dispose()
            Catch ex As Exception

            End Try

            '_________________________________________________________________________
        Else
            Try

                ' Stores the identifier list of the formula with each change, so the database
                ' always matches the last evaluated text.
                Sqlstring = "Update Feldzuweisungen set UsedIdentifiers=@UsedIdentifiers where ID=@ID;"
                Befehl = New FirebirdSql.Data.FirebirdClient.FbCommand(Sqlstring)
                Befehl.Parameters.AddWithValue("@UsedIdentifiers", LL19.LL_Get_UsedIdentifierslist(LL_Formel))
                Befehl.Parameters.AddWithValue("@ID", CInt(lblID.Text))
                FBExecuteQueryWithParameter(Befehl)
                Befehl.Dispose()


                ' An evaluation error jumps to the catch and becomes "FEHLER:" plus the exception
                ' message. The check further down then colors that text pink.
                lblVorschau.Text = Replacestr(LL19.LL.EvaluateExpression(LL_Formel, Einzelzeile), "¶", vbCrLf)

                If Not lblPossibleValues.Text.Trim = "" Then
                    ' PossibleValues is a comma-separated list compared without regard to case.
                    ' Entries are trimmed, so "A, B" accepts "A" and "B". For example,
                    ' "STANDARD,REDUCED" accepts a preview of "standard".
                    LL_Formel_Array = Array.ConvertAll(Split(lblPossibleValues.Text.ToUpper, ","), Function(s As String) s.Trim)
                    ' On a mismatch the warning label is placed 50 pixels above the grid's bottom
                    ' edge, aligned with the formula box, and the preview turns pink.
                    If Array.IndexOf(LL_Formel_Array, lblVorschau.Text.ToUpper) < 0 Then
                        lblPlausibilitätsprüfung.Text = "Der Vorschauwert ist ungültig." + vbCrLf + "Die möglichen Werte wären: " + vbCrLf + lblPossibleValues.Text
                        lblPlausibilitätsprüfung.Top = DGVFelder.Location.Y + DGVFelder.Height - 50
                        lblPlausibilitätsprüfung.Left = txtFeldzuweisung.Left
                        lblPlausibilitätsprüfung.Visible = True
                        lblVorschau.Style.BackColor = Color.LightPink
                    Else
                        lblPlausibilitätsprüfung.Visible = False
                    End If
                Else
                    lblPlausibilitätsprüfung.Visible = False
                End If

            Catch ex As Exception
                lblVorschau.Text = "FEHLER:" & ex.Message
            End Try
        End If
        ' A mandatory field whose formula evaluates to blank counts as an error, even if the
        ' formula itself is valid.
        If Ist_Pflichtfeld And lblVorschau.Text.Trim = "" Then

            lblVorschau.Text = "FEHLER: Pflichtfeld nicht gefüllt"

        End If
        'END********************************************************************************************

        If lblVorschau.Text.StartsWith("FEHLER") Then
            lblVorschau.Style.BackColor = Color.LightPink
        Else
            'nur wenn lblPlausiprüfung nicht sichtbar limenfarbe zurücksetzen
            If Not lblPlausibilitätsprüfung.Visible Then
                lblVorschau.Style.BackColor = Color.LightGreen
            End If

            ' The HTML conversion is applied after the error check. The second argument is "TRUE"
            ' or "FALSE" depending on chkHTML_Schriftart.
            If chkHTML.Checked Then
                If chkHTML_Schriftart.Checked Then
                    lblVorschau.Text = ConvertRTF2HTML(lblVorschau.Text, "TRUE")
                Else
                    lblVorschau.Text = ConvertRTF2HTML(lblVorschau.Text, "FALSE")
                End If
            End If
        End If


    End Sub

    Private Sub ComboBPVorschauDemoArtikNr_TextChanged(sender As System.Object, e As System.EventArgs) Handles ComboBPVorschauDemoArtikNr.TextChanged
        ' Each keystroke restarts the one-second timer, so typing "1000" quickly causes a single
        ' article reload one second after the last key. Timer_VorschauDemoNr_Tick does the reload.
        Timer_VorschauDemoNr.Stop()
        Timer_VorschauDemoNr.Interval = 1000
        Timer_VorschauDemoNr.Start()
    End Sub

    Private Sub chkHTML_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkHTML.CheckedChanged
        Feldzuweisung_Textchange()
    End Sub
    Private Sub chkHTML_Schriftart_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkHTML_Schriftart.CheckedChanged

        Feldzuweisung_Textchange()
    End Sub

    Private Sub ComboBPVorschauDemoArtikNr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBPVorschauDemoArtikNr.SelectedIndexChanged
        ' Picking an entry refreshes the preview at once with the variables already loaded.
        ' Because the text changes too, the timer then reloads the new article a second later.
        Feldzuweisung_Textchange()
    End Sub

    Private Sub cmdFeldListeAktualisieren_Click(sender As System.Object, e As System.EventArgs) Handles cmdFeldListeAktualisieren.Click
        Dim Antwort As DialogResult
        Dim Sqlstring As String = ""
        Dim TableStrings As New List(Of String)

        '============ den Benutzer fragen ob die Feldliste (Plugins) aktualisiert werden sollen =================================================
        Antwort = MessageBox.Show("Soll die Feldliste aktualisiert werden?", "Feldliste aktualisieren?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If Antwort = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        '====================================================================================================================================
        TableStrings.Clear()
        TableStrings.Add("StockItem")

        ' Refreshes the StockItem field list for the ARTIKELUPLOAD source. If this fails, the grid
        ' is not reloaded and the TaxClassDBID updates below are skipped.
        If Not Feldzuweisungsliste_AS_aktualisieren(TableStrings, "ARTIKELUPLOAD", "") Then
            Exit Sub
        End If
        '_________________________________________________________________________________________________________________________

        Sqlstring = "Update Feldzuweisungen set Vorgabe='<MAGICBUTTON>' where Feldzuweisungen.Feldname='TaxClassDBID';"
        FBExecuteSQLNonQuery(Sqlstring, Nothing)

        '===================================Feldbeschreibung und VORGABEBEZ ========================================================================
        Sqlstring = "Update Feldzuweisungen set Feldbeschreibung='Zugriff auf die Steuerklassentabelle vom byzo' where Feldzuweisungen.Feldname='TaxClassDBID';"
        FBExecuteSQLNonQuery(Sqlstring, Nothing)
        Sqlstring = "Update Feldzuweisungen set VORGABEBEZ='Zugriff auf die Steuerklassentabelle vom byzo' where Feldzuweisungen.Feldname='TaxClassDBID';"
        FBExecuteSQLNonQuery(Sqlstring, Nothing)

        ' Reloads the grid so that new or changed rows appear. This also rebuilds
        ' HashSpaltenindex.
        DGVFuellen()


    End Sub

    Private Sub cmdLoadDefaultLayout_Click(sender As System.Object, e As System.EventArgs) Handles cmdLoadDefaultLayout.Click
        'Die Standardansicht laden
        Dim Antwort As DialogResult
        Dim Layout As String = ""
        ' The button text selects the action: "LAYOUT" does nothing, "2 ZEILEN" loads the stored
        ' two-line default, and any other text loads the one-line default. Meldung is a shared
        ' message variable that is not declared in this form.
        If CType(sender, PureComponents.EntrySet.Controls.CommandButton).Text.ToUpper = "LAYOUT" Then Exit Sub
        If CType(sender, PureComponents.EntrySet.Controls.CommandButton).Text.ToUpper = "2 ZEILEN" Then
            Meldung = "Soll die Standardansicht (2 Zeilen) der Tabelle geladen werden?"
        Else
            Meldung = "Soll die Standardansicht (1 Zeile) der Tabelle geladen werden?"

        End If
        Antwort = MessageBox.Show(Meldung, "Layout zurücksetzen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If Antwort = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        If CType(sender, PureComponents.EntrySet.Controls.CommandButton).Text.ToUpper = "2 ZEILEN" Then
            Layout = FBGetProgrammParameter("LAYOUT_ARTIKEL_UPLOAD_VORGABE2", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        Else
            Layout = FBGetProgrammParameter("LAYOUT_ARTIKEL_UPLOAD_VORGABE1", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)

        End If

        mdlPureComponents.LightGrid_LoadColumnLayoutOrder(DGVFelder, Layout)

    End Sub

    Private Sub cmdLoadDefaultLayout_TextChanged(sender As System.Object, e As System.EventArgs)
        ' Attached in Shown, so changing the button's text applies the chosen default layout the
        ' same way a click does.
        cmdLoadDefaultLayout.PerformClick()
    End Sub

    Private Sub txtFeldzuweisung_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtFeldzuweisung.KeyDown
        ' Keys in the formula box, including the F2 that cmdMagic_Click sends, are passed to
        ' Formular_Lupe.
        Formular_Lupe(sender, e)
    End Sub

    Private Sub cmdSmartCategories_Click(sender As System.Object, e As System.EventArgs) Handles cmdSmartCategories.Click

        frmSmartCategory.Show()
        Try
            ' The window is placed at the main form's left edge and 100 pixels below its top. A
            ' placement error is ignored because the window is already shown.
            frmSmartCategory.Left = frmHauptForm.Left
            frmSmartCategory.Top = frmHauptForm.Top + 100
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Fires on every switch to a row with a different field name. It updates the TaxClassDBID
    ''' buttons, the smart category button and, outside the check-all run, the grid's difference
    ''' coloring.
    ''' </summary>
    Private Sub lblFeldname_TextChanged(sender As System.Object, e As System.EventArgs) Handles lblFeldname.TextChanged
        CMDRelationCheck()
        If lblFeldname.Text = "SmartCategoryID" Then
            cmdSmartCategories.Visible = True
        Else
            cmdSmartCategories.Visible = False
            If frmSmartCategory.Visible Then frmSmartCategory.Hide()

        End If
        If Not LupenFeldercheck Then
            'lupenfelder nicht einfärben wegen Geschwindigkeit
            'gelb einfärben - die unterschiede...
            mdlPureComponents.LightGrid_Unterschiede_einfaerben(DGVFelder, HashSpaltenindex("FELDZUWEISUNG"), HashSpaltenindex("VORGABE"), False)
        End If

    End Sub

    Private Sub cmdCheckAllForErrors_Click(sender As System.Object, e As System.EventArgs) Handles cmdCheckAllForErrors.Click
        Dim FehlerbehaftetList As New List(Of String)
        Dim RowZaehler As Integer = 0

        FehlerbehaftetList.Clear()
        ' This exact text is set by ComboASVorschauDemoNr_Textchange when the demo article lookup
        ' fails. Without that article every row would evaluate as an error.
        If lblVorschau.Text = "<DER DEMO ARTIKEL KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ARTNR EINTRAGEN>" Then
            MessageBox.Show("Kein gültiger Artikel ausgewählt - die Prüfung kann nicht erfolgen.")
            Exit Sub
        End If
        Cursor.Current = Cursors.WaitCursor
        ' The current edit is saved before LupenFeldercheck switches off saving on row changes for
        ' the loop.
        FeldzuweisungSpeichern()
        LupenFeldercheck = True


        '==========================================Jede Zeile anklicken und auf rot prüfen============================================================================================
        For RowZaehler = 0 To DGVFelder.Rows.Count - 1
            DGVFelder.ScrollToRow(RowZaehler)
            DGVFelder.Rows(RowZaehler).Cells(1).Selected = True
            DGVFelder_CellClick(DGVFelder, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(DGVFelder.Rows(RowZaehler).Cells(1)))
            DGVFelder.Refresh()
            If lblVorschau.Style.BackColor = Color.LightPink Then
                ' Field names are collected only once each, and sorted before they are shown. For
                ' example, faulty "Price" and "Name" are listed as "Name" and then "Price".
                If Not FehlerbehaftetList.Contains(lblFeldname.Text) Then
                    FehlerbehaftetList.Add(lblFeldname.Text)
                End If
            End If
        Next
        ' The flag is reset after the loop so that normal row switches save again.
        LupenFeldercheck = False
        '===============================================================================================================================
        Cursor.Current = Cursors.Default
        If FehlerbehaftetList.Count = 0 Then
            Meldung = "Alle Felder konnten zugewiesen werden."
        Else
            Dim Fehlername As String
            FehlerbehaftetList.Sort()
            Meldung = "Folgende Felder enthalten Fehler:" + vbCrLf
            For Each Fehlername In FehlerbehaftetList
                Meldung = Meldung + Fehlername + vbCrLf
            Next
        End If
        MessageBox.Show(Meldung)

    End Sub
    Private Sub DGVFelder_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DGVFelder.MouseWheel
        Dim Zeilennummer As Integer = 0

        ' PureLightGridMouseScroll returns the row index the wheel moved to, or a negative value
        ' when there is no row to select.
        Zeilennummer = PureLightGridMouseScroll(e, DGVFelder)
        If Zeilennummer < 0 Then Exit Sub
        DGVFelder_CellClick(DGVFelder, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(DGVFelder.Rows(Zeilennummer).Cells(1)))
        DGVFelder.Refresh()


    End Sub

    Private Sub chkinaktiv_LostFocus(sender As System.Object, e As System.EventArgs) Handles chkinaktiv.LostFocus
        ' Checkbox changes are saved when the box loses focus, which is the only save path for
        ' them besides a row switch or closing the form.
        FeldzuweisungSpeichern()
    End Sub
    Private Sub chkHTML_LostFocus(sender As System.Object, e As System.EventArgs) Handles chkHTML.LostFocus
        FeldzuweisungSpeichern()
    End Sub
    Private Sub chkFeldNoUpdate_LostFocus(sender As System.Object, e As System.EventArgs) Handles chkFeldNoUpdate.LostFocus
        FeldzuweisungSpeichern()
    End Sub
    Private Sub chkHTML_Schriftart_LostFocus(sender As System.Object, e As System.EventArgs) Handles chkHTML_Schriftart.LostFocus
        FeldzuweisungSpeichern()
    End Sub
    Private Sub Timer_VorschauDemoNr_Tick(sender As System.Object, e As System.EventArgs) Handles Timer_VorschauDemoNr.Tick
        ' The timer is stopped first, so a single pause in typing triggers a single reload.
        Timer_VorschauDemoNr.Stop()
        ComboASVorschauDemoNr_Textchange()
    End Sub

    ''' <summary>
    ''' Looks up the demo article and loads it and its related records as named variable groups for
    ''' formula evaluation. For each lookup that finds no record, ADDNeulinkeZeile is set to True
    ''' before the group is loaded. It ends by refreshing the preview.
    ''' </summary>
    Sub ComboASVorschauDemoNr_Textchange()
        Dim Sqlstring As String = ""
        Dim ADDNeulinkeZeile As Boolean = False
        ' When this parameter is set, no warehouse variables are loaded at all.
        Dim NoLagerFeldzuweisung As Boolean = FBGetProgrammParameter("NoLagerFeldzuweisung", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing)
        Dim Counter As Integer = 0

        Counter = 0
        Sqlstring = ComboBPVorschauDemoArtikNr.Text
        ' Keeps only the article number in front of " - ". For "1000 - SCHRAUBE", InStr returns 5
        ' and Left takes 4 characters, giving "1000". Text without " - " is used whole, trimmed.
        If InStr(Sqlstring, " - ") > 0 Then Sqlstring = Strings.Left(Sqlstring, InStr(Sqlstring, " - ") - 1).Trim
        Sqlstring = Trim(Sqlstring)
        If BPArtikel.IsRanged Then BPArtikel.CancelRange()
        BPArtikel.First()
        BPArtikel.Indices("Nr").Select()
        BPArtikel.SetKey()
        BPARTIKEL_ARTNR.AsString = Sqlstring
        ' A missing article marks the combo pink, which Feldzuweisung_Textchange checks, and
        ' disables the editor. No variable groups are loaded in that case.
        If Not BPArtikel.GotoKey() Then
            lblVorschau.Text = "<DER DEMO ARTIKEL KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ARTNR EINTRAGEN>"
            Protokoll.WriteErrorEntry("DemoArtikel: *" + Sqlstring + "* kann nicht gefunden werden.")
            ComboBPVorschauDemoArtikNr.Style.BackColor = Color.LightPink
            lblVorschau.Style.BackColor = Color.LightPink
            cmdLL_FX.Enabled = False
            Exit Sub
        End If
        lblVorschau.Text = ""
        ' Formular_Felddarstellung is called with False here and with True near the end, around
        ' the loading of all variable groups.
        Formular_Felddarstellung(False)
        Protokoll.WriteEntry("------------ Demo Artikelnummer: " + Sqlstring + " ------------", 999)

        'Artikel
        LL_GetVariables_From_BP("ARTIKEL", "ARTIKEL", True, Nothing, False, False)

        'Standardadresse = Hersteller !
        ADDNeulinkeZeile = False
        ' The manufacturer address is looked up from the article's HstAdrNr field.
        If BPAdressen.IsRanged Then BPAdressen.CancelRange()
        BPAdressen.Indices("Nr").Select()
        BPAdressen.SetKey()
        BPAdressen_AdrNr.AsString = StringNOTDBNull(BPArtikel.Fields("HstAdrNr").Text, "")
        If Not BPAdressen.GotoKey() Then
            ADDNeulinkeZeile = True
            Protokoll.WriteEntryProcedure(" ! Zur ArtNr: " + Sqlstring + " wurde keine Herstelleradresse gefunden - der erste Adressdatensatz wird verwendet.", 999)
        End If
        LL_GetVariables_From_BP("ADRESSEN", "ARTIKEL_HSTADRNR_ADRESSEN", False, Nothing, ADDNeulinkeZeile, False)

        '_____________________Bestelleingänge ausgeben_________________________________
        ADDNeulinkeZeile = False

        ' The purchase receipt lookup matches only the first key field, ArtNr.
        If BPBestelleingang.IsRanged Then BPBestelleingang.CancelRange()
        BPBestelleingang.Indices("ArtNr").Select()
        BPBestelleingang.SetKey()
        BPBestelleingang.Fields("ArtNr").AsString = Sqlstring
        BPBestelleingang.KeyFieldCount = 1
        If Not BPBestelleingang.GotoKey() Then
            ADDNeulinkeZeile = True
            Protokoll.WriteErrorEntry("Zur ArtNr: " + Sqlstring + " wurde kein Bestelleingang gefunden. Wählen Sie einen Artikel aus, der einen Eintrag hat.")
        End If
        LL_GetVariables_From_BP("BESTELLEINGANG", "ARTIKEL_BESTELLEINGANG", False, Nothing, ADDNeulinkeZeile, False)

        '_____________________StandardLieferant______________________________________
        ADDNeulinkeZeile = False
        'Vorher das Feld StdKz noch checken
        If BPArtikelLieferanten.IsRanged Then BPArtikelLieferanten.CancelRange()
        ' Supplier records are found by article number alone, so the cursor lands on the article's
        ' first supplier entry.
        BPArtikelLieferanten.Indices("ArtNrAdrNr").Select()
        BPArtikelLieferanten.SetKey()
        BPArtikelLieferanten_ArtNr.AsString = Sqlstring
        BPArtikelLieferanten.KeyFieldCount = 1
        If Not BPArtikelLieferanten.GotoKey() Then
            ADDNeulinkeZeile = True
            Protokoll.WriteEntryProcedure("Zur ArtNr: " + Sqlstring + " wurde kein Standardlieferant gefunden - der erste Adressdatensatz wird verwendet.", 999)

        Else
            'Nun checken ob das Kennzeichen wirklich auf true ist
            Do While BPArtikelLieferanten_ArtNr.AsString = Sqlstring And Not BPArtikelLieferanten.Eof
                If BPArtikelLieferanten.Fields("StdKz").AsBoolean Then
                    Exit Do
                End If
                BPArtikelLieferanten.Next()
            Loop
            If Not (BPArtikelLieferanten_ArtNr.AsString = Sqlstring And Not BPArtikelLieferanten.Eof) Then
                ADDNeulinkeZeile = True
            End If
        End If
        LL_GetVariables_From_BP("ARTIKELLIEFERANTEN", "ARTIKEL_STDLIEFERANT_ADRESSEN", False, Nothing, ADDNeulinkeZeile, False)


        'Steuerschlüssel
        ADDNeulinkeZeile = False
        If BPMandant_Ust.IsRanged Then BPMandant_Ust.CancelRange()
        BPMandant_Ust.Indices("NR").Select()
        BPMandant_Ust.SetKey()
        ' Val turns a blank or non-numeric tax key into 0 before the lookup.
        BPMandant_Ust.Fields("StSchl").AsInteger = CInt(Val(StringNOTDBNull(BPARTIKEL_STSCHL.Text, "")))
        If Not BPMandant_Ust.GotoKey Then
            ADDNeulinkeZeile = True
            Protokoll.WriteErrorEntry("Zur ArtNr: " + Sqlstring + " wurde kein Steuerschlüssel gefunden. Wählen Sie einen Artikel aus, der einen Eintrag hat.")
        End If

        LL_GetVariables_From_BP("MANDANT_UST", "ARTIKEL_STSCHL_MANDANT_UST", False, Nothing, ADDNeulinkeZeile, False)

        '_________________Mandant_ARtAP0_________________________________________________
        'Für jede Ausprägung eine Variable einlesen....

        For Counter = 1 To 10
            ADDNeulinkeZeile = False
            If BPMandant_ArtAP.IsRanged Then BPMandant_ArtAP.CancelRange()
            BPMandant_ArtAP.Indices("NR").Select()
            BPMandant_ArtAP.SetKey()
            BPMandant_ArtAP.Fields("Nr").AsInteger = IntegerNotDBNull(BPArtikel.Fields("VgbAusPVar" & Counter).Value, -1)
            If Not BPMandant_ArtAP.GotoKey Then
                ADDNeulinkeZeile = True
                Protokoll.WriteEntry("Zur ArtNr: " + Sqlstring + " wurde keine Ausprägung (" + Counter.ToString + ") gefunden. Wählen Sie einen Artikel aus, der einen Eintrag hat.", 999)
            End If
            LL_GetVariables_From_BP("MANDANT_ARTAP" + Counter.ToString, "ARTIKEL_MANDANT_ARTAP" + Counter.ToString, False, Nothing, ADDNeulinkeZeile, False)

        Next

        '___________________________Alle Lagerplätze einlesen...
        If Not NoLagerFeldzuweisung Then
            '________________________________________________________________________________________________________
            For Each AktLager As String In BPLager_Stammlagerliste
                ADDNeulinkeZeile = True
                BPLager.First()
                BPLager.Indices("LagNr").Select()
                BPLager.SetKey()
                BPLager.KeyFieldCount = 1
                BPLager_LagNR.AsString = AktLager
                ' Only one key field is used for this first lookup, so it succeeds as soon as the
                ' warehouse number exists.
                If BPLager.GotoKey Then
                    'Zusätzlich nun mit if..then checken ob das gegebene Lagerfach auch die gegebene Artikelnummer hat
                    BPLager.First()
                    BPLager.Indices("LagNr").Select()
                    BPLager.SetKey()
                    BPLager_LagNR.AsString = AktLager
                    ' The second lookup also sets the article number. If it fails, the group is
                    ' still loaded, with ADDNeulinkeZeile True.
                    BPLager_ArtNR.AsString = Sqlstring
                    If BPLager.GotoKey() Then
                        ADDNeulinkeZeile = False
                    Else
                        ADDNeulinkeZeile = True
                    End If
                    LL_GetVariables_From_BP("LAGER" + AktLager, "ARTIKEL_LAGER_" + AktLager, False, Nothing, ADDNeulinkeZeile, False)
                Else
                    Meldung = "Das Stammlager: " + AktLager + ", das in den Parametern hinterlegt ist scheint es nicht zu geben."
                    Protokoll.WriteErrorEntry(Meldung)

                End If
            Next
        End If
        Formular_Felddarstellung(True)
        ' The green combo tells Feldzuweisung_Textchange that the variables are loaded. The
        ' preview is then recomputed with this article.
        ComboBPVorschauDemoArtikNr.Style.BackColor = Color.LightGreen
        cmdLL_FX.Enabled = True
        Feldzuweisung_Textchange()


    End Sub

    Private Sub frmEinstSyncArtikelUpload_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the preset panel only while it is open, which is the case when txtVorgabe
        ' is visible.
        If e.KeyCode = Keys.Escape And txtVorgabe.Visible Then
            Formular_cmdVorgabeClose_Click(Me, Nothing)
        End If
    End Sub

    Private Sub cmdRelations_Click(sender As System.Object, e As System.EventArgs) Handles cmdRelations.Click
        Dim Sqlstring As String = ""

        Dim AnzEintraege As New Integer
        Dim Relationstabellenname As String = ""

        AnzEintraege = 0
        ' Only TaxClassDBID has a relation table. For other fields the button is hidden by
        ' CMDRelationCheck, and a click does nothing.
        Select Case lblFeldname.Text.ToUpper
            Case "TAXCLASSDBID"

                Sqlstring = "Select * from ""TaxClasses"";"
                Relationstabellenname = "TaxClasses"

                ' An open relation window is closed first, so that it reopens with the newly
                ' loaded rows.
                If frmRelationenFB.Visible Then
                    frmRelationenFB.Close()
                End If


                ' The TaxClasses rows are read through the FB_CON_byzo connection into the dataset
                ' table Relationen.
                FBFillDataset("Relationen", FBdataAdapter_Relationen, "", Sqlstring, "", FB_CON_byzo, Nothing)
                Try
                    ' If the fill failed and the table does not exist, this access throws. The
                    ' error is logged and the count stays 0, so the user is told that no entries
                    ' were found.
                    AnzEintraege = FBDataset.Tables("Relationen").Rows.Count
                Catch ex As Exception
                    Protokoll.WriteErrorEntry("Fehler bei cmdRelations: " + ex.Message + vbCrLf + Sqlstring)
                    AnzEintraege = 0

                End Try

                If Not AnzEintraege = 0 Then

                    frmRelationenFB.Show()
                    Try
                        frmRelationenFB.Left = frmHauptForm.Left
                        frmRelationenFB.Top = frmHauptForm.Top + 100
                        If Relationstabellenname.Length > 0 Then
                            frmRelationenFB.Text = Relationstabellenname
                        End If
                    Catch ex As Exception

                    End Try
                Else
                    MessageBox.Show("Kann keine Einträge finden.")
                End If


        End Select

    End Sub
    ''' <summary>
    ''' Shows the relation button, labelled for tax rates, and the automatic formula button only for
    ''' TaxClassDBID. For all other fields both are hidden, together with any open relation window.
    ''' </summary>
    Sub CMDRelationCheck()
        Select Case lblFeldname.Text.ToUpper

            Case "TAXCLASSDBID"

                cmdRelations.Text = "mögliche Steuersätze"
                cmdRelations.Visible = True
            Case Else
                cmdRelations.Visible = False
                If frmRelationenFB.Visible Then
                    frmRelationenFB.Hide()
                End If
        End Select
        Select Case lblFeldname.Text.ToUpper
            Case "TAXCLASSDBID"
                cmdMagic.Visible = True
            Case Else

                cmdMagic.Visible = False
        End Select


    End Sub

    ''' <summary>
    ''' Builds a nested IF formula that maps the article's tax rate to a TaxClasses ID and puts it
    ''' into the formula box. It only acts for TaxClassDBID.
    ''' </summary>
    Private Sub cmdMagic_Click(sender As System.Object, e As System.EventArgs) Handles cmdMagic.Click
        Dim MagicString As String = ""
        Dim Sqlstring As String = ""
        Dim AnzahlEntries As Integer = 0
        Dim DBRow As DataRow
        Dim Antwort As DialogResult
        Dim j As Integer = 0

        AnzahlEntries = 0
        Select Case lblFeldname.Text.ToUpper
            Case "TAXCLASSDBID"
                Meldung = "Soll die Formel für die Steuerzuweisung automatisch gefüllt werden?"
                'Sicherheits-Abfrage ob Parameter wirklich eingestellt werden sollen
                Antwort = MessageBox.Show(Meldung, "Automatisch setzen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If Antwort = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
                Cursor.Current = Cursors.WaitCursor
                Select Case lblFeldname.Text.ToUpper
                    Case "TAXCLASSDBID"
                        MagicString = ""

                        ' Reads only ID and VatPercent from TaxClasses through the FB_CON_byzo
                        ' connection.
                        Sqlstring = "Select ""ID"",""VatPercent"" from ""TaxClasses"";"
                        FBFillDataset("TaxClasses", FBDataAdapter_taxclasses, "", Sqlstring, "", FB_CON_byzo, Nothing)
                        AnzahlEntries = 0

                        ' An empty table leaves MagicString empty, and then the formula box is not
                        ' changed.
                        If FBDataset.Tables("TaxClasses").Rows.Count > 0 Then
                            'Für Jeden Steuersatz einen if..then
                            For Each DBRow In FBDataset.Tables("TaxClasses").Rows
                                'Magicstring für If..Then bauen!
                                MagicString &= "IF(ARTIKEL_STSCHL_MANDANT_UST.Sz=" + DBRow("VatPercent").ToString + "," + DBRow("ID").ToString + "," + vbCrLf
                                AnzahlEntries = AnzahlEntries + 1

                            Next
                            ' Removes the trailing comma, CR and LF (3 characters) and then closes
                            ' all IFs. For the rows (ID 1, 19) and (ID 2, 7) the result is
                            ' "IF(ARTIKEL_STSCHL_MANDANT_UST.Sz=19,1," newline
                            ' "IF(ARTIKEL_STSCHL_MANDANT_UST.Sz=7,2" newline "))", so the last IF
                            ' has no else value.
                            MagicString = Strings.Left(MagicString, Len(MagicString) - 3) + vbCrLf
                            ' Hier jetzt die schließenden Klammern auffüllen...
                            For j = 1 To AnzahlEntries
                                MagicString &= ")"

                            Next

                        End If

                End Select

                Cursor.Current = Cursors.Default

                If MagicString.Length > 0 Then
                    'Diese Formel dann im Textfeld einfügen....
                    txtFeldzuweisung.Text = MagicString
                    txtFeldzuweisung.Focus()
                    ' The F2 goes to the focused formula box, where txtFeldzuweisung_KeyDown
                    ' passes it to Formular_Lupe.
                    SendKeys.Send("{F2}")
                End If


            Case Else

                'do nothing
        End Select
    End Sub
End Class
