' Orders strings by raw character code values through String.CompareOrdinal, independent of the
' current culture.
Namespace AmazonProductAdvtApi
    Friend Class ParamComparer
        Implements IComparer(Of String)

        Public Function Compare(p1 As String, p2 As String) As Integer Implements IComparer(Of String).Compare
            Return String.CompareOrdinal(p1, p2)
        End Function
    End Class
End Namespace
