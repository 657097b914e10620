' Dialog for editing one output's delay: its unit, its value and its on/off state. The constructor
' copies the given delay into m_tMatrixDelay, sizes the buttons from their translated captions and
' fills the controls from that copy. Apply checks the typed value against the limit for the chosen
' unit. When not connected it only stores the edits; when connected it sends changed values
' through SetOutDelay and stores them only if that call succeeds. Reset reloads the controls from
' the stored copy, and GetParams hands that copy back to the caller.
Imports Common.GlobalDefs
Imports Common.XX3XXXDefs
Imports Common.XX3XXXMatrixDriverApi
Imports Common.Misc

Public Class DelaySettings

    Private m_nOutIndex As Byte = 0
    Private m_bConnected As Boolean = False
    Private m_tMatrixDelay As DELAY_T
    ''' <summary>
    ''' Created when the form is built and used only for measuring caption text in InitCtls, which
    ''' disposes it, so it cannot be used after construction.
    ''' </summary>
    Private m_tGraphics As Drawing.Graphics = Me.CreateGraphics()
    Private m_tLanguage As LANGUAGE_T
    Private m_tTranslations As AudioOutputTranslations = Nothing

    Public Sub New(ByVal p_nOutIndex As Byte, ByVal p_tLanguage As LANGUAGE_T, ByVal p_bConnected As Boolean, _
                   ByVal p_tDelay As DELAY_T)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        m_nOutIndex = p_nOutIndex
        m_bConnected = p_bConnected
        m_tMatrixDelay.Initialize(p_tDelay)
        m_tLanguage = p_tLanguage
        m_tTranslations = AudioOutputTranslations.GetInstance(p_tLanguage)

        ' Translations must be loaded before InitCtls reads captions from them, and the controls
        ' are filled only after layout.
        InitCtls()
        UpdCtrls()
        UpdCtrlsHostSystem()

    End Sub

    Public Function GetParams() As DELAY_T

        Return m_tMatrixDelay

    End Function

    ''' <summary>
    ''' Overwrites the stored delay without validation or a driver call, then refreshes the controls
    ''' so Reset also returns to these values.
    ''' </summary>
    Public Sub SetHostSystemDelay(ByVal p_tUnit As DELAY_UNIT_T, _
                                  ByVal p_nValue As UInt16, _
                                  ByVal p_bState As Boolean)

        m_tMatrixDelay.m_tUnit = p_tUnit
        m_tMatrixDelay.m_nValue = p_nValue
        m_tMatrixDelay.m_bState = p_bState

        UpdCtrls()

    End Sub

    ''' <summary>
    ''' Only Apply depends on the host system type: it is disabled under multi-DN supervision and
    ''' enabled otherwise, while Reset and Close stay usable.
    ''' </summary>
    Public Sub UpdCtrlsHostSystem()

        If (Main.CurrHostSystemType = DN3816_HOST_SYSTEM_TYPE_T.DN3816_HOST_SYSTEM_MULTIDNSUPERVISION) Then

            If (btnApply.Enabled) Then btnApply.Enabled = False

        Else

            If (btnApply.Enabled = False) Then btnApply.Enabled = True

        End If

    End Sub

    Private Sub InitCtls()

        With m_tTranslations

            ' The output index is zero-based, so index 0 is shown as output 1.
            Me.Text = .m_sOut_i_Txt.Replace("%sOutIndex%", (m_nOutIndex + 1).ToString()) & ": " & .m_sDelayTxt
            lblUnit.Text = .m_sUnitTxt
            lblValue.Text = .m_sValueTxt
            chkState.Text = .m_sOnTxt

            btnReset.UseVisualStyleBackColor = True
            btnReset.TextAlign = Drawing.ContentAlignment.MiddleCenter
            btnReset.Text = .m_sResetTxt

            btnApply.UseVisualStyleBackColor = True
            btnApply.TextAlign = Drawing.ContentAlignment.MiddleCenter
            btnApply.Text = .m_sApplyTxt

            btnClose.UseVisualStyleBackColor = True
            btnClose.TextAlign = Drawing.ContentAlignment.MiddleCenter
            btnClose.Text = .m_sCloseTxt

        End With

        Dim l_nMargin As Integer = 20
        Dim l_tTextSize As Drawing.SizeF
        Dim l_nTextVPos As Integer = 10
        Dim l_nTextHPos As Integer = 10
        Dim l_nBtnHeight As Integer
        Dim l_nBtnWidth As Integer

        ' All three buttons share the widest caption width plus 20 and the tallest caption height
        ' plus 10; a caption measuring 43.7 wide gives Fix 43 + 20 = 63.
        l_tTextSize = m_tGraphics.MeasureString(btnReset.Text, btnReset.Font)
        l_nBtnWidth = Fix(l_tTextSize.Width) + l_nMargin
        l_nBtnHeight = Fix(l_tTextSize.Height) + l_nTextVPos

        l_tTextSize = m_tGraphics.MeasureString(btnApply.Text, btnApply.Font)
        l_nBtnWidth = Math.Max(l_nBtnWidth, Fix(l_tTextSize.Width) + l_nMargin)
        l_nBtnHeight = Math.Max(l_nBtnHeight, Fix(l_tTextSize.Height) + l_nTextVPos)

        l_tTextSize = m_tGraphics.MeasureString(btnClose.Text, btnClose.Font)
        l_nBtnWidth = Math.Max(l_nBtnWidth, Fix(l_tTextSize.Width) + l_nMargin)
        l_nBtnHeight = Math.Max(l_nBtnHeight, Fix(l_tTextSize.Height) + l_nTextVPos)

        m_tGraphics.Dispose()

        Dim l_nBtnsGap As Integer = 5

        ' Centres the row of buttons with 5-pixel gaps; a 300-wide form with 63-wide buttons gives
        ' (300 - 189 - 10) / 2 = 50.5, which CInt rounds to 50.
        Dim l_nLeftPos As Integer = CInt((Me.Size.Width - (3 * l_nBtnWidth) - (2 * l_nBtnsGap)) / 2)

        btnReset.Size = New Drawing.Size(l_nBtnWidth, l_nBtnHeight)
        btnReset.Location = New Drawing.Point(l_nLeftPos, btnReset.Location.Y)

        btnApply.Size = New Drawing.Size(l_nBtnWidth, l_nBtnHeight)
        btnApply.Location = New Drawing.Point(btnReset.Location.X + btnReset.Size.Width + l_nBtnsGap, btnApply.Location.Y)

        btnClose.Size = New Drawing.Size(l_nBtnWidth, l_nBtnHeight)
        btnClose.Location = New Drawing.Point(btnApply.Location.X + btnApply.Size.Width + l_nBtnsGap, btnClose.Location.Y)

    End Sub

    Private Sub UpdCtrlState()

        chkState.Checked = m_tMatrixDelay.m_bState

    End Sub

    Private Sub UpdCtrls()

        ' Assumes the combo items are in the same order as the DELAY_UNIT_T values, since the unit
        ' is used directly as the index.
        cmbUnit.SelectedIndex = Convert.ToByte(m_tMatrixDelay.m_tUnit)
        txtValue.Text = m_tMatrixDelay.m_nValue.ToString()
        UpdCtrlState()

    End Sub

    Private Function IsValueValid() As Boolean

        Dim l_bRet As Boolean = False

        Try
            ' Parse throws on empty, non-numeric, negative or over-65535 text; the catch below
            ' shows the exception message instead of a range message.
            Dim l_nValue As UInt16 = UInt16.Parse(txtValue.Text)

            ' The limits are 5000 for milliseconds and 1700 for metres. Any other index, including
            ' no selection, leaves the result False without a message.
            Select Case cmbUnit.SelectedIndex
                Case DELAY_UNIT_T.DELAY_UNIT_MS
                    If (l_nValue < 0 Or l_nValue > 5000) Then
                        ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidMsDelayValueBetweenErrTxt.Replace("%sDelayValue%", l_nValue.ToString()).Replace("%sMinValue%", 0.ToString()).Replace("%sMaxValue%", 5000.ToString()))
                    Else
                        l_bRet = True
                    End If

                Case DELAY_UNIT_T.DELAY_UNIT_M
                    If (l_nValue < 0 Or l_nValue > 1700) Then
                        ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidMDelayValueBetweenErrTxt.Replace("%sDelayValue%", l_nValue.ToString()).Replace("%sMinValue%", 0.ToString()).Replace("%sMaxValue%", 1700.ToString()))
                    Else
                        l_bRet = True
                    End If

            End Select


        Catch ex As Exception
            ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidDelayValueErrTxt.Replace("%sDelayValue%", txtValue.Text).Replace("%sDetail%", ex.Message.ToString()))
        End Try

        Return l_bRet

    End Function

    Private Sub btnReset_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles btnReset.Click

        UpdCtrls()

    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, _
                           ByVal e As System.EventArgs) Handles btnApply.Click

        ' An invalid entry leaves the stored delay untouched.
        If (Not (IsValueValid())) Then Exit Sub


        ' Offline, the edits are only recorded so the caller can read them back through GetParams.
        If (Not (m_bConnected)) Then
            m_tMatrixDelay.m_tUnit = Convert.ToByte(cmbUnit.SelectedIndex)
            m_tMatrixDelay.m_nValue = Convert.ToUInt16(txtValue.Text)
            m_tMatrixDelay.m_bState = chkState.Checked
            Exit Sub
        End If

        Dim l_tUnit As DELAY_UNIT_T = Convert.ToByte(cmbUnit.SelectedIndex)
        Dim l_nValue As UInt16 = Convert.ToUInt16(txtValue.Text)
        Dim l_bState As Boolean = chkState.Checked

        ' Values equal to the stored ones skip the driver call entirely.
        If ((l_tUnit = m_tMatrixDelay.m_tUnit) And _
            (l_nValue = m_tMatrixDelay.m_nValue) And _
            (l_bState = m_tMatrixDelay.m_bState)) Then Exit Sub

        ' If the driver call fails, the old values stay stored, so Reset shows the last values
        ' that were applied.
        If (Not (Common.XX3XXXMatrixDriverApi.SetOutDelay(m_nOutIndex, l_tUnit, l_nValue, l_bState))) Then Exit Sub

        m_tMatrixDelay.m_tUnit = l_tUnit
        m_tMatrixDelay.m_nValue = l_nValue
        m_tMatrixDelay.m_bState = l_bState

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles btnClose.Click

        ' Closing does not apply pending edits; only values already stored are returned by
        ' GetParams.
        Me.Close()

    End Sub

End Class
