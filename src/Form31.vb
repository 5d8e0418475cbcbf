''' <summary>
''' Generates six randomized geometry problems (triangle heights, a triangle inscribed in a circle,
''' a rectangle's diagonal), draws each figure and its question onto the shared bitmap img, and
''' writes the matching answer onto img3 on request. Each mon routine picks random points and a
''' scale. It measures the sides in whole scale units by calling Senatai with write False, and
''' retries until the result simplifies to a whole number or a small radical. It then draws the
''' figure, labels the sides with Senatai (write True), marks angles with Kakudo or rkaku3, and
''' writes the question with gyou2. The routine stores its number in monnum and its answer parts in
''' its own slots of monkota or monkotas; Button7 reads those to typeset the answer through gyou23
''' and ruto1, so it must follow the generator it answers. Button8 runs all six generators in turn
''' and copies each picture into canvas as a two-column, three-row sheet before showing Form32 and
''' Form33.
''' </summary>
Public Class Form31
    ''' <summary>
    ''' Sheet built by Button8: six 600 × 600 pictures go in columns at x 25 and 675 and rows at y
    ''' 0, 645 and 1290, so the last row ends at 1890 and the right column at 1275, both inside this
    ''' bitmap; it is never cleared, because each copied picture is opaque and covers its tile
    ''' completely.
    ''' </summary>
    Public canvas As New Bitmap(1300, 1935)
    'Graphicsオブジェクトを作成する
    Public gc As Graphics = Graphics.FromImage(canvas)

    ''' <summary>
    ''' Figure surface shared by every mon routine: each fills it white, draws its figure and
    ''' question, and points PictureBox1 at it, so a later routine replaces the earlier drawing
    ''' unless it was copied out first, as Button8 does.
    ''' </summary>
    Dim img As New Bitmap(600, 600)                         '問題用
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(440, 540)                        '印刷テスト用
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Answer surface shown in PictureBox3: every mon routine blanks it so an old answer never
    ''' stays beside a new figure, and Button7 writes into it through gyou23 and ruto1.
    ''' </summary>
    Dim img3 As New Bitmap(180, 282)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    ''' <summary>
    ''' Scratch strip for ruto1, which clears it, typesets one term and pastes all 400 × 50 pixels
    ''' into img3; the paste is opaque, so anything under that rectangle in img3 is covered.
    ''' </summary>
    Dim img4 As New Bitmap(400, 50)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    ''' <summary>
    ''' Upright font Kakudo uses for hyouji 4 text.
    ''' </summary>
    Dim fntc As New Font("Times New Roman", 26)           '中文字
    ''' <summary>
    ''' Italic font for the lowercase letters a to z in gyou2 and gyou23 and for side labels whose
    ''' text starts with such a letter.
    ''' </summary>
    Dim fntcc As New Font("Times New Roman", 23, FontStyle.Italic)           '中文字
    ''' <summary>
    ''' Font of the letter O beside the circle centre in mon5.
    ''' </summary>
    Dim fntcm As New Font("Times New Roman", 23)           '中文字
    ''' <summary>
    ''' Label font used by senho3 and Senatai for side lengths and by Kakudo for degree values.
    ''' </summary>
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    ''' <summary>
    ''' Small font for the raised 2 and 3 that gyou2 and gyou23 draw in place of the markup
    ''' characters ^ and ~.
    ''' </summary>
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)  '英文字
    ''' <summary>
    ''' pen1b to pen4b are black pens 1 to 4 px wide; Kakudo picks among them by its sen argument.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    ''' <summary>
    ''' Starts as a solid pen; mon4 gives it a dash pattern and nothing resets it, so the height
    ''' line in mon3 is dashed only when mon4 has already run on this form instance.
    ''' </summary>
    Dim hpen As Pen = New Pen(Color.Black, 1)
    ''' <summary>
    ''' Pen for the curved dimension marks; Senatai assigns its dash pattern at the start of every
    ''' call, so those curves are always dashed.
    ''' </summary>
    Dim npen As Pen = New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    ''' <summary>
    ''' One Random shared by all six generators; their retry loops keep drawing from this same
    ''' sequence until a draw meets the loop's condition.
    ''' </summary>
    Dim rnd As New Random()              '乱数変数に設定
    ''' <summary>
    ''' Integer answer parts read by Button7: slot 1 holds mon2's whole-number answer, slots 2 to 4
    ''' hold mon3's coefficient, radicand and denominator, and slots 5 to 7 hold the same three for
    ''' mon4.
    ''' </summary>
    Public monkota(30) As Integer
    ''' <summary>
    ''' Answer strings in gyou23 markup (a radical written between &amp; characters), filled by
    ''' mon1, mon5 and mon6 into slots 1, 2 and 3; none of these slots overlaps another generator's,
    ''' so all six answers survive a Button8 run.
    ''' </summary>
    Public monkotas(30) As String
    ''' <summary>
    ''' Number of the last generated problem, set to 1–6 by the mon routines; Button7 and Button9
    ''' choose their case from it, so before any problem exists Button9 does nothing and Button7
    ''' only blanks img3.
    ''' </summary>
    Public monnum As Integer
    ''' <summary>
    ''' Byte count of the text in Shift_JIS; gyou2 and gyou23 compare it with the character count to
    ''' tell one-byte characters ("7" gives length 1 and 1 byte) from two-byte ones ("下" gives
    ''' length 1 and 2 bytes), which get double width and count double toward wrapping.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    '	文字列の右から iLength 分の文字列を返す	
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Int32) As String
        '文字列が指定文字数以上だった場合	
        If iLength <= stTarget.Length Then
            '右から iLength 分の文字列を返す	
            Return stTarget.Substring(stTarget.Length - iLength)
            '文字列全体が指定文字数未満だった場合	
        Else
            '文字列全体を返す	
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Counterpart of sRight: returns the first iLength characters, or the whole string when it is
    ''' shorter; a negative iLength reaches Substring, which throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Int32) As String
        '文字列が指定文字数以上だった場合	
        If iLength <= stTarget.Length Then
            '左から iLength 分の文字列を返す	
            Return stTarget.Substring(0, iLength)
            '文字列全体が指定文字数未満だった場合	
        Else
            '文字列全体を返す	
            Return stTarget
        End If
    End Function

    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)     '文字数が指定の数になると改行する
        Dim i, x, y, zz, startyy, starthh, yk, jx As Integer
        Dim Keta As Integer
        Dim arrayS As Char()
        Dim bunsi, bunbo, tex, texx, dot, teiten As String
        Const hh As Integer = 40
        yy = 12 + yy

        ' x restarts at zero on every new line while xx stays the left margin, so wrapped lines
        ' align with the first.
        x = 0
        y = 0
        ' The bound is read once from the starting length, so the loop runs that many times even
        ' though markup branches swallow several characters in one pass; those branches append
        ' spaces so the Remove at the end of every pass always has a character to drop, and the
        ' extra passes only draw blanks.
        For Keta = 1 To st.Length
            ' Lowercase letters a to z are drawn 6 px higher in the italic font and advance 22 px
            ' for the wide m and w, 15 px otherwise, each counting one width unit.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + x, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x = x + 22
                Else
                    x = x + 15
                End If
                y = y + 1
            Else

                ' ~ itself is never drawn: a small 3 takes its place in a 12 px slot, just as ^
                ' yields a small 2 further down.
                If Strings.Left(st, 1) = "~" Then
                    g.DrawString("3", fntt, Brushes.Black, xx + x + 3, yy)
                    x = x + 12
                    y = y + 1
                Else
                    ' &t& draws a radical: for "&2&" at x = 0 the √ sits at xx + 3 and the 2 at xx
                    ' + 22, x moves to 1·16 + 24 = 40, the overline runs from xx + 24 to xx + 40
                    ' one pixel below yy, and y grows by the digit count plus one.
                    If Strings.Left(st, 1) = "&" Then
                        st = st.Remove(0, 1) + "   "
                        ' The closing & must be present: without it jx is -1 and Strings.Left
                        ' throws ArgumentException.
                        jx = st.IndexOf("&")
                        tex = Strings.Left(st, jx)
                        texx = ""
                        For i = 1 To tex.Length + 2
                            texx = texx + " "
                        Next
                        ' Dropping tex leaves the closing & in front, which the Remove at the end
                        ' of the pass discards; the tex.Length + 2 added spaces make up for the
                        ' characters consumed here.
                        st = st.Remove(0, jx) + texx
                        g.DrawString("√", fnt, Brushes.Black, xx + x + 3, yy)
                        g.DrawString(tex, fnt, Brushes.Black, xx + x + 3 + 19, yy)           '√の中
                        x = x + tex.Length * 16 + 24
                        y = y + tex.Length + 1
                        g.DrawLine(pen1b, xx + x - tex.Length * 16, yy + 1, xx + x, yy + 1)                     '黒の実線
                    ElseIf Strings.Left(st, 1) = "@" Then
                        st = st.Remove(0, 1) + "   "
                        jx = st.IndexOf("@")
                        tex = Strings.Left(st, jx)
                        texx = ""
                        For i = 1 To tex.Length + 2
                            texx = texx + " "
                        Next
                        st = st.Remove(0, jx) + texx
                        g.DrawString(tex, fnt, Brushes.Black, xx + x + 3, yy)
                        x = x + tex.Length * 16
                        y = y + tex.Length
                    ElseIf Strings.Left(st, 1) = "§" Then
                        st = st.Remove(0, 1) + "   "
                        jx = st.IndexOf("§")
                        tex = Strings.Left(st, jx)
                        texx = ""
                        For i = 1 To tex.Length + 2
                            texx = texx + " "
                        Next
                        st = st.Remove(0, jx) + texx
                        g.DrawString(tex, fnt, Brushes.Black, xx + x + 3, yy)
                        x = x + tex.Length * 16
                        y = y + tex.Length
                        g.DrawArc(pen1b, xx + x - tex.Length * 8 - 8, yy - 2, 24, 10, 185, 170)           '黒の実線
                    ElseIf Strings.Left(st, 1) = "Æ" Then
                        g.DrawString("+", fnt, Brushes.Black, xx + x + 3, yy - 2)
                        g.DrawString("-", fnt, Brushes.Black, xx + x + 3, yy + 8)
                        x = x + 17
                        y = y + 1
                    ElseIf Strings.Left(st, 1) = "^" Then
                        g.DrawString("2", fntt, Brushes.Black, xx + x + 3, yy)
                        x = x + 12
                        y = y + 1
                    ElseIf Strings.Left(st, 1) = "#" Then               '分数
                        ' Parsing strips the opening #, then the numerator and the slash, then the
                        ' denominator, leaving the closing # for the end-of-pass Remove; each step
                        ' appends blanks so the fixed-count loop never empties st. A missing / or
                        ' closing # hands -1 to Strings.Left, which throws ArgumentException.
                        st = st.Remove(0, 1) + " "
                        jx = st.IndexOf("/")
                        bunsi = Strings.Left(st, jx)
                        st = st.Remove(0, jx + 1) + "   　  "
                        jx = st.IndexOf("#")
                        bunbo = Strings.Left(st, jx)
                        st = st.Remove(0, jx) + "    　 "
                        If bunsi = "0" Then
                            g.DrawString("0", fnt, Brushes.Black, xx + x, yy)
                            x = x + 15
                            y = y + 1
                            GoTo end3
                        End If
                        If bunbo = "1" Then
                            g.DrawString(bunsi, fnt, Brushes.Black, xx + x, yy)
                            x = x + bunsi.Length * 15
                            y = y + bunsi.Length
                            GoTo end3
                        End If
                        ' Shorter numerator: it is shifted right 7 px per missing digit and the
                        ' bar is sized to the denominator. For "#1/23#" the 1 starts at xx + x +
                        ' 12, yk = 2·13 + 5 = 31, the bar runs from xx + x + 5 to xx + x + 38, x
                        ' advances 43 and y grows by 3.
                        If bunsi.Length < bunbo.Length Then

                            zz = (bunbo.Length - bunsi.Length) * 7
                            g.DrawString(bunsi, fnt, Brushes.Black, xx + x + 5 + zz, yy - 12)
                            g.DrawString(bunbo, fnt, Brushes.Black, xx + x + 5, 23 + yy - 12)
                            yk = bunbo.Length * 13 + 5         '3

                            g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + yk + 7, 25 + yy - 12)
                            x = x + yk + 7 + 5
                            y = y + bunbo.Length + 1
                        Else
                            ' Numerator at least as long as the denominator: it is drawn one
                            ' character at a time at 14 px steps, so a √ inside it can take 17 px
                            ' and start an overline; starthh then widens the bar and the advance
                            ' by 6 px, and yko moves the denominator 2 px right.
                            zz = (bunsi.Length - bunbo.Length) * 7
                            startyy = xx + x + 5
                            starthh = 0
                            Dim iii, ys, yko As Integer
                            iii = 0
                            ys = 0
                            yko = 0
                            For i = 0 To bunsi.Length - 1
                                If bunsi.Substring(i, 1) = "√" Then     '√があるとき
                                    g.DrawString("√", fnt, Brushes.Black, startyy, yy - 12)
                                    ys = startyy + 15 + 5
                                    startyy = startyy + 15 + 2
                                    starthh = 6
                                    yko = 2
                                Else
                                    g.DrawString(bunsi.Substring(i, 1), fnt, Brushes.Black, startyy, yy - 12)
                                    startyy = startyy + 14
                                End If
                            Next
                            ' The overline starts 20 px past the last √ drawn and ends 5 px beyond
                            ' the last character, so it covers only what follows that √.
                            If starthh = 6 Then     '√があったとき
                                iii = startyy + 5
                                g.DrawLine(pen1b, ys, yy - 11, iii, yy - 11)          '黒の実線
                            End If
                            g.DrawString(bunbo, fnt, Brushes.Black, xx + x + 5 + zz + yko, 23 + yy - 12)
                            yk = bunsi.Length * 13 + 5         '3
                            g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + yk + 7 + starthh, 25 + yy - 12)
                            x = x + yk + 7 + 5 + starthh
                            y = y + bunsi.Length + 1
                        End If
end3:
                    Else
                        ' Any other character: one-byte characters take 14 px and one width unit,
                        ' two-byte ones 28 px and two units; the degree sign, counted as two
                        ' bytes, advances only 12 px but still adds two units.
                        g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + x, yy)
                        If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                            x = x + 14
                            y = y + 1
                        Else
                            If Strings.Left(st, 1) = "°" Then
                                x = x + 12
                            Else
                                x = x + 28
                            End If
                            y = y + 2
                        End If
                    End If
                End If
            End If
            ' The wrap test runs after every pass, markup included, so a long radical or fraction
            ' can reach past the limit before the line breaks; with su = 20, twenty two-byte
            ' characters make y = 40 and force the break.
            If y >= su * 2 Or x > 27 * su Then                                 '全角数換算で40文字以上空白が入っている時
                ' st still begins with the character just drawn, so Mid(st, 2, 1) is the next one;
                ' if it is one of these punctuation marks it is drawn at the end of the current
                ' line and removed here along with the current character, so it never starts the
                ' next line.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then                           '文末にスマートフォンで表示できない句読点があったとき　2012.12.20
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + x, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                i = x
                y = 0
                yy = yy + hh
                x = 0
            End If
            ' Consume the character handled in this pass; markup branches have already trimmed the
            ' rest of their text.
            st = st.Remove(0, 1)
        Next
    End Sub

    ''' <summary>
    ''' Same renderer as gyou2 but drawing on img3 for Button7's answers. It differs in four ways:
    ''' there is no §t§ form, and a numerator at least as long as its denominator is drawn as one
    ''' string with no √ handling. One-byte characters also advance 15 px instead of 14, and the
    ''' degree sign gets no narrower spacing. The markup parsing is duplicated, so a change to one
    ''' form of markup belongs in both methods.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)     '文字数が指定の数になると改行する
        Dim i, x, y, zz, startyy, starthh, yk, jx As Integer
        Dim Keta As Integer
        Dim arrayS As Char()
        Dim bunsi, bunbo, tex, texx, dot, teiten As String
        Const hh As Integer = 40
        yy = 12 + yy

        x = 0
        y = 0
        For Keta = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + x, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x = x + 22
                Else
                    x = x + 15
                End If
                y = y + 1
            Else

                If Strings.Left(st, 1) = "~" Then
                    g3.DrawString("3", fntt, Brushes.Black, xx + x + 3, yy)
                    x = x + 12
                    y = y + 1
                Else
                    If Strings.Left(st, 1) = "&" Then
                        ' As in gyou2, the padding keeps the loop, whose count is fixed at the
                        ' starting length, from running out of characters.
                        st = st.Remove(0, 1) + "   "
                        jx = st.IndexOf("&")
                        tex = Strings.Left(st, jx)
                        texx = ""
                        For i = 1 To tex.Length + 2
                            texx = texx + " "
                        Next
                        st = st.Remove(0, jx) + texx
                        g3.DrawString("√", fnt, Brushes.Black, xx + x + 3, yy)
                        g3.DrawString(tex, fnt, Brushes.Black, xx + x + 3 + 19, yy)           '√の中
                        x = x + tex.Length * 16 + 24
                        y = y + tex.Length + 1
                        g3.DrawLine(pen1b, xx + x - tex.Length * 16, yy + 1, xx + x, yy + 1)                     '黒の実線
                    ElseIf Strings.Left(st, 1) = "@" Then
                        st = st.Remove(0, 1) + "   "
                        jx = st.IndexOf("@")
                        tex = Strings.Left(st, jx)
                        texx = ""
                        For i = 1 To tex.Length + 2
                            texx = texx + " "
                        Next
                        st = st.Remove(0, jx) + texx
                        g3.DrawString(tex, fnt, Brushes.Black, xx + x + 3, yy)
                        x = x + tex.Length * 16
                        y = y + tex.Length
                    ElseIf Strings.Left(st, 1) = "Æ" Then
                        g3.DrawString("+", fnt, Brushes.Black, xx + x + 3, yy - 2)
                        g3.DrawString("-", fnt, Brushes.Black, xx + x + 3, yy + 8)
                        x = x + 17
                        y = y + 1
                    ElseIf Strings.Left(st, 1) = "^" Then
                        g3.DrawString("2", fntt, Brushes.Black, xx + x + 3, yy)
                        x = x + 12
                        y = y + 1
                    ElseIf Strings.Left(st, 1) = "#" Then               '分数
                        st = st.Remove(0, 1) + " "
                        jx = st.IndexOf("/")
                        bunsi = Strings.Left(st, jx)
                        st = st.Remove(0, jx + 1) + "   　  "
                        jx = st.IndexOf("#")
                        bunbo = Strings.Left(st, jx)
                        st = st.Remove(0, jx) + "    　 "
                        If bunsi = "0" Then
                            g3.DrawString("0", fnt, Brushes.Black, xx + x, yy)
                            x = x + 15
                            y = y + 1
                            GoTo end3
                        End If
                        If bunbo = "1" Then
                            g3.DrawString(bunsi, fnt, Brushes.Black, xx + x, yy)
                            x = x + bunsi.Length * 15
                            y = y + bunsi.Length
                            GoTo end3
                        End If
                        If bunsi.Length < bunbo.Length Then

                            zz = (bunbo.Length - bunsi.Length) * 7
                            g3.DrawString(bunsi, fnt, Brushes.Black, xx + x + 5 + zz, yy - 12)
                            g3.DrawString(bunbo, fnt, Brushes.Black, xx + x + 5, 23 + yy - 12)
                            yk = bunbo.Length * 13 + 5         '3

                            g3.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + yk + 7, 25 + yy - 12)
                            x = x + yk + 7 + 5
                            y = y + bunbo.Length + 1
                        Else

                            ' Here the numerator is drawn whole at the left and the denominator is
                            ' centred under it by zz, with the bar sized to the numerator's digit
                            ' count.
                            zz = (bunsi.Length - bunbo.Length) * 7
                            g3.DrawString(bunsi, fnt, Brushes.Black, xx + x + 5, yy - 12)
                            g3.DrawString(bunbo, fnt, Brushes.Black, xx + x + 5 + zz, 23 + yy - 12)
                            yk = bunsi.Length * 13 + 5         '3
                            g3.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + yk + 7, 25 + yy - 12)
                            x = x + yk + 7 + 5
                            y = y + bunsi.Length + 1
                        End If
end3:
                    Else
                        g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + x, yy)
                        ' One-byte test as in gyou2, but with 15 px steps and no special width for
                        ' the degree sign.
                        If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                            x = x + 15
                            y = y + 1
                        Else
                            x = x + 28
                            y = y + 2
                        End If
                    End If
                End If
            End If
            ' Same wrap rule as gyou2; Button7 passes su = 15, so 30 width units or 405 px.
            If y >= su * 2 Or x > 27 * su Then                                 '全角数換算で40文字以上空白が入っている時
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then                           '文末にスマートフォンで表示できない句読点があったとき　2012.12.20
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + x, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                i = x
                y = 0
                yy = yy + hh
                x = 0
            End If
            st = st.Remove(0, 1)
        Next
    End Sub

    ''' <summary>
    ''' Finds the foot F of the perpendicular from C to the line through A and B and returns it in
    ''' elements 1 and 2 (element 0 is unused), rounded to whole pixels. kaku 0 only computes, 1
    ''' also draws CF, and 2 or 3 draw CF plus a 20 px right-angle mark at F on one side or the
    ''' other.
    ''' </summary>
    Function twoone(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal kaku As Integer) As Integer()
        Dim a, ansx, b, c, bb, yy As Integer
        Dim ans(2) As Integer
        ' With d = A − B the foot is B + t·d, where t = ((C − B)·d) / |d|²; multiplying out the x
        ' coordinate gives b over a = |d|². Example: A (10, 0), B (0, 0), C (4, 7) give a = 100
        ' and b = 400, so F = (4, 0).
        a = (ay - by) ^ 2 + (ax - bx) ^ 2
        b = (cy - by) * (ay - by) * (ax - bx) + (ay - by) ^ 2 * bx + (ax - bx) ^ 2 * cx
        ansx = b / a
        ' y is taken from the slope of AB through B, so A and B need different x values.
        yy = (ay - by) * (ansx - bx) / (ax - bx) + by
        ans(1) = ansx
        ans(2) = yy
        Select Case kaku
            Case 0
            Case 1
                g.DrawLine(pen2b, cx, cy, ans(1), ans(2))
            Case 2
                g.DrawLine(pen2b, cx, cy, ans(1), ans(2))
                ' Direction from F toward C in degrees. The mark joins a point 20 px along that
                ' direction and a point 20 px along the perpendicular to a corner 20·1.41 px along
                ' the diagonal between them, which approximates the square's corner at 20·√2.
                Dim rad As Single = Math.Atan2(cy - ans(2), cx - ans(1)) / Math.PI * 180 '90→90度回転
                Dim d As Integer = 20
                Dim x1, y1, x2, y2, x3, y3, x4, y4 As Integer
                x1 = ans(1) + d * Math.Cos(rad / 180 * Math.PI)
                y1 = ans(2) + d * Math.Sin(rad / 180 * Math.PI)
                x2 = d * Math.Cos((90 + rad) / 180 * Math.PI)
                y2 = d * Math.Sin((90 + rad) / 180 * Math.PI)
                x2 = ans(1) + x2
                y2 = ans(2) + y2
                x3 = d * 1.41 * Math.Cos((rad + 45) / 180 * Math.PI)
                y3 = d * 1.41 * Math.Sin((rad + 45) / 180 * Math.PI)
                x3 = ans(1) + x3
                y3 = ans(2) + y3
                g.DrawLine(pen1b, x1, y1, x3, y3)
                g.DrawLine(pen1b, x2, y2, x3, y3)
            Case 3
                g.DrawLine(pen2b, cx, cy, ans(1), ans(2))
                ' Mirror of case 2: the perpendicular and diagonal use −90 and −45 degrees,
                ' putting the mark on the other side of CF.
                Dim rad As Single = Math.Atan2(cy - ans(2), cx - ans(1)) / Math.PI * 180 '90→90度回転
                Dim d As Integer = 20
                Dim x1, y1, x2, y2, x3, y3, x4, y4 As Integer
                x1 = ans(1) + d * Math.Cos(rad / 180 * Math.PI)
                y1 = ans(2) + d * Math.Sin(rad / 180 * Math.PI)
                x2 = d * Math.Cos((-90 + rad) / 180 * Math.PI)
                y2 = d * Math.Sin((-90 + rad) / 180 * Math.PI)
                x2 = ans(1) + x2
                y2 = ans(2) + y2
                x3 = d * 1.41 * Math.Cos((rad - 45) / 180 * Math.PI)
                y3 = d * 1.41 * Math.Sin((rad - 45) / 180 * Math.PI)
                x3 = ans(1) + x3
                y3 = ans(2) + y3
                g.DrawLine(pen1b, x1, y1, x3, y3)
                g.DrawLine(pen1b, x2, y2, x3, y3)
        End Select
        Return ans
    End Function

    ''' <summary>
    ''' Draws a solid curved dimension mark bowing out from segment AB and writes a label near its
    ''' middle. The label is sh when bai is 0 or negative, otherwise the pixel length divided by bai
    ''' and rounded, with "cm" appended when sen is True. syurui 1 bows to one side of the direction
    ''' from A to B and any other value to the other side.
    ''' </summary>
    Sub senho3(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, ByVal bai As Integer, ByVal syurui As Integer, ByVal sh As String, ByVal sen As Boolean)
        Dim x2, y2 As Integer
        Const h As Integer = 12
        ' Direction from A to B in degrees; with screen y growing downward, adding to it turns
        ' clockwise on screen, the same sense GDI+ uses.
        Dim kaku As Single = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI
        Dim rxx, ryy As Integer
        Dim s, s1, st, moji As String
        Dim ax1, ay1, bx1, by1 As Integer
        Dim ax2, ay2, bx2, by2 As Integer
        Dim ax3, ay3, bx3, by3 As Integer
        Dim cx1, cy1, cx2, cy2, s1x, s1y As Integer
        x2 = (ax - bx) ^ 2
        y2 = (ay - by) ^ 2
        ' r is the pixel length. The curve passes through points at r/7, 2r/7 and 3r/7 from each
        ' end, turned off the segment by angles that shrink as the segment grows: kaku1 = atan(80
        ' / r) and kaku2 = atan(110 / r), in degrees.
        Dim r As Integer = Math.Sqrt(x2 + y2)
        Dim r1 As Integer = r / 7
        Dim r2 As Integer = r * 2 / 7
        Dim r3 As Integer = r * 3 / 7
        Dim kaku1, kaku2 As Single
        kaku1 = Math.Abs(Math.Atan2(80, r) * 180 / Math.PI)
        kaku2 = Math.Abs(Math.Atan2(110, r) * 180 / Math.PI)
        If syurui = 1 Then
            ' Worked case for A (0, 0), B (280, 0), syurui 1: r3 = 120 and kaku1 ≈ 15.9°, so the
            ' third point is about (115, 33), below the segment on screen; B's three points mirror
            ' A's, giving a symmetric bow.
            ax1 = ax + r1 * Math.Cos((kaku + kaku1 * 1.3) / 180 * Math.PI)
            ay1 = ay + r1 * Math.Sin((kaku + kaku1 * 1.3) / 180 * Math.PI)
            ax2 = ax + r2 * Math.Cos((kaku + kaku1 * 1.2) / 180 * Math.PI)
            ay2 = ay + r2 * Math.Sin((kaku + kaku1 * 1.2) / 180 * Math.PI)
            ax3 = ax + r3 * Math.Cos((kaku + kaku1 * 1) / 180 * Math.PI)
            ay3 = ay + r3 * Math.Sin((kaku + kaku1 * 1) / 180 * Math.PI)
            bx3 = bx + r3 * Math.Cos((180 + kaku - kaku1 * 1) / 180 * Math.PI)
            by3 = by + r3 * Math.Sin((180 + kaku - kaku1 * 1) / 180 * Math.PI)
            bx2 = bx + r2 * Math.Cos((180 + kaku - kaku1 * 1.2) / 180 * Math.PI)
            by2 = by + r2 * Math.Sin((180 + kaku - kaku1 * 1.2) / 180 * Math.PI)
            bx1 = bx + r1 * Math.Cos((180 + kaku - kaku1 * 1.3) / 180 * Math.PI)
            by1 = by + r1 * Math.Sin((180 + kaku - kaku1 * 1.3) / 180 * Math.PI)
            cx1 = ax + r3 * Math.Cos((kaku + kaku2 * 1) / 180 * Math.PI)
            cy1 = ay + r3 * Math.Sin((kaku + kaku2 * 1) / 180 * Math.PI)
            cx2 = bx + r3 * Math.Cos((180 + kaku - kaku2 * 1) / 180 * Math.PI)
            cy2 = by + r3 * Math.Sin((180 + kaku - kaku2 * 1) / 180 * Math.PI)
        Else
            ax1 = ax + r1 * Math.Cos((kaku - kaku1 * 1.3) / 180 * Math.PI)
            ay1 = ay + r1 * Math.Sin((kaku - kaku1 * 1.3) / 180 * Math.PI)
            ax2 = ax + r2 * Math.Cos((kaku - kaku1 * 1.2) / 180 * Math.PI)
            ay2 = ay + r2 * Math.Sin((kaku - kaku1 * 1.2) / 180 * Math.PI)
            ax3 = ax + r3 * Math.Cos((kaku - kaku1 * 1) / 180 * Math.PI)
            ay3 = ay + r3 * Math.Sin((kaku - kaku1 * 1) / 180 * Math.PI)
            bx3 = bx + r3 * Math.Cos((180 + kaku + kaku1 * 1) / 180 * Math.PI)
            by3 = by + r3 * Math.Sin((180 + kaku + kaku1 * 1) / 180 * Math.PI)
            bx2 = bx + r2 * Math.Cos((180 + kaku + kaku1 * 1.2) / 180 * Math.PI)
            by2 = by + r2 * Math.Sin((180 + kaku + kaku1 * 1.2) / 180 * Math.PI)
            bx1 = bx + r1 * Math.Cos((180 + kaku + kaku1 * 1.3) / 180 * Math.PI)
            by1 = by + r1 * Math.Sin((180 + kaku + kaku1 * 1.3) / 180 * Math.PI)
            cx1 = ax + r3 * Math.Cos((kaku - kaku2 * 1) / 180 * Math.PI)
            cy1 = ay + r3 * Math.Sin((kaku - kaku2 * 1) / 180 * Math.PI)
            cx2 = bx + r3 * Math.Cos((180 + kaku + kaku2 * 1) / 180 * Math.PI)
            cy2 = by + r3 * Math.Sin((180 + kaku + kaku2 * 1) / 180 * Math.PI)
        End If
        ' The label point is the midpoint of two points taken at the wider angle kaku2, so it lies
        ' outside the curve; in the same example they are about (112, 44) and (168, 44), giving
        ' (140, 44).
        s1x = (cx1 + cx2) / 2
        s1y = (cy1 + cy2) / 2
        s = ""
        Dim nn, n As Integer
        If bai <= 0 Then
            s1 = sh
            If sen = True Then
                s = "cm"
            End If
            s1 = s1 + s
            ' nn centres the text at 7.5 px per character; for a three-character label it is 22.5,
            ' which Integer conversion rounds to the even value 22.
            nn = s1.Length / 2 * 15
            ' Labels starting with a lowercase letter use the italic font 20 px above the label
            ' point, others the label font 12 px above it.
            If s1 >= "a" And s1 < "{" Then
                g.DrawString(s1, fntcc, Brushes.Black, s1x - nn, s1y - 20)
            Else
                g.DrawString(s1, fnt1, Brushes.Black, s1x - nn, s1y - h)
            End If
        Else
            ' Math.Round rounds halves to even, so 250 px at bai 20 shows 12, not 13.
            s1 = Math.Round(r / bai).ToString
            If sen = True Then
                s = "cm"
            End If
            s1 = s1 + s
            nn = s1.Length / 2 * 15
            If s1 >= "a" And s1 < "{" Then
                g.DrawString(s1, fntcc, Brushes.Black, s1x - nn, s1y - 20)
            Else
                g.DrawString(s1, fnt1, Brushes.Black, s1x - nn, s1y - h)
            End If
        End If

        Dim p1 As New Point(ax, ay) : Dim p2 As New Point(ax1, ay1) : Dim p3 As New Point(ax2, ay2) : Dim p4 As New Point(ax3, ay3) : Dim p5 As New Point(bx3, by3)
        Dim p6 As New Point(bx2, by2) : Dim p7 As New Point(bx1, by1) : Dim p8 As New Point(bx, by)
        Dim ps() As Point = {p1, p2, p3, p4, p5, p6, p7, p8}
        ' The eight points (A, three on A's side, three on B's side, B) are joined by a cardinal
        ' spline of tension 0.2, which keeps the curve close to the polyline through them.
        g.DrawCurve(pen1b, ps, 0.2)
    End Sub
    ''' <summary>
    ''' Works like senho3 but with the dashed npen, a wider turn (1.5·kaku1) at the points nearest
    ''' the ends, and an option to measure only. modori 0 labels with sh and returns the length over
    ''' bai, and 1 labels with that rounded number and returns it. modori 2 labels with sh and 3
    ''' with the rounded scaled length, and both return the pixel length. write False suppresses all
    ''' drawing, so the mon routines can measure sides before keeping a figure.
    ''' </summary>
    Function Senatai(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, ByVal bai As Integer, ByVal syurui As Integer, ByVal sh As String, ByVal sen As Boolean, ByVal modori As Integer, ByVal write As Boolean) As Integer
        npen.DashPattern = New Single() {4.0F, 4.0F, 4.0F, 4.0F}
        Dim x2, y2 As Integer
        Const h As Integer = 12
        Dim ooki, ka As Integer
        Dim kaku As Single = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI
        Dim rxx, ryy As Integer
        Dim s, s1, st, moji As String
        Dim ax1, ay1, bx1, by1 As Integer
        Dim ax2, ay2, bx2, by2 As Integer
        Dim ax3, ay3, bx3, by3 As Integer
        Dim cx1, cy1, cx2, cy2, s1x, s1y As Integer
        x2 = (ax - bx) ^ 2
        y2 = (ay - by) ^ 2
        Dim r As Integer = Math.Sqrt(x2 + y2)
        Dim r1 As Integer = r / 7
        Dim r2 As Integer = r * 2 / 7
        Dim r3 As Integer = r * 3 / 7
        Dim kaku1, kaku2 As Single
        kaku1 = Math.Abs(Math.Atan2(80, r) * 180 / Math.PI)
        kaku2 = Math.Abs(Math.Atan2(110, r) * 180 / Math.PI)
        If syurui = 1 Then
            ax1 = ax + r1 * Math.Cos((kaku + kaku1 * 1.5) / 180 * Math.PI)
            ay1 = ay + r1 * Math.Sin((kaku + kaku1 * 1.5) / 180 * Math.PI)
            ax2 = ax + r2 * Math.Cos((kaku + kaku1 * 1.2) / 180 * Math.PI)
            ay2 = ay + r2 * Math.Sin((kaku + kaku1 * 1.2) / 180 * Math.PI)
            ax3 = ax + r3 * Math.Cos((kaku + kaku1 * 1) / 180 * Math.PI)
            ay3 = ay + r3 * Math.Sin((kaku + kaku1 * 1) / 180 * Math.PI)
            bx3 = bx + r3 * Math.Cos((180 + kaku - kaku1 * 1) / 180 * Math.PI)
            by3 = by + r3 * Math.Sin((180 + kaku - kaku1 * 1) / 180 * Math.PI)
            bx2 = bx + r2 * Math.Cos((180 + kaku - kaku1 * 1.2) / 180 * Math.PI)
            by2 = by + r2 * Math.Sin((180 + kaku - kaku1 * 1.2) / 180 * Math.PI)
            bx1 = bx + r1 * Math.Cos((180 + kaku - kaku1 * 1.5) / 180 * Math.PI)
            by1 = by + r1 * Math.Sin((180 + kaku - kaku1 * 1.5) / 180 * Math.PI)
            cx1 = ax + r3 * Math.Cos((kaku + kaku2 * 1) / 180 * Math.PI)
            cy1 = ay + r3 * Math.Sin((kaku + kaku2 * 1) / 180 * Math.PI)
            cx2 = bx + r3 * Math.Cos((180 + kaku - kaku2 * 1) / 180 * Math.PI)
            cy2 = by + r3 * Math.Sin((180 + kaku - kaku2 * 1) / 180 * Math.PI)
        Else
            ax1 = ax + r1 * Math.Cos((kaku - kaku1 * 1.5) / 180 * Math.PI)
            ay1 = ay + r1 * Math.Sin((kaku - kaku1 * 1.5) / 180 * Math.PI)
            ax2 = ax + r2 * Math.Cos((kaku - kaku1 * 1.2) / 180 * Math.PI)
            ay2 = ay + r2 * Math.Sin((kaku - kaku1 * 1.2) / 180 * Math.PI)
            ax3 = ax + r3 * Math.Cos((kaku - kaku1 * 1) / 180 * Math.PI)
            ay3 = ay + r3 * Math.Sin((kaku - kaku1 * 1) / 180 * Math.PI)
            bx3 = bx + r3 * Math.Cos((180 + kaku + kaku1 * 1) / 180 * Math.PI)
            by3 = by + r3 * Math.Sin((180 + kaku + kaku1 * 1) / 180 * Math.PI)
            bx2 = bx + r2 * Math.Cos((180 + kaku + kaku1 * 1.2) / 180 * Math.PI)
            by2 = by + r2 * Math.Sin((180 + kaku + kaku1 * 1.2) / 180 * Math.PI)
            bx1 = bx + r1 * Math.Cos((180 + kaku + kaku1 * 1.5) / 180 * Math.PI)
            by1 = by + r1 * Math.Sin((180 + kaku + kaku1 * 1.5) / 180 * Math.PI)
            cx1 = ax + r3 * Math.Cos((kaku - kaku2 * 1) / 180 * Math.PI)
            cy1 = ay + r3 * Math.Sin((kaku - kaku2 * 1) / 180 * Math.PI)
            cx2 = bx + r3 * Math.Cos((180 + kaku + kaku2 * 1) / 180 * Math.PI)
            cy2 = by + r3 * Math.Sin((180 + kaku + kaku2 * 1) / 180 * Math.PI)
        End If
        s1x = (cx1 + cx2) / 2
        s1y = (cy1 + cy2) / 2
        s = ""
        Dim nn, n As Integer
        Select Case modori
            Case 0
                s1 = sh
                If sen = True Then
                    s = "cm"
                End If
                s1 = s1 + s
                nn = s1.Length / 2 * 15
                Dim ikx, ikx2, ikx3 As Integer
                If write = True Then
                    ' A label beginning with a lowercase letter is drawn whole in italics; any
                    ' other label is drawn one character at a time so that a √ can be followed by
                    ' an overline.
                    If sh >= "a" And s1 < "{" Then
                        g.DrawString(s1, fntcc, Brushes.Black, s1x - nn, s1y - 20)
                    Else
                        s1 = sh
                        ikx = s1x - nn
                        ikx2 = 0
                        ikx3 = 0
                        ' Each √ advances 19 px instead of 14 and records where the overline
                        ' starts, so with several √ the overline covers only what follows the last
                        ' one; it ends 7 px after the final character, and the unit text s follows
                        ' 5 px after that.
                        For i = 1 To s1.Length
                            If Strings.Left(s1, 1) = "√" Then
                                g.DrawString("√", fnt1, Brushes.Black, ikx, s1y - h)
                                ikx = ikx + 14 + 5
                                ikx2 = ikx
                            Else
                                g.DrawString(Strings.Left(s1, 1), fnt1, Brushes.Black, ikx, s1y - h)
                                ikx = ikx + 14
                            End If
                            s1 = s1.Substring(1)
                        Next
                        ikx3 = ikx + 7
                        If ikx2 <> 0 Then
                            g.DrawLine(pen2b, ikx2, s1y - h + 2, ikx3, s1y - h + 1)
                        End If
                        g.DrawString(s, fnt1, Brushes.Black, ikx + 5, s1y - h)
                    End If

                End If
                ooki = r / bai
            Case 1
                ' Example: a 248 px side at bai 12 gives 20.67, shown as 21.
                s1 = Math.Round(r / bai).ToString
                If sen = True Then
                    s = "cm"
                End If
                s1 = s1 + s
                nn = s1.Length / 2 * 15
                If write = True Then
                    If s1 >= "a" And s1 < "{" Then
                        g.DrawString(s1, fntcc, Brushes.Black, s1x - nn, s1y - 20)
                    Else
                        g.DrawString(s1, fnt1, Brushes.Black, s1x - nn, s1y - h)
                    End If
                End If
                ' Integer conversion of r / bai also rounds halves to even, so the returned value
                ' equals the number written on the figure.
                ooki = r / bai
            Case 2
                s1 = sh
                If sen = True Then
                    s = "cm"
                End If
                s1 = s1 + s
                nn = s1.Length / 2 * 15
                If write = True Then
                    '                    扱っている文字列の先頭が「#」である
                    If Strings.Left(s1, 1) = "#" Then               '分数

                        ' Label of the form #a/b#: drawn as a stacked fraction starting at the
                        ' centred label position and parsed the same way as in gyou2; the unit
                        ' follows after the bar when sen is True.
                        Dim ikx, ikx2, ikx3 As Integer
                        s1 = sh
                        ikx = s1x - nn
                        ' iyy lies 9 px above the label point; numerators are drawn 13 px above
                        ' iyy and denominators 11 px below it, with the bar at iyy + 13.
                        Dim iyy As Integer = s1y - 20 + 11
                        Dim iyk As Integer
                        Dim bunsi, bunbo As String
                        Dim jx, zz, startyy, starthh, yk, i, iii, ys, yko As Integer
                        s1 = s1.Remove(0, 1) + " "
                        jx = s1.IndexOf("/")
                        bunsi = Strings.Left(s1, jx)
                        s1 = s1.Remove(0, jx + 1) + "   　  "
                        jx = s1.IndexOf("#")
                        bunbo = Strings.Left(s1, jx)
                        s1 = s1.Remove(0, jx) + "    　 "
                        If bunsi = "0" Then
                            g.DrawString("0", fnt1, Brushes.Black, ikx + ikx2, iyy)
                            ikx2 = ikx2 + 15
                            ikx3 = ikx3 + 1
                            GoTo endse
                        End If
                        If bunbo = "1" Then
                            g.DrawString(bunsi, fnt1, Brushes.Black, ikx + ikx2, iyy)
                            ikx2 = ikx2 + bunsi.Length * 15
                            ikx3 = ikx3 + bunsi.Length
                            GoTo endse
                        End If
                        If bunsi.Length < bunbo.Length Then

                            zz = (bunbo.Length - bunsi.Length) * 7
                            g.DrawString(bunsi, fnt1, Brushes.Black, ikx + ikx2 + 5 + zz, iyy - 13)
                            g.DrawString(bunbo, fnt1, Brushes.Black, ikx + ikx2 + 5, 23 + iyy - 12)
                            yk = bunbo.Length * 13 + 5         '3

                            g.DrawLine(pen2b, ikx + ikx2 + 5, 25 + iyy - 12, ikx + ikx2 + yk + 7, 25 + iyy - 12)
                            ikx2 = ikx2 + yk + 7 + 5
                            ikx3 = ikx3 + bunbo.Length + 1
                        Else
                            zz = (bunsi.Length - bunbo.Length) * 7
                            startyy = ikx + ikx2 + 5
                            starthh = 0
                            iii = 0
                            ys = 0
                            yko = 0
                            For i = 0 To bunsi.Length - 1
                                If bunsi.Substring(i, 1) = "√" Then     '√があるとき
                                    g.DrawString("√", fnt1, Brushes.Black, startyy, iyy - 12)
                                    ys = startyy + 15 + 5
                                    startyy = startyy + 15 + 2
                                    starthh = 6
                                    yko = 2
                                Else
                                    g.DrawString(bunsi.Substring(i, 1), fnt1, Brushes.Black, startyy, iyy - 13)
                                    startyy = startyy + 14
                                End If
                            Next
                            If starthh = 6 Then     '√があったとき
                                iii = startyy + 5
                                g.DrawLine(pen2b, ys, iyy - 10, iii, iyy - 10)          '黒の実線
                            End If
                            g.DrawString(bunbo, fnt1, Brushes.Black, ikx + ikx2 + 5 + zz + yko, 23 + iyy - 12)
                            yk = bunsi.Length * 13 + 5         '3
                            g.DrawLine(pen2b, ikx + ikx2 + 5, 25 + iyy - 12, ikx + ikx2 + yk + 7 + starthh, 25 + iyy - 12)
                        End If
' The fraction layouts and the inline shortcuts all end here; on the shortcuts yk and starthh are
' still zero, so the unit position depends on ikx2 alone.
endse:
                        If sen = True Then
                            g.DrawString(s, fnt1, Brushes.Black, ikx + ikx2 + yk + 7 + starthh + 5, s1y - h)
                        End If
                    Else
                        Dim ikx, ikx2, ikx3 As Integer
                        ' Same text handling as modori 0, except the unit is written only when sen
                        ' is True.
                        If sh >= "a" And s1 < "{" Then
                            g.DrawString(s1, fntcc, Brushes.Black, s1x - nn, s1y - 20)
                        Else
                            s1 = sh
                            ikx = s1x - nn
                            ikx2 = 0
                            ikx3 = 0
                            For i = 1 To s1.Length
                                If Strings.Left(s1, 1) = "√" Then
                                    g.DrawString("√", fnt1, Brushes.Black, ikx, s1y - h)
                                    ikx = ikx + 14 + 5
                                    ikx2 = ikx
                                Else
                                    g.DrawString(Strings.Left(s1, 1), fnt1, Brushes.Black, ikx, s1y - h)
                                    ikx = ikx + 14
                                End If
                                s1 = s1.Substring(1)
                            Next
                            ikx3 = ikx + 7
                            If ikx2 <> 0 Then
                                g.DrawLine(pen2b, ikx2, s1y - h + 2, ikx3, s1y - h + 1)
                            End If
                        End If
                        If sen = True Then
                            g.DrawString(s, fnt1, Brushes.Black, ikx + 5, s1y - h)
                        End If
                    End If
                End If
                ' Cases 2 and 3 return the unscaled pixel length r, so callers that need scale
                ' units measure with modori 1 and write False.
                ooki = r
            Case 3
                s1 = Math.Round(r / bai).ToString
                If sen = True Then
                    s = "cm"
                End If
                s1 = s1 + s
                nn = s1.Length / 2 * 15
                If write = True Then
                    If s1 >= "a" And s1 < "{" Then
                        g.DrawString(s1, fntcc, Brushes.Black, s1x - nn, s1y - 20)
                    Else
                        g.DrawString(s1, fnt1, Brushes.Black, s1x - nn, s1y - h)
                    End If
                End If
                ooki = r
        End Select
        ' With write False nothing at all is drawn, so the call only yields its return value.
        If write = True Then
            Dim p1 As New Point(ax, ay) : Dim p2 As New Point(ax1, ay1) : Dim p3 As New Point(ax2, ay2) : Dim p4 As New Point(ax3, ay3) : Dim p5 As New Point(bx3, by3)
            Dim p6 As New Point(bx2, by2) : Dim p7 As New Point(bx1, by1) : Dim p8 As New Point(bx, by)
            Dim ps() As Point = {p1, p2, p3, p4, p5, p6, p7, p8}
            g.DrawCurve(npen, ps, 0.2)
        End If
        Return ooki
    End Function
    ''' <summary>
    ''' Rotates (xx, yy) about (cx, cy) by an degrees and returns the result in elements 1 and 2,
    ''' rounded to whole pixels. Because screen y grows downward, a positive angle turns clockwise
    ''' on screen: (10, 0) turned 90 about the origin gives (0, 10), below the centre.
    ''' </summary>
    Function Tenkaiten(ByVal cx As Integer, ByVal cy As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal an As Single) As Integer()
        Const haba As Integer = 100
        Dim d, x1, y1 As Integer
        Dim x2, y2 As Integer
        Dim ans(2) As Integer
        Dim rad As Single = an / 180 * Math.PI
        x1 = xx - cx
        y1 = yy - cy
        x2 = cx + x1 * Math.Cos(rad) - y1 * Math.Sin(rad)           '回転
        y2 = cy + x1 * Math.Sin(rad) + y1 * Math.Cos(rad)           '円転後、元に戻す
        ans(1) = x2
        ans(2) = y2
        Return ans
    End Function

    '線の交点'Kouten(ax1, ay1, ax2, ay2, bx1, by1, bx2, by2)

    Function Kouten(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer, ByVal x4 As Integer, ByVal y4 As Integer) As Integer()
        Dim ans(2) As Integer
        Dim ansx, b, ansy As Integer
        ansx = (y2 - y1) * (x4 - x3) - (y4 - y3) * (x2 - x1)
        b = (x2 - x1) * (x4 - x3) * (y3 - y1) + (y2 - y1) * (x4 - x3) * x1 - (y4 - y3) * (x2 - x1) * x3
        ansx = b / ansx
        If x1 <> x2 Then
            ' y is computed from the already rounded x, so it can differ from the exact crossing
            ' by up to half the slope.
            ansy = (y2 - y1) * (ansx - x1) / (x2 - x1) + y1
        Else
            ansy = (y4 - y3) * (ansx - x3) / (x4 - x3) + y3
        End If
        ans(1) = ansx
        ans(2) = ansy
        Return ans
    End Function
    ''' <summary>
    ''' Draws two parallel 16 px strokes, 6 px apart, across the midpoint of the segment from (x1,
    ''' y1) to (x2, y2): they are laid out horizontally around the midpoint, then rotated by the
    ''' segment's direction plus 90 degrees, which turns them perpendicular to it.
    ''' </summary>
    Sub SenEkigo(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)              '半径×2、×4の図形の半径の長さ
        Dim nx1(4) As Integer
        Dim ny1(4) As Integer
        Dim nyx2(4) As Integer
        Dim nyy2(4) As Integer

        Dim nx, ny As Integer
        Dim ans(2) As Integer

        nx = (x1 + x2) / 2
        ny = (y1 + y2) / 2

        Dim r As Single = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI

        nx1(1) = 0 - 8 + nx
        nx1(2) = 0 + 8 + nx
        nx1(3) = 0 - 8 + nx
        nx1(4) = 0 + 8 + nx
        ny1(1) = 0 - 3 + ny
        ny1(2) = 0 - 3 + ny
        ny1(3) = 0 + 3 + ny
        ny1(4) = 0 + 3 + ny
        For i = 1 To 4
            ' For a horizontal segment r is 0 or 180, so the turn is 90 or 270 and the strokes
            ' stand vertical, 6 px apart along the segment.
            ans = Tenkaiten(nx, ny, nx1(i), ny1(i), r + 90)
            nyx2(i) = ans(1)
            nyy2(i) = ans(2)
        Next
        g.DrawLine(pen2b, nyx2(1), nyy2(1), nyx2(2), nyy2(2))
        g.DrawLine(pen2b, nyx2(3), nyy2(3), nyx2(4), nyy2(4))

    End Sub
    ''' <summary>
    ''' Draws two short strokes lying along a radius at distance rr from (cx, cy), on the bisector
    ''' of the directions an1 and an2. They start horizontal around (cx + rr, cy), 6 px apart, and
    ''' are rotated by (an1 + an2) / 2 degrees. With an1 = 0 and an2 = 90 they end up on the 45
    ''' degree ray, which on screen points down and to the right.
    ''' </summary>
    Sub KoEkigo(ByVal cx As Integer, ByVal cy As Integer, ByVal rr As Integer, ByVal an1 As Single, ByVal an2 As Single)            '半径×2,×4の図形の回転後の座標
        Dim nx1(4) As Integer
        Dim ny1(4) As Integer
        Dim nyx2(4) As Integer
        Dim nyy2(4) As Integer
        Dim nx, ny As Integer
        Dim ans(2) As Integer
        nx1(1) = cx + rr - 8
        nx1(2) = cx + rr + 8
        nx1(3) = cx + rr - 8
        nx1(4) = cx + rr + 8
        ny1(1) = cy - 3
        ny1(2) = cy - 3
        ny1(3) = cy + 3
        ny1(4) = cy + 3
        For i = 1 To 4
            ans = Tenkaiten(cx, cy, nx1(i), ny1(i), (an1 + an2) / 2)
            nyx2(i) = ans(1)
            nyy2(i) = ans(2)
        Next
        g.DrawLine(pen2b, nyx2(1), nyy2(1), nyx2(2), nyy2(2))
        g.DrawLine(pen2b, nyx2(3), nyy2(3), nyx2(4), nyy2(4))

    End Sub
    ''' <summary>
    ''' Single-stroke form of KoEkigo: one 16 px stroke along the radius at distance rr, on the
    ''' bisector of an1 and an2.
    ''' </summary>
    Sub KoEkigo1(ByVal cx As Integer, ByVal cy As Integer, ByVal rr As Integer, ByVal an1 As Single, ByVal an2 As Single)            '半径×2,×4の図形の回転後の座標
        Dim nx1(2) As Integer
        Dim ny1(2) As Integer
        Dim nyx2(2) As Integer
        Dim nyy2(2) As Integer
        Dim nx, ny As Integer
        Dim ans(2) As Integer
        nx1(1) = cx + rr - 8
        nx1(2) = cx + rr + 8
        ny1(1) = cy
        ny1(2) = cy
        For i = 1 To 2
            ans = Tenkaiten(cx, cy, nx1(i), ny1(i), (an1 + an2) / 2)
            nyx2(i) = ans(1)
            nyy2(i) = ans(2)
        Next
        g.DrawLine(pen2b, nyx2(1), nyy2(1), nyx2(2), nyy2(2))
    End Sub
    ''' <summary>
    ''' Measures the angle at (x2, y2) between the rays to (x1, y1) and (x3, y3) and, when kei is
    ''' True, marks it. It returns the first ray's direction (possibly shifted by 360) in element 1,
    ''' the second's in element 2, their signed difference in element 3, and its rounded size in
    ''' element 4; element 0 is unused. ka draws both rays as 2 px lines first.
    ''' </summary>
    Function Kakudo(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer, ByVal sen As Integer, ByVal siti As Integer, ByVal hyouji As Integer, ByVal st As String, ByVal hiti As Integer, ByVal ka As Boolean, ByVal kei As Boolean) As Single()
        Dim s As Single
        Dim kaku(4) As Single, k1, k2, k3 As Single
        Dim rad1, rad2 As Single
        Dim dot As String
        Dim pennn As Pen = pen1b
        Dim penen As Pen = pen1b

        ' Directions from the vertex in degrees, between −180 and 180; with y growing downward
        ' they use the same clockwise sense as GDI+ DrawArc, so k1 and k2 can be passed straight
        ' to it.
        rad1 = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        rad2 = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI
        If ka = True Then
            g.DrawLine(pen2b, x2, y2, x1, y1)
            g.DrawLine(pen2b, x2, y2, x3, y3)
        End If
        ' Keeps the measured angle at most 180 degrees: for rays at −170 and 170 the raw
        ' difference is 340, so the first becomes 190 and the difference 20.
        If Math.Abs(rad2 - rad1) > 180 Then
            If rad1 + 360 < 360 Then
                rad1 = 360 + rad1
            Else
                rad1 = -360 + rad1
            End If
        End If
        ' k1 is the smaller direction and arc start, k3 the larger, and k2 the sweep between them.
        If rad1 > rad2 Then
            k3 = rad1
            k1 = rad2
            k2 = rad1 - rad2
        Else
            k3 = rad2
            k1 = rad1
            k2 = rad2 - rad1
        End If
        Dim hantei As Boolean
        If kei = True Then
            ' sen 1 to 4 picks one arc 1 to 4 px thick; 5 to 7 add a second arc 3 px further out,
            ' with pen widths 1 and 1, 2 and 2, or 1 and 3; 0 and any other value draw no arc.
            Select Case sen
                Case 1
                    pennn = pen1b                           '黒
                Case 2
                    pennn = pen2b                           '黒2
                Case 3
                    pennn = pen3b                           '黒3
                Case 4
                    pennn = pen4b                           '黒4
                Case 5
                    pennn = pen1b
                    penen = pen1b
                Case 6
                    pennn = pen2b
                    penen = pen2b
                Case 7
                    pennn = pen1b
                    penen = pen3b
            End Select

            dot = st
            ' hyouji selects the text: below 0 nothing at all, 0 the arc only, 1 the measured
            ' degrees, 2 st in italics, 3 st with a degree sign, and 4 st in the larger upright
            ' font; the text sits hiti px from the vertex on the bisector.
            Select Case hyouji
                Case Is < 0

                Case 0
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            g.DrawArc(pennn, x2 - siti, y2 - siti, siti * 2, siti * 2, k1, k2)         '弧(角度を表す)_黒の実線"
                        Case 5 To 7
                            g.DrawArc(pennn, x2 - siti, y2 - siti, siti * 2, siti * 2, k1, k2)         '弧(角度を表す)_黒の実線"
                            g.DrawArc(penen, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, k1, k2)         '弧(角度を表す)_黒の実線"　2重
                    End Select
                Case 1
                    dot = Math.Round(Math.Abs(rad2 - rad1)).ToString
                    ' A measured 90 replaces both the arc and the text with a square corner:
                    ' points siti along each ray and siti·1.42 along the bisector, close to the
                    ' diagonal siti·√2. With the vertex at (0, 0), rays along +x and +y and siti =
                    ' 25, the points are (25, 0), (25, 25) and (0, 25).
                    If dot = "90" Then
                        Dim x4, y4, x5, y5, x6, y6 As Integer
                        x4 = x2 + siti * Math.Cos(k1 / 180 * Math.PI)
                        y4 = y2 + siti * Math.Sin(k1 / 180 * Math.PI)
                        x5 = x2 + siti * 1.42 * Math.Cos((k1 + 45) / 180 * Math.PI)
                        y5 = y2 + siti * 1.42 * Math.Sin((k1 + 45) / 180 * Math.PI)
                        x6 = x2 + siti * Math.Cos(k3 / 180 * Math.PI)
                        y6 = y2 + siti * Math.Sin(k3 / 180 * Math.PI)
                        g.DrawLine(pen2b, x4, y4, x5, y5)
                        g.DrawLine(pen2b, x6, y6, x5, y5)
                        ' Jumping to end1 skips the arc, so a right angle shows only the corner
                        ' mark.
                        GoTo end1
                    Else
                        Dim x4, y4 As Integer
                        ' Text is centred on the bisector direction (k1 + k3) / 2 at hiti px from
                        ' the vertex, shifted left 7.5 px per character and up 15 px.
                        x4 = x2 + hiti * Math.Cos((k1 + k3) / 2 / 180 * Math.PI)
                        y4 = y2 + hiti * Math.Sin((k1 + k3) / 2 / 180 * Math.PI)
                        g.DrawString(dot & "°", fnt1, Brushes.Black, x4 - dot.Length / 2 * 15, y4 - 15)
                    End If
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            g.DrawArc(pennn, x2 - siti, y2 - siti, siti * 2, siti * 2, k1, k2)         '弧(角度を表す)_黒の実線"
                        Case 5 To 7
                            g.DrawArc(pennn, x2 - siti, y2 - siti, siti * 2, siti * 2, k1, k2)         '弧(角度を表す)_黒の実線"
                            g.DrawArc(penen, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, k1, k2)         '弧(角度を表す)_黒の実線"　2重
                    End Select
                Case 2
                    Dim x4, y4 As Integer
                    x4 = x2 + hiti * Math.Cos((k1 + k3) / 2 / 180 * Math.PI)
                    y4 = y2 + hiti * Math.Sin((k1 + k3) / 2 / 180 * Math.PI)
                    g.DrawString(dot, fntcc, Brushes.Black, x4 - dot.Length / 2 * 15 - 5, y4 - 20)
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            g.DrawArc(pennn, x2 - siti, y2 - siti, siti * 2, siti * 2, k1, k2)         '弧(角度を表す)_黒の実線"
                        Case 5 To 7
                            g.DrawArc(pennn, x2 - siti, y2 - siti, siti * 2, siti * 2, k1, k2)         '弧(角度を表す)_黒の実線"
                            g.DrawArc(penen, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, k1, k2)         '弧(角度を表す)_黒の実線"　2重
                    End Select
                Case 3
                    dot = st
                    ' Unlike case 1, the right-angle test reads the caller's text, so st = "90"
                    ' draws a corner whatever the actual angle is.
                    If dot = "90" Then
                        Dim x4, y4, x5, y5, x6, y6 As Integer
                        x4 = x2 + siti * Math.Cos(k1 / 180 * Math.PI)
                        y4 = y2 + siti * Math.Sin(k1 / 180 * Math.PI)
                        x5 = x2 + siti * 1.42 * Math.Cos((k1 + 45) / 180 * Math.PI)
                        y5 = y2 + siti * 1.42 * Math.Sin((k1 + 45) / 180 * Math.PI)
                        x6 = x2 + siti * Math.Cos(k3 / 180 * Math.PI)
                        y6 = y2 + siti * Math.Sin(k3 / 180 * Math.PI)
                        g.DrawLine(pen2b, x4, y4, x5, y5)
                        g.DrawLine(pen2b, x6, y6, x5, y5)
                        GoTo end1
                    Else
                        Dim x4, y4 As Integer
                        x4 = x2 + hiti * Math.Cos((k1 + k3) / 2 / 180 * Math.PI)
                        y4 = y2 + hiti * Math.Sin((k1 + k3) / 2 / 180 * Math.PI)
                        g.DrawString(dot & "°", fnt1, Brushes.Black, x4 - dot.Length / 2 * 15, y4 - 15)
                    End If
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            g.DrawArc(pennn, x2 - siti, y2 - siti, siti * 2, siti * 2, k1, k2)         '弧(角度を表す)_黒の実線"
                        Case 5 To 7
                            g.DrawArc(pennn, x2 - siti, y2 - siti, siti * 2, siti * 2, k1, k2)         '弧(角度を表す)_黒の実線"
                            g.DrawArc(penen, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, k1, k2)         '弧(角度を表す)_黒の実線"　2重
                    End Select
                Case 4
                    dot = st
                    Dim x4, y4 As Integer
                    x4 = x2 + hiti * Math.Cos((k1 + k3) / 2 / 180 * Math.PI)
                    y4 = y2 + hiti * Math.Sin((k1 + k3) / 2 / 180 * Math.PI)
                    ' This text is placed at the bisector point's height rather than raised above
                    ' it like the other cases.
                    g.DrawString(dot, fntc, Brushes.Black, x4 - dot.Length / 2 * 15 - 10, y4)
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            g.DrawArc(pennn, x2 - siti, y2 - siti, siti * 2, siti * 2, k1, k2)         '弧(角度を表す)_黒の実線"
                        Case 5 To 7
                            g.DrawArc(pennn, x2 - siti, y2 - siti, siti * 2, siti * 2, k1, k2)         '弧(角度を表す)_黒の実線"
                            g.DrawArc(penen, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, k1, k2)         '弧(角度を表す)_黒の実線"　2重
                    End Select
            End Select
        End If
' Every path ends here, including the right-angle jumps, so the returned angles never depend on
' what was drawn.
end1:
        kaku(1) = rad1
        kaku(2) = rad2
        kaku(3) = rad2 - rad1
        kaku(4) = Math.Round(Math.Abs(rad2 - rad1))
        Return kaku
    End Function

    ''' <summary>
    ''' Returns the point dd px beyond (x2, y2) on the line from (x1, y1) through it, in elements 1
    ''' and 2. With (0, 0), (10, 0) and dd = 5 the direction back to the first point is 180 degrees,
    ''' and the result is (15, 0).
    ''' </summary>
    Public Function Entyou(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal dd As Integer) As Integer()
        Dim ans(2) As Integer
        Dim ansx, ansy As Integer
        Dim roso, kaku As Single
        kaku = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        ' Adding cos and subtracting sin of 180 − kaku is the same as stepping opposite to the
        ' direction toward (x1, y1).
        ansx = x2 + dd * Math.Cos((180 - kaku) / 180 * Math.PI)
        ansy = y2 - dd * Math.Sin((180 - kaku) / 180 * Math.PI)
        ans(1) = ansx
        ans(2) = ansy
        Return ans
    End Function

    ''' <summary>
    ''' Writes an answer term into img4, pastes all 400 x 50 px of it into img3 at (xx, yy) and
    ''' returns the drawn width. The term is bb, then a sign from fugo (0 none, 1 +, 2 -, 3 ±), then
    ''' soto√naka, all over sita. A coefficient of 1 is omitted. When naka is 1, soto is folded into
    ''' bb as fugo 0, 1 or 2 directs, soto becomes 0 and bb / sita is reduced.
    ''' </summary>
    Public Function ruto1(ByVal xx As Integer, ByVal yy As Integer, ByVal bb As Integer, ByVal fugo As Integer, ByVal soto As Integer, ByVal naka As Integer, ByVal sita As Integer) As Integer
        ' Blank the strip first, because the whole 400 × 50 area is pasted at the end and
        ' leftovers from the previous term would show.
        g4.FillRectangle(Brushes.White, 0, 0, 400, 50)
        Dim s As String
        Dim ss As String = soto.ToString
        Dim bs, ns As String
        Dim xx1 As Integer
        Dim bk As Integer = 0
        ' A radicand of 1 makes soto√1 just soto, so it is added to or subtracted from bb and the
        ' result reduced against sita; for example bb 2, fugo 1, soto 4, sita 4 gives 6/4, divisor
        ' 2, and 3/2.
        If naka = 1 Then
            Select Case fugo
                Case 0, 1
                    bb = bb + soto
                Case 2
                    bb = bb - soto
            End Select
            Dim ken As Integer = 1
            ' ken ends as the largest i up to 100 that divides both numbers; when bb is 0 every i
            ' divides it, so ken becomes sita itself for sita up to 100 and the fraction turns
            ' into 0/1.
            For i = 1 To 100
                If bb Mod i = 0 And sita Mod i = 0 Then
                    ken = i
                End If
            Next
            bb = bb / ken
            sita = sita / ken
            If bb = 0 Then
                s = ""
            Else
                s = bb.ToString
            End If
            soto = 0
        End If
        If bb = 0 Then
            s = ""
        Else
            s = bb.ToString
        End If
        bs = naka.ToString
        ns = sita.ToString
        ' Whole-number form: everything on one row 13 px from the top, at 14 px per character.
        If sita = 1 Then                                                    '分母=1のとき
            g4.DrawString(s, fnt, Brushes.Black, 0, 13)
            xx1 = s.Length * 14
            ' With no radical part only the number is drawn, and the sign cases leave the width
            ' unchanged.
            If soto = 0 Then
                Select Case fugo
                    Case 0

                    Case 1
                        xx1 = s.Length * 14
                    Case 2
                        xx1 = s.Length * 14
                    Case 3

                End Select
            Else
                Select Case fugo
                    Case 0

                    Case 1
                        g4.DrawString("+", fnt, Brushes.Black, xx1, 13)
                        xx1 = xx1 + 14
                    Case 2
                        g4.DrawString("-", fnt, Brushes.Black, xx1, 13)
                        xx1 = xx1 + 14
                    Case 3
                        g4.DrawString("+", fnt, Brushes.Black, xx1, 10)
                        g4.DrawString("-", fnt, Brushes.Black, xx1, 19)
                        xx1 = xx1 + 14
                End Select
                ' A coefficient of 1 before the √ is not written.
                If soto = 1 Then
                    ss = ""
                Else
                    ss = soto.ToString
                    g4.DrawString(ss, fnt, Brushes.Black, xx1, 13)
                    xx1 = xx1 + ss.Length * 14
                End If
                ' The √ takes 17 px; the radicand follows with an overline starting 5 px in, 14 px
                ' per digit.
                g4.DrawString("√", fnt, Brushes.Black, xx1, 13)
                xx1 = xx1 + 17
                g4.DrawString(bs, fnt, Brushes.Black, xx1, 13)
                g4.DrawLine(pen1b, xx1 + 5, 14, xx1 + bs.Length * 14 + 5, 14)
                xx1 = xx1 + bs.Length * 14 + 5
            End If
        Else
            ' Fraction form: numerator on the top row at y 0, denominator at y 25, bar at y 26.
            If soto = 0 Then
                ' The shorter number is shifted right 7 px per missing digit to centre it, and the
                ' bar spans the longer one.
                If s.Length <= ns.Length Then
                    g4.DrawString(ns, fnt, Brushes.Black, 0, 25)
                    Dim bcy As Integer = (ns.Length - s.Length) * 7
                    g4.DrawString(s, fnt, Brushes.Black, bcy, 0)          '約分後の分子
                    g4.DrawLine(pen1b, 3, 26, ns.Length * 14 + 3, 26)
                    xx1 = ns.Length * 14 + 1
                Else
                    Dim bcy As Integer = (s.Length - ns.Length) * 7
                    g4.DrawString(s, fnt, Brushes.Black, 0, 0)          '約分後の分子
                    g4.DrawString(ns, fnt, Brushes.Black, bcy, 25)
                    g4.DrawLine(pen1b, 3, 26, s.Length * 14 + 3, 26)
                    xx1 = s.Length * 14 + 1
                End If
            Else
                ' Radical over a denominator: the numerator expression is built on the top row,
                ' the bar spans it, and the denominator is centred under it. Example from Button7
                ' with soto 3, naka 5, sita 4: 3 at 0, √ at 14, 5 at 31, bar from 3 to 52. rxx1 =
                ' 35 / 2 = 17.5, which rounds to 18, and the returned width is 52.
                g4.DrawString(s, fnt, Brushes.Black, 0, 0)
                xx1 = s.Length * 14
                Select Case fugo
                    Case 0

                    Case 1
                        g4.DrawString("+", fnt, Brushes.Black, xx1, 0)
                        xx1 = xx1 + 14
                    Case 2
                        g4.DrawString("-", fnt, Brushes.Black, xx1, 0)
                        xx1 = xx1 + 14
                    Case 3
                        g4.DrawString("+", fnt, Brushes.Black, xx1, -3)
                        g4.DrawString("-", fnt, Brushes.Black, xx1, 6)
                        xx1 = xx1 + 14

                End Select
                If soto = 1 Then
                    ss = ""
                Else
                    ss = soto.ToString
                    g4.DrawString(ss, fnt, Brushes.Black, xx1, 0)
                    xx1 = xx1 + ss.Length * 14
                End If
                g4.DrawString("√", fnt, Brushes.Black, xx1, 0)
                xx1 = xx1 + 17
                g4.DrawString(bs, fnt, Brushes.Black, xx1, 0)
                g4.DrawLine(pen1b, xx1 + 5, 1, xx1 + bs.Length * 14 + 5, 1)         '分子の√の下の線
                g4.DrawLine(pen1b, 3, 26, xx1 + bs.Length * 14 + 5 + 2, 26)
                Dim rxx1 As Integer = (xx1 + bs.Length * 14 + 5 + 2 - 3 - ns.Length * 14) / 2
                g4.DrawString(ns, fnt, Brushes.Black, rxx1, 25)
                xx1 = xx1 + bs.Length * 14 + 7

            End If
        End If
        ' A term whose folded value is 0 over 1: ss still holds soto as passed in, and it is
        ' written so the term is not blank.
        If bb = 0 And fugo = 0 And naka = 1 And sita = 1 Then
            g4.DrawString(ss, fnt, Brushes.Black, 0, 13)
            xx1 = ss.Length * 14
        End If
        ' The paste is opaque over 400 × 50 px, so any text the caller wants to the right of xx
        ' must be drawn after this call, as Button7 does with the unit.
        g3.DrawImage(img4, xx, yy, 400, 50)

        ' Width actually used, which Button7 adds to xx to place the unit after the term.
        Return xx1
    End Function

    ''' <summary>
    ''' Draws a right-angle mark at (fx2, fy2) for the rays to (fx1, fy1) and (fx3, fy3). It takes
    ''' points 20 px along each ray plus the fourth corner of their parallelogram and joins them
    ''' with two 1 px lines; the angles are held as whole degrees. Example: vertex (0, 0) with rays
    ''' to (0, −50) and (50, 0) gives (0, −20), (20, 0) and corner (20, −20).
    ''' </summary>
    Sub rkaku3(ByVal fx1 As Integer, ByVal fy1 As Integer, ByVal fx2 As Integer, ByVal fy2 As Integer, ByVal fx3 As Integer, ByVal fy3 As Integer)
        Dim kaku1, kaku2 As Integer
        Dim fx4, fy4, fx5, fy5 As Integer
        Const hh As Integer = 20
        kaku1 = Math.Atan2(fy1 - fy2, fx1 - fx2) * 180 / Math.PI
        kaku2 = Math.Atan2(fy3 - fy2, fx3 - fx2) * 180 / Math.PI
        Dim ax1, ay1, ax2, ay2, ax3, ay3 As Integer
        ax1 = fx2 + hh * Math.Cos(kaku1 / 180 * Math.PI)
        ay1 = fy2 + hh * Math.Sin(kaku1 / 180 * Math.PI)
        ax2 = fx2 + hh * Math.Cos(kaku2 / 180 * Math.PI)
        ay2 = fy2 + hh * Math.Sin(kaku2 / 180 * Math.PI)
        Dim px3, py3 As Integer
        ' Adding both offsets to the vertex gives the far corner, which forms a square only when
        ' the rays are perpendicular.
        ax3 = ax1 + ax2 - fx2
        ay3 = ay1 + ay2 - fy2
        g.DrawLine(pen1b, ax1, ay1, ax3, ay3)
        g.DrawLine(pen1b, ax2, ay2, ax3, ay3)

    End Sub


    ''' <summary>
    ''' Closes and then reshows other forms chosen by monnum; with monnum 0 nothing happens.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click

        Select Case monnum
            Case 1
                Form14.Close()
                Form14.Show()
            Case 2 To 3
                Form14.Close()
                Form14.Show()
                Form34.Close()
                Form34.Show()
                Form36.Close()
                Form36.Show()
            Case 4                                  'aの2乗 + bの2乗 - 2abcos=cの2乗　&　余弦定理　2015.10.4
                Form14.Close()
                Form14.Show()
                Form35.Close()
                Form35.Show()
            Case 5
                Form14.Close()
                Form14.Show()
                Form26.Close()
                Form26.Show()
            Case 6
                Form14.Close()
                Form14.Show()
        End Select
    End Sub

    ''' <summary>
    ''' Button1 to Button6 each only run their generator.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        mon1()
    End Sub
    ''' <summary>
    ''' Problem 1: the angle at point 1 is right, between a vertical side to point 2 and a
    ''' horizontal side to point 3, and point 4, level with point 2, makes a second right angle at
    ''' point 2. The unknown side 1–3 satisfies x² = side 2–3² − side 1–4² + side 2–4². The loop
    ''' retries until that value, computed from the rounded labels, simplifies to a1√a2 with a2 from
    ''' 1 to 10.
    ''' </summary>
    Sub mon1()
        Dim xn, bai, r As Integer
        Dim bb1, bb2, ss, ss1, ss2, ss3, ss4, ss5, ss6 As String
        Dim cm As Single
        Dim k(4), k1(4) As Single
        monnum = 1
        ' Blanking img3 removes the previous problem's answer, which would no longer match the new
        ' figure.
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height) '画像のクリア
        PictureBox3.Image = img3
        Dim roa As Single
        g.FillRectangle(Brushes.White, 0, 0, 600, 600) '画像のクリア
        ' Here r and bai are only the centre (250, 300) of the circle the points are placed on;
        ' the scale is bai1.
        r = 250
        bai = 300
        Dim zenkaku1, gyoretu, bai1 As Integer
        Dim x1(6), y1(6), r1(6), r2(7) As Integer
        Dim kaku1 As Single
        Dim a, a1, a2 As Integer
        Do
            ' bai1 is the number of pixels per labelled unit.
            Select Case rnd.Next(0, 3)
                Case 0
                    bai1 = 10
                Case 1
                    bai1 = 12
                Case 2
                    bai1 = 15
            End Select
            zenkaku1 = rnd.Next(160, 220)
            roa = rnd.Next(35, 60)
            ' Angles roa, −roa and 180 − roa on a circle of radius zenkaku1 put point 2 straight
            ' above point 1 (same x) and point 3 level with point 1 (same y), so the angle at
            ' point 1 is right.
            r1(1) = roa
            r1(2) = 0 - roa
            r1(3) = 180 - roa
            For i = 1 To 3
                x1(i) = r + zenkaku1 * (Math.Cos(r1(i) / 180 * Math.PI))
                y1(i) = bai + zenkaku1 * (Math.Sin(r1(i) / 180 * Math.PI))
            Next
            ' Measuring only: modori 1 with write False returns each side in scale units, rounded,
            ' and draws nothing.
            r2(1) = Senatai(x1(1), y1(1), x1(2), y1(2), bai1, 1, "", True, 1, False)            'ab
            r2(2) = Senatai(x1(1), y1(1), x1(3), y1(3), bai1, 2, "", True, 1, False)            'ac
            r2(3) = Senatai(x1(2), y1(2), x1(3), y1(3), bai1, 2, "", True, 1, False)            'bc

            ' Point 4 lies on point 2's horizontal, 50 to 159 px right of point 1, so the angle at
            ' point 2 between points 1 and 4 is also right.
            x1(4) = x1(1) + rnd.Next(50, 160)
            y1(4) = y1(2)                                                                       '交点
            r2(4) = Senatai(x1(1), y1(1), x1(4), y1(4), bai1, 2, "", True, 1, False)            'ax
            r2(5) = Senatai(x1(2), y1(2), x1(4), y1(4), bai1, 2, "", True, 1, False)            'bx
            ' Side 1–2 squared equals side 1–4² − side 2–4², and side 1–3 squared is side 2–3²
            ' minus that, all from the rounded labels.
            r2(6) = CInt(r2(3) ^ 2 - r2(4) ^ 2 + r2(5) ^ 2)
            a1 = 1
            ' a1 becomes the largest i up to 1000 whose square divides r2(6); for example 72 gives
            ' a1 = 6 and a2 = 2, an answer of 6√2. A value of 0 or below leaves a2 at 0 or
            ' negative, which the loop condition rejects.
            For i = 1 To 1000
                If r2(6) Mod (i * i) = 0 Then
                    a1 = i
                End If
            Next
            a2 = r2(6) / a1 / a1
        Loop Until a2 <= 10 And a2 >= 1
        g.DrawLine(pen2b, x1(2), y1(2), x1(1), y1(1))        'ab
        g.DrawLine(pen2b, x1(2), y1(2), x1(3), y1(3))        'bc
        g.DrawLine(pen2b, x1(1), y1(1), x1(3), y1(3))        'ac
        g.DrawLine(pen2b, x1(1), y1(1), x1(4), y1(4))        'aH

        ' Both angles are exactly 90 degrees by construction, so Kakudo draws square corners
        ' rather than degree text; the second call also draws its rays, which supplies side 2–4, a
        ' side none of the DrawLine calls above draws.
        Kakudo(x1(2), y1(2), x1(1), y1(1), x1(3), y1(3), 2, 25, 1, "x", 50, False, True)            'a
        Kakudo(x1(1), y1(1), x1(2), y1(2), x1(4), y1(4), 2, 25, 1, "x", 50, True, True)             '直角

        ' The unknown side is labelled x; modori 2 returns pixel lengths, which are ignored here.
        Senatai(x1(1), y1(1), x1(3), y1(3), bai1, 2, "x", False, 2, True)            'ac
        Senatai(x1(2), y1(2), x1(4), y1(4), bai1, 2, r2(5).ToString, True, 2, True)            'bx
        Senatai(x1(2), y1(2), x1(3), y1(3), bai1, 1, r2(3).ToString, True, 2, True)            'bc
        Senatai(x1(1), y1(1), x1(4), y1(4), bai1, 1, r2(4).ToString, True, 2, True)           'ax
        ' Answer in gyou23 markup: a plain integer, or the coefficient followed by &radicand& for
        ' the √ form.
        If a2 = 1 Then
            monkotas(1) = a1.ToString
        Else
            monkotas(1) = a1.ToString() & "&" & a2.ToString() & "&"
        End If
        PictureBox1.Image = img
        ss = "１．下図のxの長さを求めなさい。"
        ' The question is drawn at the top left of img, over the area the figure leaves free.
        gyou2(0, 0, ss, 20)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        mon2()
    End Sub
    ''' <summary>
    ''' Problem 2: point 2 is the top of the circle, points 1 and 4 lie on one horizontal line below
    ''' it, and point 3 is the foot of the height from point 2. The loop keeps a figure only when
    ''' the squared height (side 1–2² − side 1–3²) and side 2–4² (height² + side 3–4²) are both
    ''' perfect squares. That way every label and the answer are whole numbers.
    ''' </summary>
    Sub mon2()
        Dim xn, bai, r As Integer
        Dim bb1, bb2, ss, ss1, ss2, ss3, ss4, ss5, ss6 As String
        Dim cm As Single
        monnum = 2
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height) '画像のクリア
        PictureBox3.Image = img3
        Dim roa As Single
        g.FillRectangle(Brushes.White, 0, 0, 600, 600) '画像のクリア
        r = 300
        bai = 300
        Dim zenkaku1, gyoretu, bai1 As Integer
        Dim x1(6), y1(6), r1(6), r2(6), r3(6), r4(6), r5(6) As Integer
        Dim kaku1 As Single
        Dim a, a1, a2 As Integer
        Do
            Select Case rnd.Next(0, 5)
                Case 0
                    bai1 = 8
                Case 1
                    bai1 = 10
                Case 2
                    bai1 = 12
                Case 3
                    bai1 = 15
                Case 4
                    bai1 = 20
            End Select
            zenkaku1 = rnd.Next(160, 220)
            roa = rnd.Next(10, 60)
            r1(1) = roa
            r1(2) = 270
            For i = 1 To 2
                x1(i) = r + zenkaku1 * (Math.Cos(r1(i) / 180 * Math.PI))
                y1(i) = bai + zenkaku1 * (Math.Sin(r1(i) / 180 * Math.PI))
            Next
            x1(3) = r                                       '高さの点
            y1(3) = y1(1)
            r2(1) = Senatai(x1(1), y1(1), x1(2), y1(2), bai1, 1, "", False, 1, False)            'b
            r2(2) = Senatai(x1(1), y1(1), x1(3), y1(3), bai1, 1, "", False, 1, False)            'a
            ' Squared height x from the rounded labels: side 1–2 squared minus side 1–3 squared.
            r5(3) = CInt(r2(1) ^ 2 - r2(2) ^ 2)
            r4(3) = 1
            ' r4(3) is the largest root factor and r3(3) what is left; r3(3) = 1 exactly when
            ' r5(3) is a positive perfect square, for example 144 gives 12 and 1.
            For i = 1 To 1000
                If r5(3) Mod (i * i) = 0 Then
                    r4(3) = i
                End If
            Next
            r3(3) = r5(3) / r4(3) / r4(3)
            ' Point 4 lies 80 to 199 px left of the foot on the same line and serves only as the
            ' far end of the base.
            x1(4) = r - rnd.Next(80, 200)
            y1(4) = y1(1)                                   '使わない頂点
            r2(4) = Senatai(x1(4), y1(4), x1(3), y1(3), bai1, 1, "", False, 1, False)     '使わない辺
            r5(5) = CInt(r5(3) + r2(4) ^ 2)
            r4(5) = 1
            For i = 1 To 1000
                If r5(5) Mod (i * i) = 0 Then
                    r4(5) = i
                End If
            Next
            r3(5) = r5(5) / r4(5) / r4(5)
        Loop Until r3(3) = 1 And r3(5) = 1
        g.DrawLine(pen2b, x1(4), y1(4), x1(1), y1(1))        'Ha
        g.DrawLine(pen2b, x1(2), y1(2), x1(1), y1(1))        'bH
        g.DrawLine(pen2b, x1(2), y1(2), x1(4), y1(4))        'ab
        g.DrawLine(pen1b, x1(3), y1(3), x1(2), y1(2))        '高さの線
        rkaku3(x1(2), y1(2), x1(3), y1(3), x1(4), y1(4))     '高さの直角

        Senatai(x1(3), y1(3), x1(2), y1(2), bai1, 1, "x", False, 2, True)               'x
        ' The base label is the sum of the two rounded parts, so it agrees with the other labels
        ' rather than with a fresh measurement of the drawn base.
        Senatai(x1(1), y1(1), x1(4), y1(4), bai1, 2, (r2(2) + r2(4)).ToString, True, 2, True)    '全体
        Senatai(x1(1), y1(1), x1(2), y1(2), bai1, 1, r2(1).ToString, True, 2, True)          'b
        ' Side 2–4 is labelled with its root r4(5), a whole number because the loop required r3(5)
        ' = 1.
        Senatai(x1(2), y1(2), x1(4), y1(4), bai1, 1, r4(5).ToString, True, 2, True)          'a
        monkota(1) = r4(3)
        PictureBox1.Image = img
        ss = "２．下図の三角形の高さxを求めなさい。"
        gyou2(0, 0, ss, 20)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        mon3()
    End Sub

    ''' <summary>
    ''' Problem 3: points 1 and 2 lie level on the circle and point 3 lies on the arc above them.
    ''' The answer is the height from point 3 to side 1–2, written as a2√a3 / cm1. A figure is kept
    ''' only when the radicand a3 is below 100.
    ''' </summary>
    Sub mon3()
        Dim xn, bai, r As Integer
        Dim cm1, cm2, cm3 As Integer
        Dim bb1, bb2, ss, ss1, ss2, ss3, ss4, ss5, ss6 As String
        Dim cm As Single
        monnum = 3
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height) '画像のクリア
        PictureBox3.Image = img3

        Dim roa As Single
        g.FillRectangle(Brushes.White, 0, 0, 600, 600) '画像のクリア
        r = 300
        bai = 300
        Dim zenkaku1, gyoretu, bai1, ruto1 As Integer
        Dim x1(6), y1(6), r1(6), r2(6) As Integer
        Dim kaku1, hbunsi, hbunbo As Integer
        Dim a, a1, a2, a3 As Integer
        Do
            Select Case rnd.Next(0, 5)
                Case 0
                    bai1 = 8
                Case 1
                    bai1 = 10
                Case 2
                    bai1 = 12
                Case 3
                    bai1 = 15
                Case 4
                    bai1 = 20
            End Select
            zenkaku1 = rnd.Next(160, 220)
            roa = rnd.Next(20, 60)
            r1(1) = roa
            r1(2) = 180 - roa
            ' The angle range keeps point 3 at least 2·roa + 10 degrees around the circle from
            ' both points 1 and 2, on the side above them on screen.
            r1(3) = rnd.Next(180 + roa + 10, 360 - roa - 10)
            For i = 1 To 3
                x1(i) = r + zenkaku1 * (Math.Cos(r1(i) / 180 * Math.PI))
                y1(i) = bai + zenkaku1 * (Math.Sin(r1(i) / 180 * Math.PI))
            Next
            r2(1) = Senatai(x1(1), y1(1), x1(2), y1(2), bai1, 1, "", False, 1, False)       '頂点[1],[2]の長さ　
            r2(2) = Senatai(x1(1), y1(1), x1(3), y1(3), bai1, 1, "", False, 1, False)        '頂点[1],[3]の長さ
            r2(3) = Senatai(x1(2), y1(2), x1(3), y1(3), bai1, 1, "", False, 1, False)        '頂点[2],[3]の長さ
            ' By the identity 4b²c² − (b² + c² − a²)² = 16·area², a1 = (2·side 1–2·h)² for the
            ' height h onto side 1–2, so h = √a1 / (2·side 1–2), using the rounded labels as side
            ' lengths.
            a1 = 4 * r2(1) ^ 2 * r2(2) ^ 2 - ((r2(2) ^ 2 + r2(1) ^ 2 - r2(3) ^ 2) ^ 2)
            cm1 = 2 * r2(1)
            a2 = 1
            ' a2 is the largest i up to 10000 whose square divides a1, and a3 = a1 / a2².
            For i = 1 To 10000
                If a1 Mod (i * i) = 0 Then
                    a2 = i
                End If
            Next
            a3 = a1 / a2 / a2
            ruto1 = 1
            ' ruto1 here is a local Integer, not the function of that name. It ends as the largest
            ' common divisor up to 1000 of a2 and cm1, and both are divided by it; for example 12
            ' and 20 become 3 and 5.
            For i = 1 To 1000
                If a2 Mod i = 0 And cm1 Mod i = 0 Then
                    ruto1 = i
                End If
            Next
            a2 = a2 / ruto1
            cm1 = cm1 / ruto1

        Loop Until a3 < 100
        g.DrawLine(pen2b, x1(3), y1(3), x1(1), y1(1))   '底辺
        g.DrawLine(pen2b, x1(2), y1(2), x1(1), y1(1))   '頂点
        g.DrawLine(pen2b, x1(2), y1(2), x1(3), y1(3))   '頂点
        ' The height runs straight down from point 3 to the level of side 1–2, drawn with hpen,
        ' which is dashed only once mon4 has run.
        g.DrawLine(hpen, x1(3), y1(3), x1(3), y1(1))    '高さの線
        rkaku3(x1(3), y1(3), x1(3), y1(1), x1(1), y1(1))  '高さの直角を作る

        ' Chooses which side the x curve bows to from the horizontal distance between points 3 and
        ' 2, with 100 px as the threshold.
        If x1(3) - x1(2) < 100 Then
            Senatai(x1(3), y1(3), x1(3), y1(1), bai1, 2, "x", False, 2, True)    '高さx
        Else
            Senatai(x1(3), y1(3), x1(3), y1(1), bai1, 1, "x", False, 2, True)    '高さx
        End If

        Senatai(x1(1), y1(1), x1(3), y1(3), bai1, 1, r2(2).ToString, True, 2, True)  '頂点[1],[3]の長さ番号破片
        Senatai(x1(1), y1(1), x1(2), y1(2), bai1, 2, r2(1).ToString, True, 2, True)        '頂点[1],[2]の長さ
        Senatai(x1(2), y1(2), x1(3), y1(3), bai1, 2, r2(3).ToString, True, 2, True)       '頂点[2],[3]の長さ

        ' Answer parts for ruto1 in Button7: coefficient, radicand and denominator.
        monkota(2) = a2
        monkota(3) = a3
        monkota(4) = cm1
        PictureBox1.Image = img
        ss = "３．下図の三角形の高さxを求めなさい。"
        gyou2(0, 0, ss, 20)
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        mon4()
    End Sub
    ''' <summary>
    ''' Problem 4: base 1–2 lies on a horizontal line with point 3 beyond point 2, so the height
    ''' from point 3 meets the extension of the base. The answer uses the same area identity and
    ''' reduction as mon3 and is stored in monkota slots 5 to 7.
    ''' </summary>
    Sub mon4()                                                  '底辺の一部を延長した三角形の高さ
        Dim xn, bai, r, hy As Integer
        Dim bb1, bb2, ss, ss1, ss2, ss3, ss4, ss5, ss6 As String
        Dim cm As Integer
        monnum = 4
        ' Sets the dash pattern on the shared hpen; it stays set for every later figure.
        hpen.DashPattern = New Single() {5.0F, 5.0F, 5.0F, 5.0F}
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height) '画像のクリア
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600) '画像のクリア

        Dim zenkaku1, gyoretu, bai1, ruto1 As Integer
        Dim x1(6), y1(6), r1(6), r2(6) As Integer
        Dim kaku1, hbunsi, hbunbo As Integer
        Dim a, a1, a2, a3 As Integer
        Do

            Select Case rnd.Next(0, 5)
                Case 0
                    bai1 = 8
                Case 1
                    bai1 = 10
                Case 2
                    bai1 = 12
                Case 3
                    bai1 = 15
                Case 4
                    bai1 = 20
            End Select
            x1(1) = 100                                                                                 '頂点[1]の座標
            y1(1) = 500
            x1(2) = x1(1) + rnd.Next(250, 300)                                                          '頂点[2]の座標
            y1(2) = 500
            ' This first value is replaced by the loop below, which redraws until point 3 is no
            ' further right than x 530.
            x1(3) = x1(2) + rnd.Next(30, 200)                                                           '頂点[3]の座標
            y1(3) = rnd.Next(100, 250)
            Do
                x1(3) = x1(2) + rnd.Next(30, 200)
            Loop Until x1(3) <= 530
            ' Shift all three points vertically so the average y of points 1 and 3 lands at 300;
            ' for example point 3 at y 150 gives (500 + 150) / 2 = 325, a shift of −25, moving the
            ' base to 475 and point 3 to 125.
            hy = (y1(1) + y1(3)) / 2
            hy = 0 - hy + 300
            y1(1) = y1(1) + hy
            y1(2) = y1(2) + hy
            y1(3) = y1(3) + hy
            r1(1) = Senatai(x1(1), y1(1), x1(2), y1(2), bai1, 1, "", False, 1, False)            '辺[1],[2]の長さ　2015.9.22
            r1(2) = Senatai(x1(1), y1(1), x1(3), y1(3), bai1, 1, "", False, 1, False)            '辺[1],[3]の長さ
            r1(3) = Senatai(x1(2), y1(2), x1(3), y1(3), bai1, 1, "", False, 1, False)            '辺[2],[3]の長さ

            ' Same identity as in mon3 with side 1–2 as base: (a² − b² − c²)² equals (b² + c² −
            ' a²)², so a1 = (2·side 1–2·h)².
            a1 = 4 * r1(3) ^ 2 * r1(1) ^ 2 - (r1(2) ^ 2 - r1(1) ^ 2 - r1(3) ^ 2) ^ 2
            cm = 2 * r1(1)
            a2 = 1
            For i = 1 To 10000
                If a1 Mod (i * i) = 0 Then
                    a2 = i
                End If
            Next
            a3 = a1 / a2 / a2
            ruto1 = 1
            For i = 1 To 1000
                If a2 Mod i = 0 And cm Mod i = 0 Then
                    ruto1 = i
                End If
            Next
            a2 = a2 / ruto1
            cm = cm / ruto1
        Loop Until a3 < 100
        g.DrawLine(pen2b, x1(3), y1(3), x1(1), y1(1))   '頂点
        g.DrawLine(pen2b, x1(2), y1(2), x1(1), y1(1))   '頂点
        g.DrawLine(pen2b, x1(2), y1(2), x1(3), y1(3))  '辺
        ' Dashed extension from point 1, through point 2, to directly below point 3, where the
        ' height meets it.
        g.DrawLine(hpen, x1(1), y1(1), x1(3), y1(1))    '辺延長
        g.DrawLine(hpen, x1(3), y1(3), x1(3), y1(1))    '高さの線
        rkaku3(x1(3), y1(3), x1(3), y1(1), x1(1), y1(1))  '高さの直角を作る

        Senatai(x1(1), y1(1), x1(3), y1(3), bai1, 2, r1(2).ToString, True, 2, True)     '辺[1],[3]の長さ
        Senatai(x1(1), y1(1), x1(2), y1(2), bai1, 1, r1(1).ToString, True, 2, True)     '辺[1],[2]の長さ
        Senatai(x1(2), y1(2), x1(3), y1(3), bai1, 1, r1(3).ToString, True, 2, True)     '辺[2],[3]の長さ

        monkota(5) = a2
        monkota(6) = a3
        monkota(7) = cm
        PictureBox1.Image = img
        ss = "４．下図の三角形の高さを求めなさい。"
        gyou2(0, 0, ss, 20)
    End Sub
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        mon5()
    End Sub

    ''' <summary>
    ''' Problem 5: points 1 and 2 are the ends of a horizontal diameter of a circle of radius 200,
    ''' and point 3 lies on the upper arc, so the angle at point 3 is right and side 1–2 is the
    ''' hypotenuse. b1 picks the unknown side, whose square is recomputed from the other two rounded
    ''' labels. A figure is kept when that square simplifies to b2√b with b below 10 and not 0.
    ''' </summary>
    Sub mon5()
        Dim xn, bai, r, bb, hankei, hbunsi, hbunbo As Integer
        Dim cm5 As Integer
        Dim bb1, bb2, ss, ss1, ss2, ss3, ss4, ss5, ss6 As String
        Dim cm As Single
        Dim k(4), k1(4) As Single
        monnum = 5
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height) '画像のクリア
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600) '画像のクリア
        Dim roa As Single
        Dim zenkaku1, gyoretu, bai1, rr1, rr2, rr3, rr4, rr5 As Integer
        Dim x1(6), y1(6), r1(6), r2(5) As Integer
        Dim kaku1, hbunsi1, hbunbo1 As Integer
        Dim a, a1, a2, a3 As Integer
        Dim b, b1, b2 As Integer
        r = 300
        bb = 300
        hankei = 200
        Dim st, st2 As String
        Do
            Select Case rnd.Next(0, 5)
                Case 0
                    bai1 = 10
                Case 1
                    bai1 = 15
                Case 2
                    bai1 = 20
                Case 3
                    bai1 = 30
                Case 4
                    bai1 = 40
            End Select
            r1(1) = 0
            r1(2) = 180
            ' Angles 200 to 339 keep point 3 at least 20 degrees from either end of the diameter,
            ' above it on screen.
            r1(3) = rnd.Next(200, 340)
            For i = 1 To 3
                x1(i) = r + hankei * (Math.Cos(r1(i) / 180 * Math.PI))
                y1(i) = bb + hankei * (Math.Sin(r1(i) / 180 * Math.PI))
            Next
            r2(1) = Senatai(x1(1), y1(1), x1(2), y1(2), bai1, 1, "", True, 1, False)            '辺[1],[2]の長さ　2015.9.22
            r2(2) = Senatai(x1(1), y1(1), x1(3), y1(3), bai1, 2, "", True, 1, False)            '辺[1],[3]の長さ
            r2(3) = Senatai(x1(2), y1(2), x1(3), y1(3), bai1, 2, "", True, 1, False)            '辺[2],[3]の長さ
            b1 = rnd.Next(1, 4)
            Select Case b1
                Case 1          '[1]辺の長さが間違い
                    ' The unknown's square replaces its stored length: hypotenuse² = leg² + leg²
                    ' here, and leg² = hypotenuse² − other leg² in the other two cases.
                    r2(1) = CInt(r2(2) ^ 2 + r2(3) ^ 2)
                    b2 = 1
                    ' b2 is the largest i up to 300 whose square divides the value and b what
                    ' remains; for example 45 gives b2 = 3 and b = 5.
                    For i = 1 To 300
                        If r2(1) Mod (i * i) = 0 Then
                            b2 = i
                        End If
                    Next
                    b = r2(1) / b2 / b2
                Case 2
                    r2(2) = CInt(r2(1) ^ 2 - r2(3) ^ 2)
                    b2 = 1
                    For i = 1 To 300
                        If r2(2) Mod (i * i) = 0 Then
                            b2 = i
                        End If
                    Next
                    b = r2(2) / b2 / b2
                Case 3
                    r2(3) = CInt(r2(1) ^ 2 - r2(2) ^ 2)
                    b2 = 1
                    For i = 1 To 300
                        If r2(3) Mod (i * i) = 0 Then
                            b2 = i
                        End If
                    Next
                    b = r2(3) / b2 / b2
            End Select
        Loop Until b < 10 And b <> 0
        ' Full circle drawn as an arc from 0 through 360 degrees, then a filled dot at the centre
        ' with the letter O beside it.
        g.DrawArc(pen2b, r - hankei, bb - hankei, hankei * 2, hankei * 2, 0, 360)
        g.FillEllipse(Brushes.Black, r - 4, bb - 4, 8, 8)             '点で円の中央を表す
        g.DrawString("O", fntcm, Brushes.Black, r - 20, bb - 35)
        g.DrawLine(pen2b, x1(2), y1(2), x1(1), y1(1))        '辺[1],[3]
        g.DrawLine(pen2b, x1(2), y1(2), x1(3), y1(3))        '辺[2],[3]
        g.DrawLine(pen2b, x1(1), y1(1), x1(3), y1(3))        '辺[1],[2]
        Select Case b1
            Case 1          '[1]辺の長さが間違い
                Senatai(x1(1), y1(1), x1(2), y1(2), bai1, 2, "x", False, 2, True)        '辺[1],[2]の長さ
                Senatai(x1(1), y1(1), x1(3), y1(3), bai1, 1, r2(2).ToString, True, 2, True)        '辺[1],[3]の長さ
                Senatai(x1(2), y1(2), x1(3), y1(3), bai1, 2, r2(3).ToString, True, 2, True)        '辺[2],[3]の長さ
            Case 2
                Senatai(x1(1), y1(1), x1(2), y1(2), bai1, 2, r2(1).ToString, True, 2, True)        '辺[1],[2]の長さ
                Senatai(x1(1), y1(1), x1(3), y1(3), bai1, 1, "x", False, 2, True)        '辺[1],[3]の長さ
                Senatai(x1(2), y1(2), x1(3), y1(3), bai1, 2, r2(3).ToString, True, 2, True)        '辺[2],[3]の長さ
            Case 3
                Senatai(x1(1), y1(1), x1(2), y1(2), bai1, 2, r2(1).ToString, True, 2, True)        '辺[1],[2]の長さ
                Senatai(x1(1), y1(1), x1(3), y1(3), bai1, 1, r2(2).ToString, True, 2, True)        '辺[1],[3]の長さ
                Senatai(x1(2), y1(2), x1(3), y1(3), bai1, 2, "x", False, 2, True)        '辺[2],[3]の長さ
        End Select
        ' Answer markup: b = 1 means the whole number b2; otherwise √b, with b2 in front unless it
        ' is 1.
        st2 = ""
        If b = 1 Then
            st2 = b2.ToString
        Else
            If b2 = 1 Then
                st2 = "&" & b.ToString & "&"
            Else
                st2 = b2.ToString & "&" & b.ToString & "&"
            End If
        End If
        monkotas(2) = st2
        PictureBox1.Image = img
        ss = "５．下図のxの長さを求めなさい。"
        gyou2(0, 0, ss, 20)

    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        mon6()
    End Sub
    ''' <summary>
    ''' Problem 6: a rectangle centred at (300, 300) with random half-width and half-height. The
    ''' answer is its diagonal √(width² + height²) from the rounded labels, simplified to b√b2 and
    ''' kept when b2 is below 50. Here b is the coefficient and b2 the radicand, the reverse of
    ''' their roles in mon5.
    ''' </summary>
    Sub mon6()
        Dim xn, bai, r, bb, r1, hbunsi, hbunbo, bb6 As Integer
        Dim bb1, bb2, ss, ss1, ss2, ss3, ss4, ss5, ss6 As String
        Dim cm As Single
        monnum = 6
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height) '画像のクリア
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600) '画像のクリア

        Dim roa As Single
        Dim zenkaku1, gyoretu, bai1, rr1, rr2, rr3, rr4, rr5 As Integer
        Dim x1(6), y1(6), r2(3) As Integer
        Dim kaku1, hbunsi1, hbunbo1 As Integer
        Dim a, a1, a2, a3 As Integer
        Dim b, b2 As Integer
        r = 300
        bb = 300
        '7.2015.8.23
        Dim st, s7, s8, s9, sezen, haku As String
        Dim sot As Integer
        Do
            Select Case rnd.Next(0, 5)
                Case 0
                    bai1 = 10
                Case 1
                    bai1 = 15
                Case 2
                    bai1 = 20
                Case 3
                    bai1 = 30
                Case 4
                    bai1 = 40
            End Select
            x1(5) = rnd.Next(50, 200)
            y1(5) = rnd.Next(50, 200)
            ' Points 1 and 2 are the top corners, 3 and 4 the bottom ones.
            x1(1) = r - x1(5)                      'a
            y1(1) = bb - y1(5)
            x1(2) = r + x1(5)                      'a+c
            y1(2) = bb - y1(5)
            x1(3) = r - x1(5)                      'b
            y1(3) = bb + y1(5)
            x1(4) = r + x1(5)                      'b+c
            y1(4) = bb + y1(5)
            r2(1) = Senatai(x1(1), y1(1), x1(2), y1(2), bai1, 2, "", True, 1, False)            '辺[1],[2]の長さ　2015.9.22
            r2(2) = Senatai(x1(1), y1(1), x1(3), y1(3), bai1, 1, "", True, 1, False)            '辺[1],[3]の長さ
            r2(3) = r2(1) ^ 2 + r2(2) ^ 2
            b = 1
            For i = 1 To 300
                If r2(3) Mod (i * i) = 0 Then
                    b = i
                End If
            Next
            b2 = r2(3) / b / b
        Loop Until b2 < 50
        g.DrawLine(pen2b, x1(2), y1(2), x1(1), y1(1))        '辺[1],[2]
        g.DrawLine(pen2b, x1(2), y1(2), x1(4), y1(4))        '辺[2],[4]
        g.DrawLine(pen2b, x1(1), y1(1), x1(3), y1(3))        '辺[1],[3]
        g.DrawLine(pen2b, x1(4), y1(4), x1(3), y1(3))        '辺[4],[3]
        Senatai(x1(1), y1(1), x1(2), y1(2), bai1, 2, r2(1).ToString, True, 2, True)        '辺[1],[2]の長さ
        Senatai(x1(1), y1(1), x1(3), y1(3), bai1, 1, r2(2).ToString, True, 2, True)        '辺[1],[3]の長さ
        haku = ""

        If b2 = 1 Then
            haku = b.ToString
        Else
            If b = 1 Then
                haku = "&" & b2.ToString & "&"
            Else
                haku = b.ToString & "&" & b2.ToString & "&"
            End If
        End If
        monkotas(3) = haku
        PictureBox1.Image = img
        ' Equal rounded labels switch the question's wording to a square.
        If r2(1) = r2(2) Then
            ss = "６．下の正方形の対角線の長さを求めなさい。"
        Else
            ss = "６．下の長方形の対角線の長さを求めなさい。"
        End If

        gyou2(0, 0, ss, 20)

    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height) '画像のクリア
        Dim I, yy As Integer
        Dim x1, x2, x3, x4, x5 As Integer
        Select Case monnum
            Case 1
                yy = 10
                g3.DrawString("１．", fnt, Brushes.Black, 0, yy)                                                                    '第1文       
                ' "@cm@" keeps the unit upright; monkotas(1) may contain &radicand& for a √.
                gyou23(0, yy - 13 + 40, "x=" & monkotas(1) & "@cm@", 15)
            Case 2
                yy = 10
                g3.DrawString("２．", fnt, Brushes.Black, 0, yy)                                                                    '第1文
                gyou23(0, yy - 13 + 40, "x=" & monkota(1).ToString & "@cm@", 15)
            Case 3
                yy = 10
                g3.DrawString("３．", fnt, Brushes.Black, 0, yy)                                                                    '第1文
                gyou23(0, yy - 13 + 40, "x=", 15)
                x5 = ruto1(33, yy - 13 + 40, 0, 0, monkota(2), monkota(3), monkota(4))
                gyou23(33 + x5, yy - 13 + 40, "@cm@", 15)
            Case 4
                yy = 10
                g3.DrawString("４．", fnt, Brushes.Black, 0, yy)                                                                    '第1文
                gyou23(0, yy - 13 + 40, "x=", 15)
                x5 = ruto1(33, yy - 13 + 40, 0, 0, monkota(5), monkota(6), monkota(7))
                gyou23(33 + x5, yy - 13 + 40, "@cm@", 15)
            Case 5
                yy = 10
                g3.DrawString("５．", fnt, Brushes.Black, 0, yy)                                                                    '第1文
                gyou23(0, yy - 13 + 40, "x=" & monkotas(2) & "@cm@", 15)
            Case 6
                yy = 10
                g3.DrawString("６．", fnt, Brushes.Black, 0, yy)                                                                    '第1文
                gyou23(0, yy - 13 + 40, "x=" & monkotas(3) & "@cm@", 15)
        End Select
        PictureBox3.Image = img3
    End Sub
    ''' <summary>
    ''' Builds the printable sheet. Each generator overwrites img, so its picture is copied into
    ''' canvas at once, before the next one runs. The order 1, 4, 2, 5, 3, 6 fills the left column
    ''' with problems 1 to 3 and the right one with 4 to 6. The answer slots do not overlap, so all
    ''' six answers remain stored afterwards, while monnum is left at 6.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Form32.Close()
        Form33.Close()

        Dim yy As Integer = 0
        mon1()
        gc.DrawImage(img, 25, yy, 600, 600)
        mon4()
        gc.DrawImage(img, 25 + 650, yy, 600, 600)
        yy = 645

        mon2()
        gc.DrawImage(img, 25, yy, 600, 600)
        mon5()
        gc.DrawImage(img, 25 + 650, yy, 600, 600)
        yy = 1290
        mon3()
        gc.DrawImage(img, 25, yy, 600, 600)
        mon6()
        gc.DrawImage(img, 25 + 650, yy, 600, 600)
        ' Divider between the two columns, 25 px left of the right column.
        gc.DrawLine(pen1b, 650, 0, 650, 1935)
        ' Form32 receives the canvas bitmap itself, so later drawing through gc can change what it
        ' shows on its next repaint.
        Form32.PictureBox1.Image = canvas                 'イメージのプロパティの設定　2.29
        Form32.Show()                                    '次画面へ' 
        Form33.Show()                                    '次画面へ' 
    End Sub

    ''' <summary>
    ''' When this form closes, each listed form is closed as well.
    ''' </summary>
    Private Sub Form31_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Form32.Close()
        Form33.Close()
        Form14.Close()
        Form26.Close()
        Form34.Close()
        Form35.Close()
        Form2.Close()
        Form15.Close()
        Form16.Close()
        Form17.Close()
        Form18.Close()
        Form19.Close()
        Form25.Close()
        Form27.Close()
        Form36.Close()

    End Sub

    ''' <summary>
    ''' Offers to put PictureBox1's image on the clipboard; SetDataObject with copy True keeps the
    ''' image available after the application exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim Res As DialogResult
        Res = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo,
            MessageBoxIcon.Information)

        If Res = DialogResult.Yes Then
            'クリップボードにコピーする
            With PictureBox1
                If Not (.Image Is Nothing) Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")

        End If


    End Sub

    ''' <summary>
    ''' Closes Form2 and shows it again.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Form2.Close()
        Form2.Show()
    End Sub
End Class
