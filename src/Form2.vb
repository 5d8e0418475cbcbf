''' <summary>
''' The proof page that every set's 三平方の定理の証明 opens: a square of side a + b holding four
''' copies of the right triangle with legs a and b, and the tilted square of side c inside them.
''' </summary>
Public Class Form2
    Dim img As New Bitmap(400, 400)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim fntcc As New Font("Times New Roman", 23, FontStyle.Italic)
    Dim pen2b As New Pen(Color.Black, 2)

    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' a = 3 and b = 4 units of 50 px; o is the margin.
        Dim a As Integer = 150
        Dim b As Integer = 200
        Dim o As Integer = 25
        Dim s As Integer = a + b
        Dim naka() As Point = {New Point(o + a, o), New Point(o + s, o + a), New Point(o + b, o + s), New Point(o, o + b)}

        g.FillRectangle(Brushes.White, 0, 0, 400, 400)
        g.FillPolygon(Brushes.LightCyan, naka)
        g.DrawRectangle(pen2b, o, o, s, s)
        g.DrawPolygon(pen2b, naka)

        ' Each side of the outer square is cut into a and b; each side of the inner square is c.
        g.DrawString("a", fntcc, Brushes.Black, o + a \ 2 - 8, 0)
        g.DrawString("b", fntcc, Brushes.Black, o + a + b \ 2 - 8, 0)
        g.DrawString("a", fntcc, Brushes.Black, o + s, o + a \ 2 - 15)
        g.DrawString("b", fntcc, Brushes.Black, o + s, o + a + b \ 2 - 15)
        g.DrawString("a", fntcc, Brushes.Black, o + b + a \ 2 - 8, o + s - 5)
        g.DrawString("b", fntcc, Brushes.Black, o + b \ 2 - 8, o + s - 5)
        g.DrawString("a", fntcc, Brushes.Black, 0, o + b + a \ 2 - 15)
        g.DrawString("b", fntcc, Brushes.Black, 0, o + b \ 2 - 15)
        For i As Integer = 0 To 3
            Dim p As Point = naka(i)
            Dim q As Point = naka((i + 1) Mod 4)
            ' The label sits a little inside the inner square, between the side's midpoint and the centre.
            Dim cx As Integer = ((p.X + q.X) * 2 + o + s \ 2) \ 5
            Dim cy As Integer = ((p.Y + q.Y) * 2 + o + s \ 2) \ 5
            g.DrawString("c", fntcc, Brushes.Black, cx - 8, cy - 15)
        Next
        PictureBox1.Image = img
    End Sub
End Class
