Public Module mdlConst
    Public Const CPI As Double = 3.14159265358979
    ''' <summary>
    ''' Pa holds standard atmospheric pressure, not a pascal conversion factor.
    ''' </summary>
    Public Const Pa As Double = 101325.0#          '대기압[Pa]
    Public Const GRAV = 9.80665                     '중력 Acceleration[M/sec^2]
End Module
