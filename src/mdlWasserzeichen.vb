Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Imaging
Module mdlWasserzeichen

    Public Wasserzeichen As Wasserzeichen_Felder
    ''' <summary>
    ''' All watermark functions read their input from this one shared instance; none of them takes
    ''' parameters.
    ''' </summary>
    Structure Wasserzeichen_Felder
        Public Originalbild As Bitmap       '       Variable für das zu markierende Bild (Übernommen wird das aktuelle BelegBild des Dokumentes oder bei neuem Beleg der temporäre Filename)
        Public LOGOBILD As Bitmap           ' Logobild ist als Bildstream in den Wasserzeichen_Optionen Datensatz des Datenbankaccess DATABBB\WasserzeichenOptionen.mdb gespeichert (oder individuell als file zugewiesen)
        Public GRAPHIC_AUTOTRANSPARENCY As Boolean ' ist die Transparenzautomatik aktiviert = true, dann wird der Hintergrund des Graphikdesigns als transparent interpretiert und eingefügt
        Public GRAPHIC_CONVERT2GREY As Boolean 'soll das eingefügte Bild in Graustufen umgewandelt werden? - wenn abgestimmt ist klappt das sehr gut. oft ist der Kompromiss ohne hilfreicher.
        ' Positionsvariable für die  Position des Bitmaps auf dem zu markierenden Bild

        Public GRAPHIC_POSITION As String
        ''' <summary>
        ''' GRAPHIC_SCALE is a percentage of the original image's width and height, and
        ''' WatermarkScaleImage uses it.
        ''' </summary>
        Public GRAPHIC_SCALE As Integer

        'position des graphischen Wasserzeichens
        '1 - links oben
        '2 - mitte oben
        '3 - rechts oben
        '4 - links mitte
        '5 - zentriert
        '6 - rechts mitte
        '7 - links unten
        '8 - mitte unten
        '9 - rechts unten

        Public GRAPHIC_TRANSPARENCY As String
        Public GRAPHIC_TRANSPARENCY_COLOR As Color
        Public USE_GRAPHIC As Boolean
        Public WATERMARK_TEXT As PureComponents.EntrySet.Controls.EditBox
        Public TEXT_POSITION As String 'Positionsvariable für die  Position vom Text

        '1 - links oben
        '2 - mitte oben
        '3 - rechts oben
        '4 - links mitte
        '5 - zentriert
        '6 - rechts mitte
        '7 - links unten
        '8 - mitte unten
        '9 - rechts unten

        Public TEXT_TRANSPARENCY As String
        Public USE_TEXT As Boolean
    End Structure

    ''' <summary>
    ''' lCompression is the JPEG quality passed to Encoder.Quality, from 0 to 100, where higher
    ''' means better quality and a larger file. Save errors are logged and not rethrown.
    ''' </summary>
    Private Sub SaveJPGWithCompressionSetting(ByVal image As Image, _
   ByVal szFileName As String, ByVal lCompression As Long)

        Dim eps As New EncoderParameters(1)

        eps.Param(0) = New EncoderParameter(Encoder.Quality, lCompression)
        Dim ici As ImageCodecInfo = GetEncoderInfoWasserzeichen("image/jpeg")
        Try
            image.Save(szFileName, ici, eps)

        Catch ex As Exception
            Meldung = ("Fehler beim Speichern vom Bild. " + ex.Message)
            Protokoll.WriteEntry("SaveJPGWithCompressionSetting: " & Meldung, 999)
        End Try
    End Sub
    Private Function GetEncoderInfoWasserzeichen(ByVal mimeType As String) As ImageCodecInfo

        Dim j As Integer
        Dim encoders As ImageCodecInfo()
        encoders = ImageCodecInfo.GetImageEncoders()
        For j = 0 To encoders.Length
            If encoders(j).MimeType = mimeType Then Return encoders(j)

        Next j
        Return Nothing
    End Function
    '========================================================================================
    Public Function AddWatermarkLogoandReturnImage() As System.Drawing.Bitmap

        '------------------------------------------------------------------------------------------------------------------------------------------
        '      Funktionsweise: ist eine verschlanktes Cobla Watermark ohne die ganzen Funktionen zum Speichern und Holen von Wasserzeichen - Informationen
        '
        Dim objWatermarkImage As Bitmap = CType(Wasserzeichen.Originalbild.Clone(), Bitmap)

        If objWatermarkImage Is Nothing Then
            Return Nothing
        End If

        Dim iLogoWidth As Integer = Wasserzeichen.LOGOBILD.Width
        Dim iLogoHeight As Integer = Wasserzeichen.LOGOBILD.Height
        Dim ptPosition_X As Integer = 0
        Dim ptPosition_Y As Integer = 0
        Dim x As Graphics
        Dim ImageAttributes1 As ImageAttributes
        Dim cmPicture As ColorMatrix
        Dim rectImageSize As Rectangle
        Dim Pixelfarbe As Color

        ' Any value other than "1" to "9" leaves the logo at 0,0, without the 2 pixel margin that
        ' the nine positions keep.
        Select Case Wasserzeichen.GRAPHIC_POSITION

            Case "1"     'left top
                ptPosition_X = 2
                ptPosition_Y = 2
            Case "2"     'center top
                ' Dividing with / gives a Double, and CType rounds half to even. An image 1001
                ' wide with a logo 200 wide gives 400.5, which becomes 400. A logo wider than the
                ' image gives a negative X and is clipped at the edge.
                ptPosition_X = CType((objWatermarkImage.Width / 2) - (iLogoWidth / 2), Integer)
                ptPosition_Y = 2
            Case "3"     'right top
                ptPosition_X = CType(objWatermarkImage.Width - iLogoWidth - 2, Integer)
                ptPosition_Y = 2
            Case "4"     'left center
                ptPosition_X = 2
                ptPosition_Y = CType((objWatermarkImage.Height / 2) - (iLogoHeight / 2), Integer)
            Case "5"     'center center
                ptPosition_X = CType((objWatermarkImage.Width / 2) - (iLogoWidth / 2), Integer)
                ptPosition_Y = CType((objWatermarkImage.Height / 2) - (iLogoHeight / 2), Integer)
            Case "6"     'right center
                ptPosition_X = CType(objWatermarkImage.Width - iLogoWidth - 2, Integer)
                ptPosition_Y = CType((objWatermarkImage.Height / 2) - (iLogoHeight / 2), Integer)
            Case "7"     'left bottom
                ptPosition_X = 2
                ptPosition_Y = CType(objWatermarkImage.Height - iLogoHeight - 2, Integer)
            Case "8"     'center bottom
                ptPosition_X = CType((objWatermarkImage.Width / 2) - (iLogoWidth / 2), Integer)
                ptPosition_Y = CType(objWatermarkImage.Height - iLogoHeight - 2, Integer)
            Case "9"     'right bottom
                ptPosition_X = CType(objWatermarkImage.Width - iLogoWidth - 2, Integer)
                ptPosition_Y = CType(objWatermarkImage.Height - iLogoHeight - 2, Integer)

        End Select
        ' auf das Bild 'objWatermarkImage' zeichnen die Instanz erzeugen

        Try
            x = Graphics.FromImage(objWatermarkImage)
        Catch
            Dim tempImage As Image = objWatermarkImage
            objWatermarkImage = New Bitmap(objWatermarkImage.Width, objWatermarkImage.Height)
            x = Graphics.FromImage(objWatermarkImage)
            x.DrawImage(tempImage, New Rectangle(0, 0, objWatermarkImage.Width, objWatermarkImage.Height), 0, 0, objWatermarkImage.Width, objWatermarkImage.Height, GraphicsUnit.Pixel)
            tempImage.Dispose()
        End Try
        'Instanz ImageAttributes1 als Wert vom System.Drawing.Imaging.ImageAttributes erzeugen
        ImageAttributes1 = New ImageAttributes()
        'cmPicture als Objekt von System.Drawing.Imaging.ColorMatrix erzeugen

        cmPicture = New ColorMatrix()

        'ZUSÄTZLICH - soll er in Grau umgewandelt werden?

        If Wasserzeichen.GRAPHIC_CONVERT2GREY Then

            ' Each output colour channel becomes 0.3 R + 0.6 G + 0.1 B of the source pixel, so R,
            ' G and B end up equal. Pure red 255,0,0 becomes about 77,77,77. Alpha passes through
            ' row four unchanged until Matrix33 is set below.
            Dim bGreyMatrix As Single()() = New Single(4)() {New Single() {0.3F, 0.3F, 0.3F, 0, 0}, _
            New Single() {0.6F, 0.6F, 0.6F, 0, 0}, _
            New Single() {0.1F, 0.1F, 0.1F, 0, 0}, _
            New Single() {0, 0, 0, 1, 0}, _
            New Single() {0, 0, 0, 0, 1}}   ' grau=1

            cmPicture = New ColorMatrix(bGreyMatrix)

        End If
        'Einstellung der Transparenz der Grafik
        Select Case Wasserzeichen.GRAPHIC_TRANSPARENCY

            Case "100%"
                ' Matrix33 multiplies the logo's alpha, so with 0.4 an opaque pixel (255) is drawn
                ' with alpha 102. The labels are not the factors: "75%" gives 0.5, and both "50%"
                ' and any unlisted value give 0.4.
                cmPicture.Matrix33 = 1
            Case "75", "75%"
                cmPicture.Matrix33 = 0.5
            Case "50%"
                cmPicture.Matrix33 = 0.4
            Case "25%"
                cmPicture.Matrix33 = 0.2
            Case "10%"
                cmPicture.Matrix33 = 0.1
            Case Else
                cmPicture.Matrix33 = 0.4

        End Select

        ImageAttributes1.SetColorMatrix(cmPicture)
        If Wasserzeichen.GRAPHIC_AUTOTRANSPARENCY Then
            'holle die Pixelfarbe und mache diese Transparent
            Pixelfarbe = Wasserzeichen.LOGOBILD.GetPixel(1, 1)
            ' MakeTransparent changes the shared LOGOBILD itself, so every later use of it in this
            ' module sees this colour as transparent. GetPixel(1, 1) reads the pixel at x = 1, y =
            ' 1, so the logo must be at least 2 x 2 pixels.
            Wasserzeichen.LOGOBILD.MakeTransparent(Pixelfarbe)
            'So jetzt ist sie weg die Pixelfarbe
        Else
            Wasserzeichen.LOGOBILD.MakeTransparent(Wasserzeichen.GRAPHIC_TRANSPARENCY_COLOR)
            'So jetzt ist die eingestellte Transparentfarbe weg

        End If

        '---------------------------------------------------------------------------------------------------
        'Die Kopie des Bildes mit einem Wasserzeichen versehen, d.h die ImageAttributes werden angewant auf
        'die eingelesenen ImageDaten


        rectImageSize = New Rectangle(ptPosition_X, ptPosition_Y, Wasserzeichen.LOGOBILD.Width, Wasserzeichen.LOGOBILD.Height)
        ' The logo is drawn at its own pixel size, because this function does not scale it by
        ' GRAPHIC_SCALE.
        x.DrawImage(Wasserzeichen.LOGOBILD, rectImageSize, 0, 0, Wasserzeichen.LOGOBILD.Width, Wasserzeichen.LOGOBILD.Height, GraphicsUnit.Pixel, ImageAttributes1)
        x.Dispose()
        ImageAttributes1.Dispose()

        '-----------------------------------------------------------------------------------------------------
        'Rückgabe des bearbeiteten Bildes

        Return objWatermarkImage

    End Function

    '| Hinzufügen des Textes an der gewählten Position des Bildes |===========================
    'Provides methods to measure strings |=================================================================================
    'And to draw text onto a drawing surface |===============================================================
    '------------------------------------------------------------------------------------------------------|
    Public Function PictureTextWatermark() As System.Drawing.Bitmap



        '------------------------------------------------------------------------------------------------------------------------------------------
        '      Funktionsweise: ist eine verschlanktes Cobla Watermark ohne die ganzen Funktionen zum Speichern und Holen von Wasserzeichen - Informationen
        '
        Dim objWatermarkImage As System.Drawing.Bitmap

        Dim objGraphic As System.Drawing.Graphics
        Dim f As Single = 0 'xPosition
        Dim g As Single = 0 'yPosition
        Dim tFontSize As System.Drawing.SizeF

        Try
            objWatermarkImage = CType(Wasserzeichen.Originalbild.Clone(), Bitmap)
        Catch err As Exception
            PictureTextWatermark = Nothing
            Exit Function
        End Try

        If objWatermarkImage Is Nothing Then
            Return Nothing
        End If

        Try
            ' Graphics.FromImage throws for images with an indexed pixel format, which many GIF,
            ' PNG and TIFF files have. The catch redraws the clone into a new 32 bpp ARGB bitmap
            ' of the same size and draws on that instead.
            objGraphic = Graphics.FromImage(objWatermarkImage)
        Catch err As Exception

            ' Falls das GIF/TIFF/PNG Bild amputiert sein sollte
            ' dann kann es einen Ausnahmfehler (Exception) geben 
            ' daher in diesem falle int kopie erzeugen

            ' copy the bitmap...
            Dim tempImage As Image = objWatermarkImage

            ' create a new bitmap in which we will draw the original only copy
            objWatermarkImage = New Bitmap(objWatermarkImage.Width, objWatermarkImage.Height)

            ' create a graphics object on the new picture
            objGraphic = Graphics.FromImage(objWatermarkImage)

            'now Draw the inner original image...
            objGraphic.DrawImage(tempImage, New Rectangle(0, 0, objWatermarkImage.Width, objWatermarkImage.Height), 0, 0, objWatermarkImage.Width, objWatermarkImage.Height, GraphicsUnit.Pixel)

            ' Only the clone is disposed here, so Wasserzeichen.Originalbild is not affected.
            tempImage.Dispose()

        End Try

        'Speichern der Originalschrift 
        Dim copyfont As System.Drawing.Font = Wasserzeichen.WATERMARK_TEXT.Font
        Dim TextTransparenz As Integer

        Try
            tFontSize = objGraphic.MeasureString(Wasserzeichen.WATERMARK_TEXT.Text, copyfont)
        Catch ex As Exception
            ' Fehlermeldung, wenn die Textgröße nicht berechnet werden kann 
            Meldung = ("Beim Berechnen der Schriftgröße ist ein Fehler aufgetreten. " + ex.Message)
            Protokoll.WriteEntry("AddWatermarkTextandReturnImage: " + Meldung, 999)
        End Try


        ' If MeasureString failed above, tFontSize stays 0 x 0. No shrinking then happens, and
        ' every position is computed as for a text of zero size.
        If tFontSize.Width > objWatermarkImage.Size.Width Then
            ' To keep reducing the font size until it fits
            While tFontSize.Width > objWatermarkImage.Size.Width
                ' Find out the actual size of 1 point
                Dim actualOnePoint As Single = copyfont.SizeInPoints
                ' At 1 point the text still does not fit, so the cloned image is returned without
                ' any text.
                If actualOnePoint = 1.0 Then
                    ' ein Punkt ist nicht genug, dann vielleicht nur ein Bild als Wasserzeichen
                    Meldung = ("Beim Berechnen der Schriftgröße ist ein Fehler aufgetreten. ")
                    Protokoll.WriteEntry("AddWatermarkTextandReturnImage: " + Meldung, 999)
                    objGraphic.Dispose()
                    If copyfont IsNot Wasserzeichen.WATERMARK_TEXT.Font Then copyfont.Dispose()
                    Return objWatermarkImage
                End If
                ' Sizes below 2 are raised to 2 so that the next font is exactly 1 point, and the
                ' following pass then meets the 1.0 check and ends the loop. For example, 1.5 pt
                ' is raised to 2, shrinks to 1 pt, and then the method returns.
                If actualOnePoint < 2 Then actualOnePoint = 2
                ' Setze die Schriftgröße um einen Punkt kleiner 
                Dim oldFont As System.Drawing.Font = copyfont
                copyfont = New Font(copyfont.FontFamily, actualOnePoint - 1, copyfont.Style, copyfont.Unit)
                If oldFont IsNot Wasserzeichen.WATERMARK_TEXT.Font Then oldFont.Dispose()
                ' Messe die neue Schriftgröße
                tFontSize = objGraphic.MeasureString(Wasserzeichen.WATERMARK_TEXT.Text, copyfont)

            End While
        End If

        Select Case Wasserzeichen.TEXT_POSITION

            Case "1"     'left top
                ' The text keeps 5 pixels from the left and right edges, 15 from the top and 5
                ' from the bottom. Convert.ToInt32 rounds half to even. Any value outside "1" to
                ' "9" leaves the text at 0,0.
                f = System.Convert.ToInt32(5)
                g = System.Convert.ToInt32(15)

            Case "2"     'center top
                f = System.Convert.ToInt32((objWatermarkImage.Width - tFontSize.Width) / 2)
                g = System.Convert.ToInt32(15)

            Case "3"     'right top
                f = System.Convert.ToInt32(objWatermarkImage.Width - tFontSize.Width - 5)
                g = System.Convert.ToInt32(15)

            Case "4"     'left center
                f = System.Convert.ToInt32(5)
                g = System.Convert.ToInt32((objWatermarkImage.Height - tFontSize.Height) / 2)

            Case "5"     'center center
                f = System.Convert.ToInt32((objWatermarkImage.Width - tFontSize.Width) / 2)
                g = System.Convert.ToInt32((objWatermarkImage.Height - tFontSize.Height) / 2)

            Case "6"     'right center
                f = System.Convert.ToInt32(objWatermarkImage.Width - tFontSize.Width - 5)
                g = System.Convert.ToInt32((objWatermarkImage.Height - tFontSize.Height) / 2)

            Case "7"     'left bottom
                f = System.Convert.ToInt32(5)
                g = System.Convert.ToInt32(objWatermarkImage.Height - tFontSize.Height) - 5

            Case "8"     'center bottom
                f = System.Convert.ToInt32((objWatermarkImage.Width - tFontSize.Width) / 2)
                g = System.Convert.ToInt32(objWatermarkImage.Height - tFontSize.Height) - 5

            Case "9"     'right bottom
                f = System.Convert.ToInt32(objWatermarkImage.Width - tFontSize.Width - 5)
                g = System.Convert.ToInt32(objWatermarkImage.Height - tFontSize.Height) - 5


        End Select

        ' Aus dem frei wählbaren Profilfeld die Transparenz in Prozent auslesen
        Select Case Wasserzeichen.TEXT_TRANSPARENCY
            ' The percent labels map to alpha on a 0 to 255 scale, so 75% gives 191, about 0.75 x
            ' 255. Any unlisted value gives 127.
            Case "100%"
                TextTransparenz = 255
            Case "75%"
                TextTransparenz = 191
            Case "50%"
                TextTransparenz = 127
            Case "25%"
                TextTransparenz = 64
            Case "10%"
                TextTransparenz = 25
            Case Else
                TextTransparenz = 127

        End Select

        '-----------------------------------------------
        Dim tBrush As System.Drawing.Brush = Nothing

        Try
            ' Textfarbe ist die Schriftfarbe des Wasserzeichentextes mit der gewählten Transparenz

            tBrush = New SolidBrush(Color.FromArgb(TextTransparenz, Wasserzeichen.WATERMARK_TEXT.ForeColor))

        Catch ex As Exception
            Protokoll.WriteEntry("PictureTextWatermark: Fehler bei tBrush Festlegung: " & ex.Message, 999)
        End Try

        Try
            ' If the brush could not be created, tBrush is Nothing and DrawString throws. The
            ' error is then logged and the image is returned without text.
            objGraphic.DrawString(Wasserzeichen.WATERMARK_TEXT.Text, copyfont, tBrush, f, g)
        Catch ex As Exception
            Protokoll.WriteEntry("PictureTextWatermark: Fehler bei Drawstring: " & ex.Message, 999)
        End Try
        objGraphic.Dispose()
        If tBrush IsNot Nothing Then tBrush.Dispose()
        If copyfont IsNot Wasserzeichen.WATERMARK_TEXT.Font Then copyfont.Dispose()


        Return objWatermarkImage


    End Function
    '================================================================================
    '--------------------------------------------------------------------------------------------------
    Public Function PictureBitmapWatermark() As System.Drawing.Bitmap

        ' This variant scales the logo to GRAPHIC_SCALE and applies transparency to the scaled
        ' copy only, so LOGOBILD stays unchanged. It returns Nothing when no LOGOBILD is set.
        Dim w As ColorMatrix
        Dim g As Graphics
        Dim ia As ImageAttributes
        Dim objWatermarkImage As Image
        Dim objCopyOfWMLogo As Bitmap
        Dim Pixelfarbe As Color
        Dim ptPosition_X As Integer = 0
        Dim ptPosition_Y As Integer = 0
        Dim rectImageSize As Rectangle

        objWatermarkImage = CType(Wasserzeichen.Originalbild.Clone(), Image)
        If objWatermarkImage Is Nothing Then
            Return Nothing
        End If

        ' Überprüfung, dass sich auch ein Logobild in der Variablen LOGOBILD befinden
        If IsNothing(Wasserzeichen.LOGOBILD) Then
            Return Nothing
        End If

        'Kopie des Wasserzeichenlogos im Verhältnis zum Originalbild skalieren

        objCopyOfWMLogo = WatermarkScaleImage()

        ' auf das Bild 'objWatermarkImage' zeichnen die Instanz erzeugen
        Try
            g = Graphics.FromImage(objWatermarkImage)
        Catch

            'sollte ein Grafikfehler auftauchen (gifbilder sind amputiert), dann hole Dir eine
            'Bitmapkopie mit dem Ausgangsbild.


            Dim tempImage As Image = objWatermarkImage
            objWatermarkImage = New Bitmap(objWatermarkImage.Width, objWatermarkImage.Height)

            ' auf das Bild zeichnen - die Instanz erzeugen
            g = Graphics.FromImage(objWatermarkImage)

            g.DrawImage(tempImage, New Rectangle(0, 0, objWatermarkImage.Width, objWatermarkImage.Height), 0, 0, objWatermarkImage.Width, objWatermarkImage.Height, GraphicsUnit.Pixel)
            'TempImage entsorgen
            tempImage.Dispose()

        End Try


        ' The positions below use the scaled logo's size, so the 2 pixel margins refer to the
        ' scaled logo.
        ptPosition_X = 0
        ptPosition_Y = 0

        Select Case Wasserzeichen.GRAPHIC_POSITION
            Case "1"
                ptPosition_X = 2
                ptPosition_Y = 2
            Case "2"
                ' Integer division rounds each half down before subtracting. An image 1001 wide
                ' with a logo 200 wide gives 500 - 100 = 400.
                ptPosition_X = objWatermarkImage.Width \ 2 - objCopyOfWMLogo.Width \ 2
                ptPosition_Y = 2
            Case "3"
                ptPosition_X = CType(objWatermarkImage.Width - objCopyOfWMLogo.Width - 2, Integer)
                ptPosition_Y = 2
            Case "4"
                ptPosition_X = 2
                ptPosition_Y = objWatermarkImage.Height \ 2 - objCopyOfWMLogo.Height \ 2
            Case "5"
                ptPosition_X = objWatermarkImage.Width \ 2 - objCopyOfWMLogo.Width \ 2
                ptPosition_Y = objWatermarkImage.Height \ 2 - objCopyOfWMLogo.Height \ 2
            Case "6"
                ptPosition_X = objWatermarkImage.Width - objCopyOfWMLogo.Width - 2
                ptPosition_Y = objWatermarkImage.Height \ 2 - objCopyOfWMLogo.Height \ 2
            Case "7"
                ptPosition_X = 2
                ptPosition_Y = objWatermarkImage.Height - objCopyOfWMLogo.Height - 2
            Case "8"
                ptPosition_X = objWatermarkImage.Width \ 2 - objCopyOfWMLogo.Width \ 2
                ptPosition_Y = objWatermarkImage.Height - objCopyOfWMLogo.Height - 2
            Case "9"
                ptPosition_X = objWatermarkImage.Width - objCopyOfWMLogo.Width - 2
                ptPosition_Y = objWatermarkImage.Height - objCopyOfWMLogo.Height - 2

        End Select

        ia = New ImageAttributes()
        w = New System.Drawing.Imaging.ColorMatrix()
        'The value in element (0, 0) determines how intense the red effect is.

        'The value in element (1, 1) determines how intense the green effect is.

        'The value in element (2, 2) determines how intense the blue effect is.
        'The value in element (3, 3) determines how transparent the resulting color is.

        If Wasserzeichen.GRAPHIC_CONVERT2GREY Then

            'Grauwertkorrekturtabelle anpassen, falls das Grafikwasserzeichen in GRAU gewüscht ist

            Dim bGreyMatrix As Single()() = New Single(4)() {New Single() {0.3F, 0.3F, 0.3F, 0, 0}, _
            New Single() {0.6F, 0.6F, 0.6F, 0, 0}, _
            New Single() {0.1F, 0.1F, 0.1F, 0, 0}, _
            New Single() {0, 0, 0, 1, 0}, _
            New Single() {0, 0, 0, 0, 1}}   ' grau=1

            w = New ColorMatrix(bGreyMatrix)

        End If

        Select Case Wasserzeichen.GRAPHIC_TRANSPARENCY
            'Einstellung der Transparenz von Graphiken
            Case "100%"
                w.Matrix33 = 1
            Case "75", "75%"
                w.Matrix33 = 0.5
            Case "50%"
                w.Matrix33 = 0.4
            Case "25%"
                w.Matrix33 = 0.2
            Case "10%"
                w.Matrix33 = 0.1
            Case Else
                w.Matrix33 = 0.4
        End Select

        ia.SetColorMatrix(w)

        If Wasserzeichen.GRAPHIC_AUTOTRANSPARENCY Then
            'holle die Pixelfarbe und mache diese Transparent
            Pixelfarbe = objCopyOfWMLogo.GetPixel(1, 1)
            objCopyOfWMLogo.MakeTransparent(Pixelfarbe)
            'So jetzt ist sie weg die Pixelfarbe
        Else
            objCopyOfWMLogo.MakeTransparent(Wasserzeichen.GRAPHIC_TRANSPARENCY_COLOR)
            'So jetzt ist die eingestellte Transparentfarbe weg
        End If

        '---------------------------------------------------------------------------------------------------
        'Die Kopie des Bildes mit einem Wasserzeichen versehen, d.h die ImageAttributes werden angewant auf
        'die eingelesenen ImageDaten

        rectImageSize = New Rectangle(ptPosition_X, ptPosition_Y, objCopyOfWMLogo.Width, objCopyOfWMLogo.Height)

        g.DrawImage(objCopyOfWMLogo, rectImageSize, 0, 0, objCopyOfWMLogo.Width, objCopyOfWMLogo.Height, GraphicsUnit.Pixel, ia)
        g.Dispose()
        ia.Dispose()
        objCopyOfWMLogo.Dispose()

        ' objWatermarkImage is either a clone of a Bitmap or the new Bitmap made in the catch, so
        ' the cast holds.
        Return CType(objWatermarkImage, Bitmap)

    End Function
    '------------------------------------------------------------------------------
    Public Function PictureBitmapTextWatermark() As System.Drawing.Bitmap
        'zeichnet zuerst den Text ins Bild und danach die Grafik

        Dim ImageWMark As Bitmap

        ' The text is drawn first and the logo on top of it. This replaces the shared
        ' Wasserzeichen.Originalbild with the text-marked image, and it stays replaced after the
        ' call. The image has the same size, so the logo scale computed from it does not change.
        ImageWMark = PictureTextWatermark()
        Wasserzeichen.Originalbild = ImageWMark
        Return PictureBitmapWatermark()

    End Function
    '--------------------------------------------------------------------------------------------
    Public Function WatermarkScaleImage() As System.Drawing.Bitmap


        'Skaliert das Wasserzeichenbild proportional auf den eingestellten Prozentsatz der Größe des Originalbildes

        '---------------------------------------------------------

        'Stelle eine Differenz her die  Relation zwischen Originalbild und dem Thumbnail

        Dim iFactorX As Integer 'Faktor der Ausgabe im Verhältnis Originalbild
        Dim iFactorY As Integer ' Faktor der Ausgabe im Verhältnis Originalbild
        Dim iFactor As Double 'Faktor zum Skalieren
        Dim bFaktor As Boolean = False
        Dim w_NewWidth As Integer
        Dim w_NewHeigth As Integer
        '
        iFactorX = CType(Wasserzeichen.Originalbild.Width * (Wasserzeichen.GRAPHIC_SCALE / 100), Integer)
        iFactorY = CType(Wasserzeichen.Originalbild.Height * (Wasserzeichen.GRAPHIC_SCALE / 100), Integer)

        'Verhältnis von Zielgröße zu Logogröße
        Dim h_ratio As Double = CType(iFactorY / Wasserzeichen.LOGOBILD.Height, Double)
        Dim w_ratio As Double = CType(iFactorX / Wasserzeichen.LOGOBILD.Width, Double)

        If h_ratio > w_ratio Then
            'Diese Berechnung dient der Proportionierung des Headers im Verhältnis zum Ausgabebild
            iFactor = w_ratio
        Else
            iFactor = h_ratio
        End If

        'Originallogobild in Thumbsize umrechnen und zurückgeben

        w_NewWidth = CType(Wasserzeichen.LOGOBILD.Width * iFactor, Integer)
        w_NewHeigth = CType(Wasserzeichen.LOGOBILD.Height * iFactor, Integer)


        ' If either side rounds to 0, for example with GRAPHIC_SCALE 0, New Bitmap throws
        ' ArgumentException.
        Dim w_NewWatermark As Bitmap = New Bitmap(w_NewWidth, w_NewHeigth)

        ' Neuabbildung auf der Basis des neuen Bildes
        Using graphic As Graphics = Graphics.FromImage(w_NewWatermark)

            ' Bikubische Interpolation: http://de.wikipedia.org/wiki/Bikubische_Interpolation
            ' High-Quality-Bicubic
            graphic.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

            graphic.DrawImage(Wasserzeichen.LOGOBILD, _
            New Rectangle(0, 0, w_NewWidth, w_NewHeigth))

        End Using

        Return w_NewWatermark

    End Function
    '--------------------------------------------------------------------------------------------
    Public Function WasserzeichenEinbinden() As System.Drawing.Bitmap
        Dim ImageWMark As Bitmap = Nothing

        ' The four conditions are mutually exclusive, so exactly one branch sets ImageWMark.
        If Wasserzeichen.USE_TEXT And Wasserzeichen.USE_GRAPHIC Then
            ' Beide Werte sind gleichzeitig aktiviert
            ImageWMark = PictureBitmapTextWatermark()
            Protokoll.WriteEntry("WasserzeichenEinbinden: Text + Grafik wurde eingebunden", 999)
        End If
        If Wasserzeichen.USE_TEXT And Not Wasserzeichen.USE_GRAPHIC Then
            ' Text wurde gewünscht, Grafik nicht

            ImageWMark = PictureTextWatermark()
            Protokoll.WriteEntry("WasserzeichenEinbinden: Text wurde eingebunden", 999)
        End If
        If Not Wasserzeichen.USE_TEXT And Wasserzeichen.USE_GRAPHIC Then
            ' Text wurde nicht gewünscht, Grakik aber schon
            ImageWMark = PictureBitmapWatermark()
            Protokoll.WriteEntry("WasserzeichenEinbinden: Grafik wurde eingebunden", 999)
        End If
        If Not Wasserzeichen.USE_TEXT And Not Wasserzeichen.USE_GRAPHIC Then

            ' No copy is made here, so the caller receives the same Bitmap object as
            ' Wasserzeichen.Originalbild.
            ImageWMark = Wasserzeichen.Originalbild
            Protokoll.WriteEntry("WasserzeichenEinbinden: kein Wasserzeichen gewünscht", 999)
        End If

        Return ImageWMark

    End Function

    ''' <summary>
    ''' Füllt Wasserzeichen aus den Einstellungen der Seite "Wasserzeichen"
    ''' (frmEinstSyncArtikWasserzeichen, Parameter WASSERZEICHEN_* in APPPARAMETER). Ohne lesbare
    ''' Logodatei bleibt die Grafik aus. Originalbild setzt der Aufrufer je Bild.
    ''' </summary>
    Public Sub Wasserzeichen_Initialisieren()
        Wasserzeichen = New Wasserzeichen_Felder
        With Wasserzeichen
            .USE_TEXT = CBool(FBGetProgrammParameter("WASSERZEICHEN_USE_TEXT", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing))
            .TEXT_POSITION = CStr(FBGetProgrammParameter("WASSERZEICHEN_TEXT_POSITION", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
            .TEXT_TRANSPARENCY = CStr(FBGetProgrammParameter("WASSERZEICHEN_TEXT_TRANSPARENCY", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
            .WATERMARK_TEXT = New PureComponents.EntrySet.Controls.EditBox
            .WATERMARK_TEXT.Text = CStr(FBGetProgrammParameter("WASSERZEICHEN_TEXT", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
            ' Schrift als Text des FontConverters ("Arial, 20pt, style=Bold"), Farbe als HTML-Farbe ("#808080" oder "Gray").
            Try
                .WATERMARK_TEXT.Font = CType(System.ComponentModel.TypeDescriptor.GetConverter(GetType(Font)).ConvertFromInvariantString(CStr(FBGetProgrammParameter("WASSERZEICHEN_TEXT_SCHRIFT", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))), Font)
            Catch ex As Exception
                .WATERMARK_TEXT.Font = New Font("Arial", 20, FontStyle.Bold)
            End Try
            If IsNothing(.WATERMARK_TEXT.Font) Then .WATERMARK_TEXT.Font = New Font("Arial", 20, FontStyle.Bold)
            .WATERMARK_TEXT.ForeColor = Wasserzeichen_Farbe("WASSERZEICHEN_TEXT_FARBE", Color.Gray)

            .USE_GRAPHIC = CBool(FBGetProgrammParameter("WASSERZEICHEN_USE_GRAPHIC", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing))
            .GRAPHIC_POSITION = CStr(FBGetProgrammParameter("WASSERZEICHEN_GRAPHIC_POSITION", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
            .GRAPHIC_TRANSPARENCY = CStr(FBGetProgrammParameter("WASSERZEICHEN_GRAPHIC_TRANSPARENCY", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
            .GRAPHIC_TRANSPARENCY_COLOR = Wasserzeichen_Farbe("WASSERZEICHEN_GRAPHIC_TRANSPARENCY_COLOR", Color.White)
            .GRAPHIC_AUTOTRANSPARENCY = CBool(FBGetProgrammParameter("WASSERZEICHEN_GRAPHIC_AUTOTRANSPARENCY", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing))
            .GRAPHIC_CONVERT2GREY = CBool(FBGetProgrammParameter("WASSERZEICHEN_GRAPHIC_CONVERT2GREY", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing))
            ' 0 (nicht eingestellt) ergäbe ein Logo der Größe 0: dann 25 % der Bildgröße.
            .GRAPHIC_SCALE = CInt(FBGetProgrammParameter("WASSERZEICHEN_GRAPHIC_SCALE", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing))
            If .GRAPHIC_SCALE <= 0 Then .GRAPHIC_SCALE = 25

            Dim Logodatei As String = CStr(FBGetProgrammParameter("WASSERZEICHEN_GRAPHIC_DATEI", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
            If .USE_GRAPHIC Then
                Try
                    ' Über den Speicher geladen, damit die Datei nicht gesperrt bleibt.
                    .LOGOBILD = New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(Logodatei)))
                Catch ex As Exception
                    .USE_GRAPHIC = False
                    Meldung = "Die Logodatei für das Wasserzeichen (" & Logodatei & ") kann nicht geladen werden - es wird ohne Grafik weitergearbeitet: " & ex.Message
                    Protokoll.WriteErrorEntry("Wasserzeichen_Initialisieren: " & Meldung)
                End Try
            End If
        End With
        Protokoll.WriteEntry("Wasserzeichen_Initialisieren: Text: " & Wasserzeichen.USE_TEXT.ToString & ", Grafik: " & Wasserzeichen.USE_GRAPHIC.ToString, 999)
    End Sub

    Private Function Wasserzeichen_Farbe(ByVal Parametername As String, ByVal Vorgabe As Color) As Color
        Dim Farbtext As String = CStr(FBGetProgrammParameter(Parametername, FBProgramParameterType.STRING, "APPPARAMETER", Nothing)).Trim
        If Farbtext = "" Then Return Vorgabe
        Try
            Return ColorTranslator.FromHtml(Farbtext)
        Catch ex As Exception
            Return Vorgabe
        End Try
    End Function

End Module
