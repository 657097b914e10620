''' <summary>
''' Fonction utiles
''' </summary>
Public Class Tools

    ''' <summary>
    ''' Calcul le CRC sur 16 bits de p_nValue
    ''' </summary>
    ''' <param name="p_nValue">Nombre </param>
    ''' <returns>Int32 : CRC 16 bits</returns>
    Public Shared Function CalculCrc16(ByVal p_nValue As UInt64) As Int32
        Dim bitf As Int32
        Dim jN As Int16
        Dim strNumber As String
        Dim nStep As Int16

        strNumber = p_nValue.ToString
        ' 65535 = FFFF
        CalculCrc16 = &H0FFFF

        For nStep = 1 To Len(strNumber)
            CalculCrc16 = CalculCrc16 Xor Val("&H" + Mid(strNumber, nStep, 1))

            For jN = 1 To 8
                bitf = CalculCrc16 And 1
                CalculCrc16 = CalculCrc16 \ 2
                If bitf = 1 Then
                    CalculCrc16 = CalculCrc16 Xor &HA001
                End If
            Next
        Next
        Return CalculCrc16

    End Function

    ''' <summary>
    ''' Calcul les codes du matériel
    ''' </summary>
    Private Shared Function CalculateCode(ByVal p_tMatrixType As GlobalDefs.MATRIX_TYPE_T, _
                                        ByVal p_nMatrixId As UInt32, _
                                        Optional ByVal p_tNbAudioIns As XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T = XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_8, _
                                        Optional ByVal p_tNbAudioOuts As XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T = XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_16) _
                                        As String
        ' Calcule l'identificateur unique de la matrice
        Dim uniqueId As UInt64 = CType(&H10000 - CType((p_nMatrixId And &HFFFFL), UInt16), UInt64)
        uniqueId = uniqueId * (&H10000 - CType(((p_nMatrixId And &HFFFF0000) >> 16), UInt16))
        uniqueId = uniqueId << 16

        ' add a constant based on the matrix type
        Select Case p_tMatrixType
            Case GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_CC3XXX
                If p_tNbAudioIns = XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_8 And p_tNbAudioOuts = XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_16 Then
                    uniqueId = uniqueId + XX3XXXConsts.CC3816_CRC16_OFFSET_16_BITS
                ElseIf p_tNbAudioIns = XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_8 And p_tNbAudioOuts = XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_8 Then
                    uniqueId = uniqueId + XX3XXXConsts.CC388_CRC16_OFFSET_16_BITS
                ElseIf p_tNbAudioIns = XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_6 And p_tNbAudioOuts = XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_4 Then
                    uniqueId = uniqueId + XX3XXXConsts.CC364_CRC16_OFFSET_16_BITS
                ElseIf p_tNbAudioIns = XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_4 And p_tNbAudioOuts = XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_4 Then
                    uniqueId = uniqueId + XX3XXXConsts.CC344_CRC16_OFFSET_16_BITS
                Else
                    Misc.ShowErrMsgBox(GlobalDefs.LANGUAGE_T.LANGUAGE_EN, "DEBUG ERROR: Unknown Matrix Config")
                End If
            Case GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_DN3XXX
                If p_tNbAudioIns = XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_8 And p_tNbAudioOuts = XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_16 Then
                    uniqueId = uniqueId + XX3XXXConsts.DN3816_CRC16_OFFSET_16_BITS
                Else
                    Misc.ShowErrMsgBox(GlobalDefs.LANGUAGE_T.LANGUAGE_EN, "DEBUG ERROR: Unknown Matrix Config")
                End If
            Case GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_CS2500
                uniqueId = uniqueId + 62362UL
            Case Else
                Misc.ShowErrMsgBox(GlobalDefs.LANGUAGE_T.LANGUAGE_EN, "DEBUG ERROR: Unknown Matrix Type")
        End Select

        ' calcule du code
        Return Hex(Tools.CalculCrc16(uniqueId)).PadLeft(4, "0"c).ToUpper()
    End Function

    ''' <summary>
    ''' Calcul le code de déblocage de la CS2500
    ''' </summary>
    ''' <param name="p_nCS2500Id">ID de la matrice</param>
    ''' <returns>Le code en string</returns>
    Public Shared Function CalculateCS2500UnLockingCode(ByVal p_nCS2500Id As UInt32) As String
        Return CalculateCode(GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_CS2500, p_nCS2500Id)
    End Function

    ''' <summary>
    ''' Calcul le code de redimmensionnement de la CC3XXX
    ''' </summary>
    ''' <param name="p_nMatrixId">ID de la matrice</param>
    '''  <param name="p_tNbAudioIns">Nombre d'entrée audio de la matrice</param>
    ''' <param name="p_tNbAudioOuts">Nombre de sortie audio de la matrice</param>
    ''' <returns>Le code en string</returns>
    Public Shared Function CalculateCC3XXXResizingCode(ByVal p_nMatrixId As UInt32, _
                                                       ByVal p_tNbAudioIns As XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T, _
                                                       ByVal p_tNbAudioOuts As XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T) As String
        Return CalculateCode(GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_CC3XXX, p_nMatrixId, p_tNbAudioIns, p_tNbAudioOuts)
    End Function

    ''' <summary>
    ''' Calcul le code de redimmensionnement de la DN3XXXX
    ''' </summary>
    ''' <param name="p_nMatrixId">ID de la matrice</param>
    ''' <param name="p_tNbAudioIns">Nombre d'entrée audio de la matrice</param>
    ''' <param name="p_tNbAudioOuts">Nombre de sortie audio de la matrice</param>
    ''' <returns>Le code en string</returns>
    Public Shared Function CalculateDN3XXXResizingCode(ByVal p_nMatrixId As UInt32, _
                                                       ByVal p_tNbAudioIns As XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T, _
                                                       ByVal p_tNbAudioOuts As XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T) As String
        Return CalculateCode(GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_DN3XXX, p_nMatrixId, p_tNbAudioIns, p_tNbAudioOuts)
    End Function

    ''' <summary>
    ''' Retourne les date et heure sous la forme textuelle
    ''' </summary>
    ''' <param name="p_bFileFormat">Vrai => récupérer un format fichier. Faux, récupérer un format d'affichage</param>
    ''' <returns>String date et heure sous la forme JJ/MM/YYYY ou JJ_MM_YYYY si p_bFileFormat = vrai</returns>
    Public Overloads Shared Function GetCurrDateHour(ByVal p_bFileFormat As Boolean) _
        As String
        Dim dateHour As DateTime
        Dim res As String

        dateHour = DateTime.Now
        res = ""

        ' jour
        res = dateHour.Day.ToString.PadLeft(2, "0"c)
        If p_bFileFormat Then
            res = res + "_"
        Else
            res = res + "/"
        End If

        ' mois
        res = res + dateHour.Month.ToString.PadLeft(2, "0"c)
        If p_bFileFormat Then
            res = res + "_"
        Else
            res = res + "/"
        End If

        ' Année
        res = res + dateHour.Year.ToString
        If p_bFileFormat Then
            res = res + "_"
        Else
            res = res + " "
        End If

        ' heure
        res = res + dateHour.Hour.ToString.PadLeft(2, "0"c)
        If p_bFileFormat Then
            res = res + "_"
        Else
            res = res + ":"
        End If

        ' minute
        res = res + dateHour.Minute.ToString.PadLeft(2, "0"c)
        If p_bFileFormat Then
            res = res + "_"
        Else
            res = res + ":"
        End If

        ' seconde
        res = res + dateHour.Second.ToString.PadLeft(2, "0"c)

        Return res

    End Function

    ''' <summary>
    ''' Retourne les date et heure sous la forme JJ/MM/YYYY
    ''' </summary>
    ''' <returns>String date et heure sous la forme JJ/MM/YYYY</returns>
    Public Overloads Shared Function GetCurrDateHour() As String
        Dim dateHour As DateTime

        dateHour = DateTime.Now

        Return FormatDateHour(dateHour.Day, _
                              dateHour.Month, _
                              dateHour.Year, _
                              dateHour.Hour, _
                              dateHour.Minute, _
                              dateHour.Second)

    End Function

    ''' <summary>
    ''' Formate une date/heure en JJ/MM/YYYY hh:mm:ss
    ''' </summary>
    ''' <param name="p_nDay">Jour</param>
    ''' <param name="p_nMonth">Mois</param>
    ''' <param name="p_nYear">Année</param>
    ''' <param name="p_nHour">Heure</param>
    ''' <param name="p_nMinute">Minute</param>
    ''' <param name="p_nSecond">Seconde</param>
    ''' <returns>Date et heure formatées</returns>
    Public Shared Function FormatDateHour(ByVal p_nDay As Int32, _
                                    ByVal p_nMonth As Int32, _
                                    ByVal p_nYear As Int32, _
                                    ByVal p_nHour As Int32, _
                                    ByVal p_nMinute As Int32, _
                                    ByVal p_nSecond As Int32) _
                                    As String
        Dim res As String

        res = ""

        ' jour
        res = res + p_nDay.ToString.PadLeft(2, "0"c) + "/"

        ' mois
        res = res + p_nMonth.ToString.PadLeft(2, "0"c) + "/"

        ' Année
        res = res + p_nYear.ToString.PadLeft(2, "0"c)

        ' heure
        res = res + " " + p_nHour.ToString.PadLeft(2, "0"c) + ":"

        ' minute
        res = res + p_nMinute.ToString.PadLeft(2, "0"c)

        ' seconde
        If p_nSecond > 0 Then
            res = res + ":" + p_nSecond.ToString.PadLeft(2, "0"c)
        End If

        Return res
    End Function


    ''' <summary>
    ''' Retourne les date et heure sous la forme textuelle pour les noms de fichiers
    ''' </summary>
    ''' <returns>String date et heure sous la forme JJ_MM_YYYY</returns>
    Public Overloads Shared Function GetFormatCurrDateHour() _
         As String
        Dim dateHour As DateTime
        Dim res As String

        dateHour = DateTime.Now
        res = ""

        ' date
        res &= dateHour.Day.ToString.PadLeft(2, "0"c) & _
                "_" & _
                dateHour.Month.ToString.PadLeft(2, "0"c) & _
                "_" & _
                dateHour.Year.ToString

        res &= "_"

        ' heure
        res &= dateHour.Hour.ToString.PadLeft(2, "0"c) & _
                "_" & _
                dateHour.Minute.ToString.PadLeft(2, "0"c) & _
                "_" & _
                dateHour.Second.ToString.PadLeft(2, "0"c)

        Return res

    End Function

    ''' <summary>
    ''' Check si une IP est valide (x.x.x.x)
    ''' </summary>
    ''' <param name="p_sIPAddr">IP à vérifier</param>
    ''' <returns>Boolean : Vrai si valide, Faux si sinon</returns>
    Public Shared Function CheckIPAddr(ByVal p_sIPAddr As String) As Boolean
        Dim bRes As Boolean = False
        Dim n As Byte
        Dim i As Int32
        Dim sBuf As String = p_sIPAddr

        ' verifie chacun octet est composé de 1 à 3 chiffres
        ' chaque octet séparé par un point '.'
        For n = 0 To 3
            If n < 3 Then
                i = sBuf.IndexOf(".", 0)
                If i < 1 Or i > 3 Then
                    Return False
                End If
            Else 'n=3
                i = sBuf.Length
            End If
            Try
                Dim b As Byte
                b = Convert.ToByte(sBuf.Substring(0, i))

                If n = 3 AndAlso (b = 0 Or b = 255) Then
                    ' .0 (adresse réseau) ou .255 (adresse de diffusion général)
                    ' non permis pour le dernier octet
                    Return False
                Else
                    If n < 3 Then
                        ' supprime xxx. du début de la chaine, passe à l'octet suivant
                        sBuf = sBuf.Remove(0, i + 1)
                    End If

                End If
            Catch ex As Exception
                Return False
            End Try
        Next n

        bRes = True

        Return bRes
    End Function

End Class
