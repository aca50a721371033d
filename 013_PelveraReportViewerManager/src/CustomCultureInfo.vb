''' <summary>
''' The culture that Main gives its thread when the user's culture is not en-US: numbers take the
''' named culture's form (decimal point), and in the "modified" mode dates keep the user's
''' formats.
''' </summary>
Friend Class CustomCultureInfo
    Inherits CultureInfo

    Public Sub New(ByVal main As Main, ByVal cultureName As String, ByVal cultureMode As String)
        MyBase.New(cultureName, False)

        If String.Compare(cultureMode, "modified", True) = 0 Then
            Try
                DateTimeFormat = CType(Thread.CurrentThread.CurrentCulture.DateTimeFormat.Clone(), DateTimeFormatInfo)
            Catch ex As Exception
                main.WriteToLog("Pelvera RVM - CustomCultureInfo", "New", Err.Number.ToString, ex.Message)
            End Try
        End If
    End Sub

End Class
