Namespace Global.kalinowski_library
    Public Module NumericalRecipes
        ''' <summary>
        ''' The sums of the simplex's vertex coordinates: psum(j) = sum over the mpts vertices i of
        ''' p(i, j).
        ''' </summary>
        Public Function GET_PSUM(ByVal p(,) As Double, ByVal ndim As Integer, ByVal mpts As Integer) As Double()
            Dim psum(ndim - 1) As Double
            Dim i As Integer
            Dim j As Integer

            For j = 0 To ndim - 1
                For i = 0 To mpts - 1
                    psum(j) += p(i, j)
                Next i
            Next j
            Return psum
        End Function
    End Module
End Namespace
