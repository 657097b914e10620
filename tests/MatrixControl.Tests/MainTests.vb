Imports MatrixControl

Public Class MainTests

    <Fact>
    Public Sub ASpanishLanguageChoiceIsReadBackAtTheNextStart()
        Using tMain As Main = ShowMain()
            ' The choice is saved and the registry values loaded again, as at start, and Main's
            ' current language must follow.
            MyRegistry.SaveLanguage(GlobalDefs.LANGUAGE_T.LANGUAGE_ES)
            MyRegistry.LoadRegistryKeysValues()
            Assert.Equal(GlobalDefs.LANGUAGE_T.LANGUAGE_ES, tMain.g_tCurrLanguage)
            ' English is saved back because later tests share the default Main and the registry
            ' and expect English text.
            MyRegistry.SaveLanguage(GlobalDefs.LANGUAGE_T.LANGUAGE_EN)
        End Using
    End Sub

    <Fact>
    Public Sub TheSourceTypesTabListsTheTypesAndRefusesTheDisabledOnes()
        Using tMain As Main = ShowMain()
            NewOfflineMatrix(tMain, "8x16")
            ' GetTabControlByIndex returns Object; Assert.IsType both checks the type and gives
            ' back the typed page.
            Dim tTab As Object = CallPrivate(tMain, "GetTabControlByIndex", Main.TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_SOURCE_TYPES)
            Dim tSourcesTypes As CTabSourcesTypes = Assert.IsType(Of CTabSourcesTypes)(tTab)
            tSourcesTypes.TabEnter()
            ' The timer is stopped just after TabEnter, so no polling tick changes the combos
            ' while they are set below.
            tSourcesTypes.StopPolling()
            Dim tCmb() As CustomComboBox.CustomComboBoxImgFix = CType(GetPrivate(tSourcesTypes, "m_tCmb"), CustomComboBox.CustomComboBoxImgFix())
            ' Each entry of the translated source-type list must appear in the combo, one item
            ' each.
            Assert.Equal(tSourcesTypes.Translations.m_sSourceTypeListTxt.Length, tCmb(0).Items.Count)
            ' The GX3016 entry is only for inputs 5 and 6
            Dim nPrev As Integer = tCmb(0).SelectedIndex
            ' tCmb(0) is input 1, so index 6 is refused and the combo keeps the index it had.
            tCmb(0).SelectedIndex = 6
            Assert.Equal(nPrev, tCmb(0).SelectedIndex)
            ' A DAS channel that input 1 takes is refused to input 2
            tCmb(0).SelectedIndex = 7
            ' Input 1 accepts index 7, which then blocks the same entry for input 2 on the next
            ' step.
            Assert.Equal(7, tCmb(0).SelectedIndex)
            nPrev = tCmb(1).SelectedIndex
            ' Input 2 refuses index 7 while input 1 holds it and keeps its previous index.
            tCmb(1).SelectedIndex = 7
            Assert.Equal(nPrev, tCmb(1).SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub TheCrystalTreatmentsOfCrystalBinAreListedAndASavedChoiceLoadsBack()
        Using tMain As Main = ShowMain()
            ' The list is filled when Main starts, in this order; g_HpsBouyers(1) below takes the
            ' second entry.
            Assert.Equal({"Colonne 20W", "Plafonnier 6W", "Projecteur 10W"}, tMain.g_HpsBouyers.ConvertAll(Function(t) t.ToString()).ToArray())
            NewOfflineMatrix(tMain, "8x16")
            Dim tParams As XX3XXXDefs.XX3XXX_PARAMS_T = tMain.CurrMatrixParams
            tParams.m_tAudioOutputs(2).m_tCrystal.m_nCodeType = tMain.g_HpsBouyers(1).CodeType
            tParams.m_tAudioOutputs(2).m_tCrystal.m_bState = True
            ' A Q of 1.5 has a fractional part, so a decimal separator is written and must be read
            ' back correctly.
            tParams.m_tAudioOutputs(2).m_tPEQ.m_tPEQBands(1).m_nQ = 1.5F
            Dim tXml As Xml.XmlDocument = Nothing, sErrMsg As String = ""
            Dim tCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
            ' A fresh structure, so every value checked at the end can only have come from the
            ' file.
            Dim tLoaded As New XX3XXXDefs.XX3XXX_PARAMS_T
            ' GetTempFileName creates an empty file, which the save overwrites and Finally
            ' deletes.
            Dim sPath As String = IO.Path.GetTempFileName()
            ' Saved on a French system, loaded on an English one
            Try
                ' Under fr-FR the current culture formats 1.5 as "1,5", so a save or load that
                ' uses the current culture would break the Q check at the end.
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("fr-FR")
                Assert.True(Config.SaveXX3XXXCurrParamsIntoXmlDoc(tXml, tParams, False, sErrMsg))
                tXml.Save(sPath)
                Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
                ' sErrMsg is passed as the assertion message, so a failed load reports the
                ' loader's own error.
                Assert.True(Config.LoadConfig(sPath, tLoaded, sErrMsg), sErrMsg)
            Finally
                ' The culture is put back even when a step fails, so later tests run under the
                ' culture they started with.
                Threading.Thread.CurrentThread.CurrentCulture = tCulture
                IO.File.Delete(sPath)
            End Try
            Assert.Equal(1.5F, tLoaded.m_tAudioOutputs(2).m_tPEQ.m_tPEQBands(1).m_nQ)
            Assert.Equal(tMain.g_HpsBouyers(1).CodeType, tLoaded.m_tAudioOutputs(2).m_tCrystal.m_nCodeType)
            Assert.True(tLoaded.m_tAudioOutputs(2).m_tCrystal.m_bState)
        End Using
    End Sub

    <Fact>
    Public Sub HelpContentsOpensTheHelpFileOfTheLanguage()
        ' An hh.exe of the test's own on PATH records what it was asked to open
        Dim sDir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "hh" & Guid.NewGuid().ToString("N"))).FullName
        ' The script writes all its arguments to a file named asked in the same directory,
        ' overwriting it on each run.
        IO.File.WriteAllText(IO.Path.Combine(sDir, "hh.exe"), "#!/bin/sh" & vbLf & "echo ""$*"" > """ & sDir & "/asked""" & vbLf)
        ' WaitForExit makes sure the script is executable before the menu handler tries to run it.
        Process.Start("chmod", "+x """ & sDir & "/hh.exe""").WaitForExit()
        ' The directory goes first in PATH, with the Unix ":" separator, so this hh.exe is found
        ' before any other.
        Environment.SetEnvironmentVariable("PATH", sDir & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim sLanguageId As String
        Using tMain As Main = ShowMain()
            ' The language id is read while Main is still alive, then upper-cased as the help file
            ' name uses it.
            sLanguageId = tMain.g_tTranslations.m_sLanguageIdTxt.ToUpper
            CallPrivate(tMain, "mnuContents_Click", Nothing, EventArgs.Empty)
        End Using
        Dim sAsked As String = IO.Path.Combine(sDir, "asked")
        ' The help viewer is started without waiting, so the file is polled up to 50 times at 100
        ' ms, about 5 seconds, leaving as soon as it holds text.
        For i As Integer = 1 To 50
            If IO.File.Exists(sAsked) AndAlso IO.File.ReadAllText(sAsked) <> "" Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' Trim removes the newline echo adds; the path must end with a backslash, the language id
        ' and " Help Cc3816.chm".
        Assert.EndsWith("\" & sLanguageId & " Help Cc3816.chm", IO.File.ReadAllText(sAsked).Trim())
    End Sub

    <Fact>
    Public Sub AnEtxFileWithDecimalPointsIsReadOnAnEnglishSystem()
        Dim tCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Dim sPath As String = IO.Path.GetTempFileName()
        ' Header lines are "* key", a tab and a value; nb_outs 1, nb_blocks 1 and lg_block 2 match
        ' the two index-tab-value coefficient rows, and "* eof" ends the file.
        IO.File.WriteAllText(sPath, "* process_code" & vbTab & "3" & vbLf & "* process_type" & vbTab & "Hall A" & vbLf & "* samplerate[hz]" & vbTab & "48000" & vbLf &
                             "* nb_outs" & vbTab & "1" & vbLf & "* nb_blocks" & vbTab & "1" & vbLf & "* lg_block" & vbTab & "2" & vbLf &
                             "0" & vbTab & "0.5" & vbLf & "1" & vbTab & "-0.25" & vbLf & "* eof" & vbLf)
        ' The values use a decimal point, read here under en-US.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            ' The method is Shared, so it is invoked with the Static flag and no instance;
            ' CallPrivate finds instance methods only.
            Dim tTreatments As Collection = CType(GetType(Main).GetMethod("ExtractAcousticTreatmentsParamsFromEtxFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {sPath}), Collection)
            ' A Visual Basic Collection is 1-based, so the one treatment is item 1.
            Assert.Equal(1, tTreatments.Count)
            Dim tTreatment As XX3XXXDefs.ACOUSTIC_TREATMENT_PARAMS_T = CType(tTreatments(1), XX3XXXDefs.ACOUSTIC_TREATMENT_PARAMS_T)
            Assert.Equal({&H3FFFFFFFUI, &HE0000000UI}, tTreatment.m_tCoeffs.Cast(Of UInteger)().ToArray())
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = tCulture
            IO.File.Delete(sPath)
        End Try
    End Sub

    <Fact>
    Public Sub ATreatmentForMoreThanSixteenOutputsHasNoFirstOutputToSend()
        Dim tTreatments As New Collection
        ' Two treatments, of 4 and of 24 outputs; the array's integer literals become Byte as they
        ' are read.
        For Each nNbOuts As Byte In {4, 24}
            Dim tTreatment As New XX3XXXDefs.ACOUSTIC_TREATMENT_PARAMS_T
            tTreatment.Initialize()
            tTreatment.m_nNbOuts = nNbOuts
            tTreatments.Add(tTreatment)
        Next
        Using tDlg As New AcousticTreatment(GlobalDefs.LANGUAGE_T.LANGUAGE_EN, "hall.etx", tTreatments)
            Dim tSend As Button = CType(GetPrivate(tDlg, "m_btnMatrixesSend"), Button())(1)
            ' Record.Exception gives back Nothing when the call throws nothing; any exception from
            ' the handler, wrapped by Invoke, fails the test.
            Assert.Null(Record.Exception(Sub() CallPrivate(tDlg, "m_btnMatrixSend_Click", tSend, EventArgs.Empty)))
        End Using
    End Sub

    <Fact>
    Public Sub ARenamedConverterIsRenamedAgainUnderItsNewName()
        Dim tParams As New GlobalDefs.IP_RS_CONVERTER_PARAMS_T With {.m_sAlias = "Hall A", .m_sIPAddr = "127.0.0.1", .m_nPort = 4001}
        Dim sShown As String = ""
        ' A Windows Forms timer ticks through the message loop, which the modal dialog keeps
        ' running, so its handler fires while the dialog is open.
        Using tMain As Main = ShowMain(), tTimer As New Timer With {.Interval = 300}
            ' The new converter becomes the tree's first node, read just below.
            CallPrivate(tMain, "AddNewIPRSConvTreeNode", tParams, False, False)
            Dim tNode As TreeNode = CType(GetPrivate(tMain, "tvModules"), TreeView).Nodes(0)
            ' The rename dialog is modal: the timer types the new alias and confirms it
            AddHandler tTimer.Tick, Sub()
                                        ' ToList copies the open forms first, because PerformClick
                                        ' closes the dialog and changes Application.OpenForms
                                        ' during the loop.
                                        For Each tForm As Form In Application.OpenForms.OfType(Of JalsaVik.IPRSConvParamsCapture)().ToList()
                                            Dim tAlias As Control = tForm.Controls.Find("txtAlias", True)(0)
                                            ' sShown keeps the alias the dialog opened with, which
                                            ' the second rename checks.
                                            sShown = tAlias.Text
                                            tAlias.Text = "Lobby"
                                            CType(tForm.Controls.Find("btnOk", True)(0), Button).PerformClick()
                                        Next
                                    End Sub
            tTimer.Start()
            ' The handler returns only after the timer has confirmed the dialog.
            CallPrivate(tMain, "IPRSConvCtxtMnuStrip_Click", tNode.ContextMenuStrip.Items("rename"), EventArgs.Empty)
            ' The node's text becomes the new alias, followed by the converter's address and port
            ' in parentheses.
            Assert.Equal("Lobby (127.0.0.1:4001)", tNode.Text)
            ' Its menu names it Lobby now: the next rename opens with Lobby
            CallPrivate(tMain, "IPRSConvCtxtMnuStrip_Click", tNode.ContextMenuStrip.Items("rename"), EventArgs.Empty)
            Assert.Equal("Lobby", sShown)
        End Using
    End Sub

    <Fact>
    Public Sub ThePageShownAtADisconnectIsHiddenAfterTheReconnect()
        Using tMain As Main = ShowMain()
            Dim tTabs As TabControl = CType(GetPrivate(tMain, "tabModule"), TabControl)
            Dim tRouting As TabPage = CType(GetPrivate(tMain, "tabRouting"), TabPage), tGroups As TabPage = CType(GetPrivate(tMain, "tabGroups"), TabPage)
            ' Each mnuConnect_Click call toggles the connection: connect, and with Routing shown,
            ' disconnect, then connect again.
            CallPrivate(tMain, "mnuConnect_Click", Nothing, EventArgs.Empty)
            tTabs.SelectedTab = tRouting
            CallPrivate(tMain, "mnuConnect_Click", Nothing, EventArgs.Empty)
            CallPrivate(tMain, "mnuConnect_Click", Nothing, EventArgs.Empty)
            tTabs.SelectedTab = tGroups
            ' After the reconnect, selecting Groups must hide the Routing page that was shown at
            ' the disconnect.
            Assert.False(tRouting.Visible)
            Assert.True(tGroups.Visible)
            ' The fourth toggle disconnects, so the next test finds the link closed.
            CallPrivate(tMain, "mnuConnect_Click", Nothing, EventArgs.Empty)
        End Using
    End Sub

    <Fact>
    Public Sub ANewMatrixNamesItsGroupsBeforeTheGroupsPageIsOpened()
        Using tMain As Main = ShowMain()
            NewOfflineMatrix(tMain, "8x16")
            ' The first and last of the 16 groups have display names as soon as the matrix is
            ' created, before the Groups page is ever entered.
            Assert.Equal("Groupe 1", tMain.CurrMatrixParams.m_tGroups(0).m_sNameDisplay)
            Assert.Equal("Groupe 16", tMain.CurrMatrixParams.m_tGroups(15).m_sNameDisplay)
        End Using
    End Sub

End Class
