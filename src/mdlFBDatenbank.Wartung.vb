' Maintenance helpers for a Firebird database: they drop triggers and sequences found by naming
' pattern, empty tables, drop columns together with their index, back up and restore through
' gbak.exe or the FbBackup service, compact by backing up and then restoring, count rows, and set
' locks, delete rows or release locks through per-table stored procedures. Most database calls
' fall back to the shared FB_Tabellen connection when none is passed. The trigger, sequence and
' count routines share the FB_EXECUTE flag as a busy marker. They wait up to 500 × 10 ms (about
' five seconds) for it to clear, then go ahead regardless, set it, and clear it before returning.
' FBCompact relies on FBBackup returning exactly "-----" when gbak prints nothing.
Imports FirebirdSql.Data.FirebirdClient
Imports FirebirdSql.Data.Services
Partial Module mdlFBDatenbank


    ''' <summary>
    ''' Reads every non-system trigger. With "ALLE" it drops all triggers of the table that match
    ''' the pattern. Otherwise it drops only the first trigger whose name contains
    ''' TG_&lt;TABLE&gt;_&lt;Feldname&gt; or equals Feldname ignoring case; for example "kunde" and
    ''' "ID" give TG_KUNDE_ID, which matches TG_KUNDE_ID_BI. In that branch Feldname is not
    ''' upper-cased. The result is True on every path, even when the reader could not be opened.
    ''' </summary>
    Function FBDeleteTrigger(ByVal Tabellenname As String, Optional ByVal Feldname As String = "ALLE",
                             Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean

        Dim SQL As String
        Dim sc As FbCommand
        Dim rd As FbDataReader
        Dim i As Integer
        Dim i2 As String

        If IsNothing(FB_Connection) Then
            FB_Connection = FB_Tabellen
        End If
        SQL = "SELECT * FROM RDB$TRIGGERS WHERE RDB$SYSTEM_FLAG IS NULL OR RDB$SYSTEM_FLAG = 0"


        sc = New FbCommand(SQL, FB_Connection)
        rd = Nothing
        ' Waits at most 500 rounds of 10 ms for another routine to clear FB_EXECUTE. After that it
        ' proceeds anyway.
        Do Until FB_EXECUTE = False Or i >= 500
            System.Threading.Thread.Sleep(10)
            i = i + 1
        Loop
        ' Both the normal end of the loop and the jump to NichtGefunden reach the reset to False
        ' further down.
        FB_EXECUTE = True
        ' A failing query is swallowed and leaves rd as Nothing, which skips straight to the
        ' cleanup.
        Try
            rd = sc.ExecuteReader
        Catch ex As Exception

        End Try
        If IsNothing(rd) Then
            GoTo NichtGefunden
        End If
        Do While rd.Read
            ' Firebird system table names are fixed-width CHAR values padded with blanks, so they
            ' are trimmed before matching and before being spliced into DROP TRIGGER.
            i2 = Trim(CStr(rd("RDB$TRIGGER_NAME")))
            If Feldname = "ALLE" Then
                ' Substring match with case-sensitive comparison: every trigger of this table whose
                ' name contains TG_ plus the upper-cased table name is dropped.
                If InStr(i2, "TG_" & UCase(Tabellenname), CompareMethod.Binary) > 0 AndAlso Trim(StringNOTDBNull(rd("RDB$RELATION_NAME"), "")) = UCase(Tabellenname) Then
                    SQL = "DROP TRIGGER " & i2
                    FBExecuteSQLNonQuery(SQL, FB_Connection)
                End If
            Else
                If InStr(i2, "TG_" & UCase(Tabellenname) & "_" & Feldname, CompareMethod.Binary) > 0 _
                Or (i2.ToUpper _
                = Feldname.ToUpper) Then
                    SQL = "DROP TRIGGER " & i2
                    FBExecuteSQLNonQuery(SQL, FB_Connection)
                    ' Leaves after the first match, so a second trigger matching the same field
                    ' pattern stays in place.
                    Exit Do
                End If
            End If
        Loop
NichtGefunden:
        Try
            ' When the jump came from a failed query, rd is Nothing; the exception from Close is
            ' caught here so the flag reset below still runs.
            rd.Close()
        Catch ex As Exception

        End Try

        sc.Dispose()
        FB_EXECUTE = False
        Return True
    End Function
    ''' <summary>
    ''' Drops sequences whose name contains G&lt;KURZNAME&gt;_ anywhere, not only as a prefix. For
    ''' example "kd" gives GKD_, which matches GKD_ID. The result is False only when the generator
    ''' list could not be read, and True otherwise, even if individual drops fail.
    ''' </summary>
    Function FBDeleteGenerator(ByVal kurzname As String, Optional ByVal Feldname As String = "ALLE",
                               Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean

        Dim SQL As String
        Dim sc As FbCommand
        Dim rd As FbDataReader
        Dim i2 As String
        Dim i As Integer
        If IsNothing(FB_Connection) Then
            FB_Connection = FB_Tabellen
        End If
        SQL = "SELECT RDB$GENERATOR_NAME   FROM RDB$GENERATORS WHERE RDB$SYSTEM_FLAG=0;"

        sc = New FbCommand(SQL, FB_Connection)
        Dim Ergebnis As Boolean
        Ergebnis = False
        rd = Nothing
        Do Until FB_EXECUTE = False Or i >= 500
            System.Threading.Thread.Sleep(10)
            i = i + 1
        Loop
        FB_EXECUTE = True
        Try
            rd = sc.ExecuteReader
        Catch ex As Exception

        End Try
        If IsNothing(rd) Then
            GoTo NichtGefunden
        End If
        Do While rd.Read
            i2 = Trim(CStr(rd("RDB$GENERATOR_NAME")))
            If Feldname = "ALLE" Then
                ' Each drop runs on FB_Tabellen rather than on FB_Connection, and its errors are
                ' ignored so the remaining sequences are still tried.
                If InStr(i2, "G" & UCase(kurzname) & "_", CompareMethod.Binary) > 0 Then
                    SQL = "DROP SEQUENCE " & i2
                    Try
                        Using dc As New FbCommand(SQL, FB_Tabellen)
                            dc.ExecuteNonQuery()
                        End Using
                    Catch ex As Exception

                    End Try

                End If
            Else
                ' The field part is upper-cased here: "kd" and "nr" give GKD_NR.
                If InStr(i2, "G" & UCase(kurzname) & "_" & UCase(Feldname), CompareMethod.Binary) > 0 Then
                    SQL = "DROP SEQUENCE " & i2
                    Try
                        Using dc As New FbCommand(SQL, FB_Tabellen)
                            dc.ExecuteNonQuery()
                        End Using
                    Catch ex As Exception

                    End Try

                End If
            End If

        Loop
        ' Skipped by the GoTo, so a failed read returns False.
        Ergebnis = True
NichtGefunden:
        Try
            rd.Close()
        Catch ex As Exception

        End Try

        sc.Dispose()
        FB_EXECUTE = False
        Return Ergebnis
    End Function
    ''' <summary>
    ''' Returns False when the table does not exist or the DELETE fails. The name is quoted, which
    ''' makes Firebird match it case-sensitively, so it is upper-cased to hit tables created with
    ''' unquoted names.
    ''' </summary>
    Function FBDeleteTableContent(ByVal Tabellenname As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean

        Dim sql As String

        If IsNothing(FB_Connection) Then
            FB_Connection = FB_Tabellen
        End If
        If FBCheckIfTableExists(Tabellenname, FB_Connection) = False Then
            Return False
        End If


        sql = "DELETE FROM " & ControlChars.Quote & UCase(Tabellenname) & ControlChars.Quote & ";"
        If FBExecuteSQLNonQuery(sql, FB_Connection) Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Drops the index named &lt;FIELD&gt;_INDEX first, because Firebird refuses to drop a column
    ''' while an index uses it. That result is ignored, since the index may not exist. The column is
    ''' altered away only if FBExistsField finds it. Always returns True.
    ''' </summary>
    Function FBDeleteTableField(ByVal Tabellenname As String, ByVal Tabellenfeld As String,
                                Optional ByVal FB_Connection As FbConnection = Nothing) As Boolean
        Dim sql As String
        If IsNothing(FB_Connection) Then
            FB_Connection = FB_Tabellen
        End If

        sql = "DROP INDEX " & ControlChars.Quote & UCase(Tabellenfeld) & "_INDEX" & ControlChars.Quote & " ;"
        FBExecuteSQLNonQuery(sql, FB_Connection)

        If FBExistsField(Tabellenname, Tabellenfeld, FB_Connection, True) Then

            sql = "ALTER TABLE " & UCase(Tabellenname) & " DROP " & UCase(Tabellenfeld) & ";"
            FBExecuteSQLNonQuery(sql, FB_Connection)

        End If
        ' Emptied on every call, whether or not a column was actually dropped.
        FBExistsField_List.Clear()
        Return True
    End Function

    ''' <summary>
    ''' Runs gbak.exe from the application folder with -B source target and returns the captured
    ''' stdout, "-----" and stderr joined together. A German message is returned instead, without
    ''' running gbak, when gbak is missing, when source and target are the same string, or when an
    ''' existing target cannot be deleted.
    ''' </summary>
    Function FBBackup(ByVal Quelldatei As String, ByVal Zieldatei As String) As String
        Dim ProcessParameter As String
        Dim ProcessPfad As String = System.Windows.Forms.Application.StartupPath & "\gbak.exe"
        Dim exe As Process
        meldung = "Quelldatei: " & Quelldatei & " - Zieldatei: " & Zieldatei
        Try
            Protokoll.WriteEntry("FBBackup: " & meldung, 999)
        Catch ex As Exception

        End Try
        If Not System.IO.File.Exists(ProcessPfad) Then Return System.Windows.Forms.Application.StartupPath & "\gbak.exe nicht gefunden"

        If Quelldatei = Zieldatei Then
            Return "Quelldatei und Zieldatei dürfen nicht identisch sein!"
        End If
        If System.IO.File.Exists(Zieldatei) Then
            Try
                System.IO.File.Delete(Zieldatei)
            Catch ex As Exception
                Return "Die Zieldatei: " & Zieldatei & " kann nicht gelöscht werden."
            End Try
        End If
        ' Inside the IDE, paths on drive H: are remapped. Mid(…, 3) keeps the part from the
        ' backslash on, so "H:\db\a.fdb" becomes "C:\kunden\db\a.fdb".
        If IsIde() Then
            If ProcessPfad.StartsWith("H:\") Then
                ProcessPfad = Mid(ProcessPfad, 3)
                ProcessPfad = "C:\kunden" & ProcessPfad

            End If
            If Zieldatei.StartsWith("H:\") Then
                Zieldatei = Mid(Zieldatei, 3)
                Zieldatei = "C:\kunden" & Zieldatei
            End If
            If Quelldatei.StartsWith("H:\") Then
                Quelldatei = Mid(Quelldatei, 3)
                Quelldatei = "C:\kunden" & Quelldatei
            End If
        End If

        exe = New Process
        ' Without a connection builder, or for an embedded server, gbak is run as SYSDBA with no
        ' password. Otherwise the user and password come from FBcsb.
        If IsNothing(FBcsb) Then
            ProcessParameter = "-B "
            ProcessParameter = ProcessParameter & ControlChars.Quote & Quelldatei & ControlChars.Quote & " " &
                ControlChars.Quote & Zieldatei & ControlChars.Quote & " -user SYSDBA"
        ElseIf FBcsb.ServerType = FbServerType.Embedded Then
            ProcessParameter = "-B "
            ProcessParameter = ProcessParameter & ControlChars.Quote & Quelldatei & ControlChars.Quote & " " &
                ControlChars.Quote & Zieldatei & ControlChars.Quote & " -user SYSDBA"
        Else
            ProcessParameter = "-B "
            ProcessParameter = ProcessParameter & ControlChars.Quote & Quelldatei & ControlChars.Quote & " " &
                ControlChars.Quote & Zieldatei & ControlChars.Quote & " -user " & FBcsb.UserID &
                " -pass " & FBcsb.Password
        End If
        ' The protocol entry gets a copy of the arguments with the password replaced by ****; the
        ' real arguments still carry it.
        Dim LogParameter As String = ProcessParameter
        If Not IsNothing(FBcsb) AndAlso Not String.IsNullOrEmpty(FBcsb.Password) Then
            LogParameter = LogParameter.Replace(" -pass " & FBcsb.Password, " -pass ****")
        End If
        Try
            Protokoll.WriteEntry(ProcessPfad & " " & LogParameter, 999)
        Catch ex As Exception

        End Try
        exe.StartInfo.FileName = ProcessPfad & " "
        exe.StartInfo.Arguments = ProcessParameter
        exe.StartInfo.UseShellExecute = False
        exe.StartInfo.CreateNoWindow = True
        exe.StartInfo.RedirectStandardOutput = True
        exe.StartInfo.RedirectStandardError = True
        exe.Start()
        ' With no output on either stream the result is exactly "-----", which FBCompact treats as
        ' success.
        Dim output As String = exe.StandardOutput.ReadToEnd()
        Dim Fehler As String = exe.StandardError.ReadToEnd()
        exe.WaitForExit()

        Return output & "-----" & Fehler

    End Function

    ''' <summary>
    ''' Backs up through the Firebird services API instead of gbak. For an embedded server it
    ''' returns True without doing anything. The target sits beside the database with extension
    ''' .FBK: "D:\daten\firma.fdb" gives "D:\daten\firma.FBK". An existing .FBK is deleted first,
    ''' and False is returned only when Execute throws.
    ''' </summary>
    Function FBBackup_NET() As Boolean
        Dim bf As New FbBackup
        Dim Zieldatei As String
        If FBcsb.ServerType = FbServerType.Embedded Then Return True
        Zieldatei = System.IO.Path.GetDirectoryName(FBcsb.Database.ToString) & "\" &
            System.IO.Path.GetFileNameWithoutExtension(FBcsb.Database.ToString) & ".FBK"
        If IO.File.Exists(Zieldatei) Then
            IO.File.Delete(Zieldatei)
        End If
        bf.ConnectionString = FBcsb.ToString
        bf.BackupFiles.Add(New FbBackupFile(Zieldatei, 2048))
        bf.Verbose = True
        FBBackup_NET = True
        Try
            bf.Execute()
        Catch ex As Exception
            FBBackup_NET = False
        End Try


    End Function
    ''' <summary>
    ''' Mirrors FBBackup but uses gbak -REP, which replaces an existing database at the target.
    ''' Unlike FBBackup it neither compares source and target nor deletes the target beforehand. It
    ''' applies the same IDE path remapping, credential choice and password masking.
    ''' </summary>
    Function FBRestore(ByVal Quelldatei As String, ByVal Zieldatei As String) As String
        Dim ProcessParameter As String
        Dim ProcessPfad As String = System.Windows.Forms.Application.StartupPath & "\gbak.exe"
        Dim exe As Process

        If Not System.IO.File.Exists(ProcessPfad) Then Return System.Windows.Forms.Application.StartupPath & "\gbak.exe nicht gefunden"


        If IsIde() Then
            If ProcessPfad.StartsWith("H:\") Then
                ProcessPfad = Mid(ProcessPfad, 3)
                ProcessPfad = "C:\kunden" & ProcessPfad

            End If
            If Zieldatei.StartsWith("H:\") Then
                Zieldatei = Mid(Zieldatei, 3)
                Zieldatei = "C:\kunden" & Zieldatei
            End If
            If Quelldatei.StartsWith("H:\") Then
                Quelldatei = Mid(Quelldatei, 3)
                Quelldatei = "C:\kunden" & Quelldatei
            End If
        End If

        exe = New Process
        If IsNothing(FBcsb) Then
            ProcessParameter = "-REP "
            ProcessParameter = ProcessParameter & ControlChars.Quote & Quelldatei & ControlChars.Quote & " " &
            ControlChars.Quote & Zieldatei & ControlChars.Quote & " -user SYSDBA"
        ElseIf FBcsb.ServerType = FbServerType.Embedded Then
            ProcessParameter = "-REP "
            ProcessParameter = ProcessParameter & ControlChars.Quote & Quelldatei & ControlChars.Quote & " " &
            ControlChars.Quote & Zieldatei & ControlChars.Quote & " -user SYSDBA"
        Else
            ProcessParameter = "-REP "
            ProcessParameter = ProcessParameter & ControlChars.Quote & Quelldatei & ControlChars.Quote & " " &
            ControlChars.Quote & Zieldatei & ControlChars.Quote & " -user " & FBcsb.UserID & " -pass " & FBcsb.Password
        End If
        Dim LogParameter As String = ProcessParameter
        If Not IsNothing(FBcsb) AndAlso Not String.IsNullOrEmpty(FBcsb.Password) Then
            LogParameter = LogParameter.Replace(" -pass " & FBcsb.Password, " -pass ****")
        End If
        Try
            Protokoll.WriteEntry(ProcessPfad & " " & LogParameter, 999)
        Catch ex As Exception

        End Try

        exe.StartInfo.FileName = ProcessPfad & " "
        exe.StartInfo.Arguments = ProcessParameter
        exe.StartInfo.UseShellExecute = False
        exe.StartInfo.CreateNoWindow = True
        exe.StartInfo.RedirectStandardOutput = True
        exe.StartInfo.RedirectStandardError = True
        exe.Start()
        Dim output As String = exe.StandardOutput.ReadToEnd()
        Dim Fehler As String = exe.StandardError.ReadToEnd()
        exe.WaitForExit()

        Return output & "-----" & Fehler

    End Function
    ''' <summary>
    ''' Compacts a database by backing it up and restoring the backup over the original file. When
    ''' both names are equal, the backup goes to the name plus ".FBK": "a.fdb" is backed up to
    ''' "a.fdb.FBK", then restored from there into "a.fdb".
    ''' </summary>
    Function FBCompact(ByVal Quelldatei As String, ByVal Zieldatei As String) As String
        Dim F As String
        If Quelldatei = Zieldatei Then Zieldatei = Zieldatei & ".FBK"
        meldung = "Quelldatei: " & Quelldatei & " - Zieldatei: " & Zieldatei
        Try
            Protokoll.WriteEntry("FBCompact: " & meldung, 999)
        Catch ex As Exception

        End Try
        F = FBBackup(Quelldatei, Zieldatei)

        ' Any text from the backup, even plain stdout, counts as failure and prevents the restore
        ' that would overwrite the source.
        If F <> "-----" Then
            Return "Fehler bei der Datenkomprimierung." & vbNewLine & F
        End If

        F = FBRestore(Zieldatei, Quelldatei)
        Return F
    End Function
    'Da die DB nicht mehr ganz in die Register passt, alle Releations löschen um ein XML-Schema zu erzwingen.
    Function FBDeleteRelations(ByVal myDataSet As DataSet) As DataSet
        ' Walks from the last index down to 0 so that removing an item does not shift the ones
        ' still to be visited. The passed DataSet itself is changed and then returned.
        Dim myRelation As DataRelation
        Dim myCollection As DataRelationCollection
        Dim i As Integer
        myCollection = myDataSet.Relations
        For i = myCollection.Count - 1 To 0 Step -1
            myRelation = myCollection.Item(i)
            myCollection.Remove(myRelation)
        Next i
        Return myDataSet
    End Function

    ''' <summary>
    ''' Counts rows by wrapping the query in a COUNT subquery. "SELECT * FROM KUNDE WHERE X=1;"
    ''' loses its trailing semicolon and becomes "SELECT COUNT(*) AS ANZ FROM ( SELECT * FROM KUNDE
    ''' WHERE X=1 );". A query that already contains SELECT COUNT(*) AS, in any case, is used
    ''' unchanged. Without a query the table name is used. On failure it returns 0, just as for an
    ''' empty table.
    ''' </summary>
    Function FBGetRecordcount(ByVal Tabellenname As String, Optional ByVal SQL_Ausdruck As String = "", Optional ByVal fbcon As FbConnection = Nothing) As Integer
        Dim i2 As String
        Dim FB_Command As FbCommand
        Dim i As Integer
        Dim J As Integer
        Dim ErgInt As Integer
        If IsNothing(fbcon) Then
            fbcon = FB_Tabellen
        End If
        i = 0
        ErgInt = 0
        If SQL_Ausdruck <> "" Then
            i2 = Trim(SQL_Ausdruck)
            If Right(i2, 1) = ";" Then i2 = Left(i2, Len(i2) - 1)
            If Not i2.ToUpper.Contains("SELECT COUNT(*) AS") Then
                i2 = "SELECT COUNT(*) AS ANZ FROM ( " & i2 & " );"
            End If
        Else
            i2 = "SELECT COUNT(*) AS ANZ FROM ( SELECT * FROM " & Tabellenname & " );"
        End If
' The retry target. i is reset so each attempt gets the full wait again.
NochEinmal:
        i = 0
        Do Until FB_EXECUTE = False Or i >= 500
            System.Threading.Thread.Sleep(10)
            i = i + 1
        Loop
        FB_EXECUTE = True
        FB_Command = New FbCommand(i2, fbcon)
        Try
            ErgInt = IntegerNotDBNull(FB_Command.ExecuteScalar, 0)
        Catch Fehler As Exception
            ErgInt = 0
            ' Errors mentioning a datareader or "objektverweis" are retried. The second kind first
            ' runs FBCheckFBConnection. J counts both kinds together, so there are at most 100
            ' attempts overall. FB_EXECUTE is cleared before each jump; otherwise the wait loop
            ' would spend its five seconds waiting on this call's own flag.
            If Fehler.Message.ToLower.Contains("datareader") = True Then
                Meldung = "Datareader blockiert - Neuversuch Nummer: " & J.ToString
                Protokoll.WriteEntry(meldung, 10)
                J = J + 1
                If J < 100 Then
                    Try
                        FB_Command.Dispose()
                    Catch ex As Exception

                    End Try
                    FB_EXECUTE = False
                    GoTo NochEinmal
                End If
            End If
            If Fehler.Message.ToLower.Contains("objektverweis") Then
                FBCheckFBConnection("APPPARAMETER", Nothing)
                J = J + 1
                If J < 100 Then
                    Try
                        FB_Command.Dispose()
                    Catch ex As Exception

                    End Try
                    FB_EXECUTE = False
                    GoTo NochEinmal
                End If
            End If

            ' Reached for other errors and when the retries are used up. The caller's name from
            ' GetCallingProcedure is added to the protocol message.
            Meldung = Fehler.Message & vbNewLine & GetCallingProcedure()
            Replacestr(Meldung, Chr(34), "'")
            Try
                Protokoll.WriteEntry("FBGetRecordcount:" & Meldung, 999)
            Catch ex As Exception

            End Try

        End Try
        Try
            FB_Command.Dispose()
        Catch ex As Exception

        End Try
        FB_EXECUTE = False
        Return ErgInt
    End Function


    ''' <summary>
    ''' Calls the stored procedure &lt;TABLE&gt;_LOCK_SETZEN with the row ID and a LOCKINFO of
    ''' user|computer|process id. A ROWCOUNT above 0 means the lock was set, and "" is returned.
    ''' Otherwise it returns the current holder as "LOCKDATETIME|LOCKINFO" read from the row, or ""
    ''' when no row has that ID. It always uses FB_Tabellen and ignores FB_EXECUTE.
    ''' </summary>
    Function FBLock_Setzen(ByVal Tabellenname As String, ByVal IDVALUE As Long) As String
        Dim sql As String
        Dim rd As FbDataReader
        Dim FBcmd As FbCommand
        Dim ergstring As String
        Dim S As FbParameter
        ergstring = ""
        FBcmd = New FbCommand(Tabellenname & "_LOCK_SETZEN", FB_Tabellen)
        FBcmd.CommandType = CommandType.StoredProcedure
        S = FBcmd.Parameters.Add("ID", FbDbType.BigInt)
        S.Direction = ParameterDirection.Input
        Dim S1 As FbParameter
        S1 = FBcmd.Parameters.Add("LOCKINFO", FbDbType.VarChar)
        S1.Direction = ParameterDirection.Input
        Dim S2 As FbParameter
        S2 = FBcmd.Parameters.Add("ROWCOUNT", FbDbType.Integer)
        S2.Direction = ParameterDirection.Output
        S.Value = IDVALUE
        S1.Value = My.User.Name & "|" & My.Computer.Name & "|" & Process.GetCurrentProcess.Id.ToString
        FBcmd.ExecuteNonQuery()
        FBcmd.Dispose()
        If CInt(S2.Value) > 0 Then
            Return ""
        End If
        sql = "SELECT  LOCKDATETIME,LOCKINFO,ID  FROM " & Tabellenname & " Where ID = " & IDVALUE & ";"
        FBcmd = New FbCommand(sql, FB_Tabellen)

        rd = Nothing
        rd = FBcmd.ExecuteReader
        If IsNothing(rd) Then
            GoTo NichtGefunden
        End If
        Do While rd.Read
            ' If several rows came back, the last one read wins.
            ergstring = CStr(rd("LOCKDATETIME")) & "|" & CStr(rd("LOCKINFO"))
        Loop

        rd.Close()
        FBcmd.Dispose()
NichtGefunden:
        Return ergstring
    End Function

    ''' <summary>
    ''' Calls &lt;TABLE&gt;_DS_LOESCHEN with the ID and the same user|computer|process LOCKINFO
    ''' string that FBLock_Setzen builds. It returns True only when the procedure reports a ROWCOUNT
    ''' above 0.
    ''' </summary>
    Function FBDS_Loeschen(ByVal Tabellenname As String, ByVal IDValue As Long,
                          Optional ByVal fbcon As FbConnection = Nothing) As Boolean

        Dim FB_Command As FbCommand
        If IsNothing(fbcon) Then
            fbcon = FB_Tabellen
        End If
        FB_Command = New FbCommand(Tabellenname & "_DS_LOESCHEN", fbcon)
        FB_Command.CommandType = CommandType.StoredProcedure
        Dim S As FbParameter
        S = FB_Command.Parameters.Add("ID", FbDbType.BigInt)
        S.Direction = ParameterDirection.Input
        Dim S1 As FbParameter
        S1 = FB_Command.Parameters.Add("LOCKINFO", FbDbType.VarChar)
        S1.Direction = ParameterDirection.Input
        Dim S2 As FbParameter
        S2 = FB_Command.Parameters.Add("ROWCOUNT", FbDbType.Integer)
        S2.Direction = ParameterDirection.Output
        S.Value = IDValue
        S1.Value = My.User.Name & "|" & My.Computer.Name & "|" & Process.GetCurrentProcess.Id.ToString
        FB_Command.ExecuteNonQuery()
        If CInt(S2.Value) > 0 Then
            FBDS_Loeschen = True
        Else
            FBDS_Loeschen = False
        End If
        FB_Command.Dispose()

    End Function
    ''' <summary>
    ''' Calls &lt;TABLE&gt;_LOCK_LOESEN with the ID and the same caller identity string that
    ''' FBLock_Setzen sends. It returns True only when the procedure reports a ROWCOUNT above 0.
    ''' </summary>
    Function FBLOCK_LOESEN(ByVal Tabellenname As String, ByVal IDVALUE As Long,
                                      Optional ByVal fbcon As FbConnection = Nothing) As Boolean
        Dim FB_Command As FbCommand
        If IsNothing(fbcon) Then
            fbcon = FB_Tabellen
        End If
        FB_Command = New FbCommand(Tabellenname & "_LOCK_LOESEN", fbcon)
        FB_Command.CommandType = CommandType.StoredProcedure
        Dim S As fbParameter
        S = FB_Command.Parameters.Add("ID", FbDbType.BigInt)
        S.Direction = ParameterDirection.Input
        Dim S1 As FbParameter
        S1 = FB_Command.Parameters.Add("LOCKINFO", FbDbType.VarChar)
        S1.Direction = ParameterDirection.Input
        Dim S2 As FbParameter
        S2 = FB_Command.Parameters.Add("ROWCOUNT", FbDbType.Integer)
        S2.Direction = ParameterDirection.Output
        S.Value = IDVALUE
        S1.Value = My.User.Name & "|" & My.Computer.Name & "|" & Process.GetCurrentProcess.Id.ToString
        FB_Command.ExecuteNonQuery()
        If CInt(S2.Value) > 0 Then
            FBLOCK_LOESEN = True

        Else
            FBLOCK_LOESEN = False
        End If
        FB_Command.Dispose()


    End Function


End Module
