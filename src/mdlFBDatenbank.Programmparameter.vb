' Reads and writes named program parameters, stored one row per name in a Firebird table, with a
' separate value column for each kind of value. FBGetProgrammParameter builds a SELECT against the
' column chosen by the requested type. It creates the row with a default when none exists and
' converts the result to the requested type. FBHashGetProgrammParameter keeps a per-name cache in
' front of it, and FB_Formularfelder_Laden calls it once for each control whose name prefix maps
' to a type. FBSetProgrammParameter writes a value back with one parameterized upsert, and
' FBGetFieldnames lists a table's column names from the system tables; all fall back to the module
' connection FB_Tabellen when none is passed.
Partial Module mdlFBDatenbank


    ''' <summary>
    ''' Liest einen Programmparameter aus der Firebird-Datenbanktabelle und gibt ihn zurück
    ''' </summary>
    Function FBGetProgrammParameter(ByVal Parametername As String, ByVal Datentyp As FBProgramParameterType, Optional ByVal Tablename As String = "APPPARAMETER", Optional fbcon As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Object

        Dim Inhalt As Object = Nothing
        Dim sz As Integer
        Dim cmd As FirebirdSql.Data.FirebirdClient.FbCommand

        ' A missing connection falls back to FB_Tabellen. The connection checks run before the
        ' name check, so a null name with no open connection returns Nothing rather than a typed
        ' default.
        If IsNothing(fbcon) Then
            fbcon = FB_Tabellen
        End If

        If IsNothing(fbcon) Then
            Meldung = "FBGetProgrammParameter (1): Ein Kritischer Fehler ist aufgetreten - die Verbindung zur Firebird Datenbanktabelle wurde getrennt."
            Try
                Protokoll.WriteErrorEntry(Meldung)
            Catch ex As Exception

            End Try
            Return Nothing
        End If
        If fbcon.State <> ConnectionState.Open Then
            Meldung = "FBGetProgrammParameter (2): Ein Kritischer Fehler ist aufgetreten - die Verbindung zur Firebird Datenbanktabelle ist nicht geöffnet."
            Try
                Protokoll.WriteErrorEntry(Meldung)
            Catch ex As Exception

            End Try
            Return Nothing
        End If

        ' A null name returns a type-specific default without querying or creating anything; for
        ' DATE this path yields the text "01.01.1900", while the later paths yield a Date value.
        If IsNothing(Parametername) Then
            Meldung = "FBGetProgrammParameter wurde ohne einen gültigen Parameter aufgerufen!"
            Try
                Protokoll.WriteErrorEntry(Meldung)
            Catch ex As Exception

            End Try
            Select Case Datentyp
                Case FBProgramParameterType.STRING
                    Inhalt = ""

                Case FBProgramParameterType.INTEGER
                    Inhalt = 0

                Case FBProgramParameterType.DOUBLE
                    Inhalt = 0

                Case FBProgramParameterType.BOOLEAN
                    Inhalt = False

                Case FBProgramParameterType.DATE
                    Inhalt = "01.01.1900"

                Case FBProgramParameterType.LONG
                    Inhalt = 0
                Case FBProgramParameterType.PASSWORD
                    Inhalt = ""
            End Select
            Return Inhalt
        End If

        If IsNothing(Datentyp) Then
            Meldung = "FBGetProgrammParameter wurde ohne einen gültigen Datentyp aufgerufen!"
            Try
                Protokoll.WriteErrorEntry(Meldung)
            Catch ex As Exception

            End Try
            Inhalt = ""
            Return Inhalt
        End If

        ' Both names are uppercased, so "MwSt" and "MWST" read the same row; the stored PARANAME
        ' values therefore have to be uppercase, which both the Set function and the auto-insert
        ' below keep.
        Parametername = UCase(Parametername)
        Tablename = UCase(Tablename)

        ' The value column is picked by type; PASSWORD shares STRINGVALUE with STRING and differs
        ' only in the decryption step at the end. Quotes in the name are doubled before it goes
        ' into the literal, e.g. A'B becomes 'A''B'.
        Dim SQL As String = "Select "

        '################ Datentyp des anzuzeigenden Inhalts ermitteln ########################
        Select Case Datentyp
            Case FBProgramParameterType.STRING
                SQL = SQL & "STRINGVALUE "
            Case FBProgramParameterType.INTEGER
                SQL = SQL & "INTVALUE "
            Case FBProgramParameterType.DOUBLE
                SQL = SQL & "DBLVALUE "
            Case FBProgramParameterType.BOOLEAN
                SQL = SQL & "BOOLVALUE "
            Case FBProgramParameterType.DATE
                SQL = SQL & "DATEVALUE "
            Case FBProgramParameterType.LONG
                SQL = SQL & "LONGVALUE "
            Case FBProgramParameterType.PASSWORD
                SQL = SQL & "STRINGVALUE "
        End Select

        '############ Tabelle mitgeben und Parametername der Wertspalte mitgeben ###############
        SQL = SQL & "FROM " & Tablename & " where PARANAME = '" & Replace(Parametername, "'", "''") & "';"

        '#######################################################################################
        '############### SQL ausführen bzw. die Initialisierung vornehmen#######################
        '#######################################################################################
        sz = 0
        ' Waits while another caller holds FB_EXECUTE, polling every 10 ms for at most 500 rounds
        ' (about 5 seconds), then takes the flag whether or not it was released.
        While FB_EXECUTE = True And sz < 500
            System.Threading.Thread.Sleep(10)
            sz = sz + 1
        End While
        FB_EXECUTE = True
        Try
            cmd = New FirebirdSql.Data.FirebirdClient.FbCommand(SQL, fbcon)
            ' The flag is released right after the command object is built and taken again around
            ' the execution below.
            FB_EXECUTE = False
        Catch ex As Exception
            FB_EXECUTE = False
            Meldung = "Es gab einen Fehler beim Versuch den SQL Befehl: " & vbNewLine
            Meldung = Meldung & SQL & vbNewLine
            Meldung = Meldung & "zu setzen - der Fehler lautet: " & ex.Message
            Try
                Protokoll.WriteErrorEntry(Meldung)
            Catch ex1 As Exception

            End Try
            Inhalt = ""
            Return Inhalt
        End Try
        '########### nun muss  der Datensatz aufgefrischt werden ###############################
        sz = 0
        While FB_EXECUTE = True And sz < 500
            System.Threading.Thread.Sleep(10)
            sz = sz + 1
        End While
        FB_EXECUTE = True
        Try
            ' ExecuteScalar returns Nothing when no row matches and DBNull when the row exists but
            ' the chosen column is NULL; only Nothing leads to the insert further down, while
            ' DBNull goes straight to the conversion step.
            Inhalt = cmd.ExecuteScalar
        Catch ex As Exception
            ' For the two sync-time parameters a failed query yields 01.01.1900 as a Date, so they
            ' are not treated as missing and no insert follows; for any other name Inhalt stays
            ' Nothing after an error, which leads into the insert branch.
            If InStr(SQL.ToUpper, "SYNCZEIT_BESTELLUNGEN_LTZERFOLG") > 0 Then
                Inhalt = CDate("01.01.1900")
                Meldung = "Kann den Wert des letzten Bestellungen-Sync nicht laden."
                Try
                    Protokoll.WriteEntry(Meldung, 999)
                Catch ex1 As Exception

                End Try
            ElseIf InStr(SQL.ToUpper, "SYNCZEIT_ARTIK_LTZERFOLG") > 0 Then
                Inhalt = CDate("01.01.1900")
                Meldung = "Kann den Wert des letzten Artikel-Sync nicht laden."
                Try
                    Protokoll.WriteEntry(Meldung, 999)
                Catch ex1 As Exception

                End Try
            Else
                Meldung = "ExecuteScalar: " & vbNewLine & SQL & vbNewLine & ex.Message & vbNewLine & GetCallingProcedure()
                Try
                    Protokoll.WriteErrorEntry(Meldung)
                Catch ex1 As Exception

                End Try
            End If
        End Try
        Try
            cmd.Dispose()
        Catch ex As Exception

        End Try
        ' FB_EXECUTE is released only after the command is disposed; the insert below runs through
        ' FBExecuteSQLNonQuery without this function holding the flag.
        FB_EXECUTE = False
        ' A missing row is created with the type's default in the matching column, and the same
        ' default is returned. For example, a missing INTEGER parameter NEWCOUNT inserts
        ' (Paraname, INTVALUE) values ('NEWCOUNT',0) and yields 0.
        If IsNothing(Inhalt) Then
            Meldung = "Den gewünschten Parameter gibt es nicht - er wird angelegt." & vbNewLine
            Meldung = Meldung & SQL
            Try
                Protokoll.WriteEntryProcedure(Meldung, 999)
            Catch ex As Exception

            End Try
            ' The missing name is also shown in a message box, but only when IsIde() is True.
            If IsIde() = True Then
                System.Windows.Forms.MessageBox.Show(Parametername & " gibt es nicht !")
            End If

            SQL = "Insert into " & Tablename & " (Paraname,"
            Select Case Datentyp
                Case FBProgramParameterType.STRING
                    SQL = SQL & "STRINGVALUE "
                Case FBProgramParameterType.INTEGER
                    SQL = SQL & "INTVALUE "
                Case FBProgramParameterType.DOUBLE
                    SQL = SQL & "DBLVALUE "
                Case FBProgramParameterType.BOOLEAN
                    SQL = SQL & "BOOLVALUE "
                Case FBProgramParameterType.DATE
                    SQL = SQL & "DATEVALUE "
                Case FBProgramParameterType.LONG
                    SQL = SQL & "LONGVALUE "
                Case FBProgramParameterType.PASSWORD
                    SQL = SQL & "STRINGVALUE "
            End Select

            SQL = SQL & ") values ('" & Replace(Parametername, "'", "''") & "',"
            Select Case Datentyp
                Case FBProgramParameterType.STRING
                    SQL = SQL & "''"
                    Inhalt = ""
                Case FBProgramParameterType.INTEGER
                    SQL = SQL & "0"
                    Inhalt = 0
                Case FBProgramParameterType.DOUBLE
                    SQL = SQL & "0"
                    Inhalt = 0
                Case FBProgramParameterType.BOOLEAN
                    SQL = SQL & "0"
                    Inhalt = 0
                Case FBProgramParameterType.DATE
                    SQL = SQL & "'01.01.1900'"
                    Inhalt = CDate("01.01.1900")
                Case FBProgramParameterType.LONG
                    SQL = SQL & "0"
                    Inhalt = 0
                Case FBProgramParameterType.PASSWORD
                    SQL = SQL & "''"
                    Inhalt = ""
            End Select
            SQL = SQL & ");"

            ' The insert result is not checked; the returned value is the in-memory default
            ' whether or not the row was written.
            FBExecuteSQLNonQuery(SQL, fbcon)

        End If

        '############################################################
        '##### Dekodierungsroutine, falls verschlüsselt #############
        '############################################################
        Select Case Datentyp
            ' Each branch passes the raw value and a type-specific fallback to a conversion
            ' helper, and that helper's result is what the caller receives.
            Case FBProgramParameterType.STRING
                Inhalt = StringNOTDBNull(Inhalt, "")

            Case FBProgramParameterType.INTEGER
                Inhalt = IntegerNotDBNull(Inhalt, 0)

            Case FBProgramParameterType.DOUBLE
                Inhalt = DoubleNOTDBNull(Inhalt, 0)

            Case FBProgramParameterType.BOOLEAN
                Inhalt = BooleanNotDBnull(Inhalt, False)

            Case FBProgramParameterType.DATE
                Inhalt = DateNOTDBNull(Inhalt, #1/1/1900#)

            Case FBProgramParameterType.LONG
                Inhalt = LongNotDBnull(Inhalt, 0L)
            Case FBProgramParameterType.PASSWORD
                Inhalt = StringNOTDBNull(Inhalt, "")
                ' For PASSWORD the stored text is passed through Text_Entschluesseln with
                ' FBPROTECTIONKEY before being returned; a newly created password parameter sends
                ' an empty string through this call.
                Inhalt = Text_Entschluesseln(FBPROTECTIONKEY, CStr(Inhalt), True)
        End Select

        Return Inhalt

    End Function

    ''' <summary>
    ''' Schreibt einen Programmparameter in die Datenbanktabelle  zurück
    ''' Wenn er nicht existiert, wird er anlegt
    ''' </summary>
    Function FBSetProgrammParameter(Parametername As String, Datentyp As FBProgramParameterType, Parameterwert As Object, Optional ByVal Tablename As String = "APPPARAMETER", Optional fbcon As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Boolean

        ' Unlike the read path, this function checks no connection state and does not wait on
        ' FB_EXECUTE; the outcome depends only on FBExecuteQueryWithParameter.
        If IsNothing(fbcon) Then
            fbcon = FB_Tabellen
        End If

        Parametername = UCase(Parametername)
        Tablename = UCase(Tablename)

        ' UPDATE OR INSERT ... MATCHING (Paraname) is Firebird's upsert: the row whose Paraname
        ' equals the uppercased name is updated, and otherwise a new row is inserted, so one
        ' statement both changes and creates parameters.
        Dim SQL As String = "UPDATE or insert into " & Tablename & " (Paraname,"
        Select Case Datentyp
            Case FBProgramParameterType.STRING
                SQL = SQL & "STRINGVALUE"
            Case FBProgramParameterType.INTEGER
                SQL = SQL & "INTVALUE"
            Case FBProgramParameterType.DOUBLE
                SQL = SQL & "DBLVALUE"
            Case FBProgramParameterType.BOOLEAN
                SQL = SQL & "BOOLVALUE"
            Case FBProgramParameterType.DATE
                SQL = SQL & "DATEVALUE"
            Case FBProgramParameterType.LONG
                SQL = SQL & "LONGVALUE"
            Case FBProgramParameterType.PASSWORD
                SQL = SQL & "STRINGVALUE"
        End Select
        SQL = SQL & ") values (@Paraname,@Parameterwert)" & " Matching (Paraname);"

        Dim cmd As FirebirdSql.Data.FirebirdClient.FbCommand
        cmd = New FirebirdSql.Data.FirebirdClient.FbCommand(SQL, fbcon)
        cmd.Parameters.AddWithValue("@Paraname", Parametername)
        ' The value is bound as a parameter, so no quoting is needed, and it is written exactly as
        ' passed; no encryption is applied here even for PASSWORD, although the read path decrypts
        ' that column.
        cmd.Parameters.AddWithValue("@Parameterwert", Parameterwert)
        ' The command is disposed on both paths; the result is False only when the helper reports
        ' failure.
        If FBExecuteQueryWithParameter(cmd).Result = False Then
            cmd.Dispose()
            Return False
        End If
        cmd.Dispose()

        ' Entries already held by FBHashGetProgrammParameter are not updated by this function.
        Return True
    End Function

    ''' <summary>
    ''' Caches parameter values per name, reading through FBGetProgrammParameter with the default
    ''' table and connection on the first request for a name.
    ''' </summary>
    Function FBHashGetProgrammParameter(ByVal Parametername As String, ByVal Datentyp As FBProgramParameterType) As Object

        Dim DDY As Object

        ' The key is the name as passed, not uppercased, so "abc" and "ABC" become separate
        ' entries even though they read the same row. The type is used only on a miss, so a later
        ' call with another type gets the first cached value.
        If FBHashProgrammParameter.ContainsKey(Parametername) = False Then
            DDY = FBGetProgrammParameter(Parametername, Datentyp)
            Try
                ' A failing Add is ignored, and the freshly read value is still returned.
                FBHashProgrammParameter.Add(Parametername, DDY)
            Catch ex As Exception

            End Try
            Return DDY
        Else
            Return FBHashProgrammParameter.Item(Parametername)
        End If

    End Function


    ''' <summary>
    ''' Returns the column names of a table in field-position order, read from the Firebird system
    ''' tables; the query also computes type, length and character set, but only field_name is used.
    ''' </summary>
    Function FBGetFieldnames(ByVal Zieltabelle As String, Optional ByVal FBCon As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As List(Of String)

        If IsNothing(FBCon) Then
            FBCon = FB_Tabellen
        End If

        FBGetFieldnames = New List(Of String)
        FBGetFieldnames.Clear()


        Try


            Dim SQL As String

            SQL = " SELECT R.RDB$FIELD_NAME AS field_name,"
            SQL = SQL & " CASE F.RDB$FIELD_TYPE"
            SQL = SQL & "  WHEN 7 THEN 'SMALLINT'"
            SQL = SQL & "  WHEN 8 THEN 'INTEGER'"
            SQL = SQL & "  WHEN 9 THEN 'QUAD'"
            SQL = SQL & "  WHEN 10 THEN 'FLOAT'"
            SQL = SQL & "  WHEN 11 THEN 'D_FLOAT'"
            SQL = SQL & "  WHEN 12 THEN 'DATE'"
            SQL = SQL & "  WHEN 13 THEN 'TIME'     "
            SQL = SQL & "  WHEN 14 THEN 'CHAR'"
            SQL = SQL & " WHEN 16 THEN"
            SQL = SQL & "  CASE F.RDB$FIELD_SUB_TYPE"
            SQL = SQL & "    WHEN 0 THEN 'BIGINT'"
            SQL = SQL & "    WHEN 1 THEN 'NUMERIC'"
            SQL = SQL & "    WHEN 2 THEN 'DECIMAL'"
            SQL = SQL & "  End"
            SQL = SQL & "  WHEN 27 THEN 'DOUBLE'"
            SQL = SQL & "  WHEN 35 THEN 'TIMESTAMP'"
            SQL = SQL & "  WHEN 37 THEN 'VARCHAR'"
            SQL = SQL & "  WHEN 40 THEN 'CSTRING'"
            SQL = SQL & "  WHEN 261 THEN 'BLOB'"
            SQL = SQL & "  ELSE 'UNKNOWN'"
            SQL = SQL & " END AS field_type,"
            SQL = SQL & " F.RDB$FIELD_LENGTH AS field_length,"
            SQL = SQL & " CSET.RDB$CHARACTER_SET_NAME AS field_charset"
            SQL = SQL & " FROM RDB$RELATION_FIELDS R"
            SQL = SQL & " LEFT JOIN RDB$FIELDS F ON R.RDB$FIELD_SOURCE = F.RDB$FIELD_NAME"
            SQL = SQL & " LEFT JOIN RDB$CHARACTER_SETS CSET ON F.RDB$CHARACTER_SET_ID = CSET.RDB$CHARACTER_SET_ID"
            ' The table name is matched exactly as passed, with quotes doubled, and not uppercased
            ' as in the parameter functions, so it must be given in the case stored in
            ' RDB$RELATION_NAME.
            SQL = SQL & " WHERE R.RDB$RELATION_NAME= '" & Replace(Zieltabelle, "'", "''") & "'"
            SQL = SQL & " ORDER BY R.RDB$FIELD_POSITION"


            ' The result lands in FBDataset under "ALLEFELDER". On failure the empty list is
            ' returned after a log entry and a message box.
            If FBFillDataset("ALLEFELDER", 998, "", SQL, "", FBCon, Nothing) = False Then
                Meldung = "Konnte keine Feldliste für Tabelle: " & Zieltabelle & " einlesen. Bitte prüfen Sie das Protokoll."
                Try
                    Protokoll.WriteEntry(Meldung, 999)
                Catch ex As Exception

                End Try
                System.Windows.Forms.MessageBox.Show(Meldung)
                Return FBGetFieldnames
            End If

            For Each ds As DataRow In FBDataset.Tables("ALLEFELDER").Rows
                ' Trim removes the padding of the fixed-length system-table name column, so the
                ' names compare equal to plain strings.
                FBGetFieldnames.Add(ds.Item("field_name").ToString.Trim)
            Next


        Catch ex As Exception
            ' Any exception is logged, and the names collected up to that point are returned, so
            ' the list may be partial.
            Try
                Protokoll.WriteErrorEntry("Ein Fehler ist aufgetreten im Modul: FBGetFieldnames: " & ex.Message)
            Catch ex1 As Exception

            End Try

        End Try

        Return FBGetFieldnames

    End Function



    ''' <summary>
    ''' Restores each control of frm from the parameter table, taking the parameter name from the
    ''' control name after its prefix and the type from the control kind. Every read goes through
    ''' FBGetProgrammParameter, so each parameter not yet stored is created with its default as a
    ''' side effect.
    ''' </summary>
    Public Function FB_Formularfelder_Laden(ByVal frm As System.Windows.Forms.Form, Optional Tabellenname As String = "APPPARAMETER", Optional FBCon As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Boolean

        If IsNothing(FBCon) Then
            FBCon = FB_Tabellen
        End If

        '#################################################################
        '#####################  Eingaben auf der Maske wiederherstellen ##
        '#################################################################

        Dim fl_ParameterIndirekt As Boolean
        Dim fl_Bezeichnung As String
        Dim fl_Zahl As Integer

        For Each ctl In AllControls(frm)

            '###################################################
            '##### Inhalt ändern
            '###################################################
            fl_ParameterIndirekt = False
            ' Controls whose Tag contains "indirekt", in any letter case, are skipped entirely.
            If InStr(StringNotNothing(ctl.Tag, "").ToLower, "indirekt") > 0 Then
                fl_ParameterIndirekt = True
            End If


            If fl_ParameterIndirekt = False Then
                '##### Text1
                If ctl.Name.StartsWith("txt", StringComparison.CurrentCultureIgnoreCase) = True Then
                    ' The three-letter prefix is cut off, e.g. txtServerPfad gives ServerPfad,
                    ' which the read function uppercases to SERVERPFAD.
                    fl_Bezeichnung = Mid(ctl.Name, 4)
                    ' A text box with a password character set is read as PASSWORD and so receives
                    ' the decrypted value; all other text boxes are read as STRING.
                    If Asc(CType(ctl, System.Windows.Forms.TextBox).PasswordChar) <> 0 Then
                        CType(ctl, System.Windows.Forms.TextBox).Text = FBGetProgrammParameter(fl_Bezeichnung, FBProgramParameterType.PASSWORD, Tabellenname, FBCon)
                    Else
                        CType(ctl, System.Windows.Forms.TextBox).Text = FBGetProgrammParameter(fl_Bezeichnung, FBProgramParameterType.STRING, Tabellenname, FBCon)
                    End If


                ElseIf ctl.Name.StartsWith("chk", StringComparison.CurrentCultureIgnoreCase) = True Then
                    fl_Bezeichnung = Mid(ctl.Name, 4)
                    CType(ctl, System.Windows.Forms.CheckBox).Checked = FBGetProgrammParameter(fl_Bezeichnung, FBProgramParameterType.BOOLEAN, Tabellenname, FBCon)

                ElseIf ctl.Name.StartsWith("Combo", StringComparison.CurrentCultureIgnoreCase) = True Then
                    ' "Combo" has five characters, so the name starts at position 6, e.g.
                    ' ComboLand gives Land.
                    fl_Bezeichnung = Mid(ctl.Name, 6)
                    CType(ctl, System.Windows.Forms.ComboBox).Text = FBGetProgrammParameter(fl_Bezeichnung, FBProgramParameterType.STRING, Tabellenname, FBCon)

                ElseIf ctl.Name.StartsWith("nud", StringComparison.CurrentCultureIgnoreCase) = True Then
                    fl_Bezeichnung = Mid(ctl.Name, 4)
                    Try
                        ' The value is read as DOUBLE and converted to Decimal before assignment.
                        CType(ctl, System.Windows.Forms.NumericUpDown).Value = CDec(FBGetProgrammParameter(fl_Bezeichnung, FBProgramParameterType.DOUBLE, Tabellenname, FBCon))
                    Catch ex As Exception
                        ' Only an exception whose message contains this text resets the control to
                        ' its Minimum, passed through Integer; any other exception leaves the
                        ' control unchanged.
                        If InStr(ex.Message, "ist für Value ungültig") > 0 Then
                            fl_Zahl = CInt(CType(ctl, System.Windows.Forms.NumericUpDown).Minimum)
                            CType(ctl, System.Windows.Forms.NumericUpDown).Value = New Decimal(fl_Zahl)
                        End If
                    End Try

                ElseIf ctl.Name.StartsWith("dtp", StringComparison.CurrentCultureIgnoreCase) = True Then
                    fl_Bezeichnung = Mid(ctl.Name, 4)
                    ' The value is set only when the control's runtime type is exactly
                    ' DateTimePicker, so subclasses with a dtp prefix are skipped; a missing date
                    ' falls back to 1 January 1900.
                    If ctl.GetType.ToString = "System.Windows.Forms.DateTimePicker" Then
                        CType(ctl, System.Windows.Forms.DateTimePicker).Value = DateNOTDBNull(FBGetProgrammParameter(fl_Bezeichnung, FBProgramParameterType.DATE, Tabellenname, FBCon), #1/1/1900#)
                    End If

                End If
            End If
        Next ctl

        ' Returns True in every case; failures of single reads show only in the log.
        Return True

    End Function


End Module
