Imports BpNT
Imports FirebirdSql.Data.FirebirdClient
''' <summary>
''' Tabelle Vorgang: offene Belege (Indizes BelegNr, AucWebId, WShopID = WShopID, Art, LtzAend).
''' Dazu das Übertragen der Bestellpositionen aus dem Shop in den Beleg.
''' </summary>
Module mdlBPKonstVorgang
    ''' <summary>
    ''' Main cursor on Vorgang. BPVorgangpos_Anlegen switches its index to AucWebId and leaves it
    ''' there.
    ''' </summary>
    Public BPVorgang As AutoDataSet

    Public BPVorgang_BelegNr As AutoField = Nothing

    Public Sub BPKonstVorgang_init()
        On Error Resume Next
        ' A missing field is skipped and the variable keeps its previous value.
        BPVorgang_BelegNr = BPVorgang.Fields.Item("BelegNr")
    End Sub

    Public Function BPVorgang_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        If Not BPTabelleOeffnen("Vorgang", BPVorgang) Then Return False
        BPKonstVorgang_init()
        Return True
    End Function

    Public Function BPVorgang_Edit() As String
        ' Retries through BPDatensatzEditieren, up to 1001 attempts 5 seconds apart. It returns ""
        ' or the last error message.
        Return BPDatensatzEditieren(BPVorgang, "Vorgang")
    End Function

    ''' <summary>
    ''' Hängt die Bestellposition (Shop-Tabelle transactions, ID) an den Beleg ihrer Bestellung an.
    ''' Rückgabe: "BelegNr;ZeilenNr" der Position (auch wenn sie schon im Beleg steht),
    ''' "ARCHIV:"+BelegNr wenn der Beleg im Archiv ist, "0" wenn es (noch) nichts zu tun gibt
    ''' (Beleg noch nicht angelegt, keine Artikelnummer), "-1" bei Fehlern.
    ''' </summary>
    Public Function BPVorgangpos_Anlegen(ByVal TransactionsID As Integer) As String
        Dim SQL As String
        Dim Zeile As DataRow
        Dim Tabelle As New DataTable("astransactions")
        Dim OrderID As String
        Dim BelegNr As String
        Dim ZeilenNr As String
        Dim ArtNr As String = ""
        Dim Menge As Double = 1
        Dim Einheit As String = ""
        Dim Formel As String
        Dim Feldname As String
        ' Name of the position field that stores the shop reference. If the parameter is empty,
        ' there is no duplicate check and the new position is not marked.
        Dim SelFeld As String = StringNOTDBNull(FBGetProgrammParameter("BPVPOSelFeld_AUCID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing), "").Trim
        ' Name of the index on that selection field. The value "FEHLER" counts as no index and
        ' turns the duplicate check off.
        Dim SelIndex As String = BPGetIndexSelName(BPTabellenname_Auswahl.VORGANGPOSITION, "ASCFAUCID")
        ' Each row holds Feldname, Feldzuweisung (the formula) and FELDTYP for one position field.
        Dim Feldzuweisungen As DataTable = FBDataset.Tables("Feldzuweisungen_VORGANGPOSITION")

        Meldung = "--------------   Vorgangposition anlegen (transactions.ID: " & TransactionsID.ToString & ")  --------------"
        Protokoll.WriteEntry(Meldung, ProtokollGruppe.Vorgang)

        ' Die Formeln sehen die Spalten als transactions_<Spalte> und apOrders_<Spalte>, wie in den
        ' Einstellungen zur Vorgangposition; geladen werden nur die Spalten, die eine Formel nennt.
        Formel = ""
        ' All formulas are joined in upper case only to test which columns they mention. For
        ' example "transactions_Price*2" makes the Price column load. Matching is by substring, so
        ' a column whose name is a prefix of another mentioned column is loaded too.
        For Each Zuweisung As DataRow In Feldzuweisungen.Rows
            Formel &= Zuweisung.Item("Feldzuweisung").ToString.ToUpper & ","
        Next
        ' The column lists of both shop tables are read once and then kept until they are emptied.
        If AStransactionsFeldnamenListe.Count = 0 Then AStransactionsFeldnamenListe = FBGetFieldnames("transactions", FB_CON_byzo)
        If ASapOrdersFeldnamenListe.Count = 0 Then ASapOrdersFeldnamenListe = FBGetFieldnames("apOrders", FB_CON_byzo)
        SQL = "Select " & vbNewLine
        For Each Spalte As String In AStransactionsFeldnamenListe
            If InStr(Formel, "TRANSACTIONS_" & Spalte.ToUpper) > 0 Then SQL &= " ""transactions"".""" & Spalte & """ as transactions_" & Spalte & "," & vbNewLine
        Next
        For Each Spalte As String In ASapOrdersFeldnamenListe
            If InStr(Formel, "APORDERS_" & Spalte.ToUpper) > 0 Then SQL &= " ""apOrders"".""" & Spalte & """ as apOrders_" & Spalte & "," & vbNewLine
        Next
        ' OrderDBID is always selected under a fixed alias. It is also the last column, so it
        ' closes the column list that the loops leave ending in a comma.
        SQL &= " ""transactions"".""OrderDBID"" as BPPOS_ORDERDBID" & vbNewLine
        ' The outer join still returns the position when it has no order. The apOrders columns are
        ' then DBNull.
        SQL &= " FROM ""transactions"" LEFT OUTER JOIN ""apOrders"" ON (""transactions"".""OrderDBID"" = ""apOrders"".""ID"")" & vbNewLine
        SQL &= " Where ""transactions"".""ID""=@ID;"
        Try
            Using Kommando As New FbCommand(SQL, FB_CON_byzo)
                Kommando.Parameters.AddWithValue("@ID", TransactionsID)
                Using Adapter As New FbDataAdapter(Kommando)
                    FBMitExecuteSperre(Function() Adapter.Fill(Tabelle))
                End Using
            End Using
        Catch ex As Exception
            Protokoll.WriteErrorEntry("BPVorgangpos_Anlegen: " & ex.Message & vbNewLine & SQL)
            Return "-1"
        End Try
        ' Any count other than exactly one row, including an unknown ID, ends with "-1".
        If Tabelle.Rows.Count <> 1 Then
            Protokoll.WriteErrorEntry("BPVorgangpos_Anlegen: Die Bestellposition " & TransactionsID.ToString & " kann in byzo nicht gefunden werden.")
            Return "-1"
        End If
        Zeile = Tabelle.Rows(0)
        ' A NULL OrderDBID becomes "", so the lookups below search for "ASCF:" alone.
        OrderID = StringNOTDBNull(Zeile.Item("BPPOS_ORDERDBID"), "")

        ' Im Archiv wird nichts mehr angefügt.
        BPVorgangarchiv.Indices.Item("AucWebId").Select()
        BPVorgangarchiv.SetKey()
        BPVorgangarchiv.KeyFieldCount = 1
        ' Documents of a shop order carry "ASCF:" plus the order ID in AucWebId, for example
        ' "ASCF:4711". The archive is checked first, so an archived order wins over an open one.
        BPVorgangarchiv.Fields.Item("AucWebId").AsString = "ASCF:" & OrderID
        If BPVorgangarchiv.GotoKey Then
            BelegNr = StringNOTDBNull(BPVorgangarchiv_Belegnr.Text, "")
            Protokoll.WriteEntryProcedure("Der Beleg " & BelegNr & " zur Bestellung " & OrderID & " ist im Archiv - die Position wird nicht mehr angefügt.", ProtokollGruppe.Vorgang)
            Return "ARCHIV:" & BelegNr
        End If

        ' This changes the shared BPVorgang cursor's index and position as well.
        BPVorgang.Indices.Item("AucWebId").Select()
        BPVorgang.SetKey()
        BPVorgang.KeyFieldCount = 1
        BPVorgang.Fields.Item("AucWebId").AsString = "ASCF:" & OrderID
        ' No open document yet gives "0", so the caller can try the same position again later.
        If Not BPVorgang.GotoKey Then
            Protokoll.WriteEntryProcedure("Zur Bestellung " & OrderID & " gibt es noch keinen Vorgang - die Position folgt später.", ProtokollGruppe.Vorgang)
            Return "0"
        End If
        BelegNr = StringNOTDBNull(BPVorgang_BelegNr.Text, "")

        ' Schon übertragen? Das Selektionsfeld der Position trägt "ASCF:" + transactions.ID.
        If SelFeld <> "" And SelIndex <> "" And SelIndex <> "FEHLER" Then
            BPVorgangPosition.Indices.Item(SelIndex).Select()
            BPVorgangPosition.SetKey()
            ' This key matches what is written into SelFeld before posting, so a second call for
            ' the same position finds the first one.
            BPVorgangPosition.Fields.Item(SelFeld).AsString = "ASCF:" & TransactionsID.ToString
            If BPVorgangPosition.GotoKey Then
                ZeilenNr = StringNOTDBNull(BPVorgangPosition.Fields.Item("ZeilenNr").Text, "")
                Protokoll.WriteEntryProcedure("Die Position steht bereits im Beleg " & BelegNr & " (Zeile " & ZeilenNr & ").", ProtokollGruppe.Vorgang)
                Return BelegNr & ";" & ZeilenNr
            End If
        End If

        ' The formula variables are reset to this single row, so no values from an earlier
        ' position can leak in.
        LL19.LL.Variables.Clear()
        LL19.LL.Variables.AddFromDataRow(Zeile)
        LL_Define_Fields("ALLEFELDER", True)

        ' First pass: only article number, quantity and unit are needed to create the position.
        ' Any other field is left for the second pass.
        For Each Zuweisung As DataRow In Feldzuweisungen.Rows
            Feldname = Zuweisung.Item("Feldname").ToString.ToUpper
            If Feldname <> "ARTNR" And Feldname <> "MGE" And Feldname <> "EINH" Then Continue For
            Try
                Select Case Feldname
                    Case "ARTNR"
                        ArtNr = StringNOTDBNull(LL19.LL.EvaluateExpression(Zuweisung.Item("Feldzuweisung").ToString, True), "").Trim
                    Case "MGE"
                        ' Without an MGE assignment the quantity stays 1. An assignment that
                        ' evaluates to NULL gives 0.
                        Menge = DoubleNOTDBNull(LL19.LL.EvaluateExpression(Zuweisung.Item("Feldzuweisung").ToString, True), 0)
                    Case "EINH"
                        Einheit = StringNOTDBNull(LL19.LL.EvaluateExpression(Zuweisung.Item("Feldzuweisung").ToString, True), "").Trim
                End Select
            Catch ex As Exception
                ' In this first pass a formula error aborts the whole call, unlike in the second
                ' pass.
                Protokoll.WriteErrorEntry("(" & Feldname & "): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & Zuweisung.Item("Feldzuweisung").ToString & " nicht auswerten!")
                Return "-1"
            End Try
        Next
        ' The return is "0" rather than "-1", because an empty article number is treated as
        ' nothing to do, not as an error.
        If ArtNr = "" Then
            Protokoll.WriteEntryProcedure("Die Bestellposition " & TransactionsID.ToString & " ergibt keine Artikelnummer - sie wird nicht übertragen.", ProtokollGruppe.Vorgang)
            Return "0"
        End If

        ' Ohne eigene Zuweisung die Einheit des Artikels.
        If Einheit = "" Then
            ' The unit is looked up in the article table. An unknown article or an empty unit
            ' falls back to "Stück".
            BPArtikel.Indices.Item("Nr").Select()
            BPArtikel.SetKey()
            BPARTIKEL_ARTNR.AsString = ArtNr
            If BPArtikel.GotoKey Then Einheit = StringNOTDBNull(BPARTIKEL_EINH.Text, "")
            If Einheit = "" Then Einheit = "Stück"
        End If

        Meldung = "Beim Beleg: " & BelegNr & " wird die ArtNr: " & ArtNr & " mit der Menge: " & Menge.ToString & " " & Einheit & " hinzugefügt."
        Protokoll.WriteEntryProcedure(Meldung, ProtokollGruppe.Vorgang)

        ' The document is changed through the application's Vorgang object, not through the
        ' BPVorgang cursor.
        BPSpecialObjectVorgangAnlegen = BPapp.GetSpecialObject(SpecialObjects.otVorgang)
        Try
            ' Edit opens the document for changes. Every later failure has to Cancel this before
            ' returning.
            BPSpecialObjectVorgangAnlegen.Edit(BelegNr)
        Catch ex As Exception
            Protokoll.WriteErrorEntry("BPVorgangpos_Anlegen: Es gab einen Fehler beim Editieren vom Vorgang: " & BelegNr & vbCrLf & ex.Message)
            Return "-1"
        End Try

        With BPSpecialObjectVorgangAnlegen.Positionen
            Try
                ' Add creates the position from quantity, unit and article. Edit then opens the
                ' position's record so the other fields can be set.
                .Add(Menge, Einheit, ArtNr)
                .DataSet.Edit()
            Catch ex As Exception
                ' Cancelling releases the document edit opened above, so the document is not left
                ' in edit state.
                BPSpecialObjectVorgangAnlegen.Cancel()
                Protokoll.WriteErrorEntry("BPVorgangpos_Anlegen: Die Position kann nicht angelegt werden: " & ex.Message)
                Return "-1"
            End Try

            ' Second pass over all other fields. A failing formula is only logged, and the
            ' position is still saved.
            For Each Zuweisung As DataRow In Feldzuweisungen.Rows
                Feldname = Zuweisung.Item("Feldname").ToString
                If Feldname.ToUpper = "ARTNR" Or Feldname.ToUpper = "MGE" Or Feldname.ToUpper = "EINH" Then Continue For
                Formel = Zuweisung.Item("Feldzuweisung").ToString
                Try
                    ' FELDTYP decides the conversion and the default for NULL: False, 0, 0.0,
                    ' 1/1/1900 or "". Any unknown type is written as text.
                    Select Case Zuweisung.Item("FELDTYP").ToString.ToUpper
                        Case "BOOLEAN"
                            .DataSet.Fields.Item(Feldname).Value = BooleanNotDBnull(LL19.LL.EvaluateExpression(Formel, True), False)
                        Case "INTEGER"
                            .DataSet.Fields.Item(Feldname).Value = IntegerNotDBNull(LL19.LL.EvaluateExpression(Formel, True), 0)
                        Case "DOUBLE", "NUMERIC"
                            If Feldname.ToUpper = "EPR" Then
                                ' Der Preis geht wie bei den Sonderartikeln über die Betragsgruppe.
                                BPBetragGrp = .DataSet.Fields.Item(Feldname).GetEditObject(EditTyp.Netto)
                                ' IstBrutto decides whether the formula result counts as the gross
                                ' or the net total of the price.
                                If BPBetragGrp.IstBrutto Then
                                    BPBetragGrp.GesBrutto = DoubleNOTDBNull(LL19.LL.EvaluateExpression(Formel, True), 0)
                                Else
                                    BPBetragGrp.GesNetto = DoubleNOTDBNull(LL19.LL.EvaluateExpression(Formel, True), 0)
                                End If
                                ' Save writes the amount back into the position, and the reference
                                ' is then dropped.
                                BPBetragGrp.Save()
                                BPBetragGrp = Nothing
                            Else
                                .DataSet.Fields.Item(Feldname).Value = DoubleNOTDBNull(LL19.LL.EvaluateExpression(Formel, True), 0)
                            End If
                        Case "DATE", "DATETIME"
                            .DataSet.Fields.Item(Feldname).Value = DateNOTDBNull(LL19.LL.EvaluateExpression(Formel, True), #1/1/1900#)
                        Case Else
                            .DataSet.Fields.Item(Feldname).Text = StringNOTDBNull(LL19.LL.EvaluateExpression(Formel, True), "")
                    End Select
                Catch ex As Exception
                    Protokoll.WriteErrorEntry("Vorgangposition:(" & Feldname & "): " & vbCrLf & ex.Message & vbCrLf & "Kann die Formel: " & Formel & " nicht auswerten!")
                End Try
            Next

            Try
                ' Marking the position with "ASCF:" plus the transaction ID is what the duplicate
                ' check finds on the next call.
                If SelFeld <> "" Then .DataSet.Fields.Item(SelFeld).Text = "ASCF:" & TransactionsID.ToString
                ' The line number is read before Post so it can be returned.
                ZeilenNr = StringNOTDBNull(.DataSet.Fields.Item("ZeilenNr").Text, "")
                ' If the position cannot be posted, both the position and the document edit are
                ' cancelled.
                .DataSet.Post()
            Catch ex As Exception
                .DataSet.Cancel()
                BPSpecialObjectVorgangAnlegen.Cancel()
                Protokoll.WriteErrorEntry("BPVorgangpos_Anlegen: Abbruch wegen: " & ex.Message)
                Return "-1"
            End Try
        End With

        Try
            ' Only posting the document stores the new position together with the document.
            BPSpecialObjectVorgangAnlegen.Post()
        Catch ex As Exception
            BPSpecialObjectVorgangAnlegen.Cancel()
            Protokoll.WriteErrorEntry("BPVorgangpos_Anlegen: Abbruch wegen: " & ex.Message)
            Return "-1"
        End Try

        Protokoll.WriteEntryProcedure("Die Position wurde im Beleg " & BelegNr & " als Zeile " & ZeilenNr & " angelegt.", ProtokollGruppe.Vorgang)
        Return BelegNr & ";" & ZeilenNr
    End Function
End Module
