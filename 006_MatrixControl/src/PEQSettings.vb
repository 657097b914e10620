' Dialog that edits the five-band parametric EQ of one audio output and keeps two copies of the
' settings. m_tMatrixPEQ holds the last applied or host-supplied state, and m_tCurrPEQ holds the
' edited state. Per-band text boxes are built in code and validated on Enter or when focus leaves.
' Each accepted value is written into m_tCurrPEQ and mirrored into the m_nFc, m_nQ and m_nKdB
' arrays that feed oPEQGraph. Apply copies the edits into m_tMatrixPEQ, and Reset copies
' m_tMatrixPEQ back into the edits; when connected, both first send the values through
' XX3XXXMatrixDriverApi and copy only if the call succeeds.
Imports CustomComboBox
Imports TrackBarLib
Imports Common

Public Class PEQSettings

    ''' <summary>
    ''' Zero-based output number passed to the driver; the window title shows it plus one.
    ''' </summary>
    Private m_nOutIndex As Byte = 0
    ''' <summary>
    ''' Set while Apply or Reset is in its driver call, so a second click during that call returns
    ''' at once instead of sending again.
    ''' </summary>
    Private m_bActionInProgr As Boolean = False
    ''' <summary>
    ''' Fixed at construction. When False, Apply and Reset only move values between the two local
    ''' copies and never call the driver.
    ''' </summary>
    Private m_bConnected As Boolean = False
    ''' <summary>
    ''' Kept across UpdCtrls so a refresh restores the checkbox state instead of clearing it.
    ''' </summary>
    Private m_bAutoScale As Boolean = False
    ''' <summary>
    ''' Last applied or host-supplied settings; GetAudioOutputPEQParams returns this copy and Reset
    ''' returns to it.
    ''' </summary>
    Private m_tMatrixPEQ As XX3XXXDefs.PEQ_T
    ''' <summary>
    ''' Settings as edited in the text boxes; validated edits land here before Apply commits them.
    ''' </summary>
    Private m_tCurrPEQ As XX3XXXDefs.PEQ_T
    ''' <summary>
    ''' Per-band arrays, indexes 0 to 4, in the form oPEQGraph.SetPEQParams takes; they mirror
    ''' m_tCurrPEQ, but Reset loads them from m_tMatrixPEQ before its driver call.
    ''' </summary>
    Private m_nFc(4) As UInt16
    Private m_nQ(4) As Single
    Private m_nKdB(4) As Int16


    ''' <summary>
    ''' Created while field initializers run, before the constructor body, and disposed at the end
    ''' of measuring in InitCtrs, so nothing may use it after that.
    ''' </summary>
    Private m_tGraphics As Graphics = Me.CreateGraphics

    ''' <summary>
    ''' One control per band, index equal to band index, all created and placed in InitCtrs.
    ''' </summary>
    Private m_grpBand(4) As System.Windows.Forms.GroupBox
    Private m_lblBandColor(4) As System.Windows.Forms.Label
    Private m_lblFreq(4) As System.Windows.Forms.Label
    Private m_txtFreq(4) As System.Windows.Forms.TextBox
    Private m_lblFreqUnit(4) As System.Windows.Forms.Label
    Private m_lblQ(4) As System.Windows.Forms.Label
    Private m_txtQ(4) As System.Windows.Forms.TextBox
    Private m_lblGain(4) As System.Windows.Forms.Label
    Private m_txtGain(4) As System.Windows.Forms.TextBox
    Private m_lblGainUnit(4) As System.Windows.Forms.Label

    Private m_tLanguage As GlobalDefs.LANGUAGE_T
    Private m_tTranslations As AudioOutputTranslations = Nothing

    ''' <summary>
    ''' Both copies start equal: the matrix copy is filled from p_tPEQ and the current copy from it.
    ''' InitCtrs must run before UpdCtrls, because UpdCtrls writes into the text boxes InitCtrs
    ''' creates.
    ''' </summary>
    Public Sub New(ByVal p_nOutIndex As Byte, ByVal p_tLanguage As GlobalDefs.LANGUAGE_T, ByVal p_bConnected As Boolean, ByVal p_tPEQ As XX3XXXDefs.PEQ_T)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Initialisierungen nach dem Aufruf InitializeComponent() hinzufügen.

        m_nOutIndex = p_nOutIndex
        m_bConnected = p_bConnected
        m_tMatrixPEQ.Initialize(p_tPEQ)
        m_tCurrPEQ.Initialize(m_tMatrixPEQ)
        m_tLanguage = p_tLanguage
        m_tTranslations = AudioOutputTranslations.GetInstance(p_tLanguage)

        InitCtrs()
        UpdCtrls()
        UpdCtrlsHostSystem()
    End Sub

    ''' <summary>
    ''' Replaces both copies with new host values, discarding edits not yet applied, then refreshes
    ''' text boxes and graph.
    ''' </summary>
    Public Sub SetHostSystemPEQ(ByVal p_tPEQ As XX3XXXDefs.PEQ_T)
        m_tMatrixPEQ.Initialize(p_tPEQ)
        m_tCurrPEQ.Initialize(p_tPEQ)
        UpdCtrls()
    End Sub

    ''' <summary>
    ''' Reads Main.CurrHostSystemType on each call. Apply is disabled only for the
    ''' DN3816_HOST_SYSTEM_MULTIDNSUPERVISION type, and Enabled is assigned only when it would
    ''' actually change.
    ''' </summary>
    Public Sub UpdCtrlsHostSystem()
        If Main.CurrHostSystemType = XX3XXXDefs.DN3816_HOST_SYSTEM_TYPE_T.DN3816_HOST_SYSTEM_MULTIDNSUPERVISION Then
            If btnApply.Enabled = True Then btnApply.Enabled = False
        Else
            If btnApply.Enabled = False Then btnApply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Builds the five band group boxes and their labels and text boxes in code, wires every band
    ''' to the same shared handlers, and applies the translated texts.
    ''' </summary>
    Private Sub InitCtrs()
        Dim i As Byte

        Dim nHeight_Freq As Integer
        Dim nHeight_FreqUnit As Integer
        Dim nHeight_Q_Max As Integer
        Dim nHeight_Gain As Integer
        Dim nHeight_GainUnit As Integer
        Dim nHeight_MaxFreq As Integer
        Dim nHeight_Gain_Max As Integer

        Dim nWidth_Freq As Integer
        Dim nWidth_FreqUnit As Integer
        Dim nWidth_Q_Max As Integer
        Dim nWidth_Gain As Integer
        Dim nWidth_GainUnit As Integer
        Dim nWidth_MaxFreq As Integer
        Dim nWidth_Gain_Max As Integer

        Dim nHeight_Freq_Max As Integer
        Dim nWidth_Freq_Max As Integer

        Dim tSizeFreq As SizeF
        Dim tSizeFreqUnit As SizeF
        Dim tSizeQ_Max As SizeF
        Dim tSizeGain As SizeF
        Dim tSizeGainUnit As SizeF
        Dim tSizeFreq_Max As SizeF
        Dim tSizeMaxFreq As SizeF
        Dim tSizeGain_Max As SizeF

        Dim nMaxFrequency As UInt16


        ' Example: m_nOutIndex 2 puts "3" in place of %sOutIndex%, followed by the settings and
        ' PEQ captions.
        Me.Text = m_tTranslations.m_sOut_i_Txt.Replace("%sOutIndex%", (m_nOutIndex + 1).ToString) & ": " & m_tTranslations.m_sSettingsTxt & " " & m_tTranslations.m_sPEQTxt

        For i = 0 To 4
            m_grpBand(i) = New System.Windows.Forms.GroupBox
            ' Bands are numbered from 1 for display, so index 0 shows as band 1.
            m_grpBand(i).Text = m_tTranslations.m_sBand_i_Txt.Replace("%sBandIndex%", (i + 1).ToString)

            m_lblBandColor(i) = New System.Windows.Forms.Label
            ' These colors also become the graph curve colors in UpdCtrls, so changing one here
            ' changes the matching curve.
            Select Case i
                Case 0
                    m_lblBandColor(i).BackColor = Color.Fuchsia
                Case 1
                    m_lblBandColor(i).BackColor = Color.Lime
                Case 2
                    m_lblBandColor(i).BackColor = Color.BlueViolet
                Case 3
                    m_lblBandColor(i).BackColor = Color.Red
                Case 4
                    m_lblBandColor(i).BackColor = Color.Blue
            End Select

            m_lblFreq(i) = New System.Windows.Forms.Label
            m_lblFreq(i).TextAlign = ContentAlignment.MiddleCenter
            m_lblFreq(i).ForeColor = Color.Blue
            m_lblFreq(i).Text = m_tTranslations.m_sFrequencyTxt

            m_txtFreq(i) = New System.Windows.Forms.TextBox
            m_txtFreq(i).TextAlign = HorizontalAlignment.Center
            m_txtFreq(i).ForeColor = Color.Blue
            ' The shared handlers recover the band from Tag with Convert.ToByte, so each box must
            ' carry its own index.
            m_txtFreq(i).Tag = i
            ' Five characters fit the largest frequency the handlers accept, 20000.
            m_txtFreq(i).MaxLength = 5
            AddHandler m_txtFreq(i).KeyPress, AddressOf m_txtFrequency_KeyPress
            AddHandler m_txtFreq(i).Leave, AddressOf m_txtFrequency_Leave

            m_lblFreqUnit(i) = New System.Windows.Forms.Label
            m_lblFreqUnit(i).TextAlign = ContentAlignment.MiddleCenter
            m_lblFreqUnit(i).ForeColor = Color.Blue
            m_lblFreqUnit(i).Text = "Hz"

            m_lblQ(i) = New System.Windows.Forms.Label
            m_lblQ(i).TextAlign = ContentAlignment.MiddleCenter
            m_lblQ(i).ForeColor = Color.Blue
            m_lblQ(i).Text = m_tTranslations.m_sQTxt

            m_txtQ(i) = New System.Windows.Forms.TextBox
            m_txtQ(i).ForeColor = Color.Blue
            m_txtQ(i).Tag = i
            ' Four characters fit values such as "12.5" within the 0.1 to 20 range the handlers
            ' check.
            m_txtQ(i).MaxLength = 4
            m_txtQ(i).TextAlign = HorizontalAlignment.Center
            AddHandler m_txtQ(i).KeyPress, AddressOf m_txtQ_KeyPress
            AddHandler m_txtQ(i).Leave, AddressOf m_txtQ_Leave

            m_lblGain(i) = New System.Windows.Forms.Label
            m_lblGain(i).TextAlign = ContentAlignment.MiddleCenter
            m_lblGain(i).ForeColor = Color.Blue
            m_lblGain(i).Text = m_tTranslations.m_sGainTxt


            m_txtGain(i) = New System.Windows.Forms.TextBox
            m_txtGain(i).ForeColor = Color.Blue
            m_txtGain(i).Tag = i
            ' Three characters fit the widest accepted gain, "-18".
            m_txtGain(i).MaxLength = 3
            m_txtGain(i).TextAlign = HorizontalAlignment.Center
            AddHandler m_txtGain(i).KeyPress, AddressOf m_txtGain_KeyPress
            AddHandler m_txtGain(i).Leave, AddressOf m_txtGain_Leave

            m_lblGainUnit(i) = New System.Windows.Forms.Label
            m_lblGainUnit(i).TextAlign = ContentAlignment.MiddleCenter
            m_lblGainUnit(i).ForeColor = Color.Blue
            m_lblGainUnit(i).Text = "dB"
        Next


        tSizeFreq = m_tGraphics.MeasureString(m_lblFreq(0).Text, Me.Font)
        nHeight_Freq = Fix(tSizeFreq.Height) + 2
        nWidth_Freq = Fix(tSizeFreq.Width) + 2

        tSizeFreq_Max = m_tGraphics.MeasureString("XXXXX", Me.Font)
        nHeight_Freq_Max = Fix(tSizeFreq_Max.Height) + 2
        nWidth_Freq_Max = Fix(tSizeFreq_Max.Width) + 2

        tSizeFreqUnit = m_tGraphics.MeasureString(m_lblFreqUnit(0).Text, Me.Font)
        nHeight_FreqUnit = Fix(tSizeFreqUnit.Height) + 2
        nWidth_FreqUnit = Fix(tSizeFreqUnit.Width) + 2

        tSizeQ_Max = m_tGraphics.MeasureString("XXXX", Me.Font)
        nHeight_Q_Max = Fix(tSizeQ_Max.Height) + 2
        nWidth_Q_Max = Fix(tSizeQ_Max.Width) + 2

        nMaxFrequency = 20000
        tSizeMaxFreq = m_tGraphics.MeasureString(nMaxFrequency.ToString, Me.Font)
        nHeight_MaxFreq = Fix(tSizeMaxFreq.Height) + 2
        nWidth_MaxFreq = Fix(tSizeMaxFreq.Width) + 2

        tSizeGain = m_tGraphics.MeasureString(m_lblGain(0).Text, Me.Font)
        nHeight_Gain = Fix(tSizeGain.Height) + 2
        nWidth_Gain = Fix(tSizeGain.Width) + 2

        tSizeGain_Max = m_tGraphics.MeasureString("XXX", Me.Font)
        nHeight_Gain_Max = Fix(tSizeGain_Max.Height) + 2
        nWidth_Gain_Max = Fix(tSizeGain_Max.Width) + 2

        tSizeGainUnit = m_tGraphics.MeasureString(m_lblGainUnit(0).Text, Me.Font)
        nHeight_GainUnit = Fix(tSizeGainUnit.Height) + 2
        nWidth_GainUnit = Fix(tSizeGainUnit.Width) + 2
        ' Measuring ends here; the Graphics object is released and must not be used again.
        m_tGraphics.Dispose()

        ' Group boxes use fixed sizes and positions, placed side by side in one row at the same
        ' height.
        For i = 0 To 4
            m_grpBand(i).Size = New System.Drawing.Size(110, 198)
            Select Case i
                Case 0
                    m_grpBand(i).Location = New Point(124, 473)
                Case 1
                    m_grpBand(i).Location = New Point(241, 473)
                Case 2
                    m_grpBand(i).Location = New Point(357, 473)
                Case 3
                    m_grpBand(i).Location = New Point(474, 473)
                Case 4
                    m_grpBand(i).Location = New Point(590, 473)
            End Select


            ' The group box is added to the form before its children, and every child control is
            ' placed inside its group box.
            Me.Controls.Add(m_grpBand(i))

            m_lblBandColor(i).Size = New System.Drawing.Size(54, 11)
            m_lblBandColor(i).Location = New Point(23, 27)
            m_grpBand(i).Controls.Add(m_lblBandColor(i))

            m_lblFreq(i).Size = New System.Drawing.Size(87, 13)
            m_lblFreq(i).Location = New Point(7, 53)
            m_grpBand(i).Controls.Add(m_lblFreq(i))

            m_txtFreq(i).Size = New System.Drawing.Size(59, 21)
            m_txtFreq(i).Location = New Point(17, 69)
            m_grpBand(i).Controls.Add(m_txtFreq(i))

            m_lblFreqUnit(i).Size = New System.Drawing.Size(23, 13)
            m_lblFreqUnit(i).Location = New Point(83, 71)
            m_grpBand(i).Controls.Add(m_lblFreqUnit(i))

            m_lblQ(i).Size = New System.Drawing.Size(39, 13)
            m_lblQ(i).Location = New Point(26, 99)
            m_grpBand(i).Controls.Add(m_lblQ(i))

            m_txtQ(i).Size = New System.Drawing.Size(38, 21)
            m_txtQ(i).Location = New Point(26, 115)
            m_grpBand(i).Controls.Add(m_txtQ(i))

            m_lblGain(i).Size = New System.Drawing.Size(38, 13)
            m_lblGain(i).Location = New Point(27, 146)
            m_grpBand(i).Controls.Add(m_lblGain(i))

            m_txtGain(i).Size = New System.Drawing.Size(37, 21)
            m_txtGain(i).Location = New Point(27, 162)
            m_grpBand(i).Controls.Add(m_txtGain(i))

            m_lblGainUnit(i).Size = New System.Drawing.Size(23, 13)
            m_lblGainUnit(i).Location = New Point(83, 164)
            m_grpBand(i).Controls.Add(m_lblGainUnit(i))
        Next

        ' Captions for the designer-created controls come from the same translation instance as
        ' the band texts.
        Me.chkGainAutoScale.Text = m_tTranslations.m_sGainAutoScaleTxt
        Me.btnReset.Text = m_tTranslations.m_sResetTxt
        Me.btnApply.Text = m_tTranslations.m_sApplyTxt
        Me.btnClose.Text = m_tTranslations.m_sCloseTxt
    End Sub

    ''' <summary>
    ''' Returns the applied copy, so edits not yet applied are not included.
    ''' </summary>
    Public Function GetAudioOutputPEQParams() As XX3XXXDefs.PEQ_T
        Return m_tMatrixPEQ
    End Function

    ''' <summary>
    ''' Reloads all text boxes and the graph arrays from m_tCurrPEQ and redraws the graph; callers
    ''' set m_tCurrPEQ first.
    ''' </summary>
    Private Sub UpdCtrls()
        Dim tColors(5) As Color
        Dim i As Byte

        For i = 0 To 4

            m_txtFreq(i).Text = m_tCurrPEQ.m_tPEQBands(i).m_nFrequency.ToString
            m_txtQ(i).Text = m_tCurrPEQ.m_tPEQBands(i).m_nQ.ToString
            m_txtGain(i).Text = m_tCurrPEQ.m_tPEQBands(i).m_nGain.ToString

            m_nFc(i) = m_tCurrPEQ.m_tPEQBands(i).m_nFrequency
            m_nQ(i) = m_tCurrPEQ.m_tPEQBands(i).m_nQ
            m_nKdB(i) = m_tCurrPEQ.m_tPEQBands(i).m_nGain

            ' tColors has six entries (0 to 5); the first five take the band label colors.
            tColors(i) = m_lblBandColor(i).BackColor
        Next

        ' The sixth entry, past the band colors, is set separately.
        tColors(5) = Color.DarkBlue
        oPEQGraph.FrequencyCurveColors = tColors
        ' If this changes the checkbox, its CheckedChanged handler updates the graph once before
        ' the SetPEQParams call below.
        chkGainAutoScale.Checked = m_bAutoScale

        oPEQGraph.SetPEQParams(m_bAutoScale, m_nFc, m_nQ, m_nKdB)

        ' Every form control gets the form's background, and the graph is set back to white
        ' afterwards, so this order must stay.
        For Each tCtrl As Control In Me.Controls
            tCtrl.BackColor = Me.BackColor
        Next
        oPEQGraph.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Parses this band's text and its neighbours' texts, checks the range, then checks that band
    ''' frequencies rise strictly from band 1 to band 5. On failure it shows a message and returns
    ''' False, and the caller restores the stored value; p_nStep is not read.
    ''' </summary>
    Private Function IsFrequencyValid(ByVal p_nBandIndex As Byte, ByVal p_nMinValue As UInt16, ByVal p_nMaxValue As UInt16, ByVal p_nStep As UInt16) As Boolean
        Dim bIsValid As Boolean = False
        Dim nPrevValue As UInt16 = 0
        Dim nNextValue As UInt16 = 0
        Dim nNewValue As UInt16

        Try
            ' Empty text, letters, negative numbers or values over 65535 throw here and end in the
            ' Catch below.
            nNewValue = UInt16.Parse(m_txtFreq(p_nBandIndex).Text)

            ' Neighbours are read from their text boxes, not from m_tCurrPEQ. Text in a neighbour
            ' box that does not parse also ends in the Catch, with a message naming this band.
            If p_nBandIndex > 0 Then
                nPrevValue = UInt16.Parse(m_txtFreq(p_nBandIndex - 1).Text)
            End If

            If p_nBandIndex < 4 Then
                nNextValue = UInt16.Parse(m_txtFreq(p_nBandIndex + 1).Text)
            End If

            ' Checked before the ordering tests, so an out-of-range value always gets the range
            ' message.
            If nNewValue < p_nMinValue Or nNewValue > p_nMaxValue Then
                Misc.ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidBand_i_FrequencyBetweenErrTxt.Replace("%sBandIndex%", (p_nBandIndex + 1).ToString).Replace("%sFrequency%", nNewValue.ToString).Replace("%sMinValue%", p_nMinValue.ToString).Replace("%sMaxValue%", p_nMaxValue.ToString))
            Else
                ' Example: with bands 2 and 4 at 500 and 2000, band 3 accepts 1000 but rejects 500
                ' or 2000, since equal values are refused too.
                If p_nBandIndex = 0 Then
                    If nNewValue >= nNextValue Then
                        Misc.ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidBand_i_FrequencyLessErrTxt.Replace("%sBandIndex%", (p_nBandIndex + 1).ToString).Replace("%sFrequency%", nNewValue.ToString).Replace("%sNextBandIndex%", (p_nBandIndex + 2).ToString).Replace("%sNextFrequency%", nNextValue.ToString))
                    Else
                        bIsValid = True
                    End If
                ElseIf p_nBandIndex = 4 Then
                    If nNewValue <= nPrevValue Then
                        Misc.ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidBand_i_FrequencyGreaterBetweenErrTxt.Replace("%sBandIndex%", (p_nBandIndex + 1).ToString).Replace("%sFrequency%", nNewValue.ToString).Replace("%sPrevBandIndex%", (p_nBandIndex).ToString).Replace("%sPrevFrequency%", nPrevValue.ToString))
                    Else
                        bIsValid = True
                    End If
                Else
                    If nNewValue <= nPrevValue Or nNewValue >= nNextValue Then
                        Misc.ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidBand_i_FrequencyLessGreaterErrTxt.Replace("%sBandIndex%", (p_nBandIndex + 1).ToString).Replace("%sFrequency%", nNewValue.ToString).Replace("%sPrevBandIndex%", (p_nBandIndex).ToString).Replace("%sPrevFrequency%", nPrevValue.ToString).Replace("%sNextBandIndex%", (p_nBandIndex + 2).ToString).Replace("%sNextFrequency%", nNextValue.ToString))
                    Else
                        bIsValid = True
                    End If
                End If
            End If

        Catch ex As Exception
            ' Shows the raw text as typed, since parsing it may be what failed.
            Misc.ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidBand_i_FrequencyErrTxt.Replace("%sBandIndex%", (p_nBandIndex + 1).ToString).Replace("%sFrequency%", m_txtFreq(p_nBandIndex).Text).Replace("%sDetail%", ex.Message))
        End Try

        Return bIsValid
    End Function


    ''' <summary>
    ''' Accepts a Q between p_nMinValue and p_nMaxValue inclusive, parsed in the current culture;
    ''' p_nStep is not read.
    ''' </summary>
    Private Function IsQValid(ByVal p_nBandIndex As Byte, ByVal p_nMinValue As Single, ByVal p_nMaxValue As Single, ByVal p_nStep As Single) As Boolean
        Dim bIsValid As Boolean = False
        Dim nNewValue As Single

        Try
            ' Lets a dot stand for the decimal separator: in a culture using a comma, "1.5"
            ' becomes "1,5" in the box and parses as 1.5. The box keeps the rewritten text.
            m_txtQ(p_nBandIndex).Text = m_txtQ(p_nBandIndex).Text.Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
            nNewValue = Single.Parse(m_txtQ(p_nBandIndex).Text)

            If (nNewValue < p_nMinValue) Or (nNewValue > p_nMaxValue) Then
                Misc.ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidBand_i_QBetweenErrTxt.Replace("%sBandIndex%", (p_nBandIndex + 1).ToString).Replace("%sQ%", nNewValue.ToString).Replace("%sMinValue%", p_nMinValue.ToString).Replace("%sMaxValue%", p_nMaxValue.ToString))
            Else
                bIsValid = True
            End If
        Catch ex As Exception
            Misc.ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidBand_i_QErrTxt.Replace("%sBandIndex%", (p_nBandIndex + 1).ToString).Replace("%sQ%", m_txtQ(p_nBandIndex).Text).Replace("%sDetail%", ex.Message))
        End Try

        Return bIsValid
    End Function

    ''' <summary>
    ''' Accepts an integer gain within the given inclusive bounds; p_nStep is not read. Decimals and
    ''' empty text throw on parsing and are reported through the Catch.
    ''' </summary>
    Private Function IsGainValid(ByVal p_nBandIndex As Byte, ByVal p_nMinValue As Int16, ByVal p_nMaxValue As Int16, ByVal p_nStep As Int16) As Boolean
        Dim bIsValid As Boolean = False
        Dim nNewValue As Int16

        Try
            nNewValue = Int16.Parse(m_txtGain(p_nBandIndex).Text)

            If nNewValue < p_nMinValue Or nNewValue > p_nMaxValue Then
                Misc.ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidBand_i_GainBetweenErrTxt.Replace("%sBandIndex%", (p_nBandIndex + 1).ToString).Replace("%sGain%", nNewValue.ToString).Replace("%sMinValue%", p_nMinValue.ToString).Replace("%sMaxValue%", p_nMaxValue.ToString))
            Else
                bIsValid = True
            End If
        Catch ex As Exception
            Misc.ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidBand_i_GainErrTxt.Replace("%sBandIndex%", (p_nBandIndex + 1).ToString).Replace("%sGain%", m_txtGain(p_nBandIndex).Text).Replace("%sDetail%", ex.Message))

        End Try

        Return bIsValid
    End Function

    ''' <summary>
    ''' Offline, this only restores the edited copy from the applied one. Connected, it sends the
    ''' applied values first and restores them only if the driver call succeeds.
    ''' </summary>
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        Dim i As Byte

        If Not m_bConnected Then
            m_tCurrPEQ.Initialize(m_tMatrixPEQ)
            UpdCtrls()
            Exit Sub
        End If

        If m_bActionInProgr Then Exit Sub
        m_bActionInProgr = True

        ' The graph arrays are loaded from the applied copy because they are what gets passed to
        ' the driver.
        For i = 0 To 4
            m_nFc(i) = m_tMatrixPEQ.m_tPEQBands(i).m_nFrequency
            m_nQ(i) = m_tMatrixPEQ.m_tPEQBands(i).m_nQ
            m_nKdB(i) = m_tMatrixPEQ.m_tPEQBands(i).m_nGain
        Next
        ' UpdCtrls runs whether or not the call succeeds. On failure it reloads the arrays from
        ' m_tCurrPEQ, so boxes and graph go back to the edits.
        If XX3XXXMatrixDriverApi.SetOutPEQParams(m_nOutIndex, m_nFc(0), m_nQ(0), m_nKdB(0)) Then m_tCurrPEQ.Initialize(m_tMatrixPEQ)
        UpdCtrls()

        m_bActionInProgr = False
    End Sub

    ''' <summary>
    ''' Offline, this commits the edits locally. Connected, it commits them only after
    ''' SetOutPEQParams succeeds, and the edits stay pending otherwise.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Dim i As Byte

        If Not m_bConnected Then
            ' No refresh is needed, since the controls already show m_tCurrPEQ.
            m_tMatrixPEQ.Initialize(m_tCurrPEQ)
            Exit Sub
        End If

        If m_bActionInProgr Then Exit Sub
        m_bActionInProgr = True

        For i = 0 To 4
            m_nFc(i) = m_tCurrPEQ.m_tPEQBands(i).m_nFrequency
            m_nQ(i) = m_tCurrPEQ.m_tPEQBands(i).m_nQ
            m_nKdB(i) = m_tCurrPEQ.m_tPEQBands(i).m_nGain
        Next
        If XX3XXXMatrixDriverApi.SetOutPEQParams(m_nOutIndex, m_nFc(0), m_nQ(0), m_nKdB(0)) Then m_tMatrixPEQ.Initialize(m_tCurrPEQ)

        m_bActionInProgr = False
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Acts only on Enter; other keys pass through unchanged.
    ''' </summary>
    Private Sub m_txtFrequency_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim nBandIndex As Byte
        Dim tControl As Control

        If e.KeyChar = vbCr Then

            tControl = CType(sender, Control)
            nBandIndex = Convert.ToByte(tControl.Tag)
            If Not IsFrequencyValid(nBandIndex, 20, 20000, 1) Then
                ' An invalid entry is replaced by the last accepted value for that band.
                tControl.Text = m_tCurrPEQ.m_tPEQBands(nBandIndex).m_nFrequency.ToString
            Else
                ' This conversion cannot fail, because IsFrequencyValid has just parsed the same
                ' text.
                m_tCurrPEQ.m_tPEQBands(nBandIndex).m_nFrequency = Convert.ToUInt16(tControl.Text)

                m_nFc(nBandIndex) = m_tCurrPEQ.m_tPEQBands(nBandIndex).m_nFrequency

                oPEQGraph.SetPEQParams(m_bAutoScale, m_nFc, m_nQ, m_nKdB)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Repeats the Enter logic when focus leaves, so a value typed without pressing Enter is still
    ''' checked. After a rejected Enter, the restored text passes here again.
    ''' </summary>
    Private Sub m_txtFrequency_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim nBandIndex As Byte
        Dim tControl As Control

        tControl = CType(sender, Control)
        nBandIndex = Convert.ToByte(tControl.Tag)
        If Not IsFrequencyValid(nBandIndex, 20, 20000, 1) Then
            tControl.Text = m_tCurrPEQ.m_tPEQBands(nBandIndex).m_nFrequency.ToString
        Else
            m_tCurrPEQ.m_tPEQBands(nBandIndex).m_nFrequency = Convert.ToUInt16(tControl.Text)

            m_nFc(nBandIndex) = m_tCurrPEQ.m_tPEQBands(nBandIndex).m_nFrequency

            oPEQGraph.SetPEQParams(m_bAutoScale, m_nFc, m_nQ, m_nKdB)
        End If

    End Sub

    ''' <summary>
    ''' Handles Enter in a Q box the same way as in the frequency boxes, with Q allowed between 0.1
    ''' and 20.
    ''' </summary>
    Private Sub m_txtQ_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim nBandIndex As Byte
        Dim tControl As Control

        If e.KeyChar = vbCr Then

            tControl = CType(sender, Control)
            nBandIndex = Convert.ToByte(tControl.Tag)
            If Not IsQValid(nBandIndex, 0.1F, 20.0F, 0.1F) Then
                tControl.Text = m_tCurrPEQ.m_tPEQBands(nBandIndex).m_nQ.ToString
            Else
                ' IsQValid has already replaced the dot, and Convert.ToSingle uses the current
                ' culture like Single.Parse did, so this gives the validated number.
                m_tCurrPEQ.m_tPEQBands(nBandIndex).m_nQ = Convert.ToSingle(tControl.Text)

                m_nQ(nBandIndex) = m_tCurrPEQ.m_tPEQBands(nBandIndex).m_nQ

                oPEQGraph.SetPEQParams(m_bAutoScale, m_nFc, m_nQ, m_nKdB)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Repeats the Enter logic for Q when focus leaves the box.
    ''' </summary>
    Private Sub m_txtQ_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim nBandIndex As Byte
        Dim tControl As Control

        tControl = CType(sender, Control)
        nBandIndex = Convert.ToByte(tControl.Tag)
        If Not IsQValid(nBandIndex, 0.1F, 20.0F, 0.1F) Then
            tControl.Text = m_tCurrPEQ.m_tPEQBands(nBandIndex).m_nQ.ToString
        Else
            m_tCurrPEQ.m_tPEQBands(nBandIndex).m_nQ = Convert.ToSingle(tControl.Text)

            m_nQ(nBandIndex) = m_tCurrPEQ.m_tPEQBands(nBandIndex).m_nQ

            oPEQGraph.SetPEQParams(m_bAutoScale, m_nFc, m_nQ, m_nKdB)
        End If
    End Sub

    ''' <summary>
    ''' Handles Enter in a gain box, with gain allowed as a whole number from -18 to 18.
    ''' </summary>
    Private Sub m_txtGain_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim nBandIndex As Byte
        Dim tControl As Control

        If e.KeyChar = vbCr Then

            tControl = CType(sender, Control)
            nBandIndex = Convert.ToByte(tControl.Tag)
            If Not IsGainValid(nBandIndex, -18, 18, 1) Then
                tControl.Text = m_tCurrPEQ.m_tPEQBands(nBandIndex).m_nGain.ToString
            Else
                m_tCurrPEQ.m_tPEQBands(nBandIndex).m_nGain = Convert.ToInt16(tControl.Text)

                m_nKdB(nBandIndex) = m_tCurrPEQ.m_tPEQBands(nBandIndex).m_nGain

                oPEQGraph.SetPEQParams(m_bAutoScale, m_nFc, m_nQ, m_nKdB)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Repeats the Enter logic for gain when focus leaves the box.
    ''' </summary>
    Private Sub m_txtGain_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim nBandIndex As Byte
        Dim tControl As Control

        tControl = CType(sender, Control)
        nBandIndex = Convert.ToByte(tControl.Tag)
        If Not IsGainValid(nBandIndex, -18, 18, 1) Then
            tControl.Text = m_tCurrPEQ.m_tPEQBands(nBandIndex).m_nGain.ToString
        Else
            m_tCurrPEQ.m_tPEQBands(nBandIndex).m_nGain = Convert.ToInt16(tControl.Text)

            m_nKdB(nBandIndex) = m_tCurrPEQ.m_tPEQBands(nBandIndex).m_nGain

            oPEQGraph.SetPEQParams(m_bAutoScale, m_nFc, m_nQ, m_nKdB)
        End If
    End Sub

    ''' <summary>
    ''' Only the scaling flag changes; band values are redrawn unchanged from the arrays.
    ''' </summary>
    Private Sub chkGainAutoScale_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGainAutoScale.CheckedChanged
        m_bAutoScale = chkGainAutoScale.Checked
        oPEQGraph.SetPEQParams(m_bAutoScale, m_nFc, m_nQ, m_nKdB)
    End Sub

End Class
