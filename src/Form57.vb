''' <summary>
''' The hint page that ヒント opens for set 5, problem 4. Form14 holds its labels.
''' </summary>
Public Class Form57
    Inherits Form14

    Public Sub New()
        Text = "正六角錐"
        Label1.Text = Text
        Label2.Text = "正六角形は6つの正三角形に分けられ，中心から頂点までは1辺と等しい。" & vbCrLf &
            "高さ²＝(側面の辺)²－(1辺)²" & vbCrLf &
            "底面積＝6×(√3/4)×(1辺)²，体積＝⅓×底面積×高さ"
    End Sub
End Class
