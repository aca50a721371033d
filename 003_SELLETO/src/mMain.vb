' Sets up the application at startup and keeps its licence state. CheckEval queries a late-bound
' licence object and copies the result into module-level globals that other code reads:
' GB_FullVersion, gFennodexEvalType and the eval day counts. Dependency checks create each
' required COM object by ProgID, and CheckMDAC runs a throwaway Jet database through create, open,
' DDL and insert. Initialize builds folders, the shared GObj_DataHandler and the domain lists, and
' reports progress on the splash label. Errors are appended to one log file, which InitLog creates
' with a header whose OS line calls GObj_DataHandler, so that object should exist before the log
' is first created.
Imports System.IO
Imports Microsoft.VisualBasic.Compatibility
Imports ARKManager70.DataHandler
Module mMain
#Region " API Decleration... "
    '   This is a collection of unrelated functions and Windows calls.
    Public Declare Function GetFileAttributes Lib "kernel32" Alias "GetFileAttributesA" (ByVal lpFileName As String) As Integer
    Public Const FILE_ATTRIBUTE_ARCHIVE As Short = 32
    Public Const FILE_ATTRIBUTE_HIDDEN As Short = 2
    Public Const FILE_ATTRIBUTE_READONLY As Short = 1
    Public Const FILE_ATTRIBUTE_SYSTEM As Short = 4

    ''' <summary>
    ''' Writes the Windows directory into the caller's buffer and returns the number of characters
    ''' copied, or 0 on failure. GetSysWinDir wraps it.
    ''' </summary>
    Private Declare Function GetSystemWindowsDirectory Lib "kernel32" Alias "GetSystemWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    ''' <summary>
    ''' Returns the number of characters stored, or 0 when the variable is not defined.
    ''' GetEnvVariable wraps it.
    ''' </summary>
    Public Declare Function GetEnvironmentVariable Lib "kernel32" Alias "GetEnvironmentVariableA" (ByVal lpName As String, ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    ''' <summary>
    ''' nShowCmd takes a show-window code such as SW_SHOWNORMAL below.
    ''' </summary>
    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    Public Const SW_SHOWNORMAL As Short = 1
#End Region
#Region " Global Properties... "


#End Region

   
#Region " Global variables... "

    Public Const GB_EnableCompareTool As Boolean = False
    Private Const MaxEvalRecords As Short = 10

    ''' <summary>
    ''' Declared as Object, so GStr_Path, CheckDB and GetOs are resolved at run time. Initialize
    ''' assigns it, and InitLog's header depends on it.
    ''' </summary>
    Public GObj_DataHandler As Object
    Public Const GStr_MsgCap As String = "SELLETO"
    Public gstrCustomerName As String
    Public gstrLicenseDescription As String
    Public gstrLicenseDisplayName As String
    Public gstrLicenseType As String
    Public Const gCStrProductLongName As String = "Admin Report Kit for Windows Enterprise"
    Public Const gCStrProductShortName As String = "SELLETO"
    ''' <summary>
    ''' Filled by CheckEval and read by AskForRegister and Initialize to decide eval-only behaviour.
    ''' </summary>
    Public gFennodexEvalType As FENNODEXEvalType

    ''' <summary>
    ''' CheckEval casts the licence object's integer results straight to this enum, so these numbers
    ''' must stay in line with the codes that object returns.
    ''' </summary>
    Public Enum FENNODEXEvalType
        FENNODEXEvalTypeExpired = 0
        FennodexEvalTypeEval = 1
        FennodexEvalTypeFull = 2
        FennodexEvalTypeFullFeature = 3
        FennodexEvalTypeCorporate = 4
    End Enum


    ''' <summary>
    ''' Recomputed at the end of CheckEval: True for Corporate, Full and FullFeature, False for Eval
    ''' and Expired.
    ''' </summary>
    Public GB_FullVersion As Boolean

    Public gStr_EvalMesg As String
    Public Const gStr_EvalRequest As String = " Please purchase the product to activate all features. Thank you for evaluating SELLETO."
    Public GStr_EvalExpMesg As String

    ''' <summary>
    ''' giMaxEvalDays and giNthEvalDay are set only in the Expired, Eval and FullFeature branches of
    ''' CheckEval; other types leave their earlier values.
    ''' </summary>
    Public giMaxEvalDays As Short
    Public giNthEvalDay As Short
    Public giCheckEval As Short
    Public gblnEvalExpired As Boolean
    Public gblnSortColumn2 As Boolean
    Public Const CONTACT = "Email: support@contoso.example   Web: www.contoso.example"
    Public GB_IsCorporate As Boolean
#End Region
#Region " Functions and Subs... "

#Region " GLOBAL PROPERTIES"
    ''' <summary>
    ''' These are defaults only. ReadExistingConnection replaces dtConnectionTable with the table
    ''' read from XML, so callers must not hold on to the old instance.
    ''' </summary>
    Dim dtConnectionTable As New DataTable("Profile Details")
    Dim dtTempTable As New DataTable("ProfileTable")
    Public Property ConnectionTable() As DataTable
        Get
            Return dtConnectionTable

        End Get
        Set(ByVal value As DataTable)
            dtConnectionTable = value
        End Set
    End Property
    Public Property TempProfileTable() As DataTable
        Get
            Return dtTempTable

        End Get
        Set(ByVal value As DataTable)
            dtTempTable = value
        End Set
    End Property
    ''Schedule Mode
    Public iEnumerationMode As Integer = 0

    ''' <summary>
    ''' Wraps the public field iEnumerationMode, so writing either one changes the same value.
    ''' </summary>
    Public Property EnumerationMode() As Integer
        Get
            Return iEnumerationMode
        End Get
        Set(ByVal value As Integer)
            iEnumerationMode = value

        End Set
    End Property

#End Region
    ''' <summary>
    ''' Shows the About dialog modally and then reports whether the licence type is anything other
    ''' than Expired. Clearing frmAbout releases the default instance, so the next use builds a
    ''' fresh form.
    ''' </summary>
    Public Function AskForRegister() As Boolean
        frmAbout.ShowDialog()
        frmAbout = Nothing
        AskForRegister = (gFennodexEvalType <> FENNODEXEvalType.FENNODEXEvalTypeExpired)
    End Function
    ''' <summary>
    ''' Returns True only when the licence object says the eval period has not expired and the type
    ''' is not Expired. Any run-time error, including failure to create the licence object, shows a
    ''' message and returns False.
    ''' </summary>
    Public Function CheckEval(Optional ByVal blnRegisterProduct As Boolean = False) As Boolean
        On Error GoTo err_trap
        Dim lngResult As Short
        Dim objLic As Object

        ' Late binding by ProgID. If the component is not registered, CreateObject raises an error
        ' and control jumps to err_trap rather than reaching the Nothing test.
        objLic = CreateObject("FennodexARK70Lic.Fennodex_ARK70Evaluation")
        If Not objLic Is Nothing Then
            With objLic
                .SetAppPath(CurrentPath(""))
                .PRODUCTLONGNAME = gCStrProductLongName
                .ProductShortName = gCStrProductShortName
                .ProductVersion = "7.4.1"    ' Don't change this is used in hotfix process 
                .SetCopyrightString("Copyright © 1999-2011 Contoso Ltd. All Rights Reserved.")
                .SetProductTitle(gCStrProductLongName & "v" & "7.4.1")    ' Don't change this is used in hotfix process 
                ' In register mode the global is overwritten only for a nonzero result. A 0 (the
                ' Expired value) leaves the previous type in place; for example, a return of 2
                ' becomes FennodexEvalTypeFull.
                If blnRegisterProduct Then
                    lngResult = .RegisterProduct()
                    If lngResult <> 0 Then
                        gFennodexEvalType = CType(lngResult, FENNODEXEvalType)
                    End If
                Else
                    Dim sEvalInterval As Short
                    sEvalInterval = 1
                    gFennodexEvalType = .Evaluation(gCStrProductShortName, "7.4.1", sEvalInterval)    ' Don't change this is used in hotfix process 
                End If
                gstrLicenseType = .LicenseType
                gstrLicenseDisplayName = .LicenseDisplayName
                gstrLicenseDescription = .LicenseDescription
                gstrCustomerName = .CustomerName
                ' The function result stays at its default False unless this line sets it. The
                ' Expired branch below can still reset it.
                gblnEvalExpired = .IsEvalPeriodExpired()
                If gblnEvalExpired = False Then CheckEval = True

                ' Expired forces both the flag and the result to failure whatever
                ' IsEvalPeriodExpired said. Eval builds the banner text; for example, a 30-day
                ' period gives "This is a 30-day evaluation version…". Full has no branch here.
                Select Case gFennodexEvalType
                    Case FENNODEXEvalType.FENNODEXEvalTypeExpired
                        giMaxEvalDays = .GetTotalPeriod()
                        gblnEvalExpired = True
                        CheckEval = False


                    Case FENNODEXEvalType.FennodexEvalTypeEval
                        giMaxEvalDays = .GetTotalPeriod()
                        If gblnEvalExpired = False Then
                            giNthEvalDay = .GetNthDay()
                        End If
                        gStr_EvalMesg = "This is a " & giMaxEvalDays & "-day evaluation version of Admin Report Kit for Windows Enterprise."
                        GStr_EvalExpMesg = gStr_EvalMesg & Space(1)
                    Case FENNODEXEvalType.FennodexEvalTypeFullFeature
                        giMaxEvalDays = .GetTotalPeriod()
                        If gblnEvalExpired = False Then
                            giNthEvalDay = .GetNthDay()
                        End If
                    Case FENNODEXEvalType.FennodexEvalTypeCorporate
                        GB_IsCorporate = True
                End Select
                objLic = Nothing
                ' Or evaluates every comparison, which is harmless because they have no side
                ' effects.
                If gFennodexEvalType = FENNODEXEvalType.FennodexEvalTypeCorporate Or _
                    gFennodexEvalType = FENNODEXEvalType.FennodexEvalTypeFull Or _
                    gFennodexEvalType = FENNODEXEvalType.FennodexEvalTypeFullFeature Then
                    GB_FullVersion = True
                Else
                    GB_FullVersion = False
                End If
            End With
        End If
' Both the normal and the error path leave through here. Resume in err_trap also clears the
' pending error.
exit_func:
        objLic = Nothing
        Exit Function
err_trap:
        MsgBox("System has not been configured properly.", vbExclamation, "SELLETO")
        If Not objLic Is Nothing Then
            objLic = Nothing
        End If
        CheckEval = False
        Resume exit_func
    End Function
    ''' <summary>
    ''' Follows the same steps as CheckRequiredDlls.
    ''' </summary>
    Public Function CheckRequiredDlls_tmp() As Boolean
        On Error Resume Next
        Dim iRet As Short
        CheckRequiredDlls_tmp = True
        Dim lErr As Short
        Dim objFiles As Object
        Dim strError As String

        objFiles = New Object() {"ADODB.Connection", "ADOX.Catalog", _
        "ADODB.Recordset", "ARKRPT70.ARKStandardReports", "ARKSupport70.ARKInfo", _
        "VSSSCHEDULEMGR.JobScheduler", "FennodexARK70Lic.Fennodex_ARK70Evaluation", "FENNODEXUtility70.PingUtil", "CAPICOM.EncryptedData"}

        strError = "Date: " & Now & vbCrLf & "The following dll(s)/ocx(s) not found/not registered properly" & vbCrLf & vbCrLf
        ' The error is cleared before each CreateObject so that a failure on one ProgID does not
        ' flag the next one under Resume Next.
        For iRet = 0 To UBound(objFiles)        'Loop through the array
            Err.Clear()
            Dim tmpReference As Object
            tmpReference = CreateObject(objFiles(iRet))
            If Err.Number <> 0 Then
                CheckRequiredDlls_tmp = False
                If objFiles(iRet) <> "FENNODEXUserCtrl.FENNODEXProgBar" Then
                    ' Left up to and including the dot keeps the library part of the ProgID; for
                    ' example, "ADOX.Catalog" with error 429 gives "ADOX.dll - 1AD - …".
                    strError = strError & Left(objFiles(iRet), InStr(objFiles(iRet), ".", CompareMethod.Binary)) & "dll - " & Hex(Err.Number) & " - " & Err.Description & vbCrLf
                Else
                    strError = strError & Left(objFiles(iRet), InStr(objFiles(iRet), ".", CompareMethod.Binary)) & "OCX - " & Err.Number & " - " & Err.Description & vbCrLf
                End If
            End If
            tmpReference = Nothing
        Next
        Dim tmpRef As Object

        ' These early-bound constructions only add to strError. The return value is driven by the
        ' CreateObject loop alone.
        tmpRef = New ARKManager70.DataHandler
        If tmpRef Is Nothing Then strError = strError & "ARKManager70.dll - " & Hex(Err.Number) & " - " & Err.Description & vbCrLf
        tmpRef = Nothing
        tmpRef = New ArkDomainScanner70.ScanProfile
        If tmpRef Is Nothing Then strError = strError & "ARKDomainScanner70.dll - " & Hex(Err.Number) & " - " & Err.Description & vbCrLf
        tmpRef = Nothing

        tmpRef = New FenleVex.ConnectionManager
        If tmpRef Is Nothing Then strError = strError & "FenleVex.dll - " & Hex(Err.Number) & " - " & Err.Description & vbCrLf
        tmpRef = Nothing

        ' Failures are appended to the shared log through a free file handle and also shown to the
        ' user in full.
        If CheckRequiredDlls_tmp = False Then
            lErr = FreeFile()
            FileOpen(lErr, CurrentPath("SELLETOErrorLog.Log"), OpenMode.Append)
            PrintLine(lErr, strError)
            FileClose(lErr)
            MsgBox(strError, vbOKOnly, "SELLETO - Error")
        End If
    End Function
    ''' <summary>
    ''' Returns False when any listed ProgID fails to instantiate. It then appends the collected
    ''' report to the error log and shows it. Passing ProgIDs never raise the flag back to True.
    ''' </summary>
    Public Function CheckRequiredDlls() As Boolean
        On Error Resume Next
        Dim iRet As Short
        CheckRequiredDlls = True
        Dim lErr As Short
        Dim objFiles As Object
        Dim strError As String

        objFiles = New Object() {"ADODB.Connection", "ADOX.Catalog", _
        "ADODB.Recordset", "ARKRPT70.ARKStandardReports", "ARKSupport70.ARKInfo", _
        "VSSSCHEDULEMGR.JobScheduler", "FennodexARK70Lic.Fennodex_ARK70Evaluation", "FENNODEXUtility70.PingUtil", "Capicom.EncryptedData"}

        strError = "Date: " & Now & vbCrLf & "The following dll(s)/ocx(s) not found/not registered properly" & vbCrLf & vbCrLf
        ' Err.Clear before each attempt keeps a stale error number from marking a ProgID that
        ' loaded as missing.
        For iRet = 0 To UBound(objFiles)        'Loop through the array
            Err.Clear()
            Dim tmpReference As Object
            tmpReference = CreateObject(objFiles(iRet))
            If Err.Number <> 0 Then
                CheckRequiredDlls = False
                If objFiles(iRet) <> "FENNODEXUserCtrl.FENNODEXProgBar" Then
                    ' The text before the first dot plus "dll" names the library, and the error is
                    ' shown in hex; for example, 429 becomes "1AD".
                    strError = strError & Left(objFiles(iRet), InStr(objFiles(iRet), ".", CompareMethod.Binary)) & "dll - " & Hex(Err.Number) & " - " & Err.Description & vbCrLf
                Else
                    strError = strError & Left(objFiles(iRet), InStr(objFiles(iRet), ".", CompareMethod.Binary)) & "OCX - " & Err.Number & " - " & Err.Description & vbCrLf
                End If
            End If
            tmpReference = Nothing
        Next
        Dim tmpRef As Object

        tmpRef = New ARKManager70.DataHandler
        ' Each New here is early-bound; the result is only appended to the report and never sets
        ' the return value to False.
        If tmpRef Is Nothing Then strError = strError & "ARKManager70.dll - " & Hex(Err.Number) & " - " & Err.Description & vbCrLf
        tmpRef = Nothing
        tmpRef = New ArkDomainScanner70.ScanProfile
        If tmpRef Is Nothing Then strError = strError & "ARKDomainScanner70.dll - " & Hex(Err.Number) & " - " & Err.Description & vbCrLf
        tmpRef = Nothing

        tmpRef = New FenleVex.ConnectionManager
        If tmpRef Is Nothing Then strError = strError & "FenleVex.dll - " & Hex(Err.Number) & " - " & Err.Description & vbCrLf
        tmpRef = Nothing

        ' Opening the log in Append mode creates it if it is absent, so the report is kept even
        ' when no log exists yet.
        If CheckRequiredDlls = False Then
            lErr = FreeFile()
            FileOpen(lErr, CurrentPath("SELLETOErrorLog.Log"), OpenMode.Append)
            PrintLine(lErr, strError)
            FileClose(lErr)
            MsgBox(strError, vbOKOnly, "SELLETO - Error")
        End If
    End Function
    ''' <summary>
    ''' Returns the full paths of the listed OCX files not found in the System32 folder, separated
    ''' by newlines. It returns "" when all are present or when the Windows directory cannot be
    ''' determined.
    ''' </summary>
    Public Function CheckOtherOcx() As String
        On Error Resume Next
        'THIS FUNCTION CHECKS FOR OTHER OCX THAT ARE REQUIRED BY ARK7, BUT THAT CONSTITUENT DLL DOESN'T CHECK FOR. 
        'IT DOES NOT TAKE CARE OF THEIR REGISTRATION. THAT NEED S TO HAPPEN THROUGH A SEPARATE INSTALLATION. 
        'WE TAKE IT FOUR GRANTED THAT THE OCX ARE INSTALLED IN THE WINDOWS SYSTEM32 DIRECTORY
        'SO THIS FUNCTION ALSO PROPOGATES THE PATH TO THAT DIRECTORY. THIS DIR IS FOUND WITH THE HELP OF ENVIRONMENT VARS

        Dim intCount As Short
        Dim strOcx As String
        Dim vntOcx As Object
        Dim strTemp As String
        Dim strWinPath As String
        Dim lpBuffer As New VB6.FixedLengthString(255)

        strWinPath = ""
        strOcx = ""
        strTemp = ""
        'add to this array any new ocx that are used by ARK7, that the constituent dll(s) don't check for (i.e. they don't load fail unless 
        '	the target system contains this ocx &, so is known to be missed during installation. PLEASE NOTE, THIS SHOULD JUST BE USED AS A STOP GAP
        '	MEASURE, PARTICULARLY IF USED BY ARKRPTMGR (THAT'S WHERE THE DEV IS INFER ENCE AND ALSO THAT THE SHARED FILES ARE NOT RELIABLE TO BE INSTALLED/UPDATED
        '	CORRECTLY OR AT ALL. ALSO IT IS DIFFICULT TO FIND IF ARKRPTMGR INSTALLS & REGSVR32 OCX)

        vntOcx = New Object() {"MSFLXGRD.OCX", "MSHFLXGD.OCX"}

        CheckOtherOcx = ""
        strOcx = ""
        ' Prefers the API's Windows directory and falls back to the SystemRoot environment
        ' variable. An empty fallback value shows a notice and returns "".
        If GetSysWinDir(strWinPath) Then
            strWinPath = strWinPath & "\System32\"
        Else
            If GetEnvVariable("SystemRoot", strWinPath) Then
                If Len(Trim(strWinPath)) = 0 Then
                    MsgBox("Unable to retrieve the Windows Directory for checking existence of Windows System files." & vbCrLf & "SELLETO may not work properly.", vbInformation, "SELLETO - Error")
                    Exit Function
                Else
                    strWinPath = strWinPath & "\System32\"
                End If
            Else
                Exit Function
            End If
        End If
        strOcx = ""
        For intCount = 0 To UBound(vntOcx)
            ' Hidden, read-only and system files are included in the match. Dir returns "" when
            ' nothing matches, which marks the OCX as missing.
            If Len(Dir(strWinPath & vntOcx(intCount), FileAttribute.Hidden Or _
                FileAttribute.ReadOnly Or FileAttribute.System)) = 0 Then
                strOcx = strOcx & strWinPath & vntOcx(intCount) & vbCrLf
            End If
        Next intCount

        ' Leaves the result "" unless at least one path was collected.
        If Len(strOcx) > 0 Then CheckOtherOcx = strOcx


    End Function
    ''' <summary>
    ''' Returns True and the value with null characters stripped when the API reports a nonzero
    ''' length. A missing variable or an error gives "" or False, and errors are logged.
    ''' </summary>
    Private Function GetEnvVariable(ByVal strVariableName As Object, ByRef strVariableValue As String) As Boolean
        'This Function will get the value of the specified Environment Variable
        On Error GoTo err_trap

        Dim ret As Integer
        Dim lpBuffer As New VB6.FixedLengthString(255)

        GetEnvVariable = True
        strVariableValue = ""

        'Now get the Env Variable value
        ret = GetEnvironmentVariable(CType(strVariableName, String), lpBuffer.Value, 255)

        If ret > 0 Then
            ' The fixed 255-character buffer is padded, so null characters are removed to leave
            ' only the text the API wrote.
            strVariableValue = Replace(lpBuffer.Value, vbNullChar, "")
        Else
            strVariableValue = ""
            GetEnvVariable = False
            Exit Function
        End If

        Exit Function

err_trap:
        WriteToLog(Err.Number, Err.Description, "mMain", "GetEnvVariable")
        GetEnvVariable = False
    End Function
    ''' <summary>
    ''' Returns True with strPath set to the Windows directory with nulls removed. It returns False
    ''' with strPath "" when the API returns 0, and errors are logged.
    ''' </summary>
    Public Function GetSysWinDir(ByRef strPath As String) As Boolean
        'This function gets the system directory.
        'Paste this function into any program wishing
        'to get the system or windows directory.
        On Error GoTo err_trap
        Dim ret As Integer
        Dim lpBuffer As New VB6.FixedLengthString(255)

        GetSysWinDir = True
        'Retrieve the system or Windows directory.
        ret = GetSystemWindowsDirectory(lpBuffer.Value, 255)

        'ret > 0 when success...
        If ret > 0 Then
            strPath = Replace(lpBuffer.Value, vbNullChar, "")
        Else
            strPath = ""
            GetSysWinDir = False
            Exit Function
        End If

        Exit Function

err_trap:
        WriteToLog(Err.Number, Err.Description, "mMain", "GetSysWinDir")
        GetSysWinDir = False
    End Function
    ''' <summary>
    ''' Appends one line per error: date, time, then "object-function" padded to 90 characters, the
    ''' error number, a tab and the message.
    ''' </summary>
    Public Sub WriteToLog(ByVal aErrorNumber As Integer, ByVal aErrorMessage As String, ByVal aObjectName As String, ByVal aFunctionName As String)
        'Purpose   : Logs the Error to the logfile

        On Error GoTo err_trap
        Dim iFileNo As Short
        Dim iIdxBlank As Short

        ' Called every time, so a new log file always gets its header before the first entry.
        InitLog()
        iFileNo = FreeFile()
        FileOpen(iFileNo, CurrentPath("SELLETOErrorLog.Log"), OpenMode.Append)
        ' Pads the name to column 90; for example, "mMain-GetEnvVariable" is 20 characters, giving
        ' 70 spaces. A name over 90 characters makes Space throw, and err_trap closes the file.
        iIdxBlank = 90 - Len(aObjectName & "-" & aFunctionName)
        ' Print writes no line break, so the date, the time and the PrintLine below end up on one
        ' line.
        Print(iFileNo, VB6.Format(Month(Now), "0#") & "-" & VB6.Format(DateAndTime.Day(Now), "0#") & "-" & VB6.Format(Year(Now), "####"))
        Print(iFileNo, " " & VB6.Format(Hour(Now), "0#") & ":" & VB6.Format(Minute(Now), "0#") & ":" & VB6.Format(Second(Now), "0#"))
        PrintLine(iFileNo, Space(3) & aObjectName & "-" & aFunctionName & Space((iIdxBlank)) & aErrorNumber & vbTab & aErrorMessage)
close_file:
        ' A zero handle means the failure came before FreeFile, so there is nothing to close.
        If iFileNo Then FileClose(iFileNo)
        Exit Sub
err_trap:
        Resume close_file
    End Sub
    ''' <summary>
    ''' Clears old database files, then proves that ADOX and ADODB work by building, filling and
    ''' deleting a test Jet database. Any failed step shows a message and ends the process with End.
    ''' It finishes by having the data handler check four named databases.
    ''' </summary>
    Public Sub CheckMDAC()
        On Error Resume Next
        Dim objADOX As Object
        Dim objADODB As Object
        Dim objDataHandler As Object

        '====================================
        ' Delete the existing DBs
        '====================================
        frmSplash.Lbldbcheck.Text = "Removing old information"
        frmSplash.Refresh()


        ' Lock files are removed first. Kill errors when nothing matches are ignored under Resume
        ' Next.
        Kill(CurrentPath("*.ldb"))
        Kill(CurrentPath("*.ark"))
        Kill(CurrentPath("*.mdb"))

        ' Clears any error left by Kill so it is not mistaken for an ADOX creation failure.
        Err.Clear()

        frmSplash.Lbldbcheck.Text = "Checking data access components..."
        frmSplash.Refresh()

        objADOX = CreateObject("ADOX.Catalog")

        If Not Err.Number = 0 Then
            MsgBox("Unable to create MDAC component." & vbCrLf & vbCrLf & Err.Description, MsgBoxStyle.Critical)
            ' Critical
            End
        End If

        ' ADOX Catalog.Create with a Jet 4.0 OLE DB connection string creates the empty database
        ' file.
        objADOX.Create("Provider=Microsoft.Jet.OLEDB.4.0;Data Source =" & _
            CurrentPath("Test.mdb"))

        If Not Err.Number = 0 Then
            MsgBox("Unable to create test database." & vbCrLf & vbCrLf & Err.Description, MsgBoxStyle.Critical)
            ' Critical
            Kill(CurrentPath("test.mdb"))
            objADOX = Nothing
            End
        End If

        objADOX = Nothing

        objADODB = CreateObject("ADODB.Connection")

        If Not Err.Number = 0 Then
            MsgBox("Unable to create MDAC component." & vbCrLf & vbCrLf & Err.Description, MsgBoxStyle.Critical)
            ' Critical
            End
        End If

        System.Windows.Forms.Application.DoEvents()

        ' This step is checked through OpenConnection's return value rather than Err.
        If OpenConnection(objADODB, CurrentPath("Test.mdb")) = False Then
            MsgBox("Unable to open the test database." & vbCrLf & vbCrLf & Err.Description, MsgBoxStyle.Critical)

            CloseConnection(objADODB)
            Kill(CurrentPath("test.mdb"))
            End
        End If

        System.Windows.Forms.Application.DoEvents()

        ' Jet DDL covering text, integer, boolean and memo columns, so each column type the
        ' provider needs is exercised.
        objADODB.Execute("Create table [test table] ([field one] text(12), [field two] integer, [field three] logical, [field four] Memo)")

        If Not Err.Number = 0 Then
            MsgBox("Unable to create table." & vbCrLf & vbCrLf & Err.Description, MsgBoxStyle.Critical)

            CloseConnection(objADODB)
            Kill(CurrentPath("test.mdb"))
            End
        End If

        System.Windows.Forms.Application.DoEvents()

        objADODB.Execute("insert into [test table] values ('one', 2, true,'Test')")

        If Not Err.Number = 0 Then
            MsgBox("Unable to insert data.", MsgBoxStyle.Critical)

            CloseConnection(objADODB)
            Kill(CurrentPath("test.mdb"))
            End
        End If

        CloseConnection(objADODB)
        Kill(CurrentPath("test.mdb"))
        ' Clears errors from the cleanup before the data handler step is checked.
        Err.Clear()

        frmSplash.Lbldbcheck.Text = "Checking default databases...."
        frmSplash.Refresh()

        Err.Clear()
        objDataHandler = New ARKManager70.DataHandler

        If Not Err.Number = 0 Then
            MsgBox("The dependency file, ARKManager70.dll is missing", MsgBoxStyle.Critical, "SELLETO")
            End
        End If

        ' The path must be set before CheckDB is called.
        objDataHandler.GStr_Path = CurrentPath("")

        objDataHandler.CheckDB("DomainList")
        objDataHandler.CheckDB("Filter")
        objDataHandler.CheckDB("TempScheduleInfo")
        objDataHandler.CheckDB("EvalSettings")
        objDataHandler = Nothing

    End Sub
    ''' <summary>
    ''' Runs under Resume Next, so a failed step does not stop the later ones. The order matters:
    ''' GObj_DataHandler is created before the log header or any CheckDB call needs it.
    ''' </summary>
    Public Sub Initialize()
        On Error Resume Next


        ' MkDir fails on folders that already exist; that error is ignored here.
        MkDir(CurrentPath("Export"))
        MkDir(CurrentPath("ProfileSettings"))

        'Create the global profile for the application

        gobjConnectionMGR = New FenleVex.ConnectionManager
        CreateScanProfileFromFavorites()


        '====================================
        ' CREATE THE GLOBAL OBJECT
        '====================================
        GObj_DataHandler = New ARKManager70.DataHandler
        '====================================
        ' GET ALL DOMAINS
        '====================================
        frmSplash.Lbldbcheck.Text = "Collecting Domain List...."
        frmSplash.Refresh()
        ' The same list file and table names are passed to Zap before ARKInfo fills ARKMain.lst
        ' below.
        Zap("tblDomains", CurrentPath("ARKMain.lst"), "")
        Zap("tblServers", CurrentPath("ARKMain.lst"), "")

        Zap("tblADDomains", CurrentPath("ARKMain.lst"), "")
        Zap("tblADServers", CurrentPath("ARKMain.lst"), "")

        TreeLastRefreshed = Now

        '=====================
        'Get the Domain Information so that it can be used in the following code.

        Dim objInfo As Object
        objInfo = CreateObject("ARKSupport70.ARKInfo")
        objInfo.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log")
        objInfo.GetDomainList(CurrentPath("ARKMain.lst"))
        objInfo = Nothing
        ' Only the Eval licence type loads the eval domain list. Its count is UBound+1; for
        ' example, indices 0 to 4 give 5.
        If gFennodexEvalType = FENNODEXEvalType.FennodexEvalTypeEval Then
            GetAppEvalDomainList(gvarAppEvaluationDomainList)
            If Not IsNothing(gvarAppEvaluationDomainList) Then
                SetAppEvalDomainCount(UBound(gvarAppEvaluationDomainList) + 1)
            End If

        End If
        frmSplash.Lbldbcheck.Text = "Checking connected printers..."
        frmSplash.Refresh()
        ' Reset first so the flag reflects only printers found by this run of HasPrinter.
        mdiARK.ISPrinterAvailable = False
        HasPrinter()

        'Create the Filter Database.
        GObj_DataHandler.GStr_Path = CurrentPath("")
        GObj_DataHandler.CheckDB("Filter")

        frmSplash.Lbldbcheck.Text = "Creating databases..."
        frmSplash.Refresh()
        GObj_DataHandler.CheckDB("DomainList")
    End Sub
    ''' <summary>
    ''' Sets mdiARK.ISPrinterAvailable to True if at least one installed printer is listed; with
    ''' none, the flag keeps its value.
    ''' </summary>
    Public Sub HasPrinter()
        On Error Resume Next
        Dim objDevice As Object

        For Each objDevice In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            mdiARK.ISPrinterAvailable = True

        Next
        'Objdevice gives you the name of the devices.

       
    End Sub
    ''' <summary>
    ''' Makes sure the error log exists, writing a header block only when the file is new.
    ''' </summary>
    Public Sub InitLog()

        On Error Resume Next
        Dim iFileNo As Short
        Dim IsLogFl As Boolean

        iFileNo = FreeFile()

        'Create Error Log for AR7 if it doesn't exist...
        IsLogFl = Len(Dir(CurrentPath("SELLETOErrorLog.Log"), FileAttribute.Normal)) = 0
        FileOpen(iFileNo, CurrentPath("SELLETOErrorLog.Log"), OpenMode.Append)

        If IsLogFl Then
            PrintLine(iFileNo, Space(24) & "Admin Report Kit for Windows Enterprise (SELLETO) v7.4.1" & Space(1) & "Error Log")
            PrintLine(iFileNo, "-----------------------------------------------------------------------------------------------------------")
            PrintLine(iFileNo, "Copyright © 1999-2011 Contoso Ltd. All Rights Reserved.")
            PrintLine(iFileNo, "-----------------------------------------------------------------------------------------------------------")
            PrintLine(iFileNo, "Current Server   : " & Environ("COMPUTERNAME"))
            ' Relies on GObj_DataHandler being set. Under Resume Next, a failure here skips only
            ' this line.
            PrintLine(iFileNo, "Operating System : " & GObj_DataHandler.GetOs(Environ("COMPUTERNAME")))
            PrintLine(iFileNo, "-----------------------------------------------------------------------------------------------------------")
        End If

        'Close FileNo so that it can be used later on.
        FileClose(iFileNo)
    End Sub
    ''' <summary>
    ''' Writes an empty DataSet as XML only when the settings file is absent, and silently ignores
    ''' any exception.
    ''' </summary>
    Private Sub CheckandCreateSettings(ByVal SettingsFileName As String)
        Dim objDS As DataSet
        objDS = New DataSet("ARKHIVEEXPORT")
        Try

            If Not File.Exists(CurrentPath(SettingsFileName)) Then
                objDS.WriteXml(CurrentPath(SettingsFileName))
            End If

        Catch ex As Exception

        Finally

            objDS = Nothing

        End Try
    End Sub
    ''' <summary>
    ''' Loads the saved connection profiles into ConnectionTable and marks every row "Not
    ''' Connected". A missing file or one with no tables returns early and leaves the current table
    ''' untouched.
    ''' </summary>
    Public Sub ReadExistingConnection(ByVal strFilePath As String)
        Dim objDS As New Data.DataSet("CONNECTIONPROFILE")
        Dim objDR() As Data.DataRow
        Dim objRow As DataRow
        Try
            If Not File.Exists(strFilePath) Then Exit Sub

            objDS.ReadXml(strFilePath)


            If objDS.Tables.Count <= 0 Then Exit Sub

            If objDS.Tables.Count > 0 Then
                ' If no table named "Profile Details" exists, this sets ConnectionTable to Nothing
                ' and the next line throws into the Catch.
                ConnectionTable = objDS.Tables("Profile Details")
                If ConnectionTable.Columns.Contains("Domain Name") Then
                    ' Keying on Domain Name lets rows be looked up by domain with Rows.Find.
                    ConnectionTable.PrimaryKey = New DataColumn() {ConnectionTable.Columns("Domain Name")}
                End If
                For Each objRow In ConnectionTable.Rows
                    objRow.Item("Connection Status") = "Not Connected"
                Next
            End If
            If ConnectionTable.Rows.Count <= 0 Then Exit Sub

            Exit Sub
        Catch ex As Exception
            ' In VB.NET, entering a Catch also fills the Err object, so its number and description
            ' describe the caught exception.
            WriteToLog(Err.Number, Err.Description, "SELLETO-Main", "LoadExistingConnection")
        Finally
            objDR = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Overwrites the profile file with ConnectionTable, but only if the file already exists;
    ''' otherwise nothing is written. Errors are logged.
    ''' </summary>
    Public Sub WriteExistingConnection(ByVal strFilePath As String)
        'Purpose   : Writes the connection table to the profile file.
        Try

            If Not File.Exists(strFilePath) Then Exit Sub
            ConnectionTable.WriteXml(strFilePath)


            Exit Sub
        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, "SELLETO-Main", "WriteExistingConnection")
        End Try
    End Sub


#End Region
End Module
