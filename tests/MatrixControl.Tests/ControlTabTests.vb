''' <summary>
''' Tests the control tab: a settings window opened offline leaves the matrix untouched, the Crystal
''' window polls without com errors, the Crystal buttons sit inside their output strips, and a PEQ
''' quality typed with a decimal point is kept.
''' </summary>
Public Class ControlTabTests

    <Fact>
    Public Sub ASettingsWindowOfAnOfflineMatrixKeepsTheMatrix()
        Using tMain As MatrixControl.Main = ShowMain()
            ' The offline matrix has 16 outputs, which the last assertion checks again.
            NewOfflineMatrix(tMain, "8x16")
            Dim tTree As TreeView = CType(GetPrivate(tMain, "tvModules"), TreeView)
            ' The noise gate window of input 1 opens; no tick may reach the driver
            tMain.TabPageControl.OnIndEntitySettingsWindowState(MatrixControl.Main.WINDOWS_SETTINGS_ENTITY_TYPE_T.WINDOWS_SETTINGS_ENTITY_IN_NOISE_GATE, 0, True)
            ' Pumping messages for two seconds lets timer ticks run while the window is open.
            Dim tEnd As Date = Now.AddSeconds(2)
            While Now < tEnd
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            End While
            ' A single tree node and an unchanged output count show the offline matrix was neither
            ' dropped nor resized.
            Assert.Equal(1, tTree.Nodes.Count)
            Assert.Equal(XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_16, tMain.GetCurrXX3XXXNbAudioOuts())
        End Using
    End Sub

    <Fact>
    Public Sub TheCrystalWindowIsPolledWhileOpen()
        Using tMain As MatrixControl.Main = ShowMain()
            CallPrivate(tMain, "mnuConnect_Click", Nothing, EventArgs.Empty)
            Try
                Dim tTab As CTabControl = tMain.TabPageControl
                tTab.OnIndEntitySettingsWindowState(MatrixControl.Main.WINDOWS_SETTINGS_ENTITY_TYPE_T.WINDOWS_SETTINGS_ENTITY_OUT_CRYSTAL, 1, True)
                ' With the timer stopped, only the three calls below drive polling, so the error
                ' count reflects just them.
                tTab.StopPolling()
                For i As Integer = 1 To 3
                    CallPrivate(tTab, "OnPollingTimerElapsed", Nothing, EventArgs.Empty)
                Next
                Assert.Equal(0, tTab.ComErrorCounter)
                Assert.True(tMain.g_bConnected)
            Finally
                ' Disconnects even when an assertion fails, so no link stays open for the next
                ' test.
                CallPrivate(tMain, "mnuConnect_Click", Nothing, EventArgs.Empty)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheCrystalButtonLiesBelowTestInsideTheStrip()
        Using tMain As MatrixControl.Main = ShowMain()
            ' Each output strip: its group box holds TEST and Crystal
            For Each tCrystal As Control In tMain.Controls.Find("btnCrystal", True)
                Dim tGroup As Control = tCrystal.Parent
                Assert.True(tCrystal.Top >= tGroup.Controls("btnTestSignal").Bottom, "Crystal under TEST")
                ' And evaluates both conditions, so either the button leaving its group box or the
                ' box leaving its parent fails the test.
                Assert.True(tCrystal.Bottom <= tGroup.ClientSize.Height And tGroup.Bottom <= tGroup.Parent.Height, "Crystal outside its strip")
            Next
        End Using
    End Sub

    <Fact>
    Public Sub APEQQualityWithADecimalPointIsKeptOnAnEnglishSystem()
        ' The thread's culture is saved here and restored in Finally, so other tests keep their
        ' own.
        Dim tCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Dim tPEQ As New XX3XXXDefs.PEQ_T
        tPEQ.Initialize()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            Using tSettings As New PEQSettings(1, GlobalDefs.LANGUAGE_T.LANGUAGE_EN, False, tPEQ)
                ' Index 2 is the third band's quality box, matching the band checked below.
                Dim tQ As TextBox = CType(GetPrivate(tSettings, "m_txtQ"), TextBox())(2)
                tQ.Text = "1.5"
                ' The value is taken when the box loses focus, so the handler is called directly.
                CallPrivate(tSettings, "m_txtQ_Leave", tQ, EventArgs.Empty)
                Assert.Equal(1.5F, CType(GetPrivate(tSettings, "m_tCurrPEQ"), XX3XXXDefs.PEQ_T).m_tPEQBands(2).m_nQ)
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = tCulture
        End Try
    End Sub

End Class
