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
        Assert.Equal("SYSDBA", FBcsb.UserID)
        ' Benutzer und Kennwort, die in der INI stehen, gelten statt der eingebauten.
        Dim ini = CommonAppDataFolder & "\Datenbank\BrareNo.INI"
        Dim bisher = File.ReadAllText(ini)
        Try
            File.AppendAllText(ini, vbLf & "FBUser=BRARENO_ADMIN" & vbLf & "FBPassword=anders" & vbLf)
            FB_Database_Connectionstring()
            Assert.Equal({"BRARENO_ADMIN", "anders"}, {FBcsb.UserID, FBcsb.Password})
        Finally
            File.WriteAllText(ini, bisher)
            FB_Database_Connectionstring()
        End Try
    End Sub

    <Fact>
    Public Sub ShopDatenbank_oeffnet_mit_den_Einstellungen_der_Seite_Datenbankzugriff()
        ShopDatenbankOeffnen()
        Assert.Equal(ConnectionState.Open, FB_CON_byzo.State)
        Assert.Equal(ShopDatenbank, New FirebirdSql.Data.FirebirdClient.FbConnectionStringBuilder(FB_CON_byzo.ConnectionString).Database)
        ' FBCreateTableField (wie beim Verbinden auf dieser Seite) auch für ein Feld vom Typ BYTE,
        ' den Firebird nicht kennt.
        Assert.True(FBExecuteSQLNonQuery("CREATE TABLE FELDTYPEN_PROBE (ID INTEGER)", FB_CON_byzo))
        Try
            Assert.True(FBCreateTableField("FELDTYPEN_PROBE", "WERT", FBFeldtypen.BYTE, True, 0, False, FB_CON_byzo))
        Finally
            FBExecuteSQLNonQuery("DROP TABLE FELDTYPEN_PROBE", FB_CON_byzo)
        End Try
    End Sub

End Class
