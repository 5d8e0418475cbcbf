' Generates six randomized geometry problems about circles, tangents, inscribed circles and a cone
' net. Each one draws its figure and its Japanese question onto the shared 600×600 bitmap img
' shown in PictureBox1, and Button7 later renders the matching answer into the small img3 panel
' shown in PictureBox3. Each mon procedure clears img, draws random values until the answer
' simplifies to a small root or fraction, and draws the figure with Senatai, Kakudo, Entyou and
' Kouten. It then stores the answer text in monkotas or monkota and records its number in monnum.
' Question and answer text pass through gyou2 and gyou23, which read an inline markup for roots,
' fractions, superscripts and upright runs. Button7 depends on a mon procedure having run first,
' and Button8 copies each problem out of img before the next mon call overwrites it.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Text

Public Class Form41

    ''' <summary>
    ''' Printable sheet of six figures, two columns of three; only Button8 draws on it, through gc,
    ''' at x 25 or 675 and y 0, 645 or 1290, each cell 600 pixels square.
    ''' </summary>
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)

    ''' <summary>
    ''' Working figure for the current problem. Every mon procedure fills it with white, so what it
    ''' holds lasts only until the next mon call and has to be copied out before then.
    ''' </summary>
    Dim img As New Bitmap(600, 600)
    Dim g As Graphics = Graphics.FromImage(img)

    Dim img2 As New Bitmap(440, 540)
    Dim g2 As Graphics = Graphics.FromImage(img2)

    ''' <summary>
    ''' Answer panel shown in PictureBox3; Button7 redraws it through g3, using gyou23 for text and
    ''' ruto1 for the root-and-fraction answer of problem 5.
    ''' </summary>
    Dim img3 As New Bitmap(180, 282)
    Dim g3 As Graphics = Graphics.FromImage(img3)

    ''' <summary>
    ''' Scratch strip reused by ruto1. It is cleared to white on each call and then copied whole
    ''' onto g3, so its opaque 400×50 area covers anything already drawn under it.
    ''' </summary>
    Dim img4 As New Bitmap(400, 50)
    Dim g4 As Graphics = Graphics.FromImage(img4)

    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)

    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntc As New Font("Times New Roman", 26)
    ''' <summary>
    ''' Italic face for lowercase letters, used by gyou2, gyou23 and the labels so variable names
    ''' such as x stand apart from digits and Japanese text.
    ''' </summary>
    Dim fntcc As New Font("Times New Roman", 23, FontStyle.Italic)
    Dim fntcm As New Font("Times New Roman", 23, FontStyle.Regular)
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    ''' <summary>
    ''' Small face for the superscript 2 and 3 drawn by the ^ and ~ markup.
    ''' </summary>
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)

    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)
    ''' <summary>
    ''' Senatai gives this pen a dash pattern on each call and uses it only for the dimension curve
    ''' it draws.
    ''' </summary>
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)

    ''' <summary>
    ''' One generator shared by every mon procedure, so consecutive calls, as in Button8, draw from
    ''' a single sequence.
    ''' </summary>
    Dim rnd As New Random()

    ''' <summary>
    ''' Integer answer parts for problem 5 only: index 1 is the coefficient, 2 the radicand and 3
    ''' the denominator, passed by Button7 to ruto1 in that order.
    ''' </summary>
    Public monkota(30) As Integer
    ''' <summary>
    ''' Answer strings in gyou23 markup. Indexes 1 to 4 hold problems 1 to 4 and index 5 holds
    ''' problem 6, while problem 5 keeps its answer in monkota.
    ''' </summary>
    Public monkotas(30) As String
    ''' <summary>
    ''' Number of the last generated problem, 1 to 6. It stays 0 until a mon procedure runs, and
    ''' until then Button7 and Button9 draw or open nothing.
    ''' </summary>
    Public monnum As Integer

    ''' <summary>
    ''' Counts the bytes the text needs in Shift_JIS. gyou2 and gyou23 compare this with the
    ''' character count: a one-byte character is set as half width, a two-byte one as full width.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer

        LenB = Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)

    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when it is shorter than iLength; a
    ''' negative iLength makes Substring throw.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) _
            As String


        'キャラクタ数に換算

        If iLength > stTarget.Length Then

            sRight = stTarget
        Else

            sRight = stTarget.Substring((stTarget.Length - iLength))
        End If

    End Function

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when it is shorter than iLength; a
    ''' negative iLength makes Substring throw.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) _
        As String

        'キャラクタ数に換算

        If iLength > stTarget.Length Then

            sLeft = stTarget
        Else

            sLeft = stTarget.Substring(0, iLength)
        End If

    End Function

    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim siz As Integer = 40
        Dim suu As Integer
        Dim ss As Integer
        Dim xxx As Integer
        Dim yyy As Integer
        Dim tate As Integer
        Dim yoko As Integer
        Dim saki As String
        Dim sue As String
        Dim ato As String
        ' Moves the first baseline 12 pixels down; the fraction branch draws its numerator 12
        ' pixels above the baseline, so a fraction on the first line still starts at the given yy.
        yy = 12 + yy
        xxx = 0
        ss = 0
        ' The count is fixed from the starting length and each pass removes one character at its
        ' end. A branch that swallows a whole marked group appends spaces, so the string never
        ' runs empty before the count is used up; the extra spaces fall through to the plain
        ' branch and only advance the pen.
        For i = 1 To st.Length
            ' Lowercase ASCII letters are drawn in the italic face, 6 pixels higher than plain
            ' text, and m and w get a 22-pixel advance instead of 15.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + xxx, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    xxx = xxx + 22
                Else
                    xxx = xxx + 15
                End If
                ss = ss + 1
            Else
                If Strings.Left(st, 1) = "~" Then
                    g.DrawString("3", fntt, Brushes.Black, xx + xxx + 3, yy)
                    xxx = xxx + 12
                    ss = ss + 1
                Else
                    If Strings.Left(st, 1) = "&" Then
                        ' Square root: the opening & is dropped, the content up to the closing &
                        ' becomes sue, and the string is cut so the closing & comes first, to be
                        ' removed with the single character at the end of the pass. The 3 plus
                        ' sue.Length+2 spaces appended cover the characters swallowed here.
                        st = st.Remove(0, 1) + "   "
                        suu = st.IndexOf("&")
                        sue = Strings.Left(st, suu)
                        Dim soto As String = ""
                        For k = 1 To sue.Length + 2
                            soto = soto + " "
                        Next
                        st = st.Remove(0, suu) + soto
                        ' Example &5&: the root sign goes at xxx+3 and the 5 at xxx+22, then xxx
                        ' grows by 16+24 = 40 and the overline covers the last 16 pixels, over the
                        ' 5; ss grows by 2.
                        g.DrawString("√", fnt, Brushes.Black, xx + xxx + 3, yy)
                        g.DrawString(sue, fnt, Brushes.Black, xx + xxx + 3 + 19, yy)
                        xxx = xxx + sue.Length * 16 + 24
                        ss = ss + sue.Length + 1
                        g.DrawLine(pen1b, xx + xxx - sue.Length * 16, yy + 1, xx + xxx, yy + 1)

                    Else
                        If Strings.Left(st, 1) = "@" Then
                            ' Upright run: the content is drawn in fnt at 16 pixels per character,
                            ' which keeps letters such as cm out of the italic branch above. It is
                            ' cut out of the string the same way as the root.
                            st = st.Remove(0, 1) + "   "
                            suu = st.IndexOf("@")
                            sue = Strings.Left(st, suu)
                            Dim soto As String = ""
                            For k = 1 To sue.Length + 2
                                soto = soto + " "
                            Next
                            st = st.Remove(0, suu) + soto
                            g.DrawString(sue, fnt, Brushes.Black, xx + xxx + 3, yy)
                            xxx = xxx + sue.Length * 16
                            ss = ss + sue.Length
                        Else
                            If Strings.Left(st, 1) = "§" Then
                                ' Arc run: cut out and drawn like the upright run, then a flat arc
                                ' 24 pixels wide sweeping 170 degrees is drawn just above the
                                ' middle of the text.
                                st = st.Remove(0, 1) + "   "
                                suu = st.IndexOf("§")
                                sue = Strings.Left(st, suu)
                                Dim soto As String = ""
                                For k = 1 To sue.Length + 2
                                    soto = soto + " "
                                Next
                                st = st.Remove(0, suu) + soto
                                g.DrawString(sue, fnt, Brushes.Black, xx + xxx + 3, yy)
                                xxx = xxx + sue.Length * 16
                                ss = ss + sue.Length
                                g.DrawArc(pen1b, xx + xxx - sue.Length * 8 - 8, yy - 2, 24, 10, 185, 170)

                            Else
                                ' A plus drawn over a minus in one 17-pixel cell gives the
                                ' plus-minus sign; it counts as one column.
                                If Strings.Left(st, 1) = "Æ" Then
                                    g.DrawString("+", fnt, Brushes.Black, xx + xxx + 3, yy - 2)
                                    g.DrawString("-", fnt, Brushes.Black, xx + xxx + 3, yy + 8)
                                    xxx = xxx + 14 + 3
                                    ss = ss + 1
                                Else
                                    If Strings.Left(st, 1) = "^" Then
                                        g.DrawString("2", fntt, Brushes.Black, xx + xxx + 3, yy)
                                        xxx = xxx + 12
                                        ss = ss + 1
                                    Else
                                        If Strings.Left(st, 1) = "#" Then
                                            ' Fraction: saki is the text before the slash and ato
                                            ' the text up to the closing #. Both cuts pad the
                                            ' string, including full-width spaces, so the fixed
                                            ' loop keeps having characters to remove. A numerator
                                            ' of 0 draws a lone 0 and a denominator of 1 draws the
                                            ' numerator inline; otherwise the two parts are
                                            ' stacked around a bar.
                                            st = st.Remove(0, 1) + " "
                                            suu = st.IndexOf("/")
                                            saki = Strings.Left(st, suu)
                                            st = st.Remove(0, suu + 1) + "   　  "
                                            suu = st.IndexOf("#")
                                            ato = Strings.Left(st, suu)
                                            st = st.Remove(0, suu) + "    　 "
                                            If saki = "0" Then
                                                g.DrawString("0", fnt, Brushes.Black, xx + xxx, yy)
                                                xxx = xxx + 15
                                                ss = ss + 1

                                            Else
                                                If ato = "1" Then
                                                    g.DrawString(saki, fnt, Brushes.Black, xx + xxx, yy)
                                                    xxx = xxx + saki.Length * 15
                                                    ss = ss + saki.Length
                                                Else
                                                    If saki.Length < ato.Length Then
                                                        ' Shorter numerator: it moves 7 pixels right for
                                                        ' each character it lacks, so it sits centred over
                                                        ' the denominator, and the bar is sized from the
                                                        ' denominator at 13 pixels per character plus 5,
                                                        ' plus 2.
                                                        tate = (ato.Length - saki.Length) * 7
                                                        g.DrawString(saki, fnt, Brushes.Black, xx + xxx + 5 + tate, yy - 12)
                                                        g.DrawString(ato, fnt, Brushes.Black, xx + xxx + 5, 23 + yy - 12)
                                                        yoko = ato.Length * 13 + 5
                                                        g.DrawLine(pen1b, xx + xxx + 5, 25 + yy - 12, xx + xxx + yoko + 7, 25 + yy - 12)
                                                        xxx = xxx + yoko + 7 + 5
                                                        ss = ss + ato.Length + 1
                                                    Else
                                                        ' Numerator at least as long: it is drawn character
                                                        ' by character so a √ can take a wider cell and
                                                        ' start an overline that runs to the numerator's
                                                        ' end. With a √, yyyy widens the bar by 6 and kou942
                                                        ' moves the denominator 2 pixels right. Example
                                                        ' #12/5#: tate is 7, yoko is 2*13+5 = 31, and xxx
                                                        ' grows by 31+12 = 43 while ss grows by 3.
                                                        tate = (saki.Length - ato.Length) * 7
                                                        Dim xxxx As Integer
                                                        xxxx = xx + xxx + 5
                                                        Dim yyyy As Integer = 0
                                                        Dim sitapen As Integer = 0
                                                        Dim kou94 As Integer = 0
                                                        Dim kou942 As Integer = 0
                                                        For j = 0 To saki.Length - 1
                                                            If saki.Substring(j, 1) = "√" Then
                                                                g.DrawString("√", fnt, Brushes.Black, xxxx, yy - 12)
                                                                sitapen = xxxx + 15 + 5
                                                                xxxx = xxxx + 15 + 2
                                                                yyyy = 6
                                                                kou942 = 2
                                                            Else
                                                                g.DrawString(saki.Substring(j, 1), fnt, Brushes.Black, xxxx, yy - 12)
                                                                xxxx = xxxx + 14
                                                            End If
                                                        Next
                                                        If yyyy = 6 Then
                                                            kou94 = xxxx + 5
                                                            g.DrawLine(pen1b, sitapen, yy - 11, kou94, yy - 11)
                                                        End If
                                                        g.DrawString(ato, fnt, Brushes.Black, xx + xxx + 5 + tate + kou942, 23 + yy - 12)
                                                        yoko = saki.Length * 13 + 5
                                                        g.DrawLine(pen1b, xx + xxx + 5, 25 + yy - 12, xx + xxx + yoko + 7 + yyyy, 25 + yy - 12)
                                                        xxx = xxx + yoko + 7 + 5 + yyyy
                                                        ss = ss + saki.Length + 1
                                                    End If
                                                End If
                                            End If

                                        Else
                                            g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + xxx, yy)
                                            ' Plain character: one Shift_JIS byte advances 14
                                            ' pixels and one column. Two bytes advance 28 pixels
                                            ' and two columns, except the degree sign, which
                                            ' counts two columns but moves only 12 pixels.
                                            If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                xxx = xxx + 14
                                                ss = ss + 1
                                            Else
                                                If Strings.Left(st, 1) = "°" Then
                                                    xxx = xxx + 12
                                                Else
                                                    xxx = xxx + 28
                                                End If
                                                ss = ss + 2
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' Line break test. Example with su = 20: the line breaks after 40 half-width columns
            ' or once the pen passes 540 pixels, whichever comes first.
            If ss >= su * 2 Or xxx > 27 * su Then
                ' The character just drawn is still at position 1, so position 2 is the next one.
                ' A full stop or comma there is drawn at the end of this line instead of opening
                ' the next. Appending a space and removing one character here, before the usual
                ' removal, drops both the drawn character and that punctuation; the added space
                ' covers the extra character swallowed.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + xxx, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                suu = xxx
                ss = 0
                yy = yy + siz
                xxx = 0
            End If
            ' Drops the character just handled; for a marked group this is its closing marker.
            st = st.Remove(0, 1)
        Next
    End Sub

    ''' <summary>
    ''' Same reader, markup and wrap rule as gyou2, but it draws on the answer panel through g3 and
    ''' has no arc run. Plain one-byte characters advance 15 pixels instead of 14, and every
    ''' two-byte character advances 28. A fraction whose numerator is at least as long is drawn as
    ''' one string, so a √ inside it gets no overline.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim siz As Integer = 40
        Dim suu As Integer
        Dim ss As Integer
        Dim xxx As Integer
        Dim yyy As Integer
        Dim tate As Integer
        Dim yoko As Integer
        Dim saki As String
        Dim sue As String
        Dim ato As String
        yy = 12 + yy
        xxx = 0
        ss = 0
        For i = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + xxx, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    xxx = xxx + 22
                Else
                    xxx = xxx + 15
                End If
                ss = ss + 1
            Else
                If Strings.Left(st, 1) = "~" Then
                    g3.DrawString("3", fntt, Brushes.Black, xx + xxx + 3, yy)
                    xxx = xxx + 12
                    ss = ss + 1
                Else
                    If Strings.Left(st, 1) = "&" Then
                        st = st.Remove(0, 1) + "   "
                        suu = st.IndexOf("&")
                        sue = Strings.Left(st, suu)
                        Dim soto As String = ""
                        For k = 1 To sue.Length + 2
                            soto = soto + " "
                        Next
                        st = st.Remove(0, suu) + soto
                        g3.DrawString("√", fnt, Brushes.Black, xx + xxx + 3, yy)
                        g3.DrawString(sue, fnt, Brushes.Black, xx + xxx + 3 + 19, yy)
                        xxx = xxx + sue.Length * 16 + 24
                        ss = ss + sue.Length + 1
                        g3.DrawLine(pen1b, xx + xxx - sue.Length * 16, yy + 1, xx + xxx, yy + 1)

                    Else
                        If Strings.Left(st, 1) = "@" Then
                            st = st.Remove(0, 1) + "   "
                            suu = st.IndexOf("@")
                            sue = Strings.Left(st, suu)
                            Dim soto As String = ""
                            For k = 1 To sue.Length + 2
                                soto = soto + " "
                            Next
                            st = st.Remove(0, suu) + soto
                            g3.DrawString(sue, fnt, Brushes.Black, xx + xxx + 3, yy)
                            xxx = xxx + sue.Length * 16
                            ss = ss + sue.Length
                        Else
                            If Strings.Left(st, 1) = "Æ" Then
                                g3.DrawString("+", fnt, Brushes.Black, xx + xxx + 3, yy - 2)
                                g3.DrawString("-", fnt, Brushes.Black, xx + xxx + 3, yy + 8)
                                xxx = xxx + 14 + 3
                                ss = ss + 1
                            Else
                                If Strings.Left(st, 1) = "^" Then
                                    g3.DrawString("2", fntt, Brushes.Black, xx + xxx + 3, yy)
                                    xxx = xxx + 12
                                    ss = ss + 1
                                Else
                                    If Strings.Left(st, 1) = "#" Then
                                        st = st.Remove(0, 1) + " "
                                        suu = st.IndexOf("/")
                                        saki = Strings.Left(st, suu)
                                        st = st.Remove(0, suu + 1) + "   　  "
                                        suu = st.IndexOf("#")
                                        ato = Strings.Left(st, suu)
                                        st = st.Remove(0, suu) + "    　 "
                                        If saki = "0" Then
                                            g3.DrawString("0", fnt, Brushes.Black, xx + xxx, yy)
                                            xxx = xxx + 15
                                            ss = ss + 1

                                        Else
                                            If ato = "1" Then
                                                g3.DrawString(saki, fnt, Brushes.Black, xx + xxx, yy)
                                                xxx = xxx + saki.Length * 15
                                                ss = ss + saki.Length
                                            Else
                                                If saki.Length < ato.Length Then
                                                    tate = (ato.Length - saki.Length) * 7
                                                    g3.DrawString(saki, fnt, Brushes.Black, xx + xxx + 5 + tate, yy - 12)
                                                    g3.DrawString(ato, fnt, Brushes.Black, xx + xxx + 5, 23 + yy - 12)
                                                    yoko = ato.Length * 13 + 5
                                                    g3.DrawLine(pen1b, xx + xxx + 5, 25 + yy - 12, xx + xxx + yoko + 7, 25 + yy - 12)
                                                    xxx = xxx + yoko + 7 + 5
                                                    ss = ss + ato.Length + 1
                                                Else
                                                    ' Numerator at least as long: here the denominator
                                                    ' is moved right 7 pixels per missing character and
                                                    ' the bar is sized from the numerator.
                                                    tate = (saki.Length - ato.Length) * 7
                                                    g3.DrawString(saki, fnt, Brushes.Black, xx + xxx + 5, yy - 12)
                                                    g3.DrawString(ato, fnt, Brushes.Black, xx + xxx + 5 + tate, 23 + yy - 12)
                                                    yoko = saki.Length * 13 + 5
                                                    g3.DrawLine(pen1b, xx + xxx + 5, 25 + yy - 12, xx + xxx + yoko + 7, 25 + yy - 12)
                                                    xxx = xxx + yoko + 7 + 5
                                                    ss = ss + saki.Length + 1
                                                End If
                                            End If
                                        End If
                                    Else
                                        g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + xxx, yy)
                                        If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                            xxx = xxx + 15
                                            ss = ss + 1
                                        Else
                                            xxx = xxx + 28
                                            ss = ss + 2
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' Button7 passes su = 15, so an answer line breaks after 30 half-width columns or once
            ' the pen passes 405 pixels.
            If ss >= su * 2 Or xxx > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + xxx, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                suu = xxx
                ss = 0
                yy = yy + siz
                xxx = 0
            End If
            st = st.Remove(0, 1)
        Next
    End Sub

    ''' <summary>
    ''' Returns in tyou(1) and tyou(2) the foot of the perpendicular from C to the line through A
    ''' and B. x comes from projecting C onto AB in closed form over the squared length abb, and y
    ''' from the line's slope. So A and B must differ and AB must not be vertical: a zero ax-bx
    ''' gives infinity or NaN, which cannot convert to Integer. kaku 0 only computes, 1 draws C to
    ''' the foot, 2 and 3 add a right-angle mark on either side.
    ''' </summary>
    Function twoone(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal kaku As Integer) As Integer()
        Dim abb As Integer
        Dim aa As Integer
        Dim tyou(2) As Integer
        ' Example A = (0, 0), B = (10, 0), C = (4, 7): abb = 100 and aa = 0 + 0 + 100*4 = 400, so
        ' x = 4, and y = 0*(4-10)/(0-10)+0 = 0.
        abb = (ay - by) ^ 2 + (ax - bx) ^ 2
        aa = (cy - by) * (ay - by) * (ax - bx) + (ay - by) ^ 2 * bx + (ax - bx) ^ 2 * cx
        tyou(1) = aa / abb
        tyou(2) = (ay - by) * (tyou(1) - bx) / (ax - bx) + by
        Select Case kaku
            Case 0
            Case 1
                g.DrawLine(pen2b, cx, cy, tyou(1), tyou(2))
            Case 2
                g.DrawLine(pen2b, cx, cy, tyou(1), tyou(2))
                ' kon is the direction from the foot toward C. The mark's corners lie 20 pixels
                ' along that direction and 20 pixels at +90 degrees, and both are joined to a
                ' point 20*1.41 pixels out at +45 degrees, closing a small square.
                Dim kon As Single = Math.Atan2(cy - tyou(2), cx - tyou(1)) / Math.PI * 180
                Dim hankei As Integer = 20
                Dim ax1 As Integer = tyou(1) + hankei * Math.Cos(kon / 180 * Math.PI)
                Dim ay1 As Integer = tyou(2) + hankei * Math.Sin(kon / 180 * Math.PI)
                Dim sx1 As Integer = hankei * Math.Cos((90 + kon) / 180 * Math.PI)
                Dim sy1 As Integer = hankei * Math.Sin((90 + kon) / 180 * Math.PI)
                sx1 = tyou(1) + sx1
                sy1 = tyou(2) + sy1
                Dim ax2 As Integer = hankei * 1.41 * Math.Cos((kon + 45) / 180 * Math.PI)
                Dim ay2 As Integer = hankei * 1.41 * Math.Sin((kon + 45) / 180 * Math.PI)
                ax2 = tyou(1) + ax2
                ay2 = tyou(2) + ay2
                g.DrawLine(pen1b, ax1, ay1, ax2, ay2)
                g.DrawLine(pen1b, sx1, sy1, ax2, ay2)
            Case 3
                g.DrawLine(pen2b, cx, cy, tyou(1), tyou(2))
                ' Same square on the other side, using -90 and -45 degrees.
                Dim kon As Single = Math.Atan2(cy - tyou(2), cx - tyou(1)) / Math.PI * 180
                Dim hankei As Integer = 20
                Dim ax1 As Integer = tyou(1) + hankei * Math.Cos(kon / 180 * Math.PI)
                Dim ay1 As Integer = tyou(2) + hankei * Math.Sin(kon / 180 * Math.PI)
                Dim sx1 As Integer = hankei * Math.Cos((-90 + kon) / 180 * Math.PI)
                Dim sy1 As Integer = hankei * Math.Sin((-90 + kon) / 180 * Math.PI)
                sx1 = tyou(1) + sx1
                sy1 = tyou(2) + sy1
                Dim ax2 As Integer = hankei * 1.41 * Math.Cos((kon - 45) / 180 * Math.PI)
                Dim ay2 As Integer = hankei * 1.41 * Math.Sin((kon - 45) / 180 * Math.PI)
                ax2 = tyou(1) + ax2
                ay2 = tyou(2) + ay2
                g.DrawLine(pen1b, ax1, ay1, ax2, ay2)
                g.DrawLine(pen1b, sx1, sy1, ax2, ay2)
        End Select
        Return tyou
    End Function

    ''' <summary>
    ''' Draws a curved dimension line from A to B with a label near its middle. The curve runs
    ''' through A, then points at 1/7, 2/7 and 3/7 of the length from each end, then B. Each point
    ''' is turned off the line AB by an angle that grows toward the ends, so the curve bows to one
    ''' side. syurui 1 turns them clockwise on screen, where y grows downward; any other value turns
    ''' them the other way.
    ''' </summary>
    Sub senho3(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, ByVal bai As Integer, ByVal syurui As Integer, ByVal sh As String, ByVal sen As Boolean)
        Dim kon As Single
        Dim kon1 As Single
        Dim kon2 As Single
        kon = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI
        Dim sh1 As String
        Dim sh2 As String

        Dim xx7 As Integer
        Dim xx6 As Integer
        Dim xx5 As Integer
        Dim xx4 As Integer
        Dim xx3 As Integer
        Dim xx2 As Integer
        Dim xx1 As Integer
        Dim bb1 As Integer
        Dim bb2 As Integer
        Dim bb3 As Integer
        Dim bb4 As Integer
        Dim bb5 As Integer
        Dim bb6 As Integer
        Dim bb7 As Integer
        Dim cx1 As Integer
        Dim cy1 As Integer
        Dim cx2 As Integer
        Dim cy2 As Integer

        ' Example: a 140-pixel segment gives dd1 = 20, dd2 = 40 and dd3 = 60, and kon1 =
        ' atan(80/140) is about 29.7 degrees, so the point nearest A is turned about 38.6 degrees.
        ' A longer segment gets a smaller angle and a flatter bow.
        Dim kyori As Integer = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        Dim dd1 As Integer = kyori / 7
        Dim dd2 As Integer = kyori * 2 / 7
        Dim dd3 As Integer = kyori * 3 / 7
        kon1 = Math.Abs(Math.Atan2(80, kyori) * 180 / Math.PI)
        kon2 = Math.Abs(Math.Atan2(110, kyori) * 180 / Math.PI)
        If syurui = 1 Then
            xx7 = ax + dd1 * Math.Cos((kon + kon1 * 1.3) / 180 * Math.PI)
            cy2 = ay + dd1 * Math.Sin((kon + kon1 * 1.3) / 180 * Math.PI)
            xx6 = ax + dd2 * Math.Cos((kon + kon1 * 1.2) / 180 * Math.PI)
            bb2 = ay + dd2 * Math.Sin((kon + kon1 * 1.2) / 180 * Math.PI)
            xx5 = ax + dd3 * Math.Cos((kon + kon1 * 1.0) / 180 * Math.PI)
            bb3 = ay + dd3 * Math.Sin((kon + kon1 * 1.0) / 180 * Math.PI)
            xx4 = bx + dd3 * Math.Cos((180.0 + kon - kon1 * 1.0) / 180 * Math.PI)
            bb4 = by + dd3 * Math.Sin((180.0 + kon - kon1 * 1.0) / 180 * Math.PI)
            xx3 = bx + dd2 * Math.Cos((180.0 + kon - kon1 * 1.2) / 180 * Math.PI)
            bb5 = by + dd2 * Math.Sin((180.0 + kon - kon1 * 1.2) / 180 * Math.PI)
            xx2 = bx + dd1 * Math.Cos((180.0 + kon - kon1 * 1.3) / 180 * Math.PI)
            bb6 = by + dd1 * Math.Sin((180.0 + kon - kon1 * 1.3) / 180 * Math.PI)

            ' The label point is the midpoint of two points turned by the larger angle kon2, so it
            ' sits outside the curve's middle.
            cx1 = ax + dd3 * Math.Cos((kon + kon2 * 1.0) / 180 * Math.PI)
            cy1 = ay + dd3 * Math.Sin((kon + kon2 * 1.0) / 180 * Math.PI)
            cx2 = bx + dd3 * Math.Cos((180.0 + kon - kon2 * 1.0) / 180 * Math.PI)
            bb7 = by + dd3 * Math.Sin((180.0 + kon - kon2 * 1.0) / 180 * Math.PI)

        Else
            xx7 = ax + dd1 * Math.Cos((kon - kon1 * 1.3) / 180 * Math.PI)
            cy2 = ay + dd1 * Math.Sin((kon - kon1 * 1.3) / 180 * Math.PI)
            xx6 = ax + dd2 * Math.Cos((kon - kon1 * 1.2) / 180 * Math.PI)
            bb2 = ay + dd2 * Math.Sin((kon - kon1 * 1.2) / 180 * Math.PI)
            xx5 = ax + dd3 * Math.Cos((kon - kon1 * 1.0) / 180 * Math.PI)
            bb3 = ay + dd3 * Math.Sin((kon - kon1 * 1.0) / 180 * Math.PI)
            xx4 = bx + dd3 * Math.Cos((180.0 + kon + kon1 * 1.0) / 180 * Math.PI)
            bb4 = by + dd3 * Math.Sin((180.0 + kon + kon1 * 1.0) / 180 * Math.PI)
            xx3 = bx + dd2 * Math.Cos((180.0 + kon + kon1 * 1.2) / 180 * Math.PI)
            bb5 = by + dd2 * Math.Sin((180.0 + kon + kon1 * 1.2) / 180 * Math.PI)
            xx2 = bx + dd1 * Math.Cos((180.0 + kon + kon1 * 1.3) / 180 * Math.PI)
            bb6 = by + dd1 * Math.Sin((180.0 + kon + kon1 * 1.3) / 180 * Math.PI)

            cx1 = ax + dd3 * Math.Cos((kon - kon2 * 1.0) / 180 * Math.PI)
            cy1 = ay + dd3 * Math.Sin((kon - kon2 * 1.0) / 180 * Math.PI)
            cx2 = bx + dd3 * Math.Cos((180.0 + kon + kon2 * 1.0) / 180 * Math.PI)
            bb7 = by + dd3 * Math.Sin((180.0 + kon + kon2 * 1.0) / 180 * Math.PI)

        End If
        xx1 = (cx1 + cx2) / 2
        bb1 = (cy1 + bb7) / 2

        sh1 = ""
        ' bai at or below 0 labels with sh. A positive bai labels with the length divided by bai
        ' and rounded, which turns pixels into the drawing's units. sen appends cm. The label is
        ' centred by half its width at 15 pixels per character. Text comparing from a up to { (the
        ' character after z) uses the italic face and sits 8 pixels higher.
        If bai <= 0 Then
            sh2 = sh
            If sen = True Then
                sh1 = "cm"
            End If
            sh2 = sh2 + sh1
            Dim ss1 As Integer = sh2.Length / 2 * 15
            If sh2 >= "a" And sh2 < "{" Then
                g.DrawString(sh2, fntcc, Brushes.Black, xx1 - ss1, bb1 - 20)
            Else
                g.DrawString(sh2, fnt1, Brushes.Black, xx1 - ss1, bb1 - 12)
            End If
        Else
            sh2 = Math.Round(kyori / bai).ToString
            If sen = True Then
                sh1 = "cm"
            End If
            sh2 = sh2 + sh1
            Dim ss1 As Integer = sh2.Length / 2 * 15
            If sh2 >= "a" And sh2 < "{" Then
                g.DrawString(sh2, fntcc, Brushes.Black, xx1 - ss1, bb1 - 20)
            Else
                g.DrawString(sh2, fnt1, Brushes.Black, xx1 - ss1, bb1 - 12)
            End If
        End If

        Dim pp1 As New Point(ax, ay)
        Dim pp2 As New Point(xx7, cy2)
        Dim pp3 As New Point(xx6, bb2)
        Dim pp4 As New Point(xx5, bb3)
        Dim pp5 As New Point(xx4, bb4)
        Dim pp6 As New Point(xx3, bb5)
        Dim pp7 As New Point(xx2, bb6)
        Dim pp8 As New Point(bx, by)
        Dim pp() As Point = {pp1, pp2, pp3, pp4, pp5, pp6, pp7, pp8}
        ' Tension 0.2 keeps the cardinal spline close to straight segments between the eight
        ' points.
        g.DrawCurve(pen1b, pp, 0.2)
    End Sub

    ''' <summary>
    ''' Like senho3, but it also measures, and its bow is dashed and turned further at the ends (1.5
    ''' times kon1). It returns kyori/bai for modori 0 and 1 and the rounded pixel length for 2 and
    ''' 3. With write False nothing is drawn, which lets the mon procedures read lengths in units
    ''' before drawing. The label is sh for modori 0 and 2 and the rounded kyori/bai for 1 and 3;
    ''' modori 2 also accepts a #a/b# fraction.
    ''' </summary>
    Function Senatai(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, ByVal bai As Integer, ByVal syurui As Integer, ByVal sh As String, ByVal sen As Boolean, ByVal modori As Integer, ByVal write As Boolean) As Integer
        npen.DashPattern = {4, 4, 4, 4}
        Dim kon As Single
        Dim kon1 As Single
        Dim kon2 As Single
        kon = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI
        Dim sh1 As String
        Dim sh2 As String

        Dim xx7 As Integer
        Dim xx6 As Integer
        Dim xx5 As Integer
        Dim xx4 As Integer
        Dim xx3 As Integer
        Dim xx2 As Integer
        Dim xx1 As Integer
        Dim bb1 As Integer
        Dim bb2 As Integer
        Dim bb3 As Integer
        Dim bb4 As Integer
        Dim bb5 As Integer
        Dim bb6 As Integer
        Dim bb7 As Integer
        Dim cx1 As Integer
        Dim cy1 As Integer
        Dim cx2 As Integer
        Dim cy2 As Integer

        ' kyori is the pixel distance already rounded to an Integer, and every returned length
        ' comes from it. Example: 137 pixels at bai 12 is 11.42, returned as 11.
        Dim kyori As Integer = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        Dim dd1 As Integer = kyori / 7
        Dim dd2 As Integer = kyori * 2 / 7
        Dim dd3 As Integer = kyori * 3 / 7
        kon1 = Math.Abs(Math.Atan2(80, kyori) * 180 / Math.PI)
        kon2 = Math.Abs(Math.Atan2(110, kyori) * 180 / Math.PI)
        If syurui = 1 Then
            xx7 = ax + dd1 * Math.Cos((kon + kon1 * 1.5) / 180 * Math.PI)
            cy2 = ay + dd1 * Math.Sin((kon + kon1 * 1.5) / 180 * Math.PI)
            xx6 = ax + dd2 * Math.Cos((kon + kon1 * 1.2) / 180 * Math.PI)
            bb2 = ay + dd2 * Math.Sin((kon + kon1 * 1.2) / 180 * Math.PI)
            xx5 = ax + dd3 * Math.Cos((kon + kon1 * 1.0) / 180 * Math.PI)
            bb3 = ay + dd3 * Math.Sin((kon + kon1 * 1.0) / 180 * Math.PI)
            xx4 = bx + dd3 * Math.Cos((180.0 + kon - kon1 * 1.0) / 180 * Math.PI)
            bb4 = by + dd3 * Math.Sin((180.0 + kon - kon1 * 1.0) / 180 * Math.PI)
            xx3 = bx + dd2 * Math.Cos((180.0 + kon - kon1 * 1.2) / 180 * Math.PI)
            bb5 = by + dd2 * Math.Sin((180.0 + kon - kon1 * 1.2) / 180 * Math.PI)
            xx2 = bx + dd1 * Math.Cos((180.0 + kon - kon1 * 1.5) / 180 * Math.PI)
            bb6 = by + dd1 * Math.Sin((180.0 + kon - kon1 * 1.5) / 180 * Math.PI)

            cx1 = ax + dd3 * Math.Cos((kon + kon2 * 1.0) / 180 * Math.PI)
            cy1 = ay + dd3 * Math.Sin((kon + kon2 * 1.0) / 180 * Math.PI)
            cx2 = bx + dd3 * Math.Cos((180.0 + kon - kon2 * 1.0) / 180 * Math.PI)
            bb7 = by + dd3 * Math.Sin((180.0 + kon - kon2 * 1.0) / 180 * Math.PI)

        Else
            xx7 = ax + dd1 * Math.Cos((kon - kon1 * 1.5) / 180 * Math.PI)
            cy2 = ay + dd1 * Math.Sin((kon - kon1 * 1.5) / 180 * Math.PI)
            xx6 = ax + dd2 * Math.Cos((kon - kon1 * 1.2) / 180 * Math.PI)
            bb2 = ay + dd2 * Math.Sin((kon - kon1 * 1.2) / 180 * Math.PI)
            xx5 = ax + dd3 * Math.Cos((kon - kon1 * 1.0) / 180 * Math.PI)
            bb3 = ay + dd3 * Math.Sin((kon - kon1 * 1.0) / 180 * Math.PI)
            xx4 = bx + dd3 * Math.Cos((180.0 + kon + kon1 * 1.0) / 180 * Math.PI)
            bb4 = by + dd3 * Math.Sin((180.0 + kon + kon1 * 1.0) / 180 * Math.PI)
            xx3 = bx + dd2 * Math.Cos((180.0 + kon + kon1 * 1.2) / 180 * Math.PI)
            bb5 = by + dd2 * Math.Sin((180.0 + kon + kon1 * 1.2) / 180 * Math.PI)
            xx2 = bx + dd1 * Math.Cos((180.0 + kon + kon1 * 1.5) / 180 * Math.PI)
            bb6 = by + dd1 * Math.Sin((180.0 + kon + kon1 * 1.5) / 180 * Math.PI)

            cx1 = ax + dd3 * Math.Cos((kon - kon2 * 1.0) / 180 * Math.PI)
            cy1 = ay + dd3 * Math.Sin((kon - kon2 * 1.0) / 180 * Math.PI)
            cx2 = bx + dd3 * Math.Cos((180.0 + kon + kon2 * 1.0) / 180 * Math.PI)
            bb7 = by + dd3 * Math.Sin((180.0 + kon + kon2 * 1.0) / 180 * Math.PI)

        End If
        xx1 = (cx1 + cx2) / 2
        bb1 = (cy1 + bb7) / 2

        sh1 = ""
        Select Case modori
            Case 0
                sh2 = sh
                If sen = True Then
                    sh1 = "cm"
                End If
                sh2 = sh2 + sh1
                Dim ss1 As Integer = sh2.Length / 2 * 15
                Dim xxx0 As Integer
                If write = True Then
                    ' Upright labels are drawn one character at a time in fnt1, 14 pixels each. A
                    ' √ takes 19 and records in xxx where its overline starts; the overline then
                    ' runs to 7 pixels past the last character. Example: for sh = 3√2 the line
                    ' spans the 2. With no √, xxx stays 0 and no line is drawn.
                    If sh >= "a" And sh2 < "{" Then
                        g.DrawString(sh2, fntcc, Brushes.Black, xx1 - ss1, bb1 - 20)
                    Else
                        sh2 = sh
                        Dim xxx As Integer
                        xxx0 = xx1 - ss1
                        Dim yyy As Integer
                        Dim yyy0 As Integer = 0
                        Dim yyy1 As Integer = 0
                        For i = 1 To sh2.Length
                            If Strings.Left(sh2, 1) = "√" Then
                                g.DrawString("√", fnt1, Brushes.Black, xxx0, bb1 - 12)
                                xxx0 = xxx0 + 14 + 5
                                xxx = xxx0

                            Else
                                g.DrawString(Strings.Left(sh2, 1), fnt1, Brushes.Black, xxx0, bb1 - 12)
                                xxx0 = xxx0 + 14

                            End If
                            sh2 = sh2.Substring(1)
                        Next
                        yyy1 = xxx0 + 7
                        If xxx <> 0 Then
                            g.DrawLine(pen2b, xxx, bb1 - 12 + 2, yyy1, bb1 - 12 + 1)
                        End If
                        g.DrawString(sh1, fnt1, Brushes.Black, xxx0 + 5, bb1 - 12)
                    End If
                End If

                ' The Double quotient converts to the Integer result by rounding to the nearest
                ' whole number.
                Senatai = kyori / bai
            Case 1
                sh2 = Math.Round(kyori / bai).ToString
                If sen = True Then
                    sh1 = "cm"
                End If
                sh2 = sh2 + sh1
                Dim ss1 As Integer = sh2.Length / 2 * 15
                If write = True Then
                    If sh2 >= "a" And sh2 < "{" Then
                        g.DrawString(sh2, fntcc, Brushes.Black, xx1 - ss1, bb1 - 20)
                    Else
                        g.DrawString(sh2, fnt1, Brushes.Black, xx1 - ss1, bb1 - 12)
                    End If
                End If
                Senatai = kyori / bai
            Case 2
                sh2 = sh
                If sen = True Then
                    sh1 = "cm"
                End If
                sh2 = sh2 + sh1
                Dim ss1 As Integer = sh2.Length / 2 * 15
                If write = True Then
                    ' Fraction label: parsed and stacked as in gyou2's fraction branch, but in
                    ' fnt1 with a 2-pixel bar, starting half the markup's width left of the label
                    ' point.
                    If Strings.Left(sh2, 1) = "#" Then
                        sh2 = sh
                        Dim sx1 As Integer = xx1 - ss1
                        Dim sy1 As Integer = bb1 - 20 + 11
                        Dim cp As Integer = 0
                        Dim cs As Integer = 0
                        Dim yoko As Integer
                        Dim yyyy As Integer
                        Dim suu As Integer
                        sh2 = sh2.Remove(0, 1) + " "
                        suu = sh2.IndexOf("/")
                        Dim saki As String = Strings.Left(sh2, suu)
                        sh2 = sh2.Remove(0, suu + 1) + "   　  "
                        suu = sh2.IndexOf("#")
                        Dim ato As String = Strings.Left(sh2, suu)
                        sh2 = sh2.Remove(0, suu) + "    　 "
                        If saki = "0" Then
                            g.DrawString("0", fnt1, Brushes.Black, sx1 + cp, sy1)
                            cp = cp + 15
                            cs = cs + 1


                        Else
                            If ato = "1" Then
                                g.DrawString(saki, fnt1, Brushes.Black, sx1 + cp, sy1)
                                cp = cp + saki.Length * 15
                                cs = cs + saki.Length
                            Else
                                ' Shorter numerator: it is centred by 7 pixels per missing
                                ' character, and cp moves past the bar, 12 pixels beyond its sized
                                ' width.
                                If saki.Length < ato.Length Then
                                    Dim tate As Integer = (ato.Length - saki.Length) * 7
                                    g.DrawString(saki, fnt1, Brushes.Black, sx1 + cp + 5 + tate, sy1 - 13)
                                    g.DrawString(ato, fnt1, Brushes.Black, sx1 + cp + 5, 23 + sy1 - 12)
                                    yoko = ato.Length * 13 + 5
                                    g.DrawLine(pen2b, sx1 + cp + 5, 25 + sy1 - 12, sx1 + cp + yoko + 7, 25 + sy1 - 12)
                                    cp = cp + yoko + 7 + 5
                                    cs = cs + ato.Length + 1
                                Else
                                    ' Longer or equal numerator with an optional √, handled as in
                                    ' gyou2: an overline from just after the root sign to the
                                    ' numerator's end, a bar widened by 6 and the denominator
                                    ' moved 2 pixels.
                                    Dim tate As Integer = (saki.Length - ato.Length) * 7
                                    Dim xxxx As Integer
                                    xxxx = sx1 + cp + 5
                                    yyyy = 0
                                    Dim sitapen As Integer = 0
                                    Dim kou94 As Integer = 0
                                    Dim kou942 As Integer = 0
                                    For j = 0 To saki.Length - 1
                                        If saki.Substring(j, 1) = "√" Then
                                            g.DrawString("√", fnt1, Brushes.Black, xxxx, sy1 - 12)
                                            sitapen = xxxx + 15 + 5
                                            xxxx = xxxx + 15 + 2
                                            yyyy = 6
                                            kou942 = 2
                                        Else
                                            g.DrawString(saki.Substring(j, 1), fnt1, Brushes.Black, xxxx, sy1 - 13)
                                            xxxx = xxxx + 14
                                        End If
                                    Next
                                    If yyyy = 6 Then
                                        kou94 = xxxx + 5
                                        g.DrawLine(pen2b, sitapen, sy1 - 10, kou94, sy1 - 10)
                                    End If
                                    g.DrawString(ato, fnt1, Brushes.Black, sx1 + cp + 5 + tate + kou942, 23 + sy1 - 12)
                                    yoko = saki.Length * 13 + 5
                                    g.DrawLine(pen2b, sx1 + cp + 5, 25 + sy1 - 12, sx1 + cp + yoko + 7 + yyyy, 25 + sy1 - 12)
                                End If
                            End If
                        End If
                        If sen = True Then
                            g.DrawString(sh1, fnt1, Brushes.Black, sx1 + cp + yoko + 7 + yyyy + 5, bb1 - 12)
                        End If
                    Else
                        ' Not a fraction: the same italic test and character-by-character √
                        ' drawing as modori 0, then cm after the text when sen is True.
                        Dim xxx0 As Integer
                        If sh >= "a" And sh2 < "{" Then
                            g.DrawString(sh2, fntcc, Brushes.Black, xx1 - ss1, bb1 - 20)
                        Else
                            sh2 = sh
                            Dim xxx As Integer
                            xxx0 = xx1 - ss1
                            Dim yyy As Integer
                            Dim yyy0 As Integer = 0
                            Dim yyy1 As Integer = 0
                            For i = 1 To sh2.Length
                                If Strings.Left(sh2, 1) = "√" Then
                                    g.DrawString("√", fnt1, Brushes.Black, xxx0, bb1 - 12)
                                    xxx0 = xxx0 + 14 + 5
                                    xxx = xxx0

                                Else
                                    g.DrawString(Strings.Left(sh2, 1), fnt1, Brushes.Black, xxx0, bb1 - 12)
                                    xxx0 = xxx0 + 14

                                End If
                                sh2 = sh2.Substring(1)
                            Next
                            yyy1 = xxx0 + 7
                            If xxx <> 0 Then
                                g.DrawLine(pen2b, xxx, bb1 - 12 + 2, yyy1, bb1 - 12 + 1)
                            End If
                        End If
                        If sen = True Then
                            g.DrawString(sh1, fnt1, Brushes.Black, xxx0 + 5, bb1 - 12)

                        End If

                    End If
                End If

                ' modori 2 and 3 return the rounded pixel distance whatever bai is; mon4 uses this
                ' with bai 1 to size its inscribed circle in pixels.
                Senatai = Convert.ToInt32(Math.Round(kyori))
            Case 3
                sh2 = Math.Round(kyori / bai).ToString
                If sen = True Then
                    sh1 = "cm"
                End If
                sh2 = sh2 + sh1
                Dim ss1 As Integer = sh2.Length / 2 * 15
                If write = True Then
                    If sh2 >= "a" And sh2 < "{" Then
                        g.DrawString(sh2, fntcc, Brushes.Black, xx1 - ss1, bb1 - 20)
                    Else
                        g.DrawString(sh2, fnt1, Brushes.Black, xx1 - ss1, bb1 - 12)
                    End If
                End If
                Senatai = Convert.ToInt32(Math.Round(kyori))
        End Select
        ' The curve is drawn after its label, and only when write is True.
        If write = True Then

            Dim pp1 As New Point(ax, ay)
            Dim pp2 As New Point(xx7, cy2)
            Dim pp3 As New Point(xx6, bb2)
            Dim pp4 As New Point(xx5, bb3)
            Dim pp5 As New Point(xx4, bb4)
            Dim pp6 As New Point(xx3, bb5)
            Dim pp7 As New Point(xx2, bb6)
            Dim pp8 As New Point(bx, by)

            Dim pp() As Point = {pp1, pp2, pp3, pp4, pp5, pp6, pp7, pp8}
            g.DrawCurve(npen, pp, 0.2)
        End If
    End Function

    ''' <summary>
    ''' Rotates (xx, yy) about (cx, cy) by an degrees and returns the rounded result in tyou(1) and
    ''' tyou(2). Since screen y grows downward, a positive angle turns clockwise on screen: rotating
    ''' (10, 0) about (0, 0) by 90 gives (0, 10), straight below.
    ''' </summary>
    Function Tenkaiten(ByVal cx As Integer, ByVal cy As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal an As Single) As Integer()
        Dim rad As Single
        Dim ax As Integer
        Dim ay As Integer
        Dim sx As Integer
        Dim sy As Integer
        Dim tyou(2) As Integer
        rad = an / 180 * Math.PI
        sx = xx - cx
        sy = yy - cy
        ax = cx + sx * Math.Cos(rad) - sy * Math.Sin(rad)
        ay = cy + sx * Math.Sin(rad) + sy * Math.Cos(rad)
        tyou(1) = ax
        tyou(2) = ay
        Return tyou
    End Function

    ''' <summary>
    ''' Returns in tyou(1) and tyou(2) where the line through the first two points crosses the line
    ''' through the last two. aa first holds the shared denominator of the closed-form x; for
    ''' parallel lines it is 0 and the quotient cannot be stored in an Integer, so the lines must
    ''' cross. y is read from the first line unless it is vertical, and x is rounded before y is
    ''' computed.
    ''' </summary>
    Function Kouten(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer, ByVal x4 As Integer, ByVal y4 As Integer) As Integer()
        Dim tyou(2) As Integer
        Dim aa As Integer
        Dim bb As Integer
        ' Example (0, 0)-(10, 10) with (0, 10)-(10, 0): aa = 10*10 - (-10)*10 = 200 and bb =
        ' 10*10*10 = 1000, so x = 5 and y = 10*(5-0)/10+0 = 5.
        aa = (y2 - y1) * (x4 - x3) - (y4 - y3) * (x2 - x1)
        bb = (x2 - x1) * (x4 - x3) * (y3 - y1) + (y2 - y1) * (x4 - x3) * x1 - (y4 - y3) * (x2 - x1) * x3
        aa = bb / aa
        If x1 <> x2 Then
            bb = (y2 - y1) * (aa - x1) / (x2 - x1) + y1
        Else
            bb = (y4 - y3) * (aa - x3) / (x4 - x3) + y3
        End If
        tyou(1) = aa
        tyou(2) = bb
        Return tyou
    End Function

    ''' <summary>
    ''' Draws the equal-length mark, two 16-pixel ticks 6 pixels apart across the segment's middle.
    ''' They are laid out horizontally around the midpoint and rotated by the segment's direction
    ''' plus 90 degrees, so they cross the segment with their spacing running along it.
    ''' </summary>
    Sub SenEkigo(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Dim sx(4) As Integer
        Dim sy(4) As Integer
        Dim sx0(4) As Integer
        Dim sy0(4) As Integer
        Dim rr As Integer
        Dim rr1 As Integer
        Dim tenka(2) As Integer
        rr = (x1 + x2) / 2
        rr1 = (y1 + y2) / 2
        Dim kon As Single = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        sx(1) = -8 + rr
        sx(2) = 8 + rr
        sx(3) = -8 + rr
        sx(4) = 8 + rr
        sy(1) = -3 + rr1
        sy(2) = -3 + rr1
        sy(3) = 3 + rr1
        sy(4) = 3 + rr1
        For i = 1 To 4
            tenka = Tenkaiten(rr, rr1, sx(i), sy(i), kon + 90)
            sx0(i) = tenka(1)
            sy0(i) = tenka(2)
        Next
        g.DrawLine(pen2b, sx0(1), sy0(1), sx0(2), sy0(2))
        g.DrawLine(pen2b, sx0(3), sy0(3), sx0(4), sy0(4))
    End Sub
    ''' <summary>
    ''' Equal-arc mark for an arc of radius rr about (cx, cy): two ticks along the radius,
    ''' straddling the arc, laid out at angle 0 and rotated to the middle of an1 and an2.
    ''' </summary>
    Sub KoEkigo(ByVal cx As Integer, ByVal cy As Integer, ByVal rr As Integer, ByVal an1 As Single, ByVal an2 As Single)
        Dim sx(4) As Integer
        Dim sy(4) As Integer
        Dim sx0(4) As Integer
        Dim sy0(4) As Integer
        Dim tenka(2) As Integer
        sx(1) = cx + rr - 8
        sx(2) = cx + rr + 8
        sx(3) = cx + rr - 8
        sx(4) = cx + rr + 8
        sy(1) = cy - 3
        sy(2) = cy - 3
        sy(3) = cy + 3
        sy(4) = cy + 3
        For i = 1 To 4
            tenka = Tenkaiten(cx, cy, sx(i), sy(i), (an1 + an2) / 2)
            sx0(i) = tenka(1)
            sy0(i) = tenka(2)
        Next
        g.DrawLine(pen2b, sx0(1), sy0(1), sx0(2), sy0(2))
        g.DrawLine(pen2b, sx0(3), sy0(3), sx0(4), sy0(4))
    End Sub
    ''' <summary>
    ''' Single-tick form of KoEkigo, placed the same way.
    ''' </summary>
    Sub KoEkigo1(ByVal cx As Integer, ByVal cy As Integer, ByVal rr As Integer, ByVal an1 As Single, ByVal an2 As Single)
        Dim sx(2) As Integer
        Dim sy(2) As Integer
        Dim sx0(2) As Integer
        Dim sy0(2) As Integer
        Dim tenka(2) As Integer
        sx(1) = cx + rr - 8
        sx(2) = cx + rr + 8
        sy(1) = cy
        sy(2) = cy
        For i = 1 To 2
            tenka = Tenkaiten(cx, cy, sx(i), sy(i), (an1 + an2) / 2)
            sx0(i) = tenka(1)
            sy0(i) = tenka(2)
        Next
        g.DrawLine(pen2b, sx0(1), sy0(1), sx0(2), sy0(2))
    End Sub

    ''' <summary>
    ''' Measures the angle at (x2, y2) between the rays to (x1, y1) and (x3, y3), marking it when
    ''' kei is True. ka draws the rays. sen picks the arc: 1 to 4 one arc of that pen width, 5 to 7
    ''' a double arc, 0 none. hyouji picks the label: negative none, 0 arc only, 1 measured degrees,
    ''' 2 st in italic, 3 st with a degree sign, 4 st upright and larger. siti is the arc radius and
    ''' hiti the label's distance along the bisector.
    ''' </summary>
    Function Kakudo(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer,
                    ByVal sen As Integer, ByVal siti As Integer, ByVal hyouji As Integer, ByVal st As String, ByVal hiti As Integer,
                    ByVal ka As Boolean, ByVal kei As Boolean) As Single()
        Dim tyou(4) As Single
        Dim k1 As Single
        Dim k2 As Single

        k1 = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        k2 = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI
        If ka = True Then
            g.DrawLine(pen2b, x2, y2, x1, y1)
            g.DrawLine(pen2b, x2, y2, x3, y3)
        End If

        ' atan2 gives directions from -180 to 180, so their difference can exceed 180; moving k1
        ' by a full turn makes the pair span the smaller angle. Example: k1 = -170 and k2 = 170
        ' differ by 340, so k1 becomes 190 and the arc runs from 170 through 20 degrees.
        If Math.Abs(k2 - k1) > 180 Then
            If k1 + 360 < 360 Then
                k1 = 360 + k1
            Else
                k1 = -360 + k1
            End If
        End If
        Dim k3 As Single
        Dim k4 As Single
        Dim k5 As Single
        ' k3 is the smaller direction and k5 the sweep. GDI+ arcs measure clockwise from the x
        ' axis, the same sense as atan2 on screen coordinates, so the arc starts at k3 and sweeps
        ' k5.
        If k1 > k2 Then
            k4 = k1
            k3 = k2
            k5 = k1 - k2
        Else
            k4 = k2
            k3 = k1
            k5 = k2 - k1
        End If
        Dim st1 As String
        Dim pen5 As Pen = pen1b
        Dim pen6 As Pen = pen1b
        If kei = True Then
            Select Case sen
                Case 1
                    pen5 = pen1b
                Case 2
                    pen5 = pen2b
                Case 3
                    pen5 = pen3b
                Case 4
                    pen5 = pen4b
                Case 5
                    pen5 = pen1b
                    pen6 = pen1b
                Case 6
                    pen5 = pen2b
                    pen6 = pen2b
                Case 7
                    pen5 = pen1b
                    pen6 = pen3b
            End Select
            st1 = st
            Select Case hyouji
                ' A negative hyouji draws neither label nor arc, though ka may already have drawn
                ' the rays.
                Case Is < 0
                Case 0
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            g.DrawArc(pen5, x2 - siti, y2 - siti, siti * 2, siti * 2, k3, k5)
                        Case 5 To 7
                            g.DrawArc(pen5, x2 - siti, y2 - siti, siti * 2, siti * 2, k3, k5)
                            g.DrawArc(pen6, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, k3, k5)
                    End Select
                Case 1
                    ' The rounded measured angle is both the label and the right-angle test, so a
                    ' 90-degree corner has to measure within half a degree after its points were
                    ' rounded to pixels.
                    st1 = Math.Round(Math.Abs(k2 - k1)).ToString
                    If st1 = "90" Then
                        ' Right-angle square: corners at radius siti along both rays and at
                        ' siti*1.42 along the 45-degree line between them, about the diagonal of a
                        ' square with side siti.
                        Dim ax2 As Integer = x2 + siti * Math.Cos((k3) / 180 * Math.PI)
                        Dim ay2 As Integer = y2 + siti * Math.Sin((k3) / 180 * Math.PI)
                        Dim ax3 As Integer = x2 + siti * 1.42 * Math.Cos((k3 + 45) / 180 * Math.PI)
                        Dim ay3 As Integer = y2 + siti * 1.42 * Math.Sin((k3 + 45) / 180 * Math.PI)
                        Dim ax4 As Integer = x2 + siti * Math.Cos((k4) / 180 * Math.PI)
                        Dim ay4 As Integer = y2 + siti * Math.Sin((k4) / 180 * Math.PI)
                        g.DrawLine(pen2b, ax2, ay2, ax3, ay3)
                        g.DrawLine(pen2b, ax4, ay4, ax3, ay3)
                    Else
                        Dim ax1 As Integer = x2 + hiti * Math.Cos(((k3 + k4) / 2) / 180 * Math.PI)
                        Dim ay1 As Integer = y2 + hiti * Math.Sin(((k3 + k4) / 2) / 180 * Math.PI)
                        ' The label goes hiti pixels out along the bisector, moved left by half
                        ' its width at 15 pixels per character.
                        g.DrawString(st1 + "°", fnt1, Brushes.Black, ax1 - st1.Length / 2 * 15, ay1 - 15)
                        Select Case sen
                            Case 0
                            Case 1 To 4
                                g.DrawArc(pen5, x2 - siti, y2 - siti, siti * 2, siti * 2, k3, k5)
                            Case 5 To 7
                                g.DrawArc(pen5, x2 - siti, y2 - siti, siti * 2, siti * 2, k3, k5)
                                g.DrawArc(pen6, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, k3, k5)
                        End Select
                    End If
                Case 2
                    Dim ax1 As Integer = x2 + hiti * Math.Cos(((k3 + k4) / 2) / 180 * Math.PI)
                    Dim ay1 As Integer = y2 + hiti * Math.Sin(((k3 + k4) / 2) / 180 * Math.PI)
                    g.DrawString(st1, fntcc, Brushes.Black, ax1 - st1.Length / 2 * 15 - 5, ay1 - 20)
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            g.DrawArc(pen5, x2 - siti, y2 - siti, siti * 2, siti * 2, k3, k5)
                        Case 5 To 7
                            g.DrawArc(pen5, x2 - siti, y2 - siti, siti * 2, siti * 2, k3, k5)
                            g.DrawArc(pen6, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, k3, k5)
                    End Select
                Case 3
                    ' hyouji 3 shows st instead of the measured value but keeps the same test on
                    ' it, so passing 90 as st gives the square mark.
                    st1 = st
                    If st1 = "90" Then
                        Dim ax2 As Integer = x2 + siti * Math.Cos((k3) / 180 * Math.PI)
                        Dim ay2 As Integer = y2 + siti * Math.Sin((k3) / 180 * Math.PI)
                        Dim ax3 As Integer = x2 + siti * 1.42 * Math.Cos((k3 + 45) / 180 * Math.PI)
                        Dim ay3 As Integer = y2 + siti * 1.42 * Math.Sin((k3 + 45) / 180 * Math.PI)
                        Dim ax4 As Integer = x2 + siti * Math.Cos((k4) / 180 * Math.PI)
                        Dim ay4 As Integer = y2 + siti * Math.Sin((k4) / 180 * Math.PI)
                        g.DrawLine(pen2b, ax2, ay2, ax3, ay3)
                        g.DrawLine(pen2b, ax4, ay4, ax3, ay3)
                    Else
                        Dim ax1 As Integer = x2 + hiti * Math.Cos(((k3 + k4) / 2) / 180 * Math.PI)
                        Dim ay1 As Integer = y2 + hiti * Math.Sin(((k3 + k4) / 2) / 180 * Math.PI)
                        g.DrawString(st1 + "°", fnt1, Brushes.Black, ax1 - st1.Length / 2 * 15, ay1 - 15)
                        Select Case sen
                            Case 0
                            Case 1 To 4
                                g.DrawArc(pen5, x2 - siti, y2 - siti, siti * 2, siti * 2, k3, k5)
                            Case 5 To 7
                                g.DrawArc(pen5, x2 - siti, y2 - siti, siti * 2, siti * 2, k3, k5)
                                g.DrawArc(pen6, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, k3, k5)
                        End Select

                    End If
                Case 4
                    st1 = st
                    Dim ax1 As Integer = x2 + hiti * Math.Cos(((k3 + k4) / 2) / 180 * Math.PI)
                    Dim ay1 As Integer = y2 + hiti * Math.Sin(((k3 + k4) / 2) / 180 * Math.PI)
                    ' hyouji 4 sets st in the larger upright face, its top at the bisector point
                    ' rather than above it.
                    g.DrawString(st1, fntc, Brushes.Black, ax1 - st1.Length / 2 * 15 - 10, ay1)
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            g.DrawArc(pen5, x2 - siti, y2 - siti, siti * 2, siti * 2, k3, k5)
                        Case 5 To 7
                            g.DrawArc(pen5, x2 - siti, y2 - siti, siti * 2, siti * 2, k3, k5)
                            g.DrawArc(pen6, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, k3, k5)
                    End Select

            End Select
        End If
        ' tyou(1) may be k1 moved by 360, and tyou(3) keeps its sign, so tyou(1) + tyou(3)/2 is
        ' the bisector direction; mon5 uses it to find its incentre.
        tyou(1) = k1
        tyou(2) = k2
        tyou(3) = k2 - k1
        tyou(4) = Math.Round(Math.Abs(k2 - k1))
        Return tyou
    End Function

    ''' <summary>
    ''' Returns the point dd pixels beyond (x2, y2) on the line from (x1, y1), continuing away from
    ''' the first point. k is the direction from the second point back to the first, and the signs
    ''' in the two formulas turn it round. Example: (0, 0) and (10, 0) give k = 180 and the result
    ''' (10+dd, 0).
    ''' </summary>
    Function Entyou(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal dd As Integer) As Integer()

        Dim tyou(2) As Integer
        Dim k1, k2, k3, k4 As Integer
        Dim k As Single
        k = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        k1 = x2 + dd * Math.Cos((180 - k) / 180 * Math.PI)
        k2 = y2 - dd * Math.Sin((180 - k) / 180 * Math.PI)
        tyou(1) = k1
        tyou(2) = k2
        Return tyou
    End Function

    ''' <summary>
    ''' Draws bb ± soto√naka over sita into img4, copies the strip onto the answer panel at (xx, yy)
    ''' and returns the drawn width in pixels so the caller can continue after it. fugo 0 is no
    ''' sign, 1 plus, 2 minus, 3 plus-minus. A coefficient of 1 is left out, and a denominator other
    ''' than 1 stacks the expression over a bar.
    ''' </summary>
    Function ruto1(ByVal xx As Integer, ByVal yy As Integer, ByVal bb As Integer, ByVal fugo As Integer, ByVal soto As Integer, ByVal naka As Integer, ByVal sita As Integer) As Integer
        ' The strip is reused between calls, so it is cleared first.
        g4.FillRectangle(Brushes.White, 0, 0, 400, 50)
        Dim soto1 As String
        soto1 = soto.ToString
        Dim naka1, sita1, sou As String
        Dim xx1 As Integer = 0
        Dim xx2 As Integer
        ' A radicand of 1 leaves no root, so soto is added to or subtracted from bb and bb/sita is
        ' reduced; soto is then 0, which skips the root parts. Example from problem 5: bb 0, fugo
        ' 0, soto 4, naka 1 and sita 1 give bb 4, drawn as the single number 4.
        If naka = 1 Then
            Select Case fugo
                Case 0, 1
                    bb = bb + soto
                Case 2
                    bb = bb - soto
            End Select
            Dim bbb As Integer = 1
            ' Keeps the largest k up to 100 that divides both, found by trial. Example: bb 6 and
            ' sita 4 give 2, so 3/2. When bb is 0, every k divides it, so sita is divided by its
            ' largest divisor up to 100, becoming 1 when sita is at most 100.
            For kk = 1 To 100
                If bb Mod kk = 0 And sita Mod kk = 0 Then
                    bbb = kk
                End If
            Next
            bb = bb / bbb
            sita = sita / bbb
            If bb = 0 Then
                sou = ""
            Else
                sou = bb.ToString

            End If
            soto = 0
        End If

        If bb = 0 Then
            sou = ""
        Else
            sou = bb.ToString

        End If
        naka1 = naka.ToString
        sita1 = sita.ToString
        ' Denominator 1: everything goes on one line at y 13, 14 pixels per character. With soto 0
        ' only the integer part is drawn; otherwise the sign, the coefficient unless it is 1, the
        ' root sign and the radicand with its overline follow in turn.
        If sita = 1 Then
            g4.DrawString(sou, fnt, Brushes.Black, 0, 13)
            xx1 = sou.Length * 14
            If soto = 0 Then
                Select Case fugo
                    Case 0
                    Case 1
                        xx1 = sou.Length * 14
                    Case 2
                        xx1 = sou.Length * 14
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
                        ' Plus-minus: a plus 3 pixels above and a minus 6 pixels below the line's
                        ' normal top, in one cell.
                        g4.DrawString("+", fnt, Brushes.Black, xx1, 10)
                        g4.DrawString("-", fnt, Brushes.Black, xx1, 19)
                        xx1 = xx1 + 14
                End Select
                If soto = 1 Then
                    soto1 = ""
                Else
                    soto1 = soto.ToString
                    g4.DrawString(soto1, fnt, Brushes.Black, xx1, 13)
                    xx1 = xx1 + soto1.Length * 14

                End If
                g4.DrawString("√", fnt, Brushes.Black, xx1, 13)
                xx1 = xx1 + 17
                g4.DrawString(naka1, fnt, Brushes.Black, xx1, 13)
                g4.DrawLine(pen1b, xx1 + 5, 14, xx1 + naka1.Length * 14 + 5, 14)
                xx1 = xx1 + naka1.Length * 14 + 5

            End If
        Else
            ' Denominator above 1. A plain fraction centres the shorter of numerator and
            ' denominator by 7 pixels per missing character and sizes the bar from the longer.
            ' With a root term the numerator row is built at y 0, the bar spans all of it, and the
            ' denominator is centred under the bar.
            If soto = 0 Then
                If sou.Length <= sita1.Length Then
                    g4.DrawString(sita1, fnt, Brushes.Black, 0, 25)
                    xx2 = (sita1.Length - sou.Length) * 7
                    g4.DrawString(sou, fnt, Brushes.Black, xx2, 0)
                    g4.DrawLine(pen1b, 3, 26, sita1.Length * 14 + 3, 26)
                    xx1 = sita1.Length * 14 + 1
                Else
                    xx2 = (sou.Length - sita1.Length) * 7
                    g4.DrawString(sou, fnt, Brushes.Black, 0, 0)
                    g4.DrawString(sita1, fnt, Brushes.Black, xx2, 25)
                    g4.DrawLine(pen1b, 3, 26, sou.Length * 14 + 3, 26)
                    xx1 = sou.Length * 14 + 1
                End If
            Else
                g4.DrawString(sou, fnt, Brushes.Black, 0, 0)
                xx1 = sou.Length * 14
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
                    soto1 = ""
                Else
                    soto1 = soto.ToString
                    g4.DrawString(soto1, fnt, Brushes.Black, xx1, 0)
                    xx1 = xx1 + soto1.Length * 14

                End If
                g4.DrawString("√", fnt, Brushes.Black, xx1, 0)
                xx1 = xx1 + 17
                g4.DrawString(naka1, fnt, Brushes.Black, xx1, 0)
                g4.DrawLine(pen1b, xx1 + 5, 1, xx1 + naka1.Length * 14 + 5, 1)
                g4.DrawLine(pen1b, 3, 26, xx1 + naka1.Length * 14 + 5 + 2, 26)
                ' Half of the bar length left over beside the denominator's width, so the
                ' denominator sits under the bar's middle.
                xx2 = (xx1 + naka1.Length * 14 + 5 + 2 - 3 - sita1.Length * 14) / 2
                g4.DrawString(sita1, fnt, Brushes.Black, xx2, 25)
                xx1 = xx1 + naka1.Length * 14 + 7

            End If
        End If
        ' No integer part, no sign and nothing else left, so the original soto text, still in
        ' soto1, is drawn alone.
        If bb = 0 And fugo = 0 And naka = 1 And sita = 1 Then
            g4.DrawString(soto1, fnt, Brushes.Black, 0, 13)
            xx1 = soto1.Length * 14
        End If
        ' The whole 400×50 strip, white background included, is copied, so anything already on g3
        ' in that area is covered; Button7 draws the trailing cm only after this returns.
        g3.DrawImage(img4, xx, yy, 400, 50)


        Return xx1
    End Function

    ''' <summary>
    ''' Opens the form for the last generated problem; problems 1 and 3 both open Form44, and monnum
    ''' 0 opens nothing. Close before Show discards an open copy of the default form, so Show
    ''' presents a new one.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Select Case monnum
            Case 1
                Form44.Close()
                Form44.Show()
            Case 2
                Form45.Close()
                Form45.Show()
            Case 3
                Form44.Close()
                Form44.Show()
            Case 4
                Form46.Close()
                Form46.Show()
            Case 5
                Form47.Close()
                Form47.Show()
            Case 6
                Form48.Close()
                Form48.Show()

        End Select
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        mon1()
    End Sub
    ''' <summary>
    ''' Problem 1: two tangents from an outside point P to a circle with centre O. The figure labels
    ''' the radius and a tangent length, and x is OP. Values are redrawn until x reduces to a whole
    ''' number or a root whose radicand is at most 50.
    ''' </summary>
    Sub mon1()
        Dim r As Integer
        Dim r1 As Integer
        Dim r2 As Integer
        Dim x(6) As Integer
        Dim y(6) As Integer
        Dim th(6) As Integer
        Dim sx(7) As Integer
        Dim s0, k0, k1, x1 As Integer
        Dim tenka(2) As Integer
        Dim kk1(4) As Single
        Dim kk2(4) As Single

        monnum = 1
        ' Clears the answer panel, the size of PictureBox3, so the previous answer does not stay
        ' beside a new figure.
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        x1 = 200
        r1 = 300

        Do
            ' k0 is the scale in pixels per unit; each length shown is the pixel length divided by
            ' k0 and rounded.
            Select Case rnd.Next(0, 3)
                Case 0
                    k0 = 10
                Case 1
                    k0 = 12
                Case 2
                    k0 = 15
            End Select

            r = rnd.Next(100, 150)
            th(1) = rnd.Next(60, 70)
            ' th(2) = -th(1) mirrors the two tangent points about the horizontal line through O.
            th(2) = -th(1)
            For i = 1 To 2
                x(i) = x1 + r * Math.Cos(th(i) / 180 * Math.PI)
                y(i) = r1 + r * Math.Sin(th(i) / 180 * Math.PI)
            Next
            ' P lies on that horizontal where the tangent at the first point meets it.
            ' Perpendicularity of tangent and radius gives x(3) = x(1) + (y(1)-r1)^2/(x(1)-x1).
            x(3) = (y(1) - r1) ^ 2 / (x(1) - x1) + x(1)
            y(3) = r1

            ' Lengths in units, measured without drawing: sx(1) is the tangent, sx(2) is OP and
            ' sx(4) the radius. x comes from the rounded radius and tangent by Pythagoras, not
            ' from sx(2), so it agrees with the numbers printed on the figure.
            sx(1) = Senatai(x(1), y(1), x(3), y(3), k0, 2, "", True, 1, False)
            sx(2) = Senatai(x1, r1, x(3), y(3), k0, 2, "", True, 1, False)
            sx(4) = Senatai(x1, r1, x(1), y(1), k0, 2, "", True, 1, False)
            sx(3) = sx(4) ^ 2 + sx(1) ^ 2

            ' s0 ends as the largest i up to 1000 whose square divides sx(3), so sx(3) = s0^2*k1.
            ' Example: radius 10 and tangent 20 give 500 = 10^2*5, so s0 = 10, k1 = 5 and the
            ' answer is 10√5.
            s0 = 1
            For i = 1 To 1000
                If sx(3) Mod (i * i) = 0 Then
                    s0 = i
                End If
            Next
            k1 = sx(3) / s0 / s0
        Loop While k1 > 50

        g.DrawArc(pen2b, x1 - r, r1 - r, 2 * r, 2 * r, 0, 360)
        g.FillEllipse(Brushes.Black, x1 - 4, r1 - 4, 8, 8)
        g.DrawString("O", fntcm, Brushes.Black, x1 - 40, r1 - 25)

        ' Both tangent lines are drawn from P through their tangent points and 80 pixels beyond.
        tenka = Entyou(x(3), y(3), x(1), y(1), 80)
        x(4) = tenka(1)
        y(4) = tenka(2)
        tenka = Entyou(x(3), y(3), x(2), y(2), 80)
        x(5) = tenka(1)
        y(5) = tenka(2)


        g.DrawLine(pen2b, x(3), y(3), x(4), y(4))
        g.DrawLine(pen2b, x(5), y(5), x(3), y(3))

        g.DrawLine(pen2b, x(1), y(1), x1, r1)
        g.DrawLine(pen2b, x(2), y(2), x1, r1)
        g.DrawLine(pen2b, x(3), y(3), x1, r1)

        ' Right-angle marks at both tangent points, between radius and tangent; the measured angle
        ' has to round to 90 for the square to show.
        Kakudo(x1, r1, x(1), y(1), x(3), y(3), 2, 15, 1, "x", 50, False, True)
        Kakudo(x1, r1, x(2), y(2), x(3), y(3), 2, 15, 1, "x", 50, False, True)

        ' Labels: OP as x with no unit, then the radius and tangent length on the second tangent
        ' point's side, which has the same lengths by symmetry.
        Senatai(x1, r1, x(3), y(3), k0, 1, "x", False, 2, True)
        Senatai(x(2), y(2), x1, r1, k0, 1, sx(4).ToString, True, 2, True)
        Senatai(x(2), y(2), x(3), y(3), k0, 2, sx(1).ToString, True, 2, True)

        ' Answer in gyou23 markup: the number alone when k1 is 1, otherwise &k1& for the root,
        ' preceded by s0 unless s0 is 1.
        If k1 = 1 Then
            monkotas(1) = s0.ToString
        Else
            If s0 = 1 Then
                monkotas(1) = "&" & k1.ToString & "&"
            Else
                monkotas(1) = s0.ToString & "&" & k1.ToString & "&"
            End If

        End If
        PictureBox1.Image = img

        Dim st1 As String = "１．下図のxの長さを求めなさい。"
        ' The question is drawn onto the same bitmap at its top-left, after the figure, so the
        ' question and the figure travel together when Button8 copies img.
        gyou2(0, 0, st1, 20)


    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        mon2()
    End Sub
    ''' <summary>
    ''' Problem 2: a chord AB in a circle with centre O and radius 200 pixels. The figure labels the
    ''' radius and the distance from O to the chord, and x is the chord. A and B mirror each other
    ''' about the vertical through O, so the chord is horizontal and its midpoint M takes A's y and
    ''' O's x.
    ''' </summary>
    Sub mon2()
        Dim r As Integer
        Dim r1 As Integer
        Dim r2 As Integer
        Dim x(6) As Integer
        Dim y(6) As Integer
        Dim th(6) As Integer
        Dim sx(6) As Integer
        Dim s0, k0, k1, x1, y1 As Integer

        monnum = 2
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        x1 = 300
        r1 = 300
        r2 = 200
        Dim kmin As Integer
        ' Half the time kmin is 1, and the loop then ends only when the half chord is a whole
        ' number; otherwise any radicand up to 50 is accepted.
        If rnd.Next(0, 2) < 1 Then
            kmin = 1
        Else
            kmin = 50
        End If

        Do
            Select Case rnd.Next(0, 5)
                Case 0
                    k0 = 8
                Case 1
                    k0 = 10
                Case 2
                    k0 = 12
                Case 3
                    k0 = 15
                Case 4
                    k0 = 20
            End Select


            th(1) = rnd.Next(20, 70)
            th(2) = 180 - th(1)
            For i = 1 To 2
                x(i) = x1 + r2 * Math.Cos(th(i) / 180 * Math.PI)
                y(i) = r1 + r2 * Math.Sin(th(i) / 180 * Math.PI)
            Next
            x(3) = x1
            y(3) = y(1)

            sx(1) = Senatai(x1, r1, x(1), y(1), k0, 1, "", False, 1, False)
            sx(2) = Senatai(x1, r1, x(3), y(3), k0, 1, "", False, 1, False)

            ' Half chord squared by Pythagoras; the chord is twice its root, hence the doubled s0.
            ' Example: radius 13 and distance 5 give 169-25 = 144 = 12^2, so s0 = 12, k1 = 1 and
            ' the answer is 24.
            sx(3) = sx(1) ^ 2 - sx(2) ^ 2

            s0 = 1
            For i = 1 To 1000
                If sx(3) Mod (i * i) = 0 Then
                    s0 = i
                End If
            Next
            k1 = sx(3) / s0 / s0
        Loop While k1 > kmin

        g.DrawLine(pen2b, x1, r1, x(1), y(1))
        g.DrawLine(pen2b, x1, r1, x(2), y(2))
        g.DrawLine(pen2b, x1, r1, x(3), y(3))

        g.DrawLine(pen2b, x(2), y(2), x(1), y(1))

        g.DrawArc(pen2b, x1 - r2, r1 - r2, 2 * r2, 2 * r2, 0, 360)
        g.FillEllipse(Brushes.Black, x1 - 4, r1 - 4, 8, 8)
        g.DrawString("O", fntcm, Brushes.Black, x1 - 15, r1 - 45)

        ' Right-angle mark at M, between O and B.
        Kakudo(x1, r1, x(3), y(3), x(2), y(2), 2, 15, 1, "x", 50, False, True)

        Senatai(x1, r1, x(2), y(2), k0, 1, sx(1).ToString, True, 2, True)
        Senatai(x1, r1, x(3), y(3), k0, 2, sx(2).ToString, True, 2, True)
        Senatai(x(2), y(2), x(1), y(1), k0, 1, "x", False, 2, True)


        ' Same markup as problem 1 with the coefficient doubled; when s0 is 1 the text becomes
        ' 2&k1&.
        If k1 = 1 Then
            monkotas(2) = (s0 * 2).ToString
        Else
            If s0 = 1 Then
                monkotas(2) = "2&" & k1.ToString & "&"
            Else
                monkotas(2) = (s0 * 2).ToString & "&" & k1.ToString & "&"
            End If

        End If
        PictureBox1.Image = img

        Dim st1 As String = "２．下図のxの長さを求めなさい。"
        gyou2(0, 0, st1, 20)


    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        mon3()
    End Sub
    ''' <summary>
    ''' Problem 3: a circle with horizontal diameter AB, tangents at both ends, and a third tangent
    ''' at C on the upper arc meeting them at D and E. The figure labels AD and BE, and x is the
    ''' diameter. D and E lie on the vertical lines x1 ± r2, where the tangent at C, perpendicular
    ''' to OC, crosses them.
    ''' </summary>
    Sub mon3()
        Dim r As Integer
        Dim r1 As Integer
        Dim r2 As Integer
        Dim x(6) As Integer
        Dim y(6) As Integer
        Dim th(6) As Integer
        Dim sx(6) As Integer
        Dim s0, k0, k1, x1, y1 As Integer

        monnum = 3
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        x1 = 300
        r1 = 380
        r2 = 140

        Do
            Select Case rnd.Next(0, 5)
                Case 0
                    k0 = 8
                Case 1
                    k0 = 10
                Case 2
                    k0 = 12
                Case 3
                    k0 = 15
                Case 4
                    k0 = 20
            End Select


            th(1) = 0
            th(2) = 180
            th(3) = rnd.Next(275, 310)
            For i = 1 To 3
                x(i) = x1 + r2 * Math.Cos(th(i) / 180 * Math.PI)
                y(i) = r1 + r2 * Math.Sin(th(i) / 180 * Math.PI)
            Next
            x(4) = x1 + r2
            ' Tangent at C solved for y at x = x1 + r2: y = y(3) + (x(3)-x1)*(x-x(3))/(r1-y(3)).
            ' C's angle range keeps it well above O, so r1-y(3) is never 0.
            y(4) = (x(3) - x1) * (x1 + r2 - x(3)) / (r1 - y(3)) + y(3)

            x(5) = x1 - r2
            y(5) = (x(3) - x1) * (x1 - r2 - x(3)) / (r1 - y(3)) + y(3)

            sx(1) = Senatai(x(1), y(1), x(4), y(4), k0, 1, "", False, 1, False)
            sx(2) = Senatai(x(2), y(2), x(5), y(5), k0, 1, "", False, 1, False)
            sx(3) = Senatai(x(1), y(1), x(2), y(2), k0, 1, "", False, 1, False)
            ' Tangent segments from one outside point are equal, so DE = AD + BE, and a
            ' perpendicular between the tangents gives AB^2 = DE^2 - (BE-AD)^2 = 4*AD*BE. Example:
            ' AD 4 and BE 9 give 169-25 = 144, so the diameter is 12.
            sx(4) = (sx(1) + sx(2)) ^ 2 - (sx(2) - sx(1)) ^ 2


            s0 = 1
            For i = 1 To 1000
                If sx(4) Mod (i * i) = 0 Then
                    s0 = i
                End If
            Next
            k1 = sx(4) / s0 / s0

        Loop While k1 > 50

        g.DrawArc(pen2b, x1 - r2, r1 - r2, 2 * r2, 2 * r2, 0, 360)
        g.FillEllipse(Brushes.Black, x1 - 4, r1 - 4, 8, 8)
        g.DrawString("O", fntcm, Brushes.Black, x1 - 15, r1 - 45)

        g.DrawLine(pen2b, x(4), y(4), x(1), y(1))
        g.DrawLine(pen2b, x(2), y(2), x(5), y(5))
        g.DrawLine(pen2b, x(2), y(2), x(1), y(1))
        g.DrawLine(pen2b, x(4), y(4), x(5), y(5))
        g.FillEllipse(Brushes.Black, x(3) - 4, y(3) - 4, 8, 8)

        ' Right-angle marks at B and A between the radius and each end tangent.
        Kakudo(x1, r1, x(2), y(2), x(5), y(5), 2, 15, 1, "x", 50, False, True)
        Kakudo(x1, r1, x(1), y(1), x(4), y(4), 2, 15, 1, "x", 50, False, True)

        Senatai(x(1), y(1), x(4), y(4), k0, 1, sx(1).ToString, True, 2, True)
        Senatai(x(5), y(5), x(2), y(2), k0, 1, sx(2).ToString, True, 2, True)
        Senatai(x(2), y(2), x(1), y(1), k0, 1, "x", False, 2, True)


        ' Same answer markup as problem 1, here for the diameter.
        If k1 = 1 Then
            monkotas(3) = s0.ToString
        Else
            If s0 = 1 Then
                monkotas(3) = "&" & k1.ToString & "&"
            Else
                monkotas(3) = s0.ToString & "&" & k1.ToString & "&"
            End If

        End If
        PictureBox1.Image = img

        Dim st1 As String = "３．下図の円の直径の長さを求めなさい。"
        gyou2(0, 0, st1, 20)


    End Sub


    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        mon4()
    End Sub
    ''' <summary>
    ''' Problem 4: a right triangle with the right angle at its lower-right corner B2. The figure
    ''' labels the two legs, and x is the inscribed circle's radius. Legs are redrawn until they
    ''' form a Pythagorean triple in units; the circle is drawn from pixel lengths and the answer
    ''' from unit lengths.
    ''' </summary>
    Sub mon4()
        Dim s0, cy As Integer
        Dim bx(6) As Integer
        Dim by(6) As Integer
        Dim kx(6) As Integer
        Dim ky(6) As Integer
        Dim k1, k2, k3, k0 As Integer
        Dim r(3) As Integer
        monnum = 4
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        Do
            Select Case rnd.Next(0, 5)
                Case 0
                    k0 = 8
                Case 1
                    k0 = 10
                Case 2
                    k0 = 12
                Case 3
                    k0 = 15
                Case 4
                    k0 = 20
            End Select


            bx(1) = 100
            by(1) = 500
            bx(2) = bx(1) + rnd.Next(350, 400)
            by(2) = 500
            bx(3) = bx(2)
            by(3) = rnd.Next(100, 250)

            ' Moves the triangle vertically so the midpoint between B1 and B3 sits at y 300, the
            ' middle of the figure.
            cy = (by(1) + by(3)) / 2
            cy = -cy + 300
            by(1) = by(1) + cy
            by(2) = by(2) + cy
            by(3) = by(3) + cy

            kx(1) = Senatai(bx(1), by(1), bx(2), by(2), k0, 1, "", False, 1, False)
            kx(2) = Senatai(bx(1), by(1), bx(3), by(3), k0, 1, "", False, 1, False)
            kx(3) = Senatai(bx(2), by(2), bx(3), by(3), k0, 1, "", False, 1, False)

            ' Loops until leg^2 + leg^2 is a perfect square, k1 = 1; k2 is then the hypotenuse in
            ' units and is reused for the answer.
            k3 = kx(1) ^ 2 + kx(3) ^ 2
            k2 = 1
            For i = 1 To 1000
                If k3 Mod (i * i) = 0 Then
                    k2 = i
                End If
            Next
            k1 = k3 / k2 / k2
        Loop Until k1 = 1
        ' Pixel lengths, since modori 3 returns the rounded distance. A right triangle's inradius
        ' is ab/(a+b+c), and with one leg horizontal and one vertical meeting at B2, the centre
        ' lies s0 pixels left of and above B2.
        r(1) = Senatai(bx(1), by(1), bx(2), by(2), 1, 1, "", False, 3, False)
        r(2) = Senatai(bx(1), by(1), bx(3), by(3), 1, 1, "", False, 3, False)
        r(3) = Senatai(bx(2), by(2), bx(3), by(3), 1, 1, "", False, 3, False)
        s0 = r(1) * r(3) / (r(1) + r(2) + r(3))
        bx(4) = bx(2) - s0
        by(4) = by(2) - s0
        g.DrawArc(pen2b, bx(4) - s0, by(4) - s0, 2 * s0, 2 * s0, 0, 360)
        g.FillEllipse(Brushes.Black, bx(4) - 4, by(4) - 4, 8, 8)
        g.DrawString("O", fntcm, Brushes.Black, bx(4) - 15, by(4) - 45)


        Kakudo(bx(1), by(1), bx(2), by(2), bx(3), by(3), 2, 15, 1, "x", 50, False, True)

        g.DrawLine(pen2b, bx(3), by(3), bx(1), by(1))
        g.DrawLine(pen2b, bx(2), by(2), bx(1), by(1))
        g.DrawLine(pen2b, bx(2), by(2), bx(3), by(3))

        Senatai(bx(1), by(1), bx(2), by(2), k0, 1, kx(1).ToString, True, 2, True)
        Senatai(bx(2), by(2), bx(3), by(3), k0, 1, kx(3).ToString, True, 2, True)
        ' Same formula in units, leg times leg over the perimeter, with k2 still the hypotenuse.
        ' Example: legs 6 and 8 give hypotenuse 10 and 48/24, reduced to 2.
        k1 = kx(1) * kx(3)
        k2 = kx(1) + kx(3) + k2
        k3 = 1
        ' Largest common divisor up to 500, found by trial, then both sides are divided by it.
        For i = 1 To 500
            If k1 Mod i = 0 And k2 Mod i = 0 Then
                k3 = i
            End If
        Next
        k1 = k1 / k3
        k2 = k2 / k3

        ' A fraction is stored in #a/b# markup for gyou23.
        If k2 = 1 Then
            monkotas(4) = k1.ToString
        Else
            monkotas(4) = "#" & k1.ToString & "/" & k2.ToString & "#"

        End If
        PictureBox1.Image = img

        Dim st1 As String
        st1 = "　下図の直角三角形に内接する円の半径の長さを求めなさい。"
        ' The number and the sentence are separate calls: the number at the left edge and the
        ' sentence 25 pixels in at 19 characters wide, so wrapped lines stay indented under the
        ' sentence.
        gyou2(0, 0, "４．", 20)
        gyou2(25, 0, st1, 19)

    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        mon5()
    End Sub
    ''' <summary>
    ''' Problem 5: a general triangle labelled with all three sides, and x is its inscribed circle's
    ''' radius. The vertices lie on a circle of radius r about (300, 300): P1 and P2 mirror each
    ''' other below the centre, making P1P2 horizontal, and P3 sits on the upper arc. The answer
    ''' k1√s3/k2 goes to monkota for ruto1.
    ''' </summary>
    Sub mon5()
        Dim r As Integer
        Dim r1 As Integer
        Dim r2 As Integer
        Dim k0 As Integer
        Dim s0, s1, s2, s3, s4 As Integer
        Dim x(6) As Integer
        Dim y(6) As Integer
        Dim th(6) As Integer
        Dim sx(6) As Integer
        Dim x1, y1 As Integer
        Dim tenka(2) As Integer
        Dim k1, k2, k3 As Integer
        Dim kk1(4) As Single
        Dim kk2(4) As Single

        monnum = 5
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        x1 = 300
        r1 = 300

        Do
            Select Case rnd.Next(0, 5)
                Case 0
                    k0 = 8
                Case 1
                    k0 = 10
                Case 2
                    k0 = 12
                Case 3
                    k0 = 15
                Case 4
                    k0 = 20
            End Select


            r = rnd.Next(160, 220)
            th(1) = rnd.Next(20, 60)
            th(2) = 180 - th(1)
            th(3) = rnd.Next(180 + th(1) + 10, 360 - th(1) - 10)

            For i = 1 To 3
                x(i) = x1 + r * Math.Cos(th(i) / 180 * Math.PI)
                y(i) = r1 + r * Math.Sin(th(i) / 180 * Math.PI)
            Next

            sx(1) = Senatai(x(1), y(1), x(2), y(2), k0, 1, "", False, 1, False)
            sx(2) = Senatai(x(1), y(1), x(3), y(3), k0, 1, "", False, 1, False)
            sx(3) = Senatai(x(2), y(2), x(3), y(3), k0, 1, "", False, 1, False)

            ' For sides a = sx(1), b = sx(2), c = sx(3), s1 = 4a²b² - (a²+b²-c²)² is sixteen times
            ' the squared area, Heron's formula squared. Its square part becomes s0 and the rest
            ' the radicand s3, and s2 = 2a. Reducing s0 and s2 by their common divisor keeps
            ' s0/s2·√s3, the height onto side a, in lowest terms.
            s1 = 4 * sx(1) ^ 2 * sx(2) ^ 2 - (sx(2) ^ 2 + sx(1) ^ 2 - sx(3) ^ 2) ^ 2
            s2 = 2 * sx(1)
            s0 = 1
            For i = 1 To 10000
                If s1 Mod (i * i) = 0 Then
                    s0 = i
                End If
            Next
            s3 = s1 / s0 / s0
            s4 = 1
            For i = 1 To 10000
                If s0 Mod i = 0 And s2 Mod i = 0 Then
                    s4 = i
                End If
            Next
            s0 = s0 / s4
            s2 = s2 / s4

        Loop Until s3 < 100

        ' Angles at P1 and P2 are measured without drawing. Direction plus half the signed
        ' difference is each bisector, and a point r pixels along each lets Kouten intersect the
        ' two bisectors at the incentre.
        kk1 = Kakudo(x(3), y(3), x(1), y(1), x(2), y(2), 2, 15, 1, "x", 50, False, False)
        kk2 = Kakudo(x(3), y(3), x(2), y(2), x(1), y(1), 2, 15, 1, "x", 50, False, False)

        x(4) = x(1) + r * Math.Cos((kk1(1) + kk1(3) / 2) / 180 * Math.PI)
        y(4) = y(1) + r * Math.Sin((kk1(1) + kk1(3) / 2) / 180 * Math.PI)
        x(5) = x(2) + r * Math.Cos((kk2(1) + kk2(3) / 2) / 180 * Math.PI)
        y(5) = y(2) + r * Math.Sin((kk2(1) + kk2(3) / 2) / 180 * Math.PI)

        tenka = Kouten(x(1), y(1), x(4), y(4), x(2), y(2), x(5), y(5))
        x(6) = tenka(1)
        y(6) = tenka(2)

        ' P1P2 is horizontal, so the incentre's vertical distance to P1 is its distance to that
        ' side, the inradius in pixels.
        Dim rr As Integer = y(1) - y(6)
        g.DrawArc(pen2b, x(6) - rr, y(6) - rr, 2 * rr, 2 * rr, 0, 360)
        g.FillEllipse(Brushes.Black, x(6) - 4, y(6) - 4, 8, 8)
        g.DrawString("O", fntcm, Brushes.Black, x(6) - 15, y(6) - 45)

        g.DrawLine(pen2b, x(3), y(3), x(1), y(1))
        g.DrawLine(pen2b, x(2), y(2), x(1), y(1))
        g.DrawLine(pen2b, x(2), y(2), x(3), y(3))

        Senatai(x(1), y(1), x(3), y(3), k0, 1, sx(2).ToString, True, 2, True)
        Senatai(x(1), y(1), x(2), y(2), k0, 2, sx(1).ToString, True, 2, True)
        Senatai(x(2), y(2), x(3), y(3), k0, 2, sx(3).ToString, True, 2, True)

        ' Inradius = 2·area/perimeter = a·height/perimeter, so k1/k2 = a·s0/((a+b+c)·s2), with √s3
        ' left over. Example sides 14, 13, 15: s1 = 112896 = 336², s3 = 1, s0/s2 goes from 336/28
        ' to 12/1, and 168/42 reduces to 4, the inradius.
        k1 = sx(1) * s0
        k2 = (sx(1) + sx(2) + sx(3)) * s2
        k3 = 1
        ' Trial divisors run up to k2, the largest value that can divide it.
        For i = 1 To k2
            If k1 Mod i = 0 And k2 Mod i = 0 Then
                k3 = i
            End If
        Next
        k1 = k1 / k3
        k2 = k2 / k3
        monkota(1) = k1
        monkota(2) = s3
        monkota(3) = k2

        PictureBox1.Image = img

        Dim st1 As String
        st1 = "　下図の三角形に内接する円の半径の長さを求めなさい。"
        gyou2(0, 0, "５．", 20)
        gyou2(25, 0, st1, 19)

    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        mon6()
    End Sub
    ''' <summary>
    ''' Problem 6: a cone's net, a sector with a small circle touching its arc. The figure labels
    ''' the slant length and central angle, and x is the cone's height. The arc length
    ''' 2π·slant·angle/360 equals the base circumference, so the base radius is angle·slant/360 and
    ''' the height is the root of slant² minus radius².
    ''' </summary>
    Sub mon6()
        Dim rr As Integer
        Dim r1 As Integer
        Dim r2 As Integer
        Dim th(3) As Integer
        Dim x(6) As Integer
        Dim y(6) As Integer
        Dim sx(3) As Integer
        Dim s0, k0, k1, x1, y1 As Integer
        monnum = 6
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        x1 = 300
        y1 = 160
        r2 = 200
        Do
            ' Slant length in units, a multiple of 3 from 3 to 45; the sector's pixel radius stays
            ' 200 whatever it is.
            k0 = rnd.Next(1, 16) * 3
            th(1) = 0
            th(2) = rnd.Next(90, 180)

            For i = 1 To 2
                x(i) = x1 + r2 * Math.Cos(th(i) / 180 * Math.PI)
                y(i) = y1 + r2 * Math.Sin(th(i) / 180 * Math.PI)
            Next

            sx(1) = k0
            sx(2) = th(2) * sx(1) / 360
            sx(3) = sx(1) ^ 2 - sx(2) ^ 2

            s0 = 1
            For i = 1 To 300
                If sx(3) Mod (i * i) = 0 Then
                    s0 = i
                End If
            Next
            k1 = sx(3) / s0 / s0
        Loop Until k1 < 50 And (th(2) * sx(1)) Mod 360 = 0
        ' ka True draws both radii here; hyouji 1 labels the angle measured from the rounded
        ' points, and the th(2) text passed as st is not used in that mode.
        Kakudo(x(1), y(1), x1, y1, x(2), y(2), 2, 15, 1, th(2).ToString, 50, True, True)
        ' The arc sweeps clockwise on screen from 0 to th(2) degrees, the part of the sector
        ' between x(1) and x(2).
        g.DrawArc(pen2b, x1 - r2, y1 - r2, 2 * r2, 2 * r2, 0, th(2))
        Senatai(x(1), y(1), x1, y1, k0, 1, sx(1).ToString, True, 2, True)
        g.FillEllipse(Brushes.Black, x1 - 4, y1 - 4, 8, 8)
        ' Base circle radius in pixels at the sector's own scale, 200·th(2)/360, by the same ratio
        ' that links base radius to slant.
        rr = (x(1) - x1) * th(2) / 360
        ' The centre sits r2+rr from the sector centre at a fixed angle given in radians, so the
        ' circle touches the arc from outside.
        x(4) = x1 + (r2 + rr) * Math.Cos(1.2217304763960306)
        y(4) = y1 + (r2 + rr) * Math.Sin(1.2217304763960306)
        g.FillEllipse(Brushes.Black, x(4) - 4, y(4) - 4, 8, 8)
        g.DrawArc(pen2b, x(4) - rr, y(4) - rr, 2 * rr, 2 * rr, 0, 360)
        Dim st2 As String = ""
        If k1 = 1 Then
            st2 = s0.ToString
        Else
            If s0 = 1 Then
                st2 = "&" & k1.ToString & "&"
            Else
                st2 = s0.ToString & "&" & k1.ToString & "&"
            End If
        End If
        ' Stored in slot 5, the slot Button7 reads for problem 6.
        monkotas(5) = st2
        PictureBox1.Image = img

        Dim st1 As String
        st1 = "　下図は円錐の展開図である。立体にしたときの円錐の高さを求めなさい。"
        gyou2(0, 0, "６．", 20)
        gyou2(25, 0, st1, 19)


    End Sub

    ''' <summary>
    ''' Draws the last problem's answer in the answer panel: the problem number at y 10 and, below
    ''' it, x= followed by the stored answer and cm, through gyou23 at 15 characters wide. With
    ''' monnum 0 the panel is only cleared.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        Dim ya1 As Integer
        Select Case monnum
            Case 1
                ya1 = 10
                g3.DrawString("１．", fnt, Brushes.Black, 0, ya1)
                gyou23(0, ya1 - 13 + 40, "x=" & monkotas(1) & "@cm@", 15)
            Case 2
                ya1 = 10
                g3.DrawString("２．", fnt, Brushes.Black, 0, ya1)
                gyou23(0, ya1 - 13 + 40, "x=" & monkotas(2) & "@cm@", 15)
            Case 3
                ya1 = 10
                g3.DrawString("３．", fnt, Brushes.Black, 0, ya1)
                gyou23(0, ya1 - 13 + 40, "x=" & monkotas(3) & "@cm@", 15)
            Case 4
                ya1 = 10
                g3.DrawString("４．", fnt, Brushes.Black, 0, ya1)
                gyou23(0, ya1 - 13 + 40, "x=" & monkotas(4) & "@cm@", 15)
            Case 5
                ya1 = 10
                g3.DrawString("５．", fnt, Brushes.Black, 0, ya1)
                ' Problem 5 takes three draws: x= through gyou23, the root expression through
                ' ruto1 from 40 pixels in, and cm after the width ruto1 returns. cm comes last
                ' because ruto1 pastes an opaque strip over that area.
                gyou23(0, ya1 - 13 + 40, "x=", 15)
                Dim xx2 As Integer = ruto1(40, ya1 - 13 + 40, 0, 0, monkota(1), monkota(2), monkota(3))
                gyou23(xx2 + 40, ya1 - 13 + 40, "@cm@", 15)
            Case 6
                ya1 = 10
                g3.DrawString("６．", fnt, Brushes.Black, 0, ya1)
                gyou23(0, ya1 - 13 + 40, "x=" & monkotas(5) & "@cm@", 15)

        End Select
        PictureBox3.Image = img3
    End Sub

    ''' <summary>
    ''' Builds the six-problem sheet. Each mon call redraws img, so each result is copied into its
    ''' cell before the next call: problems 1, 2, 3 down the left column and 4, 5, 6 down the right,
    ''' with a divider at x 650. canvas is not cleared, but every cell is covered by an opaque copy.
    ''' Afterwards monnum is 6 and the answer arrays hold this sheet's answers.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Form42.Close()
        Form43.Close()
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
        gc.DrawLine(pen1b, 650, 0, 650, 1935)
        Form42.PictureBox1.Image = canvas
        Form42.Show()
        Form43.Show()

    End Sub

    ''' <summary>
    ''' Closing this form also closes Form42 to Form48 and Form2, which this class opens, along with
    ''' several other forms.
    ''' </summary>
    Private Sub Form41_Closed(sender As Object, e As EventArgs) Handles Me.Closed

        Form42.Close()
        Form43.Close()
        Form44.Close()
        Form45.Close()
        Form46.Close()
        Form47.Close()
        Form48.Close()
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
    ''' After a Yes, copies the image shown in PictureBox1 to the clipboard; passing True asks for
    ''' the data to stay there after the program exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim ret As DialogResult =
MessageBox.Show("クリックボードにコピーしますか？", "",
    MessageBoxButtons.YesNo,
    MessageBoxIcon.Information)

        '何が選択されたか調べる 
        If ret = DialogResult.Yes Then
            With PictureBox1
                If (Not .Image Is Nothing) Then
                    '画像があるときは、PictureBox1の画像をコピー 
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub

    ''' <summary>
    ''' Close then Show, as in Button9, so Form2 is presented anew.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Form2.Close()
        Form2.Show()
    End Sub


End Class
