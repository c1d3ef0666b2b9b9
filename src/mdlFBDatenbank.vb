' Wraps one shared Firebird connection, FB_Tabellen, with helpers that create a database, connect,
' fill and save DataSet tables, and read single scalar values. Before running SQL, each helper
' except FBConnectToDatabase waits on the module-wide FB_EXECUTE flag, sets it while working and
' clears it afterwards, so calls made through these helpers take turns. FBFillDataset stores its
' adapter in the FBDataAdapter array under a slot the caller chooses, and FBDatasetSaveChanges
' reuses that slot to write edits to FBDataset back to the database. Errors are logged through
' Protokoll and mostly turned into False or a fallback value rather than rethrown.
Imports FirebirdSql.Data.FirebirdClient
Imports System.Threading

Partial Module mdlFBDatenbank
    ''' <summary>
    ''' Shared connection that every helper here uses when no connection is passed, and that
    ''' FBConnectToDatabase opens once.
    ''' </summary>
    Public FB_Tabellen As FbConnection
    Public FBcsb As FbConnectionStringBuilder
    Public Const FBPROTECTIONKEY As String = "<PROTECTION_KEY>"
    Public FBserver As String = ""
    Public FBServerType As FbServerType = FbServerType.Default
    ''' <summary>
    ''' Busy flag shared by all helpers. Each helper polls it every 10 ms for at most 500 rounds,
    ''' about 5 seconds, and then sets it to True whether or not it was released.
    ''' </summary>
    Public FB_EXECUTE As Boolean = False
    ''' <summary>
    ''' Default target DataSet for FBFillDataset, and the only DataSet that FBDatasetSaveChanges
    ''' writes back.
    ''' </summary>
    Public FBDataset As New DataSet
    ''' <summary>
    ''' Slots 0 to 1200. A slot holds the adapter of the last fill made with that number, so the
    ''' save step must use the same number as the fill.
    ''' </summary>
    Public FBDataAdapter(1200) As FbDataAdapter
    Public FBFILLDATASET_Execute As Boolean = False
    Public FBEQWP As New FBExecuteQueryWithParameterResult
    Public FBDataAdapter_PROGRAMPARAMETER As Integer = 31111
    Public FBMultipleFieldNames_HASH As New Hashtable
    Public FBHashProgrammParameter As New Hashtable
    Public FBExistsField_List As New List(Of String)
    ''' <summary>
    ''' Creates the database file named in CSTRING with an 8192-byte page size. It returns False
    ''' after logging on failure, and leaves FB_EXECUTE cleared on both paths.
    ''' </summary>
    Public Function FBCreateDatabase(ByVal CSTRING As String) As Boolean
        Dim lngC As Integer

        Dim pageSize As Integer = 8192
        Dim pageBuffers As Boolean = True
        ' Passed as CreateDatabase's overwrite argument, so an existing database at that location
        ' does not stop creation.
        Dim overWrite As Boolean = True
        Dim Success As Boolean = True
        lngC = 0
        Do While FB_EXECUTE And (lngC < 500)
            Thread.Sleep(10)
            lngC = lngC + 1
        Loop
        FB_EXECUTE = True
        Try
            FbConnection.CreateDatabase(CSTRING, pageSize, pageBuffers, overWrite)
            FB_EXECUTE = False
        Catch ex As Exception
            Success = False
            FB_EXECUTE = False
            Meldung = GetCallingProcedure() & " - " & ex.Message
            Try
                Protokoll.WriteEntry("FBCreateDatabase: " & Meldung, 999)
            Catch exPro As Exception
            End Try
        End Try
        Return Success
    End Function
    Public Function FBConnectToDatabase(ByVal CString As String) As Boolean
        ' Any existing connection object counts as success, even if it is closed or was built from
        ' a different connection string.
        If Not IsNothing(FB_Tabellen) Then
            FBConnectToDatabase = True
            Exit Function
        End If
        Try
            FB_Tabellen = New FbConnection(CString)
            FB_Tabellen.Open()
            FBConnectToDatabase = True
        Catch exsql As System.SystemException
            Meldung = "Beim Versuch, eine Verbindung zur programmeigenen Datenbank herzustellen, ist ein Fehler aufgetreten: " & Chr(13) & Chr(10)
            ' The added hint is chosen by looking for this error code inside the exception text.
            If InStr(exsql.Message, "335544344", CompareMethod.Binary) > 0 Then
                Meldung = Meldung & Chr(13) & Chr(10) & "IO Fehler - Evtl. ist die Datei gerade von einem anderen Programm in Benutzung..."
                Meldung = Meldung & Chr(13) & Chr(10) & "Beim Einsatz eines Firebird Servers prüfen Sie bitte, ob der Serverdienst gestartet ist."
            End If
            Meldung = Meldung & Chr(13) & Chr(10) & exsql.Message & Chr(13) & Chr(10) & GetCallingProcedure()
            Try
                Protokoll.WriteErrorEntry("FBConnectToDatabase: " & Meldung)
            Catch exprot As Exception
            End Try
            ' Resetting to Nothing lets the next call build and open a new connection instead of
            ' returning early.
            FB_Tabellen = Nothing
            FBConnectToDatabase = False
        End Try
    End Function
    ''' <summary>
    ''' Loads a table into a DataSet under the table name, or under DatasetTablename when given.
    ''' Query text comes from SQL_Ausdruck or is built from the table name and where clause. It
    ''' retries transient errors and returns False only after reporting the failure to the user.
    ''' </summary>
    Public Function FBFillDataset(ByVal Tabellenname As String, ByVal DataAdapterNummer As Integer, Optional ByVal WhereKlausel As String = "", Optional ByVal SQL_Ausdruck As String = "", Optional ByVal DatasetTablename As String = "", Optional ByVal FBCON As FbConnection = Nothing, Optional ByVal DatasetBezeichnung As DataSet = Nothing) As Boolean

        Dim SQLADA As FbDataAdapter
        Dim SQLCom As FbCommand
        Dim strSQL As String
        Dim i As Integer
        Dim lngC As Integer
        Dim AnzSpalten As Integer
        Dim Tabellenfeld As Integer
        Dim inttrycounter As Integer

        lngC = 0
        inttrycounter = 0
        If IsNothing(FBCON) Then
            FBCON = FB_Tabellen
        End If
        If IsNothing(DatasetBezeichnung) Then
            DatasetBezeichnung = FBDataset
        End If
        If SQL_Ausdruck = "" Then
            ' For example, Tabellenname "KUNDEN" with WhereKlausel "where ID = 5" gives "Select *
            ' From KUNDEN where ID = 5", and the next step adds the semicolon.
            strSQL = "Select * From " & Tabellenname
            If WhereKlausel <> "" Then
                strSQL = strSQL & " " & WhereKlausel
            End If
        Else
            strSQL = SQL_Ausdruck
        End If
        If Right(strSQL, 1) <> ";" Then
            strSQL = strSQL & ";"
        End If
        SQLCom = New FbCommand(strSQL, FBCON)
        ' Replaces whatever adapter this slot held before, so the slot always matches the most
        ' recent fill.
        FBDataAdapter(DataAdapterNummer) = New FbDataAdapter(SQLCom)
        ' AddWithKey also loads primary-key schema into the table, which the command builder in
        ' FBDatasetSaveChanges uses to produce update and delete commands.
        FBDataAdapter(DataAdapterNummer).MissingSchemaAction = MissingSchemaAction.AddWithKey
        Try
            'Tabelle bereits im Dataset enthalten?
            'Wenn ja, dann entfernen
            If DatasetTablename <> "" Then
                If DatasetBezeichnung.Tables.Contains(DatasetTablename) = True Then
                    DatasetBezeichnung.Tables.Remove(DatasetTablename)
                End If
            Else
                If DatasetBezeichnung.Tables.Contains(Tabellenname) Then
                    DatasetBezeichnung.Tables.Remove(Tabellenname)
                End If

            End If
        Catch ex As Exception
            Meldung = "Fehler bei FBFillDataset: Remove: " & Chr(13) & Chr(10) & ex.Message & Chr(13) & Chr(10) & GetCallingProcedure()
            Try
                Protokoll.WriteErrorEntry("FBFILLDATASET: " & Meldung)
            Catch exPro As Exception
            End Try
            MsgBox(Meldung)
            FBFillDataset = False
            Exit Function
        End Try
' Retry target. Each retry waits on FB_EXECUTE again, because the catch block cleared it.
trytofill:
        lngC = 0
        Do While FB_EXECUTE And (lngC < 500)
            Thread.Sleep(10)
            lngC = lngC + 1
        Loop
        FB_EXECUTE = True
        Try
            ' Daten aus der Datenbank laden und in DataTable einfügen

            If DatasetTablename <> "" Then

                FBDataAdapter(DataAdapterNummer).Fill(DatasetBezeichnung, DatasetTablename)
            Else
                FBDataAdapter(DataAdapterNummer).Fill(DatasetBezeichnung, Tabellenname)
            End If

            FB_EXECUTE = False
        Catch ex As Exception
            FB_EXECUTE = False
            ' Both retry branches share one counter. The counter reaches k after the k-th failure
            ' and retries only while k < 100, so there are at most 100 fill attempts in all.
            If ex.Message.ToLower.Contains("datareader") Then
                Meldung = "Datareader blockiert - Neuversuch Nummer: " & inttrycounter.ToString
                Protokoll.WriteEntry(Meldung, 10)
                inttrycounter = inttrycounter + 1
                If inttrycounter < 100 Then GoTo trytofill
            End If
            ' Before retrying, asks FBCheckFBConnection to restore the connection.
            If ex.Message.ToLower.Contains("objektverweis") Then
                FBCheckFBConnection("APPPARAMETER", Nothing)
                inttrycounter = inttrycounter + 1
                If inttrycounter < 100 Then GoTo trytofill
            End If
            ' Reached for any other error, or when retries are used up. The SQL text is logged
            ' separately so the failing statement can be seen.
            Meldung = "Fehler bei FillFBDataset: Fill: " & Chr(13) & Chr(10) & ex.Message & Chr(13) & Chr(10) & GetCallingProcedure()
            Meldung = Meldung & Chr(13) & Chr(10)
            Meldung = Meldung & "Wahrscheinlich treten nun im Verlauf des Programmes erneute Fehler auf. Bitte Programm beenden und nochmals starten." & Chr(13) & Chr(10)
            Meldung = Meldung & "Wenn das nicht funktioniert kontaktieren Sie bitte Musterhaus AG."
            Try
                Protokoll.WriteErrorEntry("FBFILLDATASET: " & Meldung)
            Catch exPro As Exception
            End Try
            Try
                Protokoll.WriteEntry(strSQL, 999)
            Catch exPro As Exception
            End Try

            MsgBox(Meldung)
            FBFillDataset = False
            Exit Function
        End Try
        Try
            ' This looks up the table under the name it was filled with. Any error in this block is ignored,
            ' and the fill still returns True.
            If DatasetTablename <> "" Then Tabellenname = DatasetTablename
            AnzSpalten = DatasetBezeichnung.Tables(Tabellenname).Columns.Count - 1
            For Tabellenfeld = 0 To AnzSpalten
                ' Int16 columns with no default get False, so rows added later start with a value
                ' instead of DBNull.
                If DatasetBezeichnung.Tables(Tabellenname).Columns(Tabellenfeld).DataType.ToString = "System.Int16" Then
                    If DatasetBezeichnung.Tables(Tabellenname).Columns(Tabellenfeld).DefaultValue Is DBNull.Value Then
                        DatasetBezeichnung.Tables(Tabellenname).Columns(Tabellenfeld).DefaultValue = False
                    End If
                End If
            Next Tabellenfeld
        Catch ex As Exception
        End Try

        SQLADA = Nothing
        SQLCom = Nothing
        Return True

    End Function

    ''' <summary>
    ''' Writes pending edits in FBDataset for one table through the adapter in slot FBDataNummer.
    ''' Errors are shown and logged but not returned to the caller.
    ''' </summary>
    Public Sub FBDatasetSaveChanges(ByVal Tabellenname As String, ByVal FBDataNummer As Integer)

        FBDataset.GetChanges()
        ' HasChanges looks at the whole DataSet, so edits in other tables also lead to an update
        ' of this table.
        If FBDataset.HasChanges Then
            Dim custCB As FbCommandBuilder

            Dim AnzDS As Integer
            Dim i As Integer
            Dim lngC As Integer
            ' The builder derives its commands from the slot's select command, so that slot must
            ' hold the adapter from FBFillDataset for this same table.
            custCB = New FbCommandBuilder(FBDataAdapter(FBDataNummer))
            lngC = 0
            Do While FB_EXECUTE And (lngC < 500)
                Thread.Sleep(10)
                lngC = lngC + 1
            Loop
            FB_EXECUTE = True
            Try
                FBDataAdapter(FBDataNummer).UpdateCommand = custCB.GetUpdateCommand
                FBDataAdapter(FBDataNummer).InsertCommand = custCB.GetInsertCommand
                FBDataAdapter(FBDataNummer).DeleteCommand = custCB.GetDeleteCommand
                ' The table is looked up by its upper-case name. AnzDS receives the number of rows
                ' written but is not used further.
                AnzDS = FBDataAdapter(FBDataNummer).Update(FBDataset, UCase(Tabellenname))
                FB_EXECUTE = False
            Catch ex As SystemException
                FB_EXECUTE = False
                Meldung = "Fehler bei FBDatasetSaveChanges " & " " & ex.Message & Chr(13) & Chr(10) & GetCallingProcedure()
                Try
                    Protokoll.WriteEntry("FBDatasetSaveChanges: " & Meldung, 999)
                Catch exPro As Exception
                End Try
                MessageBox.Show(Meldung)

            End Try
            custCB.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Returns the largest value of one column. When the result is null, 0 is passed as the
    ''' fallback, and any error returns 1.
    ''' </summary>
    Public Function FBGetMaxNummer(ByVal Tabellenname As String, ByVal Tabellenfeld As String) As Long

        Dim Abfrage As String
        Dim command As FbCommand
        Dim intReturn As Long
        Dim lngC As Integer
        ' For example, "kunden" and "id" give "select max(KUNDEN.ID) from KUNDEN;".
        Abfrage = "select max(" & UCase(Tabellenname) & "." & UCase(Tabellenfeld) & ") from " &
            UCase(Tabellenname) & ";"
        command = New FbCommand(Abfrage, FB_Tabellen)
        lngC = 0
        Do While FB_EXECUTE And (lngC < 500)
            Thread.Sleep(10)
            lngC = lngC + 1
        Loop
        FB_EXECUTE = True
        Try
            intReturn = IntegerNotDBNull(command.ExecuteScalar, 0)
        Catch ex As Exception
            intReturn = 1
            Meldung = ex.Message & Chr(13) & Chr(10) & GetCallingProcedure()
            Try
                Protokoll.WriteEntry("FBGetMaxNummer: " & Meldung, 999)
            Catch exPro As Exception

            End Try
        End Try
        Try
            command.Dispose()

        Catch ex As Exception

        End Try
        ' The flag is cleared only after the command is disposed, on both the success path and the
        ' error path.
        FB_EXECUTE = False
        FBGetMaxNummer = intReturn
    End Function
    ''' <summary>
    ''' Runs a query and returns its first value as a string. The connection argument defaults to
    ''' FB_Tabellen, and Fehlerwert is returned when the connection is not open, when the result is
    ''' null, or when the query fails.
    ''' </summary>
    Public Function FBGetOneStringValue(ByVal Abfrage As String, Optional ByVal Fehlerwert As String = "FEHLERFEHLERFEHLER", Optional ByVal FB_Connection As FbConnection = Nothing) As String
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        Dim strReturn As String
        Dim lngC As Integer
        Dim command As New FbCommand(Abfrage, FB_Connection)
        ' This check runs before the busy wait, so a closed connection returns at once without
        ' waiting on FB_EXECUTE or changing it.
        If IsNothing(FB_Connection) OrElse Not FB_Connection.State = ConnectionState.Open Then
            strReturn = Fehlerwert
            Meldung = "Die Verbindung zur Firebird Datenbanktabelle ist nicht geöffnet!"
            Try
                Protokoll.WriteErrorEntry(Meldung)
            Catch ex As Exception
            End Try
            ' Jumps past the flag reset, since this path never set the flag.
            GoTo endofprc
        End If
        lngC = 0
        Do While FB_EXECUTE And (lngC < 500)
            Thread.Sleep(10)
            lngC = lngC + 1
        Loop
        FB_EXECUTE = True
        Try
            strReturn = StringNOTDBNull(command.ExecuteScalar, Fehlerwert)
        Catch ex As Exception
            Meldung = ex.Message & Chr(13) & Chr(10) & GetCallingProcedure()
            Try
                Protokoll.WriteEntry("FBGetOneStringValue: " & Meldung, 999)
            Catch exPro As Exception

            End Try
            strReturn = Fehlerwert

        End Try
        FB_EXECUTE = False
' Shared cleanup for both paths: dispose the command.
endofprc:
        Try
            command.Dispose()
        Catch ex As Exception

        End Try
        FBGetOneStringValue = strReturn
    End Function

    ''' <summary>
    ''' Integer form of FBGetOneStringValue, with the same connection check, busy wait, and use of
    ''' Fehlerwert on failure.
    ''' </summary>
    Public Function FBGetOneIntegerValue(ByVal Abfrage As String, Optional ByVal Fehlerwert As Integer = 0, Optional ByVal FB_Connection As FbConnection = Nothing) As Integer
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        Dim intReturn As Integer
        Dim lngC As Integer
        Dim command As New FbCommand(Abfrage, FB_Connection)
        If IsNothing(FB_Connection) OrElse Not FB_Connection.State = ConnectionState.Open Then
            intReturn = Fehlerwert
            Meldung = "Die Verbindung zur Firebird Datenbanktabelle ist nicht geöffnet!"
            Try
                Protokoll.WriteErrorEntry(Meldung)
            Catch ex As Exception
            End Try
            GoTo endofprc
        End If
        lngC = 0
        Do While FB_EXECUTE And (lngC < 500)
            Thread.Sleep(10)
            lngC = lngC + 1
        Loop
        FB_EXECUTE = True
        Try
            intReturn = IntegerNotDBNull(command.ExecuteScalar, Fehlerwert)
        Catch ex As Exception
            Meldung = ex.Message & Chr(13) & Chr(10) & GetCallingProcedure()
            Try
                Protokoll.WriteEntry("FBGetOneIntegerValue: " & Meldung, 999)
            Catch exPro As Exception

            End Try
            intReturn = Fehlerwert

        End Try
        FB_EXECUTE = False
endofprc:
        Try
            command.Dispose()
        Catch ex As Exception

        End Try
        FBGetOneIntegerValue = intReturn
    End Function

    ''' <summary>
    ''' Double form of FBGetOneStringValue. The Integer fallback is widened to Double both for a
    ''' closed connection and for a failed query.
    ''' </summary>
    Public Function FBGetOneDoubleValue(ByVal Abfrage As String, Optional ByVal Fehlerwert As Integer = 0, Optional ByVal FB_Connection As FbConnection = Nothing) As Double
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        Dim dblReturn As Double
        Dim lngC As Integer
        Dim command As New FbCommand(Abfrage, FB_Connection)
        If IsNothing(FB_Connection) OrElse Not FB_Connection.State = ConnectionState.Open Then
            dblReturn = Fehlerwert
            Meldung = "Die Verbindung zur Firebird Datenbanktabelle ist nicht geöffnet!"
            Try
                Protokoll.WriteErrorEntry(Meldung)
            Catch ex As Exception
            End Try
            GoTo endofprc
        End If
        lngC = 0
        Do While FB_EXECUTE And (lngC < 500)
            Thread.Sleep(10)
            lngC = lngC + 1
        Loop
        FB_EXECUTE = True
        Try
            dblReturn = DoubleNOTDBNull(command.ExecuteScalar, Fehlerwert)
        Catch ex As Exception
            Meldung = ex.Message & Chr(13) & Chr(10) & GetCallingProcedure()
            Try
                Protokoll.WriteEntry("FBGetOneIntegerValue: " & Meldung, 999)
            Catch exPro As Exception

            End Try
            dblReturn = Fehlerwert

        End Try
        FB_EXECUTE = False
endofprc:
        Try
            command.Dispose()
        Catch ex As Exception

        End Try
        FBGetOneDoubleValue = dblReturn
    End Function

    ''' <summary>
    ''' Date form of the scalar helpers. It has no open-connection check, so a missing or closed
    ''' connection shows up as an exception in the catch block and returns Fehlerwert.
    ''' </summary>
    Public Function FBGetOneDateValue(ByVal Abfrage As String, Optional ByVal Fehlerwert As Date = #1/1/1900#, Optional ByVal FB_Connection As FbConnection = Nothing) As Date
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        Dim datReturn As Date
        Dim lngC As Integer
        Dim command As New FbCommand(Abfrage, FB_Connection)

        lngC = 0
        Do While FB_EXECUTE And (lngC < 500)
            Thread.Sleep(10)
            lngC = lngC + 1
        Loop
        FB_EXECUTE = True
        Try
            datReturn = DateNOTDBNull(command.ExecuteScalar, Fehlerwert)
        Catch ex As Exception
            Meldung = ex.Message & Chr(13) & Chr(10) & GetCallingProcedure()
            Try
                Protokoll.WriteEntry("FBGetOneStringValue: " & Meldung, 999)
            Catch exPro As Exception

            End Try
            datReturn = Fehlerwert

        End Try
        Try
            command.Dispose()
        Catch ex As Exception

        End Try
        FB_EXECUTE = False
        FBGetOneDateValue = datReturn
    End Function
    ''' <summary>
    ''' Returns the first value as Long. A null result and an error both return 0, so callers cannot
    ''' tell them apart.
    ''' </summary>
    Public Function FBGetIDVALUE(ByVal Abfrage As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Long
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        Dim i As Long
        Dim command As New FbCommand(Abfrage, FB_Connection)
        Dim lngC As Integer
        lngC = 0
        Do While FB_EXECUTE And (lngC < 500)
            Thread.Sleep(10)
            lngC = lngC + 1
        Loop
        FB_EXECUTE = True
        Try
            i = LongNotDBnull(command.ExecuteScalar, 0)
        Catch ex As Exception
            i = 0
            Meldung = ex.Message & Chr(13) & Chr(10) & GetCallingProcedure()
            Try
                Protokoll.WriteEntry("FBGetIDVALUE: " & Meldung, 999)
            Catch exPro As Exception

            End Try
        End Try
        Try
            command.Dispose()
        Catch ex As Exception

        End Try
        FB_EXECUTE = False
        FBGetIDVALUE = i
    End Function

    ''' <summary>
    ''' Same logic as FBGetIDVALUE: a null result or a failure both give 0, and the flag is cleared
    ''' after disposal.
    ''' </summary>
    Public Function FBGetLongVALUE(ByVal Abfrage As String, Optional ByVal FB_Connection As FbConnection = Nothing) As Long
        If IsNothing(FB_Connection) Then FB_Connection = FB_Tabellen
        Dim lngReturn As Long
        Dim lngC As Integer
        Dim command As New FbCommand(Abfrage, FB_Connection)
        lngC = 0
        Do While FB_EXECUTE And (lngC < 500)
            Thread.Sleep(10)
            lngC = lngC + 1
        Loop
        FB_EXECUTE = True
        Try
            lngReturn = LongNotDBnull(command.ExecuteScalar, 0)
        Catch ex As Exception
            lngReturn = 0
            Meldung = ex.Message & Chr(13) & Chr(10) & GetCallingProcedure()
            Try
                Protokoll.WriteEntry("FBGetLongValue: " & Meldung, 999)
            Catch exPro As Exception

            End Try
        End Try
        Try
            command.Dispose()
        Catch ex As Exception

        End Try
        FB_EXECUTE = False
        FBGetLongVALUE = lngReturn
    End Function

End Module
