''' <summary>
''' The hint page that ヒント opens for set 5, problem 2. Form14 holds its labels.
''' </summary>
Public Class Form55
    Inherits Form14

    Public Sub New()
        Text = "正四角錐の高さ・表面積・体積"
        Label1.Text = Text
        Label2.Text = "底面の正方形の中心から頂点までは 1辺×√2÷2。" & vbCrLf &
            "高さ²＝(側面の辺)²－(中心から頂点まで)²" & vbCrLf &
            "表面積＝底面積＋側面の三角形4つ，体積＝⅓×底面積×高さ"
    End Sub
End Class
