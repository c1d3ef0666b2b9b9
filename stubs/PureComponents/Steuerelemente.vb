' Ersatz für die einfachen Eingabe-Steuerelemente von PureComponents EntrySet (Label, Button, CheckBox,
' EditBox, ComboBox, SpinEditBox, GroupBox, Divider, SystemProgressBar). Jedes erbt vom nächsten
' WinForms-Steuerelement; der Stil überträgt Schrift und Farben, der Rest wird nur gehalten.

Namespace PureComponents.EntrySet.Controls

    Public Class Label
        Inherits System.Windows.Forms.Label
        Implements ISupportInitialize

        Private _Style As LabelStyle

        Public Sub New()
            Me.Style = New LabelStyle
        End Sub

        Public Property Style As LabelStyle
            Get
                Return _Style
            End Get
            Set(value As LabelStyle)
                If _Style IsNot Nothing Then _Style.Besitzer = Nothing
                _Style = If(value, New LabelStyle)
                _Style.Besitzer = Me
                If _Style.Font IsNot Nothing Then Me.Font = _Style.Font
                If Not _Style.BackColor.IsEmpty Then Me.BackColor = _Style.BackColor
                If _Style.BorderStyle <> PureComponents.EntrySet.BorderStyle.None Then
                    MyBase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                End If
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class Button
        Inherits System.Windows.Forms.Button
        Implements ISupportInitialize

        Private _Style As ButtonStyle

        Public Sub New()
            Me.Style = New ButtonStyle
        End Sub

        Public Property Description As String

        Public Property Style As ButtonStyle
            Get
                Return _Style
            End Get
            Set(value As ButtonStyle)
                If _Style IsNot Nothing Then _Style.Besitzer = Nothing
                _Style = If(value, New ButtonStyle)
                _Style.Besitzer = Me
                If _Style.Font IsNot Nothing Then Me.Font = _Style.Font
                If Not _Style.BackColor.IsEmpty Then
                    Me.BackColor = _Style.BackColor
                    Me.UseVisualStyleBackColor = False
                End If
                If Not _Style.ForeColor.IsEmpty Then Me.ForeColor = _Style.ForeColor
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class CheckBox
        Inherits System.Windows.Forms.CheckBox

        Private _Style As New CheckBoxStyle

        Public Property Description As String

        Public Property Style As CheckBoxStyle
            Get
                Return _Style
            End Get
            Set(value As CheckBoxStyle)
                _Style = If(value, New CheckBoxStyle)
                If _Style.LabelStyle IsNot Nothing AndAlso _Style.LabelStyle.Font IsNot Nothing Then Me.Font = _Style.LabelStyle.Font
            End Set
        End Property
    End Class

    Public Class EditBox
        Inherits System.Windows.Forms.TextBox
        Implements ISupportInitialize

        Private _Style As New EditBoxStyle

        Public Property Description As String
        Public Property HintText As String = ""
        Public Property LeftMark As New PureComponents.EntrySet.Mark
        Public Property RightMark As New PureComponents.EntrySet.Mark
        Public Property ScreenTip As New ScreenTip
        Public Property StickyLabel As New StickyLabel

        Public Property Style As EditBoxStyle
            Get
                Return _Style
            End Get
            Set(value As EditBoxStyle)
                _Style = If(value, New EditBoxStyle)
                If _Style.Font IsNot Nothing Then Me.Font = _Style.Font
                If Not _Style.BackColor.IsEmpty Then Me.BackColor = _Style.BackColor
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class ComboBox
        Inherits System.Windows.Forms.ComboBox
        Implements ISupportInitialize

        ''' <summary>Die Einträge, dazu Sort() nach dem angezeigten Text. Reicht alles an die Einträge des
        ''' ComboBox-Steuerelements weiter (eine eigene ObjectCollection hätte eine eigene, nie angezeigte Liste).</summary>
        Public Class ItemCollection
            Implements IList

            Private ReadOnly Liste As System.Windows.Forms.ComboBox.ObjectCollection

            Public Sub New(owner As ComboBox)
                Liste = CType(owner, System.Windows.Forms.ComboBox).Items
            End Sub

            Public Sub Sort()
                Dim Eintraege As New List(Of Object)
                For Each Eintrag As Object In Liste
                    Eintraege.Add(Eintrag)
                Next
                Eintraege.Sort(Function(a, b) String.Compare(Convert.ToString(a), Convert.ToString(b), StringComparison.CurrentCulture))
                Liste.Clear()
                Liste.AddRange(Eintraege.ToArray())
            End Sub

            Public Sub AddRange(items As Object())
                Liste.AddRange(items)
            End Sub

            Default Public Property Item(index As Integer) As Object Implements IList.Item
                Get
                    Return Liste(index)
                End Get
                Set(value As Object)
                    Liste(index) = value
                End Set
            End Property

            Public ReadOnly Property Count As Integer Implements ICollection.Count
                Get
                    Return Liste.Count
                End Get
            End Property

            Public ReadOnly Property IsReadOnly As Boolean Implements IList.IsReadOnly
                Get
                    Return False
                End Get
            End Property

            Public ReadOnly Property IsFixedSize As Boolean Implements IList.IsFixedSize
                Get
                    Return False
                End Get
            End Property

            Public ReadOnly Property SyncRoot As Object Implements ICollection.SyncRoot
                Get
                    Return Liste
                End Get
            End Property

            Public ReadOnly Property IsSynchronized As Boolean Implements ICollection.IsSynchronized
                Get
                    Return False
                End Get
            End Property

            Public Function Add(value As Object) As Integer Implements IList.Add
                Return Liste.Add(value)
            End Function

            Public Sub Clear() Implements IList.Clear
                Liste.Clear()
            End Sub

            Public Function Contains(value As Object) As Boolean Implements IList.Contains
                Return Liste.Contains(value)
            End Function

            Public Function IndexOf(value As Object) As Integer Implements IList.IndexOf
                Return Liste.IndexOf(value)
            End Function

            Public Sub Insert(index As Integer, value As Object) Implements IList.Insert
                Liste.Insert(index, value)
            End Sub

            Public Sub Remove(value As Object) Implements IList.Remove
                Liste.Remove(value)
            End Sub

            Public Sub RemoveAt(index As Integer) Implements IList.RemoveAt
                Liste.RemoveAt(index)
            End Sub

            Public Sub CopyTo(array As Array, index As Integer) Implements ICollection.CopyTo
                CType(Liste, ICollection).CopyTo(array, index)
            End Sub

            Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
                Return Liste.GetEnumerator()
            End Function
        End Class

        Private ReadOnly _Items As ItemCollection
        Private _Style As ComboBoxStyle

        Public Sub New()
            _Items = New ItemCollection(Me)
            Me.Style = New ComboBoxStyle
        End Sub

        Public Shadows ReadOnly Property Items As ItemCollection
            Get
                Return _Items
            End Get
        End Property

        Public Property Description As String
        Public Property LeftMark As New PureComponents.EntrySet.Mark
        Public Property RightMark As New PureComponents.EntrySet.Mark
        Public Property ScreenTip As New ScreenTip
        Public Property StickyLabel As New StickyLabel
        Public Property TextAlign As System.Windows.Forms.HorizontalAlignment = System.Windows.Forms.HorizontalAlignment.Left

        ''' <summary>True: der Text lässt sich nicht eintippen, nur aus der Liste wählen.</summary>
        Public Property [ReadOnly] As Boolean

        ''' <summary>List: nur Auswahl aus der Liste, wie ReadOnly.</summary>
        Public Property DropDownMode As DropDownMode = DropDownMode.Default

        Public Property DropDownVisibleItems As Integer
            Get
                Return Me.MaxDropDownItems
            End Get
            Set(value As Integer)
                If value > 0 Then Me.MaxDropDownItems = value
            End Set
        End Property

        Public Property Style As ComboBoxStyle
            Get
                Return _Style
            End Get
            Set(value As ComboBoxStyle)
                If _Style IsNot Nothing Then _Style.Besitzer = Nothing
                _Style = If(value, New ComboBoxStyle)
                _Style.Besitzer = Me
                If Not _Style.BackColor.IsEmpty Then Me.BackColor = _Style.BackColor
            End Set
        End Property

        Private ReadOnly Property NurListe As Boolean
            Get
                Return Me.ReadOnly OrElse Me.DropDownMode = DropDownMode.List
            End Get
        End Property

        Protected Overrides Sub OnKeyPress(e As System.Windows.Forms.KeyPressEventArgs)
            If NurListe Then e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub OnKeyDown(e As System.Windows.Forms.KeyEventArgs)
            If NurListe AndAlso (e.KeyCode = System.Windows.Forms.Keys.Delete OrElse (e.Control AndAlso (e.KeyCode = System.Windows.Forms.Keys.V OrElse e.KeyCode = System.Windows.Forms.Keys.X))) Then
                e.SuppressKeyPress = True
                e.Handled = True
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class SpinEditBox
        Inherits System.Windows.Forms.NumericUpDown

        Private _Style As New SpinEditBoxStyle

        Public Property Description As String
        Public Property Prefix As String = ""
        Public Property Suffix As String = ""
        Public Property LeftMark As New PureComponents.EntrySet.Mark
        Public Property RightMark As New PureComponents.EntrySet.Mark
        Public Property ScreenTip As New ScreenTip
        Public Property StickyLabel As New StickyLabel

        Public Property Style As SpinEditBoxStyle
            Get
                Return _Style
            End Get
            Set(value As SpinEditBoxStyle)
                _Style = If(value, New SpinEditBoxStyle)
            End Set
        End Property
    End Class

    Public Class GroupBox
        Inherits System.Windows.Forms.GroupBox

        Private _Style As New GroupBoxStyle

        Public Property Style As GroupBoxStyle
            Get
                Return _Style
            End Get
            Set(value As GroupBoxStyle)
                _Style = If(value, New GroupBoxStyle)
                If _Style.Font IsNot Nothing Then Me.Font = _Style.Font
            End Set
        End Property
    End Class

    ''' <summary>Trennlinie, waagrecht oder senkrecht in der Mitte des Steuerelements.</summary>
    Public Class Divider
        Inherits System.Windows.Forms.Control

        Private _Orientation As DividerOrientation = DividerOrientation.Horizontal

        Public Sub New()
            Me.SetStyle(System.Windows.Forms.ControlStyles.ResizeRedraw Or System.Windows.Forms.ControlStyles.SupportsTransparentBackColor, True)
            Me.TabStop = False
        End Sub

        Public Property Style As New DividerStyle

        Public Property Orientation As DividerOrientation
            Get
                Return _Orientation
            End Get
            Set(value As DividerOrientation)
                _Orientation = value
                Me.Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            If _Orientation = DividerOrientation.Vertical Then
                Dim x As Integer = Me.ClientSize.Width \ 2
                e.Graphics.DrawLine(SystemPens.ControlDark, x, 0, x, Me.ClientSize.Height)
                e.Graphics.DrawLine(SystemPens.ControlLightLight, x + 1, 0, x + 1, Me.ClientSize.Height)
            Else
                Dim y As Integer = Me.ClientSize.Height \ 2
                e.Graphics.DrawLine(SystemPens.ControlDark, 0, y, Me.ClientSize.Width, y)
                e.Graphics.DrawLine(SystemPens.ControlLightLight, 0, y + 1, Me.ClientSize.Width, y + 1)
            End If
        End Sub
    End Class

    Public Class SystemProgressBar
        Inherits System.Windows.Forms.ProgressBar

        Public Sub New()
            ' Der Designer von frmDBSync setzt BackColor = Transparent.
            SetStyle(System.Windows.Forms.ControlStyles.SupportsTransparentBackColor, True)
        End Sub
    End Class

End Namespace
