Imports System.Runtime.InteropServices
Public Class Form73
    ''' <summary>
    ''' Holds the capture taken by PrintForm. PrintDocument1_PrintPage reads it, so it must be set
    ''' before Print runs, and it is disposed as soon as the print dialog closes.
    ''' </summary>
    Dim memoryImage As Bitmap
    ''' <summary>
    ''' Raster operation code passed to BitBlt so that source pixels are copied straight to the
    ''' destination.
    ''' </summary>
    Const SRCCOPY As Integer = &HCC0020
    Private Declare Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Boolean
    ''' <summary>
    ''' An 800x800 surface shown in PictureBox1. Form73_Load scales img3 into its top-left 600x600
    ''' area.
    ''' </summary>
    Dim img As Bitmap = New Bitmap(800, 800)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As Bitmap = New Bitmap(100, 100)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' A 1000x800 working sheet that gyou23 and ruto1 draw on. Form73_Load paints it white before
    ''' anything else is drawn.
    ''' </summary>
    Dim img3 As Bitmap = New Bitmap(1000, 800)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    ''' <summary>
    ''' A 400x50 scratch tile. ruto1 clears it, composes one expression on it, and then stamps the
    ''' whole tile onto g3.
    ''' </summary>
    Dim img4 As Bitmap = New Bitmap(400, 50)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim fntc As New System.Drawing.Font("Times New Roman", 26)
    ''' <summary>
    ''' gyou2 and gyou23 use the italic fntcc for lowercase letters, fnt below for most other
    ''' glyphs, and fntt for the small superscript digits.
    ''' </summary>
    Dim fntcc As New System.Drawing.Font("Times New Roman", 23, FontStyle.Italic)
    Dim fnt As New System.Drawing.Font("ＭＳ 明朝", 20)
    Dim fntt As New System.Drawing.Font("ＭＳ Ｐゴシック", 12)
    Dim pen1b As New System.Drawing.Pen(Color.Black, 1)
    Dim pen2b As New System.Drawing.Pen(Color.Black, 2)
    ''' <summary>
    ''' Form73_Load fills only indexes 1 to 20 of these arrays, so slot 0 and slots 21 to 25 keep
    ''' their default values.
    ''' </summary>
    Dim monkota(25) As Integer
    Dim monkotas(25) As String

    ''' <summary>
    ''' Counts the bytes the string takes in Shift_JIS. The drawing routines pass one character and
    ''' compare the count with its length, so a one-byte character gets a half-width advance and
    ''' anything else gets a full-width one.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        LenB = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when iLength exceeds its length. A
    ''' negative iLength makes Substring throw ArgumentOutOfRangeException.
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            sRight = stTarget.Substring(stTarget.Length - iLength)
        Else
            sRight = stTarget
        End If
    End Function

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when iLength exceeds its length. A
    ''' negative iLength makes Substring throw.
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            sLeft = stTarget.Substring(0, iLength)
        Else
            sLeft = stTarget
        End If
    End Function

    ''印刷
    Public Sub PrintForm(ByVal frm As Form)
        '保存する
        memoryImage = CaptureControl(frm)

        'PrintDocumentオブジェクトを作成
        Dim pd As New System.Drawing.Printing.PrintDocument()

        'PrintPageイベントハンドラを追加
        AddHandler pd.PrintPage, AddressOf PrintDocument1_PrintPage

        'PrintDialogオブジェクトを作成
        Dim dlg As New PrintDialog()
        ' Linking the document lets the printer choices made in the dialog apply to pd when it
        ' prints.
        dlg.Document = pd
        '印刷
        If dlg.ShowDialog() = DialogResult.OK Then
            ' Print runs synchronously and raises PrintPage once, because the handler never sets
            ' HasMorePages. This means memoryImage is still valid during the call.
            pd.Print()
        End If
        ' The capture is released whether the user printed or cancelled. Each PrintForm call takes
        ' a fresh capture.
        memoryImage.Dispose()
    End Sub

    'Controlのキャプチャを撮って返す 
    Public Function CaptureControl(ByVal ctrl As Control) As Bitmap
        ' The Graphics comes from the control's on-screen surface, so the copy takes whatever
        ' pixels are currently painted there. This is why Button1_Click refreshes the form before
        ' capturing.
        Dim g As Graphics = ctrl.CreateGraphics()
        ' The bitmap matches the client area's size and takes its resolution from the screen
        ' Graphics.
        Dim img As New Bitmap(ctrl.ClientRectangle.Width, ctrl.ClientRectangle.Height, g)
        Dim memg As Graphics = Graphics.FromImage(img)
        ' While each Graphics is locked to its raw device context, neither may be used for GDI+
        ' drawing until ReleaseHdc is called.
        Dim dc1 As IntPtr = g.GetHdc()
        Dim dc2 As IntPtr = memg.GetHdc()
        ' Copies the whole client area, from the source origin to the bitmap origin, in one block.
        BitBlt(dc2, 0, 0, img.Width, img.Height, dc1, 0, 0, SRCCOPY)
        ' Both device contexts are released before their Graphics objects are disposed.
        g.ReleaseHdc(dc1)
        memg.ReleaseHdc(dc2)
        memg.Dispose()
        g.Dispose()
        ' The caller owns the returned bitmap. PrintForm disposes it after printing.
        Return img
    End Function
    '印刷イベントハンドラ
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Places the capture 75 page units in from the top-left of the page, in the print
        ' Graphics' default units. Only this single page is produced.
        e.Graphics.DrawImage(memoryImage, 75, 75)
    End Sub
    '印刷ボタン
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The button is hidden and the background set to white, then Refresh repaints immediately
        ' so the screen copy sees that state. The button is shown again only after the print
        ' dialog and printing finish.
        Button1.Hide()
        Me.BackColor = Color.White
        Me.Refresh()
        PrintForm(Me)
        Me.BackColor = Color.White
        Button1.Show()
    End Sub
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim moji2 As String
        Dim Wmoji As Integer
        Dim Wmoji2 As Integer
        Dim hh = 40
        ' All glyph offsets below are measured from this shifted y. Fraction numerators sit 12
        ' pixels above it and denominators 11 pixels below.
        yy = 12 + yy
        Wmoji = 0 : Wmoji2 = 0
        Dim i, j, k, l, m, n, o, p, q, r As Integer
        Dim bun1, bun2, bun4 As String
        ' The loop runs once per character of the original string and removes one leading
        ' character per pass. Tokens that swallow several characters in one pass pad st with
        ' spaces, so later Remove(0, 1) calls never hit an empty string. The padding is then drawn
        ' as ordinary blank characters through the default branch, still advancing Wmoji and
        ' Wmoji2.
        Dim ooi = st.Length
        For cnt As Integer = 1 To ooi
            ' A single character between "a" and "z" under the string comparison in force is drawn
            ' in italic fntcc, 6 pixels higher. m and w advance 22 pixels and other letters 15,
            ' each counting as one unit.
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + Wmoji, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    Wmoji = Wmoji + 22
                Else
                    Wmoji = Wmoji + 15
                End If
                Wmoji2 += 1
            Else
                ' ~ draws a small 3 raised with fntt, advancing 12 pixels and one unit. ^ below
                ' does the same with a 2.
                If Strings.Left(st, 1) = "~" Then
                    g.DrawString("3", fntt, Brushes.Black, xx + Wmoji + 3, yy)
                    Wmoji = Wmoji + 12
                    Wmoji2 += 1
                Else
                    ' &text& is a radical: the text up to the next & is drawn after a √, with an
                    ' overline at yy + 1. For example, "&2&" with Wmoji at 0 draws √ at xx+3 and 2
                    ' at xx+22, moves Wmoji to 40, and draws the line from xx+24 to xx+40. A
                    ' missing closing & makes IndexOf return -1, and Strings.Left then throws.
                    If Strings.Left(st, 1) = "&" Then
                        ' After the opening & is dropped and the string padded, st is cut so that
                        ' it begins with the closing &, which the Remove at the end of this pass
                        ' consumes.
                        st = st.Remove(0, 1) + "   "
                        j = st.IndexOf("&")
                        moji2 = Strings.Left(st, j) : bun4 = ""
                        For l = 1 To moji2.Length + 2
                            bun4 = bun4 + " "
                        Next
                        ' bun4 holds moji2.Length + 2 spaces, which is more than the characters
                        ' just removed, so st stays longer than the number of passes left.
                        st = st.Remove(0, j) + bun4
                        g.DrawString("√", fnt, Brushes.Black, xx + Wmoji + 3, yy)
                        g.DrawString(moji2, fnt, Brushes.Black, xx + Wmoji + 3 + 19, yy)
                        Wmoji = Wmoji + moji2.Length * 16 + 24
                        ' The radical sign counts as one unit, plus one unit per character of the
                        ' radicand.
                        Wmoji2 = Wmoji2 + moji2.Length + 1
                        g.DrawLine(pen1b, xx + Wmoji - moji2.Length * 16, yy + 1, xx + Wmoji, yy + 1)
                    Else
                        ' @text@ draws the enclosed text upright in fnt at 16 pixels per
                        ' character, so unit letters such as cm avoid the italic branch. The
                        ' closing @ is consumed the same way as for &.
                        If Strings.Left(st, 1) = "@" Then
                            st = st.Remove(0, 1) + "   "
                            j = st.IndexOf("@")
                            moji2 = Strings.Left(st, j) : bun4 = ""
                            For l = 1 To moji2.Length + 2
                                bun4 = bun4 + " "
                            Next
                            st = st.Remove(0, j) + bun4
                            g.DrawString(moji2, fnt, Brushes.Black, xx + Wmoji + 3, yy)
                            Wmoji = Wmoji + moji2.Length * 16
                            Wmoji2 = Wmoji2 + moji2.Length
                        Else
                            ' §text§ draws the text and then a 24-by-10 arc sweeping from 185 to
                            ' 355 degrees, the upper part of the ellipse, centred on the text. For
                            ' a two-character text ending at Wmoji W, the arc box runs from
                            ' xx+W-24 to xx+W.
                            If Strings.Left(st, 1) = "§" Then
                                st = st.Remove(0, 1) + "   "
                                j = st.IndexOf("§")
                                moji2 = Strings.Left(st, j) : bun4 = ""
                                For l = 1 To moji2.Length + 2
                                    bun4 = bun4 + " "
                                Next
                                st = st.Remove(0, j) + bun4
                                g.DrawString(moji2, fnt, Brushes.Black, xx + Wmoji + 3, yy)
                                Wmoji = Wmoji + moji2.Length * 16
                                Wmoji2 = Wmoji2 + moji2.Length
                                g.DrawArc(pen1b, xx + Wmoji - moji2.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                            Else
                                ' Æ becomes a + raised 2 pixels over a - lowered 8 pixels, forming
                                ' one glyph 17 pixels wide that counts as one unit.
                                If Strings.Left(st, 1) = "Æ" Then
                                    g.DrawString("+", fnt, Brushes.Black, xx + Wmoji + 3, yy - 2)
                                    g.DrawString("-", fnt, Brushes.Black, xx + Wmoji + 3, yy + 8)
                                    Wmoji = Wmoji + 17
                                    Wmoji2 = Wmoji2 + 1
                                Else
                                    If Strings.Left(st, 1) = "^" Then
                                        g.DrawString("2", fntt, Brushes.Black, xx + Wmoji + 3, yy)
                                        Wmoji = Wmoji + 12
                                        Wmoji2 += 1
                                    Else
                                        ' #num/den# is a fraction: bun1 is the text before /, and
                                        ' bun2 the text up to the closing #. Both / and the
                                        ' closing # must be present, or Strings.Left receives -1
                                        ' and throws. The padding appended here mixes half-width
                                        ' and full-width spaces, which later passes draw through
                                        ' the default branch.
                                        If Strings.Left(st, 1) = "#" Then
                                            st = st.Remove(0, 1) + " "
                                            j = st.IndexOf("/")
                                            bun1 = Strings.Left(st, j) : bun2 = ""
                                            st = st.Remove(0, j + 1) + "   　  "
                                            j = st.IndexOf("#")
                                            bun2 = Strings.Left(st, j)
                                            st = st.Remove(0, j) + "    　 "
                                            ' A numerator of exactly "0" prints just 0 and ignores
                                            ' the denominator. A denominator of "1" prints the
                                            ' numerator inline with no bar.
                                            If bun1 = "0" Then
                                                g.DrawString("0", fnt, Brushes.Black, xx + Wmoji, yy)
                                                Wmoji = Wmoji + 15
                                                Wmoji2 += 1
                                            Else
                                                If bun2 = "1" Then
                                                    g.DrawString(bun1, fnt, Brushes.Black, xx + Wmoji, yy)
                                                    Wmoji = Wmoji + bun1.Length * 15
                                                    Wmoji2 = Wmoji2 + bun1.Length
                                                Else
                                                    ' When the numerator is shorter, it shifts right 7
                                                    ' pixels per missing character (half the 14-pixel
                                                    ' pitch) to centre it, and the bar spans 13 pixels
                                                    ' per denominator character plus padding. For
                                                    ' example, "#1/12#" gives k = 7, a bar from xx+W+5
                                                    ' to xx+W+38, and Wmoji growing by 43.
                                                    If bun1.Length < bun2.Length Then
                                                        k = ((bun2.Length - bun1.Length) * 7)
                                                        g.DrawString(bun1, fnt, Brushes.Black, xx + Wmoji + 5 + k, yy - 12)
                                                        g.DrawString(bun2, fnt, Brushes.Black, xx + Wmoji + 5, 23 + yy - 12)
                                                        l = bun2.Length * 13 + 5
                                                        g.DrawLine(pen1b, xx + Wmoji + 5, 25 + yy - 12, xx + Wmoji + l + 7, 25 + yy - 12)
                                                        Wmoji = Wmoji + l + 7 + 5
                                                        Wmoji2 = Wmoji2 + bun2.Length + 1
                                                    Else
                                                        ' When the numerator is at least as long, it is
                                                        ' placed one character at a time at m, so a √ or Æ
                                                        ' inside it can be drawn specially. The denominator
                                                        ' is then shifted right by k to centre it.
                                                        k = ((bun1.Length - bun2.Length) * 7)
                                                        m = xx + Wmoji + 5 : n = 0 : o = 0 : p = 0 : r = 0 : q = 0
                                                        For j = 0 To bun1.Length - 1
                                                            ' A √ in the numerator starts an overline at o, 5
                                                            ' pixels past the sign. It sets n to 6 to widen the
                                                            ' bar and r to 2 to nudge the denominator right.
                                                            If bun1.Substring(j, 1) = "√" Then
                                                                g.DrawString("√", fnt, Brushes.Black, m, yy - 12)
                                                                o = m + 15 + 5
                                                                m = m + 15 + 2
                                                                n = 6 : r = 2
                                                            ElseIf bun1.Substring(j, 1) = "Æ" Then
                                                                g.DrawString("+", fnt, Brushes.Black, m, yy - 14)
                                                                g.DrawString("-", fnt, Brushes.Black, m, yy - 4)
                                                                m = m + 14
                                                            Else
                                                                g.DrawString(bun1.Substring(j, 1), fnt, Brushes.Black, m, yy - 12)
                                                                m = m + 14
                                                            End If
                                                            ' Once a radical has started, each later + or - sets
                                                            ' q to 5 pixels past that sign's left edge. The last
                                                            ' such sign therefore decides where the overline
                                                            ' stops.
                                                            If n = 6 Then
                                                                If bun1.Substring(j, 1) = "+" Or bun1.Substring(j, 1) = "-" Then
                                                                    q = m + 5 - 14
                                                                End If
                                                            End If
                                                        Next
                                                        ' The overline runs from o to q when a sign followed
                                                        ' the √, otherwise to p, 5 pixels past the last
                                                        ' numerator character. For example, in numerator
                                                        ' "√3+1", q lands at the + so only √3 is overlined.
                                                        If n = 6 Then
                                                            p = m + 5
                                                            If p > q And q > 0 Then
                                                                g.DrawLine(pen1b, o, yy - 11, q, yy - 11)
                                                            Else
                                                                g.DrawLine(pen1b, o, yy - 11, p, yy - 11)
                                                            End If
                                                        End If
                                                        g.DrawString(bun2, fnt, Brushes.Black, xx + Wmoji + 5 + k + r, 23 + yy - 12)
                                                        ' The bar is 13 pixels per numerator character plus
                                                        ' 5, plus n when a radical is present. Wmoji then
                                                        ' moves past the bar and 5 more pixels. For example,
                                                        ' "#1/2#" gives l = 18, a bar from xx+W+5 to
                                                        ' xx+W+25, Wmoji growing by 30, and Wmoji2 by 2.
                                                        l = bun1.Length * 13 + 5
                                                        g.DrawLine(pen1b, xx + Wmoji + 5, 25 + yy - 12, xx + Wmoji + l + 7 + n, 25 + yy - 12)
                                                        Wmoji = Wmoji + l + 7 + 5 + n
                                                        Wmoji2 = Wmoji2 + bun1.Length + 1
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' Any other character is drawn in fnt. A one-byte
                                            ' Shift_JIS character advances 14 pixels and one unit.
                                            ' Any other character advances 28 pixels and two
                                            ' units, except that a ° reaching that branch gets a
                                            ' narrower 12 pixels while still counting two units.
                                            g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + Wmoji, yy)
                                            If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                Wmoji = Wmoji + 14
                                                Wmoji2 += 1
                                            Else
                                                If Strings.Left(st, 1) = "°" Then
                                                    Wmoji = Wmoji + 12
                                                Else
                                                    Wmoji = Wmoji + 28
                                                End If
                                                Wmoji2 += 2
                                            End If
                                        End If
                                    End If

                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' A line ends once it reaches su*2 half-width units or passes 27*su pixels. With su =
            ' 15, that is 30 units (15 full-width characters) or 405 pixels.
            If Wmoji2 >= su * 2 Or Wmoji > 27 * su Then
                ' st still begins with the character just drawn, so Mid(st, 2, 1) is the next one.
                ' A following period or comma is hung at the end of this line rather than starting
                ' the next. Appending a space and removing the current character lets the Remove
                ' below consume the punctuation while keeping st's length.
                If Strings.Mid(st, 2, 1) = "。" Or Strings.Mid(st, 2, 1) = "，" _
                        Or Strings.Mid(st, 2, 1) = "," Or Strings.Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Strings.Mid(st, 2, 1), fnt, Brushes.Black, xx + Wmoji, yy)
                    st = st + " " : st = st.Remove(0, 1)
                End If
                i = Wmoji : Wmoji2 = 0
                ' The next line starts 40 pixels lower, at the same xx.
                yy = yy + hh
                Wmoji = 0
            End If
            ' Drops the character, or the closing marker of a token, handled in this pass.
            st = st.Remove(0, 1)
        Next
    End Sub
    ''' <summary>
    ''' Follows the same markup and wrapping rules as gyou2, but every glyph goes to g3, the sheet
    ''' that Form73_Load composes and then scales into img. The two routines are separate copies, so
    ''' a change to the token rules has to be made in both to keep them rendering alike.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim moji2 As String
        Dim Wmoji As Integer
        Dim Wmoji2 As Integer
        Dim hh = 40
        yy = 12 + yy
        Wmoji = 0 : Wmoji2 = 0
        Dim i, j, k, l, m, n, o, p, q, r As Integer
        Dim bun1, bun2, bun4 As String
        Dim ooi = st.Length
        ' ooi is fixed before the loop starts, so padding appended during a pass never adds
        ' passes. It only keeps Remove(0, 1) valid and supplies blank characters for the remaining
        ' passes.
        For cnt As Integer = 1 To ooi
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then
                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + Wmoji, yy - 6)
                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    Wmoji = Wmoji + 22
                Else
                    Wmoji = Wmoji + 15
                End If
                Wmoji2 += 1
            Else
                If Strings.Left(st, 1) = "~" Then
                    g3.DrawString("3", fntt, Brushes.Black, xx + Wmoji + 3, yy)
                    Wmoji = Wmoji + 12
                    Wmoji2 += 1
                Else
                    ' The text inside &...&, @...@ and §...§ is drawn verbatim in fnt, so markup
                    ' such as ^ or lowercase letters inside it is not interpreted.
                    If Strings.Left(st, 1) = "&" Then
                        st = st.Remove(0, 1) + "   "
                        j = st.IndexOf("&")
                        moji2 = Strings.Left(st, j) : bun4 = ""
                        For l = 1 To moji2.Length + 2
                            bun4 = bun4 + " "
                        Next
                        st = st.Remove(0, j) + bun4
                        g3.DrawString("√", fnt, Brushes.Black, xx + Wmoji + 3, yy)
                        g3.DrawString(moji2, fnt, Brushes.Black, xx + Wmoji + 3 + 19, yy)
                        Wmoji = Wmoji + moji2.Length * 16 + 24
                        Wmoji2 = Wmoji2 + moji2.Length + 1
                        g3.DrawLine(pen1b, xx + Wmoji - moji2.Length * 16, yy + 1, xx + Wmoji, yy + 1)
                    Else
                        If Strings.Left(st, 1) = "@" Then
                            st = st.Remove(0, 1) + "   "
                            j = st.IndexOf("@")
                            moji2 = Strings.Left(st, j) : bun4 = ""
                            For l = 1 To moji2.Length + 2
                                bun4 = bun4 + " "
                            Next
                            st = st.Remove(0, j) + bun4
                            g3.DrawString(moji2, fnt, Brushes.Black, xx + Wmoji + 3, yy)
                            Wmoji = Wmoji + moji2.Length * 16
                            Wmoji2 = Wmoji2 + moji2.Length
                        Else
                            If Strings.Left(st, 1) = "§" Then
                                st = st.Remove(0, 1) + "   "
                                j = st.IndexOf("§")
                                moji2 = Strings.Left(st, j) : bun4 = ""
                                For l = 1 To moji2.Length + 2
                                    bun4 = bun4 + " "
                                Next
                                st = st.Remove(0, j) + bun4
                                g3.DrawString(moji2, fnt, Brushes.Black, xx + Wmoji + 3, yy)
                                Wmoji = Wmoji + moji2.Length * 16
                                Wmoji2 = Wmoji2 + moji2.Length
                                g3.DrawArc(pen1b, xx + Wmoji - moji2.Length * 8 - 8, yy - 2, 24, 10, 185, 170)
                            Else
                                If Strings.Left(st, 1) = "Æ" Then
                                    g3.DrawString("+", fnt, Brushes.Black, xx + Wmoji + 3, yy - 2)
                                    g3.DrawString("-", fnt, Brushes.Black, xx + Wmoji + 3, yy + 8)
                                    Wmoji = Wmoji + 17
                                    Wmoji2 = Wmoji2 + 1
                                Else
                                    If Strings.Left(st, 1) = "^" Then
                                        g3.DrawString("2", fntt, Brushes.Black, xx + Wmoji + 3, yy)
                                        Wmoji = Wmoji + 12
                                        Wmoji2 += 1
                                    Else
                                        ' Fraction parts are not run back through the markup
                                        ' rules. Only √ and Æ in a numerator at least as long as
                                        ' its denominator get special handling; everything else is
                                        ' drawn as plain fnt text.
                                        If Strings.Left(st, 1) = "#" Then
                                            st = st.Remove(0, 1) + " "
                                            j = st.IndexOf("/")
                                            bun1 = Strings.Left(st, j) : bun2 = ""
                                            st = st.Remove(0, j + 1) + "   　  "
                                            j = st.IndexOf("#")
                                            bun2 = Strings.Left(st, j)
                                            st = st.Remove(0, j) + "    　 "
                                            If bun1 = "0" Then
                                                g3.DrawString("0", fnt, Brushes.Black, xx + Wmoji, yy)
                                                Wmoji = Wmoji + 15
                                                Wmoji2 += 1
                                            Else
                                                If bun2 = "1" Then
                                                    g3.DrawString(bun1, fnt, Brushes.Black, xx + Wmoji, yy)
                                                    Wmoji = Wmoji + bun1.Length * 15
                                                    Wmoji2 = Wmoji2 + bun1.Length
                                                Else
                                                    If bun1.Length < bun2.Length Then
                                                        k = ((bun2.Length - bun1.Length) * 7)
                                                        g3.DrawString(bun1, fnt, Brushes.Black, xx + Wmoji + 5 + k, yy - 12)
                                                        g3.DrawString(bun2, fnt, Brushes.Black, xx + Wmoji + 5, 23 + yy - 12)
                                                        l = bun2.Length * 13 + 5
                                                        g3.DrawLine(pen1b, xx + Wmoji + 5, 25 + yy - 12, xx + Wmoji + l + 7, 25 + yy - 12)
                                                        Wmoji = Wmoji + l + 7 + 5
                                                        Wmoji2 = Wmoji2 + bun2.Length + 1
                                                    Else
                                                        k = ((bun1.Length - bun2.Length) * 7)
                                                        m = xx + Wmoji + 5 : n = 0 : o = 0 : p = 0 : r = 0 : q = 0
                                                        For j = 0 To bun1.Length - 1
                                                            If bun1.Substring(j, 1) = "√" Then
                                                                g3.DrawString("√", fnt, Brushes.Black, m, yy - 12)
                                                                o = m + 15 + 5
                                                                m = m + 15 + 2
                                                                n = 6 : r = 2
                                                            ElseIf bun1.Substring(j, 1) = "Æ" Then
                                                                g3.DrawString("+", fnt, Brushes.Black, m, yy - 14)
                                                                g3.DrawString("-", fnt, Brushes.Black, m, yy - 4)
                                                                m = m + 14
                                                            Else
                                                                g3.DrawString(bun1.Substring(j, 1), fnt, Brushes.Black, m, yy - 12)
                                                                m = m + 14
                                                            End If
                                                            If n = 6 Then
                                                                If bun1.Substring(j, 1) = "+" Or bun1.Substring(j, 1) = "-" Then
                                                                    q = m + 5 - 14
                                                                End If
                                                            End If
                                                        Next
                                                        If n = 6 Then
                                                            p = m + 5
                                                            If p > q And q > 0 Then
                                                                g3.DrawLine(pen1b, o, yy - 11, q, yy - 11)
                                                            Else
                                                                g3.DrawLine(pen1b, o, yy - 11, p, yy - 11)
                                                            End If
                                                        End If
                                                        g3.DrawString(bun2, fnt, Brushes.Black, xx + Wmoji + 5 + k + r, 23 + yy - 12)
                                                        l = bun1.Length * 13 + 5
                                                        g3.DrawLine(pen1b, xx + Wmoji + 5, 25 + yy - 12, xx + Wmoji + l + 7 + n, 25 + yy - 12)
                                                        Wmoji = Wmoji + l + 7 + 5 + n
                                                        Wmoji2 = Wmoji2 + bun1.Length + 1
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' Characters with no token meaning end up here,
                                            ' including the padding spaces added by the token
                                            ' branches.
                                            g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + Wmoji, yy)
                                            If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then
                                                Wmoji = Wmoji + 14
                                                Wmoji2 += 1
                                            Else
                                                If Strings.Left(st, 1) = "°" Then
                                                    Wmoji = Wmoji + 12
                                                Else
                                                    Wmoji = Wmoji + 28
                                                End If
                                                Wmoji2 += 2
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' su is the per-call width limit. Form73_Load passes 15 or 20.
            If Wmoji2 >= su * 2 Or Wmoji > 27 * su Then
                If Strings.Mid(st, 2, 1) = "。" Or Strings.Mid(st, 2, 1) = "，" _
                        Or Strings.Mid(st, 2, 1) = "," Or Strings.Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Strings.Mid(st, 2, 1), fnt, Brushes.Black, xx + Wmoji, yy)
                    st = st + " " : st = st.Remove(0, 1)
                End If
                i = Wmoji : Wmoji2 = 0
                yy = yy + hh
                Wmoji = 0
            End If
            st = st.Remove(0, 1)
        Next
    End Sub
    ''' <summary>
    ''' Renders one value of the form (bb, sign, soto, √naka) over sita on the scratch tile g4, then
    ''' copies the tile onto g3 at (xx, yy). It returns the pixel width used so the caller can place
    ''' what follows. fugo selects the sign: 0 none, 1 +, 2 -, 3 a plus over a minus. A soto of 1 is
    ''' left unwritten, and a zero bb leaves the leading part blank.
    ''' </summary>
    Function ruto1(ByVal xx As Integer, ByVal yy As Integer, ByVal bb As Integer, ByVal fugo As Integer,
                   ByVal soto As Integer, ByVal naka As Integer, ByVal sita As Integer) As Integer

        Dim bunb As String
        Dim b, a As Integer
        Dim sotos As String
        ' The shared tile is cleared because each call redraws it completely and the full tile is
        ' copied out at the end.
        g4.FillRectangle(Brushes.White, 0, 0, 400, 50)
        ' sotos keeps the original soto text. The final special case below may draw it even after
        ' soto has been zeroed.
        sotos = soto.ToString
        ' A radicand of 1 means no root is drawn. soto is folded into bb according to fugo (1
        ' adds, 2 subtracts, 0 and 3 leave bb alone), the fraction is reduced, and soto is zeroed
        ' so only the rational part remains.
        If naka = 1 Then '根号のとき
            Select Case fugo
                Case 1
                    bb = bb + soto ' +
                Case 2
                    bb = bb - soto ' -
            End Select
            b = 1
            '公約数
            For a = 1 To 100
                If bb Mod a = 0 And sita Mod a = 0 Then
                    b = a
                End If
            Next
            ' Both divisions are exact because b divides each value, so storing the Double result
            ' back into an Integer loses nothing.
            bb = bb / b : sita = sita / b
            If bb = 0 Then : bunb = "" : Else : bunb = bb.ToString : End If
            soto = 0
        End If

        Dim b1, b2 As String
        Dim mm As Integer
        Dim bbb As Integer
        ' A zero rational part produces an empty bunb, so nothing is printed for it and later
        ' parts start at x 0.
        If bb = 0 Then
            bunb = ""
        Else
            bunb = bb.ToString
        End If
        b1 = naka.ToString : b2 = sita.ToString
        ' With a denominator of 1, everything goes on one row at y 13 with no fraction bar.
        If sita = 1 Then   '分子のみの時 
            g4.DrawString(bunb, fnt, Brushes.Black, 0, 13)
            ' bbb is the running x position on the tile, at 14 pixels per half-width digit.
            bbb = bunb.Length * 14
            ' With soto at 0 there is no radical, and the rational part alone sets the width; the
            ' fugo cases here leave it unchanged.
            If soto = 0 Then '分母が0の時
                Select Case fugo
                    Case 0
                    Case 1
                        bbb = bunb.Length * 14
                    Case 2
                        bbb = bunb.Length * 14
                    Case 3

                End Select
            Else '分母が0以外の時
                ' The sign is written first, then the coefficient, then √ and the radicand, whose
                ' overline at y 14 starts 5 pixels into the radicand's slot.
                Select Case fugo  '符号記入
                    Case 0
                    Case 1 : g4.DrawString("+", fnt, Brushes.Black, bbb, 13)
                        bbb = bbb + 14
                    Case 2 : g4.DrawString("-", fnt, Brushes.Black, bbb, 13)
                        bbb = bbb + 14
                    ' Case 3 stacks a + 3 pixels up and a - 6 pixels down within one 14-pixel
                    ' slot.
                    Case 3 : g4.DrawString("+", fnt, Brushes.Black, bbb, 13 - 3)
                        g4.DrawString("-", fnt, Brushes.Black, bbb, 13 + 6)
                        bbb = bbb + 14
                End Select
                ' A coefficient of 1 is not written, so a soto of 1 with a naka of 3 shows as √3.
                If soto = 1 Then '分母が1の時
                    sotos = ""
                Else '分母が1ではない時
                    sotos = soto.ToString
                    g4.DrawString(sotos, fnt, Brushes.Black, bbb, 13)
                    bbb = bbb + sotos.Length * 14
                End If
                g4.DrawString("√", fnt, Brushes.Black, bbb, 13)
                bbb = bbb + 17
                g4.DrawString(b1, fnt, Brushes.Black, bbb, 13)
                g4.DrawLine(pen1b, bbb + 5, 14, bbb + b1.Length * 14 + 5, 14)
                bbb = bbb + b1.Length * 14 + 5
            End If

        Else
            ' For a fraction without a radical, the shorter of numerator and denominator shifts
            ' right 7 pixels per character of difference, and the bar at y 26 spans the longer
            ' one. For example, bb = 1 and sita = 12 put 12 at x 0 and 1 at x 7, draw the bar from
            ' 3 to 31, and return 29.
            If soto = 0 Then
                If bunb.Length <= b2.Length Then
                    g4.DrawString(b2, fnt, Brushes.Black, 0, 13 + 12)
                    mm = (b2.Length - bunb.Length) * 7
                    g4.DrawString(bunb, fnt, Brushes.Black, mm, 13 - 13)
                    g4.DrawLine(pen1b, 0 + 3, 26, b2.Length * 14 + 3, 26)
                    bbb = b2.Length * 14 + 1
                Else
                    mm = (bunb.Length - b2.Length) * 7
                    g4.DrawString(bunb, fnt, Brushes.Black, 0, 13 - 13)
                    g4.DrawString(b2, fnt, Brushes.Black, mm, 13 + 12)
                    g4.DrawLine(pen1b, 0 + 3, 26, bunb.Length * 14 + 3, 26)
                    bbb = bunb.Length * 14 + 1
                End If
            Else '修正
                ' For a fraction with a radical, the whole numerator row (rational part, sign,
                ' coefficient, √ and overlined radicand) is laid out at y 0. A bar at y 26 then
                ' spans that row, and the denominator is centred underneath.
                g4.DrawString(bunb, fnt, Brushes.Black, 0, 13 - 13)
                bbb = bunb.Length * 14
                Select Case fugo  '符号記入
                    Case 0
                    Case 1 : g4.DrawString("+", fnt, Brushes.Black, bbb, 13 - 13)
                        bbb = bbb + 14
                    Case 2 : g4.DrawString("-", fnt, Brushes.Black, bbb, 13 - 13)
                        bbb = bbb + 14
                    Case 3 : g4.DrawString("+", fnt, Brushes.Black, bbb, 13 - 13 - 3)
                        g4.DrawString("-", fnt, Brushes.Black, bbb, 13 - 13 + 6)
                        bbb = bbb + 14
                End Select
                If soto = 1 Then '分母が1の時
                    sotos = ""
                Else '分母が1ではない時
                    sotos = soto.ToString
                    g4.DrawString(sotos, fnt, Brushes.Black, bbb, 13 - 13)
                    bbb = bbb + sotos.Length * 14
                End If
                g4.DrawString("√", fnt, Brushes.Black, bbb, 13 - 13)
                bbb = bbb + 17
                g4.DrawString(b1, fnt, Brushes.Black, bbb, 13 - 13)
                g4.DrawLine(pen1b, bbb + 5, 14 - 13, bbb + b1.Length * 14 + 5, 14 - 13)
                g4.DrawLine(pen1b, 0 + 3, 26, bbb + b1.Length * 14 + 5 + 2, 26)
                ' mm is half of the bar length minus the denominator width; the / yields a Double
                ' that is rounded on assignment. For example, bb=1, fugo=1, soto=2, naka=3, sita=4
                ' puts + at 14, 2 at 28, √ at 42 and 3 at 59. The bar runs from 3 to 80, mm = 63/2
                ' = 31.5 is stored as 32, and the call returns 80.
                mm = (bbb + b1.Length * 14 + 5 + 2 - 3 - b2.Length * 14) / 2
                g4.DrawString(b2, fnt, Brushes.Black, mm, 13 + 12)
                bbb = bbb + b1.Length * 14 + 7
            End If

        End If
        ' When the rational part is zero and there is no sign, no root and a denominator of 1, the
        ' original soto is drawn alone at x 0. For example, ruto1(x, y, 0, 0, 5, 1, 1) draws 5 and
        ' returns 14.
        If bb = 0 And fugo = 0 And naka = 1 And sita = 1 Then
            g4.DrawString(sotos, fnt, Brushes.Black, 0, 13)
            bbb = sotos.Length * 14
        End If
        ' The tile is copied at its own size, so its white background covers a 400x50 area of g3
        ' at (xx, yy). The returned width, not 400, tells the caller how much space is actually
        ' used.
        g3.DrawImage(img4, xx, yy, 400, 50)
        ruto1 = bbb
    End Function
    ''' <summary>
    ''' Builds the displayed sheet: copies values from Form71, writes six numbered rows on g3,
    ''' scales g3's bitmap into img, and shows it in PictureBox1.
    ''' </summary>
    Private Sub Form73_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i As Integer
        ' Only entries 1 to 20 are copied from Form71's arrays, and the rows below read monkotas 1
        ' to 12.
        For i = 1 To 20
            monkota(i) = Form71.monkota(i)
            monkotas(i) = Form71.monkotas(i)
        Next

        Dim hh As Integer
        ' g3 is whitened first because a new Bitmap starts transparent, and the scaled copy into
        ' img would otherwise have no background.
        g3.FillRectangle(Brushes.White, 0, 0, img3.Width, img3.Height)
        hh = 20
        ' Each row draws its number at y hh and passes hh - 13 to gyou23, whose own +12 puts the
        ' text 1 pixel above the number's y. Rows are 50 pixels apart.
        g3.DrawString("１．", fnt, Brushes.Black, 0, hh)
        gyou23(50, hh - 13, "表面積", 15)
        ' Because the monkotas values pass through gyou23, any fraction, radical or superscript
        ' markup they contain is rendered. "@cm@^" and "@cm@~" append an upright cm followed by a
        ' small 2 or 3.
        gyou23(150, hh - 13, monkotas(1) + "(@cm@^)", 15)
        gyou23(400, hh - 13, "体積", 15)
        ' With su at 20, this entry can run to 40 half-width units or 540 pixels before wrapping,
        ' compared with 30 units or 405 pixels for su at 15.
        gyou23(500, hh - 13, monkotas(2) + "(@cm@~)", 20)
        gyou23(750, hh - 13, "IC=" + monkotas(3) + "@cm@", 20)

        hh = 70
        g3.DrawString("２．", fnt, Brushes.Black, 0, hh)
        gyou23(50, hh - 13, "x=" + monkotas(4) + "@cm@", 15)
        gyou23(300, hh - 13, "半径", 15)
        gyou23(400, hh - 13, monkotas(5) + "(@cm@)", 15)

        hh = 120
        g3.DrawString("３．", fnt, Brushes.Black, 0, hh)
        gyou23(50, hh - 13, "DF=" + monkotas(6) + "@cm@", 15)
        gyou23(300, hh - 13, "半径", 15)
        gyou23(400, hh - 13, monkotas(7) + "(@cm@)", 15)


        hh = 170
        g3.DrawString("４．", fnt, Brushes.Black, 0, hh)
        gyou23(50, hh - 13, "中心角", 15)
        gyou23(150, hh - 13, monkotas(8) + "°", 15)
        gyou23(250, hh - 13, "AB間の最短距離", 15)
        gyou23(500, hh - 13, monkotas(9) + "@cm@", 15)

        hh = 220
        g3.DrawString("５．", fnt, Brushes.Black, 0, hh)
        gyou23(50, hh - 13, "x=" + monkotas(10) + "@cm@", 15)

        hh = 270
        g3.DrawString("６．", fnt, Brushes.Black, 0, hh)
        gyou23(50, hh - 13, "x=" + monkotas(11) + "@cm@", 15)
        gyou23(350, hh - 13, "y=" + monkotas(12) + "@cm@", 15)

        ' img3 is 1000x800 but is drawn into 600x600, so the sheet is scaled by 0.6 horizontally
        ' and 0.75 vertically. The rest of the 800x800 img keeps its initial content.
        g.DrawImage(img3, 0, 0, 600, 600)
        ' PictureBox1 shows img itself, so the clipboard copy made in PictureBox1_MouseClick is
        ' this same bitmap.
        PictureBox1.Image = img
    End Sub

    ''' <summary>
    ''' Clicking the picture asks for confirmation and, on Yes, places the picture's image on the
    ''' clipboard.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim ret As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "", MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        If ret = System.Windows.Forms.DialogResult.Yes Then
            With PictureBox1
                If Not (.Image Is Nothing) Then
                    ' The image is handed to Clipboard.SetDataObject with True as the second
                    ' argument, which keeps it on the clipboard after the application exits.
                    Dim img As Image = .Image

                    'クリップボードにコピーする
                    Clipboard.SetDataObject(img, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub
End Class
