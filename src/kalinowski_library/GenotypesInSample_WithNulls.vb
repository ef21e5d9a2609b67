Namespace Global.kalinowski_library
    ''' <summary>
    ''' A baseline sample whose loci may carry one null allele. NullPresent flags those loci, and
    ''' EstimateNullAlleleFrequencies_EM estimates their visible and null allele frequencies.
    ''' </summary>
    Public Class GenotypesInSample_WithNulls
        Inherits dornelor_library.CGenotypesInSample

        Public NullPresent As Boolean()
        ''' <summary>
        ''' 0 at every locus not flagged in NullPresent.
        ''' </summary>
        Public NullFrequency As Double()
        ''' <summary>
        ''' Nothing until the first estimate. At loci not flagged it equals AlleleFrequencies.
        ''' </summary>
        Public AlleleFrequenciesNullAdjusted As Double(,)

        ''' <summary>
        ''' Loads the sample with no locus flagged as having a null.
        ''' </summary>
        Public Overrides Sub ReadDataFromGENEPOPFile_SinglePopulation(ByVal GD As CGENEPOPGenotypes, ByVal pop As Integer, ByVal strPath As String)
            MyBase.ReadDataFromGENEPOPFile_SinglePopulation(GD, pop, strPath)
            NullPresent = New Boolean(NLoci - 1) {}
        End Sub

        ''' <summary>
        ''' EM estimate (Dempster, Laird and Rubin 1977) of the allele frequencies and of one null
        ''' allele's frequency at each flagged locus. A heterozygote A/B is AB. An apparent
        ''' homozygote A/A is AA or A/null, split in proportion to p_A^2 and 2 * p_A * p_null.
        ''' Individuals missing an allele at the locus are left out of it.
        ''' </summary>
        Public Sub EstimateNullAlleleFrequencies_EM()
            Dim hetCopies As Double()
            Dim homozygotes As Double()
            Dim p As Double()
            Dim counts As Double()
            Dim pNull As Double
            Dim nullCount As Double
            Dim nullShare As Double
            Dim nGenes As Double
            Dim change As Double
            Dim locus As Integer
            Dim allele As Integer
            Dim ind As Integer
            Dim a1 As Integer
            Dim a2 As Integer
            Dim iter As Integer

            NullFrequency = New Double(NLoci - 1) {}
            AlleleFrequenciesNullAdjusted = New Double(NLoci - 1, MaxNAlleles - 1) {}
            For locus = 0 To NLoci - 1
                For allele = 0 To NAlleles(locus) - 1
                    AlleleFrequenciesNullAdjusted(locus, allele) = AlleleFrequencies(locus, allele)
                Next allele
                If NullPresent(locus) Then
                    hetCopies = New Double(NAlleles(locus) - 1) {}
                    homozygotes = New Double(NAlleles(locus) - 1) {}
                    p = New Double(NAlleles(locus) - 1) {}
                    counts = New Double(NAlleles(locus) - 1) {}
                    nGenes = 0
                    For ind = 0 To NInds - 1
                        a1 = Genotypes(ind, locus, 0)
                        a2 = Genotypes(ind, locus, 1)
                        If a1 <> -1 AndAlso a2 <> -1 Then
                            If a1 = a2 Then
                                homozygotes(a1) += 1
                            Else
                                hetCopies(a1) += 1
                                hetCopies(a2) += 1
                            End If
                            nGenes += 2
                        End If
                    Next ind

                    If nGenes > 0 Then
                        ' The start leaves a tenth of the genes to the null allele.
                        pNull = 0.1
                        For allele = 0 To NAlleles(locus) - 1
                            p(allele) = 0.9 * (hetCopies(allele) + 2 * homozygotes(allele)) / nGenes
                        Next allele
                        For iter = 1 To 10000
                            nullCount = 0
                            For allele = 0 To NAlleles(locus) - 1
                                ' Expected A/null individuals among the apparent A/A homozygotes.
                                nullShare = 0
                                If homozygotes(allele) > 0 Then
                                    nullShare = homozygotes(allele) * 2 * pNull / (p(allele) + 2 * pNull)
                                End If
                                nullCount += nullShare
                                counts(allele) = hetCopies(allele) + 2 * homozygotes(allele) - nullShare
                            Next allele
                            change = Math.Abs(nullCount / nGenes - pNull)
                            pNull = nullCount / nGenes
                            For allele = 0 To NAlleles(locus) - 1
                                change = Math.Max(change, Math.Abs(counts(allele) / nGenes - p(allele)))
                                p(allele) = counts(allele) / nGenes
                            Next allele
                            If change < 0.0000000001 Then Exit For
                        Next iter
                        For allele = 0 To NAlleles(locus) - 1
                            AlleleFrequenciesNullAdjusted(locus, allele) = p(allele)
                        Next allele
                        NullFrequency(locus) = pNull
                    End If
                End If
            Next locus
        End Sub

        ''' <summary>
        ''' For each flagged locus, each allele's adjusted frequency and the null allele's.
        ''' </summary>
        Public Function AlleleFrequenciesWithNullToString() As String
            Dim strBuf As New System.Text.StringBuilder
            Dim locus As Integer
            Dim allele As Integer

            strBuf.Append("Allele frequencies estimated with a NULL allele (EM algorithm)" & vbCrLf)
            strBuf.AppendLine()
            For locus = 0 To NLoci - 1
                If NullPresent(locus) Then
                    strBuf.Append("Locus " & LocusIDs(locus) & vbCrLf)
                    For allele = 0 To NAlleles(locus) - 1
                        strBuf.Append(AlleleIDs(locus, allele) & vbTab & Format(AlleleFrequenciesNullAdjusted(locus, allele), "0.0000") & vbCrLf)
                    Next allele
                    strBuf.Append("Null" & vbTab & Format(NullFrequency(locus), "0.0000") & vbCrLf)
                    strBuf.AppendLine()
                End If
            Next locus
            Return strBuf.ToString
        End Function
    End Class
End Namespace
