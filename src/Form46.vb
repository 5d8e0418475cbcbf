''' <summary>
''' The hint page that ヒント opens for set 4, problem 4. Form14 holds its labels.
''' </summary>
Public Class Form46
    Inherits Form14

    Public Sub New()
        Text = "直角三角形に内接する円の半径"
        Label1.Text = Text
        Label2.Text = "直角をはさむ2辺をa，b，斜辺をc，円の半径をrとする。" & vbCrLf &
            "斜辺 c を三平方の定理で求める。" & vbCrLf &
            "面積で考える：½ab＝½r(a＋b＋c)　→　r＝ab÷(a＋b＋c)"
    End Sub
End Class
