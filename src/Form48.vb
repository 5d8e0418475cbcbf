''' <summary>
''' The hint page that ヒント opens for set 4, problem 6. Form14 holds its labels.
''' </summary>
Public Class Form48
    Inherits Form14

    Public Sub New()
        Text = "円錐の展開図"
        Label1.Text = Text
        Label2.Text = "おうぎ形の弧の長さ＝底面の円周。" & vbCrLf &
            "底面の半径＝母線×中心角÷360" & vbCrLf &
            "高さ²＝母線²－底面の半径²"
    End Sub
End Class
