' Queries data through BPapp.GetData with a pipe-separated command and loads the returned tagged
' text into a table of the shared BPXMLDataset, named after the command's first segment unless a
' name is passed. A first call reads the definition block into one typed column per field. The
' data is then handled in one of two ways: by default, each record's F1..Fn values are cut out by
' string search and converted to the column types; when the fifth segment holds [indexrange], the
' text is wrapped as an XML document, read with DataSet.ReadXml, renamed by position and merged.
' When the fourth segment holds [next, the existing table is kept and records are appended, so
' such a call relies on an earlier call having built the table. The function returns an empty
' string on success, "ENDE" when GetData yields Nothing, and otherwise "FEHLER" or a message text.
Imports BpNT
Imports System.Xml
Module mdlBPXMLEinlesen
    ''' <summary>
    ''' Kept across calls: results stay here and the return value only carries status text, so a
    ''' [next call can append to a table built before.
    ''' </summary>
    Public BPXMLDataset As New DataSet
    Public MDLErgebnis As String = ""
    ''' <summary>
    ''' Bestellpositionen einlesen und in Form bringen
    ''' </summary>
    Public Function BPXML2Dataset(MicrotechDataLanguageBefehl As String, Optional Tabellenname As String = "") As String
        Dim XMLDefinition As String = ""
        Dim FieldName As String = ""
        Dim FieldValue As String = ""
        Dim iCount As Int32 = 0
        Dim drTemp As DataRow
        Dim iAnzahlSpalten As Int32 = 0
        Dim iSpalte As Int32 = 0
        Dim FieldType As String = ""
        Dim sw As New Stopwatch
        Dim XML As String = ""
        Dim XMLMerge As String = ""
        Dim strDS As IO.StringReader = Nothing
        ' Segment 0 gives the default table name, segment 3 may switch on appending and segment 4
        ' may switch on indexrange.
        Dim stBefehl() As String = MicrotechDataLanguageBefehl.Split("|"c)
        Dim bIndexrange As Boolean = False
        Dim spFieldNamen As New List(Of String)

        Dim bNextRecordEnabled As Boolean = False
        Dim iSchleifenCount As Integer = 0
        spFieldNamen.Clear()
        ' A command without any pipe splits into one segment, so this test is skipped and the pipe
        ' check below rejects it.
        If stBefehl.Length > 3 AndAlso InStr(stBefehl(3).ToLower, "[next") > 0 Then
            bNextRecordEnabled = True
        End If
        If InStr(MicrotechDataLanguageBefehl, "|") = 0 Then
            Meldung = "Falsche MicrotechDataLanguage Anfrage: " & MicrotechDataLanguageBefehl
            Try
                Protokoll.WriteEntry(Meldung, 999)
            Catch ex As Exception

            End Try
            Return "FEHLER"
        End If

        Try
            ' Commands with fewer than five segments throw IndexOutOfRangeException here; the
            ' empty Catch leaves bIndexrange False.
            If InStr(stBefehl(4).ToLower, "[indexrange]") > 0 Then
                bIndexrange = True
            End If

        Catch ex As Exception

        End Try
        If Tabellenname = "" Then
            ' Text before the first pipe, uppercased, e.g. "Artikel|x|y" gives the table ARTIKEL.
            Tabellenname = Left(MicrotechDataLanguageBefehl, InStr(MicrotechDataLanguageBefehl, "|") - 1).ToUpper
        End If

        ' In append mode the table keeps its columns and rows, and the definition block is not
        ' parsed.
        If bNextRecordEnabled = False Then
            'wenn ein Dataset vorhnden ist, dann muss dieser entfernt werden - die Table wird dann neu erzeugt
            If BPXMLDataset.Tables.Contains(Tabellenname) Then
                BPXMLDataset.Tables.Remove(Tabellenname)
            End If

            BPXMLDataset.Tables.Add(Tabellenname)
        End If
        sw.Reset()
        sw.Start()
        Try
            XML = BPapp.GetData(MicrotechDataLanguageBefehl)
        Catch ex As Exception
            Meldung = "Ein Fehler ist aufgetreten beim Versuch die Daten zu lesen: " & ex.Message
            Return Meldung
        End Try

        If IsNothing(XML) Then
            Return "ENDE"
        End If
        If InStr(XML, "<F1>Fehlermeldung:") > 0 Then
            Meldung = "Da stimmt was nicht mit dem MicrotechDataLanguageBefehl: " & vbCrLf
            ' Adding 4 skips the opening <F1> tag, so only the error text up to </F1> goes into
            ' the reply, followed by the command.
            XML = Mid(XML, InStr(XML, "<F1>Fehlermeldung") + 4)
            XML = Left(XML, InStr(XML, "</F1>") - 1) & vbCrLf
            Meldung = Meldung & XML & MicrotechDataLanguageBefehl
            Try
                Protokoll.WriteErrorEntry("BPXML2Dataset: " & Meldung)
            Catch ex As Exception

            End Try
            Return Meldung
        End If

        ' A missing-data exception is logged as an ordinary entry and any other as an error; both
        ' return the message rather than an empty string.
        If InStr(XML, "<FieldName>ExceptionMeld</FieldName>") > 0 Then
            'Fehler aufgetreten
            If InStr(XML, "(Keine Daten verfügbar)") > 0 Then
                Meldung = "Keine Daten verfügbar."
                Protokoll.WriteEntryProcedure(Meldung, 999)
            Else
                Meldung = "Ein Fehler ist beim Auslesen der Datenbank aufgetreten."
                Protokoll.WriteErrorEntry(Meldung & vbCrLf & XML)
            End If
            Return Meldung
        End If

        'Structure Prüfen/einlesen
        If bNextRecordEnabled Then
        Else
            'XML Structure ermitteln
            If InStr(XML, "</Definition>") = 0 Then
                Meldung = "Es scheint keine gültige XML Datei zu sein."
                Protokoll.WriteErrorEntry(Meldung & vbCrLf & XML)
                Return "FEHLER"
            Else
                'XML Struktur in DataSet einlesen
                sw.Reset()
                sw.Start()
                ' Left stops two characters before </Definition> and Mid drops the first 14
                ' characters, leaving only the per-field lines.
                XMLDefinition = Left(XML, InStr(XML, "</Definition>") - 3)
                XMLDefinition = Mid(XMLDefinition, 15)
                Dim stXMLDefinitionTemp() As String = XMLDefinition.Split(Environment.NewLine)
                'Feldinfo auslesen
                For iGlobal = 0 To CInt(stXMLDefinitionTemp.Length / 6) - 1
                    ' 11 is the length of "<FieldName>", and Left then cuts at the last "<", e.g.
                    ' "<FieldName>ArtNr</FieldName>" becomes "ArtNr"; the type line is cut the
                    ' same way.
                    FieldName = Mid(stXMLDefinitionTemp(iGlobal * 6 + 1), InStr(stXMLDefinitionTemp(iGlobal * 6 + 1), "<FieldName>") + 11)
                    FieldName = Left(FieldName, InStrRev(FieldName, "<") - 1)
                    ' Names are kept in definition order, also for fields that get a placeholder
                    ' column. Later they rename the ReadXml columns by position.
                    spFieldNamen.Add(FieldName)
                    FieldType = Mid(stXMLDefinitionTemp(iGlobal * 6 + 3), InStr(stXMLDefinitionTemp(iGlobal * 6 + 3), "<Type>") + 6)
                    FieldType = Left(FieldType, InStrRev(FieldType, "<") - 1)
                    ' Indexrange makes every column String, matching the string columns that
                    ' ReadXml infers when it reads without a schema, so Merge finds equal types.
                    If bIndexrange Then
                        FieldType = "fdaString"
                    End If
                    ' An unknown type is only logged, and the field still gets a placeholder
                    ' string column below.
                    Select Case FieldType
                        Case "fdaString", "fdaUnicodeString"
                            Try
                                BPXMLDataset.Tables(Tabellenname).Columns.Add(FieldName, System.Type.GetType("System.String"))
                            Catch ex As Exception
                                ' Columns.Add throws DuplicateNameException for a repeated name.
                                ' Unless IsIde() is true, the error is dropped and the field gets
                                ' a placeholder column below.
                                If IsIde() Then Debugger.Break()
                            End Try
                        Case "fdaDouble"
                            Try
                                BPXMLDataset.Tables(Tabellenname).Columns.Add(FieldName, System.Type.GetType("System.Double"))
                            Catch ex As Exception
                                If IsIde() Then Debugger.Break()
                            End Try

                        Case "fdaBoolean"
                            Try
                                BPXMLDataset.Tables(Tabellenname).Columns.Add(FieldName, System.Type.GetType("System.Boolean"))
                            Catch ex As Exception
                                If IsIde() Then Debugger.Break()
                            End Try

                        Case "fdaDateTime"
                            Try
                                BPXMLDataset.Tables(Tabellenname).Columns.Add(FieldName, System.Type.GetType("System.DateTime"))
                            Catch ex As Exception
                                If IsIde() Then Debugger.Break()
                            End Try

                        Case "fdaInteger"
                            Try
                                BPXMLDataset.Tables(Tabellenname).Columns.Add(FieldName, System.Type.GetType("System.Int32"))
                            Catch ex As Exception
                                If IsIde() Then Debugger.Break()
                            End Try
                        Case ("OBJECT")
                            Try
                                BPXMLDataset.Tables(Tabellenname).Columns.Add(FieldName, System.Type.GetType("System.Object"))
                            Catch ex As Exception
                                If IsIde() Then Debugger.Break()
                            End Try
                        Case Else
                            Meldung = "BPXML2Dataset: unbekannter typ: '" & FieldType & "' bei Feldname: '" & FieldName & "'"
                            Try
                                Protokoll.WriteErrorEntry(Meldung)
                            Catch ex As Exception

                            End Try

                    End Select
                    ' Platzhalter, damit die Spaltennummer zur Feldnummer passt
                    If BPXMLDataset.Tables(Tabellenname).Columns.Count <= iGlobal Then
                        ' The count is still at most iGlobal only when no column was added for
                        ' this field; an empty name, used when FieldName is already taken, makes
                        ' the collection assign a default ColumnN name, so this add cannot fail on
                        ' the duplicate.
                        BPXMLDataset.Tables(Tabellenname).Columns.Add(If(BPXMLDataset.Tables(Tabellenname).Columns.Contains(FieldName), "", FieldName), System.Type.GetType("System.String"))
                    End If
                Next


            End If
        End If


        'ColumnsCoutn
        iAnzahlSpalten = BPXMLDataset.Tables(Tabellenname).Columns.Count

        'XML Daten übernehmen / Structure anpassen
        If bNextRecordEnabled Then
            ' Append-mode replies carry no definition block, so the whole text is data.
            XMLMerge = XML
        Else
            ' Skips the 13-character </Definition> tag plus the two characters after it.
            XMLMerge = Mid(XML, InStr(XML, "</Definition>") + 15)
        End If

        If bIndexrange Then

        Else
            If XMLMerge.EndsWith(vbCrLf) Then XMLMerge = Left(XMLMerge, XMLMerge.Length - 2)
            sw.Reset()
            sw.Start()
            iCount = 0
            ' A record is read only while the closing tag of the last column followed by CRLF
            ' remains, e.g. "</F3>" and CRLF for three columns, so text without a complete last
            ' field adds no row.
            Do While InStr(XMLMerge, "</F" & iAnzahlSpalten.ToString & ">" & vbCrLf) > 0
                drTemp = BPXMLDataset.Tables(Tabellenname).NewRow
                'Zeile mit Daten belegen
                For iSPalte = 1 To iAnzahlSpalten
                    ' Drops everything up to and including the opening tag, e.g. the 4 characters
                    ' of "<F2>".
                    XMLMerge = Mid(XMLMerge, InStr(XMLMerge, "<F" & iSPalte.ToString & ">") + ("<F" & iSPalte.ToString & ">").Length)

                    ' Only the closing tag followed by CRLF ends a value, so the text between the
                    ' tags is taken as it stands.
                    FieldValue = Left(XMLMerge, InStr(XMLMerge, "</F" & iSPalte.ToString & ">" & vbCrLf) - 1)

                    ' Removes the value and most of its closing tag; whatever is left is skipped
                    ' by the next search for an opening tag.
                    XMLMerge = Mid(XMLMerge, FieldValue.Length + ("</F" & iSPalte.ToString & ">" & vbCrLf).Length)

                    'Dataset auf Type anpassen
                    Select Case BPXMLDataset.Tables(Tabellenname).Columns(iSPalte - 1).DataType.FullName
                        Case ("System.String")
                            ' Only a column named ARTNR, in any case, gets HTML entities decoded,
                            ' e.g. "&amp;" becomes "&".
                            If BPXMLDataset.Tables(Tabellenname).Columns(iSPalte - 1).ColumnName.ToUpper = "ARTNR" Then
                                FieldValue = System.Web.HttpUtility.HtmlDecode(FieldValue)
                            End If
                            drTemp(BPXMLDataset.Tables(Tabellenname).Columns(iSPalte - 1)) = FieldValue
                        Case ("System.Double")
                            ' Each conversion helper gets the raw text and a second argument: 0
                            ' for Double and Int32, False for Boolean and a fixed date for
                            ' DateTime.
                            drTemp(BPXMLDataset.Tables(Tabellenname).Columns(iSPalte - 1)) = DoubleNOTDBNull(FieldValue, 0)
                        Case ("System.Boolean")
                            drTemp(BPXMLDataset.Tables(Tabellenname).Columns(iSPalte - 1)) = BooleanNotDBnull(FieldValue, False)
                        Case ("System.DateTime")
                            drTemp(BPXMLDataset.Tables(Tabellenname).Columns(iSPalte - 1)) = DateNOTDBNull(FieldValue, #1/1/1900#)
                        Case ("System.Int32")
                            drTemp(BPXMLDataset.Tables(Tabellenname).Columns(iSPalte - 1)) = IntegerNotDBNull(FieldValue, 0)
                        Case ("System.Object")
                            drTemp(BPXMLDataset.Tables(Tabellenname).Columns(iSPalte - 1)) = FieldValue
                        Case Else

                            Meldung = "Datentyp nicht definiert: " & BPXMLDataset.Tables(Tabellenname).Columns(iSPalte - 1).DataType.FullName
                            Try
                                Protokoll.WriteErrorEntry(Meldung)
                                Return Meldung
                            Catch ex As Exception

                            End Try
                            Continue For
                    End Select
                Next

                iCount = iCount + 1
                ' The row is added only after all columns are filled, so each row holds one
                ' complete record.
                BPXMLDataset.Tables(Tabellenname).Rows.Add(drTemp)
            Loop

            ' The string-search path ends here without logging its time; an empty string signals
            ' success.
            Return ""
        End If
        ' Renaming the Data wrapper to the table name makes ReadXml create a table called
        ' Tabellenname; only tags followed by CRLF are replaced.
        XMLMerge = XMLMerge.Replace("<Data>" & vbCrLf, "<" & Tabellenname & ">" & vbCrLf)
        XMLMerge = XMLMerge.Replace("</Data>" & vbCrLf, "</" & Tabellenname & ">" & vbCrLf)
        sw.Reset()
        sw.Start()
        Dim XMLTemp As String = ""
        ' The declaration and the root element BPXMLDATASET with default namespace "NetFrameWork"
        ' turn the fragment into one parseable document.
        XMLTemp = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " standalone=" & Chr(34) & "yes" & Chr(34) & "?>" & vbCrLf
        XMLTemp = XMLTemp & "<BPXMLDATASET xmlns=" & Chr(34) & "NetFrameWork" & Chr(34) & ">" & vbCrLf
        XMLMerge = XMLTemp & XMLMerge
        XMLMerge = XMLMerge & vbCrLf & "</BPXMLDATASET>"
        Dim dsTemp As New DataSet("XMLDaten")
        Dim xm As XmlTextReader
        Try
            strDS = New IO.StringReader(XMLMerge)
            xm = New XmlTextReader(strDS)
            ' With no resolver, references to external resources in the text are not fetched.
            xm.XmlResolver = Nothing
            dsTemp.ReadXml(xm)
        Catch ex As Exception
            Meldung = "Ein Fehler ist aufgetreten beim Versuch die Daten zu lesen: " & ex.Message
            Protokoll.WriteErrorEntry(Meldung)
            Return Meldung
        End Try
        Dim iSpaltenSoll As Integer = 0

        ' Renames ReadXml's columns by position to the definition names so Merge matches them to
        ' the columns built above; in append mode the list is empty and the names stay as read.
        For Each txTemp As String In spFieldNamen
            dsTemp.Tables(Tabellenname).Columns(iSpaltenSoll).ColumnName = txTemp
            iSpaltenSoll = iSpaltenSoll + 1
        Next

        ' Merge finds the target table by name and adds the rows read into dsTemp.
        BPXMLDataset.Merge(dsTemp.Tables(Tabellenname))
        ' Measures only from the restart before the document was built, covering reading, renaming
        ' and merging.
        Meldung = "Zeit zum Einlesen gesamt: " & sw.ElapsedMilliseconds.ToString & "ms"
        Protokoll.WriteEntryProcedure(Meldung, 999)
        dsTemp.Dispose()
        Return ""


    End Function

End Module
