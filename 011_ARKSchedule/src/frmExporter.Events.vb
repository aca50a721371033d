' Runs the scheduled export task named on the command line. Load opens the schedule database and
' reads the task's type, and for built-in tasks its category. It then sizes a progress control.
' Activated builds a data handler, runs the matching collect routine once and closes the form, and
' FormClosed releases the shared recordset and connection. mblnContinue, set in Load, decides
' whether Activated runs at all, and one recordset object is opened and closed several times in
' turn. PrintReport sends a grid to a COM preview printer, and two evaluation checks query a COM
' license object and set global flags.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmExporter
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Configures a late-bound preview object with shading, a product title, today's date and the
    ''' given title, points it at the grid, aligns the grid and prints. Any error is logged to the
    ''' log in the report export folder, and ExitHere releases the object.
    ''' </summary>
    Public Sub PrintReport(ByRef strReportTitle As String, ByRef objGrid As Object)
        'Call setup sheet and object filling
        Dim objPreview As Object
        On Error GoTo ErrTrap
        objPreview = CreateObject("ARKPreview_MSH.IobjARKPrinter_MSH")
        With objPreview
            .ProductName = "SELLETO"
            .EvalMsg = gstr_EvalMesg
            .Evalversion = False
            .FixedColShade = True
            .FixedRowShade = True
            .Title1(Space(1) & "SELLETO" & Space(1), , , 14)
            .Title3("Date :" & CStr(Today), 1, , 10)
            .TitleSeprator = True
            .SourceGrid = objGrid
            .Title2(strReportTitle, , , 10)
            Call AlignGrids(objGrid)
            .PrintReport()
        End With
ExitHere:
        objPreview = Nothing
        Exit Sub
ErrTrap:
        ' Resume ExitHere clears the error and releases the preview object, so a failure never
        ' reaches the caller.
        Call WriteToLogFile(ReportExportFolderPath("SELLETOErrorLog.Log"), Err.Number, Err.Description, "Schedule", "PrintReport", Nothing)
        Resume ExitHere
    End Sub

    Private Sub frmExporter_Activated1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        On Error Resume Next
        ' Load clears mblnContinue when the schedule database is missing, and End then stops the
        ' whole process rather than just this form. With Resume Next, any step below that fails is
        ' skipped and the sequence carries on.
        If mblnContinue = False Then End

        ' Activated fires each time the form gains focus, so this flag limits the collection to
        ' the first activation.
        If Me.IsActivated Then Exit Sub
        Me.IsActivated = True

        WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), 0, "Schedule Start - " & mstr_SrcTask, "Schedule", "Activate", Nothing)
        ' Hides the caret in the two status text boxes, passing each handle as a 32-bit integer.
        Dim ptr As IntPtr = txtStatus.Handle
        HideCaret(ptr.ToInt32())
        Dim ptr1 As IntPtr = txtFolderName.Handle
        HideCaret(ptr1.ToInt32())

        'CollectReport'
        mobjScheduledReportsRs.Open("Select * From tblScheduledReports Where lcase(TaskName) = " & Quotes(LCase(mstr_SrcTask)), mobj_Cn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)

        ' The handler is given this form and Grd1, and the tblScheduledReports rows opened just
        ' above stay open while the collect routines run.
        gobj_DataHandler = New ARKManager70.DataHandler
        With gobj_DataHandler
            .GStr_Interactive = "N"
            .GFrm = Me
            .GGrid = Grd1
            ' Archive.src and its history table (MaintainHistoryInMDB) are made on the first run.
            ' The path is cleared again, as each collect sets its own before it kills its *.ark.
            .GStr_Path = CurrentPath("")
            .CheckDb("Archive")
            .GStr_Path = ""
        End With

        ' Standard tasks always take the standard collect. A built-in task whose category is
        ' neither Reports nor Permissions collects nothing here.
        If mstr_SrcTaskType = "Standard" Then
            CollectStandardReport()
        Else
            If mScheduledReportCategory = clsScheduler.ScheduledReportCategory.Reports Then
                CollectBuiltinReport()
            ElseIf mScheduledReportCategory = clsScheduler.ScheduledReportCategory.Permissions Then
                CollectBuiltinPermissionsReport()
            End If
        End If

        ' Me.Close raises FormClosed, which closes the shared recordset and connection.
        gobj_DataHandler = Nothing
        WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), 0, "Schedule End - " & mstr_SrcTask, "Schedule", "Activate", Nothing)
        Me.Close()
    End Sub

    Private Sub frmExporter_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Flags are reset before any early exit, so Activated sees a consistent state.
        Me.IsActivated = False
        mblnContinue = True
        blnfrmLoaded = True
        ' Only Built-in tasks set the category below, so a Standard task keeps 0 (Resources) and
        ' gets the progress setup over its tblSchedules rows.
        mScheduledReportCategory = 0
        ' The task name is the whole command-line text. Both sides are lower-cased in the queries,
        ' so "Nightly" matches a TaskName of "NIGHTLY".
        mstr_SrcTask = VB.Command()
        Me.Text = "SELLETO - Power Export Task - " & mstr_SrcTask
        mblnContinue = True
        ' If the schedule database file is not found, the failure is logged and mblnContinue is
        ' cleared, which makes Activated end the process.
        If Len(Dir(CurrentPath("ARKInfo.src", True), FileAttribute.Normal)) = 0 Then
            Call WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), 0, "Could not find the Schedule information database.", "Schedule", "form_load", Nothing)
            mblnContinue = False
            Exit Sub
        End If
        LblStatus.Text = "Initializing..."
        txtStatus.Text = "Initializing..."
        ' When no tblScheduleMain row matches, the process ends before any connection is opened.
        If Not HasData("Select * from tblScheduleMain where lcase(TaskName) = " & Quotes(LCase(mstr_SrcTask)), CurrentPath("ARKInfo.src", True)) Then
            End
        End If

        ' These late-bound ADO objects are shared with Activated and FormClosed. The client-side
        ' cursor lets RecordCount give a real count below.
        mobj_Cn = CreateObject("ADODB.Connection")
        mobjScheduledReportsRs = CreateObject("ADODB.Recordset")
        mobj_Cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CurrentPath("ARKInfo.src", True))
        mobjScheduledReportsRs.CursorLocation = CursorLocationEnum.adUseClient

        mobjScheduledReportsRs.Open("Select * from tblScheduleMain where lcase(TaskName) = " & Quotes(LCase(mstr_SrcTask)), mobj_Cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        ' TaskType comes from the first matching row. The recordset is closed straight after so
        ' the same object can be reopened.
        mstr_SrcTaskType = (mobjScheduledReportsRs("TaskType").value)

        mobjScheduledReportsRs.Close()

        If mstr_SrcTaskType = "Built-in" Then
            ' For built-in tasks this call fills the category and both list-selection flags
            ' through its arguments.
            GetScheduledReportUserAndShareListSelectionProperties(mstr_SrcTask, CurrentPath("ARKInfo.src", True), mScheduledReportCategory, mblnHasReportRequiringUsersListSelection, mblnHasReportRequiringSharesListSelection)
        End If

        ' Resources (also every Standard task) and Reports need tblSchedules rows. Without any,
        ' the close handler is called directly to release the ADO objects, and End stops the
        ' process.
        If mScheduledReportCategory = clsScheduler.ScheduledReportCategory.Resources Or mScheduledReportCategory = clsScheduler.ScheduledReportCategory.Reports Then
            mobjScheduledReportsRs.Open("Select * From tblSchedules Where lcase(TaskName) = " & Quotes(LCase(mstr_SrcTask)), mobj_Cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            If mobjScheduledReportsRs.EOF Then
                Call frmExporter_FormClosed(Me, New System.Windows.Forms.FormClosedEventArgs(System.Windows.Forms.CloseReason.UserClosing))
                End
            End If
            objFennodexProgressControl = New FennodexProgressControl
            objFennodexProgressControl.Initialize()
            ' Two progress units per schedule row, so 5 rows give a maximum of 10.
            objFennodexProgressControl.Maximum = mobjScheduledReportsRs.recordcount() * 2
            mobjScheduledReportsRs.Close()
            txtStatus.Visible = False
            txtFolderName.Visible = False
            fennodexProgBar.Visible = True
            LblStatus.Visible = True
        ElseIf mScheduledReportCategory = clsScheduler.ScheduledReportCategory.Permissions Then
            txtStatus.Text = ""
            txtFolderName.Text = ""
            txtStatus.Visible = True
            txtFolderName.Visible = True
            LblStatus.Visible = False
            objFennodexProgressControl = New FennodexProgressControl
            objFennodexProgressControl.Initialize()
            objFennodexProgressControl.Maximum = 6
        End If

    End Sub
	''' <summary>
	''' Asks the license object for the evaluation type. Type 0 returns False. Any other type sets
	''' mblnContinue and returns True. Type 1 also builds gstr_EvalMesg from GetTotalPeriod and
	''' clears gblnFullVersion, while types 2 to 4 set gblnFullVersion. Any error shows a message
	''' and returns False.
	''' </summary>
	Private Function CheckEval() As Boolean
		On Error GoTo ErrHnd
		
		
		Dim objEval As Object
		Dim intEvalType As Short
		Dim DaysLeft As Short
		objEval = CreateObject("FennodexARK70Lic.Fennodex_ARK70Evaluation")
		If Not objEval Is Nothing Then
			With objEval
				.SetAppPath(CurrentPath("", True))
				.ProductLongName = ("Admin Report Kit for Windows Enterprise")
				.ProductShortName = ("SELLETO")
				.ProductVersion = ("7.4.1")
				.SetCopyrightString("Copyright © 1999-2011 Pelvera Software Systems Private Limited. All Rights Reserved.")
				.SetProductTitle("Admin Report Kit for Windows Enterprisev7.4.1")
				'Find out type of evaluation
				DaysLeft = 1
				intEvalType = .Evaluation("SELLETO", "7.4.1", DaysLeft)
				If intEvalType = 0 Then
					objEval = Nothing
					CheckEval = False
					Exit Function
				Else
					mblnContinue = True
					
				End If
				Select Case intEvalType
					Case 1
                        gstr_EvalMesg = "This is a " & objEval.GetTotalPeriod & "-day evaluation of " & "Admin Report Kit for Windows Enterprise" & "."
						gblnFullVersion = False
					Case 2, 3, 4
						gblnFullVersion = True
				End Select
			End With
			objEval = Nothing
			CheckEval = True
			Exit Function
		End If
		' Reached only when the object is Nothing, so the function returns its default of False.
		Exit Function
		
ErrHnd: 
		
		Call MsgBox("System has not been configured properly.", MsgBoxStyle.Exclamation, "SELLETO - Schedule")
		If Not objEval Is Nothing Then
			objEval = Nothing
		End If
		CheckEval = False
	End Function
	
	''' <summary>
	''' The result is inverted: corporate, full and full-feature types set GB_FullVersion and return
	''' False, and every other type returns True. When registering, a result of 0 leaves the
	''' previous gFennodexEvalType in place.
	''' </summary>
	Public Function CheckEvalForPowerExport(Optional ByVal blnRegisterProduct As Boolean = False) As Boolean
		
		On Error GoTo CheckEvalErr
		
		Dim blnNotExpired As Boolean
		Dim objFennodexEvaluation As Object
		Dim intEvalType As Short
		Dim DaysLeft As Short
		
		objFennodexEvaluation = CreateObject("FennodexARK70Lic.Fennodex_ARK70Evaluation")
		If Not objFennodexEvaluation Is Nothing Then
			With objFennodexEvaluation
				.SetAppPath(CurrentPath("", True))
				.PRODUCTLONGNAME = ("Admin Report Kit for Windows Enterprise")
				.ProductShortName = ("SELLETO")
				.ProductVersion = ("7.4.1")
				.SetCopyrightString("Copyright © 1999-2011 Pelvera Software Systems Private Limited. All Rights Reserved.")
				.SetProductTitle("Admin Report Kit for Windows Enterprisev7.4.1")
				If blnRegisterProduct Then
					intEvalType = .RegisterProduct()
					If intEvalType <> 0 Then
						gFennodexEvalType = intEvalType
					End If
				Else
					'Determine whether the registration is valid or not
					DaysLeft = 1
					gFennodexEvalType = .Evaluation("SELLETO", "7.4.1", DaysLeft)
				End If
                ' The expiry flag is stored globally whichever branch ran above.
                gblnEvalExpired = .IsEvalPeriodExpired
                If gblnEvalExpired = False Then blnNotExpired = True

                If gFennodexEvalType = FENNODEXEvalType.FennodexEvalTypeCorporate Or gFennodexEvalType = FENNODEXEvalType.FennodexEvalTypeFull Or gFennodexEvalType = FENNODEXEvalType.FennodexEvalTypeFullFeature Then
                    GB_FullVersion = True
                    CheckEvalForPowerExport = False
                Else
                    GB_FullVersion = False
                    CheckEvalForPowerExport = True
                End If
			End With
		End If

' The normal path falls through to this label, which only releases the object.
ErrHnd: 
        objFennodexEvaluation = Nothing
		Exit Function
		
' The error path shows a message and resumes at ErrHnd, so the function returns its default of
' False.
CheckEvalErr: 
		
		MsgBox("System has not been configured properly.", MsgBoxStyle.Exclamation, "SELLETO - Schedule")
		If Not objFennodexEvaluation Is Nothing Then
			objFennodexEvaluation = Nothing
		End If
		blnNotExpired = False
		Resume ErrHnd
		
	End Function
	
	''' <summary>
	''' A backslash is added only when StartupPath lacks one, so "C:\App" and "x.log" give
	''' "C:\App\x.log". With IncludeBackSlash False, the name is appended as is.
	''' </summary>
	Public Function ProgramFilePath(ByRef AStr_FileName As String, Optional ByVal IncludeBackSlash As Boolean = True) As String
        If IncludeBackSlash = True Then
            ProgramFilePath = Application.StartupPath & VB.IIf(VB.Right(Application.StartupPath, 1) <> "\", "\", "") & AStr_FileName
        Else
            ProgramFilePath = Application.StartupPath & AStr_FileName
        End If
	End Function
	''' <summary>
	''' Also called directly from Load before End, so the recordset and connection are released on
	''' that path too.
	''' </summary>
	Private Sub frmExporter_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		
		CloseRecordset(mobjScheduledReportsRs, True)
		CloseConnection(mobj_Cn)
	End Sub
	

End Class
