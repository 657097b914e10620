' Copies a whole matrix configuration between the device and an in-memory XX3XXX_PARAMS_T, in
' either direction, by walking a fixed chain of states. REQImportModParams resets the structure to
' eight inputs and sixteen outputs and then reads each block from the device. REQExportModParams
' loads the caller's parameters and writes each block to the device. Both run
' ExecAutomateSequence, where each data state makes up to three driver attempts and leaves the
' attempt index in the shared m_nComErrorCounter; CheckRetriesCounter reads it to either advance
' the progress bar or route the machine to the error exit. After an import, CurrMatrixParams
' returns the filled structure.
Imports Common
Imports Common.XX3XXXDefs
Imports Common.GlobalDefs

''' <summary>
''' The action, state, retry counter and GX3016 index live in instance fields. Each REQ call
''' overwrites the action and the parameters, and STATE_BEGIN resets the counters before any driver
''' call.
''' </summary>
Public Class ImpExpModuleParams
  '---------------------------------------------------------------------------------------------------------------------------------------
  Private Enum STATE_T
    ''' <summary>
    ''' Listed in the order the machine visits them, but the order here drives nothing: each Case
    ''' assigns its successor explicitly, so inserting a state means changing the assignment in the
    ''' state before it.
    ''' </summary>
    STATE_BEGIN
    STATE_MATRIX_NAME
    ''' <summary>
    ''' Read-only state: export jumps over it without a driver call and without a progress step.
    ''' </summary>
    STATE_MATRIX_INFOS
    ''' <summary>
    ''' Read-only state like STATE_MATRIX_INFOS; export skips it the same way.
    ''' </summary>
    STATE_MATRIX_ID
    STATE_IN_NAMES
    STATE_OUT_NAMES
    STATE_GROUP_NAMES
    STATE_IN_VOLUME
    STATE_OUT_VOLUME
    STATE_IN_BASS_TREBLE
    STATE_NOISE_GATE
    STATE_OUT_PEQ
    STATE_DELAY
    STATE_CRYSTAL
    STATE_PRIORITIES
    STATE_SOURCE_TYPES
    STATE_GROUPS
    ''' <summary>
    ''' Entered twice in a row, once for GX3016 entry 0 and once for entry 1, without moving to
    ''' another state in between.
    ''' </summary>
    STATE_GX3016_KEYS_CONFIG
    STATE_GPIS_CONFIG
    STATE_GPOS_CONFIG
    STATE_MOD_DETECT_PARAMS
    STATE_OUT_TEST_SIGNAL
    ''' <summary>
    ''' The two exit states are the only ones whose Case returns from ExecAutomateSequence, and both
    ''' clear the progress bar first.
    ''' </summary>
    STATE_EXIT_ON_SUCCESS
    STATE_EXIT_ON_ERROR
  End Enum
  ''' <summary>
  ''' In every data state this decides the direction. Import fills local arrays with a driver Get
  ''' call and copies them into m_tXX3XXXParams. Export fills the arrays from m_tXX3XXXParams and
  ''' passes them to the matching Set call.
  ''' </summary>
  Private Enum ACTION_T
    ACTION_IMPORT
    ACTION_EXPORT
  End Enum
  '---------------------------------------------------------------------------------------------------------------------------------------
  Private m_nNbComErrorRetries As Byte = 2
  ''' <summary>
  ''' Also serves as the For variable of every retry loop, so after the loop it tells
  ''' CheckRetriesCounter how the call went. With m_nNbComErrorRetries = 2 there are three attempts:
  ''' 0 means success at the first try, 1 or 2 means success after retries, and 3 means the loop ran
  ''' out because all three attempts failed.
  ''' </summary>
  Private m_nComErrorCounter As Byte = 0
  ''' <summary>
  ''' Selects which of the two GX3016 entries the keys-config state works on. STATE_BEGIN sets it to
  ''' 0, and it is raised to 1 once entry 0 is done.
  ''' </summary>
  Private m_nGX3016Index As Byte
  ''' <summary>
  ''' Destination of an import and source of an export. After an import that stops on an error, it
  ''' still holds the blocks copied before the failing state.
  ''' </summary>
  Private m_tXX3XXXParams As XX3XXX_PARAMS_T
  ''' <summary>
  ''' Current step of ExecAutomateSequence. CheckRetriesCounter also writes it when it forces
  ''' STATE_EXIT_ON_ERROR.
  ''' </summary>
  Private m_tState As STATE_T
  ''' <summary>
  ''' Defaults to import; each REQ call sets it before the sequence starts.
  ''' </summary>
  Private m_tAction As ACTION_T = ACTION_T.ACTION_IMPORT
  '---------------------------------------------------------------------------------------------------------------------------------------
  Public ReadOnly Property CurrMatrixParams() As XX3XXX_PARAMS_T
    Get
      ' Returns the structure filled by the last import, or the one loaded by the last export.
      Return (m_tXX3XXXParams)
    End Get
  End Property
  '---------------------------------------------------------------------------------------------------------------------------------------

  ''' <summary>
  ''' Requests import module params
  ''' </summary>
  ''' <returns>Success/failure status code</returns>
  Public Function REQImportModParams() As Boolean

    '-------------------------------------------------------------------------
    m_tAction = ACTION_T.ACTION_IMPORT
    ' Resets the structure to an eight-input, sixteen-output layout before reading; the loops
    ' below index inputs 0 to 7 and outputs 0 to 15 to match. Import states skip disabled inputs
    ' and outputs, so those keep whatever this call set up.
    m_tXX3XXXParams.Initialize(XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_8, _
                               XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_16)

    '-------------------------------------------------------------------------
    Return (ExecAutomateSequence())
  End Function
  '---------------------------------------------------------------------------------------------------------------------------------------
  ''' <summary>
  ''' Requests export module params
  ''' </summary>
  ''' <param name="p_tXX3XXXParams">XX3XXX params</param>
  ''' <returns>Success/failure status code</returns>
  Public Function REQExportModParams(ByVal p_tXX3XXXParams As XX3XXX_PARAMS_T) As Boolean

    '-------------------------------------------------------------------------
    m_tAction = ACTION_T.ACTION_EXPORT
    ' Loads the caller's parameters into the field. From here on the export states read only
    ' m_tXX3XXXParams, including the enable flags that filter the PEQ and priority blocks.
    m_tXX3XXXParams.Initialize(p_tXX3XXXParams, False)
    ' Returns True only if the machine reaches STATE_EXIT_ON_SUCCESS. Outside the crystal step, a
    ' block whose attempts all fail ends the export, and the blocks sent before it stay written on
    ' the device.
    Return (ExecAutomateSequence())
  End Function
  '---------------------------------------------------------------------------------------------------------------------------------------
  ''' <summary>
  ''' Executes state machine import/export automation sequence
  ''' </summary>
  ''' <returns>Success/failure status code</returns>
  Private Function ExecAutomateSequence() As Boolean

    '-------------------------------------------------------------------------
    Dim bFinished As Boolean = False

    ' Every run starts from STATE_BEGIN, so the counters and the progress bar are reset each time.
    m_tState = STATE_T.STATE_BEGIN

    '-------------------------------------------------------------------------
    While (True)

      ' The While loop has no exit condition of its own; only the two exit states return. Every
      ' other Case either sets m_tState or leaves it unchanged to be handled again on the next
      ' pass.
      Select Case m_tState
        '======================================================================================================================
        Case STATE_T.STATE_BEGIN
          ' Clears the retry counter and restarts the GX3016 walk at entry 0, so values from a
          ' previous run do not carry over.
          m_nComErrorCounter = 0
          m_nGX3016Index = 0
          If (m_tAction = ACTION_T.ACTION_EXPORT) Then
            ' Progress total for export is 18 steps from the states that end in
            ' CheckRetriesCounter or an explicit increment (MATRIX_INFOS and MATRIX_ID are
            ' skipped). One more step comes per output in the crystal step: 18 + 16 = 34.
            Main.InitCtrlProgress(34)
          Else
            ' Progress total for import is the same 18 steps plus MATRIX_INFOS and MATRIX_ID,
            ' giving 20. The crystal import adds no step.
            Main.InitCtrlProgress(20)
          End If
          m_tState = STATE_T.STATE_MATRIX_NAME
        '======================================================================================================================
        Case STATE_T.STATE_MATRIX_NAME
          ' Starts empty so the import Get call has a string to fill; on export it carries the
          ' name to send.
          Dim l_sName As String = ""

          If (m_tAction = ACTION_T.ACTION_EXPORT) Then l_sName = m_tXX3XXXParams.m_tInfos.m_sName
          ' The retry pattern used by every state: a failed call jumps to the label, which records
          ' the error, and the loop tries again. A success leaves through Exit For with the
          ' counter still equal to the attempt index.
          For m_nComErrorCounter = 0 To m_nNbComErrorRetries
            If (m_tAction = ACTION_T.ACTION_IMPORT) Then
              ' The GoTo skips both the copy below and the Exit For, so a failed read never
              ' touches m_tXX3XXXParams.
              If (XX3XXXMatrixDriverApi.GetMatrixName(l_sName) = False) Then GoTo ProcessErrorCounter1
              m_tXX3XXXParams.m_tInfos.m_sName = l_sName
            Else
              If (XX3XXXMatrixDriverApi.SetMatrixName(l_sName) = False) Then GoTo ProcessErrorCounter1
            End If
            Exit For
' Reached only on failure. On the first failure (counter 0) it marks the link as disconnected;
' later failures in the same loop change nothing.
ProcessErrorCounter1:
            CheckRetriesCounterOnComError()
          Next
          ' Example: failures at attempts 0 and 1 and success at 2 leave the counter at 2, so the
          ' bar advances and the connected-after-retry colour is shown. Three failures leave 3,
          ' which sets STATE_EXIT_ON_ERROR; Continue While then reaches that state on the next
          ' pass.
          If (CheckRetriesCounter() = False) Then Continue While
          m_tState = STATE_T.STATE_MATRIX_INFOS
        '======================================================================================================================
        Case STATE_T.STATE_MATRIX_INFOS
          ' Export has nothing to send here, so it moves on without a driver call or progress
          ' step.
          If (m_tAction = ACTION_T.ACTION_EXPORT) Then
            m_tState = STATE_T.STATE_MATRIX_ID
            Continue While
          End If
          Dim l_nType As Byte
          For m_nComErrorCounter = 0 To m_nNbComErrorRetries
            ' Writes the firmware major and minor straight into the structure, where STATE_CRYSTAL
            ' later tests them. The type comes back as a byte and is cast to MATRIX_TYPE_T.
            If (CommonMatrixDriverApi.GetMatrixInfos(l_nType, _
                                                     m_tXX3XXXParams.m_tProperties.m_tFirmware.m_nMajor, _
                                                     m_tXX3XXXParams.m_tProperties.m_tFirmware.m_nMinor) = True) Then
              m_tXX3XXXParams.m_tProperties.m_tType = CType(l_nType, MATRIX_TYPE_T)
              Exit For
            End If
            ' The error path here is the fall-through after the If rather than a label; the retry
            ' effect is the same.
            CheckRetriesCounterOnComError()
          Next
          If (CheckRetriesCounter() = False) Then Continue While
          m_tState = STATE_T.STATE_MATRIX_ID
        '======================================================================================================================
        Case STATE_T.STATE_MATRIX_ID
          ' The identifier is only read, never written, so export skips this state.
          If (m_tAction = ACTION_T.ACTION_EXPORT) Then
            m_tState = STATE_T.STATE_IN_NAMES
            Continue While
          End If
          For m_nComErrorCounter = 0 To m_nNbComErrorRetries
            ' Writes the identifier straight into m_tProperties.m_nId. The inverted If puts the
            ' error call first, with the same retry effect as elsewhere.
            If (CommonMatrixDriverApi.GetMatrixId(m_tXX3XXXParams.m_tProperties.m_nId) = False) Then
              CheckRetriesCounterOnComError()
            Else
              Exit For
            End If
          Next
          If (CheckRetriesCounter() = False) Then Continue While
          m_tState = STATE_T.STATE_IN_NAMES
        '======================================================================================================================
        Case STATE_T.STATE_IN_NAMES
          ' One slot per audio input, index 0 to 7. On import the slots start as Nothing and are
          ' filled by the call below.
          Dim l_tNames(7) As String
          If (m_tAction = ACTION_T.ACTION_EXPORT) Then
            For l_nIndex As Byte = 0 To 7
              l_tNames(l_nIndex) = m_tXX3XXXParams.m_tAudioInputs(l_nIndex).m_sName
            Next
          End If
          For m_nComErrorCounter = 0 To m_nNbComErrorRetries
            If (m_tAction = ACTION_T.ACTION_IMPORT) Then
              ' Each name is its own argument, and the loop below reads all eight slots back after
              ' this call.
              If (XX3XXXMatrixDriverApi.GetInNames(l_tNames(0), _
                                                   l_tNames(1), _
                                                   l_tNames(2), _
                                                   l_tNames(3), _
                                                   l_tNames(4), _
                                                   l_tNames(5), _
                                                   l_tNames(6), _
                                                   l_tNames(7)) = False) Then GoTo ProcessErrorCounter2
              For l_nIndex As Byte = 0 To 7
                ' Only enabled inputs take the new name. Disabled inputs keep what Initialize
                ' left, even though the call returned a slot for them too.
                If (m_tXX3XXXParams.m_tConfig.m_tAudioInsEnable(l_nIndex) = False) Then Continue For
                m_tXX3XXXParams.m_tAudioInputs(l_nIndex).m_sName = l_tNames(l_nIndex)
                ' The display text is set to the same string as the name.
                m_tXX3XXXParams.m_tAudioInputs(l_nIndex).m_sNameDisplayTxt = l_tNames(l_nIndex)
              Next
            Else
              ' Export sends all eight names, whether or not each input is enabled.
              If (XX3XXXMatrixDriverApi.SetInNames(l_tNames(0), _
                                                   l_tNames(1), _
                                                   l_tNames(2), _
                                                   l_tNames(3), _
                                                   l_tNames(4), _
                                                   l_tNames(5), _
                                                   l_tNames(6), _
                                                   l_tNames(7)) = False) Then GoTo ProcessErrorCounter2
            End If
            Exit For
ProcessErrorCounter2:
            CheckRetriesCounterOnComError()
          Next
          If (CheckRetriesCounter() = False) Then Continue While
          m_tState = STATE_T.STATE_OUT_NAMES
        '======================================================================================================================
        Case STATE_T.STATE_OUT_NAMES
          ' Sixteen slots, one per audio output, index 0 to 15.
          Dim l_tNames(15) As String
          If (m_tAction = ACTION_T.ACTION_EXPORT) Then
            For l_nIndex As Byte = 0 To 15
              l_tNames(l_nIndex) = m_tXX3XXXParams.m_tAudioOutputs(l_nIndex).m_sName
            Next
          End If
          For m_nComErrorCounter = 0 To m_nNbComErrorRetries
            If (m_tAction = ACTION_T.ACTION_IMPORT) Then
              ' Each output name is passed separately, and all sixteen slots are read back below.
              If (XX3XXXMatrixDriverApi.GetOutNames(l_tNames(0), _
                                                    l_tNames(1), _
                                                    l_tNames(2), _
                                                    l_tNames(3), _
                                                    l_tNames(4), _
                                                    l_tNames(5), _
                                                    l_tNames(6), _
                                                    l_tNames(7), _
                                                    l_tNames(8), _
                                                    l_tNames(9), _
                                                    l_tNames(10), _
                                                    l_tNames(11), _
                                                    l_tNames(12), _
                                                    l_tNames(13), _
                                                    l_tNames(14), _
                                                    l_tNames(15)) = False) Then GoTo ProcessErrorCounter3
              For l_nIndex As Byte = 0 To 15
                ' Same enable filter as the inputs, using m_tAudioOutsEnable.
                If (m_tXX3XXXParams.m_tConfig.m_tAudioOutsEnable(l_nIndex) = False) Then Continue For
                m_tXX3XXXParams.m_tAudioOutputs(l_nIndex).m_sName = l_tNames(l_nIndex)
                m_tXX3XXXParams.m_tAudioOutputs(l_nIndex).m_sNameDisplayTxt = l_tNames(l_nIndex)
              Next
            Else
              ' Export sends all sixteen output names regardless of the enable flags.
              If (XX3XXXMatrixDriverApi.SetOutNames(l_tNames(0), _
                                                    l_tNames(1), _
                                                    l_tNames(2), _
                                                    l_tNames(3), _
                                                    l_tNames(4), _
                                                    l_tNames(5), _
                                                    l_tNames(6), _
                                                    l_tNames(7), _
                                                    l_tNames(8), _
                                                    l_tNames(9), _
                                                    l_tNames(10), _
                                                    l_tNames(11), _
                                                    l_tNames(12), _
                                                    l_tNames(13), _
                                                    l_tNames(14), _
                                                    l_tNames(15)) = False) Then GoTo ProcessErrorCounter3
            End If
            Exit For
ProcessErrorCounter3:
            CheckRetriesCounterOnComError()
          Next
          If (CheckRetriesCounter() = False) Then Continue While
          m_tState = STATE_T.STATE_GROUP_NAMES
        '======================================================================================================================
        Case STATE_T.STATE_GROUP_NAMES
          ' Sixteen group name slots, one per group index.
          Dim l_tNames(15) As String
          If (m_tAction = ACTION_T.ACTION_EXPORT) Then
            For l_nIndex As Byte = 0 To 15
              l_tNames(l_nIndex) = m_tXX3XXXParams.m_tGroups(l_nIndex).m_sName
            Next
          End If
          For m_nComErrorCounter = 0 To m_nNbComErrorRetries
            If (m_tAction = ACTION_T.ACTION_IMPORT) Then
              If (XX3XXXMatrixDriverApi.GetGroupNames(l_tNames(0), _
                                                      l_tNames(1), _
                                                      l_tNames(2), _
                                                      l_tNames(3), _
                                                      l_tNames(4), _
                                                      l_tNames(5), _
                                                      l_tNames(6), _
                                                      l_tNames(7), _
                                                      l_tNames(8), _
                                                      l_tNames(9), _
                                                      l_tNames(10), _
                                                      l_tNames(11), _
                                                      l_tNames(12), _
                                                      l_tNames(13), _
                                                      l_tNames(14), _
                                                      l_tNames(15)) = False) Then GoTo ProcessErrorCounter4
              ' Names are copied for all sixteen groups; no enable flag applies to groups.
              For l_nIndex As Byte = 0 To 15
                m_tXX3XXXParams.m_tGroups(l_nIndex).m_sName = l_tNames(l_nIndex)
                m_tXX3XXXParams.m_tGroups(l_nIndex).m_sNameDisplay = l_tNames(l_nIndex)
              Next
            Else
              If (XX3XXXMatrixDriverApi.SetGroupNames(l_tNames(0), _
                                                      l_tNames(1), _
                                                      l_tNames(2), _
                                                      l_tNames(3), _
                                                      l_tNames(4), _
                                                      l_tNames(5), _
                                                      l_tNames(6), _
                                                      l_tNames(7), _
                                                      l_tNames(8), _
                                                      l_tNames(9), _
                                                      l_tNames(10), _
                                                      l_tNames(11), _
                                                      l_tNames(12), _
                                                      l_tNames(13), _
                                                      l_tNames(14), _
                                                      l_tNames(15)) = False) Then GoTo ProcessErrorCounter4
            End If
            Exit For
ProcessErrorCounter4:
            CheckRetriesCounterOnComError()
          Next
          If (CheckRetriesCounter() = False) Then Continue While
          m_tState = STATE_T.STATE_IN_VOLUME
        '======================================================================================================================
        Case STATE_T.STATE_IN_VOLUME
          ' Levels and mutes travel in parallel arrays; mutes are bytes here and booleans in the
          ' structure.
          Dim l_tLevels(7) As Short, l_tMutes(7) As Byte
          If (m_tAction = ACTION_T.ACTION_EXPORT) Then
            For l_nIndex As Byte = 0 To 7
              l_tLevels(l_nIndex) = m_tXX3XXXParams.m_tAudioInputs(l_nIndex).m_tVolume.m_nLevel
              ' Convert.ToByte maps False to 0 and True to 1.
              l_tMutes(l_nIndex) = Convert.ToByte(m_tXX3XXXParams.m_tAudioInputs(l_nIndex).m_tVolume.m_bMute)
            Next
          End If
          For m_nComErrorCounter = 0 To m_nNbComErrorRetries
            If (m_tAction = ACTION_T.ACTION_IMPORT) Then
              ' Each array is handed over through its first element, and the loop below reads all
              ' eight entries back.
              If (XX3XXXMatrixDriverApi.GetInVolumes(l_tLevels(0), _
                                                     l_tMutes(0)) = False) Then GoTo ProcessErrorCounter5
              For l_nIndex As Byte = 0 To 7
                If (m_tXX3XXXParams.m_tConfig.m_tAudioInsEnable(l_nIndex) = False) Then Continue For
                m_tXX3XXXParams.m_tAudioInputs(l_nIndex).m_tVolume.m_nLevel = l_tLevels(l_nIndex)
                ' Convert.ToBoolean turns any non-zero byte into True.
                m_tXX3XXXParams.m_tAudioInputs(l_nIndex).m_tVolume.m_bMute = Convert.ToBoolean(l_tMutes(l_nIndex))
              Next
            Else
              If (XX3XXXMatrixDriverApi.SetInVolumes(l_tLevels(0), _
                                                     l_tMutes(0)) = False) Then GoTo ProcessErrorCounter5
            End If
            Exit For
ProcessErrorCounter5:
            CheckRetriesCounterOnComError()
          Next
          If (CheckRetriesCounter() = False) Then Continue While
          m_tState = STATE_T.STATE_OUT_VOLUME
        '======================================================================================================================
        Case STATE_T.STATE_OUT_VOLUME
          ' Same layout as the input volumes, widened to sixteen outputs.
          Dim l_tLevels(15) As Short, l_tMutes(15) As Byte
          If (m_tAction = ACTION_T.ACTION_EXPORT) Then
            For l_nIndex As Byte = 0 To 15
              l_tLevels(l_nIndex) = m_tXX3XXXParams.m_tAudioOutputs(l_nIndex).m_tVolume.m_nLevel
              l_tMutes(l_nIndex) = Convert.ToByte(m_tXX3XXXParams.m_tAudioOutputs(l_nIndex).m_tVolume.m_bMute)
            Next
          End If
          For m_nComErrorCounter = 0 To m_nNbComErrorRetries
            If (m_tAction = ACTION_T.ACTION_IMPORT) Then
              ' As with inputs, the arrays go through their first element and all sixteen entries
              ' are read back.
              If (XX3XXXMatrixDriverApi.GetOutVolumes(l_tLevels(0), _
                                                      l_tMutes(0)) = False) Then GoTo ProcessErrorCounter6
              For l_nIndex As Byte = 0 To 15
                If (m_tXX3XXXParams.m_tConfig.m_tAudioOutsEnable(l_nIndex) = False) Then Continue For
                m_tXX3XXXParams.m_tAudioOutputs(l_nIndex).m_tVolume.m_nLevel = l_tLevels(l_nIndex)
                ' Mute is stored for enabled outputs only; a non-zero byte means muted.
                m_tXX3XXXParams.m_tAudioOutputs(l_nIndex).m_tVolume.m_bMute = Convert.ToBoolean(l_tMutes(l_nIndex))
              Next
            Else
              If (XX3XXXMatrixDriverApi.SetOutVolumes(l_tLevels(0), _
                                                      l_tMutes(0)) = False) Then GoTo ProcessErrorCounter6
            End If
            Exit For
ProcessErrorCounter6:
            CheckRetriesCounterOnComError()
          Next
          If (CheckRetriesCounter() = False) Then Continue While
          m_tState = STATE_T.STATE_IN_BASS_TREBLE
        '======================================================================================================================
        Case STATE_T.STATE_IN_BASS_TREBLE
          ' Bass and treble are signed values held per input in parallel arrays.
          Dim l_tBasses(7) As Short, l_tTrebles(7) As Short
          If (m_tAction = ACTION_T.ACTION_EXPORT) Then
            For l_nIndex As Byte = 0 To 7
              l_tBasses(l_nIndex) = m_tXX3XXXParams.m_tAudioInputs(l_nIndex).m_tBassTreble.m_nBass
              l_tTrebles(l_nIndex) = m_tXX3XXXParams.m_tAudioInputs(l_nIndex).m_tBassTreble.m_nTreble
            Next
          End If
          For m_nComErrorCounter = 0 To m_nNbComErrorRetries
            If (m_tAction = ACTION_T.ACTION_IMPORT) Then
              ' Both arrays are handed over through their first element.
              If (XX3XXXMatrixDriverApi.GetInBassTrebleLevels(l_tBasses(0), _
                                                              l_tTrebles(0)) = False) Then GoTo ProcessErrorCounter7
              For l_nIndex As Byte = 0 To 7
                ' Only enabled inputs take the new bass and treble values.
                If (m_tXX3XXXParams.m_tConfig.m_tAudioInsEnable(l_nIndex) = False) Then Continue For
                m_tXX3XXXParams.m_tAudioInputs(l_nIndex).m_tBassTreble.m_nBass = l_tBasses(l_nIndex)
                m_tXX3XXXParams.m_tAudioInputs(l_nIndex).m_tBassTreble.m_nTreble = l_tTrebles(l_nIndex)
              Next
            Else
              If (XX3XXXMatrixDriverApi.SetInBassTrebleLevels(l_tBasses(0), _
                                                              l_tTrebles(0)) = False) Then GoTo ProcessErrorCounter7
            End If
            Exit For
ProcessErrorCounter7:
            CheckRetriesCounterOnComError()
          Next
          If (CheckRetriesCounter() = False) Then Continue While
          m_tState = STATE_T.STATE_NOISE_GATE
        '======================================================================================================================
        Case STATE_T.STATE_NOISE_GATE
          ' Noise-gate level and on/off state per input; the state byte is 0 or 1 on export.
          Dim l_tLevels(7) As Short, l_tStates(7) As Byte
          If (m_tAction = ACTION_T.ACTION_EXPORT) Then
            For l_nIndex As Byte = 0 To 7
              l_tLevels(l_nIndex) = m_tXX3XXXParams.m_tAudioInputs(l_nIndex).m_tNoiseGate.m_nLevel
              l_tStates(l_nIndex) = Convert.ToByte(m_tXX3XXXParams.m_tAudioInputs(l_nIndex).m_tNoiseGate.m_bState)
            Next
          End If
          For m_nComErrorCounter = 0 To m_nNbComErrorRetries
            If (m_tAction = ACTION_T.ACTION_IMPORT) Then
              ' Both arrays are handed over through their first element, and the loop below keeps
              ' only enabled inputs.
              If (XX3XXXMatrixDriverApi.GetInsNoiseGates(l_tLevels(0), _
                                                         l_tStates(0)) = False) Then GoTo ProcessErrorCounter8
              For l_nIndex As Byte = 0 To 7
                If (m_tXX3XXXParams.m_tConfig.m_tAudioInsEnable(l_nIndex) = False) Then Continue For
                m_tXX3XXXParams.m_tAudioInputs(l_nIndex).m_tNoiseGate.m_nLevel = l_tLevels(l_nIndex)
                m_tXX3XXXParams.m_tAudioInputs(l_nIndex).m_tNoiseGate.m_bState = Convert.ToBoolean(l_tStates(l_nIndex))
              Next
            Else
              If (XX3XXXMatrixDriverApi.SetInsNoiseGates(l_tLevels(0), _
                                                         l_tStates(0)) = False) Then GoTo ProcessErrorCounter8
            End If
            Exit For
ProcessErrorCounter8:
            CheckRetriesCounterOnComError()
          Next
          If (CheckRetriesCounter() = False) Then Continue While
          m_tState = STATE_T.STATE_OUT_PEQ
        '======================================================================================================================
        Case STATE_T.STATE_OUT_PEQ
          ' Five bands per output. The three arrays are shared by all outputs, and on export each
          ' enabled output overwrites all five entries before its Set call.
          Dim l_tFreqs(4) As UInt16, l_tQs(4) As Single, l_tGains(4) As Short
          For l_nOutIndex As Byte = 0 To 15
            ' The enable test comes before the direction test, so disabled outputs are neither
            ' read nor written. The single-call blocks, by contrast, send all sixteen outputs.
            If (m_tXX3XXXParams.m_tConfig.m_tAudioOutsEnable(l_nOutIndex) = False) Then Continue For

            If (m_tAction = ACTION_T.ACTION_EXPORT) Then
              For l_nBandNum As Byte = 0 To 4
                l_tFreqs(l_nBandNum) = m_tXX3XXXParams.m_tAudioOutputs(l_nOutIndex).m_tPEQ.m_tPEQBands(l_nBandNum).m_nFrequency
                l_tGains(l_nBandNum) = m_tXX3XXXParams.m_tAudioOutputs(l_nOutIndex).m_tPEQ.m_tPEQBands(l_nBandNum).m_nGain
                l_tQs(l_nBandNum) = m_tXX3XXXParams.m_tAudioOutputs(l_nOutIndex).m_tPEQ.m_tPEQBands(l_nBandNum).m_nQ
              Next
            End If

            ' Each enabled output gets its own three attempts.
            For m_nComErrorCounter = 0 To m_nNbComErrorRetries
              If (m_tAction = ACTION_T.ACTION_IMPORT) Then
                ' The output index selects which output's five bands the driver reads.
                If (XX3XXXMatrixDriverApi.GetOutPEQParams(l_nOutIndex, _
                                                          l_tFreqs(0), _
                                                          l_tQs(0), _
                                                          l_tGains(0)) = False) Then GoTo ProcessErrorCounter9

                For l_nBandNum As Byte = 0 To 4
                  m_tXX3XXXParams.m_tAudioOutputs(l_nOutIndex).m_tPEQ.m_tPEQBands(l_nBandNum).m_nFrequency = l_tFreqs(l_nBandNum)
                  m_tXX3XXXParams.m_tAudioOutputs(l_nOutIndex).m_tPEQ.m_tPEQBands(l_nBandNum).m_nGain = l_tGains(l_nBandNum)
                  m_tXX3XXXParams.m_tAudioOutputs(l_nOutIndex).m_tPEQ.m_tPEQBands(l_nBandNum).m_nQ = l_tQs(l_nBandNum)
                Next
              Else
                If (XX3XXXMatrixDriverApi.SetOutPEQParams(l_nOutIndex, _
                                                          l_tFreqs(0), _
                                                          l_tQs(0), _
                                                          l_tGains(0)) = False) Then GoTo ProcessErrorCounter9
              End If
              Exit For
ProcessErrorCounter9:
              CheckRetriesCounterOnComError()
            Next
            ' Passing False keeps the bar still for each output. A failed output still ends the
            ' whole sequence: Continue While leaves both For loops with the state already set to
            ' STATE_EXIT_ON_ERROR.
            If (CheckRetriesCounter(False) = False) Then Continue While
          Next
          ' One progress step for the whole PEQ block, reached only if every enabled output
          ' succeeded.
          Main.UpdCtrlProgressIncrement()
          m_tState = STATE_T.STATE_DELAY
        '======================================================================================================================
        Case STATE_T.STATE_DELAY
          ' Unit, value and on/off state for each of the sixteen output delays.
          Dim l_tUnits(15) As Byte, l_tDelays(15) As UInt16, l_tStates(15) As Byte
          If (m_tAction = ACTION_T.ACTION_EXPORT) Then
            For l_nIndex As Byte = 0 To 15
              ' Converts the unit to a byte before it goes to the driver.
              l_tUnits(l_nIndex) = Convert.ToByte(m_tXX3XXXParams.m_tAudioOutputs(l_nIndex).m_tDelay.m_tUnit)
              l_tDelays(l_nIndex) = m_tXX3XXXParams.m_tAudioOutputs(l_nIndex).m_tDelay.m_nValue
              l_tStates(l_nIndex) = Convert.ToByte(m_tXX3XXXParams.m_tAudioOutputs(l_nIndex).m_tDelay.m_bState)
            Next
          End If
          For m_nComErrorCounter = 0 To m_nNbComErrorRetries
            If (m_tAction = ACTION_T.ACTION_IMPORT) Then
              ' All three arrays are handed over through their first element in one call.
              If (XX3XXXMatrixDriverApi.GetOutsDelays(l_tUnits(0), _
                                                      l_tDelays(0), _
                                                      l_tStates(0)) = False) Then GoTo ProcessErrorCounter10
              For l_nIndex As Byte = 0 To 15
                ' Only enabled outputs take the delay settings read back.
                If (m_tXX3XXXParams.m_tConfig.m_tAudioOutsEnable(l_nIndex) = False) Then Continue For
                m_tXX3XXXParams.m_tAudioOutputs(l_nIndex).m_tDelay.m_tUnit = l_tUnits(l_nIndex)
                m_tXX3XXXParams.m_tAudioOutputs(l_nIndex).m_tDelay.m_nValue = l_tDelays(l_nIndex)
                m_tXX3XXXParams.m_tAudioOutputs(l_nIndex).m_tDelay.m_bState = Convert.ToBoolean(l_tStates(l_nIndex))
              Next
            Else
              If (XX3XXXMatrixDriverApi.SetOutsDelays(l_tUnits(0), _
                                                      l_tDelays(0), _
                                                      l_tStates(0)) = False) Then GoTo ProcessErrorCounter10
            End If
            Exit For
ProcessErrorCounter10:
            CheckRetriesCounterOnComError()
          Next
          If (CheckRetriesCounter() = False) Then Continue While
          m_tState = STATE_T.STATE_CRYSTAL
        '======================================================================================================================
        Case STATE_T.STATE_CRYSTAL
          ' Compares the major number first, then the minor number, both as integers. Firmware
          ' 1.58 passes.
          ' Firmware 1.57 fails the test and skips the whole crystal step in both directions. On
          ' export the version comes from the given parameters, because MATRIX_INFOS is skipped.
          If (m_tXX3XXXParams.m_tProperties.m_tFirmware.m_nMajor > 1 OrElse _
              (m_tXX3XXXParams.m_tProperties.m_tFirmware.m_nMajor = 1 AndAlso _
               m_tXX3XXXParams.m_tProperties.m_tFirmware.m_nMinor > 57)) Then
            ' Export writes the outputs one at a time, all sixteen regardless of the enable flags.
            If (m_tAction = ACTION_T.ACTION_EXPORT) Then
              ' A freshly built TraitementAccoustique supplies the fallback scale factor and
              ' coefficient array. The fallback is sent when an output has no matching processing,
              ' and it replaces the 126-slot array declared here before that array is used.
              Dim l_tCoeffsCrystal(125) As UInt32, l_oSeldetecCrystalTrtmt As New Crystal.TraitementAccoustique
              Dim l_Ech, l_EchDefault As UInt32, l_tCoeffsDefault() As UInt32
              ' Read once, before the output loop, and reused for every output.
              l_Ech = l_oSeldetecCrystalTrtmt.FacteurEchelle()
              l_tCoeffsDefault = l_oSeldetecCrystalTrtmt.CoefCrystal()
              For l_nOutIndex As Byte = 0 To 15
                For m_nComErrorCounter = 0 To m_nNbComErrorRetries
                  ' Declared inside the retry loop, so state and code type start again at False
                  ' and 0 on every attempt.
                  Dim l_bState As Boolean = False, l_nCodeType As Byte = 0
                  ' Restores the fallback before each search, so a match found for the previous
                  ' output is not carried over.
                  l_EchDefault = l_Ech
                  l_tCoeffsCrystal = l_tCoeffsDefault
                  ' Code type 0 skips the search and sends the fallback with state False and code
                  ' type 0. A non-zero code type with no matching entry in Main.g_HpsBouyers is
                  ' sent the same way.
                  If Not (m_tXX3XXXParams.m_tAudioOutputs(l_nOutIndex).m_tCrystal.m_nCodeType = 0) Then
                    For Each Seldetec_Utilise As Crystal.TraitementAccoustique In Main.g_HpsBouyers
                      ' The first entry whose CodeType equals the output's wins. Its scale factor
                      ' and coefficients replace the fallback, and the output's own state is sent
                      ' with them.
                      If Seldetec_Utilise.CodeType = m_tXX3XXXParams.m_tAudioOutputs(l_nOutIndex).m_tCrystal.m_nCodeType Then
                        l_bState = m_tXX3XXXParams.m_tAudioOutputs(l_nOutIndex).m_tCrystal.m_bState
                        l_nCodeType = Seldetec_Utilise.CodeType()
                        l_EchDefault = Seldetec_Utilise.FacteurEchelle
                        l_tCoeffsCrystal = Seldetec_Utilise.CoefCrystal
                        Exit For
                      End If
                    Next Seldetec_Utilise
                  End If

                  ' The chosen coefficient array is handed over through its first element.
                  If XX3XXXMatrixDriverApi.SetOutCrystal(l_nOutIndex, _
                                                         l_bState, _
                                                         l_nCodeType, _
                                                         l_EchDefault, _
                                                         l_tCoeffsCrystal(0)) = True Then

                    ' One step per output written; sixteen successful writes give the 16 steps
                    ' that bring the export total to 34.
                    Main.UpdCtrlProgressIncrement
                    Exit For
                  End If
                  ' After three failures the loop moves on to the next output. This step has no
                  ' CheckRetriesCounter call, so it never routes to STATE_EXIT_ON_ERROR.
                  CheckRetriesCounterOnComError()

                Next

              Next
            End If
            ' Import reads all sixteen states and code types in one call and keeps them only for
            ' enabled outputs.
            If (m_tAction = ACTION_T.ACTION_IMPORT) Then
              Dim l_tStates(15) As Byte, l_tTypes(15) As Byte
              For m_nComErrorCounter = 0 To m_nNbComErrorRetries
                If (XX3XXXMatrixDriverApi.GetOutsCrystals(l_tStates(0), _
                                                          l_tTypes(0)) = True) Then
                  For l_nIndex As Byte = 0 To 15
                    If (m_tXX3XXXParams.m_tConfig.m_tAudioOutsEnable(l_nIndex) = False) Then Continue For
                    ' Any non-zero state byte counts as on.
                    m_tXX3XXXParams.m_tAudioOutputs(l_nIndex).m_tCrystal.m_bState = Not (l_tStates(l_nIndex) = 0)
                    m_tXX3XXXParams.m_tAudioOutputs(l_nIndex).m_tCrystal.m_nCodeType = l_tTypes(l_nIndex)
                  Next
                  Exit For
                End If
                ' As on export, running out of attempts does not stop the sequence; the structure
                ' keeps its previous crystal values.
                CheckRetriesCounterOnComError()
              Next
            End If

          End If
          ' Reached in every case, including when the firmware test fails and nothing is read or
          ' written.
          m_tState = STATE_T.STATE_PRIORITIES
        '======================================================================================================================
        Case STATE_T.STATE_PRIORITIES
          ' One row of sixteen outputs per input; m_tPriorities is indexed as (output, input).
          Dim l_tStates(15) As Byte, l_tValues(15) As Byte
          For l_nInIndex As Byte = 0 To 7
            ' Disabled inputs are skipped in both directions.
            If (m_tXX3XXXParams.m_tConfig.m_tAudioInsEnable(l_nInIndex) = False) Then Continue For

            If (m_tAction = ACTION_T.ACTION_EXPORT) Then
              For l_nOutIndex As Byte = 0 To 15
                ' Export sends all sixteen output values of an enabled input, including those of
                ' disabled outputs.
                l_tValues(l_nOutIndex) = m_tXX3XXXParams.m_tPriorities(l_nOutIndex, l_nInIndex).m_nValue
                l_tStates(l_nOutIndex) = Convert.ToByte(m_tXX3XXXParams.m_tPriorities(l_nOutIndex, l_nInIndex).m_bState)
              Next
            End If

            For m_nComErrorCounter = 0 To m_nNbComErrorRetries
              If (m_tAction = ACTION_T.ACTION_IMPORT) Then
                ' The input index selects the row; the value and state arrays are handed over
                ' through their first element.
                If (XX3XXXMatrixDriverApi.GetInPriorities(l_nInIndex, _
                                                          l_tValues(0), _
                                                          l_tStates(0)) = False) Then GoTo ProcessErrorCounter11

                For l_nOutIndex As Byte = 0 To 15
                  ' Import keeps only the values for enabled outputs.
                  If (m_tXX3XXXParams.m_tConfig.m_tAudioOutsEnable(l_nOutIndex) = False) Then Continue For
                  m_tXX3XXXParams.m_tPriorities(l_nOutIndex, l_nInIndex).m_nValue = l_tValues(l_nOutIndex)
                  m_tXX3XXXParams.m_tPriorities(l_nOutIndex, l_nInIndex).m_bState = Convert.ToBoolean(l_tStates(l_nOutIndex))
                Next
              Else
                If (XX3XXXMatrixDriverApi.SetInPriorities(l_nInIndex, _
                                                          l_tValues(0), _
                                                          l_tStates(0)) = False) Then GoTo ProcessErrorCounter11
              End If
              Exit For
ProcessErrorCounter11:
              CheckRetriesCounterOnComError()
            Next
            ' Any input that runs out of attempts ends the sequence through STATE_EXIT_ON_ERROR.
            If (CheckRetriesCounter(False) = False) Then Continue While
          Next
          ' One progress step for the whole priority matrix.
          Main.UpdCtrlProgressIncrement()
          m_tState = STATE_T.STATE_SOURCE_TYPES
        '======================================================================================================================
        Case STATE_T.STATE_SOURCE_TYPES
          ' One source-type byte per input.
          Dim l_tTypes(7) As Byte
          If (m_tAction = ACTION_T.ACTION_EXPORT) Then
            For l_nIndex As Byte = 0 To 7
              l_tTypes(l_nIndex) = m_tXX3XXXParams.m_tSourcesTypes(l_nIndex)
            Next
          End If
          For m_nComErrorCounter = 0 To m_nNbComErrorRetries
            If (m_tAction = ACTION_T.ACTION_IMPORT) Then
              ' The array is handed over through its first element; enabled inputs take the result
              ' below.
              If (XX3XXXMatrixDriverApi.GetInSourceTypes(l_tTypes(0)) = False) Then GoTo ProcessErrorCounter12
              For l_nIndex As Byte = 0 To 7
                If (m_tXX3XXXParams.m_tConfig.m_tAudioInsEnable(l_nIndex) = False) Then Continue For
                m_tXX3XXXParams.m_tSourcesTypes(l_nIndex) = l_tTypes(l_nIndex)
              Next
            Else
              If (XX3XXXMatrixDriverApi.SetInSourceTypes(l_tTypes(0)) = False) Then GoTo ProcessErrorCounter12
            End If
            Exit For
ProcessErrorCounter12:
            CheckRetriesCounterOnComError()
          Next
          If (CheckRetriesCounter() = False) Then Continue While
          m_tState = STATE_T.STATE_GROUPS
        '======================================================================================================================
        Case STATE_T.STATE_GROUPS
          Dim l_tOuts(15) As Byte
          ' Sixteen groups, each with its own driver call carrying one byte per output, converted
          ' from m_bOutTab.
          For l_nGroupNum As Byte = 0 To 15
            If (m_tAction = ACTION_T.ACTION_EXPORT) Then
              For l_nOutIndex As Byte = 0 To 15
                l_tOuts(l_nOutIndex) = Convert.ToByte(m_tXX3XXXParams.m_tGroups(l_nGroupNum).m_bOutTab(l_nOutIndex))
              Next
            End If
            For m_nComErrorCounter = 0 To m_nNbComErrorRetries
              If (m_tAction = ACTION_T.ACTION_IMPORT) Then
                If (XX3XXXMatrixDriverApi.GetGroupOuts(l_nGroupNum, l_tOuts(0)) = False) Then GoTo ProcessErrorCounter13
                For l_nOutIndex As Byte = 0 To 15
                  ' Membership is copied for every group and output, with no enable filter.
                  m_tXX3XXXParams.m_tGroups(l_nGroupNum).m_bOutTab(l_nOutIndex) = Convert.ToBoolean(l_tOuts(l_nOutIndex))
                Next
              Else
                If (XX3XXXMatrixDriverApi.SetGroupOuts(l_nGroupNum, l_tOuts(0)) = False) Then GoTo ProcessErrorCounter13
              End If
              Exit For
ProcessErrorCounter13:
              CheckRetriesCounterOnComError()
            Next
            ' A failure on any group ends the sequence; the single progress step for the block
            ' comes after the loop.
            If (CheckRetriesCounter(False) = False) Then Continue While
          Next
          Main.UpdCtrlProgressIncrement()
          m_tState = STATE_T.STATE_GX3016_KEYS_CONFIG
        '======================================================================================================================
        Case STATE_T.STATE_GX3016_KEYS_CONFIG
          ' Sixteen key entries for the GX3016 selected by m_nGX3016Index.
          Dim l_tFuncCodes(15) As Byte, l_tOutNums(15) As Byte
          If (m_tAction = ACTION_T.ACTION_EXPORT) Then
            For l_nIndex As Byte = 0 To 15
              l_tFuncCodes(l_nIndex) = m_tXX3XXXParams.m_tGX3016s(m_nGX3016Index).m_tGX3016KeysConfigs(l_nIndex).m_nFuncCode
              l_tOutNums(l_nIndex) = m_tXX3XXXParams.m_tGX3016s(m_nGX3016Index).m_tGX3016KeysConfigs(l_nIndex).m_nOutNum
            Next
          End If
          For m_nComErrorCounter = 0 To m_nNbComErrorRetries
            If (m_tAction = ACTION_T.ACTION_IMPORT) Then
              ' The index tells the driver which of the two GX3016 entries to read.
              If (XX3XXXMatrixDriverApi.GetGX3016KeysConfig(m_nGX3016Index, _
                                                            l_tFuncCodes(0), _
                                                            l_tOutNums(0)) = False) Then GoTo ProcessErrorCounter14
              For l_nIndex As Byte = 0 To 15
                m_tXX3XXXParams.m_tGX3016s(m_nGX3016Index).m_tGX3016KeysConfigs(l_nIndex).m_nFuncCode = l_tFuncCodes(l_nIndex)
                m_tXX3XXXParams.m_tGX3016s(m_nGX3016Index).m_tGX3016KeysConfigs(l_nIndex).m_nOutNum = l_tOutNums(l_nIndex)
              Next
            Else
              If (XX3XXXMatrixDriverApi.SetGX3016KeysConfig(m_nGX3016Index, _
                                                            l_tFuncCodes(0), _
                                                            l_tOutNums(0)) = False) Then GoTo ProcessErrorCounter14
            End If
            Exit For
ProcessErrorCounter14:
            CheckRetriesCounterOnComError()
          Next
          ' Passes False because the progress step is taken only after the second entry.
          If (CheckRetriesCounter(False) = False) Then Continue While
          ' Example: the first pass handles index 0, fails this test and raises the index to 1
          ' while the state stays the same, so the While loop re-enters this Case. The second pass
          ' handles index 1, takes one progress step and moves to STATE_GPIS_CONFIG.
          If (m_nGX3016Index >= 1) Then
            Main.UpdCtrlProgressIncrement()
            m_tState = STATE_T.STATE_GPIS_CONFIG
          Else
            m_nGX3016Index += 1
          End If
        '======================================================================================================================
        Case STATE_T.STATE_GPIS_CONFIG
          ' Function code and output number for each of the eight general-purpose inputs.
          Dim l_tFuncCodes(7) As Byte, l_tOutNums(7) As Byte
          If (m_tAction = ACTION_T.ACTION_EXPORT) Then
            For l_nIndex As Byte = 0 To 7
              ' Converts the function code to a byte for the driver.
              l_tFuncCodes(l_nIndex) = Convert.ToByte(m_tXX3XXXParams.m_tGPIs(l_nIndex).m_tFuncCode)
              l_tOutNums(l_nIndex) = m_tXX3XXXParams.m_tGPIs(l_nIndex).m_nOutNum
            Next
          End If
          For m_nComErrorCounter = 0 To m_nNbComErrorRetries
            If (m_tAction = ACTION_T.ACTION_IMPORT) Then
              If (XX3XXXMatrixDriverApi.GetGPIsConfig(l_tFuncCodes(0), _
                                                      l_tOutNums(0)) = False) Then GoTo ProcessErrorCounter15
              For l_nIndex As Byte = 0 To 7
                ' Filtered by m_tGPIsEnable rather than by the audio enable flags.
                If (m_tXX3XXXParams.m_tConfig.m_tGPIsEnable(l_nIndex) = False) Then Continue For
                m_tXX3XXXParams.m_tGPIs(l_nIndex).m_tFuncCode = l_tFuncCodes(l_nIndex)
                m_tXX3XXXParams.m_tGPIs(l_nIndex).m_nOutNum = l_tOutNums(l_nIndex)
              Next
            Else
              If (XX3XXXMatrixDriverApi.SetGPIsConfig(l_tFuncCodes(0), _
                                                      l_tOutNums(0)) = False) Then GoTo ProcessErrorCounter15
            End If
            Exit For
ProcessErrorCounter15:
            CheckRetriesCounterOnComError()
          Next
          If (CheckRetriesCounter() = False) Then Continue While
          m_tState = STATE_T.STATE_GPOS_CONFIG
        '======================================================================================================================
        Case STATE_T.STATE_GPOS_CONFIG
          ' Function code, input number and output number for each of the sixteen general-purpose
          ' outputs.
          Dim l_tFuncCodes(15) As Byte, l_tInsNums(15) As Byte, l_tOutNums(15) As Byte
          If (m_tAction = ACTION_T.ACTION_EXPORT) Then
            For l_nIndex As Byte = 0 To 15
              l_tFuncCodes(l_nIndex) = Convert.ToByte(m_tXX3XXXParams.m_tGPOs(l_nIndex).m_tFuncCode)
              l_tInsNums(l_nIndex) = m_tXX3XXXParams.m_tGPOs(l_nIndex).m_nInsNum
              l_tOutNums(l_nIndex) = m_tXX3XXXParams.m_tGPOs(l_nIndex).m_nOutNum
            Next
          End If
          For m_nComErrorCounter = 0 To m_nNbComErrorRetries
            If (m_tAction = ACTION_T.ACTION_IMPORT) Then
              If (XX3XXXMatrixDriverApi.GetGPOsConfig(l_tFuncCodes(0), _
                                                      l_tInsNums(0), _
                                                      l_tOutNums(0)) = False) Then GoTo ProcessErrorCounter16
              For l_nIndex As Byte = 0 To 15
                ' Filtered by m_tGPOsEnable; disabled entries keep their previous values.
                If (m_tXX3XXXParams.m_tConfig.m_tGPOsEnable(l_nIndex) = False) Then Continue For
                m_tXX3XXXParams.m_tGPOs(l_nIndex).m_tFuncCode = l_tFuncCodes(l_nIndex)
                m_tXX3XXXParams.m_tGPOs(l_nIndex).m_nInsNum = l_tInsNums(l_nIndex)
                m_tXX3XXXParams.m_tGPOs(l_nIndex).m_nOutNum = l_tOutNums(l_nIndex)
              Next
            Else
              If (XX3XXXMatrixDriverApi.SetGPOsConfig(l_tFuncCodes(0), _
                                                      l_tInsNums(0), _
                                                      l_tOutNums(0)) = False) Then GoTo ProcessErrorCounter16
            End If
            Exit For
ProcessErrorCounter16:
            CheckRetriesCounterOnComError()
          Next
          If (CheckRetriesCounter() = False) Then Continue While
          m_tState = STATE_T.STATE_MOD_DETECT_PARAMS
        '======================================================================================================================
        Case STATE_T.STATE_MOD_DETECT_PARAMS
          ' A single set of three locals is reused by the two calls below: first for music (entry
          ' 0), then for speech (entry 1).
          Dim l_nThreshold As Short, l_nDetectTime As Byte, l_nReleaseTime As UInt16

          If (m_tAction = ACTION_T.ACTION_EXPORT) Then
            l_nThreshold = m_tXX3XXXParams.m_tModDetectParams(0).m_nThreshold
            l_nDetectTime = m_tXX3XXXParams.m_tModDetectParams(0).m_nDetectTime
            l_nReleaseTime = m_tXX3XXXParams.m_tModDetectParams(0).m_nReleaseTime
          End If

          For m_nComErrorCounter = 0 To m_nNbComErrorRetries
            If (m_tAction = ACTION_T.ACTION_IMPORT) Then
              ' The source type argument selects which parameter set the driver reads.
              If (XX3XXXMatrixDriverApi.GetModDetectParams(SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_MUSIC, _
                                                           l_nThreshold, _
                                                           l_nDetectTime, _
                                                           l_nReleaseTime) = False) Then GoTo ProcessErrorCounter17
              ' Import also stores the source type in the entry, so after a successful read entry
              ' 0 is tagged as music.
              m_tXX3XXXParams.m_tModDetectParams(0).m_tSourceType = SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_MUSIC
              m_tXX3XXXParams.m_tModDetectParams(0).m_nThreshold = l_nThreshold
              m_tXX3XXXParams.m_tModDetectParams(0).m_nDetectTime = l_nDetectTime
              m_tXX3XXXParams.m_tModDetectParams(0).m_nReleaseTime = l_nReleaseTime
            Else
              If (XX3XXXMatrixDriverApi.SetModDetectParams(SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_MUSIC, _
                                                           l_nThreshold, _
                                                           l_nDetectTime, _
                                                           l_nReleaseTime) = False) Then GoTo ProcessErrorCounter17
            End If
            Exit For
ProcessErrorCounter17:
            CheckRetriesCounterOnComError()
          Next
          ' Passes False so the music and speech calls together take a single progress step, given
          ' by the second check.
          If (CheckRetriesCounter(False) = False) Then Continue While

          ' On import the locals still hold the music values at this point; the speech Get call
          ' overwrites them.
          If (m_tAction = ACTION_T.ACTION_EXPORT) Then
            l_nThreshold = m_tXX3XXXParams.m_tModDetectParams(1).m_nThreshold
            l_nDetectTime = m_tXX3XXXParams.m_tModDetectParams(1).m_nDetectTime
            l_nReleaseTime = m_tXX3XXXParams.m_tModDetectParams(1).m_nReleaseTime
          End If


          For m_nComErrorCounter = 0 To m_nNbComErrorRetries
            If (m_tAction = ACTION_T.ACTION_IMPORT) Then
              If (XX3XXXMatrixDriverApi.GetModDetectParams(SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_SPEECH, _
                                                           l_nThreshold, _
                                                           l_nDetectTime, _
                                                           l_nReleaseTime) = False) Then GoTo ProcessErrorCounter18
              ' Entry 1 is tagged as speech in the same way entry 0 is tagged as music.
              m_tXX3XXXParams.m_tModDetectParams(1).m_tSourceType = SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_SPEECH
              m_tXX3XXXParams.m_tModDetectParams(1).m_nThreshold = l_nThreshold
              m_tXX3XXXParams.m_tModDetectParams(1).m_nDetectTime = l_nDetectTime
              m_tXX3XXXParams.m_tModDetectParams(1).m_nReleaseTime = l_nReleaseTime
            Else
              If (XX3XXXMatrixDriverApi.SetModDetectParams(SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_SPEECH, _
                                                           l_nThreshold, _
                                                           l_nDetectTime, _
                                                           l_nReleaseTime) = False) Then GoTo ProcessErrorCounter18
            End If
            Exit For
ProcessErrorCounter18:
            CheckRetriesCounterOnComError()
          Next
          If (CheckRetriesCounter() = False) Then Continue While
          m_tState = STATE_T.STATE_OUT_TEST_SIGNAL
        '======================================================================================================================
        Case STATE_T.STATE_OUT_TEST_SIGNAL
          ' One test-signal state byte per output.
          Dim l_tStates(15) As Byte
          If (m_tAction = ACTION_T.ACTION_EXPORT) Then
            For l_nIndex As Byte = 0 To 15
              l_tStates(l_nIndex) = m_tXX3XXXParams.m_tAudioOutputs(l_nIndex).m_tSignalTestState
            Next
          End If
          For m_nComErrorCounter = 0 To m_nNbComErrorRetries
            If (m_tAction = ACTION_T.ACTION_IMPORT) Then
              ' The array is handed over through its first element, and only enabled outputs keep
              ' the result.
              If (XX3XXXMatrixDriverApi.GetOutTestSignalStates(l_tStates(0)) = False) Then GoTo ProcessErrorCounter19
              For l_nIndex As Byte = 0 To 15
                If (m_tXX3XXXParams.m_tConfig.m_tAudioOutsEnable(l_nIndex) = False) Then Continue For
                m_tXX3XXXParams.m_tAudioOutputs(l_nIndex).m_tSignalTestState = l_tStates(l_nIndex)
              Next
            Else
              If (XX3XXXMatrixDriverApi.SetOutTestSignalStates(l_tStates(0)) = False) Then GoTo ProcessErrorCounter19
            End If
            Exit For
ProcessErrorCounter19:
            CheckRetriesCounterOnComError()
          Next
          If (CheckRetriesCounter() = False) Then Continue While
          m_tState = STATE_T.STATE_EXIT_ON_SUCCESS
        '======================================================================================================================
        Case STATE_T.STATE_EXIT_ON_SUCCESS
          ' Clears the progress bar before reporting success; the error exit does the same.
          Main.UpdCtrlProgressValue(0)
          Return True

        '======================================================================================================================
        Case STATE_T.STATE_EXIT_ON_ERROR
          ' Reached only through CheckRetriesCounter after a block has used all its attempts.
          Main.UpdCtrlProgressValue(0)
          Return False
        '======================================================================================================================
      End Select
    End While
  End Function
  '---------------------------------------------------------------------------------------------------------------------------------------
  ''' <summary>
  ''' Checks com error retries counter
  ''' </summary>
  ''' <param name="p_bIncrementProgressBar">True if the progress bar must be incremented</param>
  ''' <returns>True if counter is valid (below threshold), false otherwise</returns>
  Private Function CheckRetriesCounter(Optional ByVal p_bIncrementProgressBar As Boolean = True) As Boolean
    ' Equal to m_nNbComErrorRetries + 1 only when the For loop finished without Exit For, which
    ' means 3 after three failed attempts. Any success leaves 0, 1 or 2.
    If (m_nComErrorCounter = m_nNbComErrorRetries + 1) Then
      '-------------------------------------------------------------------------
      m_tState = STATE_T.STATE_EXIT_ON_ERROR
      ' Every caller follows a False result with Continue While, so the next pass of the While
      ' loop runs the error state.
      Return (False)
    End If

    ' Callers that loop over several sub-items pass False, then take a single step themselves
    ' after the loop.
    If (p_bIncrementProgressBar = True) Then Main.UpdCtrlProgressIncrement()
    ' A success after at least one retry shows the connected-no-retry colour, replacing the
    ' disconnected colour set on the first failure.
    If (m_nComErrorCounter > 0) Then Main.UpdCtrlComStateColor(COM_STATE_T.COM_STATE_CONNECTED_NO_RETRY)

    Return (True)
  End Function
  '---------------------------------------------------------------------------------------------------------------------------------------
  ''' <summary>
  ''' Checks for a com error
  ''' </summary>
  Private Sub CheckRetriesCounterOnComError()
    ' Only the first failure of a retry loop sets the disconnected colour, while the counter is
    ' still 0. Later failures in the same loop leave the colour unchanged.
    If (m_nComErrorCounter = 0) Then Main.UpdCtrlComStateColor(COM_STATE_T.COM_STATE_DISCONNECTED)
  End Sub
  '---------------------------------------------------------------------------------------------------------------------------------------
End Class
