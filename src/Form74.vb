''' <summary>
''' The hint page that ヒント opens for set 7, problem 1. Form14 holds its labels.
''' </summary>
Public Class Form74
    Inherits Form14

    Public Sub New()
        Text = "立方体から切り取った三角錐"
        Label1.Text = Text
        Label2.Text = "三角錐C-BGDの3つの側面は直角二等辺三角形。" & vbCrLf &
            "立方体の1辺をaとすると，△BGDは1辺√2aの正三角形。" & vbCrLf &
            "体積を2通りに表して，△BGDを底面としたときの高さCIを求める。"
    End Sub
End Class
