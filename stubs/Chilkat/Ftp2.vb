' Ersatz für Chilkat.Ftp2 der Chilkat-.NET-Bibliothek: FTP über FluentFTP (entfernte Ordner,
' Hoch-/Herunterladen mit Fortschritts-, Raten- und Abbruch-Ereignissen, Löschen, Umbenennen, Größen, Ordnerliste).
' Eine Verbindung baut src/ nicht auf (mdlBrareNo.9 ChilkatFtp_Verbindung_Aufbauen ist leer), daher kein Connect.
Imports FluentFTP

Namespace Chilkat

    Public Class Ftp2
        Implements IDisposable

        Public Event OnPercentDone(sender As Object, args As PercentDoneEventArgs)
        Public Event OnAbortCheck(sender As Object, args As AbortCheckEventArgs)
        Public Event OnDownloadRate(sender As Object, args As DataRateEventArgs)
        Public Event OnUploadRate(sender As Object, args As DataRateEventArgs)
        Public Event OnBeginDownloadFile(sender As Object, args As FtpTreeEventArgs)
        Public Event OnEndDownloadFile(sender As Object, args As FtpTreeEventArgs)
        Public Event OnBeginUploadFile(sender As Object, args As FtpTreeEventArgs)
        Public Event OnEndUploadFile(sender As Object, args As FtpTreeEventArgs)
        ' Kommen bei Ordnerbaum- und Hintergrundaufgaben, die src/ nicht aufruft: nur deklariert.
        Public Event OnVerifyDeleteDir(sender As Object, args As FtpTreeEventArgs)
        Public Event OnVerifyDeleteFile(sender As Object, args As FtpTreeEventArgs)
        Public Event OnVerifyDownloadDir(sender As Object, args As FtpTreeEventArgs)
        Public Event OnVerifyUploadDir(sender As Object, args As FtpTreeEventArgs)
        Public Event OnTaskCompleted(sender As Object, args As TaskCompletedEventArgs)

        Public Property EnableEvents As Boolean
        ''' <summary>Abstand der OnAbortCheck-Aufrufe während einer Übertragung in ms (0 = keine).</summary>
        Public Property HeartbeatMs As Integer
        ''' <summary>True: die nächste Übertragung setzt eine angefangene Datei fort; gilt nur für sie.</summary>
        Public Property RestartNext As Boolean
        Public ReadOnly Property LastErrorText As String = ""

        ''' <summary>
        ''' Nothing in this class ever assigns a client, so m_Client stays Nothing. As a result,
        ''' IsConnected is False, and every call that goes through Ausfuehren returns False with the
        ''' no-connection message in LastErrorText.
        ''' </summary>
        Private m_Client As FtpClient
        ' Liste des aktuellen entfernten Ordners; Nothing = beim nächsten Zugriff neu holen.
        Private m_Liste As FtpListItem()
        Private m_LetzterHeartbeat As Date
        Private m_Abgebrochen As Boolean
        Private m_Prozent As Integer

        ''' <summary>Schaltet die Bibliothek frei, nicht das Programm: jeder übergebene Text wird angenommen.</summary>
        Public Function UnlockComponent(unlockCode As String) As Boolean
            Return True
        End Function

        Public ReadOnly Property IsConnected As Boolean
            Get
                Return m_Client IsNot Nothing AndAlso m_Client.IsConnected
            End Get
        End Property

        Public Function Disconnect() As Boolean
            If m_Client Is Nothing Then Return True
            Return Ausfuehren(Sub() m_Client.Disconnect())
        End Function

        Public Function ChangeRemoteDir(dirName As String) As Boolean
            Return Ausfuehren(Sub() m_Client.SetWorkingDirectory(dirName))
        End Function

        ''' <summary>Nothing, wenn der Ordner nicht gelesen werden kann.</summary>
        Public Function GetCurrentRemoteDir() As String
            Dim ordner As String = Nothing
            Ausfuehren(Sub() ordner = m_Client.GetWorkingDirectory(), False)
            Return ordner
        End Function

        Public Function CreateRemoteDir(dirName As String) As Boolean
            Return Ausfuehren(Sub()
                                  If Not m_Client.CreateDirectory(dirName, False) Then Throw New InvalidOperationException("Der Ordner " & dirName & " konnte nicht angelegt werden (vorhanden?).")
                              End Sub)
        End Function

        Public Function DeleteRemoteFile(filename As String) As Boolean
            Return Ausfuehren(Sub() m_Client.DeleteFile(filename))
        End Function

        Public Function RenameRemoteFile(existingFilename As String, newFilename As String) As Boolean
            Return Ausfuehren(Sub() m_Client.Rename(existingFilename, newFilename))
        End Function

        ''' <summary>Größe der Datei im aktuellen Ordner, -1 wenn es sie nicht gibt.</summary>
        Public Function GetSizeByName(filename As String) As Integer
            Return CInt(GetSizeByName64(filename))
        End Function

        Public Function GetSizeByName64(filename As String) As Long
            Dim groesse As Long = -1
            Ausfuehren(Sub() groesse = m_Client.GetFileSize(filename, -1), False)
            If groesse < 0 AndAlso _LastErrorText = "" Then _LastErrorText = "Die Datei " & filename & " wurde nicht gefunden."
            Return groesse
        End Function

        ' Einträge des aktuellen entfernten Ordners (ohne . und ..), per Index.

        ''' <summary>Anzahl der Einträge des aktuellen Ordners, -1 bei Fehler.</summary>
        Public Function GetDirCount() As Integer
            m_Liste = Nothing
            If Not Ausfuehren(Sub() Liste(), False) Then Return -1
            Return m_Liste.Length
        End Function

        ''' <summary>
        ''' GetFilename and the other index readers call Liste directly rather than through
        ''' Ausfuehren. So with no client, or with an index out of range, they throw an exception
        ''' here, whereas Chilkat reports such failures through the return value and LastErrorText.
        ''' </summary>
        Public Function GetFilename(index As Integer) As String
            Return Liste()(index).Name
        End Function

        Public Function GetIsDirectory(index As Integer) As Boolean
            Return Liste()(index).Type = FtpObjectType.Directory
        End Function

        Public Function GetSize(index As Integer) As Integer
            Return CInt(Liste()(index).Size)
        End Function

        Public Function GetLastModifiedTime(index As Integer) As Date
            Return Liste()(index).Modified
        End Function

        ''' <summary>Unix-Rechte wie "-rw-r--r--"; leer, wenn der Server per MLSD listet (FluentFTP liefert dann keine).</summary>
        Public Function GetPermissions(index As Integer) As String
            Return Liste()(index).RawPermissions
        End Function

        Private Function Liste() As FtpListItem()
            If m_Liste Is Nothing Then m_Liste = m_Client.GetListing().Where(Function(e) e.Name <> "." AndAlso e.Name <> "..").ToArray()
            Return m_Liste
        End Function

        ''' <summary>Lädt die lokale Datei in den aktuellen entfernten Ordner (oder den Pfad remoteFilename).</summary>
        Public Function PutFile(localFilename As String, remoteFilename As String) As Boolean
            Dim modus = If(RestartNext, FtpRemoteExists.Resume, FtpRemoteExists.Overwrite)
            Return Uebertragen(localFilename, True, Function() New FileInfo(localFilename).Length,
                               Function() m_Client.UploadFile(localFilename, remoteFilename, modus, False, FtpVerify.None, AddressOf Fortschritt_Hoch))
        End Function

        Public Function GetFile(remoteFilename As String, localFilename As String) As Boolean
            Dim modus = If(RestartNext, FtpLocalExists.Resume, FtpLocalExists.Overwrite)
            Return Uebertragen(localFilename, False, Function() m_Client.GetFileSize(remoteFilename, 0),
                               Function() m_Client.DownloadFile(localFilename, remoteFilename, modus, FtpVerify.None, AddressOf Fortschritt_Runter))
        End Function

        ' Gemeinsamer Ablauf von PutFile/GetFile: Beginn-Ereignis, Übertragung, Ende-Ereignis.
        Private Function Uebertragen(lokal As String, hoch As Boolean, groesse As Func(Of Long), uebertragung As Func(Of FtpStatus)) As Boolean
            RestartNext = False
            m_Abgebrochen = False
            m_Prozent = -1
            m_LetzterHeartbeat = Now
            Dim ok = Ausfuehren(Sub()
                                    If EnableEvents Then
                                        Dim beginn As New FtpTreeEventArgs With {.Path = lokal, .NumBytes = groesse()}
                                        If hoch Then RaiseEvent OnBeginUploadFile(Me, beginn) Else RaiseEvent OnBeginDownloadFile(Me, beginn)
                                    End If
                                    If uebertragung() <> FtpStatus.Success Then Throw New InvalidOperationException("Die Übertragung ist fehlgeschlagen.")
                                End Sub)
            If m_Abgebrochen Then _LastErrorText = "Die Übertragung wurde abgebrochen (OnAbortCheck)." & vbCrLf & _LastErrorText
            If ok AndAlso EnableEvents Then
                Dim ende As New FtpTreeEventArgs With {.Path = lokal, .NumBytes = New FileInfo(lokal).Length}
                If hoch Then RaiseEvent OnEndUploadFile(Me, ende) Else RaiseEvent OnEndDownloadFile(Me, ende)
            End If
            Return ok
        End Function

        Private Sub Fortschritt_Hoch(p As FtpProgress)
            Fortschritt(p, True)
        End Sub

        Private Sub Fortschritt_Runter(p As FtpProgress)
            Fortschritt(p, False)
        End Sub

        ' Wird von FluentFTP nach jedem übertragenen Block aufgerufen; eine Ausnahme hier bricht die Übertragung ab.
        Private Sub Fortschritt(p As FtpProgress, hoch As Boolean)
            If Not EnableEvents Then Exit Sub
            Dim prozent = CInt(Math.Floor(Math.Max(0, p.Progress)))
            If prozent <> m_Prozent Then
                m_Prozent = prozent
                RaiseEvent OnPercentDone(Me, New PercentDoneEventArgs With {.PercentDone = prozent})
            End If
            Dim rate As New DataRateEventArgs With {.ByteCount = p.TransferredBytes, .BytesPerSec = CLng(p.TransferSpeed)}
            If hoch Then RaiseEvent OnUploadRate(Me, rate) Else RaiseEvent OnDownloadRate(Me, rate)
            ' OnAbortCheck is raised only from FluentFTP's per-block progress callback, so no
            ' check happens while no data arrives. Chilkat instead raises it every HeartbeatMs for
            ' as long as the operation runs.
            If HeartbeatMs > 0 AndAlso (Now - m_LetzterHeartbeat).TotalMilliseconds >= HeartbeatMs Then
                m_LetzterHeartbeat = Now
                Dim pruefung As New AbortCheckEventArgs
                RaiseEvent OnAbortCheck(Me, pruefung)
                If pruefung.Abort Then
                    m_Abgebrochen = True
                    Throw New OperationCanceledException("Abbruch durch die Anwendung.")
                End If
            End If
        End Sub

        ' Führt eine FluentFTP-Aktion aus; False und LastErrorText (mit inneren Fehlern) bei Ausnahme.
        Private Function Ausfuehren(aktion As Action, Optional ordnerGeaendert As Boolean = True) As Boolean
            _LastErrorText = ""
            Try
                If m_Client Is Nothing Then Throw New InvalidOperationException("Keine Verbindung zum FTP-Server.")
                aktion()
                Return True
            Catch ex As Exception
                Dim e As Exception = ex
                Do While e IsNot Nothing
                    _LastErrorText &= e.Message & vbCrLf
                    e = e.InnerException
                Loop
                Return False
            Finally
                If ordnerGeaendert Then m_Liste = Nothing
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If m_Client IsNot Nothing Then m_Client.Dispose()
            m_Client = Nothing
        End Sub
    End Class

End Namespace
