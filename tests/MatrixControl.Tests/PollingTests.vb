Public Class PollingTests

    ' Main connected to the stand-in as InitCom leaves it, with its default 8x16 CC3XXX matrix (whose
    ' Control tab sequence reads the outputs' occupants too), the Control tab entered and its timer
    ' stopped: the test runs the ticks. Callers dispose Main.
    Private Shared Function ConnectedControlTab(ByRef p_tTab As CTabControl) As MatrixControl.Main
        Dim tMain As MatrixControl.Main = ShowMain()
        Assert.True(CommonMatrixDriverApi.InitSerialCom(1, MATRIX_TYPE_T.MATRIX_TYPE_CC3XXX))
        tMain.g_bConnected = True
        p_tTab = tMain.TabPageControl
        p_tTab.TabEnter()
        p_tTab.StopPolling()
        Return tMain
    End Function

    Private Shared Sub Tick(ByVal p_tTab As CTabPolling, ByVal p_nTicks As Integer)
        For i As Integer = 1 To p_nTicks
            CallPrivate(p_tTab, "OnPollingTimerElapsed", Nothing, EventArgs.Empty)
        Next
    End Sub

    Private Shared Function ComStateColor(ByVal p_tMain As MatrixControl.Main) As Color
        Return CType(GetPrivate(p_tMain, "lblComState"), ToolStripStatusLabel).BackColor
    End Function

    <Fact>
    Public Sub ControlTabSequenceShowsTheMatrixLevelsAndOccupants()
        Dim tTab As CTabControl = Nothing
        Using tMain As MatrixControl.Main = ConnectedControlTab(tTab)
            Dim tBars() As Control = tMain.Controls.Find("ctrlLevelBar", True)   ' 8 inputs, then 16 outputs
            Assert.True(XX3XXXMatrixDriverApi.SetInVolume(0, -12, False) And XX3XXXMatrixDriverApi.SetInVolume(1, -30, False))
            Assert.True(XX3XXXMatrixDriverApi.SetOutVolume(0, 0, False))
            Tick(tTab, 1)
            Assert.Equal(-12, CType(tBars(0), LevelBarLib.LevelBar).Value)
            Assert.Equal(-30, CType(tBars(1), LevelBarLib.LevelBar).Value)
            ' Input 2 muted; the rest of the sequence (28 requests) reads the occupants too: input 1
            ' (priority 1) occupies output 1.
            Assert.True(XX3XXXMatrixDriverApi.SetInVolume(1, -30, True))
            Tick(tTab, 27)
            Assert.Equal(-60, CType(tBars(1), LevelBarLib.LevelBar).Value)
            Assert.Equal(-12, CType(tBars(8), LevelBarLib.LevelBar).Value)
            Assert.Equal(CByte(1), CType(tBars(8).Parent.Parent, AudioOutputCrystal).TypeOccupant)
            CommonMatrixDriverApi.CloseCom()
        End Using
    End Sub

    <Fact>
    Public Sub ALevelBarOnItsDefaultScaleShowsLevelsUpToItsTopGraduation()
        Using tBar As New LevelBarLib.LevelBar
            tBar.Value = 15
            Assert.Equal(15, tBar.Value)
        End Using
    End Sub

    <Fact>
    Public Sub FailingRequestsTurnTheStateYellowThenCloseTheLink()
        Dim tTab As CTabControl = Nothing
        Using tMain As MatrixControl.Main = ConnectedControlTab(tTab)
            Try
                Environment.SetEnvironmentVariable("MATRIXDRIVER_FAIL", "2")
                Tick(tTab, 1)
                Assert.Equal(1, tTab.ComErrorCounter)
                Assert.Equal(Color.Yellow, ComStateColor(tMain))
                ' A request that succeeds again clears the count
                Environment.SetEnvironmentVariable("MATRIXDRIVER_FAIL", Nothing)
                Tick(tTab, 1)
                Assert.Equal(0, tTab.ComErrorCounter)
                Assert.Equal(Color.Chartreuse, ComStateColor(tMain))
                ' NB_MAX_COM_ERROR_RETRIES failures in a row are retried, the next one closes the link
                Environment.SetEnvironmentVariable("MATRIXDRIVER_FAIL", "2")
                Tick(tTab, 3)
                Assert.True(tMain.g_bConnected)
                Tick(tTab, 1)
                Assert.False(tMain.g_bConnected)
                Assert.False(CommonMatrixDriverApi.IsConnect())
                Assert.Equal(Color.OrangeRed, ComStateColor(tMain))
            Finally
                Environment.SetEnvironmentVariable("MATRIXDRIVER_FAIL", Nothing)
            End Try
        End Using
    End Sub

End Class
