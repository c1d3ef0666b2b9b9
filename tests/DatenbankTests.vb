Imports FirebirdSql.Data.FirebirdClient

' Die eigene Datenbank, wie scripts/firebird.sh sie aus src/BrareNo.sql anlegt.
Public Class DatenbankTests

    <Fact>
    Public Sub EigeneDatenbank_hat_die_Tabellen_des_Programms()
        Dim csb As New FbConnectionStringBuilder With {
            .DataSource = "localhost", .Port = 3050, .Database = Testumgebung.EigeneDatenbank,
            .UserID = "SYSDBA", .Password = "masterkey", .Charset = "NONE", .Dialect = 3, .Pooling = False}
        Using con As New FbConnection(csb.ToString)
            con.Open()
            For Each tabelle In {"APPPARAMETER", "FELDZUWEISUNGEN", "SYNC_N_ARTIKEL", "SYNC_A_ARTIKEL", "USER_DUBLETTE", "BPFELDER"}
                Using cmd As New FbCommand("select count(*) from " & tabelle, con)
                    Assert.True(CInt(cmd.ExecuteScalar()) >= 0)
                End Using
            Next
        End Using
    End Sub

End Class
