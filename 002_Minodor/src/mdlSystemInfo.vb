Option Strict On
Option Explicit On

Imports System.IO
Imports System.Management
Imports VB = Microsoft.VisualBasic

Module mdlSystemInfo

    Public Function FreeDiskSpace(ByVal LW As String) As ULong
        Dim drive As New DriveInfo(LW)
        Return CULng(drive.AvailableFreeSpace)
    End Function

    ''' <summary>
    ''' The version comes from the assembly info and the date from the last-write time of the
    ''' running executable, so the text changes whenever that file is rebuilt or replaced. With
    ''' MitUhrzeit the time is appended as HH:mm:ss after a second " - ".
    ''' </summary>
    Public Function GetProgrammversion(Optional ByVal MitUhrzeit As Boolean = False) As String
        If MitUhrzeit = True Then
            Return $"V: {My.Application.Info.Version.ToString}" & " - " & Format(FileDateTime(Application.ExecutablePath), "dd.MM.yyyy - HH:mm:ss")
        Else
            Return $"V: {My.Application.Info.Version.ToString}" & " - " & Format(FileDateTime(Application.ExecutablePath), "dd.MM.yyyy")
        End If
    End Function


    ''' <summary>
    ''' Writes a fixed sequence of SysInfo lines to Protokoll, all as Only_Log entries. Each item
    ''' has its own Try with an empty Catch, so a failing query drops just that line and the rest
    ''' still run. When Protokoll is Nothing the queries still execute but nothing is written. The
    ''' disk lines at the end sit outside any Try; the GetHDD functions used there return an empty
    ''' string instead of throwing.
    ''' </summary>
    Public Sub SysInfo_in_Protokoll()


        Dim Ergebnis As String = ""
        Dim HDDSize As String = ""
        Dim HDFreesize As String = ""

        Try
            If Not IsNothing(Protokoll) Then _
                Protokoll.WriteEntry("SysInfo: Betriebssystem: " & Environment.OSVersion.VersionString & " - " & My.Computer.Info.OSFullName, Logdatei.Error_Typen.Only_Log)

            ' This only runs when mdlAllgemein.IsIde is True, so installed copies never show this
            ' box. It fires when the OS version string contains "6200".
            If mdlAllgemein.IsIde = True Then
                If Environment.OSVersion.VersionString.Contains("6200") = True Then
                    MessageBox.Show("STOP - Die richtige Version des Betriebssystems kann nicht ausgelesen werden. Schau im Modul mdlSystemInfo ganz oben - da steht was zu tun ist.")
                End If
            End If
        Catch ex As Exception

        End Try

        Try
            If Not IsNothing(Protokoll) Then _
                Protokoll.WriteEntry("SysInfo: Betriebssystem-Sprache: " & Globalization.CultureInfo.InstalledUICulture.DisplayName, Logdatei.Error_Typen.Only_Log)
        Catch ex As Exception

        End Try

        Try
            If Not IsNothing(Protokoll) Then _
                Protokoll.WriteEntry("SysInfo: Kulturcode: " & Globalization.CultureInfo.InstalledUICulture.Name, Logdatei.Error_Typen.Only_Log)
        Catch ex As Exception

        End Try

        Try
            If Not IsNothing(Protokoll) Then _
                Protokoll.WriteEntry("SysInfo: Aktuelle UI-Sprache: " & System.Threading.Thread.CurrentThread.CurrentUICulture.DisplayName, Logdatei.Error_Typen.Only_Log)
        Catch ex As Exception

        End Try


        Try
            If Not IsNothing(Protokoll) Then _
                 Protokoll.WriteEntry("SysInfo: Plattform: " & GETOSVersion32or64bit(), Logdatei.Error_Typen.Only_Log)

        Catch ex As Exception

        End Try
        Try
            If Not IsNothing(Protokoll) Then _
            Protokoll.WriteEntry("SysInfo: Rechnername: " & Environment.MachineName, Logdatei.Error_Typen.Only_Log)
        Catch ex As Exception

        End Try
        Try
            If Not IsNothing(Protokoll) Then _
                Protokoll.WriteEntry("SysInfo: Anzahl Core: " & Environment.ProcessorCount, Logdatei.Error_Typen.Only_Log)

        Catch ex As Exception

        End Try
        Try

            ' Each Win32_Processor instance yields one "CPU:" line with its Name and
            ' CurrentClockSpeed joined by " - ". That text is passed through
            ' mdlAllgemein.Replacestr with a double and a single space before logging, so a
            ' machine reporting two processor objects logs two lines.
            Dim searcher As New ManagementObjectSearcher("Select * from  Win32_Processor")

            Dim collection As ManagementObjectCollection = searcher.Get

            Dim obj As ManagementObject

            For Each obj In collection
                Dim Ergebnisstring As String = String.Format("{0} - {1}",
                                                             obj("Name"), obj("CurrentClockSpeed"))
                If Not IsNothing(Protokoll) Then
                    Protokoll.WriteEntry("SysInfo: CPU: " & mdlAllgemein.Replacestr(Ergebnisstring, "  ", " "), Logdatei.Error_Typen.Only_Log)
                End If
            Next
        Catch e As Exception

        End Try

        Try
            ' TickCount counts milliseconds since system start. Dividing by 1000 gives a Double,
            ' and CLng rounds it to whole seconds with halves going to even: 90500 ms becomes 90.5
            ' and then 90, which SekundenInZeit then formats.
            If Not IsNothing(Protokoll) Then _
                Protokoll.WriteEntry("SysInfo: Zeit seit letztem Rechnerstart: " & SekundenInZeit(CLng(System.Environment.TickCount / 1000)), Logdatei.Error_Typen.Only_Log)
        Catch ex As Exception

        End Try
        Try
            If Not IsNothing(Protokoll) Then _
                Protokoll.WriteEntry("SysInfo: Arbeitsspeicher gesamt: " & BytesToMegabytes(My.Computer.Info.TotalPhysicalMemory) & " MB", Logdatei.Error_Typen.Only_Log)
        Catch ex As Exception

        End Try
        Try
            If Not IsNothing(Protokoll) Then _
                Protokoll.WriteEntry("SysInfo: Arbeitsspeicher verfügbar: " & BytesToMegabytes(My.Computer.Info.AvailablePhysicalMemory) & " MB", Logdatei.Error_Typen.Only_Log)
        Catch ex As Exception

        End Try
        Try
            ' Used memory is total minus available physical memory. Both are ULong, so the
            ' subtraction happens in ULong before the value is stored as Double: 17179869184 total
            ' minus 8589934592 available leaves 8589934592 bytes for BytesToMegabytes.
            Dim tmpdouble As Double = My.Computer.Info.TotalPhysicalMemory - My.Computer.Info.AvailablePhysicalMemory
            If Not IsNothing(Protokoll) Then _
                Protokoll.WriteEntry("SysInfo: Arbeitsspeicher in Benutzung: " & BytesToMegabytes(tmpdouble) & " MB", Logdatei.Error_Typen.Only_Log)
        Catch ex As Exception

        End Try
        ' Drive C is fixed here. Both results are logged as one line joined by "/", e.g. "HDD
        ' (C:\) Größe: 477GB/HDD (C:\) freier Platz: 120GB". If a query fails its part is empty,
        ' so the line can shrink to just "/".
        HDDSize = GetHDDSize("C")
        HDFreesize = GetHDDFreeSpace("C")

        If Not IsNothing(Protokoll) Then _
            Protokoll.WriteEntry(HDDSize & "/" & HDFreesize, Logdatei.Error_Typen.Only_Log)
        ' GetHDDModel lists every physical disk, one line each, so a machine with several disks
        ' logs a single entry with embedded line breaks. Nothing is written when no model was
        ' read.
        Ergebnis = GetHDDModel("C")

        If Ergebnis <> "" Then
            If Not IsNothing(Protokoll) Then _
                Protokoll.WriteEntry(Ergebnis, Logdatei.Error_Typen.Only_Log)
        End If


    End Sub


    ''' <summary>
    ''' Asks WMI for Win32_Processor on the local machine and reports each processor's AddressWidth
    ''' property as "&lt;n&gt; Bit Betriebssystem". Meldung is not a local: it is cleared here,
    ''' built up and returned, so after the call it holds the same text as the result.
    ''' </summary>
    Public Function GETOSVersion32or64bit() As String
        Try

            ' The scope names the local machine and the root\cimv2 namespace, which is where the
            ' Win32_Processor class is queried.
            Dim scope As New System.Management.ManagementScope("\\" & Environment.MachineName & "\root\cimv2")

            Dim query As New System.Management.SelectQuery("SELECT * FROM Win32_Processor")
            Dim search As New System.Management.ManagementObjectSearcher(scope, CType(query, System.Management.ObjectQuery))

            Meldung = ""
            ' Properties are scanned by name, and Exit For leaves only the inner loop. One text is
            ' therefore appended per processor object, with no separator between them.
            For Each queryObj As ManagementObject In search.Get
                For Each foundrecord As System.Management.PropertyData In queryObj.Properties
                    Try
                        If foundrecord.Name.Contains("AddressWidth") Then

                            Meldung = Meldung & CStr(foundrecord.Value) & " Bit Betriebssystem"
                            Exit For
                        End If
                    Catch ex As Exception

                    End Try

                Next
            Next

        Catch ex As Exception

            ' Any failure while connecting or querying replaces the collected text with this
            ' message, so the caller gets a string back instead of an exception.
            Meldung = "Ein Fehler ist aufgetreten: " & ex.Message
        End Try

        If Right(Meldung, 2) = vbCrLf Then Meldung = Left(Meldung, Len(Meldung) - 2)

        Return Meldung
    End Function

    ''' <summary>
    ''' Binds directly to the Win32_LogicalDisk instance whose DeviceID is the letter plus a colon,
    ''' e.g. "D" becomes DeviceID="D:". VB compares Nothing as equal to "", so both the empty and
    ''' the Nothing case fall back to "C". If any of the four properties is Nothing, ToString throws
    ''' and the whole result stays empty rather than partial.
    ''' </summary>
    Public Function GetHDDSerialNo(Optional ByVal LWBuchstabe As String = "C") As String  ' Gib die Festplattennr zurück
        Dim Rückgabe As String = "" ' Ergebnis


        Try
            If LWBuchstabe = "" OrElse LWBuchstabe Is Nothing Then LWBuchstabe = "C"
            Dim disk As ManagementObject = New ManagementObject("Win32_LogicalDisk.DeviceID=""" + LWBuchstabe + ":""")

            ' Get loads the instance's properties. A letter with no matching drive makes it throw,
            ' and the Catch turns that into an empty result.
            disk.Get()
            Rückgabe = "HDD (" & LWBuchstabe & ":\) SerNr: " & disk("VolumeSerialNumber").ToString() & " Hersteller: " & disk("Manufacturer").ToString() & " Name: " & disk("Name").ToString() & " SystemName: " & disk("SystemName").ToString
        Catch ex As Exception
            ' do nothing
        End Try

        Return Rückgabe
    End Function

    ''' <summary>
    ''' Queries Win32_DiskDrive, which lists physical disks rather than drive letters, and appends
    ''' one "HDD Modell:" line per disk, each ending in CrLf. Creating the searcher runs no query;
    ''' only Get inside the Try does.
    ''' </summary>
    Public Function GetHDDModel(Optional ByVal LWBuchstabe As String = "C") As String


        Dim Rückgabe As String = ""


        Dim HDD As New ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive")
        Dim m As ManagementObject


        Try
            Dim queryCollection As ManagementObjectCollection = HDD.Get()

            For Each m In queryCollection
                Rückgabe = Rückgabe & "HDD Modell: " & m("Model").ToString & vbCrLf
            Next

        Catch ex As Exception

        End Try
        ' Drops the final CrLf, so two disks give "HDD Modell: A", CrLf, "HDD Modell: B". If a
        ' Model is Nothing partway through, the lines read so far are kept and trimmed the same
        ' way.
        If Rückgabe.EndsWith(vbCrLf) Then Rückgabe = VB.Left(Rückgabe, Rückgabe.Length - vbCrLf.Length)
        Return Rückgabe

    End Function

    ''' <summary>
    ''' The WMI binding and Get here sit outside any Try, so an unknown drive letter raises to the
    ''' caller. Each property is then appended in its own Try, so a missing one is simply left out.
    ''' When Manufacturer is missing, the result starts with " Name:" and lacks the "HDD (C:\)"
    ''' prefix.
    ''' </summary>
    Public Function GetHDDManufacturer(Optional ByVal LWBuchstabe As String = "C") As String
        Dim Rückgabe As String = ""


        If LWBuchstabe = "" OrElse LWBuchstabe Is Nothing Then LWBuchstabe = "C"
        Dim disk As ManagementObject
        disk = New ManagementObject("Win32_LogicalDisk.DeviceID=""" + LWBuchstabe + ":""")
        disk.Get()


        Try
            Rückgabe = "HDD (" & LWBuchstabe & ":\) Hersteller: " & disk("Manufacturer").ToString()
        Catch ex As Exception
            ' mach nichts
        End Try

        Try
            Rückgabe = Rückgabe & " Name: " & disk("Name").ToString()
        Catch ex As Exception
            ' mach nichts
        End Try

        Try
            Rückgabe = Rückgabe & " SystemName: " + disk("SystemName").ToString()
        Catch ex As Exception
            ' mach nichts
        End Try


        Return Rückgabe

    End Function

    Public Function GetHDDSize(Optional ByVal LWBuchstabe As String = "C") As String
        Dim Rückgabe As String = ""


        Try
            If LWBuchstabe = "" OrElse LWBuchstabe Is Nothing Then LWBuchstabe = "C"
            Dim disk As ManagementObject
            disk = New ManagementObject("Win32_LogicalDisk.DeviceID=""" + LWBuchstabe + ":""")

            disk.Get()

            ' Size is in bytes and is divided by 1024 three times, then Math.Round rounds to whole
            ' GB with halves going to even. For example, 512110190592 bytes gives about 476.94 and
            ' shows as "477GB".
            Dim i As Double = CDbl(disk("Size")) / 1024 / 1024 / 1024
            i = (Math.Round(i))
            Rückgabe = "HDD (" & LWBuchstabe & ":\) Größe: " & i.ToString() & "GB"

        Catch ex As Exception
            ' dann lassen wir das
        End Try


        Return Rückgabe

    End Function

    Public Function GetHDDFreeSpace(Optional ByVal LWBuchstabe As String = "C") As String
        Dim Rückgabe As String = ""


        Try
            If LWBuchstabe = "" OrElse LWBuchstabe Is Nothing Then LWBuchstabe = "C"
            Dim disk As ManagementObject
            disk = New ManagementObject("Win32_LogicalDisk.DeviceID=""" + LWBuchstabe + ":""")

            disk.Get()
            ' Same conversion as GetHDDSize, applied to FreeSpace: 128849018880 bytes is exactly
            ' 120 and shows as "120GB".
            Dim i As Double = CDbl(disk("FreeSpace")) / 1024 / 1024 / 1024
            i = (Math.Round(i))
            Rückgabe = "HDD (" & LWBuchstabe & ":\) freier Platz: " & i.ToString() & "GB"

        Catch ex As Exception
            ' dann lassen wir das
        End Try

        Return Rückgabe

    End Function

    ''' <summary>
    ''' Returns the Description property of the drive's Win32_LogicalDisk instance; a missing drive
    ''' or a Nothing property yields "".
    ''' </summary>
    Public Function GetHDDDescription(Optional ByVal LWBuchstabe As String = "C") As String
        Dim Rückgabe As String = ""


        Try
            If LWBuchstabe = "" OrElse LWBuchstabe Is Nothing Then LWBuchstabe = "C"
            Dim disk As ManagementObject
            disk = New ManagementObject("Win32_LogicalDisk.DeviceID=""" + LWBuchstabe + ":""")
            disk.Get()
            Rückgabe = "HDD (" & LWBuchstabe & ":\) Beschreibung: " & disk("Description").ToString()

        Catch ex As Exception
            ' dann lassen wir das
        End Try

        Return Rückgabe

    End Function
    Public Function GetHDDCaption(Optional ByVal LWBuchstabe As String = "C") As String
        Dim Rückgabe As String = ""

        Try
            If LWBuchstabe = "" OrElse LWBuchstabe Is Nothing Then LWBuchstabe = "C"
            Dim disk As ManagementObject
            disk = New ManagementObject("Win32_LogicalDisk.DeviceID=""" + LWBuchstabe + ":""")
            disk.Get()
            Rückgabe = "HDD (" & LWBuchstabe & ":\) Beschreibung: " & disk("Caption").ToString()

        Catch ex As Exception
            ' dann lassen wir das
        End Try

        Return Rückgabe

    End Function


    ''' <summary>
    ''' DriveType is read as a number and matched as text. Codes 1 to 6 get a label, and any other
    ''' value, including 0, gives "unbekannt". For example, a network drive Z reports 4 and returns
    ''' "HDD (Z:\) Typ: Netzlaufwerk".
    ''' </summary>
    Public Function GetHDDDriveType(Optional ByVal LWBuchstabe As String = "C") As String
        Dim Rückgabe As String = ""

        Try
            If LWBuchstabe = "" OrElse LWBuchstabe Is Nothing Then LWBuchstabe = "C"
            Dim disk As ManagementObject
            disk = New ManagementObject("Win32_LogicalDisk.DeviceID=""" + LWBuchstabe + ":""")

            disk.Get()
            ' The prefix is assigned before DriveType is read. If that property is Nothing,
            ' ToString throws and the function returns the bare prefix "HDD (C:\) Typ: " rather
            ' than an empty string.
            Rückgabe = "HDD (" & LWBuchstabe & ":\) Typ: "
            Select Case disk("DriveType").ToString
                Case "1" : Rückgabe = Rückgabe & "no root directory"
                Case "2" : Rückgabe = Rückgabe & "Removable Disk"
                Case "3" : Rückgabe = Rückgabe & "lokale Festplatte"
                Case "4" : Rückgabe = Rückgabe & "Netzlaufwerk"
                Case "5" : Rückgabe = Rückgabe & "CD-ROM"
                Case "6" : Rückgabe = Rückgabe & "RAM Disk"
                Case Else : Rückgabe = Rückgabe & "unbekannt"
            End Select

        Catch ex As Exception
            ' dann lassen wir das
        End Try

        Return Rückgabe

    End Function


End Module
