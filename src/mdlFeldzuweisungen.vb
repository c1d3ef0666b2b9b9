' Caches a form's controls by lowercase name and uses that cache to run a field-assignment editor.
' The editor fills a grid of field definitions and copies its first drawn row into labels, text
' boxes and check boxes. It also shows or hides a default-value panel, locks controls for locked
' fields, and opens zoom and formula-editor dialogs. GetAlleFormularControls must run first for
' each form, because every other routine looks controls up by name in AlleFormularControls_Hash,
' and most of them skip any name that is absent. Many routines compare the runtime type name so
' they can work with either a standard Windows Forms control or a PureComponents EntrySet control
' under the same name. Shared state also includes the field name last passed to LL_Define_Fields
' and a mandatory-field flag read by Formular_CheckGesperrt.
Imports combit.ListLabel19

Module mdlFeldzuweisungen
    ''' <summary>
    ''' Maps each lowercase control name to its control. GetAlleFormularControls fills it, and every
    ''' other routine here reads from it, so all lookups must use lowercase keys.
    ''' </summary>
    Public AlleFormularControls_Hash As New System.Collections.Hashtable
    ''' <summary>
    ''' Holds the field name last passed to LL_Define_Fields. Formular_LL_FX_Click redefines fields
    ''' only when the selected field name differs from this value, and it is reset whenever the
    ''' control cache is rebuilt.
    ''' </summary>
    Public Formular_FX_LetztesZielFeld As String = ""
    ''' <summary>
    ''' When True, Formular_CheckGesperrt disables and unchecks the inactive check box, whatever the
    ''' lock state is.
    ''' </summary>
    Public Feldzuweisung_Ist_Pflichtfeld As Boolean = False

    ''' <summary>
    ''' Rebuilds the name cache for the given form. Clearing first drops the controls of any form
    ''' cached before. Because keys are lowercased, two controls whose names differ only in case
    ''' share one key, and only the first one in AllControls order is kept.
    ''' </summary>
    Public Sub GetAlleFormularControls(ByVal Formular As System.Windows.Forms.Form)

        Dim Liste As ArrayList = AllControls(Formular)
        AlleFormularControls_Hash.Clear()

        For Each ctl In Liste
            ' Without this check, a second control with the same lowercase name would make
            ' Hashtable.Add throw, ending the rebuild part-way.
            If AlleFormularControls_Hash.Contains(ctl.Name.ToLower) = False Then
                AlleFormularControls_Hash.Add(ctl.Name.ToLower, ctl)
            End If
        Next ctl

        ' After this reset, any non-empty field name in lblfeldname differs from the stored value,
        ' so the next Formular_LL_FX_Click call defines fields again.
        Formular_FX_LetztesZielFeld = ""
    End Sub

    ''' <summary>
    ''' Shrinks the ID, target table, field type, description and possible-values labels to zero
    ''' size. They stay on the form with their Text intact, which matters because other routines
    ''' read them (for example, lblid supplies the record ID), but they take no screen space. Each
    ''' label is optional and is skipped when not cached.
    ''' </summary>
    Public Sub Formular_DontShowIDEInformation(ByVal Formular As Form)
        Dim NewSize As System.Drawing.Size

        If AlleFormularControls_Hash.ContainsKey("lblid") Then
            Dim tmpLabel As System.Windows.Forms.Label = CType(AlleFormularControls_Hash("lblid"), Windows.Forms.Label)
            NewSize = New System.Drawing.Size(0, 0)
            tmpLabel.Size = NewSize
        End If

        If AlleFormularControls_Hash.ContainsKey("lblzieltabelle") Then
            Dim tmpLabel As System.Windows.Forms.Label = CType(AlleFormularControls_Hash("lblzieltabelle"), Windows.Forms.Label)
            NewSize = New System.Drawing.Size(0, 0)
            tmpLabel.Size = NewSize
        End If

        If AlleFormularControls_Hash.ContainsKey("lblfeldtyp") Then
            Dim tmpLabel As System.Windows.Forms.Label = CType(AlleFormularControls_Hash("lblfeldtyp"), Windows.Forms.Label)
            NewSize = New System.Drawing.Size(0, 0)
            tmpLabel.Size = NewSize
        End If

        If AlleFormularControls_Hash.ContainsKey("lblfeldbeschreibung") Then
            Dim tmpLabel As System.Windows.Forms.Label = CType(AlleFormularControls_Hash("lblfeldbeschreibung"), Windows.Forms.Label)
            NewSize = New System.Drawing.Size(0, 0)
            tmpLabel.Size = NewSize
        End If

        If AlleFormularControls_Hash.ContainsKey("lblpossiblevalues") Then
            Dim tmpLabel As System.Windows.Forms.Label = CType(AlleFormularControls_Hash("lblpossiblevalues"), Windows.Forms.Label)
            NewSize = New Size(0, 0)
            tmpLabel.Size = NewSize
        End If

        ' The form is repainted after all resizes; only then is the possible-values text cleared,
        ' while the other hidden labels keep their text.
        Formular.Refresh()

        If AlleFormularControls_Hash.ContainsKey("lblpossiblevalues") Then CType(AlleFormularControls_Hash("lblpossiblevalues"), System.Windows.Forms.Label).Text = ""

    End Sub

    ''' <summary>
    ''' Shows the default value (Vorgabe) of the field whose ID is in lblid, together with a close
    ''' button and, where allowed, an apply button. It reads Gesperrt and the default plus its
    ''' description from Feldzuweisungen. Then it places txtvorgabe, cmdvorgabeclose and
    ''' cmdvorgabeuebernehmen according to which control family the form uses.
    ''' </summary>
    Public Sub Formular_VorgabeClick(ByVal Formular As System.Windows.Forms.Form)
        Dim sql As String
        Dim FeldID As Long
        ' lblid must be cached here, since it is cast without a check. TryParse leaves FeldID at 0
        ' when the label is empty or not a number, and both queries then run with ID=0.
        Long.TryParse(CType(AlleFormularControls_Hash("lblid"), System.Windows.Forms.Label).Text, FeldID)
        sql = "Select Gesperrt from Feldzuweisungen where Feldzuweisungen.ID="
        sql = sql & FeldID.ToString
        Dim Gesperrt As String = FBGetOneStringValue(sql, "FALSE", Nothing)

        Dim Gesperrt_Boolean As Boolean
        ' Only the text TRUE, compared after trimming and ignoring case, counts as locked. Any
        ' other result, including the fallback "FALSE" passed to the query helper, counts as
        ' unlocked.
        If Gesperrt.Trim.ToUpper = "TRUE" Then
            Gesperrt_Boolean = True
        Else
            Gesperrt_Boolean = False
        End If

        ' In Firebird, || gives NULL when any part is NULL. A missing vorgabebez is read as an
        ' empty description, so only an empty or NULL Vorgabe is read like a missing default.
        sql = "SELECT (feldzuweisungen.Vorgabe||ASCII_CHAR(13)||ASCII_CHAR(10)||COALESCE(feldzuweisungen.vorgabebez, '')) as VorgabeBezeichnung from Feldzuweisungen where ID="
        sql = sql & FeldID.ToString
        Dim Vorgabe4Feld As String = FBGetOneStringValue(sql, "", Nothing)
        ' A lone vbCrLf is what the concatenation yields for an empty Vorgabe, so it is treated
        ' like a missing default. Example: Vorgabe 'ABC' with a NULL description gives "ABC" &
        ' vbCrLf, which is shown as is. The replacement text set here is tested again at the
        ' apply-button step below.
        If Vorgabe4Feld = "" Or Vorgabe4Feld = vbCrLf Then
            Vorgabe4Feld = "keine Vorgabe vorhanden!"
        End If

        ' txtvorgabe may be a standard TextBox or an EntrySet EditBox; the exact type name selects
        ' the branch, and each branch uses a matching close button type.
        If AlleFormularControls_Hash.ContainsKey("txtvorgabe") Then
            If CType(AlleFormularControls_Hash("txtvorgabe"), Object).GetType.ToString = "System.Windows.Forms.TextBox" Then
                Dim tmptextbox As System.Windows.Forms.TextBox
                tmptextbox = CType(AlleFormularControls_Hash("txtvorgabe"), Windows.Forms.TextBox)

                ' If the panel is already open, it is hidden together with its close button before
                ' being refilled and shown again. A repeated click therefore repositions it and
                ' raises it to the front.
                If tmptextbox.Visible Then
                    tmptextbox.Visible = False

                    Dim tmpButton As System.Windows.Forms.Button
                    If AlleFormularControls_Hash.ContainsKey("cmdvorgabeclose") Then
                        tmpButton = CType(AlleFormularControls_Hash("cmdvorgabeclose"), Windows.Forms.Button)
                        tmpButton.Visible = False
                    End If
                End If

                ' The standard box takes the full text, aligns left with txtfeldzuweisung (which
                ' must be cached) and is 300 pixels narrower than the form. For example, a form
                ' 1000 wide gives a box 700 wide.
                tmptextbox.Text = Vorgabe4Feld
                tmptextbox.Width = Formular.Width - 300
                tmptextbox.Left = CType(AlleFormularControls_Hash("txtfeldzuweisung"), Windows.Forms.TextBox).Left
                tmptextbox.Visible = True
                tmptextbox.BringToFront()
            Else
                Dim tmptextbox As PureComponents.EntrySet.Controls.EditBox
                tmptextbox = CType(AlleFormularControls_Hash("txtvorgabe"), PureComponents.EntrySet.Controls.EditBox)

                If tmptextbox.Visible Then
                    tmptextbox.Visible = False

                    Dim tmpButton As PureComponents.EntrySet.Controls.Button
                    If AlleFormularControls_Hash.ContainsKey("cmdvorgabeclose") Then
                        tmpButton = CType(AlleFormularControls_Hash("cmdvorgabeclose"), PureComponents.EntrySet.Controls.Button)
                        tmpButton.Visible = False
                    End If
                End If

                CType(AlleFormularControls_Hash("txtvorgabe"), PureComponents.EntrySet.Controls.EditBox).Text = Vorgabe4Feld
                ' The EditBox is placed 100 pixels right of the grid's left edge, with its bottom
                ' on the grid's bottom: Y = grid top + grid height − box height, for example 50 +
                ' 400 − 80 = 370. dgvfelder must be cached. The width is the form width minus 200.
                tmptextbox.Location = New Point(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Location.X + 100, CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Location.Y + CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Height - CType(AlleFormularControls_Hash("txtvorgabe"), PureComponents.EntrySet.Controls.EditBox).Height)
                CType(AlleFormularControls_Hash("txtvorgabe"), PureComponents.EntrySet.Controls.EditBox).Width = Formular.Width - 200
                CType(AlleFormularControls_Hash("txtvorgabe"), PureComponents.EntrySet.Controls.EditBox).Visible = True
                CType(AlleFormularControls_Hash("txtvorgabe"), PureComponents.EntrySet.Controls.EditBox).BringToFront()
            End If

        End If

        ' The close button's position depends on its own type. In the standard branch its right
        ' edge touches txtfeldzuweisung's left edge (X = left − width, for example 120 − 24 = 96),
        ' and its top matches the default box, which is cast as a TextBox.
        If AlleFormularControls_Hash.ContainsKey("cmdvorgabeclose") Then
            If CType(AlleFormularControls_Hash("cmdvorgabeclose"), Object).GetType.ToString = "System.Windows.Forms.Button" Then
                Dim tmpButton As Windows.Forms.Button
                tmpButton = CType(AlleFormularControls_Hash("cmdvorgabeclose"), Windows.Forms.Button)
                tmpButton.Left = CType(AlleFormularControls_Hash("txtfeldzuweisung"), Windows.Forms.TextBox).Location.X - CType(AlleFormularControls_Hash("cmdvorgabeclose"), Windows.Forms.Button).Width
                CType(AlleFormularControls_Hash("cmdvorgabeclose"), Windows.Forms.Button).Top = CType(AlleFormularControls_Hash("txtvorgabe"), Windows.Forms.TextBox).Top
                CType(AlleFormularControls_Hash("cmdvorgabeclose"), Windows.Forms.Button).Visible = True
                CType(AlleFormularControls_Hash("cmdvorgabeclose"), Windows.Forms.Button).BringToFront()
            Else
                Dim tmpButton As PureComponents.EntrySet.Controls.Button
                tmpButton = CType(AlleFormularControls_Hash("cmdvorgabeclose"), PureComponents.EntrySet.Controls.Button)
                ' In the EntrySet branch, the close button's right edge touches the EditBox's left
                ' edge instead, again with matching tops.
                tmpButton.Left = CType(AlleFormularControls_Hash("txtvorgabe"), PureComponents.EntrySet.Controls.EditBox).Location.X - CType(AlleFormularControls_Hash("cmdvorgabeclose"), PureComponents.EntrySet.Controls.Button).Width
                CType(AlleFormularControls_Hash("cmdvorgabeclose"), PureComponents.EntrySet.Controls.Button).Top = CType(AlleFormularControls_Hash("txtvorgabe"), PureComponents.EntrySet.Controls.EditBox).Top
                CType(AlleFormularControls_Hash("cmdvorgabeclose"), PureComponents.EntrySet.Controls.Button).Visible = True
                CType(AlleFormularControls_Hash("cmdvorgabeclose"), PureComponents.EntrySet.Controls.Button).BringToFront()
            End If

        End If

        ' The apply button is shown only when a real default exists, the text contains no
        ' MAGICBUTTON in any casing, and the field is not locked. It goes 20 pixels below the
        ' close button, at the same left edge. Its cast follows txtvorgabe's type, and
        ' cmdvorgabeclose and cmdvorgabeuebernehmen must be cached. When the condition fails, this
        ' routine does not hide the button itself.
        If Not Vorgabe4Feld.ToUpper.Contains("MAGICBUTTON") And Not Vorgabe4Feld.Contains("keine Vorgabe vorhanden!") And Not Gesperrt_Boolean Then
            If CType(AlleFormularControls_Hash("txtvorgabe"), Object).GetType.ToString = "System.Windows.Forms.TextBox" Then
                CType(AlleFormularControls_Hash("cmdvorgabeuebernehmen"), Windows.Forms.Button).Top = CType(AlleFormularControls_Hash("cmdvorgabeclose"), Windows.Forms.Button).Top + CType(AlleFormularControls_Hash("cmdvorgabeclose"), Windows.Forms.Button).Height + 20
                CType(AlleFormularControls_Hash("cmdvorgabeuebernehmen"), Windows.Forms.Button).Left = CType(AlleFormularControls_Hash("cmdvorgabeclose"), Windows.Forms.Button).Left
                CType(AlleFormularControls_Hash("cmdvorgabeuebernehmen"), Windows.Forms.Button).Visible = True
            Else
                CType(AlleFormularControls_Hash("cmdvorgabeuebernehmen"), PureComponents.EntrySet.Controls.Button).Top = CType(AlleFormularControls_Hash("cmdvorgabeclose"), PureComponents.EntrySet.Controls.Button).Top + CType(AlleFormularControls_Hash("cmdvorgabeclose"), PureComponents.EntrySet.Controls.Button).Height + 20
                CType(AlleFormularControls_Hash("cmdvorgabeuebernehmen"), PureComponents.EntrySet.Controls.Button).Left = CType(AlleFormularControls_Hash("cmdvorgabeclose"), PureComponents.EntrySet.Controls.Button).Left
                CType(AlleFormularControls_Hash("cmdvorgabeuebernehmen"), PureComponents.EntrySet.Controls.Button).Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the plain Vorgabe of the field in lblid into txtfeldzuweisung. It queries the
    ''' database again instead of reading txtvorgabe, because the panel text also carries the
    ''' description after a CR/LF. When the query gives an empty string, the assignment text stays
    ''' unchanged.
    ''' </summary>
    Public Sub Formular_CMDVorgabeUebernehmen_click(ByVal sender As Object, ByVal e As EventArgs)
        Dim sql As String
        Dim FeldID As Long
        Long.TryParse(CType(AlleFormularControls_Hash("lblid"), System.Windows.Forms.Label).Text, FeldID)
        sql = "SELECT (feldzuweisungen.Vorgabe) as VorgabeBezeichnung from Feldzuweisungen where ID="
        sql = sql & FeldID.ToString
        Dim Vorgabe4Feld As String = FBGetOneStringValue(sql, "", Nothing)
        If Vorgabe4Feld = "" Then
            Exit Sub
        End If
        CType(AlleFormularControls_Hash("txtfeldzuweisung"), System.Windows.Forms.TextBox).Text = Vorgabe4Feld
    End Sub

    ''' <summary>
    ''' Hides the default box, close button and apply button. The control family is chosen from
    ''' txtvorgabe's type, which must be cached, and is then applied to all three. Each hide has its
    ''' own Try, so a missing or differently typed control does not stop the others from being
    ''' hidden.
    ''' </summary>
    Public Sub Formular_cmdVorgabeClose_Click(ByVal sender As Object, ByVal e As EventArgs)
        If CType(AlleFormularControls_Hash("txtvorgabe"), Object).GetType.ToString = "System.Windows.Forms.TextBox" Then
            Try
                CType(AlleFormularControls_Hash("txtvorgabe"), Windows.Forms.TextBox).Visible = False
            Catch ex As Exception

            End Try
            Try
                CType(AlleFormularControls_Hash("cmdvorgabeclose"), Windows.Forms.Button).Visible = False
            Catch ex As Exception

            End Try
            Try
                CType(AlleFormularControls_Hash("cmdvorgabeuebernehmen"), Windows.Forms.Button).Visible = False
            Catch ex As Exception

            End Try
        Else
            Try
                CType(AlleFormularControls_Hash("txtvorgabe"), PureComponents.EntrySet.Controls.EditBox).Visible = False
            Catch ex As Exception

            End Try
            Try
                CType(AlleFormularControls_Hash("cmdvorgabeclose"), PureComponents.EntrySet.Controls.Button).Visible = False
            Catch ex As Exception

            End Try
            Try
                CType(AlleFormularControls_Hash("cmdvorgabeuebernehmen"), PureComponents.EntrySet.Controls.Button).Visible = False
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Configures dgvfelder as a read-only, row-selecting, sortable grid with alternating
    ''' light-yellow rows and a header and status text. It then replaces all its columns with one
    ''' column per name in Spalten. It returns a map from each column name to its zero-based index,
    ''' which Formular_DGVShowFirstRow uses to reach cells. It returns Nothing when no dgvfelder is
    ''' cached.
    ''' </summary>
    Public Function Formular_DGVFuellen(Optional ByVal Spalten As List(Of String) = Nothing) As Hashtable
        Dim HashSpaltenindex As New Hashtable
        HashSpaltenindex.Clear()

        If AlleFormularControls_Hash.ContainsKey("dgvfelder") = False Then Return Nothing

        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).ShowFilterRow = False
        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).ShowFxRow = False
        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).ShowGridHeader = False
        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).AllowBanding = False
        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).ShowListNavigator = False
        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).ShowTotalRow = False

        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).ShowAlternateRows = True
        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).AllowEditing = False
        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).ShowInsertRow = False
        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).ShowSelectedCellBorder = False
        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).SelectionMode = PureComponents.EntrySet.Lists.LightGridSelectionMode.RowSelect
        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Style.ListStyle.TrackingMode = PureComponents.EntrySet.Lists.LightGridTrackingMode.CellTracking
        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).AllowColumnWidthChange = True
        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).AllowSorting = True
        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).AllowRowHeightChange = True
        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).AllowFixedColumnChange = False
        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).ShowStatusRow = True
        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).StatusRowMode = PureComponents.EntrySet.Lists.LightGridStatusRowMode.Manual
        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).ShowGridHeader = True
        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).HeaderText = "Feldzuweisung"
        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).StatusRowText = "Feldzuweisung"
        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Style.ListStyle.AlternatingRowBackColor = Color.LightYellow
        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Columns.Clear()

        ' The default list has 17 columns, and their order sets their indexes: FELDNAME 0, FELDTYP
        ' 1, FELDZUWEISUNG 5, VORGABE 6, ID 13, GESPERRT 14, POSSIBLEVALUES 16. A caller's own
        ' list is used exactly as given. Formular_DGVShowFirstRow looks up FELDNAME, ID,
        ' ZIELTABELLE, FELDBESCHREIBUNG, FELDTYP, POSSIBLEVALUES, FELDZUWEISUNG, VORGABE,
        ' FELDNOUPDATE, HTML, HTML_SCHRIFTART, INAKTIV and GESPERRT by name.
        If IsNothing(Spalten) Then
            Spalten = New List(Of String)
            Spalten.Clear()
            Spalten.Add("FELDNAME")
            Spalten.Add("FELDTYP")
            Spalten.Add("FELDBESCHREIBUNG")
            Spalten.Add("ZIELTABELLE")
            Spalten.Add("FELDLAENGE")
            Spalten.Add("FELDZUWEISUNG")
            Spalten.Add("VORGABE")
            Spalten.Add("FELDNOUPDATE")
            Spalten.Add("HTML")
            Spalten.Add("HTML_SCHRIFTART")
            Spalten.Add("PFLICHT")
            Spalten.Add("INAKTIV")
            Spalten.Add("CHANGETIME")
            Spalten.Add("ID")
            Spalten.Add("GESPERRT")
            Spalten.Add("USEDIDENTIFIERS")
            Spalten.Add("POSSIBLEVALUES")
        End If

        Dim HashIndex As Integer = 0
        ' Each column is built by DefineDGVFelderCol. Its index is its position in Spalten, so
        ' grid columns and map entries stay in step. A duplicate name makes HashSpaltenindex.Add
        ' throw after that column has already been added to the grid.
        For Each Spalte As String In Spalten
            CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Columns.Add(DefineDGVFelderCol(Spalte))
            HashSpaltenindex.Add(Spalte, HashIndex)
            HashIndex += 1
        Next

        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).FixedColumns = 0

        Return HashSpaltenindex
    End Function

    ''' <summary>
    ''' Selects the first drawn row of dgvfelder and copies its cells into the detail labels, text
    ''' boxes and check boxes, finding each cell through the map from Formular_DGVFuellen. It
    ''' returns False only when there is no grid or no rows. It returns True otherwise, even if a
    ''' copy step threw, because the Try swallows the error and skips every later assignment.
    ''' </summary>
    Public Function Formular_DGVShowFirstRow(ByVal HashSpaltenindex As Hashtable) As Boolean
        If AlleFormularControls_Hash.ContainsKey("dgvfelder") = False Then Return False

        CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Refresh()
        If CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Rows.Count = 0 Then Return False

        Try
            ' DrawedRows(0).Index maps the first drawn row back to its index in Rows; every cell
            ' read below uses that same row.
            CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Rows(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).DrawedRows(0).Index).Selected = True
            If AlleFormularControls_Hash.ContainsKey("lblfeldname") Then CType(AlleFormularControls_Hash("lblfeldname"), System.Windows.Forms.Label).Text = StringNOTDBNull(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Rows(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).DrawedRows(0).Index).Cells(HashSpaltenindex("FELDNAME")).Text, "")
            If AlleFormularControls_Hash.ContainsKey("lblid") Then CType(AlleFormularControls_Hash("lblid"), System.Windows.Forms.Label).Text = StringNOTDBNull(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Rows(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).DrawedRows(0).Index).Cells(HashSpaltenindex("ID")).Text, "")
            If AlleFormularControls_Hash.ContainsKey("lblzieltabelle") Then CType(AlleFormularControls_Hash("lblzieltabelle"), System.Windows.Forms.Label).Text = StringNOTDBNull(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Rows(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).DrawedRows(0).Index).Cells(HashSpaltenindex("ZIELTABELLE")).Text, "")
            If AlleFormularControls_Hash.ContainsKey("lblfeldbeschreibung") Then CType(AlleFormularControls_Hash("lblfeldbeschreibung"), System.Windows.Forms.Label).Text = StringNOTDBNull(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Rows(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).DrawedRows(0).Index).Cells(HashSpaltenindex("FELDBESCHREIBUNG")).Text, "")
            If AlleFormularControls_Hash.ContainsKey("lblfeldtyp") Then CType(AlleFormularControls_Hash("lblfeldtyp"), System.Windows.Forms.Label).Text = StringNOTDBNull(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Rows(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).DrawedRows(0).Index).Cells(HashSpaltenindex("FELDTYP")).Text, "")
            If AlleFormularControls_Hash.ContainsKey("lblpossiblevalues") Then CType(AlleFormularControls_Hash("lblpossiblevalues"), System.Windows.Forms.Label).Text = StringNOTDBNull(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Rows(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).DrawedRows(0).Index).Cells(HashSpaltenindex("POSSIBLEVALUES")).Text, "")

            ' Besides taking the FELDZUWEISUNG text, the assignment box is set to accept drops
            ' each time a first row is shown.
            If AlleFormularControls_Hash.ContainsKey("txtfeldzuweisung") Then CType(AlleFormularControls_Hash("txtfeldzuweisung"), System.Windows.Forms.TextBox).Text = StringNOTDBNull(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Rows(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).DrawedRows(0).Index).Cells(HashSpaltenindex("FELDZUWEISUNG")).Text, "")
            If AlleFormularControls_Hash.ContainsKey("txtfeldzuweisung") Then CType(AlleFormularControls_Hash("txtfeldzuweisung"), System.Windows.Forms.TextBox).AllowDrop = True
            ' txtvorgabe is filled with the bare VORGABE cell, without a description. Its type
            ' decides the cast, as elsewhere.
            If AlleFormularControls_Hash.ContainsKey("txtvorgabe") Then
                If CType(AlleFormularControls_Hash("txtvorgabe"), Object).GetType.ToString = "System.Windows.Forms.TextBox" Then
                    CType(AlleFormularControls_Hash("txtvorgabe"), System.Windows.Forms.TextBox).Text = StringNOTDBNull(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Rows(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).DrawedRows(0).Index).Cells(HashSpaltenindex("VORGABE")).Text, "")
                Else
                    CType(AlleFormularControls_Hash("txtvorgabe"), PureComponents.EntrySet.Controls.EditBox).Text = StringNOTDBNull(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Rows(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).DrawedRows(0).Index).Cells(HashSpaltenindex("VORGABE")).Text, "")
                End If
            End If
            ' Each check box state is parsed from cell text by BooleanNotDBnull with False as the
            ' fallback. The boxes are cast as EntrySet check boxes.
            If AlleFormularControls_Hash.ContainsKey("chkfeldnoupdate") Then CType(AlleFormularControls_Hash("chkfeldnoupdate"), PureComponents.EntrySet.Controls.CheckBox).Checked = BooleanNotDBnull(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Rows(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).DrawedRows(0).Index).Cells(HashSpaltenindex("FELDNOUPDATE")).Text, False)
            If AlleFormularControls_Hash.ContainsKey("chkhtml") Then CType(AlleFormularControls_Hash("chkhtml"), PureComponents.EntrySet.Controls.CheckBox).Checked = BooleanNotDBnull(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Rows(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).DrawedRows(0).Index).Cells(HashSpaltenindex("HTML")).Text, False)
            If AlleFormularControls_Hash.ContainsKey("chkhtml_schriftart") Then CType(AlleFormularControls_Hash("chkhtml_schriftart"), PureComponents.EntrySet.Controls.CheckBox).Checked = BooleanNotDBnull(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Rows(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).DrawedRows(0).Index).Cells(HashSpaltenindex("HTML_SCHRIFTART")).Text, False)
            If AlleFormularControls_Hash.ContainsKey("chkinaktiv") Then CType(AlleFormularControls_Hash("chkinaktiv"), PureComponents.EntrySet.Controls.CheckBox).Checked = BooleanNotDBnull(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Rows(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).DrawedRows(0).Index).Cells(HashSpaltenindex("INAKTIV")).Text, False)

            If AlleFormularControls_Hash.ContainsKey("chkgesperrt") Then CType(AlleFormularControls_Hash("chkgesperrt"), PureComponents.EntrySet.Controls.CheckBox).Checked = BooleanNotDBnull(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Rows(CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).DrawedRows(0).Index).Cells(HashSpaltenindex("GESPERRT")).Text, False)


        Catch ex As Exception
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Applies the lock flag in chkgesperrt to the editing controls. When the field is locked, the
    ''' no-update, HTML and HTML-font boxes, cmdll_fx and txtfeldzuweisung are disabled. When it is
    ''' unlocked, they are enabled. The routine does nothing when chkgesperrt is not cached.
    ''' </summary>
    Public Sub Formular_CheckGesperrt()
        If AlleFormularControls_Hash.ContainsKey("chkgesperrt") = False Then
            Exit Sub
        End If

        If AlleFormularControls_Hash.ContainsKey("chkinaktiv") Then
            ' The mandatory flag wins over the lock: a mandatory field always gets an unchecked,
            ' disabled inactive box. Otherwise the box is enabled only when the field is not
            ' locked.
            If Feldzuweisung_Ist_Pflichtfeld Then
                CType(AlleFormularControls_Hash("chkinaktiv"), PureComponents.EntrySet.Controls.CheckBox).Enabled = False
                CType(AlleFormularControls_Hash("chkinaktiv"), PureComponents.EntrySet.Controls.CheckBox).Checked = False
            Else
                CType(AlleFormularControls_Hash("chkinaktiv"), PureComponents.EntrySet.Controls.CheckBox).Enabled = Not CType(AlleFormularControls_Hash("chkgesperrt"), PureComponents.EntrySet.Controls.CheckBox).Checked
            End If
        End If
        If AlleFormularControls_Hash.ContainsKey("chkfeldnoupdate") Then CType(AlleFormularControls_Hash("chkfeldnoupdate"), PureComponents.EntrySet.Controls.CheckBox).Enabled = Not CType(AlleFormularControls_Hash("chkgesperrt"), PureComponents.EntrySet.Controls.CheckBox).Checked
        If AlleFormularControls_Hash.ContainsKey("chkhtml") Then CType(AlleFormularControls_Hash("chkhtml"), PureComponents.EntrySet.Controls.CheckBox).Enabled = Not CType(AlleFormularControls_Hash("chkgesperrt"), PureComponents.EntrySet.Controls.CheckBox).Checked
        If AlleFormularControls_Hash.ContainsKey("chkhtml_schriftart") Then CType(AlleFormularControls_Hash("chkhtml_schriftart"), PureComponents.EntrySet.Controls.CheckBox).Enabled = Not CType(AlleFormularControls_Hash("chkgesperrt"), PureComponents.EntrySet.Controls.CheckBox).Checked
        ' The lock box is visible only when it is checked, so unlocked fields show no lock
        ' indicator at all.
        CType(AlleFormularControls_Hash("chkgesperrt"), PureComponents.EntrySet.Controls.CheckBox).Visible = CType(AlleFormularControls_Hash("chkgesperrt"), PureComponents.EntrySet.Controls.CheckBox).Checked
        If AlleFormularControls_Hash.ContainsKey("cmdll_fx") Then
            ' cmdll_fx may be either button family; the type name picks the cast.
            If CType(AlleFormularControls_Hash("cmdll_fx"), Object).GetType.ToString = "System.Windows.Forms.Button" Then
                CType(AlleFormularControls_Hash("cmdll_fx"), System.Windows.Forms.Button).Enabled = Not CType(AlleFormularControls_Hash("chkgesperrt"), PureComponents.EntrySet.Controls.CheckBox).Checked
            Else
                CType(AlleFormularControls_Hash("cmdll_fx"), PureComponents.EntrySet.Controls.Button).Enabled = Not CType(AlleFormularControls_Hash("chkgesperrt"), PureComponents.EntrySet.Controls.CheckBox).Checked
            End If
        End If
        If AlleFormularControls_Hash.ContainsKey("txtfeldzuweisung") Then CType(AlleFormularControls_Hash("txtfeldzuweisung"), System.Windows.Forms.TextBox).Enabled = Not CType(AlleFormularControls_Hash("chkgesperrt"), PureComponents.EntrySet.Controls.CheckBox).Checked

        ' A locked field also has no-update and inactive cleared. The lock box itself is disabled,
        ' so it cannot be unchecked here, and it is raised so no other control covers it.
        If CType(AlleFormularControls_Hash("chkgesperrt"), PureComponents.EntrySet.Controls.CheckBox).Checked = True Then
            If AlleFormularControls_Hash.ContainsKey("chkfeldnoupdate") Then CType(AlleFormularControls_Hash("chkfeldnoupdate"), PureComponents.EntrySet.Controls.CheckBox).Checked = False
            CType(AlleFormularControls_Hash("chkgesperrt"), PureComponents.EntrySet.Controls.CheckBox).Enabled = False
            CType(AlleFormularControls_Hash("chkgesperrt"), PureComponents.EntrySet.Controls.CheckBox).BringToFront()
            If AlleFormularControls_Hash.ContainsKey("chkinaktiv") Then CType(AlleFormularControls_Hash("chkinaktiv"), PureComponents.EntrySet.Controls.CheckBox).Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Offers the HTML and HTML-font options only for fields whose type is STRING in any casing and
    ''' whose length is 0. For any other type or length, both boxes are hidden and unchecked, so a
    ''' hidden option never stays checked. Example: STRING with length 50 hides both. Each box has
    ''' its own Try and is skipped when not cached.
    ''' </summary>
    Public Sub Dont_Show_HTML_CHECKBOX(ByVal Feldtyp As String, ByVal Feldlänge As Integer)
        If Feldtyp.ToUpper = "STRING" And Feldlänge = 0 Then
            Try
                If AlleFormularControls_Hash.ContainsKey("chkhtml_schriftart") Then CType(AlleFormularControls_Hash("chkhtml_schriftart"), PureComponents.EntrySet.Controls.CheckBox).Visible = True
            Catch ex As Exception

            End Try
            Try
                If AlleFormularControls_Hash.ContainsKey("chkhtml") Then CType(AlleFormularControls_Hash("chkhtml"), PureComponents.EntrySet.Controls.CheckBox).Visible = True
            Catch ex As Exception

            End Try
        Else
            Try
                If AlleFormularControls_Hash.ContainsKey("chkhtml_schriftart") Then
                    CType(AlleFormularControls_Hash("chkhtml_schriftart"), PureComponents.EntrySet.Controls.CheckBox).Visible = False
                    CType(AlleFormularControls_Hash("chkhtml_schriftart"), PureComponents.EntrySet.Controls.CheckBox).Checked = False
                End If
            Catch ex As Exception

            End Try
            Try
                If AlleFormularControls_Hash.ContainsKey("chkhtml") Then
                    CType(AlleFormularControls_Hash("chkhtml"), PureComponents.EntrySet.Controls.CheckBox).Visible = False
                    CType(AlleFormularControls_Hash("chkhtml"), PureComponents.EntrySet.Controls.CheckBox).Checked = False
                End If
            Catch ex As Exception

            End Try
        End If

    End Sub
    ''' <summary>
    ''' Key handler for the assignment and edit boxes. Ctrl+A selects all text in txtfeldzuweisung
    ''' whatever the sender is, then stops. F2 opens FrmFeldlupe with the sender's text, writes the
    ''' edited text back on OK, then stops. F3 on txtfeldzuweisung shows the preview text. Escape
    ''' closes an open default panel.
    ''' </summary>
    Public Sub Formular_Lupe(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        ' In VB, = binds tighter than And, so this reads as e.Control And (e.KeyCode = Keys.A),
        ' combining the two Boolean values.
        If (e.Control And e.KeyCode = Keys.A) Then
            If AlleFormularControls_Hash.ContainsKey("txtfeldzuweisung") Then
                CType(AlleFormularControls_Hash("txtfeldzuweisung"), System.Windows.Forms.TextBox).SelectionStart = 0
                CType(AlleFormularControls_Hash("txtfeldzuweisung"), System.Windows.Forms.TextBox).SelectionLength = CType(AlleFormularControls_Hash("txtfeldzuweisung"), System.Windows.Forms.TextBox).Text.Length
            End If
            Exit Sub
        ElseIf e.KeyCode = Keys.F2 Then
            ' Only an EntrySet EditBox is recognised by type name; any other sender is cast as a
            ' standard TextBox.
            If sender.GetType.ToString = "PureComponents.EntrySet.Controls.EditBox" Then
                FrmFeldlupe.txtFeld.Text = CType(sender, PureComponents.EntrySet.Controls.EditBox).Text
            Else
                FrmFeldlupe.txtFeld.Text = CType(sender, System.Windows.Forms.TextBox).Text
            End If

            FrmFeldlupe.Text = "Feldzuweisung: Feldlupe (Dieses Fenster öffnet sich durch Drücken der F2 Taste)"
            Dim result As DialogResult = FrmFeldlupe.ShowDialog()
            If result = DialogResult.OK Then
                If sender.GetType.ToString = "PureComponents.EntrySet.Controls.EditBox" Then
                    CType(sender, PureComponents.EntrySet.Controls.EditBox).Text = FrmFeldlupe.txtFeld.Text
                Else
                    CType(sender, System.Windows.Forms.TextBox).Text = FrmFeldlupe.txtFeld.Text
                End If

            End If
            FrmFeldlupe.Dispose()
            Exit Sub
        ElseIf e.KeyCode = Keys.F3 Then
            'Feldzuweisung: Vorschau
            Dim FoundControl As Boolean = False
            Dim tmpControlName As String
            If sender.GetType.ToString = "PureComponents.EntrySet.Controls.EditBox" Then
                tmpControlName = CType(sender, PureComponents.EntrySet.Controls.EditBox).Name
            Else
                tmpControlName = CType(sender, System.Windows.Forms.TextBox).Name
            End If

            ' Preview applies only when the sender is the assignment box, with the name compared
            ' ignoring case; other senders end the handler here.
            If tmpControlName.ToUpper <> "TXTFELDZUWEISUNG" Then Exit Sub

            ' Searches Einstform's controls directly instead of the cache. The first control named
            ' LBLVORSCHAU decides the outcome: if it is visible, its text is loaded into
            ' FrmFeldlupe; if it is hidden, no dialog opens.
            For Each ctl As System.Windows.Forms.Control In AllControls(Einstform)
                If ctl.Name.ToUpper = "LBLVORSCHAU" Then
                    If ctl.Visible Then
                        FrmFeldlupe.txtFeld.Text = ctl.Text
                        FoundControl = True
                        Exit For
                    Else
                        FoundControl = False
                        Exit For
                    End If
                End If
            Next

            ' The preview dialog's result is not written back anywhere; the dialog is only shown.
            If FoundControl Then
                FrmFeldlupe.Text = "Vorschau: Feldlupe (Dieses Fenster öffnet sich durch Drücken der F3 Taste)"
                FrmFeldlupe.ShowDialog()
                FrmFeldlupe.Dispose()
            End If

        End If

        ' This Escape check is reached only for keys other than Ctrl+A and F2, because those
        ' branches exit early. PerformClick runs the close button's click handler just as a mouse
        ' click would, but only while the default box is visible. Both txtvorgabe and
        ' cmdvorgabeclose must be cached.
        If AlleFormularControls_Hash.ContainsKey("txtvorgabe") And AlleFormularControls_Hash.ContainsKey("cmdvorgabeclose") Then
            If CType(AlleFormularControls_Hash("txtvorgabe"), Object).GetType.ToString = "System.Windows.Forms.TextBox" Then
                If e.KeyCode = Keys.Escape And CType(AlleFormularControls_Hash("txtvorgabe"), Windows.Forms.TextBox).Visible Then CType(AlleFormularControls_Hash("cmdvorgabeclose"), Windows.Forms.Button).PerformClick()
            Else
                If e.KeyCode = Keys.Escape And CType(AlleFormularControls_Hash("txtvorgabe"), PureComponents.EntrySet.Controls.EditBox).Visible Then CType(AlleFormularControls_Hash("cmdvorgabeclose"), PureComponents.EntrySet.Controls.Button).PerformClick()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Enables or disables, all at once, the grid and the editing controls: check boxes, buttons,
    ''' preview label and assignment box. Each control has its own Try and is skipped when not
    ''' cached. cmdll_fx, cmdvorgabe and cmdvorgabeclose are cast straight to the EntrySet button
    ''' type, so a standard button with one of those names throws inside its Try and stays as it
    ''' was.
    ''' </summary>
    Public Sub Formular_Felddarstellung(ByVal WirdDargestellt As Boolean)
        Try
            If AlleFormularControls_Hash.ContainsKey("dgvfelder") Then
                CType(AlleFormularControls_Hash("dgvfelder"), PureComponents.EntrySet.Lists.LightGrid).Enabled = WirdDargestellt
            End If
        Catch ex As Exception

        End Try

        Try
            If AlleFormularControls_Hash.ContainsKey("chkfeldnoupdate") Then
                CType(AlleFormularControls_Hash("chkfeldnoupdate"), PureComponents.EntrySet.Controls.CheckBox).Enabled = WirdDargestellt
            End If
        Catch ex As Exception

        End Try

        Try
            If AlleFormularControls_Hash.ContainsKey("chkhtml") Then
                CType(AlleFormularControls_Hash("chkhtml"), PureComponents.EntrySet.Controls.CheckBox).Enabled = WirdDargestellt
            End If
        Catch ex As Exception

        End Try

        Try
            If AlleFormularControls_Hash.ContainsKey("chkhtml_schriftart") Then
                CType(AlleFormularControls_Hash("chkhtml_schriftart"), PureComponents.EntrySet.Controls.CheckBox).Enabled = WirdDargestellt
            End If
        Catch ex As Exception

        End Try

        Try
            If AlleFormularControls_Hash.ContainsKey("chkinaktiv") Then
                CType(AlleFormularControls_Hash("chkinaktiv"), PureComponents.EntrySet.Controls.CheckBox).Enabled = WirdDargestellt
            End If
        Catch ex As Exception

        End Try
        Try
            If AlleFormularControls_Hash.ContainsKey("cmdll_fx") Then
                CType(AlleFormularControls_Hash("cmdll_fx"), PureComponents.EntrySet.Controls.Button).Enabled = WirdDargestellt
            End If
        Catch ex As Exception

        End Try
        Try
            If AlleFormularControls_Hash.ContainsKey("cmdvorgabe") Then
                CType(AlleFormularControls_Hash("cmdvorgabe"), PureComponents.EntrySet.Controls.Button).Enabled = WirdDargestellt
            End If
        Catch ex As Exception

        End Try
        Try
            If AlleFormularControls_Hash.ContainsKey("cmdvorgabeclose") Then
                CType(AlleFormularControls_Hash("cmdvorgabeclose"), PureComponents.EntrySet.Controls.Button).Enabled = WirdDargestellt
            End If
        Catch ex As Exception

        End Try
        Try
            If AlleFormularControls_Hash.ContainsKey("lblvorschau") Then
                CType(AlleFormularControls_Hash("lblvorschau"), PureComponents.EntrySet.Controls.Label).Enabled = WirdDargestellt
            End If
        Catch ex As Exception

        End Try
        Try
            If AlleFormularControls_Hash.ContainsKey("txtfeldzuweisung") Then
                CType(AlleFormularControls_Hash("txtfeldzuweisung"), System.Windows.Forms.TextBox).Enabled = WirdDargestellt
            End If
        Catch ex As Exception

        End Try
        ' The refresh and check-all buttons are the only ones here whose family is chosen by type
        ' name.
        Try
            If AlleFormularControls_Hash.ContainsKey("cmdfeldlisteaktualisieren") Then
                If CType(AlleFormularControls_Hash("cmdfeldlisteaktualisieren"), Object).GetType.ToString = "System.Windows.Forms.Button" Then
                    CType(AlleFormularControls_Hash("cmdfeldlisteaktualisieren"), Windows.Forms.Button).Enabled = WirdDargestellt
                Else
                    CType(AlleFormularControls_Hash("cmdfeldlisteaktualisieren"), PureComponents.EntrySet.Controls.Button).Enabled = WirdDargestellt
                End If
            End If

        Catch ex As Exception

        End Try

        Try
            If AlleFormularControls_Hash.ContainsKey("cmdcheckallforerrors") Then
                If CType(AlleFormularControls_Hash("cmdcheckallforerrors"), Object).GetType.ToString = "System.Windows.Forms.Button" Then
                    CType(AlleFormularControls_Hash("cmdcheckallforerrors"), Windows.Forms.Button).Enabled = WirdDargestellt
                Else
                    CType(AlleFormularControls_Hash("cmdcheckallforerrors"), PureComponents.EntrySet.Controls.Button).Enabled = WirdDargestellt
                End If
            End If
        Catch ex As Exception

        End Try

        Try
            If AlleFormularControls_Hash.ContainsKey("cmdloaddefaultlayout") Then
                ' cmdloaddefaultlayout is cast as an EntrySet CommandButton, not a Button.
                CType(AlleFormularControls_Hash("cmdloaddefaultlayout"), PureComponents.EntrySet.Controls.CommandButton).Enabled = WirdDargestellt
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Opens LlDlgEditLine on the text of txtfeldzuweisung. The caption is "field name -
    ''' description", and the default field type comes from lblfeldtyp. Afterwards, the text held in
    ''' Feldinhalt is written back to the assignment box.
    ''' </summary>
    Public Sub Formular_LL_FX_Click(Formular As Form)
        Dim Feldinhalt As String = ""
        Dim caption As String = ""

        Dim hMainWnd As IntPtr = Formular.Handle

        ' Both options are set to 0 before the dialog opens, on every call.
        LL.Core.LlSetOption(LlOption.HelpAvailable, 0)
        LL.Core.LlSetOption(LlOption.SortVariables, 0)

        If AlleFormularControls_Hash.ContainsKey("txtfeldzuweisung") Then
            Feldinhalt = CType(AlleFormularControls_Hash("txtfeldzuweisung"), System.Windows.Forms.TextBox).Text
        End If

        If AlleFormularControls_Hash.ContainsKey("lblfeldname") Then
            caption = CType(AlleFormularControls_Hash("lblfeldname"), System.Windows.Forms.Label).Text
        End If
        Dim defaultFieldType As LlFieldType
        ' Without lblfeldtyp, defaultFieldType keeps the default value of its enum type.
        If AlleFormularControls_Hash.ContainsKey("lblfeldtyp") Then defaultFieldType = LL_GET_Feldtyp(CType(AlleFormularControls_Hash("lblfeldtyp"), System.Windows.Forms.Label).Text)

        ' lblfeldname must be cached here. Fields are defined only when the selected field name
        ' differs from the last one. Example: opening the editor for A defines fields; opening A
        ' again skips that step; switching to B defines them anew.
        If CType(AlleFormularControls_Hash("lblfeldname"), System.Windows.Forms.Label).Text <> Formular_FX_LetztesZielFeld Then
            ' Felder eingelesen?
            Formular_FX_LetztesZielFeld = CType(AlleFormularControls_Hash("lblfeldname"), System.Windows.Forms.Label).Text
            LL_Define_Fields(CType(AlleFormularControls_Hash("lblfeldname"), System.Windows.Forms.Label).Text, True)
        End If


        Dim AddVariables As Boolean
        ' Variables are offered in the dialog only when LL.Fields holds at least one entry after
        ' the definition step.
        If LL.Fields.Count > 0 Then
            AddVariables = True
        Else
            AddVariables = False
        End If

        ' lblfeldbeschreibung must be cached; its text is appended after a " - " separator.
        caption = caption & " - " & CType(AlleFormularControls_Hash("lblfeldbeschreibung"), System.Windows.Forms.Label).Text

        ' If the dialog call throws, the error is swallowed and txtfeldzuweisung keeps its old
        ' text.
        Try
            LL.Core.LlDlgEditLine(hMainWnd, Feldinhalt, defaultFieldType, caption, AddVariables)
            ' Each character with code 164 in the returned text becomes CR/LF before it is stored
            ' in the assignment box.
            CType(AlleFormularControls_Hash("txtfeldzuweisung"), System.Windows.Forms.TextBox).Text = Feldinhalt.Replace(Chr(164), vbCrLf)
        Catch ex As Exception

        End Try

    End Sub

End Module
