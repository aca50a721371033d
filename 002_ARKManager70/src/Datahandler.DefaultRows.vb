Option Strict Off
Option Explicit On

Imports Microsoft.Win32

Partial Public Class DataHandler

    ''' <summary>
    ''' Seeds each table only when it has no rows, so running it again leaves existing settings and
    ''' keys as they are.
    ''' </summary>
    Private Sub InsertDefaultRows(ByRef AConnection As Object)

        Dim ARs As Object
        ARs = CreateObject("ADODB.Recordset")

        ARs.Open("Select * from tblTipSetting", AConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        ' EOF and BOF both true only on an empty recordset.
        If ARs.EOF And ARs.bof Then
            ' adExecuteNoRecords: the insert returns no recordset.
            AConnection.execute("insert into tblTipSetting values ('Y')", , adExecuteNoRecords)
        End If
        ARs.Close()

        ARs.Open("Select * from tblCustomPropertySettings", AConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        If ARs.EOF And ARs.bof Then
            AConnection.execute("insert into tblCustomPropertySettings values ('ShowActionPane','Y')", , adExecuteNoRecords)
        End If
        ' The recordset is not reread after each insert, so this stays true and all five rows go
        ' in whenever the table started empty.
        If ARs.EOF And ARs.bof Then
            AConnection.execute("insert into tblCustomPropertySettings values ('AutoHideMode','Y')", , adExecuteNoRecords)
        End If
        If ARs.EOF And ARs.bof Then
            AConnection.execute("insert into tblCustomPropertySettings values ('ActionPaneAlertMSG','Y')", , adExecuteNoRecords)
        End If
        If ARs.EOF And ARs.bof Then
            AConnection.execute("insert into tblCustomPropertySettings values ('ShowConfigPane','Y')", , adExecuteNoRecords)
        End If
        If ARs.EOF And ARs.bof Then
            AConnection.execute("insert into tblCustomPropertySettings values ('EnumMode','B')", , adExecuteNoRecords)
        End If
        ARs.Close()

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'INSERT TO THE TBLUSEFULKEYS THE KEYs THAT WE WANTS TO COMPARE FOR DAILYUPDATES.
        'Consider inserting a key here so that everytime you run dialyupdates that will be comparing.
        'After you insert those add to the gbUsefulKeysList also so that that have to be recognized
        'and exported

        ARs.Open("Select * from tblUsefulKeys", AConnection, CursorTypeEnum.adOpenForwardOnly, LockTypeEnum.adLockOptimistic)
        ' If even one key row exists, none of these three are added.
        If ARs.EOF And ARs.bof Then
            AConnection.execute("insert into tblUsefulKeys values ('HKEY_LOCAL_MACHINE\Software\Microsoft\Windows\CurrentVersion\Run')", , adExecuteNoRecords)
            AConnection.execute("insert into tblUsefulKeys values ('HKEY_LOCAL_MACHINE\Software\Microsoft\Windows\CurrentVersion\RunOnce')", , adExecuteNoRecords)
            AConnection.execute("insert into tblUsefulKeys values ('HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Services\IISADMIN')", , adExecuteNoRecords)
        End If
        ARs.Close()
        ARs = Nothing
    End Sub

End Class
