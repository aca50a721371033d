Namespace Logging

    ''' <summary>
    ''' Holds the error log writer that the classes of this library log through. The program sets
    ''' ActiveErrorLogWriter once at startup, for example to an ErrorLogWriter on its own error log
    ''' file.
    ''' </summary>
    Public NotInheritable Class ErrorLog

        Private Shared _activeErrorLogWriter As IErrorLogWriter

        Private Sub New()
        End Sub

        Public Shared Property ActiveErrorLogWriter() As IErrorLogWriter
            Get
                Return _activeErrorLogWriter
            End Get
            Set(ByVal value As IErrorLogWriter)
                _activeErrorLogWriter = value
            End Set
        End Property

    End Class

End Namespace
