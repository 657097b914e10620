' Shows an About dialog whose captions come from the translation set for the chosen language and
' from the application's own title, description and version, filled in once when the form is
' built.
Imports Common

Public Class About
#Region "Constructors"
    Public Sub New(ByVal p_tLanguage As GlobalDefs.LANGUAGE_T)
        InitializeComponent()
        ' The designer must create the labels before InitCtrls writes into them.
        InitCtrls(p_tLanguage)
    End Sub
#End Region

#Region "General functions"
#Region "Public"
#End Region
    ''' <summary>
    ''' Init controls
    ''' </summary>
    ''' <param name="p_tLanguage">The language to be used by the application</param>
    Private Sub InitCtrls(ByVal p_tLanguage As GlobalDefs.LANGUAGE_T)
        Dim u_oTrad As Translations
        Dim u_oAppInfo As clsAppInfo

        u_oTrad = Translations.GetInstance(p_tLanguage)
        u_oAppInfo = New clsAppInfo

        ' Any %sAppName% token in the translated caption becomes the title; without the token the
        ' text shows unchanged.
        Me.Text = u_oTrad.m_smnuAboutTxt.Replace("%sAppName%", u_oAppInfo.Title)
        lblAppTitle.Text = u_oAppInfo.Title
        lblAppDesc.Text = u_oAppInfo.Description
        lblAppVersion.Text = u_oTrad.m_sVersionTxt & " " & u_oAppInfo.Version
        lblCompanyWebSiteLink.Text = "http://www.vendor.example"

    End Sub
#End Region
#Region "Events"
#Region "Controls"
#Region "btnOk"
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' The OK button only closes the dialog.
        Me.Close()
    End Sub
#End Region

#End Region
#Region "Form"
#End Region
#End Region
End Class
