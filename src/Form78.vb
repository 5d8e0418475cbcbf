''' <summary>
''' The hint page that ヒント opens for set 7, problem 5. Form14 holds its labels.
''' </summary>
Public Class Form78
    Inherits Form14

    Public Sub New()
        Text = "長方形の折り返し(1)"
        Label1.Text = Text
        Label2.Text = "折り返した辺の長さは等しい。" & vbCrLf &
            "折り返してできた直角三角形で三平方の定理を使い，x の方程式をつくる。"
    End Sub
End Class
