' Lets the user map each VORGANG target field (the Feldzuweisungen rows with UPORDOWN='DOWN') to
' an expression, and previews that expression against a chosen demo order from apOrders. Load
' reads the column names of apOrders, address and ebayuser and fills the demo order list. Shown
' then restores the saved grid layout and demo order, fills the grid and runs the first lookup.
' Selecting a row saves the previous row through FeldzuweisungSpeichern, copies the new row's
' cells into zero-sized labels and checkboxes, and recomputes the preview in
' Feldzuweisung_Textchange. lblID, the LightPink/LightGreen back colours and LupenFeldercheck are
' the shared state these methods read to decide whether to save, preview or report errors.
Imports FirebirdSql.Data.FirebirdClient


Public Class frmEinstSyncVorgang
    ''' <summary>
    ''' Maps grid column names such as "FELDZUWEISUNG" or "PFLICHT" to column indexes. DGVFuellen
    ''' replaces it, and every Cells(HashSpaltenindex(...)) lookup depends on it, so it must be
    ''' filled before any row is clicked.
    ''' </summary>
    Dim HashSpaltenindex As New Hashtable
    ''' <summary>
    ''' Holds the PFLICHT value of the selected row. An empty preview for such a row becomes the
    ''' text "FEHLER: Pflichtfeld nicht gefüllt".
    ''' </summary>
    Dim Ist_Pflichtfeld As Boolean = False
    ''' <summary>
    ''' True only while cmdCheckAllForErrors_Click walks through all rows. While it is set, row
    ''' clicks skip saving and the lock check, and lblFeldname_TextChanged skips recolouring.
    ''' </summary>
    Dim LupenFeldercheck As Boolean = False
    ''' <summary>
    ''' While this is False, Shown shrinks the two HTML checkboxes to zero size. Their Checked
    ''' values are still saved and still drive the HTML conversion of the preview.
    ''' </summary>
    Dim HTML_Uebertragen_Anzeigen As Boolean = False
    Private Sub frmEinstSyncVorgang_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim Daten As String = ""
        ' Stores the grid's column layout and the demo order text under app parameters, which
        ' Shown reads back on the next opening. The current row's edits are saved last, so a
        ' pending change is not lost on close.
        Daten = mdlPureComponents.LightGrid_SaveColumnLayoutOrder(Me.DGVFelder)
        mdlFBDatenbank.FBSetProgrammParameter("LAYOUT_VORGANG", mdlFBDatenbank.FBProgramParameterType.STRING, Daten, "APPPARAMETER", Nothing)
        mdlFBDatenbank.FBSetProgrammParameter("ASVORSCHAUDEMOORDERNR", mdlFBDatenbank.FBProgramParameterType.STRING, Me.ComboASVorschauDemoOrderNr.Text.ToUpper, "APPPARAMETER", Nothing)

        FeldzuweisungSpeichern()
        LupenFeldercheck = False
    End Sub

    Private Sub frmEinstSyncVorgang_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer = 0

        Dim Demoauftrag As String = ""
        Dim SQL As String = ""
        Protokoll.WriteEntry("Modul: Einstellungen->Vorgang wurde aufgerufen", 999)

        'Feldnamenliste erstellen
        ASapOrdersFeldnamenListe.Clear()
        ' These three column lists are the only input ComboASVorschauDemoNr_Textchange uses to
        ' build its SELECT list. Load runs before Shown, so they are ready before the first
        ' lookup.
        ASapOrdersFeldnamenListe = mdlFBDatenbank.FBGetFieldnames("apOrders", FB_CON_byzo)
        ASebayuserFeldnamenListe.Clear()
        ASebayuserFeldnamenListe = mdlFBDatenbank.FBGetFieldnames("ebayuser", FB_CON_byzo)
        ASaddressFeldnamenListe.Clear()
        ASaddressFeldnamenListe = mdlFBDatenbank.FBGetFieldnames("address", FB_CON_byzo)

        ComboASVorschauDemoOrderNr.Items.Clear()

        'Letzte 10 ID's abfragen
        SQL = "select first 10 ""apOrders"".""ID"", ""apOrders"".""OrderNr"",""apOrders"".""Email"",""apOrders"".""OrderTime"" from ""apOrders"""
        ' The first ten orders are taken without an ORDER BY. Each one becomes a combo entry of
        ' the form "ID - OrderNr Email - OrderTime", whose leading ID the lookup later parses back
        ' out.
        mdlFBDatenbank.FBFillDataset("asorderlimit", FBDataAdapter_ASorder_limited, "", SQL, "", FB_CON_byzo, Nothing)

        For Each DemoAuftrag1 As DataRow In FBDataset.Tables("asorderlimit").Rows
            Demoauftrag = DemoAuftrag1("ID").ToString & " - " & DemoAuftrag1("OrderNr").ToString & " " & DemoAuftrag1("Email").ToString & " - " & DemoAuftrag1("OrderTime").ToString
            Me.ComboASVorschauDemoOrderNr.Items.Add(Demoauftrag)
        Next

        'Wenn mehr wie 30 Aufträge vorhanden sind die letzten 20 heranziehen
        If mdlFBDatenbank.FBGetRecordcount("""apOrders""", "", FB_CON_byzo) > 30 Then
            SQL = "select first 20 ""apOrders"".""ID"", ""apOrders"".""OrderNr"",""apOrders"".""Email"",""apOrders"".""OrderTime"" from ""apOrders"" order by ""apOrders"".""ID"" desc;"
            mdlFBDatenbank.FBFillDataset("asorderlimit", FBDataAdapter_ASorder_limited, "", SQL, "", FB_CON_byzo, Nothing)
            For Each DemoAuftrag1 As DataRow In mdlFBDatenbank.FBDataset.Tables("asorderlimit").Rows
                Demoauftrag = DemoAuftrag1("ID").ToString & " - " & DemoAuftrag1("OrderNr").ToString & " " & DemoAuftrag1("Email").ToString & " - " & DemoAuftrag1("OrderTime").ToString
                Me.ComboASVorschauDemoOrderNr.Items.Add(Demoauftrag)
            Next
        End If

    End Sub

    Private Sub frmEinstSyncVorgang_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim Demoauftrag As String = ""

        Dim Layout As String = ""
        ' The layout is read here but applied only after DGVFuellen has bound the table, because
        ' the layout refers to the grid's columns.
        Layout = mdlFBDatenbank.FBGetProgrammParameter("LAYOUT_VORGANG", mdlFBDatenbank.FBProgramParameterType.STRING, "APPPARAMETER", Nothing)

        'Controls in SB Browser einlesen
        Call mdlFeldzuweisungen.GetAlleFormularControls(Me)
        'Version im Namen stehen
        Call mdlFeldzuweisungen.Formular_DontShowIDEInformation(Me)

        LupenFeldercheck = False

        ' The handler is detached so that restoring the saved text does not start the debounce
        ' timer. The lookup runs once, directly, after the handler is reattached further down.
        RemoveHandler Me.ComboASVorschauDemoOrderNr.TextChanged, AddressOf Me.ComboASVorschauDemoOrderNr_TextChanged
        Demoauftrag = StringNOTDBNull(mdlFBDatenbank.FBGetProgrammParameter("ASVORSCHAUDEMOORDERNR", mdlFBDatenbank.FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim
        ' Any exception from setting the text or the index is swallowed, and the combo keeps
        ' whatever state it had.
        Try
            If Demoauftrag <> "" Then
                Me.ComboASVorschauDemoOrderNr.Text = Demoauftrag
            Else
                Me.ComboASVorschauDemoOrderNr.SelectedIndex = 0
            End If
        Catch ex As Exception

        End Try

        'Hashtable füllen
        DGVFuellen()

        'Layout laden
        mdlPureComponents.LightGrid_LoadColumnLayoutOrder(DGVFelder, Layout)

        'Prüfen, ob ein Feld gesperrt ist
        Call mdlFeldzuweisungen.Formular_CheckGesperrt()

        'Unterschiede einfärben
        Call mdlPureComponents.LightGrid_Unterschiede_einfaerben(DGVFelder, HashSpaltenindex("FELDZUWEISUNG"), HashSpaltenindex("VORGABE"), True)

        ' From here on, any change to the button's text clicks it. cmdLoadDefaultLayout_Click
        ' ignores the text "LAYOUT" and asks before loading either default layout.
        AddHandler Me.cmdLoadDefaultLayout.TextChanged, AddressOf Me.cmdLoadDefaultLayout_TextChanged

        If HTML_Uebertragen_Anzeigen = False Then
            Me.chkHTML.Size = New System.Drawing.Size(0, 0)
            Me.chkHTML_Schriftart.Size = New System.Drawing.Size(0, 0)
        End If

        ' The lookup is called directly because the TextChanged handler was detached while the
        ' saved text was set.
        AddHandler Me.ComboASVorschauDemoOrderNr.TextChanged, AddressOf Me.ComboASVorschauDemoOrderNr_TextChanged
        Call ComboASVorschauDemoNr_Textchange()
        ' When the module reports True, the preview is recomputed for the row it has shown.
        If mdlFeldzuweisungen.Formular_DGVShowFirstRow(HashSpaltenindex) = True Then
            Call Feldzuweisung_Textchange()
        End If

        ' These labels only carry the selected row's values (lblID is the key
        ' FeldzuweisungSpeichern writes with), so they are shrunk to zero size instead of being
        ' removed.
        Me.lblFeldbeschreibung.Size = New System.Drawing.Size(0, 0)
        Me.lblPossibleValues.Size = New System.Drawing.Size(0, 0)
        Me.lblZielTabelle.Size = New System.Drawing.Size(0, 0)
        Me.lblID.Size = New System.Drawing.Size(0, 0)
        Me.lblFeldTyp.Size = New System.Drawing.Size(0, 0)

    End Sub

    Private Sub cmdVorgabe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVorgabe.Click
        ' Both buttons are wired to the shared module handlers right before Formular_VorgabeClick
        ' runs for this form.
        AddHandler Me.cmdVorgabeUebernehmen.Click, AddressOf mdlFeldzuweisungen.Formular_CMDVorgabeUebernehmen_click
        AddHandler Me.cmdVorgabeClose.Click, AddressOf mdlFeldzuweisungen.Formular_cmdVorgabeClose_Click
        Formular_VorgabeClick(Me)
    End Sub

    Public Sub DGVFuellen()
        Dim SQL As String = ""
        Dim Zelle As PureComponents.EntrySet.Lists.LightGridColumn = Nothing

        'Hashtable leeren
        Me.HashSpaltenindex.Clear()

        ' Only visible VORGANG fields of direction DOWN are listed, sorted by field name.
        SQL = "Select * from Feldzuweisungen where "
        SQL = SQL & "(Zieltabelle='VORGANG') AND "
        SQL = SQL & "UPORDOWN='DOWN'  and invisible=0 order by feldname;"

        mdlFBDatenbank.FBFillDataset("FELDZUWEISUNGEN", FBDataAdapter_FELDZUWEISUNGEN_Vorgang, "", SQL, "", Nothing, Nothing)
        ' The returned column index map replaces the cleared one. Binding the table afterwards
        ' lets the grid show the freshly filled rows.
        HashSpaltenindex = Formular_DGVFuellen(Nothing)
        Me.DGVFelder.DataSource = mdlFBDatenbank.FBDataset.Tables("FELDZUWEISUNGEN")
    End Sub

    Private Sub DGVFelder_CellClick(ByVal source As Object, ByVal e As PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs) Handles DGVFelder.CellClick
        ' A negative row index is not a data row and is ignored.
        If e.Cell.Row.Index < 0 Then Exit Sub
        Call DGVTabellenfelderClick(e)
    End Sub

    Private Sub DGVFelder_CellDoubleClick(ByVal source As Object, ByVal e As PureComponents.EntrySet.Lists.LightGrid.CellDoubleClickEventArgs) Handles DGVFelder.CellDoubleClick
        ' A locked field only shows a message. Otherwise the double-click presses cmdLL_FX, whose
        ' click handler guards against running twice.
        If chkGesperrt.Checked = True Then
            MessageBox.Show("Gesperrt!")
        Else
            cmdLL_FX.PerformClick()
        End If
    End Sub

    Private Sub DGVFelder_RowSelected(ByVal sender As Object, ByVal e As PureComponents.EntrySet.Lists.LightGrid.RowSelectedEventArgs) Handles DGVFelder.RowSelected
        ' Row selection, for example by keyboard, goes through the same path as a cell click.
        DGVFelder_CellClick(Me.DGVFelder, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(e.Cell))
    End Sub

    Public Sub DGVTabellenfelderClick(ByVal Zelle As PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs)
        Dim Logtext As String = ""
        Dim Laenge As Integer = 0

        Dim Dateityp(2) As String
        Dim DateiTypIndex As String = ""

        Laenge = 0

        ' lblID still holds the previous row's ID at this point, so this save writes the previous
        ' row's edits before the labels are overwritten. It is skipped during the bulk check,
        ' which saves once beforehand.
        If LupenFeldercheck = False Then
            If Me.lblID.Text <> "" And Me.lblID.Text <> "ID" Then
                FeldzuweisungSpeichern()
            End If
        End If

        ' These handlers are detached so that loading the new row's values into the checkboxes
        ' does not save or recompute with a mix of old and new values. They are reattached at the
        ' end.
        RemoveHandler Me.chkFeldNoUpdate.LostFocus, AddressOf Me.chkFeldNoUpdate_LostFocus
        RemoveHandler Me.chkHTML.CheckedChanged, AddressOf Me.chkHTML_CheckedChanged
        RemoveHandler Me.chkHTML.LostFocus, AddressOf Me.chkHTML_LostFocus
        RemoveHandler Me.chkinaktiv.LostFocus, AddressOf Me.chkinaktiv_LostFocus

        ' Each value is read through the column index map, with DBNull and empty cells falling
        ' back to False, "" or 0.
        Ist_Pflichtfeld = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("PFLICHT")).Text, False)
        Me.lblPossibleValues.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("POSSIBLEVALUES")).Text, "")
        Me.lblFeldname.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDNAME")).Text, "")
        Me.lblID.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("ID")).Text, "")
        Me.lblZielTabelle.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("ZIELTABELLE")).Text, "")
        Me.lblFeldbeschreibung.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDBESCHREIBUNG")).Text, "")
        Me.chkFeldNoUpdate.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDNOUPDATE")).Text, False)
        Me.chkHTML.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("HTML")).Text, False)
        Me.chkHTML_Schriftart.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("HTML_SCHRIFTART")).Text, False)
        Me.chkinaktiv.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("INAKTIV")).Text, False)
        Me.lblFeldTyp.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDTYP")).Text, "")
        Me.txtVorgabe.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("VORGABE")).Text, "")
        Me.chkGesperrt.Checked = BooleanNotDBnull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("GESPERRT")).Text, False)
        If Me.txtFeldzuweisung.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDZUWEISUNG")).Text, "") Then Call Feldzuweisung_Textchange()
        Me.txtFeldzuweisung.Text = StringNOTDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDZUWEISUNG")).Text, "")
        Laenge = IntegerNotDBNull(DGVFelder.Rows(Zelle.Cell.Row.Index).Cells(HashSpaltenindex("FELDLAENGE")).Text, 0)

        ' For example, field ORDERNR of type VARCHAR with length 20 gives "ORDERNR - VARCHAR(20) :
        ' <description>". The "(20)" part is left out when the length is 0.
        Logtext = Me.lblFeldname.Text & " - " & Me.lblFeldTyp.Text
        If Laenge > 0 Then Logtext = Logtext & "(" & Laenge.ToString & ")"
        Logtext = Logtext & " : " & Me.lblFeldbeschreibung.Text
        If Me.chkGesperrt.Checked = True Then
            Logtext = Logtext & " Das Feld ist gesperrt - eine andere Zuweisung zu hinterlegen ist nicht möglich!"
        End If

        ' TextChanged does not fire when the new mapping text equals the previous row's, for
        ' example both empty; the preview was then recomputed above. The empty case is coloured
        ' here directly.
        Select Case Ist_Pflichtfeld
            Case False
                If Me.txtFeldzuweisung.Text.Trim = "" Then
                    Me.lblVorschau.Text = ""
                    Me.lblVorschau.Style.BackColor = Drawing.Color.LightGreen
                End If
            Case True
                If Me.txtFeldzuweisung.Text.Trim = "" Then
                    Me.lblVorschau.Text = "FEHLER: Pflichtfeld nicht gefüllt"
                    lblVorschau.Style.BackColor = Drawing.Color.LightPink
                End If
        End Select

        ' The same text goes into both the status row and the header, so the selected field's type
        ' and description stay visible.
        Me.DGVFelder.StatusRowText = Logtext
        Me.DGVFelder.HeaderText = Logtext

        ' The lock check is skipped during the bulk check, since it runs again for every row
        ' there.
        If LupenFeldercheck = False Then
            Call mdlFeldzuweisungen.Formular_CheckGesperrt()
        End If

        AddHandler Me.chkFeldNoUpdate.LostFocus, AddressOf Me.chkFeldNoUpdate_LostFocus
        AddHandler Me.chkHTML.CheckedChanged, AddressOf Me.chkHTML_CheckedChanged
        AddHandler Me.chkHTML.LostFocus, AddressOf Me.chkHTML_LostFocus
        AddHandler Me.chkinaktiv.LostFocus, AddressOf Me.chkinaktiv_LostFocus

        Me.txtFeldzuweisung.AllowDrop = True

    End Sub

    Public Sub FeldzuweisungSpeichern()
        Dim FBCommand As FbCommand
        Dim SQL As String = ""

        ' An empty lblID, or the text "ID", means no row has been chosen yet, so nothing is
        ' written.
        If Me.lblID.Text = "" Or Me.lblID.Text = "ID" Then Exit Sub

        SQL = "Update Feldzuweisungen set "
        SQL = SQL & " Feldzuweisung=@Feldzuweisung,FeldNoUpdate=@FeldNoUpdate,HTML=@HTML,HTML_SCHRIFTART=@HTML_SCHRIFTART,INAKTIV=@INAKTIV "
        SQL = SQL & " where id=@id;"
        FBCommand = New FbCommand(SQL)
        FBCommand.Parameters.AddWithValue("@Feldzuweisung", Me.txtFeldzuweisung.Text)
        ' Booleans are stored as their ToString form, "True" or "False". CInt on lblID requires a
        ' numeric ID.
        FBCommand.Parameters.AddWithValue("@FeldNoUpdate", Me.chkFeldNoUpdate.Checked.ToString)
        FBCommand.Parameters.AddWithValue("@HTML", Me.chkHTML.Checked.ToString)
        FBCommand.Parameters.AddWithValue("@HTML_SCHRIFTART", Me.chkHTML_Schriftart.Checked.ToString)
        FBCommand.Parameters.AddWithValue("@INAKTIV", Me.chkinaktiv.Checked.ToString)
        FBCommand.Parameters.AddWithValue("@ID", CInt(Me.lblID.Text))
        ' If the UPDATE fails, the dataset is left unchanged, so the grid keeps showing the old
        ' values.
        If FBExecuteQueryWithParameter(FBCommand).Result = False Then
            FBCommand.Dispose()
            Exit Sub
        End If
        FBCommand.Dispose()

        'Dataset aktualisieren
        Dim DGVDatarow As DataRow = FBDataset.Tables("FELDZUWEISUNGEN").Rows.Find(CInt(Me.lblID.Text))
        If Information.IsNothing(DGVDatarow) = False Then
            DGVDatarow.BeginEdit()
            DGVDatarow.Item("FELDZUWEISUNG") = Me.txtFeldzuweisung.Text
            DGVDatarow.Item("FeldNoUpdate") = Me.chkFeldNoUpdate.Checked.ToString
            DGVDatarow.Item("HTML") = Me.chkHTML.Checked.ToString
            DGVDatarow.Item("HTML_SCHRIFTART") = Me.chkHTML_Schriftart.Checked.ToString
            DGVDatarow.Item("INAKTIV") = Me.chkinaktiv.Checked.ToString
            ' CHANGETIME is set only in the local row; the UPDATE above does not write it.
            DGVDatarow.Item("CHANGETIME") = Now()
            DGVDatarow.EndEdit()

        End If
    End Sub

    Private Sub cmdLL_FX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLL_FX.Click
        ' The handler is detached during the call so that a second click, such as from a
        ' double-click's PerformClick, cannot re-enter it while Formular_LL_FX_Click runs.
        RemoveHandler cmdLL_FX.Click, AddressOf cmdLL_FX_Click
        Formular_LL_FX_Click(Me)
        AddHandler cmdLL_FX.Click, AddressOf cmdLL_FX_Click
    End Sub

    Private Sub txtFeldzuweisung_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFeldzuweisung.TextChanged
        Feldzuweisung_Textchange()
    End Sub

    Public Sub Feldzuweisung_Textchange()
        Dim SQL As String = ""
        Dim Feldinhalt As String = ""
        Dim Identifierfeld As String = ""
        Dim Gefunden As Boolean = False

        ' The plausibility hint is hidden first, and shown again only if the current value fails
        ' the check below.
        lblPlausibilitätsprüfung.Visible = False
        'Demoordner darf keine Fehler haben
        If Me.ComboASVorschauDemoOrderNr.Style.BackColor = Drawing.Color.LightPink Then
            Me.lblVorschau.Text = "<DIE DEMO ORDER KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ORDERNR EINTRAGEN>"
            lblVorschau.Style.BackColor = Drawing.Color.LightPink
            Me.cmdLL_FX.Enabled = False
            Exit Sub
        End If

        'Zielfeld muss augewählt sein
        If Me.lblID.Text = "" Or Me.lblID.Text = "ID" Then
            Me.lblVorschau.Text = "<KEIN ZIELFELD AUSGEWÄHLT>"
            lblVorschau.Style.BackColor = Drawing.Color.LightPink
            Me.cmdLL_FX.Enabled = False
            Exit Sub
        End If

        Meldung = "Daten für Bestellung: " & Me.ComboASVorschauDemoOrderNr.Text & " werden eingelesen."
        Protokoll.WriteEntryProcedure(Meldung, 999)

        Me.cmdLL_FX.Enabled = True
        Me.txtFeldzuweisung.BackColor = Drawing.Color.LightGreen
        Me.lblVorschau.Style.BackColor = Drawing.Color.White

        Feldinhalt = Me.txtFeldzuweisung.Text
        Identifierfeld = Me.lblFeldname.Text

        Gefunden = False

        'Definitionen für die Übertragung enthalten
        Dim FeldTyp As combit.ListLabel19.LlFieldType

        ' If the type cannot be determined, the error is logged and the preview still continues.
        Try
            FeldTyp = LL19.LL_GET_Feldtyp(Me.lblFeldTyp.Text.ToUpper)
        Catch ex As Exception
            Meldung = "Feldtyp kann nicht bestimmt werden: " & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
        End Try

        'Nur ausführen, wenn sich das Feld ändert
        If Me.lblFeldname.Text <> Formular_FX_LetztesZielFeld Then
            Formular_FX_LetztesZielFeld = Me.lblFeldname.Text
            LL_Define_Fields(Me.lblFeldname.Text, True)
        End If

        'Bei Landeinträgen Magic Button einblenden
        If Me.lblFeldname.Text.ToUpper.EndsWith("LAND") Then
            Me.cmdMagic.Visible = True
        Else
            Me.cmdMagic.Visible = False
        End If

        ' Gefunden is True when LL19.LL.Fields has any entries. It is passed to EvaluateExpression
        ' below.
        If LL19.LL.Fields.Count > 0 Then Gefunden = True

        ' An empty mapping clears the stored UsedIdentifiers. Errors from that update are ignored.
        If Feldinhalt = "" Then
            Me.lblVorschau.Text = ""
            Try
                SQL = "Update Feldzuweisungen set UsedIdentifiers='' where ID=" & CInt(Me.lblID.Text).ToString & ";"
                mdlFBDatenbank.FBExecuteSQLNonQuery(SQL, Nothing)
            Catch ex As Exception

            End Try
        Else
            Try
                ' Single quotes are doubled for the SQL literal, so O'Neil is stored as O''Neil.
                ' The ID comes from lblID, which the guard above has checked.
                SQL = "Update Feldzuweisungen set UsedIdentifiers='" & Replace(LL19.LL_Get_UsedIdentifierslist(Feldinhalt), "'", "''") & "' where ID=" & CInt(Me.lblID.Text).ToString & ";"
                mdlFBDatenbank.FBExecuteSQLNonQuery(SQL, Nothing)

                ' The "¶" marks in the evaluated result become real line breaks in the preview.
                Me.lblVorschau.Text = Replacestr(LL19.LL.EvaluateExpression(Feldinhalt, Gefunden), "¶", vbCrLf)

                'Plausibilitätsprüfung
                If Me.lblPossibleValues.Text.Trim <> "" Then
                    ' The match is exact and case-insensitive, and the parts are trimmed. "DE,
                    ' AT" yields "DE" and "AT", so a preview of AT is accepted.
                    Dim ValueArray() As String = Array.ConvertAll(Split(Me.lblPossibleValues.Text.ToUpper, ","), Function(s As String) s.Trim)

                    ' When the value is not found, the hint is placed 50 pixels above the grid's
                    ' bottom edge, in line with the mapping text box, and the preview turns
                    ' LightPink.
                    If Array.IndexOf(ValueArray, Me.lblVorschau.Text.ToUpper) < 0 Then
                        lblPlausibilitätsprüfung.Text = "Der Vorschauwert ist ungültig." & vbCrLf & "Die möglichen Werte wären: " & vbCrLf & Me.lblPossibleValues.Text
                        lblPlausibilitätsprüfung.Top = Me.DGVFelder.Location.Y + Me.DGVFelder.Height - 50
                        lblPlausibilitätsprüfung.Left = txtFeldzuweisung.Left
                        lblPlausibilitätsprüfung.Visible = True
                        lblVorschau.Style.BackColor = Drawing.Color.LightPink
                    Else
                        lblPlausibilitätsprüfung.Visible = False
                    End If


                Else
                    lblPlausibilitätsprüfung.Visible = False
                End If



            Catch ex As Exception
                ' The "FEHLER:" prefix is what turns the preview LightPink further down.
                Meldung = "FEHLER:" & ex.Message
                Me.lblVorschau.Text = Meldung
                Protokoll.WriteErrorEntry("Vorgang: Feldzuweisung Textchange:" & Meldung)
            End Try
        End If

        ' A mandatory field whose preview is empty or blank is reported as an error, even if
        ' evaluation succeeded.
        If Ist_Pflichtfeld And Me.lblVorschau.Text.Trim = "" Then
            Me.lblVorschau.Text = "FEHLER: Pflichtfeld nicht gefüllt"
        End If

        ' Errors are LightPink. Otherwise the preview turns LightGreen, unless the plausibility
        ' hint is showing, in which case the LightPink set there stays.
        If Me.lblVorschau.Text.StartsWith("FEHLER") Then
            lblVorschau.Style.BackColor = Drawing.Color.LightPink
        Else
            If lblPlausibilitätsprüfung.Visible = False Then
                lblVorschau.Style.BackColor = Drawing.Color.LightGreen
            End If
            ' The HTML conversion runs only for previews without errors. The font flag is passed
            ' as the text "TRUE" or "FALSE".
            If chkHTML.Checked = True Then
                If chkHTML_Schriftart.Checked = True Then
                    Me.lblVorschau.Text = mdlRTF2HTML.ConvertRTF2HTML(Me.lblVorschau.Text, "TRUE")
                Else
                    Me.lblVorschau.Text = mdlRTF2HTML.ConvertRTF2HTML(Me.lblVorschau.Text, "FALSE")
                End If
            End If

        End If

    End Sub

    Private Sub ComboASVorschauDemoOrderNr_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboASVorschauDemoOrderNr.TextChanged
        ' The timer restarts on every keystroke. Typing "1234" quickly therefore causes a single
        ' lookup one second after the last key.
        Me.Timer_VorschauDemoNr.Stop()
        Me.Timer_VorschauDemoNr.Interval = 1000
        Me.Timer_VorschauDemoNr.Start()
    End Sub

    Private Sub chkHTML_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkHTML.CheckedChanged
        Call Feldzuweisung_Textchange()
    End Sub

    Private Sub chkHTML_Schriftart_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkHTML_Schriftart.CheckedChanged
        Call Feldzuweisung_Textchange()
    End Sub

    Private Sub ComboASVorschauDemoAdrnr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboASVorschauDemoOrderNr.SelectedIndexChanged
        ' A new selection recomputes the preview at once. The text change it causes also starts
        ' the timer for a fresh lookup.
        Call Feldzuweisung_Textchange()
    End Sub

    Private Sub cmdFeldListeAktualisieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFeldListeAktualisieren.Click
        Dim Erg As DialogResult
        Dim Aktualisierensliste As New List(Of String)
        ' The default button is No, so pressing Enter does not start the refresh.
        Erg = MessageBox.Show("Soll die Feldliste aktualisiert werden?", "Feldliste aktualisieren?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

        If Erg = DialogResult.No Then Exit Sub
        Aktualisierensliste.Clear()
        Aktualisierensliste.Add("VORGANG")
        ' If the refresh reports failure, the grid is not reloaded.
        If Feldzuweisungsliste_BP_aktualisieren(Aktualisierensliste, "") = False Then Exit Sub
        DGVFuellen()
    End Sub

    Private Sub cmdLoadDefaultLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadDefaultLayout.Click
        ' The text "LAYOUT" is ignored. This also covers text changes forwarded by
        ' cmdLoadDefaultLayout_TextChanged.
        If DirectCast(sender, PureComponents.EntrySet.Controls.CommandButton).Text.ToUpper = "LAYOUT" Then Exit Sub
        Dim Erg As DialogResult
        Dim Daten As String = ""

        If DirectCast(sender, PureComponents.EntrySet.Controls.CommandButton).Text.ToUpper = "2 ZEILEN" Then
            Meldung = "Soll die Standardansicht (2 Zeilen) der Tabelle geladen werden?"
        Else
            Meldung = "Soll die Standardansicht (1 Zeile) der Tabelle geladen werden?"
        End If

        Erg = MessageBox.Show(Meldung, "Layout zurücksetzen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

        If Erg = DialogResult.No Then Exit Sub

        ' "2 ZEILEN" loads LAYOUT_VORGANG_VORGABE2, and any other text loads
        ' LAYOUT_VORGANG_VORGABE1.
        If DirectCast(sender, PureComponents.EntrySet.Controls.CommandButton).Text.ToUpper = "2 ZEILEN" Then
            Daten = mdlFBDatenbank.FBGetProgrammParameter("LAYOUT_VORGANG_VORGABE2", mdlFBDatenbank.FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        Else
            Daten = mdlFBDatenbank.FBGetProgrammParameter("LAYOUT_VORGANG_VORGABE1", mdlFBDatenbank.FBProgramParameterType.STRING, "APPPARAMETER", Nothing)
        End If
        mdlPureComponents.LightGrid_LoadColumnLayoutOrder(Me.DGVFelder, Daten)
    End Sub

    Private Sub cmdLoadDefaultLayout_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Wired up in Shown, so that setting the button's text applies the matching default layout
        ' through the click handler.
        cmdLoadDefaultLayout.PerformClick()
    End Sub

    Private Sub txtFeldzuweisung_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFeldzuweisung.KeyDown
        mdlFeldzuweisungen.Formular_Lupe(sender, e)
    End Sub

    Private Sub cmdCheckAllForErrors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCheckAllForErrors.Click
        Dim FehlerInhalt As New List(Of String)
        Dim c As Integer
        Dim FehlerText As String
        FehlerInhalt.Clear()

        ' The exact text set by a failed demo lookup means there is no data to evaluate against.
        If Me.lblVorschau.Text = "<DIE DEMO ORDER KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ORDERNR EINTRAGEN>" Then
            MessageBox.Show("Keine gültige Order ausgewählt - die Prüfung kann nicht erfolgen.")
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor

        ' The current row is saved once here, because LupenFeldercheck stops the per-row saves
        ' during the loop.
        FeldzuweisungSpeichern()
        LupenFeldercheck = True

        ' Each row is selected and clicked in turn. Every row whose preview ends up LightPink adds
        ' its field name once.
        For c = 0 To Me.DGVFelder.Rows.Count - 1
            Me.DGVFelder.ScrollToRow(c)
            Me.DGVFelder.Rows(c).Cells(1).Selected = True
            ' The preview is recomputed for every row, also when the row's mapping text equals the
            ' previous row's.
            DGVFelder_CellClick(Me.DGVFelder, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(Me.DGVFelder.Rows(c).Cells(1)))
            Me.DGVFelder.Refresh()
            If Me.lblVorschau.Style.BackColor = Drawing.Color.LightPink Then
                If Not FehlerInhalt.Contains(Me.lblFeldname.Text) Then FehlerInhalt.Add(Me.lblFeldname.Text)
            End If
        Next

        ' The flag is reset only after the loop, so normal row clicks save and check locks again.
        LupenFeldercheck = False
        Cursor.Current = Cursors.Default

        If FehlerInhalt.Count = 0 Then
            Meldung = "Alle Felder konnten zugewiesen werden."
        Else
            ' The names are sorted. Two faulty fields LILAND and ORDERNR are listed under the
            ' heading, one per line.
            FehlerInhalt.Sort()
            Meldung = "Folgende Felder enthalten Fehler:" & vbCrLf
            For Each FehlerText In FehlerInhalt
                Meldung = Meldung & FehlerText & vbCrLf
            Next
        End If

        MessageBox.Show(Meldung)

    End Sub

    Private Sub DGVFelder_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DGVFelder.MouseWheel
        Dim ZeilenIndex As Integer = 0
        ' The helper returns the row the wheel moved to, or a negative value when there is none.
        ZeilenIndex = mdlPureComponents.PureLightGridMouseScroll(e, DGVFelder)

        If ZeilenIndex < 0 Then Exit Sub
        ' The wheel-selected row is handled like a click on its second cell, so it is saved,
        ' loaded and previewed.
        DGVFelder_CellClick(Me.DGVFelder, New PureComponents.EntrySet.Lists.LightGrid.CellClickEventArgs(Me.DGVFelder.Rows(ZeilenIndex).Cells(1)))
        Me.DGVFelder.Refresh()
    End Sub

    Private Sub chkinaktiv_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkinaktiv.LostFocus
        ' Leaving a checkbox saves at once, so flag changes do not wait for the next row change.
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

    Private Sub Timer_VorschauDemoNr_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_VorschauDemoNr.Tick
        ' The timer is stopped first so that the lookup runs once per pause in typing.
        Me.Timer_VorschauDemoNr.Stop()
        Call ComboASVorschauDemoNr_Textchange()
    End Sub

    Public Sub ComboASVorschauDemoNr_Textchange()
        Dim DemoOrderNr As String = ""
        Dim Adressarbeiten As Boolean = False
        Dim Feldnamen As New List(Of String)
        Dim Feldinhalt As String = ""
        Dim wert As String
        Dim DemoOrderID As Long = 0

        'OrderID von der Combobox holen.
        DemoOrderNr = Me.ComboASVorschauDemoOrderNr.Text
        ' For "123 - ORD5 a@b - time", InStr returns 4 and Left keeps "123". Text typed without "
        ' - " is used whole.
        If InStr(DemoOrderNr, " - ") > 0 Then
            DemoOrderNr = Strings.Left(DemoOrderNr, InStr(DemoOrderNr, " - ") - 1).Trim
        End If
        DemoOrderNr = Trim(DemoOrderNr)
        If DemoOrderNr = "" Then Exit Sub
        ' Non-numeric text becomes -1. That matches no order, so the lookup reports the demo order
        ' as not found.
        If Long.TryParse(DemoOrderNr, DemoOrderID) = False Then DemoOrderID = -1

        Protokoll.WriteEntry("------------ Demo OrderNr: " & DemoOrderNr & " ------------", 999)

        'Auftragskopfdaten einlesen
        Feldinhalt = "Select " & vbCrLf

        'Auftragsdaten
        For Each wert In ASapOrdersFeldnamenListe
            If ("apOrders_" & wert).Length > 31 Then Continue For ' Firebird 3: Namen höchstens 31 Zeichen
            Feldinhalt = Feldinhalt & " ""apOrders"".""" & wert & """ as apOrders_" & wert & "," & vbCrLf
        Next
        'Versandadress
        For Each wert In ASaddressFeldnamenListe
            ' The address table is joined twice. Each address column appears with an _RE suffix
            ' for the billing address and an _LI suffix for the shipping address.
            Feldinhalt = Feldinhalt & " ""address_RE"".""" & wert & """ as address_" & wert & "_RE," & vbCrLf
            Feldinhalt = Feldinhalt & " ""address_LI"".""" & wert & """ as address_" & wert & "_LI," & vbCrLf
        Next
        'ebayuser
        For Each wert In ASebayuserFeldnamenListe
            Feldinhalt = Feldinhalt & " ""ebayuser"".""" & wert & """ as ebayuser_" & wert & "," & vbCrLf
        Next

        ' This removes the trailing "," plus vbCrLf (three characters) left by the last column.
        Feldinhalt = Strings.Left(Feldinhalt, Feldinhalt.Length - 3)

        Feldinhalt = Feldinhalt & vbCrLf & " FROM"
        Feldinhalt = Feldinhalt & " ""apOrders""" & vbCrLf
        Feldinhalt = Feldinhalt & " LEFT OUTER JOIN ""address"" ""address_RE"" ON (""apOrders"".""BillingAddressDBID"" = ""address_RE"".""ID"")" & vbCrLf
        Feldinhalt = Feldinhalt & " LEFT OUTER JOIN ""address"" ""address_LI"" ON (""apOrders"".""ShippingAddressID"" = ""address_LI"".""ID"")" & vbCrLf
        Feldinhalt = Feldinhalt & " LEFT OUTER JOIN ""ebayuser"" ON (""apOrders"".""BuyerDbID"" = ""ebayuser"".""ID"")" & vbCrLf
        Feldinhalt = Feldinhalt & " Where ("

        ' The ID is inserted as a number, after the TryParse above.
        Feldinhalt = Feldinhalt & " ""apOrders"".""ID""=" & DemoOrderID.ToString & ");"

        'Das alles nur, wenn wir im IDE sind
        If IsIde() Then
            Protokoll.WriteEntry(Feldinhalt, 999)
        End If
        mdlFBDatenbank.FBFillDataset("asorder", FBDataAdapter_ASorder, "", Feldinhalt, "", FB_CON_byzo, Nothing)

        Try
            ' An empty result marks the combo and the preview LightPink and disables cmdLL_FX.
            ' Feldzuweisung_Textchange reads this colour before each preview.
            If mdlFBDatenbank.FBDataset.Tables("asorder").Rows.Count = 0 Then
                Me.lblVorschau.Text = "<DIE DEMO ORDER KANN NICHT GEFUNDEN WERDEN - BITTE GÜLTIGE ORDERNR EINTRAGEN>"
                Me.ComboASVorschauDemoOrderNr.Style.BackColor = Drawing.Color.LightPink
                lblVorschau.Style.BackColor = Drawing.Color.LightPink

                Me.cmdLL_FX.Enabled = False
                Exit Sub
            Else
                Me.lblVorschau.Text = ""
            End If
        Catch ex As Exception
            ' The error and the full SQL are logged. The previous variables and preview are left
            ' as they were.
            Meldung = "Ein Fehler ist bei der SQL Abfrage aufgetreten - der Vorgang kann nicht fortgesetzt werden:" & ex.Message & vbCrLf
            Meldung = Meldung & Feldinhalt
            Protokoll.WriteErrorEntry(Meldung)
            Exit Sub
        End Try


        'Alle Variablen entfernen
        Formular_Felddarstellung(False)

        LL19.LL.Variables.Clear()
        ' Only the first row is used; the WHERE clause on ID selects at most one order. Firebird
        ' returns unquoted aliases in upper case.
        LL19.LL.Variables.AddFromDataRow(FBDataset.Tables("asorder").Rows(0))

        Formular_Felddarstellung(True)

        Me.ComboASVorschauDemoOrderNr.Style.BackColor = Drawing.Color.LightGreen

        Me.cmdLL_FX.Enabled = True
        ' The preview of the selected field is recomputed against the new variables.
        Call Feldzuweisung_Textchange()
    End Sub

    Private Sub cmdMagic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMagic.Click
        Dim Erg As DialogResult
        ' The default button is No.
        Erg = MessageBox.Show("Soll die Länderliste automatisch aus büro+ aktualisiert werden?", "Automatisch setzen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If Erg = DialogResult.No Then Exit Sub
        Dim Zuweisung As String = ""

        ' Only RELAND and LILAND produce a mapping. For other LAND fields Zuweisung stays empty
        ' and the text is left unchanged.
        If Me.lblFeldname.Text = "RELAND" Then
            Zuweisung = LL_Get_Land_Zuweisung_ASCF("asorder.ADDRESS_COUNTRY_RE", 276)
        ElseIf Me.lblFeldname.Text = "LILAND" Then
            Zuweisung = LL_Get_Land_Zuweisung_ASCF("asorder.ADDRESS_COUNTRY_LI", 276)
        End If
        ' Setting the text fires TextChanged, which previews the new mapping at once.
        If Zuweisung.Length > 0 Then Me.txtFeldzuweisung.Text = Zuweisung

    End Sub

    Private Sub lblFeldname_TextChanged(sender As Object, e As EventArgs) Handles lblFeldname.TextChanged
        ' Differences between FELDZUWEISUNG and VORGABE are recoloured whenever the selected field
        ' changes. This is skipped during the bulk check.
        If LupenFeldercheck = False Then
            Call LightGrid_Unterschiede_einfaerben(DGVFelder, HashSpaltenindex("FELDZUWEISUNG"), HashSpaltenindex("VORGABE"), False)
        End If
    End Sub

    Private Sub frmEinstSyncVorgang_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the Vorgabe panel, but only while txtVorgabe is visible.
        If e.KeyCode = Keys.Escape And Me.txtVorgabe.Visible = True Then Call Formular_cmdVorgabeClose_Click(Me, Nothing)
    End Sub

End Class
