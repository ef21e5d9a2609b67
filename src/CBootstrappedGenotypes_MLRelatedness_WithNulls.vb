''' <summary>
''' Two individuals simulated from the baseline of a real data set, whose likelihoods the
''' relationship tests compare with the real pair's.
''' </summary>
Public Class CBootstrappedGenotypes_MLRelatedness_WithNulls
    Inherits CGenotypesInSample_MLRelatedness_WithNulls

    ''' <summary>
    ''' Shares the source's baseline (frequencies and nulls) and makes room for 2 individuals.
    ''' </summary>
    Public Sub Initialize(ByVal source As CGenotypesInSample_MLRelatedness_WithNulls)
        DataBaseline = source.DataBaseline
        NIndsToAnalyze = 2
        Genotypes = New Integer(1, NLoci - 1, 1) {}
    End Sub

    ''' <summary>
    ''' Fills individuals 0 and 1 at every locus with a pair related by delta.
    ''' </summary>
    Public Sub SimulateTwoIndividuals(ByVal delta() As Double)
        Dim locus As Integer

        For locus = 0 To NLoci - 1
            SimulateGenotypePair(locus, Genotypes(0, locus, 0), Genotypes(0, locus, 1), Genotypes(1, locus, 0), Genotypes(1, locus, 1), delta(0), delta(1), delta(2))
        Next locus
    End Sub
End Class
