' Collects machine information from Environment, My.Computer.Info and WMI queries on
' Win32_Processor, Win32_LogicalDisk and Win32_DiskDrive, and formats it as German text.
' SysInfo_in_Protokoll is the entry point: it writes one Protokoll entry per fact and calls
' GETOSVersion32or64bit, GetHDDSize, GetHDDFreeSpace and GetHDDModel along the way. The other
' GetHDD functions build similar one-line strings for a single drive letter. Nearly every query
' swallows its exceptions and yields an empty or shortened string, so callers must tolerate ""
' results. GETOSVersion32or64bit builds its result in Meldung, which is not declared in this
' module and is overwritten on each call.
Option Strict Off
Option Explicit On
Imports System.Management


Module mdlSystemInfo


    ''' <summary>
    ''' Returns the bytes available to the current user on the drive named by LW, which DriveInfo
    ''' accepts as "C", "C:" or "C:\". An invalid name throws ArgumentException, and nothing here
    ''' catches it.
    ''' </summary>
    Function FreeDiskSpace(ByVal LW As String) As ULong

        Dim drive As New IO.DriveInfo(LW)

        Return CType((drive.AvailableFreeSpace), ULong)

    End Function

    Function GetProgrammversion(Optional ByVal MitUhrzeit As Boolean = False) As String

        If MitUhrzeit Then
            GetProgrammversion = String.Format("V: {0}", My.Application.Info.Version.ToString) & " - " & Format(FileDateTime(Application.ExecutablePath), "dd.MM.yyyy - HH:mm:ss")
        Else
            GetProgrammversion = String.Format("V: {0}", My.Application.Info.Version.ToString) & " - " & Format(FileDateTime(Application.ExecutablePath), "dd.MM.yyyy")
        End If
    End Function

    ''' <summary>
    ''' Every entry up to memory usage sits in its own Try, so one failing query only drops its own
    ''' line. The disk lines at the end are not wrapped, but their helpers catch internally. Only
    ''' drive C is reported.
    ''' </summary>
    Sub SysInfo_in_Protokoll()

        Dim QueryObj As ManagementObject
        Dim strinfo As String = ""
        Dim str_HDDGröße As String = ""
        Dim str_HDDFreierSpeicherplatz As String = ""

        Dim queryCollection As ManagementObjectCollection

        Try
            Protokoll.WriteEntry("SysInfo: Betriebssystem: " & Environment.OSVersion.VersionString & " - " & My.Computer.Info.OSFullName, 999)
        Catch ex As Exception

        End Try

        Try
            Protokoll.WriteEntry("SysInfo: Plattform: " & GETOSVersion32or64bit(), 999)
        Catch ex As Exception

        End Try


        Try
            Protokoll.WriteEntry("SysInfo: Rechnername: " & Environment.MachineName, 999)
        Catch ex As Exception

        End Try

        Try
            Protokoll.WriteEntry("SysInfo: Anzahl Core: " & Environment.ProcessorCount, 999)
        Catch ex As Exception

        End Try


        ' -----------------------------------------
        ' CPU
        ' -----------------------------------------
        Try
            Dim searcher As New ManagementObjectSearcher("Select * from  Win32_Processor")
            queryCollection = searcher.Get()
            ' One entry is written per processor object, so a two-socket machine gives two CPU
            ' lines. CurrentClockSpeed is in MHz.
            For Each QueryObj In queryCollection
                Dim CPU As String = String.Format("{0} - {1}", QueryObj("Name"), QueryObj("CurrentClockSpeed"))

                ' Replacestr is passed a double and a single space to compact the spacing in the
                ' CPU text.
                Protokoll.WriteEntry("SysInfo: CPU: " & mdlAllgemein.Replacestr(CPU, "  ", " "), 999)

            Next

        Catch ex As Exception

        End Try

        ' -----------------------------------------
        ' Zeit seit dem letzten Bootvorgang
        ' -----------------------------------------
        Try

            ' TickCount counts milliseconds since system start and / yields a Double, so 90500 ms
            ' reaches SekundenInZeit as 90.5 seconds.
            Protokoll.WriteEntry("SysInfo: Zeit seit letztem Rechnerstart: " & SekundenInZeit(Environment.TickCount / 1000), 999)

        Catch ex As Exception

        End Try

        ' -----------------------------------------
        ' Arbeitsspeicher gesamt
        ' -----------------------------------------
        Try
            Protokoll.WriteEntry("SysInfo: Arbeitsspeicher gesamt: " & CStr(BytesToMegabytes(My.Computer.Info.TotalPhysicalMemory)) & " MB", 999)
        Catch ex As Exception

        End Try
        ' -----------------------------------------
        ' Arbeitsspeicher verfügbar
        ' -----------------------------------------
        Try
            Protokoll.WriteEntry("SysInfo: Arbeitsspeicher verfügbar: " & CStr(BytesToMegabytes(My.Computer.Info.AvailablePhysicalMemory)) & " MB", 999)
        Catch ex As Exception

        End Try

        ' -----------------------------------------
        ' Arbeitsspeicher in Benutzung
        ' -----------------------------------------
        Try
            ' Both properties are ULong and their difference is stored as a Double. For example,
            ' 16 GiB total minus 6 GiB available leaves 10737418240 bytes.
            Dim Speicher As Double = My.Computer.Info.TotalPhysicalMemory - My.Computer.Info.AvailablePhysicalMemory
            Protokoll.WriteEntry("SysInfo: Arbeitsspeicher in Benutzung: " & BytesToMegabytes(Speicher) & " MB", 999)
        Catch ex As Exception

        End Try
        ' -----------------------------------------
        ' HDD Größe
        ' -----------------------------------------
        str_HDDGröße = GetHDDSize("C")
        ' -----------------------------------------
        ' HDD Freier Speicherplatz
        ' -----------------------------------------
        str_HDDFreierSpeicherplatz = GetHDDFreeSpace("C")

        ' Joins the two strings with "/", e.g. "HDD (C:\) Größe: 238GB/HDD (C:\) freier Platz:
        ' 120GB". If either lookup failed, its half is empty, and the entry can be just "/".
        Protokoll.WriteEntry(str_HDDGröße + "/" + str_HDDFreierSpeicherplatz, 999)

        ' -----------------------------------------
        ' Bezeichnung der Platte
        ' -----------------------------------------


        strinfo = GetHDDModel("C")
        ' GetHDDModel returns "" when the query fails or finds no disks, and then no entry is
        ' written.
        If strinfo <> "" Then
            Protokoll.WriteEntry(strinfo, 999)
        End If

    End Sub

    ''' <summary>
    ''' Win32_Processor.AddressWidth gives the word size of the running operating system, so a
    ''' 64-bit Windows yields "64 Bit Betriebssystem". The namespace is the local machine's
    ''' root\cimv2.
    ''' </summary>
    Function GETOSVersion32or64bit() As String

        Try

            ' Hole Informationen über das Betriebssystem
            Dim Scope As New ManagementScope("\\" & Environment.MachineName & "\root\cimv2")
            Dim selectQuery As New SelectQuery("SELECT * FROM Win32_Processor")
            Dim searcher As New ManagementObjectSearcher(Scope, selectQuery)
            Dim service As ManagementObject
            Dim propData As PropertyData

            ' Reset first because each processor object appends its own text with no separator.
            Meldung = ""

            For Each service In searcher.Get()

                For Each propData In service.Properties
                    Try
                        ' Zeige Informationen
                        If propData.Name.Contains("AddressWidth") Then
                            Meldung += CStr(propData.Value) & " Bit Betriebssystem"
                            ' Exit For leaves only the property loop, so the next processor object
                            ' is still examined.
                            Exit For
                        End If
                    Catch ex As Exception

                    End Try
                Next

            Next

        Catch ex As Exception

            ' Any failure in the scope or query replaces everything gathered so far with the error
            ' text, so the caller still receives a string.
            Meldung = "Ein Fehler ist aufgetreten: " & ex.Message

        End Try

        If Microsoft.VisualBasic.Right(Meldung, 2) = vbCrLf Then
            Meldung = Microsoft.VisualBasic.Left(Meldung, Len(Meldung) - 2)
        End If

        GETOSVersion32or64bit = Meldung
    End Function

    ''' <summary>
    ''' Returns "" if the lookup or any single property read fails, because the whole concatenation
    ''' is evaluated before it is assigned.
    ''' </summary>
    Function GetHDDSerialNo(Optional ByVal LWBuchstabe As String = "C") As String
        ' Hinweis: Windows wertet die Seriennummer/en aus und bastelt hieraus eine neue zusätzliche!
        GetHDDSerialNo = ""

        Try

            ' VB treats a Nothing string as equal to "", so the first test already covers Nothing.
            ' Either case falls back to drive C.
            If LWBuchstabe = "" OrElse LWBuchstabe Is Nothing Then LWBuchstabe = "C"

            ' The object path takes the form Win32_LogicalDisk.DeviceID="C:", so the letter must
            ' be passed without a colon or backslash.
            Dim HDD As New ManagementObject( _
               "Win32_LogicalDisk.DeviceID=""" & LWBuchstabe & ":""")

            ' Get loads the instance and throws for a letter with no such disk, which lands in the
            ' empty Catch.
            HDD.Get()

            GetHDDSerialNo = "HDD (" & LWBuchstabe & ":\) SerNr: " & HDD("VolumeSerialNumber").ToString() & _
                            " Hersteller: " & HDD("Manufacturer").ToString() & _
                            " Name: " & HDD("Name").ToString() & " SystemName: " & HDD("SystemName").ToString()
        Catch Ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Lists the Model of every physical disk that Win32_DiskDrive reports, one "HDD Modell: ..."
    ''' line per disk, joined by CrLf.
    ''' </summary>
    Function GetHDDModel(Optional ByVal LWBuchstabe As String = "C") As String

        Dim strErg As String = ""

        Dim searcher As New ManagementObjectSearcher( _
        "SELECT * FROM Win32_DiskDrive")

        Try

            ' If reading one disk throws, the lines gathered before it are kept and the remaining
            ' disks are skipped.
            For Each queryObj As ManagementObject In searcher.Get()

                strErg += "HDD Modell: " + queryObj("Model").ToString() + vbCrLf

            Next

        Catch err As Exception

        End Try

        ' Drops only the final CrLf, e.g. "HDD Modell: A\r\nHDD Modell: B\r\n" becomes "HDD
        ' Modell: A\r\nHDD Modell: B".
        If strErg.EndsWith(vbCrLf) = True Then strErg = Left(strErg, strErg.Length - vbCrLf.Length)

        Return strErg

    End Function

    ''' <summary>
    ''' Unlike the other drive helpers, HDD.Get() is outside any Try, so an unknown letter raises to
    ''' the caller. After that, each property is read in its own Try, so a failed Manufacturer
    ''' leaves a string that starts with " Name: ...".
    ''' </summary>
    Function GetHDDManufacturer(Optional ByVal LWBuchstabe As String = "C") As String
        Dim strinfo As String = ""

        If LWBuchstabe = "" OrElse LWBuchstabe Is Nothing Then LWBuchstabe = "C"

        Dim HDD As New ManagementObject( _
           "Win32_LogicalDisk.DeviceID=""" & LWBuchstabe & ":""")

        HDD.Get()

        Try
            strinfo = "HDD (" & LWBuchstabe & ":\) Hersteller: " & HDD("Manufacturer").ToString()
        Catch ex As Exception

        End Try

        Try
            strinfo = strinfo + " Name: " & HDD("Name").ToString()
        Catch ex As Exception

        End Try

        Try
            strinfo = strinfo + " SystemName: " & HDD("SystemName").ToString()
        Catch ex As Exception

        End Try

        Return strinfo

    End Function

    ''' <summary>
    ''' Returns "HDD (X:\) Größe: &lt;n&gt;GB" for the given letter, or "" on any failure.
    ''' </summary>
    Function GetHDDSize(Optional ByVal LWBuchstabe As String = "C") As String
        Dim HDDGröße As Double
        Dim strinfo As String = ""
        Try
            If LWBuchstabe = "" OrElse LWBuchstabe Is Nothing Then LWBuchstabe = "C"

            Dim HDD As New ManagementObject( _
               "Win32_LogicalDisk.DeviceID=""" & LWBuchstabe & ":""")
            HDD.Get()
            ' Size is in bytes, and three divisions by 1024 give GiB. Math.Round rounds ties to
            ' even, e.g. 256060514304 bytes → 238.47 → 238, and 2.5 → 2.
            HDDGröße = Math.Round(CDbl(HDD("Size")) / 1024 / 1024 / 1024) 'GB

            strinfo = "HDD (" & LWBuchstabe & ":\) Größe: " & HDDGröße.ToString & "GB"

        Catch ex As Exception

        End Try

        Return strinfo

    End Function

    ''' <summary>
    ''' Uses the same lookup and GiB rounding as GetHDDSize, but reads FreeSpace.
    ''' </summary>
    Function GetHDDFreeSpace(Optional ByVal LWBuchstabe As String = "C") As String
        Dim HDDGröße As Double
        Dim strinfo As String = ""

        Try

            If LWBuchstabe = "" OrElse LWBuchstabe Is Nothing Then LWBuchstabe = "C"

            Dim HDD As New ManagementObject( _
               "Win32_LogicalDisk.DeviceID=""" & LWBuchstabe & ":""")
            HDD.Get()
            ' If FreeSpace is null, CDbl(Nothing) gives 0 and the text reads "0GB" instead of
            ' failing.
            HDDGröße = Math.Round(CDbl(HDD("FreeSpace")) / 1024 / 1024 / 1024) 'GB

            strinfo = "HDD (" & LWBuchstabe & ":\) freier Platz: " & HDDGröße.ToString & "GB"
        Catch ex As Exception

        End Try

        Return strinfo

    End Function

    ''' <summary>
    ''' Returns the Description property of the logical disk with its letter prefix, or "" when the
    ''' lookup or the read fails.
    ''' </summary>
    Function GetHDDDescription(Optional ByVal LWBuchstabe As String = "C") As String

        GetHDDDescription = ""

        Try
            If LWBuchstabe = "" OrElse LWBuchstabe Is Nothing Then LWBuchstabe = "C"

            Dim HDD As New ManagementObject( _
               "Win32_LogicalDisk.DeviceID=""" & LWBuchstabe & ":""")

            HDD.Get()

            GetHDDDescription = "HDD (" & LWBuchstabe & ":\) Beschreibung: " & HDD("Description").ToString()

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Works like GetHDDDescription but reads Caption, under the same "Beschreibung" label, so the
    ''' two outputs are labelled alike.
    ''' </summary>
    Function GetHDDCaption(Optional ByVal LWBuchstabe As String = "C") As String

        GetHDDCaption = ""

        Try
            If LWBuchstabe = "" OrElse LWBuchstabe Is Nothing Then LWBuchstabe = "C"

            Dim HDD As New ManagementObject( _
               "Win32_LogicalDisk.DeviceID=""" & LWBuchstabe & ":""")

            HDD.Get()

            GetHDDCaption = "HDD (" & LWBuchstabe & ":\) Beschreibung: " & HDD("Caption").ToString()
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Maps Win32_LogicalDisk DriveType codes 1 to 6 to text. Code 0 (unknown) and any other value
    ''' fall through to "unbekannt".
    ''' </summary>
    Function GetHDDDriveType(Optional ByVal LWBuchstabe As String = "C") As String

        Dim strinfo As String = ""
        Try

            If LWBuchstabe = "" OrElse LWBuchstabe Is Nothing Then LWBuchstabe = "C"

            Dim HDD As New ManagementObject( _
               "Win32_LogicalDisk.DeviceID=""" & LWBuchstabe & ":""")

            HDD.Get()

            ' The prefix is set before DriveType is read. If that property is null, ToString
            ' throws and the bare "HDD (C:\) Typ: " is returned, while a failed lookup returns "".
            strinfo = "HDD (" & LWBuchstabe & ":\) Typ: "

            Select Case HDD("DriveType").ToString()
                Case "1"
                    strinfo += "no root directory"
                Case "2"
                    ' Hinweis (2014-06-16)
                    ' Kein Removable Drive erkennen (DVD, CD-R, USB ...)
                    strinfo += "Removable Disk"
                Case "3"
                    strinfo += "lokale Festplatte"
                Case "4"
                    strinfo += "Netzlaufwerk"
                Case "5"
                    strinfo += "CD-ROM"
                Case "6"
                    strinfo += "RAM Disk"
                Case Else
                    strinfo += "unbekannt"
            End Select

        Catch

        End Try

        Return strinfo

    End Function

End Module
