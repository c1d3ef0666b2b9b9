' Keeps program settings in a Firebird table that has one row per parameter name and one column
' per value type, and builds generic insert and update statements from hashtables. The form writer
' walks a form's controls and picks the value column from each control's name prefix. It takes the
' rest of the name as PARANAME and issues one UPDATE per control, so the rows must already exist.
' FBCreateAppParameter builds that table together with its index and triggers. FBCheckComputerName
' uses the ComputerName parameter to track which machine last started the program, and
' FBSQL_UpdateOrInsert_Hash runs parameterised statements on FB_Tabellen and leaves their outcome
' in FBEQWP.
Imports FirebirdSql.Data.FirebirdClient
Partial Module mdlFBDatenbank
    Public Enum FBProgramParameterType
        [STRING]
        PASSWORD
        [INTEGER]
        [DOUBLE]
        [BOOLEAN]
        [DATE]
        [LONG]
    End Enum
    ''' <summary>
    ''' Result holds success and Message holds the error text; FBExecuteQueryWithParameter returns
    ''' this, as the hashtable writer below reads it.
    ''' </summary>
    Public Structure FBExecuteQueryWithParameterResult
        Dim Result As Boolean
        Dim Message As String
    End Structure
    Public Structure FBDasiScriptStruct
        Dim ProgrammName As String
        Dim Datenbankdateiname As String
    End Structure


    ''' <summary>
    ''' Always returns True, because results of the individual updates are not checked. Without an
    ''' explicit connection it writes through FB_Tabellen.
    ''' </summary>
    Public Function FB_Formularfelder_Schreiben(FRM As Form, Optional Tabellenname As String = "APPPARAMETER", Optional ByVal FBCON As FbConnection = Nothing) As Boolean
        If IsNothing(FBCON) Then FBCON = FB_Tabellen
        Dim sql As String, SQLFld As String, SQLValue As String, DateValue As Date = Nothing
        Dim ParaName As String = ""
        For Each ctl In AllControls(FRM)
            ' Controls whose Tag contains "indirekt", in any case, are not written back by this
            ' routine.
            If InStr(StringNotNothing(ctl.Tag, "").ToLower, "indirekt") > 0 Then Continue For
            sql = "Update " & Tabellenname & " set "
            If ctl.Name.StartsWith("txt", StringComparison.CurrentCultureIgnoreCase) Then
                SQLFld = "STRINGVALUE"
                ' Text boxes with a password character are stored encrypted with FBPROTECTIONKEY
                ' instead of as plain text with doubled quotes.
                If CChar(CType(ctl, TextBox).PasswordChar) <> vbNullChar Then
                    SQLValue = CType(ctl, TextBox).Text
                    SQLValue = Text_Verschluesseln(FBPROTECTIONKEY, SQLValue)
                Else
                    SQLValue = Replacestr(CType(ctl, TextBox).Text, "'", "''")
                End If

                sql &= SQLFld & " = '" & SQLValue & "'"
                ' The text after the three-letter prefix becomes the parameter name, so txtServer
                ' updates the row whose PARANAME is SERVER.
                ParaName = Mid(ctl.Name, 4).ToUpper
                sql &= " where paraname = '" & ParaName & "';"
                FBExecuteSQLNonQuery(sql, FBCON)
            ElseIf ctl.Name.StartsWith("combo", StringComparison.CurrentCultureIgnoreCase) Then
                SQLFld = "STRINGVALUE"
                SQLValue = Replacestr(CType(ctl, ComboBox).Text, "'", "''")
                sql &= SQLFld & " = '" & SQLValue & "'"
                ' "combo" is five characters long, so the name starts at position 6: comboSprache
                ' gives SPRACHE.
                ParaName = Mid(ctl.Name, 6).ToUpper
                sql &= " where paraname = '" & ParaName & "';"
                FBExecuteSQLNonQuery(sql, FBCON)
            ElseIf ctl.Name.StartsWith("nud", StringComparison.CurrentCultureIgnoreCase) Then
                SQLFld = "DBLVALUE"
                ' Invariant culture makes the decimal separator a point, so 2,5 on a German system
                ' is written as 2.5, which the SQL literal needs.
                SQLValue = CType(ctl, NumericUpDown).Value.ToString(System.Globalization.CultureInfo.InvariantCulture)
                sql &= SQLFld & " = " & SQLValue
                ParaName = Mid(ctl.Name, 4).ToUpper
                sql &= " where paraname = '" & ParaName & "';"
                FBExecuteSQLNonQuery(sql, FBCON)
            ElseIf ctl.Name.StartsWith("chk", StringComparison.CurrentCultureIgnoreCase) Then
                SQLFld = "BOOLVALUE"
                ' CheckedListBox controls also begin with "chk" and are excluded here, so only
                ' plain check boxes are written as 1 or 0.
                If Not ctl.Name.StartsWith("chkListbox", StringComparison.CurrentCultureIgnoreCase) Then
                    If CType(ctl, CheckBox).Checked = True Then
                        SQLValue = "1"
                    Else
                        SQLValue = "0"
                    End If
                    sql &= SQLFld & " = " & SQLValue
                    ParaName = Mid(ctl.Name, 4).ToUpper
                    sql &= " where paraname = '" & ParaName & "';"
                    FBExecuteSQLNonQuery(sql, FBCON)
                End If

            ElseIf ctl.Name.StartsWith("dtp", StringComparison.CurrentCultureIgnoreCase) Then
                SQLFld = "DATEVALUE"
                ' If the control is not a DateTimePicker, DateValue keeps whatever it held before,
                ' which is Nothing until the first picker sets it.
                If ctl.GetType.ToString = "System.Windows.Forms.DateTimePicker" Then DateValue = CType(ctl, DateTimePicker).Value
                sql &= SQLFld & " = '" & DateValue & "'"
                ParaName = Mid(ctl.Name, 4).ToUpper
                sql &= " where paraname = '" & ParaName & "';"
                FBExecuteSQLNonQuery(sql, FBCON)
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Creates the table only when it is missing, but issues the index, the generator and both
    ''' triggers on every call, and always returns True.
    ''' </summary>
    Public Function FBCreateAppParameter() As Boolean
        Dim sql As String
        If Not FBExistsTable("Appparameter", Nothing) Then
            sql = "CREATE TABLE APPPARAMETER ("
            sql &= "  ID           BIGINT NOT NULL,"
            sql &= "  PARANAME     VARCHAR(255),"
            sql &= "  STRINGVALUE  BLOB SUB_TYPE TEXT SEGMENT SIZE 20,"
            sql &= "  INTVALUE     INTEGER,"
            sql &= "  DBLVALUE     DOUBLE PRECISION,"
            sql &= "BOOLVALUE    SMALLINT,"
            sql &= "LONGVALUE    BIGINT,"
            sql &= "DATEVALUE    TIMESTAMP,"
            sql &= "CHANGETIME   TIMESTAMP,"
            sql &= " /* Keys */ "
            sql &= " PRIMARY KEY(ID)"
            sql &= ");"
            FBExecuteSQLNonQuery(sql, Nothing)
        End If
        sql = "CREATE INDEX APPPARAMETER_PARANAME ON APPPARAMETER  (PARANAME);"
        FBExecuteSQLNonQuery(sql, Nothing)
        ' Sets CHANGETIME to the current timestamp on every insert and update, so callers never
        ' have to supply it.
        sql = "CREATE TRIGGER TGAPCT_CHANGETIME FOR APPPARAMETER "
        sql &= " ACTIVE BEFORE INSERT OR UPDATE POSITION 0 "
        sql &= " AS BEGIN " & vbCrLf
        sql &= " new.changetime = current_timestamp;" & vbCrLf
        sql &= "  END;"
        FBExecuteSQLNonQuery(sql, Nothing)
        Call FBCreateGenerator("ID", "GEN_ID", Nothing)
        ' Fills ID from the generator only when the insert supplies no ID, so explicit IDs are
        ' kept.
        sql = "CREATE TRIGGER APPPARAMETER_APPPARAMETER_TG FOR APPPARAMETER "
        sql &= " ACTIVE BEFORE INSERT POSITION 0 "
        sql &= " AS BEGIN " & vbCrLf
        sql &= " IF (NEW.ID IS NULL) THEN "
        sql &= " NEW.ID = GEN_ID(GGEN_ID_ID,1);" & vbCrLf
        sql &= "  END;"
        FBExecuteSQLNonQuery(sql, Nothing)

        Return True
    End Function

    ''' <summary>
    ''' A count of zero and an exception from the count both give False, so an existing but empty
    ''' table also counts as a failed check.
    ''' </summary>
    Public Function FBCheckFBConnection(Optional ByVal Tabelle As String = "APPPARAMETER", Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        Dim Rec As Integer
        Try
            Rec = FBGetRecordcount(Tabelle, "", FB_Connection)
        Catch ex As Exception
            Rec = 0
        End Try

        If Rec = 0 Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Returns False only when another machine's name is stored and the user picks Cancel;
    ''' otherwise it records this machine's name and returns True.
    ''' </summary>
    Public Function FBCheckComputerName() As Boolean
        Dim tname As String = ""
        Dim hostname As String = ""
        hostname = StringNOTDBNull(FBGetProgrammParameter("ComputerName", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "")
        tname = My.Computer.Name.ToUpper
        ' An empty stored name means no other instance is registered, so no warning is shown.
        If Not hostname = "" And Not hostname.ToUpper = tname Then
            Meldung = "Laut Datenbankeinstellung ist das Programm bereits auf dem Rechner mit den Namen: " & hostname & " gestartet." & vbCrLf
            Meldung &= "Diese Anwendung darf nicht zeitgleich auf unterschiedlichen Rechnern laufen!" & vbCrLf
            Meldung &= "Wurde die Anwendung auf dem anderen Rechner nicht korrekt beendet, ist jetzt aber nicht gestartet klicken Sie auf 'OK'" & vbCrLf
            Meldung &= "Klicken Sie OK, wenn Sie die Software startet wollen oder klicken Sie abbrechen, wenn die Software nicht gestartet werden soll." & vbCrLf
            ' Cancel is the default button, so pressing Enter leaves the program unstarted.
            Dim Antwort As DialogResult = MessageBox.Show(Meldung, "ACHTUNG - darf nicht auf mehreren PC gleichzeitig gestartet sein!", MessageBoxButtons.OKCancel, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button2, CType(0, MessageBoxOptions), False)
            If Antwort = DialogResult.Cancel Then
                Return False 'Quit Programm
            End If
        End If
        FBSetProgrammParameter("ComputerName", FBProgramParameterType.STRING, tname, "APPPARAMETER", Nothing)
        Return True
    End Function
    Public Enum FBFeldtypen
        TEXT
        SMALLINT
        [INTEGER]
        BIGINT
        FLOAT
        [DOUBLE]
        [DECIMAL]
        [DATE]
        TIME
        [TIMESTAMP]
        [BYTE]
        MEMO
        [BOOLEAN]
        HTML
    End Enum
    Public Enum FBMultipeFieldsType
        [STRING]
        [INTEGER]
        [DOUBLE]
        [BOOLEAN]
        [DATE]
    End Enum

    Public Enum FBSQLUorI_ENUM
        UPDATE
        INSERT
    End Enum
    ''' <summary>
    ''' Insert always returns 0 and only logs failures; update returns -1 on failure and 0 on
    ''' success. An empty hashtable returns 0 for both.
    ''' </summary>
    Function FBSQL_UpdateOrInsert_Hash(UorI As FBSQLUorI_ENUM, Tabellenname As String, Hashliste As Hashtable, Optional WhereAusdruck As String = "") As Long
        Dim Result As Long = 0
        Dim SQL As String
        Dim COM As FbCommand
        If Hashliste.Count = 0 Then
            Protokoll.WriteEntry("FBSQL_UpdateOrInsert_Hash: Keine Felder zum Einfügen / Aktualisieren vorhanden.", 999)
            Return 0 'Nichts zum Aktualisieren oder einfügen vorhanden - nicht wirklich ein Fehler
        End If
        If UorI = FBSQLUorI_ENUM.INSERT Then
            SQL = "insert into " & Tabellenname & " ("
            ' With keys NAME and WERT on table T this builds "insert into T (T.NAME,T.WERT) values
            ' (@NAME,@WERT);". Because the parameters are named, the order of the hashtable
            ' doesn't matter.
            For Each x In Hashliste
                Dim Hash As DictionaryEntry = x
                SQL &= Tabellenname & "." & Hash.Key.ToString & ","
            Next
            ' Drops the trailing comma left by the loop; the same step follows each list below.
            SQL = Left(SQL, SQL.Length - 1)
            SQL &= ") values ("
            For Each x In Hashliste
                Dim Hash As DictionaryEntry = x
                SQL &= "@" & Hash.Key.ToString & ","
            Next
            SQL = Left(SQL, SQL.Length - 1)
            SQL &= ");"
            ' Always uses the FB_Tabellen connection, whatever connection the table was created
            ' on.
            COM = New FbCommand(SQL, FB_Tabellen)
            For Each x In Hashliste
                Dim Hash As DictionaryEntry = x
                COM.Parameters.AddWithValue("@" & Hash.Key.ToString, Hash.Value)
            Next
            ' The outcome is stored in the module variable FBEQWP, so it stays readable after this
            ' function returns.
            FBEQWP = FBExecuteQueryWithParameter(COM)
            If FBEQWP.Result = False Then
                Meldung = "FBSQL_UpdateOrInsert_Hash: (neu) Es gab einen Fehler einen neuen Datensatz in die Tabelle: " & Tabellenname & " hinzuzufügen." & vbCrLf
                Meldung &= FBEQWP.Message
                Protokoll.WriteErrorEntry(Meldung & vbCrLf & SQL)
            End If
            Try
                COM.Dispose()
            Catch ex As Exception

            End Try

        Else 'Update-Teil
            ' The clause must begin with "where", in any case. This check stops an update without
            ' a condition from changing every row of the table.
            If WhereAusdruck.Trim.ToLower.StartsWith("where") = False Or WhereAusdruck.Trim = "" Then
                Protokoll.WriteErrorEntry("Kein Where-Ausdruck in der Updateabfrage angegeben. Hier kann nichts aktualisiert werden.")
                Return 0
            End If
            SQL = "update " & Tabellenname & " set "
            For Each x In Hashliste
                Dim Hash As DictionaryEntry = x
                SQL &= Tabellenname & "." & Hash.Key.ToString & "=@" & Hash.Key.ToString & ","
            Next
            SQL = Left(SQL, SQL.Length - 1)
            SQL &= " " & WhereAusdruck
            ' A semicolon is only added if the caller's clause doesn't already end with one.
            If WhereAusdruck.Trim.EndsWith(";") = False Then SQL &= ";"
            COM = New FbCommand(SQL, FB_Tabellen)
            For Each x In Hashliste
                Dim Hash As DictionaryEntry = x
                COM.Parameters.AddWithValue("@" & Hash.Key.ToString, Hash.Value)
            Next
            FBEQWP = FBExecuteQueryWithParameter(COM)
            If FBEQWP.Result = False Then
                Protokoll.WriteEntry("FBSQL_UpdateOrInsert_Hash: (update) " & FBEQWP.Message & vbCrLf & SQL, 999)
                Result = -1
            Else
                Result = 0
            End If
            Try
                COM.Dispose()
            Catch ex As Exception

            End Try
        End If
        Return Result
    End Function

End Module
