''' <summary>
''' Generates six random solid-geometry problems (cuboid, square, triangular and hexagonal pyramids,
''' cone, frustum of a cone), draws each on the shared bitmap img and stores its answers as markup
''' text in monkotas. Each monN picks pixel sizes and a pixels-per-cm scale, turns lengths into
''' whole centimetres through Senatai, and retries until the radicals are small enough. It then
''' rotates the points with Turn, centres them and labels the edges with Senatai. gyou2 writes the
''' question on img; Button7 renders the answers for the problem held in monnum onto img3 through
''' gyou23, and Button8 runs all six and tiles them onto canvas.
''' </summary>
Public Class Form61
    ''' <summary>
    ''' Composite sheet for Button8: six 600×600 problem images in two columns (x = 25 and 675) and
    ''' three rows (y = 0, 645 and 1290); the last row ends at 1890, inside the 1935 height.
    ''' </summary>
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)
    ''' <summary>
    ''' Figure bitmap for the current problem. Every monN clears it to white and draws the solid,
    ''' and gyou2 then writes the question across its top; PictureBox1 shows it and Button8 copies
    ''' it into canvas.
    ''' </summary>
    Dim img As New Bitmap(600, 600)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(440, 540)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Answer panel shown in PictureBox3. Every monN clears it, Button7 fills it through gyou23,
    ''' and ruto1 pastes its strip into it.
    ''' </summary>
    Dim img3 As New Bitmap(245, 282)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    ''' <summary>
    ''' Scratch strip for ruto1, wiped to white on each call and then copied whole into img3.
    ''' </summary>
    Dim img4 As New Bitmap(400, 50)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)

    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    ''' <summary>
    ''' Main text font for gyou2, gyou23, ruto1 and the vertex letters; the layout code moves by
    ''' fixed pixel steps rather than measuring the strings drawn in it.
    ''' </summary>
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntc As New Font("Times New Roman", 26)
    ''' <summary>
    ''' Italic font for single lowercase letters in gyou2 and gyou23, and for letter labels such as
    ''' x in senho3, Senatai and Kakudo; it is drawn a few pixels higher than the upright text.
    ''' </summary>
    Dim fntcc As New Font("Times New Roman", 23, FontStyle.Italic)
    Dim fntcm As New Font("Times New Roman", 23)
    ''' <summary>
    ''' Font for dimension labels and angle text in senho3, Senatai and Kakudo.
    ''' </summary>
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    ''' <summary>
    ''' Small font for the 2 and 3 written by the ^ and ~ markup, placed at the top of the text
    ''' line.
    ''' </summary>
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)
    Dim pen1b As New Pen(Color.Black, 1) '黒色1ドット
    Dim pen2b As New Pen(Color.Black, 2) '黒色2ドット
    ''' <summary>
    ''' pen3b and pen4b serve Kakudo's sen values 3, 4 and 7.
    ''' </summary>
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    ''' <summary>
    ''' Pen for hidden edges; each monN sets its dash pattern before drawing with it.
    ''' </summary>
    Dim hpen As New Pen(Color.Black, 1)
    ''' <summary>
    ''' Pen for Senatai's dimension curves; Senatai gives it a dash pattern on every call.
    ''' </summary>
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1) '赤色1ドット
    ''' <summary>
    ''' One generator shared by all monN, so repeated clicks give new sizes.
    ''' </summary>
    Dim rnd As New Random()
    ''' <summary>
    ''' Counts the bytes a string takes in Shift_JIS. gyou2 and gyou23 compare this with the
    ''' character count, so a one-byte character is laid out as half-width and a two-byte one as
    ''' full-width. For example, "a" gives 1 and "あ" gives 2.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength is larger than its
    ''' length; a negative iLength makes Substring throw ArgumentOutOfRangeException.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength > stTarget.Length Then
            Return stTarget
        Else
            Return stTarget.Substring(stTarget.Length - iLength)
        End If
    End Function
    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength is larger than its
    ''' length; a negative iLength makes Substring throw ArgumentOutOfRangeException.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength > stTarget.Length Then
            Return stTarget
        Else
            Return stTarget.Substring(0, iLength)
        End If
    End Function
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim i, h, j, k, l, x, y, n, lx, su2, se21 As Integer
        Dim w, z, c1 As Integer
        Dim se1, se2, se3 As String
        h = 40 '行間のピクセル
        ' The first line is drawn 12 px below the yy passed in.
        yy = 12 + yy
        i = 0
        su2 = 0
        ' The loop count is fixed at the starting length, and each pass removes one character at
        ' its end. Markup branches consume several characters in one pass, so they pad st with
        ' spaces to keep characters available for the remaining passes; Remove on an empty string
        ' would throw. The padding is later drawn as blank half-width or full-width steps.
        For j = 1 To st.Length
            ' Markup read here: letters a to z take the italic branch;
            ' ~ and ^ draw a small raised 3 or 2; &t& draws t under a root sign with an overline;
            ' @t@ draws t as plain text; §t§ draws t with an arc; Æ draws a plus-minus sign; #n/d#
            ' draws a stacked fraction. Any other character is plain text.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                ' Letters are drawn 6 px higher than plain text, in the larger italic font; m and
                ' w advance 22 px and every other letter 15 px, each counting as one half-width
                ' unit.
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + i, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    i = i + 22
                Else
                    i = i + 15
                End If
                su2 = su2 + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                ' Both ~ and ^ advance only 12 px and count as one half-width unit.
                g.DrawString("3", fntt, Brushes.Black, xx + i + 3, yy)
                i = i + 12
                su2 = su2 + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                ' Drops the opening &. The closing & must exist: without it IndexOf returns -1,
                ' and Strings.Left with a negative length throws ArgumentException.
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("&")
                se2 = Strings.Left(st, k)
                se3 = ""
                ' se3 holds se2.Length + 2 spaces; together with the 3 spaces above, the k + 2
                ' characters consumed in this pass are replaced by k + 5 blanks.
                For l = 1 To se2.Length + 2
                    se3 = se3 + " "
                Next
                ' Removes the radicand but leaves the closing & in front, where the Remove at the
                ' end of the pass drops it.
                st = st.Remove(0, k) + se3
                g.DrawString("√", fnt, Brushes.Black, xx + i + 3, yy)
                g.DrawString(se2, fnt, Brushes.Black, xx + i + 3 + 19, yy)
                ' Advances 16 px per radicand character plus 24 for the root sign; the overline
                ' then covers the last se2.Length·16 pixels. Example: &41& moves i by 56,
                ' overlines 32 px and adds 3 to su2.
                i = i + se2.Length * 16 + 24
                su2 = su2 + se2.Length + 1
                g.DrawLine(pen1b, xx + i - se2.Length * 16, yy + 1, xx + i, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                ' Button7 wraps units as @cm@, so their letters are drawn upright in the main font
                ' instead of going through the italic letter branch.
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("@")
                se2 = Strings.Left(st, k)
                se3 = ""
                For l = 1 To se2.Length + 2
                    se3 = se3 + " "
                Next
                st = st.Remove(0, k) + se3
                g.DrawString(se2, fnt, Brushes.Black, xx + i + 3, yy)
                i = i + se2.Length * 16
                su2 = su2 + se2.Length
            ElseIf Strings.Left(st, 1) = "§" Then
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("§")
                se2 = Strings.Left(st, k)
                se3 = ""
                For l = 1 To se2.Length + 2
                    se3 = se3 + " "
                Next
                st = st.Remove(0, k) + se3
                g.DrawString(se2, fnt, Brushes.Black, xx + i + 3, yy)
                i = i + se2.Length * 16
                su2 = su2 + se2.Length
                ' The arc is 24 px wide and runs from 185° to 355°, the upper part of the ellipse
                ' in screen coordinates, centred near the middle of the text just drawn.
                g.DrawArc(pen1b, xx + i - se2.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                ' A plus drawn 2 px up and a minus drawn 8 px down stack into one 17 px wide
                ' plus-minus sign.
                g.DrawString("+", fnt, Brushes.Black, xx + i + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + i + 3, yy + 8)
                i = i + 17
                su2 = su2 + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g.DrawString("2", fntt, Brushes.Black, xx + i + 3, yy)
                i = i + 12
                su2 = su2 + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                ' For #n/d#, the leading # is removed, se1 takes the text before the slash and se2
                ' the text before the closing #. The closing # is left for the Remove at the end
                ' of the pass, and 13 pad characters are appended in all, two of them full-width
                ' spaces.
                st = st.Remove(0, 1) + " "
                k = st.IndexOf("/")
                se1 = Strings.Left(st, k)
                st = st.Remove(0, k + 1) + "   " + "　  "
                k = st.IndexOf("#")
                se2 = Strings.Left(st, k)
                st = st.Remove(0, k) + "    " + "　 "
                ' A numerator of 0 prints just 0, and a denominator of 1 prints just the
                ' numerator, so #0/5# and #7/1# appear without a bar.
                If se1 = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + i, yy)
                    i = i + 15
                    su2 = su2 + 1
                ElseIf se2 = "1" Then
                    g.DrawString(se1, fnt, Brushes.Black, xx + i, yy)
                    i = i + se1.Length * 15
                    su2 = su2 + se1.Length
                Else
                    ' Shorter numerator: it is centred over the denominator by 7 px per missing
                    ' character and raised 12 px. The denominator goes 11 px below the baseline,
                    ' and the bar, 13 px per denominator character plus margins, sits between
                    ' them.
                    If se1.Length < se2.Length Then
                        lx = (se2.Length - se1.Length) * 7
                        g.DrawString(se1, fnt, Brushes.Black, xx + i + 5 + lx, yy - 12)
                        g.DrawString(se2, fnt, Brushes.Black, xx + i + 5, 23 + yy - 12)
                        y = se2.Length * 13 + 5
                        g.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + y + 7, 25 + yy - 12)
                        i = i + y + 7 + 5
                        su2 = su2 + se2.Length + 1
                    Else
                        ' Numerator at least as long as the denominator: it is drawn one character
                        ' at a time so that a √ inside it gets its own overline. A √ also widens
                        ' the bar by n = 6 and shifts the denominator right by c1 = 2. Example:
                        ' #2√3/3# gives lx = 14, a bar ending 57 px from the start and i advanced
                        ' by 62.
                        lx = (se1.Length - se2.Length) * 7
                        x = xx + i + 5
                        n = 0
                        w = 0
                        z = 0
                        c1 = 0
                        For e1 As Integer = 0 To se1.Length - 1
                            If se1.Substring(e1, 1) = "√" Then
                                g.DrawString("√", fnt, Brushes.Black, x, yy - 12)
                                w = x + 15 + 5
                                x = x + 15 + 2
                                n = 6
                                c1 = 2
                            Else
                                g.DrawString(se1.Substring(e1, 1), fnt, Brushes.Black, x, yy - 12)
                                x = x + 14
                            End If
                        Next
                        ' The overline runs from just past the root sign (w) to 5 px beyond the
                        ' last numerator character, along the numerator's top.
                        If n = 6 Then
                            z = x + 5
                            g.DrawLine(pen1b, w, yy - 11, z, yy - 11)
                        End If
                        g.DrawString(se2, fnt, Brushes.Black, xx + i + 5 + lx + c1, 23 + yy - 12)
                        y = se1.Length * 13 + 5
                        g.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + y + 7 + n, 25 + yy - 12)
                        i = i + y + 7 + 5 + n
                        su2 = su2 + se1.Length + 1
                    End If
                End If
            Else
                ' Plain character: a one-byte character advances 14 px and one unit, and a
                ' two-byte one advances 28 px and two units. The degree sign is the exception: it
                ' is two bytes in Shift_JIS but advances only 12 px.
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + i, yy)
                If Strings.Left(st, 1).Length() = LenB(Strings.Left(st, 1)) Then
                    i = i + 14
                    su2 = su2 + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        i = i + 12
                    Else
                        i = i + 28
                    End If
                    su2 = su2 + 2
                End If
            End If
            ' The wrap test runs after each whole item, so a markup group is never split across
            ' lines, though a long one can run past the width.
            If su2 >= su * 2 Or i > 27 * su Then
                ' If the next character is a closing punctuation mark, it is drawn at the end of
                ' this line so it does not start the next one. Appending a space and removing the
                ' current character puts the mark first, and the Remove at the end of the pass
                ' then drops it.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + i, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                se21 = i
                su2 = 0
                yy = yy + h
                i = 0
            End If
            st = st.Remove(0, 1)
        Next j
    End Sub
    ''' <summary>
    ''' Same layout and markup rules as gyou2, but draws on img3 for the answer panel. Button7 calls
    ''' it with su = 15 (20 for one line), so lines wrap after 15 full-width characters or 405 px.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim i, h, j, k, l, x, y, n, lx, su2, se21 As Integer
        Dim w, z, c1 As Integer
        Dim se1, se2, se3 As String
        h = 40 '行間のピクセル
        yy = 12 + yy
        i = 0
        su2 = 0
        ' The body matches gyou2 step for step except for its target g3; a markup change made in
        ' one has to be made in the other to keep figure text and answer text alike.
        For j = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + i, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    i = i + 22
                Else
                    i = i + 15
                End If
                su2 = su2 + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + i + 3, yy)
                i = i + 12
                su2 = su2 + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("&")
                se2 = Strings.Left(st, k)
                se3 = ""
                For l = 1 To se2.Length + 2
                    se3 = se3 + " "
                Next
                st = st.Remove(0, k) + se3
                g3.DrawString("√", fnt, Brushes.Black, xx + i + 3, yy)
                g3.DrawString(se2, fnt, Brushes.Black, xx + i + 3 + 19, yy)
                i = i + se2.Length * 16 + 24
                su2 = su2 + se2.Length + 1
                g3.DrawLine(pen1b, xx + i - se2.Length * 16, yy + 1, xx + i, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("@")
                se2 = Strings.Left(st, k)
                se3 = ""
                For l = 1 To se2.Length + 2
                    se3 = se3 + " "
                Next
                st = st.Remove(0, k) + se3
                g3.DrawString(se2, fnt, Brushes.Black, xx + i + 3, yy)
                i = i + se2.Length * 16
                su2 = su2 + se2.Length
            ElseIf Strings.Left(st, 1) = "§" Then
                st = st.Remove(0, 1) + "   "
                k = st.IndexOf("§")
                se2 = Strings.Left(st, k)
                se3 = ""
                For l = 1 To se2.Length + 2
                    se3 = se3 + " "
                Next
                st = st.Remove(0, k) + se3
                g3.DrawString(se2, fnt, Brushes.Black, xx + i + 3, yy)
                i = i + se2.Length * 16
                su2 = su2 + se2.Length
                g3.DrawArc(pen1b, xx + i - se2.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fnt, Brushes.Black, xx + i + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + i + 3, yy + 8)
                i = i + 17
                su2 = su2 + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fntt, Brushes.Black, xx + i + 3, yy)
                i = i + 12
                su2 = su2 + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + " "
                k = st.IndexOf("/")
                se1 = Strings.Left(st, k)
                st = st.Remove(0, k + 1) + "   " + "　  "
                k = st.IndexOf("#")
                se2 = Strings.Left(st, k)
                st = st.Remove(0, k) + "    " + "　 "
                If se1 = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + i, yy)
                    i = i + 15
                    su2 = su2 + 1
                ElseIf se2 = "1" Then
                    g3.DrawString(se1, fnt, Brushes.Black, xx + i, yy)
                    i = i + se1.Length * 15
                    su2 = su2 + se1.Length
                Else
                    If se1.Length < se2.Length Then
                        lx = (se2.Length - se1.Length) * 7
                        g3.DrawString(se1, fnt, Brushes.Black, xx + i + 5 + lx, yy - 12)
                        g3.DrawString(se2, fnt, Brushes.Black, xx + i + 5, 23 + yy - 12)
                        y = se2.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + y + 7, 25 + yy - 12)
                        i = i + y + 7 + 5
                        su2 = su2 + se2.Length + 1
                    Else
                        lx = (se1.Length - se2.Length) * 7
                        x = xx + i + 5
                        n = 0
                        w = 0
                        z = 0
                        c1 = 0
                        For e1 As Integer = 0 To se1.Length - 1
                            If se1.Substring(e1, 1) = "√" Then
                                g3.DrawString("√", fnt, Brushes.Black, x, yy - 12)
                                w = x + 15 + 5
                                x = x + 15 + 2
                                n = 6
                                c1 = 2
                            Else
                                g3.DrawString(se1.Substring(e1, 1), fnt, Brushes.Black, x, yy - 12)
                                x = x + 14
                            End If
                        Next
                        If n = 6 Then
                            z = x + 5
                            g3.DrawLine(pen1b, w, yy - 11, z, yy - 11)
                        End If
                        g3.DrawString(se2, fnt, Brushes.Black, xx + i + 5 + lx + c1, 23 + yy - 12)
                        y = se1.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + i + 5, 25 + yy - 12, xx + i + y + 7 + n, 25 + yy - 12)
                        i = i + y + 7 + 5 + n
                        su2 = su2 + se1.Length + 1
                    End If
                End If
            Else
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + i, yy)
                If Strings.Left(st, 1).Length() = LenB(Strings.Left(st, 1)) Then
                    i = i + 14
                    su2 = su2 + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        i = i + 12
                    Else
                        i = i + 28
                    End If
                    su2 = su2 + 2
                End If
            End If
            If su2 >= su * 2 Or i > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + i, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                se21 = i
                su2 = 0
                yy = yy + h
                i = 0
            End If
            st = st.Remove(0, 1)
        Next j
    End Sub
    ''' <summary>
    ''' Finds the foot of the perpendicular from C to the line through A and B and returns it in
    ''' elements 1 and 2 (element 0 is not set). kaku 1 draws the perpendicular from C; 2 and 3 also
    ''' add a 20 px right-angle mark on one side or the other; 0 draws nothing.
    ''' </summary>
    Function twoone(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal kaku As Integer) As Integer()
        Dim yy, xx As Integer
        Dim xyy(2) As Integer
        ' yy is |AB|² and xx is the foot's x times |AB|², from x = bx + t·(ax − bx) with t = ((cx
        ' − bx)(ax − bx) + (cy − by)(ay − by)) / |AB|². Example: A = (0,0), B = (10,0) and C =
        ' (3,5) give yy = 100, xx = 300 and the foot (3,0).
        yy = (ay - by) ^ 2 + (ax - bx) ^ 2
        xx = (cy - by) * (ay - by) * (ax - bx) + (ay - by) ^ 2 * bx + (ax - bx) ^ 2 * cx
        xyy(1) = xx / yy
        ' y comes from the line equation through B, which divides by ax − bx, so A and B must not
        ' share an x coordinate. A zero divisor gives a non-finite Double, and converting it to
        ' Integer throws OverflowException.
        xyy(2) = (ay - by) * (xyy(1) - bx) / (ax - bx) + by
        Select Case kaku
            Case 0
            Case 1
                g.DrawLine(pen2b, cx, cy, xyy(1), xyy(2))
            Case 2
                g.DrawLine(pen2b, cx, cy, xyy(1), xyy(2))
                ' angle points from the foot toward C. a1/a2 lie 20 px along it, a3/a4 lie 20 px
                ' at +90°, and a5/a6 are the square's far corner, 20·1.41 px at +45°.
                Dim angle As Single = Math.Atan2(cy - xyy(2), cx - xyy(1)) / Math.PI * 180
                Dim ruto As Integer = 20
                Dim a1 As Integer = xyy(1) + ruto * Math.Cos(angle / 180 * Math.PI)
                Dim a2 As Integer = xyy(2) + ruto * Math.Sin(angle / 180 * Math.PI)
                Dim a3, a4 As Integer
                a3 = ruto * Math.Cos((90 + angle) / 180 * Math.PI)
                a4 = ruto * Math.Sin((90 + angle) / 180 * Math.PI)
                a3 = xyy(1) + a3
                a4 = xyy(2) + a4
                Dim a5, a6 As Integer
                a5 = ruto * 1.41 * Math.Cos((angle + 45) / 180 * Math.PI)
                a6 = ruto * 1.41 * Math.Sin((angle + 45) / 180 * Math.PI)
                a5 = xyy(1) + a5
                a6 = xyy(2) + a6
                g.DrawLine(pen1b, a1, a2, a5, a6)
                g.DrawLine(pen1b, a3, a4, a5, a6)
            ' Mirror of case 2: the mark is built at −90° and −45°, on the other side of the
            ' perpendicular.
            Case 3
                g.DrawLine(pen2b, cx, cy, xyy(1), xyy(2))
                Dim angle As Single = Math.Atan2(cy - xyy(2), cx - xyy(1)) / Math.PI * 180
                Dim ruto As Integer = 20
                Dim a1 As Integer = xyy(1) + ruto * Math.Cos(angle / 180 * Math.PI)
                Dim a2 As Integer = xyy(2) + ruto * Math.Sin(angle / 180 * Math.PI)
                Dim a3, a4 As Integer
                a3 = ruto * Math.Cos((-90 + angle) / 180 * Math.PI)
                a4 = ruto * Math.Sin((-90 + angle) / 180 * Math.PI)
                a3 = xyy(1) + a3
                a4 = xyy(2) + a4
                Dim a5, a6 As Integer
                a5 = ruto * 1.41 * Math.Cos((angle - 45) / 180 * Math.PI)
                a6 = ruto * 1.41 * Math.Sin((angle - 45) / 180 * Math.PI)
                a5 = xyy(1) + a5
                a6 = xyy(2) + a6
                g.DrawLine(pen1b, a1, a2, a5, a6)
                g.DrawLine(pen1b, a3, a4, a5, a6)
        End Select
        Return xyy
    End Function
    ''' <summary>
    ''' Draws a solid dimension arc from A to B with a centred label. The curve passes through A,
    ''' three points stepping out from A, three mirrored points stepping back from B, and B, joined
    ''' by DrawCurve with tension 0.2. When bai &gt; 0 the label is the pixel length divided by bai
    ''' and rounded; otherwise it is sh. sen appends cm.
    ''' </summary>
    Sub senho3(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, ByVal bai As Integer, ByVal syurui As Integer, ByVal sh As String, ByVal sen As Boolean)
        Dim angle As Single = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI
        Dim d, a11, a12, a13, a14, a15, a16, b11, b12, b13, b14, b15, b16, e11, e12, e13 As Integer
        Dim c11, c12, c13, c14, yy, xx, e21 As Integer
        Dim st, se2 As String
        Dim z, z2 As Single
        ' d is the rounded pixel length, and e11 to e13 are 1/7, 2/7 and 3/7 of it. z = atan(80/d)
        ' in degrees, so longer segments get a flatter bulge. Example: d = 280 gives z ≈ 15.9° and
        ' e13 = 120, which puts the middle points about 33 px off the segment.
        d = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        e11 = d / 7
        e12 = d * 2 / 7
        e13 = d * 3 / 7
        z = Math.Abs(Math.Atan2(80, d) * 180 / Math.PI)
        z2 = Math.Abs(Math.Atan2(110, d) * 180 / Math.PI)
        ' syurui = 1 turns the offsets clockwise on screen from the A-to-B direction (below the
        ' segment when B is to the right of A); any other value bends the curve to the other side.
        If syurui = 1 Then
            a11 = ax + e11 * Math.Cos((angle + z * 1.3) / 180 * Math.PI)
            b11 = ay + e11 * Math.Sin((angle + z * 1.3) / 180 * Math.PI)
            a12 = ax + e12 * Math.Cos((angle + z * 1.2) / 180 * Math.PI)
            b12 = ay + e12 * Math.Sin((angle + z * 1.2) / 180 * Math.PI)
            a13 = ax + e13 * Math.Cos((angle + z * 1) / 180 * Math.PI)
            b13 = ay + e13 * Math.Sin((angle + z * 1) / 180 * Math.PI)
            a14 = bx + e13 * Math.Cos((180 + angle - z * 1) / 180 * Math.PI)
            b14 = by + e13 * Math.Sin((180 + angle - z * 1) / 180 * Math.PI)
            a15 = bx + e12 * Math.Cos((180 + angle - z * 1.2) / 180 * Math.PI)
            b15 = by + e12 * Math.Sin((180 + angle - z * 1.2) / 180 * Math.PI)
            a16 = bx + e11 * Math.Cos((180 + angle - z * 1.3) / 180 * Math.PI)
            b16 = by + e11 * Math.Sin((180 + angle - z * 1.3) / 180 * Math.PI)
            c11 = ax + e13 * Math.Cos((angle + z2 * 1) / 180 * Math.PI)
            c12 = ay + e13 * Math.Sin((angle + z2 * 1) / 180 * Math.PI)
            c13 = bx + e13 * Math.Cos((180 + angle - z2 * 1) / 180 * Math.PI)
            c14 = by + e13 * Math.Sin((180 + angle - z2 * 1) / 180 * Math.PI)
        Else
            a11 = ax + e11 * Math.Cos((angle - z * 1.3) / 180 * Math.PI)
            b11 = ay + e11 * Math.Sin((angle - z * 1.3) / 180 * Math.PI)
            a12 = ax + e12 * Math.Cos((angle - z * 1.2) / 180 * Math.PI)
            b12 = ay + e12 * Math.Sin((angle - z * 1.2) / 180 * Math.PI)
            a13 = ax + e13 * Math.Cos((angle - z * 1) / 180 * Math.PI)
            b13 = ay + e13 * Math.Sin((angle - z * 1) / 180 * Math.PI)
            a14 = bx + e13 * Math.Cos((180 + angle + z * 1) / 180 * Math.PI)
            b14 = by + e13 * Math.Sin((180 + angle + z * 1) / 180 * Math.PI)
            a15 = bx + e12 * Math.Cos((180 + angle + z * 1.2) / 180 * Math.PI)
            b15 = by + e12 * Math.Sin((180 + angle + z * 1.2) / 180 * Math.PI)
            a16 = bx + e11 * Math.Cos((180 + angle + z * 1.3) / 180 * Math.PI)
            b16 = by + e11 * Math.Sin((180 + angle + z * 1.3) / 180 * Math.PI)
            c11 = ax + e13 * Math.Cos((angle - z2 * 1) / 180 * Math.PI)
            c12 = ay + e13 * Math.Sin((angle - z2 * 1) / 180 * Math.PI)
            c13 = bx + e13 * Math.Cos((180 + angle + z2 * 1) / 180 * Math.PI)
            c14 = by + e13 * Math.Sin((180 + angle + z2 * 1) / 180 * Math.PI)
        End If
        ' The label sits at the midpoint of two points taken at 3/7 of d with the wider angle z2 =
        ' atan(110/d), just outside the curve. Example: A = (0,0) and B = (280,0) put it at about
        ' (140, 44).
        xx = (c11 + c13) / 2
        yy = (c12 + c14) / 2
        se2 = ""
        If bai > 0 Then
            st = Math.Round(d / bai).ToString
            If sen = True Then
                se2 = "cm"
            End If
            st = st + se2
            ' e21 is half the label width at 15 px per character and is used to centre the label.
            ' A label from "a" up to but not including "{" (one starting with a lowercase letter)
            ' is drawn in italic, 8 px higher.
            e21 = (st.Length / 2) * 15
            If st >= "a" And st < "{" Then
                g.DrawString(st, fntcc, Brushes.Black, xx - e21, yy - 20)
            Else
                g.DrawString(st, fnt1, Brushes.Black, xx - e21, yy - 12)
            End If
        Else
            st = sh
            If sen = True Then
                se2 = "cm"
            End If
            st = st + se2
            e21 = st.Length / 2 * 15
            If st >= "a" And st < "{" Then
                g.DrawString(st, fntcc, Brushes.Black, xx - e21, yy - 20)
            Else
                g.DrawString(st, fnt1, Brushes.Black, xx - e21, yy - 12)
            End If
        End If
        Dim p1 As New Point(ax, ay)
        Dim p8 As New Point(a11, b11)
        Dim p2 As New Point(a12, b12)
        Dim p3 As New Point(a13, b13)
        Dim p4 As New Point(a14, b14)
        Dim p5 As New Point(a15, b15)
        Dim p6 As New Point(a16, b16)
        Dim p7 As New Point(bx, by)
        Dim myPoints As Point() = {p1, p8, p2, p3, p4, p5, p6, p7}
        g.DrawCurve(pen1b, myPoints, 0.2F)
    End Sub
    ''' <summary>
    ''' Dashed version of senho3 that also returns a length. The generators call it twice per
    ''' length: first with write = False and modori = 1 to turn a pixel distance into whole
    ''' centimetres, then with write = True and modori = 2 to draw the dimension with a given label.
    ''' Modes 0 and 1 return d / bai rounded; modes 2 and 3 return the pixel distance d.
    ''' </summary>
    Function Senatai(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, ByVal bai As Integer, ByVal syurui As Integer, ByVal sh As String, ByVal sen As Boolean, ByVal modori As Integer, ByVal write As Boolean) As Integer
        ' Set on every call because npen is shared; the pattern applies to the curve drawn at the
        ' end.
        npen.DashPattern = {4, 4, 4, 4}
        Dim angle As Single = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI
        Dim d, a11, a12, a13, a14, a15, a16, b11, b12, b13, b14, b15, b16, e11, e12, e13 As Integer
        Dim c11, c12, c13, c14, yy, xx, e21, e22, e23, e24 As Integer
        Dim e25, e26, e27, e28, e29, e30, e31, e32, x, y, sa As Integer
        Dim st, se1, se2, se3 As String
        Dim z, z2 As Single
        d = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        e11 = d / 7
        e12 = d * 2 / 7
        e13 = d * 3 / 7
        z = Math.Abs(Math.Atan2(80, d) * 180 / Math.PI)
        z2 = Math.Abs(Math.Atan2(110, d) * 180 / Math.PI)
        ' Curve points and label position follow senho3, except that the outermost offsets use
        ' 1.5·z instead of 1.3·z, so the curve leaves A and B more steeply.
        If syurui = 1 Then
            a11 = ax + e11 * Math.Cos((angle + z * 1.5) / 180 * Math.PI)
            b11 = ay + e11 * Math.Sin((angle + z * 1.5) / 180 * Math.PI)
            a12 = ax + e12 * Math.Cos((angle + z * 1.2) / 180 * Math.PI)
            b12 = ay + e12 * Math.Sin((angle + z * 1.2) / 180 * Math.PI)
            a13 = ax + e13 * Math.Cos((angle + z * 1) / 180 * Math.PI)
            b13 = ay + e13 * Math.Sin((angle + z * 1) / 180 * Math.PI)
            a14 = bx + e13 * Math.Cos((180 + angle - z * 1) / 180 * Math.PI)
            b14 = by + e13 * Math.Sin((180 + angle - z * 1) / 180 * Math.PI)
            a15 = bx + e12 * Math.Cos((180 + angle - z * 1.2) / 180 * Math.PI)
            b15 = by + e12 * Math.Sin((180 + angle - z * 1.2) / 180 * Math.PI)
            a16 = bx + e11 * Math.Cos((180 + angle - z * 1.5) / 180 * Math.PI)
            b16 = by + e11 * Math.Sin((180 + angle - z * 1.5) / 180 * Math.PI)
            c11 = ax + e13 * Math.Cos((angle + z2 * 1) / 180 * Math.PI)
            c12 = ay + e13 * Math.Sin((angle + z2 * 1) / 180 * Math.PI)
            c13 = bx + e13 * Math.Cos((180 + angle - z2 * 1) / 180 * Math.PI)
            c14 = by + e13 * Math.Sin((180 + angle - z2 * 1) / 180 * Math.PI)
        Else
            a11 = ax + e11 * Math.Cos((angle - z * 1.5) / 180 * Math.PI)
            b11 = ay + e11 * Math.Sin((angle - z * 1.5) / 180 * Math.PI)
            a12 = ax + e12 * Math.Cos((angle - z * 1.2) / 180 * Math.PI)
            b12 = ay + e12 * Math.Sin((angle - z * 1.2) / 180 * Math.PI)
            a13 = ax + e13 * Math.Cos((angle - z * 1) / 180 * Math.PI)
            b13 = ay + e13 * Math.Sin((angle - z * 1) / 180 * Math.PI)
            a14 = bx + e13 * Math.Cos((180 + angle + z * 1) / 180 * Math.PI)
            b14 = by + e13 * Math.Sin((180 + angle + z * 1) / 180 * Math.PI)
            a15 = bx + e12 * Math.Cos((180 + angle + z * 1.2) / 180 * Math.PI)
            b15 = by + e12 * Math.Sin((180 + angle + z * 1.2) / 180 * Math.PI)
            a16 = bx + e11 * Math.Cos((180 + angle + z * 1.5) / 180 * Math.PI)
            b16 = by + e11 * Math.Sin((180 + angle + z * 1.5) / 180 * Math.PI)
            c11 = ax + e13 * Math.Cos((angle - z2 * 1) / 180 * Math.PI)
            c12 = ay + e13 * Math.Sin((angle - z2 * 1) / 180 * Math.PI)
            c13 = bx + e13 * Math.Cos((180 + angle + z2 * 1) / 180 * Math.PI)
            c14 = by + e13 * Math.Sin((180 + angle + z2 * 1) / 180 * Math.PI)
        End If
        xx = (c11 + c13) / 2
        yy = (c12 + c14) / 2
        se2 = ""
        ' modori picks the label and the return value. The label is drawn only when write is True,
        ' but the return value is computed either way.
        Select Case modori
            Case 0  'cmと単位付きの文字
                st = sh
                If sen = True Then
                    se2 = "cm"
                End If
                st = st + se2
                e21 = st.Length / 2 * 15
                If write Then
                    ' A label whose first character is a lowercase letter is drawn whole in
                    ' italic. Anything else is laid out one character at a time so that a √ gets
                    ' an overline.
                    If sh >= "a" And st < "{" Then
                        g.DrawString(st, fntcc, Brushes.Black, xx - e21, yy - 20)
                    Else
                        st = sh
                        e22 = xx - e21
                        e23 = 0
                        e24 = 0
                        y = st.Length
                        For x = 1 To y
                            ' Each character steps 14 px. A √ steps 19 px and records e23, where
                            ' the overline starts; the overline then runs to 7 px past the last
                            ' character.
                            If Strings.Left(st, 1) = "√" Then
                                g.DrawString("√", fnt1, Brushes.Black, e22, yy - 12)
                                e22 = e22 + 14 + 5
                                e23 = e22
                            Else
                                g.DrawString(Strings.Left(st, 1), fnt1, Brushes.Black, e22, yy - 12)
                                e22 = e22 + 14
                            End If
                            st = st.Substring(1)
                        Next
                        e24 = e22 + 7
                        If e23 <> 0 Then
                            g.DrawLine(pen2b, e23, yy - 12 + 2, e24, yy - 12 + 1)
                        End If
                        g.DrawString(se2, fnt1, Brushes.Black, e22 + 5, yy - 12)
                    End If
                End If
                ' Divides by bai, so modes 0 and 1 need a non-zero bai; a zero gives a non-finite
                ' Double, and the Integer conversion throws OverflowException.
                sa = d / bai
            Case 1
                ' Mode 1 with write = False is the form the generators use for lengths. Example:
                ' 237 px at bai = 20 gives 11.85, rounded to 12.
                st = Math.Round(d / bai).ToString
                If sen = True Then
                    se2 = "cm"
                End If
                st = st + se2
                e21 = st.Length / 2 * 15
                If write Then
                    If st >= "a" And st < "{" Then
                        g.DrawString(st, fntcc, Brushes.Black, xx - e21, yy - 20)
                    Else
                        g.DrawString(st, fnt1, Brushes.Black, xx - e21, yy - 12)
                    End If
                End If
                sa = d / bai
            Case 2
                st = sh
                If sen = True Then
                    se2 = "cm"
                End If
                st = st + se2
                e21 = st.Length / 2 * 15
                If write Then
                    ' A label such as #3/2# is drawn as a stacked fraction, with the same
                    ' numerator, bar and denominator geometry as the # markup in gyou2, centred 9
                    ' px above the label point.
                    If Strings.Left(st, 1) = "#" Then
                        st = sh
                        e22 = xx - e21
                        e24 = yy - 20 + 11
                        st = st.Remove(0, 1) + " "
                        e11 = st.IndexOf("/")
                        se1 = Strings.Left(st, e11)
                        st = st.Remove(0, e11 + 1) + "   " + "　  "
                        e11 = st.IndexOf("#")
                        se3 = Strings.Left(st, e11)
                        st = st.Remove(0, e11) + "    " + "　 "
                        If se1 = "0" Then
                            g.DrawString("0", fnt1, Brushes.Black, e22 + e23, e24)
                            e23 = e23 + 15
                            e25 = e25 + 1
                        ElseIf se3 = "1" Then
                            g.DrawString(se1, fnt1, Brushes.Black, e22 + e23, e24)
                            e23 = e23 + se1.Length * 15
                            e25 = e25 + se1.Length
                        Else
                            If se1.Length < se3.Length Then
                                e26 = (se3.Length - se1.Length) * 7
                                g.DrawString(se1, fnt1, Brushes.Black, e22 + e23 + 5 + e26, e24 - 13)
                                g.DrawString(se3, fnt1, Brushes.Black, e22 + e23 + 5, 23 + e24 - 12)
                                e27 = se3.Length * 13 + 5
                                g.DrawLine(pen2b, e22 + e23 + 5, 25 + e24 - 12, e22 + e23 + e27 + 7, 25 + e24 - 12)
                                e23 = e23 + e27 + 7 + 5
                                e25 = e25 + se3.Length + 1
                            Else
                                e26 = (se1.Length - se3.Length) * 7
                                e28 = e22 + e23 + 5
                                e29 = 0
                                e30 = 0
                                e31 = 0
                                e32 = 0
                                For e1 As Integer = 0 To se1.Length - 1
                                    If se1.Substring(e1, 1) = "√" Then
                                        g.DrawString("√", fnt1, Brushes.Black, e28, e24 - 12)
                                        e30 = e28 + 15 + 5
                                        e28 = e28 + 15 + 2
                                        e29 = 6
                                        e32 = 2
                                    Else
                                        g.DrawString(se1.Substring(e1, 1), fnt1, Brushes.Black, e28, e24 - 13)
                                        e28 = e28 + 14
                                    End If
                                Next
                                If e29 = 6 Then
                                    e31 = e28 + 5
                                    g.DrawLine(pen2b, e30, e24 - 10, e31, e24 - 10)
                                End If
                                g.DrawString(se3, fnt1, Brushes.Black, e22 + e23 + 5 + e26 + e32, 23 + e24 - 12)
                                e27 = se1.Length * 13 + 5
                                g.DrawLine(pen2b, e22 + e23 + 5, 25 + e24 - 12, e22 + e23 + e27 + 7 + e29, 25 + e24 - 12)
                            End If
                        End If
                        If sen Then
                            g.DrawString(se2, fnt1, Brushes.Black, e22 + e23 + e27 + 7 + e29 + 5, yy - 12)
                        End If
                    Else
                        If sh >= "a" And st < "{" Then
                            g.DrawString(st, fntcc, Brushes.Black, xx - e21, yy - 20)
                        Else
                            st = sh
                            e22 = xx - e21
                            e23 = 0
                            e24 = 0
                            For x = 1 To st.Length
                                If Strings.Left(st, 1) = "√" Then
                                    g.DrawString("√", fnt1, Brushes.Black, e22, yy - 12)
                                    e22 = e22 + 14 + 5
                                    e23 = e22
                                Else
                                    g.DrawString(Strings.Left(st, 1), fnt1, Brushes.Black, e22, yy - 12)
                                    e22 = e22 + 14
                                End If
                                st = st.Substring(1)
                            Next
                            e24 = e22 + 7
                            If e23 <> 0 Then
                                g.DrawLine(pen2b, e23, yy - 12 + 2, e24, yy - 12 + 1)
                            End If
                        End If
                        If sen Then
                            g.DrawString(se2, fnt1, Brushes.Black, e22 + 5, yy - 12)
                        End If
                    End If
                End If
                ' Mode 2 returns the raw pixel distance; the drawing calls in monN discard the
                ' return value.
                sa = d
            Case 3
                st = Math.Round(d / bai).ToString
                If sen = True Then
                    se2 = "cm"
                End If
                st = st + se2
                e21 = st.Length / 2 * 15
                If write Then
                    If st >= "a" And st < "{" Then
                        g.DrawString(st, fntcc, Brushes.Black, xx - e21, yy - 20)
                    Else
                        g.DrawString(st, fnt1, Brushes.Black, xx - e21, yy - 12)
                    End If
                End If
                sa = d
        End Select

        ' The dashed curve is drawn only when write is True, so the measuring calls leave img
        ' untouched.
        If write Then
            Dim q1 As New Point(ax, ay)
            Dim q8 As New Point(a11, b11)
            Dim q2 As New Point(a12, b12)
            Dim q3 As New Point(a13, b13)
            Dim q4 As New Point(a14, b14)
            Dim q5 As New Point(a15, b15)
            Dim q6 As New Point(a16, b16)
            Dim q7 As New Point(bx, by)
            Dim myPoints As Point() = {q1, q8, q2, q3, q4, q5, q6, q7}
            g.DrawCurve(npen, myPoints, 0.2F)
        End If
        Return sa
    End Function
    ''' <summary>
    ''' Rotates (xx, yy) about (cx, cy) by an degrees and returns the result in elements 1 and 2.
    ''' Because y grows downward, the rotation is clockwise on screen. Example: (10, 0) about the
    ''' origin by 90° gives (0, 10).
    ''' </summary>
    Function Tenkaiten(ByVal cx As Integer, ByVal cy As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal an As Single) As Integer()
        Dim ax, ay, adx, ady As Integer
        Dim xyy(2) As Integer
        an = an / 180 * Math.PI
        adx = xx - cx
        ady = yy - cy
        ' Standard rotation; assigning to Integer rounds the result to whole pixels.
        ax = cx + adx * Math.Cos(an) - ady * Math.Sin(an)
        ay = cy + adx * Math.Sin(an) + ady * Math.Cos(an)
        xyy(1) = ax
        xyy(2) = ay
        Return xyy
    End Function
    ''' <summary>
    ''' Intersects the line through points 1 and 2 with the line through points 3 and 4 and returns
    ''' the point in elements 1 and 2, rounded to whole pixels. Parallel lines make the first
    ''' divisor zero, and converting the non-finite quotient to Integer throws OverflowException.
    ''' </summary>
    Function Kouten(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer, ByVal x4 As Integer, ByVal y4 As Integer) As Integer()
        Dim xyy(2) As Integer
        ' x is this numerator over the denominator, from solving both line equations. Example:
        ' (0,0)–(10,10) with (0,10)–(10,0) gives 1000 / 200 = 5, and then y = 5.
        Dim xx As Integer = (y2 - y1) * (x4 - x3) - (y4 - y3) * (x2 - x1)
        Dim yy As Integer = (x2 - x1) * (x4 - x3) * (y3 - y1) + (y2 - y1) * (x4 - x3) * x1 - (y4 - y3) * (x2 - x1) * x3
        xx = yy / xx
        If x1 = x2 Then
            yy = (y4 - y3) * (xx - x3) / (x4 - x3) + y3
        Else
            yy = (y2 - y1) * (xx - x1) / (x2 - x1) + y1
        End If
        xyy(1) = xx
        xyy(2) = yy
        Return xyy
    End Function
    ''' <summary>
    ''' Draws an equal-length mark: two 16 px ticks, 6 px apart, at the midpoint of the segment.
    ''' They start horizontal and are rotated by the segment's angle plus 90°, so they cross the
    ''' segment.
    ''' </summary>
    Sub SenEkigo(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Dim xx(4) As Integer
        Dim yy(4) As Integer
        Dim ax(4) As Integer
        Dim ay(4) As Integer
        Dim cx, cy, sh As Integer
        Dim xyy(2) As Integer
        cx = (x1 + x2) / 2
        cy = (y1 + y2) / 2
        Dim angle As Single = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        xx(1) = -8 + cx
        xx(2) = 8 + cx
        xx(3) = -8 + cx
        xx(4) = 8 + cx
        yy(1) = -3 + cy
        yy(2) = -3 + cy
        yy(3) = 3 + cy
        yy(4) = 3 + cy
        For sh = 1 To 4
            xyy = Tenkaiten(cx, cy, xx(sh), yy(sh), angle + 90)
            ax(sh) = xyy(1)
            ay(sh) = xyy(2)
        Next
        g.DrawLine(pen2b, ax(1), ay(1), ax(2), ay(2))
        g.DrawLine(pen2b, ax(3), ay(3), ax(4), ay(4))
    End Sub
    ''' <summary>
    ''' Draws two short ticks across the circle of radius rr about (cx, cy), on the bisector of the
    ''' directions an1 and an2. The ticks start radial along +x and are rotated by (an1 + an2) / 2.
    ''' </summary>
    Sub KoEkigo(ByVal cx As Integer, ByVal cy As Integer, ByVal rr As Integer, ByVal an1 As Single, ByVal an2 As Single)
        Dim xx(4) As Integer
        Dim yy(4) As Integer
        Dim ax(4) As Integer
        Dim ay(4) As Integer
        Dim sh As Integer
        Dim xyy(2) As Integer
        xx(1) = cx + rr - 8
        xx(2) = cx + rr + 8
        xx(3) = cx + rr - 8
        xx(4) = cx + rr + 8
        yy(1) = cy - 3
        yy(2) = cy - 3
        yy(3) = cy + 3
        yy(4) = cy + 3
        For sh = 1 To 4
            xyy = Tenkaiten(cx, cy, xx(sh), yy(sh), (an1 + an2) / 2)
            ax(sh) = xyy(1)
            ay(sh) = xyy(2)
        Next
        g.DrawLine(pen2b, ax(1), ay(1), ax(2), ay(2))
        g.DrawLine(pen2b, ax(3), ay(3), ax(4), ay(4))
    End Sub
    ''' <summary>
    ''' Single-tick form of KoEkigo: one 16 px radial tick on the bisector.
    ''' </summary>
    Sub KoEkigo1(ByVal cx As Integer, ByVal cy As Integer, ByVal rr As Integer, ByVal an1 As Single, ByVal an2 As Single)
        Dim xx(2) As Integer
        Dim yy(2) As Integer
        Dim ax(2) As Integer
        Dim ay(2) As Integer
        Dim sh As Integer
        Dim xyy(2) As Integer
        xx(1) = cx + rr - 8
        xx(2) = cx + rr + 8
        yy(1) = cy
        yy(2) = cy
        For sh = 1 To 2
            xyy = Tenkaiten(cx, cy, xx(sh), yy(sh), (an1 + an2) / 2)
            ax(sh) = xyy(1)
            ay(sh) = xyy(2)
        Next
        g.DrawLine(pen2b, ax(1), ay(1), ax(2), ay(2))
    End Sub
    ''' <summary>
    ''' Measures and marks the angle at (x2, y2) between the rays to points 1 and 3. ka draws both
    ''' rays. kei turns marking on, sen picks the pen and a single or double arc (5 to 7 add a
    ''' second arc 3 px outside), siti is the arc radius, and hiti is the text distance along the
    ''' bisector. hyouji: below 0 nothing; 0 arc only; 1 the measured degrees; 2 st in italic; 3 st
    ''' followed by °; 4 st in a larger font. Returns an1, an2, their signed difference and the
    ''' rounded size in elements 1 to 4.
    ''' </summary>
    Function Kakudo(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal x3 As Integer, ByVal y3 As Integer, ByVal sen As Integer, ByVal siti As Integer, ByVal hyouji As Integer, ByVal st As String, ByVal hiti As Integer, ByVal ka As Boolean, ByVal kei As Boolean) As Single()

        Dim xyy(4) As Single
        ' Directions of the two rays in degrees, each between −180 and 180, measured clockwise on
        ' screen.
        Dim an1 As Single = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        Dim an2 As Single = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI
        If ka Then
            g.DrawLine(pen2b, x2, y2, x1, y1)
            g.DrawLine(pen2b, x2, y2, x3, y3)
        End If
        ' Keeps the marked angle at 180° or less: if the raw difference exceeds 180, an1 moves by
        ' ±360. Example: an1 = 170 and an2 = −170 differ by 340, so an1 becomes −190, and the arc
        ' starts at −190 and sweeps 20°.
        If Math.Abs(an2 - an1) > 180 Then
            If an1 + 360 < 360 Then
                an1 = 360 + an1
            Else
                an1 = -360 + an1
            End If
        End If
        Dim xx, yy, zz As Single
        ' xx is the start angle and zz the sweep passed to DrawArc; yy is the end angle, used
        ' together with xx for the bisector.
        If an1 > an2 Then
            yy = an1
            xx = an2
            zz = an1 - an2
        Else
            yy = an2
            xx = an1
            zz = an2 - an1
        End If
        Dim se As String
        Dim p1r As Pen = pen1b
        Dim p2r As Pen = pen1b
        If kei Then
            Select Case sen
                Case 1
                    p1r = pen1b
                Case 2
                    p1r = pen2b
                Case 3
                    p1r = pen3b
                Case 4
                    p1r = pen4b
                Case 5
                    p1r = pen1b
                    p2r = pen1b
                Case 6
                    p1r = pen2b
                    p2r = pen2b
                Case 7
                    p1r = pen1b
                    p2r = pen3b
            End Select
            se = st
            Dim xa, yx As Integer
            Select Case hyouji
                Case Is < 0

                Case 0
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            g.DrawArc(p1r, x2 - siti, y2 - siti, siti * 2, siti * 2, xx, zz)
                        Case 5 To 7
                            g.DrawArc(p1r, x2 - siti, y2 - siti, siti * 2, siti * 2, xx, zz)
                            g.DrawArc(p2r, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, xx, zz)
                    End Select
                Case 1  '角度を表示
                    se = Math.Round(Math.Abs(an2 - an1)).ToString
                    ' A measured 90 is drawn as a small square instead of text and arc. q5/q6 lies
                    ' on the first ray and xa/yx on the second, both at radius siti, and they are
                    ' joined through the corner q7/q8 at siti·1.42 along the 45° direction.
                    If se = "90" Then
                        Dim q5, q6, q7, q8 As Integer
                        q5 = x2 + siti * Math.Cos(xx / 180 * Math.PI)
                        q6 = y2 + siti * Math.Sin(xx / 180 * Math.PI)
                        q7 = x2 + siti * 1.42 * Math.Cos((xx + 45) / 180 * Math.PI)
                        q8 = y2 + siti * 1.42 * Math.Sin((xx + 45) / 180 * Math.PI)
                        xa = x2 + siti * Math.Cos(yy / 180 * Math.PI)
                        yx = y2 + siti * Math.Sin(yy / 180 * Math.PI)
                        g.DrawLine(pen2b, q5, q6, q7, q8)
                        g.DrawLine(pen2b, xa, yx, q7, q8)
                    Else
                        xa = x2 + hiti * Math.Cos((xx + yy) / 2 / 180 * Math.PI)
                        yx = y2 + hiti * Math.Sin((xx + yy) / 2 / 180 * Math.PI)
                        ' The text is centred at 15 px per character, 15 px above the point on the
                        ' bisector.
                        g.DrawString(se + "°", fnt1, Brushes.Black, xa - se.Length / 2 * 15, yx - 15)
                        Select Case sen
                            Case 0
                            Case 1 To 4
                                g.DrawArc(p1r, x2 - siti, y2 - siti, siti * 2, siti * 2, xx, zz)
                            Case 5 To 7
                                g.DrawArc(p1r, x2 - siti, y2 - siti, siti * 2, siti * 2, xx, zz)
                                g.DrawArc(p2r, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, xx, zz)
                        End Select
                    End If
                Case 2  '文字を表示
                    xa = x2 + hiti * Math.Cos((xx + yy) / 2 / 180 * Math.PI)
                    yx = y2 + hiti * Math.Sin((xx + yy) / 2 / 180 * Math.PI)
                    g.DrawString(se, fntcc, Brushes.Black, xa - se.Length / 2 * 15 - 5, yx - 20)
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            g.DrawArc(p1r, x2 - siti, y2 - siti, siti * 2, siti * 2, xx, zz)
                        Case 5 To 7
                            g.DrawArc(p1r, x2 - siti, y2 - siti, siti * 2, siti * 2, xx, zz)
                            g.DrawArc(p2r, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, xx, zz)
                    End Select
                Case 3
                    se = st
                    ' Unlike case 1, this test uses the text passed in st, so a caller gets the
                    ' square mark by passing "90".
                    If se = "90" Then
                        Dim q5, q6, q7, q8 As Integer
                        q5 = x2 + siti * Math.Cos(xx / 180 * Math.PI)
                        q6 = y2 + siti * Math.Sin(xx / 180 * Math.PI)
                        q7 = x2 + siti * 1.42 * Math.Cos((xx + 45) / 180 * Math.PI)
                        q8 = y2 + siti * 1.42 * Math.Sin((xx + 45) / 180 * Math.PI)
                        xa = x2 + siti * Math.Cos(yy / 180 * Math.PI)
                        yx = y2 + siti * Math.Sin(yy / 180 * Math.PI)
                        g.DrawLine(pen2b, q5, q6, q7, q8)
                        g.DrawLine(pen2b, xa, yx, q7, q8)
                    Else
                        xa = x2 + hiti * Math.Cos((xx + yy) / 2 / 180 * Math.PI)
                        yx = y2 + hiti * Math.Sin((xx + yy) / 2 / 180 * Math.PI)
                        g.DrawString(se + "°", fnt1, Brushes.Black, xa - se.Length / 2 * 15, yx - 15)
                        Select Case sen
                            Case 0
                            Case 1 To 4
                                g.DrawArc(p1r, x2 - siti, y2 - siti, siti * 2, siti * 2, xx, zz)
                            Case 5 To 7
                                g.DrawArc(p1r, x2 - siti, y2 - siti, siti * 2, siti * 2, xx, zz)
                                g.DrawArc(p2r, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, xx, zz)
                        End Select
                    End If
                Case 4
                    se = st
                    xa = x2 + hiti * Math.Cos((xx + yy) / 2 / 180 * Math.PI)
                    yx = y2 + hiti * Math.Sin((xx + yy) / 2 / 180 * Math.PI)
                    g.DrawString(se, fntc, Brushes.Black, xa - se.Length / 2 * 15 - 10, yx)
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            g.DrawArc(p1r, x2 - siti, y2 - siti, siti * 2, siti * 2, xx, zz)
                        Case 5 To 7
                            g.DrawArc(p1r, x2 - siti, y2 - siti, siti * 2, siti * 2, xx, zz)
                            g.DrawArc(p2r, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, xx, zz)
                    End Select
            End Select
        End If
        ' Elements 1 to 3 keep the signed values after the ±360 shift, so element 3 can be
        ' negative; element 4 is always the non-negative rounded size.
        xyy(1) = an1
        xyy(2) = an2
        xyy(3) = an2 - an1
        xyy(4) = Math.Round(Math.Abs(an2 - an1))
        Return xyy
    End Function
    ''' <summary>
    ''' Returns the point dd pixels beyond (x2, y2) on the line from point 1 through point 2,
    ''' extending that segment. Example: (0,0) → (10,0) with dd = 5 gives (15,0).
    ''' </summary>
    Function Entyou(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByVal dd As Integer) As Integer()
        Dim xa, ya As Integer
        Dim xyy(2) As Integer
        Dim angle As Single = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        ' Since cos(180° − a) = −cos a and sin(180° − a) = sin a, this steps from point 2 directly
        ' away from point 1.
        xa = x2 + dd * Math.Cos((180 - angle) / 180 * Math.PI)
        ya = y2 - dd * Math.Sin((180 - angle) / 180 * Math.PI)
        xyy(1) = xa
        xyy(2) = ya
        Entyou = xyy
    End Function
    ''' <summary>
    ''' Draws an answer term of the form (bb ± soto√naka) / sita on the scratch strip, pastes the
    ''' strip into img3 at (xx, yy) and returns the width used in pixels. fugo picks the sign: 0
    ''' none, 1 +, 2 −, 3 ±. The fraction form uses the strip's whole height (numerator at the top,
    ''' bar at 26, denominator from 25); the one-line form is drawn at 13.
    ''' </summary>
    Function ruto1(ByVal xx As Integer, ByVal yy As Integer, ByVal bb As Integer, ByVal fugo As Integer, ByVal soto As Integer, ByVal naka As Integer, ByVal sita As Integer) As Integer
        g4.FillRectangle(Brushes.White, 0, 0, 400, 50)
        Dim kyu As String
        Dim dou, b1, a1, xb As Integer
        Dim se21, se22 As String
        kyu = soto.ToString '開平の指数
        Dim se1 As String
        xb = 0
        ' When naka is 1 the root disappears. soto is folded into bb with the sign, bb and sita
        ' are divided by their largest common divisor up to 100, and soto becomes 0, so only the
        ' rational part is drawn. Example: bb = 6, fugo = 1, soto = 2 and sita = 4 give 8/4, which
        ' reduces to 2/1.
        If naka = 1 Then   '右上が1の時
            Select Case fugo
                Case 0
                Case 1
                    bb = bb + soto
                Case 2
                    bb = bb - soto
            End Select
            dou = 1
            For b1 = 1 To 100
                ' With bb = 0 every b1 divides bb, so dou becomes the largest divisor of sita up
                ' to 100, and sita is reduced accordingly.
                If bb Mod b1 = 0 And sita Mod b1 = 0 Then
                    dou = b1
                End If
            Next b1
            bb = bb / dou
            sita = sita / dou
            If bb = 0 Then
                se1 = ""
            Else
                se1 = bb.ToString '公約数で割った数
            End If
            soto = 0
        End If
        If bb = 0 Then
            se1 = ""
        Else
            se1 = bb.ToString '公約数で割った数

        End If
        se21 = naka.ToString
        se22 = sita.ToString '右下

        ' Denominator of 1: the rational part, then the sign, a coefficient (left out when it is
        ' 1), the root sign and the overlined radicand, all on one line.
        If sita = 1 Then
            g4.DrawString(se1, fnt, Brushes.Black, 0, 13)
            xb = se1.Length * 14
            If soto = 0 Then
                Select Case fugo
                    Case 0
                    Case 1
                        xb = se1.Length * 14
                    Case 2
                        xb = se1.Length * 14
                    Case 3

                End Select
            Else
                Select Case fugo
                    Case 0
                    Case 1
                        g4.DrawString("+", fnt, Brushes.Black, xb, 13)
                        xb = xb + 14
                    Case 2
                        g4.DrawString("-", fnt, Brushes.Black, xb, 13)
                        xb = xb + 14
                    Case 3
                        g4.DrawString("+", fnt, Brushes.Black, xb, 10)
                        g4.DrawString("-", fnt, Brushes.Black, xb, 19)
                        xb = xb + 14
                End Select
                If soto = 1 Then
                    kyu = ""
                Else
                    kyu = soto.ToString
                    g4.DrawString(kyu, fnt, Brushes.Black, xb, 13)
                    xb = xb + kyu.Length * 14
                End If
                g4.DrawString("√", fnt, Brushes.Black, xb, 13)
                xb = xb + 17
                g4.DrawString(se21, fnt, Brushes.Black, xb, 13)
                g4.DrawLine(pen1b, xb + 5, 14, xb + se21.Length * 14 + 5, 14)
                xb = xb + se21.Length * 14 + 5
            End If
        Else
            ' Fraction form. Without a root, the shorter of numerator and denominator is centred
            ' by 7 px per character. With a root, the bar spans the whole numerator and the
            ' denominator is centred under it.
            If soto = 0 Then
                If se1.Length <= se22.Length Then
                    g4.DrawString(se22, fnt, Brushes.Black, 0, 25)
                    a1 = (se22.Length - se1.Length) * 7
                    g4.DrawString(se1, fnt, Brushes.Black, a1, 0)
                    g4.DrawLine(pen1b, 3, 26, se22.Length * 14 + 3, 26)
                    xb = se22.Length * 14 + 1
                Else
                    a1 = (se1.Length - se22.Length) * 7
                    g4.DrawString(se1, fnt, Brushes.Black, 0, 0)
                    g4.DrawString(se22, fnt, Brushes.Black, a1, 25)
                    g4.DrawLine(pen1b, 3, 26, se1.Length * 14 + 3, 26)
                    xb = se1.Length * 14 + 1
                End If
            Else
                g4.DrawString(se1, fnt, Brushes.Black, 0, 0)
                xb = se1.Length * 14
                Select Case fugo
                    Case 0
                    Case 1
                        g4.DrawString("+", fnt, Brushes.Black, xb, 0)
                        xb = xb + 14
                    Case 2
                        g4.DrawString("-", fnt, Brushes.Black, xb, 0)
                        xb = xb + 14
                    Case 3
                        g4.DrawString("+", fnt, Brushes.Black, xb, -3)
                        g4.DrawString("-", fnt, Brushes.Black, xb, 6)
                        xb = xb + 14
                End Select
                If soto = 1 Then
                    kyu = ""
                Else
                    kyu = soto.ToString
                    g4.DrawString(kyu, fnt, Brushes.Black, xb, 0)
                    xb = xb + kyu.Length * 14
                End If
                g4.DrawString("√", fnt, Brushes.Black, xb, 0)
                xb = xb + 17
                g4.DrawString(se21, fnt, Brushes.Black, xb, 0)
                g4.DrawLine(pen1b, xb + 5, 1, xb + se21.Length * 14 + 5, 1)
                g4.DrawLine(pen1b, 3, 26, xb + se21.Length * 14 + 5 + 2, 26)
                a1 = (xb + se21.Length * 14 + 5 + 2 - 3 - se22.Length * 14) / 2
                g4.DrawString(se22, fnt, Brushes.Black, a1, 25)
                xb = xb + se21.Length * 14 + 7
            End If
        End If
        ' bb = 0 with no sign and √1 leaves nothing drawn, so the original soto, kept in kyu from
        ' before it was cleared, is printed instead. Example: bb = 0 and soto = 5 print 5 and
        ' return 14.
        If bb = 0 And fugo = 0 And naka = 1 And sita = 1 Then
            g4.DrawString(kyu, fnt, Brushes.Black, 0, 13)
            xb = kyu.Length * 14
        End If
        ' The whole 400 × 50 strip is copied, so anything already in img3 under it is covered in
        ' white.
        g3.DrawImage(img4, xx, yy, 400, 50)
        ruto1 = xb
    End Function
    ''' <summary>
    ''' Draws a right-angle mark at (fx2, fy2) from points 20 px along each ray plus the fourth
    ''' corner of their parallelogram (fax1 + fax2 − fx2), joined by two lines. Example: rays along
    ''' +x and +y give (20,0), (0,20) and the corner (20,20) relative to the vertex. The angles are
    ''' stored as whole degrees.
    ''' </summary>
    Sub rkaku3(ByVal fx1 As Integer, ByVal fy1 As Integer, ByVal fx2 As Integer, ByVal fy2 As Integer, ByVal fx3 As Integer, ByVal fy3 As Integer)
        Dim fangle1, fangle2, ruto As Integer
        Dim fax1, fay1, fax2, fay2, fax3, fay3 As Integer
        ruto = 20
        fangle1 = Math.Atan2(fy1 - fy2, fx1 - fx2) * 180 / Math.PI
        fangle2 = Math.Atan2(fy3 - fy2, fx3 - fx2) * 180 / Math.PI
        fax1 = fx2 + ruto * Math.Cos(fangle1 / 180 * Math.PI)
        fay1 = fy2 + ruto * Math.Sin(fangle1 / 180 * Math.PI)
        fax2 = fx2 + ruto * Math.Cos(fangle2 / 180 * Math.PI)
        fay2 = fy2 + ruto * Math.Sin(fangle2 / 180 * Math.PI)
        fax3 = fax1 + fax2 - fx2
        fay3 = fay1 + fay2 - fy2
        g.DrawLine(pen1b, fax1, fay1, fax3, fay3)
        g.DrawLine(pen1b, fax2, fay2, fax3, fay3)
    End Sub
    ''' <summary>
    ''' Rotates a 3-D point by an degrees about the z axis through (xx0, yy0, zz0); z is unchanged.
    ''' The result is rounded to whole pixels, with x, y and z in elements 1 to 3.
    ''' </summary>
    Function zturn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal an As Integer) As Integer()
        Dim ax, ay, az As Integer
        Dim xyz(3) As Integer
        ax = xx0 + (xx - xx0) * Math.Cos(an * Math.PI / 180) - (yy - yy0) * Math.Sin(an * Math.PI / 180)
        ay = yy0 + (xx - xx0) * Math.Sin(an * Math.PI / 180) + (yy - yy0) * Math.Cos(an * Math.PI / 180)
        az = zz
        xyz(1) = ax
        xyz(2) = ay
        xyz(3) = az
        Return xyz
    End Function
    ''' <summary>
    ''' Rotation about the x axis through the centre: y and z turn, and x stays.
    ''' </summary>
    Function xturn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal an As Integer) As Integer()
        Dim ax, ay, az As Integer
        Dim xyz(3) As Integer
        ay = yy0 + (yy - yy0) * Math.Cos(an * Math.PI / 180) - (zz - zz0) * Math.Sin(an * Math.PI / 180)
        az = zz0 + (yy - yy0) * Math.Sin(an * Math.PI / 180) + (zz - zz0) * Math.Cos(an * Math.PI / 180)
        ax = xx
        xyz(1) = ax
        xyz(2) = ay
        xyz(3) = az
        Return xyz
    End Function
    ''' <summary>
    ''' Rotation about the y axis through the centre, with signs that turn +x toward −z for a
    ''' positive an; y stays.
    ''' </summary>
    Function yturn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal an As Integer) As Integer()
        Dim ax, ay, az As Integer
        Dim xyz(3) As Integer
        ax = xx0 + (xx - xx0) * Math.Cos(an * Math.PI / 180) + (zz - zz0) * Math.Sin(an * Math.PI / 180)
        az = zz0 - (xx - xx0) * Math.Sin(an * Math.PI / 180) + (zz - zz0) * Math.Cos(an * Math.PI / 180)
        ay = yy
        xyz(1) = ax
        xyz(2) = ay
        xyz(3) = az
        Return xyz
    End Function
    ''' <summary>
    ''' Applies the z rotation by a3, then the x rotation by a1, then the y rotation by a2; the
    ''' order matters because rotations do not commute. Each stage rounds to Integer, so the result
    ''' can be a pixel or two off the exact rotation. The generators drop the returned z and use x
    ''' and y as a parallel projection.
    ''' </summary>
    Function Turn(ByVal xx0 As Integer, ByVal yy0 As Integer, ByVal zz0 As Integer, ByVal xx As Integer, ByVal yy As Integer, ByVal zz As Integer, ByVal a1 As Integer, ByVal a2 As Integer, ByVal a3 As Integer) As Integer()
        Dim tt1(3), tt2(3), tt3(3) As Integer
        tt1 = zturn(xx0, yy0, zz0, xx, yy, zz, a3)
        tt2 = xturn(xx0, yy0, zz0, tt1(1), tt1(2), tt1(3), a1)
        tt3 = yturn(xx0, yy0, zz0, tt2(1), tt2(2), tt2(3), a2)
        Return tt3
    End Function
    Public monkota() As Integer
    ''' <summary>
    ''' Answer strings in gyou23 markup, written by the generators and read by Button7: index 1 by
    ''' mon1, 2 to 4 by mon2, 5 to 7 by mon3, 8 to 10 by mon4, 11 to 13 by mon5, and 14 to 16 by
    ''' mon6.
    ''' </summary>
    Public monkotas() As String
    ''' <summary>
    ''' Allocates 31 entries in each array before InitializeComponent runs.
    ''' </summary>
    Sub New()
        ReDim monkota(30)
        ReDim monkotas(30)
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Number (1 to 6) of the last problem generated; Button7 and Button9 branch on it. Button8
    ''' leaves it at 6.
    ''' </summary>
    Public monnum As Integer
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        mon1()
    End Sub
    ''' <summary>
    ''' Builds problem 1: a random cuboid, the two drawn surface paths between the corners A and B
    ''' over two faces, and the shortest length x in monkotas(1). Sizes are drawn in pixels,
    ''' converted to centimetres at a random scale, and redrawn from DOU1 until the checks below
    ''' pass.
    ''' </summary>
    Sub mon1()
        Dim xx(10), yy(10), zz(10) As Integer
        Dim xyz(3) As Integer
        Dim xx0, yy0, zz0 As Integer
        Dim xmax, xmin, ymin, ymax As Integer
        Dim xo(10), yo(10), zo(10) As Integer
        Dim ang1, ang2, ang3 As Integer
        Dim ruto0 As Integer
        Dim damax As Integer
        Dim ss As Integer
        monnum = 1
        hpen.DashPattern = {5, 5, 5, 5}
        ' Clears the answer panel, so answers to the previous problem are not shown beside the new
        ' figure.
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3

        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        ' damax caps the number left under the root: 1 demands a whole-number answer, while 50
        ' allows answers such as 3√5. Each cap is chosen with probability one half.
        If rnd.Next(0, 2) < 1 Then
            damax = 1
        Else
            damax = 50
        End If


' New random sizes are drawn until the radicand is within damax and a drawn course is the
' shortest, with no retry limit.
DOU1:
        ' ruto0 is the scale in pixels per centimetre; the same pixel size gives more centimetres
        ' at a smaller scale.
        Select Case rnd.Next(0, 5)
            Case 0
                ruto0 = 10
            Case 1
                ruto0 = 15
            Case 2
                ruto0 = 20
            Case 3
                ruto0 = 30
            Case 4
                ruto0 = 40
        End Select
        ' xx0, yy0 and zz0 start as the rotation centre at the origin and are reused below as the
        ' centring offsets.
        xx0 = 0
        yy0 = 0
        zz0 = 0

        ' Vertices 1 to 4 go around the bottom face and 5 to 8 around the top face. Width xx(2) is
        ' 150 to 299 px, depth yy(3) is 150 to 299 px, and height zz(5) is 100 to 299 px.
        xx(1) = 0
        yy(1) = 0
        zz(1) = 0
        xx(2) = rnd.Next(150, 300)
        yy(2) = 0
        zz(2) = 0

        xx(3) = xx(2)
        yy(3) = rnd.Next(150, 300)
        zz(3) = 0

        xx(4) = 0
        yy(4) = yy(3)
        zz(4) = 0

        xx(5) = 0
        yy(5) = 0
        zz(5) = rnd.Next(100, 300)

        xx(6) = xx(2)
        yy(6) = 0
        zz(6) = zz(5)

        xx(7) = xx(2)
        yy(7) = yy(3)
        zz(7) = zz(5)

        xx(8) = 0
        yy(8) = yy(3)
        zz(8) = zz(5)

        ' Points 9 and 10 are where the two drawn unfolded paths from vertex 8 (A) to vertex 2 (B)
        ' cross an edge. Point 9 is on top edge 6–7, for the path over the top face and then the x
        ' = xx(2) face; unfolding puts it at depth·height / (width + height). Point 10 is on
        ' vertical edge 3–7, for the path over the y = yy(3) face and then the same face.
        xx(9) = xx(2)
        yy(9) = yy(3) * zz(5) / (xx(2) + zz(5))
        zz(9) = zz(5)

        xx(10) = xx(2)
        yy(10) = yy(3)
        zz(10) = zz(5) * yy(3) / (xx(2) + yy(3))


        '三平方定理
        Dim senrect As Integer
        Dim senrectmax As Integer
        Dim senkakkei As Integer
        Dim syuretu As Integer
        Dim cyousa As Integer
        Dim aaa As Integer
        Dim bba As Integer

        ' Lengths in centimetres: senrect is the width, senkakkei the depth and syuretu the
        ' height, each rounded from pixels / ruto0.
        senrect = Senatai(xx(1), yy(1), xx(2), yy(2), ruto0, 1, "", False, 1, False)
        senkakkei = Senatai(xx(2), yy(2), xx(3), yy(3), ruto0, 1, "", False, 1, False)
        syuretu = Senatai(xx(1), zz(1), xx(5), zz(5), ruto0, 1, "", False, 1, False)
        senrectmax = senrect ^ 2 + senkakkei ^ 2 + syuretu ^ 2
        ' Finds the largest ss up to 1000 whose square divides the value, so that value =
        ' bba²·aaa. Example: 200 gives bba = 10 and aaa = 2.
        For ss = 1 To 1000
            If senrectmax Mod (ss * ss) = 0 Then
                bba = ss
            End If
        Next
        aaa = senrectmax / bba / bba
        '展開図
        senrectmax = (senrect + syuretu) ^ 2 + senkakkei ^ 2  '前後左右上
        ' The two unfoldings give (a + c)² + b² and (a + b)² + c², and the smaller one is used.
        ' Example: a = 6, b = 8 and c = 4 give 164 and 212; 164 = 2²·41, so the answer is 2√41.
        ' A box whose third unfolding, (b + c)² + a², is shorter than both is drawn again, so the
        ' answer is the shortest distance.
        cyousa = (senrect + senkakkei) ^ 2 + syuretu ^ 2 '左右正面上面
        If (senkakkei + syuretu) ^ 2 + senrect ^ 2 < Math.Min(cyousa, senrectmax) Then GoTo DOU1
        If cyousa > senrectmax Then
            bba = 1
            For ss = 1 To 1000
                If senrectmax Mod (ss * ss) = 0 Then
                    bba = ss
                End If
            Next
            aaa = senrectmax / bba / bba
        Else
            bba = 1
            For ss = 1 To 1000
                If cyousa Mod (ss * ss) = 0 Then
                    bba = ss
                End If
            Next
            aaa = cyousa / bba / bba
        End If
        ' A radicand above the cap restarts generation with a new scale and new sizes.
        If aaa > damax Then GoTo DOU1
        ' Viewing rotation: 30° about z, then 70° about x, and none about y.
        ang1 = 70
        ang2 = 0
        ang3 = 30
        For ss = 1 To 10
            xyz = Turn(xx0, yy0, zz0, xx(ss), yy(ss), zz(ss), ang1, ang2, ang3)
            xo(ss) = xyz(1)
            yo(ss) = xyz(2)
            zo(ss) = xyz(3)
        Next ss
        ' After these loops xmin holds the largest and xmax the smallest x of vertices 1 to 8, and
        ' likewise for y. Only their midpoint is used, and it is moved to the canvas centre (300,
        ' 300).
        xmin = xo(1)
        xmax = xo(1)
        For ss = 2 To 8
            If xmin < xo(ss) Then
                xmin = xo(ss)
            End If
            If xmax > xo(ss) Then
                xmax = xo(ss)
            End If
        Next ss
        ymin = yo(1)
        ymax = yo(1)
        For ss = 2 To 8
            If ymin < yo(ss) Then
                ymin = yo(ss)
            End If
            If ymax > yo(ss) Then
                ymax = yo(ss)
            End If
        Next ss
        xx0 = (xmin + xmax) / 2
        xx0 = 300 - xx0
        yy0 = (ymin + ymax) / 2
        yy0 = 300 - yy0
        For ss = 1 To 10
            xo(ss) = xo(ss) + xx0
            yo(ss) = yo(ss) + yy0
        Next ss

        ' The edges meeting at vertex 1 are hidden and drawn dashed; the rest of the box is solid.
        g.DrawLine(hpen, xo(1), yo(1), xo(2), yo(2))
        g.DrawLine(pen2b, xo(2), yo(2), xo(3), yo(3))
        g.DrawLine(pen2b, xo(3), yo(3), xo(4), yo(4))
        g.DrawLine(hpen, xo(4), yo(4), xo(1), yo(1))
        g.DrawLine(pen2b, xo(5), yo(5), xo(6), yo(6))
        g.DrawLine(pen2b, xo(6), yo(6), xo(7), yo(7))
        g.DrawLine(pen2b, xo(7), yo(7), xo(8), yo(8))
        g.DrawLine(pen2b, xo(8), yo(8), xo(5), yo(5))

        g.DrawString("Ａ", fnt, Brushes.Black, xo(8) - 40, yo(8) - 20)
        g.DrawString("Ｂ", fnt, Brushes.Black, xo(2) + 5, yo(2) - 10)

        g.DrawLine(hpen, xo(1), yo(1), xo(5), yo(5))
        g.DrawLine(pen2b, xo(2), yo(2), xo(6), yo(6))
        g.DrawLine(pen2b, xo(3), yo(3), xo(7), yo(7))
        g.DrawLine(pen2b, xo(4), yo(4), xo(8), yo(8))
        ' The two candidate surface paths A–9–B and A–10–B, drawn thin.
        g.DrawLine(pen1b, xo(8), yo(8), xo(9), yo(9))
        g.DrawLine(pen1b, xo(9), yo(9), xo(2), yo(2))
        g.DrawLine(pen1b, xo(8), yo(8), xo(10), yo(10))
        g.DrawLine(pen1b, xo(10), yo(10), xo(2), yo(2))

        ' Dimension labels show the centimetre values computed above with a cm suffix; the bai of
        ' 10 plays no part in a mode 2 label.
        Senatai(xo(5), yo(5), xo(6), yo(6), 10, 2, senrect.ToString, True, 2, True)
        Senatai(xo(5), yo(5), xo(8), yo(8), 10, 1, senkakkei.ToString, True, 2, True)
        Senatai(xo(2), yo(2), xo(6), yo(6), 10, 1, syuretu.ToString, True, 2, True)

        ' Answer markup: a whole number when aaa = 1, otherwise &aaa& (the root) with bba in front
        ' unless it is 1. Example: bba = 3 and aaa = 5 give 3&5&, shown as 3√5.
        If aaa = 1 Then
            monkotas(1) = bba.ToString
        Else
            If bba = 1 Then
                monkotas(1) = "&" + aaa.ToString + "&"
            Else
                monkotas(1) = bba.ToString + "&" + aaa.ToString + "&"
            End If
        End If

        PictureBox1.Image = img
        Dim test1 As String
        ' Question text: find the shortest distance between vertices A and B along a course over
        ' the surface of the cuboid shown below.
        test1 = "　下図の直方体の表面を通るコースで，頂点ＡとＢの間の最短距離を求めなさい。"
        ' The problem number goes at the left; the question starts 25 px in and wraps after 19
        ' full-width characters.
        gyou2(0, 0, "１．", 20)
        gyou2(25, 0, test1, 19)

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        mon2()
    End Sub
    ''' <summary>
    ''' Builds problem 2: a regular square pyramid with a point P on a lateral edge. The answers are
    ''' the lateral edge x, the surface area and the shortest AP + PB over two faces, in monkotas(2)
    ''' to (4).
    ''' </summary>
    Sub mon2()
        Dim xx(10), yy(10), zz(10) As Integer
        Dim xyz(3) As Integer
        Dim xx0, yy0, zz0 As Integer
        Dim xmax, xmin, ymin, ymax As Integer
        Dim xo(10), yo(10), zo(10) As Integer
        Dim ang1, ang2, ang3 As Integer
        Dim ruto0 As Integer
        Dim damax As Integer
        Dim bba, aaa, ss As Integer
        monnum = 2
        hpen.DashPattern = {5, 5, 5, 5}
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3

        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        If rnd.Next(0, 2) < 1 Then
            damax = 1
        Else
            damax = 20
        End If


DOU1:
        Select Case rnd.Next(0, 5)
            Case 0
                ruto0 = 10
            Case 1
                ruto0 = 15
            Case 2
                ruto0 = 20
            Case 3
                ruto0 = 30
            Case 4
                ruto0 = 40
        End Select
        xx0 = 0
        yy0 = 0
        zz0 = 0

        xx(1) = 0
        yy(1) = 0
        zz(1) = 0
        ' The base side is an even pixel count from 150 to 278, so its half, which gives the
        ' apex's x and y, is a whole number.
        xx(2) = rnd.Next(75, 140) * 2
        yy(2) = 0
        zz(2) = 0

        xx(3) = xx(2)
        yy(3) = xx(2)
        zz(3) = 0

        xx(4) = 0
        yy(4) = yy(3)
        zz(4) = 0

        xx(5) = xx(2) / 2
        yy(5) = xx(5)
        ' Apex 5 stands above the base centre; point 6 is the centre itself, used for the height
        ' line.
        zz(5) = rnd.Next(200, 400)

        xx(6) = xx(5)
        yy(6) = xx(5)
        zz(6) = 0

        Dim aa, bb As Integer
        ' P (point 7) is 40 % of the way from vertex 3 to the apex: aa = 0.2·side moves x and y in
        ' by a fifth of the side, and z rises to 0.4·height.
        aa = xx(2) * 2 / 10
        xx(7) = xx(2) - aa
        yy(7) = yy(3) - aa
        zz(7) = 2 * zz(5) * aa / xx(2)

        '三平方定理
        Dim senrect, senrectmax, senkakkei, syuretu As Integer
        senrect = Senatai(xx(1), yy(1), xx(2), yy(2), ruto0, 1, "", False, 1, False)
        ' Dividing by 2 and storing in an Integer rounds half to even, so this makes the side
        ' even: 13 → 6.5 → 6 → 12, and 11 → 5.5 → 6 → 12.
        senrect = senrect / 2
        senrect = senrect * 2

        senkakkei = Senatai(xx(2), yy(2), xx(3), yy(3), ruto0, 1, "", False, 1, False)
        syuretu = Senatai(xx(6), zz(6), xx(5), zz(5), ruto0, 1, "", False, 1, False)

        ' With side s and height h the lateral edge satisfies x² = h² + s²/2, so 4h² + 2s² =
        ' (2x)². This value is factored as bba²·aaa with ss tried up to 10000.
        senrectmax = 4 * syuretu ^ 2 + 2 * senrect ^ 2
        For ss = 1 To 10000
            If senrectmax Mod (ss * ss) = 0 Then
                bba = ss
            End If
        Next
        aaa = senrectmax / bba / bba
        Dim xxx As Integer
        ' bba√aaa is 2x, so writing x = (bba/2)√aaa needs an even bba; an odd bba sets xxx = 2,
        ' which forces a retry. Example: s = 6 and h = 4 give 136 = 2²·34, so x = √34.
        If bba Mod 2 = 0 Then
            xxx = 1
            bba = bba / 2
        Else
            xxx = 2
            bba = bba
        End If
        ' senrectmax now holds x² for the answers below.
        senrectmax = bba * bba * aaa
        ' An odd bba or a radicand above the cap sends generation back to DOU1.
        If aaa > damax Or Not xxx = 1 Then
            GoTo DOU1
        End If
        ang1 = 70
        ang2 = 0
        ang3 = 30
        For ss = 1 To 8
            xyz = Turn(xx0, yy0, zz0, xx(ss), yy(ss), zz(ss), ang1, ang2, ang3)
            xo(ss) = xyz(1)
            yo(ss) = xyz(2)
            zo(ss) = xyz(3)
        Next ss
        xmin = xo(1)
        xmax = xo(1)
        ' Centring uses vertices 1 to 6 only.
        For ss = 2 To 6
            If xmin < xo(ss) Then
                xmin = xo(ss)
            End If
            If xmax > xo(ss) Then
                xmax = xo(ss)
            End If
        Next ss
        ymin = yo(1)
        ymax = yo(1)
        For ss = 2 To 6
            If ymin < yo(ss) Then
                ymin = yo(ss)
            End If
            If ymax > yo(ss) Then
                ymax = yo(ss)
            End If
        Next ss
        xx0 = (xmin + xmax) / 2
        xx0 = 300 - xx0
        yy0 = (ymin + ymax) / 2
        yy0 = 300 - yy0
        For ss = 1 To 7
            xo(ss) = xo(ss) + xx0
            yo(ss) = yo(ss) + yy0
        Next ss
        ' Height line from the apex to the base centre, with its label.
        g.DrawLine(pen1b, xo(5), yo(5), xo(6), yo(6))
        Senatai(xo(5), yo(5), xo(6), yo(6), 10, 2, syuretu.ToString, True, 2, True)

        g.DrawString("Ａ", fnt, Brushes.Black, xo(4) - 40, yo(4) - 20)
        g.DrawString("Ｂ", fnt, Brushes.Black, xo(2) + 5, yo(2) - 10)
        g.FillEllipse(Brushes.Black, xo(7) - 4, yo(7) - 4, 8, 8)
        g.DrawString("Ｐ", fnt, Brushes.Black, xo(7) - 40, yo(7) - 25)
        g.DrawLine(pen2b, xo(4), yo(4), xo(7), yo(7))
        g.DrawLine(pen2b, xo(2), yo(2), xo(7), yo(7))

        g.DrawLine(hpen, xo(1), yo(1), xo(2), yo(2))
        g.DrawLine(pen2b, xo(2), yo(2), xo(3), yo(3))
        g.DrawLine(pen2b, xo(3), yo(3), xo(4), yo(4))
        g.DrawLine(hpen, xo(4), yo(4), xo(1), yo(1))

        g.DrawLine(hpen, xo(1), yo(1), xo(5), yo(5))
        g.DrawLine(pen2b, xo(2), yo(2), xo(5), yo(5))
        g.DrawLine(pen2b, xo(3), yo(3), xo(5), yo(5))
        g.DrawLine(pen2b, xo(4), yo(4), xo(5), yo(5))

        g.DrawLine(pen1b, xo(1), yo(1), xo(3), yo(3))
        g.DrawLine(pen1b, xo(2), yo(2), xo(4), yo(4))
        Senatai(xo(3), yo(3), xo(2), yo(2), 10, 1, senrect.ToString, True, 2, True)
        Senatai(xo(3), yo(3), xo(4), yo(4), 10, 2, senrect.ToString, True, 2, True)

        ' The lateral edge from B to the apex is labelled x in italic, without a unit.
        Senatai(xo(2), yo(2), xo(5), yo(5), 10, 1, "x", False, 2, True)

        If aaa = 1 Then
            monkotas(2) = bba.ToString
        Else
            If bba = 1 Then
                monkotas(2) = "&" + aaa.ToString + "&"
            Else
                monkotas(2) = bba.ToString + "&" + aaa.ToString + "&"
            End If
        End If

        '------------------------------
        Dim za, zb, zc, zd As Integer
        ' Slant height of a face: l² = x² − (s/2)², written as za²·zc, so the area s² + 4·(s·l/2)
        ' becomes s² + 2s·za√zc. Example: s = 6 and x² = 34 give l² = 25, za = 5 and zc = 1, so
        ' the area is 36 + 60 = 96.
        zc = senrectmax - (senrect / 2) ^ 2

        For ss = 1 To 1000
            If zc Mod (ss * ss) = 0 Then
                za = ss
            End If
        Next
        zc = zc / za / za
        za = senrect * za * 2
        If zc = 1 Then
            ' With zc = 1 the sum is numeric, and the Double result is converted to text on
            ' assignment.
            monkotas(3) = senrect ^ 2 + za
        Else
            If za = 1 Then
                monkotas(3) = (senrect ^ 2).ToString + "+&" + zc.ToString + "&"
            Else
                monkotas(3) = (senrect ^ 2).ToString + "+" + za.ToString + "&" + zc.ToString + "&"
            End If
        End If
        '------------------------------
        zc = 4 * senrectmax - (senrect ^ 2)
        zc = zc * aaa
        zd = 1
        For ss = 1 To 1000
            If zc Mod (ss * ss) = 0 Then
                zd = ss
            End If
        Next
        zc = zc / zd / zd
        za = zd
        za = senrect * za
        zb = aaa * bba
        zd = 1
        ' Reduces za/zb by their greatest common divisor, found by trying every ss up to zb.
        ' Example: s = 6 and x = √34 give zc = 3400 = 10²·34, za = 60 and zb = 34, which reduce to
        ' 30√34/17.
        For ss = 1 To zb
            If za Mod ss = 0 And zb Mod ss = 0 Then
                zd = ss
            End If
        Next
        za = za / zd
        zb = zb / zd
        If zb = 1 Then
            If zc = 1 Then
                monkotas(4) = za.ToString
            Else
                If za = 1 Then
                    monkotas(4) = "&" + zc.ToString + "&"
                Else
                    monkotas(4) = za.ToString + "&" + zc.ToString + "&"
                End If
            End If
        Else
            If zc = 1 Then
                monkotas(4) = "#" + za.ToString + "/" + zb.ToString + "#"
            Else
                If za = 1 Then
                    monkotas(4) = "#√" + zc.ToString + "/" + zb.ToString + "#"
                Else
                    monkotas(4) = "#" + za.ToString + "√" + zc.ToString + "/" + zb.ToString + "#"
                End If
            End If
        End If
        '-----------------------------------------------
        PictureBox1.Image = img
        Dim test1 As String
        ' Question: the length x of the regular square pyramid, its surface area, and the least AP
        ' + PB for P on an edge.
        test1 = "　下図の正四角錐のxの長さ,表面積，辺上の点Pで，AP+PBの最小値を求めなさい。"

        gyou2(0, 0, "２．", 20)
        gyou2(25, 0, test1, 19)


    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        mon3()
    End Sub
    ''' <summary>
    ''' Builds problem 3: a triangular pyramid whose apex stands above the base centroid, with P on
    ''' a lateral edge; answers go to monkotas(5) to (7). The arithmetic uses an equilateral base of
    ''' side 2k, where k (senkakkei) is half the base side in centimetres.
    ''' </summary>
    Sub mon3()
        Dim xx(10), yy(10), zz(10) As Integer
        Dim xyz(3) As Integer
        Dim xx0, yy0, zz0 As Integer
        Dim xmax, xmin, ymin, ymax As Integer
        Dim xo(10), yo(10), zo(10) As Integer
        Dim ang1, ang2, ang3 As Integer
        Dim ruto0 As Integer
        Dim damax As Integer
        Dim bba, aaa, ss, xxx, za, zc As Integer

        monnum = 3
        hpen.DashPattern = {5, 5, 5, 5}
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3

        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        If rnd.Next(0, 2) < 1 Then
            damax = 1
        Else
            damax = 50
        End If


DOU1:
        Select Case rnd.Next(0, 5)
            Case 0
                ruto0 = 10
            Case 1
                ruto0 = 15
            Case 2
                ruto0 = 20
            Case 3
                ruto0 = 30
            Case 4
                ruto0 = 40
        End Select
        xx0 = 0
        yy0 = 0
        zz0 = 0

        xx(1) = 0
        yy(1) = 0
        zz(1) = 0
        ' Half the base side is a multiple of 3 (105 to 207 px). Vertices 1 and 2 span the full
        ' side along x, and vertex 3 is placed at xx(4)·2√3/3 in y.
        xx(4) = rnd.Next(35, 70) * 3
        yy(4) = 0
        zz(4) = 0

        xx(2) = xx(4) * 2
        yy(2) = 0
        zz(2) = 0
        xx(3) = xx(4)
        yy(3) = xx(4) * 2 * Math.Sqrt(3) / 3
        zz(3) = 0
        ' Points 5 and 6 are the midpoints of sides 1–3 and 2–3, used for the medians. Point 7 is
        ' the centroid, at x = (0 + 2·xx(4) + xx(4)) / 3 and y = yy(3) / 3, and point 8 is the
        ' apex above it.
        xx(5) = xx(4) / 2
        yy(5) = yy(3) / 2
        zz(5) = 0

        xx(6) = xx(5) + xx(4)
        yy(6) = yy(5)
        zz(6) = 0


        xx(7) = xx(4)
        yy(7) = yy(3) / 3
        zz(7) = 0
        Dim aa, bb As Integer
        ' P (point 9) is 30 % of the way from vertex 3 to the apex: bb is 0.3 of the 2/3·yy(3)
        ' drop in y, and z rises to 0.3·height.
        bb = yy(3) * 2 / 3 * 3 / 10
        xx(8) = xx(4)
        yy(8) = yy(7)
        zz(8) = rnd.Next(200, 400)
        xx(9) = xx(4)
        yy(9) = yy(3) - bb
        zz(9) = 3 * zz(8) * bb / 2 / yy(3)
        '三平方定理
        Dim senrect, senrectmax, senkakkei, syuretu As Integer
        senrect = Senatai(xx(1), yy(1), xx(2), yy(2), ruto0, 1, "", False, 1, False)
        senkakkei = Senatai(xx(1), yy(1), xx(4), yy(4), ruto0, 1, "", False, 1, False)
        syuretu = Senatai(xx(7), zz(7), xx(8), zz(8), ruto0, 1, "", False, 1, False)
        ' x² = h² + R² with circumradius R² = 4k²/3, so 9h² + 12k² = (3x)². Example: k = 3 and h =
        ' 4 give 252 = 6²·7, and bba = 6 is divisible by 3, so x = 2√7.
        senrectmax = 9 * syuretu ^ 2 + 12 * senkakkei ^ 2
        For ss = 1 To 1000
            If senrectmax Mod (ss * ss) = 0 Then
                bba = ss
            End If
        Next
        aaa = senrectmax / bba / bba

        If aaa > damax Then GoTo DOU1
        '----------------------------------------------
        ang1 = 70
        ang2 = 0
        ang3 = 30
        For ss = 1 To 9
            xyz = Turn(xx0, yy0, zz0, xx(ss), yy(ss), zz(ss), ang1, ang2, ang3)
            xo(ss) = xyz(1)
            yo(ss) = xyz(2)
            zo(ss) = xyz(3)
        Next ss
        xmin = xo(1)
        xmax = xo(1)
        For ss = 2 To 8
            If xmin < xo(ss) Then
                xmin = xo(ss)
            End If
            If xmax > xo(ss) Then
                xmax = xo(ss)
            End If
        Next ss
        ymin = yo(1)
        ymax = yo(1)
        For ss = 2 To 8
            If ymin < yo(ss) Then
                ymin = yo(ss)
            End If
            If ymax > yo(ss) Then
                ymax = yo(ss)
            End If
        Next ss
        xx0 = (xmin + xmax) / 2
        xx0 = 300 - xx0
        yy0 = (ymin + ymax) / 2
        yy0 = 300 - yy0
        For ss = 1 To 9
            xo(ss) = xo(ss) + xx0
            yo(ss) = yo(ss) + yy0
        Next ss

        g.DrawString("Ａ", fnt, Brushes.Black, xo(1) - 35, yo(1) - 20)
        g.DrawString("Ｂ", fnt, Brushes.Black, xo(2), yo(2) - 10)
        g.FillEllipse(Brushes.Black, xo(9) - 4, yo(9) - 4, 8, 8)
        g.DrawString("Ｐ", fnt, Brushes.Black, xo(9) - 40, yo(9) - 25)
        g.DrawLine(pen2b, xo(9), yo(9), xo(1), yo(1))
        g.DrawLine(pen2b, xo(9), yo(9), xo(2), yo(2))

        g.DrawLine(pen1b, xo(7), yo(7), xo(8), yo(8))
        Senatai(xo(7), yo(7), xo(8), yo(8), 10, 1, syuretu.ToString, True, 2, True)

        g.DrawLine(hpen, xo(1), yo(1), xo(2), yo(2))
        g.DrawLine(pen2b, xo(2), yo(2), xo(3), yo(3))
        g.DrawLine(pen2b, xo(3), yo(3), xo(1), yo(1))
        g.DrawLine(pen2b, xo(1), yo(1), xo(8), yo(8))
        g.DrawLine(pen2b, xo(3), yo(3), xo(8), yo(8))
        g.DrawLine(pen2b, xo(2), yo(2), xo(8), yo(8))

        g.DrawLine(pen1b, xo(1), yo(1), xo(6), yo(6))
        g.DrawLine(pen1b, xo(3), yo(3), xo(4), yo(4))
        g.DrawLine(pen1b, xo(2), yo(2), xo(5), yo(5))

        Senatai(xo(3), yo(3), xo(2), yo(2), 10, 1, (senkakkei * 2).ToString, True, 2, True)

        Senatai(xo(2), yo(2), xo(8), yo(8), 10, 1, "x", False, 2, True)

        ' bba√aaa is 3x. A multiple of 3 gives x = (bba/3)√aaa; otherwise x is written as a
        ' fraction over 3.
        If bba Mod 3 = 0 Then
            bba = bba / 3
            xxx = 1
        Else
            xxx = 3
        End If
        If xxx = 1 Then
            If aaa = 1 Then
                monkotas(5) = bba.ToString
            Else
                If bba = 1 Then
                    monkotas(5) = "&" + aaa.ToString + "&"
                Else
                    monkotas(5) = bba.ToString + "&" + aaa.ToString + "&"
                End If
            End If
        Else
            If aaa = 1 Then
                monkotas(5) = "#" + bba.ToString + "/3#"
            Else
                If bba = 1 Then
                    monkotas(5) = "#√" + aaa.ToString + "/3#"
                Else
                    monkotas(5) = "#" + bba.ToString + "√" + aaa.ToString + "/3#"
                End If
            End If
        End If

        '-------------------
        aa = 9 * syuretu ^ 2 + 12 * senkakkei ^ 2 - 9 * senkakkei ^ 2
        bba = 1
        For ss = 1 To 1000
            If aa Mod (ss * ss) = 0 Then
                bba = ss
            End If
        Next
        aaa = aa / bba / bba
        If bba Mod 3 = 0 Then
            bba = bba / 3
            xxx = 1
        Else
            xxx = 3
        End If
        '-
        aa = bba * senkakkei * 3 / xxx
        If aaa = 3 Then
            aa = aa + senkakkei ^ 2
            If aa = 1 Then
                monkotas(6) = "&3&"
            Else
                monkotas(6) = aa.ToString + "&3&"
            End If
        Else
            If aaa = 1 Then
                monkotas(6) = aa.ToString + "+" + (senkakkei ^ 2).ToString + "&3&"
            Else
                If aa = 1 Then
                    monkotas(6) = "&" + aaa.ToString + "&+" + (senkakkei ^ 2).ToString + "&3&"
                Else
                    monkotas(6) = aa.ToString + "&" + aaa.ToString + "&+" + (senkakkei ^ 2).ToString + "&3&"
                End If
            End If
        End If

        '--------------------------------
        aa = 12 * syuretu ^ 2 * senkakkei ^ 2 + 4 * senkakkei ^ 4
        senrectmax = 3 * syuretu ^ 2 + 4 * senkakkei ^ 2
        zc = 1
        ' The fraction is reduced by the largest common divisor up to 2000 before the
        ' multiplication, which keeps the product smaller.
        For ss = 1 To 2000
            If aa Mod ss = 0 And senrectmax Mod ss = 0 Then
                zc = ss
            End If
        Next
        aa = aa / zc
        senrectmax = senrectmax / zc
        aa = aa * senrectmax
        bba = 1
        For ss = 1 To 2000
            If aa Mod (ss * ss) = 0 Then
                bba = ss
            End If
        Next ss
        aaa = aa / bba / bba
        ' A second square-factor pass on aaa picks up any square factor left over when the full
        ' square root exceeds 2000.
        za = 1
        For ss = 1 To 2000
            If aaa Mod (ss * ss) = 0 Then
                za = ss
            End If
        Next ss
        aaa = aaa / za / za
        bba = bba * za
        zc = 1
        ' Finally 2·bba and the denominator are reduced. Example: k = 3 and h = 4 give aa = 2052
        ' and senrectmax = 84, which reduce by 12 to 171 and 7. Their product 1197 = 3²·133 gives
        ' 6√133/7.
        For ss = 1 To 1000
            If (bba * 2) Mod ss = 0 And senrectmax Mod ss = 0 Then
                zc = ss
            End If
        Next
        bba = bba * 2 / zc
        senrectmax = senrectmax / zc
        If senrectmax = 1 Then
            If aaa = 1 Then
                monkotas(7) = bba.ToString
            Else
                If bba = 1 Then
                    monkotas(7) = "&" + aaa.ToString + "&"
                Else
                    monkotas(7) = bba.ToString + "&" + aaa.ToString + "&"
                End If
            End If
        Else
            If aaa = 1 Then
                monkotas(7) = "#" + bba.ToString + "/" + senrectmax.ToString + "#"
            Else
                If bba = 1 Then
                    monkotas(7) = "#√" + aaa.ToString + "/" + senrectmax.ToString + "#"
                Else
                    monkotas(7) = "#" + bba.ToString + "√" + aaa.ToString + "/" + senrectmax.ToString + "#"
                End If
            End If
        End If
        '-----------------------------------------------
        PictureBox1.Image = img
        Dim test1 As String
        ' Question: the length x of the regular triangular pyramid, its surface area, and the
        ' least AP + PB for P on an edge.
        test1 = "　下図の正三角錐のxの長さ,表面積，辺上の点Pで，AP+PBの最小値を求めなさい。"

        gyou2(0, 0, "３．", 20)
        gyou2(25, 0, test1, 19)
    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        mon4()
    End Sub
    ''' <summary>
    ''' Builds problem 4: a regular hexagonal pyramid with P and Q on two neighbouring lateral
    ''' edges; answers go to monkotas(8) to (10).
    ''' </summary>
    Sub mon4()
        Dim kaku1(10) As Integer
        Dim xx(10), yy(10), zz(10) As Integer
        Dim xyz(3) As Integer
        Dim xx0, yy0, zz0 As Integer '回転の中心の座標
        Dim xmax, xmin, ymin, ymax As Integer
        Dim xo(10), yo(10), zo(10) As Integer
        Dim ang1, ang2, ang3 As Integer '軸の傾き
        Dim ruto0 As Integer
        Dim damax As Integer
        Dim bba, ss, s1, so, xxx, zb, zc, zd As Integer
        monnum = 4
        hpen.DashPattern = {5, 5, 5, 5}

        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        If rnd.Next(0, 2) < 1 Then
            damax = 1
        Else
            damax = 50
        End If

DOU1:
        Select Case rnd.Next(0, 5)
            Case 0
                ruto0 = 10
            Case 1
                ruto0 = 15
            Case 2
                ruto0 = 20
            Case 3
                ruto0 = 30
            Case 4
                ruto0 = 40

        End Select

        xx0 = 0
        yy0 = 0
        zz0 = 0
        Dim aaa As Integer
        ' aaa first holds the circumradius in pixels, which equals the side of the regular
        ' hexagon; it is reused further down for the radicand.
        aaa = rnd.Next(150, 200) '円の半径
        Dim bbb As Integer
        bbb = aaa * 7 / 10 '円の半径
        ' Vertices 1 to 6 lie every 60° from +x; point 7 is the centre and point 8 the apex.
        For s1 = 1 To 6
            kaku1(s1) = (s1 - 1) * 60
            xx(s1) = xx0 + aaa * Math.Cos(kaku1(s1) / 180 * Math.PI)
            yy(s1) = yy0 + aaa * Math.Sin(kaku1(s1) / 180 * Math.PI)
        Next s1
        xx(7) = xx0
        yy(7) = yy0
        zz(7) = 0
        xx(8) = xx0
        yy(8) = yy0
        zz(8) = rnd.Next(200, 400)

        ' Q (point 9) and P (point 10) lie on the edges from vertices 2 and 3 to the apex, 30 % of
        ' the way up, where the horizontal radius has shrunk to 0.7·R.
        xx(9) = xx0 + bbb * Math.Cos(60 / 180 * Math.PI)
        yy(9) = yy0 + bbb * Math.Sin(60 / 180 * Math.PI)
        zz(9) = zz(8) * (aaa - bbb) / aaa

        xx(10) = xx0 + bbb * Math.Cos(120 / 180 * Math.PI)
        yy(10) = yy0 + bbb * Math.Sin(120 / 180 * Math.PI)
        zz(10) = zz(8) * (aaa - bbb) / aaa

        '三平方定理
        Dim senrect, senrectmax, senkakkei, syuretu As Integer
        senrect = Senatai(xx(1), yy(1), xx(2), yy(2), ruto0, 1, "", False, 1, False)
        senkakkei = Senatai(xx(1), yy(1), xx(7), yy(7), ruto0, 1, "", False, 1, False)
        syuretu = Senatai(xx(7), zz(7), xx(8), zz(8), ruto0, 1, "", False, 1, False)
        ' x² = h² + s², because the hexagon's circumradius equals its side; senrect and senkakkei
        ' both measure it, each rounded separately.
        senrectmax = syuretu ^ 2 + senrect ^ 2
        For ss = 1 To 1000
            If senrectmax Mod (ss * ss) = 0 Then
                bba = ss
            End If
        Next
        aaa = senrectmax / bba / bba
        If aaa > damax Then GoTo DOU1

        '----------------------------------------------
        ang1 = 80
        ang2 = 0
        ang3 = 10
        For ss = 1 To 10
            xyz = Turn(xx0, yy0, zz0, xx(ss), yy(ss), zz(ss), ang1, ang2, ang3)
            xo(ss) = xyz(1)
            yo(ss) = xyz(2)
            zo(ss) = xyz(3)
        Next ss
        xmin = xo(1)
        xmax = xo(1)
        For ss = 2 To 8
            If xmin < xo(ss) Then
                xmin = xo(ss)
            End If
            If xmax > xo(ss) Then
                xmax = xo(ss)
            End If
        Next ss
        ymin = yo(1)
        ymax = yo(1)
        For ss = 2 To 8
            If ymin < yo(ss) Then
                ymin = yo(ss)
            End If
            If ymax > yo(ss) Then
                ymax = yo(ss)
            End If
        Next ss
        xx0 = (xmin + xmax) / 2
        xx0 = 300 - xx0
        yy0 = (ymin + ymax) / 2
        yy0 = 300 - yy0
        For ss = 1 To 10
            xo(ss) = xo(ss) + xx0
            yo(ss) = yo(ss) + yy0
        Next ss
        g.DrawLine(pen1b, xo(7), yo(7), xo(8), yo(8))
        Senatai(xo(7), yo(7), xo(8), yo(8), 10, 1, syuretu.ToString, True, 2, True)

        g.FillEllipse(Brushes.Black, xo(7) - 4, yo(7) - 4, 8, 8)
        ' Apex edges from vertices 1 to 4 are solid and those from 5 and 6 dashed; base edges 4–5,
        ' 5–6 and 6–1 are dashed as hidden.
        For so = 1 To 4
            g.DrawLine(pen2b, xo(so), yo(so), xo(8), yo(8))
        Next so
        For so = 5 To 6
            g.DrawLine(hpen, xo(so), yo(so), xo(8), yo(8))
        Next
        For so = 1 To 3
            g.DrawLine(pen2b, xo(so), yo(so), xo(so + 1), yo(so + 1))
        Next so
        For so = 3 To 5
            g.DrawLine(hpen, xo(so), yo(so), xo(so + 1), yo(so + 1))
        Next so
        g.DrawString("Ａ", fnt, Brushes.Black, xo(4) - 35, yo(4) - 15)
        g.DrawString("Ｂ", fnt, Brushes.Black, xo(1), yo(1) - 15)
        g.FillEllipse(Brushes.Black, xo(9) - 4, yo(9) - 4, 8, 8)
        g.FillEllipse(Brushes.Black, xo(10) - 4, yo(10) - 4, 8, 8)
        g.DrawString("Ｑ", fnt, Brushes.Black, xo(9) + 5, yo(9) - 25)
        g.DrawString("Ｐ", fnt, Brushes.Black, xo(10) - 35, yo(10) - 25)
        ' The path A–P–Q–B over three faces, with A at vertex 4 and B at vertex 1.
        g.DrawLine(pen2b, xo(4), yo(4), xo(10), yo(10))
        g.DrawLine(pen2b, xo(10), yo(10), xo(9), yo(9))
        g.DrawLine(pen2b, xo(9), yo(9), xo(1), yo(1))

        g.DrawLine(hpen, xo(6), yo(6), xo(1), yo(1))
        g.DrawLine(pen1b, xo(3), yo(3), xo(4), yo(4))

        Senatai(xo(4), yo(4), xo(8), yo(8), 10, 2, "x", False, 2, True)
        Senatai(xo(2), yo(2), xo(3), yo(3), 10, 2, senrect.ToString, True, 2, True)


        g.DrawLine(pen1b, xo(1), yo(1), xo(4), yo(4))
        g.DrawLine(pen1b, xo(2), yo(2), xo(5), yo(5))
        g.DrawLine(pen1b, xo(3), yo(3), xo(6), yo(6))

        ' xxx is set to 1, so x is written as bba√aaa or a whole number.
        xxx = 1
        If xxx = 1 Then
            If aaa = 1 Then
                monkotas(8) = bba.ToString
            Else
                If bba = 1 Then
                    monkotas(8) = "&" + aaa.ToString + "&"
                Else
                    monkotas(8) = bba.ToString + "&" + aaa.ToString + "&"
                End If
            End If
        Else
            If aaa = 1 Then
                monkotas(8) = "#" + bba.ToString + "/3#"
            Else
                If bba = 1 Then
                    monkotas(8) = "#√" + aaa.ToString + "/3#"
                Else
                    monkotas(8) = "#" + bba.ToString + "√" + aaa.ToString + "/3#"
                End If
            End If
        End If

        ' 4x² − s² is (2l)² for the slant height l. With zb scaled to 3s times its square-factor
        ' root, the lateral area 3sl equals zb√zc / 2, and the base is 3s²√3 / 2.
        senrectmax = 4 * senrectmax - senrect ^ 2
        zb = 1
        For ss = 1 To 1000
            If senrectmax Mod (ss * ss) = 0 Then
                zb = ss
            End If
        Next
        zc = senrectmax / zb / zb
        zd = 2
        zb = zb * senrect * 3
        ' When zc = 3 the two terms merge into (3s² + zb)√3 / 2, halved when the sum is even.
        ' Example: s = 4 and h = 6 give 4x² − s² = 192 = 8²·3 and zb = 96, so (48 + 96)/2 = 72,
        ' giving 72√3.
        If zc = 3 Then
            senrectmax = 3 * senrect ^ 2 + zb
            If senrectmax Mod 2 = 0 Then
                senrectmax = senrectmax / 2
                If senrectmax = 1 Then
                    monkotas(9) = "&3&"
                Else
                    monkotas(9) = senrectmax.ToString + "&3&"
                End If
            Else
                If senrectmax = 1 Then
                    monkotas(9) = "#√3/2#"
                Else
                    monkotas(9) = "#" + senrectmax.ToString + "√3/2"
                End If
            End If
        Else
            If zb Mod 2 = 0 And 3 * senrect ^ 2 Mod 2 = 0 Then
                zb = zb / 2
                senrectmax = 3 * senrect ^ 2 / 2
                If zc = 1 Then
                    monkotas(9) = zb.ToString + "+" + senrectmax.ToString + "&3&"
                Else
                    monkotas(9) = zb.ToString + "&" + zc.ToString + "&+" + senrectmax.ToString + "&3&"
                End If
            Else
                If zb Mod 2 = 0 Then
                    If zc = 1 Then
                        monkotas(9) = zb.ToString + "+#" + (3 * senrect ^ 2).ToString + "√3/2#"
                    Else
                        monkotas(9) = zb.ToString + "&" + zc.ToString + "&+#" + (3 * senrect ^ 2).ToString + "√3/2#"
                    End If
                Else
                    senrectmax = 3 * senrect ^ 2
                    If senrectmax Mod 2 = 0 Then
                        senrectmax = senrectmax / 2
                        If zc = 1 Then
                            monkotas(9) = "#" + zb.ToString + "/2#+" + senrectmax.ToString + "&3&"
                        Else
                            monkotas(9) = "#" + zb.ToString + "√" + zc.ToString + "/2#+" + senrectmax.ToString + "&3&"
                        End If
                    Else
                        If zc = 1 Then
                            monkotas(9) = "#" + zb.ToString + "/2#+#" + senrectmax.ToString + "√3/2#"
                        Else
                            monkotas(9) = "#" + zb.ToString + "√" + zc.ToString + "/2#+#" + senrectmax.ToString + "√3/2#"
                        End If
                    End If
                End If
            End If
        End If
        ' The shortest A–P–Q–B crosses three faces with apex angle θ: 2x·sin(3θ/2) with sin(θ/2) =
        ' s/(2x) simplifies to 2s + s·h²/(s² + h²), built here as a reduced fraction.
        zc = senrect * syuretu ^ 2
        senrectmax = senrect ^ 2 + syuretu ^ 2
        zd = 1
        For ss = 1 To 1000
            If zc Mod ss = 0 And senrectmax Mod ss = 0 Then
                zd = ss
            End If
        Next
        zc = zc / zd
        senrectmax = senrectmax / zd
        If senrectmax = 1 Then
            monkotas(10) = (senrect * 2 + zc).ToString
        Else
            ' A non-integer fractional part is turned into one improper fraction. Example: s = 4
            ' and h = 6 give 144/52, which reduces to 36/13; then 36 + 8·13 = 140 gives 140/13.
            zd = 1
            zc = zc + senrect * 2 * senrectmax
            zd = 1
            For ss = 1 To 500
                If zc Mod ss = 0 And senrectmax Mod ss = 0 Then
                    zd = ss
                End If
            Next
            zc = zc / zd
            senrectmax = senrectmax / zd
            If senrectmax = 1 Then
                monkotas(10) = zc.ToString
            Else
                monkotas(10) = "#" + zc.ToString + "/" + senrectmax.ToString + "#"
            End If
        End If
        PictureBox1.Image = img
        Dim test1 As String
        ' Question: the length x of the regular hexagonal pyramid, its surface area, and the least
        ' AP + PQ + QB for P and Q on edges.
        test1 = "　下図の正六角錐のxの長さ,表面積，辺上の点P,Qで，AP+PQ+QBの最小値を求めなさい。"
        gyou2(0, 0, "４．", 20)
        gyou2(25, 0, test1, 19)
    End Sub
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        mon5()
    End Sub
    ''' <summary>
    ''' Builds problem 5: a right circular cone. The answers are the slant height x, the surface
    ''' area and the central angle of the lateral sector in the net, in monkotas(11) to (13).
    ''' </summary>
    Sub mon5()
        Dim xx(10), yy(10), zz(10) As Integer
        Dim xyz(3) As Integer
        Dim xx0, yy0, zz0 As Integer '回転の中心の座標
        Dim xmax, xmin, ymin, ymax As Integer
        Dim xo(10), yo(10), zo(10) As Integer
        Dim ang1, ang2, ang3 As Integer '軸の傾き
        Dim ruto0 As Integer
        Dim damax As Integer
        Dim bba, aaa, ss, xxx, zd As Integer
        monnum = 5
        hpen.DashPattern = {5, 5, 5, 5}
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3

        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        If rnd.Next(0, 2) < 1 Then
            damax = 1
        Else
            damax = 50
        End If


DOU1:
        Select Case rnd.Next(0, 5)
            Case 0
                ruto0 = 10
            Case 1
                ruto0 = 15
            Case 2
                ruto0 = 20
            Case 3
                ruto0 = 30
            Case 4
                ruto0 = 40

        End Select
        xx0 = 0
        yy0 = 0
        zz0 = 0


        xx(1) = 0
        yy(1) = 0
        zz(1) = 0
        ' xx(5) is the base radius r in pixels (150 to 199). Vertex 4 is the base centre; 3, 5, 6
        ' and 7 lie on the base circle; 1 is the corner of its bounding square; 8 is the apex; and
        ' 2 is the midpoint of the generator from 3 to 8.
        xx(5) = rnd.Next(150, 200) '円の半径
        yy(5) = 0
        zz(5) = 0
        xx(3) = 0
        yy(3) = xx(5)
        zz(3) = 0
        xx(4) = xx(5)
        yy(4) = xx(5)
        zz(4) = 0

        xx(6) = xx(5) * 2
        yy(6) = xx(5)
        zz(6) = 0
        xx(7) = xx(5)
        yy(7) = yy(4) * 2
        zz(7) = 0
        xx(8) = xx(4)
        yy(8) = yy(4)
        zz(8) = rnd.Next(200, 400)

        xx(2) = xx(5) / 2
        yy(2) = yy(4)
        zz(2) = zz(8) / 2


        '三平方定理
        Dim senrect, senrectmax, senkakkei, syuretu As Integer
        senrect = Senatai(xx(3), yy(3), xx(4), yy(4), ruto0, 1, "", False, 1, False)
        senkakkei = Senatai(xx(4), zz(4), xx(8), zz(8), ruto0, 1, "", False, 1, False)
        syuretu = Senatai(xx(3), zz(3), xx(8), zz(8), ruto0, 1, "", False, 1, False)
        ' Makes the height even by halving and doubling, with half rounded to even (13 → 12).
        senkakkei = senkakkei / 2
        senkakkei = senkakkei * 2
        ' x² = h² + r².
        senrectmax = senkakkei ^ 2 + senrect ^ 2
        For ss = 1 To 1000
            If senrectmax Mod (ss * ss) = 0 Then
                bba = ss
            End If
        Next
        aaa = senrectmax / bba / bba

        If aaa > damax Then GoTo DOU1
        ang1 = 80
        ang2 = 0
        ang3 = 0
        For ss = 1 To 8
            xyz = Turn(xx0, yy0, zz0, xx(ss), yy(ss), zz(ss), ang1, ang2, ang3)
            xo(ss) = xyz(1)
            yo(ss) = xyz(2)
            zo(ss) = xyz(3)
        Next ss
        xmin = xo(1)
        xmax = xo(1)
        For ss = 2 To 8
            If xmin < xo(ss) Then
                xmin = xo(ss)
            End If
            If xmax > xo(ss) Then
                xmax = xo(ss)
            End If
        Next ss
        ymin = yo(1)
        ymax = yo(1)
        For ss = 2 To 8
            If ymin < yo(ss) Then
                ymin = yo(ss)
            End If
            If ymax > yo(ss) Then
                ymax = yo(ss)
            End If
        Next ss
        xx0 = (xmin + xmax) / 2
        xx0 = 300 - xx0
        yy0 = (ymin + ymax) / 2
        yy0 = 300 - yy0
        For ss = 1 To 8
            xo(ss) = xo(ss) + xx0
            yo(ss) = yo(ss) + yy0
        Next ss
        g.DrawLine(pen1b, xo(4), yo(4), xo(8), yo(8))
        Senatai(xo(4), yo(4), xo(8), yo(8), 10, 1, senkakkei.ToString, True, 2, True)
        ' The base ellipse is drawn from vertex 1's projection, with its width and height taken
        ' from the projected points: the lower half (0° to 180°) solid and the upper half dashed.
        g.DrawArc(pen2b, xo(1), yo(1), 2 * Math.Abs(xo(5) - xo(1)), 2 * Math.Abs(yo(4) - yo(5)), 0, 180)
        g.DrawArc(hpen, xo(1), yo(1), 2 * Math.Abs(xo(5) - xo(1)), 2 * Math.Abs(yo(4) - yo(5)), 180, 180)

        g.FillEllipse(Brushes.Black, xo(4) - 4, yo(4) - 4, 8, 8)
        g.DrawLine(pen2b, xo(3), yo(3), xo(8), yo(8))
        g.DrawLine(pen2b, xo(6), yo(6), xo(8), yo(8))

        g.DrawLine(pen1b, xo(4), yo(4), xo(3), yo(3))
        Senatai(xo(3), yo(3), xo(8), yo(8), 10, 2, "x", False, 2, True)
        Senatai(xo(3), yo(3), xo(4), yo(4), 10, 1, senrect.ToString, True, 2, True)

        xxx = 1
        If xxx = 1 Then
            If aaa = 1 Then
                monkotas(11) = bba.ToString
            Else
                If bba = 1 Then
                    monkotas(11) = "&" + aaa.ToString + "&"
                Else
                    monkotas(11) = bba.ToString + "&" + aaa.ToString + "&"
                End If
            End If
        Else
            If aaa = 1 Then
                monkotas(11) = "#" + bba.ToString + "/3#"
            Else
                If bba = 1 Then
                    monkotas(11) = "#√" + aaa.ToString + "/3#"
                Else
                    monkotas(11) = "#" + bba.ToString + "√" + aaa.ToString + "/3#"
                End If
            End If
        End If
        ' Surface area πr² + πrx; with x = bba√aaa the coefficient is r² + bba·r√aaa. Example: r =
        ' 5 and h = 12 give x = 13 and 25 + 65 = 90, so 90π.
        If aaa = 1 Then
            senrectmax = senrect ^ 2 + bba * senrect
            monkotas(12) = senrectmax.ToString + "π"
        Else
            senrectmax = bba * senrect
            If senrectmax = 1 Then
                monkotas(12) = "(" + (senrect ^ 2).ToString + "+&" + aaa.ToString + "&)π"
            Else
                monkotas(12) = "(" + (senrect ^ 2).ToString + "+" + senrectmax.ToString + "&" + aaa.ToString + "&)π"
            End If
        End If


        ' The central angle is 360·r/x = 360·r√aaa/(bba·aaa), reduced by the largest common
        ' divisor up to 500. Example: r = 5 and x = 13 give 1800/13 degrees.
        senrectmax = 360 * senrect
        xxx = bba * aaa
        zd = 1
        For ss = 1 To 500
            If senrectmax Mod ss = 0 And xxx Mod ss = 0 Then
                zd = ss
            End If
        Next
        senrectmax = senrectmax / zd
        xxx = xxx / zd
        If xxx = 1 Then
            If aaa = 1 Then
                monkotas(13) = senrectmax.ToString
            Else
                If senrectmax = 1 Then
                    monkotas(13) = "&" + aaa.ToString + "&"
                Else
                    monkotas(13) = senrectmax.ToString + "&" + aaa.ToString + "&"
                End If
            End If
        Else
            If aaa = 1 Then
                monkotas(13) = "#" + senrectmax.ToString + "/" + xxx.ToString + "#"
            Else
                If senrectmax = 1 Then
                    monkotas(13) = "#√" + aaa.ToString + "/" + xxx.ToString + "#"
                Else
                    monkotas(13) = "#" + senrectmax.ToString + "√" + aaa.ToString + "/" + xxx.ToString + "#"
                End If
            End If
        End If
        PictureBox1.Image = img
        Dim test1 As String
        ' Question: the slant height x of the cone, its surface area, and the central angle of the
        ' lateral surface in the net.
        test1 = "　下図の円錐の母線x,表面積，展開図の側面の中心角を求めなさい。"
        gyou2(0, 0, "５．", 20)
        gyou2(25, 0, test1, 19)
    End Sub
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        mon6()
    End Sub
    ''' <summary>
    ''' Builds problem 6: a frustum of a cone. The answers are the height x, the surface area and
    ''' the volume, in monkotas(14) to (16).
    ''' </summary>
    Sub mon6()
        Dim rr1, rr2, yy2 As Integer
        Dim kaku1(8) As Integer
        Dim tx(10), ty(10), tz(10) As Integer
        Dim cx0, cy0, cz0 As Integer
        Dim txyz(3) As Integer
        Dim xmax, xmin, ymax, ymin As Integer
        Dim ux(10), uy(10), uz(10) As Integer
        Dim tho1, tho2, tho3 As Integer
        Dim ruto0 As Integer
        Dim db, bba, cbb, damax As Integer
        Dim aaa, ss, s1, xxx As Integer
        monnum = 6
        hpen.DashPattern = {5, 5, 5, 5}
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3

        g.FillRectangle(Brushes.White, 0, 0, 600, 600)

        If rnd.Next(0, 2) < 1 Then
            damax = 1
        Else
            damax = 50
        End If

DOU1:
        ' Scales here are 8 to 20 px per cm, finer than in the other problems.
        Select Case rnd.Next(0, 5)
            Case 0
                ruto0 = 8
            Case 1
                ruto0 = 10
            Case 2
                ruto0 = 12
            Case 3
                ruto0 = 15
            Case 4
                ruto0 = 20
        End Select
        cx0 = 0
        cy0 = 0
        cz0 = 0
        ' Bottom radius R is 150 to 199 px, the top radius is 30 to 59 px smaller, and the height
        ' is 100 to 199 px. Points 1 to 4 and 5 to 8 sit at 0°, 180°, 90° and 270° on the bottom
        ' and top circles, and 9 and 10 are the centres.
        rr1 = rnd.Next(150, 200)
        rr2 = rr1 - rnd.Next(30, 60)
        kaku1(1) = 0
        kaku1(2) = 180
        kaku1(3) = 90
        kaku1(4) = 270

        For s1 = 1 To 4
            tx(s1) = cx0 + rr1 * Math.Cos(kaku1(s1) / 180 * Math.PI)
            ty(s1) = cy0 + rr1 * Math.Sin(kaku1(s1) / 180 * Math.PI)
            tz(s1) = 0
        Next s1
        yy2 = rnd.Next(100, 200)
        For s1 = 5 To 8
            tx(s1) = cx0 + rr2 * Math.Cos(kaku1(s1 - 4) / 180 * Math.PI)
            ty(s1) = cy0 + rr2 * Math.Sin(kaku1(s1 - 4) / 180 * Math.PI)
            tz(s1) = yy2
        Next s1
        tx(9) = cx0
        ty(9) = cy0
        tz(9) = 0
        tx(10) = cx0
        ty(10) = cy0
        tz(10) = yy2
        '三平方定理
        Dim senrect, senrectmax, senkakkei, syuretu As Integer
        senrect = Senatai(tx(9), ty(9), tx(1), ty(1), ruto0, 1, "", False, 1, False)
        senkakkei = Senatai(tx(10), ty(10), tx(5), ty(5), ruto0, 1, "", False, 1, False)
        syuretu = Senatai(tx(9), tz(9), tx(10), tz(10), ruto0, 1, "", False, 1, False)
        ' senrectmax is the slant side from bottom point 1 to top point 5 in the xz plane, and the
        ' height answer comes from it: h² = slant² − (R − r)².
        senrectmax = Senatai(tx(1), tz(1), tx(5), tz(5), ruto0, 1, "", False, 1, False)
        cbb = senrectmax ^ 2 - (senrect - senkakkei) ^ 2

        For ss = 1 To 1000
            If cbb Mod (ss * ss) = 0 Then
                bba = ss
            End If
        Next
        aaa = cbb / bba / bba
        ' A radicand above the cap restarts generation with a new scale and new sizes.
        If aaa > damax Then GoTo DOU1
        '----------------------------------------------
        tho1 = 80
        tho2 = 0
        tho3 = 0
        For ss = 1 To 10
            txyz = Turn(cx0, cy0, cz0, tx(ss), ty(ss), tz(ss), tho1, tho2, tho3)
            ux(ss) = txyz(1)
            uy(ss) = txyz(2)
            uz(ss) = txyz(3)
        Next ss
        xmin = ux(1)
        xmax = ux(1)
        For ss = 2 To 10
            If xmin < ux(ss) Then
                xmin = ux(ss)
            End If
            If xmax > ux(ss) Then
                xmax = ux(ss)
            End If
        Next ss
        ymin = uy(1)
        ymax = uy(1)
        For ss = 2 To 10
            If ymin < uy(ss) Then
                ymin = uy(ss)
            End If
            If ymax > uy(ss) Then
                ymax = uy(ss)
            End If
        Next ss
        cx0 = (xmin + xmax) / 2
        cx0 = 300 - cx0
        cy0 = (ymin + ymax) / 2
        cy0 = 300 - cy0
        For ss = 1 To 10
            ux(ss) = ux(ss) + cx0
            uy(ss) = uy(ss) + cy0
        Next ss

        g.DrawLine(pen1b, ux(9), uy(9), ux(10), uy(10))
        Senatai(ux(9), uy(9), ux(10), uy(10), 10, 1, "x", False, 2, True)
        ' Bottom ellipse with the lower half solid and the upper half dashed; the top ellipse is
        ' drawn whole.
        g.DrawArc(pen2b, ux(9) - rr1, uy(9) - Math.Abs(uy(3) - uy(9)), 2 * rr1, 2 * Math.Abs(uy(3) - uy(9)), 0, 180)
        g.DrawArc(hpen, ux(9) - rr1, uy(9) - Math.Abs(uy(3) - uy(9)), 2 * rr1, 2 * Math.Abs(uy(3) - uy(9)), 180, 180)

        g.FillEllipse(Brushes.Black, ux(9) - 4, uy(9) - 4, 8, 8)
        g.DrawArc(pen2b, ux(10) - rr2, uy(10) - Math.Abs(uy(7) - uy(10)), 2 * rr2, 2 * Math.Abs(uy(7) - uy(10)), 0, 360)
        g.FillEllipse(Brushes.Black, ux(10) - 4, uy(10) - 4, 8, 8)
        g.DrawLine(pen2b, ux(1), uy(1), ux(5), uy(5))
        g.DrawLine(pen2b, ux(2), uy(2), ux(6), uy(6))

        g.DrawLine(pen1b, ux(1), uy(1), ux(9), uy(9))
        g.DrawLine(pen1b, ux(5), uy(5), ux(10), uy(10))

        Senatai(ux(1), uy(1), ux(9), uy(9), 10, 2, senrect.ToString, True, 2, True)
        Senatai(ux(5), uy(5), ux(10), uy(10), 10, 1, senkakkei.ToString, True, 2, True)
        Senatai(ux(5), uy(5), ux(1), uy(1), 10, 2, senrectmax.ToString, True, 2, True)

        ' At each centre, marks the angle between the radius and the axis with an arc of radius 15
        ' and the measured degrees; a measurement of 90 is drawn as a small square instead.
        Kakudo(ux(5), uy(5), ux(10), uy(10), ux(9), uy(9), 1, 15, 1, "", 1, False, True)
        Kakudo(ux(1), uy(1), ux(9), uy(9), ux(10), uy(10), 1, 15, 1, "", 50, False, True)

        xxx = 1
        If xxx = 1 Then
            If aaa = 1 Then
                monkotas(14) = bba.ToString
            Else
                If bba = 1 Then
                    monkotas(14) = "&" + aaa.ToString + "&"
                Else
                    monkotas(14) = bba.ToString + "&" + aaa.ToString + "&"
                End If
            End If
        Else
            If aaa = 1 Then
                monkotas(14) = "#" + bba.ToString + "/3#"
            Else
                If bba = 1 Then
                    monkotas(14) = "#√" + aaa.ToString + "/3#"
                Else
                    monkotas(14) = "#" + bba.ToString + "√" + aaa.ToString + "/3#"
                End If
            End If
        End If
        '-------------------
        cbb = senrect ^ 2 + senkakkei ^ 2
        db = senrectmax * (senrect + senkakkei)
        cbb = cbb + db
        monkotas(15) = (cbb).ToString + "π"
        '-------------------
        cbb = bba * (senrect ^ 2 + senrect * senkakkei + senkakkei ^ 2)
        db = 3
        If cbb Mod 3 = 0 Then
            cbb = cbb / 3
            db = 1
        End If
        If db = 1 Then
            If aaa = 1 Then
                monkotas(16) = (cbb).ToString + "π"
            Else
                If cbb = 1 Then
                    monkotas(16) = "&" + aaa.ToString + "&π"
                Else
                    monkotas(16) = (cbb).ToString + "&" + aaa.ToString + "&π"
                End If
            End If
        Else
            If aaa = 1 Then
                monkotas(16) = "#" + cbb.ToString + "/" + db.ToString + "#π"
            Else
                If cbb = 1 Then
                    monkotas(16) = "#√" + aaa.ToString + "/" + db.ToString + "#π"
                Else
                    monkotas(16) = "#" + cbb.ToString + "√" + aaa.ToString + "/" + db.ToString + "#π"
                End If
            End If
        End If
        PictureBox1.Image = img
        Dim test1 As String
        ' Question: the height x of the frustum, its surface area and its volume.
        test1 = "　下図の円錐台の高さx，表面積，体積を求めなさい。"
        gyou2(0, 0, "６．", 20)
        gyou2(25, 0, test1, 19)
    End Sub
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        Dim oo As Integer
        ' monnum 0, when nothing has been generated yet, matches no case, so the panel is only
        ' cleared.
        Select Case monnum
            Case 1
                oo = 10
                g3.DrawString("１．", fnt, Brushes.Black, 0, oo)
                gyou23(0, oo - 13 + 40, "x=" + monkotas(1) + "@cm@", 15)
            Case 2
                oo = 10
                g3.DrawString("２．", fnt, Brushes.Black, 0, oo)
                gyou23(0, oo - 13 + 40, "x=" + monkotas(2) + "@cm@", 15)
                gyou23(0, oo - 13 + 80, "表面積(@cm@^)", 15)
                gyou23(0, oo - 13 + 120, monkotas(3), 15)
                gyou23(0, oo - 13 + 160, "AP+PB(@cm@)", 15)
                ' This answer line may run to 20 full-width characters; the others stop at 15.
                gyou23(0, oo - 13 + 200, monkotas(4), 20)
            Case 3
                oo = 10
                g3.DrawString("３．", fnt, Brushes.Black, 0, oo)
                gyou23(0, oo - 13 + 40, "x=" + monkotas(5) + "@cm@", 15)
                gyou23(0, oo - 13 + 80, "表面積(@cm@^)", 15)
                gyou23(0, oo - 13 + 120, monkotas(6), 15)
                gyou23(0, oo - 13 + 160, "AP+PB(@cm@)", 15)
                gyou23(0, oo - 13 + 200, monkotas(7), 15)
            Case 4
                oo = 10
                g3.DrawString("４．", fnt, Brushes.Black, 0, oo)
                gyou23(0, oo - 13 + 40, "x=" + monkotas(8) + "@cm@", 15)
                gyou23(0, oo - 13 + 80, "表面積(@cm@^)", 15)
                gyou23(0, oo - 13 + 120, monkotas(9), 15)
                gyou23(0, oo - 13 + 160, "AP+PQ+QB(@cm@)", 15)
                gyou23(0, oo - 13 + 200, monkotas(10), 15)
            Case 5
                oo = 10
                g3.DrawString("５．", fnt, Brushes.Black, 0, oo)
                gyou23(0, oo - 13 + 40, "x=" + monkotas(11) + "@cm@", 15)
                gyou23(0, oo - 13 + 80, "表面積(@cm@^)", 15)
                gyou23(0, oo - 13 + 120, monkotas(12), 15)
                gyou23(0, oo - 13 + 160, "中心角", 15)
                gyou23(0, oo - 13 + 200, monkotas(13) + "°", 15)
            Case 6
                oo = 10
                g3.DrawString("６．", fnt, Brushes.Black, 0, oo)
                gyou23(0, oo - 13 + 40, "x=" + monkotas(14) + "@cm@", 15)
                gyou23(0, oo - 13 + 80, "表面積(@cm@^)", 15)
                gyou23(0, oo - 13 + 120, monkotas(15), 15)
                gyou23(0, oo - 13 + 160, "体積(@cm@~)", 15)
                gyou23(0, oo - 13 + 200, monkotas(16), 15)
        End Select
        PictureBox3.Image = img3
    End Sub
    ''' <summary>
    ''' Generates all six problems and tiles them onto canvas for Form62. Each monN reuses img and
    ''' overwrites the previous figure, so each image is copied into canvas right after its call.
    ''' The order 1, 4, 2, 5, 3, 6 puts problems 1 to 3 in the left column and 4 to 6 in the right.
    ''' All answer strings are filled, and monnum ends at 6.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        ' Both forms are closed before the run and shown again after it.
        Form62.Close()
        Form63.Close()
        Dim oo As Integer
        oo = 0
        mon1()
        gc.DrawImage(img, 25, oo, 600, 600)
        mon4()
        gc.DrawImage(img, 675, oo, 600, 600)
        oo = 645
        mon2()
        gc.DrawImage(img, 25, oo, 600, 600)
        mon5()
        gc.DrawImage(img, 675, oo, 600, 600)
        oo = 1290
        mon3()
        gc.DrawImage(img, 25, oo, 600, 600)
        mon6()
        gc.DrawImage(img, 675, oo, 600, 600)

        ' Vertical rule between the two columns.
        gc.DrawLine(pen1b, 650, 0, 650, 1935)

        Form62.PictureBox1.Image = canvas
        Form62.Show()
        Form63.Show()

    End Sub

    ''' <summary>
    ''' Opens the helper form for the current problem; problem 3 opens two. Close followed by Show
    ''' reopens the window on each click.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Select Case monnum
            Case 1
                Form64.Close()
                Form64.Show()
            Case 2
                Form65.Close()
                Form65.Show()
            Case 3
                Form65.Close()
                Form65.Show()
                Form56.Close()
                Form56.Show()
            Case 4
                Form66.Close()
                Form66.Show()
            Case 5
                Form67.Close()
                Form67.Show()
            Case 6
                Form59.Close()
                Form59.Show()
        End Select
    End Sub
    ''' <summary>
    ''' Closing this form also closes every form it opens, plus a fixed list of further forms.
    ''' </summary>
    Private Sub Form61_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Form62.Close()
        Form63.Close()
        Form64.Close()
        Form65.Close()
        Form66.Close()
        Form67.Close()
        Form59.Close()
        Form56.Close()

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
    ''' Asks whether to copy the figure to the clipboard. On Yes it copies the image with copy set
    ''' to True, so the image stays on the clipboard after the program exits, and then confirms.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim btn As System.Windows.Forms.DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
        If btn = System.Windows.Forms.DialogResult.Yes Then
            With PictureBox1
                ' The copy is skipped when the picture box has no image.
                If Not .Image Is Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With

            MessageBox.Show("クリックボードにコピーしました。")

        End If

    End Sub
    ''' <summary>
    ''' Reopens Form2 by closing it and showing it again.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Form2.Close()
        Form2.Show()
    End Sub
End Class
