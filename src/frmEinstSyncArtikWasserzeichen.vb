''' <summary>
''' Einstellungen für das Wasserzeichen der Artikelbilder. Die Felder heißen wie ihre Parameter in
''' APPPARAMETER (WASSERZEICHEN_*), die Wasserzeichen_Initialisieren vor dem Artikelabgleich liest.
''' Schrift und Farben stehen als Text darin: Schrift wie der FontConverter sie schreibt
''' ("Arial; 20pt; style=Bold"), Farben als HTML-Farbe ("#808080").
''' </summary>
Public Class frmEinstSyncArtikWasserzeichen

    ''' <summary>
    ''' Counterpart to the load in Load, so the WASSERZEICHEN_* fields are saved on every close.
    ''' </summary>
    Private Sub frmEinstSyncArtikWasserzeichen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Pure_Formularfelder_Schreiben(Me, "APPPARAMETER", Nothing, Nothing)
    End Sub

    Private Sub frmEinstSyncArtikWasserzeichen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stored values are loaded first, so the defaults below only fill fields that are still
        ' empty.
        Pure_Formularfelder_Laden(Me, "APPPARAMETER", Nothing, Nothing)
        Protokoll.WriteEntry("Modul Einstellungen Wasserzeichen wurde aufgerufen", 999)

        ' Noch nie gespeicherte Werte vorbelegen: Text zentriert, Logo rechts unten, 25 % Größe, 50 % Deckkraft
        If ComboWASSERZEICHEN_TEXT_POSITION.Text = "" Then ComboWASSERZEICHEN_TEXT_POSITION.Text = "5"
        If ComboWASSERZEICHEN_GRAPHIC_POSITION.Text = "" Then ComboWASSERZEICHEN_GRAPHIC_POSITION.Text = "9"
        If ComboWASSERZEICHEN_TEXT_TRANSPARENCY.Text = "" Then ComboWASSERZEICHEN_TEXT_TRANSPARENCY.Text = "50%"
        If ComboWASSERZEICHEN_GRAPHIC_TRANSPARENCY.Text = "" Then ComboWASSERZEICHEN_GRAPHIC_TRANSPARENCY.Text = "50%"
        ' The scale is checked on the stored parameter rather than on the control, because a
        ' numeric field never shows empty; a missing or non-positive value reads as 0 or less and
        ' becomes 25.
        If DoubleNOTDBNull(FBGetProgrammParameter("WASSERZEICHEN_GRAPHIC_SCALE", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing), 0) <= 0 Then
            nudWASSERZEICHEN_GRAPHIC_SCALE.Value = 25
        End If
    End Sub

    Private Sub cmdSchrift_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSchrift.Click
        ' The same converter reads and writes the text in invariant culture, so a size such as
        ' "10.5pt" keeps its period on any system locale.
        Dim Konverter As System.ComponentModel.TypeConverter = System.ComponentModel.TypeDescriptor.GetConverter(GetType(Font))
        Using Dialog As New FontDialog
            Try
                ' An empty field leaves the dialog on its default font.
                If txtWASSERZEICHEN_TEXT_SCHRIFT.Text.Trim <> "" Then Dialog.Font = CType(Konverter.ConvertFromInvariantString(txtWASSERZEICHEN_TEXT_SCHRIFT.Text), Font)
            Catch ex As Exception
                ' unlesbarer Text: der Dialog beginnt mit seiner Vorgabe
            End Try
            If Dialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Only OK overwrites the field; Cancel keeps the previous text.
                txtWASSERZEICHEN_TEXT_SCHRIFT.Text = Konverter.ConvertToInvariantString(Dialog.Font)
            End If
        End Using
    End Sub

    Private Sub cmdTextfarbe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTextfarbe.Click
        Farbe_Waehlen(txtWASSERZEICHEN_TEXT_FARBE)
    End Sub

    Private Sub cmdTransparenzfarbe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTransparenzfarbe.Click
        Farbe_Waehlen(txtWASSERZEICHEN_GRAPHIC_TRANSPARENCY_COLOR)
    End Sub

    ''' <summary>
    ''' Used by both color buttons; it takes any Control because only Text is read and written.
    ''' </summary>
    Private Sub Farbe_Waehlen(ByVal Feld As Control)
        Using Dialog As New ColorDialog
            Try
                ' Unparsable text is ignored, and the dialog then opens on its default color.
                If Feld.Text.Trim <> "" Then Dialog.Color = ColorTranslator.FromHtml(Feld.Text)
            Catch ex As Exception
            End Try
            If Dialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' The color is written in the same HTML notation that FromHtml reads above, so
                ' reopening the dialog starts on the stored color.
                Feld.Text = ColorTranslator.ToHtml(Dialog.Color)
            End If
        End Using
    End Sub

    Private Sub cmdLogodatei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogodatei.Click
        Using Dialog As New OpenFileDialog
            Dialog.Filter = "Bilder|*.png;*.jpg;*.jpeg;*.bmp;*.gif|Alle Dateien|*.*"
            ' The current path is passed in so the dialog opens on the chosen file.
            Dialog.FileName = txtWASSERZEICHEN_GRAPHIC_DATEI.Text
            If Dialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Cancel leaves the stored path unchanged.
                txtWASSERZEICHEN_GRAPHIC_DATEI.Text = Dialog.FileName
            End If
        End Using
    End Sub

End Class
