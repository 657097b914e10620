Imports Common.Password
Imports Common.GlobalDefs

''' <summary>
''' Dialog for changing the admin password, with every label shown in the language passed to the
''' constructor.
''' </summary>
Public Class Password

#Region "Local Variables"

    ''' <summary>
    ''' Filled by InitCtrls from the translations, so the result boxes in btnOk_Click appear in the
    ''' same language as the form.
    ''' </summary>
    Private ErrorMsg As String = ""
    Private ErrorLbl As String = ""
    Private SuccessMsg As String = ""
    Private SuccessLbl As String = ""

#End Region

#Region "Initialization"
    Public Sub New(ByVal p_tLanguage As LANGUAGE_T)
        InitializeComponent()
        InitCtrls(p_tLanguage)
    End Sub

    ''' <summary>
    ''' Sets the captions from the Translations instance for the given language and empties the
    ''' three password fields.
    ''' </summary>
    Private Sub InitCtrls(ByVal p_tLanguage As LANGUAGE_T)
        Dim cls As Translations = Translations.GetInstance(p_tLanguage)
        Dim lcstrDataVer As New clsAppInfo

        Me.Text = cls.m_smnuPasswordTxt

        Me.lblCurrentPassword.Text = cls.m_sCurrentPasswordTxt
        Me.lblNewPassword1.Text = cls.m_sNewPassword1Txt
        Me.lblNewPassword2.Text = cls.m_sNewPassword2Txt
        Me.btnModify.Text = cls.m_sModify

        Me.ErrorMsg = cls.m_sErrorModifyPassword
        Me.ErrorLbl = cls.m_sError
        Me.SuccessMsg = cls.m_sSuccessModifyPassword
        Me.SuccessLbl = cls.m_sSuccess

        Me.TxtBxCurrentPassword.Clear()
        Me.TxtBxNewPassword1.Clear()
        Me.TxtBxNewPassword2.Clear()
    End Sub

#End Region

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnModify.Click
        Dim lResponse As CHANGE_PASS_RESULT = CHANGE_PASS_RESULT.CHANGE_PASS_RESULT_NO_OK

        ' Passes the current password and both copies of the new one to ChangeAdminPassword. Any
        ' result other than OK shows the error box.
        lResponse = ChangeAdminPassword(Me.TxtBxCurrentPassword.Text, Me.TxtBxNewPassword1.Text(), Me.TxtBxNewPassword2.Text())

        If lResponse <> CHANGE_PASS_RESULT.CHANGE_PASS_RESULT_OK Then
            MessageBox.Show(Me.ErrorMsg, Me.ErrorLbl, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            MessageBox.Show(Me.SuccessMsg, Me.SuccessLbl, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' The form closes after both success and failure, so another attempt means opening the
        ' dialog again.
        Me.Close()
    End Sub

End Class
