' Steht für: das Datenfeld BpNT.AutoField der Warenwirtschaft (COM) und seine Bearbeitungsobjekte
' (IAutoImage für Bildfelder, AutoBetragGrp für Beträge).
' Gelesen wird je nach Zustand des Datensatzes der Suchschlüssel/Bereich, der Bearbeitungspuffer oder
' der aktuelle Satz; ein leeres Feld gibt als Value DBNull, als Text "", als Zahl 0.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO

Namespace BpNT

    Public Class AutoField
        Implements IAutoField, IAutoField5

        Friend ReadOnly DS As AutoDataSet
        Friend ReadOnly Def As FeldDef
        Private _FieldInfo As AutoFieldInfo

        Friend Sub New(ds As AutoDataSet, def As FeldDef)
            Me.DS = ds
            Me.Def = def
        End Sub

        Public ReadOnly Property Name As String Implements IAutoField.Name
            Get
                Return Def.Name
            End Get
        End Property

        Public ReadOnly Property Info As String Implements IAutoField.Info
            Get
                Return Def.Info
            End Get
        End Property

        Public ReadOnly Property FieldType As String Implements IAutoField.FieldType, IAutoField5.FieldType
            Get
                Return FieldInfo.FieldType
            End Get
        End Property

        Public ReadOnly Property CanAccess As Boolean
            Get
                Return Def.Zugriff
            End Get
        End Property

        Public ReadOnly Property FieldInfo As AutoFieldInfo Implements IAutoField5.FieldInfo
            Get
                If _FieldInfo Is Nothing Then _FieldInfo = New AutoFieldInfo(Def)
                Return _FieldInfo
            End Get
        End Property

        Public Property Value As Object
            Get
                Dim w = DS.Lese(Def)
                ' Ein gefülltes Bildfeld zeigt als Wert nur "(BLOB)" (so prüfen es die Bildzuweisungen).
                If w IsNot Nothing AndAlso Feldtypen.IstBild(Def.Typ) Then Return "(BLOB)"
                Return If(w, DBNull.Value)
            End Get
            Set(value As Object)
                DS.Schreibe(Def, value)
            End Set
        End Property

        Public Property Text As String
            Get
                Return Feldtypen.AlsText(DS.Lese(Def))
            End Get
            Set(value As String)
                DS.Schreibe(Def, value)
            End Set
        End Property

        Public Property AsString As String
            Get
                Return Text
            End Get
            Set(value As String)
                DS.Schreibe(Def, value)
            End Set
        End Property

        Public Property AsInteger As Integer
            Get
                Dim w = DS.Lese(Def)
                Return If(w Is Nothing OrElse TypeOf w Is Byte(), 0, CInt(w))
            End Get
            Set(value As Integer)
                DS.Schreibe(Def, value)
            End Set
        End Property

        Public Property AsFloat As Double
            Get
                Dim w = DS.Lese(Def)
                Return If(w Is Nothing OrElse TypeOf w Is Byte(), 0, CDbl(w))
            End Get
            Set(value As Double)
                DS.Schreibe(Def, value)
            End Set
        End Property

        Public Property AsBoolean As Boolean
            Get
                Dim w = DS.Lese(Def)
                Return w IsNot Nothing AndAlso Not TypeOf w Is Byte() AndAlso CBool(w)
            End Get
            Set(value As Boolean)
                DS.Schreibe(Def, value)
            End Set
        End Property

        Public Property AsDateTime As Date
            Get
                Dim w = DS.Lese(Def)
                Return If(w Is Nothing, Date.MinValue, CDate(w))
            End Get
            Set(value As Date)
                DS.Schreibe(Def, value)
            End Set
        End Property

        ''' <summary>EditTyp.AutoImage: IAutoImage eines Bildfeldes; EditTyp.Netto: AutoBetragGrp eines Betragsfeldes.</summary>
        Public Function GetEditObject(Typ As EditTyp) As Object Implements IAutoField.GetEditObject
            Select Case Typ
                Case EditTyp.AutoImage
                    If Not Feldtypen.IstBild(Def.Typ) Then Throw New InvalidOperationException("Das Feld " & Def.Name & " ist kein Bildfeld.")
                    Return New AutoImage(Me)
                Case EditTyp.Netto
                    If Not Feldtypen.IstZahl(Def.Typ) Then Throw New InvalidOperationException("Das Feld " & Def.Name & " ist kein Betragsfeld.")
                    Return New AutoBetragGrp(Me)
            End Select
            Throw New ArgumentException("Bearbeitungsobjekt " & Typ.ToString() & " gibt es nicht.")
        End Function
    End Class

    ''' <summary>
    ''' Bild eines Bildfeldes (Feldtyp Graphic): entweder in der Tabelle gespeichert (Bytes) oder als
    ''' Verknüpfung auf eine Datei (LinkFileName; "bpref://...@Bld:Nr/<BldNr>" verweist in die Tabelle Bilder).
    ''' </summary>
    Public Class AutoImage
        Implements IAutoImage

        Private ReadOnly feld As AutoField

        Friend Sub New(feld As AutoField)
            Me.feld = feld
        End Sub

        Private ReadOnly Property Wert As Object
            Get
                Return feld.DS.Lese(feld.Def)
            End Get
        End Property

        Public ReadOnly Property ImageType As ImageType Implements IAutoImage.ImageType
            Get
                Dim w = Wert
                If w Is Nothing Then Return ImageType.Empty
                Dim bytes = TryCast(w, Byte())
                If bytes IsNot Nothing Then Return Bildtyp(bytes)
                Dim link = CStr(w)
                If File.Exists(link) Then
                    Using f = File.OpenRead(link)
                        Dim kopf(7) As Byte
                        Dim n = f.Read(kopf, 0, kopf.Length)
                        Return Bildtyp(kopf.Take(n).ToArray())
                    End Using
                End If
                Select Case Path.GetExtension(link).ToUpperInvariant()
                    Case ".JPG", ".JPEG" : Return ImageType.Jpg
                    Case ".PNG" : Return ImageType.Png
                    Case ".BMP" : Return ImageType.BMP
                    Case ".ICO" : Return ImageType.Icon
                End Select
                Return ImageType.Unbekannt
            End Get
        End Property

        Private Shared Function Bildtyp(b As Byte()) As ImageType
            If b.Length = 0 Then Return ImageType.Empty
            If b.Length >= 2 AndAlso b(0) = &HFF AndAlso b(1) = &HD8 Then Return ImageType.Jpg
            If b.Length >= 4 AndAlso b(0) = &H89 AndAlso b(1) = &H50 AndAlso b(2) = &H4E AndAlso b(3) = &H47 Then Return ImageType.Png
            If b.Length >= 2 AndAlso b(0) = &H42 AndAlso b(1) = &H4D Then Return ImageType.BMP
            If b.Length >= 4 AndAlso b(0) = 0 AndAlso b(1) = 0 AndAlso b(2) = 1 AndAlso b(3) = 0 Then Return ImageType.Icon
            Return ImageType.Unbekannt
        End Function

        Public Property LinkFileName As String Implements IAutoImage.LinkFileName
            Get
                Return If(TryCast(Wert, String), "")
            End Get
            Set(value As String)
                feld.DS.Schreibe(feld.Def, value)
            End Set
        End Property

        Private Function Inhalt() As Byte()
            Dim w = Wert
            If w Is Nothing Then Throw New InvalidOperationException("Das Bildfeld " & feld.Name & " ist leer.")
            Dim bytes = TryCast(w, Byte())
            If bytes IsNot Nothing Then Return bytes
            Return File.ReadAllBytes(CStr(w))
        End Function

        ''' <summary>Schreibt das Bild unverändert in die Datei.</summary>
        Public Sub SaveToFile(FileName As String) Implements IAutoImage.SaveToFile
            File.WriteAllBytes(FileName, Inhalt())
        End Sub

        ''' <summary>Schreibt das Bild im angegebenen Format in die Datei.</summary>
        Public Sub SaveToFileEx(FileName As String, Typ As ImageType) Implements IAutoImage.SaveToFileEx
            Dim format As ImageFormat
            Select Case Typ
                Case ImageType.Jpg : format = ImageFormat.Jpeg
                Case ImageType.Png : format = ImageFormat.Png
                Case ImageType.BMP : format = ImageFormat.Bmp
                Case ImageType.Icon : format = ImageFormat.Icon
                Case Else : Throw New ArgumentException("Bildformat " & Typ.ToString() & " kann nicht geschrieben werden.")
            End Select
            Using ms As New MemoryStream(Inhalt()), bild = Image.FromStream(ms)
                bild.Save(FileName, format)
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' Betragsgruppe eines Betragsfeldes: der Betrag wird netto gespeichert, brutto nur, wenn der Satz
    ''' ein Boolean-Feld BruttoKz mit Wert True hat. Save schreibt den passenden Betrag in das Feld.
    ''' </summary>
    Public Class AutoBetragGrp
        Private ReadOnly feld As AutoField

        Friend Sub New(feld As AutoField)
            Me.feld = feld
            GesNetto = feld.AsFloat
            GesBrutto = feld.AsFloat
        End Sub

        Public ReadOnly Property IstBrutto As Boolean
            Get
                Dim fd = feld.DS.Tab.Def.Feld("BruttoKz")
                Return fd IsNot Nothing AndAlso feld.DS.Fields.Item(fd.Name).AsBoolean
            End Get
        End Property

        Public Property GesBrutto As Double
        Public Property GesNetto As Double

        Public Sub Save()
            feld.Value = If(IstBrutto, GesBrutto, GesNetto)
        End Sub
    End Class

End Namespace
