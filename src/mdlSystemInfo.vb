' Collects facts about the running machine, the program version and its drives, mostly through WMI
' queries on Win32_Processor, Win32_LogicalDisk and Win32_DiskDrive, and returns them as
' ready-made text. SysInfo_in_Protokoll ties these together: it writes one log line per fact
' through Protokoll and calls the drive helpers for drive C. Most helpers swallow their own
' exceptions and return an empty string, so callers check for emptiness instead of catching
' errors. Each drive lookup builds a fresh object for the path Win32_LogicalDisk.DeviceID="X:" and
' calls Get before reading any property.
Option Strict On
Imports System.Management
Module mdlSystemInfo

    ''' <summary>
    ''' gibt den freien Speicherplatz eines Laufwerks zurück
    ''' </summary>
    Public Function FreeDiskSpace(ByVal LW As String) As ULong

        ' DriveInfo accepts a bare letter such as "C" as well as "C:\". AvailableFreeSpace counts
        ' only the space the current user may use, so it can be smaller than the drive's total
        ' free space.
        Dim objDI As New System.IO.DriveInfo(LW)

        Return CULng(objDI.AvailableFreeSpace)

    End Function


    ''' <summary>
    ''' gibt die Programmversion aus der Assembly und das Änderungsdatum der Executable zurück
    ''' </summary>
    ''' <returns>String</returns>
    Public Function GetProgrammversion(Optional ByVal MitUhrzeit As Boolean = False) As String
        ' Both branches start with "V:", the assembly version and the last write time of the
        ' executable. The HH:mm:ss time part is added only when MitUhrzeit is True.
        If MitUhrzeit = True Then
            GetProgrammversion = String.Format("V:{0}", My.Application.Info.Version.ToString) & " - " & Format(FileSystem.FileDateTime(System.Windows.Forms.Application.ExecutablePath), "dd.MM.yyyy - HH:mm:ss")
        Else
            GetProgrammversion = String.Format("V:{0}", My.Application.Info.Version.ToString) & " - " & Format(FileSystem.FileDateTime(System.Windows.Forms.Application.ExecutablePath), "dd.MM.yyyy")
        End If
    End Function


    ''' <summary>
    ''' Gibt die wichtigsten Systeminforamtionen in die Protokolldatei aus
    ''' </summary>
    Sub SysInfo_in_Protokoll()
        Dim HDD_Model As String = ""
        Dim HDD_Groesse As String = ""
        Dim HDD_FreierPlatz As String = ""

        ' Each fact sits in its own Try with an empty Catch, so a failing query drops only that
        ' one line and the remaining lines are still written.
        Try
            Protokoll.WriteEntry("SysInfo: Betriebssystem: " & Environment.OSVersion.VersionString &
                                " - " & My.Computer.Info.OSFullName, 999)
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

        Try
            Dim searcher As New ManagementObjectSearcher(
                "Select * from  Win32_Processor")
            Dim objCollection As ManagementObjectCollection
            Dim obj As ManagementObject
            objCollection = searcher.Get()
            ' One line is written per processor object, so a machine with two sockets logs two CPU
            ' lines.
            For Each obj In objCollection
                Dim Prozessor As String = String.Format("{0} - {1}", obj("Name"), obj("CurrentClockSpeed"))
                Protokoll.WriteEntry("SysInfo: CPU: " & Replacestr(Prozessor, "  ", " "), 999)
            Next
            objCollection.Dispose()
            searcher.Dispose()
        Catch ex As Exception
        End Try

        Try
            ' TickCount counts milliseconds since start. Dividing by 1000 gives a Double, and CLng
            ' rounds halves to even, so 90500 ms becomes 90 seconds. TickCount is a 32-bit value
            ' and wraps to negative after about 24.9 days of uptime.
            Protokoll.WriteEntry("SysInfo: Zeit seit letztem Rechnerstart: " &
                                 SekundenInZeit(CLng(Environment.TickCount / 1000)), 999)
        Catch ex As Exception
        End Try
        Try
            Protokoll.WriteEntry("SysInfo: Arbeitsspeicher gesamt: " & BytesToMegabytes(My.Computer.Info.TotalPhysicalMemory) & " MB", 999)
        Catch ex As Exception
        End Try
        Try
            Protokoll.WriteEntry("SysInfo: Arbeitsspeicher verfügbar: " & BytesToMegabytes(My.Computer.Info.AvailablePhysicalMemory) & " MB", 999)
        Catch ex As Exception
        End Try
        Try
            ' Both counters are ULong, so the difference is taken in bytes before it is passed on
            ' for conversion to megabytes.
            Dim verwendeterSpeicher As Double = My.Computer.Info.TotalPhysicalMemory - My.Computer.Info.AvailablePhysicalMemory
            Protokoll.WriteEntry("SysInfo: Arbeitsspeicher in Benutzung: " & BytesToMegabytes(verwendeterSpeicher) & " MB", 999)
        Catch ex As Exception
        End Try

        '***** HDD Infos
        HDD_Groesse = GetHDDSize("C")
        ' These lines need no Try because both helpers return an empty string on failure. Size and
        ' free space share one log line, such as "HDD (C:\) Größe: 466GB/HDD (C:\) freier Platz:
        ' 120GB", or just "/" if both fail.
        HDD_FreierPlatz = GetHDDFreeSpace("C")
        Protokoll.WriteEntry(HDD_Groesse & "/" & HDD_FreierPlatz, 999)

        HDD_Model = GetHDDModel("C")
        ' GetHDDModel lists every physical disk, whatever letter is passed, one disk per line. It
        ' returns an empty string when none could be read, and then nothing is logged.
        If HDD_Model <> "" Then Protokoll.WriteEntry(HDD_Model, 999)


    End Sub
    ''' <summary>
    ''' gibt zurück, ob es sich um ein 32bit oder 64bit Betriebssystem handelt
    ''' </summary>
    Function GETOSVersion32or64bit() As String


        Dim objItem As ManagementObject
        Dim objCol As ManagementObjectCollection
        Dim objVar As PropertyData

        Dim objwmiService As ManagementScope
        Dim objquery As SelectQuery
        Dim objsearcher As ManagementObjectSearcher

        Try
            ' The scope names the local machine explicitly, so the query runs against this
            ' computer's root\cimv2 namespace.
            objwmiService = New ManagementScope("\\" & Environment.MachineName & "\root\cimv2")
            objquery = New SelectQuery("SELECT * FROM Win32_Processor")
            objsearcher = New ManagementObjectSearcher(objwmiService, objquery)

            ' Meldung is not a local variable. It is cleared here so text from an earlier call is
            ' not carried into this result.
            Meldung = ""
            ' Collection der Objekte
            objCol = objsearcher.Get
            ' Objekte der Sammlung abarbeiten
            For Each objItem In objCol
                ' Daten aller Eigenschaften abarbeiten
                For Each objVar In objItem.Properties
                    Try
                        ' Exit For leaves only the property loop. Each processor object adds its
                        ' AddressWidth once, as a line of its own.
                        If objVar.Name.Contains("AddressWidth") Then Meldung &= CStr(objVar.Value) & " Bit Betriebssystem" & vbNewLine : Exit For
                    Catch ex As Exception
                    End Try
                Next
            Next
            objCol.Dispose()
            objsearcher.Dispose()

        Catch ex As Exception
            ' On any failure the partly built text is replaced by the error message, which is then
            ' returned like a normal result.
            Meldung = "Ein Fehler ist aufgetreten: " & ex.Message
        End Try
        ' Removes the line break after the last processor's entry, so one processor yields just
        ' "64 Bit Betriebssystem" and two yield two lines with no trailing break.
        If Right$(Meldung, 2) = vbNewLine Then Meldung = Left$(Meldung, Len(Meldung) - 2)
        GETOSVersion32or64bit = Meldung

    End Function


    ''' <summary>
    ''' gibt die Serien-Nr der Festplatter eines Laufwerks zurück
    ''' </summary>
    ''' <returns>String</returns>
    Public Function GetHDDSerialNo(Optional ByVal LWBuchstabe As String = "C") As String
        Dim Resultat As String = ""
        Dim oDisk As ManagementObject
        Try
            ' An empty or missing letter falls back to drive C, as in the other drive lookups.
            If LWBuchstabe = "" OrElse LWBuchstabe Is Nothing Then LWBuchstabe = "C"
            ' The path appends a colon to the letter, so "D" becomes DeviceID="D:". A letter that
            ' already ends in a colon gives "D::", Get then fails, and the result stays empty.
            oDisk = New ManagementObject("Win32_LogicalDisk.DeviceID=""" & LWBuchstabe &
                                         ":""")
            oDisk.Get()
            ' If any of the three properties is null, ToString throws and the whole result stays
            ' empty. A logical disk has no manufacturer.
            Resultat = "HDD (" & LWBuchstabe & ":\) SerNr: " & oDisk("VolumeSerialNumber").ToString &
                        " Name: " & oDisk("Name").ToString &
                        " SystemName: " & oDisk("SystemName").ToString
        Catch ex As Exception
        End Try
        GetHDDSerialNo = Resultat
    End Function

    ''' <summary>
    ''' gibt die Modell der Festplatte zurück
    ''' </summary>
    Public Function GetHDDModel(Optional ByVal LWBuchstabe As String = "C") As String


        Dim moreHD As ManagementObject
        Dim Resultat As String = ""
        Dim searcher = New ManagementObjectSearcher(
        "SELECT * FROM Win32_DiskDrive")

        Try
            For Each moreHD In searcher.Get()
                ' A disk whose Model cannot be read throws inside the loop and ends the listing
                ' early, keeping the lines already collected.
                Resultat &= "HDD Modell: " & moreHD("Model").ToString & vbNewLine
            Next
        Catch ex As Exception
        End Try
        searcher.Dispose()
        ' Only the final line break is stripped, so entries for several disks stay separated by
        ' newlines.
        If Resultat.EndsWith(vbNewLine) Then Resultat = Left$(Resultat, Resultat.Length - vbNewLine.Length)

        GetHDDModel = Resultat
    End Function

    ''' <summary>
    ''' gibt den Hersteller der Festplatte zurück
    ''' </summary>
    Public Function GetHDDManufacturer(Optional ByVal LWBuchstabe As String = "C") As String
        Dim Resultat As String = ""
        If LWBuchstabe = "" OrElse LWBuchstabe Is Nothing Then LWBuchstabe = "C"
        Dim oDisk As New ManagementObject(
        "Win32_LogicalDisk.DeviceID=""" & LWBuchstabe & ":""")
        ' Get runs outside the Try blocks, so an unknown letter raises an exception to the caller
        ' instead of producing an empty string.
        oDisk.Get()
        Try
            ' Each property is read in its own Try. If Manufacturer fails, Resultat stays empty,
            ' and the returned text then starts with " Name:" without the drive prefix.
            Resultat = "HDD (" & LWBuchstabe & ":\) Hersteller: " & oDisk("Manufacturer").
          ToString
        Catch ex As Exception
        End Try
        Try
            Resultat &= " Name: " & oDisk("Name").ToString
        Catch ex As Exception
        End Try
        Try
            Resultat &= " SystemName: " & oDisk("SystemName").ToString
        Catch ex As Exception
        End Try

        GetHDDManufacturer = Resultat
    End Function


    ''' <summary>
    ''' gibt die Grösse eines Laufwerks als String zurück
    ''' </summary>
    Public Function GetHDDSize(Optional ByVal LWBuchstabe As String = "C") As String
        Dim Resultat As String = ""
        Dim SizeGB As Double = 0
        Dim oDisk As ManagementObject
        Try
            If LWBuchstabe = "" OrElse LWBuchstabe Is Nothing Then LWBuchstabe = "C"
            oDisk = New ManagementObject("Win32_LogicalDisk.DeviceID=""" & LWBuchstabe &
                                         ":""")
            oDisk.Get()
            ' Size is in bytes and is divided by 1024 three times before rounding. For example,
            ' 500,107,862,016 bytes gives 465.76, shown as 466GB. Math.Round rounds exact halves
            ' to even.
            SizeGB = Math.Round(CDbl(oDisk("Size")) / 1024 / 1024 / 1024)
            Resultat = "HDD (" & LWBuchstabe & ":\) Größe: " & SizeGB.ToString & "GB"
        Catch ex As Exception
        End Try

        GetHDDSize = Resultat
    End Function

    ''' <summary>
    ''' gibt den freien Platz auf einer Festplatte als String zurück
    ''' </summary>
    Public Function GetHDDFreeSpace(Optional ByVal LWBuchstabe As String = "C") As String
        Dim Resultat As String = ""
        Dim FreeGB As Double = 0
        Dim oDisk As ManagementObject
        Try
            If LWBuchstabe = "" OrElse LWBuchstabe Is Nothing Then LWBuchstabe = "C"
            oDisk = New ManagementObject("Win32_LogicalDisk.DeviceID=""" & LWBuchstabe &
                                         ":""")
            oDisk.Get()
            ' Uses the same conversion as GetHDDSize: 128,849,018,880 free bytes divided by 1024
            ' cubed is exactly 120, shown as 120GB.
            FreeGB = Math.Round(CDbl(oDisk("FreeSpace")) / 1024 / 1024 / 1024)
            Resultat = "HDD (" & LWBuchstabe & ":\) freier Platz: " & FreeGB.ToString & "GB"
        Catch ex As Exception
        End Try

        GetHDDFreeSpace = Resultat
    End Function

    ''' <summary>
    ''' gibt die Beschreibung eines Festplattenlaufwerks zurück
    ''' </summary>
    Public Function GetHDDDescription(Optional ByVal LWBuchstabe As String = "C") As String
        Dim Resultat As String = ""
        Try
            If LWBuchstabe = "" OrElse LWBuchstabe Is Nothing Then LWBuchstabe = "C"
            Dim oDisk As New ManagementObject("Win32_LogicalDisk.DeviceID=""" & LWBuchstabe &
                                              ":""")
            oDisk.Get()
            ' If Description is null, ToString throws and the empty result is returned.
            Resultat = "HDD (" & LWBuchstabe & ":\) Beschreibung: " & oDisk("Description").ToString
        Catch ex As Exception
        End Try

        GetHDDDescription = Resultat
    End Function
    ''' <summary>
    ''' gibt die Bezeichnung eines Laufwerks zurück
    ''' </summary>
    Public Function GetHDDCaption(Optional ByVal LWBuchstabe As String = "C") As String
        Dim Resultat As String = ""
        Try
            If LWBuchstabe = "" OrElse LWBuchstabe Is Nothing Then LWBuchstabe = "C"
            Dim oDisk As New ManagementObject("Win32_LogicalDisk.DeviceID=""" & LWBuchstabe &
                                              ":""")
            oDisk.Get()
            Resultat = "HDD (" & LWBuchstabe & ":\) Beschreibung: " & oDisk("Caption").ToString
        Catch ex As Exception
        End Try
        GetHDDCaption = Resultat
    End Function

    ''' <summary>
    ''' gibt den Typ des Festplattenlaufwerks zurück
    ''' </summary>
    Public Function GetHDDDriveType(Optional ByVal LWBuchstabe As String = "C") As String
        Dim Resultat As String = ""
        Dim oDisk As ManagementObject
        Try
            If LWBuchstabe = "" OrElse LWBuchstabe Is Nothing Then LWBuchstabe = "C"
            oDisk = New ManagementObject("Win32_LogicalDisk.DeviceID=""" & LWBuchstabe &
                                              ":""")
            oDisk.Get()
            ' The prefix is assigned before DriveType is read, so an unreadable DriveType returns
            ' just "HDD (C:\) Typ: " with no type text.
            Resultat = "HDD (" & LWBuchstabe & ":\) Typ: "

            ' DriveType is the numeric Win32_LogicalDisk code, compared here as text. A mapped
            ' drive reporting 4 gives "HDD (Z:\) Typ: Netzlaufwerk", while 0 or any code above 6
            ' gives unbekannt.
            Select Case oDisk("DriveType").ToString
                Case "1"
                    Resultat &= "no root directory"
                Case "2"
                    Resultat &= "Removable Disk"
                Case "3"
                    Resultat &= "lokale Festplatte"
                Case "4"
                    Resultat &= "Netzlaufwerk"
                Case "5"
                    Resultat &= "CD-ROM"
                Case "6"
                    Resultat &= "RAM Disk"
                Case Else
                    Resultat &= "unbekannt"
            End Select
        Catch ex As Exception
        End Try
        GetHDDDriveType = Resultat
    End Function


End Module
