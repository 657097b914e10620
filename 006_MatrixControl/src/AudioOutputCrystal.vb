''' <summary>
''' Defines a Crystal audio output class
''' </summary>
Public Class AudioOutputCrystal
    Inherits AudioOutput

#Region "Constructor"

    ''' <summary>
    ''' Default constructor
    ''' </summary>
    Public Sub New(ByVal p_nOutIndex As Byte, _
                   ByVal p_sName As String, _
                   ByVal p_tLanguage As Common.GlobalDefs.LANGUAGE_T, _
                   ByVal p_ttName As System.Windows.Forms.ToolTip)

        ' The base constructor
        MyBase.New(p_nOutIndex, p_sName, p_tLanguage, p_ttName)
    End Sub

#End Region

    ' The Crystal settings window
    Private m_tCrystalSettings As CrystalSettings = Nothing
    ' The Crystal tooltip
    Private m_ttCrystal As System.Windows.Forms.ToolTip = Nothing
    ' The type of the current occupant connected to this output (0: no occupant)
    Private m_bTypeOccupant As Byte = 0

#Region "Public properties"

    ''' <summary>
    ''' Set/get the type of the current occupant connected to this output
    ''' </summary>
    Public Property TypeOccupant() As Byte
        Get
            Return m_bTypeOccupant
        End Get
        Set(ByVal p_bValue As Byte)
            ' Save the new occupant type value
            m_bTypeOccupant = p_bValue
            ' Update the Crystal pushbutton color
            UpdCtrlsDefaultCrystal()
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Initialize the sub-controls of the component
    ''' </summary>
    Public Overrides Sub InitCtrls()

        ' Initialize the base class controls
        MyBase.InitCtrls()

        ' Copy the main tooltip object
        m_ttCrystal = m_ttName

        ' Translate the Crystal pushbutton tooltip text
        m_ttCrystal.SetToolTip(btnCrystal, m_tTranslations.m_sttCrystal_i_Txt.Replace("%sOutIndex%", (m_tAudioOutput.m_nIndex + 1).ToString))
    End Sub

    ''' <summary>
    ''' Update the sub-controls of the component
    ''' </summary>
    Protected Overrides Sub UpdCtrls()

        ' Update the base class controls
        MyBase.UpdCtrls()

        ' Enable Crystal support depending of the current matrix type
        btnCrystal.Enabled = Main.CurrMatrixCrystalSupport

        ' Update the Crystal pushbutton color
        UpdCtrlsDefaultCrystal()

    End Sub ' UpdCtrls

#Region "Private events"

    ''' <summary>
    ''' Handle a Crystal pushbutton click event
    ''' </summary>
    Private Sub btnCrystal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCrystal.Click

        ' Create the Crystal settings window
        m_tCrystalSettings = New CrystalSettings(m_tAudioOutput.m_nIndex, m_tLanguage, m_bConnected, m_tAudioOutput.m_tCrystal)

        ' Inform the matrix control tab page of the "Crystal settings window is open" state
        Main.TabPageControl.OnIndEntitySettingsWindowState(Main.WINDOWS_SETTINGS_ENTITY_TYPE_T.WINDOWS_SETTINGS_ENTITY_OUT_CRYSTAL, m_tAudioOutput.m_nIndex, True)

        ' Open the Crystal settings window
        m_tCrystalSettings.ShowDialog()

        ' Inform the matrix control tab page of the "Crystal settings window is closed" state
        Main.TabPageControl.OnIndEntitySettingsWindowState(Main.WINDOWS_SETTINGS_ENTITY_TYPE_T.WINDOWS_SETTINGS_ENTITY_OUT_CRYSTAL, m_tAudioOutput.m_nIndex, False)

        ' ShowDialog is modal, so the tab page is told the window is open for exactly the time it
        ' is shown. The dialog result is not checked: the window's parameters are copied back into
        ' the output however the window was closed.
        If m_tCrystalSettings IsNot Nothing Then
            ' Initialize the audio output instance Crystal parameters
            m_tAudioOutput.m_tCrystal.Initialize(m_tCrystalSettings.GetParams)

            ' Dispose the Crystal settings window
            Call m_tCrystalSettings.Dispose()
            ' Cleared so the disposed window is never reused; each click builds a new window from
            ' the output's current parameters.
            m_tCrystalSettings = Nothing
        End If

        ' Update the Crystal pushbutton color
        Call UpdCtrlsDefaultCrystal()
    End Sub ' btnCrystal_Click

#End Region ' Privates Events

#Region "Private methods"
    ''' <summary>
    ''' This function updates the "Crystal" pushbutton appearance
    ''' </summary>
    Private Sub UpdCtrlsDefaultCrystal()
        ' Restore the Crystal default pushbutton color 
        btnCrystal.BackColor = System.Drawing.Color.AliceBlue

        ' Set the pushbutton color depending of the Crystal state and if Crystal is supported by the matrix
        If Main.CurrMatrixCrystalSupport Then
            ' When Crystal is unsupported or left at its default values, the button keeps
            ' AliceBlue, the same colour the designer sets.
            If Not IsDefValueCrystal() Then

                ' Active processing gets the standard button colour unless the occupant check
                ' below replaces it.
                btnCrystal.BackColor = Common.GlobalConsts.GLOBAL_DEF_BTN_BACK_COLOR

                ' 0 means no occupant. Occupant types are 1-based, so a 0 would index -1 in the
                ' lookup below.
                If m_bTypeOccupant <> 0 Then
                    ' Every source type except car, test and text gets the parole colour. And
                    ' evaluates all three comparisons, reading the same element each time.
                    If Main.CurrMatrixParams.m_tSourcesTypes(m_bTypeOccupant - 1) <> Common.XX3XXXDefs.SOURCE_TYPE_T.SOURCE_TYPE_PERSISTENT_MUSIC _
                       And Main.CurrMatrixParams.m_tSourcesTypes(m_bTypeOccupant - 1) <> Common.XX3XXXDefs.SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_MUSIC _
                       And Main.CurrMatrixParams.m_tSourcesTypes(m_bTypeOccupant - 1) <> Common.XX3XXXDefs.SOURCE_TYPE_T.SOURCE_TYPE_REMOTE_CONTROL_MUSIC Then

                        btnCrystal.BackColor = Common.GlobalConsts.GLOBAL_BTN_BACK_COLOR_CRYSTAL_MODE_PAROLE
                    End If
                End If
            End If
        End If
    End Sub

    ' Checks if the component default Crystal value are set
    Private Function IsDefValueCrystal() As Boolean

        Dim bDefault As Boolean = True

        ' Both conditions must hold for a non-default state. For example, state on with code type
        ' 0 still counts as default and keeps the button AliceBlue.
        If m_tAudioOutput.m_tCrystal.m_bState AndAlso _
           m_tAudioOutput.m_tCrystal.m_nCodeType <> 0 Then
            bDefault = False
        End If

        Return bDefault
    End Function

#End Region ' Privates

End Class ' AudioOutputCrystal
