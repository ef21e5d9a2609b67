''' <summary>
''' One test per menu item of frmMLRelate, driven through its menus.
''' </summary>
Public Class MenuTests
    Implements IDisposable

    ''' <summary>
    ''' The test compares this text word for word with the one message recorded after Close, so it
    ''' must match the form's wording exactly.
    ''' </summary>
    Private Const NoFile As String = "You need to open a data file first."

    ''' <summary>
    ''' Runs after every test and closes each form still open, so no window from one test stays in
    ''' Application.OpenForms for the next. ToList copies the list first, because closing a form
    ''' removes it from OpenForms while the loop would still be enumerating it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            f.Close()
        Next f
    End Sub

    <Fact>
    Public Sub Start_ShowsMainWindowWithMenusAndTabs()
        ' The test relies on Main returning only once its window is closed. The checks therefore
        ' run from a timer tick inside that message loop, and the captured strings are asserted
        ' after Main returns.
        Dim menus As String = ""
        Dim tabs As String = ""
        Dim t As New Timer

        ' The timer polls every 100 ms until the main window exists.
        t.Interval = 100
        AddHandler t.Tick, Sub()
                               Dim frm As frmMLRelate = Application.OpenForms.OfType(Of frmMLRelate).FirstOrDefault
                               ' The first ticks can come before Main has created the window;
                               ' returning here keeps the timer polling.
                               If frm Is Nothing Then Exit Sub
                               ' The timer is stopped before the form is read and closed, so a
                               ' later tick cannot reach the closing form.
                               t.Stop()
                               menus = String.Join(",", frm.Menu.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text))
                               tabs = String.Join(",", TabsOf(frm).TabPages.Cast(Of TabPage).Select(Function(p) p.Text))
                               ' Closing the window ends Main, which lets the assertions below
                               ' run.
                               frm.Close()
                           End Sub
        t.Start()
        frmMLRelate.Main()

        Assert.Equal("File,Edit,Summary,Nulls,Relatedness,Relationship", menus)
        Assert.Equal("Input Data,Summary,Nulls,Relatedness", tabs)
    End Sub

    <Fact>
    Public Sub Open_ShowsBaselineFrequenciesAndGenotypes()
        Dim frm As frmMLRelate = NewMainWindow()

        ' The Dialogs object returned by OpenFile is disposed at once because this test reads none
        ' of its messages.
        OpenFile(frm, "family.gen").Dispose()

        Assert.Equal("Input Data", TabsOf(frm).SelectedTab.Text)
        Assert.Contains("POPULATION ALLELE FREQUENCIES", Shown(frm))
        Assert.Contains("Locus Loc1" & vbLf & "106" & vbTab & "0.1500", Shown(frm))
        ' Mom is shown as 150/108, the same two allele IDs that ReaderTests reads for the first
        ' individual of the second population.
        Assert.Contains("GENOTYPES OF INDIVIDUALS TO ANALYZE" & vbLf & vbLf & "Mom" & vbTab & "150/108", Shown(frm))
        ' Six individuals to analyze matches family.gen's second population: NIndsPerPop is {30,
        ' 6} in ReaderTests.
        Assert.Equal(6, frm.mData.NIndsToAnalyze)
    End Sub

    <Fact>
    Public Sub Open_FileThatIsNotUsable_LeavesNoDataAndSaysWhy()
        Dim frm As frmMLRelate = NewMainWindow()
        Dim d As Dialogs

        d = OpenFile(frm, "three_pops.gen")
        Assert.Null(frm.mData)
        ' The reason the file was refused is the second recorded message, Said(1).
        Assert.Equal("The GENEPOP file must have either 1 or 2 populations in it.", d.Said(1))
        d.Dispose()

        d = OpenFile(frm, "malformed.gen")
        Assert.Null(frm.mData)
        Assert.StartsWith("Line 5 of the file is not GENEPOP", d.Said(1))
        d.Dispose()
        ' After both refused files, the window shows no text at all.
        Assert.Equal("", Shown(frm))
    End Sub

    <Fact>
    Public Sub Close_EmptiesEveryTabAndReportsAskForAFile()
        Dim frm As frmMLRelate = NewMainWindow()
        Dim d As Dialogs

        OpenFile(frm, "family.gen").Dispose()
        ' A report is produced first, so that the emptiness check after Close has something to
        ' clear.
        ClickMenu(frm, "Summary", "Sample sizes")
        ClickMenu(frm, "File", "Close")

        Assert.Null(frm.mData)
        ' Every tab's first control must be empty after Close, not only the tab that was selected.
        Assert.All(TabsOf(frm).TabPages.Cast(Of TabPage), Sub(p) Assert.Equal("", p.Controls(0).Text))
        ' A fresh Dialogs is made after Close, so Said holds only what the next click produces;
        ' Single also requires exactly one message.
        d = New Dialogs
        ClickMenu(frm, "Summary", "Sample sizes")
        Assert.Equal(NoFile, d.Said.Single)
        Assert.Equal("", Shown(frm))
        d.Dispose()
    End Sub

    <Fact>
    Public Sub Copy_PutsTheSelectedTextOnTheClipboard()
        Dim frm As frmMLRelate = NewMainWindow()
        Dim rtb As RichTextBox

        OpenFile(frm, "family.gen").Dispose()
        rtb = CType(TabsOf(frm).SelectedTab.Controls(0), RichTextBox)
        ' The text box is made the active control, with its first 15 characters selected before
        ' Copy.
        frm.ActiveControl = rtb
        rtb.Select(0, 15)
        ClickMenu(frm, "Edit", "Copy")

        ' "ML-RELATE Input" is exactly the 15 characters selected at the start of the report.
        Assert.Equal("ML-RELATE Input", Clipboard.GetText)
    End Sub

    <Fact>
    Public Sub Summary_SampleSizes_CountsGenesPerLocus()
        Dim frm As frmMLRelate = NewMainWindow()

        OpenFile(frm, "small.gen").Dispose()
        ClickMenu(frm, "Summary", "Sample sizes")

        ' Counts are genes, not individuals. In small.gen, i3's "0200" gives L1 one gene and
        ' Locus2 none, which is how L1 reaches an odd 7. Locus names are padded to the six
        ' characters of "Locus2".
        Assert.EndsWith("Locus " & vbTab & "N" & vbLf & "L1    " & vbTab & "7" & vbLf & "Locus2" & vbTab & "6" & vbLf, Shown(frm))
    End Sub

    <Fact>
    Public Sub Summary_NumberOfAlleles_CountsAllelesPerLocus()
        Dim frm As frmMLRelate = NewMainWindow()

        OpenFile(frm, "small.gen").Dispose()
        ClickMenu(frm, "Summary", "Number of alleles")

        Assert.Contains("L1    " & vbTab & "2" & vbLf & "Locus2" & vbTab & "2" & vbLf, Shown(frm))
    End Sub

    <Fact>
    Public Sub Summary_ObservedAlleleFrequencies_ListsEachLocusAlleles()
        Dim frm As frmMLRelate = NewMainWindow()

        OpenFile(frm, "small.gen").Dispose()
        ' L1 has 7 genes: allele 1 appears 4 times, giving 4/7 = 0.5714, and allele 2 appears 3
        ' times, giving 3/7 = 0.4286. Locus2 has 6 genes split 3 and 3.
        ClickMenu(frm, "Summary", "Allele Frequencies OBSERVED")

        Assert.Contains("Locus L1" & vbLf & "1" & vbTab & "0.5714" & vbLf & "2" & vbTab & "0.4286" & vbLf, Shown(frm))
        Assert.Contains("Locus Locus2" & vbLf & "2" & vbTab & "0.5000" & vbLf & "3" & vbTab & "0.5000" & vbLf, Shown(frm))
    End Sub

    <Fact>
    Public Sub Summary_Hexp_IsNeisUnbiasedGeneDiversity()
        Dim frm As frmMLRelate = NewMainWindow()

        OpenFile(frm, "small.gen").Dispose()
        ' The n / (n - 1) factor uses the gene counts from Sample sizes, 7 and 6.
        ClickMenu(frm, "Summary", "Expected heterozygosity")

        ' L1: 7 / 6 * (1 - (3/7)^2 - (4/7)^2) = 0.5714; Locus2: 6 / 5 * 0.5 = 0.6.
        Assert.Contains("L1    " & vbTab & "0.5714" & vbLf & "Locus2" & vbTab & "0.6000" & vbLf, Shown(frm))
    End Sub

    <Fact>
    Public Sub Nulls_HWTest_GivesLowPWhereHomozygotesAreInExcess()
        Dim frm As frmMLRelate = NewMainWindow()

        OpenFile(frm, "nulls.gen").Dispose()
        ' The typed "200" answers the input box for the number of randomizations, which the report
        ' echoes.
        Using New Dialogs(Dialogs.Type("200"))
            ClickMenu(frm, "Nulls", "Hardy-Weinberg test for excess homozygotes")
        End Using

        Assert.Contains("NRandomizations = 200", Shown(frm))
        ' Cell's column 1 is the p value of each padded locus row. The test is randomized, so only
        ' ranges are checked: locus H stays high and locus N must fall to 0.01 or below.
        Assert.InRange(Cell(Shown(frm), "H    ", 1), 0.1, 1)
        Assert.InRange(Cell(Shown(frm), "N    ", 1), 0, 0.01)
    End Sub

    <Fact>
    Public Sub Nulls_SpecifyLoci_OKStoresTheTicksCancelAndCloseKeepThem()
        Dim frm As frmMLRelate = NewMainWindow()

        OpenFile(frm, "nulls.gen").Dispose()
        ' Locus 1 is ticked and OK pressed, which stores {False, True}.
        Using New Dialogs(Sub(f) Tick(f, 1, "OK"))
            ClickMenu(frm, "Nulls", "Specify which loci have null alleles")
        End Using
        Assert.Equal({False, True}, frm.mData.NullPresent)

        ' One handler is given per dialog, in the order they appear. Cancel and closing the window
        ' both leave locus 0 unticked.
        Using New Dialogs(Sub(f) Tick(f, 0, "Cancel"), Sub(f) Tick(f, 0, Nothing))
            ClickMenu(frm, "Nulls", "Specify which loci have null alleles")
            ClickMenu(frm, "Nulls", "Specify which loci have null alleles")
        End Using
        Assert.Equal({False, True}, frm.mData.NullPresent)
    End Sub

    <Fact>
    Public Sub Nulls_EstimateWithNull_NeedsATickThenGivesTheNullFrequency()
        Dim frm As frmMLRelate = NewMainWindow()

        OpenFile(frm, "nulls.gen").Dispose()
        Using d As New Dialogs
            ClickMenu(frm, "Nulls", "Estimate allele frequecies with NULL allele PRESENT")
            Assert.StartsWith("None of the loci have been designated as having a null.", d.Said.Single)
        End Using

        ' The flag is set directly, bypassing the dialog. Only ticked loci then appear in the
        ' report.
        frm.mData.NullPresent(1) = True
        ClickMenu(frm, "Nulls", "Estimate allele frequecies with NULL allele PRESENT")
        Assert.DoesNotContain("Locus H", Shown(frm))
        Assert.Contains("Locus N", Shown(frm))
        Assert.InRange(Cell(Shown(frm), "Null", 1), 0.1, 0.6)
    End Sub

    <Fact>
    Public Sub Relatedness_Matrix_IsNearHalfForKinAndNearZeroForUnrelated()
        Dim frm As frmMLRelate = NewMainWindow()

        OpenFile(frm, "family.gen").Dispose()
        ClickMenu(frm, "Relatedness", "Matrix output")

        Assert.Contains("MATRIX OF MAXIMUM LIKELIHOOD RELATEDNESS", Shown(frm))
        ' Column 0 of the matrix holds names, so column n is the nth individual. Kid's column 1 is
        ' its value with Mom.
        Assert.InRange(Cell(Shown(frm), "Kid", 1), 0.35, 0.65)
        Assert.InRange(Cell(Shown(frm), "FS2", 3), 0.2, 0.7)
        Assert.InRange(Cell(Shown(frm), "U2", 5), 0, 0.15)
        ' U2's column 6 is U2 with itself, which is exactly 1.
        Assert.Equal(1, Cell(Shown(frm), "U2", 6))
    End Sub

    <Fact>
    Public Sub Relatedness_List_HasEveryOrderedPair()
        Dim frm As frmMLRelate = NewMainWindow()

        OpenFile(frm, "family.gen").Dispose()
        ClickMenu(frm, "Relatedness", "List Output")

        ' Six individuals give 6 × 6 = 36 ordered pairs, each pair with itself included. A pair
        ' line is recognized by having exactly three tab-separated fields.
        Assert.Equal(36, Shown(frm).Split(CChar(vbLf)).Count(Function(l) l.Split(CChar(vbTab)).Length = 3))
        ' Both orders of a pair must give the same value.
        Assert.Equal(Cell(Shown(frm), "Mom" & vbTab & "Kid", 2), Cell(Shown(frm), "Kid" & vbTab & "Mom", 2))
        Assert.InRange(Cell(Shown(frm), "Mom" & vbTab & "Kid", 2), 0.35, 0.65)
    End Sub

    <Fact>
    Public Sub Relatedness_TwoIndividuals_GivesTheChosenPairsR()
        Dim frm As frmMLRelate = NewMainWindow()

        OpenFile(frm, "family.gen").Dispose()
        ' Indices 0 and 1 in the two list boxes are Mom and Kid.
        Using New Dialogs(Sub(f) Choose(f, 0, 1))
            ClickMenu(frm, "Relatedness", "Two specific individuals")
        End Using

        ' The regex accepts any value with two decimals from 0.30 to 0.69.
        Assert.Matches("^Estimated relatedness between Mom and Kid is 0\.[3-6][0-9]\.$", Shown(frm))
    End Sub

    <Fact>
    Public Sub Relationship_Matrix_LabelsEveryPair()
        Dim frm As frmMLRelate = NewMainWindow()

        OpenFile(frm, "family.gen").Dispose()
        ' "Estimate relationship" is a submenu, so the path has three levels.
        ClickMenu(frm, "Relationship", "Estimate relationship", "Matrix Output")

        ' Rows stop at the diagonal's dash, so Kid's row holds only PO for Mom and then its own
        ' dash.
        Assert.Contains("Kid" & vbTab & "PO" & vbTab & "-" & vbTab & vbLf, Shown(frm))
        Assert.Contains(vbLf & "U2" & vbTab & "U" & vbTab & "U" & vbTab, Shown(frm))
    End Sub

    <Fact>
    Public Sub Relationship_List_GivesTheMostLikelyAndTheDifferences()
        Dim frm As frmMLRelate = NewMainWindow()

        OpenFile(frm, "family.gen").Dispose()
        ClickMenu(frm, "Relationship", "Estimate relationship", "List Output")

        ' Beyond the PO label, the fields are checked only by their form: a negative number, an
        ' empty field, three numbers and a dash. For U2/U1 a dash follows the empty field
        ' directly.
        Assert.Matches("\nKid\tMom\tPO\t-[0-9.]+\t\t[0-9.]+\t[0-9.]+\t[0-9.]+\t-\n", Shown(frm))
        Assert.Matches("\nU2\tU1\tU\t-[0-9.]+\t\t-\t", Shown(frm))
    End Sub

    <Fact>
    Public Sub Relationship_TwoIndividuals_GivesTheChosenPairsRelationship()
        Dim frm As frmMLRelate = NewMainWindow()

        OpenFile(frm, "family.gen").Dispose()
        Using New Dialogs(Sub(f) Choose(f, 0, 1))
            ClickMenu(frm, "Relationship", "Estimate relationship", "Two specific individuals")
        End Using

        Assert.Equal("Estimated relatedness between Mom and Kid is PO.", Shown(frm))
    End Sub

    <Fact>
    Public Sub Relationship_ConfidenceSets_KeepTheTrueRelationship()
        Dim frm As frmMLRelate = NewMainWindow()

        OpenFile(frm, "family.gen").Dispose()
        ' The answers are 0.95 and then 100, given to the two input boxes in that order. The
        ' report states the level as 1 - 0.95 = 0.05.
        Using New Dialogs(Dialogs.Type("0.95"), Dialogs.Type("100"))
            ClickMenu(frm, "Relationship", "Confidence Sets")
        End Using

        Assert.Contains("at the 0.05 level of significance.", Shown(frm))
        ' A set is a comma-separated list of labels; Mom/Kid's set must end with PO.
        Assert.Matches("\nMom\tKid\t[A-Z, ]*PO\n", Shown(frm))
        Assert.Matches("\nU1\tU2\tU[A-Z, ]*\n", Shown(frm))
    End Sub

    <Fact>
    Public Sub Relationship_SpecificHypothesisTest_RejectsUnrelatedForParentAndChild()
        Dim frm As frmMLRelate = NewMainWindow()

        OpenFile(frm, "family.gen").Dispose()
        ' The hypotheses are set before the pair is chosen, because Choose presses OK.
        Using New Dialogs(Sub(f) ChooseHypotheses(f, 0, 1, "radParentOffspring_Ho", "radUnrelated_Ha"), Dialogs.Type("100"))
            ClickMenu(frm, "Relationship", "Specific hypothesis test")
        End Using

        Assert.Contains("Individuals:              Mom & Kid", Shown(frm))
        Assert.Contains("Putative relationship:    ParentOffspring" & vbLf & "Alternative relationship: Unrelated", Shown(frm))
        ' The p value must be 0, or 0.0 followed by a digit from 0 to 4, that is below 0.05.
        Assert.Matches("\np value: +0(\.0[0-4][0-9]*)?\n", Shown(frm))
    End Sub

    <Fact>
    Public Sub InputBoxAnsweredWithText_EndsTheReport()
        Dim frm As frmMLRelate = NewMainWindow()

        OpenFile(frm, "family.gen").Dispose()
        ' The handlers answer, in order: the Hardy-Weinberg input box, the two Confidence Sets
        ' input boxes, the hypothesis dialog and its input box. Each command gets at least one
        ' non-numeric answer.
        Using d As New Dialogs(Dialogs.Type("abc"), Dialogs.Press("OK"), Dialogs.Type("abc"), Sub(f) ChooseHypotheses(f, 0, 1, "radUnrelated_Ho", "radParentOffspring_Ha"), Dialogs.Type("abc"))
            ClickMenu(frm, "Nulls", "Hardy-Weinberg test for excess homozygotes")
            Assert.Equal("Unable to determine how many randomizations you want.", d.Said.Last)
            ClickMenu(frm, "Relationship", "Confidence Sets")
            ClickMenu(frm, "Relationship", "Specific hypothesis test")
            Assert.Equal(5, d.Said.Count)
        End Using

        ' The Nulls and Relatedness tabs stay empty, so none of the three abandoned commands
        ' leaves part of a report.
        Assert.Equal("", TabsOf(frm).TabPages(2).Controls(0).Text)
        Assert.Equal("", TabsOf(frm).TabPages(3).Controls(0).Text)
    End Sub

    ''' <summary>
    ''' The number in the given tab-separated column of the first line that starts with start.
    ''' </summary>
    Private Function Cell(ByVal report As String, ByVal start As String, ByVal column As Integer) As Double
        ' start plus a tab must open the line, so padded names such as "H    " have to match
        ' exactly. First throws when no line matches, which fails the test.
        Dim line As String = report.Split(CChar(vbLf)).First(Function(l) l.StartsWith(start & vbTab))
        ' The invariant culture keeps "0.5714" parsing the same whatever the machine's decimal
        ' separator; Trim removes the padding.
        Return Double.Parse(line.Split(CChar(vbTab))(column).Trim, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Ticks one item of the dialog's CheckedListBox. When buttonText is Nothing, the window is
    ''' closed instead of a button being pressed.
    ''' </summary>
    Private Sub Tick(ByVal f As Form, ByVal locus As Integer, ByVal buttonText As String)
        Dialogs.Find(Of CheckedListBox)(f, Nothing).SetItemChecked(locus, True)
        If buttonText Is Nothing Then
            f.Close()
        Else
            Dialogs.Press(buttonText)(f)
        End If
    End Sub

    Private Sub Choose(ByVal f As Form, ByVal ind1 As Integer, ByVal ind2 As Integer)
        ' Find with True searches nested containers too, so the list boxes are found wherever they
        ' sit on the dialog.
        CType(f.Controls.Find("listInd1", True)(0), ListBox).SelectedIndex = ind1
        CType(f.Controls.Find("listInd2", True)(0), ListBox).SelectedIndex = ind2
        Dialogs.Press("OK")(f)
    End Sub

    Private Sub ChooseHypotheses(ByVal f As Form, ByVal ind1 As Integer, ByVal ind2 As Integer, ByVal ho As String, ByVal ha As String)
        CType(f.Controls.Find(ho, True)(0), RadioButton).Checked = True
        CType(f.Controls.Find(ha, True)(0), RadioButton).Checked = True
        Choose(f, ind1, ind2)
    End Sub
End Class
