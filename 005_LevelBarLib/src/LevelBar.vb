Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System
''' <summary>
'''  Classe LevelBar.
'''  Cette classe permet d'afficher un contrôle graphique personnalisé.
'''  Ce contrôle a une représentation de type vu-mètre.
''' </summary>
<System.ComponentModel.Designer(GetType(LevelBarLib.LevelBarDesigner)), DefaultProperty("Maximum"), ToolboxBitmap(GetType(LevelBar), "Editors.LevelBar.LevelBar.bmp"), Global.System.ComponentModel.Description("Contrôle graphique personnalisé de type vu-mètre.")> Public Class LevelBar
	Inherits Control


       ''' <summary>
       ''' Number of consecutive Value sets that fail to raise the held peak before the peak drops
       ''' to the latest value. The hold time is therefore 50 updates, whatever the update rate.
       ''' </summary>
       Private nbRefresh As Integer = 50
       ''' <summary>
       ''' Counts sets since the peak last rose. It goes back to 0 on a new peak, on a drop and on
       ''' silence.
       ''' </summary>
       Private refreshCompteur As Integer = 0

       ''' <summary>
       '''  Déclaration du tableau contenant les valeurs des graduations.
       ''' </summary>
       Private m_nScaleValues(9) As Short

       ''' <summary>
       '''  Déclaration de la variable représentant la valeur minimale de la gradution.
       ''' </summary>
       Private m_nScaleMinValue As Short = -60

       ''' <summary>
       '''  Déclaration de la variable représentant la valeur maximale de la gradution.
       ''' </summary>
       Private m_nScaleMaxValue As Short = 10

       ''' <summary>
       '''  Déclaration de la variable représentant la valeur courante d'affichage du vu-mètre.
       ''' </summary>
       Private m_nValue As Short = m_nScaleMinValue

       ''' <summary>
       '''  Déclaration de la variable représentant la valeur précédente d'affichage du vu-mètre.
       ''' </summary>
       Private m_nPrecedenteValue As Short = m_nScaleMinValue

       ''' <summary>
       ''' Déclaration de la couleur de départ du vu-mètre.
       ''' </summary>
       Private m_tStartColor As Color = Color.Lime

       ''' <summary>
       ''' Déclaration de la couleur de milieu du vu-mètre.
       ''' </summary>
       Private m_tMiddleColor As Color = Color.Gold

       ''' <summary>
       ''' Déclaration de la couleur de fin du vu-mètre.
       ''' </summary>
       Private m_tEndColor As Color = Color.Red

       ''' <summary>
       ''' Déclaration de la valeur indiquant la fin ed la zone des valeurs basses du vu-mètre.
       ''' </summary>
       Private m_nStartPosEndValue As Short = 0

       ''' <summary>
       ''' Déclaration de la valeur indiquant la fin ed la zone des valeurs moyennes du vu-mètre.
       ''' </summary>
       Private m_nMiddlePosEndValue As Short = 14

       ''' <summary>
       '''  Déclaration de la variable indiquant si le paramètrage des seuils de détection de modulation est sélectionné.
       ''' </summary>
       Private m_bModDetectParamsVisible As Boolean = False

       ''' <summary>
       '''  Déclaration de la variable représentant la valeur neutre du niveau de détection de modulation du type Musique.
       ''' </summary>
       Private m_nMusicModDetectThreshold As Short = -20

       ''' <summary>
       '''  Déclaration de la variable représentant la valeur neutre du niveau de détection de modulation du type Parole.
       ''' </summary>
       Private m_nSpeechModDetectThreshold As Short = -20


       ''' <summary>
       '''  Constructeur de la classe LevelBar.
       ''' </summary>
       Public Sub New()

           '
           ' Active styles redimensionnement et transparence.
           '
           Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)

           '
           ' Réinitialise le fond du contrôle personnalisé.
           '
           Me.BackColor = Color.Olive

           '
           '  Initialise la couleur de départ du vu-mètre.
           '
           m_tStartColor = Color.Lime

           '
           '  Initialise la couleur de milieu du vu-mètre.
           '
           m_tMiddleColor = Color.Gold

           '
           '  Initialise la couleur de fin du vu-mètre.
           '
           m_tEndColor = Color.Red

           '
           '  Redimensionne le contrôle personnalisé.
           '
           MyBase.Size = New Size(10, 100)

           '
           '  Initialise le tableau contenant les valeurs des graduations.
           '
           m_nScaleValues(0) = -60
           ' Graduations are drawn evenly, each taking one ninth of the height whatever the
           ' numeric gap. So -60 to -40 gets the same space as 0 to 5.
           m_nScaleValues(1) = -40
           m_nScaleValues(2) = -20
           m_nScaleValues(3) = -10
           m_nScaleValues(4) = -5
           m_nScaleValues(5) = 0
           m_nScaleValues(6) = 5
           m_nScaleValues(7) = 10
           m_nScaleValues(8) = 15
           ' The last entry becomes the scale maximum, so Value and the thresholds are capped at
           ' 20.
           m_nScaleValues(9) = 20

           '
           '  Initialise la valeur maximale de la graguation.
           '
           m_nScaleMaxValue = m_nScaleValues(m_nScaleValues.Length - 1)

           '
           '  Initialise la valeur minimale de la graguation.
           '
           m_nScaleMinValue = m_nScaleValues(0)

       End Sub

       ''' <summary>
       '''  Propriété ScaleValues contenant et fixant les valeurs des graduations associées au vu-mètre.
       ''' </summary>
       <Category("Behavior"), Global.System.ComponentModel.Description("Obtient ou définit les valeurs des graduations."), DefaultValue(0)> _
           Public Property ScaleValues() As Short()
           Get
               ' Returns the live array. Changing its elements alters the scale without updating
               ' the minimum or maximum, and without a repaint.
               Return m_nScaleValues
           End Get
           Set(ByVal Value As Short())
               '
               '  Redéfinit les valeurs des graduations associées au vu-mètre.
               '
               If (Value.Length < 2) Then
                   ' Fewer than two graduations are ignored and the old scale is kept, because
                   ' positions divide by Length - 1 and interpolate from the previous entry. A
                   ' Nothing array throws on Length.
                   Return
               Else
                   ' The entries are copied, so later changes to the caller's array do not reach
                   ' the meter.
                   ReDim m_nScaleValues(Value.Length() - 1)
                   Dim nIndex As Integer
                   For nIndex = 0 To Value.Length - 1
                       m_nScaleValues(nIndex) = Value(nIndex)
                   Next nIndex
               End If

               '
               '  Redéfinit la valeur maximale de la gradution.
               '
               m_nScaleMaxValue = m_nScaleValues(m_nScaleValues.Length - 1)

               '
               '  Redéfinit la valeur minimale de la gradution.
               '
               m_nScaleMinValue = m_nScaleValues(0)

               ' A value, peak or threshold set before this is clamped again to the new range.
               m_nValue = ClampToScale(m_nValue)
               m_nPrecedenteValue = ClampToScale(m_nPrecedenteValue)
               m_nMusicModDetectThreshold = ClampToScale(m_nMusicModDetectThreshold)
               m_nSpeechModDetectThreshold = ClampToScale(m_nSpeechModDetectThreshold)
               Me.Invalidate()
           End Set
       End Property

       ''' <summary>
       '''  Propriété ModDetectParamsVisible indiquant si les indicateurs des seuils de détection de modulation sont visibles.
       ''' </summary>
       <Category("AlbevoCustom"), DefaultValue(False), Description("Obtient ou définit si les indicateurs des niveaux de seuil des paramètres de détection de modulation des types Musique et Parole sont visibles.")> Public Property ModDetectParamsVisible() As Boolean
           Get
               Return m_bModDetectParamsVisible
           End Get
           Set(ByVal Value As Boolean)
               m_bModDetectParamsVisible = Value
               Me.Invalidate()
           End Set
       End Property

       ''' <summary>
       '''  Propriété MusicModDetectThreshold contenant et fixant le niveau de seuil de détection de modulation du type Musique.
       ''' </summary>
       <Category("AlbevoCustom"), Global.System.ComponentModel.Description("Obtient ou définit si le niveau de seuil de détection de modulation du type Musique."), Global.System.ComponentModel.DefaultValue(-20)> Public Property MusicModDetectThreshold() As Short
           Get
               Return m_nMusicModDetectThreshold
           End Get
           Set(ByVal Value As Short)
               '
               '  Redéfinit niveau de seuil de détection de modulation du type Musique.
               '
               If (Value > m_nScaleValues(m_nScaleValues.Length - 1)) Then
                   ' Thresholds are clamped to the first and last graduations. With the default
                   ' scale, 25 is stored as 20 and -80 as -60.
                   m_nMusicModDetectThreshold = m_nScaleValues(m_nScaleValues.Length - 1)
               ElseIf (Value < m_nScaleValues(0)) Then
                   m_nMusicModDetectThreshold = m_nScaleValues(0)
               Else
                   m_nMusicModDetectThreshold = Value
               End If

               Me.Invalidate()
           End Set
       End Property

       ''' <summary>
       '''  Propriété SpeechModDetectThreshold contenant et fixant le niveau de seuil de détection de modulation du type Parole.
       ''' </summary>
       <Category("AlbevoCustom"), Global.System.ComponentModel.Description("Obtient ou définit le niveau de seuil de détection de modulation du type Parole."), DefaultValue(-20)> _
       Public Property SpeechModDetectThreshold() As Short
           Get
               Return m_nSpeechModDetectThreshold
           End Get
           Set(ByVal Value As Short)
               '
               '  Redéfinit le niveau de seuil de détection de modulation du type Parole.
               '
               If (Value > m_nScaleValues(m_nScaleValues.Length - 1)) Then
                   ' Same clamping as the music threshold: the first and last graduations bound
                   ' the value.
                   m_nSpeechModDetectThreshold = m_nScaleValues(m_nScaleValues.Length - 1)
               ElseIf (Value < m_nScaleValues(0)) Then
                   m_nSpeechModDetectThreshold = m_nScaleValues(0)
               Else
                   m_nSpeechModDetectThreshold = Value
               End If

               Me.Invalidate()
           End Set
       End Property


       ''' <summary>
       '''  Propriété Value contenant et fixant la valeur de déplacement du vu-mètre.
       ''' </summary>
       <Category("Behavior"), Global.System.ComponentModel.Description("Obtient ou définit la valeur numérique représentant la position courante du vu-mètre.")> Public Property Value() As Integer
           Get
               ' Returns the clamped value, so after setting 25 on the default scale this reads
               ' 20.
               Return m_nValue
           End Get
           Set(ByVal Value As Integer)


               ' Peak hold. A higher value replaces the peak at once. After 50 sets without a
               ' rise, the peak falls to the current value, even a lower one.
               If refreshCompteur < nbRefresh Then
                   If m_nPrecedenteValue < Value Then
                       ' The raw value is kept as the peak, then clamped to the scale below.
                       m_nPrecedenteValue = Value
                       refreshCompteur = 0
                   Else
                       refreshCompteur = refreshCompteur + 1
                   End If
               Else
                   refreshCompteur = 0
                   m_nPrecedenteValue = Value
               End If

               ' Silence at the scale minimum drops the peak immediately instead of waiting out
               ' the hold.
               If Value = m_nScaleMinValue Then
                   m_nPrecedenteValue = m_nScaleMinValue
                   refreshCompteur = 0
               End If
               m_nPrecedenteValue = ClampToScale(m_nPrecedenteValue)

               ' An unchanged value does not repaint, even when the peak was just moved above.
               ' That change shows on the next repaint.
               If m_nValue <> Value Then

                   '
                   '  Contrôle la valeur de la position courante à réaffecter et la calcule.
                   '
                   If Value < m_nScaleMinValue Then
                       ' Out-of-range values are clamped. On the default scale, -80 shows as -60
                       ' and 25 as 20.
                       m_nValue = m_nScaleMinValue
                   Else
                       m_nValue = Value
                       If Value > m_nScaleMaxValue Then
                           m_nValue = m_nScaleMaxValue
                       End If
                   End If

                   '
                   '  Redéssine l'affichage du vu-mètre.
                   '
                   MyBase.Invalidate()

               Else
               End If
           End Set
       End Property

       ''' <summary>
       '''  Propriété StartColor contenant et fixant la couleur du vu-mètre pour les valeurs basses.
       ''' </summary>
       <Category("Appearance"), Global.System.ComponentModel.Description("Obtient ou définit la couleur de remplissage du vu-mètre pour les positions basses.")> Public Property StartColor() As Color
           Get
               Return m_tStartColor
           End Get
           Set(ByVal Value As Color)

               If Not Me.Value.Equals(m_tStartColor) Then
                   m_tStartColor = Value
                   MyBase.Invalidate()
               Else
               End If
           End Set
       End Property

       ''' <summary>
       ''' Propriété MiddleColor contenant et fixant la couleur du vu-mètre pour les valeurs moyennes.
       ''' </summary>
       <Category("Appearance"), Global.System.ComponentModel.Description("Obtient ou définit la couleur de remplissage du vu-mètre pour les positions moyennes.")> Public Property MiddleColor() As Color
           Get
               Return m_tMiddleColor
           End Get
           Set(ByVal Value As Color)

               If Not Me.Value.Equals(m_tMiddleColor) Then
                   m_tMiddleColor = Value
                   MyBase.Invalidate()
               Else
               End If
           End Set
       End Property


       ''' <summary>
       '''  Propriété EndColor contenant et fixant la couleur du vu-mètre pour les valeurs hautes.
       ''' </summary>
       <Category("Appearance"), Global.System.ComponentModel.Description("Obtient ou définit la couleur de remplissage du vu-mètre pour les positions hautes.")> Public Property EndColor() As Color
           Get
               Return m_tEndColor
           End Get
           Set(ByVal Value As Color)

               If Not Me.Value.Equals(m_tEndColor) Then
                   m_tEndColor = Value
                   MyBase.Invalidate()
               Else
               End If
           End Set
       End Property

       ''' <summary>
       '''  Méthodes associées aux évènements.
       ''' </summary>
       ''' <param name="e">
       '''  Evènement associé au vu-mètre échelleur.
       ''' </param>
       Protected Overloads Overrides Sub OnPaint(ByVal e As PaintEventArgs)

           '
           '  Calcule par projection le décalage de la valeur de démarrage par rapport à la longueur totale du contrôle vu-mètre.
           '
           Dim nStartLimitLengthOffset As Single = Me.GetValuePosOffset(m_nStartPosEndValue, MyBase.ClientRectangle.Height)

           '
           '  Calcule par projection le décalage de la valeur de milieu par rapport à la longueur totale du contrôle vu-mètre.
           '
           Dim nMiddleLimitLengthOffset As Single = Me.GetValuePosOffset(m_nMiddlePosEndValue, MyBase.ClientRectangle.Height)

           '
           '  Calcule par projection le décalage de la valeur courante vers la valeur maximale par rapport à la longueur totale du contrôle vu-mètre.
           '
           Dim nCurrentValueLengthOffset As Single = Me.GetValuePosOffset(m_nValue, MyBase.ClientRectangle.Height)

           '
           '  Calcule par projection le décalage de la valeur précédente par rapport à la longueur totale du contrôle vu-mètre.
           '
           Dim nPrecedentValueLengthOffset As Single = Me.GetValuePosOffset(m_nPrecedenteValue, MyBase.ClientRectangle.Height)


           ' Inset in pixels on each side of the bar. nResultY1Offset is always 0 here, so only
           ' nResultX1Offset changes the layout.
           Dim nResultX1Offset As Integer = 0
           Dim nResultY1Offset As Integer = 0

           ' The 2-pixel margins on the left and right hold the music and speech threshold ticks.
           If m_bModDetectParamsVisible Then
               nResultX1Offset = 2
               nResultY1Offset = 0
           End If


           '
           '  Calcule par projection le décalage de la valeur courante associée au seuil de détection de modulation du type Musique
           '  par rapport à la longueur totale du contrôle vu-mètre.
           '
           Dim nMusicLimitLengthOffset As Single = Me.GetValuePosOffset(m_nMusicModDetectThreshold, MyBase.ClientRectangle.Height)

           '
           '  Calcule par projection le décalage de la valeur courante associée au seuil de détection de modulation du type Parole
           '  par rapport à la longueur totale du contrôle vu-mètre.
           '
           Dim nSpeechLimitLengthOffset As Single = Me.GetValuePosOffset(m_nSpeechModDetectThreshold, MyBase.ClientRectangle.Height)

           '
           '  Redessine le vu-mètre pour la partie des valeurs basses.
           '
           Dim nStartPosRectF As New RectangleF(MyBase.ClientRectangle.X + nResultX1Offset + nResultY1Offset, MyBase.ClientRectangle.Height - nStartLimitLengthOffset, MyBase.ClientRectangle.Width - 2 * (nResultX1Offset + nResultY1Offset), nStartLimitLengthOffset)
           ' Each brush is disposed right after its fill because it holds a GDI+ handle. A new
           ' one is created for each zone.
           Dim oBrush As Brush = New SolidBrush(m_tStartColor)
           e.Graphics.FillRectangle(oBrush, nStartPosRectF)
           oBrush.Dispose()

           '
           '  Redessine le vu-mètre pour la partie des valeurs moyennes.
           '
           Dim nMiddlePosRectF As New RectangleF(MyBase.ClientRectangle.X + nResultX1Offset + nResultY1Offset, MyBase.ClientRectangle.Height - nMiddleLimitLengthOffset, MyBase.ClientRectangle.Width - 2 * (nResultX1Offset + nResultY1Offset), nMiddleLimitLengthOffset - nStartLimitLengthOffset)
           ' The middle zone spans from the top of the low zone up to the middle limit. With
           ' defaults and a height of 100, that is from 55.56 to 86.67 pixels above the bottom.
           oBrush = New SolidBrush(m_tMiddleColor)
           e.Graphics.FillRectangle(oBrush, nMiddlePosRectF)
           oBrush.Dispose()

           '
           '  Redessine le vu-mètre pour la partie des valeurs hautes.
           '
           Dim nEndRectF As New RectangleF(MyBase.ClientRectangle.X + nResultX1Offset + nResultY1Offset, MyBase.ClientRectangle.Top, MyBase.ClientRectangle.Width - 2 * (nResultX1Offset + nResultY1Offset), MyBase.Height - nMiddleLimitLengthOffset)
           ' The high zone fills from the top down to the middle limit. Together the three zones
           ' cover the whole height before masking.
           oBrush = New SolidBrush(m_tEndColor)
           e.Graphics.FillRectangle(oBrush, nEndRectF)
           oBrush.Dispose()


           '
           '  Redessine le vu-mètre pour la partie des valeurs au-dessus ddla valeur courante.
           '
           Dim noCurrentValueRectF As New RectangleF(MyBase.ClientRectangle.X + nResultX1Offset + nResultY1Offset, MyBase.ClientRectangle.Top, MyBase.ClientRectangle.Width - 2 * (nResultX1Offset + nResultY1Offset), MyBase.ClientRectangle.Height - nPrecedentValueLengthOffset)
           ' Masking must come after the zones, or the zones would paint over it. Everything
           ' above the held peak is covered. The mask is always Olive, the constructor's
           ' BackColor, not the current BackColor.
           oBrush = New SolidBrush(Color.Olive)


           e.Graphics.FillRectangle(oBrush, noCurrentValueRectF)

           oBrush.Dispose()

           '
           '  Redessine le vu-mètre pour la valeur courante.
           '
           Dim noCurrentValueRectF2 As New RectangleF(MyBase.ClientRectangle.X + nResultX1Offset + nResultY1Offset, noCurrentValueRectF.Bottom + 2, MyBase.ClientRectangle.Width - 2 * (nResultX1Offset + nResultY1Offset), nPrecedentValueLengthOffset - nCurrentValueLengthOffset)
           ' Covers from 2 pixels below the peak down to 2 pixels below the current level. This
           ' leaves a 2-pixel band of zone colour as the peak mark. When peak and value match,
           ' its height is 0.
           oBrush = New SolidBrush(Color.Olive)

           e.Graphics.FillRectangle(oBrush, noCurrentValueRectF2)

           oBrush.Dispose()


           '
           '  Trace les lignes graduées associées au vu-métre.
           '
           Dim oGridPen As New Pen(Color.Black, 1)
           oGridPen.DashStyle = Drawing2D.DashStyle.Solid
           ' The grid has 50 fixed steps, independent of the graduations. The loop is inclusive,
           ' so it draws 51 lines, top and bottom included.
           Dim nNumberOfLevelsInScale As Integer = 50
           ' / is floating-point division, so a height of 125 gives 2.5-pixel steps rather than
           ' 2.
           Dim nSectionHeight As Single = MyBase.ClientRectangle.Height / nNumberOfLevelsInScale

           Dim nIndex As Integer
           For nIndex = 0 To nNumberOfLevelsInScale
               e.Graphics.DrawLine(oGridPen, MyBase.ClientRectangle.X + nResultX1Offset + nResultY1Offset, MyBase.ClientRectangle.Y + nSectionHeight * nIndex, MyBase.ClientRectangle.Width - 2 * (nResultX1Offset + nResultY1Offset), MyBase.ClientRectangle.Y + nSectionHeight * nIndex)
           Next nIndex

           oGridPen.Dispose()

           '
           '  Trace les lignes graduées associées au seuil de la détermination de la modulation du type Musique.
           '
           If Me.m_bModDetectParamsVisible Then

               oGridPen = New Pen(Color.Black, 1)
               oGridPen.DashStyle = Drawing2D.DashStyle.Solid

               ' The music tick sits in the left margin at the threshold height, measured up from
               ' the bottom like the bar.
               e.Graphics.DrawLine(oGridPen, MyBase.ClientRectangle.X, MyBase.ClientRectangle.Y + MyBase.ClientRectangle.Height - nMusicLimitLengthOffset, MyBase.ClientRectangle.X + nResultX1Offset, MyBase.ClientRectangle.Y + MyBase.ClientRectangle.Height - nMusicLimitLengthOffset)

               oGridPen.Dispose()

               '
               '  Trace les lignes graduées associées au seuil de la détermination de la modulation du type Parole.
               '
               oGridPen = New Pen(Color.Black, 1)
               oGridPen.DashStyle = Drawing2D.DashStyle.Solid

               ' The speech tick sits in the right margin, at its own threshold height.
               e.Graphics.DrawLine(oGridPen, MyBase.ClientRectangle.X + MyBase.ClientRectangle.Width - nResultX1Offset, MyBase.ClientRectangle.Y + MyBase.ClientRectangle.Height - nSpeechLimitLengthOffset, MyBase.ClientRectangle.X + MyBase.ClientRectangle.Width, MyBase.ClientRectangle.Y + MyBase.ClientRectangle.Height - nSpeechLimitLengthOffset)

               oGridPen.Dispose()

           Else
           End If
       End Sub

       ''' <summary>
       '''  Calcule par projection le décalage de la valeur passée en paramètre par rapport à la longueur totale du contrôle.
       ''' </summary>
       ''' <param name="p_nValue">
       '''  Valeur courante passée en paramètre.
       ''' </param>
       ''' <param name="p_nTotalLength">
       ''' Longueur totale du contrôle.
       ''' </param>
       ''' <returns>
       ''' Retourne un décalage par rapport au début du contrôle correspondant à une valeur passée en paramètre.
       ''' </returns>
       Private Function GetValuePosOffset(ByVal p_nValue As Short, ByVal p_nTotalLength As Integer) As Single

           '
           '  Déclaration de la variable représentant la hauteur d'une ligne graduée dans l'échelle du contrôle.
           '
           Dim nSubSectionHeight As Single = p_nTotalLength / (m_nScaleValues.Length - 1)
           ' The offset is measured upward from the bottom. With the default scale and a height
           ' of 100, each section is 100 / 9 ≈ 11.11. So 0 gives 5 × 11.11 = 55.56, and 14 gives
           ' 7 × 11.11 + 11.11 / 5 × 4 = 86.67.
           Dim nResult As Single = 0
           ' A value above every graduation matches nothing, so the result stays 0 and is drawn
           ' at the bottom.
           Dim nResultOffset As Single = 0

           Dim nIndex As Integer
           For nIndex = 0 To m_nScaleValues.Length - 1
               ' An exact graduation returns its section boundary with no interpolation. The
               ' first match wins.
               If p_nValue = m_nScaleValues(nIndex) Then
                   '
                   '  Calcule le décalage associé à la valeur sans élément résiduel dans le tableau des valleurs des graduations.
                   '
                   nResult = nIndex * nSubSectionHeight
                   Exit For
               Else
                   ' The first graduation above the value picks the section, so the scale is read
                   ' as ascending. At index 0 the previous entry would be index -1, so values
                   ' must not be below the first graduation.
                   If p_nValue < m_nScaleValues(nIndex) Then
                       '
                       '  Calcule le décalage associé à la valeur avec élément résiduel à interpoler dans le tableau des valleurs des graduations.
                       '
                       nResult = (nIndex - 1) * nSubSectionHeight
                       '
                       '  Calcule par projection le décalage de la valeur par rapport à la longueur totale du contrôle.
                       '
                       nResultOffset = nSubSectionHeight / (m_nScaleValues(nIndex) - m_nScaleValues(nIndex - 1)) * (p_nValue - m_nScaleValues(nIndex - 1))
                       Exit For
                   Else
                   End If
               End If
           Next nIndex

           '
           '  Retourne la donnée de décalage par rapport à la valeur fournie en entrée.
           '
           Return nResult + nResultOffset

       End Function

       Private Function ClampToScale(ByVal p_nValue As Short) As Short
           If p_nValue < m_nScaleMinValue Then Return m_nScaleMinValue
           If p_nValue > m_nScaleMaxValue Then Return m_nScaleMaxValue
           Return p_nValue
       End Function

   End Class
