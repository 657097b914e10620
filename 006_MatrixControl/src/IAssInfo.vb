''' <summary>
''' The assembly identity details that the About box shows (see clsAppInfo).
''' </summary>
Public Interface IAssInfo
    ReadOnly Property Title() As String
    ReadOnly Property Description() As String
    ReadOnly Property Company() As String
    ReadOnly Property Product() As String
    ReadOnly Property Copyright() As String
    ReadOnly Property Trademark() As String
    ReadOnly Property Version() As String
End Interface
