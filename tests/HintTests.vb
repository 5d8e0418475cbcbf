''' <summary>
''' Checks, for every set, that asking for hints after each problem shows exactly the expected hint
''' pages, each titled as the table says in both its caption and Label1. The set form stays open for
''' all six problems, and the listed pages are closed before every problem, so only pages opened by
''' that problem's clicks can pass.
''' </summary>
Public Class HintTests
    ''' <summary>
    ''' For each set, the hint pages that ヒント opens after problems 1 to 6, problems split by "|".
    ''' </summary>
    <Theory>
    <InlineData(1, "14|14|14|14|14|14")>
    <InlineData(2, "14|14|14,24|14,24|14|14")>
    <InlineData(3, "14|14,34,36|14,34,36|14,35|14,26|14")>
    <InlineData(4, "44|45|44|46|47|48")>
    <InlineData(5, "54|55|56|57|58|59")>
    <InlineData(6, "64|65|65,56|66|67|59")>
    <InlineData(7, "74|75|76|67,77|78|79")>
    Sub HintOpensTheProblemsPages(ByVal kumi As Integer, ByVal pages As String)
        ' Keys are the suffixes of the page forms; values are the titles their constructors put in
        ' Text and copy to Label1.
        Dim titles As New Dictionary(Of String, String) From {
            {"14", "三平方の定理"}, {"24", "斜辺が共通な2つの直角三角形"},
            {"34", "高さで2つの直角三角形に分ける"}, {"36", "2つの式から y を求める"},
            {"35", "高さが三角形の外にあるとき"}, {"26", "直径と円周角"},
            {"44", "円の接線の長さ"}, {"45", "円の弦の長さ"}, {"46", "直角三角形に内接する円の半径"},
            {"47", "三角形に内接する円の半径"}, {"48", "円錐の展開図"},
            {"54", "直方体の対角線"}, {"55", "正四角錐の高さ・表面積・体積"},
            {"56", "正三角錐と正三角形の重心"}, {"57", "正六角錐"},
            {"58", "円錐の高さ・表面積・体積"}, {"59", "円錐台"},
            {"64", "直方体の表面上の最短距離"}, {"65", "正角錐の側面と展開図"},
            {"66", "正六角錐と展開図"}, {"67", "円錐の展開図"},
            {"74", "立方体から切り取った三角錐"}, {"75", "正四角錐と内接する球"},
            {"76", "立方体の対角線と球"}, {"77", "円錐の側面上の最短距離"},
            {"78", "長方形の折り返し(1)"}, {"79", "長方形の折り返し(2)"}}
        Dim setForm As Form = Ui.Form("Form" & kumi & "1")
        Dim problems() As String = pages.Split("|"c)
        For p As Integer = 1 To 6
            For Each n As String In titles.Keys
                ' Closing first means a page left visible by the previous problem cannot pass the
                ' Visible check. For example, set 3's problem 2 must itself open Form14, Form34
                ' and Form36.
                Ui.Form("Form" & n).Close()
            Next
            Ui.Click(setForm, "Button" & p)
            Ui.Click(setForm, "Button9")
            For Each n As String In problems(p - 1).Split(","c)
                Dim page As Form = Ui.Form("Form" & n)
                Assert.True(page.Visible, "Form" & n)
                Assert.Equal(titles(n), page.Text)
                Assert.Equal(titles(n), page.Controls("Label1").Text)
            Next
        Next
        setForm.Close()
    End Sub
End Class
