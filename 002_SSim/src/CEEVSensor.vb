''' <summary>
''' Subclass of CItem that adds no members of its own.
''' </summary>
Public Class CEEVSensor : Inherits CItem

End Class
