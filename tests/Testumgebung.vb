Imports System.Xml.Linq
Imports BrareNo

' Gemeinsame Schritte der Tests. scripts/test.sh legt für jeden Lauf frische Daten an: die eigene
' Datenbank und die Shop-Datenbank (BRARENO_FDB, BRARENO_SHOP_FDB), die ERP-Daten (BPNT_DATEN)
' und CommonAppDataFolder mit BrareNo.INI. Die Tests laufen nacheinander in einem Prozess; die
' Schritte hier laufen je einmal, so wie das Programm sie beim Start und Anmelden aufruft.
Public Module Testumgebung

    Public ReadOnly Property EigeneDatenbank As String
        Get
            Return If(Environment.GetEnvironmentVariable("BRARENO_FDB"), "/var/lib/firebird/3.0/data/BRARENO.FDB")
        End Get
    End Property

    Public ReadOnly Property ShopDatenbank As String
        Get
            Return If(Environment.GetEnvironmentVariable("BRARENO_SHOP_FDB"), "/var/lib/firebird/3.0/data/SHOP.FDB")
        End Get
    End Property

    Public ReadOnly Property ErpDaten As String
        Get
            Return Environment.GetEnvironmentVariable("BPNT_DATEN")
        End Get
    End Property

    ''' <summary>Wie frmLogin_Load: die eigene Datenbank über BrareNo.INI öffnen.</summary>
    Public Sub EigeneDatenbankOeffnen()
        If FB_Tabellen IsNot Nothing AndAlso FB_Tabellen.State = ConnectionState.Open Then Exit Sub
        FB_Tabellen = Nothing
        FB_Database_Connectionstring()
        Assert.True(FBConnectToDatabase(FBcsb.ToString), Meldung)
        Global.BrareNo.My.MyProject.Forms.frmLogin.Startparameter()
    End Sub

    ''' <summary>Die Werte der Seite „Datenbankzugriff“ für die Shop-Datenbank, dann ASDatenbankOeffnen.</summary>
    Public Sub ShopDatenbankOeffnen()
        EigeneDatenbankOeffnen()
        FBSetProgrammParameter("ASFBSQLServerIP", FBProgramParameterType.STRING, "localhost", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("ASFBSQLPort", FBProgramParameterType.STRING, "3050", "APPPARAMETER", Nothing)
        FBSetProgrammParameter("ASFBSQLUserID", FBProgramParameterType.STRING, "SYSDBA", "APPPARAMETER", Nothing)
        ' Kennwortfelder speichert die Seite verschlüsselt (Pure_Formularfelder_Schreiben).
        FBSetProgrammParameter("ASFBSQLPassword", FBProgramParameterType.PASSWORD, Text_Verschluesseln(FBPROTECTIONKEY, "masterkey"), "APPPARAMETER", Nothing)
        FBSetProgrammParameter("ASFBSQLAlias", FBProgramParameterType.STRING, ShopDatenbank, "APPPARAMETER", Nothing)
        Assert.True(ASDatenbankOeffnen(), Meldung)
    End Sub

    ''' <summary>Was cmdOK_Click vor der Lizenzprüfung aufruft, ohne die Lizenzprüfung selbst;
    ''' danach wie cmdOK_Click: ERP anmelden und alle Tabellen öffnen. Neu: auch wenn schon
    ''' angemeldet (das ERP liest seine Daten dabei neu aus BPNT_DATEN).</summary>
    Public Sub ErpAnmelden(Optional neu As Boolean = False)
        EigeneDatenbankOeffnen()
        ' Nicht BPapp prüfen: der Knopf „...“ des Anmeldefensters legt es schon vor der Anmeldung an.
        If ErpAngemeldet AndAlso Not neu Then Exit Sub
        ' Die Vorgangsarten des Mandanten gibt der Anwender im ERP vor (nicht in den Vorgabedaten).
        If Not File.Exists(Path.Combine(ErpDaten, "Mandant1", "Vorgangarten.xml")) Then
            ErpSaetzeEinspielen("Vorgangarten", <Satz Art="1" Bez="Angebot"/>, <Satz Art="2" Bez="Auftragsbestätigung"/>,
                                <Satz Art="3" Bez="Lieferschein"/>, <Satz Art="4" Bez="Rechnung"/>)
        End If
        Assert.True(BPCheckIfClientisInstalled())
        Assert.True(BPInitialisieren("Supervisor", "geheim", "MANDANT1", "Musterfirma GmbH", "NEXT"), Meldung)
        Assert.True(BP_Tabellen_Initialisieren(), Meldung)
        ErpAngemeldet = True
    End Sub

    Private ErpAngemeldet As Boolean
    Private LizenzpruefungHinter As Boolean

    ''' <summary>Der Rest von cmdOK_Click nach der Lizenzprüfung (ASLizenzcheck selbst nie), mit den
    ''' Aufrufen des Programms in derselben Reihenfolge: ERP anmelden (ErpAnmelden), Ablaufdatum,
    ''' Mandantenwechsel, Mandantenliste, Datenbank-Updates, QuickUpload, Datensicherungsskript, dann
    ''' das Hauptfenster mit seiner Statusleiste. Läuft einmal; die Meldungen der Datenbank-Updates
    ''' werden beantwortet. Das Hauptfenster nie schließen (FormClosing beendet das Programm).</summary>
    Public Sub NachDerLizenzpruefung()
        ErpAnmelden()
        If LizenzpruefungHinter Then Exit Sub
        LizenzpruefungHinter = True
        Dim hf = Global.BrareNo.My.MyProject.Forms.frmHauptForm
        Dim login = Global.BrareNo.My.MyProject.Forms.frmLogin
        Const Mandant As String = "MANDANT1"
        Using New Meldungen()
            Assert.True(CheckAblaufdatum(#10/31/2040#))
            If BPAnzahl_freigeschalteter_Preise > 9 Then BPAnzahl_freigeschalteter_Preise = 9
            ' Mandantenwechsel: BisherigerMandant setzt frmLogin_Load aus einer Mandantenliste.
            Dim bisher = CStr(GetType(frmLogin).GetField("BisherigerMandant", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(login))
            If bisher.ToUpper <> "" AndAlso bisher <> Mandant Then
                FBSetProgrammParameter("PRECHECKOK", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
                FBSetProgrammParameter("DBSYNCDATUM", FBProgramParameterType.DATE, CDate("01.01.1900"), "APPPARAMETER", Nothing)
            End If
            FBSetProgrammParameter("BPMANDANT", FBProgramParameterType.STRING, BPMandanten_Auflisten(Mandant), "APPPARAMETER", Nothing)
            Datenbank_auf_updates_pruefen()
            ResetQuickUpload()
            Protokoll_Protokollierstufe = 0
            FBExecuteSQLNonQuery("Update Feldzuweisungen set Protokollstufe=0;", Nothing)
            Dim DaSiScript As FBDasiScriptStruct
            DaSiScript.Datenbankdateiname = "BRARENO"
            DaSiScript.ProgrammName = "BRARENO"
            FBDaSiScript_erstellen(DaSiScript)
            IntervallBestellungAbgleich = FBGetProgrammParameter("IntervallBestellungabgleich", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing)
            IntervallArtikelAbgleich = FBGetProgrammParameter("IntervallArtikelabgleich", FBProgramParameterType.DOUBLE, "APPPARAMETER", Nothing)
            FBSetProgrammParameter("ReDoArtikelupload", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
            FBSetProgrammParameter("ReDoArtikelkategorienupload", FBProgramParameterType.BOOLEAN, False, "APPPARAMETER", Nothing)
            Global.BrareNo.My.MyProject.Forms.frmSplashScreen.Hide()
            Dim recht = BPBenutzer_Berechtigungsbezeichnung("Supervisor")
            hf.Show()
            hf.Text = "BrareNo - Mandant: " & Mandant
            hf.lblToolStripStatusLizenzende.Text = "Lizenz bis: " & Trim(BrareNoLizenz.LizenzEndeDatum.ToShortDateString)
            hf.lblToolStripStatusAnmeldestatus.Text = If(recht.Length > 0, "ANGEMELDET," & recht, "ANGEMELDET")
            hf.ToolStripStatusAmpelGelb.Visible = False
            hf.ToolStripStatusAmpelGrün.Visible = True
            hf.ToolStripStatusAmpelRot.Visible = False
            hf.lblToolStripStatusBPversion.Text = CType(BPapp, BpNT.IAutoApplication18).GetVersionEx()
            hf.lblStatus_ASCFlexProgrammversion.Text = "BrareNo: " & GetProgrammversion(False)
        End Using
    End Sub

    ''' <summary>Legt Sätze in die Datendatei einer ERP-Tabelle des Mandanten (Sätze mit gleichem
    ''' erstem Attribut werden ersetzt). Das ERP liest sie bei der nächsten Anmeldung: ErpAnmelden(True).</summary>
    Public Sub ErpSaetzeEinspielen(tabelle As String, ParamArray saetze As XElement())
        Dim datei = Path.Combine(ErpDaten, "Mandant1", tabelle & ".xml")
        Dim xml = If(File.Exists(datei), XDocument.Load(datei), New XDocument(New XElement(tabelle)))
        For Each satz In saetze
            Dim schluessel = satz.Attributes.First()
            xml.Root.Elements("Satz").Where(Function(s) CStr(s.Attribute(schluessel.Name)) = schluessel.Value).Remove()
            xml.Root.Add(satz)
        Next
        xml.Save(datei)
    End Sub

End Module
