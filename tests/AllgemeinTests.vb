Imports BrareNo

' Die allgemeinen Regeln, auf denen die Jobs ruhen: mdlAllgemein, mdlPureComponents, INIAccess, clsProtokoll.
Public Class AllgemeinTests

    ''' <summary>
    ''' The expected values assume a culture with comma decimals and day.month.year dates, so "1,5"
    ''' must give 1.5 and "31.12.2020 13:45" must give 1:45 PM on that day. DBNull, Nothing and
    ''' unparsable text each fall back to the default passed in.
    ''' </summary>
    <Fact>
    Public Sub NotDBNull_Umwandlungen_mit_DBNull_Nothing_und_Text()
        Assert.Equal("v", StringNOTDBNull(DBNull.Value, "v"))
        Assert.Equal("v", StringNotNothing(Nothing, "v"))
        Assert.Equal("Text", StringNOTDBNull("Text", "v"))
        Assert.Equal(5, IntegerNotDBNull(DBNull.Value, 5))
        Assert.Equal(5, IntegerNotDBNull(Nothing, 5))
        ' Spaces around the number are tolerated: " 42 " must give 42, not the default 0.
        Assert.Equal(42, IntegerNotDBNull(" 42 ", 0))
        Assert.Equal(7, IntegerNotDBNull("kein", 7))
        ' 12345678901 is beyond the Int32 range, so this only passes if the Long variant parses
        ' the text directly as Long.
        Assert.Equal(12345678901L, LongNotDBnull("12345678901", 0))
        Assert.Equal(-1L, LongNotDBnull(DBNull.Value, -1))
        Assert.Equal(1.5, DoubleNOTDBNull("1,5", 0))
        Assert.Equal(2.5, DoubleNOTDBNull(Nothing, 2.5))
        Assert.True(BooleanNotDBnull("True", False))
        Assert.False(BooleanNotDBnull("False", True))
        ' A Short 1 counts as True, so numeric flags from the database are accepted as well as
        ' "True"/"False" text.
        Assert.True(BooleanNotDBnull(1S, False))
        Assert.True(BooleanNotDBnull(DBNull.Value, True))
        Assert.False(BooleanNotDBnull("kein", False))
        Assert.Equal(#12/31/2020 1:45:00 PM#, DateNOTDBNull("31.12.2020 13:45", #1/1/1900#))
        Assert.Equal(#1/1/1900#, DateNOTDBNull(DBNull.Value, #1/1/1900#))
        Assert.Equal(#1/1/1900#, DateNOTDBNull("kein Datum", #1/1/1900#))
    End Sub

    ''' <summary>
    ''' The page writes its fields when it closes and reads them when it loads. The password is
    ''' stored in a form that does not contain the plain text, but reading it with type PASSWORD
    ''' gives it back.
    ''' </summary>
    <Fact>
    Public Sub Einstellungsseite_Mail_speichert_und_laedt_ihre_Felder_Kennwort_verschluesselt()
        EigeneDatenbankOeffnen()
        Using seite As New frmEinstAllgMail
            seite.Show()
            seite.txtSMTPServer.Text = "mail.example"
            seite.txtSMTPPort.Text = "2525"
            seite.txtSMTPAuthPassword.Text = "Geheim!1"
            seite.chkEmailNotice_Hard_Error.Checked = True
            ' The values reach the database only through closing, so Close has to come before the
            ' parameter checks below.
            seite.Close() ' FormClosing: Pure_Formularfelder_Schreiben
        End Using

        Assert.Equal("mail.example", FBGetProgrammParameter("SMTPServer", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
        Dim gespeichert = CStr(FBGetProgrammParameter("SMTPAuthPassword", FBProgramParameterType.STRING, "APPPARAMETER", Nothing))
        ' Read as STRING, the stored password must differ from the entered one and must not even
        ' contain its word part.
        Assert.NotEqual("Geheim!1", gespeichert)
        Assert.DoesNotContain("Geheim", gespeichert)
        ' The same parameter read with type PASSWORD gives back the entered text.
        Assert.Equal("Geheim!1", FBGetProgrammParameter("SMTPAuthPassword", FBProgramParameterType.PASSWORD, "APPPARAMETER", Nothing))

        Using seite As New frmEinstAllgMail
            seite.Show() ' Load: Pure_Formularfelder_Laden
            Assert.Equal("mail.example", seite.txtSMTPServer.Text)
            Assert.Equal("2525", seite.txtSMTPPort.Text)
            Assert.Equal("Geheim!1", seite.txtSMTPAuthPassword.Text)
            Assert.True(seite.chkEmailNotice_Hard_Error.Checked)
            ' Unchecking before Close tests that saving also writes False, not only True values.
            seite.chkEmailNotice_Hard_Error.Checked = False
            seite.Close()
        End Using
        ' The default True makes this check meaningful: only a stored False can make it fail to be
        ' True.
        Assert.False(BooleanNotDBnull(FBGetProgrammParameter("EmailNotice_Hard_Error", FBProgramParameterType.BOOLEAN, "APPPARAMETER", Nothing), True))
    End Sub

    <Fact>
    Public Sub INIRead_liest_Abschnitt_und_Schluessel_ohne_Gross_Kleinschreibung()
        ' The file holds a comment line, a decoy section with the same key, a padded key and
        ' value, a quoted value and a key behind #.
        Dim ini = Path.Combine(Environment.GetEnvironmentVariable("BRARENO_TESTORDNER"), "Test.INI")
        File.WriteAllLines(ini, {"; Kommentar", "[Andere]", "FBServer=falsch", "[Database]", " fbserver = localhost ",
                                 "DATABASEALIAS=""/var/lib/firebird/BRARENO.FDB""", "#Leer=nein"})
        Dim zugriff As New INIAccess
        ' Section and key match despite different case. The value comes from [Database], not from
        ' [Andere], and the spaces around key and value are dropped.
        Assert.Equal("localhost", zugriff.INIRead(ini, "DATABASE", "FBServer", ""))
        ' The surrounding double quotes are removed from the value.
        Assert.Equal("/var/lib/firebird/BRARENO.FDB", zugriff.INIRead(ini, "Database", "DATABASEALIAS", ""))
        ' A line starting with # is not read as a key, so the default comes back.
        Assert.Equal("vorgabe", zugriff.INIRead(ini, "Database", "Leer", "vorgabe"))
        ' A missing file gives the default instead of an error.
        Assert.Equal("vorgabe", zugriff.INIRead(ini & ".fehlt", "Database", "FBServer", "vorgabe"))
    End Sub

    <Fact>
    Public Sub Protokoll_schreibt_Stufe_999_immer_und_Stufe_10_nur_bei_Detailprotokoll()
        EigeneDatenbankOeffnen()
        ' The log is one file per day. The GUID marks this run's lines so that older entries in
        ' the same file do not disturb the count.
        Dim datei = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "BrareNo", "Protokoll", Now.ToString("yyyy-MM-dd") & ".log")
        Dim kennung = Guid.NewGuid.ToString("N")
        Protokoll.WriteEntry("Stufe 999 " & kennung, 999)
        ' Level 10 without detail logging must not be written.
        Protokoll.WriteEntry("Stufe 10 ohne Detail " & kennung, 10)
        ' Detailprotokoll wie auf der Seite Diagnose (chkProtokollstufeMax) an und wieder aus.
        Using seite As New frmEinstReorgDiag
            ' Only the check box is changed; the page is never shown or closed, so the change
            ' alone has to switch detail logging on.
            seite.chkProtokollstufeMax.Checked = True
            Protokoll.WriteEntry("Stufe 10 mit Detail " & kennung, 10)
            seite.chkProtokollstufeMax.Checked = False
        End Using
        ' After unchecking, level 10 is dropped again.
        Protokoll.WriteEntry("Stufe 10 danach " & kennung, 10)

        Dim zeilen As String()
        ' FileShare.ReadWrite lets the file be opened while the logger may still hold it open for
        ' writing.
        Using leser As New StreamReader(New FileStream(datei, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            zeilen = leser.ReadToEnd.Split({vbCrLf}, StringSplitOptions.None).Where(Function(z) z.Contains(kennung)).ToArray
        End Using
        ' Exactly two lines are expected, in writing order: the 999 entry and the level-10 entry
        ' written while detail logging was on.
        Assert.Equal(2, zeilen.Length)
        Assert.EndsWith("[999] Stufe 999 " & kennung, zeilen(0))
        Assert.EndsWith("[10] Stufe 10 mit Detail " & kennung, zeilen(1))
    End Sub

End Class
