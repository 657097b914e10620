''' <summary>
''' Cette fenêtre permet de saisir le code de redimensionnement (CC3XXX) ou de déverrouillage
''' (DN3XXX, CS2500) d'une matrice. GetResult is True only for the code that Common.Tools
''' computes for the matrix id, type and size given to the constructor.
''' </summary>
Public Class CodeCapture

#Region "Variables"

    Private m_tLanguage As Common.GlobalDefs.LANGUAGE_T
    Private m_tTranslations As Translations = Nothing
    Private m_bResult As Boolean = False

    ' matrice et taille visées par le code
    Private m_nMatrixId As UInt32
    Private m_tMatrixType As Common.GlobalDefs.MATRIX_TYPE_T
    Private m_tNbAudioIns As Common.XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T
    Private m_tNbAudioOuts As Common.XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T

#End Region

#Region "Constructeurs et destructeurs"

    Public Sub New( _
        ByVal p_tLanguage As Common.GlobalDefs.LANGUAGE_T, _
        ByVal p_nMatrixId As UInt32, _
        ByVal p_tMatrixType As Common.GlobalDefs.MATRIX_TYPE_T, _
        ByVal p_tNbAudioIns As Common.XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T, _
        ByVal p_tNbAudioOuts As Common.XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T)

        MyBase.New()
        InitializeComponent()
        m_tLanguage = p_tLanguage
        m_tTranslations = Translations.GetInstance(p_tLanguage)
        m_nMatrixId = p_nMatrixId
        m_tMatrixType = p_tMatrixType
        m_tNbAudioIns = p_tNbAudioIns
        m_tNbAudioOuts = p_tNbAudioOuts
        InitCtls()
    End Sub

#End Region

#Region "Méthodes publiques"

    ''' <summary>
    ''' Initialisation des contrôles de la fenêtre. The caption follows the matrix type: a CC3XXX
    ''' is resized, a DN3XXX (locked DN3816) or a CS2500 is unlocked.
    ''' </summary>
    Public Sub InitCtls()

        Select Case m_tMatrixType
            Case Common.GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_CC3XXX
                Me.Text = m_tTranslations.m_sCC3XXXResizingCodeCaptureTxt _
                    .Replace("%sNbAudioIns%", CByte(m_tNbAudioIns).ToString()) _
                    .Replace("%sNbAudioOuts%", CByte(m_tNbAudioOuts).ToString())
            Case Common.GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_DN3XXX
                Me.Text = m_tTranslations.m_sDN3XXXUnLockingCodeCaptureTxt
            Case Else
                Me.Text = m_tTranslations.m_sCS2500UnLockingCodeCaptureTxt
        End Select
        lblCode.Text = Me.Text

        ' boutons OK et Annuler
        btnCancel.Text = m_tTranslations.m_sCancelTxt
        btnOk.Text = m_tTranslations.m_sOkTxt

        txtCode.Text = ""
        txtCode.Select()

    End Sub

    ''' <summary>
    ''' True only after OK passed the check; Cancel or closing the window leaves it False.
    ''' </summary>
    Public Function GetResult() As Boolean
        GetResult = m_bResult
    End Function

    ''' <summary>
    ''' Vérification du code saisi. Returns "" when the code is the one Tools computes for this
    ''' matrix, otherwise the error text to show: the format error unless the code is 4
    ''' hexadecimal digits (the form Tools produces), else the incorrect-code error.
    ''' </summary>
    Public Shared Function CheckCode( _
        ByVal p_tTranslations As Translations, _
        ByVal p_sCode As String, _
        ByVal p_nMatrixId As UInt32, _
        ByVal p_tMatrixType As Common.GlobalDefs.MATRIX_TYPE_T, _
        ByVal p_tNbAudioIns As Common.XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T, _
        ByVal p_tNbAudioOuts As Common.XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T) As String

        Dim sCode As String = p_sCode.Trim().ToUpper()
        Dim sExpectedCode As String

        If (Not System.Text.RegularExpressions.Regex.IsMatch(sCode, "^[0-9A-F]{4}$")) Then Return p_tTranslations.m_sInvalidCodeFormatErrTxt

        Select Case p_tMatrixType
            Case Common.GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_CC3XXX
                sExpectedCode = Common.Tools.CalculateCC3XXXResizingCode(p_nMatrixId, p_tNbAudioIns, p_tNbAudioOuts)
            Case Common.GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_DN3XXX
                sExpectedCode = Common.Tools.CalculateDN3XXXResizingCode(p_nMatrixId, p_tNbAudioIns, p_tNbAudioOuts)
            Case Else
                sExpectedCode = Common.Tools.CalculateCS2500UnLockingCode(p_nMatrixId)
        End Select

        If (sCode <> sExpectedCode) Then Return p_tTranslations.m_sIncorrectCodeErrTxt

        Return ""

    End Function

#End Region

#Region "Méthodes 'handlers'"

    ''' <summary>
    ''' On a refused code the error is shown and the window stays open.
    ''' </summary>
    Private Sub btnOk_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) _
        Handles btnOk.Click

        Dim sErrTxt As String = CheckCode(m_tTranslations, txtCode.Text, m_nMatrixId, m_tMatrixType, m_tNbAudioIns, m_tNbAudioOuts)

        If (sErrTxt <> "") Then
            Common.Misc.ShowErrMsgBox(m_tLanguage, sErrTxt)
            Exit Sub
        End If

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

End Class
