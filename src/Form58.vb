''' <summary>
''' The hint page that ヒント opens for set 5, problem 5. Form14 holds its labels.
''' </summary>
Public Class Form58
    Inherits Form14

    Public Sub New()
        Text = "円錐の高さ・表面積・体積"
        Label1.Text = Text
        Label2.Text = "高さ x，半径 r，母線 ℓ の間に x²＋r²＝ℓ²。" & vbCrLf &
            "側面積＝πrℓ，表面積＝πr²＋πrℓ，体積＝⅓πr²x"
    End Sub
End Class
