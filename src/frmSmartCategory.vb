' When the form is shown, it opens the database connection if none exists, fills the shared
' dataset table "SmartCategories" with categories whose SiteID is 1000, and builds TVSmartCategory
' from that table. PopulateTreeView starts at parent ID 0 and recurses, nesting each row under the
' row whose ID matches its parent ID. Closing the form disposes the table.
Imports PureComponents.EntrySet.Controls
Public Class frmSmartCategory

    Private Sub frmSmartCategory_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If FBDataset.Tables("SmartCategories") IsNot Nothing Then
            FBDataset.Tables("SmartCategories").Dispose()
        End If
    End Sub

    Private Sub frmSmartCategory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Each call scans every row, so n categories cost about n² row visits. A DBNull parent counts
    ''' as 0, making that row a root. For example, rows (5, parent 0) and (7, parent 5) yield root
    ''' "(5) name" with child "(7) name".
    ''' </summary>
    Public Sub PopulateTreeView(ByVal parentNode As TreeNodeCollection, ByVal parentID As Integer, ByVal folders As DataTable)
        Dim ID As Integer = 0
        Dim rowParentID As Integer = 0
        For Each dr As DataRow In folders.Rows
            ID = IntegerNotDBNull(dr("CategoryID"), 0)
            rowParentID = IntegerNotDBNull(dr("CategoryParentID"), 0)
            If rowParentID = parentID Then
                Dim itemKey As String = dr("CategoryID").ToString
                Dim itemText As String = "(" & dr("CategoryID").ToString & ") " & dr("CategoryName").ToString
                ' Keyed by the CategoryID text. The recursive call fills the new node's children.
                Dim childNode As TreeNodeCollection = parentNode.Add(itemKey, itemText).Nodes
                PopulateTreeView(childNode, ID, folders)
            End If
        Next
    End Sub

    Private Sub frmSmartCategory_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim Cnt As Integer
        Dim sb As String = ""
        Cnt = 0
        If IsNothing(FB_CON_byzo) Then
            If Not ASDatenbankOeffnen() Then
                MessageBox.Show("Fehler beim Versuch auf die AuctiionStudio Datenbank zuzugreifen.")
                Exit Sub
            End If
        End If

        sb = "select ""CategoryID""," & vbCrLf
        sb += """CategoryParentID""," & vbCrLf
        sb += """CategoryName"" from " & vbCrLf
        sb += """categories"" where " & vbCrLf
        sb += """SiteID""=1000;"

        FBFillDataset("SmartCategories", FBDataAdapter_SmartCategories, "", sb, "", FB_CON_byzo, Nothing)
        ' A missing table throws here, which counts as zero rows and leads to the message below.
        Try
            Cnt = FBDataset.Tables("SmartCategories").Rows.Count
        Catch ex As Exception
            Cnt = 0
        End Try

        If Cnt = 0 Then
            MessageBox.Show("Keine Smart Kategorien in byzo angelegt.")
            Exit Sub
        End If

        PopulateTreeView(TVSmartCategory.Nodes, 0, FBDataset.Tables("SmartCategories"))
        RootExpand(TVSmartCategory.Nodes)
        Me.BringToFront()

    End Sub
End Class
