Imports System.Xml.Serialization

Public Class clsCorr
    Public Value As Double    '핀피치
    Public c(3) As Double
    Public d(3) As Double
    'c 상수에 따라 j값을 출력해준다.
    Public Function rj(ByVal Re As Double) As Double
        Dim sum As Double = c(0) + c(1) / Re + c(2) / Re ^ 0.5 + c(3) / Re ^ 0.2
        Return sum
    End Function
    'd 상수에 따라 f값을 출력한다.
    Public Function rf(ByVal Re As Double) As Double
        Dim sum As Double = d(0) + d(1) / Re + d(2) / Re ^ 0.5 + d(3) / Re ^ 0.2
        Return sum
    End Function
End Class
