Imports BpNT
''' <summary>
''' Tabelle ArtikelStueckliste: je Zeile ein Bestandteil ArtNr des Stücklistenartikels SlArtNr.
''' </summary>
Module mdlBPKonstArtikelStueckliste
    Public BPArtikelStueckliste As AutoDataSet

    Public Function BPArtikelStueckliste_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        Return BPTabelleOeffnen("ArtikelStueckliste", BPArtikelStueckliste)
    End Function
End Module
