' Fills an information dialog from the assembly attributes and, behind a double-click on the logo,
' runs a reset that unlinks imported orders so they can be read in again. The reset takes a
' starting order ID from the user and works in a fixed sequence. It clears contact selection
' fields and BRARENO user rows per order ID, then archived document headers and their positions,
' then it collects transaction IDs. Last, it sweeps over every collected link value. The shared
' Meldung text, the Protokoll log, the FB_CON_byzo connection and the BP record sets come from
' outside this class and are reused in each step.
Imports System.IO
Imports PureComponents.EntrySet
Imports BpNT

Public NotInheritable Class frmInfo


    Private Sub frmInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Den Formulartitel so konfigurieren, dass er "Info über AssemblyTitle" lautet
        Dim applicationTitle As String
        ' If the assembly has no title, the file name without extension is used instead, e.g.
        ' "BrareNo.exe" gives "BrareNo".
        If My.Application.Info.Title <> "" Then
            applicationTitle = My.Application.Info.Title
        Else
            applicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("Info über {0}", applicationTitle)
        ' Meldung is reset by plain assignment, so text left from an earlier use is dropped before
        ' the lines are appended, each ending in vbCrLf.
        Meldung = "Schnittstelle zwischen büro+ und byzo"
        Meldung &= vbCrLf
        Meldung &= "Allerex Hard- & Software GmbH" & vbCrLf
        Meldung &= "Musterstr. 1" & vbCrLf
        Meldung &= "12345 Musterstadt" & vbCrLf
        Meldung &= "Tel. +49 000 0000000-0" & vbCrLf
        Meldung &= "Fax +49 000 0000000-100" & vbCrLf
        Meldung &= "http://www.software-beispiel.example" & vbCrLf
        Meldung &= "Datenverzeichnis: " & vbCrLf
        ' The data folder is appended without a trailing line break, so it ends the description on
        ' its own line below its caption.
        Meldung &= CommonAppDataFolder

        ' Alle verbleibenden Elemente in der Dialogbox mit den AssemblyInfo-Platzhaltern ausfüllen 
        Me.txtDescription.Text = Meldung
        Me.lblProductName.Text = My.Application.Info.ProductName
        Me.lblVersion.Text = GetProgrammversion(False)
        Me.lblCopyright.Text = My.Application.Info.Copyright
        Me.lblCompanyName.Text = My.Application.Info.CompanyName
    End Sub

    Private Sub cmdOKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOKButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Resets the import links for all orders from a chosen ID up to the current maximum. Field and
    ''' index names are read up front. Each record is posted on its own as it changes, so records
    ''' already handled stay changed if a later step stops.
    ''' </summary>
    Private Sub LogoPictureBox_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LogoPictureBox.DoubleClick
        Dim ASOrderID As Long = 0
        Dim BillingAddrDBID As Integer
        Dim BelegNrBP As String = ""
        Dim bestellNummer As String = ""
        Dim BestellIdFeldBPVP As String = ""
        ' Position field holding the link value; every position search and clear below uses this
        ' name.
        Dim AuctionFeldBPVP As String = FBGetProgrammParameter("BPVPOSelFeld_AUCID", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Dim BestellWENummerVP As String
        Dim fehler As Boolean = False
        Dim bmkString As String = ""
        Dim MaxAsOrderID As Long
        Dim ShippingAddrDBID As Integer
        Dim BestellWENummer As String = ""
        Dim RNumFeldBP As String = FBGetProgrammParameter("BPAnspSelFeld_RE", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        ' Index names are looked up by selection name: Orderlookup and DeliveryLookup search
        ' contacts by billing and shipping number, AuctionOrderLookup searches positions by link
        ' value.
        Dim Orderlookup As String = BPGetIndexSelName(BPTabellenname_Auswahl.ANSPRECHPARTNER, "ASCF_RECHNUNGSANSCHRIFT")
        Dim DeliveryNumFeldBP As String = FBGetProgrammParameter("BPAnspSelFeld_LI", FBProgramParameterType.STRING, "APPPARAMETER", Nothing).ToString
        Dim DeliveryLookup As String = BPGetIndexSelName(BPTabellenname_Auswahl.ANSPRECHPARTNER, "ASCF_LIEFERANSCHRIFT")
        ' Collects distinct link values, first from cleared positions and then from transaction
        ' IDs; the final sweep runs over this list.
        Dim ASCF_WE_NumberArray As List(Of String) = New List(Of String)
        ASCF_WE_NumberArray.Clear()
        Dim AuctionOrderLookup As String = BPGetIndexSelName(BPTabellenname_Auswahl.VORGANGPOSITION, "ASCFAUCID")
        ' Die Möglichkeit die Löschung bei bestimmten Nutzern zu erlauben - so dann auf das Kennwort abfragen
        FrmPasswordInputBox.lblKennwortVorgabe.Text = "<KENNWORT>"
        ' Only an OK result goes on; any other result disposes the dialog and stops.
        Dim r As Windows.Forms.DialogResult = FrmPasswordInputBox.ShowDialog
        If r <> DialogResult.OK Then
            ' Abbrechen
            FrmPasswordInputBox.Dispose()
            MessageBox.Show("Abbruch...")
            Exit Sub
        End If
        ' The same variable is reused later for the header link text, so it holds the user input
        ' only until the conversion below.
        BestellIdFeldBPVP = InputBox("Ab welcher byzo orderID (einschließlich dieser Nummer) sollen alle ASConnect Bestellungen nochmals eingelesen werden?")
        If BestellIdFeldBPVP.Length = 0 Then
            MessageBox.Show("Die gültige AsOrderID eingegeben")
            Exit Sub
        End If
        ' Val reads leading digits and stops at the first other character, so "120x" gives 120 and
        ' "x120" gives 0, which the next check rejects.
        ASOrderID = Val(BestellIdFeldBPVP)
        If ASOrderID = 0 Then
            MessageBox.Show("Die AsOrderID kann nicht erkannt werden...")
            Exit Sub
        End If
        Protokoll.WriteEntry("ASOrderID: " & ASOrderID.ToString, 999)
        ' The connection is opened only if it is not there yet; a failed open stops before
        ' anything is changed.
        If IsNothing(FB_CON_byzo) Then
            If Not ASDatenbankOeffnen() Then
                MessageBox.Show("Kann die Verbindung zur byzo Datenbank nicht herstellen.")
                Exit Sub
            End If
        End If
        bmkString = "select MAX(ID) from ""apOrders"";"
        ' Upper bound of the loop; if the chosen ID is above it, the whole block is skipped and
        ' only the final message shows.
        MaxAsOrderID = FBGetLongVALUE(bmkString, FB_CON_byzo)
        If ASOrderID <= MaxAsOrderID Then
            Meldung = "apOrder ID's von " & ASOrderID.ToString & " bis " & MaxAsOrderID.ToString & " werden geprüft."
            Protokoll.WriteEntry(Meldung, 999)
            ' Inclusive range: start 100 and maximum 103 run four passes, one per ID, whether or
            ' not each ID has a row.
            For lfdOrderID As Long = ASOrderID To MaxAsOrderID
                ' BrareNo Nr des Ansprechpartners ermitteln
                bmkString = "Select ""BillingAddressDBID"" from ""apOrders"" where ""apOrders"".""ID""=" & lfdOrderID.ToString
                BillingAddrDBID = FBGetIntegerVALUE(bmkString, FB_CON_byzo)
                ' A nonzero ID is sought in the contact index; GotoKey lands on the first contact
                ' whose selection field equals it, and only that one contact is cleared.
                If BillingAddrDBID <> 0 Then
                    ' Hier die Verbindung zum Ansprechpartner wieder entfernen - sonst kommt es zweimal zur ID
                    BPAnsprechpartner.Indices(Orderlookup).Select()
                    BPAnsprechpartner.First()
                    ' Between SetKey and GotoKey the field assignment gives the search value
                    ' rather than editing a record.
                    BPAnsprechpartner.SetKey()
                    BPAnsprechpartner.Fields(RNumFeldBP).AsString = BillingAddrDBID.ToString
                    If BPAnsprechpartner.GotoKey Then
                        Try
                            BPAnsprechpartner.Edit()
                            BPAnsprechpartner.Fields(RNumFeldBP).Text = ""
                            BPAnsprechpartner.Post()
                        Catch ex As Exception
                            Meldung = "Es gab ein Problem beim Ansprechpartner mit der ASCF_Rechnungsnummer: " & BillingAddrDBID.ToString & " den Selektionswert zu leeren: " + vbCrLf + ex.Message
                            ' The error is logged and the pass goes on with the shipping contact.
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                    End If
                End If
                ' BrareNo Nr des Lieferanprechpartner ermitteln
                bmkString = "Select ""ShippingAddressID"" from ""apOrders"" where ""apOrders"".""ID""=" & lfdOrderID.ToString
                ShippingAddrDBID = FBGetIntegerVALUE(bmkString, FB_CON_byzo)
                ' Same search and clear as for the billing contact, using the shipping index and
                ' field.
                If ShippingAddrDBID <> 0 Then
                    ' Hier die Verbindung zum Lieferanprechpartner wieder entfernen - sonst kommt es zweimal zur ID
                    BPAnsprechpartner.Indices(DeliveryLookup).Select()
                    BPAnsprechpartner.First()
                    BPAnsprechpartner.SetKey()
                    BPAnsprechpartner.Fields(DeliveryNumFeldBP).AsString = ShippingAddrDBID.ToString
                    If BPAnsprechpartner.GotoKey Then
                        Try
                            BPAnsprechpartner.Edit()
                            BPAnsprechpartner.Fields(DeliveryNumFeldBP).Text = ""
                            BPAnsprechpartner.Post()
                        Catch ex As Exception
                            Meldung = "Es gab ein Problem beim Ansprechpartner mit der ASCF_Lieferadressnummer: " & ShippingAddrDBID.ToString & " den Selektionswert zu leeren: " + vbCrLf + ex.Message
                            Protokoll.WriteErrorEntry(Meldung)
                        End Try
                    End If
                End If
                ' BRARENO rows are matched by ASUSERID against the billing address ID; an order
                ' without one leaves BRARENO untouched here.
                If BillingAddrDBID <> 0 Then
                    ' Hier die Verbindung zum Vorgang und Vorgangspositionen wieder entfernen - sonst kann es zu doppelten Einträgen kommen
                    bmkString = "Delete from ""BRARENO"" where ""BRARENO"".""ASUSERID"" = " & BillingAddrDBID.ToString & ";"
                    FBExecuteSQLNonQuery(bmkString, FB_CON_byzo)
                End If
            Next
            ' Alle Vorgänge aus dem Archiv suchen
            BPVorgangarchiv.Indices("Id").Select()
            BPVorgangarchiv.First()
            Do Until BPVorgangarchiv.Eof
                BestellIdFeldBPVP = StringNOTDBNull(BPVorgangarchiv.Fields("AucWebId").Text, "")
                ' Headers whose link does not start with ASCF: are passed over through the empty
                ' Then branch.
                If Not BestellIdFeldBPVP.StartsWith("ASCF:") Then
                Else
                    BelegNrBP = StringNOTDBNull(BPVorgangarchiv_Belegnr.Text, "")
                    Protokoll.WriteEntry("Beim Beleg: " & BelegNrBP & " ist die ASCF ID: " & BestellIdFeldBPVP & " hinterlegt.", 999)
                    ' Feststellen, ob die ASOrderID im Vorgang kleiner der gewählten ist, ggf unverändert lassen
                    bestellNummer = Mid(BestellIdFeldBPVP, Len("ASCF:") + 1)
                    If Val(bestellNummer) < ASOrderID Then
                        Protokoll.WriteEntry("Diese Nummer ist kleiner als die zu ändernden ID's - der Vorgang wird übersprungen.", 999)
                    Else
                        ' alten Selektionsrange aufheben
                        If BPVorgangpositionArchiv.IsRanged Then BPVorgangpositionArchiv.CancelRange()
                        ' Alle Vorgangspositionen suchen dieses Belegs und die ConnectFlex ID löschen
                        Meldung = "Bei allen Positionen der Belegnr: " & BelegNrBP & " werden die AuctionID's geleert."
                        Protokoll.WriteEntry(Meldung, 999)
                        fehler = False
                        ' Each step of the key search has its own handler, so a failure is logged
                        ' with its step number and the walk still runs from wherever the cursor
                        ' stands.
                        Try
                            BPVorgangpositionArchiv.Indices("Nr").Select()
                        Catch ex As Exception
                            Protokoll.WriteEntry("Fehler beim Setzen vom Index (1)" & ex.Message, 999)
                        End Try
                        Try
                            BPVorgangpositionArchiv.SetKey()
                        Catch ex As Exception
                            Protokoll.WriteEntry("Fehler beim Setzen vom Index (2)" & ex.Message, 999)
                        End Try
                        Try
                            BPVorgangpositionArchiv_Belegnr.AsString = BelegNrBP
                        Catch ex As Exception
                            Protokoll.WriteEntry("Fehler beim Setzen vom Index (3)" & ex.Message, 999)
                        End Try
                        Try
                            BPVorgangpositionArchiv.GotoKey()
                        Catch ex As Exception
                            Protokoll.WriteEntry("Fehler beim Setzen vom Index (4)" & ex.Message, 999)
                        End Try
                        ' Positions are read in Nr order from the first one with this document
                        ' number until the number changes or the table ends.
                        Do Until (BPVorgangpositionArchiv.Eof) Or (BPVorgangpositionArchiv_Belegnr.AsString <> BelegNrBP)
                            BestellWENummerVP = StringNOTDBNull(BPVorgangpositionArchiv.Fields(AuctionFeldBPVP).Text, "")
                            If BestellWENummerVP.Trim = "" Then
                                ' nichts enthalten
                            Else
                                ' diese Nummer um Mehrfacheinträge zu vermeiden von der Vorgangposition in die Liste übertragen
                                If Not ASCF_WE_NumberArray.Contains(BestellWENummerVP) Then
                                    ASCF_WE_NumberArray.Add(BestellWENummerVP)
                                End If
                                Try
                                    BPVorgangpositionArchiv.Edit()
                                    BPVorgangpositionArchiv.Fields(AuctionFeldBPVP).Text = ""
                                    BPVorgangpositionArchiv.Post()
                                Catch ex As Exception
                                    Meldung = "Fehler beim Versuch in der Vorgangposition die AucWebID zu leeren: " & ex.Message
                                    Protokoll.WriteErrorEntry(Meldung)
                                    ' One failed post marks the whole document, which then keeps
                                    ' its header link and its BRARENO rows.
                                    fehler = True
                                End Try
                            End If
                            BPVorgangpositionArchiv.Next()
                        Loop
                        If fehler = True Then
                            Meldung = "Ein Fehler ist aufgetreten - bei diesem Vorgang wird nichts geändert."
                        Else
                            fehler = False
                            ' Die Verbindung zur ConnectFlexID des Vorgangkopfes löschen
                            Try
                                ' The header is edited only when every position of the document
                                ' was cleared without error.
                                BPVorgangarchiv.Edit()
                                BPVorgangarchiv.Fields("AucWebId").Text = ""
                                BPVorgangarchiv.Post()
                            Catch ex As Exception
                                Meldung = "Fehler beim Versuch in dem Vorgang die AucWebID zu leeren: " & ex.Message
                                Protokoll.WriteEntry(Meldung, 999)
                                fehler = True
                            End Try
                            If fehler = False Then
                                ' zur Vorgangtable wechseln, die Verbindung entfernen - sonst kommt es zu Mehrfacheinträgen
                                bmkString = "Delete from ""BRARENO"" where ""ASORDERID""='" & bestellNummer.ToString.Replace("'", "''") & "';"
                                FBExecuteSQLNonQuery(bmkString, FB_CON_byzo)
                            End If
                        End If
                    End If
                End If
                BPVorgangarchiv.Next()
            Loop
            ' Die Transaktions-ID's ab der gewählten orderID mit dem Präfix ASCF: in die Liste übernehmen
            bmkString = "select ID from ""transactions"" where ""transactions"".""OrderDBID"">=" & CStr(ASOrderID) & ";"
            ' FBFillDataset loads the rows into the transactions table of FBDataset, which the
            ' loop below reads.
            FBFillDataset("transactions", FBDataAdapter_AStransactions, "", bmkString, "", FB_CON_byzo, Nothing)
            For Each transRow As DataRow In FBDataset.Tables("transactions").Rows

                BestellWENummerVP = StringNOTDBNull(transRow.Item("ID"), "")

                BestellWENummerVP = "ASCF:" & BestellWENummerVP
                If Not ASCF_WE_NumberArray.Contains(BestellWENummerVP) Then
                    ASCF_WE_NumberArray.Add(BestellWENummerVP)
                End If
            Next
            fehler = False
            ' Each value is cleared in two forms: first exactly as stored, then with its first
            ' five characters removed.
            For Each NetsalesID As String In ASCF_WE_NumberArray
                BestellWENummer = ""
                Try
                    BPVorgangpositionArchiv.Indices(AuctionOrderLookup).Select()
                    BPVorgangpositionArchiv.SetKey()
                    BPVorgangpositionArchiv.Fields(AuctionFeldBPVP).AsString = NetsalesID
                Catch ex As Exception
                    Protokoll.WriteEntry("Fehler (6): " & ex.Message, 999)
                End Try
                Protokoll.WriteEntry("Die Vorgangpositition: " & NetsalesID & " wird gesucht.", 999)
                fehler = False
                If BPVorgangpositionArchiv.GotoKey Then
                    ' A cleared position leaves its place in the index, so after each one the
                    ' value is sought again; the walk ends when none is left.
                    Do Until BPVorgangpositionArchiv.Fields(AuctionFeldBPVP).AsString <> NetsalesID Or (BPVorgangpositionArchiv.Eof)
                        Try
                            BPVorgangpositionArchiv.Edit()
                            BPVorgangpositionArchiv.Fields(AuctionFeldBPVP).Text = ""
                            BPVorgangpositionArchiv.Post()
                        Catch ex As Exception
                            Protokoll.WriteEntry("Fehler (7): " & ex.Message, 999)
                        End Try
                        Try
                            Protokoll.WriteEntry(NetsalesID & " wurde beim Beleg: " & StringNOTDBNull(BPVorgangpositionArchiv_Belegnr.Text, "") & " gefunden und da gelöscht.", 999)
                        Catch ex As Exception

                        End Try
                        ' If the post failed, the value is still there, so Next moves past this
                        ' record instead of seeking the same one again without end.
                        If BPVorgangpositionArchiv.Fields(AuctionFeldBPVP).AsString = NetsalesID Then
                            BPVorgangpositionArchiv.Next()
                        Else
                            BPVorgangpositionArchiv.SetKey()
                            BPVorgangpositionArchiv.Fields(AuctionFeldBPVP).AsString = NetsalesID
                            ' Ends the walk when no further position holds the value.
                            If Not BPVorgangpositionArchiv.GotoKey Then Exit Do
                        End If
                    Loop
                End If

                'Falls die ASCF_ID direkt in den Vorgangpositionstabellen enthalten ist, auch bereinigen - das Zeichen rausschneiden
                Try
                    ' Mid drops the first five characters whatever they are: "ASCF:5521" gives
                    ' "5521", and a value of five characters or fewer gives an empty string, which
                    ' skips the second pass.
                    BestellWENummer = Mid(NetsalesID, Len("ASCF:") + 1)
                Catch ex As Exception
                    Protokoll.WriteEntry("Fehler (8): " & ex.Message, 999)
                End Try

                If BestellWENummer.Trim = "" Then
                Else
                    Try
                        BPVorgangpositionArchiv.Indices(AuctionOrderLookup).Select()
                        BPVorgangpositionArchiv.SetKey()
                        BPVorgangpositionArchiv.Fields(AuctionFeldBPVP).AsString = BestellWENummer
                    Catch ex As Exception
                        Protokoll.WriteEntry("Fehler (8): -" & BestellWENummer & "- " & ex.Message, 999)
                    End Try
                    ' Same walk as above, now for positions holding the bare number.
                    If BPVorgangpositionArchiv.GotoKey Then
                        Do Until BPVorgangpositionArchiv.Fields(AuctionFeldBPVP).AsString <> BestellWENummer Or (BPVorgangpositionArchiv.Eof)
                            Try
                                BPVorgangpositionArchiv.Edit()
                                BPVorgangpositionArchiv.Fields(AuctionFeldBPVP).Text = ""
                                BPVorgangpositionArchiv.Post()
                            Catch ex As Exception
                                Protokoll.WriteEntry("Fehler (9): " & ex.Message, 999)
                            End Try
                            Try
                                Protokoll.WriteEntry(BestellWENummer & " wurde beim Beleg: " & StringNOTDBNull(BPVorgangpositionArchiv_Belegnr.Text, "") & " gefunden und da gelöscht.", 999)
                            Catch ex As Exception

                            End Try
                            If BPVorgangpositionArchiv.Fields(AuctionFeldBPVP).AsString = BestellWENummer Then
                                BPVorgangpositionArchiv.Next()
                            Else
                                BPVorgangpositionArchiv.SetKey()
                                BPVorgangpositionArchiv.Fields(AuctionFeldBPVP).AsString = BestellWENummer
                                If Not BPVorgangpositionArchiv.GotoKey Then Exit Do
                            End If
                        Loop
                    End If

                    ' zur Vorgangtable wechseln, die Verbindung entfernen - sonst kommt es zu Mehrfacheinträgen
                    bmkString = "Delete from ""BRARENO"" where ""ASORDERPOSID""='" & BestellWENummer.Replace("'", "''") & "';"
                    FBExecuteSQLNonQuery(bmkString, FB_CON_byzo)
                End If
            Next
        End If
        ' Shown on every path that passes the checks above, also when the chosen ID was above the
        ' maximum and nothing changed.
        MessageBox.Show("Alles abgearbeitet.")
    End Sub

    Private Sub LogoPictureBox_Click(sender As System.Object, e As System.EventArgs) Handles LogoPictureBox.Click

    End Sub
End Class
