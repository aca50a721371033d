' Builds a filter for one resource tab out of condition rows that the user edits, and saves those
' rows to tblFilter. Load takes the tab's default query and its level, domain, host and tab keys
' from GObj_DataHandler. On first activation the form reads the query's columns into cbField, the
' distinct values into cbValues and any saved conditions into lbConditions. The Add buttons, the
' toolbar and the keys Delete, 9, 0, ( and ) change the rows, and each change refreshes the
' toolbar state. OK checks that brackets balance, then replaces the saved rows for these keys with
' the list.
Imports Microsoft.VisualBasic.Compatibility

Friend Class frmFilter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Default SQL of the current resource, set in Load; LoadFields reads its columns and
    ''' LoadValues reuses its FROM clause.
    ''' </summary>
    Private MStr_Query As String
    ''' <summary>
    ''' Level, domain, host and tab, captured in Load, are the keys that select this filter's rows
    ''' in tblFilter.
    ''' </summary>
    Private MStr_Level As String
    Private MStr_Domain As String
    Private MStr_Host As String
    Private MStr_Tab As String
    ''' <summary>
    ''' Shared ADO connection and recordset used by LoadValues and UpdateRecords;
    ''' frmFilter_Activated creates them before any field is selected.
    ''' </summary>
    Private LObj_Cn, LObj_Rs As Object
    ''' <summary>
    ''' Activated fires each time the form regains focus, so this flag limits the loading work to
    ''' the first time; Load resets it.
    ''' </summary>
    Private LB_IsActivated As Boolean
    Public Const MODULE_NAME As String = "frmFilter"

    ''' <summary>
    ''' Each field change reloads its distinct values first, because LoadOperators decides from
    ''' cbValues whether comparison operators are offered.
    ''' </summary>
    Private Sub cbField_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbField.SelectedIndexChanged

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Me.Refresh()
        Call LoadValues(cbField.Text)
        Call LoadOperators()
        cbOperator.SelectedIndex = 0

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub cbField_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbField.Enter
        VB6.SetDefault(cbnAdd0, True)
    End Sub

    Private Sub cbField_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbField.Leave
        VB6.SetDefault(cbnOk, True)
    End Sub

    ''' <summary>
    ''' Both buttons share this handler; TabIndex 6 marks the AND button and anything else is OR.
    ''' The first row gets no prefix, and later rows get "AND " or "OR  ", both four characters
    ''' wide. The toolbar, SetToolBarStatus and IsValid all depend on that width and find a row's
    ''' first real character at position 5.
    ''' </summary>
    Private Sub cbnAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbnAdd0.Click, cbnAdd1.Click
        Dim LShrt_Index As Short
        LShrt_Index = eventSender.TabIndex
        If LShrt_Index = 6 Then
            cbnAdd0.Text = "AND to Filter"
        End If
        cbnAdd1.Enabled = True
        Dim LStr_Left As String
        LStr_Left = ""
        If lbConditions.Items.Count <> 0 Then
            LStr_Left = IIf(LShrt_Index = 6, "AND ", "OR  ")
        End If
        Dim LStr_Exp As String
        LStr_Exp = LStr_Left & cbField.Text & " " & cbOperator.Text & " "
        ' Null tests take no value; cbOperator_SelectedIndexChanged also hides the value box for
        ' them.
        If InStr(cbOperator.Text, "Null") = 0 Then
            Dim LInt_Type As Integer
            ' Item data holds the ADO field type that LoadFields stored. Text values are wrapped
            ' by Quotes, dates go between # marks, and other types are appended as typed, e.g.
            ' "AND [Size] > 100".
            LInt_Type = VB6.GetItemData(cbField, cbField.SelectedIndex)
            If LInt_Type = 202 Then 'adVarWChar
                LStr_Exp = LStr_Exp & Quotes(cbValues.Text)
            ElseIf LInt_Type = 7 Then 'adDate
                LStr_Exp = LStr_Exp & "#" & cbValues.Text & "#"
            Else
                LStr_Exp = LStr_Exp & cbValues.Text
            End If
        End If
        lbConditions.Items.Add(LStr_Exp)
        ' Selecting the new row raises SelectedIndexChanged, which refreshes the toolbar.
        lbConditions.SelectedIndex = lbConditions.Items.Count - 1
    End Sub

    Private Sub cbnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbnCancel.Click
        Me.Close()
    End Sub

    Private Sub cbnOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbnOk.Click

        ' Unbalanced brackets keep the form open, with the list unchanged, so the user can correct
        ' it.
        If Not IsValid() Then Exit Sub
        Call UpdateRecords()
        ' Pending messages are processed before the form closes and NodeClicked is called for the
        ' active MDI child.
        System.Windows.Forms.Application.DoEvents()
        Me.Close()
        NodeClicked(mdiARK.ActiveMdiChild, False, False)

    End Sub

    Private Sub cbOperator_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbOperator.SelectedIndexChanged

        cbValues.Visible = InStr(cbOperator.Text, "Null") = 0
        LblValues.Visible = cbValues.Visible

    End Sub

    Private Sub cbOperator_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbOperator.Enter
        VB6.SetDefault(cbnAdd0, True)
    End Sub

    Private Sub cbOperator_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbOperator.Leave
        VB6.SetDefault(cbnOk, True)
    End Sub

    Private Sub cbValues_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbValues.Enter
        VB6.SetDefault(cbnAdd0, True)
    End Sub

    Private Sub cbValues_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbValues.Leave
        VB6.SetDefault(cbnOk, True)
    End Sub

    ''' <summary>
    ''' Setting SelectedIndex to 0 raises cbField_SelectedIndexChanged, which calls LoadValues on
    ''' the shared connection fields, so those objects must exist before LoadFields.
    ''' </summary>
    Private Sub frmFilter_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        If LB_IsActivated Then Exit Sub


        LB_IsActivated = True

        cbField.Items.Clear()
        cbValues.Items.Clear()
        cbOperator.Items.Clear()
        Me.Refresh()
        ' LockWindowUpdate with the form handle suspends repainting during the list rebuild, and
        ' LockWindowUpdate(0) releases it.
        LockWindowUpdate(Me.Handle.ToInt32)

        LObj_Cn = CreateObject("ADODB.Connection")
        LObj_Rs = CreateObject("ADODB.Recordset")
        Call LoadFields()
        If cbField.Items.Count > 0 Then cbField.SelectedIndex = 0

        LockWindowUpdate(0)
        Me.Refresh()

        LockWindowUpdate(Me.Handle.ToInt32)
        Call LoadConditions()

        ' This selects the first field again after the saved conditions load; if it is already
        ' selected, no change event is raised.
        If cbField.Items.Count > 0 Then cbField.SelectedIndex = 0
        Call SetToolBarStatus()
        LockWindowUpdate(0)
    End Sub


    Private Sub frmFilter_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim LObj_FilterQry As Object
        Dim LStr_TabText As String
        LockWindowUpdate(Me.Handle.ToInt32)
        LB_IsActivated = False
        With GObj_DataHandler
            ' The object name is the resource name without its last character, e.g. "Registrys"
            ' gives "Registry"; its DefaultQuery becomes MStr_Query.
            LObj_FilterQry = CreateObjectForARKManager(.gstr_resource.SubString(0, Len(.gstr_resource) - 1))
            'set the domain/host in DH
            SetDomain_Host(CObj(mdiARK.ActiveMdiChild).tvwEnterprise, .gstr_resource)
            LObj_FilterQry.GObj_DataHandler = GObj_DataHandler
            ' Registry, folder and file resources need extra properties set before DefaultQuery is
            ' read.
            If .gstr_resource = "Registrys" Or .GStr_Tab = "Resources-Folders" Or .GStr_Tab = "Resources-Files" Then
                SetResourceProperties(LObj_FilterQry, .gstr_resource)
            End If
            MStr_Query = LObj_FilterQry.DefaultQuery
            LObj_FilterQry = Nothing
            MStr_Level = .gstr_resource
            MStr_Domain = .GStr_Domain
            MStr_Host = .gstr_host
            MStr_Tab = .GStr_Tab
            LStr_TabText = GetDisplayTabNameFromInternalTabName(MStr_Tab)
            Me.Text = "Filter" & " - " & LStr_TabText
        End With
        LockWindowUpdate(0)
    End Sub

    Private Sub frmFilter_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        LObj_Cn = Nothing
        LObj_Rs = Nothing
    End Sub

    Private Sub lbConditions_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lbConditions.SelectedIndexChanged
        Call SetToolBarStatus()
    End Sub

    Private Sub lbConditions_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles lbConditions.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Dividing KeyData by &H10000 moves the modifier bits down, so Control (&H20000) gives 2:
        ' Ctrl+Delete clears all rows and Delete alone removes the last row.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        On Error GoTo L0
        If KeyCode = System.Windows.Forms.Keys.Delete Then
            If Shift = 2 Then
                Toolbar1_ButtonClick(Toolbar1.Items("clear"), New System.EventArgs())
            Else
                Toolbar1_ButtonClick(Toolbar1.Items("delete"), New System.EventArgs())
            End If
            Exit Sub
        End If
L0:
    End Sub

    Private Sub lbConditions_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles lbConditions.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error GoTo L0
        ' The digits 9 and 0 add an opening or closing bracket, and "(" and ")" remove one; other
        ' keys fall through.
        Select Case Chr(KeyAscii)
            Case "9"
                Toolbar1_ButtonClick(Toolbar1.Items("open"), New System.EventArgs())
            Case "0"
                Toolbar1_ButtonClick(Toolbar1.Items("closeex"), New System.EventArgs())
            Case "("
                Toolbar1_ButtonClick(Toolbar1.Items("delopen"), New System.EventArgs())
            Case ")"
                Toolbar1_ButtonClick(Toolbar1.Items("delclose"), New System.EventArgs())
        End Select
L0:
        ' The typed character is written back unchanged.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Acts on the selected row, or on row 0 when nothing is selected. Bracket edits skip the
    ''' four-character AND/OR prefix on every row but the first, e.g. "OR  [A] = 1" becomes "OR
    ''' ([A] = 1".
    ''' </summary>
    Private Sub Toolbar1_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles clear.Click, closeex.Click, delclose.Click, delete.Click, delopen.Click, open.Click
        Dim Button As System.Windows.Forms.ToolStripItem = eventSender
        Dim LShrt_Index As Short
        Dim LStr_Val As String
        LShrt_Index = lbConditions.SelectedIndex
        If LShrt_Index = -1 Then LShrt_Index = 0
        LStr_Val = VB6.GetItemString(lbConditions, LShrt_Index)
        Select Case Button.Name
            Case "open"
                If LShrt_Index = 0 Then
                    LStr_Val = "(" & LStr_Val
                Else
                    LStr_Val = Microsoft.VisualBasic.Left(LStr_Val, 4) & "(" & Mid(LStr_Val, 5)
                End If
                VB6.SetItemString(lbConditions, LShrt_Index, LStr_Val)
            Case "closeex"
                VB6.SetItemString(lbConditions, LShrt_Index, LStr_Val & ")")
            Case "delopen"
                If LShrt_Index = 0 Then
                    If Microsoft.VisualBasic.Left(LStr_Val, 1) = "(" Then LStr_Val = Mid(LStr_Val, 2)
                Else
                    ' One opening bracket is removed only if it sits right after the prefix, at
                    ' position 5.
                    If Mid(LStr_Val, 5, 1) = "(" Then LStr_Val = Microsoft.VisualBasic.Left(LStr_Val, 4) & Mid(LStr_Val, 6)
                End If
                VB6.SetItemString(lbConditions, LShrt_Index, LStr_Val)
            Case "delclose"
                If Microsoft.VisualBasic.Right(LStr_Val, 1) = ")" Then VB6.SetItemString(lbConditions, LShrt_Index, Microsoft.VisualBasic.Left(LStr_Val, Len(LStr_Val) - 1))
            Case "delete"
                ' Delete always removes the last row, whatever the selection; the tooltip in
                ' Toolbar1_MouseMove names that row.
                lbConditions.Items.RemoveAt(lbConditions.Items.Count - 1)
                lbConditions.Refresh()
            Case "clear"
                lbConditions.Items.Clear()
                lbConditions.Refresh()

        End Select

        Call SetToolBarStatus()
    End Sub

    ''' <summary>
    ''' Counts, over all rows, the opening brackets at the start of each condition after its prefix
    ''' and the closing brackets at its end. Only the two totals are compared, not their order:
    ''' "([A] = 1" plus "AND [B] = 2)" gives 1 and 1 and passes. An empty list passes.
    ''' </summary>
    Public Function IsValid() As Boolean
        Dim LShrt_Index As Short
        Dim LStr_Val As String
        Dim LShrt_Open As Short
        Dim LShrt_Close As Short

        For LShrt_Index = 0 To lbConditions.Items.Count - 1
            LStr_Val = VB6.GetItemString(lbConditions, LShrt_Index)
            If LShrt_Index <> 0 Then
                LStr_Val = Mid(LStr_Val, 5)
            End If
            ' Brackets are peeled one at a time, so "((" adds 2 to the open count.
            Do While Microsoft.VisualBasic.Left(LStr_Val, 1) = "("
                LShrt_Open = LShrt_Open + 1
                LStr_Val = Mid(LStr_Val, 2)
            Loop
            Do While Microsoft.VisualBasic.Right(LStr_Val, 1) = ")"
                LShrt_Close = LShrt_Close + 1
                LStr_Val = Microsoft.VisualBasic.Left(LStr_Val, Len(LStr_Val) - 1)
            Loop
        Next
        If LShrt_Open <> LShrt_Close Then
            MsgBox("Missing brackets'()' in the expression", MsgBoxStyle.Exclamation, "SELLETO - Error")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Loads saved rows in Sno order into lbConditions. Domain and host join the WHERE clause only
    ''' when non-empty. The locals shadow the form's shared connection fields, so this method leaves
    ''' those fields untouched.
    ''' </summary>
    Private Sub LoadConditions()
        Dim LStr_SQL As String
        Dim LObj_Cn, LObj_Rs As Object
        LObj_Cn = New Object
        LObj_Rs = New Object
        Try
            LObj_Cn = CreateObject("ADODB.Connection")
            LObj_Rs = CreateObject("ADODB.RecordSet")
            If OpenConnection(LObj_Cn, GObj_DataHandler.DBName("Filter")) Then
                LStr_SQL = "Select * from tblFilter Where RLevel=" & Quotes(MStr_Level) & " And STab=" & Quotes(MStr_Tab)
                LStr_SQL = LStr_SQL & IIf(Len(MStr_Domain) = 0, "", " And [Domain Name]=" & Quotes(MStr_Domain))
                LStr_SQL = LStr_SQL & IIf(Len(MStr_Host) = 0, "", " And [Host Name]=" & Quotes(MStr_Host)) & " Order By Sno"
                If OpenRecordSet(LObj_Rs, LStr_SQL, LObj_Cn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                    lbConditions.Items.Clear()
                    Do While Not LObj_Rs.EOF
                        lbConditions.Items.Add(LObj_Rs.Fields("Conditions").Value)
                        LObj_Rs.MoveNext()
                    Loop
                End If
                ' The recordset is closed whenever the connection opened, even if opening the
                ' recordset failed.
                CloseRecordset(LObj_Rs, True)
            End If
            Call CloseConnection(LObj_Cn)
        Catch Exceptionobj As Exception
            WriteToLog(Err.Number, Err.Number, MODULE_NAME, "LoadConditions")
        Finally
            If Not LObj_Cn = Nothing Then LObj_Cn = Nothing
            If Not LObj_Rs = Nothing Then LObj_Rs = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Opens MStr_Query only to read its column metadata. Each column except long text (type 203)
    ''' becomes a bracketed cbField item, and its ADO type is kept as item data for cbnAdd_Click.
    ''' </summary>
    Private Sub LoadFields()
        Dim LShrt_Count As Short
        Dim LObj_Cn, LObj_Rs As Object
        LObj_Cn = New Object
        LObj_Rs = New Object
        Try
            LObj_Cn = CreateObject("ADODB.Connection")
            LObj_Rs = CreateObject("ADODB.RecordSet")
            If OpenConnection(LObj_Cn, GObj_DataHandler.DBName(".")) Then
                If OpenRecordSet(LObj_Rs, MStr_Query, LObj_Cn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly) Then
                    cbField.Items.Clear()
                    For LShrt_Count = 0 To LObj_Rs.Fields.Count - 1
                        If LObj_Rs.Fields(LShrt_Count).Type <> 203 Then 'adLongVarWChar
                            cbField.Items.Add("[" & LObj_Rs.Fields(LShrt_Count).Name & "]")
                            VB6.SetItemData(cbField, cbField.Items.Count - 1, LObj_Rs.Fields(LShrt_Count).Type)
                        End If
                    Next
                End If
                CloseRecordset(LObj_Rs, True)
            End If
        Catch Exceptionobj As Exception
            WriteToLog(Err.Number, Err.Description, MODULE_NAME, "LoadFields")
        Finally
            ' The connection is closed in Finally, so it closes even when reading the fields
            ' fails.
            Call CloseConnection(LObj_Cn)
        End Try
    End Sub

    ''' <summary>
    ''' The six comparison operators appear only when the field has at least one non-null value; "Is
    ''' Null" and "Is Not Null" are always offered, and the first entry is selected.
    ''' </summary>
    Private Sub LoadOperators()
        Dim LObj_cbOperator As System.Windows.Forms.ComboBox
        LObj_cbOperator = cbOperator
        With LObj_cbOperator
            .Items.Clear()
            If cbValues.Items.Count <> 0 Then
                .Items.Add("=")
                .Items.Add(">")
                .Items.Add(">=")
                .Items.Add("<")
                .Items.Add("<=")
                .Items.Add("<>")
            End If
            .Items.Add("Is Null")
            .Items.Add("Is Not Null")
            .SelectedIndex = 0
        End With
        LObj_cbOperator = Nothing
    End Sub

    ''' <summary>
    ''' Builds "Select Distinct &lt;field&gt;" plus MStr_Query from " from" onward, and fills
    ''' cbValues with every non-null result. Uses the shared connection and recordset fields.
    ''' </summary>
    Private Sub LoadValues(ByVal AStr_FieldName As String)
        Dim LShrt_Locate As Short
        Dim LShrt_Locate1 As Short
        Dim LStr_SQL As String
        Dim LStr_Value As String
        Try
            Call OpenConnection(LObj_Cn, GObj_DataHandler.DBName("."))
            ' Finds the bare field name in the query, then the nearest "." before it. Brackets are
            ' replaced by spaces so that string positions still line up with MStr_Query.
            LShrt_Locate = InStr(MStr_Query, Replace(Replace(AStr_FieldName, "[", ""), "]", ""))
            LShrt_Locate1 = InStrRev(Replace(MStr_Query, "[", " "), ".", LShrt_Locate)
            'Add tableName : to avoid column confusion with many 
            If LShrt_Locate1 <> 0 Then
                ' The table qualifier runs from the previous comma, or from the start with
                ' "Select" removed, up to the dot. For "Select F.Name, F.Size From Files F",
                ' [Name] becomes " F.[Name]" and [Size] becomes " F.[Size]".
                LShrt_Locate = InStrRev(MStr_Query, ",", LShrt_Locate1)
                If LShrt_Locate <> 0 Then
                    AStr_FieldName = Mid(MStr_Query, LShrt_Locate + 1, LShrt_Locate1 - LShrt_Locate - 1) & "." & AStr_FieldName
                Else
                    AStr_FieldName = Replace(Microsoft.VisualBasic.Left(MStr_Query, LShrt_Locate1 - 1), "Select", "") & "." & AStr_FieldName
                End If
            End If
            ' This column is selected under its alias, so the Distinct query returns it under the
            ' same bracketed name.
            If AStr_FieldName = "[Capacity (MB)]" Then AStr_FieldName = "Capacity As [Capacity (MB)]"

            LStr_SQL = "Select Distinct " & AStr_FieldName & Mid(MStr_Query, InStr(LCase(MStr_Query), " from"))
            ' Everything from "Order By" onward is cut from the value query.
            If InStr(LStr_SQL, "Order By") > 0 Then
                LStr_SQL = Microsoft.VisualBasic.Left(LStr_SQL, InStr(LStr_SQL, "Order By") - 1)
            End If
            OpenRecordSet(LObj_Rs, LStr_SQL, LObj_Cn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            cbValues.Items.Clear()
            Do While Not LObj_Rs.EOF
                If Not IsDBNull(LObj_Rs.Fields(0).Value) Then
                    LStr_Value = LObj_Rs.Fields(0).Value
                    cbValues.Items.Add(LStr_Value)
                    LStr_Value = ""
                End If
                LObj_Rs.MoveNext()
            Loop
            CloseRecordset(LObj_Rs, False) : LObj_Cn.Close()
            ' Preselects the first value only when one exists; an empty list leaves the combo box
            ' unselected.
            If cbValues.Items.Count <> 0 Then cbValues.SelectedIndex = 0
        Catch Exceptionobj As Exception
            WriteToLog(Err.Number, Err.Description, "FILTER OPERATION", "Filter Load values Returned Error")
        End Try
    End Sub

    ''' <summary>
    ''' Enables the buttons from the list contents. The OR button and the bracket and delete buttons
    ''' need at least one row. The delete-open and delete-close buttons check the selected row, or
    ''' row 0, for a bracket after its prefix or at its end.
    ''' </summary>
    Private Sub SetToolBarStatus()
        Dim LStr_CurSelection As String
        If lbConditions.Items.Count > 0 Then
            cbnAdd0.Text = "&AND to Filter"
            cbnAdd1.Enabled = True
        Else
            cbnAdd1.Enabled = False
            cbnAdd0.Text = "&Add to Filter"
        End If
        Toolbar1.Items("clear").Enabled = lbConditions.Items.Count > 0
        Toolbar1.Items("delete").Enabled = lbConditions.Items.Count > 0
        Toolbar1.Items("open").Enabled = lbConditions.Items.Count > 0
        Toolbar1.Items("closeex").Enabled = lbConditions.Items.Count > 0
        If lbConditions.Items.Count = 0 Then
            Toolbar1.Items("delclose").Enabled = False
            Toolbar1.Items("delopen").Enabled = False
            Exit Sub
        End If
        LStr_CurSelection = If(lbConditions.SelectedIndex = -1, VB6.GetItemString(lbConditions, 0), VB6.GetItemString(lbConditions, lbConditions.SelectedIndex))
        If lbConditions.SelectedIndex <= 0 Then
            Toolbar1.Items("delopen").Enabled = Microsoft.VisualBasic.Left(LStr_CurSelection, 1) = "("
        Else
            Toolbar1.Items("delopen").Enabled = Mid(LStr_CurSelection, 5, 1) = "("
        End If
        Toolbar1.Items("delclose").Enabled = Microsoft.VisualBasic.Right(LStr_CurSelection, 1) = ")"
    End Sub
    ''' <summary>
    ''' Replaces every stored row for these keys. It deletes the matches one at a time, requerying
    ''' after each Delete until EOF, then adds one row per list entry with Sno 1 to n. Domain and
    ''' host are stored even when empty.
    ''' </summary>
    Private Sub UpdateRecords()
        Dim LShrt_Index As Short
        Call OpenConnection(LObj_Cn, GObj_DataHandler.DBName("Filter"))
        ' Domain and host are added only when non-empty, matching the rows LoadConditions shows.
        Call OpenRecordSet(LObj_Rs, "Select * from tblFilter Where RLevel=" & Quotes(MStr_Level) & " And STab=" & Quotes(MStr_Tab) & IIf(Len(MStr_Domain) = 0, "", " And [Domain Name]=" & Quotes(MStr_Domain)) & IIf(Len(MStr_Host) = 0, "", " And [Host Name]=" & Quotes(MStr_Host)) & " Order By Sno", LObj_Cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
        Do While Not LObj_Rs.EOF
            LObj_Rs.Delete()
            LObj_Rs.requery()
        Loop

        For LShrt_Index = 0 To lbConditions.Items.Count - 1
            LObj_Rs.AddNew()
            LObj_Rs("RLevel") = MStr_Level
            LObj_Rs("Domain Name") = MStr_Domain
            LObj_Rs("Host Name") = MStr_Host
            LObj_Rs("STab") = MStr_Tab
            LObj_Rs("Sno") = LShrt_Index + 1
            LObj_Rs("Conditions") = VB6.GetItemString(lbConditions, LShrt_Index)
            LObj_Rs.Update()
        Next
        CloseRecordset(LObj_Rs, False) : LObj_Cn.Close()
    End Sub

    ''' <summary>
    ''' When delete is available, the tooltip names the row it will remove, always the last row of
    ''' the list.
    ''' </summary>
    Private Sub Toolbar1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Toolbar1.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = VB6.PixelsToTwipsX(eventArgs.X)
        Dim Y As Single = VB6.PixelsToTwipsY(eventArgs.Y)
        If Toolbar1.Items("delete").Enabled Then
            Toolbar1.Items("delete").ToolTipText = "Delete : " & VB6.GetItemString(lbConditions, lbConditions.Items.Count - 1)
        Else
            Toolbar1.Items("delete").ToolTipText = "Delete Condition       [Keyboard : Del]"
        End If
    End Sub

    ''' <summary>
    ''' Same column loading as LoadFields, but through the shared form-level connection and
    ''' recordset, closed here directly.
    ''' </summary>
    Private Sub LoadFields_orginal()
        Dim LShrt_Count As Short
        Try
            Call OpenConnection(LObj_Cn, GObj_DataHandler.DBName("."))
            Call OpenRecordSet(LObj_Rs, MStr_Query, LObj_Cn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            cbField.Items.Clear()
            For LShrt_Count = 0 To LObj_Rs.Fields.Count - 1
                If LObj_Rs.Fields(LShrt_Count).Type <> 203 Then 'adLongVarWChar
                    cbField.Items.Add("[" & LObj_Rs.Fields(LShrt_Count).Name & "]")
                    VB6.SetItemData(cbField, cbField.Items.Count - 1, LObj_Rs.Fields(LShrt_Count).Type)
                End If
            Next
            CloseRecordset(LObj_Rs, False) : Call LObj_Cn.Close()
        Catch Exceptionobj As Exception
            WriteToLog(Err.Number, Err.Number, MODULE_NAME, "LoadFields_orgianl")
        End Try
    End Sub

    ''' <summary>
    ''' Same condition loading as LoadConditions, but through the shared form-level connection and
    ''' recordset.
    ''' </summary>
    Private Sub LoadConditions_orgianl()
        Dim LStr_SQL As String
        Try
            Call OpenConnection(LObj_Cn, GObj_DataHandler.DBName("Filter"))
            LStr_SQL = "Select * from tblFilter Where RLevel=" & Quotes(MStr_Level) & " And STab=" & Quotes(MStr_Tab)
            LStr_SQL = LStr_SQL & IIf(Len(MStr_Domain) = 0, "", " And [Domain Name]=" & Quotes(MStr_Domain))
            LStr_SQL = LStr_SQL & IIf(Len(MStr_Host) = 0, "", " And [Host Name]=" & Quotes(MStr_Host)) & " Order By Sno"
            Call OpenRecordSet(LObj_Rs, LStr_SQL, LObj_Cn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            lbConditions.Items.Clear()
            Do While Not LObj_Rs.EOF
                lbConditions.Items.Add(LObj_Rs.Fields("Conditions").Value)
                LObj_Rs.MoveNext()
            Loop
            CloseRecordset(LObj_Rs, False) : Call LObj_Cn.Close()
        Catch Exceptionobj As Exception
            WriteToLog(Err.Number, Err.Number, MODULE_NAME, "LoadConditions_orginal")
        End Try
    End Sub

End Class
