''' <summary>
''' The hint page that ヒント opens for set 5, problem 3, and set 6, problem 3. Form14 holds its labels.
''' </summary>
Public Class Form56
    Inherits Form14

    Public Sub New()
        Text = "正三角錐と正三角形の重心"
        Label1.Text = Text
        Label2.Text = "頂点から底面にひいた垂線の足は，底面の正三角形の重心。" & vbCrLf &
            "重心は中線を2：1に分ける。1辺aの正三角形の中線は (√3/2)a。" & vbCrLf &
            "高さ²＝(側面の辺)²－(重心から頂点まで)²"
    End Sub
End Class
