''' <summary>
''' The print sheet of set 6; Form12 holds its controls and code.
''' </summary>
Public Class Form62
    Inherits Form12

End Class
