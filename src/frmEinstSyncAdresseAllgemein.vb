''' <summary>
''' General address-sync settings form: it chooses the contact-person selection field for the RE and
''' LI sides and a sound file used by the duplicate check. Load fills the fields from the
''' "APPPARAMETER" settings and FormClosing writes them back. Shown then fills both combos from
''' BPSelFeldAnsprechpartner and calls Comboseleintragen, which selects the entry whose key matches
''' the text box value. This needs Load to run before Shown. Picking a combo entry copies its key
''' into the hidden text box, so the text box carries the chosen value.
''' </summary>
Public Class frmEinstSyncAdresseAllgemein
#Region "Form"

    Private Sub frmEinstSyncAdresseAllgemein_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)


    End Sub

    Private Sub frmEinstSyncAdresseAllgemein_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)
        Call Protokoll.WriteEntry("Modul: Einstellungen->Adresse Allgemein wurde aufgerufen", 999)
        'TextBox ausblenden
        If IsIde() = False Then
            ' Outside the IDE the two key text boxes are shrunk to zero size so only the combos
            ' show, while their Text still holds the stored key.
            txtBPAnspSelFeld_LI.Size = New System.Drawing.Size(0, 0)
            txtBPAnspSelFeld_RE.Size = New System.Drawing.Size(0, 0)
        End If
    End Sub

    Private Sub frmEinstSyncAdresseAllgemein_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown


        Dim Meldung As String = ""
        Dim sAdresse As String = ""
        Dim Eintrag As DictionaryEntry

        Me.ComboBPAnspSelFeld_LI.Items.Clear()
        Me.ComboBPAnspSelFeld_RE.Items.Clear()

        For Each Eintrag In BPSelFeldAnsprechpartner

            ' BPSelFeld is not a local here; each pass overwrites it.
            BPSelFeld = (CType(Eintrag.Value, BPSelFeldStruct))

            ' SelNumber 3 gives an item like "SEL3 - info - type". The text before the first
            ' hyphen is the key the other methods extract.
            sAdresse = "SEL" & BPSelFeld.SelNumber & " - " & BPSelFeld.Fieldinfo & " - " & BPSelFeld.Fieldtype.ToString
            'In Adr Combos eintragen
            Me.ComboBPAnspSelFeld_RE.Items.Add(sAdresse)
            Me.ComboBPAnspSelFeld_LI.Items.Add(sAdresse)
        Next

        Call Comboseleintragen()


    End Sub
#End Region

#Region "PLZ SET FELDER"

    Private Sub ComboBPAnspSelFeld_RE_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) _
   Handles ComboBPAnspSelFeld_RE.SelectedIndexChanged

        txtBPAnspSelFeld_RE.Focus()
        ' For "SEL3 - info - type", InStr returns 6, Left keeps 5 characters "SEL3 " and Trim
        ' gives "SEL3".
        txtBPAnspSelFeld_RE.Text = Trim(Microsoft.VisualBasic.Left(ComboBPAnspSelFeld_RE.Text, InStr(ComboBPAnspSelFeld_RE.Text, "-") - 1))
    End Sub

    Private Sub ComboBPAnspSelFeld_LI_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) _
   Handles ComboBPAnspSelFeld_LI.SelectedIndexChanged
        txtBPAnspSelFeld_LI.Focus()
        txtBPAnspSelFeld_LI.Text = Trim(Microsoft.VisualBasic.Left(ComboBPAnspSelFeld_LI.Text, InStr(ComboBPAnspSelFeld_LI.Text, "-") - 1))

    End Sub

    ''' <summary>
    ''' Only the first item whose key equals the trimmed text box value is selected. If none
    ''' matches, the selection stays as it was. Setting SelectedIndex raises SelectedIndexChanged,
    ''' which writes the same key back.
    ''' </summary>
    Public Sub Comboseleintragen()

        'Einzelne Element in den Combos einstellen
        Dim Coadr As String = ""

        Dim i As Integer = 0

        Coadr = Trim(txtBPAnspSelFeld_RE.Text)
        For i = 0 To ComboBPAnspSelFeld_RE.Items.Count - 1
            If Trim(Microsoft.VisualBasic.Left(ComboBPAnspSelFeld_RE.Items.Item(i).ToString, InStr(ComboBPAnspSelFeld_RE.Items.Item(i).ToString, "-") - 1)) = Coadr Then
                ComboBPAnspSelFeld_RE.SelectedIndex = i
                Exit For
            End If
        Next
        Coadr = Trim(txtBPAnspSelFeld_LI.Text)
        For i = 0 To ComboBPAnspSelFeld_LI.Items.Count - 1
            If Trim(Microsoft.VisualBasic.Left(ComboBPAnspSelFeld_LI.Items.Item(i).ToString, InStr(ComboBPAnspSelFeld_LI.Items.Item(i).ToString, "-") - 1)) = Coadr Then
                ComboBPAnspSelFeld_LI.SelectedIndex = i
                Exit For
            End If
        Next


        'Ende Allgemein Adresse
    End Sub


#End Region

#Region "Dubletten Check"
    Private Sub cmdDubletten_OpenFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDubletten_OpenFile.Click

        Dim dialog As New OpenFileDialog()
        dialog.DefaultExt = ".WAV"
        dialog.Filter = "WAV Dateien|*.wav"
        dialog.InitialDirectory = CommonAppDataFolder & "\Audio"
        dialog.Title = "Geben Sie die Klangdatei an."
        ' The path is stored only on OK, so Cancel keeps the previous file.
        If dialog.ShowDialog() = DialogResult.OK Then
            Me.txtDublettenKlangdatei.Text = dialog.FileName

        End If
    End Sub

    Private Sub cmdDubletten_PlaySound_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDubletten_PlaySound.Click
        ' Checking first lets a missing file be logged and reported instead of reaching Play.
        ' Background mode returns at once while the sound plays.
        If System.IO.File.Exists(txtDublettenKlangdatei.Text) = True Then
            My.Computer.Audio.Play(Me.txtDublettenKlangdatei.Text, AudioPlayMode.Background)
        Else
            Meldung = "Kann die angegebene Klangdatei nicht finden."
            Protokoll.WriteEntryProcedure(Meldung, 999)
            MessageBox.Show(Meldung, "FEHLER", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub


#End Region

End Class
