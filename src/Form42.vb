''' <summary>
''' The print sheet of set 4; Form12 holds its controls and code.
''' </summary>
Public Class Form42
    Inherits Form12

End Class
