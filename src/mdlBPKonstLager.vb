Imports BpNT
''' <summary>
''' Tabelle Lager: je Lager und Artikel ein Datensatz (Index LagNr = LagNr, ArtNr). Die
''' Stammlagerliste sind die Lager des Mandanten (Mandant_LagS).
''' </summary>
Module mdlBPKonstLager
    ''' <summary>
    ''' BPLager is the per-warehouse article table. BPLagerbestand is opened separately by
    ''' BPLagerbestand_Initialisieren.
    ''' </summary>
    Public BPLager As AutoDataSet
    Public BPLagerbestand As AutoDataSet
    Public BPLager_Stammlagerliste As New List(Of String)

    Public BPLager_ArtNR As AutoField = Nothing
    Public BPLager_LagNR As AutoField = Nothing

    Public Sub BPKonstLager_init()
        ' A missing field is skipped and its variable keeps its previous value.
        On Error Resume Next
        BPLager_ArtNR = BPLager.Fields.Item("ArtNr")
        BPLager_LagNR = BPLager.Fields.Item("LagNr")
    End Sub

    Public Function BPLager_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        If Not BPTabelleOeffnen("Lager", BPLager) Then Return False
        ' The LagNr index is reselected on every call, including when the table was already open.
        BPLager.Indices.Item("LagNr").Select()
        BPKonstLager_init()
        Return True
    End Function

    Public Function BPLagerbestand_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        Return BPTabelleOeffnen("Lagerbestand", BPLagerbestand)
    End Function

    ''' <summary>
    ''' Die Lagernummern aus Mandant_LagS, getrimmt und ohne Doppelte.
    ''' </summary>
    Public Function BPGetLager_Stammlagerliste() As List(Of String)
        ' A new list is built on every call.
        Dim Liste As New List(Of String)
        Dim LagNr As String
        Try
            ' BPMandant_Lags is a shared cursor, so it is rewound first. If it has not been
            ' opened, the exception is caught below and the result is an empty list.
            BPMandant_Lags.First()
            Do Until BPMandant_Lags.Eof
                ' Trimming makes " 01 " and "01" the same number. Empty entries are dropped, and
                ' repeated numbers are kept once, in table order.
                LagNr = StringNOTDBNull(BPMandant_Lags.Fields.Item("LagNr").Text, "").Trim
                If LagNr <> "" AndAlso Not Liste.Contains(LagNr) Then Liste.Add(LagNr)
                BPMandant_Lags.Next()
            Loop
        Catch ex As Exception
            ' After an error, the numbers collected so far are still returned.
            Protokoll.WriteErrorEntry("BPGetLager_Stammlagerliste: " & ex.Message)
        End Try
        ' The result is logged comma-joined, for example "Stammlager: 01,02".
        Protokoll.WriteEntry("Stammlager: " & String.Join(",", Liste), 999)
        Return Liste
    End Function
End Module
