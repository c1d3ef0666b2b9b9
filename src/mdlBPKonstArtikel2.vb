' Opens a second data set over the Artikel table on demand and binds six of its fields to
' module-level AutoField variables. BPArtikel2_Initialisieren must run before the fields or
' BPArtikel2_Edit are used. It creates the data set once under the key "ARTIKEL2" in the shared
' BPTabelleInitialisiert set, and binds the fields once under the separate key "ARTIKEL2_INIT".
Imports BpNT
Module mdlBPKonstArtikel2

    Public BPArtikel2 As BpNT.AutoDataSet

    Public BPArtikel2_ArtNr As BpNT.AutoField = Nothing
    Public BPArtikel2_BarCD As BpNT.AutoField = Nothing
    Public BPArtikel2_VerfMge As BpNT.AutoField = Nothing
    Public BPArtikel2_ErstDat As BpNT.AutoField = Nothing
    Public BPArtikel2_ErstBzr As BpNT.AutoField = Nothing
    Public BPArtikel2_VariantenKZ As BpNT.AutoField = Nothing


    Public Sub BPKonstArtikel2_init()
        ' A field name that fails to resolve leaves its variable unchanged, and the remaining
        ' lines still run.
        On Error Resume Next

        BPArtikel2_ArtNr = BPArtikel2.Fields("ArtNr")
        BPArtikel2_BarCD = BPArtikel2.Fields("BarCD")
        BPArtikel2_VerfMge = BPArtikel2.Fields("VerfMge")
        BPArtikel2_ErstDat = BPArtikel2.Fields("ErstDat")
        BPArtikel2_ErstBzr = BPArtikel2.Fields("ErstBzr")
        BPArtikel2_VariantenKZ = BPArtikel2.Fields("VariantenKZ")

    End Sub

    Public Function BPArtikel2_Initialisieren(Optional ByVal MitInit As Boolean = True) As Boolean

        If (BPTabelleInitialisiert.Contains("ARTIKEL2")) Then
            'Tabelle schon initialisiert
        Else
            Try
                BPArtikel2 = BPapp.DataSetInfos.Item("Artikel").CreateDataSet()
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Artikel(2) zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPArtikel2_Initialisieren: " & Meldung, LogLevel.Error)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            ' The key is added only after creation succeeds, so a failed call is attempted again
            ' on the next call.
            BPTabelleInitialisiert.Add("ARTIKEL2")
            BPArtikel2.First()
            BPArtikel2.AutoSetSatzDatum = True
        End If

        ' Binding has its own key: a first call with MitInit False creates the data set but binds
        ' only ArtNr, and a later call with True still binds all six fields.
        If (MitInit And Not BPTabelleInitialisiert.Contains("ARTIKEL2_INIT")) Then
            BPKonstArtikel2_init()
            BPTabelleInitialisiert.Add("ARTIKEL2_INIT")
        Else
            Try
                BPArtikel2_ArtNr = BPArtikel2.Fields("ArtNr")
            Catch ex As Exception
            End Try
        End If

        Return True

    End Function

    Public Function BPArtikel2_Edit() As String

        Dim i As Integer = 0
        BPArtikel2_Edit = ""

        ' Up to 1001 attempts (i = 0 to 1000) with a 5-second pause after each failure, so a
        ' persistent failure blocks for about 83 minutes.
        For i = 0 To 1000
            Try
                BPArtikel2.Edit()
                BPArtikel2_Edit = ""
                Exit For

            Catch ex As Exception
                BPArtikel2.Cancel()
                Meldung = "(" & i.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Artikel2 zu editieren." & vbNewLine & ex.Message
                Protokoll.WriteErrorEntry("BPArtikel2_Edit: " & Meldung)
                ' The last failure returns its message without sleeping; a non-empty result means
                ' Cancel was the final call on the record.
                If i = 1000 Then
                    BPArtikel2_Edit = Meldung
                    Exit For
                End If
                System.Threading.Thread.Sleep(5000)
            End Try
        Next

    End Function

End Module
