' Estimates how closely pairs of individuals are related and which relationship (unrelated, half
' sibs, full sibs or parent-offspring) fits them best, from multilocus genotypes that may hide
' null alleles. OpenGenepopFile loads a GENEPOP-format file into DataBaseline, Genotypes and
' IndIDS, and every later call reads those. Each pair is scored by LogLikelihoodDelta_NoInbreeding
' as a negative log-likelihood under a delta vector, so a smaller score means a better fit; the
' simplex routines search for the delta with the lowest score, and the relationship choosers pick
' the lowest of the four fixed deltas. The null-adjusted frequencies that scoring reads have to
' exist first, so most entry points run DataBaseline.EstimateNullAlleleFrequencies_EM beforehand.
' The simulation tests seed a CBootstrappedGenotypes_MLRelatedness_WithNulls object from this
' instance and compare each observed statistic with its simulated distribution.
Option Strict On

Imports System.Text
Imports kalinowski_library
Public Class CGenotypesInSample_MLRelatedness_WithNulls

    ''' <summary>
    ''' Baseline population that supplies the allele frequencies, null-adjusted frequencies, null
    ''' frequencies and sample sizes for every likelihood; the read-through properties below depend
    ''' on it, so OpenGenepopFile must set it before any other call.
    ''' </summary>
    Public DataBaseline As GenotypesInSample_WithNulls
    ''' <summary>
    ''' Indexed (individual, locus, allele copy 0 or 1); each value is an allele index into that
    ''' locus's frequency arrays, and -1 marks a missing allele, so any locus where either member of
    ''' a pair has a -1 is skipped when the pair is scored.
    ''' </summary>
    Public Genotypes As Integer(,,)
    ''' <summary>
    ''' Number of individuals used from Genotypes and IndIDS; every pairwise loop runs from 0 to
    ''' NIndsToAnalyze - 1.
    ''' </summary>
    Public NIndsToAnalyze As Integer
    Public IndIDS As String()
    ''' <summary>
    ''' Each delta array holds three weights: the probability that the pair shares 0, 1 or 2 alleles
    ''' identical by descent. New fills them so that each one sums to 1, and the relatedness they
    ''' imply is 0.5 * delta(1) + delta(2); for full sibs that is 0.5 * 0.5 + 0.25 = 0.5.
    ''' </summary>
    Public Delta_U As Double()
    Public Delta_HS As Double()
    Public Delta_FS As Double()
    Public Delta_PO As Double()
    Private mRelatednessParametric As Double(,)
    ''' <summary>
    ''' Relatedness("LRT") fills this cache on its first call, while RelatednessML overwrites
    ''' mRelatednessML on every run.
    ''' </summary>
    Private mRelatednessLRT As Double(,)
    Private mRelatednessML As Double(,)     'an NInds x Ninds matrix of relatedness values
    Private mRelationship As String(,)
    Public mGenotypeCounts As Integer(,)
    ''' <summary>
    ''' Only OpenGenepopFile raises this value and nothing resets it, so after a second file is
    ''' loaded it holds the longer ID length of the two files; DataToString pads IDs to this width.
    ''' </summary>
    Private mMaxLIndIDs As Integer                 'maximum length of individual ids
    Public ReadOnly Property MaxLIndIDs() As Integer
        Get
            Return mMaxLIndIDs
        End Get
    End Property


    ''' <summary>
    ''' These read-through properties query DataBaseline on every read, so they always show its
    ''' current estimates; any read while DataBaseline is Nothing throws a NullReferenceException.
    ''' </summary>
    Public ReadOnly Property NLoci() As Integer
        Get
            Return DataBaseline.NLoci
        End Get
    End Property
    Public ReadOnly Property AlleleFrequencies() As Double(,)
        Get
            Return DataBaseline.AlleleFrequencies
        End Get
    End Property
    Public ReadOnly Property LocusIDs() As String()
        Get
            Return DataBaseline.LocusIDs
        End Get
    End Property
    Public ReadOnly Property NAlleles() As Integer()
        Get
            Return DataBaseline.NAlleles
        End Get
    End Property
    Public ReadOnly Property MaxNAlleles() As Integer
        Get
            Return DataBaseline.MaxNAlleles
        End Get
    End Property
    Public ReadOnly Property AlleleIDs() As Integer(,)
        Get
            Return DataBaseline.AlleleIDs
        End Get
    End Property


    Public ReadOnly Property NullPresent() As Boolean()
        Get
            Return DataBaseline.NullPresent
        End Get
    End Property
    ''' <summary>
    ''' LogLikelihoodDelta_NoInbreeding reads these frequencies, so several methods first check them
    ''' for Nothing and call EstimateNullAlleleFrequencies_EM to fill them.
    ''' </summary>
    Public ReadOnly Property AlleleFrequenciesNullAdjusted() As Double(,)
        Get
            Return DataBaseline.AlleleFrequenciesNullAdjusted
        End Get
    End Property

    ''' <summary>
    ''' Builds a new sample of NIndsToAnalyze individuals, each given a genotype at every locus
    ''' drawn independently from the null-adjusted frequencies, so the simulated individuals are
    ''' unrelated; the returned object gets only Genotypes, and its other fields keep their
    ''' constructor values.
    ''' </summary>
    Public Function BootstrapSamplexxx() As CGenotypesInSample_MLRelatedness_WithNulls
        Dim samplenew As New CGenotypesInSample_MLRelatedness_WithNulls()
        Dim locus As Integer
        Dim a As Integer
        Dim b As Integer
        Dim ind As Integer
        Dim a1 As Integer
        Dim a2 As Integer
        Dim flagFound As Boolean
        Dim r As Double
        Dim su As Double

        Dim blnNullPresent As Boolean()
        'set whether there is a null present in each locus
        blnNullPresent = New Boolean(NLoci - 1) {}
        Dim origallelefreqs(NLoci - 1, MaxNAlleles - 1) As Double
        For locus = 0 To NLoci - 1
            blnNullPresent(locus) = NullPresent(locus)
        Next
        For locus = 0 To NLoci - 1
            For a = 0 To NAlleles(locus) - 1
                origallelefreqs(locus, a) = DataBaseline.AlleleFrequencies(locus, a)
            Next
        Next
        ' Refreshes the null-adjusted frequencies, because the draws below read them.
        DataBaseline.EstimateNullAlleleFrequencies_EM()

        'set up the arrays---------------------------------------------------
        samplenew.Genotypes = New Integer(NIndsToAnalyze - 1, NLoci - 1, 1) {}
        '--------------------------------------------------------------------------------

        'simulate the random genotypes from each locus
        For locus = 0 To NLoci - 1
            'simulate a random genotype for this locus for each individual---
            For ind = 0 To NIndsToAnalyze - 1
                ' Inverse cumulative draw: add allele frequencies one by one until the running sum
                ' reaches r. When the listed frequencies sum to less than 1 and r falls in the
                ' remainder, no allele is found, and a1 = -1 stands for the null allele. With
                ' frequencies 0.5 and 0.3, r = 0.6 gives allele 1 and r = 0.9 gives -1.
                r = RandomNumbers.RandomDouble
                su = 0
                flagFound = False
                For a = 0 To NAlleles(locus) - 1
                    su += AlleleFrequenciesNullAdjusted(locus, a)
                    If su >= r Then
                        a1 = a
                        flagFound = True
                        Exit For
                    End If
                Next a
                If Not flagFound Then a1 = -1
                r = RandomNumbers.RandomDouble
                su = 0
                flagFound = False
                For a = 0 To NAlleles(locus) - 1
                    su += AlleleFrequenciesNullAdjusted(locus, a)
                    If su >= r Then
                        a2 = a
                        flagFound = True
                        Exit For
                    End If
                Next a
                If Not flagFound Then a2 = -1

                ' A null allele paired with a visible allele is recorded as a homozygote for the
                ' visible one, because the null cannot be seen; two nulls give -1/-1, which is the
                ' same code used for missing data.
                If a1 <> -1 And a2 <> -1 Then
                    samplenew.Genotypes(ind, locus, 0) = a1
                    samplenew.Genotypes(ind, locus, 1) = a2
                End If
                If a1 = -1 And a2 <> -1 Then    'if the genotype was null-null, a1 should = -1
                    samplenew.Genotypes(ind, locus, 0) = a2
                    samplenew.Genotypes(ind, locus, 1) = a2
                End If
                If a1 <> -1 And a2 = -1 Then
                    samplenew.Genotypes(ind, locus, 0) = a1
                    samplenew.Genotypes(ind, locus, 1) = a1
                End If
                If a1 = -1 And a2 = -1 Then
                    samplenew.Genotypes(ind, locus, 0) = -1
                    samplenew.Genotypes(ind, locus, 1) = -1
                End If
            Next ind
            '-----------------------------------------------------------------------------
        Next locus
        Return samplenew
    End Function
    ''' <summary>
    ''' Maps the estimator name to a relatedness matrix. "ML" reruns the full estimation on every
    ''' call, "LRT" stores its result in mRelatednessLRT, and any other name raises error 9999.
    ''' </summary>
    Public Function Relatedness(ByVal strEstimator As String) As Double(,)
        Select Case strEstimator
            Case "PARAMETRIC"
                Return Me.mRelatednessParametric
            Case "ML"
                Return RelatednessML()
            Case "LRT"
                If mRelatednessLRT Is Nothing Then
                    mRelatednessLRT = Me.RelatednessLRT
                End If
                Return Me.RelatednessLRT
            Case Else
                Err.Raise(9999)
        End Select
    End Function

    ''' <summary>
    ''' Writes every ordered pair, including each individual paired with itself, so N individuals
    ''' produce N*N lines, each holding two IDs and a value with four decimals, separated by tabs.
    ''' </summary>
    Public Function RelatednessList_Estimated(ByVal strEstimator As String) As String
        Dim strBuffer As New StringBuilder
        Dim r As Double(,)
        Dim ind1 As Integer
        Dim ind2 As Integer

        r = Me.Relatedness(strEstimator)

        For ind1 = 0 To NIndsToAnalyze - 1
            For ind2 = 0 To NIndsToAnalyze - 1
                strBuffer.Append(IndIDS(ind1) & vbTab & IndIDS(ind2) & vbTab & Format(r(ind1, ind2), "0.0000") & vbCrLf)
            Next ind2
        Next ind1
        Return strBuffer.ToString
    End Function
    ''' <summary>
    ''' k0, k1 and k2 are the probabilities of sharing 0, 1 or 2 alleles identical by descent. The
    ''' first random draw picks the sharing class and the later draws pick alleles from the baseline
    ''' frequencies. Results come back through the ByRef a1, a2 (first individual) and a3, a4
    ''' (second individual).
    ''' </summary>
    Public Sub SimulateGenotypePair(ByRef locus As Integer, ByRef a1 As Integer, ByRef a2 As Integer, ByRef a3 As Integer, ByRef a4 As Integer, ByRef k0 As Double, ByRef k1 As Double, ByRef k2 As Double)
        'simulates a random genotype pair for the two individuals
        Dim dr As Double
        Dim a As Integer
        Dim drgs As Integer

        dr = RandomNumbers.RandomDouble()
        ' Example with k0 = 0.25 and k1 = 0.5: dr = 0.2 gives class 0, dr = 0.6 gives class 1 and
        ' dr = 0.9 gives class 2. The three conditions cover every value of dr, so drgs is always
        ' set.
        If dr <= k0 Then
            drgs = 0
        End If
        If dr > k0 And dr <= k0 + k1 Then
            drgs = 1
        End If
        If dr > k0 + k1 Then
            drgs = 2
        End If

        ' No alleles shared, so all four draws are independent. AlleleFrequencies and
        ' DataBaseline.AlleleFrequencies are the same array reached by two routes. If the running
        ' sum never reaches dr, the For loop exits with a = NAlleles(locus), and that value is
        ' what gets assigned.
        If drgs = 0 Then    'share no alleles---------
            dr = RandomNumbers.RandomDouble()
            Dim su As Double = 0
            For a = 0 To NAlleles(locus) - 1
                su += AlleleFrequencies(locus, a)
                If su >= dr Then
                    Exit For
                End If
            Next a
            a1 = a

            dr = RandomNumbers.RandomDouble()
            su = 0
            For a = 0 To NAlleles(locus) - 1
                su += AlleleFrequencies(locus, a)
                If su >= dr Then
                    Exit For
                End If
            Next a
            a2 = a

            dr = RandomNumbers.RandomDouble()
            su = 0
            For a = 0 To NAlleles(locus) - 1
                su += DataBaseline.AlleleFrequencies(locus, a)
                If su >= dr Then
                    Exit For
                End If
            Next a
            a3 = a

            dr = RandomNumbers.RandomDouble()
            su = 0
            For a = 0 To NAlleles(locus) - 1
                su += DataBaseline.AlleleFrequencies(locus, a)
                If su >= dr Then
                    Exit For
                End If
            Next a
            a4 = a
            '--------------------------
        End If

        ' One allele shared: a single draw fills both a1 and a3, and the other allele of each
        ' individual is drawn independently.
        If drgs = 1 Then    'share one allele----------------
            dr = RandomNumbers.RandomDouble()
            Dim su As Double = 0
            For a = 0 To NAlleles(locus) - 1
                su += DataBaseline.AlleleFrequencies(locus, a)
                If su >= dr Then
                    Exit For
                End If
            Next a
            a1 = a
            a3 = a

            dr = RandomNumbers.RandomDouble()
            su = 0
            For a = 0 To NAlleles(locus) - 1
                su += DataBaseline.AlleleFrequencies(locus, a)
                If su >= dr Then
                    Exit For
                End If
            Next a
            a2 = a


            dr = RandomNumbers.RandomDouble()
            su = 0
            For a = 0 To NAlleles(locus) - 1
                su += AlleleFrequencies(locus, a)
                If su >= dr Then
                    Exit For
                End If
            Next a
            a4 = a
            '-------------------------
        End If
        ' Both alleles shared, so the second individual gets exactly the first individual's
        ' genotype, in the same order.
        If drgs = 2 Then    'share two alleles---------------------
            dr = RandomNumbers.RandomDouble()
            Dim su As Double = 0
            For a = 0 To NAlleles(locus) - 1
                su += AlleleFrequencies(locus, a)
                If su >= dr Then
                    Exit For
                End If
            Next a
            a1 = a
            a3 = a

            dr = RandomNumbers.RandomDouble()
            su = 0
            For a = 0 To NAlleles(locus) - 1
                su += AlleleFrequencies(locus, a)
                If su >= dr Then
                    Exit For
                End If
            Next a
            a2 = a
            a4 = a
            '----------------------------
        End If
    End Sub

    ''' <summary>
    ''' Returns the negative log-likelihood of the pair's genotypes under delta, summed over loci;
    ''' every minimiser and relationship chooser in this class compares values on this scale. The
    ''' range checks look only at delta(0) and delta(1), because the simplex passes points whose
    ''' third weight is implied.
    ''' </summary>
    Public Function LogLikelihoodDelta_NoInbreeding(ByVal delta() As Double, ByVal sample1 As Integer, ByVal sample2 As Integer) As Double
        Dim probTotal As Double
        Dim a1 As Integer
        Dim a2 As Integer
        Dim a3 As Integer
        Dim a4 As Integer
        Dim p1 As Double
        Dim p2 As Double
        Dim p3 As Double
        Dim p4 As Double
        Dim pnull As Double
        Dim locus As Integer
        Dim probGenotypesGiven_dUos As Double
        Dim ln As Double
        'delta should be a 3 element array containing the probability weights for being unrelated, ParentOffspring and FullSibs
        If delta(0) < 0 Then
            Return 999999999999999
        End If
        If delta(0) > 1 Then
            Return 999999999999999
        End If
        If delta(1) < 0 Then
            Return 999999999999999
        End If
        If delta(1) > 1 Then
            Return 999999999999999
        End If
        If (delta(0) + delta(1)) > 1 Then
            Return 999999999999999
        End If
        probTotal = 0
        For locus = 0 To NLoci - 1
            a1 = Genotypes(sample1, locus, 0)
            a2 = Genotypes(sample1, locus, 1)
            a3 = Genotypes(sample2, locus, 0)
            a4 = Genotypes(sample2, locus, 1)
            ' A locus where any of the four alleles is -1 adds nothing, so a pair that is missing
            ' data at every locus scores 0, the best possible score.
            If a1 <> -1 AndAlso a2 <> -1 AndAlso a3 <> -1 AndAlso a4 <> -1 Then
                p1 = AlleleFrequenciesNullAdjusted(locus, a1)     'the original allele frequencies are adjusted to have non-zero frequencies assigned to  alleles that occur only in the individuals to analyze
                p2 = AlleleFrequenciesNullAdjusted(locus, a2)
                p3 = AlleleFrequenciesNullAdjusted(locus, a3)
                p4 = AlleleFrequenciesNullAdjusted(locus, a4)
                pnull = DataBaseline.NullFrequency(locus)
                ' A zero frequency is replaced by 1/(2n), where n is the baseline sample size at
                ' this locus; with n = 50 that gives 0.01. This keeps alleles that appear only in
                ' the individuals being analyzed from forcing the probability to zero.
                If p1 = 0 Then
                    p1 = 1 / (2 * DataBaseline.SampleSizes(locus))
                End If
                If p2 = 0 Then
                    p2 = 1 / (2 * DataBaseline.SampleSizes(locus))
                End If
                If p3 = 0 Then
                    p3 = 1 / (2 * DataBaseline.SampleSizes(locus))
                End If
                If p4 = 0 Then
                    p4 = 1 / (2 * DataBaseline.SampleSizes(locus))
                End If

                ' The library computes this locus's genotype probability from delta, the four
                ' allele frequencies and the null frequency.
                probGenotypesGiven_dUos = RelatednessCalculations.LikelihoodDeltaOneLocus_NoInbreeding(delta, a1, a2, a3, a4, p1, p2, p3, p4, pnull)

                ' Adding logs across loci gives the log of the product of the per-locus
                ' probabilities. A zero probability at any locus stops the loop and returns the
                ' fixed value 9999, which RelationshipList checks for.
                If probGenotypesGiven_dUos > 0 Then
                    ln = Math.Log(probGenotypesGiven_dUos)
                    probTotal += ln
                End If
                If probGenotypesGiven_dUos = 0 Then
                    Return 9999
                End If
            End If
        Next locus
        ' Abs turns the summed logs, which are negative whenever each locus probability is below
        ' 1, into a positive score.
        Return Math.Abs(probTotal)
    End Function

    ''' <summary>
    ''' For each pair, totals the log-likelihoods under four fixed relationships using the plain
    ''' baseline frequencies with a null frequency of 0, then stores the relatedness of the winner:
    ''' 0 for unrelated, 0.5 for parent-offspring or full sibs, and 0.25 for half sibs. The diagonal
    ''' is 1 and the matrix is mirrored.
    ''' </summary>
    Public Function RelatednessLRT() As Double(,)
        Dim a1 As Integer
        Dim a2 As Integer
        Dim a3 As Integer
        Dim a4 As Integer
        Dim p1 As Double
        Dim p2 As Double
        Dim p3 As Double
        Dim p4 As Double
        Dim ind1 As Integer
        Dim ind2 As Integer
        Dim locus As Integer
        Dim lnLUnrelated As Double
        Dim lnLParentOffspring As Double
        Dim lnLFullSibs As Double
        Dim lnLHalfSibs As Double
        Dim mlrvalue(,) As Double
        'calculates the likelihood ratio test for the simplest models

        mlrvalue = New Double(NIndsToAnalyze - 1, NIndsToAnalyze - 1) {}
        For ind1 = 0 To NIndsToAnalyze - 1
            mlrvalue(ind1, ind1) = 1 'relatedness of individual to itself is set at 1
            For ind2 = 0 To ind1 - 1
                lnLUnrelated = 0
                lnLParentOffspring = 0
                lnLFullSibs = 0
                lnLHalfSibs = 0
                For locus = 0 To NLoci - 1
                    a1 = Genotypes(ind1, locus, 0)
                    a2 = Genotypes(ind1, locus, 1)
                    a3 = Genotypes(ind2, locus, 0)
                    a4 = Genotypes(ind2, locus, 1)
                    If a1 <> -1 AndAlso a2 <> -1 AndAlso a3 <> -1 AndAlso a4 <> -1 Then
                    p1 = AlleleFrequencies(locus, a1)
                    p2 = AlleleFrequencies(locus, a2)
                    p3 = AlleleFrequencies(locus, a3)
                    p4 = AlleleFrequencies(locus, a4)

                    lnLUnrelated += Math.Log(RelatednessCalculations.ProbGenotypesInRelatives("UNRELATED", a1, a2, a3, a4, p1, p2, p3, p4, 0))
                    lnLParentOffspring += Math.Log(RelatednessCalculations.ProbGenotypesInRelatives("PARENTOFFSPRING", a1, a2, a3, a4, p1, p2, p3, p4, 0))
                    lnLFullSibs += Math.Log(RelatednessCalculations.ProbGenotypesInRelatives("FULLSIBS", a1, a2, a3, a4, p1, p2, p3, p4, 0))
                    lnLHalfSibs += Math.Log(RelatednessCalculations.ProbGenotypesInRelatives("HALFSIBS", a1, a2, a3, a4, p1, p2, p3, p4, 0))
                    End If
                    ' Math.Log(0) is negative infinity, so an infinite total is swapped for -9999
                    ' to keep the comparisons finite. The check runs after every locus, so later
                    ' loci keep adding to -9999.
                    If lnLUnrelated = Math.Log(0) Then
                        lnLUnrelated = -9999
                    End If
                    If lnLParentOffspring = Math.Log(0) Then
                        lnLParentOffspring = -9999
                    End If
                    If lnLFullSibs = Math.Log(0) Then
                        lnLFullSibs = -9999
                    End If
                    If lnLHalfSibs = Math.Log(0) Then
                        lnLHalfSibs = -9999
                    End If
                Next locus
                'see which is larger
                If lnLUnrelated > lnLParentOffspring AndAlso lnLUnrelated > lnLFullSibs AndAlso lnLUnrelated > lnLHalfSibs Then
                    mlrvalue(ind1, ind2) = 0
                ElseIf lnLParentOffspring > lnLUnrelated AndAlso lnLParentOffspring > lnLFullSibs AndAlso lnLParentOffspring > lnLHalfSibs Then
                    mlrvalue(ind1, ind2) = 0.5
                ElseIf lnLFullSibs > lnLUnrelated AndAlso lnLFullSibs > lnLParentOffspring AndAlso lnLFullSibs > lnLHalfSibs Then
                    mlrvalue(ind1, ind2) = 0.5
                ElseIf lnLHalfSibs > lnLUnrelated AndAlso lnLHalfSibs > lnLParentOffspring AndAlso lnLHalfSibs > lnLFullSibs Then
                    mlrvalue(ind1, ind2) = 0.25
                End If
                mlrvalue(ind2, ind1) = mlrvalue(ind1, ind2)
            Next ind2
        Next ind1
        Return mlrvalue
    End Function

    ''' <summary>
    ''' Computes the lower triangle and mirrors it; the diagonal is "-". When no relationship has a
    ''' strictly smallest score, both cells stay Nothing.
    ''' </summary>
    Public Function RelationshipMatrix() As String(,)
        Dim ln_U As Double
        Dim ln_HS As Double
        Dim ln_FS As Double
        Dim ln_PO As Double
        Dim ind1 As Integer
        Dim ind2 As Integer
        Dim r As String(,)
        'returns an Nind x Nind matrix filled with the most likely relationship for the individuals
        'if two individuals are a given relationship, it is symmetric
        'NIndsToAnalyze = the number of individuals to compare
        'MaxNAlleles = the maximum number of alleles for any locus found in the comparisons
        'Relatedness = an NIndsToAnalyze x NIndsToAnalyze matrix with the pairwise relatedness values

        'returns an array of the relationships for all the individuals
        r = New String(NIndsToAnalyze - 1, NIndsToAnalyze - 1) {}
        ' Estimates the null-adjusted frequencies only if they have not been estimated yet.
        If AlleleFrequenciesNullAdjusted Is Nothing Then
            Me.DataBaseline.EstimateNullAlleleFrequencies_EM()
        End If
        For ind1 = 0 To NIndsToAnalyze - 1
            r(ind1, ind1) = "-"
            For ind2 = 0 To ind1 - 1
                ln_U = LogLikelihoodDelta_NoInbreeding(Delta_U, ind1, ind2)
                ln_PO = LogLikelihoodDelta_NoInbreeding(Delta_PO, ind1, ind2)
                ln_FS = LogLikelihoodDelta_NoInbreeding(Delta_FS, ind1, ind2)
                ln_HS = LogLikelihoodDelta_NoInbreeding(Delta_HS, ind1, ind2)

                ' The smallest negative log-likelihood marks the most likely relationship.
                If ln_U < ln_PO AndAlso ln_U < ln_FS AndAlso ln_U < ln_HS Then
                    r(ind1, ind2) = "U"
                    r(ind2, ind1) = "U"
                Else
                    If ln_PO < ln_U AndAlso ln_PO < ln_FS AndAlso ln_PO < ln_HS Then
                        r(ind1, ind2) = "PO"
                        r(ind2, ind1) = "PO"
                    Else
                        If ln_FS < ln_U AndAlso ln_FS < ln_PO AndAlso ln_FS < ln_HS Then
                            r(ind1, ind2) = "FS"
                            r(ind2, ind1) = "FS"
                        Else
                            If ln_HS < ln_U AndAlso ln_HS < ln_PO AndAlso ln_HS < ln_FS Then
                                r(ind1, ind2) = "HS"
                                r(ind2, ind1) = "HS"
                            End If
                        End If
                    End If
                End If
            Next ind2
        Next ind1
        Return r
    End Function
    ''' <summary>
    ''' Uses the same strict smallest-score rule as RelationshipMatrix. When scores tie for
    ''' smallest, no Return runs and the caller receives Nothing.
    ''' </summary>
    Public Function RelationshipTwoInds(ByVal ind1 As Integer, ByVal ind2 As Integer) As String
        Dim ln_U As Double
        Dim ln_HS As Double
        Dim ln_FS As Double
        Dim ln_PO As Double
        'returns the most likely relationship of the two individuals

        'if two individuals are a given relationship, it is symmetric
        If DataBaseline.AlleleFrequenciesNullAdjusted Is Nothing Then
            DataBaseline.EstimateNullAlleleFrequencies_EM()
        End If
        'NIndsToAnalyze = the number of individuals to compare
        'MaxNAlleles = the maximum number of alleles for any locus found in the comparisons
        'Relatedness = an NIndsToAnalyze x NIndsToAnalyze matrix with the pairwise relatedness values
        ln_U = LogLikelihoodDelta_NoInbreeding(Delta_U, ind1, ind2)
        ln_HS = LogLikelihoodDelta_NoInbreeding(Delta_HS, ind1, ind2)
        ln_FS = LogLikelihoodDelta_NoInbreeding(Delta_FS, ind1, ind2)
        ln_PO = LogLikelihoodDelta_NoInbreeding(Delta_PO, ind1, ind2)

        If ln_U < ln_PO AndAlso ln_U < ln_FS AndAlso ln_U < ln_HS Then
            Return "U"
        Else
            If ln_PO < ln_U AndAlso ln_PO < ln_FS AndAlso ln_PO < ln_HS Then
                Return "PO"
            Else
                If ln_FS < ln_U AndAlso ln_FS < ln_PO AndAlso ln_FS < ln_HS Then
                    Return "FS"
                Else
                    If ln_HS < ln_U AndAlso ln_HS < ln_PO AndAlso ln_HS < ln_FS Then
                        Return "HS"
                    End If
                End If
            End If
        End If


    End Function
    ''' <summary>
    ''' Flags a locus as carrying a null allele when its Hardy-Weinberg test p-value falls below the
    ''' Bonferroni threshold 0.05 / NLoci; with 10 loci the threshold is 0.005. The 20000 is passed
    ''' unchanged to the test routine.
    ''' </summary>
    Public Sub IdentifyWhichLociHaveNulls()
        Dim hwtestpvals As Double()
        Dim cLocus As Integer
        hwtestpvals = DataBaseline.HWTestPValuesRoussetRaymond(20000)
        ' A new array replaces the old one, so every flag from an earlier call is cleared and
        ' unflagged loci stay False.
        DataBaseline.NullPresent = New Boolean(NLoci - 1) {}
        For cLocus = 0 To NLoci - 1
            If hwtestpvals(cLocus) < 0.05 / NLoci Then
                DataBaseline.NullPresent(cLocus) = True
            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes one row per unordered pair (ind2 &lt; ind1) giving the best relationship, its
    ''' log-likelihood, and how much worse each of the other relationships scores.
    ''' </summary>
    Public Function RelationshipList() As String
        Dim ln_U As Double
        Dim ln_HS As Double
        Dim ln_FS As Double
        Dim ln_PO As Double
        Dim ind1 As Integer
        Dim ind2 As Integer
        Dim minvalue As Double
        Dim strBuf As New StringBuilder
        Dim rstring As String
        'returns a table of the most likely relationships for all pairs of individuals

        'if two individuals are a given relationship, it is symmetric
        rstring = ""
        If DataBaseline.AlleleFrequenciesNullAdjusted Is Nothing Then
            DataBaseline.EstimateNullAlleleFrequencies_EM()
        End If
        'NIndsToAnalyze = the number of individuals to compare
        'MaxNAlleles = the maximum number of alleles for any locus found in the comparisons
        'Relatedness = an NIndsToAnalyze x NIndsToAnalyze matrix with the pairwise relatedness values
        strBuf.Append(vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "Delta Ln(L)" & vbCrLf)
        strBuf.Append("Ind1" & vbTab & "Ind2" & vbTab & "R" & vbTab & "LnL(R)" & vbTab & vbTab & "U" & vbTab & "HS" & vbTab & "FS" & vbTab & "PO" & vbCrLf)
        strBuf.AppendLine()
        For ind1 = 0 To NIndsToAnalyze - 1
            For ind2 = 0 To ind1 - 1
                ln_U = LogLikelihoodDelta_NoInbreeding(Delta_U, ind1, ind2)
                ln_PO = LogLikelihoodDelta_NoInbreeding(Delta_PO, ind1, ind2)
                ln_FS = LogLikelihoodDelta_NoInbreeding(Delta_FS, ind1, ind2)
                ln_HS = LogLikelihoodDelta_NoInbreeding(Delta_HS, ind1, ind2)

                ' The checks are strict; when no score is strictly smallest, rstring and minvalue
                ' keep their values from the previous pair, or "" and 0 for the first pair.
                If ln_U < ln_PO AndAlso ln_U < ln_FS AndAlso ln_U < ln_HS Then
                    minvalue = ln_U
                    rstring = "U"
                ElseIf ln_HS < ln_U AndAlso ln_HS < ln_PO AndAlso ln_HS < ln_FS Then
                    minvalue = ln_HS
                    rstring = "HS"
                ElseIf ln_FS < ln_U AndAlso ln_FS < ln_PO AndAlso ln_FS < ln_HS Then
                    minvalue = ln_FS
                    rstring = "FS"
                ElseIf ln_PO < ln_U AndAlso ln_PO < ln_FS AndAlso ln_PO < ln_HS Then
                    minvalue = ln_PO
                    rstring = "PO"
                End If
                strBuf.Append(IndIDS(ind1) & vbTab)
                strBuf.Append(IndIDS(ind2) & vbTab)
                strBuf.Append(rstring & vbTab)
                ' Negating minvalue turns the score back into a log-likelihood (zero or below).
                ' The other columns are score differences: with ln_U = 12.30 and the best ln_FS =
                ' 10.10, the row shows FS, -10.10, U 2.20, and "-" under FS.
                strBuf.Append(Format(-minvalue, "0.00") & vbTab & vbTab)
                If rstring = "U" Then
                    strBuf.Append("-" & vbTab)
                Else
                    strBuf.Append(Format(ln_U - minvalue, "0.00") & vbTab)
                End If
                If rstring = "HS" Then
                    strBuf.Append("-" & vbTab)
                Else
                    strBuf.Append(Format(ln_HS - minvalue, "0.00") & vbTab)
                End If
                If rstring = "FS" Then
                    strBuf.Append("-" & vbTab)
                Else
                    strBuf.Append(Format(ln_FS - minvalue, "0.00") & vbTab)
                End If
                If rstring = "PO" Then
                    strBuf.Append("-" & vbCrLf)
                Else
                    ' When the parent-offspring score is the zero-probability value 9999, it is
                    ' printed as is instead of as a difference.
                    If ln_PO = 9999 Then
                        strBuf.Append(9999 & vbCrLf)
                    Else
                        strBuf.Append(Format(ln_PO - minvalue, "0.00") & vbCrLf)
                    End If
                End If
            Next ind2
        Next ind1

        Return strBuf.ToString
    End Function

    ''' <summary>
    ''' With one population, both the baseline and the individuals to analyze come from population
    ''' 0. With two, the baseline comes from population 0 and the individuals from population 1.
    ''' Returns False if the read fails, or after showing a message when there are more than two
    ''' populations.
    ''' </summary>
    Public Function OpenGenepopFile(ByVal strPath As String) As Boolean
        Dim i As Integer
        Dim GD As CGENEPOPGenotypes
        Dim cLocus As Integer
        Dim sampleindex As Integer
        Dim cIndividual As Integer
        GD = New CGENEPOPGenotypes
        If Not GD.ReadGENEPOPFile(strPath) Then
            Return False
        Else
            If GD.NPops = 1 Then
                sampleindex = 0
            End If
            If GD.NPops = 2 Then
                sampleindex = 1
            End If
            If GD.NPops > 2 Then
                System.Windows.Forms.MessageBox.Show("The GENEPOP file must have either 1 or 2 populations in it.", "ML-RELATE", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
            ' Each load creates a new baseline, which drops the previous file's frequencies and EM
            ' estimates.
            DataBaseline = New GenotypesInSample_WithNulls
            DataBaseline.ReadDataFromGENEPOPFile_SinglePopulation(GD, 0, strPath)
            NIndsToAnalyze = GD.NIndsPerPop(sampleindex)
            ReDim IndIDS(NIndsToAnalyze - 1)
            For i = 0 To NIndsToAnalyze - 1
                IndIDS(i) = GD.IndIDs(sampleindex, i)
                If IndIDS(i).Length > mMaxLIndIDs Then
                    mMaxLIndIDs = IndIDS(i).Length
                End If
            Next i
            ' Genotypes is sized only after DataBaseline is loaded, because NLoci reads from it;
            ' allele indices are copied from the reader unchanged.
            ReDim Genotypes(NIndsToAnalyze - 1, NLoci - 1, 1)
            For cIndividual = 0 To NIndsToAnalyze - 1
                For cLocus = 0 To NLoci - 1
                    Genotypes(cIndividual, cLocus, 0) = GD.Genotypes(sampleindex, cIndividual, cLocus, 0)
                    Genotypes(cIndividual, cLocus, 1) = GD.Genotypes(sampleindex, cIndividual, cLocus, 1)
                Next cLocus
            Next cIndividual

            Return True
        End If

    End Function
    ''' <summary>
    ''' Builds a text report of the baseline allele frequencies and the genotypes being analyzed,
    ''' raising error 9999 if no genotypes have been loaded.
    ''' </summary>
    Public Function DataToString() As String
        Dim strBuf As New StringBuilder
        Dim NNewAlleles As Integer
        Dim CompMaxLenIndIDs As Integer
        Dim ind1 As Integer
        Dim locus As Integer
        Dim allele As Integer
        Dim allele1 As Integer
        Dim allele2 As Integer
        Dim strA1 As String
        Dim strA2 As String
        'write the allele frequencies
        strBuf.Append("ML-RELATE Input" & vbCrLf)
        strBuf.Append("Run time = " & Now & vbCrLf)
        strBuf.Append("Data = " & Me.DataBaseline.ID & vbCrLf)
        strBuf.AppendLine()
        strBuf.AppendLine()
        strBuf.Append("POPULATION ALLELE FREQUENCIES" & vbCrLf)
        strBuf.AppendLine()
        strBuf.Append(DataBaseline.AlleleFrequenciesToString)
        strBuf.AppendLine()
        strBuf.AppendLine()

        'add the genotypes of the individuals to analyze
        strBuf.Append("GENOTYPES OF INDIVIDUALS TO ANALYZE" & vbCrLf)
        strBuf.AppendLine()
        If Genotypes Is Nothing Then
            Err.Raise(9999)
        End If
        CompMaxLenIndIDs = Me.MaxLIndIDs
        For ind1 = 0 To NIndsToAnalyze - 1
            strBuf.Append(IndIDS(ind1).PadRight(CompMaxLenIndIDs) & vbTab)
            For locus = 0 To NLoci - 1
                allele1 = Genotypes(ind1, locus, 0)
                allele2 = Genotypes(ind1, locus, 1)
                strA1 = ""
                strA2 = ""
                If allele1 = -1 Then
                    strA1 = "???"
                Else
                    ' The first allele is padded on the left and the second on the right so the
                    ' "/" lines up in its column; alleles 12 and 7 print as " 12/7  ".
                    strA1 = Me.AlleleIDs(locus, allele1).ToString.PadLeft(3)
                End If
                If allele2 = -1 Then
                    strA2 = "???"
                Else
                    strA2 = Me.AlleleIDs(locus, allele2).ToString.PadRight(3)
                End If
                strBuf.Append(strA1 & "/" & strA2)
                If locus < NLoci - 1 Then
                    strBuf.Append(vbTab)
                End If
            Next locus
            ' No line break follows the last individual.
            If ind1 < NIndsToAnalyze - 1 Then
                strBuf.AppendLine()
            End If
        Next ind1

        ' Counts alleles with a baseline frequency of 0; the likelihood code gives these 1/(2n)
        ' instead of zero.
        NNewAlleles = 0
        For locus = 0 To NLoci - 1
            For allele = 0 To NAlleles(locus) - 1
                If AlleleFrequencies(locus, allele) = 0 Then            'this allele is in the individuals to analyze but never appeared in the baseline population
                    NNewAlleles = NNewAlleles + 1
                End If
            Next allele
        Next locus
        If NNewAlleles > 0 Then
            strBuf.AppendLine()
            strBuf.AppendLine()
            strBuf.Append("Note: There were " & NNewAlleles & " alleles in the individuals to analyze that are not in the baseline data. This program will assign these alleles a small nonzero frequency in likelihood calculations.")
        End If
        Return strBuf.ToString
    End Function
    ''' <summary>
    ''' Runs EM on every call, finds each pair's best delta with EstimateDelta_NoInbreeding, and
    ''' stores 0.5 * delta(1) + delta(2); a delta of (0.2, 0.6, 0.2) gives 0.5. The diagonal is 1
    ''' and the matrix is mirrored.
    ''' </summary>
    Private Function RelatednessML() As Double(,)
        Dim delta() As Double
        Dim row As Integer
        Dim col As Integer
        Dim rvalues As Double(,)
        rvalues = New Double(NIndsToAnalyze - 1, NIndsToAnalyze - 1) {}
        Me.DataBaseline.EstimateNullAlleleFrequencies_EM()
        For row = 0 To NIndsToAnalyze - 1
            rvalues(row, row) = 1
            For col = 0 To row - 1
                delta = EstimateDelta_NoInbreeding(row, col)
                rvalues(row, col) = (0.5 * delta(1)) + delta(2)
                rvalues(col, row) = rvalues(row, col)
            Next col
        Next row
        mRelatednessML = rvalues
        Return rvalues
    End Function
    ''' <summary>
    ''' Writes a header row of IDs, then the lower triangle including the diagonal, with two
    ''' decimals. EM runs here, and for "ML" it runs again inside RelatednessML.
    ''' </summary>
    Public Function RelatednessMatrixToString(ByVal strEstimator As String) As String
        Dim strBuffer As String
        Dim strR As String
        Dim row As Integer
        Dim col As Integer
        Dim rr As Double(,)
        Dim longestnamelength As Integer

        'outputs the relationships matrix to a string and estimates the relationships if necessary
        Me.DataBaseline.EstimateNullAlleleFrequencies_EM()
        rr = Relatedness(strEstimator)
        strBuffer = vbTab

        For col = 0 To NIndsToAnalyze - 1
            strBuffer += IndIDS(col)
            If col < NIndsToAnalyze - 1 Then
                strBuffer += vbTab
            End If
            If col = NIndsToAnalyze - 1 Then
                strBuffer += vbCrLf
            End If
        Next col

        For row = 0 To NIndsToAnalyze - 1
            strR = IndIDS(row) & vbTab
            For col = 0 To row
                strR = strR & Format(rr(row, col), "0.00") & vbTab
            Next col
            strBuffer += strR

            If row < NIndsToAnalyze - 1 Then
                strBuffer += vbCrLf
            End If
        Next row

        Return strBuffer
    End Function
    ''' <summary>
    ''' Builds the reference distributions once, before any pair is examined. For each of the four
    ''' relationships it simulates NTrials pairs, and each trial records the simulated pair's score
    ''' under the hypothesised delta minus its score under its own best-fit delta.
    ''' </summary>
    Public Function RelationshipList_LRT(ByVal NTrials As Integer, ByVal confidence As Double) As String
        Dim blnU As Boolean
        Dim blnHS As Boolean
        Dim blnFS As Boolean
        Dim blnPO As Boolean
        Dim deltabootstrap As Double()
        Dim bootstrapgenotypesets As CBootstrappedGenotypes_MLRelatedness_WithNulls
        Dim deltaNoInbreedingEstimated As Double()
        Dim ind1 As Integer
        Dim ind2 As Integer
        Dim lnLdTp As Double
        Dim NullLnLdUo As Double
        Dim absnormddu As Double
        Dim ddu As Double
        Dim ddHS As Double
        Dim ddFS As Double
        Dim ddPO As Double
        Dim AlternativeLnL_U As Double
        Dim AlternativeLnL_HS As Double
        Dim AlternativeLnL_FS As Double
        Dim AlternativeLnL_PO As Double
        Dim NullLnL_U As Double
        Dim NullLnL_HS As Double
        Dim NullLnL_FS As Double
        Dim NullLnL_PO As Double
        Dim NInitReplicationsDataSets1 As Integer
        Dim NInitReplicationsDataSets2 As Integer
        Dim NInitReplicationsDataSets3 As Integer
        Dim NInitReplicationsDataSets4 As Integer
        Dim line As String
        Dim DataSet1 As Double()
        Dim DataSet2 As Double()
        Dim DataSet3 As Double()
        Dim DataSet4 As Double()
        Dim bootstrapnum As Integer
        Dim strbuf As String

        deltaNoInbreedingEstimated = New Double(2) {}
        bootstrapgenotypesets = New CBootstrappedGenotypes_MLRelatedness_WithNulls

        DataBaseline.EstimateNullAlleleFrequencies_EM()

        DataSet1 = New Double(NTrials - 1) {}
        DataSet2 = New Double(NTrials - 1) {}
        DataSet3 = New Double(NTrials - 1) {}
        DataSet4 = New Double(NTrials - 1) {}

        ' Initialize must come before any simulation, so the bootstrap object works from this
        ' object's frequencies.
        bootstrapgenotypesets.Initialize(Me)
        For bootstrapnum = 0 To NTrials - 1
            bootstrapgenotypesets.SimulateTwoIndividuals(Delta_U)
            deltaNoInbreedingEstimated = bootstrapgenotypesets.EstimateDelta_NoInbreeding(0, 1)
            NullLnL_U = bootstrapgenotypesets.LogLikelihoodDelta_NoInbreeding(deltaNoInbreedingEstimated, 0, 1)
            AlternativeLnL_U = bootstrapgenotypesets.LogLikelihoodDelta_NoInbreeding(Delta_U, 0, 1)
            ' Because the best-fit delta minimises the score, this difference is usually zero or
            ' more, and a large value means the hypothesised relationship fits poorly.
            DataSet1(bootstrapnum) = AlternativeLnL_U - NullLnL_U

            bootstrapgenotypesets.SimulateTwoIndividuals(Delta_HS)
            deltaNoInbreedingEstimated = bootstrapgenotypesets.EstimateDelta_NoInbreeding(0, 1)
            NullLnL_HS = bootstrapgenotypesets.LogLikelihoodDelta_NoInbreeding(deltaNoInbreedingEstimated, 0, 1)
            AlternativeLnL_HS = bootstrapgenotypesets.LogLikelihoodDelta_NoInbreeding(Delta_HS, 0, 1)
            DataSet2(bootstrapnum) = AlternativeLnL_HS - NullLnL_HS

            bootstrapgenotypesets.SimulateTwoIndividuals(Delta_FS)
            deltaNoInbreedingEstimated = bootstrapgenotypesets.EstimateDelta_NoInbreeding(0, 1)
            NullLnL_FS = bootstrapgenotypesets.LogLikelihoodDelta_NoInbreeding(deltaNoInbreedingEstimated, 0, 1)
            AlternativeLnL_FS = bootstrapgenotypesets.LogLikelihoodDelta_NoInbreeding(Delta_FS, 0, 1)
            DataSet3(bootstrapnum) = AlternativeLnL_FS - NullLnL_FS

            bootstrapgenotypesets.SimulateTwoIndividuals(Delta_PO)
            deltaNoInbreedingEstimated = bootstrapgenotypesets.EstimateDelta_NoInbreeding(0, 1)
            NullLnL_PO = bootstrapgenotypesets.LogLikelihoodDelta_NoInbreeding(deltaNoInbreedingEstimated, 0, 1)
            AlternativeLnL_PO = bootstrapgenotypesets.LogLikelihoodDelta_NoInbreeding(Delta_PO, 0, 1)
            DataSet4(bootstrapnum) = AlternativeLnL_PO - NullLnL_PO
        Next bootstrapnum

        strbuf = "Ind1" & vbTab & "Ind2" & vbTab & "Relationships" & vbCrLf
        For ind1 = 0 To NIndsToAnalyze - 1
            ' Lists pairs with ind2 > ind1, the opposite order from RelationshipList.
            For ind2 = ind1 + 1 To NIndsToAnalyze - 1
                'count the number of replications of the dataset with the relationship greater than ddU or
                blnPO = False
                blnFS = False
                blnHS = False
                blnU = False

                'estimate the most likely relationship
                deltaNoInbreedingEstimated = EstimateDelta_NoInbreeding(ind1, ind2)
                NullLnL_U = LogLikelihoodDelta_NoInbreeding(deltaNoInbreedingEstimated, ind1, ind2)
                AlternativeLnL_U = LogLikelihoodDelta_NoInbreeding(Delta_U, ind1, ind2)
                AlternativeLnL_HS = LogLikelihoodDelta_NoInbreeding(Delta_HS, ind1, ind2)
                AlternativeLnL_FS = LogLikelihoodDelta_NoInbreeding(Delta_FS, ind1, ind2)
                AlternativeLnL_PO = LogLikelihoodDelta_NoInbreeding(Delta_PO, ind1, ind2)
                ddu = AlternativeLnL_U - NullLnL_U
                ddHS = AlternativeLnL_HS - NullLnL_U
                ddFS = AlternativeLnL_FS - NullLnL_U
                ddPO = AlternativeLnL_PO - NullLnL_U


                NInitReplicationsDataSets1 = 0

                NInitReplicationsDataSets2 = 0

                NInitReplicationsDataSets3 = 0

                NInitReplicationsDataSets4 = 0

                ' The share of simulated statistics at least as large as the observed one serves
                ' as the p-value for that relationship.
                For bootstrapnum = 0 To NTrials - 1
                    If DataSet1(bootstrapnum) >= ddu Then
                        NInitReplicationsDataSets1 += 1
                    End If

                    If DataSet2(bootstrapnum) >= ddHS Then
                        NInitReplicationsDataSets2 += 1
                    End If

                    If DataSet3(bootstrapnum) >= ddFS Then
                        NInitReplicationsDataSets3 += 1
                    End If

                    If DataSet4(bootstrapnum) >= ddPO Then
                        NInitReplicationsDataSets4 += 1
                    End If
                Next bootstrapnum

                ' A relationship is kept when its p-value is at least 1 - confidence; with NTrials
                ' = 1000 and confidence 0.95, at least 50 simulated values must reach the observed
                ' one. Several relationships, or none, can pass.
                If (NInitReplicationsDataSets1 / NTrials) >= (1 - confidence) Then blnU = True
                If (NInitReplicationsDataSets2 / NTrials) >= (1 - confidence) Then blnHS = True
                If (NInitReplicationsDataSets3 / NTrials) >= (1 - confidence) Then blnFS = True
                If (NInitReplicationsDataSets4 / NTrials) >= (1 - confidence) Then blnPO = True

                ' A comma goes in only when a later relationship also passed, so the list never
                ' ends with a comma; if none passed, the line holds only the two IDs.
                line = IndIDS(ind1) & vbTab & IndIDS(ind2) & vbTab
                If blnU Then
                    line = line & "U"
                    If blnHS Then
                        line = line & ", "
                    ElseIf blnFS Then
                        line = line & ", "
                    ElseIf blnPO Then
                        line = line & ", "
                    End If
                End If
                If blnHS Then
                    line = line & "HS"
                    If blnFS Then
                        line = line & ", "
                    ElseIf blnPO Then
                        line = line & ", "
                    End If
                End If
                If blnFS Then
                    line = line & "FS"
                    If blnPO Then
                        line = line & ", "
                    End If
                End If
                If blnPO Then
                    line = line & "PO"
                End If
                line = line & vbCrLf
                strbuf = strbuf & line
            Next ind2
        Next ind1
        Return strbuf
    End Function
    ''' <summary>
    ''' Returns the share of NTrials pairs simulated under Ha whose lnR is at least the observed
    ''' lnR, where lnR is the score under Ha minus the score under Ho.
    ''' </summary>
    Public Function LRT_SpecificHypotheses(ByVal sample1 As Integer, ByVal sample2 As Integer, ByVal Ho As RelationshipEnum.Relationship, ByVal Ha As RelationshipEnum.Relationship, ByVal NTrials As Integer) As Double
        'simulates under a particular hypothesis and calculates the likelihood ratio test
        Dim deltaU As Double()
        Dim bootsim As CBootstrappedGenotypes_MLRelatedness_WithNulls
        Dim delta0() As Double
        Dim deltaA() As Double
        Dim lnde As Double
        Dim lnd0 As Double
        Dim lndA As Double

        bootsim = New CBootstrappedGenotypes_MLRelatedness_WithNulls
        delta0 = New Double(2) {}
        deltaA = New Double(2) {}
        DataBaseline.EstimateNullAlleleFrequencies_EM()
        'assign the null delta array------------
        Select Case Ho
            Case RelationshipEnum.Relationship.Unrelated
                delta0 = Delta_U
            Case RelationshipEnum.Relationship.HalfSibs
                delta0 = Delta_HS
            Case RelationshipEnum.Relationship.FullSibs
                delta0 = Delta_FS
            Case RelationshipEnum.Relationship.ParentOffspring
                delta0 = Delta_PO
        End Select
        '---------------------------------------
        'assign the alternative delta array------------
        Select Case Ha
            Case RelationshipEnum.Relationship.Unrelated
                deltaA = Delta_U
            Case RelationshipEnum.Relationship.HalfSibs
                deltaA = Delta_HS
            Case RelationshipEnum.Relationship.FullSibs
                deltaA = Delta_FS
            Case RelationshipEnum.Relationship.ParentOffspring
                deltaA = Delta_PO
        End Select
        '---------------------------------------

        'determine the likelihood of the two individuals under each hypotheses
        lnd0 = LogLikelihoodDelta_NoInbreeding(delta0, sample1, sample2)
        lndA = LogLikelihoodDelta_NoInbreeding(deltaA, sample1, sample2)
        ' Both values are negative log-likelihoods, so a positive lnde means Ho fits the observed
        ' pair better than Ha.
        lnde = lndA - lnd0      'the observed lnR

        'calculate the likelihood of the bootstraps
        bootsim.Initialize(Me)
        Dim bootstrapnum As Integer
        Dim lnbootstrap_lndoA As Double
        Dim lnbootstrap_lndo0 As Double
        Dim lnbootstrap_lnR As Double
        Dim NInitReplicationsDataSets As Integer

        NInitReplicationsDataSets = 0

        For bootstrapnum = 0 To NTrials - 1
            bootsim.SimulateTwoIndividuals(deltaA)      'generates a set of two individuals' genotypes with a relationship specified by deltaA
            lnbootstrap_lndo0 = bootsim.LogLikelihoodDelta_NoInbreeding(delta0, 0, 1)
            lnbootstrap_lndoA = bootsim.LogLikelihoodDelta_NoInbreeding(deltaA, 0, 1)
            lnbootstrap_lnR = lnbootstrap_lndoA - lnbootstrap_lndo0

            'count the number of replications Where the simulated lnR is greater than or equal to the observed lnR
            If lnbootstrap_lnR >= lnde Then
                NInitReplicationsDataSets += 1
            End If
        Next bootstrapnum
        Return NInitReplicationsDataSets / NTrials
    End Function

    ''' <summary>
    ''' Starts from the best of the unrelated, full-sib and parent-offspring deltas (half sibs are
    ''' not a candidate), then runs ten simplex searches from random starts and keeps whichever
    ''' delta has the lowest score.
    ''' </summary>
    Public Function EstimateDelta_NoInbreeding(ByVal sample1 As Integer, ByVal sample2 As Integer) As Double()
        Dim dminln As Double
        Dim deltas() As Double 'the array to hold the current estimated deltas 
        Dim deltamin() As Double 'the array to hold the deltas with the minimum lnL
        Dim ln As Double
        Dim lnU As Double
        Dim lnPO As Double
        Dim lnFS As Double
        Dim lnMin As Double
        Dim E As Double()
        Dim d As Double
        Dim i As Integer

        deltas = New Double(2) {}
        deltamin = New Double(2) {}
        E = New Double(9) {}

        lnU = LogLikelihoodDelta_NoInbreeding(Delta_U, sample1, sample2)
        lnFS = LogLikelihoodDelta_NoInbreeding(Delta_FS, sample1, sample2)
        lnPO = LogLikelihoodDelta_NoInbreeding(Delta_PO, sample1, sample2)

        ' Later blocks overwrite earlier ones, which settles ties: with lnU = lnFS = 5 and lnPO =
        ' 6, U is chosen and then replaced by FS. Parent-offspring needs a score strictly below
        ' lnU.
        If lnU <= lnFS And lnU <= lnPO Then
            deltamin(0) = Delta_U(0)
            deltamin(1) = Delta_U(1)
            deltamin(2) = Delta_U(2)
            lnMin = lnU
        End If
        If lnFS <= lnPO And lnFS <= lnU Then
            deltamin(0) = Delta_FS(0)
            deltamin(1) = Delta_FS(1)
            deltamin(2) = Delta_FS(2)
            lnMin = lnFS
        End If
        If lnPO < lnU And lnPO <= lnFS Then
            deltamin(0) = Delta_PO(0)
            deltamin(1) = Delta_PO(1)
            deltamin(2) = Delta_PO(2)
            lnMin = lnPO
        End If

        Dim dmax As Double
        Dim dmin As Double

        For i = 0 To 9
            'randomly assign delta values at the start
            deltas = EstimateDelta_NoInbreeding_OneStartingPoint(sample1, sample2, True)
            ln = LogLikelihoodDelta_NoInbreeding(deltas, sample1, sample2)
            d = (0.5 * deltas(1)) + deltas(2)
            ' A random restart replaces the current best only when its score is strictly lower.
            If ln < lnMin Then
                lnMin = ln
                deltamin(0) = deltas(0)
                deltamin(1) = deltas(1)
                deltamin(2) = deltas(2)
            End If

            If d < dmin Then
                dmin = d
            End If
            If d > dmax Then
                dmax = d
            End If
        Next i
        Return deltamin
    End Function
    ''' <summary>
    ''' Runs the same search as EstimateDelta_NoInbreeding but returns only the relatedness 0.5 *
    ''' delta(1) + delta(2), and runs EM only when the null-adjusted frequencies are missing.
    ''' </summary>
    Public Function Relatedness_TwoIndividuals_NoInbreeding(ByVal sample1 As Integer, ByVal sample2 As Integer) As Double
        Dim deltaBest(2) As Double
        Dim ln As Double
        Dim lnmin As Double
        Dim Delta() As Double
        If AlleleFrequenciesNullAdjusted Is Nothing Then
            Me.DataBaseline.EstimateNullAlleleFrequencies_EM()
        End If

        Dim lnU As Double
        Dim lnPO As Double
        Dim lnFS As Double

        lnU = LogLikelihoodDelta_NoInbreeding(Delta_U, sample1, sample2)
        lnFS = LogLikelihoodDelta_NoInbreeding(Delta_FS, sample1, sample2)
        lnPO = LogLikelihoodDelta_NoInbreeding(Delta_PO, sample1, sample2)

        If lnU <= lnFS And lnU <= lnPO Then
            deltaBest(0) = Delta_U(0)
            deltaBest(1) = Delta_U(1)
            deltaBest(2) = Delta_U(2)
            lnmin = lnU
        End If

        If lnFS <= lnPO And lnFS <= lnU Then
            deltaBest(0) = Delta_FS(0)
            deltaBest(1) = Delta_FS(1)
            deltaBest(2) = Delta_FS(2)
            lnmin = lnFS
        End If

        If lnPO < lnU And lnPO <= lnFS Then
            deltaBest(0) = Delta_PO(0)
            deltaBest(1) = Delta_PO(1)
            deltaBest(2) = Delta_PO(2)
            lnmin = lnPO
        End If

        Dim i As Integer
        For i = 1 To 10
            'random starting position
            Delta = EstimateDelta_NoInbreeding_OneStartingPoint(sample1, sample2, True)
            ln = LogLikelihoodDelta_NoInbreeding(Delta, sample1, sample2)
            If ln < lnmin Then
                lnmin = ln
                deltaBest(0) = Delta(0)
                deltaBest(1) = Delta(1)
                deltaBest(2) = Delta(2)
            End If
        Next i

        Return (0.5 * deltaBest(1)) + deltaBest(2)
    End Function
    ''' <summary>
    ''' Downhill simplex (Nelder-Mead) over the point (delta(0), delta(1)), with delta(2) taken as 1
    ''' minus their sum. Returns the best vertex once the scores converge or once the iteration
    ''' budget is used up.
    ''' </summary>
    Public Function EstimateDelta_NoInbreeding_OneStartingPoint(ByVal sample1 As Integer, ByVal sample2 As Integer, Optional ByVal blnRandom As Boolean = False) As Double()
        'minimizes the log likelihood equation for one starting point
        Dim ihi As Integer
        Dim inhi As Integer
        Dim ilo As Integer
        Dim NDIM As Integer
        Dim MPTS As Integer
        Dim iters As Integer
        Dim DELTA As Double()
        Dim deltamin As Double()
        Dim rtol As Double
        Dim tempdelta As Double()
        Dim ffac As Double
        Dim ftry As Double
        Dim ysave As Double
        Dim i As Integer
        Dim j As Integer
        Dim ITMAX As Integer
        Dim psum() As Double
        Dim y() As Double
        Dim p(,) As Double
        Dim FE As Double
        ITMAX = 5000
        rtol = 0.00000001
        DELTA = New Double(1) {}
        deltamin = New Double(2) {}

        NDIM = 2
        MPTS = NDIM + 1
        ReDim p(MPTS - 1, NDIM - 1)
        ' Random vertices have both coordinates in [0, 0.45), so their sum stays below 0.9 and the
        ' start lies inside the feasible region. The fixed start puts vertices at the unrelated
        ' point, at (0.25, 0.5) and at the parent-offspring point.
        If blnRandom Then
            For i = 0 To MPTS - 1
                p(i, 0) = 0.45 * RandomNumbers.RandomDouble
                p(i, 1) = 0.45 * RandomNumbers.RandomDouble
            Next i
        Else
            p(0, 0) = 1
            p(0, 1) = 0
            p(1, 0) = 0.25
            p(1, 1) = 0.5
            p(2, 0) = 0
            p(2, 1) = 1
        End If
        Dim E As Double
        Dim ln As Double
        ReDim y(MPTS - 1)
        For i = 0 To MPTS - 1
            DELTA(0) = p(i, 0)
            DELTA(1) = p(i, 1)
            y(i) = LogLikelihoodDelta_NoInbreeding(DELTA, sample1, sample2)
        Next i
        'Set up the initial simplex
        psum = kalinowski_library.NumericalRecipes.GET_PSUM(p, NDIM, MPTS)
        iters = 0
        Do
            ilo = 0
            If y(1) > y(2) Then
                ihi = 0
                inhi = 1
            Else
                ihi = 1
                inhi = 0
            End If
            ' Ranks the vertices: ilo is the lowest score, ihi the highest and inhi the second
            ' highest.
            For i = 0 To MPTS - 1
                If y(i) <= y(ilo) Then ilo = i
                If y(i) > y(ihi) Then
                    inhi = ihi
                    ihi = i
                Else
                    If y(i) > y(inhi) And Not i = ihi Then inhi = i
                End If
            Next i
            ' Relative spread between the best and worst scores: y(ihi) = 10.00 and y(ilo) = 9.99
            ' give E of about 0.001, far above the 1e-8 tolerance, so the search continues. The
            ' tiny constant prevents division by zero when both scores are 0.
            E = 2 * Math.Abs(y(ihi) - y(ilo)) / (Math.Abs(y(ihi)) + Math.Abs(y(ilo) + 0.0000000001))
            If E < rtol Then
                DELTA(0) = p(ilo, 0)
                DELTA(1) = p(ilo, 1)
                deltamin(0) = p(ilo, 0)
                deltamin(1) = p(ilo, 1)
                ' The third weight is whatever the first two leave; (0.3, 0.5) gives 0.2.
                deltamin(2) = 1 - deltamin(0) - deltamin(1)
                Return deltamin
            End If
            If iters > ITMAX Then
                DELTA(0) = p(ilo, 0)
                DELTA(1) = p(ilo, 1)
                deltamin(0) = p(ilo, 0)
                deltamin(1) = p(ilo, 1)
                deltamin(2) = 1 - deltamin(0) - deltamin(1)
                Return deltamin
            End If
            ' Each pass adds 2, the reflection-only case takes 1 back, and a shrink adds NDIM; the
            ' search stops once iters passes 5000.
            iters = iters + 2
            ' Reflects the worst vertex. If that beats the best vertex, an expansion by factor 2
            ' is tried. If it is still worse than the second-highest, a half contraction is tried,
            ' and if that fails to improve on the saved worst score, every vertex moves halfway
            ' toward the best one and is rescored.
            ffac = -1
            Dim y_try As Double = amotry_delta_NoInbreeding(sample1, sample2, p, y, psum, NDIM, ihi, ffac)
            If y_try <= y(ilo) Then
                ffac = 2
                y_try = amotry_delta_NoInbreeding(sample1, sample2, p, y, psum, NDIM, ihi, ffac)
            Else
                If y_try >= y(inhi) Then
                    ysave = y(ihi)
                    ffac = 0.5
                    y_try = amotry_delta_NoInbreeding(sample1, sample2, p, y, psum, NDIM, ihi, ffac)
                    If y_try >= ysave Then
                        For i = 0 To MPTS - 1
                            If i <> ilo Then
                                psum(0) = 0.5 * (p(i, 0) + p(ilo, 0))
                                psum(1) = 0.5 * (p(i, 1) + p(ilo, 1))
                                p(i, 0) = psum(0)
                                p(i, 1) = psum(1)
                                DELTA(0) = p(i, 0)
                                DELTA(1) = p(i, 1)
                                y(i) = LogLikelihoodDelta_NoInbreeding(DELTA, sample1, sample2)
                            End If
                        Next i
                        iters = iters + NDIM
                        psum = kalinowski_library.NumericalRecipes.GET_PSUM(p, NDIM, MPTS)
                    End If
                Else
                    iters = iters - 1
                End If
            End If
        Loop
    End Function
    ''' <summary>
    ''' Builds a trial point on the line from the worst vertex through the centroid of the others,
    ''' scaled by fac. With ndim = 2 and fac = -1, fac1 = 1 and fac2 = 2, so PTR = psum - 2 * worst;
    ''' a worst vertex at (0, 0) with the others at (0.4, 0) and (0, 0.4) gives (0.4, 0.4).
    ''' </summary>
    Private Function amotry_delta_NoInbreeding(ByVal sample1 As Integer, ByVal sample2 As Integer, ByRef p As Double(,), ByRef y As Double(), ByRef psum As Double(), ByRef ndim As Integer, ByRef ihi As Integer, ByRef fac As Double) As Double
        ' PTR has ndim + 1 slots, but only the first two are set, so the third stays 0.
        Dim PTR(ndim) As Double
        Dim amotry_delta As Double
        Dim fac1 As Double
        Dim fac2, ytry As Double
        Dim j, j1 As Integer

        fac1 = (1 - fac) / ndim
        fac2 = fac1 - fac
        PTR(0) = psum(0) * fac1 - p(ihi, 0) * fac2
        PTR(1) = psum(1) * fac1 - p(ihi, 1) * fac2
        ' Any trial coordinate within 1e-8 of the same coordinate of any vertex is multiplied by a
        ' random factor no bigger than 0.5e-8 in size, which moves it to almost zero.
        For j1 = 0 To ndim
            For j = 0 To ndim - 1
                If Math.Abs(PTR(j) - p(j1, j)) < 0.00000001 Then
                    PTR(j) *= (0.5 - RandomNumbers.RandomDouble) * 0.00000001
                End If
            Next
        Next

        ytry = LogLikelihoodDelta_NoInbreeding(PTR, sample1, sample2)
        ' The trial replaces the worst vertex only if it scores better, and psum is adjusted in
        ' place. The trial score is returned either way, so the caller can compare it with y(ilo)
        ' and y(inhi).
        If ytry < y(ihi) Then
            y(ihi) = ytry
            For j = 0 To ndim - 1
                psum(j) += PTR(j) - p(ihi, j)
                p(ihi, j) = PTR(j)
            Next j
        End If
        amotry_delta_NoInbreeding = ytry
    End Function
    ''' <summary>
    ''' Sets the four fixed delta vectors; their implied relatedness is 0 for unrelated, 0.25 for
    ''' half sibs and 0.5 for both full sibs and parent-offspring.
    ''' </summary>
    Public Sub New()
        Delta_U = New Double(2) {}
        Delta_HS = New Double(2) {}
        Delta_FS = New Double(2) {}
        Delta_PO = New Double(2) {}

        'delta values for unrelated parameter value
        Delta_U(0) = 1
        Delta_U(1) = 0
        Delta_U(2) = 0
        'delta values for half sibs
        Delta_HS(0) = 0.5
        Delta_HS(1) = 0.5
        Delta_HS(2) = 0
        'delta values for full sibs
        Delta_FS(0) = 0.25
        Delta_FS(1) = 0.5
        Delta_FS(2) = 0.25
        'delta values for Parent-offspring
        Delta_PO(0) = 0
        Delta_PO(1) = 1
        Delta_PO(2) = 0
    End Sub
End Class
