Namespace Global.dornelor_library
    ''' <summary>
    ''' One sample of diploid genotypes at several loci, with its allele frequencies and the
    ''' summary reports on them. Allele indices are those of the GENEPOP file; -1 marks a missing
    ''' allele.
    ''' </summary>
    Public Class CGenotypesInSample
        ''' <summary>
        ''' The file the sample was read from; it heads every report.
        ''' </summary>
        Public ID As String
        Public NLoci As Integer
        Public NInds As Integer
        Public LocusIDs As String()
        ''' <summary>
        ''' The locus IDs padded to LocusIDsPaddedLength, which is at least the width of "Locus",
        ''' so that report columns line up under their header.
        ''' </summary>
        Public LocusIDsPadded As String()
        Public LocusIDsPaddedLength As Integer
        Public NAlleles As Integer()
        Public MaxNAlleles As Integer
        ''' <summary>
        ''' (locus, allele): the allele's number as written in the file.
        ''' </summary>
        Public AlleleIDs As Integer(,)
        ''' <summary>
        ''' (individual, locus, allele copy 0 or 1).
        ''' </summary>
        Public Genotypes As Integer(,,)
        ''' <summary>
        ''' The number of genes (non-missing allele copies) sampled at each locus.
        ''' </summary>
        Public SampleSizes As Integer()
        Public AlleleFrequencies As Double(,)

        ''' <summary>
        ''' Loads population pop of a GENEPOP file that GD has read.
        ''' </summary>
        Public Overridable Sub ReadDataFromGENEPOPFile_SinglePopulation(ByVal GD As kalinowski_library.CGENEPOPGenotypes, ByVal pop As Integer, ByVal strPath As String)
            Dim ind As Integer
            Dim locus As Integer
            Dim copy As Integer
            Dim allele As Integer

            ID = strPath
            NLoci = GD.NLoci
            LocusIDs = GD.LocusIDs
            NAlleles = GD.NAlleles
            AlleleIDs = GD.AlleleIDs
            MaxNAlleles = AlleleIDs.GetLength(1)
            NInds = GD.NIndsPerPop(pop)

            LocusIDsPaddedLength = "Locus".Length
            For locus = 0 To NLoci - 1
                LocusIDsPaddedLength = Math.Max(LocusIDsPaddedLength, LocusIDs(locus).Length)
            Next locus
            LocusIDsPadded = New String(NLoci - 1) {}
            For locus = 0 To NLoci - 1
                LocusIDsPadded(locus) = LocusIDs(locus).PadRight(LocusIDsPaddedLength)
            Next locus

            Genotypes = New Integer(NInds - 1, NLoci - 1, 1) {}
            SampleSizes = New Integer(NLoci - 1) {}
            AlleleFrequencies = New Double(NLoci - 1, MaxNAlleles - 1) {}
            For ind = 0 To NInds - 1
                For locus = 0 To NLoci - 1
                    For copy = 0 To 1
                        allele = GD.Genotypes(pop, ind, locus, copy)
                        Genotypes(ind, locus, copy) = allele
                        If allele <> -1 Then
                            SampleSizes(locus) += 1
                            AlleleFrequencies(locus, allele) += 1
                        End If
                    Next copy
                Next locus
            Next ind
            For locus = 0 To NLoci - 1
                For allele = 0 To NAlleles(locus) - 1
                    If SampleSizes(locus) > 0 Then
                        AlleleFrequencies(locus, allele) /= SampleSizes(locus)
                    End If
                Next allele
            Next locus
        End Sub

        ''' <summary>
        ''' One row per locus: padded locus ID, tab, number of genes sampled. The caller writes the
        ''' header.
        ''' </summary>
        Public Function SampleSizesToString() As String
            Dim strBuf As New System.Text.StringBuilder
            Dim locus As Integer

            For locus = 0 To NLoci - 1
                strBuf.Append(LocusIDsPadded(locus) & vbTab & SampleSizes(locus) & vbCrLf)
            Next locus
            Return strBuf.ToString
        End Function

        ''' <summary>
        ''' Counts the alleles seen in this sample at each locus, so an allele found only among the
        ''' individuals to analyze is not counted.
        ''' </summary>
        Public Function NAllelesToString() As String
            Dim strBuf As New System.Text.StringBuilder
            Dim locus As Integer
            Dim allele As Integer
            Dim nSeen As Integer

            strBuf.Append("Number of alleles per locus" & vbCrLf)
            strBuf.AppendLine()
            strBuf.Append("Locus".PadRight(LocusIDsPaddedLength) & vbTab & "NAlleles" & vbCrLf)
            For locus = 0 To NLoci - 1
                nSeen = 0
                For allele = 0 To NAlleles(locus) - 1
                    If AlleleFrequencies(locus, allele) > 0 Then nSeen += 1
                Next allele
                strBuf.Append(LocusIDsPadded(locus) & vbTab & nSeen & vbCrLf)
            Next locus
            Return strBuf.ToString
        End Function

        Public Function AlleleFrequenciesToString() As String
            Dim strBuf As New System.Text.StringBuilder
            Dim locus As Integer
            Dim allele As Integer

            For locus = 0 To NLoci - 1
                strBuf.Append("Locus " & LocusIDs(locus) & vbCrLf)
                For allele = 0 To NAlleles(locus) - 1
                    strBuf.Append(AlleleIDs(locus, allele) & vbTab & Format(AlleleFrequencies(locus, allele), "0.0000") & vbCrLf)
                Next allele
                strBuf.AppendLine()
            Next locus
            Return strBuf.ToString
        End Function

        ''' <summary>
        ''' Nei's (1978) unbiased gene diversity, N / (N - 1) * (1 - sum of p^2), with N genes
        ''' sampled. Example: N = 10 and two alleles at 0.5 give 10 / 9 * 0.5 = 0.5556.
        ''' </summary>
        Public Function HexpToString() As String
            Dim strBuf As New System.Text.StringBuilder
            Dim locus As Integer
            Dim allele As Integer
            Dim sumP2 As Double
            Dim N As Double

            strBuf.Append("Locus".PadRight(LocusIDsPaddedLength) & vbTab & "Hexp" & vbCrLf)
            For locus = 0 To NLoci - 1
                sumP2 = 0
                For allele = 0 To NAlleles(locus) - 1
                    sumP2 += AlleleFrequencies(locus, allele) ^ 2
                Next allele
                N = SampleSizes(locus)
                strBuf.Append(LocusIDsPadded(locus) & vbTab & Format(N / (N - 1) * (1 - sumP2), "0.0000") & vbCrLf)
            Next locus
            Return strBuf.ToString
        End Function

        ''' <summary>
        ''' One p value per locus for heterozygote deficiency. The statistic is Rousset and
        ''' Raymond's (1995) U, which with the allele counts fixed orders samples as the sum over
        ''' alleles i of n_ii / n_i. Its null distribution comes from NRandomizations shuffles of
        ''' the allele copies among the individuals (Guo and Thompson 1992); p is the share of
        ''' shuffles at or above the observed value. Individuals missing an allele at a locus are
        ''' left out of that locus.
        ''' </summary>
        Public Function HWTestPValuesRoussetRaymond(ByVal NRandomizations As Double) As Double()
            Dim pValues As Double()
            Dim copies As Integer()
            Dim alleleCounts As Integer()
            Dim nCopies As Integer
            Dim locus As Integer
            Dim ind As Integer
            Dim i As Integer
            Dim j As Integer
            Dim tmp As Integer
            Dim randomization As Double
            Dim observed As Double
            Dim nAtLeast As Double

            pValues = New Double(NLoci - 1) {}
            For locus = 0 To NLoci - 1
                copies = New Integer(2 * NInds - 1) {}
                alleleCounts = New Integer(NAlleles(locus) - 1) {}
                nCopies = 0
                For ind = 0 To NInds - 1
                    If Genotypes(ind, locus, 0) <> -1 AndAlso Genotypes(ind, locus, 1) <> -1 Then
                        For i = 0 To 1
                            copies(nCopies) = Genotypes(ind, locus, i)
                            alleleCounts(copies(nCopies)) += 1
                            nCopies += 1
                        Next i
                    End If
                Next ind

                observed = UStatistic(copies, nCopies, alleleCounts)
                nAtLeast = 0
                For randomization = 1 To NRandomizations
                    For i = nCopies - 1 To 1 Step -1
                        j = CInt(Int(kalinowski_library.RandomNumbers.RandomDouble * (i + 1)))
                        tmp = copies(i)
                        copies(i) = copies(j)
                        copies(j) = tmp
                    Next i
                    ' The same terms summed in another order may differ in the last bits, so a
                    ' tie with the observed value is allowed that much.
                    If UStatistic(copies, nCopies, alleleCounts) >= observed - 0.000000001 Then
                        nAtLeast += 1
                    End If
                Next randomization
                pValues(locus) = nAtLeast / NRandomizations
            Next locus
            Return pValues
        End Function

        ''' <summary>
        ''' Pairs the copies in order into individuals and sums 1 / n_i over the homozygotes, which
        ''' is the sum over alleles i of n_ii / n_i.
        ''' </summary>
        Private Function UStatistic(ByVal copies() As Integer, ByVal nCopies As Integer, ByVal alleleCounts() As Integer) As Double
            Dim i As Integer
            Dim u As Double

            For i = 0 To nCopies - 2 Step 2
                If copies(i) = copies(i + 1) Then
                    u += 1 / alleleCounts(copies(i))
                End If
            Next i
            Return u
        End Function
    End Class
End Namespace
