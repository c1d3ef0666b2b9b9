''' <summary>
''' Holds one shared dataset for the "AbwArtikelDaten" table and wraps creating it, appending rows
''' to it and editing its current row. The initialising function must run before Append or Edit,
''' because both use the module-level field it fills. BPTabelleInitialisiert records which setup
''' steps are done, so repeated calls skip them. Append and Edit retry after failures and return an
''' empty string on success, or else the error text.
''' </summary>
Module mdlBPKonstAbwArtikelDaten

    Public BPAbwArtikelDaten As BpNT.AutoDataSet

    Public Sub BPKonstAbwArtikelDaten_init()
        On Error Resume Next

    End Sub


    Public Function BPAbwArtikelDaten_Initialisieren(Optional ByVal MitInit As Boolean = True ) As Boolean

        If BPTabelleInitialisiert.Contains("ABWARTIKELDATEN") Then
            'Nix tun'
        Else
            ' If creation fails, the error is logged and shown, and False is returned before the
            ' table is marked, so a later call tries again.
            Try
                BPAbwArtikelDaten = CType(BPapp.DataSetInfos.Item("AbwArtikelDaten"), BpNT.AutoDataSetInfo).CreateDataSet
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle abweichende Artikeldaten zu initialisieren." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteEntry("BPAbwArtikelDaten_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPTabelleInitialisiert.Add("ABWARTIKELDATEN")
            ' Positions the new dataset on its first record.
            BPAbwArtikelDaten.First()
        End If

        ' The separate marker means the init routine runs at most once, and only on a call with
        ' MitInit True.
        If (MitInit And (BPTabelleInitialisiert.Contains("ABWARTIKELDATEN_INIT") = False)) Then
            BPKonstAbwArtikelDaten_init()
            BPTabelleInitialisiert.Add("ABWARTIKELDATEN_INIT")
        End If


        Return True
    End Function

    Public Function BPAbwArtikelDaten_Append() As String
        Try
            BPAbwArtikelDaten.Append()
        Catch ex As Exception
            BPAbwArtikelDaten.Cancel()
            Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle Adressen zu hängen." & vbCrLf
            Meldung = Meldung & ex.Message
            ' Waits five seconds before the single retry.
            System.Threading.Thread.Sleep(5000)
            Try
                BPAbwArtikelDaten.Append()
            Catch ex1 As Exception
                BPAbwArtikelDaten.Cancel()
                Meldung = Meldung & vbCrLf
                Meldung = Meldung & "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz an die Tabelle 'abweichende Artikeldaten' zu hängen." & vbCrLf
                Meldung = Meldung & ex1.Message
                ' Meldung is module-level, so this text also stays there after the function
                ' returns.
                Meldung = GetCallingProcedure() & vbCrLf & Meldung
                Protokoll.WriteErrorEntry("BPAbwArtikelDaten_Append: " & Meldung)
                Return Meldung
            End Try
        End Try

        Return ""

    End Function

    Public Function BPAbwArtikelDaten_Edit() As String
        Dim zaehlen As Integer = 0
        Dim Ergebnis As String = ""

        ' Allows up to 1001 attempts, and each failure is logged. Waiting five seconds between
        ' attempts can block for about 83 minutes in total.
        For zaehlen = 0 To 1000
            Try
                BPAbwArtikelDaten.Edit()
                Ergebnis = ""
                Exit For
            Catch ex As Exception
                BPAbwArtikelDaten.Cancel()
                Meldung = "(" & zaehlen.ToString() & ")" & " Es gab einen Fehler beim Versuch einen Datensatz der Tabelle 'abweichende Artikeldaten' zu editieren." & vbCrLf
                Meldung = Meldung & ex.Message
                Protokoll.WriteErrorEntry("BPAbwArtikelDaten_Edit: " & Meldung)

                ' Only the failure of the last attempt returns its message to the caller.
                If zaehlen = 1000 Then
                    Ergebnis = Meldung
                    Exit For
                Else
                    System.Threading.Thread.Sleep(5000)
                End If
            End Try
        Next

        Return Ergebnis
    End Function



End Module
