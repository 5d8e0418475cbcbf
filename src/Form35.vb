''' <summary>
''' The hint page that ヒント opens for set 3, problem 4. Form14 holds its labels.
''' </summary>
Public Class Form35
    Inherits Form14

    Public Sub New()
        Text = "高さが三角形の外にあるとき"
        Label1.Text = Text
        Label2.Text = "底辺を延長し，頂点から延長線へ垂線（高さ）をひく。" & vbCrLf &
            "延長した部分を y とし，2つの直角三角形で高さ²を2通りに表して y を求める。" & vbCrLf &
            "(2辺a，bとその間の角C，向かい合う辺cの余弦定理 a²＋b²－2ab cosC＝c² と同じ関係)"
    End Sub
End Class
