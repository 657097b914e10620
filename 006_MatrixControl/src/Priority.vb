' Form that asks for a priority for an input or output, accepts only a whole number from 0 to 15,
' and passes it back to the caller. The OK button and the Enter key run the same validation and
' close the form only on success; the caller then reads the outcome with GetPriorityValue.
Option Strict On
Option Explicit On

Imports Common

Partial Public Class Priority
    Inherits System.Windows.Forms.Form

    Private m_nPriority As Byte = 0
    ''' <summary>
    ''' True only after OK or Enter accepted a valid value; closing the form any other way leaves it
    ''' False.
    ''' </summary>
    Private m_bRes As Boolean = False
    Private m_tTranslations As Translations = Nothing

    Public Sub New(ByVal p_sInOutLbl As String, ByVal p_tLanguage As GlobalDefs.LANGUAGE_T)

        ' Appel requis par le concepteur.
        InitializeComponent()

        m_tTranslations = Translations.GetInstance(p_tLanguage)

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        InitCtrls(p_sInOutLbl)

    End Sub

    ''' <summary>
    ''' p_nPriority gets the last accepted value (0 if none); the return value says whether it was
    ''' accepted.
    ''' </summary>
    Public Function GetPriorityValue(ByRef p_nPriority As Byte) As Boolean

        p_nPriority = m_nPriority

        Return m_bRes

    End Function


    Private Sub InitCtrls(ByVal p_sInOutLbl As String)
        Me.Text = m_tTranslations.m_sInOut_PrioriyTxt.Replace("%sInOutTxt%", p_sInOutLbl)
        txtPriority.Text = ""
        txtPriority.Select()
    End Sub

    Private Function IsPriorityValid() As Boolean

        Dim nPriority As Byte

        Try
            ' Empty, non-numeric, negative or above-255 text throws here and is reported as a
            ' format error; "20" parses but fails the range check.
            nPriority = Convert.ToByte(Me.txtPriority.Text)

            If (nPriority < 0) Or (nPriority > 15) Then
                Misc.ShowErrMsgBox(Main.g_tCurrLanguage, "Invalid Priority Value: Must be included between 0 and " + CByte(15).ToString)
                Return False
            End If

            m_nPriority = nPriority

            Return True

        Catch ex As Exception
            Misc.ShowErrMsgBox(Main.g_tCurrLanguage, "Invalid Priority Value Format")
            Return False
        End Try

    End Function


    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        If (Me.IsPriorityValid = True) Then

            m_bRes = True

            Close()

        End If


    End Sub

    Private Sub txtPriority_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPriority.KeyPress

        If e.KeyChar = vbCr Then

            If (Me.IsPriorityValid = False) Then

                Exit Sub

            End If


            m_bRes = True

            Close()

        End If


    End Sub
End Class
