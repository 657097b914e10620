Public Class TrackBarTests

    Private Class MouseTrackBar
        Inherits TrackBarLib.TrackBar
        Public Sub Drag(ByVal p_nX As Integer, ByVal p_nFromY As Integer, ByVal p_nToY As Integer)
            OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, p_nX, p_nFromY, 0))
            OnMouseMove(New MouseEventArgs(MouseButtons.Left, 0, p_nX, p_nToY, 0))
            OnMouseUp(New MouseEventArgs(MouseButtons.Left, 1, p_nX, p_nToY, 0))
        End Sub
    End Class

    <Fact>
    Public Sub DragFromTheTrackerPaintedAtValueMovesValue()
        ' Height 206, indent 3, tracker 20 x 10: the default scale's 7 slices are 180 / 7 px from
        ' Y = 193 up, so the tracker of -20 is centred on Y = 141.6, and right of the labels.
        Dim tBar As New MouseTrackBar With {.Height = 206, .Value = -20}
        Dim nLastValue As Decimal = 0, nChanges As Integer = 0
        AddHandler tBar.ValueChanged, Sub(s, v)
                                          nLastValue = v
                                          nChanges += 1
                                      End Sub
        tBar.DrawToBitmap(New Bitmap(tBar.Width, tBar.Height), tBar.ClientRectangle)
        ' A press below the tracker starts no drag.
        tBar.Drag(tBar.Width - 15, 160, 115)
        Assert.Equal(-20, tBar.Value)
        ' One slice up from the tracker's middle is -10.
        tBar.Drag(tBar.Width - 15, 142, 115)
        Assert.Equal(-10, tBar.Value)
        Assert.Equal(-10D, nLastValue)
        Assert.Equal(1, nChanges)
    End Sub

End Class
