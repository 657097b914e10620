''' <summary>
''' Checks that pressing Reset on the GPO page while connected takes GPO 1's function combo from
''' index 0 back to index 1, the entry shown for the stored function, and enables again the output
''' combo and the first input checkbox. The stored function and output are set on the default Main
''' before the page is built, so InitCtrls and TabEnter show them.
''' </summary>
Public Class GPOsTests

    <Fact>
    Public Sub ResetConnectedGivesBackTheStoredFunctionWithItsControls()
        Using tMain As Main = DefaultMain()
            CallPrivate(tMain, "InitCurrMatrixParams", XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_8, XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_16)
            tMain.CurrMatrixParams.m_tGPOs(0).m_tFuncCode = GPO_FUNCTION_CODE_T.GPO_FUNCTION_CODE_DIFF_IN_PROGR
            tMain.CurrMatrixParams.m_tGPOs(0).m_nOutNum = 1
            Dim tTab As New CTabGPOs(GlobalDefs.LANGUAGE_T.LANGUAGE_EN)
            tTab.InitCtrls()
            tTab.TabEnter()
            Assert.True(CommonMatrixDriverApi.InitSerialCom(1, MATRIX_TYPE_T.MATRIX_TYPE_DN3XXX))
            tMain.g_bConnected = True
            Try
                ' The user picks no function for GPO 1, then presses Reset
                CType(GetPrivate(tTab, "m_tFuncCmb"), ComboBox())(0).SelectedIndex = 0
                ' With index 0 chosen, the output combo is disabled, so the Enabled checks after
                ' Reset show that Reset turned it back on.
                Assert.False(CType(GetPrivate(tTab, "m_tOutCmb"), ComboBox())(0).Enabled)
                CallPrivate(tTab, "m_btnReset_Click", Nothing, EventArgs.Empty)
                Assert.Equal(1, CType(GetPrivate(tTab, "m_tFuncCmb"), ComboBox())(0).SelectedIndex)
                Assert.True(CType(GetPrivate(tTab, "m_tOutCmb"), ComboBox())(0).Enabled)
                Assert.True(CType(GetPrivate(tTab, "m_tInChk"), CheckBox(,))(0, 0).Enabled)
            Finally
                ' The page's timer is stopped before the flag is cleared and the link closed, so
                ' the next test finds Main offline and the driver closed.
                tTab.StopPolling()
                tMain.g_bConnected = False
                CommonMatrixDriverApi.CloseCom()
            End Try
        End Using
    End Sub

End Class
