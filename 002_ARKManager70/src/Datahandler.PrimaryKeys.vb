' Seeds tblPrimaryKeyList with a fixed set of report definitions, each listing the columns that
' identify a row in that report. The one routine opens a recordset on the table only to learn
' whether it is empty, and writes all 76 rows through the caller's connection only when it is: 21
' 'Standard', 25 'Server' and 30 'Built-in'. All ADO work is late bound through Object variables,
' which Option Strict Off permits, so member names such as execute and bof are resolved at run
' time. The routine shares no state with the rest of the class beyond the connection passed in.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.IO

Partial Public Class DataHandler
	
	''' <summary>
	''' Expects an ADODB connection that is already open; the method neither opens nor closes it, so
	''' the caller keeps ownership. ByRef has no effect here because the parameter is never
	''' reassigned. A second run on the same database adds nothing, since the first run leaves the
	''' table non-empty.
	''' </summary>
	Private Sub InsertPrimaryKeys(ByRef AConnection As Object)
		
		' Held as a plain Object, so every member call on it is bound at run time and a misspelled
		' member fails only when that line is reached.
		Dim ARS As Object
		' Creating by ProgID needs the ADO components registered on the machine; without them
		' CreateObject raises an error before any query runs.
		ARS = CreateObject("ADODB.Recordset")
		
		' Every column of every row is requested, but the result is only tested for EOF and BOF
		' and never iterated. A forward-only cursor is enough to answer that test.
		ARS.Open("Select * from tblPrimaryKeyList", AConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
		
		' EOF and BOF are both true only when the recordset holds no rows, so seeding happens only
		' on an empty table. A table with even one row, including one seeded only part of the way,
		' is left untouched and no missing rows are added.
		If ARS.EOF And ARS.bof Then
			
			' Each insert has no column list, so its twelve values must match the table's column
			' order exactly. The order is report name, then category ('Standard', 'Server' or
			' 'Built-in'), then ten key-column slots, with '' filling the unused ones. For
			' example, 'Domains-Shares' fills four key slots and leaves six empty. With
			' adExecuteNoRecords, Execute returns no recordset for these statements.
			AConnection.execute("insert into tblPrimaryKeyList values ('Domains-Summary','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
			' The other Standard rows all start their key with 'Host Name', but this one keys on
			' 'Domain Names' alone.
			AConnection.execute("insert into tblPrimaryKeyList values ('Domains-Trust','Standard','Domain Names','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Domains-Shares','Standard','Host Name','Share Name','Path','User Name','Security','','','','','')", , adExecuteNoRecords)
			' Five key slots are filled here, so the row ends with five empty strings; the number
			' of '' values must always bring the total to exactly twelve.
			AConnection.execute("insert into tblPrimaryKeyList values ('Domains-Applications','Standard','Host Name','Application Name','Version','Path','Installed Date','','','','','')", , adExecuteNoRecords)
			
			' Standard and Server report names take the form 'Section-Subsection'. The hyphen is
			' an ordinary character in the stored value, so the name is kept whole in a single
			' column.
			AConnection.execute("insert into tblPrimaryKeyList values ('Network Configuration-IP Configuration','Standard','Host Name','Network Adapter Name','IP Address','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Network Configuration-Login Profiles','Standard','Host Name','Account Name','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Network Configuration-Network Adapters','Standard','Host Name','Adapter Name','Adapter ID','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Network Configuration-Network Protocols','Standard','Host Name','Protocol Name','','','','','','','','')", , adExecuteNoRecords)
			
			' The '&' in these names needs no escaping inside a single-quoted SQL literal; only an
			' apostrophe within a value would have to be doubled.
			AConnection.execute("insert into tblPrimaryKeyList values ('Operating System & Hot Fixes-Hot Fixes','Standard','Host Name','Hot Fix','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Operating System & Hot Fixes-Operating System Configuration','Standard','Host Name','Operating System','','','','','','','','')", , adExecuteNoRecords)
			
			AConnection.execute("insert into tblPrimaryKeyList values ('Printer Info-Printers','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
			
			' The Hardware Info rows carry only 'Host Name' and leave the other nine key slots
			' empty.
			AConnection.execute("insert into tblPrimaryKeyList values ('Hardware Info-BIOS Info','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Hardware Info-Disk Drives','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Hardware Info-Physical Memory','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Hardware Info-Processors','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Hardware Info-Summary','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
			
			AConnection.execute("insert into tblPrimaryKeyList values ('Display Configuration-Monitor Info','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Display Configuration-Video Adapter Info','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
			
			AConnection.execute("insert into tblPrimaryKeyList values ('Internet Explorer Configuration-Summary','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
			
			AConnection.execute("insert into tblPrimaryKeyList values ('Current Status-Summary','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
			
			AConnection.execute("insert into tblPrimaryKeyList values ('Environment Info-Summary','Standard','Host Name','','','','','','','','','')", , adExecuteNoRecords)
			
			' The category changes to 'Server' from here on. These rows key on user, group, share,
			' service, event or other names, and no Server row uses 'Host Name'.
			AConnection.execute("insert into tblPrimaryKeyList values ('Users and Groups-General','Server','User Name','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Users and Groups-Group-Members','Server','Group Name','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Users and Groups-Privileges','Server','User Name','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Users and Groups-Status','Server','User Name','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Users and Groups-User-Groups','Server','User Name','','','','','','','','','')", , adExecuteNoRecords)
			
			AConnection.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Shares','Server','Share Name','Path','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Current Sessions','Server','Client','User','','','','','','','','')", , adExecuteNoRecords)
			' The third and fourth key slots hold the literal one-letter values 'c' and 'd',
			' stored exactly as written after 'Drive' and 'Capacity(MB)'.
			AConnection.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Disks','Server','Drive','Capacity(MB)','c','d','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Open Files','Server','Share Name','Folder/File Path','Folder/File Name','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Others','Server','Resource Name','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Printers','Server','Printer Name','Share Name','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Replication','Server','Path','Extent','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Shares and Resources-Scheduled Tasks','Server','Task Name','','','','','','','','','')", , adExecuteNoRecords)
			
			' Each Policies row stores the literal values 'a' through 'd' in its first four key
			' slots, and the six rows differ only in their report names.
			AConnection.execute("insert into tblPrimaryKeyList values ('Policies-Account Lockout','Server','a','b','c','d','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Policies-Audit','Server','a','b','c','d','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Policies-IP Security','Server','a','b','c','d','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Policies-Password','Server','a','b','c','d','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Policies-Security Options','Server','a','b','c','d','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Policies-User Rights Assignment','Server','a','b','c','d','','','','','','')", , adExecuteNoRecords)
			
			' All three Services rows share the single key 'Display Name'.
			AConnection.execute("insert into tblPrimaryKeyList values ('Services-Control','Server','Display Name','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Services-Dependency','Server','Display Name','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Services-General','Server','Display Name','','','','','','','','','')", , adExecuteNoRecords)
			
			' The third key value begins with a space, ' Computer Name', and is stored with that
			' space, so any exact string comparison against it must include the space too.
			AConnection.execute("insert into tblPrimaryKeyList values ('Events-Application','Server','Event Date','Event Time',' Computer Name','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Events-Security','Server','Event Date','Event Time',' Computer Name','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Events-System','Server','Event Date','Event Time',' Computer Name','','','','','','','')", , adExecuteNoRecords)
			
			'Security report
			AConnection.execute("insert into tblPrimaryKeyList values ('List of permissions for specific users and groups on folders','Built-in','Folderpath','b','c','d','','','','','','')", , adExecuteNoRecords)
			' Built-in rows are named by full descriptive titles rather than 'Section-Subsection'.
			' Their spaces, commas and parentheses sit inside the quoted literal, so they do not
			' split the value list.
			AConnection.execute("insert into tblPrimaryKeyList values ('List of permissions for folders','Built-in','Folderpath','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('List of all permissions for folders (Inherited & Explicit)','Built-in','Folderpath','b','c','d','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('List of permissions for specific users and groups on files','Built-in','Folder/File Path','b','c','d','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('List of permissions for files','Built-in','Folder/File Path','','','','','','','','','')", , adExecuteNoRecords)
			' Six key slots are filled here, the most of any row in this list, which leaves four
			' empty strings to make up the twelve values.
			AConnection.execute("insert into tblPrimaryKeyList values ('List of effective permissions for users and groups on folders','Built-in','Folder Path','Sub-Folders','Owner','User/Group Name','Type (Inherited & Explicit)','Effective Permissions','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('List of effective permissions for users and groups on files','Built-in','Folder/File Path','','','','','','','','','')", , adExecuteNoRecords)
			
			'Network share report
			AConnection.execute("insert into tblPrimaryKeyList values ('List of trusted and trusting domains','Built-in','Domain Name','','','','','','','','','')", , adExecuteNoRecords)
			' Several rows in this group key on a server name paired with a domain, in either
			' order. This one puts 'Server Name' first, while the Application Server and TCPIP
			' rows below put 'Domain' first.
			AConnection.execute("insert into tblPrimaryKeyList values ('List of machines with their OS and service pack','Built-in','Server Name','Domain Name','','','','','','','','')", , adExecuteNoRecords)
			' 'Domain ' ends with a trailing space, which is kept in the stored value and so forms
			' part of any exact match on it.
			AConnection.execute("insert into tblPrimaryKeyList values ('List of Domain Controllers','Built-in','Domain ','DC Name','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('List of Windows Servers','Built-in','Server Name','Domain Name','','','','','','','','')", , adExecuteNoRecords)
			' The commas and parentheses in this report name lie inside its quotes, so the
			' statement still supplies exactly twelve values.
			AConnection.execute("insert into tblPrimaryKeyList values ('List of Application Servers (IIS, Exchange Server, SQL Server etc.)','Built-in','Domain','Server Name','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('List of machines that run TCPIP services (FTP, telnet etc.)','Built-in','Domain','Server Name','c','d','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('List of machines that have auditing enabled (or disabled)','Built-in','Domain','Server Name','c','d','','','','','','')", , adExecuteNoRecords)
			
			' Every row from here on begins its key with 'Domain/Server'. Most add nothing more,
			' while the share, printer, drive, task and application rows add a second column.
			AConnection.execute("insert into tblPrimaryKeyList values ('List of Users and Groups','Built-in','Domain/Server','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('List of User accounts','Built-in','Domain/Server','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('List of Local and Global groups','Built-in','Domain/Server','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('List of disabled user accounts','Built-in','Domain/Server','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('List of locked-out user accounts','Built-in','Domain/Server','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Password settings of all user accounts (Password never expires etc.','Built-in','Domain/Server','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Members of Local Administrators group','Built-in','Domain/Server','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Log on rights assigned for all accounts (Log on locally etc.)','Built-in','Domain/Server','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('Privileges assigned for all accounts','Built-in','Domain/Server','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('List of currently logged on users','Built-in','Domain/Server','','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('List of Shares','Built-in','Domain/Server','Share Name','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('List of Shares with permissions','Built-in','Domain/Server','Share Name','','','','','','','','')", , adExecuteNoRecords)
			' Besides 'Printer Name', the literal values 'c' and 'd' fill the next two key slots.
			AConnection.execute("insert into tblPrimaryKeyList values ('List of printers','Built-in','Domain/Server','Printer Name','c','d','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('List of machines with their logical drives and their size','Built-in','Domain/Server','Drive','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('List of scheduled tasks','Built-in','Domain/Server','Task Name','','','','','','','','')", , adExecuteNoRecords)
			AConnection.execute("insert into tblPrimaryKeyList values ('List of applications installed in a machine','Built-in','Domain/Server','Application Name','','','','','','','','')", , adExecuteNoRecords)
			
		End If
		' Reached on both branches of the emptiness check, so the recordset opened only for that
		' check is closed here while the connection stays open for the caller.
		ARS.Close()
		' Clearing the reference lets the late-bound COM recordset be released; the inserts never
		' used it, since they ran through the connection.
		ARS = Nothing
	End Sub
End Class
