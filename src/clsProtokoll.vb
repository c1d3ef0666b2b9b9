Imports System.IO

''' <summary>
''' Das Programmprotokoll: eine Datei je Tag, CommonAppDataFolder\Protokoll\JJJJ-MM-TT.log, eine Zeile
''' je Eintrag: "TT.MM.JJJJ hh:mm:ss.fff [Stufe] Text". Einträge der Stufen 10 bis 998 werden nur
''' geschrieben, wenn Protokoll_Protokollierstufe mindestens so hoch ist; alle anderen (999, Fehler,
''' Gruppen) immer. Die BackgroundWorker schreiben aus ihren Threads, daher ist jeder Eintrag gesperrt.
''' </summary>
Public Class clsProtokoll

    Private ReadOnly Sperre As New Object
    Private Schreiber As StreamWriter
    Private Dateiname As String = ""

    Public ReadOnly Property Ordner As String
        Get
            Return CommonAppDataFolder & "\Protokoll"
        End Get
    End Property

    ''' <summary>
    ''' Die Protokolldatei des heutigen Tages.
    ''' </summary>
    Public ReadOnly Property Datei As String
        Get
            Return Ordner & "\" & Now.ToString("yyyy-MM-dd") & ".log"
        End Get
    End Property

    Public Sub WriteEntry(ByVal Text As String, ByVal Stufe As Integer)
        If Stufe >= 10 AndAlso Stufe < 999 AndAlso Protokoll_Protokollierstufe < Stufe Then Exit Sub
        Schreiben(Stufenname(Stufe), Text)
    End Sub

    ''' <summary>
    ''' Wie WriteEntry, mit dem Namen der aufrufenden Prozedur vor dem Text.
    ''' </summary>
    Public Sub WriteEntryProcedure(ByVal Text As String, Optional ByVal Stufe As Integer = 999)
        If Stufe >= 10 AndAlso Stufe < 999 AndAlso Protokoll_Protokollierstufe < Stufe Then Exit Sub
        Schreiben(Stufenname(Stufe), Aufrufer() & ": " & Text)
    End Sub

    Public Sub WriteErrorEntry(ByVal Text As String)
        Schreiben("FEHLER", Aufrufer() & ": " & Text)
    End Sub

    Public Sub Close()
        SyncLock Sperre
            If Not IsNothing(Schreiber) Then
                Try
                    Schreiber.Close()
                Catch ex As Exception
                End Try
                Schreiber = Nothing
            End If
        End SyncLock
    End Sub

    Private Function Stufenname(ByVal Stufe As Integer) As String
        Select Case Stufe
            Case LogLevel.Error
                Return "FEHLER"
            Case ProtokollGruppe.Vorgang
                Return "Vorgang"
            Case Else
                Return Stufe.ToString
        End Select
    End Function

    Private Function Aufrufer() As String
        Dim m As Reflection.MethodBase = New StackFrame(2, False).GetMethod
        If IsNothing(m) Then Return ""
        Return If(IsNothing(m.DeclaringType), "", m.DeclaringType.Name & ".") & m.Name
    End Function

    ''' <summary>
    ''' Ein Fehler beim Schreiben darf das Programm nicht aufhalten: der Eintrag geht dann verloren.
    ''' </summary>
    Private Sub Schreiben(ByVal Stufe As String, ByVal Text As String)
        Dim Zeile As String = Now.ToString("dd.MM.yyyy HH:mm:ss.fff") & " [" & Stufe & "] " & Text
        SyncLock Sperre
            Try
                Dim Heute As String = Datei
                If IsNothing(Schreiber) OrElse Heute <> Dateiname Then
                    Close()
                    Directory.CreateDirectory(Ordner)
                    Schreiber = New StreamWriter(New FileStream(Heute, FileMode.Append, FileAccess.Write, FileShare.ReadWrite), System.Text.Encoding.UTF8)
                    Schreiber.NewLine = vbCrLf
                    Schreiber.AutoFlush = True
                    Dateiname = Heute
                End If
                Schreiber.WriteLine(Zeile)
            Catch ex As Exception
                Schreiber = Nothing
            End Try
        End SyncLock
    End Sub

End Class
