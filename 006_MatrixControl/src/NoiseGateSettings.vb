Imports Common

Public Class NoiseGateSettings

#Region "Attribut(s)"

    ''' <summary>
    ''' This is a zero-based input index. The form title shows it as index + 1.
    ''' </summary>
    Private m_nInIndex As Byte = 0
    Private m_bConnected As Boolean = False
    ''' <summary>
    ''' This holds the last applied or last set values. Reset and UpdCtrls return the controls to
    ''' them.
    ''' </summary>
    Private m_tCurrNoiseGate As XX3XXXDefs.NOISE_GATE_T
    ''' <summary>
    ''' This is used only for MeasureString when sizing the buttons in InitCtls.
    ''' </summary>
    Private m_tGraphics As Graphics = CreateGraphics()
    Private m_tLanguage As GlobalDefs.LANGUAGE_T
    Private m_tTranslations As AudioInputTranslations = Nothing

#End Region

#Region "Constructor(s)"

    Sub New(ByVal p_nInIndex As Byte, _
            ByVal p_tLanguage As GlobalDefs.LANGUAGE_T, _
            ByVal p_bConnected As Boolean, _
            ByVal p_tNoiseGate As XX3XXXDefs.NOISE_GATE_T)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        m_nInIndex = p_nInIndex
        m_bConnected = p_bConnected
        m_tCurrNoiseGate.Initialize(p_tNoiseGate)
        m_tLanguage = p_tLanguage
        m_tTranslations = AudioInputTranslations.GetInstance(p_tLanguage)

        ' Initialisation des contrôles et Mise à jour de la fenêtre de contrôle
        InitCtls()
        UpdCtrls()

        ' Update the host system mode
        UpdCtrlsHostSystem()
    End Sub

#End Region

#Region "Public method(s)"

    ' - Summary
    ' Return the NoiseGateT structure.
    '
    ' - Input
    ' <returns>Parameters structure</returns>   The noise gate
    Public Function GetParams() As XX3XXXDefs.NOISE_GATE_T
        Return m_tCurrNoiseGate
    End Function

    ' - Summary
    ' Set the noise gate state and level.
    '
    ' - Input
    ' <p_nLevel>     The noise gate level
    ' <p_bState>     The noise gate state
    Public Sub SetHostSystemNoiseGate(ByVal p_nLevel As Short, ByVal p_bState As Boolean)
        ' The stored values are overwritten and the controls are refreshed, so any unapplied edit
        ' in the dialog is lost.
        m_tCurrNoiseGate.m_nLevel = p_nLevel
        m_tCurrNoiseGate.m_bState = p_bState

        ' Mise à jour des contrôles
        UpdCtrls()
    End Sub

    ' - Summary
    ' Update the controls in the window
    Public Sub UpdCtrlsHostSystem()
        ' This is public so the caller can re-run it when the host system mode changes after the
        ' dialog opens.
        If Main.CurrHostSystemType = XX3XXXDefs.DN3816_HOST_SYSTEM_TYPE_T.DN3816_HOST_SYSTEM_MULTIDNSUPERVISION Then
            If btnApply.Enabled = True Then
                btnApply.Enabled = False
            End If
        Else
            If btnApply.Enabled = False Then
                btnApply.Enabled = True
            End If
        End If
    End Sub

#End Region

#Region "Private method(s)"

    ' - Summary
    ' Init control size.
    '
    ' - Input
    ' /
    Private Sub InitCtls()

        ' - Init the form Text
        Me.Text = m_tTranslations.m_sIn_i_Txt.Replace("%sInIndex%", (m_nInIndex + 1).ToString()) + ": " + m_tTranslations.m_sNoiseGateTxt

        ' - Init label
        lblThreshold.Text = m_tTranslations.m_sThresholdTxt

        ' - Init state checkbox
        chkState.Text = m_tTranslations.m_sOnTxt

        ' - (Re)set button parameters
        btnReset.UseVisualStyleBackColor = True
        btnReset.TextAlign = ContentAlignment.MiddleCenter
        btnReset.Text = m_tTranslations.m_sResetTxt

        ' - (Re)set button parameters
        btnApply.UseVisualStyleBackColor = True
        btnApply.TextAlign = ContentAlignment.MiddleCenter
        btnApply.Text = m_tTranslations.m_sApplyTxt

        ' - (Re)set button parameters
        btnClose.UseVisualStyleBackColor = True
        btnClose.TextAlign = ContentAlignment.MiddleCenter
        btnClose.Text = m_tTranslations.m_sCloseTxt

        ' - Init control size
        Dim nBtnYSpaceMargin As Integer = 10
        Dim nBtnXSpaceMargin As Integer = 20
        Dim tBtnSize As SizeF = m_tGraphics.MeasureString(btnReset.Text, btnReset.Font)
        ' Each size is the measured text, truncated, plus 20 in width and 10 in height. The
        ' largest of the three buttons is kept so that all buttons share one size.
        Dim nBtnWidth As Integer = Fix(tBtnSize.Width) + nBtnXSpaceMargin
        Dim nBtnHeight As Integer = Fix(tBtnSize.Height) + nBtnYSpaceMargin
        tBtnSize = m_tGraphics.MeasureString(btnApply.Text, btnApply.Font)
        nBtnWidth = CInt(Math.Max(nBtnWidth, Fix(tBtnSize.Width) + nBtnXSpaceMargin))
        nBtnHeight = CInt(Math.Max(nBtnHeight, Fix(tBtnSize.Height) + nBtnYSpaceMargin))
        tBtnSize = m_tGraphics.MeasureString(btnClose.Text, btnClose.Font)
        nBtnWidth = CInt(Math.Max(nBtnWidth, Fix(tBtnSize.Width) + nBtnXSpaceMargin))
        nBtnHeight = CInt(Math.Max(nBtnHeight, Fix(tBtnSize.Height) + nBtnYSpaceMargin))
        m_tGraphics.Dispose()

        ' - Update position of buttons
        Dim nSpaceBetweenBtn As Integer = 5
        ' This centres three equal buttons with 5 between them, using the outer form width. For
        ' example, a width of 280 with 60-wide buttons gives (280 - 180 - 10) / 2 = 45.
        Dim nBtnXPos As Integer = CInt(((Size.Width - 3 * nBtnWidth - 2 * nSpaceBetweenBtn) / 2))
        btnReset.Size = New Size(nBtnWidth, nBtnHeight)
        btnReset.Location = New Point(nBtnXPos, btnReset.Location.Y)
        btnApply.Size = New Size(nBtnWidth, nBtnHeight)
        btnApply.Location = New Point(btnReset.Location.X + btnReset.Size.Width + nSpaceBetweenBtn, btnApply.Location.Y)
        btnClose.Size = New Size(nBtnWidth, nBtnHeight)
        btnClose.Location = New Point(btnApply.Location.X + btnApply.Size.Width + nSpaceBetweenBtn, btnClose.Location.Y)
    End Sub

    ' - Summary
    ' Update all controls in the window.
    '
    ' - Input
    ' /
    Private Sub UpdCtrls()
        txtLevel.Text = CStr(m_tCurrNoiseGate.m_nLevel)
        UpdStateCtrl()
    End Sub

    ' - Summary
    ' Update the state control in the window
    Private Sub UpdStateCtrl()
        chkState.Checked = m_tCurrNoiseGate.m_bState
    End Sub

    ' - Summary
    ' Check if the noise gate level is valid.
    '
    ' - Input
    ' <p_nMinLevel>         The minimum level
    ' <p_nMaxLevel>         The maximum level
    ' <p_nStep>                 The level step
    '
    Private Function IsLevelValid(ByVal p_nMinLevel As Short, ByVal p_nMaxLevel As Short, ByVal p_nStep As Short) As Boolean
        Dim bRet As Boolean = False
        Try
            ' Short.Parse throws on empty text, non-numeric text or values outside Short. The
            ' catch reports this with the exception message and the function returns False.
            Dim nLevel As Short = Short.Parse(txtLevel.Text)
            If nLevel < p_nMinLevel Or nLevel > p_nMaxLevel Then
                Misc.ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidNoiseGateLevelBetweenErrTxt.Replace("%sNoiseGateLevel%", nLevel.ToString).Replace("%sMinValue%", p_nMinLevel.ToString).Replace("%sMaxValue%", p_nMaxLevel.ToString))
                Exit Function
            End If
            bRet = True
        Catch ex As Exception
            Misc.ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidNoiseGateLevelErrTxt.Replace("%sNoiseGateLevel%", txtLevel.Text).Replace("%sDetail%", ex.Message.ToString))
        End Try

        Return bRet
    End Function

#End Region

#Region "Control method(s)"

    ' - Summary
    ' Reset the noise gate params.
    '
    Private Sub btnReset_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btnReset.Click

        ' Update controls in the window
        UpdCtrls()
    End Sub

    ' - Summary
    ' Apply the noise gate params.
    '
    Private Sub btnApply_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btnApply.Click

        ' The range check must come first, because the CShort calls below would throw on text that
        ' is not a number. The accepted range is -90 to 0.
        If Not IsLevelValid(-90, 0, 1) Then Exit Sub
        ' When disconnected, the entered values are only stored locally. No device call and no
        ' change check happen, and GetParams returns these values.
        If Not m_bConnected Then
            m_tCurrNoiseGate.m_nLevel = CShort(txtLevel.Text)
            m_tCurrNoiseGate.m_bState = chkState.Checked
            Exit Sub
        End If
        ' Noise gate level and state
        Dim nLevel As Short = CShort(txtLevel.Text)
        Dim bState As Boolean = chkState.Checked
        ' Apply to matrix if modification
        If Not (nLevel = m_tCurrNoiseGate.m_nLevel) Or Not (bState = m_tCurrNoiseGate.m_bState) Then
            If XX3XXXMatrixDriverApi.SetInNoiseGate(m_nInIndex, nLevel, _
                                                    bState) = True Then
                m_tCurrNoiseGate.m_nLevel = nLevel
                m_tCurrNoiseGate.m_bState = bState
            End If
        End If

    End Sub

    ' - Summary
    ' Close the window.
    '
    Private Sub btnClose_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btnClose.Click

        Close()
    End Sub

#End Region

End Class
