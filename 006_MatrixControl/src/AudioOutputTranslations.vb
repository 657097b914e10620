''' <summary>
''' This implements the class that hold the audio output object translations
''' </summary>
Public Class AudioOutputTranslations
    ''' <summary>
    ''' Output label template containing %sOutIndex%, set the same way for every language; it must
    ''' be assigned before the language branches because each branch builds m_sttCrystal_i_Txt by
    ''' appending this text, so the placeholder carries over into the tooltip template.
    ''' </summary>
    Public m_sOut_i_Txt As String
    ''' <summary>
    ''' Crystal pushbutton tooltip template; InitCtrls of the Crystal output replaces %sOutIndex%
    ''' with the zero-based output index plus one, so for output index 0 the English tooltip reads
    ''' "Crystal - Out 1", and for index 7 it reads "Crystal - Out 8".
    ''' </summary>
    Public m_sttCrystal_i_Txt As String
    Public m_sMuteTxt As String
    Public m_sPEQTxt As String
    Public m_sDelayTxt As String
    Public m_sCrystalTxt As String
    Public m_sTestSignalTxt As String
    Public m_sTestSignalStateTxt As String
    Public m_sSettingsTxt As String
    ''' <summary>
    ''' Band label template; %sBandIndex% is left as a literal placeholder in every language so that
    ''' one substitution fills it whatever language was loaded.
    ''' </summary>
    Public m_sBand_i_Txt As String
    Public m_sFrequencyTxt As String
    Public m_sQTxt As String
    Public m_sGainTxt As String
    Public m_sGainAutoScaleTxt As String
    Public m_sResetTxt As String
    Public m_sApplyTxt As String
    Public m_sCloseTxt As String
    Public m_sOnTxt As String
    Public m_sUnitTxt As String
    Public m_sCoefTxt As String
    Public m_sValueTxt As String
    Public m_sNoneMSTxt As String
    ''' <summary>
    ''' Test signal frequency labels, assigned once before the language switch since they read the
    ''' same in every language.
    ''' </summary>
    Public m_s1kHzTxt As String
    Public m_s18kHzTxt As String
    Public m_sHpCrystalUnknow As String
    ''' <summary>
    ''' Title and filter for picking an FIR filter coefficients file; the filter uses the
    ''' description|pattern form of the Windows Forms file dialog Filter property and only admits
    ''' files matching *.etx.
    ''' </summary>
    Public m_sAcousticTreatsFileSelectionText As String
    Public m_sAcousticTreatsFileFilterText As String

    ' HMI input/output translations
    Public m_sOut_i_VolumeIndCallbacksRegisterErrTxt As String

    ' Error message translations
    Public m_sInvalidVolumeErrTxt As String
    ''' <summary>
    ''' The error templates from here on carry named placeholders such as %sVolume%, %sMinValue%,
    ''' %sMaxValue% and %sDetail%; every language keeps the same placeholder names, so a name
    ''' changed in one branch must be changed in all three and wherever the text is filled in.
    ''' </summary>
    Public m_sInvalidVolumeBetweenErrTxt As String
    Public m_sInvalidBand_i_FrequencyBetweenErrTxt As String
    Public m_sInvalidBand_i_FrequencyErrTxt As String
    ''' <summary>
    ''' The Less, GreaterBetween and LessGreater variants name a neighbouring band through
    ''' %sNextBandIndex% or %sPrevBandIndex% plus its frequency, as the message texts require a band
    ''' frequency to lie above the previous band and below the next one; the Between and plain
    ''' variants cover the absolute range and other details.
    ''' </summary>
    Public m_sInvalidBand_i_FrequencyLessErrTxt As String
    Public m_sInvalidBand_i_FrequencyGreaterBetweenErrTxt As String
    Public m_sInvalidBand_i_FrequencyLessGreaterErrTxt As String
    Public m_sInvalidBand_i_QBetweenErrTxt As String
    Public m_sInvalidBand_i_QErrTxt As String
    Public m_sInvalidBand_i_GainBetweenErrTxt As String
    Public m_sInvalidBand_i_GainErrTxt As String
    Public m_sNoAcousticTreatsFileSelectedErrTxt As String
    ''' <summary>
    ''' Delay errors come in a generic form plus one range form per unit, milliseconds and metres,
    ''' each with its own min and max placeholders.
    ''' </summary>
    Public m_sInvalidDelayValueErrTxt As String
    Public m_sInvalidMsDelayValueBetweenErrTxt As String
    Public m_sInvalidMDelayValueBetweenErrTxt As String
    Public m_sCrystalUpdateNecessaryErrTxt As String
    ''' <summary>
    ''' Confirmation question text; it is split by two Environment.NewLine breaks so the question
    ''' appears as a separate paragraph.
    ''' </summary>
    Public m_sAlertCrystalUnknowDeleteErrTxt As String

    ' Internal translations instance
    Private Shared m_tInstance As AudioOutputTranslations = Nothing

#Region "Constructors"

    ''' <summary>
    ''' The private constructor (singleton instances)
    ''' </summary>
    ''' <param name="p_tLanguage">The language of the translations</param>
    Private Sub New(ByVal p_tLanguage As Common.GlobalDefs.LANGUAGE_T)
        ' The constructor is private, so GetInstance is the only way to obtain an object; Load
        ' fills every public text once here and nothing else in the class changes them afterwards.
        Load(p_tLanguage)
    End Sub

    ''' <summary>
    ''' Gets an instance of the translations class
    ''' </summary>
    ''' <param name="p_tLanguage">The language of the translations</param>
    Public Shared Function GetInstance(ByVal p_tLanguage As Common.GlobalDefs.LANGUAGE_T) As AudioOutputTranslations
        ' Try not to create an instance if already done
        If m_tInstance Is Nothing Then
            ' Creates a new instance of the translation class
            m_tInstance = New AudioOutputTranslations(p_tLanguage)
        End If

        ' Only the first call creates the instance; later calls return that same object, so the
        ' language passed to a later call has no effect and the texts stay in the language of the
        ' first call for the life of the process.
        Return m_tInstance
    End Function ' GetInstance

#End Region ' Constructors

#Region "Private methods"
    ''' <summary>
    ''' This function loads the translations in the global tooltip
    ''' </summary>
    ''' <param name="p_tLanguage">The language of the translations</param>
    Private Sub Load(ByVal p_tLanguage As Common.GlobalDefs.LANGUAGE_T)
        
        ' HMI input/output translations
        m_sOut_i_Txt = "Out %sOutIndex%"
        ' Language-neutral texts are set before the Select Case; the branches below only assign
        ' texts that differ between languages.
        m_sQTxt = "Q"
        m_sTestSignalTxt = "Test"
        m_s1kHzTxt = "1 kHz"
        m_s18kHzTxt = "18 kHz"

        ' Depending on the language
        Select Case p_tLanguage
            ' Every branch assigns the same set of fields; a field added to the class needs an
            ' assignment in all three branches, otherwise it stays Nothing for the languages that
            ' miss it.
            Case Common.GlobalDefs.LANGUAGE_T.LANGUAGE_FR

                ' Frequently used texts
                m_sttCrystal_i_Txt = "Crystal - " & m_sOut_i_Txt
                m_sMuteTxt = "Muet"
                m_sPEQTxt = "EQP"
                m_sDelayTxt = "Délai"
                m_sCrystalTxt = "Crystal"
                m_sTestSignalStateTxt = "Etat Signal Test"
                m_sSettingsTxt = "Réglages"

                ' Only the word is translated; the %sBandIndex% placeholder stays identical so
                ' callers can replace it regardless of language.
                m_sBand_i_Txt = "Bande %sBandIndex%"
                m_sFrequencyTxt = "Fréquence"
                m_sGainTxt = "Gain"
                m_sGainAutoScaleTxt = "Echelle Auto Gain"
                m_sResetTxt = "Raz"
                m_sApplyTxt = "Appliquer"
                m_sCloseTxt = "Fermer"
                m_sOnTxt = "Actif"
                m_sUnitTxt = "Unité"
                m_sCoefTxt = "Modèle de haut-parleur Albevo"
                m_sValueTxt = "Valeur"
                m_sNoneMSTxt = "Aucun"
                m_sHpCrystalUnknow = "HP Inconnu"

                m_sAcousticTreatsFileSelectionText = "Sélection Fichier Coefficients Filtre FIR"
                ' Same dialog filter layout as in the other branches: the part before the first
                ' bar is the displayed description and the part after it is the *.etx pattern,
                ' which must stay unchanged across languages.
                m_sAcousticTreatsFileFilterText = "fichiers coeffs filtre FIR (.etx)|*.etx||"

                ' HMI input/output translations
                m_sOut_i_VolumeIndCallbacksRegisterErrTxt = "Erreur d'enregistrement des callbacks d'indication du volume de la sortie %sOutIndex%!"

                ' Error message translations
                m_sInvalidVolumeErrTxt = "Volume Invalide (%sVolume%): %sDetail%!"
                ' Range templates receive the rejected value plus %sMinValue% and %sMaxValue%; the
                ' unit is written into the text itself, so callers pass bare numbers.
                m_sInvalidVolumeBetweenErrTxt = "Volume Invalide (%sVolume% dB): doit être compris entre %sMinValue% et %sMaxValue% dB!"
                m_sInvalidBand_i_FrequencyBetweenErrTxt = "Valeur Fréquence Bande %sBandIndex% Invalide (%sFrequency% Hz): doit être comprise entre %sMinValue% et %sMaxValue% Hz!"
                m_sInvalidBand_i_FrequencyErrTxt = "Valeur Fréquence Bande %sBandIndex% Invalide (%sFrequency%): %sDetail%!"
                m_sInvalidBand_i_FrequencyLessErrTxt = "Valeur Fréquence Bande %sBandIndex% Invalide (%sFrequency% Hz): doit être inférieure à la valeur fréquence bande %sNextBandIndex% (%sNextFrequency% Hz)!"
                m_sInvalidBand_i_FrequencyGreaterBetweenErrTxt = "Valeur Fréquence Bande %sBandIndex% Invalide (%sFrequency% Hz): doit être supérieure à la valeur fréquence bande %sPrevBandIndex% (%sPrevFrequency% Hz)!"
                m_sInvalidBand_i_FrequencyLessGreaterErrTxt = "Valeur Fréquence Bande %sBandIndex% Invalide (%sFrequency% Hz): doit être supérieure à la valeur fréquence bande %sPrevBandIndex% (%sPrevFrequency% Hz) ET inférieure à la valeur fréquence bande %sNextBandIndex% (%sNextFrequency% Hz)!"
                m_sInvalidBand_i_QBetweenErrTxt = "Valeur Q Bande %sBandIndex% Invalide (%sQ%): doit être comprise entre %sMinValue% et %sMaxValue%!"
                m_sInvalidBand_i_QErrTxt = "Valeur Q Bande %sBandIndex% Invalide (%sQ%): %sDetail%!"
                m_sInvalidBand_i_GainBetweenErrTxt = "Valeur Gain Bande %sBandIndex% Invalide (%sGain% dB): doit être comprise entre %sMinValue% et %sMaxValue% dB!"
                m_sInvalidBand_i_GainErrTxt = "Valeur Gain Bande %sBandIndex% Invalide (%sGain%): %sDetail%!"
                m_sNoAcousticTreatsFileSelectedErrTxt = "Aucun fichier de coefficients du filtre FIR sélectionné!"
                m_sInvalidDelayValueErrTxt = "Valeur Délai Invalide (%sDelayValue%): %sDetail%!"
                m_sInvalidMsDelayValueBetweenErrTxt = "Valeur Délai Invalide (%sDelayValue% ms): doit être comprise entre %sMinValue% et %sMaxValue% ms!"
                m_sInvalidMDelayValueBetweenErrTxt = "Valeur Délai Invalide (%sDelayValue% m): doit être comprise entre %sMinValue% et %sMaxValue% m!"
                m_sCrystalUpdateNecessaryErrTxt = "Mise à jour de Crystal nécessaire (http://www.albevo.com)"
                m_sAlertCrystalUnknowDeleteErrTxt = "Attention vous allez écraser un algorithme Crystal inconnu" + System.Environment.NewLine + System.Environment.NewLine + "Confirmez-vous ?"

            ' Spanish branch, assigning the same fields as the French one.
            Case Common.GlobalDefs.LANGUAGE_T.LANGUAGE_ES

                ' Frequently used texts
                m_sttCrystal_i_Txt = "Crystal - " & m_sOut_i_Txt
                m_sMuteTxt = "Mudo"
                m_sPEQTxt = "PEQ"
                m_sDelayTxt = "Plazo"
                m_sCrystalTxt = "Crystal"
                m_sTestSignalStateTxt = "Estado Senal Test"
                m_sSettingsTxt = "Ajustes"

                m_sBand_i_Txt = "Banda %sBandIndex%"
                m_sFrequencyTxt = "Frecuencia"
                m_sGainTxt = "Ganancia"
                m_sGainAutoScaleTxt = "Ganancia Auto Escala"
                m_sResetTxt = "Reset"
                m_sApplyTxt = "Applicar"
                m_sCloseTxt = "Cerrar"
                m_sOnTxt = "On"
                m_sUnitTxt = "Unidad"
                m_sCoefTxt = "Modelo de altavoz Albevo"
                m_sValueTxt = "Valor"
                m_sNoneMSTxt = "Ninguno"
                m_sHpCrystalUnknow = "HP Desconocido"

                m_sAcousticTreatsFileSelectionText = "Seleccion Archivo de Coeficientes de Filtros FIR"
                m_sAcousticTreatsFileFilterText = "Archivo coef. filtros FIR (.etx)|*.etx||"

                ' HMI input/output translations
                m_sOut_i_VolumeIndCallbacksRegisterErrTxt = "Fallo de grabacion de los callbacks de indicacion de volumen de la salida %sOutIndex%!"

                ' Error message translations
                m_sInvalidVolumeErrTxt = "Volumen invalido (%sVolume%): %sDetail%!"
                m_sInvalidVolumeBetweenErrTxt = "Volumen invalido (%sVolume% dB): debe estar incluido entre %sMinValue% y %sMaxValue% dB!"
                m_sInvalidBand_i_FrequencyBetweenErrTxt = "Valor frecuencia de la banda %sBandIndex% invalido (%sFrequency% Hz): debe estar incluido entre %sMinValue% y %sMaxValue% Hz!"
                m_sInvalidBand_i_FrequencyErrTxt = "Valor frecuencia de la banda %sBandIndex% invalido (%sFrequency%): %sDetail%!"
                m_sInvalidBand_i_FrequencyLessErrTxt = "Valor frecuencia de la banda %sBandIndex% invalido (%sFrequency% Hz): debe estar inferior al valor %sNextBandIndex% (%sNextFrequency% Hz)!"
                m_sInvalidBand_i_FrequencyGreaterBetweenErrTxt = "Valor frecuencia de la banda %sBandIndex% invalido (%sFrequency% Hz): debe estar superior al valor %sPrevBandIndex% (%sPrevFrequency% Hz)!"
                m_sInvalidBand_i_FrequencyLessGreaterErrTxt = "Valor frecuencia de la banda %sBandIndex% invalido (%sFrequency% Hz): debe estar superior al valor %sPrevBandIndex% (%sPrevFrequency% Hz) y inferior al valor %sNextBandIndex% (%sNextFrequency% Hz)!"
                m_sInvalidBand_i_QBetweenErrTxt = "Valor del coeficiente Q de la banda %sBandIndex% invalido (%sQ%): debe estar incluido entre %sMinValue% y %sMaxValue%!"
                m_sInvalidBand_i_QErrTxt = "Valor del coeficiente Q de la banda %sBandIndex% invalido (%sQ%): %sDetail%!"
                m_sInvalidBand_i_GainBetweenErrTxt = "Valor de ganancia de la banda %sBandIndex% invalido (%sGain%): debe estar incluido entre %sMinValue% y %sMaxValue% dB!"
                m_sInvalidBand_i_GainErrTxt = "Valor de ganancia de la banda %sBandIndex% invalido (%sGain%): %sDetail%!"
                m_sNoAcousticTreatsFileSelectedErrTxt = "Ningun archivo de coeficientes de filtros FIR seleccionado!"
                m_sInvalidDelayValueErrTxt = "Valor de delay Invalida (%sDelayValue%): %sDetail%!"
                m_sInvalidMsDelayValueBetweenErrTxt = "Valor de delay Invalida (%sDelayValue% ms): debe estar incluido entre %sMinValue% y %sMaxValue% ms!"
                m_sInvalidMDelayValueBetweenErrTxt = "Valor de delay Invalida (%sDelayValue% m): debe estar incluido entre %sMinValue% y %sMaxValue% m!"
                m_sCrystalUpdateNecessaryErrTxt = "Actualización de Crystal necesario (http://www.albevo.com)"
                m_sAlertCrystalUnknowDeleteErrTxt = "Atención que se sobreponen a un algoritmo de Crystal desconocido " + System.Environment.NewLine + System.Environment.NewLine + " ¿Está usted de confirmar?"


            ' English is used for any LANGUAGE_T value that is neither LANGUAGE_FR nor
            ' LANGUAGE_ES, including values added to the enumeration later.
            Case Else ' English translations is the default language

                ' Frequently used texts
                m_sttCrystal_i_Txt = "Crystal - " & m_sOut_i_Txt
                m_sMuteTxt = "Mute"
                ' The English and Spanish labels share the same short PEQ text while French uses
                ' its own abbreviation.
                m_sPEQTxt = "PEQ"
                m_sDelayTxt = "Dly"
                m_sCrystalTxt = "Crystal"
                m_sTestSignalStateTxt = "Test Signal State"
                m_sSettingsTxt = "Settings"

                m_sBand_i_Txt = "Band %sBandIndex%"
                m_sFrequencyTxt = "Frequency"
                m_sGainTxt = "Gain"
                m_sGainAutoScaleTxt = "Gain Auto Scale"
                m_sResetTxt = "Reset"
                m_sApplyTxt = "Apply"
                m_sCloseTxt = "Close"
                m_sOnTxt = "On"
                m_sUnitTxt = "Unit"
                m_sCoefTxt = "Albevo loudspeaker model"
                m_sValueTxt = "Value"
                m_sNoneMSTxt = "None"
                m_sHpCrystalUnknow = "Unknown HP"

                m_sAcousticTreatsFileSelectionText = "FIR Filter Coefficients File Selection"
                m_sAcousticTreatsFileFilterText = "FIR filter coeffs files (.etx)|*.etx||"

                ' HMI input/output translations
                m_sOut_i_VolumeIndCallbacksRegisterErrTxt = "Failed to register output %sOutIndex% volume indication callbacks!"

                ' Error message translations
                m_sInvalidVolumeErrTxt = "Invalid Volume (%sVolume%): %sDetail%!"
                m_sInvalidVolumeBetweenErrTxt = "Invalid Volume (%sVolume% dB): must be included between %sMinValue% and %sMaxValue% dB!"
                m_sInvalidBand_i_FrequencyBetweenErrTxt = "Invalid Band %sBandIndex% Frequency Value (%sFrequency% Hz): must be included between %sMinValue% and %sMaxValue% Hz!"
                m_sInvalidBand_i_FrequencyErrTxt = "Invalid Band %sBandIndex% Frequency Value (%sFrequency%): %sDetail%!"
                m_sInvalidBand_i_FrequencyLessErrTxt = "Invalid Band %sBandIndex% Frequency Value (%sFrequency% Hz): must be less than Band %sNextBandIndex% Frequency Value (%sNextFrequency% Hz)!"
                m_sInvalidBand_i_FrequencyGreaterBetweenErrTxt = "Invalid Band %sBandIndex% Frequency value (%sFrequency% Hz): must be greater than band %sPrevBandIndex% frequency value (%sPrevFrequency% Hz)!"
                m_sInvalidBand_i_FrequencyLessGreaterErrTxt = "Invalid Band %sBandIndex% Frequency value (%sFrequency% Hz): must be greater than band %sPrevBandIndex% frequency value (%sPrevFrequency% Hz) AND less than Band %sNextBandIndex% Frequency Value (%sNextFrequency% Hz)!"
                m_sInvalidBand_i_QBetweenErrTxt = "Invalid Band %sBandIndex% Q Value (%sQ%): must be included between %sMinValue% and %sMaxValue%!"
                m_sInvalidBand_i_QErrTxt = "Invalid Band %sBandIndex% Q Value (%sQ%): %sDetail%!"
                m_sInvalidBand_i_GainBetweenErrTxt = "Invalid Band %sBandIndex% Gain Value (%sGain% dB): must be included between %sMinValue% and %sMaxValue% dB!"
                m_sInvalidBand_i_GainErrTxt = "Invalid Band %sBandIndex% Gain Value (%sGain%): %sDetail%!"
                m_sNoAcousticTreatsFileSelectedErrTxt = "No FIR filter coefficients file selected!"
                m_sInvalidDelayValueErrTxt = "Invalid Delay Value (%sDelayValue%): %sDetail%!"
                m_sInvalidMsDelayValueBetweenErrTxt = "Invalid Delay Value (%sDelayValue% ms): must be included between %sMinValue% and %sMaxValue% ms!"
                m_sInvalidMDelayValueBetweenErrTxt = "Invalid Delay Value (%sDelayValue% m): must be included between %sMinValue% and %sMaxValue% m!"
                m_sCrystalUpdateNecessaryErrTxt = "Updated Crystal needed (http://www.albevo.com)"
                ' As in the other languages, the two Environment.NewLine breaks put the question
                ' on its own paragraph; the surrounding spaces are part of the displayed text.
                m_sAlertCrystalUnknowDeleteErrTxt = "Warning you will overwrite an algorithm Crystal unknown " + System.Environment.NewLine + System.Environment.NewLine + " Do you confirm ?"

        End Select

    End Sub ' Load
#End Region ' Private methods

End Class
