''' <summary>
''' A numeric record of public fields only; CXNode keeps a list of these in Pipes.
''' </summary>
Public Class CXPipe
    Public diameter_inlet As Double
    Public diameter_outlet As Double
    Public length As Double
    Public thickness As Double
    Public volume As Double
    Public rho As Double
    Public refcharge As Double
    Public refratio As Double
End Class
