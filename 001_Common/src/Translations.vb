''' <summary>
''' Classe qui contient tous les champs de traduction des éléments du Handler
''' Une instance est crée car certaines procédures sont en Shared (héritage oblige),
''' il sera donc impossible de récupérer la bonne traduction par la suite
''' </summary>
Public Class Translations

#Region "Declarations"
    Private Shared m_tInstance As Translations = Nothing

    Public m_sErrorTxt As String
    Public m_sInfoTxt As String

    Private Shared m_tLanguage As GlobalDefs.LANGUAGE_T

#End Region

#Region "Construction"

    Private Sub New(ByVal p_tLanguage As GlobalDefs.LANGUAGE_T)
        m_sErrorTxt = ""
        m_sInfoTxt = ""

        m_tLanguage = p_tLanguage
        Load(p_tLanguage)

    End Sub

    Public Shared Function GetInstance(ByVal p_tLanguage As GlobalDefs.LANGUAGE_T) As Translations
        If m_tInstance Is Nothing Or p_tLanguage <> m_tLanguage Then
            m_tInstance = New Translations(p_tLanguage)
        End If
        Return m_tInstance
    End Function

    Private Sub Load(ByVal p_tLanguage As GlobalDefs.LANGUAGE_T)
        m_sInfoTxt = "Info"

        ' messabox error
        Select Case p_tLanguage
            Case GlobalDefs.LANGUAGE_T.LANGUAGE_FR
                m_sErrorTxt = "Erreur"

            Case GlobalDefs.LANGUAGE_T.LANGUAGE_ES
                m_sErrorTxt = "Error"
            Case Else
                m_sErrorTxt = "Error"
        End Select

    End Sub

#End Region

#Region "Public functions"

    ''' <summary>
    ''' Permet de recharger la langue actuelle 
    ''' </summary>
    ''' <param name="p_tLanguage">Type de la langue à charger</param>
    Public Sub ReLoad(ByVal p_tLanguage As GlobalDefs.LANGUAGE_T)
        Load(p_tLanguage)
    End Sub

#End Region


End Class
