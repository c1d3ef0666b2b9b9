' Keeps the FELDZUWEISUNGEN field-assignment table in line with the real column layout of the
' given target tables. For each target table it reads the columns from the Firebird system tables
' into the shared FBDataset. It then inserts a default row for each column not yet recorded, or
' re-shows and retypes the existing row. Next it hides rows whose column has disappeared and
' applies fixed hide and show lists for StockItem, StockItemDetail and apImages fields. Finally it
' marks one-character flag columns with the values 0,1 and locks EnvID to 2.
Partial Module mdlBrareNo

    ''' <summary>
    ''' Returns False only when a target table's column list cannot be read. Otherwise it returns
    ''' True once every statement has been sent. An empty Marktplatz drops the market-place
    ''' condition from the lookup, but an empty string is still stored on insert.
    ''' </summary>
    Public Function Feldzuweisungsliste_AS_aktualisieren(Zieltabellen As List(Of String), Optional Quelltabelle As String = "", Optional Marktplatz As String = "") As Boolean
        Dim SQLQuery As String = ""
        Dim dr As DataRow

        Dim ID As Long = 0
        Dim colonnes2() As String
        Dim strFeldList As String = ""

        Dim lstZieltabellen As New List(Of String)
        Dim lstUpdateTables As New List(Of String)
        Dim lstEXTABLE As New List(Of String)
        'Prüfen ob Feldname in Tabelle vorhanden, wenn nicht siehtbar=0 machen oder löschen!!!!!
        lstZieltabellen.Clear()
        lstEXTABLE.Clear()
        ' Target tables are handled one after another. A read failure returns at once, so inserts
        ' and updates already made for earlier tables stay in place.
        For Each strZielTAbelle As String In Zieltabellen
            ' Lists one table's columns in field-position order. The CASE turns the numeric type
            ' code into a name such as VARCHAR, and code 16 is split by subtype into BIGINT,
            ' NUMERIC or DECIMAL, while anything else gives UNKNOWN. These names are what end up
            ' in Feldtyp.
            SQLQuery = " SELECT R.RDB$FIELD_NAME AS field_name,"
            SQLQuery = SQLQuery + " CASE F.RDB$FIELD_TYPE"
            SQLQuery = SQLQuery + "  WHEN 7 THEN 'SMALLINT'"
            SQLQuery = SQLQuery + "  WHEN 8 THEN 'INTEGER'"
            SQLQuery = SQLQuery + "  WHEN 9 THEN 'QUAD'"
            SQLQuery = SQLQuery + "  WHEN 10 THEN 'FLOAT'"
            SQLQuery = SQLQuery + "  WHEN 11 THEN 'D_FLOAT'"
            SQLQuery = SQLQuery + "  WHEN 12 THEN 'DATE'"
            SQLQuery = SQLQuery + "  WHEN 13 THEN 'TIME'     "
            SQLQuery = SQLQuery + "  WHEN 14 THEN 'CHAR'"
            SQLQuery = SQLQuery + " WHEN 16 THEN"
            SQLQuery = SQLQuery + "  CASE F.RDB$FIELD_SUB_TYPE"
            SQLQuery = SQLQuery + "    WHEN 0 THEN 'BIGINT'"
            SQLQuery = SQLQuery + "    WHEN 1 THEN 'NUMERIC'"
            SQLQuery = SQLQuery + "    WHEN 2 THEN 'DECIMAL'"
            SQLQuery = SQLQuery + "  End"
            SQLQuery = SQLQuery + "  WHEN 27 THEN 'DOUBLE'"
            SQLQuery = SQLQuery + "  WHEN 35 THEN 'TIMESTAMP'"
            SQLQuery = SQLQuery + "  WHEN 37 THEN 'VARCHAR'"
            SQLQuery = SQLQuery + "  WHEN 40 THEN 'CSTRING'"
            SQLQuery = SQLQuery + "  WHEN 261 THEN 'BLOB'"
            SQLQuery = SQLQuery + "  ELSE 'UNKNOWN'"
            SQLQuery = SQLQuery + " END AS field_type,"
            SQLQuery = SQLQuery + " F.RDB$FIELD_LENGTH AS field_length,"
            SQLQuery = SQLQuery + " CSET.RDB$CHARACTER_SET_NAME AS field_charset"
            SQLQuery = SQLQuery + " FROM RDB$RELATION_FIELDS R"
            SQLQuery = SQLQuery + " LEFT JOIN RDB$FIELDS F ON R.RDB$FIELD_SOURCE = F.RDB$FIELD_NAME"
            SQLQuery = SQLQuery + " LEFT JOIN RDB$CHARACTER_SETS CSET ON F.RDB$CHARACTER_SET_ID = CSET.RDB$CHARACTER_SET_ID"
            ' Doubling single quotes keeps the table name a single SQL literal. RDB$RELATION_NAME
            ' is compared exactly, so the name's case must match how the table is stored.
            SQLQuery = SQLQuery + " WHERE R.RDB$RELATION_NAME= '" & Replace(strZielTAbelle, "'", "''") & "'"
            SQLQuery = SQLQuery + " ORDER BY R.RDB$FIELD_POSITION"
            ' The column list goes into the shared FBDataset as ALLEFELDER, which the inner loop
            ' reads right after.
            If Not FBFillDataset("ALLEFELDER", FBSQLDataAdapter_AlleFelder, "", SQLQuery, "", FB_CON_byzo, Nothing) Then
                Meldung = "Konnte keine Feldliste für Tabelle: " & strZielTAbelle & " einlesen. Bitte prüfen Sie das Protokoll."
                Protokoll.WriteEntry(Meldung, 999)
                MessageBox.Show(Meldung)
                Return False
            End If
            Windows.Forms.Cursor.Current = Cursors.WaitCursor
            For Each dr In FBDataset.Tables("ALLEFELDER").Rows
                ' The system-table names are fixed-width CHAR padded with spaces. Trim removes the
                ' padding so the value matches the Feldname stored on insert.
                SQLQuery = "Select ID from Feldzuweisungen where Feldname='" & Trim(dr.Item("FIELD_NAME").ToString) & "' and "
                SQLQuery = SQLQuery + "Zieltabelle='" & Replace(strZielTAbelle, "'", "''") & "'"


                ' With a market place the lookup is scoped to it, so one column can have a
                ' separate row per market place. Without one, any row for the column and table
                ' matches.
                If Marktplatz <> "" Then
                    SQLQuery += " and Marktplatz = '" & Replace(Marktplatz, "'", "''") & "'"
                End If
                SQLQuery += ";"
                ' A result of 0 is taken as "no row" and selects the insert branch below.
                ID = FBGetIDVALUE(SQLQuery, Nothing)

                ' Example: with Quelltabelle "artikel" and no Marktplatz, a new column is inserted
                ' with its trimmed name and type name, Quelltabelle ARTIKEL, the stored field
                ' length, empty texts, all flags 'False', UpOrDown 'UP' and an empty Marktplatz.
                If ID = 0 Then      'Feld existiert noch nicht in der Tabelle FELDZUWEISUNGEN--> einfügen
                    SQLQuery = ""
                    SQLQuery = "Insert into FELDZUWEISUNGEN "
                    SQLQuery = SQLQuery + "("
                    SQLQuery = SQLQuery + " Feldname, Feldtyp, Feldbeschreibung, Quelltabelle,Zieltabelle,Feldlaenge, Feldzuweisung, "
                    SQLQuery = SQLQuery + "Vorgabe,FeldNoUpdate,HTML,HTML_Schriftart,Pflicht,UpOrDown,Inaktiv,Marktplatz,Invisible"
                    SQLQuery = SQLQuery + ") values ("
                    SQLQuery = SQLQuery + "'" & Trim(dr.Item("FIELD_NAME").ToString) & "',"   ' Feldname"
                    SQLQuery = SQLQuery + "'" & Trim(dr.Item("FIELD_TYPE").ToString) & "',"   ' Feldtyp"
                    SQLQuery = SQLQuery + "'',"   ' Feldbeschreibung"
                    SQLQuery = SQLQuery + "'" & Replace(Quelltabelle.ToUpper, "'", "''") & "',"
                    SQLQuery = SQLQuery + "'" & Replace(strZielTAbelle, "'", "''") & "',"
                    ' The length is written as an unquoted numeric literal taken straight from the
                    ' system query.
                    SQLQuery = SQLQuery + dr.Item("FIELD_LENGTH").ToString & ","
                    SQLQuery = SQLQuery + "''," 'Feldzuweisung
                    SQLQuery = SQLQuery + "''," 'Vorgabe
                    SQLQuery = SQLQuery + "'False'," 'NoUpdate
                    SQLQuery = SQLQuery + "'False'," 'HTML
                    SQLQuery = SQLQuery + "'False'," 'HTML_Schriftart
                    SQLQuery = SQLQuery + "'False'," 'Pflicht
                    SQLQuery = SQLQuery + "'UP'," 'UpOrDown
                    SQLQuery = SQLQuery + "'False'," 'Inaktiv
                    SQLQuery = SQLQuery + "'" & Replace(Marktplatz, "'", "''") & "'," 'Marktplatz
                    ' Invisible starts at 0, so every newly found column is shown.
                    SQLQuery = SQLQuery + "0);"
                    FBExecuteSQLNonQuery(SQLQuery, Nothing)
                Else
                    'ID existiert - wieder sichtbar machen
                    SQLQuery = "Update Feldzuweisungen set "
                    ' Only visibility and type are touched, so a column that was hidden earlier
                    ' and has come back, or whose type changed, is refreshed. All other settings
                    ' of the row are kept.
                    SQLQuery = SQLQuery + " Invisible=0"
                    SQLQuery = SQLQuery + ", Feldtyp='" & Trim(dr.Item("FIELD_TYPE").ToString) & "'"
                    SQLQuery = SQLQuery + " where id=" & ID & ";"
                    FBExecuteSQLNonQuery(SQLQuery, Nothing)
                End If
            Next
        Next

        ' The whole assignment table is reloaded after the inserts, so the existence check below
        ' also sees the rows just added.
        FBFillDataset("Feldzuweisungen", FBDataAdapter_FELDZUWEISUNGEN_Gesamt, "", "", "", Nothing, Nothing)
        ' Only rows for tables passed in Zieltabellen are checked. Contains compares strings
        ' exactly, so a differently cased table name is skipped.
        For Each dr In FBDataset.Tables("Feldzuweisungen").Rows
            ' ASCF_ rows are left out of the existence check and are never hidden by it. Their
            ' visibility is set by the show list further down.
            If dr.Item("Feldname").ToString.ToUpper.StartsWith("ASCF_") = True Then

            ElseIf Zieltabellen.Contains(dr.Item("ZIELTABELLE").ToString) = False Then
                'nichts
            ElseIf FBExistsField(dr.Item("ZielTabelle").ToString, dr.Item("Feldname").ToString, FB_CON_byzo, False) = False Then
                ' A vanished column is hidden rather than deleted, so its settings survive a later
                ' return. The match is by name and table only, so the rows for every market place
                ' are hidden at once.
                SQLQuery = "Update Feldzuweisungen set Invisible=1" & " " & " where Feldname='" & dr.Item("Feldname").ToString & "' and Zieltabelle='" & dr.Item("Zieltabelle").ToString & "';"
                FBExecuteSQLNonQuery(SQLQuery, Nothing)
                ' Each hidden field is written to the log.
                Meldung = "Die Feldzuweisung für " & dr.Item("Feldname").ToString & ", aus Zieltabelle: " & dr.Item("Zieltabelle").ToString & " wurde unsichtbar gemacht."
                Protokoll.WriteEntry(Meldung, 999)
            End If
        Next
        For Each ey As String In lstUpdateTables
            colonnes2 = ey.Split(",")
            SQLQuery = "Update Feldzuweisungen set Feldbeschreibung='" & colonnes2(2) & "', Vorgabe='" & colonnes2(3) & "', Pflicht='" & colonnes2(4) & "'"
            SQLQuery = SQLQuery & " where Feldname='" & colonnes2(1) & "' AND Zieltabelle='" & colonnes2(0) & "' "
            If Quelltabelle <> "" Then
                SQLQuery = SQLQuery & " and Quelltabelle='" & Replace(Quelltabelle, "'", "''") & "'"
            End If
            SQLQuery = SQLQuery & ";"
            FBExecuteSQLNonQuery(SQLQuery, Nothing)
        Next

        ' Entries are "table,field" pairs, split at the comma below. These ID, link and variation
        ' fields are hidden after the scan because the scan has just set Invisible=0 on any of
        ' them that exist. This step must therefore stay after the scan.
        lstZieltabellen.Add("StockItem,ID")
        lstZieltabellen.Add("StockItem,ManufacturerDBID")
        lstZieltabellen.Add("StockItem,OemManufacturerDBID")
        lstZieltabellen.Add("StockItem,ParentStockItemDBID")
        lstZieltabellen.Add("StockItem,IsVariation")
        lstZieltabellen.Add("StockItem,VariationName")
        lstZieltabellen.Add("StockItem,VariationSpecificsCount")
        lstZieltabellen.Add("StockItem,VariationSpecificsData")
        lstZieltabellen.Add("StockItem,VariationSpecs")
        lstZieltabellen.Add("StockItem,VariationsCount")
        lstZieltabellen.Add("StockItem,GroupDBID")
        lstZieltabellen.Add("StockItem,Group2DBID")
        lstZieltabellen.Add("StockItem,Group3DBID")
        lstZieltabellen.Add("StockItemDetail,ID")
        lstZieltabellen.Add("StockItemDetail,SiteID")
        lstZieltabellen.Add("StockItemDetail,StockItemDBID")
        lstZieltabellen.Add("StockItem,Stock")

        ' Each pair becomes one update. When Quelltabelle is given, only rows of that source table
        ' are hidden.
        For Each ey As String In lstZieltabellen
            colonnes2 = ey.Split(",")
            SQLQuery = "Update Feldzuweisungen set Invisible = 1 where Feldzuweisungen.Zieltabelle='" & colonnes2(0).ToString & "' " _
                & "AND Feldzuweisungen.Feldname='" & colonnes2(1).ToString & "'"
            If Quelltabelle <> "" Then
                SQLQuery = SQLQuery & " and Quelltabelle='" & Replace(Quelltabelle, "'", "''") & "'"
            End If
            SQLQuery = SQLQuery & ";"
            FBExecuteSQLNonQuery(SQLQuery, Nothing)
        Next

        ' These ASCF_ fields of StockItem and apImages are made visible. Since the existence check
        ' skips ASCF_ rows, this list alone decides their visibility.
        lstEXTABLE.Add("StockItem,ASCF_MANUFACTURER")
        lstEXTABLE.Add("StockItem,ASCF_OEMMANUFACTURER")
        lstEXTABLE.Add("StockItem,ASCF_HAUPTARTIKELNUMMER")
        lstEXTABLE.Add("StockItem,ASCF_WARENGRUPPE")
        lstEXTABLE.Add("StockItem,ASCF_WARENGRUPPE2")
        lstEXTABLE.Add("StockItem,ASCF_WARENGRUPPE3")

        lstEXTABLE.Add("StockItem,ASCF_VAR_AUSPRAEGUNG1")
        lstEXTABLE.Add("StockItem,ASCF_VAR_AUSPRAEGUNG2")
        lstEXTABLE.Add("StockItem,ASCF_VAR_AUSPRAEGUNG3")
        lstEXTABLE.Add("StockItem,ASCF_VAR_AUSPRAEGUNG4")
        lstEXTABLE.Add("StockItem,ASCF_VAR_AUSPRAEGUNG5")
        lstEXTABLE.Add("StockItem,ASCF_VAR_AUSPRAEGUNG6")
        lstEXTABLE.Add("StockItem,ASCF_VAR_AUSPRAEGUNG7")
        lstEXTABLE.Add("StockItem,ASCF_VAR_AUSPRAEGUNG8")
        lstEXTABLE.Add("StockItem,ASCF_VAR_AUSPRAEGUNG9")
        lstEXTABLE.Add("StockItem,ASCF_VAR_AUSPRAEGUNG10")

        lstEXTABLE.Add("StockItem,ASCF_IST_VARIANTENARTIKEL")
        lstEXTABLE.Add("StockItem,ASCF_IST_HAUPTARTIKEL")

        lstEXTABLE.Add("StockItem,ASCF_VAR_VARIANTE1")
        lstEXTABLE.Add("StockItem,ASCF_VAR_VARIANTE2")
        lstEXTABLE.Add("StockItem,ASCF_VAR_VARIANTE3")
        lstEXTABLE.Add("StockItem,ASCF_VAR_VARIANTE4")
        lstEXTABLE.Add("StockItem,ASCF_VAR_VARIANTE5")
        lstEXTABLE.Add("StockItem,ASCF_VAR_VARIANTE6")
        lstEXTABLE.Add("StockItem,ASCF_VAR_VARIANTE7")
        lstEXTABLE.Add("StockItem,ASCF_VAR_VARIANTE8")
        lstEXTABLE.Add("StockItem,ASCF_VAR_VARIANTE9")
        lstEXTABLE.Add("StockItem,ASCF_VAR_VARIANTE10")

        lstEXTABLE.Add("apImages,ASCF_BILD1")
        lstEXTABLE.Add("apImages,ASCF_BILD2")
        lstEXTABLE.Add("apImages,ASCF_BILD3")
        lstEXTABLE.Add("apImages,ASCF_BILD4")
        lstEXTABLE.Add("apImages,ASCF_BILD5")
        lstEXTABLE.Add("apImages,ASCF_BILD6")
        lstEXTABLE.Add("apImages,ASCF_BILD7")
        lstEXTABLE.Add("apImages,ASCF_BILD8")
        lstEXTABLE.Add("apImages,ASCF_BILD9")
        lstEXTABLE.Add("apImages,ASCF_BILD10")
        lstEXTABLE.Add("apImages,ASCF_BILD11")
        lstEXTABLE.Add("apImages,ASCF_BILD12")

        ' Runs after the hide list, so a pair in both lists would end up visible. No pair is
        ' currently in both.
        For Each ey As String In lstEXTABLE
            colonnes2 = ey.Split(",")
            SQLQuery = "Update Feldzuweisungen set Invisible = 0 where Feldzuweisungen.Zieltabelle='" & colonnes2(0).ToString & "' " _
                & "AND Feldzuweisungen.Feldname='" & colonnes2(1).ToString & "'"
            If Quelltabelle <> "" Then
                SQLQuery = SQLQuery & " and Quelltabelle='" & Replace(Quelltabelle, "'", "''") & "'"
            End If
            SQLQuery = SQLQuery & ";"
            FBExecuteSQLNonQuery(SQLQuery, Nothing)
        Next
        ' One-character StockItemDetail and StockItem columns get the possible values 0 and 1. Two
        ' statements per table cover both type names, VARCHAR and CHAR, that the CASE above can
        ' produce. Feldlaenge is the stored length written on insert.
        SQLQuery = "Update Feldzuweisungen set PossibleValues='0,1' where Feldzuweisungen.Zieltabelle='StockItemDetail' and Feldtyp='VARCHAR' and Feldlaenge=1;"
        FBExecuteSQLNonQuery(SQLQuery, Nothing)
        SQLQuery = "Update Feldzuweisungen set PossibleValues='0,1' where Feldzuweisungen.Zieltabelle='StockItemDetail' and Feldtyp='CHAR' and Feldlaenge=1;"
        FBExecuteSQLNonQuery(SQLQuery, Nothing)

        SQLQuery = "Update Feldzuweisungen set PossibleValues='0,1' where Feldzuweisungen.Zieltabelle='StockItem' and Feldtyp='VARCHAR' and Feldlaenge=1;"
        FBExecuteSQLNonQuery(SQLQuery, Nothing)
        SQLQuery = "Update Feldzuweisungen set PossibleValues='0,1' where Feldzuweisungen.Zieltabelle='StockItem' and Feldtyp='CHAR' and Feldlaenge=1;"
        FBExecuteSQLNonQuery(SQLQuery, Nothing)

        ' Applies to every row named EnvID, whatever its table, source or market place. It fixes
        ' assignment and default to 2 and sets Gesperrt.
        SQLQuery = "Update Feldzuweisungen set Feldbeschreibung='muss immer 2 sein', Feldzuweisung='2', Vorgabe='2', VorgabeBez='muss immer 2 sein', Gesperrt='True' where Feldzuweisungen.feldname='EnvID';"
        FBExecuteSQLNonQuery(SQLQuery, Nothing)
        ' Restores the normal cursor that was switched to a wait cursor during the column scan.
        Windows.Forms.Cursor.Current = Cursors.Default

        ' Reached after all statements have been sent; their individual outcomes do not change
        ' this result.
        Return True
    End Function

End Module
