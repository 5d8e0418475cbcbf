''' <summary>
''' The answer sheet of set 2; Form13 holds its controls and drawing code.
''' </summary>
Public Class Form23
    Inherits Form13

    ''' <summary>
    ''' Copies slots 1 to 20 from Form21 and draws each answer as Form21's 答え shows it.
    ''' </summary>
    Protected Overrides Sub Kaku()
        Dim xx As Integer
        For i As Integer = 1 To 20
            monkota(i) = Form21.monkota(i)
            monkotas(i) = Form21.monkotas(i)
        Next

        xx = 20
        g3.DrawString("１．", fnt, Brushes.Black, 0, xx)
        gyou23(50, xx - 13, "x=" & monkotas(1) & monkotas(2) & "@cm@", 15)

        g3.DrawString("２．", fnt, Brushes.Black, 300, xx)
        gyou23(350, xx - 13, "x=" & monkotas(3) & monkotas(4) & "@cm@", 15)

        g3.DrawString("３．", fnt, Brushes.Black, 600, xx)
        gyou23(650, xx - 13, "x=" & monkotas(5) & monkotas(6) & "@cm@", 15)

        xx = 60
        g3.DrawString("４．", fnt, Brushes.Black, 0, xx)
        gyou23(50, xx - 13, "x=" & monkota(1) & "@cm@", 15)

        g3.DrawString("５．", fnt, Brushes.Black, 300, xx)
        gyou23(350, xx - 13, "x=" & monkota(2) & "@cm@", 15)

        g3.DrawString("６．", fnt, Brushes.Black, 600, xx)
        gyou23(650, xx - 13, "x=" & monkotas(7) & "@cm@", 15)
    End Sub
End Class
