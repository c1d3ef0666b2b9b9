' Applies the same open-once pattern as the VorgangPosition module to the VorgangpositionArchiv
' data set. BPVorgangpositionArchiv_Initialisieren creates the data set on first use, marks it in
' BPTabelleInitialisiert and resolves the field references. Those references include ArtSLiPosKz
' in place of LiefDat. No SEL list is built and no edit retry exists for this table.
Imports BpNT
Module mdlBPKonstVorgangpositionArchiv
    Public BPVorgangpositionArchiv As AutoDataSet
    Public BPIAutoVorgangpositionArchiv As IAutoVorgangPositionen

    Public BPVorgangpositionArchiv_Belegnr As AutoField = Nothing
    Public BPVorgangpositionArchiv_ArtNr As AutoField = Nothing
    Public BPVorgangpositionArchiv_Mge As AutoField = Nothing
    Public BPVorgangpositionArchiv_ZeilenNr As AutoField = Nothing
    Public BPVorgangpositionArchiv_Bez As AutoField = Nothing
    Public BPVorgangpositionArchiv_Preis As AutoField = Nothing
    Public BPVorgangpositionArchiv_ArtSLiPosKz As AutoField = Nothing

    Public Sub BPKonstVorgangpositionArchiv_init()
        ' Each missing field raises an error that is skipped, leaving its reference Nothing while
        ' the others are still resolved.
        On Error Resume Next
        BPVorgangpositionArchiv_Belegnr = BPVorgangpositionArchiv.Fields.Item("BelegNr")
        BPVorgangpositionArchiv_ArtNr = BPVorgangpositionArchiv.Fields.Item("ArtNr")
        BPVorgangpositionArchiv_Mge = BPVorgangpositionArchiv.Fields.Item("Mge")
        BPVorgangpositionArchiv_ZeilenNr = BPVorgangpositionArchiv.Fields.Item("ZeilenNr")
        BPVorgangpositionArchiv_Bez = BPVorgangpositionArchiv.Fields.Item("Bez")
        BPVorgangpositionArchiv_Preis = BPVorgangpositionArchiv.Fields.Item("Preis")
        BPVorgangpositionArchiv_ArtSLiPosKz = BPVorgangpositionArchiv.Fields.Item("ArtSLiPosKz")
    End Sub

    Public Function BPVorgangpositionArchiv_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        ' ----------------------------------------------------------------------------------------
        ' Funktion: Öffnet oder initialisiert die Tabelle für Vorgangpositioarchiven im ARchiv-System
        '
        ' Parameter: True  = Tabelle initialisieren, mit allen Feldern
        '            False = Tabelle initialisieren, aber ohne Feldnamen
        '
        ' Rückgabe:  True  = Erfolg
        '            False = Fehlschlag
        '
        ' Datum: 23.04.2014
        ' ----------------------------------------------------------------------------------------
        If BPTabelleInitialisiert.Contains("VORGANGPOSITIONARCHIV") Then
            'Nix
        Else
            ' A creation failure is logged, shown in a message box and returns False without
            ' setting the marker, so the next call tries again.
            Try
                BPVorgangpositionArchiv = BPapp.DataSetInfos.Item("VorgangpositionArchiv").CreateDataSet()
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle VorgangpositionArchiv zu initialisieren." & vbNewLine
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPVorgangpositionArchiv_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            ' The new data set is placed on its first record before it is marked as open.
            BPVorgangpositionArchiv.First()
            BPTabelleInitialisiert.Add("VORGANGPOSITIONARCHIV")
        End If

        ' After the first call with MitInit True, or whenever MitInit is False, only BelegNr and
        ' ArtNr are looked up again. Lookup errors are ignored and keep the previous reference.
        If MitInit And Not BPTabelleInitialisiert.Contains("VORGANGPOSITIONARCHIV_INIT") Then
            BPKonstVorgangpositionArchiv_init()
            BPTabelleInitialisiert.Add("VORGANGPOSITIONARCHIV_INIT")
        Else
            Try
                BPVorgangpositionArchiv_Belegnr = BPVorgangpositionArchiv.Fields.Item("Belegnr")
            Catch ex As Exception
                'Nichts unternehmen
            End Try
            Try
                BPVorgangpositionArchiv_ArtNr = BPVorgangpositionArchiv.Fields.Item("ArtNr")
            Catch ex As Exception
                'Nichts unternehmen
            End Try
        End If

        Return True
    End Function
End Module
