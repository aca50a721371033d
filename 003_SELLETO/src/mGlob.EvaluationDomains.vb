Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Text

Partial Module mGlob


    ''' <summary>
    ''' Appends strDomainName to the caller's list. The array is reallocated and handed back
    ''' through the ByRef argument. Duplicates are appended as they are, with no check.
    ''' </summary>
    Public Function UpdateAppEvalDomainList(ByRef varAppEvaluationDomainList As Object, _
                                           ByVal strDomainName As String) As Boolean

        'Purpose    : Updates the given reference app evaluation domain name list
        'Inputs     : varAppEvaluationDomainList,strDomainname
        'Outputs    : Return the successful state of domain names updation

        Dim sUpperBound As Short

        ' A blank or whitespace-only name is ignored, and then neither the list nor the global
        ' count changes.
        If Not ISEmpty(Trim(strDomainName)) Then
            ' The first call on an empty list creates a one-element array with upper bound 0.
            If IsNothing(varAppEvaluationDomainList) Then
                sUpperBound = 0
                ReDim varAppEvaluationDomainList(sUpperBound)
                varAppEvaluationDomainList(sUpperBound) = strDomainName
            Else
                ' The list grows by one and keeps its existing entries. For example, upper
                ' bound 1 (two names) becomes upper bound 2, and the new name goes into index
                ' 2.
                sUpperBound = UBound(varAppEvaluationDomainList)
                ReDim Preserve varAppEvaluationDomainList(sUpperBound + 1)
                varAppEvaluationDomainList(sUpperBound + 1) = strDomainName
            End If
            If Not IsNothing(varAppEvaluationDomainList) Then
                ' The count is the number of entries, not the upper bound. For example, UBound
                ' 2 gives a count of 3.
                SetAppEvalDomainCount(UBound(varAppEvaluationDomainList) + 1)
            End If
            UpdateAppEvalDomainList = True
        End If

    End Function

    ''' <summary>
    ''' Stores the count in giAppEvaluationDomainCount only when it is positive. Zero or a
    ''' negative value leaves the global unchanged and returns False.
    ''' </summary>
    Public Function SetAppEvalDomainCount(ByVal iDomainCount As Short) As Boolean
        'Purpose    : This functin set the evaluation domain count.
        'Inputs     : iDomainCount
        'Outputs    : Return the successful state of setting domain count

        'If the input of domain count is greater than zero. Set the eval app count as the given domain count
        If iDomainCount > 0 Then
            giAppEvaluationDomainCount = iDomainCount
            SetAppEvalDomainCount = True
        Else
            'if the input of domain count is not a positive values return the state as false
            SetAppEvalDomainCount = False
        End If

    End Function

    ''' <summary>
    ''' Adds one row holding strFlatDomainName to tblEvalInfo in ARKevn.dat. Every successful
    ''' call adds another row, so calling it twice stores the name twice.
    ''' </summary>
    Public Function SaveEvaluationDomainName(ByVal strFlatDomainName As String) As Boolean

        'Purpose            : This Functions used to update the application evaluation domain name
        'Inputs             : strFlatDomainName - Evaluation domain name
        'Outputs            : Return the updated state of evaluation domain name

        On Error GoTo ErrHandler

        'Variable declaration
        Dim conAppEvaluation As Object
        Dim rsEvalDomain As Object
        Dim strPathName As String

        conAppEvaluation = True
        rsEvalDomain = Nothing

        ' A blank name skips all database work and returns False.
        If Not ISEmpty(Trim(strFlatDomainName)) Then
            conAppEvaluation = CreateObject("ADODB.Connection")
            strPathName = CurrentPath("ARKevn.dat", True)
            If OpenConnection(conAppEvaluation, strPathName) Then
                rsEvalDomain = CreateObject("ADODB.Recordset")
                ' The condition 1=2 matches no rows. It opens an empty, updatable recordset
                ' that only carries the table's fields, so AddNew can be used without reading
                ' the existing rows.
                If OpenRecordSet(rsEvalDomain, "SELECT * FROM [tblEvalInfo] WHERE 1=2", conAppEvaluation, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) Then
                    rsEvalDomain.AddNew()
                    rsEvalDomain.Fields("Domain Name").Value = strFlatDomainName
                    rsEvalDomain.Update()
                    SaveEvaluationDomainName = True
                End If
            End If
        End If

' Both the success path and the error path (through Resume) reach this cleanup.
ExitHandler:
        CloseRecordset(rsEvalDomain, True)
        CloseConnection(conAppEvaluation)
        Exit Function

ErrHandler:
        WriteToLog(Err.Number, Err.Description, "mGlob", "SaveEvaluationDomainName")
        SaveEvaluationDomainName = False
        Resume ExitHandler

    End Function

    ''' <summary>
    ''' Reads the evaluation domain from tblEvalInfo into varEvaluationDomainList. At most one
    ''' name is returned, at index 0.
    ''' </summary>
    Public Function GetAppEvalDomainList(ByRef varEvaluationDomainList As Object) As Boolean

        'Purpose            : This Functions used to get the evaluation domain name list
        'Inputs             : varEvaluationDomainList
        'Outputs            : Return the sucessful state of getting evaluation domain name list

        On Error GoTo ErrHandler

        'Variable declaration
        Dim sLoop As Short
        Dim conAppEvaluation As Object
        Dim rsAppEvaluation As Object
        Dim strPathName As String

        conAppEvaluation = Nothing
        rsAppEvaluation = Nothing

        ' Stays False unless the recordset opens. A failed connection or query leaves the
        ' caller's list empty.
        GetAppEvalDomainList = False

        'get domain name list from application evaluation table
        If Not IsNothing(varEvaluationDomainList) Then
            ' The caller's list is cleared first, so a stale list is never returned when the
            ' read fails or the table is empty.
            varEvaluationDomainList = Nothing
        End If

        conAppEvaluation = CreateObject("ADODB.Connection")
        strPathName = CurrentPath("ARKevn.dat", True)
        If OpenConnection(conAppEvaluation, strPathName) Then
            rsAppEvaluation = CreateObject("ADODB.Recordset")
            rsAppEvaluation.CursorLocation = CursorLocationEnum.adUseClient

            If OpenRecordSet(rsAppEvaluation, "SELECT * FROM [tblEvalInfo]", conAppEvaluation, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                If Not rsAppEvaluation.EOF And Not rsAppEvaluation.Bof Then
                    ReDim varEvaluationDomainList(0)
                End If
                'loop thro each record and read each to get the domain names list
                sLoop = 0
                ' The limit sLoop < 1 matches the one-element array created above. Any rows
                ' after the first are ignored.
                While Not rsAppEvaluation.EOF And sLoop < 1
                    varEvaluationDomainList(sLoop) = Nvl(rsAppEvaluation.Fields("Domain Name").Value, Nothing)
                    sLoop = sLoop + 1
                    rsAppEvaluation.MoveNext()
                End While
                ' An empty table still returns True, with the list left as Nothing.
                GetAppEvalDomainList = True
            End If
        End If

ExitHandler:
        CloseRecordset(rsAppEvaluation, True)
        CloseConnection(conAppEvaluation)
        Exit Function

ErrHandler:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetAppEvalDomainList")
        GetAppEvalDomainList = False
        Resume ExitHandler

    End Function

    ''' <summary>
    ''' Returns True only when a non-blank domain name can be found for the node. A node with
    ''' any other image key, a Nothing node, or a "greencomputer" node without a parent returns
    ''' False.
    ''' </summary>
    Public Function IsValidHostSelection(ByRef objTreeNode As TreeNode) As Boolean

        'Purpose    : Validates the selected node from treeview
        'Inputs     : objTreeNode - The selected tree node
        'Outputs    : Returns value succesfull state.

        Dim blnIsDomainSelected As Boolean
        Dim strSelectedDomain As String

        'Initialise
        strSelectedDomain = ""

        If Not objTreeNode Is Nothing Then
            ' A "computers" node is itself the domain, so its own text is used.
            If objTreeNode.ImageKey = "computers" Then
                strSelectedDomain = objTreeNode.Text
            Else
                ' A "greencomputer" node takes the domain from its parent node.
                If objTreeNode.ImageKey = "greencomputer" Then
                    If Not objTreeNode.Parent Is Nothing Then
                        strSelectedDomain = objTreeNode.Parent.Text
                    End If
                End If
            End If
        End If

        If Not ISEmpty(strSelectedDomain) Then
            'to avoid the children level nodes retreiving
            IsValidHostSelection = True
        End If

    End Function

    ''' <summary>
    ''' Walks each domain node and its computer children and reads their checked state.
    ''' </summary>
    Public Function EnumerateAndValidateHostSelection(ByRef objTreeview As TreeView, _
                                           ByRef blnHasRootNode As Boolean) As Boolean
        'Purpose    : Enumerates and validates the selected nodes from treeview
        'Inputs     : objTreeview - Object of Treeview
        '             blnHasRootNode - Boolean value to check whether root node selection
        'Outputs    : Returns value succesfull state.

        On Error GoTo ErrHandler

        Dim objDomainNode As TreeNode
        Dim objComputerNode As TreeNode
        Dim blnComputerChecked As Boolean
        Dim blnDomainChecked As Boolean
        Dim blnIsHostSelected As Boolean

        'For checking the computer is selected or not

        blnComputerChecked = False

        'For checking the domain is selected or not

        blnDomainChecked = False

        ' A Nothing tree or an empty tree returns False without walking any nodes.
        If Not objTreeview Is Nothing Then
            If objTreeview.Nodes.Count > 0 Then
                'If Use Root node When Selecting Scan profile is
                'specified. Code below is to get the value of this option
                If blnHasRootNode Then
                    ' With a root node, the domains are the children of the first top-level
                    ' node. If that node does not exist, the error handler logs the failure
                    ' and the function returns False.
                    objDomainNode = objTreeview.Nodes.Item(0).FirstNode
                Else
                    objDomainNode = objTreeview.Nodes.Item(0)
                End If

                If Not objDomainNode Is Nothing Then
                    Do Until objDomainNode Is Nothing

                        objComputerNode = objDomainNode.FirstNode

                        'Loop through each computer node
                        Do Until objComputerNode Is Nothing
                            'check whether the computer node is checked or not
                            blnComputerChecked = False
                            ' With CheckBoxes on, the check box state is used. Otherwise a
                            ' node counts as checked only when its ImageKey is "checked".
                            If objTreeview.CheckBoxes Then
                                blnComputerChecked = objComputerNode.Checked
                            Else
                                blnComputerChecked = IIf(objComputerNode.ImageKey = "checked", True, False)
                            End If
                            If blnComputerChecked Then
                                If Not objComputerNode.Parent Is Nothing Then
                                    'assigning the selected domain to variable
                                    'The variable strDomainName is just used to read the value
                                    'Hence unused variable warning can be ignored
                                    Dim strDomainName As String = objComputerNode.Parent.Text
                                End If
                            End If

                            'Assigning the next computer node
                            objComputerNode = objComputerNode.NextNode
                        Loop

                        'check whether the domain node is checked or not
                        blnDomainChecked = False
                        If objTreeview.CheckBoxes Then
                            blnDomainChecked = objDomainNode.Checked
                        Else
                            blnDomainChecked = IIf(objDomainNode.ImageKey = "checked", True, False)
                        End If

                        'if Domain checked
                        If blnDomainChecked Then
                            'assigning the selected domain to variable
                            'The variable strDomainName is just used to read the value
                            'Hence unused variable warning can be ignored
                            Dim strDomainName As String = objDomainNode.Text
                        End If

                        'Assigning the next node
                        objDomainNode = objDomainNode.NextNode
                    Loop

                    'Assigning the successfull state of enumeration to function
                    If Not blnIsHostSelected Then
                        EnumerateAndValidateHostSelection = True
                    Else
                        EnumerateAndValidateHostSelection = False
                    End If
                End If
            End If
        End If
        Exit Function
ErrHandler:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "EnumerateAndValidateHostSelection")
    End Function

    Public Function IsValidScanProfileDomainList(ByVal strScanProfileName As String) As Boolean
        'Purpose    : Checks whether the domain list of the scan profile is valid for the evaluation domain list.
        'Inputs     : strScanProfileName
        'Outputs    : Return the valid state of the scan profile domain list
        On Error GoTo ErrHandler

        'variable declaration
        Dim sLoop As Integer
        Dim varProfileDomainList As Object
        Dim rsScanProfile As Object
        Dim blnIsSameDomainList As Boolean

        rsScanProfile = Nothing

        If Not ISEmpty(strScanProfileName) And Not IsNothing(gvarAppEvaluationDomainList) Then
            If GetDomainListForScanProfile(strScanProfileName, varProfileDomainList, rsScanProfile) Then
                If Not IsNothing(varProfileDomainList) Then
                    For sLoop = 0 To UBound(varProfileDomainList)
                    Next
                End If
            End If
        End If

' The result is set here so that the error path, which resumes at this label, gives the same
' answer as the normal path.
ExitHandler:
        If Not blnIsSameDomainList Then
            'assigning return state as true
            IsValidScanProfileDomainList = True
        End If
        If Not IsNothing(varProfileDomainList) Then
            varProfileDomainList = Nothing
        End If
        Exit Function

ErrHandler:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "IsValidScanProfileDomainList")
        Resume ExitHandler

    End Function

    ''' <summary>
    ''' Shows nothing when no evaluation domain list is loaded. Otherwise it names only the
    ''' entry at index 0.
    ''' </summary>
    Public Sub ShowAppEvalDomainRestrictionMessage()
        'Purpose    : Shows the evaluation version restriction warning message
        'Inputs     : NA
        'Outputs    : message will be shown to user regarding evaluation app domain restriction

        If Not IsNothing(gvarAppEvaluationDomainList) Then
            MsgBox("This evaluation version of Admin Report Kit for Windows Enterprise generates reports for a single domain only. This version generates reports only for the " & Quotes(gvarAppEvaluationDomainList(0)) & " domain (based on the domain you had selected during the first run of the application).", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SELLETO")
        End If
    End Sub

    Public Function GetDomainList(ByVal strDatabasePathName As String, ByVal blnRefreshList As Boolean) As Boolean
        'purpose    : Gets domain list from database.
        '             Whether default database or user selected database
        'controls   : NA
        'inputs     : strDatabasePathName
        'outputs    : NA
        On Error GoTo ErrHandler

        'variable declaration
        Dim strSelect As String
        Dim objArk As Object

        'initialise the state of the function with false state
        GetDomainList = False
        If Not ISEmpty(strDatabasePathName) Then
            'If true, refresh the tblDomains table and tblServers table
            If blnRefreshList Then
                ' Both tables are emptied when refreshing, so the HasData check below finds no
                ' rows and the list is fetched again.
                Zap("tblDomains", strDatabasePathName, "")
                Zap("tblServers", strDatabasePathName, "")
            End If
            strSelect = "SELECT * FROM [tblDomains]"
            ' When tblDomains already has rows, nothing is fetched and the function returns
            ' False.
            If Not HasData(strSelect, strDatabasePathName) Then
                objArk = CreateObject("ARKSupport70.ARKInfo")
                objArk.ErrorLogFileName = CurrentPath("SELLETOErrorLog.Log", True)
                objArk.GetDomainList(strDatabasePathName)
                GetDomainList = True
            End If
        End If

ExitHandler:
        objArk = Nothing
        Exit Function

ErrHandler:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetDomainList")
        Resume ExitHandler

    End Function

    ''' <summary>
    ''' Takes the computer name from a path such as "\\srv01\share". The search for "\" starts
    ''' at position 3, past the leading "\\".
    ''' </summary>
    Public Function GetComputerNameFromUncPath(ByVal strUncpath As String, ByRef strComputerName As String) As Boolean
        'Purpose    : Splits a full UNC path and extracts the server name
        'Inputs     : strUncPath - The UNC path
        '             strComputerName - Returns the server name
        'Outputs    : Returns True if the server name is extracted

        On Error GoTo ErrHandler

        'Variable declaration
        Dim intPos As Short

        'Get the outpath server name
        intPos = InStr(3, strUncpath, "\")
        ' A path with no third backslash, such as "\\srv01", returns False and leaves
        ' strComputerName unchanged.
        If intPos > 0 Then
            ' With "\\srv01\share", intPos is 8, so Mid(path, 3, 5) gives "srv01". A path that
            ' begins with "\\\" yields an empty name and still returns True.
            strComputerName = Microsoft.VisualBasic.Mid(strUncpath, 3, intPos - 3)
            GetComputerNameFromUncPath = True
        End If

ExitHandler:
        Exit Function
ErrHandler:
        WriteToLog(Err.Number, Err.Description, MODULE_NAME, "GetServerNameFromUncPath")
        GetComputerNameFromUncPath = False
        Resume ExitHandler
    End Function

    ''' <summary>
    ''' Whitespace-only text counts as empty. Trim turns Nothing into "", so Nothing also counts
    ''' as empty.
    ''' </summary>
    Public Function ISEmpty(ByVal strName As String) As Boolean
        'Purpose    : Generic Function to identify emptiness
        'inputs     : strName - The string value to check for
        'Outputs    : blnIsEmpty(True/False)

        If Trim(strName) = "" Then
            ISEmpty = True
        Else
            ISEmpty = False
        End If

    End Function

    Private Function ConvertStringTo(ByVal strSourceString As String, ByVal ConvertionType As ConversionEnum) As String

        ''purpose   : To convert any string value to the targeted conversion type
        ''controls  : NA
        ''inputs    : strSourceString,
        ''          : ConvertionType
        ''outputs   : NA
        Dim strConvertedBytesArray_FROMUNICODE As Byte()
        Dim strConvertedBytesArray_TOUNICODE As Byte()

        If ConvertionType = ConversionEnum.TOLowerCase Then
            ' ToLower and ToUpper use the current culture. A Nothing source throws here.
            Return strSourceString.ToLower()
        ElseIf ConvertionType = ConversionEnum.ToUpperCase Then
            Return strSourceString.ToUpper()
        ElseIf ConvertionType = ConversionEnum.ToUnicode Then
            strConvertedBytesArray_TOUNICODE = Encoding.Unicode.GetBytes(strSourceString)
            ' The UTF-16 bytes from the line above are treated as bytes in the system default
            ' ANSI code page and converted back to Unicode.
            strConvertedBytesArray_FROMUNICODE = Encoding.Convert(Encoding.Default, Encoding.Unicode, strConvertedBytesArray_TOUNICODE)
            Return Encoding.Unicode.GetString(strConvertedBytesArray_FROMUNICODE)
        ElseIf ConvertionType = ConversionEnum.FromUniCode Then
            ' The bytes in code page 1252 are read back as UTF-16, so each pair of input
            ' characters becomes one output character. For example, "AB" gives the bytes 41
            ' 42, which read as U+4241. An odd length leaves a single trailing byte.
            strConvertedBytesArray_FROMUNICODE = Encoding.GetEncoding(1252).GetBytes(strSourceString)
            Return Encoding.Unicode.GetString(strConvertedBytesArray_FROMUNICODE)
        Else
            ' An unrecognized conversion type returns Nothing.
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Returns a new ARKManager70 object for an exact class name. An unknown name, or a failure
    ''' while creating the object, returns Nothing, so callers must check the result.
    ''' </summary>
    Public Function CreateObjectForARKManager(ByVal strClassName As String) As Object
        'Purpose        : Creates Object for the ARK MANAGER.
        'Inputs         : strClassName
        'Outputs        : NA

        Try

            Select Case strClassName
                Case "ComputerStatusInfo"
                    CreateObjectForARKManager = New ARKManager70.ComputerStatusInfo
                Case "DataHandler"
                    CreateObjectForARKManager = New ARKManager70.DataHandler
                Case "DisplayConfiguration"
                    CreateObjectForARKManager = New ARKManager70.DisplayConfiguration
                Case "Domain"
                    CreateObjectForARKManager = New ARKManager70.Domain
                Case "Enumerator"
                    CreateObjectForARKManager = New ARKManager70.Enumerator
                Case "Event"
                    ' The name "Event" maps to the Event_Renamed class.
                    CreateObjectForARKManager = New ARKManager70.Event_Renamed
                Case "HardwareInfo"
                    CreateObjectForARKManager = New ARKManager70.HardwareInfo
                Case "IEConfiguration"
                    CreateObjectForARKManager = New ARKManager70.IEConfiguration
                Case "NetworkConfiguration"
                    CreateObjectForARKManager = New ARKManager70.NetworkConfiguration
                Case "OSInfo"
                    CreateObjectForARKManager = New ARKManager70.OSInfo
                Case "EnvironmentInfo"
                    CreateObjectForARKManager = New ARKManager70.EnvironmentInfo
                Case "Policie"
                    CreateObjectForARKManager = New ARKManager70.Policie
                Case "PrinterInfo"
                    CreateObjectForARKManager = New ARKManager70.PrinterInfo
                Case "Registry"
                    CreateObjectForARKManager = New ARKManager70.Registry
                Case "RegistryEnum"
                    CreateObjectForARKManager = New ARKManager70.RegistryEnum
                Case "Reports"
                    CreateObjectForARKManager = New ARKManager70.Reports
                Case "Resource"
                    CreateObjectForARKManager = New ARKManager70.Resource
                Case "Service"
                    CreateObjectForARKManager = New ARKManager70.Service
                Case "User"
                    CreateObjectForARKManager = New ARKManager70.User
                Case Else
                    CreateObjectForARKManager = Nothing
            End Select

        Catch ex As Exception
            WriteToLog(Err.Number, Err.Description, "Main", "CreateObjectForManager ")
            CreateObjectForARKManager = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Shows the query result in the report viewer, or exports it, depending on
    ''' iReportViewerShowType. ObjFrm is late-bound and must expose ReportHeaderName and Handle.
    ''' </summary>
    Public Function ShowReportViewer(ByVal ObjFrm As Object, _
                                   ByVal strQuery As String, _
                                   ByVal strDBFullPath As String, _
                                   ByVal iReportViewerShowType As ReportViewerShowTypeEnum, Optional ByVal FieldDisplayName As String = "Nothing") As Boolean

        'Purpose    : It performs the Show report viewer functionalities. It creates the Pelvera Report Viewer object, adds the selected
        '             columns in the platform  and generates the report viewer.

        'Inputs     : ObjFrm - Form object which contains the data for the report
        '             strQuery - query string
        '             strDBFullPath - full path of access database
        '             iReportViewerShowType - The age type of report
        'Outputs    : if report generated, returns True
        Dim blnHideProductId As Boolean
        Dim conAccess As Object
        Dim rsData As Object
        Dim ReportView As Pelvera.ReportViewer.Manager.Main
        Dim strColumn() As String
        Dim strReportheader As String
        Dim evalRestricted As Boolean
        Dim iCol As Integer
        Dim iCount As Integer
        Dim iVal As Short

        conAccess = True
        rsData = True
        ReportView = Nothing

        strReportheader = ""
        strColumn = Nothing
        iVal = 0
        Try
            'get the current Edition
            If gFennodexEvalType = FENNODEXEvalType.FennodexEvalTypeEval Then
                blnHideProductId = True 'For evaluation edition
            Else
                blnHideProductId = False 'For other editions (Full version)
            End If
            strReportheader = ObjFrm.ReportHeaderName

            ' An empty query returns False before the cursor or the window lock is changed.
            If ISEmpty(strQuery) Then
                Exit Function
            End If
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            conAccess = CreateObject("ADODB.Connection")
            rsData = CreateObject("ADODB.Recordset")
            ' Redrawing of the form is held until LockWindowUpdate(0) further down.
            LockWindowUpdate(ObjFrm.Handle.ToInt32)

            CheckEval(False)
            evalRestricted = False
            If GB_FullVersion Then
                evalRestricted = False
            Else
                evalRestricted = True
            End If

            If OpenConnection(conAccess, strDBFullPath) Then
                'open the connection
                Call Err.Clear()
                If OpenRecordSet(rsData, strQuery, conAccess, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic) Then
                    'Get the selected column names in a string array
                    If Not (FieldDisplayName = "Nothing") Then
                        ' FieldDisplayName is a tab-separated list. The first entry is
                        ' skipped, and entry i renames field i-1. For example,
                        ' "x<Tab>Host<Tab>OS" names field 0 "Host" and field 1 "OS".
                        strColumn = FieldDisplayName.Split(Chr(9))
                        ' If there are more entries than fields, the field lookup fails and
                        ' the Catch block returns False.
                        For iCount = 1 To strColumn.GetLength(0) - 1
                            'adding the display name of each column to Name property of recordset fields object
                            CallByName(rsData.Fields(iCount - 1), "Name", CallType.Let, strColumn(iCount))
                        Next
                    End If

                    'Don,t show Product ID & version in Eval version. So that value pass by evaluation

                    If iReportViewerShowType = ReportViewerShowTypeEnum.ShowReportViewWindow Then
                        If evalRestricted Then
                            ShowEvalMessageForPrint()
                        End If
                        ReportView = New Pelvera.ReportViewer.Manager.Main("Admin Report Kit for Windows Enterprise", VersionNumber, "SELLETO", CurrentPath("", False), CurrentPath("SELLETOErrorLog.Log", True), evalRestricted, gstrLicenseDisplayName, 10, True, False, True, False)
                    Else
                        ReportView = New Pelvera.ReportViewer.Manager.Main("Admin Report Kit for Windows Enterprise", VersionNumber, "SELLETO", CurrentPath("", False), CurrentPath("SELLETOErrorLog.Log", True), evalRestricted, gstrLicenseDisplayName, 10, False, True, True, False)
                    End If

                    ' The characters ":", "/" and "=" become "-". For example, "Users: A/B"
                    ' becomes "Users- A-B".
                    strReportheader = strReportheader.Replace(":", "-")
                    strReportheader = strReportheader.Replace("/", "-")
                    strReportheader = strReportheader.Replace("=", "-")
                    ReportView.AddReportHeader("Report Name", strReportheader)
                    If ReportView.CreateReportUsingRecordSet(rsData) Then
                        If iReportViewerShowType = ReportViewerShowTypeEnum.ShowReportViewWindow Then
                            If ReportView.LoadReportViewer Then
                                ' iVal is a Short, so True is stored as -1, which CBool turns
                                ' back into True.
                                iVal = True
                            End If
                        Else
                            If ReportView.LoadReportViewer Then
                                ' For export, the result counts as success only when the
                                ' viewer loads and the export dialog returns True.
                                If ReportView.ShowExportDialog() = True Then
                                    iVal = True
                                End If
                            End If
                        End If
                    End If
                End If
                Call CloseRecordset(rsData, True)
            End If
            Call CloseConnection(conAccess)
            LockWindowUpdate(0)
        Catch
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "ShowReportViewer")
            LockWindowUpdate(0)
            Call CloseRecordset(rsData, True)
            Call CloseConnection(conAccess)
            iVal = False
        Finally
            ReportView = Nothing
            ' CBool(0) is False. Any path that does not set iVal, including an exception,
            ' returns False.
            ShowReportViewer = CBool(iVal)
        End Try
    End Function

End Module
