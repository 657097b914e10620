' Numbers communication errors as UInteger: zero means none, then 1 and 2.
Option Strict Off
Option Explicit On

Public Module ComErrorDefs

    Public Enum IP_COM_ERR_T As UInteger
        IP_COM_ERR_NO = 0 ' No error !!!
        IP_COM_ERR_IP_RS_INTERFACE
        IP_COM_ERR_MATRIX
    End Enum

End Module
