' Shows and edits the test signal state (off, 1 kHz or 18 kHz) for one output in a small dialog.
' The constructor stores the output index, the connection flag and the starting state, then sets
' the translated captions, sizes the buttons, checks the matching radio button and enables Apply
' according to the host system type. Apply reads the radio buttons and stores the choice. When
' connected, it first sends the choice through SetOutTestSignalState. The caller reads the result
' back through GetParams.
Imports Common.GlobalDefs
Imports Common.XX3XXXDefs
Imports Common.XX3XXXDefs.SIGNAL_TEST_STATE_T
Imports Common.XX3XXXMatrixDriverApi
Imports Common.XX3XXXDefs.DN3816_HOST_SYSTEM_TYPE_T

Public Class TestSignal

    ''' <summary>
    ''' Zero-based output index; the title shows it plus one, but SetOutTestSignalState receives it
    ''' unchanged.
    ''' </summary>
    Private m_nOutIndex As Byte = 0

    Dim m_bConnected As Boolean = False

    Dim m_tSignalTestState As SIGNAL_TEST_STATE_T
    ''' <summary>
    ''' Used only to measure button captions in InitCtls, which disposes it, so it cannot be used
    ''' after construction.
    ''' </summary>
    Dim m_tGraphics As Graphics = Me.CreateGraphics

    Dim m_tLanguage As LANGUAGE_T

    Dim m_tTranslations As AudioOutputTranslations = Nothing

    ''' <summary>
    ''' InitializeComponent must run first because the later calls set properties on the
    ''' designer-created controls.
    ''' </summary>
    Public Sub New(ByVal p_nOutIndex As Byte, ByVal p_tLanguage As LANGUAGE_T, ByVal p_bConnected As Boolean, ByVal p_tSignalTestState As SIGNAL_TEST_STATE_T)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        m_nOutIndex = p_nOutIndex

        m_bConnected = p_bConnected

        m_tSignalTestState = p_tSignalTestState

        m_tLanguage = p_tLanguage

        m_tTranslations = AudioOutputTranslations.GetInstance(p_tLanguage)

        '
        ' Update controls
        '
        InitCtls()

        UpdCtrls()

        UpdCtrlsHostSystem()

    End Sub

    ''' <summary>
    ''' Holds the last applied state; while connected it changes only after a successful device
    ''' call.
    ''' </summary>
    Function GetParams() As SIGNAL_TEST_STATE_T
        Return m_tSignalTestState
    End Function

    ''' <summary>
    ''' Public so the owner can re-evaluate Apply when the host system type changes; under
    ''' DN3816_HOST_SYSTEM_MULTIDNSUPERVISION nothing can be applied.
    ''' </summary>
    Public Sub UpdCtrlsHostSystem()

        If Main.CurrHostSystemType = DN3816_HOST_SYSTEM_TYPE_T.DN3816_HOST_SYSTEM_MULTIDNSUPERVISION Then
            If btnApply.Enabled = True Then
                btnApply.Enabled = False
            End If
        Else
            If btnApply.Enabled = False Then
                btnApply.Enabled = True
            End If
        End If

    End Sub

    Private Sub InitCtls()


        ' For index 2 the %sOutIndex% placeholder becomes "3".
        Me.Text = m_tTranslations.m_sOut_i_Txt.Replace("%sOutIndex%", CStr(m_nOutIndex + 1)) & ": " & m_tTranslations.m_sTestSignalStateTxt

        rdoNone.Text = m_tTranslations.m_sNoneMSTxt
        rdo1kHz.Text = m_tTranslations.m_s1kHzTxt
        rdo18kHz.Text = m_tTranslations.m_s18kHzTxt

        btnReset.UseVisualStyleBackColor = True
        btnReset.TextAlign = ContentAlignment.MiddleCenter
        btnReset.Text = m_tTranslations.m_sResetTxt

        btnApply.UseVisualStyleBackColor = True
        btnApply.TextAlign = ContentAlignment.MiddleCenter
        btnApply.Text = m_tTranslations.m_sApplyTxt

        btnClose.UseVisualStyleBackColor = True
        btnClose.TextAlign = ContentAlignment.MiddleCenter
        btnClose.Text = m_tTranslations.m_sCloseTxt

        '
        ' Set Max size of buttons based on the translations
        '
        Dim nXMargin As Integer = 20
        Dim nYMargin As Integer = 10

        ' All three buttons get one common size: the widest caption plus 20 pixels and the tallest
        ' caption plus 10, with Fix truncating the fractional measurement.
        Dim nMaxButtonWidth, nMaxButtonHeight As Integer
        Dim fSize As SizeF

        fSize = m_tGraphics.MeasureString(btnReset.Text, btnReset.Font)
        nMaxButtonWidth = Fix(fSize.Width) + nXMargin
        nMaxButtonHeight = Fix(fSize.Height) + nYMargin

        fSize = m_tGraphics.MeasureString(btnApply.Text, btnApply.Font)
        nMaxButtonWidth = Math.Max(nMaxButtonWidth, Fix(fSize.Width) + nXMargin)
        nMaxButtonHeight = Math.Max(nMaxButtonHeight, Fix(fSize.Height) + nYMargin)

        fSize = m_tGraphics.MeasureString(btnClose.Text, btnClose.Font)
        nMaxButtonWidth = Math.Max(nMaxButtonWidth, Fix(fSize.Width) + nXMargin)
        nMaxButtonHeight = Math.Max(nMaxButtonHeight, Fix(fSize.Height) + nYMargin)

        m_tGraphics.Dispose()

        Dim nBorderWidth As Integer = 5
        ' Centers three equal buttons with two 5-pixel gaps, e.g. form width 400 and button width
        ' 100 give (400 - 300 - 10) / 2 = 45.
        Dim nStartLeftEdge As Integer = (Me.Size.Width - (3 * nMaxButtonWidth) - (2 * nBorderWidth)) / 2

        btnReset.Size = New Size(nMaxButtonWidth, nMaxButtonHeight)
        btnReset.Location = New Point(nStartLeftEdge, btnReset.Location.Y)

        btnApply.Size = New Size(nMaxButtonWidth, nMaxButtonHeight)
        btnApply.Location = New Point(btnReset.Location.X + btnReset.Size.Width + nBorderWidth, btnApply.Location.Y)

        btnClose.Size = New Size(nMaxButtonWidth, nMaxButtonHeight)
        btnClose.Location = New Point(btnApply.Location.X + btnApply.Size.Width + nBorderWidth, btnClose.Location.Y)

    End Sub

    Private Sub UpdCtrls()

        ' Clearing all three first means a state outside the three cases leaves no option checked.
        rdoNone.Checked = False
        rdo1kHz.Checked = False
        rdo18kHz.Checked = False

        Select Case m_tSignalTestState
            Case SIGNAL_TEST_STATE_T.STS_OFF
                rdoNone.Checked = True
            Case SIGNAL_TEST_STATE_T.STS_1_KHZ
                rdo1kHz.Checked = True
            Case SIGNAL_TEST_STATE_T.STS_18_KHZ
                rdo18kHz.Checked = True
        End Select

    End Sub

    ''' <summary>
    ''' Discards unapplied selections by redisplaying the stored state.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReset.Click

        UpdCtrls()

    End Sub

    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApply.Click

        ' Off is the fallback when neither the 1 kHz nor the 18 kHz option is checked.
        Dim tSignalTestState As SIGNAL_TEST_STATE_T = SIGNAL_TEST_STATE_T.STS_OFF

        If rdo1kHz.Checked = True Then
            tSignalTestState = SIGNAL_TEST_STATE_T.STS_1_KHZ
        ElseIf rdo18kHz.Checked = True Then
            tSignalTestState = SIGNAL_TEST_STATE_T.STS_18_KHZ
        End If

        If m_bConnected = False Then
            m_tSignalTestState = tSignalTestState
        Else
            ' An unchanged state skips the device call; if the call fails, the stored state keeps
            ' its old value while the radio buttons still show the new choice.
            If tSignalTestState <> m_tSignalTestState Then
                If SetOutTestSignalState(m_nOutIndex, tSignalTestState) = True Then
                    m_tSignalTestState = tSignalTestState
                End If
            End If
        End If

    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
