' Keeps one shared data set for the VorgangPosition table, cached references to its fields and a
' sorted list of its SEL fields, all as module-level variables. BPVorgangPosition_Initialisieren
' creates the data set once and records that in BPTabelleInitialisiert. It then resolves the field
' references and rebuilds the SEL list, and the other members rely on it having returned True.
' BPVorgangposition_Edit puts the current record into edit mode and retries while the table
' refuses.
Imports BpNT
Module mdlBPKonstVorgangposition
    Public BPVorgangPosition As AutoDataSet
    Public BPIAutoVorgangPosition As IAutoVorgangPositionen
    ''' <summary>
    ''' SEL fields keyed by the number after "SEL" in the field name, rebuilt by
    ''' BPSelFeldVorgangPositionLaden.
    ''' </summary>
    Public BPSelFeldVorgangPosition As New SortedList()

    Public BPVorgangposition_Belegnr As AutoField = Nothing
    Public BPVorgangposition_ArtNr As AutoField = Nothing
    Public BPVorgangposition_Mge As AutoField = Nothing
    Public BPVorgangposition_ZeilenNr As AutoField = Nothing
    Public BPVorgangposition_Bez As AutoField = Nothing
    Public BPVorgangposition_Preis As AutoField = Nothing
    Public BPVorgangposition_LiefDat As AutoField = Nothing

    Public Sub BPKonstVorgangposition_init()
        ' A field missing from the table raises an error that is skipped. That reference stays
        ' Nothing while the remaining fields are still resolved.
        On Error Resume Next
        BPVorgangposition_Belegnr = BPVorgangPosition.Fields.Item("BelegNr")
        BPVorgangposition_ArtNr = BPVorgangPosition.Fields.Item("ArtNr")
        BPVorgangposition_Mge = BPVorgangPosition.Fields.Item("Mge")
        BPVorgangposition_ZeilenNr = BPVorgangPosition.Fields.Item("ZeilenNr")
        BPVorgangposition_Bez = BPVorgangPosition.Fields.Item("Bez")
        BPVorgangposition_Preis = BPVorgangPosition.Fields.Item("Preis")
        BPVorgangposition_LiefDat = BPVorgangPosition.Fields.Item("LiefDat")
    End Sub

    Public Function BPVorgangPosition_Initialisieren(Optional MitInit As Boolean = True) As Boolean
        ' ----------------------------------------------------------------------------------------
        ' Funktion: Öffnet oder initialisiert die Tabelle für Vorgangspositionen im NT-System
        '
        ' Parameter: True  = Tabelle initialisieren, mit allen Feldern
        '            False = Tabelle initialisieren, aber ohne Feldnamen
        '
        ' Rückgabe:  True  = Erfolg
        '            False = Fehlschlag
        '
        ' Datum: 25.03.2013
        ' ----------------------------------------------------------------------------------------
        If BPTabelleInitialisiert.Contains("VORGANGPOSITION") Then
            'Nix
        Else
            ' On failure the marker is not added, so a later call tries to create the data set
            ' again. The caller gets False once the message box is closed.
            Try
                BPVorgangPosition = BPapp.DataSetInfos.Item("VorgangPosition").CreateDataSet()
            Catch ex As Exception
                Meldung = "Fehler beim Versuch die Tabelle VorgangPosition zu initialisieren." & vbNewLine
                Meldung &= ex.Message
                Protokoll.WriteEntry("BPVorgangPosition_Initialisieren: " & Meldung, 999)
                MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
                Return False
            End Try
            BPVorgangPosition.First()
            BPTabelleInitialisiert.Add("VORGANGPOSITION")
        End If

        ' All seven references are resolved only on the first call with MitInit True. Every other
        ' call, including MitInit False, only looks up BelegNr and ArtNr again, and a failed
        ' lookup keeps the previous reference.
        If MitInit And Not BPTabelleInitialisiert.Contains("VORGANGPOSITION_INIT") Then
            BPKonstVorgangposition_init()
            BPTabelleInitialisiert.Add("VORGANGPOSITION_INIT")
        Else
            Try
                BPVorgangposition_Belegnr = BPVorgangPosition.Fields.Item("Belegnr")
            Catch ex As Exception
                'Nichts unternehmen
            End Try
            Try
                BPVorgangposition_ArtNr = BPVorgangPosition.Fields.Item("ArtNr")
            Catch ex As Exception
                'Nichts unternehmen
            End Try
        End If

        ' The SEL list is rebuilt on every successful call, even when the table was already open.
        BPSelFeldVorgangPositionLaden()

        Return True
    End Function

    Public Sub BPSelFeldVorgangPositionLaden()
        '----------------------------------------------------------------------------------------
        ' Funktion: Füllt die SelFelder Sortierte Liste mit den in der Datenbank enthaltenen
        '           SelFeldern der Tabelle Vorgangpositionen füllen
        '----------------------------------------------------------------------------------------
        Dim SelFeld As AutoField
        Dim Nummer As Integer
        Dim Tmp_SelFeld_Fieldinfo As String
        Dim Tmp_SelFeld_SelNumber As String
        Dim Tmp_SelFeld_Fieldtype As String

        ' Cleared first so fields no longer present in the table do not remain in the list.
        BPSelFeldVorgangPosition.Clear()
        For Each SelFeld In BPVorgangPosition.Fields
            Try
                If SelFeld.Name.ToUpper.StartsWith("SEL") Then
                    ' Fields whose type text reads "(zugriff verwährt!)", compared
                    ' case-insensitively, are left out.
                    If SelFeld.FieldType.ToLower() <> "(zugriff verwährt!)" Then
                        ' The part after "SEL" gives both key and SelNumber. "Sel12" yields key 12
                        ' and SelNumber "12", while a non-numeric tail such as "SelX" gives key 0.
                        Nummer = Val(Mid(SelFeld.Name, 4))
                        Tmp_SelFeld_Fieldinfo = SelFeld.Info
                        Tmp_SelFeld_SelNumber = Mid(SelFeld.Name, 4)
                        Tmp_SelFeld_Fieldtype = SelFeld.FieldType

                        BPSelFeld.Fieldinfo = Tmp_SelFeld_Fieldinfo
                        BPSelFeld.SelNumber = Tmp_SelFeld_SelNumber
                        BPSelFeld.Fieldtype = Tmp_SelFeld_Fieldtype
                        ' SortedList.Add throws on a duplicate key, so when two names map to the
                        ' same number only the first one is kept.
                        Try
                            BPSelFeldVorgangPosition.Add(Nummer, BPSelFeld)
                        Catch ex As Exception

                        End Try
                    End If
                End If
            Catch ex As Exception

            End Try

        Next
    End Sub

    ''' <summary>
    ''' Makes up to 1001 attempts, with Anzahl running from 0 to 1000. After each failure it
    ''' cancels, logs with the attempt number and waits 5 seconds, so it can block the calling
    ''' thread for about 83 minutes. Returns "" on success, otherwise the last error message.
    ''' </summary>
    Public Function BPVorgangposition_Edit() As String
        ' ----------------------------------------------------------------------------------------
        '
        ' Funktion: Versucht mehrmals, Datensatz der Tabelle Vorgangpositionen zu editieren.
        '
        ' Rückgabe: ""      --> Kein Fehler
        '           sonst   --> Fehlermeldung
        '
        ' Datum: 25.03.2013
        ' ----------------------------------------------------------------------------------------
        Dim Anzahl As Integer = 0
        Dim Rueckgabewert As String = ""

        For Anzahl = 0 To 1000
            Try
                BPVorgangPosition.Edit()
                Rueckgabewert = ""
                Exit For
            Catch ex As Exception
                ' Cancel discards the failed edit state before the next attempt.
                BPVorgangPosition.Cancel()
                Meldung = "(" & Anzahl.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle Vorgangpositionen zu editieren." & vbNewLine & ex.Message
                Protokoll.WriteErrorEntry("BPVorgangposition_Edit: " & Meldung)

                ' The final attempt returns its message at once, without waiting again.
                If Anzahl = 1000 Then
                    Rueckgabewert = Meldung
                    Exit For
                End If

                System.Threading.Thread.Sleep(5000)
            End Try
        Next
        Return Rueckgabewert
    End Function
End Module
