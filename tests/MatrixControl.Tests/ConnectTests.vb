''' <summary>
''' Tests connecting from the main window: the matrix name and size are read from the driver, and a
''' failing driver leaves the window disconnected after the error box.
''' </summary>
Public Class ConnectTests

    ' Matrix > Connect, which toggles the link
    Private Shared Sub ClickConnect(ByVal p_tMain As MatrixControl.Main)
        CallPrivate(p_tMain, "mnuConnect_Click", Nothing, EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub ConnectReadsTheMatrixNameAndSize()
        ' The name and size are written through a separate serial link, which is closed so the
        ' main window can open its own.
        Dim nId As UInteger
        Assert.True(CommonMatrixDriverApi.InitSerialCom(1, MATRIX_TYPE_T.MATRIX_TYPE_DN3XXX))
        Assert.True(XX3XXXMatrixDriverApi.SetMatrixName("Salle 2") And CommonMatrixDriverApi.GetMatrixId(nId) And XX3XXXMatrixDriverApi.SetMatrixNbAudioInsOuts(nId, 4, 8))
        CommonMatrixDriverApi.CloseCom()
        Using tMain As MatrixControl.Main = ShowMain()
            ClickConnect(tMain)
            Assert.True(tMain.g_bConnected)
            Assert.Equal("Salle 2", tMain.CurrMatrixName)
            Assert.Equal(XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_4, tMain.GetCurrXX3XXXNbAudioIns())
            Assert.Equal(XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_8, tMain.GetCurrXX3XXXNbAudioOuts())
            ' Changing the size while connected does not stop the second click from disconnecting.
            XX3XXXMatrixDriverApi.SetMatrixNbAudioInsOuts(nId, 8, 16)
            ClickConnect(tMain)
            Assert.False(CommonMatrixDriverApi.IsConnect())
        End Using
    End Sub

    <Fact>
    Public Sub RefusedConnectShowsTheErrorAndStaysDisconnected()
        Dim sShown As String = ""
        ' The timer closes every window other than the main one and records its caption.
        Using tMain As MatrixControl.Main = ShowMain(), tTimer As New Timer With {.Interval = 300}
            ' The error box is modal: the timer ticks inside it and closes it.
            AddHandler tTimer.Tick, Sub()
                                        For Each tForm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                            If tForm IsNot tMain Then sShown = tForm.Text : tForm.Close()
                                        Next
                                    End Sub
            ' The variable is set only around the click and cleared right after, so later tests
            ' reach the driver normally.
            Environment.SetEnvironmentVariable("MATRIXDRIVER_FAIL", "1")
            tTimer.Start()
            ClickConnect(tMain)
            Environment.SetEnvironmentVariable("MATRIXDRIVER_FAIL", Nothing)
            Assert.False(tMain.g_bConnected)
            ' The closed window's caption must be the translated error title.
            Assert.Equal(Common.Translations.GetInstance(tMain.g_tCurrLanguage).m_sErrorTxt, sShown)
        End Using
    End Sub

End Class
