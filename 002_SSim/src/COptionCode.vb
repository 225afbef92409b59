''' <summary>
''' Builds four dash-joined groups, each made of a leading digit from 0 to 3 followed by the
''' unpadded hex of five Seg entries: 2–6, 8–12, 14–18 and 20–24. Entries 0, 1, 7, 13 and 19 are not
''' printed.
''' </summary>
Public Class COptionCode
    Public Seg(24) As UInt16
    Public Overrides Function ToString() As String
        Dim ret1 As String = String.Format("0{0}{1}{2}{3}{4}", Hex(Seg(2)), Hex(Seg(3)), Hex(Seg(4)), Hex(Seg(5)), Hex(Seg(6)))
        Dim ret2 As String = String.Format("1{0}{1}{2}{3}{4}", Hex(Seg(8)), Hex(Seg(9)), Hex(Seg(10)), Hex(Seg(11)), Hex(Seg(12)))
        Dim ret3 As String = String.Format("2{0}{1}{2}{3}{4}", Hex(Seg(14)), Hex(Seg(15)), Hex(Seg(16)), Hex(Seg(17)), Hex(Seg(18)))
        Dim ret4 As String = String.Format("3{0}{1}{2}{3}{4}", Hex(Seg(20)), Hex(Seg(21)), Hex(Seg(22)), Hex(Seg(23)), Hex(Seg(24)))

        Return ret1 & "-" & ret2 & "-" & ret3 & "-" & ret4
    End Function
End Class
