' Collects, on a BackgroundWorker, the article numbers touched since the last successful run and
' passes them to Shipping_Instock_setzen. DoWork reads stored last-success times and narrows
' BPLager, BPArtikel, BPVorgang and BPVorgangArchiv to records changed since then. For documents
' it also walks their positions, and each article number found is added once to a single list. The
' worker sends UI updates only through ReportProgress with a BGWProgress value, which
' ProgressChanged turns into label, progress bar and status grid entries. New last-success times
' are saved only when every scan runs to the end without cancellation.
Imports PureComponents.EntrySet.Controls
Imports SautinSoft
Imports BrareNo.mdlKonstanten
Imports BrareNo.mdlAllgemein
Imports combit.ListLabel19
Imports BrareNo.mdlListLabel
Imports BrareNo.mdlLL_Debugger
Imports BrareNo.mdlLL_Felder
Imports FirebirdSql.Data.FirebirdClient
Imports BrareNo.mdlFBDatenbank
Imports PureComponents.ActionSet
Imports BrareNo.mdlConnectProgramme
Imports BrareNo.mdlCSVDateiProduktion
Imports BpNT
Imports BrareNo.mdlBrareNo

Partial Public Class frmAbgleich
    Inherits System.Windows.Forms.Form

#Region "Backgroundworker"
    ''' <summary>
    ''' Runs in four fixed stages (stock, article sales, documents, archived documents) that all
    ''' feed ReZählerListe. The list is consumed once at the end, so a stage can be dropped or added
    ''' without touching the others as long as it adds to that list before the final hand-off.
    ''' </summary>
    Private Sub BGWUP_LagerUndUmsatz_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BGWUP_LagerUndUmsatz.DoWork
        Dim bgw As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
        Dim BGWProgress As BGWProgress

        Dim UmsatzCheck As Boolean
        Dim Zaehler As Integer
        ' Distinct article numbers gathered by every stage. Each Add is guarded by Contains, so an
        ' article seen in several stages is passed on once. A null number is stored as "" and,
        ' like any other value, only once.
        Dim ReZählerListe As List(Of String)
        Dim IntAnzahl As Integer = 0
        Dim strBelegNR As String

        Dim Abgleichstart As Date
        Dim LtzCheckArtikelLager As Date
        Dim LtzCheckArtikelUmsatz As Date
        Dim LtzCheckVorgang As Date
        ' Base date for first runs. When DBSYNCDATUM is empty it falls back to 1 Jan 1900, so a
        ' first run would reach back to 12 Dec 1899.
        Dim CheckVorgangAb As Date = DateNOTDBNull(FBGetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, "APPPARAMETER", Nothing), #1/1/1900#)

        ' BGWProgress is a Structure: each ReportProgress call posts its own copy, so later writes
        ' here do not change a report already posted.
        BGWProgress = New BGWProgress
        ReZählerListe = New List(Of String)

        Zaehler = 0

        ' Taken before any query so that it, and not the end time, becomes the next run's starting
        ' point. Anything changed while the scans run then still falls inside the next window.
        Abgleichstart = Now
        strBelegNR = ""

        LtzCheckArtikelLager = DateNOTDBNull(FBGetProgrammParameter("SYNCZEIT_ARTIKLAGER_LTZERFOLG", FBProgramParameterType.DATE, "APPPARAMETER", Nothing), #1/1/1900#)
        LtzCheckArtikelUmsatz = DateNOTDBNull(FBGetProgrammParameter("SYNCZEIT_ARTIKUMSATZ_LTZERFOLG", FBProgramParameterType.DATE, "APPPARAMETER", Nothing), #1/1/1900#)
        LtzCheckVorgang = DateNOTDBNull(FBGetProgrammParameter("SYNCZEIT_ARTIKVORGANG_LTZERFOLG", FBProgramParameterType.DATE, "APPPARAMETER", Nothing), #1/1/1900#)
        UmsatzCheck = BooleanNOTDBNull(FBGetProgrammParameter("CHECK_KEIN_UMSATZ", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), False)

        ' CDate parses "01.01.1900" with the current culture; under a day.month.year culture it
        ' equals the #1/1/1900# fallback, which marks "never succeeded". Example: with DBSYNCDATUM
        ' 21 March, the first scan starts 1 March. A stored 10:30 becomes 10:20, overlapping the
        ' previous run by ten minutes.
        If LtzCheckArtikelLager = CDate("01.01.1900") Then
            LtzCheckArtikelLager = DateAdd(DateInterval.Day, -20, CheckVorgangAb)
        Else
            LtzCheckArtikelLager = DateAdd(DateInterval.Minute, -10, LtzCheckArtikelLager)
        End If

        Protokoll.WriteEntry("Lager wird geprüft ab: " & LtzCheckArtikelLager.ToString, 999)

        ' A true CHECK_KEIN_UMSATZ skips the sales stage entirely, and its last-success time is
        ' then neither shifted nor saved.
        If UmsatzCheck = True Then
            Protokoll.WriteEntry("Umsatzdaten sollen nicht geprüft werden.", 999)
        Else
            If LtzCheckArtikelUmsatz = CDate("01.01.1900") Then
                LtzCheckArtikelUmsatz = DateAdd(DateInterval.Day, -20, CheckVorgangAb)
            Else
                ' The sales window overlaps by two days instead of ten minutes. Example: last
                ' success on the 5th at 08:00 means scanning from the 3rd at 08:00.
                LtzCheckArtikelUmsatz = DateAdd(DateInterval.Day, -2, LtzCheckArtikelUmsatz)
            End If

            Protokoll.WriteEntry("Umsatz wird geprüft ab: " & LtzCheckArtikelUmsatz.ToString, 999)
        End If

        If LtzCheckVorgang = CDate("01.01.1900") Then
            LtzCheckVorgang = DateAdd(DateInterval.Day, -20, CheckVorgangAb)
        Else
            LtzCheckVorgang = DateAdd(DateInterval.Minute, -10, LtzCheckVorgang)
        End If

        Protokoll.WriteEntry("Vorgänge werden geprüft ab: " & LtzCheckVorgang.ToString, 999)

        ReZählerListe.Clear()

        ' On a lost connection no stage runs and no time is saved, so the next run covers the same
        ' window again.
        If ReCheckFBConnection() = False Then
            Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, "Verbindung zur Datenbank getrennt. ASCF muss neu gestartet werden", Meldungsfarbe.rot)
        Else
            Meldung = "Lagerveränderung ab " & LtzCheckArtikelLager.ToString & " wird geprüft."

            BGWProgress.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGWProgress.DGVStatusmeldung = Meldung

            bgw.ReportProgress(0, BGWProgress)

            Zaehler = 0

            ' BPLager keeps its range between runs, so the previous one is cleared before the
            ' index is switched and a new range set.
            If BPLager.IsRanged Then BPLager.CancelRange()
            BPLager.First()

            BPLager.Indices("LtzAend").Select()
            ' The range is built in a fixed order: select the index, call SetRangeStart and assign
            ' the lower bound to the key field, call SetRangeEnd and assign the upper bound, then
            ' ApplyRange. Values written to the field only count as bounds in this order.
            BPLager.SetRangeStart()

            BPLager.Fields("LtzAend").AsDateTime = LtzCheckArtikelLager
            BPLager.SetRangeEnd()
            BPLager.Fields("LtzAend").AsDateTime = Now
            BPLager.ApplyRange()
            ' Counts only the ranged records and is the total used for the progress percentage
            ' below.
            IntAnzahl = BPLager.RecordCount

            If IntAnzahl = 1 Then
                Meldung = IntAnzahl & " Lageränderung ab " & LtzCheckArtikelLager & " wird geprüft"
            Else
                Meldung = IntAnzahl & " Lageränderungen ab " & LtzCheckArtikelLager & " werden geprüft"
            End If

            If IntAnzahl = 0 Then
                Meldung = "Keine Lagerveränderung gefunden."
                Protokoll.WriteEntryProcedure(Meldung, 999)
                BGWProgress.Art = BGWProgressArt.DGVSTATUSMELDUNG
                BGWProgress.DGVStatusmeldung = Meldung
                bgw.ReportProgress(0, BGWProgress)
            Else
                Meldung = IntAnzahl & " Lagerbewegungen ab " & LtzCheckArtikelLager & " werden geprüft."
                Protokoll.WriteEntryProcedure("Lagerbewegung vergleichen: " & Meldung, 999)

                Zaehler = 0
                Do While BPLager.Eof = False
                    If ReZählerListe.Contains(StringNOTDBNull(BPLager_ArtNR.Text, "")) = False Then
                        ReZählerListe.Add(StringNOTDBNull(BPLager_ArtNR.Text, ""))
                    End If

                    Zaehler = Zaehler + 1

                    BGWProgress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                    BGWProgress.Labeltext = "Lager:"
                    BGWProgress.Counter = Zaehler
                    BGWProgress.Rekordanzahl = IntAnzahl
                    If IntAnzahl > 1 Then
                        ' The percentage is computed before the cursor moves, so four records
                        ' report 0, 25, 50 and 75. With a single record nothing is reported here.
                        bgw.ReportProgress(CInt(((Zaehler - 1) * 100) / (IntAnzahl)), BGWProgress)
                    End If

                    ' Leaving here skips the saves at the end, so a cancelled run repeats the same
                    ' window next time.
                    If bgw.CancellationPending = True Then
                        e.Cancel = True
                        Exit Sub
                    End If

                    BPLager.Next()
                Loop

                Meldung = Zaehler.ToString & " Lagerveränderungen gefunden."
                BGWProgress.Art = BGWProgressArt.DGVSTATUSMELDUNG
                BGWProgress.DGVStatusmeldung = Meldung
                bgw.ReportProgress(0, BGWProgress)
            End If

            Meldung = "-------- Ende Lagerbewegungprüfung. --------"
            Protokoll.WriteEntryProcedure("Lagerbewegung vergleichen: " & Meldung, 999)

            If UmsatzCheck = True Then
            Else
                If BPArtikel.IsRanged Then BPArtikel.CancelRange()
                BPArtikel.First()

                BPArtikel.Indices("LtzUmsatz").Select()
                BPArtikel.SetKey()

                ' Only LtzUmsDat is given as a bound, and KeyFieldCount is 1, so the range
                ' compares that single field.
                BPArtikel.KeyFieldCount = 1
                BPArtikel.SetRangeStart()

                BPArtikel.Fields("LtzUmsDat").AsDateTime = LtzCheckArtikelUmsatz
                BPArtikel.SetRangeEnd()
                ' Unlike the Now bound of the other stages, this upper bound is one day in the
                ' future, so sales dated up to tomorrow at the same time are still included.
                BPArtikel.Fields("LtzUmsDat").AsDateTime = DateAdd(DateInterval.Day, 1, Now)
                BPArtikel.ApplyRange()

                IntAnzahl = BPArtikel.RecordCount

                If IntAnzahl = 0 Then
                    Meldung = "Keine Artikelumsätze seit " & LtzCheckArtikelUmsatz.Day & "." & LtzCheckArtikelUmsatz.Month & " gefunden."
                    BGWProgress.Art = BGWProgressArt.DGVSTATUSMELDUNG
                    BGWProgress.DGVStatusmeldung = Meldung
                    bgw.ReportProgress(0, BGWProgress)
                Else
                    If IntAnzahl = 1 Then
                        Meldung = "1 Artikel ab " & LtzCheckArtikelUmsatz & " wird bzgl. letztem Umsatz geprüft"
                    Else
                        Meldung = IntAnzahl.ToString & " Artikel ab " & LtzCheckArtikelUmsatz & " werden bzgl. letztem Umsatz geprüft"
                    End If
                    Protokoll.WriteEntryProcedure(Meldung, 999)
                    BGWProgress.Art = BGWProgressArt.DGVSTATUSMELDUNG
                    BGWProgress.DGVStatusmeldung = Meldung
                    bgw.ReportProgress(0, BGWProgress)
                    Zaehler = 0
                    Do While BPArtikel.Eof = False
                        ' Articles whose last-sale date is empty or the 1900 default are counted
                        ' for progress but add no number.
                        If DateNOTDBNull(BPArtikel.Fields("LtzUmsDat").Value, #1/1/1900#) = CDate("01.01.1900") Then
                        Else
                            If ReZählerListe.Contains(StringNOTDBNull(BPARTIKEL_ARTNR.Text, "")) = False Then
                                ReZählerListe.Add(StringNOTDBNull(BPARTIKEL_ARTNR.Text, ""))
                            End If
                        End If

                        ' The cursor moves before counting, so four records report 25, 50, 75 and
                        ' 100.
                        BPArtikel.Next()
                        Zaehler = Zaehler + 1

                        BGWProgress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                        BGWProgress.Counter = Zaehler
                        BGWProgress.Rekordanzahl = IntAnzahl
                        BGWProgress.Labeltext = "Artikelumsatz:"

                        BGWProgress.Meldung = "ArtikelUmsatz Check -  " & Zaehler.ToString & "/" & IntAnzahl.ToString
                        If IntAnzahl > 0 Then
                            bgw.ReportProgress(CInt((Zaehler * 100) / (IntAnzahl)), BGWProgress)
                        End If

                        If bgw.CancellationPending = True Then
                            e.Cancel = True
                            Exit Sub
                        End If
                    Loop

                    ' This end marker is logged only when at least one article was in range.
                    Meldung = "-------- Ende Umsatzprüfung. --------"
                    Protokoll.WriteEntryProcedure("Artikelumsatz abgleichen: " & Meldung, 999)
                End If
            End If

            ' From here Zaehler counts document positions, while IntAnzahl counts documents.
            Zaehler = 0

            If BPVorgang.IsRanged Then BPVorgang.CancelRange()
            ' Here the index is selected before First, while the stock stage calls First before
            ' selecting its index.
            BPVorgang.Indices("LtzAend").Select()
            BPVorgang.First()

            BPVorgang.SetRangeStart()

            BPVorgang.Fields("LtzAend").AsDateTime = LtzCheckVorgang
            BPVorgang.SetRangeEnd()
            BPVorgang.Fields("LtzAend").AsDateTime = Now
            BPVorgang.ApplyRange()

            IntAnzahl = BPVorgang.RecordCount

            If IntAnzahl = 1 Then
                Meldung = IntAnzahl.ToString & " Vorgang ab: " & LtzCheckVorgang & " wird geprüft."
            Else
                Meldung = IntAnzahl.ToString & " Vorgänge ab: " & LtzCheckVorgang & " werden geprüft."
            End If

            Protokoll.WriteEntryProcedure(Meldung, 999)
            BGWProgress.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGWProgress.DGVStatusmeldung = Meldung
            bgw.ReportProgress(0, BGWProgress)

            Do While BPVorgang.Eof = False
                ' The document number is read before any position range is set and is kept for the
                ' inner loop's end test.
                strBelegNR = StringNOTDBNull(BPVorgang_BelegNr.Text, "")
                If BPVorgangposition.IsRanged Then BPVorgangposition.CancelRange()
                BPVorgangposition.Indices("Nr").Select()
                ' Lower and upper bound are the same document number, which narrows the positions
                ' to this one document.
                BPVorgangposition.SetRangeStart()

                BPVorgangposition_Belegnr.AsString = strBelegNR
                BPVorgangposition.KeyFieldCount = 1

                BPVorgangposition.SetRangeEnd()
                BPVorgangposition_Belegnr.AsString = strBelegNR
                BPVorgangposition.KeyFieldCount = 1
                BPVorgangposition.ApplyRange()

                ' The number comparison also stops the loop once the cursor leaves this document's
                ' positions.
                Do While BPVorgangposition.Eof = False And StringNOTDBNull(BPVorgangposition_Belegnr.Text, "") = strBelegNR
                    If ReZählerListe.Contains(StringNOTDBNull(BPVorgangposition_ArtNr.Text, "")) = False Then
                        ReZählerListe.Add(StringNOTDBNull(BPVorgangposition_ArtNr.Text, ""))
                    End If
                    BPVorgangposition.Next()
                    If bgw.CancellationPending = True Then
                        e.Cancel = True
                        Exit Sub
                    End If
                    ' Counts positions across all documents. Example: two documents with three
                    ' positions each give 3/2 after the first document, i.e. 150 percent.
                    ' ProgressChanged then caps the label at 2/2 and the bar just below its
                    ' maximum.
                    Zaehler = Zaehler + 1
                Loop

                BPVorgang.Next()
                BGWProgress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                BGWProgress.Counter = Zaehler
                BGWProgress.Rekordanzahl = IntAnzahl
                BGWProgress.Labeltext = "Vorgänge:"
                BGWProgress.Meldung = "Vorgangprüfung: " & Zaehler.ToString & "/" & IntAnzahl.ToString
                If IntAnzahl > 0 Then
                    bgw.ReportProgress(CInt((Zaehler * 100) / (IntAnzahl)), BGWProgress)
                End If

                If bgw.CancellationPending = True Then
                    e.Cancel = True
                    Exit Sub
                End If

            Loop

            ' Same steps as the live documents, applied to the archive tables with the same start
            ' time LtzCheckVorgang.
            If BPVorgangArchiv.IsRanged Then BPVorgangArchiv.CancelRange()

            BPVorgangArchiv.Indices("LtzAend").Select()
            BPVorgangArchiv.First()

            BPVorgangArchiv.SetRangeStart()

            BPVorgangArchiv.Fields("LtzAend").AsDateTime = LtzCheckVorgang
            BPVorgangArchiv.SetRangeEnd()
            BPVorgangArchiv.Fields("LtzAend").AsDateTime = Now
            BPVorgangArchiv.ApplyRange()

            Zaehler = 0
            IntAnzahl = BPVorgangArchiv.RecordCount

            If IntAnzahl = 1 Then
                Meldung = IntAnzahl.ToString & " Vorgang im Archiv ab: " & LtzCheckVorgang & " wird geprüft."
            Else
                Meldung = IntAnzahl.ToString & " Vorgänge im Archiv ab: " & LtzCheckVorgang & " werden geprüft."
            End If

            Protokoll.WriteEntryProcedure(Meldung, 999)
            BGWProgress.Art = BGWProgressArt.DGVSTATUSMELDUNG
            BGWProgress.DGVStatusmeldung = Meldung
            bgw.ReportProgress(0, BGWProgress)

            Do While BPVorgangArchiv.Eof = False
                strBelegNR = StringNOTDBNull(BPVorgangArchiv_Belegnr.Text, "")
                If BPVorgangpositionArchiv.IsRanged Then BPVorgangpositionArchiv.CancelRange()
                BPVorgangpositionArchiv.Indices("Nr").Select()
                BPVorgangpositionArchiv.SetRangeStart()

                BPVorgangpositionArchiv_Belegnr.AsString = strBelegNR
                BPVorgangpositionArchiv.KeyFieldCount = 1

                BPVorgangpositionArchiv.SetRangeEnd()
                BPVorgangpositionArchiv_Belegnr.AsString = strBelegNR
                BPVorgangpositionArchiv.KeyFieldCount = 1
                BPVorgangpositionArchiv.ApplyRange()

                Do While BPVorgangpositionArchiv.Eof = False And StringNOTDBNull(BPVorgangpositionArchiv_Belegnr.Text, "") = strBelegNR
                    If ReZählerListe.Contains(StringNOTDBNull(BPVorgangpositionArchiv_ArtNr.Text, "")) = False Then
                        ReZählerListe.Add(StringNOTDBNull(BPVorgangpositionArchiv_ArtNr.Text, ""))
                    End If
                    BPVorgangpositionArchiv.Next()
                    If bgw.CancellationPending = True Then
                        e.Cancel = True
                        Exit Sub
                    End If
                    ' As in the live stage, this counts archived positions, not archived
                    ' documents.
                    Zaehler = Zaehler + 1
                Loop

                BPVorgangArchiv.Next()
                BGWProgress.Art = BGWProgressArt.FORTSCHRITTSANZEIGE
                BGWProgress.Counter = Zaehler
                BGWProgress.Rekordanzahl = IntAnzahl
                BGWProgress.Labeltext = "Vorgangarchiv::"
                BGWProgress.Meldung = "Vorgangarchivprüfung: " & Zaehler.ToString & "/" & IntAnzahl.ToString
                If IntAnzahl > 0 Then
                    bgw.ReportProgress(CInt((Zaehler * 100) / (IntAnzahl)), BGWProgress)
                End If

                If bgw.CancellationPending = True Then
                    e.Cancel = True
                    Exit Sub
                End If

            Loop
            Meldung = "-------- Ende Vorgangprüfung --------"
            Protokoll.WriteEntryProcedure("Artikelvorgänge abgleichen: " & Meldung, 999)

            ' Shipping_Instock_setzen is called only when at least one stage found an article.
            If ReZählerListe.Count > 0 Then
                Shipping_Instock_setzen(ReZählerListe)
            End If

            If UmsatzCheck = True Then
            Else
                ' The saved value is the start time, not the current time; together with the
                ' overlaps applied at the beginning, the next window reaches back before this run
                ' began.
                FBSetProgrammParameter("SYNCZEIT_ARTIKUMSATZ_LTZERFOLG", FBProgramParameterType.DATE, Abgleichstart, "APPPARAMETER", Nothing)

            End If
            FBSetProgrammParameter("SYNCZEIT_ARTIKVORGANG_LTZERFOLG", FBProgramParameterType.DATE, Abgleichstart, "APPPARAMETER", Nothing)
            FBSetProgrammParameter("SYNCZEIT_ARTIKLAGER_LTZERFOLG", FBProgramParameterType.DATE, Abgleichstart, "APPPARAMETER", Nothing)
        End If

        ' If cancellation arrives after the saves, the run is still marked cancelled even though
        ' the new times are already stored.
        If bgw.CancellationPending = True Then
            e.Cancel = True
            Exit Sub
        End If

        ' Set only when the worker is not cancelled at this final check.
        e.Result = 100
    End Sub

    ''' <summary>
    ''' Receives every BGWProgress value posted by DoWork and is the only place in this document
    ''' where the label and progress bar change.
    ''' </summary>
    Private Sub BGWUP_LagerUndUmsatz_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles BGWUP_LagerUndUmsatz.ProgressChanged
        Dim BGWProgress As BGWProgress
        ' Assigned from UserState as a copy of the structure, so clamping Counter below changes
        ' only this local value.
        BGWProgress = e.UserState

        Select Case BGWProgress.Art
            Case BGWProgressArt.FORTSCHRITTSANZEIGE
                ' The label is made visible on the first progress value, and Refresh repaints the
                ' form at once.
                If lblSyncStatusUpload.Visible = False Then
                    lblSyncStatusUpload.Visible = True
                    Me.Refresh()
                End If
                If BGWProgress.Rekordanzahl > 0 Then
                    ' Keeps the label from showing more than the total when Counter runs ahead of
                    ' it, as happens in the document stages.
                    If BGWProgress.Counter > BGWProgress.Rekordanzahl Then BGWProgress.Counter = BGWProgress.Rekordanzahl
                    lblSyncStatusUpload.Text = BGWProgress.Labeltext & " - " & CStr(BGWProgress.Counter) & "/" & CStr(BGWProgress.Rekordanzahl)
                Else
                    lblSyncStatusUpload.Text = BGWProgress.Labeltext
                End If
                ' A percentage above Maximum sets the bar one below it (with Maximum 100, 150
                ' shows as 99). A value equal to Maximum is used as given.
                If e.ProgressPercentage > PBarUpload.Maximum Then
                    PBarUpload.Value = PBarUpload.Maximum - 1
                Else
                    PBarUpload.Value = e.ProgressPercentage
                End If
            Case BGWProgressArt.DGVSTATUSMELDUNG
                ' Status text is added to the ARTIKEL grid in neutral colour and also written to
                ' the log.
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, BGWProgress.DGVStatusmeldung, Meldungsfarbe.neutral)
                Protokoll.WriteEntryProcedure(BGWProgress.DGVStatusmeldung, 999)

            Case BGWProgressArt.FEHLER
                ' Error messages use the Meldung field, not DGVStatusmeldung, and appear in red
                ' besides going to the error log.
                Abgleich_DGVStatus_Eintragen(DGVStatustabelle.ARTIKEL, BGWProgress.Meldung, Meldungsfarbe.rot)
                Protokoll.WriteErrorEntry("BGWUP_LagerUndUmsatz:" & BGWProgress.Meldung)

        End Select
    End Sub

#End Region

End Class
