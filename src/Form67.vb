''' <summary>
''' The hint page that ヒント opens for set 6, problem 5, and set 7, problem 4. Form14 holds its labels.
''' </summary>
Public Class Form67
    Inherits Form14

    Public Sub New()
        Text = "円錐の展開図"
        Label1.Text = Text
        Label2.Text = "底面の半径をrとすると，おうぎ形の弧の長さ＝底面の円周（2πr）。" & vbCrLf &
            "中心角＝360°×r÷母線，側面積＝π×r×母線。" & vbCrLf &
            "側面上の2点の最短距離は，展開図のおうぎ形の中の線分。"
    End Sub
End Class
