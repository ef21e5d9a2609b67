Partial Class frmMLRelate
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuRelatednessMatrixOutput As System.Windows.Forms.MenuItem
    Friend WithEvents MenuRelatednessListOutput As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents tabGenotypes As System.Windows.Forms.TabPage
    Friend WithEvents rtbGenotypes As System.Windows.Forms.RichTextBox
    Friend WithEvents tabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents rtbGeneral As System.Windows.Forms.RichTextBox
    Friend WithEvents tabNulls As System.Windows.Forms.TabPage
    Friend WithEvents rtbNulls As System.Windows.Forms.RichTextBox
    Friend WithEvents tabRelatedness As System.Windows.Forms.TabPage
    Friend WithEvents rtbRelatedness As System.Windows.Forms.RichTextBox
    Friend WithEvents tabsData As System.Windows.Forms.TabControl
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuRelationshipMatrix As System.Windows.Forms.MenuItem
    Friend WithEvents MenuRelationshipList As System.Windows.Forms.MenuItem
    Friend WithEvents MenuRelationshipTwoInds As System.Windows.Forms.MenuItem
    Friend WithEvents MenuConfidenceSets As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSpecificHypothesisTest As System.Windows.Forms.MenuItem
    Friend WithEvents MenuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents MenuClose As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCopy As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSampleSizes As System.Windows.Forms.MenuItem
    Friend WithEvents MenuNAlleles As System.Windows.Forms.MenuItem
    Friend WithEvents MenuAlleleFreqsObs As System.Windows.Forms.MenuItem
    Friend WithEvents MenuHexp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuHWTest As System.Windows.Forms.MenuItem
    Friend WithEvents MenuSpecifyLociWithNulls As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEstimateNullFrequency As System.Windows.Forms.MenuItem
    Friend WithEvents MenuRelatednessTwoInds As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuOpen = New System.Windows.Forms.MenuItem
        Me.MenuClose = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MenuCopy = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.MenuSampleSizes = New System.Windows.Forms.MenuItem
        Me.MenuNAlleles = New System.Windows.Forms.MenuItem
        Me.MenuAlleleFreqsObs = New System.Windows.Forms.MenuItem
        Me.MenuHexp = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.MenuHWTest = New System.Windows.Forms.MenuItem
        Me.MenuSpecifyLociWithNulls = New System.Windows.Forms.MenuItem
        Me.MenuEstimateNullFrequency = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuRelatednessMatrixOutput = New System.Windows.Forms.MenuItem
        Me.MenuRelatednessListOutput = New System.Windows.Forms.MenuItem
        Me.MenuRelatednessTwoInds = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItem22 = New System.Windows.Forms.MenuItem
        Me.MenuRelationshipMatrix = New System.Windows.Forms.MenuItem
        Me.MenuRelationshipList = New System.Windows.Forms.MenuItem
        Me.MenuRelationshipTwoInds = New System.Windows.Forms.MenuItem
        Me.MenuConfidenceSets = New System.Windows.Forms.MenuItem
        Me.MenuSpecificHypothesisTest = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.tabGenotypes = New System.Windows.Forms.TabPage
        Me.rtbGenotypes = New System.Windows.Forms.RichTextBox
        Me.tabGeneral = New System.Windows.Forms.TabPage
        Me.rtbGeneral = New System.Windows.Forms.RichTextBox
        Me.tabNulls = New System.Windows.Forms.TabPage
        Me.rtbNulls = New System.Windows.Forms.RichTextBox
        Me.tabRelatedness = New System.Windows.Forms.TabPage
        Me.rtbRelatedness = New System.Windows.Forms.RichTextBox
        Me.tabsData = New System.Windows.Forms.TabControl
        Me.tabGenotypes.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.tabNulls.SuspendLayout()
        Me.tabRelatedness.SuspendLayout()
        Me.tabsData.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem5, Me.MenuItem8, Me.MenuItem16, Me.MenuItem9, Me.MenuItem4, Me.MenuItem7})
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 0
        Me.MenuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuOpen, Me.MenuClose})
        Me.MenuItem5.Text = "File"
        '
        'MenuOpen
        '
        Me.MenuOpen.Index = 0
        Me.MenuOpen.Text = "Open"
        '
        'MenuClose
        '
        Me.MenuClose.Index = 1
        Me.MenuClose.Text = "Close"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 1
        Me.MenuItem8.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuCopy})
        Me.MenuItem8.Text = "Edit"
        '
        'MenuCopy
        '
        Me.MenuCopy.Index = 0
        Me.MenuCopy.Text = "Copy"
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 2
        Me.MenuItem16.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuSampleSizes, Me.MenuNAlleles, Me.MenuAlleleFreqsObs, Me.MenuHexp})
        Me.MenuItem16.Text = "Summary"
        '
        'MenuSampleSizes
        '
        Me.MenuSampleSizes.Index = 0
        Me.MenuSampleSizes.Text = "Sample sizes"
        '
        'MenuNAlleles
        '
        Me.MenuNAlleles.Index = 1
        Me.MenuNAlleles.Text = "Number of alleles"
        '
        'MenuAlleleFreqsObs
        '
        Me.MenuAlleleFreqsObs.Index = 2
        Me.MenuAlleleFreqsObs.Text = "Allele Frequencies OBSERVED"
        '
        'MenuHexp
        '
        Me.MenuHexp.Index = 3
        Me.MenuHexp.Text = "Expected heterozygosity"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 3
        Me.MenuItem9.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuHWTest, Me.MenuSpecifyLociWithNulls, Me.MenuEstimateNullFrequency})
        Me.MenuItem9.Text = "Nulls"
        '
        'MenuHWTest
        '
        Me.MenuHWTest.Index = 0
        Me.MenuHWTest.Text = "Hardy-Weinberg test for excess homozygotes"
        '
        'MenuSpecifyLociWithNulls
        '
        Me.MenuSpecifyLociWithNulls.Index = 1
        Me.MenuSpecifyLociWithNulls.Text = "Specify which loci have null alleles"
        '
        'MenuEstimateNullFrequency
        '
        Me.MenuEstimateNullFrequency.Index = 2
        Me.MenuEstimateNullFrequency.Text = "Estimate allele frequecies with NULL allele PRESENT"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 4
        Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuRelatednessMatrixOutput, Me.MenuRelatednessListOutput, Me.MenuRelatednessTwoInds})
        Me.MenuItem4.Text = "Relatedness"
        '
        'MenuRelatednessMatrixOutput
        '
        Me.MenuRelatednessMatrixOutput.Index = 0
        Me.MenuRelatednessMatrixOutput.Text = "Matrix output"
        '
        'MenuRelatednessListOutput
        '
        Me.MenuRelatednessListOutput.Index = 1
        Me.MenuRelatednessListOutput.Text = "List Output"
        '
        'MenuRelatednessTwoInds
        '
        Me.MenuRelatednessTwoInds.Index = 2
        Me.MenuRelatednessTwoInds.Text = "Two specific individuals"
        Me.MenuRelatednessTwoInds.Visible = False
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 5
        Me.MenuItem7.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem22, Me.MenuConfidenceSets, Me.MenuSpecificHypothesisTest})
        Me.MenuItem7.Text = "Relationship"
        '
        'MenuItem22
        '
        Me.MenuItem22.Index = 0
        Me.MenuItem22.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuRelationshipMatrix, Me.MenuRelationshipList, Me.MenuRelationshipTwoInds})
        Me.MenuItem22.Text = "Estimate relationship"
        '
        'MenuRelationshipMatrix
        '
        Me.MenuRelationshipMatrix.Index = 0
        Me.MenuRelationshipMatrix.Text = "Matrix Output"
        '
        'MenuRelationshipList
        '
        Me.MenuRelationshipList.Index = 1
        Me.MenuRelationshipList.Text = "List Output"
        '
        'MenuRelationshipTwoInds
        '
        Me.MenuRelationshipTwoInds.Index = 2
        Me.MenuRelationshipTwoInds.Text = "Two specific individuals"
        Me.MenuRelationshipTwoInds.Visible = False
        '
        'MenuConfidenceSets
        '
        Me.MenuConfidenceSets.Index = 1
        Me.MenuConfidenceSets.Text = "Confidence Sets"
        '
        'MenuSpecificHypothesisTest
        '
        Me.MenuSpecificHypothesisTest.Index = 2
        Me.MenuSpecificHypothesisTest.Text = "Specific hypothesis test"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = -1
        Me.MenuItem2.Text = "With Null loci"
        '
        'tabGenotypes
        '
        Me.tabGenotypes.Controls.Add(Me.rtbGenotypes)
        Me.tabGenotypes.Location = New System.Drawing.Point(4, 22)
        Me.tabGenotypes.Name = "tabGenotypes"
        Me.tabGenotypes.Size = New System.Drawing.Size(614, 527)
        Me.tabGenotypes.TabIndex = 16
        Me.tabGenotypes.Text = "Input Data"
        Me.tabGenotypes.UseVisualStyleBackColor = True
        '
        'rtbGenotypes
        '
        Me.rtbGenotypes.AcceptsTab = True
        Me.rtbGenotypes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbGenotypes.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbGenotypes.Location = New System.Drawing.Point(0, 0)
        Me.rtbGenotypes.Name = "rtbGenotypes"
        Me.rtbGenotypes.Size = New System.Drawing.Size(614, 527)
        Me.rtbGenotypes.TabIndex = 0
        Me.rtbGenotypes.TabStop = False
        Me.rtbGenotypes.Text = ""
        Me.rtbGenotypes.WordWrap = False
        '
        'tabGeneral
        '
        Me.tabGeneral.Controls.Add(Me.rtbGeneral)
        Me.tabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Size = New System.Drawing.Size(614, 527)
        Me.tabGeneral.TabIndex = 22
        Me.tabGeneral.Text = "Summary"
        Me.tabGeneral.UseVisualStyleBackColor = True
        '
        'rtbGeneral
        '
        Me.rtbGeneral.AcceptsTab = True
        Me.rtbGeneral.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbGeneral.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbGeneral.Location = New System.Drawing.Point(0, 0)
        Me.rtbGeneral.Name = "rtbGeneral"
        Me.rtbGeneral.Size = New System.Drawing.Size(614, 527)
        Me.rtbGeneral.TabIndex = 3
        Me.rtbGeneral.TabStop = False
        Me.rtbGeneral.Text = ""
        Me.rtbGeneral.WordWrap = False
        '
        'tabNulls
        '
        Me.tabNulls.Controls.Add(Me.rtbNulls)
        Me.tabNulls.Location = New System.Drawing.Point(4, 22)
        Me.tabNulls.Name = "tabNulls"
        Me.tabNulls.Size = New System.Drawing.Size(614, 527)
        Me.tabNulls.TabIndex = 21
        Me.tabNulls.Text = "Nulls"
        Me.tabNulls.UseVisualStyleBackColor = True
        '
        'rtbNulls
        '
        Me.rtbNulls.AcceptsTab = True
        Me.rtbNulls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbNulls.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbNulls.Location = New System.Drawing.Point(0, 0)
        Me.rtbNulls.Name = "rtbNulls"
        Me.rtbNulls.Size = New System.Drawing.Size(614, 527)
        Me.rtbNulls.TabIndex = 2
        Me.rtbNulls.TabStop = False
        Me.rtbNulls.Text = ""
        Me.rtbNulls.WordWrap = False
        '
        'tabRelatedness
        '
        Me.tabRelatedness.Controls.Add(Me.rtbRelatedness)
        Me.tabRelatedness.Location = New System.Drawing.Point(4, 22)
        Me.tabRelatedness.Name = "tabRelatedness"
        Me.tabRelatedness.Size = New System.Drawing.Size(614, 527)
        Me.tabRelatedness.TabIndex = 20
        Me.tabRelatedness.Text = "Relatedness"
        Me.tabRelatedness.UseVisualStyleBackColor = True
        Me.tabRelatedness.Visible = False
        '
        'rtbRelatedness
        '
        Me.rtbRelatedness.AcceptsTab = True
        Me.rtbRelatedness.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbRelatedness.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbRelatedness.Location = New System.Drawing.Point(0, 0)
        Me.rtbRelatedness.Name = "rtbRelatedness"
        Me.rtbRelatedness.Size = New System.Drawing.Size(614, 527)
        Me.rtbRelatedness.TabIndex = 1
        Me.rtbRelatedness.TabStop = False
        Me.rtbRelatedness.Text = ""
        Me.rtbRelatedness.WordWrap = False
        '
        'tabsData
        '
        Me.tabsData.Controls.Add(Me.tabGenotypes)
        Me.tabsData.Controls.Add(Me.tabGeneral)
        Me.tabsData.Controls.Add(Me.tabNulls)
        Me.tabsData.Controls.Add(Me.tabRelatedness)
        Me.tabsData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabsData.ItemSize = New System.Drawing.Size(67, 18)
        Me.tabsData.Location = New System.Drawing.Point(20, 20)
        Me.tabsData.Name = "tabsData"
        Me.tabsData.SelectedIndex = 0
        Me.tabsData.Size = New System.Drawing.Size(622, 553)
        Me.tabsData.TabIndex = 17
        Me.tabsData.TabStop = False
        '
        'frmMLRelate
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(662, 593)
        Me.Controls.Add(Me.tabsData)
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(670, 620)
        Me.Name = "frmMLRelate"
        Me.Padding = New System.Windows.Forms.Padding(20)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ML-Relate"
        Me.tabGenotypes.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.tabNulls.ResumeLayout(False)
        Me.tabRelatedness.ResumeLayout(False)
        Me.tabsData.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
