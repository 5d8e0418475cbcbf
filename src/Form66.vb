''' <summary>
''' The hint page that ヒント opens for set 6, problem 4. Form14 holds its labels.
''' </summary>
Public Class Form66
    Inherits Form14

    Public Sub New()
        Text = "正六角錐と展開図"
        Label1.Text = Text
        Label2.Text = "側面の辺²＝高さ²＋(1辺)²。" & vbCrLf &
            "底面積＝6×(√3/4)×(1辺)²。" & vbCrLf &
            "AP＋PQ＋QB の最小値は，3つの側面を展開して A と B を結んだ線分。"
    End Sub
End Class
