''' <summary>
''' The hint page that ヒント opens for set 3, problems 2 and 3. Form14 holds its labels.
''' </summary>
Public Class Form36
    Inherits Form14

    Public Sub New()
        Text = "2つの式から y を求める"
        Label1.Text = Text
        Label2.Text = "2通りに表した高さ²を等しいとおくと y² が消え，y の1次方程式になる。" & vbCrLf &
            "求めた y から高さを求める。" & vbCrLf &
            "例：辺13，15，底辺14 → y＝5，高さ12"
    End Sub
End Class
