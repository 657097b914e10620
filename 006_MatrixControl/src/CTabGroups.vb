Partial Public Class CTabGroups : Inherits CTabPolling
   Public Sub New(ByVal p_tLanguage As GlobalDefs.LANGUAGE_T)
   End Sub
   Public Sub InitCtrls()
   End Sub
   Public Sub TabEnter()
   End Sub
End Class
