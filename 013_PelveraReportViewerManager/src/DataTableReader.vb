''' <summary>
''' Turns a source table into the processed report: applies the evaluation cap, matches each
''' column with the layout given through AddTableColumnProperties, and generates the report
''' definition. Main.dtProcessed holds the rows to show before it is called.
''' </summary>
Friend Class DataTableReader

    Private Const DefaultColumnWidth As Double = 1.5

    Friend Shared Function ReadDataTable(ByVal sourceDataTable As DataTable, ByVal main As Main) As Boolean
        Dim generator As RdlGenerator = main.ReportGenerator
        Dim i As Integer

        ' The cap works on a copy: it empties dtProcessed before it takes its capped copy, and
        ' dtProcessed may be the source table itself.
        main.CreateDataTableForEvalVersion(sourceDataTable.Copy())
        main.dtProcessed.TableName = "Properties"

        generator.lstTableInitialProperties = New List(Of ReportSettings.TableProperties)
        generator.lstTableFinalProperties = New List(Of ReportSettings.TableProperties)
        For Each column As DataColumn In main.dtProcessed.Columns
            i = generator.lstColumnName.FindIndex(Function(name) String.Compare(name, column.ColumnName, True) = 0)
            If i >= 0 Then
                generator.lstTableInitialProperties.Add(New ReportSettings.TableProperties(column.ColumnName, column.Ordinal, generator.lstColumnWidth(i), generator.lstHideRepeatedCells(i), generator.lstMergeCells(i), generator.lstSortOnThisColumn(i), generator.lstSortByAscendingOrder(i)))
            Else
                generator.lstTableInitialProperties.Add(New ReportSettings.TableProperties(column.ColumnName, column.Ordinal, DefaultColumnWidth, False, False, False, True))
            End If
        Next

        main.dsReportDataSet = New DataSet(generator.DatasetName)
        main.dsReportDataSet.Tables.Add(main.dtProcessed.Copy())

        main.msReportDefinition = main.GenerateRdl(generator.lstTableInitialProperties)
        ReadDataTable = Not main.msReportDefinition Is Nothing
    End Function

End Class
