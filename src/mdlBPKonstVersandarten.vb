Imports BpNT
''' <summary>
''' Tabelle Versandarten.
''' </summary>
Module mdlBPKonstVersandarten
    Public BPVersandarten As AutoDataSet

    ''' <summary>
    ''' Opens Versandarten once per login. Later calls return True.
    ''' </summary>
    Public Function BPVersandarten_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        Return BPTabelleOeffnen("Versandarten", BPVersandarten)
    End Function
End Module
