' Fills tblPrimaryKeyList with a default catalogue of report names, but only when that table holds
' no rows yet. Each row tags a report with a category and lists the column names that identify one
' record in that report. One private method on the partial DataHandler class takes an already-open
' ADO connection and probes the table with a recordset. It then issues a fixed run of positional
' INSERT statements through the same connection and releases the recordset. The check is
' all-or-nothing, so a table with even one row is left unchanged, and entries added to this list
' reach only databases whose table is still empty.
Imports ADODB
Imports Microsoft.Win32
Imports System
Imports System.IO
Imports System.data
Imports System.data.Oledb
Imports System.data.SQLClient
Imports System.Security
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports System.Management

Partial Public Class DataHandler
#Region "Analysis of formats change"
    ''' <summary>
    ''' The connection is late-bound as Object, so every call on it and on the recordset is resolved
    ''' at run time; it must already be open and must point at a database that contains
    ''' tblPrimaryKeyList. It is passed ByRef but never reassigned here, so the caller's connection
    ''' stays as it was.
    ''' </summary>
    Private Sub SeedPrimaryKeyList(ByRef conn As Object)
        Dim sqlrec As Object = CreateObject("ADODB.Recordset")
        ' The recordset is opened only to learn whether the table is empty; its rows are never
        ' read. A forward-only cursor is enough for that test.
        sqlrec.Open("Select * from tblPrimaryKeyList", conn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        ' On a freshly opened recordset, EOF and BOF are both True only when the query returned no
        ' rows. Any existing row, even one unrelated to this list, skips the whole seeding block.
        ' VB's And evaluates both properties here, which is harmless because both are simple
        ' reads.
        If sqlrec.EOF And sqlrec.bof Then
            ' Each INSERT gives no column list, so its 12 values fill the table's columns in their
            ' declared order: report name, category, then ten key-column slots, with '' marking an
            ' unused slot. A schema with a different column count or order would make these
            ' statements fail or misplace data. The trailing 128 is passed as ADO's Execute
            ' options value for a command that returns no records, so no result recordset is built
            ' for each insert.
            conn.execute("insert into tblPrimaryKeyList values ('Domains-Summary','Standard','Host Name','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Domains-Trust','Standard','Domain Names','','','','','','','','','')", , 128S)
            ' This is a multi-column key example: 'Domains-Shares' names five key columns (Host
            ' Name, Share Name, Path, User Name, Security), and the remaining five slots are ''.
            ' That gives 2 + 5 + 5 = 12 values, matching every other row.
            conn.execute("insert into tblPrimaryKeyList values ('Domains-Shares','Standard','Host Name','Share Name','Path','User Name','Security','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Domains-Applications','Standard','Host Name','Application Name','Version','Path','Installed Date','','','','','')", , 128S)
            ' Text values are stored exactly as written, including case, slashes and any spaces.
            ' Code that later looks up a report or key column by name must therefore use the same
            ' spelling.
            conn.execute("insert into tblPrimaryKeyList values ('Network Configuration-IP Configuration','Standard','Host Name','Network Adapter Name','IP Address','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Network Configuration-Login Profiles','Standard','Host Name','Account Name','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Network Configuration-Network Adapters','Standard','Host Name','Adapter Name','Adapter ID','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Network Configuration-Network Protocols','Standard','Host Name','Protocol Name','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Operating System & Hot Fixes-Hot Fixes','Standard','Host Name','Hot Fix','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Operating System & Hot Fixes-Operating System Configuration','Standard','Host Name','Operating System','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Printer Info-Printers','Standard','Host Name','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Hardware Info-BIOS Info','Standard','Host Name','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Hardware Info-Disk Drives','Standard','Host Name','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Hardware Info-Physical Memory','Standard','Host Name','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Hardware Info-Processors','Standard','Host Name','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Hardware Info-Summary','Standard','Host Name','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Display Configuration-Monitor Info','Standard','Host Name','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Display Configuration-Video Adapter Info','Standard','Host Name','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Internet Explorer Configuration-Summary','Standard','Host Name','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Current Status-Summary','Standard','Host Name','','','','','','','','','')", , 128S)
            ' This is the last of the 21 'Standard' rows, which run from the Domains-Summary
            ' insert down to this one. Most of them key only on Host Name.
            conn.execute("insert into tblPrimaryKeyList values ('Environment Info-Summary','Standard','Host Name','','','','','','','','','')", , 128S)

            ' The 25 'Server' rows start here. Their first key column is usually the natural
            ' identifier of the listed object, such as User Name or Group Name, rather than a host
            ' name.
            conn.execute("insert into tblPrimaryKeyList values ('Users and Groups-General','Server','User Name','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Users and Groups-Group-Members','Server','Group Name','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Users and Groups-Privileges','Server','User Name','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Users and Groups-Status','Server','User Name','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Users and Groups-User-Groups','Server','User Name','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Shares','Server','Share Name','Path','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Current Sessions','Server','Client','User','','','','','','','','')", , 128S)
            ' Key slots may hold short literals such as 'c' and 'd'. They are stored unchanged
            ' like any other column name.
            conn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Disks','Server','Drive','Capacity(MB)','c','d','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Open Files','Server','Share Name','Folder/File Path','Folder/File Name','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Others','Server','Resource Name','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Printers','Server','Printer Name','Share Name','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Replication','Server','Path','Extent','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Scheduled Tasks','Server','Task Name','','','','','','','','','')", , 128S)
            ' The six Policies rows all carry the same four key literals 'a', 'b', 'c', 'd'. They
            ' are inserted verbatim.
            conn.execute("insert into tblPrimaryKeyList values ('Policies-Account Lockout','Server','a','b','c','d','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Policies-Audit','Server','a','b','c','d','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Policies-IP Security','Server','a','b','c','d','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Policies-Password','Server','a','b','c','d','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Policies-Security Options','Server','a','b','c','d','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Policies-User Rights Assignment','Server','a','b','c','d','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Services-Control','Server','Display Name','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Services-Dependency','Server','Display Name','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Services-General','Server','Display Name','','','','','','','','','')", , 128S)
            ' The three Events rows each key on date, time and computer. Together those three
            ' columns identify one log entry.
            conn.execute("insert into tblPrimaryKeyList values ('Events-Application','Server','Event Date','Event Time',' Computer Name','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Events-Security','Server','Event Date','Event Time',' Computer Name','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Events-System','Server','Event Date','Event Time',' Computer Name','','','','','','','')", , 128S)

            ' The 30 'Built-in' rows start here and run to the end of the block. For these rows,
            ' the report's full title serves as the first value, in place of a Section-Subsection
            ' name.
            conn.execute("insert into tblPrimaryKeyList values ('List of permissions for specific users and groups on folders','Built-in','Folderpath','b','c','d','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of permissions for folders','Built-in','Folderpath','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of all permissions for folders (Inherited & Explicit)','Built-in','Folderpath','b','c','d','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of permissions for specific users and groups on files','Built-in','Folder/File Path','b','c','d','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of permissions for files','Built-in','Folder/File Path','','','','','','','','','')", , 128S)
            ' This row uses the most key slots in the list: six named columns followed by four ''
            ' values.
            conn.execute("insert into tblPrimaryKeyList values ('List of effective permissions for users and groups on folders','Built-in','Folder Path','Sub-Folders','Owner','User/Group Name','Type (Inherited & Explicit)','Effective Permissions','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of effective permissions for users and groups on files','Built-in','Folder/File Path','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of trusted and trusting domains','Built-in','Domain Name','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of machines with their OS and service pack','Built-in','Server Name','Domain Name','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of Domain Controllers','Built-in','Domain ','DC Name','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of Windows Servers','Built-in','Server Name','Domain Name','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of Application Servers (IIS, Exchange Server, SQL Server etc.)','Built-in','Domain','Server Name','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of machines that run TCPIP services (FTP, telnet etc.)','Built-in','Domain','Server Name','c','d','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of machines that have auditing enabled (or disabled)','Built-in','Domain','Server Name','c','d','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of Users and Groups','Built-in','Domain/Server','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of User accounts','Built-in','Domain/Server','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of Local and Global groups','Built-in','Domain/Server','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of disabled user accounts','Built-in','Domain/Server','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of locked-out user accounts','Built-in','Domain/Server','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Password settings of all user accounts (Password never expires etc.','Built-in','Domain/Server','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Members of Local Administrators group','Built-in','Domain/Server','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Log on rights assigned for all accounts (Log on locally etc.)','Built-in','Domain/Server','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('Privileges assigned for all accounts','Built-in','Domain/Server','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of currently logged on users','Built-in','Domain/Server','','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of Shares','Built-in','Domain/Server','Share Name','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of Shares with permissions','Built-in','Domain/Server','Share Name','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of printers','Built-in','Domain/Server','Printer Name','c','d','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of machines with their logical drives and their size','Built-in','Domain/Server','Drive','','','','','','','','')", , 128S)
            conn.execute("insert into tblPrimaryKeyList values ('List of scheduled tasks','Built-in','Domain/Server','Task Name','','','','','','','','')", , 128S)
            ' Statements run one at a time without a transaction. If one fails, the error leaves
            ' this method, the rows already inserted stay in place, and a later call finds the
            ' table non-empty and does not retry the rest.
            conn.execute("insert into tblPrimaryKeyList values ('List of applications installed in a machine','Built-in','Domain/Server','Application Name','','','','','','','','')", , 128S)

        End If
        ' Closing happens whether or not rows were inserted, so the probe recordset does not hold
        ' the table open after the method returns.
        sqlrec.Close()
        ' Clearing the variable drops this method's reference to the COM recordset object.
        sqlrec = Nothing
    End Sub
#End Region
End Class
