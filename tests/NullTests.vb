''' <summary>
''' The rules of the null allele estimate (EM) and of the Hardy-Weinberg randomization test.
''' </summary>
Public Class NullTests
    <Fact>
    Public Sub EM_FindsNoNullWithoutExcessHomozygotesAndSumsToOne()
        Dim data As New CGenotypesInSample_MLRelatedness_WithNulls
        Dim s As kalinowski_library.GenotypesInSample_WithNulls
        Dim total As Double

        Assert.True(data.OpenGenepopFile(DataFile("nulls.gen")))
        s = data.DataBaseline
        Assert.Null(s.AlleleFrequenciesNullAdjusted)
        s.NullPresent(0) = True
        s.NullPresent(1) = True
        s.EstimateNullAlleleFrequencies_EM()

        Assert.InRange(s.NullFrequency(0), 0, 0.01)
        Assert.InRange(s.NullFrequency(1), 0.2, 0.5)
        total = s.NullFrequency(1) + s.AlleleFrequenciesNullAdjusted(1, 0) + s.AlleleFrequenciesNullAdjusted(1, 1)
        Assert.Equal(1, total, 9)

        ' Clearing a flag gives that locus back its observed frequencies on the next estimate.
        s.NullPresent(1) = False
        s.EstimateNullAlleleFrequencies_EM()
        Assert.Equal(0, s.NullFrequency(1))
        Assert.Equal(s.AlleleFrequencies(1, 0), s.AlleleFrequenciesNullAdjusted(1, 0))
    End Sub

    <Fact>
    Public Sub HWTest_PValueOnClearCases()
        Dim homozygotes As String = "T|A|B|Pop"
        Dim i As Integer

        ' Locus A: only homozygotes, a clear deficiency. Locus B: only heterozygotes, none. The
        ' individual missing its alleles at both loci is left out rather than read as a homozygote.
        For i = 1 To 10
            homozygotes &= "|a" & i & " , 0101 0102|b" & i & " , 0202 0102"
        Next i
        homozygotes &= "|m , 0000 0000"
        Dim p() As Double = Sample(homozygotes.Replace("|", vbLf)).HWTestPValuesRoussetRaymond(200)

        Assert.InRange(p(0), 0, 0.01)
        Assert.Equal(1, p(1))
    End Sub
End Class
