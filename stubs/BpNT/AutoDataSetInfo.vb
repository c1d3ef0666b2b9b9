' Steht für: die Tabellenbeschreibung der Warenwirtschaft (COM): BpNT.AutoDataSetInfo(s),
' AutoFieldInfo, AutoIndexInfo. Quelle ist Tabellen.xml im Datenordner.

Namespace BpNT

    ''' <summary>Alle Tabellen (For Each: die obersten), Item findet auch Untertabellen über ihren vollen Namen, z. B. "Mandant_ArtAP".</summary>
    Public Class AutoDataSetInfos
        Implements IEnumerable(Of AutoDataSetInfo)

        Private ReadOnly liste As List(Of AutoDataSetInfo)

        Friend Sub New(liste As List(Of AutoDataSetInfo))
            Me.liste = liste
        End Sub

        Default Public ReadOnly Property Item(Name As String) As AutoDataSetInfo
            Get
                Dim i = Suche(liste, Name)
                If i Is Nothing Then Throw New ArgumentException("Tabelle '" & Name & "' nicht gefunden.")
                Return i
            End Get
        End Property

        Private Shared Function Suche(l As IEnumerable(Of AutoDataSetInfo), name As String) As AutoDataSetInfo
            For Each i In l
                If String.Equals(i.Name, name, StringComparison.OrdinalIgnoreCase) Then Return i
                ' Eine Untertabelle auch über den Kurznamen unter ihrer Obertabelle ("ArtAP" unter "Mandant").
                If i.Def.Ober IsNot Nothing AndAlso String.Equals(i.Name, i.Def.Ober.Name & "_" & name, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            For Each i In l
                Dim u = Suche(i.Unter, name)
                If u IsNot Nothing AndAlso String.Equals(u.Name, name, StringComparison.OrdinalIgnoreCase) Then Return u
            Next
            Return Nothing
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return liste.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of AutoDataSetInfo) Implements IEnumerable(Of AutoDataSetInfo).GetEnumerator
            Return liste.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return liste.GetEnumerator()
        End Function
    End Class

    Public Class AutoDataSetInfo
        Private ReadOnly app As Application
        Friend ReadOnly Def As TabellenDef
        Friend ReadOnly Unter As List(Of AutoDataSetInfo)

        Friend Sub New(app As Application, def As TabellenDef)
            Me.app = app
            Me.Def = def
            Unter = def.Unter.Select(Function(u) New AutoDataSetInfo(app, u)).ToList()
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Def.Name
            End Get
        End Property

        Public ReadOnly Property Bez As String
            Get
                Return Def.Bez
            End Get
        End Property

        Public ReadOnly Property Fields As AutoFieldInfos
            Get
                Return New AutoFieldInfos(Def.Felder.Select(Function(f) New AutoFieldInfo(f)).ToList())
            End Get
        End Property

        Public ReadOnly Property Indices As AutoIndexInfos
            Get
                Return New AutoIndexInfos(Def.Indizes.Select(Function(i) New AutoIndexInfo(i)).ToList())
            End Get
        End Property

        Public ReadOnly Property NestedDataSets As AutoDataSetInfos
            Get
                Return New AutoDataSetInfos(Unter)
            End Get
        End Property

        ''' <summary>
        ''' Neuer Datensatz(zeiger) auf die Tabelle, auf dem ersten Satz des ersten Index. Bei einer
        ''' Untertabelle folgt er dem zuletzt erzeugten Datensatz der Obertabelle (gibt es keinen, wird einer erzeugt).
        ''' </summary>
        Public Function CreateDataSet() As AutoDataSet
            Return app.NeuerDatensatz(Def)
        End Function
    End Class

    Public Class AutoFieldInfos
        Inherits BenannteListe(Of AutoFieldInfo)

        Friend Sub New(liste As List(Of AutoFieldInfo))
            MyBase.New(liste, "Feld", Function(x) x.Name)
        End Sub
    End Class

    Public Class AutoFieldInfo
        Implements IAutoFieldInfo2

        Friend ReadOnly Def As FeldDef

        Friend Sub New(def As FeldDef)
            Me.Def = def
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Def.Name
            End Get
        End Property

        Public ReadOnly Property Info As String Implements IAutoFieldInfo2.Info
            Get
                Return Def.Info
            End Get
        End Property

        ''' <summary>Typname (String, WideString, Memo, Blob, Integer, SmallInt, AutoInc, Byte, Double, Boolean, Date, Time, DateTime, Bytes, Graphic); ohne Zugriff "(Zugriff verwährt!)".</summary>
        Public ReadOnly Property FieldType As String
            Get
                Return If(Def.Zugriff, Def.Typ, "(Zugriff verwährt!)")
            End Get
        End Property

        Public ReadOnly Property CanAccess As Boolean
            Get
                Return Def.Zugriff
            End Get
        End Property

        Public ReadOnly Property IsCalcField As Boolean
            Get
                Return Def.Berechnet
            End Get
        End Property

        Public ReadOnly Property ValidChars As String
            Get
                Return Def.Zeichen
            End Get
        End Property

        Public ReadOnly Property Size As Integer
            Get
                Return Def.Groesse
            End Get
        End Property
    End Class

    Public Class AutoIndexInfos
        Inherits BenannteListe(Of AutoIndexInfo)

        Friend Sub New(liste As List(Of AutoIndexInfo))
            MyBase.New(liste, "Index", Function(x) x.Name)
        End Sub
    End Class

    Public Class AutoIndexInfo
        Friend ReadOnly Def As IndexDef

        Friend Sub New(def As IndexDef)
            Me.Def = def
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return Def.Name
            End Get
        End Property

        Public ReadOnly Property Info As String
            Get
                Return Def.Info
            End Get
        End Property

        Public ReadOnly Property IndexFields As AutoFieldInfos
            Get
                Return New AutoFieldInfos(Def.Felder.Select(Function(f) New AutoFieldInfo(f)).ToList())
            End Get
        End Property
    End Class

End Namespace
