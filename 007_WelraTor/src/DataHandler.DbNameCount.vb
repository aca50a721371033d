' Maps a resource name to the path of the data file that stores it. A "." argument stands for the
' current global resource, only "Reports" uses the count, and names not listed give an empty
' string.
Imports SELLETOCommon.mGlob
Imports SELLETOCommon.ADConnectionManager
Imports SELLETOCommon

Partial Public Class DataHandler


    Public Function DbNameWithCount(ByVal AStr_Resource As String, ByVal Count As Integer) As String
        ' A "." argument is swapped for GStr_Resource before matching, so callers can ask for the
        ' current resource's file without knowing its name.
        If AStr_Resource = "." Then
            AStr_Resource = GStr_Resource
        End If
        Select Case AStr_Resource
            Case "Filter", "CustomView", "CustomReport", "Favorites", "Schedule"
                DbNameWithCount = GStr_Path & "ARKInfo.src"
            Case "DomainList", "ServerList"
                DbNameWithCount = GStr_Path & "ARKMain.lst"
            Case "Domains"
                DbNameWithCount = GStr_Path & "ARkDom.ark"
            Case "Resources", "Shares and Resources"
                DbNameWithCount = GStr_Path & "ARKResource.ark"
            Case "Applications"
                DbNameWithCount = GStr_Path & "ARKApplication.ark"
            Case "Reports"
                ' Count becomes part of the file name, e.g. Count 3 gives GStr_Path &
                ' "ARKBR3.ark".
                DbNameWithCount = GStr_Path & "ARKBR" & Count & ".ark"
            Case "TempScheduleInfo"
                DbNameWithCount = GStr_Path & "tmpSchduleInfo.ark"
            Case "Enumerator"
                DbNameWithCount = GStr_Path & "Enumeration.ark"
            Case "EvalSettings"
                ' This is the only case whose path comes from CurrentPathNew instead of being
                ' built on GStr_Path.
                DbNameWithCount = CurrentPathNew("ARKevn.dat", True)
            Case "Archive"
                DbNameWithCount = GStr_Path & "Archive.src"
            Case "Power Search"
                DbNameWithCount = GStr_Path & "PowerSearch.dat"
            Case Else
                ' Any unrecognised name, including a GStr_Resource that is not listed, yields an
                ' empty string.
                DbNameWithCount = ""
        End Select
    End Function


End Class
