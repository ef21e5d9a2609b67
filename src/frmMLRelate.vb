' Main window of the program: it holds one loaded dataset in mData and exposes each analysis as a
' menu handler. Every handler except open, close and copy first checks that mData exists. It then
' calls a method on the dataset or its DataBaseline and assembles the returned text into a report.
' The report goes into one of four rich text boxes, and the tab control switches to that page.
' Opening a GENEPOP file creates the dataset, and closing drops it. Changing which loci carry null
' alleles re-runs the EM estimate and clears the null and relatedness pages, because their
' contents depended on the old flags.
Option Strict On

Imports dornelor_library.FileProcedures
Imports System.Text

Public Class frmMLRelate
    ''' <summary>
    ''' The currently loaded dataset; Nothing means no file is open. It is assigned only in
    ''' MenuOpen_Click and is kept only when OpenGenepopFile reports success.
    ''' Nulls_SpecifyWhichLociHaveNulls writes per-locus null flags into it.
    ''' </summary>
    Public mData As CGenotypesInSample_MLRelatedness_WithNulls
    ''' <summary>
    ''' Each Delta array has three slots (indices 0 to 2) and is filled in LoadForm. The values
    ''' match the standard identity-by-descent coefficients: slot k is the probability that a pair
    ''' shares k alleles by descent. Each triple sums to 1, for example full sibs 0.25 + 0.5 + 0.25.
    ''' </summary>
    Public Delta_U() As Double = New Double(2) {}
    Public Delta_HS() As Double = New Double(2) {}
    Public Delta_FS() As Double = New Double(2) {}
    Public Delta_PO() As Double = New Double(2) {}

    '*************************************************************
    '* Everything here needs to be dimensioned and initalized here
    '*************************************************************

    Private Sub LoadForm(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Set inheritance coefficients for relationships
        Randomize()

        'Initialize the values delta_u etc...
        Delta_U(0) = 1
        ' Unrelated pairs never share alleles by descent, so all of the probability sits in slot
        ' 0.
        Delta_U(1) = 0
        Delta_U(2) = 0
        ' Half sibs share either none or one allele by descent, each with probability one half.
        Delta_HS(0) = 0.5
        Delta_HS(1) = 0.5
        Delta_HS(2) = 0
        ' Full sibs get the 1:2:1 split, so sharing exactly one allele is the most likely outcome.
        Delta_FS(0) = 0.25
        Delta_FS(1) = 0.5
        Delta_FS(2) = 0.25
        ' A parent and offspring always share exactly one allele by descent, so slot 1 holds the
        ' full probability.
        Delta_PO(0) = 0
        Delta_PO(1) = 1
        Delta_PO(2) = 0

    End Sub

    ''' <summary>
    ''' Copies only the plain selected text of the focused box, not its formatting.
    ''' </summary>
    Private Sub Edit_Copy(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCopy.Click
        Dim Mytextbox As RichTextBox

        Try
            ' If focus is on a control that is not a RichTextBox, this cast throws. The empty
            ' Catch then swallows the error, so the menu item does nothing instead of failing.
            Mytextbox = CType(Me.ActiveControl, System.Windows.Forms.RichTextBox)
            Clipboard.SetDataObject(Mytextbox.SelectedText)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user choose which loci are treated as having a null allele. The checklist is built
    ''' in locus order, so a checked index is directly a locus index. Nothing in mData changes
    ''' unless the dialog is confirmed with OK.
    ''' </summary>
    Private Sub Nulls_SpecifyWhichLociHaveNulls(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSpecifyLociWithNulls.Click
        Dim i As Integer
        Dim blnUnchecked As Boolean
        Dim listLociWithNulls As frmWhichLociHaveNull
        Dim blnNulls() As Boolean
        Dim iLocusWithNull As Integer

        If mData Is Nothing Then
            MessageBox.Show("You need to open a data file first.", "ML-Relate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ReDim blnNulls(mData.NLoci - 1)
        blnUnchecked = False

        listLociWithNulls = New frmWhichLociHaveNull
        For i = 0 To mData.NLoci - 1
            ' Items are added one per locus in order, so item i always corresponds to locus i.
            ' This is what the SetItemChecked call and the CheckedIndices loop below depend on.
            listLociWithNulls.chkAllLoci.Items.Add(mData.LocusIDs(i))

            If mData.NullPresent(i) Then
                ' Pre-checks loci that are already flagged, so the dialog opens showing the
                ' current state.
                listLociWithNulls.chkAllLoci.SetItemChecked(i, True)
            End If

        Next i

        listLociWithNulls.ShowDialog()
        ' If the dialog was closed without OK, the existing flags, estimates and output pages are
        ' left untouched.
        If Not listLociWithNulls.blnOK Then Exit Sub

        ' Every flag starts False, so a locus the user unchecked ends up without a null rather
        ' than keeping its old setting.
        For i = 0 To mData.NLoci - 1
            blnNulls(i) = False
        Next i

        For Each iLocusWithNull In listLociWithNulls.chkAllLoci.CheckedIndices
            blnNulls(iLocusWithNull) = True
        Next iLocusWithNull

        ' The new flags are copied into the dataset only after the whole selection has been read.
        For i = 0 To mData.NLoci - 1
            mData.NullPresent(i) = blnNulls(i)
        Next i

        ' Re-estimates frequencies with the EM routine so that they reflect the new set of null
        ' loci.
        mData.DataBaseline.EstimateNullAlleleFrequencies_EM()

        ' Clears the null and relatedness pages, since anything shown there was computed under the
        ' previous flags.
        rtbNulls.Select(0, 0)
        rtbNulls.Text = ""
        rtbRelatedness.Select(0, 0)
        rtbRelatedness.Text = ""
    End Sub

    ''' <summary>
    ''' Runs the per-locus heterozygote-deficiency randomization test and writes a report with one
    ''' p-value per locus, plus interpretation notes and references.
    ''' </summary>
    Private Sub Null_HWTest(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuHWTest.Click
        Dim IRandomizations As Integer
        Dim testStatistic() As Double
        Dim strOutput As String
        Dim i As Integer

        If mData Is Nothing Then
            MessageBox.Show("You need to open a data file first.", "ML-Relate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Try
            ' Cancel or non-numeric input makes the conversion throw, which shows the message and
            ' aborts. Fractional input is rounded instead, for example "2.5" becomes 2 and "3.5"
            ' becomes 4.
            IRandomizations = CType(InputBox("How many randomizations do you want to perform?"), Integer)
        Catch
            MessageBox.Show("Unable to determine how many randomizations you want.", "", MessageBoxButtons.OK)
            Exit Sub
        End Try

        ' Repaints the form after the input box closes and before the possibly long randomization
        ' run starts.
        Refresh()
        Update()

        ' Returns an array indexed by locus, from 0 to NLoci - 1, which the loop below reads
        ' position by position.
        testStatistic = mData.DataBaseline.HWTestPValuesRoussetRaymond(IRandomizations)

        strOutput = "Hardy-Weinberg test for heterozygote deficiency" & vbCrLf
        strOutput = strOutput & vbCrLf
        strOutput = strOutput & "This randomization test uses Monte Carlo randomization as described by Guo & Thompson (1992)" & vbCrLf
        strOutput = strOutput & "and the 'U' test statistic described by Rousset and Raymond (1995)." & vbCrLf
        strOutput = strOutput & vbCrLf
        strOutput = strOutput & vbCrLf
        strOutput = strOutput & "NRandomizations = " & IRandomizations & vbCrLf
        strOutput = strOutput & vbCrLf
        strOutput = strOutput & vbCrLf
        ' The "Locus" heading is padded to the same width as the padded locus IDs, so the
        ' tab-separated PValue column lines up.
        strOutput = strOutput & "Locus".PadRight(mData.DataBaseline.LocusIDsPaddedLength) & vbTab & "PValue" & vbCrLf
        strOutput = strOutput & vbCrLf

        For i = 0 To mData.NLoci - 1
            ' P-values are shown with four decimals, so 0.03127 appears as 0.0313.
            strOutput = strOutput & mData.DataBaseline.LocusIDsPadded(i) & vbTab & Format(testStatistic(i), "0.0000")
            strOutput = strOutput & vbCrLf
        Next i
        strOutput = strOutput & vbCrLf
        strOutput = strOutput & vbCrLf
        strOutput = strOutput & "Interpretation: If the p value listed above is low, you can conclude" & vbCrLf
        strOutput = strOutput & "that there is a heterozygote deficiency. Please note that null alleles" & vbCrLf
        strOutput = strOutput & "can cause heterozygote deficiencies, but there are other possible explanations." & vbCrLf
        strOutput = strOutput & vbCrLf
        strOutput = strOutput & vbCrLf
        strOutput = strOutput & "Literature Cited" & vbCrLf
        strOutput = strOutput & vbCrLf
        strOutput = strOutput & "Rousset F and M Raymond (1995) Testing heterozygote excess and deficiency. Genetics 140:1413-1419" & vbCrLf
        strOutput = strOutput & "Guo SW and EA Thompson (1992) Performing the exact test of Hardy-Weinberg proportions for multiple alleles. Biometrics 48:361-372." & vbCrLf

        rtbNulls.Select(0, 0)
        rtbNulls.Text = strOutput

        tabsData.SelectedTab = tabNulls
    End Sub


    ''' <summary>
    ''' The N column counts genes, not individuals: ten fully typed diploid individuals give N = 20
    ''' at a locus.
    ''' </summary>
    Private Sub Summary_SampleSizes(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSampleSizes.Click
        Dim strTmp As String

        If mData Is Nothing Then
            MessageBox.Show("You need to open a data file first.", "ML-Relate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        strTmp = "Number of genes sampled per locus (N)" & vbCrLf
        strTmp = strTmp & "(If there is no missing data, this will be equal 2x the number of individuals sampled.)" & vbCrLf
        strTmp = strTmp & vbCrLf

        strTmp = strTmp & "Locus".PadRight(mData.DataBaseline.LocusIDsPaddedLength) & vbTab & "N" & vbCrLf
        strTmp = strTmp & mData.DataBaseline.SampleSizesToString

        rtbGeneral.Select(0, 0)
        rtbGeneral.Text = strTmp
        tabsData.SelectedTab = tabGeneral
    End Sub

    ''' <summary>
    ''' Shows allele frequencies exactly as observed, with no null-allele adjustment. Compare
    ''' Null_AlleleFreqsWithNulls.
    ''' </summary>
    Private Sub Summary_ObservedAlleleFreqs(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAlleleFreqsObs.Click
        Dim strTmp As String

        If mData Is Nothing Then
            MessageBox.Show("You need to open a data file first.", "ML-Relate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        strTmp = "Allele frequencies OBSERVED" & vbCrLf & vbCrLf
        strTmp = strTmp & mData.DataBaseline.AlleleFrequenciesToString

        rtbGeneral.Select(0, 0)
        rtbGeneral.Text = strTmp
        tabsData.SelectedTab = tabGeneral
    End Sub

    ''' <summary>
    ''' Requires at least one locus flagged as carrying a null. The scan stops at the first flagged
    ''' locus.
    ''' </summary>
    Private Sub Null_AlleleFreqsWithNulls(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEstimateNullFrequency.Click
        Dim blnNullsPresent As Boolean
        Dim i As Integer

        If mData Is Nothing Then
            MessageBox.Show("You need to open a data file first.", "ML-Relate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        blnNullsPresent = False

        For i = 0 To mData.NLoci - 1
            If mData.NullPresent(i) Then
                blnNullsPresent = True
                Exit For
            End If
        Next i

        If blnNullsPresent = False Then
            MessageBox.Show("None of the loci have been designated as having a null. You need to specify which loci have a null before performing this analysis. See the function 'Specify which loci have nulls' located in the 'Nulls' menu.", "ML-Relate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The EM estimate is recomputed on every call, so the output always matches the current
        ' flags.
        mData.DataBaseline.EstimateNullAlleleFrequencies_EM()

        rtbNulls.Select(0, 0)
        rtbNulls.Text = mData.DataBaseline.AlleleFrequenciesWithNullToString
        tabsData.SelectedTab = tabNulls
    End Sub

    ''' <summary>
    ''' Shows the per-locus allele counts produced by DataBaseline.
    ''' </summary>
    Private Sub Summary_NumberOfAlleles(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuNAlleles.Click
        If mData Is Nothing Then
            MessageBox.Show("You need to open a data file first.", "ML-Relate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        rtbGeneral.Select(0, 0)
        rtbGeneral.Text = mData.DataBaseline.NAllelesToString

        tabsData.SelectedTab = tabGeneral
    End Sub

    ''' <summary>
    ''' Writes a short heading and then the per-locus heterozygosity text produced by DataBaseline.
    ''' </summary>
    Private Sub Summary_Hexp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuHexp.Click
        Dim strTmp As String

        If mData Is Nothing Then
            MessageBox.Show("You need to open a data file first.", "ML-Relate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        strTmp = "Expected Heterozygosity (aka gene diversity)" & vbCrLf
        strTmp = strTmp & "(unbiased estimator of Nei 1978)" & vbCrLf
        strTmp = strTmp & vbCrLf
        strTmp = strTmp & mData.DataBaseline.HexpToString

        rtbGeneral.Select(0, 0)
        rtbGeneral.Text = strTmp

        tabsData.SelectedTab = tabGeneral
    End Sub
    ''' <summary>
    ''' Builds the maximum-likelihood relatedness matrix report. The "ML" argument selects the
    ''' estimator inside RelatednessMatrixToString.
    ''' </summary>
    Private Sub Relatedness_MatrixOutput(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRelatednessMatrixOutput.Click
        Dim strOutput As New System.Text.StringBuilder

        If mData Is Nothing Then
            MessageBox.Show("You need to open a data file first.", "ML-Relate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Update()
        Refresh()

        ' The wait cursor stays up while the matrix is computed inside the With block, and is
        ' reset once the text is built.
        Cursor.Current = Cursors.WaitCursor

        With strOutput
            ' Header reads mData, so it is called only after the Nothing check above.
            .Append(Header)
            .AppendLine()
            .Append("MATRIX OF MAXIMUM LIKELIHOOD RELATEDNESS" & vbCrLf)
            .AppendLine()
            .AppendLine()
            .Append(mData.RelatednessMatrixToString("ML") & vbCrLf)
            .AppendLine()
            .Append("Data is <tab> delimitted so that it can be pasted into a spreadsheet" & vbCrLf)
        End With

        Cursor.Current = Cursors.Default

        rtbRelatedness.Select(0, 0)
        rtbRelatedness.Text = strOutput.ToString
        tabsData.SelectedTab = tabRelatedness
    End Sub

    ''' <summary>
    ''' Report heading with the current local date and time and the dataset ID. It dereferences
    ''' mData without a check, so callers must have confirmed a dataset is loaded.
    ''' </summary>
    Function Header() As String
        Return "ML-RELATE Output" & vbCrLf & _
            "Runtime = " & Now() & vbCrLf & _
            "Data = " & mData.DataBaseline.ID & vbCrLf & vbCrLf
    End Function

    ''' <summary>
    ''' Same layout as Relatedness_MatrixOutput, but as a pairwise list from
    ''' RelatednessList_Estimated. Here the cursor is reset only after the text box has been filled.
    ''' </summary>
    Private Sub Relatedness_ListOutput(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRelatednessListOutput.Click
        Dim strOutput As New System.Text.StringBuilder

        If mData Is Nothing Then
            MessageBox.Show("You need to open a data file first.", "ML-Relate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Update()
        Refresh()

        Cursor.Current = Cursors.WaitCursor

        With strOutput
            .Append(Header)
            .AppendLine()
            .Append("LIST OF MAXIMUM LIKELIHOOD ESTIMATES OF RELATEDNESS" & vbCrLf)
            .AppendLine()
            .Append(mData.RelatednessList_Estimated("ML"))
        End With

        rtbRelatedness.Select(0, 0)
        rtbRelatedness.Text = strOutput.ToString
        tabsData.SelectedTab = tabRelatedness

        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Drops the dataset and clears all four output pages, then returns to the genotypes tab. After
    ''' this, every analysis handler shows the "open a data file" message.
    ''' </summary>
    Private Sub File_Close(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuClose.Click
        mData = Nothing
        rtbGeneral.Select(0, 0)
        rtbGeneral.Text = ""
        rtbGenotypes.Select(0, 0)
        rtbGenotypes.Text = ""
        rtbNulls.Select(0, 0)
        rtbNulls.Text = ""
        rtbRelatedness.Select(0, 0)
        rtbRelatedness.Text = ""

        tabsData.SelectedTab = tabGenotypes
    End Sub

    ''' <summary>
    ''' Estimates relatedness for one user-chosen pair under the no-inbreeding model.
    ''' </summary>
    Private Sub Relatedness_TwoInds(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRelatednessTwoInds.Click
        Dim listInds As New frmRelatednessTwoIndividuals
        Dim strOutput As String
        Dim estimatedRelatedness As Double
        Dim i As Integer
        If mData Is Nothing Then
            MessageBox.Show("You need to open a data file first.", "ML-Relate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Both lists receive the same IDs in the same order, so the Ind1 and Ind2 indices returned
        ' by the dialog index IndIDS directly. Only the first NIndsToAnalyze individuals are
        ' offered.
        For i = 0 To mData.NIndsToAnalyze - 1
            listInds.listInd1.Items.Add(mData.IndIDS(i))
            listInds.listInd2.Items.Add(mData.IndIDS(i))
        Next i

        listInds.ShowDialog()

        If listInds.blnCancel Then
            Exit Sub
        End If

        estimatedRelatedness = mData.Relatedness_TwoIndividuals_NoInbreeding(listInds.Ind1, listInds.Ind2)

        ' The estimate is rounded to two decimals, so 0.2549 is shown as 0.25.
        strOutput = "Estimated relatedness between " & mData.IndIDS(listInds.Ind1) & " and " & mData.IndIDS(listInds.Ind2) & " is " & Format(estimatedRelatedness, "0.00") & "."

        rtbRelatedness.Select(0, 0)
        rtbRelatedness.Text = strOutput
        tabsData.SelectedTab = tabRelatedness
    End Sub


    ''' <summary>
    ''' Asks for a confidence level and a randomization count, then lists for each pair which
    ''' relationships are consistent with the data, using RelationshipList_LRT.
    ''' </summary>
    Private Sub Relationship_ConfidenceSets(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuConfidenceSets.Click
        Dim nRandomizations As Integer
        Dim Alpha As Double
        Dim strOutput As String

        If mData Is Nothing Then
            MessageBox.Show("You need to open a data file first.", "ML-Relate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Try
            ' The prompt asks for a confidence level such as 0.95. Cancel returns an empty string,
            ' which makes CDbl throw, so the handler beeps and stops.
            Alpha = CDbl(InputBox("What level of confidence would you like to use while constructing sets?" & vbCrLf & vbCrLf & "Use '0.95' for 95% confidence sets."))
        Catch
            Beep()
            Exit Sub
        End Try

        Try
            ' Asked only after a valid confidence level. Non-numeric input or Cancel also beeps
            ' and stops.
            nRandomizations = CInt(InputBox("How many randomizations do you want to perform?", "ML-Relate"))
        Catch
            Beep()
            Exit Sub
        End Try

        Update()
        Refresh()

        ' The wait cursor is set before the long likelihood-ratio run and reset after the text is
        ' shown.
        Cursor.Current = Cursors.WaitCursor
        Update()
        Refresh()

        strOutput = "The following list shows which relationships are consistent" & vbCrLf
        ' Prints 1 - Alpha as the significance level, so entering 0.95 reports a level of about
        ' 0.05.
        strOutput = strOutput & "with the genetic data at the " & (1 - Alpha) & " level of significance. " & vbCrLf
        strOutput = strOutput & vbCrLf
        strOutput = strOutput & "The following abbreviations are used:" & vbCrLf
        strOutput = strOutput & "U  = Unrelated" & vbCrLf
        strOutput = strOutput & "HS = Half Sibs" & vbCrLf
        strOutput = strOutput & "FS = Full Sibs" & vbCrLf
        strOutput = strOutput & "PO = Parent / Offspring" & vbCrLf
        strOutput = strOutput & vbCrLf
        strOutput = strOutput & mData.RelationshipList_LRT(nRandomizations, Alpha)

        rtbRelatedness.Select(0, 0)
        rtbRelatedness.Text = strOutput
        tabsData.SelectedTab = tabRelatedness
        Cursor.Current = Cursors.Default
        Update()
        Refresh()
    End Sub
    ''' <summary>
    ''' Tests one a priori relationship (Ho) against an alternative (Ha) for a chosen pair. Both
    ''' relationships and both individuals come from the dialog. The simulation count is asked for
    ''' only after the dialog is confirmed.
    ''' </summary>
    Private Sub Relationship_SpecificHypothesisTest(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSpecificHypothesisTest.Click
        Dim Inds As New frmRelatednessHypothesisTest
        Dim i, nRandomizations As Integer
        Dim pValue As Double
        Dim strOutput As String

        If mData Is Nothing Then
            MessageBox.Show("You need to open a data file first.", "ML-Relate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        For i = 0 To mData.NIndsToAnalyze - 1
            Inds.listInd1.Items.Add(mData.IndIDS(i))
            Inds.listInd2.Items.Add(mData.IndIDS(i))
        Next i

        Inds.ShowDialog()

        If Inds.blnCancel Then
            Exit Sub
        End If

        Try
            ' Invalid input or Cancel ends the handler silently, without the beep used in
            ' Relationship_ConfidenceSets.
            nRandomizations = CInt(InputBox("How many simulations do you want to perform?", "ML-Relate"))
        Catch
            Exit Sub
        End Try

        Update()
        Refresh()

        ' Ind1 and Ind2 are indices into IndIDS, matching the order the lists were filled in
        ' above.
        pValue = mData.LRT_SpecificHypotheses(Inds.Ind1, Inds.Ind2, Inds.Ho, Inds.Ha, nRandomizations)


        strOutput = "Likelihood Ratio test for two a priori relationships" & vbCrLf
        strOutput = strOutput & vbCrLf
        strOutput = strOutput & "Individuals:              " & mData.IndIDS(Inds.Ind1) & " & " & mData.IndIDS(Inds.Ind2) & vbCrLf & vbCrLf
        strOutput = strOutput & "Putative relationship:    " & RelationshipEnum.RelationshipName(Inds.Ho) & vbCrLf
        strOutput = strOutput & "Alternative relationship: " & RelationshipEnum.RelationshipName(Inds.Ha) & vbCrLf
        strOutput = strOutput & "Number of simulations:    " & nRandomizations & vbCrLf
        ' The p-value is concatenated unformatted, unlike the fixed-decimal formatting used in the
        ' other reports.
        strOutput = strOutput & "p value:                  " & pValue & vbCrLf
        strOutput = strOutput & vbCrLf
        strOutput = strOutput & "Interpretation: If the p value is small, you can conclude that the putative relationship " & vbCrLf
        strOutput = strOutput & "fits the data significanly better than the alternative relationship."

        rtbRelatedness.Select(0, 0)
        rtbRelatedness.Text = strOutput
        tabsData.SelectedTab = tabRelatedness
    End Sub

    ''' <summary>
    ''' Prints a lower-triangular matrix of the most likely relationship for each pair, including
    ''' the diagonal. For three individuals A, B and C the rows are: A with one cell, B with two
    ''' cells, C with three cells.
    ''' </summary>
    Private Sub Relationship_MatrixOutput(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRelationshipMatrix.Click
        Dim strOutput As New System.Text.StringBuilder
        Dim relationshipMatrix(,) As String
        Dim i, j As Integer

        If mData Is Nothing Then
            MessageBox.Show("You need to open a data file first.", "ML-Relate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The relationship matrix is computed before the wait cursor is shown, so the cursor does
        ' not appear during this call.
        relationshipMatrix = mData.RelationshipMatrix()

        Cursor.Current = Cursors.WaitCursor
        Update()
        With strOutput
            .Append("MATRIX OF RELATIONSHIPS" & vbCrLf)
            .AppendLine()
            .Append("This report shows the relationship between each pair of individuals" & vbCrLf)
            .Append("that has the highest likelihood among the four following relationships:" & vbCrLf)
            .AppendLine()
            .Append("U  = Unrelated" & vbCrLf)
            .Append("HS = Half Sibs" & vbCrLf)
            .Append("FS = Full Sibs" & vbCrLf)
            .Append("PO = Parent / Offspring" & vbCrLf)
            .AppendLine()
            .AppendLine()
        End With

        ' A leading tab leaves the corner cell empty, so the names fall above the matrix columns
        ' when pasted into a spreadsheet.
        strOutput.Append(vbTab)
        For i = 0 To mData.NIndsToAnalyze - 1
            strOutput.Append(mData.IndIDS(i))

            If i < mData.NIndsToAnalyze - 1 Then strOutput.Append(vbTab)

            ' A line break is written only after the last column name, ending the header row.
            If i = mData.NIndsToAnalyze - 1 Then
                strOutput.AppendLine()
            End If
        Next i

        ' Row i covers columns 0 to i only, so each pair appears once. Every cell is followed by a
        ' tab, including the last cell in a row.
        For i = 0 To mData.NIndsToAnalyze - 1
            strOutput.Append(mData.IndIDS(i) & vbTab)

            For j = 0 To i
                strOutput.Append(relationshipMatrix(i, j) & vbTab)
            Next j

            ' Rows are separated by line breaks, with none after the final row.
            If i < mData.NIndsToAnalyze - 1 Then strOutput.Append(vbCrLf)
        Next i

        rtbRelatedness.Select(0, 0)
        rtbRelatedness.Text = strOutput.ToString
        tabsData.SelectedTab = tabRelatedness
        Cursor.Current = Cursors.Default
        Update()
    End Sub

    ''' <summary>
    ''' Writes a legend explaining the columns and then the per-pair log-likelihood table from
    ''' RelationshipList.
    ''' </summary>
    Private Sub Relationship_ListOutput(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRelationshipList.Click
        Dim strOutput As New System.Text.StringBuilder

        If mData Is Nothing Then
            MessageBox.Show("You need to open a data file first.", "ML-Relate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        Update()

        With strOutput
            .Append("LIST OF LOGLIKELIHOODS" & vbCrLf)
            .AppendLine()
            .Append("This output shows the Ln(Likelihood) for each of the four following" & vbCrLf)
            .Append("relationships:" & vbCrLf)
            .AppendLine()
            .Append("U  = Unrelated" & vbCrLf)
            .Append("HS = Half Sibs" & vbCrLf)
            .Append("FS = Full Sibs" & vbCrLf)
            .Append("PO = Parent / Offspring" & vbCrLf)
            .AppendLine()
            .Append("Interpretation" & vbCrLf)
            .AppendLine()
            .Append("R                     This column lists the relationship with the highest likelihood." & vbCrLf)
            .Append("LnL(R)                This column lists the log likelihood of R" & vbCrLf)
            .Append("Delta Ln(L)           These columns list how much lower the log likelihoods are for" & vbCrLf)
            .Append("                          the other relationships. For example, if there is a 2.1" & vbCrLf)
            .Append("                          the FS column, it means that the loglikelihood of the" & vbCrLf)
            .Append("                          individuals being full sibs is 2.1 less than the" & vbCrLf)
            .Append("                          loglikelihood of the relationship with the highest" & vbCrLf)
            .Append("                          likelihood." & vbCrLf)
            .AppendLine()
            ' Explains the 9999 value in the table: it marks a relationship that is not possible
            ' for that pair.
            .Append("Note:                 A Delta Ln(L) of '9999' indicates that the relationship" & vbCrLf)
            .Append("                           is not possible.")
            .AppendLine()
            .AppendLine()
            .AppendLine()
            .Append(mData.RelationshipList)
        End With

        rtbRelatedness.Select(0, 0)
        rtbRelatedness.Text = strOutput.ToString
        tabsData.SelectedTab = tabRelatedness
        Cursor.Current = Cursors.Default
        Update()
    End Sub

    ''' <summary>
    ''' Uses the same pair-selection dialog as Relatedness_TwoInds. The dataset returns the
    ''' relationship as a text label, which is placed into the sentence unchanged.
    ''' </summary>
    Private Sub Relationship_TwoInds(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRelationshipTwoInds.Click
        Dim listInds As New frmRelatednessTwoIndividuals
        Dim strOutput As String
        Dim IPar1, IPar2 As Integer
        Dim relationship As String
        Dim i As Integer

        If mData Is Nothing Then
            MessageBox.Show("You need to open a data file first.", "ML-Relate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        For i = 0 To mData.NIndsToAnalyze - 1
            listInds.listInd1.Items.Add(mData.IndIDS(i))
            listInds.listInd2.Items.Add(mData.IndIDS(i))
        Next i

        listInds.ShowDialog()

        If listInds.blnCancel Then
            Exit Sub
        End If

        IPar1 = listInds.Ind1
        IPar2 = listInds.Ind2

        relationship = mData.RelationshipTwoInds(IPar1, IPar2)

        strOutput = "Estimated relatedness between " & mData.IndIDS(IPar1) & " and " & mData.IndIDS(IPar2) & " is " & relationship & "."

        rtbRelatedness.Select(0, 0)
        rtbRelatedness.Text = strOutput
        tabsData.SelectedTab = tabRelatedness
    End Sub

    ''' <summary>
    ''' An empty file name from the picker means the user cancelled, and nothing changes.
    ''' </summary>
    Private Sub MenuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuOpen.Click
        Dim fileToOpen As String

        fileToOpen = Files_GetFileNameToOpen("Text File | *.*", "'GENEPOP' File to Open")
        If fileToOpen = "" Then
            Exit Sub
        End If

        Refresh()
        Update()

        ' The new dataset replaces the old one before loading starts. If loading fails, mData
        ' becomes Nothing, so the previously loaded data is gone either way.
        mData = New CGenotypesInSample_MLRelatedness_WithNulls
        If mData.OpenGenepopFile(fileToOpen) Then

            rtbGenotypes.Select(0, 0)
            ' Only a successful load refreshes the genotypes page; the other pages keep their
            ' current text.
            rtbGenotypes.Text = mData.DataToString
            tabsData.SelectedTab = tabGenotypes
        Else
            mData = Nothing
        End If
    End Sub

    ''' <summary>
    ''' WinForms and clipboard access require a single-threaded apartment, hence STAThread. Run
    ''' shows the form's default instance and keeps the message loop going until that form closes.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(MLRelatedness.frmMLRelate)
    End Sub

End Class
