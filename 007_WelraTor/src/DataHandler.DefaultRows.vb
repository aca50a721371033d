' Fills two settings tables with default rows when they are empty. For an Access back end it opens
' the recordset directly through ADO; otherwise it uses OpenRecordsetEx. Rows are inserted with
' cn.execute, and the same recordset variable serves both tables.
Imports SELLETOCommon
Imports SELLETOCommon.ADConnectionManager

Partial Public Class DataHandler

    Private Sub SetCustProps(ByRef cn As Object)

        Dim rs As Object = Nothing

        'This function performs default operations 

        'Populate data as necessary
        If SELLETOCommon.ADConnectionManager.BackEndDatabase = ADConnectionManager.DBTYPE.ACCESS Then
            rs = CreateObject("ADODB.Recordset")
            rs.Open("Select * from [tblTipSetting]", cn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        Else
            OpenRecordsetEx(cn, rs, "Select * from [tblTipSetting]")
        End If

        ' When EOF and BOF are both true, the table has no rows, so one default 'Y' row is seeded.
        If rs.EOF And rs.bof Then
            ' 128 is ADO's adExecuteNoRecords, so the insert returns no recordset.
            cn.execute("insert into [tblTipSetting] values ('Y')", , 128S)
        End If
        rs.Close()

        If SELLETOCommon.ADConnectionManager.BackEndDatabase = ADConnectionManager.DBTYPE.ACCESS Then
            rs.Open("Select * from [tblCustomPropertySettings]", cn, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockOptimistic)
        Else
            OpenRecordsetEx(cn, rs, "Select * from tblCustomPropertySettings")
        End If

        ' The recordset is not requeried after each insert, so all five checks see its state when
        ' opened. An empty table gets all five rows; a table with any row gets none.
        If rs.EOF And rs.bof Then
            cn.execute("insert into tblCustomPropertySettings values ('ShowActionPane','Y')", , 128S)
        End If

        If rs.EOF And rs.bof Then
            cn.execute("insert into tblCustomPropertySettings values ('AutoHideMode','Y')", , 128S)
        End If

        If rs.EOF And rs.bof Then
            cn.execute("insert into tblCustomPropertySettings values ('ActionPaneAlertMSG','Y')", , 128S)
        End If

        If rs.EOF And rs.bof Then
            cn.execute("insert into tblCustomPropertySettings values ('ShowConfigPane','Y')", , 128S)
        End If

        If rs.EOF And rs.bof Then
            cn.execute("insert into tblCustomPropertySettings values ('Startup','Y')", , 128S)
        End If


        rs.Close()

        rs = Nothing

    End Sub
End Class
