' Orders Crystal.TraitementAccoustique items by an ordinal, case-sensitive comparison of their
' ToString text, for sorting them in generic collections.
Imports System.Collections.Generic
Imports TrackBarLib
Imports Crystal

Public Class ComparateurCrystal
    Implements IComparer(Of TraitementAccoustique)

    Public Function Compare(ByVal x As Crystal.TraitementAccoustique, ByVal y As Crystal.TraitementAccoustique) As Integer Implements IComparer(Of Crystal.TraitementAccoustique).Compare
        Return String.CompareOrdinal(x.ToString(), y.ToString())
    End Function
End Class
