' Ersatz für PureComponents EntrySet Lists.LightGrid: zeigt Zeilen (meist aus einer DataTable über
' DataSource) in einem DataGridView im virtuellen Modus, mit Kopfzeile (HeaderText) und Statuszeile
' (StatusRowText). Rows, Columns und Zellen sind eigene Objekte; die Anzeige folgt ihnen und der
' gebundenen DataTable (neue, geänderte und gelöschte Zeilen).

Namespace PureComponents.EntrySet.Lists

    ''' <summary>
    ''' A UserControl holding a virtual-mode DataGridView between a header label and a status label.
    ''' Reihenfolge maps each displayed row position to a LightGridRow, and cell values, formatting
    ''' and painting are read through it. Binding a DataTable, a DataView's table or a DataSet's
    ''' first table builds rows from the data rows that are not deleted. The table's RowChanged,
    ''' RowDeleted and TableCleared events then update those rows on the UI thread. Neuordnen
    ''' renumbers Index, sorts stably by the single IsSorted column and resets RowCount while
    ''' keeping the selection and scroll position. CodeAuswahl and Maus limit RowSelected to
    ''' keyboard changes.
    ''' </summary>
    Public Class LightGrid
        Inherits System.Windows.Forms.UserControl
        Implements ISupportInitialize

#Region "Ereignisse"
        Public Class CellClickEventArgs
            Inherits EventArgs
            Public Sub New(cell As LightGridCell)
                Me.Cell = cell
            End Sub
            Public ReadOnly Property Cell As LightGridCell
        End Class

        Public Class CellDoubleClickEventArgs
            Inherits EventArgs
            Public Sub New(cell As LightGridCell)
                Me.Cell = cell
            End Sub
            Public ReadOnly Property Cell As LightGridCell
        End Class

        Public Class RowSelectedEventArgs
            Inherits EventArgs
            Public Sub New(cell As LightGridCell)
                Me.Cell = cell
            End Sub
            Public ReadOnly Property Cell As LightGridCell
        End Class

        Public Class ChangeEventArgs
            Inherits EventArgs
            Public Sub New(row As LightGridRow)
                Me.Row = row
            End Sub
            Public ReadOnly Property Row As LightGridRow
        End Class

        ''' <summary>Mausklick auf eine Zelle.</summary>
        Public Event CellClick(ByVal source As Object, ByVal e As CellClickEventArgs)
        Public Event CellDoubleClick(ByVal source As Object, ByVal e As CellDoubleClickEventArgs)
        ''' <summary>Eine andere Zeile wurde mit der Tastatur gewählt (nicht mit der Maus, nicht vom Code).</summary>
        Public Event RowSelected(ByVal sender As Object, ByVal e As RowSelectedEventArgs)
        ''' <summary>Zeilen kamen aus der Datenquelle hinzu (Row: die neue Zeile) oder wurden neu gebunden (Row: Nothing).</summary>
        Public Event RowsChange(ByVal source As Object, ByVal e As ChangeEventArgs)
#End Region

        ''' <summary>Das DataGridView der Anzeige; gibt das Mausrad ans Grid weiter.</summary>
        Private Class Anzeigeraster
            Inherits System.Windows.Forms.DataGridView

            Friend Maus As Boolean

            Public Sub New()
                Me.DoubleBuffered = True
            End Sub

            Protected Overrides Sub OnMouseDown(e As System.Windows.Forms.MouseEventArgs)
                Maus = True
                Try
                    MyBase.OnMouseDown(e)
                Finally
                    Maus = False
                End Try
            End Sub

            Protected Overrides Sub OnMouseWheel(e As System.Windows.Forms.MouseEventArgs)
                MyBase.OnMouseWheel(e)
                CType(Me.Parent, LightGrid).MausradMelden(e)
                ' Schon gemeldet: nicht noch einmal an das Grid als Elternelement weiterreichen.
                If TypeOf e Is System.Windows.Forms.HandledMouseEventArgs Then CType(e, System.Windows.Forms.HandledMouseEventArgs).Handled = True
            End Sub
        End Class

        Private WithEvents Raster As New Anzeigeraster
        Private ReadOnly Kopfzeile As New System.Windows.Forms.Label
        Private ReadOnly Statuszeile As New System.Windows.Forms.Label
        Private WithEvents Tabelle As DataTable
        Private _DataSource As Object
        Private _AutoBinding As Boolean
        Private _Style As New LightGridStyle
        Private _SelectionMode As LightGridSelectionMode = LightGridSelectionMode.FullRowSelect
        Private _AllowEditing As Boolean = True
        Private Reihenfolge As New List(Of LightGridRow)
        Private CodeAuswahl As Boolean
        Private GemeldeteZeile As LightGridRow
        Private Ordnet As Boolean

        Public Sub New()
            Columns = New LightGridColumnCollection(Me)
            Rows = New LightGridRowCollection(Me)
            With Raster
                .Dock = System.Windows.Forms.DockStyle.Fill
                .VirtualMode = True
                .ReadOnly = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .RowHeadersWidth = 24
                .SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .BackgroundColor = SystemColors.Window
            End With
            Kopfzeile.Dock = System.Windows.Forms.DockStyle.Top
            Kopfzeile.Height = 22
            Kopfzeile.TextAlign = ContentAlignment.MiddleLeft
            Kopfzeile.BackColor = SystemColors.ActiveCaption
            Kopfzeile.ForeColor = SystemColors.ActiveCaptionText
            Kopfzeile.Font = New Font(Me.Font, FontStyle.Bold)
            Statuszeile.Dock = System.Windows.Forms.DockStyle.Bottom
            Statuszeile.Height = 20
            Statuszeile.TextAlign = ContentAlignment.MiddleLeft
            Statuszeile.BackColor = SystemColors.Control
            Statuszeile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.Controls.Add(Raster)
            Me.Controls.Add(Statuszeile)
            Me.Controls.Add(Kopfzeile)
        End Sub

#Region "Eigenschaften"
        Public ReadOnly Property Columns As LightGridColumnCollection
        Public ReadOnly Property Rows As LightGridRowCollection

        Public Property HeaderText As String
            Get
                Return Kopfzeile.Text
            End Get
            Set(value As String)
                Kopfzeile.Text = value
            End Set
        End Property

        Public Property StatusRowText As String
            Get
                Return Statuszeile.Text
            End Get
            Set(value As String)
                Statuszeile.Text = value
            End Set
        End Property

        Public Property ShowGridHeader As Boolean
            Get
                Return Kopfzeile.Visible
            End Get
            Set(value As Boolean)
                Kopfzeile.Visible = value
            End Set
        End Property

        Public Property ShowStatusRow As Boolean
            Get
                Return Statuszeile.Visible
            End Get
            Set(value As Boolean)
                Statuszeile.Visible = value
            End Set
        End Property

        Public Property ShowRowHeader As Boolean
            Get
                Return Raster.RowHeadersVisible
            End Get
            Set(value As Boolean)
                Raster.RowHeadersVisible = value
            End Set
        End Property

        Public Property ShowColumnHeader As Boolean
            Get
                Return Raster.ColumnHeadersVisible
            End Get
            Set(value As Boolean)
                Raster.ColumnHeadersVisible = value
            End Set
        End Property

        Public Property AllowColumnWidthChange As Boolean
            Get
                Return Raster.AllowUserToResizeColumns
            End Get
            Set(value As Boolean)
                Raster.AllowUserToResizeColumns = value
            End Set
        End Property

        Public Property AllowRowHeightChange As Boolean
            Get
                Return Raster.AllowUserToResizeRows
            End Get
            Set(value As Boolean)
                Raster.AllowUserToResizeRows = value
            End Set
        End Property

        Public Property CellWordWrap As Boolean
            Get
                Return Raster.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.True
            End Get
            Set(value As Boolean)
                Raster.DefaultCellStyle.WrapMode = If(value, System.Windows.Forms.DataGridViewTriState.True, System.Windows.Forms.DataGridViewTriState.False)
            End Set
        End Property

        ''' <summary>Die Zellen lassen sich nicht im Grid bearbeiten; die Eigenschaft wird nur gehalten.</summary>
        Public Property AllowEditing As Boolean
            Get
                Return _AllowEditing
            End Get
            Set(value As Boolean)
                _AllowEditing = value
            End Set
        End Property

        Public Property SelectionMode As LightGridSelectionMode
            Get
                Return _SelectionMode
            End Get
            Set(value As LightGridSelectionMode)
                _SelectionMode = value
                ' FullRow und MultiRow: mehrere Zeilen (Strg/Umschalt); RowSelect, FullRowSelect: eine Zeile.
                Raster.MultiSelect = (value = LightGridSelectionMode.MultiRow OrElse value = LightGridSelectionMode.FullRow)
            End Set
        End Property

        Public Property Style As LightGridStyle
            Get
                Return _Style
            End Get
            Set(value As LightGridStyle)
                _Style = If(value, New LightGridStyle)
            End Set
        End Property

        ''' <summary>Bilder für Zellen mit ImageIndex.</summary>
        Public Property ImageList As System.Windows.Forms.ImageList
        Public Property AllowSorting As Boolean = True
        Public Property ShowAlternateRows As Boolean
        Public Property AllowBanding As Boolean = True
        Public Property AllowDeleting As Boolean = True
        Public Property AllowFixedColumnChange As Boolean = True
        Public Property AllowAutomaticColumnResizing As Boolean
        Public Property AllowCellMerge As Boolean
        Public Property FixedColumns As Integer
        Public Property ShowFilterRow As Boolean
        Public Property ShowFxRow As Boolean
        Public Property ShowFxText As Boolean
        Public Property ShowInsertRow As Boolean
        Public Property ShowListNavigator As Boolean
        Public Property ShowTotalRow As Boolean
        Public Property ShowSelectedCellBorder As Boolean = True
        Public Property ShowFocusRectangle As Boolean = True
        Public Property StatusRowMode As LightGridStatusRowMode = LightGridStatusRowMode.Default
        Public Property TotalRowColumn As LightGridColumn
        Public Property TotalRowFunction As LightGridTotalRowFunction = LightGridTotalRowFunction.None
        Public Property ImageResources As New LightGridImageResources
        Public Property Localization As New LightGridLocalization
#End Region

#Region "Datenbindung"
        ''' <summary>Eine DataTable (oder DataView/DataSet: deren erste Tabelle); Nothing leert das Grid.</summary>
        Public Property DataSource As Object
            Get
                Return _DataSource
            End Get
            Set(value As Object)
                _DataSource = value
                Dim Neu As DataTable = Nothing
                If TypeOf value Is DataTable Then
                    Neu = CType(value, DataTable)
                ElseIf TypeOf value Is DataView Then
                    Neu = CType(value, DataView).Table
                ElseIf TypeOf value Is DataSet AndAlso CType(value, DataSet).Tables.Count > 0 Then
                    Neu = CType(value, DataSet).Tables(0)
                End If
                Tabelle = Neu
                If Tabelle Is Nothing Then
                    Rows.Clear()
                Else
                    DataBind()
                End If
            End Set
        End Property

        ''' <summary>True: beim Binden entstehen die Spalten aus den Spalten der Datenquelle.</summary>
        Public Property AutoBinding As Boolean
            Get
                Return _AutoBinding
            End Get
            Set(value As Boolean)
                _AutoBinding = value
                If value AndAlso Tabelle IsNot Nothing Then DataBind()
            End Set
        End Property

        ''' <summary>Liest die Zeilen der Datenquelle neu ein (mit AutoBinding oder ohne Spalten auch die Spalten).</summary>
        Public Sub DataBind()
            If Tabelle Is Nothing Then Return
            If _AutoBinding OrElse Columns.Count = 0 Then
                Columns.Clear()
                For Each Datenspalte As DataColumn In Tabelle.Columns
                    Dim Spalte As New LightGridColumn(Datenspalte.ColumnName)
                    Spalte.ColumnBinding.DisplayMember = Datenspalte.ColumnName
                    Spalte.ColumnBinding.ValueMember = Datenspalte.ColumnName
                    If Datenspalte.DataType Is GetType(Integer) OrElse Datenspalte.DataType Is GetType(Long) OrElse Datenspalte.DataType Is GetType(Short) Then
                        Spalte.DataType = LightGridColumnDataType.Integer
                    ElseIf Datenspalte.DataType Is GetType(Boolean) Then
                        Spalte.DataType = LightGridColumnDataType.YesNo
                    End If
                    Columns.Add(Spalte)
                Next
            End If
            Dim Zeilen As New List(Of LightGridRow)
            For Each Datenzeile As DataRow In Tabelle.Rows
                If Datenzeile.RowState <> DataRowState.Deleted Then Zeilen.Add(ZeileAusDaten(Datenzeile))
            Next
            Rows.AllesErsetzen(Zeilen)
            Neuordnen()
            RaiseEvent RowsChange(Me, New ChangeEventArgs(Nothing))
        End Sub

        Private Function ZeileAusDaten(Datenzeile As DataRow) As LightGridRow
            Dim Zeile As New LightGridRow With {.Value = Datenzeile}
            For Each Spalte As LightGridColumn In Columns
                Dim Zelle As New LightGridCell With {.Parent = Me}
                Zeile.Cells.Add(Zelle)
            Next
            ZellenFuellen(Zeile)
            Return Zeile
        End Function

        Private Sub ZellenFuellen(Zeile As LightGridRow)
            Dim Datenzeile As DataRow = TryCast(Zeile.Value, DataRow)
            If Datenzeile Is Nothing OrElse Datenzeile.RowState = DataRowState.Deleted OrElse Datenzeile.RowState = DataRowState.Detached Then Return
            For i As Integer = 0 To Math.Min(Columns.Count, Zeile.Cells.Count) - 1
                Dim Feld As String = Columns(i).Datenfeld
                Dim Wert As Object = Nothing
                If Feld <> "" AndAlso Datenzeile.Table.Columns.Contains(Feld) Then Wert = Datenzeile(Feld)
                If Wert Is DBNull.Value Then Wert = Nothing
                Zeile.Cells(i).Wert = Wert
                Zeile.Cells(i).Text = If(Wert Is Nothing, "", Convert.ToString(Wert))
            Next
        End Sub

        Private Sub ImUIThread(Arbeit As Action)
            If Me.InvokeRequired AndAlso Me.IsHandleCreated Then
                Me.BeginInvoke(Arbeit)
            Else
                Arbeit()
            End If
        End Sub

        Private Sub Tabelle_RowChanged(sender As Object, e As DataRowChangeEventArgs) Handles Tabelle.RowChanged
            Dim Datenzeile As DataRow = e.Row
            Select Case e.Action
                Case DataRowAction.Add
                    ImUIThread(Sub()
                                   If Datenzeile.RowState = DataRowState.Detached OrElse Datenzeile.RowState = DataRowState.Deleted Then Return
                                   Dim Zeile As LightGridRow = ZeileAusDaten(Datenzeile)
                                   Rows.OhneAnzeigeAnhaengen(Zeile)
                                   Neuordnen()
                                   RaiseEvent RowsChange(Me, New ChangeEventArgs(Zeile))
                               End Sub)
                Case DataRowAction.Change
                    ImUIThread(Sub()
                                   Dim Zeile As LightGridRow = ZeileZu(Datenzeile)
                                   If Zeile Is Nothing Then Return
                                   ZellenFuellen(Zeile)
                                   Neuordnen()
                               End Sub)
            End Select
        End Sub

        Private Sub Tabelle_RowDeleted(sender As Object, e As DataRowChangeEventArgs) Handles Tabelle.RowDeleted
            Dim Datenzeile As DataRow = e.Row
            ImUIThread(Sub()
                           Dim Zeile As LightGridRow = ZeileZu(Datenzeile)
                           If Zeile Is Nothing Then Return
                           Rows.OhneAnzeigeEntfernen(Zeile)
                           Neuordnen()
                       End Sub)
        End Sub

        Private Sub Tabelle_TableCleared(sender As Object, e As DataTableClearEventArgs) Handles Tabelle.TableCleared
            ImUIThread(Sub() Rows.Clear())
        End Sub

        Private Function ZeileZu(Datenzeile As DataRow) As LightGridRow
            For Each Zeile As LightGridRow In Rows
                If Zeile.Value Is Datenzeile Then Return Zeile
            Next
            Return Nothing
        End Function
#End Region

#Region "Spalten"
        Friend Sub SpalteHinzugefuegt(Stelle As Integer, Spalte As LightGridColumn)
            Spalte.Parent = Me
            Spalte.ColumnBinding.Parent = Me
            Dim Anzeige As New System.Windows.Forms.DataGridViewTextBoxColumn With {
                .HeaderText = Spalte.Text,
                .MinimumWidth = 2,
                .Visible = Spalte.Visible,
                .ReadOnly = Spalte.ReadOnly,
                .SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic}
            Anzeige.Width = Math.Max(2, Spalte.Width)
            Spalte.Anzeige = Anzeige
            Raster.Columns.Insert(Stelle, Anzeige)
            If Spalte.BandVerticalIndex < 0 Then Spalte.BandVerticalIndex = Stelle
            For Each Zeile As LightGridRow In Rows
                If Zeile.Cells.Count < Columns.Count Then Zeile.Cells.Insert(Math.Min(Stelle, Zeile.Cells.Count), New LightGridCell With {.Parent = Me})
                ZellenFuellen(Zeile)
            Next
            SpaltenfolgeAnwenden()
            Neuordnen()
        End Sub

        Friend Sub SpalteEntfernt(Spalte As LightGridColumn)
            If Spalte.Anzeige IsNot Nothing Then Raster.Columns.Remove(Spalte.Anzeige)
            Spalte.Anzeige = Nothing
            Spalte.Parent = Nothing
            Neuordnen()
        End Sub

        Friend Sub SpaltenGeleert()
            Raster.RowCount = 0
            Raster.Columns.Clear()
            Reihenfolge.Clear()
        End Sub

        ''' <summary>Ordnet die Spalten der Anzeige nach BandVerticalIndex.</summary>
        Friend Sub SpaltenfolgeAnwenden()
            Dim Folge As List(Of LightGridColumn) = Columns.Where(Function(s) s.Anzeige IsNot Nothing).
                OrderBy(Function(s) s.BandVerticalIndex).ThenBy(Function(s) Columns.IndexOf(s)).ToList()
            For i As Integer = 0 To Folge.Count - 1
                Folge(i).Anzeige.DisplayIndex = i
            Next
        End Sub

        Private Sub Raster_ColumnWidthChanged(sender As Object, e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles Raster.ColumnWidthChanged
            Dim Spalte As LightGridColumn = Columns.FirstOrDefault(Function(s) s.Anzeige Is e.Column)
            If Spalte IsNot Nothing AndAlso Spalte.Width <> e.Column.Width AndAlso Not (Spalte.Width < e.Column.MinimumWidth) Then Spalte.Width = e.Column.Width
        End Sub

        Private Sub Raster_ColumnHeaderMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles Raster.ColumnHeaderMouseClick
            If Not AllowSorting OrElse e.ColumnIndex < 0 OrElse e.ColumnIndex >= Columns.Count Then Return
            Dim Spalte As LightGridColumn = Columns(e.ColumnIndex)
            Dim Richtung As SortDirection = SortDirection.Ascending
            If Spalte.IsSorted AndAlso Spalte.LastSortState = SortDirection.Ascending Then Richtung = SortDirection.Descending
            Ordnet = True
            For Each Andere As LightGridColumn In Columns
                Andere.IsSorted = False
            Next
            Spalte.LastSortState = Richtung
            Spalte.IsSorted = True
            Ordnet = False
            Neuordnen()
        End Sub
#End Region

#Region "Anzeige"
        ''' <summary>Stellt die Anzeige neu auf: Zeilenindex, Sortierung, Zeilenzahl; Auswahl und Lage bleiben.</summary>
        Friend Sub Neuordnen()
            If Ordnet OrElse Rows Is Nothing Then Return
            Ordnet = True
            Dim VorherCode As Boolean = CodeAuswahl
            Try
                Dim Gewaehlt As List(Of LightGridRow) = GewaehlteZeilen()
                Dim Aktuell As LightGridRow = CurrentRow
                Dim ErsteZeile As Integer = If(Raster.RowCount > 0, ErsteSichtbare(), -1)

                For i As Integer = 0 To Rows.Count - 1
                    Rows(i)._Index = i
                Next
                Dim Folge As New List(Of LightGridRow)(Rows)
                Dim Sortierspalte As LightGridColumn = Columns.FirstOrDefault(Function(s) s.IsSorted)
                For Each s As LightGridColumn In Columns
                    If s.Anzeige IsNot Nothing Then s.Anzeige.HeaderCell.SortGlyphDirection = System.Windows.Forms.SortOrder.None
                Next
                If Sortierspalte IsNot Nothing Then
                    Dim Nr As Integer = Columns.IndexOf(Sortierspalte)
                    Dim Faktor As Integer = If(Sortierspalte.LastSortState = SortDirection.Descending, -1, 1)
                    Folge = Folge.OrderBy(Function(z) z, Comparer(Of LightGridRow).Create(
                        Function(a, b) Faktor * Vergleichen(a, b, Nr))).ThenBy(Function(z) z.Index).ToList()
                    If Sortierspalte.Anzeige IsNot Nothing Then
                        Sortierspalte.Anzeige.HeaderCell.SortGlyphDirection = If(Faktor < 0, System.Windows.Forms.SortOrder.Descending, System.Windows.Forms.SortOrder.Ascending)
                    End If
                End If
                Dim Gleich As Boolean = Folge.SequenceEqual(Reihenfolge) AndAlso Raster.RowCount = Folge.Count
                Reihenfolge = Folge
                If Gleich Then
                    Raster.Invalidate()
                    Return
                End If

                CodeAuswahl = True
                Dim Zeilenhoehe As Integer = Style.ListStyle.RowHeight
                If Zeilenhoehe > 0 AndAlso Raster.RowTemplate.Height <> Zeilenhoehe Then
                    Raster.RowTemplate.Height = Zeilenhoehe
                    Raster.RowCount = 0
                End If
                ' Nur die Zahl ändern (nicht erst leeren): so bleibt die aktuelle Zelle möglichst, wo sie ist.
                Dim Anzahl As Integer = If(Raster.ColumnCount > 0, Reihenfolge.Count, 0)
                If Raster.RowCount <> Anzahl Then Raster.RowCount = Anzahl
                Raster.ClearSelection()
                Dim AktuellPos As Integer = If(Aktuell Is Nothing, -1, Reihenfolge.IndexOf(Aktuell))
                If AktuellPos >= 0 Then
                    If Raster.CurrentCell Is Nothing OrElse Raster.CurrentCell.RowIndex <> AktuellPos Then
                        ZeileWaehlen(Aktuell, -1, True)
                    Else
                        Raster.Rows(AktuellPos).Selected = True
                    End If
                ElseIf Raster.CurrentCell IsNot Nothing AndAlso Not Raster.MultiSelect Then
                    Raster.Rows(Raster.CurrentCell.RowIndex).Selected = True
                End If
                If Raster.MultiSelect Then
                    For Each Zeile As LightGridRow In Gewaehlt
                        Dim Pos As Integer = Reihenfolge.IndexOf(Zeile)
                        If Pos >= 0 Then Raster.Rows(Pos).Selected = True
                    Next
                End If
                If ErsteZeile >= 0 AndAlso ErsteZeile < Raster.RowCount AndAlso ErsteSichtbare() <> ErsteZeile Then RollenAuf(ErsteZeile)
                Raster.Invalidate()
            Finally
                CodeAuswahl = VorherCode
                Ordnet = False
            End Try
        End Sub

        Private Shared Function Vergleichen(a As LightGridRow, b As LightGridRow, Spalte As Integer) As Integer
            Dim za As LightGridCell = If(Spalte < a.Cells.Count, a.Cells(Spalte), Nothing)
            Dim zb As LightGridCell = If(Spalte < b.Cells.Count, b.Cells(Spalte), Nothing)
            Dim wa As Object = za?.Wert
            Dim wb As Object = zb?.Wert
            If wa IsNot Nothing AndAlso wb IsNot Nothing AndAlso wa.GetType() Is wb.GetType() AndAlso TypeOf wa Is IComparable Then
                Return CType(wa, IComparable).CompareTo(wb)
            End If
            Return String.Compare(If(za?.Text, ""), If(zb?.Text, ""), StringComparison.CurrentCultureIgnoreCase)
        End Function

        Private Function ZelleAn(Anzeigezeile As Integer, Spalte As Integer) As LightGridCell
            If Anzeigezeile < 0 OrElse Anzeigezeile >= Reihenfolge.Count OrElse Spalte < 0 Then Return Nothing
            Dim Zeile As LightGridRow = Reihenfolge(Anzeigezeile)
            If Spalte >= Zeile.Cells.Count Then Return Nothing
            Return Zeile.Cells(Spalte)
        End Function

        Private Sub Raster_CellValueNeeded(sender As Object, e As System.Windows.Forms.DataGridViewCellValueEventArgs) Handles Raster.CellValueNeeded
            e.Value = ZelleAn(e.RowIndex, e.ColumnIndex)?.Text
        End Sub

        Private Sub Raster_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles Raster.CellFormatting
            Dim Zelle As LightGridCell = ZelleAn(e.RowIndex, e.ColumnIndex)
            If Zelle Is Nothing Then Return
            If ShowAlternateRows AndAlso e.RowIndex Mod 2 = 1 AndAlso Not Style.ListStyle.AlternatingRowBackColor.IsEmpty Then
                e.CellStyle.BackColor = Style.ListStyle.AlternatingRowBackColor
            End If
            Dim Farbe As Color = Zelle.Style.BackColor
            If Zelle.UseLocalStyle AndAlso Not Farbe.IsEmpty AndAlso Farbe.A > 0 Then e.CellStyle.BackColor = Farbe
            If e.ColumnIndex < Columns.Count Then e.CellStyle.Alignment = Ausrichtung(Columns(e.ColumnIndex).TextCellAlignment)
        End Sub

        Private Shared Function Ausrichtung(a As ContentAlignment) As System.Windows.Forms.DataGridViewContentAlignment
            Return CType(CInt(a), System.Windows.Forms.DataGridViewContentAlignment)
        End Function

        Private Sub Raster_CellPainting(sender As Object, e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles Raster.CellPainting
            Dim Zelle As LightGridCell = ZelleAn(e.RowIndex, e.ColumnIndex)
            If Zelle Is Nothing OrElse ImageList Is Nothing OrElse Zelle.ImageIndex < 0 OrElse Zelle.ImageIndex >= ImageList.Images.Count Then Return
            e.Paint(e.CellBounds, System.Windows.Forms.DataGridViewPaintParts.All And Not System.Windows.Forms.DataGridViewPaintParts.ContentForeground)
            Dim Bild As Image = ImageList.Images(Zelle.ImageIndex)
            Dim y As Integer = e.CellBounds.Top + (e.CellBounds.Height - Bild.Height) \ 2
            e.Graphics.DrawImage(Bild, e.CellBounds.Left + 2, y, Bild.Width, Bild.Height)
            Dim Textfeld As New Rectangle(e.CellBounds.Left + Bild.Width + 4, e.CellBounds.Top, Math.Max(0, e.CellBounds.Width - Bild.Width - 6), e.CellBounds.Height)
            Dim Farbe As Color = If((e.State And System.Windows.Forms.DataGridViewElementStates.Selected) <> 0, e.CellStyle.SelectionForeColor, e.CellStyle.ForeColor)
            System.Windows.Forms.TextRenderer.DrawText(e.Graphics, Zelle.Text, e.CellStyle.Font, Textfeld, Farbe,
                System.Windows.Forms.TextFormatFlags.VerticalCenter Or System.Windows.Forms.TextFormatFlags.EndEllipsis Or System.Windows.Forms.TextFormatFlags.Left)
            e.Handled = True
        End Sub

        Friend Sub ZeileNeuzeichnen(Zeile As LightGridRow)
            Dim Pos As Integer = If(Zeile Is Nothing, -1, Reihenfolge.IndexOf(Zeile))
            If Pos >= 0 AndAlso Pos < Raster.RowCount Then Raster.InvalidateRow(Pos) Else Raster.Invalidate()
        End Sub

        ''' <summary>Die gerade sichtbaren Zeilen von oben nach unten.</summary>
        Public ReadOnly Property DrawedRows As LightGridRow()
            Get
                If Reihenfolge.Count = 0 Then Return New LightGridRow() {}
                Dim Erste As Integer = ErsteSichtbare()
                Dim Anzahl As Integer = Raster.DisplayedRowCount(True)
                If Anzahl <= 0 Then Anzahl = Math.Max(1, Raster.ClientSize.Height \ Math.Max(1, Raster.RowTemplate.Height))
                Anzahl = Math.Min(Anzahl, Reihenfolge.Count - Erste)
                Return Reihenfolge.GetRange(Erste, Anzahl).ToArray()
            End Get
        End Property

        ''' <summary>Rollt so, dass die Zeile mit diesem Index oben steht.</summary>
        Public Sub ScrollToRow(index As Integer)
            If index < 0 OrElse index >= Rows.Count OrElse Raster.RowCount = 0 Then Return
            Dim Pos As Integer = Reihenfolge.IndexOf(Rows(index))
            If Pos >= 0 Then RollenAuf(Pos)
        End Sub

        ''' <summary>Die oberste sichtbare Zeile der Anzeige, aus dem Bildlaufversatz des Rasters.</summary>
        Private Function ErsteSichtbare() As Integer
            Dim Versatz As Integer = Raster.VerticalScrollingOffset
            Dim Oben As Integer = 0
            For Pos As Integer = 0 To Raster.RowCount - 1
                Oben += Raster.Rows.SharedRow(Pos).Height
                If Oben > Versatz Then Return Pos
            Next
            Return 0
        End Function

        Private Sub RollenAuf(Pos As Integer)
            If Pos < 0 OrElse Pos >= Raster.RowCount Then Return
            Raster.FirstDisplayedScrollingRowIndex = Pos
            If ErsteSichtbare() = Pos Then Return
            ' Mono merkt sich FirstDisplayedScrollingRowIndex nur: dann über die Bildlaufleiste des Rasters rollen.
            Dim Leiste As System.Windows.Forms.VScrollBar = Raster.Controls.OfType(Of System.Windows.Forms.VScrollBar)().FirstOrDefault()
            If Leiste Is Nothing OrElse Not Leiste.Visible Then Return
            Dim Versatz As Integer = 0
            For i As Integer = 0 To Pos - 1
                Versatz += Raster.Rows.SharedRow(i).Height
            Next
            Versatz = Math.Max(Leiste.Minimum, Math.Min(Versatz, Leiste.Maximum - Leiste.LargeChange + 1))
            Leiste.Value = Versatz
            Dim Melden As Reflection.MethodInfo = GetType(System.Windows.Forms.ScrollBar).GetMethod("OnScroll", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            Melden?.Invoke(Leiste, New Object() {New System.Windows.Forms.ScrollEventArgs(System.Windows.Forms.ScrollEventType.ThumbPosition, Versatz)})
        End Sub

        Public Property CurrentRow As LightGridRow
            Get
                If Raster.CurrentCell Is Nothing Then Return Nothing
                Dim Pos As Integer = Raster.CurrentCell.RowIndex
                If Pos < 0 OrElse Pos >= Reihenfolge.Count Then Return Nothing
                Return Reihenfolge(Pos)
            End Get
            Set(value As LightGridRow)
                If value IsNot Nothing Then ZeileWaehlen(value, -1, True)
            End Set
        End Property

        ''' <summary>MouseWheel kommt nur vom Raster (Mono schickt das Rad zusätzlich ans Grid selbst).</summary>
        Protected Overrides Sub OnMouseWheel(e As System.Windows.Forms.MouseEventArgs)
        End Sub

        Friend Sub MausradMelden(e As System.Windows.Forms.MouseEventArgs)
            MyBase.OnMouseWheel(e)
        End Sub

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            Kopfzeile.Font = New Font(Me.Font, FontStyle.Bold)
        End Sub
#End Region

#Region "Auswahl"
        Friend Function ZeileGewaehlt(Zeile As LightGridRow) As Boolean
            Dim Pos As Integer = Reihenfolge.IndexOf(Zeile)
            Return Pos >= 0 AndAlso Pos < Raster.RowCount AndAlso Raster.Rows(Pos).Selected
        End Function

        Friend Function GewaehlteZeilen() As List(Of LightGridRow)
            Dim Liste As New List(Of LightGridRow)
            For Pos As Integer = 0 To Math.Min(Raster.RowCount, Reihenfolge.Count) - 1
                If Raster.Rows(Pos).Selected Then Liste.Add(Reihenfolge(Pos))
            Next
            Return Liste
        End Function

        Friend Sub AuswahlLeeren()
            CodeAuswahl = True
            Try
                Raster.ClearSelection()
            Finally
                CodeAuswahl = False
            End Try
        End Sub

        ''' <summary>Wählt die Zeile (bei Spalte >= 0 mit dieser Zelle als aktueller Zelle) oder hebt die Wahl auf.</summary>
        Friend Sub ZeileWaehlen(Zeile As LightGridRow, Spalte As Integer, Wahl As Boolean)
            Dim Pos As Integer = Reihenfolge.IndexOf(Zeile)
            If Pos < 0 OrElse Pos >= Raster.RowCount Then Return
            Dim Vorher As Boolean = CodeAuswahl
            CodeAuswahl = True
            Try
                If Not Wahl Then
                    Raster.Rows(Pos).Selected = False
                    Return
                End If
                Dim Zielspalte As Integer = Spalte
                If Zielspalte < 0 OrElse Zielspalte >= Raster.ColumnCount OrElse Not Raster.Columns(Zielspalte).Visible Then
                    Dim Erste As System.Windows.Forms.DataGridViewColumn = Raster.Columns.Cast(Of System.Windows.Forms.DataGridViewColumn).
                        Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).FirstOrDefault()
                    Zielspalte = If(Erste Is Nothing, -1, Erste.Index)
                End If
                If Not Raster.MultiSelect Then
                    If Zielspalte >= 0 Then Raster.CurrentCell = Raster(Zielspalte, Pos)
                    Raster.ClearSelection()
                End If
                Raster.Rows(Pos).Selected = True
                GemeldeteZeile = Zeile
            Finally
                CodeAuswahl = Vorher
            End Try
        End Sub

        Private Sub Raster_SelectionChanged(sender As Object, e As EventArgs) Handles Raster.SelectionChanged
            If Raster.CurrentCell Is Nothing Then Return
            Dim Zelle As LightGridCell = ZelleAn(Raster.CurrentCell.RowIndex, Raster.CurrentCell.ColumnIndex)
            If Zelle Is Nothing OrElse Zelle.Row Is GemeldeteZeile Then Return
            GemeldeteZeile = Zelle.Row
            If CodeAuswahl OrElse Raster.Maus OrElse Not Raster.Focused Then Return
            RaiseEvent RowSelected(Me, New RowSelectedEventArgs(Zelle))
        End Sub

        ''' <summary>Ein Mausklick wählt die Zeile gleich beim Drücken (ohne Strg/Umschalt nur sie).</summary>
        Private Sub Raster_CellMouseDown(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles Raster.CellMouseDown
            If e.RowIndex < 0 OrElse e.RowIndex >= Raster.RowCount OrElse e.Button <> System.Windows.Forms.MouseButtons.Left Then Return
            If Raster.MultiSelect AndAlso (System.Windows.Forms.Control.ModifierKeys And (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift)) <> 0 Then Return
            Dim Vorher As Boolean = CodeAuswahl
            CodeAuswahl = True
            Try
                Raster.ClearSelection()
                Raster.Rows(e.RowIndex).Selected = True
                GemeldeteZeile = ZelleAn(e.RowIndex, 0)?.Row
            Finally
                CodeAuswahl = Vorher
            End Try
        End Sub

        Private Sub Raster_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Raster.CellClick
            Dim Zelle As LightGridCell = ZelleAn(e.RowIndex, e.ColumnIndex)
            If Zelle IsNot Nothing Then RaiseEvent CellClick(Me, New CellClickEventArgs(Zelle))
        End Sub

        Private Sub Raster_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Raster.CellDoubleClick
            Dim Zelle As LightGridCell = ZelleAn(e.RowIndex, e.ColumnIndex)
            If Zelle IsNot Nothing Then RaiseEvent CellDoubleClick(Me, New CellDoubleClickEventArgs(Zelle))
        End Sub
#End Region

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
