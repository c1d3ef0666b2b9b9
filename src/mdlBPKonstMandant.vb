Imports BpNT
''' <summary>
''' Tabelle Mandant und ihre Untertabellen (Mandant_AdrVtl, _ArtAP, _ArtAP_ArtAPs, _Einh, _FrW,
''' _LagS, _USt, _ZaB, _AdrP); die Untertabellen folgen dem Mandantendatensatz.
''' </summary>
Module mdlBPKonstMandant
    ''' <summary>
    ''' Cursor on the Mandant table. The cursors below hold its sub-tables, and each one is opened
    ''' by its own Initialisieren function.
    ''' </summary>
    Public BPMandant As AutoDataSet
    Public BPMandant_ArtAP As AutoDataSet
    Public BPMandant_ArtAP_ArtAPs As AutoDataSet
    Public BPMandant_Einh As AutoDataSet
    Public BPMandant_FRW As AutoDataSet
    Public BPMandant_Lags As AutoDataSet
    Public BPMandant_Ust As AutoDataSet
    Public BPMandant_ZaB As AutoDataSet

    ''' <summary>
    ''' Einheit -> Mengenfaktor (Teiler auf die Grundeinheit); Nothing bis zum ersten Einlesen.
    ''' </summary>
    Public BPMandant_Einh_Mengenfaktor_Hash As Hashtable

    ''' <summary>
    ''' Mandant, Mandant_AdrP and Mandant_Einh are opened in this order, and the call stops at the
    ''' first failure. Tables opened before the failure stay registered as open.
    ''' </summary>
    Public Function BPMandant_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        If Not BPTabelleOeffnen("Mandant", BPMandant) Then Return False
        If Not BPTabelleOeffnen("Mandant_AdrP", BPMandant_AdrP) Then Return False
        ' Mandant_Einh must be open before BPMandant_Einh_MengenfaktorHash_Einlesen reads it.
        Return BPTabelleOeffnen("Mandant_Einh", BPMandant_Einh)
    End Function

    Public Function BPMandant_AdrVtl_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        Return BPTabelleOeffnen("Mandant_AdrVtl", BPMandant_AdrVtl)
    End Function

    Public Function BPMandant_ArtAP_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        ' The second table is only tried after the first one has opened.
        If Not BPTabelleOeffnen("Mandant_ArtAP", BPMandant_ArtAP) Then Return False
        Return BPTabelleOeffnen("Mandant_ArtAP_ArtAPs", BPMandant_ArtAP_ArtAPs)
    End Function

    Public Function BPMandant_FRW_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        Return BPTabelleOeffnen("Mandant_FrW", BPMandant_FRW)
    End Function

    Public Function BPMandant_Lags_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        ' The open Mandant_LagS cursor is what BPGetLager_Stammlagerliste reads.
        Return BPTabelleOeffnen("Mandant_LagS", BPMandant_Lags)
    End Function

    Public Function BPMandant_UST_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        Return BPTabelleOeffnen("Mandant_USt", BPMandant_Ust)
    End Function

    Public Function BPMandant_ZaB_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        Return BPTabelleOeffnen("Mandant_ZaB", BPMandant_ZaB)
    End Function

    ''' <summary>
    ''' Liest alle Einheiten mit ihrem Mengenfaktor (Einh, MgeFkt) in
    ''' BPMandant_Einh_Mengenfaktor_Hash; ein leerer Faktor zählt als 1.
    ''' </summary>
    Public Sub BPMandant_Einh_MengenfaktorHash_Einlesen()
        ' A new Hashtable replaces the old one, so units removed from the table do not survive a
        ' reload.
        BPMandant_Einh_Mengenfaktor_Hash = New Hashtable
        Try
            ' The cursor is shared, so it is rewound before reading.
            BPMandant_Einh.First()
            Do Until BPMandant_Einh.Eof
                ' Assigning through the indexer overwrites, so a repeated unit keeps its last
                ' factor instead of throwing. A NULL factor becomes 1, so "Karton" with MgeFkt 12
                ' maps to 12 and "Karton" with an empty factor maps to 1. Keys are case-sensitive.
                BPMandant_Einh_Mengenfaktor_Hash(StringNOTDBNull(BPMandant_Einh.Fields.Item("Einh").Text, "")) = DoubleNOTDBNull(BPMandant_Einh.Fields.Item("MgeFkt").Value, 1)
                BPMandant_Einh.Next()
            Loop
        Catch ex As Exception
            ' After an error, the hash keeps the units read up to that point.
            Protokoll.WriteErrorEntry("BPMandant_Einh_MengenfaktorHash_Einlesen: " & ex.Message)
        End Try
    End Sub
End Module
