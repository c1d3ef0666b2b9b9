Imports BpNT
''' <summary>
''' Tabelle VorgangArchiv: abgeschlossene Belege (Indizes AucWebId, WShopID = WShopID, Art, Id,
''' LtzAend).
''' </summary>
Module mdlBPKonstVorgangArchiv
    ''' <summary>
    ''' Cursor on the archived documents. BPVorgangpos_Anlegen uses it, with its AucWebId index, to
    ''' find archived shop orders.
    ''' </summary>
    Public BPVorgangarchiv As AutoDataSet

    Public BPVorgangarchiv_Belegnr As AutoField = Nothing
    Public BPVorgangarchiv_Art As AutoField = Nothing

    Public Sub BPKonstVorgangArchiv_init()
        ' A missing field is skipped and its variable keeps its previous value.
        On Error Resume Next
        BPVorgangarchiv_Belegnr = BPVorgangarchiv.Fields.Item("BelegNr")
        BPVorgangarchiv_Art = BPVorgangarchiv.Fields.Item("Art")
    End Sub

    ''' <summary>
    ''' The fields are only cached after the table has opened, so a failed open leaves them as they
    ''' were.
    ''' </summary>
    Public Function BPVorgangArchiv_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        If Not BPTabelleOeffnen("VorgangArchiv", BPVorgangarchiv) Then Return False
        BPKonstVorgangArchiv_init()
        Return True
    End Function
End Module
