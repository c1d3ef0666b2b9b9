Imports BpNT
''' <summary>
''' Tabellen Versand (noch nicht abgeschlossene Sendungen) und VersandArchiv (Index Belegnr; je
''' Paket ein Datensatz mit PktNr).
''' </summary>
Module mdlBPKonstVersandArchiv
    Public BPVersandArchiv As AutoDataSet
    Public BPVersand As AutoDataSet

    Public BPVersandarchiv_BelegNr As AutoField = Nothing

    Public Sub BPKonstVersandArchiv_init()
        On Error Resume Next
        BPVersandarchiv_BelegNr = BPVersandArchiv.Fields.Item("BelegNr")
    End Sub

    Public Function BPVersandArchiv_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        If Not BPTabelleOeffnen("VersandArchiv", BPVersandArchiv) Then Return False
        BPKonstVersandArchiv_init()
        Return BPTabelleOeffnen("Versand", BPVersand)
    End Function
End Module
