' Stand-in for the Win32_ classes of WMI (root\cimv2) that the collectors query, each built from
' this machine's real facts: /etc/os-release, /proc (cpuinfo, meminfo, swaps, uptime, loadavg),
' /sys/class/dmi and /sys/block, DriveInfo, NetworkInterface, /etc/resolv.conf, /etc/passwd, `who`,
' and the printers and screens Mono sees; and RSOP_SecuritySettingBoolean (root\RSOP\Computer) for the
' password complexity (/etc/pam.d) and reversible encryption (/etc/shadow) settings. A class with
' nothing to show on this machine returns no instances.
Namespace WbemScripting

    Friend Module Win32Classes

        Public Function Instances(ByVal strClass As String, ByVal colConditions As Dictionary(Of String, String)) As List(Of SWbemObject)
            Select Case LCase(strClass)
                Case "win32_operatingsystem" : Return One(OperatingSystem())
                Case "win32_computersystem" : Return One(ComputerSystem())
                Case "win32_processor" : Return Processors()
                Case "win32_bios" : Return One(Bios())
                Case "win32_physicalmemory" : Return One(PhysicalMemory())
                Case "win32_logicaldisk" : Return LogicalDisks()
                Case "win32_diskdrive" : Return DiskDrives()
                Case "win32_pagefile", "win32_pagefileusage" : Return PageFiles()
                Case "win32_timezone" : Return One(TimeZone())
                Case "win32_networkadapterconfiguration", "win32_networkadapter" : Return Adapters()
                Case "win32_networkprotocol" : Return Protocols()
                Case "win32_networkloginprofile" : Return LoginProfiles()
                Case "win32_printer" : Return Printers()
                Case "win32_logonsession" : Return LogonSessions()
                Case "win32_desktopmonitor", "win32_videocontroller" : Return Screens()
                Case "win32_pingstatus" : Return One(PingStatus(If(colConditions.ContainsKey("Address"), colConditions("Address"), "")))
                Case "rsop_securitysettingboolean" : Return PasswordSettings()
                Case Else : Return New List(Of SWbemObject)
            End Select
        End Function

        Private Function One(ByVal objItem As SWbemObject) As List(Of SWbemObject)
            Return New List(Of SWbemObject)(New SWbemObject() {objItem})
        End Function

        ' A date in the WMI form yyyymmddHHMMSS.ffffff+UUU.
        Private Function WmiDate(ByVal dtmWhen As Date) As String
            Dim intBias As Integer = CInt(System.TimeZoneInfo.Local.GetUtcOffset(dtmWhen).TotalMinutes)
            Return Format(dtmWhen, "yyyyMMddHHmmss") & ".000000" & If(intBias < 0, "-", "+") & Format(Math.Abs(intBias), "000")
        End Function

        Private Function Dmi(ByVal strName As String) As Object
            Dim colLines As List(Of String) = ReadLines("/sys/class/dmi/id/" & strName)
            Return If(colLines.Count > 0, CObj(Trim(colLines(0))), DBNull.Value)
        End Function

        ' A /proc/meminfo value in kilobytes.
        Private Function MemKB(ByVal strName As String) As Long
            Dim colMem As Dictionary(Of String, String) = ProcValues("/proc/meminfo")
            Return If(colMem.ContainsKey(strName), CLng(Val(colMem(strName))), 0)
        End Function

        Private Function BootTime() As Date
            Return Now.AddSeconds(-Val(Split(ReadLines("/proc/uptime")(0), " ")(0)))
        End Function

        Private Function OperatingSystem() As SWbemObject
            Dim objOS As New SWbemObject
            objOS("Caption") = OSRelease("PRETTY_NAME")
            objOS("Name") = OSRelease("PRETTY_NAME")
            objOS("Version") = KernelVersion()
            objOS("BuildNumber") = OSRelease("VERSION_ID")
            objOS("BuildType") = ReadLines("/proc/sys/kernel/version").FirstOrDefault()
            objOS("SerialNumber") = ReadLines("/etc/machine-id").FirstOrDefault()
            objOS("CSName") = HostName()
            objOS("TotalVisibleMemorySize") = MemKB("MemTotal")
            objOS("FreePhysicalMemory") = MemKB("MemAvailable")
            objOS("TotalVirtualMemorySize") = MemKB("MemTotal") + MemKB("SwapTotal")
            objOS("FreeVirtualMemory") = MemKB("MemAvailable") + MemKB("SwapFree")
            objOS("LastBootUpTime") = WmiDate(BootTime())
            objOS("LocalDateTime") = WmiDate(Now)
            objOS("Locale") = Hex(System.Globalization.CultureInfo.CurrentCulture.LCID).PadLeft(4, "0"c)
            objOS("WindowsDirectory") = "/etc"
            objOS("SystemDirectory") = "/usr/bin"
            objOS("SystemDrive") = "/"
            objOS("BootDevice") = RootDevice()
            Return objOS
        End Function

        Private Function RootDevice() As Object
            For Each strLine As String In ReadLines("/proc/mounts")
                Dim varParts() As String = Split(strLine, " ")
                If varParts.Length > 1 AndAlso varParts(1) = "/" Then Return varParts(0)
            Next
            Return DBNull.Value
        End Function

        Private Function ComputerSystem() As SWbemObject
            Dim objCS As New SWbemObject
            objCS("Name") = HostName()
            objCS("Caption") = HostName()
            objCS("Domain") = WORKGROUP
            objCS("Workgroup") = WORKGROUP
            objCS("PartOfDomain") = False
            objCS("Manufacturer") = Dmi("sys_vendor")
            objCS("Model") = Dmi("product_name")
            objCS("NumberOfProcessors") = Processors().Count
            objCS("SystemType") = If(Environment.Is64BitOperatingSystem, "x64-based PC", "X86-based PC")
            objCS("TotalPhysicalMemory") = MemKB("MemTotal") * 1024
            objCS("UserName") = HostName() & "\" & Environment.UserName
            Return objCS
        End Function

        ' One instance per processor of /proc/cpuinfo.
        Private Function Processors() As List(Of SWbemObject)
            Dim colItems As New List(Of SWbemObject)
            Dim objCpu As SWbemObject = Nothing
            Dim dblLoad As Double = Val(Split(ReadLines("/proc/loadavg").FirstOrDefault() & " ", " ")(0))
            For Each strLine As String In ReadLines("/proc/cpuinfo")
                Dim intAt As Integer = InStr(strLine, ":")
                If intAt = 0 Then Continue For
                Dim strKey As String = Left(strLine, intAt - 1).Trim()
                Dim strValue As String = Mid(strLine, intAt + 1).Trim()
                Select Case strKey
                    Case "processor"
                        objCpu = New SWbemObject
                        colItems.Add(objCpu)
                        objCpu("DeviceID") = "CPU" & strValue
                        objCpu("ProcessorType") = 3
                        objCpu("Architecture") = If(Environment.Is64BitOperatingSystem, 9, 0)
                        objCpu("LoadPercentage") = CInt(Math.Min(100, dblLoad * 100 / Environment.ProcessorCount))
                    Case "model name"
                        objCpu("Name") = strValue
                        objCpu("Description") = strValue
                        objCpu("Caption") = strValue
                    Case "vendor_id"
                        objCpu("Manufacturer") = strValue
                    Case "cpu MHz"
                        objCpu("CurrentClockSpeed") = CInt(Val(strValue))
                        objCpu("MaxClockSpeed") = CInt(Val(strValue))
                    Case "cpu family"
                        objCpu("Version") = "Family " & strValue
                End Select
            Next
            Return colItems
        End Function

        Private Function Bios() As SWbemObject
            Dim objBios As New SWbemObject
            objBios("Manufacturer") = Dmi("bios_vendor")
            objBios("Version") = Dmi("bios_version")
            objBios("SMBIOSBIOSVersion") = Dmi("bios_version")
            objBios("Description") = Dmi("bios_version")
            Dim dtmRelease As Date
            If Date.TryParseExact(CStr(Dmi("bios_date") & ""), "MM/dd/yyyy", Nothing, Globalization.DateTimeStyles.None, dtmRelease) Then objBios("ReleaseDate") = WmiDate(dtmRelease)
            Return objBios
        End Function

        ' The memory of this machine as one bank (the modules can't be read without root tools).
        Private Function PhysicalMemory() As SWbemObject
            Dim objMem As New SWbemObject
            objMem("Capacity") = MemKB("MemTotal") * 1024
            objMem("MemoryType") = 0
            Return objMem
        End Function

        Private Function LogicalDisks() As List(Of SWbemObject)
            Dim colItems As New List(Of SWbemObject)
            For Each objDrive As System.IO.DriveInfo In FixedDrives()
                Dim objDisk As New SWbemObject
                objDisk("DeviceID") = objDrive.Name
                objDisk("Name") = objDrive.Name
                objDisk("Description") = "Local Fixed Disk"
                objDisk("DriveType") = 3
                objDisk("FileSystem") = objDrive.DriveFormat
                objDisk("FreeSpace") = objDrive.TotalFreeSpace
                objDisk("Size") = objDrive.TotalSize
                objDisk("VolumeName") = objDrive.VolumeLabel
                colItems.Add(objDisk)
            Next
            Return colItems
        End Function

        ' The block devices of /sys/block that are disks (not loop or ram devices).
        Private Function DiskDrives() As List(Of SWbemObject)
            Dim colItems As New List(Of SWbemObject)
            If Not System.IO.Directory.Exists("/sys/block") Then Return colItems
            For Each strDev As String In System.IO.Directory.GetDirectories("/sys/block")
                Dim strName As String = System.IO.Path.GetFileName(strDev)
                If strName.StartsWith("loop") OrElse strName.StartsWith("ram") Then Continue For
                Dim objDisk As New SWbemObject
                Dim colModel As List(Of String) = ReadLines(strDev & "/device/model")
                objDisk("Caption") = If(colModel.Count > 0, Trim(colModel(0)), strName)
                objDisk("Model") = objDisk("Caption")
                objDisk("DeviceID") = "/dev/" & strName
                objDisk("Description") = "Disk drive"
                objDisk("Size") = CLng(Val(ReadLines(strDev & "/size").FirstOrDefault())) * 512
                objDisk("Partitions") = System.IO.Directory.GetDirectories(strDev, strName & "*").Length
                colItems.Add(objDisk)
            Next
            Return colItems
        End Function

        ' The swap areas of /proc/swaps.
        Private Function PageFiles() As List(Of SWbemObject)
            Dim colItems As New List(Of SWbemObject)
            For Each strLine As String In ReadLines("/proc/swaps").Skip(1)
                Dim varParts() As String = System.Text.RegularExpressions.Regex.Split(Trim(strLine), "\s+")
                Dim objPage As New SWbemObject
                objPage("Name") = varParts(0)
                objPage("Caption") = varParts(0)
                objPage("Description") = varParts(0)
                objPage("AllocatedBaseSize") = CLng(Val(varParts(2))) \ 1024
                objPage("CurrentUsage") = CLng(Val(varParts(3))) \ 1024
                colItems.Add(objPage)
            Next
            Return colItems
        End Function

        Private Function TimeZone() As SWbemObject
            Dim objZone As New SWbemObject
            Dim objLocal As System.TimeZoneInfo = System.TimeZoneInfo.Local
            objZone("Caption") = objLocal.DisplayName
            objZone("Description") = objLocal.DisplayName
            objZone("StandardName") = objLocal.StandardName
            objZone("Bias") = CInt(objLocal.BaseUtcOffset.TotalMinutes)
            Return objZone
        End Function

        ' One instance per network interface, numbered in the order the system lists them.
        Private Function Adapters() As List(Of SWbemObject)
            Dim colItems As New List(Of SWbemObject)
            Dim colDns As New List(Of String)
            For Each strLine As String In ReadLines("/etc/resolv.conf")
                If strLine.StartsWith("nameserver") Then colDns.Add(Trim(Mid(strLine, 11)))
            Next
            Dim intIndex As Integer = 0
            For Each objNic As System.Net.NetworkInformation.NetworkInterface In System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
                Dim objItem As New SWbemObject
                Dim colAddresses As New List(Of Object)
                Dim colMasks As New List(Of Object)
                Dim colGateways As New List(Of Object)
                Dim objProps As System.Net.NetworkInformation.IPInterfaceProperties = objNic.GetIPProperties()
                For Each objUni As System.Net.NetworkInformation.UnicastIPAddressInformation In objProps.UnicastAddresses
                    If objUni.Address.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then
                        colAddresses.Add(objUni.Address.ToString())
                        colMasks.Add(If(objUni.IPv4Mask Is Nothing, "", objUni.IPv4Mask.ToString()))
                    End If
                Next
                For Each objGateway As System.Net.NetworkInformation.GatewayIPAddressInformation In objProps.GatewayAddresses
                    colGateways.Add(objGateway.Address.ToString())
                Next
                Dim strMac As String = objNic.GetPhysicalAddress().ToString()
                objItem("Index") = intIndex
                objItem("Name") = objNic.Name
                objItem("Caption") = objNic.Name
                objItem("Description") = objNic.Name
                objItem("ServiceName") = objNic.Name
                objItem("SettingID") = objNic.Id
                objItem("AdapterType") = objNic.NetworkInterfaceType.ToString()
                objItem("IPEnabled") = colAddresses.Count > 0
                objItem("IPAddress") = If(colAddresses.Count > 0, CObj(colAddresses.ToArray()), DBNull.Value)
                objItem("IPSubnet") = If(colMasks.Count > 0, CObj(colMasks.ToArray()), DBNull.Value)
                objItem("DefaultIPGateway") = If(colGateways.Count > 0, CObj(colGateways.ToArray()), DBNull.Value)
                objItem("DNSServerSearchOrder") = If(colDns.Count > 0, CObj(colDns.ToArray()), DBNull.Value)
                objItem("DNSDomain") = If(objProps.DnsSuffix = "", DBNull.Value, CObj(objProps.DnsSuffix))
                objItem("MACAddress") = If(strMac = "" OrElse strMac = "000000000000", DBNull.Value, CObj(System.Text.RegularExpressions.Regex.Replace(strMac, "(..)(?!$)", "$1:")))
                objItem("DHCPEnabled") = False
                objItem("NetConnectionStatus") = If(objNic.OperationalStatus = System.Net.NetworkInformation.OperationalStatus.Down, 0, 2)
                colItems.Add(objItem)
                intIndex += 1
            Next
            Return colItems
        End Function

        ' The protocols of the kernel's network stack (/proc/net/protocols).
        Private Function Protocols() As List(Of SWbemObject)
            Dim colItems As New List(Of SWbemObject)
            For Each strLine As String In ReadLines("/proc/net/protocols").Skip(1)
                Dim objItem As New SWbemObject
                objItem("Name") = Split(strLine, " ")(0)
                objItem("Caption") = objItem("Name")
                objItem("Description") = objItem("Name")
                colItems.Add(objItem)
            Next
            Return colItems
        End Function

        ' The accounts that can log on (a shell that accepts logons).
        Private Function LoginProfiles() As List(Of SWbemObject)
            Dim colItems As New List(Of SWbemObject)
            For Each varUser As String() In ColonRecords("/etc/passwd")
                If IsDisabled(varUser) Then Continue For
                Dim objItem As New SWbemObject
                objItem("Name") = HostName() & "\" & varUser(0)
                objItem("Caption") = varUser(0)
                objItem("FullName") = varUser(4)
                objItem("HomeDirectory") = varUser(5)
                objItem("LogonServer") = "\\" & HostName()
                colItems.Add(objItem)
            Next
            Return colItems
        End Function

        Private Function Printers() As List(Of SWbemObject)
            Dim colItems As New List(Of SWbemObject)
            For Each strPrinter As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                Dim objItem As New SWbemObject
                objItem("Name") = strPrinter
                objItem("DeviceID") = strPrinter
                objItem("ShareName") = strPrinter
                objItem("Description") = strPrinter
                colItems.Add(objItem)
            Next
            Return colItems
        End Function

        ' The logon sessions `who` lists: 2 at a local terminal, 10 from a remote host.
        Private Function LogonSessions() As List(Of SWbemObject)
            Dim colItems As New List(Of SWbemObject)
            For Each strLine As String In CommandLines("who", "")
                Dim objMatch As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(strLine, "^(\S+)\s+(\S+)\s+(\d{4}-\d\d-\d\d \d\d:\d\d)(\s+\(.*\))?")
                If Not objMatch.Success Then Continue For
                Dim objItem As New SWbemObject
                objItem("Name") = objMatch.Groups(1).Value
                objItem("LogonType") = If(objMatch.Groups(4).Success, 10, 2)
                objItem("StartTime") = WmiDate(Date.ParseExact(objMatch.Groups(3).Value, "yyyy-MM-dd HH:mm", Globalization.CultureInfo.InvariantCulture))
                colItems.Add(objItem)
            Next
            Return colItems
        End Function

        ' The screens of the display this program runs on (none without a display).
        Private Function Screens() As List(Of SWbemObject)
            Dim colItems As New List(Of SWbemObject)
            Try
                For Each objScreen As System.Windows.Forms.Screen In System.Windows.Forms.Screen.AllScreens
                    Dim objItem As New SWbemObject
                    objItem("Name") = objScreen.DeviceName
                    objItem("ScreenWidth") = objScreen.Bounds.Width
                    objItem("ScreenHeight") = objScreen.Bounds.Height
                    objItem("CurrentBitsPerPixel") = objScreen.BitsPerPixel
                    objItem("VideoModeDescription") = objScreen.Bounds.Width & " x " & objScreen.Bounds.Height & " x " & CLng(2 ^ objScreen.BitsPerPixel) & " colors"
                    colItems.Add(objItem)
                Next
            Catch ex As Exception
                colItems.Clear()
            End Try
            Return colItems
        End Function

        ' A ping answers from this machine only (IP_SUCCESS 0); any other address times out (11010).
        Private Function PingStatus(ByVal strAddress As String) As SWbemObject
            Dim objItem As New SWbemObject
            objItem("Address") = strAddress
            objItem("StatusCode") = If(IsThisMachine(strAddress), 0, 11010)
            objItem("PrimaryAddressResolutionStatus") = 0
            Return objItem
        End Function

        ' The two password settings of the policy in effect (root\RSOP\Computer, precedence 1):
        ' complexity is enabled when a password stack in /etc/pam.d checks a new password's quality
        ' (pam_pwquality or pam_cracklib); reversible encryption when /etc/shadow keeps a password
        ' in no one-way hash scheme ("$id$...", "_" and 19 characters, or 13 of DES crypt).
        Private Function PasswordSettings() As List(Of SWbemObject)
            Dim blnComplexity As Boolean = System.IO.Directory.GetFiles("/etc/pam.d").Any(Function(f) ReadLines(f).Any(Function(l) System.Text.RegularExpressions.Regex.IsMatch(l, "^\s*-?password\s.*\bpam_(pwquality|cracklib)\b")))
            Dim blnClearText As Boolean = ColonRecords("/etc/shadow").Where(Function(s) s.Length > 1).Select(Function(s) s(1).TrimStart("!"c)).Any( _
                Function(p) p <> "" AndAlso Not p.StartsWith("*") AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(p, "^(\$.+|_.{19}|[./0-9A-Za-z]{13})$"))
            Dim colItems As New List(Of SWbemObject)
            For Each objSetting As KeyValuePair(Of String, Boolean) In New Dictionary(Of String, Boolean) From {{"PasswordComplexity", blnComplexity}, {"ClearTextPassword", blnClearText}}
                Dim objItem As New SWbemObject
                objItem("KeyName") = objSetting.Key
                objItem("Setting") = objSetting.Value
                objItem("Precedence") = 1
                colItems.Add(objItem)
            Next
            Return colItems
        End Function

    End Module

End Namespace
