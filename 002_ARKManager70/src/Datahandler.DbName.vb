' Turns a resource name into the full path of the data file that holds it by appending a fixed
' file name to the shared GStr_Path prefix.
Option Strict Off
Option Explicit On

Imports ValroTro

Partial Public Class DataHandler

    ''' <summary>
    ''' Passing no argument, or ".", uses the current GStr_Resource. No separator is inserted, so
    ''' GStr_Path must already end with one for the result to be a valid path.
    ''' </summary>
    Public Function DbName(Optional ByVal AStr_Resource As String = ".") As String
        ' Return name of database according to resource

        If AStr_Resource = "." Then AStr_Resource = GStr_Resource
        ' Matching is on the exact string. Several names can share one file: for example, "Filter"
        ' and "Schedule" both give GStr_Path & "ARKInfo.src", so those resources are stored
        ' together.
        Select Case AStr_Resource

            Case "Filter", "CustomView", "CustomReport", "Favorites", "Schedule"
                Return GStr_Path & "ARKInfo.src"

            Case "DomainList", "ServerList"
                Return GStr_Path & "ArkMain.lst"

            Case "Domains"
                Return GStr_Path & "ArkDom.ark"

            Case "Events"
                Return GStr_Path & "ARKEvent.ark"

            ' The longer label "Shares and Resources" is accepted alongside "Resources" and
            ' resolves to the same file; "Users and Groups" works the same way below.
            Case "Resources", "Shares and Resources"
                Return GStr_Path & "ARKResource.ark"

            Case "Services"
                Return GStr_Path & "ARKService.ark"

            Case "Applications"
                Return GStr_Path & "ARKApplication.ark"

            Case "Users", "Users and Groups"
                Return GStr_Path & "ARKUser.ark"

            Case "RASInfos"
                Return GStr_Path & "ARKRAS.ark"

            Case "Policies"
                Return GStr_Path & "ARKPolicy.ark"

            Case "SystemInfos"
                Return GStr_Path & "ARKSystem.ark"

            Case "Registrys"
                Return GStr_Path & "ARKRegistry.ark"

            Case "Reports"
                Return GStr_Path & "ARKBR.ark"

            Case "TempScheduleInfo"
                Return GStr_Path & "tmpSchduleInfo.ark"

            Case "Enumerator"
                Return GStr_Path & "Enumeration.ark"

            Case "NetworkConfigurations"
                Return GStr_Path & "ARKSysNetConfig.ark"

            Case "OSInfos"
                Return GStr_Path & "ARKSysOSInfo.ark"

            Case "PrinterInfos"
                Return GStr_Path & "ARKSysPrinterInfo.ark"

            Case "HardwareInfos"
                Return GStr_Path & "ARKSysHardwareInfo.ark"

            Case "IEConfigurations"
                Return GStr_Path & "ARKSysIEConfig.ark"

            Case "DisplayConfigurations"
                Return GStr_Path & "ARKSysDisplayConfig.ark"

            Case "ComputerStatusInfos"
                Return GStr_Path & "ARKSysComputerStatusInfo.ark"

            Case "EnvironmentInfos"
                Return GStr_Path & "ARKEnvironmentInfo.ark"

            Case "EvalSettings"
                Return GStr_Path & "ARKevn.dat"

            Case "Archive"
                Return GStr_Path & "Archive.src"

            ' An unknown resource gives an empty string rather than an error, so callers must
            ' check for "" before they use the result as a file path.
            Case Else
                Return "" 'The only way to reach this section of code is to add more database resource 
            'sets in the future.
        End Select

    End Function

End Class
