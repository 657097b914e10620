' Draws a parametric-equalizer response chart as a Windows Forms control: five bands, each with a
' centre frequency, Q and gain in dB, plus their summed response, plotted against a logarithmic
' frequency axis and a linear dB axis. The constructor builds a fixed table of twelfth-octave
' sample frequencies and sizes the response table once. SetPEQParams copies the band settings and
' requests a repaint. Each OnPaint recomputes every band through CalculateCurves and CalculateHdB,
' derives the gain range, lays out the grid from measured label sizes, and draws legends, grid
' lines and then the curves, all reading the same shared fields in that order.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Text

Public Class PEQGraph
    Inherits Control

#Region "Member Variables"
    '##############################################################################
    Private m_nIndentWidth As Integer = 5
    ''' <summary>
    ''' Margins in pixels between the client area and everything drawn; OnPaint shrinks
    ''' ClientRectangle by these on each side.
    ''' </summary>
    Private m_nIndentHeight As Integer = 5
    Private m_tGraphColor As Color = Color.FromArgb(255, 255, 192)
    ''' <summary>
    ''' Six entries: indexes 0 to 4 colour the five band curves and index 5 (m_nNbCurves) colours
    ''' the summed curve.
    ''' </summary>
    Private m_tFrequencyCurveColors(5) As Color
    Private m_bAutoSize As Boolean = True
    '                   Fc, Q, Kd
    Private m_nNbCurves As Integer = 5
    Private m_nFc(4) As UInt32
    Private m_nQ(4) As Single
    Private m_nKdB(4) As Int32
    ''' <summary>
    ''' Eleven octave-spaced base frequencies from which the constructor generates the sample
    ''' frequencies.
    ''' </summary>
    Private m_nBaseFreq(10) As Single
    Private m_NbBaseFreq = m_nBaseFreq.Length
    ''' <summary>
    ''' Sorted ascending sample frequencies in Hz at which every curve is evaluated and plotted;
    ''' each spline point is one entry.
    ''' </summary>
    Private m_nCalculatedFrequencies() As Single
    Private m_nNbCalculatedFrequencies As Integer = 0
    Private m_bAutoScale As Boolean = False
    ''' <summary>
    ''' Response table in dB: rows 0 to 4 hold the bands, row 5 holds their sum, columns follow
    ''' m_nCalculatedFrequencies.
    ''' </summary>
    Private m_nHdB(,) As Double
    Private m_nDefaultMaxGain As Integer = 18
    Private m_nDefaultMinGain As Integer = -18
    Private m_nMaxGain As Integer = m_nDefaultMaxGain
    Private m_nMinGain As Integer = m_nDefaultMinGain
    ''' <summary>
    ''' Running extremes used when autoscaling; they start crossed (max at the low end, min at the
    ''' high end) so the first computed value replaces each.
    ''' </summary>
    Private m_nMaxHdB As Double = m_nMinGain
    Private m_nMinHdB As Double = m_nMaxGain
    Private m_nGainTickSizeWidth As Single = 2
    Private m_nFrequencyTickSizeHeigth As Single = 2
    ''' <summary>
    ''' Decade values used both for the vertical grid lines (multiplied by 1 to 9) and for the
    ''' frequency labels.
    ''' </summary>
    Private m_nGridFrequencyValues(4) As Integer
    Private m_nFrequencyScaleMaxValue As Double = 40000
    Private m_nFrequencyScaleMinValue As Double = 10
    ''' <summary>
    ''' The horizontal axis maps log10 of frequency linearly, so these two logs (1 and about 4.602)
    ''' bound the plotted span of about 3.6 decades.
    ''' </summary>
    Private m_nFrequencyScaleMaxValueLog As Double = System.Math.Log10(m_nFrequencyScaleMaxValue)
    Private m_nFrequencyScaleMinValueLog As Double = System.Math.Log10(m_nFrequencyScaleMinValue)
    '##############################################################################
#End Region

#Region "ctor"

    '##############################################################################
    Public Sub New()
        MyBase.New()

        ' Double buffering with all painting in WM_PAINT avoids flicker, and ResizeRedraw forces a
        ' full repaint so the layout is recomputed at each new size.
        SetStyle( _
            ControlStyles.ResizeRedraw Or _
            ControlStyles.SupportsTransparentBackColor Or _
            ControlStyles.AllPaintingInWmPaint Or _
            ControlStyles.DoubleBuffer, _
            True)

        ' OnPaint assigns this same font again on every paint, so the layout always measures
        ' Verdana 8.
        Font = New Font("Verdana", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        ForeColor = Color.FromArgb(123, 125, 123)
        BackColor = Color.White
        m_tGraphColor = Color.FromArgb(255, 255, 192)

        m_tFrequencyCurveColors(0) = Color.Fuchsia
        m_tFrequencyCurveColors(1) = Color.Lime
        m_tFrequencyCurveColors(2) = Color.BlueViolet
        m_tFrequencyCurveColors(3) = Color.Red
        m_tFrequencyCurveColors(4) = Color.Blue
        ' The slot after the five bands holds the colour of the summed curve.
        m_tFrequencyCurveColors(m_nNbCurves) = Color.DarkBlue  'total

        m_nIndentWidth = 5
        m_nIndentHeight = 5
        m_bAutoSize = True

        m_nBaseFreq(0) = 16
        m_nBaseFreq(1) = 31.5
        m_nBaseFreq(2) = 63
        m_nBaseFreq(3) = 125
        m_nBaseFreq(4) = 250
        m_nBaseFreq(5) = 500
        m_nBaseFreq(6) = 1000
        m_nBaseFreq(7) = 2000
        m_nBaseFreq(8) = 4000
        m_nBaseFreq(9) = 8000
        m_nBaseFreq(10) = 16000

        m_nGridFrequencyValues(0) = 10
        m_nGridFrequencyValues(1) = 100
        m_nGridFrequencyValues(2) = 1000
        m_nGridFrequencyValues(3) = 10000
        m_nGridFrequencyValues(4) = 100000

        ' Two passes with identical conditions: the first counts the frequencies so the array can
        ' be sized, the second fills it.
        Dim nHz As Single
        Dim nLoop As Integer
        Dim nLoopIncrement As Integer
        m_nNbCalculatedFrequencies = 0
        ' Each base contributes itself plus 11 steps of 2^(k/12), e.g. 16, 16.95, … up to
        ' 16×2^(11/12) ≈ 30.2 before 31.5. All 11×12 = 132 values lie inside (10, 40000], so the
        ' count ends at 132.
        For nLoop = 0 To m_NbBaseFreq - 1
            nHz = m_nBaseFreq(nLoop)
            ' Bases ascend, so the first one above the scale maximum ends the outer loop; the
            ' inner Exit For below only stops the steps of the current base.
            If nHz > m_nFrequencyScaleMaxValue Then Exit For
            ' Strictly greater than the minimum, so a frequency of exactly 10 Hz would be skipped.
            If nHz > m_nFrequencyScaleMinValue Then
                m_nNbCalculatedFrequencies = m_nNbCalculatedFrequencies + 1
            End If
            For nLoopIncrement = 1 To 11
                nHz = m_nBaseFreq(nLoop) * 2 ^ (nLoopIncrement / 12)
                If nHz > m_nFrequencyScaleMaxValue Then Exit For
                If nHz > m_nFrequencyScaleMinValue Then
                    m_nNbCalculatedFrequencies = m_nNbCalculatedFrequencies + 1
                End If
            Next
        Next
        ' If the count were zero this would declare an empty (0 To -1) array.
        ReDim m_nCalculatedFrequencies(0 To m_nNbCalculatedFrequencies - 1)

        ' The fill pass must test exactly as the counting pass did; any difference would overrun
        ' the array or leave entries at zero.
        m_nNbCalculatedFrequencies = 0
        For nLoop = 0 To m_NbBaseFreq - 1
            nHz = m_nBaseFreq(nLoop)
            If nHz > m_nFrequencyScaleMaxValue Then Exit For
            If nHz > m_nFrequencyScaleMinValue Then
                m_nCalculatedFrequencies(m_nNbCalculatedFrequencies) = nHz
                m_nNbCalculatedFrequencies = m_nNbCalculatedFrequencies + 1
            End If
            For nLoopIncrement = 1 To 11
                nHz = m_nBaseFreq(nLoop) * 2 ^ (nLoopIncrement / 12)
                If nHz > m_nFrequencyScaleMaxValue Then Exit For
                If nHz > m_nFrequencyScaleMinValue Then
                    m_nCalculatedFrequencies(m_nNbCalculatedFrequencies) = nHz
                    m_nNbCalculatedFrequencies = m_nNbCalculatedFrequencies + 1
                End If
            Next
        Next
        ' Upper bound m_nNbCurves gives six rows: five bands plus the sum in row 5.
        ReDim m_nHdB(m_nNbCurves, m_nNbCalculatedFrequencies - 1)

    End Sub

    '##############################################################################
#End Region

#Region "Properties"
    '##############################################################################
    <Description("Obtient ou définit si la hauteur et la largeur du contrôle sont dimensionnées automatiquement."), _
     Category("Behavior"), _
     DefaultValue(True)> _
    Public Property AutoSize() As Boolean
        Get
            Return m_bAutoSize
        End Get
        Set(ByVal Value As Boolean)
            If (m_bAutoSize <> Value) Then
                m_bAutoSize = Value
            End If
        End Set
    End Property
    '##############################################################################

    '##############################################################################
    <Category("Appearance"), _
     Description("Gets or sets the graph's color of the control.")> _
     Property GraphColor() As Color
        Get
            Return m_tGraphColor
        End Get
        Set(ByVal Value As Color)
            ' Repaints only when the colour actually changes.
            If (Not m_tGraphColor.Equals(Value)) Then
                m_tGraphColor = Value
                Invalidate()
            End If
        End Set
    End Property
    '##############################################################################

    '##############################################################################
    <Category("Appearance"), _
     Description("Obtient ou définit les couleurs des courbes de gain des N bandes et de la résultante.")> _
     Public Property FrequencyCurveColors() As Color()
        Get
            Return m_tFrequencyCurveColors
        End Get
        Set(ByVal Value() As Color)
            ' The array is stored by reference, not copied; DrawCurves reads indexes 0 through 5,
            ' so the array needs at least six entries.
            m_tFrequencyCurveColors = Value
            Invalidate()
        End Set
    End Property
    '##############################################################################

    '##############################################################################
    <Category("Appearance"), _
     DefaultValue(5), _
     Description("Gets or sets the height of indent.")> _
    Property IndentHeight() As Integer
        Get
            Return m_nIndentHeight
        End Get
        Set(ByVal Value As Integer)
            If (m_nIndentHeight <> Value) Then
                m_nIndentHeight = Value
                ' Negative values clamp to 0, since a negative indent would make Rectangle.Inflate
                ' grow the drawing area past the client area.
                If (m_nIndentHeight < 0) Then m_nIndentHeight = 0
                Invalidate()
            End If
        End Set
    End Property
    '##############################################################################

    '##############################################################################
    <Category("Appearance"), _
     DefaultValue(5), _
     Description("Obtient ou définit la valeur de l'indentation horizontale.")> _
    Property IndentWidth() As Integer
        Get
            Return m_nIndentWidth
        End Get
        Set(ByVal Value As Integer)
            If (m_nIndentWidth <> Value) Then
                m_nIndentWidth = Value
                If (m_nIndentWidth < 0) Then m_nIndentWidth = 0
                Invalidate()
            End If
        End Set
    End Property
    '##############################################################################

#End Region

#Region "Code"

    '##############################################################################
    Public Sub SetPEQParams(ByVal p_bAutoScale As Boolean, _
                            ByVal p_nFc() As UInt16, _
                            ByVal p_nQ() As Single, _
                            ByVal p_nKdB() As Int16)
        ' With autoscale the extremes are crossed again here so CalculateCurves can rebuild them.
        ' This is the only place they are reset, so they carry across repaints until the next
        ' call.
        m_bAutoScale = p_bAutoScale
        If m_bAutoScale Then
            m_nMaxHdB = m_nMinGain
            m_nMinHdB = m_nMaxGain
        Else
            m_nMaxHdB = m_nMaxGain
            m_nMinHdB = m_nMinGain
        End If

        Dim nLoop As Integer
        ' Exactly indexes 0 to 4 are read, so each array must have at least five entries; UInt16
        ' and Int16 values widen into the wider fields.
        For nLoop = 0 To 4
            m_nFc(nLoop) = p_nFc(nLoop)
            m_nQ(nLoop) = p_nQ(nLoop)
            m_nKdB(nLoop) = p_nKdB(nLoop)
        Next

        Invalidate()

    End Sub

    '##############################################################################
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

        Dim drawRect As RectangleF

        ' Negative inflate shrinks the client rectangle by the indent on each side, giving the
        ' area all layout is measured within.
        Dim indentedRectangle As Rectangle = Rectangle.Inflate(ClientRectangle, -m_nIndentWidth, -m_nIndentHeight)

        Dim backBrush As SolidBrush = New SolidBrush(BackColor)
        e.Graphics.FillRectangle(backBrush, CType(ClientRectangle, RectangleF))
        backBrush.Dispose()


        ' Must run before the gain range is set, because autoscaling reads the extremes this
        ' computes.
        Call CalculateCurves()

        If m_bAutoScale Then
            ' One dB of headroom each way around the rounded extremes, e.g. a 6.02 dB peak and a 0
            ' dB floor give a range of -1 to +7. Math.Round uses round-half-to-even.
            m_nMaxGain = System.Math.Round(m_nMaxHdB) + 1
            m_nMinGain = System.Math.Round(m_nMinHdB) - 1
        Else
            m_nMaxGain = m_nDefaultMaxGain
            m_nMinGain = m_nDefaultMinGain
        End If

        ' Any font assigned by the caller is replaced here on each paint. The new font is disposed
        ' only if the Font property did not keep that same instance.
        Dim paintFont As Font = New Font("Verdana", 8, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Font = paintFont
        If Not Object.ReferenceEquals(Font, paintFont) Then paintFont.Dispose()


        ' calcul de la police bold
        Dim boldFont As Font
        boldFont = New Font(Font, FontStyle.Bold)

        ' calcul de la taille des textes a utiliser
        Dim sGainLegend As String = "Gain (dB)"
        Dim nGainUnitSpaceHeight As Single = e.Graphics.MeasureString(sGainLegend, Font).Height
        Dim nGainUnitSpaceWidth As Single = e.Graphics.MeasureString(sGainLegend, Font).Width


        Dim sFrequencyLegend As String = "F (Hz)"
        Dim nFrequencyUnitSpaceHeight As Single = e.Graphics.MeasureString(sFrequencyLegend, Font).Height
        Dim nFrequencyValuesSpaceHeight As Single = e.Graphics.MeasureString(m_nGridFrequencyValues(0).ToString, boldFont).Height

        ' calcul de la hauteur necessaire pour 
        ' afficher le texte le plus haut et la largeur necessaire pour afficher le texte le plus large
        Dim sLargestText As String
        Dim nLargestTextHeight As Single
        Dim nLargestTextWidth1 As Single
        Dim nLargestTextWidth2 As Single
        ' The sign prefix matches the labels DrawGainValuesLine writes, so the measured width fits
        ' the real top label.
        If m_nMaxGain > 0 Then
            sLargestText = "+" & m_nMaxGain.ToString
        Else
            sLargestText = m_nMaxGain.ToString
        End If

        nLargestTextWidth1 = e.Graphics.MeasureString(sLargestText, boldFont).Width
        nLargestTextHeight = e.Graphics.MeasureString(sLargestText, boldFont).Height

        Dim sSmallestText As String
        Dim nSmallestTextHeight As Single
        Dim nSmallestTextWidth1 As Single
        If m_nMinGain > 0 Then
            sSmallestText = "+" & m_nMinGain.ToString
        Else
            sSmallestText = m_nMinGain.ToString
        End If
        nSmallestTextWidth1 = e.Graphics.MeasureString(sSmallestText, boldFont).Width
        nSmallestTextHeight = e.Graphics.MeasureString(sSmallestText, boldFont).Height

        ' The gain label column is as wide as the wider of the top and bottom labels.
        nLargestTextWidth2 = System.Math.Max(nSmallestTextWidth1, nLargestTextWidth1)

        ' on mesure les texte d'un index de frequence de l'echelle de graduation de frequence
        Dim nLargestFrequencyIndexTextWidth As Single
        Dim nLargestFrequencyIndexTextHeight As Single
        Dim nLargestTextWidth As Single
        Dim sLargestTextG As String

        Dim nSmallestFrequencyIndexTextWidth As Single
        Dim nSmallestFrequencyIndexTextHeight As Single
        Dim sSmallestTextG As String

        ' "10" and "10000" are the end labels DrawFrequencyValuesLine draws; half of each must fit
        ' beyond the grid edges because labels are centred on their grid line.
        sLargestTextG = "10000"
        nLargestFrequencyIndexTextWidth = e.Graphics.MeasureString(sLargestTextG, boldFont).Width
        nLargestFrequencyIndexTextHeight = e.Graphics.MeasureString(sLargestTextG, boldFont).Height

        sSmallestTextG = "10"
        nSmallestFrequencyIndexTextWidth = e.Graphics.MeasureString(sSmallestTextG, boldFont).Width
        nSmallestFrequencyIndexTextHeight = e.Graphics.MeasureString(sSmallestTextG, boldFont).Height


        nLargestTextWidth = nLargestFrequencyIndexTextWidth

        ' dessin du fond de la zone de la courbe 
        'la largueur max d'un texte de dB augmenté de la taille du strait separateur et du graduation de frequence
        backBrush = New SolidBrush(m_tGraphColor)
        ' Grid width is what remains after the gain label column, room for half of the "10" label
        ' (or the tick, whichever is larger) on the left, and half of "10000" on the right.
        Dim nGridWidth As Single = indentedRectangle.Width - nLargestTextWidth2 - _
            System.Math.Max(m_nGainTickSizeWidth, nSmallestFrequencyIndexTextWidth / 2) - _
            (nLargestFrequencyIndexTextWidth / 2)

        ' Grid height leaves room above for the "Gain (dB)" legend and half the top gain label,
        ' and below for the tick or half a gain label, the frequency values and the "F (Hz)"
        ' legend.
        Dim nGridHeight As Single = indentedRectangle.Height - nGainUnitSpaceHeight - _
            nLargestTextHeight / 2 - nFrequencyUnitSpaceHeight - nFrequencyValuesSpaceHeight - _
            System.Math.Max(m_nFrequencyTickSizeHeigth, nSmallestTextHeight / 2)

        ' The left and top offsets match the space subtracted above, so the grid starts right
        ' after the label column and below the legend.
        Dim gridRectangle As RectangleF = New RectangleF( _
            indentedRectangle.Left() + nLargestTextWidth2 + _
                System.Math.Max(m_nGainTickSizeWidth, nSmallestFrequencyIndexTextWidth / 2), _
            indentedRectangle.Top() + nGainUnitSpaceHeight + nLargestTextHeight / 2, _
            nGridWidth, _
            nGridHeight)

        e.Graphics.FillRectangle(backBrush, gridRectangle)
        backBrush.Dispose()

        ' dessin du texte legende des dB 
        drawRect = New RectangleF( _
            indentedRectangle.Left, _
            indentedRectangle.Top, _
            nGainUnitSpaceWidth, _
            nGainUnitSpaceHeight)
        ' dessin de la legende du dB
        DrawGainUnitLegend(e.Graphics, drawRect, Color.Black, Font)

        ' dessin de la legende des valeurs de gain
        drawRect = New RectangleF( _
            indentedRectangle.Left, _
            gridRectangle.Top, _
            nLargestTextWidth2, _
            gridRectangle.Height)

        ' The label column shares the grid's top and height, so its tick spacing matches the
        ' horizontal grid lines exactly.
        DrawGainValuesLine(e.Graphics, drawRect, Color.Black, boldFont)

        ' dessin de la legende de l'indexation de frequence
        drawRect = New RectangleF( _
            gridRectangle.Left, _
            gridRectangle.Bottom + m_nFrequencyTickSizeHeigth + System.Math.Max(m_nFrequencyTickSizeHeigth, nSmallestTextHeight / 2), _
            gridRectangle.Width, _
            nFrequencyValuesSpaceHeight)

        ' The frequency labels span exactly the grid's left and width, so
        ' DrawFrequencyValuesLine's log mapping matches the vertical grid lines.
        DrawFrequencyValuesLine(e.Graphics, drawRect, Color.Black, boldFont)

        ' dessin de la legende "frequence"
        drawRect = New RectangleF( _
            gridRectangle.Left, _
            drawRect.Bottom, _
            gridRectangle.Width, _
            nFrequencyUnitSpaceHeight)
        ' The previous drawRect's Bottom is read before drawRect is replaced, placing the "F (Hz)"
        ' legend just below the frequency values.
        DrawFrequencyUnitLine(e.Graphics, drawRect, Color.Black, Font)

        ' dessin de la grille 
        Dim backPen As Pen = New Pen(Color.Black, 1)
        backPen.DashStyle = Drawing2D.DashStyle.Dot
        Dim nLoop As Integer
        Dim nTickSpacing As Single
        ' One line per dB, e.g. range -18 to +18 gives 36 intervals and 37 lines; each line
        ' extends left by the tick width.
        nTickSpacing = gridRectangle.Height / (m_nMaxGain - m_nMinGain)
        For nLoop = 0 To (m_nMaxGain - m_nMinGain)
            e.Graphics.DrawLine(backPen, _
                gridRectangle.X - m_nGainTickSizeWidth, gridRectangle.Y + nTickSpacing * nLoop, _
                gridRectangle.X + gridRectangle.Width, gridRectangle.Y + nTickSpacing * nLoop)
        Next

        ' les autres lignes
        Dim nTickSpacingF As Single
        Dim tempF As Single
        Dim nGridFrequency As Integer
        Dim nLoopDec As Integer
        Dim nLoopUnit As Integer
        Dim nLogFrequency As Double
        Dim nFrequency As Integer
        ' Pixels per decade: with the default 10 to 40000 span, the width is divided by about
        ' 3.602.
        nTickSpacingF = gridRectangle.Width / (m_nFrequencyScaleMaxValueLog - m_nFrequencyScaleMinValueLog)
        For nLoopDec = 0 To 4
            nGridFrequency = m_nGridFrequencyValues(nLoopDec)
            For nLoopUnit = 1 To 9
                ' Values run 10, 20 … 90, 100 … 900, 1000 … 9000, 10000 … 40000; 50000 exceeds the
                ' maximum and ends that decade, and the 100000 decade ends at once.
                nFrequency = m_nGridFrequencyValues(nLoopDec) * nLoopUnit
                If nFrequency < m_nFrequencyScaleMinValue Then
                    ' faire rien !!
                ElseIf nFrequency > m_nFrequencyScaleMaxValue Then
                    ' on est plus dans le champs de valeur qui nous interresse
                    Exit For
                Else
                    nLogFrequency = System.Math.Log10(nFrequency)
                    ' E.g. 1000 Hz: log10 = 3, so (3 - 1) × spacing places it about 55.5% across
                    ' the grid. Each line runs past the grid bottom by the tick height.
                    tempF = gridRectangle.X + (nLogFrequency - m_nFrequencyScaleMinValueLog) * nTickSpacingF
                    e.Graphics.DrawLine(backPen, tempF, gridRectangle.Y, _
                        tempF, gridRectangle.Y + gridRectangle.Height + m_nFrequencyTickSizeHeigth)
                End If
            Next
        Next

        ' Curves are drawn last so they sit on top of the grid lines.
        Call DrawCurves(e.Graphics, gridRectangle)

        backPen.Dispose()
        boldFont.Dispose()

    End Sub

    '##############################################################################
    Private Sub DrawGainUnitLegend(ByVal p_tGraphics As Graphics, _
                                   ByVal p_DrawRect As RectangleF, _
                                   ByVal p_tForeColor As Color, _
                                   ByVal p_tFont As Font)

        Dim sFreqUnitLegend As String = "Gain (dB)"

        Dim stringFormat As StringFormat = New StringFormat()
        stringFormat.FormatFlags = StringFormatFlags.NoWrap
        stringFormat.LineAlignment = StringAlignment.Near
        stringFormat.Alignment = StringAlignment.Center
        stringFormat.Trimming = StringTrimming.EllipsisCharacter
        stringFormat.HotkeyPrefix = HotkeyPrefix.Show

        Dim foreBrush As SolidBrush = New SolidBrush(p_tForeColor)

        ' The layout rectangle is sized to the measured text and anchored at the given top-left
        ' corner, so only the position of p_DrawRect is used.
        p_tGraphics.DrawString(sFreqUnitLegend, _
                               p_tFont, _
                               foreBrush, _
                               New RectangleF(p_DrawRect.X, _
                                              p_DrawRect.Y, _
                                              p_tGraphics.MeasureString(sFreqUnitLegend, p_tFont).Width, _
                                              p_tGraphics.MeasureString(sFreqUnitLegend, p_tFont).Height) _
                               , stringFormat)
        foreBrush.Dispose()
        stringFormat.Dispose()
    End Sub
    '##############################################################################

    '##############################################################################
    Private Sub DrawGainValuesLine(ByVal p_tGraphics As Graphics, _
                                   ByVal p_DrawRect As RectangleF, _
                                   ByVal p_tForeColor As Color, _
                                   ByVal p_tFont As Font)


        Dim stringFormat As StringFormat = New StringFormat()
        stringFormat.FormatFlags = StringFormatFlags.NoWrap
        stringFormat.LineAlignment = StringAlignment.Center
        stringFormat.Alignment = StringAlignment.Center
        stringFormat.Trimming = StringTrimming.EllipsisCharacter
        stringFormat.HotkeyPrefix = HotkeyPrefix.Show

        Dim foreBrush As SolidBrush = New SolidBrush(p_tForeColor)

        Dim nTickSpacing As Single
        ' Same spacing formula as OnPaint's grid lines; since the rectangle has the grid's height,
        ' label n sits on grid line n counted from the bottom.
        nTickSpacing = p_DrawRect.Height / (m_nMaxGain - m_nMinGain)

        Dim nLoop As Integer

        For nLoop = 0 To (m_nMaxGain - m_nMinGain)
            Dim nGain As Integer = m_nMinGain + nLoop
            Dim sGainUnitLegend As String
            ' Only multiples of 6 dB are labelled. VB Mod keeps the sign, so -12 Mod 6 is 0 and
            ' negative values qualify; 0 is written without a sign. With an autoscaled range of -1
            ' to +7, only 0 and +6 get labels.
            If nGain Mod 6 = 0 Then
                If nGain > 0 Then
                    sGainUnitLegend = "+" & nGain.ToString
                Else
                    sGainUnitLegend = nGain.ToString
                End If
                Dim nTextHeight As Single = p_tGraphics.MeasureString(sGainUnitLegend, p_tFont).Height
                Dim nTextWidth As Single = p_tGraphics.MeasureString(sGainUnitLegend, p_tFont).Width

                ' Each label is centred horizontally in the column and vertically on its gain
                ' line, measured up from the rectangle's bottom.
                p_tGraphics.DrawString(sGainUnitLegend, _
                                       p_tFont, _
                                       foreBrush, _
                                       New RectangleF(p_DrawRect.X + (p_DrawRect.Width - nTextWidth) / 2, _
                                                      p_DrawRect.Bottom - nTickSpacing * nLoop - nTextHeight / 2, _
                                                      nTextWidth, _
                                                      nTextHeight) _
                                       , stringFormat)
            End If
        Next

        foreBrush.Dispose()
        stringFormat.Dispose()

    End Sub
    '##############################################################################

    '##############################################################################
    Private Sub DrawFrequencyUnitLine(ByVal p_tGraphics As Graphics, _
                                      ByVal p_DrawRect As RectangleF, _
                                      ByVal p_tForeColor As Color, _
                                      ByVal p_tFont As Font)

        Dim sFreqUnitLegend As String = "F (Hz)"

        Dim stringFormat As StringFormat = New StringFormat()
        stringFormat.FormatFlags = StringFormatFlags.NoWrap
        stringFormat.LineAlignment = StringAlignment.Center
        stringFormat.Alignment = StringAlignment.Center
        stringFormat.Trimming = StringTrimming.EllipsisCharacter
        stringFormat.HotkeyPrefix = HotkeyPrefix.Show

        Dim foreBrush As SolidBrush = New SolidBrush(p_tForeColor)

        ' The text rectangle is centred horizontally in p_DrawRect and starts at its top.
        p_tGraphics.DrawString(sFreqUnitLegend, _
                               p_tFont, _
                               foreBrush, _
                               New RectangleF(p_DrawRect.X + p_DrawRect.Width / 2 - p_tGraphics.MeasureString(sFreqUnitLegend, p_tFont).Width / 2, _
                                              p_DrawRect.Y, _
                                              p_tGraphics.MeasureString(sFreqUnitLegend, p_tFont).Width, _
                                              p_tGraphics.MeasureString(sFreqUnitLegend, p_tFont).Height) _
                               , stringFormat)
        foreBrush.Dispose()
        stringFormat.Dispose()

    End Sub
    '##############################################################################

    '##############################################################################
    Private Sub DrawFrequencyValuesLine(ByVal p_tGraphics As Graphics, _
                                   ByVal p_DrawRect As RectangleF, _
                                   ByVal p_tForeColor As Color, _
                                   ByVal p_tFont As Font)

        Dim stringFormat As StringFormat = New StringFormat()
        stringFormat.FormatFlags = StringFormatFlags.NoWrap
        stringFormat.LineAlignment = StringAlignment.Center
        stringFormat.Alignment = StringAlignment.Center
        stringFormat.Trimming = StringTrimming.EllipsisCharacter
        stringFormat.HotkeyPrefix = HotkeyPrefix.Show

        Dim foreBrush As SolidBrush = New SolidBrush(p_tForeColor)

        ' Same log-to-pixel mapping as the vertical grid lines, because the rectangle shares the
        ' grid's left and width.
        Dim nTickSpacingF As Single = p_DrawRect.Width / (m_nFrequencyScaleMaxValueLog - m_nFrequencyScaleMinValueLog)

        Dim nLoopDec As Integer
        For nLoopDec = 0 To 4
            ' log10(100000) = 5 exceeds about 4.602 and ends the loop, so 10, 100, 1000 and 10000
            ' are labelled, with "10" centred on the grid's left edge.
            Dim tempF As Double = System.Math.Log10(m_nGridFrequencyValues(nLoopDec))
            If tempF > m_nFrequencyScaleMaxValueLog Then
                Exit For
            ElseIf tempF < m_nFrequencyScaleMinValueLog Then
            Else
                Dim sFrequencyIndex As String
                sFrequencyIndex = m_nGridFrequencyValues(nLoopDec).ToString

                Dim nFrequencyIndexTextHeight As Single = p_tGraphics.MeasureString(sFrequencyIndex, p_tFont).Height
                Dim nFrequencyIndexTextWidth As Single = p_tGraphics.MeasureString(sFrequencyIndex, p_tFont).Width
                p_tGraphics.DrawString(sFrequencyIndex, _
                                       p_tFont, _
                                       foreBrush, _
                                       New RectangleF(CType((p_DrawRect.Left + (tempF - m_nFrequencyScaleMinValueLog) * nTickSpacingF - nFrequencyIndexTextWidth / 2), Single), _
                                                     p_DrawRect.Top, _
                                                     nFrequencyIndexTextWidth, _
                                                     nFrequencyIndexTextHeight) _
                                       , stringFormat)
            End If
        Next

        foreBrush.Dispose()
        stringFormat.Dispose()

    End Sub
    '##############################################################################

    '##############################################################################
    Private Sub CalculateCurves()
        Dim nWc As Double
        Dim nK As Double
        Dim nW0 As Double
        Dim w_ As Double
        Dim nLoop As Integer
        Dim nLoopFrequency As Integer
        ' The summed row accumulates below, so it must start at zero on every recalculation.
        For nLoopFrequency = 0 To m_nNbCalculatedFrequencies - 1
            m_nHdB(m_nNbCurves, nLoopFrequency) = 0
        Next

        For nLoop = 0 To 4
            ' Boosts and cuts both use the magnitude |KdB|, e.g. +6 and -6 both give K ≈ 1.995;
            ' CalculateHdB applies the sign by inverting the ratio.
            If (m_nKdB(nLoop) >= 0) Then
                nK = 10 ^ (m_nKdB(nLoop) / 20)
            Else
                nK = 10 ^ ((-m_nKdB(nLoop)) / 20)
            End If

            ' 10^(log10(K)/2) is √K, e.g. 1.413 for K ≈ 1.995.
            nWc = 10 ^ ((System.Math.Log10(nK)) / 2)
            nW0 = 2 * System.Math.PI * m_nFc(nLoop)
            ' Positive root of w² + (w0/Q)·w − w0² = 0, so w_·(w_ + w0/Q) = w0² and therefore w0²
            ' − w_² = w_·w0/Q.
            w_ = (-nW0 / m_nQ(nLoop) + System.Math.Sqrt((nW0 / m_nQ(nLoop)) ^ 2 + 4 * nW0 ^ 2)) / 2
            ' At K = 1 (0 dB) the formula below would be 0/0, so a fixed value is used;
            ' CalculateHdB then returns 0 dB anyway because numerator and denominator match.
            If nK = 1 Then
                nWc = 1
            Else
                ' Using w0² − w_² = w_·w0/Q and nWc² = K, this reduces to Q·√K, e.g. Q = 1 and +6
                ' dB give about 1.413. With Fc = 0 both w0 and w_ are 0 and this is 0/0, but
                ' CalculateHdB returns 0 before using it.
                nWc = (nW0 * w_ * System.Math.Sqrt(nK ^ 2 - nWc ^ 2)) / _
                      System.Math.Sqrt(((nW0 ^ 2 - w_ ^ 2) ^ 2) * (nWc ^ 2 - 1))
            End If


            For nLoopFrequency = 0 To m_nNbCalculatedFrequencies - 1
                ' Arguments are passed in the order (frequency, nW0, nWc, nK, KdB), so
                ' CalculateHdB's p_nWc receives the angular centre frequency and its p_nQp
                ' receives nWc.
                m_nHdB(nLoop, nLoopFrequency) = CalculateHdB(m_nCalculatedFrequencies(nLoopFrequency), nW0, nWc, nK, m_nKdB(nLoop))
                ' Adding dB values equals multiplying the band magnitudes, which gives the
                ' response of the five bands in cascade.
                m_nHdB(m_nNbCurves, nLoopFrequency) = m_nHdB(m_nNbCurves, nLoopFrequency) + m_nHdB(nLoop, nLoopFrequency)
                If m_bAutoScale Then
                    If m_nHdB(nLoop, nLoopFrequency) < m_nMinHdB Then m_nMinHdB = m_nHdB(nLoop, nLoopFrequency)
                    If m_nHdB(nLoop, nLoopFrequency) > m_nMaxHdB Then m_nMaxHdB = m_nHdB(nLoop, nLoopFrequency)
                End If
            Next

        Next

        ' The summed curve can go beyond any single band, so it extends the autoscale extremes as
        ' well.
        If m_bAutoScale Then
            For nLoopFrequency = 0 To m_nNbCalculatedFrequencies - 1
                If m_nHdB(m_nNbCurves, nLoopFrequency) > m_nMaxHdB Then m_nMaxHdB = m_nHdB(m_nNbCurves, nLoopFrequency)
                If m_nHdB(m_nNbCurves, nLoopFrequency) < m_nMinHdB Then m_nMinHdB = m_nHdB(m_nNbCurves, nLoopFrequency)
            Next
        End If

    End Sub
    '##############################################################################

    '##############################################################################
    Private Sub DrawCurves(ByVal p_tGraphics As Graphics, _
                           ByVal p_tGridRect As RectangleF)

        Dim nTickSpacingF As Single
        Dim nTickSpacing As Single
        Dim curvePen As Pen
        ' One point per sample frequency; the same array is overwritten and reused for all six
        ' curves.
        Dim tPoints(m_nNbCalculatedFrequencies - 1) As PointF

        curvePen = New Pen(Color.Black, 1)
        curvePen.DashStyle = Drawing2D.DashStyle.Solid

        ' Same vertical and horizontal scales as OnPaint's grid, so curves line up with the grid
        ' lines and labels.
        nTickSpacing = p_tGridRect.Height / (m_nMaxGain - m_nMinGain)
        nTickSpacingF = p_tGridRect.Width / (m_nFrequencyScaleMaxValueLog - m_nFrequencyScaleMinValueLog)

        Dim nLoop As Integer
        Dim nLoopFrequency As Integer
        Dim nLogFrequency
        Dim nLoopFrequencyT As Integer
        Dim nLogFrequencyT

        ' courbes des N bandes
        For nLoop = 0 To 4
            For nLoopFrequency = 0 To m_nNbCalculatedFrequencies - 1
                nLogFrequency = System.Math.Log10(m_nCalculatedFrequencies(nLoopFrequency))
                If nLogFrequency < m_nFrequencyScaleMinValueLog Then
                    Continue For
                End If
                If nLogFrequency > m_nFrequencyScaleMaxValueLog Then
                    Exit For
                End If
                tPoints(nLoopFrequency).X = p_tGridRect.X + (nLogFrequency - m_nFrequencyScaleMinValueLog) * nTickSpacingF
                ' Y counts down from the top gain, e.g. max 18 and HdB 6 put the point 12
                ' dB-spacings below the grid top.
                tPoints(nLoopFrequency).Y = p_tGridRect.Top + (m_nMaxGain - m_nHdB(nLoop, nLoopFrequency)) * nTickSpacing
            Next
            curvePen.Color = m_tFrequencyCurveColors(nLoop)
            ' DrawCurve draws a smooth cardinal spline through the points, so the curve between
            ' samples is interpolated.
            p_tGraphics.DrawCurve(curvePen, tPoints)
        Next

        ' courbe resultante
        For nLoopFrequencyT = 0 To m_nNbCalculatedFrequencies - 1
            nLogFrequencyT = System.Math.Log10(m_nCalculatedFrequencies(nLoopFrequencyT))
            If nLogFrequencyT < m_nFrequencyScaleMinValueLog Then
                Continue For
            End If
            If nLogFrequencyT > m_nFrequencyScaleMaxValueLog Then
                Exit For
            End If
            tPoints(nLoopFrequencyT).X = p_tGridRect.X + (nLogFrequencyT - m_nFrequencyScaleMinValueLog) * nTickSpacingF
            tPoints(nLoopFrequencyT).Y = p_tGridRect.Top + (m_nMaxGain - m_nHdB(m_nNbCurves, nLoopFrequencyT)) * nTickSpacing
        Next
        ' The summed curve is drawn last, two pixels wide, in colour slot 5, so it sits over the
        ' band curves.
        curvePen.Width = 2
        curvePen.Color = m_tFrequencyCurveColors(m_nNbCurves)
        p_tGraphics.DrawCurve(curvePen, tPoints)
        curvePen.Dispose()

    End Sub
    '##############################################################################

    Private Function CalculateHdB(ByVal p_nF As Single, _
                                  ByVal p_nWc As Double, _
                                  ByVal p_nQp As Double, _
                                  ByVal p_nK As Double, _
                                  ByVal p_nKdB As Int32) As Double
        ' This argument is the angular centre frequency; it is zero only when Fc is 0, and such a
        ' band is drawn flat at 0 dB.
        If p_nWc = 0 Then
            Return 0
        End If

        Dim nQTerm As Double
        Dim nRatio As Double
        Dim nNumerator As Double
        Dim nWcF As Double
        Dim nDenominator As Double
        Dim nTempF As Double

        ' Converts the sample frequency in Hz to angular frequency, the same unit as the centre
        ' value.
        nTempF = 2 * System.Math.PI * p_nF

        nWcF = p_nWc ^ 2 * nTempF ^ 2
        ' This term vanishes at the centre frequency and dominates far from it, so away from the
        ' centre the ratio tends to 1 (0 dB).
        nQTerm = p_nQp ^ 2 * (p_nWc ^ 2 - nTempF ^ 2) ^ 2
        ' At the centre, numerator over denominator is K², e.g. 3.98 for K ≈ 1.995.
        nNumerator = nQTerm + (p_nK ^ 2) * nWcF
        nDenominator = nQTerm + nWcF
        ' When gain <= 1, H/d <= 1 yields attenuation
        If p_nKdB > 0 Then
            nRatio = nNumerator / nDenominator
        Else
            nRatio = nDenominator / nNumerator
        End If
        ' The ratio holds squared magnitudes, so 10·log10 gives dB: 10·log10(3.98) ≈ 6.0 dB at the
        ' centre of a +6 dB band, or -6.0 dB when inverted.
        CalculateHdB = 10 * System.Math.Log10(nRatio)
    End Function

    '##############################################################################
#End Region

 
End Class
