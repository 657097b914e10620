''' <summary>
''' Holds every user-visible string for one language as public fields and keeps one shared instance.
''' GetInstance builds a new instance when none exists or when the requested language differs from
''' the one last built. Requests alternating between languages therefore create fresh objects, while
''' references already held keep their old strings. The private constructor records the language in
''' a shared field and runs Load. Load fills the fields through a Select Case with French, Spanish,
''' and English for any other value. Some strings contain %name% placeholders that callers swap
''' using String.Replace, as NameCapture does for its hint label.
''' </summary>
Public Class Translations

    ''' <summary>
    ''' The language of the cached m_tInstance, written by the constructor and compared in
    ''' GetInstance.
    ''' </summary>
    Private Shared m_tLanguage As Common.GlobalDefs.LANGUAGE_T

    ''' <summary>
    ''' Identical in all languages, which is why Load sets it before the Select Case.
    ''' </summary>
    Public m_sOkTxt As String
    Public m_sCancelTxt As String

    Public m_sAliasTxt As String
    Public m_sIPAddrTxt As String
    Public m_sPortTxt As String
    Public m_sNoneTxt As String
    ''' <summary>
    ''' Starts as "" instead of Nothing, though every branch of Load assigns it anyway.
    ''' </summary>
    Public m_sNameNbMaxCharsDisplayedInfoTxt As String = ""

    Public m_sIPComParamsCaptureTxt As String
    Public m_sIPComParamsDeleteConfirmTxt As String
    Public m_sIPComParamsDeleteConfirmAskTxt As String

    Public m_sCS2500UnLockingCodeCaptureTxt As String
    Public m_sDN3XXXUnLockingCodeCaptureTxt As String
    Public m_sCC3XXXResizingCodeCaptureTxt As String
    Public m_sUserRightsLevelCaptureTxt As String
    Public m_sUserRightsLevelNormalUserTxt As String
    Public m_sUserRightsLevelAdminTxt As String
    Public m_sPasswordTxt As String

    Public m_sInvalidEmptyNameErrTxt As String
    Public m_sInvalidNameErrTxt As String
    Public m_sIncorrectAliasErrTxt As String
    Public m_sIncorrectIPAddrErrTxt As String
    Public m_sIncorrectPortErrTxt As String
    Public m_sInvalidCodeFormatErrTxt As String
    Public m_sIncorrectCodeErrTxt As String
    Public m_sIncorrectAdminPasswordErrTxt As String

    ''' <summary>
    ''' Replaced with a new object on a language change rather than updated in place.
    ''' </summary>
    Private Shared m_tInstance As Translations = Nothing

    ''' <summary>
    ''' Private, so instances can only come from GetInstance.
    ''' </summary>
    Private Sub New(ByVal p_tLanguage As Common.GlobalDefs.LANGUAGE_T)
        m_tLanguage = p_tLanguage
        Me.Load(p_tLanguage)
    End Sub

    Public Shared Function GetInstance(ByVal p_tLanguage As Common.GlobalDefs.LANGUAGE_T) As Translations
        ' For example, GetInstance(FR) twice returns the same object. A later GetInstance(ES)
        ' builds a new one, while any form already holding the French object keeps the French
        ' strings.
        If (m_tInstance Is Nothing Or p_tLanguage <> m_tLanguage) Then
            m_tInstance = New Translations(p_tLanguage)
        End If
        Return m_tInstance
    End Function

    Private Sub Load(ByVal p_tLanguage As Common.GlobalDefs.LANGUAGE_T)
        Me.m_sOkTxt = "Ok"

        ' Any value other than FR or ES falls through to the English branch.
        Select Case p_tLanguage
            Case Common.GlobalDefs.LANGUAGE_T.LANGUAGE_FR
                Me.m_sCancelTxt = "Annuler"

                Me.m_sAliasTxt = "Alias"
                Me.m_sIPAddrTxt = "Adresse IP"
                Me.m_sPortTxt = "Port"
                Me.m_sNoneTxt = "Aucun"
                ' The token %sNbMaxUpperCasedCharsVisible% must match exactly the text NameCapture
                ' replaces. If the two differ, the placeholder is shown literally.
                Me.m_sNameNbMaxCharsDisplayedInfoTxt = "(%sNbMaxUpperCasedCharsVisible% caractères majuscules max affichés)"

                Me.m_sIPComParamsCaptureTxt = "Paramètres de Communication IP"
                Me.m_sIPComParamsDeleteConfirmTxt = "Confirmation de la suppression de paramètres de com IP"
                ' %sIPComParams% is left in the text for a caller to substitute, in the same way
                ' as the hint token.
                Me.m_sIPComParamsDeleteConfirmAskTxt = "Voulez-vous vraiment supprimer %sIPComParams%?"

                Me.m_sCS2500UnLockingCodeCaptureTxt = "Code Déverrouillage"
                ' Copies the caption assigned on the previous line, so these two lines must keep
                ' this order. Otherwise this field would get Nothing, because each instance starts
                ' with empty fields.
                Me.m_sDN3XXXUnLockingCodeCaptureTxt = Me.m_sCS2500UnLockingCodeCaptureTxt
                ' Carries two placeholders that a caller replaces separately.
                Me.m_sCC3XXXResizingCodeCaptureTxt = "Code Redimensionnement (%sNbAudioIns%x%sNbAudioOuts%)"
                Me.m_sUserRightsLevelCaptureTxt = "Niveau Droits Utilisateur"
                Me.m_sUserRightsLevelNormalUserTxt = "Exploitant"
                Me.m_sUserRightsLevelAdminTxt = "Administrateur"
                Me.m_sPasswordTxt = "Mot de Passe"

                Me.m_sInvalidEmptyNameErrTxt = "Nom Invalide (vide)"
                ' Lists the same character set IsNameValid accepts, so any change to the accepted
                ' characters should update this text in all three languages.
                Me.m_sInvalidNameErrTxt = "Nom Invalide (caractères autorisés: Espace, 0-9, a-z, A-Z)"
                Me.m_sIncorrectAliasErrTxt = "Alias incorrect: ne peut pas être vide"
                ' Describes the rule in words only, and Load does not enforce the address format.
                Me.m_sIncorrectIPAddrErrTxt = "Adresse IP incorrecte: doit être de la forme W.X.Y.Z avec W,X et Y entiers compris entre 0 et 255 ET Z entier compris entre 1 et 254"
                Me.m_sIncorrectPortErrTxt = "Port incorrect: doit être un entier compris entre 1 et 65535"
                Me.m_sInvalidCodeFormatErrTxt = "Format du code incorrect"
                Me.m_sIncorrectCodeErrTxt = "Code incorrect"
                Me.m_sIncorrectAdminPasswordErrTxt = "Mot de passe administrateur incorrect"

            Case Common.GlobalDefs.LANGUAGE_T.LANGUAGE_ES
                Me.m_sCancelTxt = "Cancelar"

                Me.m_sAliasTxt = "Alias"
                Me.m_sIPAddrTxt = "Direccion IP"
                Me.m_sPortTxt = "Puerto"
                Me.m_sNoneTxt = "Ninguno"
                Me.m_sNameNbMaxCharsDisplayedInfoTxt = "(Maximo de %sNbMaxUpperCasedCharsVisible% lettras en mayuscula mostradas)"

                Me.m_sIPComParamsCaptureTxt = "Paramètros de Communicacion IP"
                Me.m_sIPComParamsDeleteConfirmTxt = "Borradura de los parametros de com IP confirmada"
                Me.m_sIPComParamsDeleteConfirmAskTxt = "Este seguro de borrar %sIPComParams%?"

                Me.m_sCS2500UnLockingCodeCaptureTxt = "Contrasena De Desbloqueo"
                ' Same reuse as in the French branch, and it likewise depends on the line above.
                Me.m_sDN3XXXUnLockingCodeCaptureTxt = Me.m_sCS2500UnLockingCodeCaptureTxt
                Me.m_sCC3XXXResizingCodeCaptureTxt = "Codigo De Tamano (%sNbAudioIns%x%sNbAudioOuts%)"
                Me.m_sUserRightsLevelCaptureTxt = "Nivel de Derechos del Usuario"
                Me.m_sUserRightsLevelNormalUserTxt = "Usuario Normal"
                Me.m_sUserRightsLevelAdminTxt = "Administrador"
                Me.m_sPasswordTxt = "Contrasena"

                Me.m_sInvalidEmptyNameErrTxt = "Nombre Invalido (vacio)"
                Me.m_sInvalidNameErrTxt = "Nombre invalido (lettras autorizadas: Espacio, 0-9, a-z, A-Z)"
                Me.m_sIncorrectAliasErrTxt = "Alias incorrecto: vacillo impossible"
                Me.m_sIncorrectIPAddrErrTxt = "Direccion IP incorrecta: tiene formato W.X.Y.Z con W,X et Y incluido entre 0 y 255 y Z incluido entre 1 y 254"
                Me.m_sIncorrectPortErrTxt = "Puerto incorrecto: debe estar incluido entre 1 y 65535"
                Me.m_sInvalidCodeFormatErrTxt = "Formato de la contrasena incorrecto"
                Me.m_sIncorrectCodeErrTxt = "Contrasena incorrecto"
                Me.m_sIncorrectAdminPasswordErrTxt = "Contrasena de administrador incorrecto"

            ' Covers English and any other language value.
            Case Else
                Me.m_sCancelTxt = "Cancel"

                Me.m_sAliasTxt = "Alias"
                Me.m_sIPAddrTxt = "IP Address"
                Me.m_sPortTxt = "Port"
                Me.m_sNoneTxt = "None"
                Me.m_sNameNbMaxCharsDisplayedInfoTxt = "(%sNbMaxUpperCasedCharsVisible% upper-cased characters max displayed)"

                Me.m_sIPComParamsCaptureTxt = "IP Communication Parameters"
                Me.m_sIPComParamsDeleteConfirmTxt = "IP Com Params Delete Confirmation"
                Me.m_sIPComParamsDeleteConfirmAskTxt = "Do you really want to delete %sIPComParams%?"

                Me.m_sCS2500UnLockingCodeCaptureTxt = "UnLocking Code"
                ' Same ordering dependency as in the other two branches.
                Me.m_sDN3XXXUnLockingCodeCaptureTxt = Me.m_sCS2500UnLockingCodeCaptureTxt
                Me.m_sCC3XXXResizingCodeCaptureTxt = "Resizing Code (%sNbAudioIns%x%sNbAudioOuts%)"
                Me.m_sUserRightsLevelCaptureTxt = "User Rights Level"
                Me.m_sUserRightsLevelNormalUserTxt = "Normal User"
                Me.m_sUserRightsLevelAdminTxt = "Administrator"
                Me.m_sPasswordTxt = "Password"

                Me.m_sInvalidEmptyNameErrTxt = "Invalid Name (empty)"
                ' Kept in step with IsNameValid's accepted characters, like the French and Spanish
                ' versions.
                Me.m_sInvalidNameErrTxt = "Invalid Name (autorized characters: Space, 0-9, a-z, A-Z)"
                Me.m_sIncorrectAliasErrTxt = "Incorrect Alias: cannot be empty"
                Me.m_sIncorrectIPAddrErrTxt = "Incorrect IP Address: must looks like W.X.Y.Z with W,X and Y integers included between 0 and 255 AND Z integer included between 1 and 254"
                Me.m_sIncorrectPortErrTxt = "Incorrect Port: must be integer included between 1 and 65535"
                Me.m_sInvalidCodeFormatErrTxt = "Invalid code format"
                Me.m_sIncorrectCodeErrTxt = "Incorrect code"
                Me.m_sIncorrectAdminPasswordErrTxt = "Incorrect Administrator Password"

        End Select
    End Sub
End Class
