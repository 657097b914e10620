Imports MatrixControl

Public Class MainTests

    <Fact>
    Public Sub ASpanishLanguageChoiceIsReadBackAtTheNextStart()
        Using tMain As Main = ShowMain()
            MyRegistry.SaveLanguage(GlobalDefs.LANGUAGE_T.LANGUAGE_ES)
            MyRegistry.LoadRegistryKeysValues()
            Assert.Equal(GlobalDefs.LANGUAGE_T.LANGUAGE_ES, tMain.g_tCurrLanguage)
            MyRegistry.SaveLanguage(GlobalDefs.LANGUAGE_T.LANGUAGE_EN)
        End Using
    End Sub

    <Fact>
    Public Sub TheSourceTypesTabListsTheTypesAndRefusesTheDisabledOnes()
        Using tMain As Main = ShowMain()
            NewOfflineMatrix(tMain, "8x16")
            Dim tTab As Object = CallPrivate(tMain, "GetTabControlByIndex", Main.TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_SOURCE_TYPES)
            Dim tSourcesTypes As CTabSourcesTypes = Assert.IsType(Of CTabSourcesTypes)(tTab)
            tSourcesTypes.TabEnter()
            tSourcesTypes.StopPolling()
            Dim tCmb() As CustomComboBox.CustomComboBoxImgFix = CType(GetPrivate(tSourcesTypes, "m_tCmb"), CustomComboBox.CustomComboBoxImgFix())
            Assert.Equal(tSourcesTypes.Translations.m_sSourceTypeListTxt.Length, tCmb(0).Items.Count)
            ' The GX3016 entry is only for inputs 5 and 6
            Dim nPrev As Integer = tCmb(0).SelectedIndex
            tCmb(0).SelectedIndex = 6
            Assert.Equal(nPrev, tCmb(0).SelectedIndex)
            ' A DAS channel that input 1 takes is refused to input 2
            tCmb(0).SelectedIndex = 7
            Assert.Equal(7, tCmb(0).SelectedIndex)
            nPrev = tCmb(1).SelectedIndex
            tCmb(1).SelectedIndex = 7
            Assert.Equal(nPrev, tCmb(1).SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub TheCrystalTreatmentsOfCrystalBinAreListedAndASavedChoiceLoadsBack()
        Using tMain As Main = ShowMain()
            Assert.Equal({"Colonne 20W", "Plafonnier 6W", "Projecteur 10W"}, tMain.g_HpsBouyers.ConvertAll(Function(t) t.ToString()).ToArray())
            NewOfflineMatrix(tMain, "8x16")
            Dim tParams As XX3XXXDefs.XX3XXX_PARAMS_T = tMain.CurrMatrixParams
            tParams.m_tAudioOutputs(2).m_tCrystal.m_nCodeType = tMain.g_HpsBouyers(1).CodeType
            tParams.m_tAudioOutputs(2).m_tCrystal.m_bState = True
            Dim tXml As Xml.XmlDocument = Nothing, sErrMsg As String = ""
            Assert.True(Config.SaveXX3XXXCurrParamsIntoXmlDoc(tXml, tParams, False, sErrMsg))
            Dim sPath As String = IO.Path.GetTempFileName()
            tXml.Save(sPath)
            Dim tLoaded As New XX3XXXDefs.XX3XXX_PARAMS_T
            Assert.True(Config.LoadConfig(sPath, tLoaded, sErrMsg), sErrMsg)
            IO.File.Delete(sPath)
            Assert.Equal(tMain.g_HpsBouyers(1).CodeType, tLoaded.m_tAudioOutputs(2).m_tCrystal.m_nCodeType)
            Assert.True(tLoaded.m_tAudioOutputs(2).m_tCrystal.m_bState)
        End Using
    End Sub

    <Fact>
    Public Sub HelpContentsOpensTheHelpFileOfTheLanguage()
        ' An hh.exe of the test's own on PATH records what it was asked to open
        Dim sDir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "hh" & Guid.NewGuid().ToString("N"))).FullName
        IO.File.WriteAllText(IO.Path.Combine(sDir, "hh.exe"), "#!/bin/sh" & vbLf & "echo ""$*"" > """ & sDir & "/asked""" & vbLf)
        Process.Start("chmod", "+x """ & sDir & "/hh.exe""").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", sDir & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim sLanguageId As String
        Using tMain As Main = ShowMain()
            sLanguageId = tMain.g_tTranslations.m_sLanguageIdTxt.ToUpper
            CallPrivate(tMain, "mnuContents_Click", Nothing, EventArgs.Empty)
        End Using
        Dim sAsked As String = IO.Path.Combine(sDir, "asked")
        For i As Integer = 1 To 50
            If IO.File.Exists(sAsked) AndAlso IO.File.ReadAllText(sAsked) <> "" Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.EndsWith("\" & sLanguageId & " Help Cc3816.chm", IO.File.ReadAllText(sAsked).Trim())
    End Sub

End Class
