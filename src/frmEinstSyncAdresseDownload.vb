' Lets the user edit how fields from the address download are mapped onto the targets ADRESSE,
' ANSCHRIFT_RE/LI and ANSPRECHPARTNER_RE/LI, previewing each mapping against a real sample
' address. Load fills the sample-address combo. Shown then restores the grid layout, fills the
' grid with the DOWN rows of Feldzuweisungen and loads the sample record into the List & Label
' variables, after which Feldzuweisung_Textchange evaluates the selected row's expression.
' Selecting a row first saves the previous row through FeldzuweisungSpeichern, keyed by the ID
' held in the hidden lblID, and then copies the new row into the editing controls.
' HashSpaltenindex, lblID and the LupenFeldercheck flag are the state these methods share.
Imports combit.ListLabel19
Imports FirebirdSql.Data.FirebirdClient
Imports PureComponents.EntrySet
Imports PureComponents.EntrySet.Lists
Public Class frmEinstSyncAdresseDownload

    ''' <summary>
    ''' Maps upper-case column names such as "FELDZUWEISUNG" to grid column indexes; every cell read
    ''' in DGVTabellenfelderClick goes through it, and DGVFuellen rebuilds it.
    ''' </summary>
    Dim HashSpaltenindex As New Hashtable
    ''' <summary>
    ''' Required flag of the selected row, read from the PFLICHT column; when it is set, an empty
    ''' preview is turned into an error.
    ''' </summary>
    Dim Ist_Pflichtfeld As Boolean = False
    ''' <summary>
    ''' While False, Shown collapses both HTML checkboxes to zero size.
    ''' </summary>
    Dim HTML_Uebertragen_Anzeigen As Boolean = False
    ''' <summary>
    ''' True only while cmdCheckAllForErrors walks the grid; it stops per-row saving, the lock check
    ''' and re-colouring on every simulated row change.
    ''' </summary>
    Dim LupenFeldercheck As Boolean = False

    ''' <summary>
    ''' Persists the column layout and the sample address text, upper-cased, then saves the current
    ''' row so that an edit made without changing rows is not lost.
    ''' </summary>
    Private Sub frmEinstSyncAdresseDownload_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim lay As String = ""
        lay = LightGrid_SaveColumnLayoutOrder(DGVFelder)
        FBSetProgrammParameter("LAYOUT_ADRESSE_DOWNLOAD", FBProgramParameterType.STRING, lay, "APPPARAMETER", Nothing)
        FBSetProgrammParameter("ASVORSCHAUDEMOADRNR", FBProgramParameterType.STRING, ComboASVorschauDemoAdrNr.Text.ToUpper, "APPPARAMETER", Nothing)
        FeldzuweisungSpeichern()
        LupenFeldercheck = False
    End Sub

    ''' <summary>
    ''' Fills the sample-address combo with entries shaped "ID - Name City";
    ''' ComboASVorschauDemoNr_Textchange later cuts the text at the first " - " to get the ID back.
    ''' </summary>
    Private Sub frmEinstSyncAdresseDownload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim indexindizierung As Integer = 0
        Dim addresszeile As String = ""
        Dim sql As String = ""

        Protokoll.WriteEntry("Modul: Einstellungen->Adresse Download wurde aufgerufen", 999)

        'Combobox / KombinationsFeld leeren
        ComboASVorschauDemoAdrNr.Items.Clear()

        ' Chr(34) wraps identifiers in double quotes so Firebird treats mixed-case names such as
        ' "CityName" as case-sensitive quoted identifiers.
        sql = "select first 10 " & Chr(34) & "address" & Chr(34) & "." & Chr(34) & "ID" & Chr(34) & ", " & Chr(34) & "address" & Chr(34) & "." & Chr(34) & "Name" & Chr(34) & "," & Chr(34) & "address" & Chr(34) & "." & Chr(34) & "CityName" & Chr(34) & " from " & Chr(34) & "address" & Chr(34) & " where CHAR_LENGTH(" & Chr(34) & "address" & Chr(34) & "." & Chr(34) & "Name" & Chr(34) & ")>0;"
        FBFillDataset("addresslimit", FBDataAdapter_address_limited, "", sql, "", FB_CON_byzo, Nothing)
        For Each dr As DataRow In FBDataset.Tables.Item("addresslimit").Rows
            addresszeile = dr.Item("ID").ToString & " - " & dr.Item("Name").ToString & " " & dr.Item("CityName").ToString
            ComboASVorschauDemoAdrNr.Items.Add(addresszeile)
        Next

        ' Only when the table holds more than 80 addresses are the 30 with the highest ID
        ' appended; smaller tables show just the first 10 rows returned.
        If FBGetRecordcount(Chr(34) & "address" & Chr(34), "", FB_CON_byzo) > 80 Then
            sql = "select first 30 " & Chr(34) & "address" & Chr(34) & "." & Chr(34) & "ID" & Chr(34) & ", " & Chr(34) & "address" & Chr(34) & "." & Chr(34) & "Name" & Chr(34) & "," & Chr(34) & "address" & Chr(34) & "." & Chr(34) & "CityName" & Chr(34) & " from " & Chr(34) & "address" & Chr(34) & " where CHAR_LENGTH(" & Chr(34) & "address" & Chr(34) & "." & Chr(34) & "Name" & Chr(34) & ")>0 order by " & Chr(34) & "ID" & Chr(34) & " desc;"
            FBFillDataset("addresslimit", FBDataAdapter_address_limited, "", sql, "", FB_CON_byzo, Nothing)
            For Each dr As DataRow In FBDataset.Tables.Item("addresslimit").Rows
                addresszeile = dr.Item("ID").ToString & " - " & dr.Item("Name").ToString & " " & dr.Item("CityName").ToString
                ComboASVorschauDemoAdrNr.Items.Add(addresszeile)
            Next
        End If


    End Sub

    ''' <summary>
    ''' The order matters. The combo's TextChanged handler is detached while the stored sample
    ''' address is restored, so that this does not start the debounce timer. The grid is then filled
    ''' and laid out, and the handler is reattached before the preview is computed once directly.
    ''' </summary>
    Private Sub frmEinstSyncAdresseDownload_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        '//#############################################
        '//Gemeinsames Form FORM CONTROLS FARBIG ANLEGEN
        Dim lay As String = ""
        Dim ASVorschauDemoAdrNr As String = ""
        lay = FBGetProgrammParameter("LAYOUT_ADRESSE_DOWNLOAD", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        GetAlleFormularControls(Me)
        LupenFeldercheck = False
        Formular_DontShowIDEInformation(Me)

        ' Without this, assigning Text below would restart Timer_VorschauDemoNr and load the
        ' sample record a second time.
        RemoveHandler ComboASVorschauDemoAdrNr.TextChanged, AddressOf ComboASVorschauDemoAdrNr_TextChanged

        '########## Demo Adressnummer
        ASVorschauDemoAdrNr = StringNOTDBNull(FBGetProgrammParameter("ASVORSCHAUDEMOADRNR", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").trim
        ' SelectedIndex = 0 throws on an empty item list (no addresses found); the catch leaves
        ' the combo blank.
        Try
            If ASVorschauDemoAdrNr <> "" Then
                ComboASVorschauDemoAdrNr.Text = ASVorschauDemoAdrNr
            Else
                ComboASVorschauDemoAdrNr.SelectedIndex = 0
            End If
        Catch ex As Exception
        End Try
      

        '########## Aufbereitung Tabellenfelder
        DGVFuellen()
        LightGrid_LoadColumnLayoutOrder(DGVFelder, lay)
        Formular_CheckGesperrt()
        ' Passes the column indexes of the assignment and the VORGABE columns taken from the
        ' freshly built map; this is why it must follow DGVFuellen.
        LightGrid_Unterschiede_einfaerben(DGVFelder, HashSpaltenindex.Item("FELDZUWEISUNG"), HashSpaltenindex.Item("VORGABE"), True)
        ' From here on, any change of this button's text runs its click handler, which offers to
        ' load a stored default layout unless the text is "LAYOUT".
        AddHandler cmdLoadDefaultLayout.TextChanged, AddressOf cmdLoadDefaultLayout_TextChanged
        If HTML_Uebertragen_Anzeigen = False Then
            chkHTML.Size = New Size(0, 0)
            chkHTML_Schriftart.Size = New Size(0, 0)
        End If

        AddHandler ComboASVorschauDemoAdrNr.TextChanged, AddressOf ComboASVorschauDemoAdrNr_TextChanged
        '//Kick den Mechanismus an
        ComboASVorschauDemoNr_Textchange()
        ' Recomputes the preview only when Formular_DGVShowFirstRow reports True.
        If Formular_DGVShowFirstRow(HashSpaltenindex) = True Then
            Feldzuweisung_Textchange()
        End If
        '//Debug Info nicht sichtbar
        lblFeldbeschreibung.Size = New Size(0, 0)
        lblPossibleValues.Size = New Size(0, 0)
        lblZieltabelle.Size = New Size(0, 0)
        lblID.Size = New Size(0, 0)
        lblFeldTyp.Size = New Size(0, 0)
    End Sub

    ''' <summary>
    ''' Wires the take-over and close buttons of the default-value panel before handing over to
    ''' Formular_VorgabeClick.
    ''' </summary>
    Private Sub cmdVorgabe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVorgabe.Click
        AddHandler cmdVorgabeUebernehmen.Click, AddressOf Formular_CMDVorgabeUebernehmen_click
        AddHandler cmdVorgabeClose.Click, AddressOf Formular_cmdVorgabeClose_Click
        Formular_VorgabeClick(Me)
    End Sub


    ''' <summary>
    ''' Loads only rows with UPORDOWN='DOWN' and invisible=0 for the five address targets, sorted by
    ''' field name. The DataTable keeps the name FELDZUWEISUNGEN because FeldzuweisungSpeichern
    ''' looks rows up there with Rows.Find, which throws when the table has no primary key.
    ''' </summary>
    Sub DGVFuellen()
        Dim feldnamendiv As PureComponents.EntrySet.Lists.LightGridColumn
        Dim sql As String = ""
        feldnamendiv = Nothing

        ' The map is replaced from Formular_DGVFuellen right after the data are loaded.
        HashSpaltenindex.Clear()


        sql = "Select * from Feldzuweisungen where "
        sql = sql & "(ZIELTabelle='ADRESSE' or ZIELTabelle='ANSCHRIFT_RE' or ZIELTabelle='ANSCHRIFT_LI' or ZIELTabelle='ANSPRECHPARTNER_RE' or ZIELTabelle='ANSPRECHPARTNER_LI') AND "
        sql = sql & "UPORDOWN='DOWN'  and invisible=0 order by feldname;"
        FBFillDataset("FELDZUWEISUNGEN", FBDataAdapter_FELDZUWEISUNGEN_address, "", sql, "", Nothing, Nothing)
        HashSpaltenindex = Formular_DGVFuellen(Nothing)
        'Alle Felder anlegen
        DGVFelder.DataSource = FBDataset.Tables.Item("FELDZUWEISUNGEN")

    End Sub

    ''' <summary>
    ''' A negative row index (a header click) is ignored.
    ''' </summary>
    Private Sub DGVFelder_CellClick(ByVal source As Object, ByVal e As PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs) Handles DGVFelder.CellClick
        'Auswahl der Zeile in der DetailListe, Lupe oder zuweisung
        If e.Cell.Row.Index < 0 Then
            Exit Sub
        End If
        DGVTabellenfelderClick(e)

    End Sub
    ''' <summary>
    ''' A locked row refuses editing; otherwise a double click opens the expression editor through
    ''' cmdLL_FX.
    ''' </summary>
    Private Sub DGVFelder_CellDoubleClick(ByVal source As Object, ByVal e As PureComponents.EntrySet.Lists.LightGrid.CellDoubleClickEventArgs) Handles DGVFelder.CellDoubleClick
        If chkGesperrt.Checked Then
            MessageBox.Show("Gesperrt!")
            Exit Sub
        End If
        cmdLL_FX.PerformClick()
    End Sub
    ''' <summary>
    ''' Keyboard or programmatic row selection goes through the same path as a mouse click by
    ''' wrapping the selected cell.
    ''' </summary>
    Private Sub DGVFelder_RowSelected(ByVal sender As Object, ByVal e As PureComponents.EntrySet.Lists.LightGrid.RowSelectedEventArgs) Handles DGVFelder.RowSelected
        DGVFelder_CellClick(DGVFelder, New LightGrid.CellClickEventArgs(e.Cell))
    End Sub
 
   

    ''' <summary>
    ''' Saves the previous row while lblID still holds its ID, then loads the new row into the
    ''' hidden labels and checkboxes. "ID" is treated like an empty lblID, as no row loaded yet.
    ''' </summary>
    Sub DGVTabellenfelderClick(ByVal Zelle As PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs)
        'Label ZielFeldnamen zuweisen
        Dim plausipruefung As Boolean = True
        Dim Statusanzeige As String = ""
        Dim feldlaenge As Integer
        Dim erstelle(2) As String
        Dim feldeintrag As String = ""
        feldlaenge = 0
        If LupenFeldercheck = False Then
            If lblID.Text <> "" And lblID.Text <> "ID" Then
                FeldzuweisungSpeichern()
            End If
        End If

       

        'Abwahl der Click Events
        RemoveHandler chkFeldNoUpdate.LostFocus, AddressOf chkFeldNoUpdate_LostFocus
        RemoveHandler chkHTML.CheckedChanged, AddressOf chkHTML_CheckedChanged
        RemoveHandler chkHTML.LostFocus, AddressOf chkHTML_LostFocus
        RemoveHandler chkinaktiv.LostFocus, AddressOf chkinaktiv_LostFocus

        ' Missing or DBNull cells fall back to False or "" through the *NotDBNull helpers.
        Ist_Pflichtfeld = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("PFLICHT")).Text, False)
        lblPossibleValues.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("POSSIBLEVALUES")).Text, "")
        lblFeldname.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("FELDNAME")).Text, "")
        lblID.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("ID")).Text, "")
        lblZieltabelle.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("ZIELTABELLE")).Text, "")
        lblFeldbeschreibung.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("FELDBESCHREIBUNG")).Text, "")
        chkFeldNoUpdate.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("FELDNOUPDATE")).Text, False)
        chkHTML.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("HTML")).Text, False)
        chkHTML_Schriftart.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("HTML_SCHRIFTART")).Text, False)
        chkinaktiv.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("INAKTIV")).Text, False)
        lblFeldTyp.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("FELDTYP")).Text, "")
        txtVorgabe.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("VORGABE")).Text, "")
        chkGesperrt.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("GESPERRT")).Text, False)
        ' Setting the text raises TextChanged and recomputes the preview, so the ID, name, type,
        ' allowed values and Pflicht flag above must be loaded first. If the new text equals the
        ' old one, TextChanged does not fire, so the preview is recomputed here directly.
        If txtFeldzuweisung.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("FELDZUWEISUNG")).Text, "") Then Call Feldzuweisung_Textchange()
        txtFeldzuweisung.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("FELDZUWEISUNG")).Text, "")
        ' Builds the status text, for example name NAME1, type STRING, length 40, description
        ' "Name" gives "NAME1 - STRING(40) : Name"; a length of 0 omits the parentheses.
        feldlaenge = IntegerNotDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex.Item("FELDLAENGE")).Text, 0)
        Statusanzeige = lblFeldname.Text & " - " & lblFeldTyp.Text
        If feldlaenge > 0 Then
            Statusanzeige = Statusanzeige & "(" & feldlaenge.ToString & ")"
        End If
        Statusanzeige = Statusanzeige & " : " & lblFeldbeschreibung.Text
        If chkGesperrt.Checked Then
            Statusanzeige = Statusanzeige & " Das Feld ist gesperrt - eine andere Zuweisung zu hinterlegen ist nicht möglich!"
        End If

        ' Only an empty assignment is handled here; a non-empty one has already been previewed by
        ' Feldzuweisung_Textchange through the text change above.
        Select Case Ist_Pflichtfeld
            Case False
                If txtFeldzuweisung.Text.Trim = "" Then
                    lblVorschau.Text = ""
                    lblVorschau.Style.BackColor = Color.LightGreen
                End If
            Case True
                If txtFeldzuweisung.Text.Trim = "" Then
                    lblVorschau.Text = "FEHLER: Pflichtfeld nicht gefüllt"
                    lblVorschau.Style.BackColor = Color.LightPink
                End If
        End Select


        DGVFelder.StatusRowText = Statusanzeige
        DGVFelder.HeaderText = Statusanzeige
        ' The lock check runs only for real row changes, not during the batch check.
        If LupenFeldercheck = False Then
            Formular_CheckGesperrt()
        End If
        '//Die Click Events wieder zuweisen
        AddHandler chkFeldNoUpdate.LostFocus, AddressOf chkFeldNoUpdate_LostFocus
        AddHandler chkHTML.CheckedChanged, AddressOf chkHTML_CheckedChanged
        AddHandler chkHTML.LostFocus, AddressOf chkHTML_LostFocus
        AddHandler chkinaktiv.LostFocus, AddressOf chkinaktiv_LostFocus

        txtFeldzuweisung.AllowDrop = True
    End Sub


    ''' <summary>
    ''' Writes the five editable values of row lblID with a parameterised update, then mirrors them
    ''' into the cached DataTable so the grid shows them without a reload. Booleans are stored as
    ''' the strings "True"/"False". A non-numeric lblID, including "" and "ID", makes it a no-op. A
    ''' failed update returns before the cache is touched.
    ''' </summary>
    Sub FeldzuweisungSpeichern()
        Dim sql As String = ""
        Dim cmd As FbCommand
        Dim datarow As DataRow
        If Not IsNumeric(lblID.Text) Then
            Exit Sub
        End If
        sql = "Update Feldzuweisungen set "
        sql = sql & " Feldzuweisung=@Feldzuweisung,FeldNoUpdate=@FeldNoUpdate,HTML=@HTML,HTML_SCHRIFTART=@HTML_SCHRIFTART,INAKTIV=@INAKTIV "
        sql = sql & " where id=@id;"
        cmd = New FbCommand(sql)
        cmd.Parameters.AddWithValue("@Feldzuweisung", txtFeldzuweisung.Text)
        cmd.Parameters.AddWithValue("@FeldNoUpdate", chkFeldNoUpdate.Checked.ToString)
        cmd.Parameters.AddWithValue("@HTML", chkHTML.Checked.ToString)
        cmd.Parameters.AddWithValue("@HTML_SCHRIFTART", chkHTML_Schriftart.Checked.ToString)
        cmd.Parameters.AddWithValue("@INAKTIV", chkinaktiv.Checked.ToString)
        cmd.Parameters.AddWithValue("@ID", CInt(lblID.Text))
        If FBExecuteQueryWithParameter(cmd).Result = False Then
            cmd.Dispose()
            Exit Sub
        End If
        cmd.Dispose()

        'aktualisiere DBDataset
        datarow = FBDataset.Tables.Item("FELDZUWEISUNGEN").Rows.Find(CInt(lblID.Text))
        If IsNothing(datarow) = False Then
            With datarow
                .BeginEdit()
                .Item("FELDZUWEISUNG") = txtFeldzuweisung.Text
                .Item("FeldNoUpdate") = chkFeldNoUpdate.Checked.ToString
                .Item("HTML") = chkHTML.Checked.ToString
                .Item("HTML_SCHRIFTART") = chkHTML_Schriftart.Checked.ToString
                .Item("INAKTIV") = chkinaktiv.Checked.ToString
                ' CHANGETIME is set only in the cached row; the SQL update above does not write
                ' it.
                .Item("CHANGETIME") = Now
                .EndEdit()
            End With
        End If
    End Sub

    ''' <summary>
    ''' While Formular_LL_FX_Click runs, this handler is detached, so clicks raised in that time do
    ''' not re-enter it.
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
    ''' Computes the preview for the selected row in a fixed order. It checks the sample address and
    ''' the row selection, defines the LL fields only when the target changes, stores the used
    ''' identifiers and evaluates the expression. It then checks the allowed values and the required
    ''' flag, colours the result and optionally converts it to HTML.
    ''' </summary>
    Sub Feldzuweisung_Textchange()
        'Wird aufgerufen, wenn sich die Textbox Feldzuweisung ändert
        'und zeigt direkt die Auswirkung im Label Vorschau an
        Dim sql As String = ""
        'Plausibilitätsprüfung
        'Plausibilitätsprüfung ausblenden (wird später - falls erforderlich eingeblendet
        lblPlausibilitätsprüfung.Visible = False
        ' The combo's pink background is the marker ComboASVorschauDemoNr_Textchange sets for an
        ' unusable sample address; colour doubles as state here.
        If ComboASVorschauDemoAdrNr.Style.BackColor = Color.LightPink Then
            lblVorschau.Text = "<DIE DEMO ADRESSE KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ADRNR EINTRAGEN>"
            lblVorschau.Style.BackColor = Color.LightPink
            cmdLL_FX.Enabled = False
            Exit Sub
        End If
        '########### WENN KEINE NUMMER EINGETRAGEN
        If lblID.Text = "" Or lblID.Text = "ID" Then
            lblVorschau.Text = "<KEIN ZIELFELD AUSGEWÄHLT>"
            lblVorschau.Style.BackColor = Color.LightPink
            cmdLL_FX.Enabled = False
            Exit Sub
        End If

        cmdLL_FX.Enabled = True
        ' cmdMagic, the country-list helper, is offered only for the field named LAND.
        If lblFeldname.Text.ToUpper = "LAND" Then
            cmdMagic.Visible = True
        Else
            cmdMagic.Visible = False
        End If

        txtFeldzuweisung.BackColor = Color.LightGreen
        '###########
        lblVorschau.Style.BackColor = Color.White
        Dim inhalt As String = txtFeldzuweisung.Text
        Dim preFX As String = lblFeldname.Text
        Dim ll_ok As Boolean = False
        Dim FXtyp As LlFieldType = LL_GET_Feldtyp(lblFeldTyp.Text.ToUpper)
        'Variable anlegen
        If lblFeldname.Text <> Formular_FX_LetztesZielFeld Then
            Formular_FX_LetztesZielFeld = lblFeldname.Text
            LL_Define_Fields(lblFeldname.Text, True)
        End If
        ' ll_ok records whether any LL fields are defined and is passed as the second argument of
        ' EvaluateExpression.
        If LL.Fields.Count > 0 Then
            ll_ok = True
        Else
            ll_ok = False
        End If
        ' An empty assignment clears the stored UsedIdentifiers, skips evaluation and jumps to the
        ' required-field check; errors of that update are ignored.
        If inhalt = "" Then
            lblVorschau.Text = ""
            Try
                sql = "Update Feldzuweisungen set UsedIdentifiers='' where ID=" & lblID.Text & ";"
                FBExecuteSQLNonQuery(sql, Nothing)
            Catch ex As Exception
            End Try
            GoTo weiter
        End If


        Try
            ' Single quotes are doubled so the identifier list fits a SQL string literal, e.g. O'X
            ' becomes O''X.
            sql = "Update Feldzuweisungen set UsedIdentifiers='" & Replace(LL_Get_UsedIdentifierslist(inhalt), "'", "''") & "' where ID=" & lblID.Text & ";"
            FBExecuteSQLNonQuery(sql, Nothing)
            '########## 	ASConnect Ausgabe in Preview/Vorschau
            lblVorschau.Text = Replacestr(LL.EvaluateExpression(inhalt, ll_ok), "¶", vbNewLine)

            '######### Plausibilitätsprüfung

            If lblPossibleValues.Text.Trim <> "" Then
                ' The allowed values are compared case-insensitively and trimmed. With
                ' "DE, AT" the second entry is "AT", so a preview of "AT" is accepted.
                Dim a() As String = Array.ConvertAll(Split(lblPossibleValues.Text.ToUpper, ","), Function(s As String) s.Trim)
                ' The preview itself is only upper-cased, not trimmed, so " AT" does not match the
                ' list entry "AT".
                If Array.IndexOf(a, lblVorschau.Text.ToUpper) < 0 Then
                    lblPlausibilitätsprüfung.Text = "Der Vorschauwert ist ungültig." & vbNewLine & "Die möglichen Werte wären: " & vbNewLine & lblPossibleValues.Text
                    ' Places the warning 50 pixels above the bottom edge of the grid, aligned with
                    ' the assignment textbox.
                    lblPlausibilitätsprüfung.Top = Me.DGVFelder.Location.Y + Me.DGVFelder.Height - 50
                    lblPlausibilitätsprüfung.Left = txtFeldzuweisung.Left
                    lblPlausibilitätsprüfung.Visible = True
                    'Bei False wird es direkt überschrieben
                    lblVorschau.Style.BackColor = Color.LightPink
                Else
                    lblPlausibilitätsprüfung.Visible = False
                End If
            Else
                lblPlausibilitätsprüfung.Visible = False
            End If


        Catch ex As Exception
            ' Evaluation errors get the FEHLER prefix, which the check below turns pink.
            lblVorschau.Text = "FEHLER:" & ex.Message
        End Try

        '##########################
weiter:
        ' Both the empty and the evaluated paths meet here.
        If Ist_Pflichtfeld = True And lblVorschau.Text.Trim = "" Then
            lblVorschau.Text = "FEHLER: Pflichtfeld nicht gefüllt"
        End If

        ' Any error text ends the method in pink, which also skips the HTML conversion.
        If lblVorschau.Text.StartsWith("FEHLER") Then
            lblVorschau.Style.BackColor = Color.LightPink
            Exit Sub
        End If
        ' A visible plausibility warning keeps the pink set above; otherwise the preview turns
        ' green.
        If lblPlausibilitätsprüfung.Visible = False Then
            lblVorschau.Style.BackColor = Color.LightGreen
        End If

        '##########################
        If chkHTML.Checked = True Then
            If chkHTML_Schriftart.Checked = True Then
                lblVorschau.Text = ConvertRTF2HTML(lblVorschau.Text, "TRUE")
            Else
                lblVorschau.Text = ConvertRTF2HTML(lblVorschau.Text, "FALSE")
            End If
        End If


    End Sub

    ''' <summary>
    ''' Debounces typing: each change restarts the 1-second timer, so typing "123" quickly loads the
    ''' sample record once, for 123, after the pause.
    ''' </summary>
    Private Sub ComboASVorschauDemoAdrNr_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboASVorschauDemoAdrNr.TextChanged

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
    ''' Recomputes the preview with the currently loaded sample; loading the newly chosen record
    ''' still goes through the TextChanged timer.
    ''' </summary>
    Private Sub ComboASVorschauDemoAdrnr_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboASVorschauDemoAdrNr.SelectedIndexChanged
        Feldzuweisung_Textchange()
    End Sub

    ''' <summary>
    ''' Asks first (default No), then refreshes the field list of the five address targets from the
    ''' "address" source; on failure the grid is left as it is, otherwise it is reloaded.
    ''' </summary>
    Private Sub cmdFeldListeAktualisieren_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFeldListeAktualisieren.Click

        Dim result As DialogResult
        Dim ZieltabellenListe As New List(Of String)

        result = MessageBox.Show("Soll die Feldliste aktualisiert werden?", "Feldliste aktualisieren?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If result = DialogResult.No Then
            Exit Sub
        End If

        ZieltabellenListe.Clear()
        ZieltabellenListe.Add("ADRESSE")
        ZieltabellenListe.Add("ANSCHRIFT_RE")
        ZieltabellenListe.Add("ANSCHRIFT_LI")
        ZieltabellenListe.Add("ANSPRECHPARTNER_RE")
        ZieltabellenListe.Add("ANSPRECHPARTNER_LI")

        If Feldzuweisungsliste_BP_aktualisieren(ZieltabellenListe, "address") = False Then
            Exit Sub
        End If

        DGVFuellen()

    End Sub
   

  
    ''' <summary>
    ''' The button text picks the action: "LAYOUT" does nothing, "2 ZEILEN" loads
    ''' LAYOUT_ADRESSE_DOWNLOAD_VORGABE2, and any other text loads VORGABE1 after a confirmation
    ''' that defaults to No.
    ''' </summary>
    Private Sub cmdLoadDefaultLayout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLoadDefaultLayout.Click
        If CType(sender, PureComponents.EntrySet.Controls.CommandButton).Text.ToUpper = "LAYOUT" Then
            Exit Sub
        End If
        Dim result As DialogResult
        Dim layout As String = ""
        If CType(sender, PureComponents.EntrySet.Controls.CommandButton).Text.ToUpper = "2 ZEILEN" Then
            Meldung = "Soll die Standardansicht (2 Zeilen) der Tabelle geladen werden?"
        Else
            Meldung = "Soll die Standardansicht (1 Zeile) der Tabelle geladen werden?"
        End If

        result = MessageBox.Show(Meldung, "Layout zurücksetzen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If result = DialogResult.No Then
            Exit Sub
        End If

        If CType(sender, PureComponents.EntrySet.Controls.CommandButton).Text.ToUpper = "2 ZEILEN" Then
            layout = FBGetProgrammParameter("LAYOUT_ADRESSE_DOWNLOAD_VORGABE2", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        Else
            layout = FBGetProgrammParameter("LAYOUT_ADRESSE_DOWNLOAD_VORGABE1", FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        End If


        LightGrid_LoadColumnLayoutOrder(DGVFelder, layout)

    End Sub

    ''' <summary>
    ''' Attached in Shown, so every text change of the layout button acts as a click.
    ''' </summary>
    Private Sub cmdLoadDefaultLayout_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        'löst bei Textänderung den Klick auf den Layout-Button aus
        cmdLoadDefaultLayout.PerformClick()
    End Sub

    ''' <summary>
    ''' Every key in the assignment textbox is handed to Formular_Lupe.
    ''' </summary>
    Private Sub txtFeldzuweisung_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFeldzuweisung.KeyDown
        Formular_Lupe(sender, e)
    End Sub

    ''' <summary>
    ''' Saves the current row, then simulates a click on each row and collects the field names whose
    ''' preview turned pink, without duplicates and sorted. It relies on the preview being
    ''' recomputed synchronously inside the simulated click before the colour is read.
    ''' LupenFeldercheck keeps the walk from saving each row. Afterwards the last row stays
    ''' selected.
    ''' </summary>
    Private Sub cmdCheckAllForErrors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCheckAllForErrors.Click
        '//Alle Zeilen überprüfen, ob die PL-Ausgabe eine Fehlermeldung erzeugt.
        '//Falls ja, wird das Feld benannt.
        Dim felder As New List(Of String)
        Dim fz As String

        felder.Clear()
        ' Matches the exact message that an unusable sample address leaves in the preview; no
        ' check can succeed without a sample record.
        If lblVorschau.Text = "<DIE DEMO ADRESSE KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ADRNR EINTRAGEN>" Then
            MessageBox.Show("Kein gültiger Artikel ausgewählt - die Prüfung kann nicht erfolgen.")
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor


        FeldzuweisungSpeichern()
        LupenFeldercheck = True
        For index As Integer = 0 To DGVFelder.Rows.Count - 1
            DGVFelder.ScrollToRow(index)
            ' Cell 1 merely stands for the row; any cell of the row would select it.
            DGVFelder.Rows(index).Cells(1).Selected = True
            DGVFelder_CellClick(DGVFelder, New LightGrid.CellClickEventArgs(DGVFelder.Rows(index).Cells(1)))
            DGVFelder.Refresh()

            If lblVorschau.Style.BackColor = Color.LightPink Then
                If felder.Contains(lblFeldname.Text) = False Then
                    felder.Add(lblFeldname.Text)
                End If
            End If

        Next
        LupenFeldercheck = False
        Cursor.Current = Cursors.Default
        If felder.Count = 0 Then
            Meldung = "Alle Felder konnten zugewiesen werden."
        Else
            felder.Sort()
            Meldung = "Folgende Felder enthalten Fehler:" & vbNewLine
            For Each fz In felder
                Meldung = Meldung & fz & vbNewLine
            Next
        End If
        MessageBox.Show(Meldung)
    End Sub

    ''' <summary>
    ''' PureLightGridMouseScroll returns the row to move to, or a negative value when nothing
    ''' changes.
    ''' </summary>
    Private Sub DGVFelder_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DGVFelder.MouseWheel
        Dim rowindex As Integer = 0
        rowindex = PureLightGridMouseScroll(e, DGVFelder)
        If rowindex < 0 Then
            Exit Sub
        End If
        DGVFelder_CellClick(DGVFelder, New LightGrid.CellClickEventArgs(DGVFelder.Rows(rowindex).Cells(1)))
        DGVFelder.Refresh()
    End Sub

    ''' <summary>
    ''' Each checkbox saves the row when it loses focus; DGVTabellenfelderClick detaches these
    ''' handlers while it loads a row.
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
    ''' Stopping first makes the timer one-shot per pause in typing.
    ''' </summary>
    Private Sub Timer_VorschauDemoNr_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_VorschauDemoNr.Tick
        Timer_VorschauDemoNr.Stop()
        ComboASVorschauDemoNr_Textchange()
    End Sub

    ''' <summary>
    ''' Loads the sample address as LL variables. Every address column is selected twice, for
    ''' example Name as address_Name_RE and address_Name_LI, so expressions for both address targets
    ''' find a value, and ebayuser columns are added as ebayuser_&lt;column&gt;. On an empty,
    ''' non-numeric or unknown ID the preview shows the pink error state instead.
    ''' </summary>
    Sub ComboASVorschauDemoNr_Textchange()
        Dim addressnr As String = ""
        Dim PlausipruefungOK As Boolean = False
        Dim felder As New List(Of String)
        Dim sql As String = ""

        addressnr = ComboASVorschauDemoAdrNr.Text
        ' "42 - Name City" becomes "42"; text without " - " is taken as typed.
        If InStr(addressnr, " - ") > 0 Then
            addressnr = Microsoft.VisualBasic.Left(addressnr, InStr(addressnr, " - ") - 1).Trim
        End If
        '#### Eingabe=Empty 
        addressnr = Trim(addressnr)
        ' Empty input leaves the previously loaded sample and the preview untouched.
        If addressnr = "" Then
            Exit Sub
        End If
        Dim addressid As Long
        ' Only a parsed Long is inserted into the SQL; text that does not parse gets the same
        ' error state as an address that is not found.
        If Not Long.TryParse(addressnr, addressid) Then
            lblVorschau.Text = "<DIE DEMO ADRESSE KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ADRNR EINTRAGEN>"
            ComboASVorschauDemoAdrNr.Style.BackColor = Color.LightPink
            lblVorschau.Style.BackColor = Color.LightPink
            cmdLL_FX.Enabled = False
            Exit Sub
        End If
        Protokoll.WriteEntry("------------ Demo Adressnummer: " & addressnr & " ------------", 999)
        ASaddressFeldnamenListe.Clear()
        ASaddressFeldnamenListe = FBGetFieldnames("address", FB_CON_byzo)
        ASebayuserFeldnamenListe.Clear()
        ASebayuserFeldnamenListe = FBGetFieldnames("ebayuser", FB_CON_byzo)

        sql = "Select " & vbNewLine
        For Each feldname In ASaddressFeldnamenListe
            sql = sql & " " & Chr(34) & "address" & Chr(34) & "." & Chr(34) & feldname & Chr(34) & " as address_" & feldname & "_RE," & vbNewLine
            sql = sql & " " & Chr(34) & "address" & Chr(34) & "." & Chr(34) & feldname & Chr(34) & " as address_" & feldname & "_LI," & vbNewLine
        Next
        For Each feldname In ASebayuserFeldnamenListe
            sql = sql & " " & Chr(34) & "ebayuser" & Chr(34) & "." & Chr(34) & feldname & Chr(34) & " as ebayuser_" & feldname & "," & vbNewLine
        Next
        ' Removes the trailing comma plus vbNewLine (3 characters) left by the last select item.
        If Microsoft.VisualBasic.Right(sql, 3) = "," & vbNewLine Then
            sql = Microsoft.VisualBasic.Left(sql, sql.Length - 3)
        End If

        sql = sql & " FROM "
        sql = sql & " " & Chr(34) & "address" & Chr(34) & vbNewLine
        ' The LEFT OUTER JOIN keeps addresses without a linked ebayuser row; their ebayuser_
        ' columns are then null.
        sql = sql & " LEFT OUTER JOIN " & Chr(34) & "ebayuser" & Chr(34) & " ON (" & Chr(34) & "address" & Chr(34) & "." & Chr(34) & "eBayUserDBID" & Chr(34) & "=" & Chr(34) & "ebayuser" & Chr(34) & "." & Chr(34) & "ID" & Chr(34) & ")" & vbNewLine
        sql = sql & " Where "
        sql = sql & " (" & Chr(34) & "address" & Chr(34) & "." & Chr(34) & "ID" & Chr(34) & "=" & addressid.ToString & ");"
        ' The generated SQL is logged only when running inside the IDE.
        If IsIde() Then
            Protokoll.WriteEntry(sql, 999)
        End If


        FBFillDataset("asaddress", fbDataAdapter_asaddress, "", sql, "", FB_CON_byzo, Nothing)
        Try
            ' No row means the ID does not exist; an exception here is logged together with the
            ' SQL and the previous variables stay loaded.
            If FBDataset.Tables("asaddress").Rows.Count = 0 Then
                lblVorschau.Text = "<DIE DEMO ADRESSE KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ADRNR EINTRAGEN>"
                ComboASVorschauDemoAdrNr.Style.BackColor = Color.LightPink
                lblVorschau.Style.BackColor = Color.LightPink
                cmdLL_FX.Enabled = False
                Exit Sub
            Else
                lblVorschau.Text = ""
            End If
        Catch ex As Exception
            Meldung = "Ein Fehler ist bei der SQL Abfrage aufgetreten - der Vorgang kann nicht fortgesetzt werden:" & ex.Message & vbNewLine
            Meldung = Meldung & sql
            Protokoll.WriteErrorEntry(Meldung)
            Exit Sub
        End Try

        Formular_Felddarstellung(False)

        ' The ID filter returns at most one row, so Rows(0) is the whole sample record.
        LL.Variables.Clear()
        LL.Variables.AddFromDataRow(FBDataset.Tables("asaddress").Rows(0))
        Formular_Felddarstellung(True)
        ComboASVorschauDemoAdrNr.Style.BackColor = Color.LightGreen
        cmdLL_FX.Enabled = True
        ' Recomputes the preview of the selected row against the new variables.
        Feldzuweisung_Textchange()

    End Sub

    ''' <summary>
    ''' Builds a country mapping expression for the invoice or delivery address target and puts it
    ''' into the assignment, which re-runs the preview; other targets leave inhalt empty and change
    ''' nothing.
    ''' </summary>
    Private Sub cmdMagic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMagic.Click
        Dim result As DialogResult
        result = MessageBox.Show("Soll die Länderliste automatisch aus büro+ aktualisiert werden?", "Automatisch setzen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If result = DialogResult.No Then
            Exit Sub
        End If
        Dim inhalt As String = ""
        If lblZieltabelle.Text = "ANSCHRIFT_RE" Then
            inhalt = LL_Get_Land_Zuweisung_ASCF("asaddress.ADDRESS_COUNTRY_RE", 276)
        ElseIf lblZieltabelle.Text = "ANSCHRIFT_LI" Then
            inhalt = LL_Get_Land_Zuweisung_ASCF("asaddress.ADDRESS_COUNTRY_LI", 276)
        End If
        If inhalt.Length > 0 Then
            txtFeldzuweisung.Text = inhalt
        End If

    End Sub

    ''' <summary>
    ''' Row changes alter the field name label, so the grid colouring is refreshed here, except
    ''' during the batch check.
    ''' </summary>
    Private Sub lblFeldname_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblFeldname.TextChanged
        If LupenFeldercheck = False Then
            LightGrid_Unterschiede_einfaerben(DGVFelder, HashSpaltenindex.Item("FELDZUWEISUNG"), HashSpaltenindex.Item("VORGABE"), False)
        End If
    End Sub

    ''' <summary>
    ''' Escape closes the default-value panel only while txtVorgabe is visible.
    ''' </summary>
    Private Sub frmEinstSyncAdresseDownload_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape And txtVorgabe.Visible = True Then
            Formular_cmdVorgabeClose_Click(Me, Nothing)
        End If
    End Sub
End Class
