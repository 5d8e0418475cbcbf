''' <summary>
''' The hint page that ヒント opens for set 7, problem 2. Form14 holds its labels.
''' </summary>
Public Class Form75
    Inherits Form14

    Public Sub New()
        Text = "正四角錐と内接する球"
        Label1.Text = Text
        Label2.Text = "高さと底面の1辺の半分で直角三角形：x²＝(高さ)²＋(底面の1辺÷2)²。" & vbCrLf &
            "頂点と底面の向かい合う2辺の中点を通る断面の二等辺三角形で考える。" & vbCrLf &
            "球の半径 r は，その二等辺三角形に内接する円の半径。"
    End Sub
End Class
