' Stand-in for the program's table of hidden strings, which is not in these sources. It decodes
' nothing and holds no text: every number gives an empty string.
Namespace LineaHorizontal
    Public Module L
        Public Function LineaHorizontal(n As Integer) As String
            Return ""
        End Function
    End Module
End Namespace
