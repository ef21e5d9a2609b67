''' <summary>
''' A dialog that collects two individuals and a null (Ho) and alternative (Ha) relationship for a
''' relatedness hypothesis test. It exposes these choices through public fields for the caller to
''' read after the form closes. Change handlers on the two lists and the two radio-button groups
''' copy each selection into Ind1, Ind2, Ho and Ha as the user changes it. Load chooses starting
''' selections, and OK or Cancel records which button closed the form. Callers should check blnOK
''' before using the other fields.
''' </summary>
Public Class frmRelatednessHypothesisTest

    ''' <summary>
    ''' Only the OK and Cancel buttons set blnOK and blnCancel, always as an opposite pair, so
    ''' closing the form any other way leaves both at their prior values, which are False on a new
    ''' form.
    ''' </summary>
    Public blnOK As Boolean
    Public blnCancel As Boolean
    Public Ind1 As Integer
    Public Ind2 As Integer
    Public Ho As RelationshipEnum.Relationship
    Public Ha As RelationshipEnum.Relationship

    Private Sub frmRelatednessHypothesisTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Setting index 0 raises SelectedIndexChanged, which sets Ind1 and Ind2 to 0; each list
        ' needs at least one item, or this line throws.
        listInd1.SelectedIndex = 0
        listInd2.SelectedIndex = 0
        radUnrelated_Ho.Select()
        radParentOffspring_Ha.Select()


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

    Private Sub radUnrelated_Ho_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radUnrelated_Ho.CheckedChanged
        ' Each Ho handler maps its radio button to one Relationship value; the Ha handlers below
        ' do the same for the alternative group.
        Ho = RelationshipEnum.Relationship.Unrelated
    End Sub

    Private Sub radHalfSiblings_Ho_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radHalfSiblings_Ho.CheckedChanged
        Ho = RelationshipEnum.Relationship.HalfSibs
    End Sub

    Private Sub radFullSiblings_Ho_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radFullSiblings_Ho.CheckedChanged
        Ho = RelationshipEnum.Relationship.FullSibs
    End Sub

    Private Sub radParentOffspring_Ho_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radParentOffspring_Ho.CheckedChanged
        Ho = RelationshipEnum.Relationship.ParentOffspring
    End Sub

    Private Sub radUnrelated_Ha_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radUnrelated_Ha.CheckedChanged
        Ha = RelationshipEnum.Relationship.Unrelated
    End Sub

    Private Sub radHalfSiblings_Ha_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radHalfSiblings_Ha.CheckedChanged
        Ha = RelationshipEnum.Relationship.HalfSibs

    End Sub

    Private Sub radFullSiblings_Ha_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radFullSiblings_Ha.CheckedChanged
        Ha = RelationshipEnum.Relationship.FullSibs
    End Sub

    Private Sub radParentOffspring_Ha_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radParentOffspring_Ha.CheckedChanged
        Ha = RelationshipEnum.Relationship.ParentOffspring

    End Sub

    Private Sub listInd1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles listInd1.SelectedIndexChanged
        ' Ind1 stores the list position, not the item's value, and becomes -1 if the selection is
        ' cleared.
        Ind1 = listInd1.SelectedIndex
    End Sub

    Private Sub listInd2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles listInd2.SelectedIndexChanged
        Ind2 = listInd2.SelectedIndex
    End Sub

    Private Sub groupNull_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles groupNull.Enter

    End Sub
End Class
