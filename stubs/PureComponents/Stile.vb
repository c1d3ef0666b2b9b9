' Ersatz für die Stil-, Lokalisierungs- und Hinweisklassen von PureComponents EntrySet/ActionSet:
' einfache Halter der Eigenschaften, die die Designer setzen. Verschachtelte Stile sind nie Nothing.

Namespace PureComponents.EntrySet
    Public Class MarkStyle
    End Class

    Public Class Mark
        Public Property Style As New MarkStyle
    End Class
End Namespace

Namespace PureComponents.EntrySet.Controls
    Public Class LabelStyle
        Friend Besitzer As Label
        Private _BackColor As Color = Color.Empty

        Public Property Font As Font

        ''' <summary>Hintergrund des Labels; auch zur Laufzeit gesetzt gleich sichtbar.</summary>
        Public Property BackColor As Color
            Get
                Return _BackColor
            End Get
            Set(value As Color)
                _BackColor = value
                If Besitzer IsNot Nothing AndAlso Not value.IsEmpty Then Besitzer.BackColor = value
            End Set
        End Property

        Public Property BorderStyle As PureComponents.EntrySet.BorderStyle = PureComponents.EntrySet.BorderStyle.None
        Public Property BorderColor As Color = Color.Empty
    End Class

    Public Class ButtonStyle
        Friend Besitzer As Button
        Private _FadeColor As Color = Color.Empty

        Public Property Font As Font
        Public Property BackColor As Color = Color.Empty
        Public Property ForeColor As Color = Color.Empty
        Public Property BorderColor As Color = Color.Empty

        ''' <summary>Zweite Farbe des Verlaufs; zur Laufzeit gesetzt wird sie der Hintergrund der Schaltfläche.</summary>
        Public Property FadeColor As Color
            Get
                Return _FadeColor
            End Get
            Set(value As Color)
                _FadeColor = value
                If Besitzer IsNot Nothing AndAlso Not value.IsEmpty Then
                    Besitzer.BackColor = value
                    Besitzer.UseVisualStyleBackColor = False
                End If
            End Set
        End Property
        Public Property FillStyle As PureComponents.EntrySet.FillStyle = PureComponents.EntrySet.FillStyle.Gradient
        Public Property Theme As ButtonTheme = ButtonTheme.BT_DEFAULT
    End Class

    Public Class CheckSignStyle
    End Class

    Public Class CheckBoxLabelStyle
        Public Property Font As Font
    End Class

    Public Class CheckBoxStyle
        Public Property CheckStyle As New CheckSignStyle
        Public Property LabelStyle As New CheckBoxLabelStyle
    End Class

    Public Class ControlProgressStyle
        Public Property BackColor As Color = Color.Empty
        Public Property FadeColor As Color = Color.Empty
    End Class

    Public Class EditBoxStyle
        Public Property Font As Font
        Public Property BackColor As Color = Color.Empty
        Public Property ProgressStyle As New ControlProgressStyle
    End Class

    Public Class ComboBoxStyleListItem
    End Class

    Public Class ComboBoxStyleList
        Public Property ItemStyle As New ComboBoxStyleListItem
    End Class

    Public Class ComboBoxStyle
        Friend Besitzer As ComboBox
        Private _BackColor As Color = Color.Empty

        Public Property ListStyle As New ComboBoxStyleList

        ''' <summary>Hintergrund des Eingabefelds; auch zur Laufzeit gesetzt gleich sichtbar.</summary>
        Public Property BackColor As Color
            Get
                Return _BackColor
            End Get
            Set(value As Color)
                _BackColor = value
                If Besitzer IsNot Nothing Then Besitzer.BackColor = If(value.IsEmpty, SystemColors.Window, value)
            End Set
        End Property
        Public Property ProgressStyle As New ControlProgressStyle
    End Class

    Public Class SpinEditBoxStyle
        Public Property ProgressStyle As New ControlProgressStyle
    End Class

    Public Class CommandButtonItemStyle
    End Class

    Public Class CommandButtonMenuStyle
        Public Property ItemStyle As New CommandButtonItemStyle
    End Class

    Public Class CommandButtonStyle
        Public Property Font As Font
        Public Property MenuStyle As New CommandButtonMenuStyle
    End Class

    Public Class GroupBoxHeaderStyle
    End Class

    Public Class GroupBoxStyle
        Public Property Font As Font
        Public Property HeaderStyle As New GroupBoxHeaderStyle
    End Class

    Public Class DividerStyle
        Public Property Fading As DividerFading = DividerFading.Symmetric
        Public Property LineStyle As DividerLineStyle = DividerLineStyle.Flat
    End Class

    ''' <summary>Aussehen des Hinweisfensters eines Eingabefelds (nur gehalten).</summary>
    Public Class ScreenTip
        Public Property BackColor As Color = Color.Empty
        Public Property BorderColor As Color = Color.Empty
        Public Property FadeColor As Color = Color.Empty
        Public Property ForeColor As Color = Color.Empty
        Public Property Font As Font
    End Class

    Public Class StickyLabel
    End Class
End Namespace

Namespace PureComponents.EntrySet.Lists
    Public Class LightGridBackgroundStyle
    End Class

    Public Class LightGridBandStyle
    End Class

    Public Class LightGridColumnHeaderStyle
    End Class

    Public Class LightGridFilterStyle
    End Class

    Public Class LightGridFxRowStyle
        Public Property FxForeColor As Color = Color.Empty
    End Class

    Public Class LightGridHeaderStyle
    End Class

    Public Class LightGridInsertStyle
        Public Property LineColor As Color = Color.Empty
    End Class

    Public Class LightGridListNavigatorStyle
    End Class

    Public Class LightGridListStyle
        Public Property TrackingMode As LightGridTrackingMode = LightGridTrackingMode.None
        Public Property AlternatingRowBackColor As Color = Color.Empty
        Public Property RowHeight As Integer = 0
    End Class

    Public Class LightGridRowHeaderStyle
    End Class

    Public Class LightGridStatusRowStyle
    End Class

    Public Class LightGridTotalRowStyle
        Public Property Width As Integer = 90
    End Class

    Public Class LightGridStyle
        Public Property BackgroundStyle As New LightGridBackgroundStyle
        Public Property BandStyle As New LightGridBandStyle
        Public Property ColumnHeaderStyle As New LightGridColumnHeaderStyle
        Public Property FilterStyle As New LightGridFilterStyle
        Public Property FxRowStyle As New LightGridFxRowStyle
        Public Property GridHeaderStyle As New LightGridHeaderStyle
        Public Property InsertStyle As New LightGridInsertStyle
        Public Property ListNavigatorStyle As New LightGridListNavigatorStyle
        Public Property ListStyle As New LightGridListStyle
        Public Property RowHeaderStyle As New LightGridRowHeaderStyle
        Public Property StatusRowStyle As New LightGridStatusRowStyle
        Public Property TotalRowStyle As New LightGridTotalRowStyle
    End Class

    Public Class LightGridLocalizationEditorValidation
    End Class

    Public Class LightGridLocalizationFilterMenu
        Public Property FxRow As String = "Fx Row"
    End Class

    Public Class LightGridLocalizationFilterRow
    End Class

    Public Class LightGridLocalizationListNavigatorRow
    End Class

    Public Class LightGridLocalizationTotalRow
    End Class

    Public Class LightGridLocalization
        Public Property EditorValidation As New LightGridLocalizationEditorValidation
        Public Property FilterMenu As New LightGridLocalizationFilterMenu
        Public Property FilterRow As New LightGridLocalizationFilterRow
        Public Property ListNavigatorRow As New LightGridLocalizationListNavigatorRow
        Public Property TotalRow As New LightGridLocalizationTotalRow
    End Class

    Public Class LightGridImageResources
    End Class

    Public Class LightGridColumnStyle
    End Class

    Public Class LightGridHighlight
    End Class

    Public Class LightGridFlag
    End Class

    Public Class LightGridProgressBarStyle
    End Class

    Public Class LightGridListBoxBinding
    End Class

    Public Class CheckBoxStyle
        Public Property BorderColor As Color = Color.Empty
        Public Property BorderStyle As CheckBoxBorderStyle = CheckBoxBorderStyle.Single
        Public Property CheckColor As Color = Color.Empty
        Public Property HoverBackColor As Color = Color.Empty
        Public Property HoverBorderColor As Color = Color.Empty
        Public Property HoverCheckColor As Color = Color.Empty
    End Class

    Public Class ExpandBoxStyle
        Public Property BackColor As Color = Color.Empty
        Public Property BorderColor As Color = Color.Empty
        Public Property ForeColor As Color = Color.Empty
    End Class

    Public Class NodeTooltipStyle
        Public Property BackColor As Color = Color.Empty
        Public Property BorderColor As Color = Color.Empty
        Public Property Font As Font
    End Class

    Public Class NodeStyle
        Public Property CheckBoxStyle As New CheckBoxStyle
        Public Property ExpandBoxStyle As New ExpandBoxStyle
        Public Property TooltipStyle As New NodeTooltipStyle
        Public Property Font As Font
        Public Property HoverBackColor As Color = Color.Empty
        Public Property SelectedBackColor As Color = Color.Empty
        Public Property SelectedBorderColor As Color = Color.Empty
        Public Property ImageAlign As NodeImageAlign = NodeImageAlign.Left
    End Class

    Public Class TreeViewStyle
        Public Property BorderColor As Color = Color.Empty
        Public Property FadeColor As Color = Color.Empty
        Public Property FillStyle As PureComponents.EntrySet.FillStyle = PureComponents.EntrySet.FillStyle.Solid
        Public Property NodeSpaceVertical As Integer = 0
        Public Property NodeStyle As New NodeStyle
        Public Property ShowPlusMinus As Boolean = True
        Public Property TrackNodeHover As Boolean = True
    End Class

    Public Class NodeBackgroundStyle
    End Class

    Public Class ContextMenuStrings
    End Class
End Namespace

Namespace PureComponents.ActionSet.Controls
    Public Class ActionScreenTip
    End Class
End Namespace
