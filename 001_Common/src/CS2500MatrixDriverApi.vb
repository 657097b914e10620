' Binds the CS-2500 status, measurement, command and event-log entry points exported by
' MatrixDriver.dll so that managed code can call them as plain shared functions. Each call goes
' straight to native code, and its result comes back through the ByRef arguments, which marshal as
' pointers to the caller's variables or structures. The Boolean return marshals by default as a
' four-byte Win32 BOOL. The declarations hold no state of their own, and no call order is enforced
' here. Any ordering, such as opening a link first through InitSerialCom or InitIPCom in
' CommonMatrixDriverApi, is left to the native library and to the callers.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Imports Common.CS2500Defs


''' <summary>
''' The DLL is loaded on the first call to any of these functions. If it cannot be found, that call
''' throws DllNotFoundException, and a missing export throws EntryPointNotFoundException. Auto
''' character set means the names are resolved the Unicode way on current Windows. The structure
''' types come from CS2500Defs, so their layout must match what the native side expects.
''' SetCS2500ByLineCmd takes a CMD_TYPE_T, which marshals as its underlying type.
''' SetCS2500GeneralCmd takes a raw Byte, so with Option Strict Off the caller's value is narrowed
''' implicitly and can overflow at run time.
''' </summary>
Public Module CS2500MatrixDriverApi

    ' *****************************************************************
    ' Get state configuration for a CS-2500
    ' *****************************************************************
    Public Declare Auto Function GetCS2500GeneralStateConfig Lib "MatrixDriver.dll" (ByRef p_ptCS2500Config As CS2500_CONFIG_T, ByRef p_ptCS2500GeneralState As CS2500_GENERAL_STATE_T) As Boolean

    ' *****************************************************************
    ' Get Ohm state
    ' *****************************************************************
    Public Declare Auto Function GetCS2500OhmGeneralState Lib "MatrixDriver.dll" (ByRef p_ptCS2500OhmState As CS2500_OHM_STATE_T) As Boolean

    ' *****************************************************************
    ' Get CS2500 lines occupants
    ' *****************************************************************
    Public Declare Auto Function GetCS2500LinesOccupants Lib "MatrixDriver.dll" (ByVal p_nNbCS2003 As Byte, ByRef p_pnLinesOccupants As Byte) As Boolean

    ' *****************************************************************
    ' Get CS2500 lines & amplis states
    ' *****************************************************************
    Public Declare Auto Function GetCS2500LinesAmplisStates Lib "MatrixDriver.dll" (ByVal p_nNbCS2003 As Byte, ByRef p_pnLinesStates As Byte, ByRef p_pnAmplisStates As Byte) As Boolean

    ' *****************************************************************
    ' Get Ohm lines config
    ' *****************************************************************
    Public Declare Auto Function GetCS2500OhmLinesConfigs Lib "MatrixDriver.dll" (ByVal p_nNbCS2003 As Byte, ByRef p_pnMeasureFrequencies As Byte, ByRef p_pnWithModulations As Byte, ByRef p_pnTolerances As Byte, ByRef p_pnGndInsulConfigs As Byte, ByRef p_pnMeasureActivateds As Byte) As Boolean

    ' *****************************************************************
    ' Get last acquisition value on a CS2500 OHM line
    ' *****************************************************************
    Public Declare Auto Function GetCS2500OhmLineAcquValue Lib "MatrixDriver.dll" (ByVal p_nLineIndex As Byte, ByRef p_pnAcquValue As UShort) As Boolean

    ' *****************************************************************
    ' Get last acquisition values on CS2500 OHM lines
    ' *****************************************************************
    Public Declare Auto Function GetCS2500OhmLinesAcquValues Lib "MatrixDriver.dll" (ByVal p_nNbCS2003 As Byte, ByRef p_pnAcquValues As UShort) As Boolean

    ' *****************************************************************
    ' Get last measure value for a given CS2500 OHM line
    ' *****************************************************************
    Public Declare Auto Function GetCS2500OhmLineMeasValue Lib "MatrixDriver.dll" (ByVal p_nLineIndex As Byte, ByRef p_pnMeasValue As UShort, ByRef p_pnLineState As Byte, ByRef p_pnGndDefault As Byte) As Boolean

    ' *****************************************************************
    ' Get CS2500 OHM measures
    ' *****************************************************************
    Public Declare Auto Function GetCS2500OhmLinesMeasValues Lib "MatrixDriver.dll" (ByVal p_nNbCS2003 As Byte, ByRef p_pnMeasValues As UShort, ByRef p_pnLinesStates As Byte, ByRef p_pnGndDefaults As Byte) As Boolean

    ' *****************************************************************
    ' Set specific CS2500 parameter (by line)
    ' *****************************************************************
    Public Declare Auto Function SetCS2500ByLineCmd Lib "MatrixDriver.dll" (ByVal nCS2005LineNum As Byte, ByVal p_tCmdType As CMD_TYPE_T) As Boolean

    ' *****************************************************************
    ' Set specific CS2500 parameter
    ' *****************************************************************
    Public Declare Auto Function SetCS2500GeneralCmd Lib "MatrixDriver.dll" (ByVal p_tCmdType As Byte) As Boolean

    ' *****************************************************************
    ' Get general informations on events log
    ' *****************************************************************
    Public Declare Auto Function GetCS2500EventsLogGeneralInfo Lib "MatrixDriver.dll" (ByRef p_pnCurrEventNum As Byte, ByRef p_pnNbEvents As Byte) As Boolean

    ' *****************************************************************
    ' Get events which occured in CS-2500
    ' *****************************************************************
    Public Declare Auto Function GetCS2500EventsLogItems Lib "MatrixDriver.dll" (ByVal p_nFirstItemNum As Byte, ByVal p_nLastItemNum As Byte, ByRef p_pnNbItems As Byte, ByRef p_pnDay As Byte, ByRef p_pnMonth As Byte, ByRef p_pnYear As Byte, ByRef p_pnHour As Byte, ByRef p_pnMinute As Byte, ByRef p_pnEventNum As Byte, ByRef p_pnSlaveNum As Byte, ByRef p_pnParams As Byte) As Boolean

End Module
