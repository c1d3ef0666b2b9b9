''' <summary>
''' Creates the shared Bestelleingang data set on first request and can bind its ArtNr field to a
''' module-level handle. Keys in BPTabelleInitialisiert mark each finished step, so repeated calls
''' skip that work. The field binding reads from BPBestelleingang, so it runs only after the data
''' set exists.
''' </summary>
Module mdlbpkonstBestelleingang
    Public BPBestelleingang As BpNT.AutoDataSet
    '*****************************************************************************************
    '**
    '**          N  E X T
    '**
    '**   Name:        BPKonst
    '**   Zweck:       Beinhaltet die Konstanten der NEXT Anwendung
    '**
    '*****************************************************************************************
    Public BPBestelleingang_ArtNr As BpNT.AutoField = Nothing
    Sub BPKonstBestelleingang_init()
        ' If the ArtNr lookup fails, the error is ignored and the handle keeps its previous value,
        ' which is Nothing on the first run.
        On Error Resume Next
        BPBestelleingang_ArtNr = BPBestelleingang.Fields.Item("ArtNr")
    End Sub
    Public Function BPBestelleingang_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean
        If BPTabelleInitialisiert.Contains("BESTELLEINGANG") Then
        Else
            Try
                BPBestelleingang = BPapp.DataSetInfos.Item("Bestelleingang").CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Bestelleingang zu initialisieren." & vbCrLf
                Meldung += ex.Message
                Protokoll.WriteEntry("BPBestelleingang_Initialisieren: " & Meldung, EventLogEntryType.Error)
                Call MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                ' The key is not added on failure, so the next call tries again.
                Return False
            End Try
            BPTabelleInitialisiert.Add("BESTELLEINGANG")
            BPBestelleingang.First()
        End If

        ' A separate key lets a call with MitInit False create the data set and leave field
        ' binding to a later call.
        If MitInit And Not BPTabelleInitialisiert.Contains("BESTELLEINGANG_INIT") Then
            BPKonstBestelleingang_init()
            BPTabelleInitialisiert.Add("BESTELLEINGANG_INIT")
        End If

        Return True

    End Function


End Module
