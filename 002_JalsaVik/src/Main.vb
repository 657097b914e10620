''' <summary>
''' Declares the empty class Main, which adds no members, state or behaviour.
''' </summary>
Public Class Main


End Class
