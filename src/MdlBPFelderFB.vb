' Keeps a database table, BPFelder, that lists the field names and types of büro+ tables, and
' turns that list into comma-separated "Field:Type" acquire strings. BPFelder_TabelleAnlegen
' creates the table, its indexes, its triggers and its ID generator, and it can be called again
' because it creates only what is missing. BPFelder_Plausibelprüfung compares marker rows and row
' counts in BPFelder with the live büro+ objects to decide whether the stored list is current. The
' acquire-string builders get each field's type from BPGetFieldType_from_BPFelder, which caches
' its answers in BPFelderTypHash. Errors go to the log and to the shared mdlAllgemein.Meldung.
Imports BrareNo.mdlAllgemein
Imports BrareNo.mdlFBDatenbank
Imports BpNT
Module MdlBPFelderFB

    Public WithEvents BGW_BPFelderInFBTable As New System.ComponentModel.BackgroundWorker()

    Dim bgwrueckmeldung As mdlAllgemein.BGWProgress

    ''' <summary>
    ''' Cache of mapped field types, keyed by the table and field names exactly as the caller passes
    ''' them, joined as "Table.Field". Hashtable string keys are case-sensitive, so "Artikel.Nr" and
    ''' "ARTIKEL.NR" become separate entries even though the SQL lookup ignores case. Failed lookups
    ''' are cached as "FEHLER" too.
    ''' </summary>
    Public BPFelderTypHash As New Hashtable

    ''' <summary>
    ''' Every object is created only after an existence check, so repeated calls do nothing more.
    ''' The function always returns True.
    ''' </summary>
    Public Function BPFelder_TabelleAnlegen() As Boolean

        Dim SQL As String

        'BPFelder-Tabelle anlegen
        If Not FBExistsTable("BPFelder", Nothing) Then
            SQL = "CREATE TABLE BPFelder ("
            SQL = SQL & " ID BIGINT NOT NULL PRIMARY KEY,"
            SQL = SQL & " Tabelle VARCHAR(255),"
            SQL = SQL & " Feldname VARCHAR(255),"
            SQL = SQL & " Feldtyp VARCHAR(255),"
            SQL = SQL & " Feldgroesse Integer,"
            SQL = SQL & " Feldbeschreibung VARCHAR(255),"
            SQL = SQL & " CanAccess SmallInt,"
            SQL = SQL & " CHANGETIME TIMESTAMP"
            SQL = SQL & ");"
            Call FBExecuteSQLNonQuery(SQL, Nothing)
        End If
        If Not FBExistsIndex("BPFELDER", "BPFELDER_TABELLE", Nothing) Then
            SQL = "CREATE INDEX BPFELDER_TABELLE ON BPFELDER (Tabelle);"
            Call FBExecuteSQLNonQuery(SQL, Nothing)
        End If
        If Not FBExistsIndex("BPFELDER", "BPFELDER_FELDNAME", Nothing) Then
            SQL = "CREATE INDEX BPFELDER_FELDNAME ON BPFELDER (Feldname);"
            Call FBExecuteSQLNonQuery(SQL, Nothing)
        End If
        If Not FBExistsIndex("BPFELDER", "BPFELDER_TAB_FELDNAME", Nothing) Then
            SQL = "CREATE INDEX BPFELDER_TAB_FELDNAME ON BPFELDER (Tabelle,Feldname);"
            Call FBExecuteSQLNonQuery(SQL, Nothing)
        End If

        ' Sets CHANGETIME on every insert and update. The EinlesenBeginn and EinlesenEnde marker
        ' rows checked in BPFelder_Plausibelprüfung rely on this timestamp.
        If Not FBExistsTRIGGER("BPFELDER", "TGBPF_CHANGETIME", Nothing) Then
            SQL = "CREATE TRIGGER TGBPF_CHANGETIME FOR BPFELDER "
            SQL = SQL & " ACTIVE BEFORE INSERT OR UPDATE POSITION 0 "
            SQL = SQL & " AS BEGIN " & vbNewLine
            SQL = SQL & " new.changetime = current_timestamp;" & vbNewLine
            SQL = SQL & "  END;"
            Call FBExecuteSQLNonQuery(SQL, Nothing)
        End If


        ' GBPF_ID is the generator that the ID trigger below calls.
        If Not FBExistsGenerator("GBPF_ID", Nothing) Then
            Call FBCreateGenerator("ID", "BPF", Nothing)
        End If

        ' Fills ID only when an insert leaves it NULL, so an explicit ID is stored unchanged.
        If Not FBExistsTRIGGER("BPFELDER", "BPFELDERID_TG", Nothing) Then
            SQL = "CREATE TRIGGER BPFELDERID_TG FOR BPFELDER "
            SQL = SQL & " ACTIVE BEFORE INSERT POSITION 0 "
            SQL = SQL & " AS BEGIN " & vbNewLine
            SQL = SQL & " IF (NEW.ID IS NULL) THEN "
            SQL = SQL & " NEW.ID = GEN_ID(GBPF_ID,1);" & vbNewLine
            SQL = SQL & "  END;"
            Call FBExecuteSQLNonQuery(SQL, Nothing)
        End If

        Return True
    End Function


    ''' <summary>
    ''' Runs the checks in order and stops at the first failure. It returns an empty string when all
    ''' checks pass, or else the logged message with a request to read the list again. It also
    ''' leaves this result in mdlAllgemein.Meldung.
    ''' </summary>
    Public Function BPFelder_Plausibelprüfung() As String

        mdlAllgemein.Meldung = ""
        Dim anz As Integer
        Dim AnzBP As Integer
        Dim holString As String

        Dim Einlesen_Beginn As DateTime
        Dim Einlesen_Ende As DateTime
        ' The ALLEREX rows are marker rows. Their CHANGETIME records when a read of the field list
        ' began and ended, and a missing row yields the default date.
        Dim SQL As String = "Select Changetime from BPFelder where bpfelder.tabelle='ALLEREX' and bpfelder.Feldname='EinlesenBeginn';"
        Einlesen_Beginn = mdlFBDatenbank.FBGetOneDateValue(SQL, CDate("01.01.1901"), Nothing)
        SQL = "Select Changetime from BPFelder where bpfelder.tabelle='ALLEREX' and bpfelder.Feldname='EinlesenEnde';"
        ' The default here is one year earlier than the default for EinlesenBeginn. If the begin
        ' row exists (for example 2020) but the end row is missing (1900), begin is later than end
        ' and the read is reported as aborted. If neither row exists, begin equals 1901 and the
        ' list is reported as never read.
        Einlesen_Ende = mdlFBDatenbank.FBGetOneDateValue(SQL, #1/1/1900#, Nothing)

        If Einlesen_Beginn = CDate("01.01.1901") Then
            mdlAllgemein.Meldung = "Die Liste mit den büro+ Feldern wurde noch gar nicht eingelesen!"
            Protokoll.WriteErrorEntry(mdlAllgemein.Meldung)
        ElseIf Einlesen_Beginn > Einlesen_Ende Then
            mdlAllgemein.Meldung = "Das Einlesen der Liste mit den büro+ Feldern wurde offensichtlich abgebrochen!"
            Protokoll.WriteErrorEntry(mdlAllgemein.Meldung)
        Else
            SQL = "Select Feldbeschreibung from BPFelder where bpfelder.tabelle='ALLEREX' and bpfelder.Feldname='BPVERSION';"
            ' The sentinel default separates a missing BPVERSION row from a row holding a
            ' different version.
            holString = mdlFBDatenbank.FBGetOneStringValue(SQL, "FEHLERFEHLERFEHLER", Nothing)
            If holString <> BPapp.GetVersionEx() Then
                If holString = "FEHLERFEHLERFEHLER" Then
                    mdlAllgemein.Meldung = "Die Feldliste mit den büro+ Feldern wurde noch nie vollständig eingelesen!" + vbNewLine + "Hier kann nicht fortgesetzt werden!"
                Else
                    mdlAllgemein.Meldung = "Die aktuelle Programmversion vom büro+ ist die: " + BPapp.GetVersionEx() + " - die Version, mit der die Felder zuletzt eingelesen wurde war die: " + holString
                End If
                Protokoll.WriteErrorEntry(mdlAllgemein.Meldung)
            Else
                ' DataString rows are left out of the count. The stored count must equal the live
                ' Artikel field count minus 2. For example, 152 live fields need exactly 150 such
                ' rows.
                SQL = "select count(*) as anz from bpfelder where bpfelder.Tabelle='Artikel' and BPFelder.Feldtyp<>'DataString';"

                anz = mdlFBDatenbank.FBGetRecordcount("BPFELDER", SQL, Nothing)
                If anz <> BPArtikel.Fields.Count - 2 Then
                    mdlAllgemein.Meldung = "Die Felderanzahl der Artikel-Datenbanktabelle im büro+ (insgesamt: " & BPArtikel.Fields.Count.ToString & " Felder) unterscheidet sich von der Anzahl an Feldern, die bislang bekannt sind: " & anz.ToString
                    Protokoll.WriteErrorEntry(mdlAllgemein.Meldung)
                Else
                    ' Counts distinct Tabelle values, so the ALLEREX marker name is counted as one
                    ' table too.
                    SQL = "select count(*) as anz from (SELECT BPFELDER.TABELLE FROM BPFELDER GROUP BY BPFELDER.TABELLE);"
                    AnzBP = mdlFBDatenbank.FBGetRecordcount("BPFELDER", SQL, Nothing)
                    If AnzBP <> BPTabelleInitialisiert_Lower.Count Then
                        mdlAllgemein.Meldung = "Die Anzahl an Datenbanktabellen im büro+ (insgesamt: " & BPapp.DataSetInfos.Count & " Tabellen) unterscheidet sich von der Datenbanktabellen, die bislang bekannt sind: " & AnzBP.ToString
                        Protokoll.WriteErrorEntry(mdlAllgemein.Meldung)
                    End If
                End If
            End If
        End If

        If mdlAllgemein.Meldung <> "" Then
            mdlAllgemein.Meldung = mdlAllgemein.Meldung + vbNewLine + "Lesen Sie die Liste mit den büro+ Feldern neu ein!"
        End If

        Return mdlAllgemein.Meldung

    End Function


    ''' <summary>
    ''' Only the keys of the hashtable are used; the values are ignored. Enumeration order of a
    ''' Hashtable is not defined, so the order of the fields in the result can vary. A key with no
    ''' stored type comes out as "Key:FEHLER".
    ''' </summary>
    Public Function BPGetAcquireStringFromHashtable(BPTabelle As String, BPHashfelder As Hashtable) As String

        Dim RetString As String = ""

        ' Get an enumerator.
        Dim myEnumerator As IDictionaryEnumerator = BPHashfelder.GetEnumerator()

        ' Loop through the enumerator.
        Dim de As DictionaryEntry
        While myEnumerator.MoveNext()
            de = CType(myEnumerator.Current, DictionaryEntry)
            RetString = RetString & de.Key.ToString() & ":" & BPGetFieldType_from_BPFelder(BPTabelle, de.Key.ToString) & ","
        End While
        ' Removes the trailing comma. An empty hashtable gives "".
        If RetString.Length > 0 Then
            RetString = Left(RetString, RetString.Length - 1)
        End If

        Return RetString

    End Function

    ''' <summary>
    ''' Builds the acquire string directly from the rows of the given table, without the cache. The
    ''' result goes only into the ByRef AcquireString; the return value is always "". BYTES fields
    ''' are left out, WideString becomes "Text", and types not listed pass through unchanged.
    ''' </summary>
    Public Function BPGetAcquireString_from_BPFelder_Table(Tabelle As DataTable, ByRef AcquireString As String) As String

        Dim BPFeld As DataRow
        Dim BPFeldname As String = ""
        Dim BPFeldtyp As String = ""
        Dim BPFeldtyp_upper As String

        AcquireString = ""

        For Each BPFeld In Tabelle.Rows
            BPFeldname = BPFeld.Item("Feldname").ToString.Trim
            BPFeldtyp = BPFeld.Item("Feldtyp").ToString.Trim
            BPFeldtyp_upper = BPFeldtyp.ToUpper
            Select Case BPFeldtyp_upper
                Case "AUTOINC", "SMALLINT"
                    BPFeldtyp = "Integer"
                Case "BLOB"
                    BPFeldtyp = "DataString"
                Case "BYTE"
                    BPFeldtyp = "Integer"
                Case "BYTES"
                    Continue For
                Case "DATE", "TIME"
                    BPFeldtyp = "DateTime"
                Case "WIDESTRING"
                    BPFeldtyp = "Text"
            End Select

            ' The check is case-sensitive, so "Notiz_RTF" becomes "Notiz" but "Notiz_rtf" stays as
            ' it is.
            If BPFeldname.EndsWith("_RTF") = True Then
                BPFeldname = Left(BPFeldname, Len(BPFeldname) - 4)
            End If

            AcquireString = AcquireString & BPFeldname & ":" & BPFeldtyp & ","
        Next
        If AcquireString.Length > 0 AndAlso AcquireString.EndsWith(",") Then
            AcquireString = Left(AcquireString, Len(AcquireString) - 1)
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Returns the cached type if there is one. Otherwise it maps the table name to a stored name,
    ''' reads the type from BPFelder and maps that type to an acquire type.
    ''' </summary>
    Public Function BPGetFieldType_from_BPFelder(BPTabellenname As String, BPFeldname As String) As String

        Dim SQL As String
        Dim Tabellenname As String

        Dim BPFeldtyp As String = ""


        If BPFelderTypHash.ContainsKey(BPTabellenname & "." & BPFeldname) Then
            BPFeldtyp = BPFelderTypHash.Item(BPTabellenname & "." & BPFeldname).ToString
        Else

            ' The first Contains match wins, so the order of these tests matters. For example, any
            ' name containing "ANSCHRIFT" is looked up as "Anschriften", and "Adressen_BnkVb2" as
            ' "Adressen_BnkVb".
            If BPTabellenname.ToUpper.Contains("LAGER") Then
                Tabellenname = "Lager"
            ElseIf BPTabellenname.ToUpper.Contains("ADRESSEN_BNKVB") Then
                Tabellenname = "Adressen_BnkVb"
            ElseIf BPTabellenname.ToUpper.Contains("ADRESSEN_UMS") Then
                Tabellenname = "Adressen_Ums"
            ElseIf BPTabellenname.ToUpper.Contains("ANSCHRIFT") Then
                Tabellenname = "Anschriften"
            ElseIf BPTabellenname.ToUpper.Contains("GLOBALDATA_LAE") Then
                Tabellenname = "GlobalData_Lae"
            ElseIf BPTabellenname.ToUpper.Contains("MANDANT_ADRVTL") Then
                Tabellenname = "Mandant_AdrVtl"
            ElseIf BPTabellenname.ToUpper.Contains("MANDANT_ARTAP") Then
                Tabellenname = "Mandant_ArtAP"
            ElseIf BPTabellenname.ToUpper.Contains("MANDANT_EINH") Then
                Tabellenname = "Mandant_Einh"
            ElseIf BPTabellenname.ToUpper.Contains("MANDANT_FRW") Then
                Tabellenname = "Mandant_FrW"
            ElseIf BPTabellenname.ToUpper.Contains("MANDANT_LAGS") Then
                Tabellenname = "Mandant_LagS"
            ElseIf BPTabellenname.ToUpper.Contains("MANDANT_STS") Then
                Tabellenname = "Mandant_Sts"
            ElseIf BPTabellenname.ToUpper.Contains("MANDANT_UST") Then
                Tabellenname = "Mandant_USt"
            ElseIf BPTabellenname.ToUpper.Contains("MANDANT_ZAB") Then
                Tabellenname = "Mandant_ZaB"
            Else
                Tabellenname = BPTabellenname
            End If

            ' Both sides are compared in upper case, and doubled apostrophes keep a quote inside a
            ' name from ending the SQL literal.
            SQL = "Select Feldtyp from BPFelder where upper(BPFelder.Tabelle)='" & Tabellenname.ToUpper.Replace("'", "''") & "' and upper(BPFelder.Feldname)='" & BPFeldname.ToUpper.Replace("'", "''") & "';"

            BPFeldtyp = FBGetOneStringValue(SQL, "", Nothing).Trim

            ' "FEHLER" matches no case below, so it is returned and cached. Later calls for the
            ' same key return it without logging again.
            If BPFeldtyp = "" Then
                mdlAllgemein.Meldung = "Ein gravierender Fehler ist aufgetreten. Gesucht wird der Feldtyp vom Feld: " & BPFeldname & " aus der Tabelle: " & BPTabellenname & " / " & Tabellenname.ToUpper & " - das kann so aber nicht gefunden werden. Bitte lesen Sie die BPFelder neu ein!"
                Protokoll.WriteErrorEntry(mdlAllgemein.Meldung)
                BPFeldtyp = "FEHLER"
            End If

            ' Unlike the table-based builder, WideString maps to "String" here, and BYTES maps to
            ' an empty type that is still cached and returned.
            Select Case BPFeldtyp.ToUpper
                Case "AUTOINC", "SMALLINT"
                    BPFeldtyp = "Integer"
                Case "BLOB"
                    BPFeldtyp = "DataString"
                Case "BYTE"
                    BPFeldtyp = "Integer"
                Case "BYTES"
                    BPFeldtyp = ""
                Case "DATE", "TIME"
                    BPFeldtyp = "DateTime"
                Case "WIDESTRING"
                    BPFeldtyp = "String"
            End Select
            If BPFelderTypHash.ContainsKey(BPTabellenname & "." & BPFeldname) = False Then
                BPFelderTypHash.Add(BPTabellenname & "." & BPFeldname, BPFeldtyp)
            End If

        End If

        Return BPFeldtyp

    End Function

    ''' <summary>
    ''' Splits a comma-separated list of "Table.Field" entries and keeps the entries that belong to
    ''' BPTabellenname. It returns "Field:Type" pairs without the table prefix and fills the ByRef
    ''' string with the same pairs including the prefix. Feldliste is cleared first and receives
    ''' each accepted entry once.
    ''' </summary>
    Public Function BPGetAcquireString_From_UsedString(BPTabellenname As String, UsedString As String, ByRef Feldliste As List(Of String), ByRef FeldListeString_Mit_Tabellenname As String) As String

        Dim sad, LagerString As String
        Dim LagerFelder() As String
        Dim Fieldtype As String

        sad = UsedString
        LagerFelder = sad.Split(","c)

        Feldliste.Clear()

        LagerString = ""
        FeldListeString_Mit_Tabellenname = ""

        For Each Feld As String In LagerFelder
            If Feld = "" Then Continue For
            ' This is a plain prefix test, so with table "Artikel" the entry "ArtikelX.Nr" also
            ' passes, and "Nr" is looked up under Artikel.
            If Feld.ToUpper.StartsWith(BPTabellenname.ToUpper) = False Then
                Continue For
            Else
                If Feld.Contains(".") = False Then
                    mdlAllgemein.Protokoll.WriteErrorEntry("Das Feld: " & Feld & " kann nicht bzgl. notwendigem AcquireString geprüft werden.")
                    Continue For
                Else
                    If Feldliste.Contains(Feld) = True Then Continue For
                    'hier sicherstellen, dass noch nicht als AcquireString in LagerString vorhanden ist 
                    Feldliste.Add(Feld)

                    ' Runs only while a debugger is attached. It then empties the type cache and
                    ' breaks at any field name containing "bild".
                    If Feld.ToLower.Contains("bild") AndAlso System.Diagnostics.Debugger.IsAttached Then
                        BPFelderTypHash.Clear()
                        Stop
                    End If

                    ' Passes the text after the first dot, so "Artikel.Nr" is looked up as field
                    ' "Nr".
                    Fieldtype = BPGetFieldType_from_BPFelder(BPTabellenname, Mid(Feld, InStr(Feld, ".") + 1))
                    ' Stops at the first unknown field. Both outputs become "FEHLER", and
                    ' Feldliste keeps the entries added so far, including the failing one.
                    If Fieldtype = "FEHLER" Then
                        FeldListeString_Mit_Tabellenname = "FEHLER"
                        Return "FEHLER"
                    End If
                    FeldListeString_Mit_Tabellenname = FeldListeString_Mit_Tabellenname & Feld & ":" & Fieldtype & ","
                    ' Removes the table prefix without regard to case, so "artikel.Nr" with table
                    ' "Artikel" becomes "Nr".
                    Feld = Replace(Feld, BPTabellenname & ".", "", , , CompareMethod.Text)
                    LagerString = LagerString & Feld & ":" & Fieldtype & ","
                End If
            End If
        Next

        ' Removes the trailing comma from each output. An input with no matching entries gives ""
        ' for both.
        If LagerString.EndsWith(",") Then
            LagerString = Left(LagerString, LagerString.Length - 1)
        End If

        If FeldListeString_Mit_Tabellenname.EndsWith(",") Then
            FeldListeString_Mit_Tabellenname = Left(FeldListeString_Mit_Tabellenname, FeldListeString_Mit_Tabellenname.Length - 1)
        End If

        Return LagerString

    End Function

End Module
