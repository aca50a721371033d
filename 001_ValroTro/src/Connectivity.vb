Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

' Network connection call (mpr.dll) that the ConnectDialog functions of User and
' BuiltinReports use to open a host's admin share.
Public NotInheritable Class Connectivity

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
    Public Structure NETRESOURCE
        Public dwScope As Integer
        Public dwType As Integer
        Public dwDisplayType As Integer
        Public dwUsage As Integer
        Public lpLocalName As String
        Public lpRemoteName As String
        Public lpComment As String
        Public lpProvider As String
    End Structure

    <DllImport("mpr.dll", EntryPoint:="WNetAddConnection3W", CharSet:=CharSet.Unicode)> _
    Public Shared Function WNetAddConnection3(ByVal hwndOwner As IntPtr, ByRef lpNetResource As NETRESOURCE, ByVal lpPassword As String, ByVal lpUserName As String, ByVal dwFlags As Integer) As Integer
    End Function

End Class
