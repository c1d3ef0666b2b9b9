' Helper routines that work on the module's shared table cursors (BPArtikel, BPAdressen,
' BPAnsprechpartner, BPAnschriften, BPVorgangPosition, BPArtikelLieferanten, BPKontenplan) and on
' the shared Meldung and Protokoll objects. Most of them position a cursor by selecting an index,
' calling SetKey, filling key fields and calling GotoKey, then walk with Next while the key field
' still matches, editing and posting rows as they go. They leave the cursor wherever they stopped,
' so callers must reposition it before relying on the current record. Other routines look up a
' selection field by its Info text, turn a picture name into a file-name-safe string, and write
' dataset, field and index metadata to the log recursively.
Partial Module mdlBPNext
    '-----------------------------------------------------------------------
    ''' <summary>Ermittelt den Selektionsfeldnamen zu einer Selektionsbezeichnung.</summary>
    ''' <param name="Tabelle">Gibt die Ziel-Tabelle an. Unterstützt werden ARTIKEL, ADRESSEN, ANSPRECHPARTNER und ANSCHRIFTEN.</param>
    ''' <param name="Selfeldname">Gibt den Typ des Selektionseintrages an, beispielsweise FARBENTYP</param>
    ''' <returns>Gibt den Feldnamen der Selektion aus, z.B. SEL5, oder einen Leerstring, wenn keine gefunden wurde.</returns>
    Public Function BPGetSelNrfromSelName(Tabelle As BPTabellenname_Auswahl, Selfeldname As String) As String
        '-------------------------------------
        Dim ii As Integer = 0
        ' Stays empty unless a match is found, so both an unsupported table value and a failed
        ' search end in an empty return value.
        Dim SelKorrekt = ""
        '----------------------------------------------------
        Select Case Tabelle
            Case BPTabellenname_Auswahl.ARTIKEL
                ' Checks SEL1 to SEL300 in order and returns the first field whose Info equals
                ' Selfeldname, ignoring case. For example, Info "Farbentyp" on SEL5 with input
                ' "FARBENTYP" returns "SEL5". A missing field throws and the empty Catch skips it,
                ' so gaps in the numbering do not end the search.
                For ii = 1 To 300
                    Try
                        ' If Selfeldname is Nothing, ToUpper throws on every pass and the
                        ' exception is caught each time, so all 300 passes run and an empty string
                        ' is returned.
                        If Selfeldname.ToUpper = StringNOTDBNull(BPArtikel.Fields("SEL" & Trim(ii.ToString)).Info, "").ToUpper Then
                            SelKorrekt = "SEL" & ii.ToString
                            Return SelKorrekt
                        End If
                    Catch ex As Exception
                    End Try
                Next
            Case BPTabellenname_Auswahl.ADRESSEN
                ' Same search as for ARTIKEL, against the BPAdressen field definitions.
                For ii = 1 To 300
                    Try
                        If Selfeldname.ToUpper = StringNOTDBNull(BPAdressen.Fields("SEL" & Trim(ii.ToString)).Info, "").ToUpper Then
                            SelKorrekt = "SEL" & ii.ToString
                            Return SelKorrekt
                        End If
                    Catch ex As Exception
                    End Try
                Next
            Case BPTabellenname_Auswahl.ANSPRECHPARTNER
                ' Same search, against BPAnsprechpartner.
                For ii = 1 To 300
                    Try
                        If Selfeldname.ToUpper = StringNOTDBNull(BPAnsprechpartner.Fields("SEL" & Trim(ii.ToString)).Info, "").ToUpper Then
                            SelKorrekt = "SEL" & ii.ToString
                            Return SelKorrekt
                        End If
                    Catch ex As Exception
                    End Try
                Next
            Case BPTabellenname_Auswahl.ANSCHRIFTEN
                ' Same search, against BPAnschriften.
                For ii = 1 To 300
                    Try
                        If Selfeldname.ToUpper = StringNOTDBNull(BPAnschriften.Fields("SEL" & Trim(ii.ToString)).Info, "").ToUpper Then
                            SelKorrekt = "SEL" & ii.ToString
                            Return SelKorrekt
                        End If
                    Catch ex As Exception
                    End Try
                Next

        End Select

        '---------------
        Return SelKorrekt
        '----------------
    End Function


    '-------------------------------------------------------------------
    Public Function BPChangeLastAendDat(Tabelle As BPTabellenname_Auswahl, Optional MitDSSuche As Boolean = False) As Boolean
        '--------------------------------------------------------
        Dim erg As Boolean
        '-------------------------------------------------------
        Dim dateLastAndDate As Date
        Dim TextAendAnwender As String
        ' The current time, passed to SetSatzDatum as the change date.
        Dim LastAendDatvonBP As Date = Now()
        Dim LastAendDatNeu As Date
        Dim Fehler As Exception
        '-------------------------------------------------------
        erg = True
        '********************
        Select Case Tabelle
            Case BPTabellenname_Auswahl.ARTIKEL
                '***********************
                If MitDSSuche = False Then
                    ' The creation date and creator are read from the current article record and
                    ' passed back unchanged to SetSatzDatum together with the new change date.
                    dateLastAndDate = CDate(BPArtikel.Fields("ErstDat").Value)
                    TextAendAnwender = BPArtikel.Fields("ErstBzr").Text
                    ' A non-empty result from BPArtikel_Edit leaves the Select without writing.
                    ' erg is never set to False, so the caller still receives True.
                    If BPArtikel_Edit() <> "" Then Exit Select
                    BPArtikel.SetSatzDatum(dateLastAndDate, TextAendAnwender, LastAendDatvonBP, "COM")
                    Try
                        BPArtikel.Post()
                    Catch Fehler
                        BPArtikel.Cancel()
                        Exit Select
                    End Try

                End If
                Return True
                '*************************
        End Select
        '-----------------------------------------------
        Return erg
        '-------------------------
    End Function

    ''' <summary>
    ''' Renumbers the lines of document Belegnr in the order of the numeric value of article field
    ''' Sortfeld, in three passes. Pass 1 collects the sort keys, pass 2 moves the sorted lines to
    ''' 900 plus a new number, and pass 3 subtracts 900 again. Lines whose article is not found keep
    ''' their numbers, and those numbers are skipped when new ones are handed out.
    ''' </summary>
    Public Sub BPSortVorgangPositionen(Belegnr As String, Sortfeld As String)
        '----------------------------------------
        Dim lngZähler As Integer
        Dim sSortString As String
        Dim sAktLine As KeyValuePair(Of String, String)
        Dim dSortVorgangPos As New SortedDictionary(Of String, String)
        Dim lBelegteZeilennr As New List(Of Integer)
        '-----------------------------------------
        '1. Datensätze aufbauen
        BPVorgangPosition.Indices("Nr").Select()
        BPVorgangPosition.SetKey()
        BPVorgangPosition.KeyFieldCount = 1
        BPVorgangposition_Belegnr.AsString = Belegnr
        ' KeyFieldCount 1 matches on Belegnr alone, and the While stops at the first row that
        ' belongs to another document or at Eof.
        If BPVorgangPosition.GotoKey = True Then
            While BPVorgangposition_Belegnr.Text = Belegnr And BPVorgangPosition.Eof = False
                BPArtikel.Indices("nr").Select()
                BPArtikel.SetKey()
                BPARTIKEL_ARTNR.AsString = BPVorgangposition_ArtNr.Text
                If BPArtikel.GotoKey = True Then
                    ' Pads the sort value to three digits: 7 gives "007", 42 gives "042", and 123
                    ' is unchanged. Values with four or more digits are not padded.
                    Select Case CStr(CInt(Val(BPArtikel.Fields(Sortfeld).Text))).Length
                        Case 2
                            sSortString = "0"
                        Case 1
                            sSortString = "00"
                        Case Else
                            sSortString = ""
                    End Select
                    ' The line number is appended so that articles with the same sort value still
                    ' get distinct keys, for example "007-3". Add throws if a key is repeated.
                    sSortString = sSortString & CStr(CInt(Val(BPArtikel.Fields(Sortfeld).Text))) & "-" & BPVorgangPosition.Fields("Zeilennr").Text
                    ' The value keeps the original line number and the ArtNr, separated by "|", so
                    ' that pass 2 can find the row again.
                    dSortVorgangPos.Add(sSortString, BPVorgangPosition.Fields("Zeilennr").Text & "|" & BPVorgangposition_ArtNr.Text)
                Else
                    ' Lines whose article is not found stay where they are; their numbers are
                    ' reserved.
                    lBelegteZeilennr.Add(CInt(Val(BPVorgangPosition.Fields("Zeilennr").Text)))
                End If
                BPVorgangPosition.Next()
            End While
        End If
        '2. aktuelle Zeilennummer auf 900 plus laufende Nummer setzen
        lngZähler = 1
        For Each sAktLine In dSortVorgangPos
            ' Numbers kept by lines that are not moved are skipped.
            While lBelegteZeilennr.Contains(lngZähler)
                lngZähler += 1
            End While
            BPVorgangPosition.Indices("ArtNr").Select()
            BPVorgangPosition.SetKey()
            ' The key on index ArtNr is filled with the ArtNr after "|", the document number and
            ' the original line number before "|".
            BPVorgangposition_ArtNr.AsString = Mid(sAktLine.Value, InStr(sAktLine.Value, "|") + 1)
            BPVorgangposition_Belegnr.AsString = Belegnr
            BPVorgangPosition.Fields("Zeilennr").AsInteger = CInt(Left(sAktLine.Value, InStr(sAktLine.Value, "|") - 1))
            If BPVorgangPosition.GotoKey = True Then
                BPVorgangPosition.Edit()
                ' Adding 900 moves each sorted line out of the range of the numbers still held by
                ' rows not yet renumbered. Zeilennr and PosNr get the same value.
                BPVorgangPosition.Fields("Zeilennr").Value = 900 + lngZähler
                BPVorgangPosition.Fields("PosNr").Value = 900 + lngZähler
                BPVorgangPosition.Post()
            End If
            lngZähler += 1
        Next
        '3. Positionsnummer korrigieren der aktuellen Zeilen plus -900
        BPVorgangPosition.Indices("Nr").Select()
        BPVorgangPosition.SetKey()
        BPVorgangPosition.KeyFieldCount = 1
        BPVorgangposition_Belegnr.AsString = Belegnr
        If BPVorgangPosition.GotoKey = True Then
            While BPVorgangposition_Belegnr.Text = Belegnr And BPVorgangPosition.Eof = False
                ' Every row of the document above 899 is moved down by 900, so 901 becomes 1. A
                ' row that already had such a number before the call is also shifted.
                If CInt(Val(BPVorgangPosition.Fields("Zeilennr").Value)) > 899 Then
                    BPVorgangPosition.Edit()
                    BPVorgangPosition.Fields("Zeilennr").Text = Val(BPVorgangPosition.Fields("Zeilennr").Text) - 900
                    BPVorgangPosition.Fields("Posnr").Text = Val(BPVorgangPosition.Fields("Posnr").Text) - 900
                    BPVorgangPosition.Post()
                End If
                BPVorgangPosition.Next()
            End While
        End If

    End Sub
    ''' <summary>setzt das Standardkz der Lieferanten des Artikels zurück</summary>
    Public Function BPArtikellieferantenRemoveStdkz(ByVal MasterArtNr As String) As Boolean
        ' Moves to the first record before the index switch, then searches on ArtNr alone because
        ' KeyFieldCount is 1.
        BPArtikelLieferanten.First()
        BPArtikelLieferanten.Indices("ARTNRADRNR").Select()
        BPArtikelLieferanten.SetKey()
        BPArtikelLieferanten.KeyFieldCount = 1
        BPArtikelLieferanten_ArtNr.AsString = MasterArtNr
        ' The GotoKey result is not checked. The loop below ends as soon as the ArtNr under the
        ' cursor differs from MasterArtNr.
        BPArtikelLieferanten.GotoKey()

        While Not BPArtikelLieferanten.Eof And BPArtikelLieferanten_ArtNr.Text = MasterArtNr
            ' A row whose edit fails keeps its StdKZ value and is skipped. The function returns
            ' True in every case.
            If BPArtikellieferanten_Edit() = "" Then
                BPArtikelLieferanten_StdKZ.Value = 0
                BPArtikelLieferanten.Post()
            End If
            BPArtikelLieferanten.Next()
        End While
        Return True
    End Function
    ''' <summary>
    ''' Fügt ein Kontenplandatensatz hinzu.
    ''' </summary>
    Public Function BPKontenplan_Append() As String
        '----------------------------------------------------------------------
        Try
            ' On failure the record is cancelled, the routine waits 5 seconds and tries Append
            ' once more. An empty return value means one of the two attempts worked.
            BPKontenplan.Append()
        Catch Fehler As Exception
            BPKontenplan.Cancel()
            Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Kontenplan zu hängen." & ControlChars.NewLine & Fehler.Message

            System.Threading.Thread.Sleep(5000)
            Try
                BPKontenplan.Append()
            Catch Fehler2 As Exception
                BPKontenplan.Cancel()
                Meldung &= ControlChars.NewLine
                Meldung &= "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz an die Tabelle Kontenplan zu hängen." & ControlChars.NewLine & Fehler2.Message
                ' Both error texts are put after the calling procedure, written to the error log
                ' and returned. The shared Meldung keeps the same text.
                Meldung = GetCallingProcedure() & ControlChars.NewLine & Meldung
                Protokoll.WriteErrorEntry("BPKontenplan_Append: " & Meldung)
                Return Meldung
            End Try
        End Try
        Return ""
    End Function
    Public Function BPBildnameKorrektur(Bildname As String, Optional ByVal PunktErlaubt As Boolean = False) As String
        '-----------------------------------
        Dim i As Integer
        Dim ErlaubteZeichen As String
        Dim Zeichen As String
        '-----------------------------------
        If Bildname.Length = 0 Then Return ""
        '1st: remove "/ \:*?" "<>| (),+&" \r, \n
        Bildname = Bildname.Replace("/", "")
        Bildname = Bildname.Replace("\", "")
        Bildname = Bildname.Replace(":", "")
        Bildname = Bildname.Replace("*", "")
        Bildname = Bildname.Replace("?", "")
        Bildname = Bildname.Replace("""", "")
        Bildname = Bildname.Replace("<", "")
        Bildname = Bildname.Replace(">", "")
        Bildname = Bildname.Replace("|", "")
        Bildname = Bildname.Replace("(", "")
        Bildname = Bildname.Replace(")", "")
        Bildname = Bildname.Replace(",", "")
        Bildname = Bildname.Replace("+", "")
        Bildname = Bildname.Replace("&", "")
        Bildname = Bildname.Replace(ControlChars.Cr, "") '\r
        Bildname = Bildname.Replace(ControlChars.Lf, "") '\n

        'Sonderzeichen:
        Bildname = Bildname.Replace("ü", "ue")
        Bildname = Bildname.Replace("ö", "oe")
        Bildname = Bildname.Replace("ä", "ae")
        Bildname = Bildname.Replace("Ü", "UE")
        Bildname = Bildname.Replace("Ö", "OE")
        Bildname = Bildname.Replace("Ä", "AE")
        Bildname = Bildname.Replace("ß", "ss")
        Bildname = Bildname.Replace("²", "2")
        Bildname = Bildname.Replace("³", "3")
        Bildname = Bildname.Replace("µ", "micro")

        Bildname = Bildname.Replace("'", "")

        ' Spaces become underscores; Replacestr is then called to reduce doubled underscores and
        ' hyphens.
        Bildname = Bildname.Replace(" ", "_")

        Bildname = Replacestr(Bildname, "__", "_")
        Bildname = Replacestr(Bildname, "--", "-")

        ' The only difference between the two sets is the dot. When PunktErlaubt is False, a file
        ' extension's dot is turned into "-".
        If PunktErlaubt Then
            ErlaubteZeichen = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz._-"
        Else
            ErlaubteZeichen = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz_-"
        End If

        ' Len is evaluated once when the loop starts. Replace swaps every occurrence of the
        ' character for a single "-", so the length does not change and the indices stay valid.
        ' For example, "Foto#1.jpg" becomes "Foto-1-jpg", or "Foto-1.jpg" when PunktErlaubt is
        ' True.
        For i = 1 To Len(Bildname)
            Zeichen = Mid(Bildname, i, 1)
            If InStr(ErlaubteZeichen, Zeichen) = 0 Then 'not allowed
                Bildname = Bildname.Replace(Zeichen, "-")
            End If
        Next
        Bildname = CleanFilename(Bildname, "_")
        ' Called again because the filter can create new "--" pairs, for example from two
        ' neighbouring disallowed characters.
        Bildname = Replacestr(Bildname, "--", "-")
        Return Bildname
    End Function

    Public Function BPSetSatzDatum_Now(Tab As BPTabellenname_Auswahl) As Boolean
        ' --------------------------------------------------------
        Dim erg As Boolean
        ' -------------------------------------------------------
        Dim dateLastAndDate As Date
        Dim TextAendAnwender As String
        Dim LastAendDatvonBP As Date
        Dim LastAendDatNeu As Date
        Dim Fehler As Exception
        ' -------------------------------------------------------
        erg = True
        ' ********************
        Select Case Tab
            ' Only ARTIKEL is handled. Any other table returns True without a change.
            Case BPTabellenname_Auswahl.ARTIKEL
                dateLastAndDate = CDate(BPArtikel.Fields("ErstDat").Value)
                ' The change date is set to one hour before the current time.
                LastAendDatvonBP = DateAdd(DateInterval.Hour, -1, Now())
                TextAendAnwender = BPArtikel.Fields("ErstBzr").Text
                ' Returns False only when the edit cannot be started. A failed Post is cancelled
                ' and the function still returns True.
                If BPArtikel_Edit() <> "" Then Return False
                BPArtikel.SetSatzDatum(dateLastAndDate, TextAendAnwender, LastAendDatvonBP, "COM")
                Try
                    BPArtikel.Post()
                Catch Fehler
                    BPArtikel.Cancel()
                End Try
        End Select
        '-----------------------------------------------
        Return erg
        '-------------------------

    End Function
    ''' <summary>
    ''' Writes the dataset's name and Bez, then each field as name, Info and type. Calculated fields
    ''' are marked "*", and CanAccess is shown as "+" or "/". Next come the indices and their
    ''' fields, then nested datasets with the indent grown by two spaces. Every entry uses level
    ''' 999.
    ''' </summary>
    Public Sub WriteDataSetInfo2Protocol(aSpaces As String, aDataSetInfo As BpNT.AutoDataSetInfo, aName As String)
        Try
            Meldung = aSpaces & aName & aDataSetInfo.Name & " - " & aDataSetInfo.Bez
            Protokoll.WriteEntry(Meldung, 999)
            Dim aAutoFldInfo As BpNT.AutoFieldInfo
            For Each aAutoFldInfo In aDataSetInfo.Fields
                Dim CanAccess As String
                If aAutoFldInfo.CanAccess Then CanAccess = " +" Else CanAccess = " /"
                If aAutoFldInfo.IsCalcField Then 'calcfield
                    Meldung = aSpaces & "  Field: *" & aAutoFldInfo.Name & " - " & aAutoFldInfo.Info & " (" & aAutoFldInfo.FieldType & ")" & CanAccess
                Else
                    Meldung = aSpaces & "  Field: " & aAutoFldInfo.Name & " - " & aAutoFldInfo.Info & " (" & aAutoFldInfo.FieldType & ")" & CanAccess
                End If
                Protokoll.WriteEntry(Meldung, 999)
            Next

            Dim aIndex As BpNT.AutoIndexInfo
            Dim aIndexField As BpNT.AutoFieldInfo
            For Each aIndex In aDataSetInfo.Indices
                Meldung = aSpaces & "  Index: " & aIndex.Name & " - " & aIndex.Info
                Protokoll.WriteEntry(Meldung, 999)
                For Each aIndexField In aIndex.IndexFields
                    Meldung = aSpaces & "    IndexField:" & aIndexField.Name & " - " & aIndexField.Info
                    Protokoll.WriteEntry(Meldung, 999)
                Next
            Next
            Dim aNestedDataset As BpNT.AutoDataSetInfo
            For Each aNestedDataset In aDataSetInfo.NestedDataSets
                ' Each nested call has its own Try, so an error inside a nested dataset is logged
                ' there and the parent goes on with its next nested dataset.
                WriteDataSetInfo2Protocol("  " & aSpaces, aNestedDataset, "NestedDataSet: ")
            Next
        Catch Fehler As Exception
            ' An error ends the output for this dataset at the point where it occurred.
            Meldung = "ein Fehler ist aufgetreten beim Versuch die Datenfelder in das Protokoll zu schreiben: " & Fehler.Message
            Protokoll.WriteErrorEntry("WriteDataSetInfo2Protocol: " & Meldung)
        End Try
    End Sub
    Public Sub WriteDatasetsinfo2Protokoll()
        '-------------------------------------------
        Dim aDataSetInfo As BpNT.AutoDataSetInfo
        '-------------------------------------------
        Try
            ' Walks every dataset of BPapp and writes an empty entry after each one as a
            ' separator. An error while enumerating ends the walk without any log entry.
            For Each aDataSetInfo In BPapp.DataSetInfos


                WriteDataSetInfo2Protocol("", aDataSetInfo, "DataSet: ")
                Meldung = ""
                Protokoll.WriteEntry(Meldung, 999)
            Next


        Catch Ex As Exception
        End Try

    End Sub

End Module
