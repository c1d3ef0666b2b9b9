Imports BpNT
''' <summary>
''' Tabelle Benutzer (Index Nr = Name); liefert die Berechtigung des angemeldeten Benutzers.
''' </summary>
Module mdlBPKonstBenutzer
    Public BPBenutzer As AutoDataSet

    Public Function BPBenutzer_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        Return BPTabelleOeffnen("Benutzer", BPBenutzer)
    End Function
End Module
