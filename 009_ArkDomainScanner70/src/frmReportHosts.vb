' Fills a two-column grid with account names from a dictionary and puts a profile name in a text
' box. LoadSelectedUserAccounts first calls SetGridProperties to set the column count and headers.
' It then sizes the grid's rows to the dictionary's count and fills them in key order. The close
' button closes the form.
Option Explicit On 

Friend Class frmReportHosts
    Inherits System.Windows.Forms.Form

#Region "Class Level Constants "
    Private Const MODULE_NAME As String = "frmReportHosts"
    Private Const MAX_COLS As Short = 2
    Private Const WIDTH_OFFSET As Short = 250
    Private Const DEFAULT_HEADER As String = "Domain Name" & vbTab & "Server Name"
#End Region

#Region "Public Variables are listed here."
    Public gstrReportTitle As String
    Public gstrReportID As String
    Public gstrTaskName As String
    Public gblnIsForSchdule As Boolean
#End Region

#Region "Private variables are listed here."
    Private blnOnlyDomainReport As Boolean

    Private blnFormActivated As Boolean
    Private lngTitleBarHeight As Integer
    Private Const HYPERLINK_COL_WIDTH As Short = 1750
    Private miHyperlinkColIndex As Short
#End Region

#Region "Form events are listed below."

    Private Sub frmReportHosts_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

    End Sub

#End Region


#Region "Load user accounts information for the recently selected profile."
    Public Sub LoadSelectedUserAccounts(ByVal SelectedUserAccounts As Dictionary(Of String, List(Of String)), ByVal strprofilename As String)
        SetGridProperties(True, "Account Name" & vbTab & "Account Type", 2)
        ' Rows are allocated for every key, but empty keys are skipped without advancing
        ' intRowCount. So three keys with one empty give three rows, with the last one left blank.
        flxHosts.RowCount = SelectedUserAccounts.Count
        Dim intRowCount As Long = 0
        txtReporName.Text = strprofilename
        For Each k As String In SelectedUserAccounts.Keys

            Dim LoggedUsers As New List(Of String)
            ' TryGetValue replaces the freshly created list with the stored one, which may be
            ' Nothing; the check below covers that case.
            SelectedUserAccounts.TryGetValue(k, LoggedUsers)

            If Not String.IsNullOrEmpty(k) Then
                flxHosts.Rows(intRowCount).Cells(0).Value = k
                If Not LoggedUsers Is Nothing Then
                    If LoggedUsers.Count > 0 Then
                        ' Only the first list entry is shown. An empty list leaves the second cell
                        ' blank.
                        flxHosts.Rows(intRowCount).Cells(1).Value = LoggedUsers(0).ToString
                    End If
                End If
                intRowCount += 1
            End If
            LoggedUsers = Nothing
        Next

    End Sub
    ''' <summary>
    ''' The column count is set on every call, but headers and wrapping change only when
    ''' blnResetGrid is True. The tab-split header must have no more parts than iNumCols, or
    ''' Columns(iCtr) is out of range.
    ''' </summary>
    Private Sub SetGridProperties(ByRef blnResetGrid As Boolean, Optional ByRef strGridHeader As String = DEFAULT_HEADER, Optional ByRef iNumCols As Short = MAX_COLS)

        Dim iCtr As Short
        Dim sCols() As String = Nothing
        With flxHosts
            .ColumnCount = iNumCols
            If blnResetGrid = True Then
                .DefaultCellStyle.WrapMode = DataGridViewTriState.True


                sCols = strGridHeader.Split(vbTab)
                For iCtr = 0 To sCols.GetLength(0) - 1
                    .Columns(iCtr).HeaderText = sCols(iCtr)
                Next
                sCols = Nothing

            End If
        End With

    End Sub
#End Region


    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
