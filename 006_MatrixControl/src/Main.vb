#Region " Imports "

Imports System.IO
Imports System.Xml
Imports System.ComponentModel
Imports System.Threading
Imports System.Globalization
Imports JalsaVik
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.Serialization
Imports Crystal
Imports Common

#End Region ' Imports


Public Class Main

#Region " patch crystal "

    ''' <summary>
    ''' Filled once by initHpsAlbevo. It is empty when crystal.bin is missing or cannot be read.
    ''' </summary>
    Private HpsBouyers As List(Of TraitementAccoustique) = Nothing

    Public ReadOnly Property g_HpsBouyers As List(Of TraitementAccoustique)
        Get
            Return HpsBouyers
        End Get
    End Property

#End Region

#Region " Enums "

    ''' <summary>
    ''' Stored in TreeNode.Tag to tell matrix nodes from IP/RS converter nodes in tvModules. Only
    ''' matrix nodes react to a double click.
    ''' </summary>
    Private Enum TV_NODE_TYPE_T As Byte

        TV_NODE_TYPE_MATRIX = 0
        TV_NODE_TYPE_IP_RS_CONV

    End Enum

    Public Enum WINDOWS_SETTINGS_ENTITY_TYPE_T As Integer

        WINDOWS_SETTINGS_ENTITY_NONE = -1
        WINDOWS_SETTINGS_ENTITY_IN_NOISE_GATE = 0
        WINDOWS_SETTINGS_ENTITY_IN_BASS_TREBLE
        WINDOWS_SETTINGS_ENTITY_OUT_PEQ
        WINDOWS_SETTINGS_ENTITY_OUT_DELAY
        WINDOWS_SETTINGS_ENTITY_OUT_CRYSTAL

    End Enum

    ''' <summary>
    ''' Each value equals the position of its page as built by InitCtrls. -1 matches
    ''' TabControl.SelectedIndex when no page is selected.
    ''' </summary>
    Public Enum TAB_MODULE_INDEX_T As Integer

        TAB_MODULE_INDEX_NONE = -1
        TAB_MODULE_INDEX_CONTROL = 0
        TAB_MODULE_INDEX_ROUTING
        TAB_MODULE_INDEX_SOURCE_TYPES
        TAB_MODULE_INDEX_PRIORITIES
        TAB_MODULE_INDEX_GROUPS
        TAB_MODULE_INDEX_GX3016_1_KEYS
        TAB_MODULE_INDEX_GX3016_2_KEYS
        TAB_MODULE_INDEX_GPIS
        TAB_MODULE_INDEX_GPOS

    End Enum

#End Region ' Enums

#Region " Attributes "

    Private m_bConnected As Boolean = False      ' Etat connecté de la matrice
    ''' <summary>
    ''' Set while a rename is being sent to the matrix. SetModuleName drops any rename that arrives
    ''' meanwhile.
    ''' </summary>
    Private m_bActionInProgr As Boolean = False

    Private _tCurrXX3XXXParams As XX3XXXDefs.XX3XXX_PARAMS_T
    ''' <summary>
    ''' Staging copy filled from a configuration file by LoadConfig. OnIndExportMatrixParams copies
    ''' it into the current parameters.
    ''' </summary>
    Private m_tNextXX3XXXParams As XX3XXXDefs.XX3XXX_PARAMS_T

    Private m_tCurrLanguage As GlobalDefs.LANGUAGE_T
    Private m_tTranslations As Translations = Nothing

    Private _tCurrHostSystemType As XX3XXXDefs.DN3816_HOST_SYSTEM_TYPE_T

    Private m_tComType As GlobalDefs.COM_TYPE_T = GlobalDefs.COM_TYPE_T.COM_TYPE_RS232
    Private m_nComPortNum As Byte = 1

    Private m_tIPComParamsList As New ArrayList
    ''' <summary>
    ''' The converter in use in IP mode. ClearMatrixList resets it when the link closes, so the
    ''' delete handler refuses only the converter currently in use.
    ''' </summary>
    Private m_tSelectIPRSConvParams As GlobalDefs.IP_RS_CONVERTER_PARAMS_T
    Private m_tImpExpModParams As New ImpExpModuleParams

    Public g_ttNames As New ToolTip                    ' ToolTip pour les informations sur les entrées, sorties, etc. ...
    Public g_tGraphics As System.Drawing.Graphics = Me.CreateGraphics()     ' Outil pour mesurer les ToolTip

    Private _tCTabControl As CTabControl = Nothing
    Private g_tCTabRouting As CTabRouting = Nothing
    Private g_tCTabPriorities As CTabPriorities = Nothing
    Private g_tCTabSourceTypes As CTabSourcesTypes = Nothing
    Private g_tCTabGroups As CTabGroups = Nothing
    Private g_tCTabGX3016Keys() As CTabGX3016Keys = Nothing
    Private g_tCTabGPIs As CTabGPIs = Nothing
    Private g_tCTabGPOs As CTabGPOs = Nothing

    Private m_txtInfos As Label = Nothing

    Private m_tAcousticTreatment As AcousticTreatment = Nothing

    ''' <summary>
    ''' The matrix node whose configuration is being loaded. Set by InitCom and the "load" menu
    ''' item, and cleared when loading or the later import fails.
    ''' </summary>
    Private m_tnCurrXX3XXX As TreeNode = Nothing

    Public g_tUserRightsConfig As GlobalDefs.USER_RIGHTS_CONFIG_T

#End Region ' Attributes

#Region " Initialization / Termination Functions "

    ' ----------------------------------------
    ' New
    '
    ' Constructeur de la classe "Main"
    ' ----------------------------------------
    Public Sub New()

        InitializeComponent()

        ' Extract Command Line Params
        ExtractCommandLineParams()

        ' Initialisation des paramètres de la matrice du maître courant avec 8 entrées et 16 sorties
        InitCurrMatrixParams()

        ' Initialisation des paramètres IPRS par défaut
        m_tSelectIPRSConvParams.Initialize()

        ' Runs after InitializeComponent and ExtractCommandLineParams. A failed load only shows a
        ' message box and construction continues.
        initHpsAlbevo()

        'Initialize User Rights
        g_tUserRightsConfig.Initialize()

    End Sub

    ''' <summary>
    ''' Loads the crystal list with BinaryFormatter. The relative name "crystal.bin" resolves
    ''' against the current working directory, which need not be the executable's folder. The list
    ''' is sorted with ComparateurCrystal only after a successful read.
    ''' </summary>
    Private Sub initHpsAlbevo()

        ' Assigned first so that g_HpsBouyers is never Nothing, even when the read fails.
        HpsBouyers = New List(Of TraitementAccoustique)()

        Dim fichier As String = "crystal.bin"
        Dim sr As StreamReader = Nothing

        Try

            sr = New StreamReader(fichier)

            Dim formatter As New BinaryFormatter

            HpsBouyers = CType(formatter.Deserialize(sr.BaseStream), List(Of TraitementAccoustique))

            HpsBouyers.Sort(New ComparateurCrystal)

        Catch ex As System.Exception

            MessageBox.Show(ex.Message)

        Finally

            If sr IsNot Nothing Then sr.Close()

        End Try

    End Sub

    ' ----------------------------------------
    ' ExtractCommandLineParams
    '
    ' Extraction des commandes de ligne de commande
    ' ---------------------------------------- 
    Private Sub ExtractCommandLineParams()

        'Visibility of the Menu Filter
        If Command().Contains("/filter") Then SetVisibleFilterMenu(True)

    End Sub

    ' ----------------------------------------
    ' Main_Load
    '
    ' Initialisations au chargement de la fenetre
    ' ----------------------------------------
    Private Sub Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' ------------ PARAMETRES ENREGISTRES SOUS REGEDIT -------

        ' Registres
        MyRegistry.LoadRegistryKeysValues()

        ' Translations
        m_tTranslations = Translations.GetInstance(g_tCurrLanguage)

        ' -------------------------------------------------------

        ' Police d'ecriture
        Font = GlobalConsts.GLOBAL_DEF_FONT

        ' ------------ GESTIONNAIRE DE MODULES ------------------

        ' Mise à jour des textes
        UpdCtrlsTranlations()

        ' Affichage des activities des modules
        AddHandler tvModules.NodeMouseDoubleClick, AddressOf tvModules_NodeMouseDoubleClick

        ' ------------ COMMUN -----------------------------------

        ' Tooltip
        g_ttNames.IsBalloon = True
        ' g_tTranslations is valid only after Translations.GetInstance above, and every text set
        ' here and in UpdCtrlsTranlations reads it. It is loaded once per run.
        g_ttNames.ToolTipTitle = g_tTranslations.m_sInfoTxt

        'Apply User Rights
        ApplyUserRightsConfig()

        ' -------------------------------------------------------

        ' -------------- ONGLETS TA INSTALLATEURS ---------------

        _tCTabControl = New CTabControl(g_tCurrLanguage)
        ' The tab handlers must exist before InitCtrls calls their InitCtrls.
        ' ApplyUserRightsConfig above has already set the level that InitCtrls uses to choose the
        ' pages.
        g_tCTabRouting = New CTabRouting(g_tCurrLanguage)
        g_tCTabPriorities = New CTabPriorities(g_tCurrLanguage)
        g_tCTabSourceTypes = New CTabSourcesTypes(g_tCurrLanguage)
        g_tCTabGroups = New CTabGroups(g_tCurrLanguage)
        ' Two keypad handlers, indices 0 and 1, match tabGX3016_1_Keys and tabGX3016_2_Keys.
        ReDim g_tCTabGX3016Keys(1)
        For i As Byte = 0 To 1
            g_tCTabGX3016Keys(i) = New CTabGX3016Keys(i, g_tCurrLanguage)
        Next
        g_tCTabGPIs = New CTabGPIs(g_tCurrLanguage)
        g_tCTabGPOs = New CTabGPOs(g_tCurrLanguage)

        ' Initialisation des onglets
        InitCtrls()

        ' Affichage de l'état du port COM
        UpdCtrlsComType()
        ' Shows the link type held in g_tComType and g_nComPortNum at this point, and the initial
        ' disconnected state.
        UpdCtrlsComState()

        ' Update Language
        UpdCtrlsLanguage()

        ' --------------------------------------------------------

    End Sub

    ''' <summary>
    ''' Sets the rights level before the tabs are built. Super-user mode grants administrator
    ''' without a dialog and keeps the Password menu. Otherwise the dialog decides.
    ''' Non-administrators lose the Password item and its separator for the rest of the session. The
    ''' level is written to the registry only when it differs from m_tPrevLevel.
    ''' </summary>
    Private Sub ApplyUserRightsConfig()

        'Initialize Level
        g_tUserRightsConfig.m_tLevel = GlobalDefs.USER_RIGHTS_LEVEL_T.USER_RIGHTS_LEVEL_NORMAL_USER

        If g_tUserRightsConfig.m_bSuperUserMode Then
            g_tUserRightsConfig.m_tLevel = GlobalDefs.USER_RIGHTS_LEVEL_T.USER_RIGHTS_LEVEL_ADMIN
            Exit Sub
        End If

        Dim UserRights As New JalsaVik.UserRightsCapture(g_tCurrLanguage, g_tUserRightsConfig)

        If UserRights Is Nothing Then Exit Sub

        UserRights.ShowDialog()

        g_tUserRightsConfig.m_tLevel = UserRights.GetUserRightsLevel()

        If g_tUserRightsConfig.m_tLevel <> GlobalDefs.USER_RIGHTS_LEVEL_T.USER_RIGHTS_LEVEL_ADMIN Then
            mnuSettings.DropDownItems.Remove(mnuPassword)
            mnuSettings.DropDownItems.Remove(ToolStripSeparator3)
        End If

        'Rights Level modified ?
        If g_tUserRightsConfig.m_tLevel <> g_tUserRightsConfig.m_tPrevLevel Then MyRegistry.SavePrevUserRightsLevel(g_tUserRightsConfig.m_tLevel)

    End Sub

    ' ----------------------------------------
    ' InitCtrls
    '
    ' Initialise les onglets et les cacher
    ' ----------------------------------------
    Private Sub InitCtrls()

        Dim i As Byte
        Dim tabPages As TabControl.TabPageCollection

        ' Cacher les onglets
        SetStateTabModule(False)

        ' Initialisation de la liste IP/RS
        InitCtrlIPRSConvList()

        ' Ajout des modules
        _tCTabControl.InitCtrls()
        g_tCTabRouting.InitCtrls()
        g_tCTabPriorities.InitCtrls()
        g_tCTabSourceTypes.InitCtrls()
        g_tCTabGroups.InitCtrls()
        For i = 0 To 1
            g_tCTabGX3016Keys(i).InitCtrls()
        Next
        g_tCTabGPIs.InitCtrls()
        g_tCTabGPOs.InitCtrls()

        ' Pages are added in TAB_MODULE_INDEX_T order. SelectedIndex is cast to that enum in
        ' GetTabControlByIndex, tabModule_SelectedIndexChanged and tabModule_Deselected, so any
        ' reordering here must be matched in the enum. Control and Routing are shown to every
        ' rights level.
        tabPages = tabModule.TabPages
        tabPages.Clear()
        tabPages.Add(Me.tabControl)
        tabPages.Add(Me.tabRouting)
        tabPages = Nothing

        ' The remaining pages are for administrators only. ApplyUserRightsConfig must have set
        ' m_tLevel before this runs.
        If g_tUserRightsConfig.m_tLevel = GlobalDefs.USER_RIGHTS_LEVEL_T.USER_RIGHTS_LEVEL_ADMIN Then
            tabPages = tabModule.TabPages
            tabPages.Add(Me.tabSourceTypes)
            tabPages.Add(Me.tabPriorities)
            tabPages.Add(Me.tabGroups)
            tabPages.Add(Me.tabGX3016_1_Keys)
            tabPages.Add(Me.tabGX3016_2_Keys)
            tabPages.Add(Me.tabGPIs)
            tabPages.Add(Me.tabGPOs)
            tabPages = Nothing
        Else
            ' Non-administrators also lose the New menu and cannot create an offline matrix.
            SetStateNewMenu(False)
        End If

        ' Couleur du fond des contrôles
        pnlModule.BackColor = Color.AliceBlue
        tabControl.BackColor = Color.AliceBlue

        m_txtInfos = New Label
        m_txtInfos.AutoSize = False
        m_txtInfos.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        m_txtInfos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        m_txtInfos.BorderStyle = System.Windows.Forms.BorderStyle.None
        m_txtInfos.Text = ""
        m_txtInfos.Font = New Font(GlobalConsts.GLOBAL_DEF_FONT.FontFamily, 24, FontStyle.Bold)
        m_txtInfos.Dock = DockStyle.Fill
        m_txtInfos.Visible = False
        pnlModule.Controls.Add(m_txtInfos)

        If g_tComType = GlobalDefs.COM_TYPE_T.COM_TYPE_IP Then
            tvModules.ContextMenuStrip = CreateAddIPRSInterfaceCtxtMnuStrip()
        End If

    End Sub

#End Region ' Initialization / Termination Functions

#Region " Internal Functions "

    ' --------------------------------------------------------------
    ' InitCtrlIPRSConvList
    '
    ' Initialisation de la liste des convertisseur IP/RS
    ' --------------------------------------------------------------
    Private Sub InitCtrlIPRSConvList()

        Dim nIndex As Byte

        ' Vérifier le type COM
        If g_tComType <> GlobalDefs.COM_TYPE_T.COM_TYPE_IP Or g_tIPComParamsList.Count <= 0 Then Exit Sub

        ' Nodes are built from g_tIPComParamsList. They are added without a duplicate check and
        ' without writing the list back to the registry.
        For nIndex = 0 To g_tIPComParamsList.Count - 1

            ' Ajout du nouveau noeud
            AddNewIPRSConvTreeNode(CType(g_tIPComParamsList.Item(nIndex), GlobalDefs.IP_RS_CONVERTER_PARAMS_T), False, False)

        Next

    End Sub

    ' --------------------------------------------------------------
    ' AddNewIPRSConvTreeNode
    '
    ' Ajout d'un nouveau convertisseur IPRS dans la liste
    ' --------------------------------------------------------------
    Private Sub AddNewIPRSConvTreeNode(ByVal p_tIPRSConvParams As GlobalDefs.IP_RS_CONVERTER_PARAMS_T, _
                                       ByVal p_bCheckIfExists As Boolean, _
                                       Optional ByVal p_bUpdRegistry As Boolean = True)

        ' Déclaration des variables
        Dim tnIPRSConv As TreeNode
        Dim nIndex As Byte

        ' Vérifier si la configuration IP/RS existe déjà
        ' et modifie le nom si c'est nécessaire
        If p_bCheckIfExists And tvModules.Nodes.Count > 0 Then

            ' A converter is identified by IP address and port, read back from each node's text
            ' "alias (ip:port)". The same address and port never gets a second node; a different
            ' alias only renames the existing one.
            For nIndex = 0 To tvModules.Nodes.Count - 1

                Dim tNodeIPRSConvParams As New GlobalDefs.IP_RS_CONVERTER_PARAMS_T

                ' Extration des informations IP/RS
                If Not JalsaVik.IPRSConvParamsCapture.ExtractIPComParamsFromTxt(tvModules.Nodes.Item(nIndex).Text, tNodeIPRSConvParams) Then Continue For

                If String.Compare(tNodeIPRSConvParams.m_sIPAddr, p_tIPRSConvParams.m_sIPAddr) = 0 And tNodeIPRSConvParams.m_nPort = p_tIPRSConvParams.m_nPort Then

                    If String.Compare(tNodeIPRSConvParams.m_sAlias, p_tIPRSConvParams.m_sAlias) <> 0 Then ' modifier le nom

                        ' Modifier le nom                                              
                        tvModules.Nodes.Item(nIndex).Text = p_tIPRSConvParams.m_sAlias & " (" & p_tIPRSConvParams.m_sIPAddr & ":" & p_tIPRSConvParams.m_nPort.ToString + ")"
                        tvModules.Nodes.Item(nIndex).ContextMenuStrip.Tag = p_tIPRSConvParams

                        ' The registry copy is rebuilt from the node texts, so it is saved after
                        ' the text changes.
                        If p_bUpdRegistry Then UpdRegistryIPRSComParams()

                    End If

                    Exit Sub

                End If

            Next nIndex

        End If

        ' Création du noeud
        tnIPRSConv = New TreeNode

        ' Ajout du tag de typage
        tnIPRSConv.Tag = TV_NODE_TYPE_T.TV_NODE_TYPE_IP_RS_CONV

        ' Nom du noeud (clé)
        tnIPRSConv.Name = p_tIPRSConvParams.m_sIPAddr & ":" & p_tIPRSConvParams.m_nPort.ToString

        ' Libellé du noeud
        tnIPRSConv.Text = p_tIPRSConvParams.m_sAlias & " (" & tnIPRSConv.Name & ")"

        ' Icone du noeud
        tnIPRSConv.ImageKey = "IPRSInterface"
        tnIPRSConv.SelectedImageKey = tnIPRSConv.ImageKey

        ' Définition du menu contextuel
        tnIPRSConv.ContextMenuStrip = CreateIPRSConvCtxtMnuStrip(p_tIPRSConvParams)

        ' Ajouter le noeud à la liste
        tvModules.Nodes.Add(tnIPRSConv)

        ' Sauvegarder les paramétres de communication
        If p_bUpdRegistry Then UpdRegistryIPRSComParams()

    End Sub

    ' ----------------------------------------
    ' ClearModsList
    '
    ' Vider la liste des modules
    ' ----------------------------------------
    Private Sub ClearModsList()

        tvModules.Nodes.Clear()

    End Sub

    ' ----------------------------------------
    ' ClearMatricesList
    '
    ' Vider la liste des matrice
    ' ----------------------------------------
    Private Sub ClearMatrixList()

        Dim nIndexIPRSConv As Byte
        Dim tIPRSConvMenuItem As ToolStripItem

        ' Vérifier le type COM
        Select Case g_tComType

            ' In RS232 mode the tree holds only the connected matrix, so it is emptied.
            Case GlobalDefs.COM_TYPE_T.COM_TYPE_RS232 ' Type RS232

                ' Effacer la liste
                ClearModsList()

            ' In IP mode the converter nodes stay. Only their matrix children are removed, and
            ' each "disconnect" item is renamed back to "connect".
            Case GlobalDefs.COM_TYPE_T.COM_TYPE_IP ' Type IP

                ' Vérifier si la liste matrice existe
                If tvModules.Nodes.Count <= 0 Then Exit Sub

                For nIndexIPRSConv = 0 To tvModules.Nodes.Count - 1

                    ' Effacer la liste des matrices
                    If tvModules.Nodes(nIndexIPRSConv).Nodes.Count > 0 Then

                        tvModules.Nodes(nIndexIPRSConv).Nodes.Clear()

                    End If

                    ' Updater le menu de connexion IPRS
                    tIPRSConvMenuItem = tvModules.Nodes(nIndexIPRSConv).ContextMenuStrip.Items.Item("disconnect")

                    ' A converter that was never linked has no "disconnect" item, and Items.Item
                    ' returns Nothing for a missing key.
                    If Not tIPRSConvMenuItem Is Nothing Then

                        tIPRSConvMenuItem.Text = g_tTranslations.m_smnuConnectConnectTxt
                        tIPRSConvMenuItem.Name = "connect"

                    End If

                Next nIndexIPRSConv

                ' Initilialisation du convertisseur IPRS
                m_tSelectIPRSConvParams.Initialize()

            Case Else

                ' ERROR
                ShowErrMsgBox(g_tCurrLanguage, "DEBUG ERROR: ClearMatrixList Unknown Com Type")

        End Select

    End Sub

    ' ---------------------------------------------
    ' GetIPRSConvTreeNode
    ' 
    ' Obtenir le noeud du convertisseur IPRS
    ' --------------------------------------------
    Private Function GetIPRSConvTreeNode(ByVal p_tIPRSConvParams As GlobalDefs.IP_RS_CONVERTER_PARAMS_T) As TreeNode

        Dim sName As String

        'Vérifier si le convertisseur existe
        sName = p_tIPRSConvParams.m_sIPAddr & ":" & p_tIPRSConvParams.m_nPort.ToString
        ' The key "ip:port" must be built exactly like the Name set in AddNewIPRSConvTreeNode. The
        ' delete handler builds the same form.
        If tvModules.Nodes.ContainsKey(sName) Then
            Return tvModules.Nodes.Item(sName)
        Else
            Return Nothing
        End If

    End Function

    ' ---------------------------------------------
    ' AddNewMatrixTreeNode
    ' 
    ' Ajout d'un nouveau noeud matrice 
    ' --------------------------------------------
    Private Sub AddNewMatrixTreeNode(ByVal p_bConnected As Boolean, _
                                     ByVal p_tMatrixConfig As XX3XXXDefs.XX3XXX_CONFIG_T, _
                                     ByVal p_tMatrixInfos As XX3XXXDefs.XX3XXX_INFOS_T, _
                                     ByRef p_tnMatrix As TreeNode, _
                                     Optional ByVal p_tnIPRSConv As TreeNode = Nothing)

        ' Création du noeud servant à faire le lien entre le convertisseur IPRS et la matrice
        p_tnMatrix = New TreeNode(p_tMatrixInfos.m_sName) ' libelée par le nom de la matrice

        ' Ajout du tag de typage
        p_tnMatrix.Tag = TV_NODE_TYPE_T.TV_NODE_TYPE_MATRIX

        If p_bConnected Then
            p_tnMatrix.ImageKey = "AlbevoConnected"
        Else
            p_tnMatrix.ImageKey = "AlbevoDisconnected"
        End If

        p_tnMatrix.SelectedImageKey = p_tnMatrix.ImageKey

        ' Ajouter le noeud à la liste
        If p_tnIPRSConv IsNot Nothing Then
            ' The node goes under a converter in IP mode. RS232 and offline matrices go at the
            ' root.
            p_tnIPRSConv.Nodes.Add(p_tnMatrix)
        Else
            tvModules.Nodes.Add(p_tnMatrix)
        End If

        ' Déplier et actualiser la liste
        tvModules.ExpandAll()
        tvModules.Refresh()

    End Sub

    ''' <summary>
    ''' Opens the link chosen by m_tComType: the RS232 port of the Settings menu, or the selected
    ''' IP/RS converter. The matrix's size is read before its node is added, since the import keeps
    ''' the current m_tConfig. A failed import closes the link itself (UpdCtrlsAfterImpExp). Its
    ''' partner is CloseCom.
    ''' </summary>
    Private Sub InitCom()

        Dim sErrMsg As String = ""
        Dim nNbAudioIns As Byte
        Dim nNbAudioOuts As Byte
        Dim nExtensionCardType As Byte
        Dim tnMatrix As TreeNode = Nothing

        ' Affichage de l'opération en cours
        SetStateInfos(True, g_tTranslations.m_sConnectInProgrTxt)

        ' Ouvrir le port COM
        Select Case m_tComType

            Case GlobalDefs.COM_TYPE_T.COM_TYPE_RS232

                If Not CommonMatrixDriverApi.InitSerialCom(m_nComPortNum, CurrMatrixType) Then sErrMsg = g_tTranslations.m_sMatrixComErrTxt

            Case GlobalDefs.COM_TYPE_T.COM_TYPE_IP

                Select Case CommonMatrixDriverApi.InitIPCom(m_tSelectIPRSConvParams.m_sIPAddr, m_tSelectIPRSConvParams.m_nPort, CurrMatrixType)
                    Case ComErrorDefs.IP_COM_ERR_T.IP_COM_ERR_NO
                    Case ComErrorDefs.IP_COM_ERR_T.IP_COM_ERR_IP_RS_INTERFACE
                        sErrMsg = g_tTranslations.m_sIPRSInterfaceComErrTxt
                    Case Else
                        sErrMsg = g_tTranslations.m_sMatrixComErrTxt
                End Select

        End Select

        ' Lecture de la configuration de la matrice
        If sErrMsg = "" AndAlso Not (XX3XXXMatrixDriverApi.GetMatrixNbAudioInsOuts(nNbAudioIns, nNbAudioOuts) AndAlso _
                                     XX3XXXMatrixDriverApi.GetExtensionCardType(nExtensionCardType)) Then sErrMsg = g_tTranslations.m_sMatrixComErrTxt

        SetStateInfos(False, "")

        If sErrMsg <> "" Then

            ' Fermer la communication et afficher l'erreur
            CloseCom()
            ShowErrMsgBox(g_tCurrLanguage, sErrMsg)
            Exit Sub

        End If

        ' Paramètres de la matrice connectée. Le nom, le type, l'id et le firmware viennent de
        ' l'import, qui renomme le noeud m_tnCurrXX3XXX.
        InitCurrMatrixParams(nNbAudioIns, nNbAudioOuts)
        _tCurrXX3XXXParams.m_tConfig.m_tExtensionCardType = nExtensionCardType

        ' Etat connecté
        g_bConnected = True
        UpdCtrlsComState()

        ' Ajout du noeud matrice
        If m_tComType = GlobalDefs.COM_TYPE_T.COM_TYPE_IP Then
            AddNewIPComMatrixTreeNode(_tCurrXX3XXXParams.m_tInfos, _tCurrXX3XXXParams.m_tConfig, m_tSelectIPRSConvParams, tnMatrix)
        Else
            AddNewRS232ComMatrixTreeNode(_tCurrXX3XXXParams.m_tInfos, _tCurrXX3XXXParams.m_tConfig, tnMatrix)
        End If

        m_tnCurrXX3XXX = tnMatrix

        ' Lecture de toute la matrice
        ImportModParams()

        ' Déverrouillage d'une DN3816 verrouillée
        checkMatrixUnlock(tnMatrix)

    End Sub

    ' ----------------------------------------
    ' AddNewIPComMatrixTreeNode
    '
    ' Ajout d'une nouvelle matrice IP
    ' ----------------------------------------
    Private Sub AddNewIPComMatrixTreeNode(ByVal p_tMatrixInfos As XX3XXXDefs.XX3XXX_INFOS_T, _
                                          ByVal p_tMatrixConfig As XX3XXXDefs.XX3XXX_CONFIG_T, _
                                          ByVal p_tIPRSConvParams As GlobalDefs.IP_RS_CONVERTER_PARAMS_T, _
                                          ByRef p_tnMatrix As TreeNode, _
                                          Optional ByVal p_bCheckIfExists As Boolean = False)

        ' Effectuer la sélection du convertisseur IPRS
        p_tnMatrix = Nothing
        ' p_tnMatrix stays Nothing when the converter node is not found or when the duplicate
        ' check exits early, so callers must test it.
        Dim tnIPRSConv As TreeNode = GetIPRSConvTreeNode(p_tIPRSConvParams)

        If tnIPRSConv Is Nothing Then Exit Sub

        ' Vérifier si la configuration IP/RS existe déjà
        ' et modifie le nom si c'est nécessaire
        If p_bCheckIfExists And tnIPRSConv.Nodes.Count > 0 Then

            ' Déclaration des variables
            Dim nIndex As Byte

            For nIndex = 0 To tvModules.Nodes.Count - 1

                Dim tNodeIPRSConvParams As New GlobalDefs.IP_RS_CONVERTER_PARAMS_T

                ' Extration des informations IP/RS
                If JalsaVik.IPRSConvParamsCapture.ExtractIPComParamsFromTxt(tvModules.Nodes.Item(nIndex).Text, tNodeIPRSConvParams) Then

                    If String.Compare(tNodeIPRSConvParams.m_sIPAddr, p_tIPRSConvParams.m_sIPAddr) = 0 And tNodeIPRSConvParams.m_nPort = p_tIPRSConvParams.m_nPort Then

                        If String.Compare(tNodeIPRSConvParams.m_sAlias, p_tIPRSConvParams.m_sAlias) <> 0 Then ' modifier le nom

                            ' Modifier le nom                                              
                            tvModules.Nodes.Item(nIndex).Text = p_tIPRSConvParams.m_sAlias & " (" & p_tIPRSConvParams.m_sIPAddr & ":" & p_tIPRSConvParams.m_nPort.ToString + ")"
                            tvModules.Nodes.Item(nIndex).ContextMenuStrip.Tag = p_tIPRSConvParams

                        End If

                        Exit Sub

                    End If

                End If

            Next nIndex

        End If
        
        ' Ajouter le noeud matrice
        AddNewMatrixTreeNode(True, p_tMatrixConfig, p_tMatrixInfos, p_tnMatrix, tnIPRSConv)

    End Sub

    ' ----------------------------------------
    ' AddNewRS232ComMatrixTreeNode
    '
    ' Ajout d'une nouvelle matrice RS232
    ' ----------------------------------------
    Private Sub AddNewRS232ComMatrixTreeNode(ByVal p_tMatrixInfos As XX3XXXDefs.XX3XXX_INFOS_T, _
                                             ByVal p_tMatrixConfig As XX3XXXDefs.XX3XXX_CONFIG_T, _
                                             ByRef p_tnMatrix As TreeNode, _
                                             Optional ByVal p_bCheckIfExists As Boolean = False)

        ' Type de communication RS
        ' On n'affiche que la matrice connectée, donc ne peut exister que si la liste est vide
        If tvModules.Nodes.Count <> 0 Then

            ' ERROR
            ShowErrMsgBox(g_tCurrLanguage, "DEBUG ERROR: AddNewRS232ComMatrixTreeNode tvModules.Nodes.Count <>")

        End If

        ' Ajouter le noeud matrice
        AddNewMatrixTreeNode(True, p_tMatrixConfig, p_tMatrixInfos, p_tnMatrix)

    End Sub

    ''' <summary>
    ''' Copies CurrMatrixName to the module node and to the first tvMatrixInfo node, which is the
    ''' name node added by AddMatrixInfo. When the module node already matches, the info node is
    ''' left as it is.
    ''' </summary>
    Public Sub UpdCtrlsMatrixName(ByVal p_tnMatrix As TreeNode)

        Dim tnMatrixInfoName As TreeNode

        ' Vérifier l'existance du noeud (oublié après un chargement de configuration manqué)
        If p_tnMatrix Is Nothing Then Exit Sub

        ' Vérifier le changement
        If String.Compare(p_tnMatrix.Text, CurrMatrixName) = 0 Then Exit Sub

        ' Modifier le texte du noeud
        p_tnMatrix.Text = CurrMatrixName

        ' Vérifier la validité du noeud info
        tnMatrixInfoName = tvMatrixInfo.Nodes.Item(0)

        If tnMatrixInfoName Is Nothing Then Exit Sub

        ' Vérifier le changement
        If String.Compare(tnMatrixInfoName.Text, CurrMatrixName) = 0 Then Exit Sub

        ' Modifier le texte du noeud info
        tnMatrixInfoName.Text = CurrMatrixName

    End Sub

    Public Sub UpdCtrlsCurrMatrixName(ByVal p_sMatrixName As String)

        ' Modifier le nom
        Me.CurrMatrixName = p_sMatrixName

        'Update Ctrls
        UpdCtrlsMatrixName(m_tnCurrXX3XXX)

    End Sub

    ''' <summary>
    ''' When connected, the new name is sent to the matrix first and kept locally only if
    ''' SetMatrixName succeeds. Offline, it is kept directly. A rename arriving while another action
    ''' is in progress is dropped without touching the tree.
    ''' </summary>
    Private Sub SetModuleName(ByVal p_tnMatrix As TreeNode, ByVal p_sName As String)

        Dim bUpdInfo As Boolean = True

        ' Vérifier les changements de la valeurs
        If String.Compare(p_sName, CurrMatrixName) <> 0 Then

            ' Action en cours ?
            If g_bConnected Then ' Matrice connectée, alors on joue la trame

                If g_bActionInProgr Then
                    Exit Sub
                Else
                    g_bActionInProgr = True
                End If

                ' Modifier le nom dans la matrice
                If Not XX3XXXMatrixDriverApi.SetMatrixName(p_sName) Then bUpdInfo = False

                g_bActionInProgr = False

            End If

            ' Modifier le nom dans l'interface
            If bUpdInfo Then
                CurrMatrixName = p_sName
            End If

        End If

        UpdCtrlsMatrixName(p_tnMatrix)

    End Sub

    ' ----------------------------------------
    ' CreateIPRSConvCtxtMnuStrip
    '
    ' Créer le menu contextuel matrice
    ' ----------------------------------------
    Private Function CreateIPRSConvCtxtMnuStrip(ByVal p_tIPRSConvParams As GlobalDefs.IP_RS_CONVERTER_PARAMS_T) As ContextMenuStrip

        ' The strip's Tag carries the converter parameters, and IPRSConvCtxtMnuStrip_Click reads
        ' them back from the item's Owner. The "connect" item is renamed "disconnect" while this
        ' converter is linked, and both names go to the same handler.
        Dim cmsIPRSConvStrip As New ContextMenuStrip
        Dim mnuConnect As ToolStripMenuItem
        Dim mnuDelete As ToolStripMenuItem
        Dim mnuRename As ToolStripMenuItem

        ' Ajout du tag
        cmsIPRSConvStrip.Tag = p_tIPRSConvParams

        ' -----------------------------------------------------------------------------------------------

        ' Se connecter
        mnuConnect = New System.Windows.Forms.ToolStripMenuItem(g_tTranslations.m_smnuConnectConnectTxt, Nothing, Nothing, "connect")
        cmsIPRSConvStrip.Items.Add(mnuConnect)
        AddHandler mnuConnect.Click, AddressOf IPRSConvCtxtMnuStrip_Click

        ' -----------------------------------------------------------------------------------------------

        ' Renommer
        mnuRename = New System.Windows.Forms.ToolStripMenuItem(g_tTranslations.m_sRenameCtxtMnuTxt, Nothing, Nothing, "rename")
        cmsIPRSConvStrip.Items.Add(mnuRename)
        AddHandler mnuRename.Click, AddressOf IPRSConvCtxtMnuStrip_Click

        ' -----------------------------------------------------------------------------------------------

        ' Supprimer
        mnuDelete = New System.Windows.Forms.ToolStripMenuItem(g_tTranslations.m_sDeleteCtxtMnuTxt, Nothing, Nothing, "delete")
        cmsIPRSConvStrip.Items.Add(mnuDelete)
        AddHandler mnuDelete.Click, AddressOf IPRSConvCtxtMnuStrip_Click

        ' -----------------------------------------------------------------------------------------------

        ' Retour
        Return cmsIPRSConvStrip

    End Function

    ''' <summary>
    ''' Renames a matrix node. The handler is subscribed in Main_Load, and UpdCtrlsHostSystem
    ''' removes it in export host mode and adds it again otherwise.
    ''' </summary>
    Private Sub tvModules_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs)

        Dim tnModuleInfos As TreeNode = tvModules.HitTest(e.X, e.Y).Node
        Dim sName As String = ""
        Dim tNameCapture As JalsaVik.NameCapture

        ' Vérifier le type de noeud (matrice ?)
        If tnModuleInfos.Tag <> TV_NODE_TYPE_T.TV_NODE_TYPE_MATRIX Then Exit Sub

        tNameCapture = New JalsaVik.NameCapture(g_tTranslations.m_sMatrixNameTxt, tnModuleInfos.Text, g_tCurrLanguage, 16, 7, False)

        tNameCapture.ShowDialog()

        ' Nothing changes unless GetName reports a confirmed name.
        If tNameCapture.GetName(sName) Then SetModuleName(tnModuleInfos, sName)

    End Sub

    ' ----------------------------------------
    ' AddMatrixInfo
    '
    ' Ajout de la matrice connectée
    ' ----------------------------------------
    Private Sub AddMatrixInfo(ByVal p_tMatrixInfos As XX3XXXDefs.XX3XXX_INFOS_T, ByVal p_bConnected As Boolean)

        ' Nouveaux noeuds
        Dim tnMatrixInfoName As New TreeNode(p_tMatrixInfos.m_sName)

        If p_bConnected Then
            tnMatrixInfoName.ImageKey = "AlbevoConnected"
        Else
            tnMatrixInfoName.ImageKey = "AlbevoDisconnected"
        End If

        tnMatrixInfoName.SelectedImageKey = tnMatrixInfoName.ImageKey

        ' Affichage du type de la matrice
        Dim tnMatrixInfoType As New TreeNode((g_tTranslations.m_sMatrixTypeShortTxt & ": "))

        If p_bConnected Then
            tnMatrixInfoType.Text &= GetCurrXX3XXXTypeTxt()
        Else
            tnMatrixInfoType.Text &= g_tTranslations.m_sNATxt
        End If

        tnMatrixInfoType.ImageKey = "Info"
        tnMatrixInfoType.SelectedImageKey = tnMatrixInfoType.ImageKey

        tnMatrixInfoName.Nodes.Add(tnMatrixInfoType)

        ' Affichage de l'id de la matrice
        Dim tnMatrixId As New TreeNode((g_tTranslations.m_sMatrixIdTxt & ": "))
        tnMatrixId.Text &= GetCurrXX3XXXIdTxt()
        tnMatrixId.ImageKey = "Info"
        tnMatrixId.SelectedImageKey = tnMatrixId.ImageKey

        tnMatrixInfoName.Nodes.Add(tnMatrixId)

        ' Affichage du firmware
        Dim tnMatrixFirmware As New TreeNode((g_tTranslations.m_sMatrixFirmwareTxt & ": "))
        tnMatrixFirmware.Text &= Me.CurrMatrixFirmware
        tnMatrixFirmware.ImageKey = "Info"
        tnMatrixFirmware.SelectedImageKey = tnMatrixFirmware.ImageKey

        tnMatrixInfoName.Nodes.Add(tnMatrixFirmware)

        ' Affichage du nombre d'entrées audio
        Dim tnInputsNb As New TreeNode((g_tTranslations.m_sMatrixInputsTxt & ": " & Convert.ToByte(Me.GetCurrXX3XXXNbAudioIns).ToString))
        tnInputsNb.ImageKey = "Info"
        tnInputsNb.SelectedImageKey = tnInputsNb.ImageKey

        tnMatrixInfoName.Nodes.Add(tnInputsNb)

        ' Affichage du nombre de sorties audio
        Dim tnOutputsNb As New TreeNode((g_tTranslations.m_sMatrixOutputsTxt & ": " & Convert.ToByte(Me.GetCurrXX3XXXNbAudioOuts).ToString))
        tnOutputsNb.ImageKey = "Info"
        tnOutputsNb.SelectedImageKey = tnOutputsNb.ImageKey

        tnMatrixInfoName.Nodes.Add(tnOutputsNb)

        ' Affichage du nombre de GPIs
        Dim tnGPIsNb As New TreeNode((g_tTranslations.m_sGPIsTxt & ": " & Convert.ToByte(Me.GetCurrXX3XXXNbAudioIns).ToString))
        tnGPIsNb.ImageKey = "Info"
        tnGPIsNb.SelectedImageKey = tnGPIsNb.ImageKey

        tnMatrixInfoName.Nodes.Add(tnGPIsNb)

        ' Affichage du nombre de GPOs
        Dim tnGPOsNb As New TreeNode((g_tTranslations.m_sGPOsTxt & ": " & Convert.ToByte(Me.GetCurrXX3XXXNbAudioOuts).ToString))
        tnGPOsNb.ImageKey = "Info"
        tnGPOsNb.SelectedImageKey = tnGPOsNb.ImageKey

        tnMatrixInfoName.Nodes.Add(tnGPOsNb)

        ' Affichage du type de carte supplémentaire
        Dim tnExtensionCardType As New TreeNode((g_tTranslations.m_sExtensionTxt & ": " & Me.GetCurrXX3XXXExtensionCardTypeTxt()))
        tnExtensionCardType.ImageKey = "Info"
        tnExtensionCardType.SelectedImageKey = tnExtensionCardType.ImageKey

        tnMatrixInfoName.Nodes.Add(tnExtensionCardType)

        ' Ajouter le noeud à la liste
        tvMatrixInfo.Nodes.Add(tnMatrixInfoName)

        ' Déplier et actualiser la liste
        tvMatrixInfo.ExpandAll()
        tvMatrixInfo.Refresh()

    End Sub

    Private Sub ClearMatrixInfo()

        ' Vérifier la liste des infos 
        If tvMatrixInfo.Nodes.Count <= 0 Then Exit Sub

        tvMatrixInfo.Nodes.Clear()
        tvMatrixInfo.Refresh()

    End Sub

    ''' <summary>
    ''' Rebuilds g_tIPComParamsList from the tree and saves it. Nodes whose text does not parse as
    ''' "alias (ip:port)", such as matrix nodes, are skipped. The registry therefore mirrors the
    ''' converter nodes in tree order.
    ''' </summary>
    Private Sub UpdRegistryIPRSComParams()

        Dim nIndex As Byte
        Dim tIPComParams As New GlobalDefs.IP_RS_CONVERTER_PARAMS_T

        g_tIPComParamsList.Clear()

        ' Ajouter tous les paramètres de module / IPRS
        If tvModules.Nodes.Count > 0 Then

            For nIndex = 0 To tvModules.Nodes.Count - 1

                ' Extration des informations IP/RS
                If Not JalsaVik.IPRSConvParamsCapture.ExtractIPComParamsFromTxt(tvModules.Nodes.Item(nIndex).Text, tIPComParams) Then Continue For

                ' Ajouter le paramètre au registre
                g_tIPComParamsList.Add(tIPComParams)

            Next

        End If

        ' Sauvegarder les paramètres de communication IP (IP convertisseurs IPRS)
        MyRegistry.SaveIPComParams(g_tIPComParamsList)

    End Sub

#End Region ' Internal Functions

#Region "UI FUNCTIONS"

#Region " Status Bar Ctrls "

    Private Sub SetTextLblComState(ByVal p_sText As String)

        lblComState.Text = p_sText

    End Sub

    Private Sub SetBackColorLblComState(ByVal p_tBackColor As Color)

        If lblComState.BackColor <> p_tBackColor Then
            lblComState.BackColor = p_tBackColor
        End If

    End Sub

    Private Sub SetTextLblMatrixInfos(ByVal p_sText As String)

        lblMatrixInfos.Text = p_sText

    End Sub

    Private Sub SetTextLblMatrixComType(ByVal p_sText As String)

        lblComType.Text = p_sText

    End Sub

#End Region ' Status Bar Ctrls

#Region " Nouveau Menu "

    Private Sub SetStateNewMenu(ByVal p_bEnabled As Boolean)

        If mnuNew.Enabled <> p_bEnabled Then mnuNew.Enabled = p_bEnabled

    End Sub


#End Region ' Nouveau Menu

#Region "Close Menu"

    Private Sub SetStateCloseMenu(ByVal p_bEnabled As Boolean)

        If mnuClose.Enabled <> p_bEnabled Then mnuClose.Enabled = p_bEnabled

    End Sub

#End Region 'Close Menu

#Region " Connect Menu "

    Private Sub SetTextConnectMenu(ByVal p_sText As String)

        mnuConnect.Text = p_sText

    End Sub

#End Region ' Connect Menu

#Region " COM Menu "

    ''' <summary>
    ''' Disabled while connected (see UpdCtrlsComState). This is what keeps mnuComi_Click and
    ''' mnuIP_Click from switching the link in use.
    ''' </summary>
    Private Sub SetStateComMenu(ByVal p_bEnabled As Boolean)

        If mnuCom.Enabled <> p_bEnabled Then mnuCom.Enabled = p_bEnabled
        If mnuRS232.Enabled <> p_bEnabled Then mnuRS232.Enabled = p_bEnabled
        If mnuIP.Enabled <> p_bEnabled Then mnuIP.Enabled = p_bEnabled

    End Sub

#End Region ' COM Menu

#Region " Filter Menu "

    Private Sub SetVisibleFilterMenu(ByVal p_bVisible As Boolean)

        If mnuFilter.Visible <> p_bVisible Then mnuFilter.Visible = p_bVisible

    End Sub


    ''' <summary>
    ''' Does nothing unless /filter made the menu visible. An enable request takes effect only for a
    ''' 16-output matrix, while a disable request always applies. When omitted, p_tNbAudioOuts is
    ''' the enum's zero value.
    ''' </summary>
    Private Sub SetStateFilterMenu(ByVal p_bEnabled As Boolean, Optional ByVal p_tNbAudioOuts As XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T = Nothing)

        If mnuFilter.Visible Then

            If p_bEnabled And p_tNbAudioOuts <> XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_16 Then Exit Sub
            If mnuFilter.Enabled <> p_bEnabled Then mnuFilter.Enabled = p_bEnabled

        End If

    End Sub

#End Region 'Filter Menu

#Region " Module Ctrls "

    Private Sub SetStateTabModule(ByVal p_bVisible As Boolean)

        If tabModule.Visible <> p_bVisible Then tabModule.Visible = p_bVisible

    End Sub

    ''' <summary>
    ''' Shows the large centred label over pnlModule while the tabs are hidden, during loading or
    ''' resizing. Refresh repaints it at once because the caller may keep the UI thread busy.
    ''' </summary>
    Private Sub SetStateInfos(ByVal p_bVisible As Boolean, ByVal p_sText As String)

        m_txtInfos.Text = p_sText

        If m_txtInfos.Visible <> p_bVisible Then m_txtInfos.Visible = p_bVisible

        Me.pnlModule.Refresh()

    End Sub

#End Region ' Module Ctrls

#End Region ' UI FUNCTIONS

#Region " Accesseur / Mutateur / Propriétés "

    Public Property g_bConnected() As Boolean
        Get
            Return m_bConnected
        End Get
        Set(ByVal value As Boolean)
            m_bConnected = value
        End Set
    End Property

    Public Property g_bActionInProgr() As Boolean
        Get
            Return m_bActionInProgr
        End Get
        Set(ByVal value As Boolean)
            m_bActionInProgr = value
        End Set
    End Property

    ''' <summary>
    ''' For example, major 1 and minor 5 give "v1.05"; minor is padded to two digits.
    ''' </summary>
    Public ReadOnly Property CurrMatrixFirmware() As String
        Get
            If Not g_bConnected Then
                Return m_tTranslations.m_sNATxt
            End If
            Return "v" & _tCurrXX3XXXParams.m_tProperties.m_tFirmware.m_nMajor.ToString & "." & _tCurrXX3XXXParams.m_tProperties.m_tFirmware.m_nMinor.ToString.PadLeft(2, "0"c)
        End Get
    End Property

    ''' <summary>
    ''' Parses the same digits as a number with the invariant culture, so major 1 and minor 58 give
    ''' 1.58. Returns 0 when disconnected.
    ''' </summary>
    Public ReadOnly Property CurrMatrixFirmwareDouble() As Double
        Get

            Dim retValue As Double = 0

            If g_bConnected Then
                Double.TryParse(_tCurrXX3XXXParams.m_tProperties.m_tFirmware.m_nMajor.ToString & "." & _tCurrXX3XXXParams.m_tProperties.m_tFirmware.m_nMinor.ToString.PadLeft(2, "0"c), NumberStyles.Float, CultureInfo.InvariantCulture, retValue)
            End If

            Return retValue
        End Get
    End Property

    ''' <summary>
    ''' False only for a connected matrix below firmware 1.58, such as 1.57. With no matrix
    ''' connected it reports True.
    ''' </summary>
    Public ReadOnly Property CurrMatrixCrystalSupport() As Boolean
        Get

            Dim retValue As Boolean = True
            If g_bConnected AndAlso CurrMatrixFirmwareDouble < 1.58 Then
                retValue = False
            End If

            Return retValue
        End Get
    End Property
    Public ReadOnly Property CurrMatrixType() As GlobalDefs.MATRIX_TYPE_T
        Get
            Return _tCurrXX3XXXParams.m_tProperties.m_tType
        End Get
    End Property
    Public Function GetCurrXX3XXXTypeTxt() As String

        Return g_tTranslations.m_sMatrixTypeTxt(_tCurrXX3XXXParams.m_tProperties.m_tType)

    End Function
    Public Function GetCurrXX3XXXId() As UInt32

        Return _tCurrXX3XXXParams.m_tProperties.m_nId

    End Function
    ''' <summary>
    ''' Shows the low 16 bits, a space, then the high 16 bits, both in decimal. For example, id
    ''' &amp;H00020001 gives "1 2".
    ''' </summary>
    Public Function GetCurrXX3XXXIdTxt() As String

        If Not g_bConnected Then Return g_tTranslations.m_sNATxt

        Return Convert.ToUInt16(_tCurrXX3XXXParams.m_tProperties.m_nId And &HFFFFL).ToString & " " & Convert.ToUInt16((_tCurrXX3XXXParams.m_tProperties.m_nId And &HFFFF0000) >> 16).ToString

    End Function
    Public Function GetCurrXX3XXXNbAudioIns() As XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T

        Return _tCurrXX3XXXParams.m_tConfig.m_tNbAudioIns

    End Function
    Public Function GetCurrXX3XXXNbAudioOuts() As XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T

        Return _tCurrXX3XXXParams.m_tConfig.m_tNbAudioOuts

    End Function
    Public Function GetCurrXX3XXXExtensionCardType() As XX3XXXDefs.XX3XXX_EXTENSION_CARD_TYPE_T

        Return _tCurrXX3XXXParams.m_tConfig.m_tExtensionCardType

    End Function
    Public Function GetCurrXX3XXXExtensionCardTypeTxt() As String

        Return g_tTranslations.m_sExtCardTypeTxt(GetCurrXX3XXXExtensionCardType())

    End Function
    ''' <summary>
    ''' States other than the three listed show m_sUnknownTxt.
    ''' </summary>
    Public Function GetCurrXX3XXXOutTestSignalStateTxt(ByVal p_nOutIndex As Byte) As String

        Select Case _tCurrXX3XXXParams.m_tAudioOutputs(p_nOutIndex).m_tSignalTestState

            Case XX3XXXDefs.SIGNAL_TEST_STATE_T.STS_OFF

                Return g_tTranslations.m_sOnOffTxt(0)

            Case XX3XXXDefs.SIGNAL_TEST_STATE_T.STS_1_KHZ

                Return g_tTranslations.m_sTestSignal_1kHz_ActiveTxt

            Case XX3XXXDefs.SIGNAL_TEST_STATE_T.STS_18_KHZ

                Return g_tTranslations.m_sTestSignal_18kHz_ActiveTxt

        End Select

        Return g_tTranslations.m_sUnknownTxt

    End Function

    Public Property g_tCurrLanguage() As GlobalDefs.LANGUAGE_T
        Get
            Return m_tCurrLanguage
        End Get
        Set(ByVal value As GlobalDefs.LANGUAGE_T)
            m_tCurrLanguage = value
        End Set
    End Property
    Public ReadOnly Property g_tTranslations() As Translations
        Get
            Return m_tTranslations
        End Get
    End Property

    ''' <summary>
    ''' UpdCtrlsHostSystem runs only on a real change of host type.
    ''' </summary>
    Public Property CurrHostSystemType() As XX3XXXDefs.DN3816_HOST_SYSTEM_TYPE_T
        Get
            Return _tCurrHostSystemType
        End Get
        Set(ByVal p_New As XX3XXXDefs.DN3816_HOST_SYSTEM_TYPE_T)

            ' Vérifier le changement
            If p_New = _tCurrHostSystemType Then Exit Property

            ' Modifier la valeur
            _tCurrHostSystemType = p_New

            ' Updater l'affichage
            UpdCtrlsHostSystem()

        End Set
    End Property

    Public Property g_tComType() As GlobalDefs.COM_TYPE_T
        Get
            Return m_tComType
        End Get
        Set(ByVal value As GlobalDefs.COM_TYPE_T)
            m_tComType = value
        End Set
    End Property
    Public Property g_nComPortNum() As Byte
        Get
            Return m_nComPortNum
        End Get
        Set(ByVal value As Byte)
            m_nComPortNum = value
        End Set
    End Property
    Public Property g_tIPComParamsList() As ArrayList
        Get
            Return m_tIPComParamsList
        End Get
        Set(ByVal value As ArrayList)
            m_tIPComParamsList = value
        End Set
    End Property
    Public Property CurrMatrixName() As String
        Get
            Return _tCurrXX3XXXParams.m_tInfos.m_sName
        End Get
        Set(ByVal value As String)
            _tCurrXX3XXXParams.m_tInfos.m_sName = value
        End Set
    End Property
    Public ReadOnly Property CurrMatrixParams() As XX3XXXDefs.XX3XXX_PARAMS_T
        Get
            Return _tCurrXX3XXXParams
        End Get
    End Property
    Public ReadOnly Property TabPageControl() As CTabControl
        Get
            Return _tCTabControl
        End Get
    End Property

#End Region ' Accesseur / Mutateur / Propriétés

#Region " Event Handlers "

#Region " Menu / Files "

    ''' <summary>
    ''' The NB_AUDIO enums are used as raw counts. mnuNewMatrix_Click passes Convert.ToByte("8") and
    ''' Convert.ToByte("16") for an 8x16 matrix, and AddMatrixInfo and LoadConfig print
    ''' Convert.ToByte of the enum. Each member's value must therefore equal its channel count. The
    ''' default is 8 inputs and 16 outputs.
    ''' </summary>
    Private Sub InitCurrMatrixParams(Optional ByVal p_tNbAudioIns As XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T = XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_8, _
                                     Optional ByVal p_tNbAudioOuts As XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T = XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_16)

        ' Initialisation des paramètres courants de la XX3XXX
        _tCurrXX3XXXParams.Initialize(p_tNbAudioIns, p_tNbAudioOuts)

    End Sub

    ''' <summary>
    ''' Refreshes _tCurrXX3XXXParams before a save or an HTML export. In export host mode, when
    ''' p_IsExport is True, the parameters are read again from the matrix. The selected tab's
    ''' polling is stopped around that request. With no tab selected, GetTabControlByIndex returns
    ''' Nothing and nothing is refreshed.
    ''' </summary>
    Private Sub GetCurrXX3XXXParams(Optional ByVal p_IsExport As Boolean = True)

        If p_IsExport And _tCurrHostSystemType = XX3XXXDefs.DN3816_HOST_SYSTEM_TYPE_T.DN3816_HOST_SYSTEM_MULTIDNSUPERVISION Then

            Dim CurrCTabPolling As CTabPolling

            CurrCTabPolling = GetTabControlByIndex(tabModule.SelectedIndex)

            If CurrCTabPolling Is Nothing Then Exit Sub

            ' Inhiber la communication avec la matrice
            CurrCTabPolling.StopPolling()

            ' A failed import keeps the previous parameters. Polling restarts either way.
            If m_tImpExpModParams.REQImportModParams() Then
                _tCurrXX3XXXParams.Initialize(m_tImpExpModParams.CurrMatrixParams, True)
            End If

            ' Permettre la communication avec la matrice
            CurrCTabPolling.StartPolling()

        Else

            ' The bounds are fixed at 8 inputs (0 to 7) and 16 outputs (0 to 15) whatever the
            ' matrix size. The parameter arrays and the Control tab must provide that many
            ' entries.
            Dim i As Byte

            ' Etat fenetre Controle
            For i = 0 To 7
                _tCurrXX3XXXParams.m_tAudioInputs(i).Initialize(_tCTabControl.GetAudioInputParams(i))
            Next

            ' Traitement sur les sorties
            For i = 0 To 15
                _tCurrXX3XXXParams.m_tAudioOutputs(i).Initialize(_tCTabControl.GetAudioOutputParams(i))
            Next

        End If


    End Sub

    ''' <summary>
    ''' Creates an offline matrix from the menu text. "6x4" splits on "x" into 6 inputs and 4
    ''' outputs, so these items' Text must keep the NxM form. Any open link is closed first, and the
    ''' host is set to local.
    ''' </summary>
    Private Sub mnuNewMatrix_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        mnuNew8x16Matrix.Click, _
        mnuNew8x8Matrix.Click, _
        mnuNew4x4Matrix.Click, _
        mnuNew6x4Matrix.Click

        ' Déclaration des variales
        Dim mnuMenuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim sNbAudioIOs() As String = mnuMenuItem.Text.Split(New Char() {"x"c})
        Dim tnMatrix As TreeNode

        ' Cacher les onglets
        SetStateTabModule(False)

        ' Vider l'affichage
        ClearModsList()
        ClearMatrixInfo()

        ' Mise à jour de la connexion
        If g_bConnected Then

            'close com
            CloseCom()

        End If

        ' Set Host
        CurrHostSystemType = XX3XXXDefs.DN3816_HOST_SYSTEM_TYPE_T.DN3816_HOST_SYSTEM_NONE

        ' Initialisation du matrice courante
        InitCurrMatrixParams(System.Convert.ToByte(sNbAudioIOs(0)), System.Convert.ToByte(sNbAudioIOs(1)))

        ' Mise à jour de l'affichage
        SetStateCloseMenu(True)
        ' While an offline matrix is open, the COM, connect and filter menus stay disabled.
        ' mnuClose_Click restores them.
        SetStateComMenu(False)
        SetStateFilterMenu(False)
        mnuConnect.Enabled = False

        ' Ajout de a nouvelle matrice
        tnMatrix = Nothing
        ' g_bConnected is False here, so the node gets the disconnected icon and a context menu
        ' without resizing.
        AddNewMatrixTreeNode(g_bConnected, _tCurrXX3XXXParams.m_tConfig, _tCurrXX3XXXParams.m_tInfos, tnMatrix, Nothing)
        tnMatrix.ContextMenuStrip = CreateMatrixCtxtMnuStrip(tnMatrix, g_bConnected, _tCurrXX3XXXParams.m_tConfig, _tCurrXX3XXXParams.m_tProperties)
        tnMatrix.ContextMenuStrip.Tag = tnMatrix

        ' Mise à jour de l'affichage
        UpdCtrlsAfterImpExp(True)

    End Sub

    ''' <summary>
    ''' Drops the offline matrix and re-enables the link menus. In IP mode the converter list is
    ''' rebuilt, since ClearModsList removed it.
    ''' </summary>
    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click

        ' Cacher les onglets
        SetStateTabModule(False)

        ' Initialisation de l'affichage
        ClearModsList()
        ClearMatrixInfo()

        ' Mise à jour de l'affichage
        SetStateCloseMenu(False)
        SetStateComMenu(True)
        mnuConnect.Enabled = True

        ' Initialisation de la liste IP/RS
        InitCtrlIPRSConvList()

    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click

        ' Fermer le port COM
        If g_bConnected Then
            CloseCom()
        End If

        ' Quitter l'application
        Me.Close()

    End Sub

#End Region ' Menu / Files

#Region " Import / Export Matrix Parameters "

    ''' <summary>
    ''' Called once the matrix parameters have been read. In IP mode the converter's "connect" item
    ''' becomes "disconnect", and the matrix node is the converter's first child. In RS232 mode it
    ''' is the first root node. The matrix context menu is rebuilt because its resizing choices
    ''' depend on the configuration just read.
    ''' </summary>
    Public Sub OnIndImportMatrixParams(ByVal p_tXX3XXXParams As XX3XXXDefs.XX3XXX_PARAMS_T)

        Dim tnLoop As TreeNode = Nothing

        ' Sauvegarde la nouvelle configuration
        _tCurrXX3XXXParams.Initialize(p_tXX3XXXParams, True)

        If g_tComType = GlobalDefs.COM_TYPE_T.COM_TYPE_IP Then

            Dim tnIPRSConv As TreeNode = GetIPRSConvTreeNode(m_tSelectIPRSConvParams)

            If tnIPRSConv Is Nothing Then Exit Sub

            tnIPRSConv.ContextMenuStrip.Items.Item("connect").Text = g_tTranslations.m_smnuConnectDisconnectTxt
            tnIPRSConv.ContextMenuStrip.Items.Item("connect").Name = "disconnect"
            tnLoop = tnIPRSConv.FirstNode
        Else
            tnLoop = tvModules.Nodes.Item(0)
        End If


        ' Mise à jour du menu contextuels 
        tnLoop.ContextMenuStrip = CreateMatrixCtxtMnuStrip(tnLoop, g_bConnected, _tCurrXX3XXXParams.m_tConfig, _tCurrXX3XXXParams.m_tProperties)
        tnLoop.ContextMenuStrip.Tag = tnLoop

        ' Mise à jour de l'affichage
        UpdCtrlsAfterImpExp(True)

    End Sub

    Public Sub OnErrImportMatrixParams()

        ' Afficher l'erreur
        ShowErrMsgBox(g_tCurrLanguage, m_tTranslations.m_sImportMatrixParamsErrTxt)

        ' Mise à jour de l'affichage
        UpdCtrlsAfterImpExp(False)

    End Sub

    ''' <summary>
    ''' On success the tabs are shown on Control, the info tree is filled and the node name is
    ''' synced. On failure the link is closed and the node being loaded is forgotten.
    ''' </summary>
    Public Sub UpdCtrlsAfterImpExp(ByVal p_bSuccess As Boolean)

        ' Afficher les onglets
        SetStateTabModule(p_bSuccess)

        If p_bSuccess Then

            ' Afficher l'onglet de contrôle
            Me.tabModule.SelectedTab = Me.tabControl
            Me._tCTabControl.TabEnter()
            ' The Groups page gives the groups the display names that the other tabs list
            Me.g_tCTabGroups.UpdCtrls()

            ' Afficher les informations complémentaires de la matrice
            AddMatrixInfo(_tCurrXX3XXXParams.m_tInfos, g_bConnected)

            ' MAJ Name
            If m_tnCurrXX3XXX IsNot Nothing Then SetModuleName(m_tnCurrXX3XXX, CurrMatrixName)

        Else

            'Close Com
            CloseCom()

            'Update Ctrls Com State
            UpdCtrlsComState()

            m_tnCurrXX3XXX = Nothing

        End If

    End Sub

    ''' <summary>
    ''' The file's parameters become current only here: after the matrix accepted them, or directly
    ''' when offline (see LoadConfig).
    ''' </summary>
    Public Sub OnIndExportMatrixParams()

        ' Sauvegarde la nouvelle configuration
        _tCurrXX3XXXParams.Initialize(m_tNextXX3XXXParams, False)

        ' Mise à jour de l'affichage
        UpdCtrlsAfterImpExp(True)

    End Sub

    Public Sub OnErrExportMatrixParams()

        ' Afficher l'erreur
        ShowErrMsgBox(g_tCurrLanguage, g_tTranslations.m_sExportMatrixParamsErrTxt)

        ' Mise à jour de l'affichage
        UpdCtrlsAfterImpExp(False)

    End Sub

    ''' <summary>
    ''' The tab selection is cleared before the matrix is read. UpdCtrlsAfterImpExp selects Control
    ''' again on success.
    ''' </summary>
    Private Sub ImportModParams()

        ' Mise à jour des onglets
        tabModule.SelectedIndex = -1

        ' REQ IMPORT
        Dim bSuccess As Boolean = m_tImpExpModParams.REQImportModParams()

        If bSuccess Then
            OnIndImportMatrixParams(m_tImpExpModParams.CurrMatrixParams)
        Else
            OnErrImportMatrixParams()
        End If

    End Sub

#End Region ' Import / Export Matrix Parameters

#Region " COM Handlers "

    ''' <summary>
    ''' Menu checks and the status label follow g_tComType. In IP mode Matrix &gt; Connect is hidden
    ''' and the tree gets the add-converter menu, because each converter is linked from its own
    ''' context menu. RS232 disposes that menu. A port outside 1 to 4 leaves every COM item
    ''' unchecked.
    ''' </summary>
    Private Sub UpdCtrlsComType()

        Dim sComType As String = ""

        ' Change Com
        mnuRS232.Checked = False
        mnuCom1.Checked = False
        mnuCom2.Checked = False
        mnuCom3.Checked = False
        mnuCom4.Checked = False

        ' Vérification du type de communication
        Select Case g_tComType

            Case GlobalDefs.COM_TYPE_T.COM_TYPE_RS232

                ' Libellé
                sComType = g_tTranslations.m_sRS232ComTypeText.Replace("%sPortComNum%", g_nComPortNum.ToString())

                ' Menus
                mnuRS232.Checked = True

                Select Case g_nComPortNum

                    Case 1

                        mnuCom1.Checked = True

                    Case 2

                        mnuCom2.Checked = True

                    Case 3

                        mnuCom3.Checked = True

                    Case 4

                        mnuCom4.Checked = True

                End Select

                mnuIP.Checked = False

                ' ContextMenu
                If tvModules.ContextMenuStrip IsNot Nothing Then
                    tvModules.ContextMenuStrip.Dispose()
                    tvModules.ContextMenuStrip = Nothing
                End If

                mnuConnect.Visible = True
            Case GlobalDefs.COM_TYPE_T.COM_TYPE_IP

                ' Libellé
                sComType = g_tTranslations.m_sIPComTypeText

                ' Menus
                mnuIP.Checked = True

                ' ContextMenu
                tvModules.ContextMenuStrip = CreateAddIPRSInterfaceCtxtMnuStrip

                mnuConnect.Visible = False

        End Select

        ' Affichage
        SetTextLblMatrixComType(sComType)

    End Sub

    Public Sub UpdCtrlComStateColor(ByVal p_tComState As GlobalDefs.COM_STATE_T)

        Select Case p_tComState

            ' Etat OK
            Case GlobalDefs.COM_STATE_T.COM_STATE_CONNECTED_NO_RETRY
                SetBackColorLblComState(Color.Chartreuse)

                ' Etat Chargement
            Case GlobalDefs.COM_STATE_T.COM_STATE_CONNECTED_RETRY
                SetBackColorLblComState(Color.Yellow)

                ' Etat Erreur
            Case GlobalDefs.COM_STATE_T.COM_STATE_DISCONNECTED
                SetBackColorLblComState(Color.OrangeRed)

        End Select

        ' Actualiser l'affichage
        oStatusStrip.Refresh()

    End Sub

    ''' <summary>
    ''' Also disables the COM choice while connected, and re-checks the filter menu against the
    ''' current output count.
    ''' </summary>
    Private Sub UpdCtrlsComState()

        ' Etat fermé
        Dim sCtrlsAction As String = ""
        Dim sComState As String = ""

        If g_bConnected Then

            ' Etat Connecté
            sComState = g_tTranslations.m_slblComStateConnectedTxt

            ' Action
            sCtrlsAction = g_tTranslations.m_smnuConnectDisconnectTxt

        Else

            ' Etat Déconnecté
            sComState = g_tTranslations.m_slblComStateDisconnectedTxt

            ' Action
            sCtrlsAction = g_tTranslations.m_smnuConnectConnectTxt

        End If

        ' Etat des connections
        SetTextLblComState(sComState)

        ' Affichage des actions sur les menus
        SetTextConnectMenu(sCtrlsAction)

        If g_bConnected Then

            ' Connect Succeed => Always Green State
            UpdCtrlComStateColor(GlobalDefs.COM_STATE_T.COM_STATE_CONNECTED_NO_RETRY)

        Else

            ' Se déconnecter => BackGround Color Rouge (ERROR Color)
            UpdCtrlComStateColor(GlobalDefs.COM_STATE_T.COM_STATE_DISCONNECTED)

            ' Effacer les informations sur les matrices
            SetTextLblMatrixInfos("")

        End If

        ' Enable / Disable Com Menu
        SetStateComMenu(Not g_bConnected)

        SetStateFilterMenu(g_bConnected, _tCurrXX3XXXParams.m_tConfig.m_tNbAudioOuts)

        oStatusStrip.Refresh()

    End Sub

    ''' <summary>
    ''' The port number comes from the item's Tag, "1" to "4" in the designer. Switching saves the
    ''' type and port to the registry and empties the tree.
    ''' </summary>
    Private Sub mnuComi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCom1.Click, mnuCom2.Click, mnuCom3.Click, mnuCom4.Click

        Dim mnuMenuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim nComPortNum As Byte = Convert.ToByte(mnuMenuItem.Tag)

        ' Vérifier le changement
        If g_tComType = GlobalDefs.COM_TYPE_T.COM_TYPE_RS232 And g_nComPortNum = nComPortNum Then Exit Sub

        ' Changement du type de communication
        g_tComType = GlobalDefs.COM_TYPE_T.COM_TYPE_RS232
        g_nComPortNum = nComPortNum

        ' Sauvegarder le choix du port de la communication
        MyRegistry.SaveComType(g_tComType)
        MyRegistry.SaveRS232ComParams(g_nComPortNum)

        ' MAJ de la liste
        ClearModsList()

        ' Updater l'affichage
        UpdCtrlsComType()

    End Sub


    ''' <summary>
    ''' The converter nodes are rebuilt from g_tIPComParamsList without writing it back.
    ''' </summary>
    Private Sub mnuIP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuIP.Click

        ' Verifier le changement
        If g_tComType = GlobalDefs.COM_TYPE_T.COM_TYPE_IP Then Exit Sub

        ' Changement du type de communication
        g_tComType = GlobalDefs.COM_TYPE_T.COM_TYPE_IP

        ' Sauvegarder le type de communication
        MyRegistry.SaveComType(g_tComType)

        ' Mise à jour de la liste des convertisseurs IP/RS
        InitCtrlIPRSConvList()

        ' Updater l'affichage
        UpdCtrlsComType()

    End Sub

#End Region ' COM Handlers

#Region " Tools Menu "

    ''' <summary>
    ''' Replaces the %sAppVersion%, %sAppName% and %sGX3016Index% placeholders in the translated
    ''' texts.
    ''' </summary>
    Private Sub UpdCtrlsTranlations()


        Me.Text = g_tTranslations.m_sMainWindowTxt.Replace("%sAppVersion%", GetCurrAppliSoftVersion())

        ' Menus
        mnuFile.Text = g_tTranslations.m_smnuFileTxt
        mnuNew.Text = g_tTranslations.m_smnuNewTxt
        mnuClose.Text = g_tTranslations.m_sCloseTxt
        mnuExit.Text = g_tTranslations.m_smnuExitTxt
        mnuMatrix.Text = g_tTranslations.m_smnuMatrixTxt
        mnuConnect.Text = g_tTranslations.m_smnuConnectTxt
        mnuSettings.Text = g_tTranslations.m_smnuSettingsTxt
        mnuCom.Text = g_tTranslations.m_smnuComTxt
        mnuLanguage.Text = g_tTranslations.m_smnuLanguageTxt
        mnuEnglish.Text = g_tTranslations.m_smnuEnglishTxt
        mnuFrench.Text = g_tTranslations.m_smnuFrenchTxt
        mnuSpanish.Text = g_tTranslations.m_smnuSpanishTxt
        mnuHelp.Text = g_tTranslations.m_smnuHelpTxt
        mnuContents.Text = g_tTranslations.m_smnuContentsTxt
        Dim appInfo As New clsAppInfo
        mnuAbout.Text = g_tTranslations.m_smnuAboutTxt.Replace("%sAppName%", appInfo.Title)
        mnuPassword.Text = g_tTranslations.m_smnuPasswordTxt

        ' Onglets contrôleurs
        tabControl.Text = g_tTranslations.m_sControlTxt
        tabRouting.Text = g_tTranslations.m_sRoutingTxt
        tabSourceTypes.Text = g_tTranslations.m_sSourcesTypesTxt
        tabPriorities.Text = g_tTranslations.m_sPrioritiesTxt
        tabGroups.Text = g_tTranslations.m_sGroupsTxt
        tabGX3016_1_Keys.Text = g_tTranslations.m_sGX3016KeysTxt.Replace("%sGX3016Index%", "1")
        tabGX3016_2_Keys.Text = g_tTranslations.m_sGX3016KeysTxt.Replace("%sGX3016Index%", "2")
        tabGPIs.Text = g_tTranslations.m_sGPIsTxt
        tabGPOs.Text = g_tTranslations.m_sGPOsTxt

    End Sub

    Private Sub UpdCtrlsLanguage()

        If g_tCurrLanguage = GlobalDefs.LANGUAGE_T.LANGUAGE_FR Then

            mnuEnglish.Checked = False
            mnuFrench.Checked = True
            mnuSpanish.Checked = False

        ElseIf g_tCurrLanguage = GlobalDefs.LANGUAGE_T.LANGUAGE_ES Then

            mnuEnglish.Checked = False
            mnuFrench.Checked = False
            mnuSpanish.Checked = True

        Else

            mnuEnglish.Checked = True
            mnuFrench.Checked = False
            mnuSpanish.Checked = False

        End If

    End Sub

    ''' <summary>
    ''' Only the registry preference changes. Translations are loaded once in Main_Load, so the new
    ''' language applies after a restart.
    ''' </summary>
    Private Sub mnuEnglish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEnglish.Click

        ' Enregistrer la préférence
        MyRegistry.SaveLanguage(GlobalDefs.LANGUAGE_T.LANGUAGE_EN)

        If g_tCurrLanguage <> GlobalDefs.LANGUAGE_T.LANGUAGE_EN Then
            ShowInfoMsgBox(g_tCurrLanguage, g_tTranslations.m_sAppRestartLanguageInfoTxt)
        End If

    End Sub

    Private Sub mnuFrench_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFrench.Click
        ' Enregistrer la préférence
        MyRegistry.SaveLanguage(GlobalDefs.LANGUAGE_T.LANGUAGE_FR)

        If g_tCurrLanguage <> GlobalDefs.LANGUAGE_T.LANGUAGE_FR Then
            ShowInfoMsgBox(g_tCurrLanguage, g_tTranslations.m_sAppRestartLanguageInfoTxt)
        End If

    End Sub

    Private Sub mnuSpanish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSpanish.Click

        ' Enregistrer la préférence
        MyRegistry.SaveLanguage(GlobalDefs.LANGUAGE_T.LANGUAGE_ES)

        If g_tCurrLanguage <> GlobalDefs.LANGUAGE_T.LANGUAGE_ES Then
            ShowInfoMsgBox(g_tCurrLanguage, g_tTranslations.m_sAppRestartLanguageInfoTxt)
        End If

    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click

        Dim fAboutCapture As New About(g_tCurrLanguage)

        ' Attente de l'utilisateur
        fAboutCapture.ShowDialog()

    End Sub
    Private Sub mnuPassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPassword.Click

        Dim fPasswordCapture As New Password(g_tCurrLanguage)

        ' Attente de l'utilisateur
        fPasswordCapture.ShowDialog()

    End Sub

    ''' <summary>
    ''' Opens the help file with hh.exe from the startup folder. The file name is the upper-cased
    ''' language id followed by " Help Cc3816.chm", and the path is quoted because it can contain
    ''' spaces.
    ''' </summary>
    Private Sub mnuContents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContents.Click

        ' Affichage de l'aide
        Shell("hh.exe """ & Application.StartupPath & "\" & g_tTranslations.m_sLanguageIdTxt.ToUpper & " Help Cc3816.chm""", vbNormalFocus)

    End Sub

#End Region ' Tools Menu

#Region " Matrix List "

#Region " Context Menu "

    ''' <summary>
    ''' Relies on CreateMatrixCtxtMnuStrip putting Config first and naming its entries "save",
    ''' "load" and "htmlexport". Does nothing when no node is given.
    ''' </summary>
    Private Sub SetStateMatrixCtxtMnuStripItem(ByVal p_tnMatrix As TreeNode, _
                                               ByVal p_sItemName As String, ByVal p_bEnabled As Boolean)

        ' Déclaration des variables
        Dim mnuConfig As ToolStripMenuItem

        ' Vérifier l'existance du menu
        If p_tnMatrix Is Nothing Then Exit Sub

        ' MAJ Config
        mnuConfig = p_tnMatrix.ContextMenuStrip.Items.Item(0) ' Config

        ' Enable / Disable
        If mnuConfig.DropDownItems.Item(p_sItemName).Enabled <> p_bEnabled Then mnuConfig.DropDownItems.Item(p_sItemName).Enabled = p_bEnabled

    End Sub

    ' ----------------------------------------
    ' MatrixCtxtMnuStrip_Click
    '
    ' Click sur un item du menu contextuel matrice
    ' ----------------------------------------
    Private Sub MatrixCtxtMnuStrip_Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim mnuMenuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

        Select Case mnuMenuItem.Name

            Case "save"

                ' Sauvegarder la configuration
                SaveCurrConfig()

            ' The node is remembered before loading so that UpdCtrlsAfterImpExp can sync its name.
            ' It is cleared again if loading fails.
            Case "load"

                ' MAJ du noeud en traitement
                m_tnCurrXX3XXX = CType(mnuMenuItem.Tag, TreeNode)

                ' Chargement d'une configuration
                If Not LoadConfig() Then
                    m_tnCurrXX3XXX = Nothing
                    Exit Sub
                End If

            Case "htmlexport"

                ' Export de la configuration en HTML
                HtmlExportCurrConfig()

            ' Item text "8x8" gives 8 inputs and 8 outputs, and the Tag holds the matrix node.
            Case "resizing"

                ' Déclaration des variables
                Dim sNbAudioIOs() As String = mnuMenuItem.Text.Split(New Char() {"x"c})

                ResizeMatrix(System.Convert.ToByte(sNbAudioIOs(0)), System.Convert.ToByte(sNbAudioIOs(1)), CType(mnuMenuItem.Tag, TreeNode))

            ' Unlocking is a resize of the locked matrix to 8x16.
            Case "unlocking"

                ' Déclaration des variables
                Dim sNbAudioIOs() As String = {"8", "16"}

                ResizeMatrix(System.Convert.ToByte(sNbAudioIOs(0)), System.Convert.ToByte(sNbAudioIOs(1)), CType(mnuMenuItem.Tag, TreeNode))

        End Select

    End Sub

    ' ----------------------------------------
    ' IPRSConvCtxtMnuStrip_Click
    '
    ' Click sur un item du menu contextuel module / IPRS conv.
    ' ----------------------------------------
    Private Sub IPRSConvCtxtMnuStrip_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' Déclaration des variables
        Dim mnuMenuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        ' The converter parameters come from the owning strip's Tag, set when the strip was
        ' created. A missing Tag gives default parameters.
        Dim nTag As Object = mnuMenuItem.Owner.Tag
        Dim tIPRSConvParams As GlobalDefs.IP_RS_CONVERTER_PARAMS_T = If(nTag Is Nothing, New GlobalDefs.IP_RS_CONVERTER_PARAMS_T, CType(nTag, GlobalDefs.IP_RS_CONVERTER_PARAMS_T))
        Dim tnIPRSConv As TreeNode
        Dim tNameCapture As JalsaVik.IPRSConvParamsCapture
        Dim tnRenameIPRSConv As TreeNode

        ' Dispatch is by item Name, which switches between "connect" and "disconnect" as the link
        ' opens and closes. These literals must match CreateIPRSConvCtxtMnuStrip,
        ' OnIndImportMatrixParams, ClearMatrixList and ResizeMatrix.
        Select Case mnuMenuItem.Name

            ' ------------------------------------------------------------------------------------------
            Case "connect"

                ' Vérifier si convertisseur déjà connecté
                If g_bConnected Then

                    ' Convertisseur connecté
                    ' Récupérer le noeud en cours de connexionr
                    tnIPRSConv = GetIPRSConvTreeNode(m_tSelectIPRSConvParams)

                    ' When switching converters, the one in use first gets its "connect" item back
                    ' and its link is closed. Only then is the new converter selected and
                    ' connected.
                    If tnIPRSConv Is Nothing Then Exit Sub

                    ' Updater le menu de connexion IPRS
                    tnIPRSConv.ContextMenuStrip.Items.Item("disconnect").Text = g_tTranslations.m_smnuConnectConnectTxt
                    tnIPRSConv.ContextMenuStrip.Items.Item("disconnect").Name = "connect"

                    ' Fermer le port de connexion
                    CloseCom()

                End If

                ' Modifier le convertisseur en cours
                m_tSelectIPRSConvParams.Initialize(tIPRSConvParams)

                ' Se connecter
                InitCom()

                ' ------------------------------------------------------------------------------------------
            Case "disconnect"

                ' SE DECONNECTER -------------------------------------------------------------------------

                ' Vérifier si convertisseur connecté
                If g_bConnected Then

                    ' Convertisseur connecté
                    ' Récupérer le noeud en cours de connexionr
                    tnIPRSConv = GetIPRSConvTreeNode(m_tSelectIPRSConvParams)

                    If tnIPRSConv Is Nothing Then Exit Sub

                    ' Updater le menu de connexion IPRS
                    tnIPRSConv.ContextMenuStrip.Items.Item("disconnect").Text = g_tTranslations.m_smnuConnectConnectTxt
                    tnIPRSConv.ContextMenuStrip.Items.Item("disconnect").Name = "connect"

                    ' Fermer le port de connexion
                    CloseCom()

                End If

                ' ------------------------------------------------------------------------------------------
            Case "rename"

                ' RENOMMER ------------------------------------------------------------------------------

                ' Création de la fiche de capture pour changer le nom
                tNameCapture = New JalsaVik.IPRSConvParamsCapture(g_tCurrLanguage, tIPRSConvParams, False, False)

                If tNameCapture Is Nothing Then Exit Sub

                ' Attendre l'utilisateur
                tNameCapture.ShowDialog()

                ' Vérifier les informations capturées
                If Not tNameCapture.GetResult() Then Exit Sub

                ' Vérifier le changement
                If String.Compare(tNameCapture.GetIPRSConvParams().m_sAlias, tIPRSConvParams.m_sAlias) = 0 Then Exit Sub

                ' Récupérer le noeud
                tnRenameIPRSConv = GetIPRSConvTreeNode(tIPRSConvParams)

                If tnRenameIPRSConv Is Nothing Then Exit Sub

                ' Modifier le nom du noeud                                              
                tnRenameIPRSConv.Text = tNameCapture.GetIPRSConvParams().m_sAlias & " (" & tnRenameIPRSConv.Name & ")"
                tnRenameIPRSConv.ContextMenuStrip.Tag = tNameCapture.GetIPRSConvParams()

                ' Sauvegarder les paramétres de communication
                UpdRegistryIPRSComParams()

                ' ------------------------------------------------------------------------------------------
            Case "delete"

                ' SUPPRIMER -----------------------------------------------------------------------------

                ' Vérifier si on demande la suppression du module connecté
                If String.Compare(m_tSelectIPRSConvParams.m_sIPAddr, tIPRSConvParams.m_sIPAddr) = 0 And m_tSelectIPRSConvParams.m_nPort = tIPRSConvParams.m_nPort Then

                    ' Le module est en cours de connexion, impossible de le supprimer
                    ShowErrMsgBox(g_tCurrLanguage, g_tTranslations.m_sDeleteSelectIPComParamsErrTxt)

                    Exit Sub

                End If

                ' Confirmation de l'utilisateur
                If MsgBox(g_tTranslations.m_sIPComParamsDeleteConfirmAskTxt.Replace("%sIPComParams%", _
                                                                                     tIPRSConvParams.m_sAlias & " (" & tIPRSConvParams.m_sIPAddr & ":" & tIPRSConvParams.m_nPort.ToString + ")"), _
                                                                                     MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.SystemModal, _
                                                                                     g_tTranslations.m_sIPComParamsDeleteConfirmTxt) <> MsgBoxResult.Yes Then
                    Exit Sub

                End If

                ' Suppression du noeud
                tvModules.Nodes.Item(tIPRSConvParams.m_sIPAddr & ":" & tIPRSConvParams.m_nPort.ToString).Remove()

                ' Sauvegarder les paramétres de communication
                UpdRegistryIPRSComParams()

                ' ------------------------------------------------------------------------------------------
        End Select

    End Sub

    ' ----------------------------------------
    ' mnuAddNewIPComParams_Click
    '
    ' Ajout d'une nouvelle interface IP / RS
    ' ----------------------------------------
    Private Sub mnuAddNewIPComParams_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' Déclaration des variables
        Dim tDefaultIPComParams As New GlobalDefs.IP_RS_CONVERTER_PARAMS_T
        Dim tNewIPComParams As JalsaVik.IPRSConvParamsCapture

        ' Définition d'une configuration par défaut
        tDefaultIPComParams.m_sAlias = g_tTranslations.m_sNoneTxt ' "None"
        ' Default values prefilled in the capture form. After confirmation, an address and port
        ' already in the tree only update that converter's alias.
        tDefaultIPComParams.m_sIPAddr = "192.168.127.254"
        tDefaultIPComParams.m_nPort = 4001

        ' Création de la fiche de capture pour réaliser cet ajout
        tNewIPComParams = New JalsaVik.IPRSConvParamsCapture(g_tCurrLanguage, tDefaultIPComParams, True, True)

        If tNewIPComParams Is Nothing Then Exit Sub

        ' Attendre l'utilisateur
        tNewIPComParams.ShowDialog()

        ' Vérifier les informations capturées
        If Not tNewIPComParams.GetResult() Then Exit Sub

        ' Création d'un nouveau noeud IPRS
        AddNewIPRSConvTreeNode(tNewIPComParams.GetIPRSConvParams(), True)

    End Sub

    ' ----------------------------------------
    ' CreateAddIPRSInterfaceCtxtMnuStrip
    '
    ' Création du menu contextuel ajout d'interface
    ' ----------------------------------------
    Private Function CreateAddIPRSInterfaceCtxtMnuStrip() As ContextMenuStrip

        ' Déclaration des variables
        Dim cmsAddIPRSInterface As New ContextMenuStrip
        Dim mnuAdd As ToolStripMenuItem

        ' -----------------------------------------------------------------------------------------------

        ' Ajouter
        mnuAdd = New System.Windows.Forms.ToolStripMenuItem(g_tTranslations.m_sAddNewRSIPInterfaceTxt, Nothing, Nothing, "add")
        cmsAddIPRSInterface.Items.Add(mnuAdd)
        AddHandler mnuAdd.Click, AddressOf mnuAddNewIPComParams_Click

        ' -----------------------------------------------------------------------------------------------

        ' Retour
        Return cmsAddIPRSInterface

    End Function

    ' ----------------------------------------
    ' CreateMatrixCtxtMnuStrip
    '
    ' Créer le menu contextuel matrice
    ' ----------------------------------------
    Private Function CreateMatrixCtxtMnuStrip(ByVal p_tnMatrix As TreeNode, ByVal p_bConnected As Boolean, ByVal p_tMatrixConfig As XX3XXXDefs.XX3XXX_CONFIG_T, ByVal p_tMatrixProperties As XX3XXXDefs.XX3XXX_PROPERTIES_T) As ContextMenuStrip

        ' Déclaration des variables
        Dim cmsMxStrip As New ContextMenuStrip
        Dim mnuConfig As ToolStripMenuItem
        Dim mnuResizing As ToolStripMenuItem
        Dim mnuSave As ToolStripMenuItem
        Dim mnuLoad As ToolStripMenuItem
        Dim mnuHtmlExport As ToolStripMenuItem
        Dim tsSeparator As ToolStripSeparator

        ' -----------------------------------------------------------------------------------------------

        ' Config
        mnuConfig = New ToolStripMenuItem(g_tTranslations.m_sConfigCtxtMnuTxt)
        ' Config must stay the first item, because SetStateMatrixCtxtMnuStripItem reaches it as
        ' Items.Item(0).
        cmsMxStrip.Items.Add(mnuConfig)

        ' Sauvegarder
        mnuSave = New System.Windows.Forms.ToolStripMenuItem(g_tTranslations.m_sSaveCtxtMnuTxt, Nothing, Nothing, "save")
        AddHandler mnuSave.Click, AddressOf MatrixCtxtMnuStrip_Click
        mnuConfig.DropDownItems.Add(mnuSave)

        ' Charger
        mnuLoad = New System.Windows.Forms.ToolStripMenuItem(g_tTranslations.m_sLoadCtxtMnuTxt, Nothing, Nothing, "load")
        ' The Tag gives the click handler the node being loaded. Load is disabled just below in
        ' export host mode, and UpdCtrlsHostSystem keeps that state in step when the host type
        ' changes.
        mnuLoad.Tag = p_tnMatrix

        AddHandler mnuLoad.Click, AddressOf MatrixCtxtMnuStrip_Click

        ' EN MODE EXPORT
        mnuLoad.Enabled = Not CurrHostSystemType = XX3XXXDefs.DN3816_HOST_SYSTEM_TYPE_T.DN3816_HOST_SYSTEM_MULTIDNSUPERVISION

        mnuConfig.DropDownItems.Add(mnuLoad)

        ' Séparation
        tsSeparator = New System.Windows.Forms.ToolStripSeparator
        mnuConfig.DropDownItems.Add(tsSeparator)

        ' HTML
        mnuHtmlExport = New System.Windows.Forms.ToolStripMenuItem(g_tTranslations.m_sHtmlExportCtxtMnuTxt, Nothing, Nothing, "htmlexport")
        AddHandler mnuHtmlExport.Click, AddressOf MatrixCtxtMnuStrip_Click
        mnuConfig.DropDownItems.Add(mnuHtmlExport)

        'Unlocking
        If currentMatrixIsDN3816Locked() Then

            ' Shown only for a connected DN3816 that reports 0 inputs and 0 outputs. Its click
            ' resizes to 8x16.
            mnuConfig.DropDownItems.Add(New ToolStripSeparator)

            Dim mnuHtmlUnlocking As New ToolStripMenuItem(g_tTranslations.m_sUnlockingCtxtMnuTxt, Nothing, Nothing, "unlocking")
            mnuConfig.DropDownItems.Add(mnuHtmlUnlocking)

            mnuHtmlUnlocking.Tag = p_tnMatrix
            AddHandler mnuHtmlUnlocking.Click, AddressOf MatrixCtxtMnuStrip_Click

        End If

        ' ---- SI EN MODE SUPERUSERMODE ----
        If Not p_bConnected Or Not p_tMatrixProperties.m_tType = GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_CC3XXX Or Not g_tUserRightsConfig.m_tLevel = GlobalDefs.USER_RIGHTS_LEVEL_T.USER_RIGHTS_LEVEL_ADMIN Then Return cmsMxStrip


        ' Séparation
        tsSeparator = New System.Windows.Forms.ToolStripSeparator
        ' Resizing needs a connected matrix of the standard type and administrator rights.
        ' Otherwise the menu ended just above.
        mnuConfig.DropDownItems.Add(tsSeparator)

        ' Redimensionnement
        mnuResizing = New ToolStripMenuItem(g_tTranslations.m_sResizingCtxtMnuTxt, Nothing, Nothing, "resizing")
        mnuConfig.DropDownItems.Add(mnuResizing)

        ' Redimensionnement 8x16
        Dim mnuResizing8x16 As New System.Windows.Forms.ToolStripMenuItem("8x16", Nothing, Nothing, "resizing")
        mnuResizing8x16.Tag = p_tnMatrix
        AddHandler mnuResizing8x16.Click, AddressOf MatrixCtxtMnuStrip_Click
        mnuResizing.DropDownItems.Add(mnuResizing8x16)

        ' Redimensionnement 8x8
        Dim mnuResizing8x8 As New System.Windows.Forms.ToolStripMenuItem("8x8", Nothing, Nothing, "resizing")
        mnuResizing8x8.Tag = p_tnMatrix
        AddHandler mnuResizing8x8.Click, AddressOf MatrixCtxtMnuStrip_Click
        mnuResizing.DropDownItems.Add(mnuResizing8x8)

        ' Redimensionnement 6x4
        Dim mnuResizing6x4 As New System.Windows.Forms.ToolStripMenuItem("6x4", Nothing, Nothing, "resizing")
        mnuResizing6x4.Tag = p_tnMatrix
        AddHandler mnuResizing6x4.Click, AddressOf MatrixCtxtMnuStrip_Click
        mnuResizing.DropDownItems.Add(mnuResizing6x4)

        ' Redimensionnement 4x4
        Dim mnuResizing4x4 As New System.Windows.Forms.ToolStripMenuItem("4x4", Nothing, Nothing, "resizing")
        mnuResizing4x4.Tag = p_tnMatrix
        AddHandler mnuResizing4x4.Click, AddressOf MatrixCtxtMnuStrip_Click
        mnuResizing.DropDownItems.Add(mnuResizing4x4)


        ' Mise à jour de la validation
        If p_tMatrixConfig.m_tNbAudioIns = XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_8 And p_tMatrixConfig.m_tNbAudioOuts = XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_16 Then
            ' Without super-user mode, only growth is offered. 8x16 has no choice, 8x8 can go to
            ' 8x16, 4x4 can go to 8x8 or 8x16, and 6x4 hides the whole Resizing entry. Super users
            ' can pick any size except the current one.
            mnuResizing8x16.Enabled = False

            If Not g_tUserRightsConfig.m_bSuperUserMode Then
                mnuResizing8x8.Enabled = False
                mnuResizing6x4.Enabled = False
                mnuResizing6x4.Visible = False
                mnuResizing4x4.Enabled = False
            End If

        ElseIf p_tMatrixConfig.m_tNbAudioIns = XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_8 And p_tMatrixConfig.m_tNbAudioOuts = XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_8 Then
            mnuResizing8x8.Enabled = False

            If Not g_tUserRightsConfig.m_bSuperUserMode Then
                mnuResizing6x4.Enabled = False
                mnuResizing6x4.Visible = False
                mnuResizing4x4.Enabled = False
            End If

        ElseIf p_tMatrixConfig.m_tNbAudioIns = XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_6 And p_tMatrixConfig.m_tNbAudioOuts = XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_4 Then
            mnuResizing6x4.Enabled = False

            If Not g_tUserRightsConfig.m_bSuperUserMode Then
                mnuResizing.Visible = False
                ' tsSeparator now refers to the separator just above Resizing. Hiding both leaves
                ' no empty section at the end of Config.
                tsSeparator.Visible = False
                mnuResizing4x4.Enabled = False
            End If

        ElseIf p_tMatrixConfig.m_tNbAudioIns = XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_4 And p_tMatrixConfig.m_tNbAudioOuts = XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_4 Then
            mnuResizing4x4.Enabled = False

            If Not g_tUserRightsConfig.m_bSuperUserMode Then
                mnuResizing6x4.Enabled = False
                mnuResizing6x4.Visible = False
            End If

        Else
            ' ERROR 
            ShowErrMsgBox(GlobalDefs.LANGUAGE_T.LANGUAGE_EN, "DEBUG ERROR: Unknown Matrix Config")

        End If

        ' Retour de la fonction
        Return cmsMxStrip

    End Function

#End Region ' Context Menu

#Region " Tools Methods "

    ''' <summary>
    ''' Returns False with the no-file message when the user cancels or no name comes back.
    ''' p_sFilePath is then empty.
    ''' </summary>
    Private Function SelectConfigFileForReading(ByRef p_sFilePath As String, _
                                                ByRef p_sErrMsg As String) As Boolean

        ' Réinitialisation de la valeur retournée
        p_sFilePath = ""
        p_sErrMsg = ""

        ' Configuration de la sélection de fichier
        oOpenFileDialog.CheckFileExists = True
        oOpenFileDialog.DefaultExt = "cfg"
        oOpenFileDialog.InitialDirectory = Application.StartupPath & "\Config"
        oOpenFileDialog.Title = g_tTranslations.m_sConfigFileSelectionText
        oOpenFileDialog.FileName = ""
        oOpenFileDialog.Filter = g_tTranslations.m_sConfigFileFilterText

        ' Ouvrir la boite de sélection de fichier et attente action utilisateur
        If Not oOpenFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Or oOpenFileDialog.FileName = "" Then

            ' Action utilisateur non effectuée (ANNULER)
            p_sErrMsg = g_tTranslations.m_sNoConfigFileSelectedErrTxt

            Return False

        End If

        ' Chemin du fichier sélectionné par l'utilisateur
        p_sFilePath = oOpenFileDialog.FileName

        ' Retour
        Return True

    End Function

    Private Function SelectConfigFileForWriting(ByRef p_sFilePath As String, _
                                                ByRef p_sErrMsg As String) As Boolean

        ' Réinitialisation de la valeur retournée
        p_sFilePath = ""
        p_sErrMsg = ""

        ' Configuration de la sélection de fichier
        oSaveFileDialog.DefaultExt = "cfg"

        oSaveFileDialog.InitialDirectory = Application.StartupPath & "\Config"
        oSaveFileDialog.Title = g_tTranslations.m_sConfigFileSelectionText
        oSaveFileDialog.FileName = "matrix_save_" & Tools.GetFormatCurrDateHour()
        oSaveFileDialog.Filter = g_tTranslations.m_sConfigFileFilterText
        oSaveFileDialog.OverwritePrompt = True

        ' Ouvrir la boite de sélection de fichier et attente action utilisateur
        If Not oSaveFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Or oSaveFileDialog.FileName = "" Then

            ' Action utilisateur non effectuée (ANNULER)
            p_sErrMsg = g_tTranslations.m_sNoConfigFileSelectedErrTxt

            Return False

        End If

        ' Chemin du fichier sélectionné par l'utilisateur
        p_sFilePath = oSaveFileDialog.FileName

        ' Retour
        Return True

    End Function


    Private Function SelectConfigExportHtmlFileForWriting(ByRef p_sFilePath As String, _
                                                          ByRef p_sErrMsg As String) As Boolean

        ' Réinitialisation de la valeur retournée
        p_sFilePath = ""
        p_sErrMsg = ""

        ' Configuration de la sélection de fichier
        oSaveFileDialog.DefaultExt = "htm"

        oSaveFileDialog.InitialDirectory = Application.StartupPath
        oSaveFileDialog.Title = g_tTranslations.m_sConfigHTMLExportFileSelectionText
        ' The default name carries the upper-cased language id and the current date and time.
        oSaveFileDialog.FileName = "matrix_export_" & g_tTranslations.m_sLanguageIdTxt.ToUpper & "_" & Tools.GetFormatCurrDateHour()
        oSaveFileDialog.Filter = g_tTranslations.m_sConfigHTMLExportFileFilterText
        oSaveFileDialog.OverwritePrompt = True

        ' Ouvrir la boite de sélection de fichier et attente action utilisateur
        If Not oSaveFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Or oSaveFileDialog.FileName = "" Then

            ' Action utilisateur non effectuée (ANNULER)
            p_sErrMsg = g_tTranslations.m_sNoHTMLExportFileSelectedErrTxt

            Return False

        End If

        ' Chemin du fichier sélectionné par l'utilisateur
        p_sFilePath = oSaveFileDialog.FileName

        ' Retour
        Return True

    End Function


    ''' <summary>
    ''' Applies a .cfg file to the current matrix. The file's input and output counts must equal the
    ''' matrix's, so for example an 8x8 file on an 8x16 matrix is refused. Offline, the file is
    ''' adopted at once. When connected, it is first sent to the matrix. Returns True once the
    ''' transfer was attempted, even when the matrix refuses it, because OnErrExportMatrixParams
    ''' reports that case itself.
    ''' </summary>
    Private Function LoadConfig() As Boolean

        ' Déclaration des variables
        Dim sCfgFilePath As String = ""
        Dim sErrMsg As String = ""

        ' Sélection du fichier de configuration
        If Not SelectConfigFileForReading(sCfgFilePath, sErrMsg) Then GoTo ERR_LoadConfig

        ' Récupération de la configuration
        m_tNextXX3XXXParams.Initialize(XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_8, XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_16)

        ' Chargement des la configuration
        If Not Config.LoadConfig(sCfgFilePath, m_tNextXX3XXXParams, sErrMsg) Then
            GoTo ERR_LoadConfig
        End If

        ' Compatibilité des configuration
        If m_tNextXX3XXXParams.m_tConfig.m_tNbAudioIns <> _tCurrXX3XXXParams.m_tConfig.m_tNbAudioIns Or _
            m_tNextXX3XXXParams.m_tConfig.m_tNbAudioOuts <> _tCurrXX3XXXParams.m_tConfig.m_tNbAudioOuts Then

            ' Impossible de charger le fichier: cfg incompatible avec la config de la DN3816
            sErrMsg = g_tTranslations.m_sFileAndMatrixConfigsNotCompatibleErrTxt.Replace("%sConfigFileNbIns%", Convert.ToByte(Me.m_tNextXX3XXXParams.m_tConfig.m_tNbAudioIns).ToString).Replace("%sConfigFileNbOuts%", Convert.ToByte(Me.m_tNextXX3XXXParams.m_tConfig.m_tNbAudioOuts).ToString).Replace("%sMatrixConfigNbIns%", Convert.ToByte(Me._tCurrXX3XXXParams.m_tConfig.m_tNbAudioIns).ToString).Replace("%sMatrixConfigNbOuts%", Convert.ToByte(Me._tCurrXX3XXXParams.m_tConfig.m_tNbAudioOuts).ToString)

        Else

            ' Cacher les onglets
            SetStateTabModule(False)

            ' Vider l'affichage
            SetStateInfos(True, g_tTranslations.m_sLoadingInProgrTxt)
            ClearMatrixInfo()

            If Not g_bConnected Then
                'go directly to Onglet Control
                OnIndExportMatrixParams()
            Else


                ' Mise à jour des onglets                            
                tabModule.SelectedIndex = -1

                ' REQ EXPORT
                Dim bSuccess As Boolean = m_tImpExpModParams.REQExportModParams(m_tNextXX3XXXParams)

                If bSuccess Then
                    OnIndExportMatrixParams()
                Else
                    OnErrExportMatrixParams()
                End If

            End If

            Return True

        End If

' The size-mismatch branch also falls through to here, with sErrMsg already filled.
ERR_LoadConfig:

        ' Afficher les erreurs et quitter
        ShowErrMsgBox(g_tCurrLanguage, g_tTranslations.m_sLoadConfigErrTxt.Replace("%sConfigFilePath%", sCfgFilePath) & vbNewLine & vbNewLine & sErrMsg)
        Return False

    End Function

    ''' <summary>
    ''' Parameters are refreshed and the XML is built before the file dialog opens. A build error is
    ''' therefore reported without asking for a file.
    ''' </summary>
    Private Sub SaveCurrConfig()

        ' Déclaration des variables
        Dim CfgXml As XmlDocument = Nothing
        Dim sCfgFilePath As String = ""
        Dim sErrMsg As String = ""

        ' Sauvegarder les paramètres courants de la XX3XXX en mémoires
        GetCurrXX3XXXParams()

        ' Sauvegarder les paramètres dans le document XML
        If Not Config.SaveXX3XXXCurrParamsIntoXmlDoc(CfgXml, _tCurrXX3XXXParams, False, sErrMsg) Then GoTo ERR_SaveCurrConfig

        ' Sélection du fichier de configuration
        If Not SelectConfigFileForWriting(sCfgFilePath, sErrMsg) Then GoTo ERR_SaveCurrConfig

        ' Sauvegarder
        Try
            CfgXml.Save(sCfgFilePath)
        Catch ex As Exception
            sErrMsg = g_tTranslations.m_sSaveFileErrTxt.Replace("%sFilePath%", sCfgFilePath).Replace("%sDetail%", ex.Message.ToString)
            GoTo ERR_SaveCurrConfig
        End Try

        Exit Sub

ERR_SaveCurrConfig:

        ' Afficher les erreurs et quitter
        ShowErrMsgBox(g_tCurrLanguage, g_tTranslations.m_sSaveCurrConfigErrTxt & vbCrLf & sErrMsg)

    End Sub

    ''' <summary>
    ''' Builds the same XML as a save, with the third argument True, then transforms it with the XSL
    ''' stored in the resources. An exception in the Try shows the generic export message with an
    ''' empty detail.
    ''' </summary>
    Private Sub HtmlExportCurrConfig()

        ' Déclaration des variables
        Dim CfgXml As XmlDocument = Nothing
        Dim CfgXslDoc As New XmlDocument
        Dim sCfgFilePath As String = ""
        Dim sErrMsg As String = ""

        ' Sauvegarder les paramètres courants de la XX3XXX en mémoires
        GetCurrXX3XXXParams()

        ' Sauvegarder les paramètres dans le document XML
        If Not Config.SaveXX3XXXCurrParamsIntoXmlDoc(CfgXml, _tCurrXX3XXXParams, True, sErrMsg) Then GoTo ERR_HtmlExportCurrConfig

        ' Converter XML to HTML
        Try

            ' Chargement du fichier XSL en mémoire
            CfgXslDoc.LoadXml(My.Resources.MatrixControl.XX3XXXHtmlExport)

            ' Sélection du fichier de configuration
            If Not SelectConfigExportHtmlFileForWriting(sCfgFilePath, sErrMsg) Then GoTo ERR_HtmlExportCurrConfig

            ' Exportation des données avec la feuille de style
            Common.XmlTransf.ApplyXslToXml(CfgXml, CfgXslDoc, sCfgFilePath)

        Catch ex As Exception

            GoTo ERR_HtmlExportCurrConfig

        End Try

        Exit Sub

ERR_HtmlExportCurrConfig:

        ' Afficher les erreurs et quitter
        ShowErrMsgBox(g_tCurrLanguage, g_tTranslations.m_sHtmlExportCurrConfigErrTxt & vbCrLf & sErrMsg)

    End Sub

    ''' <summary>
    ''' Sends a new input/output count to the matrix once the code dialog succeeds, then waits for
    ''' the matrix to come back and reconnects. Everything runs on the UI thread. It can block for
    ''' about 28 s: 7 fixed seconds plus up to 21 one-second polls. The progress helpers call
    ''' Refresh, so the bar still repaints during the sleeps.
    ''' </summary>
    Private Sub ResizeMatrix(ByVal p_tNbAudioIns As XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T, _
                             ByVal p_tNbAudioOuts As XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T, _
                             ByVal p_tnMatrix As TreeNode)

        ' Déclaration des variables
        Dim bReconnected As Boolean
        Dim cmsIPRSConv As ContextMenuStrip = Nothing
        Dim sErrMsg As String = ""

        ' Menu contextuel du convertisseur IPRS
        If p_tnMatrix.Parent IsNot Nothing Then cmsIPRSConv = p_tnMatrix.Parent.ContextMenuStrip

        Dim sInfosTxt As String
        ' The dialog receives the matrix id, its type and the target size. The resize goes on only
        ' if GetResult reports success.
        Dim tCodeCapture As New JalsaVik.CodeCapture(g_tCurrLanguage, GetCurrXX3XXXId(), _tCurrXX3XXXParams.m_tProperties.m_tType, p_tNbAudioIns, p_tNbAudioOuts)

        If tCodeCapture Is Nothing Then Exit Sub

        ' Attendre l'utilisateur
        tCodeCapture.ShowDialog()

        ' Vérifier le code saisi
        If Not tCodeCapture.GetResult() Then Exit Sub

        ' Cacher les onglets
        SetStateTabModule(False)

        ' Affichage de l'opération en cours
        sInfosTxt = g_tTranslations.m_sResizingInProgrTxt

        ' The text is chosen before the command is sent. A locked DN3816 (0 inputs, 0 outputs) is
        ' being unlocked rather than resized.
        If currentMatrixIsDN3816Locked() Then sInfosTxt = g_tTranslations.m_sUnlockingInProgrTxt

        SetStateInfos(True, sInfosTxt)

        ' Progression
        InitCtrlProgress(30)
        UpdCtrlProgressIncrement()

        ' Redimensionnement de la matrice
        If Not XX3XXXMatrixDriverApi.SetMatrixNbAudioInsOuts(_tCurrXX3XXXParams.m_tProperties.m_nId, CByte(p_tNbAudioIns), CByte(p_tNbAudioOuts)) Then

            sErrMsg = g_tTranslations.m_sResizeMatrixErrTxt

        Else

            UpdCtrlProgressIncrement()

            ' Attendre le redémarrage de la matrice
            For i As Byte = 0 To 6
                ' Seven one-second steps (i = 0 to 6). The link is not polled during this pause.
                Thread.Sleep(1000)
                UpdCtrlProgressIncrement()
            Next

            ' Attendre la reconnexion
            bReconnected = False

            ' Up to 21 checks (i = 0 to 20) one second apart. The loop leaves at the first
            ' successful IsConnect, so fewer steps may be used.
            For i As Byte = 0 To 20
                If CommonMatrixDriverApi.IsConnect() Then
                    bReconnected = True
                    Exit For
                End If
                UpdCtrlProgressIncrement()
                Thread.Sleep(1000)
            Next

            If Not bReconnected Then

                sErrMsg = g_tTranslations.m_sResizeMatrixErrTxt

            Else

                SetStateInfos(False, "")
                UpdCtrlProgressValue(0)

                ' Se reconnecter
                Select Case m_tComType

                    Case GlobalDefs.COM_TYPE_T.COM_TYPE_RS232

                        ' mnuConnect_Click toggles the link. The first call closes the link that
                        ' is still marked open, and the second reopens it through InitCom.
                        mnuConnect_Click(Nothing, Nothing)
                        mnuConnect_Click(Nothing, Nothing)

                    Case GlobalDefs.COM_TYPE_T.COM_TYPE_IP

                        ' While linked, the converter's item is named "disconnect". Clicking it
                        ' renames the item back to "connect", so the second lookup finds the same
                        ' item. cmsIPRSConv is only set for a matrix that sits under a converter
                        ' node, which is the IP case.
                        cmsIPRSConv.Items.Item("disconnect").PerformClick()
                        cmsIPRSConv.Items.Item("connect").PerformClick()

                    Case Else

                        ShowErrMsgBox(g_tCurrLanguage, "DEBUG ERROR: Incorrect Com Type")

                End Select

                Exit Sub

            End If

        End If

        ' This point is reached only on failure: the command was refused or the matrix did not
        ' reconnect. sErrMsg is always set here, and the link is closed.
        SetStateInfos(False, "")
        UpdCtrlProgressValue(0)

        ' Fermer la communication
        CloseCom()
        UpdCtrlsComState()

        ' Afficher l'erreur
        If sErrMsg <> "" Then ShowErrMsgBox(g_tCurrLanguage, sErrMsg)

    End Sub

#End Region ' Tools Methods

#End Region ' Matrix List

#Region " Com State / Type Methods "

    ''' <summary>
    ''' g_bConnected is cleared before UpdCtrlsComState, which reads it. ClearMatrixList also resets
    ''' the selected IP converter. The driver port is closed last, after the display is reset and
    ''' any open acoustic dialog is closed.
    ''' </summary>
    Public Sub CloseCom()

        ' Cacher les onglets
        SetStateTabModule(False)

        ' Vider l'affichage
        ClearMatrixList()
        ClearMatrixInfo()

        ' Mise à jour des onglets                            
        If tabModule.SelectedTab IsNot Nothing Then tabModule.SelectedTab.Hide()
        tabModule.SelectedIndex = -1

        ' Mise à jour du bouton connexion
        g_bConnected = False

        'Update State Connect
        UpdCtrlsComState()

        _tCTabControl.SetComState(False)

        'Close Acoustic Treatment if requested
        If m_tAcousticTreatment IsNot Nothing AndAlso m_tAcousticTreatment.Visible Then

            m_tAcousticTreatment.Close()
            m_tAcousticTreatment.Dispose()
            m_tAcousticTreatment = Nothing

        End If

        ' Fermer le port COM
        CommonMatrixDriverApi.CloseCom()

    End Sub

    ''' <summary>
    ''' Used in RS232 mode only, since UpdCtrlsComType hides this menu for IP. Each call toggles the
    ''' link, which ResizeMatrix relies on to reconnect.
    ''' </summary>
    Private Sub mnuConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConnect.Click

        If Not g_bConnected Then ' Etat ferme

            ' Cacher les onglets
            SetStateTabModule(False)

            ' Vider l'affichage
            ClearModsList()
            ClearMatrixInfo()

            ' Initialiser la communication
            InitCom()

        Else

            ' Etat connecte
            ' Fermer la communication
            CloseCom()

        End If

    End Sub

#End Region ' Com State / Type Methods

#Region " Info Methods "

    Public Function GetCurrAppliSoftVersion() As String

        Return "v " & Application.ProductVersion

    End Function

#End Region ' Info Methods

#Region " tabPage Control "

    ''' <summary>
    ''' tabModule is owner-drawn (OwnerDrawFixed in the designer). The strip to the right of the
    ''' last tab is painted in the parent's colour, then DrawTab paints the tab over the default
    ''' drawing.
    ''' </summary>
    Private Sub tabModule_DrawItem(ByVal sender As Object, _
                                   ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles tabModule.DrawItem

        Dim tab As TabControl = CType(sender, TabControl)
        Dim r As Rectangle
        Dim c_f_back As Color
        Dim state As DrawItemState

        If (e.State = DrawItemState.Default) Then

            state = e.State
            r = New Rectangle(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)

        Else

            state = DrawItemState.Default
            r = New Rectangle( _
                e.Bounds.X, _
                e.Bounds.Y, _
                e.Bounds.Width, _
                e.Bounds.Height)

        End If

        c_f_back = tab.Parent.BackColor

        ' Fill the rest of the space after the last tab

        Dim tab_rect As Rectangle
        Dim space_rect As Rectangle
        Dim last_tab_rect As Rectangle

        tab_rect = tab.ClientRectangle
        ' The gap width is the client width minus the right edge of the last tab. For example,
        ' with a client width of 529 and a last tab at X 300 and width 80, the gap is 529 - 300 -
        ' 80 = 149.
        last_tab_rect = tab.GetTabRect(tab.TabCount - 1)
        space_rect = New Rectangle( _
            last_tab_rect.X + last_tab_rect.Width, _
            last_tab_rect.Y, _
            tab_rect.Width - last_tab_rect.X - last_tab_rect.Width, _
            last_tab_rect.Height)
        Dim spaceBrush As New SolidBrush(c_f_back)
        e.Graphics.FillRectangle(spaceBrush, space_rect)

        ' Draw the tab

        Dim args As DrawItemEventArgs = New DrawItemEventArgs( _
            e.Graphics, _
            e.Font, _
            e.Bounds, _
            e.Index, _
            state, _
            Color.Blue, _
            c_f_back)
        args.DrawBackground()
        args.Graphics.DrawString( _
            tab.TabPages(e.Index).Text, _
            args.Font, _
            System.Drawing.Brushes.Black, _
            r, _
            System.Drawing.StringFormat.GenericDefault)

        ' Draw similar to a normal tab

        DrawTab(sender, e, c_f_back, Color.Blue, c_f_back, Color.Blue)


    End Sub
    ''' <summary>
    ''' The selected tab is drawn in bold. The font, brushes and format created here are disposed at
    ''' the end.
    ''' </summary>
    Private Sub DrawTab( _
        ByVal sender As Object, _
        ByVal e As System.Windows.Forms.DrawItemEventArgs, _
        ByVal FocusedBackColor As System.Drawing.Color, _
        ByVal FocusedForeColor As System.Drawing.Color, _
        ByVal NonFocusedBackColor As System.Drawing.Color, _
        ByVal NonFocusedForeColor As System.Drawing.Color)

        Dim f As Font
        Dim b As Brush
        Dim f1 As Brush
        Dim r As RectangleF
        Dim rect As Rectangle
        Dim s As String
        Dim st As New StringFormat()

        If e.Index = tabModule.SelectedIndex Then

            ' Draw a focused tab

            f = New Font(e.Font, FontStyle.Bold)
            b = New SolidBrush(FocusedBackColor)
            f1 = New SolidBrush(FocusedForeColor)
            tabModule.TabPages(e.Index).BackColor = FocusedBackColor
            s = tabModule.TabPages(e.Index).Text
            rect = New Rectangle(e.Bounds.X, e.Bounds.Y, _
                e.Bounds.Width, e.Bounds.Height)
            st.Alignment = StringAlignment.Center
            e.Graphics.FillRectangle(b, rect)
            r = New RectangleF(e.Bounds.X, e.Bounds.Y, _
                 e.Bounds.Width, e.Bounds.Height)
            e.Graphics.DrawString(s, f, f1, r, st)

        Else

            ' Draw a non focused tab 

            f = New Font(e.Font, FontStyle.Regular)
            b = New SolidBrush(NonFocusedBackColor)
            f1 = New SolidBrush(NonFocusedForeColor)
            tabModule.TabPages(e.Index).BackColor = FocusedBackColor
            s = tabModule.TabPages(e.Index).Text
            rect = New Rectangle(e.Bounds.X, e.Bounds.Y + (0), _
                    e.Bounds.Width, e.Bounds.Height)
            st.Alignment = StringAlignment.Center
            e.Graphics.FillRectangle(b, rect)
            r = New RectangleF(e.Bounds.X, e.Bounds.Y + (0), _
                e.Bounds.Width, e.Bounds.Height)
            e.Graphics.DrawString(s, f, f1, r, st)

        End If

        ' Clean up.
        st.Dispose()
        f.Dispose()
        b.Dispose()
        f1.Dispose()

    End Sub


    ''' <summary>
    ''' Returns Nothing for -1 or for any index outside the enum. GetCurrXX3XXXParams relies on that
    ''' to skip the import when no tab is selected.
    ''' </summary>
    Private Function GetTabControlByIndex(ByVal p_nTabIndex As TAB_MODULE_INDEX_T) As CTabPolling

        Dim CurrCTabPolling As CTabPolling = Nothing

        ' Identification du tabModule
        Select Case p_nTabIndex

            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_CONTROL

                ' Sélection de l'onglet de traitement
                CurrCTabPolling = _tCTabControl


            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_ROUTING

                ' Sélection de l'onglet de traitement
                CurrCTabPolling = g_tCTabRouting


            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_SOURCE_TYPES

                ' Sélection de l'onglet de traitement
                CurrCTabPolling = g_tCTabSourceTypes

            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_PRIORITIES

                ' Sélection de l'onglet de traitement
                CurrCTabPolling = g_tCTabPriorities


            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GROUPS

                ' Sélection de l'onglet de traitement
                CurrCTabPolling = g_tCTabGroups

            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GX3016_1_KEYS

                ' Sélection de l'onglet de traitement
                CurrCTabPolling = g_tCTabGX3016Keys(0)

            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GX3016_2_KEYS

                ' Sélection de l'onglet de traitement
                CurrCTabPolling = g_tCTabGX3016Keys(1)

            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GPIS

                ' Sélection de l'onglet de traitement
                CurrCTabPolling = g_tCTabGPIs


            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GPOS

                ' Sélection de l'onglet de traitement
                CurrCTabPolling = g_tCTabGPOs
        End Select

        Return CurrCTabPolling

    End Function

    ''' <summary>
    ''' Before entering any tab other than Control, the Control tab's input and output values are
    ''' copied into _tCurrXX3XXXParams. The other tabs then start from them. Nothing is copied when
    ''' the selection is cleared (-1).
    ''' </summary>
    Private Sub tabModule_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabModule.SelectedIndexChanged

        Dim tabCtrl As TabControl = CType(sender, TabControl)

        ' Démarrer la communication avec la matrice
        If tabCtrl.SelectedIndex <> -1 And tabCtrl.SelectedIndex <> 0 Then

            ' Récupération des paramètres courants avant le changement (Ctrl Control())
            GetCurrXX3XXXParams(False)

        End If

        ' Identification du tabModule
        Select Case tabCtrl.SelectedIndex

            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_CONTROL

                ' Sélection de l'onglet de traitement
                _tCTabControl.TabEnter()


            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_ROUTING

                ' Sélection de l'onglet de traitement
                g_tCTabRouting.TabEnter(CurrMatrixType)


            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_SOURCE_TYPES

                ' Sélection de l'onglet de traitement
                g_tCTabSourceTypes.TabEnter()

            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_PRIORITIES

                ' Sélection de l'onglet de traitement
                g_tCTabPriorities.TabEnter()

            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GROUPS

                ' Sélection de l'onglet de traitement
                g_tCTabGroups.TabEnter()

            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GX3016_1_KEYS

                ' Sélection de l'onglet de traitement
                g_tCTabGX3016Keys(0).TabEnter()

            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GX3016_2_KEYS

                ' Sélection de l'onglet de traitement
                g_tCTabGX3016Keys(1).TabEnter()

            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GPIS

                ' Sélection de l'onglet de traitement
                g_tCTabGPIs.TabEnter()


            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GPOS

                ' Sélection de l'onglet de traitement
                g_tCTabGPOs.TabEnter()

        End Select

    End Sub

    ''' <summary>
    ''' The cases mirror TAB_MODULE_INDEX_T, so they depend on the page order set in InitCtrls.
    ''' </summary>
    Private Sub tabModule_Deselected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles tabModule.Deselected

        Dim tabCtrl As TabControl = CType(sender, TabControl)

        ' Identification du tabModule
        Select Case tabCtrl.SelectedIndex

            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_CONTROL
                _tCTabControl.StopPolling()

            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_ROUTING
                g_tCTabRouting.StopPolling()

            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_SOURCE_TYPES
                g_tCTabSourceTypes.StopPolling()

            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_PRIORITIES
                g_tCTabPriorities.StopPolling()

            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GROUPS
                g_tCTabGroups.StopPolling()

            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GX3016_1_KEYS
                g_tCTabGX3016Keys(0).StopPolling()

            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GX3016_2_KEYS
                g_tCTabGX3016Keys(1).StopPolling()

            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GPIS
                g_tCTabGPIs.StopPolling()

            Case TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GPOS
                g_tCTabGPOs.StopPolling()

        End Select


    End Sub

#End Region ' tabPage Control

#Region " Export / Import Methods "

    ''' <summary>
    ''' In export host mode, renaming by double click and loading a file are turned off; other modes
    ''' restore both.
    ''' </summary>
    Private Sub UpdCtrlsHostSystem()

        If CurrHostSystemType = XX3XXXDefs.DN3816_HOST_SYSTEM_TYPE_T.DN3816_HOST_SYSTEM_MULTIDNSUPERVISION Then

            ' Désactiver le renommage des modules
            RemoveHandler tvModules.NodeMouseDoubleClick, AddressOf tvModules_NodeMouseDoubleClick

        Else

            ' Affichage des activités des modules
            AddHandler tvModules.NodeMouseDoubleClick, AddressOf tvModules_NodeMouseDoubleClick

        End If

        'Update Ctryp Current Matrix
        SetStateMatrixCtxtMnuStripItem(m_tnCurrXX3XXX, "load", Not CurrHostSystemType = XX3XXXDefs.DN3816_HOST_SYSTEM_TYPE_T.DN3816_HOST_SYSTEM_MULTIDNSUPERVISION)

    End Sub

#End Region 'Export / Import Methods

#Region " Progress Bar Methods "

    ''' <summary>
    ''' Sets a new maximum and resets the bar to its minimum. ResizeMatrix uses 30.
    ''' </summary>
    Public Sub InitCtrlProgress(ByVal p_nMaxValue As Integer)

        ' Définition de la valeur maximale de progression
        pbProgress.Maximum = p_nMaxValue

        ' Définition de la valeur courante
        UpdCtrlProgressValue(pbProgress.Minimum)

    End Sub

    Public Sub UpdCtrlProgressValue(ByVal p_nValue As Integer)

        ' Affichage de la nouvelle valeur
        pbProgress.Value = p_nValue

        ' Actualiser les informations
        oStatusStrip.Refresh()

    End Sub

    ''' <summary>
    ''' Advances by pbProgress.Step (1 in the designer) and repaints the status strip at once,
    ''' because callers such as ResizeMatrix hold the UI thread.
    ''' </summary>
    Public Sub UpdCtrlProgressIncrement()

        ' Affichage de la nouvelle valeur
        pbProgress.Increment(pbProgress.Step)

        ' Actualiser les informations
        oStatusStrip.Refresh()

    End Sub

#End Region ' Progress Bar Methods

#Region " Filter Menu Methods "

    ''' <summary>
    ''' Reads an .etx text file into a Collection of ACOUSTIC_TREATMENT_PARAMS_T. Lines starting
    ''' with "*" carry keys: process_code, process_type, samplerate[hz], nb_outs, nb_blocks,
    ''' lg_block and eof. Every other non-empty line is a coefficient. A treatment starts at
    ''' process_code and is added to the result at eof. Every error throws inside the loop and is
    ''' swallowed by the outer Catch. The caller therefore gets only the treatments completed before
    ''' the error, possibly none.
    ''' </summary>
    Private Shared Function ExtractAcousticTreatmentsParamsFromEtxFile(ByVal p_sEtxFilePath As String) As Collection

        ' Variables
        Dim tEinSR As StreamReader = Nothing
        Dim sLine As String
        Dim sLineParams() As String
        Dim nNbCoeff As UInt32 = 0
        Dim nNbCoeffRead As UInt32 = 0
        Dim bSamplerateOK As Boolean = False
        Dim dCoeff As Decimal
        Dim nCoeffModStdDPSMSBUInt32 As UInt64 = 0
        Dim nCoeffModStdDPSLSBUInt32 As UInt64 = 0
        Dim nCoeffAdaptUInt32 As UInt32
        Dim tAcoustTreat As XX3XXXDefs.ACOUSTIC_TREATMENT_PARAMS_T = New XX3XXXDefs.ACOUSTIC_TREATMENT_PARAMS_T

        ' Initialisation du traitement
        Dim tTreatments As New Collection

        Try

            ' Ouvrir le fichier
            tEinSR = New StreamReader(p_sEtxFilePath, System.Text.Encoding.Default)

            With tEinSR

                ' Initialiser la position de lecture
                .BaseStream.Seek(0, SeekOrigin.Begin)

                ' Lecture jusqu'à la fin du fichier
                While .Peek() > 0

                    ' Lecture ligne par ligne
                    sLine = .ReadLine

                    If (String.IsNullOrEmpty(sLine)) Then

                        ' Ligne vide, on ne la traite pas
                        Continue While

                    End If

                    'Ligne de commentaire
                    If sLine.StartsWith("*") Then

                        'Purge le premier caractère "*"
                        sLine = sLine.Remove(0, 1)

                        'Purge des espaces de début si existants
                        sLine = sLine.TrimStart(" "c)

                        If (sLine.StartsWith("process_code", System.StringComparison.OrdinalIgnoreCase)) Then

                            ' Extraction des informations du process_code
                            sLineParams = sLine.Split(New Char() {vbTab})

                            'Check le format de l'information
                            If sLineParams.Length <> 2 Then
                                ' ERREUR FATALE: format de l'information process_code invalide
                                Throw (New System.Exception("Format de l'info process_code invalide"))
                            End If

                            'Obtention de la valeur
                            Try
                                ' process_code opens a new treatment. The record and the
                                ' sample-rate flag are reset so that keys of the previous
                                ' treatment do not carry over. The code itself must convert to a
                                ' Byte (0 to 255).
                                bSamplerateOK = False
                                tAcoustTreat.Initialize()
                                tAcoustTreat.m_nCode = System.Convert.ToByte(sLineParams(1).Trim)
                            Catch ex As Exception
                                ' ERREUR FATALE: format de l'information process_code invalide
                                Throw (New System.Exception("Format de l'info process_code invalide"))
                            End Try

                            'Ligne suivante
                            Continue While

                        End If

                        If (sLine.StartsWith("process_type", System.StringComparison.OrdinalIgnoreCase)) Then

                            ' Extraction des informations du process_code
                            sLineParams = sLine.Split(New Char() {vbTab})

                            'Check le format de l'information
                            If sLineParams.Length <> 2 Then
                                ' ERREUR FATALE: format de l'information process_type invalide
                                Throw (New System.Exception("Format de l'info process_type invalide"))
                            End If

                            'Obtention de la valeur
                            Try
                                tAcoustTreat.m_sType = System.Convert.ToString(sLineParams(1).Trim)
                            Catch ex As Exception
                                ' ERREUR FATALE: format de l'information process_type invalide
                                Throw (New System.Exception("Format de l'info process_type invalide"))
                            End Try

                            'Ligne suivante
                            Continue While

                        End If

                        If (sLine.StartsWith("samplerate[hz]", System.StringComparison.OrdinalIgnoreCase)) Then

                            ' Extraction des informations du samplerate[hz]
                            sLineParams = sLine.Split(New Char() {vbTab})

                            'Check le format de l'information
                            If sLineParams.Length <> 2 Then
                                ' ERREUR FATALE: format de l'information samplerate[hz] invalide
                                Throw (New System.Exception("Format de l'info samplerate[hz] invalide"))
                            End If

                            'Obtention de la valeur
                            Try
                                ' Only 48000 Hz is accepted. Any other rate, or a value that is
                                ' not a number, rejects the file.
                                If System.Convert.ToUInt32(sLineParams(1).Trim) <> 48000 Then
                                    'ERREUR: Fréquence de coupure invalide
                                    Throw (New System.Exception("Fréquence de coupure invalide"))
                                End If
                            Catch ex As Exception
                                ' ERREUR FATALE: format de l'information samplerate[hz] invalide
                                Throw (New System.Exception("Fréquence de coupure incorrecte"))
                            End Try

                            'Fréquence de coupure OK
                            bSamplerateOK = True

                        ElseIf (sLine.StartsWith("nb_outs", System.StringComparison.OrdinalIgnoreCase)) Then

                            ' Extraction des informations du nb_outs
                            sLineParams = sLine.Split(New Char() {vbTab})

                            'Check le format de l'information
                            If sLineParams.Length <> 2 Then
                                ' ERREUR FATALE: format de l'information nb_outs invalide
                                Throw (New System.Exception("Format de l'info nb_outs invalide"))
                            End If

                            'Obtention de la valeur
                            Try
                                ' nb_outs must fit in a Byte. This value is used later by the
                                ' lg_block product.
                                tAcoustTreat.m_nNbOuts = System.Convert.ToByte(sLineParams(1).Trim)
                                Continue While
                            Catch ex As Exception
                                ' ERREUR FATALE: format de l'information nb_outs invalide
                                Throw (New System.Exception("Format de l'info nb_outs invalide"))
                            End Try

                        ElseIf (sLine.StartsWith("nb_blocks", System.StringComparison.OrdinalIgnoreCase)) Then

                            ' Extraction des informations du nb_blocs
                            sLineParams = sLine.Split(New Char() {vbTab})

                            'Check le format de l'information
                            If sLineParams.Length <> 2 Then
                                ' ERREUR FATALE: format de l'information nb_blocks invalide
                                Throw (New System.Exception("Format de l'info nb_blocks invalide"))
                            End If

                            'Obtention de la valeur
                            Try
                                tAcoustTreat.m_nNbBlocks = System.Convert.ToUInt16(sLineParams(1).Trim)
                                Continue While
                            Catch ex As Exception
                                ' ERREUR FATALE: format de l'information nb_blocks invalide
                                Throw (New System.Exception("Format de l'info nb_blocks invalide"))
                            End Try

                        ElseIf (sLine.StartsWith("lg_block", System.StringComparison.OrdinalIgnoreCase)) Then

                            ' Extraction des informations du lg_block
                            sLineParams = sLine.Split(New Char() {vbTab})

                            'Check le format de l'information
                            If sLineParams.Length <> 2 Then
                                ' ERREUR FATALE: format de l'information lg_block invalide
                                Throw (New System.Exception("Format de l'info lg_block invalide"))
                            End If

                            'Obtention de la valeur
                            Try
                                ' lg_block must come after nb_outs and nb_blocks, because it
                                ' multiplies the values already read. For example 2 outputs x 4
                                ' blocks x 64 = 512, which is the largest count accepted. The read
                                ' counter restarts here, so coefficient lines must follow lg_block
                                ' to be counted.
                                tAcoustTreat.m_nBlockSize = System.Convert.ToUInt16(sLineParams(1).Trim)

                                'Calcul du nombre de coefficients à lire
                                nNbCoeff = CType(tAcoustTreat.m_nNbOuts * tAcoustTreat.m_nNbBlocks * tAcoustTreat.m_nBlockSize, UInt16)

                                If nNbCoeff > 512 Then
                                    'DEBUG ERROR
                                    Throw (New System.Exception("Nombre de coefficients invalide"))
                                End If

                                'Initialisation du nombre de coefficients lus
                                nNbCoeffRead = 0

                                ' Ligne suivante
                                Continue While
                            Catch ex As Exception
                                ' ERREUR FATALE: format de l'information lg_block invalide
                                Throw (New System.Exception("Format de l'info lg_block invalide"))
                            End Try

                        ElseIf (sLine.StartsWith("eof", System.StringComparison.OrdinalIgnoreCase)) Then

                            ' Vérifier le nombre de coefficients lus
                            If nNbCoeffRead <> nNbCoeff Then
                                ' If fewer or more coefficients were read than nb_outs x nb_blocks
                                ' x lg_block, the list is emptied and the check below throws. A
                                ' treatment is kept only with the exact count, between 1 and 512.
                                tAcoustTreat.m_tCoeffs.Clear()
                            End If

                            If tAcoustTreat.m_tCoeffs.Count < 1 Or tAcoustTreat.m_tCoeffs.Count > 512 Then
                                'DEBUG ERROR
                                Throw (New System.Exception("Nombre de coefficients lus incorrect!"))
                            End If

                            'Ajout des coefficients
                            tTreatments.Add(tAcoustTreat)

                        End If

                    Else

                        ' ------ Format des coefficients : Xxxx.xxxxxxxxxx avec tab -----

                        sLineParams = sLine.Split(New Char() {vbTab})

                        'Check le format du coefficient
                        If sLineParams.Length <> 2 Then
                            ' ERREUR FATALE: format de coefficient invalide
                            Throw (New System.Exception("Format de coefficient invalide"))
                        End If

                        'Obtention de la valeur
                        Try
                            ' Only the second tab-separated field is read, and the first field is
                            ' ignored. A value that does not convert aborts the file through the
                            ' outer Catch.
                            dCoeff = System.Convert.ToDecimal(sLineParams(1).Trim.Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator))
                        Catch ex As Exception
                            ' ERREUR FATALE: format de coefficient invalide
                            Throw (New System.Exception("Format de coefficient invalide"))
                        End Try

                        ' Coefficients in [-1, 1] become 32-bit two's-complement fixed point with
                        ' 31 fraction bits. For example 1 gives 0x7FFFFFFF, 0.5 gives 0x3FFFFFFF,
                        ' 0 gives 0, -0.5 gives 0xC0000000 and -1 gives 0x80000000. Both
                        ' accumulators are cleared on every line because each branch below sets
                        ' only one or both of them.
                        nCoeffModStdDPSLSBUInt32 = 0
                        nCoeffModStdDPSMSBUInt32 = 0

                        'Check le domaine du coefficient
                        If (dCoeff < -1) Or (dCoeff > 1) Then
                            'Domaine de valeur incorrect
                            Throw (New System.Exception("Format de coefficient invalide"))
                        ElseIf dCoeff = 1 Then
                            'Valeur maximum
                            nCoeffModStdDPSLSBUInt32 = &H80000000UL
                            ' +1 has no exact code in this format, so it is clamped to the largest
                            ' positive value, 0x80000000 - 1 = 0x7FFFFFFF.
                            nCoeffModStdDPSLSBUInt32 = nCoeffModStdDPSLSBUInt32 - 1
                        ElseIf dCoeff = 0 Then
                            nCoeffModStdDPSLSBUInt32 = &H0
                        ElseIf dCoeff = -1 Then
                            nCoeffModStdDPSLSBUInt32 = &H80000000UL
                        ElseIf dCoeff > 0 Then
                            ' Positive values are scaled by 0x7FFFFFFF and truncated toward zero.
                            ' For example 0.5 x 2147483647 = 1073741823.5, which gives 1073741823
                            ' = 0x3FFFFFFF.
                            nCoeffModStdDPSMSBUInt32 = System.Convert.ToUInt64(Int(dCoeff * &H7FFFFFFF))
                        Else
                            nCoeffModStdDPSLSBUInt32 = &H80000000UL
                            ' A negative value is stored as 0x80000000 plus its distance from -1,
                            ' which is its two's-complement pattern. For -0.5: 0.5 x 2147483647.5
                            ' = 1073741823.75, which CULng rounds to 0x40000000, and adding
                            ' 0x80000000 gives 0xC0000000.
                            nCoeffModStdDPSMSBUInt32 = CULng(System.Convert.ToDouble(dCoeff + 1) * 2147483647.5)
                        End If

                        ' The sign part and the magnitude part are merged here. For positive
                        ' values and zero the sign part is 0.
                        nCoeffModStdDPSLSBUInt32 += nCoeffModStdDPSMSBUInt32

                        'Conversion
                        Try
                            ' CUInt throws when the value exceeds UInt32.MaxValue. The Catch turns
                            ' that into an invalid-coefficient error, which ends parsing of the
                            ' whole file.
                            nCoeffAdaptUInt32 = CUInt(nCoeffModStdDPSLSBUInt32 And &HFFFFFFFF)
                            tAcoustTreat.m_tCoeffs.Add(nCoeffAdaptUInt32)
                        Catch ex As Exception
                            ' ERREUR FATALE: format de coefficient invalide
                            Throw (New System.Exception("Format de coefficient invalide"))
                        End Try

                        'Increment le nombre de coefficients lus
                        nNbCoeffRead += 1

                    End If

                End While

            End With

        Catch ex As Exception

        Finally
            If Not tEinSR Is Nothing Then
                tEinSR.Close()
            End If
        End Try

        ' Retour de la fonction
        Return tTreatments

    End Function

    Private Function SelectAcousticTreatsFile(ByRef p_sFilePath As String, _
                                              ByRef p_sErrMsg As String) As Boolean

        ' Réinitialisation de la valeur retournée
        p_sFilePath = ""
        p_sErrMsg = ""

        ' Configuration de la sélection de fichier
        oOpenFileDialog.CheckFileExists = True
        oOpenFileDialog.DefaultExt = "etx"
        oOpenFileDialog.InitialDirectory = Application.StartupPath & "\Config"
        oOpenFileDialog.Title = "Sélection du Fichier etx"
        oOpenFileDialog.FileName = ""
        oOpenFileDialog.Filter = "Fichier Traitements Acoustiques (.etx)|*.etx||"

        ' Ouvrir la boite de sélection de fichier et attente action utilisateur
        If Not oOpenFileDialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Or oOpenFileDialog.FileName = "" Then

            ' Action utilisateur non effectuée (ANNULER)
            p_sErrMsg = "Aucun fichier de traitements acoustiques sélectionné"

            Return False

        End If

        ' Chemin du fichier sélectionné par l'utilisateur
        p_sFilePath = oOpenFileDialog.FileName

        ' Retour
        Return True

    End Function

    ''' <summary>
    ''' The file is parsed before the connection is checked. When no matrix is connected, a valid
    ''' file is read and then nothing is shown.
    ''' </summary>
    Private Sub mnuFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFilter.Click

        ' Déclaration des variables
        Dim sEtxFilePath As String = ""
        Dim sErrMsg As String = ""

        ' Sélection du fichier de paramètres des traitemetns acoustiques
        If Not SelectAcousticTreatsFile(sEtxFilePath, sErrMsg) Then

            ' Erreur de sélection du fichier
            ShowErrMsgBox(g_tCurrLanguage, sErrMsg)
            Exit Sub

        End If

        ' Extraction des informations des filtres acoustiques
        Dim tAcousticTreatments As Collection = ExtractAcousticTreatmentsParamsFromEtxFile(sEtxFilePath)

        ' Check de la présence de l'info AcousticTreatmentsParamsFromEtxFile
        If tAcousticTreatments.Count < 1 Then
            ' An empty collection covers every parse failure, since the parser catches its own
            ' errors and returns whatever it completed.
            ShowErrMsgBox(GlobalDefs.LANGUAGE_T.LANGUAGE_FR, "Format du fichier etx invalide")
            Exit Sub
        End If

        ' Check de la connection à la matrice
        If Not g_bConnected Then Exit Sub

        ' Création et affichage de la boite de dialogue
        m_tAcousticTreatment = New AcousticTreatment(g_tCurrLanguage, sEtxFilePath, tAcousticTreatments)

        If m_tAcousticTreatment Is Nothing Then Exit Sub

        m_tAcousticTreatment.ShowDialog()

        ' CloseCom can close, dispose and clear m_tAcousticTreatment while this modal dialog is
        ' open. The field is therefore tested again before disposing.
        If m_tAcousticTreatment IsNot Nothing Then
            m_tAcousticTreatment.Dispose()
            m_tAcousticTreatment = Nothing
        End If

    End Sub

#End Region 'Filter Menu Methods

#Region " Check Matrix Unlocked "

    ''' <summary>
    ''' Unlocking always targets 8 inputs and 16 outputs.
    ''' </summary>
    Private Sub checkMatrixUnlock(ByVal p_tnMatrix As TreeNode)

        If currentMatrixIsDN3816Locked() Then
            ResizeMatrix(XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_8, XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_16, p_tnMatrix)
        End If

    End Sub

    ''' <summary>
    ''' Locked means a connected DN3816 that reports 0 inputs and 0 outputs.
    ''' </summary>
    Private Function currentMatrixIsDN3816Locked() As Boolean

        Return _tCurrXX3XXXParams.m_tConfig.m_tNbAudioIns = XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_NONE And _
               _tCurrXX3XXXParams.m_tConfig.m_tNbAudioOuts = XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_NONE And _
               _tCurrXX3XXXParams.m_tProperties.m_tType = GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_DN3XXX And _
               g_bConnected

    End Function

#End Region ' Check Matrix Unlocked

#End Region ' Event Handlers

End Class
