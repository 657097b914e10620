Option Strict Off
Option Explicit On


Imports Common.ComErrorDefs
Imports Common.GlobalDefs


''' <summary>
''' InitIPCom is the only declaration without Auto, so its address string is marshalled as ANSI. It
''' also returns a UInteger error code to compare with IP_COM_ERR_T, unlike the Boolean results of
''' the other calls.
''' </summary>
Public Module CommonMatrixDriverApi

    ' *****************************************************************
    ' Initialize serial communication for a given Matrix
    ' *****************************************************************
    Public Declare Auto Function InitSerialCom Lib "MatrixDriver.dll" (ByVal p_nPortComNum As Byte, ByVal p_tMatrixType As MATRIX_TYPE_T) As Boolean

    ' *****************************************************************
    ' Initialize IP RS232 (ie IP <-> RS232 converter) or IP-GPIB interface communication for a given Matrix
    ' *****************************************************************
    Public Declare Function InitIPCom Lib "MatrixDriver.dll" (ByVal p_sIPAddr As String, ByVal p_nPort As UShort, ByVal p_tMatrixType As MATRIX_TYPE_T) As UInteger

    ' *****************************************************************
    ' Get generic Matrix informations
    ' *****************************************************************
    Public Declare Auto Function GetMatrixInfos Lib "MatrixDriver.dll" (ByRef p_pnMatrixType As Byte, ByRef p_pnSoftVersionMajor As Byte, ByRef p_pnSoftVersionMinor As Byte) As Boolean

    ' *****************************************************************
    ' Get Matrix Id
    ' *****************************************************************
    Public Declare Auto Function GetMatrixId Lib "MatrixDriver.dll" (ByRef p_pnId As UInteger) As Boolean


    ' *****************************************************************
    ' Check if communication exists with a Matrix product
    ' *****************************************************************
    Public Declare Auto Function IsConnect Lib "MatrixDriver.dll" () As Boolean

    ' *****************************************************************
    ' Close current communication with a Matrix product
    ' *****************************************************************
    Public Declare Auto Sub CloseCom Lib "MatrixDriver.dll" ()

End Module
