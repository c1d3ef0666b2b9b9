Module LL19

    Public LL_CurrentDataRow As DataRow

    Public WithEvents LL As New combit.ListLabel19.ListLabel


    Sub LL_Initialisieren()
        ' -----------------Api Optionen--------------------
        ' Nullwerte
        LL = New combit.ListLabel19.ListLabel
        ' LL is WithEvents, so the new instance keeps the help-text handler, but options set on
        ' any earlier instance are lost.
        LL.Core.LlSetOption(161, 1)
        LL.Core.LlSetOption(CType(41, combit.ListLabel19.LlOption), 1)
        ' -----------------Lizenz--------------------
        LL.LicensingInfo = "YOUR_LICENSE_KEY"

    End Sub


    Sub LL_VariableHelpText(ByVal sender As Object, ByVal e As combit.ListLabel19.VariableHelpTextEventArgs) Handles LL.VariableHelpText
        'Listenvariablen für die Helptexte
        ' Die Felder aus der Tabelle welches das Design erbracht hat kann abgefragt werden, ob die Spalte nullwrte hat
        ' Vorgabefelder ohne Spaltenname möglich nur der Feldinhalt

        Dim MySpaltenAbfragt_Return As Boolean
        Dim MySpaltenAbfragt_ERG As String

        MySpaltenAbfragt_Return = False
        MySpaltenAbfragt_ERG = ""

        ' An empty name gets empty help without asking the engine.
        If e.Name = "" Then
            e.HelpText = ""
            Exit Sub
        End If


        Try

            ' Success here marks the name as a source column; otherwise it is read as a field, and
            ' if both fail the help text has only the heading.
            MySpaltenAbfragt_ERG = LL.Core.LlGetVariableContents(e.Name)
            MySpaltenAbfragt_Return = True


        Catch ex As Exception
            'Spalte existiert nicht in der Abfrage  Variable 

            Try
                'For Vorgabefelder welches nur als Beschreibung kommt

                MySpaltenAbfragt_ERG = LL.Core.LlGetFieldContents(e.Name)

            Catch ex1 As Exception

            End Try

        End Try

        If MySpaltenAbfragt_Return = True Then
            Meldung = "Spalte: '" + e.Name + "' aus der Quelldatei:" + vbCrLf
        Else
            Meldung = "Feld: '" + e.Name + "' als fixe Vorgabe:" + vbCrLf

        End If

        Meldung = Meldung + MySpaltenAbfragt_ERG
        e.HelpText = Meldung

    End Sub




    Public Function LL_GET_Feldtyp(ByVal Feldtyp As String) As combit.ListLabel19.LlFieldType
        'Function um den Typ des Feldes zu bekommen
        ' STRING, HTML, DOUBLE,INT64,NUMERIC,BOOLEAN,INTEGER ,DATE,TIMESTAMP,DATETIME

        Dim MyTyp As String
        ' Matching ignores case; a Nothing argument throws here. INT64 maps to Number, not
        ' Number_Integer, and unknown types fall back to Text.
        MyTyp = Feldtyp.ToUpper

        Select Case MyTyp

            Case "STRING"
                LL_GET_Feldtyp = combit.ListLabel19.LlFieldType.Text

            Case "HTML"
                LL_GET_Feldtyp = combit.ListLabel19.LlFieldType.HTML
            Case "DOUBLE", "INT64", "NUMERIC"
                LL_GET_Feldtyp = combit.ListLabel19.LlFieldType.Number

            Case "BOOLEAN"
                LL_GET_Feldtyp = combit.ListLabel19.LlFieldType.Boolean
            Case "INTEGER"
                LL_GET_Feldtyp = combit.ListLabel19.LlFieldType.Number_Integer
            Case "DATE", "TIMESTAMP", "DATETIME"

                LL_GET_Feldtyp = combit.ListLabel19.LlFieldType.Date

            Case Else
                LL_GET_Feldtyp = combit.ListLabel19.LlFieldType.Text

        End Select

    End Function


    'Function um die Abhängikeiten des Feldes zu bekommen

    Function LL_Get_UsedIdentifierslist(ByVal FXFormel As String) As String

        'Function um die Abhängikeiten des Feldes zu bekommen
        Dim STR_Ergebnis As String
        Dim Access_Formel_Ergebnis As String

        STR_Ergebnis = ""

        FXFormel = StringNOTDBNull(FXFormel, "")


        ' Blank or whitespace formulas return "" without creating an evaluator.
        If FXFormel.Trim = "" Then
            Return ""
        End If

        Dim Evaluator = New combit.ListLabel19.ExpressionEvaluator(LL)


        Dim liste As New List(Of String)
        Dim deps As System.Collections.ObjectModel.ReadOnlyCollection(Of String)

        Access_Formel_Ergebnis = ""

        liste.Clear()

        Try

            deps = Evaluator.GetUsedIdentifiers(FXFormel, True)
            For Each ident As String In deps
                If liste.Contains(ident) = True Then
                    Continue For
                End If

                ' Identifiers containing ":" are never returned.
                If InStr(ident, ":") = 0 Then

                    liste.Add(ident)
                    STR_Ergebnis = STR_Ergebnis + ident + ","
                End If

            Next

        Catch ex As Exception
            Protokoll.WriteErrorEntry("LL_Get_UsedIdentifierslist:" + ex.Message + vbCrLf + FXFormel)
            ' Marks failure so the list is dropped; the caller then gets "", the same as for an
            ' empty formula, and only the log shows the error.
            Access_Formel_Ergebnis = "FEHLER"
        End Try


        If Access_Formel_Ergebnis <> "FEHLER" Then

            'Am Ende , entfernen!
            If STR_Ergebnis.EndsWith(",") Then
                STR_Ergebnis = STR_Ergebnis.Substring(0, STR_Ergebnis.Length - 1)

            End If

            ' "__" becomes "." before "_RTF" is removed anywhere in the list, e.g.
            ' "Kunden__Name_RTF" gives "Kunden.Name".
            STR_Ergebnis = Replacestr(STR_Ergebnis, "__", ".")

            STR_Ergebnis = Replacestr(STR_Ergebnis, "_RTF", "")

            Access_Formel_Ergebnis = STR_Ergebnis

        End If

        ' Reached after a caught error too, so the evaluator is always disposed.
        Evaluator.Dispose()


        If Access_Formel_Ergebnis = "FEHLER" Then
            Access_Formel_Ergebnis = ""
        End If

        LL_Get_UsedIdentifierslist = Access_Formel_Ergebnis


        Exit Function


    End Function

    Function LL_GET_UsedIdentifierslist_Eigen(ByVal MöglicheTabellenString As String, ByVal Eingabestring As String) As List(Of String)

        'Funktion um zuerkennen welche Bezeichner aus dem Datensatz genutzt werden
        'Hier wird nach dem Template der Identifikatoren gesucht die die eigentliche verwendete Datenquelle sind  und eine Tabellenliste erwarten welche für eine Query benötigt werden
        'MöglicheTabellenString Liste die die möglichen tabellen enthält  z.B: Aufträge,Teilelager   

        Dim Ergebnislist As List(Of String)


        Dim Aktid As String()

        Dim z As Integer
        Dim IDInhalt As String

        Dim ASeg As String
        Dim idlocpos As Integer
        Dim ASpos As Integer
        Dim idzeichen As String

        Ergebnislist = New List(Of String)
        Ergebnislist.Clear()


        MöglicheTabellenString = UCase(MöglicheTabellenString)

        ' Split does not trim, so spaces around commas stay part of a table name and must match
        ' the input.
        Aktid = MöglicheTabellenString.Split(",")

        If Aktid.Length <> 0 Then
            Eingabestring = UCase(Eingabestring)

            For Each Spaltentabelle As String In Aktid


                IDInhalt = Eingabestring

                ' Table names and input are both uppercased, so matching ignores case. Each pass
                ' finds the first remaining "TABLE." and reads the name after it, e.g. tables
                ' "Aufträge", input "Aufträge.Kunde__Name_RTF + 1" gives "AUFTRÄGE.KUNDE.NAME".
                While IDInhalt.Contains(Spaltentabelle & ".")   'Nach First Name "[Kunden].[Vorname]" - suchen  Aufträge.

                    'ID Teil lesen
                    ' Then lesen bis ungültiges Zeichen
                    ' Das Zeichen ' .' ' ? * , ( ) += > <

                    idlocpos = InStr(IDInhalt, Spaltentabelle & ".") 'Wo steht das erste Vorkommen von : Test

                    ASeg = ""
                    ASpos = idlocpos + Len(Spaltentabelle & ".")


                    'Bis zu einem ungültigen Zeichen immer weitergehen bei einem der Zeichen SPACE = * / + -
                    If ASpos <= IDInhalt.Length Then

                        For z = ASpos To IDInhalt.Length
                            idzeichen = Mid(IDInhalt, z, 1)
                            ' Only 0-9, A-Z and _ continue a name; the input is already
                            ' uppercased, so any other character, including umlauts, ends it.
                            If Not ((Asc(idzeichen) > 47 And Asc(idzeichen) < 58) Or (Asc(idzeichen) > 64 And Asc(idzeichen) < 91) Or (Asc(idzeichen) = 95)) Then   'Zeichen sind 0-9, A-Z und _

                                Exit For

                            End If
                            ASeg = ASeg & idzeichen

                        Next
                    End If

                    If ASeg <> "" AndAlso (idlocpos = 1 OrElse Not (Char.IsLetterOrDigit(IDInhalt.Chars(idlocpos - 2)) OrElse IDInhalt.Chars(idlocpos - 2) = "_"c)) Then


                        If ASeg.EndsWith("_RTF") Then  'Bei Beschreibung das Rtf entfernen
                            ASeg = Left(ASeg, ASeg.Length - 4)
                        End If

                        ASeg = ASeg.Replace("__", ".")

                        ' Both parts are already uppercase, so this check matches the entry added
                        ' below.
                        If Ergebnislist.Contains(Spaltentabelle & "." & ASeg) = False Then

                            Ergebnislist.Add(Spaltentabelle.ToUpper & "." & ASeg.ToUpper)

                        End If

                    End If


                    ' Cuts the input to start after the prefix just handled, so the next pass
                    ' finds a later occurrence and the loop always ends.
                    IDInhalt = Mid(IDInhalt, idlocpos + Len(Spaltentabelle & "." & ASeg))

                End While


            Next


        End If

        LL_GET_UsedIdentifierslist_Eigen = Ergebnislist


    End Function

End Module
