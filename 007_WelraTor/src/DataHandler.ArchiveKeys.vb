' Seeds the archive database's primary-key table with a fixed list of default rows, one per
' report, each naming the columns that identify a record in that report. The single method first
' calls Zap for the table, then opens late-bound ADO Connection and Recordset objects on the
' archive file through shared helpers. It inserts the defaults only when the recordset shows the
' table has no rows. Exceptions raised inside the Try go to WriteToLog and are not rethrown, and
' the Finally drops both COM references whichever path was taken.
Imports SELLETOCommon.mGlob
Imports WelraTor.DataQueryModule
Partial Public Class DataHandler

    ''' <summary>
    ''' Takes no arguments and returns nothing, so a caller learns of a failure only through the
    ''' log. If the table already holds rows when the check runs, a call inserts nothing and leaves
    ''' those rows as they are.
    ''' </summary>
    Public Sub UpdateNewPrimaryKeys()
        ' Both variables are Object, so every ADO call on them is late-bound and resolved at run
        ' time. They are declared outside the Try so that the Catch and Finally blocks can reach
        ' them, and either may still be Nothing there if a failure comes early.
        Dim Cnn, Rst As Object
        Try
            Dim DataBaseName As String

            ' This variable feeds only the Zap call. Every SQL text below spells the table name as
            ' a literal, so renaming the table means changing this string and each query in the
            ' method.
            DataBaseName = "tblPrimaryKeyList"

            ' Runs before this method opens its own connection. CurrentPath is called with the
            ' same arguments here and for the connection below, so both calls aim at the archive
            ' file the same way.
            Call Zap(DataBaseName, CurrentPath("Archive.src", True), "")

            ' CreateObject builds the ADO objects from their COM ProgIDs at run time. If ADO is
            ' not registered on the machine, the failure happens here and control goes to the
            ' Catch.
            Cnn = CreateObject("ADODB.Connection")
            Rst = CreateObject("ADODB.Recordset")
            ' OpenConnection and OpenRecordSet report success as a Boolean. When the connection
            ' fails, nothing is read or inserted, and control goes straight to CloseConnection.
            If OpenConnection(Cnn, CurrentPath("Archive.src", True)) Then
                ' A forward-only, server-side cursor is enough because the recordset only tests
                ' whether any row exists. No row is read or edited through it, and every insert
                ' goes through the connection instead.
                If OpenRecordSet(Rst, "Select * from tblPrimaryKeyList", Cnn, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic, CursorLocationEnum.adUseServer) Then
                    ' EOF and BOF are both True only on an empty recordset, so defaults are
                    ' written only into a completely empty table. Nothing merges per row: if the
                    ' table held just the Domains-Summary row, none of the other defaults would be
                    ' added.
                    If Rst.EOF And Rst.bof Then
                        ' No column list is given, so the twelve values land by position: the
                        ' report name, its category (Standard, Server or Built-in in this method),
                        ' then ten key slots filled from the left, with unused slots set to empty
                        ' strings. Here Domains-Summary gets one key, Host Name, plus nine empty
                        ' slots. The 128 option is ADO's adExecuteNoRecords, which tells the
                        ' provider the command returns no rows so no recordset is built. A value
                        ' containing a single quote would break the SQL text unless the quote were
                        ' doubled.
                        Cnn.execute("insert into tblPrimaryKeyList values ('Domains-Summary','Standard','Host Name','','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Domains-Trust','Standard','Domain Names','','','','','','','','','')", , 128S)
                        ' This Standard row uses five keys, Host Name, Share Name, Path, User Name
                        ' and Security, which leaves the last five slots empty.
                        Cnn.execute("insert into tblPrimaryKeyList values ('Domains-Shares','Standard','Host Name','Share Name','Path','User Name','Security','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Domains-Applications','Standard','Host Name','Application Name','Version','Path','Installed Date','','','','','')", , 128S)
                        ' Every Network Configuration row starts with Host Name, then adds an
                        ' adapter, account or protocol name as a second key, and sometimes a
                        ' third.
                        Cnn.execute("insert into tblPrimaryKeyList values ('Network Configuration-IP Configuration','Standard','Host Name','Network Adapter Name','IP Address','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Network Configuration-Login Profiles','Standard','Host Name','Account Name','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Network Configuration-Network Adapters','Standard','Host Name','Adapter Name','Adapter ID','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Network Configuration-Network Protocols','Standard','Host Name','Protocol Name','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Operating System & Hot Fixes-Hot Fixes','Standard','Host Name','Hot Fix','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Operating System & Hot Fixes-Operating System Configuration','Standard','Host Name','Operating System','','','','','','','','')", , 128S)
                        ' From here to the end of the Standard rows, each report is keyed by Host
                        ' Name alone, with nine empty slots.
                        Cnn.execute("insert into tblPrimaryKeyList values ('Printer Info-Printers','Standard','Host Name','','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Hardware Info-BIOS Info','Standard','Host Name','','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Hardware Info-Disk Drives','Standard','Host Name','','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Hardware Info-Physical Memory','Standard','Host Name','','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Hardware Info-Processors','Standard','Host Name','','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Hardware Info-Summary','Standard','Host Name','','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Display Configuration-Monitor Info','Standard','Host Name','','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Display Configuration-Video Adapter Info','Standard','Host Name','','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Internet Explorer Configuration-Summary','Standard','Host Name','','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Current Status-Summary','Standard','Host Name','','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Environment Info-Summary','Standard','Host Name','','','','','','','','','')", , 128S)
                        '------------------------------------------------------------------------------------------------------------------------------------------
                        Cnn.execute("insert into tblPrimaryKeyList values ('Users and Groups-General','Server','User Name','','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Users and Groups-Group-Members','Server','Group Name','','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Users and Groups-Privileges','Server','User Name','','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Users and Groups-Status','Server','User Name','','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Users and Groups-User-Groups','Server','User Name','','','','','','','','','')", , 128S)
                        '------------------------------------------------------------------------------------------------------------------------------------------
                        Cnn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Shares','Server','Share Name','Path','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Current Sessions','Server','Client','User','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Disks','Server','Drive','Capacity(MB)','c','d','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Open Files','Server','Share Name','Folder/File Path','Folder/File Name','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Others','Server','Resource Name','','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Printers','Server','Printer Name','Share Name','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Replication','Server','Path','Extent','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Scheduled Tasks','Server','Task Name','','','','','','','','','')", , 128S)
                        '------------------------------------------------------------------------------------------------------------------------------------------
                        Cnn.execute("insert into tblPrimaryKeyList values ('Policies-Account Lockout','Server','a','b','c','d','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Policies-Audit','Server','a','b','c','d','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Policies-IP Security','Server','a','b','c','d','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Policies-Password','Server','a','b','c','d','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Policies-Security Options','Server','a','b','c','d','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Policies-User Rights Assignment','Server','a','b','c','d','','','','','','')", , 128S)
                        '------------------------------------------------------------------------------------------------------------------------------------------
                        Cnn.execute("insert into tblPrimaryKeyList values ('Services-Control','Server','Display Name','','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Services-Dependency','Server','Display Name','','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Services-General','Server','Display Name','','','','','','','','','')", , 128S)
                        '------------------------------------------------------------------------------------------------------------------------------------------
                        Cnn.execute("insert into tblPrimaryKeyList values ('Events-Application','Server','Event Date','Event Time',' Computer Name','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Events-Security','Server','Event Date','Event Time',' Computer Name','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Events-System','Server','Event Date','Event Time',' Computer Name','','','','','','','')", , 128S)
                        '------------------------------------------------------------------------------------------------------------------------------------------
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of permissions for specific users and groups on folders','Built-in','Folder Path','Sub-Folders','Owner','User Name','Security','Inherited','Apply To','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of permissions for folders','Built-in','Folder Path','Sub-Folders','Owner','User Name','Security','','','','','')", , 128S)
                        ' The widest rows in the method use eight keys, as here with
                        ' Type(Inherited & Explicit) added after Apply To, which leaves two of the
                        ' ten slots empty. A report needing more keys than the ten slots would not
                        ' fit this insert layout.
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of all permissions for folders (Inherited & Explicit)','Built-in','Folder Path','Sub-Folders','Owner','User Name','Security','Inherited','Apply To','Type(Inherited & Explicit)','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of permissions for specific users and groups on files','Built-in','Folder/File Path','Folder/File Name','Folder/File Type','Owner','User Name','Security','Inherited','Apply To','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of permissions for files','Built-in','Folder/File Path','Folder/File Name','Folder/File Type','Owner','User Name','Security','Inherited','Apply To','','')", , 128S)
                        ' Effective-permission rows drop Security and Inherited in favour of Type
                        ' (Inherited & Explicit) and Effective Permissions. The file versions add
                        ' Folder/File Name and Folder/File Type in place of Sub-Folders, so they
                        ' carry seven keys against the folder versions' six.
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of effective permissions for users and groups on folders','Built-in','Folder Path','Sub-Folders','Owner','User/Group Name','Type (Inherited & Explicit)','Effective Permissions','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of effective permissions for users and groups on files','Built-in','Folder/File Path','Folder/File Name','Folder/File Type','Owner','User/Group Name','Type (Inherited & Explicit)','Effective Permissions','','','')", , 128S)
                        Cnn.execute("Insert into tblPrimaryKeyList values ('List of effective permissions for specific users and groups on folders','Built-in','Folder Path','Sub-Folders','Owner','User/Group Name','Type (Inherited & Explicit)','Effective Permissions','','','','')", , 128S)
                        Cnn.execute("Insert into tblPrimaryKeyList values ('List of effective permissions for specific users and groups on files','Built-in','Folder/File Path','Folder/File Name','Folder/File Type','Owner','User/Group Name','Type (Inherited & Explicit)','Effective Permissions','','','')", , 128S)
                        '------------------------------------------------------------------------------------------------------------------------------------------
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of trusted and trusting domains','Built-in','Domain Name','','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of machines with their OS and service pack','Built-in','Server Name','Domain Name','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of Domain Controllers','Built-in','Domain ','DC Name','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of Windows Servers','Built-in','Server Name','Domain Name','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of Application Servers (IIS, Exchange Server, SQL Server etc.)','Built-in','Domain','Server Name','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of machines that run TCPIP services (FTP, telnet etc.)','Built-in','Domain','Server Name','c','d','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of machines that have auditing enabled (or disabled)','Built-in','Domain','Server Name','c','d','','','','','','')", , 128S)
                        '------------------------------------------------------------------------------------------------------------------------------------------
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of Users and Groups','Built-in','Domain/Server','Account Name','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of User accounts','Built-in','Domain/Server','User Name','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of Local and Global groups','Built-in','Domain/Server','Account Name','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of disabled user accounts','Built-in','Domain/Server','User Name','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of locked-out user accounts','Built-in','Domain/Server','User Name','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Password settings of all user accounts (Password never expires etc.','Built-in','Domain/Server','User Name','','','','','','','','')", , 128S)
                        ' Both Member Name and Group Name are keys here, so one member listed
                        ' under two groups gives two distinct keys.
                        Cnn.execute("insert into tblPrimaryKeyList values ('Members of Local Administrators group','Built-in','Domain/Server','Member Name','Group Name','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Log on rights assigned for all accounts (Log on locally etc.)','Built-in','Domain/Server','Account Name','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('Privileges assigned for all accounts','Built-in','Domain/Server','Account Name','','','','','','','','')", , 128S)
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of currently logged on users','Built-in','Domain/Server','User Name','','','','','','','','')", , 128S)
                        '------------------------------------------------------------------------------------------------------------------------------------------
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of Shares','Built-in','Domain/Server','Share Name','','','','','','','','')", , 128S)
                        ' Adding permissions extends the share key with Path, User Name and
                        ' Security, matching the Domains-Shares layout except for the first key.
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of Shares with permissions','Built-in','Domain/Server','Share Name','Path','User Name','Security','','','','','')", , 128S)
                        '------------------------------------------------------------------------------------------------------------------------------------------
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of printers','Built-in','Domain/Server','Printer Name','','','','','','','','')", , 128S)
                        '------------------------------------------------------------------------------------------------------------------------------------------
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of machines with their logical drives and their size','Built-in','Domain/Server','Drive','','','','','','','','')", , 128S)
                        '------------------------------------------------------------------------------------------------------------------------------------------
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of scheduled tasks','Built-in','Domain/Server','Task Name','','','','','','','','')", , 128S)
                        '------------------------------------------------------------------------------------------------------------------------------------------
                        Cnn.execute("insert into tblPrimaryKeyList values ('List of applications installed in a machine','Built-in','Domain/Server','Application Name','Version','Path','Installed Date','','','','','')", , 128S)
                        '------------------------------------------------------------------------------------------------------------------------------------------
                    End If
                End If

                ' Sits after the recordset test but inside the connection test. It therefore runs
                ' whether or not OpenRecordSet succeeded, but only when the connection opened.
                Call CloseRecordset(Rst, True)
            End If

            ' Runs whether or not OpenConnection succeeded. On the success path it follows
            ' CloseRecordset, so the recordset is closed before its connection.
            Call CloseConnection(Cnn)

        Catch ex As Exception
            ' Inside a Catch, Err carries the caught exception's number and description. If an
            ' exception occurs between inserts, the rows already written stay in place, because
            ' nothing wraps them in a transaction. The table is then no longer empty, so a later
            ' call adds none of the remaining defaults. An exception skips both close calls above,
            ' so they are made here instead.
            Call WriteToLog(Err.Number, Err.Description, "DataHandler", "UpdateNewPrimaryKeys")
            ' The Nothing tests matter here because a failure in CreateObject can leave either
            ' variable unassigned.
            If Not Rst Is Nothing Then
                Call CloseRecordset(Rst, True)
            End If
            If Not Cnn Is Nothing Then
                Call CloseConnection(Cnn)
            End If
        Finally
            ' Finally runs on both the normal path and the exception path. It drops this method's
            ' references to the COM objects after the close calls above have run.
            If Not Cnn Is Nothing Then
                Cnn = Nothing
            End If
            If Not Rst Is Nothing Then
                Rst = Nothing
            End If
        End Try
    End Sub

End Class
