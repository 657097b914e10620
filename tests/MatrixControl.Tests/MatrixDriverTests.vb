''' <summary>
''' Calls the matrix driver API directly over a serial link opened with InitSerialCom: a name and a
''' volume with mute written to inputs are read back, and an out-of-range input index or a read
''' after CloseCom returns False.
''' </summary>
Public Class MatrixDriverTests

    <Fact>
    Public Sub ConnectSetAnInputAndReadItBack()
        Dim sName As String = "Micro"
        Dim tNames(7) As String, nVolumes(7) As Short, nMutes(7) As Byte
        Assert.True(CommonMatrixDriverApi.InitSerialCom(1, MATRIX_TYPE_T.MATRIX_TYPE_DN3XXX))
        ' SetInName takes input number 3, read back at tNames(2), while SetInVolume takes the
        ' 0-based index 2; both address the third input.
        Assert.True(XX3XXXMatrixDriverApi.SetInName(3, sName))
        Assert.True(XX3XXXMatrixDriverApi.SetInVolume(2, -12, True))
        Assert.True(XX3XXXMatrixDriverApi.GetInNames(tNames(0), tNames(1), tNames(2), tNames(3), tNames(4), tNames(5), tNames(6), tNames(7)))
        Assert.True(XX3XXXMatrixDriverApi.GetInVolumes(nVolumes(0), nMutes(0)))
        Assert.Equal("Micro", tNames(2))
        Assert.Equal(-12S, nVolumes(2))
        Assert.Equal(CByte(1), nMutes(2))
        CommonMatrixDriverApi.CloseCom()
        ' CloseCom leaves IsConnect False, which the next test also relies on.
        Assert.False(CommonMatrixDriverApi.IsConnect())
    End Sub

    <Fact>
    Public Sub BadIndexAndDisconnectedCallsFail()
        Dim nVolumes(7) As Short, nMutes(7) As Byte
        Assert.True(CommonMatrixDriverApi.InitSerialCom(1, MATRIX_TYPE_T.MATRIX_TYPE_DN3XXX))
        ' Indexes run 0 to 7 for 8 inputs, so 8 is refused.
        Assert.False(XX3XXXMatrixDriverApi.SetInVolume(8, 0, False))
        CommonMatrixDriverApi.CloseCom()
        Assert.False(XX3XXXMatrixDriverApi.GetInVolumes(nVolumes(0), nMutes(0)))
    End Sub

End Class
