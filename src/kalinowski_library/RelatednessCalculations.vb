Namespace Global.kalinowski_library
    ''' <summary>
    ''' The probability of two individuals' genotypes at one locus, given delta, the probabilities
    ''' that they share 0, 1 and 2 alleles identical by descent, without inbreeding and allowing
    ''' for a null allele.
    ''' </summary>
    Public Module RelatednessCalculations
        ''' <summary>
        ''' Stands for the null allele in a true genotype; -1 already marks a missing allele.
        ''' </summary>
        Private Const NULLALLELE As Integer = -2

        ''' <summary>
        ''' a1/a2 is the first individual's genotype and a3/a4 the second's, as allele indices, with
        ''' frequencies p1 to p4. Only delta(0) and delta(1) are read; delta2 = 1 - delta0 - delta1.
        ''' An apparent homozygote A/A may be A/null, so the sum runs over every true genotype that
        ''' each observed one allows. With pnull = 0 this is the usual formula without nulls.
        ''' </summary>
        Public Function LikelihoodDeltaOneLocus_NoInbreeding(ByVal delta() As Double, ByVal a1 As Integer, ByVal a2 As Integer, ByVal a3 As Integer, ByVal a4 As Integer, ByVal p1 As Double, ByVal p2 As Double, ByVal p3 As Double, ByVal p4 As Double, ByVal pnull As Double) As Double
            Dim alleles() As Integer = {a1, a2, a3, a4, NULLALLELE}
            Dim freqs() As Double = {p1, p2, p3, p4, pnull}
            Dim second1() As Integer = {a2}
            Dim second2() As Integer = {a4}
            Dim prob As Double
            Dim i As Integer
            Dim j As Integer

            If a1 = a2 And pnull > 0 Then second1 = New Integer() {a2, NULLALLELE}
            If a3 = a4 And pnull > 0 Then second2 = New Integer() {a4, NULLALLELE}
            For i = 0 To second1.Length - 1
                For j = 0 To second2.Length - 1
                    prob += ProbTrueGenotypes(delta(0), delta(1), 1 - delta(0) - delta(1), a1, second1(i), a3, second2(j), alleles, freqs)
                Next j
            Next i
            Return prob
        End Function

        ''' <summary>
        ''' The same probability for "UNRELATED", "HALFSIBS", "FULLSIBS" or "PARENTOFFSPRING".
        ''' </summary>
        Public Function ProbGenotypesInRelatives(ByVal relationship As String, ByVal a1 As Integer, ByVal a2 As Integer, ByVal a3 As Integer, ByVal a4 As Integer, ByVal p1 As Double, ByVal p2 As Double, ByVal p3 As Double, ByVal p4 As Double, ByVal pnull As Double) As Double
            Dim delta() As Double

            Select Case relationship
                Case "UNRELATED"
                    delta = New Double() {1, 0, 0}
                Case "HALFSIBS"
                    delta = New Double() {0.5, 0.5, 0}
                Case "FULLSIBS"
                    delta = New Double() {0.25, 0.5, 0.25}
                Case "PARENTOFFSPRING"
                    delta = New Double() {0, 1, 0}
            End Select
            Return LikelihoodDeltaOneLocus_NoInbreeding(delta, a1, a2, a3, a4, p1, p2, p3, p4, pnull)
        End Function

        ''' <summary>
        ''' P(x/y, u/v) = k0 * P(x/y) * P(u/v) + k1 * P(x/y) * P(u/v | one allele of x/y passed on)
        ''' + k2 * P(x/y) when u/v is x/y.
        ''' </summary>
        Private Function ProbTrueGenotypes(ByVal k0 As Double, ByVal k1 As Double, ByVal k2 As Double, ByVal x As Integer, ByVal y As Integer, ByVal u As Integer, ByVal v As Integer, ByVal alleles() As Integer, ByVal freqs() As Double) As Double
            Dim g1 As Double
            Dim g2 As Double
            Dim prob As Double

            g1 = Freq(x, alleles, freqs) * Freq(y, alleles, freqs)
            If x <> y Then g1 *= 2
            g2 = Freq(u, alleles, freqs) * Freq(v, alleles, freqs)
            If u <> v Then g2 *= 2

            prob = k0 * g1 * g2
            ' x or y, each with probability 1/2, is the allele passed on.
            prob += k1 * g1 * 0.5 * (FreqOfOtherAllele(x, u, v, alleles, freqs) + FreqOfOtherAllele(y, u, v, alleles, freqs))
            If (x = u And y = v) Or (x = v And y = u) Then
                prob += k2 * g1
            End If
            Return prob
        End Function

        ''' <summary>
        ''' The probability that a random allele joins the shared allele t to make u/v.
        ''' </summary>
        Private Function FreqOfOtherAllele(ByVal t As Integer, ByVal u As Integer, ByVal v As Integer, ByVal alleles() As Integer, ByVal freqs() As Double) As Double
            Dim prob As Double

            If t = u Then prob += Freq(v, alleles, freqs)
            If t = v And u <> v Then prob += Freq(u, alleles, freqs)
            Return prob
        End Function

        Private Function Freq(ByVal allele As Integer, ByVal alleles() As Integer, ByVal freqs() As Double) As Double
            Dim i As Integer

            For i = 0 To alleles.Length - 1
                If alleles(i) = allele Then Return freqs(i)
            Next i
            Return 0
        End Function
    End Module
End Namespace
