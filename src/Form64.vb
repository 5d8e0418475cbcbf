''' <summary>
''' The hint page that ヒント opens for set 6, problem 1. Form14 holds its labels.
''' </summary>
Public Class Form64
    Inherits Form14

    Public Sub New()
        Text = "直方体の表面上の最短距離"
        Label1.Text = Text
        Label2.Text = "通る2つの面を展開図に開くと，最短のコースは展開図上の線分になる。" & vbCrLf &
            "図の2つのコースの長さを三平方の定理で求め，短いほうが答え。"
    End Sub
End Class
