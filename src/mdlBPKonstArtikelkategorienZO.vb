Imports BpNT
''' <summary>
''' Tabelle ArtikelKategorienZO: Zuordnung der Artikel zu mehreren Kategorien. Nur nötig, wenn
''' keine feste Zuordnung (BPArtikelKategorie_Fixe_Zuordnung) besteht.
''' </summary>
Module mdlBPKonstArtikelkategorienZO
    Public BPArtikelKategorienZO As AutoDataSet

    Public Function BPArtikelKategorienZO_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        Return BPTabelleOeffnen("ArtikelKategorienZO", BPArtikelKategorienZO)
    End Function
End Module
