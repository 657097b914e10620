' Shows a dialog where the user types a name, checks it, and hands the result back through
' GetName. The constructor gets the shared translations for the chosen language. InitCtrls then
' sets the caption, the typing limit and an optional hint label. The Ok button and the Enter key
' both call CheckName, which closes the form only after IsNameValid accepts the trimmed text and
' stores it in m_sName. Cancel clears m_sName and closes without setting m_bRes. GetNameDisplayTxt
' is a shared helper that needs no instance and cuts text down to fit a label's width.
Imports Common

Public Class NameCapture

    ''' <summary>
    ''' Set True only by CheckName after a successful validation, and nothing in the class sets it
    ''' back to False.
    ''' </summary>
    Dim m_bRes As Boolean = False
    Dim m_sName As String = ""
    ''' <summary>
    ''' When True, blank or all-space input is accepted and the stored name becomes "".
    ''' </summary>
    Dim m_bEmptyOk As Boolean = False
    Dim m_nNbMaxChars As Byte = 16
    Dim m_nNbMaxUpperCasedCharsVisible As Byte = 7
    Dim m_tLanguage As GlobalDefs.LANGUAGE_T
    Dim m_tTranslations As Translations = Nothing

    Public Sub New(ByVal p_sEntity As String, ByVal p_sName As String, _
                   ByVal p_tLanguage As GlobalDefs.LANGUAGE_T, _
                   ByVal p_nNbMaxChars As Byte, _
                   ByVal p_nNbMaxUpperCasedCharsVisible As Byte, _
                   Optional ByVal p_bEmptyOk As Boolean = False)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_tLanguage = p_tLanguage
        ' GetInstance reuses the cached object unless the language differs from the last one it
        ' built.
        m_tTranslations = Translations.GetInstance(p_tLanguage)

        m_bEmptyOk = p_bEmptyOk

        Me.InitCtrls(p_sEntity, p_sName, p_nNbMaxChars, p_nNbMaxUpperCasedCharsVisible)
    End Sub

    Private Sub InitCtrls(ByVal p_sEntity As String, ByVal p_sName As String, _
                          ByVal p_nNbMaxChars As Byte, ByVal p_nNbMaxUpperCasedCharsVisible As Byte)
        Me.Text = p_sEntity

        ' The hint appears only when the field can hold more characters than are shown in upper
        ' case. For example, max 16 and visible 7 gives "(7 upper-cased characters max displayed)"
        ' in English, while 7 and 7 hides the label.
        If (p_nNbMaxUpperCasedCharsVisible < p_nNbMaxChars) Then
            Me.lblNbCharsDisplayedMaxMsg.Text = m_tTranslations.m_sNameNbMaxCharsDisplayedInfoTxt.Replace("%sNbMaxUpperCasedCharsVisible%", p_nNbMaxUpperCasedCharsVisible.ToString())
            Me.lblNbCharsDisplayedMaxMsg.Visible = True
        Else
            Me.lblNbCharsDisplayedMaxMsg.Visible = False
        End If

        ' MaxLength limits only what the user types, so the name assigned on the next line is not
        ' cut to this length.
        Me.txtName.MaxLength = p_nNbMaxChars

        Me.txtName.Text = p_sName
        ' Gives the text box focus so the user can type straight away.
        Me.txtName.Select()
    End Sub

    ''' <summary>
    ''' Uses GDI+ to measure the text in the label's font and drops the last character until the
    ''' text fits. For example, a 50-pixel label and text measuring 58.7 gives 59, which is at least
    ''' 50, so a character is removed and the text is measured again. Text that already fits is
    ''' returned unchanged.
    ''' </summary>
    Public Shared Function GetNameDisplayTxt(ByVal p_sName As String, ByVal p_tLblCtrl As Label) As String

        Dim sName As String = p_sName
        Dim graphics1 As System.Drawing.Graphics = p_tLblCtrl.CreateGraphics
        Dim nContainerWidth As Integer = Fix(p_tLblCtrl.Width)
        Dim sizeF1 As System.Drawing.SizeF = graphics1.MeasureString(sName, p_tLblCtrl.Font)
        ' Fix truncates and the extra pixel rounds up, so 58.7 becomes 59.
        Dim fltStringWidth As Single = Fix(sizeF1.Width) + 1 'add a single pixel bc SizeF returns decimal instead of int

        ' The test uses >=, so the text must end up strictly narrower than the label.
        Do While fltStringWidth >= nContainerWidth
            sName = sName.Remove(sName.Length - 1, 1)
            sizeF1 = graphics1.MeasureString(sName, p_tLblCtrl.Font)
            fltStringWidth = Fix(sizeF1.Width) + 1 'add a single pixel bc SizeF returns decimal instead of int
        Loop

        ' Releases the Graphics object obtained from CreateGraphics.
        graphics1.Dispose()
        Return sName
    End Function

    ''' <summary>
    ''' Outputs the last stored name and returns True only if a name passed validation.
    ''' </summary>
    Public Function GetName(ByRef p_sName As String) As Boolean
        p_sName = m_sName
        Return m_bRes
    End Function

    ''' <summary>
    ''' Clears the ByRef output first, and CheckName passes m_sName here, so a rejected entry also
    ''' empties the stored name. For example, "  Ab 1 " is trimmed to "Ab 1" and accepted.
    ''' </summary>
    Private Function IsNameValid(ByRef p_sName As String) As Boolean
        Dim sCurrentChar As String = Me.txtName.Text.Trim()
        Dim nCurrentChar As Byte

        p_sName = ""

        If (String.IsNullOrEmpty(sCurrentChar)) Then
            If (m_bEmptyOk) Then
                Return True
            Else
                Misc.ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidEmptyNameErrTxt)
                Return False
            End If
        End If

        For i As Byte = 0 To sCurrentChar.Length - 1
            Try
                nCurrentChar = Convert.ToByte(Convert.ToChar(sCurrentChar.Substring(i, 1)))
                ' The accepted codes are space (32), digits 48–57, A–Z 65–90 and a–z 97–122. The
                ' empty Then branch means the character is accepted.
                If (nCurrentChar = 32 _
                    Or (nCurrentChar >= 48 And nCurrentChar <= 57) _
                    Or (nCurrentChar >= 65 And nCurrentChar <= 90) _
                    Or (nCurrentChar >= 97 And nCurrentChar <= 122)) Then
                Else
                    Misc.ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidNameErrTxt)
                    Return False
                End If
            Catch ex As Exception
                Misc.ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidNameErrTxt)
                Return False
            End Try
        Next

        p_sName = sCurrentChar
        Return True

    End Function

    Private Sub CheckName()
        ' The form closes only on success, so invalid input keeps the dialog open for correction.
        If (IsNameValid(m_sName)) Then
            m_bRes = True
            Me.Close()
        End If
    End Sub

    'BUTTONS CLICK CALLBACKS:
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' m_bRes is left as it is, so a caller can tell Cancel apart only while no earlier Ok has
        ' succeeded.
        m_sName = ""
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Me.CheckName()
    End Sub

    'TEXT BOXES KEY PRESSED CALLBACKS:
    Private Sub txtName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtName.KeyPress
        ' Only the Enter key triggers validation, and every other key reaches the text box
        ' normally.
        If (e.KeyChar <> vbCr) Then Exit Sub
        Me.CheckName()
    End Sub
End Class
