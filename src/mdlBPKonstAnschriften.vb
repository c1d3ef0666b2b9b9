Imports BpNT
''' <summary>
''' Tabelle Anschriften (Schlüssel AdrNr, AnsNr). Der Zweitzeiger BPAnschriften2 liegt in
''' mdlBPKonstAnschriften2.
''' </summary>
Module mdlBPKonstAnschriften
    Public BPAnschriften As AutoDataSet

    Public BPAnschriften_AdrNr As AutoField = Nothing
    Public BPAnschriften_AnsNr As AutoField = Nothing

    ''' <summary>
    ''' On Error Resume Next lets a missing field leave its reference at Nothing instead of stopping
    ''' initialization.
    ''' </summary>
    Public Sub BPKonstAnschriften_init()
        On Error Resume Next
        BPAnschriften_AdrNr = BPAnschriften.Fields.Item("AdrNr")
        BPAnschriften_AnsNr = BPAnschriften.Fields.Item("AnsNr")
    End Sub

    ''' <summary>
    ''' MitInit only reaches BPAnschriften2_Initialisieren; the field references are bound after the
    ''' table is opened and its AdrNrAnsNr index selected.
    ''' </summary>
    Public Function BPAnschriften_Initialisieren(Optional MitInit As Boolean = True, Optional MitZweitzeiger As Boolean = True) As Boolean
        If Not BPTabelleOeffnen("Anschriften", BPAnschriften) Then Return False
        BPAnschriften.Indices.Item("AdrNrAnsNr").Select()
        BPKonstAnschriften_init()
        ' With the second pointer, its result becomes the result, so its failure returns False
        ' although BPAnschriften is already open.
        If MitZweitzeiger Then Return BPAnschriften2_Initialisieren(MitInit)
        Return True
    End Function

    Public Function BPAnschriften_Edit() As String
        Return BPDatensatzEditieren(BPAnschriften, "Anschriften")
    End Function

    Public Function BPAnschriften_Append() As String
        Return BPDatensatzAnhaengen(BPAnschriften, "Anschriften")
    End Function
End Module
