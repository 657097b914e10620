''' <summary>
''' Gathers the assembly metadata, from title and company to version and culture, as public string
''' constants that can be read from one class. The assembly version and file version constants carry
''' the same number.
''' </summary>
Public Class AssemblyDefMatrixControl
    Public Const AssemblyTitle As String = "Matrix Control"
    Public Const AssemblyDescription As String = "Software Manager for Albevo Matrix"
    Public Const AssemblyCompany As String = "Albevo Industrie"
    Public Const AssemblyProduct As String = "Matrix Control"
    Public Const AssemblyCopyright As String = "Copyright ©  2012"
    Public Const AssemblyTrademark As String = ""
    Public Const AssemblyVersion As String = "1.5.0.7"
    Public Const AssemblyFileVersion As String = "1.5.0.7"
    Public Const AssemblyConfiguration As String = ""
    Public Const AssemblyCulture As String = ""
End Class
