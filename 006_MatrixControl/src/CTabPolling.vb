Imports Common.GlobalDefs
Imports Common.XX3XXXDefs

''' <summary>
''' Holds the polling state for one tab module: the timer, the communication error and response
''' state, and the PollingSequence built from the current matrix type, host system type and
''' selected IN/OUT screen.
''' </summary>
Public Class CTabPolling

#Region "Private constants"

#End Region
#Region "Private attributes"
    Private _tTranslations As Translations = Nothing
    ''' <summary>
    ''' Stays NONE until Initialize assigns the owning tab.
    ''' </summary>
    Private _tTabIndex As Main.TAB_MODULE_INDEX_T = Main.TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_NONE

    Private _tmrPolling As CPollingTimer = New CPollingTimer(False, 300)

    Private _nComErrorCounter As Byte = 0            'Indicates the nb of successive communication failures.
    Private _CurrReqType As PollingSequence.COM_REQUEST_TYPE_T
    Private _bComReqRes As Boolean = False           'This flag indicates if the response flag has been sent

    Private _bIsSeqModif As Boolean = False          'Prevents from taking into account changes in the GUI due to the sequence modifications(ChangeMatrixType and error status)

    ' current matrix type
    Private _tCurrMatrixType As MATRIX_TYPE_T = CType(0, MATRIX_TYPE_T)
    ' current host system type
    Private _tCurrHostSystemType As DN3816_HOST_SYSTEM_TYPE_T = CType(0, DN3816_HOST_SYSTEM_TYPE_T)
    ' Polling sequence
    Private _tPollingSequence As PollingSequence = Nothing

    ' Host system type
    Private _tHostSystemType As DN3816_HOST_SYSTEM_TYPE_T = CType(0, DN3816_HOST_SYSTEM_TYPE_T)
    '***************** Tabs Matrix & Names****************
    Private _sMatrixName As String = ""

    '**************************************************************************
    '*                  Matrix global configuration purpusse
    '**************************************************************************
    ' Number of audio inputs for the current matrix
    Private _tNbAudioIns As XX3XXX_NB_AUDIO_INS_T = CType(0, XX3XXX_NB_AUDIO_INS_T)
    ' Number of audio outputs for the current matrix
    Private _tNbAudioOuts As XX3XXX_NB_AUDIO_OUTS_T = CType(0, XX3XXX_NB_AUDIO_OUTS_T)


    '****************************************************************************
    '*                  General purpose - monitoring and control
    '*
    '* This attribute stores the current tab module windows index => it indicates 
    '* the current selected IN/OUT screen
    '****************************************************************************
    ' Entity windows index type ref
    Private _tCurrEntityType As Main.WINDOWS_SETTINGS_ENTITY_TYPE_T = Main.WINDOWS_SETTINGS_ENTITY_TYPE_T.WINDOWS_SETTINGS_ENTITY_NONE
    ' Current IN/OUT index - this attribute is the combo box index
    Private _nCurrInOutIndex As Integer = -1

#End Region
#Region "Public properties"
    Public ReadOnly Property Translations() As Translations
        Get
            Return Me._tTranslations
        End Get
    End Property
    Public Property TabIndex() As Main.TAB_MODULE_INDEX_T
        Get
            Return Me._tTabIndex
        End Get
        Set(ByVal Value As Main.TAB_MODULE_INDEX_T)
            Me._tTabIndex = Value
        End Set
    End Property
    Public ReadOnly Property PollingTimer() As CPollingTimer
        Get
            Return Me._tmrPolling
        End Get
    End Property
    Public Property ComErrorCounter() As Integer
        Get
            Return Me._nComErrorCounter
        End Get
        Set(ByVal Value As Integer)
            ' CByte throws an OverflowException for values below 0 or above 255, so the
            ' counter range is 0..255 even though the property is an Integer.
            Me._nComErrorCounter = CByte(Value)
        End Set
    End Property
    Public Property CurrReqType() As PollingSequence.COM_REQUEST_TYPE_T
        Get
            Return Me._CurrReqType
        End Get
        Set(ByVal Value As PollingSequence.COM_REQUEST_TYPE_T)
            Me._CurrReqType = Value
        End Set
    End Property
    Public Property ComReqRes() As Boolean
        Get
            Return Me._bComReqRes
        End Get
        Set(ByVal Value As Boolean)
            Me._bComReqRes = Value
        End Set
    End Property
    Public Property IsSeqModif() As Boolean
        Get
            Return Me._bIsSeqModif
        End Get
        Set(ByVal Value As Boolean)
            Me._bIsSeqModif = Value
        End Set
    End Property
    ' Current matrix type
    Public Property CurrMatrixType() As MATRIX_TYPE_T
        Get
            Return Me._tCurrMatrixType
        End Get
        Set(ByVal Value As MATRIX_TYPE_T)
            Me._tCurrMatrixType = Value
        End Set
    End Property
    ' Polling sequence
    Public Property PollingSequence() As PollingSequence
        Get
            Return Me._tPollingSequence
        End Get
        Set(ByVal Value As PollingSequence)
            Me._tPollingSequence = Value
        End Set
    End Property

    ' Host system type
    Public Property HostSystemType() As DN3816_HOST_SYSTEM_TYPE_T
        Get
            ' This field is separate from _tCurrHostSystemType, which SelectPollingSequence
            ' compares and updates. Setting this property does not rebuild the sequence.
            Return Me._tHostSystemType
        End Get
        Set(ByVal Value As DN3816_HOST_SYSTEM_TYPE_T)
            Me._tHostSystemType = Value
        End Set
    End Property
    '***************** Tabs Matrix & Names****************
    Public Property MatrixName() As String
        Get
            Return Me._sMatrixName
        End Get
        Set(ByVal Value As String)
            Me._sMatrixName = Value
        End Set
    End Property
    '**************************************************************************
    '*                  Matrix global configuration purpusse
    '**************************************************************************
    ' Number of audio inputs for the current matrix
    Public Property NbAudioIns() As XX3XXX_NB_AUDIO_INS_T
        Get
            Return Me._tNbAudioIns
        End Get
        Set(ByVal Value As XX3XXX_NB_AUDIO_INS_T)
            Me._tNbAudioIns = Value
        End Set
    End Property
    ' Number of audio outputs for the current matrix
    Public Property NbAudioOuts() As XX3XXX_NB_AUDIO_OUTS_T
        Get
            Return Me._tNbAudioOuts
        End Get
        Set(ByVal Value As XX3XXX_NB_AUDIO_OUTS_T)
            Me._tNbAudioOuts = Value
        End Set
    End Property


    '****************************************************************************
    '*                  General purpose - monitoring and control
    '*
    '* This attribute stores the current tab module windows index => it indicates 
    '* the current selected IN/OUT screen
    '****************************************************************************
    ' Entity windows index type ref
    Public ReadOnly Property CurrEntityType() As Main.WINDOWS_SETTINGS_ENTITY_TYPE_T
        Get
            Return Me._tCurrEntityType
        End Get
    End Property

    ' Current IN/OUT index - this attribute is the combo box index
    Public ReadOnly Property CurrInOutIndex() As Integer
        Get
            Return Me._nCurrInOutIndex
        End Get
    End Property

#End Region
#Region "Public methods"
    ''' <summary>
    ''' Call this before any SelectPollingSequence, because _tTabIndex is passed into every new
    ''' sequence. The initial sequence uses the default matrix and host types, entity NONE and
    ''' index -1, which match the stored fields. A first selection with those same values
    ''' therefore exits without a rebuild.
    ''' </summary>
    Public Sub Initialize(ByVal p_tTabIndex As Main.TAB_MODULE_INDEX_T, ByVal p_tLanguage As LANGUAGE_T)
        Me._tTabIndex = p_tTabIndex           'Indicates which tab module uses this

        Me._tTranslations = Global.MatrixControl.Translations.GetInstance(p_tLanguage)
        ' polling sequence: creates it - no matrix selected yet
        Me._tPollingSequence = New PollingSequence(Me._tCurrMatrixType, p_tTabIndex, Me._tCurrHostSystemType, _
            Main.WINDOWS_SETTINGS_ENTITY_TYPE_T.WINDOWS_SETTINGS_ENTITY_NONE, -1)

    End Sub
    Public Sub SelectPollingSequence(ByVal p_tMatrixType As MATRIX_TYPE_T, ByVal p_tHostSystemType As DN3816_HOST_SYSTEM_TYPE_T, _
        ByRef p_bIsSeqModif As Boolean)

        ' This keeps the current entity type and IN/OUT index, so only a change of matrix type
        ' or host system type can rebuild the sequence.
        Me.SelectPollingSequence(p_tMatrixType, p_tHostSystemType, p_bIsSeqModif, Me._tCurrEntityType, Me._nCurrInOutIndex)
    End Sub
    Public Sub SelectPollingSequence(ByVal p_tMatrixType As MATRIX_TYPE_T, ByVal p_tHostSystemType As DN3816_HOST_SYSTEM_TYPE_T, _
        ByRef p_bIsSeqModif As Boolean, _
        ByVal p_tEntityWindowsIndex As Main.WINDOWS_SETTINGS_ENTITY_TYPE_T, ByVal p_nInOutIndex As Integer)

        ' The flag is cleared before the early exit, so the caller gets False when nothing
        ' changed and True only when a new sequence was built. The host system type is passed
        ' to the main form on every call, even when the parameters match and nothing else is
        ' updated.
        p_bIsSeqModif = False
        ' update host system type: for DN3816 matrix only
        My.Forms.Main.CurrHostSystemType = p_tHostSystemType
        'nothing new -> don't change anything
        If p_tMatrixType = Me._tCurrMatrixType And p_tHostSystemType = Me._tCurrHostSystemType And _
            p_tEntityWindowsIndex = Me._tCurrEntityType And p_nInOutIndex = Me._nCurrInOutIndex Then
            ' Matching parameters keep the existing PollingSequence object and whatever state
            ' it holds, rather than resetting it.
            Exit Sub
        End If
        ' The new sequence is built from the arguments before the current fields are
        ' overwritten. The stored fields are what the next call compares against.
        p_bIsSeqModif = True

        'RAZ the polling sequence for the new parameter settings
        Me._tPollingSequence = New PollingSequence(p_tMatrixType, Me._tTabIndex, p_tHostSystemType, p_tEntityWindowsIndex, p_nInOutIndex)

        ' updates the current parameters
        Me._tCurrMatrixType = p_tMatrixType
        ' These four fields must always describe the sequence in _tPollingSequence. If one is
        ' left stale, a later call could skip a needed rebuild or rebuild needlessly.
        Me._tCurrHostSystemType = p_tHostSystemType
        Me._tCurrEntityType = p_tEntityWindowsIndex
        Me._nCurrInOutIndex = p_nInOutIndex
    End Sub
    Public Sub StartPolling()
        ' Starting the timer does not rebuild or check the sequence. SelectPollingSequence is
        ' what keeps it current.
        Me.PollingTimer.Start()
    End Sub
    Public Sub StopPolling()
        Me.PollingTimer.Stop()
    End Sub
    ''' <summary>
    ''' Polling tick: runs the current request of the sequence, counts the successive com errors
    ''' (yellow state) up to NB_MAX_COM_ERROR_RETRIES, closes the link on the next one, and moves
    ''' to the next request. A sequence rebuilt by the request starts at its first request.
    ''' </summary>
    Protected Sub OnPollingTimerElapsed(ByVal sender As Object, ByVal e As EventArgs)
        Me._CurrReqType = Me._tPollingSequence.GetCurrReqType()
        Me._bIsSeqModif = False
        Me._bComReqRes = Me.ExecCurrReq()

        If Me._bComReqRes Then
            If Me._nComErrorCounter > 0 Then Main.UpdCtrlComStateColor(COM_STATE_T.COM_STATE_CONNECTED_NO_RETRY)
            Me._nComErrorCounter = 0
        ElseIf Me._nComErrorCounter >= NB_MAX_COM_ERROR_RETRIES Then
            Me.StopPolling()
            Main.CloseCom()
            Exit Sub
        Else
            Me._nComErrorCounter += 1
            Main.UpdCtrlComStateColor(COM_STATE_T.COM_STATE_CONNECTED_RETRY)
        End If

        If Not Me._bIsSeqModif Then Me._tPollingSequence.SetNextReqType()
    End Sub
    ''' <summary>
    ''' Runs CurrReqType through the driver and hands the result to the controls; False when the
    ''' driver call fails. Here the requests common to the tabs: each tab overrides this for its
    ''' own ones and updates its host system dependent controls when IsSeqModif is set.
    ''' </summary>
    Protected Overridable Function ExecCurrReq() As Boolean
        Dim nHostSystemType As Byte
        Dim sMatrixName As String = Nothing

        Select Case Me._CurrReqType
            Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_TEST_CONNECT
                Return CommonMatrixDriverApi.IsConnect()
            Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM
                If Not XX3XXXMatrixDriverApi.GetHostSystemType(nHostSystemType) Then Return False
                ' Another host system type rebuilds the sequence and sets Main.CurrHostSystemType
                Me._tHostSystemType = CType(nHostSystemType, DN3816_HOST_SYSTEM_TYPE_T)
                Me.SelectPollingSequence(Me._tCurrMatrixType, Me._tHostSystemType, Me._bIsSeqModif)
            Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_MATRIX_NAME
                If Not XX3XXXMatrixDriverApi.GetMatrixName(sMatrixName) Then Return False
                Main.UpdCtrlsCurrMatrixName(sMatrixName)
        End Select
        Return True
    End Function

#End Region

End Class
