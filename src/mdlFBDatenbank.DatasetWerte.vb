' Clears and lists row locks across the user tables of a Firebird database, and reads single typed
' field values either from the in-memory FBDataset cache or directly by SQL. The lock routines
' first read the table names from the system catalog rdb$relations and then run one statement per
' table against its LOCKINFO and LOCKDATETIME columns. The FBGetDataSet readers share one pattern:
' upper-case the names, reload an empty cached table through FBDataset_Neu_initialisieren, check
' the row index, convert with a DBNull helper, and end the program through Programm_Abbruch when a
' step fails. FBGetDataSQLDate instead waits on the shared FB_EXECUTE flag, sets it while its
' command runs and clears it afterwards.
Imports FirebirdSql.Data.FirebirdClient

Partial Module mdlFBDatenbank
	'Alle unteren Module gehören zur neuen FireBird Datenbank zu den Tabellen, insb. BPPARAMETER und BTRANSPORT

	Public Function FBLOCK_ALLE_LOESEN(ByVal Lockinfo As String, Optional ByVal fbcon As FbConnection = Nothing) As Boolean
		' Clears LOCKINFO and LOCKDATETIME in each user table for the rows whose LOCKINFO equals
		' the given value, and returns True only if the table list was read and every per-table
		' update reported success.
		Dim txtSQL As String
		Dim FBCMD As FbCommand
		Dim ReturnBoolean As Boolean
		If IsNothing(fbcon) Then fbcon = FB_Tabellen

		ReturnBoolean = True
		' A null or zero system flag leaves out Firebird's own system tables, and a null view_blr
		' leaves out views, so only base tables are updated.
		txtSQL = "select rdb$relation_name from rdb$relations where (rdb$system_flag is null or rdb$system_flag = 0) and rdb$view_blr is null "
		FBCMD = New FbCommand(txtSQL, fbcon)
		Dim fbreader As FbDataReader = Nothing
		Try
			fbreader = FBCMD.ExecuteReader
		Catch ex As Exception
			ReturnBoolean = False
		End Try
		' If the catalog query threw, the reader is still Nothing; the jump skips the loop and the
		' method returns False.
		If IsNothing(fbreader) Then GoTo aufraeumen
		Do While fbreader.Read()
			Dim txtTabellenname As String
			' Catalog relation names are fixed-width and padded with blanks, so they are trimmed
			' before being placed into SQL.
			txtTabellenname = Trim(CStr(fbreader("RDB$RELATION_NAME")))
			' Single quotes in Lockinfo are doubled so the value stays one SQL literal, e.g. ab'c
			' becomes 'ab''c'.
			txtSQL = "UPDATE " & txtTabellenname & " SET " & txtTabellenname & ".LOCKINFO=NULL, " & txtTabellenname & ".LOCKDATETIME =NULL where " & txtTabellenname & ".LOCKINFO='" & Replace(Lockinfo, "'", "''") & "';"
			' A failure on any table makes the returned value False.
			If Not FBExecuteSQLNonQuery(txtSQL, fbcon) Then
				ReturnBoolean = False

			End If
		Loop
		fbreader.Close()
aufraeumen:
		FBCMD.Dispose()

		FBLOCK_ALLE_LOESEN = ReturnBoolean

	End Function
	''' <summary>
	''' Collects every held lock as a "LOCKDATETIME|LOCKINFO" string over all user tables; rows
	''' where either column is null are left out by the WHERE clause. Each listed table must have
	''' both columns, because errors from either ExecuteReader are not caught here and reach the
	''' caller.
	''' </summary>
	Public Function FBLOCK_ALLE_AUSLESEN(Optional ByVal fbcon As FbConnection = Nothing) As ArrayList
		Dim txtSQL As String
		Dim FBCMD As FbCommand
		Dim fbreader As FbDataReader
		txtSQL = "select rdb$relation_name from rdb$relations where (rdb$system_flag is null or rdb$system_flag = 0) and rdb$view_blr is null "
		If IsNothing(fbcon) Then fbcon = FB_Tabellen
		FBCMD = New FbCommand(txtSQL, fbcon)
		Dim ReturnArrayList As New ArrayList

		' This catalog reader stays open while the per-table commands below run on the same
		' connection.
		fbreader = FBCMD.ExecuteReader
		Do While fbreader.Read()
			Dim txtTabellenname, txtSQLAbfrage As String

			txtTabellenname = Trim(CStr(fbreader("RDB$RELATION_NAME")))
			txtSQLAbfrage = "SELECT " & txtTabellenname & ".LOCKINFO, " & txtTabellenname & ".LOCKDATETIME FROM " &
							txtTabellenname & " WHERE (((" & txtTabellenname & ".Lockdatetime) Is Not Null) AND ((" & txtTabellenname &
							".Lockinfo) Is Not Null));"
			Dim FBLockCMD As New FbCommand(txtSQLAbfrage, fbcon)
			FBLockCMD.CommandType = CommandType.Text
			Dim fbLOCKreader As FbDataReader
			fbLOCKreader = FBLockCMD.ExecuteReader
			' A Nothing reader ends the whole scan, and the entries collected up to that point are
			' returned.
			If IsNothing(fbLOCKreader) Then GoTo aufraeumen
			Do While fbLOCKreader.Read()

				' CStr formats the date part in the current culture, so the text before the bar
				' depends on the machine's date settings.
				ReturnArrayList.Add(CStr(fbLOCKreader("Lockdatetime")) & "|" & CStr(fbLOCKreader("Lockinfo")))
			Loop
			fbLOCKreader.Close()
			FBLockCMD.Dispose()
		Loop
		fbreader.Close()
aufraeumen:
		FBCMD.Dispose()

		FBLOCK_ALLE_AUSLESEN = ReturnArrayList
	End Function

	''' <summary>
	''' Reads one field of one row from the cached FBDataset table, by default row 0 of BPPARAMETER,
	''' and returns an empty string for DBNull.
	''' </summary>
	Public Function FBGetDataSetString(ByVal Feldname As String, Optional ByVal Tablename As String = "BPPARAMETER", Optional Rownumber As Integer = 0) As String
		' Both names are upper-cased so the lookup uses the same form however callers spell them.
		Feldname = UCase(Feldname)
		Tablename = UCase(Tablename)

		' An empty cached table is reloaded once; a failed reload, or any exception here such as
		' an unknown table name, shows a message and ends the program.
		Try
			If FBDataset.Tables(Tablename).Rows.Count = 0 Then
				If FBDataset_Neu_initialisieren(Tablename) = False Then
					Meldung = "Es gibt einen schwerwiegenden Fehler. Die Datenbankverbindung zur Datenbank wurde verloren und kann nicht erneut aufgebaut werden. " &
							  "Bitte starten Sie die Anwendung neu."
					Meldung = Meldung & vbCrLf & "Tabellenname: " & Tablename & "Reihe: " & Rownumber.ToString & " Feldname: " & Feldname
					' Logging sits in its own Try so a failing log write cannot stop the message
					' box and the abort.
					Try
						Protokoll.WriteEntry("FBGETDATASETString: " & Meldung, 999)
					Catch ex As Exception

					End Try
					MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
					Programm_Abbruch()
				End If
			End If
		Catch ex As Exception
			Meldung = "Es gibt einen schwerwiegenden Fehler. Die Datenbankverbindung zur Datenbank wurde verloren und kann nicht erneut aufgebaut werden. " &
					  "Bitte starten Sie die Anwendung neu."
			Meldung = Meldung & vbCrLf & "Tabellenname: " & Tablename & "Reihe: " & Rownumber.ToString & " Feldname: " & Feldname
			Try
				Protokoll.WriteEntry("FBGETDATASETString: " & Meldung, 999)
			Catch ex1 As Exception

			End Try
			MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Programm_Abbruch()
		End Try

		' Row indexes start at 0, so Rownumber 2 needs at least 3 rows; a table with 2 rows gives
		' 2 < 3 and triggers the abort.
		If FBDataset.Tables(Tablename).Rows.Count < Rownumber + 1 Then
			Meldung = "Es wurde versucht die Reihe Nummer: " & Rownumber.ToString & " aus der Tabelle " & Tablename & " auszulesen. Diese Reihe existiert aber nicht. Bitte starten Sie das Programm neu."
			Try
				Protokoll.WriteEntry("FBGETDATASETString: " & Meldung, 999)
			Catch ex As Exception

			End Try
			MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Programm_Abbruch()
		End If

		Dim ReturnString As String = ""
		Try
			ReturnString = StringNOTDBNull(FBDataset.Tables(Tablename).Rows(Rownumber).Item(Feldname), "")

		Catch ex As Exception
			Meldung = "Es ist ein Fehler aufgetreten im Modul: FBGETDATASETString." & vbCrLf & "Die Fehlermeldung lautet: " & ex.Message
			Meldung = Meldung & vbCrLf & "Das Programm muss beendet werden." & vbCrLf & GetCallingProcedure()
			Try
				Protokoll.WriteEntry("FBGETDATASETString: " & Meldung, 999)
			Catch ex1 As Exception

			End Try
			MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Programm_Abbruch()
		End Try
		FBGetDataSetString = ReturnString

	End Function

	''' <summary>
	''' Same flow as FBGetDataSetString with 0 for DBNull, except that the first table lookup is
	''' outside any Try, so an unknown table name throws to the caller instead of aborting.
	''' </summary>
	Public Function FBGetDataSetInteger(ByVal Feldname As String, Optional ByVal Tablename As String = "BPPARAMETER", Optional Rownumber As Integer = 0) As Integer
		Feldname = UCase(Feldname)
		Tablename = UCase(Tablename)

		If FBDataset.Tables(Tablename).Rows.Count = 0 Then
			If FBDataset_Neu_initialisieren(Tablename) = False Then
				Meldung = "Es gibt einen schwerwiegenden Fehler. Die Datenbankverbindung zur Datenbank wurde verloren und kann nicht erneut aufgebaut werden. " &
						  "Bitte starten Sie die Anwendung neu."
				Meldung = Meldung & vbCrLf & "Tabellenname: " & Tablename & "Reihe: " & Rownumber.ToString & " Feldname: " & Feldname
				Try
					Protokoll.WriteEntry("GetFBDATAInteger: " & Meldung, 999)
				Catch ex As Exception

				End Try
				MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
				Programm_Abbruch()
			End If
		End If
		If FBDataset.Tables(Tablename).Rows.Count < Rownumber + 1 Then
			Meldung = "Es wurde versucht die Reihe Nummer: " & Rownumber.ToString & " aus der Tabelle " & Tablename & " auszulesen. Diese Reihe existiert aber nicht. Bitte starten Sie das Programm neu."
			Try
				Protokoll.WriteEntry("GetFBDATAInteger: " & Meldung, 999)
			Catch ex As Exception

			End Try
			MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Programm_Abbruch()
		End If
		Dim ReturnInteger As Integer = 0
		Try
			ReturnInteger = IntegerNotDBNull(FBDataset.Tables(Tablename).Rows(Rownumber).Item(Feldname), 0)
		Catch ex As Exception
			Meldung = "Es ist ein Fehler aufgetreten im Modul: FBGetDataSetInteger." & vbCrLf & "Die Fehlermeldung lautet: " & ex.Message
			Meldung = Meldung & vbCrLf & "Das Programm muss beendet werden." & vbCrLf & GetCallingProcedure()
			Try
				Protokoll.WriteEntry("GetFBDATAInteger: " & Meldung, 999)
			Catch ex1 As Exception

			End Try
			MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Programm_Abbruch()
		End Try
		FBGetDataSetInteger = ReturnInteger

	End Function

	''' <summary>
	''' Reads a numeric field and maps it to Boolean. Only the success branch leaves through Exit
	''' Function; every other branch falls through to Programm_Abbruch at the end.
	''' </summary>
	Public Function FBGetDataSetBoolean(ByVal Feldname As String, Optional ByVal Tablename As String = "BPPARAMETER", Optional Rownumber As Integer = 0) As Boolean
		Feldname = UCase(Feldname)
		Tablename = UCase(Tablename)

		' AndAlso means the reload is tried only when the cached table is empty.
		If FBDataset.Tables(Tablename).Rows.Count = 0 AndAlso FBDataset_Neu_initialisieren(Tablename) = False Then
			Meldung = "Es gibt einen schwerwiegenden Fehler. Die Datenbankverbindung zur Datenbank wurde verloren und kann nicht erneut aufgebaut werden. " &
					  "Bitte starten Sie die Anwendung neu."
			Meldung = Meldung & vbCrLf & "Tabellenname: " & Tablename & "Reihe: " & Rownumber.ToString & " Feldname: " & Feldname
			Try
				Protokoll.WriteEntry("GetFBDATABoolean: " & Meldung, 999)
			Catch ex As Exception

			End Try
			MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)

		ElseIf FBDataset.Tables(Tablename).Rows.Count < Rownumber + 1 Then
			Meldung = "Es wurde versucht die Reihe Nummer: " & Rownumber.ToString & " aus der Tabelle " & Tablename & " auszulesen. Diese Reihe existiert aber nicht. Bitte starten Sie das Programm neu."
			Try
				Protokoll.WriteEntry("GetFBDATABoolean: " & Meldung, 999)
			Catch ex As Exception

			End Try
			MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)

		Else
			Dim intTempInteger As Integer
			Try
				intTempInteger = IntegerNotDBNull(FBDataset.Tables(Tablename).Rows(Rownumber).Item(Feldname), 0)
				' Both -1 (the Visual Basic value of True) and 1 count as True; any other value,
				' e.g. 0 or 2, gives False.
				If intTempInteger = -1 Or intTempInteger = 1 Then
					FBGetDataSetBoolean = True
				Else
					FBGetDataSetBoolean = False
				End If
				Exit Function
			Catch ex As Exception
				Meldung = "Es ist ein Fehler aufgetreten im Modul: FBGetDataSetBoolean." & vbCrLf & "Die Fehlermeldung lautet: " & ex.Message
				Meldung = Meldung & vbCrLf & "Das Programm muss beendet werden." & vbCrLf & GetCallingProcedure()
				Try
					Protokoll.WriteEntry("GetFBDATABoolean: " & Meldung, 999)
				Catch ex1 As Exception

				End Try
				MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
			End Try
		End If
		' Reached only after one of the error messages above.
		Programm_Abbruch()

	End Function

	''' <summary>
	''' Same flow as FBGetDataSetString, returning a fixed default date for DBNull; the missing-row
	''' message also names the calling procedure.
	''' </summary>
	Public Function FBGetDataSetDate(ByVal Feldname As String, Optional ByVal Tablename As String = "BPPARAMETER", Optional Rownumber As Integer = 0) As Date
		Feldname = UCase(Feldname)
		Tablename = UCase(Tablename)
		If FBDataset.Tables(Tablename).Rows.Count = 0 Then
			If FBDataset_Neu_initialisieren(Tablename) = False Then
				Meldung = "Es gibt einen schwerwiegenden Fehler. Die Datenbankverbindung zur Datenbank wurde verloren und kann nicht erneut aufgebaut werden. " &
						  "Bitte starten Sie die Anwendung neu."
				Meldung = Meldung & vbCrLf & "Tabellenname: " & Tablename & "Reihe: " & Rownumber.ToString & " Feldname: " & Feldname
				Try
					Protokoll.WriteEntry("GetFBDATADate: " & Meldung, 999)
				Catch ex As Exception

				End Try
				MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
				Programm_Abbruch()
			End If
		End If
		If FBDataset.Tables(Tablename).Rows.Count < Rownumber + 1 Then
			Meldung = "Es wurde versucht die Reihe Nummer: " & Rownumber.ToString & " aus der Tabelle " & Tablename & " auszulesen. " &
					  "Diese Reihe existiert aber nicht. Bitte starten Sie das Programm neu." & vbCrLf & GetCallingProcedure()

			Try
				Protokoll.WriteEntry("GetFBDATADate: " & Meldung, 999)
			Catch ex As Exception

			End Try
			MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Programm_Abbruch()
		End If
		Dim ReturnDATE As Date
		Try
			ReturnDATE = DateNOTDBNull(FBDataset.Tables(Tablename).Rows(Rownumber).Item(Feldname), #01/01/1900#)
		Catch ex As Exception
			Meldung = "Es ist ein Fehler aufgetreten im Modul: FBGetDataSetDate." & vbCrLf & "Die Fehlermeldung lautet: " & ex.Message
			Meldung = Meldung & vbCrLf & "Das Programm muss beendet werden." & vbCrLf & GetCallingProcedure()
			Try
				Protokoll.WriteEntry("GetFBDATADate: " & Meldung, 999)
			Catch ex1 As Exception

			End Try
			MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Programm_Abbruch()
		End Try
		FBGetDataSetDate = ReturnDATE
	End Function

	''' <summary>
	''' Reads a date straight from the database for the row with the given ID. ID 0 selects the
	''' cached BPParameter_ID or BPParameter2_ID for those two tables when it is nonzero, otherwise
	''' the table's smallest ID.
	''' </summary>
	Public Function FBGetDataSQLDate(ByVal Feldname As String, Optional ByVal Tablename As String = "BPPARAMETER", Optional ByVal ID As Long = 0,
									 Optional ByVal FBCON As FbConnection = Nothing) As Date
		If IsNothing(FBCON) Then FBCON = FB_Tabellen
		Dim txtSQL As String
		Dim fbcommand As FbCommand
		Feldname = UCase(Feldname)
		Tablename = UCase(Tablename)
		Dim i As Integer
		If ID = 0 Then
			If Tablename = "BPPARAMETER" And BPParameter_ID <> 0 Then
				ID = BPParameter_ID
			ElseIf Tablename = "BPPARAMETER2" And BPParameter2_ID <> 0 Then
				ID = BPParameter2_ID
			Else
				txtSQL = "SELECT Min(" & Tablename & ".ID) AS Min_ID FROM " & Tablename & ";"
				fbcommand = New FbCommand(txtSQL, FBCON)
				i = 0
				' Waits in 10 ms steps while another query holds FB_EXECUTE, at most 500 times
				' (about 5 seconds), then claims the flag whether or not it was released.
				While FB_EXECUTE = True And i < 500
					Threading.Thread.Sleep(10)
					i += 1
				End While
				FB_EXECUTE = True
				Try
					' An empty table gives a null MIN, which becomes ID 0, so the later select
					' finds a row only if one has ID 0.
					ID = IntegerNotDBNull(fbcommand.ExecuteScalar, 0)
				Catch ex As Exception
					ID = 1 'Wir versuchen es mal mit der Eins, aber das kann auch nicht klappen
				End Try
				Try
					fbcommand.Dispose()
				Catch ex As Exception

				End Try
				' Releasing the flag here lets the wait loop before the main select proceed at
				' once.
				FB_EXECUTE = False
			End If
		End If
		' ID is a number, so it is inserted without quotes.
		txtSQL = "Select " & Feldname & " from " & Tablename & " where id = " & ID & ";"
		fbcommand = New FbCommand(txtSQL, FBCON)
		i = 0
		' Same bounded wait as above, now guarding the main select.
		While FB_EXECUTE = True And i < 500
			Threading.Thread.Sleep(10)
			i += 1
		End While
		FB_EXECUTE = True
		Dim ReturnDATE As Date
		Try
			' A null field gives the fixed default date.
			ReturnDATE = DateNOTDBNull(fbcommand.ExecuteScalar, #01/01/1900#)
		Catch ex As Exception
			ReturnDATE = CDate("1.1.1900")
			Meldung = ex.Message & vbCrLf & GetCallingProcedure()
			Meldung = Meldung & " Feldname: " & Feldname & " - Tablename: " & Tablename & " - ID: " & ID.ToString
			Try
				Protokoll.WriteEntry("FBGETDATASQLDate: " & Meldung, 999)
			Catch ex1 As Exception

			End Try
			' Only an error whose message contains this German null-reference text ends the
			' program; any other error is logged and the default date is returned.
			If InStr(Meldung, "Der Objektverweis wurde nicht auf eine Objektinstanz festgelegt") > 0 Then
				Meldung = "Es ist ein Fehler beim Zugriff die eigene Datenbankdatei aufgetreten."
				Meldung &= "Das Programm muss beendet werden."
				Meldung &= "Bitte wiederholen Sie den Vorgang mit PROTOKOLL und mailen das Protokoll zur Überprüfung an Musterfirma." & vbCrLf
				MessageBox.Show(Meldung, "Schwerwiegender Fehler!", MessageBoxButtons.OK, MessageBoxIcon.Error)
				Programm_Abbruch()
			End If
		End Try
		Try
			fbcommand.Dispose()
		Catch ex As Exception
		End Try
		' The flag is cleared on both the success and the error path, so later callers do not wait
		' out the full loop.
		FB_EXECUTE = False
		Return ReturnDATE
	End Function

End Module
