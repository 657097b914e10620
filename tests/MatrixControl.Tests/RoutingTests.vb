''' <summary>
''' Checks the Routing page of the shown default Main: its header labels fit their text for an 8x16
''' matrix, and clicking an occupant LED while connected switches a route off and back on, as read
''' back from the matrix. ShowRouting selects the page through Main's private tabModule and
''' tabRouting, as a user's tab click would.
''' </summary>
Public Class RoutingTests

    Private Shared Sub ShowRouting(ByVal p_tMain As MatrixControl.Main)
        CType(GetPrivate(p_tMain, "tabModule"), TabControl).SelectedTab = CType(GetPrivate(p_tMain, "tabRouting"), TabPage)
    End Sub

    <Fact>
    Public Sub TheHeaderLabelsShowTheirWholeText()
        Using tMain As MatrixControl.Main = ShowMain()
            NewOfflineMatrix(tMain, "8x16")
            ShowRouting(tMain)
            ' For an 8x16 matrix, "In 1" and "Out 16" are the first input's and last output's
            ' headers; both must be found.
            Dim tLabels As List(Of Label) = CType(GetPrivate(tMain, "tabRouting"), TabPage).Controls.OfType(Of Label)().Where(Function(l) l.Text = "In 1" Or l.Text = "Out 16").ToList()
            Assert.Equal(2, tLabels.Count)
            ' (a pixel of rounding between the measured and the preferred width)
            For Each tLabel As Label In tLabels
                Assert.True(tLabel.PreferredWidth <= tLabel.Width + 1, tLabel.Text & " is cut")
            Next
        End Using
    End Sub

    <Fact>
    Public Sub APatchedRouteIsSwitchedOffAndOnAgain()
        Using tMain As MatrixControl.Main = ShowMain()
            ' The matrix's input 1 is a remote-control speech source, first on output 1
            CallPrivate(tMain, "mnuConnect_Click", Nothing, EventArgs.Empty)
            Try
                ShowRouting(tMain)
                Dim tTab As CTabRouting = CType(GetPrivate(tMain, "g_tCTabRouting"), CTabRouting)
                Dim tLed As PictureBox = CType(GetPrivate(tTab, "m_pbOccupLed"), PictureBox(,))(0, 0)
                ' Stops the timer, moves the sequence back to its first request and runs two ticks
                ' by hand, the number the LED checks rely on to read the occupants.
                Dim ReadOccupants As Action = Sub()
                                                  tTab.StopPolling()
                                                  tTab.PollingSequence.InitCurrReqType()
                                                  For i As Integer = 1 To 2
                                                      CallPrivate(tTab, "OnPollingTimerElapsed", Nothing, EventArgs.Empty)
                                                  Next
                                              End Sub
                ReadOccupants()
                ' The LED's image is told apart by its Tag, the name of the LED type.
                Assert.Equal("LED_TYPE_GREEN", tLed.Image.Tag.ToString())
                ' The click switches the route of input 1 to output 1; the LED is read again from
                ' the matrix, so its image shows the matrix's state, not only the click.
                CallPrivate(tTab, "m_pbOccupLed_Click", tLed, EventArgs.Empty)
                ReadOccupants()
                Assert.Equal("LED_TYPE_X_GREEN", tLed.Image.Tag.ToString())
                CallPrivate(tTab, "m_pbOccupLed_Click", tLed, EventArgs.Empty)
                ReadOccupants()
                Assert.Equal("LED_TYPE_GREEN", tLed.Image.Tag.ToString())
            Finally
                ' The same toggle disconnects in Finally, so the link is closed even when an
                ' assertion fails.
                CallPrivate(tMain, "mnuConnect_Click", Nothing, EventArgs.Empty)
            End Try
        End Using
    End Sub

End Class
