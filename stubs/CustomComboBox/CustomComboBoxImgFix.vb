''' <summary>
''' Stand-in for the outside CustomComboBox control library: a ComboBox whose ComboBoxItem entries
''' can be disabled. A disabled entry is drawn grey and can't be chosen: the selection goes back to
''' the previous entry. Only the members the program calls.
''' </summary>
Public Class CustomComboBoxImgFix
    Inherits ComboBox

    Private m_nPrevIndex As Integer = -1

    Public Sub New()
        DrawMode = DrawMode.OwnerDrawFixed
    End Sub

    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
        If SelectedIndex >= 0 AndAlso TypeOf Items(SelectedIndex) Is ComboBoxItem _
           AndAlso Not CType(Items(SelectedIndex), ComboBoxItem).IsEnabled Then
            SelectedIndex = If(m_nPrevIndex < Items.Count, m_nPrevIndex, -1)
            Return
        End If
        m_nPrevIndex = SelectedIndex
        MyBase.OnSelectedIndexChanged(e)
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
        e.DrawBackground()
        If e.Index >= 0 Then
            Dim tItem As ComboBoxItem = TryCast(Items(e.Index), ComboBoxItem)
            Dim tColor As Color = If(tItem IsNot Nothing AndAlso Not tItem.IsEnabled, SystemColors.GrayText, e.ForeColor)
            TextRenderer.DrawText(e.Graphics, Items(e.Index).ToString(), e.Font, e.Bounds, tColor, TextFormatFlags.Left)
        End If
        MyBase.OnDrawItem(e)
    End Sub
End Class

''' <summary>
''' An entry of CustomComboBoxImgFix: its text and whether it can be chosen.
''' </summary>
Public Class ComboBoxItem
    Public Property DisplayName As String = ""
    Public Property IsEnabled As Boolean = True

    Public Overrides Function ToString() As String
        Return DisplayName
    End Function
End Class
