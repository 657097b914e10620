' Dialog form that lets the user choose between normal-user and administrator rights, with
' captions in the chosen language. The constructor labels the controls and preselects the previous
' level. Radio-button clicks track the pending choice in m_tUserRightsLevelTmp and refresh the
' controls through UpdCtrlsState. OK, or Enter in the password box, confirms: the normal-user
' choice just closes, while the admin choice closes only after Common.Password.CheckPass accepts
' the text. The caller reads the result with GetUserRightsLevel, which only a passed check moves
' off its initial zero value.
Option Explicit On 
Option Strict On

Public Class UserRightsCapture

#Region "Attributes"
  ''' <summary>
  ''' Confirmed result. Only CheckAdminPassword sets it, so Cancel and a confirmed normal-user
  ''' choice both leave the enum's zero value.
  ''' </summary>
  Private m_tUserRightsLevel As Common.GlobalDefs.USER_RIGHTS_LEVEL_T = CType(0, Common.GlobalDefs.USER_RIGHTS_LEVEL_T)
  ''' <summary>
  ''' Pending choice mirrored by the radio buttons; it decides whether OK needs a password.
  ''' </summary>
  Private m_tUserRightsLevelTmp As Common.GlobalDefs.USER_RIGHTS_LEVEL_T = CType(0, Common.GlobalDefs.USER_RIGHTS_LEVEL_T)
  Private m_sAdminPassword As String = ""

  Private m_tLanguage As Common.GlobalDefs.LANGUAGE_T
  Private m_tTranslations As Translations = Nothing
#End Region

#Region "Public methodes"
  Public Sub New(ByVal p_tLanguage As Common.GlobalDefs.LANGUAGE_T, ByVal p_tUserRightsConfig As Common.GlobalDefs.USER_RIGHTS_CONFIG_T)
    ' Cet appel est requis par le concepteur.
    InitializeComponent()

    m_tLanguage = p_tLanguage
    m_tTranslations = Translations.GetInstance(p_tLanguage)
    m_sAdminPassword = p_tUserRightsConfig.m_sAdminPassword

    InitCtrls(p_tUserRightsConfig)
  End Sub

  Private Sub InitCtrls(ByVal p_tUserRightsConfig As Common.GlobalDefs.USER_RIGHTS_CONFIG_T)
    Me.Text = m_tTranslations.m_sUserRightsLevelCaptureTxt

    btnCancel.Text = m_tTranslations.m_sCancelTxt
    btnOk.Text = m_tTranslations.m_sOkTxt
    rbNormalUser.Text = m_tTranslations.m_sUserRightsLevelNormalUserTxt
    rbAdmin.Text = m_tTranslations.m_sUserRightsLevelAdminTxt
    lblPassword.Text = m_tTranslations.m_sPasswordTxt

    txtPassword.Text = ""

    ' Focus calls inside UpdCtrlsState have no effect before the form is shown, so the Shown
    ' handler sets focus again. The pending level is assigned only after this call, and the radio
    ' handlers' early-exit checks start from that previous level.
    UpdCtrlsState(p_tUserRightsConfig.m_tPrevLevel)
    m_tUserRightsLevelTmp = p_tUserRightsConfig.m_tPrevLevel

    ' Runs after UpdCtrlsState so that free-access mode hides the password row whatever the
    ' previous level was.
    If Common.Password.SystemIsFreeAccess = True Then
      lblPassword.Visible = False
      txtPassword.Visible = False
      txtPassword.Text = "Pas de mot de passe"
    End If
  End Sub

  Private Sub UserRightsCapture_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
    If m_tUserRightsLevelTmp = Common.GlobalDefs.USER_RIGHTS_LEVEL_T.USER_RIGHTS_LEVEL_ADMIN Then
      txtPassword.Focus()
    Else
      btnOk.Focus()
    End If
  End Sub

  Private Sub UpdCtrlsState(ByVal p_tUserRightsLevel As Common.GlobalDefs.USER_RIGHTS_LEVEL_T)
    ' Each property is set only when it differs. In free-access mode the admin branch leaves the
    ' password row hidden and its text untouched.
    Select Case p_tUserRightsLevel
      Case Common.GlobalDefs.USER_RIGHTS_LEVEL_T.USER_RIGHTS_LEVEL_NORMAL_USER
        If rbNormalUser.Checked = False Then
          rbNormalUser.Checked = True
        End If

        If rbAdmin.Checked = True Then
          rbAdmin.Checked = False
        End If

        If lblPassword.Visible = True Then
          lblPassword.Visible = False
        End If
        If txtPassword.Visible = True Then
          txtPassword.Visible = False
        End If

        btnOk.Focus()

      Case Common.GlobalDefs.USER_RIGHTS_LEVEL_T.USER_RIGHTS_LEVEL_ADMIN
        If rbNormalUser.Checked = True Then
          rbNormalUser.Checked = False
        End If

        If rbAdmin.Checked = False Then
          rbAdmin.Checked = True
        End If

        If Common.Password.SystemIsFreeAccess = False Then
          If lblPassword.Visible = False Then
            lblPassword.Visible = True
          End If
          If txtPassword.Visible = False Then
            txtPassword.Visible = True
          End If

          txtPassword.Text = ""
          txtPassword.Focus()
        End If

      ' Any other level leaves the controls as they are.
      Case Else
    End Select
  End Sub

  Public Function GetUserRightsLevel() As Common.GlobalDefs.USER_RIGHTS_LEVEL_T
    Return m_tUserRightsLevel
  End Function
#End Region

#Region "Private methods"
  ''' <summary>
  ''' On a wrong password the form stays open and keeps the pending choice, so the user can retry or
  ''' cancel.
  ''' </summary>
  Private Sub CheckAdminPassword()
    If Common.Password.CheckPass(txtPassword.Text) = False Then
      Common.Misc.ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sIncorrectAdminPasswordErrTxt)
      Exit Sub
    End If

    m_tUserRightsLevel = Common.GlobalDefs.USER_RIGHTS_LEVEL_T.USER_RIGHTS_LEVEL_ADMIN
    Me.Close()
  End Sub
#End Region

#Region "Control methods"
  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Me.Close()
  End Sub

  Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
    ' Normal user needs no check, and closing here leaves m_tUserRightsLevel at its initial value.
    If m_tUserRightsLevelTmp = Common.GlobalDefs.USER_RIGHTS_LEVEL_T.USER_RIGHTS_LEVEL_NORMAL_USER Then
      Me.Close()
      Exit Sub
    End If

    CheckAdminPassword()
  End Sub

  Private Sub txtAdminPassword_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPassword.KeyPress
    ' Only Enter submits; other keys are typed normally.
    If CStr(e.KeyChar) <> vbCr Then
      Exit Sub
    End If

    CheckAdminPassword()
  End Sub

  Private Sub rbUser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbNormalUser.Click
    ' Clicking the already selected option returns early, so UpdCtrlsState doesn't run again; for
    ' admin it would clear the typed password.
    If m_tUserRightsLevelTmp = Common.GlobalDefs.USER_RIGHTS_LEVEL_T.USER_RIGHTS_LEVEL_NORMAL_USER Then
      Exit Sub
    End If

    m_tUserRightsLevelTmp = Common.GlobalDefs.USER_RIGHTS_LEVEL_T.USER_RIGHTS_LEVEL_NORMAL_USER
    UpdCtrlsState(m_tUserRightsLevelTmp)
  End Sub

  Private Sub rbAdmin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbAdmin.Click
    If m_tUserRightsLevelTmp = Common.GlobalDefs.USER_RIGHTS_LEVEL_T.USER_RIGHTS_LEVEL_ADMIN Then
      Exit Sub
    End If

    m_tUserRightsLevelTmp = Common.GlobalDefs.USER_RIGHTS_LEVEL_T.USER_RIGHTS_LEVEL_ADMIN
    UpdCtrlsState(m_tUserRightsLevelTmp)
  End Sub
#End Region

End Class
