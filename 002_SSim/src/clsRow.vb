''' <summary>
''' Stores one row's fin-pitch correlations and interpolates j and f linearly in fin pitch. The
''' table constructor fills FinPitch from parallel j and f arrays, one entry per row, with the pitch
''' in column 0 and four coefficients in columns 1 to 4. rj and rf then bracket the requested pitch
''' between two adjacent entries and blend their clsCorr results.
''' </summary>
Public Class clsRow
    Public FinPitch(3) As clsCorr    '핀피치별 상관식 
    Public Sub New(ByVal j_Arr As Object(,), ByVal f_Arr As Object(,))    '핀피치 3개 상관식
        Dim CorrNum As Integer = j_Arr.GetUpperBound(0)
        ReDim Preserve FinPitch(CorrNum)
        For i As Integer = 0 To j_Arr.GetUpperBound(0)
            FinPitch(i) = New clsCorr
            With FinPitch(i)
                ' The pitch is divided by 1000 on storage, so a table value of 1.5 becomes 0.0015,
                ' and sf must use that same scale.
                .Value = Val(j_Arr(i, 0)) / 1000
                .c(0) = j_Arr(i, 1)
                .c(1) = j_Arr(i, 2)
                .c(2) = j_Arr(i, 3)
                .c(3) = j_Arr(i, 4)
                .d(0) = f_Arr(i, 1)
                .d(1) = f_Arr(i, 2)
                .d(2) = f_Arr(i, 3)
                .d(3) = f_Arr(i, 4)
            End With
        Next
    End Sub
    Public Sub New()
    End Sub
    '상관식에 따른 j값 출력
    Public Function rj(ByVal Re As Double, ByVal sf As Double) As Double   'Re, 핀피치
        Dim MaxIndex As Integer = FinPitch.GetUpperBound(0)
        Dim SelIndex As Integer = 1
        Dim i As Integer
        For i = SelIndex To MaxIndex
            If sf <= FinPitch(i).Value Then
                Exit For
            End If
        Next
        ' Entries must ascend in Value, with at least two present. With values 0.0012, 0.0015,
        ' 0.0018 and sf 0.0016, i stops at 2 and the result lies one third of the way from entry 1
        ' to entry 2. An sf beyond the last pitch clamps to the last pair and extrapolates.
        SelIndex = Math.Min(i, MaxIndex)
        Dim pitch1, pitch2, j1, j2 As Double
        pitch1 = FinPitch(SelIndex - 1).Value
        pitch2 = FinPitch(SelIndex).Value
        j1 = FinPitch(SelIndex - 1).rj(Re)
        j2 = FinPitch(SelIndex).rj(Re)
        Dim Res As Double = j1 + (j2 - j1) * (sf - pitch1) / (pitch2 - pitch1)
        Return Res
    End Function
    Public Function rf(ByVal Re As Double, ByVal sf As Double) As Double
        Dim MaxIndex As Integer = FinPitch.GetUpperBound(0)
        Dim SelIndex As Integer = 1
        Dim i As Integer
        For i = SelIndex To MaxIndex
            If sf <= FinPitch(i).Value Then
                Exit For
            End If
        Next
        SelIndex = Math.Min(i, MaxIndex)
        Dim pitch1, pitch2, f1, f2 As Double
        pitch1 = FinPitch(SelIndex - 1).Value
        pitch2 = FinPitch(SelIndex).Value
        f1 = FinPitch(SelIndex - 1).rf(Re)
        f2 = FinPitch(SelIndex).rf(Re)
        Dim Res As Double = f1 + (f2 - f1) * (sf - pitch1) / (pitch2 - pitch1)
        Return Res
    End Function
End Class
