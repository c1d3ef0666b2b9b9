' Manages the shared Warengruppen data set. BPWarengruppen_Initialisieren opens it once and
' resolves the Bez and WGRNR references, which the lookup and create functions rely on.
' BPGetWgrnr_from_Bez finds a number by name through the Bez index. BPNexT_Warengruppen_Anlegen
' derives a number from a name, looks it up through the Nr index and appends a record when none
' exists. Both switch the selected index of the shared data set.
Imports BpNT
Module mdlBPKonstWarengruppen
    Public BPWarengruppen As AutoDataSet
    Public BPWarengruppen_Bez As AutoField = Nothing
    Public BPWarengruppen_WGRNR As AutoField = Nothing

    Public Sub BPKonstWarengruppen_init()
        On Error Resume Next
        BPWarengruppen_Bez = BPWarengruppen.Fields.Item("Bez")
        BPWarengruppen_WGRNR = BPWarengruppen.Fields.Item("WGRNR")
    End Sub

    Public Function BPWarengruppen_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        ' ----------------------------------------------------------------------------------------
        ' Funktion: Öffnet oder initialisiert die Tabelle für Warengruppen im NT-System
        '
        ' Parameter: True  = Tabelle initialisieren, mit allen Feldern
        '            False = Tabelle initialisieren, aber ohne Feldnamen
        '
        ' Rückgabe:  True  = Erfolg
        '            False = Fehlschlag
        '
        ' Datum: 25.03.2013
        ' ----------------------------------------------------------------------------------------
        If BPTabelleInitialisiert.Contains("WARENGRUPPEN") Then
            'Nix
        Else
            Try
                BPWarengruppen = BPapp.DataSetInfos.Item("Warengruppen").CreateDataSet()
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Warengruppen zu initialisieren." & vbNewLine
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPWarengruppen_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPWarengruppen.First()
            BPTabelleInitialisiert.Add("WARENGRUPPEN")
        End If

        ' With MitInit False nothing is resolved here, so BPWarengruppen_WGRNR stays Nothing until
        ' a call with MitInit True.
        If MitInit And Not BPTabelleInitialisiert.Contains("WARENGRUPPEN_INIT") Then
            BPKonstWarengruppen_init()
            BPTabelleInitialisiert.Add("WARENGRUPPEN_INIT")
        End If

        Return True
    End Function

    ''' <summary>
    ''' Selects the Bez index, sets the search key to the given name and returns the WgrNr text of
    ''' the matching record, or "" when GotoKey finds none.
    ''' </summary>
    Public Function BPGetWgrnr_from_Bez(ByVal Warengruppenbezeichnung As String) As String
        BPWarengruppen.First()
        BPWarengruppen.Indices.Item("Bez").Select()
        BPWarengruppen.SetKey()
        BPWarengruppen.Fields.Item("Bez").AsString = Warengruppenbezeichnung
        If BPWarengruppen.GotoKey() Then
            Return BPWarengruppen.Fields.Item("WgrNr").Text
        Else
            Return ""
        End If
    End Function

    Public Function BPNexT_Warengruppen_Anlegen(Warengruppenname As String) As String
        ' ----------------------------------------------------------------------------------------
        ' Funktion: Sucht nach der Warengruppe 'Warengruppenname'
        '           Falls nicht vorhanden, wird sie angelegt und die Warengruppennummer zurückgegeben.
        '           Falls vorhanden, wird die Warengruppennummer zurückgegeben.
        ' ----------------------------------------------------------------------------------------
        Dim ergaenzungliste As String
        Dim Buchstabe As String
        Dim num_Anlegen As String
        Dim Anzahl As Integer = 0

        ' An empty name creates nothing and returns "".
        If Warengruppenname = "" Then Return ""

        ' Anzugebende Zeichen als Vorbelegung für Anlegen
        ergaenzungliste = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZÄÖÜß&/()*_>+#-.,<>&"

        ' Builds the number from the name. It is upper-cased, each character outside
        ' ergaenzungliste is replaced by "-" at all its positions, and the result is cut to 15
        ' characters. "Kabel/Draht 2mm" becomes "KABEL/DRAHT-2MM".
        num_Anlegen = UCase(Warengruppenname)
        For Anzahl = 1 To Len(num_Anlegen)
            Buchstabe = Mid(num_Anlegen, Anzahl, 1)
            If InStr(ergaenzungliste, Buchstabe) = 0 Then   ' Nicht in Liste
                num_Anlegen = num_Anlegen.Replace(Buchstabe, "-")
            End If
        Next

        ' Names that agree in their first 15 characters after replacement map to the same number,
        ' and the existing group is then returned.
        num_Anlegen = Left(num_Anlegen, 15)

        ' Suche nach der Warengruppe
        BPWarengruppen.Indices.Item("Nr").Select()
        BPWarengruppen.SetKey()
        ' Uses the cached WGRNR reference, so BPWarengruppen_Initialisieren must have run with
        ' MitInit True.
        BPWarengruppen_WGRNR.AsString = num_Anlegen
        ' An existing number is returned as is, and its Bez is neither compared nor changed.
        If BPWarengruppen.GotoKey() Then
            Return num_Anlegen
        Else
            ' The new record keeps the unmodified name as Bez and the derived number as WGRNR, and
            ' Post stores it.
            BPWarengruppen.Append()

            BPWarengruppen.Fields.Item("Bez").Text = Warengruppenname
            BPWarengruppen.Fields.Item("WGRNR").Text = num_Anlegen

            BPWarengruppen.Post()
            Return num_Anlegen
        End If
    End Function
End Module
