Namespace ReportSettings

    ''' <summary>
    ''' Layout of one report column: its place in the processed table and how it is sorted.
    ''' </summary>
    Friend Class TableProperties
        Public ColumnName As String
        Public ColumnIndex As Integer
        Public ColumnWidth As Double
        Public IsHideRepeatedValues As Boolean
        Public IsMergeCells As Boolean
        Public IsSortOnThisColumn As Boolean
        Public IsSortByAscendingOrder As Boolean

        Public Sub New(ByVal columnName As String, ByVal columnIndex As Integer, ByVal columnWidth As Double, ByVal isHideRepeatedValues As Boolean, ByVal isMergeCells As Boolean, ByVal isSortOnThisColumn As Boolean, ByVal isSortByAscendingOrder As Boolean)
            Me.ColumnName = columnName
            Me.ColumnIndex = columnIndex
            Me.ColumnWidth = columnWidth
            Me.IsHideRepeatedValues = isHideRepeatedValues
            Me.IsMergeCells = isMergeCells
            Me.IsSortOnThisColumn = isSortOnThisColumn
            Me.IsSortByAscendingOrder = isSortByAscendingOrder
        End Sub
    End Class

    Friend Class ReportHeaders
        Public HeaderName As String
        Public HeaderValue As String

        Public Sub New(ByVal headerName As String, ByVal headerValue As String)
            Me.HeaderName = headerName
            Me.HeaderValue = headerValue
        End Sub
    End Class

    ''' <summary>
    ''' Value and category expressions of one data column, by position (internal) and by name
    ''' (external).
    ''' </summary>
    Friend Class ChartDataParameters
        Public ColumnIndex As Integer
        Public ColumnName As String = ""
        Public DataType As String = ""
        Public InternalExpression As String = ""
        Public ExternalExpression As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal columnIndex As Integer, ByVal columnName As String, ByVal dataType As String, ByVal internalExpression As String, ByVal externalExpression As String)
            Me.ColumnIndex = columnIndex
            Me.ColumnName = columnName
            Me.DataType = dataType
            Me.InternalExpression = internalExpression
            Me.ExternalExpression = externalExpression
        End Sub
    End Class

    Friend Class ChartDataValueProperties
        Public ChartName As String
        Public LabelName As String
        Public ExternalExpression As String
        Public InternalExpression As String

        Public Sub New(ByVal chartName As String, ByVal labelName As String, ByVal externalExpression As String, ByVal internalExpression As String)
            Me.ChartName = chartName
            Me.LabelName = labelName
            Me.ExternalExpression = externalExpression
            Me.InternalExpression = internalExpression
        End Sub
    End Class

    Friend Class ChartCategoryProperties
        Public ChartName As String
        Public GroupName As String
        Public GroupExternalExpressionOnField As String
        Public GroupExternalExpressionOnLabel As String
        Public GroupInternalExpressionOnField As String
        Public GroupInternalExpressionOnLabel As String

        Public Sub New(ByVal chartName As String, ByVal groupName As String, ByVal groupExternalExpressionOnField As String, ByVal groupExternalExpressionOnLabel As String, ByVal groupInternalExpressionOnField As String, ByVal groupInternalExpressionOnLabel As String)
            Me.ChartName = chartName
            Me.GroupName = groupName
            Me.GroupExternalExpressionOnField = groupExternalExpressionOnField
            Me.GroupExternalExpressionOnLabel = groupExternalExpressionOnLabel
            Me.GroupInternalExpressionOnField = groupInternalExpressionOnField
            Me.GroupInternalExpressionOnLabel = groupInternalExpressionOnLabel
        End Sub
    End Class

    Friend Class UserSpecificChartDataValueProperties
        Public ChartName As String = ""
        Public FieldName As String = ""
        Public LabelName As String = ""
        Public ExplicitFunctionName As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal chartName As String, ByVal fieldName As String, ByVal labelName As String, ByVal explicitFunctionName As String)
            Me.ChartName = chartName
            Me.FieldName = fieldName
            Me.LabelName = labelName
            Me.ExplicitFunctionName = explicitFunctionName
        End Sub
    End Class

    Friend Class UserSpecificChartCategoryProperties
        Public ChartName As String = ""
        Public GroupName As String = ""
        Public GroupOnFieldName As String = ""
        Public GroupLabelName As String = ""
        Public FieldExplicitFunctionName As String = ""
        Public LabelExplicitFunctionName As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal chartName As String, ByVal groupName As String, ByVal groupOnFieldName As String, ByVal groupLabelName As String, ByVal fieldExplicitFunctionName As String, ByVal labelExplicitFunctionName As String)
            Me.ChartName = chartName
            Me.GroupName = groupName
            Me.GroupOnFieldName = groupOnFieldName
            Me.GroupLabelName = groupLabelName
            Me.FieldExplicitFunctionName = fieldExplicitFunctionName
            Me.LabelExplicitFunctionName = labelExplicitFunctionName
        End Sub
    End Class

    Friend Class ChartLegendProperties
        Public ChartName As String
        Public IsShowLegend As Boolean
        Public LegendLayoutName As String
        Public LegendPositionName As String

        Public Sub New(ByVal chartName As String, ByVal isShowLegend As Boolean, ByVal legendLayoutName As String, ByVal legendPositionName As String)
            Me.ChartName = chartName
            Me.IsShowLegend = isShowLegend
            Me.LegendLayoutName = legendLayoutName
            Me.LegendPositionName = legendPositionName
        End Sub
    End Class

    Friend Class ChartGeneralProperties
        Public ChartName As String
        Public ChartTitle As String
        Public ChartTypeName As String
        Public ChartSubTypeName As String
        Public ChartPaletteTypeName As String

        Public Sub New(ByVal chartName As String, ByVal chartTitle As String, ByVal chartTypeName As String, ByVal chartSubTypeName As String, ByVal chartPaletteTypeName As String)
            Me.ChartName = chartName
            Me.ChartTitle = chartTitle
            Me.ChartTypeName = chartTypeName
            Me.ChartSubTypeName = chartSubTypeName
            Me.ChartPaletteTypeName = chartPaletteTypeName
        End Sub
    End Class

End Namespace
