''' <summary>
''' The hint page that ヒント opens for set 3, problems 2 and 3. Form14 holds its labels.
''' </summary>
Public Class Form34
    Inherits Form14

    Public Sub New()
        Text = "高さで2つの直角三角形に分ける"
        Label1.Text = Text
        Label2.Text = "頂点から底辺に垂線（高さ）をひくと，直角三角形が2つできる。" & vbCrLf &
            "底辺を垂線の足で y と (底辺－y) に分け，2つの直角三角形で高さ²を2通りに表す。"
    End Sub
End Class
