Namespace Global.kalinowski_library
    ''' <summary>
    ''' Every population of a GENEPOP file: a title line; the locus names, one per line or comma
    ''' separated; then a Pop line before each population, whose individuals are written as
    ''' "ID , 0101 0203 ...", with 2- or 3-digit alleles and 0 for a missing one.
    ''' </summary>
    Public Class CGENEPOPGenotypes
        Public NPops As Integer
        Public NLoci As Integer
        Public LocusIDs As String()
        ''' <summary>
        ''' Allele indices are per locus and shared by all populations of the file. Index i of a
        ''' locus is its i-th smallest allele number, AlleleIDs(locus, i).
        ''' </summary>
        Public NAlleles As Integer()
        Public AlleleIDs As Integer(,)
        Public NIndsPerPop As Integer()
        Public IndIDs As String(,)
        ''' <summary>
        ''' (population, individual, locus, allele copy 0 or 1): allele indices, -1 for a missing
        ''' allele.
        ''' </summary>
        Public Genotypes As Integer(,,,)

        ''' <summary>
        ''' Returns False, after telling the user why, when the file cannot be read or a line is
        ''' not GENEPOP.
        ''' </summary>
        Public Function ReadGENEPOPFile(ByVal strPath As String) As Boolean
            Dim lines As String()
            Dim strLine As String
            Dim strName As String
            Dim fields As String()
            Dim locusNames As New List(Of String)
            Dim popIDs As New List(Of List(Of String))
            Dim popAlleles As New List(Of List(Of Integer(,)))
            Dim alleleNumbers As Integer(,)
            Dim alleleLists As List(Of Integer)()
            Dim digits As Integer
            Dim maxInds As Integer
            Dim maxAlleles As Integer
            Dim i As Integer
            Dim pop As Integer
            Dim ind As Integer
            Dim locus As Integer
            Dim copy As Integer

            Try
                lines = System.IO.File.ReadAllLines(strPath)
            Catch ex As Exception
                MessageBox.Show("Unable to read " & strPath & vbCrLf & ex.Message, "ML-RELATE", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End Try

            ' Line 0 is the title. The lines up to the first Pop line name the loci.
            For i = 1 To lines.Length - 1
                strLine = lines(i).Trim
                If strLine.ToUpper = "POP" Then
                    popIDs.Add(New List(Of String))
                    popAlleles.Add(New List(Of Integer(,)))
                ElseIf strLine <> "" And popIDs.Count = 0 Then
                    For Each strName In strLine.Split(","c)
                        If strName.Trim <> "" Then locusNames.Add(strName.Trim)
                    Next strName
                ElseIf strLine <> "" Then
                    If strLine.IndexOf(",") < 0 Then
                        Return LineError(i, "an individual's ID must be followed by a comma.")
                    End If
                    fields = strLine.Substring(strLine.IndexOf(",") + 1).Split(New Char() {" "c, vbTab(0)}, StringSplitOptions.RemoveEmptyEntries)
                    If fields.Length <> locusNames.Count Then
                        Return LineError(i, "there are " & fields.Length & " genotypes for " & locusNames.Count & " loci.")
                    End If
                    alleleNumbers = New Integer(locusNames.Count - 1, 1) {}
                    For locus = 0 To fields.Length - 1
                        digits = fields(locus).Length \ 2
                        If Not System.Text.RegularExpressions.Regex.IsMatch(fields(locus), "^([0-9]{4}|[0-9]{6})$") Then
                            Return LineError(i, "the genotype '" & fields(locus) & "' does not have 4 or 6 digits.")
                        End If
                        alleleNumbers(locus, 0) = CInt(fields(locus).Substring(0, digits))
                        alleleNumbers(locus, 1) = CInt(fields(locus).Substring(digits))
                    Next locus
                    popIDs(popIDs.Count - 1).Add(strLine.Substring(0, strLine.IndexOf(",")).Trim)
                    popAlleles(popAlleles.Count - 1).Add(alleleNumbers)
                End If
            Next i
            If popIDs.Count = 0 Then
                MessageBox.Show(strPath & " is not a GENEPOP file: it has no Pop line.", "ML-RELATE", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If

            NPops = popIDs.Count
            NLoci = locusNames.Count
            LocusIDs = locusNames.ToArray
            NIndsPerPop = New Integer(NPops - 1) {}
            For pop = 0 To NPops - 1
                NIndsPerPop(pop) = popIDs(pop).Count
                maxInds = Math.Max(maxInds, NIndsPerPop(pop))
            Next pop

            ' Allele number 0 is missing data and never enters a list, so its index is -1.
            alleleLists = New List(Of Integer)(NLoci - 1) {}
            NAlleles = New Integer(NLoci - 1) {}
            For locus = 0 To NLoci - 1
                alleleLists(locus) = New List(Of Integer)
                For pop = 0 To NPops - 1
                    For Each alleleNumbers In popAlleles(pop)
                        For copy = 0 To 1
                            If alleleNumbers(locus, copy) <> 0 And Not alleleLists(locus).Contains(alleleNumbers(locus, copy)) Then
                                alleleLists(locus).Add(alleleNumbers(locus, copy))
                            End If
                        Next copy
                    Next alleleNumbers
                Next pop
                alleleLists(locus).Sort()
                NAlleles(locus) = alleleLists(locus).Count
                maxAlleles = Math.Max(maxAlleles, NAlleles(locus))
            Next locus

            AlleleIDs = New Integer(NLoci - 1, maxAlleles - 1) {}
            For locus = 0 To NLoci - 1
                For i = 0 To NAlleles(locus) - 1
                    AlleleIDs(locus, i) = alleleLists(locus)(i)
                Next i
            Next locus

            IndIDs = New String(NPops - 1, maxInds - 1) {}
            Genotypes = New Integer(NPops - 1, maxInds - 1, NLoci - 1, 1) {}
            For pop = 0 To NPops - 1
                For ind = 0 To NIndsPerPop(pop) - 1
                    IndIDs(pop, ind) = popIDs(pop)(ind)
                    For locus = 0 To NLoci - 1
                        For copy = 0 To 1
                            Genotypes(pop, ind, locus, copy) = alleleLists(locus).IndexOf(popAlleles(pop)(ind)(locus, copy))
                        Next copy
                    Next locus
                Next ind
            Next pop
            Return True
        End Function

        ''' <summary>
        ''' Tells the user which line of the file is not GENEPOP, and why; returns False.
        ''' </summary>
        Private Function LineError(ByVal lineIndex As Integer, ByVal strWhy As String) As Boolean
            MessageBox.Show("Line " & (lineIndex + 1) & " of the file is not GENEPOP: " & strWhy, "ML-RELATE", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End Function
    End Class
End Namespace
