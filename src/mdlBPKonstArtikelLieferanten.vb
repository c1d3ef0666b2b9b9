Imports BpNT
''' <summary>
''' Tabelle ArtikelLieferanten (Index ArtNrAdrNr). StdKz kennzeichnet den Standardlieferanten.
''' </summary>
Module mdlBPKonstArtikelLieferanten
    ''' <summary>
    ''' Cursor on ArtikelLieferanten. After initialisation its index is ArtNrAdrNr, so the records
    ''' of one article are adjacent.
    ''' </summary>
    Public BPArtikelLieferanten As AutoDataSet

    Public BPArtikelLieferanten_ArtNr As AutoField = Nothing
    Public BPArtikelLieferanten_StdKZ As AutoField = Nothing

    Public Sub BPKonstArtikelLieferanten_init()
        ' A missing field is skipped without an error and its variable keeps its previous value.
        On Error Resume Next
        BPArtikelLieferanten_ArtNr = BPArtikelLieferanten.Fields.Item("ArtNr")
        BPArtikelLieferanten_StdKZ = BPArtikelLieferanten.Fields.Item("StdKz")
    End Sub

    Public Function BPArtikelLieferanten_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        If Not BPTabelleOeffnen("ArtikelLieferanten", BPArtikelLieferanten) Then Return False
        ' The index is selected before the fields are cached, and every call reselects it, even
        ' when the table was already open.
        BPArtikelLieferanten.Indices.Item("ArtNrAdrNr").Select()
        BPKonstArtikelLieferanten_init()
        Return True
    End Function

    Public Function BPArtikellieferanten_Edit() As String
        ' Retries the edit through BPDatensatzEditieren. It returns "" on success or the last
        ' error message.
        Return BPDatensatzEditieren(BPArtikelLieferanten, "ArtikelLieferanten")
    End Function
End Module
