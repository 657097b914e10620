''' <summary>
''' Shared constants: borderless label style and a cap on communication-error retries.
''' </summary>
Public Module LocalConst
    Public Const g_tLblBorderStyle As System.Windows.Forms.BorderStyle = BorderStyle.None

    Public Const NB_MAX_COM_ERROR_RETRIES As Byte = 3
End Module
