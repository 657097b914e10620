''' <summary>
''' Drives the Groups page of a matrix built as File &gt; New would, offline or over a serial link,
''' and checks what its checkboxes and its Reset and Apply buttons leave in
''' CurrMatrixParams.m_tGroups and on the matrix. NewMatrix gives back the default Main with the
''' page built and entered. The helpers find the page's controls by their order on tabGroups and
''' click buttons without showing the form. Connected tests open the link and set g_bConnected
''' before acting, then in Finally stop the page's polling, clear the flag and close the link.
''' </summary>
Public Class GroupsTests

    ' File > New: a fresh offline matrix of that size, and the Groups page built and entered.
    ' Callers dispose Main (a form left to the finalizer crashes Mono's X11 driver at the end).
    Private Shared Function NewMatrix(ByVal p_nOuts As XX3XXX_NB_AUDIO_OUTS_T, Optional ByRef p_tTab As CTabGroups = Nothing) As Main
        Dim tMain As Main = DefaultMain()
        CallPrivate(tMain, "InitCurrMatrixParams", XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_8, p_nOuts)
        p_tTab = New CTabGroups(GlobalDefs.LANGUAGE_T.LANGUAGE_EN)
        p_tTab.InitCtrls()
        p_tTab.TabEnter()
        Return tMain
    End Function

    ' The page's checkbox of a group and an output (both 0-based), and its buttons: 0 Reset, 1 Apply
    Private Shared Function Chk(ByVal p_tMain As Main, ByVal p_nGroup As Integer, ByVal p_nOut As Integer) As CheckBox
        ' Checkboxes are found by position, 16 to a group whatever the matrix size: group 2,
        ' output 5 gives index 2 * 16 + 5 = 37. An 8-output matrix still has 16 per group, its
        ' last 8 disabled, so the same stride holds there.
        Return Page(p_tMain).Controls.OfType(Of CheckBox)()(p_nGroup * 16 + p_nOut)
    End Function

    Private Shared Sub Click(ByVal p_tMain As Main, ByVal p_nButton As Integer)
        ' PerformClick needs a shown form: the click itself, as a user's
        GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Page(p_tMain).Controls.OfType(Of Button)()(p_nButton), {EventArgs.Empty})
    End Sub

    Private Shared Function Page(ByVal p_tMain As Main) As TabPage
        ' tabGroups is a non-public member of Main, so it is read through GetPrivate.
        Return CType(GetPrivate(p_tMain, "tabGroups"), TabPage)
    End Function

    <Fact>
    Public Sub ApplyOfflineStoresTheTickedOutputsAndResetRestoresThem()
        Using tMain As Main = NewMatrix(XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_16)
            ' A new matrix's group 1 holds every output.
            Assert.True(Chk(tMain, 0, 0).Checked)
            ' On the page only, output 1 leaves group 1 and output 3 joins group 2; both indexes
            ' are 0-based, as in m_tGroups.
            Chk(tMain, 0, 0).Checked = False
            Chk(tMain, 1, 2).Checked = True
            ' Apply while offline writes the page's ticks into CurrMatrixParams.m_tGroups.
            Click(tMain, 1)
            Assert.False(tMain.CurrMatrixParams.m_tGroups(0).m_bOutTab(0))
            Assert.True(tMain.CurrMatrixParams.m_tGroups(1).m_bOutTab(2))
            Chk(tMain, 1, 2).Checked = False
            ' Reset redraws the page from the stored groups, so the untick just made is dropped:
            ' group 2 output 3 is ticked again and group 1 output 1 stays unticked.
            Click(tMain, 0)
            Assert.True(Chk(tMain, 1, 2).Checked)
            Assert.False(Chk(tMain, 0, 0).Checked)
        End Using
    End Sub

    <Fact>
    Public Sub ApplyConnectedSendsTheGroupToTheMatrix()
        Dim tTab As CTabGroups = Nothing
        Dim nOuts(15) As Byte
        Using tMain As Main = NewMatrix(XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_16, tTab)
            Assert.True(CommonMatrixDriverApi.InitSerialCom(1, MATRIX_TYPE_T.MATRIX_TYPE_DN3XXX))
            tMain.g_bConnected = True
            Try
                Chk(tMain, 2, 5).Checked = True
                Click(tMain, 1)
                ' Reading group 2 back from the matrix fills the 16-byte buffer starting at
                ' nOuts(0): 1 for output 6 (index 5) and 0 for its neighbour, while the parameters
                ' keep the tick as well.
                Assert.True(XX3XXXMatrixDriverApi.GetGroupOuts(2, nOuts(0)))
                Assert.Equal(CByte(1), nOuts(5))
                Assert.Equal(CByte(0), nOuts(4))
                Assert.True(tMain.CurrMatrixParams.m_tGroups(2).m_bOutTab(5))
            Finally
                tTab.StopPolling()
                tMain.g_bConnected = False
                CommonMatrixDriverApi.CloseCom()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PollingShowsTheGroupsThatTheMatrixHolds()
        Dim tTab As CTabGroups = Nothing
        Dim nOuts(15) As Byte, sName As String = "Hall", bModif As Boolean
        Using tMain As Main = NewMatrix(XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_16, tTab)
            Assert.True(CommonMatrixDriverApi.InitSerialCom(1, MATRIX_TYPE_T.MATRIX_TYPE_DN3XXX))
            tMain.g_bConnected = True
            Try
                ' The timer is stopped so only the ticks below run; SelectPollingSequence then
                ' sets the sequence for a DN3XXX matrix with no host system, and the test does not
                ' use bModif.
                tTab.StopPolling()
                tTab.SelectPollingSequence(MATRIX_TYPE_T.MATRIX_TYPE_DN3XXX, DN3816_HOST_SYSTEM_TYPE_T.DN3816_HOST_SYSTEM_NONE, bModif)
                ' Another client changes group 5 on the matrix
                nOuts(9) = 1
                ' The outputs call takes the 0-based index 4 and the name call the number 5; both
                ' reach the fifth group, which the assertions read as m_tGroups(4). And, unlike
                ' AndAlso, runs both calls even if the first fails.
                Assert.True(XX3XXXMatrixDriverApi.SetGroupOuts(4, nOuts(0)) And XX3XXXMatrixDriverApi.SetGroupName(5, sName))
                For i As Integer = 1 To 4
                    ' Each call is one timer tick; four are what the assertions rely on to bring
                    ' the fifth group's outputs and name onto the page.
                    CallPrivate(tTab, "OnPollingTimerElapsed", Nothing, EventArgs.Empty)
                Next
                Assert.True(Chk(tMain, 4, 9).Checked)
                Assert.False(Chk(tMain, 4, 0).Checked)
                Assert.Equal("Hall", tMain.CurrMatrixParams.m_tGroups(4).m_sName)
            Finally
                tTab.StopPolling()
                tMain.g_bConnected = False
                CommonMatrixDriverApi.CloseCom()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub OutputsBeyondTheMatrixSizeCannotBeTicked()
        ' 8 outputs: outputs 9 to 16 are off, and a tick there is not stored.
        Using tMain As Main = NewMatrix(XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_8)
            Assert.True(Chk(tMain, 1, 7).Enabled)
            ' Output 9 (index 8) is beyond an 8-output matrix, so its box is disabled while output
            ' 8 (index 7) is not.
            Assert.False(Chk(tMain, 1, 8).Enabled)
            ' A disabled box can still be ticked in code; Apply must then leave m_bOutTab(8)
            ' False.
            Chk(tMain, 1, 8).Checked = True
            Click(tMain, 1)
            Assert.False(tMain.CurrMatrixParams.m_tGroups(1).m_bOutTab(8))
        End Using
    End Sub

End Class
