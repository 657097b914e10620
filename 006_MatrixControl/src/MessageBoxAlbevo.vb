' Shows a modal message dialog whose title and button captions come from the translations for a
' given language, in the manner of the standard MessageBox. The shared Show builds an instance,
' runs it with ShowDialog and disposes it, returning the DialogResult of the clicked button. Each
' constructor stores the button set and message text in fields before InitializeComponent and
' InitCtrls, which read them to fill the label and create the buttons. Long messages make the
' label grow and the form resize to fit.
Imports System.Windows.Forms
Imports Common.GlobalDefs
Imports Common.Translations
Imports MatrixControl.clsAppInfo


Public Class MessageBoxAlbevo

    ''' <summary>
    ''' Chosen button set, read by InitCtrls, so constructors must assign it before calling it.
    ''' Defaults to a single OK button.
    ''' </summary>
    Dim typeBoutton As MessageBoxButtons = Windows.Forms.MessageBoxButtons.OK
    ''' <summary>
    ''' Message text for the label; Nothing leaves the label empty.
    ''' </summary>
    Dim texte As String = Nothing
    Dim bouttons() As Button


    ''' <summary>
    ''' The result is the clicked button's own DialogResult, which also closes the modal form. The
    ''' Using block disposes the form once ShowDialog returns.
    ''' </summary>
    Public Shared Function Show(ByVal p_tLanguage As LANGUAGE_T, ByVal bouttons As MessageBoxButtons, ByVal texte As String, ByVal titre As String) As DialogResult
        Using msgBox As New MessageBoxAlbevo(p_tLanguage, bouttons, texte, titre)
            Return msgBox.ShowDialog()
        End Using

    End Function

    Public Sub New(ByVal p_tLanguage As LANGUAGE_T)
        InitializeComponent()
        InitCtrls(p_tLanguage)
    End Sub

    Public Sub New(ByVal p_tLanguage As LANGUAGE_T, ByVal bouttons As MessageBoxButtons)
        ' Fields are set before InitCtrls because it reads typeBoutton and texte to build the
        ' buttons and label.
        typeBoutton = bouttons
        InitializeComponent()
        InitCtrls(p_tLanguage)
    End Sub

    Public Sub New(ByVal p_tLanguage As LANGUAGE_T, ByVal bouttons As MessageBoxButtons, ByVal texte As String)
        typeBoutton = bouttons
        Me.texte = texte
        InitializeComponent()
        InitCtrls(p_tLanguage)
    End Sub

    Public Sub New(ByVal p_tLanguage As LANGUAGE_T, ByVal bouttons As MessageBoxButtons, ByVal texte As String, ByVal titre As String)
        typeBoutton = bouttons
        Me.texte = texte
        Me.bouttons = Nothing
        InitializeComponent()
        InitCtrls(p_tLanguage)
        ' Set after InitCtrls so the caller's title replaces the translated default title that
        ' InitCtrls assigns.
        Me.Text = titre
    End Sub

    Private Sub InitCtrls(ByVal p_tLanguage As LANGUAGE_T)
        Dim tr As Translations = Translations.GetInstance(p_tLanguage)
        Dim appInfo As New clsAppInfo()
        ' Default title: the translated about text with its %sAppName% placeholder replaced by the
        ' application title.
        Text = tr.m_smnuAboutTxt.Replace("%sAppName%", appInfo.Title)


        Message.Text = ""
        ' VB compares a String with Nothing as if Nothing were an empty string, so both Nothing
        ' and "" leave the label blank. Setting the text here raises Message_TextChanged, which
        ' may resize the form.
        If texte <> Nothing Then
            Message.Text = texte
        End If

        Select Case typeBoutton
            Case Windows.Forms.MessageBoxButtons.AbortRetryIgnore
                ' ReDim takes the upper bound, so (2) gives three buttons. Array order is the
                ' order they are added to the flow panel.
                ReDim bouttons(2)
                bouttons(0) = New Button
                bouttons(1) = New Button
                bouttons(2) = New Button
                bouttons(0).DialogResult = Windows.Forms.DialogResult.Abort
                bouttons(1).DialogResult = Windows.Forms.DialogResult.Retry
                bouttons(2).DialogResult = Windows.Forms.DialogResult.Ignore

            Case Windows.Forms.MessageBoxButtons.OK
                ReDim bouttons(0)
                bouttons(0) = New Button
                bouttons(0).DialogResult = Windows.Forms.DialogResult.OK

            Case Windows.Forms.MessageBoxButtons.OKCancel
                ReDim bouttons(1)
                bouttons(0) = New Button
                bouttons(1) = New Button
                bouttons(0).DialogResult = Windows.Forms.DialogResult.OK
                bouttons(1).DialogResult = Windows.Forms.DialogResult.Cancel

            Case Windows.Forms.MessageBoxButtons.RetryCancel
                ReDim bouttons(1)
                bouttons(0) = New Button
                bouttons(1) = New Button
                bouttons(0).DialogResult = Windows.Forms.DialogResult.Retry
                bouttons(1).DialogResult = Windows.Forms.DialogResult.Cancel

            Case Windows.Forms.MessageBoxButtons.YesNo
                ReDim bouttons(1)
                bouttons(0) = New Button
                bouttons(1) = New Button
                bouttons(0).DialogResult = Windows.Forms.DialogResult.Yes
                bouttons(1).DialogResult = Windows.Forms.DialogResult.No

            Case Windows.Forms.MessageBoxButtons.YesNoCancel
                ReDim bouttons(2)
                bouttons(0) = New Button
                bouttons(1) = New Button
                bouttons(2) = New Button
                bouttons(0).DialogResult = Windows.Forms.DialogResult.Yes
                bouttons(1).DialogResult = Windows.Forms.DialogResult.No
                bouttons(2).DialogResult = Windows.Forms.DialogResult.Cancel

        End Select

        Dim boutton As Button
        For Each boutton In bouttons
            ' The caption follows the button's DialogResult rather than its position, so each
            ' result gets the same translated caption in every button set.
            Select Case boutton.DialogResult
                Case Windows.Forms.DialogResult.Abort
                    boutton.Text = tr.m_sLabelBtnAbort
                Case Windows.Forms.DialogResult.Retry
                    boutton.Text = tr.m_sLabelBtnRetry
                Case Windows.Forms.DialogResult.Ignore
                    boutton.Text = tr.m_sLabelBtnIgnore
                Case Windows.Forms.DialogResult.OK
                    boutton.Text = tr.m_sLabelBtnOK
                Case Windows.Forms.DialogResult.Cancel
                    boutton.Text = tr.m_sLabelBtnCancel
                Case Windows.Forms.DialogResult.Yes
                    boutton.Text = tr.m_sLabelBtnYes
                Case Windows.Forms.DialogResult.No
                    boutton.Text = tr.m_sLabelBtnNo
            End Select
            ' Buttons are created in code rather than in the designer, so this is what puts them
            ' on the form.
            FlowLayoutBouttons.Controls.Add(boutton)
        Next
    End Sub


    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub Message_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Message.TextChanged
        ' Up to 130 characters keep the designer layout. Beyond that the label sizes itself to its
        ' text and the form follows with fixed margins: a label 400 by 60 gives a form 435 wide
        ' and 180 high.
        If Message.Text.Length > 130 Then
            Message.TextAlign = ContentAlignment.TopLeft
            Message.AutoSize = True
            Me.Height = Message.Height + 120
            Me.Width = Message.Width + 35
        End If
    End Sub

    Private Sub Message_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
End Class
