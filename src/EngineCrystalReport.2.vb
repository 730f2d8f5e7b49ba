''' <summary>
''' This declaration adds no members of its own.
''' </summary>
Partial Public Class EngineCrystalReport
End Class
