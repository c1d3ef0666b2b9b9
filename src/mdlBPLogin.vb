Imports BpNT
''' <summary>
''' Anmeldung an büro+ über die COM-Schnittstelle (BpNT.Application) und die gemeinsamen Hilfen der
''' Tabellenmodule mdlBPKonst*: Tabelle öffnen, Datensatz editieren und anhängen mit Wiederholung.
''' </summary>
Module mdlBPLogin

    Public Const BPProgId As String = "BpNT.Application"

    ''' <summary>
    ''' Liefert das Anwendungsobjekt; es wird beim ersten Aufruf über die ProgId erzeugt.
    ''' </summary>
    Private Function BPAnwendung() As BpNT.Application
        If IsNothing(BPapp) Then
            BPapp = CreateObject(BPProgId)
        End If
        Return BPapp
    End Function

    ''' <summary>
    ''' True, wenn die COM-Schnittstelle von büro+ auf diesem Rechner erzeugt werden kann.
    ''' </summary>
    Public Function BPCheckIfClientisInstalled() As Boolean
        Try
            Return Not IsNothing(BPAnwendung())
        Catch ex As Exception
            Meldung = "Die büro+ Schnittstelle (" & BPProgId & ") kann nicht erzeugt werden: " & ex.Message
            Protokoll.WriteErrorEntry("BPCheckIfClientisInstalled: " & Meldung)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Liefert "geladen|installiert": den Programmnamen und die Build-Nummer der installierten
    ''' Version, z.B. "büro+|6305". Ohne Schnittstelle kommt "büro+|0" zurück.
    ''' </summary>
    Public Function BPVersion_Registry() As String
        Dim Version As String = ""
        Dim Teile() As String
        Try
            Version = CType(BPAnwendung(), BpNT.IAutoApplication18).GetVersionEx()
        Catch ex As Exception
            Protokoll.WriteErrorEntry("BPVersion_Registry: Die Version kann nicht ermittelt werden: " & ex.Message)
            Return BPProgrammversion & "|0"
        End Try
        Protokoll.WriteEntry("büro+ Version: " & Version, 999)

        ' z.B. "10.3.6305" oder "6201": erste von mehreren Zahlen = Hauptnummer, letzte Zahl = Build-Nummer
        Teile = Version.Split("."c, " "c)
        If Teile.Length > 1 Then BPProgrammversionHauptnummer = CInt(Val(Teile(0)))
        BPProgrammversionBuildNummer = CInt(Val(Teile(Teile.Length - 1)))
        Return BPProgrammversion & "|" & BPProgrammversionBuildNummer.ToString
    End Function

    ''' <summary>
    ''' Liest Firmenname und Postleitzahl der büro+ Installation in BPKundendaten. Geht
    ''' auch vor der Anmeldung.
    ''' </summary>
    Public Function BPgetKundendaten() As Boolean
        Try
            With BPAnwendung()
                BPKundendaten.Firmenname = .Firmenname
                BPKundendaten.Postleitzahl = .Postleitzahl
            End With
            BPKundendaten.Version = CType(BPapp, BpNT.IAutoApplication18).GetVersionEx()
        Catch ex As Exception
            Meldung = "Die Kundendaten können aus " & BPProgrammversion & " nicht gelesen werden." & vbNewLine & ex.Message
            Protokoll.WriteErrorEntry("BPgetKundendaten: " & Meldung)
            MessageBox.Show(Meldung, "Fehler beim Zugriff auf " & BPProgrammversion, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Meldet Benutzer an Mandant und Firma an. Danach sind alle Tabellen neu zu öffnen
    ''' (BP_Tabellen_Initialisieren).
    ''' </summary>
    Public Function BPInitialisieren(ByVal Benutzer As String, ByVal Kennwort As String, ByVal Mandant As String, ByVal Firma As String, ByVal Schnittstelle As String) As Boolean
        Dim Angemeldet As Boolean

        Meldung = "Anmeldung an " & BPProgrammversion & " (" & Schnittstelle & "): Benutzer: " & Benutzer & " - Mandant: " & Mandant & " - Firma: " & Firma
        Protokoll.WriteEntry(Meldung, 999)
        Try
            Angemeldet = BPAnwendung().Init(Firma, Mandant, Benutzer, Kennwort)
        Catch ex As Exception
            Angemeldet = False
            Meldung = ex.Message
        End Try

        If Not Angemeldet Then
            Meldung = "Die Anmeldung an " & BPProgrammversion & " ist fehlgeschlagen. Bitte prüfen Sie Benutzer, Kennwort und Mandant." & vbNewLine & Meldung
            Protokoll.WriteErrorEntry("BPInitialisieren: " & Meldung)
            MessageBox.Show(Meldung, "Anmeldung fehlgeschlagen", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        ' Datensätze einer früheren Anmeldung gehören zum alten Anwendungsobjekt.
        BPTabelleInitialisiert.Clear()
        BPIstInitialisiert = True
        MandantName = Mandant
        Return True
    End Function

    ''' <summary>
    ''' Kommagetrennte Liste der Mandanten, der angemeldete zuerst, z.B. "FIRMA1,FIRMA2".
    ''' </summary>
    Public Function BPMandanten_Auflisten(ByVal AktuellerMandant As String) As String
        Dim Liste As New List(Of String)
        Liste.Add(AktuellerMandant.Trim.ToUpper)
        Try
            For Each Mandant As String In BPapp.Mandanten()
                If Mandant.Trim <> "" AndAlso Not Liste.Contains(Mandant.Trim.ToUpper) Then Liste.Add(Mandant.Trim.ToUpper)
            Next
        Catch ex As Exception
            Protokoll.WriteErrorEntry("BPMandanten_Auflisten: " & ex.Message)
        End Try
        Return String.Join(",", Liste)
    End Function

    ''' <summary>
    ''' Berechtigung des Benutzers aus der Tabelle Benutzer, z.B. "Supervisor"; "" wenn unbekannt.
    ''' </summary>
    Public Function BPBenutzer_Berechtigungsbezeichnung(ByVal Benutzer As String) As String
        Try
            BPBenutzer.Indices("Nr").Select()
            BPBenutzer.SetKey()
            BPBenutzer.Fields("Name").AsString = Benutzer
            If BPBenutzer.GotoKey() Then
                Return StringNOTDBNull(BPBenutzer.Fields("Berechtigung").Text, "").Trim
            End If
        Catch ex As Exception
            Protokoll.WriteErrorEntry("BPBenutzer_Berechtigungsbezeichnung: " & ex.Message)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Gibt das Anwendungsobjekt frei; mit Abmelden wird vorher abgemeldet.
    ''' </summary>
    Public Sub BPAPP_ComObject_loeschen(ByVal Abmelden As Boolean)
        If IsNothing(BPapp) Then Exit Sub
        Try
            If Abmelden And BPIstInitialisiert Then BPapp.LogOff()
            If Runtime.InteropServices.Marshal.IsComObject(BPapp) Then Runtime.InteropServices.Marshal.ReleaseComObject(BPapp)
        Catch ex As Exception
            Protokoll.WriteErrorEntry("BPAPP_ComObject_loeschen: " & ex.Message)
        End Try
        BPapp = Nothing
        BPIstInitialisiert = False
        BPTabelleInitialisiert.Clear()
    End Sub

    ''' <summary>
    ''' True, wenn die geöffnete Tabelle das Feld hat.
    ''' </summary>
    Public Function BPFieldExists(ByVal Tabelle As BPTabellenname_Auswahl, ByVal Feldname As String) As Boolean
        Try
            Select Case Tabelle
                Case BPTabellenname_Auswahl.ADRESSEN
                    Return Not IsNothing(BPAdressen.Fields(Feldname))
                Case BPTabellenname_Auswahl.ANSCHRIFTEN
                    Return Not IsNothing(BPAnschriften.Fields(Feldname))
                Case BPTabellenname_Auswahl.ANSPRECHPARTNER
                    Return Not IsNothing(BPAnsprechpartner.Fields(Feldname))
                Case BPTabellenname_Auswahl.ARTIKEL
                    Return Not IsNothing(BPArtikel.Fields(Feldname))
                Case BPTabellenname_Auswahl.VORGANG
                    Return Not IsNothing(BPVorgang.Fields(Feldname))
                Case BPTabellenname_Auswahl.VORGANGARCHIV
                    Return Not IsNothing(BPVorgangarchiv.Fields(Feldname))
                Case BPTabellenname_Auswahl.VORGANGPOSITION
                    Return Not IsNothing(BPVorgangPosition.Fields(Feldname))
            End Select
        Catch ex As Exception
            ' Ein unbekanntes Feld wirft.
        End Try
        Return False
    End Function

#Region "Gemeinsame Hilfen der Tabellenmodule"
    ''' <summary>
    ''' Öffnet die Tabelle einmal (Schlüssel in BPTabelleInitialisiert) und stellt sie auf den ersten
    ''' Datensatz. False nur, wenn sie nicht geöffnet werden kann; dann wird es beim nächsten Aufruf
    ''' wieder versucht.
    ''' </summary>
    Public Function BPTabelleOeffnen(ByVal Tabellenname As String, ByRef BPDataSet As AutoDataSet, Optional ByVal Schluessel As String = "") As Boolean
        If Schluessel = "" Then Schluessel = Tabellenname.ToUpper
        If BPTabelleInitialisiert.Contains(Schluessel) Then Return True
        Try
            BPDataSet = BPapp.DataSetInfos.Item(Tabellenname).CreateDataSet()
            BPDataSet.First()
        Catch ex As Exception
            Meldung = "Fehler beim Versuch die Tabelle " & Tabellenname & " zu initialisieren." & vbNewLine
            Meldung &= ex.Message
            Protokoll.WriteEntry("BPTabelleOeffnen: " & Meldung, 999)
            MsgBox(Meldung, MsgBoxStyle.Critical, "Fehler beim Zugriff auf " & BPProgrammversion)
            Return False
        End Try
        BPTabelleInitialisiert.Add(Schluessel)
        Return True
    End Function

    ''' <summary>
    ''' Versucht bis zu 1001 Mal im Abstand von 5 s, den aktuellen Datensatz zu editieren.
    ''' Rückgabe: "" ohne Fehler, sonst die Fehlermeldung.
    ''' </summary>
    Public Function BPDatensatzEditieren(ByVal BPDataSet As AutoDataSet, ByVal Tabellenname As String) As String
        For Anzahl As Integer = 0 To 1000
            Try
                BPDataSet.Edit()
                Return ""
            Catch ex As Exception
                BPDataSet.Cancel()
                Meldung = "(" & Anzahl.ToString & ") Es gab einen Fehler beim Versuch einen Datensatz der Tabelle " & Tabellenname & " zu editieren." & vbNewLine & ex.Message
                Protokoll.WriteErrorEntry("BP" & Tabellenname & "_Edit: " & Meldung)
                If Anzahl = 1000 Then Return Meldung
                System.Threading.Thread.Sleep(5000)
            End Try
        Next
        Return Meldung
    End Function

    ''' <summary>
    ''' Hängt einen Datensatz an, mit einem zweiten Versuch nach 5 s.
    ''' Rückgabe: "" ohne Fehler, sonst die Fehlermeldung.
    ''' </summary>
    Public Function BPDatensatzAnhaengen(ByVal BPDataSet As AutoDataSet, ByVal Tabellenname As String) As String
        Try
            BPDataSet.Append()
        Catch ex As Exception
            BPDataSet.Cancel()
            Meldung = "(1) Es gab einen Fehler beim Versuch einen Datensatz an die Tabelle " & Tabellenname & " zu hängen." & vbNewLine & ex.Message
            System.Threading.Thread.Sleep(5000)
            Try
                BPDataSet.Append()
            Catch ex2 As Exception
                BPDataSet.Cancel()
                Meldung &= vbNewLine & "(2) Es gab auch beim zweiten Versuch einen Fehler einen Datensatz an die Tabelle " & Tabellenname & " zu hängen." & vbNewLine & ex2.Message
                Meldung = mdlAllgemein.GetCallingProcedure & vbNewLine & Meldung
                Protokoll.WriteErrorEntry("BP" & Tabellenname & "_Append: " & Meldung)
                Return Meldung
            End Try
        End Try
        Return ""
    End Function
#End Region

End Module
