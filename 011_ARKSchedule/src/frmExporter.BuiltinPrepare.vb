' For one scan profile, fetches the profile's domain list and saves a computer list for each
' domain that has no rows yet in tblProfileComputerList for that profile. Any runtime error is
' logged and control jumps to the shared exit block, so the sub always returns normally to its
' caller.
Imports System.IO.Path
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.SqlClient

Partial Friend Class frmExporter
    Inherits System.Windows.Forms.Form

#Region "Prepare report data"

    Private Sub PrepareBuiltinReportData(ByRef strDatabaseName As String, _
                                        ByVal strReportDisplayName As String, _
                                        ByRef iHostInputOption As Int16, _
                                         ByRef strProfileName As String, ByRef ProfileType As mGlob.ProfileTypeEnum)
        On Error GoTo ErrHandler

        Dim boolValue As Boolean
        Dim i As Integer
        Dim strReportName As String
        Dim vMessage As Object
        Dim vSubTitle As Object
        Dim vDataItems As Object = Nothing
        Dim vCount As Object = Nothing
        vMessage = Nothing
        vSubTitle = Nothing
        strReportName = String.Empty

        ' The domain list comes back through the ByRef vDataItems and vCount, and is used only
        ' when the lookup returns True.
        If mGlob.GetDomainListForScanProfile(strProfileName, vDataItems, vCount, strReportDisplayName) = True Then
            If Not IsNothing(vDataItems) Then
                For i = 0 To UBound(vDataItems)
                    boolValue = True
                    ' Domains that already have rows for this profile are skipped, so running the
                    ' prepare again does not save their computer list a second time.
                    If Me.HasData("SELECT [Profile Name] FROM tblProfileComputerList " & _
                                    "WHERE [Profile Name] = " & SqlTextLiteral(strProfileName) & _
                                    " AND [Domain Name] = " & SqlTextLiteral(CStr(vDataItems(i))), strDatabaseName) = False Then
                        boolValue = mGlob.SaveComputerListForScanProfile(strDatabaseName, strProfileName, ProfileType, CStr(vDataItems(i)))
                    End If
                Next
            End If
        End If

ExitHere:
        If Not IsNothing(vDataItems) Then
            vDataItems = Nothing
        End If
        If Not IsNothing(vSubTitle) Then
            vSubTitle = Nothing
        End If
        Exit Sub
ErrHandler:
        ' After one failure, Resume ExitHere ends the sub, so the remaining domains are not
        ' processed.
        mGlob.WriteToLogFile(ApplicationPath("SELLETOErrorLog.Log"), Err.Number, Err.Description, "Schedule", "PrepareBuiltinReportData", Nothing)
        Resume ExitHere
    End Sub

    ''' <summary>
    ''' Doubles embedded quotes and treats Nothing as empty text, so O'Neil becomes 'O''Neil'.
    ''' </summary>
    Private Shared Function SqlTextLiteral(ByVal value As String) As String
        If value Is Nothing Then value = String.Empty
        Return "'" & value.Replace("'", "''") & "'"
    End Function


#End Region


End Class
