' Ersatz für die Teile des PureComponents EntrySet LightGrid: Spalte, Zeile, Zelle, Bindung und die
' Sammlungen. Die Anzeige macht LightGrid (LightGrid.vb); die Teile melden Änderungen dorthin.

Namespace PureComponents.EntrySet.Lists

    Public Class LightGridColumnBinding
        Public Property Parent As LightGrid
        ''' <summary>Name der Spalte der Datenquelle, deren Wert die Zelle zeigt.</summary>
        Public Property DisplayMember As String = ""
        Public Property ValueMember As String = ""
    End Class

    Public Class LightGridColumn
        Private _Text As String = ""
        Private _Width As Integer = 100
        Private _Visible As Boolean = True
        Private _ReadOnly As Boolean
        Private _IsSorted As Boolean
        Private _LastSortState As SortDirection = SortDirection.Ascending
        Private _BandVerticalIndex As Integer = -1

        Friend Anzeige As System.Windows.Forms.DataGridViewColumn

        Public Sub New()
        End Sub

        Public Sub New(name As String)
            Me.Name = name
            Me.Text = name
        End Sub

        Public Property Name As String = ""
        Public Property Parent As LightGrid
        Public Property ColumnBinding As New LightGridColumnBinding
        Public Property ListBoxBinding As New LightGridListBoxBinding
        Public Property ProgressBar As New LightGridProgressBarStyle
        Public Property Style As New LightGridColumnStyle
        Public Property DataType As LightGridColumnDataType = LightGridColumnDataType.String
        Public Property EditControlType As LightGridEditControlType = LightGridEditControlType.TextBox
        Public Property AllowFilterMenu As Boolean = True
        Public Property Filter As String = ""
        Public Property ImageIndex As Integer = -1
        Public Property TextAlignment As ContentAlignment = ContentAlignment.MiddleLeft
        Public Property TextCellAlignment As ContentAlignment = ContentAlignment.MiddleLeft
        Public Property BandHorizontalIndex As Integer
        Public Property BandName As String = ""
        Public Property Expanded As Boolean = True

        ''' <summary>Stelle in der Sammlung Columns des Grids (-1 ohne Grid).</summary>
        Public ReadOnly Property Index As Integer
            Get
                If Parent Is Nothing Then Return -1
                Return Parent.Columns.IndexOf(Me)
            End Get
        End Property

        ''' <summary>Der Name der Datenspalte: DisplayMember, sonst der Name der Spalte.</summary>
        Friend ReadOnly Property Datenfeld As String
            Get
                If ColumnBinding IsNot Nothing AndAlso Not String.IsNullOrEmpty(ColumnBinding.DisplayMember) Then Return ColumnBinding.DisplayMember
                Return Name
            End Get
        End Property

        Public Property Text As String
            Get
                Return _Text
            End Get
            Set(value As String)
                _Text = If(value, "")
                If Anzeige IsNot Nothing Then Anzeige.HeaderText = _Text
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _Width
            End Get
            Set(value As Integer)
                _Width = value
                If Anzeige IsNot Nothing Then Anzeige.Width = Math.Max(Anzeige.MinimumWidth, value)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _Visible
            End Get
            Set(value As Boolean)
                _Visible = value
                If Anzeige IsNot Nothing Then Anzeige.Visible = value
            End Set
        End Property

        Public Property [ReadOnly] As Boolean
            Get
                Return _ReadOnly
            End Get
            Set(value As Boolean)
                _ReadOnly = value
                If Anzeige IsNot Nothing Then Anzeige.ReadOnly = value
            End Set
        End Property

        ''' <summary>True: das Grid ordnet die Zeilen nach dieser Spalte (Richtung LastSortState).</summary>
        Public Property IsSorted As Boolean
            Get
                Return _IsSorted
            End Get
            Set(value As Boolean)
                _IsSorted = value
                Parent?.Neuordnen()
            End Set
        End Property

        Public Property LastSortState As SortDirection
            Get
                Return _LastSortState
            End Get
            Set(value As SortDirection)
                _LastSortState = value
                If _IsSorted Then Parent?.Neuordnen()
            End Set
        End Property

        ''' <summary>Position der Spalte in der Anzeige von links (kleinere zuerst).</summary>
        Public Property BandVerticalIndex As Integer
            Get
                Return _BandVerticalIndex
            End Get
            Set(value As Integer)
                _BandVerticalIndex = value
                Parent?.SpaltenfolgeAnwenden()
            End Set
        End Property
    End Class

    Public Class LightGridCellStyle
        Friend Zelle As LightGridCell
        Private _BackColor As Color = Color.Empty

        ''' <summary>Hintergrund der Zelle; Transparent oder Empty: wie die Zeile.</summary>
        Public Property BackColor As Color
            Get
                Return _BackColor
            End Get
            Set(value As Color)
                _BackColor = value
                Zelle?.Neuzeichnen()
            End Set
        End Property
    End Class

    Public Class LightGridCell
        Private _Style As LightGridCellStyle
        Private _ImageIndex As Integer = -1

        Friend Wert As Object

        Public Sub New()
            Me.Style = New LightGridCellStyle
        End Sub

        Public Property Parent As LightGrid
        Public Property Flag As New LightGridFlag
        Public Property Highlight As New LightGridHighlight
        Public Property Mark As New PureComponents.EntrySet.Mark
        Public Property ProgressBar As New LightGridProgressBarStyle
        Public Property UseLocalStyle As Boolean
        Public Property Text As String = ""

        Public Property Row As LightGridRow
            Get
                Return _Row
            End Get
            Friend Set(value As LightGridRow)
                _Row = value
            End Set
        End Property
        Private _Row As LightGridRow

        Public Property Style As LightGridCellStyle
            Get
                Return _Style
            End Get
            Set(value As LightGridCellStyle)
                _Style = If(value, New LightGridCellStyle)
                _Style.Zelle = Me
            End Set
        End Property

        ''' <summary>Bild aus ImageList des Grids links in der Zelle (-1: keins).</summary>
        Public Property ImageIndex As Integer
            Get
                Return _ImageIndex
            End Get
            Set(value As Integer)
                _ImageIndex = value
                Neuzeichnen()
            End Set
        End Property

        ''' <summary>Stelle der Zelle in ihrer Zeile (= Spaltenindex).</summary>
        Friend ReadOnly Property Index As Integer
            Get
                If _Row Is Nothing Then Return -1
                Return _Row.Cells.IndexOf(Me)
            End Get
        End Property

        ''' <summary>True wählt die Zeile dieser Zelle im Grid aus.</summary>
        Public Property Selected As Boolean
            Get
                Return _Row IsNot Nothing AndAlso _Row.Selected
            End Get
            Set(value As Boolean)
                Dim Grid As LightGrid = If(_Row?.Parent, Parent)
                If Grid IsNot Nothing AndAlso _Row IsNot Nothing Then Grid.ZeileWaehlen(_Row, Index, value)
            End Set
        End Property

        Friend Sub Neuzeichnen()
            Dim Grid As LightGrid = If(_Row?.Parent, Parent)
            Grid?.ZeileNeuzeichnen(_Row)
        End Sub
    End Class

    Public Class LightGridCellCollection
        Inherits System.Collections.ObjectModel.Collection(Of LightGridCell)

        Private ReadOnly Zeile As LightGridRow

        Friend Sub New(Zeile As LightGridRow)
            Me.Zeile = Zeile
        End Sub

        Public Sub AddRange(Zellen() As LightGridCell)
            For Each z As LightGridCell In Zellen
                Add(z)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As LightGridCell)
            MyBase.InsertItem(index, item)
            item.Row = Zeile
        End Sub
    End Class

    Public Class LightGridRow
        Friend _Index As Integer = -1

        Public Sub New()
            Cells = New LightGridCellCollection(Me)
        End Sub

        Public ReadOnly Property Cells As LightGridCellCollection
        Public Property Parent As LightGrid
        ''' <summary>Bei gebundenen Zeilen die DataRow der Datenquelle.</summary>
        Public Property Value As Object

        ''' <summary>Stelle der Zeile in Rows des Grids (-1 ohne Grid).</summary>
        Public ReadOnly Property Index As Integer
            Get
                Return _Index
            End Get
        End Property

        Public Property Selected As Boolean
            Get
                Return Parent IsNot Nothing AndAlso Parent.ZeileGewaehlt(Me)
            End Get
            Set(value As Boolean)
                Parent?.ZeileWaehlen(Me, -1, value)
            End Set
        End Property
    End Class

    Public Class LightGridColumnCollection
        Inherits System.Collections.ObjectModel.Collection(Of LightGridColumn)

        Private ReadOnly Grid As LightGrid

        Friend Sub New(Grid As LightGrid)
            Me.Grid = Grid
        End Sub

        Public Sub AddRange(Spalten() As LightGridColumn)
            For Each s As LightGridColumn In Spalten
                Add(s)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As LightGridColumn)
            MyBase.InsertItem(index, item)
            Grid.SpalteHinzugefuegt(index, item)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Dim Spalte As LightGridColumn = Me(index)
            MyBase.RemoveItem(index)
            Grid.SpalteEntfernt(Spalte)
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Grid.SpaltenGeleert()
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As LightGridColumn)
            RemoveItem(index)
            InsertItem(index, item)
        End Sub
    End Class

    Public Class LightGridRowCollection
        Inherits System.Collections.ObjectModel.Collection(Of LightGridRow)

        Private ReadOnly Grid As LightGrid

        Friend Sub New(Grid As LightGrid)
            Me.Grid = Grid
        End Sub

        Public Sub AddRange(Zeilen() As LightGridRow)
            For Each z As LightGridRow In Zeilen
                Items.Add(z)
                z.Parent = Grid
            Next
            Grid.Neuordnen()
        End Sub

        ''' <summary>Stellen (Index) der ausgewählten Zeilen, in der Reihenfolge der Anzeige.</summary>
        Public ReadOnly Property SelectedIndicies As Integer()
            Get
                Return Grid.GewaehlteZeilen().Select(Function(z) z.Index).ToArray()
            End Get
        End Property

        Public Sub ClearSelection()
            Grid.AuswahlLeeren()
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As LightGridRow)
            MyBase.InsertItem(index, item)
            item.Parent = Grid
            Grid.Neuordnen()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            Grid.Neuordnen()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            Grid.Neuordnen()
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As LightGridRow)
            MyBase.SetItem(index, item)
            item.Parent = Grid
            Grid.Neuordnen()
        End Sub

        ''' <summary>Ersetzt alle Zeilen auf einmal (beim Binden), ohne Zwischenanzeige.</summary>
        Friend Sub AllesErsetzen(Zeilen As IEnumerable(Of LightGridRow))
            Items.Clear()
            For Each z As LightGridRow In Zeilen
                Items.Add(z)
                z.Parent = Grid
            Next
        End Sub

        Friend Sub OhneAnzeigeEntfernen(Zeile As LightGridRow)
            Items.Remove(Zeile)
        End Sub

        Friend Sub OhneAnzeigeAnhaengen(Zeile As LightGridRow)
            Items.Add(Zeile)
            Zeile.Parent = Grid
        End Sub
    End Class

End Namespace
