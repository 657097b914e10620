' Builds a tab of audio input and output controls and keeps it in step with a matrix device by
' polling it. The constructor sets a 30 ms polling timer, and InitCtrls must run before any other
' method because it creates the control tables that everything else indexes. TabEnter pushes the
' stored matrix parameters into the controls and, when connected, picks a polling sequence and
' starts the timer. Each polling step reaches the overridden ExecCurrReq, which reads one kind of
' data from the driver and forwards only changed values to the controls, using the m_tabCurr*
' tables and the underscore fields as caches of the last values shown.
Imports Common.XX3XXXDefs
Imports Common.GlobalDefs

Partial Public Class CTabControl : Inherits CTabPolling
#Region "Fields"
    'Audio inputs controls group box
    Private m_tInsGrp As GroupBox

    'Audio outputs controls group box
    Private m_tOutsGrp As GroupBox

    'Audio inputs controls table
    Private m_tAudioInputs(CType(XX3XXX_NB_MAX_AUDIO_INPUTS - 1, Byte)) As AudioInput

    'Audio outputs controls table
    Private m_tAudioOutputs(CType(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, Byte)) As AudioOutput

    'Current output sources table
    Private m_tabCurrOutOccup(CType(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, Byte)) As Byte

    'Current audio inputs efficients levels table
    Private m_tabCurrInEffLevel(CType(XX3XXX_NB_MAX_AUDIO_INPUTS - 1, Byte)) As Int16

    'Current audio outputs efficients levels table
    Private m_tabCurrOutEffLevel(CType(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, Byte)) As Int16

    'Audio outputs occupation table
    Private m_tabOutOccup(CType(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, Byte)) As Byte

    'Audio outputs priority table
    Private m_tabOutOccupPrio(CType(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, Byte)) As Byte

    'Audio audio outputs volume table
    Private m_tabVol(CType(Math.Max(CType(XX3XXX_NB_MAX_AUDIO_INPUTS - 1, Byte), CType(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, Byte)), Byte)) As Int16

    'Audio audio outputs mute table
    Private m_tabMute(CType(Math.Max(CType(XX3XXX_NB_MAX_AUDIO_INPUTS - 1, Byte), CType(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, Byte)), Byte)) As Byte

    'Audio inputs efficients levels table
    Private m_tabInEffLevel(CType(XX3XXX_NB_MAX_AUDIO_INPUTS - 1, Byte)) As Int16

    'Audio outputs efficients levels table
    Private m_tabOutEffLevel(CType(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, Byte)) As Int16

    'Names
    Private m_tabName(CType(Math.Max(CType(XX3XXX_NB_MAX_AUDIO_INPUTS - 1, Byte), CType(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, Byte)), Byte)) As String

    'Noise gate level
    Private _nNoiseGateLevel As Int16

    'Noise gate state
    Private _nNoiseGateState As Byte

    'Bass value
    Private _nBass As Int16

    'Treble value
    Private _nTreble As Int16

    'Freq values
    Private _tabFreq(4) As UInt16

    'Q values
    Private _tabQ(4) As Single

    'Filters gains
    Private _tabGain(4) As Int16

    'Delay unit
    Private _nDelayUnit As Byte

    'Delay value
    Private _nDelayValue As UInt16

    'Delay state
    Private _nDelayState As Byte

    'Is PEQ config modified
    Private _bIsPEQConfigModified As Boolean = False
#End Region

#Region "Methods"
    '''''''''''''''''''''''''''''''''''''''
    ' CTabControl constructor
    '''''''''''''''''''''''''''''''''''''''
    Public Sub New(ByVal p_tLanguage As Common.GlobalDefs.LANGUAGE_T)
        'Tab initialization
        Initialize(Main.TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_CONTROL, p_tLanguage)
        ' The level caches start at the sentinel so the first polled levels are always pushed to
        ' the controls; the timer ticks every 30 ms, and each tick is routed to
        ' OnPollingTimerElapsed.
        InitEffLevelsVariables()
        PollingTimer.Interval = 30
        AddHandler PollingTimer.Tick, AddressOf OnPollingTimerElapsed
    End Sub

    '''''''''''''''''''''''''''''''''''''''
    ' Initialization of the controls
    '''''''''''''''''''''''''''''''''''''''
    Public Sub InitCtrls()
        ' Must be called once before UpdCtrls, TabEnter, SetComState or any polling, since those
        ' index m_tAudioInputs and m_tAudioOutputs, which are only filled here. Occupancy caches
        ' are zeroed so the first poll compares against "no occupant".
        Dim nNdx As Byte

        'At startup there is no occupation on the outputs
        For nNdx = 0 To CType(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, Byte)
            m_tabCurrOutOccup(nNdx) = 0
            m_tabOutOccup(nNdx) = 0
            m_tabOutOccupPrio(nNdx) = 0
        Next

        'Instanciate inputs or outputs group boxes
        m_tInsGrp = New GroupBox
        m_tInsGrp.Text = Translations.m_sInsTxt

        m_tOutsGrp = New GroupBox
        m_tOutsGrp.Text = Translations.m_sOutsTxt

        'instanciate inputs controls group
        For nNdx = 0 To CType(XX3XXX_NB_MAX_AUDIO_INPUTS - 1, Byte)
            ' Each input control gets its channel index and the name stored in
            ' Main.CurrMatrixParams; the device name can later replace it through
            ' SetHostSystemName.
            m_tAudioInputs(nNdx) = _
                New AudioInput(nNdx, Main.CurrMatrixParams.m_tAudioInputs(nNdx).m_sName, Main.g_tCurrLanguage, Main.g_ttNames)
        Next

        'instanciate outputs controls group
        For nNdx = 0 To CType(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, Byte)
            ' Output controls are created as AudioOutputCrystal but stored as AudioOutput;
            ' UpdCtrlsOutsOccups casts them back, which only works because they are created with
            ' this type here.
            m_tAudioOutputs(nNdx) = _
                New AudioOutputCrystal(nNdx, Main.CurrMatrixParams.m_tAudioOutputs(nNdx).m_sName, Main.g_tCurrLanguage, Main.g_ttNames)
        Next

        'Add corresponding controls in the corresponding box (inputs or outputs group boxes)
        Dim nInsWidth As Object = 10 + XX3XXX_NB_MAX_AUDIO_INPUTS * m_tAudioInputs(0).Size.Width
        ' Box size comes from control 0 alone, so all controls are taken to share its size: width
        ' is 10 plus count times control width, height is 20 plus control height. For example, 4
        ' controls 50 px wide give a box 10 + 200 = 210 px wide.
        Dim nInsHeight As Object = 20 + m_tAudioInputs(0).Size.Height
        m_tInsGrp.Size = New Size(nInsWidth, nInsHeight)
        m_tInsGrp.Location = New Point(5, 5)

        Dim nOutsWidth As Object = 10 + XX3XXX_NB_MAX_AUDIO_OUTPUTS * m_tAudioOutputs(0).Size.Width
        Dim nOutsHeight As Object = 20 + m_tAudioOutputs(0).Size.Height
        m_tOutsGrp.Size = New Size(nOutsWidth, nOutsHeight)
        ' The inputs box sits at y = 5, so placing the outputs box at 10 + its height leaves a 5
        ' px gap between them.
        m_tOutsGrp.Location = New Point(5, 10 + m_tInsGrp.Size.Height)

        For nNdx = 0 To CType(XX3XXX_NB_MAX_AUDIO_INPUTS - 1, Byte)
            ' Controls are laid side by side at x = 5 + index × width, y = 15, using the 5 px
            ' margins in the extra box width. For example, index 3 with 50 px controls lands at x
            ' = 155.
            Dim pLocation As Object = New Point(5 + nNdx * m_tAudioInputs(nNdx).Size.Width, 15)

            m_tAudioInputs(nNdx).Location = pLocation
            m_tInsGrp.Controls.Add(m_tAudioInputs(nNdx))
        Next

        For nNdx = 0 To CType(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, Byte)
            Dim pLocation As Object = New Point(5 + nNdx * m_tAudioOutputs(nNdx).Size.Width, 15)

            m_tAudioOutputs(nNdx).Location = pLocation
            m_tOutsGrp.Controls.Add(m_tAudioOutputs(nNdx))
        Next

        'Add the groups boxes to the tab
        Main.tabControl.Controls.Add(m_tInsGrp)
        ' Both boxes go onto Main.tabControl, not onto this object.
        Main.tabControl.Controls.Add(m_tOutsGrp)
    End Sub

    '''''''''''''''''''''''''''''''''''''''
    ' Update the params
    '''''''''''''''''''''''''''''''''''''''
    Private Sub UpdCtrls()
        ' Pushes the stored parameters into every control, including its enable flag and the
        ' current connection state. Only inputs also receive the modulation-detection parameters.
        Dim nNdx As Byte

        'take care of the audio inputs, channel per channel
        For nNdx = 0 To CType(XX3XXX_NB_MAX_AUDIO_INPUTS - 1, Byte)
            m_tAudioInputs(nNdx).SetParams(Main.g_tComType, Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(nNdx), Main.g_bConnected, _
                                           Main.CurrMatrixParams.m_tAudioInputs(nNdx), Main.CurrMatrixParams.m_tModDetectParams)
        Next

        'take care of the audio outputs, channel per channel
        For nNdx = 0 To CType(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, Byte)
            m_tAudioOutputs(nNdx).SetParams(Main.g_tComType, Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(nNdx), Main.g_bConnected, _
Main.CurrMatrixParams.m_tAudioOutputs(nNdx))
        Next
    End Sub

    ''' <summary>
    ''' Asks every control, enabled or not, to refresh its host-system part; called on tab entry and
    ''' when the base class reports a modified sequence.
    ''' </summary>
    Private Sub UpdCtrlsHostSystem()
        Dim nIter As Byte

        For nIter = 0 To CType(XX3XXX_NB_MAX_AUDIO_INPUTS - 1, Byte)
            m_tAudioInputs(nIter).UpdCtrlsHostSystem()
        Next

        For nIter = 0 To CType(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, Byte)
            m_tAudioOutputs(nIter).UpdCtrlsHostSystem()
        Next
    End Sub

    ''' <summary>
    ''' The index is used as given; a value past the table size raises an IndexOutOfRangeException.
    ''' </summary>
    Public Function GetAudioInputParams(ByVal p_nInIndex As Byte) As Common.XX3XXXDefs.AUDIO_INPUT_T
        Return m_tAudioInputs(CInt(p_nInIndex)).GetParams()
    End Function

    Public Function GetAudioOutputParams(ByVal p_nOutIndex As Byte) As Common.XX3XXXDefs.AUDIO_OUTPUT_T
        Return m_tAudioOutputs(CInt(p_nOutIndex)).GetParams()
    End Function

    Public Sub SetComState( _
        ByVal p_bConnected As Boolean)
        ' Disabled channels are skipped, so they keep whatever communication state they had
        ' before.
        Dim nNdx As Byte

        For nNdx = 0 To CType(XX3XXX_NB_MAX_AUDIO_INPUTS - 1, Byte)
            If Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(nNdx) <> False Then
                m_tAudioInputs(nNdx).SetComState(p_bConnected)
            End If
        Next

        For nNdx = 0 To CType(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, Byte)
            If Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(nNdx) <> False Then
                m_tAudioOutputs(nNdx).SetComState(p_bConnected)
            End If
        Next
    End Sub

    '''''''''''''''''''''''''''''''''''''''
    ' Called when the tab index has changed
    '''''''''''''''''''''''''''''''''''''''
    Public Sub TabEnter()
        ' The controls are always refreshed from stored parameters first; the polling setup below
        ' only runs when connected, so with no connection nothing is sent on the bus.
        Dim bNeedSend As Boolean = False

        UpdCtrls()
        UpdCtrlsHostSystem()

        'polling sequence : if no communication, nothing on TX bus
        If (Main.g_bConnected <> False) Then

            'Init the err ctrs
            Me.ComErrorCounter = 0

            'init the eff levels variables
            InitEffLevelsVariables()

            'Discover which parts system uses
            SelectPollingSequence(Main.CurrMatrixParams.m_tProperties.m_tType, Main.CurrHostSystemType, bNeedSend)

            ' SelectPollingSequence receives bNeedSend; only when it is still False afterwards
            ' does the sequence restart from its first request type here.
            If (bNeedSend = False) Then
                'Initialize the first req type
                Me.PollingSequence.InitCurrReqType()
            End If

            'Start polling timer
            StartPolling()
        End If
    End Sub

    '''''''''''''''''''''''''''''''''''''''
    ' Called when the audio input/output settings window state
    ' has changed
    ' @param : (IN) p_tEntityType ----> Settings window entity type
    '          (IN) p_nInOutIndex ----> Current audio input/output index
    '          (IN) p_bVisible ----> Current window visibility
    '''''''''''''''''''''''''''''''''''''''
    Public Sub OnIndEntitySettingsWindowState( _
        ByVal p_tEntityType As Main.WINDOWS_SETTINGS_ENTITY_TYPE_T, _
        ByVal p_nInOutIndex As Integer, _
        ByVal p_bVisible As Boolean)
        ' Called when a settings window opens or closes, so the polling sequence can be chosen
        ' with or without that window's entity.
        Dim bNeedSend As Boolean = False
        Dim tCurrWindowSettingsEntity As Main.WINDOWS_SETTINGS_ENTITY_TYPE_T
        Dim nInOutIndex As Integer

        'Stop polling timer
        StopPolling()

        'Discover which parts system uses
        If p_bVisible <> False Then
            tCurrWindowSettingsEntity = p_tEntityType
            nInOutIndex = p_nInOutIndex
        Else
            ' A hidden window means no entity and index -1, so the selection below is made as if
            ' no settings window were open.
            tCurrWindowSettingsEntity = Main.WINDOWS_SETTINGS_ENTITY_TYPE_T.WINDOWS_SETTINGS_ENTITY_NONE
            nInOutIndex = -1
        End If

        ' Polling is stopped before this call, so the timer cannot run a request while the
        ' sequence is replaced, and it is restarted only when connected.
        SelectPollingSequence(CurrMatrixType, HostSystemType, bNeedSend, _
                              tCurrWindowSettingsEntity, nInOutIndex)

        'Start polling timer
        If Main.g_bConnected Then StartPolling()
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Init the eff levels variables
    '''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub InitEffLevelsVariables()
        Dim nNdx As Byte

        'Initialize all current levels to an out of range value so that they are forced to
        'the correct value the 1st time they are updated
        For nNdx = 0 To CType(XX3XXX_NB_MAX_AUDIO_INPUTS - 1, Byte)
            ' 100 is above any level left after the -60 floor applied in UpdCtrlsEffLevels, so the
            ' first comparison always differs and the control gets updated.
            m_tabCurrInEffLevel(nNdx) = 100
        Next

        For nNdx = 0 To CType(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, Byte)
            m_tabCurrOutEffLevel(nNdx) = 100
        Next
    End Sub

    '''''''''''''''''''''''''''''''''''''''
    ' Update the effecient levels controls
    '''''''''''''''''''''''''''''''''''''''
    Private Sub UpdCtrlsEffLevels()
        Dim nNdx As Byte

        For nNdx = 0 To CType(XX3XXX_NB_MAX_AUDIO_INPUTS - 1, Byte)
            If Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(nNdx) = False Then
                Continue For
            End If

            ' Levels are floored at -60 before comparing. For example, a reading of -75 becomes
            ' -60; with the cache at 100 the control gets -60, and a later -80 also becomes -60
            ' and causes no update.
            If (m_tabInEffLevel(nNdx) < -60) Then
                m_tabInEffLevel(nNdx) = -60
            End If

            ' Only changed values reach the control, and the cache is updated just after, so
            ' repeated equal readings cost nothing.
            If m_tabInEffLevel(nNdx) <> m_tabCurrInEffLevel(nNdx) Then
                m_tAudioInputs(nNdx).SetEfficientLevel(m_tabInEffLevel(nNdx))

                m_tabCurrInEffLevel(nNdx) = m_tabInEffLevel(nNdx)
            End If
        Next

        For nNdx = 0 To CType(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, Byte)
            ' Disabled outputs are skipped and their cache is left unchanged, so they get updated
            ' once re-enabled.
            If Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(nNdx) = False Then
                Continue For
            End If

            If (m_tabOutEffLevel(nNdx) < -60) Then
                m_tabOutEffLevel(nNdx) = -60
            End If

            If m_tabOutEffLevel(nNdx) <> m_tabCurrOutEffLevel(nNdx) Then
                m_tAudioOutputs(nNdx).SetEfficientLevel(m_tabOutEffLevel(nNdx))

                m_tabCurrOutEffLevel(nNdx) = m_tabOutEffLevel(nNdx)
            End If
        Next
    End Sub

    '''''''''''''''''''''''''''''''''''''''
    ' Update the outputs occupation controls all
    '''''''''''''''''''''''''''''''''''''''
    Private Sub UpdCtrlsOutsOccups()
        Dim nNdx As Byte

        For nNdx = 0 To CType(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, Byte)
            If Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(nNdx) = False Then
                Continue For
            End If

            ' The cache is written before the control, and the control only hears about a change
            ' in the occupant value.
            If m_tabOutOccup(nNdx) <> m_tabCurrOutOccup(nNdx) Then
                m_tabCurrOutOccup(nNdx) = m_tabOutOccup(nNdx)

                ' The cast relies on InitCtrls having created every output as AudioOutputCrystal.
                CType(m_tAudioOutputs(nNdx), AudioOutputCrystal).TypeOccupant = m_tabCurrOutOccup(nNdx)
            End If
        Next
    End Sub

    '''''''''''''''''''''''''''''''''''''''
    ' Run the current polling request and update the controls
    ' with its result (False on a com failure). The settings
    ' windows only get the values changed on the device, so that
    ' their unapplied edits stay
    '''''''''''''''''''''''''''''''''''''''
    Protected Overrides Function ExecCurrReq() As Boolean
        Dim nNdx As Byte
        Dim nLevel, nTreble As Int16
        Dim nState, nUnit As Byte
        Dim nValue As UInt16
        Dim tabFreq(4) As UInt16, tabQ(4) As Single, tabGain(4) As Int16
        Dim tPEQ As New Common.XX3XXXDefs.PEQ_T

        ' CurrReqType, set by the base class's polling sequence, decides which single driver read
        ' happens in this step.
        Select Case CurrReqType
            Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_IN_OUT_EFF_LEVELS
                ' Each table is handed to the driver through its first element, and the whole
                ' table is then read back; a failed read returns False before any control is
                ' touched.
                If Not XX3XXXMatrixDriverApi.GetInOutEfficientLevels(m_tabInEffLevel(0), m_tabOutEffLevel(0)) Then Return False
                UpdCtrlsEffLevels()

            Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_OUT_OCCUPS
                If Not XX3XXXMatrixDriverApi.GetOutOccupants(m_tabOutOccup(0), m_tabOutOccupPrio(0)) Then Return False
                UpdCtrlsOutsOccups()

            Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_IN_VOLS
                If Not XX3XXXMatrixDriverApi.GetInVolumes(m_tabVol(0), m_tabMute(0)) Then Return False
                ' Volume and mute values go to every input without an enable check or change test.
                ' m_tabVol and m_tabMute are shared by the input and output reads, which is why
                ' they are sized for the larger of the two counts.
                For nNdx = 0 To CType(XX3XXX_NB_MAX_AUDIO_INPUTS - 1, Byte)
                    m_tAudioInputs(nNdx).SetVolume(m_tabVol(nNdx), m_tabMute(nNdx))
                Next

            Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_OUT_VOLS
                If Not XX3XXXMatrixDriverApi.GetOutVolumes(m_tabVol(0), m_tabMute(0)) Then Return False
                For nNdx = 0 To CType(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, Byte)
                    m_tAudioOutputs(nNdx).SetVolume(m_tabVol(nNdx), m_tabMute(nNdx))
                Next

            Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_IN_NAMES
                ' Eight names are read for inputs into the shared m_tabName table; the outputs
                ' read below fills sixteen.
                If Not XX3XXXMatrixDriverApi.GetInNames(m_tabName(0), m_tabName(1), m_tabName(2), m_tabName(3), _
                    m_tabName(4), m_tabName(5), m_tabName(6), m_tabName(7)) Then Return False
                For nNdx = 0 To CType(XX3XXX_NB_MAX_AUDIO_INPUTS - 1, Byte)
                    ' A name is forwarded only for an enabled input whose device name differs from
                    ' the name the control currently holds.
                    If Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(nNdx) And m_tabName(nNdx) <> m_tAudioInputs(nNdx).GetParams().m_sName Then
                        m_tAudioInputs(nNdx).SetHostSystemName(m_tabName(nNdx))
                    End If
                Next

            Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_OUT_NAMES
                If Not XX3XXXMatrixDriverApi.GetOutNames(m_tabName(0), m_tabName(1), m_tabName(2), m_tabName(3), _
                    m_tabName(4), m_tabName(5), m_tabName(6), m_tabName(7), m_tabName(8), m_tabName(9), _
                    m_tabName(10), m_tabName(11), m_tabName(12), m_tabName(13), m_tabName(14), m_tabName(15)) Then Return False
                For nNdx = 0 To CType(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, Byte)
                    If Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(nNdx) And m_tabName(nNdx) <> m_tAudioOutputs(nNdx).GetParams().m_sName Then
                        m_tAudioOutputs(nNdx).SetHostSystemName(m_tabName(nNdx))
                    End If
                Next

            Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_NOISE_GATE
                ' CurrInOutIndex selects the single input whose settings window is open. The last
                ' level and state read are kept in fields, and the control is notified only when
                ' either one differs from them.
                If Not XX3XXXMatrixDriverApi.GetInNoiseGate(CByte(CurrInOutIndex), nLevel, nState) Then Return False
                If nLevel <> _nNoiseGateLevel Or nState <> _nNoiseGateState Then
                    _nNoiseGateLevel = nLevel
                    _nNoiseGateState = nState
                    ' CBool maps any nonzero state byte to True.
                    m_tAudioInputs(CurrInOutIndex).SetHostSystemNoiseGate(nLevel, CBool(nState))
                End If

            Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_BASS_TREBLE
                If Not XX3XXXMatrixDriverApi.GetInBassTrebleLevel(CByte(CurrInOutIndex), nLevel, nTreble) Then Return False
                If nLevel <> _nBass Or nTreble <> _nTreble Then
                    _nBass = nLevel
                    _nTreble = nTreble
                    m_tAudioInputs(CurrInOutIndex).SetHostSystemBassTreble(nLevel, nTreble)
                End If

            Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_PEQ
                ' The five PEQ bands come back in local tables, which are then copied into a new
                ' PEQ_T.
                If Not XX3XXXMatrixDriverApi.GetOutPEQParams(CByte(CurrInOutIndex), tabFreq(0), tabQ(0), tabGain(0)) Then Return False
                tPEQ.Initialize()
                _bIsPEQConfigModified = False
                For nNdx = 0 To 4
                    ' The flag is reset above and then ORed across all five bands, so a change in
                    ' any frequency, Q or gain of any band marks the configuration as modified.
                    _bIsPEQConfigModified = _bIsPEQConfigModified Or tabFreq(nNdx) <> _tabFreq(nNdx) Or tabQ(nNdx) <> _tabQ(nNdx) Or tabGain(nNdx) <> _tabGain(nNdx)
                    tPEQ.m_tPEQBands(nNdx).m_nFrequency = tabFreq(nNdx)
                    tPEQ.m_tPEQBands(nNdx).m_nQ = tabQ(nNdx)
                    tPEQ.m_tPEQBands(nNdx).m_nGain = tabGain(nNdx)
                Next
                If _bIsPEQConfigModified Then
                    ' The freshly allocated local tables become the cache, so the next poll
                    ' compares against them.
                    _tabFreq = tabFreq
                    _tabQ = tabQ
                    _tabGain = tabGain
                    m_tAudioOutputs(CurrInOutIndex).SetHostSystemPEQ(tPEQ)
                End If

            Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_DELAY
                If Not XX3XXXMatrixDriverApi.GetOutDelay(CByte(CurrInOutIndex), nUnit, nValue, nState) Then Return False
                ' The delay is forwarded only when unit, value or state differs from the last
                ' reading.
                If nUnit <> _nDelayUnit Or nValue <> _nDelayValue Or nState <> _nDelayState Then
                    _nDelayUnit = nUnit
                    _nDelayValue = nValue
                    _nDelayState = nState
                    ' The unit byte is cast straight to DELAY_UNIT_T, and a nonzero state means
                    ' enabled.
                    m_tAudioOutputs(CurrInOutIndex).SetHostSystemDelay(CType(nUnit, Common.XX3XXXDefs.DELAY_UNIT_T), nValue, CBool(nState))
                End If

            Case Else
                ' Request types not handled here go to the base class; when it reports that the
                ' sequence was modified, every control refreshes its host-system part.
                If Not MyBase.ExecCurrReq() Then Return False
                If IsSeqModif Then UpdCtrlsHostSystem()
        End Select

        ' Reached only when the driver read for this request succeeded.
        Return True
    End Function

#End Region

End Class
