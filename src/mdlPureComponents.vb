Imports System.Windows.Forms
Imports PureComponents.EntrySet.Styling
Imports PureComponents.EntrySet.Lists
Imports PureComponents.EntrySet.Controls

Module mdlPureComponents
    ''' <summary>
    ''' Builds one UPDATE statement for the table named by BSource.DataMember and runs it through
    ''' FBExecuteSQLNonQuery. The SET list comes from every control whose name starts with combo,
    ''' txt, nud or chk, and the column is the control name without that prefix, so txtName sets
    ''' column Name. The function returns True whenever it gets to the end.
    ''' </summary>
    Public Function FBFormulardatenSavePure_Bindsource(FRM As Form, BSource As BindingSource) As Boolean
        Dim cmd As String = ""
        cmd = "Update " & BSource.DataMember & " SET "
        Dim tempstr As String = ""
        Dim intCheck As Integer = 0
        For Each ctl In AllControls(FRM)

            If Not IsNothing(ctl.DataBindings) Then
                ' Controls whose Tag text contains "indirekt" in any letter case are skipped, so
                ' their columns stay out of the SET list.
                If InStr(StringNotNothing(ctl.Tag, "").ToLower(), "indirekt") > 0 Then
                    'daten werden indirekt gefüllt
                Else
                    If ctl.Name.StartsWith("combo", StringComparison.CurrentCultureIgnoreCase) Then
                        ' The type is matched by its full name as a string. A PureComponents
                        ' ComboBox is read through its own class, and any other combo-named
                        ' control is cast to the WinForms ComboBox; a control of a third type
                        ' makes that cast throw and ends the save.
                        If ctl.GetType().ToString() = "PureComponents.EntrySet.Controls.ComboBox" Then
                            ' Single quotes are doubled so the text stays inside the SQL string
                            ' literal: O'Neil is written as 'O''Neil'.
                            tempstr = Replacestr(CType(ctl, PureComponents.EntrySet.Controls.ComboBox).Text, "'", "''")
                        Else
                            tempstr = Replacestr(CType(ctl, System.Windows.Forms.ComboBox).Text, "'", "''")
                        End If

                        ' Mid from position 6 drops the five-letter prefix, so comboStatus gives
                        ' column Status. Each assignment ends with a comma, and the last one is
                        ' cut off after the loop.
                        cmd = cmd & BSource.DataMember & "." & Mid(ctl.Name, 6) & " = '" & tempstr & "',"
                    ElseIf ctl.Name.StartsWith("txt", StringComparison.CurrentCultureIgnoreCase) Then
                        If ctl.GetType().ToString() = "PureComponents.EntrySet.Controls.EditBox" Then
                            tempstr = Replacestr(CType(ctl, PureComponents.EntrySet.Controls.EditBox).Text, "'", "''")
                        Else
                            tempstr = Replacestr(CType(ctl, System.Windows.Forms.TextBox).Text, "'", "''")
                        End If

                        ' Mid from position 4 drops the three-letter prefix, so txtOrt gives
                        ' column Ort.
                        cmd = cmd & BSource.DataMember & "." & Mid(ctl.Name, 4) & " = '" & tempstr & "',"
                    ElseIf ctl.Name.StartsWith("nud", StringComparison.CurrentCultureIgnoreCase) Then
                        If ctl.GetType().ToString() = "PureComponents.EntrySet.Controls.SpinEditBox" Then
                            tempstr = Replacestr(CType(ctl, PureComponents.EntrySet.Controls.SpinEditBox).Text, "'", "''")
                        Else
                            tempstr = Replacestr(CType(ctl, System.Windows.Forms.NumericUpDown).Text, "'", "''")
                        End If

                        ' The number is written as the control's display text inside quotes, not
                        ' as a numeric literal.
                        cmd = cmd & BSource.DataMember & "." & Mid(ctl.Name, 4) & " = '" & tempstr & "',"
                    ElseIf ctl.Name.StartsWith("chk", StringComparison.CurrentCultureIgnoreCase) AndAlso Not ctl.Name.StartsWith("chkListbox", StringComparison.CurrentCultureIgnoreCase) Then
                        If ctl.GetType().ToString() = "PureComponents.EntrySet.Controls.CheckBox" Then
                            If CType(ctl, PureComponents.EntrySet.Controls.CheckBox).Checked Then intCheck = 1 Else intCheck = 0
                        Else
                            If CType(ctl, System.Windows.Forms.CheckBox).Checked Then intCheck = 1 Else intCheck = 0
                        End If
                        ' Check boxes are written unquoted as 1 or 0.
                        cmd = cmd & BSource.DataMember & "." & Mid(ctl.Name, 4) & " = " & intCheck & ","
                    End If

                End If
            End If
        Next
        ' Drops the trailing comma of the last assignment. If no control matched, it removes the
        ' space after SET instead.
        cmd = Left(cmd, Len(cmd) - 1)
        ' Only the table bpparameter2 is filtered with BPParameter2_ID. Every other DataMember
        ' gets a WHERE on bpparameter.id with BPParameter_ID.
        If BSource.DataMember.ToLower() = "bpparameter2" Then
            cmd = cmd & " Where bpparameter2.id = " & BPParameter2_ID & ";"
        Else
            cmd = cmd & " Where bpparameter.id = " & BPParameter_ID & ";"
        End If

        FBExecuteSQLNonQuery(cmd, Nothing)


        Return True
    End Function

    ''' <summary>
    ''' Moves the LightGrid selection one row per mouse-wheel event and scrolls to follow it. It
    ''' returns the new row index, -5 when the selection is already on the first or last row, and 0
    ''' when fewer than two rows are drawn.
    ''' </summary>
    Public Function PureLightGridMouseScroll(e As MouseEventArgs, PureLightgrid As Control) As Integer
        Dim CurrentRowIndex As Integer = 0
        Dim RowsAmount As Integer = 0
        Dim NewRowIndex As Integer = 0
        ' Half the length of DrawedRows is taken as the visible row count. Assigning the Double
        ' quotient to an Integer rounds half to even, so 7 entries give 4 and 5 entries give 2.
        RowsAmount = CType(PureLightgrid, LightGrid).DrawedRows.Length / 2

        If RowsAmount < 2 Then Return 0

        ' If nothing is selected, reading index 0 fails and CurrentRowIndex stays 0, so the wheel
        ' acts as if the first row were selected.
        Try
            CurrentRowIndex = CType(PureLightgrid, LightGrid).Rows.SelectedIndicies(0)
        Catch ex As Exception

        End Try

        If e.Delta < 0 Then        'down
            If CurrentRowIndex = CType(PureLightgrid, LightGrid).Rows.Count - 1 Then
                Return -5
            End If

            NewRowIndex = CurrentRowIndex + 1

            ' Scrolls only while the new row lies more than RowsAmount rows before the end. With
            ' 100 rows and RowsAmount 10, moving to row 50 scrolls to row 40, while moving to row
            ' 95 selects without scrolling.
            If NewRowIndex < CType(PureLightgrid, LightGrid).Rows.Count - RowsAmount Then
                CType(PureLightgrid, LightGrid).ScrollToRow(NewRowIndex - RowsAmount)
            End If

        ElseIf e.Delta > 0 Then        'up
            If CurrentRowIndex = 0 Then
                Return -5
            End If

            NewRowIndex = CurrentRowIndex - 1

            ' Moving up scrolls only when the new row is above RowsAmount. With RowsAmount 10, row
            ' 50 scrolls to row 40, and rows 0 to 10 are selected without scrolling.
            If NewRowIndex > RowsAmount Then
                CType(PureLightgrid, LightGrid).ScrollToRow(NewRowIndex - RowsAmount)
            End If
        End If
        ' When Delta is 0, NewRowIndex is still 0, so the first row gets selected. Selecting
        ' Cells(1) needs the grid to have at least two columns.
        CType(PureLightgrid, LightGrid).Rows.Item(NewRowIndex).Cells(1).Selected = True
        CType(PureLightgrid, LightGrid).CurrentRow = CType(PureLightgrid, LightGrid).Rows.Item(NewRowIndex)
        Return NewRowIndex
    End Function

    Public Function LightGrid_SaveColumnLayoutOrder(LG As LightGrid) As String
        Dim x As Integer
        Dim help As String
        help = ""

        For x = 0 To LG.Columns.Count - 1
            help = help & "Text" & ":" & LG.Columns(x).Text & "@@@"
            help = help & "Width" & ":" & LG.Columns(x).Width.ToString() & "@@@"
            help = help & "BandVerticalIndex" & ":" & LG.Columns(x).BandVerticalIndex.ToString() & "@@@"
            help = help & "BandHorizontalIndex" & ":" & LG.Columns(x).BandHorizontalIndex.ToString() & "@@@"
            help = help & "Expanded" & ":" & LG.Columns(x).Expanded.ToString() & "@@@"
            help = help & "IsSorted" & ":" & LG.Columns(x).IsSorted.ToString() & "@@@"
            help = help & "LastSortState" & ":" & LG.Columns(x).LastSortState.ToString() & "@@@"
            help = help & "BandName" & ":" & LG.Columns(x).BandName.ToString() & "@@@"
            ' The last field ends with a newline instead of "@@@". Because the string ends with a
            ' newline, splitting it gives one extra empty line.
            help = help & "Visible" & ":" & LG.Columns(x).Visible.ToString() & vbNewLine
        Next

        Return help
    End Function

    ''' <summary>
    ''' Applies a string made by LightGrid_SaveColumnLayoutOrder. Each column takes the first line
    ''' whose Text field equals its header, ignoring case, and reads the remaining fields by
    ''' position. Columns without a matching line keep their current layout, and the result is
    ''' always "".
    ''' </summary>
    Public Function LightGrid_LoadColumnLayoutOrder(lg As LightGrid, Eingabestring As String) As String


        Dim lines() As String
        lines = Split(Eingabestring, vbNewLine)

        Dim help As String
        Dim helpCol() As String
        Dim line As String
        For spalte As Integer = 0 To lg.Columns.Count - 1
            If spalte > lg.Columns.Count - 1 Then Exit For
            For zeile As Integer = 0 To lines.Length - 1
                line = lines(zeile)
                Try
                    ' If reading a header fails, the whole method returns "" at once, and the
                    ' columns already processed keep their new layout.
                    help = lg.Columns(spalte).Text.ToUpper
                Catch ex As Exception
                    Return ""
                End Try

                ' The header must be followed directly by "@@@", so a column named Name does not
                ' match the line of a column named Name2.
                If line.ToUpper.StartsWith("TEXT" & ":" & help & "@@@") Then
                    helpCol = Split(line, "@@@")
                    Try
                        ' The value is everything after the first colon, so "Width:120" gives
                        ' "120". Width and BandVerticalIndex share one Try, so a bad width also
                        ' skips the vertical index.
                        help = Mid(helpCol(1), InStr(helpCol(1), ":") + 1)
                        lg.Columns(spalte).Width = CInt(help)
                        help = Mid(helpCol(2), InStr(helpCol(2), ":") + 1)
                        lg.Columns(spalte).BandVerticalIndex = CInt(help)
                    Catch ex As Exception

                    End Try

                    ' Each later group has its own Try, so a missing or unparsable field only
                    ' skips that group. A shorter line still applies the fields it has.
                    Try
                        help = Mid(helpCol(3), InStr(helpCol(3), ":") + 1)
                        Try
                            lg.Columns(spalte).BandHorizontalIndex = CInt(help)
                        Catch ex As Exception

                        End Try
                    Catch ex As Exception

                    End Try

                    Try
                        help = Mid(helpCol(4), InStr(helpCol(4), ":") + 1)
                        ' Any value other than TRUE, in any letter case, sets Expanded to False.
                        Select Case help.ToUpper
                            Case "TRUE"
                                lg.Columns(spalte).Expanded = True
                            Case Else
                                lg.Columns(spalte).Expanded = False
                        End Select
                    Catch ex As Exception

                    End Try

                    Try
                        help = Mid(helpCol(5), InStr(helpCol(5), ":") + 1)
                        Select Case help.ToUpper
                            Case "TRUE"
                                lg.Columns(spalte).IsSorted = True
                                ' The sort direction is read only for sorted columns. Any value
                                ' other than DESCENDING gives Ascending.
                                help = Mid(helpCol(6), InStr(helpCol(6), ":") + 1)
                                Select Case help.ToUpper
                                    Case "DESCENDING"
                                        lg.Columns(spalte).LastSortState = PureComponents.EntrySet.Lists.SortDirection.Descending

                                    Case Else
                                        lg.Columns(spalte).LastSortState = PureComponents.EntrySet.Lists.SortDirection.Ascending
                                End Select
                            Case Else
                                lg.Columns(spalte).IsSorted = False
                        End Select
                    Catch ex As Exception

                    End Try


                    Try
                        help = Mid(helpCol(7), InStr(helpCol(7), ":") + 1)
                        ' An empty band name keeps the current one. Visible shares this Try, so
                        ' when field 8 is missing the band is set but visibility stays unchanged.
                        If help <> "" Then
                            lg.Columns(spalte).BandName = help
                        End If
                        help = Mid(helpCol(8), InStr(helpCol(8), ":") + 1)
                        Select Case help.ToUpper
                            Case "TRUE"
                                lg.Columns(spalte).Visible = True
                            Case Else
                                lg.Columns(spalte).Visible = False
                        End Select
                    Catch ex As Exception

                    End Try


                    ' Only the first matching line is used for each column.
                    Exit For
                End If
            Next

        Next

        Return ""
    End Function

    ''' <summary>
    ''' Compares two columns row by row. The Vorgabe cell turns orange when its text differs from
    ''' the Feldzuweisung cell and transparent when it matches. With CaseSensitiv False, letter case
    ''' and surrounding spaces are ignored, so " abc" equals "ABC". An exception, such as a column
    ''' index out of range, silently stops at that row, and earlier rows keep their colour.
    ''' </summary>
    Public Sub LightGrid_Unterschiede_einfaerben(LG As LightGrid, Feldzuweisung_Spalte As Integer, Vorgabe_Spalte As Integer, Optional CaseSensitiv As Boolean = True)
        Try
            For i = 0 To LG.Rows.Count - 1
                LG.Rows(i).Cells(Vorgabe_Spalte).UseLocalStyle = True
                If CaseSensitiv Then
                    If LG.Rows(i).Cells(Feldzuweisung_Spalte).Text <> LG.Rows(i).Cells(Vorgabe_Spalte).Text Then
                        LG.Rows(i).Cells(Vorgabe_Spalte).Style.BackColor = Drawing.Color.Orange
                    Else
                        LG.Rows(i).Cells(Vorgabe_Spalte).Style.BackColor = Drawing.Color.Transparent
                    End If
                Else
                    If LG.Rows(i).Cells(Feldzuweisung_Spalte).Text.ToUpper.Trim <> LG.Rows(i).Cells(Vorgabe_Spalte).Text.ToUpper.Trim Then
                        LG.Rows(i).Cells(Vorgabe_Spalte).Style.BackColor = Drawing.Color.Orange
                    Else
                        LG.Rows(i).Cells(Vorgabe_Spalte).Style.BackColor = Drawing.Color.Transparent
                    End If
                End If

            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Colours the Feldname cell light grey when the GESPERRT cell reads True, ignoring case and
    ''' spaces, and transparent otherwise. Errors stop the loop silently.
    ''' </summary>
    Public Sub LightGrid_Gesperrt_einfaerben(LG As LightGrid, GESPERRT_Spalte As Integer, Feldname_Spalte As Integer)
        Try
            For i = 0 To LG.Rows.Count - 1

                LG.Rows(i).Cells(Feldname_Spalte).UseLocalStyle = True
                If LG.Rows(i).Cells(GESPERRT_Spalte).Text.ToUpper.Trim = "TRUE" Then
                    LG.Rows(i).Cells(Feldname_Spalte).Style.BackColor = Color.LightGray
                Else
                    LG.Rows(i).Cells(Feldname_Spalte).Style.BackColor = Color.Transparent
                End If

            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns every control on the form in depth-first order. Each control comes before its
    ''' children, and siblings follow the order of their Controls collection.
    ''' </summary>
    Public Function PureAllControls(frm As Form) As ArrayList
        Dim list As New ArrayList
        PureAddContainerControls(frm, list)
        Return list
    End Function

    ''' <summary>
    ''' Sammelt alle Steuerelemente unterhalb von Container, auch in Panels und Gruppen.
    ''' </summary>
    Public Sub PureAddContainerControls(Container As Control, list As ArrayList)
        For Each ctl As Control In Container.Controls
            list.Add(ctl)
            ' The recursion follows the whole nesting depth, so controls inside a panel within a
            ' group box are collected too.
            If ctl.HasChildren Then PureAddContainerControls(ctl, list)
        Next
    End Sub

    ''' <summary>
    ''' Gegenstück zu FB_Formularfelder_Laden für die PureComponents-Steuerelemente (und die
    ''' WinForms-Steuerelemente daneben): der Name ohne Präfix (txt, chk, Combo, nud, dtp) ist der
    ''' Parametername, ein Tag mit "indirekt" wird übersprungen, ein Kennwortfeld (PasswordChar)
    ''' wird entschlüsselt gelesen. Fehlende Parameter legt FBGetProgrammParameter an.
    ''' Steuerelemente = Nothing: alle Steuerelemente des Formulars.
    ''' </summary>
    Public Function Pure_Formularfelder_Laden(frm As Form, Optional Tabellenname As String = "APPPARAMETER", Optional FBCon As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing, Optional Steuerelemente As ArrayList = Nothing) As Boolean
        ' Each prefix counts only when the control is also of, or derives from, the matching
        ' WinForms type. A prefixed control of any other type is left untouched.
        If IsNothing(Steuerelemente) Then Steuerelemente = PureAllControls(frm)
        For Each ctl As Control In Steuerelemente
            If InStr(StringNotNothing(ctl.Tag, "").ToLower, "indirekt") > 0 Then Continue For
            If ctl.Name.StartsWith("txt", StringComparison.CurrentCultureIgnoreCase) AndAlso TypeOf ctl Is System.Windows.Forms.TextBox Then
                ' Password fields are read with type PASSWORD and all other text fields with
                ' STRING. Both pass "" as the fallback for DBNull.
                If Kennwortfeld(ctl) Then
                    ctl.Text = StringNOTDBNull(FBGetProgrammParameter(Mid(ctl.Name, 4), FBProgramParameterType.PASSWORD, Tabellenname, FBCon), "")
                Else
                    ctl.Text = StringNOTDBNull(FBGetProgrammParameter(Mid(ctl.Name, 4), FBProgramParameterType.STRING, Tabellenname, FBCon), "")
                End If
            ElseIf ctl.Name.StartsWith("chk", StringComparison.CurrentCultureIgnoreCase) AndAlso TypeOf ctl Is System.Windows.Forms.CheckBox Then
                ' No chkListbox exclusion is needed here, because a CheckedListBox is not a
                ' CheckBox and fails the TypeOf test.
                CType(ctl, System.Windows.Forms.CheckBox).Checked = BooleanNotDBnull(FBGetProgrammParameter(Mid(ctl.Name, 4), FBProgramParameterType.BOOLEAN, Tabellenname, FBCon), False)
            ElseIf ctl.Name.StartsWith("combo", StringComparison.CurrentCultureIgnoreCase) AndAlso TypeOf ctl Is System.Windows.Forms.ComboBox Then
                ctl.Text = StringNOTDBNull(FBGetProgrammParameter(Mid(ctl.Name, 6), FBProgramParameterType.STRING, Tabellenname, FBCon), "")
            ElseIf ctl.Name.StartsWith("nud", StringComparison.CurrentCultureIgnoreCase) AndAlso TypeOf ctl Is NumericUpDown Then
                Dim nud As NumericUpDown = CType(ctl, NumericUpDown)
                ' Werte außerhalb des Bereichs werden auf Minimum bzw. Maximum gesetzt.
                Dim Wert As Decimal = CDec(DoubleNOTDBNull(FBGetProgrammParameter(Mid(ctl.Name, 4), FBProgramParameterType.DOUBLE, Tabellenname, FBCon), 0))
                ' With Minimum 0 and Maximum 100, a stored 250 becomes 100 and a stored -3 becomes
                ' 0. The fallback 0 is clamped the same way.
                nud.Value = Math.Min(nud.Maximum, Math.Max(nud.Minimum, Wert))
            ElseIf ctl.Name.StartsWith("dtp", StringComparison.CurrentCultureIgnoreCase) AndAlso TypeOf ctl Is DateTimePicker Then
                Dim dtp As DateTimePicker = CType(ctl, DateTimePicker)
                Dim Datum As Date = DateNOTDBNull(FBGetProgrammParameter(Mid(ctl.Name, 4), FBProgramParameterType.DATE, Tabellenname, FBCon), #1/1/1900#)
                ' The stored date, or the fallback date if it is null, is clamped into the
                ' MinDate–MaxDate range the same way, because assigning an out-of-range Value
                ' would throw.
                dtp.Value = If(Datum < dtp.MinDate, dtp.MinDate, If(Datum > dtp.MaxDate, dtp.MaxDate, Datum))
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Gegenstück zu FB_Formularfelder_Schreiben: schreibt die Felder mit den Regeln von
    ''' Pure_Formularfelder_Laden zurück (fehlende Parameter werden angelegt). Kennwortfelder werden
    ''' mit FBPROTECTIONKEY verschlüsselt gespeichert, Kontrollkästchen als 1/0.
    ''' </summary>
    Public Function Pure_Formularfelder_Schreiben(frm As Form, Optional Tabellenname As String = "APPPARAMETER", Optional FBCon As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing, Optional Steuerelemente As ArrayList = Nothing) As Boolean
        ' Uses the same prefix, Tag and type rules as Pure_Formularfelder_Laden, so values written
        ' here are read back into the same controls.
        If IsNothing(Steuerelemente) Then Steuerelemente = PureAllControls(frm)
        For Each ctl As Control In Steuerelemente
            If InStr(StringNotNothing(ctl.Tag, "").ToLower, "indirekt") > 0 Then Continue For
            If ctl.Name.StartsWith("txt", StringComparison.CurrentCultureIgnoreCase) AndAlso TypeOf ctl Is System.Windows.Forms.TextBox Then
                If Kennwortfeld(ctl) Then
                    FBSetProgrammParameter(Mid(ctl.Name, 4), FBProgramParameterType.PASSWORD, Text_Verschluesseln(FBPROTECTIONKEY, ctl.Text), Tabellenname, FBCon)
                Else
                    FBSetProgrammParameter(Mid(ctl.Name, 4), FBProgramParameterType.STRING, ctl.Text, Tabellenname, FBCon)
                End If
            ElseIf ctl.Name.StartsWith("chk", StringComparison.CurrentCultureIgnoreCase) AndAlso Not ctl.Name.StartsWith("chkListbox", StringComparison.CurrentCultureIgnoreCase) AndAlso TypeOf ctl Is System.Windows.Forms.CheckBox Then
                ' The check box is stored as a Short, 1 for checked and 0 otherwise.
                FBSetProgrammParameter(Mid(ctl.Name, 4), FBProgramParameterType.BOOLEAN, CShort(If(CType(ctl, System.Windows.Forms.CheckBox).Checked, 1, 0)), Tabellenname, FBCon)
            ElseIf ctl.Name.StartsWith("combo", StringComparison.CurrentCultureIgnoreCase) AndAlso TypeOf ctl Is System.Windows.Forms.ComboBox Then
                FBSetProgrammParameter(Mid(ctl.Name, 6), FBProgramParameterType.STRING, ctl.Text, Tabellenname, FBCon)
            ElseIf ctl.Name.StartsWith("nud", StringComparison.CurrentCultureIgnoreCase) AndAlso TypeOf ctl Is NumericUpDown Then
                ' The Decimal value is converted to Double for the DOUBLE parameter type.
                FBSetProgrammParameter(Mid(ctl.Name, 4), FBProgramParameterType.DOUBLE, CDbl(CType(ctl, NumericUpDown).Value), Tabellenname, FBCon)
            ElseIf ctl.Name.StartsWith("dtp", StringComparison.CurrentCultureIgnoreCase) AndAlso TypeOf ctl Is DateTimePicker Then
                FBSetProgrammParameter(Mid(ctl.Name, 4), FBProgramParameterType.DATE, CType(ctl, DateTimePicker).Value, Tabellenname, FBCon)
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' A text box counts as a password field if it has a PasswordChar other than the null character
    ''' or uses the system password character. Callers pass only controls that already passed a
    ''' TypeOf TextBox test, so the cast holds.
    ''' </summary>
    Private Function Kennwortfeld(ctl As Control) As Boolean
        Return CType(ctl, System.Windows.Forms.TextBox).PasswordChar <> vbNullChar OrElse CType(ctl, System.Windows.Forms.TextBox).UseSystemPasswordChar
    End Function

End Module
