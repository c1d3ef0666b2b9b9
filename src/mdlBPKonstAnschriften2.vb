Imports BpNT
''' <summary>
''' Zweiter Zeiger auf die Tabelle Anschriften, damit die Suche nach einer freien Nummer
''' BPAnschriften nicht verschiebt.
''' </summary>
Module mdlBPKonstAnschriften2
    Public BPAnschriften2 As AutoDataSet

    Public Function BPAnschriften2_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        Return BPTabelleOeffnen("Anschriften", BPAnschriften2, "ANSCHRIFTEN2")
    End Function

    ''' <summary>
    ''' Nächste freie Anschriftnummer der Adresse: höchste AnsNr + 1, bei der ersten Anschrift 1.
    ''' </summary>
    Public Function BPGetNewAnsNr(ByVal AdrNr As String) As Integer
        Dim MaxAnsNr As Integer = 0
        If BPAnschriften2.IsRanged Then BPAnschriften2.CancelRange()
        BPAnschriften2.Indices.Item("AdrNrAnsNr").Select()
        BPAnschriften2.SetKey()
        BPAnschriften2.Fields.Item("AdrNr").AsString = AdrNr
        BPAnschriften2.KeyFieldCount = 1
        If BPAnschriften2.GotoKey() Then
            Do While Not BPAnschriften2.Eof AndAlso BPAnschriften2.Fields.Item("AdrNr").Text = AdrNr
                MaxAnsNr = Math.Max(MaxAnsNr, IntegerNotDBNull(BPAnschriften2.Fields.Item("AnsNr").Value, 0))
                BPAnschriften2.Next()
            Loop
        End If
        Return MaxAnsNr + 1
    End Function
End Module
