' Stores and reads a tip display flag and per-domain scan options through late-bound ADO
' connections and recordsets. It also keeps the check boxes of a TreeView consistent between
' parents and children. Each database routine locates its database with GObj_DataHandler.DBName,
' opens a connection, reads or writes, and closes everything. On error, each routine jumps to an
' exit label that repeats the cleanup, and all but GetTipSetting log the error through WriteToLog
' first. Among the tree helpers, the child setters push one check state down and return how many
' nodes changed. The parent setters recompute a parent as checked only when every direct child is
' checked.
Imports System
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.Serialization.Formatters.Soap.SoapFormatter
Imports System.Runtime.Serialization.Formatters.Soap


Partial Module mGlob


    ''' <summary>
    ''' Returns True only when the ShowTips field of the first row read from tblTipSetting equals
    ''' "Y". If the connection or recordset cannot be opened, or any error occurs, it returns False
    ''' without logging.
    ''' </summary>
    Public Function GetTipSetting() As Boolean
        On Error GoTo ERR_Renamed

        Dim nADOCon As Object
        Dim nRecSet As Object

        nADOCon = CreateObject("ADODB.Connection")
        nRecSet = CreateObject("ADODB.Recordset")

        If OpenConnection(nADOCon, GObj_DataHandler.DBName("Filter")) = True Then
            If OpenRecordSet(nRecSet, "Select * from tblTipSetting", nADOCon, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic) = True Then

                GetTipSetting = IIf(nRecSet("ShowTips").Value = "Y", True, False)

                CloseRecordset(nRecSet, True)
            End If
            CloseConnection(nADOCon)
        End If
' The normal path also reaches this label after closing both objects, so the close helpers run a
' second time here. On the error path they may be closing objects that are still open.
EXIT_Renamed:
        CloseRecordset(nRecSet, True)
        CloseConnection(nADOCon)
        Exit Function
ERR_Renamed:
        GetTipSetting = False
        Resume EXIT_Renamed
    End Function

    Public Sub SetTipSetting(ByRef blnTipSetting As Boolean)
        On Error GoTo ERR_Renamed

        Dim nADOCon As Object
        Dim nRecSet As Object

        nADOCon = CreateObject("ADODB.Connection")
        nRecSet = CreateObject("ADODB.Recordset")

        If OpenConnection(nADOCon, GObj_DataHandler.DBName("Filter")) = True Then
            ' The UPDATE has no WHERE clause, so every row in tblTipSetting is set.
            nADOCon.Execute("Update tblTipSetting set ShowTips = '" & IIf(blnTipSetting, "Y", "N") & "'", , adExecuteNoRecords)
            CloseConnection(nADOCon)
        End If
EXIT_Renamed:
        CloseRecordset(nRecSet, True)
        CloseConnection(nADOCon)
        Exit Sub
ERR_Renamed:
        WriteToLog(Err.Number, Err.Description, "mGlob", "SetTipSetting")
        Resume EXIT_Renamed
    End Sub

    ''' <summary>
    ''' Replaces the scan option for a domain by deleting the matching rows and then inserting one
    ''' new row. The database is the TempScheduleInfo one when called from a schedule and the
    ''' Schedule one otherwise; the table name is the same in both cases.
    ''' </summary>
    Public Sub SetDomainScanOption(ByRef strDomainName As String, ByRef iScanOption As Short, Optional ByVal strReport As String = "", Optional ByVal strTaskName As String = "", Optional ByVal blnFromSchedule As Boolean = False)
        On Error GoTo ERR_Renamed

        Dim conTemp As Object
        Dim rsTemp As Object
        Dim strSQL As String
        Dim strDBPath As String
        Dim strTableName As String

        conTemp = True
        rsTemp = True
        If blnFromSchedule = True Then
            strTableName = "tblDomainScanOption"
            strDBPath = GObj_DataHandler.DBName("TempScheduleInfo")
        Else
            strTableName = "tblDomainScanOption"
            strDBPath = GObj_DataHandler.DBName("Schedule")
        End If

        ' The delete filter narrows only by the optional values that are given. For example, with
        ' strDomainName "D1" and no report or task, every D1 row is deleted, whatever its report
        ' or task. With strReport "R1", only the D1/R1 rows go, and D1 rows for other reports
        ' remain.
        strSQL = "Delete from " & strTableName & " where [Domain Name] = " & Quotes(strDomainName)

        If ISEmpty(strReport) = False Then
            strSQL = strSQL & " And [Report Name] = " & Quotes(strReport)
        End If

        If ISEmpty(strTaskName) = False Then
            strSQL = strSQL & " And [TaskName] = " & Quotes(strTaskName)
        End If

        conTemp = CreateObject("ADODB.Connection")
        If OpenConnection(conTemp, strDBPath) = True Then
            ' The delete must run before the insert so that the new row does not sit beside an
            ' older one with the same key values.
            conTemp.Execute(strSQL, , adExecuteNoRecords)

            rsTemp = CreateObject("ADODB.Recordset")
            ' The condition 1=2 matches no rows. It opens an empty, updatable recordset whose only
            ' use is to supply the table's columns for AddNew.
            If OpenRecordSet(rsTemp, "Select * from " & strTableName & " where 1=2", conTemp, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic) = True Then
                rsTemp.AddNew()
                rsTemp("Domain Name") = strDomainName
                rsTemp("Scan Option") = iScanOption
                ' Report Name and TaskName are written only when given, so an insert without them
                ' leaves those columns at the database's default.
                If ISEmpty(strReport) = False Then rsTemp("Report Name") = strReport
                If ISEmpty(strTaskName) = False Then rsTemp("TaskName") = strTaskName
                rsTemp.Update()

                CloseRecordset(rsTemp, True)
            End If
            CloseConnection(conTemp)
        End If

EXIT_Renamed:
        CloseRecordset(rsTemp, True)
        CloseConnection(conTemp)
        Exit Sub
ERR_Renamed:
        WriteToLog(Err.Number, Err.Description, "mGlob", "SetDomainScanOption")
        Resume EXIT_Renamed
    End Sub

    ''' <summary>
    ''' Reads the scan option stored by SetDomainScanOption, using the same database choice and the
    ''' same optional filters on report and task. It returns 0 when no row matches, when the
    ''' database cannot be opened, or on error.
    ''' </summary>
    Public Function GetDomainScanOption(ByRef strDomainName As String, Optional ByRef strReport As String = "", Optional ByVal strTaskName As String = "", Optional ByVal blnFromSchedule As Boolean = False) As Short
        On Error GoTo ERR_Renamed

        Dim conTemp As Object
        Dim rsTemp As Object
        Dim strSQL As String
        Dim strDBPath As String
        Dim strTableName As String
        Dim iScanOption As Short

        conTemp = True
        rsTemp = True
        If blnFromSchedule = True Then
            strTableName = "tblDomainScanOption"
            strDBPath = GObj_DataHandler.DBName("TempScheduleInfo")
        Else
            strTableName = "tblDomainScanOption"
            strDBPath = GObj_DataHandler.DBName("Schedule")
        End If

        strSQL = " where [Domain Name] = " & Quotes(strDomainName)

        If ISEmpty(strTaskName) = False Then
            strSQL = strSQL & " And [TaskName] = " & Quotes(strTaskName)
        End If

        If ISEmpty(strReport) = False Then
            strSQL = strSQL & " And [Report Name] = " & Quotes(strReport)
        End If

        conTemp = CreateObject("ADODB.Connection")
        iScanOption = 0
        If OpenConnection(conTemp, strDBPath) = True Then
            rsTemp = CreateObject("ADODB.Recordset")
            If OpenRecordSet(rsTemp, "Select * from " & strTableName & strSQL, conTemp, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) = True Then
                ' Only the first matching row is read. If several rows match, for example when no
                ' report is given and the domain has rows for two reports, the result depends on
                ' the order in which the database returns rows.
                If Not rsTemp.EOF Then
                    iScanOption = rsTemp("Scan Option").Value
                End If
                CloseRecordset(rsTemp, True)
            End If
            CloseConnection(conTemp)
        End If

EXIT_Renamed:
        ' The result is assigned at the exit label so that the error path also returns the value
        ' read so far, which is 0 unless a row was already read.
        GetDomainScanOption = iScanOption
        CloseRecordset(rsTemp, True)
        CloseConnection(conTemp)
        Exit Function
ERR_Renamed:
        WriteToLog(Err.Number, Err.Description, "mGlob", "GetDomainScanOption")
        Resume EXIT_Renamed
    End Function

    ''' <summary>
    ''' Counts the direct children of ANode that are checked; grandchildren are not visited. The
    ''' loop reads FirstNode before testing for Nothing, so ANode must have at least one child.
    ''' </summary>
    Public Function GetChildSelCount(ByRef ANode As TreeNode) As Short
        Dim intSelCount As Short
        Dim objTmpNode As TreeNode

        objTmpNode = ANode.FirstNode

        Do While True
            If objTmpNode.Checked = True Then
                intSelCount = intSelCount + 1
            End If

            objTmpNode = objTmpNode.NextNode

            If objTmpNode Is Nothing Then
                Exit Do
            End If
        Loop

        GetChildSelCount = intSelCount
    End Function


    ''' <summary>
    ''' Sets every direct child of ANode to blnCheck and returns how many children actually changed.
    ''' For example, with three children of which one is checked and blnCheck True, it returns 2.
    ''' </summary>
    Public Function SetChildNodesCheckBox(ByRef ANode As TreeNode, ByRef blnCheck As Boolean) As Short
        Dim ACtr As Short
        Dim objTmpNode As TreeNode

        objTmpNode = ANode.FirstNode
        Do Until objTmpNode Is Nothing
            If objTmpNode.Checked <> IIf(blnCheck, True, False) Then
                ACtr = ACtr + 1
            End If
            objTmpNode.Checked = IIf(blnCheck, True, False)
            objTmpNode = objTmpNode.NextNode
        Loop

        SetChildNodesCheckBox = ACtr

    End Function


    ''' <summary>
    ''' Pushes blnCheck down up to three levels below ANode: children, grandchildren, and the
    ''' grandchildren's children. Nodes deeper than that keep their state. The return value counts
    ''' every node whose state changed. In a WinForms TreeView, each assignment to Checked also
    ''' raises the control's check events.
    ''' </summary>
    Public Function SetChildNodes(ByRef ANode As TreeNode, ByRef blnCheck As Boolean) As Short

        Dim objTmpNode As TreeNode
        Dim objTmpNode2 As TreeNode
        Dim ACtr As Short

        objTmpNode = ANode.FirstNode
        Do Until objTmpNode Is Nothing

            If objTmpNode.GetNodeCount(False) > 0 Then
                If objTmpNode.Checked Or (objTmpNode.Checked = False) Then

                    If objTmpNode.Checked <> IIf(blnCheck, True, False) Then
                        ACtr = ACtr + 1
                    End If
                    objTmpNode.Checked = IIf(blnCheck, True, False)
                End If
                objTmpNode2 = objTmpNode.FirstNode
                Do Until objTmpNode2 Is Nothing
                    If objTmpNode2.Checked Or (objTmpNode2.Checked = False) Then
                        If objTmpNode2.Checked <> IIf(blnCheck, True, False) Then
                            ACtr = ACtr + 1
                        End If
                        objTmpNode2.Checked = IIf(blnCheck, True, False)
                    End If
                    If objTmpNode2.GetNodeCount(False) > 0 Then
                        Dim objSubTmpNode As TreeNode

                        objSubTmpNode = objTmpNode2.FirstNode
                        Do Until objSubTmpNode Is Nothing
                            If objSubTmpNode.Checked Or (objSubTmpNode.Checked = False) Then
                                If objSubTmpNode.Checked <> IIf(blnCheck, True, False) Then
                                    ACtr = ACtr + 1
                                End If
                                objSubTmpNode.Checked = IIf(blnCheck, True, False)
                            End If
                            objSubTmpNode = objSubTmpNode.NextNode
                        Loop
                    Else
                        If objTmpNode2.Checked Or (objTmpNode2.Checked = False) Then
                            If objTmpNode2.Checked <> IIf(blnCheck, True, False) Then
                                ACtr = ACtr + 1
                            End If
                            objTmpNode2.Checked = IIf(blnCheck, True, False)
                        End If
                    End If
                    objTmpNode2 = objTmpNode2.NextNode
                Loop
            Else
                If objTmpNode.Checked Or (objTmpNode.Checked = False) Then
                    If objTmpNode.Checked <> IIf(blnCheck, True, False) Then
                        ACtr = ACtr + 1
                    End If
                    objTmpNode.Checked = IIf(blnCheck, True, False)
                End If
            End If

            objTmpNode = objTmpNode.NextNode
        Loop

        SetChildNodes = ACtr

    End Function

    ''' <summary>
    ''' Walks from the parent of ANode up to the root. Each ancestor becomes checked only when all
    ''' of its direct children are checked. Each ancestor is evaluated after the one below it, so a
    ''' change ripples upward. For example, a parent with four children of which three are checked
    ''' becomes unchecked, and its own parent is then judged with that parent counted as unchecked.
    ''' </summary>
    Public Sub SetParentNode(ByRef ANode As TreeNode)
        Dim objTmpNode As TreeNode

        If ANode.Parent Is Nothing Then Exit Sub

        If ANode.Checked And (ANode.Checked = False) Then Exit Sub

        objTmpNode = ANode.Parent
        Do Until objTmpNode Is Nothing
            ' Every ancestor has at least one child (the path came up through it), which meets the
            ' precondition of GetChildSelCount.
            If (objTmpNode.GetNodeCount(False)) = (GetChildSelCount(objTmpNode)) Then
                objTmpNode.Checked = True
            Else
                objTmpNode.Checked = False
            End If
            objTmpNode = objTmpNode.Parent
        Loop
    End Sub


    ''' <summary>
    ''' Same rule as SetParentNode, but only the immediate parent of ANode is updated; grandparents
    ''' are left as they are.
    ''' </summary>
    Public Sub SetParentNodeCheckBox(ByRef ANode As TreeNode)
        Dim objTmpNode As TreeNode

        If ANode.Parent Is Nothing Then Exit Sub

        objTmpNode = ANode.Parent
        If objTmpNode.GetNodeCount(False) = GetChildSelCountForCheckedTree(objTmpNode) Then
            ANode.Parent.Checked = True
        Else
            ANode.Parent.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Counts checked direct children in the same way as GetChildSelCount, with the same
    ''' requirement that ANode has at least one child.
    ''' </summary>
    Public Function GetChildSelCountForCheckedTree(ByRef ANode As TreeNode) As Short
        Dim intSelCount As Short
        Dim objTmpNode As TreeNode

        objTmpNode = ANode.FirstNode

        Do While True
            If objTmpNode.Checked = True Then
                intSelCount = intSelCount + 1
            End If

            objTmpNode = objTmpNode.NextNode

            If objTmpNode Is Nothing Then
                Exit Do
            End If
        Loop

        Return intSelCount
    End Function
    ''' <summary>
    ''' Copies display settings from GObj_DataHandler.gfrm onto the collector through late binding.
    ''' The settings copied depend on the resource kind: six share-listing values for "Resources",
    ''' and the display type for "Registrys". Any other string leaves the collector unchanged. On
    ''' error, the routine logs and then ends without resuming, so settings after the failing one
    ''' are not copied.
    ''' </summary>
    Public Sub SetResourceProperties(ByRef LObj_Collector As Object, ByRef AStr_Resource As String)
        On Error GoTo ERR_Renamed

        Select Case AStr_Resource

            Case "Resources"
                LObj_Collector.ListOfShares = GObj_DataHandler.gfrm.ListOfShares
                LObj_Collector.ListOption = GObj_DataHandler.gfrm.ListOption
                LObj_Collector.ListWhat = GObj_DataHandler.gfrm.ListWhat
                LObj_Collector.Enumerate = GObj_DataHandler.gfrm.Enumerate
                LObj_Collector.SubFolderLevel = GObj_DataHandler.gfrm.SubFolderLevel
                LObj_Collector.HideIdenticalPermissions = GObj_DataHandler.gfrm.HideIdenticalPermissions
            Case "Registrys"
                LObj_Collector.RegDisplayType = GObj_DataHandler.gfrm.DisplayType
        End Select

        Exit Sub
ERR_Renamed:
        WriteToLog(Err.Number, Err.Description, "mGlob", "SetResourceProperties")

    End Sub


End Module
