' Wraps write and lookup operations on the BPArtikel data set. They add bounded retries around
' Append, Edit and Post, and transaction handling around an edit. They also check and clean
' article numbers and search terms against the field's allowed characters, and look up an article
' ID by number. A transactional change runs BPArtikel_Edit_Transaction, then the caller sets
' fields, then BPArtikel_POST_Transaction. The two calls share the BPArtikel_TransactionStarted
' flag. BPArtikel_GetFields reads several fields of the current record in one call into the shared
' BPArtikelHash. Every failure path reports through the global Meldung and Protokoll, and the
' functions return an empty string on success.
Imports BpNT

Partial Module mdlbpkonstArtikel

    ''' <summary>
    ''' Set by BPArtikel_Edit_Transaction and read by BPArtikel_POST_Transaction to decide whether
    ''' to commit or roll back; it is cleared only on the rollback paths.
    ''' </summary>
    Public BPArtikel_TransactionStarted As Boolean

    ''' <summary>
    ''' BPArtikel_GetFields uses this table without creating it, so it must be assigned before that
    ''' call.
    ''' </summary>
    Public BPArtikelHash As Hashtable

    ''' <summary>
    ''' Returns "" on success, otherwise the combined message of both attempts, prefixed with the
    ''' calling procedure.
    ''' </summary>
    Public Function BPArtikel_Append() As String

        Try

            BPArtikel.Append()

        Catch ex As Exception

            BPArtikel.Cancel()
            Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Artikel zu hängen." & vbNewLine & ex.Message
            ' One retry after 5 seconds; if it succeeds, "" is returned but Meldung still holds
            ' the first error text.
            System.Threading.Thread.Sleep(5000)

            Try
                BPArtikel.Append()

            Catch ex2 As Exception
                BPArtikel.Cancel()
                Meldung = Meldung & vbNewLine
                Meldung = Meldung & "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz an die Tabelle Artikel zu hängen." & vbNewLine & ex2.Message
                Meldung = mdlAllgemein.GetCallingProcedure & vbNewLine & Meldung
                Protokoll.WriteErrorEntry("BPArtikel_Append: " & Meldung)
                Return Meldung
            End Try
        End Try

        Return ""

    End Function

    ''' <summary>
    ''' Same retry scheme as BPArtikel2_Edit: up to 1001 attempts, 5 seconds apart, returning ""
    ''' once Edit succeeds.
    ''' </summary>
    Public Function BPArtikel_Edit() As String

        Dim i As Integer = 0
        BPArtikel_Edit = ""

        For i = 0 To 1000
            Try
                BPArtikel.Edit()
                BPArtikel_Edit = ""
                Exit For

            Catch ex As Exception
                BPArtikel.Cancel()
                Meldung = "(" & i.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Artikel zu editieren." & vbNewLine & ex.Message
                Protokoll.WriteErrorEntry("BPArtikel_Edit: " & Meldung)
                If i = 1000 Then
                    BPArtikel_Edit = Meldung
                    Exit For
                End If
                System.Threading.Thread.Sleep(5000)
            End Try
        Next

    End Function

    Public Function BPArtikel_Edit_Transaction() As String

        Dim i As Integer = 0
        BPArtikel_TransactionStarted = False
        ' Up to 10 attempts to start a transaction, with no pause between them.
        Do While (i < 10) And (BPArtikel_TransactionStarted = False)
            BPArtikel_TransactionStarted = BPArtikel.TryStartTransaction()
            i = i + 1
        Loop

        If BPArtikel_TransactionStarted = False Then
            Meldung = "Eine Transaktion konnte nicht für BPARTIKEL gestartet werden."
            Protokoll.WriteErrorEntry("BPArtikel_Edit_Transaction: " & Meldung)
            Return Meldung
        End If

        ' On success the transaction stays open with the record in edit mode; only
        ' BPArtikel_POST_Transaction posts and commits it.
        Meldung = BPArtikel_Edit()
        If Meldung <> "" Then
            BPArtikel.Rollback()
            BPArtikel_TransactionStarted = False
            Return Meldung
        End If

        Return ""

    End Function


    Public Function BPArtikel_POST_Transaction() As String

        Try
            BPArtikel.Post()

        Catch ex As Exception

            Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Artikel zu editieren." & vbNewLine & ex.Message
            ' The second Post runs after a 5-second pause; only its failure cancels the edit and
            ' rolls back.
            System.Threading.Thread.Sleep(5000)

            Try
                BPArtikel.Post()

            Catch ex2 As Exception
                BPArtikel.Cancel()
                Meldung = Meldung & vbNewLine
                Meldung = Meldung & "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz der Tabelle Artikel zu editieren." & vbNewLine & ex2.Message
                Meldung = mdlAllgemein.GetCallingProcedure & vbNewLine & Meldung
                Protokoll.WriteErrorEntry("BPArtikel_POST_Transaction: " & Meldung)
                If BPArtikel_TransactionStarted = True Then
                    BPArtikel.Rollback()
                    BPArtikel_TransactionStarted = False
                End If
                Return Meldung
            End Try
        End Try

        ' Commit happens only when BPArtikel_Edit_Transaction opened a transaction; otherwise a
        ' successful Post alone ends the call.
        If BPArtikel_TransactionStarted = True Then
            Try
                BPArtikel.Commit()
            Catch ex As Exception
                BPArtikel.Rollback()
                Meldung = "BPARTIKEL: Es gab einen Fehler beim Versuch die Transaktion zu übermitteln:" & ex.Message
                Protokoll.WriteErrorEntry("BPArtikel_POST_Transaction: " & Meldung)
                Return Meldung
            End Try
        End If

        Return ""

    End Function


    ''' <summary>
    ''' Shows a message box and returns False at the first rule broken, in this order: blank after
    ''' Trim, longer than 25 characters, or a character outside the allowed set. The length check
    ''' uses the untrimmed string.
    ''' </summary>
    Public Function BPArtNrSonderzeichencheck(ByVal BPArtNr As String) As Boolean

        Dim ch As String
        Dim i As Integer

        ' The allowed characters are read from the ArtNr field info once and cached while the
        ' cache is non-empty.
        If BPValidChars_Artikel_ArtNR = "" Then
            BPValidChars_Artikel_ArtNR = BPARTIKEL_ARTNR.FieldInfo.ValidChars
        End If

        If Trim(BPArtNr) = "" Then
            Meldung = "Die Artikelnummer für büro+ ist leer."
            MessageBox.Show(Meldung)
            Return False
        End If

        If BPArtNr.Length > 25 Then
            Meldung = "Die Artikelnummer: " & BPArtNr & " ist zu lang (max. 25 Zeichen)"
            MessageBox.Show(Meldung)
            Return False
        End If

        'now check all characters in BPArtNr if they are allowed
        For i = 1 To Len(BPArtNr)
            ch = Mid(BPArtNr, i, 1)
            ' For example, with allowed characters "ABC123", "AB-1" fails at position 3 on "-".
            If InStr(BPValidChars_Artikel_ArtNR, ch) = 0 Then
                Meldung = "In der Artikelnummer ist das Sonderzeichen: " & Mid(BPArtNr, i, 1) & " enthalten. Das darf nicht sein."
                MessageBox.Show(Meldung)
                Return False
            End If
        Next

        Return True

    End Function


    ''' <summary>
    ''' Unlike BPArtNrSonderzeichencheck, this never rejects: it upper-cases the number, removes
    ''' disallowed characters and cuts it to 25 characters.
    ''' </summary>
    Public Function BPArtikelnummerAnpassen(ByVal ArtNr As String) As String

        ArtNr = UCase(ArtNr)

        Dim i As Integer = 0
        Dim ch As String

        If BPValidChars_Artikel_ArtNR = "" Then
            BPValidChars_Artikel_ArtNR = BPARTIKEL_ARTNR.FieldInfo.ValidChars
        End If

        'now check all characters in ArtNr if they are allowed
        For i = 1 To Len(ArtNr)
            ch = Mid(ArtNr, i, 1)
            ' A disallowed character is turned into a space rather than deleted, so the length
            ' fixed when the loop started and the positions still to check stay valid. Replace
            ' changes every occurrence of that character at once.
            If InStr(BPValidChars_Artikel_ArtNR, ch) = 0 Then
                'Not allowed character
                ArtNr = ArtNr.Replace(ch, " ")
            End If
        Next

        ' This single Replacestr call on spaces handles original spaces and replaced characters
        ' together.
        ArtNr = Replacestr(ArtNr, " ", "")

        ' For example, a 30-character result is logged with both forms and cut to its first 25
        ' characters.
        If ArtNr.Length > 25 Then
            Meldung = "Die Artikelnummer ist zu lang: " & vbNewLine
            Meldung = Meldung & "(" & ArtNr.Length & " Zeichen): " & ArtNr & vbNewLine
            Meldung = Meldung & "wird zu: " & vbNewLine
            Meldung = Meldung & "(25 Zeichen): " & Left(ArtNr, 25) & vbNewLine
            Protokoll.WriteErrorEntry(Meldung)
            ArtNr = Left(ArtNr, 25)
        End If

        BPArtikelnummerAnpassen = ArtNr

    End Function

    ''' <summary>
    ''' Same cleaning as BPArtikelnummerAnpassen, but with the SUCHBEG field's allowed characters
    ''' and no length limit.
    ''' </summary>
    Public Function BPArtikelSuchbegAnpassen(ByVal Suchbeg As String) As String

        Dim i As Integer = 0
        Dim ch As String

        Suchbeg = UCase(Suchbeg)

        If BPValidChars_Artikel_Suchbeg = "" Then
            BPValidChars_Artikel_Suchbeg = BPArtikel.Fields("SUCHBEG").FieldInfo.ValidChars
        End If

        'now check all characters in Suchbeg if they are allowed
        For i = 1 To Len(Suchbeg)
            ch = Mid(Suchbeg, i, 1)
            If InStr(BPValidChars_Artikel_Suchbeg, ch) = 0 Then
                Suchbeg = Suchbeg.Replace(ch, " ")
            End If
        Next

        Suchbeg = Replacestr(Suchbeg, " ", "")

        BPArtikelSuchbegAnpassen = Suchbeg

    End Function


    ''' <summary>
    ''' Returns 0 when the data set cannot be created, when no record has that ArtNr, or when the ID
    ''' is null. Callers cannot tell these cases apart.
    ''' </summary>
    Public Function BPGetArtikelID(ByVal ArtNr As String) As Long

        If (BPTabelleInitialisiert.Contains("ARTIKELHAUPT")) Then
            'Ok, schon initialisiert
        Else
            'Eintrag hinzufügen, wenn Tabelle nicht schon mal initialisiert wurde
            Try
                BPArtikelHaupt = BPapp.DataSetInfos.Item("Artikel").CreateDataSet()
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Artikel (für Hauptartikelnummer) zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPGetArtikelID: " & Meldung, LogLevel.Error)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return 0
            End Try
            BPTabelleInitialisiert.Add("ARTIKELHAUPT")
        End If
        ' Index selection, cursor reset and key setup are repeated on every call, so an earlier
        ' lookup leaves no state behind that matters.
        BPArtikelHaupt.Indices.Item("Nr").Select()
        BPArtikelHaupt.First()
        BPArtikelHaupt.SetKey()
        BPArtikelHaupt.Fields.Item("ArtNr").AsString = ArtNr
        If BPArtikelHaupt.GotoKey Then
            BPGetArtikelID = LongNotDBnull(BPArtikelHaupt.Fields.Item("ID").Value, 0)
        Else
            BPGetArtikelID = 0
        End If

    End Function


    ''' <summary>
    ''' Each list entry is a one-letter type prefix followed by a field name. The full entry, prefix
    ''' included, becomes the hash key. Values come from the current BPArtikel record. The shared
    ''' table itself is returned, so its contents change on later calls.
    ''' </summary>
    Public Function BPArtikel_GetFields(ByVal BPArtikelFeldliste As List(Of String), Optional ByVal Hashleeren As Boolean = True) As Hashtable

        Dim s As String = ""
        Dim FeldHandle As Integer
        Dim ValueArray() As Object
        Dim Feld As String
        Dim Zaehler As Integer = 0

        ' With Hashleeren False, results are merged in and overwrite entries with the same key.
        If Hashleeren = True Then
            BPArtikelHash.Clear()
        End If

        'Zunächst vorbereiten, was eingelesen werden soll:
        'Steuerzeichen vorneweg, per Doppelpunkt getrennt, was eingelesen und zurückgegeben werden soll

        If BPArtikelFeldliste.Count <> 0 Then
            For Each Feld In BPArtikelFeldliste
                ' Prefix mapping: t DisplayText, r DataString, f Float, i Integer, b Boolean,
                ' anything else String. For example, {"fVK1","tArtNr"} gives
                ' "VK1:Float,ArtNr:DisplayText".
                If Feld.Length >= 2 Then
                    Select Case Left(Feld.ToLower, 1)
                        Case "t"
                            s = s & Mid(Feld, 2) & ":DisplayText"
                        Case "r"
                            s = s & Mid(Feld, 2) & ":DataString"
                        Case "f"
                            s = s & Mid(Feld, 2) & ":Float"
                        Case "i"
                            s = s & Mid(Feld, 2) & ":Integer"
                        Case "b"
                            s = s & Mid(Feld, 2) & ":Boolean"
                        Case Else
                            s = s & Mid(Feld, 2) & ":String"
                    End Select
                    Zaehler = Zaehler + 1
                    If Zaehler < BPArtikelFeldliste.Count Then
                        s = s & ","
                    End If
                End If
            Next

            FeldHandle = BPArtikel.AcquireFieldList(s)
            ' With one field the read yields a single value, converted by prefix: b to Boolean, f
            ' to Double, everything else, including i, to String.
            If BPArtikelFeldliste.Count = 1 Then
                For Each Feld In BPArtikelFeldliste
                    If BPArtikelHash.Contains(Feld) = True Then
                        Select Case Left(Feld.ToLower, 1)
                            Case "b"
                                BPArtikelHash(Feld) = CBool(BPArtikel.ReadFieldListValues(FeldHandle))
                            Case "f"
                                BPArtikelHash(Feld) = CDbl(BPArtikel.ReadFieldListValues(FeldHandle))
                            Case Else
                                BPArtikelHash(Feld) = CStr(BPArtikel.ReadFieldListValues(FeldHandle))
                        End Select
                    Else
                        Select Case Left(Feld.ToLower, 1)
                            Case "b"
                                BPArtikelHash.Add(Feld, CBool(BPArtikel.ReadFieldListValues(FeldHandle)))
                            Case "f"
                                BPArtikelHash.Add(Feld, CDbl(BPArtikel.ReadFieldListValues(FeldHandle)))
                            Case Else
                                BPArtikelHash.Add(Feld, CStr(BPArtikel.ReadFieldListValues(FeldHandle)))
                        End Select
                    End If

                Next
            Else
                ' With several fields the values come back as an array in list order and are
                ' stored by position without conversion.
                ValueArray = CType(BPArtikel.ReadFieldListValues(FeldHandle), Object())
                Zaehler = 0
                For Each Feld In BPArtikelFeldliste
                    If BPArtikelHash.Contains(Feld) = True Then
                        BPArtikelHash(Feld) = ValueArray(Zaehler)
                    Else
                        BPArtikelHash.Add(Feld, ValueArray(Zaehler))
                    End If

                    Zaehler = Zaehler + 1
                Next
            End If

            ' Errors while releasing the handle are ignored so the values already read are still
            ' returned.
            Try
                BPArtikel.ReleaseFieldList(FeldHandle)
            Catch ex As Exception
            End Try

        End If

        Return BPArtikelHash

    End Function

End Module
