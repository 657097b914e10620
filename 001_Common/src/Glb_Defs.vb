''' <summary>
''' Application-wide definitions shared by the rest of the program: the marks around translated-text
''' placeholders, user rights with an administrator password, the software version, the language,
''' the matrix family, and the communication link type, link state and IP-to-serial converter
''' parameters. Structures follow the same pattern as the device records: a parameterless Initialize
''' for defaults and, where present, an overload that copies another instance.
''' </summary>
Public Module GlobalDefs
    ' Marks of the %name% placeholders in the translated texts
    Public Const txtREPLACE_START As String = "%"
    Public Const txtREPLACE_END As String = "%"
    '****************************************************************************
    'User Rights Definitions
    '****************************************************************************
    Public Enum USER_RIGHTS_LEVEL_T As Byte
        USER_RIGHTS_LEVEL_NORMAL_USER
        USER_RIGHTS_LEVEL_ADMIN
    End Enum
    Public Structure USER_RIGHTS_CONFIG_T
        Dim m_tLevel As USER_RIGHTS_LEVEL_T
        Dim m_sAdminPassword As String
        Dim m_tPrevLevel As USER_RIGHTS_LEVEL_T
        Dim m_bSuperUserMode As Boolean
        Public Sub Initialize()
            ' A fresh configuration starts at administrator level for both the current and the
            ' previous level, with super-user mode off.
            m_tLevel = USER_RIGHTS_LEVEL_T.USER_RIGHTS_LEVEL_ADMIN
            ' The default password text goes through Password.EncryptStr, so the field keeps the
            ' encrypted text, not the plain one.
            m_sAdminPassword = Password.EncryptStr("Pas de mot de passe")
            m_tPrevLevel = USER_RIGHTS_LEVEL_T.USER_RIGHTS_LEVEL_ADMIN
            m_bSuperUserMode = False
        End Sub
    End Structure
    '****************************************************************************
    'Version Definitions
    '****************************************************************************
    Public Structure SOFT_VERSION_T
        Dim m_nMajor As Byte
        Dim m_nMinor As Byte
        Public Sub Initialize()
            m_nMajor = 0
            m_nMinor = 0
        End Sub
        Public Sub Initialize(p_tSoftVersion As SOFT_VERSION_T)
            m_nMajor = p_tSoftVersion.m_nMajor
            m_nMinor = p_tSoftVersion.m_nMinor
        End Sub
    End Structure
    '****************************************************************************
    'Language Definitions
    '****************************************************************************
    Public Enum LANGUAGE_T As Byte
        LANGUAGE_EN
        LANGUAGE_FR
        LANGUAGE_ES
    End Enum
    '****************************************************************************
    'Matrix Definitions
    '****************************************************************************
    Public Enum MATRIX_TYPE_T As Byte
        MATRIX_TYPE_CC3XXX = 0
        MATRIX_TYPE_DN3XXX = 1
        MATRIX_TYPE_CS2500 = 2
    End Enum
    '****************************************************************************
    'Comm Definitions
    '****************************************************************************
    Public Enum COM_TYPE_T As Byte
        COM_TYPE_UNDEFINED = 0
        COM_TYPE_RS232 = 1
        COM_TYPE_IP = 3
    End Enum
    Public Enum COM_STATE_T As Byte
        COM_STATE_CONNECTED_NO_RETRY = 0
        COM_STATE_CONNECTED_RETRY = 1
        COM_STATE_DISCONNECTED = 2
    End Enum
    ''' <summary>
    ''' Connection data for an IP-to-serial converter: alias, address as text, and port number.
    ''' </summary>
    Public Structure IP_RS_CONVERTER_PARAMS_T
        Dim m_sAlias As String
        Dim m_sIPAddr As String
        Dim m_nPort As UShort
        Public Sub Initialize()
            m_sAlias = ""
            m_sIPAddr = "0.0.0.0"
            m_nPort = 0
        End Sub
        Public Sub Initialize(p_tIPRSConvParams As IP_RS_CONVERTER_PARAMS_T)
            m_sAlias = p_tIPRSConvParams.m_sAlias
            m_sIPAddr = p_tIPRSConvParams.m_sIPAddr
            m_nPort = p_tIPRSConvParams.m_nPort
        End Sub
    End Structure
End Module
''' <summary>
''' Message box helpers. Each takes its caption from the Translations instance for the given
''' language, then blocks until the user closes the box.
''' </summary>
Public Module Misc
    Public Sub ShowErrMsgBox(p_tLanguage As LANGUAGE_T, p_sErrMsg As String)
        Dim tTr As Translations
        tTr = Translations.GetInstance(p_tLanguage)
        MsgBox(p_sErrMsg, MsgBoxStyle.Critical, tTr.m_sErrorTxt)
    End Sub
    ''' <summary>
    ''' Works like ShowErrMsgBox but uses the information icon and the info caption.
    ''' </summary>
    Public Sub ShowInfoMsgBox(p_tLanguage As LANGUAGE_T, p_sInfoMsg As String)
        Dim tTr As Translations
        tTr = Translations.GetInstance(p_tLanguage)
        MsgBox(p_sInfoMsg, MsgBoxStyle.Information, tTr.m_sInfoTxt)
    End Sub
End Module
