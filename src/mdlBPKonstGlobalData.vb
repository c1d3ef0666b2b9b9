Imports BpNT
''' <summary>
''' Tabelle GlobalData und ihre Ländertabelle GlobalData_Lae (LandISOKennz, Landnr).
''' </summary>
Module mdlBPKonstGlobalData
    Public BPGlobalData As AutoDataSet
    Public BPGlobalData_Lae As AutoDataSet

    Public Function BPGlobalData_Initialisieren() As Boolean
        Return BPTabelleOeffnen("GlobalData", BPGlobalData)
    End Function

    Public Function BPGlobalData_Lae_Initialisieren() As Boolean
        Return BPTabelleOeffnen("GlobalData_Lae", BPGlobalData_Lae)
    End Function
End Module
