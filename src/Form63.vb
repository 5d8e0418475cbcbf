''' <summary>
''' The answer sheet of set 6; Form13 holds its controls and drawing code.
''' </summary>
Public Class Form63
    Inherits Form13

    ''' <summary>
    ''' Copies slots 1 to 20 from Form61 and draws the items that Form61's 答え shows, one row a
    ''' problem. Rows are 50 px apart so that stacked fractions do not touch the next row.
    ''' </summary>
    Protected Overrides Sub Kaku()
        Dim y As Integer
        For i As Integer = 1 To 20
            monkota(i) = Form61.monkota(i)
            monkotas(i) = Form61.monkotas(i)
        Next
        ' Six rows of img3 scaled by 0.75 need 240 px of PictureBox1.
        PictureBox1.Height = 240
        ClientSize = New Size(ClientSize.Width, 288)

        y = 20
        g3.DrawString("１．", fnt, Brushes.Black, 0, y)
        gyou23(50, y - 13, "x=" & monkotas(1) & "@cm@", 15)

        y = 70
        g3.DrawString("２．", fnt, Brushes.Black, 0, y)
        gyou23(50, y - 13, "x=" & monkotas(2) & "@cm@", 15)
        gyou23(250, y - 13, "表面積", 15)
        gyou23(350, y - 13, monkotas(3) & "(@cm@^)", 15)
        gyou23(660, y - 13, "AP+PB", 15)
        gyou23(800, y - 13, monkotas(4) & "(@cm@)", 15)

        y = 120
        g3.DrawString("３．", fnt, Brushes.Black, 0, y)
        gyou23(50, y - 13, "x=" & monkotas(5) & "@cm@", 15)
        gyou23(250, y - 13, "表面積", 15)
        gyou23(350, y - 13, monkotas(6) & "(@cm@^)", 15)
        gyou23(660, y - 13, "AP+PB", 15)
        gyou23(800, y - 13, monkotas(7) & "(@cm@)", 15)

        y = 170
        g3.DrawString("４．", fnt, Brushes.Black, 0, y)
        gyou23(50, y - 13, "x=" & monkotas(8) & "@cm@", 15)
        gyou23(250, y - 13, "表面積", 15)
        gyou23(350, y - 13, monkotas(9) & "(@cm@^)", 15)
        gyou23(660, y - 13, "AP+PQ+QB", 15)
        gyou23(800, y - 13, monkotas(10) & "(@cm@)", 15)

        y = 220
        g3.DrawString("５．", fnt, Brushes.Black, 0, y)
        gyou23(50, y - 13, "x=" & monkotas(11) & "@cm@", 15)
        gyou23(250, y - 13, "表面積", 15)
        gyou23(350, y - 13, monkotas(12) & "(@cm@^)", 15)
        gyou23(660, y - 13, "中心角", 15)
        gyou23(800, y - 13, monkotas(13) & "°", 15)

        y = 270
        g3.DrawString("６．", fnt, Brushes.Black, 0, y)
        gyou23(50, y - 13, "x=" & monkotas(14) & "@cm@", 15)
        gyou23(250, y - 13, "表面積", 15)
        gyou23(350, y - 13, monkotas(15) & "(@cm@^)", 15)
        gyou23(660, y - 13, "体積", 15)
        gyou23(800, y - 13, monkotas(16) & "(@cm@~)", 15)
    End Sub
End Class
