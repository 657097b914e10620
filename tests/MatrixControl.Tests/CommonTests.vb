''' <summary>
''' Tests the shared helpers: changing the admin password stored in the current user's registry,
''' checking IPv4 host addresses, and parsing converter parameters written as alias(address:port).
''' </summary>
Public Class CommonTests

    <Fact>
    Public Sub ChangeAdminPasswordChecksTheOldOneAndTheRepeat()
        ' Stores the encrypted no-password string, so the test starts in free access and an empty
        ' old password is accepted.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Albevo\MatrixControl\Settings\UserRights") _
            .SetValue("AdminPassword", Common.Password.EncryptStr(Common.Password.NoPasswordStr))
        Assert.True(Common.Password.SystemIsFreeAccess())
        Assert.Equal(Common.Password.CHANGE_PASS_RESULT.CHANGE_PASS_RESULT_PASS1_DIFFER_PASS2, Common.Password.ChangeAdminPassword("", "abc", "abd"))
        Assert.Equal(Common.Password.CHANGE_PASS_RESULT.CHANGE_PASS_RESULT_OK, Common.Password.ChangeAdminPassword("", "abc", "abc"))
        Assert.True(Common.Password.CheckPass("abc"))
        Assert.False(Common.Password.SystemIsFreeAccess())
        ' Once a password is set, a wrong old password is refused even when both new entries
        ' match.
        Assert.Equal(Common.Password.CHANGE_PASS_RESULT.CHANGE_PASS_RESULT_BAD_ORG_PASSWORD, Common.Password.ChangeAdminPassword("xyz", "d", "d"))
        ' Setting an empty password brings back free access, as the next assertion checks.
        Assert.Equal(Common.Password.CHANGE_PASS_RESULT.CHANGE_PASS_RESULT_OK, Common.Password.ChangeAdminPassword("abc", "", ""))
        Assert.True(Common.Password.SystemIsFreeAccess())
    End Sub

    ''' <summary>
    ''' Four dotted numbers are required, each at most 255; a last byte of 0 or 255 is also refused.
    ''' </summary>
    <Theory>
    <InlineData("192.168.1.194", True)>
    <InlineData("10.0.0.0", False)>
    <InlineData("10.0.0.255", False)>
    <InlineData("10.0.256.1", False)>
    <InlineData("1000.0.0.1", False)>
    <InlineData("10.0.1", False)>
    Public Sub CheckIPAddrAcceptsOnlyAHostAddress(ip As String, valid As Boolean)
        Assert.Equal(valid, Tools.CheckIPAddr(ip))
    End Sub

    ''' <summary>
    ''' The same parameter structure is reused across calls; a one-letter alias is accepted, while
    ''' missing parentheses, an extra colon or a port above 65535 make the parse fail.
    ''' </summary>
    <Fact>
    Public Sub ExtractIPComParamsFromTxtReadsAliasAddressAndPort()
        Dim p As New GlobalDefs.IP_RS_CONVERTER_PARAMS_T
        Assert.True(JalsaVik.IPRSConvParamsCapture.ExtractIPComParamsFromTxt("Conv1(127.0.0.1:4001)", p))
        Assert.Equal("Conv1", p.m_sAlias)
        Assert.Equal("127.0.0.1", p.m_sIPAddr)
        Assert.Equal(4001US, p.m_nPort)
        Assert.True(JalsaVik.IPRSConvParamsCapture.ExtractIPComParamsFromTxt("C(127.0.0.1:4001)", p))
        Assert.Equal("C", p.m_sAlias)
        Assert.False(JalsaVik.IPRSConvParamsCapture.ExtractIPComParamsFromTxt("Conv1 127.0.0.1:4001", p))
        Assert.False(JalsaVik.IPRSConvParamsCapture.ExtractIPComParamsFromTxt("Conv1(127.0.0.1:1:2)", p))
        Assert.False(JalsaVik.IPRSConvParamsCapture.ExtractIPComParamsFromTxt("Conv1(127.0.0.1:70000)", p))
    End Sub

End Class
