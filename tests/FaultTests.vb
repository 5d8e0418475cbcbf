Imports System.Reflection

''' <summary>
''' Answers that must match what the figure labels, fully simplified, grouped by set.
''' </summary>
Public Class FaultTests
    Private Shared Function SquareFree(ByVal n As Integer) As Boolean
        For k As Integer = 2 To CInt(Math.Sqrt(n))
            If n Mod (k * k) = 0 Then
                Return False
            End If
        Next
        Return True
    End Function

    Private Shared Function Gcd(ByVal a As Integer, ByVal b As Integer) As Integer
        Return If(b = 0, Math.Abs(a), Gcd(b, a Mod b))
    End Function

    ' Set 2

    ''' <summary>
    ''' Seed 44 first draws a leg of 2 units, whose label would be √0. The legs drawn instead are
    ''' labelled √30 and 2√6, so problem 1's hypotenuse is 3√6 and problem 2's leg is 2√6.
    ''' </summary>
    <Fact>
    Sub Set2LegsOfTwoUnitsOrLessAreDrawnAgain()
        Dim f As New 三平方.Form21()
        Ui.Seed(f, New Random(44))
        f.mon1()
        Assert.Equal("x=3&6&", "x=" & f.monkotas(1) & f.monkotas(2))
        Ui.Seed(f, New Random(44))
        f.mon2()
        Assert.Equal("x=2&6&", "x=" & f.monkotas(3) & f.monkotas(4))
    End Sub

    <Fact>
    Sub Set2ClosingTheSetClosesItsHintPage()
        Dim f As Form = Ui.Form("Form21")
        Ui.Click(f, "Button3")
        Ui.Click(f, "Button9")
        Dim hint As Form = Ui.Form("Form24")
        Assert.True(hint.Visible)
        f.Close()
        Assert.False(hint.Visible)
    End Sub

    ' Sets 3 and 4, and the answer sheets

    ''' <summary>
    ''' With no sign and no root, ruto1 draws soto over sita: 168/13 needs a second row under the
    ''' bar, below the single row of the whole number 168.
    ''' </summary>
    <Theory>
    <InlineData("Form31")>
    <InlineData("Form41")>
    <InlineData("Form43")>
    <InlineData("Form13")>
    Sub Ruto1KeepsTheDenominatorOfAFractionWithNoSign(ByVal name As String)
        Dim f As Form = Ui.Form(name)
        Dim whole As Integer = LowestInk(f, 168, 1)
        Dim fraction As Integer = LowestInk(f, 168, 13)
        Assert.True(fraction > whole + 5, whole & " " & fraction)
    End Sub

    Private Shared Function LowestInk(ByVal f As Form, ByVal soto As Integer, ByVal sita As Integer) As Integer
        Dim img3 As Bitmap = Ruto1(f, 0, 0, soto, sita)
        For y As Integer = 49 To 0 Step -1
            If Ui.Inked(img3, New Rectangle(0, y, Math.Min(400, img3.Width), 1)) > 0 Then
                Return y
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' With a root of 1, 0 + 12√1 folds into the whole number 12, which is drawn once, as 12 alone
    ''' is, and not a second time beside itself.
    ''' </summary>
    <Theory>
    <InlineData("Form13")>
    <InlineData("Form21")>
    <InlineData("Form31")>
    <InlineData("Form51")>
    <InlineData("Form53")>
    <InlineData("Form61")>
    <InlineData("Form73")>
    Sub Ruto1DrawsAFoldedWholeNumberOnce(ByVal name As String)
        Dim f As Form = Ui.Form(name)
        Dim strip As New Rectangle(0, 0, 150, 50)
        Dim alone As Integer = Ui.Inked(Ruto1(f, 12, 0, 0, 1), strip)
        Assert.Equal(alone, Ui.Inked(Ruto1(f, 0, 1, 12, 1), strip))
    End Sub

    ''' <summary>
    ''' Calls the form's ruto1 at (0, 0) with a root of 1 and returns img3, where it draws.
    ''' </summary>
    Private Shared Function Ruto1(ByVal f As Form, ByVal bb As Integer, ByVal fugo As Integer, ByVal soto As Integer, ByVal sita As Integer) As Bitmap
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        f.GetType().GetMethod("ruto1", flags).Invoke(f, New Object() {0, 0, bb, fugo, soto, 1, sita})
        Return CType(f.GetType().GetField("img3", flags).GetValue(f), Bitmap)
    End Function

    <Fact>
    Sub Set3HeightsAreFullySimplified()
        Dim f As New 三平方.Form31()
        Ui.Seed(f, New Random(1))
        For i As Integer = 1 To 60
            f.mon3()
            Assert.True(SquareFree(f.monkota(3)), f.monkota(2) & "√" & f.monkota(3))
            f.mon4()
            Assert.True(SquareFree(f.monkota(6)), f.monkota(5) & "√" & f.monkota(6))
        Next
    End Sub

    <Fact>
    Sub Set4InradiusIsFullyReduced()
        Dim f As New 三平方.Form41()
        Ui.Seed(f, New Random(1))
        For i As Integer = 1 To 30
            f.mon5()
            Assert.Equal(1, Gcd(f.monkota(1), f.monkota(3)))
        Next
    End Sub

    ' Set 6

    ''' <summary>
    ''' Box a 150, b 200, c 100 px. Unfolded, the route from corner 8 to corner 2 crosses edge 6-7
    ''' at y = b·c/(a + c) = 80, so the thin line from 8 runs within 2 px of the middle of 8 and
    ''' that point.
    ''' The corners are turned and centred as mon1 does.
    ''' </summary>
    <Fact>
    Sub Set6RouteCrossesTheEdgeWhereTheNetIsStraight()
        Dim f As New 三平方.Form61()
        Ui.Seed(f, New Scripted(1, 0, 150, 200, 100))
        f.mon1()
        Dim p(,) As Integer = {{0, 0, 0}, {150, 0, 0}, {150, 200, 0}, {0, 200, 0},
                               {0, 0, 100}, {150, 0, 100}, {150, 200, 100}, {0, 200, 100}, {150, 80, 100}}
        Dim xo(8), yo(8) As Integer
        For k As Integer = 0 To 8
            Dim t() As Integer = f.Turn(0, 0, 0, p(k, 0), p(k, 1), p(k, 2), 70, 0, 30)
            xo(k) = t(1)
            yo(k) = t(2)
        Next
        Dim dx As Integer = 300 - CInt((xo.Take(8).Max() + xo.Take(8).Min()) / 2)
        Dim dy As Integer = 300 - CInt((yo.Take(8).Max() + yo.Take(8).Min()) / 2)
        Dim mx As Integer = (xo(7) + xo(8)) \ 2 + dx
        Dim my As Integer = (yo(7) + yo(8)) \ 2 + dy
        Dim img As Bitmap = CType(f.PictureBox1.Image, Bitmap)
        Assert.True(Enumerable.Range(-2, 5).Any(Function(d) Ui.Inked(img, New Rectangle(mx, my + d, 1, 1)) > 0))
    End Sub

    ''' <summary>
    ''' The first box, 14 × 10 × 10 cm, is drawn again: its answer over the drawn courses would be
    ''' 26, but √596 over the other two faces is shorter. The box kept, 15 × 16 × 17 cm, has
    ''' courses √1280, √1250 and √1314, so the answer is √1250 = 25√2.
    ''' </summary>
    <Fact>
    Sub Set6Problem1IsTheShortestOfTheThreeUnfoldings()
        Dim f As New 三平方.Form61()
        Ui.Seed(f, New Scripted(1, 2, 280, 200, 200, 0, 150, 160, 170))
        f.mon1()
        Assert.Equal("25&2&", f.monkotas(1))
    End Sub

    ' Set 7

    ''' <summary>
    ''' The 120° net (dr7 2), 40 px per cm and A at 5/10 of the slant: the slant is 9 and A is
    ''' labelled 4, so AB² = 9² + 4² − 9·4 = 61.
    ''' </summary>
    <Fact>
    Sub Set7Problem4AnswerUsesTheLabelOfA()
        Dim f As New 三平方.Form71()
        Ui.Seed(f, New Scripted(1, 4, 5))
        f.mon4()
        Assert.Equal("120", f.monkotas(8))
        Assert.Equal("&61&", f.monkotas(9))
    End Sub

    ''' <summary>
    ''' AB = BC × 11/10 with BC 5 (250 px at 50 px per cm) is labelled 5.5, so
    ''' x = (5.5² + 5²)/(2 × 5.5) = 221/44 and y = 5√(5.5² + 5²)/5.5 = 5√221/11.
    ''' </summary>
    <Fact>
    Sub Set7Problem6AnswersUseTheLabelledAB()
        Dim f As New 三平方.Form71()
        Ui.Seed(f, New Scripted(11, 25, 2))
        f.mon6()
        Assert.Equal("#221/44#", f.monkotas(11))
        Assert.Equal("#5√221/11#", f.monkotas(12))
    End Sub

    <Fact>
    Sub Set7Problem6YIsFullySimplified()
        Dim f As New 三平方.Form71()
        Ui.Seed(f, New Random(1))
        For i As Integer = 1 To 60
            f.mon6()
            Dim y As String = f.monkotas(12)
            Dim radicand As String = "1"
            If y.Contains("&") Then
                radicand = y.Split("&"c)(1)
            ElseIf y.Contains("√") Then
                radicand = y.Split("√"c)(1).Split("/"c)(0)
            End If
            Assert.True(SquareFree(CInt(radicand)), y)
        Next
    End Sub
End Class
