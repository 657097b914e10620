' Defines the full parameter set of a modular audio matrix: input and output counts, per-input and
' per-output audio settings, source priorities and types, output groups, GX3016 keypad keys,
' GPI/GPO functions and modulation-detection settings. XX3XXX_PARAMS_T is the root. Each nested
' Structure has an Initialize that writes factory defaults and a second Initialize that copies
' another instance field by field into freshly allocated arrays. The copy therefore shares no
' array with its source, which plain structure assignment would do. On the defaults path,
' XX3XXX_CONFIG_T.Initialize runs first, because its enable arrays then decide which outputs join
' group 1 and which inputs set bits in GPO 1's mask. On the copy path, the same enable arrays are
' read from the target's own m_tConfig, which the copy never overwrites, so that config must be
' set beforehand.
Option Strict On
Option Explicit On


Public Module XX3XXXDefs

	' SERVICE GESTION SOURCE  -----------------------------------------------------------

	Public Enum XX3XXX_NB_AUDIO_INS_T As Byte
		''' <summary>
		''' Each member's value is the input count itself, so CByte of it serves as an exclusive
		''' upper bound on input and GPI indexes in XX3XXX_CONFIG_T.Initialize.
		''' </summary>
		XX3XXX_NB_INS_NONE = 0
		XX3XXX_NB_INS_4 = 4
		XX3XXX_NB_INS_6 = 6
		XX3XXX_NB_INS_8 = 8
	End Enum

	Public Enum XX3XXX_NB_AUDIO_OUTS_T As Byte
		''' <summary>
		''' Each member's value is the output count, used as an exclusive bound on output, GPO and
		''' GX3016 key indexes; for example 8 enables indexes 0 to 7.
		''' </summary>
		XX3XXX_NB_AUDIO_OUTS_NONE = 0
		XX3XXX_NB_AUDIO_OUTS_4 = 4
		XX3XXX_NB_AUDIO_OUTS_8 = 8
		XX3XXX_NB_AUDIO_OUTS_16 = 16
	End Enum

	Public Enum XX3XXX_EXTENSION_CARD_TYPE_T As Byte
		''' <summary>
		''' NONE is the value XX3XXX_CONFIG_T.Initialize writes by default.
		''' </summary>
		XX3XXX_EXTENSION_CARD_NONE
		XX3XXX_EXTENSION_CARD_SERIAL
		XX3XXX_EXTENSION_CARD_SPDIF_2XDSNR
	End Enum

	Public Enum DN3816_HOST_SYSTEM_TYPE_T
		DN3816_HOST_SYSTEM_NONE
		DN3816_HOST_SYSTEM_BEEVOX
		DN3816_HOST_SYSTEM_MULTIDNSUPERVISION
	End Enum

	'Structure des parametres de la matrice modulaire
	Public Structure XX3XXX_PARAMS_T
		''' <summary>
		''' Written by the defaults Initialize but left untouched by the copying Initialize, which
		''' reads its enable arrays to filter what it copies.
		''' </summary>
		Dim m_tConfig As XX3XXX_CONFIG_T
		Dim m_tProperties As XX3XXX_PROPERTIES_T
		Dim m_tInfos As XX3XXX_INFOS_T
		Dim m_tAudioInputs() As AUDIO_INPUT_T
		Dim m_tAudioOutputs() As AUDIO_OUTPUT_T
		''' <summary>
		''' First index runs 0 to 15 and second 0 to 7, matching the 16 output slots and 8 input
		''' slots; the defaults give every row the same values.
		''' </summary>
		Dim m_tPriorities(,) As PRIORITY_T
		Dim m_tSourcesTypes() As SOURCE_TYPE_T
		Dim m_tGroups() As tGroup
		Dim m_tGX3016s() As tGX3016
		Dim m_tGPIs() As tGPIConfig
		Dim m_tGPOs() As tGPOConfig
		Dim m_tModDetectParams() As MOD_DETECT_PARAMS_T

		''' <summary>
		''' Builds factory defaults sized for 8 input slots and 16 output slots whatever counts are
		''' passed; the counts only drive the enable flags and what depends on them. Config is
		''' initialized first because the group 1 and GPO 1 steps read its enable arrays.
		''' </summary>
		Public Sub Initialize(Optional ByVal p_tNbAudioIns As XX3XXX_NB_AUDIO_INS_T = XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_8, Optional ByVal p_tNbAudioOuts As XX3XXX_NB_AUDIO_OUTS_T = XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_16)
			Dim nIndex As Byte
			Dim nIndex2 As Byte
			Dim nIndex3 As Byte

			'Configuration
			m_tConfig.Initialize(p_tNbAudioIns, p_tNbAudioOuts)

			'Propriétés
			m_tProperties.Initialize()

			'Infos
			m_tInfos.Initialize()

			'Sources audio
			ReDim m_tAudioInputs(7)
			For nIndex = 0 To 7
				m_tAudioInputs(nIndex).Initialize(nIndex)
			Next

			'Sorties Audio
			ReDim m_tAudioOutputs(15)
			For nIndex = 0 To 15
				m_tAudioOutputs(nIndex).Initialize(nIndex)
			Next

			'Priorite entre types de sources
			nIndex2 = 0
			ReDim m_tPriorities(15, 7)
			' Maps each source slot to a fixed rank: slots 0 to 7 get 1, 2, 6, 5, 3, 4, 7, 8. For
			' example, slot 2 gets rank 6 in all 16 rows.
			For nIndex = 0 To 7
				Select Case nIndex
					Case 0
						nIndex2 = 1
					Case 1
						nIndex2 = 2
					Case 2
						nIndex2 = 6
					Case 3
						nIndex2 = 5
					Case 4
						nIndex2 = 3
					Case 5
						nIndex2 = 4
					Case 6
						nIndex2 = 7
					Case 7
						nIndex2 = 8
				End Select

				For nIndex3 = 0 To 15
					m_tPriorities(nIndex3, nIndex).Initialize(nIndex2)
				Next
			Next

			'Types sources
			ReDim m_tSourcesTypes(7)
			' These types line up with the rank table: slots 0 and 1, remote-control speech, rank
			' 1 and 2, and slots 4 and 5, the GX3016 sources, rank 3 and 4.
			m_tSourcesTypes(0) = SOURCE_TYPE_T.SOURCE_TYPE_REMOTE_CONTROL_SPEECH
			m_tSourcesTypes(1) = SOURCE_TYPE_T.SOURCE_TYPE_REMOTE_CONTROL_SPEECH
			m_tSourcesTypes(2) = SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_MUSIC
			m_tSourcesTypes(3) = SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_SPEECH
			m_tSourcesTypes(4) = SOURCE_TYPE_T.SOURCE_TYPE_GX3016
			m_tSourcesTypes(5) = SOURCE_TYPE_T.SOURCE_TYPE_GX3016
			m_tSourcesTypes(6) = SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_MUSIC
			m_tSourcesTypes(7) = SOURCE_TYPE_T.SOURCE_TYPE_PERSISTENT_MUSIC

			'Groupes
			ReDim m_tGroups(15)
			For nIndex = 0 To 15
				m_tGroups(nIndex).Initialize(nIndex)
				' Only group 1 starts filled; with 8 outputs it holds outputs 0 to 7, and the
				' other 15 groups start empty.
				If (nIndex = 0) Then
					'Le groupe 1 doit contenir toutes les sorties
					For nIndex2 = 0 To 15
						If Not m_tConfig.m_tAudioOutsEnable(nIndex2) Then Continue For
						m_tGroups(nIndex).m_bOutTab(nIndex2) = True
					Next
				End If
			Next

			'Config touches GX3016
			ReDim m_tGX3016s(1)
			' Both keypads get the same default key layout, derived from the output count.
			For nIndex = 0 To 1
				m_tGX3016s(nIndex).Initialize(p_tNbAudioOuts)
			Next

			'Config GPIs
			ReDim m_tGPIs(7)
			For nIndex = 0 To 7
				' GPIs 1 and 2 get the raw codes 128 and 129, which are not among the named
				' members of GPI_FUNCTION_CODE_T, each with output number 1; the rest get no
				' function. This loop does not consult m_tGPIsEnable, while the copy path does.
				If nIndex <= 1 Then
					m_tGPIs(nIndex).m_tFuncCode = CType((128 + nIndex), GPI_FUNCTION_CODE_T)
					m_tGPIs(nIndex).m_nOutNum = 1
				Else
					m_tGPIs(nIndex).Initialize()
				End If
			Next

			'Config GPOs
			ReDim m_tGPOs(15)

			'GPO 1 : Différentes entrées en cours
			m_tGPOs(0).m_tFuncCode = GPO_FUNCTION_CODE_T.GPO_FUNCTION_CODE_DIFF_IN_PROGR
			m_tGPOs(0).m_nInsNum = 0
			' Sets bit n for each enabled input n. With 4 inputs the enabled slots are 0, 1, 4 and
			' 5, giving &H33 (51); 6 inputs give &H3F (63), 8 give &HFF (255), and none give 0.
			For nIndex = 0 To 7
				If Not m_tConfig.m_tAudioInsEnable(nIndex) Then Continue For
				m_tGPOs(0).m_nInsNum = CByte(m_tGPOs(0).m_nInsNum Or (1 << nIndex))
			Next
			m_tGPOs(0).m_nOutNum = 1

			'GPO 2 à 16 : Par defaut
			For nIndex = 1 To 15
				m_tGPOs(nIndex).Initialize()
			Next

			'Paramètres détection modulation 
			ReDim m_tModDetectParams(1)
			' Index 0 holds music detection and index 1 speech detection; the copy path keeps this
			' order.
			m_tModDetectParams(0).Initialize(SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_MUSIC)
			m_tModDetectParams(1).Initialize(SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_SPEECH)
		End Sub

		''' <summary>
		''' Copies another parameter set into this one without touching m_tConfig. Each input,
		''' output, GPI and GPO slot takes the source's values only if this instance's own config
		''' enables it, and is otherwise reset to defaults. So m_tConfig must already hold enable
		''' arrays at least as long as the source's arrays, or indexing them throws.
		''' </summary>
		Public Sub Initialize(ByVal p_tXX3XXXParams As XX3XXX_PARAMS_T, ByVal p_bCopyProperties As Boolean)
			Dim nIndex As Byte
			Dim nIndex2 As Byte

			'Propriétés
			If p_bCopyProperties Then
				' When skipped, this instance keeps its current properties, including firmware and
				' id.
				m_tProperties.Initialize(p_tXX3XXXParams.m_tProperties)
			End If

			'Infos
			m_tInfos.Initialize(p_tXX3XXXParams.m_tInfos)

			'Sources audio
			ReDim m_tAudioInputs(p_tXX3XXXParams.m_tAudioInputs.Length - 1)
			' The size follows the source array; an empty source array makes CByte(-1) throw an
			' OverflowException before the loop runs.
			For nIndex = 0 To CByte(p_tXX3XXXParams.m_tAudioInputs.Length - 1)
				' A disabled slot gets its defaults instead of the source's values, e.g. index 2
				' is renamed "Source 3".
				If Not m_tConfig.m_tAudioInsEnable(nIndex) Then
					m_tAudioInputs(nIndex).Initialize(nIndex)
				Else
					m_tAudioInputs(nIndex).Initialize(p_tXX3XXXParams.m_tAudioInputs(nIndex))
				End If
			Next

			'Sorties Audio
			ReDim m_tAudioOutputs(p_tXX3XXXParams.m_tAudioOutputs.Length - 1)
			For nIndex = 0 To CByte(p_tXX3XXXParams.m_tAudioOutputs.Length - 1)
				If Not m_tConfig.m_tAudioOutsEnable(nIndex) Then
					m_tAudioOutputs(nIndex).Initialize(nIndex)
				Else
					m_tAudioOutputs(nIndex).Initialize(p_tXX3XXXParams.m_tAudioOutputs(nIndex))
				End If
			Next

			'Priorite entre types de sources
			ReDim m_tPriorities(15, 7)
			' Fixed 16 by 8 copy, not filtered by enables; the source array must be at least that
			' size in both dimensions.
			For nIndex = 0 To 15
				For nIndex2 = 0 To 7
					m_tPriorities(nIndex, nIndex2).Initialize(p_tXX3XXXParams.m_tPriorities(nIndex, nIndex2))
				Next
			Next

			'Types sources
			ReDim m_tSourcesTypes(7)
			For nIndex = 0 To 7
				m_tSourcesTypes(nIndex) = p_tXX3XXXParams.m_tSourcesTypes(nIndex)
			Next

			'Groupes
			ReDim m_tGroups(15)
			For nIndex = 0 To 15
				m_tGroups(nIndex).Initialize(p_tXX3XXXParams.m_tGroups(nIndex))
			Next

			'Config touches GX3016
			ReDim m_tGX3016s(1)
			For nIndex = 0 To 1
				m_tGX3016s(nIndex).Initialize(p_tXX3XXXParams.m_tGX3016s(nIndex))
			Next

			'Config GPIs
			ReDim m_tGPIs(7)
			For nIndex = 0 To 7
				' Disabled GPIs are reset, so the default codes of GPIs 1 and 2 survive a copy
				' only while enabled; with 4 inputs, GPIs 0 to 3 are enabled.
				If m_tConfig.m_tGPIsEnable(nIndex) Then
					m_tGPIs(nIndex).Initialize(p_tXX3XXXParams.m_tGPIs(nIndex))
				Else
					m_tGPIs(nIndex).Initialize()
				End If
			Next

			'Config GPOs
			ReDim m_tGPOs(15)
			For nIndex = 0 To 15
				If m_tConfig.m_tGPOsEnable(nIndex) Then
					m_tGPOs(nIndex).Initialize(p_tXX3XXXParams.m_tGPOs(nIndex))
				Else
					m_tGPOs(nIndex).Initialize()
				End If
			Next

			'Paramètres détection modulation 
			ReDim m_tModDetectParams(1)
			' The source must hold at least two entries; both are copied field by field.
			For nIndex = 0 To 1
				m_tModDetectParams(nIndex).Initialize(p_tXX3XXXParams.m_tModDetectParams(nIndex))
			Next
		End Sub

	End Structure

	'Structure de la config de la matrice modulaire
	Public Structure XX3XXX_CONFIG_T
		Dim m_tNbAudioIns As XX3XXX_NB_AUDIO_INS_T
		Dim m_tNbAudioOuts As XX3XXX_NB_AUDIO_OUTS_T
		Dim m_tAudioInsEnable() As Boolean
		Dim m_tGPIsEnable() As Boolean
		Dim m_tAudioOutsEnable() As Boolean
		Dim m_tGPOsEnable() As Boolean
		Dim m_tExtensionCardType As XX3XXX_EXTENSION_CARD_TYPE_T

		''' <summary>
		''' Derives the enable arrays from the counts. For 4 inputs, input and GPI enables differ:
		''' inputs 0, 1, 4 and 5 are enabled, while GPIs 0 to 3 are. With 6 inputs both cover 0 to
		''' 5, with 8 all slots, and with none neither. Outputs and GPOs share one rule, index below
		''' the output count.
		''' </summary>
		Public Sub Initialize(Optional ByVal p_tNbAudioIns As XX3XXX_NB_AUDIO_INS_T = XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_8, Optional ByVal p_tNbAudioOuts As XX3XXX_NB_AUDIO_OUTS_T = XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_16)
			Dim nIndex As Byte

			'Enables
			m_tNbAudioIns = p_tNbAudioIns
			m_tNbAudioOuts = p_tNbAudioOuts

			m_tAudioInsEnable = New Boolean(7) {}
			m_tGPIsEnable = New Boolean(7) {}
			For nIndex = 0 To 7
				m_tAudioInsEnable(nIndex) = True
				m_tGPIsEnable(nIndex) = (nIndex < CByte(p_tNbAudioIns))
			Next
			If p_tNbAudioIns = XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_4 Then
				m_tAudioInsEnable(2) = False
				m_tAudioInsEnable(3) = False
				m_tAudioInsEnable(6) = False
				m_tAudioInsEnable(7) = False
			ElseIf p_tNbAudioIns = XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_6 Then
				m_tAudioInsEnable(6) = False
				m_tAudioInsEnable(7) = False
			End If
			' Checked after the 4 and 6 cases so that NONE clears the all-True starting state.
			If p_tNbAudioIns = XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_NONE Then
				For nIndex = 0 To 7
					m_tAudioInsEnable(nIndex) = False
				Next
			End If

			m_tAudioOutsEnable = New Boolean(15) {}
			m_tGPOsEnable = New Boolean(15) {}
			For nIndex = 0 To 15
				m_tAudioOutsEnable(nIndex) = (nIndex < CByte(p_tNbAudioOuts))
				m_tGPOsEnable(nIndex) = (nIndex < CByte(p_tNbAudioOuts))
			Next

			'Types cartes d'extensions
			m_tExtensionCardType = XX3XXX_EXTENSION_CARD_TYPE_T.XX3XXX_EXTENSION_CARD_NONE
		End Sub

		''' <summary>
		''' Allocates new arrays rather than sharing the source's. The GPI and GPO arrays are sized
		''' from the input and output enable arrays, so the source's GPI and GPO arrays must be at
		''' least that long, and an empty enable array makes CByte(-1) throw.
		''' </summary>
		Public Sub Initialize(ByVal p_tXX3XXXConfig As XX3XXX_CONFIG_T)
			Dim nIndex As Byte

			'Enables
			m_tNbAudioIns = p_tXX3XXXConfig.m_tNbAudioIns
			m_tNbAudioOuts = p_tXX3XXXConfig.m_tNbAudioOuts
			m_tAudioInsEnable = New Boolean(p_tXX3XXXConfig.m_tAudioInsEnable.Length - 1) {}
			m_tGPIsEnable = New Boolean(p_tXX3XXXConfig.m_tAudioInsEnable.Length - 1) {}
			For nIndex = 0 To CByte(p_tXX3XXXConfig.m_tAudioInsEnable.Length - 1)
				m_tAudioInsEnable(nIndex) = p_tXX3XXXConfig.m_tAudioInsEnable(nIndex)
				m_tGPIsEnable(nIndex) = p_tXX3XXXConfig.m_tGPIsEnable(nIndex)
			Next
			m_tAudioOutsEnable = New Boolean(p_tXX3XXXConfig.m_tAudioOutsEnable.Length - 1) {}
			m_tGPOsEnable = New Boolean(p_tXX3XXXConfig.m_tAudioOutsEnable.Length - 1) {}
			For nIndex = 0 To CByte(p_tXX3XXXConfig.m_tAudioOutsEnable.Length - 1)
				m_tAudioOutsEnable(nIndex) = p_tXX3XXXConfig.m_tAudioOutsEnable(nIndex)
				m_tGPOsEnable(nIndex) = p_tXX3XXXConfig.m_tGPOsEnable(nIndex)
			Next

			'Types cartes d'extensions
			m_tExtensionCardType = p_tXX3XXXConfig.m_tExtensionCardType
		End Sub
	End Structure

	'Structure des proprietes de la matrice modulaire
	Public Structure XX3XXX_PROPERTIES_T
		Dim m_tFirmware As SOFT_VERSION_T
		Dim m_nId As UInteger		'Id 3 octets [nExtended.nNumber]
		Dim m_tType As MATRIX_TYPE_T

		Public Sub Initialize()
			m_tFirmware.Initialize()
			m_nId = &H0
			m_tType = MATRIX_TYPE_T.MATRIX_TYPE_CC3XXX		'Par defaut (XX3XXX)
		End Sub

		Public Sub Initialize(ByVal p_tXX3XXXProperties As XX3XXX_PROPERTIES_T)
			' The firmware goes through its own Initialize rather than a plain assignment.
			m_tFirmware.Initialize(p_tXX3XXXProperties.m_tFirmware)
			m_nId = p_tXX3XXXProperties.m_nId
			m_tType = p_tXX3XXXProperties.m_tType
		End Sub

	End Structure

	'Structure des infos de la matrice modulaire
	Public Structure XX3XXX_INFOS_T
		Dim m_sName As String

		Public Sub Initialize()
			m_sName = "Matrice"
		End Sub

		Public Sub Initialize(ByVal p_tXX3XXXInfos As XX3XXX_INFOS_T)
			m_sName = p_tXX3XXXInfos.m_sName
		End Sub

	End Structure

	' SERVICE TRAITEMENT AUDIO  -----------------------------------------------------------

	Public Structure AUDIO_INPUT_T
		Dim m_nIndex As Byte
		Dim m_sName As String
		Dim m_sNameDisplayTxt As String
		Dim m_tVolume As VOLUME_T
		Dim m_tBassTreble As BASS_TREBLE_T
		Dim m_tNoiseGate As NOISE_GATE_T

		''' <summary>
		''' Writes defaults for one input; names are 1-based, so index 0 becomes "Source 1", and the
		''' display text starts empty.
		''' </summary>
		Sub Initialize(ByVal p_nIndex As Byte)
			m_nIndex = p_nIndex
			m_sName = ("Source %sInNum%").Replace("%sInNum%", (p_nIndex + 1).ToString)
			m_sNameDisplayTxt = ""
			m_tVolume.Initialize()
			m_tBassTreble.Initialize()
			m_tNoiseGate.Initialize()
		End Sub

		Sub Initialize(ByVal p_tAudioInput As AUDIO_INPUT_T)
			m_nIndex = p_tAudioInput.m_nIndex
			m_sName = p_tAudioInput.m_sName
			m_sNameDisplayTxt = p_tAudioInput.m_sNameDisplayTxt
			m_tVolume.Initialize(p_tAudioInput.m_tVolume)
			m_tBassTreble.Initialize(p_tAudioInput.m_tBassTreble)
			' Plain assignment is enough here because NOISE_GATE_T holds only value-type fields,
			' so the structure copy matches its Initialize copy.
			m_tNoiseGate = p_tAudioInput.m_tNoiseGate
		End Sub
	End Structure

	Public Structure VOLUME_T
		Dim m_nLevel As Short
		Dim m_bMute As Boolean

		Sub Initialize()
			m_nLevel = 0
			m_bMute = False
		End Sub

		Sub Initialize(ByVal p_tVolume As VOLUME_T)
			m_nLevel = p_tVolume.m_nLevel
			m_bMute = p_tVolume.m_bMute
		End Sub
	End Structure

	Public Structure BASS_TREBLE_T
		Dim m_nBass As Short
		Dim m_nTreble As Short

		Sub Initialize()
			m_nBass = 0
			m_nTreble = 0
		End Sub

		Sub Initialize(ByVal p_tBassTreble As BASS_TREBLE_T)
			m_nBass = p_tBassTreble.m_nBass
			m_nTreble = p_tBassTreble.m_nTreble
		End Sub
	End Structure

	Public Structure NOISE_GATE_T
		Dim m_nLevel As Short
		Dim m_bState As Boolean

		Sub Initialize()
			m_nLevel = -90
			m_bState = False
		End Sub

		Sub Initialize(ByVal p_tNoiseGate As NOISE_GATE_T)
			m_nLevel = p_tNoiseGate.m_nLevel
			m_bState = p_tNoiseGate.m_bState
		End Sub
	End Structure

	Public Structure AUDIO_OUTPUT_T
		Dim m_nIndex As Byte
		Dim m_sName As String
		Dim m_sNameDisplayTxt As String
		Dim m_tVolume As VOLUME_T
		Dim m_tPEQ As PEQ_T
		Dim m_tDelay As DELAY_T
		Dim m_tSignalTestState As SIGNAL_TEST_STATE_T
		Dim m_tCrystal As CRYSTAL_T

		''' <summary>
		''' Writes defaults for one output; names are 1-based, so index 15 gives "Zone 16", and the
		''' test signal starts off.
		''' </summary>
		Sub Initialize(ByVal p_nIndex As Byte)
			m_nIndex = p_nIndex
			m_sName = ("Zone %sOutNum%").Replace("%sOutNum%", (p_nIndex + 1).ToString)
			m_sNameDisplayTxt = ""
			m_tVolume.Initialize()
			m_tPEQ.Initialize()
			m_tDelay.Initialize()
			m_tCrystal.Initialize()
			m_tSignalTestState = SIGNAL_TEST_STATE_T.STS_OFF
		End Sub

		Sub Initialize(ByVal p_tAudioOutput As AUDIO_OUTPUT_T)
			m_nIndex = p_tAudioOutput.m_nIndex
			m_sName = p_tAudioOutput.m_sName
			m_sNameDisplayTxt = p_tAudioOutput.m_sNameDisplayTxt
			m_tVolume.Initialize(p_tAudioOutput.m_tVolume)
			m_tPEQ.Initialize(p_tAudioOutput.m_tPEQ)
			m_tDelay.Initialize(p_tAudioOutput.m_tDelay)
			m_tSignalTestState = p_tAudioOutput.m_tSignalTestState
			m_tCrystal.Initialize(p_tAudioOutput.m_tCrystal)
		End Sub
	End Structure

	Public Structure PEQ_T
		Dim m_tPEQBands() As PEQ_BAND_T

		''' <summary>
		''' Five bands, each first given Q 5 and gain 0 by PEQ_BAND_T.Initialize, then spread across
		''' the spectrum at 150, 350, 1200, 3000 and 8000 Hz.
		''' </summary>
		Sub Initialize()
			Dim nIndex As Byte

			ReDim m_tPEQBands(4)
			For nIndex = 0 To 4
				m_tPEQBands(nIndex).Initialize()
			Next

			'Frequences disante (Hz)
			m_tPEQBands(0).m_nFrequency = 150
			m_tPEQBands(1).m_nFrequency = 350
			m_tPEQBands(2).m_nFrequency = 1200
			m_tPEQBands(3).m_nFrequency = 3000
			m_tPEQBands(4).m_nFrequency = 8000
		End Sub

		Sub Initialize(ByVal p_tPEQ As PEQ_T)
			Dim nIndex As Byte

			' An empty source leaves this instance's bands array as it was, rather than emptying
			' it.
			If (p_tPEQ.m_tPEQBands.Length > 0) Then
				ReDim m_tPEQBands(p_tPEQ.m_tPEQBands.Length - 1)
				For nIndex = 0 To CByte(p_tPEQ.m_tPEQBands.Length - 1)
					m_tPEQBands(nIndex).Initialize(p_tPEQ.m_tPEQBands(nIndex))
				Next
			End If
		End Sub
	End Structure

	Public Structure PEQ_BAND_T
		Dim m_nFrequency As UShort
		Dim m_nQ As Single
		Dim m_nGain As Short

		Sub Initialize()
			' This frequency matches band 0; PEQ_T.Initialize overwrites it for bands 1 to 4.
			m_nFrequency = 150
			m_nQ = 5
			m_nGain = 0
		End Sub

		Sub Initialize(ByVal p_tPEQBand As PEQ_BAND_T)
			m_nFrequency = p_tPEQBand.m_nFrequency
			m_nQ = p_tPEQBand.m_nQ
			m_nGain = p_tPEQBand.m_nGain
		End Sub
	End Structure

	Public Enum DELAY_UNIT_T As Byte
		DELAY_UNIT_MS 'Millisecondes
		DELAY_UNIT_M  'Metres
	End Enum

	Public Structure DELAY_T
		Dim m_tUnit As DELAY_UNIT_T
		''' <summary>
		''' Read in the unit held by m_tUnit; the default is 0 milliseconds with the delay off.
		''' </summary>
		Dim m_nValue As UShort
		Dim m_bState As Boolean

		Sub Initialize()
			m_tUnit = DELAY_UNIT_T.DELAY_UNIT_MS
			m_nValue = 0
			m_bState = False
		End Sub

		Sub Initialize(ByVal p_tDelay As DELAY_T)
			m_tUnit = p_tDelay.m_tUnit
			m_nValue = p_tDelay.m_nValue
			m_bState = p_tDelay.m_bState
		End Sub
	End Structure

	Public Enum SIGNAL_TEST_STATE_T As Byte
		''' <summary>
		''' STS_OFF is 0 and is what AUDIO_OUTPUT_T.Initialize writes by default.
		''' </summary>
		STS_OFF = 0
		STS_1_KHZ
		STS_18_KHZ
	End Enum

	Public Structure CRYSTAL_T
		Dim m_nCodeType As UShort
		Dim m_bState As Boolean

		Sub Initialize()
			m_nCodeType = 0
			m_bState = False
		End Sub

		Sub Initialize(ByVal p_tCrystal As CRYSTAL_T)
			m_nCodeType = p_tCrystal.m_nCodeType
			m_bState = p_tCrystal.m_bState
		End Sub
	End Structure


	' SERVICE GESTION SOURCES  -----------------------------------------------------------

	Public Structure PRIORITY_T
		Dim m_nValue As Byte
		Dim m_bState As Boolean

		''' <summary>
		''' Sets the rank and always enables it; only the copy overload can carry a disabled state.
		''' </summary>
		Sub Initialize(ByVal p_nValue As Byte)
			m_nValue = p_nValue
			m_bState = True
		End Sub

		Sub Initialize(ByVal tPriority As PRIORITY_T)
			m_nValue = tPriority.m_nValue
			m_bState = tPriority.m_bState
		End Sub

	End Structure
	Public Enum SOURCE_TYPE_T As Byte
		SOURCE_TYPE_UNUSED							 'Pas de services associés
		SOURCE_TYPE_PERSISTENT_MUSIC
		SOURCE_TYPE_MODULATION_DETECTION_MUSIC
		SOURCE_TYPE_REMOTE_CONTROL_MUSIC
		SOURCE_TYPE_MODULATION_DETECTION_SPEECH
		SOURCE_TYPE_REMOTE_CONTROL_SPEECH
		SOURCE_TYPE_GX3016
		SOURCE_TYPE_DAS_1_CHANNEL_1
		SOURCE_TYPE_DAS_1_CHANNEL_2
		SOURCE_TYPE_DAS_2_CHANNEL_1
		SOURCE_TYPE_DAS_2_CHANNEL_2
		SOURCE_TYPE_DAS_3_CHANNEL_1
		SOURCE_TYPE_DAS_3_CHANNEL_2
		''' <summary>
		''' Members run 0 to 12 in order, then EXTERN jumps to 15, so the values 13 and 14 name
		''' nothing.
		''' </summary>
		SOURCE_TYPE_EXTERN = 15
	End Enum

	Public Structure tGroup
		Dim m_sName As String
		Dim m_sNameDisplay As String
		''' <summary>
		''' One flag per output slot 0 to 15, True when that output belongs to the group.
		''' </summary>
		Dim m_bOutTab() As Boolean

		''' <summary>
		''' Names are 1-based, so index 0 gives "Groupe 1"; every output starts outside the group.
		''' </summary>
		Public Sub Initialize(ByVal p_nGroupIndex As Byte)
			Dim cnt As Byte

			m_sName = ("Groupe %sGroupNum%").Replace("%sGroupNum%", (p_nGroupIndex + 1).ToString)
			m_sNameDisplay = ""
			ReDim m_bOutTab(15)
			For cnt = 0 To 15
				m_bOutTab(cnt) = False
			Next
		End Sub

		''' <summary>
		''' The source flag array must have 16 entries; the new array is not shared with it.
		''' </summary>
		Public Sub Initialize(ByVal p_tGroup As tGroup)
			Dim cnt As Byte

			m_sName = p_tGroup.m_sName
			m_sNameDisplay = p_tGroup.m_sNameDisplay
			ReDim m_bOutTab(15)
			For cnt = 0 To 15
				m_bOutTab(cnt) = p_tGroup.m_bOutTab(cnt)
			Next
		End Sub
	End Structure

	Public Enum SELECTION_TYPE_T As Byte
		SELECTION_TYPE_NONE
		SELECTION_TYPE_BY_OUT
		SELECTION_TYPE_BY_GROUP
	End Enum

	Public Structure tGX3016KeyConfig
		Dim m_nFuncCode As Byte			'Code fonction associé à la touche
		Dim m_nOutNum As Byte			'Numéro de sortie associée à la touche

		Public Sub Initialize()
			m_nFuncCode = 0
			m_nOutNum = 0
		End Sub

		Public Sub Initialize(ByVal p_tGX3016KeyConfig As tGX3016KeyConfig)
			m_nFuncCode = p_tGX3016KeyConfig.m_nFuncCode
			m_nOutNum = p_tGX3016KeyConfig.m_nOutNum
		End Sub
	End Structure

	'Code fonction touches GX3016
	Public Enum GX3016_KEY_FUNCTION_T As Byte
		GX3016_KEY_FUNCTION_NONE
		GX3016_KEY_FUNCTION_OUT_SELECTION
		GX3016_KEY_FUNCTION_GROUP_SELECTION
		GX3016_KEY_FUNCTION_EXTERNAL		'Pilotage d'une carte externe depuis le clavier
	End Enum

	Public Structure tGX3016
		Dim m_tGX3016KeysConfigs() As tGX3016KeyConfig

		''' <summary>
		''' Key n selects output n+1 while n is below the output count, and otherwise does nothing.
		''' With 8 outputs, keys 0 to 7 select outputs 1 to 8, and keys 8 to 15 get code NONE and
		''' output 0.
		''' </summary>
		Public Sub Initialize(ByVal p_tNbAudioOuts As XX3XXX_NB_AUDIO_OUTS_T)
			Dim nIndex As Byte

			ReDim m_tGX3016KeysConfigs(15)
			For nIndex = 0 To 15
				If nIndex < CByte(p_tNbAudioOuts) Then
					'Sortie x
					m_tGX3016KeysConfigs(nIndex).m_nFuncCode = GX3016_KEY_FUNCTION_T.GX3016_KEY_FUNCTION_OUT_SELECTION
					m_tGX3016KeysConfigs(nIndex).m_nOutNum = CByte(nIndex + 1)
				Else
					'Sortie inactive
					m_tGX3016KeysConfigs(nIndex).m_nFuncCode = GX3016_KEY_FUNCTION_T.GX3016_KEY_FUNCTION_NONE
					m_tGX3016KeysConfigs(nIndex).m_nOutNum = 0
				End If
			Next
		End Sub

		''' <summary>
		''' Copies all 16 key configs, so the source must have 16.
		''' </summary>
		Public Sub Initialize(ByVal p_tGX3016 As tGX3016)
			Dim nIndex As Byte
			ReDim m_tGX3016KeysConfigs(15)
			For nIndex = 0 To 15
				m_tGX3016KeysConfigs(nIndex).Initialize(p_tGX3016.m_tGX3016KeysConfigs(nIndex))
			Next
		End Sub
	End Structure

	Public Enum GPI_FUNCTION_CODE_T As Byte
		GPI_FUNCTION_CODE_NONE
		GPI_FUNCTION_CODE_IN1_SELECTION		 'Sélection de la source 1
		GPI_FUNCTION_CODE_IN2_SELECTION		 'Sélection de la source 2
		GPI_FUNCTION_CODE_IN3_SELECTION		 'Sélection de la source 3
		GPI_FUNCTION_CODE_IN4_SELECTION		 'Sélection de la source 4
		GPI_FUNCTION_CODE_IN5_SELECTION		 'Sélection de la source 5
		GPI_FUNCTION_CODE_IN6_SELECTION		 'Sélection de la source 6
		GPI_FUNCTION_CODE_IN7_SELECTION		 'Sélection de la source 7
		GPI_FUNCTION_CODE_IN8_SELECTION		 'Sélection de la source 8
		GPI_FUNCTION_CODE_DAY_NIGHT				 'Passage jour/nuit
		GPI_FUNCTION_CODE_MUTE						 'Mute général
	End Enum

	Public Structure tGPIConfig
		Dim m_tFuncCode As GPI_FUNCTION_CODE_T	'Code fonction associé à l'entrée
		Dim m_nOutNum As Byte									'Numéro de sortie associée à l'entrée

		Public Sub Initialize()
			m_tFuncCode = GPI_FUNCTION_CODE_T.GPI_FUNCTION_CODE_NONE
			m_nOutNum = 0
		End Sub

		Public Sub Initialize(ByVal p_tGPIConfig As tGPIConfig)
			m_tFuncCode = p_tGPIConfig.m_tFuncCode
			m_nOutNum = p_tGPIConfig.m_nOutNum
		End Sub
	End Structure

	Public Enum GPO_FUNCTION_CODE_T As Byte
		GPO_FUNCTION_CODE_NONE
		GPO_FUNCTION_CODE_DIFF_IN_PROGR			'GPO 1 : Différentes entrées en cours
	End Enum

	Public Structure tGPOConfig
		Dim m_tFuncCode As GPO_FUNCTION_CODE_T
		''' <summary>
		''' For GPO 1, a bitmask of input slots with bit n for input n, built in
		''' XX3XXX_PARAMS_T.Initialize.
		''' </summary>
		Dim m_nInsNum As Byte
		Dim m_nOutNum As Byte

		Public Sub Initialize()
			m_tFuncCode = GPO_FUNCTION_CODE_T.GPO_FUNCTION_CODE_NONE
			m_nInsNum = 0
			m_nOutNum = 0
		End Sub

		Public Sub Initialize(ByVal p_tGPOConfig As tGPOConfig)
			m_tFuncCode = p_tGPOConfig.m_tFuncCode
			m_nInsNum = p_tGPOConfig.m_nInsNum
			m_nOutNum = p_tGPOConfig.m_nOutNum
		End Sub
	End Structure

	Public Structure MOD_DETECT_PARAMS_T
		Dim m_tSourceType As SOURCE_TYPE_T
		Dim m_nThreshold As Short			 			'Seuil (dB)
		Dim m_nDetectTime As Byte			 			'Temps de détection (10ms)
		Dim m_nReleaseTime As UShort				'Temps de retombée (10ms)

		''' <summary>
		''' Threshold -20 dB and detect time 30 × 10 ms = 300 ms for any type. Release is 10000 × 10
		''' ms = 100 s for music and 3000 × 10 ms = 30 s for speech. Other types leave
		''' m_nReleaseTime unchanged, which is 0 for a new structure.
		''' </summary>
		Public Sub Initialize(ByVal p_tSourceType As SOURCE_TYPE_T)
			m_tSourceType = p_tSourceType
			m_nThreshold = (-20)
			m_nDetectTime = 30

			Select Case p_tSourceType
				Case SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_MUSIC
					m_nReleaseTime = 10000
				Case SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_SPEECH
					m_nReleaseTime = 3000
			End Select
		End Sub

		Public Sub Initialize(ByVal p_tModDetectParams As MOD_DETECT_PARAMS_T)
			m_tSourceType = p_tModDetectParams.m_tSourceType
			m_nThreshold = p_tModDetectParams.m_nThreshold
			m_nDetectTime = p_tModDetectParams.m_nDetectTime
			m_nReleaseTime = p_tModDetectParams.m_nReleaseTime
		End Sub
	End Structure

	'Caractéristiques de diffusions acoustiques 
	Public Structure ACOUSTIC_TREATMENT_PARAMS_T
		Dim m_nCode As Byte								 'Numéro
		Dim m_sType As String							 'Type (Broadcast acoustics, A Distance beam, ...)
		Dim m_nNbOuts As Byte							 'Nombre de sorties
		Dim m_nNbBlocks As UShort					 'Nombre de blocs de coefficients
		Dim m_nBlockSize As UShort				 	'Taille de chaque bloc (en coefficient de 16 bits)
		''' <summary>
		''' Non-generic list, so its elements come back as Object.
		''' </summary>
		Dim m_tCoeffs As ArrayList 				 'Coeefficients

		''' <summary>
		''' Starts with an empty list rather than Nothing, so coefficients can be added straight
		''' away.
		''' </summary>
		Sub Initialize()
			m_nCode = 0
			m_sType = ""
			m_nNbOuts = 0
			m_nNbBlocks = 0
			m_nBlockSize = 0
			m_tCoeffs = New ArrayList
		End Sub
	End Structure


End Module
