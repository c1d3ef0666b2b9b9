Imports BpNT
''' <summary>
''' Tabelle Ansprechpartner (Schlüssel AdrNr, AnsNr, AspNr). BPSelFeldAnsprechpartner listet die
''' freigeschalteten Selektionsfelder für die Einstellungen.
''' </summary>
Module mdlBPKonstAnsprechpartner
    ''' <summary>
    ''' Main cursor on the Ansprechpartner table. BPAnsprechpartner_Initialisieren sets its index to
    ''' AdrNrAnsNrAspNr. Lookups for free numbers go through BPAnsprechpartner2, so this cursor
    ''' keeps its position.
    ''' </summary>
    Public BPAnsprechpartner As AutoDataSet
    ''' <summary>
    ''' Keys are the integer numbers behind the SEL field names, so a For Each over the list returns
    ''' the selection fields in ascending number order.
    ''' </summary>
    Public BPSelFeldAnsprechpartner As New SortedList()

    ''' <summary>
    ''' Cached field objects, filled by BPKonstAnsprechpartner_init. They stay Nothing until the
    ''' table has been opened.
    ''' </summary>
    Public BPAnsprechpartner_AdrNr As AutoField = Nothing
    Public BPAnsprechpartner_AnsNr As AutoField = Nothing
    Public BPAnsprechpartner_AspNr As AutoField = Nothing

    Public Sub BPKonstAnsprechpartner_init()
        ' If a field is missing, its variable keeps its previous value and the remaining
        ' assignments still run.
        On Error Resume Next
        BPAnsprechpartner_AdrNr = BPAnsprechpartner.Fields.Item("AdrNr")
        BPAnsprechpartner_AnsNr = BPAnsprechpartner.Fields.Item("AnsNr")
        BPAnsprechpartner_AspNr = BPAnsprechpartner.Fields.Item("AspNr")
    End Sub

    ''' <summary>
    ''' The order matters: open the table, select the key index, cache the fields, load the
    ''' selection fields. The second cursor is opened last, and its result becomes the return value.
    ''' </summary>
    Public Function BPAnsprechpartner_Initialisieren(Optional MitInit As Boolean = True, Optional MitZweitzeiger As Boolean = True) As Boolean
        If Not BPTabelleOeffnen("Ansprechpartner", BPAnsprechpartner) Then Return False
        BPAnsprechpartner.Indices.Item("AdrNrAnsNrAspNr").Select()
        BPKonstAnsprechpartner_init()
        BPSelFeldAnsprechpartnerLaden()
        ' When the second cursor fails to open, the call returns False even though the main table
        ' is already open and registered.
        If MitZweitzeiger Then Return BPAnsprechpartner2_Initialisieren(MitInit)
        Return True
    End Function

    ''' <summary>
    ''' Füllt BPSelFeldAnsprechpartner mit den Feldern SEL1, SEL2, ... (Schlüssel = Nummer).
    ''' </summary>
    Public Sub BPSelFeldAnsprechpartnerLaden()
        Dim SelFeld As AutoField
        ' The list is cleared first, so calling this again after reopening does not leave stale
        ' entries.
        BPSelFeldAnsprechpartner.Clear()
        For Each SelFeld In BPAnsprechpartner.Fields
            Try
                ' Only fields whose name starts with SEL in any case are taken. Fields that report
                ' an access-denied type are skipped.
                If SelFeld.Name.ToUpper.StartsWith("SEL") AndAlso SelFeld.FieldType.ToLower() <> "(zugriff verwährt!)" Then
                    BPSelFeld.Fieldinfo = SelFeld.Info
                    BPSelFeld.SelNumber = Mid(SelFeld.Name, 4)
                    BPSelFeld.Fieldtype = SelFeld.FieldType
                    ' The number is the part after "SEL", so "SEL12" gives 12. A suffix that is
                    ' not numeric gives 0, and a repeated number makes Add throw. The catch below
                    ' skips that field and the loop goes on.
                    BPSelFeldAnsprechpartner.Add(CInt(Val(Mid(SelFeld.Name, 4))), BPSelFeld)
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub

    Public Function BPAnsprechpartner_Edit() As String
        ' BPDatensatzEditieren retries the edit, so this call can block for a long time while the
        ' record is locked.
        Return BPDatensatzEditieren(BPAnsprechpartner, "Ansprechpartner")
    End Function

    Public Function BPAnsprechpartner_Append() As String
        Return BPDatensatzAnhaengen(BPAnsprechpartner, "Ansprechpartner")
    End Function
End Module
