' Builds and refreshes the category trees and the popup menu of mdiARK, with two small helpers for
' deleting table rows and padding strings. LoadCategories and LoadCategoriesEx get the category
' names from the global data handler, create one helper object per category through
' CreateObjectForARKManager, and add its sub-categories as child nodes. LoadFields does the same
' for the field list of one category. Node keys are a category name, a dash, then a sub-category
' or field name, so nodes can be looked up again by key. SetMenuFor shows or hides menu items
' based on the active child's grid, and RefreshData reloads the enterprise tree on F5 and
' reselects the node that was shown.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Net.Mail
Imports System.DirectoryServices
Imports Microsoft.Win32
Imports System.Drawing.Color


Partial Module mGlob

    '----------------------------------------------------------------------
    '** Function Name  : Zap
    '** Purpose        : Delete the rows of a table in the Specific DB.
    '** Output         : True or False
    '** Created date   : 15.12.05
    '** Revision History
    '** V1.0          : 15 Dec 2005
    '----------------------------------------------------------------------

	Public Function Zap(ByVal Astr_TableName As String, ByVal Astr_DbName As String, Optional ByVal astrCondition As String = "") As Boolean
		On Error GoTo ErrHandler
		Dim lObj_Con As Object
		
		' A new late-bound connection is made for each call and closed on both the success and the
		' error path, so no connection outlives the call.
		lObj_Con = CreateObject("ADODB.Connection")
		Call OpenConnection(lObj_Con, Astr_DbName)
		' adExecuteNoRecords: no recordset is built for the delete. With
		' an empty condition no Where clause is added and every row of the table is deleted.
		lObj_Con.Execute("Delete from " & Astr_TableName & VB.IIf(Len(astrCondition) > 0, " Where " & astrCondition, ""), , adExecuteNoRecords)
		Call CloseConnection(lObj_Con)
		Zap = True
		Exit Function
' Any failure, whether opening, the SQL itself or a bad table name, ends here and is reported only
' as False, with the error details discarded.
ErrHandler: 
		Call CloseConnection(lObj_Con)
		Zap = False
	End Function
    '--------------------------------------------------------------------------
    '** Function Name  : pad
    '** Purpose        : Allow to enter your string padded to a specified width.
    '** Output         : Output in string.
    '** Created date   : 10.01.2005
    '** Revision History
    '** V1.0          : Inital version.
    '--------------------------------------------------------------------------
	Public Function Pad(ByVal aInfo As Object, ByVal aiResultWidth As Short, Optional ByVal astrAddCharacter As String = " ") As String
		Dim lstr_result As String
		Dim linLoop As Short
		Dim linAptLength As Short
		
		lstr_result = CStr(aInfo)
		linAptLength = Len(lstr_result)
		' Appends one fill character for each step from the current length up to the width, then
		' Left cuts the result to the width; "ab" with width 5 gets four spaces and becomes "ab
		' ". A longer input skips the loop and is truncated, so "abcdef" with width 3 gives "abc".
		For linLoop = linAptLength To aiResultWidth
			lstr_result = lstr_result & astrAddCharacter
		Next 
		Pad = Left(lstr_result, aiResultWidth)
	End Function
    '----------------------------------------------------------------------
    '** Function Name  : LoadCategories
    '** Purpose        : Loads Categories for computers and domains
    '** Output         : Categories TVW Loaded
    '** Created date   : 02.01.06
    '** Revision History
    '** V1.0          : 02 Jan 2006
    '----------------------------------------------------------------------
	Public Sub LoadCategories(ByRef ATree As System.Windows.Forms.TreeView, ByVal AB_ForDomain As Boolean)
		On Error GoTo ErrHandler
		Dim ItemList() As String
		Dim lint_cnt1 As Short
		Dim lstr_Chld As String
		Dim lobj_DataHandler As Object
		Dim lobj_Tmp As Object
		Dim lstrArr_Chld() As String
		Dim lstrTmp As String
		Dim lint_cnt2 As Short
		Dim lint_UbChld As Short
		
		' The local handler gets the application path here and, inside the loop, the current
		' category as gstr_resource, before it is handed to each helper object.
		lobj_DataHandler = New ARKManager70.DataHandler
		lobj_DataHandler.GStr_Path = CurrentPath("", True)
		' Category names come from the shared global handler, not the local one; AB_ForDomain
		' selects the domain list or the computer list.
		ItemList = GObj_DataHandler.ExportPlusCategories(AB_ForDomain)
		
		With ATree
			For lint_cnt1 = 0 To UBound(ItemList)
				' The helper type name is the category name without its last character, so
				' "OSInfos" asks for "OSInfo".
				lobj_Tmp = CreateObjectForARKManager(ItemList(lint_cnt1).Substring(0, Len(ItemList(lint_cnt1)) - 1))
				lstrTmp = ItemList(lint_cnt1)
				' Known names get a readable caption; any other name is shown as it stands.
				If ItemList(lint_cnt1) = "SystemInfos" Then
					lstrTmp = "System Info"
				ElseIf ItemList(lint_cnt1) = "NetworkConfigurations" Then 
					lstrTmp = "Network Configuration"
				ElseIf ItemList(lint_cnt1) = "OSInfos" Then 
					lstrTmp = "Operating System & Hot Fixes"
				ElseIf ItemList(lint_cnt1) = "PrinterInfos" Then 
					lstrTmp = "Printer Info"
				ElseIf ItemList(lint_cnt1) = "HardwareInfos" Then 
					lstrTmp = "Hardware Info"
				ElseIf ItemList(lint_cnt1) = "IEConfigurations" Then 
					lstrTmp = "Internet Explorer Configuration"
				ElseIf ItemList(lint_cnt1) = "DisplayConfigurations" Then 
					lstrTmp = "Display Configuration"
				ElseIf ItemList(lint_cnt1) = "ComputerStatusInfos" Then 
					lstrTmp = "Current Status"
				ElseIf ItemList(lint_cnt1) = "EnvironmentInfos" Then 
					lstrTmp = "Environment Info"
				End If
				
				' The raw category name is the node key and the caption is only display text, so
				' later lookups by key work whatever the caption is.
				.Nodes.Add(ItemList(lint_cnt1), lstrTmp)
				.Nodes.Item(ItemList(lint_cnt1)).ImageKey = "unchecked"
				lobj_DataHandler.gstr_resource = ItemList(lint_cnt1)
				lobj_Tmp.GObj_DataHandler = lobj_DataHandler
				
				' Categories must be read only after GObj_DataHandler is assigned on the line
				' before, because the helper reads it to list its sub-categories.
				lstrArr_Chld = lobj_Tmp.Categories
				lint_UbChld = UBound(lstrArr_Chld)
				
				For lint_cnt2 = 0 To lint_UbChld
					' The child key is the parent key, a dash and the sub-category, with
					' "Installed Applications" shortened, so it becomes for example
					' "OSInfos-Installed", while the caption keeps the full text.
					lstr_Chld = ItemList(lint_cnt1) & "-" & VB.IIf(lstrArr_Chld(lint_cnt2) = "Installed Applications", "Installed", lstrArr_Chld(lint_cnt2))
					.Nodes.Find(ItemList(lint_cnt1), True)(0).Nodes.Add(lstr_Chld, lstrArr_Chld(lint_cnt2))
					.Nodes.Find(lstr_Chld, True)(0).ImageKey = "unchecked"
				Next 
				lobj_Tmp = Nothing
			Next 
		End With
		Exit Sub
		
ErrHandler: 
		WriteToLog(Err.Number, Err.Description, "mGlob", "LoadCategories")
		' Resume Next logs the error and carries on with the statement after the one that failed,
		' so a failing category or child is skipped rather than ending the whole load.
		Resume Next
	End Sub
    '----------------------------------------------------------------------
    '** Function Name  : LoadCategoriesEx
    '** Purpose        : Loads Categories for computers and domains in reports tree
    '** Output         : Categories TVW Loaded
    '** Created date   : 02.01.06
    '** Revision History
    '** V1.0          : 02 Jan 2006
    '----------------------------------------------------------------------

	Public Sub LoadCategoriesEx(ByRef ATree As System.Windows.Forms.TreeView, ByRef RootNode As System.Windows.Forms.TreeNode, ByRef blnLoadReportsForDomain As Boolean)
		On Error GoTo ErrHandler
		Dim ItemList() As String
		Dim lint_cnt1 As Short
		Dim lstr_Chld As String
		Dim lobj_DataHandler As Object
		Dim lobj_Tmp As Object
		Dim lstrArr_Chld() As String
		Dim lstrTmp As String
		Dim lint_cnt2 As Short
		Dim lint_UbChld As Short
		
		lobj_DataHandler = New ARKManager70.DataHandler
		lobj_DataHandler.GStr_Path = CurrentPath("", True)
		ItemList = GObj_DataHandler.ExportPlusCategories(blnLoadReportsForDomain)
		
		With ATree
			For lint_cnt1 = 0 To UBound(ItemList)
				' These two names do not end in a plural "s", so removing the last character would
				' not give a type name; they are mapped to "User" and "Resource" directly.
				If ItemList(lint_cnt1) = "Users and Groups" Then
					lobj_Tmp = CreateObjectForARKManager("User")
				ElseIf ItemList(lint_cnt1) = "Shares and Resources" Then 
					lobj_Tmp = CreateObjectForARKManager("Resource")
				Else
					lobj_Tmp = CreateObjectForARKManager(ItemList(lint_cnt1).Substring(0, Len(ItemList(lint_cnt1)) - 1))
				End If
				
				lstrTmp = ItemList(lint_cnt1)
				If ItemList(lint_cnt1) = "SystemInfos" Then
					lstrTmp = "System Info"
				ElseIf ItemList(lint_cnt1) = "NetworkConfigurations" Then 
					lstrTmp = "Network Configuration"
				ElseIf ItemList(lint_cnt1) = "OSInfos" Then 
					lstrTmp = "Operating System & Hot Fixes"
				ElseIf ItemList(lint_cnt1) = "PrinterInfos" Then 
					lstrTmp = "Printer Info"
				ElseIf ItemList(lint_cnt1) = "HardwareInfos" Then 
					lstrTmp = "Hardware Info"
				ElseIf ItemList(lint_cnt1) = "IEConfigurations" Then 
					lstrTmp = "Internet Explorer Configuration"
				ElseIf ItemList(lint_cnt1) = "DisplayConfigurations" Then 
					lstrTmp = "Display Configuration"
				ElseIf ItemList(lint_cnt1) = "ComputerStatusInfos" Then 
					lstrTmp = "Current Status"
				ElseIf ItemList(lint_cnt1) = "EnvironmentInfos" Then 
					lstrTmp = "Environment Info"
				End If
				
				' Unlike LoadCategories, the nodes go under the given RootNode rather than the
				' tree's top level, and the category node itself gets no image.
				RootNode.Nodes.Add(ItemList(lint_cnt1), lstrTmp)
				
				lobj_DataHandler.gstr_resource = ItemList(lint_cnt1)
				lobj_Tmp.GObj_DataHandler = lobj_DataHandler
				
				lstrArr_Chld = lobj_Tmp.Categories
				lint_UbChld = UBound(lstrArr_Chld)
				
				For lint_cnt2 = 0 To lint_UbChld
					lstr_Chld = ItemList(lint_cnt1) & "-" & VB.IIf(lstrArr_Chld(lint_cnt2) = "Installed Applications", "Installed", lstrArr_Chld(lint_cnt2))
					' Both the image and the selected image are set to "unchecked" in the Add
					' call, so the icon does not change when the node is selected.
					RootNode.Nodes(ItemList(lint_cnt1)).Nodes.Add(lstr_Chld, lstrArr_Chld(lint_cnt2), "unchecked", "unchecked")
				Next 
				lobj_Tmp = Nothing
			Next 
		End With
		Exit Sub
		
ErrHandler: 
		WriteToLog(Err.Number, Err.Description, "mGlob", "LoadCategoriesEx")
		' As in LoadCategories, each failure is logged with this procedure's name and the loop
		' continues.
		Resume Next
	End Sub
    '----------------------------------------------------------------------
    '** Function Name  : LoadFields
    '** Purpose        : Loads choosen categories fields in a TreeView
    '** Output         : Loads TVW with  choosen categories
    '** Created date   : 02.01.06
    '** Revision History
    '** V1.0          : 02 Jan 2006
    '----------------------------------------------------------------------
	Public Sub LoadFields(ByRef ATree As System.Windows.Forms.TreeView, ByRef AStr_Category As String, ByRef AStr_Key As String)
		Dim lstrArr_Fields() As String
		Dim lint_cnt As Short
		Dim lobj_DataHandler As Object
		Dim lobj_Tmp As Object
		Dim lstr_Fields As String
		Dim lstr_FieldName As String
		
		lobj_DataHandler = New ARKManager70.DataHandler
		lobj_DataHandler.GStr_Path = CurrentPath("", True)
		' The category key must end in one extra character, as in the tree keys built above; for
		' example "HardwareInfos" makes the "HardwareInfo" helper.
		lobj_Tmp = CreateObjectForARKManager(AStr_Category.Substring(0, Len(AStr_Category) - 1))
		lobj_DataHandler.gstr_resource = AStr_Category
		' AStr_Key is passed as GStr_Tab so the helper knows which tab or sub-category its fields
		' are for.
		lobj_DataHandler.GStr_Tab = AStr_Key
		lobj_Tmp.GObj_DataHandler = lobj_DataHandler
		
		' Drawing of the whole form is frozen while the tree is rebuilt; the Finally block below
		' always unfreezes it, enables the form again and restores the cursor, even if reading
		' fields fails.
		LockWindowUpdate(ATree.FindForm.Handle.ToInt32)
		Try
		ATree.FindForm.Enabled = False
		System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
		
		ATree.Nodes.Clear()
		ATree.ImageList = mdiARK.img16by16

		lstr_Fields = lobj_Tmp.Fields
		' Fields is one comma-separated string, so each part becomes one node.
		lstrArr_Fields = Split(lstr_Fields, ",")

        For lint_cnt = 0 To UBound(lstrArr_Fields)
            ' Brackets and outer spaces are removed, so "[Total Memory]" gives the caption "Total
            ' Memory" and, for "HardwareInfos", the key "HardwareInfos-TotalMemory".
            lstr_FieldName = Trim(Replace(Replace(lstrArr_Fields(lint_cnt), "[", ""), "]", ""))
            ATree.Nodes.Add(AStr_Category & "-" & Replace(lstr_FieldName, " ", ""), lstr_FieldName, "unchecked")
        Next

        Finally
        ATree.FindForm.Enabled = True
        System.Windows.Forms.Cursor.Current = Cursors.Default
        LockWindowUpdate(0)
        End Try

		lobj_Tmp = Nothing
		lobj_DataHandler = Nothing
	End Sub
    '--------------------------------------------------------------------------
    '** Sub Name       : SetMenuFor
    '** Purpose        : Establish the Menu for a Control.
    '** Output         : Mnu.Settings of mnuPopUp has been Set
    '** Created date   : 21-Dec-2005
    '** Revision History
    '** V1.0          : Initial Version
    '--------------------------------------------------------------------------

	Public Sub SetMenuFor(ByVal AStr_Type As String, Optional ByVal x As Single = 0, Optional ByVal Y As Single = 0)
		' Any line that fails, for example when the active child has no Grd1, is skipped and the
		' menu items keep their earlier state.
		On Error Resume Next
		
		Dim lB_EnableAllExceptExport As Boolean
		Dim lB_EnableCustomFilter As Boolean
		
		With mdiARK
			If .ActiveMdiChild Is Nothing Then
				lB_EnableAllExceptExport = False
				lB_EnableCustomFilter = False
			Else
				' Preview and Export need at least one grid row; Refresh, Customize and Filter
				' need at least one column.
				lB_EnableAllExceptExport = CBool(CObj(.ActiveMdiChild).Grd1.RowCount >= 1)
				lB_EnableCustomFilter = CBool(CObj(.ActiveMdiChild).Grd1.ColumnCount > 0)
			End If
			
			' AStr_Type is compared with "Main", "Tv" and "Grid"; Refresh is hidden only for
			' "Main" and is always enabled for "Tv".
			.MnuPopupRefresh.Visible = Not (AStr_Type = "Main") 'Visibility
			.MnuPopupRefresh.Enabled = CBool(VB.IIf(AStr_Type = "Tv", True, lB_EnableCustomFilter))
			.MnuPopupSep1.Visible = Not (AStr_Type = "Main")
			.MnuPopupPreview.Visible = (AStr_Type = "Grid") 'Visibility
			.MnuPopupPreview.Enabled = lB_EnableAllExceptExport
			.MnuPopupSep2.Visible = (AStr_Type = "Grid")
			
			' The built-in report form hides Customize and Filter together with their separator,
			' and the registry form hides only Filter.
			If .ActiveMdiChild.Name = "frmBuiltinReport" Then
				.MnuPopupCustomize.Visible = False
				.MnuPopupCustomize.Enabled = False
				.MnuPopupFilter.Visible = False
				.MnuPopupFilter.Enabled = False
				.MnuPopupSep3.Visible = False
			Else
				.MnuPopupCustomize.Visible = (AStr_Type = "Grid") 
				.MnuPopupCustomize.Enabled = lB_EnableCustomFilter
				
				If .ActiveMdiChild.Name = "frmRegistry" Then
					.MnuPopupFilter.Visible = False
					.MnuPopupFilter.Enabled = False
				Else
					.MnuPopupFilter.Visible = (AStr_Type = "Grid")
					.MnuPopupFilter.Enabled = lB_EnableCustomFilter
				End If
				.MnuPopupSep3.Visible = (AStr_Type = "Grid")
			End If
			
			.MnuPopupExport.Visible = (AStr_Type = "Grid")
			.MnuPopupExport.Enabled = lB_EnableAllExceptExport
			.MnuPopupSep4.Visible = (AStr_Type = "Grid")
		End With
	End Sub

    '--------------------------------------------------------------------------
    '** Sub Name       : RefreshData
    '** Purpose        : To Recollect the data
    '** Output         : Datagrid will be updated with latest values
    '** Created date   : 20-Dec-2005
    '** Revision History
    '** V1.0          : Initial Version
    '--------------------------------------------------------------------------
	Public Sub RefreshData(ByRef KeyCode As Integer, Optional ByRef refreshWhat As SourceControlEnum = SourceControlEnum.SourceControlNothing)
		Dim lblnIsReportCategory As Boolean
        Dim lstrControl As String = ""
        
        ' Only the F5 key triggers a refresh; other key codes return at once.
        If KeyCode <> System.Windows.Forms.Keys.F5 Then Exit Sub
        If Not mdiARK.ActiveMdiChild.ActiveControl Is Nothing Then lstrControl = mdiARK.ActiveMdiChild.ActiveControl.Name
        If mdiARK.ActiveMdiChild.Name = "frmBuiltinReport" Then
            ' A built-in report collects its own data again and skips the tree reload and the node
            ' click below.
            CObj(mdiARK.ActiveMdiChild).Collect(True)
        Else
            'If called from toolbar the reports will come as Domain not relevent to current domain...
            If refreshWhat = SourceControlEnum.SourceControlTreeView Or lstrControl = "tvwEnterprise" Then
                ' These resource names mark a report category; for them no scan profile is looked
                ' up, so the full domain tree is always loaded.
                lblnIsReportCategory = (GObj_DataHandler.gstr_resource = "Domains" Or GObj_DataHandler.gstr_resource = "NetworkConfigurations" _
                                         Or GObj_DataHandler.gstr_resource = "OSInfos" Or GObj_DataHandler.gstr_resource = "PrinterInfos" Or GObj_DataHandler.gstr_resource = "HardwareInfos" _
                                         Or GObj_DataHandler.gstr_resource = "IEConfigurations" Or GObj_DataHandler.gstr_resource = "DisplayConfigurations" Or GObj_DataHandler.gstr_resource = "ComputerStatusInfos" _
                                         Or GObj_DataHandler.gstr_resource = "EnvironmentInfos")
                Dim lstrProfileName As String = Nothing
                ' The texts from the root down to the node shown, to find it again in the new tree.
                Dim lstrShown As New List(Of String)
                Dim lNode As TreeNode = CObj(mdiARK.ActiveMdiChild).tvwEnterprise.SelectedNode
                ' Walks up from the selected node to the root, inserting each caption at the
                ' front, so the list ends up in top-down order.
                Do Until lNode Is Nothing : lstrShown.Insert(0, lNode.Text) : lNode = lNode.Parent : Loop
                If Not lblnIsReportCategory Then
                    lstrProfileName = CObj(mdiARK.ActiveMdiChild).ScanProfileName()
                End If
                ' Without a profile name the whole enterprise is loaded; with one, only the
                ' domains of that profile.
                If ISEmpty(lstrProfileName) Then
                    FillTreeWithDomains(CObj(mdiARK.ActiveMdiChild).tvwEnterprise, lblnIsReportCategory, True, "computers", True)
                Else
                    LoadDomainsForProfile(lstrProfileName, CObj(mdiARK.ActiveMdiChild).tvwEnterprise, lblnIsReportCategory, True, "computers")
                End If
                CObj(mdiARK.ActiveMdiChild).tvwEnterprise.Nodes(0).Expand()
                Dim lNodes As TreeNodeCollection = CObj(mdiARK.ActiveMdiChild).tvwEnterprise.Nodes
                ' Each level is matched by caption among the children of the level before, and the
                ' deepest match becomes selected. For example, if "PC1" under "DomainA" no longer
                ' exists, "DomainA" stays selected and the walk stops.
                For Each lstrText As String In lstrShown
                    lNode = lNodes.Cast(Of TreeNode).FirstOrDefault(Function(n) n.Text = lstrText)
                    If lNode Is Nothing Then Exit For
                    CObj(mdiARK.ActiveMdiChild).tvwEnterprise.SelectedNode = lNode
                    If lNode.Nodes.Count > 0 Then lNode.Expand()
                    lNodes = lNode.Nodes
                Next
                ' The refresh time is stored on the child form, and the tab for the current
                ' resource is selected again after the reload.
                CObj(mdiARK.ActiveMdiChild).GDt_TreeLastRefresh = TreeLastRefreshed
                SetTabSel(mdiARK.ActiveMdiChild, GObj_DataHandler.gstr_resource, True)
            End If
            ' Runs for every form except the built-in report, so the grid is filled again for the
            ' current selection whether or not the tree was reloaded.
            NodeClicked(mdiARK.ActiveMdiChild, True, True)
        End If
	End Sub
End Module
