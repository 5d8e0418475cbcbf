''' <summary>
''' Generates randomized exercises on solids (a box diagonal; the height, surface area and volume of
''' three pyramids, a cone and a frustum), draws each figure and renders answers with roots and
''' fractions. Each monN picks pixel sizes, converts them to whole units through Senatai in
''' measure-only mode, retries until the answer's square-free part fits a limit, rotates the
''' vertices with Turn and draws into img. Answers are kept as markup in monkotas and the problem
''' number in monnum, which the answer and hint buttons read, so a problem must be generated first.
''' gyou2 and gyou23 draw that markup onto the figure and answer bitmaps.
''' </summary>
Public Class Form51
    ''' <summary>
    ''' Print sheet of 1300 by 1935 pixels: Button8 places six 600x600 figures in two columns at x
    ''' 25 and 675 and three rows at y 0, 645 and 1290, so the last row ends at 1890, inside the
    ''' height.
    ''' </summary>
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Working bitmap for the current figure and its title. Every monN clears it, draws into it
    ''' through g and assigns it to PictureBox1, so each new problem overwrites the previous
    ''' picture.
    ''' </summary>
    Dim img As New Bitmap(600, 600)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(440, 540)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Answer panel bitmap, drawn through g3 by gyou23 and ruto1 and shown in PictureBox3. The monN
    ''' routines blank it, so an answer from an earlier problem is never left beside a new figure.
    ''' </summary>
    Dim img3 As New Bitmap(245, 282)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    ''' <summary>
    ''' Scratch strip for ruto1: it is whitened, drawn on and then copied onto the answer panel at
    ''' the requested position.
    ''' </summary>
    Dim img4 As New Bitmap(400, 50)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    ''' <summary>
    ''' fnt is the upright face the renderers use for ordinary characters and numbers. fntcc, the
    ''' italic face, is used for lowercase letters so they read as variables, and fntt is the small
    ''' face for the raised 2 and 3 drawn for ^ and ~.
    ''' </summary>
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 23, FontStyle.Italic)
    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)

    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    ''' <summary>
    ''' hpen and npen start solid. The monN routines give hpen a dash pattern for hidden edges, and
    ''' Senatai gives npen one for dimension curves, each time before use.
    ''' </summary>
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)

    ''' <summary>
    ''' One generator shared by all problems, so repeated clicks keep producing new values instead
    ''' of reseeding.
    ''' </summary>
    Dim rnd As New Random

    Public monkota(30) As Integer
    ''' <summary>
    ''' Answer markup strings written by the monN routines and read by Button7: index 1 for problem
    ''' 1, 2 to 4 for problem 2, 5 to 7 for problem 3, 8 to 10 for problem 4, 11 to 13 for problem 5
    ''' and 14 to 16 for problem 6.
    ''' </summary>
    Public monkotas(30) As String
    ''' <summary>
    ''' Number of the last problem generated, 1 to 6. Button7 and Button9 choose the answer and the
    ''' hint by it; it is 0 until a problem is made and 6 after Button8.
    ''' </summary>
    Public monnum As Integer
#Region "LenB"
    ''' <summary>
    ''' Counts bytes in Shift_JIS, where half-width characters take one byte and full-width ones
    ''' two. The renderers therefore treat a character as half-width exactly when its length equals
    ''' this count: "a" gives 1, and a kana such as "あ" gives 2.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
#End Region
#Region "Function sRight"
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when it is shorter than that. A
    ''' negative iLength makes Substring throw.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            sRight = stTarget.Substring(stTarget.Length - iLength)
        Else
            sRight = stTarget
        End If
    End Function
#End Region
#Region "Function sLeft"
    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength exceeds its length.
    ''' iLength must not be negative, because Substring would throw.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            sLeft = stTarget.Substring(0, iLength)
        Else
            sLeft = stTarget
        End If
    End Function
#End Region
#Region "gyou2"
    ''' <summary>
    ''' Draws the markup string st onto img starting at (xx, yy) and wraps after about su full-width
    ''' characters. naka is the pen's x offset in pixels and pl the width used on the line in
    ''' half-width units, where a full-width character counts 2. Each pass reads the first character
    ''' of st, draws it or the construct it opens, and advances naka and pl. The pass then removes
    ''' one character, so st is consumed from the front.
    ''' </summary>
    Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim naka, pl As Integer
        Dim hituyousu As Integer = 40
        Dim naka1 As Integer
        Dim naka2 As Integer
        Dim naka3 As Integer
        Dim naka4 As Integer
        Dim naka5 As Integer
        Dim naka6 As Integer
        Dim dot As String
        Dim su1 As Integer
        Dim sust As String

        ' Shifts every line down 12 pixels, so fraction numerators, which are drawn 12 pixels
        ' above the line, start at the given top when yy is 0.
        yy = 12 + yy ' この一行を追加

        naka = 0
        pl = 0
        Dim tname, tnames As String
        'ネームを一文字ずつ処理する
        For i As Integer = 1 To st.Length

            'ネームの一文字（１パイト）左からの文字を取得する
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + naka, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    naka = naka + 22
                Else
                    naka = naka + 15
                End If
                pl = pl + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fntt, Brushes.Black, xx + naka + 3, yy)
                naka = naka + 12
                pl = pl + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                naka1 = st.IndexOf("&")
                sust = Strings.Left(st, naka1)
                dot = ""
                For n As Integer = 1 To sust.Length + 2
                    dot = dot & " "
                Next
                ' Keeps the closing & at the front so the end-of-pass removal discards it. The len
                ' + 2 appended spaces balance the characters taken out of st here.
                st = st.Remove(0, naka1) + dot
                g.DrawString("√", fnt, Brushes.Black, xx + naka + 3, yy)
                g.DrawString(sust, fnt, Brushes.Black, xx + naka + 3 + 19, yy)
                ' The advance is about 24 px for the √ and its gap plus 16 px per radicand
                ' character. The overline then runs back from the new end over the radicand only.
                naka = naka + (sust.Length * 16 + 24)
                pl = pl + sust.Length + 1

                g.DrawLine(pen1b, xx + naka - sust.Length * 16, yy + 1, xx + naka, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                naka1 = st.IndexOf("@")
                sust = Strings.Left(st, naka1)
                dot = ""
                For n As Integer = 1 To sust.Length + 2
                    dot = dot & " "
                Next
                st = st.Remove(0, naka1) + dot
                g.DrawString(sust, fnt, Brushes.Black, xx + naka + 3, yy)
                naka = naka + sust.Length * 16
                pl = pl + sust.Length

            ElseIf Strings.Left(st, 1) = "§" Then
                st = st.Remove(0, 1) + "   "
                naka1 = st.IndexOf("§")
                sust = Strings.Left(st, naka1)
                dot = ""
                For n As Integer = 1 To sust.Length + 2
                    dot = dot & " "
                Next
                st = st.Remove(0, naka1) + dot
                g.DrawString(sust, fnt, Brushes.Black, xx + naka + 3, yy)
                naka = naka + sust.Length * 16
                pl = pl + sust.Length
                g.DrawArc(pen1b, xx + naka - sust.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

            ElseIf Strings.Left(st, 1) = "Æ" Then
                g.DrawString("+", fnt, Brushes.Black, xx + naka + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + naka + 3, yy + 8)
                naka = naka + 17
                pl = pl + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fntt, Brushes.Black, xx + naka + 3, yy)
                naka = naka + 12
                pl = pl + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                '１パイト目以外
                '右から一文字ずつ取り出し２バイトであれば次の処理をする
                st = st.Remove(0, 1) + " "
                '２パイトを取得すす
                naka1 = st.IndexOf("/")
                tname = Strings.Left(st, naka1)
                st = st.Remove(0, naka1 + 1) + "   　  "
                naka1 = st.IndexOf("#")
                tnames = Strings.Left(st, naka1)
                st = st.Remove(0, naka1) + "    　 "

                ' A numerator of 0 collapses to a plain 0, and a denominator of 1 collapses to the
                ' numerator written inline, so neither case draws a bar.
                If tname = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + naka, yy)
                    naka = naka + 15
                    pl = pl + 1
                ElseIf tnames = "1" Then
                    g.DrawString(tname, fnt, Brushes.Black, xx + naka, yy)
                    naka = naka + tname.Length * 15
                    pl = pl + tname.Length
                Else
                    'パイト数が２バイトなら２はんそのまま処理をする
                    'ネームが2パイトになっているので1パイトずつに分けて処理する。
                    If tname.Length < tnames.Length Then
                        naka1 = (tnames.Length - tname.Length) * 7
                        g.DrawString(tname, fnt, Brushes.Black, xx + naka + 5 + naka1, yy - 12)
                        g.DrawString(tnames, fnt, Brushes.Black, xx + naka + 5, 23 + yy - 12)
                        su1 = tnames.Length * 13 + 5
                        g.DrawLine(pen1b, xx + naka + 5, 25 + yy - 12, xx + naka + su1 + 7, 25 + yy - 12)
                        naka = naka + su1 + 7 + 5
                        pl = pl + tnames.Length + 1
                    Else
                        naka1 = (tname.Length - tnames.Length) * 7
                        'tnameにルートがある場合
                        naka2 = xx + naka + 5
                        naka3 = 0 '次の処理に関わる
                        naka4 = 0 '上記の最後の処理バーの起点
                        naka5 = 0 '下の上記の最後の処理バーの終点
                        naka6 = 0 '上のバーの終点がバー全体の長さに反映させる
                        'tnameにルートが含まれる場合
                        For j As Integer = 0 To tname.Length - 1
                            ' naka4 keeps only the start of the last √, so the overline begins
                            ' after that root and runs to 5 px past the end of the numerator.
                            If tname.Substring(j, 1) = "√" Then
                                g.DrawString("√", fnt, Brushes.Black, naka2, yy - 12)
                                naka4 = naka2 + 15 + 5
                                naka2 = naka2 + 15 + 2
                                naka3 = 6
                                naka6 = 2
                            Else
                                g.DrawString(tname.Substring(j, 1), fnt, Brushes.Black, naka2, yy - 12)
                                naka2 = naka2 + 14
                            End If
                        Next
                        If naka3 = 6 Then
                            naka5 = naka2 + 5
                            g.DrawLine(pen1b, naka4, yy - 11, naka5, yy - 11)
                        End If
                        g.DrawString(tnames, fnt, Brushes.Black, xx + naka + 5 + naka1 + naka6, 23 + yy - 12)
                        ' The bar width follows the numerator at 13 px per character plus 5, and
                        ' grows by naka3 when the numerator has a root.
                        su1 = tname.Length * 13 + 5
                        g.DrawLine(pen1b, xx + naka + 5, 25 + yy - 12, xx + naka + su1 + 7 + naka3, 25 + yy - 12)
                        naka = naka + su1 + 7 + 5 + naka3
                        pl = pl + tname.Length + 1
                    End If
                End If
            Else
                '１バイトであれば処理をする
#Region "文字処理１"
                ' Any other character is drawn in the upright face and advanced according to its
                ' width class.
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + naka, yy)
                '1バイトの漢字はそのまま処理をする
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    naka = naka + 14
                    pl = pl + 1
                Else
                    '2バイト以降の文字は２バイトとして処理をする
                    If Strings.Left(st, 1) = "°" Then
                        naka = naka + 12
                    Else
                        naka = naka + 28
                    End If
                    pl = pl + 2
                End If
#End Region
            End If

            ' Wraps when the line reaches su full-width characters or naka passes 27 px per
            ' character. Example: with su = 19 the limits are 38 units or 513 px, which keeps a
            ' title begun at x = 25 inside the 600 px figure.
            If pl >= su * 2 Or naka > 27 * su Then '1行27文字
#Region "次の処理"
                ' Mid(st, 2, 1) is the next character, because the current one has not been
                ' removed yet. A following comma or full stop is drawn at the end of this line
                ' rather than starting the next one. The current character is dropped early while
                ' an added space keeps the length balanced, so the end-of-pass removal discards
                ' the punctuation.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + naka, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If

                naka1 = naka
                pl = 0
                ' Each line sits 40 px below the previous one, and naka and pl restart at the left
                ' margin.
                yy = yy + hituyousu
                naka = 0
#End Region
            End If
            st = st.Remove(0, 1)
        Next
    End Sub
#End Region
#Region "gyou3"
    ''' <summary>
    ''' The same markup renderer as gyou2, but it draws onto the answer panel img3 through g3. It
    ''' has no § branch, advances half-width characters 15 px instead of 14, and gives the degree
    ''' sign no narrower width.
    ''' </summary>
    Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        Dim naka, pl As Integer
        Dim hituyousu As Integer = 40
        Dim naka1 As Integer
        Dim naka2 As Integer
        Dim naka3 As Integer
        Dim naka4 As Integer
        Dim naka5 As Integer
        Dim naka6 As Integer
        Dim dot As String
        Dim su1 As Integer
        Dim sust As String

        yy = 12 + yy ' この一行を追加

        naka = 0
        pl = 0
        Dim tname, tnames As String
        'ネームを一文字ずつ処理する
        For i As Integer = 1 To st.Length

            'ネームの一文字（１パイト）左からの文字を取得する
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + naka, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    naka = naka + 22
                Else
                    naka = naka + 15
                End If
                pl = pl + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + naka + 3, yy)
                naka = naka + 12
                pl = pl + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                naka1 = st.IndexOf("&")
                sust = Strings.Left(st, naka1)
                dot = ""
                For n As Integer = 1 To sust.Length + 2
                    dot = dot & " "
                Next
                st = st.Remove(0, naka1) + dot
                g3.DrawString("√", fnt, Brushes.Black, xx + naka + 3, yy)
                g3.DrawString(sust, fnt, Brushes.Black, xx + naka + 3 + 19, yy)
                naka = naka + (sust.Length * 16 + 24)
                pl = pl + sust.Length + 1

                g3.DrawLine(pen1b, xx + naka - sust.Length * 16, yy + 1, xx + naka, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                naka1 = st.IndexOf("@")
                sust = Strings.Left(st, naka1)
                dot = ""
                For n As Integer = 1 To sust.Length + 2
                    dot = dot & " "
                Next
                st = st.Remove(0, naka1) + dot
                g3.DrawString(sust, fnt, Brushes.Black, xx + naka + 3, yy)
                naka = naka + sust.Length * 16
                pl = pl + sust.Length

            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fnt, Brushes.Black, xx + naka + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + naka + 3, yy + 8)
                naka = naka + 17
                pl = pl + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fntt, Brushes.Black, xx + naka + 3, yy)
                naka = naka + 12
                pl = pl + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                '１パイト目以外
                '右から一文字ずつ取り出し２バイトであれば次の処理をする
                st = st.Remove(0, 1) + " "
                '２パイトを取得すす
                naka1 = st.IndexOf("/")
                tname = Strings.Left(st, naka1)
                st = st.Remove(0, naka1 + 1) + "   　  "
                naka1 = st.IndexOf("#")
                tnames = Strings.Left(st, naka1)
                st = st.Remove(0, naka1) + "    　 "

                If tname = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + naka, yy)
                    naka = naka + 15
                    pl = pl + 1
                ElseIf tnames = "1" Then
                    g3.DrawString(tname, fnt, Brushes.Black, xx + naka, yy)
                    naka = naka + tname.Length * 15
                    pl = pl + tname.Length
                Else
                    'パイト数が２バイトなら２はんそのまま処理をする
                    'ネームが2パイトになっているので1パイトずつに分けて処理する。
                    If tname.Length < tnames.Length Then
                        naka1 = (tnames.Length - tname.Length) * 7
                        g3.DrawString(tname, fnt, Brushes.Black, xx + naka + 5 + naka1, yy - 12)
                        g3.DrawString(tnames, fnt, Brushes.Black, xx + naka + 5, 23 + yy - 12)
                        su1 = tnames.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + naka + 5, 25 + yy - 12, xx + naka + su1 + 7, 25 + yy - 12)
                        naka = naka + su1 + 7 + 5
                        pl = pl + tnames.Length + 1
                    Else
                        naka1 = (tname.Length - tnames.Length) * 7
                        'tnameにルートがある場合
                        naka2 = xx + naka + 5
                        naka3 = 0 '次の処理に関わる
                        naka4 = 0 '上記の最後の処理バーの起点
                        naka5 = 0 '下の上記の最後の処理バーの終点
                        naka6 = 0 '上のバーの終点がバー全体の長さに反映させる
                        'tnameにルートが含まれる場合
                        For j As Integer = 0 To tname.Length - 1
                            If tname.Substring(j, 1) = "√" Then
                                g3.DrawString("√", fnt, Brushes.Black, naka2, yy - 12)
                                naka4 = naka2 + 15 + 5
                                naka2 = naka2 + 15 + 2
                                naka3 = 6
                                naka6 = 2
                            Else
                                g3.DrawString(tname.Substring(j, 1), fnt, Brushes.Black, naka2, yy - 12)
                                naka2 = naka2 + 14
                            End If
                        Next
                        If naka3 = 6 Then
                            naka5 = naka2 + 5
                            g3.DrawLine(pen1b, naka4, yy - 11, naka5, yy - 11)
                        End If
                        g3.DrawString(tnames, fnt, Brushes.Black, xx + naka + 5 + naka1 + naka6, 23 + yy - 12)
                        su1 = tname.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + naka + 5, 25 + yy - 12, xx + naka + su1 + 7 + naka3, 25 + yy - 12)
                        naka = naka + su1 + 7 + 5 + naka3
                        pl = pl + tname.Length + 1
                    End If
                End If
            Else
                '１バイトであれば処理をする
#Region "文字処理１"
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + naka, yy)
                '1バイトの漢字はそのまま処理をする
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    naka = naka + 15
                    pl = pl + 1
                Else
                    '2バイト以降の文字は２バイトとして処理をする
                    naka = naka + 28
                    pl = pl + 2
                End If
#End Region
            End If

            ' Button7 passes su = 15, which makes this renderer wrap at 30 half-width units or 405
            ' px.
            If pl >= su * 2 Or naka > 27 * su Then '1行27文字
#Region "次の処理"
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + naka, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If

                naka1 = naka
                pl = 0
                yy = yy + hituyousu
                naka = 0
#End Region
            End If
            st = st.Remove(0, 1)
        Next
    End Sub
#End Region
#Region "twoone"
    '第3の点(cx, cy)から、第1,2の点を通る直線に下した垂線の足のX座標とY座標を返す
    Function twoone(ax As Integer, ay As Integer, bx As Integer, by As Integer, cx As Integer, cy As Integer, kaku As Integer) As Integer()
        ' The result uses indices 1 and 2 for the x and y of the foot of the perpendicular from C
        ' to line AB; index 0 is not used. K is the squared length of AB. T/K is the x of B + ((C
        ' - B)·(A - B)/K)(A - B), multiplied out, and y follows from the slope of AB, so ax must
        ' differ from bx. Example: A (0, 0), B (10, 10), C (10, 0) give K 200, T 1000 and the foot
        ' (5, 5).
        Dim K, T As Integer
        Dim x(2) As Integer
        K = (ay - by) ^ 2 + (ax - bx) ^ 2
        T = (cy - by) * (ay - by) * (ax - bx) + (ay - by) ^ 2 * bx + (ax - bx) ^ 2 * cx
        ' Assigning the Double quotient to an Integer rounds it to the nearest pixel, with halves
        ' going to even.
        x(1) = T / K
        x(2) = (ay - by) * (x(1) - bx) / (ax - bx) + by
        Dim kax As Single
        Dim ra, kx, ky, rx, ry, sx, sy As Integer
        ' kaku chooses what is drawn on g. 0 draws nothing, 1 draws the perpendicular from C to
        ' the foot, and 2 and 3 also add a right-angle mark of side 20 on one side of the
        ' perpendicular or the other.
        Select Case kaku
            Case 0

            Case 1
                g.DrawLine(pen2b, cx, cy, x(1), x(2))
            Case 2
                g.DrawLine(pen2b, cx, cy, x(1), x(2))
                ' kax is the direction in degrees from the foot toward C. The mark's corners lie
                ' 20 px along that direction, 20 px along it turned 90 degrees, and 20 * 1.41 px
                ' along the 45-degree diagonal; the two short lines close the square.
                kax = (Math.Atan2(cy - x(2), cx - x(1))) / Math.PI * 180
                ra = 20
                kx = x(1) + ra * Math.Cos(kax / 180 * Math.PI)
                ky = x(2) + ra * Math.Sin(kax / 180 * Math.PI)

                rx = ra * Math.Cos(((90) + kax) / 180 * Math.PI)
                ry = ra * Math.Sin(((90) + kax) / 180 * Math.PI)
                rx = x(1) + rx
                ry = x(2) + ry

                sx = ra * 1.41 * Math.Cos((kax + 45) / 180 * Math.PI)
                sy = ra * 1.41 * Math.Sin((kax + 45) / 180 * Math.PI)
                sx = x(1) + sx
                sy = x(2) + sy
                g.DrawLine(pen1b, kx, ky, sx, sy)
                g.DrawLine(pen1b, rx, ry, sx, sy)
            Case 3
                g.DrawLine(pen2b, cx, cy, x(1), x(2))
                kax = (Math.Atan2(cy - x(2), cx - x(1))) / Math.PI * 180
                ra = 20
                kx = x(1) + ra * Math.Cos(kax / 180 * Math.PI)
                ky = x(2) + ra * Math.Sin(kax / 180 * Math.PI)

                rx = ra * Math.Cos(((-90) + kax) / 180 * Math.PI)
                ry = ra * Math.Sin(((-90) + kax) / 180 * Math.PI)
                rx = x(1) + rx
                ry = x(2) + ry

                sx = ra * 1.41 * Math.Cos((kax - 45) / 180 * Math.PI)
                sy = ra * 1.41 * Math.Sin((kax - 45) / 180 * Math.PI)
                sx = x(1) + sx
                sy = x(2) + sy
                g.DrawLine(pen1b, kx, ky, sx, sy)
                g.DrawLine(pen1b, rx, ry, sx, sy)
        End Select
        Return x
    End Function
#End Region
#Region "senho3"
    ''' <summary>
    ''' Draws a bowed dimension curve from A to B on g, with a label beyond its middle. The curve is
    ''' a cardinal spline with tension 0.2 through A, three points pushed off the chord near A,
    ''' three mirrored points near B, and B. syurui = 1 bows to one side by adding the angles at A's
    ''' end; any other value bows to the other side.
    ''' </summary>
    Sub senho3(ax As Integer, ay As Integer, bx As Integer, by As Integer, bai As Integer, syurui As Integer, sh As String, sen As Boolean)
        Dim kaku As Single = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI
        Dim kaku1, kaku2 As Single
        Dim tani, moji As String
        Dim sx1, sx2, sx3, sx4, sx5, sx6, sy1, sy2, sy3, sy4, sy5, sy6, hx, hy, mx1, mx2, my1, my2 As Integer
        ' nagasa is the integer pixel length of AB, and the control points sit at 1/7, 2/7 and 3/7
        ' of it from each end. Example: a length of 350 gives 50, 100 and 150, with kaku1 =
        ' atan(80/350) ≈ 12.9 degrees and kaku2 ≈ 17.4 degrees, so longer segments get flatter
        ' bows.
        Dim nagasa As Integer = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        Dim d1 As Integer = nagasa / 7
        Dim d2 As Integer = nagasa * 2 / 7
        Dim d3 As Integer = nagasa * 3 / 7
        kaku1 = Math.Abs(Math.Atan2(80, nagasa) * 180 / Math.PI)
        kaku2 = Math.Abs(Math.Atan2(110, nagasa) * 180 / Math.PI)
        If syurui = 1 Then
            sx1 = ax + d1 * Math.Cos((kaku + kaku1 * 1.3) / 180 * Math.PI)
            sy1 = ay + d1 * Math.Sin((kaku + kaku1 * 1.3) / 180 * Math.PI)
            sx2 = ax + d2 * Math.Cos((kaku + kaku1 * 1.2) / 180 * Math.PI)
            sy2 = ay + d2 * Math.Sin((kaku + kaku1 * 1.2) / 180 * Math.PI)
            sx3 = ax + d3 * Math.Cos((kaku + kaku1 * 1) / 180 * Math.PI)
            sy3 = ay + d3 * Math.Sin((kaku + kaku1 * 1) / 180 * Math.PI)
            sx4 = bx + d3 * Math.Cos((180 + kaku - kaku1 * 1) / 180 * Math.PI)
            sy4 = by + d3 * Math.Sin((180 + kaku - kaku1 * 1) / 180 * Math.PI)
            sx5 = bx + d2 * Math.Cos((180 + kaku - kaku1 * 1.2) / 180 * Math.PI)
            sy5 = by + d2 * Math.Sin((180 + kaku - kaku1 * 1.2) / 180 * Math.PI)
            sx6 = bx + d1 * Math.Cos((180 + kaku - kaku1 * 1.3) / 180 * Math.PI)
            sy6 = by + d1 * Math.Sin((180 + kaku - kaku1 * 1.3) / 180 * Math.PI)
            mx1 = ax + d3 * Math.Cos((kaku + kaku2 * 1) / 180 * Math.PI)
            my1 = ay + d3 * Math.Sin((kaku + kaku2 * 1) / 180 * Math.PI)
            mx2 = bx + d3 * Math.Cos((180 + kaku - kaku2 * 1) / 180 * Math.PI)
            my2 = by + d3 * Math.Sin((180 + kaku - kaku2 * 1) / 180 * Math.PI)
        Else
            sx1 = ax + d1 * Math.Cos((kaku - kaku1 * 1.3) / 180 * Math.PI)
            sy1 = ay + d1 * Math.Sin((kaku - kaku1 * 1.3) / 180 * Math.PI)
            sx2 = ax + d2 * Math.Cos((kaku - kaku1 * 1.2) / 180 * Math.PI)
            sy2 = ay + d2 * Math.Sin((kaku - kaku1 * 1.2) / 180 * Math.PI)
            sx3 = ax + d3 * Math.Cos((kaku - kaku1 * 1) / 180 * Math.PI)
            sy3 = ay + d3 * Math.Sin((kaku - kaku1 * 1) / 180 * Math.PI)
            sx4 = bx + d3 * Math.Cos((180 + kaku + kaku1 * 1) / 180 * Math.PI)
            sy4 = by + d3 * Math.Sin((180 + kaku + kaku1 * 1) / 180 * Math.PI)
            sx5 = bx + d2 * Math.Cos((180 + kaku + kaku1 * 1.2) / 180 * Math.PI)
            sy5 = by + d2 * Math.Sin((180 + kaku + kaku1 * 1.2) / 180 * Math.PI)
            sx6 = bx + d1 * Math.Cos((180 + kaku + kaku1 * 1.3) / 180 * Math.PI)
            sy6 = by + d1 * Math.Sin((180 + kaku + kaku1 * 1.3) / 180 * Math.PI)
            mx1 = ax + d3 * Math.Cos((kaku - kaku2 * 1) / 180 * Math.PI)
            my1 = ay + d3 * Math.Sin((kaku - kaku2 * 1) / 180 * Math.PI)
            mx2 = bx + d3 * Math.Cos((180 + kaku + kaku2 * 1) / 180 * Math.PI)
            my2 = by + d3 * Math.Sin((180 + kaku + kaku2 * 1) / 180 * Math.PI)
        End If
        ' The label point is the midpoint of two points at 3/7 from each end turned by the larger
        ' kaku2, which places the label outside the peak of the curve.
        hx = (mx1 + mx2) / 2
        hy = (my1 + my2) / 2
        tani = ""
        Dim haba As Integer
        ' A bai of 0 or less prints sh. A positive bai prints the length divided by bai and
        ' rounded, which converts pixels to units. sen appends cm.
        If bai <= 0 Then
            moji = sh
            If sen Then tani = "cm"
            moji = moji + tani
            ' Half the label width, estimated at 15 px per character, so the label is centred on
            ' the label point.
            haba = moji.Length / 2 * 15
            ' Because { is the character after z, this string comparison picks labels that start
            ' with a lowercase letter. Those labels are variables, so they use the italic face
            ' raised 8 px more.
            If moji >= "a" And moji < "{" Then
                g.DrawString(moji, fntcc, Brushes.Black, hx - haba, hy - 20)
            Else
                g.DrawString(moji, fnt1, Brushes.Black, hx - haba, hy - 12)
            End If
        Else
            moji = Math.Round(nagasa / bai).ToString
            If sen Then tani = "cm"
            moji = moji + tani
            haba = moji.Length / 2 * 15
            If moji >= "a" And moji < "{" Then
                g.DrawString(moji, fntcc, Brushes.Black, hx - haba, hy - 20)
            Else
                g.DrawString(moji, fnt1, Brushes.Black, hx - haba, hy - 12)
            End If
        End If
        Dim pt1 As New Point(ax, ay)
        Dim pt2 As New Point(sx1, sy1)
        Dim pt3 As New Point(sx2, sy2)
        Dim pt4 As New Point(sx3, sy3)
        Dim pt5 As New Point(sx4, sy4)
        Dim pt6 As New Point(sx5, sy5)
        Dim pt7 As New Point(sx6, sy6)
        Dim pt8 As New Point(bx, by)
        Dim pts() As Point = {pt1, pt2, pt3, pt4, pt5, pt6, pt7, pt8}
        g.DrawCurve(pen1b, pts, 0.2F)
    End Sub
#End Region
#Region "Senatai"
    ''' <summary>
    ''' Works like senho3 but draws a dashed curve, bows the ends by 1.5 times kaku1, and returns a
    ''' length. modori 0 labels sh and returns length/bai rounded; 1 labels and returns that rounded
    ''' number; 2 labels sh with √ and fraction support and returns the raw pixel length; 3 labels
    ''' the number and returns the pixel length. With write False nothing is drawn, which lets the
    ''' monN routines use it only to convert pixel edges to units.
    ''' </summary>
    Function Senatai(ax As Integer, ay As Integer, bx As Integer, by As Integer, bai As Integer, syurui As Integer, sh As String, sen As Boolean, modori As Integer, write As Boolean) As Integer
        ' Set on every call, so the curve is dashed whatever pattern npen held before.
        npen.DashPattern = {4, 4, 4, 4}
        Dim kaku As Single = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI
        Dim kaku1, kaku2 As Single
        Dim tani, moji As String
        Dim sx1, sx2, sx3, sx4, sx5, sx6, sy1, sy2, sy3, sy4, sy5, sy6, hx, hy, mx1, mx2, my1, my2 As Integer
        Dim nagasa As Integer = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        Dim d1 As Integer = nagasa / 7
        Dim d2 As Integer = nagasa * 2 / 7
        Dim d3 As Integer = nagasa * 3 / 7
        ' Example: a length of 240 px gives kaku1 = atan(80/240) ≈ 18.4 degrees, so the control
        ' points nearest the ends turn about 27.6 degrees off the chord.
        kaku1 = Math.Abs(Math.Atan2(80, nagasa) * 180 / Math.PI)
        kaku2 = Math.Abs(Math.Atan2(110, nagasa) * 180 / Math.PI)
        If syurui = 1 Then
            sx1 = ax + d1 * Math.Cos((kaku + kaku1 * 1.5) / 180 * Math.PI)
            sy1 = ay + d1 * Math.Sin((kaku + kaku1 * 1.5) / 180 * Math.PI)
            sx2 = ax + d2 * Math.Cos((kaku + kaku1 * 1.2) / 180 * Math.PI)
            sy2 = ay + d2 * Math.Sin((kaku + kaku1 * 1.2) / 180 * Math.PI)
            sx3 = ax + d3 * Math.Cos((kaku + kaku1 * 1) / 180 * Math.PI)
            sy3 = ay + d3 * Math.Sin((kaku + kaku1 * 1) / 180 * Math.PI)
            sx4 = bx + d3 * Math.Cos((180 + kaku - kaku1 * 1) / 180 * Math.PI)
            sy4 = by + d3 * Math.Sin((180 + kaku - kaku1 * 1) / 180 * Math.PI)
            sx5 = bx + d2 * Math.Cos((180 + kaku - kaku1 * 1.2) / 180 * Math.PI)
            sy5 = by + d2 * Math.Sin((180 + kaku - kaku1 * 1.2) / 180 * Math.PI)
            sx6 = bx + d1 * Math.Cos((180 + kaku - kaku1 * 1.5) / 180 * Math.PI)
            sy6 = by + d1 * Math.Sin((180 + kaku - kaku1 * 1.5) / 180 * Math.PI)
            mx1 = ax + d3 * Math.Cos((kaku + kaku2 * 1) / 180 * Math.PI)
            my1 = ay + d3 * Math.Sin((kaku + kaku2 * 1) / 180 * Math.PI)
            mx2 = bx + d3 * Math.Cos((180 + kaku - kaku2 * 1) / 180 * Math.PI)
            my2 = by + d3 * Math.Sin((180 + kaku - kaku2 * 1) / 180 * Math.PI)
        Else
            sx1 = ax + d1 * Math.Cos((kaku - kaku1 * 1.5) / 180 * Math.PI)
            sy1 = ay + d1 * Math.Sin((kaku - kaku1 * 1.5) / 180 * Math.PI)
            sx2 = ax + d2 * Math.Cos((kaku - kaku1 * 1.2) / 180 * Math.PI)
            sy2 = ay + d2 * Math.Sin((kaku - kaku1 * 1.2) / 180 * Math.PI)
            sx3 = ax + d3 * Math.Cos((kaku - kaku1 * 1) / 180 * Math.PI)
            sy3 = ay + d3 * Math.Sin((kaku - kaku1 * 1) / 180 * Math.PI)
            sx4 = bx + d3 * Math.Cos((180 + kaku + kaku1 * 1) / 180 * Math.PI)
            sy4 = by + d3 * Math.Sin((180 + kaku + kaku1 * 1) / 180 * Math.PI)
            sx5 = bx + d2 * Math.Cos((180 + kaku + kaku1 * 1.2) / 180 * Math.PI)
            sy5 = by + d2 * Math.Sin((180 + kaku + kaku1 * 1.2) / 180 * Math.PI)
            sx6 = bx + d1 * Math.Cos((180 + kaku + kaku1 * 1.5) / 180 * Math.PI)
            sy6 = by + d1 * Math.Sin((180 + kaku + kaku1 * 1.5) / 180 * Math.PI)
            mx1 = ax + d3 * Math.Cos((kaku - kaku2 * 1) / 180 * Math.PI)
            my1 = ay + d3 * Math.Sin((kaku - kaku2 * 1) / 180 * Math.PI)
            mx2 = bx + d3 * Math.Cos((180 + kaku + kaku2 * 1) / 180 * Math.PI)
            my2 = by + d3 * Math.Sin((180 + kaku + kaku2 * 1) / 180 * Math.PI)
        End If
        hx = (mx1 + mx2) / 2
        hy = (my1 + my2) / 2
        tani = ""
        Dim haba, modoriti, naka, rutox, rutoe, n, iti, bunx, bunnaka, buny, bunpl, naka1, su1, naka2, naka3 As Integer
        ' modoriti is the return value. The labels use the same width estimate and italic rule as
        ' senho3.
        Select Case modori
            Case 0
                moji = sh
                If sen Then tani = "cm"
                moji = moji + tani
                haba = moji.Length / 2 * 15
                If write Then
                    If sh >= "a" And moji < "{" Then
                        g.DrawString(moji, fntcc, Brushes.Black, hx - haba, hy - 20)
                    Else
                        ' A label that does not start with a lowercase letter is drawn one
                        ' character at a time at 14 px, with a √ taking 19 px. An overline runs
                        ' from just after the last √ to 7 px past the end of the text, and the
                        ' unit is drawn 5 px after it.
                        moji = sh
                        naka = hx - haba
                        rutox = 0
                        rutoe = 0
                        For n = 1 To moji.Length
                            If Strings.Left(moji, 1) = "√" Then
                                g.DrawString("√", fnt1, Brushes.Black, naka, hy - 12)
                                naka = naka + 14 + 5
                                rutox = naka
                            Else
                                g.DrawString(Strings.Left(moji, 1), fnt1, Brushes.Black, naka, hy - 12)
                                naka = naka + 14
                            End If
                            moji = moji.Substring(1)
                        Next
                        rutoe = naka + 7
                        If rutox <> 0 Then
                            g.DrawLine(pen2b, rutox, hy - 12 + 2, rutoe, hy - 12 + 1)
                        End If
                        g.DrawString(tani, fnt1, Brushes.Black, naka + 5, hy - 12)
                    End If
                End If
                modoriti = Math.Round(nagasa / bai)
            Case 1
                ' Case 1 is the measuring mode that every monN uses. It rounds pixels / bai, so a
                ' 240 px edge with bai 20 gives 12. A 250 px edge also gives 12, because
                ' Math.Round sends halves to the even neighbour.
                moji = Math.Round(nagasa / bai).ToString
                If sen Then tani = "cm"
                moji = moji + tani
                haba = moji.Length / 2 * 15
                If write Then
                    If moji >= "a" And moji < "{" Then
                        g.DrawString(moji, fntcc, Brushes.Black, hx - haba, hy - 20)
                    Else
                        g.DrawString(moji, fnt1, Brushes.Black, hx - haba, hy - 12)
                    End If
                End If
                modoriti = Math.Round(nagasa / bai)
            Case 2
                moji = sh
                If sen Then tani = "cm"
                moji = moji + tani
                haba = moji.Length / 2 * 15
                If write Then
                    ' A label in #num/den# form is laid out as a fraction by the same rules as
                    ' gyou2's fraction branch, but in fnt1 with 2 px lines and around buny = hy -
                    ' 9. bunnaka starts at 0, so the fraction starts at the label's left edge.
                    If Strings.Left(moji, 1) = "#" Then
                        moji = sh
                        bunx = hx - haba
                        buny = hy - 20 + 11
                        moji = moji.Remove(0, 1) + " "
                        iti = moji.IndexOf("/")
                        Dim naka4, naka5, naka6 As Integer
                        Dim tname As String = Strings.Left(moji, iti)
                        moji = moji.Remove(0, iti + 1) + "   　  "
                        iti = moji.IndexOf("#")
                        Dim tnames As String = Strings.Left(moji, iti)
                        moji = moji.Remove(0, iti) + "    　 "
                        If tname = "0" Then
                            g.DrawString("0", fnt1, Brushes.Black, bunx + bunnaka, buny)
                            bunnaka = bunnaka + 15
                            bunpl = bunpl + 1
                        ElseIf tnames = "1" Then
                            g.DrawString(tname, fnt1, Brushes.Black, bunx + bunnaka, buny)
                            bunnaka = bunnaka + tname.Length * 15
                            bunpl = bunpl + tname.Length
                        Else
                            If tname.Length < tnames.Length Then
                                naka1 = (tnames.Length - tname.Length) * 7
                                g.DrawString(tname, fnt1, Brushes.Black, bunx + bunnaka + 5 + naka1, buny - 13)
                                g.DrawString(tnames, fnt1, Brushes.Black, bunx + bunnaka + 5, 23 + buny - 12)
                                su1 = tnames.Length * 13 + 5
                                g.DrawLine(pen2b, bunx + bunnaka + 5, 25 + buny - 12, bunx + bunnaka + su1 + 7, 25 + buny - 12)
                                bunnaka = bunnaka + su1 + 7 + 5
                                bunpl = bunpl + tnames.Length + 1
                            Else
                                naka1 = (tname.Length - tnames.Length) * 7
                                naka2 = bunx + bunnaka + 5
                                naka3 = 0
                                naka4 = 0
                                naka5 = 0
                                naka6 = 0
                                For j As Integer = 0 To tname.Length - 1
                                    If tname.Substring(j, 1) = "√" Then
                                        g.DrawString("√", fnt1, Brushes.Black, naka2, buny - 12)
                                        naka4 = naka2 + 15 + 5
                                        naka2 = naka2 + 15 + 2
                                        naka3 = 6
                                        naka6 = 2
                                    Else
                                        g.DrawString(tname.Substring(j, 1), fnt1, Brushes.Black, naka2, buny - 13)
                                        naka2 = naka2 + 14
                                    End If
                                Next
                                If naka3 = 6 Then
                                    naka5 = naka2 + 5
                                    g.DrawLine(pen2b, naka4, buny - 10, naka5, buny - 10)
                                End If
                                g.DrawString(tnames, fnt1, Brushes.Black, bunx + bunnaka + 5 + naka1 + naka6, 23 + buny - 12)
                                su1 = tname.Length * 13 + 5
                                g.DrawLine(pen2b, bunx + bunnaka + 5, 25 + buny - 12, bunx + bunnaka + su1 + 7 + naka3, 25 + buny - 12)
                            End If
                        End If
                        ' The unit is placed after the right end of the fraction bar.
                        If sen Then
                            g.DrawString(tani, fnt1, Brushes.Black, bunx + bunnaka + su1 + 7 + naka3 + 5, hy - 12)
                        End If
                    Else
                        If sh >= "a" And moji < "{" Then
                            g.DrawString(moji, fntcc, Brushes.Black, hx - haba, hy - 20)
                        Else
                            moji = sh
                            naka = hx - haba
                            rutox = 0
                            rutoe = 0
                            For k As Integer = 1 To moji.Length
                                If Strings.Left(moji, 1) = "√" Then
                                    g.DrawString("√", fnt1, Brushes.Black, naka, hy - 12)
                                    naka = naka + 14 + 5
                                    rutox = naka
                                Else
                                    g.DrawString(Strings.Left(moji, 1), fnt1, Brushes.Black, naka, hy - 12)
                                    naka = naka + 14
                                End If
                                moji = moji.Substring(1)
                            Next
                            rutoe = naka + 7
                            If rutox <> 0 Then
                                g.DrawLine(pen2b, rutox, hy - 12 + 2, rutoe, hy - 12 + 1)
                            End If
                        End If
                        If sen Then
                            g.DrawString(tani, fnt1, Brushes.Black, naka + 5, hy - 12)
                        End If
                    End If
                End If
                ' Returns the raw pixel length, not the unit value.
                modoriti = Math.Round(nagasa)
            Case 3
                moji = Math.Round(nagasa / bai).ToString
                If sen Then tani = "cm"
                moji = moji + tani
                haba = moji.Length / 2 * 15
                If write Then
                    If moji >= "a" And moji < "{" Then
                        g.DrawString(moji, fntcc, Brushes.Black, hx - haba, hy - 20)
                    Else
                        g.DrawString(moji, fnt1, Brushes.Black, hx - haba, hy - 12)
                    End If
                End If
                modoriti = Math.Round(nagasa)
        End Select
        ' Only the drawing depends on write; the coordinates and the label are computed either
        ' way.
        If write Then
            Dim pt1 As New Point(ax, ay)
            Dim pt2 As New Point(sx1, sy1)
            Dim pt3 As New Point(sx2, sy2)
            Dim pt4 As New Point(sx3, sy3)
            Dim pt5 As New Point(sx4, sy4)
            Dim pt6 As New Point(sx5, sy5)
            Dim pt7 As New Point(sx6, sy6)
            Dim pt8 As New Point(bx, by)
            Dim pts() As Point = {pt1, pt2, pt3, pt4, pt5, pt6, pt7, pt8}
            g.DrawCurve(npen, pts, 0.2F)
        End If
        Return modoriti
    End Function
#End Region
#Region "回転・交点"
    ''' <summary>
    ''' Rotates (xx, yy) about (cx, cy) by an degrees and returns the result in indices 1 and 2.
    ''' Because y grows downward on screen, positive angles turn clockwise as seen. Example: centre
    ''' (0, 0), point (10, 0) and an = 90 give (0, 10).
    ''' </summary>
    Function Tenkaiten(cx As Integer, cy As Integer, xx As Integer, yy As Integer, an As Single) As Integer()
        Dim x1, y1, sx, sy As Integer
        Dim x(2) As Integer
        Dim kaku As Single = an / 180 * Math.PI
        sx = xx - cx
        sy = yy - cy
        x1 = cx + sx * Math.Cos(kaku) - sy * Math.Sin(kaku)
        y1 = cy + sx * Math.Sin(kaku) + sy * Math.Cos(kaku)
        x(1) = x1
        x(2) = y1
        Return x
    End Function
    ''' <summary>
    ''' Returns the intersection of line P1P2 with line P3P4 in indices 1 and 2. kx first holds the
    ''' denominator and ky the numerator of x, found by equating the two slope forms; y is then read
    ''' from whichever line is not vertical, and parallel lines give a zero denominator. Example:
    ''' (0, 0)-(10, 10) and (0, 10)-(10, 0) give 1000 / 200, so the point is (5, 5).
    ''' </summary>
    Function Kouten(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer, x4 As Integer, y4 As Integer) As Integer()
        Dim x(2) As Integer
        Dim kx As Integer = (y2 - y1) * (x4 - x3) - (y4 - y3) * (x2 - x1)
        Dim ky As Integer = (x2 - x1) * (x4 - x3) * (y3 - y1) + (y2 - y1) * (x4 - x3) * x1 - (y4 - y3) * (x2 - x1) * x3
        kx = ky / kx
        If x1 <> x2 Then
            ky = (y2 - y1) * (kx - x1) / (x2 - x1) + y1
        Else
            ky = (y4 - y3) * (kx - x3) / (x4 - x3) + y3
        End If
        x(1) = kx
        x(2) = ky
        Return x
    End Function
    ''' <summary>
    ''' Draws the double tick that marks equal segments. The corners of a 16 by 6 rectangle around
    ''' the midpoint are rotated by the segment's direction plus 90 degrees, so the two 16 px sides
    ''' become parallel ticks crossing the segment at right angles.
    ''' </summary>
    Sub SenEkigo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
        Dim ex(4) As Integer
        Dim ey(4) As Integer
        Dim tx(4) As Integer
        Dim ty(4) As Integer
        Dim mx, my As Integer
        Dim x(2) As Integer
        mx = (x1 + x2) / 2
        my = (y1 + y2) / 2
        Dim kaku As Single = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        ex(1) = -8 + mx
        ex(2) = 8 + mx
        ex(3) = -8 + mx
        ex(4) = 8 + mx
        ey(1) = -3 + my
        ey(2) = -3 + my
        ey(3) = 3 + my
        ey(4) = 3 + my
        For i As Integer = 1 To 4
            x = Tenkaiten(mx, my, ex(i), ey(i), kaku + 90)
            tx(i) = x(1)
            ty(i) = x(2)
        Next
        g.DrawLine(pen2b, tx(1), ty(1), tx(2), ty(2))
        g.DrawLine(pen2b, tx(3), ty(3), tx(4), ty(4))
    End Sub
    ''' <summary>
    ''' The same double tick for an arc. The rectangle is centred on the point at radius rr to the
    ''' right of the centre and rotated to the middle angle (an1 + an2) / 2, so the ticks lie along
    ''' the radius and cross the arc.
    ''' </summary>
    Sub KoEkigo(cx As Integer, cy As Integer, rr As Integer, an1 As Single, an2 As Single)
        Dim ex(4) As Integer
        Dim ey(4) As Integer
        Dim tx(4) As Integer
        Dim ty(4) As Integer
        Dim x(2) As Integer
        ex(1) = cx + rr - 8
        ex(2) = cx + rr + 8
        ex(3) = cx + rr - 8
        ex(4) = cx + rr + 8
        ey(1) = cy - 3
        ey(2) = cy - 3
        ey(3) = cy + 3
        ey(4) = cy + 3
        For i As Integer = 1 To 4
            x = Tenkaiten(cx, cy, ex(i), ey(i), (an1 + an2) / 2)
            tx(i) = x(1)
            ty(i) = x(2)
        Next
        g.DrawLine(pen2b, tx(1), ty(1), tx(2), ty(2))
        g.DrawLine(pen2b, tx(3), ty(3), tx(4), ty(4))
    End Sub
    ''' <summary>
    ''' Single-tick version of KoEkigo: one 16 px line along the radius at the arc's middle angle.
    ''' </summary>
    Sub KoEkigo1(cx As Integer, cy As Integer, rr As Integer, an1 As Single, an2 As Single)
        Dim ex(2) As Integer
        Dim ey(2) As Integer
        Dim tx(2) As Integer
        Dim ty(2) As Integer
        Dim x(2) As Integer
        ex(1) = cx + rr - 8
        ex(2) = cx + rr + 8
        ey(1) = cy
        ey(2) = cy
        For i As Integer = 1 To 2
            x = Tenkaiten(cx, cy, ex(i), ey(i), (an1 + an2) / 2)
            tx(i) = x(1)
            ty(i) = x(2)
        Next
        g.DrawLine(pen2b, tx(1), ty(1), tx(2), ty(2))
    End Sub
#End Region
#Region "Kakudo"
    ''' <summary>
    ''' Marks the angle at vertex (x2, y2) between the rays to P1 and P3. It returns, in indices 1
    ''' to 4, the adjusted direction to P1, the direction to P3, their signed difference and its
    ''' rounded size, all in degrees. ka draws the two rays and kei enables the marks. sen picks the
    ''' pens: 0 none, 1 to 4 a single arc 1 to 4 px wide, 5 to 7 a double arc whose outer arc is 3
    ''' px further out. siti is the arc radius, and hiti is the label distance.
    ''' </summary>
    Function Kakudo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer, sen As Integer, siti As Integer, hyouji As Integer, st As String, hiti As Integer, ka As Boolean, kei As Boolean) As Single()
        Dim kk(4) As Single
        Dim kaku1 As Single = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        Dim kaku2 As Single = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI
        If ka Then
            g.DrawLine(pen2b, x2, y2, x1, y1)
            g.DrawLine(pen2b, x2, y2, x3, y3)
        End If
        ' atan2 gives values from -180 to 180, so two directions on either side of the ±180 seam
        ' differ by more than 180. Moving kaku1 by 360 makes the arc sweep the smaller angle.
        ' Example: 170 and -170 differ by 340, kaku1 becomes -190 and the sweep is 20; -170 and
        ' 170 make kaku1 190, again a sweep of 20.
        If Math.Abs(kaku2 - kaku1) > 180 Then
            If kaku1 + 360 < 360 Then
                kaku1 = 360 + kaku1
            Else
                kaku1 = -360 + kaku1
            End If
        End If
        Dim kaisi, owari, haba As Single
        ' The arc starts at the smaller direction and sweeps by haba, which DrawArc draws
        ' clockwise on screen.
        If kaku1 > kaku2 Then
            owari = kaku1
            kaisi = kaku2
            haba = kaku1 - kaku2
        Else
            owari = kaku2
            kaisi = kaku1
            haba = kaku2 - kaku1
        End If
        Dim moji As String
        ' kpen2 keeps the 1 px pen unless sen is 5 to 7.
        Dim kpen1 As Pen = pen1b
        Dim kpen2 As Pen = pen1b
        If kei Then
            Select Case sen
                Case 1
                    kpen1 = pen1b
                Case 2
                    kpen1 = pen2b
                Case 3
                    kpen1 = pen3b
                Case 4
                    kpen1 = pen4b
                Case 5
                    kpen1 = pen1b
                    kpen2 = pen1b
                Case 6
                    kpen1 = pen2b
                    kpen2 = pen2b
                Case 7
                    kpen1 = pen1b
                    kpen2 = pen3b
            End Select
            moji = st
            Dim mx, my, kx1, kx2, kx3, ky1, ky2, ky3 As Integer
            ' hyouji selects the label. Negative values draw nothing and 0 draws only the arc. 1
            ' shows the measured angle in degrees, or a square mark when it rounds to 90. 2 shows
            ' st in italic. 3 shows st with a degree sign, or the square mark when st is 90. 4
            ' shows st upright at the label point without lifting it.
            Select Case hyouji
                Case Is < 0
                Case 0
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            g.DrawArc(kpen1, x2 - siti, y2 - siti, siti * 2, siti * 2, kaisi, haba)
                        Case 5 To 7
                            g.DrawArc(kpen1, x2 - siti, y2 - siti, siti * 2, siti * 2, kaisi, haba)
                            g.DrawArc(kpen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, kaisi, haba)
                    End Select
                Case 1
                    moji = Math.Round(Math.Abs(kaku2 - kaku1)).ToString
                    If moji = "90" Then
                        ' The square mark has corners at siti along each direction and at siti *
                        ' 1.42 along the direction 45 degrees past the start.
                        kx1 = x2 + siti * Math.Cos(kaisi / 180 * Math.PI)
                        ky1 = y2 + siti * Math.Sin(kaisi / 180 * Math.PI)
                        kx2 = x2 + siti * 1.42 * Math.Cos((kaisi + 45) / 180 * Math.PI)
                        ky2 = y2 + siti * 1.42 * Math.Sin((kaisi + 45) / 180 * Math.PI)
                        kx3 = x2 + siti * Math.Cos(owari / 180 * Math.PI)
                        ky3 = y2 + siti * Math.Sin(owari / 180 * Math.PI)
                        g.DrawLine(pen2b, kx1, ky1, kx2, ky2)
                        g.DrawLine(pen2b, kx3, ky3, kx2, ky2)
                    Else
                        ' The label point lies at distance hiti along the arc's bisector and is
                        ' shifted left by half the text width, estimated at 15 px per character.
                        mx = x2 + hiti * Math.Cos((kaisi + owari) / 2 / 180 * Math.PI)
                        my = y2 + hiti * Math.Sin((kaisi + owari) / 2 / 180 * Math.PI)
                        g.DrawString(moji + "°", fnt1, Brushes.Black, mx - moji.Length / 2 * 15, my - 15)
                        Select Case sen
                            Case 0
                            Case 1 To 4
                                g.DrawArc(kpen1, x2 - siti, y2 - siti, siti * 2, siti * 2, kaisi, haba)
                            Case 5 To 7
                                g.DrawArc(kpen1, x2 - siti, y2 - siti, siti * 2, siti * 2, kaisi, haba)
                                g.DrawArc(kpen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, kaisi, haba)
                        End Select
                    End If
                Case 2
                    mx = x2 + hiti * Math.Cos((kaisi + owari) / 2 / 180 * Math.PI)
                    my = y2 + hiti * Math.Sin((kaisi + owari) / 2 / 180 * Math.PI)
                    g.DrawString(moji, fntcc, Brushes.Black, mx - moji.Length / 2 * 15 - 5, my - 20)
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            g.DrawArc(kpen1, x2 - siti, y2 - siti, siti * 2, siti * 2, kaisi, haba)
                        Case 5 To 7
                            g.DrawArc(kpen1, x2 - siti, y2 - siti, siti * 2, siti * 2, kaisi, haba)
                            g.DrawArc(kpen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, kaisi, haba)
                    End Select
                Case 3
                    moji = st
                    If moji = "90" Then
                        kx1 = x2 + siti * Math.Cos(kaisi / 180 * Math.PI)
                        ky1 = y2 + siti * Math.Sin(kaisi / 180 * Math.PI)
                        kx2 = x2 + siti * 1.42 * Math.Cos((kaisi + 45) / 180 * Math.PI)
                        ky2 = y2 + siti * 1.42 * Math.Sin((kaisi + 45) / 180 * Math.PI)
                        kx3 = x2 + siti * Math.Cos(owari / 180 * Math.PI)
                        ky3 = y2 + siti * Math.Sin(owari / 180 * Math.PI)
                        g.DrawLine(pen2b, kx1, ky1, kx2, ky2)
                        g.DrawLine(pen2b, kx3, ky3, kx2, ky2)
                    Else
                        mx = x2 + hiti * Math.Cos((kaisi + owari) / 2 / 180 * Math.PI)
                        my = y2 + hiti * Math.Sin((kaisi + owari) / 2 / 180 * Math.PI)
                        g.DrawString(moji + "°", fnt1, Brushes.Black, mx - moji.Length / 2 * 15, my - 15)
                        Select Case sen
                            Case 0
                            Case 1 To 4
                                g.DrawArc(kpen1, x2 - siti, y2 - siti, siti * 2, siti * 2, kaisi, haba)
                            Case 5 To 7
                                g.DrawArc(kpen1, x2 - siti, y2 - siti, siti * 2, siti * 2, kaisi, haba)
                                g.DrawArc(kpen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, kaisi, haba)
                        End Select
                    End If
                Case 4
                    moji = st
                    mx = x2 + hiti * Math.Cos((kaisi + owari) / 2 / 180 * Math.PI)
                    my = y2 + hiti * Math.Sin((kaisi + owari) / 2 / 180 * Math.PI)
                    g.DrawString(moji, fntc, Brushes.Black, mx - moji.Length / 2 * 15 - 10, my)
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            g.DrawArc(kpen1, x2 - siti, y2 - siti, siti * 2, siti * 2, kaisi, haba)
                        Case 5 To 7
                            g.DrawArc(kpen1, x2 - siti, y2 - siti, siti * 2, siti * 2, kaisi, haba)
                            g.DrawArc(kpen2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, kaisi, haba)
                    End Select
            End Select
        End If
        ' After the seam adjustment, kk(3) is never larger than 180 in size, and kk(4) is its
        ' rounded absolute value.
        kk(1) = kaku1
        kk(2) = kaku2
        kk(3) = kaku2 - kaku1
        kk(4) = Math.Round(Math.Abs(kaku2 - kaku1))
        Return kk
    End Function
#End Region
#Region "Entyou"
    ''' <summary>
    ''' Returns the point dd pixels beyond (x2, y2) on the line from P1 through P2, in indices 1 and
    ''' 2. kaku is the direction from P2 back to P1, and the cos(180 - kaku), -sin(180 - kaku) pair
    ''' reverses it. Example: P1 (0, 0), P2 (10, 0) and dd 5 give (15, 0).
    ''' </summary>
    Function Entyou(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, dd As Integer) As Integer()
        Dim x(2) As Integer
        Dim ex, ey As Integer
        Dim kaku As Single = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        ex = x2 + dd * Math.Cos((180 - kaku) / 180 * Math.PI)
        ey = y2 - dd * Math.Sin((180 - kaku) / 180 * Math.PI)
        x(1) = ex
        x(2) = ey
        Return x
    End Function
#End Region
#Region "ruto1"
    ''' <summary>
    ''' Renders (bb ± soto√naka) / sita on the 400x50 strip img4, copies the strip onto the answer
    ''' panel at (xx, yy), and returns the drawn width in pixels. fugo selects the sign: 0 none, 1
    ''' plus, 2 minus, 3 plus-or-minus. A fraction's top row is at y 0, its bar at 26 and its
    ''' denominator at 25; a number that is not a fraction sits at y 13.
    ''' </summary>
    Function ruto1(xx As Integer, yy As Integer, bb As Integer, fugo As Integer, soto As Integer, naka As Integer, sita As Integer) As Integer
        g4.FillRectangle(Brushes.White, 0, 0, 400, 50)
        Dim su As Integer
        Dim iti As String
        Dim sotos As String = soto.ToString
        Dim nakas As String
        Dim sitas As String
        Dim naka1 As Integer = 0
        Dim naka2 As Integer
        ' A radicand of 1 collapses the root: soto is added into bb or subtracted from it, the
        ' result is reduced with sita, and soto is cleared. Example: bb 4, soto 2, fugo 1 and sita
        ' 6 give 6 / 6, whose common divisor is 6, so the result is drawn as 1.
        If naka = 1 Then
            Select Case fugo
                Case 0
                Case 1
                    bb = bb + soto
                Case 2
                    bb = bb - soto
                Case 3
            End Select
            Dim dd As Integer = 1
            For i As Integer = 1 To 100

                ' dd ends as the largest i from 1 to 100 that divides both bb and sita. Every i
                ' divides 0, so when bb is 0, dd is the largest divisor of sita up to 100.
                If bb Mod i = 0 And sita Mod i = 0 Then
                    dd = i
                End If
            Next
            bb = (bb / dd)
            sita = (sita / dd)
            If bb = 0 Then
                iti = ""
            Else
                iti = bb.ToString
            End If
            soto = 0
        End If
        If bb = 0 Then
            iti = ""
        Else
            iti = bb.ToString
        End If
        nakas = naka.ToString
        sitas = sita.ToString
        '分数でない場合の処理
        If sita = 1 Then
            g4.DrawString(iti, fnt, Brushes.Black, 0, 13)
            naka1 = iti.Length * 14
            If soto = 0 Then
                Select Case fugo
                    Case 0

                    Case 1
                        naka1 = iti.Length * 14
                    Case 2
                        naka1 = iti.Length * 14
                    Case 3

                End Select
            Else
                Select Case fugo
                    Case 0
                    Case 1
                        g4.DrawString("+", fnt, Brushes.Black, naka1, 13)
                        naka1 = naka1 + 14
                    Case 2
                        g4.DrawString("-", fnt, Brushes.Black, naka1, 13)
                        naka1 = naka1 + 14
                    Case 3
                        g4.DrawString("+", fnt, Brushes.Black, naka1, 10)
                        g4.DrawString("-", fnt, Brushes.Black, naka1, 19)
                        naka1 = naka1 + 14
                End Select
                ' A coefficient of 1 is left out, so the result reads √5 rather than 1√5.
                If soto = 1 Then
                    sotos = ""
                Else
                    sotos = soto.ToString
                    g4.DrawString(sotos, fnt, Brushes.Black, naka1, 13)
                    naka1 = naka1 + sotos.Length * 14
                End If
                g4.DrawString("√", fnt, Brushes.Black, naka1, 13)
                naka1 = naka1 + 17
                g4.DrawString(nakas, fnt, Brushes.Black, naka1, 13)
                g4.DrawLine(pen1b, naka1 + 5, 14, naka1 + nakas.Length * 14 + 5, 14)
                naka1 = naka1 + nakas.Length * 14 + 5
            End If
        Else
            ' For a fraction with no root part, the shorter of numerator and denominator is
            ' centred by 7 px per character of difference, and the bar spans the longer one. With
            ' a root, the whole numerator sits on the top row, the bar spans it, and the
            ' denominator is centred under it.
            If soto = 0 Then
                If iti.Length <= sitas.Length Then
                    g4.DrawString(sitas, fnt, Brushes.Black, 0, 25)
                    naka2 = (sitas.Length - iti.Length) * 7
                    g4.DrawString(iti, fnt, Brushes.Black, naka2, 0)
                    g4.DrawLine(pen1b, 3, 26, sitas.Length * 14 + 3, 26)
                    naka1 = sitas.Length * 14 + 1
                Else
                    naka2 = (iti.Length - sitas.Length) * 7
                    g4.DrawString(iti, fnt, Brushes.Black, 0, 0)
                    g4.DrawString(sitas, fnt, Brushes.Black, naka2, 25)
                    g4.DrawLine(pen1b, 3, 26, iti.Length * 14 + 3, 26)
                    naka1 = iti.Length * 14 + 1
                End If
            Else
                g4.DrawString(iti, fnt, Brushes.Black, 0, 0)
                naka1 = iti.Length * 14
                Select Case fugo
                    Case 0

                    Case 1
                        g4.DrawString("+", fnt, Brushes.Black, naka1, 0)
                        naka1 = naka1 + 14
                    Case 2
                        g4.DrawString("-", fnt, Brushes.Black, naka1, 0)
                        naka1 = naka1 + 14
                    Case 3
                        g4.DrawString("+", fnt, Brushes.Black, naka1, -3)
                        g4.DrawString("-", fnt, Brushes.Black, naka1, 6)
                        naka1 = naka1 + 14
                End Select
                If soto = 1 Then
                    sotos = ""
                Else
                    sotos = soto.ToString
                    g4.DrawString(sotos, fnt, Brushes.Black, naka1, 0)
                    naka1 = naka1 + sotos.Length * 14
                End If
                g4.DrawString("√", fnt, Brushes.Black, naka1, 0)
                naka1 = naka1 + 17
                g4.DrawString(nakas, fnt, Brushes.Black, naka1, 0)
                g4.DrawLine(pen1b, naka1 + 5, 1, naka1 + nakas.Length * 14 + 5, 1)
                g4.DrawLine(pen1b, 3, 26, naka1 + nakas.Length * 14 + 5 + 2, 26)
                ' Centres the denominator: half of the bar length beyond its 3 px start, minus the
                ' denominator width at 14 px per character.
                naka2 = (naka1 + nakas.Length * 14 + 5 + 2 - 3 - sitas.Length * 14) / 2
                g4.DrawString(sitas, fnt, Brushes.Black, naka2, 25)
                naka1 = naka1 + nakas.Length * 14 + 7
            End If
        End If
        ' sotos still holds soto as passed in, because it was set before the radicand-1 branch
        ' cleared soto. In this case only that value is drawn.
        If bb = 0 And fugo = 0 And naka = 1 And sita = 1 Then
            g4.DrawString(sotos, fnt, Brushes.Black, 0, 13)
            naka1 = sotos.Length * 14
        End If
        ' The whole strip, white background included, is copied, so it covers 400 by 50 px of the
        ' panel at (xx, yy).
        g3.DrawImage(img4, xx, yy, 400, 50)
        Return naka1
    End Function
#End Region
#Region "３平方用　直角表示"
    ''' <summary>
    ''' Draws a right-angle mark at (fx2, fy2) between the rays to F1 and F3. Points 20 px along
    ''' each ray, plus their sum taken from the vertex, give the corners of a parallelogram, which
    ''' is square when the rays are perpendicular. ax and bx are Integer, so the ray directions are
    ''' rounded to whole degrees.
    ''' </summary>
    Sub rkaku3(fx1 As Integer, fy1 As Integer, fx2 As Integer, fy2 As Integer, fx3 As Integer, fy3 As Integer)
        Dim ax, bx, rr, kx1, ky1, kx3, ky3, kx11, ky11 As Integer
        rr = 20
        ax = Math.Atan2(fy1 - fy2, fx1 - fx2) * 180 / Math.PI
        bx = Math.Atan2(fy3 - fy2, fx3 - fx2) * 180 / Math.PI
        kx1 = fx2 + rr * Math.Cos((ax) / 180 * Math.PI)
        ky1 = fy2 + rr * Math.Sin((ax) / 180 * Math.PI)
        kx3 = fx2 + rr * Math.Cos((bx) / 180 * Math.PI)
        ky3 = fy2 + rr * Math.Sin((bx) / 180 * Math.PI)
        kx11 = kx1 + kx3 - fx2
        ky11 = ky1 + ky3 - fy2

        g.DrawLine(pen1b, kx1, ky1, kx11, ky11)
        g.DrawLine(pen1b, kx3, ky3, kx11, ky11)
    End Sub
#End Region
#Region "回転処理"
    ''' <summary>
    ''' Rotates (xx, yy, zz) about the axis parallel to z through (xx0, yy0) by an degrees and
    ''' returns x, y and z in indices 1 to 3, rounded to integers; z stays as given. The local g
    ''' hides the form's Graphics field inside these rotation functions.
    ''' </summary>
    Function zturn(xx0 As Integer, yy0 As Integer, zz0 As Integer, xx As Integer, yy As Integer, zz As Integer, an As Integer) As Integer()
        Dim f, g, h As Integer
        Dim x(3) As Integer
        f = (xx0 + (xx - xx0) * Math.Cos(an * Math.PI / 180.0) - (yy - yy0) * Math.Sin(an * Math.PI / 180.0))
        g = (yy0 + (xx - xx0) * Math.Sin(an * Math.PI / 180.0) + (yy - yy0) * Math.Cos(an * Math.PI / 180.0))
        h = zz
        x(1) = f
        x(2) = g
        x(3) = h
        Return x
    End Function
    ''' <summary>
    ''' Rotation about the axis parallel to x through (yy0, zz0): y and z turn while x stays, and
    ''' the result comes back in x, y, z order.
    ''' </summary>
    Function xturn(xx0 As Integer, yy0 As Integer, zz0 As Integer, xx As Integer, yy As Integer, zz As Integer, an As Integer) As Integer()
        Dim f, g, h As Integer
        Dim x(3) As Integer
        g = (yy0 + (yy - yy0) * Math.Cos(an * Math.PI / 180.0) - (zz - zz0) * Math.Sin(an * Math.PI / 180.0))
        f = (zz0 + (yy - yy0) * Math.Sin(an * Math.PI / 180.0) + (zz - zz0) * Math.Cos(an * Math.PI / 180.0))
        h = xx
        x(1) = h
        x(2) = g
        x(3) = f
        Return x
    End Function
    ''' <summary>
    ''' Rotation about the axis parallel to y through (xx0, zz0): x and z turn while y stays.
    ''' </summary>
    Function yturn(xx0 As Integer, yy0 As Integer, zz0 As Integer, xx As Integer, yy As Integer, zz As Integer, an As Integer) As Integer()
        Dim f, g, h As Integer
        Dim x(3) As Integer
        g = (xx0 + (xx - xx0) * Math.Cos(an * Math.PI / 180.0) + (zz - zz0) * Math.Sin(an * Math.PI / 180.0))
        f = (zz0 - (xx - xx0) * Math.Sin(an * Math.PI / 180.0) + (zz - zz0) * Math.Cos(an * Math.PI / 180.0))
        h = yy
        x(1) = g
        x(2) = h
        x(3) = f
        Return x
    End Function
    ''' <summary>
    ''' Applies a3 about z first, then a1 about x, then a2 about y, all around (xx0, yy0, zz0); the
    ''' order matters because rotations do not commute. Callers take the x and y of the result as
    ''' screen coordinates, a parallel projection that drops z. Example: mon1 passes 70, 0 and 30,
    ''' which turns the box 30 degrees about its vertical axis and then tilts it 70 degrees about x.
    ''' </summary>
    Function Turn(xx0 As Integer, yy0 As Integer, zz0 As Integer, xx As Integer, yy As Integer, zz As Integer, a1 As Integer, a2 As Integer, a3 As Integer) As Integer()
        Dim x1(3), x2(3), x3(3) As Integer
        x1 = zturn(xx0, yy0, zz0, xx, yy, zz, a3)
        x2 = xturn(xx0, yy0, zz0, x1(1), x1(2), x1(3), a1)
        x3 = yturn(xx0, yy0, zz0, x2(1), x2(2), x2(3), a2)

        Return x3
    End Function
#End Region
#Region "ヒント"
    ''' <summary>
    ''' Opens the hint form for the last generated problem. Each form is closed before it is shown,
    ''' so an open one is shown again. Nothing opens while monnum is still 0.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click

        Select Case monnum
            Case 1
                Form54.Close()
                Form54.Show()
            Case 2
                Form55.Close()
                Form55.Show()
            Case 3
                Form56.Close()
                Form56.Show()
            Case 4
                Form57.Close()
                Form57.Show()
            Case 5
                Form58.Close()
                Form58.Show()
            Case 6
                Form59.Close()
                Form59.Show()
        End Select

    End Sub
#End Region
#Region "ボタン"
#Region "Button1"
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        mon1()
    End Sub
#End Region
#Region "問題１"
    ''' <summary>
    ''' Problem 1: a box with random edges whose space diagonal x is asked. Vertices 1 to 4 form the
    ''' bottom face and 5 to 8 the top, with vertex 1 at the origin. The answer is written to
    ''' monkotas(1) as markup.
    ''' </summary>
    Sub mon1()
        Dim x(10) As Integer
        Dim y(10) As Integer
        Dim z(10) As Integer
        Dim ox, oy, oz As Integer
        Dim px(10) As Integer
        Dim py(10) As Integer
        Dim pz(10) As Integer
        Dim tx(3) As Integer
        monnum = 1
        hpen.DashPattern = {5, 5, 5, 5}
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        Dim tmax, tmin, rmax, rmin, hanidt As Integer
        Dim tx1, tx2, tx3 As Integer
        Dim az, bz, cz, ca, cb As Integer
        Dim bai As Integer
        Dim dai As Integer

        ' dai is the largest square-free radicand the answer may have: 1 forces a whole-number
        ' diagonal, and 50 allows roots up to √50.
        If rnd.Next(0, 2) < 1 Then
            dai = 1
        Else
            dai = 50
        End If
        ' Retries until the answer fits. Each pass picks a scale bai in pixels per unit and random
        ' pixel edges, then converts the edges to units.
        Do
            Select Case rnd.Next(0, 5)
                Case 0
                    bai = 10
                Case 1
                    bai = 15
                Case 2
                    bai = 20
                Case 3
                    bai = 30
                Case 4
                    bai = 40
            End Select
            ox = 0
            oy = 0
            oz = 0
            x(1) = 0
            y(1) = 0
            z(1) = 0

            ' Pixel edges are 150 to 299 wide and deep and 100 to 299 high, because rnd.Next
            ' excludes its upper bound.
            x(2) = rnd.Next(150, 300)
            y(2) = 0
            z(2) = 0

            x(3) = x(2)
            y(3) = rnd.Next(150, 300)
            z(3) = 0

            x(4) = 0
            y(4) = y(3)
            z(4) = 0

            x(5) = 0
            y(5) = 0
            z(5) = rnd.Next(100, 300)

            x(6) = x(2)
            y(6) = 0
            z(6) = z(5)

            x(7) = x(2)
            y(7) = y(3)
            z(7) = z(5)

            x(8) = 0
            y(8) = y(3)
            z(8) = z(5)

            ' These are measure-only calls (modori 1, write False): each returns round(pixels /
            ' bai) and draws nothing. The edge measured in the x–z plane gives the height, because
            ' x(1) and x(5) are both 0.
            tx1 = Senatai(x(1), y(1), x(2), y(2), bai, 1, "", False, 1, False)
            tx2 = Senatai(x(2), y(2), x(3), y(3), bai, 1, "", False, 1, False)
            tx3 = Senatai(x(1), z(1), x(5), z(5), bai, 1, "", False, 1, False)

            hanidt = tx1 ^ 2 + tx2 ^ 2 + tx3 ^ 2

            ' Finds the largest i up to 1000 whose square divides hanidt. i = 1 always qualifies,
            ' so bz is at least 1. The diagonal is then bz√az with az = hanidt / bz². Example:
            ' edges 12, 9 and 8 give 289 = 17², so bz is 17 and az is 1; edges 10, 10 and 10 give
            ' 300, so bz is 10 and az is 3.
            For i = 1 To 1000
                If hanidt Mod (i * i) = 0 Then
                    bz = i
                End If
            Next
            az = (hanidt / bz) / bz
            ' A square-free part above dai rejects the pass, and the loop picks new sizes and a
            ' new scale. With dai 1, only boxes whose squared diagonal is a perfect square are
            ' kept.
            If az <= dai Then
                Exit Do
            End If
        Loop
        '回転

        cz = 70
        ' These set the orientation for Turn: cz is the tilt about x, ca the turn about y and cb
        ' the turn about z, in the argument order Turn expects.
        ca = 0
        cb = 30
        For i = 1 To 8
            tx = Turn(ox, oy, oz, x(i), y(i), z(i), cz, ca, cb)
            px(i) = tx(1)
            py(i) = tx(2)
            pz(i) = tx(3)
        Next
        ' Takes the bounding box of the projected vertices and moves its centre to (300, 300),
        ' which centres the figure in the 600 px bitmap. ox and oy are reused as that offset once
        ' the rotation about the origin is done.
        tmax = px(1)
        tmin = px(1)
        For i = 2 To 8
            If tmax < px(i) Then tmax = px(i)
            If tmin > px(i) Then tmin = px(i)
        Next
        rmax = py(1)
        rmin = py(1)
        For i = 2 To 8
            If rmax < py(i) Then rmax = py(i)
            If rmin > py(i) Then rmin = py(i)
        Next
        ox = (tmax + tmin) / 2.0
        ox = 300 - ox
        oy = (rmax + rmin) / 2.0
        oy = 300 - oy
        For i = 1 To 8
            px(i) = px(i) + ox
            py(i) = py(i) + oy
        Next
        ' The diagonal from vertex 4 to vertex 6 is drawn thin and labelled x; modori 2 prints the
        ' label text instead of a measured number.
        g.DrawLine(pen1b, px(4), py(4), px(6), py(6))

        Senatai(px(4), py(4), px(6), py(6), 10, 2, "x", False, 2, True)
        ' Edges that meet at vertex 1 are dashed as hidden edges; all other edges are drawn 2 px
        ' wide.
        g.DrawLine(hpen, px(1), py(1), px(2), py(2))
        g.DrawLine(pen2b, px(2), py(2), px(3), py(3))
        g.DrawLine(pen2b, px(3), py(3), px(4), py(4))
        g.DrawLine(hpen, px(4), py(4), px(1), py(1))

        g.DrawLine(pen2b, px(5), py(5), px(6), py(6))
        g.DrawLine(pen2b, px(6), py(6), px(7), py(7))
        g.DrawLine(pen2b, px(7), py(7), px(8), py(8))
        g.DrawLine(pen2b, px(8), py(8), px(5), py(5))

        g.DrawLine(hpen, px(1), py(1), px(5), py(5))
        g.DrawLine(pen2b, px(2), py(2), px(6), py(6))
        g.DrawLine(pen2b, px(3), py(3), px(7), py(7))
        g.DrawLine(pen2b, px(4), py(4), px(8), py(8))

        ' The dimension labels show the unit lengths tx1, tx2 and tx3 with cm. The bai of 10
        ' passed here does not affect a modori 2 label.
        Senatai(px(5), py(5), px(6), py(6), 10, 2, tx1.ToString, True, 2, True)
        Senatai(px(5), py(5), px(8), py(8), 10, 1, tx2.ToString, True, 2, True)
        Senatai(px(2), py(2), px(6), py(6), 10, 1, tx3.ToString, True, 2, True)

        ' Answer markup is a whole number, &az& for a bare root, or bz&az& for bz√az, which gyou23
        ' draws with a radical sign.
        If az = 1 Then
            monkotas(1) = bz.ToString
        Else
            If bz = 1 Then
                monkotas(1) = "&" + az.ToString + "&"
            Else
                monkotas(1) = bz.ToString + "&" + az.ToString + "&"
            End If
        End If

        PictureBox1.Image = img
        Dim sts As String
        sts = "１．下図の対角線xの長さを求めなさい。"
        ' The title is drawn on the figure bitmap and wraps after 20 full-width characters.
        gyou2(0, 0, sts, 20)
    End Sub
#End Region
#Region "問題２"
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        mon2()
    End Sub
    ''' <summary>
    ''' Problem 2: a square pyramid whose base vertices are 1 to 4, with apex 5 above the base
    ''' centre 6. It asks the height x, the surface area and the volume, written to monkotas(2), (3)
    ''' and (4).
    ''' </summary>
    Sub mon2()
        Dim x(10) As Integer
        Dim y(10) As Integer
        Dim z(10) As Integer
        Dim ox, oy, oz As Integer
        Dim px(10) As Integer
        Dim py(10) As Integer
        Dim pz(10) As Integer
        Dim tx(3) As Integer
        monnum = 2
        hpen.DashPattern = {5, 5, 5, 5}
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        Dim tmax, tmin, rmax, rmin, hanidt As Integer
        Dim tx1, tx2, tx3 As Integer
        Dim az, bz, cz, ca, cb As Integer
        Dim bai As Integer
        Dim dai As Integer

        If rnd.Next(0, 2) < 1 Then
            dai = 1
        Else
            dai = 20
        End If
        Dim bz1 As Integer
        Do
            Select Case rnd.Next(0, 5)
                Case 0
                    bai = 10
                Case 1
                    bai = 15
                Case 2
                    bai = 20
                Case 3
                    bai = 30
                Case 4
                    bai = 40
            End Select
            ox = 0
            oy = 0
            oz = 0
            x(1) = 0
            y(1) = 0
            z(1) = 0

            ' The base side is even, 150 to 278 px, so the apex lands on a whole-pixel half side.
            x(2) = rnd.Next(75, 140) * 2
            y(2) = 0
            z(2) = 0

            x(3) = x(2)
            y(3) = x(2)
            z(3) = 0

            x(4) = 0
            y(4) = y(3)
            z(4) = 0


            x(5) = x(2) / 2
            y(5) = x(5)
            z(5) = rnd.Next(200, 400)

            x(6) = x(5)
            y(6) = x(5)
            z(6) = 0


            tx1 = Senatai(x(1), y(1), x(2), y(2), bai, 1, "", False, 1, False)
            tx2 = Senatai(x(2), y(2), x(3), y(3), bai, 1, "", False, 1, False)

            ' The distance from the origin to (x(5), z(5)) in the x–z plane is used as the
            ' labelled lateral edge length.
            tx3 = Senatai(x(1), z(1), x(5), z(5), bai, 1, "", False, 1, False)

            ' 4h² = 4·edge² - tx1² - tx2², which removes four times the squared half-diagonal of
            ' the base. When the result is divisible by 4 it becomes h²; otherwise bz1 is 2 and
            ' the pass is rejected. Example: sides 10 and edge 15 give 700, then 175 = 5²·7, so x
            ' = 5√7.
            hanidt = 4 * tx3 ^ 2 - tx1 ^ 2 - tx2 ^ 2
            If hanidt Mod 4 = 0 Then
                hanidt = hanidt / 4
                bz1 = 1
            Else
                bz1 = 2
            End If
            For i = 1 To 1000
                If hanidt Mod (i * i) = 0 Then
                    bz = i
                End If
            Next
            az = (hanidt / bz) / bz
            ' Both conditions must hold: the square-free part fits dai, and the height came out as
            ' a whole square root.
            If az <= dai And bz1 = 1 Then
                Exit Do
            End If
        Loop
        '回転

        cz = 70
        ca = 0
        cb = 30
        ' Entries 7 and 8 stay at 0 and rotate to the origin; only vertices 1 to 6 are used for
        ' centring and drawing.
        For i = 1 To 8
            tx = Turn(ox, oy, oz, x(i), y(i), z(i), cz, ca, cb)
            px(i) = tx(1)
            py(i) = tx(2)
            pz(i) = tx(3)
        Next
        tmax = px(1)
        tmin = px(1)
        For i = 2 To 6
            If tmax < px(i) Then tmax = px(i)
            If tmin > px(i) Then tmin = px(i)
        Next
        rmax = py(1)
        rmin = py(1)
        For i = 2 To 6
            If rmax < py(i) Then rmax = py(i)
            If rmin > py(i) Then rmin = py(i)
        Next
        ox = (tmax + tmin) / 2.0
        ox = 300 - ox
        oy = (rmax + rmin) / 2.0
        oy = 300 - oy
        For i = 1 To 6
            px(i) = px(i) + ox
            py(i) = py(i) + oy
        Next
        ' The height x runs from apex 5 to base centre 6. The base diagonals are drawn thin, and
        ' the edges at vertex 1 are dashed.
        g.DrawLine(pen1b, px(5), py(5), px(6), py(6))
        Senatai(px(5), py(5), px(6), py(6), 10, 2, "x", False, 2, True)
        g.DrawLine(hpen, px(1), py(1), px(2), py(2))
        g.DrawLine(pen2b, px(2), py(2), px(3), py(3))
        g.DrawLine(pen2b, px(3), py(3), px(4), py(4))
        g.DrawLine(hpen, px(4), py(4), px(1), py(1))

        g.DrawLine(hpen, px(1), py(1), px(5), py(5))
        g.DrawLine(pen2b, px(2), py(2), px(5), py(5))
        g.DrawLine(pen2b, px(3), py(3), px(5), py(5))
        g.DrawLine(pen2b, px(4), py(4), px(5), py(5))
        g.DrawLine(pen1b, px(1), py(1), px(3), py(3))
        g.DrawLine(pen1b, px(2), py(2), px(4), py(4))
        Senatai(px(3), py(3), px(2), py(2), 10, 1, tx1.ToString, True, 2, True)
        Senatai(px(3), py(3), px(4), py(4), 10, 2, tx2.ToString, True, 2, True)
        Senatai(px(2), py(2), px(5), py(5), 10, 1, tx3.ToString, True, 2, True)

        If az = 1 Then
            monkotas(2) = bz.ToString
        Else
            If bz = 1 Then
                monkotas(2) = "&" + az.ToString + "&"
            Else
                monkotas(2) = bz.ToString + "&" + az.ToString + "&"
            End If
        End If


        ' Squared slant height of a face: the edge squared minus half the base side squared.
        ' Example: side 10 and edge 13 give 169 - 25 = 144.
        hanidt = tx3 ^ 2 - (tx1 / 2) ^ 2
        Dim bz4 As Integer
        For i = 1 To 1000
            If hanidt Mod (i * i) = 0 Then
                bz4 = i
            End If
        Next
        Dim az4 As Integer
        az4 = (hanidt / bz4) / bz4
        ' The lateral area is 4 · ½ · side · slant = 2 · side · slant, so the coefficient of the
        ' root is tx1 · bz4 · 2. When the slant is a whole number, the base area tx1² and the
        ' lateral area are added into one number. Example: side 10 and slant 12 give 100 + 240 =
        ' 340.
        bz4 = tx1 * bz4 * 2
        If az4 = 1 Then
            monkotas(3) = (tx1 ^ 2 + bz4)
        Else
            If bz4 = 1 Then
                monkotas(3) = (tx1 ^ 2).ToString + "+" + "&" + az4.ToString + "&"
            Else
                monkotas(3) = (tx1 ^ 2).ToString + "+" + bz4.ToString + "&" + az4.ToString + "&"
            End If
        End If

        ' Volume tx1² · h / 3 with h = bz√az. The 3 cancels when it divides tx1² · bz; otherwise
        ' the answer becomes a #…/3# fraction whose numerator may contain √. Example: side 10 and
        ' h = 5√7 give 500, which is not divisible by 3, so the answer is #500√7/3#.
        hanidt = tx1 ^ 2 * bz
        If hanidt Mod 3 = 0 Then
            hanidt = hanidt / 3
            bz1 = 1
        Else
            bz1 = 3
        End If
        If bz1 = 1 Then
            If az = 1 Then
                monkotas(4) = hanidt.ToString
            Else
                monkotas(4) = hanidt.ToString + "&" + CStr(az) + "&"
            End If

        Else
            If az = 1 Then
                monkotas(4) = "#" + hanidt.ToString + "/3#"
            Else
                monkotas(4) = "#" + hanidt.ToString + "√" + CStr(az) + "/3#"
            End If
        End If


        PictureBox1.Image = img
        Dim sts As String

        sts = "　下図の正四角錐のxの高さ,表面積，体積を求めなさい。"
        ' The number and the text are drawn separately, so the wrapped lines start 25 px in, under
        ' the text rather than under the number.
        gyou2(0, 0, "２．", 20)
        gyou2(25, 0, sts, 19)
    End Sub
#End Region
#Region "問題3"
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        mon3()
    End Sub
    ''' <summary>
    ''' Problem 3: a triangular pyramid with base corners 1, 2 and 3, side midpoints 4 to 6, the
    ''' base centroid 7, and apex 8 above the centroid. It asks the height x, the surface area and
    ''' the volume, written to monkotas(5) to (7).
    ''' </summary>
    Sub mon3()
        Dim x(10) As Integer
        Dim y(10) As Integer
        Dim z(10) As Integer
        Dim ox, oy, oz As Integer
        Dim px(10) As Integer
        Dim py(10) As Integer
        Dim pz(10) As Integer
        Dim tx(3) As Integer
        monnum = 3
        hpen.DashPattern = {5, 5, 5, 5}
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        Dim tmax, tmin, rmax, rmin, hanidt As Integer
        Dim tx1, tx2, tx3 As Integer
        Dim az, bz, cz, ca, cb As Integer
        Dim bai As Integer
        Dim dai As Integer

        If rnd.Next(0, 2) < 1 Then
            dai = 1
        Else
            dai = 50
        End If
        Dim az1, bz1 As Integer
        Do
            Select Case rnd.Next(0, 5)
                Case 0
                    bai = 10
                Case 1
                    bai = 15
                Case 2
                    bai = 20
                Case 3
                    bai = 30
                Case 4
                    bai = 40
            End Select
            ox = 0
            oy = 0
            oz = 0
            x(1) = 0
            y(1) = 0
            z(1) = 0

            ' Half the base side: a multiple of 3 between 105 and 207 px.
            x(4) = rnd.Next(35, 70) * 3
            y(4) = 0
            z(4) = 0

            x(2) = x(4) * 2
            y(2) = 0
            z(2) = 0

            x(3) = x(4)
            y(3) = x(4) * 2 * Math.Sqrt(3) / 3
            z(3) = 0

            x(5) = x(4) / 2.0
            y(5) = y(3) / 2.0
            z(5) = 0

            x(6) = x(5) + x(4)
            y(6) = y(5)
            z(6) = 0

            x(7) = x(4)
            y(7) = y(3) / 3.0
            z(7) = 0

            x(8) = x(4)
            y(8) = y(7)
            z(8) = rnd.Next(200, 400)


            ' tx1 measures the full base side and tx2 half of it; the formulas below use tx2 as
            ' the half side.
            tx1 = Senatai(x(1), y(1), x(2), y(2), bai, 1, "", False, 1, False)
            tx2 = Senatai(x(1), y(1), x(4), y(4), bai, 1, "", False, 1, False)

            tx3 = Senatai(x(1), z(1), x(8), z(8), bai, 1, "", False, 1, False)

            ' 9h² = 9·edge² - 12·tx2², because the base circumradius is 2·tx2/√3 and so h² = edge²
            ' - 4·tx2²/3. The root of hanidt is therefore 3h. Example: tx2 3 and edge 5 give 225 -
            ' 108 = 117 = 3²·13, so bz is 3 and az is 13.
            hanidt = 9 * tx3 ^ 2 - 12 * tx2 ^ 2

            For i = 1 To 1000
                If hanidt Mod (i * i) = 0 Then
                    bz = i
                End If
            Next
            az = (hanidt / bz) / bz
            If az <= dai Then
                Exit Do
            End If
        Loop
        '回転

        cz = 70
        ca = 0
        cb = 30
        For i = 1 To 8
            tx = Turn(ox, oy, oz, x(i), y(i), z(i), cz, ca, cb)
            px(i) = tx(1)
            py(i) = tx(2)
            pz(i) = tx(3)
        Next
        tmax = px(1)
        tmin = px(1)
        For i = 2 To 8
            If tmax < px(i) Then tmax = px(i)
            If tmin > px(i) Then tmin = px(i)
        Next
        rmax = py(1)
        rmin = py(1)
        For i = 2 To 8
            If rmax < py(i) Then rmax = py(i)
            If rmin > py(i) Then rmin = py(i)
        Next
        ox = (tmax + tmin) / 2.0
        ox = 300 - ox
        oy = (rmax + rmin) / 2.0
        oy = 300 - oy
        For i = 1 To 8
            px(i) = px(i) + ox
            py(i) = py(i) + oy
        Next
        g.DrawLine(pen1b, px(7), py(7), px(8), py(8))
        Senatai(px(7), py(7), px(8), py(8), 10, 1, "x", False, 2, True)
        g.DrawLine(hpen, px(1), py(1), px(2), py(2))
        g.DrawLine(pen2b, px(2), py(2), px(3), py(3))
        g.DrawLine(pen2b, px(3), py(3), px(1), py(1))
        g.DrawLine(pen2b, px(1), py(1), px(8), py(8))
        g.DrawLine(pen2b, px(3), py(3), px(8), py(8))
        g.DrawLine(pen2b, px(2), py(2), px(8), py(8))


        g.DrawLine(pen1b, px(1), py(1), px(6), py(6))
        g.DrawLine(pen1b, px(3), py(3), px(4), py(4))
        g.DrawLine(pen1b, px(2), py(2), px(5), py(5))

        Senatai(px(3), py(3), px(2), py(2), 10, 1, (tx2 * 2).ToString, True, 2, True)
        Senatai(px(2), py(2), px(8), py(8), 10, 1, tx3.ToString, True, 2, True)


        ' Divides the 3 of 3h out of bz when it can; otherwise az1 = 3 marks the height answer as
        ' a fraction over 3. Example continued: bz 3 becomes 1, so x = √13.
        If bz Mod 3 = 0 Then
            bz = bz / 3
            az1 = 1
        Else
            az1 = 3
        End If

        If az1 = 1 Then
            If az = 1 Then
                monkotas(5) = bz.ToString
            Else
                If bz = 1 Then
                    monkotas(5) = "&" + az.ToString + "&"
                Else
                    monkotas(5) = bz.ToString + "&" + az.ToString + "&"
                End If
            End If
        Else
            If az = 1 Then
                monkotas(5) = "#" + bz.ToString + "/3#"
            Else
                If bz = 1 Then
                    monkotas(5) = "#√" + az.ToString + "/3#"
                Else
                    monkotas(5) = "#" + bz.ToString + "√" + az.ToString + "/3#"
                End If
            End If
        End If

        ' Squared slant height of a lateral face, whose half base is tx2.
        hanidt = (tx3 ^ 2 - tx2 ^ 2)
        Dim bz4 As Integer = 1
        For i = 1 To 1000
            If hanidt Mod (i * i) = 0 Then
                bz4 = i
            End If
        Next
        Dim az4, az5 As Integer
        az4 = (hanidt / bz4) / bz4
        ' The lateral area is 3 · ½ · 2tx2 · slant = 3 · tx2 · slant, and the base area is tx2²√3.
        ' When the slant's radicand is 3, both terms share √3. Example: tx2 3 and edge 5 give a
        ' slant of 4, so az5 is 36 and the answer is 36+9√3.
        az5 = tx2 * bz4 * 3
        If az4 = 3 Then
            az5 = (tx2 ^ 2 + az5)
            If az5 = 1 Then
                monkotas(6) = "&3&"
            Else
                monkotas(6) = az5.ToString + "&3&"
            End If
        Else
            If az4 = 1 Then
                monkotas(6) = az5.ToString + "+" + (tx2 ^ 2).ToString + "&3&"
            Else
                If az5 = 1 Then
                    monkotas(6) = "&" + az4.ToString + "&+" + (tx2 ^ 2).ToString + "&3&"
                Else
                    monkotas(6) = az5.ToString + "&" + az4.ToString + "&+" + (tx2 ^ 2).ToString + "&3&"
                End If
            End If
        End If


        ' Volume = ⅓ · tx2²√3 · bz√az, divided by a further 3 when the height was a fraction.
        ' √3·√az is kept as √(3az), and when 3az is divisible by 9, a 3 is moved outside. The
        ' denominator is 3 times az1, reduced by the largest common factor up to 10. Example
        ' continued: hanidt 9 and bz1 39 over a denominator of 3 share the factor 3, giving 3√39.
        hanidt = (tx2 ^ 2 * bz)
        bz1 = az * 3
        If bz1 Mod 9 = 0 Then
            bz1 = bz1 / 9
            hanidt = hanidt * 3
        End If
        az1 = az1 * 3
        Dim m As Integer = 1
        For i = 1 To 10
            If hanidt Mod i = 0 And az1 Mod i = 0 Then
                m = i
            End If
        Next
        hanidt = (hanidt / m)
        az1 = (az1 / m)
        If az1 = 1 Then
            If bz1 = 1 Then
                monkotas(7) = hanidt.ToString
            Else
                If hanidt = 1 Then
                    monkotas(7) = "&" + bz1.ToString + "&"
                Else
                    monkotas(7) = hanidt.ToString + "&" + bz1.ToString + "&"
                End If
            End If

        Else
            If bz1 = 1 Then
                monkotas(7) = "#" + hanidt.ToString + "/" + az1.ToString + "#"
            Else
                If hanidt = 1 Then
                    monkotas(7) = "#√" + bz1.ToString + "/" + az1.ToString + "#"
                Else
                    monkotas(7) = "#" + hanidt.ToString + "√" + bz1.ToString + "/" + az1.ToString + "#"
                End If
            End If
        End If

        PictureBox1.Image = img
        Dim sts As String
        sts = "　下図の正三角錐のxの高さ,表面積，体積を求めなさい。"
        gyou2(0, 0, "３．", 20)
        gyou2(25, 0, sts, 19)
    End Sub
#End Region
#Region "問題4"
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        mon4()
    End Sub
    ''' <summary>
    ''' Problem 4: a regular hexagonal pyramid. y and z place the six base vertices on a circle plus
    ''' the centre 7, and xx holds the height, with apex 8; x only holds each base vertex's angle.
    ''' Answers go to monkotas(8) to (10).
    ''' </summary>
    Sub mon4()
        Dim x(10) As Integer
        Dim y(10) As Integer
        Dim z(10) As Integer
        Dim xx(10) As Integer
        Dim ox, oy, oz As Integer
        Dim px(10) As Integer
        Dim py(10) As Integer
        Dim pz(10) As Integer
        Dim tx(3) As Integer
        monnum = 4
        hpen.DashPattern = {5, 5, 5, 5}
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        Dim tmax, tmin, rmax, rmin, hanidt As Integer
        Dim tx1, tx2, tx3 As Integer
        Dim az, bz As Integer
        Dim bai As Integer
        Dim dai As Integer

        If rnd.Next(0, 2) < 1 Then
            dai = 1
        Else
            dai = 50
        End If
        Dim az1, bz1, syu As Integer
        Do
            Select Case rnd.Next(0, 5)
                Case 0
                    bai = 10
                Case 1
                    bai = 15
                Case 2
                    bai = 20
                Case 3
                    bai = 30
                Case 4
                    bai = 40
            End Select
            ox = 0
            oy = 0
            oz = 0
            ' The circumradius in pixels, which also equals the side of the regular hexagon.
            az1 = rnd.Next(150, 200)
            For i = 1 To 6
                x(i) = (i - 1) * 60
                y(i) = ox + az1 * Math.Cos(x(i) / 180 * Math.PI)
                z(i) = oy + az1 * Math.Sin(x(i) / 180 * Math.PI)
            Next
            y(7) = ox
            z(7) = oy
            xx(7) = 0

            y(8) = ox
            z(8) = oy
            xx(8) = rnd.Next(200, 400)

            tx2 = Senatai(y(1), z(1), y(2), z(2), bai, 1, "", False, 1, False)
            tx1 = Senatai(y(1), z(1), y(7), z(7), bai, 1, "", False, 1, False)
            ' The lateral edge, measured from (radius, 0) to (0, height) in the plane of y and xx.
            tx3 = Senatai(y(1), xx(1), y(8), xx(8), bai, 1, "", False, 1, False)

            ' Height² = edge² - side², because each base vertex is one side length from the
            ' centre. Example: side 10 and edge 26 give 576, so x = 24.
            hanidt = tx3 ^ 2 - tx2 ^ 2

            For i = 1 To 1000
                If hanidt Mod (i * i) = 0 Then
                    bz = i
                End If
            Next
            az = (hanidt / bz) / bz
            If az <= dai Then
                Exit Do
            End If
        Loop
        '回転

        Dim ra, rb, rc As Integer
        ra = 80
        rb = 0
        rc = 10
        For i = 1 To 8
            ' The coordinates are passed as (y, z, xx), so the hexagon lies in the first two
            ' coordinates before the 10-degree turn and the 80-degree tilt.
            tx = Turn(ox, oy, oz, y(i), z(i), xx(i), ra, rb, rc)
            px(i) = tx(1)
            py(i) = tx(2)
            pz(i) = tx(3)
        Next

        tmax = px(1)
        tmin = px(1)
        For i = 2 To 8
            If tmax < px(i) Then tmax = px(i)
            If tmin > px(i) Then tmin = px(i)
        Next
        rmax = py(1)
        rmin = py(1)
        For i = 2 To 8
            If rmax < py(i) Then rmax = py(i)
            If rmin > py(i) Then rmin = py(i)
        Next
        ox = (tmax + tmin) / 2.0
        ox = 300 - ox
        oy = (rmax + rmin) / 2.0
        oy = 300 - oy
        For i = 1 To 8
            px(i) = px(i) + ox
            py(i) = py(i) + oy
        Next
        g.DrawLine(pen1b, px(7), py(7), px(8), py(8))
        Senatai(px(7), py(7), px(8), py(8), 10, 1, "x", False, 2, True)
        ' A dot marks the base centre.
        g.FillEllipse(Brushes.Black, px(7) - 4, py(7) - 4, 8, 8)
        '全て線を繋がる
        For i = 1 To 4
            g.DrawLine(pen2b, px(i), py(i), px(8), py(8))
        Next
        For i = 5 To 6
            g.DrawLine(hpen, px(i), py(i), px(8), py(8))
        Next
        For i = 1 To 3
            g.DrawLine(pen2b, px(i), py(i), px(i + 1), py(i + 1))
        Next
        For i = 3 To 5
            g.DrawLine(hpen, px(i), py(i), px(i + 1), py(i + 1))
        Next
        g.DrawLine(hpen, px(6), py(6), px(1), py(1))
        g.DrawLine(pen1b, px(3), py(3), px(4), py(4))
        Senatai(px(4), py(4), px(8), py(8), 10, 2, tx3.ToString, True, 2, True)
        Senatai(px(2), py(2), px(3), py(3), 10, 2, tx2.ToString, True, 2, True)

        g.DrawLine(pen1b, px(1), py(1), px(4), py(4))
        g.DrawLine(pen1b, px(2), py(2), px(5), py(5))
        g.DrawLine(pen1b, px(3), py(3), px(6), py(6))
        ' With syu set to 1, the height answer takes the same whole-number or bz√az form as
        ' problem 1.
        syu = 1
        If syu = 1 Then
            If az = 1 Then
                monkotas(8) = bz.ToString
            Else
                If bz = 1 Then
                    monkotas(8) = "&" + az.ToString + "&"
                Else
                    monkotas(8) = bz.ToString + "&" + az.ToString + "&"
                End If
            End If
        Else
            If az = 1 Then
                monkotas(8) = "#" + bz.ToString + "/3#"
            Else
                If bz = 1 Then
                    monkotas(8) = "#√" + az.ToString + "/3#"
                Else
                    monkotas(8) = "#" + bz.ToString + "√" + az.ToString + "/3#"
                End If
            End If
        End If

        ' (2·slant)² = 4·edge² - side², from a face whose base is tx2 and whose sides are tx3. The
        ' root is bz4√az4, and the slant is half of it. Example: side 10 and edge 26 give 2604 =
        ' 2²·651.
        hanidt = 4 * tx3 ^ 2 - tx2 ^ 2
        Dim bz4 As Integer = 1
        For i = 1 To 1000
            If hanidt Mod (i * i) = 0 Then
                bz4 = i
            End If
        Next
        Dim az4, az5 As Integer
        az4 = (hanidt / bz4) / bz4
        az5 = 2
        ' The lateral area is 6 · ½ · side · slant = 3 · side · bz4√az4 / 2, and the base is
        ' (3√3/2)·side², so both terms are halves. When az4 is 3, they combine into one multiple
        ' of √3.
        bz4 = bz4 * tx2 * 3
        If az4 = 3 Then
            hanidt = 3 * tx2 ^ 2 + bz4
            If hanidt Mod 2 = 0 Then
                hanidt = hanidt / 2
                If hanidt = 1 Then
                    monkotas(9) = "&3&"
                Else
                    monkotas(9) = hanidt.ToString + "&3&"
                End If
            Else
                If hanidt = 1 Then
                    monkotas(9) = "#√3/2#"
                Else
                    monkotas(9) = "#" + hanidt.ToString + "√3/2#"
                End If
            End If
        Else
            ' Otherwise each term loses its /2 only when its own numerator is even. Example
            ' continued: 60 and 300 are both even, giving 30√651 + 150√3.
            If bz4 Mod 2 = 0 And (3 * tx2 ^ 2) Mod 2 = 0 Then
                bz4 = bz4 / 2
                hanidt = 3 * tx2 ^ 2 / 2
                If az4 = 1 Then
                    monkotas(9) = bz4.ToString + "+" + hanidt.ToString + "&3&"
                Else
                    monkotas(9) = bz4.ToString + "&" + az4.ToString + "&+" + hanidt.ToString + "&3&"
                End If
            Else
                If bz4 Mod 2 = 0 Then
                    bz4 = bz4 / 2
                    If az4 = 1 Then
                        monkotas(9) = bz4.ToString + "+#" + (3 * tx2 ^ 2).ToString + "√3/2#"
                    Else
                        monkotas(9) = bz4.ToString + "&" + az4.ToString + "&+#" + (3 * tx2 ^ 2).ToString + "√3/2#"
                    End If
                Else
                    hanidt = 3 * tx2 ^ 2
                    If hanidt Mod 2 = 0 Then
                        hanidt = hanidt / 2
                        If az4 = 1 Then
                            monkotas(9) = "#" + bz4.ToString + "/2#" + "+" + hanidt.ToString + "&3&"
                        Else
                            monkotas(9) = "#" + bz4.ToString + "√" + az4.ToString + "/2#" + "+" + hanidt.ToString + "&3&"
                        End If
                    Else
                        If az4 = 1 Then
                            monkotas(9) = "#" + bz4.ToString + "/2#" + "+#" + hanidt.ToString + "√3/2#"
                        Else
                            monkotas(9) = "#" + bz4.ToString + "√" + az4.ToString + "/2#" + "+#" + hanidt.ToString + "√3/2#"
                        End If
                    End If
                End If
            End If
        End If


        ' Volume = ⅓ · (3√3/2) · side² · h = side² · bz√(3az) / 2, using the same extraction of 9
        ' as problem 3. Example: side 10 and height 24 give 2400√3 / 2 = 1200√3.
        hanidt = tx2 ^ 2 * bz
        bz1 = az * 3
        If bz1 Mod 9 = 0 Then
            bz1 = bz1 / 9
            hanidt = hanidt * 3
        End If
        If hanidt Mod 2 = 0 Then
            hanidt = hanidt / 2
            If bz1 = 1 Then
                monkotas(10) = hanidt.ToString
            Else
                If hanidt = 1 Then
                    monkotas(10) = "&" + bz1.ToString + "&"
                Else
                    monkotas(10) = hanidt.ToString + "&" + bz1.ToString + "&"
                End If
            End If
        Else
            If bz1 = 1 Then
                monkotas(10) = "#" + hanidt.ToString + "/2#"
            Else
                If hanidt = 1 Then
                    monkotas(10) = "#√" + bz1.ToString + "/2#"
                Else
                    monkotas(10) = "#" + hanidt.ToString + "√" + bz1.ToString + "/2#"
                End If
            End If
        End If

        PictureBox1.Image = img
        Dim sts As String

        sts = "　下図の正六角錐の高さ，表面積，体積を求めなさい。"
        gyou2(0, 0, "４．", 20)
        gyou2(25, 0, sts, 19)
    End Sub
#End Region
#Region "問題5"
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        mon5()
    End Sub
    ''' <summary>
    ''' Problem 5: a cone. Points 1 to 7 are the corners, side midpoints and centre 4 of the square
    ''' around the base circle, and apex 8 sits above the centre. It asks the height x, the surface
    ''' area and the volume, written to monkotas(11) to (13) as multiples of π.
    ''' </summary>
    Sub mon5()
        Dim x(10) As Integer
        Dim y(10) As Integer
        Dim z(10) As Integer
        Dim ox, oy, oz As Integer
        Dim px(10) As Integer
        Dim py(10) As Integer
        Dim pz(10) As Integer
        Dim tx(3) As Integer
        monnum = 5
        hpen.DashPattern = {5, 5, 5, 5}
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        Dim tmax, tmin, rmax, rmin, hanidt As Integer
        Dim tx1, tx2, tx3 As Integer
        Dim az, bz As Integer
        Dim bai As Integer
        Dim dai As Integer
        Dim syurui As Integer

        If rnd.Next(0, 2) < 1 Then
            dai = 1
        Else
            dai = 50
        End If
        Do
            Select Case rnd.Next(0, 5)
                Case 0
                    bai = 10
                Case 1
                    bai = 15
                Case 2
                    bai = 20
                Case 3
                    bai = 30
                Case 4
                    bai = 40
            End Select
            ox = 0
            oy = 0
            oz = 0
            x(1) = 0
            y(1) = 0
            z(1) = 0

            ' The base radius is 150 to 199 px.
            x(5) = rnd.Next(150, 200)
            y(5) = 0
            z(5) = 0

            x(2) = x(5) * 2
            y(2) = 0
            z(2) = 0

            x(3) = 0
            y(3) = x(5)
            z(3) = 0

            x(4) = x(5)
            y(4) = x(5)
            z(4) = 0

            x(6) = x(2)
            y(6) = x(5)
            z(6) = 0

            x(7) = x(5)
            y(7) = y(4) * 2
            z(7) = 0

            x(8) = x(4)
            y(8) = y(4)
            z(8) = rnd.Next(200, 400)


            ' tx1 is the radius from side midpoint 3 to the centre. tx3, measured in the x–z plane
            ' from (0, 0) to (r, h), is the slant height.
            tx1 = Senatai(x(3), y(3), x(4), y(4), bai, 1, "", False, 1, False)

            tx2 = Senatai(x(8), y(8), x(4), y(4), bai, 1, "", False, 1, False)

            tx3 = Senatai(x(3), z(3), x(8), z(8), bai, 1, "", False, 1, False)

            ' Height² = slant² - radius². Example: radius 5 and slant 13 give 144, so x = 12.
            hanidt = tx3 ^ 2 - tx1 ^ 2

            For i = 1 To 1000
                If hanidt Mod (i * i) = 0 Then
                    bz = i
                End If
            Next
            az = (hanidt / bz) / bz
            If az <= dai Then
                Exit Do
            End If
        Loop
        '回転

        Dim ra, rb, rc As Integer
        ra = 80
        rb = 0
        rc = 0
        For i = 1 To 8
            tx = Turn(ox, oy, oz, x(i), y(i), z(i), ra, rb, rc)
            px(i) = tx(1)
            py(i) = tx(2)
            pz(i) = tx(3)
        Next

        tmax = px(1)
        tmin = px(1)
        For i = 2 To 8
            If tmax < px(i) Then tmax = px(i)
            If tmin > px(i) Then tmin = px(i)
        Next
        rmax = py(1)
        rmin = py(1)
        For i = 2 To 8
            If rmax < py(i) Then rmax = py(i)
            If rmin > py(i) Then rmin = py(i)
        Next
        ox = (tmax + tmin) / 2.0
        ox = 300 - ox
        oy = (rmax + rmin) / 2.0
        oy = 300 - oy
        For i = 1 To 8
            px(i) = px(i) + ox
            py(i) = py(i) + oy
        Next
        g.DrawLine(pen1b, px(4), py(4), px(8), py(8))
        Senatai(px(4), py(4), px(8), py(8), 10, 1, "x", False, 2, True)
        ' The base circle is drawn as an ellipse in a box whose corner is projected vertex 1. The
        ' box is the projected diameter wide and twice the projected centre offset high. The
        ' lower, front half (0 to 180 degrees) is solid and the upper, back half is dashed.
        g.DrawArc(pen2b, px(1), py(1), 2 * Math.Abs(px(5) - px(1)), 2 * Math.Abs(py(4) - py(5)), 0, 180)
        g.DrawArc(hpen, px(1), py(1), 2 * Math.Abs(px(5) - px(1)), 2 * Math.Abs(py(4) - py(5)), 180, 180)
        g.FillEllipse(Brushes.Black, px(4) - 4, py(4) - 4, 8, 8)
        g.DrawLine(pen2b, px(3), py(3), px(8), py(8))
        g.DrawLine(pen2b, px(6), py(6), px(8), py(8))
        g.DrawLine(pen1b, px(3), py(3), px(4), py(4))
        Senatai(px(3), py(3), px(8), py(8), 10, 2, tx3.ToString, True, 2, True)
        Senatai(px(3), py(3), px(4), py(4), 10, 1, tx1.ToString, True, 2, True)

        syurui = 1

        If syurui = 1 Then
            If az = 1 Then
                monkotas(11) = bz.ToString
            Else
                If bz = 1 Then
                    monkotas(11) = "&" + az.ToString + "&"
                Else
                    monkotas(11) = bz.ToString + "&" + az.ToString + "&"
                End If
            End If
        Else
            If az = 1 Then
                monkotas(11) = "#" + bz.ToString + "/3#"
            Else
                If bz = 1 Then
                    monkotas(11) = "#√" + az.ToString + "/3#"
                Else
                    monkotas(11) = "#" + bz.ToString + "√" + az.ToString + "/3#"
                End If
            End If
        End If
        ' Surface area πr² + πrl, written as a multiple of π. Example: 25 + 65 = 90π.
        hanidt = tx1 ^ 2 + tx3 * tx1
        monkotas(12) = hanidt.ToString + "π"
        ' Volume πr²h/3 with h = bz√az. Example: 25 · 12 = 300, which is divisible by 3, so the
        ' answer is 100π.
        hanidt = tx1 ^ 2 * bz
        If hanidt Mod 3 = 0 Then
            hanidt = (hanidt / 3)
            If az = 1 Then
                monkotas(13) = hanidt.ToString + "π"
            Else
                monkotas(13) = hanidt.ToString + "&" + az.ToString + "&π"
            End If
        Else
            If az = 1 Then
                monkotas(13) = "#" + hanidt.ToString + "/3#π"
            Else
                monkotas(13) = "#" + hanidt.ToString + "√" + az.ToString + "/3#π"
            End If

        End If
        PictureBox1.Image = img
        Dim sts As String

        sts = "　下図の円錐の高さ，表面積，体積を求めなさい。"
        gyou2(0, 0, "５．", 20)
        gyou2(25, 0, sts, 19)
    End Sub
#End Region
#Region "問題6"
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        mon6()
    End Sub
    ''' <summary>
    ''' Problem 6: a frustum. Vertices 1 to 4 lie on the bottom circle of radius ra, and 5 to 8 on
    ''' the top circle of radius rb at height rc, at 0, 180, 90 and 270 degrees; 9 and 10 are the
    ''' centres. It asks the slant x, the surface area and the volume, written to monkotas(14) to
    ''' (16).
    ''' </summary>
    Sub mon6()
        Dim ra, rb, rc As Integer
        Dim hh(8) As Integer

        Dim x(10) As Integer
        Dim y(10) As Integer
        Dim z(10) As Integer
        Dim ox, oy, oz As Integer
        Dim px(10) As Integer
        Dim py(10) As Integer
        Dim pz(10) As Integer
        Dim fx, fy, fz As Integer
        Dim tx(3) As Integer
        monnum = 6
        hpen.DashPattern = {5, 5, 5, 5}
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        Dim tmax, tmin, rmax, rmin, hanidt As Integer
        Dim tx1, tx2, tx3 As Integer
        Dim az, bz As Integer
        Dim bai As Integer
        Dim dai As Integer

        If rnd.Next(0, 2) < 1 Then
            dai = 1
        Else
            dai = 50
        End If
        Dim az1, syu As Integer
        Do
            ' The scale choices here are smaller than in the other problems, which gives larger
            ' unit values for the same pixel sizes.
            Select Case rnd.Next(0, 5)
                Case 0
                    bai = 8
                Case 1
                    bai = 10
                Case 2
                    bai = 12
                Case 3
                    bai = 15
                Case 4
                    bai = 20
            End Select
            ox = 0
            oy = 0
            oz = 0
            ra = rnd.Next(150, 200)
            ' The top radius is 30 to 59 px smaller than the bottom, so the slant always leans
            ' inward.
            rb = ra - rnd.Next(30, 60)
            hh(1) = 0
            hh(2) = 180
            hh(3) = 90
            hh(4) = 270
            ' The four angles lie on the axes, so the rounded cos and sin values give exact circle
            ' points.
            For i = 1 To 4
                x(i) = ox + ra * Math.Cos(hh(i) / 180 * Math.PI)
                y(i) = oy + ra * Math.Sin(hh(i) / 180 * Math.PI)
                z(i) = 0
            Next
            rc = rnd.Next(100, 200)

            For i = 5 To 8
                x(i) = ox + rb * Math.Cos(hh(i - 4) / 180 * Math.PI)
                y(i) = oy + rb * Math.Sin(hh(i - 4) / 180 * Math.PI)
                z(i) = rc
            Next
            x(9) = 0
            y(9) = 0
            z(9) = 0

            x(10) = 0
            y(10) = 0
            z(10) = rc

            ' tx3 is the bottom radius, tx1 the top radius and tx2 the height, all in units.
            tx3 = Senatai(x(9), y(9), x(1), y(1), bai, 1, "", False, 1, False)


            tx1 = Senatai(x(10), y(10), x(5), y(5), bai, 1, "", False, 1, False)

            tx2 = Senatai(x(9), z(9), x(10), z(10), bai, 1, "", False, 1, False)
            '(x-y)*(x-y)+z^2
            hanidt = (tx3 - tx1) ^ 2 + tx2 ^ 2

            ' Example: radii 10 and 7 with height 4 give 9 + 16 = 25, so x = 5.
            For i = 1 To 1000
                If hanidt Mod (i * i) = 0 Then
                    bz = i
                End If
            Next
            az = (hanidt / bz) / bz
            If az <= dai Then
                Exit Do
            End If
        Loop
        '回転

        fx = 80
        fy = 0
        fz = 0
        For i = 1 To 10
            tx = Turn(ox, oy, oz, x(i), y(i), z(i), fx, fy, fz)
            px(i) = tx(1)
            py(i) = tx(2)
            pz(i) = tx(3)
        Next

        tmax = px(1)
        tmin = px(1)
        For i = 2 To 10
            If tmax < px(i) Then tmax = px(i)
            If tmin > px(i) Then tmin = px(i)
        Next
        rmax = py(1)
        rmin = py(1)
        For i = 2 To 10
            If rmax < py(i) Then rmax = py(i)
            If rmin > py(i) Then rmin = py(i)
        Next
        ox = (tmax + tmin) / 2.0
        ox = 300 - ox
        oy = (rmax + rmin) / 2.0
        oy = 300 - oy
        For i = 1 To 10
            px(i) = px(i) + ox
            py(i) = py(i) + oy
        Next
        g.DrawLine(pen1b, px(9), py(9), px(10), py(10))
        Senatai(px(9), py(9), px(10), py(10), 10, 1, tx2.ToString, True, 2, True)
        ' The bottom ellipse is centred on vertex 9. Its width uses ra directly, because the tilt
        ' about x leaves x distances unchanged, and its height is twice the projected offset of
        ' vertex 3; the back half is dashed. The top circle is drawn whole.
        g.DrawArc(pen2b, px(9) - ra, py(9) - Math.Abs(py(3) - py(9)), 2 * ra, 2 * Math.Abs(py(3) - py(9)), 0, 180)
        g.DrawArc(hpen, px(9) - ra, py(9) - Math.Abs(py(3) - py(9)), 2 * ra, 2 * Math.Abs(py(3) - py(9)), 180, 180)
        g.FillEllipse(Brushes.Black, px(9) - 4, py(9) - 4, 8, 8)
        g.DrawArc(pen2b, px(10) - rb, py(10) - Math.Abs(py(7) - py(10)), 2 * rb, 2 * Math.Abs(py(7) - py(10)), 0, 360)
        g.FillEllipse(Brushes.Black, px(10) - 4, py(10) - 4, 8, 8)

        g.DrawLine(pen2b, px(1), py(1), px(5), py(5))
        g.DrawLine(pen2b, px(2), py(2), px(6), py(6))
        g.DrawLine(pen1b, px(1), py(1), px(9), py(9))
        g.DrawLine(pen1b, px(5), py(5), px(10), py(10))
        Senatai(px(1), py(1), px(9), py(9), 10, 2, tx3.ToString, True, 2, True)
        Senatai(px(5), py(5), px(10), py(10), 10, 1, tx1.ToString, True, 2, True)
        Senatai(px(5), py(5), px(1), py(1), 10, 2, "x", False, 2, True)
        ' Marks the angle at the top centre between vertex 5 and the axis, and the angle at the
        ' bottom centre between vertex 1 and the axis. The rays are not redrawn, and each angle
        ' shows its measured value unless it rounds to 90, in which case a square mark is drawn.
        Kakudo(px(5), py(5), px(10), py(10), px(9), py(9), 1, 15, 1, "", 1, False, True)


        Kakudo(px(1), py(1), px(9), py(9), px(10), py(10), 1, 15, 1, "", 50, False, True)

        syu = 1
        If syu = 1 Then
            If az = 1 Then
                monkotas(14) = bz.ToString
            Else
                If bz = 1 Then
                    monkotas(14) = "&" + az.ToString + "&"
                Else
                    monkotas(14) = bz.ToString + "&" + az.ToString + "&"
                End If
            End If
        Else
            If az = 1 Then
                monkotas(14) = "#" + bz.ToString + "/3#"
            Else
                If bz = 1 Then
                    monkotas(14) = "#√" + az.ToString + "/3#"
                Else
                    monkotas(14) = "#" + bz.ToString + "√" + az.ToString + "/3#"
                End If
            End If
        End If
        ' Surface area π(R² + r²) + π(R + r)·l. With l = bz√az, the lateral coefficient is bz(R +
        ' r). Example: radii 10 and 7 with l = 5 give 149 + 85 = 234π.
        hanidt = tx3 ^ 2 + tx1 ^ 2
        az1 = bz * (tx3 + tx1)
        If az = 1 Then
            hanidt = hanidt + az1
            monkotas(15) = hanidt.ToString + "π"
        Else
            If az1 = 1 Then
                monkotas(15) = "(" + hanidt.ToString + "+" + "&" + az.ToString + "&)π"
            Else
                monkotas(15) = "(" + hanidt.ToString + "+" + az1.ToString + "&" + az.ToString + "&)π"
            End If
        End If

        ' Volume πh(R² + Rr + r²)/3. Example: 4 · (100 + 70 + 49) = 876, which is divisible by 3,
        ' so the answer is 292π.
        hanidt = tx2 * (tx3 ^ 2 + tx3 * tx1 + tx1 ^ 2)
        az1 = 3
        If hanidt Mod 3 = 0 Then
            hanidt = hanidt / 3
            az1 = 1
        End If

        If az1 = 1 Then
            monkotas(16) = hanidt.ToString + "π"
        Else
            monkotas(16) = "#" + hanidt.ToString + "/" + az1.ToString + "#π"
        End If

        PictureBox1.Image = img
        Dim sts As String
        sts = "　下図の円錐台の母線xの長さ，表面積，体積を求めなさい。"
        gyou2(0, 0, "６．", 20)
        gyou2(25, 0, sts, 19)

    End Sub
#End Region
#Region "答え"
    '答え
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' Shows the answer to the last generated problem on the answer panel. The problem number
        ' is drawn at y 10, and each row sits 40 px below the previous one from y 37, which gyou23
        ' shifts by a further 12. @cm@ keeps the unit upright, and ^ and ~ add the squared and
        ' cubed marks of area and volume units.
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)

        Dim ty As Integer
        Select Case monnum
            Case 1
                ty = 10
                g3.DrawString("１．", fnt, Brushes.Black, 0, ty)
                gyou23(0, ty - 13 + 40, "x=" + monkotas(1) + "@cm@", 15)
            Case 2
                ty = 10
                g3.DrawString("２．", fnt, Brushes.Black, 0, ty)
                gyou23(0, ty - 13 + 40, "x=" + monkotas(2) + "@cm@", 15)
                gyou23(0, ty - 13 + 80, "表面積(@cm@^)", 15)
                gyou23(0, ty - 13 + 120, monkotas(3), 15)
                gyou23(0, ty - 13 + 160, "体積(@cm@~)", 15)
                gyou23(0, ty - 13 + 200, monkotas(4), 15)
            Case 3
                ty = 10
                g3.DrawString("３．", fnt, Brushes.Black, 0, ty)
                gyou23(0, ty - 13 + 40, "x=" + monkotas(5) + "@cm@", 15)
                gyou23(0, ty - 13 + 80, "表面積(@cm@^)", 15)
                gyou23(0, ty - 13 + 120, monkotas(6), 15)
                gyou23(0, ty - 13 + 160, "体積(@cm@~)", 15)
                gyou23(0, ty - 13 + 200, monkotas(7), 15)
            Case 4
                ty = 10
                g3.DrawString("４．", fnt, Brushes.Black, 0, ty)
                gyou23(0, ty - 13 + 40, "x=" + monkotas(8) + "@cm@", 15)
                gyou23(0, ty - 13 + 80, "表面積(@cm@^)", 15)
                gyou23(0, ty - 13 + 120, monkotas(9), 15)
                gyou23(0, ty - 13 + 160, "体積(@cm@~)", 15)
                gyou23(0, ty - 13 + 200, monkotas(10), 15)
            Case 5
                ty = 10
                g3.DrawString("５．", fnt, Brushes.Black, 0, ty)
                gyou23(0, ty - 13 + 40, "x=" + monkotas(11) + "@cm@", 15)
                gyou23(0, ty - 13 + 80, "表面積(@cm@^)", 15)
                gyou23(0, ty - 13 + 120, monkotas(12), 15)
                gyou23(0, ty - 13 + 160, "体積(@cm@~)", 15)
                gyou23(0, ty - 13 + 200, monkotas(13), 15)
            Case 6
                ty = 10
                g3.DrawString("６．", fnt, Brushes.Black, 0, ty)
                gyou23(0, ty - 13 + 40, "x=" + monkotas(14) + "@cm@", 15)
                gyou23(0, ty - 13 + 80, "表面積(@cm@^)", 15)
                gyou23(0, ty - 13 + 120, monkotas(15), 15)
                gyou23(0, ty - 13 + 160, "体積(@cm@~)", 15)
                gyou23(0, ty - 13 + 200, monkotas(16), 15)
        End Select
        PictureBox3.Image = img3
    End Sub
#End Region
#Region "6題印刷"
    ''' <summary>
    ''' Builds the six-problem sheet. Each monN redraws img, so the figure is copied to canvas right
    ''' after each call: problems 1 to 3 go in the left column and 4 to 6 in the right. Generating
    ''' all six also refills every monkotas entry and leaves monnum at 6. Form52 and Form53 are
    ''' closed first and shown again once the canvas is ready.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Form52.Close()
        Form53.Close()

        Dim yy As Integer
        yy = 0
        mon1()
        gc.DrawImage(img, 25, yy, 600, 600)
        mon4()
        gc.DrawImage(img, 675, yy, 600, 600)

        yy = 645
        mon2()
        gc.DrawImage(img, 25, yy, 600, 600)
        mon5()
        gc.DrawImage(img, 675, yy, 600, 600)

        yy = 1290
        mon3()
        gc.DrawImage(img, 25, yy, 600, 600)
        mon6()
        gc.DrawImage(img, 675, yy, 600, 600)
        ' Vertical rule between the two columns, at the middle of the 1300 px width.
        gc.DrawLine(pen1b, 650, 0, 650, 1935)


        Form52.PictureBox1.Image = canvas
        Form52.Show()
        Form53.Show()
    End Sub
#End Region
#End Region
    ''' <summary>
    ''' Closing this form also closes each form listed here.
    ''' </summary>
    Private Sub Form51_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Form52.Close()
        Form53.Close()
        Form54.Close()
        Form55.Close()
        Form56.Close()
        Form57.Close()
        Form58.Close()
        Form59.Close()
        Form2.Close()
        Form15.Close()
        Form16.Close()
        Form17.Close()
        Form18.Close()
        Form19.Close()
        Form25.Close()
        Form27.Close()
    End Sub
    ''' <summary>
    ''' Asks before copying. The second argument True asks the clipboard to keep the image after the
    ''' program exits, and nothing is copied when the box has no image.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick

        Dim btn As DialogResult

        btn = System.Windows.Forms.MessageBox.Show(
        "クリックボードにコピーしますか？",
        "",
        MessageBoxButtons.YesNo,
        MessageBoxIcon.Asterisk)

        If btn = DialogResult.Yes Then
            With Me.PictureBox1
                If Not (.Image Is Nothing) Then Clipboard.SetDataObject(.Image, True)
            End With
            System.Windows.Forms.MessageBox.Show(
        "クリックボードにコピーしました。")
        End If
        Return
    End Sub

    ''' <summary>
    ''' Reopens Form2 by closing it and then showing it.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Form2.Close()
        Form2.Show()
    End Sub
End Class
