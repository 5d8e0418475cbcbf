''' <summary>
''' The hint page that ヒント opens for set 5, problem 1. Form14 holds its labels.
''' </summary>
Public Class Form54
    Inherits Form14

    Public Sub New()
        Text = "直方体の対角線"
        Label1.Text = Text
        Label2.Text = "縦a，横b，高さcの直方体の対角線は √(a²＋b²＋c²)。" & vbCrLf &
            "底面の対角線の2乗 a²＋b² を求め，高さとでもう一度三平方の定理を使う。"
    End Sub
End Class
