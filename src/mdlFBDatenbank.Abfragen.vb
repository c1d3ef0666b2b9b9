' Runs Firebird commands and metadata lookups, using the shared connection FB_Tabellen whenever
' the caller passes none. The command-running methods share the module flag FB_EXECUTE as a busy
' marker. Each waits for the flag to clear, sets it, runs its command, then clears it again.
' FBExistsField remembers fields it has found in FBExistsField_List. FBGetMultipleDataSQL reads
' one row into FBMultipleFieldNames_HASH, whose entries name both the columns and how to convert
' them. FBDaSiScript_erstellen writes the gbak backup and restore batch files, and failures while
' logging to Protokoll are swallowed throughout.
Imports FirebirdSql.Data.FirebirdClient
Imports System.IO

Partial Module mdlFBDatenbank

    ' Die Namen der Felder, die benötigt werden.

    ' Liste besteht aus Name@@@Feld

    Public Function FBExecuteQueryWithParameter(ByVal FBKommando As FbCommand) As FBExecuteQueryWithParameterResult
        ' Result starts as success with an empty message; only the Catch below changes either
        ' field, so callers test Result.Result.
        Dim Result As New FBExecuteQueryWithParameterResult
        Dim ii As Integer

        ' Commands built without a connection are run against the shared FB_Tabellen.
        If IsNothing(FBKommando.Connection) Then
            FBKommando.Connection = FB_Tabellen
        End If


        Result.Result = True
        Result.Message = ""

        Dim Ablaufsicherung As Integer = 0

        ' Waits at most 500 rounds of 10 ms, about five seconds, for another command to finish;
        ' after that it goes on regardless and takes the flag anyway.
        While FB_EXECUTE And Ablaufsicherung < 500
            Threading.Thread.Sleep(10)
            Ablaufsicherung = Ablaufsicherung + 1
        End While

        ' Both the success and the failure path clear the flag again, so the next caller's wait
        ' loop ends at once instead of running its full five seconds.
        FB_EXECUTE = True


        Try
            FBKommando.ExecuteNonQuery()
            FB_EXECUTE = False

            Result.Result = True

        Catch ex As Exception
            FB_EXECUTE = False
            Result.Result = False
            Result.Message = ex.Message
            ' The log entry holds the SQL text, the caller, the error and every parameter as
            ' "name: value;", with DBNull values written as empty text.
            Meldung = "FBExecuteQueryWithParameter: " & vbNewLine & FBKommando.CommandText & vbNewLine &
                GetCallingProcedure() & vbNewLine & ex.Message & vbNewLine & " PARAMETER: " & vbNewLine
            For ii = 0 To FBKommando.Parameters.Count - 1
                Meldung = Meldung & FBKommando.Parameters(ii).ParameterName & ": " & StringNOTDBNull(FBKommando.Parameters(ii).Value, "") & ";" & vbNewLine
            Next

            ' The command is disposed here and again after the Try, where a second Dispose is
            ' wrapped so it cannot throw; the success path relies on that later call.
            FBKommando.Dispose()
            Try
                Protokoll.WriteErrorEntry(Meldung)
            Catch ex2 As Exception

            End Try

            ' Meldung is rebuilt as just the error and the caller, so the check below tests only
            ' the exception text.
            Meldung = ex.Message & vbNewLine & GetCallingProcedure()

            ' The text is the German runtime message of a null-reference error; only that case
            ' shows the dialog and ends the program, and every other failure simply returns Result
            ' False to the caller.
            If InStr(Meldung, "Der Objektverweis wurde nicht auf eine Objektinstanz festgelegt") > 0 Then

                Try
                    Protokoll.WriteErrorEntry("FBExecuteQueryWithParameter: " & Meldung)
                Catch ex2 As Exception

                End Try

                Meldung = "Es ist ein Fehler beim Zugriff die eigene Datenbankdatei aufgetreten."
                Meldung = Meldung & "Das Programm muss beendet werden."
                Meldung = Meldung & "Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbNewLine
                MessageBox.Show(Meldung, "Schwerwiegender Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, 0, False)
                Programm_Abbruch()

            End If



        End Try

        Try
            FBKommando.Dispose()
        Catch ex As Exception

        End Try

        ' On failure Result.Message holds the exception text, and on success it is empty.
        Return Result

    End Function


    ''' <summary>
    ''' Looks the field up in Firebird's system table RDB$RELATION_FIELDS, uppercasing both names
    ''' and doubling single quotes so they can sit inside SQL literals; for example ("kunden",
    ''' "name") queries RDB$FIELD_NAME = 'NAME' and RDB$Relation_Name = 'KUNDEN'. Any non-empty
    ''' result means the field exists.
    ''' </summary>
    Public Function FBCheckIfFieldExists(ByVal Tabellenname As String, ByVal Tabellenfeld As String, Optional ByVal FB_Connection As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As Boolean

        Dim Sql As String
        Dim Resultstr As String

        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen

        Sql = " SELECT first 1 (RDB$FIELD_NAME) FROM RDB$RELATION_FIELDS "
        Sql = Sql & " WHERE RDB$FIELD_NAME = '" & Replace(UCase(Tabellenfeld), "'", "''") & "'"
        Sql = Sql & " and RDB$Relation_Name = '" & Replace(UCase(Tabellenname), "'", "''") & "';"
        ' The empty default is the value the check below treats as "not found".
        Resultstr = FBGetOneStringValue(Sql, "", FB_Connection)

        If Resultstr <> "" Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Rebuilds DBBackup.bat and DBRESTORE.bat under CommonAppDataFolder\Datenbank from the program
    ''' name and database path in FBDasiDaten. Datenbankdateiname must be given without extension,
    ''' because ".fdb", ".fbk" and ".cpy" are appended to it. The function always returns True,
    ''' though errors while creating or writing a file are not caught here.
    ''' </summary>
    Public Function FBDaSiScript_erstellen(ByVal FBDasiDaten As FBDasiScriptStruct) As Boolean

        Dim outstream As FileStream = Nothing
        Dim writer As StreamWriter = Nothing
        Dim Zeile As String

        Dim Outfile As String

        Outfile = CommonAppDataFolder & "\Datenbank\DBBackup.bat"

        ' If the old script cannot be deleted, the failure is only logged; the File.Exists test
        ' further down then skips writing, so the old script stays in place.
        If File.Exists(Outfile) Then
            Try
                File.Delete(Outfile)
            Catch ex As Exception

                Try
                    Protokoll.WriteErrorEntry("FBDaSiScript_erstellen: " & Outfile & " konnte nicht gelöscht werden: " & ex.Message)
                Catch exc As Exception

                End Try

            End Try

        End If

        ' A missing folder is logged and no script is written; the folder is not created here.
        If Not Directory.Exists(Path.GetDirectoryName(Outfile)) Then

            Try
                Protokoll.WriteErrorEntry("Der Ordner für DBBackup kann nicht gefunden werden: " & Path.GetDirectoryName(Outfile))
            Catch ex As Exception

            End Try

        Else
            If Not File.Exists(Outfile) Then

                outstream = New FileStream(Outfile, FileMode.OpenOrCreate, FileAccess.Write, FileShare.Read)
                writer = New StreamWriter(outstream)
                writer.AutoFlush = True

                Zeile = "@ECHO *******************************************"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO **                                       **"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO **  DATENSICHERUNG STARTEN               **"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO **                                       **"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO *******************************************"
                writer.WriteLine(ANSI_To_DOS(Zeile))

                ' The PAUSE after this line gives the user time to close the program before gbak
                ' touches the database file.
                Zeile = "@ECHO Die Datenbank wird nun gepackt - dazu muss " & FBDasiDaten.ProgrammName & " beendet sein!"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@PAUSE"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                ' Only the gbak path is quoted, because the startup folder may contain spaces. For
                ' example, with "C:\Daten\firma" the line runs gbak -user SYSDBA -b
                ' C:\Daten\firma.fdb C:\Daten\firma.fbk.
                Zeile = "@" & Chr(34) & Application.StartupPath & "\gbak.exe" & Chr(34) &
                        " -user SYSDBA -b " & FBDasiDaten.Datenbankdateiname & ".fdb " & FBDasiDaten.Datenbankdateiname & ".fbk"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO ."
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO *******************************************"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO **                                       **"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO **  FERTIG - BITTE MELDUNGEN BEACHTEN    **"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO **                                       **"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO *******************************************"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO ."
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@PAUSE"
                writer.WriteLine(ANSI_To_DOS(Zeile))

            End If
            ' writer and outstream stay Nothing when the file was not written; the writer is
            ' closed before the stream beneath it.
            If Not writer Is Nothing Then
                writer.Close()
            End If
            If Not outstream Is Nothing Then
                outstream.Close()
            End If

        End If


        ' RESTORESCRIPT:
        Outfile = CommonAppDataFolder & "\Datenbank\DBRESTORE.bat"

        ' The restore script follows the same delete, check folder and write sequence as the
        ' backup script.
        If File.Exists(Outfile) Then

            Try
                File.Delete(Outfile)
            Catch ex As Exception

                Try
                    Protokoll.WriteErrorEntry("FBDaSiScript_erstellen: " & Outfile & " konnte nicht gelöscht werden: " & ex.Message)
                Catch exc As Exception

                End Try

            End Try

        End If


        If Not Directory.Exists(Path.GetDirectoryName(Outfile)) Then
            Try
                Protokoll.WriteErrorEntry("Der Ordner für DBRestore kann nicht gefunden werden: " & Path.GetDirectoryName(Outfile))
            Catch ex As Exception

            End Try

        Else

            If Not File.Exists(Outfile) Then

                outstream = New FileStream(Outfile, FileMode.OpenOrCreate, FileAccess.Write, FileShare.Read)
                writer = New StreamWriter(outstream)
                writer.AutoFlush = True

                Zeile = "@ECHO *******************************************"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO **                                       **"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO **  DATENRUECKSICHERUNG STARTEN          **"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO **                                       **"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO *******************************************"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO Die Datenbank wird nun zurueckgesichert - dazu muss " & FBDasiDaten.ProgrammName & " beendet sein!"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@PAUSE"
                writer.WriteLine(ANSI_To_DOS(Zeile))

                Zeile = "@ECHO Die original Datenbank wird zunaechst als .cpy gesichert."
                writer.WriteLine(ANSI_To_DOS(Zeile))
                ' The order matters: the old .cpy is removed first so the rename can succeed, and
                ' the live .fdb is kept as .cpy before gbak writes a new .fdb from the .fbk.
                Zeile = "del " & FBDasiDaten.Datenbankdateiname & ".cpy"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@Ren " & FBDasiDaten.Datenbankdateiname & ".fdb " & FBDasiDaten.Datenbankdateiname & ".cpy"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO ."
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO Fertig mit der Sicherungskopie - nun wird zurueckgesichert."
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@PAUSE"
                writer.WriteLine(ANSI_To_DOS(Zeile))

                ' The -rep switch lets gbak replace an existing database, and the restore reads
                ' the .fbk that the backup script produces.
                Zeile = "@" & Chr(34) & Application.StartupPath & "\gbak.exe" & Chr(34) &
                        " -rep  " & FBDasiDaten.Datenbankdateiname & ".fbk " & FBDasiDaten.Datenbankdateiname & ".fdb " & " -user SYSDBA"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO ."
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO *******************************************"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO **                                       **"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO **  FERTIG - BITTE MELDUNGEN BEACHTEN    **"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO **                                       **"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO *******************************************"
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@ECHO ."
                writer.WriteLine(ANSI_To_DOS(Zeile))
                Zeile = "@PAUSE"
                writer.WriteLine(ANSI_To_DOS(Zeile))

            End If
            If Not writer Is Nothing Then
                writer.Close()
            End If
            If Not outstream Is Nothing Then
                outstream.Close()
            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Works like FBCheckIfFieldExists but adds a cache and optional case handling. Only found
    ''' fields are cached, so a missing field is queried again on every call and is found once it
    ''' has been added. The cache key uses the names as passed, so "kunden" and "KUNDEN" are cached
    ''' as separate entries.
    ''' </summary>
    Public Function FBExistsField(ByVal Tabellenname As String, ByVal Tabellenfeld As String,
                            Optional ByVal FB_Connection As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing,
                            Optional ByVal MitUpperCase As Boolean = True) As Boolean

        Dim Sql As String
        Dim Resultstr As String

        ' This preset False is what the Else branch returns.
        FBExistsField = False

        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen

        'Falls schon implementiert, nicht suchen sondern sofort True liefern:
        If FBExistsField_List.Contains(Tabellenname & "@@@" & Tabellenfeld) Then
            Return True
        End If

        Sql = " SELECT first 1 (RDB$FIELD_NAME) FROM RDB$RELATION_FIELDS "

        ' With MitUpperCase False the names are compared verbatim, which is needed for identifiers
        ' stored in mixed case.
        If MitUpperCase Then
            Sql = Sql & " WHERE RDB$FIELD_NAME = '" & Replace(UCase(Tabellenfeld), "'", "''") & "'"
            Sql = Sql & " and RDB$Relation_Name = '" & Replace(UCase(Tabellenname), "'", "''") & "';"
        Else
            Sql = Sql & " WHERE RDB$FIELD_NAME = '" & Replace(Tabellenfeld, "'", "''") & "'"
            Sql = Sql & " and RDB$Relation_Name = '" & Replace(Tabellenname, "'", "''") & "';"
        End If

        Resultstr = FBGetOneStringValue(Sql, "", FB_Connection)

        If Resultstr <> "" Then

            ' The Contains guard keeps each key in the list only once.
            If Not FBExistsField_List.Contains(Tabellenname & "@@@" & Tabellenfeld) Then FBExistsField_List.Add(Tabellenname & "@@@" & Tabellenfeld)

            Return True
        Else
            Return FBExistsField
        End If

    End Function


    ''' <summary>
    ''' Reads one row of Tablename into FBMultipleFieldNames_HASH and always returns "TRUE". On
    ''' entry each key is a column name and each value a type code; when a row is read, each value
    ''' is replaced by that column's data. The hashtable needs at least one key for the column list.
    ''' </summary>
    Public Function FBGetMultipleDataSQL(Optional ByVal Tablename As String = "BPPARAMETER", Optional ByVal ID As Long = 0, Optional ByVal fbcon As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As String

        Dim Sql As String
        Dim Command As FbCommand
        Dim DR As FirebirdSql.Data.FirebirdClient.FbDataReader
        Dim De As DictionaryEntry
        Dim i As Integer
        Dim MultipleFieldNames_HASH_Clone As Hashtable

        If IsNothing(fbcon) Then fbcon = FB_Tabellen

        ' Uppercasing lets any spelling of "bpparameter" match the comparison below.
        Tablename = UCase(Tablename)

        Sql = ""

        i = 0
        ' ID 0 means "choose one". For BPPARAMETER that is BPParameter_ID when it is set, and
        ' otherwise the smallest ID in the table; for example "kunden" gives "SELECT
        ' Min(KUNDEN.ID) AS Min_ID FROM KUNDEN;". If that query fails, ID stays 0.
        If ID = 0 Then

            If Tablename = "BPPARAMETER" And Not BPParameter_ID = 0 Then
                ID = BPParameter_ID
            Else

                Sql = "SELECT Min(" & Tablename & ".ID) AS Min_ID FROM " & Tablename & ";"
                Command = New FbCommand(Sql, fbcon)
                i = 0

                While FB_EXECUTE And i < 500
                    Threading.Thread.Sleep(10)
                    i = i + 1
                End While

                FB_EXECUTE = True
                Try
                    ID = IntegerNotDBNull(Command.ExecuteScalar, 0)
                Catch ex As Exception

                End Try
                Try
                    Command.Dispose()
                Catch ex As Exception

                End Try
                FB_EXECUTE = False

            End If
        End If

        Sql = "Select "

        ' The keys become the column list, and Left drops the trailing comma. For example, keys
        ' NAME and ORT with ID 7 give "Select  NAME, ORT from KUNDEN where id = 7;".
        For Each De In FBMultipleFieldNames_HASH
            Sql = Sql & " " & De.Key.ToString.ToUpper & ","
        Next

        Sql = Left(Sql, Sql.Length - 1)

        Sql = Sql & " from " & Tablename & " where id = " & ID & ";"

        i = 0

        While FB_EXECUTE And i < 500
            Threading.Thread.Sleep(10)
            i = i + 1
        End While

        FB_EXECUTE = True

        Command = New FbCommand(Sql, fbcon)
        DR = Nothing

        MultipleFieldNames_HASH_Clone = New Hashtable

        ' The loop below enumerates this copy because it assigns into FBMultipleFieldNames_HASH,
        ' and changing a Hashtable while a For Each runs over it makes the enumerator throw.
        MultipleFieldNames_HASH_Clone = CType(FBMultipleFieldNames_HASH.Clone, Hashtable)

        Try
            DR = Command.ExecuteReader()

            ' If no row matches the ID, every entry keeps its type code.
            While DR.Read()
                For Each De In MultipleFieldNames_HASH_Clone
                    ' The codes are 1 for integer, 2 for double, 3 for Boolean, 4 for date (with
                    ' 1/1/1900 for DBNull), and 0 or any other value for string; DBNull becomes
                    ' the given default.
                    Select Case CInt(De.Value)
                        Case 1                ' Long
                            FBMultipleFieldNames_HASH(De.Key) = IntegerNotDBNull(DR.Item(De.Key.ToString), 0)
                        Case 3                ' Boolean
                            FBMultipleFieldNames_HASH(De.Key) = BooleanNotDBnull(DR.Item(De.Key.ToString), False)
                        Case 4                ' Date
                            FBMultipleFieldNames_HASH(De.Key) = DateNOTDBNull(DR.Item(De.Key.ToString), #1/1/1900#)
                        Case 2                ' double
                            FBMultipleFieldNames_HASH(De.Key) = DoubleNOTDBNull(DR.Item(De.Key.ToString), 0.0)
                        Case 0              ' String
                            FBMultipleFieldNames_HASH(De.Key) = StringNOTDBNull(DR.Item(De.Key.ToString), "")
                        Case Else
                            FBMultipleFieldNames_HASH(De.Key) = StringNOTDBNull(DR.Item(De.Key.ToString), "")
                    End Select
                Next
            End While

        Catch ex As Exception
            ' Read errors are only logged, and the function still returns "TRUE".
            Meldung = ex.Message & vbNewLine & GetCallingProcedure()

            Meldung = Meldung & " Fehler beim Versuch Daten aus der Firebird Datenbank zu lesen."

            Try
                Protokoll.WriteErrorEntry("FBGETMultipleDataSQL: " & Meldung)
            Catch ex2 As Exception

            End Try
        End Try

        Try
            ' DR is still Nothing if ExecuteReader failed, so Close sits inside its own Try.
            DR.Close()
        Catch ex As Exception

        End Try

        MultipleFieldNames_HASH_Clone.Clear()

        Command.Dispose()

        ' The busy flag is cleared only after the reader is closed and the command is disposed.
        FB_EXECUTE = False

        Return "TRUE"

    End Function

End Module
