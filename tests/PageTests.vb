''' <summary>
''' Drives the pages reached from the menu: prime factorisation with good and empty input, then the
''' proof and tricks pages, each checked by what it draws or shows.
''' </summary>
Public Class PageTests
    ''' <summary>
    ''' For 360, Soinsu divides out 2 three times and 3 twice, which leaves 5; 5 is taken whole once
    ''' p exceeds n \ p. For 13, p reaches 4 &gt; 13 \ 4, so 13 shows as itself.
    ''' </summary>
    <Theory>
    <InlineData("360", "360＝2³×3²×5")>
    <InlineData("13", "13＝13")>
    Sub PrimeFactorisation(ByVal number As String, ByVal shown As String)
        Ui.Click(Ui.Form("Form1"), "Button6")
        Dim page As Form = Ui.Form("Form5")
        page.Controls("TextBox1").Text = number
        Ui.Click(page, "Button1")
        Assert.Equal(shown, page.Controls("Label1").Text)
        page.Close()
    End Sub

    ''' <summary>
    ''' An empty box is answered with a message box that asks for a number, and nothing else
    ''' changes. A timer closes the message box from inside its modal loop.
    ''' </summary>
    <Fact>
    Sub PrimeFactorisationAsksForANumber()
        Ui.Click(Ui.Form("Form1"), "Button6")
        Dim page As Form = Ui.Form("Form5")
        page.Controls("TextBox1").Text = ""
        Dim asked As Boolean = False
        ' MessageBox.Show does not return until the box closes, so the timer is started before the
        ' click, and its Tick dismisses the box while the box's loop pumps messages.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms
                    If f.GetType().Name = "MessageBoxForm" Then
                        asked = True
                        f.Close()
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
        Ui.Click(page, "Button1")
        timer.Stop()
        Assert.True(asked)
        ' Button1_Click returns before touching Label1 when parsing fails, so the label keeps its
        ' empty text.
        Assert.Equal("", page.Controls("Label1").Text)
        page.Close()
    End Sub

    <Fact>
    Sub ProofAndTricksPagesShowTheirContent()
        Ui.Click(Ui.Form("Form11"), "Button10")
        Dim proof As Form = Ui.Form("Form2")
        Assert.True(proof.Visible)
        Dim figure As Bitmap = CType(CType(proof.Controls("PictureBox1"), PictureBox).Image, Bitmap)
        ' More than 500 inked pixels in the 400 px square shows that the proof figure was drawn.
        Assert.True(Ui.Inked(figure, New Rectangle(0, 0, 400, 400)) > 500)
        Assert.Contains("(a＋b)²＝c²＋4×½ab", proof.Controls("Label2").Text)
        Assert.Contains("a²＋b²＝c²", proof.Controls("Label2").Text)
        Ui.Form("Form11").Close()

        Ui.Click(Ui.Form("Form1"), "Button9")
        Dim tricks As String = Ui.Form("Form3").Controls("Label2").Text
        Assert.Contains("√72＝√(6²×2)＝6√2", tricks)
        Assert.Contains("13²－12²＝(13＋12)(13－12)＝25", tricks)
        Assert.Contains("√(12²＋16²)＝√(4²×(3²＋4²))＝4×5＝20", tricks)
        Ui.Form("Form3").Close()
    End Sub
End Class
