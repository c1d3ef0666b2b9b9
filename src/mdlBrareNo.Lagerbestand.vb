' Pushes article stock from the BpNT merchandise data into a Firebird "StockItem" table, and
' toggles a delete-list menu entry. For each requested article, and for every bill-of-materials
' article that contains it, the article and its warehouse records are loaded into List & Label
' variables. A configured expression then computes a stock figure, which is collected in a
' hashtable keyed by article number. The hashtable then drives the steps in order: read the old
' database stocks, write the new stocks and modification timestamps in batches, and finally write
' history rows for the articles whose stock changed.
#Region "Imports"

Imports BpNT
Imports combit.ListLabel19
Imports FirebirdSql.Data.FirebirdClient
Imports System.Web

#End Region

Partial Module mdlBrareNo

    ''' <summary>
    ''' Shows the delete-list menu entry only while sync_a_artikel holds at least one row marked
    ''' with change 'D', and hides it otherwise.
    ''' </summary>
    Public Sub LoeschListeCheck()
        Dim AnzDaten_in_Liste As Integer = 0
        AnzDaten_in_Liste = FBGetRecordcount("SYNC_A_ARTIKEL", "select * from sync_a_artikel where sync_a_artikel.change='D';", Nothing)
        If AnzDaten_in_Liste > 0 Then
            frmHauptForm.ToolStripMenuItemLöschliste.Visible = True
        Else
            frmHauptForm.ToolStripMenuItemLöschliste.Visible = False
        End If
    End Sub

#Region "GAMBIO - Total Quantity"

#Region "Shipping_Instock_setzen"

    Public Function Shipping_Instock_setzen(BPArtNrliste As List(Of String)) As Boolean

        Dim ArtNr_Lager As String = ""
        ' The List & Label expression assigned to StockItem.ASCF_LAGERBESTAND. If it is empty, no
        ' stock is ever collected, the hashtable stays empty and every later SQL step does
        ' nothing.
        Dim Listof_BestandsFelder As String = mdlLL_Felder.GetFeldzuweisung("StockItem", "ASCF_LAGERBESTAND", -100, Nothing)
        Dim Tabellen_Liste As New List(Of String)
        Dim Felder_Liste As New List(Of String)
        Dim ASShipping_Instock_tmp As Boolean = False
        Dim FieldsIZBP As String = ""
        Dim LagerUpdateNötig As Boolean = False
        Dim ASShipping_Instock As New Hashtable
        Dim ASShipping_InStock_dbase As New Hashtable
        Dim ASShipping_DBASE As Double = 0
        Dim StockItemDBID As Integer = 0
        Dim StckArtNr As String = ""
        Dim sql As String = ""
        Dim updatesql_root As String = ""
        Dim i As Integer = 0
        Dim InStockValue As Integer
        Dim Refcodes As String
        Dim CalculatedFields_List As List(Of String)

        ASShipping_Instock.Clear()

        Felder_Liste.Clear()
        Felder_Liste.Add("Stock")
        Felder_Liste.Add("RefCode")
        Felder_Liste.Add("ASCF_LAGERBESTAND")

        Tabellen_Liste.Clear()
        Tabellen_Liste.Add("StockItem")
        ' Collects the variable names the StockItem fields Stock, RefCode and ASCF_LAGERBESTAND
        ' depend on. The comma-joined form below is only used for substring checks, so that
        ' warehouse data is loaded only when some expression refers to it.
        CalculatedFields_List = mdlLL_Felder.GetBenötigteZuweisungsVariablen(Tabellen_Liste, Felder_Liste, "", "", False, Nothing)
        FieldsIZBP = ListOf2String(CalculatedFields_List, ","c)

        Protokoll.WriteEntryProcedure("Lager und Umsatz wird geprüft.", 999)

        ' Runs once, before any article is loaded into List & Label variables.
        LL_Define_Fields("ALLEFELDER", True)

        For Each ArtNr_Lager In BPArtNrliste

            ' Blank article numbers are skipped and never reach the hashtable or the SQL.
            If ArtNr_Lager.Trim = "" Then
                Continue For
            End If
            ' Positions the article table on the "Nr" index and seeks the exact article number.
            ' Articles that are not found are skipped silently.
            BPArtikel.Indices("Nr").Select()
            BPArtikel.First()
            BPArtikel.SetKey()
            BPARTIKEL_ARTNR.AsString = ArtNr_Lager
            If BPArtikel.GotoKey = True Then

                'LL Prüfung
                mdlBP_LL_Felder.LL_GetVariables_From_BP("ARTIKEL", "ARTIKEL", True, CalculatedFields_List, False, False)

                'Lagerliste durchgehen wenn vorhanden
                If FieldsIZBP.Contains("ARTIKEL_LAGER") Then
                    For Each Stammlager As String In BPLager_Stammlagerliste
                        ' The check is a substring match against the joined variable list. A
                        ' warehouse is loaded only if a variable named ARTIKEL_LAGER_<warehouse>
                        ' is required.
                        If FieldsIZBP.Contains("ARTIKEL_LAGER_" & Stammlager.ToUpper) Then
                            BPLager.First()
                            BPLager.Indices("LagNr").Select()
                            BPLager.SetKey()
                            BPLager_LagNR.AsString = Stammlager
                            BPLager_ArtNR.AsString = ArtNr_Lager

                            If BPLager.GotoKey = True Then
                                LagerUpdateNötig = False
                            Else
                                LagerUpdateNötig = True
                                Meldung = "Beim Artikel:" & ArtNr_Lager & " gibt es kein Stammlager: " & Stammlager
                                Protokoll.WriteEntryProcedure(Meldung, 999)
                            End If
                            ' Loads the warehouse record into the ARTIKEL_LAGER_<warehouse>
                            ' variables. LagerUpdateNötig is passed as True exactly when the key
                            ' lookup for this warehouse failed.
                            mdlBP_LL_Felder.LL_GetVariables_From_BP("LAGER" & Stammlager, "ARTIKEL_LAGER_" & Stammlager, False, CalculatedFields_List, LagerUpdateNötig, False)
                        End If
                    Next
                End If

                If Listof_BestandsFelder <> "" Then
                    'LL Variable (Bestandsfeld) gefunden - wird geprüft
                    Try
                        ' The ContainsKey check keeps the first value when an article number
                        ' appears twice in the input list. It also covers an article that was
                        ' already added as a bill-of-materials parent.
                        If ASShipping_Instock.ContainsKey(ArtNr_Lager) = False Then
                            ' CInt rounds the expression result to the nearest integer, with
                            ' halves going to the even number. For example, 7.5 becomes 8 and 2.5
                            ' becomes 2.
                            InStockValue = CInt(LL19.LL.EvaluateExpression(Listof_BestandsFelder, True))
                            ASShipping_Instock.Add(ArtNr_Lager, InStockValue)
                        End If
                    Catch ex As Exception
                        Meldung = "Ein Fehler ist aufgetreten beim Versuch den (Stock) zu besorgen. Er wird auf 0 gesetzt: " & ex.Message
                        Protokoll.WriteErrorEntry("Shipping_Instock_Setzen:" & Meldung)
                        ' On a failed evaluation the article is still recorded with stock 0. It is
                        ' therefore written as 0 to the database below.
                        ASShipping_Instock.Add(ArtNr_Lager, 0)
                    End Try
                End If

                'Bestand von Stücklistenartikeln berechnen
                BPArtikelStueckliste.Indices("ArtNr").Select()
                BPArtikelStueckliste.SetKey()
                BPArtikelStueckliste.Fields("Artnr").AsString = ArtNr_Lager
                ' With one key field, GotoKey lands on the first bill-of-materials row for this
                ' component. The loop then walks forward while ArtNr still matches.
                BPArtikelStueckliste.KeyFieldCount = 1
                i = 0
                If BPArtikelStueckliste.GotoKey Then
                    Do While BPArtikelStueckliste.Fields("ArtNr").Text = ArtNr_Lager And BPArtikelStueckliste.Eof = False
                        Meldung = "Der Artikel " & ArtNr_Lager & " ist Bestandteil des Stücklistenartikels: " & _
                                StringNOTDBNull(BPArtikelStueckliste.Fields("SlArtNr").Text, "") & _
                                " - auch bei diesem Artikel wird die Verfügbarkeit geprüft."
                        Protokoll.WriteEntryProcedure(Meldung, 999)

                        BPArtikel.Indices("Nr").Select()
                        BPArtikel.First()
                        BPArtikel.SetKey()
                        ' Re-seeks the article table to the parent (SlArtNr), so the variables
                        ' below describe the assembly rather than the component. The outer loop
                        ' seeks again for the next input article, so losing the position here has
                        ' no effect.
                        BPARTIKEL_ARTNR.AsString = BPArtikelStueckliste.Fields("SlArtNr").Text
                        If BPArtikel.GotoKey = True Then
                            StckArtNr = BPARTIKEL_ARTNR.Text
                            'Wenn bereits verarbeitet, dann weiter
                            If ASShipping_Instock.ContainsKey(StckArtNr) = True Then
                                ' A parent shared by several components is evaluated only once,
                                ' for whichever component reaches it first.
                                GoTo StcknextRecord
                            End If

                            'LL Prüfung
                            mdlBP_LL_Felder.LL_GetVariables_From_BP("ARTIKEL", "ARTIKEL", True, CalculatedFields_List, False, False)

                            'Lagerliste des Stücklistenartikels durchgehen wenn vorhanden
                            If FieldsIZBP.Contains("ARTIKEL_LAGER") Then
                                For Each Stammlager As String In BPLager_Stammlagerliste
                                    If FieldsIZBP.Contains("ARTIKEL_LAGER_" & Stammlager.ToUpper) Then
                                        BPLager.First()
                                        BPLager.Indices("LagNr").Select()
                                        BPLager.SetKey()
                                        BPLager_LagNR.AsString = Stammlager
                                        BPLager_ArtNR.AsString = StckArtNr

                                        If BPLager.GotoKey = True Then
                                            LagerUpdateNötig = False
                                        Else
                                            LagerUpdateNötig = True
                                            Meldung = "Beim Artikel:" & StckArtNr & " gibt es kein Stammlager: " & Stammlager
                                            Protokoll.WriteEntryProcedure(Meldung, 999)
                                        End If
                                        mdlBP_LL_Felder.LL_GetVariables_From_BP("LAGER" & Stammlager, "ARTIKEL_LAGER_" & Stammlager, False, CalculatedFields_List, LagerUpdateNötig, False)
                                    End If
                                Next
                            End If

                            If Listof_BestandsFelder <> "" Then
                                'LL Variable (Bestandsfeld) gefunden - wird geprüft
                                Try
                                    If ASShipping_Instock.ContainsKey(StckArtNr) = False Then
                                        InStockValue = CInt(LL19.LL.EvaluateExpression(Listof_BestandsFelder, True))

                                        ASShipping_Instock.Add(StckArtNr, InStockValue)

                                    End If
                                Catch ex As Exception
                                    Meldung = "Ein Fehler ist aufgetreten beim Versuch den (ASSTOCK Stückliste) zu besorgen. Er wird auf 0 gesetzt: " & ex.Message
                                    Protokoll.WriteErrorEntry("Shipping_Instock_Setzen:" & Meldung)
                                    If ASShipping_Instock.ContainsKey(StckArtNr) = False Then
                                        ASShipping_Instock.Add(StckArtNr, 0)
                                    End If
                                End Try
                            End If

                        End If
' Every path inside the loop, including the skip above, must reach this Next, or the loop would
' not advance.
StcknextRecord:
                        BPArtikelStueckliste.Next()

                    Loop
                Else
                    Meldung = "Der Artikel ist nicht Bestandteil einer Stückliste."
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                End If
            End If

        Next

        ' Snapshots the current database stock for every collected article before any update runs.
        ' The history step compares against this snapshot, so it must happen first.
        ASShipping_InStock_dbase.Clear()

        For Each dbalUmsatz_row As DictionaryEntry In ASShipping_Instock

            sql = "Select ""Stock"" from ""StockItem"" where ""StockItem"".""RefCode""='" & dbalUmsatz_row.Key.ToString.Replace("'", "''") & "';"
            ASShipping_DBASE = FBGetIntegerVALUE(sql, FB_CON_byzo)

            'Liste aktuell halten
            If ASShipping_InStock_dbase.Contains(dbalUmsatz_row.Key) = False Then
                ASShipping_InStock_dbase.Add(dbalUmsatz_row.Key, ASShipping_DBASE)

            End If
        Next

        ' Builds one UPDATE with a CASE per article. The WHERE ... IN list limits the update to
        ' the same article numbers, so rows outside the list keep their stock.
        sql = "Update ""StockItem"" set ""Stock"" = case "

        updatesql_root = sql

        Refcodes = ""
        i = 0
        For Each dbalUmsatz_row As DictionaryEntry In ASShipping_Instock
            i = i + 1
            sql = sql & " when ""StockItem"".""RefCode""='" _
                & dbalUmsatz_row.Key.ToString.Replace("'", "''") & "' then " & Replacestr(dbalUmsatz_row.Value.ToString, ",", ".") & " "

            ' RefCodes are prepended, so the IN list is in reverse order. Order does not matter
            ' for IN.
            Refcodes = "'" & dbalUmsatz_row.Key.ToString.Replace("'", "''") & "'," & Refcodes

            ' Sends a statement every 250 articles. For example, 600 articles go out as batches of
            ' 250 and 250 from inside the loop, and the remaining 100 are sent by the block after
            ' the loop.
            If i Mod 250 = 0 Then
                'abschicken der SQL-Abfrage
                sql = sql & " end"

                'Bereinigung der Artikelnummernliste - letztes Komma entfernen
                If Refcodes.EndsWith(",") Then
                    Refcodes = Left(Refcodes, (Refcodes.Length - 1))
                End If
                sql = sql & " where ""RefCode"" in (" & Refcodes & ");"

                FBExecuteSQLNonQuery(sql, FB_CON_byzo)

                sql = updatesql_root
                Refcodes = ""
            End If
        Next

        ' The SQL only differs from the root when rows were added after the last batch. With 500
        ' articles no extra statement is sent.
        If (sql <> updatesql_root) Then

            'abschicken der SQL-Abfrage
            sql = sql & " end"

            'Bereinigung der Artikelnummernliste - letztes Komma entfernen
            If Refcodes.EndsWith(",") Then
                Refcodes = Left(Refcodes, (Refcodes.Length - 1))
            End If
            sql = sql & " where ""RefCode"" in (" & Refcodes & ");"

            FBExecuteSQLNonQuery(sql, FB_CON_byzo)

        End If

        'Änderungszeitstempel um allfällige Bestandsänderungen in die Sync zu bekommen
        sql = "Update ""StockItem"" set ""StockLastModified""=current_timestamp where "

        updatesql_root = sql

        i = 0
        For Each dbalUmsatz_row As DictionaryEntry In ASShipping_Instock
            i = i + 1
            sql = sql & " (""StockItem"".""RefCode""='" _
                & dbalUmsatz_row.Key.ToString.Replace("'", "''") & "') OR "

            If i Mod 250 = 0 Then
                If sql.EndsWith("OR ") Then
                    'abschicken der SQL-Abfrage
                    sql = Left(sql, sql.Length - 3)
                    FBExecuteSQLNonQuery(sql, FB_CON_byzo)
                    sql = updatesql_root
                End If
            End If
        Next

        ' Sends the final partial batch, if one remains.
        If (sql <> updatesql_root) Then
            If sql.EndsWith("OR ") Then
                'abschicken der SQL-Abfrage
                sql = Left(sql, sql.Length - 3)
                FBExecuteSQLNonQuery(sql, FB_CON_byzo)
            End If
        End If

        For Each dbalUmsatz_row As DictionaryEntry In ASShipping_Instock
            If ASShipping_InStock_dbase.ContainsKey(dbalUmsatz_row.Key) = False Then

            Else
                ' Compares the new stock with the snapshot taken before the update. Unchanged
                ' articles get no history row.
                If CInt(ASShipping_InStock_dbase(dbalUmsatz_row.Key)) _
                    <> CInt(ASShipping_Instock(dbalUmsatz_row.Key)) Then

                    sql = "Select ""ID"" from ""StockItem"" where ""StockItem"".""RefCode""='" _
                                & dbalUmsatz_row.Key.ToString.Replace("'", "''") & "';"
                    StockItemDBID = FBGetIntegerVALUE(sql, FB_CON_byzo)

                    ' An ID of 0 is treated as "no StockItem row", and no history is written for
                    ' it.
                    If StockItemDBID <> 0 Then
                        If CInt(ASShipping_Instock(dbalUmsatz_row.Key)) _
                            <> CInt(ASShipping_InStock_dbase(dbalUmsatz_row.Key)) Then

                            'History Eintrag in der Datenbank erstellen
                            'EntryType 6 (Korrektur) in History eintragen

                            sql = "Insert into ""StockItemHistory"" (""EnvID"",""StockItemDBID"",""EntryType"",""StockChange"","

                            sql = sql & " ""CostPriceGross"",""CostPriceNet"",""Date"",""Notes"",""Hint"")"

                            sql = sql & " Values ("

                            ' Uses EnvID 2 and EntryType 6. StockChange is new stock minus old
                            ' stock. For example, new 12 and old 15 give -3.
                            sql = sql & "2," & StockItemDBID.ToString & ",6," & (CInt(ASShipping_Instock(dbalUmsatz_row.Key)) - CInt(ASShipping_InStock_dbase(dbalUmsatz_row.Key))).ToString & ","

                            ' The date is formatted with the invariant culture so the literal has
                            ' the same yyyy-MM-dd HH:mm:ss shape on any machine locale.
                            sql = sql & " 0,0,'" & Now.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "','','Durch BrareNo geändert'"

                            sql = sql & ");"
                            FBExecuteSQLNonQuery(sql, FB_CON_byzo)

                            Meldung = "Lagerbestand wurde in History eingetragen für ArtNr: " & dbalUmsatz_row.Key.ToString
                            Protokoll.WriteEntryProcedure(Meldung, 999)
                        Else
                            Meldung = "Lagerbestand hat sich nicht geändert - kein Eintrag in der History " & _
                                        "für ArtNr: " & dbalUmsatz_row.Key.ToString & " eingetragen."
                        End If
                    End If
                End If
            End If
        Next

        Meldung = "Lagerbestand wurde aktualisiert."
        Protokoll.WriteEntryProcedure(Meldung, 999)
    End Function

#End Region

#End Region

End Module
