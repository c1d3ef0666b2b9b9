' Answers whether a named index exists on one of the BpNT table objects, and handles starting and
' failing record transactions for the article tables. BPIstIndexFreigeschaltet first compares the
' name with each index Name in the table's live Indices collection. For some tables it then asks
' BPGetIndexSelName, which looks the name up among the index Info texts in BPapp.DataSetInfos and
' caches each hit in BPIndexSelName_Hash. BPStartTransaction sets the shared BPTransactionStarted
' flag, and BPAppendDataError reads it to choose between prompting plus rollback and a plain
' Cancel, so it must run before the append or edit that may fail. Both error paths overwrite the
' shared Meldung string rather than a local.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Module mdlBPNext

    ''' <summary>
    ''' Eight tables also accept a name that BPGetIndexSelName resolves from an index Info text:
    ''' ADRESSEN, ANSCHRIFTEN, ANSPRECHPARTNER, ARTIKEL, ARTIKELKATEGORIEN, MANDANT, VORGANGPOSITION
    ''' and VORGANGPOSITIONARCHIV. The other listed tables only match on Name.
    ''' </summary>
    Public Function BPIstIndexFreigeschaltet(ByVal Tabelle As BPTabellenname_Auswahl, ByVal Indexname As String) As Boolean
        ' This default is the result for any table that reaches Case Else.
        BPIstIndexFreigeschaltet = False
        Dim AktAutoIndex As BpNT.AutoIndex
        Select Case Tabelle
            Case BPTabellenname_Auswahl.ADRESSEN
                For Each AktAutoIndex In BPAdressen.Indices
                    ' Both sides are lower-cased, so "NUMMER" and "nummer" match the same index;
                    ' Exit Function keeps the True assigned just above.
                    If AktAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Function
                    End If
                Next
                ' Indexname is ByVal, so the resolved name stays local; only whether it is empty
                ' or the error marker matters here.
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.ADRESSEN, Indexname)
                ' "FEHLER" is what BPGetIndexSelName returns when a lookup throws, and an empty
                ' string means no Info text matched, so either one counts as not enabled.
                If Indexname <> "" AndAlso Indexname <> "FEHLER" Then Return True
                Return False
            Case BPTabellenname_Auswahl.ANSCHRIFTEN
                For Each AktAutoIndex In BPAnschriften.Indices
                    If AktAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Function
                    End If
                Next
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.ANSCHRIFTEN, Indexname)
                If Indexname <> "" AndAlso Indexname <> "FEHLER" Then Return True
                Return False
            Case BPTabellenname_Auswahl.ANSPRECHPARTNER
                For Each AktAutoIndex In BPAnsprechpartner.Indices
                    If AktAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Function
                    End If
                Next
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.ANSPRECHPARTNER, Indexname)
                If Indexname <> "" AndAlso Indexname <> "FEHLER" Then Return True
                Return False
            Case BPTabellenname_Auswahl.ARTIKEL
                For Each AktAutoIndex In BPArtikel.Indices
                    If AktAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Function
                    End If
                Next
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.ARTIKEL, Indexname)
                If Indexname <> "" AndAlso Indexname <> "FEHLER" Then Return True
                Return False
            ' This table has no fallback through BPGetIndexSelName, so only a direct Name match
            ' returns True.
            Case BPTabellenname_Auswahl.ARTIKELSTUECKLISTE
                For Each AktAutoIndex In BPArtikelStueckliste.Indices
                    If AktAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Function
                    End If
                Next
                Return False
            Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN
                For Each AktAutoIndex In BPArtikelkategorien.Indices
                    If AktAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Function
                    End If
                Next
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.ARTIKELKATEGORIEN, Indexname)
                If Indexname <> "" AndAlso Indexname <> "FEHLER" Then Return True
                Return False
            Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN
                For Each AktAutoIndex In BPArtikelLieferanten.Indices
                    If AktAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Function
                    End If
                Next
                Return False
            Case BPTabellenname_Auswahl.ARTIKELZUSAETZE
                For Each AktAutoIndex In BPArtikelZusaetze.Indices
                    If AktAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Function
                    End If
                Next
                Return False
            Case BPTabellenname_Auswahl.DOKUMENTE
                For Each AktAutoIndex In BPDokumente.Indices
                    If AktAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Function
                    End If
                Next
                Return False
            Case BPTabellenname_Auswahl.LAGER
                For Each AktAutoIndex In BPLager.Indices
                    If AktAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Function
                    End If
                Next
                Return False
            Case BPTabellenname_Auswahl.LAGERBESTAND
                For Each AktAutoIndex In BPLagerbestand.Indices
                    If AktAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Function
                    End If
                Next
                Return False
            Case BPTabellenname_Auswahl.MANDANT
                For Each AktAutoIndex In BPMandant.Indices
                    If AktAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Function
                    End If
                Next
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.MANDANT, Indexname)
                If Indexname <> "" AndAlso Indexname <> "FEHLER" Then Return True
                Return False
            Case BPTabellenname_Auswahl.VORGANG
                For Each AktAutoIndex In BPVorgang.Indices
                    If AktAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Function
                    End If
                Next
                Return False
            Case BPTabellenname_Auswahl.VORGANGARCHIV
                For Each AktAutoIndex In BPVorgangarchiv.Indices
                    If AktAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Function
                    End If
                Next
                Return False
            Case BPTabellenname_Auswahl.VORGANGPOSITION
                For Each AktAutoIndex In BPVorgangPosition.Indices
                    If AktAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Function
                    End If
                Next
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.VORGANGPOSITION, Indexname)
                If Indexname <> "" AndAlso Indexname <> "FEHLER" Then Return True
                Return False
            Case BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV
                For Each AktAutoIndex In BPVorgangPositionArchiv.Indices
                    If AktAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Function
                    End If
                Next
                Indexname = BPGetIndexSelName(BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV, Indexname)
                If Indexname <> "" AndAlso Indexname <> "FEHLER" Then Return True
                Return False
            Case BPTabellenname_Auswahl.WARENGRUPPEN
                For Each AktAutoIndex In BPWarengruppen.Indices
                    If AktAutoIndex.Name.ToLower = Indexname.ToLower Then
                        BPIstIndexFreigeschaltet = True
                        Exit Function
                    End If
                Next
                Return False
            ' Unlisted tables return the initial False without inspecting any indexes.
            Case Else 'Ist noch nicht berücksichtigt
        End Select
    End Function

    ''' <summary>
    ''' Returns True when the caller may continue and False when it should stop. With an open
    ''' transaction it logs the error, asks the user Yes/No and then rolls back. Without one it only
    ''' cancels a pending ARTIKEL edit and returns True without showing anything.
    ''' </summary>
    Public Function BPAppendDataError(ByVal Tabname As BPTabellenname_Auswahl, ByVal Fehlermeldung As String) As Boolean
        Dim Tabellenbezeichnung As String
        BPAppendDataError = True

        Select Case Tabname
            Case BPTabellenname_Auswahl.ARTIKEL
                Tabellenbezeichnung = "Artikel"
            Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN
                Tabellenbezeichnung = "Artikellieferanten"
            Case Else
                ' Only the two article tables get a readable name in the message; every other
                ' table shows "???".
                Tabellenbezeichnung = "???"
        End Select

        If BPTransactionStarted = True Then
            Meldung = "Ein Fehler ist aufgetreten beim Versuch einen Datensatz in der Tabelle: " & Tabellenbezeichnung & " hinzuzufügen / zu editieren. Die Fehlermeldung lautet: " & vbNewLine
            Meldung = Meldung & vbNewLine
            Meldung = Meldung & Fehlermeldung & vbNewLine & vbNewLine
            Meldung = Meldung & "Wenn Sie nun fortsetzen kann es zu falschen Datensätzen im " & BPProgrammversion & " kommen." & vbNewLine
            ' The log entry is written before "Fortsetzen ?" is appended, so the log holds the
            ' error without the question.
            Protokoll.WriteErrorEntry("FEHLER: " & Meldung)
            Meldung = Meldung & "Fortsetzen ?"
            ' Button2 makes No the default, so pressing Enter takes the abort path and the result
            ' becomes False.
            If MessageBox.Show(Meldung, "FEHLER!", MessageBoxButtons.YesNo, MessageBoxIcon.Error, MessageBoxDefaultButton.Button2, CType(0, MessageBoxOptions), False) = Windows.Forms.DialogResult.No Then
                Protokoll.WriteEntry("Abbruch wurde ausgewählt.", 999)
                BPAppendDataError = False
            End If
            ' The rollback runs whatever the user answered, so the return value only decides
            ' whether the caller goes on, not whether the pending change survives. Only ARTIKEL and
            ' ARTIKELLIEFERANTEN are rolled back; other tables are left as they are.
            Try
                ' The rollback runs after the dialog, so the user sees the message before the
                ' pending change is discarded.
                Select Case Tabname
                    Case BPTabellenname_Auswahl.ARTIKEL
                        BPArtikel.Rollback()
                    Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN
                        BPArtikelLieferanten.Rollback()
                End Select
            Catch ex As Exception
                ' A failed rollback forces False whatever the user answered. This message is only
                ' logged and is never shown in a dialog.
                Meldung = "Beim Versuch die Transaktion rückgängig zu machen ist ein Fehler aufgetreten, der es nicht möglich macht, das Programm weiterlaufen zu lassen. " & vbNewLine & ex.Message
                Protokoll.WriteErrorEntry("FEHLER: " & Meldung)
                BPAppendDataError = False
            End Try
        Else
            ' Without a transaction, only ARTIKEL gets a Cancel of its pending edit;
            ' ARTIKELLIEFERANTEN and all other tables are left untouched.
            Select Case Tabname
                Case BPTabellenname_Auswahl.ARTIKEL
                    BPArtikel.Cancel()
            End Select
        End If
    End Function

    ''' <summary>
    ''' The return value only reports whether an exception occurred. True can come back with
    ''' BPTransactionStarted still False, either when TryStartTransaction returns False or when the
    ''' table is not one of the two handled here. Callers must read the flag to know whether a
    ''' transaction is open.
    ''' </summary>
    Public Function BPStartTransaction(ByVal Tabname As BPTabellenname_Auswahl) As Boolean
        ' The flag is reset first, so a call for another table clears a previous True instead of
        ' leaving it stale.
        BPTransactionStarted = False
        Try
            Select Case Tabname
                Case BPTabellenname_Auswahl.ARTIKEL
                    BPTransactionStarted = BPArtikel.TryStartTransaction()
                Case BPTabellenname_Auswahl.ARTIKELLIEFERANTEN
                    BPTransactionStarted = BPArtikelLieferanten.TryStartTransaction()
            End Select
            Return True
        Catch ex As Exception
            ' If the start attempt throws, the flag stays False, so a later BPAppendDataError
            ' takes the Cancel path instead of rolling back.
            BPTransactionStarted = False
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Finds the index whose Info text equals Indexname, ignoring case, and returns that index's
    ''' Name. It returns "" when nothing matches and "FEHLER" when reading the dataset info or its
    ''' indexes throws. Only hits are cached, so a name that never matches is scanned again on every
    ''' call.
    ''' </summary>
    Public Function BPGetIndexSelName(ByVal Tabelle As BPTabellenname_Auswahl, ByVal Indexname As String) As String
        ' The "" set here is the result when the loop below finishes without a match.
        BPGetIndexSelName = ""
        Dim TabAuswahlIndexFeld As BpNT.AutoIndexInfo
        Dim AktTabinfo As BpNT.AutoDataSetInfo = Nothing
        Dim FeldName As String = ""
        Select Case Tabelle
            Case BPTabellenname_Auswahl.ADRESSEN
                FeldName = "ADRESSEN-"
            Case BPTabellenname_Auswahl.ANSPRECHPARTNER
                FeldName = "ANSPRECHPARTNER-"
            Case BPTabellenname_Auswahl.ANSCHRIFTEN
                FeldName = "ANSCHRIFTEN-"
            Case BPTabellenname_Auswahl.ARTIKEL
                FeldName = "ARTIKEL-"
            Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN
                FeldName = "ARTIKELKATEGORIEN-"
            Case BPTabellenname_Auswahl.MANDANT
                FeldName = "MANDANT-"
            Case BPTabellenname_Auswahl.VORGANGPOSITION
                FeldName = "VORGANGPOSITION-"
            Case BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV
                FeldName = "VORGANGPOSITIONARCHIV-"
        End Select
        ' The cache key is the table prefix plus the upper-cased name, e.g. ARTIKEL with "Nummer"
        ' gives "ARTIKEL-NUMMER", so different spellings share one entry. A table not listed above
        ' gets no prefix at all.
        FeldName &= Indexname.ToUpper
        ' A cache hit returns the stored index name without touching BPapp.
        If BPIndexSelName_Hash.Contains(FeldName) Then
            Return CType(BPIndexSelName_Hash(FeldName), String)
        End If
        Try
            Select Case Tabelle
                Case BPTabellenname_Auswahl.ADRESSEN
                    ' Each case looks up the table's dataset info by name. A lookup that throws is
                    ' logged, and "FEHLER" is returned before any indexes are scanned.
                    AktTabinfo = BPapp.DataSetInfos.Item("Adressen")
                Case BPTabellenname_Auswahl.ANSPRECHPARTNER
                    AktTabinfo = BPapp.DataSetInfos.Item("Ansprechpartner")
                Case BPTabellenname_Auswahl.ANSCHRIFTEN
                    AktTabinfo = BPapp.DataSetInfos.Item("Anschriften")
                Case BPTabellenname_Auswahl.ARTIKEL
                    AktTabinfo = BPapp.DataSetInfos.Item("Artikel")
                Case BPTabellenname_Auswahl.ARTIKELKATEGORIEN
                    AktTabinfo = BPapp.DataSetInfos.Item("ArtikelKategorien")
                Case BPTabellenname_Auswahl.MANDANT
                    AktTabinfo = BPapp.DataSetInfos.Item("Mandant")
                Case BPTabellenname_Auswahl.VORGANGPOSITION
                    AktTabinfo = BPapp.DataSetInfos.Item("Vorgangposition")
                Case BPTabellenname_Auswahl.VORGANGPOSITIONARCHIV
                    AktTabinfo = BPapp.DataSetInfos.Item("Vorgangpositionarchiv")
            End Select
        Catch ex As Exception
            Meldung = "BPGetIndexSelName: Ein Fehler ist aufgetreten beim Versuch aus der Tabelle-Selektionsfeldname: " & FeldName & " das Indexfeld zu ermitteln." & vbNewLine
            Meldung = Meldung & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            Return "FEHLER"
        End Try
        Try
            ' For a table not listed above, AktTabinfo is still Nothing here, so the For Each
            ' throws and the outer Catch returns "FEHLER".
            For Each TabAuswahlIndexFeld In AktTabinfo.Indices
                If TabAuswahlIndexFeld.Info.ToLower = Indexname.ToLower Then
                    Try
                        ' A failed Add is only logged; the name that was found is still returned
                        ' to the caller, just without being cached.
                        BPIndexSelName_Hash.Add(FeldName, TabAuswahlIndexFeld.Name)
                    Catch ex As Exception
                        Meldung = "Ein Fehler ist aufgetreten beim Versuch den Indexname: " & TabAuswahlIndexFeld.Name & " des Feldes: " & FeldName & " aufzulisten." & vbNewLine
                        Meldung = Meldung & ex.Message
                        Protokoll.WriteErrorEntry(Meldung)
                    End Try
                    ' Returning from inside the loop stops at the first index whose Info matches,
                    ' so a later index with the same Info text is never reached.
                    Return TabAuswahlIndexFeld.Name
                End If
            Next
        Catch ex As Exception
            Meldung = "Ein Fehler ist aufgetreten im Modul: BPGetIndexSelName beim Versuch alle Indices durchzulaufen um den Index für " & Indexname & " zu finden." & vbNewLine
            Meldung = Meldung & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            Return "FEHLER"
        End Try
    End Function


End Module
