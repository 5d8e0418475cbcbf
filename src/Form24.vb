''' <summary>
''' The hint page that ヒント opens for set 2, problems 3 and 4. Form14 holds its labels.
''' </summary>
Public Class Form24
    Inherits Form14

    Public Sub New()
        Text = "斜辺が共通な2つの直角三角形"
        Label1.Text = Text
        Label2.Text = "直角でない2つの頂点を結ぶ線をひくと，2つの直角三角形の共通な斜辺になる。" & vbCrLf &
            "2辺がわかっている直角三角形の2辺をa，b，もう一方の三角形のわかっている辺をcとすると" & vbCrLf &
            "(その線)²＝a²＋b²＝c²＋x²　だから　x²＝a²＋b²－c²"
    End Sub
End Class
