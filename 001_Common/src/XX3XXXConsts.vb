''' <summary>
''' Groups the compile-time constants shared by both device families: a 16-bit CRC offset per matrix
''' model, capacity counts each paired with a last-index constant, minimum/maximum/step triples for
''' adjustable values, and factory defaults. Every _INDEX constant is count - 1, so changing a count
''' moves its index bound with it. Each default sits inside the matching range defined above it, a
''' rule to keep when editing either side.
''' </summary>
Public Module XX3XXXConsts

    ' Codes de redimensionnement des matrices CC3XXX
    Public Const CC344_CRC16_OFFSET_16_BITS As UInt16 = &HC7A1
    Public Const CC364_CRC16_OFFSET_16_BITS As UInt16 = &H2751
    Public Const CC388_CRC16_OFFSET_16_BITS As UInt16 = &H96DC

    ' Codes de redimensionnement des matrices CC3816 et DN3816
    Public Const CC3816_CRC16_OFFSET_16_BITS As UInt16 = &H23CB

    ''' <summary>
    ''' DN3816 shares the CC3816 heading but has its own offset; &amp;HA2A is &amp;H0A2A as a 16-bit
    ''' value.
    ''' </summary>
    Public Const DN3816_CRC16_OFFSET_16_BITS As UInt16 = &HA2A

    ' Consts globales au deux familles
    ' -------------------------------------------------------------------------

    ' maximum d'entrée audio
    Public Const XX3XXX_NB_MAX_AUDIO_INPUTS As Byte = 8
    ''' <summary>
    ''' Counts are 1-based and indexes 0-based: with 8 inputs the last valid index is 7. Because the
    ''' subtraction is a constant expression assigned to Byte, a count of 0 would fail to compile
    ''' rather than wrap to 255.
    ''' </summary>
    Public Const XX3XXX_NB_MAX_AUDIO_INPUTS_INDEX As Byte = XX3XXX_NB_MAX_AUDIO_INPUTS - 1

    ' maximum de sortie audio
    Public Const XX3XXX_NB_MAX_AUDIO_OUTPUTS As Byte = 16
    Public Const XX3XXX_NB_MAX_AUDIO_OUTPUTS_INDEX As Byte = XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1

    ' maximum de bandes PEQ
    Public Const XX3XXX_NB_MAX_PEQ_BANDS As Byte = 5
    Public Const XX3XXX_NB_MAX_PEQ_BANDS_INDEX As Byte = XX3XXX_NB_MAX_PEQ_BANDS - 1

    ' maximum de priorité de configuration
    Public Const XX3XXX_MAX_PRIORITY As Byte = 16
    Public Const XX3XXX_MAX_PRIORITY_INDEX As Byte = XX3XXX_MAX_PRIORITY - 1

    ' maximum de groupes
    Public Const XX3XXX_NB_MAX_GROUPS As Byte = 16
    Public Const XX3XXX_NB_MAX_GROUPS_INDEX As Byte = XX3XXX_NB_MAX_GROUPS - 1

    ' maximum IO GPI
    Public Const XX3XXX_NB_MAX_GPIS As Byte = 8
    Public Const XX3XXX_NB_MAX_GPIS_INDEX As Byte = XX3XXX_NB_MAX_GPIS - 1

    ' maximum function for each GPI
    Public Const XX3XXX_NB_MAX_GPIS_FUNCS As Byte = 11
    Public Const XX3XXX_NB_MAX_GPIS_FUNCS_INDEX As Byte = XX3XXX_NB_MAX_GPIS_FUNCS - 1

    ' maximum sortie commande tonalité
    Public Const XX3XXX_NB_MAX_GPOS As Byte = 16
    Public Const XX3XXX_NB_MAX_GPOS_INDEX As Byte = XX3XXX_NB_MAX_GPOS - 1

    ' maximum function for each GPO
    Public Const XX3XXX_NB_MAX_GPOS_FUNCS As Byte = 2
    Public Const XX3XXX_NB_MAX_GPOS_FUNCS_INDEX As Byte = XX3XXX_NB_MAX_GPOS_FUNCS - 1

    ' maximum of GX3016
    Public Const XX3XXX_NB_MAX_GX3016 As Byte = 2
    Public Const XX3XXX_NB_MAX_GX3016_INDEX As Byte = XX3XXX_NB_MAX_GX3016 - 1

    ' maximum of Alpha Numeric Keys
    Public Const XX3XXX_NB_MAX_GX3016_KEYS As Byte = 16
    Public Const XX3XXX_NB_MAX_GX3016_KEYS_INDEX As Byte = XX3XXX_NB_MAX_GX3016_KEYS - 1
    ' sources de détection de modulation (musique, parole)
    Public Const XX3XXX_NB_MAX_MOD_DETECT_SOURCES As Byte = 2

    ' maximum de coefficients du filtre FIR
    Public Const XX3XXX_NB_MAX_FILTER_COEFFS As UInt16 = 512
    ''' <summary>
    ''' 512 does not fit in a Byte, so this count and its last index, 511, are UInt16, unlike the
    ''' other capacity pairs.
    ''' </summary>
    Public Const XX3XXX_NB_MAX_FILTER_COEFFS_INDEX As UInt16 = XX3XXX_NB_MAX_FILTER_COEFFS - 1

    ' nombre de caractères du nom
    Public Const XX3XXX_NB_MAX_NAME_CHARS As Byte = 16

    ' Volume Level
    Public Const XX3XXX_VOL_MAX_LEVEL As Int16 = 10
    ''' <summary>
    ''' Volume spans -60 to 10 in steps of 1, which gives 71 selectable levels.
    ''' </summary>
    Public Const XX3XXX_VOL_MIN_LEVEL As Int16 = -60
    Public Const XX3XXX_VOL_LEVEL_STEP As Int16 = 1

    ' Bass Level
    Public Const XX3XXX_BASS_MAX_LEVEL As Int16 = 18
    Public Const XX3XXX_BASS_MIN_LEVEL As Int16 = -18
    Public Const XX3XXX_BASS_LEVEL_STEP As Int16 = 1

    ' Treble Level
    Public Const XX3XXX_TREBLE_MAX_LEVEL As Int16 = 18
    Public Const XX3XXX_TREBLE_MIN_LEVEL As Int16 = -18
    Public Const XX3XXX_TREBLE_LEVEL_STEP As Int16 = 1

    ' noise gate
    Public Const XX3XXX_NOISE_GATE_MAX_LEVEL As Int16 = 0
    ''' <summary>
    ''' The default further down equals this minimum, -90, with the gate disabled.
    ''' </summary>
    Public Const XX3XXX_NOISE_GATE_MIN_LEVEL As Int16 = -90
    Public Const XX3XXX_NOISE_GATE_LEVEL_STEP As Int16 = 1

    ' valeurs fréquence/Q/gain des cellules PEQ
    Public Const XX3XXX_FREQ_MAX_VALUE As UInt16 = 20000
    Public Const XX3XXX_FREQ_MIN_VALUE As UInt16 = 20
    Public Const XX3XXX_FREQ_STEP As UInt16 = 1

    ''' <summary>
    ''' Q runs from 0.1 to 20.0 in 0.1 steps, which gives 200 positions: (20.0 - 0.1) / 0.1 + 1.
    ''' </summary>
    Public Const XX3XXX_Q_MAX_VALUE As Single = 20.0
    Public Const XX3XXX_Q_MIN_VALUE As Single = 0.1
    Public Const XX3XXX_Q_STEP As Single = 0.1

    Public Const XX3XXX_GAIN_MAX_VALUE As Int16 = 18
    Public Const XX3XXX_GAIN_MIN_VALUE As Int16 = -18
    Public Const XX3XXX_GAIN_STEP As Int16 = 1

    ' compresseur
    Public Const XX3XXX_THRESHOLD_MAX_VALUE As Int16 = 0
    Public Const XX3XXX_THRESHOLD_MIN_VALUE As Int16 = -50
    Public Const XX3XXX_THRESHOLD_STEP As Int16 = 1

    Public Const XX3XXX_DETECT_TIME_MAX_VALUE As Int16 = 100
    Public Const XX3XXX_DETECT_TIME_MIN_VALUE As Int16 = 10
    Public Const XX3XXX_DETECT_TIME_STEP As Int16 = 1

    ''' <summary>
    ''' The music default below, 1000 * 10 = 10000, equals this maximum exactly.
    ''' </summary>
    Public Const XX3XXX_RELEASE_TIME_MAX_VALUE As Int16 = 10000
    Public Const XX3XXX_RELEASE_TIME_MIN_VALUE As Int16 = 10
    Public Const XX3XXX_RELEASE_TIME_STEP As Int16 = 1

    ' Délai des sorties audio
    Public Const XX3XXX_DELAY_MS_MAX_VALUE As UInt16 = 5000
    Public Const XX3XXX_DELAY_MS_MIN_VALUE As UInt16 = 0
    Public Const XX3XXX_DELAY_MS_STEP As UInt16 = 1

    ''' <summary>
    ''' The millisecond range (0 to 5000) and the metre range (0 to 1700) pair with the two delay
    ''' units; the default unit below is milliseconds.
    ''' </summary>
    Public Const XX3XXX_DELAY_M_MAX_VALUE As UInt16 = 1700
    Public Const XX3XXX_DELAY_M_MIN_VALUE As UInt16 = 0
    Public Const XX3XXX_DELAY_M_STEP As UInt16 = 1

    ' Valeurs par défaut
    ' -------------------------------------------------------------------

    ' Nombre d'Entrées/Sorties Audio
    Public Const XX3XXX_DEF_NB_AUDIO_INPUTS As XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T = XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_8
    ''' <summary>
    ''' The default enum members are named for 8 inputs and 16 outputs, the same figures as the
    ''' maxima above.
    ''' </summary>
    Public Const XX3XXX_DEF_NB_AUDIO_OUTPUTS As XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T = XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_16

    ' Name
    Public Const XX3XXX_DEF_NAME As String = "Matrice"

    ' Nom des équipements audio
    Public Const XX3XXX_DEF_AUDIO_IN_NAME As String = "Source %sInNum%"
    ''' <summary>
    ''' Each default name is a fixed word followed by a token between % signs, so the text is a
    ''' template rather than a final name; "Matrice" above has 7 characters, within the 16-character
    ''' limit.
    ''' </summary>
    Public Const XX3XXX_DEF_AUDIO_OUT_NAME As String = "Zone %sOutNum%"
    Public Const XX3XXX_DEF_GROUPE_NAME As String = "Groupe %sGroupNum%"

    ' Volume Level
    Public Const XX3XXX_DEF_VOL_LEVEL As Int16 = 0

    ' Volume Mute
    Public Const XX3XXX_DEF_VOL_MUTE As Boolean = False

    ' Bass Level
    Public Const XX3XXX_DEF_BASS_LEVEL As Int16 = 0

    ' Treble Level
    Public Const XX3XXX_DEF_TREBLE_LEVEL As Int16 = 0

    ' noise gate
    Public Const XX3XXX_DEF_NOISE_GATE_LEVEL As Int16 = -90
    Public Const XX3XXX_DEF_NOISE_GATE_STATE As Boolean = False

    ' Valeur par défaut des PEQ
    Public Const XX3XXX_DEF_PEQ_BAND_1_FREQ As UInt16 = 150
    ''' <summary>
    ''' There are five default centre frequencies, one per PEQ band, rising from 150 to 8000 and all
    ''' inside the 20 to 20000 range.
    ''' </summary>
    Public Const XX3XXX_DEF_PEQ_BAND_2_FREQ As UInt16 = 350
    Public Const XX3XXX_DEF_PEQ_BAND_3_FREQ As UInt16 = 1200
    Public Const XX3XXX_DEF_PEQ_BAND_4_FREQ As UInt16 = 3000
    Public Const XX3XXX_DEF_PEQ_BAND_5_FREQ As UInt16 = 8000

    ''' <summary>
    ''' Every band shares Q 5.0 and gain 0, so a default band is flat.
    ''' </summary>
    Public Const XX3XXX_DEF_Q_VALUE As Single = 5.0
    Public Const XX3XXX_DEF_GAIN_VALUE As Int16 = 0

    ' compresseur
    Public Const XX3XXX_DEF_THRESHOLD As Int16 = -20
    Public Const XX3XXX_DEF_DETECT_TIME As Int16 = 30
    ''' <summary>
    ''' Both products are folded at compile time, giving 10000 for music and 3000 for speech; each
    ''' fits Int16 and the 10 to 10000 release range.
    ''' </summary>
    Public Const XX3XXX_DEF_MUSIC_RELEASE_TIME As Int16 = 1000 * 10
    Public Const XX3XXX_DEF_SPEECH_RELEASE_TIME As Int16 = 1000 * 3

    ' Délai des sorties audio
    Public Const XX3XXX_DEF_DELAY_UNIT As XX3XXXDefs.DELAY_UNIT_T = XX3XXXDefs.DELAY_UNIT_T.DELAY_UNIT_MS
    Public Const XX3XXX_DEF_DELAY_VALUE As UInt16 = 0
    Public Const XX3XXX_DEF_DELAY_STATE As Boolean = False

    ' crystal code
    Public Const XX3XXX_DEF_CRYSTAL_CODETYPE As UInt16 = 0  ' we decided that the code type is by default equal to 0
    Public Const XX3XXX_DEF_CRYSTAL_STATE As Boolean = False

    ' type de source audio
    Public Const XX3XXX_DEF_SOURCE_TYPE_IN1 As XX3XXXDefs.SOURCE_TYPE_T = XX3XXXDefs.SOURCE_TYPE_T.SOURCE_TYPE_REMOTE_CONTROL_SPEECH
    ''' <summary>
    ''' There is one source type per input, IN1 to IN8 for the 8 inputs: two remote-control speech,
    ''' two music and one speech modulation detection, two GX3016 and one persistent music. The two
    ''' GX3016 inputs match XX3XXX_NB_MAX_GX3016 = 2.
    ''' </summary>
    Public Const XX3XXX_DEF_SOURCE_TYPE_IN2 As XX3XXXDefs.SOURCE_TYPE_T = XX3XXXDefs.SOURCE_TYPE_T.SOURCE_TYPE_REMOTE_CONTROL_SPEECH
    Public Const XX3XXX_DEF_SOURCE_TYPE_IN3 As XX3XXXDefs.SOURCE_TYPE_T = XX3XXXDefs.SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_MUSIC
    Public Const XX3XXX_DEF_SOURCE_TYPE_IN4 As XX3XXXDefs.SOURCE_TYPE_T = XX3XXXDefs.SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_SPEECH
    Public Const XX3XXX_DEF_SOURCE_TYPE_IN5 As XX3XXXDefs.SOURCE_TYPE_T = XX3XXXDefs.SOURCE_TYPE_T.SOURCE_TYPE_GX3016
    Public Const XX3XXX_DEF_SOURCE_TYPE_IN6 As XX3XXXDefs.SOURCE_TYPE_T = XX3XXXDefs.SOURCE_TYPE_T.SOURCE_TYPE_GX3016
    Public Const XX3XXX_DEF_SOURCE_TYPE_IN7 As XX3XXXDefs.SOURCE_TYPE_T = XX3XXXDefs.SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_MUSIC
    Public Const XX3XXX_DEF_SOURCE_TYPE_IN8 As XX3XXXDefs.SOURCE_TYPE_T = XX3XXXDefs.SOURCE_TYPE_T.SOURCE_TYPE_PERSISTENT_MUSIC


End Module
