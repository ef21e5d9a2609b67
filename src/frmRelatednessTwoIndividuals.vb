''' <summary>
''' A dialog for choosing two individuals from two lists, whose public fields the caller reads after
''' it closes. Loading selects the first entry in each list, so Ind1 and Ind2 start at 0 through the
''' selection handlers. The fields hold list indexes, not identifiers. OK sets blnOK and clears
''' blnCancel, Cancel does the reverse, and both buttons close the form.
''' </summary>
Public Class frmRelatednessTwoIndividuals
    Public blnOK As Boolean
    Public blnCancel As Boolean
    Public Ind1 As Integer
    Public Ind2 As Integer

    Private Sub frmRelatednessTwoIndividuals_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        listInd1.SelectedIndex = 0
        listInd2.SelectedIndex = 0
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        blnOK = True
        blnCancel = False
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        blnOK = False
        blnCancel = True
        Me.Close()
    End Sub

    Private Sub listInd1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles listInd1.SelectedIndexChanged
        Ind1 = listInd1.SelectedIndex
    End Sub

    Private Sub listInd2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles listInd2.SelectedIndexChanged
        Ind2 = listInd2.SelectedIndex
    End Sub
End Class
