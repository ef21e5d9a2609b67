''' <summary>
''' Defines four kinds of kinship between individuals and turns each one into a display string that
''' matches its member name. A value outside the four matches no case, so the function returns
''' Nothing.
''' </summary>
Public Module RelationshipEnum
    Enum Relationship
        Unrelated
        HalfSibs
        FullSibs
        ParentOffspring
    End Enum

    Function RelationshipName(ByVal R As Relationship) As String
        Select Case R
            Case Relationship.Unrelated
                Return "Unrelated"
            Case Relationship.HalfSibs
                Return "HalfSibs"
            Case Relationship.FullSibs
                Return "FullSibs"
            Case Relationship.ParentOffspring
                Return "ParentOffspring"
        End Select
    End Function
End Module
