' Ersatz für PureComponents ActionSet OutlookNavigator mit NavigatorControlGroup: eine Leiste mit
' Gruppenköpfen; die aufgeklappte Gruppe zeigt ihr Steuerelement unter ihrem Kopf. Ein Klick auf
' einen Kopf klappt diese Gruppe auf und die anderen zu.

Namespace PureComponents.ActionSet.Navigators.Items

    Public Class NavigatorControlGroup
        Inherits Component

        Private _Control As System.Windows.Forms.Control
        Private _Expanded As Boolean
        Private _Image As Image
        Private _Text As String = ""

        Friend Navigator As OutlookNavigator
        Friend ReadOnly Kopf As New System.Windows.Forms.Button With {
            .TextAlign = ContentAlignment.MiddleLeft,
            .TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText,
            .ImageAlign = ContentAlignment.MiddleLeft,
            .FlatStyle = System.Windows.Forms.FlatStyle.Flat,
            .TabStop = False}

        Public Sub New()
            AddHandler Kopf.Click, Sub() Me.Expanded = True
        End Sub

        Public Property ScreenTip As New PureComponents.ActionSet.Controls.ActionScreenTip

        Public Property Control As System.Windows.Forms.Control
            Get
                Return _Control
            End Get
            Set(value As System.Windows.Forms.Control)
                If _Control IsNot Nothing AndAlso Navigator IsNot Nothing Then Navigator.Controls.Remove(_Control)
                _Control = value
                Navigator?.Anordnen()
            End Set
        End Property

        ''' <summary>Aufklappen klappt die übrigen Gruppen des Navigators zu.</summary>
        Public Property Expanded As Boolean
            Get
                Return _Expanded
            End Get
            Set(value As Boolean)
                _Expanded = value
                If value AndAlso Navigator IsNot Nothing Then
                    For Each Andere As NavigatorControlGroup In Navigator.Groups
                        If Andere IsNot Me Then Andere._Expanded = False
                    Next
                End If
                Navigator?.Anordnen()
            End Set
        End Property

        Public Property Image As Image
            Get
                Return _Image
            End Get
            Set(value As Image)
                _Image = value
                Kopf.Image = value
            End Set
        End Property

        Public Property Text As String
            Get
                Return _Text
            End Get
            Set(value As String)
                _Text = If(value, "")
                Kopf.Text = _Text
            End Set
        End Property
    End Class

End Namespace

Namespace PureComponents.ActionSet.Navigators

    Public Class OutlookNavigator
        Inherits System.Windows.Forms.Panel
        Implements ISupportInitialize

        Private Const Kopfhoehe As Integer = 28

        ''' <summary>Die Gruppen; Add hängt den Kopf der Gruppe in den Navigator.</summary>
        Public Class GroupCollection
            Inherits System.Collections.ObjectModel.Collection(Of Items.NavigatorControlGroup)

            Private ReadOnly Navigator As OutlookNavigator

            Friend Sub New(Navigator As OutlookNavigator)
                Me.Navigator = Navigator
            End Sub

            Protected Overrides Sub InsertItem(index As Integer, item As Items.NavigatorControlGroup)
                MyBase.InsertItem(index, item)
                item.Navigator = Navigator
                Navigator.Controls.Add(item.Kopf)
                Navigator.Anordnen()
            End Sub

            Protected Overrides Sub RemoveItem(index As Integer)
                Dim Gruppe As Items.NavigatorControlGroup = Me(index)
                MyBase.RemoveItem(index)
                Navigator.Controls.Remove(Gruppe.Kopf)
                If Gruppe.Control IsNot Nothing Then Navigator.Controls.Remove(Gruppe.Control)
                Gruppe.Navigator = Nothing
                Navigator.Anordnen()
            End Sub
        End Class

        Public Sub New()
            Groups = New GroupCollection(Me)
            Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        End Sub

        Public ReadOnly Property Groups As GroupCollection
        Public Property AllowAnimations As Boolean = True
        Public Property Maximalized As Boolean = True
        Public Property NavigatorMinimalizable As Boolean = True
        Public Property VisibleGroupCount As Integer

        ''' <summary>Köpfe untereinander; unter dem Kopf der aufgeklappten Gruppe ihr Steuerelement im Rest der Höhe.</summary>
        Friend Sub Anordnen()
            Dim Breite As Integer = Me.ClientSize.Width
            Dim Rest As Integer = Math.Max(0, Me.ClientSize.Height - Groups.Count * Kopfhoehe)
            Dim y As Integer = 0
            For Each Gruppe As Items.NavigatorControlGroup In Groups
                Gruppe.Kopf.SetBounds(0, y, Breite, Kopfhoehe)
                Gruppe.Kopf.Font = New Font(Me.Font, If(Gruppe.Expanded, FontStyle.Bold, FontStyle.Regular))
                y += Kopfhoehe
                Dim Inhalt As System.Windows.Forms.Control = Gruppe.Control
                If Inhalt Is Nothing Then Continue For
                If Inhalt.Parent IsNot Me Then Me.Controls.Add(Inhalt)
                If Gruppe.Expanded Then
                    Inhalt.Dock = System.Windows.Forms.DockStyle.None
                    Inhalt.SetBounds(0, y, Breite, Rest)
                    Inhalt.Visible = True
                    y += Rest
                Else
                    Inhalt.Visible = False
                End If
            Next
        End Sub

        Protected Overrides Sub OnLayout(levent As System.Windows.Forms.LayoutEventArgs)
            MyBase.OnLayout(levent)
            Anordnen()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Anordnen()
        End Sub
    End Class

End Namespace
