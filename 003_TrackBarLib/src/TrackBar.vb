' Draws a vertical fader whose travel is split into equal-height slices, one per pair of adjacent
' graduation values, with linear interpolation inside each slice, so an uneven scale such as
' -60..+10 still gets evenly spaced labels. Value is an integer clamped below to the first
' graduation and above to MaxValue. The keyboard changes it through Increment, Decrement or the
' Value setter. A mouse drag that starts on the tracker maps the pointer's Y back to a value
' through the same slice layout. OnPaint recomputes the tracker rectangle on each paint, and the
' mouse handlers hit-test against it, so a drag can begin only after a first paint. With AutoSize
' on, the width is derived from the indents, the top label and the tracker image, while the height
' is left to the caller.
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>
''' The first five styles map to ButtonBorderStyle and use BorderColor. The rest map to
''' Border3DStyle, which draws in system colours, but the last: a dotted outer and a solid inner
''' rectangle in BorderColor. None draws nothing.
''' </summary>
Public Enum BorderStyle
    None
    Dashed
    Dotted
    Inset
    Outset
    Solid
    Adjust
    Bump
    Etched
    Flat
    Raised
    RaisedInner
    RaisedOuter
    Sunken
    SunkenInner
    SunkenOuter
    RectangleOuterDotInnerLine
End Enum

''' <summary>
''' Handlers receive the new position as a Decimal, widened from the control's Integer value.
''' </summary>
Public Delegate Sub ValueChangedHandler(ByVal sender As Object, ByVal value As Decimal)

<ToolboxBitmap(GetType(TrackBar), "Editors.TrackBar.TrackBar.bmp"), _
 DefaultEvent("ValueChanged"), _
 DefaultProperty("Maximum"), _
 Designer(GetType(Global.TrackBarLib.TrackBarLib.TrackBarDesigner)), _
 Description("Contrôle graphique personnalisé représentant un potentiomètre vertical de type fader.")> _
Public Class TrackBar
    Inherits Control

#Region "Membres privés"
    ''' <summary>
    ''' Horizontal margin in pixels on the left and right of the content; FitSize counts it twice
    ''' and OnPaint places labels and tracker inside it.
    ''' </summary>
    Private m_nIndentWidth As Integer = 5
    ''' <summary>
    ''' Vertical margin in pixels at the top and bottom; the scale also keeps half the tracker
    ''' image's width clear at each end, both in OnPaint and in OnMouseMoveSlider.
    ''' </summary>
    Private m_nIndentHeight As Integer = 3

    ''' <summary>
    ''' Current position in scale units; the Value setter clamps it between m_nScaleMinValue and
    ''' m_nMaxValue.
    ''' </summary>
    Private m_nValue As Integer = 0

    ''' <summary>
    ''' Graduation values, expected in ascending order: the first is the bottom of travel and the
    ''' last the top, and each adjacent pair takes one equal-height slice of the scale whatever its
    ''' numeric gap.
    ''' </summary>
    Private m_nScaleValues(7) As Short
    ''' <summary>
    ''' Cached copies of the first and last graduation, refreshed only when ScaleValues is assigned
    ''' or in the constructor.
    ''' </summary>
    Private m_nScaleMinValue As Integer
    Private m_nScaleMaxValue As Integer

    ''' <summary>
    ''' Upper limit for Value and Increment; it starts equal to the top graduation but can be set on
    ''' its own, so the tracker may stop below the top label.
    ''' </summary>
    Private m_nMaxValue As Integer
    Private m_nLargeChange As Integer = 5   'Page Up / Down
    Private m_nSmallChange As Integer = 1   'Flèches Up / Down

    Private m_tBorderStyle As BorderStyle = BorderStyle.Adjust
    Private m_tBorderColor As Color = Color.Black

    Private m_tTextTickStyle As TickStyle = TickStyle.TopLeft
    Private m_nTrackLineHeight As Integer = 1
    Private m_tTrackLineColor As Color = Color.Black
    ''' <summary>
    ''' Value up to which the track line is filled, measured from the bottom graduation.
    ''' </summary>
    Private m_nTrackLineMaxValue As Short

    ''' <summary>
    ''' Tracker bounds from the last paint, in client coordinates; the rectangle is empty until the
    ''' first OnPaint, so OnMouseDownSlider cannot start a drag before then.
    ''' </summary>
    Private m_tTrackerRect As RectangleF = RectangleF.Empty
    ''' <summary>
    ''' The image's width sets the half-tracker margin at both ends of the scale and adds to
    ''' FitSize; its height caps TrackLineHeight.
    ''' </summary>
    Private m_tTrackerImage As Bitmap = New Bitmap(My.Resources.TrackBarLib.Tracker)

    Private m_bAutoSize As Boolean = True
    ''' <summary>
    ''' True while a drag that began on the tracker is in progress; OnMouseMoveSlider ignores
    ''' movement otherwise.
    ''' </summary>
    Private m_bLeftButtonDown As Boolean = False
#End Region


    Public Sub New()
        MyBase.New()

        ' Dragging runs through the control's own mouse events: a press on the tracker starts it,
        ' moves update Value, and a release ends it.
        AddHandler MouseDown, AddressOf OnMouseDownSlider
        AddHandler MouseUp, AddressOf OnMouseUpSlider
        AddHandler MouseMove, AddressOf OnMouseMoveSlider

        ' ResizeRedraw repaints on any size change, which matters because every position is
        ' derived from Width and Height; double buffering with all painting in WM_PAINT keeps
        ' dragging free of flicker.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or _
                 ControlStyles.ResizeRedraw Or _
                 ControlStyles.DoubleBuffer Or _
                 ControlStyles.SupportsTransparentBackColor, True)

        Me.Font = New Font("Verdana", 6, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = Color.Black
        Me.BackColor = Control.DefaultBackColor
        Me.m_nIndentWidth = 5
        Me.m_nIndentHeight = 3 '--Standard
        Me.m_tBorderStyle = BorderStyle.Adjust
        Me.m_tBorderColor = Color.Black
        Me.m_bAutoSize = True

        ' FitSize returns the current client height, so this line keeps the client area's height;
        ' only the width part of FitSize matters elsewhere.
        Me.Height = FitSize.Height

        ' Default graduations from -60 to +10. The gaps differ (20, 20, 10, 5, 5, 5, 5), but each
        ' pair still gets one seventh of the scale height.
        Me.m_nScaleValues(0) = -60
        Me.m_nScaleValues(1) = -40
        Me.m_nScaleValues(2) = -20
        Me.m_nScaleValues(3) = -10
        Me.m_nScaleValues(4) = -5
        Me.m_nScaleValues(5) = 0
        Me.m_nScaleValues(6) = 5
        Me.m_nScaleValues(7) = 10

        ' The min and max must be refreshed after the array is filled, because Value, Increment,
        ' Decrement and the drag code clamp against these cached copies.
        Me.m_nScaleMaxValue = Me.m_nScaleValues(Me.m_nScaleValues.Length - 1)
        Me.m_nScaleMinValue = Me.m_nScaleValues(0)
        Me.m_nMaxValue = Me.m_nScaleMaxValue

        Me.m_tTrackLineColor = Color.Black
        Me.m_nTrackLineHeight = 1
        ' The track line starts full, reaching the top graduation.
        Me.m_nTrackLineMaxValue = CShort(Me.m_nScaleMaxValue)
    End Sub

    ''' <summary>
    ''' ValueChanged comes from the Value setter, Increment and Decrement; Scroll comes only from a
    ''' mouse drag that actually changes Value.
    ''' </summary>
    Public Event ValueChanged As ValueChangedHandler
    Public Event Scroll As EventHandler

    <DefaultValue(True), _
     Category("Behavior"), _
     Description("Obtient ou définit si la hauteur et la largeur du contrôle sont dimensionnées automatiquement.")> _
    Public Property AutoSize() As Boolean
        Get
            Return Me.m_bAutoSize
        End Get
        Set(ByVal Value As Boolean)
            ' Switching this on resizes at once to the fitted width (the height is unchanged);
            ' switching it off keeps the current size.
            If (Me.m_bAutoSize <> Value) Then
                Me.m_bAutoSize = Value
                If (Me.m_bAutoSize) Then
                    Me.Size = Me.FitSize
                End If
            End If
        End Set
    End Property

    <Category("Behavior"), _
     Description("Obtient ou définit les valeurs des graduations à afficher.")> _
    Public Property ScaleValues() As Short()
        Get
            Return Me.m_nScaleValues
        End Get
        Set(ByVal Value As Short())
            ' Arrays with fewer than two entries are ignored without error, because the slice
            ' layout needs at least one pair of graduations.
            If (Value.Length < 2) Then
                Return
            End If
            ' The values are copied, so later edits to the caller's array do not affect the
            ' control; the getter, however, returns the internal array itself.
            Me.m_nScaleValues = New Short(Value.Length - 1) {}

            Dim I As Integer
            For I = 0 To Value.Length - 1
                Me.m_nScaleValues(I) = Value(I)
            Next

            ' Only the cached min and max are refreshed here. MaxValue, TrackLineMaxValue and
            ' Value keep their old numbers, and the AutoSize width is not refitted to the new top
            ' label.
            Me.m_nScaleMaxValue = Me.m_nScaleValues(Me.m_nScaleValues.Length - 1)
            Me.m_nScaleMinValue = Me.m_nScaleValues(0)

            Me.Invalidate()
        End Set
    End Property

    <DefaultValue(10), _
     Category("Behavior"), _
     Description("Obtient ou définit la valeur max de course du contrôle.")> _
    Public Property MaxValue() As Short
        Get
            Return CShort(m_nMaxValue)
        End Get
        Set(ByVal Value As Short)
            ' Stored without checks or repaint; the new limit applies at the next Value
            ' assignment, Increment or drag, and the current Value is not re-clamped.
            Me.m_nMaxValue = Value
        End Set
    End Property

    <Category("Behavior"), _
     DefaultValue(5), _
     Description("Obtient ou définit la valeur à ajouter ou à retrancher à la valeur courante lorsque le potentiomètre est bougé à l'aide des touches 'Page Précédente' ou 'Page Suivante'.")> _
    Public Property LargeChange() As Integer
        Get
            Return Me.m_nLargeChange
        End Get
        Set(ByVal Value As Integer)
            Me.m_nLargeChange = Value
            ' Step sizes below 1 are raised to 1, so a Page Up or Page Down press moves at least
            ' one unit until a limit is reached.
            If Me.m_nLargeChange < 1 Then
                Me.m_nLargeChange = 1
            End If
        End Set
    End Property

    <Category("Behavior"), _
     DefaultValue(1), _
     Description("Obtient ou définit la valeur à ajouter ou à retrancher à la valeur courante lorsque le potentiomètre est bougé à l'aide des touches 'Haut' ou 'Bas'.")> _
    Public Property SmallChange() As Integer
        Get
            Return Me.m_nSmallChange
        End Get
        Set(ByVal Value As Integer)
            Me.m_nSmallChange = Value
            ' Same lower bound of 1 as LargeChange, here for the arrow keys.
            If Me.m_nSmallChange < 1 Then
                Me.m_nSmallChange = 1
            End If
        End Set
    End Property

    <Category("Appearance"), DefaultValue(1), _
     Description("Gets or sets the height of track line.")> _
    Public Property TrackLineHeight() As Integer
        Get
            Return Me.m_nTrackLineHeight
        End Get
        Set(ByVal Value As Integer)
            ' OnPaint uses this as the horizontal thickness of the vertical track line, centred in
            ' the tracker. It is clamped between 1 and the tracker image's height.
            If (Me.m_nTrackLineHeight <> Value) Then
                Me.m_nTrackLineHeight = Value
                If (Me.m_nTrackLineHeight < 1) Then
                    Me.m_nTrackLineHeight = 1
                End If
                If (Me.m_nTrackLineHeight > Me.m_tTrackerImage.Size.Height) Then
                    Me.m_nTrackLineHeight = Me.m_tTrackerImage.Size.Height
                End If
                Me.Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance"), _
     DefaultValue(10), _
     Description("Obtient ou définit la valeur maximum de course.")> _
    Public Property TrackLineMaxValue() As Short
        Get
            Return Me.m_nTrackLineMaxValue
        End Get
        Set(ByVal Value As Short)
            If (Me.m_nTrackLineMaxValue <> Value) Then
                Me.m_nTrackLineMaxValue = Value
                ' Clamped to the scale's current range; a later ScaleValues change does not
                ' re-clamp it.
                If (Me.m_nTrackLineMaxValue < Me.m_nScaleMinValue) Then
                    Me.m_nTrackLineMaxValue = CShort(Me.m_nScaleMinValue)
                End If
                If (Me.m_nTrackLineMaxValue > Me.m_nScaleMaxValue) Then
                    Me.m_nTrackLineMaxValue = CShort(Me.m_nScaleMaxValue)
                End If
                Me.Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance"), _
     DefaultValue(3), _
     Description("Obtient ou définit la valeur d'indentation verticale.")> _
    Public Property IndentHeight() As Integer
        Get
            Return Me.m_nIndentHeight
        End Get
        Set(ByVal Value As Integer)
            If (Me.m_nIndentHeight <> Value) Then
                Me.m_nIndentHeight = Value
                ' Negative values become 0. FitSize's width does not depend on this indent, so the
                ' refit below keeps an already fitted width, but the repaint moves the ends of the
                ' scale.
                If Me.m_nIndentHeight < 0 Then
                    Me.m_nIndentHeight = 0
                End If
                If (Me.m_bAutoSize) Then
                    Me.Size = Me.FitSize
                End If
                Me.Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance"), _
     DefaultValue(5), _
     Description("Obtient ou définit la valeur d'indentation horizontale en pixels.")> _
    Public Property IndentWidth() As Integer
        Get
            Return Me.m_nIndentWidth
        End Get
        Set(ByVal Value As Integer)
            If Me.m_nIndentWidth <> Value Then
                Me.m_nIndentWidth = Value
                ' Negative values become 0; FitSize adds this indent on both sides, so with
                ' AutoSize the width changes by twice the difference.
                If Me.m_nIndentWidth < 0 Then
                    Me.m_nIndentWidth = 0
                End If
                If Me.m_bAutoSize Then
                    Me.Size = Me.FitSize
                End If
                Me.Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance"), _
     DefaultValue(1), _
     Description("Obtient où definit le style d'affichage des graduations.")> _
    Public Property TextTickStyle() As TickStyle
        Get
            Return Me.m_tTextTickStyle
        End Get
        Set(ByVal Value As TickStyle)
            ' The style decides on which sides labels are measured and drawn, so the fitted width
            ' changes too: None leaves only indents and tracker, and Both counts the label width
            ' twice.
            If (Me.m_tTextTickStyle <> Value) Then
                Me.m_tTextTickStyle = Value
                If (Me.m_bAutoSize) Then
                    Me.Size = Me.FitSize
                End If
                Me.Invalidate()
            End If
        End Set
    End Property

    <Category("Behavior"), _
     Description("Obtient ou définit la valeur numérique représentant la position courante du potentiomètre.")> _
    Public Property Value() As Integer
        Get
            Return Me.m_nValue
        End Get
        Set(ByVal Value As Integer)
            ' The comparison is made before clamping, so assigning an out-of-range number while
            ' already at that limit still raises ValueChanged. Example: at MaxValue 10, assigning
            ' 20 clamps back to 10 and the event fires with 10.
            If Me.m_nValue <> Value Then
                ' Values below range go to the first graduation; values above range go to
                ' MaxValue, not to the top graduation.
                If Value < Me.m_nScaleMinValue Then
                    Me.m_nValue = Me.m_nScaleMinValue
                Else
                    Me.m_nValue = Value
                    If Value > Me.m_nMaxValue Then
                        Me.m_nValue = Me.m_nMaxValue
                    End If
                End If
                Me.OnValueChanged(Me.m_nValue)
                Me.Invalidate()
            End If
        End Set
    End Property

    <DefaultValue(GetType(BorderStyle), "Adjust"), _
     DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible), _
     Category("Appearance"), _
     Description("Obtient ou définit le style de la bordure.")> _
    Public Property BorderStyle() As BorderStyle
        Get
            Return Me.m_tBorderStyle
        End Get
        Set(ByVal Value As BorderStyle)
            If (Me.m_tBorderStyle <> Value) Then
                Me.m_tBorderStyle = Value
                Me.Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance"), _
     Description("Obtient ou définit la couleur de la bordure du contrôle.")> _
    Public Property BorderColor() As Color
        Get
            Return Me.m_tBorderColor
        End Get
        Set(ByVal Value As Color)
            If (Not Value.Equals(Me.m_tBorderColor)) Then
                Me.m_tBorderColor = Value
                Me.Invalidate()
            End If
        End Set
    End Property

    <Category("Appearance"), _
     Description("Gets or sets the color of the track line.")> _
    Public Property TrackLineColor() As Color
        Get
            Return Me.m_tTrackLineColor
        End Get
        Set(ByVal Value As Color)
            If (Not Value.Equals(Me.m_tTrackLineColor)) Then
                Me.m_tTrackLineColor = Value
                Me.Invalidate()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Width needed to show indents, labels and tracker; the height is passed through from the
    ''' client area. Example with IndentWidth 5, a 20-pixel label, a 14-pixel tracker and TopLeft: 5
    ''' + 20 + 14 + 5 = 44.
    ''' </summary>
    <Browsable(False), Description("Obtient ou définit la taille de la zone nécessaire pour dessiner le contrôle.")> _
        Private ReadOnly Property FitSize() As Size
        Get
            Dim tGraphics As Graphics = Me.CreateGraphics
            Dim nWidth As Single = 0.0F
            nWidth = Me.m_nIndentWidth

            '-- On récupère le texte de la graduation max et sa largeur --
            Dim nTickTextWidth As Single
            ' Only the top graduation's text is measured, with the same + prefix DrawTickTextLine
            ' adds to positive values, so the fitted width assumes this label is the widest.
            If m_nScaleMaxValue > 0 Then
                nTickTextWidth = tGraphics.MeasureString("+" & m_nScaleMaxValue.ToString, Me.Font).Width
            Else
                nTickTextWidth = tGraphics.MeasureString(m_nScaleMaxValue.ToString, Me.Font).Width
            End If

            '-- On calcule la largeur du contrôle en tenant compte du placement des graduations --
            If m_tTextTickStyle = TickStyle.TopLeft OrElse m_tTextTickStyle = TickStyle.Both Then
                nWidth = nWidth + nTickTextWidth
            End If

            nWidth = nWidth + m_tTrackerImage.Size.Width

            If m_tTextTickStyle = TickStyle.BottomRight OrElse m_tTextTickStyle = TickStyle.Both Then
                nWidth = nWidth + nTickTextWidth
            End If
            nWidth = nWidth + m_nIndentWidth

            ' Fix drops the fractional part, so a total of 44.7 pixels becomes 44.
            Dim tFitSize As Size = New Size(CInt(Fix(nWidth)), Me.ClientRectangle.Height)
            ' A new Graphics is created on every read of this property, so it is released before
            ' returning.
            tGraphics.Dispose()
            Return tFitSize
        End Get
    End Property

    ''' <summary>
    ''' Exceptions from ValueChanged handlers are swallowed, so a failing subscriber does not
    ''' interrupt a drag, key press or property set.
    ''' </summary>
    Public Overridable Sub OnValueChanged(ByVal value_Renamed As Integer)
        Try
            RaiseEvent ValueChanged(Me, value_Renamed)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handler exceptions are swallowed here as in OnValueChanged; only OnMouseMoveSlider calls
    ''' this.
    ''' </summary>
    Public Overridable Sub OnScroll()
        Try
            RaiseEvent Scroll(Me, New EventArgs())
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes the field directly, so ValueChanged is raised and the control repainted even when
    ''' nothing moved. Example: at 8 with LargeChange 5, the value becomes 13 and is clamped to 10.
    ''' </summary>
    Public Sub Increment(ByVal p_nValue As Integer)
        If Me.m_nValue < Me.m_nScaleMaxValue Then
            Me.m_nValue += p_nValue
            If Me.m_nValue > Me.m_nMaxValue Then
                Me.m_nValue = Me.m_nMaxValue
            End If
        Else
            ' Once the value is at or above the top graduation, it is set to that graduation
            ' instead of increased.
            Me.m_nValue = Me.m_nScaleMaxValue
        End If
        Me.OnValueChanged(Me.m_nValue)
        Me.Invalidate()
    End Sub

    Public Sub Decrement(ByVal p_nValue As Integer)
        ' Mirrors Increment against the bottom graduation. At 8 with a step of 5 the value becomes
        ' 3; at -58 it is clamped to -60. ValueChanged fires even when nothing moved.
        If Me.m_nValue > Me.m_nScaleMinValue Then
            Me.m_nValue -= p_nValue
            If Me.m_nValue < Me.m_nScaleMinValue Then
                Me.m_nValue = Me.m_nScaleMinValue
            End If
        Else
            Me.m_nValue = Me.m_nScaleMinValue
        End If
        Me.OnValueChanged(Me.m_nValue)
        Me.Invalidate()
    End Sub

#Region "Captures des messages Windows"

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        ' Taking focus on click lets ProcessCmdKey receive the arrow, page, Home and End keys
        ' afterwards.
        Me.Focus()
        MyBase.OnClick(e)
    End Sub

    Const WM_KEYDOWN As Integer = &H100
    Const WM_SYSKEYDOWN As Integer = &H104
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, _
                                               ByVal keyData As Keys) As Boolean
        ' Starts True, so handled keys are reported as consumed and do not reach focus navigation;
        ' messages other than key-downs also return True without calling the base class.
        Dim tResult As Boolean = True

        If msg.Msg = WM_KEYDOWN OrElse msg.Msg = WM_SYSKEYDOWN Then
            ' keyData includes modifier flags, so combinations such as Shift+Up or Ctrl+Down match
            ' no case here and go to the base class.
            Select Case keyData
                Case Keys.Left, Keys.Down
                    Me.Decrement(Me.m_nSmallChange)
                Case Keys.Up, Keys.Right
                    Me.Increment(Me.m_nSmallChange)
                Case Keys.PageUp
                    Me.Increment(Me.m_nLargeChange)
                Case Keys.PageDown
                    Me.Decrement(Me.m_nLargeChange)
                Case Keys.Home
                    ' Home and End go through the Value setter, so Home stops at MaxValue if that
                    ' is below the top graduation, and nothing happens if Value already equals the
                    ' requested graduation.
                    Me.Value = Me.m_nScaleMaxValue
                Case Keys.End
                    Me.Value = Me.m_nScaleMinValue
                Case Else
                    tResult = MyBase.ProcessCmdKey(msg, keyData)
            End Select
        End If
        Return tResult
    End Function

#End Region

    '-- On s'assure que le contrôle est toujours dimensionné
    '-- à la bonne taille quand l'utilisateur le resize --
    Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
        ' Setting Width here raises SizeChanged again, but the second pass finds the width already
        ' fitted and stops; the height stays whatever the caller set.
        MyBase.OnSizeChanged(e)
        If (Me.m_bAutoSize) Then
            Me.Width = Me.FitSize.Width
        End If
    End Sub

#Region "Dessin du potentiomètre et gestion des messages de la souris"

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' Same scale as OnMouseMoveSlider: the first graduation is half a tracker width above
        ' the bottom indent and the last one half a tracker width below the top indent.
        Dim tTrackerSize As Size = Me.m_tTrackerImage.Size
        Dim nScaleTop As Single = Me.m_nIndentHeight + (tTrackerSize.Width / 2)
        ' Example: Height 200, IndentHeight 3 and a 14-pixel-wide tracker give nScaleTop 10 and
        ' nScaleHeight 180, so each of the seven default slices is about 25.7 pixels.
        Dim nScaleHeight As Single = Me.Height - (2 * nScaleTop)

        ' As in FitSize, the labels lie between the indents and the tracker: the tracker is on
        ' the right for TopLeft, on the left for BottomRight and in the middle otherwise.
        Dim nTrackerX As Single = (Me.Width - tTrackerSize.Width) / 2
        If Me.m_tTextTickStyle = TickStyle.TopLeft Then nTrackerX = Me.Width - Me.m_nIndentWidth - tTrackerSize.Width
        If Me.m_tTextTickStyle = TickStyle.BottomRight Then nTrackerX = Me.m_nIndentWidth
        If Me.m_tTextTickStyle = TickStyle.TopLeft OrElse Me.m_tTextTickStyle = TickStyle.Both Then
            ' The label strip runs from the indent to the tracker's edge, and DrawTickTextLine
            ' centres each label within it.
            Me.DrawTickTextLine(e.Graphics, New RectangleF(Me.m_nIndentWidth, nScaleTop, nTrackerX - Me.m_nIndentWidth, nScaleHeight), _
                                Me.m_nScaleMinValue, Me.m_nScaleMaxValue, Me.ForeColor, Me.Font)
        End If
        If Me.m_tTextTickStyle = TickStyle.BottomRight OrElse Me.m_tTextTickStyle = TickStyle.Both Then
            Me.DrawTickTextLine(e.Graphics, New RectangleF(nTrackerX + tTrackerSize.Width, nScaleTop, Me.Width - Me.m_nIndentWidth - nTrackerX - tTrackerSize.Width, nScaleHeight), _
                                Me.m_nScaleMinValue, Me.m_nScaleMaxValue, Me.ForeColor, Me.Font)
        End If

        ' The track line runs up the middle of the tracker from the first graduation to
        ' TrackLineMaxValue.
        Dim nLineHeight As Single = Me.GetValuePosOffset(Me.m_nTrackLineMaxValue, nScaleHeight)
        ' When TrackLineMaxValue is the top graduation, the line spans the whole scale; at the
        ' bottom graduation its height is zero.
        Me.DrawTrackLine(e.Graphics, New RectangleF(nTrackerX + ((tTrackerSize.Width - Me.m_nTrackLineHeight) / 2), _
                                                    nScaleTop + nScaleHeight - nLineHeight, Me.m_nTrackLineHeight, nLineHeight))

        ' The tracker is centred on Value, so a press in its middle starts a drag from Value.
        Me.m_tTrackerRect = New RectangleF(nTrackerX, nScaleTop + nScaleHeight - Me.GetValuePosOffset(Me.m_nValue, nScaleHeight) - (tTrackerSize.Height / 2), _
                                           tTrackerSize.Width, tTrackerSize.Height)
        ' The border is drawn after the tracker, so it stays visible where the tracker reaches the
        ' edges.
        Me.DrawTracker(e.Graphics, Me.m_tTrackerRect, Me.m_tTrackerImage)
        Me.DrawBorder(e.Graphics)
    End Sub

    ''' <summary>
    ''' Height of a value above the first graduation, the inverse of OnMouseMoveSlider: one
    ''' equal slice of p_nScaleHeight per pair of adjacent scale values, linear inside it.
    ''' </summary>
    Private Function GetValuePosOffset(ByVal p_nValue As Integer, ByVal p_nScaleHeight As Single) As Single
        Dim nSliceIndex As Integer = 0
        ' The loop stops at the last slice (Length - 2), so values above the top graduation
        ' extrapolate past it; values below the first stay in slice 0 and give a negative offset.
        ' Example with the defaults: -15 passes -40 and -20 but not -10, so slice 2 with fraction
        ' (-15 + 20) / 10 = 0.5.
        While nSliceIndex < Me.m_nScaleValues.Length - 2 AndAlso p_nValue > Me.m_nScaleValues(nSliceIndex + 1)
            nSliceIndex += 1
        End While
        ' Slices are equal, so a 180-pixel scale gives 180 / 7 per slice, and the -15 example
        ' lands 180 / 7 × 2.5 ≈ 64.3 pixels above the bottom graduation.
        Return p_nScaleHeight / (Me.m_nScaleValues.Length - 1) * (nSliceIndex + _
            (p_nValue - Me.m_nScaleValues(nSliceIndex)) / (Me.m_nScaleValues(nSliceIndex + 1) - Me.m_nScaleValues(nSliceIndex)))
    End Function

    Private Sub DrawTrackLine(ByVal p_tGraphics As Graphics, ByVal p_tDrawRect As RectangleF)
        Dim tBrush As SolidBrush = New SolidBrush(Me.m_tTrackLineColor)
        p_tGraphics.FillRectangle(tBrush, p_tDrawRect)
        tBrush.Dispose()
    End Sub

    Private Sub DrawTracker(ByVal p_tGraphics As Graphics, _
                            ByVal p_tDrawRect As RectangleF, _
                            ByVal p_tImage As Bitmap)
        ' The image is drawn at its own size from the rectangle's corner; the rectangle's width
        ' and height matter only for hit testing in OnMouseDownSlider.
        p_tGraphics.DrawImage(p_tImage, p_tDrawRect.X, p_tDrawRect.Y)
    End Sub

    Private Sub DrawTickTextLine(ByVal p_tGraphics As Graphics, _
                                 ByVal p_tDrawRect As RectangleF, _
                                 ByVal minimum_Renamed As Integer, _
                                 ByVal maximum_Renamed As Integer, _
                                 ByVal foreColor As Color, _
                                 ByVal font As Font)

        '-- On quitte immédiatement si elle max est égale au min --
        If maximum_Renamed = minimum_Renamed Then Return

        Dim tTextBrush As Brush
        Dim nScaleIndex As Integer

        Dim nNumTickInterval As Integer = Me.m_nScaleValues.Length - 2
        Dim tStringFormat As New StringFormat

        tStringFormat.FormatFlags = StringFormatFlags.NoWrap
        ' Centre alignment on both axes makes each DrawString point the middle of its label, so
        ' each label sits on its graduation's Y.
        tStringFormat.LineAlignment = StringAlignment.Center
        tStringFormat.Alignment = StringAlignment.Center
        tStringFormat.Trimming = StringTrimming.EllipsisCharacter
        tStringFormat.HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show

        '-- On cree une brush à partir de la couleur du texte --
        tTextBrush = New SolidBrush(foreColor)

        Dim nScaleValue As String
        ' Same equal spacing as the slices in GetValuePosOffset: a 180-pixel strip with eight
        ' values puts labels 25.7 pixels apart, starting at the strip's bottom.
        Dim nTickSpacing As Single = p_tDrawRect.Height / (Me.m_nScaleValues.Length - 1)

        ' Every graduation but the last is placed upward from the bottom; the last is drawn
        ' separately at Top, the same point that index Length - 1 would give.
        For nScaleIndex = 0 To Me.m_nScaleValues.Length - 2

            '-- Valeur positive --
            nScaleValue = ""
            ' Zero and negative values get no + sign; the conversion supplies the minus sign.
            If Me.m_nScaleValues(nScaleIndex) > 0 Then
                nScaleValue = "+"
            End If
            nScaleValue = nScaleValue & _
                Convert.ToString(Me.m_nScaleValues(nScaleIndex), 10)

            p_tGraphics.DrawString(nScaleValue, _
                                   font, _
                                   tTextBrush, _
                                   p_tDrawRect.Left + (p_tDrawRect.Width / 2), _
                                   p_tDrawRect.Bottom - (nTickSpacing * nScaleIndex), _
                                   tStringFormat)

        Next

        '-- Nous avons la grad max à tracer --
        nScaleValue = ""
        If Me.m_nScaleValues(Me.m_nScaleValues.Length - 1) > 0 Then
            nScaleValue = "+"
        End If
        nScaleValue = nScaleValue & _
            Convert.ToString(Me.m_nScaleValues(Me.m_nScaleValues.Length - 1), 10)

        p_tGraphics.DrawString(nScaleValue, _
                               font, _
                               tTextBrush, _
                               p_tDrawRect.Left + (p_tDrawRect.Width / 2), _
                               p_tDrawRect.Top, _
                               tStringFormat)
        tTextBrush.Dispose()
        tStringFormat.Dispose()
    End Sub

    Private Sub DrawBorder(ByVal p_tGraphics As Graphics)
        ' Borders are drawn over the outer pixels of ClientRectangle, inside the indent area, on
        ' top of anything already painted there.
        Select Case Me.m_tBorderStyle
            Case BorderStyle.Dashed
                Windows.Forms.ControlPaint.DrawBorder(p_tGraphics, _
                               Me.ClientRectangle, _
                               Me.m_tBorderColor, _
                               Windows.Forms.ButtonBorderStyle.Dashed)
            Case BorderStyle.Dotted
                Windows.Forms.ControlPaint.DrawBorder(p_tGraphics, _
                               Me.ClientRectangle, _
                               Me.m_tBorderColor, _
                               Windows.Forms.ButtonBorderStyle.Dotted)
            Case BorderStyle.Inset
                Windows.Forms.ControlPaint.DrawBorder(p_tGraphics, _
                               Me.ClientRectangle, _
                               Me.m_tBorderColor, _
                               Windows.Forms.ButtonBorderStyle.Inset)
            Case BorderStyle.Outset
                Windows.Forms.ControlPaint.DrawBorder(p_tGraphics, _
                               Me.ClientRectangle, _
                               Me.m_tBorderColor, _
                               Windows.Forms.ButtonBorderStyle.Outset)
            Case BorderStyle.Solid
                Windows.Forms.ControlPaint.DrawBorder(p_tGraphics, _
                               Me.ClientRectangle, _
                               Me.m_tBorderColor, _
                               Windows.Forms.ButtonBorderStyle.Solid)
            Case BorderStyle.Adjust
                Windows.Forms.ControlPaint.DrawBorder3D(p_tGraphics, _
                               Me.ClientRectangle, _
                               Windows.Forms.Border3DStyle.Adjust)
            Case BorderStyle.Bump
                Windows.Forms.ControlPaint.DrawBorder3D(p_tGraphics, _
                               Me.ClientRectangle, _
                               Windows.Forms.Border3DStyle.Bump)
            Case BorderStyle.Etched
                Windows.Forms.ControlPaint.DrawBorder3D(p_tGraphics, _
                               Me.ClientRectangle, _
                               Windows.Forms.Border3DStyle.Etched)
            Case BorderStyle.Flat
                Windows.Forms.ControlPaint.DrawBorder3D(p_tGraphics, _
                               Me.ClientRectangle, _
                               Windows.Forms.Border3DStyle.Flat)
            Case BorderStyle.Raised
                Windows.Forms.ControlPaint.DrawBorder3D(p_tGraphics, _
                               Me.ClientRectangle, _
                               Windows.Forms.Border3DStyle.Raised)
            Case BorderStyle.RaisedInner
                Windows.Forms.ControlPaint.DrawBorder3D(p_tGraphics, _
                               Me.ClientRectangle, _
                               Windows.Forms.Border3DStyle.RaisedInner)
            Case BorderStyle.RaisedOuter
                Windows.Forms.ControlPaint.DrawBorder3D(p_tGraphics, _
                               Me.ClientRectangle, _
                               Windows.Forms.Border3DStyle.RaisedOuter)
            Case BorderStyle.Sunken
                Windows.Forms.ControlPaint.DrawBorder3D(p_tGraphics, _
                               Me.ClientRectangle, _
                               Windows.Forms.Border3DStyle.Sunken)
            Case BorderStyle.SunkenInner
                Windows.Forms.ControlPaint.DrawBorder3D(p_tGraphics, _
                               Me.ClientRectangle, _
                               Windows.Forms.Border3DStyle.SunkenInner)
            Case BorderStyle.SunkenOuter
                Windows.Forms.ControlPaint.DrawBorder3D(p_tGraphics, _
                               Me.ClientRectangle, _
                               Windows.Forms.Border3DStyle.SunkenOuter)
            Case BorderStyle.RectangleOuterDotInnerLine
                Windows.Forms.ControlPaint.DrawBorder(p_tGraphics, Me.ClientRectangle, Me.m_tBorderColor, _
                               Windows.Forms.ButtonBorderStyle.Dotted)
                ' Inflating by -1 shrinks each side by one pixel, so the solid line sits just
                ' inside the dotted one.
                Windows.Forms.ControlPaint.DrawBorder(p_tGraphics, Rectangle.Inflate(Me.ClientRectangle, -1, -1), Me.m_tBorderColor, _
                               Windows.Forms.ButtonBorderStyle.Solid)
        End Select
    End Sub

    Private Sub OnMouseDownSlider(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' The button is not checked, so any mouse button can start the drag; a press outside the
        ' tracker is ignored rather than moving the tracker to the pointer.
        Dim tPosition As PointF = New PointF(e.X, e.Y)
        If m_tTrackerRect.Contains(tPosition) AndAlso Not m_bLeftButtonDown Then
            m_bLeftButtonDown = True
            ' Capture keeps MouseMove and MouseUp coming to the control while the pointer is
            ' outside it, so a drag can reach either end.
            Me.Capture = True
        End If
    End Sub

    Private Sub OnMouseUpSlider(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Any button release ends the drag and releases capture.
        m_bLeftButtonDown = False
        Me.Capture = False
    End Sub

    Private Sub OnMouseMoveSlider(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim nRelativeValue As Integer = 0
        Dim nLastValue As Integer = 0
        Dim tPosition As PointF = New PointF(e.X, e.Y)

        If Me.m_bLeftButtonDown = False Then Exit Sub

        Try
            ' Pointer at or below the bottom graduation gives relative value 0, that is, the first
            ' graduation.
            If (tPosition.Y + (m_tTrackerImage.Size.Width / 2)) >= Me.Height - Me.m_nIndentHeight Then
                nRelativeValue = 0
                Exit Try
            End If
            ' A pointer at most IndentHeight minus half the tracker width from the top gives the
            ' full range. Positions between there and the top graduation fall into the last slice
            ' with a fraction above 1, and the Value setter then clamps them.
            If (tPosition.Y + (m_tTrackerImage.Size.Width / 2)) <= Me.m_nIndentHeight Then
                nRelativeValue = Me.m_nScaleMaxValue - Me.m_nScaleMinValue
                Exit Try
            End If

            Dim nSliceIndex As Integer
            ' Distance in pixels above the bottom graduation, using the same margins as OnPaint;
            ' the pointer's Y stands for the tracker's centre.
            Dim nRelativePosition As Single = Me.Height - tPosition.Y - Me.m_nIndentHeight - (CDbl(m_tTrackerImage.Size.Width) / 2)
            Dim nSliceHeight As Single = (CDbl(Me.Height - (2 * Me.m_nIndentHeight)) - m_tTrackerImage.Size.Width) / (Me.m_nScaleValues.Length - 1)

            ' Fix truncates, picking the slice under the pointer. Example: Height 200,
            ' IndentHeight 3, tracker width 14 and Y 100 give a position of 90 and slices of
            ' 25.71, so slice 3, between -10 and -5.
            nSliceIndex = CInt(Fix(nRelativePosition / nSliceHeight))

            If nSliceIndex >= Me.m_nScaleValues.Length - 1 Then
                nSliceIndex = Me.m_nScaleValues.Length - 2
            End If

            Dim nLowerCursor, nUpperCursor As Integer
            Dim nRelativeCursor, nSliceMinValue As Single

            nLowerCursor = Me.m_nScaleValues(nSliceIndex)
            nUpperCursor = Me.m_nScaleValues(nSliceIndex + 1)

            ' Fraction of the way through the slice, times that slice's value span: (90 - 77.14) /
            ' 25.71 × 5 = 2.5 in the example.
            nRelativeCursor = ((nRelativePosition - (nSliceIndex * nSliceHeight)) / nSliceHeight) _
                * (nUpperCursor - nLowerCursor)

            ' Offset of the slice's lower graduation from the scale minimum: -10 - (-60) = 50, so
            ' the relative value is Fix(52.5) = 52 and Value becomes -8.
            nSliceMinValue = Me.m_nScaleValues(nSliceIndex) - Me.m_nScaleMinValue

            nRelativeValue = CInt(Fix(nRelativeCursor + nSliceMinValue))

        Catch ex As Exception

        Finally
            ' The Finally block also runs for the two edge cases. If an exception stops the
            ' calculation before a result is stored, nRelativeValue stays 0 and Value moves to the
            ' first graduation.
            nLastValue = Me.m_nValue
            Me.Value = Me.m_nScaleMinValue + nRelativeValue
            Me.Invalidate()

            ' Scroll is raised only when the drag changed Value; ValueChanged may already have
            ' fired from the setter even when the clamped value ended up unchanged.
            If nLastValue <> Me.m_nValue Then
                Me.OnScroll()
            End If
        End Try
    End Sub

#End Region

End Class
