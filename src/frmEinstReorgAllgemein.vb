''' <summary>
''' A settings form for reorganisation tasks. Its fields are filled from the "APPPARAMETER" store on
''' load and written back to it on closing, so edits persist when the form closes. Buttons let the
''' user pick a JPEG background image, set the stored sync date back to an early date, reset the
''' article upload markers, and run a repair that copies the attribute slots of each main article in
''' BPArtikel onto its variants in BPArtikel2. The repair depends on both shared record sets and on
''' the global slot count BPAnzahl_freigeschalteter_Artikelvarianten.
''' </summary>
Public Class frmEinstReorgAllgemein


    Private Sub frmEinstReorgZeiten_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Uses the same store and arguments as the load handler, so every field loaded there is
        ' saved here, including values changed by the buttons below.
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
    End Sub

    Private Sub frmEinstReorgZeiten_Load(sender As Object, e As EventArgs) Handles Me.Load

        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)

        ' Logs that the module was opened, with the same level 999 used by every log call in this
        ' form.
        Protokoll.WriteEntry("Modul: Einstellungen->Reorg Allgemein wurde aufgerufen", 999)

        ' auf Standard zurückfallen
        cmdDBSync.BackColor = SystemColors.Control


    End Sub

    Private Sub cmdSCOHINTERGRUNDBILD_Click(sender As Object, e As EventArgs) Handles cmdSCOHINTERGRUNDBILD.Click
        Dim dlg As New OpenFileDialog

        dlg.DefaultExt = "jpg"


        ' Defaultverzeichnis einstellen

        If System.IO.File.Exists(txtASCFHINTERGRUNDBILD.Text) = True Then
            ' Only the folder of the existing file is used.
            dlg.InitialDirectory = System.IO.Path.GetDirectoryName(txtASCFHINTERGRUNDBILD.Text)
        Else
            Try
                ' Keeps the text up to and including the last backslash, so a missing
                ' "D:\Bilder\alt.jpg" opens in "D:\Bilder\". With no backslash, InStrRev returns 0
                ' and the directory becomes empty. Any exception falls back to the C: root.
                dlg.InitialDirectory = Strings.Left(txtASCFHINTERGRUNDBILD.Text, InStrRev(txtASCFHINTERGRUNDBILD.Text, "\"))
            Catch ex As Exception
                dlg.InitialDirectory = "C:\"
            End Try

        End If

        ' Only .jpg files can be chosen, matching DefaultExt above.
        dlg.Filter = "Bilder|*.jpg;"
        dlg.Multiselect = False

        ' Wurde eine Datei ausgewählt ?
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' an TextElement zuweisen
            txtASCFHINTERGRUNDBILD.Text = dlg.FileName
        End If


    End Sub

    Private Sub cmdDBSync_Click(sender As Object, e As EventArgs) Handles cmdDBSync.Click

        ' das wird bewirken, dass irgendwann mal einen Vollabgleich gestartet wird.

        FBSetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, "01/01/1900", "APPPARAMETER", Nothing)

        ' A green fade shows that the reset was issued during this session.
        Me.cmdDBSync.Style.FadeColor = Color.LightGreen


    End Sub

    ''' <summary>
    ''' Runs in two passes per record: main articles flagged in Variantenkz pass their attribute
    ''' slots to every variant that refers to them through ArtNrAMV. A main article that still has
    ''' ArtNrAMV filled then has that field cleared.
    ''' </summary>
    Private Sub cmdBPAuspraegungprüfen_Click(sender As Object, e As EventArgs) Handles cmdBPAuspraegungprüfen.Click
        ' alle büro+ - Artikel abarbeiten
        Dim AktuelleHauptArtikelNummer As String = ""
        Dim AktuelleVariantenArtikelNummer As String = ""

        ' Declared with New Integer, so it starts at 0. It serves as the slot index in both copy
        ' loops.
        Dim AnzahlAuspraegungen As New Integer
        ' Counts every processed BPArtikel record, not only variants. It drives the progress bar.
        Dim AnzahlDerGeprüftenVarianten As Integer


        ' Indices 0 to 10 exist and only 1 upward are used. A variant count above 10 throws here,
        ' and the outer Catch then ends the whole run, logs it and reports the abort.
        Dim AusprägungsArray(10) As Integer

        Meldung = "Was macht diese Funktion ?" & vbNewLine

        Meldung = Meldung & "Wenn Variantenartikel im büro+ nachträglich mehr Ausprägungen erhalten oder Artikel später vom Standard- zum Hauptartikel werden, " & vbNewLine
        Meldung = Meldung & "Dann kann es passieren, dass zwar im büro+ die Daten dargestellt werden, die Information bei der Variante in der Datenbank aber nicht stehen." & vbNewLine
        Meldung = Meldung & "Diese Funktion korrigiert das." & vbNewLine

        Meldung = Meldung & "Der Vorgang würde sofort nach Bestätigung durchgeführt werden und lässt sich nicht abbrechen." & vbNewLine


        Meldung = Meldung & vbNewLine
        Meldung = Meldung & "Sollen wirklich alle Variantenartikel im büro+ geprüft werden?"

        ' Wenn alle Informationen gelesen wurden und verstanden sind 
        Dim DR As DialogResult
        ' Button2, "No", is the default, so pressing Enter does not start a run that cannot be
        ' cancelled.
        DR = MessageBox.Show(Meldung, "Variantenartikel im büro+ prüfen?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

        If DR = Windows.Forms.DialogResult.No Then
            Return

        End If

        ' KONTROLLE
        Meldung = "Stop - hier geht es nur weiter, wenn bestätigt wird, dass eine Datensicherung der büro+ Datenbank vorhanden ist!"

        ' Wenn alle Informationen gelesen wurden und verstanden sind 
        DR = MessageBox.Show(Meldung, "Datensicherung vorhanden?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

        If DR = Windows.Forms.DialogResult.No Then
            Return
        End If

        BPArtikel.Indices("Nr").Select()
        BPArtikel.First()

        pBarFortschritt.Minimum = 0
        ' The counter reaches at most RecordCount, one below Maximum. Any out-of-range value is
        ' swallowed by the Try around the assignment.
        pBarFortschritt.Maximum = BPArtikel.RecordCount + 1
        pBarFortschritt.Value = 0
        pBarFortschritt.Visible = True
        lblFortschritt.Visible = True

        Try
            Do While BPArtikel.Eof = False

                If BooleanNotDBnull(BPArtikel.Fields("Variantenkz").Value, False) = True Then

                    ' The main article number comes from BPARTIKEL_ARTNR rather than from a
                    ' BPArtikel field. It is captured before the search so that it can be used as
                    ' the key.
                    AktuelleHauptArtikelNummer = StringNOTDBNull(BPARTIKEL_ARTNR.Text, "")
                    For AnzahlAuspraegungen = 1 To BPAnzahl_freigeschalteter_Artikelvarianten
                        ' Missing or null slot values are stored as 0, and those zeros are later
                        ' written to the variants.
                        AusprägungsArray(AnzahlAuspraegungen) = IntegerNotDBNull(BPArtikel.Fields("VgbAusPVar" & AnzahlAuspraegungen.ToString).Value, 0)
                    Next

                    Protokoll.WriteEntry("Hauptartikelnummer: " & AktuelleHauptArtikelNummer, 999)
                    ' Variantenartikelnamme holen
                    BPArtikel2.Indices("AMVArtNr").Select()
                    ' With KeyFieldCount 1, GotoKey matches on ArtNrAMV alone and lands on the
                    ' first variant of this main article. It returns False if there is none.
                    BPArtikel2.SetKey()
                    BPArtikel2.Fields("ArtNrAMV").AsString = AktuelleHauptArtikelNummer
                    BPArtikel2.KeyFieldCount = 1
                    If BPArtikel2.GotoKey Then
                        ' Relies on the AMVArtNr index keeping all variants of one main article
                        ' next to each other. The walk stops at the first record with a different
                        ' main article number or at end of file.
                        Do While BPArtikel2.Fields("ArtNrAMV").Text = AktuelleHauptArtikelNummer And BPArtikel2.Eof = False


                            ' jetzt seine Auspräg ändern

                            BPArtikel2_Edit()
                            For AnzahlAuspraegungen = 1 To BPAnzahl_freigeschalteter_Artikelvarianten
                                BPArtikel2.Fields("VGBAusPVar" & AnzahlAuspraegungen.ToString).Value = AusprägungsArray(AnzahlAuspraegungen)
                            Next
                            ' Each variant is posted on its own, so an exception part way through
                            ' leaves the earlier variants already changed.
                            BPArtikel2.Post()
                            Protokoll.WriteEntry("--- Variante: " & BPArtikel2_ArtNr.Text, 999)

                            BPArtikel2.Next()
                        Loop
                    End If



                End If

                ' habs ja schon repariert. Wieder heraus löschen

                If BPAnzahl_freigeschalteter_Artikelvarianten > 0 Then
                    Try
                        ' die Standardartikel sind je nach büro+ Version vielleicht schon in der oberen nach oben verschobenn?
                        ' da habt ihr diese lästige Fehlermeldung

                        'Wenn ArtNrAMV gefüllt ist, dann ist der Artikel ein normaler Variantenartikel
                        If BooleanNotDBnull(BPArtikel.Fields("VariantenKz").Value, False) = True Then
                            ' A record flagged as a main article must not carry a main article
                            ' reference. Errors from this cleanup are swallowed so that the loop
                            ' continues.
                            If StringNOTDBNull(BPArtikel.Fields("ArtNrAMV").Text, "") <> "" Then
                                BPArtikel_Edit()
                                BPArtikel.Fields("ArtNrAMV").Text = ""
                                BPArtikel.Post()

                                ' AktuelleHauptArtikelNummer holds the current record here,
                                ' because the same Variantenkz check set it earlier in this pass.
                                Protokoll.WriteEntryProcedure("Beim Artikel: " & AktuelleHauptArtikelNummer & " wurde im Feld ArtNrAMV der vorhandene (falsche) Wert entfernt.", 999)

                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If

                ' The cursor moves only after both passes, so the cleanup edits the same record
                ' whose slots were just copied.
                BPArtikel.Next()
                AnzahlDerGeprüftenVarianten = AnzahlDerGeprüftenVarianten + 1

                ' Anzeige Fortschritt
                Try
                    pBarFortschritt.Value = AnzahlDerGeprüftenVarianten
                Catch ex As Exception

                End Try

            Loop
        Catch ex As Exception
            ' Any exception in the copy pass ends the whole run. Records processed before it keep
            ' their changes.
            Protokoll.WriteEntry("Abbruch bei Artikel: " & AktuelleHauptArtikelNummer & " - " & ex.Message, 999)
            pBarFortschritt.Visible = False
            lblFortschritt.Visible = False
            MessageBox.Show("Vorgang abgebrochen bei Artikel: " & AktuelleHauptArtikelNummer & vbNewLine & ex.Message)
            Return
        End Try
        pBarFortschritt.Visible = False
        lblFortschritt.Visible = False


        MessageBox.Show("Alles abgearbeitet.")


    End Sub

    Private Sub cmdReDoArtikelupload_Click(sender As Object, e As EventArgs) Handles cmdReDoArtikelupload.Click
        Dim sSQL As String = ""


        ' alle Synctabellen
        sSQL = "Update sync_n_artikel set ltzsync = NULL;"
        ' Sets the last-sync marker to NULL on every row of sync_n_artikel, with no WHERE clause.
        FBExecuteSQLNonQuery(sSQL, Nothing)

        ' The tab is only whitespace inside the SQL text. The parameter row is addressed by
        ' Paraname.
        sSQL = "update APPParameter set Datevalue = '01.01.1901'" & vbTab & "where Paraname = 'SYNCZEIT_ARTIK_LTZERFOLG';"
        FBExecuteSQLNonQuery(sSQL, Nothing)

        ' Keeps the date picker in line with the value just written, so the form shows the reset
        ' date.
        Me.dtpSYNCZEIT_ARTIK_LTZERFOLG.Value = "01.01.1901"

        chkReDoArtikelupload.Checked = True


    End Sub
End Class
