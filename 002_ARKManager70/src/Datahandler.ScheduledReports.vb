' Copies scheduled report settings from one table of a Jet database into another, then adds a
' default HTML export entry for each schedule. One late-bound ADO connection serves two passes.
' The first pass copies qualifying rows field by field and picks up a printer name. The second
' pass reads tblSchedules and writes default rows that reuse that printer, so it has to run after
' the first. Option Strict Off lets the Object-typed ADO variables bind their calls at run time.
Option Strict Off
Option Explicit On


Partial Public Class DataHandler

    ''' <summary>
    ''' Works on the database file named by strDBName. Rows lacking a File Name or a Report Title
    ''' are not copied.
    ''' </summary>
    Private Sub MoveScheduledReportsToNewTable(ByRef strDBName As String, ByRef strExistingTableName As String, ByRef strNewTableName As String)
        Dim cn As Object
        Dim rs As Object
        Dim rsNew As Object
        Dim blnIsOpen As Boolean
        Dim strNewPrinter As String

        rsNew = Nothing
        rs = Nothing
        cn = Nothing
        strNewPrinter = ""

        '******************************************************************
        'Open Database
        '******************************************************************
        cn = CreateObject("ADODB.Connection")
        Try
        cn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strDBName)
        ' State is converted to Boolean, so any nonzero connection state counts as open.
        blnIsOpen = cn.State
        If blnIsOpen Then

            '******************************************************************
            'Open source table
            '******************************************************************
            rs = CreateObject("ADODB.Recordset")
            ' The rows are read once, in order, so a forward-only, read-only cursor is enough.
            rs.Open("Select * from " & strExistingTableName & " where [File Name] is not null and [Report Title] is not null", cn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            blnIsOpen = rs.State
            If blnIsOpen Then

                '******************************************************************
                'Open destination table
                '******************************************************************
                rsNew = CreateObject("ADODB.Recordset")
                ' The condition 1=2 matches no rows. The recordset therefore supplies the table's
                ' field layout for AddNew without loading any existing rows. The pessimistic lock
                ' makes it updatable.
                rsNew.Open("Select * from " & strNewTableName & " where 1=2", cn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                blnIsOpen = rsNew.State
                If blnIsOpen Then

                    Do While Not rs.EOF
                        '******************************************************************
                        'Copy the report settings from the existing table into the new table
                        '******************************************************************
                        rsNew.AddNew()
                        rsNew("TaskName") = rs("TaskName").value
                        ' Only this column changes its name in the copy. The source's Src Name
                        ' becomes Report Name, and every other field keeps its name.
                        rsNew("Report Name") = rs("Src Name").value
                        rsNew("Export") = rs("Export").value
                        rsNew("Export Path") = rs("Export Path").value
                        rsNew("Export Format") = rs("Export Format").value
                        rsNew("Print") = rs("Print").value
                        rsNew("Printer") = rs("Printer").value
                        rsNew("File Name") = rs("File Name").value
                        rsNew("Report Title") = rs("Report Title").value
                        rsNew("Email") = rs("Email").value
                        rsNew("Email Format") = rs("Email Format").value
                        rsNew("To Address") = rs("To Address").value
                        rsNew("From Address") = rs("From Address").value
                        rsNew("Mail Subject") = rs("Mail Subject").value
                        rsNew("Mail Body") = rs("Mail Body").value
                        rsNew("SMTP Server") = rs("SMTP Server").value
                        rsNew("Is Zip") = rs("Is Zip").value

                        rsNew("Display Name") = rs("Display Name").value
                        ' Each new row is saved before the cursor moves on, so the next AddNew
                        ' starts a fresh record.
                        rsNew.Update()

                        ' The first printer named in the copied rows is reused for every default
                        ' entry below. It stays empty if no row names one.
                        If ISEmpty(strNewPrinter) Then
                            strNewPrinter = Convert.ToString(rs("Printer").value)
                        End If

                        rs.MoveNext()
                    Loop

                    rsNew.Close()
                End If
                rs.Close()
            End If

            ' Grouping yields one row per distinct TaskName and STab pair. For example, three
            ' schedules sharing TaskName A and STab X produce a single default entry. Only
            ' schedules whose Option is null are included.
            rs.Open("Select [TaskName], [STab] from tblSchedules where [Option] is null group by [STab], [TaskName] order by [TaskName]", cn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockReadOnly)
            blnIsOpen = rs.State
            If blnIsOpen Then
                ' Reopens the destination recordset object that was closed after the copy loop,
                ' again with no rows loaded.
                rsNew.Open("Select * from " & strNewTableName & " where 1=2", cn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockPessimistic)
                blnIsOpen = rsNew.State
                If blnIsOpen Then
                    Do While Not rs.EOF
                        '******************************************************************
                        'Add a default HTML export entry for each schedule
                        '******************************************************************
                        rsNew.AddNew()
                        rsNew("TaskName") = rs("TaskName").Value
                        rsNew("Report Name") = rs("STab").Value
                        ' Default entries export but do not print.
                        rsNew("Export") = "Y"
                        rsNew("Export Path") = CurrentPath("Export", True)
                        rsNew("Export Format") = "HTML"
                        rsNew("Print") = "N"
                        rsNew("Printer") = strNewPrinter
                        rsNew.Update()
                        rs.MoveNext()
                    Loop

                    rsNew.Close()
                End If
                rs.Close()
            End If

            cn.Close()

        End If
        Finally
            ' An exception skips the close calls above, so they are made here.
            CloseRecordset(rsNew)
            CloseRecordset(rs)
            CloseConnection(cn)
        End Try

        ' Drops the COM references once the Finally block has closed them.
        rs = Nothing
        rsNew = Nothing
        cn = Nothing

    End Sub

End Class
