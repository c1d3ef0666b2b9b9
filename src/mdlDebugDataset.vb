Module mdlDebugDataset
    ''' <summary>
    ''' Kopiert die ersten Anzahl Datensätze in die Zwischenablage
    ''' </summary>
    ''' <param name="ds">Dataset welches angezeigt werden soll</param>
    ''' <param name="sTable">Tabelle die Angezeigt werden soll, es wird immer die erste Tabelle angezeigt, wenn kein Parter angegeben wurde</param>
    ''' <param name="Anzahl">Anzahl der anzuzeigenden Zeile, standard = 100, bei 0 werden alle Zeilen angezeigt.</param>
    Public Sub ShowDSInOutputWindow(ds As DataSet, Optional sTable As String = "", Optional Anzahl As Int32 = 100)
        Dim sZeile As String = ""
        Dim sSpalte As String = ""
        Dim dTab As DataTable
        Dim drZeile As Data.DataRow
        Dim dcSpalte As DataColumn
        Dim bFirst As Boolean
        Dim i As Int32

        Try
            If sTable = "" Then
                dTab = ds.Tables(0)
            Else
                dTab = ds.Tables(sTable)
            End If
        Catch ex As Exception
            MessageBox.Show("Fehler: " & ex.Message)
            Return
        End Try

        ' ds.Tables(name) returns Nothing for an unknown name instead of throwing, so this guard
        ' covers that case. A DataSet without tables has already failed above.
        If IsNothing(dTab) Then Return
        bFirst = True
        i = 0
        For Each drZeile In dTab.Rows
            If bFirst Then
                For Each dcSpalte In dTab.Columns
                    ' Byte array columns are left out here and in every row, so the header and the
                    ' values stay aligned.
                    If dcSpalte.DataType.Name <> "Byte[]" Then
                        Try
                            sSpalte = dcSpalte.ColumnName & "(" & dcSpalte.DataType.Name.ToString & ")" & vbTab
                        Catch ex As Exception

                        End Try

                        sZeile = sZeile & sSpalte
                    End If
                Next
                sZeile = sZeile & vbCrLf
                bFirst = False
            End If

            For Each dcSpalte In dTab.Columns
                If dcSpalte.DataType.Name <> "Byte[]" Then
                    Try
                        sSpalte = StringNOTDBNull((drZeile(dcSpalte)), "DBNULL") & vbTab
                    Catch ex As Exception

                    End Try
                    sZeile = sZeile & sSpalte
                End If
            Next
            sZeile = sZeile & vbCrLf
            i = i + 1
            ' Anzahl = 0 means no limit. A negative Anzahl never equals i either, so it also
            ' copies every row. With 100, the loop stops after 100 data rows.
            If Not Anzahl = 0 And i = Anzahl Then
                Exit For
            End If
        Next

        Try
            My.Computer.Clipboard.SetText(sZeile)
        Catch ex As Exception

        End Try


    End Sub

End Module
