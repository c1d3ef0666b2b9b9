''' <summary>
''' Edits general article-sync settings: a set of site IDs, a default stock entry, an image folder
''' and maximum image sizes. Load restores all form fields from the APPPARAMETER store and
''' FormClosing writes them back, so the text boxes txtUsedSiteID and txtASStandardlager are what
''' gets stored, while the checked list and the combo box only serve as pickers for them. Shown runs
''' after Load, so it can fill the pickers and then mark the entries that match the loaded text.
''' User changes in the list or the combo rewrite those text boxes in turn.
''' </summary>
Public Class frmEinstSyncArtikAllgemein


    Private Sub frmEinstSyncArtikAllgemein_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Runs on every close, so whatever the pickers last wrote into the text boxes is stored.
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)

    End Sub

    Private Sub frmEinstSyncArtikAllgemein_Load(sender As Object, e As EventArgs) Handles Me.Load

        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)

        Protokoll.WriteEntry("Modul Einstellungen Artikel Sync Allgemein wurde aufgerufen", 999)

    End Sub

    Private Sub frmEinstSyncArtikAllgemein_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim Lagereintrag As String
        Dim SQL As String
        Dim SZD As String = ""
        Dim Temp As String = ""
        Dim LReihe As DataRow
        Lagereintrag = ""
        SQL = ""

        ' Each entry has the form '<id> - <name>'; the text before the hyphen is the ID that
        ' CheckChecked and setCheckedBoxes work with.
        LBoxUsedSiteID.Items.Clear()

        LBoxUsedSiteID.Items.Add("77 - Deutschland")
        LBoxUsedSiteID.Items.Add("0 - USA")
        LBoxUsedSiteID.Items.Add("2 - Kanada")
        LBoxUsedSiteID.Items.Add("3 - Grossbritannien")

        LBoxUsedSiteID.Items.Add("15 - Australien")
        LBoxUsedSiteID.Items.Add("16 - Österreich")
        LBoxUsedSiteID.Items.Add("23 - Belgien (französisch)")
        LBoxUsedSiteID.Items.Add("71 - Frankreich")
        LBoxUsedSiteID.Items.Add("100 - USA Ebay Motors")
        LBoxUsedSiteID.Items.Add("101 - Italien")
        LBoxUsedSiteID.Items.Add("123 - Belgien (flämisch)")
        LBoxUsedSiteID.Items.Add("146 - Niederlande")
        LBoxUsedSiteID.Items.Add("186 - Spanien")
        LBoxUsedSiteID.Items.Add("193 - Schweiz")
        LBoxUsedSiteID.Items.Add("196 - Taiwan")

        LBoxUsedSiteID.Items.Add("201 - Hong Kong")
        LBoxUsedSiteID.Items.Add("203 - Indien")
        LBoxUsedSiteID.Items.Add("205 - Irland")
        LBoxUsedSiteID.Items.Add("207 - Malysien")
        LBoxUsedSiteID.Items.Add("211 - Philippinen")
        LBoxUsedSiteID.Items.Add("212 - Polen")
        LBoxUsedSiteID.Items.Add("216 - Singapur")
        LBoxUsedSiteID.Items.Add("218 - Schweden")
        ' Must run after the list is filled, because it checks items by index against the
        ' txtUsedSiteID value that Load has already restored.
        setCheckedBoxes()
        If IsIde() = False Then

            ' Outside the IDE the two text boxes that hold the values are shrunk to nothing, so
            ' only the pickers show, but the boxes still hold and store the values.
            txtUsedSiteID.Size = New Size(0, 0)
            txtASStandardlager.Size = New Size(0, 0)

        End If

        'Lager auffüllen
        ComboASStandardlager.Items.Clear()
        SQL = "select ""ID"",""Name"" from ""Stock"";"
        FBFillDataset("Stock", FBDataAdapter_Stock, "", SQL, "", FB_CON_byzo, Nothing)
        ' Reads the Stock table filled by the call above and turns each row into an 'ID - Name'
        ' combo item.
        For Each LReihe In FBDataset.Tables("Stock").Rows
            Lagereintrag = LReihe("Id").ToString & " - " & LReihe("Name").ToString
            ComboASStandardlager.Items.Add(Lagereintrag)

        Next

        ' Setting the selection here raises SelectedIndexChanged, which writes the same ID back
        ' into txtASStandardlager.
        Comboseleintragen()

        ' Noch nie gespeichert: der Parameter ist 0 (das Feld selbst zeigt dann sein Minimum 1).
        If DoubleNOTDBNull(FBGetProgrammParameter("ASPicMaxHeight", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing), 0) = 0 Then

            nudASPicMaxHeight.Value = 1600

        End If

        If DoubleNOTDBNull(FBGetProgrammParameter("ASPicMaxWidth", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing), 0) = 0 Then

            nudASPicMaxWidth.Value = 1600

        End If


    End Sub

    Private Sub LBoxUsedSiteID_KeyUp(sender As Object, e As KeyEventArgs) Handles LBoxUsedSiteID.KeyUp

        CheckChecked()

    End Sub


    Private Sub LBoxUsedSiteID_MouseUp(sender As Object, e As MouseEventArgs) Handles LBoxUsedSiteID.MouseUp

        CheckChecked()

    End Sub

    ''' <summary>
    ''' Rebuilds txtUsedSiteID from the checked items and wraps each ID in asterisks, so checking
    ''' '77 - Deutschland' and '0 - USA' gives '*77**0*'. It runs on KeyUp and MouseUp because
    ''' ItemCheck would still report the old CheckedItems.
    ''' </summary>
    Sub CheckChecked()
        Dim r As Object
        Dim Temp As String = ""

        txtUsedSiteID.Text = ""
        For Each r In LBoxUsedSiteID.CheckedItems
            Temp = CStr(r)

            If InStr(Temp, "-") > 0 Then
                Temp = Trim(Microsoft.VisualBasic.Left(Temp, InStr(Temp, "-") - 1))
                txtUsedSiteID.Text &= "*" & Temp & "*"
            End If
        Next


    End Sub

    ''' <summary>
    ''' Reverses CheckChecked. It clears every check, splits txtUsedSiteID on asterisks and skips
    ''' the empty pieces between pairs, so '*77**0*' yields 77 and 0.
    ''' </summary>
    Sub setCheckedBoxes()
        Dim Datenfeld() As String
        Dim _CSitID As String = ""
        Dim s As Integer = 0
        Dim t As Integer

        For s = 0 To LBoxUsedSiteID.Items.Count - 1

            LBoxUsedSiteID.SetItemChecked(s, False)

        Next

        Datenfeld = txtUsedSiteID.Text.Split("*"c)

        For s = 0 To Datenfeld.Length - 1

            If Datenfeld(s).Length > 0 Then

                For t = 0 To LBoxUsedSiteID.Items.Count - 1

                    ' Matching the ID plus ' -' stops '2' from checking '23 - Belgien
                    ' (französisch)'. Only the first match is checked.
                    If LBoxUsedSiteID.Items(t).ToString.StartsWith(Datenfeld(s) & " -") Then

                        LBoxUsedSiteID.SetItemChecked(t, True)

                        Exit For
                    End If
                Next

            End If

        Next s

    End Sub

    Private Sub cmdASBilderpfad_Click(sender As Object, e As EventArgs) Handles cmdASBilderpfad.Click
        Dim Dialogergebnis As DialogResult

        Dim Ord As New FolderBrowserDialog

        Ord.RootFolder = Environment.SpecialFolder.Desktop

        ' The dialog starts at the current path if that folder exists, and at C:\ otherwise. The
        ' text changes only when the user confirms with OK.
        If txtASBilderpfad.Text.Length > 0 Then
            If System.IO.Directory.Exists(txtASBilderpfad.Text) Then
                Ord.SelectedPath = txtASBilderpfad.Text
            Else
                Ord.SelectedPath = "C:\"

            End If
        Else
            Ord.SelectedPath = "C:\"

        End If

        Dialogergebnis = Ord.ShowDialog

        If Dialogergebnis = System.Windows.Forms.DialogResult.OK Then
            txtASBilderpfad.Text = Ord.SelectedPath

        End If
    End Sub

    Private Sub ComboASStandardlager_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboASStandardlager.SelectedIndexChanged


        txtASStandardlager.Focus()

        ' Keeps only the text before the first hyphen, so an item '12 - Name' stores '12'.
        txtASStandardlager.Text = Trim(Microsoft.VisualBasic.Left(ComboASStandardlager.Text, InStr(ComboASStandardlager.Text, "-") - 1))

    End Sub


    ''' <summary>
    ''' Finds the item by its ID text rather than by index, because the order of the stock items
    ''' comes from the database. If no item matches, the selection stays as it is.
    ''' </summary>
    Sub Comboseleintragen()
        Dim b As Integer
        Dim Temp As String = ""
        b = 0
        Temp = Trim(txtASStandardlager.Text)

        For b = 0 To ComboASStandardlager.Items.Count - 1

            If Trim(Microsoft.VisualBasic.Left(ComboASStandardlager.Items(b).ToString, InStr(ComboASStandardlager.Items(b).ToString, "-") - 1)) = Temp Then

                ComboASStandardlager.SelectedIndex = b
                Exit For

            End If

        Next
    End Sub
End Class
