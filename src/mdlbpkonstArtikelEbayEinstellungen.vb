' Creates the ArtikelEbayEinstellungen data set on first use and binds its EinstKz and ArtNr
' fields to module-level variables. BPArtikelEbayEinstellungen_Initialisieren guards creation and
' binding with one key in the shared BPTabelleInitialisiert set. After the first success, later
' calls return True without further work.
Imports BpNT
Module mdlbpkonstArtikelEbayEinstellungen

    Public BPArtikelEbayEinstellungen As BpNT.Autodataset

    Public bpArtikelEbayEinstellungen_EinstKz As BpNT.AutoField = Nothing
    Public bpArtikelEbayEinstellungen_ArtNr As BpNT.AutoField = Nothing

    Public Sub BPKonstArtikelEbayEinstellungen_init()
        ' An unresolvable field leaves its variable unchanged, Nothing at first, and the other
        ' field is still bound.
        On Error Resume Next
        bpArtikelEbayEinstellungen_EinstKz = BPArtikelEbayEinstellungen.Fields("EinstKz")
        bpArtikelEbayEinstellungen_ArtNr = BPArtikelEbayEinstellungen.Fields("ArtNr")

    End Sub

    Public Function BPArtikelEbayEinstellungen_Initialisieren() As Boolean

        If (BPTabelleInitialisiert.Contains("ARTIKELEBAYEINSTELLUNGEN")) Then
            'Alles gut, bereits durchgeführt
        Else
            Try
                BPArtikelEbayEinstellungen = BPapp.DataSetInfos.Item("ArtikelEbayEinstellungen").CreateDataSet()
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle ArtikelEbayEinstellungen zu initialisieren." & vbNewLine
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPArtikelEbayEinstellungen_Initialisieren: " & Meldung, LogLevel.Error)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            ' The cursor is moved to the first record before binding. Unlike the Artikel data
            ' sets, AutoSetSatzDatum is not set here.
            BPArtikelEbayEinstellungen.First()
            BPKonstArtikelEbayEinstellungen_init()
            ' The key is added only after binding; a creation failure shows a message and returns
            ' False, so the next call tries again.
            BPTabelleInitialisiert.Add("ARTIKELEBAYEINSTELLUNGEN")
        End If

        Return True


    End Function


End Module
