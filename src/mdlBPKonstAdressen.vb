Imports BpNT
''' <summary>
''' Tabelle Adressen. BPAdressen_Initialisieren muss gelaufen sein, bevor die Feldverweise benutzt
''' werden. BPAdressenFTP ist ein zweiter Zeiger auf dieselbe Tabelle für die Bilder-Warteschlange.
''' </summary>
Module mdlBPKonstAdressen
    Public BPAdressen As AutoDataSet
    Public BPAdressenFTP As AutoDataSet

    Public BPAdressen_AdrNr As AutoField = Nothing
    Public BPAdressen_Suchbeg As AutoField = Nothing

    Public Sub BPKonstAdressen_init()
        On Error Resume Next
        BPAdressen_AdrNr = BPAdressen.Fields.Item("AdrNr")
        BPAdressen_Suchbeg = BPAdressen.Fields.Item("Suchbeg")
    End Sub

    ''' <summary>
    ''' Öffnet die Tabelle Adressen einmalig, mit Zweitzeiger auch BPAdressenFTP.
    ''' Die Feldverweise dieses Moduls sind Schlüsselfelder und werden immer gesetzt.
    ''' </summary>
    Public Function BPAdressen_Initialisieren(Optional MitInit As Boolean = True, Optional MitZweitzeiger As Boolean = True) As Boolean
        If Not BPTabelleOeffnen("Adressen", BPAdressen) Then Return False
        BPAdressen.Indices.Item("Nr").Select()
        BPKonstAdressen_init()
        If MitZweitzeiger Then
            If Not BPTabelleOeffnen("Adressen", BPAdressenFTP, "ADRESSENFTP") Then Return False
        End If
        Return True
    End Function

    Public Function BPAdressen_Edit() As String
        Return BPDatensatzEditieren(BPAdressen, "Adressen")
    End Function

    Public Function BPAdressen_Append() As String
        Return BPDatensatzAnhaengen(BPAdressen, "Adressen")
    End Function

    ''' <summary>
    ''' Großbuchstaben, nur die im Feld Suchbeg erlaubten Zeichen, z.B. "Müller & Co" -> "MÜLLERCO".
    ''' </summary>
    Public Function BPAdresseSuchbegAnpassen(ByVal Suchbeg As String) As String
        Dim ch As String
        Suchbeg = UCase(Suchbeg)
        If BPValidChars_Adressen_Suchbeg = "" Then
            BPValidChars_Adressen_Suchbeg = BPAdressen_Suchbeg.FieldInfo.ValidChars
        End If
        For i As Integer = 1 To Len(Suchbeg)
            ch = Mid(Suchbeg, i, 1)
            If InStr(BPValidChars_Adressen_Suchbeg, ch) = 0 Then
                Suchbeg = Suchbeg.Replace(ch, " ")
            End If
        Next
        Return Replacestr(Suchbeg, " ", "")
    End Function
End Module
