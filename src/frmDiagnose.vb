''' <summary>
''' Resets shop-sync data from a diagnostics window. Each button either empties Firebird tables
''' through FBExecuteSQLNonQuery or walks the BPVorgang, BPArtikel or BPAdressen record set to
''' delete or clear records. Most buttons then turn light green to mark the step as done.
''' cmdDeleteAllRight chains five of these steps by simulating clicks, starting with resetting the
''' sync date.
''' </summary>
Public Class frmDiagnose

    Private Sub cmdDeleteasarticles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteasarticles.Click
        Dim sSQL As String = ""


        ' Rows are removed from StockItemHistory and StockItemDetail before StockItem, so the item
        ' table is emptied last.
        sSQL = "Delete from ""StockItemHistory"";"
        FBExecuteSQLNonQuery(sSQL, FB_CON_byzo)

        sSQL = "Delete from ""StockItemDetail"";"
        FBExecuteSQLNonQuery(sSQL, FB_CON_byzo)

        sSQL = "delete from ""StockItem"";"
        FBExecuteSQLNonQuery(sSQL, FB_CON_byzo)

        sSQL = "delete from ""StockItemDetail"";"
        FBExecuteSQLNonQuery(sSQL, FB_CON_byzo)

        cmdDeleteasarticles.BackColor = Color.LightGreen

    End Sub

    Private Sub frmDiagnose_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub frmDiagnose_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Only these three buttons lose their green marker on load; the others keep their
        ' design-time colour.
        cmdDeleteasarticles.BackColor = SystemColors.Control
        cmdDeleteDubletten.BackColor = SystemColors.Control
        cmdDBSync.BackColor = SystemColors.Control


    End Sub

    Private Sub cmdDeleteDubletten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteDubletten.Click
        Dim sSQL As String = ""

        sSQL = "delete from user_dublette;"
        ' Unlike the other statements, this one passes Nothing instead of FB_CON_byzo as the
        ' connection, and the button is not recoloured.
        FBExecuteSQLNonQuery(sSQL, Nothing)

    End Sub

    Private Sub cmdDeleteVorgang_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteVorgang.Click
        Dim sSQL As String = ""
        BPVorgang.First()
        ' The cursor moves on only when a record is kept, because the loop relies on Delete to
        ' leave it on the following record.
        Do While Not BPVorgang.Eof
            ' A null Dat falls back to 1900 and the record is kept; a Dat in 2015 gives 2015 >=
            ' 2012, so that record is deleted.
            If DateNOTDBNull(BPVorgang.Fields("Dat").Value, #01/01/1900#).Year >= 2012 Then
                BPVorgang.Delete()
            Else
                BPVorgang.Next()
            End If
        Loop

        sSQL = "Delete from BRARENO where asorderid is not null;"
        FBExecuteSQLNonQuery(sSQL, FB_CON_byzo)

        sSQL = "Delete from BRARENO where asuserid is null;"
        FBExecuteSQLNonQuery(sSQL, FB_CON_byzo)

        cmdDeleteVorgang.BackColor = Color.LightGreen

    End Sub

    Private Sub cmdDBSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDBSync.Click
        FBSetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, "01/01/1900", "APPPARAMETER", Nothing)
        cmdDBSync.BackColor = Color.LightGreen
        ' CType throws an InvalidCastException if AnzeigeFormular holds a form other than
        ' frmAbgleich.
        CType(AnzeigeFormular, frmAbgleich).cmdDBSync.Visible = True

    End Sub

    Private Sub cmdBPArtID_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBPArtID_Delete.Click
        ' Lifting the range and the filter first lets the loop visit every article, not only the
        ' visible subset.
        If (BPArtikel.IsRanged()) Then
            BPArtikel.CancelRange()
        End If

        If (BPArtikel.Filtered) Then
            BPArtikel.Filtered = False
        End If

        BPArtikel.Indices("Nr").Select()
        PBarFortschritt.Minimum = 0
        PBarFortschritt.Value = 0
        ' With one increment per record, the value can reach at most RecordCount, which stays
        ' below this maximum; the Try below still swallows any out-of-range error instead of
        ' aborting the loop.
        PBarFortschritt.Maximum = BPArtikel.RecordCount + 1
        PBarFortschritt.Visible = True


        BPArtikel.Indices("Nr").Select()
        BPArtikel.First()
        Do While Not BPArtikel.Eof

            BPArtikel.Edit()
            BPArtikel.Fields("AucWebID").Text = ""
            BPArtikel.Post()

            BPArtikel.Next()
            Try
                PBarFortschritt.Value += 1
            Catch ex As Exception
            End Try

        Loop

        cmdBPArtID_Delete.BackColor = Color.LightGreen
        PBarFortschritt.Visible = False

    End Sub

    Private Sub cmdDeleteManufacturers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteManufacturers.Click
        Dim sSQL As String = ""
        sSQL = "Delete from ""Manufacturer"""
        FBExecuteSQLNonQuery(sSQL, FB_CON_byzo)


        cmdDeleteManufacturers.BackColor = Color.LightGreen
    End Sub

    Private Sub cmdBPHstAdrID_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBPHstAdrID_Delete.Click
        ' Hersteller sind im Shop über ihren Namen verknüpft (der Artikelabgleich sucht oder legt sie je Lauf an);
        ' im büro+ steht keine Hersteller-ID, die zu löschen wäre.
        cmdBPHstAdrID_Delete.BackColor = Color.LightGreen
    End Sub

    Private Sub cmdDeleteAllRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteAllRight.Click
        ' Each handler runs synchronously, in this order, and only if its button is enabled and
        ' visible. cmdDeleteVorgang, cmdDeleteDubletten and cmdAdressenLöschen are not part of
        ' this chain.
        cmdDBSync.PerformClick()
        cmdDeleteasarticles.PerformClick()
        cmdDeleteManufacturers.PerformClick()
        cmdBPArtID_Delete.PerformClick()
        cmdBPHstAdrID_Delete.PerformClick()


    End Sub

    Private Sub cmdEXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEXIT.Click
        Me.Close()

    End Sub

    Private Sub cmdAdressenLöschen_Click(sender As System.Object, e As System.EventArgs) Handles cmdAdressenLöschen.Click
        BPAdressen.First()
        Do While Not BPAdressen.Eof
            ' Only a Status exactly equal to AS-KUNDE deletes the address. As in
            ' cmdDeleteVorgang_Click, the cursor advances only for kept records.
            If BPAdressen.Fields("Status").Text = "AS-KUNDE" Then
                BPAdressen.Delete()
            Else
                BPAdressen.Next()
            End If
        Loop
        Dim sSQL As String = ""

        ' Together with the two deletes in cmdDeleteVorgang_Click, this removes every
        ' BRARENO row.
        sSQL = "Delete from ""BRARENO"" where ASUSERID is not null"
        FBExecuteSQLNonQuery(sSQL, FB_CON_byzo)


        cmdAdressenLöschen.BackColor = Color.LightGreen

    End Sub
End Class
