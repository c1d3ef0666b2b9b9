' Adds a formula-defined extra article as a position on an existing order document and records
' this program's last access time and version in the appsettings table. BPSonderArtNr_Anlegen
' loads one order row with its billing address, shipping address and buyer via a joined query. It
' then looks up the matching document by the key "ASCF:" plus the order ID and evaluates the
' article number, quantity and price formulas against that row. It posts the new position through
' the document special object and reports the outcome as a coded string. Update_AS_appsettings
' writes two appsettings keys, inserting each row on first use and updating it afterwards.
Imports BpNT

Partial Module mdlBrareNo

    ''' <summary>
    ''' Return codes: "-1" on any load, formula or posting error, "-2" when no open document exists
    ''' yet, "ARCHIV:"+number when the document is archived, "OHNE_SONDERARTNR" when the number
    ''' formula is empty, the bare article number when the position already exists, and
    ''' "SONDERARTNR:"+number after adding it.
    ''' </summary>
    Public Function BPSonderArtNr_Anlegen(ByVal SonderNummer As Integer, ByVal asOrderID As Integer, ByVal SonderArtNr_FX As String, ByVal SonderArtMenge_FX As String, ByVal SonderArtPreis_FX As String) As String

        Dim SQLstr As String = ""
        Dim ExistingBelegnummer As String = ""
        Dim NewArtNr As String = ""
        Dim NewArtMenge As Double = 0
        Dim NewPreis As Double = 0
        Dim NewEinheit As String = ""

        BrareNo.mdlAllgemein.Meldung = "--------------   SonderArtikelNummern (" & SonderNummer.ToString & ") anlegen   --------------"
        BrareNo.mdlAllgemein.Protokoll.WriteEntry(BrareNo.mdlAllgemein.Meldung, 999)

        SQLstr = "Select " & vbCrLf
        For Each fname As String In ASapOrdersFeldnamenListe
            ' Firebird nimmt Namen bis 31 Zeichen; längere Spalten (AppShippingTrackingNumber) bleiben weg.
            If ("APORDERS_" & fname).Length > 31 Then Continue For
            ' The "APORDERS_" prefix has 9 characters, so field names longer than 22 characters
            ' are skipped here.
            SQLstr &= " ""apOrders"".""" & fname & """ as APORDERS_" & fname.ToUpper & "," & vbCrLf
        Next

        For Each fname As String In ASaddressFeldnamenListe
            ' Each address field is selected twice, once per alias, with the suffixes _RE and _LI
            ' so billing and shipping columns get distinct names in the row.
            SQLstr &= " ""address_RE"".""" & fname & """ as ADDRESS_" & fname.ToUpper & "_RE," & vbCrLf
            SQLstr &= " ""address_LI"".""" & fname & """ as ADDRESS_" & fname.ToUpper & "_LI," & vbCrLf
        Next

        For Each fname As String In ASebayuserFeldnamenListe
            SQLstr &= " ""ebayuser"".""" & fname & """ as EBAYUSER_" & fname.ToUpper & "," & vbCrLf
        Next

        ' This strips the trailing comma and CRLF (3 characters) of the last column, so "... as
        ' EBAYUSER_X," plus CRLF becomes "... as EBAYUSER_X".
        SQLstr = Left(SQLstr, SQLstr.Length - 3)
        SQLstr &= vbCrLf
        SQLstr &= " FROM"
        SQLstr &= " ""apOrders""" & vbCrLf
        SQLstr &= " LEFT OUTER JOIN ""address"" ""address_RE"" ON (""apOrders"".""BillingAddressDBID"" = ""address_RE"".""ID"")" & vbCrLf
        SQLstr &= " LEFT OUTER JOIN ""address"" ""address_LI"" ON (""apOrders"".""ShippingAddressID"" = ""address_LI"".""ID"")" & vbCrLf
        SQLstr &= " LEFT OUTER JOIN ""ebayuser"" ON (""apOrders"".""BuyerDbID"" = ""ebayuser"".""ID"")" & vbCrLf
        SQLstr &= " Where (" & " ""apOrders"".""ID""=" & asOrderID.ToString & ");"

        Protokoll.WriteEntryProcedure(SQLstr, 10)

        Try
            ' The table name "asorder" must match the reads below; a False result or an exception
            ' both give "-1".
            If FBFillDataset("asorder", FBDataAdapter_ASorder, "", SQLstr, "", FB_CON_byzo, Nothing) = False Then Return "-1"
        Catch ex As Exception
            Return "-1"
        End Try

        ' The filter is on the order ID, so anything other than exactly one row means the order is
        ' missing or ambiguous.
        If FBDataset.Tables("asorder").Rows.Count <> 1 Then
            Meldung = "Da stimmt was nicht beim Versuch die Sonderartikelnummer für Order aus byzo mit der asorder.orderID: " & asOrderID.ToString & " zu laden! (Anzahl<>1)"
            Protokoll.WriteErrorEntry(Meldung)
            Return "-1"
        End If

        'Suchen, ob der Vorgang im Archiv ist (dort wird dann nichts bebucht)
        With BPVorgangarchiv
            ' The archive is checked first, so an archived order is reported and never booked,
            ' even if an open document also carries the key.
            .Indices("AucWebId").Select()
            .SetKey()
            .KeyFieldCount = 1
            .Fields("AucWebId").AsString = "ASCF:" & asOrderID.ToString

            If .GotoKey Then
                'Der Vorgang ist im Archiv -- für Artikel muss ein neuer Vorgang angelegt werden!
                ExistingBelegnummer = StringNOTDBNull(BPVorgangarchiv_Belegnr.Text, "")
                Meldung = "SonderArtikelnummer: " + SonderNummer.ToString + " Soll beim Vorgang: " & asOrderID & " hinzugefügt werden - der ist aber schon im Archiv (" & ExistingBelegnummer & ")"
                Protokoll.WriteEntryProcedure(Meldung, 999)
                Return "ARCHIV:" & ExistingBelegnummer
            End If

        End With

        'suchen auf dem Akt. Vorgang
        With BPVorgang
            .Indices("AucWebId").Select()
            .SetKey()
            .KeyFieldCount = 1
            .Fields("AucWebId").AsString = "ASCF:" & asOrderID.ToString

            ' Without an open document the position cannot be added yet; "-2" separates this case
            ' from hard errors.
            If Not .GotoKey Then
                'Da gibt es noch keinen Vorgang ==> Sonderartikel können zur Zeit noch nicht angelegt werden!

                Meldung = "Es kann kein Vorgang mit der AucWebId: " & asOrderID.ToString & " gefunden werden - die SonderArtNr: " & SonderNummer.ToString & " kann nicht hinzugefügt werden."
                Protokoll.WriteEntryProcedure(Meldung, 999)
                Return "-2"
            End If
            ' This document number is reused for the duplicate check and for opening the document
            ' for editing.
            ExistingBelegnummer = StringNOTDBNull(BPVorgang_BelegNr.Text, "")

        End With

        Dim r As DataRow = FBDataset.Tables("asorder").Rows(0)
        ' Variables are cleared and refilled from the loaded row so the three formulas see only
        ' this order's aliased columns.
        LL19.LL.Variables.Clear()
        LL19.LL.Variables.AddFromDataRow(r)
        LL_Define_Fields("ALLEFELDER", True)

        'die SonderartikelNr.:
        Try
            ' The result is converted to String here and to Double for quantity and price. A
            ' failed conversion happens inside the Try and also returns "-1".
            NewArtNr = LL19.LL.EvaluateExpression(SonderArtNr_FX, True)

        Catch ex As Exception
            Meldung = "(SonderArtNr: " + SonderNummer.ToString & "," & StringNOTDBNull(SonderArtNr_FX, "") & "): " + vbCrLf + ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            Return "-1"
        End Try

        ' An empty number is treated as "no extra article" rather than an error; quantity and
        ' price are then not evaluated.
        If NewArtNr = "" Then
            Meldung = "Die Formel für die Sonderartikelnummer: " & SonderNummer.ToString & " ergibt eine leere Artikelnummer!"
            Protokoll.WriteEntryProcedure(Meldung, 999)
            Return "OHNE_SONDERARTNR"
        End If


        'die Sonderartikelmenge:
        Try
            NewArtMenge = LL19.LL.EvaluateExpression(SonderArtMenge_FX, True)

        Catch ex As Exception
            Meldung = "(SonderArtMenge: " + SonderNummer.ToString & "," & StringNOTDBNull(SonderArtMenge_FX, "") & "): " + vbCrLf + ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            Return "-1"
        End Try

        'der Sonderartikelwert:
        Try
            NewPreis = LL19.LL.EvaluateExpression(SonderArtPreis_FX, True)

        Catch ex As Exception
            Meldung = "(SonderArtPreis: " + SonderNummer.ToString & "," & StringNOTDBNull(SonderArtPreis_FX, "") & "): " + vbCrLf + ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            Return "-1"
        End Try


        'schon auf dem Vorgang vorhanden:

        With BPVorgangPosition
            .Indices("ArtNr").Select()
            .SetKey()
            ' Two key fields, article number and document number, so the lookup matches this
            ' article only on this document.
            .KeyFieldCount = 2
            BPVorgangposition_ArtNr.AsString = NewArtNr
            BPVorgangposition_Belegnr.AsString = ExistingBelegnummer

            If .GotoKey Then

                'ist schon vorhanden
                Meldung = "Die Sonderartikelnummer: " & NewArtNr & " gibt es im Vorgang: " & ExistingBelegnummer & " bereits. Sie wird nicht erneut hinzugefügt."
                Protokoll.WriteEntryProcedure(Meldung, 999)
                ' Returning the bare number without the "SONDERARTNR:" prefix lets callers tell an
                ' existing position from a newly added one, and keeps repeated calls from adding
                ' duplicates.
                Return NewArtNr
            End If


        End With


        'Herausfinden, welche Einheit zur ArtNr passt....
        With mdlbpkonstArtikel.BPArtikel
            .Indices("Nr").Select()

            .SetKey()
            BPARTIKEL_ARTNR.AsString = NewArtNr

            ' Articles not found in the master default to "Stück". A found article with an empty
            ' unit yields "".
            If Not .GotoKey Then
                NewEinheit = "Stück"
            Else
                NewEinheit = StringNOTDBNull(BPARTIKEL_EINH.Text, "")
            End If

        End With

        'Hinzufügen der SonderArtNr zum Vorgang:

        Meldung = "Beim Beleg: " & ExistingBelegnummer & " wird die ArtNr: " & NewArtNr & " mit der Menge: " & NewArtMenge.ToString & " und dem Preis: " & NewPreis.ToString & " hinzugefügt."

        Protokoll.WriteEntryProcedure(Meldung, 999)
        BPSpecialObjectVorgangAnlegen = BPapp.GetSpecialObject(SpecialObjects.otVorgang)


        Try
            ' A failed edit returns before any position is added, so the document is left
            ' unchanged.
            BPSpecialObjectVorgangAnlegen.Edit(ExistingBelegnummer)
        Catch ex As Exception
            Meldung = "Es gab einen Fehler beim Editieren vom Vorgang: " & ExistingBelegnummer & vbCrLf & ex.Message
            Protokoll.WriteErrorEntry("BPSonderArtNr_Anlegen: " & Meldung & " - " & ex.Message)
            Return "-1"
        End Try

        With BPSpecialObjectVorgangAnlegen.Positionen
            ' The position is created first; its dataset is then put back into edit mode so the
            ' price can be set.
            .Add(NewArtMenge, NewEinheit, NewArtNr)

            Try
                .DataSet.Edit()

            Catch ex As Exception
                ' Both the position dataset and the document are cancelled so no half-edited
                ' document remains open.
                .DataSet.Cancel()
                BPSpecialObjectVorgangAnlegen.Cancel()
                Meldung = "Die gerade angelegte Position kann nicht editiert werden. (Preis setzen) " & ex.Message
                Protokoll.WriteErrorEntry("BPSonderArtNr_Anlegen:" & Meldung)
                Return "-1"
            End Try

            ' The price is written to the gross or net total, whichever the edit object reports
            ' via IstBrutto. Save must run before the dataset is posted.
            BPBetragGrp = .DataSet.Fields("EPr").GetEditObject(EditTyp.Netto)

            If BPBetragGrp.IstBrutto Then
                BPBetragGrp.GesBrutto = NewPreis
            Else
                BPBetragGrp.GesNetto = NewPreis
            End If
            BPBetragGrp.Save()

            Try
                .DataSet.Post()

            Catch ex As Exception
                .DataSet.Cancel()
                BPSpecialObjectVorgangAnlegen.Cancel()
                Protokoll.WriteErrorEntry("BGWBestellungVorgangEinzel: Abbruch wegen: " & ex.Message)
                Return "-1"
            End Try
        End With


        BPBetragGrp = Nothing


        Try
            ' Posting the document commits the added position. On failure the whole document edit
            ' is cancelled.
            BPSpecialObjectVorgangAnlegen.Post()

        Catch ex As Exception
            BPSpecialObjectVorgangAnlegen.Cancel()
            Protokoll.WriteErrorEntry("BGWBestellungVorgangEinzel: Abbruch wegen: " & ex.Message)
            Return "-1"
        End Try

        Return "SONDERARTNR:" & NewArtNr

    End Function


    ''' <summary>
    ''' Upserts the keys "ExternApp.ASConnect.LastAccess" and "ExternApp.ASConnect.Version". It
    ''' returns True only when both statements succeed, and both are always attempted.
    ''' </summary>
    Public Function Update_AS_appsettings() As Boolean

        Dim ID As Long = 0

        Dim SQL As String = "Select ID from ""appsettings"" where ""appsettings"".""DataKey""='ExternApp.ASConnect.LastAccess';"
        Dim IsOk As Boolean = False

        ' An ID of 0 is taken to mean the key has no row yet, so an insert is built instead of an
        ' update.
        ID = FBGetIDVALUE(SQL, FB_CON_byzo)

        If ID = 0 Then
            SQL = "Insert into ""appsettings"" " & vbCrLf
            SQL &= " (""EnvironmentID"",""DbUserID"",""SiteID"",""DataKey"",""DataValue"",""ts"") values "
            ' The environment, user and site columns get -1 and ts gets a new GUID. The timestamp
            ' uses Now.ToString, so its format follows the current culture.
            SQL &= "(-1,-1,-1,'ExternApp.ASConnect.LastAccess','" & Now.ToString & "','" & Guid.NewGuid.ToString & "');"

        Else

            SQL = "Update ""appsettings"" set ""DataValue""='" & Now.ToString & "' where ""appsettings"".""ID""=" & ID.ToString
        End If

        IsOk = FBExecuteSQLNonQuery(SQL, FB_CON_byzo)

        Dim IsOk1 As Boolean = False

        SQL = "Select ID from ""appsettings"" where ""appsettings"".""DataKey""='ExternApp.ASConnect.Version';"

        ID = FBGetIDVALUE(SQL, FB_CON_byzo)

        If ID = 0 Then
            SQL = "Insert into ""appsettings"" " & vbCrLf
            SQL &= " (""EnvironmentID"",""DbUserID"",""SiteID"",""DataKey"",""DataValue"",""ts"") values "
            ' The version value is the program's short version number.
            SQL &= "(-1,-1,-1,'ExternApp.ASConnect.Version','" & InterneProgrammVersionNummerKurz.ToString & "','" & Guid.NewGuid.ToString & "');"

        Else

            SQL = "Update ""appsettings"" set ""DataValue""='" & InterneProgrammVersionNummerKurz.ToString & "' where ""appsettings"".""ID""=" & ID.ToString
        End If

        IsOk1 = FBExecuteSQLNonQuery(SQL, FB_CON_byzo)

        ' The parameter is compared case-insensitively and only triggers a message; it does not
        ' affect the return value.
        If ProgrammStartParameter.ToLower = "nocheck" Then

            MessageBox.Show("Den Parameter 'nocheck' gibt es nicht mehr - bitte entfernen.")
        End If

        If IsOk And IsOk1 Then Return True
        Return False
    End Function


End Module
