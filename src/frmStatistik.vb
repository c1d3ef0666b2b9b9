''' <summary>
''' Statistik des Abgleichs aus der eigenen Datenbank: die Abgleichtabellen des DBSync
''' (SYNC_N_ARTIKEL: büro+ Artikel, SYNC_A_ARTIKEL: Shop Artikel), die offenen Adressdubletten
''' (USER_DUBLETTE), die Zeitpunkte der letzten erfolgreichen Abgleiche (APPPARAMETER) und die Zahl
''' der je Tag übertragenen Artikel (SYNC_N_ARTIKEL.LTZSYNC).
''' </summary>
Public Class frmStatistik

    Private Sub frmStatistik_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Statistik_Anzeigen()
    End Sub

    Private Sub cmdAktualisieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAktualisieren.Click
        Statistik_Anzeigen()
    End Sub

    Private Sub cmdSchliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSchliessen.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each call builds a new two-column Kennzahlen table and rebinds both grids, so Load and
    ''' Aktualisieren replace the shown figures instead of adding to them.
    ''' </summary>
    Private Sub Statistik_Anzeigen()
        Dim sql As String
        Dim Kennzahlen As New DataTable("Kennzahlen")

        Me.Cursor = Cursors.WaitCursor
        Kennzahlen.Columns.Add("Kennzahl", GetType(String))
        Kennzahlen.Columns.Add("Wert", GetType(String))

        ' Alle Zählungen in einer Zeile
        sql = "select"
        ' Each figure is a scalar subquery; selecting them from RDB$DATABASE, the one-row Firebird
        ' system table, yields exactly one result row holding all seven counts.
        sql &= " (select count(*) from SYNC_N_ARTIKEL) as BP_ARTIKEL,"
        sql &= " (select count(*) from SYNC_N_ARTIKEL where AUCWEBKZ=1) as BP_ARTIKEL_SHOP,"
        sql &= " (select count(*) from SYNC_N_ARTIKEL where LTZSYNC is not null) as BP_ARTIKEL_UEBERTRAGEN,"
        ' Open means marked for the shop and either never transferred or changed after the last
        ' transfer, e.g. LTZAEND 10:00 with LTZSYNC 09:00 counts as open.
        sql &= " (select count(*) from SYNC_N_ARTIKEL where AUCWEBKZ=1 and (LTZSYNC is null or LTZSYNC < LTZAEND)) as BP_ARTIKEL_OFFEN,"
        sql &= " (select count(*) from SYNC_A_ARTIKEL) as AS_ARTIKEL,"
        sql &= " (select count(*) from SYNC_A_ARTIKEL where CHANGE='D') as AS_ARTIKEL_LOESCHEN,"
        sql &= " (select count(*) from USER_DUBLETTE) as ADRESSDUBLETTEN"
        sql &= " from RDB$DATABASE"
        ' If the fill fails or returns no row, the count rows are skipped, but the three time rows
        ' below are still added.
        If FBFillDataset("STATISTIK", FBDataAdapter_Statistik, "", sql, "", Nothing, Nothing) Then
            If FBDataset.Tables("STATISTIK").Rows.Count > 0 Then
                Dim r As DataRow = FBDataset.Tables("STATISTIK").Rows(0)
                ' IntegerNotDBNull turns DBNull or an unconvertible value into 0.
                Kennzahlen.Rows.Add("büro+ Artikel (DBSync)", IntegerNotDBNull(r("BP_ARTIKEL"), 0).ToString)
                Kennzahlen.Rows.Add("davon für den Shop markiert", IntegerNotDBNull(r("BP_ARTIKEL_SHOP"), 0).ToString)
                Kennzahlen.Rows.Add("davon schon übertragen", IntegerNotDBNull(r("BP_ARTIKEL_UEBERTRAGEN"), 0).ToString)
                Kennzahlen.Rows.Add("davon noch zu übertragen", IntegerNotDBNull(r("BP_ARTIKEL_OFFEN"), 0).ToString)
                Kennzahlen.Rows.Add("Artikel im Shop (DBSync)", IntegerNotDBNull(r("AS_ARTIKEL"), 0).ToString)
                Kennzahlen.Rows.Add("davon zum Löschen vorgemerkt", IntegerNotDBNull(r("AS_ARTIKEL_LOESCHEN"), 0).ToString)
                Kennzahlen.Rows.Add("offene Adressdubletten", IntegerNotDBNull(r("ADRESSDUBLETTEN"), 0).ToString)
            End If
        End If

        ' Zeitpunkte aus den Programmparametern; 01.01.1900 heißt: noch nie
        Kennzahlen.Rows.Add("letzter DBSync", Zeitpunkt_Text("DBSYNCDATUM"))
        Kennzahlen.Rows.Add("letzter Artikelabgleich", Zeitpunkt_Text("SYNCZEIT_ARTIK_LTZERFOLG"))
        Kennzahlen.Rows.Add("letzter Bestellungabgleich", Zeitpunkt_Text("SYNCZEIT_BESTELLUNGEN_LTZERFOLG"))
        DGVStatistik.DataSource = Kennzahlen

        ' Je Tag übertragene Artikel, die letzten 30 Tage mit Übertragungen
        sql = "select first 30 cast(LTZSYNC as date) as TAG, count(*) as ANZAHL from SYNC_N_ARTIKEL"
        sql &= " where LTZSYNC is not null group by 1 order by 1 desc"
        If FBFillDataset("STATISTIK_TAGE", FBDataAdapter_Statistik, "", sql, "", Nothing, Nothing) Then
            DGVArtikelJeTag.DataSource = FBDataset.Tables("STATISTIK_TAGE")
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Function Zeitpunkt_Text(ByVal Parametername As String) As String
        ' A missing or unreadable parameter falls back to the 1900 default, and the threshold one
        ' year later also catches stored values near that default, shown as "-----"; later times
        ' use the current culture's format.
        Dim Zeitpunkt As Date = DateNOTDBNull(FBGetProgrammParameter(Parametername, FBProgramParameterType.DATE, "APPPARAMETER", Nothing), #1/1/1900#)
        If Zeitpunkt <= #1/1/1901# Then Return "-----"
        Return Zeitpunkt.ToString
    End Function

End Class
