' Creates a third data set over the Artikel table on first use and binds five of its fields to
' module-level AutoField variables. BPArtikel3_Initialisieren does creation and binding together
' under the single key "ARTIKEL3" in the shared BPTabelleInitialisiert set. Later calls return
' True without touching the data set.
Imports BpNT

Module mdlBPKonstArtikel3

    Public BPArtikel3 As BpNT.AutoDataSet

    Public BPArtikel3_LtzUmsDat As BpNT.AutoField = Nothing
    Public BPArtikel3_WShopKz As BpNT.AutoField = Nothing
    Public BPArtikel3_ArtNr As BpNT.AutoField = Nothing
    Public BPArtikel3_VerfMge As BpNT.AutoField = Nothing
    Public BPArtikel3_Verkauft As BpNT.AutoField = Nothing

    Public Sub BPKonstArtikel3_init()
        ' A field that cannot be resolved keeps its previous value, which is Nothing at first, and
        ' the other fields are still bound.
        On Error Resume Next

        BPArtikel3_LtzUmsDat = BPArtikel3.Fields("LtzUmsDat")
        BPArtikel3_WShopKz = BPArtikel3.Fields("WSHopKZ")
        BPArtikel3_ArtNr = BPArtikel3.Fields("ArtNr")
        BPArtikel3_VerfMge = BPArtikel3.Fields("VerfMge")
        BPArtikel3_Verkauft = BPArtikel3.Fields("Verkauft")

    End Sub

    Public Function BPArtikel3_Initialisieren() As Boolean

        If (BPTabelleInitialisiert.Contains("ARTIKEL3")) Then
        Else
            Try
                BPArtikel3 = BPapp.DataSetInfos.Item("Artikel").CreateDataSet()
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle Artikel(3) zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPArtikel3_Initialisieren: " & Meldung, LogLevel.Error)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPArtikel3.First()
            BPArtikel3.AutoSetSatzDatum = True
            BPKonstArtikel3_init()
            ' The key is set only after binding; a creation failure returns False before this
            ' line, so the next call tries again.
            BPTabelleInitialisiert.Add("ARTIKEL3")
        End If
        Return True
    End Function

End Module
