Imports BpNT
''' <summary>
''' Zweiter Zeiger auf die Tabelle Ansprechpartner (Dublettenprüfung, freie Nummern), damit
''' BPAnsprechpartner nicht verschoben wird.
''' </summary>
Module mdlBPKonstAnsprechpartner2
    ''' <summary>
    ''' Separate cursor on the same table, used for lookups that must not move BPAnsprechpartner.
    ''' </summary>
    Public BPAnsprechpartner2 As AutoDataSet

    Public Function BPAnsprechpartner2_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        ' The key "ANSPRECHPARTNER2" differs from the main table's key, so BPTabelleOeffnen does
        ' not treat the table as already open and creates a second dataset.
        Return BPTabelleOeffnen("Ansprechpartner", BPAnsprechpartner2, "ANSPRECHPARTNER2")
    End Function

    ''' <summary>
    ''' Nächste freie Ansprechpartnernummer der Anschrift: höchste AspNr + 1, beim ersten 1.
    ''' </summary>
    Public Function BPGetNewAspNr(ByVal AdrNr As String, ByVal AnsNr As Integer) As Integer
        Dim MaxAspNr As Integer = 0
        ' An active range would limit where GotoKey can land, so it is cancelled before searching.
        If BPAnsprechpartner2.IsRanged Then BPAnsprechpartner2.CancelRange()
        BPAnsprechpartner2.Indices.Item("AdrNrAnsNrAspNr").Select()
        BPAnsprechpartner2.SetKey()
        BPAnsprechpartner2.Fields.Item("AdrNr").AsString = AdrNr
        BPAnsprechpartner2.Fields.Item("AnsNr").AsInteger = AnsNr
        ' Only AdrNr and AnsNr form the search key, so GotoKey lands on the first contact of that
        ' address line, whatever its AspNr.
        BPAnsprechpartner2.KeyFieldCount = 2
        If BPAnsprechpartner2.GotoKey() Then
            ' The loop stops at the end of the table or at the first record that belongs to
            ' another address or address line. It relies on the index keeping these records
            ' together.
            Do While Not BPAnsprechpartner2.Eof AndAlso BPAnsprechpartner2.Fields.Item("AdrNr").Text = AdrNr _
                AndAlso IntegerNotDBNull(BPAnsprechpartner2.Fields.Item("AnsNr").Value, 0) = AnsNr
                MaxAspNr = Math.Max(MaxAspNr, IntegerNotDBNull(BPAnsprechpartner2.Fields.Item("AspNr").Value, 0))
                BPAnsprechpartner2.Next()
            Loop
        End If
        ' Gaps are not reused: existing AspNr 1, 2 and 4 give 5, and an address line with no
        ' contacts gives 1.
        Return MaxAspNr + 1
    End Function
End Module
