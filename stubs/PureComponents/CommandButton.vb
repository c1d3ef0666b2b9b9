' Ersatz für PureComponents EntrySet CommandButton: eine Schaltfläche mit Auswahlliste. Ein Klick auf den
' Pfeil rechts öffnet die Liste; ein gewählter Eintrag wird der Text der Schaltfläche (TextChanged).
' Ein Klick auf den Rest der Schaltfläche löst Click aus.

Imports System.Globalization

Namespace PureComponents.EntrySet.Controls

    ''' <summary>Ein Eintrag der Auswahlliste. Aus den .resx-Dateien über den TypeConverter aus seinem Text.</summary>
    <TypeConverter(GetType(CommandButtonItemConverter))>
    Public Class CommandButtonItem
        ''' <summary>
        ''' A Button that, while Items is not empty, draws an arrow strip 14 pixels wide at its
        ''' right edge; a left click there opens a context menu of the items, which is disposed
        ''' after it closes. OnMouseUp sets _PfeilKlick before the base call, so OnClick, which the
        ''' base raises, is skipped for arrow clicks, and the flag is cleared before the menu shows.
        ''' Picking an entry sets Text, or raises TextChanged directly if the text is unchanged.
        ''' BeginInit and EndInit do nothing.
        ''' </summary>
        Public Property Text As String = ""

        Public Sub New()
        End Sub

        Public Sub New(text As String)
            Me.Text = text
        End Sub

        Public Overrides Function ToString() As String
            Return Me.Text
        End Function
    End Class

    ''' <summary>Wandelt einen CommandButtonItem in seinen Text und zurück.</summary>
    Public Class CommandButtonItemConverter
        Inherits TypeConverter

        Public Overrides Function CanConvertFrom(context As ITypeDescriptorContext, sourceType As Type) As Boolean
            Return sourceType Is GetType(String) OrElse MyBase.CanConvertFrom(context, sourceType)
        End Function

        Public Overrides Function CanConvertTo(context As ITypeDescriptorContext, destinationType As Type) As Boolean
            Return destinationType Is GetType(String) OrElse MyBase.CanConvertTo(context, destinationType)
        End Function

        Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As CultureInfo, value As Object) As Object
            If TypeOf value Is String Then Return New CommandButtonItem(CStr(value))
            Return MyBase.ConvertFrom(context, culture, value)
        End Function

        Public Overrides Function ConvertTo(context As ITypeDescriptorContext, culture As CultureInfo, value As Object, destinationType As Type) As Object
            If destinationType Is GetType(String) AndAlso TypeOf value Is CommandButtonItem Then Return CType(value, CommandButtonItem).Text
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End Function
    End Class

    Public Class CommandButton
        Inherits System.Windows.Forms.Button
        Implements ISupportInitialize

        Private Const Pfeilbreite As Integer = 14
        Private _Style As New CommandButtonStyle

        Public Property Description As String
        Public ReadOnly Property Items As New List(Of CommandButtonItem)

        Public Property Style As CommandButtonStyle
            Get
                Return _Style
            End Get
            Set(value As CommandButtonStyle)
                _Style = If(value, New CommandButtonStyle)
                If _Style.Font IsNot Nothing Then Me.Font = _Style.Font
            End Set
        End Property

        Private Function AufPfeil(x As Integer) As Boolean
            Return Items.Count > 0 AndAlso x >= Me.Width - Pfeilbreite
        End Function

        Private Sub ListeZeigen()
            Dim Menue As New System.Windows.Forms.ContextMenuStrip
            For Each Eintrag As CommandButtonItem In Items
                Dim Gewaehlt As CommandButtonItem = Eintrag
                Dim Punkt As New System.Windows.Forms.ToolStripMenuItem(Eintrag.Text)
                AddHandler Punkt.Click, Sub() Waehlen(Gewaehlt)
                Menue.Items.Add(Punkt)
            Next
            AddHandler Menue.Closed, Sub() Me.BeginInvoke(New Action(AddressOf Menue.Dispose))
            Menue.Show(Me, New Point(0, Me.Height))
        End Sub

        ''' <summary>Der gewählte Eintrag wird der Text; TextChanged kommt auch bei gleichem Text.</summary>
        Private Sub Waehlen(Eintrag As CommandButtonItem)
            If Me.Text = Eintrag.Text Then
                Me.OnTextChanged(EventArgs.Empty)
            Else
                Me.Text = Eintrag.Text
            End If
        End Sub

        Private _PfeilKlick As Boolean

        Protected Overrides Sub OnMouseUp(mevent As System.Windows.Forms.MouseEventArgs)
            _PfeilKlick = mevent.Button = System.Windows.Forms.MouseButtons.Left AndAlso AufPfeil(mevent.X)
            MyBase.OnMouseUp(mevent)
            If _PfeilKlick Then
                _PfeilKlick = False
                ListeZeigen()
            End If
        End Sub

        ''' <summary>Der Klick auf den Pfeil öffnet nur die Liste; sonst (auch PerformClick) kommt Click.</summary>
        Protected Overrides Sub OnClick(e As EventArgs)
            If _PfeilKlick Then Return
            MyBase.OnClick(e)
        End Sub

        Protected Overrides Sub OnPaint(pevent As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(pevent)
            If Items.Count = 0 Then Return
            Dim x As Integer = Me.Width - Pfeilbreite
            Dim y As Integer = Me.Height \ 2 - 1
            pevent.Graphics.DrawLine(SystemPens.ControlDark, x, 3, x, Me.Height - 4)
            Dim Spitze() As Point = {New Point(x + 3, y - 1), New Point(x + 10, y - 1), New Point(x + 6, y + 3)}
            pevent.Graphics.FillPolygon(SystemBrushes.ControlText, Spitze)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
