Option Strict Off
Option Explicit On

Public Module GlobalConsts

    ' Albevo manufacturer ID printed by PC Storage products
    Public Const ALBEVO_MANUFACTURER_ID As UInteger = 258

    ' For storing faders configs in registry
    Public Const ALBEVO_REGISTRY_APP_BASE As String = "Software\Albevo\"
    Public Const ALBEVO_WEBSITE_ADDR As String = "http://www.albevo.com"

    ' Global number of chars allowed for faders name
    Public Const GLOBAL_NB_SITE_NAME_CHARS_MAX As Byte = 32

    ' Offsets utilisés pour le positionnement des controls sur les écrans principaux
    Public Const g_nXOffset As Integer = 5
    ''' <summary>
    ''' The offsets and indent are in pixels for Windows Forms control placement.
    ''' </summary>
    Public Const g_nYOffset As Integer = 5
    ' Points décalés entre 2 controls
    Public Const g_nIndent As Integer = 5

    ' Reset configs
    Public Const GLOBAL_DEF_IP_COM_IP_ADDR As String = "192.168.127.254"
    Public Const GLOBAL_DEF_IP_COM_IP_PORT As UShort = 4001

    ''' <summary>
    ''' The default font of the names and captions built in code.
    ''' </summary>
    Public GLOBAL_DEF_FONT As System.Drawing.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
    ''' <summary>
    ''' The colour of the name labels.
    ''' </summary>
    Public GLOBAL_DEF_NAME_COLOR As System.Drawing.Color = System.Drawing.Color.DodgerBlue

    ' Bouton back color
    Private Const GLOBAL_COLOR_ALBEVO_DEF_R_COMPONENT As Integer = 190
    ''' <summary>
    ''' Each colour component is an 8-bit channel value from 0 to 255.
    ''' </summary>
    Private Const GLOBAL_COLOR_ALBEVO_DEF_G_COMPONENT As Integer = 215
    Private Const GLOBAL_COLOR_ALBEVO_DEF_B_COMPONENT As Integer = 250
    Public GLOBAL_DEF_BTN_BACK_COLOR As System.Drawing.Color = System.Drawing.Color.FromArgb(GLOBAL_COLOR_ALBEVO_DEF_R_COMPONENT, GLOBAL_COLOR_ALBEVO_DEF_G_COMPONENT, GLOBAL_COLOR_ALBEVO_DEF_B_COMPONENT)
    ' Specific from Common.v1.5.0.8 definition
    Private Const GLOBAL_COLOR_ALBEVO_CRYSTAL_MODE_PAROLE_R As Integer = 154
    Private Const GLOBAL_COLOR_ALBEVO_CRYSTAL_MODE_PAROLE_G As Integer = 168
    Private Const GLOBAL_COLOR_ALBEVO_CRYSTAL_MODE_PAROLE_B As Integer = 187
    Public GLOBAL_BTN_BACK_COLOR_CRYSTAL_MODE_PAROLE As System.Drawing.Color = System.Drawing.Color.FromArgb(GLOBAL_COLOR_ALBEVO_CRYSTAL_MODE_PAROLE_R, GLOBAL_COLOR_ALBEVO_CRYSTAL_MODE_PAROLE_G, GLOBAL_COLOR_ALBEVO_CRYSTAL_MODE_PAROLE_B)

    Public GLOBAL_DEF_NAME_LBL_SIZE As System.Drawing.Size = New System.Drawing.Size(62, 14)

End Module
