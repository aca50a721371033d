' Defines plain data holders for report options, export and mail settings, scheduled tasks,
' schedule timing and shared folder selection. Each constructor calls a Class_Initialize_Renamed
' routine that sets the defaults. ReportSettings, ScheduledTask and ScheduleInfo expose that reset
' publicly, so one instance can be cleared and reused. The classes only store values, and any
' field a reset does not touch keeps its declared or .NET default.
Option Strict Off
Option Explicit On
''' <summary>
''' New sets only four non-default values: MaximumServerSelection to -1, AllowDomainSelection and
''' EnableApplyToOption to True, and the host selection setting to
''' PowerExportActionDefaultHostSelection. Every other field starts False, 0 or Nothing.
''' </summary>
Friend Class ReportInfo
    Inherits Object

    'this class provides data structure for information pertaining
    'to each report
    'current object variables
    Public Property Currentstep As Integer = 0
    Public Property OperationMode As Boolean
    Private blnLoadOnlyDomain As Boolean
    Private blnIsStandardReport As Boolean
    ''' <summary>
    ''' Kept as Object and cast back to TreeView in the ReportsTreeview getter. The setter accepts
    ''' only a TreeView, so the cast always sees a TreeView or Nothing.
    ''' </summary>
    Private objReportsTree As Object
    Private strReportName As String
    Private strReportID As String
    Private blnIsDomainReport As Boolean
    Private blnAllowDomainSelection As Boolean
    ''' <summary>
    ''' Starts at -1 from Class_Initialize_Renamed rather than 0, so MaximumServerSelection reads -1
    ''' until a caller sets it.
    ''' </summary>
    Private iMaxServers As Short

    Private blnEnableApplyToOption As Boolean
    'used to indicate whether report will enumerate users or groups
    Private objHostSelDescSetting As ReportInfo.PowerExportActionEnum

    ''' <summary>
    ''' Backs EnumObjectType, which stays Nothing until a caller sets it.
    ''' </summary>
    Private strEnumObjectType As String

    ''' <summary>
    ''' Values 0, 1 and 2 are stored through HostSelectionDescriptionType, and 0 is the value the
    ''' constructor assigns. Member names must be referenced exactly as declared, including
    ''' PowerExoprtActionSharedFolderSelection.
    ''' </summary>
    Enum PowerExportActionEnum
        PowerExportActionDefaultHostSelection = 0
        PowerExportActionUserAndGroupSelection = 1
        PowerExoprtActionSharedFolderSelection = 2
    End Enum

    Public Property LoadOnlyDomain() As Boolean
        Get
            LoadOnlyDomain = blnLoadOnlyDomain

        End Get
        Set(ByVal Value As Boolean)
            blnLoadOnlyDomain = Value
        End Set
    End Property

    Public Property IsStandardReport() As Boolean
        Get
            IsStandardReport = blnIsStandardReport
        End Get
        Set(ByVal Value As Boolean)
            blnIsStandardReport = Value
        End Set
    End Property

    Public Property ReportsTreeview() As System.Windows.Forms.TreeView
        Get
            ReportsTreeview = CType(objReportsTree, System.Windows.Forms.TreeView)

        End Get
        Set(ByVal Value As System.Windows.Forms.TreeView)
            objReportsTree = Value
        End Set
    End Property

    Public Property ReportName() As String
        Get
            ReportName = strReportName
        End Get
        Set(ByVal Value As String)
            strReportName = Value
        End Set
    End Property

    Public Property ReportID() As String
        Get
            ReportID = strReportID
        End Get
        Set(ByVal Value As String)
            strReportID = Value
        End Set
    End Property

    Public Property IsDomainReport() As Boolean
        Get
            IsDomainReport = blnIsDomainReport
        End Get
        Set(ByVal Value As Boolean)
            blnIsDomainReport = Value
        End Set
    End Property


    ''' <summary>
    ''' Backed by blnIsPermissionsReport, which is declared further down. Declaration order has no
    ''' effect in VB, and the flag starts False.
    ''' </summary>
    Public Property IsPermissionsReport() As Boolean
        Get
            IsPermissionsReport = blnIsPermissionsReport
        End Get
        Set(ByVal Value As Boolean)
            blnIsPermissionsReport = Value
        End Set
    End Property


    Public Property AllowDomainSelection() As Boolean
        Get
            AllowDomainSelection = blnAllowDomainSelection
        End Get
        Set(ByVal Value As Boolean)
            blnAllowDomainSelection = Value
        End Set
    End Property

    Public Property MaximumServerSelection() As Short
        Get
            MaximumServerSelection = iMaxServers
        End Get
        Set(ByVal Value As Short)
            iMaxServers = Value
        End Set
    End Property

    Public Property EnableApplyToOption() As Boolean
        Get
            EnableApplyToOption = blnEnableApplyToOption
        End Get
        Set(ByVal Value As Boolean)
            blnEnableApplyToOption = Value
        End Set
    End Property


    Private blnIsPermissionsReport As Boolean
    Public Property EnumObjectType() As String
        Get
            EnumObjectType = strEnumObjectType
        End Get
        Set(ByVal Value As String)
            strEnumObjectType = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs once from New. The enum assignment equals the zero value the field would hold anyway,
    ''' so only the other three lines change the starting state.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        iMaxServers = -1

        blnAllowDomainSelection = True
        blnEnableApplyToOption = True


        objHostSelDescSetting = PowerExportActionEnum.PowerExportActionDefaultHostSelection

    End Sub

    ' Class_Initialize event is raised as soon as the object is
    ' instantiated, and the Terminate event is raised just before
    ' the object is discarded. Code to initialize object variables
    ' goes in Class_Initialize. Code to free object references goes
    ' in Class_Terminate. The syntax is different from VB, but
    ' operation is the same.
    Public Property HostSelectionDescriptionType() As PowerExportActionEnum
        Get
            HostSelectionDescriptionType = objHostSelDescSetting
        End Get
        Set(ByVal Value As PowerExportActionEnum)
            objHostSelDescSetting = Value
        End Set
    End Property

    Public Sub New()
        Class_Initialize_Renamed()
    End Sub
End Class

''' <summary>
''' Export, print and mail choices for one report run. The constructor and the public Initialize
''' share one reset, so calling Initialize on a live instance returns it to the same state as a new
''' one.
''' </summary>
Friend Class ReportSettings

    Private blnIsSettingsDirty As Boolean
    Private strExportFormat As String
    Private blnStandardReport As Boolean
    Private strTaskName As String
    Private strReportName As String
    Private blnExport As Boolean
    Private blnPrint As Boolean
    Private strExportPath As String
    Private strPrinterName As String
    Private strCriteriaDescription As String
    Private strFileName As String
    Private strReportTitle As String
    Private strCriteria1 As String
    Private strCriteria2 As String

    Private strCustomGroupsList As String
    ''' <summary>
    ''' Declared Object but read and written only through the String property ApplyExportSettingsTo.
    ''' Option Strict Off lets the getter convert it back to String implicitly.
    ''' </summary>
    Private strListofReportsToApplyExportSettings As Object


    Private strReportID As String '** for CustomRptAppSetting purposes
    ''' <summary>
    ''' Boolean flag behind EmailReport, despite its prefix.
    ''' </summary>
    Private stremail As Boolean
    Private strTooaddress As String
    Private strFromaddress As String
    Private strsmtpserver As String
    Private stremailformat As String
    Private strmailsubject As String
    Private strmailbody As String
    Private blnIsZip As Boolean
    ''' <summary>
    ''' The String.Empty initializer runs before the constructor body, but Initialize then sets the
    ''' field to Nothing. A new instance therefore reports DisplayName as Nothing, not as an empty
    ''' string.
    ''' </summary>
    Private strdispalyname As String = String.Empty

    ''' <summary>
    ''' After a reset the export format is "HTML", exporting is on, printing, mail and zipping are
    ''' off, and IsDirty is False. Every other string is Nothing, so callers reading string
    ''' properties after a reset must allow for Nothing.
    ''' </summary>
    Public Sub Initialize()
        blnIsSettingsDirty = False
        strExportFormat = "HTML"
        blnPrint = False
        ' Called again on every reset rather than stored once, so each Initialize takes whatever
        ' path mGlob.CurrentPath returns at that moment.
        strExportPath = mGlob.CurrentPath("Export", True)
        blnExport = True
        strPrinterName = Nothing

        blnStandardReport = False
        strTaskName = Nothing

        strReportName = Nothing
        strCriteriaDescription = Nothing
        strFileName = Nothing
        strReportTitle = Nothing
        strCriteria1 = Nothing
        strCriteria2 = Nothing

        strCustomGroupsList = Nothing
        strListofReportsToApplyExportSettings = Nothing
        strReportID = Nothing

        stremail = False
        strTooaddress = Nothing
        strFromaddress = Nothing
        strsmtpserver = Nothing
        stremailformat = Nothing
        blnIsZip = False
        strmailbody = Nothing
        strmailsubject = Nothing
        strdispalyname = Nothing
    End Sub

    Public Property DisplayName() As String
        Get
            DisplayName = strdispalyname
        End Get
        Set(ByVal Value As String)
            strdispalyname = Value
        End Set
    End Property

    Public Property MailSubject() As String
        Get
            MailSubject = strmailsubject
        End Get
        Set(ByVal Value As String)
            strmailsubject = Value
        End Set
    End Property

    Public Property MailBody() As String
        Get
            MailBody = strmailbody
        End Get
        Set(ByVal Value As String)
            strmailbody = Value
        End Set
    End Property


    Public Property ISZIP() As Boolean
        Get
            ISZIP = blnIsZip
        End Get
        Set(ByVal Value As Boolean)
            blnIsZip = Value
        End Set
    End Property

    Public Property EmailReport() As Boolean
        Get
            EmailReport = stremail
        End Get
        Set(ByVal Value As Boolean)
            stremail = Value
        End Set
    End Property

    Public Property SentAddress() As String
        Get
            SentAddress = strTooaddress
        End Get
        Set(ByVal Value As String)
            strTooaddress = Value
        End Set
    End Property

    Public Property FromAddress() As String
        Get
            FromAddress = strFromaddress
        End Get
        Set(ByVal Value As String)
            strFromaddress = Value
        End Set
    End Property


    Public Property SMTPServer() As String
        Get
            SMTPServer = strsmtpserver
        End Get
        Set(ByVal Value As String)
            strsmtpserver = Value
        End Set
    End Property


    Public Property EmailFormat() As String
        Get
            EmailFormat = stremailformat
        End Get
        Set(ByVal Value As String)
            stremailformat = Value
        End Set
    End Property

    Public Property ReportID() As String
        Get
            ReportID = strReportID
        End Get
        Set(ByVal Value As String)
            strReportID = Value
        End Set
    End Property


    Public Property ApplyExportSettingsTo() As String
        Get
            ApplyExportSettingsTo = strListofReportsToApplyExportSettings
        End Get
        Set(ByVal Value As String)

            strListofReportsToApplyExportSettings = Value
        End Set
    End Property

    ' Criteria variables to store selection for user,and group reports
    Public Property CustomGroupsList() As String
        Get
            CustomGroupsList = strCustomGroupsList
        End Get
        Set(ByVal Value As String)
            strCustomGroupsList = Value
        End Set
    End Property

    Public Property Criteria1() As String
        Get
            Criteria1 = strCriteria1
        End Get
        Set(ByVal Value As String)
            strCriteria1 = Value
        End Set
    End Property

    Public Property Criteria2() As String
        Get
            Criteria2 = strCriteria2
        End Get
        Set(ByVal Value As String)
            strCriteria2 = Value
        End Set
    End Property

    ' Class Property and Methods
    Public Property IsDirty() As Boolean
        Get
            IsDirty = blnIsSettingsDirty
        End Get
        Set(ByVal Value As Boolean)
            blnIsSettingsDirty = Value
        End Set
    End Property

    Public Property IsStandardReport() As Boolean
        Get
            IsStandardReport = blnStandardReport
        End Get
        Set(ByVal Value As Boolean)
            blnStandardReport = Value
        End Set
    End Property

    Public Property TaskName() As String
        Get
            TaskName = strTaskName
        End Get
        Set(ByVal Value As String)
            strTaskName = Value
        End Set
    End Property


    Public Property FileName() As String
        Get
            FileName = strFileName
        End Get
        Set(ByVal Value As String)
            strFileName = Value
        End Set
    End Property

    Public Property ReportTitle() As String
        Get
            ReportTitle = strReportTitle
        End Get
        Set(ByVal Value As String)
            strReportTitle = Value
        End Set
    End Property


    Public Property CriteriaDesc() As String
        Get
            CriteriaDesc = strCriteriaDescription
        End Get
        Set(ByVal Value As String)
            strCriteriaDescription = Value
        End Set
    End Property


    Public Property ReportName() As String
        Get
            ReportName = strReportName
        End Get
        Set(ByVal Value As String)
            strReportName = Value
        End Set
    End Property

    Public Property ExportPath() As String
        Get
            ExportPath = strExportPath
        End Get
        Set(ByVal Value As String)
            strExportPath = Value
        End Set
    End Property

    ''' <summary>
    ''' True after a reset, so a fresh settings object exports unless a caller turns this off.
    ''' </summary>
    Public Property ExportReport() As Boolean
        Get
            ExportReport = blnExport
        End Get
        Set(ByVal Value As Boolean)
            blnExport = Value
        End Set
    End Property

    Public Property PrintReport() As Boolean
        Get
            PrintReport = blnPrint
        End Get
        Set(ByVal Value As Boolean)
            blnPrint = Value
        End Set
    End Property


    Public Property PrinterName() As String
        Get
            PrinterName = strPrinterName
        End Get
        Set(ByVal Value As String)
            strPrinterName = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds "HTML" after a reset. The value is a plain string and is not checked against any list
    ''' here.
    ''' </summary>
    Public Property ExportFormat() As String
        Get
            ExportFormat = strExportFormat
        End Get
        Set(ByVal Value As String)
            strExportFormat = Value
        End Set
    End Property

    Private Sub Class_Initialize_Renamed()
        Call Initialize()
    End Sub
    Public Sub New()
        Class_Initialize_Renamed()
    End Sub
End Class

''' <summary>
''' State of one scheduled export task: type, category, mode, error and dirty flags, and whether its
''' reports need a users or shares list. Initialize resets every field except strTaskExportFormat.
''' </summary>
Friend Class ScheduledTask
    Private strTaskName As String
    Private strMode As String
    Private blnDirty As Boolean
    Private TaskTypeSetting As mGlob.TaskTypeEnum
    Private blnHasCustomData As Boolean
    Private blnExportNow As Boolean
    Private blnTaskError As Boolean
    Private ReportCategory As frmPowerExport.BuiltinReportCategoryEnum
    'added to flag reports that
    'require user selection
    Private blnHasReportRequiringUsersListSelection, blnHasReportRequiringSharesListSelection As Boolean

    ''' <summary>
    ''' Dim at class level declares a Private field. Its String.Empty initializer runs only at
    ''' construction, and Initialize does not touch it, so resetting a task keeps the export format
    ''' it already had.
    ''' </summary>
    Dim strTaskExportFormat As String = String.Empty

    Public Sub Initialize()
        blnTaskError = False
        strTaskName = Nothing
        strMode = Nothing
        blnDirty = False
        ' After a reset, TaskType and ScheduledReportCategory report their Unknown members until a
        ' caller sets them.
        TaskTypeSetting = mGlob.TaskTypeEnum.TaskTypeUnknown
        blnHasCustomData = False
        blnExportNow = False
        ReportCategory = frmPowerExport.BuiltinReportCategoryEnum.BuiltinReportCategory_Unknown
        blnHasReportRequiringUsersListSelection = False
        blnHasReportRequiringSharesListSelection = False

    End Sub

    Public Property TaskType() As mGlob.TaskTypeEnum
        Get
            TaskType = TaskTypeSetting
        End Get
        Set(ByVal Value As mGlob.TaskTypeEnum)
            TaskTypeSetting = Value
        End Set
    End Property

    Public Property TaskName() As String
        Get
            TaskName = strTaskName
        End Get
        Set(ByVal Value As String)
            strTaskName = Value
        End Set
    End Property

    Public Property TaskExportFormat() As String
        Get
            TaskExportFormat = strTaskExportFormat
        End Get
        Set(ByVal Value As String)
            strTaskExportFormat = Value
        End Set
    End Property

    Public Property Mode() As String
        Get
            Mode = strMode
        End Get
        Set(ByVal Value As String)
            strMode = Value
        End Set
    End Property


    ''' <summary>
    ''' Only the setter can make this True. Initialize clears it.
    ''' </summary>
    Public Property IsDirty() As Boolean
        Get
            IsDirty = blnDirty
        End Get
        Set(ByVal Value As Boolean)
            blnDirty = Value
        End Set
    End Property

    Public Property TaskError() As Boolean
        Get
            TaskError = blnTaskError
        End Get
        Set(ByVal Value As Boolean)
            blnTaskError = Value
        End Set
    End Property


    Public Property ExportReportNow() As Boolean
        Get
            ExportReportNow = blnExportNow
        End Get
        Set(ByVal Value As Boolean)
            blnExportNow = Value
        End Set
    End Property

    Public Property HasCustomData() As Boolean
        Get
            HasCustomData = blnHasCustomData
        End Get
        Set(ByVal Value As Boolean)
            blnHasCustomData = Value
        End Set
    End Property

    Public Property ScheduledReportCategory() As frmPowerExport.BuiltinReportCategoryEnum
        Get
            ScheduledReportCategory = ReportCategory
        End Get
        Set(ByVal Value As frmPowerExport.BuiltinReportCategoryEnum)
            ReportCategory = Value
        End Set
    End Property

    'added to flag reports that
    'require user selection
    Public Property HasReportRequiringUsersListSelection() As Boolean
        Get
            HasReportRequiringUsersListSelection = blnHasReportRequiringUsersListSelection
        End Get
        Set(ByVal Value As Boolean)
            blnHasReportRequiringUsersListSelection = Value
        End Set
    End Property

    'added to flag reports that
    'require shares selection
    Public Property HasReportRequiringSharesListSelection() As Boolean
        Get
            HasReportRequiringSharesListSelection = blnHasReportRequiringSharesListSelection
        End Get
        Set(ByVal Value As Boolean)
            blnHasReportRequiringSharesListSelection = Value
        End Set
    End Property

    Private Sub Class_Initialize_Renamed()
        Call Initialize()
    End Sub

    Public Sub New()
        Class_Initialize_Renamed()
    End Sub

End Class


''' <summary>
''' Public-field record of a task's schedule: dates, start time, repeat settings, month, week and
''' weekday values, run-as account, password and task parameters. Fields are read and written
''' directly, with no checks.
''' </summary>
Friend Class ScheduleInfo
    Public m_strTaskName As String
    ''' <summary>
    ''' The Object fields here take any value a caller assigns and are reset to Nothing, so readers
    ''' must check for Nothing before converting them.
    ''' </summary>
    Public m_varMonthsSel As System.Object
    Public m_strStartDate As String
    Public m_blnEndDate As Boolean
    Public m_strEndDate As String
    Public m_blnRepeat As Boolean
    Public m_varRepeatCnt As Object
    Public m_varRepeatDur As Object
    Public m_lRepeatFlag As Integer
    Public m_strPassword As String
    Public m_strRunAs As String
    Public m_strStartTime As String
    Public m_lScheduleType As Integer
    Public m_varvnInterval As Object
    Public m_varvmsMax As Object
    Public m_lRunWeek As Integer
    Public m_lWeekDays As Integer
    Public m_blnIsReCreated As Boolean
    Public m_strTaskParameters As String

    ''' <summary>
    ''' Unlike the other resets in this file, strings go to "" rather than Nothing, so members such
    ''' as Length can be used right after a reset. Numbers go to 0, flags to False and Object fields
    ''' to Nothing.
    ''' </summary>
    Public Sub Reset_Renamed()
        m_strTaskName = ""
        m_varMonthsSel = Nothing
        m_strStartDate = ""
        m_blnEndDate = False
        m_strEndDate = ""
        m_blnRepeat = False
        m_varRepeatCnt = Nothing
        m_varRepeatDur = Nothing
        m_lRepeatFlag = 0
        m_strPassword = ""
        m_strRunAs = ""
        m_strStartTime = ""
        m_lScheduleType = 0
        m_varvnInterval = Nothing
        m_varvmsMax = Nothing
        m_lRunWeek = 0
        m_lWeekDays = 0
        m_blnIsReCreated = False
        m_strTaskParameters = ""
    End Sub

    Private Sub Class_Initialize_Renamed()
        Reset_Renamed()
    End Sub

    Public Sub New()
        Class_Initialize_Renamed()
    End Sub


End Class


''' <summary>
''' Selection state for one shared folder, plus the list views and collection used to choose
''' folders. It holds references to controls and a collection supplied by callers and does not
''' create them.
''' </summary>
Class SharedFolderInfo

    Private strSharedFolderName As String
    Private blnIncludeSubFolders As Boolean
    Private blnTraverseFolders As Boolean
    Private iSubFolderLevel As Short
    Private blnDirty As Boolean
    Private iNumberOfItemsModified As Short
    Private objApplyToSharedFoldersListview As System.Windows.Forms.ListView
    Private objSourceSharedFoldersListview As System.Windows.Forms.ListView
    Private colSharedFoldersListCollection As Collection

    ''' <summary>
    ''' The level starts at 0, and the two list views and the collection start at Nothing.
    ''' blnTraverseFolders and iNumberOfItemsModified are not set here, so they keep their defaults
    ''' of False and 0.
    ''' </summary>
    Private Sub Init()
        strSharedFolderName = Nothing
        blnIncludeSubFolders = True 'default to true
        iSubFolderLevel = 0
        blnDirty = False
        'set the listview objects to nothing
        objApplyToSharedFoldersListview = Nothing
        colSharedFoldersListCollection = Nothing
        objSourceSharedFoldersListview = Nothing
    End Sub


    Public Property SharedFolderName() As String
        Get
            SharedFolderName = strSharedFolderName
        End Get
        Set(ByVal Value As String)
            strSharedFolderName = Value
        End Set
    End Property

    Public Property IncludeSubFolders() As Boolean
        Get
            IncludeSubFolders = blnIncludeSubFolders
        End Get
        Set(ByVal Value As Boolean)
            blnIncludeSubFolders = Value
        End Set
    End Property

    Public Property TraverseFolders() As Boolean
        Get
            TraverseFolders = blnTraverseFolders
        End Get
        Set(ByVal Value As Boolean)
            blnTraverseFolders = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as Short, so assigning a value outside -32768 to 32767 fails with an overflow when
    ''' converted.
    ''' </summary>
    Public Property SubFolderLevel() As Short
        Get
            SubFolderLevel = iSubFolderLevel
        End Get
        Set(ByVal Value As Short)
            iSubFolderLevel = Value
        End Set
    End Property

    Public Property IsDirty() As Boolean
        Get
            IsDirty = blnDirty
        End Get
        Set(ByVal Value As Boolean)
            blnDirty = Value
        End Set
    End Property

    Public Property NumberOfItemsModified() As Short
        Get
            NumberOfItemsModified = iNumberOfItemsModified
        End Get
        Set(ByVal Value As Short)
            iNumberOfItemsModified = Value
        End Set
    End Property

    Public Property ApplyToSharedFoldersListview() As System.Windows.Forms.ListView
        Get
            ApplyToSharedFoldersListview = CType(objApplyToSharedFoldersListview, System.Windows.Forms.ListView)
        End Get
        Set(ByVal Value As System.Windows.Forms.ListView)
            objApplyToSharedFoldersListview = Value
        End Set
    End Property


    ''' <summary>
    ''' Keeps the caller's Collection by reference, so later changes the caller makes to it show
    ''' through this property.
    ''' </summary>
    Public Property SharedFoldersListCollection() As Collection
        Get
            SharedFoldersListCollection = colSharedFoldersListCollection
        End Get
        Set(ByVal Value As Collection)
            colSharedFoldersListCollection = Value
        End Set
    End Property


    Public Property SourceSharedFoldersListview() As System.Windows.Forms.ListView
        Get
            SourceSharedFoldersListview = CType(objSourceSharedFoldersListview, System.Windows.Forms.ListView)
        End Get
        Set(ByVal Value As System.Windows.Forms.ListView)
            objSourceSharedFoldersListview = Value
        End Set
    End Property

    Private Sub Class_Initialize_Renamed()
        Call Init()
    End Sub

    Public Sub New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        objApplyToSharedFoldersListview = Nothing
        colSharedFoldersListCollection = Nothing
        objSourceSharedFoldersListview = Nothing
    End Sub

End Class
