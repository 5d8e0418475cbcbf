''' <summary>
''' The print sheet of set 3; Form12 holds its controls and code.
''' </summary>
Public Class Form32
    Inherits Form12

End Class
