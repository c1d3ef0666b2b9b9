' Schema and value helpers for a Firebird database: they read single values, draw numbers from
' generators, measure and widen VARCHAR columns, and add tables, columns, indexes, generators and
' triggers when they are missing. Every function falls back to the shared FB_Tabellen connection
' when no connection is passed. Functions that run a command directly wait on the module-wide
' FB_EXECUTE flag, set it while the command runs and clear it afterwards. The others query the
' RDB$ system tables through FBGetOneStringValue and change the schema through
' FBExecuteSQLNonQuery. FBCreateTable chains into FBCreateGenerator and FBCreateTrigger, so a new
' table receives a generator-filled BIGINT primary key.
Imports FirebirdSql.Data.FirebirdClient
Partial Module mdlFBDatenbank
#Region "Funktionen zur Tabellen- und Fieldbearbeitung"
    ''' <summary>
    ''' Runs a scalar query and returns the result as an Integer. A NULL result and any failure both
    ''' give 0, so a caller cannot tell an error from a real zero.
    ''' </summary>
    Public Function FBGetIntegerVALUE(ByVal Abfrage As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Integer
        If IsNothing(FB_Connection) Then
            FB_Connection = FB_Tabellen
        End If
        Dim i As Integer
        Dim Befehl As New FbCommand(Abfrage, FB_Connection)
        i = 0
        ' Waits while another command holds FB_EXECUTE, polling every 10 ms for at most 500 rounds
        ' (about 5 seconds). After that it goes ahead anyway and takes the flag.
        Do While FB_EXECUTE And i < 500
            Threading.Thread.Sleep(10)
            i += 1
        Loop
        FB_EXECUTE = True
        Dim Wert As Integer
        Try
            Wert = mdlAllgemein.IntegerNotDBNull(Befehl.ExecuteScalar(), 0)
        Catch ex As Exception
            Wert = 0
            ' The message and the calling procedure are kept in mdlAllgemein.Meldung and written
            ' to the log with event id 999. A failure while logging is swallowed so the function
            ' still returns.
            mdlAllgemein.Meldung = ex.Message & vbCrLf & mdlAllgemein.GetCallingProcedure()
            Try
                mdlAllgemein.Protokoll.WriteEntry("FBGetLongValue: " & mdlAllgemein.Meldung, 999)
            Catch ex2 As Exception
            End Try
        End Try
        Try
            Befehl.Dispose()
        Catch ex As Exception
        End Try
        ' The flag is cleared on every path, including after an error, so later calls do not wait
        ' the full 5 seconds.
        FB_EXECUTE = False
        Return Wert
    End Function

    ' Eine freie Nummer ermitteln
    Public Function FBGetAutoInc(ByVal Tabellenname As String, ByVal Tabellenfeld As String, ByVal Generatorname As String, Optional ByVal FBCON As FbConnection = Nothing) As Long
        If IsNothing(FBCON) Then
            FBCON = FB_Tabellen
        End If
        Dim Nummer As Long
        Dim i As Integer
        Dim Befehl As FbCommand
        Dim SQL As String
        ' The table and column names are uppercased because unquoted Firebird identifiers are
        ' stored in upper case.
        Dim MaxNummer As Long = FBGetMaxNummer(UCase(Tabellenname), UCase(Tabellenfeld))
        ' gen_id(...,1) increments the generator. Rdb$database has exactly one row, so the query
        ' yields a single value.
        SQL = "SELECT gen_id(" & Generatorname & ", 1) AS id FROM Rdb$database"
        Befehl = New FbCommand(SQL, FBCON)
        i = 0
        Do While FB_EXECUTE And i < 500
            Threading.Thread.Sleep(10)
            i += 1
        Loop
        FB_EXECUTE = True
        Try
            Nummer = mdlAllgemein.LongNotDBnull(Befehl.ExecuteScalar(), 0)
        Catch ex As Exception
            Nummer = -1
        End Try
        Try
            Befehl.Dispose()
        Catch ex As Exception
        End Try
        FB_EXECUTE = False
        ' The reset runs only when the read succeeded (Nummer >= 0) and the generator has fallen
        ' behind the stored maximum. The jump to MaxNummer + 2 leaves a gap above the current
        ' maximum.
        If Nummer <= MaxNummer And Nummer >= 0 Then
            SQL = "SET GENERATOR " & Generatorname & " TO " & CStr(MaxNummer + 2) & ";"
            Befehl = New FbCommand(SQL, FBCON)
            i = 0
            Do While FB_EXECUTE And i < 500
                Threading.Thread.Sleep(10)
                i += 1
            Loop
            FB_EXECUTE = True
            Try
                Befehl.ExecuteNonQuery()
                ' Nummer is replaced only after SET GENERATOR succeeds. If it fails, the older
                ' generator value is returned.
                Nummer = MaxNummer + 2
            Catch ex As Exception
                mdlAllgemein.Meldung = ex.Message & vbCrLf & mdlAllgemein.GetCallingProcedure()
                Try
                    mdlAllgemein.Protokoll.WriteEntry("FBGETAUTOINC: " & mdlAllgemein.Meldung, 999)
                Catch ex2 As Exception
                End Try
            End Try
        End If
        ' When no reset happened, Befehl is still the first command and is disposed a second time
        ' here. The empty Catch absorbs any error from that.
        Try
            Befehl.Dispose()
        Catch ex As Exception
        End Try
        FB_EXECUTE = False
        Return Nummer
    End Function

    ' Felgroesse bestimmen
    Public Function FBFeldgroesse(ByVal Tabellenname As String, ByVal Tabellenfeld As String, Optional ByVal FBCON As FbConnection = Nothing) As Integer
        Dim Befehl As FbCommand = Nothing
        Dim i As Integer
        Dim Reader As FbDataReader = Nothing
        Dim SQL As String
        Dim Groesse As Integer = 0
        Dim Schema As DataTable
        Dim Zeile As DataRow
        ' Without a connection, the names are uppercased and left unquoted. With a connection,
        ' they are quoted, so they must match the stored case exactly.
        If IsNothing(FBCON) Then
            Tabellenname = UCase(Tabellenname)
            Tabellenfeld = UCase(Tabellenfeld)
            FBCON = FB_Tabellen
            SQL = "Select " & Tabellenfeld & " from " & Tabellenname
        Else
            SQL = "SELECT """ & Tabellenfeld & """ FROM """ & Tabellenname & """"
        End If
        Try
            Befehl = New FbCommand(SQL, FBCON)
        Catch ex As Exception
            mdlAllgemein.Meldung = "Ein Fehler ist aufgetreten beim Versuch die Feldlänge zu bestimmen: " & ex.Message & vbCrLf
            mdlAllgemein.Meldung = mdlAllgemein.Meldung & "Tabellenname: " & Tabellenname & " - Feldname: " & Tabellenfeld
            Try
                mdlAllgemein.Protokoll.WriteErrorEntry(mdlAllgemein.Meldung)
            Catch ex2 As Exception
            End Try
            Groesse = 0
        End Try
        If Not IsNothing(Befehl) Then
            i = 0
            Do While FB_EXECUTE And i < 500
                Threading.Thread.Sleep(10)
                i += 1
            Loop
            FB_EXECUTE = True
            Try
                Reader = Befehl.ExecuteReader()
            Catch ex As Exception
                mdlAllgemein.Meldung = "Ein Fehler ist aufgetreten beim Versuch die Feldlänge zu bestimmen: " & ex.Message & vbCrLf
                mdlAllgemein.Meldung = mdlAllgemein.Meldung & "Tabellenname: " & Tabellenname & " - Feldname: " & Tabellenfeld
                Try
                    mdlAllgemein.Protokoll.WriteErrorEntry(mdlAllgemein.Meldung)
                Catch ex2 As Exception
                End Try
                Groesse = 0
            End Try
            ' Only the reader's schema table is used, not the rows. Column 0 of each schema row
            ' holds the column name, which is compared case-insensitively.
            If Not IsNothing(Reader) Then
                Try
                    Schema = Reader.GetSchemaTable()
                    For Each Zeile In Schema.Rows
                        If LCase(CStr(Zeile(0))) = Tabellenfeld.ToLower() Then
                            ' For a non-string column the loop exits with Groesse still 0. For a
                            ' string column, ColumnSize gives the VARCHAR/CHAR length, for example
                            ' 40 for VARCHAR(40).
                            If Zeile("DataType").ToString() <> "System.String" Then
                                Exit For
                            End If
                            Groesse = CInt(Zeile("ColumnSize"))
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                End Try
            End If
        End If
        Try
            ' If the reader never opened, Reader is Nothing here and the empty Catch absorbs the
            ' failed Close.
            Reader.Close()
        Catch ex As Exception
        End Try
        FB_EXECUTE = False
        Try
            Befehl.Dispose()
        Catch ex As Exception
        End Try
        Return Groesse
    End Function

    ' Feldtyp (VARCHAR) anpassen
    Public Function FBFeldgroesse_Aendern(ByVal Tabellenname As String, ByVal Tabellenfeld As String, ByVal Neue_Groesse As Integer) As Boolean
        Dim SQL As String
        SQL = "ALTER TABLE " & Tabellenname & "  ALTER COLUMN " & Tabellenfeld & " TYPE VARCHAR(" & CStr(Neue_Groesse) & ");"
        Return FBExecuteSQLNonQuery(SQL, Nothing)
    End Function

    ' - ein Feldinhalt generieren
    Public Function FBInitField(ByVal Tabellenname As String, ByVal Tabellenfeld As String, ByVal Feldtyp As FBFeldtypen, ByVal wert As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then
            FB_Connection = FB_Tabellen
        End If
        Dim Ergebnis As Boolean = True
        Dim SQL As String
        If FBGetRecordcount(Tabellenname, "", FB_Connection) = 0 Then
            SQL = "INSERT into " & Tabellenname & "(" & Tabellenfeld & " ) "
            ' Text, memo, date, time and timestamp values are quoted, with embedded quotes doubled
            ' (O'Brien becomes 'O''Brien'). Other types are inserted verbatim and must already be
            ' valid SQL literals.
            If Feldtyp = FBFeldtypen.MEMO Or Feldtyp = FBFeldtypen.TEXT Or Feldtyp = FBFeldtypen.DATE Or Feldtyp = FBFeldtypen.TIME Or Feldtyp = FBFeldtypen.TIMESTAMP Then
                SQL = SQL & " values ('" & Replace(wert, "'", "''") & "');"
            Else
                SQL = SQL & " values (" & wert & ");"
            End If
        ElseIf Feldtyp = FBFeldtypen.MEMO Or Feldtyp = FBFeldtypen.TEXT Or Feldtyp = FBFeldtypen.DATE Or Feldtyp = FBFeldtypen.TIME Or Feldtyp = FBFeldtypen.TIMESTAMP Then
            SQL = "UPDATE " & Tabellenname & " SET " & Tabellenfeld & " = '" & Replace(wert, "'", "''") & "' where " & Tabellenfeld & " IS NULL;"
        Else
            SQL = "UPDATE " & Tabellenname & " SET " & Tabellenfeld & " = " & wert & " where " & Tabellenfeld & " IS NULL;"
        End If
        ' The statement's result is not checked, so the function returns True whatever happens.
        FBExecuteSQLNonQuery(SQL, FB_Connection)
        Return Ergebnis
    End Function

    ''' <summary>
    ''' Adds a column only if RDB$RELATION_FIELDS has no entry for the uppercased table and column
    ''' names. An existing column returns True without any change. For example,
    ''' ("kunde","name",TEXT,False,40,False) issues ALTER TABLE "KUNDE" ADD "NAME" VARCHAR(40) NOT
    ''' NULL.
    ''' </summary>
    Public Function FBCreateTableField(ByVal Tabellenname As String, ByVal Tabellenfeld As String, ByVal Feldtyp As FBFeldtypen, ByVal Null_erlaubt As Boolean, ByVal Feldgroesse As Integer, ByVal Unique As Boolean, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then
            FB_Connection = FB_Tabellen
        End If
        Dim Ergebnis As Boolean
        Dim SQL As String = " SELECT first 1 (RDB$FIELD_NAME) FROM RDB$RELATION_FIELDS "
        SQL = SQL & " WHERE RDB$FIELD_NAME = '" & Replace(UCase(Tabellenfeld), "'", "''") & "'"
        SQL = SQL & " and RDB$Relation_Name = '" & Replace(UCase(Tabellenname), "'", "''") & "';"
        Dim Vorhanden As String = FBGetOneStringValue(SQL, "", FB_Connection)
        If Vorhanden <> "" Then
            Return True
        End If
        SQL = "ALTER TABLE """ & UCase(Tabellenname) & """ ADD """ & UCase(Tabellenfeld) & """ "
        Select Case Feldtyp
            Case FBFeldtypen.TEXT
                SQL = SQL & "VARCHAR(" & CStr(Feldgroesse) & ")"
            Case FBFeldtypen.BIGINT
                SQL &= "BIGINT"
            Case FBFeldtypen.SMALLINT
                SQL &= "SMALLINT"
            ' BOOLEAN is stored as SMALLINT, so callers hold it as a number.
            Case FBFeldtypen.BOOLEAN
                SQL &= "SMALLINT"
            Case FBFeldtypen.INTEGER
                SQL &= "INTEGER"
            Case FBFeldtypen.FLOAT
                SQL &= "FLOAT"
            Case FBFeldtypen.DOUBLE
                SQL &= "DOUBLE PRECISION"
            Case FBFeldtypen.DECIMAL
                SQL &= "DECIMAL"
            Case FBFeldtypen.TIME
                SQL &= "TIME"
            Case FBFeldtypen.DATE
                SQL &= "DATE"
            Case FBFeldtypen.TIMESTAMP
                SQL &= "TIMESTAMP"
            Case FBFeldtypen.BYTE
                ' Firebird has no BYTE type; a byte is stored as SMALLINT.
                SQL &= "SMALLINT"
            Case FBFeldtypen.MEMO
                ' The memo clause carries its own trailing semicolon. For that reason NOT NULL is
                ' never appended to a memo column below.
                SQL &= "BLOB SUB_TYPE TEXT SEGMENT SIZE 20;"
        End Select
        SQL &= " "
        If Not Null_erlaubt Then
            If Feldtyp <> FBFeldtypen.MEMO Then
                SQL &= "NOT NULL"
            End If
        End If
        If Unique Then
            SQL &= " UNIQUE"
        End If
        Ergebnis = False
        ' The return value reflects only whether the ALTER TABLE succeeded. An existing column was
        ' already answered with True above.
        If FBExecuteSQLNonQuery(SQL, FB_Connection) Then
            Ergebnis = True
        End If
        Return Ergebnis
    End Function

    ''' <summary>
    ''' Creates an index unless one with that name already exists on the table. An existing index
    ''' returns False.
    ''' </summary>
    Public Function FBCreateTableFieldIndex(ByVal Tabellenname As String, ByVal Tabellenfeld As String, ByVal Indexbezeichnung As String, ByVal unique As Boolean, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then
            FB_Connection = FB_Tabellen
        End If
        ' Spaces are removed from the field list, so "A, B" becomes "A,B" and multi-column indexes
        ' still work.
        Tabellenfeld = mdlAllgemein.Replacestr(Tabellenfeld, " ", "")
        Indexbezeichnung = UCase(Indexbezeichnung)
        Dim Ergebnis As Boolean
        Dim SQL As String = " SELECT first 1 (RDB$INDEX_NAME) FROM RDB$INDICES "
        SQL = SQL & " WHERE RDB$INDEX_NAME = '" & Replace(Indexbezeichnung, "'", "''") & "'"
        SQL = SQL & " and upper(RDB$Relation_Name) = '" & Replace(UCase(Tabellenname), "'", "''") & "';"
        Dim Vorhanden As String = FBGetOneStringValue(SQL, "", FB_Connection)
        If Vorhanden <> "" Then
            Ergebnis = False
        Else
            If unique Then
                SQL = "CREATE UNIQUE INDEX " & Indexbezeichnung & " ON " & UCase(Tabellenname) & " (" & UCase(Tabellenfeld) & ");"
            Else
                SQL = "CREATE INDEX " & Indexbezeichnung & " ON " & UCase(Tabellenname) & " (" & UCase(Tabellenfeld) & ");"
            End If
            ' True here means the CREATE INDEX was issued. Its own result is not consulted.
            FBExecuteSQLNonQuery(SQL, FB_Connection)
            Ergebnis = True
        End If
        Return Ergebnis
    End Function

    ''' <summary>
    ''' Reads relation names from rdb$relations and compares each one, trimmed, with the uppercased
    ''' name. Trim is needed because system-table names are padded with blanks.
    ''' </summary>
    Public Function FBCheckIfTableExists(ByVal Tabellenname As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then
            FB_Connection = FB_Tabellen
        End If
        Dim i As Integer
        Dim Gefunden As Boolean
        Dim Befehl As FbCommand
        Dim SQL As String = "select rdb$relation_name from rdb$relations where rdb$system_flag is null or rdb$system_flag = 0 and rdb$view_blr is null "
        Befehl = New FbCommand(SQL, FB_Connection)
        Gefunden = False
        i = 0
        Do While FB_EXECUTE And i < 500
            Threading.Thread.Sleep(10)
            i += 1
        Loop
        FB_EXECUTE = True
        Dim Reader As FbDataReader = Nothing
        Try
            Reader = Befehl.ExecuteReader()
        Catch ex As Exception
        End Try
        If Not IsNothing(Reader) Then
            Try
                Do While Reader.Read()
                    If Trim(CStr(Reader("RDB$RELATION_NAME"))) = UCase(Tabellenname) Then
                        Gefunden = True
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
            End Try
        End If
        ' As in FBFeldgroesse, Close on a Nothing reader is absorbed. The flag is cleared only
        ' after Dispose.
        Try
            Reader.Close()
        Catch ex As Exception
        End Try
        Befehl.Dispose()
        FB_EXECUTE = False
        Return Gefunden
    End Function

    ''' <summary>
    ''' Looks up the uppercased name directly in RDB$RELATIONS and treats any non-empty result as
    ''' found.
    ''' </summary>
    Public Function FBExistsTable(ByVal Tabellenname As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then
            FB_Connection = FB_Tabellen
        End If
        Dim Ergebnis As Boolean
        Dim SQL As String = "SELECT RDB$RELATION_NAME FROM RDB$RELATIONS "
        SQL = SQL & " WHERE RDB$RELATION_NAME = '" & Replace(UCase(Tabellenname), "'", "''") & "' ;"
        Dim Vorhanden As String = FBGetOneStringValue(SQL, "", FB_Connection)
        If Vorhanden = "" Then
            Ergebnis = False
        Else
            Ergebnis = True
        End If
        Return Ergebnis
    End Function

    ''' <summary>
    ''' Unlike FBExistsTable, the table and index names are not uppercased. Callers must pass them
    ''' in the case Firebird stores them, which is upper case for unquoted names.
    ''' </summary>
    Public Function FBExistsIndex(ByVal Tabellenname As String, ByVal Indexname As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        Dim Ergebnis As Boolean = False
        If IsNothing(FB_Connection) Then
            FB_Connection = FB_Tabellen
        End If
        Dim SQL As String = " SELECT first 1 (RDB$INDEX_NAME) FROM RDB$INDICES "
        SQL = SQL & " WHERE RDB$INDEX_NAME = '" & Replace(Indexname, "'", "''") & "'"
        SQL = SQL & " and RDB$Relation_Name = '" & Replace(Tabellenname, "'", "''") & "';"
        Dim Vorhanden As String = FBGetOneStringValue(SQL, "", FB_Connection)
        If Vorhanden <> "" Then
            Return True
        End If
        Return Ergebnis
    End Function

    ''' <summary>
    ''' Same lookup pattern against RDB$GENERATORS. The name must be given in its stored case.
    ''' </summary>
    Public Function FBExistsGenerator(ByVal Generatorname As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        Dim Ergebnis As Boolean = False
        If IsNothing(FB_Connection) Then
            FB_Connection = FB_Tabellen
        End If
        Dim SQL As String = " SELECT first 1 (RDB$GENERATOR_NAME) FROM RDB$GENERATORS "
        SQL = SQL & " WHERE RDB$GENERATOR_NAME = '" & Replace(Generatorname, "'", "''") & "';"
        Dim Vorhanden As String = FBGetOneStringValue(SQL, "", FB_Connection)
        If Vorhanden <> "" Then
            Return True
        End If
        Return Ergebnis
    End Function

    ''' <summary>
    ''' A trigger counts as existing only when both its name and its table match, in stored case.
    ''' </summary>
    Public Function FBExistsTRIGGER(ByVal Tabellenname As String, ByVal Triggername As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        Dim Ergebnis As Boolean = False
        If IsNothing(FB_Connection) Then
            FB_Connection = FB_Tabellen
        End If
        Dim SQL As String = " SELECT first 1 (RDB$TRIGGER_NAME) FROM RDB$TRIGGERS "
        SQL = SQL & " WHERE RDB$TRIGGER_NAME = '" & Replace(Triggername, "'", "''") & "'"
        SQL = SQL & " and RDB$Relation_Name = '" & Replace(Tabellenname, "'", "''") & "';"
        Dim Vorhanden As String = FBGetOneStringValue(SQL, "", FB_Connection)
        If Vorhanden <> "" Then
            Return True
        End If
        Return Ergebnis
    End Function

    ''' <summary>
    ''' Creates a table whose only column is a BIGINT NOT NULL primary key. It then adds generator
    ''' G&lt;KURZNAME&gt;_&lt;FELD&gt; and trigger TG&lt;KURZNAME&gt;_&lt;FELD&gt;, so "kd" and "id"
    ''' give GKD_ID and TGKD_ID. An existing table returns False and gets no generator or trigger.
    ''' </summary>
    Public Function FBCreateTable(ByVal Tabellenname As String, ByVal Kurzname As String, ByVal autoincfieldname As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then
            FB_Connection = FB_Tabellen
        End If
        Dim Ergebnis As Boolean
        Dim SQL As String = "SELECT RDB$RELATION_NAME FROM RDB$RELATIONS "
        SQL = SQL & " WHERE RDB$RELATION_NAME = '" & Replace(UCase(Tabellenname), "'", "''") & "' ;"
        Dim Vorhanden As String = FBGetOneStringValue(SQL, "", FB_Connection)
        If Vorhanden <> "" Then
            Ergebnis = False
        Else
            SQL = "CREATE TABLE """ & UCase(Tabellenname) & """"
            SQL = SQL & " ( " & UCase(autoincfieldname) & " BIGINT NOT NULL PRIMARY KEY );"
            Ergebnis = FBExecuteSQLNonQuery(SQL, FB_Connection)
        End If
        If Ergebnis Then
            ' The trigger is created only when FBCreateGenerator reports that it created the
            ' generator. Neither result changes the return value.
            Dim GeneratorOK As Boolean = FBCreateGenerator(autoincfieldname, Kurzname, FB_Connection)
            If GeneratorOK Then
                Dim TriggerOK As Boolean = FBCreateTrigger(UCase(Tabellenname), autoincfieldname, Kurzname, FB_Connection)
            End If
        End If
        Return Ergebnis
    End Function

    ''' <summary>
    ''' Creates the sequence G&lt;KURZNAME&gt;_&lt;FELD&gt; if the lookup finds nothing, then
    ''' restarts it at 1. True means both statements were issued, not that they succeeded.
    ''' </summary>
    Public Function FBCreateGenerator(ByVal Feldname As String, ByVal Kurzname As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then
            FB_Connection = FB_Tabellen
        End If
        Dim Ergebnis As Boolean = False
        Dim SQL As String = "SELECT RDB$GENERATOR_NAME FROM RDB$GENERATORS "
        Dim Vorhanden As String
        SQL = SQL & " WHERE RDB$GENERATOR_NAME = 'G" & Replace(UCase(Kurzname), "'", "''") & "_" & Replace(UCase(Feldname), "'", "''") & " ' ;"
        Vorhanden = FBGetOneStringValue(SQL, "", FB_Connection)
        If Vorhanden = "" Then
            SQL = "CREATE SEQUENCE G" & UCase(Kurzname) & "_" & UCase(Feldname) & ";"
            FBExecuteSQLNonQuery(SQL, FB_Connection)
            SQL = "ALTER SEQUENCE G" & UCase(Kurzname) & "_" & UCase(Feldname) & " RESTART WITH 1;"
            FBExecuteSQLNonQuery(SQL, FB_Connection)
            Ergebnis = True
        End If
        Return Ergebnis
    End Function

    ''' <summary>
    ''' Builds a BEFORE INSERT trigger that fills the key from the generator only when the insert
    ''' leaves it NULL, so explicit key values are kept. The trigger name and field are unquoted and
    ''' uppercased, while the table name is quoted. It always returns True.
    ''' </summary>
    Public Function FBCreateTrigger(ByVal Tabellenname As String, ByVal Feldname As String, ByVal Kurzname As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then
            FB_Connection = FB_Tabellen
        End If
        Dim SQL As String
        SQL = "CREATE TRIGGER TG" & UCase(Kurzname) & "_" & UCase(Feldname) & " FOR """ & UCase(Tabellenname) & """"
        SQL &= " ACTIVE BEFORE INSERT POSITION 0 "
        SQL &= " AS BEGIN " & vbCrLf
        SQL = SQL & " IF (NEW." & UCase(Feldname) & " IS NULL) THEN "
        SQL = SQL & " NEW." & UCase(Feldname) & " = GEN_ID"
        SQL = SQL & "(G" & UCase(Kurzname) & "_" & UCase(Feldname) & ",1);" & vbCrLf
        SQL &= "  END;"
        FBExecuteSQLNonQuery(SQL, FB_Connection)
        Return True
    End Function

    ''' <summary>
    ''' Drops the quoted, uppercased table and returns the success reported by FBExecuteSQLNonQuery.
    ''' </summary>
    Public Function FBDeleteTable(ByVal Tabellenname As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        If IsNothing(FB_Connection) Then
            FB_Connection = FB_Tabellen
        End If
        Dim Ergebnis As Boolean
        Dim SQL As String = "DROP TABLE """ & UCase(Tabellenname) & """;"
        If FBExecuteSQLNonQuery(SQL, FB_Connection) Then
            Ergebnis = True
        Else
            Ergebnis = False
        End If
        Return Ergebnis
    End Function
#End Region
End Module
