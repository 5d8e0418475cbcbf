''' <summary>
''' The print sheet of set 2; Form12 holds its controls and code.
''' </summary>
Public Class Form22
    Inherits Form12

End Class
