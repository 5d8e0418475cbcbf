''' <summary>
''' The hint page that ヒント opens for set 4, problem 5. Form14 holds its labels.
''' </summary>
Public Class Form47
    Inherits Form14

    Public Sub New()
        Text = "三角形に内接する円の半径"
        Label1.Text = Text
        Label2.Text = "頂点から底辺に垂線をひき，三平方の定理を2回使って高さ h を求める。" & vbCrLf &
            "面積 S＝½×底辺×h，また円の半径を r とすると S＝½r(3辺の和)　→　r＝2S÷(3辺の和)"
    End Sub
End Class
