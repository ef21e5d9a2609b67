''' <summary>
''' The likelihood of two genotypes given a relationship, the simplex that maximizes it, and the
''' simulated pairs of the relationship tests.
''' </summary>
Public Class LikelihoodTests
    ''' <summary>
    ''' Alleles 0 to 3 have frequencies 0.1, 0.2, 0.3 and 0.4, and there is no null.
    ''' </summary>
    <Theory>
    <InlineData("UNRELATED", 0, 1, 0, 1, 0.0016)>
    <InlineData("HALFSIBS", 0, 1, 0, 1, 0.0038)>
    <InlineData("FULLSIBS", 0, 1, 0, 1, 0.0134)>
    <InlineData("PARENTOFFSPRING", 0, 1, 0, 1, 0.006)>
    <InlineData("UNRELATED", 0, 1, 0, 2, 0.0024)>
    <InlineData("HALFSIBS", 0, 1, 0, 2, 0.0042)>
    <InlineData("FULLSIBS", 0, 1, 0, 2, 0.0036)>
    <InlineData("PARENTOFFSPRING", 0, 1, 0, 2, 0.006)>
    <InlineData("UNRELATED", 0, 1, 2, 3, 0.0096)>
    <InlineData("HALFSIBS", 0, 1, 2, 3, 0.0048)>
    <InlineData("FULLSIBS", 0, 1, 2, 3, 0.0024)>
    <InlineData("PARENTOFFSPRING", 0, 1, 2, 3, 0)>
    Public Sub EachRelationship_OnIdenticalHalfSharedAndUnsharedGenotypes(ByVal relationship As String, ByVal a1 As Integer, ByVal a2 As Integer, ByVal a3 As Integer, ByVal a4 As Integer, ByVal expected As Double)
        Dim p() As Double = {0.1, 0.2, 0.3, 0.4}

        Assert.Equal(expected, RelatednessCalculations.ProbGenotypesInRelatives(relationship, a1, a2, a3, a4, p(a1), p(a2), p(a3), p(a4), 0), 12)
    End Sub

    <Fact>
    Public Sub ANullMakesApparentHomozygotesShareAnAllele()
        ' A/A and B/B as parent and offspring: impossible without a null, p_A * p_B * p_null with one.
        Assert.Equal(0, RelatednessCalculations.ProbGenotypesInRelatives("PARENTOFFSPRING", 0, 0, 1, 1, 0.1, 0.1, 0.2, 0.2, 0))
        Assert.Equal(0.004, RelatednessCalculations.ProbGenotypesInRelatives("PARENTOFFSPRING", 0, 0, 1, 1, 0.1, 0.1, 0.2, 0.2, 0.2), 12)
        ' Unrelated A/A twice: (p_A^2 + 2 * p_A * p_null)^2. The simplex's 2-element delta is read too.
        Assert.Equal(0.0025, RelatednessCalculations.LikelihoodDeltaOneLocus_NoInbreeding({1, 0}, 0, 0, 0, 0, 0.1, 0.1, 0.1, 0.1, 0.2), 12)
    End Sub

    <Fact>
    Public Sub Simplex_ReachesTheKnownRelatedness()
        Dim data As New CGenotypesInSample_MLRelatedness_WithNulls
        Dim delta() As Double

        Assert.True(data.OpenGenepopFile(DataFile("family.gen")))
        data.DataBaseline.EstimateNullAlleleFrequencies_EM()

        ' An individual with itself shares both alleles everywhere: delta2 = 1, so r = 1.
        delta = data.EstimateDelta_NoInbreeding_OneStartingPoint(2, 2)
        Assert.InRange(0.5 * delta(1) + delta(2), 0.99, 1.0000001)
        ' Mom and Kid share one allele at every locus.
        delta = data.EstimateDelta_NoInbreeding_OneStartingPoint(0, 1)
        Assert.InRange(0.5 * delta(1) + delta(2), 0.4, 0.6)
    End Sub

    <Fact>
    Public Sub LRT_SkipsLociWithAMissingAllele()
        Dim data As New CGenotypesInSample_MLRelatedness_WithNulls
        Dim r(,) As Double

        Assert.True(data.OpenGenepopFile(DataFile("small.gen")))
        r = data.Relatedness("LRT")
        ' i3 has a missing allele at both loci, so nothing is known of its pairs: unrelated.
        Assert.Equal(0, r(2, 0))
        Assert.Equal(1, r(2, 2))
    End Sub

    <Fact>
    Public Sub SimulatedPairs_ShareWhatTheirDeltaSays()
        Dim data As New CGenotypesInSample_MLRelatedness_WithNulls
        Dim boot As New CBootstrappedGenotypes_MLRelatedness_WithNulls
        Dim trial As Integer
        Dim locus As Integer

        Assert.True(data.OpenGenepopFile(DataFile("family.gen")))
        boot.Initialize(data)
        For trial = 1 To 20
            boot.SimulateTwoIndividuals(data.Delta_PO)
            For locus = 0 To boot.NLoci - 1
                Assert.True(boot.Genotypes(0, locus, 0) = boot.Genotypes(1, locus, 0) Or boot.Genotypes(0, locus, 0) = boot.Genotypes(1, locus, 1) Or boot.Genotypes(0, locus, 1) = boot.Genotypes(1, locus, 0) Or boot.Genotypes(0, locus, 1) = boot.Genotypes(1, locus, 1))
            Next locus
            boot.SimulateTwoIndividuals({0, 0, 1})
            For locus = 0 To boot.NLoci - 1
                Assert.Equal({boot.Genotypes(0, locus, 0), boot.Genotypes(0, locus, 1)}, {boot.Genotypes(1, locus, 0), boot.Genotypes(1, locus, 1)})
            Next locus
        Next trial
    End Sub
End Class
