''' <summary>
''' Sizes for a CS2500: at most 40 CS2003 units with 3 lines each, the last index of each range, and
''' a 16-bit CRC offset written out in hex digit places.
''' </summary>
Public Module CS2500Consts
    'CS2500
    Public Const CS2500_NB_CS2003_MAX As Byte = 40
    Public Const CS2500_NB_CS2003_MAX_INDEX As Byte = 39
    Public Const CS2500_NB_LINES_BY_CS2003 As Byte = 3
    Public Const CS2500_NB_LINES_BY_CS2003_MAX_INDEX As Byte = 2
    Public Const CS2500_CRC16_OFFSET_16_BITS As UShort = 15 * 16 * 16 * 16 + 3 * 16 * 16 + 9 * 16 + 10
End Module
