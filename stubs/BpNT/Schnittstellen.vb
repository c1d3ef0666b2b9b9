' Steht für: die Schnittstellen (IAuto*) und Aufzählungen der COM-Schnittstelle BpNT, soweit das
' Programm sie nennt. Typen, die das Programm nur deklariert, bleiben ohne Mitglieder.

Namespace BpNT

    Public Enum SpecialObjects
        otVorgang = 1
        otDoublette = 6
        soAppObject = 10
    End Enum

    Public Enum ImageType
        Empty
        Jpg
        BMP
        Png
        Icon
        Unbekannt
    End Enum

    Public Enum EditTyp
        AutoImage
        Netto
    End Enum

    ''' <summary>Werte für IAutoAppObject2.GetAppVar.</summary>
    Public Enum AppVariablen
        Var1_Benutzer = 1
        Var2_Mandant = 2
        Var3_AnzahlArtikelbilder = 3
        Var4_AnzahlArtikelbezeichnungen = 4
        Var5_Berechtigung = 5
        Var6_AnzahlVerwendeterMA = 6
    End Enum

    Public Interface IAutoApplication18
        Function GetVersionEx() As String
    End Interface

    Public Interface IAutoField
        ReadOnly Property Name As String
        ReadOnly Property Info As String
        ReadOnly Property FieldType As String
        Function GetEditObject(Typ As EditTyp) As Object
    End Interface

    Public Interface IAutoField5
        ReadOnly Property FieldType As String
        ReadOnly Property FieldInfo As AutoFieldInfo
    End Interface

    Public Interface IAutoFieldInfo2
        ReadOnly Property Info As String
    End Interface

    Public Interface IAutoImage
        ReadOnly Property ImageType As ImageType
        Property LinkFileName As String
        Sub SaveToFile(FileName As String)
        Sub SaveToFileEx(FileName As String, Typ As ImageType)
    End Interface

    Public Interface IAutoAppObject2
        Function GetAppVar(Variable As AppVariablen) As Object
    End Interface

    Public Interface IAutoVorgang
        Sub Append(Art As Integer, AdrNr As String)
        Sub Edit(BelegNr As String)
        Sub Post()
        Sub Cancel()
        ReadOnly Property DataSet As AutoDataSet
        ReadOnly Property Positionen As IAutoVorgangPositionen
    End Interface

    Public Interface IAutoVorgangPositionen
        Sub Add(Menge As Double, Einheit As String, ArtNr As String)
        ReadOnly Property DataSet As AutoDataSet
    End Interface

    Public Interface IAutoDoublette
        Function FindFirstDoublette(Land As Integer, PLZ As String, Ort As String, Str As String) As Boolean
        Function FindNextDoublette(Land As Integer, Ort As String, Str As String) As Boolean
        ReadOnly Property LastAdrNr As String
        ReadOnly Property LastAnsNr As Integer
    End Interface

    ' Nur deklariert vom Programm, ohne Aufrufe:
    Public Interface IAutoVorgang3
    End Interface

    Public Interface IAutoWandeln2
    End Interface

    Public Interface IAutoStrings
    End Interface

    Public Class AutoRichText
    End Class

    Public Class AutoNotifications
    End Class

    Public Class AutoSpecialNachricht
    End Class

    Public Class AutoSpecialEvents
    End Class

End Namespace
