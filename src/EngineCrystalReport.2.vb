''' <summary>
''' This declaration adds no members of its own.
''' </summary>
Public Class EngineCrystalReport
End Class
