' Edits the settings that decide how shipment tracking data is gathered: two transaction types to
' search in the archive, and two expressions for the shipping method and the shipping method type.
' The expressions are stored in the Feldzuweisungen table; the other fields are stored under
' APPPARAMETER. Load fills the combos and reads both expressions, and Shown restores the saved
' form values. A sample shipping archive record, found by its document number after a one second
' typing pause, supplies the variables that SetVorschauVersand uses to preview both expressions
' live. Closing the form writes everything back.
Imports BpNT
Imports PureComponents.General
Imports PureComponents.EntrySet
Imports combit.ListLabel19
Imports combit.ListLabel19.DataProviders
Public Class frmEinstSyncVorgangVersand
    Private AktuellesControl As System.Windows.Forms.Control

    Private Sub frmEinstSyncVorgangVersand_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim sql As String = ""
        Dim sqlfelder As String = ""
        Dim updatesql As String = ""
        ' The form fields go to APPPARAMETER first. Each expression is then saved in its own Try
        ' block, so a failed update is logged and does not stop the other one. Doubling single
        ' quotes keeps the SQL literal intact, for example O'Neil becomes O''Neil.
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
        sqlfelder = Replacestr(txtASCF_Versandart.Text, "'", "''")
        Try
            ' The used identifiers are taken from the raw expression text and escaped only
            ' afterwards, so that they match what the expression actually references.
            updatesql = Replacestr(LL_Get_UsedIdentifierslist(txtASCF_Versandart.Text), "'", "''")
            sql = "Update Feldzuweisungen set Feldzuweisung='" & sqlfelder & "', UsedIdentifiers='" & updatesql & "' where Feldzuweisungen.feldname='ASCF_VERSANDART';"
            FBExecuteSQLNonQuery(sql, Nothing)
        Catch ex As Exception
            Protokoll.WriteErrorEntry("VorgangVersandart Close:" & ex.Message)
        End Try

        ' Same save as above, for the shipping method type expression and its own Feldzuweisungen
        ' row.
        sqlfelder = Replacestr(txtASCF_VERSANDARTTYP.Text, "'", "''")
        Try
            updatesql = Replacestr(LL_Get_UsedIdentifierslist(txtASCF_VERSANDARTTYP.Text), "'", "''")
            sql = "Update Feldzuweisungen set Feldzuweisung='" & sqlfelder & "', UsedIdentifiers='" & updatesql & "' where Feldzuweisungen.feldname='ASCF_VERSANDARTTYP';"
            FBExecuteSQLNonQuery(sql, Nothing)
        Catch ex As Exception
            Protokoll.WriteErrorEntry("VorgangVersandart Close:" & ex.Message)
        End Try
    End Sub

    Private Sub frmEinstSyncVorgangVersand_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rawstr As String = ""
        Dim sql As String = ""
        Dim i As Integer = 0
        ' Meldung is not declared here. The help text built from it is shown in lblHinweis.
        Meldung = "So wird die Versand-Trackingnummer ermittelt:" & vbCrLf
        Meldung += "Es muss einen Vorgang im Vorgangarchiv zu der byzobestellung geben." & vbCrLf
        Meldung += "Anhand der Belegnummer dieses Vorgangs wird im Versandarchiv geprüft, ob es da ein Versandatensatz dazu gibt." & vbCrLf
        Meldung += "Alle gefundenen Trackingnummern werden mit Komma versehen dann in byzo übermittelt." & vbCrLf
        Meldung += "Wenn nur ein Vorgangart geprüft werden soll, stellen Sie beide Werte identisch ein." & vbCrLf

        Meldung += "Versandart Vorgabe: VERSANDARCHIV.VsdArtInfo" & vbCrLf
        Meldung += "Versandarttyp Vorgabe: VERSANDARCHIV.VsdArtInfo" & vbCrLf
        Meldung += "Wird benötigt, falls die Versandart nicht in den üblichen Feldern im büro+ enthalten ist." & vbCrLf
        Meldung += "Beide Werte sind üblicherweise identisch."

        lblHinweis.Text = Meldung

        ' Outside the IDE, the two code text boxes only shrink to zero size. The combo handlers
        ' still write the selected transaction code into them.
        If (Not IsIde()) Then
            txtVersandVorgangartArchiv.Size = New Size(0, 0)
            txtVersandVorgangart2Archiv.Size = New Size(0, 0)
        End If

        Dim entry As Collections.DictionaryEntry
        ComboVersandVorgangartArchiv.Items.Clear()
        ComboVersandVorgangart2Archiv.Items.Clear()

        ' Each item has the form "key, value", for example "10, Rechnung". Comboseleintragen and
        ' the SelectedIndexChanged handlers depend on the first comma to pull the key back out.
        For Each entry In BPVorgangarten_Hash
            rawstr = entry.Key.ToString & ", " & entry.Value.ToString
            ComboVersandVorgangartArchiv.Items.Add(rawstr)
            ComboVersandVorgangart2Archiv.Items.Add(rawstr)
        Next

        ComboVersandVorgangartArchiv.Items.Sort()
        ComboVersandVorgangart2Archiv.Items.Sort()

        ' This must run after the combos are filled, because it searches the items for the saved
        ' codes.
        Comboseleintragen()

        ComboBPVorschauDemoVersandarchiv.Items.Clear()
        'falls bereits Ranged, verwerfen
        If BPVersandArchiv.IsRanged Then BPVersandArchiv.CancelRange()
        BPVersandArchiv.First()
        ' At most 10 records are listed, each as "BelegNr - NA1,ort". The " - " separator is what
        ' ComboBPVersandDemoNr_Textchange cuts on to recover the document number.
        While BPVersandArchiv.Eof = False And i < 10
            rawstr = StringNOTDBNull(BPVersandarchiv_BelegNr.Text, "") & " - " & StringNOTDBNull(BPVersandArchiv.Fields("NA1").Text, "") & "," & StringNOTDBNull(BPVersandArchiv.Fields("ort").Text, "")
            ComboBPVorschauDemoVersandarchiv.Items.Add(rawstr)
            i = i + 1
            BPVersandArchiv.Next()
        End While

        Try
            ' This preselects the first sample only when nothing is shown yet and at least one
            ' record exists.
            If ComboBPVorschauDemoVersandarchiv.Text = "" And ComboBPVorschauDemoVersandarchiv.Items.Count > 0 Then
                ComboBPVorschauDemoVersandarchiv.SelectedIndex = 0
            End If
        Catch ex As Exception
        End Try


        ' Setting these texts raises their TextChanged handlers, which recompute the previews.
        sql = "Select Feldzuweisung from Feldzuweisungen where Feldname='ASCF_VERSANDART';"
        txtASCF_Versandart.Text = FBGetOneStringValue(sql, "FEHLERFEHLERFEHLER", Nothing)

        sql = "Select Feldzuweisung from Feldzuweisungen where Feldname='ASCF_VERSANDARTTYP';"
        txtASCF_VERSANDARTTYP.Text = FBGetOneStringValue(sql, "FEHLERFEHLERFEHLER", Nothing)

    End Sub

    Private Sub frmEinstSyncVorgangVersand_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' The saved values, including the checkbox, must be loaded before Combodarstellen reads
        ' the checkbox state.
        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)
        Me.Refresh()
        Combodarstellen(chkVersandstatus_uebermitteln.Checked)


        ' Without sample records there is nothing to evaluate against. The dialog buttons are
        ' disabled after Combodarstellen has run, so they stay off even if the checkbox enabled
        ' them.
        If ComboBPVorschauDemoVersandarchiv.Items.Count > 0 Then
            SetVorschauVersand()
        Else
            cmdASCF_Versandart.Enabled = False
            cmdASCF_VERSANDARTTYP.Enabled = False
        End If


    End Sub

#Region "Auswahl Informationen"
    ''' <summary>
    ''' One switch enables or disables the archive combos, both expression boxes and both dialog
    ''' buttons together.
    ''' </summary>
    Sub Combodarstellen(ByVal Darstellen As Boolean)
        ComboVersandVorgangartArchiv.Enabled = Darstellen
        ComboVersandVorgangart2Archiv.Enabled = Darstellen

        txtASCF_Versandart.Enabled = Darstellen
        txtASCF_VERSANDARTTYP.Enabled = Darstellen
        cmdASCF_Versandart.Enabled = Darstellen
        cmdASCF_VERSANDARTTYP.Enabled = Darstellen
    End Sub

    ''' <summary>
    ''' Takes each saved code and selects the combo item whose text before the first comma, trimmed,
    ''' equals that code. For example "10, Rechnung" gives InStr 3 and Left 2, which is "10". If
    ''' nothing matches, the selection stays unchanged.
    ''' </summary>
    Sub Comboseleintragen()
        Dim strWert As String = ""
        Dim i As Integer = 0
        'Combo VsdVorgangartArchiv display
        'Zuweisung Tabelle lesen
        strWert = FBGetProgrammParameter("VersandVorgangartArchiv", FBProgramParameterType.[STRING], "APPPARAMETER", Nothing).ToString
        For i = 0 To ComboVersandVorgangartArchiv.Items.Count - 1
            If Trim(Microsoft.VisualBasic.Left(ComboVersandVorgangartArchiv.Items(i).ToString, InStr(ComboVersandVorgangartArchiv.Items(i).ToString, ",") - 1)) = strWert Then
                ComboVersandVorgangartArchiv.SelectedIndex = i
                Exit For
            End If
        Next

        strWert = FBGetProgrammParameter("VersandVorgangart2Archiv", FBProgramParameterType.[STRING], "APPPARAMETER", Nothing).ToString
        'Zuweisung Tabelle lesen
        For i = 0 To ComboVersandVorgangart2Archiv.Items.Count - 1
            If Trim(Microsoft.VisualBasic.Left(ComboVersandVorgangart2Archiv.Items(i).ToString, InStr(ComboVersandVorgangart2Archiv.Items(i).ToString, ",") - 1)) = strWert Then
                ComboVersandVorgangart2Archiv.SelectedIndex = i
                Exit For
            End If
        Next


    End Sub

    Private Sub ComboVersandVorgangartArchiv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboVersandVorgangartArchiv.SelectedIndexChanged
        txtVersandVorgangartArchiv.Focus()
        ' Copies the key part of the chosen item into the code text box, using the same extraction
        ' as Comboseleintragen.
        txtVersandVorgangartArchiv.Text = Trim(Microsoft.VisualBasic.Left(ComboVersandVorgangartArchiv.Text, InStr(ComboVersandVorgangartArchiv.Text, ",") - 1))
    End Sub

    Private Sub ComboVersandVorgangart2Archiv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboVersandVorgangart2Archiv.SelectedIndexChanged
        txtVersandVorgangart2Archiv.Focus()
        txtVersandVorgangart2Archiv.Text = Trim(Microsoft.VisualBasic.Left(ComboVersandVorgangart2Archiv.Text, InStr(ComboVersandVorgangart2Archiv.Text, ",") - 1))
    End Sub


    Private Sub chkVersandstatus_uebermitteln_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkVersandstatus_uebermitteln.CheckedChanged
        ' The checkbox controls whether all sync inputs are editable.
        Combodarstellen(chkVersandstatus_uebermitteln.Checked)
    End Sub

#End Region

#Region "cmdASCF_Versand*_Click"
    Private Sub cmdASCF_Versandart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdASCF_Versandart.Click
        Dim fieldName As String
        Dim callbackResult As Boolean = False
        Dim UserText As String = ""
        Dim aType As LlFieldType = LlFieldType.Text

        Dim Feldtext As String = ""
        ' Both options are set before every dialog call.
        LL.Core.LlSetOption(combit.ListLabel19.LlOption.HelpAvailable, 0)
        LL.Core.LlSetOption(combit.ListLabel19.LlOption.SortVariables, 0)

        fieldName = txtASCF_Versandart.Text
        UserText = "Versandart ?"
        LL.Fields.Clear()
        callbackResult = False
        Try
            ' fieldName carries the current expression into the dialog and the edited text back
            ' out. The text box is updated only if the call does not throw. Exceptions are
            ' swallowed, so a failed dialog leaves the expression as it was.
            LL.Core.LlDlgEditLine(Me.Handle, fieldName, aType, UserText, callbackResult)

            txtASCF_Versandart.Text = fieldName

            SetVorschauVersand()

        Catch ex As Exception
        End Try

    End Sub

    Private Sub cmdASCF_VERSANDARTTYP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdASCF_VERSANDARTTYP.Click
        Dim fieldName As String
        Dim callbackResult As Boolean = False
        Dim UserText As String = ""
        Dim aType As LlFieldType = LlFieldType.Text

        Dim Feldtext As String = ""
        LL.Core.LlSetOption(combit.ListLabel19.LlOption.HelpAvailable, 0)
        LL.Core.LlSetOption(combit.ListLabel19.LlOption.SortVariables, 0)

        fieldName = txtASCF_VERSANDARTTYP.Text
        UserText = "Versandarttyp ?"
        LL.Fields.Clear()
        callbackResult = False
        Try
            LL.Core.LlDlgEditLine(Me.Handle, fieldName, aType, UserText, callbackResult)


            ' Writing the text box also raises its TextChanged handler, which runs the preview as
            ' well.
            txtASCF_VERSANDARTTYP.Text = fieldName

            SetVorschauVersand()


        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Evaluates each expression against the variables currently provided, with ¶ turned into line
    ''' breaks. The label turns green if evaluation succeeds. If it throws, the label turns pink but
    ''' keeps its previous text, so an old preview can remain visible.
    ''' </summary>
    Sub SetVorschauVersand()
        Dim vergleichstr As String = ""
        Dim rawstr As String = ""
        Dim callbackResult As Boolean = False
        Dim UserText As String = ""
        Dim sqlFeldtext As String


        sqlFeldtext = txtASCF_Versandart.Text


        'kann die Vorschau berechnet werden?
        Try
            lblASCF_Versandart_Vorschau.Text = Replacestr(LL.EvaluateExpression(sqlFeldtext, False), "¶", vbCrLf)
            lblASCF_Versandart_Vorschau.Style.BackColor = Drawing.Color.LightGreen
        Catch ex As Exception
            'nein
            lblASCF_Versandart_Vorschau.Style.BackColor = Drawing.Color.Pink
        End Try


        sqlFeldtext = txtASCF_VERSANDARTTYP.Text

        'kann die Vorschau berechnet werden?
        Try
            lblASCF_Versandarttyp_Vorschau.Text = Replacestr(LL.EvaluateExpression(sqlFeldtext, False), "¶", vbCrLf)
            lblASCF_Versandarttyp_Vorschau.Style.BackColor = Drawing.Color.LightGreen
        Catch ex As Exception
            'nein
            lblASCF_Versandarttyp_Vorschau.Style.BackColor = Drawing.Color.Pink
        End Try

    End Sub

    Private Sub ComboBPVorschauDemoVersandarchiv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBPVorschauDemoVersandarchiv.SelectedIndexChanged
        SetVorschauVersand()
    End Sub

    Private Sub ComboBPVorschauDemoVersandarchiv_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBPVorschauDemoVersandarchiv.TextChanged
        ' Every text change restarts the one second timer. The archive lookup therefore runs once,
        ' after typing has paused for a full second, and not once per keystroke.
        Timer_VorschauDemoNr.Stop()
        Timer_VorschauDemoNr.Interval = 1000
        Timer_VorschauDemoNr.Start()
    End Sub

    Private Sub Timer_VorschauDemoNr_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer_VorschauDemoNr.Tick
        ' Stopping here makes each pause trigger only a single lookup.
        Timer_VorschauDemoNr.Stop()
        ComboBPVersandDemoNr_Textchange()
    End Sub

    Sub ComboBPVersandDemoNr_Textchange()
        Dim sqlwhere As String = ""

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor


        ' Takes the document number from the sample text, for example "4711 - Meier,Berlin" gives
        ' "4711". Typed text without " - " is used whole, after trimming.
        sqlwhere = ComboBPVorschauDemoVersandarchiv.Text
        If InStr(sqlwhere, " - ") > 0 Then
            sqlwhere = Microsoft.VisualBasic.Left(sqlwhere, InStr(sqlwhere, " - ") - 1).Trim()
        End If
        sqlwhere = Trim(sqlwhere)

        'falls bereits Ranged, verwerfen
        If BPVersandArchiv.IsRanged Then BPVersandArchiv.CancelRange()
        BPVersandArchiv.First()
        BPVersandArchiv.Indices("BelegNr").Select()
        BPVersandArchiv.SetKey()
        BPVersandarchiv_BelegNr.AsString = sqlwhere
        ' If there is no match, the error is logged, everything turns pink and the dialog buttons
        ' are disabled, because the expressions have no record to be tested against.
        If (BPVersandArchiv.GotoKey = False) Then
            lblASCF_Versandart_Vorschau.Text = "<Versandarchiv Belegnr falsch>"
            Protokoll.WriteErrorEntry("DemoVersandarchivbelegnummer: *" & sqlwhere & "* kann nicht gefunden werden.")
            ComboBPVorschauDemoVersandarchiv.Style.BackColor = Drawing.Color.LightPink
            lblASCF_Versandart_Vorschau.Style.BackColor = Drawing.Color.LightPink
            lblASCF_Versandarttyp_Vorschau.Style.BackColor = Drawing.Color.LightPink
            cmdASCF_Versandart.Enabled = False
            cmdASCF_VERSANDARTTYP.Enabled = False
        Else
            lblASCF_Versandart_Vorschau.Text = ""
            lblASCF_Versandarttyp_Vorschau.Text = ""
            'Datenfelder für BP bereitstellen um die Berechnungen auszuführen
            LL_GetVariables_From_BP("VERSANDARCHIV", "VERSANDARCHIV", True, Nothing, False, False)
            ComboBPVorschauDemoVersandarchiv.Style.BackColor = Drawing.Color.LightGreen
            cmdASCF_Versandart.Enabled = True
            cmdASCF_VERSANDARTTYP.Enabled = True
            SetVorschauVersand()
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Every edit to either expression box re-evaluates both previews.
    ''' </summary>
    Private Sub txtASCF_Versandart_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtASCF_Versandart.TextChanged
        SetVorschauVersand()
    End Sub


    Private Sub txtASCF_VERSANDARTTYP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtASCF_VERSANDARTTYP.TextChanged
        SetVorschauVersand()
    End Sub

#End Region

End Class
