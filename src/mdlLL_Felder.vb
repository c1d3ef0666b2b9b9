' Defines the grid columns for editing field assignments, keeps short status logs in two in-memory
' tables, checks the local clock against an internet time server, and reads the Feldzuweisungen
' table to collect the identifiers that assignment formulas use. GetBenötigteZuweisungsVariablen
' builds a query, fills FBDataset through FBFillDataset and gathers de-duplicated upper-case
' identifiers. When a speed licence is set, SpeedGetBenötigteZuweisungsVariablen then regroups
' those identifiers by table with their field types. The status logger writes into the shared
' DGVStatusDataset, and CheckInternetZeit both returns and stores its message in the shared
' Meldung. The remaining routines run single SQL statements against the AppParameter table.
Imports BrareNo.mdlAllgemein
Imports BrareNo.mdlGlobal
Imports PureComponents.EntrySet.Lists
Imports System.Data
Imports BrareNo.mdlDBEinstellungen

Module mdlLL_Felder
    Public DGVUpload_LastID As Integer = 0
    Public DGVDownload_LastID As Integer = 0

    ''' <summary>
    ''' Chooses the status table: ARTIKEL writes to the DataTable named "ARTIKEL", and BESTELLUNG
    ''' writes to the one named "BESTELLUNGEN".
    ''' </summary>
    Enum DGVStatustabelle
        BESTELLUNG
        ARTIKEL
    End Enum
    ''' <summary>
    ''' Each member is stored as its own name, written as text, in the FEHLERSTATUS column of a
    ''' status row, for example hellrot becomes "hellrot".
    ''' </summary>
    Enum Meldungsfarbe
        neutral
        hellgrün
        grün
        hellgelb
        gelb
        hellrot
        rot
    End Enum
    Public Enum Abgleich_Status
        AUS
        GESTARTET
        WARTEND
    End Enum

    ''' <summary>
    ''' The name is upper-cased and then used as the column key, DisplayMember and ValueMember, so
    ''' the bound data must expose upper-case column names. Names no Case matches get a column with
    ''' no caption or data type set and keep the default visibility. Example: "feldlaenge" becomes
    ''' "FELDLAENGE", with the caption "Feldlänge", centred text and a width of 100.
    ''' </summary>
    Public Function DefineDGVFelderCol(ByVal Spalte As String) As LightGridColumn
        Spalte = UCase(Spalte)
        Dim LGC As LightGridColumn = New LightGridColumn(Spalte)
        LGC.ColumnBinding.DisplayMember = Spalte
        LGC.ColumnBinding.ValueMember = Spalte
        ' The filter menu is turned off for every column, whatever its name.
        LGC.AllowFilterMenu = False
        Select Case Spalte
            Case "FELDNAME"
                LGC.DataType = Global.PureComponents.EntrySet.Lists.LightGridColumnDataType.[String]
                LGC.Text = "Feldname"
            Case "FELDTYP"
                LGC.DataType = Global.PureComponents.EntrySet.Lists.LightGridColumnDataType.[String]
                LGC.Text = "Feldtyp"
            Case "FELDBESCHREIBUNG"
                LGC.DataType = Global.PureComponents.EntrySet.Lists.LightGridColumnDataType.[String]
                LGC.Text = "Feldbeschreibung"
            Case "ZIELTABELLE"
                LGC.DataType = Global.PureComponents.EntrySet.Lists.LightGridColumnDataType.[String]
                LGC.Text = "Zieltabelle"
            Case "FELDLAENGE"
                LGC.TextCellAlignment = ContentAlignment.MiddleCenter
                LGC.TextAlignment = ContentAlignment.MiddleCenter
                LGC.DataType = Global.PureComponents.EntrySet.Lists.LightGridColumnDataType.[String]
                LGC.Text = "Feldlänge"
            Case "FELDZUWEISUNG"
                LGC.DataType = Global.PureComponents.EntrySet.Lists.LightGridColumnDataType.[String]
                LGC.Text = "Feldzuweisung"
            Case "VORGABE"
                LGC.DataType = Global.PureComponents.EntrySet.Lists.LightGridColumnDataType.[String]
                LGC.Text = "Vorgabe"
            Case "HILFE"
                LGC.DataType = Global.PureComponents.EntrySet.Lists.LightGridColumnDataType.[String]
                LGC.Text = "Hilfe"
            ' Flag columns use the YesNo type with a checkbox editor, so the bound values must be
            ' boolean-like.
            Case "FELDNOUPDATE"
                LGC.DataType = LightGridColumnDataType.YesNo
                LGC.EditControlType = LightGridEditControlType.CheckBox
                LGC.Text = "nicht aktualisieren"
                LGC.TextCellAlignment = ContentAlignment.MiddleCenter
                LGC.TextAlignment = ContentAlignment.MiddleCenter
            Case "HTML"
                LGC.DataType = LightGridColumnDataType.YesNo
                LGC.EditControlType = LightGridEditControlType.CheckBox
                LGC.Text = "HTML"
                LGC.TextCellAlignment = ContentAlignment.MiddleCenter
                LGC.TextAlignment = ContentAlignment.MiddleCenter
            Case "HTML_SCHRIFTART"
                LGC.DataType = LightGridColumnDataType.YesNo
                LGC.EditControlType = LightGridEditControlType.CheckBox
                LGC.Text = "HTML Schriftart"
                LGC.TextCellAlignment = ContentAlignment.MiddleCenter
                LGC.TextAlignment = ContentAlignment.MiddleCenter
            Case "PFLICHT"
                LGC.DataType = LightGridColumnDataType.YesNo
                LGC.EditControlType = LightGridEditControlType.CheckBox
                LGC.Text = "Pflicht"
                LGC.TextCellAlignment = ContentAlignment.MiddleCenter
                LGC.TextAlignment = ContentAlignment.MiddleCenter
            Case "INAKTIV"
                LGC.DataType = LightGridColumnDataType.YesNo
                LGC.EditControlType = LightGridEditControlType.CheckBox
                LGC.Text = "inaktiv"
                LGC.TextCellAlignment = ContentAlignment.MiddleCenter
                LGC.TextAlignment = ContentAlignment.MiddleCenter
            Case "CHANGETIME"
                LGC.DataType = Global.PureComponents.EntrySet.Lists.LightGridColumnDataType.[String]
                LGC.Text = "geändert"
                LGC.TextCellAlignment = ContentAlignment.MiddleCenter
                LGC.TextAlignment = ContentAlignment.MiddleCenter
            ' ID stays in the grid for binding but is hidden, so rows can be identified without
            ' the user seeing the value.
            Case "ID"
                LGC.DataType = Global.PureComponents.EntrySet.Lists.LightGridColumnDataType.[String]
                LGC.Text = "ID"
                LGC.Visible = False
            Case "GESPERRT"
                LGC.DataType = LightGridColumnDataType.YesNo
                LGC.EditControlType = LightGridEditControlType.CheckBox
                LGC.Text = "gesperrt"
                LGC.TextCellAlignment = ContentAlignment.MiddleCenter
                LGC.TextAlignment = ContentAlignment.MiddleCenter
                LGC.Visible = False
            Case "USEDIDENTIFIERS"
                LGC.DataType = LightGridColumnDataType.[String]
                LGC.Text = "USEDIDENTIFIERS"
                LGC.TextCellAlignment = ContentAlignment.MiddleCenter
                LGC.TextAlignment = ContentAlignment.MiddleCenter
                LGC.Visible = False
            Case "POSSIBLEVALUES"
                LGC.DataType = LightGridColumnDataType.[String]
                LGC.Text = "POSSIBLEVALUES"
                LGC.TextCellAlignment = ContentAlignment.MiddleCenter
                LGC.TextAlignment = ContentAlignment.MiddleCenter
                LGC.Visible = False
            Case "UNTERSCHIED"
                LGC.DataType = LightGridColumnDataType.YesNo
                LGC.EditControlType = LightGridEditControlType.CheckBox
                LGC.Text = "Unterschied"
                LGC.TextCellAlignment = ContentAlignment.MiddleCenter
                LGC.TextAlignment = ContentAlignment.MiddleCenter
                LGC.Visible = False

        End Select
        ' Hidden columns get a width of 0 so they take no space; all others get a fixed width of
        ' 100.
        If LGC.Visible = False Then
            LGC.Width = 0
        Else
            LGC.Width = 100
        End If

        Return LGC
    End Function

    ''' <summary>
    ''' Adds one timestamped event row to the chosen status table, then trims old rows so the table
    ''' stays near the last 100 entries. Empty or whitespace-only events are ignored.
    ''' </summary>
    Public Sub Abgleich_DGVStatus_Eintragen(ByVal Tabellenname As DGVStatustabelle, ByVal Ereignis As String, Fehlerstatus As Meldungsfarbe)
        If Trim(Ereignis) = "" Then Exit Sub
        ' Every exception in the body is caught and discarded, so logging a status never raises an
        ' error to the caller. A failure midway can leave the row added but the table not trimmed.
        Try
            Dim oDR As DataRow
            Select Case Tabellenname
                Case DGVStatustabelle.ARTIKEL
                    ' If the status table has not been created, the event is dropped without any
                    ' error.
                    If IsNothing(DGVStatusDataset.Tables("ARTIKEL")) Then Exit Sub
                    oDR = DGVStatusDataset.Tables("ARTIKEL").NewRow
                    ' Only the time of day is stored, with no date, so entries from different days
                    ' cannot be told apart by UHRZEIT.
                    oDR.Item("UHRZEIT") = Format(Now, "HH:mm:ss")
                    oDR.Item("Ereignis") = Ereignis
                    Select Case Fehlerstatus
                        Case Meldungsfarbe.gelb
                            oDR.Item("FEHLERSTATUS") = "gelb"
                        Case Meldungsfarbe.grün
                            oDR.Item("FEHLERSTATUS") = "grün"
                        Case Meldungsfarbe.hellgelb
                            oDR.Item("FEHLERSTATUS") = "hellgelb"
                        Case Meldungsfarbe.hellgrün
                            oDR.Item("FEHLERSTATUS") = "hellgrün"
                        Case Meldungsfarbe.hellrot
                            oDR.Item("FEHLERSTATUS") = "hellrot"
                        Case Meldungsfarbe.neutral
                            oDR.Item("FEHLERSTATUS") = "neutral"
                        Case Meldungsfarbe.rot
                            oDR.Item("FEHLERSTATUS") = "rot"
                    End Select

                    DGVStatusDataset.Tables("ARTIKEL").Rows.Add(oDR)
                    ' Trimming starts only once there are more than 100 rows. The ID of the new
                    ' row is read after Rows.Add, so the table must fill ID itself, for example
                    ' with an auto-increment column; a DBNull ID makes CInt throw, and the catch
                    ' swallows it.
                    If DGVStatusDataset.Tables("ARTIKEL").Rows.Count > 100 Then
                        Dim LastID As Integer = CInt(oDR.Item("ID"))
                        ' Rows with an ID below the new ID minus 100 are removed. Example: new ID
                        ' 250 removes IDs under 150, leaving IDs 150 to 250, which is 101 rows if
                        ' the IDs have no gaps. "Artikel" finds the same table as "ARTIKEL"
                        ' because the table lookup ignores case when only one name matches.
                        Dim DRS() As DataRow = DGVStatusDataset.Tables("Artikel").Select("ID<" & (LastID - 100).ToString)
                        If DRS.Length > 0 Then
                            ' Removing rows inside this loop is allowed because Select returned a
                            ' separate array, not the live Rows collection.
                            For Each deprow As DataRow In DRS
                                DGVStatusDataset.Tables("Artikel").Rows.Remove(deprow)
                            Next
                        End If
                    End If
                ' Same steps as the ARTIKEL branch, applied to the "BESTELLUNGEN" table.
                Case DGVStatustabelle.BESTELLUNG
                    If IsNothing(DGVStatusDataset.Tables("BESTELLUNGEN")) Then Exit Sub
                    oDR = DGVStatusDataset.Tables("BESTELLUNGEN").NewRow
                    oDR.Item("UHRZEIT") = Format(Now, "HH:mm:ss")
                    oDR.Item("Ereignis") = Ereignis
                    Select Case Fehlerstatus
                        Case Meldungsfarbe.gelb
                            oDR.Item("FEHLERSTATUS") = "gelb"
                        Case Meldungsfarbe.grün
                            oDR.Item("FEHLERSTATUS") = "grün"
                        Case Meldungsfarbe.hellgelb
                            oDR.Item("FEHLERSTATUS") = "hellgelb"
                        Case Meldungsfarbe.hellgrün
                            oDR.Item("FEHLERSTATUS") = "hellgrün"
                        Case Meldungsfarbe.hellrot
                            oDR.Item("FEHLERSTATUS") = "hellrot"
                        Case Meldungsfarbe.neutral
                            oDR.Item("FEHLERSTATUS") = "neutral"
                        Case Meldungsfarbe.rot
                            oDR.Item("FEHLERSTATUS") = "rot"
                    End Select

                    DGVStatusDataset.Tables("BESTELLUNGEN").Rows.Add(oDR)
                    If DGVStatusDataset.Tables("BESTELLUNGEN").Rows.Count > 100 Then
                        Dim LastID As Integer = CInt(oDR.Item("ID"))
                        Dim DRS() As DataRow = DGVStatusDataset.Tables("BESTELLUNGEN").Select("ID<" & (LastID - 100).ToString)
                        If DRS.Length > 0 Then
                            For Each deprow As DataRow In DRS
                                DGVStatusDataset.Tables("BESTELLUNGEN").Rows.Remove(deprow)
                            Next
                        End If
                    End If

            End Select

        Catch ex As Exception

        End Try
    End Sub

    Public Function CheckInternetZeit() As String
        ' The code treats DateTime.MinValue from Atomzeit as a failure to read the time from the
        ' NTP pool.
        Dim Internetzeit As DateTime = Atomzeit("europe.pool.ntp.org")
        Dim LokaleZeit = Now
        Meldung = ""
        If Internetzeit <> DateTime.MinValue Then
            Dim tsdifferenz As Long = ZeitdifferenzZweiUhrzeiten(Internetzeit, LokaleZeit)
            ' The limit of 20 matches the seconds named in the warning. The difference must be
            ' strictly greater than 20 to be logged.
            If tsdifferenz > 20 Then
                Meldung = "Die Uhrzeit dieses Rechners weicht um mehr als 20 Sekunden von der tatsächlichen Uhrzeit ab."
                Meldung &= vbCrLf
                Meldung &= "Internetzeit: " & Internetzeit.ToString & " - lokale Zeit: " & LokaleZeit
                ' Deviations are logged through WriteEntryProcedure, while the failure branch
                ' below uses WriteErrorEntry.
                Protokoll.WriteEntryProcedure(Meldung, 999)
            End If
        Else
            ' A failed time query is reported to the caller as a message, not thrown.
            Meldung = "Die Internet-Zeit kann nicht eingelesen werden. Bitte achten Sie darauf, dass die Uhrzeit dieses Rechners stimmt."
            Protokoll.WriteErrorEntry("CheckInternetZeit: " & Meldung)
        End If

        ' Meldung is cleared first and set only in the deviation and failure branches. When the
        ' clock is within 20 seconds, an empty string is returned.
        Return Meldung
    End Function


    ''' <summary>
    ''' Builds a query for the active, visible assignments of the given target tables that have a
    ''' formula and used identifiers, then returns the identifiers as a de-duplicated upper-case
    ''' list. Example: Zieltabellen {"ARTIKEL","LAGER"} with no Quelltabelle gives "where  (
    ''' zieltabelle='ARTIKEL' OR zieltabelle='LAGER') and ...".
    ''' </summary>
    Public Function GetBenötigteZuweisungsVariablen(ByVal Zieltabellen As List(Of String), Optional Zielfelder As List(Of String) = Nothing, Optional Quelltabelle As String = "", Optional SonderANDFeld As String = "", Optional Speedlizenz As Boolean = False, Optional BestandsZuweisungsvariablenlist As List(Of String) = Nothing) As List(Of String)
        Dim ReturnVarList As New List(Of String)
        Dim sSql As String
        Dim Zuweisungsvariable As String
        Dim Variablenliste() As String
        Dim SingleVar As String
        sSql = "Select id,feldname,usedidentifiers from Feldzuweisungen where "
        ' Quotes are doubled, so a table name with an apostrophe stays inside its SQL string
        ' literal.
        If Quelltabelle <> "" Then
            sSql &= "Quelltabelle='" & Replace(Quelltabelle, "'", "''") & "' AND "
        End If
        sSql &= " ("
        For Each Zieltabelle As String In Zieltabellen
            sSql &= " zieltabelle='" & Replace(Zieltabelle, "'", "''") & "' OR"
        Next
        ' Cuts the trailing " OR" (three characters) left after the last table. Zieltabellen must
        ' therefore hold at least one name, or the opening parenthesis would be cut instead.
        sSql = sSql.Substring(0, sSql.Length - 3)
        sSql &= ") and char_length(Feldzuweisung)>0 and upper(inaktiv)<>'TRUE' and invisible=0 "
        sSql &= " and char_length(USEDIDENTIFIERS)>0 "
        ' SonderANDFeld is added as raw SQL without escaping, so callers must pass a complete
        ' condition such as "subshop=1".
        If SonderANDFeld <> "" Then
            sSql &= " AND " & SonderANDFeld
        End If
        sSql &= ";"
        ' FBFillDataset loads the rows into the shared FBDataset table "Feldzuweisungen_Einzel".
        ' If that table does not exist afterwards, the query is logged and an empty list is
        ' returned.
        FBFillDataset("Feldzuweisungen_Einzel", FBDataAdapter_FELDZUWEISUNGEN_Einzel, "", sSql)
        If IsNothing(FBDataset.Tables("Feldzuweisungen_Einzel")) Then
            Protokoll.WriteErrorEntry("Fehler bei 'GetBenötigteZuweisungsVariablen: " & sSql)
            Return ReturnVarList
        End If
        ' Identifiers already known are merged in first, so they come first in the result. Each
        ' comma-separated entry is upper-cased and empty parts are skipped, so
        ' "artikel.name,,ARTIKEL.NAME" adds only "ARTIKEL.NAME".
        If Not IsNothing(BestandsZuweisungsvariablenlist) Then
            For Each Zuweisungsvariable In BestandsZuweisungsvariablenlist
                Variablenliste = Zuweisungsvariable.Split(ChrW(44))
                For Each SingleVar In Variablenliste
                    If SingleVar.Length > 0 AndAlso Not ReturnVarList.Contains(SingleVar.ToUpper) Then
                        ReturnVarList.Add(SingleVar.ToUpper)
                    End If
                Next
            Next
        End If
        For Each row As DataRow In FBDataset.Tables("Feldzuweisungen_Einzel").Rows
            ' When Zielfelder is given, only rows whose FELDNAME is in that list count. The match
            ' is exact and case-sensitive, and Nothing means no filter.
            If Not IsNothing(Zielfelder) AndAlso Not Zielfelder.Contains(row.Item("FELDNAME").ToString) Then
                Continue For
            End If
            Variablenliste = row.Item("USEDIDENTIFIERS").ToString.Split(ChrW(44))
            For Each SingleVar In Variablenliste
                If SingleVar.Length > 0 AndAlso Not ReturnVarList.Contains(SingleVar.ToUpper) Then
                    ReturnVarList.Add(SingleVar.ToUpper)
                End If
            Next
        Next
        ' With the speed licence the flat list is replaced by one typed string per table, built by
        ' SpeedGetBenötigteZuweisungsVariablen.
        If Speedlizenz Then
            ReturnVarList = SpeedGetBenötigteZuweisungsVariablen(ReturnVarList)
        End If

        Return ReturnVarList
    End Function
    ''' <summary>
    ''' Groups "TABLE.FIELD" identifiers into one comma-separated string per table, each entry
    ''' carrying its field type. Example: with NAME of type Text and PREIS of type T,
    ''' ["ARTIKEL.NAME","ARTIKEL.PREIS","KUNDE"] gives
    ''' "ARTIKEL.NAME:Text,ARTIKEL.NAME_RTF:DataString,ARTIKEL.PREIS:T". KUNDE has no dot and is
    ''' dropped.
    ''' </summary>
    Public Function SpeedGetBenötigteZuweisungsVariablen(ByVal Variablenlist As List(Of String)) As List(Of String)
        Dim CommaList As New Hashtable()
        Dim Tabelle As String
        Dim TabFeld As String
        Dim Feldtyp As String
        Dim ReturnVarList As New List(Of String)
        Dim existtab As String
        Dim de As DictionaryEntry

        For Each Variable As String In Variablenlist
            If Not Variable.Contains(".") Then Continue For

            ' The identifier is split at its first dot, so anything after a second dot stays part
            ' of the field name.
            Tabelle = Left(Variable, InStr(Variable, ".") - 1)
            TabFeld = Mid(Variable, InStr(Variable, ".") + 1)
            Feldtyp = BPGetFieldType_from_BPFelder(Tabelle, TabFeld)
            ' Fields for which BPGetFieldType_from_BPFelder returns no type are left out entirely.
            If Feldtyp = "" Then
                Continue For
            End If
            If Not CommaList.ContainsKey(Tabelle) Then
                CommaList.Add(Tabelle, Tabelle & "." & TabFeld & ":" & Feldtyp)
            Else
                ' Removing and re-adding the key replaces the table's string with the new field
                ' appended.
                existtab = CommaList.Item(Tabelle).ToString
                CommaList.Remove(Tabelle)
                CommaList.Add(Tabelle, existtab & "," & Tabelle & "." & TabFeld & ":" & Feldtyp)
            End If

            If Feldtyp = "Text" Then
                ' The table key always exists here, since it was just added above, so the RTF
                ' entry is always appended to the same table string.
                If Not CommaList.ContainsKey(Tabelle) Then
                    CommaList.Add(Tabelle, Tabelle & "." & TabFeld & "_RTF:DataString")
                Else
                    existtab = CommaList.Item(Tabelle).ToString
                    CommaList.Remove(Tabelle)
                    CommaList.Add(Tabelle, existtab & "," & Tabelle & "." & TabFeld & "_RTF:DataString")
                End If
            End If
        Next

        'Alle Werte in die RetourVarList
        ReturnVarList.Clear()
        ' Hashtable enumeration order is not defined, so the order of the per-table strings in the
        ' result is not guaranteed.
        For Each de In CommaList
            ReturnVarList.Add(de.Value.ToString)
        Next

        Return ReturnVarList

    End Function

    ''' <summary>
    ''' With no connection given, FB_Tabellen is used. A Subshop of -100 means no subshop filter;
    ''' any other value restricts the search to that subshop. The result comes from
    ''' FBGetOneStringValue on the chosen connection.
    ''' </summary>
    Public Function GetFeldzuweisung(ByVal Zieltabelle As String, ByVal Feldname As String, Optional Subshop As Integer = -100, Optional FBCon As FirebirdSql.Data.FirebirdClient.FbConnection = Nothing) As String
        If IsNothing(FBCon) Then
            FBCon = FB_Tabellen
        End If
        Dim strSuche As String
        If Subshop = -100 Then
            strSuche = "Select Feldzuweisung from feldzuweisungen where Feldname='" & Replace(Feldname, "'", "''") & "' and zieltabelle='" & Replace(Zieltabelle, "'", "''") & "' and upper(inaktiv)<>'TRUE' and invisible=0;"
        Else
            strSuche = "Select Feldzuweisung from feldzuweisungen where Feldname='" & Replace(Feldname, "'", "''") & "' and zieltabelle='" & Replace(Zieltabelle, "'", "''") & "' and upper(inaktiv)<>'TRUE' and invisible=0 "
            strSuche &= " and subshop = " & Subshop.ToString & ";"
        End If
        Return FBGetOneStringValue(strSuche, "", FBCon)
    End Function
    ''' <summary>
    ''' Reads the usedIdentifiers of one active, visible assignment through the default connection
    ''' and splits it at commas. Empty parts and exact duplicates are dropped, but unlike
    ''' GetBenötigteZuweisungsVariablen the case is kept as stored.
    ''' </summary>
    Public Function GetUsedIdentifiers(ByVal Zieltabelle As String, ByVal Feldname As String) As List(Of String)
        Dim sSql As String
        Dim ListOfFelder As New List(Of String)
        Dim Values() As String
        Dim value As String
        sSql = "Select usedIdentifiers from Feldzuweisungen where Feldname='" & Replace(Feldname, "'", "''") & "' and zieltabelle='" & Replace(Zieltabelle, "'", "''") & "' and upper(inaktiv)<>'TRUE' and invisible=0;"
        value = FBGetOneStringValue(sSql, "")
        Values = value.Split(ChrW(44))
        ListOfFelder.Clear()
        For Each value In Values
            If value.Length > 0 AndAlso Not ListOfFelder.Contains(value) Then
                ListOfFelder.Add(value)
            End If
        Next
        Return ListOfFelder
    End Function


    ''' <summary>
    ''' Returns the field names, without the table prefix, that any active assignment uses from the
    ''' given table. For ARTIKEL and ARTIKELKATEGORIEN the key identifier ("!ARTNR" or "!NR") is
    ''' placed first.
    ''' </summary>
    Public Function GetAllUsedIdentifiers(ByVal Tabelle As String) As List(Of String)
        Dim strSuche As String
        Dim Wert As String
        Dim Erfolg As Boolean
        Dim OnlyValue As String
        Dim Werte() As String
        Dim ListOfFelder As New List(Of String)

        Tabelle = Tabelle.ToUpper
        ListOfFelder.Clear()
        Select Case Tabelle
            Case "ARTIKEL"
                ListOfFelder.Add("!ARTNR")
            Case "ARTIKELKATEGORIEN"
                ListOfFelder.Add("!NR")
        End Select

        ' LIKE '%TABLE.%' only pre-selects candidate rows, and GROUP BY removes identical
        ' identifier strings in the database. The exact table match happens in the loop below.
        strSuche = "select trim(upper(USEDIDENTIFIERS)) as UsedIdentifiers from feldzuweisungen where feldzuweisungen.USEDIDENTIFIERS is not null"
        strSuche &= " And feldzuweisungen.USEDIDENTIFIERS <>''" & " and Upper(Feldzuweisungen.usedidentifiers) like '%" & Replace(Tabelle, "'", "''") & ".%'"
        strSuche &= " and trim(upper(Feldzuweisungen.inaktiv))<>'TRUE'"
        strSuche &= " group by usedidentifiers;"
        Erfolg = FBFillDataset("USEDIDENTIFIERS", FBDataAdapter_UsedIdentifiers, "", strSuche)
        ' If the fill fails, only the key identifier added above, if any, is returned.
        If Not Erfolg Then Return ListOfFelder
        For Each row As DataRow In FBDataset.Tables("USEDIDENTIFIERS").Rows
            Wert = row.Item("USEDIDENTIFIERS").ToString
            Werte = Wert.Split(",")
            For Each OnlyValue In Werte
                ' An entry is kept only if it starts with "TABLE." (ordinal comparison), and that
                ' prefix is then cut off. Example: for "artikel",
                ' "ARTIKEL.NAME,ARTIKELKATEGORIEN.NR" yields "NAME"; the second entry is skipped
                ' because it does not start with "ARTIKEL.".
                If OnlyValue.Length > 0 And OnlyValue.StartsWith(Tabelle & ".", StringComparison.Ordinal) AndAlso Not ListOfFelder.Contains(OnlyValue.Substring(Tabelle.Length + 1)) Then
                    ListOfFelder.Add(OnlyValue.Substring(Tabelle.Length + 1))
                End If
            Next
        Next
        Return ListOfFelder
    End Function

    ''' <summary>
    ''' Sets Boolvalue to 0 for each named AppParameter, running one UPDATE per name; an empty list
    ''' does nothing.
    ''' </summary>
    Public Sub NoAutoStart_Update(ByVal Feldliste As List(Of String))
        If Feldliste.Count = 0 Then Exit Sub
        Dim sSql As String
        For Each para As String In Feldliste
            sSql = "Update AppParameter set Boolvalue=0 where Paraname='" & Replace(para, "'", "''") & "';"
            FBExecuteSQLNonQuery(sSql)
        Next
    End Sub

    ''' <summary>
    ''' For each sync-time parameter name, keeps the row with the lowest ID and deletes any later
    ''' duplicates. Example: rows with IDs 5, 9 and 12 leave only 5.
    ''' </summary>
    Public Sub RemoveDoubleSyncZeit_Parameter()

        Dim sSql As String
        Dim ParaList As New List(Of String)
        Dim ID As Long

        'Bestellungen
        ParaList.Add("SYNCZEIT_BESTELLUNGEN_LTZERFOLG")

        'ARTIKEL
        ParaList.Add("SYNCZEIT_ARTIK_LTZERFOLG")

        For Each para As String In ParaList
            ' The parameter names are fixed constants, so they are placed in the SQL without
            ' escaping.
            sSql = "SELECT first 1 APPPARAMETER.ID FROM APPPARAMETER WHERE PARANAME = '" & para & "'"
            sSql &= " ORDER BY APPPARAMETER.ID;"
            ID = FBGetIDVALUE(sSql)
            ' Nothing is deleted when the lookup returns no positive ID, for example when no row
            ' with that name exists.
            If ID > 0 Then
                sSql = "delete from AppParameter WHERE PARANAME = '" & para & "' and ID>" & ID.ToString & ";"
                FBExecuteSQLNonQuery(sSql)
            End If
        Next
    End Sub
End Module
