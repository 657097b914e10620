' Holds one language's display texts and error messages for an audio input's settings: mute, noise
' gate, bass, treble, compressor and the reset, apply and close buttons. GetInstance builds the
' single shared instance on its first call, and the private constructor fills every string field
' through Load from the language it is given. The first caller's language therefore fixes the
' texts for all later callers. Many messages carry %...% tokens such as %sInIndex% or %sMinValue%,
' and this class leaves them unreplaced for the code that shows them.
#Region "Imports"

Imports Common.GlobalDefs

#End Region ' Imports

Public Class AudioInputTranslations

#Region "Constants"

	''' <summary>
	''' Label for one input. It holds the %sInIndex% token in place of the input number, so it needs
	''' substitution before display.
	''' </summary>
	Public m_sIn_i_Txt As String
	Public m_sMuteTxt As String
    Public m_sNoiseGateTxt As String
    Public m_sNoiseGateShortTxt As String
    Public m_sOnTxt As String
    ''' <summary>
    ''' Each branch of Load overwrites this initial empty value, so the empty string is never what
    ''' callers see.
    ''' </summary>
    Public m_sThresholdTxt As String = ""
    Public m_sBassTxt As String
    Public m_sTrebleTxt As String
	Public m_sCompressorTxt As String
	Public m_sResetTxt As String
	Public m_sApplyTxt As String
	Public m_sCloseTxt As String

	' Volume Range error strings
	Public m_sIn_i_VolumeIndCallbacksRegisterErrTxt As String
	''' <summary>
	''' The plain "Invalid..." messages end with a %sDetail% token for free text. The
	''' "...Between..." versions carry %sMinValue% and %sMaxValue% for a range. Volume, bass and
	''' treble ranges are worded in dB, and noise gate ranges in dBm.
	''' </summary>
	Public m_sInvalidVolumeErrTxt As String
	Public m_sInvalidVolumeBetweenErrTxt As String
	Public m_sInvalidBassLevelErrTxt As String
	Public m_sInvalidBassLevelBetweenErrTxt As String
	Public m_sInvalidTrebleLevelErrTxt As String
	Public m_sInvalidTrebleLevelBetweenErrTxt As String
    Public m_sInvalidNoiseGateLevelErrTxt As String
    Public m_sInvalidNoiseGateLevelBetweenErrTxt As String

#End Region ' Constants

#Region "Attributes"

	''' <summary>
	''' The single shared instance. It stays Nothing until the first GetInstance call, and nothing
	''' here resets it.
	''' </summary>
	Private Shared m_tInstance As AudioInputTranslations = Nothing

#End Region ' Attributes

#Region "Constructor / destructors"

    ''' <summary>
    ''' Private, so GetInstance is the only way to get an instance. Load runs once, here.
    ''' </summary>
    Private Sub New(ByVal p_tLanguage As LANGUAGE_T)
        Load(p_tLanguage)
    End Sub

#End Region ' Constructor / destructors

#Region "Public Methods"

    ''' <summary>
    ''' Returns the cached instance. The language argument matters only on the first call. For
    ''' example, a first call with LANGUAGE_FR followed by one with LANGUAGE_ES returns the French
    ''' texts both times.
    ''' </summary>
    Public Shared Function GetInstance(ByVal p_tLanguage As LANGUAGE_T) As AudioInputTranslations
        If (m_tInstance Is Nothing) Then
            m_tInstance = New AudioInputTranslations(p_tLanguage)
		End If

		Return m_tInstance
	End Function

#End Region ' Public Methods

#Region "Private Methods"

    ''' <summary>
    ''' Assigns every public string field, so no field is left Nothing after construction.
    ''' </summary>
    Private Sub Load(ByVal p_tLanguage As LANGUAGE_T)
		' These two texts are the same in every language, so they are set before the language is
		' chosen.
		m_sIn_i_Txt = "In %sInIndex%"
        m_sNoiseGateShortTxt = "Ng"

        ' Each branch assigns the same set of fields. A field added to the class must be set in
        ' all three branches, or it stays Nothing for the languages that miss it.
        Select Case (p_tLanguage)
            Case LANGUAGE_T.LANGUAGE_FR

                m_sMuteTxt = "Muet"
                m_sNoiseGateTxt = "Noise Gate"
                m_sOnTxt = "Actif"
                m_sThresholdTxt = "Seuil"
                m_sBassTxt = "Grave"
                m_sTrebleTxt = "Aigu"
                m_sCompressorTxt = "Comp"
                m_sResetTxt = "Raz"
                m_sApplyTxt = "Appliquer"
                m_sCloseTxt = "Fermer"

                m_sIn_i_VolumeIndCallbacksRegisterErrTxt = "Erreur d'enregistrement des callbacks d'indication du volume de l'entrée %sInIndex%!"
                m_sInvalidVolumeErrTxt = "Volume Invalide (%sVolume%): %sDetail%!"
                m_sInvalidVolumeBetweenErrTxt = "Volume Invalide (%sVolume% dB): doit être compris entre %sMinValue% et %sMaxValue% dB!"
                m_sInvalidBassLevelErrTxt = "Niveau Grave Invalide (%sBassLevel%): %sDetail%!"
                m_sInvalidBassLevelBetweenErrTxt = "Niveau Grave Invalide (%sBassLevel% dB): doit être compris entre %sMinValue% et %sMaxValue% dB!"
                m_sInvalidTrebleLevelErrTxt = "Niveau Aigu Invalide (%sTrebleLevel%): %sDetail%!"
                m_sInvalidTrebleLevelBetweenErrTxt = "Niveau Aigu Invalide (%sTrebleLevel% dB): doit être compris entre %sMinValue% et %sMaxValue% dB!"
                m_sInvalidNoiseGateLevelErrTxt = "Niveau Noise Gate Invalide (%sNoiseGateLevel%): %sDetail%!"
                m_sInvalidNoiseGateLevelBetweenErrTxt = "Niveau Noise Gate Invalide (%sNoiseGateLevel% dBm): doit être compris entre %sMinValue% et %sMaxValue% dBm!"

            ' The noise gate label stays as the English term here and in the French branch.
            Case LANGUAGE_T.LANGUAGE_ES

                m_sMuteTxt = "Mudo"
                m_sNoiseGateTxt = "Noise Gate"
                m_sOnTxt = "On"
                m_sThresholdTxt = "Paso"
                m_sBassTxt = "Bajo"
                m_sTrebleTxt = "Agudo"
                m_sCompressorTxt = "Comp"
                m_sResetTxt = "Reset"
                m_sApplyTxt = "Applicar"
                m_sCloseTxt = "Cerrar"

                m_sIn_i_VolumeIndCallbacksRegisterErrTxt = "Fallo de retencion de los %sInIndex% callbacks del volumen de entrada!"
                m_sInvalidVolumeErrTxt = "Volumen invalido (%sVolume%): %sDetail%!"
                m_sInvalidVolumeBetweenErrTxt = "Volumen invalido (%sVolume% dB): Debe estar incluido entre %sMinValue% y %sMaxValue% dB!"
                m_sInvalidBassLevelErrTxt = "Nivel del bajo invalido (%sBassLevel%): %sDetail%!"
                m_sInvalidBassLevelBetweenErrTxt = "Nivel del bajo invalido (%sBassLevel% dB): Debe estar incluido entre %sMinValue% y %sMaxValue% dB!"
                m_sInvalidTrebleLevelErrTxt = "Nivel del agudo invalido (%sTrebleLevel%): %sDetail%!"
                m_sInvalidTrebleLevelBetweenErrTxt = "Nivel del agudo invalido (%sTrebleLevel% dB): Debe estar incluido entre %sMinValue% y %sMaxValue% dB!"
                m_sInvalidNoiseGateLevelErrTxt = "Nivel del Noise Gate invalido (%sNoiseGateLevel%): %sDetail%!"
                m_sInvalidNoiseGateLevelBetweenErrTxt = "Nivel del Noise Gate invalido (%sNoiseGateLevel% dBm): Debe estar incluido entre %sMinValue% y %sMaxValue% dBm!"

            ' Every value other than LANGUAGE_FR and LANGUAGE_ES falls back to English.
            Case Else

                m_sMuteTxt = "Mute"
                m_sNoiseGateTxt = "Noise Gate"
                m_sOnTxt = "On"
                m_sThresholdTxt = "Threshold"
                m_sBassTxt = "Bass"
                m_sTrebleTxt = "Treble"
                m_sCompressorTxt = "Comp"
                m_sResetTxt = "Reset"
                m_sApplyTxt = "Apply"
                m_sCloseTxt = "Close"

                ' Callers must keep the token names exactly as written here, because they are the
                ' same in every language.
                m_sIn_i_VolumeIndCallbacksRegisterErrTxt = "Failed to register input %sInIndex% volume indication callbacks!"
                m_sInvalidVolumeErrTxt = "Invalid Volume (%sVolume%): %sDetail%!"
                m_sInvalidVolumeBetweenErrTxt = "Invalid Volume (%sVolume% dB): must be included between %sMinValue% and %sMaxValue% dB!"
                m_sInvalidBassLevelErrTxt = "Invalid Bass Level (%sBassLevel%): %sDetail%!"
                m_sInvalidBassLevelBetweenErrTxt = "Invalid Bass Level (%sBassLevel% dB): must be included between %sMinValue% and %sMaxValue% dB!"
                m_sInvalidTrebleLevelErrTxt = "Invalid Treble Level (%sTrebleLevel%): %sDetail%!"
                m_sInvalidTrebleLevelBetweenErrTxt = "Invalid Treble Level (%sTrebleLevel% dB): must be included between %sMinValue% and %sMaxValue% dB!"
                m_sInvalidNoiseGateLevelErrTxt = "Invalid Noise Gate Level (%sNoiseGateLevel%): %sDetail%!"
                m_sInvalidNoiseGateLevelBetweenErrTxt = "Invalid Noise Gate Level (%sNoiseGateLevel% dBm): must be included between %sMinValue% and %sMaxValue% dBm!"

        End Select

    End Sub

#End Region ' Private Methods

End Class
