''' <summary>
''' Hosts a settings window whose three tree navigators select one child settings form at a time,
''' which is created by name and embedded borderless inside this window. A node click maps the
''' node's tag or text to a form name and passes it to Open_Form_by_Name. That method closes the
''' previous child, creates the new one through ObjectFinder.CreateForm, stores it in the shared
''' Einstform and sizes it with ResizeForm. The two REORG_FBSQL entries stay locked until a password
''' dialog is confirmed. Closing the window closes the child, clears the program parameter hash and
''' restores the main form's menu and status bar.
''' </summary>
Public Class frmEinstAllgemein

    ''' <summary>
    ''' Unlock flag for the two REORG_FBSQL entries. Load resets it to False and only a confirmed
    ''' password dialog sets it to True, so an unlock lasts for one opening of this window.
    ''' </summary>
    Dim SQLFreischaltung As Boolean = False

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click

        ' FormClosing, raised by Close below, clears the hash again, so it is empty after either
        ' way of leaving.
        mdlFBDatenbank.FBHashProgrammParameter.Clear()
        mdlAllgemein.Protokoll.WriteEntry("Einstellungen wurden beendet", 999)
        Me.Close()
    End Sub

    Private Sub frmEinstAllgemein_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Try
            ' The empty Catch absorbs the error when no child form is open.
            Einstform.Close()
        Catch ex As Exception

        End Try

        Try
            frmHauptForm.Hintergrundbild_laden()
        Catch ex As Exception

        End Try

        mdlFBDatenbank.FBHashProgrammParameter.Clear()
        ' Re-enables the main form's menu when the settings window goes away.
        frmHauptForm.MenueDarstellung(True)
        frmHauptForm.Statusbar_Eintragen()
    End Sub

    Private Sub frmEinst_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clears any leftover reference so the same-name check in Open_Form_by_Name cannot skip
        ' opening the default page.
        Einstform = Nothing
        lblDEMO.Visible = BrareNoLizenz.IST_DEMOVERSION
        ' All three trees share one handler, so routing depends only on each node's tag or text,
        ' not on which tree was clicked.
        AddHandler TVDatenbankzugriff.NodeMouseClick, AddressOf KnotenMausKlick
        AddHandler TVSync.NodeMouseClick, AddressOf KnotenMausKlick
        AddHandler TVWartung.NodeMouseClick, AddressOf KnotenMausKlick
        Navigator.Groups(0).Expanded = True

        SQLFreischaltung = False

        Open_Form_by_Name("frmEinstAllgASFBSQL")
    End Sub

    Private Sub frmEinstAllgemein_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ResizeForm()

    End Sub
    Public Sub ResizeForm()

        Try
            Einstform.Refresh()
            Einstform.Left = Panellinks.Width
            Einstform.Top = Paneloben.Height
            Einstform.Width = Me.Width - Panellinks.Width
            ' The height leaves room for the top panel, the main form's menu bar and 20 more
            ' pixels; for example, 600 - 80 - 24 - 20 gives 476. Any error, such as Einstform
            ' being Nothing, is swallowed.
            Einstform.Height = Me.Height - Paneloben.Height - frmHauptForm.Menueleiste.Height - 20
            Einstform.Refresh()
        Catch ex As Exception

        End Try

    End Sub
    Public Sub Open_Form_by_Name(ByVal Formularname As String)

        ' The comparison ignores case, so asking for "FRMEINSTALLGMAIL" while frmEinstAllgMail is
        ' shown does nothing. It relies on the created form's Name matching the requested name.
        If Not IsNothing(Einstform) Then
            If Einstform.Name.ToUpper = Formularname.ToUpper Then
                Exit Sub
            End If
        End If

        Try
            Einstform.Close()
        Catch ex As Exception

        End Try

        Cursor.Current = Cursors.WaitCursor

        Try
            ' If creation fails, the message is shown and the method returns before ResizeForm.
            Einstform = ObjectFinder.CreateForm(Formularname)
            Einstform.TopLevel = False
            Einstform.Parent = Me
            Einstform.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Einstform.Show()

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Das Formular: " & Formularname & " konnte nicht geöffnet werden - stimmt die Schreibweise?")
            Exit Sub
        End Try

        Cursor.Current = Cursors.Default

        ResizeForm()

    End Sub

    Private Sub KnotenMausKlick(ByVal e As EventArgs, ByVal oNode As PureComponents.EntrySet.Lists.Node)
        Dim Buttontext As String = ""

        ' A non-blank tag takes priority; an empty or whitespace-only tag falls back to the
        ' visible node text.
        If StringNOTDBNull(oNode.Tag, "").Trim <> "" Then
            Buttontext = oNode.Tag.ToString
        Else
            Buttontext = oNode.Text
        End If

        ' The gate runs before the Select, so a locked entry opens nothing at all.
        If Buttontext = "REORG_FBSQL_ASCF" Or Buttontext = "REORG_FBSQL_BYZO" Then
            If SQLFreischaltung = False Then
                MessageBox.Show("Für diesen Zugriff ist eine Freischaltung notwendig - bitte Allerex kontaktieren!")
                Exit Sub
            End If
        End If

        Select Case Buttontext
            Case "AUTOMATIK"
                Open_Form_by_Name("frmEinstAllgAutomatik")

            Case "ASCFFBSQL"
                Open_Form_by_Name("frmEinstAllgASFBSQL")

            Case "ALLGMAIL"
                Open_Form_by_Name("frmEinstAllgMail")

            Case "ARTIKEL_UPLOAD"
                Open_Form_by_Name("frmEinstSyncArtikUpload")

            Case "MARKTPLATZ_UPLOAD"
                Open_Form_by_Name("frmEinstSyncArtikMarktplatzUpload")

            Case "ARTIKELALLGEMEIN-UPLOAD"
                Open_Form_by_Name("frmEinstSyncArtikAllgemein")

            Case "REORG_ALLGEMEIN"
                Open_Form_by_Name("frmEinstReorgAllgemein")

            Case "REORG_BPSPEEDTEST"
                Open_Form_by_Name("FrmEinstReorgBPSpeedtest")

            Case "REORG_FBSQL_ASCF"
                ' Both REORG_FBSQL entries open the same form name. Closing and clearing the
                ' current child first stops the same-name shortcut from skipping, so switching
                ' between them reloads the form with the other connection.
                If Not IsNothing(Einstform) Then
                    Einstform.Close()
                    Einstform = Nothing
                End If
                ' Nothing here, versus FB_CON_byzo in the other entry, decides which connection
                ' the reorg form works with.
                FBDataBaseConnection_for_Reorg = Nothing
                Open_Form_by_Name("frmEinstReorgFBSql")

            Case "REORG_FBSQL_BYZO"
                If Not IsNothing(Einstform) Then
                    Einstform.Close()
                    Einstform = Nothing
                End If
                FBDataBaseConnection_for_Reorg = FB_CON_byzo
                Open_Form_by_Name("frmEinstReorgFBSql")

            Case "REORG_DIAGNOSE"
                Open_Form_by_Name("frmEinstReorgDiag")

            Case "REORG_ORDERKORREKTUR"
                Open_Form_by_Name("frmEinstReorgOrderKorrektur")

            Case "REORG_POSKORREKTUR"
                Open_Form_by_Name("frmEinstReorgPosKorrektur")

            Case "REORG_SONDERARTNRKORREKTUR"
                Open_Form_by_Name("frmEinstReorgSonderArtNrKorrektur")

            Case "WASSERZEICHEN"
                Open_Form_by_Name("frmEinstSyncArtikWasserzeichen")

            Case "ADRESSE_ALLGEMEIN"
                Open_Form_by_Name("frmEinstSyncAdresseAllgemein")

            Case "ADRESSE_DOWNLOAD"
                Open_Form_by_Name("frmEinstSyncAdresseDownload")

            Case "VORGANG_VORGANG"
                Open_Form_by_Name("frmEinstSyncVorgang")

            Case "VORGANG_VORGANGPOSITION"
                Open_Form_by_Name("frmEinstSyncVorgangposition")

            Case "VORGANG_SONDERARTNR"
                Open_Form_by_Name("frmEinstSyncVorgangSonderArtNr")

            Case "VORGANG_VERSAND"
                Open_Form_by_Name("frmEinstSyncVorgangVersand")

            Case "VORGANG_ALLGEMEIN"
                Open_Form_by_Name("frmEinstSyncVorgangAllgemein")

        End Select

    End Sub

    Private Sub PBoxCS_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBoxCS.DoubleClick
        ' The prompt label is set on the default instance before it is shown modally.
        FrmPasswordInputBox.lblKennwortVorgabe.Text = "****"

        Dim result As DialogResult = FrmPasswordInputBox.ShowDialog()

        If result = Windows.Forms.DialogResult.OK Then
            SQLFreischaltung = True
        End If
        ' Disposing the default instance means the next double-click gets a fresh dialog.
        FrmPasswordInputBox.Dispose()

    End Sub

    Private Sub frmEinstAllgemein_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        'Drag and Drop verhindern
        Dim Knotenaufzaehler As PureComponents.EntrySet.Lists.NodeEnumerator = TVDatenbankzugriff.Nodes.GetEnumerator
        Dim Knoten As PureComponents.EntrySet.Lists.Node


        ' Each node yielded by the tree's Nodes enumerator is locked against dragging and
        ' dropping; the same loop is repeated for the other two trees.
        Do While Knotenaufzaehler.MoveNext
            Knoten = Knotenaufzaehler.Current
            Knoten.AllowDrag = False
            Knoten.AllowDrop = False
        Loop

        Knotenaufzaehler = TVSync.Nodes.GetEnumerator
        Do While Knotenaufzaehler.MoveNext
            Knoten = Knotenaufzaehler.Current
            Knoten.AllowDrag = False
            Knoten.AllowDrop = False
        Loop

        Knotenaufzaehler = TVWartung.Nodes.GetEnumerator
        Do While Knotenaufzaehler.MoveNext
            Knoten = Knotenaufzaehler.Current
            Knoten.AllowDrag = False
            Knoten.AllowDrop = False
        Loop

    End Sub

    ''' <summary>
    ''' A single click does nothing; the unlock needs the double-click handler above.
    ''' </summary>
    Private Sub PBoxCS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBoxCS.Click

    End Sub
End Class
