Imports BrareNo

' Die eigene Datenbank (src/BrareNo.sql) und die Shop-Datenbank (stubs/ShopDB/shop.sql).
Public Class DatenbankTests

    <Fact>
    Public Sub EigeneDatenbank_oeffnet_ueber_die_INI_wie_beim_Start()
        EigeneDatenbankOeffnen()
        Assert.Equal("localhost", FBcsb.DataSource)
        Assert.Equal(EigeneDatenbank, FBcsb.Database)
        For Each tabelle In {"APPPARAMETER", "FELDZUWEISUNGEN", "SYNC_N_ARTIKEL", "SYNC_A_ARTIKEL", "USER_DUBLETTE", "BPFELDER"}
            Assert.True(FBExistsTable(tabelle, FB_Tabellen), tabelle)
        Next
    End Sub

    <Fact>
    Public Sub ShopDatenbank_oeffnet_mit_den_Einstellungen_der_Seite_Datenbankzugriff()
        ShopDatenbankOeffnen()
        Assert.Equal(ConnectionState.Open, FB_CON_byzo.State)
        Assert.Equal(ShopDatenbank, New FirebirdSql.Data.FirebirdClient.FbConnectionStringBuilder(FB_CON_byzo.ConnectionString).Database)
    End Sub

End Class
