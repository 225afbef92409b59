'Idu 정렬기준
Public Class IdComparer
    Implements IComparer(Of CIdUnit)
    ''' <summary>
    ''' Sorts ascending by Address. Units with equal addresses compare as 0, and List.Sort may leave
    ''' them in any relative order.
    ''' </summary>
    Function Compare(ByVal x As CIdUnit, ByVal y As CIdUnit) As Integer Implements IComparer(Of CIdUnit).Compare
        If x.Address = y.Address Then
            Return 0
        ElseIf x.Address > y.Address Then
            Return 1
        Else
            Return -1
        End If
    End Function
End Class
