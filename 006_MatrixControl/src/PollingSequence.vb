' Builds an ordered list of device request kinds to poll for the tab being shown, then hands them
' out one at a time in an endless cycle. The constructor picks the list from the matrix type, tab
' index and host system type, and for settings windows the entity type. After construction the
' list never changes. A caller reads the current entry with GetCurrReqType, advances with
' SetNextReqType (which wraps from the last entry back to the first), and can restart the cycle
' with InitCurrReqType. The only shared state is the list and the index into it.
Option Strict On
Option Explicit On

Imports Common

Public Class PollingSequence

#Region "Members"

    ''' <summary>
    ''' Kinds of request the poller can issue; the constructor repeats some of them, mainly
    ''' IN_OUT_EFF_LEVELS and HOST_SYSTEM, so they come up more often within one cycle.
    ''' </summary>
    Public Enum COM_REQUEST_TYPE_T
        COM_REQUEST_TEST_CONNECT
        COM_REQUEST_IN_OUT_EFF_LEVELS
        COM_REQUEST_HOST_SYSTEM
        COM_REQUEST_IN_VOLS
        COM_REQUEST_OUT_VOLS
        COM_REQUEST_MATRIX_NAME
        COM_REQUEST_IN_NAMES
        COM_REQUEST_OUT_NAMES
        COM_REQUEST_OUT_OCCUPS
        COM_REQUEST_GPIS_STATES
        COM_REQUEST_GPOS_STATES
        COM_REQUEST_SOURCE_TYPES
        COM_REQUEST_PRIORITIES
        COM_REQUEST_GROUP_NAMES
        COM_REQUEST_GROUPS
        COM_REQUEST_MOD_DETECT_PARAMS
        COM_REQUEST_GPIS_CONFIG
        COM_REQUEST_GPOS_CONFIG
        COM_REQUEST_GX3016_KEYS_CONFIG
        COM_REQUEST_NOISE_GATE
        COM_REQUEST_BASS_TREBLE
        COM_REQUEST_PEQ
        COM_REQUEST_DELAY
    End Enum

    ''' <summary>
    ''' Request order for one full polling cycle; a kind that appears n times in a list of m entries
    ''' is returned n times every m steps.
    ''' </summary>
    Private _lstReq As New System.Collections.Generic.List(Of COM_REQUEST_TYPE_T)
    ''' <summary>
    ''' Index of the request GetCurrReqType returns; it is -1 only until the constructor finishes,
    ''' then 0, and SetNextReqType keeps it within 0 to Count-1.
    ''' </summary>
    Private _nNextReqIndex As Integer = -1

#End Region

#Region "Interface"

    ''' <summary>
    ''' For CC3XXX matrices most tabs get only TEST_CONNECT, while other matrices get their
    ''' tab-specific requests, each preceded by HOST_SYSTEM. p_nInOutIndex is not read here.
    ''' </summary>
    Public Sub New(ByVal p_tMatrixType As GlobalDefs.MATRIX_TYPE_T, ByVal p_tTabIndex As Main.TAB_MODULE_INDEX_T, ByVal p_tHostSystemType As XX3XXXDefs.DN3816_HOST_SYSTEM_TYPE_T, Optional ByVal p_tEntityType As Main.WINDOWS_SETTINGS_ENTITY_TYPE_T = Main.WINDOWS_SETTINGS_ENTITY_TYPE_T.WINDOWS_SETTINGS_ENTITY_NONE, Optional ByVal p_nInOutIndex As Integer = -1)

        Select Case (p_tTabIndex)

            Case Main.TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_CONTROL

                If (p_tMatrixType = GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_CC3XXX) Then

                    ' 0 To 12 runs 13 times, so the CC3XXX control list is 13 level requests,
                    ' OUT_VOLS, 13 more level requests and OUT_OCCUPS: 28 entries, with OUT_VOLS
                    ' and OUT_OCCUPS each coming up once per 28 steps.
                    For nInputOutputIndex As Integer = 0 To 12

                        _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_IN_OUT_EFF_LEVELS)

                    Next nInputOutputIndex

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_OUT_VOLS)

                    For nInputOutputIndex As Integer = 0 To 12

                        _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_IN_OUT_EFF_LEVELS)

                    Next nInputOutputIndex

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_OUT_OCCUPS)

                Else ' GX3016 and greater

                    ' Under multi supervision the list is HOST_SYSTEM followed by 34 level
                    ' requests (0 To 33), 35 entries in all.
                    If (p_tHostSystemType = XX3XXXDefs.DN3816_HOST_SYSTEM_TYPE_T.DN3816_HOST_SYSTEM_MULTIDNSUPERVISION) Then

                        _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)

                        For nInputOutputIndex As Integer = 0 To 33
                            _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_IN_OUT_EFF_LEVELS)
                        Next nInputOutputIndex

                    Else  ' config DSPCOMW.EXE

                        ' An entity type other than NONE selects a settings window: the list is
                        ' that window's parameter request plus HOST_SYSTEM, or HOST_SYSTEM alone
                        ' for OUT_CRYSTAL. An entity type matching none of these cases adds
                        ' nothing and leaves the list empty.
                        If (p_tEntityType <> Main.WINDOWS_SETTINGS_ENTITY_TYPE_T.WINDOWS_SETTINGS_ENTITY_NONE) Then

                            Select Case (p_tEntityType)

                                Case Main.WINDOWS_SETTINGS_ENTITY_TYPE_T.WINDOWS_SETTINGS_ENTITY_IN_NOISE_GATE
                                    Me._lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_NOISE_GATE)
                                    Me._lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)

                                Case Main.WINDOWS_SETTINGS_ENTITY_TYPE_T.WINDOWS_SETTINGS_ENTITY_IN_BASS_TREBLE
                                    Me._lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_BASS_TREBLE)
                                    Me._lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)

                                Case Main.WINDOWS_SETTINGS_ENTITY_TYPE_T.WINDOWS_SETTINGS_ENTITY_OUT_PEQ
                                    Me._lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_PEQ)
                                    Me._lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)

                                Case Main.WINDOWS_SETTINGS_ENTITY_TYPE_T.WINDOWS_SETTINGS_ENTITY_OUT_DELAY
                                    Me._lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_DELAY)
                                    Me._lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)

                                Case Main.WINDOWS_SETTINGS_ENTITY_TYPE_T.WINDOWS_SETTINGS_ENTITY_OUT_CRYSTAL
                                    Me._lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)

                            End Select

                        Else

                            ' Default control list of 14 entries where IN_OUT_EFF_LEVELS fills
                            ' every odd position (1, 3, ..., 13). Since the cycle wraps from
                            ' OUT_NAMES back to a level request, levels are polled on every second
                            ' step.
                            _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_IN_OUT_EFF_LEVELS)
                            _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)

                            _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_IN_OUT_EFF_LEVELS)

                            ' to avoid message "RAM content changed by Unit!!" when other PCs are controling the dn3816
                            _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_IN_VOLS)

                            _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_IN_OUT_EFF_LEVELS)
                            _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)

                            _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_IN_OUT_EFF_LEVELS)

                            _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_OUT_VOLS)

                            _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_IN_OUT_EFF_LEVELS)
                            _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_MATRIX_NAME)

                            _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_IN_OUT_EFF_LEVELS)
                            _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_IN_NAMES)

                            _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_IN_OUT_EFF_LEVELS)
                            _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_OUT_NAMES)

                        End If

                    End If

                End If

            Case Main.TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_ROUTING

                If (p_tMatrixType = GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_CC3XXX) Then

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_OUT_OCCUPS)
                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_GPIS_STATES)
                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_GPOS_STATES)

                Else

                    ' Routing on other matrices: OUT_OCCUPS, MATRIX_NAME, GPIS_STATES and
                    ' GPOS_STATES are each preceded by HOST_SYSTEM, so HOST_SYSTEM is every second
                    ' request of the 8.
                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)
                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_OUT_OCCUPS)

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)
                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_MATRIX_NAME)

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)
                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_GPIS_STATES)

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)
                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_GPOS_STATES)

                End If


            Case Main.TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_SOURCE_TYPES

                If (p_tMatrixType = GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_CC3XXX) Then

                    ' For CC3XXX this tab, like the other configuration tabs below, polls only
                    ' TEST_CONNECT, a one-entry list.
                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_TEST_CONNECT)

                Else

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)
                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_SOURCE_TYPES)

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)
                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_MATRIX_NAME)

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)
                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_MOD_DETECT_PARAMS)

                End If


            Case Main.TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_PRIORITIES


                If (p_tMatrixType = GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_CC3XXX) Then

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_TEST_CONNECT)

                Else

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)
                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_PRIORITIES)

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)
                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_MATRIX_NAME)

                End If

            Case Main.TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GROUPS

                If (p_tMatrixType = GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_CC3XXX) Then

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_TEST_CONNECT)

                Else

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)
                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_GROUPS)

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)
                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_GROUP_NAMES)

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)
                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_MATRIX_NAME)

                End If

            Case Main.TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GX3016_1_KEYS

                If (p_tMatrixType = GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_CC3XXX) Then

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_TEST_CONNECT)

                Else

                    ' Both keys tabs build the same two-entry list.
                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)
                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_GX3016_KEYS_CONFIG)

                End If

            Case Main.TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GX3016_2_KEYS

                If (p_tMatrixType = GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_CC3XXX) Then

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_TEST_CONNECT)

                Else

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)
                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_GX3016_KEYS_CONFIG)

                End If

            Case Main.TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GPIS

                If (p_tMatrixType = GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_CC3XXX) Then

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_TEST_CONNECT)

                Else

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)
                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_GPIS_CONFIG)

                End If

            Case Main.TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GPOS

                If (p_tMatrixType = GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_CC3XXX) Then

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_TEST_CONNECT)

                Else

                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)
                    _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_GPOS_CONFIG)

                End If

            ' Any other tab polls only HOST_SYSTEM; with one entry, SetNextReqType always leaves
            ' the index at 0.
            Case Else

                _lstReq.Add(COM_REQUEST_TYPE_T.COM_REQUEST_HOST_SYSTEM)


        End Select

        ' Start the cycle at the first entry built above.
        _nNextReqIndex = 0

    End Sub

    Public Sub InitCurrReqType()

        ' The next GetCurrReqType then returns the head of the list, wherever the cycle had
        ' stopped.
        _nNextReqIndex = 0

    End Sub

    Public Function GetCurrReqType() As COM_REQUEST_TYPE_T

        ' Does not advance; callers call SetNextReqType separately. Needs a non-empty list, since
        ' indexing an empty List(Of T) throws ArgumentOutOfRangeException.
        Return _lstReq(_nNextReqIndex)

    End Function

    Public Sub SetNextReqType()


        ' Wraps from the last index to 0; with 8 entries, for example, the index goes 6, 7, 0, 1.
        If (_nNextReqIndex = (_lstReq.Count - 1)) Then

            _nNextReqIndex = 0

        Else

            _nNextReqIndex += 1

        End If

    End Sub

#End Region


End Class
