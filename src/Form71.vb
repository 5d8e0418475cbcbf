''' <summary>
''' Builds randomized solid-geometry and paper-folding exercises. Each mon routine picks random
''' sizes, places 3D points, rotates them with Turn and keeps only x and y, then draws the figure
''' into img through the shared field g. It also stores worked answers as markup strings in monkotas
''' and sets monnum. gyou2 and gyou23 lay out question and answer text in a small markup for roots,
''' fractions, powers and units. Button7 turns monkotas into the answer panel img3, Button8 copies
''' all six problems onto canvas one after another, and Button9 opens a form chosen by monnum.
''' </summary>
Public Class Form71
    ''' <summary>
    ''' Sheet that Button8 fills with six 600×600 figures in two columns (x 25 and 675) and three
    ''' rows (y 0, 645 and 1290); gc is the surface it is drawn through, and Form72 displays the
    ''' result.
    ''' </summary>
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Figure bitmap: every mon routine clears it to white and redraws it through g, and gyou2
    ''' writes the question at its top-left, so it holds only the most recently generated problem.
    ''' </summary>
    Dim img As New Bitmap(600, 600)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(440, 540)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Answer panel: cleared by each mon routine and by Button7, written by gyou23 and by ruto1's
    ''' strip copies, and displayed in PictureBox3.
    ''' </summary>
    Dim img3 As New Bitmap(245, 282)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    ''' <summary>
    ''' Scratch strip for ruto1, which wipes it, draws one expression into it and then copies the
    ''' whole 400×50 strip onto img3.
    ''' </summary>
    Dim img4 As New Bitmap(400, 50)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    ''' <summary>
    ''' fnt and fnt1 carry ordinary and full-width text, fntcc (italic) carries lowercase variable
    ''' names, and fntt (small) carries the superscript digits drawn by gyou2 and gyou23.
    ''' </summary>
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntc As New Font("Times New Roman", 26)
    Dim fntcc As New Font("Times New Roman", 23, FontStyle.Italic)
    Dim fntcm As New Font("Times New Roman", 23)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    ''' <summary>
    ''' fntc is used for Kakudo's mode-4 angle labels; the other Times fonts serve the same roles at
    ''' different sizes.
    ''' </summary>
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' Solid black pens named by their width in px; Kakudo selects among pen1b–pen4b according to
    ''' its sen argument.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    ''' <summary>
    ''' Each mon routine gives hpen a 5-on/5-off dash before drawing hidden edges with it. Senatai
    ''' sets npen's dash on every call and uses npen for its dimension curves.
    ''' </summary>
    Dim hpen As New Pen(Color.Black, 1)
    Dim npen As New Pen(Color.Black, 1)
    ''' <summary>
    ''' mon2 and mon3 give pen2bh a 3/3 dash before outlining spheres with it; until one of them has
    ''' run, it draws solid.
    ''' </summary>
    Dim pen2bh As New Pen(Color.Black, 2)
    Dim pen1r As New Pen(Color.Red, 1)
    ''' <summary>
    ''' One Random instance shared by every mon routine, so successive clicks keep drawing fresh
    ''' values from the same sequence.
    ''' </summary>
    Dim rnd As New Random()
    Public monkota(30) As Integer
    ''' <summary>
    ''' Answer strings in gyou23's markup. Each problem writes its own slots: 1–3 for problem 1, 4–5
    ''' for 2, 6–7 for 3, 8–9 for 4, 10 for 5 and 11–12 for 6. Because the slots do not overlap, a
    ''' Button8 batch leaves every answer stored. Index 0 is never written.
    ''' </summary>
    Public monkotas(30) As String
    ''' <summary>
    ''' Number (1–6) of the problem whose figure is currently in img; Button7 and Button9 branch on
    ''' it.
    ''' </summary>
    Public monnum As Integer

    ''' <summary>
    ''' Shift_JIS stores half-width characters in one byte and full-width ones in two. gyou2 and
    ''' gyou23 compare this count with the character count to choose between a 14 px and a 28 px
    ''' advance.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        '  引数に指定された文字列のバイト数を戻します
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function


    '文字右取り出し関数
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        '  「sRight("あいabc",2)」という関数は、「bc」という文字列を返します
        If iLength <= stTarget.Length Then
            ' Keeps the last iLength characters. When iLength is larger than the string, the whole
            ' string is returned, because Substring would otherwise get a negative start and
            ' throw.
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function


    '文字左取り出し関数
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        '  「sLeft("あいabc",2)」という関数は、「あい」という文字列を返します
        If iLength <= stTarget.Length Then
            ' Keeps the first iLength characters, or the whole string when it is shorter than
            ' iLength.
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Draws st into img from (xx, yy), wrapping after su full-width characters. Each pass reads
    ''' the first character of st, draws it or the markup it opens, advances the x offset nx and the
    ''' width count nn (in half-width units), then removes it. Markup: a–z italic, ^ and ~
    ''' superscript 2 and 3, &amp;…&amp; square root, @…@ plain run, §…§ run with an arc above, Æ
    ''' stacked ±, #num/den# stacked fraction.
    ''' </summary>
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim i, nx, nn As Integer
        Dim k, nn2 As Integer
        Dim rw, rx, sun, susp, susp2 As Integer
        Dim stx, stc, uc, usp As String
        Dim he As Integer = 40
        ' The baseline moves 12 px down so that a fraction numerator, drawn 12 px above the
        ' baseline, still starts at or below the yy the caller gave.
        yy = 12 + yy
        nx = 0 '横何文字
        nn = 0
        ' The loop bound is fixed from the starting length. Every branch that consumes several
        ' characters in one pass therefore appends spaces, so st never runs out before the last
        ' pass; Remove(0, 1) on an empty string would throw. The extra passes only advance over
        ' blanks.
        For n = 1 To st.Length
            ' Comparing the character against a and z selects lowercase Latin letters, which are
            ' drawn in italic Times 6 px higher. m and w advance 22 px, other letters 15 px, and
            ' each counts one half-width unit.
            If (Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z") Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + nx, yy - 6) '英文字
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    nx = nx + 22
                Else
                    nx = nx + 15
                End If
                nn = nn + 1 '何文字目か
            ElseIf Strings.Left(st, 1) = "~" Then
                ' ~ is a superscript 3 and ^ a superscript 2. Both are drawn in the small font 3
                ' px right of the pen and advance 12 px.
                g.DrawString("3", fntt, Brushes.Black, xx + nx + 3, yy)

                nx = nx + 12
                nn = nn + 1 '何文字目か
            ElseIf Strings.Left(st, 1) = "&" Then
                ' Root markup: the opening & is dropped, the closing & is found, and the radicand
                ' between them becomes uc. For &3&, uc is 3; the radical is drawn with 3 beside
                ' it, nx advances 16 + 24 = 40 px, nn grows by 2, and an overline covers the last
                ' 16 px.
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("&")
                uc = Strings.Left(st, k)
                usp = ""
                For j = 1 To uc.Length + 2
                    usp = usp + " "
                Next

                ' Removing k characters leaves the closing & at the front, so the Remove at the
                ' end of this pass consumes it. The uc.Length + 2 spaces appended here, plus the
                ' three added above, make up for the characters this one pass used.
                st = st.Remove(0, k) + usp
                g.DrawString("√", fnt, Brushes.Black, xx + nx + 3, yy)
                g.DrawString(uc, fnt, Brushes.Black, xx + nx + 3 + 19, yy)
                nx = nx + uc.Length * 16 + 24
                nn = nn + uc.Length + 1 '何文字目か
                g.DrawLine(pen1b, xx + nx - uc.Length * 16, yy + 1, xx + nx, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                ' Plain run: the text between @ marks is drawn in the regular font at 16 px per
                ' character, so @cm@ advances 32 px. Button7 uses this form for units.
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("@")
                uc = Strings.Left(st, k)
                usp = ""
                For j = 1 To uc.Length + 2
                    usp = usp + " "
                Next

                st = st.Remove(0, k) + usp
                g.DrawString(uc, fnt, Brushes.Black, xx + nx + 3, yy)

                nx = nx + uc.Length * 16
                nn = nn + uc.Length '何文字目か
            ElseIf Strings.Left(st, 1) = "§" Then
                ' Same as the @ run, but a small arc is drawn above the text afterwards.
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("§")
                uc = Strings.Left(st, k)
                usp = ""
                For j = 1 To uc.Length + 2
                    usp = usp + " "
                Next

                st = st.Remove(0, k) + usp
                g.DrawString(uc, fnt, Brushes.Black, xx + nx + 3, yy)

                nx = nx + uc.Length * 16
                nn = nn + uc.Length '何文字目か

                ' In GDI+'s clockwise angles, a start of 185° with a 170° sweep traces the upper
                ' half of the 24×10 box. The box sits over the middle of the run, which ends at
                ' nx, so it is centred near nx − uc.Length·8.
                g.DrawArc(pen1b, xx + nx - uc.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then

                ' Æ is drawn as + over −, forming a ± sign 17 px wide.
                g.DrawString("+", fnt, Brushes.Black, xx + nx + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + nx + 3, yy + 8)
                nx = nx + 17
                nn = nn + 1 '何文字目か
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fntt, Brushes.Black, xx + nx + 3, yy)

                nx = nx + 12
                nn = nn + 1 '何文字目か
            ElseIf Strings.Left(st, 1) = "#" Then
                ' Fraction markup #num/den#: st is split at / into the numerator stx and at the
                ' closing # into the denominator stc, with padding appended each time for the
                ' passes still to come. A numerator of 0 prints a single 0, and a denominator of 1
                ' prints the numerator inline.
                st = st.Remove(0, 1) + " "
                k = st.IndexOf("/")
                stx = Strings.Left(st, k)
                st = st.Remove(0, k + 1) + "   " + ChrW(&H3000) + " " + " "
                k = st.IndexOf("#")
                stc = Strings.Left(st, k)
                st = st.Remove(0, k) + "    " + ChrW(&H3000) + " "
                If (stx = "0") Then
                    g.DrawString("0", fnt, Brushes.Black, xx + nx, yy)
                    nx = nx + 15
                    nn = nn + 1 '何文字目か
                ElseIf stc = "1" Then
                    g.DrawString(stx, fnt, Brushes.Black, xx + nx, yy)
                    nx = nx + stx.Length * 15
                    nn = nn + stx.Length '何文字目か
                Else
                    ' Shorter numerator: it is centred by 7 px per missing character, and the bar
                    ' is sized to the denominator. For #1/12#: offset 7, i = 2·13 + 5 = 31, bar 33
                    ' px long, nx advances 43, nn grows by 3.
                    If stx.Length < stc.Length Then
                        nn2 = (stc.Length - stx.Length) * 7
                        g.DrawString(stx, fnt, Brushes.Black, xx + nx + 5 + nn2, yy - 12)
                        g.DrawString(stc, fnt, Brushes.Black, xx + nx + 5, 23 + yy - 12)
                        i = stc.Length * 13 + 5
                        g.DrawLine(pen1b, xx + nx + 5, 25 + yy - 12, xx + nx + i + 7, 25 + yy - 12)
                        nx = nx + i + 7 + 5
                        nn = nn + stc.Length + 1 '何文字目か
                    Else
                        ' Numerator at least as long as the denominator: it is drawn one character
                        ' at a time so that a √ inside it can start an overline. rx marks where
                        ' the overline starts, rw = 6 widens the bar and the advance, and susp2
                        ' shifts the denominator 2 px right.
                        nn2 = (stx.Length - stc.Length) * 7

                        k = xx + nx + 5
                        rw = 0
                        rx = 0
                        sun = 0
                        susp = 0
                        susp2 = 0

                        ' k is the running x inside the numerator. √ advances 17 px; every other
                        ' character, including the two-part ±, advances 14 px.
                        For h = 0 To stx.Length - 1
                            If stx.Substring(h, 1) = "√" Then
                                g.DrawString("√", fnt, Brushes.Black, k, yy - 12)
                                rx = k + 15 + 5
                                k = k + 15 + 2
                                rw = 6
                                susp2 = 2
                            ElseIf stx.Substring(h, 1) = "Æ" Then
                                g.DrawString("+", fnt, Brushes.Black, k, yy - 14)
                                g.DrawString("-", fnt, Brushes.Black, k, yy - 4)
                                k = k + 14
                            Else
                                g.DrawString(stx.Substring(h, 1), fnt, Brushes.Black, k, yy - 12)
                                k = k + 14
                            End If
                            ' Once a root has been seen, a + or − ends the radicand, and susp
                            ' records its x so the overline stops there. For √3−1 the overline
                            ' covers only the 3.
                            If rw = 6 Then
                                If stx.Substring(h, 1) = "+" Or stx.Substring(h, 1) = "-" Then
                                    susp = k + 5 - 14
                                End If
                            End If
                        Next

                        ' The overline runs from rx to the recorded sign when there is one;
                        ' otherwise it runs to 5 px past the last numerator character.
                        If rw = 6 Then

                            sun = k + 5
                            If sun > susp And susp > 0 Then
                                g.DrawLine(pen1b, rx, yy - 11, susp, yy - 11)
                            Else
                                g.DrawLine(pen1b, rx, yy - 11, sun, yy - 11)
                            End If
                        End If

                        ' The denominator is centred by 7 px per character difference (plus 2 px
                        ' after a root). The bar spans stx.Length·13 + 5 + 2 px, plus 6 px when a
                        ' root widened it.
                        g.DrawString(stc, fnt, Brushes.Black, xx + nx + 5 + nn2 + susp2, 23 + yy - 12)
                        i = stx.Length * 13 + 5
                        g.DrawLine(pen1b, xx + nx + 5, 25 + yy - 12, xx + nx + i + 7 + rw, 25 + yy - 12)
                        nx = nx + i + 7 + 5 + rw
                        nn = nn + stx.Length + 1 '何文字目か
                    End If
                End If
            Else
                ' Ordinary character: one Shift_JIS byte means half-width (14 px, one unit). Two
                ' bytes mean full-width (28 px, two units), except ° which advances only 12 px.
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + nx, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    nx = nx + 14
                    nn = nn + 1 '何文字目か
                Else
                    If Strings.Left(st, 1) = "°" Then
                        nx = nx + 12
                    Else
                        nx = nx + 28
                    End If

                    nn = nn + 2 '何文字目か
                End If
            End If
            ' A line wraps once it holds su full-width characters' worth of units or its width
            ' exceeds 27·su px. With su = 19 that is 38 units or 513 px. Each new line starts 40
            ' px lower.
            If nn >= su * 2 Or nx > 27 * su Then
                ' If the next character is a Japanese period or comma, it is drawn at the end of
                ' this line instead of opening the next one. Appending a space and removing the
                ' current character, followed by the usual Remove below, consumes both characters.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + nx, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                i = nx
                nn = 0
                yy = yy + he
                nx = 0
            End If
            ' Consumes the character handled in this pass; a markup branch has left its closing
            ' mark here.
            st = st.Remove(0, 1)
        Next
    End Sub

    ''' <summary>
    ''' Same layout rules and markup as gyou2, but it draws into img3 through g3. Button7 writes
    ''' every answer row with it, so the two routines must change together for questions and answers
    ''' to render alike.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim i, nx, nn As Integer
        Dim k, nn2 As Integer
        Dim rw, rx, sun, susp, susp2 As Integer
        Dim stx, stc, uc, usp As String
        Dim he As Integer = 40
        yy = 12 + yy
        nx = 0 '横何文字
        nn = 0
        For n = 1 To st.Length
            If (Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z") Then
                ' Lowercase names in answers (x, y, r) take the same italic path as in questions.
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + nx, yy - 6) '英文字
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    nx = nx + 22
                Else
                    nx = nx + 15
                End If
                nn = nn + 1 '何文字目か
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + nx + 3, yy)

                nx = nx + 12
                nn = nn + 1 '何文字目か
            ElseIf Strings.Left(st, 1) = "&" Then
                ' Button7's answers use this form for roots, as in 72&3&, which draws 72 followed
                ' by √3.
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("&")
                uc = Strings.Left(st, k)
                usp = ""
                For j = 1 To uc.Length + 2
                    usp = usp + " "
                Next

                st = st.Remove(0, k) + usp
                g3.DrawString("√", fnt, Brushes.Black, xx + nx + 3, yy)
                g3.DrawString(uc, fnt, Brushes.Black, xx + nx + 3 + 19, yy)
                nx = nx + uc.Length * 16 + 24
                nn = nn + uc.Length + 1 '何文字目か
                g3.DrawLine(pen1b, xx + nx - uc.Length * 16, yy + 1, xx + nx, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("@")
                uc = Strings.Left(st, k)
                usp = ""
                For j = 1 To uc.Length + 2
                    usp = usp + " "
                Next

                st = st.Remove(0, k) + usp
                g3.DrawString(uc, fnt, Brushes.Black, xx + nx + 3, yy)

                nx = nx + uc.Length * 16
                nn = nn + uc.Length '何文字目か
            ElseIf Strings.Left(st, 1) = "§" Then
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("§")
                uc = Strings.Left(st, k)
                usp = ""
                For j = 1 To uc.Length + 2
                    usp = usp + " "
                Next

                st = st.Remove(0, k) + usp
                g3.DrawString(uc, fnt, Brushes.Black, xx + nx + 3, yy)

                nx = nx + uc.Length * 16
                nn = nn + uc.Length '何文字目か

                g3.DrawArc(pen1b, xx + nx - uc.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then

                g3.DrawString("+", fnt, Brushes.Black, xx + nx + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + nx + 3, yy + 8)
                nx = nx + 17
                nn = nn + 1 '何文字目か
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fntt, Brushes.Black, xx + nx + 3, yy)

                nx = nx + 12
                nn = nn + 1 '何文字目か
            ElseIf Strings.Left(st, 1) = "#" Then
                ' Fractions in answers such as #500/3# or #15-5√3/2# go through this branch. A −
                ' sign after a √ in the numerator ends the overline there.
                st = st.Remove(0, 1) + " "
                k = st.IndexOf("/")
                stx = Strings.Left(st, k)
                st = st.Remove(0, k + 1) + "   " + ChrW(&H3000) + " " + " "
                k = st.IndexOf("#")
                stc = Strings.Left(st, k)
                st = st.Remove(0, k) + "    " + ChrW(&H3000) + " "
                If (stx = "0") Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + nx, yy)
                    nx = nx + 15
                    nn = nn + 1 '何文字目か
                ElseIf stc = "1" Then
                    g3.DrawString(stx, fnt, Brushes.Black, xx + nx, yy)
                    nx = nx + stx.Length * 15
                    nn = nn + stx.Length '何文字目か
                Else
                    If stx.Length < stc.Length Then
                        nn2 = (stc.Length - stx.Length) * 7
                        g3.DrawString(stx, fnt, Brushes.Black, xx + nx + 5 + nn2, yy - 12)
                        g3.DrawString(stc, fnt, Brushes.Black, xx + nx + 5, 23 + yy - 12)
                        i = stc.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + nx + 5, 25 + yy - 12, xx + nx + i + 7, 25 + yy - 12)
                        nx = nx + i + 7 + 5
                        nn = nn + stc.Length + 1 '何文字目か
                    Else
                        nn2 = (stx.Length - stc.Length) * 7

                        k = xx + nx + 5
                        rw = 0
                        rx = 0
                        sun = 0
                        susp = 0
                        susp2 = 0

                        For h = 0 To stx.Length - 1
                            If stx.Substring(h, 1) = "√" Then
                                g3.DrawString("√", fnt, Brushes.Black, k, yy - 12)
                                rx = k + 15 + 5
                                k = k + 15 + 2
                                rw = 6
                                susp2 = 2
                            ElseIf stx.Substring(h, 1) = "Æ" Then
                                g3.DrawString("+", fnt, Brushes.Black, k, yy - 14)
                                g3.DrawString("-", fnt, Brushes.Black, k, yy - 4)
                                k = k + 14
                            Else
                                g3.DrawString(stx.Substring(h, 1), fnt, Brushes.Black, k, yy - 12)
                                k = k + 14
                            End If
                            If rw = 6 Then
                                If stx.Substring(h, 1) = "+" Or stx.Substring(h, 1) = "-" Then
                                    susp = k + 5 - 14
                                End If
                            End If
                        Next

                        If rw = 6 Then

                            sun = k + 5
                            If sun > susp And susp > 0 Then
                                g3.DrawLine(pen1b, rx, yy - 11, susp, yy - 11)
                            Else
                                g3.DrawLine(pen1b, rx, yy - 11, sun, yy - 11)
                            End If
                        End If

                        g3.DrawString(stc, fnt, Brushes.Black, xx + nx + 5 + nn2 + susp2, 23 + yy - 12)
                        i = stx.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + nx + 5, 25 + yy - 12, xx + nx + i + 7 + rw, 25 + yy - 12)
                        nx = nx + i + 7 + 5 + rw
                        nn = nn + stx.Length + 1 '何文字目か
                    End If
                End If
            Else
                ' Plain characters in answers (digits, + and −, the full-width headings) advance
                ' 14 or 28 px as in gyou2.
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + nx, yy)
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    nx = nx + 14
                    nn = nn + 1 '何文字目か
                Else
                    If Strings.Left(st, 1) = "°" Then
                        nx = nx + 12
                    Else
                        nx = nx + 28
                    End If

                    nn = nn + 2 '何文字目か
                End If
            End If
            ' Button7 passes su of 15 or 20, so answer lines wrap at 30 or 40 units, or past 405
            ' or 540 px.
            If nn >= su * 2 Or nx > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + nx, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                i = nx
                nn = 0
                yy = yy + he
                nx = 0
            End If
            st = st.Remove(0, 1)
        Next
    End Sub


    ''' <summary>
    ''' Returns T, the foot of the perpendicular from C to line AB, in elements 1 and 2 (element 0
    ''' stays 0). x is C's projection written over the common denominator L² = |AB|². y then follows
    ''' from the line through B, so AB must not be vertical, since tx(2) divides by ax − bx.
    ''' </summary>
    Function twoone(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal kaku As Integer) As Integer()
        Dim bunbo, bunshi, tx(2) As Integer
        bunbo = (ay - by) ^ 2 + (ax - bx) ^ 2
        bunshi = (cy - by) * (ay - by) * (ax - bx) + (ay - by) ^ 2 * bx + (ax - bx) ^ 2 * cx
        ' With dx = ax − bx and dy = ay − by, x = (dx·dy·(cy − by) + dy²·bx + dx²·cx) / L².
        ' Example: A (0, 0), B (10, 10), C (10, 0) gives L² = 200 and numerator 1000, so T = (5,
        ' 5).
        tx(1) = bunshi / bunbo
        tx(2) = (ay - by) * (tx(1) - bx) / (ax - bx) + by
        ' kaku 0 only computes T; 1 also draws CT with the 2 px pen; 2 and 3 add a 20 px
        ' right-angle mark at T, on opposite sides of CT.
        Select Case kaku
            Case 0

            Case 1
                g.DrawLine(pen2b, cx, cy, tx(1), tx(2))
            Case 2
                g.DrawLine(pen2b, cx, cy, tx(1), tx(2))
                Dim theta As Single = Math.Atan2(cy - tx(2), cx - tx(1)) / Math.PI * 180.0
                Dim d As Integer = 20
                ' u is 20 px from T toward C, and v1 is 20 px along the perpendicular at θ + 90°.
                ' v2 lies at θ + 45° with length 20·1.41, so u–v2–v1 outlines the two outer sides
                ' of the mark.
                Dim ux As Integer = CInt(tx(1) + d * Math.Cos(theta / 180 * Math.PI))
                Dim uy As Integer = CInt(tx(2) + d * Math.Sin(theta / 180 * Math.PI))
                Dim vx1 As Integer = CInt(d * Math.Cos((90 + theta) / 180 * Math.PI))
                Dim vy1 As Integer = CInt(d * Math.Sin((90 + theta) / 180 * Math.PI))
                vx1 = tx(1) + vx1
                vy1 = tx(2) + vy1
                Dim vx2 As Integer = CInt(d * 1.41 * Math.Cos((theta + 45) / 180 * Math.PI))
                Dim vy2 As Integer = CInt(d * 1.41 * Math.Sin((theta + 45) / 180 * Math.PI))
                vx2 = tx(1) + vx2
                vy2 = tx(2) + vy2
                g.DrawLine(pen1b, ux, uy, vx2, vy2)
                g.DrawLine(pen1b, vx1, vy1, vx2, vy2)
            Case 3
                g.DrawLine(pen2b, cx, cy, tx(1), tx(2))
                Dim theta As Single = Math.Atan2(cy - tx(2), cx - tx(1)) / Math.PI * 180.0
                Dim d As Integer = 20
                Dim ux As Integer = CInt(tx(1) + d * Math.Cos(theta / 180 * Math.PI))
                Dim uy As Integer = CInt(tx(2) + d * Math.Sin(theta / 180 * Math.PI))
                ' Mirror of case 2: the −90° and −45° directions put the mark on the other side of
                ' CT.
                Dim vx1 As Integer = CInt(d * Math.Cos((-90 + theta) / 180 * Math.PI))
                Dim vy1 As Integer = CInt(d * Math.Sin((-90 + theta) / 180 * Math.PI))
                vx1 = tx(1) + vx1
                vy1 = tx(2) + vy1
                Dim vx2 As Integer = CInt(d * 1.41 * Math.Cos((theta - 45) / 180 * Math.PI))
                Dim vy2 As Integer = CInt(d * 1.41 * Math.Sin((theta - 45) / 180 * Math.PI))
                vx2 = tx(1) + vx2
                vy2 = tx(2) + vy2
                g.DrawLine(pen1b, ux, uy, vx2, vy2)
                g.DrawLine(pen1b, vx1, vy1, vx2, vy2)
        End Select
        Return tx
    End Function

    ''' <summary>
    ''' Draws a bowed dimension curve from A to B with a label. syurui 1 bends the curve toward
    ''' positive angles; any other value bends it the other way. The curve passes through points at
    ''' 1/7, 2/7 and 3/7 of the length from each end, turned off the chord by angles that shrink as
    ''' the chord gets longer.
    ''' </summary>
    Sub senho3(ByVal ax As Integer, ByVal ay As Integer,
            ByVal bx As Integer, ByVal by As Integer,
            ByVal bai As Integer, ByVal syurui As Integer, ByVal sh As String, ByVal sen As Boolean)
        Dim theta As Single = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI

        Dim dx1, dy1, dx2, dy2, dx3, dy3, cx1, cy1, cx2, cy2, cx3, cy3, dx4, dy4, cx4, cy4, d, d1, d2, d3 As Integer
        Dim theta1, theta2 As Single

        d = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        ' d3, d2 and d1 are 1/7, 2/7 and 3/7 of the pixel length, rounded; for d = 280 they are
        ' 40, 80 and 120.
        d3 = d / 7
        d2 = d * 2 / 7
        d1 = d * 3 / 7

        ' theta1 = atan(80/d) sets the curve's offset and theta2 = atan(110/d) the label anchor's,
        ' so the label sits beyond the bow. For d = 280, theta1 ≈ 15.9°, and the first point
        ' leaves A at about θ + 20.7°.
        theta1 = Math.Abs(Math.Atan2(80, d) * 180 / Math.PI)
        theta2 = Math.Abs(Math.Atan2(110, d) * 180 / Math.PI)
        If syurui = 1 Then
            dx1 = ax + d3 * Math.Cos((theta + theta1 * 1.3) / 180 * Math.PI)
            dy1 = ay + d3 * Math.Sin((theta + theta1 * 1.3) / 180 * Math.PI)
            dx2 = ax + d2 * Math.Cos((theta + theta1 * 1.2) / 180 * Math.PI)
            dy2 = ay + d2 * Math.Sin((theta + theta1 * 1.2) / 180 * Math.PI)
            dx3 = ax + d1 * Math.Cos((theta + theta1 * 1) / 180 * Math.PI)
            dy3 = ay + d1 * Math.Sin((theta + theta1 * 1) / 180 * Math.PI)
            cx1 = bx + d1 * Math.Cos((180 + theta - theta1 * 1) / 180 * Math.PI)
            cy1 = by + d1 * Math.Sin((180 + theta - theta1 * 1) / 180 * Math.PI)
            cx2 = bx + d2 * Math.Cos((180 + theta - theta1 * 1.2) / 180 * Math.PI)
            cy2 = by + d2 * Math.Sin((180 + theta - theta1 * 1.2) / 180 * Math.PI)
            cx3 = bx + d3 * Math.Cos((180 + theta - theta1 * 1.3) / 180 * Math.PI)
            cy3 = by + d3 * Math.Sin((180 + theta - theta1 * 1.3) / 180 * Math.PI)

            dx4 = ax + d1 * Math.Cos((theta + theta2 * 1) / 180 * Math.PI)
            dy4 = ay + d1 * Math.Sin((theta + theta2 * 1) / 180 * Math.PI)
            cx4 = bx + d1 * Math.Cos((180 + theta - theta2 * 1) / 180 * Math.PI)
            cy4 = by + d1 * Math.Sin((180 + theta - theta2 * 1) / 180 * Math.PI)
        Else
            dx1 = ax + d3 * Math.Cos((theta - theta1 * 1.3) / 180 * Math.PI)
            dy1 = ay + d3 * Math.Sin((theta - theta1 * 1.3) / 180 * Math.PI)
            dx2 = ax + d2 * Math.Cos((theta - theta1 * 1.2) / 180 * Math.PI)
            dy2 = ay + d2 * Math.Sin((theta - theta1 * 1.2) / 180 * Math.PI)
            dx3 = ax + d1 * Math.Cos((theta - theta1 * 1) / 180 * Math.PI)
            dy3 = ay + d1 * Math.Sin((theta - theta1 * 1) / 180 * Math.PI)
            cx1 = bx + d1 * Math.Cos((180 + theta + theta1 * 1) / 180 * Math.PI)
            cy1 = by + d1 * Math.Sin((180 + theta + theta1 * 1) / 180 * Math.PI)
            cx2 = bx + d2 * Math.Cos((180 + theta + theta1 * 1.2) / 180 * Math.PI)
            cy2 = by + d2 * Math.Sin((180 + theta + theta1 * 1.2) / 180 * Math.PI)
            cx3 = bx + d3 * Math.Cos((180 + theta + theta1 * 1.3) / 180 * Math.PI)
            cy3 = by + d3 * Math.Sin((180 + theta + theta1 * 1.3) / 180 * Math.PI)

            dx4 = ax + d1 * Math.Cos((theta - theta2 * 1) / 180 * Math.PI)
            dy4 = ay + d1 * Math.Sin((theta - theta2 * 1) / 180 * Math.PI)
            cx4 = bx + d1 * Math.Cos((180 + theta + theta2 * 1) / 180 * Math.PI)
            cy4 = by + d1 * Math.Sin((180 + theta + theta2 * 1) / 180 * Math.PI)

        End If

        Dim mx, my As Integer

        ' The label centre is the midpoint of the two theta2 points, which are placed
        ' symmetrically from A and B, so it lies on the chord's perpendicular bisector.
        mx = (dx4 + cx4) / 2
        my = (dy4 + cy4) / 2

        Dim su As String
        Dim st As String
        Dim j As Integer

        su = ""


        ' When bai ≤ 0 the label is sh as given. Otherwise it is the pixel length divided by the
        ' scale bai and rounded, so d = 280 with bai = 20 gives 14. sen appends cm.
        If bai <= 0 Then
            st = sh
            If sen = True Then
                su = "cm"
            End If
            st = st + su
            ' The label is centred by half its length at 15 px per character: a 4-character label
            ' moves 30 px left.
            j = st.Length / 2 * 15

            ' A label that sorts from a up to {, the character after z, starts with a lowercase
            ' letter and is drawn in italic Times 8 px higher. Anything else is drawn in the
            ' gothic font.
            If st >= "a" And st < "{" Then
                g.DrawString(st, fntcc, Brushes.Black, mx - j, my - 20)

            Else
                g.DrawString(st, fnt1, Brushes.Black, mx - j, my - 12)
            End If

        Else
            st = Math.Round(d / bai).ToString
            If sen = True Then
                su = "cm"
            End If
            st = st + su
            j = st.Length / 2 * 15

            If st >= "a" And st < "{" Then
                g.DrawString(st, fntcc, Brushes.Black, mx - j, my - 20)

            Else
                g.DrawString(st, fnt1, Brushes.Black, mx - j, my - 12)
            End If
        End If
        Dim pts(7) As Point

        pts(0) = New Point(ax, ay)

        pts(1) = New Point(dx1, dy1)
        pts(2) = New Point(dx2, dy2)
        pts(3) = New Point(dx3, dy3)
        pts(4) = New Point(cx1, cy1)
        pts(5) = New Point(cx2, cy2)
        pts(6) = New Point(cx3, cy3)

        pts(7) = New Point(bx, by)
        ' Eight points, from A through the six offset points to B. Tension 0.2 keeps the cardinal
        ' spline close to the polyline through them.
        g.DrawCurve(pen1b, pts, 0.2)
    End Sub

    ''' <summary>
    ''' Draws the same bowed curve as senho3, but dashed and with 1.5·theta1 at the ends, and
    ''' returns a length. Callers use it to label dimensions and, with write False, purely to
    ''' measure. modori selects label and result: 0 labels sh and returns d / bai; 1 labels the
    ''' rounded d / bai and returns it; 2 labels sh (with # fractions and √) and returns the pixel
    ''' length; 3 labels the rounded d / bai and returns the pixel length.
    ''' </summary>
    Function Senatai(ByVal ax As Integer, ByVal ay As Integer,
            ByVal bx As Integer, ByVal by As Integer,
            ByVal bai As Integer, ByVal syurui As Integer, ByVal sh As String, ByVal sen As Boolean, ByVal modori As Integer, ByVal write As Boolean) As Integer
        ' The dash pattern is set again on every call, so each curve below is dashed whatever npen
        ' held before.
        npen.DashPattern = New Single() {4, 4, 4, 4}
        Dim theta As Single = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI

        Dim dx1, dy1, dx2, dy2, dx3, dy3, cx1, cy1, cx2, cy2, cx3, cy3, dx4, dy4, cx4, cy4, d, d1, d2, d3 As Integer
        Dim theta1, theta2 As Single

        ' Integer pixel length of AB, rounded on assignment. The mon routines call this with model
        ' coordinates and write False to get edge lengths in cm: a 240 px edge with bai 20 returns
        ' 12.
        d = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        d3 = d / 7
        d2 = d * 2 / 7
        d1 = d * 3 / 7

        theta1 = Math.Abs(Math.Atan2(80, d) * 180 / Math.PI)
        theta2 = Math.Abs(Math.Atan2(110, d) * 180 / Math.PI)
        If syurui = 1 Then
            dx1 = ax + d3 * Math.Cos((theta + theta1 * 1.5) / 180 * Math.PI)
            dy1 = ay + d3 * Math.Sin((theta + theta1 * 1.5) / 180 * Math.PI)
            dx2 = ax + d2 * Math.Cos((theta + theta1 * 1.2) / 180 * Math.PI)
            dy2 = ay + d2 * Math.Sin((theta + theta1 * 1.2) / 180 * Math.PI)
            dx3 = ax + d1 * Math.Cos((theta + theta1 * 1) / 180 * Math.PI)
            dy3 = ay + d1 * Math.Sin((theta + theta1 * 1) / 180 * Math.PI)
            cx1 = bx + d1 * Math.Cos((180 + theta - theta1 * 1) / 180 * Math.PI)
            cy1 = by + d1 * Math.Sin((180 + theta - theta1 * 1) / 180 * Math.PI)
            cx2 = bx + d2 * Math.Cos((180 + theta - theta1 * 1.2) / 180 * Math.PI)
            cy2 = by + d2 * Math.Sin((180 + theta - theta1 * 1.2) / 180 * Math.PI)
            cx3 = bx + d3 * Math.Cos((180 + theta - theta1 * 1.5) / 180 * Math.PI)
            cy3 = by + d3 * Math.Sin((180 + theta - theta1 * 1.5) / 180 * Math.PI)

            dx4 = ax + d1 * Math.Cos((theta + theta2 * 1) / 180 * Math.PI)
            dy4 = ay + d1 * Math.Sin((theta + theta2 * 1) / 180 * Math.PI)
            cx4 = bx + d1 * Math.Cos((180 + theta - theta2 * 1) / 180 * Math.PI)
            cy4 = by + d1 * Math.Sin((180 + theta - theta2 * 1) / 180 * Math.PI)
        Else
            dx1 = ax + d3 * Math.Cos((theta - theta1 * 1.5) / 180 * Math.PI)
            dy1 = ay + d3 * Math.Sin((theta - theta1 * 1.5) / 180 * Math.PI)
            dx2 = ax + d2 * Math.Cos((theta - theta1 * 1.2) / 180 * Math.PI)
            dy2 = ay + d2 * Math.Sin((theta - theta1 * 1.2) / 180 * Math.PI)
            dx3 = ax + d1 * Math.Cos((theta - theta1 * 1) / 180 * Math.PI)
            dy3 = ay + d1 * Math.Sin((theta - theta1 * 1) / 180 * Math.PI)
            cx1 = bx + d1 * Math.Cos((180 + theta + theta1 * 1) / 180 * Math.PI)
            cy1 = by + d1 * Math.Sin((180 + theta + theta1 * 1) / 180 * Math.PI)
            cx2 = bx + d2 * Math.Cos((180 + theta + theta1 * 1.2) / 180 * Math.PI)
            cy2 = by + d2 * Math.Sin((180 + theta + theta1 * 1.2) / 180 * Math.PI)
            cx3 = bx + d3 * Math.Cos((180 + theta + theta1 * 1.5) / 180 * Math.PI)
            cy3 = by + d3 * Math.Sin((180 + theta + theta1 * 1.5) / 180 * Math.PI)

            dx4 = ax + d1 * Math.Cos((theta - theta2 * 1) / 180 * Math.PI)
            dy4 = ay + d1 * Math.Sin((theta - theta2 * 1) / 180 * Math.PI)
            cx4 = bx + d1 * Math.Cos((180 + theta + theta2 * 1) / 180 * Math.PI)
            cy4 = by + d1 * Math.Sin((180 + theta + theta2 * 1) / 180 * Math.PI)
        End If

        Dim mx, my As Integer

        mx = (dx4 + cx4) / 2
        my = (dy4 + cy4) / 2

        Dim su As String
        Dim st As String
        Dim j As Integer

        su = ""
        Select Case modori

            ' Modes 0 and 1 return d / bai, so bai must be nonzero in those modes.
            Case 0
                st = sh
                If sen = True Then
                    su = "cm"
                End If
                st = st + su
                j = st.Length / 2 * 15
                Dim ux, uxa, uya As Integer
                If write = True Then
                    If sh >= "a" And st < "{" Then
                        g.DrawString(st, fntcc, Brushes.Black, mx - j, my - 20)

                    Else
                        ' A non-italic label is drawn one character at a time. A √ takes 19 px,
                        ' and uxa records where its radicand starts; the overline runs from there
                        ' to 7 px past the last character. su (cm or empty) follows 5 px after the
                        ' text.
                        st = sh
                        ux = mx - j
                        uxa = 0
                        uya = 0
                        For jj = 1 To st.Length
                            If Strings.Left(st, 1) = "√" Then
                                g.DrawString("√", fnt1, Brushes.Black, ux, my - 12)
                                ux = ux + 14 + 5
                                uxa = ux
                            Else
                                g.DrawString(Strings.Left(st, 1), fnt1, Brushes.Black, ux, my - 12)
                                ux = ux + 14
                            End If
                            st = st.Substring(1)
                        Next
                        uya = ux + 7
                        If uxa <> 0 Then
                            g.DrawLine(pen2b, uxa, my - 12 + 2, uya, my - 12 + 1)
                        End If
                        g.DrawString(su, fnt1, Brushes.Black, ux + 5, my - 12)
                    End If
                End If
                ' Assigning the Double quotient to the Integer result rounds half to even: 150 /
                ' 20 = 7.5 returns 8, and 130 / 20 = 6.5 returns 6.
                Senatai = d / bai
            Case 1
                st = Math.Round(d / bai).ToString
                If sen = True Then
                    su = "cm"
                End If
                st = st + su
                j = st.Length / 2 * 15
                If write = True Then
                    If st >= "a" And st < "{" Then
                        g.DrawString(st, fntcc, Brushes.Black, mx - j, my - 20)
                    Else
                        g.DrawString(st, fnt1, Brushes.Black, mx - j, my - 12)
                    End If
                End If
                Senatai = d / bai
            ' Mode 2 is what the figures use for given lengths: the caller passes the label text,
            ' the result is the unscaled pixel length, and bai is not used.
            Case 2
                st = sh
                If sen = True Then
                    su = "cm"
                End If
                st = st + su
                j = st.Length / 2 * 15
                If write = True Then
                    ' A label in #num/den# form is laid out as a stacked fraction in the gothic
                    ' font. It follows gyou2's split, padding and centring rules but has no ±
                    ' handling.
                    If Strings.Left(st, 1) = "#" Then
                        st = sh
                        Dim ux As Integer
                        Dim uy, uxa, uya, uxb, uxb2, uxc, nn2 As Integer
                        Dim stx, stc As String
                        ux = mx - j
                        uy = my - 20 + 11
                        st = st.Remove(0, 1) + " "
                        uxb = st.IndexOf("/")
                        stx = Strings.Left(st, uxb)
                        st = st.Remove(0, uxb + 1) + "   " + ChrW(&H3000) + " " + " "
                        uxb = st.IndexOf("#")
                        stc = Strings.Left(st, uxb)
                        st = st.Remove(0, uxb) + "    " + ChrW(&H3000) + " "
                        If (stx = "0") Then
                            g.DrawString("0", fnt1, Brushes.Black, ux + uxa, uy)
                            uxa = uxa + 15
                            uya = uya + 1 '何文字目か
                        ElseIf stc = "1" Then
                            g.DrawString(stx, fnt1, Brushes.Black, ux + uxa, uy)
                            uxa = uxa + stx.Length * 15
                            uya = uya + stx.Length '何文字目か
                        Else
                            If stx.Length < stc.Length Then
                                uxb2 = (stc.Length - stx.Length) * 7
                                g.DrawString(stx, fnt1, Brushes.Black, ux + uxa + 5 + uxb2, uy - 13)
                                g.DrawString(stc, fnt1, Brushes.Black, ux + uxa + 5, 23 + uy - 12)
                                uxc = stc.Length * 13 + 5
                                g.DrawLine(pen2b, ux + uxa + 5, 25 + uy - 12, ux + uxa + uxc + 7, 25 + uy - 12)
                                uxa = uxa + uxc + 7 + 5
                                uya = uya + stc.Length + 1 '何文字目か
                            Else
                                uxb2 = (stx.Length - stc.Length) * 7

                                Dim k, uxa1, uxa2, uxa3 As Integer
                                k = ux + uxa + 5
                                nn2 = 0
                                uxa1 = 0
                                uxa3 = 0
                                uxa2 = 0

                                ' A √ in the numerator starts an overline at uxa1 and widens the
                                ' bar by nn2 = 6, as in gyou2.
                                For h = 0 To stx.Length - 1
                                    If stx.Substring(h, 1) = "√" Then
                                        g.DrawString("√", fnt1, Brushes.Black, k, uy - 12)
                                        uxa1 = k + 15 + 5
                                        k = k + 15 + 2
                                        nn2 = 6
                                        uxa3 = 2
                                    Else
                                        g.DrawString(stx.Substring(h, 1), fnt1, Brushes.Black, k, uy - 13)
                                        k = k + 14
                                    End If
                                Next

                                If nn2 = 6 Then
                                    uxa2 = k + 5
                                    g.DrawLine(pen2b, uxa1, uy - 10, uxa2, uy - 10)
                                End If

                                g.DrawString(stc, fnt1, Brushes.Black, ux + uxa + 5 + uxb2 + uxa3, 23 + uy - 12)
                                uxc = stx.Length * 13 + 5
                                g.DrawLine(pen2b, ux + uxa + 5, 25 + uy - 12, ux + uxa + uxc + 7 + nn2, 25 + uy - 12)
                            End If
                        End If
                        If sen = True Then
                            ' In the longer-numerator case, this x is the fraction bar's right end
                            ' plus 5 px.
                            g.DrawString(su, fnt1, Brushes.Black, ux + uxa + uxc + 7 + nn2 + 5, my - 12)
                        End If
                    Else
                        Dim ux, uxa, uya As Integer
                        If sh >= "a" And st < "{" Then
                            g.DrawString(st, fntcc, Brushes.Black, mx - j, my - 20)
                        Else
                            st = sh
                            ux = mx - j
                            uxa = 0
                            uya = 0
                            For jj = 1 To st.Length
                                If Strings.Left(st, 1) = "√" Then
                                    g.DrawString("√", fnt1, Brushes.Black, ux, my - 12)
                                    ux = ux + 14 + 5
                                    uxa = ux
                                Else
                                    g.DrawString(Strings.Left(st, 1), fnt1, Brushes.Black, ux, my - 12)
                                    ux = ux + 14
                                End If
                                st = st.Substring(1)
                            Next
                            uya = ux + 7
                            If uxa <> 0 Then
                                g.DrawLine(pen2b, uxa, my - 12 + 2, uya, my - 12 + 1)
                            End If

                        End If
                        If sen = True Then
                            g.DrawString(su, fnt1, Brushes.Black, ux + 5, my - 12)
                        End If
                    End If
                End If
                ' Returns the pixel length, so callers can compare drawn lengths without knowing a
                ' scale.
                Senatai = CInt(d)
            Case 3
                st = Math.Round(d / bai).ToString
                If sen = True Then
                    su = "cm"
                End If
                st = st + su
                j = st.Length / 2 * 15
                If write = True Then
                    If st >= "a" And st < "{" Then
                        g.DrawString(st, fntcc, Brushes.Black, mx - j, my - 20)
                    Else
                        g.DrawString(st, fnt1, Brushes.Black, mx - j, my - 12)
                    End If
                End If
                Senatai = CInt(d)
        End Select

        ' The curve, like every label above, is drawn only when write is True, so measure-only
        ' calls leave img as it was.
        If write = True Then
            Dim pts(7) As Point

            pts(0) = New Point(ax, ay)

            pts(1) = New Point(dx1, dy1)
            pts(2) = New Point(dx2, dy2)
            pts(3) = New Point(dx3, dy3)
            pts(4) = New Point(cx1, cy1)
            pts(5) = New Point(cx2, cy2)
            pts(6) = New Point(cx3, cy3)

            pts(7) = New Point(bx, by)
            g.DrawCurve(npen, pts, 0.2)
        End If
    End Function

    ''' <summary>
    ''' Rotates (xx, yy) about (cx, cy) by an degrees with the rotation matrix and returns the
    ''' result in elements 1 and 2. With y growing downward, a positive angle turns clockwise on
    ''' screen: (10, 0) about the origin by 90 becomes (0, 10).
    ''' </summary>
    Function Tenkaiten(ByVal cx As Integer, ByVal cy As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal an As Single) As Integer()
        Dim x, y, tx, ty As Integer
        Dim tenkaix(2) As Integer
        Dim theta As Single
        theta = an / 180 * Math.PI
        tx = xx - cx
        ty = yy - cy
        x = cx + tx * Math.Cos(theta) - ty * Math.Sin(theta)
        y = cy + tx * Math.Sin(theta) + ty * Math.Cos(theta)
        tenkaix(1) = x
        tenkaix(2) = y
        Return tenkaix
    End Function

    ''' <summary>
    ''' Intersection of line P1P2 with line P3P4, returned in elements 1 and 2. x comes from
    ''' equating the two slope forms after multiplying out their denominators, so parallel lines
    ''' make bunbo zero. Example: (0,0)–(10,10) against (0,10)–(10,0) gives bunbo 200, bunshi 1000,
    ''' and the point (5, 5).
    ''' </summary>
    Function Kouten(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer, ByVal x4 As Integer, ByVal y4 As Integer) As Integer()
        Dim bunbo, bunshi As Integer
        Dim kx(2) As Integer
        Dim x, y As Integer
        bunbo = (y2 - y1) * (x4 - x3) - (y4 - y3) * (x2 - x1)
        bunshi = (x2 - x1) * (x4 - x3) * (y3 - y1) + (y2 - y1) * (x4 - x3) * x1 _
                - (y4 - y3) * (x2 - x1) * x3
        ' y is taken from P1P2 unless that line is vertical; then it is taken from P3P4, which
        ' therefore must not be vertical too.
        x = bunshi / bunbo
        If x1 <> x2 Then
            y = (y2 - y1) * (x - x1) / (x2 - x1) + y1
        Else
            y = (y4 - y3) * (x - x3) / (x4 - x3) + y3
        End If

        kx(1) = x
        kx(2) = y
        Return kx
    End Function

    ''' <summary>
    ''' Draws the equal-length mark: two 16 px ticks, 6 px apart, across the midpoint of P1P2.
    ''' </summary>
    Sub SenEkigo(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Dim dx1(4) As Integer
        Dim dy1(4) As Integer
        Dim dx2(4) As Integer
        Dim dy2(4) As Integer
        Dim cx, cy, tenkaix(2) As Integer
        Dim theta As Single
        cx = (x1 + x2) / 2
        cy = (y1 + y2) / 2
        ' The ticks are built horizontally around the midpoint and rotated by the segment's angle
        ' plus 90°, so they cross the segment at right angles whatever its direction.
        theta = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI

        dx1(1) = -8 + cx
        dx1(2) = 8 + cx
        dx1(3) = -8 + cx
        dx1(4) = 8 + cx

        dy1(1) = -3 + cy
        dy1(2) = -3 + cy
        dy1(3) = 3 + cy
        dy1(4) = 3 + cy

        For n = 1 To 4
            tenkaix = Tenkaiten(cx, cy, dx1(n), dy1(n), theta + 90)
            dx2(n) = tenkaix(1)
            dy2(n) = tenkaix(2)
        Next

        g.DrawLine(pen2b, dx2(1), dy2(1), dx2(2), dy2(2))
        g.DrawLine(pen2b, dx2(3), dy2(3), dx2(4), dy2(4))
    End Sub

    ''' <summary>
    ''' Equal-arc mark: two ticks from rr − 8 to rr + 8 along the x-axis from the centre, 6 px
    ''' apart, which straddle the circle of radius rr.
    ''' </summary>
    Sub KoEkigo(ByVal cx As Integer, ByVal cy As Integer, ByVal rr As Integer, ByVal an1 As Single, ByVal an2 As Single)
        Dim dx1(4) As Integer
        Dim dy1(4) As Integer
        Dim dx2(4) As Integer
        Dim dy2(4) As Integer
        Dim tenkaix(2) As Integer

        dx1(1) = cx + rr - 8
        dx1(2) = cx + rr + 8
        dx1(3) = cx + rr - 8
        dx1(4) = cx + rr + 8

        dy1(1) = cy - 3
        dy1(2) = cy - 3
        dy1(3) = cy + 3
        dy1(4) = cy + 3

        For n = 1 To 4
            ' Rotating the ticks to the mean of an1 and an2 puts them across the arc at its
            ' middle.
            tenkaix = Tenkaiten(cx, cy, dx1(n), dy1(n), (an1 + an2) / 2)
            dx2(n) = tenkaix(1)
            dy2(n) = tenkaix(2)
        Next

        g.DrawLine(pen2b, dx2(1), dy2(1), dx2(2), dy2(2))
        g.DrawLine(pen2b, dx2(3), dy2(3), dx2(4), dy2(4))
    End Sub

    ''' <summary>
    ''' Single-tick version of KoEkigo, placed the same way.
    ''' </summary>
    Sub KoEkigo1(ByVal cx As Integer, ByVal cy As Integer, ByVal rr As Integer, ByVal an1 As Single, ByVal an2 As Single)
        Dim dx1(2) As Integer
        Dim dy1(2) As Integer
        Dim dx2(2) As Integer
        Dim dy2(2) As Integer
        Dim tenkaix(2) As Integer

        dx1(1) = cx + rr - 8
        dx1(2) = cx + rr + 8

        dy1(1) = cy
        dy1(2) = cy


        For n = 1 To 2
            tenkaix = Tenkaiten(cx, cy, dx1(n), dy1(n), (an1 + an2) / 2)
            dx2(n) = tenkaix(1)
            dy2(n) = tenkaix(2)
        Next

        g.DrawLine(pen2b, dx2(1), dy2(1), dx2(2), dy2(2))

    End Sub

    ''' <summary>
    ''' Marks the angle at vertex (x2, y2) between the rays to P1 and P3 and returns the ray angles.
    ''' kei enables the arc and label. sen picks the pens: 1–4 draw one arc of that width, 5–7 add a
    ''' second arc 3 px further out, 0 draws none. hyouji picks the label, siti is the arc radius
    ''' and hiti the label's distance from the vertex.
    ''' </summary>
    Function Kakudo(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer, ByVal sen As Integer, ByVal siti As Integer, ByVal hyouji As Integer, ByVal st As String, ByVal hiti As Integer, ByVal ka As Boolean, ByVal kei As Boolean) As Single()
        Dim t1, t2, start, owari, kakudo1 As Single
        Dim tt(4) As Single

        Dim th1, th2 As Single

        ' atan2 in screen coordinates gives angles that increase clockwise, the same convention
        ' DrawArc uses, so these values feed it directly.
        th1 = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI

        th2 = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI

        ' ka draws both rays in the 2 px pen, independently of kei.
        If ka = True Then
            g.DrawLine(pen2b, x2, y2, x1, y1)

            g.DrawLine(pen2b, x2, y2, x3, y3)
        End If

        ' If the two directions are more than 180° apart, th1 is shifted by ±360 so the arc covers
        ' the smaller angle. Example: th1 = 170 and th2 = −170 give th1 = −190, so the arc starts
        ' at −190 and sweeps 20°.
        If Math.Abs(th2 - th1) > 180 Then
            If th1 + 360 < 360 Then
                th1 = 360 + th1
            Else
                th1 = -360 + th1
            End If
        End If

        ' start is the smaller angle and kakudo1 the positive sweep; owari is used for the
        ' right-angle mark's far corner.
        If th1 > th2 Then
            owari = th1
            start = th2
            kakudo1 = th1 - th2
        Else
            owari = th2
            start = th1
            kakudo1 = th2 - th1
        End If

        Dim p1, p2 As Pen

        p1 = pen1b
        p2 = pen1b

        ' Both pens default to the 1 px pen and are changed only inside this block; a sen outside
        ' 1–7 keeps the defaults.
        If kei = True Then
            Select Case sen
                Case 1
                    p1 = pen1b
                Case 2
                    p1 = pen2b

                Case 3
                    p1 = pen3b
                Case 4
                    p1 = pen4b
                Case 5
                    p1 = pen1b
                    p2 = pen1b
                Case 6
                    p1 = pen2b
                    p2 = pen2b
                Case 7
                    p1 = pen1b
                    p2 = pen3b

            End Select

            Dim st1 As String
            st1 = st
            ' hyouji < 0 draws nothing; 0 draws only the arc; 1 labels with the measured degrees;
            ' 2 labels with st in italic; 3 labels with st plus °; 4 labels with st in large
            ' Times.
            Select Case hyouji
                Case Is < 0

                Case 0
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            g.DrawArc(p1, x2 - siti, y2 - siti, siti * 2, siti * 2, start, kakudo1)
                        Case 5 To 7
                            g.DrawArc(p1, x2 - siti, y2 - siti, siti * 2, siti * 2, start, kakudo1)
                            g.DrawArc(p2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, start, kakudo1)
                    End Select

                Case 1
                    ' Whole degrees of the difference after the ±360 shift. Any angle that rounds
                    ' to 90 takes the square-mark path below.
                    st1 = Math.Round(Math.Abs(th2 - th1)).ToString

                    ' A right angle gets a square corner instead of an arc and label: u on the
                    ' start ray, v1 on the bisector at 1.42·siti, and v2 on the end ray, joined in
                    ' two strokes.
                    If st1 = "90" Then

                        Dim ux, uy, vx1, vy1, vx2, vy2 As Integer

                        ux = CInt(x2 + siti * Math.Cos(start / 180 * Math.PI))
                        uy = CInt(y2 + siti * Math.Sin(start / 180 * Math.PI))
                        vx1 = CInt(x2 + siti * 1.42 * Math.Cos((start + 45) / 180 * Math.PI))
                        vy1 = CInt(y2 + siti * 1.42 * Math.Sin((start + 45) / 180 * Math.PI))
                        vx2 = CInt(x2 + siti * Math.Cos(owari / 180 * Math.PI))
                        vy2 = CInt(y2 + siti * Math.Sin(owari / 180 * Math.PI))

                        g.DrawLine(pen2b, ux, uy, vx1, vy1)

                        g.DrawLine(pen2b, vx2, vy2, vx1, vy1)

                    Else
                        Dim tx, ty As Integer
                        ' The label anchor sits on the bisector at distance hiti and moves left 15
                        ' px per character to centre the text.
                        tx = CInt(x2 + hiti * Math.Cos((start + owari) / 2 / 180 * Math.PI))
                        ty = CInt(y2 + hiti * Math.Sin((start + owari) / 2 / 180 * Math.PI))
                        g.DrawString(st1 + "°", fnt1, Brushes.Black, tx - st1.Length / 2 * 15, ty - 15)

                        Select Case sen
                            Case 0

                            Case 1 To 4
                                g.DrawArc(p1, x2 - siti, y2 - siti, siti * 2, siti * 2, start, kakudo1)
                            Case 5 To 7
                                g.DrawArc(p1, x2 - siti, y2 - siti, siti * 2, siti * 2, start, kakudo1)
                                g.DrawArc(p2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, start, kakudo1)
                        End Select
                    End If
                Case 2
                    Dim tx, ty As Integer
                    tx = CInt(x2 + hiti * Math.Cos((start + owari) / 2 / 180 * Math.PI))
                    ty = CInt(y2 + hiti * Math.Sin((start + owari) / 2 / 180 * Math.PI))
                    ' The italic label is shifted a further 5 px left and 5 px higher than the
                    ' plain one in mode 1.
                    g.DrawString(st1, fntcc, Brushes.Black, tx - st1.Length / 2 * 15 - 5, ty - 20)
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            g.DrawArc(p1, x2 - siti, y2 - siti, siti * 2, siti * 2, start, kakudo1)
                        Case 5 To 7
                            g.DrawArc(p1, x2 - siti, y2 - siti, siti * 2, siti * 2, start, kakudo1)
                            g.DrawArc(p2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, start, kakudo1)
                    End Select
                Case 3
                    st1 = st
                    ' Mode 3 tests the caller's text instead of the measured angle, so passing 90
                    ' forces the square mark.
                    If st1 = "90" Then

                        Dim ux, uy, vx1, vy1, vx2, vy2 As Integer

                        ux = CInt(x2 + siti * Math.Cos(start / 180 * Math.PI))
                        uy = CInt(y2 + siti * Math.Sin(start / 180 * Math.PI))
                        vx1 = CInt(x2 + siti * 1.42 * Math.Cos((start + 45) / 180 * Math.PI))
                        vy1 = CInt(y2 + siti * 1.42 * Math.Sin((start + 45) / 180 * Math.PI))
                        vx2 = CInt(x2 + siti * Math.Cos(owari / 180 * Math.PI))
                        vy2 = CInt(y2 + siti * Math.Sin(owari / 180 * Math.PI))

                        g.DrawLine(pen2b, ux, uy, vx1, vy1)

                        g.DrawLine(pen2b, vx2, vy2, vx1, vy1)

                    Else
                        Dim tx, ty As Integer
                        tx = CInt(x2 + hiti * Math.Cos((start + owari) / 2 / 180 * Math.PI))
                        ty = CInt(y2 + hiti * Math.Sin((start + owari) / 2 / 180 * Math.PI))
                        g.DrawString(st1 + "°", fnt1, Brushes.Black, tx - st1.Length / 2 * 15, ty - 15)

                        Select Case sen
                            Case 0

                            Case 1 To 4
                                g.DrawArc(p1, x2 - siti, y2 - siti, siti * 2, siti * 2, start, kakudo1)
                            Case 5 To 7
                                g.DrawArc(p1, x2 - siti, y2 - siti, siti * 2, siti * 2, start, kakudo1)
                                g.DrawArc(p2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, start, kakudo1)
                        End Select
                    End If
                Case 4
                    st1 = st
                    Dim tx, ty As Integer
                    tx = CInt(x2 + hiti * Math.Cos((start + owari) / 2 / 180 * Math.PI))
                    ty = CInt(y2 + hiti * Math.Sin((start + owari) / 2 / 180 * Math.PI))
                    ' The large Times label is anchored at the bisector point's y, not above it as
                    ' in the other modes.
                    g.DrawString(st1, fntc, Brushes.Black, tx - st1.Length / 2 * 15 - 10, ty)
                    Select Case sen
                        Case 0

                        Case 1 To 4
                            g.DrawArc(p1, x2 - siti, y2 - siti, siti * 2, siti * 2, start, kakudo1)
                        Case 5 To 7
                            g.DrawArc(p1, x2 - siti, y2 - siti, siti * 2, siti * 2, start, kakudo1)
                            g.DrawArc(p2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, start, kakudo1)
                    End Select
            End Select

        End If
        ' The results use the possibly shifted th1, so tt(3) is the signed difference after the
        ' shift and tt(4) its rounded size: 20 in the example above.
        tt(1) = th1
        tt(2) = th2
        tt(3) = th2 - th1
        tt(4) = Math.Round(Math.Abs(th2 - th1))

        Return tt
    End Function

    ''' <summary>
    ''' Returns the point dd px beyond P2 on the line from P1 through P2. th is the direction from
    ''' P2 back to P1, and (cos(180 − th), −sin(180 − th)) is the opposite direction. Example: P1
    ''' (0, 0), P2 (10, 0) and dd 5 give th = 180 and the point (15, 0).
    ''' </summary>
    Function Entyou(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal dd As Integer) As Integer()
        Dim kx(2) As Integer
        Dim x, y As Integer
        Dim th As Single

        th = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        x = x2 + dd * Math.Cos((180 - th) / 180 * Math.PI)
        y = y2 - dd * Math.Sin((180 - th) / 180 * Math.PI)
        kx(1) = x
        kx(2) = y
        Return kx
    End Function

    ''' <summary>
    ''' Draws a value of the form (bb ± soto√naka) / sita into the 400×50 strip img4, copies the
    ''' strip to img3 at (xx, yy), and returns the width used. fugo picks the sign: 0 none, 1 +, 2
    ''' −, 3 ±.
    ''' </summary>
    Function ruto1(ByVal xx As Integer, ByVal yy As Integer, ByVal bb As Integer, ByVal fugo As Integer, ByVal soto As Integer, ByVal naka As Integer, ByVal sita As Integer) As Integer
        Dim ll, uu1, uu2 As String
        Dim i As Integer

        ' The strip is reused by every call, so it is wiped first.
        g4.FillRectangle(Brushes.White, 0, 0, 400, 50)
        ll = soto.ToString
        Dim m As Integer = 0

        ' √1 is folded into the whole part. soto is added or subtracted, bb and sita are divided
        ' by their largest common factor up to 100, and soto is cleared. Example: bb 3, fugo 1,
        ' soto 3, sita 4 gives bb 6 and factor 2, so 3/2. When bb is 0, every j divides it, so a
        ' sita up to 100 reduces to 1.
        If naka = 1 Then
            Select Case fugo
                Case 1
                    bb = bb + soto
                Case 2
                    bb = bb - soto
            End Select

            Dim k As Integer = 1
            For j = 1 To 100
                If bb Mod j = 0 And sita Mod j = 0 Then
                    k = j
                End If
            Next
            bb = bb / k
            sita = sita / k
            If bb = 0 Then
                uu1 = ""
            Else
                uu1 = bb.ToString
            End If
            soto = 0
        End If
        If bb = 0 Then
            uu1 = ""
        Else
            uu1 = bb.ToString
        End If
        uu2 = naka.ToString
        Dim uu3 As String = sita.ToString
        ' Denominator 1: everything sits on one row at y 13, the radicand gets an overline, and
        ' the root's coefficient is omitted when it is 1.
        If sita = 1 Then
            g4.DrawString(uu1, fnt, Brushes.Black, 0, 13)
            m = uu1.Length * 14
            If soto = 0 Then
                Select Case fugo
                    Case 0

                    Case 1
                        m = uu1.Length * 14
                    Case 2
                        m = uu1.Length * 14
                    Case 3

                End Select
            Else
                Select Case fugo
                    Case 0

                    Case 1
                        g4.DrawString("+", fnt, Brushes.Black, m, 13)
                        m = m + 14
                    Case 2
                        g4.DrawString("-", fnt, Brushes.Black, m, 13)
                        m = m + 14
                    Case 3
                        g4.DrawString("+", fnt, Brushes.Black, m, 10)
                        g4.DrawString("-", fnt, Brushes.Black, m, 19)
                        m = m + 14
                End Select
                ' A coefficient of 1 is not drawn; any other coefficient is drawn before the
                ' radical.
                If soto = 1 Then
                    uu1 = ""
                Else
                    uu1 = soto.ToString
                    g4.DrawString(uu1, fnt, Brushes.Black, m, 13)
                    m = m + uu1.Length * 14
                End If

                g4.DrawString("√", fnt, Brushes.Black, m, 13)
                m = m + 17
                g4.DrawString(uu2, fnt, Brushes.Black, m, 13)
                g4.DrawLine(pen1b, m + 5, 14, m + uu2.Length * 14 + 5, 14)
                m = m + uu2.Length * 14 + 5
            End If
        Else
            ' Denominator other than 1: numerator on the top row, bar at y 26, denominator below.
            ' The shorter of the two is centred by 7 px per character of difference.
            If soto = 0 Then
                If uu1.Length <= uu3.Length Then
                    g4.DrawString(uu3, fnt, Brushes.Black, 0, 25)
                    i = (uu3.Length - uu1.Length) * 7
                    g4.DrawString(uu1, fnt, Brushes.Black, i, 0)
                    g4.DrawLine(pen1b, 3, 26, uu3.Length * 14 + 3, 26)
                    m = uu3.Length * 14 + 1
                Else
                    i = (uu1.Length - uu3.Length) * 7


                    g4.DrawString(uu1, fnt, Brushes.Black, 0, 0)
                    g4.DrawString(uu3, fnt, Brushes.Black, i, 25)
                    g4.DrawLine(pen1b, 3, 26, uu1.Length * 14 + 3, 26)
                    m = uu1.Length * 14 + 1
                End If
            Else
                g4.DrawString(uu1, fnt, Brushes.Black, 0, 0)
                m = uu1.Length * 14
                Select Case fugo
                    Case 0

                    Case 1
                        g4.DrawString("+", fnt, Brushes.Black, m, 0)
                        m = m + 14
                    Case 2
                        g4.DrawString("-", fnt, Brushes.Black, m, 0)
                        m = m + 14
                    Case 3
                        g4.DrawString("+", fnt, Brushes.Black, m, -3)
                        g4.DrawString("-", fnt, Brushes.Black, m, 6)
                        m = m + 14
                End Select
                If soto = 1 Then
                    uu1 = ""
                Else
                    uu1 = soto.ToString
                    g4.DrawString(uu1, fnt, Brushes.Black, m, 0)
                    m = m + uu1.Length * 14
                End If

                g4.DrawString("√", fnt, Brushes.Black, m, 0)
                m = m + 17
                g4.DrawString(uu2, fnt, Brushes.Black, m, 0)
                g4.DrawLine(pen1b, m + 5, 1, m + uu2.Length * 14 + 5, 1)
                g4.DrawLine(pen1b, 3, 26, m + uu2.Length * 14 + 5 + 2, 26)
                ' With a root in the numerator, the denominator is centred under the numerator's
                ' full width, from 3 px to the bar's end.
                i = (m + uu2.Length * 14 + 5 + 2 - 3 - uu3.Length * 14) / 2
                g4.DrawString(uu3, fnt, Brushes.Black, i, 25)
                m = m + uu2.Length * 14 + 7
            End If


        End If
        ' A bare soto with no root, sign or denominator (naka 1, fugo 0, bb 0, sita 1) left
        ' nothing drawn above, so the original soto is drawn alone. ruto1(…, 0, 0, 5, 1, 1) draws
        ' 5 and returns 14.
        If bb = 0 And fugo = 0 And naka = 1 And sita = 1 Then
            g4.DrawString(ll, fnt, Brushes.Black, 0, 13)
            m = ll.Length * 14
        End If
        ' The whole strip, white background included, is copied, so it covers anything already on
        ' img3 inside that 400×50 rectangle.
        g3.DrawImage(img4, xx, yy, 400, 50)
        Return m
    End Function

    ''' <summary>
    ''' Draws a corner mark at F2 from the points 20 px along each ray. The angles are stored as
    ''' Integer, so they are rounded to whole degrees before use.
    ''' </summary>
    Sub rkaku3(ByVal fx1 As Integer, ByVal fy1 As Integer, ByVal fx2 As Integer, ByVal fy2 As Integer, ByVal fx3 As Integer, ByVal fy3 As Integer)
        Dim theta1, theta2 As Integer
        Dim r As Integer = 20

        theta1 = Math.Atan2(fy1 - fy2, fx1 - fx2) * 180 / Math.PI
        theta2 = Math.Atan2(fy3 - fy2, fx3 - fx2) * 180 / Math.PI

        Dim x1, y1, x2, y2, x3, y3 As Integer

        x1 = fx2 + r * Math.Cos(theta1 / 180 * Math.PI)
        y1 = fy2 + r * Math.Sin(theta1 / 180 * Math.PI)
        x2 = fx2 + r * Math.Cos(theta2 / 180 * Math.PI)
        y2 = fy2 + r * Math.Sin(theta2 / 180 * Math.PI)

        ' Fourth corner of the parallelogram spanned by the two ray points; the mark is a square
        ' only when the rays are perpendicular.
        x3 = x1 + x2 - fx2
        y3 = y1 + y2 - fy2

        g.DrawLine(pen1b, x1, y1, x3, y3)
        g.DrawLine(pen1b, x2, y2, x3, y3)
    End Sub

    ''' <summary>
    ''' Rotates a point about the z-axis through (xx0, yy0, zz0) by an degrees; z is unchanged.
    ''' Results are in elements 1–3.
    ''' </summary>
    Function zturn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal an As Integer) As Integer()
        Dim tx(3) As Integer
        Dim x, y, z As Integer

        x = xx0 + (xx - xx0) * Math.Cos(an * Math.PI / 180) - (yy - yy0) * Math.Sin(an * Math.PI / 180)
        y = yy0 + (xx - xx0) * Math.Sin(an * Math.PI / 180) + (yy - yy0) * Math.Cos(an * Math.PI / 180)
        z = zz
        tx(1) = x
        tx(2) = y
        tx(3) = z
        Return tx
    End Function

    ''' <summary>
    ''' Rotation about the x-axis through the same centre; only y and z change.
    ''' </summary>
    Function xturn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal an As Integer) As Integer()
        Dim tx(3) As Integer
        Dim x, y, z As Integer

        y = yy0 + (yy - yy0) * Math.Cos(an * Math.PI / 180) - (zz - zz0) * Math.Sin(an * Math.PI / 180)
        z = zz0 + (yy - yy0) * Math.Sin(an * Math.PI / 180) + (zz - zz0) * Math.Cos(an * Math.PI / 180)
        x = xx
        tx(1) = x
        tx(2) = y
        tx(3) = z
        Return tx
    End Function

    ''' <summary>
    ''' Rotation about the y-axis through the same centre; only x and z change, with x' = x·cos +
    ''' z·sin relative to the centre.
    ''' </summary>
    Function yturn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal an As Integer) As Integer()
        Dim tx(3) As Integer
        Dim x, y, z As Integer

        x = xx0 + (xx - xx0) * Math.Cos(an * Math.PI / 180) + (zz - zz0) * Math.Sin(an * Math.PI / 180)
        z = zz0 - (xx - xx0) * Math.Sin(an * Math.PI / 180) + (zz - zz0) * Math.Cos(an * Math.PI / 180)
        y = yy
        tx(1) = x
        tx(2) = y
        tx(3) = z
        Return tx
    End Function

    ''' <summary>
    ''' Applies the z rotation by a3, then the x rotation by a1, then the y rotation by a2;
    ''' rotations do not commute, so this order fixes the view. The mon routines pass (65–80, 0,
    ''' 0–30) and keep only x and y. That is an orthographic projection, which preserves midpoints
    ''' and ratios along lines.
    ''' </summary>
    Function Turn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal a1 As Integer, ByVal a2 As Integer, ByVal a3 As Integer) As Integer()
        Dim tx(3) As Integer
        Dim tx1(3) As Integer
        Dim tx2(3) As Integer
        tx = zturn(xx0, yy0, zz0, xx, yy, zz, a3)
        tx1 = xturn(xx0, yy0, zz0, tx(1), tx(2), tx(3), a1)
        tx2 = yturn(xx0, yy0, zz0, tx1(1), tx1(2), tx1(3), a2)
        Return tx2
    End Function

    ''' <summary>
    ''' Generates problem 1.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        mon1()

    End Sub
    ''' <summary>
    ''' Problem 1: a 240 px cube at a random scale, with tetrahedron C-BGD, the medians of triangle
    ''' BGD, and their meeting point I. Sets monkotas 1–3 to the surface area, the volume and the
    ''' length IC, then writes the question.
    ''' </summary>
    Sub mon1()
        Dim ax(11), ay(11), az(11) As Integer
        Dim xx, xn, xx1, xx2 As Integer
        Dim yy, yn, yy1, yy2 As Integer
        Dim zz, zn, zz1, zz2 As Integer
        Dim xx0, yy0, zz0 As Integer
        Dim ti(12), tj(12), tk(12) As Integer
        Dim nx, ny, nz As Integer


        Dim ix(3) As Integer

        Dim mx1, mx2, my1, my2, dd, dr1, dr2 As Integer
        Dim dd2, dd3, dd4, dr5, dr6 As Integer
        Dim kq(2) As Integer
        ' monnum tells Button7 and Button9 that the figure now in img belongs to problem 1.
        monnum = 1
        hpen.DashPattern = New Single() {5, 5, 5, 5}
        ' Clearing the answer panel keeps answers from an earlier problem from showing beside the
        ' new figure.
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3

        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        ' Scale in px per cm: 240 divided by each choice gives edges of 24, 16, 12, 10, 8, 6 or 4
        ' cm, all even, so dd²/2 below is always whole.
        Select Case rnd.Next(0, 7)
            Case 0
                dr1 = 10
            Case 1
                dr1 = 15
            Case 2
                dr1 = 20
            Case 3
                dr1 = 24
            Case 4
                dr1 = 30
            Case 5
                dr1 = 40
            Case 6
                dr1 = 60
        End Select

        xx0 = 0 '立方体の基準点
        yy0 = 0
        zz0 = 0

        ax(1) = 0
        ay(1) = 0
        az(1) = 0

        ax(2) = 240
        ay(2) = 0
        az(2) = 0

        ax(3) = ax(2)
        ay(3) = ax(2)
        az(3) = 0

        ax(4) = 0
        ay(4) = ay(3)
        az(4) = 0

        ax(5) = 0
        ay(5) = 0
        az(5) = ax(2)

        ax(6) = ax(2)
        ay(6) = 0
        az(6) = az(5)

        ax(7) = ax(2)
        ay(7) = ay(3)
        az(7) = az(5)

        ax(8) = 0
        ay(8) = ay(3)
        az(8) = az(5)

        ' Points 9, 10 and 11 are the midpoints of BD, BG and DG, so G–9, D–10 and B–11 are the
        ' medians of triangle BGD (B is 8, D is 6, G is 3).
        ax(9) = ax(2) / 2
        ay(9) = ax(9)
        az(9) = az(5)

        ax(10) = ax(2) / 2
        ay(10) = ay(4)
        az(10) = az(5) / 2

        ax(11) = ax(2)
        ay(11) = ay(4) / 2
        az(11) = az(5) / 2

        ' Measure-only calls give the three edge directions in cm; all three are equal for this
        ' cube.
        dd3 = Senatai(ax(1), ay(1), ax(2), ay(2), dr1, 1, "", False, 1, False)
        dd = Senatai(ax(2), ay(2), ax(3), ay(3), dr1, 1, "", False, 1, False)
        dd2 = Senatai(ax(1), az(1), ax(5), az(5), dr1, 1, "", False, 1, False)

        dd4 = 3 * dd ^ 2

        For j = 1 To 1000
            If dd4 Mod (j * j) = 0 Then
                zz1 = j
            End If
        Next j
        xx1 = CInt((dd4 / zz1) / zz1)

        xx = 65
        yy = 0
        zz = 20

        ' All 11 points are projected before the figure is positioned, so the helper points move
        ' with the corners.
        For j = 1 To 11
            kq = Turn(xx0, yy0, zz0, ax(j), ay(j), az(j), xx, yy, zz)
            ti(j) = kq(1)
            tj(j) = kq(2)
            tk(j) = kq(3)
        Next j

        mx1 = ti(1)
        mx2 = ti(1)

        For j = 2 To 8
            If mx1 < ti(j) Then
                mx1 = ti(j)
            End If
            If mx2 > ti(j) Then
                mx2 = ti(j)
            End If
        Next j

        my1 = tj(1)
        my2 = tj(1)

        For j = 2 To 8
            If my1 < tj(j) Then
                my1 = tj(j)
            End If
            If my2 > tj(j) Then
                my2 = tj(j)
            End If
        Next j

        ' Only the eight corners set the bounding box, and its centre is moved to (300, 300).
        xx0 = (mx1 + mx2) / 2
        xx0 = 300 - xx0

        yy0 = (my1 + my2) / 2
        yy0 = 300 - yy0

        For j = 1 To 11
            ti(j) = ti(j) + xx0
            ' The figure sits 50 px lower than the centred position; the question text is drawn
            ' from the top-left afterwards.
            tj(j) = tj(j) + yy0 + 50

        Next j

        g.DrawLine(hpen, ti(1), tj(1), ti(2), tj(2))
        g.DrawLine(pen2b, ti(2), tj(2), ti(3), tj(3))
        g.DrawLine(pen2b, ti(3), tj(3), ti(4), tj(4))
        g.DrawLine(hpen, ti(4), tj(4), ti(1), tj(1))

        g.DrawLine(pen2b, ti(5), tj(5), ti(6), tj(6))
        g.DrawLine(pen2b, ti(6), tj(6), ti(7), tj(7))
        g.DrawLine(pen2b, ti(7), tj(7), ti(8), tj(8))
        g.DrawLine(pen2b, ti(8), tj(8), ti(5), tj(5))

        g.DrawString("Ａ", fnt, Brushes.Black, ti(5) - 35, tj(5) - 30)
        g.DrawString("Ｂ", fnt, Brushes.Black, ti(8) - 35, tj(8) - 20)
        g.DrawString("Ｃ", fnt, Brushes.Black, ti(7) + 5, tj(7) - 10)
        g.DrawString("Ｄ", fnt, Brushes.Black, ti(6), tj(6) - 10)
        g.DrawString("Ｅ", fnt, Brushes.Black, ti(1) - 35, tj(1) - 30)
        g.DrawString("Ｆ", fnt, Brushes.Black, ti(4) - 35, tj(4) - 20)
        g.DrawString("Ｇ", fnt, Brushes.Black, ti(3) + 5, tj(3) - 10)
        g.DrawString("Ｈ", fnt, Brushes.Black, ti(2), tj(2) - 10)

        g.DrawLine(hpen, ti(1), tj(1), ti(5), tj(5))
        g.DrawLine(pen2b, ti(2), tj(2), ti(6), tj(6))
        g.DrawLine(pen2b, ti(3), tj(3), ti(7), tj(7))
        g.DrawLine(pen2b, ti(4), tj(4), ti(8), tj(8))

        g.DrawLine(pen2b, ti(8), tj(8), ti(6), tj(6))
        g.DrawLine(pen2b, ti(3), tj(3), ti(6), tj(6))
        g.DrawLine(pen2b, ti(3), tj(3), ti(8), tj(8))
        g.DrawLine(pen1b, ti(3), tj(3), ti(9), tj(9))
        g.DrawLine(pen1b, ti(8), tj(8), ti(11), tj(11))
        g.DrawLine(pen1b, ti(10), tj(10), ti(6), tj(6))
        kq = Kouten(ti(9), tj(9), ti(3), tj(3), ti(8), tj(8), ti(11), tj(11))

        ti(12) = kq(1)
        tj(12) = kq(2)

        g.DrawLine(pen2b, ti(12), tj(12), ti(7), tj(7))
        g.DrawString("Ｉ", fnt, Brushes.Black, ti(12) - 30, tj(12) - 10)

        ' Mode 2 labels each edge with the cm length measured above; the 10 passed as scale has no
        ' effect in that mode.
        Senatai(ti(5), tj(5), ti(6), tj(6), 10, 2, dd3.ToString, True, 2, True)
        Senatai(ti(5), tj(5), ti(8), tj(8), 10, 1, dd.ToString, True, 2, True)
        Senatai(ti(2), tj(2), ti(6), tj(6), 10, 1, dd2.ToString, True, 2, True)
        ' Surface area: three right-triangle faces of dd²/2 each, plus the equilateral face with
        ' side dd√2, whose area is dd²√3/2. For dd 12 this gives 216+72&3&, shown as 216 + 72√3.
        dr5 = dd ^ 2 / 2
        monkotas(1) = (dr5 * 3).ToString & "+" & dr5.ToString & "&3&"

        ' Volume dd³/6, reduced by the largest common factor up to 6: dd 12 gives 288, and dd 10
        ' gives #500/3#.
        dr5 = CInt(dd ^ 3)
        dr6 = 6
        Dim m As Integer = 1
        For j = 1 To 6

            If dr5 Mod j = 0 And dr6 Mod j = 0 Then
                m = j
            End If
        Next

        dr5 = dr5 / m
        dr6 = dr6 / m
        If dr6 = 1 Then
            monkotas(2) = dr5.ToString
        Else
            monkotas(2) = "#" & dr5.ToString & "/" & dr6.ToString & "#"
        End If

        ' IC is one third of the space diagonal, dd√3/3, and the 3 cancels when dd is a multiple
        ' of 3: dd 12 gives 4&3&, dd 10 gives #10√3/3#.
        dr5 = dd
        If dr5 Mod 3 = 0 Then
            dr5 = dr5 / 3

            If dr5 = 1 Then
                monkotas(3) = "&3&"
            Else
                monkotas(3) = dr5.ToString & "&3&"
            End If
        Else

            If dr5 = 1 Then
                monkotas(3) = "#√3/3#"
            Else

                monkotas(3) = "#" & dr5.ToString & "√3/3#"
            End If
        End If

        ' PictureBox1 is pointed at img before the question is written; both draw into the same
        ' bitmap.
        PictureBox1.Image = img
        Dim mon As String

        mon = "　下図の立方体で，正三角錐C-BGDの表面積，体積，中線の交点Iと点C間の長さを求めなさい。"
        ' The number label and the question are laid out separately; the question starts 25 px in
        ' and wraps at 19 full-width characters.
        gyou2(0, 0, "１．", 20)
        gyou2(25, 0, mon, 19)

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        mon2()
    End Sub

    ''' <summary>
    ''' Problem 2: a square pyramid with a sphere touching its base and four faces. Random base and
    ''' height are drawn until the face's slant height x has a small enough square-free part. Sets
    ''' monkotas 4 (x) and 5 (the sphere's radius).
    ''' </summary>
    Sub mon2()

        Dim ax(10), ay(10), az(10) As Integer
        Dim xx, xn, xx1, xx2 As Integer
        Dim yy, yn, yy1, yy2 As Integer
        Dim zz, zn, zz1, zz2 As Integer
        Dim xx0, yy0, zz0 As Integer
        Dim ti(10), tj(10), tk(10) As Integer
        Dim nx, ny, nz As Integer


        Dim ix(3) As Integer

        Dim mx1, mx2, my1, my2, dd, dr1, dr2 As Integer
        Dim dd2, dd3, dr6 As Integer
        Dim kq(2) As Integer
        monnum = 2
        hpen.DashPattern = New Single() {5, 5, 5, 5}
        pen2bh.DashPattern = New Single() {3, 3, 3, 3}

        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3

        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        Dim dr7, start, owari As Integer
        ' dr7 is the largest square-free part the loop accepts: 1 forces a whole-number x, and 20
        ' allows answers such as 6√5.
        If rnd.Next(0, 2) < 1 Then
            dr7 = 1
        Else
            dr7 = 20
        End If
        ' Repeats the whole random draw until x's square-free part xx1 is at most dr7.
        Do
            Select Case rnd.Next(0, 5)
                Case 0
                    dr1 = 10
                Case 1
                    dr1 = 15
                Case 2
                    dr1 = 20
                Case 3
                    dr1 = 30
                Case 4
                    dr1 = 40
            End Select


            xx0 = 0
            yy0 = 0
            zz0 = 0

            ax(1) = 0
            ay(1) = 0
            az(1) = 0

            ' The base side in px is even, from 150 to 278, and the apex sits above the centre at
            ' a random height of 200 to 399 px.
            ax(2) = rnd.Next(75, 140) * 2
            ay(2) = 0
            az(2) = 0

            ax(3) = ax(2)
            ay(3) = ax(2)
            az(3) = 0

            ax(4) = 0
            ay(4) = ay(3)
            az(4) = 0

            ax(5) = ax(2) / 2
            ay(5) = ax(5)
            az(5) = rnd.Next(200, 400)

            ax(6) = ax(5)
            ay(6) = ax(5)
            az(6) = 0

            ax(7) = ax(2) / 2
            ay(7) = ax(2) / 2
            ' Height of the sphere's centre, which equals the radius. In the cross-section through
            ' the apex, r = (a/2)·h / (a/2 + √((a/2)² + h²)), the inradius of that isosceles
            ' triangle.
            az(7) = ax(2) / 2 * az(5) / (ax(2) / 2 + Math.Sqrt((ax(2) / 2) ^ 2 + (az(5)) ^ 2))
            start = az(7)

            dd3 = Senatai(ax(1), ay(1), ax(2), ay(2), dr1, 1, "", False, 1, False)
            ' Halving into an Integer and doubling makes the base length even, so a/2 is whole: 13
            ' → 6.5 → 6 → 12 and 15 → 7.5 → 8 → 16 under round-half-to-even.
            dd3 = dd3 / 2
            dd3 = dd3 * 2
            dd = Senatai(ax(6), az(6), ax(5), az(5), dr1, 1, "", False, 1, False)
            ' x² = h² + (a/2)². The loop finds the largest square factor (its root is zz1) and
            ' leaves the square-free rest in xx1. For h 12 and a 10: 169 gives zz1 13 and xx1 1.
            dd2 = dd ^ 2 + (dd3 / 2) ^ 2
            For j = 1 To 1000
                If dd2 Mod (j * j) = 0 Then
                    zz1 = j
                End If
            Next j
            xx1 = CInt((dd2 / zz1) / zz1)

        Loop Until xx1 <= dr7

        xx = 70
        yy = 0
        zz = 30

        For j = 1 To 8
            kq = Turn(xx0, yy0, zz0, ax(j), ay(j), az(j), xx, yy, zz)
            ti(j) = kq(1)
            tj(j) = kq(2)
            tk(j) = kq(3)
        Next j

        mx1 = ti(1)
        mx2 = ti(1)

        For j = 2 To 6
            If mx1 < ti(j) Then
                mx1 = ti(j)
            End If
            If mx2 > ti(j) Then
                mx2 = ti(j)
            End If
        Next j

        my1 = tj(1)
        my2 = tj(1)

        For j = 2 To 6
            If my1 < tj(j) Then
                my1 = tj(j)
            End If
            If my2 > tj(j) Then
                my2 = tj(j)
            End If
        Next j

        xx0 = (mx1 + mx2) / 2
        xx0 = 300 - xx0

        yy0 = (my1 + my2) / 2
        yy0 = 300 - yy0

        For j = 1 To 7
            ti(j) = ti(j) + xx0
            tj(j) = tj(j) + yy0

        Next j


        g.DrawLine(pen1b, ti(5), tj(5), ti(6), tj(6))
        Senatai(ti(5), tj(5), ti(6), tj(6), 10, 2, dd.ToString, True, 2, True)
        g.DrawString("Ａ", fnt, Brushes.Black, ti(4) - 40, tj(4) - 20)
        g.DrawString("Ｂ", fnt, Brushes.Black, ti(2) + 5, tj(2) - 10)

        g.FillEllipse(Brushes.Black, ti(7) - 4, tj(7) - 4, 8, 8)
        g.DrawString("Ｏ", fnt, Brushes.Black, ti(7), tj(7))
        ' The drawn radius mixes the projected offset of O with a scaled model radius. It only
        ' sizes the picture; the answers come from the cm values.
        start = (Math.Abs(tj(6) - tj(7)) + az(7) * 0.94) / 2
        g.DrawArc(pen2bh, ti(7) - start, tj(7) - start, 2 * start, 2 * start, 0, 360)

        ti(8) = ti(7) - start
        tj(8) = tj(7)

        g.DrawLine(pen1b, ti(8), tj(8), ti(7), tj(7))
        ' The radius segment from 8 to the centre 7 is labelled r in italic, with no unit.
        Senatai(ti(8), tj(8), ti(7), tj(7), 10, 2, "r", False, 2, True)



        g.DrawLine(hpen, ti(1), tj(1), ti(2), tj(2))
        g.DrawLine(pen2b, ti(2), tj(2), ti(3), tj(3))
        g.DrawLine(pen2b, ti(3), tj(3), ti(4), tj(4))
        g.DrawLine(hpen, ti(4), tj(4), ti(1), tj(1))

        g.DrawLine(hpen, ti(1), tj(1), ti(5), tj(5))
        g.DrawLine(pen2b, ti(2), tj(2), ti(5), tj(5))
        g.DrawLine(pen2b, ti(3), tj(3), ti(5), tj(5))
        g.DrawLine(pen2b, ti(4), tj(4), ti(5), tj(5))
        g.DrawLine(pen1b, ti(1), tj(1), ti(3), tj(3))
        g.DrawLine(pen1b, ti(2), tj(2), ti(4), tj(4))

        Senatai(ti(3), tj(3), ti(2), tj(2), 10, 1, dd3.ToString, True, 2, True)
        Senatai(ti(3), tj(3), ti(4), tj(4), 10, 2, dd3.ToString, True, 2, True)

        ' Point 9 is the midpoint of base edge 1–4, so segment 5–9 is the face's slant height x.
        ti(9) = CInt((ti(1) + ti(4)) / 2)
        tj(9) = CInt((tj(1) + tj(4)) / 2)

        g.DrawLine(pen1b, ti(5), tj(5), ti(9), tj(9))
        Senatai(ti(5), tj(5), ti(9), tj(9), 10, 1, "x", False, 2, True)

        ' x = zz1√xx1 written in markup, leaving out a root of 1 or a coefficient of 1.
        If xx1 = 1 Then
            monkotas(4) = zz1.ToString
        Else
            If zz1 = 1 Then
                monkotas(4) = "&" & xx1.ToString & "&"
            Else
                monkotas(4) = zz1.ToString & "&" & xx1.ToString & "&"
            End If

        End If

        ' Rationalised radius: r = ((a/2)·x − (a/2)²) / h. For a whole x, the numerator and h are
        ' reduced by their largest common factor up to 500. With h 12, a 10, x 13: 5·13 − 25 = 40
        ' over 12, giving #10/3#.
        If xx1 = 1 Then
            dd2 = CInt((dd3 / 2 * zz1 - (dd3 / 2) ^ 2))
            dd = dd
            dr6 = 1
            For j = 1 To 500
                If dd2 Mod j = 0 And dd Mod j = 0 Then
                    dr6 = j

                End If
            Next

            dd2 = dd2 / dr6
            dd = dd / dr6
            If dd = 1 Then

                monkotas(5) = dd2.ToString
            Else
                monkotas(5) = "#" & dd2.ToString & "/" & dd.ToString & "#"
            End If
        Else
            ' For a root x, r = ((a/2)·zz1·√xx1 − (a/2)²) / h, with all three numbers reduced
            ' together. With a 12 and h 12, x = 6√5, and the terms 36, 36, 12 reduce by 12 to
            ' 3&5&-3, shown as 3√5 − 3.
            dr6 = 1
            dd2 = CInt((dd3 / 2 * zz1))
            dd3 = CInt((dd3 / 2) ^ 2)
            dd = dd
            For j = 1 To 100
                If dd2 Mod j = 0 And dd3 Mod j = 0 And dd Mod j = 0 Then
                    dr6 = j

                End If
            Next

            dd2 = dd2 / dr6
            dd3 = dd3 / dr6
            dd = dd / dr6
            If dd = 1 Then
                If dd2 = 1 Then
                    monkotas(5) = "&" & xx1.ToString & "&" & "-" & dd3.ToString
                Else
                    monkotas(5) = dd2.ToString & "&" & xx1.ToString & "&" & "-" & dd3.ToString
                End If
            Else
                If dd2 = 1 Then
                    monkotas(5) = "#" & (-1 * dd3).ToString & "+" & "√" & xx1.ToString & "/" & dd.ToString & "#"
                Else

                    monkotas(5) = "#" & (-1 * dd3).ToString & "+" & dd2.ToString & "√" & xx1.ToString & "/" & dd.ToString & "#"
                End If

            End If

        End If


        PictureBox1.Image = img
        Dim mon As String

        mon = "　下図は正四角錐に球が５つの面に接している。中線x,球の半径rの長さを求めなさい。"
        gyou2(0, 0, "２．", 20)
        gyou2(25, 0, mon, 19)

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        mon3()
    End Sub

    ''' <summary>
    ''' Problem 3: a 240 px cube holding two equal spheres, one in corner F and one in corner D,
    ''' each touching three faces, which meet on diagonal DF. Sets monkotas 6 (DF) and 7 (the
    ''' radius).
    ''' </summary>
    Sub mon3()
        Dim ax(11), ay(11), az(11) As Integer
        Dim xx, xn, xx1, xx2 As Integer
        Dim yy, yn, yy1, yy2 As Integer
        Dim zz, zn, zz1, zz2 As Integer
        Dim xx0, yy0, zz0 As Integer
        Dim ti(12), tj(12), tk(12) As Integer
        Dim nx, ny, nz As Integer


        Dim ix(3) As Integer

        Dim mx1, mx2, my1, my2, dd, dr1, dr2 As Integer
        Dim dd2, dd3, dr5, dr6 As Integer
        Dim kq(2) As Integer
        monnum = 3
        hpen.DashPattern = New Single() {5, 5, 5, 5}
        pen2bh.DashPattern = New Single() {3, 3, 3, 3}
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3

        g.FillRectangle(Brushes.White, 0, 0, 600, 600)


        Select Case rnd.Next(0, 7)
            Case 0
                dr1 = 10
            Case 1
                dr1 = 15
            Case 2
                dr1 = 20
            Case 3
                dr1 = 24
            Case 4
                dr1 = 30
            Case 5
                dr1 = 40
            Case 6
                dr1 = 60
        End Select

        xx0 = 0
        yy0 = 0
        zz0 = 0

        ax(1) = 0
        ay(1) = 0
        az(1) = 0

        ax(2) = 240
        ay(2) = 0
        az(2) = 0

        ax(3) = ax(2)
        ay(3) = ax(2)
        az(3) = 0

        ax(4) = 0
        ay(4) = ay(3)
        az(4) = 0

        ax(5) = 0
        ay(5) = 0
        az(5) = ax(2)

        ax(6) = ax(2)
        ay(6) = 0
        az(6) = az(5)

        ax(7) = ax(2)
        ay(7) = ay(3)
        az(7) = az(5)

        ax(8) = 0
        ay(8) = ay(3)
        az(8) = az(5)


        ' Sphere radius in px from 2r = √3(a − 2r), the distance between the centres along the
        ' diagonal: r = (3 − √3)a/4, about 76 for a = 240.
        Dim d As Integer = (3 - Math.Sqrt(3)) * ax(2) / 4

        ' Each centre lies r in from three faces, at corners 4 (F) and 6 (D).
        ax(9) = d
        ay(9) = ay(4) - d
        az(9) = d

        ax(10) = ax(2) - d
        ay(10) = ay(2) + d
        az(10) = az(8) - d

        dd = Senatai(ax(1), ay(1), ax(2), ay(2), dr1, 1, "", False, 1, False)
        dd3 = Senatai(ax(2), ay(2), ax(3), ay(3), dr1, 1, "", False, 1, False)
        dd2 = Senatai(ax(1), az(1), ax(5), az(5), dr1, 1, "", False, 1, False)

        xx = 80
        yy = 0
        zz = 10

        For j = 1 To 11
            kq = Turn(xx0, yy0, zz0, ax(j), ay(j), az(j), xx, yy, zz)
            ti(j) = kq(1)
            tj(j) = kq(2)
            tk(j) = kq(3)
        Next j

        mx1 = ti(1)
        mx2 = ti(1)

        For j = 2 To 8
            If mx1 < ti(j) Then
                mx1 = ti(j)
            End If
            If mx2 > ti(j) Then
                mx2 = ti(j)
            End If
        Next j

        my1 = tj(1)
        my2 = tj(1)

        For j = 2 To 8
            If my1 < tj(j) Then
                my1 = tj(j)
            End If
            If my2 > tj(j) Then
                my2 = tj(j)
            End If
        Next j

        xx0 = (mx1 + mx2) / 2
        xx0 = 300 - xx0

        yy0 = (my1 + my2) / 2
        yy0 = 300 - yy0

        For j = 1 To 11
            ti(j) = ti(j) + xx0
            tj(j) = tj(j) + yy0 + 50

        Next j

        g.DrawLine(hpen, ti(1), tj(1), ti(2), tj(2))
        g.DrawLine(pen2b, ti(2), tj(2), ti(3), tj(3))
        g.DrawLine(pen2b, ti(3), tj(3), ti(4), tj(4))
        g.DrawLine(hpen, ti(4), tj(4), ti(1), tj(1))

        g.DrawLine(pen2b, ti(5), tj(5), ti(6), tj(6))
        g.DrawLine(pen2b, ti(6), tj(6), ti(7), tj(7))
        g.DrawLine(pen2b, ti(7), tj(7), ti(8), tj(8))
        g.DrawLine(pen2b, ti(8), tj(8), ti(5), tj(5))

        g.DrawString("Ａ", fnt, Brushes.Black, ti(5) - 35, tj(5) - 30)
        g.DrawString("Ｂ", fnt, Brushes.Black, ti(8) - 35, tj(8) - 20)
        g.DrawString("Ｃ", fnt, Brushes.Black, ti(7) + 5, tj(7) - 10)
        g.DrawString("Ｄ", fnt, Brushes.Black, ti(6), tj(6) - 10)
        g.DrawString("Ｅ", fnt, Brushes.Black, ti(1) - 35, tj(1) - 30)
        g.DrawString("Ｆ", fnt, Brushes.Black, ti(4) - 35, tj(4) - 20)
        g.DrawString("Ｇ", fnt, Brushes.Black, ti(3) + 5, tj(3) - 10)
        g.DrawString("Ｈ", fnt, Brushes.Black, ti(2), tj(2) - 10)

        g.DrawLine(hpen, ti(1), tj(1), ti(5), tj(5))
        g.DrawLine(pen2b, ti(2), tj(2), ti(6), tj(6))
        g.DrawLine(pen2b, ti(3), tj(3), ti(7), tj(7))
        g.DrawLine(pen2b, ti(4), tj(4), ti(8), tj(8))
        g.FillEllipse(Brushes.Black, ti(9) - 4, tj(9) - 4, 8, 8)
        g.FillEllipse(Brushes.Black, ti(10) - 4, tj(10) - 4, 8, 8)
        ' Under this projection a sphere's outline is a circle of the same radius, so it is drawn
        ' unrotated around the projected centre.
        g.DrawArc(pen2bh, ti(9) - d, tj(9) - d, 2 * d, 2 * d, 0, 360)
        g.DrawArc(pen2bh, ti(10) - d, tj(10) - d, 2 * d, 2 * d, 0, 360)

        Senatai(ti(5), tj(5), ti(6), tj(6), 10, 2, dd.ToString, True, 2, True)
        Senatai(ti(5), tj(5), ti(8), tj(8), 10, 1, dd3.ToString, True, 2, True)
        Senatai(ti(2), tj(2), ti(6), tj(6), 10, 1, dd2.ToString, True, 2, True)

        ' DF = √(3·dd²), simplified by its largest square factor: dd 12 gives 432 = 144·3, so
        ' 12&3&.
        dr5 = CInt(3 * dd ^ 2)
        dr6 = 1
        For j = 1 To 1000
            If dr5 Mod (j * j) = 0 Then
                dr6 = j
            End If
        Next j
        dr5 = CInt((dr5 / dr6) / dr6)

        If dr6 = 1 Then
            monkotas(6) = "&" & dr5.ToString & "&"
        Else
            monkotas(6) = dr6.ToString & "&" & dr5.ToString & "&"
        End If


        ' Radius (3 − √3)·dd/4: dd is halved up to twice, and ma records the denominator left, 1
        ' or 2, since every possible dd is even. dd 12 → 3 with ma 1 → 9-3&3&. dd 10 → 5 with ma 2
        ' → #15-5√3/2#.
        dr2 = dd
        Dim ma As Integer
        If dr2 Mod 2 = 0 Then
            dr2 = dr2 / 2
            ma = 2

        End If
        If dr2 Mod 2 = 0 Then
            dr2 = dr2 / 2
            ma = 1
        End If
        If ma = 1 Then
            If dr2 = 1 Then
                monkotas(7) = dr2 * 3 & "-&3&"
            Else

                monkotas(7) = dr2 * 3 & "-" & dr2.ToString & "&3&"
            End If
        Else
            If dr2 = 1 Then
                monkotas(7) = "#" & dr2 * 3 & "-" & "√3/" & ma.ToString & "#"
            Else

                ' Concatenating dr2·−1 supplies the minus sign: 15 followed by −5 reads 15-5.
                monkotas(7) = "#" & dr2 * 3 & dr2 * -1 & "√3/" & ma.ToString & "#"
            End If
        End If

        PictureBox1.Image = img
        Dim mon As String

        mon = "　下図の立方体に，半径の等しい球が接し，立方体の異なる三面にそれぞれ接している。対角線DFの長さ,球の半径を求めなさい。"
        gyou2(0, 0, "３．", 20)
        gyou2(25, 0, mon, 19)
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        mon4()
    End Sub

    ''' <summary>
    ''' Problem 4: a cone whose slant is 2 (dr7 1) or 3 (dr7 2) times its base radius, so its
    ''' development has a central angle of 180° or 120°. A lies on one generator and B on the base
    ''' circle opposite it. Sets monkotas 8 (the central angle) and 9 (the shortest path AB on the
    ''' surface).
    ''' </summary>
    Sub mon4()
        Dim ax(10), ay(10), az(10) As Integer
        Dim xx, xn, xx1, xx2 As Integer
        Dim yy, yn, yy1, yy2 As Integer
        Dim zz, zn, zz1, zz2 As Integer
        Dim xx0, yy0, zz0 As Integer
        Dim ti(10), tj(10), tk(10) As Integer
        Dim nx, ny, nz As Integer


        Dim ix(3) As Integer

        Dim mx1, mx2, my1, my2, dd, dr1, dr2 As Integer
        Dim dd2, dd3, dr4 As Integer
        Dim kq(2) As Integer
        monnum = 4
        hpen.DashPattern = New Single() {5, 5, 5, 5}
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3

        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        Dim d, dd4 As Integer
        Dim dr7 As Integer
        ' dr7 1 gives a random radius from 150 to 199 px; dr7 2 fixes it at 120 px.
        If rnd.Next(0, 2) < 1 Then
            dr7 = 1
        Else
            dr7 = 2
        End If
        Select Case rnd.Next(0, 5)
            Case 0
                dr1 = 10
            Case 1
                dr1 = 15
            Case 2
                dr1 = 20
            Case 3
                dr1 = 30
            Case 4
                dr1 = 40
        End Select
        xx0 = 0
        yy0 = 0
        zz0 = 0

        ax(1) = 0
        ay(1) = 0
        az(1) = 0
        If dr7 = 1 Then

            ' Base radius in px; the apex height below is √3·r or √8·r, so the slant is exactly 2r
            ' or 3r.
            ax(5) = rnd.Next(150, 200)

        Else
            ax(5) = 120
        End If
        ay(5) = 0
        az(5) = 0

        ' Points 3 and 6 are the ends of a diameter through the base centre 4, and points 1, 5 and
        ' 4 give the bounding box of the base ellipse.
        ax(3) = 0
        ay(3) = ax(5)
        az(3) = 0

        ax(4) = ax(5)
        ay(4) = ax(5)
        az(4) = 0

        ax(6) = ax(5) * 2
        ay(6) = ax(5)
        az(6) = 0

        ax(7) = ax(5)
        ay(7) = ay(4) * 2
        az(7) = 0

        ax(8) = ax(4)
        ay(8) = ay(4)
        If dr7 = 1 Then
            az(8) = Math.Sqrt(3) * ax(5)
        Else
            az(8) = Math.Sqrt(8) * ax(5)
        End If

        ' A lies dr4/10 of the way up the generator from base point 3 toward apex 8, between 30%
        ' and 70%.
        dr4 = rnd.Next(3, 8)

        ax(2) = ax(5) * dr4 / 10
        ay(2) = ay(4)
        az(2) = az(8) * dr4 / 10

        dd = Senatai(ax(3), ay(3), ax(4), ay(4), dr1, 1, "", False, 1, False)
        If dr7 = 1 Then
            ' Slant L in cm, exactly 2 or 3 times the radius dd.
            dd2 = dd * 2
        Else
            dd2 = dd * 3
        End If

        ' dd3 is A's distance from the base along its generator in cm, rounded on assignment.
        dd3 = dd2 * dr4 / 10

        xx = 80
        yy = 0
        zz = 0

        For j = 1 To 8
            kq = Turn(xx0, yy0, zz0, ax(j), ay(j), az(j), xx, yy, zz)
            ti(j) = kq(1)
            tj(j) = kq(2)
            tk(j) = kq(3)
        Next j

        mx1 = ti(1)
        mx2 = ti(1)

        For j = 2 To 8
            If mx1 < ti(j) Then
                mx1 = ti(j)
            End If
            If mx2 > ti(j) Then
                mx2 = ti(j)
            End If
        Next j

        my1 = tj(1)
        my2 = tj(1)

        For j = 2 To 8
            If my1 < tj(j) Then
                my1 = tj(j)
            End If
            If my2 > tj(j) Then
                my2 = tj(j)
            End If
        Next j

        xx0 = (mx1 + mx2) / 2
        xx0 = 300 - xx0

        yy0 = (my1 + my2) / 2
        yy0 = 300 - yy0

        For j = 1 To 8
            ti(j) = ti(j) + xx0
            tj(j) = tj(j) + yy0

        Next j
        g.DrawLine(pen1b, ti(4), tj(4), ti(8), tj(8))
        ' The front half of the base ellipse is solid and the back half dashed.
        g.DrawArc(pen2b, ti(1), tj(1), 2 * Math.Abs(ti(5) - ti(1)), 2 * Math.Abs(tj(4) - tj(5)), 0, 180)
        g.DrawArc(hpen, ti(1), tj(1), 2 * Math.Abs(ti(5) - ti(1)), 2 * Math.Abs(tj(4) - tj(5)), 180, 180)
        g.FillEllipse(Brushes.Black, ti(4) - 4, tj(4) - 4, 8, 8)
        g.DrawLine(pen2b, ti(3), tj(3), ti(8), tj(8))
        g.DrawLine(pen2b, ti(6), tj(6), ti(8), tj(8))
        g.DrawLine(pen1b, ti(6), tj(6), ti(3), tj(3))
        g.FillEllipse(Brushes.Black, ti(2) - 4, tj(2) - 4, 8, 8)
        g.FillEllipse(Brushes.Black, ti(6) - 4, tj(6) - 4, 8, 8)

        ' A quarter ellipse from A toward B sketches the path over the surface.
        g.DrawArc(pen2b, ti(2), tj(2) - Math.Abs(tj(6) - tj(2)), 2 * Math.Abs(ti(6) - ti(2)), 2 * Math.Abs(tj(6) - tj(2)), 90, 90)

        g.DrawString("Ａ", fnt, Brushes.Black, ti(2) + 5, tj(2) - 15)
        g.DrawString("Ｂ", fnt, Brushes.Black, ti(6), tj(6) - 15)
        Senatai(ti(6), tj(6), ti(8), tj(8), 10, 1, dd2.ToString, True, 2, True)
        Senatai(ti(3), tj(3), ti(4), tj(4), 10, 1, dd.ToString, True, 2, True)
        Senatai(ti(3), tj(3), ti(2), tj(2), dr1, 2, dd3.ToString, True, 2, True)

        If dr7 = 1 Then
            monkotas(8) = 180
            ' In the 180° development, the generators through 3 and 6 are 90° apart, so AB² = L² +
            ' (L − dd3)². For dd 5, L 10, dr4 4: 100 + 36 = 136 = 4·34, giving 2&34&.
            dd4 = CInt(dd2 ^ 2 + (dd2 - dd3) ^ 2)
            dd = 1
            For j = 1 To 500
                If dd4 Mod (j * j) = 0 Then
                    dd = j

                End If
            Next

            dd4 = dd4 / dd / dd
            If dd4 = 1 Then

                monkotas(9) = dd.ToString
            Else
                If dd = 1 Then

                    monkotas(9) = "&" & dd4.ToString & "&"
                Else
                    monkotas(9) = dd.ToString & "&" & dd4.ToString & "&"
                End If

            End If
        Else
            monkotas(8) = 120
            Select Case dr4
                Case 3 To 5
                    ' In the 120° development they are 60° apart. The law of cosines, L² + s² −
                    ' L·s with s = L − dd3, expands to L² + dd3² − L·dd3; both dr4 branches use
                    ' it. For dd 4, L 12, dr4 5: 144 + 36 − 72 = 108, giving 6&3&.
                    dd4 = CInt(dd2 ^ 2 + dd3 ^ 2 - dd2 * dd3)
                    dd = 1
                    For j = 1 To 500
                        If dd4 Mod (j * j) = 0 Then
                            dd = j

                        End If
                    Next

                    dd4 = dd4 / dd / dd
                    If dd4 = 1 Then

                        monkotas(9) = dd.ToString
                    Else
                        If dd = 1 Then

                            monkotas(9) = "&" & dd4.ToString & "&"
                        Else
                            monkotas(9) = dd.ToString & "&" & dd4.ToString & "&"
                        End If

                    End If
                Case 6 To 7
                    dd4 = CInt(dd2 ^ 2 + dd3 ^ 2 - dd2 * dd3)
                    dd = 1
                    For j = 1 To 500
                        If dd4 Mod (j * j) = 0 Then
                            dd = j

                        End If
                    Next

                    dd4 = dd4 / dd / dd
                    If dd4 = 1 Then

                        monkotas(9) = dd.ToString
                    Else
                        If dd = 1 Then

                            monkotas(9) = "&" & dd4.ToString & "&"
                        Else
                            monkotas(9) = dd.ToString & "&" & dd4.ToString & "&"
                        End If

                    End If
            End Select

        End If
        PictureBox1.Image = img
        Dim mon As String

        mon = "　下図の円錐の側面展開図の中心角,円錐側面上のAB間の最短距離を求めなさい。"
        gyou2(0, 0, "４．", 20)
        gyou2(25, 0, mon, 19)
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        mon5()
    End Sub
    ''' <summary>
    ''' Problem 5: rectangle ABCD folded along a crease through C so that D lands on AB at point 6.
    ''' x is the segment from the crease's end 5 on AD down to D. AB/AD = dr8/10, with dr8 from 11
    ''' to 19. Sets monkotas 10.
    ''' </summary>
    Sub mon5()
        Dim ax(6), ay(6) As Integer
        Dim xx, dr8, dr9 As Integer
        Dim kq(2) As Integer
        monnum = 5
        hpen.DashPattern = New Single() {5, 5, 5, 5}
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3

        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        Dim dr7 As Integer
        dr7 = 10
        dr8 = rnd.Next(11, 20)
        ax(1) = 0
        ay(1) = 0

        ax(4) = 0

        Dim dr10 As Integer

        ' AD in px is 200–250 in steps of 10, and each case picks dr10 from the divisors of that
        ' value, so AD in cm, ay(4)/dr10, is whole.
        ay(4) = rnd.Next(20, 26) * 10

        Select Case ay(4)
            Case 200
                Select Case rnd.Next(0, 3)
                    Case 0
                        dr10 = 5
                    Case 1
                        dr10 = 10
                    Case 2
                        dr10 = 20
                End Select
            Case 210
                Select Case rnd.Next(0, 3)
                    Case 0
                        dr10 = 3
                    Case 1
                        dr10 = 7
                    Case 2
                        dr10 = 21
                End Select
            Case 220
                Select Case rnd.Next(0, 2)
                    Case 0
                        dr10 = 11
                    Case 1
                        dr10 = 22
                End Select
            Case 230
                dr10 = 23
            Case 240
                Select Case rnd.Next(0, 5)
                    Case 0
                        dr10 = 4
                    Case 1
                        dr10 = 6
                    Case 2
                        dr10 = 8
                    Case 3
                        dr10 = 12
                    Case 4
                        dr10 = 24
                End Select
            Case 250
                Select Case rnd.Next(0, 3)
                    Case 0
                        dr10 = 5
                    Case 1
                        dr10 = 25
                    Case 2
                        dr10 = 50
                End Select
        End Select

        ' AB in px is AD·k with k = dr8/10.
        ax(2) = ay(4) * dr8 / dr7

        ay(2) = 0

        ax(3) = ax(2)
        ay(3) = ay(4)

        Dim dr11, dr12, dr13, dr14 As Integer
        ' x = AD(k² − k√(k² − 1)). This follows from x² = (AD − x)² + AD'², where AD' = AD(k −
        ' √(k² − 1)), because CD' = CD = AB.
        dr11 = (dr8 ^ 2 - dr8 * Math.Sqrt(dr8 ^ 2 - dr7 ^ 2)) / dr7 / dr7 * ay(4)

        ax(5) = 0
        ay(5) = ay(4) - dr11
        ' D' (point 6) on AB: BD' = √(AB² − BC²), so AD' = AD(k − √(k² − 1)).
        ax(6) = (dr8 - Math.Sqrt(dr8 ^ 2 - dr7 ^ 2)) / dr7 * ay(4)


        dr11 = ax(1)
        dr12 = ax(1)

        For j = 2 To 6
            If dr11 < ax(j) Then
                dr11 = ax(j)
            End If
            If dr12 > ax(j) Then
                dr12 = ax(j)
            End If
        Next

        dr13 = ay(1)
        dr14 = ay(1)

        For j = 2 To 6
            If dr13 < ay(j) Then
                dr13 = ay(j)
            End If
            If dr14 > ay(j) Then
                dr14 = ay(j)
            End If
        Next



        ' The six points' bounding box is centred at (280, 350).
        dr11 = (dr11 + dr12) / 2
        dr11 = 280 - dr11

        dr12 = (dr13 + dr14) / 2
        dr12 = 350 - dr12

        For j = 1 To 6


            ax(j) = ax(j) + dr11
            ay(j) = ay(j) + dr12


        Next

        g.DrawLine(pen2b, ax(1), ay(1), ax(2), ay(2))
        g.DrawLine(pen2b, ax(3), ay(3), ax(2), ay(2))
        g.DrawLine(hpen, ax(3), ay(3), ax(4), ay(4))
        g.DrawLine(pen2b, ax(1), ay(1), ax(5), ay(5))
        g.DrawLine(hpen, ax(5), ay(5), ax(4), ay(4))

        g.DrawString("Ａ", fnt, Brushes.Black, ax(1) - 30, ay(1) - 30)
        g.DrawString("Ｄ", fnt, Brushes.Black, ax(4) - 30, ay(4))
        g.DrawString("Ｂ", fnt, Brushes.Black, ax(2) - 5, ay(2) - 30)
        g.DrawString("Ｃ", fnt, Brushes.Black, ax(3) - 5, ay(3))

        g.DrawLine(pen2b, ax(5), ay(5), ax(6), ay(6))
        g.DrawLine(pen2b, ax(3), ay(3), ax(6), ay(6))
        g.DrawLine(pen2b, ax(3), ay(3), ax(5), ay(5))

        Senatai(ax(5), ay(5), ax(4), ay(4), 10, 1, "x", False, 2, True)

        ' BC in cm is labelled and returned. AB is labelled BC·dr8/10, which is not whole when
        ' that product is not a multiple of 10.
        dr12 = Senatai(ax(3), ay(3), ax(2), ay(2), dr10, 1, "x", True, 1, True)

        Senatai(ax(1), ay(1), ax(2), ay(2), dr10, 2, (dr12 * dr8 / dr7).ToString, True, 2, True)

        ' x = (dr8²·BC − dr8·BC·√(dr8² − 100)) / 100. The root is split into dr9√dr13, then the
        ' three numbers are reduced together. For dr8 15 and BC 20: √125 = 5√5, and 4500, −1500,
        ' 100 reduce by 100 to 45-15&5&.
        dr13 = dr8 ^ 2 - dr7 ^ 2
        dr9 = 1
        For j = 1 To 500
            If dr13 Mod (j * j) = 0 Then
                dr9 = j

            End If
        Next

        dr13 = dr13 / dr9 / dr9

        ' dr14 is the rational part and dr9 the root's coefficient, both scaled by BC; dminx holds
        ' the denominator 100.
        dr14 = dr8 ^ 2 * CInt(dr12)
        dr9 = -1 * dr8 * dr9 * CInt(dr12)

        Dim dminx As Integer = dr7 ^ 2
        Dim dminz As Integer = 1
        For j = 1 To 500
            If dr14 Mod j = 0 And dr9 Mod j = 0 And dminx Mod j = 0 Then
                dminz = j

            End If
        Next

        dr14 = dr14 / dminz
        dr9 = dr9 / dminz
        dminx = dminx / dminz
        ' The denominator is dropped once it has reduced to 1, as in the 45-15&5& example.
        If dminx = 1 Then
            If dr13 = 1 Then
                monkotas(10) = (dr14 + dr9).ToString
            Else
                monkotas(10) = dr14.ToString & dr9.ToString & "&" & dr13.ToString & "&"
            End If
        Else
            If dr13 = 1 Then
                dr14 = dr14 + dr9
                dminz = 1
                For j = 1 To 100
                    If dr14 Mod j = 0 And dminx Mod j = 0 Then
                        dminz = j

                    End If
                Next

                dr14 = dr14 / dminz
                dminx = dminx / dminz

                If dminx = 1 Then
                    monkotas(10) = dr14.ToString
                Else
                    monkotas(10) = "#" & dr14.ToString & "/" & dminx.ToString & "#"
                End If

            Else
                If dr9 = 1 Then

                    monkotas(10) = "#" & dr14.ToString & "-√" & dr13.ToString & "/" & dminx.ToString & "#"
                Else
                    monkotas(10) = "#" & dr14.ToString & dr9.ToString & "√" & dr13.ToString & "/" & dminx.ToString & "#"
                End If

            End If

        End If
        Dim mon As String

        mon = "　下図のように長方形ABCDを点Cを通り頂点Dが辺AB上になるように折り曲げたとき,xの長さを求めなさい。"
        gyou2(0, 0, "５．", 20)
        gyou2(25, 0, mon, 19)

        PictureBox1.Image = img

    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        mon6()
    End Sub

    ''' <summary>
    ''' Problem 6: rectangle ABCD folded along the perpendicular bisector of BD, so that B lands on
    ''' D. x is the distance from D to the crease's end on AB, and y is the crease's length. Sets
    ''' monkotas 11 and 12.
    ''' </summary>
    Sub mon6()
        Dim ax(10), ay(10) As Integer
        Dim xx, dr8, dr9 As Integer
        Dim dr1, dr2, dr3 As Integer
        Dim kq(2) As Integer
        monnum = 6
        hpen.DashPattern = New Single() {5, 5, 5, 5}
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3

        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        Dim dr7 As Integer
        dr7 = 10
        dr8 = rnd.Next(11, 20)
        ax(1) = 0
        ay(1) = 0

        ax(4) = 0

        Dim dr10 As Integer

        ay(4) = rnd.Next(20, 26) * 10

        Select Case ay(4)
            Case 200
                Select Case rnd.Next(0, 3)
                    Case 0
                        dr10 = 5
                    Case 1
                        dr10 = 10
                    Case 2
                        dr10 = 20
                End Select
            Case 210
                Select Case rnd.Next(0, 3)
                    Case 0
                        dr10 = 3
                    Case 1
                        dr10 = 7
                    Case 2
                        dr10 = 21
                End Select
            Case 220
                Select Case rnd.Next(0, 2)
                    Case 0
                        dr10 = 11
                    Case 1
                        dr10 = 22
                End Select
            Case 230
                dr10 = 23
            Case 240
                Select Case rnd.Next(0, 5)
                    Case 0
                        dr10 = 4
                    Case 1
                        dr10 = 6
                    Case 2
                        dr10 = 8
                    Case 3
                        dr10 = 12
                    Case 4
                        dr10 = 24
                End Select
            Case 250
                Select Case rnd.Next(0, 3)
                    Case 0
                        dr10 = 5
                    Case 1
                        dr10 = 25
                    Case 2
                        dr10 = 50
                End Select
        End Select

        ax(2) = ay(4) * dr8 / dr7

        ay(2) = 0

        ax(3) = ax(2)
        ay(3) = ay(4)

        Dim dr11, dr12, dr13, dr14 As Integer
        ' A point on AB equidistant from B and D lies (w² + h²)/(2w) from B, so point 5 is w minus
        ' that distance from A, and point 6 mirrors it on DC.
        dr11 = (ax(2) ^ 2 + ay(4) ^ 2) / 2 / ax(2)
        ax(5) = ax(2) - dr11
        ay(5) = 0
        ax(6) = dr11
        ay(6) = ay(4)

        ' Point 7 is where C lands: h from D along the perpendicular to D→5, because the fold
        ' carries B to D and keeps BC's length and right angle.
        ax(7) = ay(4) * (ay(4) - ay(5)) / Math.Sqrt((ay(5) - ay(4)) ^ 2 + (ax(5) - ax(4)) ^ 2) + ax(4)
        ay(7) = (ax(4) - ax(5)) * (ax(7) - ax(4)) / (ay(5) - ay(4)) + ay(4)

        dr11 = ax(1)
        dr12 = ax(1)

        For j = 2 To 6
            If dr11 < ax(j) Then
                dr11 = ax(j)
            End If
            If dr12 > ax(j) Then
                dr12 = ax(j)
            End If
        Next

        dr13 = ay(1)
        dr14 = ay(1)

        For j = 2 To 6
            If dr13 < ay(j) Then
                dr13 = ay(j)
            End If
            If dr14 > ay(j) Then
                dr14 = ay(j)
            End If
        Next

        dr11 = (dr11 + dr12) / 2
        dr11 = 280 - dr11

        dr12 = (dr13 + dr14) / 2
        dr12 = 320 - dr12

        For j = 1 To 7

            ax(j) = ax(j) + dr11
            ay(j) = ay(j) + dr12

        Next

        g.DrawLine(pen2b, ax(1), ay(1), ax(2), ay(2))
        g.DrawLine(pen2b, ax(3), ay(3), ax(2), ay(2))
        g.DrawLine(pen2b, ax(3), ay(3), ax(4), ay(4))
        g.DrawLine(pen2b, ax(1), ay(1), ax(4), ay(4))
        g.DrawLine(pen2b, ax(5), ay(5), ax(4), ay(4))


        g.DrawString("Ａ", fnt, Brushes.Black, ax(1) - 30, ay(1) - 30)
        g.DrawString("Ｄ", fnt, Brushes.Black, ax(4) - 30, ay(4))
        g.DrawString("Ｂ", fnt, Brushes.Black, ax(2) - 5, ay(2) - 30)
        g.DrawString("Ｃ", fnt, Brushes.Black, ax(3) - 5, ay(3))

        g.DrawLine(pen2b, ax(5), ay(5), ax(6), ay(6))
        g.DrawLine(pen2b, ax(4), ay(4), ax(7), ay(7))
        g.DrawLine(pen2b, ax(6), ay(6), ax(7), ay(7))

        Senatai(ax(5), ay(5), ax(6), ay(6), 10, 2, "y", False, 2, True)
        Senatai(ax(5), ay(5), ax(4), ay(4), 10, 2, "x", False, 2, True)

        dr12 = Senatai(ax(3), ay(3), ax(2), ay(2), dr10, 1, "x", True, 1, True)

        Senatai(ax(1), ay(1), ax(2), ay(2), dr10, 2, (dr12 * dr8 / dr7).ToString, True, 2, True)

        ' When AB is not a whole number of cm (BC 5 cm gives halves), the lengths are taken in
        ' half-cm so that AB stays exact, and dr9 divides both answers back.
        dr9 = 1
        If dr12 * dr8 Mod dr7 <> 0 Then
            dr9 = 2
        End If
        dr12 = dr12 * dr9
        ' With BC as dr12 and AB as dr11, x = (BC² + AB²) / (2·AB), divided by dr9 through the
        ' denominator. For BC 20 and dr8 15: 1300 / 60 gives #65/3#.
        dr11 = (dr12 * dr8 / dr7)
        dr13 = dr12 ^ 2 + dr11 ^ 2
        dr14 = 2 * dr11 * dr9
        dr1 = 1
        For j = 1 To 500
            If dr13 Mod j = 0 And dr14 Mod j = 0 Then
                dr1 = j

            End If
        Next

        dr13 = dr13 / dr1
        dr14 = dr14 / dr1
        If dr14 = 1 Then
            monkotas(11) = dr13.ToString

        Else
            monkotas(11) = "#" & dr13.ToString & "/" & dr14.ToString & "#"
        End If

        ' y² = BC²(AB² + BC²) / AB², so the radicand is (AB² + BC²)² − AB²(AB² + BC²) and the
        ' denominator is AB·dr9. The radicand is of fourth degree, hence the square search up to
        ' 11000. For BC 20, AB 30: 520000 = 200²·13 over 30, giving #20√13/3#.
        dr13 = (dr11 ^ 2 + dr12 ^ 2) ^ 2 - dr11 ^ 2 * (dr11 ^ 2 + dr12 ^ 2)
        dr14 = dr11 * dr9
        dr1 = 1
        For j = 1 To 11000
            If dr13 Mod (j * j) = 0 Then
                dr1 = j

            End If
        Next


        dr2 = dr13 / dr1 / dr1

        dr3 = 1
        For j = 1 To 500
            ' Only the factor taken out of the root (dr1) and the denominator (dr14) are reduced.
            ' The radicand dr2 is already free of square factors.
            If dr1 Mod j = 0 And dr14 Mod j = 0 Then
                dr3 = j

            End If
        Next

        dr1 = dr1 / dr3
        dr14 = dr14 / dr3

        ' y is formatted without a root of 1, a coefficient of 1 or a denominator of 1.
        If dr14 = 1 Then
            If dr2 = 1 Then
                monkotas(12) = dr1.ToString
            Else
                If dr1 = 1 Then
                    monkotas(12) = "&" & dr2.ToString & "&"
                Else
                    monkotas(12) = dr1.ToString & "&" & dr2.ToString & "&"
                End If
            End If
        Else
            If dr2 = 1 Then
                monkotas(12) = "#" & dr1.ToString & "/" & dr14.ToString & "#"
            Else
                If dr1 = 1 Then
                    monkotas(12) = "#" & "√" & dr2.ToString & "/" & dr14.ToString & "#"
                Else
                    monkotas(12) = "#" & dr1.ToString & "√" & dr2.ToString & "/" & dr14.ToString & "#"
                End If
            End If
        End If

        Dim mon As String

        mon = "　下図は長方形ABCDを折り曲げたものである。xとyの長さを求めなさい。"
        gyou2(0, 0, "６．", 20)
        gyou2(25, 0, mon, 19)
        PictureBox1.Image = img
    End Sub

    ''' <summary>
    ''' Writes the answers of the problem named by monnum into img3: a heading, then rows produced
    ''' by gyou23 from monkotas, 40 px apart (60 px before y in problem 6).
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)

        Dim y As Integer

        Select Case monnum
            Case 1
                y = 10
                g3.DrawString("１．", fnt, Brushes.Black, 0, y)

                ' @cm@ followed by ^ or ~ renders as cm² or cm³.
                gyou23(0, y - 13 + 40, "表面積(@cm@^)", 15)
                gyou23(0, y - 13 + 80, monkotas(1), 15)
                gyou23(0, y - 13 + 120, "体積(@cm@~)", 15)
                gyou23(0, y - 13 + 160, monkotas(2), 20)
                gyou23(0, y - 13 + 200, "IC=" & monkotas(3) & "@cm@", 20)
            Case 2
                y = 10
                g3.DrawString("２．", fnt, Brushes.Black, 0, y)

                gyou23(0, y - 13 + 40, "x=" & monkotas(4) & "@cm@", 15)
                gyou23(0, y - 13 + 80, "半径", 15)
                gyou23(0, y - 13 + 120, monkotas(5) & "(@cm@)", 15)
            Case 3
                y = 10
                g3.DrawString("３．", fnt, Brushes.Black, 0, y)

                gyou23(0, y - 13 + 40, "DF=" & monkotas(6) & "@cm@", 15)
                gyou23(0, y - 13 + 80, "半径", 15)
                gyou23(0, y - 13 + 120, monkotas(7) & "(@cm@)", 15)
            Case 4
                y = 10
                g3.DrawString("４．", fnt, Brushes.Black, 0, y)

                gyou23(0, y - 13 + 40, "中心角", 15)
                gyou23(0, y - 13 + 80, monkotas(8) & "°", 15)
                gyou23(0, y - 13 + 120, "AB間の最短距離", 15)
                gyou23(0, y - 13 + 160, monkotas(9) & "@cm@", 15)
            Case 5
                y = 10
                g3.DrawString("５．", fnt, Brushes.Black, 0, y)

                gyou23(0, y - 13 + 40, "x=" & monkotas(10) & "@cm@", 15)

            Case 6
                y = 10
                g3.DrawString("６．", fnt, Brushes.Black, 0, y)

                gyou23(0, y - 13 + 40, "x=" & monkotas(11) & "@cm@", 15)
                gyou23(0, y - 13 + 100, "y=" & monkotas(12) & "@cm@", 15)

        End Select
        PictureBox3.Image = img3
    End Sub

    ''' <summary>
    ''' Builds one sheet of all six problems. Each mon call redraws img, so the image is copied onto
    ''' canvas before the next call. The answer slots do not overlap, so every answer from this
    ''' batch stays stored, and monnum ends at 6.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' Form72 and Form73 are closed before the batch is built and shown again once canvas is
        ' ready.
        Form72.Close()
        Form73.Close()
        Dim y As Integer = 0

        mon1()
        gc.DrawImage(img, 25, y, 600, 600)
        mon4()
        gc.DrawImage(img, 675, y, 600, 600)

        y = 645
        mon2()
        gc.DrawImage(img, 25, y, 600, 600)
        mon5()
        gc.DrawImage(img, 675, y, 600, 600)

        y = 1290
        mon3()
        gc.DrawImage(img, 25, y, 600, 600)
        mon6()
        gc.DrawImage(img, 675, y, 600, 600)

        ' Full-height divider between the two columns.
        gc.DrawLine(pen1b, 650, 0, 650, 1935)

        Form72.PictureBox1.Image = canvas

        Form72.Show()
        Form73.Show()
    End Sub

    ''' <summary>
    ''' Each case closes and then shows the form paired with monnum; problem 4 opens two forms.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Select Case monnum
            Case 1
                Form74.Close()
                Form74.Show()
            Case 2
                Form75.Close()
                Form75.Show()
            Case 3
                Form76.Close()
                Form76.Show()
            Case 4
                Form67.Close()
                Form67.Show()
                Form77.Close()
                Form77.Show()
            Case 5
                Form78.Close()
                Form78.Show()
            Case 6
                Form79.Close()
                Form79.Show()
        End Select
    End Sub

    ''' <summary>
    ''' Closing this form also closes each form listed here.
    ''' </summary>
    Private Sub Form71_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Form72.Close()
        Form73.Close()
        Form74.Close()
        Form75.Close()
        Form76.Close()
        Form67.Close()
        Form77.Close()
        Form78.Close()
        Form79.Close()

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
    ''' Asks for confirmation before copying the displayed figure.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "",
            MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        If (result = DialogResult.Yes) Then
            With PictureBox1
                If Not .Image Is Nothing Then
                    ' With copy set to True, the image stays on the clipboard after the
                    ' application exits.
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
