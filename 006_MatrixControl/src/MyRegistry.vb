Imports Microsoft.Win32
Imports Common.GlobalDefs
Imports JalsaVik

Public Module MyRegistry

    ''' <summary>
    ''' Reads the saved settings from the current user's registry into the Main globals. Any missing
    ''' key makes it return at once, so the globals it has not reached yet keep their previous
    ''' values. Each value is converted inside its own Try, so one bad value is skipped without
    ''' stopping the others. The Finally block still runs on every early Return.
    ''' </summary>
    Public Sub LoadRegistryKeysValues()

        Dim lcuAppRegKey As RegistryKey = Nothing
        Dim lcuRegKeySettings As RegistryKey = Nothing
        Dim lcuRegKeyCom As RegistryKey = Nothing
        Dim lcuRegKeyIP As RegistryKey = Nothing
        Dim lcuRegKeyRS As RegistryKey = Nothing
        Dim lcuRegUserRights As RegistryKey = Nothing
        Dim lcuRegApp As RegistryKey = Nothing
        Dim lcuValueVar As Object = Nothing

        Try
            lcuRegApp = Registry.CurrentUser
            If lcuRegApp Is Nothing Then
                Return
            End If

            ' If the UserRights key is missing, InitUserRights creates it with default values and
            ' the key is opened again. A second failure ends loading before anything is read.
            lcuRegUserRights = lcuRegApp.OpenSubKey("Software\Albevo\" + Application.ProductName.Replace(" ", "") + "\Settings\UserRights\")
            If lcuRegUserRights Is Nothing Then
                InitUserRights()
                lcuRegUserRights = lcuRegApp.OpenSubKey("Software\Albevo\" + Application.ProductName.Replace(" ", "") + "\Settings\UserRights\")
                If lcuRegUserRights Is Nothing Then
                    Return
                End If
            End If

            ' InitUserRights creates the whole path down to UserRights, so after the step above
            ' this key and Settings normally exist.
            lcuAppRegKey = lcuRegApp.OpenSubKey("Software\Albevo\" + Application.ProductName.Replace(" ", "") + "\")
            If lcuAppRegKey Is Nothing Then
                Return
            End If

            lcuRegKeySettings = lcuAppRegKey.OpenSubKey("Settings")
            If lcuRegKeySettings Is Nothing Then
                Return
            End If

            ' SaveLanguage writes this value as a DWord holding a byte. If the stored number is
            ' above 255, CByte throws, the Catch swallows it, and the current language is left as
            ' it was.
            lcuValueVar = lcuRegKeySettings.GetValue("Language")
            If lcuValueVar IsNot Nothing Then
                Try
                    Select Case CByte(lcuValueVar)
                        Case LANGUAGE_T.LANGUAGE_FR
                            Main.g_tCurrLanguage = LANGUAGE_T.LANGUAGE_FR
                        Case LANGUAGE_T.LANGUAGE_EN
                            Main.g_tCurrLanguage = LANGUAGE_T.LANGUAGE_EN
                        Case LANGUAGE_T.LANGUAGE_ES
                            Main.g_tCurrLanguage = LANGUAGE_T.LANGUAGE_ES
                        ' Any other byte value in range falls back to French.
                        Case Else
                            Main.g_tCurrLanguage = LANGUAGE_T.LANGUAGE_FR
                    End Select
                Catch ex As Exception
                    'ignore
                End Try
            End If

            ' An empty password leaves the global unchanged. A longer one is cut to 20 characters,
            ' so a stored 25-character string keeps only its first 20.
            lcuValueVar = lcuRegUserRights.GetValue("AdminPassword")
            If lcuValueVar IsNot Nothing Then
                Try
                    Dim lsPassword As String = CStr(lcuValueVar)
                    If lsPassword <> "" Then
                        If lsPassword.Length > 20 Then
                            lsPassword = lsPassword.Substring(0, 20)
                        End If
                        Main.g_tUserRightsConfig.m_sAdminPassword = lsPassword
                    End If
                Catch ex As Exception
                    'ignore
                End Try
            End If

            ' CByte limits the value to 0–255. The byte is then cast straight to
            ' USER_RIGHTS_LEVEL_T.
            lcuValueVar = lcuRegUserRights.GetValue("PrevUserRights")
            If lcuValueVar IsNot Nothing Then
                Try
                    Main.g_tUserRightsConfig.m_tPrevLevel = CType(CByte(lcuValueVar), USER_RIGHTS_LEVEL_T)
                Catch ex As Exception
                    'ignore
                End Try
            End If

            ' None of this module's save methods write this value. CType turns a non-zero number
            ' into True, and a "True" or "False" string is parsed.
            lcuValueVar = lcuRegUserRights.GetValue("SuperUserMode")
            If lcuValueVar IsNot Nothing Then
                Try
                    Main.g_tUserRightsConfig.m_bSuperUserMode = CType(lcuValueVar, Boolean)
                Catch ex As Exception
                    'ignore
                End Try
            End If

            ' Without the Com key, the communication type, the port and the IP list all keep their
            ' current values.
            lcuRegKeyCom = lcuRegKeySettings.OpenSubKey("Com")
            If lcuRegKeyCom Is Nothing Then
                Return
            End If

            lcuValueVar = lcuRegKeyCom.GetValue("Type")
            If lcuValueVar IsNot Nothing Then
                Try
                    Main.g_tComType = CByte(lcuValueVar)
                Catch ex As Exception
                    'ignore
                End Try
            End If

            ' The RS232 subkey is optional. Its absence does not stop the IP settings from being
            ' read.
            lcuRegKeyRS = lcuRegKeyCom.OpenSubKey("RS232")
            If lcuRegKeyRS IsNot Nothing Then

                lcuValueVar = lcuRegKeyRS.GetValue("Port")
                If lcuValueVar IsNot Nothing Then
                    Try
                        Main.g_nComPortNum = CByte(lcuValueVar)
                    Catch ex As Exception
                        'ignore
                    End Try
                End If
            End If

            lcuRegKeyIP = lcuRegKeyCom.OpenSubKey("IP")
            If lcuRegKeyIP IsNot Nothing Then

                ' The string has the format SaveIPComParams writes: "alias (ip:port)" entries
                ' joined by ";". An empty string ends loading, and the keys are still closed in
                ' Finally.
                lcuValueVar = lcuRegKeyIP.GetValue("IPComParamsList")
                If lcuValueVar IsNot Nothing Then
                    Try
                        Dim lsIPComParams As String = CStr(lcuValueVar)
                        If lsIPComParams = "" Then
                            Return
                        End If

                        Dim laParams As Array = lsIPComParams.Split(";"c)
                        If laParams.Length() < 1 Then
                            Return
                        End If

                        Dim lstParams As IP_RS_CONVERTER_PARAMS_T = Nothing
                        ' The counter is a Byte. With more than 256 entries, CByte overflows and
                        ' the Catch below empties the list. Entries that ExtractIPComParamsFromTxt
                        ' rejects are skipped. Accepted entries are appended to whatever the list
                        ' already holds.
                        For lnCpt As Byte = 0 To CByte(laParams.Length() - 1)
                            If IPRSConvParamsCapture.ExtractIPComParamsFromTxt(CStr(laParams(lnCpt)), lstParams) Then
                                Main.g_tIPComParamsList.Add(lstParams)
                            End If
                        Next
                    Catch ex As Exception
                        ' Any failure discards every entry added so far, rather than keeping a
                        ' partial list.
                        Main.g_tIPComParamsList.Clear()
                    End Try
                End If

            End If

        Finally
            ' The child keys are closed before their parents. Registry.CurrentUser is never closed
            ' here.
            If lcuRegKeyIP IsNot Nothing Then lcuRegKeyIP.Close()
            If lcuRegKeyRS IsNot Nothing Then lcuRegKeyRS.Close()
            If lcuRegKeyCom IsNot Nothing Then lcuRegKeyCom.Close()
            If lcuRegKeySettings IsNot Nothing Then lcuRegKeySettings.Close()
            If lcuAppRegKey IsNot Nothing Then lcuAppRegKey.Close()
            If lcuRegUserRights IsNot Nothing Then lcuRegUserRights.Close()
        End Try

    End Sub

    ''' <summary>
    ''' CreateSubKey opens the Settings key, or creates it if it is missing. The byte is stored as a
    ''' DWord, which CByte in LoadRegistryKeysValues reads back.
    ''' </summary>
    Public Sub SaveLanguage(ByVal p_tLanguage As LANGUAGE_T)
        Dim lcuAppRegKey As RegistryKey = Nothing
        Dim lcuRegApp As RegistryKey = Nothing

        lcuRegApp = Registry.CurrentUser
        If lcuRegApp Is Nothing Then
            Return
        End If

        lcuAppRegKey = lcuRegApp.CreateSubKey("Software\Albevo\" + Application.ProductName.Replace(" ", "") + "\Settings")
        If lcuAppRegKey Is Nothing Then
            Return
        End If

        lcuAppRegKey.SetValue("Language", CByte(p_tLanguage), Microsoft.Win32.RegistryValueKind.DWord)
        lcuAppRegKey.Close()
    End Sub

    ''' <summary>
    ''' Writes the communication type under Settings\Com, creating the key if needed.
    ''' LoadRegistryKeysValues reads it back into Main.g_tComType.
    ''' </summary>
    Public Sub SaveComType(ByVal p_tComType As COM_TYPE_T)
        Dim lcuAppRegKey As RegistryKey = Nothing
        Dim lcuRegApp As RegistryKey = Nothing

        lcuRegApp = Registry.CurrentUser
        If lcuRegApp Is Nothing Then
            Return
        End If

        lcuAppRegKey = lcuRegApp.CreateSubKey("Software\Albevo\" + Application.ProductName.Replace(" ", "") + "\Settings\Com")
        If lcuAppRegKey Is Nothing Then
            Return
        End If

        lcuAppRegKey.SetValue("Type", CByte(p_tComType), Microsoft.Win32.RegistryValueKind.DWord)
        lcuAppRegKey.Close()
    End Sub

    ''' <summary>
    ''' Stores the RS232 port number under Settings\Com\RS232 as a DWord. LoadRegistryKeysValues
    ''' reads it into Main.g_nComPortNum.
    ''' </summary>
    Public Sub SaveRS232ComParams(ByVal p_nPortComNum As Byte)
        Dim lcuAppRegKey As RegistryKey = Nothing
        Dim lcuRegApp As RegistryKey = Nothing

        lcuRegApp = Registry.CurrentUser
        If lcuRegApp Is Nothing Then
            Return
        End If

        lcuAppRegKey = lcuRegApp.CreateSubKey("Software\Albevo\" + Application.ProductName.Replace(" ", "") + "\Settings\Com\RS232")
        If lcuAppRegKey Is Nothing Then
            Return
        End If

        lcuAppRegKey.SetValue("Port", p_nPortComNum, Microsoft.Win32.RegistryValueKind.DWord)
        lcuAppRegKey.Close()
    End Sub

    Public Sub SaveIPComParams(ByVal p_tIPComParamsList As ArrayList)
        Dim lcuAppRegKey As RegistryKey = Nothing
        Dim lcuRegApp As RegistryKey = Nothing

        lcuRegApp = Registry.CurrentUser
        If lcuRegApp Is Nothing Then
            Return
        End If

        lcuAppRegKey = lcuRegApp.CreateSubKey("Software\Albevo\" + Application.ProductName.Replace(" ", "") + "\Settings\Com\IP")
        If lcuAppRegKey Is Nothing Then
            Return
        End If

        Dim lnCpt As Byte
        Dim lsIPComParams As String = ""
        Dim lstParams As IP_RS_CONVERTER_PARAMS_T = Nothing
        If p_tIPComParamsList.Count > 0 Then
            ' The counter is a Byte. A list longer than 256 items makes CByte throw, and nothing
            ' here catches it.
            For lnCpt = 0 To CByte(p_tIPComParamsList.Count - 1)
                ' The separator goes in front of every entry except the first, so the string has
                ' no leading or trailing ";".
                If lsIPComParams <> "" Then
                    lsIPComParams += ";"
                End If
                lstParams = CType(p_tIPComParamsList.Item(lnCpt), IP_RS_CONVERTER_PARAMS_T)
                lsIPComParams = lsIPComParams + lstParams.m_sAlias + " (" + lstParams.m_sIPAddr + ":" + lstParams.m_nPort.ToString() + ")"
            Next
        End If

        lcuAppRegKey.SetValue("IPComParamsList", lsIPComParams, Microsoft.Win32.RegistryValueKind.String)
        lcuAppRegKey.Close()

    End Sub

    ''' <summary>
    ''' Writes the defaults from USER_RIGHTS_CONFIG_T.Initialize into Settings\UserRights,
    ''' overwriting values that are already there. Only AdminPassword and PrevUserRights are
    ''' written. LoadRegistryKeysValues calls this when the key is missing.
    ''' </summary>
    Public Sub InitUserRights()
        Dim lcuRegAppName As RegistryKey = Nothing
        Dim lcuRegApp As RegistryKey = Nothing
        Dim lcoDefaultUserRightsCfg As New USER_RIGHTS_CONFIG_T

        lcuRegApp = Registry.CurrentUser
        If lcuRegApp Is Nothing Then
            Return
        End If

        lcuRegAppName = lcuRegApp.CreateSubKey("Software\Albevo\" + Application.ProductName.Replace(" ", "") + "\Settings\UserRights")
        If lcuRegAppName Is Nothing Then
            Return
        End If

        lcoDefaultUserRightsCfg.Initialize()

        lcuRegAppName.SetValue("AdminPassword", lcoDefaultUserRightsCfg.m_sAdminPassword, Microsoft.Win32.RegistryValueKind.String)
        lcuRegAppName.SetValue("PrevUserRights", CByte(lcoDefaultUserRightsCfg.m_tPrevLevel), Microsoft.Win32.RegistryValueKind.DWord)
        lcuRegAppName.Close()
    End Sub

    ''' <summary>
    ''' Stores the level as a byte in a DWord under Settings\UserRights. LoadRegistryKeysValues
    ''' reads it back into m_tPrevLevel.
    ''' </summary>
    Public Sub SavePrevUserRightsLevel(ByVal p_tPrevUserRightsLevel As USER_RIGHTS_LEVEL_T)
        Dim lcuRegAppName As RegistryKey = Nothing
        Dim lcuRegApp As RegistryKey = Nothing

        lcuRegApp = Registry.CurrentUser
        If lcuRegApp Is Nothing Then
            Return
        End If

        lcuRegAppName = lcuRegApp.CreateSubKey("Software\Albevo\" + Application.ProductName.Replace(" ", "") + "\Settings\UserRights")
        If lcuRegAppName Is Nothing Then
            Return
        End If

        lcuRegAppName.SetValue("PrevUserRights", CByte(p_tPrevUserRightsLevel), Microsoft.Win32.RegistryValueKind.DWord)
        lcuRegAppName.Close()
    End Sub

End Module
