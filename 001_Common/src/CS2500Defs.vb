''' <summary>
''' Holds the value-type records that describe one CS2500 installation: commands, the lines of each
''' CS2003 unit with their occupant, line, amplifier and ohm data, the general and ohm default
''' flags, and the configuration. Each structure has a parameterless Initialize that sets its
''' defaults and an overload that copies another instance field by field, calling the same overloads
''' on nested structures. CS2500_PARAMS_T is the root: state and config, then an array of CS2003_T,
''' each with three CS2003_LINE_T, each with a tOhm. Assigning a structure that holds an array
''' shares that array, so the copy overloads, which ReDim fresh arrays, give independent copies.
''' </summary>
Public Module CS2500Defs
#Region "CMD Defs"
    ''' <summary>
    ''' Numbering skips 3, so a byte of 3 converted to this type names no member.
    ''' </summary>
    Public Enum CMD_TYPE_T As Byte
        CMD_TYPE_UNKNOWN = 0
        CMD_TYPE_OHM_ACQU = 1
        CMD_TYPE_OHM_MEAS = 2
        CMD_TYPE_GND_INSUL_TEST = 4
        CMD_TYPE_HTML_EXPORT = 5
    End Enum
    ''' <summary>
    ''' Says whether a command targets the whole installation or a single line.
    ''' </summary>
    Public Enum CMD_RANGE_T As Byte
        CMD_RANGE_UNKNOWN = 0
        CMD_RANGE_GENERAL = 1
        CMD_RANGE_LINE = 2
    End Enum
    ''' <summary>
    ''' A command: its kind, its scope and, for line-scoped ohm commands, the index of the target
    ''' line.
    ''' </summary>
    Public Structure CMD_T
        Dim m_tType As CMD_TYPE_T
        Dim m_tRange As CMD_RANGE_T
        ''Only for CMD_TYPE_OHM_ACQU, CMD_TYPE_OHM_MEAS and CMD_TYPE_GND_INSUL_TEST
        ''and if CMD_RANGE_LINE
        Dim m_nLineIndex As Byte
    End Structure
#End Region
#Region "Lines Defs"
    ''' <summary>
    ''' What currently uses a line: free, one of the message kinds, one of the two GX2500 units or
    ''' the auxiliary source, with 8 as the unknown value.
    ''' </summary>
    Public Enum CS2003_LINE_OCCUPANT_T As Byte
        CS2003_LINE_OCCUPANT_FREE = 0
        CS2003_LINE_OCCUPANT_EVACUATION_MSG = 1
        CS2003_LINE_OCCUPANT_ALERT_MSG = 2
        CS2003_LINE_OCCUPANT_INFO_MSG = 3
        CS2003_LINE_OCCUPANT_TEST_MSG = 4
        CS2003_LINE_OCCUPANT_GX2500_1 = 5
        CS2003_LINE_OCCUPANT_GX2500_2 = 6
        CS2003_LINE_OCCUPANT_AUX = 7
        CS2003_LINE_OCCUPANT_UNKNOWN = 8
    End Enum
    ''' <summary>
    ''' One line of a CS2003 unit: its index, alias, occupant, line and amplifier states, and its
    ''' ohm data.
    ''' </summary>
    Public Structure CS2003_LINE_T
        Dim m_nIndex As Byte
        Dim m_sAlias As String
        Dim m_tOccupant As CS2003_LINE_OCCUPANT_T
        Dim m_tLineState As CS2003_LINE_STATE_T
        Dim m_tAmpliState As CS2003_AMPLI_STATE_T
        Dim m_tOhm As tOhm
        ''' <summary>
        ''' The index comes back as 0 for every line, so CS2003_T.Initialize leaves all three lines
        ''' at index 0 until something else sets them.
        ''' </summary>
        Public Sub Initialize()
            m_nIndex = 0
            m_sAlias = ""
            m_tOccupant = CS2003_LINE_OCCUPANT_T.CS2003_LINE_OCCUPANT_FREE
            m_tLineState = CS2003_LINE_STATE_T.CS2003_LINE_STATE_OK
            m_tAmpliState = CS2003_AMPLI_STATE_T.CS2003_AMPLI_STATE_OK
            ' tOhm.Initialize resets the line's ohm settings to 1 kHz, 10 percent tolerance and no
            ' ground test, and clears the acquired and measured values.
            m_tOhm.Initialize()
        End Sub
        ''' <summary>
        ''' Copies another line. Strings are immutable, so sharing the alias reference does not let
        ''' one copy change the other, and m_tOhm is copied through its own overload.
        ''' </summary>
        Public Sub Initialize(p_tCS2003Line As CS2003_LINE_T)
            m_nIndex = p_tCS2003Line.m_nIndex
            m_sAlias = p_tCS2003Line.m_sAlias
            m_tOccupant = p_tCS2003Line.m_tOccupant
            m_tLineState = p_tCS2003Line.m_tLineState
            m_tAmpliState = p_tCS2003Line.m_tAmpliState
            m_tOhm.Initialize(p_tCS2003Line.m_tOhm)
        End Sub
    End Structure
#End Region
#Region "CS2003 Defs"
    ''' <summary>
    ''' One CS2003 unit holding exactly CS2500_NB_LINES_BY_CS2003 lines once initialized; before
    ''' either Initialize runs, m_tLines is Nothing.
    ''' </summary>
    Public Structure CS2003_T
        Dim m_tLines() As CS2003_LINE_T
        Public Sub Initialize()
            Dim nLine As Byte
            ' ReDim takes the last index, so a value of 2 gives three elements, indices 0 to 2.
            ReDim m_tLines(CS2500_NB_LINES_BY_CS2003_MAX_INDEX)
            For nLine = 0 To CS2500_NB_LINES_BY_CS2003_MAX_INDEX
                m_tLines(nLine).Initialize()
            Next
        End Sub
        Public Sub Initialize(p_tCS2003 As CS2003_T)
            Dim nLine As Byte
            ' A fresh array keeps the copy independent of the source's lines. Indices 0 to 2 are
            ' read from the source without a length check, so a source whose m_tLines is Nothing
            ' or shorter than three raises an exception.
            ReDim m_tLines(CS2500_NB_LINES_BY_CS2003_MAX_INDEX)
            For nLine = 0 To CS2500_NB_LINES_BY_CS2003_MAX_INDEX
                m_tLines(nLine).Initialize(p_tCS2003.m_tLines(nLine))
            Next
        End Sub
    End Structure
#End Region
#Region "Defaults Def"
    ''' <summary>
    ''' Individual general default flags, with one separate group for each of the two GX2500 units.
    ''' </summary>
    Public Structure CS2500_GENERAL_DEFAULTS_T
        Dim m_bCom As Boolean
        Dim m_bLine As Boolean
        Dim m_bAmpli As Boolean
        Dim m_bCharger As Boolean
        Dim m_bBatt As Boolean
        Dim m_bMainAlim As Boolean
        Dim m_bReset As Boolean
        Dim m_bMsg As Boolean
        'GX2500_1
        Dim m_bGX2500_1_MicroCell As Boolean
        Dim m_bGX2500_1_Com As Boolean
        Dim m_bGX2500_1_Audio As Boolean
        'GX2500_2
        Dim m_bGX2500_2_MicroCell As Boolean
        Dim m_bGX2500_2_Com As Boolean
        Dim m_bGX2500_2_Audio As Boolean
        Public Sub Initialize()
            m_bCom = False
            m_bLine = False
            m_bAmpli = False
            m_bCharger = False
            m_bBatt = False
            m_bMainAlim = False
            m_bReset = False
            m_bMsg = False
            m_bGX2500_1_MicroCell = False
            m_bGX2500_1_Com = False
            m_bGX2500_1_Audio = False
            m_bGX2500_2_MicroCell = False
            m_bGX2500_2_Com = False
            m_bGX2500_2_Audio = False
        End Sub
        ''' <summary>
        ''' The structure holds only Booleans, so plain assignment of the whole structure would give
        ''' the same result as this field-by-field copy.
        ''' </summary>
        Public Sub Initialize(p_tCS2500GeneralDefaults As CS2500_GENERAL_DEFAULTS_T)
            m_bCom = p_tCS2500GeneralDefaults.m_bCom
            m_bLine = p_tCS2500GeneralDefaults.m_bLine
            m_bAmpli = p_tCS2500GeneralDefaults.m_bAmpli
            m_bCharger = p_tCS2500GeneralDefaults.m_bCharger
            m_bBatt = p_tCS2500GeneralDefaults.m_bBatt
            m_bMainAlim = p_tCS2500GeneralDefaults.m_bMainAlim
            m_bReset = p_tCS2500GeneralDefaults.m_bReset
            m_bMsg = p_tCS2500GeneralDefaults.m_bMsg
            m_bGX2500_1_MicroCell = p_tCS2500GeneralDefaults.m_bGX2500_1_MicroCell
            m_bGX2500_1_Com = p_tCS2500GeneralDefaults.m_bGX2500_1_Com
            m_bGX2500_1_Audio = p_tCS2500GeneralDefaults.m_bGX2500_1_Audio
            m_bGX2500_2_MicroCell = p_tCS2500GeneralDefaults.m_bGX2500_2_MicroCell
            m_bGX2500_2_Com = p_tCS2500GeneralDefaults.m_bGX2500_2_Com
            m_bGX2500_2_Audio = p_tCS2500GeneralDefaults.m_bGX2500_2_Audio
        End Sub
    End Structure
#Region "Ohm Defaults Defs"
    ''' <summary>
    ''' Ohm default flags: one covering acquisition or measurement, one covering ground insulation.
    ''' </summary>
    Public Structure CS2500_OHM_DEFAULTS_T
        Dim m_bAcquMeas As Boolean
        Dim m_bGndInsul As Boolean
        Public Sub Initialize()
            m_bAcquMeas = False
            m_bGndInsul = False
        End Sub
        Public Sub Initialize(p_tCS2500OhmDefaults As CS2500_OHM_DEFAULTS_T)
            m_bAcquMeas = p_tCS2500OhmDefaults.m_bAcquMeas
            m_bGndInsul = p_tCS2500OhmDefaults.m_bGndInsul
        End Sub
    End Structure
#End Region
#End Region
#Region "State Defs"
#Region "GeneraL State Defs"
    ''' <summary>
    ''' General state: an overall default flag, the differential flag and the detailed flags in
    ''' m_tDefaults.
    ''' </summary>
    Public Structure CS2500_GENERAL_STATE_T
        Dim m_bGeneralDefault As Boolean
        Dim m_bDiffInProgr As Boolean '' Used to know if last differential was done (new master defaults reading) or to do (defaults to set)
        Dim m_tDefaults As CS2500_GENERAL_DEFAULTS_T
        Public Sub Initialize()
            m_bGeneralDefault = False
            m_bDiffInProgr = False
            m_tDefaults.Initialize()
        End Sub
        Public Sub Initialize(p_tCS2500GeneralState As CS2500_GENERAL_STATE_T)
            m_bGeneralDefault = p_tCS2500GeneralState.m_bGeneralDefault
            m_bDiffInProgr = p_tCS2500GeneralState.m_bDiffInProgr
            m_tDefaults.Initialize(p_tCS2500GeneralState.m_tDefaults)
        End Sub
    End Structure
#End Region
#Region "Ohm State Defs"
    ''' <summary>
    ''' Ohm state: a config-changed flag, one in-progress flag for each ohm operation that has a
    ''' CMD_TYPE_T command (acquisition, measurement, ground insulation test), and the ohm default
    ''' flags.
    ''' </summary>
    Public Structure CS2500_OHM_STATE_T
        Dim m_bConfigChanged As Boolean
        '' Acquisition in progress when started, reset when ALL lines acquisition is OK
        Dim m_bAcquInProgr As Boolean
        Dim m_bMeasInProgr As Boolean
        Dim m_bGndInsulTestInProgr As Boolean
        Dim m_tDefaults As CS2500_OHM_DEFAULTS_T
        Public Sub Initialize()
            m_bConfigChanged = False
            m_bAcquInProgr = False
            m_bMeasInProgr = False
            m_bGndInsulTestInProgr = False
            m_tDefaults.Initialize()
        End Sub
        Public Sub Initialize(p_tCS2500OhmState As CS2500_OHM_STATE_T)
            m_bConfigChanged = p_tCS2500OhmState.m_bConfigChanged
            m_bAcquInProgr = p_tCS2500OhmState.m_bAcquInProgr
            m_bMeasInProgr = p_tCS2500OhmState.m_bMeasInProgr
            m_bGndInsulTestInProgr = p_tCS2500OhmState.m_bGndInsulTestInProgr
            m_tDefaults.Initialize(p_tCS2500OhmState.m_tDefaults)
        End Sub
    End Structure
#End Region
    ''' <summary>
    ''' Groups the general and ohm states so that both are reset or copied together.
    ''' </summary>
    Public Structure CS2500_STATE_T
        Dim m_tGeneralState As CS2500_GENERAL_STATE_T
        Dim m_tOhmState As CS2500_OHM_STATE_T
        Public Sub Initialize()
            m_tGeneralState.Initialize()
            m_tOhmState.Initialize()
        End Sub
        Public Sub Initialize(p_tCS2500State As CS2500_STATE_T)
            m_tGeneralState.Initialize(p_tCS2500State.m_tGeneralState)
            m_tOhmState.Initialize(p_tCS2500State.m_tOhmState)
        End Sub
    End Structure
#End Region
#Region "Config Def"
    ''' <summary>
    ''' Installation configuration: unit counts and three Boolean management options.
    ''' </summary>
    Public Structure CS2500_CONFIG_T
        Dim m_nNbCS2003s As Byte
        ''' <summary>
        ''' Derived at 3 lines per CS2003. The copy overload and CS2500_PARAMS_T.InitializeCS2003s
        ''' keep it in step with m_nNbCS2003s.
        ''' </summary>
        Dim m_nNbCS2003Lines As Byte
        Dim m_nNbGX2500s As Byte
        Dim m_bMainAlimDefaultManag As Boolean
        Dim m_bBattDefaultManag As Boolean
        Dim m_bChargerDefaultManag As Boolean
        Public Sub Initialize()
            m_nNbCS2003s = 0
            m_nNbCS2003Lines = 0
            m_nNbGX2500s = 0
            m_bMainAlimDefaultManag = False
            m_bBattDefaultManag = False
            m_bChargerDefaultManag = False
        End Sub
        Public Sub Initialize(p_tCS2500Config As CS2500_CONFIG_T)
            m_nNbCS2003s = p_tCS2500Config.m_nNbCS2003s
            ' The line count is recomputed rather than copied, so a source with an inconsistent
            ' count is corrected: 4 units give 3 * 4 = 12 lines whatever the source held. The Byte
            ' product stays in range up to 85 units, and the 40-unit maximum gives 120.
            m_nNbCS2003Lines = CS2500_NB_LINES_BY_CS2003 * m_nNbCS2003s
            m_nNbGX2500s = p_tCS2500Config.m_nNbGX2500s
            m_bMainAlimDefaultManag = p_tCS2500Config.m_bMainAlimDefaultManag
            m_bBattDefaultManag = p_tCS2500Config.m_bBattDefaultManag
            m_bChargerDefaultManag = p_tCS2500Config.m_bChargerDefaultManag
        End Sub
    End Structure
#Region "Ohm Config Defs"
    ''' <summary>
    ''' Codes follow enum order, not frequency size. 0 is 18 kHz, so a structure that was never
    ''' initialized reads 18 kHz, while Initialize picks 1 kHz.
    ''' </summary>
    Public Enum OHM_MEASURE_FREQUENCY_CONFIG_T As Byte
        OHM_MEASURE_FREQUENCY_VALUE_18_KHZ = 0
        OHM_MEASURE_FREQUENCY_VALUE_1_KHZ = 1
        OHM_MEASURE_FREQUENCY_VALUE_UNKNOWN = 2
    End Enum
    ''' <summary>
    ''' Codes 0 to 7 go in rising percentage order, and 8 is the unknown value.
    ''' </summary>
    Public Enum OHM_TOLERANCE_CONFIG_T As Byte
        OHM_TOLERANCE_VALUE_10_PERCENT = 0
        OHM_TOLERANCE_VALUE_15_PERCENT = 1
        OHM_TOLERANCE_VALUE_20_PERCENT = 2
        OHM_TOLERANCE_VALUE_25_PERCENT = 3
        OHM_TOLERANCE_VALUE_30_PERCENT = 4
        OHM_TOLERANCE_VALUE_40_PERCENT = 5
        OHM_TOLERANCE_VALUE_50_PERCENT = 6
        OHM_TOLERANCE_VALUE_60_PERCENT = 7
        OHM_TOLERANCE_VALUE_UNKNOWN = 8
    End Enum
    ''' <summary>
    ''' 0 turns the ground insulation test off, and 1 to 3 select the value named by each member.
    ''' </summary>
    Public Enum OHM_GND_INSUL_TEST_CONFIG_T As Byte
        OHM_GND_INSUL_TEST_OFF = 0
        OHM_GND_INSUL_TEST_VALUE_10K = 1
        OHM_GND_INSUL_TEST_VALUE_100K = 2
        OHM_GND_INSUL_TEST_VALUE_1M = 3
        OHM_GND_INSUL_TEST_VALUE_UNKNOWN = 4
    End Enum
    ''' <summary>
    ''' Per-line ohm settings, held in the tOhm.m_tConfig of each CS2003 line.
    ''' </summary>
    Public Structure OHM_CONFIG_T
        Dim m_tFrequency As OHM_MEASURE_FREQUENCY_CONFIG_T
        Dim m_bModulation As Boolean
        Dim m_tTolerance As OHM_TOLERANCE_CONFIG_T
        Dim m_tGndInsulTest As OHM_GND_INSUL_TEST_CONFIG_T
        Dim m_bMeasure As Boolean
        ''' <summary>
        ''' These defaults differ from an all-zero structure only in frequency: code 1 (1 kHz)
        ''' instead of code 0 (18 kHz).
        ''' </summary>
        Public Sub Initialize()
            m_tFrequency = OHM_MEASURE_FREQUENCY_CONFIG_T.OHM_MEASURE_FREQUENCY_VALUE_1_KHZ
            m_bModulation = False
            m_tTolerance = OHM_TOLERANCE_CONFIG_T.OHM_TOLERANCE_VALUE_10_PERCENT
            m_tGndInsulTest = OHM_GND_INSUL_TEST_CONFIG_T.OHM_GND_INSUL_TEST_OFF
            m_bMeasure = False
        End Sub
        Public Sub Initialize(p_tOhmConfig As OHM_CONFIG_T)
            m_tFrequency = p_tOhmConfig.m_tFrequency
            m_bModulation = p_tOhmConfig.m_bModulation
            m_tTolerance = p_tOhmConfig.m_tTolerance
            m_tGndInsulTest = p_tOhmConfig.m_tGndInsulTest
            m_bMeasure = p_tOhmConfig.m_bMeasure
        End Sub
    End Structure
#End Region
#End Region
#Region "CS2003 Line State Defs"
    ''' <summary>
    ''' Electrical condition of a CS2003 line, with 3 as the unknown value.
    ''' </summary>
    Public Enum CS2003_LINE_STATE_T As Byte
        CS2003_LINE_STATE_OK = 0
        CS2003_LINE_STATE_OPEN = 1
        CS2003_LINE_STATE_SHORT_CIRCUIT = 2
        CS2003_LINE_STATE_UNKNOWN = 3
    End Enum
#End Region
#Region "CS2003 Ampli State Defs"
    ''' <summary>
    ''' Numbering skips 2: 3 is the rescued default and 4 is unknown, so converting a byte of 2
    ''' gives no named member.
    ''' </summary>
    Public Enum CS2003_AMPLI_STATE_T As Byte
        CS2003_AMPLI_STATE_OK = 0
        CS2003_AMPLI_STATE_NOT_RESCUED_DEFAULT = 1
        CS2003_AMPLI_STATE_RESCUED_DEFAULT = 3
        CS2003_AMPLI_STATE_UNKNOWN = 4
    End Enum
#End Region
#Region "Ohm Defs"
#Region "Acquisition Definitions"
    ''' <summary>
    ''' Wraps one acquired value as an unsigned 16-bit number, 0 to 65535.
    ''' </summary>
    Public Structure OHM_ACQU_VALUE_T
        Dim m_nValue As UShort
        Public Sub Initialize()
            m_nValue = 0
        End Sub
        Public Sub Initialize(p_tOhmAcquValue As OHM_ACQU_VALUE_T)
            m_nValue = p_tOhmAcquValue.m_nValue
        End Sub
    End Structure
#End Region
#Region "Measure Definitions"
    ''' <summary>
    ''' Load condition reported with a measurement, with 3 as the unknown value.
    ''' </summary>
    Public Enum OHM_LINE_STATE_T As Byte
        OHM_LINE_STATE_OK = 0
        OHM_LINE_STATE_UNDERLOADED = 1
        OHM_LINE_STATE_OVERLOADED = 2
        OHM_LINE_STATE_UNKNOWN = 3
    End Enum
    ''' <summary>
    ''' A measured value, together with the line's load state and a ground insulation default flag.
    ''' </summary>
    Public Structure OHM_MEAS_VALUE_T
        Dim m_nValue As UShort
        Dim m_tLineState As OHM_LINE_STATE_T
        Dim m_bGndInsulDefault As Boolean
        Public Sub Initialize()
            m_nValue = 0
            m_tLineState = OHM_LINE_STATE_T.OHM_LINE_STATE_OK
            m_bGndInsulDefault = False
        End Sub
        Public Sub Initialize(p_tOhmMeasValue As OHM_MEAS_VALUE_T)
            m_nValue = p_tOhmMeasValue.m_nValue
            m_tLineState = p_tOhmMeasValue.m_tLineState
            m_bGndInsulDefault = p_tOhmMeasValue.m_bGndInsulDefault
        End Sub
    End Structure
#End Region
#Region "Values Defs"
    ''' <summary>
    ''' Status codes for an ohm value: not acquired (0) and not measured (1), the four reasons a
    ''' value is not possible (2 to 5), and valid (6).
    ''' </summary>
    Public Enum OHM_VALUE_T As Byte
        OHM_VALUE_NOT_ACQUIRED = 0
        OHM_VALUE_NOT_MEASURED = 1
        OHM_VALUE_NOT_POSSIBLE_LINE_UNDERLOADED = 2
        OHM_VALUE_NOT_POSSIBLE_LINE_OVERLOADED = 3
        OHM_VALUE_NOT_POSSIBLE_GND_DEFAULT = 4
        OHM_VALUE_NOT_POSSIBLE_AMPLI_DEFAULT = 5
        OHM_VALUE_VALID = 6
    End Enum
    ''' <summary>
    ''' Pairs a line's acquired value with its measured value, so both are reset or copied together.
    ''' </summary>
    Public Structure OHM_VALUES_T
        Dim m_tAcquValue As OHM_ACQU_VALUE_T
        Dim m_tMeasValue As OHM_MEAS_VALUE_T
        Public Sub Initialize()
            m_tAcquValue.Initialize()
            m_tMeasValue.Initialize()
        End Sub
        Public Sub Initialize(p_tOhmValues As OHM_VALUES_T)
            m_tAcquValue.Initialize(p_tOhmValues.m_tAcquValue)
            m_tMeasValue.Initialize(p_tOhmValues.m_tMeasValue)
        End Sub
    End Structure
#End Region
#Region "Ohm Structure Def"
    ''' <summary>
    ''' All the ohm data of one line: settings plus values. Both Initialize overloads only delegate
    ''' to the two nested parts.
    ''' </summary>
    Public Structure tOhm
        Dim m_tConfig As OHM_CONFIG_T
        Dim m_tValues As OHM_VALUES_T
        Public Sub Initialize()
            m_tConfig.Initialize()
            m_tValues.Initialize()
        End Sub
        Public Sub Initialize(p_tOhm As tOhm)
            m_tConfig.Initialize(p_tOhm.m_tConfig)
            m_tValues.Initialize(p_tOhm.m_tValues)
        End Sub
    End Structure
#End Region
#End Region
#Region "CS2500 Global Def"
    ''' <summary>
    ''' Root record for one installation. m_tCS2003s stays Nothing until InitializeCS2003s or the
    ''' copy overload fills it.
    ''' </summary>
    Public Structure CS2500_PARAMS_T
        Dim m_tState As CS2500_STATE_T
        Dim m_tConfig As CS2500_CONFIG_T
        Dim m_tCS2003s() As CS2003_T
        ''' <summary>
        ''' Call this before InitializeCS2003s: it resets the counts to 0 and drops the unit array,
        ''' so running it afterwards would discard the units.
        ''' </summary>
        Public Sub Initialize()
            m_tState.Initialize()
            m_tConfig.Initialize()
            m_tCS2003s = Nothing
        End Sub
        ''' <summary>
        ''' Sets the unit count, derives the line count and builds that many freshly initialized
        ''' units. 0 leaves the array as Nothing rather than empty; 2 gives units 0 and 1 with 6
        ''' lines in total. The state and the other config fields are left unchanged.
        ''' </summary>
        Public Sub InitializeCS2003s(p_nNbCS2003s As Byte)
            Dim nCS2003 As Byte
            m_tConfig.m_nNbCS2003s = p_nNbCS2003s
            m_tConfig.m_nNbCS2003Lines = CS2500_NB_LINES_BY_CS2003 * m_tConfig.m_nNbCS2003s
            If p_nNbCS2003s = 0 Then
                m_tCS2003s = Nothing
            Else
                ' The bound is the last index, so the array holds exactly p_nNbCS2003s units.
                ReDim m_tCS2003s(p_nNbCS2003s - 1)
                For nCS2003 = 0 To p_nNbCS2003s - 1
                    m_tCS2003s(nCS2003).Initialize()
                Next
            End If
        End Sub
        ''' <summary>
        ''' Deep copy: state and config go through their overloads, then a new unit array of the
        ''' same length is built with each unit copied, so the copy shares no arrays with the
        ''' source. The config overload recomputes the line count from the unit count.
        ''' </summary>
        Public Sub Initialize(p_tCS2500Params As CS2500_PARAMS_T)
            Dim nCS2003 As Byte
            m_tState.Initialize(p_tCS2500Params.m_tState)
            m_tConfig.Initialize(p_tCS2500Params.m_tConfig)
            If IsNothing(p_tCS2500Params.m_tCS2003s) = True Then
                m_tCS2003s = Nothing
            Else
                ReDim m_tCS2003s(p_tCS2500Params.m_tCS2003s.Length - 1)
                ' An empty source gives an empty copy. Returning here also keeps the Byte loop
                ' counter from being given an upper bound of -1, which a Byte cannot hold.
                If p_tCS2500Params.m_tCS2003s.Length = 0 Then
                    Return
                End If
                ' The counter is a Byte, so this loop covers source arrays of up to 256 units,
                ' well above the 40-unit maximum.
                For nCS2003 = 0 To p_tCS2500Params.m_tCS2003s.Length - 1
                    m_tCS2003s(nCS2003).Initialize(p_tCS2500Params.m_tCS2003s(nCS2003))
                Next
            End If
        End Sub
    End Structure
#End Region
End Module
