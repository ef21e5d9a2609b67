''' <summary>
''' The GENEPOP reader's rules and error paths.
''' </summary>
Public Class ReaderTests
    <Fact>
    Public Sub ReadsBothLocusLayoutsBothAlleleWidthsAndMissingAlleles()
        Dim small As New CGENEPOPGenotypes
        Dim family As New CGENEPOPGenotypes

        Assert.True(small.ReadGENEPOPFile(DataFile("small.gen")))
        Assert.Equal({"L1", "Locus2"}, small.LocusIDs)
        Assert.Equal(1, small.NPops)
        ' IndIDs is indexed by population, then individual; i3 is the third individual of
        ' population 0.
        Assert.Equal("i3", small.IndIDs(0, 2))
        ' i3 is "0200 0000": allele 02 is index 1 at L1; every 0 is -1.
        Assert.Equal({1, -1, -1, -1}, {small.Genotypes(0, 2, 0, 0), small.Genotypes(0, 2, 0, 1), small.Genotypes(0, 2, 1, 0), small.Genotypes(0, 2, 1, 1)})

        Assert.True(family.ReadGENEPOPFile(DataFile("family.gen")))
        Assert.Equal(10, family.NLoci)
        Assert.Equal("Loc10", family.LocusIDs(9))
        Assert.Equal({30, 6}, family.NIndsPerPop)
        ' AlleleIDs turns an allele index at a locus back into the number written in the file:
        ' Mom's two indices at Loc1 give 150 and 108.
        Assert.Equal(150, family.AlleleIDs(0, family.Genotypes(1, 0, 0, 0)))
        Assert.Equal(108, family.AlleleIDs(0, family.Genotypes(1, 0, 0, 1)))
    End Sub

    <Fact>
    Public Sub AlleleIndicesAreSharedByBothPopulations()
        ' The population before the second Pop is the baseline, here b1 (03/05) and b2 (03/03); x1
        ' is the only individual to analyze.
        Dim path As String = IO.Path.GetTempFileName
        Dim data As New CGenotypesInSample_MLRelatedness_WithNulls

        IO.File.WriteAllText(path, "Two populations" & vbLf & "A" & vbLf & "Pop" & vbLf & "b1 , 0305" & vbLf & "b2 , 0303" & vbLf & "Pop" & vbLf & "x1 , 0105" & vbLf)
        Assert.True(data.OpenGenepopFile(path))

        ' Indices are shared by both populations in increasing ID order: 1, 3 and 5 become 0, 1
        ' and 2. x1's 01/05 is therefore {0, 2}.
        Assert.Equal({1, 3, 5}, {data.AlleleIDs(0, 0), data.AlleleIDs(0, 1), data.AlleleIDs(0, 2)})
        Assert.Equal({0, 2}, {data.Genotypes(0, 0, 0), data.Genotypes(0, 0, 1)})
        ' Only baseline genes count. Allele 3 appears 3 times out of 4 (0.75) and allele 5 once
        ' (0.25); allele 1 appears only in x1, giving 0, which the note about alleles missing from
        ' the baseline reports.
        Assert.Equal({0, 0.75, 0.25}, {data.AlleleFrequencies(0, 0), data.AlleleFrequencies(0, 1), data.AlleleFrequencies(0, 2)})
        Assert.Contains("There were 1 alleles in the individuals to analyze that are not in the baseline data.", data.DataToString)
    End Sub

    <Theory>
    <InlineData("T|A, B|Pop|p1 , 0101", "Line 4 of the file is not GENEPOP: there are 1 genotypes for 2 loci.")>
    <InlineData("T|A|Pop|p1 , 01021", "Line 4 of the file is not GENEPOP: the genotype '01021' does not have 4 or 6 digits.")>
    <InlineData("T|A|Pop|p1 , 01x2", "Line 4 of the file is not GENEPOP: the genotype '01x2' does not have 4 or 6 digits.")>
    <InlineData("T|A|p1 , 0102", " is not a GENEPOP file: it has no Pop line.")>
    <InlineData(Nothing, "Unable to read ")>
    Public Sub ALineThatIsNotGenepop_GivesFalseAndSaysWhich(ByVal lines As String, ByVal message As String)
        ' A file in a folder that does not exist cannot be read; this path is kept only for the
        ' Nothing case.
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath, "no such folder", "x.gen")
        Dim GD As New CGENEPOPGenotypes

        If lines IsNot Nothing Then
            path = IO.Path.GetTempFileName
            IO.File.WriteAllText(path, lines.Replace("|", vbLf))
        End If
        Using d As New Dialogs
            Assert.False(GD.ReadGENEPOPFile(path))
            ' Contains is used because the last two expectations are only fragments of the
            ' message.
            Assert.Contains(message, d.Said.Single)
        End Using
    End Sub
End Class
