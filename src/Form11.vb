' Generates six randomized problems, each built on a right triangle inscribed in a circle, where a
' side marked x is found from the sum of squared legs. Each figure and its question are drawn onto
' the shared 600x600 bitmap img, which is shown in PictureBox1. Each mon routine retries random
' points until the side lengths, in whole units of a pixels-per-cm scale, give a whole or
' simplified-radical answer. It then stores that answer in monkota and sets monnum. Button7 reads
' monnum and monkota to render the answer into img3 through gyou23 and ruto1. Button8 runs all six
' routines and copies img into the canvas composite after each one.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Drawing.Text

Public Class Form11




    ''' <summary>
    ''' Counts the bytes of the text in Shift_JIS. gyou2 and gyou23 compare this count with the
    ''' character count: one byte per character means half-width, two bytes means full-width.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length. A
    ''' negative iLength pushes the Substring start past the end, which throws.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String,
     ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function


    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength exceeds its length. A
    ''' negative iLength makes Substring throw.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String,
     ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function


    ''' <summary>
    ''' Composite page filled by Button8. Six 600x600 figures sit in two columns at x 25 and 675 and
    ''' three rows at y 0, 645 and 1290. The last row ends at 1890, inside the 1935 px height.
    ''' </summary>
    Public canvas As Bitmap = New Bitmap(1300, 1935) '作成するキャンバスの大きさ(ビットマップの大きさ)を指定
    Public gc As Graphics = Graphics.FromImage(canvas)

    ''' <summary>
    ''' Figure bitmap reused by every mon routine. Each routine clears it white, draws the triangle
    ''' and labels, and writes the question at its top through gyou2. Button8 must copy it out
    ''' before the next routine overwrites it.
    ''' </summary>
    Dim img As Bitmap = New Bitmap(600, 600) '作成するキャンバスの大きさ(ビットマップの大きさ)を指定
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As Bitmap = New Bitmap(440, 540) '作成するキャンバスの大きさ(ビットマップの大きさ)を指定
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Answer panel shown in PictureBox3. Every mon routine clears it, and Button7 redraws it
    ''' through gyou23 and ruto1.
    ''' </summary>
    Dim img3 As Bitmap = New Bitmap(180, 282) '作成するキャンバスの大きさ(ビットマップの大きさ)を指定
    Dim g3 As Graphics = Graphics.FromImage(img3)
    ''' <summary>
    ''' Scratch strip that ruto1 clears, draws one expression on, and then copies whole into img3.
    ''' </summary>
    Dim img4 As Bitmap = New Bitmap(400, 50) '作成するキャンバスの大きさ(ビットマップの大きさ)を指定
    Dim g4 As Graphics = Graphics.FromImage(img4)

    Dim pic As Bitmap = New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)

    ''' <summary>
    ''' fnt carries plain text in Mincho. fntcc carries single lowercase letters such as x in
    ''' italic. fntt carries the small raised exponents, and fnt1 carries the length and angle
    ''' labels.
    ''' </summary>
    Dim fnts As Font = New System.Drawing.Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As Font = New System.Drawing.Font("ＭＳ 明朝", 20)
    Dim fntc As Font = New System.Drawing.Font("Times New Roman", 26)
    Dim fntcc As Font = New System.Drawing.Font("Times New Roman", 23, FontStyle.Italic)
    Dim fnt1 As Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As Font = New System.Drawing.Font("Times New Roman", 32, FontStyle.Italic)

    ''' <summary>
    ''' Pens are named by color and width in pixels. npen gets a dash pattern inside Senatai, so
    ''' every Senatai curve is drawn dashed.
    ''' </summary>
    Dim pen1b As Pen = New Pen(Color.Black, 1)
    Dim pen2b As Pen = New Pen(Color.Black, 2)
    Dim pen3b As Pen = New Pen(Color.Black, 3)
    Dim pen4b As Pen = New Pen(Color.Black, 4)
    Dim hpen As Pen = New Pen(Color.Black, 1)
    Dim npen As Pen = New Pen(Color.Black, 1)
    Dim pen1r As Pen = New Pen(Color.Red, 1)

    ''' <summary>
    ''' One shared generator, so all problems in a run draw from one random sequence.
    ''' </summary>
    Dim rnd As Random = New Random()
    ''' <summary>
    ''' Answers by slot. Slots 1 and 2 hold the coefficient and radicand of problem 1, and slots 3
    ''' and 4 those of problem 2. Slots 5 to 8 hold the whole answers of problems 3 to 6; index 0 is
    ''' not used.
    ''' </summary>
    Public monkota(30) As Integer
    Public monkotas(30) As String
    ''' <summary>
    ''' Number of the most recently generated problem, set at the start of each mon routine. Button7
    ''' picks the answer to draw from it; it stays 0 until the first problem is made.
    ''' </summary>
    Public monnum As Integer


    '1行の描画
    Public Sub gyou2(xx As Integer, yy As Integer, st As String, su As Integer)
        ' Draws st onto img from (xx, yy), handling one character per pass and interpreting
        ' markup. A lowercase letter is drawn in italic; ~ and ^ become a raised 3 and 2; @text@
        ' is upright text; §text§ is text with an arc over it; & is a plus-minus sign; #a/b# is a
        ' stacked fraction. x is the pen offset in pixels, and y counts width in half-width units
        ' for wrapping.
        Dim x, y As Integer
        Dim i, j, k, l As Integer
        Dim sn, sn2, sn3, sn4 As String
        Dim linesp As Integer

        ' Vertical step in pixels to the next line after a wrap.
        linesp = 40

        ' Shifts the baseline down 12 px so a fraction's numerator, drawn 12 px higher, starts at
        ' the caller's yy.
        yy = 12 + yy

        x = 0
        y = 0
        ' The pass count is fixed from the starting length. Every pass removes one character at
        ' its end, and branches that consume more characters pad st with spaces so it never runs
        ' empty before the loop finishes.
        Dim length As Integer = st.Length
        For a As Integer = 1 To length
            ' A single character sorting between a and z is drawn in italic and counts one unit.
            ' It advances 15 px, or 22 px for the wide m and w.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then '英字のとき
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + x, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    x = x + 22
                Else
                    x = x + 15
                End If
                y = y + 1
            ElseIf Strings.Left(st, 1) = "~" Then '波ダッシュのとき
                ' Draws a small 3 at the top of the line as an exponent; it counts as one
                ' half-width unit.
                g.DrawString("3", fntt, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                y = y + 1
            ElseIf Strings.Left(st, 1) = "@" Then
                ' Example: with st "@cm@ ab", dropping the opening @ and finding the next gives sn
                ' "cm". st then keeps the closing @ at its front for the end-of-pass removal, and
                ' sn.Length + 2 spaces are appended. The enclosed text advances 16 px per
                ' character. A missing closing @ makes IndexOf return -1, and Strings.Left throws.
                st = st.Remove(0, 1) & "   "
                i = st.IndexOf("@") '最初の"@"の位置を調べる
                sn = Strings.Left(st, i)
                sn2 = ""
                For shita As Integer = 1 To sn.Length + 2
                    sn2 += " "
                Next
                st = st.Remove(0, i) & sn2
                g.DrawString(sn, fnt, Brushes.Black, xx + x + 3, yy)
                x = x + sn.Length * 16
                y = y + sn.Length
            ElseIf Strings.Left(st, 1) = "§" Then
                ' Consumes the enclosed text exactly as the @ branch does. It then draws a 24x10
                ' arc sweeping 170 degrees from 185, the upper half of the ellipse, near the
                ' middle of the text just drawn.
                st = st.Remove(0, 1) & "   "
                i = st.IndexOf("§") '最初の"§"の位置を調べる
                sn = Strings.Left(st, i)
                sn2 = ""
                For shita As Integer = 1 To sn.Length + 2
                    sn2 += " "
                Next
                st = st.Remove(0, i) & sn2
                g.DrawString(sn, fnt, Brushes.Black, xx + x + 3, yy)
                x = x + sn.Length * 16
                y = y + sn.Length
                g.DrawArc(pen1b, xx + x - sn.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "&" Then '+-のとき
                ' Stacks + and - 10 px apart into a plus-minus sign that advances 17 px.
                g.DrawString("+", fnt, Brushes.Black, xx + x + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + x + 3, yy + 8)
                x = x + 17
                y = y + 1
            ElseIf Strings.Left(st, 1) = "^" Then '2乗の記号のとき
                ' Draws a small 2 at the top of the line as a squared mark.
                g.DrawString("2", fntt, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                y = y + 1
            ElseIf Strings.Left(st, 1) = "#" Then '分数(真分数と仮分数のとき)

                ' Fraction markup #num/den#: the numerator runs up to the first /, and the
                ' denominator up to the next #. That # stays at the front of st for the
                ' end-of-pass removal, and the appended spaces cover the consumed characters.
                st = st.Remove(0, 1) & " "
                i = st.IndexOf("/") '最初の"/"の位置を調べる
                sn = Strings.Left(st, i) '最初の"/"から左の文字を取り出す
                st = st.Remove(0, i + 1) & "   　  " '最初の"/"からその左を減らす

                i = st.IndexOf("#") '最初の"#"の位置を調べる
                sn2 = Strings.Left(st, i) '最初の"#"から左の文字を取り出す
                st = st.Remove(0, i) & "    　 " '最初の"#"からその左を減らす
                ' A numerator of 0 prints a plain 0, and a denominator of 1 prints only the
                ' numerator, so #0/5# and #7/1# read as integers.
                If sn = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + x, yy)
                    x = x + 15
                    y = y + 1
                ElseIf sn2 = "1" Then
                    g.DrawString(sn, fnt, Brushes.Black, xx + x, yy)
                    x = x + sn.Length * 15
                    y = y + sn.Length
                Else

                    ' The shorter part is shifted right 7 px per missing character, half a digit,
                    ' to center it over or under the longer one. The bar spans 13 px per character
                    ' of the longer part plus 12. Example #3/4#: both lengths are 1, so k is 18,
                    ' the bar runs from x+5 to x+25, and x advances 30 px.
                    If sn.Length < sn2.Length Then
                        j = (sn2.Length - sn.Length) * 7
                        g.DrawString(sn, fnt, Brushes.Black, xx + x + 5 + j, yy - 12)
                        g.DrawString(sn2, fnt, Brushes.Black, xx + x + 5, 23 + yy - 12)
                        k = sn2.Length * 13 + 5
                        g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + k + 7, 25 + yy - 12)

                        x = x + k + 7 + 5
                        ' A fraction counts as its longer part plus one unit for wrapping.
                        y = y + sn2.Length + 1
                    Else
                        j = (sn.Length - sn2.Length) * 7
                        g.DrawString(sn, fnt, Brushes.Black, xx + x + 5, yy - 12)
                        g.DrawString(sn2, fnt, Brushes.Black, xx + x + 5 + j, 23 + yy - 12)

                        k = sn.Length * 13 + 5
                        g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + k + 7, 25 + yy - 12)
                        x = x + k + 7 + 5
                        y = y + sn.Length + 1
                    End If
                End If

            Else
                ' Any other character prints in Mincho. A character whose Shift_JIS byte count
                ' equals its length is half-width: it advances 14 px and one unit. Full-width
                ' characters advance 28 px and two units, except the degree sign, which advances
                ' only 12 px.
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + x, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then '半角のとき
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
            ' Wraps when the unit count reaches twice su or the pen passes 27 px per unit; with su
            ' 20 that is 40 units or 540 px. The question strings passed by the mon routines (15
            ' full-width characters and one x) reach 31 units and 435 px, so they stay on one
            ' line.
            If y >= su * 2 Or x > 27 * su Then '一行が超えた場合
                ' If the next character is a Japanese or Western period or comma, it is drawn at
                ' the end of the current line instead of opening the next one. st gets one extra
                ' space before it is removed, so the pass count is still covered.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + x, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If

                j = x
                y = 0
                yy += linesp
                x = 0
            End If
            ' Consumes the character handled in this pass.
            st = st.Remove(0, 1)
        Next a
    End Sub

    '1行の描画
    Public Sub gyou23(xx As Integer, yy As Integer, st As String, su As Integer)
        ' Same markup renderer as gyou2, but it draws on the answer panel img3. It has no § case,
        ' gives every lowercase letter and half-width character a 15 px advance, and has no narrow
        ' degree-sign case.
        Dim x, y As Integer
        Dim i, j, k, l As Integer
        Dim sn, sn2, sn3, sn4 As String
        Dim linesp As Integer

        linesp = 40

        yy = 12 + yy

        x = 0
        y = 0
        Dim length As Integer = st.Length
        For a As Integer = 1 To length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then '英字のとき
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + x, yy - 6)
                x = x + 15
                y = y + 1
            ElseIf Strings.Left(st, 1) = "~" Then '波ダッシュのとき
                g3.DrawString("3", fntt, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                y = y + 1
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) & "   "
                i = st.IndexOf("@") '最初の"@"の位置を調べる
                sn = Strings.Left(st, i)
                sn2 = ""
                For shita As Integer = 1 To sn.Length + 2
                    sn2 += " "
                Next
                st = st.Remove(0, i) & sn2
                g3.DrawString(sn, fnt, Brushes.Black, xx + x + 3, yy)
                x = x + sn.Length * 16
                y = y + sn.Length
            ElseIf Strings.Left(st, 1) = "&" Then '+-のとき
                g3.DrawString("+", fnt, Brushes.Black, xx + x + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + x + 3, yy + 8)
                x = x + 17
                y = y + 1
            ElseIf Strings.Left(st, 1) = "^" Then '2乗の記号のとき
                g3.DrawString("2", fntt, Brushes.Black, xx + x + 3, yy)
                x = x + 12
                y = y + 1
            ElseIf Strings.Left(st, 1) = "#" Then '分数(真分数と仮分数のとき)

                st = st.Remove(0, 1) & " "
                i = st.IndexOf("/") '最初の"/"の位置を調べる
                sn = Strings.Left(st, i) '最初の"/"から左の文字を取り出す
                st = st.Remove(0, i + 1) & "   　  " '最初の"/"からその左を減らす

                i = st.IndexOf("#") '最初の"#"の位置を調べる
                sn2 = Strings.Left(st, i) '最初の"#"から左の文字を取り出す
                st = st.Remove(0, i) & "    　 " '最初の"#"からその左を減らす
                If sn = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + x, yy)
                    x = x + 15
                    y = y + 1
                ElseIf sn2 = "1" Then
                    g3.DrawString(sn, fnt, Brushes.Black, xx + x, yy)
                    x = x + sn.Length * 15
                    y = y + sn.Length
                Else

                    If sn.Length < sn2.Length Then
                        j = (sn2.Length - sn.Length) * 7
                        g3.DrawString(sn, fnt, Brushes.Black, xx + x + 5 + j, yy - 12)
                        g3.DrawString(sn2, fnt, Brushes.Black, xx + x + 5, 23 + yy - 12)
                        k = sn2.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + k + 7, 25 + yy - 12)

                        x = x + k + 7 + 5
                        y = y + sn2.Length + 1
                    Else
                        j = (sn.Length - sn2.Length) * 7
                        g3.DrawString(sn, fnt, Brushes.Black, xx + x + 5, yy - 12)
                        g3.DrawString(sn2, fnt, Brushes.Black, xx + x + 5 + j, 23 + yy - 12)

                        k = sn.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + k + 7, 25 + yy - 12)
                        x = x + k + 7 + 5
                        y = y + sn.Length + 1
                    End If
                End If

            Else
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + x, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then '半角のとき
                    x = x + 15
                    y = y + 1
                Else
                    x = x + 28
                    y = y + 2
                End If
            End If
            ' With su 15, as Button7 passes it, a line wraps at 30 units or past 405 px. Short
            ' answers such as x=16@cm@ stay well below that.
            If y >= su * 2 Or x > 27 * su Then '一行が超えた場合
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + x, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If

                j = x
                y = 0
                yy += linesp
                x = 0
            End If
            st = st.Remove(0, 1)
        Next a
    End Sub


    ''' <summary>
    ''' Computes the foot H of the perpendicular from C onto line AB and returns it in result(1) and
    ''' result(2); index 0 is not used. kaku selects what is drawn: 0 nothing, 1 the segment CH, and
    ''' 2 or 3 CH plus a 20 px square corner mark at H on one side or the other. The y value comes
    ''' from the slope of AB, so ax must differ from bx as well.
    ''' </summary>
    Public Function twoone(ax As Integer, ay As Integer, bx As Integer, by As Integer,
                           cx As Integer, cy As Integer, kaku As Integer) As Integer()
        Dim a, bern As Integer
        Dim result(2) As Integer
        '点(cx,cy)から直線AB上に下ろした垂線の足(Hx,Hy)を求める
        'ノーガードで計算しているので、(ax,ay)と(bx,by)は絶対に異なる座標であること
        a = (ay - by) ^ 2 + (ax - bx) ^ 2
        bern = (cy - by) * (ay - by) * (ax - bx) + (ay - by) ^ 2 * bx + (ax - bx) ^ 2 * cx
        ' x of the projection of C onto AB, rounded by the Integer assignment. Example: A(0,0),
        ' B(10,0), C(4,5) gives a 100 and bern 400, so H is (4,0).
        result(1) = bern / a
        result(2) = (ay - by) * (result(1) - bx) / (ax - bx) + by
        Select Case kaku
            Case 0
            Case 1
                g.DrawLine(pen2b, cx, cy, result(1), result(2))
            Case 2 '右回り
                g.DrawLine(pen2b, cx, cy, result(1), result(2))
                Dim angle As Single
                ' Direction from H toward C in degrees, with screen y pointing down.
                angle = (Math.Atan2((cy - result(2)), cx - result(1)) / Math.PI * 180)


                ' The mark uses H + r along HC, H + r at 90 degrees from it, and H + r·1.41 at 45
                ' degrees, which is about the far corner of a square. Joining that corner to the
                ' other two points closes a square of side r at H.
                Dim r, tx1, ty1, tx2, ty2, tx4, ty4 As Integer
                '↑"t"で始まる変数はすべて座標(x,y)を意味する

                '矢印の大きさ（軸線から先端までの垂線の長さ）
                r = 20

                '矢印の軸線の先端座標
                tx1 = result(1) + r * Math.Cos(angle / 180 * Math.PI)
                ty1 = result(2) + r * Math.Sin(angle / 180 * Math.PI)

                '垂線上座標1
                tx2 = r * Math.Cos((90 + angle) / 180 * Math.PI)
                ty2 = r * Math.Sin((90 + angle) / 180 * Math.PI)
                tx2 = result(1) + tx2
                ty2 = result(2) + ty2

                '仮に矢印を三角形にした場合、矢印の先端と反対側の座標
                tx4 = r * 1.41 * Math.Cos((angle + 45) / 180 * Math.PI)
                ty4 = r * 1.41 * Math.Sin((angle + 45) / 180 * Math.PI)
                tx4 = result(1) + tx4
                ty4 = result(2) + ty4

                '座標を線引き
                g.DrawLine(pen1b, tx1, ty1, tx4, ty4)
                g.DrawLine(pen1b, tx2, ty2, tx4, ty4)
            Case 3 '左回り

                ' Mirror of case 2: the perpendicular point is taken at -90 degrees and the
                ' diagonal at -45, which puts the square on the other side of HC.
                g.DrawLine(pen2b, cx, cy, result(1), result(2))
                Dim angle As Single

                angle = (Math.Atan2((cy - result(2)), cx - result(1)) / Math.PI * 180)


                Dim r, tx1, ty1, tx2, ty2, tx4, ty4 As Integer
                '↑"t"で始まる変数はすべて座標(x,y)を意味する

                '矢印の大きさ（軸線から先端までの垂線の長さ）
                r = 20

                '矢印の軸線の先端座標
                tx1 = result(1) + r * Math.Cos(angle / 180 * Math.PI)
                ty1 = result(2) + r * Math.Sin(angle / 180 * Math.PI)

                '垂線上座標1
                tx2 = r * Math.Cos((-90 + angle) / 180 * Math.PI)
                ty2 = r * Math.Sin((-90 + angle) / 180 * Math.PI)
                tx2 = result(1) + tx2
                ty2 = result(2) + ty2

                '仮に矢印を三角形にした場合、矢印の先端と反対側の座標
                tx4 = r * 1.41 * Math.Cos((angle - 45) / 180 * Math.PI)
                ty4 = r * 1.41 * Math.Sin((angle - 45) / 180 * Math.PI)
                tx4 = result(1) + tx4
                ty4 = result(2) + ty4

                '座標を線引き
                g.DrawLine(pen1b, tx1, ty1, tx4, ty4)
                g.DrawLine(pen1b, tx2, ty2, tx4, ty4)

        End Select
        Return result
    End Function

    ''' <summary>
    ''' Draws a solid curved dimension line bowing away from segment AB, with a label beside it. The
    ''' curve passes through A, then three points at 1/7, 2/7 and 3/7 of the length rotated off the
    ''' AB direction, then three mirrored points measured from B, then B. syurui 1 bows to one side
    ''' and any other value to the other. bai of 0 or less prints sh; otherwise the label is the
    ''' length divided by bai, rounded, with cm appended when sen is set.
    ''' </summary>
    Public Sub senho3(ax As Integer, ay As Integer, bx As Integer, by As Integer, bai As Integer,
                      syurui As Integer, sh As String, sen As Boolean)

        Dim ampou As Single = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI
        Dim angle, angle2 As Single
        Dim st, st2 As String
        Dim sn As Integer
        Dim kx, ky, kx1, ky1, kx2, ky2, kx3, ky3, kx4, ky4, kx5, ky5, kx6, ky6, kx7, ky7, kx8, ky8 As Integer
        Dim longs As Integer
        Dim hankei As Integer
        Dim hankei1, hankei2, hankei3 As Integer
        ' Segment length in pixels, rounded by the Integer assignment; the three radii are
        ' sevenths of it.
        longs = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        hankei1 = longs / 7
        hankei2 = longs * 2 / 7
        hankei3 = longs * 3 / 7

        ' The rotation angles shrink as the segment grows, so the bow stays a similar height. For
        ' longs 200, angle is about 21.8 degrees and angle2 about 28.8. With hankei3 at 86, that
        ' puts the label center about 41 px off the segment.
        angle = Math.Abs(Math.Atan2(80, longs) * 180 / Math.PI)
        angle2 = Math.Abs(Math.Atan2(110, longs) * 180 / Math.PI)
        If syurui = 1 Then '上辺
            kx1 = ax + hankei1 * Math.Cos((ampou + angle * 1.3) / 180 * Math.PI)
            ky1 = ay + hankei1 * Math.Sin((ampou + angle * 1.3) / 180 * Math.PI)
            kx2 = ax + hankei2 * Math.Cos((ampou + angle * 1.2) / 180 * Math.PI)
            ky2 = ay + hankei2 * Math.Sin((ampou + angle * 1.2) / 180 * Math.PI)
            kx3 = ax + hankei3 * Math.Cos((ampou + angle * 1) / 180 * Math.PI)
            ky3 = ay + hankei3 * Math.Sin((ampou + angle * 1) / 180 * Math.PI)
            kx4 = bx + hankei3 * Math.Cos((180 + ampou - angle * 1) / 180 * Math.PI)
            ky4 = by + hankei3 * Math.Sin((180 + ampou - angle * 1) / 180 * Math.PI)
            kx5 = bx + hankei2 * Math.Cos((180 + ampou - angle * 1.2) / 180 * Math.PI)
            ky5 = by + hankei2 * Math.Sin((180 + ampou - angle * 1.2) / 180 * Math.PI)
            kx6 = bx + hankei1 * Math.Cos((180 + ampou - angle * 1.3) / 180 * Math.PI)
            ky6 = by + hankei1 * Math.Sin((180 + ampou - angle * 1.3) / 180 * Math.PI)
            kx7 = ax + hankei3 * Math.Cos((ampou + angle2 * 1) / 180 * Math.PI)
            ky7 = ay + hankei3 * Math.Sin((ampou + angle2 * 1) / 180 * Math.PI)
            kx8 = bx + hankei3 * Math.Cos((180 + ampou - angle2 * 1) / 180 * Math.PI)
            ky8 = by + hankei3 * Math.Sin((180 + ampou - angle2 * 1) / 180 * Math.PI)
        Else
            kx1 = ax + hankei1 * Math.Cos((ampou - angle * 1.3) / 180 * Math.PI)
            ky1 = ay + hankei1 * Math.Sin((ampou - angle * 1.3) / 180 * Math.PI)
            kx2 = ax + hankei2 * Math.Cos((ampou - angle * 1.2) / 180 * Math.PI)
            ky2 = ay + hankei2 * Math.Sin((ampou - angle * 1.2) / 180 * Math.PI)
            kx3 = ax + hankei3 * Math.Cos((ampou - angle * 1) / 180 * Math.PI)
            ky3 = ay + hankei3 * Math.Sin((ampou - angle * 1) / 180 * Math.PI)
            kx4 = bx + hankei3 * Math.Cos((180 + ampou + angle * 1) / 180 * Math.PI)
            ky4 = by + hankei3 * Math.Sin((180 + ampou + angle * 1) / 180 * Math.PI)
            kx5 = bx + hankei2 * Math.Cos((180 + ampou + angle * 1.2) / 180 * Math.PI)
            ky5 = by + hankei2 * Math.Sin((180 + ampou + angle * 1.2) / 180 * Math.PI)
            kx6 = bx + hankei1 * Math.Cos((180 + ampou + angle * 1.3) / 180 * Math.PI)
            ky6 = by + hankei1 * Math.Sin((180 + ampou + angle * 1.3) / 180 * Math.PI)
            kx7 = ax + hankei3 * Math.Cos((ampou - angle2 * 1) / 180 * Math.PI)
            ky7 = ay + hankei3 * Math.Sin((ampou - angle2 * 1) / 180 * Math.PI)
            kx8 = bx + hankei3 * Math.Cos((180 + ampou + angle2 * 1) / 180 * Math.PI)
            ky8 = by + hankei3 * Math.Sin((180 + ampou + angle2 * 1) / 180 * Math.PI)
        End If
        ' Label anchor: the midpoint of the two points rotated by the wider angle2, which lies
        ' beyond the curve's middle.
        kx = (kx7 + kx8) / 2
        ky = (ky7 + ky8) / 2
        st2 = ""
        If bai <= 0 Then
            st = sh
            If sen = True Then
                st2 = "cm"
            End If
            st += st2
            ' Half the label width at 15 px per character, used to center the text on the anchor;
            ' "12cm" gives 30.
            sn = st.Length / 2 * 15
            ' Labels that sort from a up to just below {, such as x, use the italic font placed 8
            ' px higher than the other labels.
            If st >= "a" And st < "{" Then
                g.DrawString(st, fntcc, Brushes.Black, kx - sn, ky - 20)
            Else
                g.DrawString(st, fnt1, Brushes.Black, kx - sn, ky - 12)
            End If
        Else
            st = Math.Round(longs / bai).ToString
            If sen = True Then
                st2 = "cm"
            End If
            st += st2
            sn = st.Length / 2 * 15
            If st >= "a" And st < "{" Then
                g.DrawString(st, fntcc, Brushes.Black, kx - sn, ky - 20)
            Else
                g.DrawString(st, fnt1, Brushes.Black, kx - sn, ky - 12)
            End If

        End If

        Dim p11 As New Point(ax, ay)
        Dim p1 As New Point(kx1, ky1)
        Dim p2 As New Point(kx2, ky2)
        Dim p3 As New Point(kx3, ky3)
        Dim p4 As New Point(kx4, ky4)
        Dim p5 As New Point(kx5, ky5)
        Dim p6 As New Point(kx6, ky6)
        Dim p12 As New Point(bx, by)
        Dim points() As Point = {p11, p1, p2, p3, p4, p5, p6, p12}
        ' Tension 0.2 keeps the spline close to straight runs between the eight points.
        g.DrawCurve(pen1b, points, 0.2F)

    End Sub
    ''' <summary>
    ''' Works like senho3, but draws the curve dashed and bends it a little more near the ends
    ''' (factor 1.5 rather than 1.3). It skips all drawing when write is False and returns a length
    ''' that the mon routines use to pick their numbers. modori 0 prints sh and returns longs/bai. 1
    ''' prints the rounded longs/bai and returns longs/bai. 2 prints sh and returns the rounded
    ''' pixel length. 3 prints the rounded longs/bai and returns the rounded pixel length.
    ''' </summary>
    Public Function Senatai(ax As Integer, ay As Integer, bx As Integer, by As Integer, bai As Integer,
                   syurui As Integer, sh As String, sen As Boolean, modori As Integer, write As Boolean) As Integer

        ' Sets the shared npen to 4 px dashes with 4 px gaps on every call.
        npen.DashPattern = New Single() {4.0F, 4.0F, 4.0F, 4.0F}
        Dim ampou As Single = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI
        Dim angle, angle2 As Single
        Dim st, st2 As String
        Dim sn As Integer
        Dim kx1, ky1, kx2, ky2, kx3, ky3, kx4, ky4, kx5, ky5, kx6, ky6, kx7, ky7, kx8, ky8 As Integer
        Dim kx, ky, longs As Integer
        Dim hankei As Integer
        Dim hankei1, hankei2, hankei3 As Integer
        ' Segment length in pixels, rounded by the Integer assignment.
        longs = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        hankei1 = longs / 7
        hankei2 = longs * 2 / 7
        hankei3 = longs * 3 / 7

        angle = Math.Abs(Math.Atan2(80, longs) * 180 / Math.PI)
        angle2 = Math.Abs(Math.Atan2(110, longs) * 180 / Math.PI)
        If syurui = 1 Then '上辺

            kx1 = ax + hankei1 * Math.Cos((ampou + angle * 1.5) / 180 * Math.PI)
            ky1 = ay + hankei1 * Math.Sin((ampou + angle * 1.5) / 180 * Math.PI)
            kx2 = ax + hankei2 * Math.Cos((ampou + angle * 1.2) / 180 * Math.PI)
            ky2 = ay + hankei2 * Math.Sin((ampou + angle * 1.2) / 180 * Math.PI)
            kx3 = ax + hankei3 * Math.Cos((ampou + angle * 1) / 180 * Math.PI)
            ky3 = ay + hankei3 * Math.Sin((ampou + angle * 1) / 180 * Math.PI)
            kx4 = bx + hankei3 * Math.Cos((180 + ampou - angle * 1) / 180 * Math.PI)
            ky4 = by + hankei3 * Math.Sin((180 + ampou - angle * 1) / 180 * Math.PI)
            kx5 = bx + hankei2 * Math.Cos((180 + ampou - angle * 1.2) / 180 * Math.PI)
            ky5 = by + hankei2 * Math.Sin((180 + ampou - angle * 1.2) / 180 * Math.PI)
            kx6 = bx + hankei1 * Math.Cos((180 + ampou - angle * 1.5) / 180 * Math.PI)
            ky6 = by + hankei1 * Math.Sin((180 + ampou - angle * 1.5) / 180 * Math.PI)
            kx7 = ax + hankei3 * Math.Cos((ampou + angle2 * 1) / 180 * Math.PI)
            ky7 = ay + hankei3 * Math.Sin((ampou + angle2 * 1) / 180 * Math.PI)
            kx8 = bx + hankei3 * Math.Cos((180 + ampou - angle2 * 1) / 180 * Math.PI)
            ky8 = by + hankei3 * Math.Sin((180 + ampou - angle2 * 1) / 180 * Math.PI)
        Else
            kx1 = ax + hankei1 * Math.Cos((ampou - angle * 1.5) / 180 * Math.PI)
            ky1 = ay + hankei1 * Math.Sin((ampou - angle * 1.5) / 180 * Math.PI)
            kx2 = ax + hankei2 * Math.Cos((ampou - angle * 1.2) / 180 * Math.PI)
            ky2 = ay + hankei2 * Math.Sin((ampou - angle * 1.2) / 180 * Math.PI)
            kx3 = ax + hankei3 * Math.Cos((ampou - angle * 1) / 180 * Math.PI)
            ky3 = ay + hankei3 * Math.Sin((ampou - angle * 1) / 180 * Math.PI)
            kx4 = bx + hankei3 * Math.Cos((180 + ampou + angle * 1) / 180 * Math.PI)
            ky4 = by + hankei3 * Math.Sin((180 + ampou + angle * 1) / 180 * Math.PI)
            kx5 = bx + hankei2 * Math.Cos((180 + ampou + angle * 1.2) / 180 * Math.PI)
            ky5 = by + hankei2 * Math.Sin((180 + ampou + angle * 1.2) / 180 * Math.PI)
            kx6 = bx + hankei1 * Math.Cos((180 + ampou + angle * 1.5) / 180 * Math.PI)
            ky6 = by + hankei1 * Math.Sin((180 + ampou + angle * 1.5) / 180 * Math.PI)
            kx7 = ax + hankei3 * Math.Cos((ampou - angle2 * 1) / 180 * Math.PI)
            ky7 = ay + hankei3 * Math.Sin((ampou - angle2 * 1) / 180 * Math.PI)
            kx8 = bx + hankei3 * Math.Cos((180 + ampou + angle2 * 1) / 180 * Math.PI)
            ky8 = by + hankei3 * Math.Sin((180 + ampou + angle2 * 1) / 180 * Math.PI)
        End If
        kx = (kx7 + kx8) / 2
        ky = (ky7 + ky8) / 2
        st2 = ""
        Dim x, a, b As Integer
        Select Case modori
            Case 0
                st = sh
                If sen = True Then
                    st2 = "cm"
                End If
                st += st2
                sn = st.Length / 2 * 15
                If write = True Then
                    ' A label starting with a lowercase letter is drawn whole in italic. Any other
                    ' label is drawn character by character, so a square-root sign can be followed
                    ' by a bar over what comes after it.
                    If sh >= "a" And st < "{" Then
                        g.DrawString(st, fntcc, Brushes.Black, kx - sn, ky - 20)
                    Else
                        st = sh
                        x = kx - sn
                        a = 0
                        b = 0
                        ' Each character advances 14 px; √ advances 19 px and records in a where
                        ' its bar starts. Example 3√5 from x0: 3 at x0, √ at x0+14, a and 5 at
                        ' x0+33, and b at x0+54, so the bar covers the 5.
                        For i As Integer = 1 To st.Length
                            If Strings.Left(st, 1) = "√" Then
                                g.DrawString("√", fnt1, Brushes.Black, x, ky - 12)
                                x = x + 14 + 5
                                a = x
                            Else
                                g.DrawString(Strings.Left(st, 1), fnt1, Brushes.Black, x, ky - 12)
                                x = x + 14
                            End If
                            st = st.Substring(1)
                        Next
                        b = x + 7
                        ' a stays 0 when the label has no √, so no bar is drawn.
                        If a <> 0 Then
                            g.DrawLine(pen2b, a, ky - 12 + 2, b, ky - 12 + 1)
                        End If

                        ' The cm suffix, if any, follows the hand-placed characters 5 px later.
                        g.DrawString(st2, fnt1, Brushes.Black, x + 5, ky - 12)
                    End If
                End If
                ' Assigning the Double quotient to the Integer result rounds it to whole units,
                ' with halves going to the even number. Example: longs 241 and bai 20 give 12.05,
                ' so the result is 12.
                Senatai = longs / bai
            Case 1
                ' The printed value uses Math.Round, whose default also rounds halves to even, so
                ' it matches the returned count.
                st = Math.Round(longs / bai).ToString
                If sen = True Then
                    st2 = "cm"
                End If
                st += st2
                sn = st.Length / 2 * 15
                If write = True Then
                    If st >= "a" And st < "{" Then
                        g.DrawString(st, fntcc, Brushes.Black, kx - sn, ky - 20)
                    Else
                        g.DrawString(st, fnt1, Brushes.Black, kx - sn, ky - 12)
                    End If
                End If
                Senatai = longs / bai
            Case 2
                ' Same label handling as case 0, but the result is the pixel length rather than
                ' the unit count.
                st = sh
                If sen = True Then
                    st2 = "cm"
                End If
                st += st2
                sn = st.Length / 2 * 15
                If write = True Then
                    If sh >= "a" And st < "{" Then
                        g.DrawString(st, fntcc, Brushes.Black, kx - sn, ky - 20)
                    Else
                        st = sh
                        x = kx - sn
                        a = 0
                        b = 0
                        For i As Integer = 1 To st.Length
                            If Strings.Left(st, 1) = "√" Then
                                g.DrawString("√", fnt1, Brushes.Black, x, ky - 12)
                                x = x + 14 + 5
                                a = x
                            Else
                                g.DrawString(Strings.Left(st, 1), fnt1, Brushes.Black, x, ky - 12)
                                x = x + 14
                            End If
                            st = st.Substring(1)
                        Next
                        b = x + 7
                        If a <> 0 Then
                            g.DrawLine(pen2b, a, ky - 12 + 2, b, ky - 12 + 1)
                        End If

                    End If
                End If
                g.DrawString(st2, fnt1, Brushes.Black, x + 5, ky - 12)
                ' Math.Round gives the pixel length as a whole number before it becomes the
                ' Integer result.
                Senatai = Math.Round(longs)
            Case 3
                st = Math.Round(longs / bai).ToString
                If sen = True Then
                    st2 = "cm"
                End If
                st += st2
                sn = st.Length / 2 * 15
                If write = True Then
                    If st >= "a" And st < "{" Then
                        g.DrawString(st, fntcc, Brushes.Black, kx - sn, ky - 20)
                    Else
                        g.DrawString(st, fnt1, Brushes.Black, kx - sn, ky - 12)
                    End If
                End If
                Senatai = Math.Round(longs)

        End Select

        ' Same eight-point curve construction as senho3, drawn with the dashed npen.
        If write = True Then
            Dim p11 As New Point(ax, ay)
            Dim p1 As New Point(kx1, ky1)
            Dim p2 As New Point(kx2, ky2)
            Dim p3 As New Point(kx3, ky3)
            Dim p4 As New Point(kx4, ky4)
            Dim p5 As New Point(kx5, ky5)
            Dim p6 As New Point(kx6, ky6)
            Dim p12 As New Point(bx, by)
            Dim points() As Point = {p11, p1, p2, p3, p4, p5, p6, p12}
            g.DrawCurve(npen, points, 0.2F)
        End If

    End Function

    '点(cx,cy)を中心に点(xx,yy)をan度=an*PI/180ラジアン回転移動した位置をgx,gyに返す
    Public Function Tenkaiten(cx As Integer, cy As Integer,
                          xx As Integer, yy As Integer,
                          an As Single) As Integer()
        ' Rotates (xx, yy) about (cx, cy) by an degrees with the standard rotation matrix. Because
        ' screen y grows downward, a positive an turns the point clockwise on screen. Example:
        ' center (0,0), point (10,0) and an 90 give (0,10), straight below. Indices 1 and 2 hold
        ' the result, and each coordinate is rounded by the Integer assignment.
        Dim gx, gy As Integer
        Dim r As Single
        Dim kx, ky As Integer
        Dim result(2) As Integer
        'ラジアンに変換
        r = an / 180 * Math.PI
        kx = xx - cx
        ky = yy - cy
        gx = cx + kx * Math.Cos(r) - ky * Math.Sin(r)
        gy = cy + kx * Math.Sin(r) + ky * Math.Cos(r)
        result(1) = gx
        result(2) = gy
        Return result
    End Function

    Public Function Kouten(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer, x4 As Integer, y4 As Integer) As Integer()

        Dim a, bern As Integer
        Dim result(2) As Integer
        a = (y2 - y1) * (x4 - x3) - (y4 - y3) * (x2 - x1)
        bern = (x2 - x1) * (x4 - x3) * (y3 - y1) + (y2 - y1) * (x4 - x3) * x1 - (y4 - y3) * (x2 - x1) * x3
        result(1) = bern / a
        ' y is taken from whichever line is not vertical, since the vertical one has no slope.
        If x1 <> x2 Then
            result(2) = (y2 - y1) * (result(1) - x1) / (x2 - x1) + y1
        Else
            result(2) = (y4 - y3) * (result(1) - x3) / (x4 - x3) + y3
        End If
        Return result
    End Function

    ''' <summary>
    ''' Draws two parallel 16 px ticks, 6 px apart, across the midpoint of segment 1-2. It builds an
    ''' axis-aligned 16x6 set of corners around the midpoint and rotates them by the segment
    ''' direction plus 90 degrees, so the ticks cross the segment at a right angle.
    ''' </summary>
    Public Sub SenEkigo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
        Dim result1(4) As Integer
        Dim result2(4) As Integer
        Dim result3(4) As Integer
        Dim result4(4) As Integer
        Dim dx, dy As Integer
        Dim result(2) As Integer
        dx = (x1 + x2) / 2
        dy = (y1 + y2) / 2
        Dim angle As Single = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        result1(1) = -8 + dx
        result1(2) = 8 + dx
        result1(3) = -8 + dx
        result1(4) = 8 + dx
        result2(1) = -3 + dy
        result2(2) = -3 + dy
        result2(3) = 3 + dy
        result2(4) = 3 + dy
        For k As Integer = 1 To 4
            ' Each corner is rotated separately through Tenkaiten, and indices 1 and 2 of its
            ' result are kept.
            result = Tenkaiten(dx, dy, result1(k), result2(k), angle + 90)
            result3(k) = result(1)
            result4(k) = result(2)
        Next k
        g.DrawLine(pen2b, result3(1), result4(1), result3(2), result4(2))
        g.DrawLine(pen2b, result3(3), result4(3), result3(4), result4(4))
    End Sub

    ''' <summary>
    ''' Draws the same double tick on the circle of radius rr around (cx, cy), at the middle angle
    ''' (an1 + an2)/2 in degrees. The corners start at the circle's rightmost point and are rotated
    ''' to that angle, so the ticks lie along the radius and cross the arc.
    ''' </summary>
    Public Sub KoEkigo(cx As Integer, cy As Integer, rr As Integer, an1 As Single, an2 As Single)
        Dim result1(4) As Integer
        Dim result2(4) As Integer
        Dim result3(4) As Integer
        Dim result4(4) As Integer
        Dim result(2) As Integer
        result1(1) = cx + rr - 8
        result1(2) = cx + rr + 8
        result1(3) = cx + rr - 8
        result1(4) = cx + rr + 8
        result2(1) = cy - 3
        result2(2) = cy - 3
        result2(3) = cy + 3
        result2(4) = cy + 3
        For k As Integer = 1 To 4
            result = Tenkaiten(cx, cy, result1(k), result2(k), (an1 + an2) / 2)
            result3(k) = result(1)
            result4(k) = result(2)
        Next k
        g.DrawLine(pen2b, result3(1), result4(1), result3(2), result4(2))
        g.DrawLine(pen2b, result3(3), result4(3), result3(4), result4(4))
    End Sub
    ''' <summary>
    ''' Single-tick form of KoEkigo: one 16 px radial line centered on the circle at the middle
    ''' angle.
    ''' </summary>
    Public Sub KoEkigo1(cx As Integer, cy As Integer, rr As Integer, an1 As Single, an2 As Single)
        Dim result1(2) As Integer
        Dim result2(2) As Integer
        Dim result3(2) As Integer
        Dim result4(2) As Integer
        Dim result(2) As Integer
        result1(1) = cx + rr - 8
        result1(2) = cx + rr + 8

        result2(1) = cy
        result2(2) = cy

        For k As Integer = 1 To 2
            result = Tenkaiten(cx, cy, result1(k), result2(k), (an1 + an2) / 2)
            result3(k) = result(1)
            result4(k) = result(2)
        Next k
        g.DrawLine(pen2b, result3(1), result4(1), result3(2), result4(2))

    End Sub
    '点(x2,y2)を中心とする扇形の角度を計算して返す。ただし反時計回りはマイナスとする
    Public Function Kakudo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer,
                       sen As Integer, siti As Integer, hyouji As Integer, st As String, hiti As Integer,
                       ka As Boolean, kei As Boolean) As Single()
        ' Measures the directions of the rays from vertex (x2, y2) to points 1 and 3 and, when kei
        ' is set, marks the angle between them. sen picks the arc: 0 none, 1 to 4 one arc with the
        ' pen of that width, 5 to 7 an extra arc 3 px farther out. hyouji picks the label: below 0
        ' nothing at all, 0 arc only, 1 the measured degrees, 2 st in italic, 3 st with a degree
        ' sign, 4 st in upright Times. ka also draws both rays.
        Dim kaku(4) As Single
        Dim a1 As Single = (Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI)
        Dim a2 As Single = (Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI)
        If ka = True Then
            g.DrawLine(pen2b, x2, y2, x1, y1)
            g.DrawLine(pen2b, x2, y2, x3, y3)
        End If


        ' When the two directions differ by more than 180 degrees, a1 is moved by 360 so the arc
        ' spans the smaller angle. Example: a1 -170 and a2 170 differ by 340, so a1 becomes 190
        ' and the arc starts at 170 and sweeps 20 degrees.
        If Math.Abs(a2 - a1) > 180 Then
            If a1 + 360 < 360 Then
                a1 = 360 + a1
            Else
                a1 = -360 + a1
            End If
        End If

        Dim amin, amax, flift As Single
        ' DrawArc needs a start angle and a positive sweep, so the smaller direction is the start
        ' and the difference is the sweep.
        If a1 > a2 Then
            amax = a1
            amin = a2
            flift = a1 - a2
        Else
            amax = a2
            amin = a1
            flift = a2 - a1
        End If
        Dim sn As String
        Dim pen As Pen = pen1b
        Dim pen0 As Pen = pen1b
        If kei = True Then
            Select Case sen
                Case 1
                    pen = pen1b
                Case 2
                    pen = pen2b
                Case 3
                    pen = pen3b
                Case 4
                    pen = pen4b
                Case 5
                    pen = pen1b
                    pen0 = pen1b
                Case 6
                    pen = pen2b
                    pen0 = pen2b
                Case 7
                    pen = pen1b
                    pen0 = pen3b
            End Select
            sn = st
            Dim clx, cly, kx, ky, hx, hy, kx2, ky2 As Integer
            Select Case hyouji
                Case < 0
                ' hyouji 0 draws only the arc of radius siti, with no text.
                Case = 0
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            g.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, amin, flift)
                        Case 5 To 7
                            g.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, amin, flift)
                            g.DrawArc(pen0, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, amin, flift)
                    End Select
                Case = 1

                    sn = Math.Round(Math.Abs(a2 - a1)).ToString
                    ' A rounded 90 gets a square corner mark of side siti instead of an arc and
                    ' label. The mark joins the points at siti along each ray to the point at
                    ' siti·1.42 along the bisector, about the square's far corner.
                    If sn = "90" Then
                        kx = x2 + siti * Math.Cos(amin / 180 * Math.PI)
                        ky = y2 + siti * Math.Sin(amin / 180 * Math.PI)

                        hx = x2 + siti * 1.42 * Math.Cos((amin + 45) / 180 * Math.PI)
                        hy = y2 + siti * 1.42 * Math.Sin((amin + 45) / 180 * Math.PI)

                        kx2 = x2 + siti * Math.Cos(amax / 180 * Math.PI)
                        ky2 = y2 + siti * Math.Sin(amax / 180 * Math.PI)

                        g.DrawLine(pen2b, kx, ky, hx, hy)
                        g.DrawLine(pen2b, kx2, ky2, hx, hy)
                    Else
                        ' The label sits hiti px from the vertex along the bisector, shifted left
                        ' by half its width at 15 px per character and up 15 px.
                        clx = x2 + hiti * Math.Cos(((amin + amax) / 2) / 180 * Math.PI)
                        cly = y2 + hiti * Math.Sin(((amin + amax) / 2) / 180 * Math.PI)
                        g.DrawString(sn + "°", fnt1, Brushes.Black, clx - sn.Length / 2 * 15, cly - 15)
                        Select Case sen
                            Case 0

                            Case 1 To 4
                                g.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, amin, flift)
                            Case 5 To 7
                                g.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, amin, flift)
                                g.DrawArc(pen0, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, amin, flift)
                        End Select
                    End If
                Case = 2
                    clx = x2 + hiti * Math.Cos(((amin + amax) / 2) / 180 * Math.PI)
                    cly = y2 + hiti * Math.Sin(((amin + amax) / 2) / 180 * Math.PI)
                    ' st is drawn in italic, 5 px further left and 20 px up to suit the larger
                    ' font.
                    g.DrawString(sn, fntcc, Brushes.Black, clx - sn.Length / 2 * 15 - 5, cly - 20)
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            g.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, amin, flift)
                        Case 5 To 7
                            g.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, amin, flift)
                            g.DrawArc(pen0, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, amin, flift)
                    End Select
                Case = 3
                    sn = st
                    ' Same as case 1, but with the caller's text, so an st of "90" also draws the
                    ' corner mark.
                    If sn = "90" Then
                        kx = x2 + siti * Math.Cos(amin / 180 * Math.PI)
                        ky = y2 + siti * Math.Sin(amin / 180 * Math.PI)

                        hx = x2 + siti * 1.42 * Math.Cos((amin + 45) / 180 * Math.PI)
                        hy = y2 + siti * 1.42 * Math.Sin((amin + 45) / 180 * Math.PI)

                        kx2 = x2 + siti * Math.Cos(amax / 180 * Math.PI)
                        ky2 = y2 + siti * Math.Sin(amax / 180 * Math.PI)

                        g.DrawLine(pen2b, kx, ky, hx, hy)
                        g.DrawLine(pen2b, kx2, ky2, hx, hy)
                    Else
                        clx = x2 + hiti * Math.Cos(((amin + amax) / 2) / 180 * Math.PI)
                        cly = y2 + hiti * Math.Sin(((amin + amax) / 2) / 180 * Math.PI)
                        g.DrawString(sn + "°", fnt1, Brushes.Black, clx - sn.Length / 2 * 15, cly - 15)
                        Select Case sen
                            Case 0

                            Case 1 To 4
                                g.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, amin, flift)
                            Case 5 To 7
                                g.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, amin, flift)
                                g.DrawArc(pen0, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, amin, flift)
                        End Select
                    End If
                Case = 4
                    sn = st
                    clx = x2 + hiti * Math.Cos(((amin + amax) / 2) / 180 * Math.PI)
                    cly = y2 + hiti * Math.Sin(((amin + amax) / 2) / 180 * Math.PI)
                    ' st is drawn in upright Times, 10 px further left and level with the bisector
                    ' point.
                    g.DrawString(sn, fntc, Brushes.Black, clx - sn.Length / 2 * 15 - 10, cly)
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            g.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, amin, flift)
                        Case 5 To 7
                            g.DrawArc(pen, x2 - siti, y2 - siti, siti * 2, siti * 2, amin, flift)
                            g.DrawArc(pen0, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, amin, flift)
                    End Select
            End Select

        End If
        ' Result indices 1 to 4 hold a1 after any 360 shift, a2, the signed difference, and the
        ' rounded absolute difference; index 0 is not used.
        kaku(1) = a1
        kaku(2) = a2
        kaku(3) = a2 - a1
        kaku(4) = Math.Round(Math.Abs(a2 - a1))
        Return kaku
    End Function

    ''' <summary>
    ''' Returns the point dd pixels beyond (x2, y2) on the line from point 1 through point 2. Since
    ''' cos(180 - θ) = -cos θ and sin(180 - θ) = sin θ, the result is x2 - dd·cos θ and y2 - dd·sin
    ''' θ, stepping away from point 1. Example: 1(0,0), 2(10,0) and dd 5 give (15,0).
    ''' </summary>
    Public Function Entyou(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, dd As Integer) As Integer()
        Dim ex, ey As Integer
        Dim result(2) As Integer
        Dim angle As Single = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        ex = x2 + dd * Math.Cos((180 - angle) / 180 * Math.PI)
        ey = y2 - dd * Math.Sin((180 - angle) / 180 * Math.PI)
        result(1) = ex
        result(2) = ey
        Return result
    End Function

    ''' <summary>
    ''' Draws a number of the form (bb ± soto√naka)/sita onto the strip img4, copies the strip into
    ''' img3 at (xx, yy), and returns the drawn width so the caller can place a unit after it. fugo
    ''' picks the sign: 0 none, 1 plus, 2 minus, 3 plus-minus. A coefficient of 1 is left out, and a
    ''' denominator of 1 drops the fraction bar.
    ''' </summary>
    Public Function ruto1(xx As Integer, yy As Integer, bb As Integer, fugo As Integer, soto As Integer,
                          naka As Integer, sita As Integer) As Integer
        ' Clears the whole strip first, since it is redrawn on each call and copied whole.
        g4.FillRectangle(Brushes.White, 0, 0, 400, 50)
        Dim asn, bsn, csn As String
        ' soto is saved as text here because the naka = 1 branch below sets it to 0. The block at
        ' the end can then still print a whole-number answer. Example from the answer button: bb 0,
        ' fugo 0, soto 20, naka 1, sita 1 draws just "20".
        Dim asn2 As String = soto.ToString
        Dim bsn2, csn2 As String
        Dim x As Integer = 0
        ' A radicand of 1 makes the radical just soto, so soto is folded into bb through the sign
        ' and the fraction is reduced. soto then becomes 0, leaving a rational value. With fugo 0,
        ' soto is not added. Example: bb 6, fugo 1, soto 2, naka 1 and sita 4 give bb 8, which is
        ' reduced by 4 to 2 over 1 and drawn as 2.
        If naka = 1 Then
            Select Case fugo
                Case 1
                    bb = bb + soto
                Case 2
                    bb = bb - soto
            End Select
            Dim kyoyaku1 As Integer = 1
            ' kyoyaku1 ends as the largest b up to 100 that divides both. When bb is 0, every b
            ' divides it, so sita is divided by its own largest divisor up to 100.
            For b As Integer = 1 To 100
                If bb Mod b = 0 And sita Mod b = 0 Then
                    kyoyaku1 = b
                End If
            Next
            bb = bb / kyoyaku1
            sita = sita / kyoyaku1


            If bb = 0 Then
                asn = ""
            Else
                asn = bb.ToString
            End If

            soto = 0

        End If
        If bb = 0 Then
            asn = ""
        Else
            asn = bb.ToString
        End If
        bsn = naka.ToString
        csn = sita.ToString
        ' A denominator of 1 puts everything on one row at y 13, centered in the 50 px strip.
        If sita = 1 Then
            '分子
            g4.DrawString(asn, fnt, Brushes.Black, 0, 13)
            x = asn.Length * 14
            If soto = 0 Then
                Select Case fugo
                    Case 0

                    Case 1
                        x = asn.Length * 14
                    Case 2
                        x = asn.Length * 14
                    Case 3
                End Select
            Else
                ' The sign is drawn only when a radical term follows it.
                Select Case fugo
                    Case 0

                    Case 1
                        g4.DrawString("+", fnt, Brushes.Black, x, 13)
                        x = x + 14
                    Case 2
                        g4.DrawString("-", fnt, Brushes.Black, x, 13)
                        x = x + 14
                    Case 3
                        g4.DrawString("+", fnt, Brushes.Black, x, 10)
                        g4.DrawString("-", fnt, Brushes.Black, x, 19)
                        x = x + 14
                End Select


                '√を表示
                If soto = 1 Then
                    asn2 = ""
                Else
                    asn2 = soto.ToString
                    g4.DrawString(asn2, fnt, Brushes.Black, x, 13)
                    x = x + asn2.Length * 14
                End If
                ' The √ takes 17 px. The radicand follows with a bar near the top of the row, from
                ' 5 px into it to 5 px past its end at 14 px per digit.
                g4.DrawString("√", fnt, Brushes.Black, x, 13)
                x = x + 17

                g4.DrawString(bsn, fnt, Brushes.Black, x, 13)
                g4.DrawLine(pen1b, x + 5, 14, x + bsn.Length * 14 + 5, 14)
                x = x + bsn.Length * 14 + 5
            End If

        Else '分数の形で表記
            ' Without a radical the fraction is stacked: numerator at y 0, denominator at y 25,
            ' and a bar at y 26 spanning the longer part. The shorter part is shifted 7 px per
            ' missing digit. Example 3/12: 12 at x 0, 3 at x 7, bar from 3 to 31.
            If soto = 0 Then

                If asn.Length <= csn.Length Then
                    g4.DrawString(csn, fnt, Brushes.Black, 0, 25)
                    Dim kyoyaku As Integer
                    kyoyaku = (csn.Length - asn.Length) * 7
                    g4.DrawString(asn, fnt, Brushes.Black, kyoyaku, 0)
                    g4.DrawLine(pen1b, 3, 26, csn.Length * 14 + 3, 26)
                    x = csn.Length * 14 + 1
                Else
                    Dim kyoyaku As Integer
                    kyoyaku = (asn.Length - csn.Length) * 7
                    g4.DrawString(asn, fnt, Brushes.Black, 0, 0)
                    g4.DrawString(csn, fnt, Brushes.Black, kyoyaku, 25)
                    g4.DrawLine(pen1b, 3, 26, asn.Length * 14 + 3, 26)
                    x = asn.Length * 14 + 1
                End If
            Else
                ' With a radical the whole numerator expression goes on the top row. The bar under
                ' it runs to the radicand's end plus 2 px, and the denominator is centered under
                ' that span.
                g4.DrawString(asn, fnt, Brushes.Black, 0, 0)
                x = asn.Length * 14
                Select Case fugo
                    Case 0

                    Case 1
                        g4.DrawString("+", fnt, Brushes.Black, x, 0)
                        x = x + 14
                    Case 2
                        g4.DrawString("-", fnt, Brushes.Black, x, 0)
                        x = x + 14
                    Case 3
                        g4.DrawString("+", fnt, Brushes.Black, x, -3)
                        g4.DrawString("-", fnt, Brushes.Black, x, 6)
                        x = x + 14
                End Select


                '√を表示
                If soto = 1 Then
                    asn2 = ""
                Else
                    asn2 = soto.ToString
                    g4.DrawString(asn2, fnt, Brushes.Black, x, 0)
                    x = x + asn2.Length * 14
                End If
                g4.DrawString("√", fnt, Brushes.Black, x, 0)
                x = x + 17

                g4.DrawString(bsn, fnt, Brushes.Black, x, 0)
                g4.DrawLine(pen1b, x + 5, 1, x + bsn.Length * 14 + 5, 1)
                g4.DrawLine(pen1b, 3, 26, x + bsn.Length * 14 + 5 + 2, 26)

                Dim kyoyaku As Integer
                ' Half of the span from x = 3 to the bar's end, minus the denominator's width at
                ' 14 px per digit.
                kyoyaku = (x + bsn.Length * 14 + 5 + 2 - 3 - csn.Length * 14) / 2
                g4.DrawString(csn, fnt, Brushes.Black, kyoyaku, 25)
                x = x + bsn.Length * 14 + 7
            End If
        End If

        ' Draws the saved value at y 13, and the returned width becomes its width. Button7 takes
        ' this path for problem 1 and for problem 2 whenever its answer is whole.
        If bb = 0 And fugo = 0 And naka = 1 And sita = 1 Then
            g4.DrawString(asn2, fnt, Brushes.Black, 0, 13)
            x = asn2.Length * 14
        End If
        ' Copies the full 400x50 strip, white background included, so it covers whatever lay
        ' beneath it in img3.
        g3.DrawImage(img4, xx, yy, 400, 50)
        Return x
    End Function

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ' Closes Form14 before showing it, so a click while it is open brings it up again.
        Form14.Close()
        Form14.Show()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        mon1()
    End Sub

    ''' <summary>
    ''' Problem 1: find the hypotenuse of a right triangle whose legs are whole units. Points at
    ''' angles a, -a and 180 - a on a circle of radius r about (300, 300) put points 2 and 3 at
    ''' opposite ends of a diameter, so the angle at point 1 is right. Points 1 and 2 share x,
    ''' making leg 1-2 vertical, and leg 1-3 is horizontal.
    ''' </summary>
    Sub mon1()
        Dim mx, my, r, ranger, rangea As Integer
        Dim kx(6), ky(6), angle(6) As Integer
        Dim longs, aki As Integer
        Dim kaku(3) As Integer
        Dim gmp, gbo As Integer
        Dim kai(4), kray(4) As Single
        monnum = 1

        ' Clears the answer panel, so a new problem never shows the previous answer, and clears
        ' the figure.
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        mx = 300
        my = 300

        Dim check As Boolean
        Dim sn As String
        check = False
        ' rangea is the scale in pixels per cm; rnd.Next(0, 6) returns 0 to 5, so each of the six
        ' scales can occur.
        Select Case rnd.Next(0, 6)
            Case 0
                rangea = 20
            Case 1
                rangea = 10
            Case 2
                rangea = 15
            Case 3
                rangea = 12
            Case 4
                rangea = 18
            Case 5
                rangea = 25
        End Select

        ' Retries until the squared leg lengths in units sum to a perfect square, so the
        ' hypotenuse is whole. Example: r 200, a 37 and scale 20 give legs of about 241 and 319
        ' px, which round to 12 and 16 units. aki is then 400, gmp is 20 and gbo is 1.
        Do
            r = rnd.Next(160, 220)
            angle(1) = rnd.Next(10, 60)
            angle(2) = 0 - angle(1)
            angle(3) = 180 - angle(1)
            For i = 1 To 3
                kx(i) = mx + r * Math.Cos(angle(i) / 180 * Math.PI)
                ky(i) = my + r * Math.Sin(angle(i) / 180 * Math.PI)
            Next
            ' With write False these calls only measure, returning each leg rounded to whole
            ' units.
            kaku(1) = Senatai(kx(1), ky(1), kx(2), ky(2), rangea, 1, "", True, 1, False)
            kaku(2) = Senatai(kx(1), ky(1), kx(3), ky(3), rangea, 2, "", True, 1, False)

            aki = (kaku(1) ^ 2) + (kaku(2) ^ 2)
            ' gmp ends as the largest i up to 300 whose square divides aki, and gbo is what
            ' remains under the root. For example, aki 356 gives gmp 2 and gbo 89.
            For i = 1 To 300
                If aki Mod (i * i) = 0 Then
                    gmp = i
                End If
            Next
            gbo = aki / gmp / gmp

        Loop While gbo <> 1

        ' Draws the sides and then marks the angle at point 1. It measures about 90 degrees, so
        ' Kakudo draws the square corner mark of side 25. Dashed curves then label the legs in cm
        ' and the hypotenuse with x.
        g.DrawLine(pen2b, kx(2), ky(2), kx(1), ky(1))
        g.DrawLine(pen2b, kx(2), ky(2), kx(3), ky(3))
        g.DrawLine(pen2b, kx(1), ky(1), kx(3), ky(3))
        Kakudo(kx(2), ky(2), kx(1), ky(1), kx(3), ky(3), 2, 25, 1, "x", 50, False, True)
        Senatai(kx(1), ky(1), kx(3), ky(3), rangea, 2, "", True, 1, True)
        Senatai(kx(1), ky(1), kx(2), ky(2), rangea, 1, "", True, 1, True)
        kaku(3) = Senatai(kx(2), ky(2), kx(3), ky(3), rangea, 1, "x", False, 0, True)
        aki = (kaku(1) ^ 2) + (kaku(2) ^ 2)
        gmp = 1
        For i = 1 To 300
            If aki Mod (i * i) = 0 Then
                gmp = i
            End If
        Next
        gbo = aki / gmp / gmp
        ' The answer is stored as coefficient and radicand. gbo is 1 after the retry loop, so
        ' ruto1 shows just gmp.
        monkota(1) = gmp
        monkota(2) = gbo

        PictureBox1.Image = img

        '問題
        sn = "１．下図のxの長さを求めなさい。"
        ' Writes the question at the top-left of img, above the figure centered at (300, 300).
        Call gyou2(0, 0, sn, 20)


    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        mon2()
    End Sub
    ''' <summary>
    ''' Problem 2: the same triangle at a fixed 20 px per cm, but the hypotenuse may be irrational.
    ''' The loop only requires the two legs to share a divisor from 2 to 10. Example: legs 10 and 16
    ''' give aki 356, stored as 2 and 89 and shown as 2√89.
    ''' </summary>
    Sub mon2()
        Dim mx, my, r As Integer
        Dim kx(6), ky(6), angle(6) As Integer
        Dim longs, aki As Integer
        Dim kaku(3) As Integer
        Dim gmp, gbo As Integer
        Dim kai(4), kray(4) As Single

        monnum = 2

        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        mx = 300
        my = 300

        Dim check As Boolean
        Dim sn As String
        check = False
        Do
            r = rnd.Next(160, 220)
            angle(1) = rnd.Next(10, 60)
            angle(2) = 0 - angle(1)
            angle(3) = 180 - angle(1)
            For i = 1 To 3
                kx(i) = mx + r * Math.Cos(angle(i) / 180 * Math.PI)
                ky(i) = my + r * Math.Sin(angle(i) / 180 * Math.PI)
            Next
            kaku(1) = Senatai(kx(1), ky(1), kx(2), ky(2), 20, 1, "", True, 1, False)
            kaku(2) = Senatai(kx(1), ky(1), kx(3), ky(3), 20, 2, "", True, 1, False)

            ' Any common divisor from 2 to 10 of the two unit lengths sets check, which ends the
            ' retry loop.
            For i = 2 To 10
                If kaku(1) Mod i = 0 And kaku(2) Mod i = 0 Then
                    check = True
                End If
            Next

        Loop While check = False

        g.DrawLine(pen2b, kx(2), ky(2), kx(1), ky(1))
        g.DrawLine(pen2b, kx(2), ky(2), kx(3), ky(3))
        g.DrawLine(pen2b, kx(1), ky(1), kx(3), ky(3))
        Kakudo(kx(2), ky(2), kx(1), ky(1), kx(3), ky(3), 2, 25, 1, "x", 50, False, True)
        Senatai(kx(1), ky(1), kx(3), ky(3), 20, 2, "", True, 1, True)
        Senatai(kx(1), ky(1), kx(2), ky(2), 20, 1, "", True, 1, True)
        kaku(3) = Senatai(kx(2), ky(2), kx(3), ky(3), 20, 1, "x", False, 0, True)
        aki = (kaku(1) ^ 2) + (kaku(2) ^ 2)
        gmp = 1
        For i = 1 To 300
            If aki Mod (i * i) = 0 Then
                gmp = i
            End If
        Next
        gbo = aki / gmp / gmp
        ' ruto1 later draws these as coefficient and radicand, or as a plain number when gbo is 1.
        monkota(3) = gmp
        monkota(4) = gbo

        PictureBox1.Image = img

        '問題
        sn = "２．下図のxの長さを求めなさい。"
        Call gyou2(0, 0, sn, 20)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        mon3()
    End Sub
    ''' <summary>
    ''' Problem 3: the same whole-hypotenuse triangle as problem 1, but the hypotenuse is labeled
    ''' with its value and the horizontal leg 1-3 is x. The answer is that leg's unit length,
    ''' kaku(2). With the example of problem 1, the labels read 20cm and 12cm, and x is 16.
    ''' </summary>
    Sub mon3()
        Dim mx, my, r, ranger, rangea As Integer
        Dim kx(6), ky(6), angle(6) As Integer
        Dim longs, aki As Integer
        Dim kaku(3) As Integer
        Dim gmp, gbo As Integer
        Dim kai(4), kray(4) As Single

        monnum = 3

        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        mx = 300
        my = 300

        Dim check As Boolean
        Dim sn As String
        check = False
        Select Case rnd.Next(0, 6)
            Case 0
                rangea = 20
            Case 1
                rangea = 10
            Case 2
                rangea = 15
            Case 3
                rangea = 12
            Case 4
                rangea = 18
            Case 5
                rangea = 25
        End Select

        Do
            r = rnd.Next(160, 220)
            angle(1) = rnd.Next(10, 60)
            angle(2) = 0 - angle(1)
            angle(3) = 180 - angle(1)
            For i = 1 To 3
                kx(i) = mx + r * Math.Cos(angle(i) / 180 * Math.PI)
                ky(i) = my + r * Math.Sin(angle(i) / 180 * Math.PI)
            Next
            kaku(1) = Senatai(kx(1), ky(1), kx(2), ky(2), rangea, 1, "", True, 1, False)
            kaku(2) = Senatai(kx(1), ky(1), kx(3), ky(3), rangea, 2, "", True, 1, False)

            aki = (kaku(1) ^ 2) + (kaku(2) ^ 2)
            For i = 1 To 300
                If aki Mod (i * i) = 0 Then
                    gmp = i
                End If
            Next
            gbo = aki / gmp / gmp

        Loop While gbo <> 1

        g.DrawLine(pen2b, kx(2), ky(2), kx(1), ky(1))
        g.DrawLine(pen2b, kx(2), ky(2), kx(3), ky(3))
        g.DrawLine(pen2b, kx(1), ky(1), kx(3), ky(3))
        Kakudo(kx(2), ky(2), kx(1), ky(1), kx(3), ky(3), 2, 25, 1, "x", 50, False, True)
        ' modori 2 prints the given text, so x appears on leg 1-3 while the returned pixel length
        ' is ignored.
        Senatai(kx(1), ky(1), kx(3), ky(3), rangea, 2, "x", False, 2, True)
        Senatai(kx(1), ky(1), kx(2), ky(2), rangea, 1, "", True, 1, True)
        ' gmp still holds the value from the last retry, where gbo was 1, so it is the hypotenuse
        ' in whole units.
        kaku(3) = Senatai(kx(2), ky(2), kx(3), ky(3), rangea, 1, gmp.ToString, True, 2, True)

        aki = (kaku(1) ^ 2) + (kaku(2) ^ 2)
        gmp = 1
        For i = 1 To 300
            If aki Mod (i * i) = 0 Then
                gmp = i
            End If
        Next
        gbo = aki / gmp / gmp

        ' Stored as a plain number; Button7 writes it straight into the answer line.
        monkota(5) = kaku(2)

        PictureBox1.Image = img

        '問題
        sn = "３．下図のxの長さを求めなさい。"
        Call gyou2(0, 0, sn, 20)
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        mon4()
    End Sub
    ''' <summary>
    ''' Problem 4: the hypotenuse is labeled as a whole number or a simplified radical, and x is the
    ''' vertical leg 1-2. The legs must share a divisor from 2 to 10, as in problem 2.
    ''' </summary>
    Sub mon4()
        Dim mx, my, r As Integer
        Dim kx(6), ky(6), angle(6) As Integer
        Dim longs, aki As Integer
        Dim kaku(3) As Integer
        Dim gmp, gbo As Integer
        Dim kai(4), kray(4) As Single

        monnum = 4


        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        mx = 300
        my = 300

        Dim check As Boolean
        Dim sn, sn2 As String
        check = False
        Do
            r = rnd.Next(160, 220)
            angle(1) = rnd.Next(10, 60)
            angle(2) = 0 - angle(1)
            angle(3) = 180 - angle(1)
            For i = 1 To 3
                kx(i) = mx + r * Math.Cos(angle(i) / 180 * Math.PI)
                ky(i) = my + r * Math.Sin(angle(i) / 180 * Math.PI)
            Next
            kaku(1) = Senatai(kx(1), ky(1), kx(2), ky(2), 20, 1, "", True, 1, False)
            kaku(2) = Senatai(kx(1), ky(1), kx(3), ky(3), 20, 2, "", True, 1, False)

            For i = 2 To 10
                If kaku(1) Mod i = 0 And kaku(2) Mod i = 0 Then
                    check = True
                End If
            Next

        Loop While check = False

        g.DrawLine(pen2b, kx(2), ky(2), kx(1), ky(1))
        g.DrawLine(pen2b, kx(2), ky(2), kx(3), ky(3))
        g.DrawLine(pen2b, kx(1), ky(1), kx(3), ky(3))
        Kakudo(kx(2), ky(2), kx(1), ky(1), kx(3), ky(3), 2, 25, 1, "x", 50, False, True)
        Senatai(kx(1), ky(1), kx(3), ky(3), 20, 2, "", True, 1, True)
        Senatai(kx(1), ky(1), kx(2), ky(2), 20, 1, "x", False, 2, True)

        aki = (kaku(1) ^ 2) + (kaku(2) ^ 2)
        gmp = 1
        For i = 1 To 300
            If aki Mod (i * i) = 0 Then
                gmp = i
            End If
        Next
        gbo = aki / gmp / gmp

        ' Label text for the hypotenuse: gmp alone when gbo is 1, √gbo when gmp is 1, and gmp√gbo
        ' otherwise. Senatai draws the √ and the bar over the radicand. Legs 10 and 16 give 2√89.
        If gbo = 1 Then
            sn2 = gmp.ToString
        Else
            If gmp = 1 Then
                sn2 = "√" + gbo.ToString
            Else
                sn2 = gmp.ToString + "√" + gbo.ToString
            End If

        End If

        Senatai(kx(2), ky(2), kx(3), ky(3), 20, 1, sn2, True, 2, True)

        ' The answer is the vertical leg's unit length.
        monkota(6) = kaku(1)

        PictureBox1.Image = img

        '問題
        sn = "４．下図のxの長さを求めなさい。"
        Call gyou2(0, 0, sn, 20)
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        mon5()
    End Sub
    ''' <summary>
    ''' Problem 5: point 4 is placed on the horizontal leg 3-1 and joined to point 2. The hypotenuse
    ''' and the pieces 3-4 and 4-1 are labeled, and x is the segment 2-4.
    ''' </summary>
    Sub mon5()
        Dim mx, my, r, ranger, rangea As Integer
        Dim kx(6), ky(6), angle(6) As Integer
        Dim longs, aki As Integer
        Dim kaku(5) As Integer
        Dim gmp, gbo, gg As Integer
        Dim kai(4), kray(4) As Single
        monnum = 5

        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        mx = 300
        my = 300

        Dim check As Boolean
        Dim sn As String
        check = False
        ' rnd.Next(0, 3) returns 0, 1 or 2, so the scale is 10, 12 or 15 px per cm.
        Select Case rnd.Next(0, 3)
            Case 0
                rangea = 10
            Case 1
                rangea = 12
            Case 2
                rangea = 15
            Case 3
                rangea = 18
            Case 4
                rangea = 20
            Case 5
                rangea = 25
        End Select

        Do
            check = False
            r = rnd.Next(160, 220)
            angle(1) = rnd.Next(20, 60)
            angle(2) = 0 - angle(1)
            angle(3) = 180 - angle(1)
            For i = 1 To 3
                kx(i) = mx + r * Math.Cos(angle(i) / 180 * Math.PI)
                ky(i) = my + r * Math.Sin(angle(i) / 180 * Math.PI)
            Next

            kaku(1) = Senatai(kx(1), ky(1), kx(2), ky(2), rangea, 1, "", True, 1, False)
            kaku(2) = Senatai(kx(1), ky(1), kx(3), ky(3), rangea, 2, "", True, 1, False)
            kaku(3) = Senatai(kx(2), ky(2), kx(3), ky(3), rangea, 2, "", True, 1, False)
            ' Point 4 lies 30 to 60 percent of the way from point 3 toward point 1, since
            ' rnd.Next(3, 7) returns 3 to 6. Points 1 and 3 come from equal sines, so keeping
            ' ky(3) keeps point 4 on that leg.
            kx(4) = kx(3) + (kx(1) - kx(3)) * rnd.Next(3, 7) / 10
            ky(4) = ky(3)
            kaku(4) = Senatai(kx(3), ky(3), kx(4), ky(4), rangea, 2, "", True, 1, False)
            kaku(5) = Senatai(kx(1), ky(1), kx(4), ky(4), rangea, 2, "", True, 1, False)

            ' Because the angle at point 1 is right, hypotenuse² minus (3-4 + 4-1)² is the
            ' vertical leg squared, and adding (4-1)² gives the square of 2-4. Example: hypotenuse
            ' 20, 3-4 8 and 4-1 8 give 400 - 256 + 64 = 208, not a square, so that draw is
            ' retried.
            gbo = kaku(3) * kaku(3) - ((kaku(4) + kaku(5)) * (kaku(4) + kaku(5)))
            gbo += kaku(5) * kaku(5)
            For i = 1 To 600
                If gbo Mod (i * i) = 0 Then
                    gmp = i
                End If
            Next
            gg = gbo / gmp / gmp
            ' The loop also needs the hypotenuse's unit count to differ from the sum of the two
            ' labeled pieces.
            If gbo = (gmp * gmp) Then
                check = True
            End If
        Loop Until gg = 1 And check = True And kaku(3) <> (kaku(4) + kaku(5))


        g.DrawLine(pen2b, kx(2), ky(2), kx(1), ky(1))
        g.DrawLine(pen2b, kx(2), ky(2), kx(3), ky(3))
        g.DrawLine(pen2b, kx(1), ky(1), kx(3), ky(3))
        ' The extra side from point 2 to point 4 is the segment asked for.
        g.DrawLine(pen2b, kx(2), ky(2), kx(4), ky(4))

        Kakudo(kx(2), ky(2), kx(1), ky(1), kx(3), ky(3), 2, 25, 1, "x", 50, False, True)
        ' modori 2 prints the given numbers as labels, so the figure shows exactly the unit values
        ' used in the check.
        Senatai(kx(2), ky(2), kx(3), ky(3), rangea, 1, kaku(3).ToString, True, 2, True)
        Senatai(kx(2), ky(2), kx(4), ky(4), rangea, 2, "x", False, 2, True)
        Senatai(kx(3), ky(3), kx(4), ky(4), rangea, 1, kaku(4).ToString, True, 2, True)
        Senatai(kx(1), ky(1), kx(4), ky(4), rangea, 2, kaku(5).ToString, True, 2, True)

        ' gmp is the whole length of 2-4, since gbo equals gmp².
        monkota(7) = gmp

        PictureBox1.Image = img

        '問題
        sn = "５．下図のxの長さを求めなさい。"
        Call gyou2(0, 0, sn, 20)
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        mon6()
    End Sub
    ''' <summary>
    ''' Problem 6: the same figure as problem 5, but 2-4 is labeled with its whole length and x is
    ''' the hypotenuse, stored from kaku(3).
    ''' </summary>
    Sub mon6()
        Dim mx, my, r, ranger, rangea As Integer
        Dim kx(6), ky(6), angle(6) As Integer
        Dim longs, aki As Integer
        Dim kaku(5) As Integer
        Dim gmp, gbo, gg As Integer
        Dim kai(4), kray(4) As Single

        monnum = 6

        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        mx = 300
        my = 300

        Dim check As Boolean
        Dim sn As String
        check = False
        ' As in problem 5, only the first three scales, 10, 12 and 15, can be chosen.
        Select Case rnd.Next(0, 3)
            Case 0
                rangea = 10
            Case 1
                rangea = 12
            Case 2
                rangea = 15
            Case 3
                rangea = 18
            Case 4
                rangea = 20
            Case 5
                rangea = 25
        End Select

        Do
            check = False
            r = rnd.Next(160, 220)
            angle(1) = rnd.Next(20, 60)
            angle(2) = 0 - angle(1)
            angle(3) = 180 - angle(1)
            For i = 1 To 3
                kx(i) = mx + r * Math.Cos(angle(i) / 180 * Math.PI)
                ky(i) = my + r * Math.Sin(angle(i) / 180 * Math.PI)
            Next

            kaku(1) = Senatai(kx(1), ky(1), kx(2), ky(2), rangea, 1, "", True, 1, False)
            kaku(2) = Senatai(kx(1), ky(1), kx(3), ky(3), rangea, 2, "", True, 1, False)
            kaku(3) = Senatai(kx(2), ky(2), kx(3), ky(3), rangea, 2, "", True, 1, False)
            kx(4) = kx(3) + (kx(1) - kx(3)) * rnd.Next(3, 7) / 10
            ky(4) = ky(3)
            kaku(4) = Senatai(kx(3), ky(3), kx(4), ky(4), rangea, 2, "", True, 1, False)
            kaku(5) = Senatai(kx(1), ky(1), kx(4), ky(4), rangea, 2, "", True, 1, False)

            gbo = kaku(3) * kaku(3) - ((kaku(4) + kaku(5)) * (kaku(4) + kaku(5)))
            gbo += kaku(5) * kaku(5)
            For i = 1 To 600
                If gbo Mod (i * i) = 0 Then
                    gmp = i
                End If
            Next
            gg = gbo / gmp / gmp
            If gbo = (gmp * gmp) Then
                check = True
            End If
        Loop Until gg = 1 And check = True And kaku(3) <> (kaku(4) + kaku(5))


        g.DrawLine(pen2b, kx(2), ky(2), kx(1), ky(1))
        g.DrawLine(pen2b, kx(2), ky(2), kx(3), ky(3))
        g.DrawLine(pen2b, kx(1), ky(1), kx(3), ky(3))
        g.DrawLine(pen2b, kx(2), ky(2), kx(4), ky(4))

        Kakudo(kx(2), ky(2), kx(1), ky(1), kx(3), ky(3), 2, 25, 1, "x", 50, False, True)
        Senatai(kx(2), ky(2), kx(3), ky(3), rangea, 1, "x", False, 2, True)
        Senatai(kx(2), ky(2), kx(4), ky(4), rangea, 2, gmp.ToString, True, 2, True)
        Senatai(kx(3), ky(3), kx(4), ky(4), rangea, 1, kaku(4).ToString, True, 2, True)
        Senatai(kx(1), ky(1), kx(4), ky(4), rangea, 2, kaku(5).ToString, True, 2, True)

        ' The hypotenuse in whole units, as measured before the retry loop ended.
        monkota(8) = kaku(3)

        PictureBox1.Image = img


        '問題
        sn = "６．下図のxの長さを求めなさい。"
        Call gyou2(0, 0, sn, 20)
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click

        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        Dim yy, xx As Integer
        Select Case monnum
            Case 1
                yy = 10
                g3.DrawString("１．", fnt, Brushes.Black, 0, yy)
                Call gyou23(0, yy - 13 + 40, "x=", 15)
                ' ruto1 starts at x 40, just after x=, and returns its width, so the unit is drawn
                ' 40 px further than that width.
                xx = ruto1(40, yy - 13 + 40, 0, 0, monkota(1), monkota(2), 1)
                Call gyou23(xx + 40, yy - 13 + 40, "@cm@", 15)
            Case 2
                yy = 10
                g3.DrawString("２．", fnt, Brushes.Black, 0, yy)
                Call gyou23(0, yy - 13 + 40, "x=", 15)
                xx = ruto1(40, yy - 13 + 40, 0, 0, monkota(3), monkota(4), 1)
                Call gyou23(xx + 40, yy - 13 + 40, "@cm@", 15)
            Case 3
                yy = 10
                g3.DrawString("３．", fnt, Brushes.Black, 0, yy)
                Call gyou23(0, yy - 13 + 40, "x=" + monkota(5).ToString + "@cm@", 15)
            Case 4
                yy = 10
                g3.DrawString("４．", fnt, Brushes.Black, 0, yy)
                Call gyou23(0, yy - 13 + 40, "x=" + monkota(6).ToString + "@cm@", 15)
            Case 5
                yy = 10
                g3.DrawString("５．", fnt, Brushes.Black, 0, yy)
                Call gyou23(0, yy - 13 + 40, "x=" + monkota(7).ToString + "@cm@", 15)
            Case 6
                yy = 10
                g3.DrawString("６．", fnt, Brushes.Black, 0, yy)
                Call gyou23(0, yy - 13 + 40, "x=" + monkota(8).ToString + "@cm@", 15)
        End Select
        PictureBox3.Image = img3
    End Sub

    ''' <summary>
    ''' Builds the six-problem sheet. It runs the routines in the order 1, 4, 2, 5, 3, 6, copying
    ''' img into canvas after each, so problems 1 to 3 fill the left column and 4 to 6 the right.
    ''' Each routine overwrites img, so each copy must come right after its routine. Afterwards
    ''' monnum is 6 and monkota holds all six answers.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Form12.Close()
        Form13.Close()

        Dim yy As Integer = 0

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


        ' Divider between the two 600 px columns.
        gc.DrawLine(pen1b, 650, 0, 650, 1935)

        ' Form12 receives the composite bitmap itself rather than a copy of it.
        Form12.PictureBox1.Image = canvas

        Form12.Show()
        Form13.Show()
    End Sub

    ''' <summary>
    ''' Closing this form also closes each of the related forms listed below.
    ''' </summary>
    Private Sub Form11_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Form12.Close()
        Form13.Close()
        Form14.Close()
        Form2.Close()
        Form15.Close()
        Form16.Close()
        Form17.Close()
        Form18.Close()
        Form19.Close()
        Form25.Close()
        Form27.Close()
    End Sub

    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        ' Asks before copying the figure to the clipboard. Passing True to SetDataObject keeps the
        ' image available after the program exits.
        Dim msgbtn As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "",
    MessageBoxButtons.YesNo,
    MessageBoxIcon.Information)

        If (msgbtn = DialogResult.Yes) Then
            With Me.PictureBox1
                If .Image IsNot Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ' Closes Form2 before showing it, so a click while it is open brings it up again.
        Form2.Close()
        Form2.Show()
    End Sub
End Class
