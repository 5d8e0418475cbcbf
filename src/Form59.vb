''' <summary>
''' The hint page that ヒント opens for set 5, problem 6, and set 6, problem 6. Form14 holds its labels.
''' </summary>
Public Class Form59
    Inherits Form14

    Public Sub New()
        Text = "円錐台"
        Label1.Text = Text
        Label2.Text = "円錐台は，大きな円錐から相似な小さな円錐を切り取った立体。" & vbCrLf &
            "軸を通る断面は台形：母線²＝高さ²＋(下の底面の半径－上の底面の半径)²" & vbCrLf &
            "体積＝大きな円錐－小さな円錐"
    End Sub
End Class
