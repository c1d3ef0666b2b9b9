' Takes an article image file, optionally stamps a watermark on it, scales it to the configured
' bounds, makes a 64x64 thumbnail, copies it into the pictures folder under the configured root,
' and inserts or updates its row in apImages, matched by relative path. A second function makes
' sure a value exists under a named variation in a main article's VariationSpecs text, editing
' that text line by line and writing it back. Both work through the shared FB_CON_byzo connection
' and report through Protokoll, Meldung and FBEQWP.
Imports System.IO
Imports FirebirdSql.Data.FirebirdClient

Partial Module mdlBrareNo
	''' <summary>
	''' Returns "EMPTY" for empty or rejected image types, "FEHLER" if the copy into the pictures
	''' folder fails, and otherwise "ID:" followed by the id read back from apImages.
	''' </summary>
	Function ASCF_UPLOAD_IMAGE(ByVal BildDateiname As String, ByVal Feldzuweisung As String) As String

		Dim Pfadname_echt As String
		Dim Pfadname_normal As String
		Dim Pfadname_thumbnail As String
		Dim Pfadname_asc3_thumbnail As String
		Dim MaxWidth As Integer
		Dim MaxHeight As Integer
		Dim Upscale As Boolean
		Dim Zielusername As String

		Dim BPBild As New BPBildstruktur

		Dim lngBildID As Long

		Dim SQLBefehl As String = ""

		Dim iDelCounter As Integer

		Pfadname_echt = FBHashGetProgrammParameter("ASBILDERPFAD", FBProgramParameterType.STRING).ToString
		If Right(Pfadname_echt, 1) <> "\" Then
			Pfadname_echt = Pfadname_echt & "\"
		End If

		Pfadname_normal = ""
		Upscale = CBool(FBHashGetProgrammParameter("ASPICUPSCALE", FBProgramParameterType.BOOLEAN))
		MaxHeight = CInt(FBHashGetProgrammParameter("ASPICMAXHEIGHT", FBProgramParameterType.DOUBLE))
		MaxWidth = CInt(FBHashGetProgrammParameter("ASPICMAXWIDTH", FBProgramParameterType.DOUBLE))

		Zielusername = ""
		Pfadname_thumbnail = ""
		Pfadname_asc3_thumbnail = ""

		Dim Buffer_Bildgroesse As Long = 0

		iDelCounter = 0

		Dim HashPath As String = ""


		Dim ALTBILD As Image

		Dim PictBox As New PictureBox
		Dim PicBox2 As New PictureBox
		ALTBILD = Nothing

		Dim InsertCOM As New FbCommand

		Dim ProgrammVerz As String = ""

		BildDateiname = BildDateiname.ToLower

		BPBild.SET_Bildnummer = -1
		' Counts downward because "ARTIKEL.BILD1" is a substring of "ARTIKEL.BILD12". For
		' "ARTIKEL.BILD12", counting up would match 1 first, while counting down stops at 12. The
		' text is uppercased first, so the field's casing does not matter. With no match, image 1
		' is used.
		For i As Integer = 20 To 1 Step -1
			If InStr(Feldzuweisung.ToUpper.ToString, "ARTIKEL.BILD" & i.ToString, CompareMethod.Binary) > 0 Then
				BPBild.SET_Bildnummer = i
				Exit For
			End If
		Next
		If BPBild.SET_Bildnummer = -1 Then BPBild.SET_Bildnummer = 1
		Meldung = "Es wurde das Bild Nummer: " & BPBild.SET_Bildnummer.ToString & " zum Übertragen erkannt."
		Protokoll.WriteEntryProcedure(Meldung, 10)
		Pfadname_thumbnail = TempOrdner_Artikel & "\" & BildDateiname
		Pfadname_asc3_thumbnail = TempOrdner_Artikel & "\" & BildDateiname & "_TN"
		BPBild.SET_MitGotoKeySuche = False
		BPBild.SET_Tabellenname = BPTabellenname_Auswahl.ARTIKEL
		BPBild.SET_Speicherort_mit_Name_ohne_Endung = Pfadname_thumbnail
		BPBild = BPBild_extrahieren(BPBild)
		' No file is written and no database row is touched for these types. Only the rejected
		' types on the next line are logged as errors.
		If BPBild.GET_Bildtyp = BPBildType.EMPTY Then Return "EMPTY"
		If BPBild.GET_Bildtyp = BPBildType.ICON Or BPBild.GET_Bildtyp = BPBildType.LINK Or BPBild.GET_Bildtyp = BPBildType.METAFILE Or BPBild.GET_Bildtyp = BPBildType.UNKNOWN Then
			Meldung = "Nicht zugelassener Bildtyp beim Artikel (" & BildDateiname & ")"
			Protokoll.WriteErrorEntry("ASCF_UPLOAD_IMAGE: " & Meldung)
			Return "EMPTY"
		End If
		Pfadname_thumbnail = Pfadname_thumbnail & "." & BPBild.GET_Endung
		Pfadname_asc3_thumbnail = Pfadname_asc3_thumbnail & "." & BPBild.GET_Endung

		'Wasserzeichen einbinden
		If Wasserzeichen.USE_GRAPHIC = False And Wasserzeichen.USE_TEXT = False Then
		Else

			' Reading the bytes into a MemoryStream first means the Image does not hold the file
			' itself open.
			PictBox.Image = Image.FromStream(New System.IO.MemoryStream(My.Computer.FileSystem.ReadAllBytes(Pfadname_thumbnail)))
			Wasserzeichen.Originalbild = CType(PictBox.Image, Bitmap)
			Protokoll.WriteEntryProcedure("Wasserzeichen wurde eingelesen.", 999)

			' From here on, PicBox2 and PictBox refer to the same PictureBox object.
			PicBox2 = PictBox
			PictBox.Image = WasserzeichenEinbinden()
			Try
				Select Case BPBild.GET_Endung.ToLower
					Case "jpg"
						Protokoll.WriteEntryProcedure("Endung: jpg, Dateiname: " & BPBild.GET_Bildname_mit_Endung, 999)
						' The watermarked image is written to the extracted name. The format
						' follows the extension, and any extension other than jpg or png is
						' written as JPEG.
						Using Datei As New FileStream(BPBild.GET_Bildname_mit_Endung, FileMode.Create) : PictBox.Image.Save(Datei, System.Drawing.Imaging.ImageFormat.Jpeg) : End Using
					Case "png"
						Protokoll.WriteEntryProcedure("Endung: png, Dateiname: " & BPBild.GET_Bildname_mit_Endung, 999)
						Using Datei As New FileStream(BPBild.GET_Bildname_mit_Endung, FileMode.Create) : PictBox.Image.Save(Datei, System.Drawing.Imaging.ImageFormat.Png) : End Using
					Case Else
						Protokoll.WriteEntryProcedure("Endung: ???, Dateiname: " & BPBild.GET_Bildname_mit_Endung, 999)
						Using Datei As New FileStream(BPBild.GET_Bildname_mit_Endung, FileMode.Create) : PictBox.Image.Save(Datei, System.Drawing.Imaging.ImageFormat.Jpeg) : End Using
				End Select
				PictBox.Dispose()

			Catch ex As Exception
				Protokoll.WriteErrorEntry("Wasserzeichenproblem:" & ex.Message)
				Try
					PictBox.Dispose()
				Catch exx As Exception
				End Try
				Try
				Catch exxx As Exception
					Select Case BPBild.GET_Endung.ToLower
						Case "jpg"
							Protokoll.WriteEntryProcedure("Endung: jpg, Dateiname: " & BPBild.GET_Bildname_mit_Endung, 999)
							PicBox2.Image.Save(BPBild.GET_Bildname_mit_Endung, System.Drawing.Imaging.ImageFormat.Jpeg)
						Case "png"
							Protokoll.WriteEntryProcedure("Endung: png, Dateiname: " & BPBild.GET_Bildname_mit_Endung, 999)
							PicBox2.Image.Save(BPBild.GET_Bildname_mit_Endung, System.Drawing.Imaging.ImageFormat.Png)
						Case Else
							Protokoll.WriteEntryProcedure("Endung: ???, Dateiname: " & BPBild.GET_Bildname_mit_Endung, 999)
							PicBox2.Image.Save(BPBild.GET_Bildname_mit_Endung, System.Drawing.Imaging.ImageFormat.Jpeg)
							Meldung = "Unbekannter Bildtyp wird als JPG gespeichert"
							Protokoll.WriteErrorEntry(Meldung)
					End Select
				End Try
			End Try

			If IsNothing(PicBox2) = False Then
				PicBox2.Dispose()
			End If
			If IsNothing(PictBox) = False Then
				PictBox.Dispose()
			End If

		End If


		' A configured bound of 0 means 1600. For example, width 0 and height 1200 give a
		' 1600x1200 box.
		If MaxWidth = 0 Then MaxWidth = 1600
		If MaxHeight = 0 Then MaxHeight = 1600
		' The image is resized in place first. The 64x64 thumbnail on the next line is then made
		' from the already-resized file and is never upscaled, so these two calls must stay in
		' this order.
		ResizePicture(Pfadname_thumbnail, Pfadname_thumbnail, MaxWidth, MaxHeight, 100, Upscale)
		ResizePicture(Pfadname_thumbnail, Pfadname_asc3_thumbnail, 64, 64, 100, False)

		' The hash is taken after resizing, so it describes the bytes that are actually stored.
		HashPath = ComputeSHA1Hash_of_File(Pfadname_thumbnail, True)

		' From here, BildDateiname carries the extension and is the key used for RelativePath and
		' Filename.
		BildDateiname = Path.GetFileName(Pfadname_thumbnail)
		Pfadname_normal = Pfadname_echt & "pictures\" & BildDateiname
		Try
			' The copy overwrites any existing file. If it fails, the function returns before any
			' database work and the temporary files are left in place.
			System.IO.File.Copy(Pfadname_thumbnail, Pfadname_normal, True)
		Catch e2 As Exception
			Meldung = "Es gab einen Fehler das Bild: " & Pfadname_thumbnail & " in den Ordner " & Pfadname_normal & " zu kopieren: " & vbNewLine & e2.Message
			Protokoll.WriteErrorEntry(Meldung)
			Return "FEHLER"
		End Try

		' Files over 1 MB only produce a log warning; processing continues.
		If BytesToMegabytes(FileLen(Pfadname_thumbnail)) > 1 Then
			Meldung = "ACHTUNG - das Bild ist sehr groß (" & BytesToMegabytes(FileLen(Pfadname_thumbnail)).ToString & " MB)"
			Protokoll.WriteEntryProcedure(Meldung, 999)
		End If


		' Single quotes are doubled for the SQL literal, so "o'neil.jpg" becomes
		' 'Pictures\o''neil.jpg'. A result of 0 selects the insert branch below.
		SQLBefehl = "Select ""ApImageId"" from ""apImages""  where ""RelativePath""='Pictures\" & Replace(BildDateiname, "'", "''") & "';"
		lngBildID = FBGetLongVALUE(SQLBefehl, FB_CON_byzo)

		If lngBildID = 0 Then
			Protokoll.WriteEntry("Das Bild wurde in der Datenbank noch nicht gefunden --> Neu anlegen.", 999)
			SQLBefehl = "Insert into ""apImages"" ( "
			SQLBefehl = SQLBefehl & """RelativePath"","
			SQLBefehl = SQLBefehl & """Filename"","
			SQLBefehl = SQLBefehl & """Hash"","
			SQLBefehl = SQLBefehl & """Width"","
			SQLBefehl = SQLBefehl & """Height"","
			SQLBefehl = SQLBefehl & """Size"","
			SQLBefehl = SQLBefehl & """ParentId"","
			SQLBefehl = SQLBefehl & """ImageData"","
			SQLBefehl = SQLBefehl & """ThumbnailData"","
			SQLBefehl = SQLBefehl & """Type"","
			SQLBefehl = SQLBefehl & """ParentHash"","
			SQLBefehl = SQLBefehl & """AutoGenerated"","
			SQLBefehl = SQLBefehl & """Modified"","
			SQLBefehl = SQLBefehl & """Comment"","
			SQLBefehl = SQLBefehl & """Url"")"

			SQLBefehl = SQLBefehl & " values ("
			SQLBefehl = SQLBefehl & "@RelativePath,"
			SQLBefehl = SQLBefehl & "@Filename,"
			SQLBefehl = SQLBefehl & "@Hash,"
			SQLBefehl = SQLBefehl & "@Width,"
			SQLBefehl = SQLBefehl & "@Height,"
			SQLBefehl = SQLBefehl & "@Size,"
			SQLBefehl = SQLBefehl & "@ParentId,"
			SQLBefehl = SQLBefehl & "@ImageData,"
			SQLBefehl = SQLBefehl & "@ThumbnailData,"
			SQLBefehl = SQLBefehl & "@Type,"
			SQLBefehl = SQLBefehl & "@ParentHash,"
			SQLBefehl = SQLBefehl & "@AutoGenerated,"
			SQLBefehl = SQLBefehl & "@Modified,"
			SQLBefehl = SQLBefehl & "@Comment,"
			SQLBefehl = SQLBefehl & "@Url"
			SQLBefehl = SQLBefehl & ");"
		Else
			Protokoll.WriteEntry("Das Bild wurde in der Datenbank gefunden --> ändern.", 999)
			SQLBefehl = "Update ""apImages"" set "
			SQLBefehl = SQLBefehl & "  ""RelativePath""=@RelativePath,"
			SQLBefehl = SQLBefehl & "  ""Filename""=@Filename,"
			SQLBefehl = SQLBefehl & "  ""Hash""=@Hash,"
			SQLBefehl = SQLBefehl & "  ""Width""=@Width,"
			SQLBefehl = SQLBefehl & "  ""Height""=@Height,"
			SQLBefehl = SQLBefehl & "  ""Size""=@Size,"
			SQLBefehl = SQLBefehl & "  ""ParentId""=@ParentId,"
			SQLBefehl = SQLBefehl & "  ""ImageData""=@ImageData,"
			SQLBefehl = SQLBefehl & "  ""ThumbnailData""=@ThumbnailData,"
			SQLBefehl = SQLBefehl & "  ""Type""=@Type,"
			SQLBefehl = SQLBefehl & "  ""ParentHash""=@ParentHash,"
			SQLBefehl = SQLBefehl & "  ""AutoGenerated""=@AutoGenerated,"
			SQLBefehl = SQLBefehl & "  ""Modified""=@Modified,"
			SQLBefehl = SQLBefehl & "  ""Comment""=@Comment,"
			SQLBefehl = SQLBefehl & "  ""Url""=@Url"
			' The row to update is chosen by the id found in the lookup, not by path.
			SQLBefehl = SQLBefehl & " where ""ApImageId""=" & lngBildID.ToString & ";"
		End If


		InsertCOM = New FbCommand(SQLBefehl, FB_CON_byzo)

		InsertCOM.Parameters.AddWithValue("@RelativePath", "Pictures\" & BildDateiname)
		InsertCOM.Parameters.AddWithValue("@Filename", BildDateiname)
		InsertCOM.Parameters.AddWithValue("@Hash", HashPath)
		' If the resized file cannot be opened or decoded, width and height are stored as 0.
		Try
			Using sys_style_Stream As Stream = File.Open(Pfadname_thumbnail, FileMode.Open)
				ALTBILD = Image.FromStream(sys_style_Stream)
			End Using
			InsertCOM.Parameters.AddWithValue("@Width", ALTBILD.Size.Width)
			InsertCOM.Parameters.AddWithValue("@Height", ALTBILD.Size.Height)
		Catch e1 As Exception
			InsertCOM.Parameters.AddWithValue("@Width", 0)
			InsertCOM.Parameters.AddWithValue("@Height", 0)
		End Try
		ALTBILD = Nothing
		InsertCOM.Parameters.AddWithValue("@Size", FileLen(Pfadname_thumbnail))
		InsertCOM.Parameters.AddWithValue("@ParentId", DBNull.Value)

		Dim Buffer As Byte()
		Buffer = ConvertImage2ByteArray(Pfadname_thumbnail)
		' Each binary parameter is sized to its buffer length. The full image and the _TN
		' thumbnail are stored in separate columns.
		InsertCOM.Parameters.Add("@ImageData", FbDbType.Binary, Buffer.Length).Value = Buffer

		Buffer = ConvertImage2ByteArray(Pfadname_asc3_thumbnail)
		InsertCOM.Parameters.Add("@ThumbnailData", FbDbType.Binary, Buffer.Length).Value = Buffer

		InsertCOM.Parameters.AddWithValue("@Type", 0)
		InsertCOM.Parameters.AddWithValue("@ParentHash", DBNull.Value)
		InsertCOM.Parameters.AddWithValue("@AutoGenerated", "0"c)
		InsertCOM.Parameters.AddWithValue("@Modified", DBNull.Value)
		InsertCOM.Parameters.AddWithValue("@Comment", DBNull.Value)
		InsertCOM.Parameters.AddWithValue("@Url", DBNull.Value)

		' A failed insert or update is only logged. The function still goes on to return an id.
		FBEQWP = FBExecuteQueryWithParameter(InsertCOM)
		If FBEQWP.Result = False Then
			Protokoll.WriteEntryProcedure(FBEQWP.Message, 999)
		End If
		InsertCOM.Dispose()

		' After an insert, the new id is read back by the same relative path. This second lookup
		' supplies the value in the returned "ID:" string.
		If lngBildID = 0 Then
			SQLBefehl = "Select ""ApImageId"" from ""apImages""  where ""RelativePath""='Pictures\" & Replace(BildDateiname, "'", "''") & "';"
			lngBildID = FBGetLongVALUE(SQLBefehl, FB_CON_byzo)
		End If
		iDelCounter = 0
		' Deletion of the resized temporary file is attempted up to 10 times, pausing 100 ms
		' before each retry from the second attempt on. Exceptions are swallowed so the loop can
		' retry. The _TN file is not deleted here.
		Do While System.IO.File.Exists(Pfadname_thumbnail) = True And iDelCounter < 10
			Try
				System.IO.File.Delete(Pfadname_thumbnail)
			Catch ex As Exception

			End Try
			iDelCounter += 1
			If iDelCounter > 1 Then System.Threading.Thread.Sleep(100)
		Loop
		' An error is logged only if the file actually survived all attempts.
		If iDelCounter >= 9 Then
			If System.IO.File.Exists(Pfadname_thumbnail) Then
				Meldung = "Die Datei: " & Pfadname_thumbnail & " konnte nicht gelöscht werden."
				Protokoll.WriteErrorEntry("ASCF_UPLOAD_IMAGE: " & Meldung)
			End If
		End If

		Return "ID:" & lngBildID.ToString

	End Function

	''' <summary>
	''' Returns False only when the variation name is not found. It returns True both when the value
	''' already exists and after inserting it.
	''' </summary>
	Public Function CheckAusprägungen_Hauptartikel(ByVal ASHauptartikelID As Long, ByVal BPASCF_VAR_AUSPRAEGUNG As String, ByVal BPASCF_VAR_VARIANTE As String) As Boolean

		Dim strSQL As String = ""
		Dim retStr As String = ""
		Dim retString As String = ""
		Dim stocklevel As Integer = 0
		Dim inventoryProductXML As Boolean = False

		Dim AuspPos As Integer = 0
		Dim VariantenPos As Integer = 0
		Dim newXmlText As String = ""
		Dim LoeschPos As Integer = 0
		Dim i As Integer = 0

		strSQL = "Select ""VariationSpecs"" from ""StockItem"" where ""StockItem"".""ID""=" & ASHauptartikelID & ";"
		' On failure the lookup returns a marker string that contains no VariationName tag, so it
		' leads to the "not found" branch below.
		retStr = FBGetOneStringValue(strSQL, "FEHLERFEHLERFEHLER", FB_CON_byzo)
		Dim Splitted As String()
		Splitted = Split(retStr, vbNewLine)

		For i = 0 To Splitted.Length - 1
			If InStr(Splitted(i), "<VariationName>" & BPASCF_VAR_AUSPRAEGUNG & "</VariationName>") > 0 Then
				AuspPos = i
				Exit For
			End If
		Next

		' AuspPos 0 doubles as "not found", so a VariationName on the very first line is also
		' treated as missing.
		If AuspPos = 0 Then
			Meldung = "Kann beim Hauptartikel die Ausprägung: " & BPASCF_VAR_AUSPRAEGUNG & " nicht finden - bitte laden Sie den Hauptartikel neu hoch."
			Protokoll.WriteErrorEntry(Meldung)
			Return False
		End If

		VariantenPos = 0
		' The value is escaped the way it appears in the stored XML, for example "S&M" becomes
		' "S&amp;M". The & is replaced first so the &lt; produced afterwards is not escaped again.
		Dim VarianteXml As String = BPASCF_VAR_VARIANTE.Replace("&", "&amp;").Replace("<", "&lt;")

		' The search stops at the first </Values> after the variation, so only values belonging to
		' this variation are compared.
		For i = AuspPos + 1 To Splitted.Length - 1
			If InStr(Splitted(i), "<ValueName>" & VarianteXml & "</ValueName>") > 0 Then
				VariantenPos = i
				Exit For
			Else
				If InStr(Splitted(i), "</Values>") > 0 Then
					Exit For
				End If
			End If
		Next

		If VariantenPos > 0 Then
			Return True
		End If

		'Nun die Ausprägung einfügen
		For i = 0 To AuspPos + 1
			newXmlText = newXmlText & Splitted(i) & vbNewLine
		Next
		' The three-line block layout matters, because the cleanup below removes exactly one line
		' before and one line after an empty ValueName.
		newXmlText = newXmlText & "      <ItemVariationSpecValue>" & vbNewLine
		newXmlText = newXmlText & "       <ValueName>" & VarianteXml & "</ValueName>" & vbNewLine
		newXmlText = newXmlText & "      </ItemVariationSpecValue>" & vbNewLine
		For i = AuspPos + 2 To Splitted.Length - 1
			newXmlText = newXmlText & Splitted(i) & vbNewLine
		Next

		retStr = newXmlText

		'Kniff zum Löschen vorhandener leerer Ausprägungen -> Update löscht vorhandene Werte und fügt neue hinzu. Wenn aber die leere Ausprägung an vierter oder späterer Position steht, wird sie nicht gelöscht.
		If InStr(retStr, "<ValueName></ValueName>") > 0 Then
			Splitted = Split(retStr, vbNewLine)
			LoeschPos = 0
			For i = 0 To Splitted.Length - 1
				If InStr(Splitted(i), "<ValueName></ValueName>") > 0 Then
					LoeschPos = i
					Exit For
				End If
			Next
			If LoeschPos > 0 Then
				retStr = ""
				For i = 0 To LoeschPos - 2
					retStr = retStr & Splitted(i) & vbNewLine
				Next
				For i = LoeschPos + 2 To Splitted.Length - 1
					retStr = retStr & Splitted(i) & vbNewLine
				Next
			End If
		End If
		'End kniff

		retStr = mdlAllgemein.Replacestr(retStr, "'", "''")
		' The whole edited text is embedded as a quoted literal with its single quotes doubled,
		' and the article id is concatenated directly.
		strSQL = "Update ""StockItem"" set ""VariationSpecs""='" & retStr & "' where ""StockItem"".""ID""=" & ASHauptartikelID & ";"
		' The outcome of the update is not checked, so True is returned whether or not the write
		' succeeded.
		FBExecuteSQLNonQuery(strSQL, FB_CON_byzo)

		Return True

	End Function

End Module
