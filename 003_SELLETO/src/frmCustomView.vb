' Lets the user pick which columns of the current resource's default query appear in a custom
' view, and saves that choice in tblCustomView keyed by level, tab, domain and host. On load the
' form copies its context from GObj_DataHandler and takes the default query from an ARK manager
' object. LoadFields then lists the query's columns, all checked, and LoadCustom unchecks any
' column missing from the saved SFields string, so LoadFields must run first. OK replaces the
' saved row and refreshes the active MDI child; the form-level connection and recordset are shared
' by all these steps.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6.Support
Friend Class frmCustomView
	Inherits System.Windows.Forms.Form
	Dim LStr_Query As String
	Dim LStr_Level As String
	Dim LStr_Domain As String
	Dim LStr_Host As String
	Dim LStr_Tab As String
	Dim LObj_Cn, LObj_Rs As Object
	''' <summary>
	''' Name of the query's first column, which is kept out of the list and prepended on save for
	''' every level except "Policies".
	''' </summary>
	Dim LStr_Default As String
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdCancel.Click
		Me.Close()
	End Sub
	
	Private Sub cmdClearAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdClearAll.Click
		SetSelected(LstFields, False)
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdOk.Click
		On Error GoTo ErrHnd
		Dim LStr_SFields As String
		Dim LInt_i As Int16
		Dim LStr_Select As String
		LStr_SFields = ""
		' Only the Policies level rejects an empty selection; other levels still save the default
		' column.
		If (LstFields.CheckedIndices.Count = 0) And (GObj_DataHandler.gstr_resource = "Policies") Then
			MsgBox("Select at least one field", MsgBoxStyle.Exclamation, "SELLETO")
			Exit Sub
		End If
		' When every item is checked, LStr_SFields stays empty, so the old row is deleted and no
		' new one is added; LoadCustom then leaves all fields checked, which restores the full
		' default view.
		If LstFields.CheckedIndices.Count <> LstFields.Items.Count Then
			For LInt_i = 0 To LstFields.Items.Count - 1
				If LstFields.GetItemChecked(LInt_i) Then
					' Bracketing each name lets LoadCustom match "[name]" with InStr; checking A
					' and C builds "[A], [C], ", which the trim further down turns into "[A],
					' [C]".
					LStr_SFields = LStr_SFields & "[" & VB6.GetItemString(LstFields, LInt_i) & "], "
				End If
			Next 
			If GObj_DataHandler.gstr_resource <> "Policies" Then
				LStr_SFields = "[" & LStr_Default & "], " & LStr_SFields
			End If
		End If
		If OpenConnection(LObj_Cn, GObj_DataHandler.DBName("CustomView")) Then
			LStr_Select = "Select * from tblCustomView Where RLevel=" & Quotes(LStr_Level) & " And STab=" & Quotes(LStr_Tab)
			' Domain and host filters are added only when non-empty, giving the same key that
			' LoadCustom reads with.
			LStr_Select = LStr_Select & IIf(Len(LStr_Domain) = 0, "", " And [Domain Name]=" & Quotes(LStr_Domain))
			LStr_Select = LStr_Select & IIf(Len(LStr_Host) = 0, "", " And [Host Name]=" & Quotes(LStr_Host))
			If OpenRecordSet(LObj_Rs, LStr_Select, LObj_Cn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic) Then
				If Not LObj_Rs.EOF Then
					' Removes the first matching row so the new row replaces it.
					LObj_Rs.Delete()
					LObj_Rs.requery()
				End If
				If VB.Len(LStr_SFields) > 0 Then
					LStr_SFields = VB.Left(LStr_SFields, VB.Len(LStr_SFields) - 2)
					LObj_Rs.AddNew()
					LObj_Rs("RLevel") = LStr_Level
					LObj_Rs("Domain Name") = LStr_Domain
					LObj_Rs("Host Name") = LStr_Host
					LObj_Rs("STab") = LStr_Tab
					LObj_Rs("SFields") = LStr_SFields
					LObj_Rs.Update()
					If Err.Number <> 0 Then
						WriteToLog(Err.Number, Err.Description, "Update RecordSetFail-CustomizeFields", "Opeartion(OK)")
						LObj_Rs.CancelUpdate()
					End If
				End If
				CloseRecordset(LObj_Rs, False)
			End If
			CloseConnection(LObj_Cn)
		End If
		' The form closes before the MDI child is refreshed and its tree node is re-evaluated.
		Me.Close()
		If mdiARK.ActiveMdiChild IsNot Nothing Then
			With CObj(mdiARK.ActiveMdiChild)
				Call SetDomain_Host(.tvwEnterprise, GObj_DataHandler.gstr_resource)
			End With
		End If
		mdiARK.ActiveMdiChild.Refresh()
		NodeClicked(mdiARK.ActiveMdiChild, False, False)
' Cleanup reached both on normal completion and through Resume after an error, so the connection
' and recordset are released either way.
L0:
		If Not (LObj_Rs Is Nothing) Then
			CloseRecordset(LObj_Rs, True)
			LObj_Rs = Nothing
		End If
		If Not (LObj_Cn Is Nothing) Then
			CloseConnection(LObj_Cn)
			LObj_Cn = Nothing
		End If
		Exit Sub
ErrHnd: 
		WriteToLog(Err.Number, Err.Description, "CustomizeFields", "Operation(Ok)")
		Resume L0
		
	End Sub
	
	Private Sub cmdSelectAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdSelectAll.Click
		SetSelected(LstFields, True)
	End Sub
	
	Private Sub frmCustomView_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		LObj_Cn = CreateObject("ADODB.Connection")
		LObj_Rs = CreateObject("ADODB.Recordset")
		Me.Text = "Custom View - " & GetDisplayTabNameFromInternalTabName(GObj_DataHandler.GStr_Tab) & ""
		Dim lObj_ARKMan As Object
		' Passes the resource name minus its last character, so "Registrys" becomes "Registry".
		lObj_ARKMan = CreateObjectForARKManager(GObj_DataHandler.gstr_resource.Substring(0, Len(GObj_DataHandler.gstr_resource) - 1))
		If mdiARK.ActiveMdiChild IsNot Nothing Then
			With CObj(mdiARK.ActiveMdiChild)
				Call SetDomain_Host(.tvwEnterprise, GObj_DataHandler.gstr_resource)
			End With
		End If
		lObj_ARKMan.GObj_DataHandler = GObj_DataHandler
		LStr_Level = GObj_DataHandler.gstr_resource
		LStr_Domain = GObj_DataHandler.GStr_Domain
		LStr_Host = GObj_DataHandler.gstr_host
		LStr_Tab = GObj_DataHandler.GStr_Tab
		' Shows the domain when one is set, otherwise the host.
		TxtServerName.Text = IIf(Len(GObj_DataHandler.GStr_Domain) = 0, GObj_DataHandler.gstr_host, GObj_DataHandler.GStr_Domain)
		' Resource properties are applied only for the registry level or the folder and file tabs,
		' before DefaultQuery is read.
		If GObj_DataHandler.gstr_resource = "Registrys" Or GObj_DataHandler.GStr_Tab = "Resources-Folders" Or GObj_DataHandler.GStr_Tab = "Resources-Files" Then
			Call SetResourceProperties(lObj_ARKMan, GObj_DataHandler.gstr_resource)
		End If
		LStr_Query = lObj_ARKMan.DefaultQuery
		lObj_ARKMan = Nothing
		LoadFields()
		LoadCustom()
	End Sub
	Private Sub frmCustomView_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		LObj_Cn = Nothing
		LObj_Rs = Nothing
	End Sub
	Private Sub LoadFields()
		Dim LInt_i As Short
		OpenConnection(LObj_Cn, GObj_DataHandler.DBName("."))
		OpenRecordSet(LObj_Rs, LStr_Query, LObj_Cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
		LstFields.Items.Clear()
		' Policies lists every column from index 0; other levels start at 1 and remember column 0
		' in LStr_Default.
		LInt_i = IIf(GObj_DataHandler.gstr_resource = "Policies", 0, 1)
		LStr_Default = IIf(LInt_i = 1, LObj_Rs.Fields(0).Name, "")
		Do While LInt_i < LObj_Rs.Fields.Count
			LstFields.Items.Add(LObj_Rs.Fields(LInt_i).Name)
			LstFields.SetItemChecked(LstFields.Items.Count - 1, True)
			LInt_i = LInt_i + 1
		Loop 
		CloseRecordset(LObj_Rs, False)
		LObj_Cn.Close()
	End Sub
	Private Sub LoadCustom()
		Dim LInt_i As Short
		Dim LStr_Select As String
		OpenConnection(LObj_Cn, GObj_DataHandler.DBName("CustomView"))
		LStr_Select = "Select SFields from tblCustomView Where RLevel=" & Quotes(LStr_Level) & " And STab=" & Quotes(LStr_Tab)
		LStr_Select = LStr_Select & IIf(Len(LStr_Domain) = 0, "", " And [Domain Name]=" & Quotes(LStr_Domain))
		LStr_Select = LStr_Select & IIf(Len(LStr_Host) = 0, "", " And [Host Name]=" & Quotes(LStr_Host))
		OpenRecordSet(LObj_Rs, LStr_Select, LObj_Cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
		While Not LObj_Rs.EOF
			For LInt_i = 0 To LstFields.Items.Count - 1
				' A field is unchecked when its bracketed name is absent from SFields; every
				' matching row is scanned, and each one can only uncheck items, never check them.
				If InStr(LObj_Rs("SFields").value, "[" & VB6.GetItemString(LstFields, LInt_i) & "]") = 0 Then LstFields.SetItemChecked(LInt_i, False)
			Next 
			LObj_Rs.MoveNext()
		End While 
		CloseRecordset(LObj_Rs, False)
		LObj_Cn.Close()
	End Sub
End Class
