''' <summary>
''' The Groups page: which outputs each of the 16 groups holds, and the groups' names. A row per
''' group (its label, its name, clickable to rename, and one checkbox per output), Reset and
''' Apply below. The values are those of Main.CurrMatrixParams.m_tGroups, saved with the
''' configuration.
''' </summary>
Partial Public Class CTabGroups : Inherits CTabPolling

   Private m_tOutLbl(XX3XXX_NB_MAX_AUDIO_OUTPUTS_INDEX) As Label
   Private m_tGroupLbl(XX3XXX_NB_MAX_GROUPS_INDEX) As Label
   Private m_tNameLbl(XX3XXX_NB_MAX_GROUPS_INDEX) As Label
   ''' <summary>
   ''' Indexed as (group, output).
   ''' </summary>
   Private m_tOutChk(XX3XXX_NB_MAX_GROUPS_INDEX, XX3XXX_NB_MAX_AUDIO_OUTPUTS_INDEX) As CheckBox
   Private m_btnReset As Button
   Private m_btnApply As Button

   ' The names shown, given with the name dialog; Apply sends or stores them
   Private m_sNames(XX3XXX_NB_MAX_GROUPS_INDEX) As String
   '
   Public Sub New(ByVal p_tLanguage As GlobalDefs.LANGUAGE_T)

      Initialize(Main.TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GROUPS, p_tLanguage)

      ' The tick handler is attached once, here; InitCtrls must not add it again.
      AddHandler PollingTimer.Tick, AddressOf OnPollingTimerElapsed

   End Sub
   '
   ' ============================================================
   ' NAME: InitCtrls
   '
   Public Sub InitCtrls()

      Dim tLblSize As SizeF
      ' An empty checkbox sized to its box only
      Dim tChkSize As Size = New CheckBox() With {.AutoSize = True}.PreferredSize
      ' The labels and buttons are drawn in the page's font
      Dim tFont As Font = Main.tabGroups.Font
      Dim nLblHeight As Integer
      Dim nOutLblWidth As Integer
      Dim nGroupLblWidth As Integer
      Dim nRowHeight As Integer
      Dim nFirstColX As Integer
      Dim nPosY As Integer

      ' "Out 16" gives the width of the output columns, "Group 16" that of the group labels
      tLblSize = Main.g_tGraphics.MeasureString(Translations.m_sOut_i_Txt.Replace("%sOutIndex%", XX3XXX_NB_MAX_AUDIO_OUTPUTS.ToString), tFont)
      nOutLblWidth = CInt(Fix(tLblSize.Width) + 2)
      nLblHeight = CInt(Fix(tLblSize.Height) + 2)
      tLblSize = Main.g_tGraphics.MeasureString(Translations.m_sGroup_i_Txt.Replace("%sGroupIndex%", XX3XXX_NB_MAX_GROUPS.ToString), tFont)
      nGroupLblWidth = CInt(Fix(tLblSize.Width) + 2)

      ' Rows are as high as the tallest of a label, a name and a checkbox, plus 5
      nRowHeight = Math.Max(Math.Max(nLblHeight, GLOBAL_DEF_NAME_LBL_SIZE.Height), tChkSize.Height) + 5
      ' The output columns start after the group labels and the names
      nFirstColX = 10 + nGroupLblWidth + 5 + GLOBAL_DEF_NAME_LBL_SIZE.Width + 10

      For nOut As Byte = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS_INDEX
         m_tOutLbl(nOut) = New Label
         With m_tOutLbl(nOut)
            .AutoSize = False
            .FlatStyle = FlatStyle.System
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = Translations.m_sOut_i_Txt.Replace("%sOutIndex%", CStr(nOut + 1))
            .Size = New Size(nOutLblWidth, nLblHeight)
            .Location = New Point(nFirstColX + nOut * (nOutLblWidth + 5), 10)
         End With
         Main.tabGroups.Controls.Add(m_tOutLbl(nOut))
      Next

      nPosY = 10 + nRowHeight
      For nGroup As Byte = 0 To XX3XXX_NB_MAX_GROUPS_INDEX

         m_tGroupLbl(nGroup) = New Label
         With m_tGroupLbl(nGroup)
            .AutoSize = False
            .FlatStyle = FlatStyle.System
            .TextAlign = ContentAlignment.MiddleLeft
            .Text = Translations.m_sGroup_i_Txt.Replace("%sGroupIndex%", CStr(nGroup + 1))
            .Size = New Size(nGroupLblWidth, nLblHeight)
            .Location = New Point(10, nPosY)
         End With
         Main.tabGroups.Controls.Add(m_tGroupLbl(nGroup))

         m_tNameLbl(nGroup) = New Label
         With m_tNameLbl(nGroup)
            .AutoSize = False
            .TextAlign = ContentAlignment.MiddleLeft
            .ForeColor = GLOBAL_DEF_NAME_COLOR
            .Font = New Font(GLOBAL_DEF_FONT, FontStyle.Regular)
            .Size = GLOBAL_DEF_NAME_LBL_SIZE
            .Location = New Point(10 + nGroupLblWidth + 5, nPosY)
            .Cursor = Cursors.Hand
            ' The click handler finds its group through this index.
            .Tag = nGroup
            AddHandler .Click, AddressOf m_tNameLbl_Click
         End With
         Main.tabGroups.Controls.Add(m_tNameLbl(nGroup))

         For nOut As Byte = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS_INDEX
            m_tOutChk(nGroup, nOut) = New CheckBox
            With m_tOutChk(nGroup, nOut)
               .Text = ""
               .Size = tChkSize
               ' Centred under the output label
               .Location = New Point(m_tOutLbl(nOut).Left + (nOutLblWidth - tChkSize.Width) \ 2, nPosY)
            End With
            Main.tabGroups.Controls.Add(m_tOutChk(nGroup, nOut))
         Next

         nPosY += nRowHeight
      Next

      m_btnReset = New Button
      With m_btnReset
         .UseVisualStyleBackColor = True
         .TextAlign = ContentAlignment.MiddleCenter
         .Text = Translations.m_sResetTxt
         .Size = Main.g_tGraphics.MeasureString(.Text, tFont).ToSize + New Size(20, 10)
         .Location = New Point(nFirstColX, nPosY + 5)
         AddHandler .Click, AddressOf m_btnReset_Click
      End With
      Main.tabGroups.Controls.Add(m_btnReset)

      m_btnApply = New Button
      With m_btnApply
         .UseVisualStyleBackColor = True
         .TextAlign = ContentAlignment.MiddleCenter
         .Text = Translations.m_sApplyTxt
         .Size = Main.g_tGraphics.MeasureString(.Text, tFont).ToSize + New Size(20, 10)
         .Location = New Point(m_btnReset.Right + 5, m_btnReset.Top)
         AddHandler .Click, AddressOf m_btnApply_Click
      End With
      Main.tabGroups.Controls.Add(m_btnApply)

   End Sub
   '
   Public Sub TabEnter()

      Dim bSelectDefault As Boolean = False

      UpdCtrls()
      UpdCtrlsHostSystem()

      If Main.g_bConnected Then

         ' Each visit starts with a fresh error count before polling resumes.
         ComErrorCounter = 0

         Call SelectPollingSequence(Main.CurrMatrixParams.m_tProperties.m_tType, Main.CurrHostSystemType, bSelectDefault)

         ' The request sequence is restarted only when a specific sequence was chosen.
         If Not bSelectDefault Then
            Call Me.PollingSequence.InitCurrReqType()
         End If

         StartPolling()

      End If

   End Sub
   '
   '********************************************************************************
   ' Name:  UpdCtrls
   ' Descr: Show the stored groups (names and outputs), also after they were read from the
   '        matrix. Only the outputs of the matrix size can be ticked.
   '********************************************************************************
   '
   Public Sub UpdCtrls()

      For nOut As Byte = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS_INDEX
         m_tOutLbl(nOut).Enabled = Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(nOut)
      Next

      For nGroup As Byte = 0 To XX3XXX_NB_MAX_GROUPS_INDEX

         SetName(nGroup, Main.CurrMatrixParams.m_tGroups(nGroup).m_sName)
         ' The other tabs list the groups by this shortened name.
         Main.CurrMatrixParams.m_tGroups(nGroup).m_sNameDisplay = m_tNameLbl(nGroup).Text

         For nOut As Byte = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS_INDEX
            m_tOutChk(nGroup, nOut).Enabled = Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(nOut)
            m_tOutChk(nGroup, nOut).Checked = Main.CurrMatrixParams.m_tGroups(nGroup).m_bOutTab(nOut)
         Next

      Next

   End Sub
   '
   Private Sub SetName(ByVal p_nGroup As Byte, ByVal p_sName As String)

      m_sNames(p_nGroup) = p_sName
      m_tNameLbl(p_nGroup).Text = NameCapture.GetNameDisplayTxt(p_sName, m_tNameLbl(p_nGroup))

   End Sub
   '
   Private Sub UpdCtrlsHostSystem()

      ' This host type must not receive group changes, so Apply stays disabled while it is
      ' selected.
      m_btnApply.Enabled = (Main.CurrHostSystemType <> DN3816_HOST_SYSTEM_TYPE_T.DN3816_HOST_SYSTEM_MULTIDNSUPERVISION)

   End Sub
   '
   ' ============================================================
   ' NAME: m_tNameLbl_Click
   '
   Private Sub m_tNameLbl_Click(ByVal sender As Object, ByVal e As EventArgs)

      Dim nGroup As Byte = Convert.ToByte(CType(sender, Label).Tag)
      Dim sName As String = ""
      Dim tNameCapture As New NameCapture(m_tGroupLbl(nGroup).Text, m_sNames(nGroup), Main.g_tCurrLanguage, 16, 7, False)

      tNameCapture.ShowDialog()

      ' The new name is only shown; Apply sends or stores it, Reset drops it.
      If tNameCapture.GetName(sName) Then SetName(nGroup, sName)
      tNameCapture.Dispose()

   End Sub
   '
   ' ============================================================
   ' NAME: m_btnReset_Click
   '
   Private Sub m_btnReset_Click(ByVal sender As Object, ByVal e As EventArgs)

      ' Reset reloads the controls from the stored parameters, dropping unapplied edits. While
      ' connected it does nothing during another action.
      If Main.g_bConnected And Main.g_bActionInProgr Then Exit Sub

      UpdCtrls()

   End Sub
   '
   ' ============================================================
   ' NAME: m_btnApply_Click
   '
   Private Sub m_btnApply_Click(ByVal sender As Object, ByVal e As EventArgs)

      Dim nOuts(XX3XXX_NB_MAX_AUDIO_OUTPUTS_INDEX) As Byte
      Dim bModified As Boolean
      Dim bError As Boolean = False
      Dim sName As String

      If Not Main.g_bConnected Then

         ' Offline, the edits go straight into the local parameters, and the controls are redrawn
         ' from them. Outputs the matrix doesn't have keep their values.
         For nGroup As Byte = 0 To XX3XXX_NB_MAX_GROUPS_INDEX
            Main.CurrMatrixParams.m_tGroups(nGroup).m_sName = m_sNames(nGroup)
            For nOut As Byte = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS_INDEX
               If Not Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(nOut) Then Continue For
               Main.CurrMatrixParams.m_tGroups(nGroup).m_bOutTab(nOut) = m_tOutChk(nGroup, nOut).Checked
            Next
         Next
         UpdCtrls()
         Exit Sub

      End If

      If Main.g_bActionInProgr Then Exit Sub

      ' Polling is stopped and the busy flag set, so poll traffic and Reset/Apply do not
      ' interleave with the sends.
      StopPolling()
      Main.g_bActionInProgr = True

      ' Only the groups whose outputs or name changed are sent; the stored copy follows each
      ' success, so the next poll can tell what the matrix changed itself.
      For nGroup As Byte = 0 To XX3XXX_NB_MAX_GROUPS_INDEX

         bModified = False
         For nOut As Byte = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS_INDEX
            nOuts(nOut) = Convert.ToByte(Main.CurrMatrixParams.m_tGroups(nGroup).m_bOutTab(nOut))
            If Not Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(nOut) Then Continue For
            If m_tOutChk(nGroup, nOut).Checked <> Main.CurrMatrixParams.m_tGroups(nGroup).m_bOutTab(nOut) Then
               nOuts(nOut) = Convert.ToByte(m_tOutChk(nGroup, nOut).Checked)
               bModified = True
            End If
         Next

         If bModified Then
            If XX3XXXMatrixDriverApi.SetGroupOuts(nGroup, nOuts(0)) Then
               For nOut As Byte = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS_INDEX
                  Main.CurrMatrixParams.m_tGroups(nGroup).m_bOutTab(nOut) = Convert.ToBoolean(nOuts(nOut))
               Next
            Else
               bError = True
            End If
         End If

         ' Group names are numbered from 1, as the inputs' and outputs' are.
         If m_sNames(nGroup) <> Main.CurrMatrixParams.m_tGroups(nGroup).m_sName Then
            sName = m_sNames(nGroup)
            If XX3XXXMatrixDriverApi.SetGroupName(CByte(nGroup + 1), sName) Then
               Main.CurrMatrixParams.m_tGroups(nGroup).m_sName = m_sNames(nGroup)
               Main.CurrMatrixParams.m_tGroups(nGroup).m_sNameDisplay = m_tNameLbl(nGroup).Text
            Else
               bError = True
            End If
         End If

      Next

      Main.g_bActionInProgr = False
      ' After a failed send, the controls show the stored values again.
      If bError Then UpdCtrls()
      StartPolling()

   End Sub
   '
   '********************************************************************************
   ' Name:  ExecCurrReq
   ' Descr: Runs the current polling request; groups changed on the device update the stored
   '        groups and the controls. False on a com failure.
   '********************************************************************************
   '
   Protected Overrides Function ExecCurrReq() As Boolean

      Dim bModified As Boolean = False
      Dim nOuts(XX3XXX_NB_MAX_AUDIO_OUTPUTS_INDEX) As Byte
      Dim sNames(XX3XXX_NB_MAX_GROUPS_INDEX) As String

      Select Case CurrReqType
         Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_GROUPS
            For nGroup As Byte = 0 To XX3XXX_NB_MAX_GROUPS_INDEX
               If Not XX3XXXMatrixDriverApi.GetGroupOuts(nGroup, nOuts(0)) Then Return False
               For nOut As Byte = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS_INDEX
                  If Main.CurrMatrixParams.m_tGroups(nGroup).m_bOutTab(nOut) <> Convert.ToBoolean(nOuts(nOut)) Then
                     Main.CurrMatrixParams.m_tGroups(nGroup).m_bOutTab(nOut) = Convert.ToBoolean(nOuts(nOut))
                     bModified = True
                  End If
               Next
            Next
         Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_GROUP_NAMES
            If Not XX3XXXMatrixDriverApi.GetGroupNames(sNames(0), sNames(1), sNames(2), sNames(3), sNames(4), sNames(5), sNames(6), sNames(7), _
                                                       sNames(8), sNames(9), sNames(10), sNames(11), sNames(12), sNames(13), sNames(14), sNames(15)) Then Return False
            For nGroup As Byte = 0 To XX3XXX_NB_MAX_GROUPS_INDEX
               If sNames(nGroup) <> Main.CurrMatrixParams.m_tGroups(nGroup).m_sName Then
                  Main.CurrMatrixParams.m_tGroups(nGroup).m_sName = sNames(nGroup)
                  bModified = True
               End If
            Next
         Case Else
            If Not MyBase.ExecCurrReq() Then Return False
            If IsSeqModif Then UpdCtrlsHostSystem()
      End Select

      ' update the interface
      If bModified Then UpdCtrls()
      Return True

   End Function
   '
End Class
