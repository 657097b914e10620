' Builds a dialog that shows acoustic treatments as a table, with one row for each entry of the
' collection passed to the constructor. The columns are type, code, output count, block count,
' block size, a first-output choice and a send button. The constructor stores the language and
' translations, then calls InitCtls. InitCtls creates every control, measures all texts with the
' form's Graphics object, derives column widths, row heights and centring offsets, and places
' headers and rows on a scrolling panel. Each send button carries its treatment record in Tag and
' its row index in Name, so the shared click handler can find the matching combo box and pass the
' record and chosen first output to the matrix driver. Sending only happens when the flags shared
' through Main show a connection and no action in progress.
Imports System.Drawing
Imports System.Windows.Forms
Imports Common
Imports Common.GlobalConsts
Imports Common.GlobalDefs
Imports Common.XX3XXXDefs

''' <summary>
''' All layout is done by InitCtls, which the constructor calls. After that, the only behaviour is
''' the close handler and the shared send handler.
''' </summary>
Public Class AcousticTreatment

#Region "Members"

    ''' <summary>
    ''' The send error box passes LANGUAGE_EN rather than this stored value.
    ''' </summary>
    Private m_tLanguage As LANGUAGE_T
    ''' <summary>
    ''' Every header, button caption, combo item and the form caption are read from these
    ''' translations, so they must exist before InitCtls runs; the constructor sets them first.
    ''' </summary>
    Private m_tTranslations As Translations
    ''' <summary>
    ''' Created from the form when the instance is built and used only to measure text with
    ''' GLOBAL_DEF_FONT. InitCtls disposes it after its last measurement, so it serves a single full
    ''' layout pass.
    ''' </summary>
    Public m_tGraphics As Graphics = Me.CreateGraphics
    ''' <summary>
    ''' Fills the form and holds every header, row control and the close button, so content taller
    ''' than the form can be scrolled.
    ''' </summary>
    Private m_pnlMain As Panel = Nothing
    ''' <summary>
    ''' This array and the per-row arrays below are parallel: element i of each belongs to the
    ''' treatment at position i + 1 of the collection, and all are sized to nMaxIndex + 1 by
    ''' InitCtls.
    ''' </summary>
    Private m_lblTreats() As Label
    ''' <summary>
    ''' Column header labels. The treatment-type column has none, so the header row starts one
    ''' column to the right of the data rows' first cell.
    ''' </summary>
    Private m_lblProcCode As Windows.Forms.Label = Nothing
    Private m_lblProcsCodes() As Label
    Private m_lblNbOuts As Windows.Forms.Label = Nothing
    Private m_lblNbsOuts() As Label
    Private m_lblNbBlocks As Windows.Forms.Label = Nothing
    Private m_lblNbsBlocks() As Label
    Private m_lblBlockSize As Windows.Forms.Label = Nothing
    Private m_lblBlocksSizes() As Label
    Private m_lblFirstOutNum As Windows.Forms.Label = Nothing
    ''' <summary>
    ''' Each row's first-output selector. A row whose combo has no items keeps SelectedIndex at -1,
    ''' which the send handler treats as nothing to send.
    ''' </summary>
    Private m_cmbFirstOutsNums() As ComboBox
    ''' <summary>
    ''' Each button's Name holds its row index as text and its Tag holds that row's parameter
    ''' record; the shared click handler relies on both.
    ''' </summary>
    Private m_btnMatrixesSend() As Button

#End Region

#Region "Constructor"

    ''' -----------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Constructor.
    ''' </summary>
    ''' 
    ''' <param name="p_tLanguage">(LANGUAGE_T) Current language.</param>
    ''' <param name="p_sEtxFilePath">(String) Es file path.</param>
    ''' <param name="p_tTreatmentsParams">(Collection) List of acoustic treatments parameters.</param>
    ''' 
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------------------------------
    Public Sub New(ByVal p_tLanguage As LANGUAGE_T, ByVal p_sEtxFilePath As String, ByVal p_tTreatmentsParams As Collection)

        '-----------------------------------------------------------------------
        ' Constructor
        '-----------------------------------------------------------------------

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Save current language
        m_tLanguage = p_tLanguage
        ' The translations are fetched before InitCtls because InitCtls reads every caption from
        ' them.
        m_tTranslations = Translations.GetInstance(p_tLanguage)

        ' Initialise the controls
        InitCtls(p_sEtxFilePath, p_tTreatmentsParams)

    End Sub

#End Region

#Region "Properties"

    ''' -----------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Initialises the controls.
    ''' </summary>
    ''' 
    ''' <param name="p_sEtxFilePath">(String) Es file path.</param>
    ''' <param name="p_tTreatmentsParams">(Collection) List of acoustic treatments parameters.</param>
    ''' 
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------------------------------
    Public Sub InitCtls(ByVal p_sEtxFilePath As String, ByVal p_tTreatmentsParams As Collection)

        '-----------------------------------------------------------------------
        ' Initialise the controls
        '-----------------------------------------------------------------------

        Dim nOutIndex As Byte
        ' For each column, the Full... values hold the measured header size and the Max... values
        ' hold the largest cell size. The ...Width value is the larger of the two widths,
        ' ...ColWidth adds 10 pixels of spacing, and the offsets centre the header and the cells
        ' within that width and within the row height.
        Dim nMaxTreatHeight As Integer
        Dim nMaxTreatWidth As Integer
        Dim nTreatColWidth As Integer
        Dim nTreatOffsetY As Integer
        Dim nFullMaxProcHeight As Integer
        Dim nFullMaxProcWidth As Integer
        Dim nApplyColWidth As Integer
        Dim nApplyOffsetY As Integer
        Dim nMaxProcCodeHeight As Integer
        Dim nMaxProcCodeWidth As Integer
        Dim nFullMaxProcCodeHeight As Integer
        Dim nFullMaxProcCodeWidth As Integer
        Dim nProcCodeWidth As Integer
        Dim nProcCodeColWidth As Integer
        Dim nProcCodeHdrOffsetX As Integer
        Dim nProcCodeHdrOffsetY As Integer
        Dim nProcCodeOffsetX As Integer
        Dim nProcCodeOffsetY As Integer
        Dim nMaxNbOutsHeight As Integer
        Dim nMaxNbOutsWidth As Integer
        Dim nFullMaxNbOutsHeight As Integer
        Dim nFullMaxNbOutsWidth As Integer
        Dim nNbOutsWidth As Integer
        Dim nNbOutsColWidth As Integer
        Dim nNbOutsHdrOffsetX As Integer
        Dim nNbOutsHdrOffsetY As Integer
        Dim nNbOutsOffsetX As Integer
        Dim nNbOutsOffsetY As Integer
        Dim nMaxNbBlocksHeight As Integer
        Dim nMaxNbBlocksWidth As Integer
        Dim nFullMaxNbBlocksHeight As Integer
        Dim nFullMaxNbBlocksWidth As Integer
        Dim nNbBlocksWidth As Integer
        Dim nNbBlocksColWidth As Integer
        Dim nNbBlocksHdrOffsetX As Integer
        Dim nNbBlocksHdrOffsetY As Integer
        Dim nNbBlocksOffsetX As Integer
        Dim nNbBlocksOffsetY As Integer
        Dim nMaxBlockSizeHeight As Integer
        Dim nMaxBlockSizeWidth As Integer
        Dim nFullMaxBlockSizeHeight As Integer
        Dim nFullMaxBlockSizeWidth As Integer
        Dim nBlockSizeWidth As Integer
        Dim nBlockSizeColWidth As Integer
        Dim nBlockSizeHdrOffsetX As Integer
        Dim nBlockSizeHdrOffsetY As Integer
        Dim nBlockSizeOffsetX As Integer
        Dim nBlockSizeOffsetY As Integer
        Dim nFullMaxOutNumHeight As Integer
        Dim nFullMaxOutNumWidth As Integer
        Dim nMaxOutItemHeight As Integer
        Dim nMaxOutItemWidth As Integer
        Dim nMaxOutNumHeight As Integer
        Dim nMaxOutNumWidth As Integer
        Dim nOutNumWidth As Integer
        Dim nOutNumColWidth As Integer
        Dim nOutNumHdrOffsetX As Integer
        Dim nOutNumHdrOffsetY As Integer
        Dim nOutNumOffsetX As Integer
        Dim nOutNumOffsetY As Integer
        Dim nFullMaxLstCoefsHeight As Integer
        Dim nHeaderRowHeight As Integer
        Dim nMaxRowHeight As Integer
        Dim nRowHeight As Integer
        Dim tOutNumSize As SizeF
        Dim nIndex As Byte
        Dim nGlobalIndex As Byte
        Dim tCurAcTreatmentParams As ACOUSTIC_TREATMENT_PARAMS_T
        Dim nTopLeftCornerX As Integer = 0
        Dim nTopLeftCornerY As Integer = 0
        Dim nMaxIndex As Byte = 0
        Dim nSizeTmp As SizeF
        Dim nLastItemCorner As Integer

        '-----------------------------------------------------------------------
        ' Check input parameters
        '-----------------------------------------------------------------------

        ' List of treatments parameters empty ?
        If p_tTreatmentsParams Is Nothing Then
            ' A missing collection returns before anything is built: no panel, no caption and no
            ' rows are created.
            Exit Sub
        End If

        ' List of treatments parameters empty ?
        If p_tTreatmentsParams.Count = 0 Then
            ' With at least one entry, nMaxIndex is Count - 1 converted by CByte, which throws an
            ' OverflowException if the collection holds more than 256 entries. Every array and
            ' loop below is bounded by it.
            Exit Sub
        End If

        ' Get the max index
        nMaxIndex = CByte(p_tTreatmentsParams.Count - 1)

        '-----------------------------------------------------------------------
        ' Load the acoustic treatments
        '-----------------------------------------------------------------------

        ' Set form caption
        Me.Text = m_tTranslations.m_sAcousticTreatmentsTxt & " (" & p_sEtxFilePath & ")"

        ' Create the main panel
        m_pnlMain = New Panel
        ' The labels take the panel's font once they are added, and all measurements below use the
        ' same GLOBAL_DEF_FONT, so measured sizes match the drawn text.
        m_pnlMain.Font = GLOBAL_DEF_FONT
        m_pnlMain.ForeColor = Color.Blue
        ' AutoScroll, together with the height cap at the end of InitCtls, lets rows beyond the
        ' tenth be reached by scrolling.
        m_pnlMain.AutoScroll = True
        m_pnlMain.Dock = DockStyle.Fill

        ' Create the acoustic treatments controls
        ReDim m_lblTreats(nMaxIndex)

        ' Create the processes codes label
        m_lblProcCode = New Windows.Forms.Label
        ' AutoSize is off on every label so that the sizes computed from MeasureString are kept
        ' and the label does not resize itself.
        m_lblProcCode.AutoSize = False
        m_lblProcCode.FlatStyle = FlatStyle.System
        m_lblProcCode.TextAlign = ContentAlignment.MiddleCenter
        m_lblProcCode.BorderStyle = BorderStyle.None
        m_lblProcCode.Text = m_tTranslations.m_sTreatmentCodeTxt

        ' Create the acoustic treatments codes
        ReDim m_lblProcsCodes(nMaxIndex)

        ' Create the matrixes nb outs label
        m_lblNbOuts = New Windows.Forms.Label
        m_lblNbOuts.AutoSize = False
        m_lblNbOuts.FlatStyle = FlatStyle.System
        m_lblNbOuts.TextAlign = ContentAlignment.MiddleCenter
        m_lblNbOuts.BorderStyle = BorderStyle.None
        m_lblNbOuts.Text = m_tTranslations.m_sTreatmentNbOutsTxt

        ' Create the matrixes nb outs 
        ReDim m_lblNbsOuts(nMaxIndex)

        ' Create the matrixes nb blocks label
        m_lblNbBlocks = New Windows.Forms.Label
        m_lblNbBlocks.AutoSize = False
        m_lblNbBlocks.FlatStyle = FlatStyle.System
        m_lblNbBlocks.TextAlign = ContentAlignment.MiddleCenter
        m_lblNbBlocks.BorderStyle = BorderStyle.None
        m_lblNbBlocks.Text = m_tTranslations.m_sTreatmentNbBlocksTxt

        ' Create the matrixes nb blocks
        ReDim m_lblNbsBlocks(nMaxIndex)

        ' Create the matrixes block size label
        m_lblBlockSize = New Windows.Forms.Label
        m_lblBlockSize.AutoSize = False
        m_lblBlockSize.FlatStyle = FlatStyle.System
        m_lblBlockSize.TextAlign = ContentAlignment.MiddleCenter
        m_lblBlockSize.BorderStyle = BorderStyle.None
        m_lblBlockSize.Text = m_tTranslations.m_sTreatmentBlockSizeTxt

        ' Create the matrixes block sizes
        ReDim m_lblBlocksSizes(nMaxIndex)

        ' Create the outputs numbers label
        m_lblFirstOutNum = New Windows.Forms.Label
        m_lblFirstOutNum.AutoSize = False
        m_lblFirstOutNum.FlatStyle = FlatStyle.System
        m_lblFirstOutNum.TextAlign = ContentAlignment.MiddleCenter
        m_lblFirstOutNum.BorderStyle = BorderStyle.None
        m_lblFirstOutNum.Text = m_tTranslations.m_sTreatmentFirstOutTxt

        ' Create the outputs numbers
        ReDim m_cmbFirstOutsNums(nMaxIndex)

        ' The send buttons are filled in the row loop. Button 0 always exists after that loop
        ' because nMaxIndex is at least 0, and the button measurement and the final form width
        ' both depend on it.
        ReDim m_btnMatrixesSend(nMaxIndex)

        ' Adjust button text
        btnClose.TextAlign = ContentAlignment.MiddleCenter
        ' The close button's caption is translated here, and the button is moved onto the panel
        ' once all rows are placed.
        btnClose.Text = m_tTranslations.m_sCloseTxt

        ' Create all controls
        For nIndex = 0 To nMaxIndex

            ' Get the current treatment parameters
            tCurAcTreatmentParams = p_tTreatmentsParams.Item(nIndex + 1)

            ' Create the treatment type label
            m_lblTreats(nIndex) = New Windows.Forms.Label
            ' Item(nIndex + 1) is used just above because Collection is 1-based; the record read
            ' there fills every control of row nIndex.
            m_lblTreats(nIndex).AutoSize = False
            m_lblTreats(nIndex).FlatStyle = FlatStyle.System
            m_lblTreats(nIndex).TextAlign = ContentAlignment.MiddleCenter
            m_lblTreats(nIndex).BorderStyle = BorderStyle.None
            m_lblTreats(nIndex).Text = tCurAcTreatmentParams.m_sType

            ' Create the processes codes labels
            m_lblProcsCodes(nIndex) = New Windows.Forms.Label
            m_lblProcsCodes(nIndex).AutoSize = False
            m_lblProcsCodes(nIndex).FlatStyle = FlatStyle.System
            m_lblProcsCodes(nIndex).TextAlign = ContentAlignment.MiddleCenter
            m_lblProcsCodes(nIndex).BorderStyle = BorderStyle.None
            ' Numbers are shown with ToString, so the widths of these columns follow the digit
            ' counts of the values.
            m_lblProcsCodes(nIndex).Text = tCurAcTreatmentParams.m_nCode.ToString

            ' Create the matrixes nb outs labels
            m_lblNbsOuts(nIndex) = New Windows.Forms.Label
            m_lblNbsOuts(nIndex).AutoSize = False
            m_lblNbsOuts(nIndex).FlatStyle = FlatStyle.System
            m_lblNbsOuts(nIndex).TextAlign = ContentAlignment.MiddleCenter
            m_lblNbsOuts(nIndex).BorderStyle = BorderStyle.None
            m_lblNbsOuts(nIndex).Text = tCurAcTreatmentParams.m_nNbOuts.ToString

            ' Create the matrixes nb blocks labels
            m_lblNbsBlocks(nIndex) = New Windows.Forms.Label
            m_lblNbsBlocks(nIndex).AutoSize = False
            m_lblNbsBlocks(nIndex).FlatStyle = FlatStyle.System
            m_lblNbsBlocks(nIndex).TextAlign = ContentAlignment.MiddleCenter
            m_lblNbsBlocks(nIndex).BorderStyle = BorderStyle.None
            m_lblNbsBlocks(nIndex).Text = tCurAcTreatmentParams.m_nNbBlocks.ToString

            ' Create the matrixes block sizes labels
            m_lblBlocksSizes(nIndex) = New Windows.Forms.Label
            m_lblBlocksSizes(nIndex).AutoSize = False
            m_lblBlocksSizes(nIndex).FlatStyle = FlatStyle.System
            m_lblBlocksSizes(nIndex).TextAlign = ContentAlignment.MiddleCenter
            m_lblBlocksSizes(nIndex).BorderStyle = BorderStyle.None
            m_lblBlocksSizes(nIndex).Text = tCurAcTreatmentParams.m_nBlockSize.ToString

            ' Create the outputs numbers combo box
            m_cmbFirstOutsNums(nIndex) = New ComboBox
            m_cmbFirstOutsNums(nIndex).AutoSize = False
            m_cmbFirstOutsNums(nIndex).DrawMode = DrawMode.Normal
            m_cmbFirstOutsNums(nIndex).FlatStyle = FlatStyle.System
            m_cmbFirstOutsNums(nIndex).Sorted = False
            ' DropDownList lets the user pick only from the listed items; typing a value is not
            ' possible.
            m_cmbFirstOutsNums(nIndex).DropDownStyle = ComboBoxStyle.DropDownList

            ' With 1 to 15 outputs, the list offers first outputs 1 to 17 - m_nNbOuts. For
            ' example, m_nNbOuts = 4 runs nOutIndex from 0 to (15 - 4) + 1 = 12, which gives 13
            ' items numbered 1 to 13.
            If (tCurAcTreatmentParams.m_nNbOuts > 0 And tCurAcTreatmentParams.m_nNbOuts < 16) Then
                For nOutIndex = 0 To (15 - tCurAcTreatmentParams.m_nNbOuts) + 1
                    ' The translated item text has %sOutIndex% replaced by the 1-based position,
                    ' so the item at index k shows k + 1.
                    m_cmbFirstOutsNums(nIndex).Items.Add(m_tTranslations.m_sOut_i_Txt.Replace("%sOutIndex%", (nOutIndex + 1).ToString()))
                Next
                ' Preselecting index 0 means the row can be sent without the user touching the
                ' combo.
                m_cmbFirstOutsNums(nIndex).SelectedIndex = 0
            ElseIf (tCurAcTreatmentParams.m_nNbOuts = 16) Then
                ' With exactly 16 outputs only first output 1 is offered. The combo is preselected
                ' and disabled, so the send handler always reads index 0 for this row.
                m_cmbFirstOutsNums(nIndex).Items.Add(m_tTranslations.m_sOut_i_Txt.Replace("%sOutIndex%", CStr(1)))
                m_cmbFirstOutsNums(nIndex).SelectedIndex = 0
                m_cmbFirstOutsNums(nIndex).Enabled = False
            Else
                ' Any other output count, such as 0 or more than 16, leaves the combo empty and
                ' disabled. Its SelectedIndex stays -1, so that row's send button does nothing.
                m_cmbFirstOutsNums(nIndex).Enabled = False
            End If

            ' Create the apply buttons
            m_btnMatrixesSend(nIndex) = New Button
            m_btnMatrixesSend(nIndex).AutoSize = False
            m_btnMatrixesSend(nIndex).UseVisualStyleBackColor = True
            m_btnMatrixesSend(nIndex).TextAlign = ContentAlignment.MiddleCenter
            ' The row index is stored as text in Name so that the handler can reach the combo of
            ' the same row.
            m_btnMatrixesSend(nIndex).Name = nIndex.ToString
            m_btnMatrixesSend(nIndex).Text = m_tTranslations.m_sTreatmentSendTxt
            ' The handler reads code, output count, block count, block size and coefficients from
            ' this record.
            m_btnMatrixesSend(nIndex).Tag = tCurAcTreatmentParams

            ' Initialize the event handler of the apply buttons
            AddHandler m_btnMatrixesSend(nIndex).Click, AddressOf m_btnMatrixSend_Click

        Next

        ' Measure the treatments
        nMaxTreatHeight = 0
        ' Each measured extent is truncated with Fix and padded by 2 pixels. For example, a text
        ' measured at 57.8 x 15.3 gives 59 x 17.
        nMaxTreatWidth = 0
        For nGlobalIndex = 0 To nMaxIndex

            ' Measure the current control
            nSizeTmp = m_tGraphics.MeasureString(m_lblTreats(nGlobalIndex).Text, GLOBAL_DEF_FONT)

            ' Get the max height
            nMaxTreatHeight = Math.Max(nMaxTreatHeight, Fix(nSizeTmp.Height) + 2)

            ' Get the max width
            nMaxTreatWidth = Math.Max(nMaxTreatWidth, Fix(nSizeTmp.Width) + 2)

        Next

        ' Measure the procs codes header
        nSizeTmp = m_tGraphics.MeasureString(m_lblProcCode.Text, GLOBAL_DEF_FONT)
        ' Header sizes are kept apart from cell sizes. The tallest header sets the header row,
        ' while the tallest cell sets the data rows.
        nFullMaxProcCodeHeight = Fix(nSizeTmp.Height) + 2
        nFullMaxProcCodeWidth = Fix(nSizeTmp.Width) + 2

        nMaxProcCodeHeight = 0
        nMaxProcCodeWidth = 0
        ' The same max-over-rows pattern repeats for the code, output-count, block-count and
        ' block-size columns.
        For nGlobalIndex = 0 To nMaxIndex

            ' Measure the current control
            nSizeTmp = m_tGraphics.MeasureString(m_lblProcsCodes(nGlobalIndex).Text, GLOBAL_DEF_FONT)

            ' Get the max height
            nMaxProcCodeHeight = Math.Max(nMaxProcCodeHeight, Fix(nSizeTmp.Height) + 2)

            ' Get the max width
            nMaxProcCodeWidth = Math.Max(nMaxProcCodeWidth, Fix(nSizeTmp.Width) + 2)

        Next

        ' Measure the matrixes nb outs header
        nSizeTmp = m_tGraphics.MeasureString(m_lblNbOuts.Text, GLOBAL_DEF_FONT)
        nFullMaxNbOutsHeight = Fix(nSizeTmp.Height) + 2
        nFullMaxNbOutsWidth = Fix(nSizeTmp.Width) + 2

        nMaxNbOutsHeight = 0
        nMaxNbOutsWidth = 0
        For nGlobalIndex = 0 To nMaxIndex

            ' Measure the current control
            nSizeTmp = m_tGraphics.MeasureString(m_lblNbsOuts(nGlobalIndex).Text, GLOBAL_DEF_FONT)

            ' Get the max height
            nMaxNbOutsHeight = Math.Max(nMaxNbOutsHeight, Fix(nSizeTmp.Height) + 2)

            ' Get the max nbouts
            nMaxNbOutsWidth = Math.Max(nMaxNbOutsWidth, Fix(nSizeTmp.Width) + 2)

        Next

        ' Measure the matrixes nb blocks header
        nSizeTmp = m_tGraphics.MeasureString(m_lblNbBlocks.Text, GLOBAL_DEF_FONT)
        nFullMaxNbBlocksHeight = Fix(nSizeTmp.Height) + 2
        nFullMaxNbBlocksWidth = Fix(nSizeTmp.Width) + 2

        nMaxNbBlocksHeight = 0
        nMaxNbBlocksWidth = 0
        For nGlobalIndex = 0 To nMaxIndex

            ' Measure the current control
            nSizeTmp = m_tGraphics.MeasureString(m_lblNbsBlocks(nGlobalIndex).Text, GLOBAL_DEF_FONT)

            ' Get the max height
            nMaxNbBlocksHeight = Math.Max(nMaxNbBlocksHeight, Fix(nSizeTmp.Height) + 2)

            ' Get the max nb blocks
            nMaxNbBlocksWidth = Math.Max(nMaxNbBlocksWidth, Fix(nSizeTmp.Width) + 2)

        Next

        ' Measure the block size header
        nSizeTmp = m_tGraphics.MeasureString(m_lblBlockSize.Text, GLOBAL_DEF_FONT)
        nFullMaxBlockSizeHeight = Fix(nSizeTmp.Height) + 2
        nFullMaxBlockSizeWidth = Fix(nSizeTmp.Width) + 2

        nMaxBlockSizeHeight = 0
        nMaxBlockSizeWidth = 0
        For nGlobalIndex = 0 To nMaxIndex

            ' Measure the current control
            nSizeTmp = m_tGraphics.MeasureString(m_lblBlocksSizes(nGlobalIndex).Text, GLOBAL_DEF_FONT)

            ' Get the max height
            nMaxBlockSizeHeight = Math.Max(nMaxBlockSizeHeight, Fix(nSizeTmp.Height) + 2)

            ' Get the max block sizes
            nMaxBlockSizeWidth = Math.Max(nMaxBlockSizeWidth, Fix(nSizeTmp.Width) + 2)

        Next

        ' Measure the out number header
        nSizeTmp = m_tGraphics.MeasureString(m_lblFirstOutNum.Text, GLOBAL_DEF_FONT)
        nFullMaxOutNumHeight = Fix(nSizeTmp.Height) + 2
        nFullMaxOutNumWidth = Fix(nSizeTmp.Width) + 2

        ' Measure the combo boxes with the outs numbers
        tOutNumSize = New SizeF(0, 0)
        ' These maxima are not reset for each combo, so they accumulate over all rows. The
        ' ItemHeight set inside the loop is therefore a running maximum, and the placement loop
        ' later applies the final maximum to every combo.
        nMaxOutItemHeight = 0
        nMaxOutItemWidth = 0
        nMaxOutNumHeight = 0
        nMaxOutNumWidth = 0
        ' Combos without items are skipped. A combo is sized as 25 pixels wider than the widest
        ' item seen so far, and if no row has any item the output column width comes from its
        ' header alone.
        For nGlobalIndex = 0 To nMaxIndex

            ' Items in current combo box ?
            If m_cmbFirstOutsNums(nGlobalIndex).Items.Count <> 0 Then

                ' Get the measures of all items
                For nIndex = 0 To m_cmbFirstOutsNums(nGlobalIndex).Items.Count - 1

                    ' Measure the current control
                    tOutNumSize = m_tGraphics.MeasureString(m_cmbFirstOutsNums(nGlobalIndex).Items.Item(nIndex).ToString, GLOBAL_DEF_FONT)

                    ' Get the max height
                    nMaxOutItemHeight = Math.Max(nMaxOutItemHeight, Fix(tOutNumSize.Height) + 2)

                    ' Get the max length
                    nMaxOutItemWidth = Math.Max(nMaxOutItemWidth, Fix(tOutNumSize.Width) + 2)

                Next

                ' Set the dropdown height
                m_cmbFirstOutsNums(nGlobalIndex).ItemHeight = nMaxOutItemHeight

                ' Get the max combo
                nMaxOutNumHeight = Math.Max(nMaxOutNumHeight, m_cmbFirstOutsNums(nGlobalIndex).Height)

                ' Get the max combo
                nMaxOutNumWidth = Math.Max(nMaxOutNumWidth, nMaxOutItemWidth + 25)

            End If

        Next

        ' Measure the apply button
        nSizeTmp = m_tGraphics.MeasureString(m_btnMatrixesSend(0).Text, GLOBAL_DEF_FONT)
        ' Buttons get more padding than labels: 10 pixels of height and 20 of width over the
        ' measured caption. All buttons share one caption, so measuring button 0 covers every row.
        nFullMaxProcHeight = Fix(nSizeTmp.Height) + 10
        nFullMaxProcWidth = Fix(nSizeTmp.Width) + 20
        ' This is the last use of m_tGraphics; after disposal no further measurement can be made
        ' with it.
        m_tGraphics.Dispose()

        ' Compute the headers label maximum size
        nFullMaxLstCoefsHeight = Math.Max(nFullMaxProcCodeHeight, nFullMaxNbOutsHeight)
        nFullMaxLstCoefsHeight = Math.Max(nFullMaxLstCoefsHeight, nFullMaxNbBlocksHeight)
        nFullMaxLstCoefsHeight = Math.Max(nFullMaxLstCoefsHeight, nFullMaxBlockSizeHeight)
        nFullMaxLstCoefsHeight = Math.Max(nFullMaxLstCoefsHeight, nFullMaxOutNumHeight)

        ' The header row is the tallest header plus 10; for example, a tallest header of 17 gives
        ' 27.
        nHeaderRowHeight = nFullMaxLstCoefsHeight + 10

        ' Get the max values
        nMaxRowHeight = Math.Max(nMaxTreatHeight, nMaxProcCodeHeight)
        ' The button height is part of this comparison, so a button taller than every text sets
        ' the row height.
        nMaxRowHeight = Math.Max(nMaxRowHeight, nMaxNbOutsHeight)
        nMaxRowHeight = Math.Max(nMaxRowHeight, nMaxNbBlocksHeight)
        nMaxRowHeight = Math.Max(nMaxRowHeight, nMaxBlockSizeHeight)
        nMaxRowHeight = Math.Max(nMaxRowHeight, nMaxOutNumHeight)
        nMaxRowHeight = Math.Max(nMaxRowHeight, nFullMaxProcHeight)
        ' Rows are spaced 10 pixels beyond their tallest cell; for example, a 25-pixel tallest
        ' cell puts rows 35 apart.
        nRowHeight = nMaxRowHeight + 10

        ' Get the columns widths
        nTreatColWidth = nMaxTreatWidth + 10

        ' A column is as wide as the wider of its header and its widest cell. For example, a
        ' 70-pixel header over 30-pixel cells gives a width of 70 and a column of 80.
        nProcCodeWidth = Math.Max(nFullMaxProcCodeWidth, nMaxProcCodeWidth)
        nProcCodeColWidth = nProcCodeWidth + 10

        nNbOutsWidth = Math.Max(nFullMaxNbOutsWidth, nMaxNbOutsWidth)
        nNbOutsColWidth = nNbOutsWidth + 10

        nNbBlocksWidth = Math.Max(nFullMaxNbBlocksWidth, nMaxNbBlocksWidth)
        nNbBlocksColWidth = nNbBlocksWidth + 10

        nBlockSizeWidth = Math.Max(nFullMaxBlockSizeWidth, nMaxBlockSizeWidth)
        nBlockSizeColWidth = nBlockSizeWidth + 10

        nOutNumWidth = Math.Max(nFullMaxOutNumWidth, nMaxOutNumWidth)
        nOutNumColWidth = nOutNumWidth + 10

        nApplyColWidth = nFullMaxProcWidth + 10

        ' Center the controls in their cells
        nTreatOffsetY = 0
        ' Each offset is half the free space, using integer division, and stays 0 when the control
        ' already fills that extent. For example, a row height of 25 and a treatment text of 17
        ' give an offset of (25 - 17) \ 2 = 4.
        If (nMaxTreatHeight < nMaxRowHeight) Then
            nTreatOffsetY = (nMaxRowHeight - nMaxTreatHeight) \ 2
        End If
        ' Header offsets centre each header within the tallest header's height, not within
        ' nHeaderRowHeight, so the extra 10 pixels of the header row are only added as space.
        nProcCodeHdrOffsetY = 0
        If (nFullMaxProcCodeHeight < nFullMaxLstCoefsHeight) Then
            nProcCodeHdrOffsetY = (nFullMaxLstCoefsHeight - nFullMaxProcCodeHeight) \ 2
        End If
        nProcCodeHdrOffsetX = 0
        If (nFullMaxProcCodeWidth < nProcCodeWidth) Then
            nProcCodeHdrOffsetX = (nProcCodeWidth - nFullMaxProcCodeWidth) \ 2
        End If
        ' Cell offsets use column maxima, so every cell of a column moves by the same amount. The
        ' MiddleCenter alignment then centres shorter texts inside their equally sized labels.
        nProcCodeOffsetY = 0
        If (nMaxProcCodeHeight < nMaxRowHeight) Then
            nProcCodeOffsetY = (nMaxRowHeight - nMaxProcCodeHeight) \ 2
        End If
        nProcCodeOffsetX = 0
        If (nMaxProcCodeWidth < nProcCodeWidth) Then
            nProcCodeOffsetX = (nProcCodeWidth - nMaxProcCodeWidth) \ 2
        End If
        nNbOutsHdrOffsetY = 0
        If (nFullMaxNbOutsHeight < nFullMaxLstCoefsHeight) Then
            nNbOutsHdrOffsetY = (nFullMaxLstCoefsHeight - nFullMaxNbOutsHeight) \ 2
        End If
        nNbOutsHdrOffsetX = 0
        If (nFullMaxNbOutsWidth < nNbOutsWidth) Then
            nNbOutsHdrOffsetX = (nNbOutsWidth - nFullMaxNbOutsWidth) \ 2
        End If
        nNbOutsOffsetY = 0
        If (nMaxNbOutsHeight < nMaxRowHeight) Then
            nNbOutsOffsetY = (nMaxRowHeight - nMaxNbOutsHeight) \ 2
        End If
        nNbOutsOffsetX = 0
        If (nMaxNbOutsWidth < nNbOutsWidth) Then
            nNbOutsOffsetX = (nNbOutsWidth - nMaxNbOutsWidth) \ 2
        End If
        nNbBlocksHdrOffsetY = 0
        If (nFullMaxNbBlocksHeight < nFullMaxLstCoefsHeight) Then
            nNbBlocksHdrOffsetY = (nFullMaxLstCoefsHeight - nFullMaxNbBlocksHeight) \ 2
        End If
        nNbBlocksHdrOffsetX = 0
        If (nFullMaxNbBlocksWidth < nNbBlocksWidth) Then
            nNbBlocksHdrOffsetX = (nNbBlocksWidth - nFullMaxNbBlocksWidth) \ 2
        End If
        nNbBlocksOffsetY = 0
        If (nMaxNbBlocksHeight < nMaxRowHeight) Then
            nNbBlocksOffsetY = (nMaxRowHeight - nMaxNbBlocksHeight) \ 2
        End If
        nNbBlocksOffsetX = 0
        If (nMaxNbBlocksWidth < nNbBlocksWidth) Then
            nNbBlocksOffsetX = (nNbBlocksWidth - nMaxNbBlocksWidth) \ 2
        End If
        nBlockSizeHdrOffsetY = 0
        If (nFullMaxBlockSizeHeight < nFullMaxLstCoefsHeight) Then
            nBlockSizeHdrOffsetY = (nFullMaxLstCoefsHeight - nFullMaxBlockSizeHeight) \ 2
        End If
        nBlockSizeHdrOffsetX = 0
        If (nFullMaxBlockSizeWidth < nBlockSizeWidth) Then
            nBlockSizeHdrOffsetX = (nBlockSizeWidth - nFullMaxBlockSizeWidth) \ 2
        End If
        nBlockSizeOffsetY = 0
        If (nMaxBlockSizeHeight < nMaxRowHeight) Then
            nBlockSizeOffsetY = (nMaxRowHeight - nMaxBlockSizeHeight) \ 2
        End If
        nBlockSizeOffsetX = 0
        If (nMaxBlockSizeWidth < nBlockSizeWidth) Then
            nBlockSizeOffsetX = (nBlockSizeWidth - nMaxBlockSizeWidth) \ 2
        End If
        nOutNumHdrOffsetY = 0
        If (nFullMaxOutNumHeight < nFullMaxLstCoefsHeight) Then
            nOutNumHdrOffsetY = (nFullMaxLstCoefsHeight - nFullMaxOutNumHeight) \ 2
        End If
        nOutNumHdrOffsetX = 0
        If (nFullMaxOutNumWidth < nOutNumWidth) Then
            nOutNumHdrOffsetX = (nOutNumWidth - nFullMaxOutNumWidth) \ 2
        End If
        nOutNumOffsetY = 0
        If (nMaxOutNumHeight < nMaxRowHeight) Then
            nOutNumOffsetY = (nMaxRowHeight - nMaxOutNumHeight) \ 2
        End If
        nOutNumOffsetX = 0
        If (nMaxOutNumWidth < nOutNumWidth) Then
            nOutNumOffsetX = (nOutNumWidth - nMaxOutNumWidth) \ 2
        End If
        ' Buttons are centred only vertically; they start at the left edge of their column.
        nApplyOffsetY = 0
        If (nFullMaxProcHeight < nMaxRowHeight) Then
            nApplyOffsetY = (nMaxRowHeight - nFullMaxProcHeight) \ 2
        End If

        ' The panel is added before any child is placed; all locations below are in panel
        ' coordinates.
        Me.Controls.Add(m_pnlMain)

        ' Draw the procs codes header
        nTopLeftCornerX = 5 + nTreatColWidth + 5
        ' Headers start at X = nTreatColWidth + 10, which is where each data row's code column
        ' begins (10 + nTreatColWidth), so headers line up with their cells. The header row starts
        ' at Y = 10.
        nTopLeftCornerY = 10

        ' Each header keeps its measured size, and its offset centres it within the column's
        ' width.
        m_lblProcCode.Size = New Size(nFullMaxProcCodeWidth, nFullMaxProcCodeHeight)
        m_lblProcCode.Location = New Point(nTopLeftCornerX + nProcCodeHdrOffsetX, nTopLeftCornerY + nProcCodeHdrOffsetY)
        m_pnlMain.Controls.Add(m_lblProcCode)
        ' X advances by whole column widths, so offsets never accumulate from one column to the
        ' next.
        nTopLeftCornerX = nTopLeftCornerX + nProcCodeColWidth
        m_lblNbOuts.Size = New Size(nFullMaxNbOutsWidth, nFullMaxNbOutsHeight)
        m_lblNbOuts.Location = New Point(nTopLeftCornerX + nNbOutsHdrOffsetX, nTopLeftCornerY + nNbOutsHdrOffsetY)
        m_pnlMain.Controls.Add(m_lblNbOuts)
        nTopLeftCornerX = nTopLeftCornerX + nNbOutsColWidth
        m_lblNbBlocks.Size = New Size(nFullMaxNbBlocksWidth, nFullMaxNbBlocksHeight)
        m_lblNbBlocks.Location = New Point(nTopLeftCornerX + nNbBlocksHdrOffsetX, nTopLeftCornerY + nNbBlocksHdrOffsetY)
        m_pnlMain.Controls.Add(m_lblNbBlocks)
        nTopLeftCornerX = nTopLeftCornerX + nNbBlocksColWidth
        m_lblBlockSize.Size = New Size(nFullMaxBlockSizeWidth, nFullMaxBlockSizeHeight)
        m_lblBlockSize.Location = New Point(nTopLeftCornerX + nBlockSizeHdrOffsetX, nTopLeftCornerY + nBlockSizeHdrOffsetY)
        m_pnlMain.Controls.Add(m_lblBlockSize)
        nTopLeftCornerX = nTopLeftCornerX + nBlockSizeColWidth
        m_lblFirstOutNum.Size = New Size(nFullMaxOutNumWidth, nFullMaxOutNumHeight)
        m_lblFirstOutNum.Location = New Point(nTopLeftCornerX + nOutNumHdrOffsetX, nTopLeftCornerY + nOutNumHdrOffsetY)
        m_pnlMain.Controls.Add(m_lblFirstOutNum)

        ' Place the controls
        nTopLeftCornerY = 5 + nHeaderRowHeight + 5
        ' Data rows start below the header row at 5 + nHeaderRowHeight + 5; for example, a
        ' 27-pixel header row puts the first row at Y = 37.
        For nGlobalIndex = 0 To nMaxIndex

            ' Initialise the X coordinate
            nTopLeftCornerX = 10

            ' Place the treatment type label
            m_lblTreats(nGlobalIndex).Size = New Size(nMaxTreatWidth, nMaxTreatHeight)
            ' The treatment label gets exactly the column's text width, so only its vertical
            ' offset applies.
            m_lblTreats(nGlobalIndex).Location = New Point(nTopLeftCornerX, nTopLeftCornerY + nTreatOffsetY)
            m_pnlMain.Controls.Add(m_lblTreats(nGlobalIndex))
            nTopLeftCornerX = nTopLeftCornerX + nTreatColWidth

            ' Place the processes codes labels
            m_lblProcsCodes(nGlobalIndex).Size = New Size(nMaxProcCodeWidth, nMaxProcCodeHeight)
            m_lblProcsCodes(nGlobalIndex).Location = New Point(nTopLeftCornerX + nProcCodeOffsetX, nTopLeftCornerY + nProcCodeOffsetY)
            m_pnlMain.Controls.Add(m_lblProcsCodes(nGlobalIndex))
            nTopLeftCornerX = nTopLeftCornerX + nProcCodeColWidth

            ' Place the matrixes nb outs labels
            m_lblNbsOuts(nGlobalIndex).Size = New Size(nMaxNbOutsWidth, nMaxNbOutsHeight)
            m_lblNbsOuts(nGlobalIndex).Location = New Point(nTopLeftCornerX + nNbOutsOffsetX, nTopLeftCornerY + nNbOutsOffsetY)
            m_pnlMain.Controls.Add(m_lblNbsOuts(nGlobalIndex))
            nTopLeftCornerX = nTopLeftCornerX + nNbOutsColWidth

            ' Place the matrixes nb blocks labels
            m_lblNbsBlocks(nGlobalIndex).Size = New Size(nMaxNbBlocksWidth, nMaxNbBlocksHeight)
            m_lblNbsBlocks(nGlobalIndex).Location = New Point(nTopLeftCornerX + nNbBlocksOffsetX, nTopLeftCornerY + nNbBlocksOffsetY)
            m_pnlMain.Controls.Add(m_lblNbsBlocks(nGlobalIndex))
            nTopLeftCornerX = nTopLeftCornerX + nNbBlocksColWidth

            ' Place the matrixes block sizes labels
            m_lblBlocksSizes(nGlobalIndex).Size = New Size(nMaxBlockSizeWidth, nMaxBlockSizeHeight)
            m_lblBlocksSizes(nGlobalIndex).Location = New Point(nTopLeftCornerX + nBlockSizeOffsetX, nTopLeftCornerY + nBlockSizeOffsetY)
            m_pnlMain.Controls.Add(m_lblBlocksSizes(nGlobalIndex))
            nTopLeftCornerX = nTopLeftCornerX + nBlockSizeColWidth

            ' Set the drop down height
            m_cmbFirstOutsNums(nGlobalIndex).ItemHeight = nMaxOutItemHeight
            ' Every combo receives the final accumulated item height and a drop-down width equal
            ' to the widest item of any row.
            m_cmbFirstOutsNums(nGlobalIndex).DropDownWidth = nMaxOutItemWidth

            ' Place the outputs numbers combo box
            m_cmbFirstOutsNums(nGlobalIndex).Size = New Size(nMaxOutNumWidth, nMaxOutNumHeight)
            m_cmbFirstOutsNums(nGlobalIndex).Location = New Point(nTopLeftCornerX + nOutNumOffsetX, nTopLeftCornerY + nOutNumOffsetY)
            m_pnlMain.Controls.Add(m_cmbFirstOutsNums(nGlobalIndex))
            nTopLeftCornerX = nTopLeftCornerX + nOutNumColWidth

            ' Place the apply button
            m_btnMatrixesSend(nGlobalIndex).Size = New Size(nFullMaxProcWidth, nFullMaxProcHeight)
            ' The button's X is the start of its column, with no horizontal offset.
            m_btnMatrixesSend(nGlobalIndex).Location = New Point(nTopLeftCornerX, nTopLeftCornerY + nApplyOffsetY)
            m_pnlMain.Controls.Add(m_btnMatrixesSend(nGlobalIndex))

            ' Increase loop
            nTopLeftCornerY = nTopLeftCornerY + nRowHeight

        Next

        ' Place the close button
        btnClose.Location = New Point(5 + nTreatColWidth + 5, m_lblProcsCodes(nMaxIndex).Location.Y + m_lblProcsCodes(nMaxIndex).Height + 10)
        ' The close button sits under the code column, 10 pixels below the last row's code label.
        ' Because it is on the panel, it scrolls with the rows.
        m_pnlMain.Controls.Add(btnClose)

        ' Adjust dialogue's height
        nLastItemCorner = 0
        ' With more than ten rows (nMaxIndex above 9), the height is capped at the header plus ten
        ' rows plus 20, and the panel scrolls to the rest. For example, a 27-pixel header and
        ' 35-pixel rows give 5 + 27 + 350 + 20 = 402.
        If (nMaxIndex > 9) Then
            nLastItemCorner = 5 + nHeaderRowHeight + 10 * nRowHeight + 20
        Else
            ' With up to ten rows, the form extends to the bottom of the close button plus 50
            ' pixels.
            nLastItemCorner = btnClose.Location.Y + btnClose.Size.Height + 50
        End If
        ' The width reaches the right edge of the first send button plus 30. All send buttons
        ' share the same X and width, so the first stands for them all.
        Me.Size = New Size(m_btnMatrixesSend(0).Location.X + m_btnMatrixesSend(0).Size.Width + 30, nLastItemCorner)

    End Sub

#End Region

#Region "Events"

    ''' -----------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Closing button clicked.
    ''' </summary>
    ''' 
    ''' <param name="sender">(Object) Sender of this event.</param>
    ''' <param name="e">(EventArgs) Event arguments.</param>
    ''' 
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------------------------------
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        '-----------------------------------------------------------------------
        ' Close the form
        '-----------------------------------------------------------------------

        Me.Close()

    End Sub

    ''' -----------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Apply button clicked.
    ''' </summary>
    ''' 
    ''' <param name="sender">(Object) Sender of this event.</param>
    ''' <param name="e">(EventArgs) Event arguments.</param>
    ''' 
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------------------------------------
    Private Sub m_btnMatrixSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        '-----------------------------------------------------------------------
        ' Send the treatment to the matrix
        '-----------------------------------------------------------------------

        ' Get the current button
        Dim btnTmp As Button = CType(sender, Button)
        ' The record comes from the button's Tag, which InitCtls set for this row.
        Dim tAcousticTreatment As ACOUSTIC_TREATMENT_PARAMS_T = CType(btnTmp.Tag, ACOUSTIC_TREATMENT_PARAMS_T)
        ' Name holds the row index, so Convert.ToByte recovers the row, and the combo of that row
        ' supplies the chosen first output.
        Dim nSelIndex As Integer = m_cmbFirstOutsNums(Convert.ToByte(btnTmp.Name)).SelectedIndex
        ' No first output selected: nothing to send
        If nSelIndex < 0 Then
            Exit Sub
        End If
        ' The 0-based selected index is sent unchanged: the item shown as 1 at index 0 becomes
        ' first output 0, and the item shown as 13 becomes 12.
        Dim nFirstOutNum As Byte = CType(nSelIndex, Byte)
        ' Fixed buffer of 512 coefficients; entries past the record's coefficient count stay 0.
        Dim anCoeffs(511) As UInt32
        Dim nIndex As UInt16

        ' Main form connected to matrix ?
        If Not Main.g_bConnected Then
            ' Both this check and the busy check below read flags shared through Main. If either
            ' fails, the click is dropped without any message and nothing is sent.
            Exit Sub
        End If

        ' Our turn ?
        If Main.g_bActionInProgr Then
            Exit Sub
        End If

        ' Copy the coefficients
        For nIndex = 0 To CType(tAcousticTreatment.m_tCoeffs.Count - 1, UInt16)
            ' Each coefficient is converted to UInt32 with CType as it is copied into the buffer.
            anCoeffs(nIndex) = CType(tAcousticTreatment.m_tCoeffs(nIndex), UInt32)
        Next

        ' Informations are lock
        Main.g_bActionInProgr = True

        ' Try to send data to the matrix
        If Not XX3XXXMatrixDriverApi.SetAcousticTreatment(tAcousticTreatment.m_nCode, tAcousticTreatment.m_nNbOuts, nFirstOutNum, tAcousticTreatment.m_nNbBlocks, tAcousticTreatment.m_nBlockSize, anCoeffs(0)) Then
            ' The busy flag was set just before the driver call, so other code that checks it
            ' holds back meanwhile. A failed call shows a fixed message with LANGUAGE_EN whatever
            ' m_tLanguage is, and in either outcome the flag is cleared afterwards.
            Misc.ShowErrMsgBox(LANGUAGE_T.LANGUAGE_EN, "Envoi des coefficients vers la matrice")
        End If

        ' Informations are unlock
        Main.g_bActionInProgr = False

    End Sub

#End Region

End Class
