#Region "Imports"
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Reflection
Imports System.Management
Imports Microsoft.Win32

#End Region

Namespace UI

    ''' <summary>
    ''' Specifies the macro field parenthesis.
    ''' </summary>
    Public Enum MacroFieldParenthesis
        DollarAndParenthesis
        AngleParenthesis
        SquareBrackets
        FlowerBraces
    End Enum

    ''' <summary>
    ''' Class implements the user reserve functionalities.
    ''' </summary>
    Public Module UIManagement
        ''' <summary>
        ''' Passing IntPtr.Zero releases the lock; only one window can be locked at a time, so each
        ''' lock needs a matching release.
        ''' </summary>
        Public Declare Function LockWindowUpdate Lib "user32.dll" (ByVal hWndLock As IntPtr) As Boolean
    End Module
End Namespace
