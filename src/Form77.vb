''' <summary>
''' The hint page that ヒント opens for set 7, problem 4. Form14 holds its labels.
''' </summary>
Public Class Form77
    Inherits Form14

    Public Sub New()
        Text = "円錐の側面上の最短距離"
        Label1.Text = Text
        Label2.Text = "最短距離は展開図上の線分AB。" & vbCrLf &
            "おうぎ形の中心をOとする。Bは反対側の点なので ∠AOB＝中心角÷2。" & vbCrLf &
            "180°なら∠AOB＝90°で三平方の定理，120°なら60°：Aから垂線をひいて30°・60°・90°の三角形を使う。"
    End Sub
End Class
