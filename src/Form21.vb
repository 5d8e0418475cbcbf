''' <summary>
''' Generates random right-triangle length problems, draws each figure and its question onto a
''' shared 600×600 bitmap shown in PictureBox1, and draws the matching answer into a small side
''' panel on request. Each mon routine picks random vertices on a circle and retries until the
''' measured sides, reduced by square-root simplification, meet its limits. It then draws the sides
''' with Kakudo and Senatai, stores the answer pieces in monkota or monkotas, and records its
''' problem number in monnum. gyou2 and gyou23 lay out a small markup for roots, fractions and
''' superscripts. Button8 runs all six generators in turn and copies each figure onto canvas to
''' build a sheet.
''' </summary>
Public Class Form21
    ''' <summary>
    ''' Sheet built by Button8_Click. It holds two 600px columns at x 25 and 675 and three rows at y
    ''' 0, 645 and 1290, so the last row ends at 1890, inside the 1935px height.
    ''' </summary>
    Public canvas As New Bitmap(1300, 1935)
    Public gc As Graphics = Graphics.FromImage(canvas)

    ''' <summary>
    ''' Figure bitmap shared by every mon routine. Each routine clears it, draws into it through g
    ''' and assigns it to PictureBox1, so each new problem overwrites the previous figure.
    ''' </summary>
    Dim img As New Bitmap(600, 600)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(440, 540)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Answer panel shown in PictureBox3. gyou23 and ruto1 draw into it through g3.
    ''' </summary>
    Dim img3 As New Bitmap(180, 282)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    ''' <summary>
    ''' Scratch strip for ruto1. ruto1 clears it, draws one expression, then copies the whole strip
    ''' into img3.
    ''' </summary>
    Dim img4 As New Bitmap(400, 50)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim pic As New Bitmap(600, 600)
    Dim pg As Graphics = Graphics.FromImage(pic)
    Dim fnts As New Font("ＭＳ Ｐ明朝", 16)
    ''' <summary>
    ''' Body font for the question text, digits and answer expressions drawn by gyou2, gyou23 and
    ''' ruto1.
    ''' </summary>
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntc As New Font("Times New Roman", 26)
    ''' <summary>
    ''' Italic font for lowercase letters, so that names such as x appear slanted in labels,
    ''' questions and answers.
    ''' </summary>
    Dim fntcc As New Font("Times New Roman", 23, FontStyle.Italic)
    ''' <summary>
    ''' Font for the side-length and angle labels drawn by senho3, Senatai and Kakudo.
    ''' </summary>
    Dim fnt1 As New Font("ＭＳ Ｐゴシック", 20)
    ''' <summary>
    ''' Small font for the superscript 2 and 3 that gyou2 and gyou23 draw for ^ and ~.
    ''' </summary>
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)

    Dim fnte As New Font("Times New Roman", 32, FontStyle.Italic)
    ''' <summary>
    ''' Solid black pens 1 to 4px wide. Kakudo chooses among them by its sen argument, and pen2b
    ''' draws the figure sides, right-angle marks and tick marks.
    ''' </summary>
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    Dim pen3b As New Pen(Color.Black, 3)
    Dim pen4b As New Pen(Color.Black, 4)
    Dim hpen As New Pen(Color.Black, 1)
    ''' <summary>
    ''' Senatai gives this pen a 4-on, 4-off dash pattern before drawing, so its dimension curves
    ''' come out dashed while pen1b stays solid.
    ''' </summary>
    Dim npen As New Pen(Color.Black, 1)
    Dim pen1r As New Pen(Color.Red, 1)
    ''' <summary>
    ''' A single generator shared by every mon routine for choosing scale, radius and angles.
    ''' </summary>
    Dim rnd As New Random

    ''' <summary>
    ''' Answer slots written by the mon routines and read by Button7_Click. monkota holds
    ''' whole-number answers: index 1 for problem 4 and index 2 for problem 5. monkotas holds answer
    ''' text in gyou markup: indices 1–2, 3–4 and 5–6 for problems 1–3, and index 7 for problem 6.
    ''' monnum is the number of the last problem generated.
    ''' </summary>
    Public monkota() As Integer, monkotas() As String, monnum As Integer
    ''' <summary>
    ''' Sizes both answer arrays to indices 0–30 before the designer code runs, so every slot
    ''' already exists, as Nothing or 0, before any problem is generated.
    ''' </summary>
    Sub New()
        ReDim monkota(30)
        ReDim monkotas(30)
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Counts the bytes of the string in Shift_JIS, where half-width characters take one byte and
    ''' full-width characters take two. gyou2 and gyou23 compare this count with the character count
    ''' to choose a narrow or a wide advance.
    ''' </summary>
    Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding(
           "Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length. A
    ''' negative iLength makes Substring throw. For example, sRight("abcde", 2) gives "de".
    ''' </summary>
    Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        End If
        Return stTarget
    End Function
    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength exceeds its length.
    ''' sLeft("abcde", 2) gives "ab", and sLeft("ab", 5) gives "ab".
    ''' </summary>
    Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        End If
        Return stTarget
    End Function
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim hei As Integer = 40
        ' Lowers the first baseline by 12px, so that fraction numerators drawn at yy - 12 land on
        ' the caller's yy.
        yy = 12 + yy
        Dim xp As Integer = 0
        Dim gt As Integer = 0
        Dim ax As Integer
        Dim b As Integer
        Dim c As Integer
        Dim d As Integer

        Dim x3, x4, x1, x2 As String
        ' The pass count is fixed from the starting length, and every pass removes the first
        ' character at the end. Branches that consume several characters in one pass append spaces
        ' to st, so later passes still find a character to remove; those trailing spaces only move
        ' the pen forward.
        For i = 1 To st.Length
            ' The comparison against "a" and "z" sends lowercase Latin letters to the italic font,
            ' drawn 6px higher to line up with the body font. m and w advance 22px, other letters
            ' 15px.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + xp, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    xp = xp + 22
                Else
                    xp = xp + 15
                End If
                gt = gt + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g.DrawString("3", fntt, Brushes.Black, xx + xp + 3, yy)
                xp = xp + 12
                gt = gt + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                b = st.IndexOf("&")
                x3 = Strings.Left(st, b)
                Dim sp As String = ""
                ' Padding is the radicand length plus two spaces, added on top of the three
                ' appended above. This keeps st long enough for the fixed pass count after this
                ' pass consumed the whole &r& group.
                For c = 1 To x3.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, b) + sp
                g.DrawString("√", fnt, Brushes.Black, xx + xp + 3, yy)
                g.DrawString(x3, fnt, Brushes.Black, xx + xp + 3 + 19, yy)
                ' √ takes 19px and each radicand character 16px; the bar at yy + 1 runs along the
                ' top of the text. Example: "&12&" advances 2·16 + 24 = 56px, draws a bar over the
                ' last 32px, and adds 3 to gt.
                xp = xp + x3.Length * 16 + 24
                gt = gt + x3.Length + 1
                g.DrawLine(pen1b, xx + xp - x3.Length * 16, yy + 1, xx + xp, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                b = st.IndexOf("@")
                x3 = Strings.Left(st, b)
                Dim sp As String = ""
                For c = 1 To x3.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, b) + sp
                g.DrawString(x3, fnt, Brushes.Black, xx + xp + 3, yy)
                xp = xp + x3.Length * 16
                gt = gt + x3.Length
            ElseIf Strings.Left(st, 1) = "§" Then
                st = st.Remove(0, 1) + "   "
                b = st.IndexOf("§")
                x3 = Strings.Left(st, b)
                Dim sp As String = ""
                For c = 1 To x3.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, b) + sp
                g.DrawString(x3, fnt, Brushes.Black, xx + xp + 3, yy)
                xp = xp + x3.Length * 16
                gt = gt + x3.Length
                g.DrawArc(pen1b, xx + xp - x3.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
            ElseIf Strings.Left(st, 1) = "Æ" Then
                ' Æ is drawn as a + with a − 10px lower, forming a plus-minus sign 17px wide.
                g.DrawString("+", fnt, Brushes.Black, xx + xp + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + xp + 3, yy + 8)
                xp = xp + 17
                gt = gt + 1

            ElseIf Strings.Left(st, 1) = "^" Then
                ' ^ becomes a small superscript 2, 12px wide.
                g.DrawString("2", fntt, Brushes.Black, xx + xp + 3, yy)
                xp = xp + 12
                gt = gt + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                ' Parsing #n/d#: the first Remove drops the #, and b finds /, so x4 is the
                ' numerator. The next cut leaves the text up to the closing # as the denominator
                ' x3, and the # stays at the front for removal at the end of the pass. The padding
                ' includes full-width spaces, which each advance 28px when drawn. A missing / or
                ' closing # sends -1 to Strings.Left, which throws.
                st = st.Remove(0, 1) + " "
                b = st.IndexOf("/")
                x4 = Strings.Left(st, b)
                st = st.Remove(0, b + 1) + "   　  "
                b = st.IndexOf("#")
                x3 = Strings.Left(st, b)
                st = st.Remove(0, b) + "    　 "

                ' A numerator of 0 collapses to a plain 0, and a denominator of 1 collapses to the
                ' numerator alone; neither case draws a bar.
                If x4 = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + xp, yy)
                    xp = xp + 15
                    gt = gt + 1
                ElseIf x3 = "1" Then
                    g.DrawString(x4, fnt, Brushes.Black, xx + xp, yy)
                    xp = xp + x4.Length * 15
                    gt = gt + x4.Length
                Else
                    ' The shorter part is centred over or under the longer one by 7px per
                    ' character of difference, half the 14px advance. Example: #3/10# puts 3 at
                    ' offset 12 and 10 at offset 5, draws a 31px bar (2·13 + 5) from offset 5 to
                    ' 38, advances 43px and adds 3 to gt.
                    If x4.Length < x3.Length Then
                        ax = (x3.Length - x4.Length) * 7
                        g.DrawString(x4, fnt, Brushes.Black, xx + xp + 5 + ax, yy - 12)
                        g.DrawString(x3, fnt, Brushes.Black, xx + xp + 5, 23 + yy - 12)
                        d = x3.Length * 13 + 5
                        g.DrawLine(pen1b, xx + xp + 5, 25 + yy - 12, xx + xp + d + 7, 25 + yy - 12)
                        xp = xp + d + 7 + 5
                        gt = gt + x3.Length + 1
                    Else
                        ax = (x4.Length - x3.Length) * 7
                        g.DrawString(x4, fnt, Brushes.Black, xx + xp + 5, yy - 12)
                        g.DrawString(x3, fnt, Brushes.Black, xx + xp + 5 + ax, 23 + yy - 12)
                        d = x4.Length * 13 + 5
                        g.DrawLine(pen1b, xx + xp + 5, 25 + yy - 12, xx + xp + d + 7, 25 + yy - 12)
                        xp = xp + d + 7 + 5
                        gt = gt + x4.Length + 1
                    End If
                End If

            Else
                ' Any other character is drawn in the body font. Single-byte characters take 14px
                ' and one unit; double-byte characters take 28px and two units, except that ° gets
                ' a narrow 12px advance when it lands in that branch.
                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + xp, yy)


                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    xp = xp + 14
                    gt = gt + 1
                Else
                    If Strings.Left(st, 1) = "°" Then
                        xp = xp + 12
                    Else
                        xp = xp + 28
                    End If
                    gt = gt + 2
                End If


            End If
            ' A line wraps once it holds su full-width units or passes 27·su pixels; with su = 20
            ' that is 40 units or 540px. If the next character (position 2, since the current one
            ' is still first) is a period or comma, it is drawn at the end of this line rather
            ' than starting the next.
            If gt >= su * 2 Or xp > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + xp, yy)
                    ' Removing the current character here lets the removal at the end of the pass
                    ' drop the punctuation just drawn. The added space keeps the fixed pass count
                    ' supplied.
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                ax = xp
                gt = 0
                yy = yy + hei
                xp = 0
            End If
            ' Consumes the character handled in this pass, which keeps st in step with the fixed
            ' pass count.
            st = st.Remove(0, 1)
        Next


    End Sub
    ''' <summary>
    ''' Same layout as gyou2, but drawn into the answer panel through g3. It has no § form, advances
    ''' single-byte characters 15px, and has no narrow ° case. Button7_Click calls it with su = 15,
    ''' which wraps after 30 half-width units or past 405px.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim hei As Integer = 40
        yy = 12 + yy
        Dim xp As Integer = 0
        Dim gt As Integer = 0
        Dim ax As Integer
        Dim b As Integer
        Dim c As Integer
        Dim d As Integer

        Dim x3, x4, x1, x2 As String
        For i = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                ' Lowercase letters, including the x of every answer line, use the italic font as
                ' in gyou2.
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + xp, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    xp = xp + 22
                Else
                    xp = xp + 15
                End If
                gt = gt + 1
            ElseIf Strings.Left(st, 1) = "~" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + xp + 3, yy)
                xp = xp + 12
                gt = gt + 1
            ElseIf Strings.Left(st, 1) = "&" Then
                st = st.Remove(0, 1) + "   "
                b = st.IndexOf("&")
                x3 = Strings.Left(st, b)
                Dim sp As String = ""
                For c = 1 To x3.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, b) + sp
                ' Root form as in gyou2: √ plus the radicand with a bar along its top.
                ' Button7_Click's answers reach it through the &k& text stored by the mon
                ' routines.
                g3.DrawString("√", fnt, Brushes.Black, xx + xp + 3, yy)
                g3.DrawString(x3, fnt, Brushes.Black, xx + xp + 3 + 19, yy)
                xp = xp + x3.Length * 16 + 24
                gt = gt + x3.Length + 1
                g3.DrawLine(pen1b, xx + xp - x3.Length * 16, yy + 1, xx + xp, yy + 1)
            ElseIf Strings.Left(st, 1) = "@" Then
                st = st.Remove(0, 1) + "   "
                b = st.IndexOf("@")
                x3 = Strings.Left(st, b)
                Dim sp As String = ""
                For c = 1 To x3.Length + 2
                    sp = sp + " "
                Next
                st = st.Remove(0, b) + sp
                g3.DrawString(x3, fnt, Brushes.Black, xx + xp + 3, yy)
                xp = xp + x3.Length * 16
                gt = gt + x3.Length
            ElseIf Strings.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fnt, Brushes.Black, xx + xp + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + xp + 3, yy + 8)
                xp = xp + 17
                gt = gt + 1
            ElseIf Strings.Left(st, 1) = "^" Then
                g3.DrawString("2", fntt, Brushes.Black, xx + xp + 3, yy)
                xp = xp + 12
                gt = gt + 1
            ElseIf Strings.Left(st, 1) = "#" Then
                st = st.Remove(0, 1) + " "
                b = st.IndexOf("/")
                x4 = Strings.Left(st, b)
                st = st.Remove(0, b + 1) + "   　  "
                b = st.IndexOf("#")
                x3 = Strings.Left(st, b)
                st = st.Remove(0, b) + "    　 "

                If x4 = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + xp, yy)
                    xp = xp + 15
                    gt = gt + 1
                ElseIf x3 = "1" Then
                    g3.DrawString(x4, fnt, Brushes.Black, xx + xp, yy)
                    xp = xp + x4.Length * 15
                    gt = gt + x4.Length
                Else
                    If x4.Length < x3.Length Then
                        ax = (x3.Length - x4.Length) * 7
                        g3.DrawString(x4, fnt, Brushes.Black, xx + xp + 5 + ax, yy - 12)
                        g3.DrawString(x3, fnt, Brushes.Black, xx + xp + 5, 23 + yy - 12)
                        d = x3.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + xp + 5, 25 + yy - 12, xx + xp + d + 7, 25 + yy - 12)
                        xp = xp + d + 7 + 5
                        gt = gt + x3.Length + 1
                    Else
                        ax = (x4.Length - x3.Length) * 7
                        g3.DrawString(x4, fnt, Brushes.Black, xx + xp + 5, yy - 12)
                        g3.DrawString(x3, fnt, Brushes.Black, xx + xp + 5 + ax, 23 + yy - 12)
                        d = x4.Length * 13 + 5
                        g3.DrawLine(pen1b, xx + xp + 5, 25 + yy - 12, xx + xp + d + 7, 25 + yy - 12)
                        xp = xp + d + 7 + 5
                        gt = gt + x4.Length + 1
                    End If
                End If

            Else
                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + xp, yy)
                ' Single-byte characters advance 15px here, one more than in gyou2. Other
                ' characters take 28px and two units.
                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                    xp = xp + 15
                    gt = gt + 1
                Else
                    xp = xp + 28
                    gt = gt + 2
                End If
            End If
            ' With su = 15 a line ends after 30 half-width units or once the pen passes 405px.
            If gt >= su * 2 Or xp > 27 * su Then
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + xp, yy)
                    st = st + " "
                    st = st.Remove(0, 1)
                End If
                ax = xp
                gt = 0
                yy = yy + hei
                xp = 0
            End If
            st = st.Remove(0, 1)
        Next


    End Sub
    ''' <summary>
    ''' Returns, in indices 1 and 2, the foot of the perpendicular from C to line AB, rounded to
    ''' integers; index 0 is unused. x comes from projecting C onto AB, and y from AB's slope
    ''' through B, so A must differ from B and ax from bx. kaku 0 only computes; 1 also draws the
    ''' segment from C to the foot; 2 and 3 add a right-angle square on opposite sides of that
    ''' segment.
    ''' </summary>
    Public Function twoone(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal kaku As Integer) As Integer()
        Dim c, d As Integer

        Dim er As Integer() = New Integer(2) {}
        c = (ay - by) ^ 2 + (ax - bx) ^ 2
        d = (cy - by) * (ay - by) * (ax - bx) + (ay - by) ^ 2 * bx + (ax - bx) ^ 2 * cx

        ' Example: A (0,0), B (10,0), C (4,5) give c = 100 and d = 0 + 0 + 100·4 = 400, so x = 4;
        ' y on AB through B is 0, giving the foot (4, 0).
        er(1) = d / c
        er(2) = (ay - by) * (er(1) - bx) / (ax - bx) + by

        Dim angle As Single
        Select Case kaku
            Case 0
            Case 1
                g.DrawLine(pen2b, cx, cy, er(1), er(2))
            Case 2
                g.DrawLine(pen2b, cx, cy, er(1), er(2))
                ' angle points from the foot toward C. arrow1 is 20px along that direction, arrow2
                ' is 20px at +90°, and arrow3 is at +45° with length 20·1.41, about the square's
                ' diagonal, so the two strokes close a 20px square at the foot.
                angle = Math.Atan2(cy - er(2), cx - er(1)) / Math.PI * 180

                Dim r As Integer = 20
                Dim arrow1x, arrow1y, arrow2x, arrow2y As Integer
                arrow1x = er(1) + r * Math.Cos(angle / 180 * Math.PI)
                arrow1y = er(2) + r * Math.Sin(angle / 180 * Math.PI)

                arrow2x = r * Math.Cos((90 + angle) / 180 * Math.PI)
                arrow2y = r * Math.Sin((90 + angle) / 180 * Math.PI)
                arrow2x = er(1) + arrow2x
                arrow2y = er(2) + arrow2y

                Dim arrow3x, arrow3y As Integer
                arrow3x = r * 1.41 * Math.Cos((angle + 45) / 180 * Math.PI)
                arrow3y = r * 1.41 * Math.Sin((angle + 45) / 180 * Math.PI)
                arrow3x = er(1) + arrow3x
                arrow3y = er(2) + arrow3y

                g.DrawLine(pen1b, arrow1x, arrow1y, arrow3x, arrow3y)
                g.DrawLine(pen1b, arrow2x, arrow2y, arrow3x, arrow3y)

            Case 3
                ' Case 3 mirrors case 2 with −90° and −45°, placing the square on the other side
                ' of the perpendicular.
                g.DrawLine(pen2b, cx, cy, er(1), er(2))
                angle = Math.Atan2(cy - er(2), cx - er(1)) / Math.PI * 180

                Dim r As Integer = 20
                Dim arrow1x, arrow1y, arrow2x, arrow2y As Integer
                arrow1x = er(1) + r * Math.Cos(angle / 180 * Math.PI)
                arrow1y = er(2) + r * Math.Sin(angle / 180 * Math.PI)

                arrow2x = r * Math.Cos((-90 + angle) / 180 * Math.PI)
                arrow2y = r * Math.Sin((-90 + angle) / 180 * Math.PI)
                arrow2x = er(1) + arrow2x
                arrow2y = er(2) + arrow2y

                Dim arrow3x, arrow3y As Integer
                arrow3x = r * 1.41 * Math.Cos((angle - 45) / 180 * Math.PI)
                arrow3y = r * 1.41 * Math.Sin((angle - 45) / 180 * Math.PI)
                arrow3x = er(1) + arrow3x
                arrow3y = er(2) + arrow3y

                g.DrawLine(pen1b, arrow1x, arrow1y, arrow3x, arrow3y)
                g.DrawLine(pen1b, arrow2x, arrow2y, arrow3x, arrow3y)

        End Select

        Return er

    End Function
    ''' <summary>
    ''' Draws a solid bulging curve from A to B as a dimension mark and centres a label on its
    ''' bulge. Points at 1/7, 2/7 and 3/7 of the length from each end are turned off the chord by
    ''' ik·1.3, ik·1.2 and ik, so the curve climbs fastest near the ends. syurui = 1 bends it to one
    ''' side; any other value bends it to the other. With bai &gt; 0 the label is the rounded length
    ''' dg / bai, otherwise sh; sen appends cm.
    ''' </summary>
    Sub senho3(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, ByVal bai As Integer,
        ByVal syurui As Integer, ByVal sh As String, ByVal sen As Boolean)
        Dim fi As Single, dg As Integer, ss As String
        Dim x1, x2, x3, x4, x5, x6, x7, x8, i, j As Integer
        Dim xc5, yc5, xc6, yc6, xl1, yl1, xl2, yl2 As Integer
        fi = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI
        dg = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        Dim ak As Integer = dg / 7, ch As Integer = dg * 2 / 7, dm As Integer = dg * 3 / 7
        Dim ik As Single
        ' ik is the angle at which a point 80px off the chord is seen from dg away, so shorter
        ' chords bend more sharply; ic uses 110px to set the label's position. Example: dg = 140
        ' gives ak 20, ch 40, dm 60 and ik about 29.7°.
        ik = Math.Abs(Math.Atan2(80, dg) * 180 / Math.PI)
        Dim ic As Single
        ic = Math.Abs(Math.Atan2(110, dg) * 180 / Math.PI)

        If syurui = 1 Then
            x1 = ax + ak * Math.Cos((fi + ik * 1.3) / 180 * Math.PI)
            x5 = ay + ak * Math.Sin((fi + ik * 1.3) / 180 * Math.PI)
            x2 = ax + ch * Math.Cos((fi + ik * 1.2) / 180 * Math.PI)
            x6 = ay + ch * Math.Sin((fi + ik * 1.2) / 180 * Math.PI)
            x3 = ax + dm * Math.Cos((fi + ik * 1) / 180 * Math.PI)
            x7 = ay + dm * Math.Sin((fi + ik * 1) / 180 * Math.PI)
            x4 = bx + dm * Math.Cos((180 + fi - ik * 1) / 180 * Math.PI)
            x8 = by + dm * Math.Sin((180 + fi - ik * 1) / 180 * Math.PI)
            xc6 = bx + ch * Math.Cos((180 + fi - ik * 1.2) / 180 * Math.PI)
            yc6 = by + ch * Math.Sin((180 + fi - ik * 1.2) / 180 * Math.PI)
            xc5 = bx + ak * Math.Cos((180 + fi - ik * 1.3) / 180 * Math.PI)
            yc5 = by + ak * Math.Sin((180 + fi - ik * 1.3) / 180 * Math.PI)

            xl1 = ax + dm * Math.Cos((fi + ic * 1) / 180 * Math.PI)
            yl1 = ay + dm * Math.Sin((fi + ic * 1) / 180 * Math.PI)
            xl2 = bx + dm * Math.Cos((180 + fi - ic * 1) / 180 * Math.PI)
            yl2 = by + dm * Math.Sin((180 + fi - ic * 1) / 180 * Math.PI)
        Else
            x1 = ax + ak * Math.Cos((fi - ik * 1.3) / 180 * Math.PI)
            x5 = ay + ak * Math.Sin((fi - ik * 1.3) / 180 * Math.PI)
            x2 = ax + ch * Math.Cos((fi - ik * 1.2) / 180 * Math.PI)
            x6 = ay + ch * Math.Sin((fi - ik * 1.2) / 180 * Math.PI)
            x3 = ax + dm * Math.Cos((fi - ik * 1) / 180 * Math.PI)
            x7 = ay + dm * Math.Sin((fi - ik * 1) / 180 * Math.PI)
            x4 = bx + dm * Math.Cos((180 + fi + ik * 1) / 180 * Math.PI)
            x8 = by + dm * Math.Sin((180 + fi + ik * 1) / 180 * Math.PI)
            xc6 = bx + ch * Math.Cos((180 + fi + ik * 1.2) / 180 * Math.PI)
            yc6 = by + ch * Math.Sin((180 + fi + ik * 1.2) / 180 * Math.PI)
            xc5 = bx + ak * Math.Cos((180 + fi + ik * 1.3) / 180 * Math.PI)
            yc5 = by + ak * Math.Sin((180 + fi + ik * 1.3) / 180 * Math.PI)

            xl1 = ax + dm * Math.Cos((fi - ic * 1) / 180 * Math.PI)
            yl1 = ay + dm * Math.Sin((fi - ic * 1) / 180 * Math.PI)
            xl2 = bx + dm * Math.Cos((180 + fi + ic * 1) / 180 * Math.PI)
            yl2 = by + dm * Math.Sin((180 + fi + ic * 1) / 180 * Math.PI)
        End If
        ' The label anchor is the midpoint of the two points 3/7 of the way in from each end at
        ' the ic offset, which lies on the side the curve bends toward.
        i = (xl1 + xl2) / 2
        j = (yl1 + yl2) / 2

        ss = ""
        Dim hot As Integer
        If bai <= 0 Then
            Dim s2 As String = sh
            If sen Then
                ss = "cm"
            End If
            s2 = s2 + ss
            ' hot is half the label width at 15px per character, used to centre the label. A
            ' string whose first character is a lowercase letter ("{" follows "z" in code order)
            ' goes to the italic font and is drawn 8px higher.
            hot = s2.Length / 2 * 15
            If s2 >= "a" And s2 < "{" Then
                g.DrawString(s2, fntcc, Brushes.Black, i - hot, j - 20)
            Else
                g.DrawString(s2, fnt1, Brushes.Black, i - hot, j - 12)
            End If
        Else
            ' bai is pixels per unit, so this label is the length in units, rounded.
            Dim s1 As String = Math.Round(dg / bai).ToString
            If sen Then
                ss = "cm"
            End If
            s1 = s1 + ss
            hot = s1.Length / 2 * 15
            If s1 >= "a" And s1 < "{" Then
                g.DrawString(s1, fntcc, Brushes.Black, i - hot, j - 20)
            Else
                g.DrawString(s1, fnt1, Brushes.Black, i - hot, j - 12)
            End If
        End If

        Dim ayu As Point() = New Point(7) {}
        ayu(0) = New Point(ax, ay)
        ayu(1) = New Point(x1, x5)
        ayu(2) = New Point(x2, x6)
        ayu(3) = New Point(x3, x7)
        ayu(4) = New Point(x4, x8)
        ayu(5) = New Point(xc6, yc6)
        ayu(6) = New Point(xc5, yc5)
        ayu(7) = New Point(bx, by)
        ' Tension 0.2 keeps the cardinal spline close to straight segments through the eight
        ' points, running from A through the six offset points to B.
        g.DrawCurve(pen1b, ayu, 0.2)
    End Sub


    ''' <summary>
    ''' Dashed version of senho3 that also returns a length, so the mon routines use it both to
    ''' measure sides (write False) and to draw labelled ones. The points nearest each end are
    ''' turned by ik·1.5 instead of 1.3. modori selects label and result: 0 labels sh and returns dg
    ''' / bai; 1 labels and returns the unit length; 2 labels sh and returns the pixel length; 3
    ''' labels the unit length and returns the pixel length. bai must be nonzero except in mode 2.
    ''' </summary>
    Function Senatai(ByVal ax As Integer, ByVal ay As Integer, ByVal bx As Integer, ByVal by As Integer, bai As Integer, syurui As Integer, sh As String, sen As Boolean, modori As Integer, write As Boolean) As Integer
        Dim fi As Single, dg As Integer
        Dim x1, x2, x3, x4, x5, x6, x7, x8, i, j As Integer
        Dim xc5, yc5, xc6, yc6, xl1, yl1, xl2, yl2 As Integer
        Dim ss As String, hot As Integer
        Dim tp, bg, ed As Integer
        ' The dash pattern is reapplied to the shared pen on every call before the curve is drawn.
        npen.DashPattern = {4, 4, 4, 4}
        fi = Math.Atan2(by - ay, bx - ax) * 180 / Math.PI
        dg = Math.Sqrt((ax - bx) ^ 2 + (ay - by) ^ 2)
        Dim ak As Integer = dg / 7, ch As Integer = dg * 2 / 7, dm As Integer = dg * 3 / 7
        Dim ik As Single
        ik = Math.Abs(Math.Atan2(80, dg) * 180 / Math.PI)
        Dim ic As Single
        ic = Math.Abs(Math.Atan2(110, dg) * 180 / Math.PI)
        If syurui = 1 Then
            x1 = ax + ak * Math.Cos((fi + ik * 1.5) / 180 * Math.PI)
            x5 = ay + ak * Math.Sin((fi + ik * 1.5) / 180 * Math.PI)
            x2 = ax + ch * Math.Cos((fi + ik * 1.2) / 180 * Math.PI)
            x6 = ay + ch * Math.Sin((fi + ik * 1.2) / 180 * Math.PI)
            x3 = ax + dm * Math.Cos((fi + ik * 1) / 180 * Math.PI)
            x7 = ay + dm * Math.Sin((fi + ik * 1) / 180 * Math.PI)
            x4 = bx + dm * Math.Cos((180 + fi - ik * 1) / 180 * Math.PI)
            x8 = by + dm * Math.Sin((180 + fi - ik * 1) / 180 * Math.PI)
            xc6 = bx + ch * Math.Cos((180 + fi - ik * 1.2) / 180 * Math.PI)
            yc6 = by + ch * Math.Sin((180 + fi - ik * 1.2) / 180 * Math.PI)
            xc5 = bx + ak * Math.Cos((180 + fi - ik * 1.5) / 180 * Math.PI)
            yc5 = by + ak * Math.Sin((180 + fi - ik * 1.5) / 180 * Math.PI)

            xl1 = ax + dm * Math.Cos((fi + ic * 1) / 180 * Math.PI)
            yl1 = ay + dm * Math.Sin((fi + ic * 1) / 180 * Math.PI)
            xl2 = bx + dm * Math.Cos((180 + fi - ic * 1) / 180 * Math.PI)
            yl2 = by + dm * Math.Sin((180 + fi - ic * 1) / 180 * Math.PI)

        Else
            x1 = ax + ak * Math.Cos((fi - ik * 1.5) / 180 * Math.PI)
            x5 = ay + ak * Math.Sin((fi - ik * 1.5) / 180 * Math.PI)
            x2 = ax + ch * Math.Cos((fi - ik * 1.2) / 180 * Math.PI)
            x6 = ay + ch * Math.Sin((fi - ik * 1.2) / 180 * Math.PI)
            x3 = ax + dm * Math.Cos((fi - ik * 1) / 180 * Math.PI)
            x7 = ay + dm * Math.Sin((fi - ik * 1) / 180 * Math.PI)
            x4 = bx + dm * Math.Cos((180 + fi + ik * 1) / 180 * Math.PI)
            x8 = by + dm * Math.Sin((180 + fi + ik * 1) / 180 * Math.PI)
            xc6 = bx + ch * Math.Cos((180 + fi + ik * 1.2) / 180 * Math.PI)
            yc6 = by + ch * Math.Sin((180 + fi + ik * 1.2) / 180 * Math.PI)
            xc5 = bx + ak * Math.Cos((180 + fi + ik * 1.5) / 180 * Math.PI)
            yc5 = by + ak * Math.Sin((180 + fi + ik * 1.5) / 180 * Math.PI)

            xl1 = ax + dm * Math.Cos((fi - ic * 1) / 180 * Math.PI)
            yl1 = ay + dm * Math.Sin((fi - ic * 1) / 180 * Math.PI)
            xl2 = bx + dm * Math.Cos((180 + fi + ic * 1) / 180 * Math.PI)
            yl2 = by + dm * Math.Sin((180 + fi + ic * 1) / 180 * Math.PI)
        End If
        i = (xl1 + xl2) / 2
        j = (yl1 + yl2) / 2

        ss = ""

        Select Case modori
            Case 0
                Dim s2 As String = sh
                If sen Then
                    ss = "cm"
                End If
                s2 = s2 + ss
                hot = s2.Length / 2 * 15
                If write Then
                    ' Labels starting with a lowercase letter, such as x, are drawn in italics in
                    ' one piece. Anything else is drawn character by character, so that a √ can
                    ' get a bar over what follows it.
                    If sh >= "a" And s2 < "{" Then
                        g.DrawString(s2, fntcc, Brushes.Black, i - hot, j - 20)
                    Else
                        s2 = sh
                        tp = i - hot
                        bg = 0
                        ed = 0
                        ' Each character takes 14px and √ takes 19px; bg records where the
                        ' radicand starts. The bar runs from bg to 7px past the last character, so
                        ' the radicand must be the tail of the label. Example: "2√3" draws 2 at
                        ' tp, √ at tp + 14 and 3 at tp + 33, with a bar from tp + 33 to tp + 54.
                        For d As Integer = 1 To s2.Length
                            If Strings.Left(s2, 1) = "√" Then
                                g.DrawString("√", fnt1, Brushes.Black, tp, j - 12)
                                tp = tp + 14 + 5
                                bg = tp
                            Else
                                g.DrawString(Strings.Left(s2, 1), fnt1, Brushes.Black, tp, j - 12)
                                tp = tp + 14
                            End If
                            s2 = s2.Substring(1)
                        Next
                        ed = tp + 7
                        ' An Integer tested by If is true when nonzero, so the bar is drawn only
                        ' when a √ set bg.
                        If bg Then
                            g.DrawLine(pen2b, bg, j - 12 + 2, ed, j - 12 + 1)
                        End If
                        ' ss is "cm" only when sen is True; it is drawn 5px after the last
                        ' character.
                        g.DrawString(ss, fnt1, Brushes.Black, tp + 5, j - 12)
                    End If
                End If
                ' Assigning to the function name sets the result, and dg / bai is rounded to an
                ' Integer on return.
                Senatai = dg / bai

            Case 1
                ' Mode 1 labels the unit length rounded by Math.Round, and the returned dg / bai
                ' is rounded again when converted to Integer.
                Dim s1 As String = Math.Round(dg / bai).ToString
                If sen Then
                    ss = "cm"
                End If
                s1 = s1 + ss
                hot = s1.Length / 2 * 15
                If write Then
                    If s1 >= "a" And s1 < "{" Then
                        g.DrawString(s1, fntcc, Brushes.Black, i - hot, j - 20)
                    Else
                        g.DrawString(s1, fnt1, Brushes.Black, i - hot, j - 12)
                    End If
                End If
                Senatai = dg / bai

            Case 2
                Dim s2 As String = sh
                If sen Then
                    ss = "cm"
                End If
                s2 = s2 + ss
                hot = s2.Length / 2 * 15
                If write Then
                    If sh >= "a" And s2 < "{" Then
                        g.DrawString(s2, fntcc, Brushes.Black, i - hot, j - 20)
                    Else
                        s2 = sh
                        tp = i - hot
                        bg = 0
                        ed = 0
                        For d As Integer = 1 To s2.Length
                            If Strings.Left(s2, 1) = "√" Then
                                g.DrawString("√", fnt1, Brushes.Black, tp, j - 12)
                                tp = tp + 14 + 5
                                bg = tp
                            Else
                                g.DrawString(Strings.Left(s2, 1), fnt1, Brushes.Black, tp, j - 12)
                                tp = tp + 14
                            End If
                            s2 = s2.Substring(1)
                        Next
                        ed = tp + 7
                        If bg Then
                            g.DrawLine(pen2b, bg, j - 12 + 2, ed, j - 12 + 1)
                        End If
                    End If
                End If
                If sen Then
                    g.DrawString(ss, fnt1, Brushes.Black, tp + 5, j - 12)
                End If
                ' Mode 2 returns the length in pixels rather than units, so bai is not used for
                ' the result.
                Senatai = Math.Round(dg)

            Case 3
                Dim s1 As String = Math.Round(dg / bai).ToString
                If sen Then
                    ss = "cm"
                End If
                s1 = s1 + ss
                hot = s1.Length / 2 * 15
                If write Then
                    If s1 >= "a" And s1 < "{" Then
                        g.DrawString(s1, fntcc, Brushes.Black, i - hot, j - 20)
                    Else
                        g.DrawString(s1, fnt1, Brushes.Black, i - hot, j - 12)
                    End If
                End If
                ' Mode 3 labels the unit length but returns the pixel length.
                Senatai = Math.Round(dg)

        End Select

        ' The curve is drawn only when write is True; measuring calls leave the figure untouched.
        If write Then
            Dim ayu As Point() = New Point(7) {}
            ayu(0) = New Point(ax, ay)
            ayu(1) = New Point(x1, x5)
            ayu(2) = New Point(x2, x6)
            ayu(3) = New Point(x3, x7)
            ayu(4) = New Point(x4, x8)
            ayu(5) = New Point(xc6, yc6)
            ayu(6) = New Point(xc5, yc5)
            ayu(7) = New Point(bx, by)
            g.DrawCurve(npen, ayu, 0.2)
        End If

    End Function

    ''' <summary>
    ''' Rotates (xx, yy) about (cx, cy) by an degrees using the standard rotation matrix and returns
    ''' the rounded point in indices 1 and 2. Because screen y points down, a positive angle turns
    ''' clockwise: (10, 0) about the origin by 90° becomes (0, 10).
    ''' </summary>
    Public Function Tenkaiten(cx As Integer, cy As Integer, xx As Integer, yy As Integer, an As Single) As Integer()
        Dim xw As Integer, yw As Integer, rad As Single, prex As Integer, prey As Integer
        Dim ke As Integer() = New Integer(2) {}
        rad = an / 180 * Math.PI

        prex = xx - cx
        prey = yy - cy

        xw = cx + prex * Math.Cos(rad) - prey * Math.Sin(rad)
        yw = cy + prex * Math.Sin(rad) + prey * Math.Cos(rad)

        ke(1) = xw
        ke(2) = yw
        Return ke

    End Function


    ''' <summary>
    ''' Intersection of line P1P2 with line P3P4, returned in indices 1 and 2. a is the
    ''' cross-multiplied slope difference and b the matching numerator, from equating y on both
    ''' lines, so x = b / a; y then comes from whichever line is not vertical. a is 0 for parallel
    ''' lines. Example: (0,0)–(10,10) and (0,10)–(10,0) give a = 200 and b = 1000, so x = 5 and y =
    ''' 5.
    ''' </summary>
    Public Function Kouten(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer, x4 As Integer, y4 As Integer) As Integer()
        Dim a, b As Integer

        Dim er As Integer() = New Integer(2) {}
        a = (y2 - y1) * (x4 - x3) - (y4 - y3) * (x2 - x1)
        b = (x2 - x1) * (x4 - x3) * (y3 - y1) + (y2 - y1) * (x4 - x3) * x1 - (y4 - y3) * (x2 - x1) * x3

        ' a is reused to hold x, rounded to an Integer.
        a = b / a

        If x1 <> x2 Then
            b = (y2 - y1) * (a - x1) / (x2 - x1) + y1
        Else
            b = (y4 - y3) * (a - x3) / (x4 - x3) + y3
        End If

        er(1) = a
        er(2) = b

        Return er
    End Function
    ''' <summary>
    ''' Draws two short parallel strokes across the middle of segment P1P2. The four corners of a
    ''' 16×6 box around the midpoint are rotated by the segment's angle plus 90°, so the strokes
    ''' cross the segment at right angles. For a horizontal segment they stand vertical, 6px apart.
    ''' </summary>
    Public Sub SenEkigo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer)
        Dim i1 As Integer
        Dim x11(4), y11(4), x12(4), y12(4) As Integer
        Dim chux, chuy As Integer
        Dim ke2(2) As Integer
        Dim angle As Single
        chux = (x1 + x2) / 2
        chuy = (y1 + y2) / 2
        angle = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI

        x11(1) = -8 + chux
        x11(2) = 8 + chux
        x11(3) = -8 + chux
        x11(4) = 8 + chux

        y11(1) = -3 + chuy
        y11(2) = -3 + chuy
        y11(3) = 3 + chuy
        y11(4) = 3 + chuy

        For i1 = 1 To 4
            ke2 = Tenkaiten(chux, chuy, x11(i1), y11(i1), angle + 90)
            x12(i1) = ke2(1)
            y12(i1) = ke2(2)
        Next

        g.DrawLine(pen2b, x12(1), y12(1), x12(2), y12(2))
        g.DrawLine(pen2b, x12(3), y12(3), x12(4), y12(4))
    End Sub
    ''' <summary>
    ''' Same double stroke as SenEkigo, but placed on the circle of radius rr around (cx, cy) at the
    ''' angle halfway between an1 and an2. The strokes start out radial, from rr − 8 to rr + 8, so
    ''' after rotation they cross the arc.
    ''' </summary>
    Public Sub KoEkigo(cx As Integer, cy As Integer, rr As Integer, an1 As Single, an2 As Single)
        Dim i1 As Integer
        Dim x11(4), y11(4), x12(4), y12(4) As Integer
        Dim ke2(2) As Integer
        x11(1) = cx + rr - 8
        x11(2) = cx + rr + 8
        x11(3) = cx + rr - 8
        x11(4) = cx + rr + 8

        y11(1) = cy - 3
        y11(2) = cy - 3
        y11(3) = cy + 3
        y11(4) = cy + 3

        For i1 = 1 To 4
            ke2 = Tenkaiten(cx, cy, x11(i1), y11(i1), (an1 + an2) / 2)
            x12(i1) = ke2(1)
            y12(i1) = ke2(2)
        Next

        g.DrawLine(pen2b, x12(1), y12(1), x12(2), y12(2))
        g.DrawLine(pen2b, x12(3), y12(3), x12(4), y12(4))

    End Sub

    ''' <summary>
    ''' Single-stroke form of KoEkigo: one 16px radial stroke centred on the circle at the middle
    ''' angle.
    ''' </summary>
    Public Sub KoEkigo1(cx As Integer, cy As Integer, rr As Integer, an1 As Single, an2 As Single)
        Dim i1 As Integer
        Dim x11(2), y11(2), x12(2), y12(2) As Integer
        Dim ke2(2) As Integer
        x11(1) = cx + rr - 8
        x11(2) = cx + rr + 8

        y11(1) = cy
        y11(2) = cy

        For i1 = 1 To 2
            ke2 = Tenkaiten(cx, cy, x11(i1), y11(i1), (an1 + an2) / 2)
            x12(i1) = ke2(1)
            y12(i1) = ke2(2)
        Next

        g.DrawLine(pen2b, x12(1), y12(1), x12(2), y12(2))

    End Sub
    ''' <summary>
    ''' Measures the angle at (x2, y2) between the rays to (x1, y1) and (x3, y3), and marks it when
    ''' kei is True. th(1) and th(2) are the ray directions in degrees, th(3) their signed
    ''' difference and th(4) the rounded size; the mon routines test th(4) = 90. ka also draws both
    ''' rays. sen sets the arc pen (0 none, 1–4 one arc, 5–7 two arcs 3px apart), siti the arc
    ''' radius, hiti the label distance, and hyouji the mark style.
    ''' </summary>
    Public Function Kakudo(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer, sen As Integer, siti As Integer, hyouji As Integer, st As String, hiti As Integer, ka As Boolean, kei As Boolean) As Single()
        Dim th(4) As Single
        Dim angle1, angle2, ang, ang2, c2 As Single
        Dim py As Pen = pen1b
        Dim py2 As Pen = pen1b
        angle1 = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        angle2 = Math.Atan2(y3 - y2, x3 - x2) * 180 / Math.PI
        If ka Then
            g.DrawLine(pen2b, x2, y2, x1, y1)
            g.DrawLine(pen2b, x2, y2, x3, y3)

        End If

        ' Atan2 returns values from −180 to 180, so rays on either side of the ±180° direction can
        ' differ by more than 180°. Shifting angle1 by 360 makes the pair span the smaller angle.
        ' Example: −170 and 170 differ by 340, so angle1 becomes 190, leaving 20.
        If Math.Abs(angle2 - angle1) > 180 Then
            If angle1 + 360 < 360 Then
                angle1 = 360 + angle1
            Else
                angle1 = -360 + angle1
            End If
        End If

        ' ang is the smaller direction and c2 the sweep. GDI+ measures arc angles clockwise from
        ' the x axis, which matches Atan2 on y-down screen coordinates, so DrawArc(…, ang, c2)
        ' covers the angle.
        If angle1 > angle2 Then
            ang2 = angle1
            ang = angle2
            c2 = angle1 - angle2
        Else
            ang2 = angle2
            ang = angle1
            c2 = angle2 - angle1
        End If

        If kei Then

            Select Case sen
                ' Cases 5–7 also set a pen for the outer of two arcs; case 7 pairs a thin inner
                ' arc with a 3px outer one.
                Case 1
                    py = pen1b
                Case 2
                    py = pen2b
                Case 3
                    py = pen3b
                Case 4
                    py = pen4b
                Case 5
                    py = pen1b
                    py2 = pen1b
                Case 6
                    py = pen2b
                    py2 = pen2b
                Case 7
                    py = pen1b
                    py2 = pen3b
            End Select

            Dim s As String = st
            Dim cx, cy, cx1, cy1, cx2, cy2, xp As Integer
            ' hyouji below 0 draws nothing; 0 draws the arc only; 1 draws the measured size with
            ' °, or a right-angle square when it rounds to 90; 2 draws st in italics; 3 draws st
            ' with °, or the square when st is "90"; 4 draws st in the larger upright font. Labels
            ' sit hiti pixels out along the bisector.
            Select Case hyouji
                Case Is < 0
                Case 0
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            g.DrawArc(py, x2 - siti, y2 - siti, siti * 2, siti * 2, ang, c2)
                        Case 5 To 7
                            g.DrawArc(py, x2 - siti, y2 - siti, siti * 2, siti * 2, ang, c2)
                            g.DrawArc(py2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, ang, c2)
                    End Select
                Case 1
                    s = Math.Round(Math.Abs(angle2 - angle1)).ToString
                    If s = "90" Then
                        ' Right-angle mark: points siti out along each ray, plus a corner
                        ' siti·1.42 out along ang + 45 (the bisector of a 90° sweep, at about the
                        ' square's diagonal), give two strokes that close a small square.
                        cx1 = x2 + siti * Math.Cos(ang / 180 * Math.PI)
                        cy1 = y2 + siti * Math.Sin(ang / 180 * Math.PI)

                        cx = x2 + siti * 1.42 * Math.Cos((ang + 45) / 180 * Math.PI)
                        cy = y2 + siti * 1.42 * Math.Sin((ang + 45) / 180 * Math.PI)

                        cx2 = x2 + siti * Math.Cos(ang2 / 180 * Math.PI)
                        cy2 = y2 + siti * Math.Sin(ang2 / 180 * Math.PI)

                        g.DrawLine(pen2b, cx1, cy1, cx, cy)
                        g.DrawLine(pen2b, cx2, cy2, cx, cy)


                    Else
                        ' The label is placed on the bisector (ang + ang2) / 2 and shifted left by
                        ' 15px per character, half its estimated width.
                        cx = x2 + hiti * Math.Cos((ang + ang2) / 2 / 180 * Math.PI)
                        cy = y2 + hiti * Math.Sin((ang + ang2) / 2 / 180 * Math.PI)
                        g.DrawString(s & "°", fnt1, Brushes.Black, cx - s.Length / 2 * 15, cy - 15)

                        Select Case sen
                            Case 0
                            Case 1 To 4
                                g.DrawArc(py, x2 - siti, y2 - siti, siti * 2, siti * 2, ang, c2)
                            Case 5 To 7
                                g.DrawArc(py, x2 - siti, y2 - siti, siti * 2, siti * 2, ang, c2)
                                g.DrawArc(py2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, ang, c2)
                        End Select

                    End If
                Case 2
                    cx = x2 + hiti * Math.Cos((ang + ang2) / 2 / 180 * Math.PI)
                    cy = y2 + hiti * Math.Sin((ang + ang2) / 2 / 180 * Math.PI)
                    g.DrawString(s, fntcc, Brushes.Black, cx - s.Length / 2 * 15 - 5, cy - 20)
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            g.DrawArc(py, x2 - siti, y2 - siti, siti * 2, siti * 2, ang, c2)
                        Case 5 To 7
                            g.DrawArc(py, x2 - siti, y2 - siti, siti * 2, siti * 2, ang, c2)
                            g.DrawArc(py2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, ang, c2)
                    End Select
                Case 3
                    ' The text in st replaces the measured size here, and only the exact text "90"
                    ' produces the square mark.
                    s = st

                    If s = "90" Then
                        cx1 = x2 + siti * Math.Cos(ang / 180 * Math.PI)
                        cy1 = y2 + siti * Math.Sin(ang / 180 * Math.PI)

                        cx = x2 + siti * 1.42 * Math.Cos((ang + 45) / 180 * Math.PI)
                        cy = y2 + siti * 1.42 * Math.Sin((ang + 45) / 180 * Math.PI)

                        cx2 = x2 + siti * Math.Cos(ang2 / 180 * Math.PI)
                        cy2 = y2 + siti * Math.Sin(ang2 / 180 * Math.PI)

                        g.DrawLine(pen2b, cx1, cy1, cx, cy)
                        g.DrawLine(pen2b, cx2, cy2, cx, cy)
                    Else
                        cx = x2 + hiti * Math.Cos((ang + ang2) / 2 / 180 * Math.PI)
                        cy = y2 + hiti * Math.Sin((ang + ang2) / 2 / 180 * Math.PI)
                        g.DrawString(s & "°", fnt1, Brushes.Black, cx - s.Length / 2 * 15, cy - 15)

                        Select Case sen
                            Case 0
                            Case 1 To 4
                                g.DrawArc(py, x2 - siti, y2 - siti, siti * 2, siti * 2, ang, c2)
                            Case 5 To 7
                                g.DrawArc(py, x2 - siti, y2 - siti, siti * 2, siti * 2, ang, c2)
                                g.DrawArc(py2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, ang, c2)
                        End Select
                    End If
                Case 4
                    s = st
                    cx = x2 + hiti * Math.Cos((ang + ang2) / 2 / 180 * Math.PI)
                    cy = y2 + hiti * Math.Sin((ang + ang2) / 2 / 180 * Math.PI)
                    ' Mode 4 draws st 10px further left than mode 2 and level with the bisector
                    ' point instead of raised.
                    g.DrawString(s, fntc, Brushes.Black, cx - s.Length / 2 * 15 - 10, cy)
                    Select Case sen
                        Case 0
                        Case 1 To 4
                            g.DrawArc(py, x2 - siti, y2 - siti, siti * 2, siti * 2, ang, c2)
                        Case 5 To 7
                            g.DrawArc(py, x2 - siti, y2 - siti, siti * 2, siti * 2, ang, c2)
                            g.DrawArc(py2, x2 - siti - 3, y2 - siti - 3, siti * 2 + 6, siti * 2 + 6, ang, c2)
                    End Select
            End Select
        End If
        ' th(1) keeps any 360° shift made above, so th(3) is the signed sweep between the two
        ' stored directions.
        th(1) = angle1
        th(2) = angle2
        th(3) = angle2 - angle1
        th(4) = Math.Round(Math.Abs(angle2 - angle1))

        Return th

    End Function
    ''' <summary>
    ''' Returns the point dd pixels beyond (x2, y2) on the ray from (x1, y1) through (x2, y2). angle
    ''' points from P2 back to P1, and cos(180 − a) = −cos a together with sin(180 − a) = sin a turn
    ''' both terms into a step away from P1. Example: P1 (0,0), P2 (10,0) and dd 5 give (15, 0); a
    ''' negative dd steps back toward P1.
    ''' </summary>
    Public Function Entyou(x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, dd As Integer) As Integer()
        Dim er(2) As Integer
        Dim x4, y4 As Integer
        Dim angle As Single
        angle = Math.Atan2(y1 - y2, x1 - x2) * 180 / Math.PI
        x4 = x2 + dd * Math.Cos((180 - angle) / 180 * Math.PI)
        y4 = y2 - dd * Math.Sin((180 - angle) / 180 * Math.PI)
        er(1) = x4
        er(2) = y4
        Return er
    End Function
    ''' <summary>
    ''' Draws bb ± soto√naka over sita into img4, copies it into the answer panel at (xx, yy), and
    ''' returns the drawn width in pixels. fugo sets the sign (1 plus, 2 minus, 3 plus-minus, 0
    ''' none); a soto of 1 omits the coefficient, and a sita of 1 omits the fraction bar. Characters
    ''' take 14px and √ takes 17px; the numerator row is at y 0 and the denominator at y 25.
    ''' </summary>
    Function ruto1(ByVal xx As Integer, ByVal yy As Integer, bb As Integer, fugo As Integer, soto As Integer, naka As Integer, sita As Integer) As Integer
        g4.FillRectangle(Brushes.White, 0, 0, 400, 50)
        Dim c1 As String, s1 As String = soto.ToString, s2, s3 As String, ar2 As Integer = 0, ar As Integer

        ' A radicand of 1 makes the root just soto, so soto is folded into bb by the sign. bb and
        ' sita are then divided by their largest common divisor up to 100, and soto becomes 0.
        ' Example: bb 4, fugo 1, soto 2, sita 6 gives bb 6, divisor 6, then 1 over 1.
        If naka = 1 Then
            Select Case fugo
                Case 1
                    bb = bb + soto
                Case 2
                    bb = bb - soto
            End Select
            Dim go As Integer = 1

            ' When bb is 0 every i divides it, so go becomes the largest divisor of sita up to
            ' 100.
            For i = 1 To 100
                If bb Mod i = 0 And sita Mod i = 0 Then
                    go = i
                End If
            Next

            bb = bb / go
            sita = sita / go
            If bb = 0 Then
                c1 = ""
            Else
                c1 = bb.ToString
            End If
            soto = 0
        End If

        If bb = 0 Then
            c1 = ""
        Else
            c1 = bb.ToString
        End If
        s2 = naka.ToString
        s3 = sita.ToString

        ' Whole-number form: bb is drawn at y 13, the middle of the strip, followed by the sign,
        ' the coefficient unless it is 1, √, and the radicand with a bar along its top.
        If sita = 1 Then
            g4.DrawString(c1, fnt, Brushes.Black, 0, 13)
            ar2 = c1.Length * 14
            If soto = 0 Then
                Select Case fugo
                    Case 0
                    Case 1
                        ar2 = c1.Length * 14
                    Case 2
                        ar2 = c1.Length * 14
                    Case 3
                End Select
            Else
                Select Case fugo
                    Case 0
                    Case 1
                        g4.DrawString("+", fnt, Brushes.Black, ar2, 13)
                        ar2 = ar2 + 14
                    Case 2
                        g4.DrawString("-", fnt, Brushes.Black, ar2, 13)
                        ar2 = ar2 + 14
                    Case 3
                        ' The plus-minus sign stacks a + 3px above and a − 6px below the normal
                        ' row.
                        g4.DrawString("+", fnt, Brushes.Black, ar2, 10)
                        g4.DrawString("-", fnt, Brushes.Black, ar2, 13 + 6)
                        ar2 = ar2 + 14
                End Select
                If soto = 1 Then
                    s1 = ""
                Else
                    s1 = soto.ToString
                    g4.DrawString(s1, fnt, Brushes.Black, ar2, 13)
                    ar2 = ar2 + s1.Length * 14
                End If

                g4.DrawString("√", fnt, Brushes.Black, ar2, 13)
                ar2 = ar2 + 17
                g4.DrawString(s2, fnt, Brushes.Black, ar2, 13)
                g4.DrawLine(pen1b, ar2 + 5, 14, ar2 + s2.Length * 14 + 5, 14)
                ar2 = ar2 + s2.Length * 14 + 5

            End If
        Else
            ' Fraction without a root: the shorter of numerator and denominator is shifted 7px per
            ' extra character to centre it, and the bar at y 26 spans the longer one.
            If soto = 0 Then
                If c1.Length <= s3.Length Then
                    g4.DrawString(s3, fnt, Brushes.Black, 0, 25)
                    ar = (s3.Length - c1.Length) * 7
                    g4.DrawString(c1, fnt, Brushes.Black, ar, 0)
                    g4.DrawLine(pen1b, 3, 26, s3.Length * 14 + 3, 26)
                    ar2 = s3.Length * 14 + 1
                Else
                    ar = (c1.Length - s3.Length) * 7
                    g4.DrawString(c1, fnt, Brushes.Black, 0, 0)
                    g4.DrawString(s3, fnt, Brushes.Black, ar, 25)
                    g4.DrawLine(pen1b, 3, 26, c1.Length * 14 + 3, 26)
                    ar2 = c1.Length * 14 + 1
                End If
            Else
                g4.DrawString(c1, fnt, Brushes.Black, 0, 0)
                ar2 = c1.Length * 14
                Select Case fugo
                    Case 0
                    Case 1
                        g4.DrawString("+", fnt, Brushes.Black, ar2, 0)
                        ar2 = ar2 + 14
                    Case 2
                        g4.DrawString("-", fnt, Brushes.Black, ar2, 0)
                        ar2 = ar2 + 14
                    Case 3
                        g4.DrawString("+", fnt, Brushes.Black, ar2, -3)
                        g4.DrawString("-", fnt, Brushes.Black, ar2, 0 + 6)
                        ar2 = ar2 + 14
                End Select
                If soto = 1 Then
                    s1 = ""
                Else
                    s1 = soto.ToString
                    g4.DrawString(s1, fnt, Brushes.Black, ar2, 0)
                    ar2 = ar2 + s1.Length * 14
                End If
                g4.DrawString("√", fnt, Brushes.Black, ar2, 0)
                ar2 = ar2 + 17
                g4.DrawString(s2, fnt, Brushes.Black, ar2, 0)
                g4.DrawLine(pen1b, ar2 + 5, 1, ar2 + s2.Length * 14 + 5, 1)
                g4.DrawLine(pen1b, 3, 26, ar2 + s2.Length * 14 + 5 + 2, 26)
                ar = ((ar2 + s2.Length * 14 + 5 + 2) - 3 - s3.Length * 14) / 2
                g4.DrawString(s3, fnt, Brushes.Black, ar, 25)
                ar2 = ar2 + s2.Length * 14 + 7
            End If
        End If
        ' When nothing else was drawn (bb 0, no sign, radicand 1, denominator 1), the original
        ' coefficient, still held in s1 from before the fold, is drawn alone. Example: bb 0, fugo
        ' 0, soto 5, naka 1, sita 1 shows 5 and returns 14.
        If bb = 0 And fugo = 0 And naka = 1 And sita = 1 Then
            g4.DrawString(s1, fnt, Brushes.Black, 0, 13)
            ar2 = s1.Length * 14
        End If

        ' The whole 400×50 strip is copied, white background included, so it covers whatever lay
        ' under it in the panel.
        g3.DrawImage(img4, xx, yy, 400, 50)

        Return ar2
    End Function

    ''' <summary>
    ''' Reopens the forms tied to the last generated problem: Form14 for numbers 1–6, plus Form24
    ''' for 3 and 4. With no problem generated yet (monnum 0) nothing happens. Closing the default
    ''' instance first makes Show bring up a fresh one.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Select Case monnum
            Case 1 To 2
                Form14.Close()
                Form14.Show()
            Case 3 To 4
                Form14.Close()
                Form14.Show()
                Form24.Close()
                Form24.Show()
            Case 5 To 6
                Form14.Close()
                Form14.Show()
        End Select
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        mon1()
    End Sub

    ''' <summary>
    ''' Problem 1: a right triangle with both legs labelled as simplified roots and the hypotenuse
    ''' labelled x. Vertices 1, 2 and 3 lie on a circle of radius i around (300, 300) at angles a,
    ''' −a and 180 − a. Vertices 2 and 3 are the ends of a diameter, so the right angle is at vertex
    ''' 1. The answer's coefficient and root go into monkotas(1) and monkotas(2).
    ''' </summary>
    Sub mon1()

        Dim ax, ay, i As Integer
        Dim x(6), y(6), angleh(6) As Integer
        Dim jj As Integer
        Dim senaka(3), navkotas(3), navsi(3), navs(3) As Integer, bai As Integer
        Dim fi(4), bfi(4) As Single
        Dim st As String
        Dim senakaa(3) As String

        monnum = 1
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        ax = 300 : ay = 300
        Do
            Do

                ' bai is the number of pixels per unit length, drawn from six scales.
                Select Case rnd.Next(0, 6)
                    Case 0
                        bai = 20
                    Case 1
                        bai = 10
                    Case 2
                        bai = 15
                    Case 3
                        bai = 12
                    Case 4
                        bai = 18
                    Case 5
                        bai = 25
                End Select

                ' i is the circle radius in pixels (160–219), and angleh(1) is the angle a
                ' (10°–59°) that fixes the triangle's shape.
                i = rnd.Next(160, 220)
                angleh(1) = rnd.Next(10, 60)
                angleh(2) = 0 - angleh(1)
                angleh(3) = 180 - angleh(1)

                ' Vertex j sits at angle angleh(j) on the circle; y grows downward, so positive
                ' angles lie below the centre.
                For j = 1 To 3
                    x(j) = ax + i * Math.Cos(angleh(j) / 180 * Math.PI)
                    y(j) = ay + i * Math.Sin(angleh(j) / 180 * Math.PI)
                Next

                For jj = 1 To 3
                    senakaa(jj) = ""
                Next

                ' Measures the legs AB and AC in units of bai px without drawing, and retries if
                ' either is 2 or less, since its label below would then be √0.
                senaka(1) = Senatai(x(1), y(1), x(2), y(2), bai, 1, "", True, 1, False)
                senaka(2) = Senatai(x(1), y(1), x(3), y(3), bai, 2, "", True, 1, False)
            Loop Until senaka(1) > 2 And senaka(2) > 2

            ' A leg measuring s units is labelled √(s² − 4) when s is even and √(s² − 1) when odd,
            ' so s = 5 gives 24 under the root.
            If senaka(1) Mod 2 = 0 Then
                navs(1) = (senaka(1) - 2) * (senaka(1) + 2)
            Else
                navs(1) = (senaka(1) - 1) * (senaka(1) + 1)
            End If
            ' navsi becomes the largest j up to 300 whose square divides navs, and navkotas is
            ' what remains under the root: 24 gives 2 and 6, written 2√6.
            navsi(1) = 1
            For j = 1 To 300
                If navs(1) Mod (j * j) = 0 Then
                    navsi(1) = j
                End If
            Next
            navkotas(1) = navs(1) / navsi(1) / navsi(1)


            If senaka(2) Mod 2 = 0 Then
                navs(2) = (senaka(2) - 2) * (senaka(2) + 2)
            Else
                navs(2) = (senaka(2) - 1) * (senaka(2) + 1)
            End If
            navsi(2) = 1
            For j = 1 To 300
                If navs(2) Mod (j * j) = 0 Then
                    navsi(2) = j
                End If
            Next
            navkotas(2) = navs(2) / navsi(2) / navsi(2)

            ' The hypotenuse's square is the sum of the two legs' squares.
            navs(3) = navs(1) + navs(2)
            navsi(3) = 1
            For j = 1 To 300
                If navs(3) Mod (j * j) = 0 Then
                    navsi(3) = j
                End If
            Next
            navkotas(3) = navs(3) / navsi(3) / navsi(3)
            ' Dividing all three coefficients by their common divisor scales the whole triangle,
            ' which keeps the Pythagorean relation. Example: legs of 5 and 4 units give 2√6 and
            ' 2√3 with hypotenuse √36 = 6, and the common divisor 2 reduces them to √6, √3 and 3.
            jj = 1
            For j = 1 To 100
                If navsi(1) Mod j = 0 And navsi(2) Mod j = 0 And navsi(3) Mod j = 0 Then
                    jj = j
                End If
            Next
            For j = 1 To 3
                navsi(j) = navsi(j) / jj
            Next

            ' Label text: a bare coefficient when the root part is 1, √k when the coefficient is
            ' 1, otherwise c√k.
            If navkotas(1) = 1 Then
                senakaa(1) = navsi(1).ToString
            Else
                If navsi(1) = 1 Then
                    senakaa(1) = "√" & navkotas(1).ToString
                Else
                    senakaa(1) = navsi(1).ToString & "√" & navkotas(1).ToString
                End If
            End If
            If navkotas(2) = 1 Then
                senakaa(2) = navsi(2).ToString
            Else
                If navsi(2) = 1 Then
                    senakaa(2) = "√" & navkotas(2).ToString
                Else
                    senakaa(2) = navsi(2).ToString & "√" & navkotas(2).ToString
                End If
            End If
            If navkotas(3) = 1 Then
                senakaa(3) = navsi(3).ToString
            Else
                If navsi(3) = 1 Then
                    senakaa(3) = "√" & navkotas(3).ToString
                Else
                    senakaa(3) = navsi(3).ToString & "√" & navkotas(3).ToString
                End If
            End If


        Loop Until navkotas(1) < 100 And navkotas(2) < 100 And navkotas(3) < 100


        ' Reached once all three root parts are below 100. Draws the sides, the right-angle mark
        ' at vertex 1, the two leg labels with cm, and the hypotenuse as x.
        g.DrawLine(pen2b, x(2), y(2), x(1), y(1))
        g.DrawLine(pen2b, x(2), y(2), x(3), y(3))
        g.DrawLine(pen2b, x(1), y(1), x(3), y(3))

        Kakudo(x(2), y(2), x(1), y(1), x(3), y(3), 2, 25, 1, "x", 50, False, True)
        Senatai(x(1), y(1), x(3), y(3), bai, 2, senakaa(2), True, 2, True)
        Senatai(x(1), y(1), x(2), y(2), bai, 1, senakaa(1), True, 2, True)
        Senatai(x(2), y(2), x(3), y(3), bai, 1, "x", False, 2, True)
        ' Answer pieces in gyou markup: an empty coefficient when it is 1, and &k& so that gyou23
        ' draws √k. Button7_Click joins them with "x=" and "@cm@".
        If navsi(3) = 1 Then
            monkotas(1) = ""
        Else
            monkotas(1) = navsi(3).ToString
        End If
        If navkotas(3) = 1 Then
            monkotas(2) = ""
        Else
            monkotas(2) = "&" & navkotas(3).ToString & "&"
        End If

        PictureBox1.Image = img
        st = "１．下図のxの長さを求めなさい。"
        ' The question goes on the top lines of the figure bitmap, wrapping at 20 full-width
        ' characters.
        gyou2(0, 0, st, 20)

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        mon2()
    End Sub

    ''' <summary>
    ''' Problem 2 builds the triangle exactly as mon1 does but hides leg 1–3. Leg 1–2 and hypotenuse
    ''' 2–3 carry their root labels, and that leg's coefficient and root become monkotas(3) and
    ''' monkotas(4).
    ''' </summary>
    Sub mon2()
        Dim ax, ay, i As Integer
        Dim x(6), y(6), angleh(6) As Integer
        Dim jj As Integer
        Dim senaka(3), navkotas(3), navsi(3), navs(3) As Integer, bai As Integer
        Dim fi(4), bfi(4) As Single
        Dim st As String
        Dim senakaa(3) As String

        monnum = 2
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        ax = 300 : ay = 300
        Do
            Do

                Select Case rnd.Next(0, 6)
                    Case 0
                        bai = 20
                    Case 1
                        bai = 10
                    Case 2
                        bai = 15
                    Case 3
                        bai = 12
                    Case 4
                        bai = 18
                    Case 5
                        bai = 25
                End Select

                i = rnd.Next(160, 220)
                angleh(1) = rnd.Next(10, 60)
                angleh(2) = 0 - angleh(1)
                angleh(3) = 180 - angleh(1)

                For j = 1 To 3
                    x(j) = ax + i * Math.Cos(angleh(j) / 180 * Math.PI)
                    y(j) = ay + i * Math.Sin(angleh(j) / 180 * Math.PI)
                Next

                For jj = 1 To 3
                    senakaa(jj) = ""
                Next

                senaka(1) = Senatai(x(1), y(1), x(2), y(2), bai, 1, "", True, 1, False)
                senaka(2) = Senatai(x(1), y(1), x(3), y(3), bai, 2, "", True, 1, False)
            Loop Until senaka(1) > 2 And senaka(2) > 2

            If senaka(1) Mod 2 = 0 Then
                navs(1) = (senaka(1) - 2) * (senaka(1) + 2)
            Else
                navs(1) = (senaka(1) - 1) * (senaka(1) + 1)
            End If
            navsi(1) = 1
            For j = 1 To 300
                If navs(1) Mod (j * j) = 0 Then
                    navsi(1) = j
                End If
            Next
            navkotas(1) = navs(1) / navsi(1) / navsi(1)


            If senaka(2) Mod 2 = 0 Then
                navs(2) = (senaka(2) - 2) * (senaka(2) + 2)
            Else
                navs(2) = (senaka(2) - 1) * (senaka(2) + 1)
            End If
            navsi(2) = 1
            For j = 1 To 300
                If navs(2) Mod (j * j) = 0 Then
                    navsi(2) = j
                End If
            Next
            navkotas(2) = navs(2) / navsi(2) / navsi(2)

            navs(3) = navs(1) + navs(2)
            navsi(3) = 1
            For j = 1 To 300
                If navs(3) Mod (j * j) = 0 Then
                    navsi(3) = j
                End If
            Next
            navkotas(3) = navs(3) / navsi(3) / navsi(3)
            jj = 1
            For j = 1 To 100
                If navsi(1) Mod j = 0 And navsi(2) Mod j = 0 And navsi(3) Mod j = 0 Then
                    jj = j
                End If
            Next
            For j = 1 To 3
                navsi(j) = navsi(j) / jj
            Next

            If navkotas(1) = 1 Then
                senakaa(1) = navsi(1).ToString
            Else
                If navsi(1) = 1 Then
                    senakaa(1) = "√" & navkotas(1).ToString
                Else
                    senakaa(1) = navsi(1).ToString & "√" & navkotas(1).ToString
                End If
            End If
            If navkotas(2) = 1 Then
                senakaa(2) = navsi(2).ToString
            Else
                If navsi(2) = 1 Then
                    senakaa(2) = "√" & navkotas(2).ToString
                Else
                    senakaa(2) = navsi(2).ToString & "√" & navkotas(2).ToString
                End If
            End If
            If navkotas(3) = 1 Then
                senakaa(3) = navsi(3).ToString
            Else
                If navsi(3) = 1 Then
                    senakaa(3) = "√" & navkotas(3).ToString
                Else
                    senakaa(3) = navsi(3).ToString & "√" & navkotas(3).ToString
                End If
            End If


        Loop Until navkotas(1) < 100 And navkotas(2) < 100 And navkotas(3) < 100


        g.DrawLine(pen2b, x(2), y(2), x(1), y(1))
        g.DrawLine(pen2b, x(2), y(2), x(3), y(3))
        g.DrawLine(pen2b, x(1), y(1), x(3), y(3))

        Kakudo(x(2), y(2), x(1), y(1), x(3), y(3), 2, 25, 1, "x", 50, False, True)
        ' Leg 1–3 is drawn as x; its value, senakaa(2), is not shown.
        Senatai(x(1), y(1), x(3), y(3), bai, 2, "x", False, 2, True)
        Senatai(x(1), y(1), x(2), y(2), bai, 1, senakaa(1), True, 2, True)
        Senatai(x(2), y(2), x(3), y(3), bai, 1, senakaa(3), True, 2, True)

        ' An empty coefficient when it is 1, and &k& for the root, as in mon1.
        If navsi(2) = 1 Then
            monkotas(3) = ""
        Else
            monkotas(3) = navsi(2).ToString
        End If
        If navkotas(2) = 1 Then
            monkotas(4) = ""
        Else
            monkotas(4) = "&" & navkotas(2).ToString & "&"
        End If

        PictureBox1.Image = img
        st = "２．下図のxの長さを求めなさい。"
        gyou2(0, 0, st, 20)
    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        mon3()
    End Sub

    ''' <summary>
    ''' Problem 3: two right triangles sharing the diameter 2–3 of one circle. Vertices 1 and 4 both
    ''' lie on the circle, so the angles at both are right, and 1–2² + 1–3² = 3–4² + 2–4². The first
    ''' three sides carry whole-number labels, and 2–4 is x, whose square is s1² + s2² − s3².
    ''' </summary>
    Sub mon3()

        Dim ax, ay, i As Integer
        Dim x(6), y(6), angleh(6) As Integer
        Dim senaka(4), navkotas(3), navsi(3), navs(3), bai As Integer
        Dim fi(4), bfi(4) As Single
        Dim st As String
        Dim senakaa(3) As String

        monnum = 3
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        ax = 300 : ay = 300
        Do

            Select Case rnd.Next(0, 6)
                Case 0
                    bai = 20
                Case 1
                    bai = 10
                Case 2
                    bai = 15
                Case 3
                    bai = 12
                Case 4
                    bai = 18
                Case 5
                    bai = 25
            End Select

            i = rnd.Next(160, 220)
            angleh(1) = rnd.Next(20, 60)
            angleh(2) = 0 - angleh(1)
            ' angleh(3) equals 180 − a, the far end of the diameter from vertex 2.
            angleh(3) = angleh(2) + 180
            ' Keeps vertex 4 on the arc from 3 toward 2, less than 2a − 20 degrees past 3. With a
            ' at least 20, any step of 10 to 19 qualifies, so the loop ends.
            Do
                angleh(4) = angleh(3) + rnd.Next(10, 100)
            Loop Until angleh(4) - angleh(3) < angleh(1) * 2 - 20


            For j = 1 To 4
                x(j) = ax + i * Math.Cos(angleh(j) / 180 * Math.PI)
                y(j) = ay + i * Math.Sin(angleh(j) / 180 * Math.PI)
            Next

            For j = 1 To 3
                senakaa(j) = ""
            Next

            ' Sides are measured in units without drawing, and Kakudo with kei False only measures
            ' the angles at vertices 4 and 1.
            senaka(1) = Senatai(x(1), y(1), x(2), y(2), bai, 1, "", True, 1, False)
            senaka(2) = Senatai(x(1), y(1), x(3), y(3), bai, 2, "", True, 1, False)
            senaka(3) = Senatai(x(3), y(3), x(4), y(4), bai, 1, "", True, 1, False)
            senaka(4) = Senatai(x(2), y(2), x(4), y(4), bai, 2, "", True, 1, False)
            fi = Kakudo(x(2), y(2), x(4), y(4), x(3), y(3), 2, 25, 1, "x", 50, False, False)
            bfi = Kakudo(x(2), y(2), x(1), y(1), x(3), y(3), 2, 25, 1, "x", 50, False, False)
            ' navs(1) is s1² + s2² − s3², the value under x's root, split into coefficient and
            ' root part as in mon1.
            navs(1) = senaka(1) ^ 2 + senaka(2) ^ 2 - senaka(3) ^ 2
            navsi(1) = 1
            For j = 1 To 300
                If navs(1) Mod (j * j) = 0 Then
                    navsi(1) = j
                End If
            Next
            navkotas(1) = navs(1) / navsi(1) / navsi(1)
        Loop Until senaka(1) <> 0 And senaka(2) <> 0 And fi(4) = 90 And bfi(4) = 90 And navkotas(1) < 100


        ' Accepted figures have nonzero legs, angles at vertices 1 and 4 that round to exactly 90°
        ' from the rounded pixel coordinates, and a root part below 100.
        g.DrawLine(pen2b, x(1), y(1), x(2), y(2))
        g.DrawLine(pen2b, x(1), y(1), x(3), y(3))
        g.DrawLine(pen2b, x(3), y(3), x(4), y(4))
        g.DrawLine(pen2b, x(2), y(2), x(4), y(4))
        Kakudo(x(2), y(2), x(1), y(1), x(3), y(3), 2, 25, 1, "x", 50, False, True)
        Kakudo(x(2), y(2), x(4), y(4), x(3), y(3), 2, 25, 1, "x", 50, False, True)
        Senatai(x(1), y(1), x(2), y(2), bai, 1, senaka(1).ToString, True, 2, True)
        Senatai(x(1), y(1), x(3), y(3), bai, 2, senaka(2).ToString, True, 2, True)
        Senatai(x(3), y(3), x(4), y(4), bai, 2, senaka(3).ToString, True, 2, True)
        Senatai(x(2), y(2), x(4), y(4), bai, 1, "x", False, 2, True)

        ' x's coefficient and &k& root go into slots 5 and 6, following mon1's pattern.
        If navsi(1) = 1 Then
            monkotas(5) = ""
        Else
            monkotas(5) = navsi(1).ToString
        End If
        If navkotas(1) = 1 Then
            monkotas(6) = ""
        Else
            monkotas(6) = "&" & navkotas(1).ToString & "&"
        End If

        PictureBox1.Image = img
        st = "３．下図のxの長さを求めなさい。"
        gyou2(0, 0, st, 20)

    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        mon4()
    End Sub

    ''' <summary>
    ''' Problem 4 reuses mon3's figure with a whole-number answer. Side 2–4 is labelled with its
    ''' exact length, side 3–4 becomes x, and the answer goes into monkota(1).
    ''' </summary>
    Sub mon4()

        Dim ax, ay, i As Integer
        Dim x(6), y(6), angleh(6) As Integer
        Dim senaka(4), navkotas(3), navsi(3), navs(3), bai As Integer
        Dim fi(4), bfi(4) As Single
        Dim st As String
        Dim senakaa(3) As String

        monnum = 4
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        ax = 300 : ay = 300
        Do

            ' rnd.Next(0, 3) returns 0, 1 or 2, so bai is 10, 12 or 15.
            Select Case rnd.Next(0, 3)
                Case 0
                    bai = 10
                Case 1
                    bai = 12
                Case 2
                    bai = 15
                Case 3
                    bai = 18
                Case 4
                    bai = 20
                Case 5
                    bai = 25
            End Select

            i = rnd.Next(160, 220)
            angleh(1) = rnd.Next(20, 60)
            angleh(2) = 0 - angleh(1)
            angleh(3) = angleh(2) + 180
            Do
                angleh(4) = angleh(3) + rnd.Next(10, 100)
            Loop Until angleh(4) - angleh(3) < angleh(1) * 2 - 20


            For j = 1 To 4
                x(j) = ax + i * Math.Cos(angleh(j) / 180 * Math.PI)
                y(j) = ay + i * Math.Sin(angleh(j) / 180 * Math.PI)
            Next

            For j = 1 To 3
                senakaa(j) = ""
            Next

            senaka(1) = Senatai(x(1), y(1), x(2), y(2), bai, 1, "", True, 1, False)
            senaka(2) = Senatai(x(1), y(1), x(3), y(3), bai, 2, "", True, 1, False)
            senaka(3) = Senatai(x(3), y(3), x(4), y(4), bai, 1, "", True, 1, False)
            senaka(4) = Senatai(x(2), y(2), x(4), y(4), bai, 2, "", True, 1, False)
            fi = Kakudo(x(2), y(2), x(4), y(4), x(3), y(3), 2, 25, 1, "x", 50, False, False)
            bfi = Kakudo(x(2), y(2), x(1), y(1), x(3), y(3), 2, 25, 1, "x", 50, False, False)
            ' Because s1² + s2² = s3² + 2–4², this value is the square of side 2–4. The loop keeps
            ' it only when it is a perfect square (navkotas = 1), so navsi is side 2–4 exactly and
            ' x = s3 comes out whole. Requiring navsi ≠ s1 rules out x being equal to s2.
            navs(1) = senaka(1) ^ 2 + senaka(2) ^ 2 - senaka(3) ^ 2
            navsi(1) = 1
            For j = 1 To 300
                If navs(1) Mod (j * j) = 0 Then
                    navsi(1) = j
                End If
            Next
            navkotas(1) = navs(1) / navsi(1) / navsi(1)
        Loop Until senaka(1) <> 0 And senaka(2) <> 0 And fi(4) = 90 And bfi(4) = 90 And navkotas(1) = 1 And navsi(1) <> senaka(1)


        g.DrawLine(pen2b, x(1), y(1), x(2), y(2))
        g.DrawLine(pen2b, x(1), y(1), x(3), y(3))
        g.DrawLine(pen2b, x(3), y(3), x(4), y(4))
        g.DrawLine(pen2b, x(2), y(2), x(4), y(4))
        Kakudo(x(2), y(2), x(1), y(1), x(3), y(3), 2, 25, 1, "x", 50, False, True)
        Kakudo(x(2), y(2), x(4), y(4), x(3), y(3), 2, 25, 1, "x", 50, False, True)
        Senatai(x(1), y(1), x(2), y(2), bai, 1, senaka(1).ToString, True, 2, True)
        Senatai(x(1), y(1), x(3), y(3), bai, 2, senaka(2).ToString, True, 2, True)
        Senatai(x(3), y(3), x(4), y(4), bai, 2, "x", False, 2, True)
        ' Side 2–4 shows navsi, the exact root, instead of its measured length, so the four labels
        ' satisfy the relation exactly.
        Senatai(x(2), y(2), x(4), y(4), bai, 1, navsi(1).ToString, True, 2, True)

        monkota(1) = senaka(3)

        PictureBox1.Image = img
        st = "４．下図のxの長さを求めなさい。"
        gyou2(0, 0, st, 20)

    End Sub
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        mon5()
    End Sub

    ''' <summary>
    ''' Problem 5: right triangle 1–2–3 with the right angle at vertex 1, plus a vertex 4 on the
    ''' circle whose diameter is leg 1–2, giving a second right angle at 4. Then 2–3² − 1–3² = 1–2²
    ''' = 1–4² + 2–4², so x = 2–4 has square s3² − s2² − s4². Only perfect squares are accepted, and
    ''' the root is stored in monkota(2).
    ''' </summary>
    Sub mon5()
        Dim ax, ay, i, xm, ym, hm As Integer
        Dim x(6), y(6), angleh(6) As Integer
        Dim senaka(5), navkotas, navsi, bai As Integer
        Dim fi(4), bfi(4) As Single
        monnum = 5
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        ax = 250 : ay = 300
        Dim st As String
        Do
            Select Case rnd.Next(0, 3)
                Case 0
                    bai = 10
                Case 1
                    bai = 12
                Case 2
                    bai = 15
            End Select
            i = rnd.Next(160, 220)
            ' The range 35–59° keeps leg 1–2, 2·i·sin a, at least about 184px long.
            angleh(1) = rnd.Next(35, 60)
            angleh(2) = 0 - angleh(1)
            angleh(3) = 180 - angleh(1)
            For j = 1 To 3
                x(j) = ax + i * Math.Cos(angleh(j) / 180 * Math.PI)
                y(j) = ay + i * Math.Sin(angleh(j) / 180 * Math.PI)
            Next
            senaka(1) = Senatai(x(1), y(1), x(2), y(2), bai, 1, "", True, 1, False)
            senaka(2) = Senatai(x(1), y(1), x(3), y(3), bai, 2, "", True, 1, False)
            senaka(3) = Senatai(x(2), y(2), x(3), y(3), bai, 2, "", True, 1, False)
            ' (x1, ay) is the midpoint of leg 1–2, up to rounding: vertex 2 at −a sits at (x1, ay
            ' − hm) and vertex 1 at (x1, ay + hm), so hm is the small circle's radius.
            xm = x(1) : ym = ay : hm = y(1) - ay
            ' Vertex 4 is placed between −30° and 29° around that centre, to the right of leg 1–2
            ' and outside the triangle.
            angleh(4) = -30 + rnd.Next(0, 60)
            x(4) = xm + hm * Math.Cos(angleh(4) / 180 * Math.PI)
            y(4) = ym + hm * Math.Sin(angleh(4) / 180 * Math.PI)
            senaka(4) = Senatai(x(1), y(1), x(4), y(4), bai, 2, "", True, 1, False)
            senaka(5) = senaka(3) ^ 2 - senaka(2) ^ 2 - senaka(4) ^ 2
            ' The exit test navkotas = 1 holds only for a positive perfect square. A value of 0
            ' lets every j qualify (navsi 300, navkotas 0), and a negative value leaves a negative
            ' quotient.
            navsi = 1
            For j = 1 To 300
                If senaka(5) Mod (j * j) = 0 Then
                    navsi = j
                End If
            Next
            navkotas = senaka(5) / navsi / navsi
        Loop Until navkotas = 1

        g.DrawLine(pen2b, x(2), y(2), x(1), y(1))
        g.DrawLine(pen2b, x(2), y(2), x(3), y(3))
        g.DrawLine(pen2b, x(1), y(1), x(3), y(3))
        Kakudo(x(2), y(2), x(1), y(1), x(3), y(3), 2, 25, 1, "x", 50, False, True)
        ' Draws sides 4–1 and 4–2 (ka True) and marks the angle at vertex 4.
        Kakudo(x(1), y(1), x(4), y(4), x(2), y(2), 2, 25, 1, "x", 50, True, True)
        Senatai(x(1), y(1), x(3), y(3), bai, 2, senaka(2).ToString, True, 2, True)
        Senatai(x(2), y(2), x(4), y(4), bai, 2, "x", False, 2, True)
        Senatai(x(2), y(2), x(3), y(3), bai, 1, senaka(3).ToString, True, 2, True)
        Senatai(x(1), y(1), x(4), y(4), bai, 1, senaka(4).ToString, True, 2, True)

        ' x, side 2–4, is stored as a whole number.
        monkota(2) = navsi

        PictureBox1.Image = img
        st = "５．下図のxの長さを求めなさい。"
        gyou2(0, 0, st, 20)
    End Sub
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        mon6()
    End Sub

    ''' <summary>
    ''' Problem 6 uses mon5's figure but asks for side 1–3. Labels go on 2–4, 2–3 and 1–4, and x² =
    ''' s3² − s4² − s5², which equals 1–3² because 1–4² + 2–4² = 1–2². Root parts from 1 to 10 are
    ''' accepted, and the answer is stored in monkotas(7).
    ''' </summary>
    Sub mon6()
        Dim ax, ay, i, xm, ym, hm As Integer
        Dim x(6), y(6), angleh(6) As Integer
        Dim senaka(7), navkotas, navsi, bai As Integer
        Dim fi(4), bfi(4) As Single

        monnum = 6
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        PictureBox3.Image = img3
        g.FillRectangle(Brushes.White, 0, 0, 600, 600)
        ax = 250 : ay = 300
        Dim st As String
        Do
            Select Case rnd.Next(0, 3)
                Case 0
                    bai = 10
                Case 1
                    bai = 12
                Case 2
                    bai = 15
            End Select

            i = rnd.Next(160, 220)
            angleh(1) = rnd.Next(35, 60)
            angleh(2) = 0 - angleh(1)
            angleh(3) = 180 - angleh(1)

            For j = 1 To 3
                x(j) = ax + i * Math.Cos(angleh(j) / 180 * Math.PI)
                y(j) = ay + i * Math.Sin(angleh(j) / 180 * Math.PI)
            Next

            senaka(1) = Senatai(x(1), y(1), x(2), y(2), bai, 1, "", True, 1, False)
            senaka(2) = Senatai(x(1), y(1), x(3), y(3), bai, 2, "", True, 1, False)
            senaka(3) = Senatai(x(2), y(2), x(3), y(3), bai, 2, "", True, 1, False)

            xm = x(1)
            ym = ay
            hm = y(1) - ay

            angleh(4) = -30 + rnd.Next(0, 60)
            x(4) = xm + hm * Math.Cos(angleh(4) / 180 * Math.PI)
            y(4) = ym + hm * Math.Sin(angleh(4) / 180 * Math.PI)
            senaka(4) = Senatai(x(1), y(1), x(4), y(4), bai, 2, "", True, 1, False)
            senaka(5) = Senatai(x(2), y(2), x(4), y(4), bai, 2, "", True, 1, False)
            senaka(6) = senaka(3) ^ 2 - senaka(4) ^ 2 - senaka(5) ^ 2
            navsi = 1
            For j = 1 To 300
                If senaka(6) Mod (j * j) = 0 Then
                    navsi = j
                End If
            Next
            ' For example, 75 = 5²·3 gives navsi 5 and navkotas 3, which passes the test and is
            ' shown as 5√3.
            navkotas = senaka(6) / navsi / navsi
        Loop Until navkotas <= 10 And navkotas >= 1

        g.DrawLine(pen2b, x(2), y(2), x(1), y(1))
        g.DrawLine(pen2b, x(2), y(2), x(3), y(3))
        g.DrawLine(pen2b, x(1), y(1), x(3), y(3))
        Kakudo(x(2), y(2), x(1), y(1), x(3), y(3), 2, 25, 1, "x", 50, False, True)
        Kakudo(x(1), y(1), x(4), y(4), x(2), y(2), 2, 25, 1, "x", 50, True, True)
        Senatai(x(1), y(1), x(3), y(3), bai, 2, "x", False, 2, True)
        Senatai(x(2), y(2), x(4), y(4), bai, 2, senaka(5).ToString, True, 2, True)
        Senatai(x(2), y(2), x(3), y(3), bai, 1, senaka(3).ToString, True, 2, True)
        Senatai(x(1), y(1), x(4), y(4), bai, 1, senaka(4).ToString, True, 2, True)

        ' With a root part of 1 the answer is the bare coefficient; otherwise the coefficient is
        ' followed by &k& for gyou23's root.
        If navkotas = 1 Then
            monkotas(7) = navsi.ToString
        Else
            monkotas(7) = navsi.ToString & "&" & navkotas.ToString & "&"
        End If

        PictureBox1.Image = img
        st = "６．下図のxの長さを求めなさい。"
        gyou2(0, 0, st, 20)
    End Sub
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        g3.FillRectangle(Brushes.White, 0, 0, PictureBox3.Width, PictureBox3.Height)
        Dim yy As Integer
        Select Case monnum
            Case 1
                yy = 10
                g3.DrawString("１．", fnt, Brushes.Black, 0, yy)
                gyou23(0, yy - 13 + 40, "x=" & monkotas(1) & monkotas(2) & "@cm@", 15)
            Case 2
                yy = 10
                g3.DrawString("２．", fnt, Brushes.Black, 0, yy)
                gyou23(0, yy - 13 + 40, "x=" & monkotas(3) & monkotas(4) & "@cm@", 15)
            Case 3
                yy = 10
                g3.DrawString("３．", fnt, Brushes.Black, 0, yy)
                gyou23(0, yy - 13 + 40, "x=" & monkotas(5) & monkotas(6) & "@cm@", 15)
            Case 4
                yy = 10
                g3.DrawString("４．", fnt, Brushes.Black, 0, yy)
                gyou23(0, yy - 13 + 40, "x=" & monkota(1).ToString & "@cm@", 15)
            Case 5
                yy = 10
                g3.DrawString("５．", fnt, Brushes.Black, 0, yy)
                gyou23(0, yy - 13 + 40, "x=" & monkota(2).ToString & "@cm@", 15)
            Case 6
                yy = 10
                g3.DrawString("６．", fnt, Brushes.Black, 0, yy)
                gyou23(0, yy - 13 + 40, "x=" & monkotas(7) & "@cm@", 15)
        End Select
        PictureBox3.Image = img3

    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click

        ' Form22 and Form23 are closed before the problems are regenerated, and shown again at the
        ' end.
        Form22.Close()
        Form23.Close()

        Dim a0 As Integer = 0
        ' Each generator redraws the shared img, so each DrawImage must directly follow its own
        ' call. Problems 1–3 fill the left column at x 25 and problems 4–6 the right column at x
        ' 675, in rows at y 0, 645 and 1290. Each problem writes its own answer slots, so all six
        ' answers remain afterwards, while monnum ends at 6 and PictureBox1 shows problem 6.
        mon1()
        gc.DrawImage(img, 25, a0, 600, 600)
        mon4()
        gc.DrawImage(img, 675, a0, 600, 600)
        a0 = 645
        mon2()
        gc.DrawImage(img, 25, a0, 600, 600)
        mon5()
        gc.DrawImage(img, 675, a0, 600, 600)
        a0 = 1290
        mon3()
        gc.DrawImage(img, 25, a0, 600, 600)
        mon6()
        gc.DrawImage(img, 675, a0, 600, 600)
        ' Divider between the two columns, in the 50px gap between x 625 and 675.
        gc.DrawLine(pen1b, 650, 0, 650, 1935)
        Form22.PictureBox1.Image = canvas
        Form22.Show()
        Form23.Show()

    End Sub
    ''' <summary>
    ''' Closing this form also closes each related form listed here.
    ''' </summary>
    Private Sub Form21_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Form22.Close()
        Form23.Close()
        Form14.Close()
        Form24.Close()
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
    ''' Asks whether to copy the figure to the clipboard. On Yes the current image is placed there,
    ''' with the second argument True keeping the data after the program exits, and a confirmation
    ''' is shown.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBox1.MouseClick

        Dim ret As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        If (ret = DialogResult.Yes) Then
            With PictureBox1
                If Not .Image Is Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub
    ''' <summary>
    ''' Reopens Form2 by closing its default instance first, so Show brings up a fresh one.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Form2.Close()
        Form2.Show()
    End Sub
End Class
