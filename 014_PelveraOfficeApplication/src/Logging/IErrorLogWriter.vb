Imports System.Collections

Namespace Logging

	''' <summary>
	''' Specifies the type of log file.
	''' </summary>
	Public Enum LogFileType
		''' <summary>
		''' Text has the implicit value 0, so an unassigned LogFileType holds Text.
		''' </summary>
		Text
		''' <summary>
		''' Values are implicit (Text = 0, Xml = 1), so inserting a member before Xml renumbers it
		''' and changes any stored number.
		''' </summary>
		Xml
	End Enum

	''' <summary>
	''' Provides an interface that is used to handle the error log.
	''' </summary>
	Public Interface IErrorLogWriter

#Region "Properties"

		''' <summary>
		''' Represents the error log path.
		''' </summary>
		Property ErrorLogPath() As String


		''' <summary>
		''' Represents the error log file.
		''' </summary>
		''' <remarks>This is a read only property.</remarks>
		ReadOnly Property ErrorLogFile() As String

		''' <summary>
		''' Represents the product name.
		''' </summary>
		''' <remarks>If the product name is empty then Product Long Name is used to write error log.</remarks>
		Property ProductName() As String

		''' <summary>
		''' Represents the product name.
		''' </summary>
		Property ProductLongName() As String

		''' <summary>
		''' Represents the product version.
		''' </summary>
		Property ProductVersion() As String

		''' <summary>
		''' Specifies the array list to add the log headers.
		''' </summary>
		Property LogHeaders() As ArrayList

#End Region

#Region "Functions"

		''' <summary>
		''' Writes the errors into log file.
		''' </summary>
		''' <param name="moduleName">Specifies the module name.</param>
		''' <param name="functionName">Specifies the function name.</param>
		''' <param name="errorMessage">Specifies the error message.</param>
		''' <returns>Returns true if log file exists. Else returns false.</returns>
		Function WriteToLog(ByVal moduleName As String, ByVal functionName As String, ByVal errorMessage As String) As Boolean


		''' <summary>
		''' Writes the errors into log file.
		''' </summary>
		''' <param name="moduleName">Specifies the module name.</param>
		''' <param name="functionName">Specifies the function name.</param>
		''' <param name="ex">Specifies the message to be logged as an exception.</param>
		''' <returns>Returns true if log file exists. Else returns false.</returns>
		Function WriteToLog(ByVal moduleName As String, ByVal functionName As String, ByVal ex As Exception) As Boolean

		''' <summary>
		''' Writes the errors into log file.
		''' </summary>
		''' <param name="moduleName">Specifies the module name.</param>
		''' <param name="functionName">Specifies the function name.</param>
		''' <param name="errorMessages">Specifies the variable number of error messages.</param>
		''' <returns>Returns true if log file exists. Else returns false.</returns>
		Function WriteToLog(ByVal moduleName As String, ByVal functionName As String, ByVal ParamArray errorMessages() As Object) As Boolean

#End Region

	End Interface

End Namespace
