Imports BpNT
''' <summary>
''' Tabelle ArtikelZusaetze.
''' </summary>
Module mdlBPKonstArtikelZusaetze
    Public BPArtikelZusaetze As AutoDataSet

    Public Function BPArtikelzusaetze_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        ' Opens the table only once per login. Later calls return True without doing anything.
        Return BPTabelleOeffnen("ArtikelZusaetze", BPArtikelZusaetze)
    End Function
End Module
