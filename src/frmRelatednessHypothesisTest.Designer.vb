<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelatednessHypothesisTest
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents listInd1 As System.Windows.Forms.ListBox
    Friend WithEvents listInd2 As System.Windows.Forms.ListBox
    Friend WithEvents groupNull As System.Windows.Forms.GroupBox
    Friend WithEvents radUnrelated_Ho As System.Windows.Forms.RadioButton
    Friend WithEvents radFullSiblings_Ho As System.Windows.Forms.RadioButton
    Friend WithEvents radHalfSiblings_Ho As System.Windows.Forms.RadioButton
    Friend WithEvents radParentOffspring_Ho As System.Windows.Forms.RadioButton
    Friend WithEvents groupAlternative As System.Windows.Forms.GroupBox
    Friend WithEvents radParentOffspring_Ha As System.Windows.Forms.RadioButton
    Friend WithEvents radHalfSiblings_Ha As System.Windows.Forms.RadioButton
    Friend WithEvents radFullSiblings_Ha As System.Windows.Forms.RadioButton
    Friend WithEvents radUnrelated_Ha As System.Windows.Forms.RadioButton
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.listInd1 = New System.Windows.Forms.ListBox
        Me.listInd2 = New System.Windows.Forms.ListBox
        Me.groupNull = New System.Windows.Forms.GroupBox
        Me.radParentOffspring_Ho = New System.Windows.Forms.RadioButton
        Me.radHalfSiblings_Ho = New System.Windows.Forms.RadioButton
        Me.radFullSiblings_Ho = New System.Windows.Forms.RadioButton
        Me.radUnrelated_Ho = New System.Windows.Forms.RadioButton
        Me.groupAlternative = New System.Windows.Forms.GroupBox
        Me.radParentOffspring_Ha = New System.Windows.Forms.RadioButton
        Me.radHalfSiblings_Ha = New System.Windows.Forms.RadioButton
        Me.radFullSiblings_Ha = New System.Windows.Forms.RadioButton
        Me.radUnrelated_Ha = New System.Windows.Forms.RadioButton
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.groupNull.SuspendLayout()
        Me.groupAlternative.SuspendLayout()
        Me.SuspendLayout()
        '
        'listInd1
        '
        Me.listInd1.Location = New System.Drawing.Point(16, 160)
        Me.listInd1.Name = "listInd1"
        Me.listInd1.Size = New System.Drawing.Size(160, 277)
        Me.listInd1.TabIndex = 0
        '
        'listInd2
        '
        Me.listInd2.Location = New System.Drawing.Point(200, 160)
        Me.listInd2.Name = "listInd2"
        Me.listInd2.Size = New System.Drawing.Size(160, 277)
        Me.listInd2.TabIndex = 1
        '
        'groupNull
        '
        Me.groupNull.Controls.AddRange(New System.Windows.Forms.Control() {Me.radParentOffspring_Ho, Me.radHalfSiblings_Ho, Me.radFullSiblings_Ho, Me.radUnrelated_Ho})
        Me.groupNull.Location = New System.Drawing.Point(392, 160)
        Me.groupNull.Name = "groupNull"
        Me.groupNull.Size = New System.Drawing.Size(160, 128)
        Me.groupNull.TabIndex = 2
        Me.groupNull.TabStop = False
        Me.groupNull.Text = "Putative Relationship"
        '
        'radParentOffspring_Ho
        '
        Me.radParentOffspring_Ho.Location = New System.Drawing.Point(24, 96)
        Me.radParentOffspring_Ho.Name = "radParentOffspring_Ho"
        Me.radParentOffspring_Ho.Size = New System.Drawing.Size(110, 16)
        Me.radParentOffspring_Ho.TabIndex = 3
        Me.radParentOffspring_Ho.Text = "ParentOffspring"
        '
        'radHalfSiblings_Ho
        '
        Me.radHalfSiblings_Ho.Location = New System.Drawing.Point(24, 48)
        Me.radHalfSiblings_Ho.Name = "radHalfSiblings_Ho"
        Me.radHalfSiblings_Ho.Size = New System.Drawing.Size(100, 16)
        Me.radHalfSiblings_Ho.TabIndex = 2
        Me.radHalfSiblings_Ho.Text = "Half siblings"
        '
        'radFullSiblings_Ho
        '
        Me.radFullSiblings_Ho.Location = New System.Drawing.Point(24, 72)
        Me.radFullSiblings_Ho.Name = "radFullSiblings_Ho"
        Me.radFullSiblings_Ho.Size = New System.Drawing.Size(100, 16)
        Me.radFullSiblings_Ho.TabIndex = 1
        Me.radFullSiblings_Ho.Text = "Full siblings"
        '
        'radUnrelated_Ho
        '
        Me.radUnrelated_Ho.Location = New System.Drawing.Point(24, 24)
        Me.radUnrelated_Ho.Name = "radUnrelated_Ho"
        Me.radUnrelated_Ho.Size = New System.Drawing.Size(100, 16)
        Me.radUnrelated_Ho.TabIndex = 0
        Me.radUnrelated_Ho.Text = "Unrelated"
        '
        'groupAlternative
        '
        Me.groupAlternative.Controls.AddRange(New System.Windows.Forms.Control() {Me.radParentOffspring_Ha, Me.radHalfSiblings_Ha, Me.radFullSiblings_Ha, Me.radUnrelated_Ha})
        Me.groupAlternative.Location = New System.Drawing.Point(392, 304)
        Me.groupAlternative.Name = "groupAlternative"
        Me.groupAlternative.Size = New System.Drawing.Size(160, 128)
        Me.groupAlternative.TabIndex = 3
        Me.groupAlternative.TabStop = False
        Me.groupAlternative.Text = "Alternative Relationship"
        '
        'radParentOffspring_Ha
        '
        Me.radParentOffspring_Ha.Location = New System.Drawing.Point(24, 96)
        Me.radParentOffspring_Ha.Name = "radParentOffspring_Ha"
        Me.radParentOffspring_Ha.Size = New System.Drawing.Size(110, 16)
        Me.radParentOffspring_Ha.TabIndex = 3
        Me.radParentOffspring_Ha.Text = "ParentOffspring"
        '
        'radHalfSiblings_Ha
        '
        Me.radHalfSiblings_Ha.Location = New System.Drawing.Point(24, 48)
        Me.radHalfSiblings_Ha.Name = "radHalfSiblings_Ha"
        Me.radHalfSiblings_Ha.Size = New System.Drawing.Size(110, 16)
        Me.radHalfSiblings_Ha.TabIndex = 2
        Me.radHalfSiblings_Ha.Text = "Half siblings"
        '
        'radFullSiblings_Ha
        '
        Me.radFullSiblings_Ha.Location = New System.Drawing.Point(24, 72)
        Me.radFullSiblings_Ha.Name = "radFullSiblings_Ha"
        Me.radFullSiblings_Ha.Size = New System.Drawing.Size(110, 16)
        Me.radFullSiblings_Ha.TabIndex = 1
        Me.radFullSiblings_Ha.Text = "Full siblings"
        '
        'radUnrelated_Ha
        '
        Me.radUnrelated_Ha.Location = New System.Drawing.Point(24, 24)
        Me.radUnrelated_Ha.Name = "radUnrelated_Ha"
        Me.radUnrelated_Ha.Size = New System.Drawing.Size(110, 16)
        Me.radUnrelated_Ha.TabIndex = 0
        Me.radUnrelated_Ha.Text = "Unrelated"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(472, 16)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 40)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(472, 96)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(72, 40)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 128)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 23)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Individual #1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(200, 128)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 23)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Individual #2"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(16, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(344, 24)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Instructions"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(24, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(344, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "1. Select the individuals to compare."
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(24, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(344, 32)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "2. Select the PUTATIVE relationship between the individuals. This typically is the" & _
            " relationship that you wish to establish as true."
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(24, 96)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(344, 32)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "3. Select the ALTERNATIVE relationship between the individuals. This typically is " & _
            "the relationship you want to reject"
        '
        'frmRelatednessHypothesisTest
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(576, 453)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label6, Me.Label5, Me.Label4, Me.Label3, Me.Label2, Me.Label1, Me.cmdCancel, Me.cmdOK, Me.groupAlternative, Me.groupNull, Me.listInd2, Me.listInd1})
        Me.MaximumSize = New System.Drawing.Size(584, 480)
        Me.MinimumSize = New System.Drawing.Size(584, 456)
        Me.Name = "frmRelatednessHypothesisTest"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Likelihood Ratio Test"
        Me.groupNull.ResumeLayout(False)
        Me.groupAlternative.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
