' Fills the tblPrimaryKeyList table in the Archive.src database with a fixed catalogue of report
' names, each tagged with a group and up to ten key column names. UpdateNewPrimaryKeys first calls
' Zap on that table, then opens an ADO connection and a recordset over it. Only when that
' recordset shows no rows does it run the inserts. It then closes both objects, and any exception
' is written to the log. The ADO objects are late bound, so every call on cnn and rst is resolved
' at run time.
Imports ValroTro.clsDataCompression
Imports System.Threading
Imports System.IO.Path
Imports System.Exception
Imports System.Collections.Generic
Partial Public Class DataHandler
#Region "Upraded to support version 6.2 schema-support packages FROM 6.0 APIs to 6.2 and vice-versa"
    'these functions support schema upgrade process

    Sub UpdateNewPrimaryKeys()

        ' Declared as Object and built with CreateObject, so the ADODB type library is not
        ' referenced at compile time. Member names such as execute, EOF and bof are looked up on
        ' the COM object when the line runs, and a misspelt member fails only at run time.
        Dim cnn As Object
        Dim rst As Object

        ' Setting both to Nothing first means the Catch and Finally blocks see a defined value
        ' even if CreateObject or Zap throws before either object exists.
        cnn = Nothing
        rst = Nothing

        Try
            ' Zap runs before the connection is opened, with the table name, the archive path and
            ' an empty string. Whatever it leaves in the table, the empty check below decides
            ' whether any rows are added, so this method never appends the catalogue on top of
            ' existing rows.
            Zap("tblPrimaryKeyList", CurrentPath("Archive.src", True), "")

            ' A failure here, for example ADO not being registered, throws straight into the Catch
            ' block, where both close helpers still receive these variables.
            cnn = CreateObject("ADODB.Connection")
            rst = CreateObject("ADODB.Recordset")
            ' OpenConnection reports success as True, and nothing runs against the database
            ' otherwise. On False the method goes directly to CloseConnection with the unopened
            ' connection object.
            If OpenConnection(cnn, CurrentPath("Archive.src", True)) = True Then
                ' A forward-only, server-side cursor is enough because the recordset is only used
                ' to test for emptiness, and no rows are read or edited through it.
                If OpenRecordSet(rst, "Select * from tblPrimaryKeyList", cnn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) = True Then
                    ' In ADO, EOF and BOF are both True only when a recordset has no rows. This
                    ' makes the insert block a seed step that runs once per empty table. Example:
                    ' if tblPrimaryKeyList holds even one row after Zap, all of the inserts below
                    ' are skipped.
                    If rst.EOF And rst.bof Then

                        'Replicate tblPrimaryKeyList table entries when a new schema is released
                        cnn.execute("insert into tblPrimaryKeyList values ('Domains-Summary','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
                        ' Each insert gives twelve positional values and no column list: the
                        ' report name, its group ('Standard', 'Server' or 'Built-in'), then ten
                        ' key column names padded with empty strings. The count and order must
                        ' match the table's columns, or every insert fails. adExecuteNoRecords tells
                        ' ADO the command returns no rows.
                        cnn.execute("insert into tblPrimaryKeyList values ('Domains-Trust','Standard','Domain Names','','','','','','','','','')", , adExecuteNoRecords)
                        ' Names with spaces, slashes, ampersands and parentheses sit inside
                        ' single-quoted SQL literals as they are. A name containing an apostrophe
                        ' would have to be doubled (''), or that statement would fail and end the
                        ' batch in the Catch block.
                        cnn.execute("insert into tblPrimaryKeyList values ('Domains-Shares','Standard','Host Name','Share Name','Path','User Name','Security','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Domains-Applications','Standard','Host Name','Application Name','Version','Path','Installed Date','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Network Configuration-IP Configuration','Standard','Host Name','Network Adapter Name','IP Address','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Network Configuration-Login Profiles','Standard','Host Name','Account Name','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Network Configuration-Network Adapters','Standard','Host Name','Adapter Name','Adapter ID','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Network Configuration-Network Protocols','Standard','Host Name','Protocol Name','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Operating System & Hot Fixes-Hot Fixes','Standard','Host Name','Hot Fix','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Operating System & Hot Fixes-Operating System Configuration','Standard','Host Name','Operating System','','','','','','','','')", , adExecuteNoRecords)
                        ' From here to the end of the Standard block, each report is keyed by Host
                        ' Name alone, so the other nine key slots are empty strings.
                        cnn.execute("insert into tblPrimaryKeyList values ('Printer Info-Printers','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Hardware Info-BIOS Info','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Hardware Info-Disk Drives','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Hardware Info-Physical Memory','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Hardware Info-Processors','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Hardware Info-Summary','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Display Configuration-Monitor Info','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Display Configuration-Video Adapter Info','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Internet Explorer Configuration-Summary','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Current Status-Summary','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Environment Info-Summary','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)

                        ' The Server group starts here. With the two Domains rows at the top, the
                        ' 21 Standard rows above are followed by 25 Server rows and then 32
                        ' Built-in rows, 78 inserts in all.
                        cnn.execute("insert into tblPrimaryKeyList values ('Users and Groups-General','Server','User Name','','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Users and Groups-Group-Members','Server','Group Name','','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Users and Groups-Privileges','Server','User Name','','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Users and Groups-Status','Server','User Name','','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Users and Groups-User-Groups','Server','User Name','','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Shares','Server','Share Name','Path','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Current Sessions','Server','Client','User','','','','','','','','')", , adExecuteNoRecords)
                        ' Key slots are filled left to right with no gaps. A report with two real
                        ' key names and two more values uses slots one to four, and the remaining
                        ' six stay empty.
                        cnn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Disks','Server','Drive','Capacity(MB)','c','d','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Open Files','Server','Share Name','Folder/File Path','Folder/File Name','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Others','Server','Resource Name','','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Printers','Server','Printer Name','Share Name','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Replication','Server','Path','Extent','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Scheduled Tasks','Server','Task Name','','','','','','','','','')", , adExecuteNoRecords)
                        ' The six Policies rows share the same four key values as written, and
                        ' only the report name in the first column differs between them.
                        cnn.execute("insert into tblPrimaryKeyList values ('Policies-Account Lockout','Server','a','b','c','d','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Policies-Audit','Server','a','b','c','d','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Policies-IP Security','Server','a','b','c','d','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Policies-Password','Server','a','b','c','d','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Policies-Security Options','Server','a','b','c','d','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Policies-User Rights Assignment','Server','a','b','c','d','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Services-Control','Server','Display Name','','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Services-Dependency','Server','Display Name','','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Services-General','Server','Display Name','','','','','','','','','')", , adExecuteNoRecords)
                        ' The three Events rows share the same three keys. The third value is
                        ' stored with its leading space exactly as written here, so any code that
                        ' matches these names against column headers compares that exact text.
                        cnn.execute("insert into tblPrimaryKeyList values ('Events-Application','Server','Event Date','Event Time',' Computer Name','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Events-Security','Server','Event Date','Event Time',' Computer Name','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Events-System','Server','Event Date','Event Time',' Computer Name','','','','','','','')", , adExecuteNoRecords)
                        ' The Built-in group uses report titles as the first value rather than
                        ' Category-Report names. This row fills seven of the ten key slots, the
                        ' most in the first part of this group.
                        cnn.execute("insert into tblPrimaryKeyList values ('List of permissions for specific users and groups on folders','Built-in','Folder Path','Sub-Folders','Owner','User Name','Security','Inherited','Apply To','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('List of permissions for folders','Built-in','Folder Path','Sub-Folders','Owner','User Name','Security','','','','','')", , adExecuteNoRecords)
                        ' This row fills eight key slots, the most of any row in the table, and
                        ' still leaves two empty strings so the value count stays at twelve.
                        cnn.execute("insert into tblPrimaryKeyList values ('List of all permissions for folders (Inherited & Explicit)','Built-in','Folder Path','Sub-Folders','Owner','User Name','Security','Inherited','Apply To','Type(Inherited & Explicit)','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('List of permissions for specific users and groups on files','Built-in','Folder/File Path','Folder/File Name','Folder/File Type','Owner','User Name','Security','Inherited','Apply To','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('List of permissions for files','Built-in','Folder/File Path','Folder/File Name','Folder/File Type','Owner','User Name','Security','Inherited','Apply To','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('List of effective permissions for users and groups on folders','Built-in','Folder Path','Sub-Folders','Owner','User/Group Name','Type (Inherited & Explicit)','Effective Permissions','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('List of effective permissions for users and groups on files','Built-in','Folder/File Path','Folder/File Name','Folder/File Type','Owner','User/Group Name','Type (Inherited & Explicit)','Effective Permissions','','','')", , adExecuteNoRecords)
                        ' Writing the keyword as Insert instead of insert makes no difference,
                        ' since SQL keywords are not case-sensitive.
                        cnn.execute("Insert into tblPrimaryKeyList values ('List of effective permissions for specific users and groups on folders','Built-in','Folder Path','Sub-Folders','Owner','User/Group Name','Type (Inherited & Explicit)','Effective Permissions','','','','')", , adExecuteNoRecords)
                        cnn.execute("Insert into tblPrimaryKeyList values ('List of effective permissions for specific users and groups on files','Built-in','Folder/File Path','Folder/File Name','Folder/File Type','Owner','User/Group Name','Type (Inherited & Explicit)','Effective Permissions','','','')", , adExecuteNoRecords)

                        ' The rows from here on mostly use Domain/Server or Domain as the first
                        ' key, followed by the name of the listed item.
                        cnn.execute("insert into tblPrimaryKeyList values ('List of trusted and trusting domains','Built-in','Domain Name','','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('List of machines with their OS and service pack','Built-in','Server Name','Domain Name','','','','','','','','')", , adExecuteNoRecords)
                        ' The trailing space in 'Domain ' is stored as written, so it differs from
                        ' the 'Domain' value used in the rows that follow.
                        cnn.execute("insert into tblPrimaryKeyList values ('List of Domain Controllers','Built-in','Domain ','DC Name','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('List of Windows Servers','Built-in','Server Name','Domain Name','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('List of Application Servers (IIS, Exchange Server, SQL Server etc.)','Built-in','Domain','Server Name','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('List of machines that run TCPIP services (FTP, telnet etc.)','Built-in','Domain','Server Name','c','d','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('List of machines that have auditing enabled (or disabled)','Built-in','Domain','Server Name','c','d','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('List of Users and Groups','Built-in','Domain/Server','Account Name','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('List of User accounts','Built-in','Domain/Server','User Name','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('List of Local and Global groups','Built-in','Domain/Server','Account Name','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('List of disabled user accounts','Built-in','Domain/Server','User Name','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('List of locked-out user accounts','Built-in','Domain/Server','User Name','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Password settings of all user accounts (Password never expires etc.','Built-in','Domain/Server','User Name','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Members of Local Administrators group','Built-in','Domain/Server','Member Name','Group Name','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Log on rights assigned for all accounts (Log on locally etc.)','Built-in','Domain/Server','Account Name','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('Privileges assigned for all accounts','Built-in','Domain/Server','Account Name','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('List of currently logged on users','Built-in','Domain/Server','User Name','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('List of Shares','Built-in','Domain/Server','Share Name','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('List of Shares with permissions','Built-in','Domain/Server','Share Name','Path','User Name','Security','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('List of printers','Built-in','Domain/Server','Printer Name','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('List of machines with their logical drives and their size','Built-in','Domain/Server','Drive','','','','','','','','')", , adExecuteNoRecords)
                        cnn.execute("insert into tblPrimaryKeyList values ('List of scheduled tasks','Built-in','Domain/Server','Task Name','','','','','','','','')", , adExecuteNoRecords)
                        ' This last row repeats the key set of Domains-Applications, but its first
                        ' key is Domain/Server instead of Host Name.
                        cnn.execute("insert into tblPrimaryKeyList values ('List of applications installed in a machine','Built-in','Domain/Server','Application Name','Version','Path','Installed Date','','','','','')", , adExecuteNoRecords)

                    End If
                End If
                ' The recordset is closed whenever the connection opened, whether or not
                ' OpenRecordSet succeeded, and the True argument is passed on to CloseRecordset
                ' unchanged.
                CloseRecordset(rst, True)
            End If
            ' This runs even when OpenConnection returned False, so CloseConnection receives a
            ' connection object that may never have been opened.
            CloseConnection(cnn)

        Catch ex As Exception
            ' Inside a Catch block, VB sets the Err object from the caught exception, so
            ' Err.Number and Err.Description describe ex. No transaction is used here, so rows
            ' inserted before a failing statement stay in the table. A rerun passes through Zap
            ' and the empty check again. An exception skips both close calls above, so they are
            ' made here instead.
            WriteToLog(Err.Number, Err.Description, "DataHandler", "UpdateNewPrimaryKeys")
            ' The exception may have come from before, during or after the open calls, so these
            ' helpers receive rst and cnn in whatever state they reached, including Nothing if
            ' CreateObject never ran.
            CloseRecordset(rst, True)
            CloseConnection(cnn)
        Finally
            ' Only the references are cleared here.
            If Not cnn Is Nothing Then cnn = Nothing
            ' Clearing the locals only drops this method's references to the COM objects. It does
            ' not close them, which is why the close calls happen in the Try and Catch paths.
            If Not rst Is Nothing Then rst = Nothing
        End Try

    End Sub

#End Region

End Class
