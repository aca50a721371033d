Option Strict Off
Option Explicit On

Module mConstants
    Public Const WMI_V2_NAMESPACE As String = "root\cimv2"
    Public Const CONVERT_FROM_BYTES_TO_GBYTES As Double = 1073741824
    Public Const DB_NULL_STRING As String = ""
End Module
