Option Strict Off
Option Explicit On

' Codes of the WMI classes Win32_Processor.ProcessorType, Win32_PhysicalMemory.MemoryType and
' Win32_LogicalDisk.DriveType that HardwareInfo names.
Module mEnums
    Public Enum WMIProcessorType
        WMIProcessorType_Other = 1
        WMIProcessorType_Unknown = 2
        WMIProcessorType_CentralProcessor = 3
        WMIProcessorType_MathProcessor = 4
        WMIProcessorType_DSPProcessor = 5
        WMIProcessorType_VideoProcessor = 6
    End Enum

    Public Enum WMIWin32MemoryType
        WMIWin32MemoryType_Unknown = 0
    End Enum

    Public Enum WMIWin32DriveType
        WMIWin32DriveType_HardDisk = 3
    End Enum
End Module
