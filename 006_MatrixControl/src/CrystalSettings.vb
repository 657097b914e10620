' Shows and edits the crystal setting of one audio output in a dialog. The constructor copies in
' the output index, connection flag and crystal value, fills the controls in InitCtls, and
' reflects the current value in UpdCtrls. Edits stay in the controls until Apply. Apply either
' stores them in m_tMatrixCrystal or, when connected and something changed, sends them with
' SetOutCrystal and stores them only if that call returns True. GetParams returns m_tMatrixCrystal
' as it stands after those applies.
Imports System.Math
Imports Common.GlobalDefs
Imports Common.XX3XXXConsts
Imports Common.ComErrorDefs
Imports Common.XX3XXXDefs
Imports Common.XX3XXXMatrixDriverApi
Imports Crystal

Public Class CrystalSettings

    'ATTRIBUTES
    Private m_nOutIndex As Byte = 0
    Private m_bConnected As Boolean = False
    Private m_tMatrixCrystal As CRYSTAL_T
    ''' <summary>
    ''' Used only to measure button captions in InitCtls, which disposes it at its end, so no later
    ''' code may measure with it.
    ''' </summary>
    Private m_tGraphics As System.Drawing.Graphics = Me.CreateGraphics
    Private m_tLanguage As LANGUAGE_T
    Private m_tTranslations As AudioOutputTranslations = Nothing
    '**********************************************************************************
    'methods
    '**********************************************************************************
    'Constructor
    '**********************************************************************************
    Public Sub New(ByVal p_nOutIndex As Byte, _
                   ByVal p_tLanguage As LANGUAGE_T, _
                   ByVal p_bConnected As Boolean, _
                   ByVal p_tCrystal As CRYSTAL_T)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        ' Ajoutez une logique d'initialisation après l'appel InitializeComponent().
        m_nOutIndex = p_nOutIndex
        m_bConnected = p_bConnected
        m_tMatrixCrystal.Initialize(p_tCrystal)
        m_tLanguage = p_tLanguage
        ' Must be set before InitCtls and UpdCtrls, since both read every caption and message from
        ' it.
        m_tTranslations = AudioOutputTranslations.GetInstance(p_tLanguage)

        InitCtls()
        UpdCtrls()
        ' Runs last so that a host-system lock on Apply overrides the enabling done by the
        ' SelectedIndexChanged events that UpdCtrls triggers.
        UpdCtrlsHostSystem()
    End Sub
    '**********************************************************************************
    'Get Params
    '**********************************************************************************
    Public Function GetParams() As CRYSTAL_T

        Return (m_tMatrixCrystal)
    End Function
    '**********************************************************************************
    'Update Ctrls host system
    '**********************************************************************************
    Public Sub UpdCtrlsHostSystem()

        ' Under multi-supervision hosting, Apply is turned off. Choosing another combo entry later
        ' can enable it again through cmbTypeHp_SelectedIndexChanged.
        If (Main.CurrHostSystemType = DN3816_HOST_SYSTEM_TYPE_T.DN3816_HOST_SYSTEM_MULTIDNSUPERVISION) Then
            If btnApply.Enabled Then
                btnApply.Enabled = False
            End If
        End If
    End Sub
    '**********************************************************************************
    'Init Ctls
    '**********************************************************************************
    Private Sub InitCtls()
        Dim nMaxHeight As Integer
        Dim nMaxWidth As Integer
        Dim nSpaceHeight As Integer
        Dim nSpaceWidth As Integer
        Dim nCurX As Integer
        Dim tSize As SizeF

        ' The output index is zero-based, so index 0 is shown as "1" in the title.
        Me.Text = m_tTranslations.m_sOut_i_Txt.Replace("%sOutIndex%", (m_nOutIndex + 1).ToString) & ": " & m_tTranslations.m_sCrystalTxt

        lblCoef.Text = m_tTranslations.m_sCoefTxt

        chkState.Text = m_tTranslations.m_sOnTxt

        cmbTypeHp.Items.Clear()
        ' The "none" entry always takes index 0, and UpdCtrls falls back to that index.
        cmbTypeHp.Items.Add(New TraitementAccoustique(m_tTranslations.m_sNoneMSTxt))
        For Each THpCrystal As TraitementAccoustique In Main.g_HpsBouyers.ToArray()
            cmbTypeHp.Items.Add(THpCrystal)
        Next

        'Sizes
        ' Buttons
        btnReset.UseVisualStyleBackColor = True
        btnReset.TextAlign = ContentAlignment.MiddleCenter
        btnReset.Text = m_tTranslations.m_sResetTxt
        btnApply.UseVisualStyleBackColor = True
        btnApply.TextAlign = ContentAlignment.MiddleCenter
        btnApply.Text = m_tTranslations.m_sApplyTxt
        btnClose.UseVisualStyleBackColor = True
        btnClose.TextAlign = ContentAlignment.MiddleCenter
        btnClose.Text = m_tTranslations.m_sCloseTxt

        ' Buttons
        nSpaceWidth = 20
        nSpaceHeight = 10
        tSize = m_tGraphics.MeasureString(btnReset.Text, btnReset.Font)
        ' Fix drops the fraction of the measured size before the padding is added. All three
        ' buttons end up with the largest padded width and height, so they line up evenly.
        nMaxWidth = Fix(tSize.Width) + nSpaceWidth
        nMaxHeight = Fix(tSize.Height) + nSpaceHeight
        tSize = m_tGraphics.MeasureString(btnApply.Text, btnApply.Font)
        nMaxWidth = Max(nMaxWidth, Fix(tSize.Width) + nSpaceWidth)
        nMaxHeight = Max(nMaxHeight, Fix(tSize.Height) + nSpaceHeight)
        tSize = m_tGraphics.MeasureString(btnClose.Text, btnClose.Font)
        nMaxWidth = Max(nMaxWidth, Fix(tSize.Width) + nSpaceWidth)
        nMaxHeight = Max(nMaxHeight, Fix(tSize.Height) + nSpaceHeight)

        nSpaceWidth = 5
        ' Centres the row of three buttons with 5-pixel gaps. For example, a 300-pixel form and a
        ' width of 75 give (300-225-10)/2 = 32.5, which rounds to 32 on the Integer assignment, so
        ' Apply sits at 112 and Close at 192.
        nCurX = (Me.Size.Width - 3 * nMaxWidth - 2 * nSpaceWidth) / 2
        btnReset.Size = New Size(nMaxWidth, nMaxHeight)
        btnReset.Location = New Point(nCurX, btnReset.Location.Y)
        btnApply.Size = New Size(nMaxWidth, nMaxHeight)
        btnApply.Location = New Point(btnReset.Location.X + btnReset.Size.Width + nSpaceWidth, btnApply.Location.Y)
        btnClose.Size = New Size(nMaxWidth, nMaxHeight)
        btnClose.Location = New Point(btnApply.Location.X + btnApply.Size.Width + nSpaceWidth, btnClose.Location.Y)
        m_tGraphics.Dispose()
    End Sub
    '**********************************************************************************
    'Update Ctrl State
    '**********************************************************************************
    Private Sub UpdCtrlState()

        chkState.Checked = m_tMatrixCrystal.m_bState
    End Sub
    '**********************************************************************************
    'Update Ctrls
    '**********************************************************************************
    Private Sub UpdCtrls()
        Dim nItem As Object

        ' Starts from the "none" entry and only searches when the stored code type is not the
        ' default one.
        cmbTypeHp.SelectedIndex = 0
        If (m_tMatrixCrystal.m_nCodeType <> XX3XXX_DEF_CRYSTAL_CODETYPE) Then
            For Each nItem In cmbTypeHp.Items
                ' Items are either TraitementAccoustique objects or the unknown-entry string, so
                ' the type is checked before the cast.
                If (nItem.GetType().Equals(GetType(TraitementAccoustique))) Then
                    If (DirectCast(nItem, TraitementAccoustique).CodeType.Equals(m_tMatrixCrystal.m_nCodeType)) Then
                        cmbTypeHp.SelectedItem = nItem
                    End If
                End If
            Next
            ' If the selection is still at index 0 after the search, no listed treatment matched
            ' the stored code type.
            If (cmbTypeHp.SelectedIndex = 0) Then
                ' This check stops the unknown entry from being added, and the message from being
                ' shown, a second time when Reset calls this method again.
                If (cmbTypeHp.Items.Contains(m_tTranslations.m_sHpCrystalUnknow) = False) Then
                    cmbTypeHp.Items.Add(m_tTranslations.m_sHpCrystalUnknow)
                    MessageBoxAlbevo.Show(m_tLanguage, _
                                    MessageBoxButtons.OK, _
                                    m_tTranslations.m_sCrystalUpdateNecessaryErrTxt, _
                                    Main.g_tTranslations.m_sInfoTxt)
                End If
                cmbTypeHp.SelectedItem = m_tTranslations.m_sHpCrystalUnknow
            End If
        End If

        UpdCtrlState()
    End Sub
    '**********************************************************************************
    'btnReset_Click
    '**********************************************************************************
    Private Sub btnReset_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles btnReset.Click
        ' Reloads the controls from m_tMatrixCrystal, which drops any edits that were not applied.
        UpdCtrls()
    End Sub
    '**********************************************************************************
    'btnClose_Click
    '**********************************************************************************
    Private Sub btnClose_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles btnClose.Click

        Me.Close()
    End Sub
    '**********************************************************************************
    'btnApply_Click
    '**********************************************************************************
    Private Sub btnApply_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles btnApply.Click
        Dim nOutIndex As Byte = 0
        Dim bState As Boolean = False
        Dim nCodeType As Byte = 0
        Dim nScaleFactor As UInteger = 0
        Dim pnCoef(0 To 124) As UInteger
        Dim bOK As Boolean = False

        ' While the unknown entry is in the list, the user must confirm with Yes before the stored
        ' crystal is replaced. Any other answer leaves everything unchanged.
        If cmbTypeHp.Items.Contains(m_tTranslations.m_sHpCrystalUnknow) Then
            If MessageBoxAlbevo.Show(m_tLanguage, _
                                     MessageBoxButtons.YesNo, _
                                     m_tTranslations.m_sAlertCrystalUnknowDeleteErrTxt, _
                                     Main.g_tTranslations.m_sInfoTxt).Equals(Windows.Forms.DialogResult.Yes) Then
                bOK = True
            End If
        Else
            bOK = True
        End If
        If (bOK = True) Then
            'Get
            bState = chkState.Checked
            nCodeType = 0
            ' A code type of 0 is kept when the selection is not a TraitementAccoustique.
            If (cmbTypeHp.SelectedItem.GetType().Equals(GetType(TraitementAccoustique))) Then
                nCodeType = DirectCast(cmbTypeHp.SelectedItem, TraitementAccoustique).CodeType
            End If
            'Apply
            If (m_bConnected = False) Then
                m_tMatrixCrystal.m_bState = bState
                m_tMatrixCrystal.m_nCodeType = nCodeType
            Else
                ' When connected, the hardware is called only if the state or the code type
                ' differs from the stored value.
                If ((m_tMatrixCrystal.m_bState <> bState) _
                    Or (m_tMatrixCrystal.m_nCodeType <> nCodeType)) _
                Then
                    nOutIndex = m_nOutIndex
                    nScaleFactor = DirectCast(cmbTypeHp.SelectedItem, TraitementAccoustique).FacteurEchelle
                    pnCoef = DirectCast(cmbTypeHp.SelectedItem, TraitementAccoustique).CoefCrystal
                    ' The local copy is updated only when SetOutCrystal reports success, so
                    ' m_tMatrixCrystal keeps matching what the device accepted.
                    If SetOutCrystal(nOutIndex, _
                                     bState, _
                                     nCodeType, _
                                     nScaleFactor, _
                                     pnCoef(0)) Then
                        m_tMatrixCrystal.m_bState = bState
                        m_tMatrixCrystal.m_nCodeType = nCodeType
                    End If
                End If
            End If
            ' The unknown entry is removed once Apply has been confirmed, whether or not the send
            ' succeeded, so the confirmation prompt is not shown again.
            If cmbTypeHp.Items.Contains(m_tTranslations.m_sHpCrystalUnknow) Then
                cmbTypeHp.Items.Remove(m_tTranslations.m_sHpCrystalUnknow)
            End If
        End If
    End Sub
    '**********************************************************************************
    'cmbTypeHp_SelectedIndexChanged
    '**********************************************************************************
    Private Sub cmbTypeHp_SelectedIndexChanged(ByVal sender As System.Object, _
                                               ByVal e As System.EventArgs) Handles cmbTypeHp.SelectedIndexChanged

        If (cmbTypeHp.SelectedItem.GetType().Equals(GetType(TraitementAccoustique))) Then
            btnApply.Enabled = True
            ' Choosing the default code type disables the on/off box and clears it, so the state
            ' is stored as off for that type.
            If (DirectCast(cmbTypeHp.SelectedItem, TraitementAccoustique).CodeType <> XX3XXX_DEF_CRYSTAL_CODETYPE) Then
                chkState.Enabled = True
            Else
                chkState.Enabled = False
                chkState.Checked = False
            End If
        ElseIf (cmbTypeHp.SelectedItem.Equals(m_tTranslations.m_sHpCrystalUnknow)) Then
            btnApply.Enabled = False
            chkState.Enabled = False
        End If
    End Sub
End Class
