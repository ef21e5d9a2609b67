Namespace Global.kalinowski_library
    Public Module RandomNumbers
        ''' <summary>
        ''' A uniform draw in [0, 1) from VB's generator, which frmMLRelate seeds with Randomize().
        ''' </summary>
        Public Function RandomDouble() As Double
            Return Rnd()
        End Function
    End Module
End Namespace
