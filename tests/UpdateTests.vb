Imports System.Diagnostics
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports BrareNo

' Die Prüfung auf eine neue Programmversion (mdlCheckForUpdates, FrmCheckforUpdates) gegen den
' Stand-in des Update-Servers (stubs/UpdateServer) auf UPDATE_ADRESSE, Port 80.
Public Class UpdateTests

    ''' <summary>Startet den Update-Server mit der Version und wartet, bis er annimmt.</summary>
    Private Function UpdateServerStarten(version As Integer, Optional aenderungen As String = Nothing) As Process
        ' UPDATE_ADRESSE serves twice: the server binds to it through --adresse, and the loop
        ' below probes it on port 80.
        Dim adresse = Environment.GetEnvironmentVariable("UPDATE_ADRESSE")
        Dim argumente = """" & Path.Combine(Environment.GetEnvironmentVariable("BRARENO_REPO"), "stubs", "UpdateServer", "updateserver.py") &
                        """ --version " & version & " --adresse " & adresse
        ' The changes file is optional and is passed in quotes so that a path with spaces stays
        ' one argument.
        If aenderungen IsNot Nothing Then argumente &= " --changes """ & aenderungen & """"
        Dim server = Process.Start(New ProcessStartInfo("python3", argumente) With {.UseShellExecute = False, .RedirectStandardError = True})
        ' Standard error is redirected, so it must be drained asynchronously; otherwise a full
        ' pipe could stall the server.
        server.BeginErrorReadLine()
        ' Polls up to 100 times with 100 ms pauses, about 10 seconds. The first connection that
        ' opens returns the running server.
        For i = 1 To 100
            Try
                Using c As New TcpClient(adresse, 80)
                    Return server
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        ' The process is killed before throwing so that a server that never accepted does not
        ' outlive the test.
        server.Kill()
        Throw New Exception("Der Update-Server nimmt nicht an.")
    End Function

    ''' <summary>Der Menüpunkt „Auf neue Version prüfen“ des Hauptfensters; gibt den Text des
    ''' Fensters FrmCheckforUpdates zurück und schließt es.</summary>
    Private Function MenuepunktAufNeueVersionPruefen(Optional ByRef downloadlink As String = Nothing) As String
        Dim text As String = Nothing, link As String = Nothing
        Using haupt As New frmHauptForm, uhr As New Timer With {.Interval = 100}
            ' The tick fires inside the modal window's message loop. It copies the text and link,
            ' then closes the window so that PerformClick can return.
            AddHandler uhr.Tick, Sub()
                                     For Each f In Application.OpenForms.OfType(Of FrmCheckforUpdates).ToList()
                                         text = f.txtChange.Text
                                         link = f.llblDownloadlink.Text
                                         f.Close()
                                     Next
                                 End Sub
            uhr.Start()
            haupt.ToolStripMenuItemAufNeueVersionPrüfen.PerformClick()
        End Using
        ' Still Nothing if no FrmCheckforUpdates appeared before the main form was disposed.
        downloadlink = link
        Return text
    End Function

    <Fact>
    Public Sub Updatepruefung_meldet_keine_neue_Version_bei_1535_und_sonst_die_neuen_Eintraege()
        ' The server reports 1535, the same version that is checked, so no update is expected.
        Dim server = UpdateServerStarten(1535)
        Try
            Assert.Equal("Keine neue Programmversion vorhanden.", MenuepunktAufNeueVersionPruefen())
            ' An empty LastErrorText shows the HTTP request itself succeeded.
            Assert.Equal("", ChilKatHTTP.LastErrorText)
            Assert.False(CheckForUpdate(Updatecheck.URL_PHP_FULL, 1535))
        Finally
            server.Kill()
            ' Waiting for exit frees port 80 before the second server starts on it.
            server.WaitForExit()
        End Try

        Dim aenderungen = Path.Combine(Environment.GetEnvironmentVariable("BRARENO_TESTORDNER"), "BrareNoChange.txt")
        ' The first line is the download link, then blocks that each start with "V:n". With 1540
        ' served and 1535 installed, only the 1540 block should appear in the window; the 1535
        ' block must not.
        File.WriteAllLines(aenderungen, {"http://updates.example/Dateien/V5/BrareNo/BrareNoSetup.exe", "V:1540",
                                         "- Neu: Abgleich der Lagerbestände", "V:1535", "- Stand dieser Programmversion"})
        server = UpdateServerStarten(1540, aenderungen)
        Try
            Assert.True(CheckForUpdate(Updatecheck.URL_PHP_FULL, 1535))
            Dim link As String = Nothing
            Dim text = MenuepunktAufNeueVersionPruefen(link)
            Assert.StartsWith("Eine neue Programmversion wurde gefunden.", text)
            Assert.Contains("V:1540", text)
            Assert.Contains("- Neu: Abgleich der Lagerbestände", text)
            Assert.DoesNotContain("Stand dieser Programmversion", text)
            Assert.Equal("http://updates.example/Dateien/V5/BrareNo/BrareNoSetup.exe", link)
            ' Die Prüfung beim Start (AutoCheckForOnlineupdate) fragt still und antwortet Yes.
            Updatecheck.Silent = True
            Using f As New FrmCheckforUpdates
                Assert.Equal(DialogResult.Yes, f.ShowDialog())
            End Using
        Finally
            server.Kill()
            server.WaitForExit()
        End Try
    End Sub

End Class
