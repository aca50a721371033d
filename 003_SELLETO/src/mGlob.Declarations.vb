' Defines the shared enumerations, structures and helpers that the report modules use in the
' partial module mGlob. The cursor, lock and account-flag enums copy the numbers of the ADO and
' ADSI constants of the same names, and the structures copy Win32 layouts used with interop calls.
' GetWMITables converts a resource name and a tab caption into the bracketed database table that
' holds that tab's data. ShowEvalMessageForPrint displays the evaluation-version printing notice.
Option Strict Off
Option Explicit On

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Module mGlob
#Region "Variable declared for Cursor location "

    ''' <summary>
    ''' Values match ADO's CursorLocationEnum, so they can be passed straight to ADO's
    ''' CursorLocation property.
    ''' </summary>
    Public Enum CursorLocationEnum
        adUseServer = 2
        adUseClient = 3
    End Enum
#End Region

#Region "Variables declared for Cursor Type "

    ''' <summary>
    ''' Values match ADO's CursorTypeEnum; forward-only is 0, the default.
    ''' </summary>
    Public Enum CursorTypeEnum
        adOpenForwardOnly = 0
        adOpenKeyset = 1
        adOpenDynamic = 2
        adOpenStatic = 3
    End Enum
#End Region

#Region "Variables declared for LockTypeEnum "

    ''' <summary>
    ''' Values match ADO's LockTypeEnum.
    ''' </summary>
    Public Enum LockTypeEnum
        adLockReadOnly = 1
        adLockPessimistic = 2
        adLockOptimistic = 3
        adLockBatchOptimistic = 4
    End Enum
#End Region
#Region "Variables declared for ServerEnumeration "
    ''' <summary>
    ''' Chooses between enumerating servers through the Browser service and through ADSI, the two
    ''' options that DOM_ENUM_DECRIP in mVariables describes.
    ''' </summary>
    Public Enum EnumMode
        NetBrowser = 0
        ADSearch = 1
    End Enum
#End Region

    Public Enum TaskTypeEnum
        ''' <summary>
        ''' The value -1 lies outside the real types, so it can mark a task type that has not been
        ''' set.
        ''' </summary>
        TaskTypeUnknown = -1
        TaskTypeStandard = 0
        TaskTypeBuiltin = 1
    End Enum

#Region "VariablesDeclared For UserFlagEnum Used While Merging UserConfiguration Database"
    ''' <summary>
    ''' Bit values of the ADSI userAccountControl attribute; combine them with Or and test them with
    ''' And, for example (flags And ADS_UF_ACCOUNTDISABLE) &lt;&gt; 0.
    ''' </summary>
    Public Enum UserFlagEnum
        ADS_UF_SCRIPT = &H1
        ADS_UF_ACCOUNTDISABLE = &H2
        ADS_UF_HOMEDIR_REQUIRED = &H8
        ADS_UF_LOCKOUT = &H10
        ADS_UF_PASSWD_NOTREQD = &H20
        ADS_UF_PASSWD_CANT_CHANGE = &H40
        ADS_UF_ENCRYPTED_TEXT_PASSWORD_ALLOWED = &H80
        ADS_UF_TEMP_DUPLICATE_ACCOUNT = &H100
        ADS_UF_NORMAL_ACCOUNT = &H200
        ADS_UF_INTERDOMAIN_TRUST_ACCOUNT = &H800
        ADS_UF_WORKSTATION_TRUST_ACCOUNT = &H1000
        ADS_UF_SERVER_TRUST_ACCOUNT = &H2000
        ADS_UF_DONT_EXPIRE_PASSWD = &H10000
        ADS_UF_MNS_LOGON_ACCOUNT = &H20000
        ADS_UF_SMARTCARD_REQUIRED = &H40000
        ADS_UF_TRUSTED_FOR_DELEGATION = &H80000
        ADS_UF_NOT_DELEGATED = &H100000
        ADS_UF_USE_DES_KEY_ONLY = &H200000
        ADS_UF_DONT_REQUIRE_PREAUTH = &H400000
        ADS_UF_PASSWORD_EXPIRED = &H800000
        ADS_UF_TRUSTED_TO_AUTHENTICATE_FOR_DELEGATION = &H1000000
        ADS_UF_PARTIAL_SECRETS_ACCOUNT = &H4000000
    End Enum
#End Region

    Public Delegate Sub testEventHandler()

    ''' <summary>
    ''' The field order follows the Win32 RECT structure and must not change, because the structure
    ''' is passed to native calls by its layout.
    ''' </summary>
    Public Structure RECT
        Dim Left_Renamed As Integer
        Dim Top As Integer
        Dim Right_Renamed As Integer
        Dim Bottom As Integer
    End Structure
    ''' <summary>
    ''' Follows the Win32 APPBARDATA layout; the whole structure's byte size belongs in cbSize
    ''' before it is passed.
    ''' </summary>
    Public Structure APPBARDATA
        Dim cbSize As Integer
        Dim hwnd As Integer
        Dim uCallbackMessage As Integer
        Dim uEdge As Integer
        Dim rc As RECT
        Dim lParam As Integer
    End Structure
    ''' <summary>
    ''' Follows the Win32 BROWSEINFO layout used by the shell folder-browse dialog, with every field
    ''' held as a 32-bit Integer.
    ''' </summary>
    Public Structure BrowseInfo
        Dim hWndOwner As Integer
        Dim pIDLRoot As Integer
        Dim pszDisplayName As Integer
        Dim lpszTitle As Integer
        Dim ulFlags As Integer
        Dim lpfnCallback As Integer
        Dim lParam As Integer
        Dim iImage As Integer
    End Structure

#Region "WMI related declarations"


    ''' <summary>
    ''' Returns a one-element array holding the bracketed table name for a tab, or Nothing when the
    ''' resource name matches no case or an error occurs. If the resource matches but the tab does
    ''' not, the array is copied while still Nothing.
    ''' </summary>
    Public ReadOnly Property GetWMITables(ByVal resourcename As String, ByVal tabname As String) As String()
        Get
            Dim WMIArray() As String
            On Error GoTo ErrGetHandler
            Dim strtb, strResourceName As String
            WMIArray = Nothing
            ' Keeps the text after the first hyphen; for example "Hardware-Processors" becomes
            ' "Processors". InStr returns 0 when there is no hyphen, so Mid starts at 1 and the
            ' whole caption is kept.
            strtb = Mid(tabname, InStr(tabname, "-") + 1)
            strResourceName = resourcename

            ' The outer cases must equal the RESOURCE_NAME_* constants and the inner cases the
            ' TAB_NAME_* constants in mVariables, character for character. "Summary" appears under
            ' several resources and maps to a different table each time, so the resource name
            ' decides which table is meant.
            Select Case strResourceName

                Case "NetworkConfigurations"

                    Select Case strtb

                        Case "IP Configuration"

                            ' ReDim Preserve on a Nothing array creates a single element at index
                            ' 0. The square brackets quote the name as an SQL identifier.
                            ReDim Preserve WMIArray(0)
                            WMIArray(0) = "[tblIPConfiguration]"
                        Case "Login Profiles"

                            ReDim Preserve WMIArray(0)
                            WMIArray(0) = "[tblLoginProfiles]"
                        Case "Network Adapters"

                            ReDim Preserve WMIArray(0)
                            WMIArray(0) = "[tblNetworkAdapter]"
                        Case "Network Protocols"

                            ReDim Preserve WMIArray(0)
                            WMIArray(0) = "[tblNetworkProtocols]"
                    End Select
                    Return CType(VB6.CopyArray(WMIArray), String())
                Case "OSInfos"
                    Select Case strtb

                        Case "Operating System Configuration"

                            ReDim Preserve WMIArray(0)
                            WMIArray(0) = "[tblOperatingSystemConfiguration]"

                        Case "Hot Fixes"
                            ReDim Preserve WMIArray(0)
                            WMIArray(0) = "[tblHotFixes]"
                    End Select
                    Return CType(VB6.CopyArray(WMIArray), String())
                Case "PrinterInfos"
                    Select Case strtb
                        Case "Printers"
                            ReDim Preserve WMIArray(0)
                            WMIArray(0) = "[tblPrinters]"
                    End Select
                    Return CType(VB6.CopyArray(WMIArray), String())
                Case "HardwareInfos"
                    Select Case strtb

                        Case "Summary"
                            ReDim Preserve WMIArray(0)
                            WMIArray(0) = "[tblHardwareSummary]"
                        Case "BIOS Info"

                            ReDim Preserve WMIArray(0)
                            WMIArray(0) = "[tblBIOSInfo]"

                        Case "Processors"
                            ReDim Preserve WMIArray(0)
                            WMIArray(0) = "[tblProcessors]"

                        Case "Physical Memory"
                            ReDim Preserve WMIArray(0)
                            WMIArray(0) = "[tblPhysicalMemory]"
                        Case "Disk Drives"
                            ReDim Preserve WMIArray(0)
                            WMIArray(0) = "[tblDiskDrives]"

                    End Select
                    Return CType(VB6.CopyArray(WMIArray), String())
                Case "IEConfigurations"
                    Select Case strtb
                        Case "Summary"
                            ReDim Preserve WMIArray(0)
                            WMIArray(0) = "[tblIESummary]"
                    End Select
                    Return CType(VB6.CopyArray(WMIArray), String())
                Case "DisplayConfigurations"
                    Select Case strtb
                        Case "Monitor Info"
                            ReDim Preserve WMIArray(0)
                            WMIArray(0) = "[tblMonitorInfo]"

                        Case "Video Adapter Info"
                            ReDim Preserve WMIArray(0)
                            WMIArray(0) = "[tblVideoAdapterInfo]"

                    End Select
                    Return CType(VB6.CopyArray(WMIArray), String())
                Case "ComputerStatusInfos"
                    Select Case strtb
                        Case "Summary"
                            ReDim Preserve WMIArray(0)
                            WMIArray(0) = "[tblCurrentStatus]"

                    End Select
                    Return CType(VB6.CopyArray(WMIArray), String())
                    'Added to get the WMI table for newly added vw.EnvironmentInfo_Summary
                Case "EnvironmentInfos"
                    Select Case strtb
                        Case "Summary"
                            ReDim Preserve WMIArray(0)
                            WMIArray(0) = "[tblEnvironmentInfo]"
                    End Select
                    Return CType(VB6.CopyArray(WMIArray), String())
            End Select

            Exit Property
ErrGetHandler:
            ' The error is logged and the property returns Nothing, so callers must check for
            ' Nothing instead of catching an exception.
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetWMITables")
            Exit Property
        End Get
    End Property

#End Region

#Region "Comman Methods in Report Generation Modules"
    Public Sub ShowEvalMessageForPrint()
        'This method will be executed only when the user tries to print the Report.
        'The purpose of the function is to notify user as 
        'the evaluation version can Preview and print Only
        'first 10 Values
        Dim strMsg As String = String.Empty
        Try
            ' In the full version the method returns without showing anything; the message is
            ' built only for the evaluation version.
            If Not GB_FullVersion Then
                strMsg = GStr_EvalExpMesg & vbNewLine & "This evaluation version previews / prints only the first 10 records."
                System.Windows.Forms.MessageBox.Show(strMsg, "Print", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As System.Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ShowEvalMessageForPrint")
        End Try
    End Sub
#End Region

End Module
