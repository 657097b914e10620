' Reads and writes the matrix parameters held in XX3XXX_PARAMS_T as XML. LoadConfig opens a file,
' requires a MATRIX root whose type is XX3816, and then runs the section loaders in a fixed order.
' Each loader fills part of the ByRef structure, and the first failure stops the load with a
' translated message in p_sErrMsg. SaveXX3XXXCurrParamsIntoXmlDoc builds a new document in one of
' two modes: a machine form with numeric values the loaders can read back, or a display form with
' translated labels, units and text. The enable tables in m_tConfig decide which inputs, outputs,
' GPIs and GPOs are written and which must be present on load. Groups, GX3016 entries and
' modulation-detection sources are handled as complete sets, and both directions read global state
' kept in Main.
Imports Crystal
Imports Common.Tools
Imports Common.XX3XXXDefs


Public Module Config

#Region "Fonctions de chargement des paramètres"

    ''' <summary>
    ''' Returns True only when all nine section loaders succeed. Every Exit Function leaves the
    ''' implicit Boolean result at its default of False, and p_sErrMsg then holds the message set by
    ''' whichever step failed.
    ''' </summary>
    Public Function LoadConfig(ByVal p_sXmlConfigFilePath As String, ByRef p_tXX3XXXParams As XX3XXX_PARAMS_T, _
                               ByRef p_sErrMsg As String) As Boolean
        Dim l_tDoc As New Xml.XmlDocument
        Dim l_tMatrix As Xml.XmlNode

        p_sErrMsg = ""

        ' Give the parameters the XX3XXX_NB_MAX_AUDIO_INPUTS / XX3XXX_NB_MAX_AUDIO_OUTPUTS sizing before
        ' anything is read. Every early exit below returns False with the structure in this
        ' state or partly filled.
        p_tXX3XXXParams.Initialize(XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_8, XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_16)

        Try
            ' With no resolver, Load does not fetch external resources such as DTDs or external
            ' entities that the file might reference.
            l_tDoc.XmlResolver = Nothing
            ' A missing file, a locked file or malformed XML all end up in the one generic message
            ' below, and the exception detail is discarded.
            l_tDoc.Load(p_sXmlConfigFilePath)
        Catch l_Exception As Exception
            p_sErrMsg = Main.g_tTranslations.m_sLoadConfigFileErrTxt
            Exit Function
        End Try

        ' The XPath matches only a root named MATRIX whose type attribute is exactly XX3816.
        ' SaveXX3XXXCurrParamsIntoXmlDoc writes this same root, so its machine-mode output passes
        ' this test.
        l_tMatrix = l_tDoc.SelectSingleNode("/MATRIX[@type='XX3816']")
        If (l_tMatrix Is Nothing) Then
            p_sErrMsg = Main.g_tTranslations.m_sInvalidConfigFileFormatErrTxt
            Exit Function
        End If

        ' GENERAL is selected again for each loader that needs it. A missing GENERAL element gives
        ' Nothing here, and each loader turns that into its own error.
        If Not LoadConfigParams(l_tMatrix.SelectSingleNode("GENERAL"), p_tXX3XXXParams, p_sErrMsg) Then
            Exit Function
        End If

        ' Must run after LoadConfigParams and before the per-channel loaders. The structure is
        ' resized to the input and output counts just read from the file, replacing the default
        ' sizing set at the start.
        p_tXX3XXXParams.Initialize(p_tXX3XXXParams.m_tConfig.m_tNbAudioIns, p_tXX3XXXParams.m_tConfig.m_tNbAudioOuts)

        If Not LoadInfosParams(l_tMatrix.SelectSingleNode("GENERAL"), p_tXX3XXXParams, p_sErrMsg) Then
            Exit Function
        End If

        If Not LoadInsParams(l_tMatrix.SelectNodes("INPUTS/INPUT"), p_tXX3XXXParams, p_sErrMsg) Then
            Exit Function
        End If

        If Not LoadOutsParams(l_tMatrix.SelectNodes("OUTPUTS/OUTPUT"), p_tXX3XXXParams, p_sErrMsg) Then
            Exit Function
        End If

        ' The group, GX3016 and modulation-detection loaders receive only their array. Arrays are
        ' reference types, so writes to the elements land in the arrays held by the structure.
        If Not LoadGroupsParams(l_tMatrix.SelectNodes("GROUPS/GROUP"), p_tXX3XXXParams.m_tGroups, p_sErrMsg) Then
            Exit Function
        End If

        If Not LoadGX3016sParams(l_tMatrix.SelectNodes("GX3016S/GX3016"), p_tXX3XXXParams.m_tGX3016s, p_sErrMsg) Then
            Exit Function
        End If

        If Not LoadGPIsParams(l_tMatrix.SelectNodes("GPIS/GPI"), p_tXX3XXXParams, p_sErrMsg) Then
            Exit Function
        End If

        If Not LoadGPOsParams(l_tMatrix.SelectNodes("GPOS/GPO"), p_tXX3XXXParams, p_sErrMsg) Then
            Exit Function
        End If

        If Not LoadModDetectParams(l_tMatrix.SelectNodes("MOD_DETECT/SOURCE"), p_tXX3XXXParams.m_tModDetectParams, p_sErrMsg) Then
            Exit Function
        End If

        ' Reached only after every loader has returned True. On any earlier exit the structure may
        ' already hold values from the sections that did load.
        LoadConfig = True

    End Function


    ''' <summary>
    ''' Reads the input and output counts from GENERAL and accepts only the enum members listed in
    ''' each Select Case. Text that Convert.ToByte rejects (non-numeric, negative or above 255) and
    ''' a valid byte that is not one of those members both jump to LoadParamErr.
    ''' </summary>
    Private Function LoadConfigParams(ByVal p_tGeneral As Xml.XmlNode, ByRef p_tXX3XXXParams As XX3XXX_PARAMS_T, _
                                      ByRef p_sErrMsg As String) As Boolean
        Dim l_tInsCardsNoeud As Xml.XmlNode
        Dim l_tOutsCardsNoeud As Xml.XmlNode
        Dim l_tGPIsCardsNoeud As Xml.XmlNode
        Dim l_tGPOsCardsNoeud As Xml.XmlNode

        p_sErrMsg = ""

        If (p_tGeneral Is Nothing) Then GoTo LoadParamErr

        l_tInsCardsNoeud = p_tGeneral.SelectSingleNode("XX3816_NB_INS")
        If (l_tInsCardsNoeud Is Nothing) Then GoTo LoadParamErr

        Try
            p_tXX3XXXParams.m_tConfig.m_tNbAudioIns = Convert.ToByte(l_tInsCardsNoeud.InnerText.Trim())
            ' The empty Case branch is the accepting path. Any value not listed falls to Case Else
            ' and fails, so adding a supported count means adding it to this list.
            Select Case p_tXX3XXXParams.m_tConfig.m_tNbAudioIns
                Case XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_4, _
                     XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_6, _
                     XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_8
                Case Else
                    GoTo LoadParamErr
            End Select
        Catch Ex As Exception
            GoTo LoadParamErr
        End Try

        l_tOutsCardsNoeud = p_tGeneral.SelectSingleNode("XX3816_NB_OUTS")
        If (l_tOutsCardsNoeud Is Nothing) Then GoTo LoadParamErr

        Try
            p_tXX3XXXParams.m_tConfig.m_tNbAudioOuts = Convert.ToByte(l_tOutsCardsNoeud.InnerText.Trim())
            Select Case p_tXX3XXXParams.m_tConfig.m_tNbAudioOuts
                Case XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_4, _
                     XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_8, _
                     XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_16
                Case Else
                    GoTo LoadParamErr
            End Select
        Catch Ex As Exception
            GoTo LoadParamErr
        End Try

        ' The GPI and GPO count elements are only required to exist. Their text is never parsed,
        ' so any content is accepted.
        l_tGPIsCardsNoeud = p_tGeneral.SelectSingleNode("XX3XXX_NB_MAX_GPIS")
        If (l_tGPIsCardsNoeud Is Nothing) Then GoTo LoadParamErr

        l_tGPOsCardsNoeud = p_tGeneral.SelectSingleNode("XX3XXX_NB_MAX_GPOS")
        If (l_tGPOsCardsNoeud Is Nothing) Then GoTo LoadParamErr

        LoadConfigParams = True

        Exit Function

' Every failure in this function shares one label and so reports the same general-parameters
' message, whatever element caused it.
LoadParamErr:
        p_sErrMsg = Main.g_tTranslations.m_sLoadGeneralParamsErrTxt
        LoadConfigParams = False

    End Function

    ''' <summary>
    ''' Reads the matrix name from GENERAL/XX3816_NAME. The text is trimmed, and an empty element is
    ''' accepted as an empty name.
    ''' </summary>
    Private Function LoadInfosParams(ByVal p_tGeneral As Xml.XmlNode, ByRef p_tXX3XXXParams As XX3XXX_PARAMS_T, _
                                     ByRef p_sErrMsg As String) As Boolean
        Dim l_tNameNoeud As Xml.XmlNode

        p_sErrMsg = ""

        If (p_tGeneral Is Nothing) Then GoTo LoadParamErr

        l_tNameNoeud = p_tGeneral.SelectSingleNode("XX3816_NAME")
        If (l_tNameNoeud Is Nothing) Then GoTo LoadParamErr

        Try
            p_tXX3XXXParams.m_tInfos.m_sName = Convert.ToString(l_tNameNoeud.InnerText.Trim())
        Catch Ex As Exception
            GoTo LoadParamErr
        End Try

        LoadInfosParams = True

        Exit Function

LoadParamErr:
        p_sErrMsg = Main.g_tTranslations.m_sLoadGeneralParamsErrTxt
        LoadInfosParams = False

    End Function

    ''' <summary>
    ''' Loads one INPUT element per enabled input. Each enabled index must appear exactly once;
    ''' INPUT elements for disabled inputs are skipped without reading their children. At the end
    ''' every slot in the state table must be True, so a missing enabled input fails the whole load.
    ''' </summary>
    Private Function LoadInsParams(ByVal p_tIns As Xml.XmlNodeList, ByRef p_tXX3XXXParams As XX3XXX_PARAMS_T, _
                                   ByRef p_sErrMsg As String) As Boolean
        ' Holds indexes 0 to 7. The loops use XX3XXX_NB_MAX_AUDIO_INPUTS - 1 as their bound, so that
        ' constant must not exceed 8.
        Dim l_bParamsState(7) As Boolean
        Dim l_tInNumTab() As String
        Dim l_tPriorityValueTab() As String
        Dim l_tPriorityStateTab() As String
        Dim l_nInNumAttrib As Xml.XmlAttribute
        Dim l_nInNum As Byte
        Dim l_tInNumNoeud As Xml.XmlNode
        Dim l_tNameNoeud As Xml.XmlNode
        Dim l_tInVolNoeud As Xml.XmlNode
        Dim l_tInVolLevNoeud As Xml.XmlNode
        Dim l_tInVolMuteNoeud As Xml.XmlNode
        Dim l_tInEqBassNoeud As Xml.XmlNode
        Dim l_tInEqTrebleNoeud As Xml.XmlNode
        Dim l_tInNGNoeud As Xml.XmlNode
        Dim l_tInNGLevNoeud As Xml.XmlNode
        Dim l_tInNGStateNoeud As Xml.XmlNode
        Dim l_tTypeNoeud As Xml.XmlNode
        Dim l_tPriorityNoeud As Xml.XmlNode
        Dim l_tPriorityValueNoeud As Xml.XmlNode
        Dim l_tPriorityStateNoeud As Xml.XmlNode

        p_sErrMsg = ""

        'Initialise la tableau de vérif de la présence des tous les params
        For l_nInNum = 0 To (XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
            ' Disabled inputs are pre-marked as satisfied so that the final check asks only for
            ' enabled ones. For example, with inputs 0 to 5 enabled and 6 and 7 disabled, the
            ' table starts as six False and two True, and the file must then supply INPUT indexes
            ' 0 to 5.
            l_bParamsState(l_nInNum) = Not (p_tXX3XXXParams.m_tConfig.m_tAudioInsEnable(l_nInNum))
        Next

        For Each l_tInNumNoeud In p_tIns
            l_nInNumAttrib = l_tInNumNoeud.Attributes("index")
            If (l_nInNumAttrib Is Nothing) Then GoTo LoadParamErr

            Try
                ' Byte parsing already rejects negative and non-numeric text, so the bound that
                ' matters below is the upper one. With 8 inputs, index="8" fails while "7" passes.
                l_nInNum = Convert.ToByte(l_nInNumAttrib.InnerText.Trim())
            Catch Ex As Exception
                GoTo LoadParamErr
            End Try
            If ((l_nInNum < 0) Or (l_nInNum > XX3XXX_NB_MAX_AUDIO_INPUTS - 1)) Then GoTo LoadParamErr


            ' This test must come before the duplicate test, because disabled slots were
            ' pre-marked True and would otherwise be taken for duplicates.
            If (p_tXX3XXXParams.m_tConfig.m_tAudioInsEnable(l_nInNum) = False) Then GoTo ContinueLoadInsParams

            ' A second INPUT with the same enabled index finds its slot already set True by the
            ' first one, and the load fails.
            If (l_bParamsState(l_nInNum)) Then GoTo LoadParamErr

            ' The stored index comes from the attribute, not from the element's position in the
            ' file, so INPUT elements may appear in any order.
            p_tXX3XXXParams.m_tAudioInputs(l_nInNum).m_nIndex = l_nInNum

            l_tNameNoeud = l_tInNumNoeud.SelectSingleNode("NAME")
            If (l_tNameNoeud Is Nothing) Then GoTo LoadParamErr

            ' NAME is stored untrimmed, unlike the numeric fields, and an empty name is accepted.
            p_tXX3XXXParams.m_tAudioInputs(l_nInNum).m_sName = l_tNameNoeud.InnerText

            l_tInVolNoeud = l_tInNumNoeud.SelectSingleNode("VOLUME")
            If (l_tInVolNoeud Is Nothing) Then GoTo LoadParamErr

            Try
                ' Any Int16 value is accepted. The range is not checked here beyond what Int16 can
                ' hold.
                p_tXX3XXXParams.m_tAudioInputs(l_nInNum).m_tVolume.m_nLevel = Convert.ToInt16(l_tInVolNoeud.InnerText.Trim())
            Catch Ex As Exception
                GoTo LoadParamErr
            End Try

            l_tInVolMuteNoeud = l_tInNumNoeud.SelectSingleNode("MUTE")
            If (l_tInVolMuteNoeud Is Nothing) Then GoTo LoadParamErr

            Try
                ' The flag must be numeric text. "0" gives False and any byte from 1 to 255 gives
                ' True, while words such as "true" fail at ToByte.
                p_tXX3XXXParams.m_tAudioInputs(l_nInNum).m_tVolume.m_bMute = Convert.ToBoolean(Convert.ToByte(l_tInVolMuteNoeud.InnerText.Trim()))
            Catch Ex As Exception
                GoTo LoadParamErr
            End Try

            l_tInEqBassNoeud = l_tInNumNoeud.SelectSingleNode("BASS")
            If (l_tInEqBassNoeud Is Nothing) Then GoTo LoadParamErr

            Try
                p_tXX3XXXParams.m_tAudioInputs(l_nInNum).m_tBassTreble.m_nBass = Convert.ToInt16(l_tInEqBassNoeud.InnerText.Trim())
            Catch Ex As Exception
                GoTo LoadParamErr
            End Try

            l_tInEqTrebleNoeud = l_tInNumNoeud.SelectSingleNode("TREBLE")
            If (l_tInEqTrebleNoeud Is Nothing) Then GoTo LoadParamErr

            Try
                p_tXX3XXXParams.m_tAudioInputs(l_nInNum).m_tBassTreble.m_nTreble = Convert.ToInt16(l_tInEqTrebleNoeud.InnerText.Trim())
            Catch Ex As Exception
                GoTo LoadParamErr
            End Try

            ' NOISE_GATE is a container. Its LEVEL and STATE children are both required.
            l_tInNGNoeud = l_tInNumNoeud.SelectSingleNode("NOISE_GATE")
            If (l_tInNGNoeud Is Nothing) Then GoTo LoadParamErr

            l_tInNGLevNoeud = l_tInNGNoeud.SelectSingleNode("LEVEL")
            If (l_tInNGLevNoeud Is Nothing) Then GoTo LoadParamErr

            Try
                p_tXX3XXXParams.m_tAudioInputs(l_nInNum).m_tNoiseGate.m_nLevel = Convert.ToInt16(l_tInNGLevNoeud.InnerText.Trim())
            Catch Ex As Exception
                GoTo LoadParamErr
            End Try

            l_tInNGStateNoeud = l_tInNGNoeud.SelectSingleNode("STATE")
            If (l_tInNGStateNoeud Is Nothing) Then GoTo LoadParamErr

            Try
                p_tXX3XXXParams.m_tAudioInputs(l_nInNum).m_tNoiseGate.m_bState = Convert.ToBoolean(Convert.ToByte(l_tInNGStateNoeud.InnerText.Trim()))
            Catch Ex As Exception
                GoTo LoadParamErr
            End Try

            l_tTypeNoeud = l_tInNumNoeud.SelectSingleNode("TYPE")
            If (l_tTypeNoeud Is Nothing) Then GoTo LoadParamErr

            Try
                ' The type goes into m_tSourcesTypes, an array indexed by input number that sits
                ' beside m_tAudioInputs, not inside it.
                p_tXX3XXXParams.m_tSourcesTypes(l_nInNum) = Convert.ToByte(l_tTypeNoeud.InnerText.Trim())
            Catch Ex As Exception
                GoTo LoadParamErr
            End Try

            l_tPriorityNoeud = l_tInNumNoeud.SelectSingleNode("PRIORITIES")
            If (l_tPriorityNoeud Is Nothing) Then GoTo LoadParamErr

            l_tPriorityValueNoeud = l_tPriorityNoeud.SelectSingleNode("VALUES")
            If (l_tPriorityValueNoeud Is Nothing) Then GoTo LoadParamErr

            ' VALUES must split into exactly XX3XXX_NB_MAX_AUDIO_OUTPUTS comma-separated entries, one
            ' per output, whether or not an output is enabled. With 4 outputs, "2,0,0,1" gives
            ' 4 entries. "2,0,0,1," gives an empty fifth entry and fails. InnerXml is split,
            ' so any markup inside the element becomes part of the text.
            l_tPriorityValueTab = l_tPriorityValueNoeud.InnerXml.Split(New Char() {","c})
            If (l_tPriorityValueTab.Length <> XX3XXX_NB_MAX_AUDIO_OUTPUTS) Then GoTo LoadParamErr

            l_tPriorityStateNoeud = l_tPriorityNoeud.SelectSingleNode("STATES")
            ' STATES follows the same rule as VALUES: exactly one comma-separated entry per
            ' output.
            If (l_tPriorityStateNoeud Is Nothing) Then GoTo LoadParamErr


            l_tPriorityStateTab = l_tPriorityStateNoeud.InnerXml.Split(New Char() {","c})
            If (l_tPriorityStateTab.Length <> XX3XXX_NB_MAX_AUDIO_OUTPUTS) Then GoTo LoadParamErr

            Dim nOut As Byte
            ' m_tPriorities is indexed (output, input), so each INPUT fills one column across all
            ' outputs. For input 3 with VALUES "2,0,0,1" and STATES "1,0,0,1", the code sets (0,3)
            ' to value 2 on and (3,3) to value 1 on, and sets outputs 1 and 2 to value 0 off.
            For nOut = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1
                Try
                    p_tXX3XXXParams.m_tPriorities(nOut, l_nInNum).m_nValue = Convert.ToByte(l_tPriorityValueTab(nOut).Trim())
                    p_tXX3XXXParams.m_tPriorities(nOut, l_nInNum).m_bState = Convert.ToBoolean(Convert.ToByte(l_tPriorityStateTab(nOut).Trim()))
                Catch Ex As Exception
                    GoTo LoadParamErr
                End Try
            Next

            ' The input is marked only after every field has parsed. A failure partway through
            ' still leaves the fields read so far written into the structure, even though the
            ' function returns False.
            l_bParamsState(l_nInNum) = True

ContinueLoadInsParams:
        Next

        ' Completeness check: any enabled input with no INPUT element leaves its slot False and
        ' fails here.
        For l_nInNum = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1
            If (Not l_bParamsState(l_nInNum)) Then GoTo LoadParamErr
        Next

        LoadInsParams = True

        Exit Function

' One message covers every input error, including missing elements, bad numbers, duplicates and
' out-of-range indexes.
LoadParamErr:
        p_sErrMsg = Main.g_tTranslations.m_sLoadInsParamsErrTxt
        LoadInsParams = False

    End Function

    ''' <summary>
    ''' Uses the same enable, duplicate and completeness scheme as LoadInsParams, and also requires
    ''' every PEQ band for each enabled output. The CRYSTAL code type is checked against the
    ''' processing list held in Main. Outputs whose code is not found there do not fail the load;
    ''' they are collected and reported together in one informational message once the loop ends.
    ''' </summary>
    Private Function LoadOutsParams(ByVal p_tOuts As Xml.XmlNodeList, ByRef p_tXX3XXXParams As XX3XXX_PARAMS_T, _
                                    ByRef p_sErrMsg As String) As Boolean
        ' Holds indexes 0 to 15. XX3XXX_NB_MAX_AUDIO_OUTPUTS must not exceed 16 for the loops below.
        Dim l_bParamsState(15) As Boolean
        Dim l_bPeqBandsState() As Boolean
        Dim l_tOutSignalTestNoeud As Xml.XmlNode
        Dim l_nOutNumAttrib As Xml.XmlAttribute
        Dim l_nOutNum As Byte
        Dim l_tOutNumNoeud As Xml.XmlNode
        Dim l_tNameNoeud As Xml.XmlNode
        Dim l_tOutVolNoeud As Xml.XmlNode
        Dim l_tOutVolLevNoeud As Xml.XmlNode
        Dim l_tOutVolMuteNoeud As Xml.XmlNode
        Dim l_tPeqNoeud As Xml.XmlNode
        Dim l_tPeqBandNoeud As Xml.XmlNode
        Dim l_nPeqBandNumAttrib As Xml.XmlAttribute
        Dim l_nPeqBandNum As Byte
        Dim l_tPeqFrequencyNoeud As Xml.XmlNode
        Dim l_tPeqQNoeud As Xml.XmlNode
        Dim l_tPeqGainNoeud As Xml.XmlNode
        Dim l_tDelayNoeud As Xml.XmlNode
        Dim l_tDelayUnitNoeud As Xml.XmlNode
        Dim l_tDelayValueNoeud As Xml.XmlNode
        Dim l_tDelayStateNoeud As Xml.XmlNode
        Dim l_tTraitCodeTypeNoeud As Xml.XmlNode
        Dim l_tTraitCodeNoeud As Xml.XmlNode
        Dim l_nTraitCodeType As Byte
        Dim l_tTraitStateNoeud As Xml.XmlNode
        Dim l_ArrayOfcrysOutsNumInBadTraitState As New List(Of Byte)

        p_sErrMsg = ""

        'Initialise la tableau de vérif de la présence des tous les params
        For l_nOutNum = 0 To (XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)
            ' Disabled outputs start as satisfied, so only enabled outputs must appear.
            l_bParamsState(l_nOutNum) = Not (p_tXX3XXXParams.m_tConfig.m_tAudioOutsEnable(l_nOutNum))
        Next

        For Each l_tOutNumNoeud In p_tOuts
            l_nOutNumAttrib = l_tOutNumNoeud.Attributes("index")
            If (l_nOutNumAttrib Is Nothing) Then GoTo LoadParamErr

            Try
                l_nOutNum = Convert.ToByte(l_nOutNumAttrib.InnerText.Trim())
            Catch Ex As Exception
                GoTo LoadParamErr
            End Try
            ' Byte parsing has already rejected negative text, so only the upper bound of
            ' XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1 is effective.
            If ((l_nOutNum < 0) Or (l_nOutNum > (XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1))) Then GoTo LoadParamErr

            ' Skipping comes before the duplicate test because disabled slots are pre-marked True.
            If (p_tXX3XXXParams.m_tConfig.m_tAudioOutsEnable(l_nOutNum) = False) Then GoTo ContinueLoadOutsParams

            ' A repeated OUTPUT index for an enabled output fails here.
            If (l_bParamsState(l_nOutNum)) Then GoTo LoadParamErr

            p_tXX3XXXParams.m_tAudioOutputs(l_nOutNum).m_nIndex = l_nOutNum

            l_tNameNoeud = l_tOutNumNoeud.SelectSingleNode("NAME")
            If (l_tNameNoeud Is Nothing) Then GoTo LoadParamErr

            p_tXX3XXXParams.m_tAudioOutputs(l_nOutNum).m_sName = l_tNameNoeud.InnerText

            l_tOutVolNoeud = l_tOutNumNoeud.SelectSingleNode("VOLUME")
            If (l_tOutVolNoeud Is Nothing) Then GoTo LoadParamErr

            Try
                p_tXX3XXXParams.m_tAudioOutputs(l_nOutNum).m_tVolume.m_nLevel = Convert.ToInt16(l_tOutVolNoeud.InnerText.Trim())
            Catch Ex As Exception
                GoTo LoadParamErr
            End Try

            l_tOutVolMuteNoeud = l_tOutNumNoeud.SelectSingleNode("MUTE")
            If (l_tOutVolMuteNoeud Is Nothing) Then GoTo LoadParamErr

            Try
                p_tXX3XXXParams.m_tAudioOutputs(l_nOutNum).m_tVolume.m_bMute = Convert.ToBoolean(Convert.ToByte(l_tOutVolMuteNoeud.InnerText.Trim()))
            Catch Ex As Exception
                GoTo LoadParamErr
            End Try

            l_tPeqNoeud = l_tOutNumNoeud.SelectSingleNode("PEQ")
            If (l_tPeqNoeud Is Nothing) Then GoTo LoadParamErr


            ' The band table is reallocated for each output, so each output must carry its own
            ' complete set of BAND elements.
            ReDim l_bPeqBandsState(XX3XXX_NB_MAX_PEQ_BANDS - 1)
            For l_nPeqBandNum = 0 To XX3XXX_NB_MAX_PEQ_BANDS - 1
                l_bPeqBandsState(l_nPeqBandNum) = False
            Next

            For Each l_tPeqBandNoeud In l_tPeqNoeud.SelectNodes("BAND")
                l_nPeqBandNumAttrib = l_tPeqBandNoeud.Attributes("index")
                If (l_nPeqBandNumAttrib Is Nothing) Then GoTo LoadParamErr

                Try
                    l_nPeqBandNum = Convert.ToByte(l_nPeqBandNumAttrib.InnerText.Trim())
                Catch Ex As Exception
                    GoTo LoadParamErr
                End Try
                ' Bands are indexed from 0 to XX3XXX_NB_MAX_PEQ_BANDS - 1. Because Byte parsing
                ' rejects negatives, only the upper bound is effective.
                If ((l_nPeqBandNum < 0) Or (l_nPeqBandNum > XX3XXX_NB_MAX_PEQ_BANDS - 1)) Then GoTo LoadParamErr

                ' A second BAND with the same index inside one PEQ fails.
                If (l_bPeqBandsState(l_nPeqBandNum)) Then GoTo LoadParamErr

                l_tPeqFrequencyNoeud = l_tPeqBandNoeud.SelectSingleNode("FREQUENCY")
                If (l_tPeqFrequencyNoeud Is Nothing) Then GoTo LoadParamErr

                Try
                    ' FREQUENCY is parsed as UInt16, so it accepts 0 to 65535 and rejects negative
                    ' text.
                    p_tXX3XXXParams.m_tAudioOutputs(l_nOutNum).m_tPEQ.m_tPEQBands(l_nPeqBandNum).m_nFrequency = Convert.ToUInt16(l_tPeqFrequencyNoeud.InnerText.Trim())
                Catch Ex As Exception
                    GoTo LoadParamErr
                End Try

                l_tPeqQNoeud = l_tPeqBandNoeud.SelectSingleNode("Q")
                If (l_tPeqQNoeud Is Nothing) Then GoTo LoadParamErr

                Try
                    ' The ToString in SaveOutsParams uses the current culture's decimal
                    ' separator. Either a comma or a dot is accepted here as the decimal point,
                    ' whatever the culture of the machine loading the file.
                    p_tXX3XXXParams.m_tAudioOutputs(l_nOutNum).m_tPEQ.m_tPEQBands(l_nPeqBandNum).m_nQ = Convert.ToSingle(l_tPeqQNoeud.InnerText.Trim().Replace(","c, "."c), Globalization.CultureInfo.InvariantCulture)
                Catch Ex As Exception
                    GoTo LoadParamErr
                End Try

                l_tPeqGainNoeud = l_tPeqBandNoeud.SelectSingleNode("GAIN")
                If (l_tPeqGainNoeud Is Nothing) Then GoTo LoadParamErr

                Try
                    ' GAIN is a signed Int16, so negative values are accepted.
                    p_tXX3XXXParams.m_tAudioOutputs(l_nOutNum).m_tPEQ.m_tPEQBands(l_nPeqBandNum).m_nGain = Convert.ToInt16(l_tPeqGainNoeud.InnerText.Trim())
                Catch Ex As Exception
                    GoTo LoadParamErr
                End Try

                ' DELAY is looked up on the OUTPUT element, not on the BAND, so it is read again
                ' on each band pass and the values from the last pass remain.
                l_tDelayNoeud = l_tOutNumNoeud.SelectSingleNode("DELAY")
                If (l_tDelayNoeud Is Nothing) Then GoTo LoadParamErr

                l_tDelayUnitNoeud = l_tDelayNoeud.SelectSingleNode("UNIT")
                If (l_tDelayUnitNoeud Is Nothing) Then GoTo LoadParamErr

                Try
                    ' Any byte is cast to DELAY_UNIT_T without checking that it is a defined
                    ' member. In display mode, SaveOutsParams writes text only for DELAY_UNIT_MS
                    ' and DELAY_UNIT_M.
                    p_tXX3XXXParams.m_tAudioOutputs(l_nOutNum).m_tDelay.m_tUnit = CType(Convert.ToByte(l_tDelayUnitNoeud.InnerText.Trim()), DELAY_UNIT_T)
                Catch Ex As Exception
                    GoTo LoadParamErr
                End Try

                l_tDelayValueNoeud = l_tDelayNoeud.SelectSingleNode("VALUE")
                If (l_tDelayValueNoeud Is Nothing) Then GoTo LoadParamErr


                Try
                    p_tXX3XXXParams.m_tAudioOutputs(l_nOutNum).m_tDelay.m_nValue = Convert.ToUInt16(l_tDelayValueNoeud.InnerText.Trim())
                Catch Ex As Exception
                    GoTo LoadParamErr
                End Try

                l_tDelayStateNoeud = l_tDelayNoeud.SelectSingleNode("STATE")
                If (l_tDelayStateNoeud Is Nothing) Then GoTo LoadParamErr

                Try
                    p_tXX3XXXParams.m_tAudioOutputs(l_nOutNum).m_tDelay.m_bState = Convert.ToBoolean(Convert.ToByte(l_tDelayStateNoeud.InnerText.Trim()))
                Catch Ex As Exception
                    GoTo LoadParamErr
                End Try

                ' The band is marked only after its frequency, Q and gain and the delay fields
                ' have all parsed.
                l_bPeqBandsState(l_nPeqBandNum) = True


            Next

            'check si tous les params de bandes de l'equaliseur sont présent et valides
            Dim m As Byte
            ' Every band from 0 to XX3XXX_NB_MAX_PEQ_BANDS - 1 must have been seen for this
            ' output.
            For m = 0 To XX3XXX_NB_MAX_PEQ_BANDS - 1
                If Not l_bPeqBandsState(m) Then
                    GoTo LoadParamErr
                End If
            Next


            ' CRYSTAL is a container. CODETYPE is always required; its STATE child is required
            ' only when the code is accepted below.
            l_tTraitCodeTypeNoeud = l_tOutNumNoeud.SelectSingleNode("CRYSTAL")
            If (l_tTraitCodeTypeNoeud Is Nothing) Then GoTo LoadParamErr

            l_tTraitCodeNoeud = l_tTraitCodeTypeNoeud.SelectSingleNode("CODETYPE")
            If (l_tTraitCodeNoeud Is Nothing) Then GoTo LoadParamErr

            Try
                l_nTraitCodeType = Convert.ToByte(l_tTraitCodeNoeud.InnerText.Trim())

            Catch Ex As Exception
                GoTo LoadParamErr
            End Try
            'Si un traitement est sélectioné, le chercher dans la liste lecture par le boutier en cours 
            '(pas celui qui a été configuré par le fichier config matrice)
            If l_nTraitCodeType <> 0 Then
                For Each oTraitAcoustique As TraitementAccoustique In Main.g_HpsBouyers
                    If oTraitAcoustique.CodeType = l_nTraitCodeType Then
                        p_tXX3XXXParams.m_tAudioOutputs(l_nOutNum).m_tCrystal.m_nCodeType = l_nTraitCodeType
                    End If

                Next
                If p_tXX3XXXParams.m_tAudioOutputs(l_nOutNum).m_tCrystal.m_nCodeType <> l_nTraitCodeType Then
                    l_ArrayOfcrysOutsNumInBadTraitState.Add(l_nOutNum)

                End If
            Else
                ' Zero skips the lookup and is stored as is.
                p_tXX3XXXParams.m_tAudioOutputs(l_nOutNum).m_tCrystal.m_nCodeType = l_nTraitCodeType
            End If




            ' For a queued output, STATE is not read and the state is forced to False, so the
            ' output is loaded with its processing off.
            If Not l_ArrayOfcrysOutsNumInBadTraitState.Contains(l_nOutNum) Then

                l_tTraitStateNoeud = l_tTraitCodeTypeNoeud.SelectSingleNode("STATE")
                If (l_tTraitStateNoeud Is Nothing) Then GoTo LoadParamErr

                Try
                    p_tXX3XXXParams.m_tAudioOutputs(l_nOutNum).m_tCrystal.m_bState = Convert.ToBoolean(Convert.ToByte(l_tTraitStateNoeud.InnerText.Trim()))
                Catch Ex As Exception
                    GoTo LoadParamErr
                End Try
            Else
                p_tXX3XXXParams.m_tAudioOutputs(l_nOutNum).m_tCrystal.m_bState = False
            End If

            l_tOutSignalTestNoeud = l_tOutNumNoeud.SelectSingleNode("TEST_SIGNAL_STATE")
            If (l_tOutSignalTestNoeud Is Nothing) Then GoTo LoadParamErr

            Try
                ' The test-signal state is stored as the raw byte, with no range check.
                p_tXX3XXXParams.m_tAudioOutputs(l_nOutNum).m_tSignalTestState = Convert.ToByte(l_tOutSignalTestNoeud.InnerText.Trim())
            Catch Ex As Exception
                GoTo LoadParamErr
            End Try

            ' The output is marked complete only after every field, including all PEQ bands, has
            ' parsed.
            l_bParamsState(l_nOutNum) = True

ContinueLoadOutsParams:
        Next

        ' Each queued output adds one translated fragment with %numSortie% replaced by its 1-based
        ' number; queued indexes 2 and 5 give fragments showing 3 and 6. The fragments are joined
        ' with no separator and placed into %blocNumSortie%. This runs before the completeness
        ' check, so the warning appears even when the load then fails.
        If l_ArrayOfcrysOutsNumInBadTraitState.Count > 0 Then
            Dim strCrysrOutsNumInBadTraitState As String = ""
            For Each OutxNum As Byte In l_ArrayOfcrysOutsNumInBadTraitState

                strCrysrOutsNumInBadTraitState &= Main.g_tTranslations.m_sOutCrystalIncompatibleErrTxt.Replace("%numSortie%", (OutxNum + 1).ToString)

            Next
            ' Shown with only an OK button and the info title. It does not change the return
            ' value.
            MessageBoxAlbevo.Show(Main.g_tCurrLanguage, MessageBoxButtons.OK, Main.g_tTranslations.m_sCrystalIncompatibleErrTxt.Replace("%blocNumSortie%", strCrysrOutsNumInBadTraitState), Main.g_tTranslations.m_sInfoTxt)

        End If

        ' Any enabled output with no OUTPUT element fails here.
        For l_nOutNum = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1
            If (l_bParamsState(l_nOutNum) = False) Then GoTo LoadParamErr
        Next

        LoadOutsParams = True

        Exit Function

' One message covers every output error, including band and crystal element problems.
LoadParamErr:
        p_sErrMsg = Main.g_tTranslations.m_sLoadOutsParamsErrTxt
        LoadOutsParams = False

    End Function

    ''' <summary>
    ''' Requires exactly XX3XXX_NB_MAX_GROUPS GROUP elements, each index once. Groups have no
    ''' enable table, so every group must be present.
    ''' </summary>
    Private Function LoadGroupsParams(ByVal p_tGroups As Xml.XmlNodeList, ByRef p_tGroupsParams() As XX3XXXDefs.tGroup, _
                                      ByRef p_sErrMsg As String) As Boolean
        ' The state table is sized from XX3XXX_NB_MAX_GROUPS, so it grows with that constant,
        ' unlike the fixed-size tables used for inputs and outputs.
        Dim l_bParamsState(XX3XXX_NB_MAX_GROUPS - 1) As Boolean
        Dim l_tOutNumTab() As String
        Dim l_nGroupNum As Byte
        Dim l_tGroupNumNoeud As Xml.XmlNode
        Dim l_tNameNoeud As Xml.XmlNode
        Dim l_tGroupOutsNumNoeud As Xml.XmlNode

        p_sErrMsg = ""

        'Initialise la tableau de vérif de la présence des tous les params
        For l_nGroupNum = 0 To (XX3XXX_NB_MAX_GROUPS - 1)
            l_bParamsState(l_nGroupNum) = False
        Next

        ' When the GROUP count differs, the loop is skipped and every slot stays False, so the
        ' check at the end fails. A correct count with a repeated index also fails, through the
        ' duplicate test.
        If (p_tGroups.Count = XX3XXX_NB_MAX_GROUPS) Then
            For Each l_tGroupNumNoeud In p_tGroups
                Dim l_nGroupNumAttrib As Xml.XmlAttribute = l_tGroupNumNoeud.Attributes("index")

                If (l_nGroupNumAttrib Is Nothing) Then GoTo LoadParamErr

                Try
                    l_nGroupNum = Convert.ToByte(l_nGroupNumAttrib.InnerText.Trim())
                Catch Ex As Exception
                    GoTo LoadParamErr
                End Try
                ' Only the upper bound is effective, because Byte parsing rejects negative text.
                If ((l_nGroupNum < 0) Or (l_nGroupNum > XX3XXX_NB_MAX_GROUPS - 1)) Then GoTo LoadParamErr

                If (l_bParamsState(l_nGroupNum)) Then GoTo LoadParamErr

                l_tNameNoeud = l_tGroupNumNoeud.SelectSingleNode("NAME")
                If (l_tNameNoeud Is Nothing) Then GoTo LoadParamErr

                p_tGroupsParams(l_nGroupNum).m_sName = l_tNameNoeud.InnerText

                l_tGroupOutsNumNoeud = l_tGroupNumNoeud.SelectSingleNode("OUTS")
                If (l_tGroupOutsNumNoeud Is Nothing) Then GoTo LoadParamErr

                ' OUTS holds one 0/1 flag per output, split on commas like the priority VALUES.
                ' With 4 outputs, "1,0,1,0" puts outputs 0 and 2 in the group.
                l_tOutNumTab = l_tGroupOutsNumNoeud.InnerXml.Split(New Char() {","c})
                If (l_tOutNumTab.Length <> XX3XXX_NB_MAX_AUDIO_OUTPUTS) Then GoTo LoadParamErr

                Dim nOutNum As Byte
                For nOutNum = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1
                    Try
                        ' Any nonzero byte counts as membership. Text such as "yes" fails at
                        ' ToByte.
                        p_tGroupsParams(l_nGroupNum).m_bOutTab(nOutNum) = Convert.ToBoolean(Convert.ToByte(l_tOutNumTab(nOutNum).Trim()))
                    Catch Ex As Exception
                        GoTo LoadParamErr
                    End Try
                Next

                ' The group is marked only after its name and every output flag have parsed.
                l_bParamsState(l_nGroupNum) = True

            Next
        End If

        For l_nGroupNum = 0 To XX3XXX_NB_MAX_GROUPS - 1
            If (l_bParamsState(l_nGroupNum) = False) Then GoTo LoadParamErr
        Next

        LoadGroupsParams = True

        Exit Function

LoadParamErr:
        p_sErrMsg = Main.g_tTranslations.m_sLoadGroupsParamsErrTxt
        LoadGroupsParams = False

    End Function

    ''' <summary>
    ''' Requires exactly XX3XXX_NB_MAX_GX3016 panels, each with exactly XX3XXX_NB_MAX_GX3016_KEYS
    ''' keys, and each index used once.
    ''' </summary>
    Private Function LoadGX3016sParams(ByVal p_tGX3016s As Xml.XmlNodeList, ByRef p_tGX3016sParams() As XX3XXXDefs.tGX3016, _
                                       ByRef p_sErrMsg As String) As Boolean
        ' The entry table is sized from XX3XXX_NB_MAX_GX3016. The key table is reused and cleared
        ' for each entry.
        Dim l_bParamsState(XX3XXX_NB_MAX_GX3016 - 1) As Boolean
        ' Holds keys 0 to 15. XX3XXX_NB_MAX_GX3016_KEYS must not exceed 16.
        Dim l_bKeysState(16 - 1) As Boolean
        Dim l_tGX3016NumNoeud As Xml.XmlNode
        Dim l_nGX3016NumAttrib As Xml.XmlAttribute
        Dim l_nGX3016Num As Byte
        Dim l_tKeyNumNoeud As Xml.XmlNode
        Dim l_nKeyNumAttrib As Xml.XmlAttribute
        Dim l_nKeyNum As Byte
        Dim l_tKeyFuncNoeud As Xml.XmlNode
        Dim l_tKeyOutGroupNoeud As Xml.XmlNode
        Dim l_tGX3016KeysNoeuds As Xml.XmlNodeList


        p_sErrMsg = ""

        'Initialise la tableau de vérif de la présence des tous les params
        For l_nGX3016Num = 0 To (XX3XXX_NB_MAX_GX3016 - 1)
            l_bParamsState(l_nGX3016Num) = False
        Next

        ' A count mismatch skips the loop and leaves every slot False, so the final check fails.
        If (p_tGX3016s.Count = XX3XXX_NB_MAX_GX3016) Then
            For Each l_tGX3016NumNoeud In p_tGX3016s
                l_nGX3016NumAttrib = l_tGX3016NumNoeud.Attributes("index")
                If (l_nGX3016NumAttrib Is Nothing) Then GoTo LoadParamErr

                Try
                    l_nGX3016Num = Convert.ToByte(l_nGX3016NumAttrib.InnerText.Trim())
                Catch Ex As Exception
                    GoTo LoadParamErr
                End Try
                ' Only the upper bound is effective, because Byte parsing rejects negative text.
                If ((l_nGX3016Num < 0) Or (l_nGX3016Num > XX3XXX_NB_MAX_GX3016 - 1)) Then GoTo LoadParamErr

                If (l_bParamsState(l_nGX3016Num)) Then GoTo LoadParamErr

                l_tGX3016KeysNoeuds = l_tGX3016NumNoeud.SelectNodes("KEYS/KEY")
                If (l_tGX3016KeysNoeuds Is Nothing) Then GoTo LoadParamErr
                ' The KEY count must match exactly, so missing or extra keys fail before any key
                ' is read.
                If Not l_tGX3016KeysNoeuds.Count = XX3XXX_NB_MAX_GX3016_KEYS Then GoTo LoadParamErr

                ' The key table is cleared for each entry, because key indexes restart at 0 inside
                ' every entry.
                For l_nKeyNum = 0 To XX3XXX_NB_MAX_GX3016_KEYS - 1
                    l_bKeysState(l_nKeyNum) = False
                Next

                For Each l_tKeyNumNoeud In l_tGX3016KeysNoeuds
                    l_nKeyNumAttrib = l_tKeyNumNoeud.Attributes("index")
                    If (l_nKeyNumAttrib Is Nothing) Then GoTo LoadParamErr

                    Try
                        l_nKeyNum = Convert.ToByte(l_nKeyNumAttrib.InnerText.Trim())
                    Catch Ex As Exception
                        GoTo LoadParamErr
                    End Try
                    If ((l_nKeyNum < 0) Or (l_nKeyNum > XX3XXX_NB_MAX_GX3016_KEYS - 1)) Then GoTo LoadParamErr

                    If (l_bKeysState(l_nKeyNum)) Then GoTo LoadParamErr

                    l_tKeyFuncNoeud = l_tKeyNumNoeud.SelectSingleNode("FUNCTION")
                    If (l_tKeyFuncNoeud Is Nothing) Then GoTo LoadParamErr

                    Try
                        ' The function code is stored as a byte without a range check. In display
                        ' mode, SaveGX3016sParams uses it as an index into a translated list.
                        p_tGX3016sParams(l_nGX3016Num).m_tGX3016KeysConfigs(l_nKeyNum).m_nFuncCode = Convert.ToByte(l_tKeyFuncNoeud.InnerText.Trim())
                    Catch Ex As Exception
                        GoTo LoadParamErr
                    End Try

                    l_tKeyOutGroupNoeud = l_tKeyNumNoeud.SelectSingleNode("OUT_GROUP")
                    If (l_tKeyOutGroupNoeud Is Nothing) Then GoTo LoadParamErr

                    Try
                        ' OUT_GROUP goes into m_nOutNum whether it names an output or a group.
                        ' SaveGX3016sParams decides which one from the function code: 0 is not
                        ' applicable, 1 is an output, and any other code is a group.
                        p_tGX3016sParams(l_nGX3016Num).m_tGX3016KeysConfigs(l_nKeyNum).m_nOutNum = Convert.ToByte(l_tKeyOutGroupNoeud.InnerText.Trim())
                    Catch Ex As Exception
                        GoTo LoadParamErr
                    End Try

                    l_bKeysState(l_nKeyNum) = True

                Next

                ' Together with the exact count check, this means each key index from 0 to
                ' XX3XXX_NB_MAX_GX3016_KEYS - 1 appears exactly once.
                For l_nKeyNum = 0 To XX3XXX_NB_MAX_GX3016_KEYS - 1
                    If (l_bKeysState(l_nKeyNum) = False) Then GoTo LoadParamErr
                Next

                l_bParamsState(l_nGX3016Num) = True

            Next
        End If

        For l_nGX3016Num = 0 To (XX3XXX_NB_MAX_GX3016 - 1)
            If (l_bParamsState(l_nGX3016Num) = False) Then GoTo LoadParamErr
        Next

        LoadGX3016sParams = True

        Exit Function

LoadParamErr:
        p_sErrMsg = Main.g_tTranslations.m_sLoadGX3016sParamsErrTxt
        LoadGX3016sParams = False

    End Function

    Private Function LoadGPIsParams(ByVal p_tGPIS As Xml.XmlNodeList, ByRef p_tXX3XXXParams As XX3XXX_PARAMS_T, _
                                   ByRef p_sErrMsg As String) As Boolean
        ' Holds indexes 0 to 7. The GPI index is range-checked against XX3XXX_NB_MAX_GPIS, and the
        ' final check also runs up to XX3XXX_NB_MAX_GPIS - 1.
        Dim l_bParamsState(7) As Boolean
        Dim l_nGPINumAttrib As Xml.XmlAttribute
        Dim l_nGPINum As Byte
        Dim l_tGPINumNoeud As Xml.XmlNode
        Dim l_tGPIFuncNoeud As Xml.XmlNode
        Dim l_tGPIOutGroupNoeud As Xml.XmlNode

        p_sErrMsg = ""

        'Initialise la tableau de vérif de la présence des tous les params
        For l_nGPINum = 0 To (XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
            ' Disabled GPIs are pre-marked as satisfied, so only enabled GPIs must appear in the
            ' file.
            l_bParamsState(l_nGPINum) = Not (p_tXX3XXXParams.m_tConfig.m_tGPIsEnable(l_nGPINum))
        Next

        For Each l_tGPINumNoeud In p_tGPIS
            l_nGPINumAttrib = l_tGPINumNoeud.Attributes("index")
            If (l_nGPINumAttrib Is Nothing) Then GoTo LoadParamErr

            Try
                l_nGPINum = Convert.ToByte(l_nGPINumAttrib.InnerText.Trim())
            Catch Ex As Exception
                GoTo LoadParamErr
            End Try
            ' GPI indexes are bounded by XX3XXX_NB_MAX_GPIS. Negative text has already failed at
            ' ToByte.
            If ((l_nGPINum < 0) Or (l_nGPINum > (XX3XXX_NB_MAX_GPIS - 1))) Then GoTo LoadParamErr

            ' Skipping before the duplicate test keeps pre-marked disabled slots from being
            ' reported as duplicates.
            If (p_tXX3XXXParams.m_tConfig.m_tGPIsEnable(l_nGPINum) = False) Then GoTo ContinueLoadGPIsParams

            If (l_bParamsState(l_nGPINum)) Then GoTo LoadParamErr

            l_tGPIFuncNoeud = l_tGPINumNoeud.SelectSingleNode("FUNCTION")
            If (l_tGPIFuncNoeud Is Nothing) Then GoTo LoadParamErr

            Try
                ' The byte is cast to GPI_FUNCTION_CODE_T without a membership check.
                p_tXX3XXXParams.m_tGPIs(l_nGPINum).m_tFuncCode = CType(Convert.ToByte(l_tGPIFuncNoeud.InnerText.Trim()), GPI_FUNCTION_CODE_T)
            Catch Ex As Exception
                GoTo LoadParamErr
            End Try

            l_tGPIOutGroupNoeud = l_tGPINumNoeud.SelectSingleNode("OUT_GROUP")
            If (l_tGPIOutGroupNoeud Is Nothing) Then GoTo LoadParamErr

            Try
                ' OUT_GROUP is stored raw. SaveGPIsParams later passes it, together with the
                ' function code, to CTabGPIs.ConvertFuncCodeToIndexes to decide how it is shown.
                p_tXX3XXXParams.m_tGPIs(l_nGPINum).m_nOutNum = Convert.ToByte(l_tGPIOutGroupNoeud.InnerText.Trim())
            Catch Ex As Exception
                GoTo LoadParamErr
            End Try

            ' The GPI is marked only after FUNCTION and OUT_GROUP have both parsed.
            l_bParamsState(l_nGPINum) = True

ContinueLoadGPIsParams:
        Next

        For l_nGPINum = 0 To XX3XXX_NB_MAX_GPIS - 1
            If (Not l_bParamsState(l_nGPINum)) Then GoTo LoadParamErr
        Next

        LoadGPIsParams = True

        Exit Function

LoadParamErr:
        p_sErrMsg = Main.g_tTranslations.m_sLoadGPIsParamsErrTxt
        LoadGPIsParams = False

    End Function

    Private Function LoadGPOsParams(ByVal p_tGPOS As Xml.XmlNodeList, ByRef p_tXX3XXXParams As XX3XXX_PARAMS_T, _
                                   ByRef p_sErrMsg As String) As Boolean
        ' Holds indexes 0 to 15. The GPO index is range-checked against XX3XXX_NB_MAX_GPOS.
        Dim l_bParamsState(15) As Boolean
        Dim l_nGPONumAttrib As Xml.XmlAttribute
        Dim l_nGPONum As Byte
        Dim l_tGPONumNoeud As Xml.XmlNode
        Dim l_tGPOFuncNoeud As Xml.XmlNode
        Dim l_tGPOInsWordNoeud As Xml.XmlNode
        Dim l_tGPOOutNum As Xml.XmlNode

        p_sErrMsg = ""

        'Initialise la tableau de vérif de la présence des tous les params
        For l_nGPONum = 0 To (XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)
            ' Disabled GPOs are pre-marked as satisfied before the elements are scanned.
            l_bParamsState(l_nGPONum) = Not (p_tXX3XXXParams.m_tConfig.m_tGPOsEnable(l_nGPONum))
        Next

        For Each l_tGPONumNoeud In p_tGPOS
            l_nGPONumAttrib = l_tGPONumNoeud.Attributes("index")
            If (l_nGPONumAttrib Is Nothing) Then GoTo LoadParamErr

            Try
                l_nGPONum = Convert.ToByte(l_nGPONumAttrib.InnerText.Trim())
            Catch Ex As Exception
                GoTo LoadParamErr
            End Try
            ' GPO indexes are bounded by XX3XXX_NB_MAX_GPOS. The table declared above holds
            ' indexes 0 to 15.
            If ((l_nGPONum < 0) Or (l_nGPONum > (XX3XXX_NB_MAX_GPOS - 1))) Then GoTo LoadParamErr

            If (p_tXX3XXXParams.m_tConfig.m_tGPOsEnable(l_nGPONum) = False) Then GoTo ContinueLoadGPOsParams

            If (l_bParamsState(l_nGPONum)) Then GoTo LoadParamErr

            l_tGPOFuncNoeud = l_tGPONumNoeud.SelectSingleNode("FUNCTION")
            If (l_tGPOFuncNoeud Is Nothing) Then GoTo LoadParamErr

            Try
                ' The byte is cast to GPO_FUNCTION_CODE_T without a membership check.
                p_tXX3XXXParams.m_tGPOs(l_nGPONum).m_tFuncCode = CType(Convert.ToByte(l_tGPOFuncNoeud.InnerText.Trim()), GPO_FUNCTION_CODE_T)
            Catch Ex As Exception
                GoTo LoadParamErr
            End Try

            l_tGPOInsWordNoeud = l_tGPONumNoeud.SelectSingleNode("INS")
            If (l_tGPOInsWordNoeud Is Nothing) Then GoTo LoadParamErr

            Try
                ' INS is stored as one byte that SaveGPOsParams tests bit by bit, one bit per
                ' input. For example, 5 sets bits 0 and 2, which are inputs 1 and 3 in display
                ' form.
                p_tXX3XXXParams.m_tGPOs(l_nGPONum).m_nInsNum = Convert.ToByte(l_tGPOInsWordNoeud.InnerText.Trim())
            Catch Ex As Exception
                GoTo LoadParamErr
            End Try

            l_tGPOOutNum = l_tGPONumNoeud.SelectSingleNode("OUT")
            If (l_tGPOOutNum Is Nothing) Then GoTo LoadParamErr

            Try
                ' OUT is stored raw. In display mode it is shown only when the selection type
                ' works out to a single output.
                p_tXX3XXXParams.m_tGPOs(l_nGPONum).m_nOutNum = Convert.ToByte(l_tGPOOutNum.InnerText.Trim())
            Catch Ex As Exception
                GoTo LoadParamErr
            End Try

            ' The GPO is marked only after FUNCTION, INS and OUT have all parsed.
            l_bParamsState(l_nGPONum) = True

ContinueLoadGPOsParams:
        Next

        For l_nGPONum = 0 To XX3XXX_NB_MAX_GPOS - 1
            If (Not l_bParamsState(l_nGPONum)) Then GoTo LoadParamErr
        Next

        LoadGPOsParams = True

        Exit Function

LoadParamErr:
        p_sErrMsg = Main.g_tTranslations.m_sLoadGPOsParamsErrTxt
        LoadGPOsParams = False

    End Function

    ''' <summary>
    ''' Requires exactly XX3XXX_NB_MAX_MOD_DETECT_SOURCES SOURCE elements, each index once.
    ''' </summary>
    Private Function LoadModDetectParams(ByVal p_tModDetectSources As Xml.XmlNodeList, ByRef p_tModDetectParams() As MOD_DETECT_PARAMS_T, _
                                         ByRef p_sErrMsg As String) As Boolean
        Dim l_bParamsState(XX3XXX_NB_MAX_MOD_DETECT_SOURCES - 1) As Boolean
        Dim l_tModDetectSourceNoeud As Xml.XmlNode
        Dim l_nModDetectSourceNum As Byte
        Dim l_nModDetectSourceNumAttrib As Xml.XmlAttribute
        Dim l_tModDetectSourceTypeNoeud As Xml.XmlNode
        Dim l_tModDetectSourceThresholdNoeud As Xml.XmlNode
        Dim l_tModDetectSourceDetectTimeNoeud As Xml.XmlNode

        p_sErrMsg = ""

        'Initialise la tableau de vérif de la présence des tous les params
        For l_nModDetectSourceNum = 0 To (XX3XXX_NB_MAX_MOD_DETECT_SOURCES - 1)
            l_bParamsState(l_nModDetectSourceNum) = False
        Next

        ' A count mismatch skips the loop and leaves every slot False, so the final check fails.
        If (p_tModDetectSources.Count = XX3XXX_NB_MAX_MOD_DETECT_SOURCES) Then
            For Each l_tModDetectSourceNoeud In p_tModDetectSources
                l_nModDetectSourceNumAttrib = l_tModDetectSourceNoeud.Attributes("index")

                If (l_nModDetectSourceNumAttrib Is Nothing) Then GoTo LoadParamErr

                Try
                    l_nModDetectSourceNum = Convert.ToByte(l_nModDetectSourceNumAttrib.InnerText.Trim())
                Catch Ex As Exception
                    GoTo LoadParamErr
                End Try
                ' The parsed index is used directly as the array subscript for p_tModDetectParams
                ' below.
                If ((l_nModDetectSourceNum < 0) Or (l_nModDetectSourceNum > XX3XXX_NB_MAX_MOD_DETECT_SOURCES)) Then GoTo LoadParamErr

                l_tModDetectSourceTypeNoeud = l_tModDetectSourceNoeud.SelectSingleNode("TYPE")
                If (l_tModDetectSourceTypeNoeud Is Nothing) Then GoTo LoadParamErr

                Try
                    p_tModDetectParams(l_nModDetectSourceNum).m_tSourceType = CType(Convert.ToByte(l_tModDetectSourceTypeNoeud.InnerText.Trim()), SOURCE_TYPE_T)
                Catch Ex As Exception
                    GoTo LoadParamErr
                End Try

                ' Only the two modulation-detection source types are accepted. The type is checked
                ' before the duplicate test, so a bad type on a repeated index reports the same
                ' error either way.
                If (p_tModDetectParams(l_nModDetectSourceNum).m_tSourceType <> SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_MUSIC) And _
                   (p_tModDetectParams(l_nModDetectSourceNum).m_tSourceType <> SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_SPEECH) Then GoTo LoadParamErr

                If (l_bParamsState(l_nModDetectSourceNum)) Then GoTo LoadParamErr

                l_tModDetectSourceThresholdNoeud = l_tModDetectSourceNoeud.SelectSingleNode("THRESHOLD")
                If (l_tModDetectSourceThresholdNoeud Is Nothing) Then GoTo LoadParamErr

                Try
                    p_tModDetectParams(l_nModDetectSourceNum).m_nThreshold = Convert.ToInt16(l_tModDetectSourceThresholdNoeud.InnerText.Trim())
                Catch Ex As Exception
                    GoTo LoadParamErr
                End Try

                l_tModDetectSourceDetectTimeNoeud = l_tModDetectSourceNoeud.SelectSingleNode("DETECT_TIME")
                If (l_tModDetectSourceDetectTimeNoeud Is Nothing) Then GoTo LoadParamErr

                Try
                    ' DETECT_TIME is a Byte (0 to 255), while RELEASE_TIME below is a UInt16.
                    p_tModDetectParams(l_nModDetectSourceNum).m_nDetectTime = Convert.ToByte(l_tModDetectSourceDetectTimeNoeud.InnerText.Trim())
                Catch Ex As Exception
                    GoTo LoadParamErr
                End Try

                ' The DETECT_TIME node variable is reused to hold the RELEASE_TIME node.
                l_tModDetectSourceDetectTimeNoeud = l_tModDetectSourceNoeud.SelectSingleNode("RELEASE_TIME")
                If (l_tModDetectSourceDetectTimeNoeud Is Nothing) Then GoTo LoadParamErr

                Try
                    p_tModDetectParams(l_nModDetectSourceNum).m_nReleaseTime = Convert.ToUInt16(l_tModDetectSourceDetectTimeNoeud.InnerText.Trim())
                Catch Ex As Exception
                    GoTo LoadParamErr
                End Try

                ' The source is marked only after its type, threshold and both times have parsed.
                l_bParamsState(l_nModDetectSourceNum) = True
            Next
        End If

        For l_nModDetectSourceNum = 0 To (XX3XXX_NB_MAX_MOD_DETECT_SOURCES - 1)
            If (l_bParamsState(l_nModDetectSourceNum) = False) Then GoTo LoadParamErr
        Next

        LoadModDetectParams = True

        Exit Function

LoadParamErr:
        p_sErrMsg = Main.g_tTranslations.m_sLoadModDetectParamsErrTxt
        LoadModDetectParams = False

    End Function

#End Region

#Region "Fonctions de sauvegarde des paramètres"

    ''' <summary>
    ''' Replaces p_tXmlDoc with a new document and appends the sections in the order the loaders
    ''' read them. Each section is filled first and appended only if its saver returned True. A
    ''' saver returning False ends the function with False and its message, leaving the sections
    ''' appended so far in the document. An exception from any saver, including those with no
    ''' handler of their own, is caught here and also returns False.
    ''' </summary>
    Public Function SaveXX3XXXCurrParamsIntoXmlDoc(ByRef p_tXmlDoc As Xml.XmlDocument, ByVal p_tXX3XXXParams As XX3XXXDefs.XX3XXX_PARAMS_T, _
                                                   ByVal p_bForDisplay As Boolean, ByRef p_sErrMsg As String) As Boolean
        Dim l_tGeneral As Xml.XmlElement
        Dim l_tIns As Xml.XmlElement
        Dim l_tOuts As Xml.XmlElement
        Dim l_tGroups As Xml.XmlElement
        Dim l_tGX3016s As Xml.XmlElement
        Dim l_tGPIs As Xml.XmlElement
        Dim l_tGPOs As Xml.XmlElement
        Dim l_tModDetect As Xml.XmlElement
        Dim l_tLogoPath As Xml.XmlElement

        p_tXmlDoc = New Xml.XmlDocument
        p_sErrMsg = ""

        Try
            ' The root matches the XPath in LoadConfig, so a machine-mode document written to a
            ' file can be loaded again.
            p_tXmlDoc.LoadXml("<MATRIX type=""XX3816""></MATRIX>")

            'Si c'est pour l'affichage, ajout du logo
            If p_bForDisplay Then
                l_tLogoPath = p_tXmlDoc.CreateElement("PATHLOGO")
                l_tLogoPath.InnerText = "file:///" & System.Windows.Forms.Application.StartupPath.Replace("\", "/")
                p_tXmlDoc.DocumentElement.AppendChild(l_tLogoPath)
            End If


            l_tGeneral = p_tXmlDoc.CreateElement("GENERAL")
            ' Section labels are translated and upper-cased, and only display mode writes them.
            ' Machine mode keeps element names alone.
            If p_bForDisplay Then l_tGeneral.SetAttribute("label", Main.g_tTranslations.m_sGeneralTxt.ToUpper)
            If Not SaveGeneralParams(p_tXmlDoc, l_tGeneral, p_bForDisplay, p_sErrMsg) Then Exit Function
            p_tXmlDoc.DocumentElement.AppendChild(l_tGeneral)

            l_tIns = p_tXmlDoc.CreateElement("INPUTS")
            If p_bForDisplay Then l_tIns.SetAttribute("label", Main.g_tTranslations.m_sInsTxt.ToUpper)
            If Not SaveInsParams(p_tXmlDoc, l_tIns, p_tXX3XXXParams, p_bForDisplay, p_sErrMsg) Then Exit Function
            p_tXmlDoc.DocumentElement.AppendChild(l_tIns)

            l_tOuts = p_tXmlDoc.CreateElement("OUTPUTS")
            If p_bForDisplay Then l_tOuts.SetAttribute("label", Main.g_tTranslations.m_sOutsTxt.ToUpper)
            If Not SaveOutsParams(p_tXmlDoc, l_tOuts, p_tXX3XXXParams, p_bForDisplay, p_sErrMsg) Then Exit Function
            p_tXmlDoc.DocumentElement.AppendChild(l_tOuts)

            l_tGroups = p_tXmlDoc.CreateElement("GROUPS")
            If p_bForDisplay Then l_tGroups.SetAttribute("label", Main.g_tTranslations.m_sGroupsTxt.ToUpper)
            If Not SaveGroupsParams(p_tXmlDoc, l_tGroups, p_tXX3XXXParams.m_tGroups, p_bForDisplay, p_sErrMsg) Then Exit Function
            p_tXmlDoc.DocumentElement.AppendChild(l_tGroups)

            l_tGX3016s = p_tXmlDoc.CreateElement("GX3016S")
            If p_bForDisplay Then l_tGX3016s.SetAttribute("label", Main.g_tTranslations.m_sGX3016sTxt.ToUpper)
            If Not SaveGX3016sParams(p_tXmlDoc, l_tGX3016s, p_tXX3XXXParams.m_tGX3016s, p_bForDisplay, p_sErrMsg) Then Exit Function
            p_tXmlDoc.DocumentElement.AppendChild(l_tGX3016s)

            l_tGPIs = p_tXmlDoc.CreateElement("GPIS")
            If p_bForDisplay Then l_tGPIs.SetAttribute("label", Main.g_tTranslations.m_sGPIsTxt.ToUpper)
            If Not SaveGPIsParams(p_tXmlDoc, l_tGPIs, p_tXX3XXXParams.m_tConfig, p_tXX3XXXParams.m_tGPIs, p_bForDisplay, p_sErrMsg) Then Exit Function
            p_tXmlDoc.DocumentElement.AppendChild(l_tGPIs)

            l_tGPOs = p_tXmlDoc.CreateElement("GPOS")
            If p_bForDisplay Then l_tGPOs.SetAttribute("label", Main.g_tTranslations.m_sGPOsTxt.ToUpper)
            If Not SaveGPOsParams(p_tXmlDoc, l_tGPOs, p_tXX3XXXParams.m_tConfig, p_tXX3XXXParams.m_tGPOs, p_bForDisplay, p_sErrMsg) Then Exit Function
            p_tXmlDoc.DocumentElement.AppendChild(l_tGPOs)

            l_tModDetect = p_tXmlDoc.CreateElement("MOD_DETECT")
            If p_bForDisplay Then l_tModDetect.SetAttribute("label", Main.g_tTranslations.m_sModDetectTxt.ToUpper)
            If Not SaveModDetectParams(p_tXmlDoc, l_tModDetect, p_tXX3XXXParams.m_tModDetectParams, p_bForDisplay, p_sErrMsg) Then Exit Function
            p_tXmlDoc.DocumentElement.AppendChild(l_tModDetect)

        Catch Ex As Exception
            GoTo SaveParamsErr
        End Try

        SaveXX3XXXCurrParamsIntoXmlDoc = True

        Exit Function

SaveParamsErr:
        SaveXX3XXXCurrParamsIntoXmlDoc = False

    End Function

    ''' <summary>
    ''' Takes every value from Main's getters for the current device, not from the parameter
    ''' structure, which is not passed in. XX3816_NAME, XX3816_NB_INS and XX3816_NB_OUTS are the
    ''' elements LoadInfosParams and LoadConfigParams read back; the other elements are
    ''' informational.
    ''' </summary>
    Private Function SaveGeneralParams(ByVal p_tXmlDoc As Xml.XmlDocument, ByRef p_tGeneralNode As Xml.XmlNode, ByVal p_bForDisplay As Boolean, ByRef p_sErrMsg As String) As Boolean
        Dim l_tTitle As Xml.XmlElement
        Dim l_tApplVersion As Xml.XmlElement
        Dim l_tXX3XXXType As Xml.XmlElement
        Dim l_tXX3XXXId As Xml.XmlElement
        Dim l_tXX3XXXFirmware As Xml.XmlElement
        Dim l_tXX3XXXName As Xml.XmlElement
        Dim l_tXX3XXXNbIns As Xml.XmlElement
        Dim l_tXX3XXXNbOuts As Xml.XmlElement
        Dim l_tXX3XXXNbGPIs As Xml.XmlElement
        Dim l_tXX3XXXNbGPOs As Xml.XmlElement
        Dim l_tExtensionCardType As Xml.XmlElement
        Dim l_tDateHour As Xml.XmlElement

        p_sErrMsg = ""

        Try
            l_tTitle = p_tXmlDoc.CreateElement("TITLE")
            l_tTitle.InnerText = Main.g_tTranslations.m_sMatrixConfigExportTxt
            p_tGeneralNode.AppendChild(l_tTitle)

            l_tApplVersion = p_tXmlDoc.CreateElement("APPLI_VERSION")
            ' The label text is the application-version template with %sAppName% replaced by the
            ' main window title after " %sAppVersion%" has been removed from that title.
            l_tApplVersion.SetAttribute( _
                "label", _
                Main.g_tTranslations.m_sAppVersionTxt.Replace("%sAppName%", Main.g_tTranslations.m_sMainWindowTxt.Replace(" %sAppVersion%", "")))
            l_tApplVersion.InnerText = Main.GetCurrAppliSoftVersion
            p_tGeneralNode.AppendChild(l_tApplVersion)

            l_tXX3XXXType = p_tXmlDoc.CreateElement("XX3816_TYPE")
            l_tXX3XXXType.SetAttribute("label", Main.g_tTranslations.m_sMatrixTypeText)
            l_tXX3XXXType.InnerText = Main.GetCurrXX3XXXTypeTxt
            p_tGeneralNode.AppendChild(l_tXX3XXXType)

            l_tXX3XXXName = p_tXmlDoc.CreateElement("XX3816_NAME")
            l_tXX3XXXName.SetAttribute("label", Main.g_tTranslations.m_sMatrixNameTxt)
            l_tXX3XXXName.InnerText = Main.CurrMatrixName
            p_tGeneralNode.AppendChild(l_tXX3XXXName)

            l_tXX3XXXId = p_tXmlDoc.CreateElement("XX3816_ID")
            l_tXX3XXXId.SetAttribute("label", Main.g_tTranslations.m_sMatrixIdTxt)
            l_tXX3XXXId.InnerText = Main.GetCurrXX3XXXIdTxt
            p_tGeneralNode.AppendChild(l_tXX3XXXId)

            l_tXX3XXXFirmware = p_tXmlDoc.CreateElement("XX3816_FIRMWARE")
            l_tXX3XXXFirmware.SetAttribute("label", Main.g_tTranslations.m_sMatrixFirmwareTxt)
            l_tXX3XXXFirmware.InnerText = Main.CurrMatrixFirmware
            p_tGeneralNode.AppendChild(l_tXX3XXXFirmware)

            l_tXX3XXXNbIns = p_tXmlDoc.CreateElement("XX3816_NB_INS")
            l_tXX3XXXNbIns.SetAttribute( _
                "label", _
                Main.g_tTranslations.m_sInsTxt)
            ' The Byte is converted implicitly to its decimal text. That text is what
            ' LoadConfigParams parses and checks against the allowed input counts.
            l_tXX3XXXNbIns.InnerText = Convert.ToByte(Main.GetCurrXX3XXXNbAudioIns())
            p_tGeneralNode.AppendChild(l_tXX3XXXNbIns)

            l_tXX3XXXNbOuts = p_tXmlDoc.CreateElement("XX3816_NB_OUTS")
            l_tXX3XXXNbOuts.SetAttribute( _
                "label", _
                Main.g_tTranslations.m_sOutsTxt)
            l_tXX3XXXNbOuts.InnerText = Convert.ToByte(Main.GetCurrXX3XXXNbAudioOuts())
            p_tGeneralNode.AppendChild(l_tXX3XXXNbOuts)

            l_tXX3XXXNbGPIs = p_tXmlDoc.CreateElement("XX3XXX_NB_MAX_GPIS")
            l_tXX3XXXNbGPIs.SetAttribute( _
                "label", _
                Main.g_tTranslations.m_sGPIsTxt)
            ' The GPI count element is filled from the input count, and the GPO count element
            ' below is filled from the output count. LoadConfigParams only checks that both
            ' elements exist.
            l_tXX3XXXNbGPIs.InnerText = Convert.ToByte(Main.GetCurrXX3XXXNbAudioIns())
            p_tGeneralNode.AppendChild(l_tXX3XXXNbGPIs)

            l_tXX3XXXNbGPOs = p_tXmlDoc.CreateElement("XX3XXX_NB_MAX_GPOS")
            l_tXX3XXXNbGPOs.SetAttribute( _
                "label", _
                Main.g_tTranslations.m_sGPOsTxt)
            l_tXX3XXXNbGPOs.InnerText = Convert.ToByte(Main.GetCurrXX3XXXNbAudioOuts())
            p_tGeneralNode.AppendChild(l_tXX3XXXNbGPOs)

            l_tExtensionCardType = p_tXmlDoc.CreateElement("XX3816_EXTENSION_CARD_TYPE")
            ' Display mode writes the card type as translated text, and machine mode writes its
            ' numeric value. No loader in this module reads this element.
            If (p_bForDisplay) Then
                l_tExtensionCardType.SetAttribute( _
                    "label", _
                    Main.g_tTranslations.m_sExtensionCardTypeTxt)
                l_tExtensionCardType.InnerText = Main.GetCurrXX3XXXExtensionCardTypeTxt
            Else
                l_tExtensionCardType.InnerText = Convert.ToByte(Main.GetCurrXX3XXXExtensionCardType())
            End If
            p_tGeneralNode.AppendChild(l_tExtensionCardType)

            l_tDateHour = p_tXmlDoc.CreateElement("DATE_HOUR")
            l_tDateHour.SetAttribute( _
               "label", _
               Main.g_tTranslations.m_sExportDateHourTxt)
            ' Export time stamp. It is written in both modes and never read back.
            l_tDateHour.InnerText = GetCurrDateHour()
            p_tGeneralNode.AppendChild(l_tDateHour)


        Catch Ex As Exception
            GoTo SaveParamsErr
        End Try

        SaveGeneralParams = True

        Exit Function

SaveParamsErr:
        p_sErrMsg = Main.g_tTranslations.m_sSaveGeneralParamsErrTxt
        SaveGeneralParams = False

    End Function

    ''' <summary>
    ''' Writes one INPUT per enabled input, in index order, with a 0-based index attribute and, in
    ''' display mode, a 1-based label. Machine mode produces exactly the elements and number formats
    ''' LoadInsParams requires. Display mode replaces flags and codes with translated words, so its
    ''' output is not meant to be reloaded.
    ''' </summary>
    Private Function SaveInsParams(ByVal p_tXmlDoc As Xml.XmlDocument, ByRef p_tIns As Xml.XmlNode, ByVal p_tXX3XXXParams As XX3XXXDefs.XX3XXX_PARAMS_T, ByVal p_bForDisplay As Boolean, ByRef p_sErrMsg As String) As Boolean
        Dim l_nIn As Byte
        Dim l_tTypeTxt As String
        Dim l_tIn As Xml.XmlElement
        Dim l_tInName As Xml.XmlElement
        Dim l_tVolume As Xml.XmlElement
        Dim l_tInAudioVolLevel As Xml.XmlElement
        Dim l_tInAudioVolMute As Xml.XmlElement
        Dim l_tBass As Xml.XmlElement
        Dim l_tTreble As Xml.XmlElement
        Dim l_tNoiseGate As Xml.XmlElement
        Dim l_tNoiseGateLevel As Xml.XmlElement
        Dim l_tNoiseGateState As Xml.XmlElement
        Dim l_tType As Xml.XmlElement
        Dim l_tPriorities As Xml.XmlElement
        Dim l_tPrioritiesValues As Xml.XmlElement
        Dim l_tPrioritiesStates As Xml.XmlElement

        Dim l_nOut As Byte
        Dim l_prioritiesValuesTab As String
        Dim l_prioritiesStatesTab As String

        p_sErrMsg = ""

        Try
            For l_nIn = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1

                ' Disabled inputs are left out. LoadInsParams does not require them, because their
                ' state slots are pre-marked.
                If (p_tXX3XXXParams.m_tConfig.m_tAudioInsEnable(l_nIn) = False) Then GoTo ContinueSaveInsParams

                l_tIn = p_tXmlDoc.CreateElement("INPUT")
                l_tIn.SetAttribute("index", l_nIn.ToString())
                If p_bForDisplay Then l_tIn.SetAttribute("label", Main.g_tTranslations.m_sIn_i_Txt.Replace("%sInIndex%", (l_nIn + 1).ToString))

                l_tInName = p_tXmlDoc.CreateElement("NAME")
                l_tInName.InnerText = p_tXX3XXXParams.m_tAudioInputs(l_nIn).m_sName
                l_tIn.AppendChild(l_tInName)


                l_tVolume = p_tXmlDoc.CreateElement("VOLUME")
                If p_bForDisplay Then
                    l_tVolume.SetAttribute("label", Main.g_tTranslations.m_sVolumeTxt)
                    l_tVolume.SetAttribute("unit", "dB")
                End If
                l_tVolume.InnerText = p_tXX3XXXParams.m_tAudioInputs(l_nIn).m_tVolume.m_nLevel.ToString()
                l_tIn.AppendChild(l_tVolume)

                l_tInAudioVolMute = p_tXmlDoc.CreateElement("MUTE")
                If p_bForDisplay Then
                    l_tInAudioVolMute.SetAttribute( _
                        "label", _
                        Main.g_tTranslations.m_sMuteTxt)
                    ' Convert.ToByte(Boolean) gives 0 for False and 1 for True, which picks the no
                    ' or yes entry from the two-entry table.
                    l_tInAudioVolMute.InnerText = Main.g_tTranslations.m_sYesNoTxt(Convert.ToByte(p_tXX3XXXParams.m_tAudioInputs(l_nIn).m_tVolume.m_bMute))
                Else
                    ' Machine mode writes the flag as "0" or "1", the numeric form LoadInsParams
                    ' expects.
                    l_tInAudioVolMute.InnerText = Convert.ToByte(p_tXX3XXXParams.m_tAudioInputs(l_nIn).m_tVolume.m_bMute).ToString()
                End If
                l_tIn.AppendChild(l_tInAudioVolMute)

                l_tBass = p_tXmlDoc.CreateElement("BASS")
                If p_bForDisplay Then
                    l_tBass.SetAttribute("label", Main.g_tTranslations.m_sBassTxt)
                    l_tBass.SetAttribute("unit", "dB")
                End If
                l_tBass.InnerText = p_tXX3XXXParams.m_tAudioInputs(l_nIn).m_tBassTreble.m_nBass.ToString
                l_tIn.AppendChild(l_tBass)

                l_tTreble = p_tXmlDoc.CreateElement("TREBLE")
                If p_bForDisplay Then
                    l_tTreble.SetAttribute("label", Main.g_tTranslations.m_sTrebleTxt)
                    l_tTreble.SetAttribute("unit", "dB")
                End If
                l_tTreble.InnerText = p_tXX3XXXParams.m_tAudioInputs(l_nIn).m_tBassTreble.m_nTreble.ToString
                l_tIn.AppendChild(l_tTreble)

                l_tNoiseGate = p_tXmlDoc.CreateElement("NOISE_GATE")

                l_tNoiseGateLevel = p_tXmlDoc.CreateElement("LEVEL")
                If p_bForDisplay Then
                    l_tNoiseGateLevel.SetAttribute("label", Main.g_tTranslations.m_sNoiseGateLevelTxt)
                    l_tNoiseGateLevel.SetAttribute("unit", "dBm")
                End If
                l_tNoiseGateLevel.InnerText = p_tXX3XXXParams.m_tAudioInputs(l_nIn).m_tNoiseGate.m_nLevel.ToString
                l_tNoiseGate.AppendChild(l_tNoiseGateLevel)

                l_tNoiseGateState = p_tXmlDoc.CreateElement("STATE")
                If p_bForDisplay Then
                    l_tNoiseGateState.SetAttribute("label", Main.g_tTranslations.m_sNoiseGateStateTxt)
                    l_tNoiseGateState.InnerText = Main.g_tTranslations.m_sOnOffTxt(Convert.ToByte(p_tXX3XXXParams.m_tAudioInputs(l_nIn).m_tNoiseGate.m_bState))
                Else
                    l_tNoiseGateState.InnerText = Convert.ToByte(p_tXX3XXXParams.m_tAudioInputs(l_nIn).m_tNoiseGate.m_bState).ToString
                End If
                l_tNoiseGate.AppendChild(l_tNoiseGateState)

                l_tIn.AppendChild(l_tNoiseGate)

                l_tType = p_tXmlDoc.CreateElement("TYPE")
                If p_bForDisplay Then
                    l_tType.SetAttribute("label", Main.g_tTranslations.m_sTypeTxt)

                    'Si la source est de type tel, afficher comme type 'Divers'
                    If p_tXX3XXXParams.m_tSourcesTypes(l_nIn) = SOURCE_TYPE_T.SOURCE_TYPE_EXTERN Then
                        l_tType.InnerText = Main.g_tTranslations.m_sSourceTypeListTxt(Main.g_tTranslations.m_sSourceTypeListTxt.Length - 1)
                    Else
                        l_tType.InnerText = Main.g_tTranslations.m_sSourceTypeListTxt(p_tXX3XXXParams.m_tSourcesTypes(l_nIn))
                    End If
                Else
                    ' Machine mode writes the numeric type that LoadInsParams stores in
                    ' m_tSourcesTypes.
                    l_tType.InnerText = Convert.ToByte(p_tXX3XXXParams.m_tSourcesTypes(l_nIn)).ToString()
                End If
                l_tIn.AppendChild(l_tType)

                l_tPriorities = p_tXmlDoc.CreateElement("PRIORITIES")
                If p_bForDisplay Then
                    l_tPriorities.SetAttribute( _
                        "label", _
                        Main.g_tTranslations.m_sPrioritiesTxt)
                End If
                l_tPrioritiesValues = p_tXmlDoc.CreateElement("VALUES")
                l_tPrioritiesStates = p_tXmlDoc.CreateElement("STATES")

                l_prioritiesValuesTab = ""
                l_prioritiesStatesTab = ""
                ' In machine mode, values and states go to separate comma lists with one entry per
                ' output; with 2 outputs this gives VALUES "2,0" and STATES "1,0". In display
                ' mode, each output's value and on/off state are combined into VALUES, and STATES
                ' is left empty.
                For l_nOut = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1
                    If (p_bForDisplay) Then

                        If (l_prioritiesValuesTab <> "") Then
                            l_prioritiesValuesTab = l_prioritiesValuesTab & ", " & "    "
                        End If
                        ' The output label is 1-based, followed by a colon and the priority value
                        ' for this output and input pair.
                        l_prioritiesValuesTab = l_prioritiesValuesTab & Main.g_tTranslations.m_sOut_i_Txt.Replace("%sOutIndex%", (l_nOut + 1).ToString()) & ":" & p_tXX3XXXParams.m_tPriorities(l_nOut, l_nIn).m_nValue.ToString()
                        l_prioritiesValuesTab = l_prioritiesValuesTab & "(" & Main.g_tTranslations.m_sOnOffTxt(Convert.ToByte(p_tXX3XXXParams.m_tPriorities(l_nOut, l_nIn).m_bState)) & ")"
                    Else
                        If (l_prioritiesValuesTab <> "") Then
                            l_prioritiesValuesTab = l_prioritiesValuesTab & ","
                        End If
                        ' The comma goes before every entry except the first, so the list has
                        ' exactly XX3XXX_NB_MAX_AUDIO_OUTPUTS entries and no trailing comma.
                        l_prioritiesValuesTab = l_prioritiesValuesTab & p_tXX3XXXParams.m_tPriorities(l_nOut, l_nIn).m_nValue.ToString()

                        If (l_prioritiesStatesTab <> "") Then
                            l_prioritiesStatesTab = l_prioritiesStatesTab & ","
                        End If
                        l_prioritiesStatesTab = l_prioritiesStatesTab & Convert.ToByte(p_tXX3XXXParams.m_tPriorities(l_nOut, l_nIn).m_bState).ToString()
                    End If
                Next
                l_tPrioritiesValues.InnerText = l_prioritiesValuesTab
                l_tPrioritiesStates.InnerText = l_prioritiesStatesTab
                l_tPriorities.AppendChild(l_tPrioritiesValues)
                l_tPriorities.AppendChild(l_tPrioritiesStates)
                l_tIn.AppendChild(l_tPriorities)


                ' The INPUT is appended only after all its children are built. An exception inside
                ' the Try drops it and returns False.
                p_tIns.AppendChild(l_tIn)

ContinueSaveInsParams:
            Next

        Catch Ex As Exception
            GoTo SaveParamsErr
        End Try

        SaveInsParams = True

        Exit Function

SaveParamsErr:
        p_sErrMsg = Main.g_tTranslations.m_sSaveInsParamsErrTxt
        SaveInsParams = False

    End Function

    ''' <summary>
    ''' Writes one OUTPUT per enabled output with every PEQ band, the delay, the crystal settings
    ''' and the test-signal state. Machine mode matches what LoadOutsParams requires. This function
    ''' has no handler of its own, so an exception reaches the one in
    ''' SaveXX3XXXCurrParamsIntoXmlDoc.
    ''' </summary>
    Private Function SaveOutsParams(ByVal p_tXmlDoc As Xml.XmlDocument, ByRef p_tOuts As Xml.XmlNode, ByVal p_tXX3XXXParams As XX3XXXDefs.XX3XXX_PARAMS_T, ByVal p_bForDisplay As Boolean, ByRef p_sErrMsg As String) As Boolean
        Dim l_nOut As Byte
        Dim l_nBand As Byte
        Dim l_tOut As Xml.XmlElement
        Dim l_tOutName As Xml.XmlElement
        Dim l_tVolume As Xml.XmlElement
        Dim l_tOutAudioVolLevel As Xml.XmlElement
        Dim l_tOutAudioVolMute As Xml.XmlElement
        Dim l_tPEQ As Xml.XmlElement
        Dim l_tPEQBand As Xml.XmlElement
        Dim l_tPEQBandFreq As Xml.XmlElement
        Dim l_tPEQBandGain As Xml.XmlElement
        Dim l_tPEQBandQ As Xml.XmlElement
        Dim l_tDelayElement As Xml.XmlElement
        Dim l_tDelayUnit As Xml.XmlElement
        Dim l_tDelayValue As Xml.XmlElement
        Dim l_tDelayState As Xml.XmlElement
        Dim l_tTraitContainer As Xml.XmlElement
        Dim l_tTraitType As Xml.XmlElement
        Dim l_tTraitState As Xml.XmlElement
        Dim l_tSignalTest As Xml.XmlElement

        p_sErrMsg = ""

        For l_nOut = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1

            ' Disabled outputs are omitted, matching the pre-marked slots in LoadOutsParams.
            If (p_tXX3XXXParams.m_tConfig.m_tAudioOutsEnable(l_nOut) = False) Then GoTo ContinueSaveOutsParams

            l_tOut = p_tXmlDoc.CreateElement("OUTPUT")
            l_tOut.SetAttribute("index", l_nOut.ToString())
            If p_bForDisplay Then l_tOut.SetAttribute("label", Main.g_tTranslations.m_sOut_i_Txt.Replace("%sOutIndex%", (l_nOut + 1).ToString))

            l_tOutName = p_tXmlDoc.CreateElement("NAME")
            l_tOutName.InnerText = p_tXX3XXXParams.m_tAudioOutputs(l_nOut).m_sName
            l_tOut.AppendChild(l_tOutName)

            l_tVolume = p_tXmlDoc.CreateElement("VOLUME")
            If p_bForDisplay Then
                l_tVolume.SetAttribute("label", Main.g_tTranslations.m_sVolumeTxt)
                l_tVolume.SetAttribute("unit", "dB")
            End If
            l_tVolume.InnerText = p_tXX3XXXParams.m_tAudioOutputs(l_nOut).m_tVolume.m_nLevel.ToString()
            l_tOut.AppendChild(l_tVolume)

            l_tOutAudioVolMute = p_tXmlDoc.CreateElement("MUTE")
            If p_bForDisplay Then
                l_tOutAudioVolMute.SetAttribute( _
                    "label", _
                    Main.g_tTranslations.m_sMuteTxt)
                l_tOutAudioVolMute.InnerText = Main.g_tTranslations.m_sYesNoTxt(Convert.ToByte(p_tXX3XXXParams.m_tAudioOutputs(l_nOut).m_tVolume.m_bMute))
            Else
                l_tOutAudioVolMute.InnerText = Convert.ToByte(p_tXX3XXXParams.m_tAudioOutputs(l_nOut).m_tVolume.m_bMute).ToString()
            End If
            l_tOut.AppendChild(l_tOutAudioVolMute)

            l_tPEQ = p_tXmlDoc.CreateElement("PEQ")

            ' Every band is written for each enabled output, because LoadOutsParams requires the
            ' full set with each index once.
            For l_nBand = 0 To XX3XXX_NB_MAX_PEQ_BANDS - 1
                l_tPEQBand = p_tXmlDoc.CreateElement("BAND")
                l_tPEQBand.SetAttribute("index", l_nBand.ToString)
                If p_bForDisplay Then l_tPEQBand.SetAttribute("label", Main.g_tTranslations.m_sPEQTxt & " " & Main.g_tTranslations.m_sBandTxt.Replace("%sBandIndex%", (l_nBand + 1).ToString))

                l_tPEQBandFreq = p_tXmlDoc.CreateElement("FREQUENCY")
                If p_bForDisplay Then
                    l_tPEQBandFreq.SetAttribute("unit", "Hz")
                End If
                l_tPEQBandFreq.InnerText = p_tXX3XXXParams.m_tAudioOutputs(l_nOut).m_tPEQ.m_tPEQBands(l_nBand).m_nFrequency.ToString
                l_tPEQBand.AppendChild(l_tPEQBandFreq)

                l_tPEQBandQ = p_tXmlDoc.CreateElement("Q")
                ' Q is written through the default Single.ToString.
                l_tPEQBandQ.InnerText = p_tXX3XXXParams.m_tAudioOutputs(l_nOut).m_tPEQ.m_tPEQBands(l_nBand).m_nQ.ToString
                l_tPEQBand.AppendChild(l_tPEQBandQ)

                l_tPEQBandGain = p_tXmlDoc.CreateElement("GAIN")
                If p_bForDisplay Then
                    l_tPEQBandGain.SetAttribute("unit", "dB")
                End If
                l_tPEQBandGain.InnerText = p_tXX3XXXParams.m_tAudioOutputs(l_nOut).m_tPEQ.m_tPEQBands(l_nBand).m_nGain.ToString
                l_tPEQBand.AppendChild(l_tPEQBandGain)

                l_tPEQ.AppendChild(l_tPEQBand)

            Next
            l_tOut.AppendChild(l_tPEQ)


            l_tDelayElement = p_tXmlDoc.CreateElement("DELAY")

            l_tDelayUnit = p_tXmlDoc.CreateElement("UNIT")
            If p_bForDisplay Then
                ' Only the milliseconds and metres units produce text. Any other unit value leaves
                ' UNIT empty in display mode.
                Select Case p_tXX3XXXParams.m_tAudioOutputs(l_nOut).m_tDelay.m_tUnit
                    Case DELAY_UNIT_T.DELAY_UNIT_MS
                        l_tDelayUnit.InnerText = "ms"
                    Case DELAY_UNIT_T.DELAY_UNIT_M
                        l_tDelayUnit.InnerText = "m"
                End Select
            Else
                ' The enum's byte value is converted implicitly to text, which LoadOutsParams
                ' casts back to DELAY_UNIT_T.
                l_tDelayUnit.InnerText = Convert.ToByte(p_tXX3XXXParams.m_tAudioOutputs(l_nOut).m_tDelay.m_tUnit)
            End If

            l_tDelayElement.AppendChild(l_tDelayUnit)

            l_tDelayValue = p_tXmlDoc.CreateElement("VALUE")
            If p_bForDisplay Then
                l_tDelayValue.SetAttribute("label", Main.g_tTranslations.m_sDelayValueTxt)
            End If
            l_tDelayValue.InnerText = p_tXX3XXXParams.m_tAudioOutputs(l_nOut).m_tDelay.m_nValue.ToString
            l_tDelayElement.AppendChild(l_tDelayValue)

            l_tDelayState = p_tXmlDoc.CreateElement("STATE")
            If p_bForDisplay Then
                l_tDelayState.SetAttribute("label", Main.g_tTranslations.m_sDelayStateTxt)
                l_tDelayState.InnerText = Main.g_tTranslations.m_sOnOffTxt(Convert.ToByte(p_tXX3XXXParams.m_tAudioOutputs(l_nOut).m_tDelay.m_bState))
            Else
                l_tDelayState.InnerText = Convert.ToByte(p_tXX3XXXParams.m_tAudioOutputs(l_nOut).m_tDelay.m_bState).ToString()
            End If

            l_tDelayElement.AppendChild(l_tDelayState)
            l_tOut.AppendChild(l_tDelayElement)

            l_tTraitContainer = p_tXmlDoc.CreateElement("CRYSTAL")
            l_tTraitType = p_tXmlDoc.CreateElement("CODETYPE")
            If p_bForDisplay Then
                l_tTraitType.SetAttribute("label", AudioOutputTranslations.GetInstance(Main.g_tCurrLanguage).m_sCoefTxt)
                Dim l_nCodeType As UInt16 = p_tXX3XXXParams.m_tAudioOutputs(l_nOut).m_tCrystal.m_nCodeType
                ' Starts with the translated none text. A nonzero code is then looked up in Main's
                ' processing list, where the last matching entry's ProcessType wins. If no entry
                ' matches, the text is still the none text and is replaced by the unknown-crystal
                ' text.
                l_tTraitType.InnerText = AudioOutputTranslations.GetInstance(Main.g_tCurrLanguage).m_sNoneMSTxt
                If l_nCodeType <> 0 Then
                    For Each oTraitAcoustique As TraitementAccoustique In Main.g_HpsBouyers
                        If oTraitAcoustique.CodeType = l_nCodeType Then
                            l_tTraitType.InnerText = oTraitAcoustique.ProcessType
                        End If

                    Next
                    If l_tTraitType.InnerText = AudioOutputTranslations.GetInstance(Main.g_tCurrLanguage).m_sNoneMSTxt Then
                        l_tTraitType.InnerText = AudioOutputTranslations.GetInstance(Main.g_tCurrLanguage).m_sHpCrystalUnknow
                    End If
                End If
            Else
                ' Machine mode writes the raw code. LoadOutsParams later checks it against the
                ' processing list of whatever device is current at load time.
                l_tTraitType.InnerText = p_tXX3XXXParams.m_tAudioOutputs(l_nOut).m_tCrystal.m_nCodeType.ToString
            End If
            l_tTraitContainer.AppendChild(l_tTraitType)

            l_tTraitState = p_tXmlDoc.CreateElement("STATE")
            If p_bForDisplay Then
                l_tTraitState.SetAttribute("label", Main.g_tTranslations.m_sCrystalState)
                l_tTraitState.InnerText = Main.g_tTranslations.m_sOnOffTxt(Convert.ToByte(p_tXX3XXXParams.m_tAudioOutputs(l_nOut).m_tCrystal.m_bState))
            Else
                l_tTraitState.InnerText = Convert.ToByte(p_tXX3XXXParams.m_tAudioOutputs(l_nOut).m_tCrystal.m_bState).ToString()
            End If
            l_tTraitContainer.AppendChild(l_tTraitState)

            l_tOut.AppendChild(l_tTraitContainer)

            l_tSignalTest = p_tXmlDoc.CreateElement("TEST_SIGNAL_STATE")
            If p_bForDisplay Then
                l_tSignalTest.SetAttribute("label", Main.g_tTranslations.m_sTestSignalStateTxt)
                ' Display mode takes the test-signal text from Main for this output index, not
                ' from m_tSignalTestState in the structure.
                l_tSignalTest.InnerText = Main.GetCurrXX3XXXOutTestSignalStateTxt(l_nOut)
            Else
                l_tSignalTest.InnerText = Convert.ToByte(p_tXX3XXXParams.m_tAudioOutputs(l_nOut).m_tSignalTestState).ToString()
            End If
            l_tOut.AppendChild(l_tSignalTest)

            p_tOuts.AppendChild(l_tOut)

ContinueSaveOutsParams:
        Next

        SaveOutsParams = True

        Exit Function

    End Function

    ''' <summary>
    ''' Writes every group from 0 to XX3XXX_NB_MAX_GROUPS - 1, with no enable check, because
    ''' LoadGroupsParams requires the complete set. In display mode OUTS lists the member outputs by
    ''' 1-based label, or the empty text when there are none.
    ''' </summary>
    Private Function SaveGroupsParams(ByVal p_tXmlDoc As Xml.XmlDocument, ByRef p_tGroups As Xml.XmlNode, ByVal p_tGroupsParams() As XX3XXXDefs.tGroup, ByVal p_bForDisplay As Boolean, ByRef p_sErrMsg As String) As Boolean
        Dim l_tOutTabTxt As String = ""
        Dim l_nGroup As Byte
        Dim l_tGroup As Xml.XmlElement
        Dim l_tGroupName As Xml.XmlElement
        Dim l_tGroupOuts As Xml.XmlElement

        p_sErrMsg = ""

        For l_nGroup = 0 To XX3XXX_NB_MAX_GROUPS - 1
            l_tGroup = p_tXmlDoc.CreateElement("GROUP")
            l_tGroup.SetAttribute("index", l_nGroup.ToString())
            If p_bForDisplay Then l_tGroup.SetAttribute("label", Main.g_tTranslations.m_sGroup_i_Txt.Replace("%sGroupIndex%", (l_nGroup + 1).ToString))

            l_tGroupName = p_tXmlDoc.CreateElement("NAME")
            l_tGroupName.InnerText = p_tGroupsParams(l_nGroup).m_sName
            l_tGroup.AppendChild(l_tGroupName)

            l_tGroupOuts = p_tXmlDoc.CreateElement("OUTS")
            ' This name text is replaced in both branches below before the element is appended.
            l_tGroupOuts.InnerText = p_tGroupsParams(l_nGroup).m_sName

            If p_bForDisplay Then
                l_tOutTabTxt = ""
                Dim l_nOut As Byte
                For l_nOut = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1
                    If p_tGroupsParams(l_nGroup).m_bOutTab(l_nOut) Then
                        If l_tOutTabTxt <> "" Then
                            l_tOutTabTxt = l_tOutTabTxt & ", " & "    "
                        End If
                        l_tOutTabTxt = l_tOutTabTxt & Main.g_tTranslations.m_sOut_i_Txt.Replace("%sOutIndex%", (l_nOut + 1).ToString)
                    End If
                Next

                ' A group with no member outputs shows the translated empty text instead of a
                ' blank.
                If l_tOutTabTxt = "" Then
                    l_tOutTabTxt = Main.g_tTranslations.m_sEmptyTxt
                End If

                l_tGroupOuts.InnerText = l_tOutTabTxt
            Else
                ' The first flag is written bare and each later one is prefixed with a comma.
                ' With 4 outputs, where outputs 1 and 3 belong to the group, this gives
                ' "1,0,1,0". That is exactly the XX3XXX_NB_MAX_AUDIO_OUTPUTS entries LoadGroupsParams
                ' requires.
                l_tGroupOuts.InnerText = Convert.ToByte(p_tGroupsParams(l_nGroup).m_bOutTab(0)).ToString
                Dim l_nOut As Byte
                For l_nOut = 1 To XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1
                    l_tGroupOuts.InnerText &= "," & Convert.ToByte(p_tGroupsParams(l_nGroup).m_bOutTab(l_nOut)).ToString
                Next
            End If

            l_tGroup.AppendChild(l_tGroupOuts)
            p_tGroups.AppendChild(l_tGroup)
        Next

        SaveGroupsParams = True

        Exit Function
    End Function

    ''' <summary>
    ''' Writes every entry and every key so that LoadGX3016sParams finds the exact counts it
    ''' requires.
    ''' </summary>
    Private Function SaveGX3016sParams(ByVal p_tXmlDoc As Xml.XmlDocument, ByRef p_tGX3016s As Xml.XmlNode, ByVal p_tGX3016sParams() As XX3XXXDefs.tGX3016, ByVal p_bForDisplay As Boolean, ByRef p_sErrMsg As String) As Boolean
        Dim l_tOutTabTxt As String = ""
        Dim l_nGX3016 As Byte
        Dim l_tGX3016 As Xml.XmlElement
        Dim l_nKey As Byte
        Dim l_tKey As Xml.XmlElement
        Dim l_tGX3016KeyFunc As Xml.XmlElement
        Dim l_tGX3016KeyOutGrp As Xml.XmlElement
        Dim l_tGX3016Keys As Xml.XmlElement

        p_sErrMsg = ""

        For l_nGX3016 = 0 To XX3XXX_NB_MAX_GX3016 - 1
            l_tGX3016 = p_tXmlDoc.CreateElement("GX3016")
            l_tGX3016.SetAttribute("index", l_nGX3016.ToString())
            If p_bForDisplay Then _
                l_tGX3016.SetAttribute("label", Main.g_tTranslations.m_sGX3016Txt.Replace("%sGX3016Index%", (l_nGX3016 + 1).ToString))

            l_tGX3016Keys = p_tXmlDoc.CreateElement("KEYS")

            For l_nKey = 0 To XX3XXX_NB_MAX_GX3016_KEYS - 1
                l_tKey = p_tXmlDoc.CreateElement("KEY")
                l_tKey.SetAttribute("index", l_nKey.ToString())
                If p_bForDisplay Then l_tKey.SetAttribute("label", Main.g_tTranslations.m_sKeyTxt.Replace("%sKeyIndex%", (l_nKey + 1).ToString))

                l_tGX3016KeyFunc = p_tXmlDoc.CreateElement("FUNCTION")
                If p_bForDisplay Then
                    ' Display mode uses the function code as an index into the translated
                    ' key-function list.
                    l_tGX3016KeyFunc.InnerText = Main.g_tTranslations.m_sGX3016KeysFuncsListTxt(p_tGX3016sParams(l_nGX3016).m_tGX3016KeysConfigs(l_nKey).m_nFuncCode)
                Else
                    l_tGX3016KeyFunc.InnerText = p_tGX3016sParams(l_nGX3016).m_tGX3016KeysConfigs(l_nKey).m_nFuncCode.ToString()
                End If
                l_tKey.AppendChild(l_tGX3016KeyFunc)

                l_tGX3016KeyOutGrp = p_tXmlDoc.CreateElement("OUT_GROUP")
                If p_bForDisplay Then
                    ' Display mode reads OUT_GROUP according to the function code: 0 is not
                    ' applicable, 1 is an output number, and any other code is a group number. The
                    ' stored number is inserted as it is, without the +1 used for the index
                    ' labels.
                    If p_tGX3016sParams(l_nGX3016).m_tGX3016KeysConfigs(l_nKey).m_nFuncCode = 0 Then
                        l_tGX3016KeyOutGrp.InnerText = Main.g_tTranslations.m_sNATxt
                    ElseIf p_tGX3016sParams(l_nGX3016).m_tGX3016KeysConfigs(l_nKey).m_nFuncCode = 1 Then
                        l_tGX3016KeyOutGrp.InnerText = Main.g_tTranslations.m_sOut_i_Txt.Replace("%sOutIndex%", _
                                                                                  p_tGX3016sParams(l_nGX3016).m_tGX3016KeysConfigs(l_nKey).m_nOutNum.ToString())
                    Else
                        l_tGX3016KeyOutGrp.InnerText = Main.g_tTranslations.m_sGroup_i_Txt.Replace("%sGroupIndex%", _
                                                                                  p_tGX3016sParams(l_nGX3016).m_tGX3016KeysConfigs(l_nKey).m_nOutNum.ToString())
                    End If
                Else
                    ' Machine mode writes the stored number, which LoadGX3016sParams reads back
                    ' into m_nOutNum.
                    l_tGX3016KeyOutGrp.InnerText = p_tGX3016sParams(l_nGX3016).m_tGX3016KeysConfigs(l_nKey).m_nOutNum.ToString()
                End If
                l_tKey.AppendChild(l_tGX3016KeyOutGrp)

                l_tGX3016Keys.AppendChild(l_tKey)
            Next

            l_tGX3016.AppendChild(l_tGX3016Keys)
            p_tGX3016s.AppendChild(l_tGX3016)
        Next

        SaveGX3016sParams = True

        Exit Function
    End Function


    ''' <summary>
    ''' Writes one GPI per enabled GPI. ConvertFuncCodeToIndexes is called for every GPI, but its
    ''' results are used only by the display branches: one to pick the function text, and the
    ''' selection type to decide between an output label, a group label and the not-applicable text.
    ''' </summary>
    Private Function SaveGPIsParams(ByVal p_tXmlDoc As Xml.XmlDocument, ByRef p_tGPIs As Xml.XmlNode, ByVal p_tXX3XXXConfig As XX3XXX_CONFIG_T, _
                                   ByVal p_tGPIsParams() As XX3XXXDefs.tGPIConfig, ByVal p_bForDisplay As Boolean, ByRef p_sErrMsg As String) As Boolean
        Dim l_tSelectionType As SELECTION_TYPE_T
        Dim l_nGPINum As Byte
        Dim l_nOutNum As Byte
        Dim l_nINum As Integer
        Dim l_tGPI As Xml.XmlElement
        Dim l_tGPIFunc As Xml.XmlElement
        Dim l_tGPIOutGrp As Xml.XmlElement


        p_sErrMsg = ""

        For l_nGPINum = 0 To XX3XXX_NB_MAX_GPIS - 1

            If (p_tXX3XXXConfig.m_tGPIsEnable(l_nGPINum) = False) Then GoTo ContinueSaveGPIsParams

            l_tGPI = p_tXmlDoc.CreateElement("GPI")
            l_tGPI.SetAttribute("index", l_nGPINum.ToString())
            If p_bForDisplay Then l_tGPI.SetAttribute("label", Main.g_tTranslations.m_sGPITxt.Replace("%sGPIIndex%", (l_nGPINum + 1).ToString))

            ' l_nOutNum here is the first result of ConvertFuncCodeToIndexes, computed from the
            ' function code and the stored number. It is not the stored number itself, which the
            ' OUT_GROUP branch uses.
            CTabGPIs.ConvertFuncCodeToIndexes(p_tXX3XXXConfig.m_tNbAudioIns, p_tXX3XXXConfig.m_tNbAudioOuts, p_tGPIsParams(l_nGPINum).m_tFuncCode, p_tGPIsParams(l_nGPINum).m_nOutNum, l_nOutNum, l_nINum, l_tSelectionType)

            l_tGPIFunc = p_tXmlDoc.CreateElement("FUNCTION")
            If p_bForDisplay Then
                l_tGPIFunc.InnerText = CTabGPIs.GetFuncTypeTxt(Main.g_tTranslations, l_nOutNum).ToString()
            Else
                ' Machine mode writes the raw enum byte, which LoadGPIsParams casts back to
                ' GPI_FUNCTION_CODE_T.
                l_tGPIFunc.InnerText = Convert.ToByte(p_tGPIsParams(l_nGPINum).m_tFuncCode).ToString()
            End If
            l_tGPI.AppendChild(l_tGPIFunc)

            l_tGPIOutGrp = p_tXmlDoc.CreateElement("OUT_GROUP")
            If p_bForDisplay Then
                Dim l_sGpiOutGrpTxt As String = ""

                ' The stored number is shown as an output or group according to the selection
                ' type. Any other selection type shows the not-applicable text.
                Select Case l_tSelectionType
                    Case SELECTION_TYPE_T.SELECTION_TYPE_BY_OUT
                        l_sGpiOutGrpTxt = Main.g_tTranslations.m_sOut_i_Txt.Replace("%sOutIndex%", p_tGPIsParams(l_nGPINum).m_nOutNum.ToString())
                    Case SELECTION_TYPE_T.SELECTION_TYPE_BY_GROUP
                        l_sGpiOutGrpTxt = Main.g_tTranslations.m_sGroup_i_Txt.Replace("%sGroupIndex%", p_tGPIsParams(l_nGPINum).m_nOutNum.ToString())
                    Case Else
                        l_sGpiOutGrpTxt = Main.g_tTranslations.m_sNATxt
                End Select

                l_tGPIOutGrp.InnerText = l_sGpiOutGrpTxt
            Else
                l_tGPIOutGrp.InnerText = p_tGPIsParams(l_nGPINum).m_nOutNum.ToString()
            End If
            l_tGPI.AppendChild(l_tGPIOutGrp)

            p_tGPIs.AppendChild(l_tGPI)

ContinueSaveGPIsParams:
        Next

        SaveGPIsParams = True

        Exit Function
    End Function

    ''' <summary>
    ''' Writes one GPO per enabled GPO. As in SaveGPIsParams, the conversion results feed only the
    ''' display branches, where they pick the function text, whether INS is shown and whether OUT is
    ''' shown.
    ''' </summary>
    Private Function SaveGPOsParams(ByVal p_tXmlDoc As Xml.XmlDocument, ByRef p_tGPOs As Xml.XmlNode, ByVal p_tXX3XXXConfig As XX3XXX_CONFIG_T, _
                                   ByVal p_tGPOsParams() As XX3XXXDefs.tGPOConfig, ByVal p_bForDisplay As Boolean, ByRef p_sErrMsg As String) As Boolean
        Dim l_tSelectionType As SELECTION_TYPE_T
        Dim l_nGPONum As Byte
        Dim l_nOutNum As Byte
        Dim l_nInsNum As Integer
        Dim l_tInsWordTxt As String = ""
        Dim l_tGPO As Xml.XmlElement
        Dim l_tGPOFunc As Xml.XmlElement
        Dim l_tGPOInsWord As Xml.XmlElement
        Dim l_tGPOOutNum As Xml.XmlElement
        p_sErrMsg = ""

        For l_nGPONum = 0 To XX3XXX_NB_MAX_GPOS - 1

            If (p_tXX3XXXConfig.m_tGPOsEnable(l_nGPONum) = False) Then GoTo ContinueSaveGPOsParams

            l_tGPO = p_tXmlDoc.CreateElement("GPO")
            l_tGPO.SetAttribute("index", l_nGPONum.ToString())
            If p_bForDisplay Then l_tGPO.SetAttribute("label", Main.g_tTranslations.m_sGPOTxt.Replace("%sGPOIndex%", (l_nGPONum + 1).ToString))


            CTabGPOs.ConvertFuncCodeToIndexes(p_tGPOsParams(l_nGPONum).m_tFuncCode, p_tGPOsParams(l_nGPONum).m_nOutNum, l_nOutNum, l_nInsNum, l_tSelectionType)

            l_tGPOFunc = p_tXmlDoc.CreateElement("FUNCTION")
            If (p_bForDisplay) Then
                ' The first conversion result is used as an index into the translated GPO function
                ' list.
                l_tGPOFunc.InnerText = Main.g_tTranslations.m_sGPOsFuncsListTxt(l_nOutNum).ToString
            Else
                l_tGPOFunc.InnerText = Convert.ToByte(p_tGPOsParams(l_nGPONum).m_tFuncCode).ToString
            End If
            l_tGPO.AppendChild(l_tGPOFunc)


            l_tGPOInsWord = p_tXmlDoc.CreateElement("INS")
            If p_bForDisplay Then
                If l_tSelectionType = SELECTION_TYPE_T.SELECTION_TYPE_NONE Then
                    l_tGPOInsWord.InnerText = Main.g_tTranslations.m_sNATxt
                Else
                    l_tInsWordTxt = ""
                    Dim l_nIn As Byte
                    For l_nIn = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1
                        ' INS is a bit mask with bit n for input n. A mask of 5 (binary 101) lists
                        ' inputs 1 and 3 by their 1-based labels, and a mask of 0 gives the empty
                        ' text.
                        If (p_tGPOsParams(l_nGPONum).m_nInsNum And (1 << l_nIn)) <> 0 Then
                            If (l_tInsWordTxt <> "") Then
                                l_tInsWordTxt = l_tInsWordTxt & ", " & "    "
                            End If
                            l_tInsWordTxt = l_tInsWordTxt & Main.g_tTranslations.m_sIn_i_Txt.Replace("%sInIndex%", (l_nIn + 1).ToString())
                        End If
                    Next

                    If l_tInsWordTxt = "" Then
                        l_tInsWordTxt = Main.g_tTranslations.m_sEmptyTxt
                    End If
                    l_tGPOInsWord.InnerText = l_tInsWordTxt
                End If
            Else
                ' Machine mode writes the whole mask as one decimal byte, for example "5", which
                ' LoadGPOsParams reads back into m_nInsNum.
                l_tGPOInsWord.InnerText = p_tGPOsParams(l_nGPONum).m_nInsNum.ToString()
            End If
            l_tGPO.AppendChild(l_tGPOInsWord)

            l_tGPOOutNum = p_tXmlDoc.CreateElement("OUT")
            If p_bForDisplay Then
                Dim l_tGPOOutNumTxt As String = ""
                ' OUT is shown only when the selection is by output. Every other selection type
                ' shows the not-applicable text.
                Select Case l_tSelectionType
                    Case SELECTION_TYPE_T.SELECTION_TYPE_BY_OUT
                        l_tGPOOutNumTxt = Main.g_tTranslations.m_sOut_i_Txt.Replace("%sOutIndex%", p_tGPOsParams(l_nGPONum).m_nOutNum.ToString())
                    Case Else
                        l_tGPOOutNumTxt = Main.g_tTranslations.m_sNATxt
                End Select

                l_tGPOOutNum.InnerText = l_tGPOOutNumTxt
            Else
                l_tGPOOutNum.InnerText = p_tGPOsParams(l_nGPONum).m_nOutNum.ToString()
            End If

            l_tGPO.AppendChild(l_tGPOOutNum)

            p_tGPOs.AppendChild(l_tGPO)

ContinueSaveGPOsParams:
        Next

        SaveGPOsParams = True
        Exit Function
    End Function

    ''' <summary>
    ''' Writes every source from 0 to XX3XXX_NB_MAX_MOD_DETECT_SOURCES - 1, because
    ''' LoadModDetectParams requires the complete set. TYPE holds the numeric type in both modes,
    ''' with the translated name added as a label in display mode. LoadModDetectParams accepts only
    ''' the music and speech detection types.
    ''' </summary>
    Private Function SaveModDetectParams(ByVal p_tXmlDoc As Xml.XmlDocument, ByRef p_tModDetect As Xml.XmlNode, ByVal p_tModDetectParams() As MOD_DETECT_PARAMS_T, _
                                         ByVal p_bForDisplay As Boolean, ByRef p_sErrMsg As String) As Boolean
        Dim l_nSource As Byte
        Dim l_tSource As Xml.XmlElement
        Dim l_tSourceType As Xml.XmlElement
        Dim l_tSourceTreshold As Xml.XmlElement
        Dim l_tSourceDetectTime As Xml.XmlElement
        Dim l_tSourceReleaseTime As Xml.XmlElement

        p_sErrMsg = ""

        For l_nSource = 0 To XX3XXX_NB_MAX_MOD_DETECT_SOURCES - 1
            l_tSource = p_tXmlDoc.CreateElement("SOURCE")
            l_tSource.SetAttribute("index", l_nSource.ToString())

            l_tSourceType = p_tXmlDoc.CreateElement("TYPE")
            If p_bForDisplay Then
                l_tSourceType.SetAttribute("label", _
                                           Main.g_tTranslations.m_sSourceTypeListTxt(p_tModDetectParams(l_nSource).m_tSourceType))
            End If
            ' The numeric type is written even in display mode, so the element text stays a number
            ' for either reader.
            l_tSourceType.InnerText = Convert.ToByte(p_tModDetectParams(l_nSource).m_tSourceType).ToString
            l_tSource.AppendChild(l_tSourceType)

            l_tSourceTreshold = p_tXmlDoc.CreateElement("THRESHOLD")
            If p_bForDisplay Then
                l_tSourceTreshold.SetAttribute("label", Main.g_tTranslations.m_sThresholdTxt)
                l_tSourceTreshold.SetAttribute("unit", "dBm")
            End If
            l_tSourceTreshold.InnerText = p_tModDetectParams(l_nSource).m_nThreshold.ToString
            l_tSource.AppendChild(l_tSourceTreshold)

            l_tSourceDetectTime = p_tXmlDoc.CreateElement("DETECT_TIME")
            If p_bForDisplay Then
                l_tSourceDetectTime.SetAttribute("label", Main.g_tTranslations.m_sDetectTimeTxt)
                l_tSourceDetectTime.SetAttribute("unit", "ms")
            End If
            ' The detect time is written as a Byte and the release time below as a UInt16,
            ' matching the types LoadModDetectParams parses.
            l_tSourceDetectTime.InnerText = p_tModDetectParams(l_nSource).m_nDetectTime.ToString
            l_tSource.AppendChild(l_tSourceDetectTime)

            l_tSourceReleaseTime = p_tXmlDoc.CreateElement("RELEASE_TIME")
            If p_bForDisplay Then
                l_tSourceReleaseTime.SetAttribute("label", Main.g_tTranslations.m_sReleaseTimeTxt)
                l_tSourceReleaseTime.SetAttribute("unit", "ms")
            End If
            l_tSourceReleaseTime.InnerText = p_tModDetectParams(l_nSource).m_nReleaseTime.ToString
            l_tSource.AppendChild(l_tSourceReleaseTime)

            p_tModDetect.AppendChild(l_tSource)
        Next

        SaveModDetectParams = True
        Exit Function
    End Function

#End Region

End Module
