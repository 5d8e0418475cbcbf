''' <summary>
''' The hint page that ヒント opens for set 6, problems 2 and 3. Form14 holds its labels.
''' </summary>
Public Class Form65
    Inherits Form14

    Public Sub New()
        Text = "正角錐の側面と展開図"
        Label1.Text = Text
        Label2.Text = "側面は二等辺三角形：側面の高さ＝√(辺²－(底辺÷2)²)。" & vbCrLf &
            "表面積＝底面積＋側面積。" & vbCrLf &
            "AP＋PB が最小になるのは，となり合う2つの側面を展開して A と B を線分で結んだとき。"
    End Sub
End Class
