Imports System.IO

Namespace Logging

    ''' <summary>
    ''' Appends errors to a text error log file, one line per entry in the product's log format:
    ''' "MM-dd-yyyy HH:mm:ss   Module-Function" followed by the tab-separated messages. A new file
    ''' first gets a header with the product name, version and the LogHeaders lines.
    ''' </summary>
    Public Class ErrorLogWriter
        Implements IErrorLogWriter

        Private _errorLogPath As String
        Private _errorLogFileName As String
        Private _productName As String
        Private _productLongName As String
        Private _productVersion As String
        Private _logHeaders As New ArrayList

        Public Sub New(ByVal errorLogFile As String, ByVal productName As String, ByVal productLongName As String, ByVal productVersion As String)
            _errorLogPath = Path.GetDirectoryName(errorLogFile)
            _errorLogFileName = Path.GetFileName(errorLogFile)
            _productName = productName
            _productLongName = productLongName
            _productVersion = productVersion
        End Sub

        Public Property ErrorLogPath() As String Implements IErrorLogWriter.ErrorLogPath
            Get
                Return _errorLogPath
            End Get
            Set(ByVal value As String)
                _errorLogPath = value
            End Set
        End Property

        Public ReadOnly Property ErrorLogFile() As String Implements IErrorLogWriter.ErrorLogFile
            Get
                Return Path.Combine(_errorLogPath, _errorLogFileName)
            End Get
        End Property

        Public Property ProductName() As String Implements IErrorLogWriter.ProductName
            Get
                Return _productName
            End Get
            Set(ByVal value As String)
                _productName = value
            End Set
        End Property

        Public Property ProductLongName() As String Implements IErrorLogWriter.ProductLongName
            Get
                Return _productLongName
            End Get
            Set(ByVal value As String)
                _productLongName = value
            End Set
        End Property

        Public Property ProductVersion() As String Implements IErrorLogWriter.ProductVersion
            Get
                Return _productVersion
            End Get
            Set(ByVal value As String)
                _productVersion = value
            End Set
        End Property

        Public Property LogHeaders() As ArrayList Implements IErrorLogWriter.LogHeaders
            Get
                Return _logHeaders
            End Get
            Set(ByVal value As ArrayList)
                _logHeaders = value
            End Set
        End Property

        Public Function WriteToLog(ByVal moduleName As String, ByVal functionName As String, ByVal errorMessage As String) As Boolean Implements IErrorLogWriter.WriteToLog
            Return WriteToLog(moduleName, functionName, New Object() {errorMessage})
        End Function

        Public Function WriteToLog(ByVal moduleName As String, ByVal functionName As String, ByVal ex As Exception) As Boolean Implements IErrorLogWriter.WriteToLog
            Return WriteToLog(moduleName, functionName, New Object() {ex.Message})
        End Function

        ''' <summary>
        ''' Writing never raises into the caller, which is mostly a Catch block; a failure returns False.
        ''' </summary>
        Public Function WriteToLog(ByVal moduleName As String, ByVal functionName As String, ByVal ParamArray errorMessages() As Object) As Boolean Implements IErrorLogWriter.WriteToLog
            Dim logFile As String = Me.ErrorLogFile
            Try
                Dim isNewFile As Boolean = Not File.Exists(logFile)
                Using writer As New StreamWriter(logFile, True)
                    If isNewFile Then
                        writer.WriteLine(Space(24) & IIf(_productName = String.Empty, _productLongName, _productLongName & " (" & _productName & ")") & " v" & _productVersion & " Error Log")
                        writer.WriteLine(New String("-"c, 107))
                        For Each header As Object In _logHeaders
                            writer.WriteLine(header)
                        Next
                        If _logHeaders.Count > 0 Then writer.WriteLine(New String("-"c, 107))
                    End If
                    Dim messages(errorMessages.Length - 1) As String
                    For i As Integer = 0 To errorMessages.Length - 1
                        messages(i) = Convert.ToString(errorMessages(i))
                    Next
                    writer.WriteLine(Now.ToString("MM-dd-yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & Space(3) & moduleName & "-" & functionName & vbTab & String.Join(vbTab, messages))
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Class

End Namespace
