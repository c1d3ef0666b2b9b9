Imports FirebirdSql.Data.FirebirdClient


Partial Module mdlFBDatenbank

    ''' <summary>
    ''' Reads one field of one record as Integer. Errors are logged and return 0.
    ''' </summary>
    Public Function FBGetDataSQLInteger(ByVal Feldname As String, Optional ByVal Tablename As String = "BPPARAMETER", Optional ByVal ID As Long = 0, Optional ByVal FBCON As FbConnection = Nothing) As Integer
        ' Vergleich Access: ExecuteScalar

        ' Tablename in Versalien
        If IsNothing(FBCON) Then FBCON = FB_Tabellen
        ' Uppercasing is needed because the BPPARAMETER comparison below is case-sensitive.
        Feldname = UCase(Feldname)
        Tablename = UCase(Tablename)

        ' Defintion der Variablen
        Dim Datenwert As Integer
        Dim Zaehler As Integer
        Dim befehl_text As String

        ' Allgemeine Einstellung der Befehlstexte
        If ID = 0 Then ' kein Wert übergeben
            ' An ID of 0 means no record was chosen. For the parameter table the known
            ' BPParameter_ID is used; otherwise the record with the smallest ID is read. The name
            ' was uppercased above, so a call with "BPParameter" also matches here.
            If Tablename = "BPPARAMETER" And BPParameter_ID <> 0 Then
                ' Datensatz bereits vorhanden
                ID = BPParameter_ID
            Else
                ' On an empty table Min returns NULL and 0 is passed as the fallback, so the query
                ' below then asks for id = 0.
                befehl_text = "SELECT Min(" & Tablename & ".ID) AS Min_ID FROM " & Tablename & ";"
                Dim myCommand As New FbCommand(befehl_text, FBCON)

                'Überprüfung, ob Datenbank anderweitig verwendet
                Zaehler = 0
                ' FB_EXECUTE acts as a busy flag shared by the helpers in this module. The wait
                ' gives up after 500 checks of 10 ms, about 5 seconds, and the query then runs
                ' even if the flag is still set.
                While FB_EXECUTE = True And Zaehler < 500
                    Threading.Thread.Sleep(10) ' etwas warten
                    Zaehler += 1
                End While
                ' The flag is claimed right after the wait and must be cleared on every path,
                ' success or error. Otherwise every later call waits the full 5 seconds.
                FB_EXECUTE = True

                Try
                    ID = IntegerNotDBNull(myCommand.ExecuteScalar, 0)
                    ' Datentyp ist Long
                Catch ex As Exception
                    ' Feldname ist keine Zahl
                    ID = 0 ' dann auch keine Lieferanten-ID
                End Try
                ' Dispose sits in its own Try so that a failing dispose cannot skip the flag reset
                ' below.
                Try
                    myCommand.Dispose()
                Catch ex As Exception
                End Try
                FB_EXECUTE = False
            End If
        End If

        ' If no row matches, ExecuteScalar yields no value and the fallback 0 is returned, the
        ' same as for a stored 0.
        befehl_text = "Select " & Feldname & " from " & Tablename & " where id = " & ID & ";"

        'Überprüfung, ob Datenbank anderweitig verwendet
        Zaehler = 0
        While FB_EXECUTE = True And Zaehler < 500
            Threading.Thread.Sleep(10) ' etwas warten
            Zaehler += 1
        End While
        FB_EXECUTE = True

        ' Verbindung herstellen und Abfrage starten
        Dim myCommand1 As New FbCommand(befehl_text, FBCON)

        ' holen der Daten
        Try
            Datenwert = IntegerNotDBNull(myCommand1.ExecuteScalar, 0)
            ' Datentyp ist integer
        Catch ex As Exception
            ' 18.09.2012
            ' Abfrage nach Parameterwert
            Meldung = ex.Message & vbNewLine & GetCallingProcedure()
            Meldung = Meldung & " Feldname: " & Feldname & " - Tablename: " & Tablename & " - ID: " & ID.ToString
            Try
                Protokoll.WriteEntry("FBGETDATASQLInteger: " & Meldung, EventLogEntryType.Error)
            Catch ex2 As Exception
            End Try
            ' The fatal check compares against the German text of the .NET null-reference message,
            ' so it only fires when the runtime reports messages in German. A match is taken to
            ' mean the database access itself no longer works, and the program is ended.
            If InStr(Meldung, "Der Objektverweis wurde nicht auf eine Objektinstanz festgelegt") > 0 Then
                ' Datenbankzugriff an sich funktioniert nicht mehr
                ' Hinweis geben und Programmabsturz ermöglichen
                Meldung = "Es ist ein Fehler beim Zugriff die eigene Datenbankdatei aufgetreten."
                Meldung = Meldung & "Das Programm muss beendet werden."
                Meldung = Meldung & "Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbNewLine
                MessageBox.Show(Meldung, "Schwerwiegender Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Programm_Abbruch()
            End If

            ' Any error yields 0, which callers cannot tell apart from a stored 0.
            Datenwert = 0
        End Try
        Try
            myCommand1.Dispose()
        Catch ex As Exception
        End Try
        FB_EXECUTE = False

        Return Datenwert

    End Function

    ''' <summary>
    ''' Reads one field as a number and reduces it to True or False.
    ''' </summary>
    Public Function FBGetDataSQLBoolean(ByVal Feldname As String, Optional ByVal Tablename As String = "BPPARAMETER", Optional ByVal ID As Long = 0, Optional ByVal FBCon As FbConnection = Nothing) As Boolean
        ' Tablename in Versalien
        If IsNothing(FBCon) Then FBCon = FB_Tabellen
        Feldname = UCase(Feldname)
        Tablename = UCase(Tablename)

        ' Defintion der Variablen
        Dim Ergebnis As Boolean
        Dim Zaehler As Integer
        Dim befehl_text As String

        ' Allgemeine Einstellung der Befehlstexte
        If ID = 0 Then ' kein Wert übergeben
            If Tablename = "BPPARAMETER" And BPParameter_ID <> 0 Then
                ' Datensatz bereits vorhanden
                ID = BPParameter_ID
            Else
                befehl_text = "SELECT Min(" & Tablename & ".ID) AS Min_ID FROM " & Tablename & ";"
                Dim myCommand As New FbCommand(befehl_text, FBCon)

                'Überprüfung, ob Datenbank anderweitig verwendet
                Zaehler = 0
                While FB_EXECUTE = True And Zaehler < 500
                    Threading.Thread.Sleep(10) ' etwas warten
                    Zaehler += 1
                End While
                FB_EXECUTE = True

                Try
                    ID = IntegerNotDBNull(myCommand.ExecuteScalar, 0)
                    ' Datentyp ist Long
                Catch ex As Exception
                    ' Feldname ist keine Zahl
                    ID = 0 ' dann auch keine Lieferanten-ID
                End Try
                Try
                    myCommand.Dispose()
                Catch ex As Exception
                End Try
                FB_EXECUTE = False
            End If
        End If

        befehl_text = "Select " & Feldname & " from " & Tablename & " where id = " & ID & ";"

        'Überprüfung, ob Datenbank anderweitig verwendet
        Zaehler = 0
        While FB_EXECUTE = True And Zaehler < 500
            Threading.Thread.Sleep(10) ' etwas warten
            Zaehler += 1
        End While
        FB_EXECUTE = True

        ' Verbindung herstellen und Abfrage starten
        Dim myCommand1 As New FbCommand(befehl_text, FBCon)

        ' holen der Daten
        Dim x As Integer
        Try
            x = IntegerNotDBNull(myCommand1.ExecuteScalar, 0)
            ' Datentyp ist integer
        Catch ex As Exception
            x = 0
            ' 18.09.2012
            ' Abfrage nach Parameterwert
            Meldung = ex.Message & vbNewLine & GetCallingProcedure()
            Meldung = Meldung & " Feldname: " & Feldname & " - Tablename: " & Tablename & " - ID: " & ID.ToString
            Try
                Protokoll.WriteEntry("FBGetDATASQLBoolean: " & Meldung, EventLogEntryType.Error)
            Catch ex2 As Exception
            End Try
            If InStr(Meldung, "Der Objektverweis wurde nicht auf eine Objektinstanz festgelegt") > 0 Then
                ' Datenbankzugriff an sich funktioniert nicht mehr
                ' Hinweis geben und Programmabsturz ermöglichen
                Meldung = "Es ist ein Fehler beim Zugriff die eigene Datenbankdatei aufgetreten."
                Meldung = Meldung & "Das Programm muss beendet werden."
                Meldung = Meldung & "Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbNewLine
                MessageBox.Show(Meldung, "Schwerwiegender Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Programm_Abbruch()
            End If
        End Try
        ' Any nonzero number counts as True. NULL, a missing row or an error gives False.
        If x <> 0 Then
            Ergebnis = True
        Else
            Ergebnis = False
        End If
        Try
            myCommand1.Dispose()
        Catch ex As Exception
        End Try
        FB_EXECUTE = False
        Return Ergebnis
    End Function

    Public Function FBGetDataSQLDouble(ByVal Feldname As String, Optional ByVal Tablename As String = "BPPARAMETER", Optional ByVal ID As Long = 0, Optional ByVal FBCon As FbConnection = Nothing) As Double
        ' Tablename in Versalien
        If IsNothing(FBCon) Then FBCon = FB_Tabellen
        Feldname = UCase(Feldname)
        Tablename = UCase(Tablename)

        ' Defintion der Variablen
        Dim Datenwert As Double
        Dim Zaehler As Integer
        Dim befehl_text As String

        ' Allgemeine Einstellung der Befehlstexte
        If ID = 0 Then ' kein Wert übergeben
            If Tablename = "BPPARAMETER" And BPParameter_ID <> 0 Then
                ' Datensatz bereits vorhanden
                ID = BPParameter_ID
            Else
                befehl_text = "SELECT Min(" & Tablename & ".ID) AS Min_ID FROM " & Tablename & ";"
                Dim myCommand As New FbCommand(befehl_text, FBCon)

                'Überprüfung, ob Datenbank anderweitig verwendet
                Zaehler = 0
                While FB_EXECUTE = True And Zaehler < 500
                    Threading.Thread.Sleep(10) ' etwas warten
                    Zaehler += 1
                End While
                FB_EXECUTE = True

                Try
                    ID = IntegerNotDBNull(myCommand.ExecuteScalar, 0)
                    ' Datentyp ist Long
                Catch ex As Exception
                    ' Feldname ist keine Zahl
                    ID = 0 ' dann auch keine Lieferanten-ID
                End Try
                Try
                    myCommand.Dispose()
                Catch ex As Exception
                End Try
                FB_EXECUTE = False
            End If
        End If

        befehl_text = "Select " & Feldname & " from " & Tablename & " where id = " & ID & ";"

        'Überprüfung, ob Datenbank anderweitig verwendet
        Zaehler = 0
        While FB_EXECUTE = True And Zaehler < 500
            Threading.Thread.Sleep(10) ' etwas warten
            Zaehler += 1
        End While
        FB_EXECUTE = True

        ' Verbindung herstellen und Abfrage starten
        Dim myCommand1 As New FbCommand(befehl_text, FBCon)

        ' holen der Daten
        Try
            ' NULL, a missing row or an error yields 0.
            Datenwert = DoubleNOTDBNull(myCommand1.ExecuteScalar, 0)
        Catch ex As Exception
            Datenwert = 0
            ' 18.09.2012
            ' Abfrage nach Parameterwert
            Meldung = ex.Message & vbNewLine & GetCallingProcedure()
            Meldung = Meldung & " Feldname: " & Feldname & " - Tablename: " & Tablename & " - ID: " & ID.ToString
            Try
                Protokoll.WriteEntry("FBGetDATASQLDouble: " & Meldung, EventLogEntryType.Error)
            Catch ex2 As Exception
            End Try
            If InStr(Meldung, "Der Objektverweis wurde nicht auf eine Objektinstanz festgelegt") > 0 Then
                ' Datenbankzugriff an sich funktioniert nicht mehr
                ' Hinweis geben und Programmabsturz ermöglichen
                Meldung = "Es ist ein Fehler beim Zugriff die eigene Datenbankdatei aufgetreten."
                Meldung = Meldung & "Das Programm muss beendet werden."
                Meldung = Meldung & "Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbNewLine
                MessageBox.Show(Meldung, "Schwerwiegender Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Programm_Abbruch()
            End If
        End Try

        ' Rückgabe
        FBGetDataSQLDouble = Datenwert

        ' Assigning the function name does not return, so the dispose and flag reset below still
        ' run.
        Try
            myCommand1.Dispose()
        Catch ex As Exception
        End Try
        FB_EXECUTE = False
    End Function

    Public Function FBGetDataSQLString(ByVal Feldname As String, Optional ByVal Tablename As String = "BPPARAMETER", Optional ByVal ID As Long = 0, Optional ByVal fbcon As FbConnection = Nothing) As String
        ' 06.09.2012 ursprünglich gab es klare Grenzen zwischen der Funktion für einen String und einen Wert
        ' jetzt ist die Funktion nicht nur zum Holen von Strings geeignet.
        ' holen funktioniert, setzen sollte überarbeitet werden

        ' Tablename in Versalien
        If IsNothing(fbcon) Then fbcon = FB_Tabellen
        Feldname = UCase(Feldname)
        Tablename = UCase(Tablename)

        ' Defintion der Variablen
        Dim Datenwert, Zwischenvariable As String
        Dim Zaehler As Integer
        Dim befehl_text As String

        ' Allgemeine Einstellung der Befehlstexte
        If ID = 0 Then ' kein Wert übergeben
            If Tablename = "BPPARAMETER" And BPParameter_ID <> 0 Then
                ' Datensatz bereits vorhanden
                ID = BPParameter_ID
            Else
                befehl_text = "SELECT Min(" & Tablename & ".ID) AS Min_ID FROM " & Tablename & ";"
                Dim myCommand As New FbCommand(befehl_text, fbcon)

                'Überprüfung, ob Datenbank anderweitig verwendet
                Zaehler = 0
                While FB_EXECUTE = True And Zaehler < 500
                    Threading.Thread.Sleep(10) ' etwas warten
                    Zaehler += 1
                End While
                FB_EXECUTE = True

                ' A failed lookup is ignored here and leaves ID at 0.
                Try
                    ID = IntegerNotDBNull(myCommand.ExecuteScalar, 0)
                    ' Datentyp ist Long
                Catch ex As Exception
                End Try
                Try
                    myCommand.Dispose()
                Catch ex As Exception
                End Try
                FB_EXECUTE = False
            End If
        End If

        befehl_text = "Select " & Feldname & " from " & Tablename & " where id = " & ID & ";"

        'Überprüfung, ob Datenbank anderweitig verwendet
        Zaehler = 0
        While FB_EXECUTE = True And Zaehler < 500
            Threading.Thread.Sleep(10) ' etwas warten
            Zaehler += 1
        End While
        FB_EXECUTE = True

        ' Verbindung herstellen und Abfrage starten
        Dim myCommand1 As New FbCommand(befehl_text, fbcon)

        ' holen der Daten
        Try
            Datenwert = StringNOTDBNull(myCommand1.ExecuteScalar, "")
            ' Datentyp ist string
        Catch ex As Exception
            ' Apart from the fatal case, errors here are logged but not shown, and an empty
            ' string is returned.
            Meldung = "FbGetDataSQLString: " & ex.Message & vbNewLine & GetCallingProcedure()
            Meldung = Meldung & " Feldname: " & Feldname & " - Tablename: " & Tablename & " - ID: " & ID.ToString
            Try
                Protokoll.WriteEntry(Meldung, EventLogEntryType.Error)
            Catch ex2 As Exception
            End Try
            If InStr(Meldung, "Der Objektverweis wurde nicht auf eine Objektinstanz festgelegt") > 0 Then
                ' Datenbankzugriff an sich funktioniert nicht mehr
                ' Hinweis geben und Programmabsturz ermöglichen
                Meldung = "Es ist ein Fehler beim Zugriff die eigene Datenbankdatei aufgetreten."
                Meldung = Meldung & "Das Programm muss beendet werden."
                Meldung = Meldung & "Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbNewLine
                MessageBox.Show(Meldung, "Schwerwiegender Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Programm_Abbruch()
            End If
            Datenwert = ""
        End Try
        Try
            myCommand1.Dispose()
        Catch ex As Exception
        End Try
        FB_EXECUTE = False
        Zwischenvariable = Datenwert

        ' Rückgabe
        FBGetDataSQLString = Zwischenvariable


    End Function

    ''' <summary>
    ''' Returns the result of FBExecuteSQLNonQuery, so False on any database error.
    ''' </summary>
    Public Function FBDeleteDuplicateRow(tablename As String, tablefield As String) As Boolean

        Dim SQLQuery As String

        ' Keeps, for each value of tablefield, only the row with the highest RDB$DB_KEY. Example:
        ' three rows with 'A' and keys k1 < k2 < k3 lose k1 and k2 and keep k3. Rows with NULL in
        ' the field never compare equal, so they are all kept.
        SQLQuery = "DELETE FROM " & tablename & " t1 WHERE EXISTS (SELECT 1 FROM " & tablename & " t2 " & "WHERE t1." & tablefield & " = t2." & tablefield & " AND t1.RDB$DB_KEY < t2.RDB$DB_KEY);"

        FBDeleteDuplicateRow = FBExecuteSQLNonQuery(SQLQuery)

    End Function


    ' diese Routine bereinigt, sofern möglich unterschiedliche Datensätze
    ' selbes Kriterium muss weiterhin ein Problem darstellen (arithmetisch)
    Public Function FBRemoveDuplicateValue_FirstValue_is_ok(ByVal tablename As String, ByVal tablefield As String) As Boolean
        Dim SQLQuery As String
        ' UPDATE INVENTUR t1 SET ARTIKELNUMMER='' WHERE EXISTS (SELECT 1 FROM INVENTUR t2 WHERE t1.ARTIKELNUMMER = t2.ARTIKELNUMMER AND t2.RDB$DB_KEY < t1.RDB$DB_KEY);
        SQLQuery = "UPDATE " & tablename & " t1 SET " & tablefield & "='' WHERE EXISTS (SELECT 1 FROM " & tablename & " t2 WHERE t1." & tablefield & " = t2." & tablefield & " AND t2.RDB$DB_KEY < t1.RDB$DB_KEY);"
        If FBExecuteSQLNonQuery(SQLQuery) Then
            FBRemoveDuplicateValue_FirstValue_is_ok = True
        Else
            FBRemoveDuplicateValue_FirstValue_is_ok = False
        End If
    End Function

    ''' <summary>
    ''' Reconnects with the settings kept in FBcsb. tablename is compared without uppercasing, so
    ''' only the exact spelling BPPARAMETER adds the parameter record. Returns False only when
    ''' connecting fails.
    ''' </summary>
    Public Function FBDataset_Neu_initialisieren(Optional ByVal tablename As String = "BPPARAMETER") As Boolean


        ' 01.04.2011
        ' es kann vorkommen, daß Datenbank angelegt wurde, jedoch Initialisierung nicht erfolgreich war
        ' 04.04.2011 Fehlermeldung unter OK anzeigen
        ' 09.04.2011 Programm_Abbruch
        If FBConnectToDatabase(FBcsb.ToString) = False Then
            Meldung = "Fehler beim Versuch die Datenbank zu initialisieren." & vbNewLine
            Meldung = Meldung & "Datenrücksicherung wäre möglich." & vbNewLine
            ' DataSource and Port are read inside Try so that a failure there cannot stop the
            ' message from being shown.
            Try
                Meldung = Meldung & FBcsb.DataSource & vbNewLine
            Catch ex As Exception
            End Try
            Try
                Meldung = Meldung & FBcsb.Port & vbNewLine
            Catch ex As Exception
            End Try
            Meldung = Meldung & FBcsb.Database & vbNewLine
            Try
                Protokoll.WriteEntry("FBDataset_Neu_initialisieren: " & Meldung, EventLogEntryType.Error)
            Catch ex As Exception
            End Try
            ' The failure is only shown and the program keeps running; the caller decides based on
            ' the False result.
            MsgBox(Meldung, MsgBoxStyle.Information, "FEHLER!")
            Return False
        End If


        ' Parameter-Datensatz
        If tablename = "BPPARAMETER" Then
            ' Parameterdatensatz neu hinzufügen
            Call FBFillDataset("BPParameter", FBDataAdapter_BPParameter, "", "", "", Nothing, Nothing)
        End If


        FBDataset_Neu_initialisieren = True
    End Function

    ''' <summary>
    ''' Returns True only if ExecuteNonQuery succeeded. Uses FB_Tabellen when no connection is
    ''' passed.
    ''' </summary>
    Public Function FBExecuteSQLNonQuery(ByVal FBSQLAbfrage As String, Optional ByVal FBCON As FbConnection = Nothing) As Boolean
        'Vergleich Access: ExecuteSQL x,0 bzw DoCmd.RunSQL x
        If IsNothing(FBCON) Then FBCON = FB_Tabellen

        ' Defintion der Variablen
        Dim Zaehler As Integer
        Dim Datenwert As Boolean
        Dim FB_TABLENCMD As FbCommand
        FB_TABLENCMD = New FbCommand(FBSQLAbfrage, FBCON)

        'Überprüfung, ob Datenbank anderweitig verwendet
        While FB_EXECUTE = True And Zaehler < 500
            Threading.Thread.Sleep(10) ' etwas warten
            Zaehler += 1
        End While

        FB_EXECUTE = True

        FB_TABLENCMD.Connection = FBCON

        Try
            FB_TABLENCMD.ExecuteNonQuery()
            ' The flag is cleared in both branches before any logging or message box. This keeps
            ' other helpers from being blocked while the user reads the dialog.
            FB_EXECUTE = False
            Datenwert = True
        Catch ex As Exception
            FB_EXECUTE = False
            Datenwert = False
            ' kritischen Fehler protokollieren für Fehleranalyse
            If InStr(ex.Message.ToLower, "unsuccessful metadata update") = 0 Then
                Try
                    Protokoll.WriteErrorEntry("FBExecuteSQLNonQuery: " & FBSQLAbfrage & " - " & mdlAllgemein.GetCallingProcedure() & " - " & ex.Message)
                Catch ex1 As Exception
                End Try
            End If
            ' A column-size error is logged again here, and nothing is shown to the user.
            If InStr(ex.Message.ToLower, "name longer than database column size") > 0 Then
                ' Datensatzlänge überschritten
                Try
                    Protokoll.WriteErrorEntry("FBExecuteSQLNonQuery: " & FBSQLAbfrage & " - " & mdlAllgemein.GetCallingProcedure() & " - " & ex.Message)
                Catch ex2 As Exception
                End Try
                ' keine Fehlermeldung, die den Benutzer interessiert
            End If
            Meldung = ex.Message & vbNewLine & GetCallingProcedure()
            ' This matches OBJEKTVERWEIS anywhere in the message, in any case. That is wider than
            ' the full-sentence check in the getter functions.
            If InStr(Meldung.ToString.ToUpper, "OBJEKTVERWEIS") > 0 Then ' 02/07/2013 Bereich erweitert
                ' Fehlermeldungen protokollieren
                Try
                    Protokoll.WriteErrorEntry("FBExecuteSQLNonQuery: " & Meldung)
                Catch ex1 As Exception
                End Try
                Try
                    Meldung = "FBCON State:" & FBCON.State.ToString & vbNewLine
                    Dim csbProtokoll As New FbConnectionStringBuilder(FBCON.ConnectionString.ToString)
                    ' The password is blanked before the connection string goes into the log.
                    csbProtokoll.Password = ""
                    Meldung = Meldung & "FBCON ConnectionString: " & csbProtokoll.ToString
                    Protokoll.WriteErrorEntry("FBExecuteSQLNonQuery: " & Meldung)
                Catch ex2 As Exception
                End Try

                ' Datenbankzugriff an sich funktioniert nicht mehr
                ' Hinweis geben und Programmabsturz ermöglichen
                Meldung = "Es ist ein Fehler beim Zugriff die eigene Datenbankdatei aufgetreten." & vbNewLine
                Meldung = Meldung & "Das Programm muss beendet werden." & vbNewLine
                Meldung = Meldung & "Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Allerex." & vbNewLine
                MessageBox.Show(Meldung, "Schwerwiegender Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                ' Fehlermeldung protokollieren und Arbeiten stoppen
                Try
                    Protokoll.WriteErrorEntry("FBExecuteSQLNonQuery: " & Meldung)
                Catch ex3 As Exception
                End Try

                Programm_Abbruch()
            End If

        End Try

        ' Unlike in the getters, this Dispose is not wrapped in Try.
        FB_TABLENCMD.Dispose()

        FBExecuteSQLNonQuery = Datenwert
    End Function

End Module
