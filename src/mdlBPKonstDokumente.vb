Imports BpNT
''' <summary>
''' Tabelle Dokumente.
''' </summary>
Module mdlBPKonstDokumente
    Public BPDokumente As AutoDataSet

    Public Function BPDokumente_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        ' Opens Dokumente once per login. Later calls return True at once.
        Return BPTabelleOeffnen("Dokumente", BPDokumente)
    End Function
End Module
