''' <summary>
''' The answer sheet of set 3; Form13 holds its controls and drawing code.
''' </summary>
Public Class Form33
    Inherits Form13

    ''' <summary>
    ''' Copies slots 1 to 20 from Form31 and draws each answer as Form31's 答え shows it. Problem 4
    ''' is drawn before 5 and 6, since its ruto1 strip reaches under them.
    ''' </summary>
    Protected Overrides Sub Kaku()
        Dim xx, bb As Integer
        For i As Integer = 1 To 20
            monkota(i) = Form31.monkota(i)
            monkotas(i) = Form31.monkotas(i)
        Next

        xx = 20
        g3.DrawString("１．", fnt, Brushes.Black, 0, xx)
        gyou23(50, xx - 13, "x=" & monkotas(1) & "@cm@", 15)

        g3.DrawString("２．", fnt, Brushes.Black, 300, xx)
        gyou23(350, xx - 13, "x=" & monkota(1) & "@cm@", 15)

        g3.DrawString("３．", fnt, Brushes.Black, 600, xx)
        gyou23(650, xx - 13, "x=", 15)
        bb = ruto1(683, xx - 13, 0, 0, monkota(2), monkota(3), monkota(4))
        gyou23(683 + bb, xx - 13, "@cm@", 15)

        xx = 60
        g3.DrawString("４．", fnt, Brushes.Black, 0, xx)
        gyou23(50, xx - 13, "x=", 15)
        bb = ruto1(83, xx - 13, 0, 0, monkota(5), monkota(6), monkota(7))
        gyou23(83 + bb, xx - 13, "@cm@", 15)

        g3.DrawString("５．", fnt, Brushes.Black, 300, xx)
        gyou23(350, xx - 13, "x=" & monkotas(2) & "@cm@", 15)

        g3.DrawString("６．", fnt, Brushes.Black, 600, xx)
        gyou23(650, xx - 13, "x=" & monkotas(3) & "@cm@", 15)
    End Sub
End Class
