''' <summary>
''' The hint page that ヒント opens for set 7, problem 6. Form14 holds its labels.
''' </summary>
Public Class Form79
    Inherits Form14

    Public Sub New()
        Text = "長方形の折り返し(2)"
        Label1.Text = Text
        Label2.Text = "折り目は対角線 BD の垂直二等分線。折り目と辺ABの交点をEとすると ED＝EB＝x。" & vbCrLf &
            "直角三角形で x²＝(AB－x)²＋AD²。" & vbCrLf &
            "四角形の面積を2通りに表して y を求める。"
    End Sub
End Class
