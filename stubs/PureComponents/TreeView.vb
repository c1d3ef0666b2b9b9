' Ersatz für PureComponents EntrySet Lists.TreeView mit Node und NodeEnumerator: ein WinForms-TreeView,
' dessen Knoten Text, Tag und Bild tragen und der beim Mausklick NodeMouseClick(e, Knoten) meldet.

Namespace PureComponents.EntrySet.Lists

    Public Class TreeView
        Inherits System.Windows.Forms.TreeView
        Implements ISupportInitialize

        Private ReadOnly _Nodes As NodeCollection
        Private _Style As New TreeViewStyle

        ''' <summary>Mausklick auf einen Knoten: e sind die Mausdaten, oNode der Knoten.</summary>
        Public Shadows Event NodeMouseClick(ByVal e As EventArgs, ByVal oNode As Node)

        Public Sub New()
            _Nodes = New NodeCollection(MyBase.Nodes)
        End Sub

        Public Shadows ReadOnly Property Nodes As NodeCollection
            Get
                Return _Nodes
            End Get
        End Property

        Public Property AllowAdding As Boolean = True
        Public Property AllowArranging As Boolean = True
        Public Property AllowDeleting As Boolean = True
        Public Property AllowEditing As Boolean = True
        Public Property ContextMenuStrings As New ContextMenuStrings

        Public Property Tooltips As Boolean
            Get
                Return Me.ShowNodeToolTips
            End Get
            Set(value As Boolean)
                Me.ShowNodeToolTips = value
            End Set
        End Property

        Public Property Style As TreeViewStyle
            Get
                Return _Style
            End Get
            Set(value As TreeViewStyle)
                _Style = If(value, New TreeViewStyle)
                If _Style.NodeStyle IsNot Nothing AndAlso _Style.NodeStyle.Font IsNot Nothing Then Me.Font = _Style.NodeStyle.Font
                Me.ItemHeight = Me.Font.Height + Math.Max(0, _Style.NodeSpaceVertical)
                Me.ShowPlusMinus = _Style.ShowPlusMinus
                Me.HotTracking = _Style.TrackNodeHover
            End Set
        End Property

        ''' <summary>Schlüssel des Bilds in der ImageList des Baums (legt beide bei Bedarf an).</summary>
        Friend Function BildSchluessel(Bild As Image) As String
            If Me.ImageList Is Nothing Then
                Me.ImageList = New System.Windows.Forms.ImageList With {
                    .ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit,
                    .ImageSize = New Size(16, 16)}
            End If
            Dim Schluessel As String = "b" & System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(Bild).ToString()
            If Not Me.ImageList.Images.ContainsKey(Schluessel) Then Me.ImageList.Images.Add(Schluessel, Bild)
            Return Schluessel
        End Function

        Protected Overrides Sub OnNodeMouseClick(e As System.Windows.Forms.TreeNodeMouseClickEventArgs)
            MyBase.OnNodeMouseClick(e)
            RaiseEvent NodeMouseClick(e, TryCast(e.Node, Node))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Die Knoten einer Ebene.</summary>
    Public Class NodeCollection
        Implements IEnumerable

        Private ReadOnly Liste As System.Windows.Forms.TreeNodeCollection

        Friend Sub New(Liste As System.Windows.Forms.TreeNodeCollection)
            Me.Liste = Liste
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As Node
            Get
                Return CType(Liste(index), Node)
            End Get
        End Property

        Public Sub Add(Knoten As Node)
            Liste.Add(Knoten)
            Knoten.BildZuweisen()
        End Sub

        Public Sub AddRange(Knoten() As Node)
            For Each k As Node In Knoten
                Add(k)
            Next
        End Sub

        Public Function GetEnumerator() As NodeEnumerator
            Return New NodeEnumerator(Liste)
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class NodeEnumerator
        Implements IEnumerator

        Private ReadOnly Liste As System.Windows.Forms.TreeNodeCollection
        Private Position As Integer = -1

        Friend Sub New(Liste As System.Windows.Forms.TreeNodeCollection)
            Me.Liste = Liste
        End Sub

        Public ReadOnly Property Current As Node
            Get
                Return CType(Liste(Position), Node)
            End Get
        End Property

        Private ReadOnly Property Current1 As Object Implements IEnumerator.Current
            Get
                Return Current
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            Position += 1
            Return Position < Liste.Count
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            Position = -1
        End Sub
    End Class

    Public Class Node
        Inherits System.Windows.Forms.TreeNode

        Private _Baum As TreeView
        Private _Image As Image
        Private _YOrder As Integer

        Public Property AllowDrag As Boolean = True
        Public Property AllowDrop As Boolean = True
        Public Property BackgroundStyle As New NodeBackgroundStyle
        Public Property ContextMenuSource As ContextMenuSource = ContextMenuSource.TreeView

        Public Property _TreeView As TreeView
            Get
                Return _Baum
            End Get
            Set(value As TreeView)
                _Baum = value
                BildZuweisen()
            End Set
        End Property

        Public Shadows Property TreeView As TreeView
            Get
                Return If(TryCast(MyBase.TreeView, TreeView), _Baum)
            End Get
            Set(value As TreeView)
                _TreeView = value
            End Set
        End Property

        ''' <summary>Setzen hängt den Knoten unter den neuen Elternknoten.</summary>
        Public Shadows Property Parent As Node
            Get
                Return TryCast(MyBase.Parent, Node)
            End Get
            Set(value As Node)
                If MyBase.Parent Is value Then Return
                If MyBase.Parent IsNot Nothing OrElse MyBase.TreeView IsNot Nothing Then Me.Remove()
                If value IsNot Nothing Then
                    value.Nodes.Add(Me)
                    Einordnen()
                    BildZuweisen()
                End If
            End Set
        End Property

        Public Property Image As Image
            Get
                Return _Image
            End Get
            Set(value As Image)
                _Image = value
                BildZuweisen()
            End Set
        End Property

        ''' <summary>Platz unter den Geschwistern (kleinere Werte zuerst).</summary>
        Public Property YOrder As Integer
            Get
                Return _YOrder
            End Get
            Set(value As Integer)
                _YOrder = value
                Einordnen()
            End Set
        End Property

        ''' <summary>Macht den Knoten zum gewählten Knoten seines Baums.</summary>
        Public Sub [Select]()
            If MyBase.TreeView IsNot Nothing Then MyBase.TreeView.SelectedNode = Me
        End Sub

        Friend Sub BildZuweisen()
            Dim Baum As TreeView = Me.TreeView
            If Baum Is Nothing OrElse _Image Is Nothing Then Return
            Me.ImageKey = Baum.BildSchluessel(_Image)
            Me.SelectedImageKey = Me.ImageKey
        End Sub

        ''' <summary>
        ''' Zieht den Knoten vor den ersten älteren Geschwisterknoten mit größerem YOrder (die Designer
        ''' hängen Kindknoten an und setzen YOrder danach).
        ''' </summary>
        Private Sub Einordnen()
            Dim Geschwister As System.Windows.Forms.TreeNodeCollection = Nothing
            If MyBase.Parent IsNot Nothing Then
                Geschwister = MyBase.Parent.Nodes
            ElseIf MyBase.TreeView IsNot Nothing Then
                Geschwister = MyBase.TreeView.Nodes
            End If
            If Geschwister Is Nothing Then Return
            Dim Eigene As Integer = Geschwister.IndexOf(Me)
            For i As Integer = 0 To Eigene - 1
                Dim Anderer As Node = TryCast(Geschwister(i), Node)
                If Anderer IsNot Nothing AndAlso Anderer.YOrder > _YOrder Then
                    Geschwister.Remove(Me)
                    Geschwister.Insert(i, Me)
                    Exit For
                End If
            Next
        End Sub
    End Class

End Namespace
