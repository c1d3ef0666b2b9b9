' Ersatz für Chilkat.Zip der Chilkat-.NET-Bibliothek: Zip-Datei (auf Wunsch mit Kennwort) schreiben und entpacken über SharpZipLib.
Imports ICSharpCode.SharpZipLib.Zip

Namespace Chilkat

    Public Class Zip
        Implements IDisposable

        Public Property EnableEvents As Boolean
        ''' <summary>True: WriteZipAndClose verschlüsselt mit dem Kennwort aus SetPassword.</summary>
        Public Property PasswordProtect As Boolean
        ''' <summary>Kennwort für Unzip.</summary>
        Public Property DecryptPassword As String = ""
        Public ReadOnly Property LastErrorText As String = ""

        Private m_Zipdatei As String = ""
        Private m_Kennwort As String = ""
        ' Aufzunehmende Dateien: Name im Archiv -> Pfad auf der Platte.
        Private ReadOnly m_Eintraege As New List(Of KeyValuePair(Of String, String))

        ''' <summary>Schaltet die Bibliothek frei, nicht das Programm: jeder übergebene Text wird angenommen.</summary>
        Public Function UnlockComponent(unlockCode As String) As Boolean
            Return True
        End Function

        ''' <summary>Beginnt ein leeres Archiv; geschrieben wird es erst mit WriteZipAndClose.</summary>
        Public Function NewZip(zipPath As String) As Boolean
            m_Zipdatei = zipPath
            m_Eintraege.Clear()
            PasswordProtect = False
            _LastErrorText = ""
            Return True
        End Function

        Public Sub SetPassword(password As String)
            m_Kennwort = password
        End Sub

        ''' <summary>Merkt eine Datei oder einen Ordner (mit Inhalt) vor; saveExtraPath: ganzer Pfad statt nur Name im Archiv.</summary>
        Public Function AppendOneFileOrDir(fileOrDirPath As String, saveExtraPath As Boolean) As Boolean
            _LastErrorText = ""
            Dim basis = If(saveExtraPath, Path.GetPathRoot(Path.GetFullPath(fileOrDirPath)), Path.GetDirectoryName(Path.GetFullPath(fileOrDirPath).TrimEnd(Path.DirectorySeparatorChar)))
            Dim dateien As String()
            If File.Exists(fileOrDirPath) Then
                dateien = {Path.GetFullPath(fileOrDirPath)}
            ElseIf Directory.Exists(fileOrDirPath) Then
                dateien = Directory.GetFiles(Path.GetFullPath(fileOrDirPath), "*", SearchOption.AllDirectories)
            Else
                _LastErrorText = "Datei oder Ordner nicht gefunden: " & fileOrDirPath
                Return False
            End If
            For Each d In dateien
                m_Eintraege.Add(New KeyValuePair(Of String, String)(ZipEntry.CleanName(d.Substring(basis.Length)), d))
            Next
            Return True
        End Function

        Public Function WriteZipAndClose() As Boolean
            _LastErrorText = ""
            Try
                Using zs As New ZipOutputStream(File.Create(m_Zipdatei))
                    If PasswordProtect Then zs.Password = m_Kennwort
                    For Each e In m_Eintraege
                        zs.PutNextEntry(New ZipEntry(e.Key) With {.DateTime = File.GetLastWriteTime(e.Value)})
                        Using quelle = File.OpenRead(e.Value)
                            quelle.CopyTo(zs)
                        End Using
                        zs.CloseEntry()
                    Next
                End Using
                m_Eintraege.Clear()
                Return True
            Catch ex As Exception
                _LastErrorText = ex.Message
                Return False
            End Try
        End Function

        Public Function OpenZip(zipPath As String) As Boolean
            _LastErrorText = ""
            Try
                Using zf As New ZipFile(zipPath)
                End Using
                m_Zipdatei = zipPath
                Return True
            Catch ex As Exception
                _LastErrorText = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>Entpackt das geöffnete Archiv nach dirPath; Anzahl der Dateien oder -1 bei Fehler.</summary>
        Public Function Unzip(dirPath As String) As Integer
            _LastErrorText = ""
            Try
                Dim anzahl As Integer
                Using zf As New ZipFile(m_Zipdatei)
                    anzahl = zf.Cast(Of ZipEntry).Count(Function(e) e.IsFile)
                End Using
                Dim fz As New FastZip With {.Password = If(DecryptPassword = "", Nothing, DecryptPassword)}
                fz.ExtractZip(m_Zipdatei, dirPath, Nothing)
                Return anzahl
            Catch ex As Exception
                _LastErrorText = ex.Message
                Return -1
            End Try
        End Function

        ''' <summary>Schließt das mit OpenZip geöffnete Archiv.</summary>
        Public Sub CloseZip()
            m_Zipdatei = ""
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
