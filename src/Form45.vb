''' <summary>
''' The hint page that ヒント opens for set 4, problem 2. Form14 holds its labels.
''' </summary>
Public Class Form45
    Inherits Form14

    Public Sub New()
        Text = "円の弦の長さ"
        Label1.Text = Text
        Label2.Text = "中心から弦にひいた垂線は弦を2等分する。" & vbCrLf &
            "(弦の半分)²＝(半径)²－(中心から弦までの距離)²，弦＝2×(弦の半分)"
    End Sub
End Class
