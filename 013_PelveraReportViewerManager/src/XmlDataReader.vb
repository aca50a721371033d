''' <summary>
''' Reads the first table of an XML data file (as DataSet.WriteXml writes it) into the report.
''' </summary>
Friend Class XmlDataReader

    Friend Shared Function ProcessXmlFile(ByVal sourceXmlFilePath As String, ByVal main As Main) As Boolean
        Dim dsXml As New DataSet

        dsXml.ReadXml(sourceXmlFilePath)
        If dsXml.Tables.Count = 0 Then
            main.WriteToLog("Pelvera RVM - XmlDataReader", "ProcessXmlFile", "", "No table in " & sourceXmlFilePath)
            Return False
        End If

        main.dtProcessed = dsXml.Tables(0).Copy()
        main.dtProcessed.TableName = "Properties"
        Return DataTableReader.ReadDataTable(dsXml.Tables(0), main)
    End Function

End Class
