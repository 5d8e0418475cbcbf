''' <summary>
''' Each answer sheet FormX3 copies the slots of its set FormX1 and draws every problem's answer in
''' that problem's place. Changing one slot that a problem's answer reads must change the sheet in
''' that problem's place, and nowhere else.
''' </summary>
Public Class AnswerSheetTests
    ''' <summary>
    ''' The slots each problem reads, problems split by "|": k for monkota, s for monkotas.
    ''' </summary>
    <Theory>
    <InlineData(1, "k1,k2|k3,k4|k5|k6|k7|k8")>
    <InlineData(2, "s1,s2|s3,s4|s5,s6|k1|k2|s7")>
    <InlineData(3, "s1|k1|k2,k3,k4|k5,k6,k7|s2|s3")>
    <InlineData(6, "s1|s2,s3,s4|s5,s6,s7|s8,s9,s10|s11,s12,s13|s14,s15,s16")>
    Sub SheetShowsEachAnswerInItsProblemsPlace(ByVal kumi As Integer, ByVal slots As String)
        Dim setForm As Form = Ui.Form("Form" & kumi & "1")
        Ui.Click(setForm, "Button8")
        Dim kota() As Integer = CType(CallByName(setForm, "monkota", CallType.Get), Integer())
        Dim kotas() As String = CType(CallByName(setForm, "monkotas", CallType.Get), String())
        ' Where each problem's answer stands in PictureBox1's image (img3 scaled 0.6 by 0.75).
        Dim centres As New List(Of PointF)
        For p As Integer = 0 To 5
            If kumi = 6 Then
                centres.Add(New PointF(300, (32 + 50 * p) * 0.75F))
            Else
                centres.Add(New PointF((150 + 300 * (p Mod 3)) * 0.6F, (32 + 40 * (p \ 3)) * 0.75F))
            End If
        Next

        Dim before As Bitmap = Sheet(kumi)
        Dim problems() As String = slots.Split("|"c)
        For p As Integer = 1 To 6
            For Each slot As String In problems(p - 1).Split(","c)
                Dim i As Integer = CInt(slot.Substring(1))
                Dim keep As Integer = kota(i)
                Dim keeps As String = kotas(i)
                If slot(0) = "k"c Then
                    kota(i) = kota(i) + 1
                Else
                    kotas(i) = kotas(i) & "7"
                End If
                Dim after As Bitmap = Sheet(kumi)
                kota(i) = keep
                kotas(i) = keeps
                Assert.Equal(p, Changed(before, after, centres))
            Next
        Next
        setForm.Close()
    End Sub

    <Fact>
    Sub Set6SheetKeepsItsPrintButtonInView()
        Dim setForm As Form = Ui.Form("Form61")
        Ui.Click(setForm, "Button8")
        Dim frm As Form = Ui.Form("Form63")
        Dim print As Rectangle = frm.Controls("Button1").Bounds
        Assert.True(frm.ClientRectangle.Contains(print), frm.ClientSize.ToString & " " & print.ToString)
        setForm.Close()
    End Sub

    ''' <summary>
    ''' Opens the answer sheet afresh, as 6題印刷 does, and copies its picture.
    ''' </summary>
    Private Function Sheet(ByVal kumi As Integer) As Bitmap
        Ui.Form("Form" & kumi & "3").Close()
        Dim frm As Form = Ui.Form("Form" & kumi & "3")
        frm.Show()
        Return New Bitmap(CType(frm.Controls("PictureBox1"), PictureBox).Image)
    End Function

    ''' <summary>
    ''' The problem whose place lies nearest the centre of the pixels that differ; 0 if none do.
    ''' </summary>
    Private Function Changed(ByVal a As Bitmap, ByVal b As Bitmap, ByVal centres As List(Of PointF)) As Integer
        Dim n As Integer = 0
        Dim sx, sy As Double
        For y As Integer = 0 To 299
            For x As Integer = 0 To 599
                If a.GetPixel(x, y) <> b.GetPixel(x, y) Then
                    n = n + 1
                    sx = sx + x
                    sy = sy + y
                End If
            Next
        Next
        If n = 0 Then
            Return 0
        End If
        Dim best As Integer = 0
        Dim bestd As Double = Double.MaxValue
        For p As Integer = 0 To 5
            Dim d As Double = (centres(p).X - sx / n) ^ 2 + (centres(p).Y - sy / n) ^ 2
            If d < bestd Then
                bestd = d
                best = p + 1
            End If
        Next
        Return best
    End Function
End Class
