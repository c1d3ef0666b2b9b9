' Lets a user resolve entries of the USER_DUBLETTE table by pairing each one with a new or
' existing record in the BPAnschriften store. On show, Datagridview_initialisieren reads up to 25
' USER_DUBLETTE entries. Each entry's AS_USER value is a comma-separated triple of integers, and
' the method loads the matching rows of the "address" table over FB_CON_byzo into DGVByzo.
' Clicking a DGVByzo row puts the full triple into lblASUserID, and BPAdressen_holen fills DGVBP
' with that entry's candidate "AdrNr/AnsNr" pairs; clicking DGVBP puts one pair into lblBPAdrNr.
' These two labels are the state the button handlers read, and both action buttons call
' BPAdresse_Anlegen, record the returned reference in BRARENO and then call Dublette_entfernen.
Imports PureComponents.EntrySet.Lists
Imports PureComponents.EntrySet.Controls
Imports FirebirdSql.Data.FirebirdClient
Public Class frmAdressDubletten
    ''' <summary>
    ''' Form-level DataSet holding only the BPDublette table; BPAdressen_holen drops and recreates
    ''' that table on each lookup that gets past its early exits.
    ''' </summary>
    Dim BPDubletteDataset As New DataSet
    ''' <summary>
    ''' Brings the main form back to the front whenever this form closes, whether through cmdExit or
    ''' the window's close box.
    ''' </summary>
    Private Sub frmAdressDubletten_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        frmHauptForm.BringToFront()
    End Sub

    ''' <summary>
    ''' Only checks database access here; the grids are filled in the Shown handler. If
    ''' ASDatenbankOeffnen fails, the user is told and the handler returns before lblHinweis is
    ''' hidden.
    ''' </summary>
    Private Sub frmAdressDubletten_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblASUserID.Text = ""
        lblBPAdrNr.Text = ""
        If Not ASDatenbankOeffnen() Then
            Me.Cursor = Cursors.Default
            MessageBox.Show("Kein Zugriff auf die byzo Tabelle möglich - hier kann nicht fortgesetzt werden.")
            Exit Sub
        End If

        lblHinweis.Visible = False

    End Sub

    ''' <summary>
    ''' Rebuilds DGVByzo from USER_DUBLETTE. The middle number of each AS_USER value becomes one
    ''' condition in an OR-chained WHERE clause against the "address" table, capped at 25 entries.
    ''' It runs from Shown and again from BPAdressen_holen after an entry that cannot be resolved
    ''' has been deleted.
    ''' </summary>
    Public Sub Datagridview_initialisieren()
        Dim Stelle1 As Integer
        Dim Stelle2 As Integer
        Dim Stelle3 As Integer
        Dim BPAdressID As String()
        Dim Zähler As Integer
        Dim strSelect As String = ""
        Dim DublettenAsUser As New List(Of String)
        Dim EintragUserID As Integer = 0
        'Alle Datensätze aus der User_Dublette holen

        Stelle2 = 0
        Stelle3 = 0
        Stelle1 = 0
        EintragUserID = 0
        ' Fills USER_DUBLETTE into the shared FBDataset; the loop below reads the rows from there.
        FBFillDataset("USER_DUBLETTE", FBDataAdapter_USER_DUBLETTE, "", "", "", Nothing, Nothing)

        Zähler = 0

        ' The WHERE clause is left open on purpose: each accepted entry appends ' "ID"=n OR', and
        ' the trailing OR is cut off after the loop.
        strSelect = "Select ""Name"", ""Company"",""Street1"",(""PostalCode""||' '||""CityName"") as Ort,""ID""  from ""address"" where "
        For Each fbData As DataRow In FBDataset.Tables("USER_DUBLETTE").Rows

            ' Entries that are empty, contain no comma, or do not split into exactly three parts
            ' are skipped without a message. Each of the three parts goes through CInt, so a
            ' non-numeric part throws out of this method.
            If StringNOTDBNull(fbData.Item("AS_USER"), "") <> "" Then
                EintragUserID = InStr(fbData.Item("AS_USER").ToString, ",")

                If EintragUserID > 0 Then
                    BPAdressID = fbData.Item("AS_USER").ToString.Split(","c)
                    If BPAdressID.Length = 3 Then
                        Stelle1 = CInt(BPAdressID(0))
                        Stelle2 = CInt(BPAdressID(1))
                        Stelle3 = CInt(BPAdressID(2))
                        If StringNOTDBNull(fbData.Item("AS_USER"), "") <> "" Then
                            ' Only the middle part is used in the query: for AS_USER "3,1042,7",
                            ' Stelle2 is 1042 and ' "ID"=1042 OR' is appended. The full text
                            ' "3,1042,7" is kept in DublettenAsUser for the cleanup delete below.
                            strSelect = strSelect & " ""ID""=" & Stelle2.ToString & " OR"
                            DublettenAsUser.Add(fbData.Item("AS_USER").ToString)
                            Zähler = Zähler + 1
                        End If
                        ' Stops after the 25th accepted entry and asks the user to reopen the form
                        ' once these are done; later rows are not read in this call.
                        If Zähler = 25 Then
                            If Zähler = 25 Then
                                Meldung = "Wenn Sie alle Dubletten zugewiesen haben, dann beenden Sie das Formular und öffnen Sie es erneut." & vbNewLine
                                Meldung = Meldung & "Die Beschränkung auf 25 erhöht die Geschwindigkeit der Abarbeitung."
                                MessageBox.Show(Meldung, "Nur 25 werden angezeigt...", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
                                Exit For
                            End If
                        End If
                    End If
                End If
            End If
        Next

        ' With no accepted entry the WHERE clause would be empty, so the method returns and
        ' DGVByzo keeps whatever it showed before.
        If Zähler = 0 Then Exit Sub

        ' Removes the "OR" of the last condition; with one entry the text then ends in ' "ID"=1042
        ' ', which is a complete query.
        strSelect = Strings.Left(strSelect, strSelect.Length - 2)

        ' Runs the built query over FB_CON_byzo, so Dubletten holds address rows, not
        ' USER_DUBLETTE rows. In Firebird the unquoted alias Ort comes back as ORT, which matches
        ' the layout entry in SetLayOutOrder; the quoted ID column is what the DGVByzo click
        ' handler searches for.
        FBFillDataset("Dubletten", FBDataAdapter_Dubletten, "", strSelect, "", FB_CON_byzo, Nothing)
        DGVByzo.DataSource = FBDataset.Tables("Dubletten")
        DGVByzo.AutoBinding = True

        ' Clears the previous selection, because the row it pointed to may be gone after the
        ' reload.
        lblASUserID.Text = ""
        ' No listed ID exists in the shop. The delete then removes only the listed entries of
        ' USER_DUBLETTE, so entries past the first 25 remain.
        If FBDataset.Tables("Dubletten").Rows.Count = 0 Then
            MessageBox.Show("In der Dublettentabelle sind Datensätze enthalten, die es im byzo als Adresse gar nicht mehr gibt. Die Dublettentabelle wurde bereinigt.")
            For Each AsUser As String In DublettenAsUser
                ' Each delete is parameterised with the exact AS_USER text collected in the loop.
                Dim cmd As New FbCommand("Delete from USER_DUBLETTE where AS_USER=@AS_USER")
                cmd.Parameters.AddWithValue("@AS_USER", AsUser)
                FBExecuteQueryWithParameter(cmd)
                cmd.Dispose()
            Next
        End If

    End Sub
    ''' <summary>
    ''' Lets the calling form refresh its duplicates button before this form closes; the cast
    ''' requires AnzeigeFormular to be a frmAbgleich.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        CType(AnzeigeFormular, frmAbgleich).DublettenButton_Anzeigen()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills DGVBP with the candidate records for the entry in lblASUserID. The entry's BPAdrNr
    ''' value in USER_DUBLETTE is a comma-separated list of "AdrNr/AnsNr" pairs; each pair is looked
    ''' up in BPAnschriften and, when found, becomes one row. An entry with no list, or with no pair
    ''' that can be found, is deleted from USER_DUBLETTE.
    ''' </summary>
    Public Sub BPAdressen_holen()
        Dim strBPAdrNr As String = ""
        Dim Stelle1 As Integer
        Dim Stelle2 As Integer
        Dim Stelle3 As Integer
        Dim BPAdrNr As String()
        Dim strAdrNr As String = ""
        Dim BPAdresseID As String()
        Dim AnsNr As Integer = 0
        Dim Mydataset As New DataSet
        Dim Zaehler As Integer
        Dim filterstring As String
        Dim EintragUserID As Integer
        Dim strSQL As String = ""


        filterstring = ""
        Stelle2 = 0
        Stelle3 = 0
        Stelle1 = 0
        Zaehler = 0
        EintragUserID = 0

        ' Does nothing unless the label holds a comma-separated triple, so an empty label or a
        ' lookup result without a comma ends the method here.
        EintragUserID = InStr(lblASUserID.Text, ",")

        If EintragUserID > 0 Then
            BPAdrNr = lblASUserID.Text.ToString.Split(","c)
            If BPAdrNr.Length = 3 Then
                Stelle1 = CInt(BPAdrNr(0))
                Stelle2 = CInt(BPAdrNr(1))
                Stelle3 = CInt(BPAdrNr(2))
                ' Looks up the entry by its full AS_USER text; single quotes are doubled so the
                ' text stays one SQL literal.
                filterstring = "Select BPAdrNr from USER_DUBLETTE where as_user='" & lblASUserID.Text.Replace("'", "''") & "';"
                strBPAdrNr = FBGetOneStringValue(filterstring, "", Nothing)
                ' No BPAdrNr list for this entry: it is logged and deleted, and the method returns
                ' with DGVBP unchanged. DGVByzo keeps showing the row until the grid is rebuilt.
                If strBPAdrNr = "" Then
                    Meldung = "Keine büro+ Adressnummer zu dieser byzoID gefunden..." & vbNewLine
                    Meldung = Meldung & "Die Dublette wird entfernt."

                    Protokoll.WriteErrorEntry(Meldung)
                    MessageBox.Show(Meldung)
                    filterstring = "Delete from USER_DUBLETTE where as_user='" & lblASUserID.Text.Replace("'", "''") & "';"
                    FBExecuteSQLNonQuery(filterstring, Nothing)
                    Exit Sub
                End If


                Try
                    ' Splits the list into pairs; for example "10025/1,10025/2" gives two
                    ' elements.
                    BPAdresseID = Split(strBPAdrNr, ",")
                Catch ex As Exception
                    Exit Sub
                End Try
                Try
                    ' The old table is removed first because DataTableCollection.Add throws when a
                    ' table of that name already exists, and the columns below must be added to an
                    ' empty table.
                    If BPDubletteDataset.Tables.Contains("BPDublette") Then
                        BPDubletteDataset.Tables.Remove("BPDublette")
                    End If
                Catch ex As Exception

                End Try


                BPDubletteDataset.Tables.Add("BPDublette")

                With BPDubletteDataset.Tables("BPDublette")
                    .Columns.Add("BPAdrNr", GetType(String))
                    .Columns.Add("NA1", GetType(String))
                    .Columns.Add("NA2", GetType(String))
                    .Columns.Add("NA3", GetType(String))
                    .Columns.Add("STRASSE", GetType(String))
                    .Columns.Add("ORT", GetType(String))
                    .Columns.Add("EMAIL", GetType(String))
                End With


                strAdrNr = ""
                AnsNr = 0
                ' Each pair is parsed on its own, so a bad pair is logged and skipped while the
                ' remaining pairs are still shown.
                For Zaehler = 0 To BPAdresseID.Length - 1
                    If InStr(BPAdresseID(Zaehler), "/") = 0 Then
                        Meldung = "Alle Adressnummern: " & strBPAdrNr & " - Da stimmt was nicht mit Dublettennummern (" & Zaehler.ToString & "): " & BPAdresseID(Zaehler) & " - kein / Zeichen gefunden."
                        Protokoll.WriteErrorEntry(Meldung)
                    Else
                        Try ' Könnte ja sein, dass da total falsche Daten drin stehen....
                            ' Text before the slash is the address number and the rest is the line
                            ' number: "10025/2" gives strAdrNr "10025" and AnsNr 2. A non-numeric
                            ' rest makes CInt throw; that is caught, logged and the pair is
                            ' skipped.
                            strAdrNr = Strings.Left(BPAdresseID(Zaehler), InStr(BPAdresseID(Zaehler), "/") - 1)
                            AnsNr = CInt(Mid(BPAdresseID(Zaehler), InStr(BPAdresseID(Zaehler), "/") + 1))
                        Catch ex As Exception
                            Meldung = "Alle Adressnummern: " & strBPAdrNr & " - Da stimmt was nicht mit Dublettennummern (" & Zaehler.ToString & "): " & BPAdresseID(Zaehler) & " - ungültige Anschriftennummer."
                            Protokoll.WriteErrorEntry(Meldung)
                            Continue For

                        End Try


                        ' Selects the AdrNrAnsNr index and sets both key fields between SetKey and
                        ' GotoKey. A False from GotoKey means no match; the user is told and no
                        ' row is added.
                        BPAnschriften.Indices("AdrNrAnsNr").Select()
                        BPAnschriften.SetKey()
                        BPAnschriften_AdrNr.AsString = strAdrNr
                        BPAnschriften_AnsNr.AsInteger = AnsNr
                        If Not BPAnschriften.GotoKey() Then
                            Meldung = "Kann die Adresse: " & strAdrNr & " mit der Anschrift: " & AnsNr.ToString & " im büro+ nicht finden..." & vbNewLine & "Wird benötigt für: " & lblASUserID.Text
                            Protokoll.WriteErrorEntry(Meldung)
                            MessageBox.Show(Meldung)
                        Else


                            ' The field values below are read from the current BPAnschriften
                            ' record, so they depend on GotoKey having just succeeded.
                            Dim row As DataRow = BPDubletteDataset.Tables("BPDublette").NewRow
                            row("BPAdrNr") = strAdrNr & "/" & AnsNr.ToString 'Ja das stimmt. Die Spalte heißt BPAdrNr und soll ja auch die Adressnummer aufnehmen. aber die besteht eben aus: 
                            'Adressnummer (im büro) und Anschriftennummer, getrennt durch einen /
                            row("NA1") = StringNOTDBNull(BPAnschriften.Fields("Na1").Text, "")
                            row("NA2") = StringNOTDBNull(BPAnschriften.Fields("Na2").Text, "")
                            row("NA3") = StringNOTDBNull(BPAnschriften.Fields("Na3").Text, "")
                            row("STRASSE") = StringNOTDBNull(BPAnschriften.Fields("STR").Text, "")
                            ' ORT joins postal code and city with a space, in the same form as the
                            ' Ort column of the "address" query.
                            row("ORT") = StringNOTDBNull(BPAnschriften.Fields("PLZ").Text, "") & " " & StringNOTDBNull(BPAnschriften.Fields("ORT").Text, "")
                            row("EMAIL") = StringNOTDBNull(BPAnschriften.Fields("EMAIL1").Text, "")
                            BPDubletteDataset.Tables("BPDublette").Rows.Add(row)
                        End If
                    End If
                Next

                ' The table is bound even when it has no rows; enabling the timer re-applies the
                ' DGVBP column layout on its next tick.
                DGVBP.DataSource = BPDubletteDataset.Tables("BPDublette")
                DGVBP.AutoBinding = True
                Timer_SetLayoutOrderShop.Enabled = True
                ' Not one pair could be found. The entry is deleted, DGVByzo is rebuilt without
                ' it, and lblASUserID is cleared so the action buttons do nothing until a new
                ' selection is made.
                If BPDubletteDataset.Tables("BPDublette").Rows.Count = 0 Then
                    Meldung = "Da stimmt was nicht beim Zuweisen der Dubletten." & vbNewLine
                    Meldung = Meldung & "Zur byzo: " & lblASUserID.Text & " wurde versucht eine der büro+ Adressen:" & vbNewLine
                    Meldung = Meldung & strBPAdrNr & vbNewLine
                    Meldung = Meldung & "zu finden - keine davon kann aber gefunden werden. Diese Dublette kann nicht zugewiesen werden und wird entfernt."
                    Protokoll.WriteErrorEntry(Meldung)
                    MessageBox.Show(Meldung)
                    filterstring = "Delete from USER_DUBLETTE where AS_USER='" & lblASUserID.Text.Replace("'", "''") & "';"
                    FBExecuteSQLNonQuery(filterstring, Nothing)
                    Datagridview_initialisieren()
                    lblASUserID.Text = ""
                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' Reads the ID cell of the clicked DGVByzo row, then replaces it in lblASUserID with the full
    ''' AS_USER triple whose middle part equals that ID. The column is found by its header text, so
    ''' the handler does not depend on the column order the layout applies.
    ''' </summary>
    Private Sub DGVbyzo_CellClick(ByVal source As Object, ByVal e As LightGrid.CellClickEventArgs) Handles DGVByzo.CellClick
        Dim SpalteID As Integer = 0
        Dim strSQL As String = ""
        lblASUserID.Text = ""
        lblBPAdrNr.Text = ""
        For Each LG As LightGridColumn In DGVByzo.Columns

            If LG.Text.ToUpper = "ID" Then
                SpalteID = LG.Index
                Exit For
            End If

        Next

        If SpalteID > 0 Then
            lblASUserID.Text = StringNOTDBNull(DGVByzo.Rows(e.Cell.Row.Index).Cells(SpalteID).Text, "")
        End If
        ' An empty ID stops here with both labels cleared, so no button acts on an earlier
        ' selection.
        If lblASUserID.Text = "" Then Exit Sub

        ' Matches the middle part of the triple: ID 1042 gives LIKE '%,1042,%', which finds
        ' "3,1042,7" but not "3,11042,7".
        strSQL = "Select AS_USER from USER_DUBLETTE where AS_USER like '%," & lblASUserID.Text.Replace("'", "''") & ",%';"

        ' The text passed as the second argument contains no comma, so if that text comes back,
        ' BPAdressen_holen ignores it.
        lblASUserID.Text = FBGetOneStringValue(strSQL, "FEHLERFEHLERFEHLER", Nothing)
        BPAdressen_holen()


    End Sub


    ''' <summary>
    ''' Applies a fixed column order and width to both grids and makes every column read-only. Each
    ''' line of the layout string describes one column as '@@@'-separated Key:Value pairs, and the
    ''' Text value must equal a column header: the five "address" query columns for DGVByzo and the
    ''' seven BPDublette columns for DGVBP.
    ''' </summary>
    Public Sub SetLayOutOrder()

        Dim zähler As Integer
        Dim LG_Layout_order As String = ""

        zähler = 0

        LG_Layout_order = "Text:Name@@@Width:300@@@BandVerticalIndex:0" &
                          "@@@" & "BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" &
                          vbCrLf
        LG_Layout_order = LG_Layout_order & "Text:Company@@@Width:300@@@BandVerticalIndex:1" &
                          "@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" &
                          vbCrLf
        LG_Layout_order = LG_Layout_order & "Text:Street1@@@Width:300@@@BandVerticalIndex:2" &
                          "@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" &
                          vbCrLf
        LG_Layout_order = LG_Layout_order & "Text:ORT@@@Width:300@@@BandVerticalIndex:3" &
                        "@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" &
                          vbCrLf
        LG_Layout_order = LG_Layout_order & "Text:ID@@@Width:300@@@BandVerticalIndex:4" &
                          "@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" &
                          vbCrLf

        ' Read-only is set column by column after the layout is loaded, so a click only selects a
        ' cell and never edits it.
        LightGrid_LoadColumnLayoutOrder(DGVByzo, LG_Layout_order)
        For zähler = 0 To DGVByzo.Columns.Count - 1
            DGVByzo.Columns(zähler).ReadOnly = True
        Next


        LG_Layout_order = "Text:BPAdrNr@@@Width:300@@@BandVerticalIndex:0" &
                          "@@@" & "BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" &
                          vbCrLf
        LG_Layout_order = LG_Layout_order & "Text:NA1@@@Width:300@@@BandVerticalIndex:1" &
                          "@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" &
                          vbCrLf
        LG_Layout_order = LG_Layout_order & "Text:NA2@@@Width:300@@@BandVerticalIndex:2" &
                          "@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" &
                          vbCrLf
        LG_Layout_order = LG_Layout_order & "Text:NA3@@@Width:300@@@BandVerticalIndex:3" &
                          "@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" &
                          vbCrLf
        LG_Layout_order = LG_Layout_order & "Text:STRASSE@@@Width:300@@@BandVerticalIndex:4" &
                          "@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" &
                          vbCrLf
        LG_Layout_order = LG_Layout_order & "Text:ORT@@@Width:300@@@BandVerticalIndex:5" &
                          "@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" &
                          vbCrLf
        LG_Layout_order = LG_Layout_order & "Text:EMAIL@@@Width:300@@@BandVerticalIndex:6" &
                          "@@@BandHorizontalIndex:0@@@Expanded:True@@@IsSorted:False@@@LastSortState:Descending@@@BandName:@@@Visible:True" &
                          vbCrLf

        LightGrid_LoadColumnLayoutOrder(DGVBP, LG_Layout_order)

        For zähler = 0 To DGVBP.Columns.Count - 1
            DGVBP.Columns(zähler).ReadOnly = True
        Next

    End Sub

    ''' <summary>
    ''' In non-IDE runs the two state labels are shrunk to zero size, so they keep their text
    ''' without being seen. Filling the grid in Shown means the form is already on screen when the
    ''' 25-entry message may appear.
    ''' </summary>
    Private Sub frmAdressDubletten_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If Not IsIde() Then
            lblASUserID.Size = New Size(0, 0)
            lblBPAdrNr.Size = New Size(0, 0)
        End If
        Datagridview_initialisieren()
        Timer_SetLayoutOrderShop.Enabled = True
    End Sub


    ''' <summary>
    ''' Fires once per enable: it applies the layout and switches the timer off. Because the tick is
    ''' processed by the message loop, the layout pass runs after the handler that enabled the timer
    ''' has returned.
    ''' </summary>
    Private Sub Timer_SetLayoutOrder_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_SetLayoutOrderShop.Tick
        SetLayOutOrder()
        Timer_SetLayoutOrderShop.Enabled = False
    End Sub


    ''' <summary>
    ''' Creates a new record from the selected shop entry rather than attaching it to an existing
    ''' one. It requires lblASUserID to hold a three-part triple; otherwise the click does nothing.
    ''' </summary>
    Private Sub cmdNeueAdr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNeueAdr.Click
        Dim AsCfReference As String = ""
        Dim EintragUserID As Integer
        Dim BPAdressID As String()
        Dim Stelle2 As Integer
        Dim Stelle3 As Integer
        Dim Stelle1 As Integer
        Dim msgboxResult As DialogResult
        Dim strSQL As String = ""


        Stelle2 = 0
        Stelle3 = 0
        Stelle1 = 0

        EintragUserID = InStr(lblASUserID.Text, ",")


        If EintragUserID > 0 Then
            BPAdressID = lblASUserID.Text.ToString.Split(","c)
            If BPAdressID.Length = 3 Then
                Stelle1 = CInt(BPAdressID(0))
                Stelle2 = CInt(BPAdressID(1))
                Stelle3 = CInt(BPAdressID(2))
                If lblASUserID.Text.Length < 2 Then
                    MessageBox.Show("Bitte erst die Adresse auswählen.")
                    Exit Sub
                End If


                Meldung = "Sind Sie sicher, dass die byzo Adresse als komplett neue Adresse im büro+ angelegt werden soll?"
                ' Declining only logs the choice; nothing is written to either database.
                msgboxResult = MessageBox.Show(Meldung, "Adresse neu anlegen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
                If msgboxResult = Windows.Forms.DialogResult.No Then
                    Protokoll.WriteEntry("cmdNeueAdresse_Click: NEIN wurde gewählt " & Meldung, 999)
                    Exit Sub
                End If

                Protokoll.WriteEntry("cmdNeueAdresse_Click: JA wurde gewählt " & Meldung, 999)


                Cursor.Current = Cursors.WaitCursor
                ' Loads the active, visible DOWN field assignments for the five target tables into
                ' FBDataset under fixed table names, just before BPAdresse_Anlegen is called.
                strSQL = "Select * from Feldzuweisungen " &
                         "where UPPER(Feldzuweisungen.zielTabelle)='" & "ADRESSE" &
                         "' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='" & "DOWN" &
                         "' and UPPER(Feldzuweisungen.inaktiv)='" & "FALSE" & "' " &
                         " and invisible=0" &
                         " order by feldname;"
                FBFillDataset("FELDZUWEISUNGEN_ADRESSE", FBDataAdapter_FELDZUWEISUNGEN_Adresse, "", strSQL, "", Nothing, Nothing)

                strSQL = "Select * from Feldzuweisungen " &
                         "where UPPER(Feldzuweisungen.zielTabelle)='" & "ANSCHRIFT_RE" &
                         "' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='" & "DOWN" &
                         "' and UPPER(Feldzuweisungen.inaktiv)='" & "FALSE" & "' " &
                         "and invisible=0" &
                         " order by feldname;"
                FBFillDataset("Feldzuweisungen_Anschrift_RE", FBDataAdapter_FELDZUWEISUNGEN_Anschrift_RE, "", strSQL, "", Nothing, Nothing)
                strSQL = "Select * from Feldzuweisungen " &
                         "where UPPER(Feldzuweisungen.zielTabelle)='" & "ANSCHRIFT_LI" &
                         "' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='" & "DOWN" &
                         "' and UPPER(Feldzuweisungen.inaktiv)='" & "FALSE" & "' " &
                         "and invisible=0" &
                         " order by feldname;"
                FBFillDataset("Feldzuweisungen_Anschrift_LI", FBDataAdapter_FELDZUWEISUNGEN_Anschrift_LI, "", strSQL, "", Nothing, Nothing)

                strSQL = "Select * from Feldzuweisungen " &
                         "where UPPER(Feldzuweisungen.zielTabelle)='" & "ANSPRECHPARTNER_RE" &
                         "' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='" & "DOWN" &
                         "' and UPPER(Feldzuweisungen.inaktiv)='" & "FALSE" & "' " &
                         "and invisible=0" &
                         " order by feldname;"
                FBFillDataset("Feldzuweisungen_Ansprechpartner_RE", FBDataAdapter_FELDZUWEISUNGEN_Ansprechpartner_RE, "", strSQL, "", Nothing, Nothing)

                strSQL = "Select * from Feldzuweisungen " &
                         "where UPPER(Feldzuweisungen.zielTabelle)='" & "ANSPRECHPARTNER_LI" &
                         "' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='" & "DOWN" &
                         "' and UPPER(Feldzuweisungen.inaktiv)='" & "FALSE" & "' " &
                         "and invisible=0" &
                         " order by feldname;"
                FBFillDataset("Feldzuweisungen_Ansprechpartner_LI", FBDataAdapter_FELDZUWEISUNGEN_Ansprechpartner_LI, "", strSQL, "", Nothing, Nothing)

                ' Passing an empty address number and line number 0 asks for a new address;
                ' cmdNeuerAsp passes the selected pair instead. A result of "-1" or "" is treated
                ' as failure.
                AsCfReference = BPAdresse_Anlegen(Stelle1, Stelle2, Stelle3, False, "", 0)
                Cursor.Current = Cursors.Default
                ' On failure the hint label shows the message, nothing is inserted into BRARENO,
                ' and the entry stays in USER_DUBLETTE and in the grid.
                Select Case AsCfReference
                    Case "-1", ""
                        Meldung = "Ein Fehler ist aufgetreten beim Versuch die Adresse:  zuzuweisen. " & vbNewLine &
                        "Bitte prüfen Sie das Protokoll."
                        Protokoll.WriteEntryProcedure(Meldung, 999)
                        lblHinweis.Text = Meldung
                        lblHinweis.Visible = True
                        Exit Sub
                End Select
                ' Links the shop address ID, the middle part of the triple (for example 1042), to
                ' the returned reference in BRARENO over FB_CON_byzo.
                strSQL = "insert into BRARENO (ASUSERID,ASCFREFERENCE) values "
                strSQL = strSQL & " ("
                strSQL = strSQL & Stelle2.ToString & ","
                strSQL = strSQL & "'" & AsCfReference.Replace("'", "''") & "');"


                FBExecuteSQLNonQuery(strSQL, FB_CON_byzo)
                lblHinweis.Text = "Adresse: " & AsCfReference & " wurde angelegt."
                lblHinweis.Visible = True

                ' Called while lblASUserID still holds the triple, which Dublette_entfernen needs
                ' in order to find what to delete.
                Dublette_entfernen()

            End If
        End If

    End Sub


    ''' <summary>
    ''' Removes a handled entry from the USER_Dublette table (matched on the exact AS_USER text),
    ''' from the local Dubletten table and from DGVBP, then clears both labels. It reads
    ''' lblASUserID, so callers must not clear that label first.
    ''' </summary>
    Public Sub Dublette_entfernen()

        Dim strSQL As String
        Dim BPAdressID As String()
        Dim Stelle1 As Integer
        Dim Stelle2 As Integer
        Dim Stelle3 As Integer
        Dim EintragUserID As Integer
        Dim Row As DataRow()
        Dim Spalte As String
        Dim Zeile As Integer

        strSQL = ""
        Stelle2 = 0
        Stelle3 = 0
        Stelle1 = 0
        Zeile = 0
        EintragUserID = 0

        EintragUserID = InStr(lblASUserID.Text.ToString, ",")
        If EintragUserID > 0 Then
            BPAdressID = lblASUserID.Text.ToString.Split(","c)
            If BPAdressID.Length = 3 Then
                Stelle1 = CInt(BPAdressID(0))
                Stelle2 = CInt(BPAdressID(1))
                Stelle3 = CInt(BPAdressID(2))

                strSQL = "delete from USER_Dublette where AS_USER='" & lblASUserID.Text.Replace("'", "''") & "';"
                FBExecuteSQLNonQuery(strSQL, Nothing)

                ' Filters the local Dubletten table by its ID column, for example "ID = 1042";
                ' Delete only marks that DataRow as deleted and writes nothing to the database.
                Spalte = "ID = " & Stelle2.ToString

                Row = FBDataset.Tables("Dubletten").Select(Spalte)
                If Row.Length > 0 Then
                    Row(0).Delete()
                End If


                DGVByzo.Refresh()
                lblASUserID.Text = ""
                lblBPAdrNr.Text = ""
                DGVByzo.Rows.ClearSelection()

                ' Removes index 0 once for each row counted at the start of the loop, which
                ' empties the grid; the data source is then unbound.
                For Zeile = 0 To DGVBP.Rows.Count - 1
                    DGVBP.Rows.RemoveAt(0)
                Next

                DGVBP.DataSource = Nothing
                DGVBP.Refresh()
                ' Re-applies the column layout on the next tick, after the grid has been emptied.
                Timer_SetLayoutOrderShop.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Attaches the selected shop entry to the selected existing record, using the address number
    ''' and line number from lblBPAdrNr. Both labels must hold a selection; a text shorter than 2
    ''' characters counts as no selection.
    ''' </summary>
    Private Sub cmdNeuerAsp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNeuerAsp.Click
        Dim AsCfReference As String = ""
        Dim EintragUserID As Integer
        Dim BPAdressID As String()
        Dim Stelle2 As Integer
        Dim Stelle3 As Integer
        Dim Stelle1 As Integer
        Dim AnsNr As Integer = 0
        Dim strBPAdrNr As String = ""
        Dim msgboxResult As DialogResult
        Dim strSQL As String = ""
        Dim ASPID As String = ""

        Stelle2 = 0
        Stelle3 = 0
        Stelle1 = 0
        EintragUserID = 0


        If lblASUserID.Text.Length < 2 Then
            MessageBox.Show("Bitte erst die Adresse vom Shop auswählen.")
            Exit Sub
        End If
        If lblBPAdrNr.Text.Length < 2 Then
            MessageBox.Show("Bitte erst die Adresse vom büro+ auswählen.")
            Exit Sub
        End If

        EintragUserID = InStr(lblASUserID.Text.ToString, ",")
        If EintragUserID > 0 Then
            BPAdressID = lblASUserID.Text.ToString.ToString.Split(","c)
            If BPAdressID.Length = 3 Then
                Stelle1 = CInt(BPAdressID(0))
                Stelle2 = CInt(BPAdressID(1))
                Stelle3 = CInt(BPAdressID(2))
                ' lblBPAdrNr only gets values from the BPAdrNr column, which BPAdressen_holen
                ' builds as "AdrNr/AnsNr"; "10025/2" gives strBPAdrNr "10025" and AnsNr 2.
                strBPAdrNr = Strings.Left(lblBPAdrNr.Text, InStr(lblBPAdrNr.Text, "/") - 1)
                AnsNr = CInt(Mid(lblBPAdrNr.Text, InStr(lblBPAdrNr.Text, "/") + 1))

                If strBPAdrNr = "" Then
                    MessageBox.Show("Kann die passende Adressnummer im büro+ nicht finden!")
                    Exit Sub
                End If
                Meldung = "Sind Sie sicher, dass die byzo Adresse der büro+ Adresse: " & strBPAdrNr & " mit der Anschrift: " & AnsNr.ToString & " als neuer Ansprechpartner zugewiesen werden soll?"
                msgboxResult = MessageBox.Show(Meldung, "Adresse neu anlegen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, CType(0, MessageBoxOptions), False)
                If msgboxResult = Windows.Forms.DialogResult.No Then
                    Protokoll.WriteEntry("Neuer Ansprechpartner: NEIN wurde gewählt " & Meldung, 999)
                    Exit Sub
                End If

                Protokoll.WriteEntry("Neuer Ansprechpartner: JA wurde gewählt " & Meldung, 999)


                Cursor.Current = Cursors.WaitCursor
                strSQL = "Select * from Feldzuweisungen " &
                         "where UPPER(Feldzuweisungen.ZielTabelle)='" & "ADRESSE" &
                         "' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='" & "DOWN" &
                         "' and UPPER(Feldzuweisungen.inaktiv)='" & "FALSE" & "' " &
                         " and invisible=0" &
                         " order by feldname;"
                FBFillDataset("FELDZUWEISUNGEN_ADRESSE", FBDataAdapter_FELDZUWEISUNGEN_Adresse, "", strSQL, "", Nothing, Nothing)

                strSQL = "Select * from Feldzuweisungen " &
                         "where UPPER(Feldzuweisungen.ZielTabelle)='" & "ANSCHRIFT_RE" &
                         "' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='" & "DOWN" &
                         "' and UPPER(Feldzuweisungen.inaktiv)='" & "FALSE" & "' " &
                         "and invisible=0" &
                         " order by feldname;"
                FBFillDataset("Feldzuweisungen_Anschrift_RE", FBDataAdapter_FELDZUWEISUNGEN_Anschrift_RE, "", strSQL, "", Nothing, Nothing)

                strSQL = "Select * from Feldzuweisungen " &
                         "where UPPER(Feldzuweisungen.ZielTabelle)='" & "ANSCHRIFT_LI" &
                         "' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='" & "DOWN" &
                         "' and UPPER(Feldzuweisungen.inaktiv)='" & "FALSE" & "' " &
                         "and invisible=0" &
                         " order by feldname;"
                FBFillDataset("Feldzuweisungen_Anschrift_LI", FBDataAdapter_FELDZUWEISUNGEN_Anschrift_LI, "", strSQL, "", Nothing, Nothing)

                strSQL = "Select * from Feldzuweisungen " &
                         "where UPPER(Feldzuweisungen.ZielTabelle)='" & "ANSPRECHPARTNER_RE" &
                         "' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='" & "DOWN" &
                         "' and UPPER(Feldzuweisungen.inaktiv)='" & "FALSE" & "' " &
                         "and invisible=0" &
                         " order by feldname;"
                FBFillDataset("Feldzuweisungen_Ansprechpartner_RE", FBDataAdapter_FELDZUWEISUNGEN_Ansprechpartner_RE, "", strSQL, "", Nothing, Nothing)

                strSQL = "Select * from Feldzuweisungen " &
                        "where UPPER(Feldzuweisungen.ZielTabelle)='" & "ANSPRECHPARTNER_LI" &
                        "' and Feldzuweisung<>'' and UPPER(Feldzuweisungen.upordown)='" & "DOWN" &
                        "' and UPPER(Feldzuweisungen.inaktiv)='" & "FALSE" & "' " &
                        "and invisible=0" &
                        " order by feldname;"
                FBFillDataset("Feldzuweisungen_Ansprechpartner_LI", FBDataAdapter_FELDZUWEISUNGEN_Ansprechpartner_LI, "", strSQL, "", Nothing, Nothing)

                ' Same call as in cmdNeueAdr, but it passes the selected address number and line
                ' number instead of "" and 0.
                AsCfReference = BPAdresse_Anlegen(Stelle1, Stelle2, Stelle3, False, strBPAdrNr, AnsNr)
                Cursor.Current = Cursors.Default
                Select Case AsCfReference
                    Case "-1", ""
                        Meldung = "Ein Fehler ist aufgetreten beim Versuch die Adresse zuzuweisen. " & vbNewLine &
                        "Bitte prüfen Sie das Protokoll."
                        Protokoll.WriteEntryProcedure(Meldung, 999)
                        lblHinweis.Text = Meldung
                        lblHinweis.Visible = True
                        Exit Sub
                End Select
                ' Records the link in the same way as cmdNeueAdr; the entry is then removed.
                strSQL = "insert into BRARENO (ASUSERID,ASCFREFERENCE) values "
                strSQL = strSQL & " ("
                strSQL = strSQL & Stelle2.ToString & ","
                strSQL = strSQL & "'" & AsCfReference.Replace("'", "''") & "');"


                FBExecuteSQLNonQuery(strSQL, FB_CON_byzo)
                lblHinweis.Text = "Adresse: " & AsCfReference & " wurde angelegt."
                lblHinweis.Visible = True

                'Dublette entfernen, da nun zugewiesen.
                Dublette_entfernen()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Stores the BPAdrNr text of the clicked row in lblBPAdrNr for cmdNeuerAsp. A value of -1
    ''' means the column was not found, and the label then keeps its previous value.
    ''' </summary>
    Private Sub DGVBP_CellClick(ByVal source As Object, ByVal e As LightGrid.CellClickEventArgs) Handles DGVBP.CellClick
        Dim SpalteBPAdrNr As Integer = -1

        For Each LG As LightGridColumn In DGVBP.Columns
            If LG.Text.ToUpper = "BPADRNR" Then
                SpalteBPAdrNr = LG.Index
                Exit For
            End If
        Next

        If SpalteBPAdrNr >= 0 Then
            lblBPAdrNr.Text = StringNOTDBNull(DGVBP.Rows(e.Cell.Row.Index).Cells(SpalteBPAdrNr).Text, "")
        End If

    End Sub

End Class
