Option Explicit On

Imports Common.GlobalDefs

''' <summary>
''' Cette fenêtre permet de saisir les caractéristiques d'un convertisseur IP/RS.
''' </summary>
Public Class IPRSConvParamsCapture

#Region "Variables"

    ''' <summary>
    ''' Language used to pick the error message box text in CheckIPRSConvParams.
    ''' </summary>
    Private m_tLanguage As Common.GlobalDefs.LANGUAGE_T
    Private m_tTranslations As Translations = Nothing
    Private m_bResult As Boolean = False

    ' paramètres du convertisseur IP/RS que l'utilisateur va définir
    Private m_tIPRSConvParams As Common.GlobalDefs.IP_RS_CONVERTER_PARAMS_T

    ''' <summary>
    ''' Defaults to editable; the constructor always overwrites it with the caller's argument.
    ''' </summary>
    Private m_bIPAddrModif As Boolean = True ' c'est à l'APPELANT de spécifier cette valeur

    Private m_bPortModif As Boolean = True

#End Region

#Region "Constructeurs et destructeurs"

    Public Sub New( _
        ByVal p_tLanguage As Common.GlobalDefs.LANGUAGE_T, _
        ByVal p_tIPRSConvParams As Common.GlobalDefs.IP_RS_CONVERTER_PARAMS_T, _
        Optional ByVal p_bIPAddrModif As Boolean = True, _
        Optional ByVal p_bPortModif As Boolean = True)

        MyBase.New()
        InitializeComponent()
        m_tLanguage = p_tLanguage
        m_tTranslations = Translations.GetInstance(p_tLanguage)
        m_tIPRSConvParams.Initialize(p_tIPRSConvParams)
        m_bIPAddrModif = p_bIPAddrModif
        m_bPortModif = p_bPortModif
        ' Must run last, because it reads the translations, the parameters and both edit flags
        ' set above.
        InitCtls()
    End Sub

#End Region

#Region "Méthodes publiques"

#Region "Initialisation"

    ''' <summary>
    ''' Initialisation des contrôles de la fenêtre.
    ''' </summary>
    Public Sub InitCtls()

        Me.Text = m_tTranslations.m_sIPComParamsCaptureTxt

        ' boutons OK et Annuler
        btnCancel.Text = m_tTranslations.m_sCancelTxt
        btnOk.Text = m_tTranslations.m_sOkTxt

        ' libellés
        lblAlias.Text = m_tTranslations.m_sAliasTxt
        lblIPAddr.Text = m_tTranslations.m_sIPAddrTxt
        lblPort.Text = m_tTranslations.m_sPortTxt

        ' nom court du convertisseur IP/RS
        txtAlias.Text = m_tIPRSConvParams.m_sAlias

        ' adresse IP du convertisseur IP/RS
        txtIPAddr.Text = m_tIPRSConvParams.m_sIPAddr
        ' A disabled field is still checked by CheckIPRSConvParams, so its value must be valid
        ' too.
        txtIPAddr.Enabled = m_bIPAddrModif

        ' port IP du convertisseur IP/RS
        txtPort.Text = m_tIPRSConvParams.m_nPort.ToString()
        txtPort.Enabled = m_bPortModif

    End Sub

#End Region

#Region "Accesseurs"

    ''' <summary>
    ''' True only after OK passed validation; Cancel or closing the window leaves it False.
    ''' </summary>
    Public Function GetResult() As Boolean
        GetResult = m_bResult
    End Function

    Public Function GetIPRSConvParams() As Common.GlobalDefs.IP_RS_CONVERTER_PARAMS_T
        GetIPRSConvParams = m_tIPRSConvParams
    End Function

#End Region

#Region "Autres"

    ''' <summary>
    ''' Vérification des données saisies par l'utilisateur dans la fenêtre.
    ''' <para>
    ''' Note : le paramètre en entrée est initialisé à "NULL" puis est renseigné
    ''' dans cette fonction si toutes les données saisies sont valides. Cependant,
    ''' il est possible d'appeler cette fonction avec le SEUL but de vérifier les
    ''' données saisies, sans fournir en entrée la structure à renseigner.
    ''' </para>
    ''' Tous les champs sont OBLIGATOIRES.
    ''' </summary>
    Public Function CheckIPRSConvParams(ByRef p_tIPRSConvParams As Common.GlobalDefs.IP_RS_CONVERTER_PARAMS_T) As Boolean
        Dim sAlias As String = ""
        Dim sIPAddr As String = ""
        Dim nPort As UInt16 = 0

        ' The output is cleared first, and cleared again on each failure, so a caller never
        ' gets part of the fields.
        p_tIPRSConvParams.Initialize()

        ' nom court du convertisseur IP/RS
        sAlias = txtAlias.Text.Trim
        ' Trim makes a blank alias fail as well; MaxLength caps it at 12 characters.
        If (sAlias = "") Then
            Common.Misc.ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sIncorrectAliasErrTxt)
            p_tIPRSConvParams.Initialize()
            Return False
        End If

        ' adresse IP du convertisseur IP/RS
        sIPAddr = txtIPAddr.Text.Trim
        If (Not Common.Tools.CheckIPAddr(sIPAddr)) Then
            Common.Misc.ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sIncorrectIPAddrErrTxt)
            p_tIPRSConvParams.Initialize()
            Return False
        End If

        ' port IP du convertisseur IP/RS
        Try
            ' Empty or non-numeric text throws FormatException, and values above 65535 throw
            ' OverflowException. Five digits fit MaxLength but can still overflow, as with
            ' 70000.
            nPort = System.Convert.ToUInt16(txtPort.Text.Trim)
            ' Port 0 parses but is refused.
            If (nPort = 0) Then
                Common.Misc.ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sIncorrectPortErrTxt)
                p_tIPRSConvParams.Initialize()
                Return False
            End If
        Catch ex As Exception
            Common.Misc.ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sIncorrectPortErrTxt)
            p_tIPRSConvParams.Initialize()
            Return False
        End Try

        ' Written only once all three fields have passed.
        p_tIPRSConvParams.m_sAlias = sAlias
        p_tIPRSConvParams.m_sIPAddr = sIPAddr
        p_tIPRSConvParams.m_nPort = nPort

        Return True

    End Function

    ''' <summary>
    ''' Extraction des informations d'un convertisseur IP/RS contenues dans
    ''' la chaîne de caractères fournie en entrée.
    ''' Format : ALIAS(ADDRESSE_IP:PORT).
    ''' </summary>
    Public Shared Function ExtractIPComParamsFromTxt( _
        ByVal p_sIPRSConvParams As String, _
        ByRef p_tIPRSConvParams As Common.GlobalDefs.IP_RS_CONVERTER_PARAMS_T) As Boolean
        ' Exemple : "serveurRCT(192.168.1.194:9876)"

        Dim sIPRSConvParams As String = p_sIPRSConvParams
        Dim nFound As Integer = 0

        p_tIPRSConvParams.Initialize()

        ' extraction de l'ALIAS
        nFound = sIPRSConvParams.IndexOf("(", 0)
        ' Fails with -1 when there is no "(", and also when "(" sits at index 0. At least
        ' one character must come before it.
        If (nFound < 1) Then
            p_tIPRSConvParams.Initialize()
            Return False
        End If
        p_tIPRSConvParams.m_sAlias = sIPRSConvParams.Substring(0, nFound).Trim
        ' The alias and the "(" are removed, so indexes below count from the address.
        sIPRSConvParams = sIPRSConvParams.Remove(0, nFound + 1) ' supprime aussi le caractère utilisé pour la recherche

        ' extraction de l'ADDRESSE_IP et du PORT
        nFound = sIPRSConvParams.IndexOf(")", 0)
        If (nFound < 9) Then
            p_tIPRSConvParams.Initialize()
            Return False
        End If
        Dim IpAndPath As Array = sIPRSConvParams.Substring(0, nFound).Split(":"c)
        ' More than one ":" or none gives a count other than two.
        If (IpAndPath.Length <> 2) Then
            p_tIPRSConvParams.Initialize()
            Return False
        Else
            p_tIPRSConvParams.m_sIPAddr = CStr(IpAndPath(0))
            Try
                ' Leading or trailing spaces are accepted here, and 0 is not refused, unlike
                ' in CheckIPRSConvParams.
                p_tIPRSConvParams.m_nPort = System.Convert.ToUInt16(IpAndPath(1))
            Catch ex As Exception
                p_tIPRSConvParams.Initialize()
                Return False
            End Try
        End If

        Return True

    End Function

#End Region

#End Region

#Region "Méthodes 'handlers'"

#Region "Boutons OK et Annuler"

    ''' <summary>
    ''' On failure the window stays open. m_tIPRSConvParams is left cleared by the check.
    ''' </summary>
    Private Sub btnOk_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles btnOk.Click

        ' vérifie les données entrées par l'utilisateur
        If (Not CheckIPRSConvParams(m_tIPRSConvParams)) Then Exit Sub

        m_bResult = True
        Me.Close()

    End Sub

    Private Sub btnCancel_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles btnCancel.Click

        Me.Close()

    End Sub

#End Region

#End Region

End Class
