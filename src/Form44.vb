''' <summary>
''' The hint page that ヒント opens for set 4, problems 1 and 3. Form14 holds its labels.
''' </summary>
Public Class Form44
    Inherits Form14

    Public Sub New()
        Text = "円の接線の長さ"
        Label1.Text = Text
        Label2.Text = "円の接線は，接点を通る半径に垂直である。" & vbCrLf &
            "円外の1点からその円にひいた2つの接線の長さは等しい。" & vbCrLf &
            "中心・接点・円外の点で直角三角形：(中心までの距離)²＝(半径)²＋(接線)²"
    End Sub
End Class
