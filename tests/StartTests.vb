Imports System.Reflection

''' <summary>
''' Checks the start-up wiring: the application's main form, each menu button of Form1 and the
''' window it opens, and the 6題印刷 path from a set to its print and answer sheets.
''' </summary>
Public Class StartTests
    <Fact>
    Sub StartMakesForm1TheMainForm()
        Dim app As Object = 三平方.My.MyProject.Application
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        ' OnCreateMainForm is not public, hence the reflection flags. Invoking it lets the test
        ' read MainForm and require the very instance used as Form1.
        app.GetType().GetMethod("OnCreateMainForm", flags).Invoke(app, Nothing)
        Dim main As Object = app.GetType().GetProperty("MainForm", flags).GetValue(app)
        Assert.Same(Ui.Form("Form1"), main)
    End Sub

    <Theory>
    <InlineData("Button1", "Form11")>
    <InlineData("Button2", "Form21")>
    <InlineData("Button3", "Form31")>
    <InlineData("Button4", "Form41")>
    <InlineData("Button5", "Form51")>
    <InlineData("Button7", "Form61")>
    <InlineData("Button8", "Form71")>
    <InlineData("Button6", "Form5")>
    <InlineData("Button9", "Form3")>
    Sub MenuButtonOpensItsWindow(ByVal button As String, ByVal target As String)
        ' The target is closed first, so Visible reflects this click and not an earlier test.
        Ui.Form(target).Close()
        Ui.Click(Ui.Form("Form1"), button)
        Assert.True(Ui.Form(target).Visible)
        Ui.Form(target).Close()
    End Sub

    ''' <summary>
    ''' 6題印刷 draws the six problems into the set's canvas, in two columns of three 600 px cells,
    ''' and hands that canvas to the print sheet FormX2, shown beside the answer sheet FormX3.
    ''' </summary>
    <Theory>
    <InlineData(1)>
    <InlineData(2)>
    <InlineData(3)>
    <InlineData(4)>
    <InlineData(5)>
    <InlineData(6)>
    <InlineData(7)>
    Sub SixProblemPrintFillsThePrintSheet(ByVal kumi As Integer)
        Dim setForm As Form = Ui.Form("Form" & kumi & "1")
        Ui.Click(setForm, "Button8")
        Dim sheet As Form = Ui.Form("Form" & kumi & "2")
        Dim picture As PictureBox = CType(sheet.Controls("PictureBox1"), PictureBox)
        Assert.True(sheet.Visible)
        Assert.True(Ui.Form("Form" & kumi & "3").Visible)
        ' Same, not Equal: the sheet must show the set's canvas object itself.
        Assert.Same(CallByName(setForm, "canvas", CallType.Get), picture.Image)
        ' x of 25 and 675 picks the two columns, and y of 0, 645 and 1290 picks the three rows.
        ' Each 600 px cell needs over 100 inked pixels, so all six problems must be drawn.
        For Each x As Integer In {25, 675}
            For Each y As Integer In {0, 645, 1290}
                Assert.True(Ui.Inked(CType(picture.Image, Bitmap), New Rectangle(x, y, 600, 600)) > 100)
            Next
        Next
        setForm.Close()
    End Sub
End Class
