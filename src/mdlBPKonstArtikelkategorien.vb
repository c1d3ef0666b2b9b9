Imports BpNT
''' <summary>
''' Tabelle ArtikelKategorien. BPArtikelkategorienFTP ist ein zweiter Zeiger für die
''' Bilder-Warteschlange.
''' </summary>
Module mdlBPKonstArtikelkategorien
    Public BPArtikelkategorien As AutoDataSet
    Public BPArtikelkategorienFTP As AutoDataSet

    ''' <summary>
    ''' MitZweitzeiger controls whether the second cursor for the image queue is opened as well.
    ''' </summary>
    Public Function BPArtikelKategorien_Initialisieren(Optional MitInit As Boolean = True, Optional MitZweitzeiger As Boolean = True) As Boolean
        If Not BPTabelleOeffnen("ArtikelKategorien", BPArtikelkategorien) Then Return False
        If MitZweitzeiger Then
            ' The separate key "ARTIKELKATEGORIENFTP" gives the same table its own dataset. If
            ' this fails, the result is False while the main cursor stays open.
            If Not BPTabelleOeffnen("ArtikelKategorien", BPArtikelkategorienFTP, "ARTIKELKATEGORIENFTP") Then Return False
        End If
        Return True
    End Function
End Module
