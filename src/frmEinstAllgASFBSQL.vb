''' <summary>
''' A settings form for a Firebird database connection: it loads its fields from the APPPARAMETER
''' table on Load and writes them back on closing and before each connection test. On Shown it locks
''' the connection fields when auto-connect is ticked, and then runs the test automatically. The
''' test checks the required fields, drops any open connection and reopens it through
''' ASDatenbankOeffnen. On success it makes sure the BRARENO table, its generator, trigger, columns
''' and indexes exist, and marks the status label and navigator on AnzeigeFormular as connected. On
''' failure it marks them as disconnected, disables the navigator and clears auto-connect.
''' </summary>
Public Class frmEinstAllgASFBSQL

    Private Sub cmdASFBSQLTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdASFBSQLTest.Click
        Dim strSQL As String = ""
        'Anzeigen, daß Programm arbeitet...
        Me.Cursor = Cursors.WaitCursor
        ' The required fields are checked in order: server IP, port, user ID, alias. Only the
        ' first empty one is reported, and the password is not checked. Each of these branches
        ' leaves the label LightPink, which the colour check at the end of the method relies on.
        If txtASFBSQLServerIP.Text.Trim = "" Then
            Meldung = "Es ist kein ServerIP für die byzo Firebird Datenbanktabelle hinterlegt. Verbindung kann nicht aufgebaut werden."
            lblASFBSQLVerbindung.Text = Meldung
            lblASFBSQLVerbindung.Style.BackColor = Color.LightPink
            lblASFBSQLVerbindung.Visible = True
        ElseIf txtASFBSQLPort.Text.Trim = "" Then
            Meldung = "Es ist kein Datenbankport für die byzo Firebird Datenbanktabelle hinterlegt. Verbindung kann nicht aufgebaut werden."
            lblASFBSQLVerbindung.Text = Meldung
            lblASFBSQLVerbindung.Style.BackColor = Color.LightPink
            lblASFBSQLVerbindung.Visible = True
        ElseIf txtASFBSQLUserID.Text.Trim = "" Then
            Meldung = "Es ist kein Benutzername für die byzo Firebird Datenbanktabelle hinterlegt. Verbindung kann nicht aufgebaut werden."
            lblASFBSQLVerbindung.Text = Meldung
            lblASFBSQLVerbindung.Style.BackColor = Color.LightPink
            lblASFBSQLVerbindung.Visible = True
        ElseIf txtASFBSQLAlias.Text.Trim = "" Then

            Meldung = "Es ist kein Alias für die byzo Firebird Datenbanktabelle hinterlegt. Verbindung kann nicht aufgebaut werden."
            lblASFBSQLVerbindung.Text = Meldung
            lblASFBSQLVerbindung.Style.BackColor = Color.LightPink
            lblASFBSQLVerbindung.Visible = True
        Else
            WriteZugangsdaten2Protokoll()

            'Erst die Felder in die Tabelle APPPARAMETER schreiben
            Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
            'jetzt testen, ob verbinden funktioniert
            'raue Methode...
            Try
                ' The fields were already written to APPPARAMETER above. The old connection object
                ' is disposed and cleared here so that the open attempt below does not reuse it,
                ' and any error from the dispose is ignored.
                If FB_CON_byzo IsNot Nothing Then FB_CON_byzo.Dispose()
                FB_CON_byzo = Nothing
            Catch ex As Exception

            End Try

            If ASDatenbankOeffnen() = False Then
                lblASFBSQLVerbindung.Text = "Die Datenbank konnte nicht geöffnet werden!"
                lblASFBSQLVerbindung.Style.BackColor = Color.LightPink

                'Felder disablen und auf rot setzen
                For Each control As Windows.Forms.Control In AllControls(AnzeigeFormular)

                    ' Control names are uppercased before comparing, so the match ignores case.
                    ' The cast assumes that a control with this name is of this label type.
                    If control.Name.ToUpper = "LBLFB_ASVERBINDUNGSSTATUS" Then
                        CType(control, PureComponents.EntrySet.Controls.Label).Text = "AS-DB getrennt"
                        CType(control, PureComponents.EntrySet.Controls.Label).Style.BackColor = Color.LightPink

                    End If
                    If control.Name.ToUpper = "NAVIGATOR" Then
                        CType(control, PureComponents.ActionSet.Navigators.OutlookNavigator).Enabled = False
                    End If

                Next

                ' Setting Checked to False raises CheckedChanged, which runs CheckAutoConnect and
                ' enables the connection fields again for editing.
                If chkASAutoConnectOnOpenSettings.Checked Then chkASAutoConnectOnOpenSettings.Checked = False
            Else
                lblASFBSQLVerbindung.Text = "Verbindung erfolgreich"
                lblASFBSQLVerbindung.Style.BackColor = Color.LightGreen
                ' The generator and trigger are created only together with a new table. An
                ' existing BRARENO table is left as it is here.
                If Not FBExistsTable("BRARENO", FB_CON_byzo) Then
                    strSQL = "CREATE TABLE ""BRARENO"" ("
                    strSQL &= " ""ID""             BIGINT NOT NULL PRIMARY KEY, "
                    strSQL &= " ""ASUSERID""        BIGINT,"
                    strSQL &= " ""ASORDERID""       BIGINT,"
                    strSQL &= " ""ASORDERPOSID""     BIGINT,"
                    strSQL &= " ""ASORDERSPECIALID""  BIGINT,"
                    strSQL &= " ""ASCFREFERENCE""  VARCHAR(50),"
                    strSQL &= " ""CHANGETIME""      TIMESTAMP DEFAULT CURRENT_TIMESTAMP NOT NULL"
                    strSQL &= ");"
                    FBExecuteSQLNonQuery(strSQL, FB_CON_byzo)
                    'Generator
                    strSQL = "CREATE GENERATOR ""GEN_BRARENO_ID"";"
                    FBExecuteSQLNonQuery(strSQL, FB_CON_byzo)
                    ' The trigger draws ID from GEN_BRARENO_ID only when an insert leaves ID null.
                    ' An explicit ID is kept unchanged.
                    strSQL = "CREATE TRIGGER TG_BRARENO_ID FOR ""BRARENO"""
                    strSQL &= " ACTIVE BEFORE INSERT POSITION 0"
                    strSQL &= " AS BEGIN"
                    strSQL &= "   IF (NEW.ID IS NULL) THEN"
                    strSQL &= "   NEW.ID = GEN_ID(GEN_BRARENO_ID,1);" & vbCrLf
                    strSQL &= " END;"
                    FBExecuteSQLNonQuery(strSQL, FB_CON_byzo)
                End If
                ' Pflichtfelder überprüfen und ggf. anlegen:
                ' ID
                ' ASUSERID
                ' ASORDERID
                ' ASORDERPOSID
                ' ASORDERSPECIALID
                ' ASCFREFERENCE
                ' CHANGETIME 

                If Not FBExistsField("BRARENO", "ASUSERID", FB_CON_byzo, True) Then
                    ' Each column is checked on its own, so an existing table that lacks some of
                    ' these columns gains them. ID and CHANGETIME are not checked here.
                    FBCreateTableField("BRARENO", "ASUSERID", FBFeldtypen.BIGINT, True, 50, False, FB_CON_byzo)
                End If
                If Not FBExistsField("BRARENO", "ASORDERID", FB_CON_byzo, True) Then
                    FBCreateTableField("BRARENO", "ASORDERID", FBFeldtypen.BIGINT, True, 50, False, FB_CON_byzo)
                End If
                If Not FBExistsField("BRARENO", "ASORDERPOSID", FB_CON_byzo, True) Then
                    FBCreateTableField("BRARENO", "ASORDERPOSID", FBFeldtypen.BIGINT, True, 50, False, FB_CON_byzo)
                End If
                If Not FBExistsField("BRARENO", "ASORDERSPECIALID", FB_CON_byzo, True) Then
                    FBCreateTableField("BRARENO", "ASORDERSPECIALID", FBFeldtypen.BIGINT, True, 50, False, FB_CON_byzo)
                End If
                If Not FBExistsField("BRARENO", "ASCFREFERENCE", FB_CON_byzo, True) Then
                    FBCreateTableField("BRARENO", "ASCFREFERENCE", FBFeldtypen.TEXT, True, 50, False, FB_CON_byzo)
                End If
                'Indices 
                FBCreateTableFieldIndex("BRARENO", "ASUSERID", "ASUSERID_IX", False, FB_CON_byzo)
                ' Unlike the table and columns, the index calls are not guarded. They run on every
                ' successful test.
                FBCreateTableFieldIndex("BRARENO", "ASORDERID", "ASORDERID_IX", False, FB_CON_byzo)
                FBCreateTableFieldIndex("BRARENO", "ASORDERPOSID", "ASORDERPOSID_IX", False, FB_CON_byzo)
                FBCreateTableFieldIndex("BRARENO", "ASORDERSPECIALID", "ASORDERSPECIALID_IX", False, FB_CON_byzo)
                FBCreateTableFieldIndex("BRARENO", "ASCFREFERENCE", "ASCFREFERENCE_IX", False, FB_CON_byzo)


                ' The connected state is shown on the separate display form. The navigator is
                ' enabled there only after the table checks above have run.
                For Each control As Windows.Forms.Control In AllControls(AnzeigeFormular)

                    If control.Name.ToUpper = "LBLFB_ASVERBINDUNGSSTATUS" Then
                        CType(control, PureComponents.EntrySet.Controls.Label).Text = "AS-DB verbunden"
                        CType(control, PureComponents.EntrySet.Controls.Label).Style.BackColor = Color.LightGreen
                    End If

                    If control.Name.ToUpper = "NAVIGATOR" Then
                        CType(control, PureComponents.ActionSet.Navigators.OutlookNavigator).Enabled = True
                    End If
                Next

                ' The first node of the access tree is selected, so that tree must have at least
                ' one node when the connection succeeds.
                For Each control As Windows.Forms.Control In AllControls(AnzeigeFormular)

                    If control.Name.ToUpper = "TVDATENBANKZUGRIFF_AS" Then
                        CType(control, PureComponents.EntrySet.Lists.TreeView).Nodes(0).Select()
                    End If
                Next
            End If
            'Meldungen ausgeben
            Protokoll.WriteEntryProcedure(lblASFBSQLVerbindung.Text, 999)
            ' The label is shown and logged for both outcomes of the open attempt. Its text is
            ' either the failure message or "Verbindung erfolgreich".
            lblASFBSQLVerbindung.Visible = True
        End If
        Me.Cursor = Cursors.Default
        ' The form cursor and the application's current cursor are both reset, so the wait cursor
        ' set at the start does not remain.
        Windows.Forms.Cursor.Current = Cursors.Default
        ' LightPink marks any failure, whether an empty field or a failed open. For example, an
        ' empty port turns the label pink, so auto-connect is cleared and focus moves to the
        ' server IP box.
        If lblASFBSQLVerbindung.Style.BackColor = Color.LightPink Then
            chkASAutoConnectOnOpenSettings.Checked = False
            txtASFBSQLServerIP.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Saving on close keeps edits even when the test button was never pressed.
    ''' </summary>
    Private Sub frmEinstASFBSQL_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
    End Sub

    Private Sub frmEinstASFBSQL_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The values loaded here are what Shown later inspects. This includes the auto-connect
        ' checkbox.
        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)
        Protokoll.WriteEntry("Modul Einstellungen ASFBSQL wurde aufgerufen", 999)
    End Sub
    ''' <summary>
    ''' While auto-connect is ticked, the five connection fields are disabled. Unticking it enables
    ''' all five again.
    ''' </summary>
    Public Sub CheckAutoConnect()
        txtASFBSQLPassword.Enabled = Not chkASAutoConnectOnOpenSettings.Checked
        txtASFBSQLPort.Enabled = Not chkASAutoConnectOnOpenSettings.Checked
        txtASFBSQLServerIP.Enabled = Not chkASAutoConnectOnOpenSettings.Checked
        txtASFBSQLUserID.Enabled = Not chkASAutoConnectOnOpenSettings.Checked
        txtASFBSQLAlias.Enabled = Not chkASAutoConnectOnOpenSettings.Checked
    End Sub

    Private Sub chkASAutoConnectOnOpenSettings_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkASAutoConnectOnOpenSettings.CheckedChanged
        CheckAutoConnect()
    End Sub

    Private Sub frmEinstAllgASFBSQL_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        CheckAutoConnect()
        ' Shown follows Load, so the loaded auto-connect setting is already in place here. When it
        ' is ticked, the connection test runs once without user action.
        If chkASAutoConnectOnOpenSettings.Checked = True Then cmdASFBSQLTest.PerformClick()
    End Sub
End Class
