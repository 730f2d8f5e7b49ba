' Declares an empty class with no members or behaviour of its own.
Option Explicit On
Option Strict On

Public Class EngineCrystalReport

End Class
