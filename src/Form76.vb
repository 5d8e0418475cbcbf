''' <summary>
''' The hint page that ヒント opens for set 7, problem 3. Form14 holds its labels.
''' </summary>
Public Class Form76
    Inherits Form14

    Public Sub New()
        Text = "立方体の対角線と球"
        Label1.Text = Text
        Label2.Text = "1辺aの立方体の対角線は √3a。" & vbCrLf &
            "3つの面に接する半径 r の球では，頂点から中心までが √3r。" & vbCrLf &
            "対角線DF＝√3r＋2r＋√3r として r を求める。"
    End Sub
End Class
