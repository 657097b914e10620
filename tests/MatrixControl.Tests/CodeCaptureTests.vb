''' <summary>
''' Checks that CheckCode refuses input that is not four hexadecimal digits and, separately, a
''' well-formed code that differs from the expected one.
''' </summary>
Public Class CodeCaptureTests

    <Fact>
    Public Sub CheckCodeRefusesAMalformedAndAWrongCode()
        Dim tr As JalsaVik.Translations = JalsaVik.Translations.GetInstance(GlobalDefs.LANGUAGE_T.LANGUAGE_EN)
        Dim ins As XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T = XX3XXXDefs.XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_8
        Dim outs As XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T = XX3XXXDefs.XX3XXX_NB_AUDIO_OUTS_T.XX3XXX_NB_AUDIO_OUTS_16
        Assert.Equal(tr.m_sInvalidCodeFormatErrTxt, JalsaVik.CodeCapture.CheckCode(tr, "12G4", 1UI, GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_CC3XXX, ins, outs))
        ' "0000" passes the format test, so this result comes from the comparison with the
        ' computed code.
        Assert.Equal(tr.m_sIncorrectCodeErrTxt, JalsaVik.CodeCapture.CheckCode(tr, "0000", 1UI, GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_CC3XXX, ins, outs))
    End Sub

End Class
