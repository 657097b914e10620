' Holds every user-visible string of the application as a public field and fills them all in one
' language when the single instance is built. GetInstance creates the instance on its first call;
' the private constructor passes the requested language to Load. Load first sets the strings that
' are identical in every language, then a Select Case fills the rest in French, Spanish or, for
' any other language value, English. Many strings carry named tokens between
' GlobalDefs.txtREPLACE_START and GlobalDefs.txtREPLACE_END for later substitution, and several
' are built from fields assigned earlier in the same branch, so the order of assignments inside
' Load matters.
Imports Common

''' <summary>
''' Callers read the public fields directly instead of calling accessors, so a field only has the
''' text that Load gave it. Nothing in the class reloads or changes the language after construction.
''' </summary>
Public Class Translations

#Region " Text Ressources "
	''' <summary>
	''' Assigned before the language switch, so it is the same in every language; its sAppVersion
	''' token is left in the text for later substitution.
	''' </summary>
	Public m_sMainWindowTxt As String
	' Menu
	Public m_smnuFileTxt As String
	''' <summary>
	''' The menu captions below are set in each of the three language branches; the item that opens
	''' the about box also carries an sAppName token.
	''' </summary>
	Public m_smnuNewTxt As String
	Public m_smnuExitTxt As String
	Public m_smnuMatrixTxt As String
	Public m_smnuConnectTxt As String
	Public m_smnuSettingsTxt As String
	Public m_smnuComTxt As String
	Public m_smnuLanguageTxt As String
	Public m_smnuEnglishTxt As String
	Public m_smnuFrenchTxt As String
	Public m_smnuSpanishTxt As String
	Public m_smnuHelpTxt As String
	Public m_smnuContentsTxt As String
	Public m_smnuAboutTxt As String
	Public m_smnuPasswordTxt As String
	' Change Password
	Public m_sCurrentPasswordTxt As String
	''' <summary>
	''' Two fields for the new password, one for entry and one for confirmation; the error text
	''' further down tells the user to check the old password and this confirmation.
	''' </summary>
	Public m_sNewPassword1Txt As String
	Public m_sNewPassword2Txt As String
	Public m_sModify As String
	''' <summary>
	''' Built from two sentences joined by Environment.NewLine, so it appears on two lines in a
	''' message box; m_sError and m_sSuccess are the matching short titles.
	''' </summary>
	Public m_sErrorModifyPassword As String
	Public m_sError As String
	Public m_sSuccessModifyPassword As String
	Public m_sSuccess As String
	' Context Menu
	Public m_sAddNewRSIPInterfaceTxt As String
	Public m_sRenameCtxtMnuTxt As String
	Public m_sDeleteCtxtMnuTxt As String
	Public m_sConfigCtxtMnuTxt As String
	Public m_sSaveCtxtMnuTxt As String
	Public m_sLoadCtxtMnuTxt As String
	Public m_sHtmlExportCtxtMnuTxt As String
	Public m_sResizingCtxtMnuTxt As String
	Public m_sUnlockingCtxtMnuTxt As String
	' Connect Modes Optionbuttons
	Public m_slblComStateConnectedTxt As String
	''' <summary>
	''' Label text for the connection state; m_smnuConnectConnectTxt and m_smnuConnectDisconnectTxt
	''' below are the menu captions for the two actions.
	''' </summary>
	Public m_slblComStateDisconnectedTxt As String
	' Matrix Connect/Disconnect Menu
	Public m_smnuConnectConnectTxt As String
	Public m_smnuConnectDisconnectTxt As String

	' In/Out Selection
	Public m_sInsTxt As String
	Public m_sOutsTxt As String
	''' <summary>
	''' Assigned once before the language switch with an sInIndex token, and then reused inside
	''' every branch to build the GPI input-selection text, so it must be set before the Select Case
	''' runs.
	''' </summary>
	Public m_sIn_i_Txt As String
	Public m_sOutTxt As String
	''' <summary>
	''' Also set before the switch, with an sOutIndex token; m_sOutTxt is the plain word without an
	''' index and does depend on the language.
	''' </summary>
	Public m_sOut_i_Txt As String

	' GPIs/GPOs Selection
	Public m_sGPIsTxt As String
	''' <summary>
	''' Derived from m_sGPIsTxt in each branch rather than written out, so m_sGPIsTxt has to be
	''' assigned first; in English the result is "GPIs States", in French "Etats GPIs".
	''' </summary>
	Public m_sGPIsStatesTxt As String
	Public m_sGPOsTxt As String
	Public m_sGPOsStatesTxt As String
	''' <summary>
	''' Carries an sGPIIndex token; m_sGPOTxt below follows the same pattern with sGPOIndex.
	''' </summary>
	Public m_sGPITxt As String
	Public m_sGPOTxt As String

	' Controls
	Public m_sVolumeTxt As String
	Public m_sMuteTxt As String
	Public m_sBassTxt As String
	Public m_sTrebleTxt As String
	Public m_sTypeTxt As String
	Public m_sGroupTxt As String
	Public m_sGroupsTxt As String
	''' <summary>
	''' Carries an sGroupIndex token, while m_sGroupTxt and m_sGroupsTxt are the plain singular and
	''' plural words.
	''' </summary>
	Public m_sGroup_i_Txt As String

	' Parameters
	' Routing
	Public m_sOutGroupTxt As String
	' Control
	Public m_sControlTxt As String
	Public m_sRoutingTxt As String
	Public m_sSourcesTypesTxt As String
	Public m_sSourceTypeTxt As String
	Public m_sPrioritiesTxt As String
	Public m_sPriorityTxt As String
	''' <summary>
	''' Built from m_sPriorityTxt plus an sInOutTxt token; the French branch puts the token after
	''' the word, English and Spanish put it before, so the word order differs by language.
	''' </summary>
	Public m_sInOut_PrioriyTxt As String
	Public m_sFunctionTxt As String

	' PEQ
	Public m_sPEQTxt As String
	Public m_sBandTxt As String
	Public m_sFrequencyTxt As String
	''' <summary>
	''' Plain label; m_sBandTxt above carries an sBandIndex token for the band number.
	''' </summary>
	Public m_sQTxt As String
	Public m_sGainTxt As String

	' GX3016 Keys
	Public m_sKeyTxt As String
	Public m_sResetTxt As String
	Public m_sApplyTxt As String
	Public m_sGX3016sTxt As String
	Public m_sGX3016Txt As String
	''' <summary>
	''' Derived from the console label field that already contains an sGX3016Index token, so the
	''' token reaches this text too.
	''' </summary>
	Public m_sGX3016KeysTxt As String

	' MatrixConfig Export
	Public m_sGeneralTxt As String
	Public m_sMatrixConfigExportTxt As String
	Public m_sVersionTxt As String
	''' <summary>
	''' Carries an sAppName token; French puts it after "Version", English and Spanish before.
	''' </summary>
	Public m_sAppVersionTxt As String
	Public m_sMatrixNameTxt As String
	Public m_sExportDateHourTxt As String
	Public m_sInfoTxt As String

	' Modulation detection
	Public m_sNoneTxt As String
	Public m_sModDetectParamsTxt As String
	Public m_sModDetectTxt As String
	Public m_sSpeechTxt As String
	Public m_sMusicTxt As String
	Public m_sThresholdTxt As String
	Public m_sDetectTimeTxt As String
	Public m_sReleaseTimeTxt As String
	''' <summary>
	''' The three range labels below combine the plain label with sMinValue and sMaxValue tokens and
	''' a unit, dBm for the threshold and ms for the two times.
	''' </summary>
	Public m_sThresholdBetweenTxt As String
	Public m_sDetectTimeBetweenTxt As String
	Public m_sReleaseTimeBetweenTxt As String

	Public m_sLevelTxt As String
	''' <summary>
	''' Declared with upper bound 1, so it holds two entries: index 0 is the inactive text and index
	''' 1 the active one in every branch.
	''' </summary>
	Public m_sOnOffTxt(1) As String
	''' <summary>
	''' Receives a two-letter code, "fr", "es" or "en", matching the branch that ran.
	''' </summary>
	Public m_sLanguageIdTxt As String

	' Sources Types
	Public m_sSourceTypeListTxt(13) As String

	' GX3016Keys
	Public m_sGX3016KeysFuncsListTxt(3) As String

	' GPIs
	Public m_sGPIsFuncNoneTxt As String
	''' <summary>
	''' Built from m_sIn_i_Txt plus an sInName token in parentheses, so it keeps both the sInIndex
	''' and the sInName tokens.
	''' </summary>
	Public m_sGPIsFuncSelectIn_i_Txt As String
	Public m_sGPIsFuncDayNightTxt As String
	Public m_sGPIsFuncMuteTxt As String

	' GPOs
	Public m_sGPOsFuncsListTxt(1) As String

	Public m_sNoiseGateTxt As String
	''' <summary>
	''' Short form of the noise gate label; the level and state fields below are derived from the
	''' long form m_sNoiseGateTxt.
	''' </summary>
	Public m_sNoiseGateShortTxt As String
	Public m_sNoiseGateLevelTxt As String
	Public m_sNoiseGateStateTxt As String
	Public m_sCompressorTxt As String
	Public m_sExternPriosTxt As String
	''' <summary>
	''' Upper bound 2 gives three entries; Load fills them before the language switch, so they never
	''' vary with the language.
	''' </summary>
	Public m_sMatrixTypeTxt(2) As String
	Public m_sUpdateTxt As String
	Public m_sCloseTxt As String

	Public m_sDelayTxt As String
	Public m_sDelayValueTxt As String
	Public m_sDelayStateTxt As String
	Public m_sTestSignalStateTxt As String
	''' <summary>
	''' The 1kHz and 18kHz texts are fixed labels; only the word for active changes between
	''' branches.
	''' </summary>
	Public m_sTestSignal_1kHz_ActiveTxt As String
	Public m_sTestSignal_18kHz_ActiveTxt As String
	Public m_sExtensionTxt As String
	Public m_sExtensionCardTypeTxt As String

	''' <summary>
	''' Two entries; index 0 holds the word for none and index 1 the serial card text.
	''' </summary>
	Public m_sExtCardTypeTxt(1) As String

	' IP Com Params
	Public m_sIPComParamsDeleteConfirmTxt As String
	''' <summary>
	''' Carries an sIPComParams token in the middle of the question; m_sIPComParamsDeleteConfirmTxt
	''' above is the matching title.
	''' </summary>
	Public m_sIPComParamsDeleteConfirmAskTxt As String

	' Crystal
	Public m_sCrystal As String
	Public m_sCrystalCodeType As String
	''' <summary>
	''' Both this field and the code-type field are derived from m_sCrystal in each branch, so
	''' m_sCrystal is assigned first.
	''' </summary>
	Public m_sCrystalState As String

	' Acoustic Treatments
	Public m_sAcousticTreatmentsTxt As String
	Public m_sTreatmentCodeTxt As String
	''' <summary>
	''' The column labels from here down to the block-size and first-output fields contain vbCrLf,
	''' so each one is rendered on two lines.
	''' </summary>
	Public m_sTreatmentNbOutsTxt As String
	Public m_sTreatmentNbBlocksTxt As String
	Public m_sTreatmentBlockSizeTxt As String
	Public m_sTreatmentFirstOutTxt As String
	Public m_sTreatmentSendTxt As String

	' Matrix Error Messages
	Public m_sMatrixComErrTxt As String
	Public m_sIPRSInterfaceComErrTxt As String
	Public m_sSaveCurrConfigErrTxt As String
	''' <summary>
	''' Two lines joined by vbCrLf; the second carries an sConfigFilePath token for the file that
	''' failed.
	''' </summary>
	Public m_sLoadConfigErrTxt As String
	Public m_sHtmlExportCurrConfigErrTxt As String
	Public m_sLoadConfigFileErrTxt As String
	Public m_sInvalidConfigFileFormatErrTxt As String
	Public m_sLoadGeneralParamsErrTxt As String
	Public m_sLoadInsParamsErrTxt As String
	Public m_sLoadOutsParamsErrTxt As String
	Public m_sLoadGroupsParamsErrTxt As String
	Public m_sLoadGX3016sParamsErrTxt As String
	Public m_sLoadGPIsParamsErrTxt As String
	Public m_sLoadGPOsParamsErrTxt As String
	Public m_sLoadModDetectParamsErrTxt As String

	Public m_sSaveGeneralParamsErrTxt As String
	Public m_sSaveInsParamsErrTxt As String
	Public m_sSaveOutsParamsErrTxt As String
	Public m_sSaveGroupsParamsErrTxt As String
	Public m_sSaveGX3016sParamsErrTxt As String
	Public m_sSaveGPIsParamsErrTxt As String
	Public m_sSaveGPOsParamsErrTxt As String
	Public m_sSaveModDetectParamsErrTxt As String
	''' <summary>
	''' Holds four tokens, input and output counts for the file and for the matrix, each pair joined
	''' by an "x".
	''' </summary>
	Public m_sFileAndMatrixConfigsNotCompatibleErrTxt As String

	' Param formatting
	Public m_sInvalidThresholdErrTxt As String
	''' <summary>
	''' Each "Between" error text below carries the offending value token plus sMinValue and
	''' sMaxValue, while the plain variants carry an sDetail token instead.
	''' </summary>
	Public m_sInvalidThresholdBetweenErrTxt As String
	Public m_sInvalidDetectTimeErrTxt As String
	Public m_sInvalidDetectTimeBetweenErrTxt As String
	Public m_sInvalidReleaseTimeErrTxt As String
	Public m_sInvalidReleaseTimeBetweenErrTxt As String

	' Generic Error Messages
	Public m_sUnselectCurrModuleErrTxt As String
	Public m_sImportMatrixParamsErrTxt As String
	Public m_sExportMatrixParamsErrTxt As String
	Public m_sSaveFileErrTxt As String
	Public m_sNoConfigFileSelectedErrTxt As String
	Public m_sNoHTMLExportFileSelectedErrTxt As String
	Public m_sDeleteSelectIPComParamsErrTxt As String
	''' <summary>
	''' Plain text without tokens, unlike m_sSaveFileErrTxt, which carries both sFilePath and
	''' sDetail.
	''' </summary>
	Public m_sResizeMatrixErrTxt As String

	' Incompatible Crystal
	Public m_sCrystalIncompatibleErrTxt As String
	''' <summary>
	''' Uses a %numSortie% marker instead of the GlobalDefs delimiters and ends with a newline, so
	''' several of these texts can be appended one after another.
	''' </summary>
	Public m_sOutCrystalIncompatibleErrTxt As String

	' Information messages
	Public m_sAppRestartLanguageInfoTxt As String

	' Config file UI
	Public m_sConfigFileSelectionText As String
	Public m_sConfigHTMLExportFileSelectionText As String
	''' <summary>
	''' Each filter is a description followed by "|" and a file pattern, *.cfg here and *.htm for
	''' the HTML export filter.
	''' </summary>
	Public m_sConfigFileFilterText As String
	Public m_sConfigHTMLExportFileFilterText As String

	' Configuration
	Public m_sRS232ComTypeText As String
	Public m_sIPComTypeText As String
	''' <summary>
	''' The RS232 variant carries an sPortComNum token; this IP text and the Ethernet text are
	''' literal and set before the switch.
	''' </summary>
	Public m_sEthernetComTypeText As String

	' Matrix
	Public m_sMatrixTypeShortTxt As String
	Public m_sMatrixTypeText As String
	Public m_sMatrixIdTxt As String
	Public m_sMatrixFirmwareTxt As String
	Public m_sMatrixInputsTxt As String
	Public m_sMatrixOutputsTxt As String
	Public m_sConnectInProgrTxt As String
	Public m_sResizingInProgrTxt As String
	Public m_sUnlockingInProgrTxt As String
	Public m_sLoadingInProgrTxt As String
	''' <summary>
	''' Upper bound 1 gives two entries: index 0 is the word for no and index 1 the word for yes.
	''' </summary>
	Public m_sYesNoTxt(1) As String
	Public m_sNATxt As String
	Public m_sUnknownTxt As String
	Public m_sEmptyTxt As String

	' Common Messages
	Public m_sLabelBtnAbort As String
	''' <summary>
	''' Button captions for message boxes; each branch assigns all seven of these fields.
	''' </summary>
	Public m_sLabelBtnRetry As String
	Public m_sLabelBtnIgnore As String
	Public m_sLabelBtnOK As String
	Public m_sLabelBtnCancel As String
	Public m_sLabelBtnYes As String
	Public m_sLabelBtnNo As String


#End Region


	''' Class Attributes 
	Private Shared m_tInstance As Translations = Nothing

#Region " Constructors "

	''' <summary>
	''' Private, so the only way to obtain an instance is GetInstance; the language is fixed when
	''' this constructor runs.
	''' </summary>
	Private Sub New(ByVal p_tLanguage As GlobalDefs.LANGUAGE_T)
		MyBase.New()

		' All fields are filled here, before the constructor returns, so the object handed out by
		' GetInstance is already loaded.
		Load(p_tLanguage)

	End Sub

#End Region


#Region " Properties "

#End Region


#Region " Methods "

	' Avoid classic instantiations with constructors
	Public Shared Function GetInstance(ByVal p_tLanguage As GlobalDefs.LANGUAGE_T) As Translations
		' Only the first call builds the instance, and its language is the one used; later calls
		' return the same object whatever language they pass.
		If (m_tInstance Is Nothing) Then
			m_tInstance = New Translations(p_tLanguage)
		End If
		' Returns the shared instance, which lives for the rest of the application's run because
		' the shared field is never reset.
		Return m_tInstance
	End Function

	''' <summary>
	''' Sets the language-independent strings first, then branches on the language; inside a branch,
	''' a field that is assigned twice keeps the value of the later assignment.
	''' </summary>
	Private Sub Load(ByVal p_tLanguage As GlobalDefs.LANGUAGE_T)

#Region " French Translations "
		' A shared prefix followed by an sAppVersion token, assigned before the switch because the
		' main window title is the same in every language.
		m_sMainWindowTxt = "Matrix Control " & GlobalDefs.txtREPLACE_START & "sAppVersion" & GlobalDefs.txtREPLACE_END

		' Both indexed in/out labels are set here, outside the switch, because the GPI selection
		' text in every branch is built from m_sIn_i_Txt.
		m_sIn_i_Txt = "In " & GlobalDefs.txtREPLACE_START & "sInIndex" & GlobalDefs.txtREPLACE_END
		m_sOut_i_Txt = "Out " & GlobalDefs.txtREPLACE_START & "sOutIndex" & GlobalDefs.txtREPLACE_END

		' Index 0, 1 and 2 hold the three matrix type names; they are not translated.
		m_sMatrixTypeTxt(0) = "CC 3816"
		m_sMatrixTypeTxt(1) = "DN 3816"
		m_sMatrixTypeTxt(2) = "CS 2500"

		' Carries an sPortComNum token for the port number; the IP and Ethernet variants that
		' follow are literal.
		m_sRS232ComTypeText = "RS232: COM " & GlobalDefs.txtREPLACE_START & "sPortComNum" & GlobalDefs.txtREPLACE_END
		m_sIPComTypeText = "IP"
		m_sEthernetComTypeText = "Ethernet"

		' The identifier label is the same short word in all languages.
		m_sMatrixIdTxt = "Id"

		' French and Spanish have their own cases; every other value, including English, falls to
		' Case Else.
		Select Case p_tLanguage
			' French branch: fills every language-dependent field, including the derived ones
			' built from fields assigned a few lines earlier.
			Case GlobalDefs.LANGUAGE_T.LANGUAGE_FR
				m_smnuFileTxt = "Fichier"
				m_smnuNewTxt = "Nouveau"
				m_smnuExitTxt = "Quitter"
				m_smnuMatrixTxt = "Matrice"
				m_smnuConnectTxt = "Connecter"
				m_smnuSettingsTxt = "Réglages"
				m_smnuComTxt = "Com"
				m_smnuLanguageTxt = "Langue"
				m_smnuEnglishTxt = "Anglais"
				m_smnuFrenchTxt = "Français"
				m_smnuSpanishTxt = "Espagnol"
				m_smnuHelpTxt = "Aide"
				m_smnuContentsTxt = "Contenu"
				' Carries an sAppName token between the prefix and the trailing ellipsis.
				m_smnuAboutTxt = "A Propos de " & GlobalDefs.txtREPLACE_START & "sAppName" & GlobalDefs.txtREPLACE_END & "..."
				m_smnuPasswordTxt = "Mot de passe"
				' Change Password
				m_sCurrentPasswordTxt = "Ancien mot de passe"
				m_sNewPassword1Txt = "Nouveau mot de passe"
				m_sNewPassword2Txt = "Confirmez le nouveau mot de passe"
				m_sModify = "Modifier"
				m_sErrorModifyPassword = "Une erreur est survenue lors de la modification du mot de passe." & Environment.NewLine & _
										 "Vérifier l'ancien mot de passe et/ou la confirmation du nouveau mot de passe."
				m_sError = "Erreur"
				m_sSuccessModifyPassword = "Mot de passe modifié avec succès"
				m_sSuccess = "Succès"
				' Context Menu
				m_sAddNewRSIPInterfaceTxt = "Ajouter..."
				m_sRenameCtxtMnuTxt = "Renommer"
				m_sDeleteCtxtMnuTxt = "Supprimer"
				m_sConfigCtxtMnuTxt = "Config"
				m_sSaveCtxtMnuTxt = "Sauver"
				m_sLoadCtxtMnuTxt = "Charger"
				m_sHtmlExportCtxtMnuTxt = "Export Html"
				m_sResizingCtxtMnuTxt = "Redimensionnement"
				m_sUnlockingCtxtMnuTxt = "Déverrouillage"
				' Connect Modes Optionbuttons
				m_slblComStateConnectedTxt = "Connecté"
				m_slblComStateDisconnectedTxt = "Non Connecté"
				' Matrix Connect/Disconnect Menu
				m_smnuConnectConnectTxt = "Connecter"
				m_smnuConnectDisconnectTxt = "Déconnecter"

				' In/Out Selection
				m_sInsTxt = "Entrées Audio"
				m_sOutsTxt = "Sorties Audio"
				m_sOutTxt = "Sortie"

				' GPIs/GPOs Selection
				m_sGPIsTxt = "GPIs"
				' The GPI and GPO state labels put the word for states before the list label in
				' French, the reverse of English.
				m_sGPIsStatesTxt = "Etats " & m_sGPIsTxt
				m_sGPOsTxt = "GPOs"
				m_sGPOsStatesTxt = "Etats " & m_sGPOsTxt
				m_sGPITxt = "GPI " & GlobalDefs.txtREPLACE_START & "sGPIIndex" & GlobalDefs.txtREPLACE_END
				m_sGPOTxt = "GPO " & GlobalDefs.txtREPLACE_START & "sGPOIndex" & GlobalDefs.txtREPLACE_END

				' Controls
				m_sVolumeTxt = "Volume"
				m_sMuteTxt = "Muet"
				m_sBassTxt = "Grave"
				m_sTrebleTxt = "Aigu"
				m_sTypeTxt = "Type"
				m_sGroupTxt = "Groupe"
				m_sGroupsTxt = "Groupes"
				m_sGroup_i_Txt = "Groupe " & GlobalDefs.txtREPLACE_START & "sGroupIndex" & GlobalDefs.txtREPLACE_END
				' Parameters Groups
				m_sOutGroupTxt = "Sortie/Groupe"
				m_sControlTxt = "Contrôle"
				m_sRoutingTxt = "Routage"
				m_sSourcesTypesTxt = "Types Sources"
				m_sSourceTypeTxt = "Type Source"
				m_sPriorityTxt = "Priorité"
				m_sPrioritiesTxt = "Priorités"
				' French word order: the priority word comes first, then the sInOutTxt token.
				m_sInOut_PrioriyTxt = m_sPriorityTxt & " " & GlobalDefs.txtREPLACE_START & "sInOutTxt" & GlobalDefs.txtREPLACE_END
				m_sFunctionTxt = "Fonction"
				' PEQ
				m_sPEQTxt = "PEQ"
				' Carries an sBandIndex token; for band 3 the substituted French text would read
				' "Bande 3".
				m_sBandTxt = "Bande " & GlobalDefs.txtREPLACE_START & "sBandIndex" & GlobalDefs.txtREPLACE_END
				m_sFrequencyTxt = "Fréquence"
				m_sQTxt = "Q"
				m_sGainTxt = "Gain"
				' GX3016 Keys Parameters
				m_sKeyTxt = "Touche " & GlobalDefs.txtREPLACE_START & "sKeyIndex" & GlobalDefs.txtREPLACE_END
				' This value does not last: m_sResetTxt is assigned again further down in the same
				' branch, and that later value is the one left after Load.
				m_sResetTxt = "RAZ"
				m_sApplyTxt = "Appliquer"
				m_sGX3016sTxt = "Pupitres Bus"
				m_sGX3016Txt = "Pupitre Bus " & GlobalDefs.txtREPLACE_START & "sGX3016Index" & GlobalDefs.txtREPLACE_END
				' Derived from the console label, so it keeps that label's sGX3016Index token and
				' prefixes it with the word for keys.
				m_sGX3016KeysTxt = "Touches " & m_sGX3016Txt
				' MatrixConfig Export
				m_sGeneralTxt = "Général"
				m_sMatrixConfigExportTxt = "Export Config Matrice"
				m_sVersionTxt = "Version"
				m_sAppVersionTxt = "Version " & GlobalDefs.txtREPLACE_START & "sAppName" & GlobalDefs.txtREPLACE_END
				m_sMatrixNameTxt = "Nom Matrice"
				m_sExportDateHourTxt = "Date/Heure Export"
				m_sInfoTxt = "Info"
				' Modulation detection
				m_sNoneTxt = "Aucun"
				m_sModDetectParamsTxt = "Paramètres de Détection de Modulation"
				m_sModDetectTxt = "Détection de Modulation"
				m_sSpeechTxt = "Parole"
				m_sMusicTxt = "Musique"
				' The detection and release time labels are assigned again right after the
				' threshold label with the same values, so the result is unchanged.
				m_sDetectTimeTxt = "Temps de Détection"
				m_sReleaseTimeTxt = "Temps de Relâchement"
				m_sThresholdTxt = "Seuil"
				m_sDetectTimeTxt = "Temps de Détection"
				m_sReleaseTimeTxt = "Temps de Relâchement"
				' The range label reuses m_sThresholdTxt; with minimum -40 and maximum 0
				' substituted, the French text would read "Seuil (-40 à 0 dBm)".
				m_sThresholdBetweenTxt = m_sThresholdTxt & " (" & GlobalDefs.txtREPLACE_START & "sMinValue" & GlobalDefs.txtREPLACE_END & _
						" à " & GlobalDefs.txtREPLACE_START & "sMaxValue" & GlobalDefs.txtREPLACE_END & " dBm)"
				m_sDetectTimeBetweenTxt = m_sDetectTimeTxt & " (" & GlobalDefs.txtREPLACE_START & "sMinValue" & GlobalDefs.txtREPLACE_END & _
						" à " & GlobalDefs.txtREPLACE_START & "sMaxValue" & GlobalDefs.txtREPLACE_END & " ms)"
				m_sReleaseTimeBetweenTxt = m_sReleaseTimeTxt & " (" & GlobalDefs.txtREPLACE_START & "sMinValue" & GlobalDefs.txtREPLACE_END & _
						" à " & GlobalDefs.txtREPLACE_START & "sMaxValue" & GlobalDefs.txtREPLACE_END & " ms)"

				m_sLevelTxt = "Niveau"
				m_sOnOffTxt(0) = "Inactif"
				m_sOnOffTxt(1) = "Actif"
				' Two-letter language code returned for the French branch.
				m_sLanguageIdTxt = "fr"

				' Fourteen entries, indexes 0 to 13, matching the upper bound of 13 in the
				' declaration; index 0 means unused and 13 external.
				m_sSourceTypeListTxt(0) = "Non Utilisé"
				m_sSourceTypeListTxt(1) = "Permanent Musique"
				m_sSourceTypeListTxt(2) = "Musique à Détection de Modulation"
				m_sSourceTypeListTxt(3) = "Musique à Télécommande"
				m_sSourceTypeListTxt(4) = "Parole à Détection de Modulation"
				m_sSourceTypeListTxt(5) = "Parole à Télécommande"
				m_sSourceTypeListTxt(6) = "Pupitre Bus"
				m_sSourceTypeListTxt(7) = "MAN 1 Canal 1"
				m_sSourceTypeListTxt(8) = "MAN 1 Canal 2"
				m_sSourceTypeListTxt(9) = "MAN 2 Canal 1"
				m_sSourceTypeListTxt(10) = "MAN 2 Canal 2"
				m_sSourceTypeListTxt(11) = "MAN 3 Canal 1"
				m_sSourceTypeListTxt(12) = "MAN 3 Canal 2"
				m_sSourceTypeListTxt(13) = "Externe"
				' GX3016Keys
				m_sGX3016KeysFuncsListTxt(0) = "Aucune"
				m_sGX3016KeysFuncsListTxt(1) = "Sélection Sortie"
				m_sGX3016KeysFuncsListTxt(2) = "Sélection Groupe"
				m_sGX3016KeysFuncsListTxt(3) = "Externe"
				' GPIs
				m_sGPIsFuncNoneTxt = "Aucune"
				' French word order puts the word for selection before the input label, then the
				' sInName token in parentheses.
				m_sGPIsFuncSelectIn_i_Txt = "Sélection " & m_sIn_i_Txt & "(" & GlobalDefs.txtREPLACE_START & "sInName" & GlobalDefs.txtREPLACE_END & ")"
				m_sGPIsFuncDayNightTxt = "Jour/Nuit"
				m_sGPIsFuncMuteTxt = "Muet"
				' Two entries for the GPO functions, indexes 0 and 1, matching the declared upper
				' bound of 1.
				m_sGPOsFuncsListTxt(0) = "Aucune"
				m_sGPOsFuncsListTxt(1) = "Diffusion En Cours"

				' Mute, bass and treble are assigned a second time here with the same French
				' values as in the controls section, so the result does not change.
				m_sMuteTxt = "Muet"
				m_sBassTxt = "Grave"
				m_sTrebleTxt = "Aigu"
				m_sNoiseGateTxt = "Noise Gate"
				m_sNoiseGateShortTxt = "Ng"
				m_sNoiseGateLevelTxt = "Niveau " & m_sNoiseGateTxt
				m_sNoiseGateStateTxt = "Etat " & m_sNoiseGateTxt
				m_sCompressorTxt = "Comp"
				' Overrides the earlier reset text in this branch; this is the value callers see.
				m_sResetTxt = "Raz"
				m_sExternPriosTxt = "Priorités Externes"
				m_sUpdateTxt = "Maj"
				m_sCloseTxt = "Fermer"

				m_sDelayTxt = "Délai"
				' The delay value and state labels are built from m_sDelayTxt, so it must be
				' assigned first; French prefixes the noun, English suffixes it.
				m_sDelayValueTxt = "Valeur " & m_sDelayTxt
				m_sDelayStateTxt = "Etat " & m_sDelayTxt
				m_sTestSignalStateTxt = "Etat Signal Test"
				m_sTestSignal_1kHz_ActiveTxt = "1kHz Actif"
				m_sTestSignal_18kHz_ActiveTxt = "18kHz Actif"
				m_sExtensionTxt = "Extension"
				m_sExtensionCardTypeTxt = "Type Carte Extension"

				' Index 0 is the text for none and index 1 the serial card text, the same layout
				' as in the other branches.
				m_sExtCardTypeTxt(0) = "Aucune"
				m_sExtCardTypeTxt(1) = "Série"

				' IP Com Params
				m_sIPComParamsDeleteConfirmTxt = "Confirmation de la suppression de paramètres de com IP"
				' The sIPComParams token sits just before the question mark, so the substituted
				' name ends the question.
				m_sIPComParamsDeleteConfirmAskTxt = "Voulez-vous vraiment supprimer " & GlobalDefs.txtREPLACE_START & "sIPComParams" & GlobalDefs.txtREPLACE_END & "?"

				' Crystal
				m_sCrystal = "Crystal"
				m_sCrystalCodeType = "Code type " & m_sCrystal
				m_sCrystalState = "Etat " & m_sCrystal

				' Acoustic Treatment
				m_sAcousticTreatmentsTxt = "Traitements Acoustiques"
				m_sTreatmentCodeTxt = "Code"
				' vbCrLf splits each column header onto two lines; removing it would widen the
				' column caption to one line.
				m_sTreatmentNbOutsTxt = "Nb" & vbCrLf & "Sorties"
				m_sTreatmentNbBlocksTxt = "Nb" & vbCrLf & "Blocs"
				m_sTreatmentBlockSizeTxt = "Taille" & vbCrLf & "Bloc"
				m_sTreatmentFirstOutTxt = "1ère" & vbCrLf & "Sortie"
				m_sTreatmentSendTxt = "Envoyer"

				' Matrix Error Messages
				m_sMatrixComErrTxt = "Erreur de communication avec la matrice!"
				m_sIPRSInterfaceComErrTxt = "Erreur de communication avec l'interface IP/RS!"
				m_sSaveCurrConfigErrTxt = "Erreur de sauvegarde de la configuration de la matrice!"
				' Two lines joined by vbCrLf; the second names the file through an sConfigFilePath
				' token.
				m_sLoadConfigErrTxt = "Erreur de chargement de la configuration de la matrice!" & vbCrLf & _
						"Fichier de configuration: " & GlobalDefs.txtREPLACE_START & "sConfigFilePath" & GlobalDefs.txtREPLACE_END
				m_sHtmlExportCurrConfigErrTxt = "Erreur d'export de la configuration de la matrice (format html)!"
				m_sLoadConfigFileErrTxt = "Erreur de chargement du fichier de configuration!"
				m_sInvalidConfigFileFormatErrTxt = "Format du fichier de configuration incorret!"
				m_sLoadGeneralParamsErrTxt = "Erreur de chargement des paramètres généraux!"
				m_sLoadInsParamsErrTxt = "Erreur de chargement des paramètres des entrées audio!"
				m_sLoadOutsParamsErrTxt = "Erreur de chargement des paramètres des sorties audio!"
				m_sLoadGroupsParamsErrTxt = "Erreur de chargement des paramètres des groupes!"
				m_sLoadGX3016sParamsErrTxt = "Erreur de chargement des paramètres des pupitres bus !"
				m_sLoadGPIsParamsErrTxt = "Erreur de chargement des paramètres des GPIs!"
				m_sLoadGPOsParamsErrTxt = "Erreur de chargement des paramètres des GPOs!"
				m_sLoadModDetectParamsErrTxt = "Erreur de chargement des paramètres de détection de modulation!"

				m_sSaveGeneralParamsErrTxt = "Erreur de sauvegarde des paramètres généraux!"
				m_sSaveInsParamsErrTxt = "Erreur de sauvegarde des paramètres des entrées audio!"
				m_sSaveOutsParamsErrTxt = "Erreur de sauvegarde des paramètres des sorties audio!"
				m_sSaveGroupsParamsErrTxt = "Erreur de sauvegarde des paramètres des groupes!"
				m_sSaveGX3016sParamsErrTxt = "Erreur de sauvegarde des paramètres des pupitres bus!"
				m_sSaveGPIsParamsErrTxt = "Erreur de sauvegarde des paramètres des GPIs!"
				m_sSaveGPOsParamsErrTxt = "Erreur de sauvegarde des paramètres des GPOs!"
				m_sSaveModDetectParamsErrTxt = "Erreur de sauvegarde des paramètres de détection de modulation!"
				' If the four tokens were replaced by 8, 16, 16 and 16, the French text would read
				' "Fichier de configuration (8x16) incompatible avec la configuration de la
				' matrice (16x16)".
				m_sFileAndMatrixConfigsNotCompatibleErrTxt = "Fichier de configuration (" & GlobalDefs.txtREPLACE_START & "sConfigFileNbIns" & _
						GlobalDefs.txtREPLACE_END & "x" & GlobalDefs.txtREPLACE_START & "sConfigFileNbOuts" & GlobalDefs.txtREPLACE_END & ")" & _
						" incompatible avec la configuration de la matrice (" & _
						GlobalDefs.txtREPLACE_START & "sMatrixConfigNbIns" & GlobalDefs.txtREPLACE_END & "x" & GlobalDefs.txtREPLACE_START & "sMatrixConfigNbOuts" & _
						GlobalDefs.txtREPLACE_END & ")"

				' Param formatting
				m_sInvalidThresholdErrTxt = "Seuil de Détection Invalide (" & GlobalDefs.txtREPLACE_START & "sThreshold" & GlobalDefs.txtREPLACE_END & " dBm): " & _
						"" & GlobalDefs.txtREPLACE_START & "sDetail" & GlobalDefs.txtREPLACE_END & "!"
				' Carries three tokens: the rejected threshold, then the allowed minimum and
				' maximum, all in dBm.
				m_sInvalidThresholdBetweenErrTxt = "Seuil de Détection Invalide (" & GlobalDefs.txtREPLACE_START & "sThreshold" & GlobalDefs.txtREPLACE_END & " dBm): " & _
						"Doit être compris entre " & GlobalDefs.txtREPLACE_START & "sMinValue" & GlobalDefs.txtREPLACE_END & " et " & _
						"" & GlobalDefs.txtREPLACE_START & "sMaxValue" & GlobalDefs.txtREPLACE_END & " dBm!"
				m_sInvalidDetectTimeErrTxt = "Temps de Détection Invalide (" & GlobalDefs.txtREPLACE_START & "sDetectTime" & GlobalDefs.txtREPLACE_END & " ms): " & _
						"" & GlobalDefs.txtREPLACE_START & "sDetail" & GlobalDefs.txtREPLACE_END & "!"
				m_sInvalidDetectTimeBetweenErrTxt = "Temps de Détection Invalide (" & GlobalDefs.txtREPLACE_START & "sDetectTime" & GlobalDefs.txtREPLACE_END & " ms): " & _
						"Doit être compris entre " & GlobalDefs.txtREPLACE_START & "sMinValue" & GlobalDefs.txtREPLACE_END & " et " & _
						"" & GlobalDefs.txtREPLACE_START & "sMaxValue" & GlobalDefs.txtREPLACE_END & " ms!"
				m_sInvalidReleaseTimeErrTxt = "Temps de Relâchement Invalide (" & GlobalDefs.txtREPLACE_START & "sReleaseTime" & GlobalDefs.txtREPLACE_END & " ms): " & _
						"" & GlobalDefs.txtREPLACE_START & "sDetail" & GlobalDefs.txtREPLACE_END & "!"
				m_sInvalidReleaseTimeBetweenErrTxt = "Temps de Relâchement Invalide (" & GlobalDefs.txtREPLACE_START & "sReleaseTime" & GlobalDefs.txtREPLACE_END & " ms): " & _
						"Doit être compris entre " & GlobalDefs.txtREPLACE_START & "sMinValue" & GlobalDefs.txtREPLACE_END & " et " & _
						"" & GlobalDefs.txtREPLACE_START & "sMaxValue" & GlobalDefs.txtREPLACE_END & " ms!"

				' Generic Error Messages
				m_sUnselectCurrModuleErrTxt = "Erreur de dé-sélection du module courant!"
				m_sImportMatrixParamsErrTxt = "Erreur d'import des paramètres de la matrice!"
				m_sExportMatrixParamsErrTxt = "Erreur d'export des paramètres vers la matrice!"
				' Two tokens: the file path, then a detail text after the colon.
				m_sSaveFileErrTxt = "Erreur de sauvegarde du fichier " & GlobalDefs.txtREPLACE_START & "sFilePath" & GlobalDefs.txtREPLACE_END & ": " & _
						"" & GlobalDefs.txtREPLACE_START & "sDetail" & GlobalDefs.txtREPLACE_END & "!"
				m_sNoConfigFileSelectedErrTxt = "Aucun fichier de configuration sélectionné!"
				m_sNoHTMLExportFileSelectedErrTxt = "Aucun fichier html d'export de la configuration sélectionné!"
				m_sDeleteSelectIPComParamsErrTxt = "Impossible de supprimer des paramètres de com IP sélectionnés"
				m_sResizeMatrixErrTxt = "Erreur de redimensionnement de la matrice"

				' Incompatible Crystal
				m_sCrystalIncompatibleErrTxt = "L'avertissement suivant ne bloque pas le chargement de configuration de la matrice." & System.Environment.NewLine & _
					System.Environment.NewLine & "%blocNumSortie%" & System.Environment.NewLine & _
					"La fonction Crystal ne sera pas activé sur les sorties correspondantes" & System.Environment.NewLine & _
					"Nous vous invitons à télécharger la dernière version de Crystal sur notre site : http://www.vendor.example."
				' Per-output line with a %numSortie% marker and a trailing newline, so several of
				' these lines can be joined into the block inserted above.
				m_sOutCrystalIncompatibleErrTxt = "Sur la sortie %numSortie% : version de Crystal incompatible." & System.Environment.NewLine

				' Information messages
				m_sAppRestartLanguageInfoTxt = "L'application doit être re-démarré pour que le changement de langue soit pris en compte"

				' Config file UI
				m_sConfigFileSelectionText = "Sélection Fichier Configuration"
				m_sConfigHTMLExportFileSelectionText = "Sélection Fichier Html Export Configuration"
				' Filter strings in the description|pattern form, restricting the file choice to
				' .cfg files.
				m_sConfigFileFilterText = "fichiers config (.cfg)|*.cfg||"
				m_sConfigHTMLExportFileFilterText = "fichiers html export config (.htm)|*.htm||"

				' Matrix
				m_sMatrixTypeShortTxt = "Type"
				' Built from m_sMatrixTypeShortTxt, which is assigned on the line before.
				m_sMatrixTypeText = m_sMatrixTypeShortTxt & " Matrice"
				m_sMatrixFirmwareTxt = "Firmware"
				m_sMatrixInputsTxt = "Entrées"
				m_sMatrixOutputsTxt = "Sorties"
				m_sConnectInProgrTxt = "Connexion En Cours..."
				m_sResizingInProgrTxt = "Redimensionnement En Cours..."
				m_sLoadingInProgrTxt = "Chargement En Cours..."
				m_sUnlockingInProgrTxt = "Déverrouillage En Cours..."
				' Index 0 is no and index 1 yes, the same layout in every branch.
				m_sYesNoTxt(0) = "Non"
				m_sYesNoTxt(1) = "Oui"
				m_sNATxt = "N/A"
				m_sUnknownTxt = "Inconnu"
				m_sEmptyTxt = "Vide"

				' Common Messages
				m_sLabelBtnAbort = "Abandon"
				m_sLabelBtnRetry = "Refaire"
				m_sLabelBtnIgnore = "Ignorer"
				m_sLabelBtnOK = "OK"
				m_sLabelBtnCancel = "Annuler"
				m_sLabelBtnYes = "Oui"
				m_sLabelBtnNo = "Non"
#End Region

			' Spanish branch: same fields as French, but several derived labels put the base noun
			' first, as English does.
			Case GlobalDefs.LANGUAGE_T.LANGUAGE_ES
#Region " Spanish Translations "
				m_smnuFileTxt = "Archivo"
				m_smnuNewTxt = "Nuevo"
				m_smnuExitTxt = "Salir"
				m_smnuMatrixTxt = "Matriz"
				m_smnuConnectTxt = "Connectar"
				m_smnuSettingsTxt = "Ajustes"
				m_smnuComTxt = "Com"
				m_smnuLanguageTxt = "Idioma"
				m_smnuEnglishTxt = "Ingles"
				m_smnuFrenchTxt = "Frances"
				m_smnuSpanishTxt = "Espanol"
				m_smnuHelpTxt = "Ayuda"
				m_smnuContentsTxt = "Contenido"
				' Carries an sAppName token between the prefix and the ellipsis.
				m_smnuAboutTxt = "A proposito de " & GlobalDefs.txtREPLACE_START & "sAppName" & GlobalDefs.txtREPLACE_END & "..."
				m_smnuPasswordTxt = "Contraseña"
				' Change Password
				m_sCurrentPasswordTxt = "Contraseña anterior"
				m_sNewPassword1Txt = "Nueva contraseña"
				m_sNewPassword2Txt = "Confirmar nueva contraseña"
				m_sModify = "Cambiar"
				m_sErrorModifyPassword = "Se produjo un error al cambiar la contraseña." & Environment.NewLine & _
										 "Compruebe la contraseña anterior y / o la confirmación de la nueva contraseña."
				m_sError = "Error"
				m_sSuccessModifyPassword = "Contraseña cambiada con éxito"
				m_sSuccess = "Exito"
				' Context Menu
				m_sAddNewRSIPInterfaceTxt = "Añadir..."
				m_sRenameCtxtMnuTxt = "Cambiar de Nombre"
				m_sDeleteCtxtMnuTxt = "Borrar"
				m_sConfigCtxtMnuTxt = "Config"
				m_sSaveCtxtMnuTxt = "Salvar"
				m_sLoadCtxtMnuTxt = "Cargar"
				m_sHtmlExportCtxtMnuTxt = "Export Html"
				m_sResizingCtxtMnuTxt = "Cambio de Tamano"
				m_sUnlockingCtxtMnuTxt = "Desbloquear"
				' Connect Modes Optionbuttons
				m_slblComStateConnectedTxt = "Connectado"
				m_slblComStateDisconnectedTxt = "Desconnectado"
				' Matrix Connect/Disconnect Menu
				m_smnuConnectConnectTxt = "Connectar"
				m_smnuConnectDisconnectTxt = "Desconnectar"

				' In/Out Selection
				m_sInsTxt = "Entradas Audio"
				m_sOutsTxt = "Salidas Audio"
				m_sOutTxt = "Salida"

				' GPIs/GPOs Selection
				m_sGPIsTxt = "GPIs"
				' Spanish puts the GPI and GPO list label before the word for state.
				m_sGPIsStatesTxt = m_sGPIsTxt & " Estatuto"
				m_sGPOsTxt = "GPOs"
				m_sGPOsStatesTxt = m_sGPOsTxt & " Estatuto"
				m_sGPITxt = "GPI " & GlobalDefs.txtREPLACE_START & "sGPIIndex" & GlobalDefs.txtREPLACE_END
				m_sGPOTxt = "GPO " & GlobalDefs.txtREPLACE_START & "sGPOIndex" & GlobalDefs.txtREPLACE_END

				' Controls
				m_sVolumeTxt = "Volumen"
				m_sMuteTxt = "Mudo"
				m_sBassTxt = "Bajo"
				m_sTrebleTxt = "Agudo"
				m_sTypeTxt = "Tipo"
				m_sGroupTxt = "Grupo"
				m_sGroupsTxt = "Grupos"
				m_sGroup_i_Txt = "Grupo " & GlobalDefs.txtREPLACE_START & "sGroupIndex" & GlobalDefs.txtREPLACE_END
				' Parameters Groups
				m_sOutGroupTxt = "Salida/Grupo"
				m_sControlTxt = "Control"
				m_sRoutingTxt = "Encaminamiento"
				m_sSourcesTypesTxt = "Tipos de Fuentes"
				m_sSourceTypeTxt = "Tipo de Fuente"
				m_sPriorityTxt = "Prioridad"
				m_sPrioritiesTxt = "Prioridades"
				' Spanish and English put the sInOutTxt token before the priority word.
				m_sInOut_PrioriyTxt = GlobalDefs.txtREPLACE_START & "sInOutTxt" & GlobalDefs.txtREPLACE_END & " " & m_sPriorityTxt
				m_sFunctionTxt = "Funcion"
				' PEQ
				m_sPEQTxt = "PEQ"
				m_sBandTxt = "Banda " & GlobalDefs.txtREPLACE_START & "sBandIndex" & GlobalDefs.txtREPLACE_END
				m_sFrequencyTxt = "Frecencia"
				m_sQTxt = "Q"
				m_sGainTxt = "Ganancia"
				' GX3016 Keys Parameters
				m_sKeyTxt = "Tecla " & GlobalDefs.txtREPLACE_START & "sKeyIndex" & GlobalDefs.txtREPLACE_END
				' This branch does not set m_sResetTxt or m_sApplyTxt in the key section; both are
				' assigned further down in the same branch.
				m_sGX3016sTxt = "Consolas de bús"
				m_sGX3016Txt = "Consola de bús " & GlobalDefs.txtREPLACE_START & "sGX3016Index" & GlobalDefs.txtREPLACE_END
				' Derived from the console label, so it keeps its sGX3016Index token, followed by
				' the word for keys.
				m_sGX3016KeysTxt = m_sGX3016Txt & " Teclas"
				' MatrixConfig Export
				m_sGeneralTxt = "General"
				m_sMatrixConfigExportTxt = "Exportacion Config Matriz"
				m_sVersionTxt = "Version"
				' The sAppName token comes before the word for version, as in English.
				m_sAppVersionTxt = GlobalDefs.txtREPLACE_START & "sAppName" & GlobalDefs.txtREPLACE_END & " Version"
				m_sMatrixNameTxt = "Nombre Matriz"
				m_sExportDateHourTxt = "Exportacion Fecha/Hora"
				m_sInfoTxt = "Info"
				' Modulation detection
				m_sNoneTxt = "Ninguno"
				m_sModDetectParamsTxt = "Ajustes de Deteccion de Modulacion"
				m_sModDetectTxt = "Deteccion de Modulacion"
				m_sSpeechTxt = "Llamada"
				m_sMusicTxt = "Musica"
				m_sThresholdTxt = "Paso"
				m_sDetectTimeTxt = "Tiempo de Deteccion"
				m_sReleaseTimeTxt = "Tiempo de Liberacion"
				' With minimum -40 and maximum 0 substituted, the Spanish range label would read
				' "Paso (-40 a 0 dBm)".
				m_sThresholdBetweenTxt = m_sThresholdTxt & " (" & GlobalDefs.txtREPLACE_START & "sMinValue" & GlobalDefs.txtREPLACE_END & _
						" a " & GlobalDefs.txtREPLACE_START & "sMaxValue" & GlobalDefs.txtREPLACE_END & " dBm)"
				m_sDetectTimeBetweenTxt = m_sDetectTimeTxt & " (" & GlobalDefs.txtREPLACE_START & "sMinValue" & GlobalDefs.txtREPLACE_END & _
						" a " & GlobalDefs.txtREPLACE_START & "sMaxValue" & GlobalDefs.txtREPLACE_END & " ms)"
				m_sReleaseTimeBetweenTxt = m_sReleaseTimeTxt & " (" & GlobalDefs.txtREPLACE_START & "sMinValue" & GlobalDefs.txtREPLACE_END & _
						" a " & GlobalDefs.txtREPLACE_START & "sMaxValue" & GlobalDefs.txtREPLACE_END & " ms)"

				m_sLevelTxt = "Nivel"
				' Index 0 is the inactive text and index 1 the active one.
				m_sOnOffTxt(0) = "Inactivo"
				m_sOnOffTxt(1) = "Activo"
				' Two-letter language code returned for the Spanish branch.
				m_sLanguageIdTxt = "es"

				' Fourteen source-type entries at indexes 0 to 13, in the same order as the French
				' and English lists.
				m_sSourceTypeListTxt(0) = "No Usado"
				m_sSourceTypeListTxt(1) = "Musica Permanente"
				m_sSourceTypeListTxt(2) = "Musica con Deteccion de Modulacion"
				m_sSourceTypeListTxt(3) = "Musica con Mando"
				m_sSourceTypeListTxt(4) = "Llamada con Deteccion de Modulacion"
				m_sSourceTypeListTxt(5) = "Llamada con Mando"
				m_sSourceTypeListTxt(6) = "Consola de bús"
				m_sSourceTypeListTxt(7) = "SAD 1 Canal 1"
				m_sSourceTypeListTxt(8) = "SAD 1 Canal 2"
				m_sSourceTypeListTxt(9) = "SAD 2 Canal 1"
				m_sSourceTypeListTxt(10) = "SAD 2 Canal 2"
				m_sSourceTypeListTxt(11) = "SAD 3 Canal 1"
				m_sSourceTypeListTxt(12) = "SAD 3 Canal 2"
				m_sSourceTypeListTxt(13) = "Externo"
				' GX3016Keys
				m_sGX3016KeysFuncsListTxt(0) = "Ninguno"
				m_sGX3016KeysFuncsListTxt(1) = "Seleccion Salida"
				m_sGX3016KeysFuncsListTxt(2) = "Seleccion Grupo"
				m_sGX3016KeysFuncsListTxt(3) = "Externa"
				' GPIs
				m_sGPIsFuncNoneTxt = "Ninguno"
				' Spanish keeps the French order: selection word, input label, then the sInName
				' token in parentheses.
				m_sGPIsFuncSelectIn_i_Txt = "Seleccion " & m_sIn_i_Txt & "(" & GlobalDefs.txtREPLACE_START & "sInName" & GlobalDefs.txtREPLACE_END & ")"
				m_sGPIsFuncDayNightTxt = "Dia/Noche"
				m_sGPIsFuncMuteTxt = "Mudo"
				m_sGPOsFuncsListTxt(0) = "Ninguno"
				m_sGPOsFuncsListTxt(1) = "Difusando"

				m_sNoiseGateTxt = "Noise Gate"
				m_sNoiseGateShortTxt = "Ng"
				m_sNoiseGateLevelTxt = m_sNoiseGateTxt & " Nivel"
				m_sNoiseGateStateTxt = m_sNoiseGateTxt & " Estado"
				m_sCompressorTxt = "Comp"
				' Reset and apply are assigned here for the Spanish branch rather than in the key
				' section above.
				m_sResetTxt = "Reset"
				m_sApplyTxt = "Applicar"
				m_sExternPriosTxt = "Prioridades Externas"
				m_sUpdateTxt = "Actualizar"
				m_sCloseTxt = "Cerrar"

				m_sDelayTxt = "Delay"
				m_sDelayValueTxt = "Valor " & m_sDelayTxt
				m_sDelayStateTxt = "Estado " & m_sDelayTxt
				m_sTestSignalStateTxt = "Estado Senal Test"
				m_sTestSignal_1kHz_ActiveTxt = "1kHz Activo"
				m_sTestSignal_18kHz_ActiveTxt = "18kHz Activo"
				m_sExtensionTxt = "Extension"
				m_sExtensionCardTypeTxt = "Tipo Tarjeta Extension"

				m_sExtCardTypeTxt(0) = "Ninguno"
				m_sExtCardTypeTxt(1) = "Serie"

				' IP Com Params
				m_sIPComParamsDeleteConfirmTxt = "IP Com Params Delete Confirmation"
				m_sIPComParamsDeleteConfirmAskTxt = "Do you really want to delete " & GlobalDefs.txtREPLACE_START & "sIPComParams" & GlobalDefs.txtREPLACE_END & "?"

				' Crystal
				m_sCrystal = "Crystal"
				' Built with ChrW for one character instead of a literal, then derived from
				' m_sCrystal assigned on the line before.
				m_sCrystalCodeType = "C" & ChrW(243) & "digo Modelo " & m_sCrystal
				m_sCrystalState = "Estado " & m_sCrystal

				m_sAcousticTreatmentsTxt = "Traitements Acoustiques"
				m_sTreatmentCodeTxt = "Code"
				m_sTreatmentNbOutsTxt = "Nb" & vbCrLf & "Sorties"
				m_sTreatmentNbBlocksTxt = "Nb" & vbCrLf & "Blocs"
				m_sTreatmentBlockSizeTxt = "Taille" & vbCrLf & "Bloc"
				m_sTreatmentFirstOutTxt = "1" & ChrW(232) & "re" & vbCrLf & "Sortie"
				m_sTreatmentSendTxt = "Envoyer"

				' Matrix Error Messages
				m_sMatrixComErrTxt = "Fallo de comunicacion con la matriz!"
				m_sIPRSInterfaceComErrTxt = "Fallo de comunicacion con el interface IP/RS!"
				m_sSaveCurrConfigErrTxt = "Fallo de salvaguardia de configuracion de la matriz!"
				m_sLoadConfigErrTxt = "Fallo de cargamento de configuracion de la matriz!" & vbCrLf & _
						"Archivo: " & GlobalDefs.txtREPLACE_START & "sConfigFilePath" & GlobalDefs.txtREPLACE_END
				m_sHtmlExportCurrConfigErrTxt = "Fallo de exportacion de configuracion de la matriz (formato Html)!"
				m_sLoadConfigFileErrTxt = "Fallo de cargamento del archivo de configuracion!"
				m_sInvalidConfigFileFormatErrTxt = "Formato del archivo de configuracion incorrecto!"
				m_sLoadGeneralParamsErrTxt = "Fallo de cargamento de los ajustes generales!"
				m_sLoadInsParamsErrTxt = "Fallo de cargamento de los ajustes de las entradas audio!"
				m_sLoadOutsParamsErrTxt = "Fallo de cargamento de los ajustes de las salidas audio!"
				m_sLoadGroupsParamsErrTxt = "Fallo de cargamento de los parametros de grupo!"
				m_sLoadGX3016sParamsErrTxt = "Fallo de cargamento de los parametros de consolas de bús!"
				m_sLoadGPIsParamsErrTxt = "Fallo de cargamento de los parametros de GPIs!"
				m_sLoadGPOsParamsErrTxt = "Fallo de cargamento de los parametros de GPOs!"
				m_sLoadModDetectParamsErrTxt = "Fallo de cargamento de los ajustes de deteccion de modulacion!"

				m_sSaveGeneralParamsErrTxt = "Fallo de salvaguardia de los ajustes generales!"
				m_sSaveInsParamsErrTxt = "Fallo de salvaguardia de los ajustes de las entradas audio!"
				m_sSaveOutsParamsErrTxt = "Fallo de salvaguardia de los ajustes de las salidas audio!"
				m_sSaveGroupsParamsErrTxt = "Fallo de salvaguardia de los parametros de grupo!"
				m_sSaveGX3016sParamsErrTxt = "Fallo de salvaguardia de los parametros de consolas de bús!"
				m_sSaveGPIsParamsErrTxt = "Fallo de salvaguardia de los parametros de GPIs!"
				m_sSaveGPOsParamsErrTxt = "Fallo de salvaguardia de los parametros de GPOs!"
				m_sSaveModDetectParamsErrTxt = "Fallo de salvaguardia de los ajustes de deteccion de modulacion!"
				' Same four-token layout as in the other branches, with the file counts first and
				' the matrix counts second.
				m_sFileAndMatrixConfigsNotCompatibleErrTxt = "Archivo de configuracion (" & GlobalDefs.txtREPLACE_START & "sConfigFileNbIns" & _
						GlobalDefs.txtREPLACE_END & "x" & GlobalDefs.txtREPLACE_START & "sConfigFileNbOuts" & GlobalDefs.txtREPLACE_END & ")" & _
						" incompatible con la configuracion de la matriz (" & _
						GlobalDefs.txtREPLACE_START & "sMatrixConfigNbIns" & GlobalDefs.txtREPLACE_END & "x" & GlobalDefs.txtREPLACE_START & "sMatrixConfigNbOuts" & _
						GlobalDefs.txtREPLACE_END & ")"

				' Param formatting
				m_sInvalidThresholdErrTxt = "Valor de paso de deteccion invalido (" & GlobalDefs.txtREPLACE_START & "sThreshold" & GlobalDefs.txtREPLACE_END & " dBm): " & _
						"" & GlobalDefs.txtREPLACE_START & "sDetail" & GlobalDefs.txtREPLACE_END & "!"
				' Carries the rejected threshold plus sMinValue and sMaxValue tokens, all in dBm.
				m_sInvalidThresholdBetweenErrTxt = "Valor de paso de deteccion invalido (" & GlobalDefs.txtREPLACE_START & "sThreshold" & GlobalDefs.txtREPLACE_END & " dBm): " & _
						"debe estar incluido entre " & GlobalDefs.txtREPLACE_START & "sMinValue" & GlobalDefs.txtREPLACE_END & " y " & _
						"" & GlobalDefs.txtREPLACE_START & "sMaxValue" & GlobalDefs.txtREPLACE_END & " dBm!"
				m_sInvalidDetectTimeErrTxt = "Valor de tiempo de deteccion invalido (" & GlobalDefs.txtREPLACE_START & "sDetectTime" & GlobalDefs.txtREPLACE_END & " ms): " & _
						"" & GlobalDefs.txtREPLACE_START & "sDetail" & GlobalDefs.txtREPLACE_END & "!"
				m_sInvalidDetectTimeBetweenErrTxt = "Valor de tiempo de deteccion invalido (" & GlobalDefs.txtREPLACE_START & "sDetectTime" & GlobalDefs.txtREPLACE_END & " ms): " & _
						"debe estar incluido entre " & GlobalDefs.txtREPLACE_START & "sMinValue" & GlobalDefs.txtREPLACE_END & " y " & _
						"" & GlobalDefs.txtREPLACE_START & "sMaxValue" & GlobalDefs.txtREPLACE_END & " ms!"
				m_sInvalidReleaseTimeErrTxt = "Valor de tiempo de liberacion invalido (" & GlobalDefs.txtREPLACE_START & "sReleaseTime" & GlobalDefs.txtREPLACE_END & " ms): " & _
						"" & GlobalDefs.txtREPLACE_START & "sDetail" & GlobalDefs.txtREPLACE_END & "!"
				m_sInvalidReleaseTimeBetweenErrTxt = "Valor de tiempo de liberacion invalido (" & GlobalDefs.txtREPLACE_START & "sReleaseTime" & GlobalDefs.txtREPLACE_END & " ms): " & _
						"debe estar includio entre " & GlobalDefs.txtREPLACE_START & "sMinValue" & GlobalDefs.txtREPLACE_END & " y " & _
						"" & GlobalDefs.txtREPLACE_START & "sMaxValue" & GlobalDefs.txtREPLACE_END & " ms!"

				' Generic Error Messages
				m_sUnselectCurrModuleErrTxt = "Fallo de liberacion del modulo actual!"
				m_sImportMatrixParamsErrTxt = "Fallo de importacion de los ajustes de la matriz!"
				m_sExportMatrixParamsErrTxt = "Fallo de exportacion de los ajustes a la matriz!"
				m_sSaveFileErrTxt = "Fallo de salvaguardia del archivo " & GlobalDefs.txtREPLACE_START & "sFilePath" & GlobalDefs.txtREPLACE_END & ": " & _
						"" & GlobalDefs.txtREPLACE_START & "sDetail" & GlobalDefs.txtREPLACE_END & "!"
				m_sNoConfigFileSelectedErrTxt = "Ningun archivo de configuracion elegido!"
				m_sNoHTMLExportFileSelectedErrTxt = "Ningun archivo Html de exportacion de configuracion elegido"
				m_sDeleteSelectIPComParamsErrTxt = "Impossible de borrar los parametros IP seleccionnados"
				m_sResizeMatrixErrTxt = "Fallo de cambio de tamano de la matriz"

				' Incompatible Crystal
				m_sCrystalIncompatibleErrTxt = "La advertencia no bloquea la carga de configuración de la matriz." & System.Environment.NewLine & _
					System.Environment.NewLine & "%blocNumSortie%" & System.Environment.NewLine & _
					"Crystal función no se activará en los resultados." & System.Environment.NewLine & _
					"Por favor, descarga la última versión de Crystal en nuestro Web: http://www.vendor.example."
				' Per-output line with a %numSortie% marker and trailing newline, meant to be
				' joined into the %blocNumSortie% block above.
				m_sOutCrystalIncompatibleErrTxt = "En la salida %numSortie% : incompatible la versión de Crystal." & System.Environment.NewLine

				' Information messages
				m_sAppRestartLanguageInfoTxt = "Tiene que reiniciar la aplicacion para tener en cuenta el nuevo idioma"

				' Config file UI
				m_sConfigFileSelectionText = "Seleccion del archivo de configuracion"
				m_sConfigHTMLExportFileSelectionText = "Seleccion del archivo Html de exportacion de la configuracion"
				' Description|pattern filter restricting the choice to .cfg files.
				m_sConfigFileFilterText = "Archivos de config (.cfg)|*.cfg||"
				m_sConfigHTMLExportFileFilterText = "Archivos Html de exportacion de config(.htm)|*.htm||"

				' Matrix
				m_sMatrixTypeShortTxt = "Tipo"
				' Built from m_sMatrixTypeShortTxt assigned on the line before.
				m_sMatrixTypeText = m_sMatrixTypeShortTxt & " Matriz"
				m_sMatrixFirmwareTxt = "Firmware"
				m_sMatrixInputsTxt = "Entradas"
				m_sMatrixOutputsTxt = "Salidas"
				m_sConnectInProgrTxt = "Conexion En Curso..."
				m_sResizingInProgrTxt = "Cambio De Tamano En Curso..."
				m_sUnlockingInProgrTxt = "Desbloqueo En Curso..."
				m_sLoadingInProgrTxt = "Cargando En Curso..."
				m_sYesNoTxt(0) = "No"
				m_sYesNoTxt(1) = "Si"
				m_sNATxt = "N/A"
				m_sUnknownTxt = "Desconocido"
				m_sEmptyTxt = "Vacio"

				' Common Messages
				m_sLabelBtnAbort = "Cancelar"
				m_sLabelBtnRetry = "Reintentar"
				m_sLabelBtnIgnore = "No haga caso de"
				m_sLabelBtnOK = "Aceptar"
				m_sLabelBtnCancel = "Cancelar"
				' Built with ChrW for the accented character rather than a literal.
				m_sLabelBtnYes = "S" & ChrW(237)
				m_sLabelBtnNo = "No"
#End Region
			' English branch: used for any language value that is neither French nor Spanish, so
			' it also acts as the fallback.
			Case Else
#Region " English Translations "
				m_smnuFileTxt = "File"
				m_smnuNewTxt = "New"
				m_smnuExitTxt = "Exit"
				m_smnuMatrixTxt = "Matrix"
				m_smnuConnectTxt = "Connect"
				m_smnuSettingsTxt = "Settings"
				m_smnuComTxt = "Com"
				m_smnuLanguageTxt = "Language"
				m_smnuEnglishTxt = "English"
				m_smnuFrenchTxt = "French"
				m_smnuSpanishTxt = "Spanish"
				m_smnuHelpTxt = "Help"
				m_smnuContentsTxt = "Contents"
				' Carries an sAppName token between "About " and the ellipsis.
				m_smnuAboutTxt = "About " & GlobalDefs.txtREPLACE_START & "sAppName" & GlobalDefs.txtREPLACE_END & "..."
				m_smnuPasswordTxt = "Password"
				' Change Password
				m_sCurrentPasswordTxt = "Old Password"
				m_sNewPassword1Txt = "New password"
				m_sNewPassword2Txt = "Confirm new password"
				m_sModify = "Modify"
				m_sErrorModifyPassword = "An error occurred while changing the password." & Environment.NewLine & _
										 "Check the old password and / or confirmation of new password."
				m_sError = "Error"
				m_sSuccessModifyPassword = "Password changed successfully"
				m_sSuccess = "Success"
				' Context Menu
				m_sAddNewRSIPInterfaceTxt = "Add..."
				m_sRenameCtxtMnuTxt = "Rename"
				m_sDeleteCtxtMnuTxt = "Delete"
				m_sConfigCtxtMnuTxt = "Config"
				m_sSaveCtxtMnuTxt = "Save"
				m_sLoadCtxtMnuTxt = "Load"
				m_sHtmlExportCtxtMnuTxt = "Html Export"
				m_sResizingCtxtMnuTxt = "Resizing"
				m_sUnlockingCtxtMnuTxt = "Unlock"
				' Connect Modes Optionbuttons
				m_slblComStateConnectedTxt = "Connected"
				m_slblComStateDisconnectedTxt = "Not Connected"
				' Matrix Connect/Disconnect Menu
				m_smnuConnectConnectTxt = "Connect"
				m_smnuConnectDisconnectTxt = "Disconnect"

				' In/Out Selection
				m_sInsTxt = "Audio Inputs"
				m_sOutsTxt = "Audio Outputs"
				m_sOutTxt = "Out"

				' GPIs/GPOs Selection
				m_sGPIsTxt = "GPIs"
				' With m_sGPIsTxt assigned just before, this yields "GPIs States"; the GPO label
				' below yields "GPOs States".
				m_sGPIsStatesTxt = m_sGPIsTxt & " States"
				m_sGPOsTxt = "GPOs"
				m_sGPOsStatesTxt = m_sGPOsTxt & " States"
				m_sGPITxt = "GPI " & GlobalDefs.txtREPLACE_START & "sGPIIndex" & GlobalDefs.txtREPLACE_END
				m_sGPOTxt = "GPO " & GlobalDefs.txtREPLACE_START & "sGPOIndex" & GlobalDefs.txtREPLACE_END

				' Controls
				m_sVolumeTxt = "Volume"
				m_sMuteTxt = "Mute"
				m_sBassTxt = "Bass"
				m_sTrebleTxt = "Treble"
				m_sTypeTxt = "Type"
				m_sGroupTxt = "Group"
				m_sGroupsTxt = "Groups"
				m_sGroup_i_Txt = "Group " & GlobalDefs.txtREPLACE_START & "sGroupIndex" & GlobalDefs.txtREPLACE_END
				' Parameters Groups
				m_sOutGroupTxt = "Out/Group"
				m_sControlTxt = "Control"
				m_sRoutingTxt = "Routing"
				m_sSourcesTypesTxt = "Sources Types"
				m_sSourceTypeTxt = "Source Type"
				m_sPriorityTxt = "Priority"
				m_sPrioritiesTxt = "Priorities"
				' English word order: the sInOutTxt token first, then "Priority".
				m_sInOut_PrioriyTxt = GlobalDefs.txtREPLACE_START & "sInOutTxt" & GlobalDefs.txtREPLACE_END & " " & m_sPriorityTxt
				m_sFunctionTxt = "Function"
				' PEQ
				m_sPEQTxt = "PEQ"
				' With band index 2 substituted, the text reads "Band 2".
				m_sBandTxt = "Band " & GlobalDefs.txtREPLACE_START & "sBandIndex" & GlobalDefs.txtREPLACE_END
				m_sFrequencyTxt = "Frequency"
				m_sQTxt = "Q"
				m_sGainTxt = "Gain"
				' GX3016 Keys Parameters
				m_sKeyTxt = "Key " & GlobalDefs.txtREPLACE_START & "sKeyIndex" & GlobalDefs.txtREPLACE_END
				m_sResetTxt = "Reset"
				m_sApplyTxt = "Apply"
				m_sGX3016sTxt = "Bus Consoles"
				m_sGX3016Txt = "Bus Console " & GlobalDefs.txtREPLACE_START & "sGX3016Index" & GlobalDefs.txtREPLACE_END
				' Derived from the console label on the line before, so it becomes "Bus Console "
				' plus the index token plus " Keys".
				m_sGX3016KeysTxt = m_sGX3016Txt & " Keys"
				' MatrixConfig Export
				m_sGeneralTxt = "General"
				m_sVersionTxt = "Version"
				m_sMatrixConfigExportTxt = "Matrix Config Export"
				' The sAppName token comes first, followed by " Version".
				m_sAppVersionTxt = GlobalDefs.txtREPLACE_START & "sAppName" & GlobalDefs.txtREPLACE_END & " Version"
				m_sMatrixNameTxt = "Matrix Name"
				m_sExportDateHourTxt = "Export Date/Hour"
				m_sInfoTxt = "Info"
				' Modulation detection
				m_sNoneTxt = "None"
				m_sModDetectParamsTxt = "Modulation Detection Parameters"
				m_sModDetectTxt = "Modulation Detection"
				m_sSpeechTxt = "Speech"
				m_sMusicTxt = "Music"
				m_sThresholdTxt = "Threshold"
				m_sDetectTimeTxt = "Detection Time"
				m_sReleaseTimeTxt = "Release Time"
				' With minimum -40 and maximum 0 substituted, the text reads "Threshold (-40 to 0
				' dBm)".
				m_sThresholdBetweenTxt = m_sThresholdTxt & " (" & GlobalDefs.txtREPLACE_START & "sMinValue" & GlobalDefs.txtREPLACE_END & _
						" to " & GlobalDefs.txtREPLACE_START & "sMaxValue" & GlobalDefs.txtREPLACE_END & " dBm)"
				m_sDetectTimeBetweenTxt = m_sDetectTimeTxt & " (" & GlobalDefs.txtREPLACE_START & "sMinValue" & GlobalDefs.txtREPLACE_END & _
						" to " & GlobalDefs.txtREPLACE_START & "sMaxValue" & GlobalDefs.txtREPLACE_END & " ms)"
				m_sReleaseTimeBetweenTxt = m_sReleaseTimeTxt & " (" & GlobalDefs.txtREPLACE_START & "sMinValue" & GlobalDefs.txtREPLACE_END & _
						" to " & GlobalDefs.txtREPLACE_START & "sMaxValue" & GlobalDefs.txtREPLACE_END & " ms)"

				m_sLevelTxt = "Level"
				' Index 0 is "Off" and index 1 "On".
				m_sOnOffTxt(0) = "Off"
				m_sOnOffTxt(1) = "On"
				' Two-letter language code returned for the English branch and for every other
				' language value that falls here.
				m_sLanguageIdTxt = "en"

				' Fourteen entries at indexes 0 to 13; index 0 is the unused type and 13 the
				' external one.
				m_sSourceTypeListTxt(0) = "Unused"
				m_sSourceTypeListTxt(1) = "Persistent Music"
				m_sSourceTypeListTxt(2) = "Modulation Detection Music"
				m_sSourceTypeListTxt(3) = "Remote Control Music"
				m_sSourceTypeListTxt(4) = "Modulation Detection Speech"
				m_sSourceTypeListTxt(5) = "Remote Control Speech"
				m_sSourceTypeListTxt(6) = "Bus Console"
				m_sSourceTypeListTxt(7) = "DAS 1 Channel 1"
				m_sSourceTypeListTxt(8) = "DAS 1 Channel 2"
				m_sSourceTypeListTxt(9) = "DAS 2 Channel 1"
				m_sSourceTypeListTxt(10) = "DAS 2 Channel 2"
				m_sSourceTypeListTxt(11) = "DAS 3 Channel 1"
				m_sSourceTypeListTxt(12) = "DAS 3 Channel 2"
				m_sSourceTypeListTxt(13) = "External"
				' GX3016Keys
				m_sGX3016KeysFuncsListTxt(0) = "None"
				m_sGX3016KeysFuncsListTxt(1) = "Out Selection"
				m_sGX3016KeysFuncsListTxt(2) = "Group Selection"
				m_sGX3016KeysFuncsListTxt(3) = "External"
				' GPIs
				m_sGPIsFuncNoneTxt = "None"
				' English order puts the input label and the sInName token first and the word
				' "Selection" last, unlike the French and Spanish branches.
				m_sGPIsFuncSelectIn_i_Txt = m_sIn_i_Txt & "(" & GlobalDefs.txtREPLACE_START & "sInName" & GlobalDefs.txtREPLACE_END & ") Selection"
				m_sGPIsFuncDayNightTxt = "Day/Night"
				m_sGPIsFuncMuteTxt = "Mute"
				m_sGPOsFuncsListTxt(0) = "None"
				m_sGPOsFuncsListTxt(1) = "Diffusion In Progress"

				' Mute, bass and treble are assigned again with the same values as in the controls
				' section, so the result is unchanged.
				m_sMuteTxt = "Mute"
				m_sBassTxt = "Bass"
				m_sTrebleTxt = "Treble"
				m_sNoiseGateTxt = "Noise Gate"
				m_sNoiseGateShortTxt = "Ng"
				' Derived from m_sNoiseGateTxt on the line before, giving "Noise Gate Level" and
				' "Noise Gate State".
				m_sNoiseGateLevelTxt = m_sNoiseGateTxt & " Level"
				m_sNoiseGateStateTxt = m_sNoiseGateTxt & " State"
				m_sCompressorTxt = "Comp"
				m_sResetTxt = "Reset"
				m_sExternPriosTxt = "External Priorities"
				m_sUpdateTxt = "Update"
				m_sCloseTxt = "Close"

				m_sDelayTxt = "Delay"
				' Derived from m_sDelayTxt, giving "Delay Value" and "Delay State".
				m_sDelayValueTxt = m_sDelayTxt & " Value"
				m_sDelayStateTxt = m_sDelayTxt & " State"
				m_sTestSignalStateTxt = "Test Signal State"
				m_sTestSignal_1kHz_ActiveTxt = "1kHz Active"
				m_sTestSignal_18kHz_ActiveTxt = "18kHz Active"
				m_sExtensionTxt = "Extension"
				m_sExtensionCardTypeTxt = "Extension Card Type"

				m_sExtCardTypeTxt(0) = "None"
				m_sExtCardTypeTxt(1) = "Serial"

				' IP Com Params
				m_sIPComParamsDeleteConfirmTxt = "IP Com Params Delete Confirmation"
				m_sIPComParamsDeleteConfirmAskTxt = "Do you really want to delete " & GlobalDefs.txtREPLACE_START & "sIPComParams" & GlobalDefs.txtREPLACE_END & "?"

				' Crystal
				m_sCrystal = "Crystal"
				' Derived from m_sCrystal assigned on the line before.
				m_sCrystalCodeType = "Model Code " & m_sCrystal
				m_sCrystalState = "State " & m_sCrystal

				m_sAcousticTreatmentsTxt = "Traitements Acoustiques"
				m_sTreatmentCodeTxt = "Code"
				m_sTreatmentNbOutsTxt = "Nb" & vbCrLf & "Sorties"
				m_sTreatmentNbBlocksTxt = "Nb" & vbCrLf & "Blocs"
				m_sTreatmentBlockSizeTxt = "Taille" & vbCrLf & "Bloc"
				m_sTreatmentFirstOutTxt = "1" & ChrW(232) & "re" & vbCrLf & "Sortie"
				m_sTreatmentSendTxt = "Envoyer"

				' Matrix Error Messages
				m_sMatrixComErrTxt = "Failed to communicate with the matrix!"
				m_sIPRSInterfaceComErrTxt = "Failed to communicate with the IP/RS interface!"
				m_sSaveCurrConfigErrTxt = "Failed to save matrix configuration!"
				' Two lines joined by vbCrLf; the second names the file through an sConfigFilePath
				' token.
				m_sLoadConfigErrTxt = "Failed to load matrix configuration!" & vbCrLf & _
						"Config file: " & GlobalDefs.txtREPLACE_START & "sConfigFilePath" & GlobalDefs.txtREPLACE_END
				m_sHtmlExportCurrConfigErrTxt = "Failed to export matrix configuration (html format)!"
				m_sLoadConfigFileErrTxt = "Failed to load configuration file!"
				m_sInvalidConfigFileFormatErrTxt = "Incorrect configuration file format!"
				m_sLoadGeneralParamsErrTxt = "Failed to load general parameters"
				m_sLoadInsParamsErrTxt = "Failed to load audio input parameters!"
				m_sLoadOutsParamsErrTxt = "Failed to load audio outputs parameters!"
				m_sLoadGroupsParamsErrTxt = "Failed to load groups parameters!"
				m_sLoadGX3016sParamsErrTxt = "Failed to load bus consoles parameters!"
				m_sLoadGPIsParamsErrTxt = "Failed to load GPIs parameters!"
				m_sLoadGPOsParamsErrTxt = "Failed to load GPOs parameters!"
				m_sLoadModDetectParamsErrTxt = "Failed to load modulation detection parameters!"

				m_sSaveGeneralParamsErrTxt = "Failed to save general parameters!"
				m_sSaveInsParamsErrTxt = "Failed to save audio input parameters!"
				m_sSaveOutsParamsErrTxt = "Failed to save audio outputs parameters!"
				m_sSaveGroupsParamsErrTxt = "Failed to save groups parameters!"
				m_sSaveGX3016sParamsErrTxt = "Failed to save bus consoles parameters!"
				m_sSaveGPIsParamsErrTxt = "Failed to save GPIs parameters!"
				m_sSaveGPOsParamsErrTxt = "Failed to save GPOs parameters!"
				m_sSaveModDetectParamsErrTxt = "Failed to save modulation detection parameters!"
				' If the four tokens were replaced by 8, 16, 16 and 16, the text reads
				' "Configuration file (8x16) not compatible with matrix configuration (16x16)".
				m_sFileAndMatrixConfigsNotCompatibleErrTxt = "Configuration file (" & GlobalDefs.txtREPLACE_START & "sConfigFileNbIns" & _
						GlobalDefs.txtREPLACE_END & "x" & GlobalDefs.txtREPLACE_START & "sConfigFileNbOuts" & GlobalDefs.txtREPLACE_END & ")" & _
						" not compatible with matrix configuration (" & _
						GlobalDefs.txtREPLACE_START & "sMatrixConfigNbIns" & GlobalDefs.txtREPLACE_END & "x" & GlobalDefs.txtREPLACE_START & "sMatrixConfigNbOuts" & _
						GlobalDefs.txtREPLACE_END & ")"

				' Param formatting
				m_sInvalidThresholdErrTxt = "Invalid Threshold (" & GlobalDefs.txtREPLACE_START & "sThreshold" & GlobalDefs.txtREPLACE_END & " dBm): " & _
						"" & GlobalDefs.txtREPLACE_START & "sDetail" & GlobalDefs.txtREPLACE_END & "!"
				' Carries three tokens: the rejected threshold, then the allowed minimum and
				' maximum, all in dBm.
				m_sInvalidThresholdBetweenErrTxt = "Invalid Threshold (" & GlobalDefs.txtREPLACE_START & "sThreshold" & GlobalDefs.txtREPLACE_END & " dBm): " & _
						"Must be included between " & GlobalDefs.txtREPLACE_START & "sMinValue" & GlobalDefs.txtREPLACE_END & " and " & _
						"" & GlobalDefs.txtREPLACE_START & "sMaxValue" & GlobalDefs.txtREPLACE_END & " dBm!"
				m_sInvalidDetectTimeErrTxt = "Invalid Detection Time (" & GlobalDefs.txtREPLACE_START & "sDetectTime" & GlobalDefs.txtREPLACE_END & " ms): " & _
						"" & GlobalDefs.txtREPLACE_START & "sDetail" & GlobalDefs.txtREPLACE_END & "!"
				m_sInvalidDetectTimeBetweenErrTxt = "Invalid Detection Time (" & GlobalDefs.txtREPLACE_START & "sDetectTime" & GlobalDefs.txtREPLACE_END & " ms): " & _
						"Must be included between " & GlobalDefs.txtREPLACE_START & "sMinValue" & GlobalDefs.txtREPLACE_END & " and " & _
						"" & GlobalDefs.txtREPLACE_START & "sMaxValue" & GlobalDefs.txtREPLACE_END & " ms!"
				m_sInvalidReleaseTimeErrTxt = "Invalid Release Time (" & GlobalDefs.txtREPLACE_START & "sReleaseTime" & GlobalDefs.txtREPLACE_END & " ms): " & _
						"" & GlobalDefs.txtREPLACE_START & "sDetail" & GlobalDefs.txtREPLACE_END & "!"
				m_sInvalidReleaseTimeBetweenErrTxt = "Invalid Release Time (" & GlobalDefs.txtREPLACE_START & "sReleaseTime" & GlobalDefs.txtREPLACE_END & " ms): " & _
						"Must be included between " & GlobalDefs.txtREPLACE_START & "sMinValue" & GlobalDefs.txtREPLACE_END & " and " & _
						"" & GlobalDefs.txtREPLACE_START & "sMaxValue" & GlobalDefs.txtREPLACE_END & " ms!"

				' Generic Error Messages
				m_sUnselectCurrModuleErrTxt = "Failed to unselect current module!"
				m_sImportMatrixParamsErrTxt = "Failed to import matrix parameters!"
				m_sExportMatrixParamsErrTxt = "Failed to export matrix parameters to the matrix!"
				' Two tokens: the file path, then a detail text after the colon.
				m_sSaveFileErrTxt = "Failed to save file " & GlobalDefs.txtREPLACE_START & "sFilePath" & GlobalDefs.txtREPLACE_END & ": " & _
						"" & GlobalDefs.txtREPLACE_START & "sDetail" & GlobalDefs.txtREPLACE_END & "!"
				m_sNoConfigFileSelectedErrTxt = "No Configuration File selected!"
				m_sNoHTMLExportFileSelectedErrTxt = "No Configuration Html Export File selected!"
				m_sDeleteSelectIPComParamsErrTxt = "Cannot delete selected IP com params"
				m_sResizeMatrixErrTxt = "Failed to resize matrix"

				' Incompatible Crystal
				m_sCrystalIncompatibleErrTxt = "The warning does not block the loading configuration of the matrix." & System.Environment.NewLine & _
					System.Environment.NewLine & "%blocNumSortie%" & System.Environment.NewLine & _
					"function Crystal will not be activated on outputs" & System.Environment.NewLine & _
					"Please download the latest version of Crystal on our site: http://www.vendor.example."
				' Per-output line with a %numSortie% marker and a trailing newline, meant to be
				' joined into the %blocNumSortie% block of the text above.
				m_sOutCrystalIncompatibleErrTxt = "At the output %numSortie% : incompatible version of Crystal." & System.Environment.NewLine

				' Information messages
				m_sAppRestartLanguageInfoTxt = "The application must be re-started in order to apply the new language"

				' Config file UI
				m_sConfigFileSelectionText = "Configuration File Selection"
				m_sConfigHTMLExportFileSelectionText = "Configuration Html Export File Selection"
				' Description|pattern filter strings for .cfg and .htm files.
				m_sConfigFileFilterText = "config files (.cfg)|*.cfg||"
				m_sConfigHTMLExportFileFilterText = "config export html files (.htm)|*.htm||"

				' Matrix
				m_sMatrixTypeShortTxt = "Type"
				' English puts "Matrix " before m_sMatrixTypeShortTxt, while French and Spanish
				' append the matrix word after it.
				m_sMatrixTypeText = "Matrix " & m_sMatrixTypeShortTxt
				m_sMatrixFirmwareTxt = "Firmware"
				m_sMatrixInputsTxt = "Inputs"
				m_sMatrixOutputsTxt = "Outputs"
				m_sConnectInProgrTxt = "Connection In Progress..."
				m_sResizingInProgrTxt = "Resizing In Progress..."
				m_sUnlockingInProgrTxt = "Unlock In Progress..."
				m_sLoadingInProgrTxt = "Loading In Progress..."
				' Index 0 is "No" and index 1 "Yes".
				m_sYesNoTxt(0) = "No"
				m_sYesNoTxt(1) = "Yes"
				m_sNATxt = "N/A"
				m_sUnknownTxt = "Unknown"
				m_sEmptyTxt = "Empty"

				' Common Messages
				m_sLabelBtnAbort = "Abort"
				m_sLabelBtnRetry = "Retry"
				m_sLabelBtnIgnore = "Ignore"
				m_sLabelBtnOK = "OK"
				m_sLabelBtnCancel = "Cancel"
				m_sLabelBtnYes = "Yes"
				m_sLabelBtnNo = "No"
#End Region
		End Select


	End Sub

#End Region

End Class
