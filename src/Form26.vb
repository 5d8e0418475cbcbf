''' <summary>
''' The hint page that ヒント opens for set 3, problem 5. Form14 holds its labels.
''' </summary>
Public Class Form26
    Inherits Form14

    Public Sub New()
        Text = "直径と円周角"
        Label1.Text = Text
        Label2.Text = "半円の弧に対する円周角は90°。" & vbCrLf &
            "直径の両端と円周上の点を結ぶと直角三角形ができ，直径が斜辺になる。"
    End Sub
End Class
