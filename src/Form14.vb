''' <summary>
''' The hint page that ヒント opens for every problem of sets 1, 2 and 3. The other hint pages
''' inherit its title label (Label1) and its label of hint lines (Label2).
''' </summary>
Public Class Form14

End Class
