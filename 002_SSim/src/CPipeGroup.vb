''' <summary>
''' Holds only a CXNode reference in its public Item field.
''' </summary>
Public Class CPipeGroup
    Public Item As CXNode
End Class
