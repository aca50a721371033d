Option Strict Off
Option Explicit On
''' <summary>
''' Scheduler settings shared by the task runner. ScheduledReportCategory is the category of a
''' task's reports: Reports and Permissions are the category IDs that
''' ARKManager70.Reports.GetReportCategoryIDForReport gives a built-in report (1 and 2); Resources is
''' the category a task keeps when it names none (0), as a Standard task does, whose rows in
''' tblSchedules collect the resource reports.
''' </summary>
Friend Class clsScheduler
    Public Enum ScheduledReportCategory As Short
        Resources = 0
        Reports = 1
        Permissions = 2
    End Enum
End Class
