' Renders a sheet of six answers onto an off-screen bitmap and shows it in PictureBox1. The user
' can print the whole form or copy the picture to the clipboard. On load, values come from
' Form41's monkota and monkotas arrays, and gyou23 lays out each answer from a small markup
' string. In that markup, @…@, #…/…#, &…&, ^, ~ and Æ produce upright text, stacked fractions,
' square roots, superscripts and a plus-over-minus sign. ruto1 draws one reduced fraction or root
' expression into the scratch bitmap img4 and stamps it onto img3, and the finished img3 is scaled
' into img for display. Printing first captures the client area into memoryImage, which the
' PrintPage handler then draws.
Imports System.Drawing.Printing

Public Class Form43
    ''' <summary>
    ''' Shared between PrintForm and the PrintPage handler: PrintForm sets it before printing and
    ''' disposes it afterwards, so it is only valid during that call.
    ''' </summary>
    Dim memoryImage As Bitmap

    ''' <summary>
    ''' Canvas shown in PictureBox1; gyou and gyou2 draw straight onto it through g, and Form43_Load
    ''' scales img3 into it.
    ''' </summary>
    Dim img As New Bitmap(800, 800)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(100, 100)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' Full-size working canvas that gyou23 and ruto1 draw on through g3, later shrunk into img.
    ''' </summary>
    Dim img3 As New Bitmap(1000, 800)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    ''' <summary>
    ''' Scratch strip for ruto1, cleared to white on every call and copied whole onto img3, so its
    ''' 400×50 size is also the size of the white block ruto1 leaves on img3.
    ''' </summary>
    Dim img4 As New Bitmap(400, 50)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim fntc As New Font("Times New Roman", 26)
    ''' <summary>
    ''' The italic face is used for every lowercase a–z letter in the gyou routines, drawn 6 px
    ''' higher than other text; fnt is the main face for everything else and fntt the small face for
    ''' the superscript 2 and 3.
    ''' </summary>
    Dim fntcc As New Font("Times New Roman", 23, FontStyle.Italic)
    Dim fnt As Font = New Font("ＭＳ 明朝", 20)
    Dim fntt As Font = New Font("ＭＳ Ｐゴシック", 12)


    Dim pen1b As Pen = New Pen(Color.Black, 1)
    Dim pen2b As Pen = New Pen(Color.Black, 2)

    ''' <summary>
    ''' Filled from Form41 for indices 1 to 20 in Form43_Load; monkota feeds ruto1's numbers and
    ''' monkotas supplies ready-made answer text to gyou23. Indices 0 and 21 to 25 are not filled
    ''' here.
    ''' </summary>
    Dim monkota(25) As Integer
    Dim monkotas(25) As String

    ''' <summary>
    ''' Raster operation passed to BitBlt so source pixels are copied unchanged.
    ''' </summary>
    Private Const SRCCOPY As Integer = &HCC0020

    Private Declare Function BitBlt Lib "gdi32.dll" ( _
        ByVal hdcDest As IntPtr, _
        ByVal nXDest As Integer, _
        ByVal nYDest As Integer, _
        ByVal nWidth As Integer, _
        ByVal nHeight As Integer, _
        ByVal hdcSrc As IntPtr, _
        ByVal nXSrc As Integer, _
        ByVal nYSrc As Integer, _
        ByVal dwRop As Integer) As Boolean

    ''一文字が２バイトの場合「２」、１バイトの場合「１」の文字数を返す
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        ' Counts bytes in Shift_JIS, where ASCII letters, digits and signs take one byte and kanji
        ' and kana two. The gyou routines pass a single character and compare this count with its
        ' Length to choose the advance: "x" gives 1, equal to its length, while "あ" gives 2.
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    '右側から文字列を取り出す関数 (７/２３追加）。
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String


        ' A length longer than the string returns the whole string instead of throwing, while a
        ' negative length makes Substring throw.
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If

    End Function
    '左側から文字列を取り出す関数をつくりました。
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String


        ' Same rule as sRight: sLeft("abc", 5) returns "abc".
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If

    End Function
    ''' <summary>
    ''' The capture is taken before the dialog opens, so it shows the form as it was when called;
    ''' Button1_Click hides its button before calling for that reason.
    ''' </summary>
    Public Sub PrintForm(ByVal frm As Form)

        'メモリ・イメージの取得
        memoryImage = CaptureControl(frm)

        'PrintDocumentオブジェクトを作る
        Dim pd As New System.Drawing.Printing.PrintDocument()

        'PrintPageイベントハンドラの追加
        AddHandler pd.PrintPage, AddressOf PrintDocument1_PrintPage

        'PrintDialogオブジェクトを作る
        Dim pdlg As New PrintDialog()

        'PrintDocumentの指定
        pdlg.Document = pd

        ' Whether or not the user confirms, control falls through to the Dispose below, so
        ' memoryImage is released on both paths.
        Dim result As DialogResult = pdlg.ShowDialog()
        'OKボタンがクリックされた時は印刷する
        If result = DialogResult.OK Then
            'ドキュメントを印刷
            pd.Print()
        End If

        'メモリの解放
        memoryImage.Dispose()
    End Sub
    ''' <summary>
    ''' Copies the control's client area straight from its on-screen device context instead of
    ''' asking it to repaint, so the result is whatever is visible at that moment.
    ''' </summary>
    Public Function CaptureControl(ByVal ctrl As Control) As Bitmap

        Dim g1 As Graphics = ctrl.CreateGraphics()
        ' Passing g1 gives the bitmap the screen's resolution; the size covers the client area
        ' only, so the border and title bar are left out.
        Dim thisImage As New System.Drawing.Bitmap(ctrl.ClientRectangle.Width, ctrl.ClientRectangle.Height, g1)
        Dim g2 As Graphics = System.Drawing.Graphics.FromImage(thisImage)
        ' Both handles are held only for the BitBlt. Each must be released before its Graphics is
        ' disposed, and GDI+ can draw on the bitmap again only after hdcDest is released.
        Dim hdcSrc As IntPtr = g1.GetHdc()
        Dim hdcDest As IntPtr = g2.GetHdc()
        BitBlt(hdcDest, 0, 0, thisImage.Width, thisImage.Height, hdcSrc, 0, 0, SRCCOPY)
        g1.ReleaseHdc(hdcSrc)
        g2.ReleaseHdc(hdcDest)
        g2.Dispose()
        g1.Dispose()
        ' The caller owns the returned bitmap and must dispose it, as PrintForm does.
        Return thisImage
    End Function

    ''' <summary>
    ''' Draws the capture 75 page units in from the top-left; HasMorePages keeps its default of
    ''' False, so exactly one page prints.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage( _
        ByVal sender As Object, _
        ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        '印刷する
        e.Graphics.DrawImage(memoryImage, 75, 75)
    End Sub
    ''' <summary>
    ''' Hiding the button and refreshing synchronously before the capture keeps both the button and
    ''' stale paint out of the printout. The button comes back only after PrintForm returns, which
    ''' is after printing finishes or the dialog is cancelled.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Button1.Hide()
        Me.BackColor = Color.White
        Me.Refresh()
        PrintForm(Me)
        Me.BackColor = Color.White
        Button1.Show()
    End Sub
    ''' <summary>
    ''' Draws st onto img from the top-left, one character per pass, moving 40 px down for each new
    ''' line. gyosu counts width in half-width units, and a line breaks once it exceeds su*2; with
    ''' su = 10, the break comes after the 21st single-byte character. Only lowercase letters, ^ and
    ''' plain characters are handled here.
    ''' </summary>
    Public Sub gyou(ByVal st As String, ByVal su As Integer)
        Dim xx, yy, gyosu As Integer
        Dim yg As Integer = 40
        yy = 0
        xx = 0
        gyosu = 0
        Dim bxx As Integer
        Dim i As Integer

        ' Runs once per original character, and each pass consumes the front of st, so st is used
        ' as a queue rather than indexed by i.
        For i = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then

                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx, yy - 6)
                xx = xx + 15
                gyosu = gyosu + 1

            Else
                If Strings.Left(st, 1) = "^" Then '上つき数字の時(10/14追記）
                    g.DrawString("2", fntt, Brushes.Black, xx + 3, yy)
                    xx = xx + 12
                    gyosu = gyosu + 1
                Else
                    g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx, yy)
                    ' A single-byte character advances 15 px and one unit; a double-byte one
                    ' advances 28 px and two units, so one full-width character counts as two
                    ' half-width ones.
                    If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then '１バイトコードの文字の時１６
                        xx = xx + 15
                        gyosu = gyosu + 1
                    Else '２バイトコードの時
                        xx = xx + 28
                        gyosu = gyosu + 2
                    End If
                End If
            End If

            If gyosu > su * 2 Then '文字数＞２で（８行目）
                ' Mid(st, 2, 1) is the character after the one just drawn, because the current one
                ' is removed only at the end of the pass. A following period or comma is drawn at
                ' the end of this line instead of opening the next one. This Remove and the one at
                ' the end of the pass drop both characters, and the appended space keeps st long
                ' enough for the remaining passes.
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If

                bxx = xx
                gyosu = 0
                yy = yy + yg
                xx = 0
            End If
            st = st.Remove(0, 1)
        Next
    End Sub

    Public Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim tyo, gyosu As Integer
        Dim yg As Integer = 40
        yy = 12 + yy
        tyo = 0
        gyosu = 0
        Dim dm As Integer
        Dim j As Integer
        Dim bunbo, bunsi As String
        Dim ban As Integer
        Dim bxx As Integer
        Dim by As String

        For i As Integer = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then

                g.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + tyo, yy - 6)
                tyo = tyo + 15
                gyosu = gyosu + 1

            Else
                If Strings.Left(st, 1) = "~" Then '上つき数字の時(10/14追記）
                    g.DrawString("3", fntt, Brushes.Black, xx + tyo + 3, yy)  '上にあげている。
                    tyo = tyo + 12
                    gyosu = gyosu + 1
                Else

                    If Strings.Left(st, 1) = "@" Then '＝で全体を下げるため
                        st = st.Remove(0, 1) & "   "
                        j = st.IndexOf("@")
                        by = Strings.Left(st, j)
                        Dim bb As String = ""
                        For k As Integer = 1 To by.Length + 2
                            bb = bb & " "
                        Next
                        st = (st.Remove(0, j)) & bb
                        g.DrawString(by, fnt, Brushes.Black, xx + tyo + 3, yy)
                        tyo = tyo + by.Length * 16
                        gyosu = gyosu + by.Length
                    ElseIf Strings.Left(st, 1) = "Æ" Then '±＝で全体を下げるため
                        g.DrawString("+", fnt, Brushes.Black, xx + tyo + 3, yy - 2)  '上にあげている。
                        g.DrawString("-", fnt, Brushes.Black, xx + tyo + 3, yy + 8)
                        tyo = tyo + 17
                        gyosu = gyosu + 1
                    Else

                        If Strings.Left(st, 1) = "^" Then '上つき数字の時(10/14追記）
                            g.DrawString("2", fntt, Brushes.Black, xx + tyo + 3, yy)
                            tyo = tyo + 12
                            gyosu = gyosu + 1
                        Else
                            If Strings.Left(st, 1) = "#" Then '分数の時
                                st = st.Remove(0, 1) & " "
                                j = st.IndexOf("/")
                                bunsi = Strings.Left(st, j)
                                st = (st.Remove(0, j + 1)) & "   　  " '文字列をカット→buntattが＝５０→６１なにか入れる

                                j = st.IndexOf("#")
                                bunbo = Strings.Left(st, j)
                                st = (st.Remove(0, j)) & "    　 " '文字列をカット→buntattが＝５０→６１なにか入れる
                                If bunsi = "0" Then

                                    g.DrawString("0", fnt, Brushes.Black, xx + tyo, yy)
                                    tyo = tyo + 15
                                    gyosu = gyosu + 1

                                ElseIf bunbo = "1" Then

                                    g.DrawString(bunsi, fnt, Brushes.Black, xx + tyo, yy)
                                    tyo = tyo + bunsi.Length * 15
                                    gyosu = gyosu + bunsi.Length

                                Else
                                    If bunsi.Length < bunbo.Length Then

                                        dm = (bunbo.Length - bunsi.Length) * 7

                                        g.DrawString(bunsi, fnt, Brushes.Black, xx + tyo + 5 + dm, yy - 12)
                                        g.DrawString(bunbo, fnt, Brushes.Black, xx + tyo + 5, 23 + yy - 12)

                                        ban = bunbo.Length * 13 + 5
                                        g.DrawLine(pen1b, xx + tyo + 5, 25 + yy - 12, xx + tyo + ban + 7, 25 + yy - 12)

                                        tyo = tyo + ban + 7 + 5 '11次
                                        gyosu = gyosu + bunbo.Length + 1
                                    Else

                                        dm = (bunsi.Length - bunbo.Length) * 7
                                        g.DrawString(bunsi, fnt, Brushes.Black, xx + tyo + 5, yy - 12)
                                        g.DrawString(bunbo, fnt, Brushes.Black, xx + tyo + 5 + dm, 23 + yy - 12)

                                        ban = bunsi.Length * 13 + 5
                                        g.DrawLine(pen1b, xx + tyo + 5, 25 + yy - 12, xx + tyo + ban + 7, 25 + yy - 12)

                                        tyo = tyo + ban + 7 + 5 '11次
                                        gyosu = gyosu + bunsi.Length + 1

                                    End If

                                End If
                            Else

                                g.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + tyo, yy)
                                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then '１バイトコードの文字の時１６
                                    tyo = tyo + 15
                                    gyosu = gyosu + 1
                                Else '２バイトコードの時
                                    tyo = tyo + 28
                                    gyosu = gyosu + 2
                                End If
                            End If
                        End If

                    End If

                End If

            End If

            ' Breaks at su*2 units or when tyo passes 27*su pixels, since fractions advance tyo by
            ' more than 15 px per unit; with su = 15, a line ends at 30 units or beyond 405 px.
            If gyosu >= su * 2 Or tyo > 27 * su Then '文字数＞２で（8行目)トル
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + tyo, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If

                bxx = tyo
                gyosu = 0
                yy = yy + yg
                tyo = 0
            End If
            st = st.Remove(0, 1)

        Next
    End Sub
    ''' <summary>
    ''' Works like gyou2 but draws on img3 through g3. It gives m and w a 22 px advance, adds
    ''' &amp;text&amp; for a square root with a bar over the text, and lets a fraction's numerator
    ''' contain √ with its own bar.
    ''' </summary>
    Public Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)
        Dim tyo, gyosu As Integer
        Dim yg As Integer = 40
        yy = 12 + yy
        tyo = 0
        gyosu = 0
        Dim dm, dbbm As Integer
        Dim j, k, iii As Integer
        Dim bunbo, bunsi As String
        Dim ban As Integer
        Dim bxx, kako, kotae, owari As Integer
        Dim by As String
        ' The loop count is fixed at the starting length of st, and every pass removes one
        ' character at its end. Tokens that use up several characters in one pass (&…&, @…@, #…/…#,
        ' trailing punctuation) therefore append spaces, so st never runs empty before the last
        ' pass; String.Remove(0, 1) on an empty string throws. The padding spaces are drawn and
        ' advance tyo like ordinary characters.
        For i As Integer = 1 To st.Length
            If Strings.Left(st, 1) >= "a" And Strings.Left(st, 1) <= "z" Then

                g3.DrawString(Strings.Left(st, 1), fntcc, Brushes.Black, xx + tyo, yy - 6)

                If Strings.Left(st, 1) = "m" Or Strings.Left(st, 1) = "w" Then
                    tyo = tyo + 22
                Else
                    tyo = tyo + 15
                End If

                gyosu = gyosu + 1

            Else
                If Strings.Left(st, 1) = "~" Then '上つき数字の時(10/14追記）
                    g3.DrawString("3", fntt, Brushes.Black, xx + tyo + 3, yy)  '上にあげている。
                    tyo = tyo + 12
                    gyosu = gyosu + 1
                Else
                    ' The first & is dropped and three spaces appended, j finds the closing &, and
                    ' by takes the text between. st then restarts at the closing &, padded with
                    ' by.Length + 2 spaces, and the end of the pass removes that &. Example: &5&
                    ' at tyo = 0 puts √ at xx+3 and 5 at xx+22, tyo becomes 40, and the bar runs
                    ' from xx+24 to xx+40.
                    If Strings.Left(st, 1) = "&" Then 'ルート
                        st = st.Remove(0, 1) & "   "
                        j = st.IndexOf("&")
                        by = Strings.Left(st, j)
                        Dim bb As String = ""
                        For k = 1 To by.Length + 2
                            bb = bb & " "
                        Next
                        st = (st.Remove(0, j)) & bb
                        g3.DrawString("√", fnt, Brushes.Black, xx + tyo + 3, yy)
                        g3.DrawString(by, fnt, Brushes.Black, xx + tyo + 3 + 19, yy)

                        tyo = tyo + by.Length * 16 + 24
                        gyosu = gyosu + by.Length + 1
                        g3.DrawLine(pen1b, xx + tyo - (by.Length * 16), yy + 1, xx + tyo, yy + 1)

                    ElseIf Strings.Left(st, 1) = "@" Then '＝で全体を下げるため
                        st = st.Remove(0, 1) & "   "
                        j = st.IndexOf("@")
                        by = Strings.Left(st, j)
                        Dim bb As String = ""
                        For k = 1 To by.Length + 2
                            bb = bb & " "
                        Next
                        st = (st.Remove(0, j)) & bb
                        g3.DrawString(by, fnt, Brushes.Black, xx + tyo + 3, yy)
                        tyo = tyo + by.Length * 16
                        gyosu = gyosu + by.Length

                    ElseIf Strings.Left(st, 1) = "Æ" Then '±＝で全体を下げるため
                        g3.DrawString("+", fnt, Brushes.Black, xx + tyo + 3, yy - 2)  '上にあげている。
                        g3.DrawString("-", fnt, Brushes.Black, xx + tyo + 3, yy + 8)
                        tyo = tyo + 17
                        gyosu = gyosu + 1
                    Else

                        If Strings.Left(st, 1) = "^" Then '上つき数字の時(10/14追記）
                            g3.DrawString("2", fntt, Brushes.Black, xx + tyo + 3, yy)
                            tyo = tyo + 12
                            gyosu = gyosu + 1
                        Else
                            ' After the leading # is dropped, j finds the slash, bunsi takes the
                            ' text before it, and everything through the slash is cut. j then
                            ' finds the closing #, bunbo takes the text before it, and st resumes
                            ' at that #. Both delimiters must be present. Each cut appends padding
                            ' that includes a full-width space.
                            If Strings.Left(st, 1) = "#" Then '分数の時
                                st = st.Remove(0, 1) & " "
                                j = st.IndexOf("/")
                                bunsi = Strings.Left(st, j)
                                st = (st.Remove(0, j + 1)) & "   　  " '文字列をカット→buntattが＝５０→６１なにか入れる

                                j = st.IndexOf("#")
                                bunbo = Strings.Left(st, j)
                                st = (st.Remove(0, j)) & "    　 " '文字列をカット→buntattが＝５０→６１なにか入れる
                                ' A numerator of 0 collapses to a single 0, and a denominator of 1
                                ' to the numerator alone, both on the text baseline.
                                If bunsi = "0" Then

                                    g3.DrawString("0", fnt, Brushes.Black, xx + tyo, yy)
                                    tyo = tyo + 15
                                    gyosu = gyosu + 1

                                ElseIf bunbo = "1" Then

                                    g3.DrawString(bunsi, fnt, Brushes.Black, xx + tyo, yy)
                                    tyo = tyo + bunsi.Length * 15
                                    gyosu = gyosu + bunsi.Length

                                Else

                                    ' The numerator sits 12 px above the baseline and the
                                    ' denominator 11 px below, with the bar at yy+13; the shorter
                                    ' part shifts 7 px per character of difference. Example:
                                    ' #1/12# gives dm = 7 and ban = 31, the bar runs from xx+tyo+5
                                    ' to xx+tyo+38, tyo grows by 43 and gyosu by 3.
                                    If bunsi.Length < bunbo.Length Then

                                        dm = (bunbo.Length - bunsi.Length) * 7
                                        g3.DrawString(bunsi, fnt, Brushes.Black, xx + tyo + 5 + dm, yy - 12)
                                        g3.DrawString(bunbo, fnt, Brushes.Black, xx + tyo + 5, 23 + yy - 12)

                                        ban = bunbo.Length * 13 + 5
                                        g3.DrawLine(pen1b, xx + tyo + 5, 25 + yy - 12, xx + tyo + ban + 7, 25 + yy - 12)

                                        tyo = tyo + ban + 7 + 5 '11次
                                        gyosu = gyosu + bunbo.Length + 1

                                    Else

                                        ' This numerator is drawn one character at a time at 14 px
                                        ' so a √ inside it can be handled. The √ takes 17 px, dbbm
                                        ' = 6 widens the fraction bar and the advance, and iii = 2
                                        ' nudges the denominator right. kotae marks where the bar
                                        ' over the root starts and owari where it ends.
                                        dm = (bunsi.Length - bunbo.Length) * 7
                                        kako = xx + tyo + 5
                                        dbbm = 0
                                        kotae = 0
                                        owari = 0
                                        iii = 0
                                        For lk As Integer = 0 To bunsi.Length - 1
                                            If bunsi.Substring(lk, 1) = "√" Then
                                                g3.DrawString("√", fnt, Brushes.Black, kako, yy - 12)
                                                kotae = kako + 15 + 5
                                                kako = kako + 15 + 2
                                                dbbm = 6
                                                iii = 2
                                            Else
                                                g3.DrawString(bunsi.Substring(lk, 1), fnt, Brushes.Black, kako, yy - 12)
                                                kako = kako + 14
                                            End If
                                        Next
                                        ' Example: numerator √3 over 2, writing K for xx+tyo+5. √
                                        ' goes at K and 3 at K+17, the root bar runs from K+20 to
                                        ' K+36 at yy-11, the denominator lands at K+9, the
                                        ' fraction bar ends at xx+tyo+44, and tyo grows by 49.
                                        If dbbm = 6 Then
                                            owari = kako + 5
                                            g3.DrawLine(pen1b, kotae, yy - 11, owari, yy - 11)
                                        End If
                                        g3.DrawString(bunbo, fnt, Brushes.Black, xx + tyo + 5 + dm + iii, 23 + yy - 12)
                                        ban = bunsi.Length * 13 + 5
                                        g3.DrawLine(pen1b, xx + tyo + 5, 25 + yy - 12, xx + tyo + ban + 7 + dbbm, 25 + yy - 12)

                                        tyo = tyo + ban + 7 + 5 + dbbm '11次
                                        gyosu = gyosu + bunsi.Length + 1

                                    End If

                                End If
                            Else

                                g3.DrawString(Strings.Left(st, 1), fnt, Brushes.Black, xx + tyo, yy)
                                If Strings.Left(st, 1).Length = LenB(Strings.Left(st, 1)) Then '１バイトコードの文字の時１６
                                    tyo = tyo + 15
                                    gyosu = gyosu + 1
                                Else '２バイトコードの時
                                    tyo = tyo + 28
                                    gyosu = gyosu + 2
                                End If
                            End If
                        End If

                    End If

                End If

            End If

            If gyosu >= su * 2 Or tyo > 27 * su Then '文字数＞２で（8行目)トル
                If Mid(st, 2, 1) = "。" Or Mid(st, 2, 1) = "，" Or Mid(st, 2, 1) = "," Or Mid(st, 2, 1) = "｡" Then
                    g3.DrawString(Mid(st, 2, 1), fnt, Brushes.Black, xx + tyo, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If

                bxx = tyo
                gyosu = 0
                yy = yy + yg
                tyo = 0
            End If
            ' Runs on every pass, including passes that consumed a whole token, which is why each
            ' token leaves its closing delimiter at the front of st.
            st = st.Remove(0, 1)

        Next
    End Sub

    ''' <summary>
    ''' Draws an expression into img4, copies the strip onto img3 at (xx, yy), and returns the drawn
    ''' width so the caller can place the next text. bb is a leading integer, fugo picks the sign
    ''' before the root (1 plus, 2 minus, 3 plus over minus), soto is the coefficient, naka the
    ''' radicand and sita the denominator.
    ''' </summary>
    Public Function ruto1(ByVal xx As Integer, ByVal yy As Integer, ByVal bb As Integer, ByVal fugo As Integer, ByVal soto As Integer, ByVal naka As Integer, ByVal sita As Integer) As Integer
        g4.FillRectangle(Brushes.White, 0, 0, 400, 50)
        Dim kotae As String
        Dim rsoto As String = soto.ToString
        Dim rnaka As String
        Dim rsita As String
        Dim dm As Integer

        Dim mx As Integer = 0 'なんかルート１を１番初
        Dim bbb As Integer

        ' A radicand of 1 folds soto into bb: added for fugo 0 or 1, subtracted for 2, untouched
        ' for 3. bb and sita are then divided by their largest common divisor up to 100, and soto
        ' is zeroed. Example: bb = 0, fugo = 0, soto = 6, naka = 1, sita = 4 gives bb = 6, and the
        ' divisor 2 reduces it to 3/2.
        If naka = 1 Then
            Select Case fugo
                Case 0, 1
                    bb = bb + soto
                Case 2
                    bb = bb - soto
            End Select

            bbb = 1
            For i As Integer = 1 To 100
                If bb Mod i = 0 And sita Mod i = 0 Then
                    bbb = i
                End If
            Next i
            ' The divisions are exact because bbb divides both values, so converting back to
            ' Integer loses nothing. If bb is 0, every i divides it, so sita is divided by its own
            ' largest divisor up to 100 and becomes 1 when sita is 100 or less.
            bb = bb / bbb
            sita = sita / bbb

            If bb = 0 Then
                kotae = ""
            Else
                kotae = bb.ToString
            End If

            soto = 0
        End If

        ' A zero leading term becomes an empty string, so nothing is drawn before the sign.
        If bb = 0 Then '005初項に１がかかっている時、
            kotae = ""
        Else
            kotae = bb.ToString
        End If

        rnaka = naka.ToString
        rsita = sita.ToString

        ' Single-line layout at y 13. Example: bb = 2, fugo = 1, soto = 3, naka = 5. This puts 2
        ' at x 0, + at 14, 3 at 28, √ at 42, and 5 at 59 with its bar from 64 to 78, and 78 is
        ' returned.
        If sita = 1 Then  'ルートが１面だけのとき

            g4.DrawString(kotae, fnt, Brushes.Black, 0, 13)    '初項
            mx = kotae.Length * 14 '初項の文字分ずらす

            ' With soto = 0, only the leading term is drawn; every fugo case leaves mx at
            ' kotae.Length * 14.
            If soto = 0 Then 'ルートの前の数が１小さい時
                Select Case fugo
                    Case 0
                    Case 1
                        mx = kotae.Length * 14 '初項の文字分ずらす
                    Case 2
                        mx = kotae.Length * 14 '初項の文字分ずらす
                    Case 3
                End Select
            Else 'ルートの前の数が1ではない
                Select Case fugo
                    Case 0
                    Case 1
                        g4.DrawString("+", fnt, Brushes.Black, mx, 13)    '初項
                        mx = mx + 14 '初項の文字分＋１４ずらす
                    Case 2
                        g4.DrawString("-", fnt, Brushes.Black, mx, 13)    '初項
                        mx = mx + 14 '初項の文字分ずらす
                    Case 3
                        g4.DrawString("+", fnt, Brushes.Black, mx, 10)    '初項
                        g4.DrawString("-", fnt, Brushes.Black, mx, 19)    '初項
                        mx = mx + 14 '初項の文字分ずらす
                End Select


                ' A coefficient of 1 is left implicit, so √ follows the sign directly.
                If soto = 1 Then
                    rsoto = ""
                Else
                    rsoto = soto.ToString
                    g4.DrawString(rsoto, fnt, Brushes.Black, mx, 13)
                    mx = mx + rsoto.Length * 14
                End If

                g4.DrawString("√", fnt, Brushes.Black, mx, 13)
                mx = mx + 17


                g4.DrawString(rnaka, fnt, Brushes.Black, mx, 13)
                g4.DrawLine(pen1b, mx + 5, 14, mx + rnaka.Length * 14 + 5, 14)

                mx = mx + rnaka.Length * 14 + 5

            End If

        Else


            ' For a rational fraction, the longer of numerator and denominator sets the bar and
            ' the returned width, and the shorter shifts 7 px per character of difference. From
            ' the 6/4 example, 3 over 2 is drawn with a bar from 3 to 17 and 15 is returned.
            If soto = 0 Then


                If kotae.Length <= rsita.Length Then
                    g4.DrawString(rsita, fnt, Brushes.Black, 0, 25)
                    dm = (rsita.Length - kotae.Length) * 7
                    g4.DrawString(kotae, fnt, Brushes.Black, dm, 0)
                    g4.DrawLine(pen1b, 3, 26, rsita.Length * 14 + 3, 26)
                    mx = rsita.Length * 14 + 1

                Else
                    dm = (kotae.Length - rsita.Length) * 7
                    g4.DrawString(kotae, fnt, Brushes.Black, 0, 0)
                    g4.DrawString(rsita, fnt, Brushes.Black, dm, 25)
                    g4.DrawLine(pen1b, 3, 26, kotae.Length * 14 + 3, 26)
                    mx = kotae.Length * 14 + 1
                End If
            Else  '前に数がある時
                ' The numerator line runs from leading term through radicand at y 0, and the bar
                ' at y 26 spans it plus 2 px, with dm centring the denominator. Example: bb = 0,
                ' soto = 2, naka = 3, sita = 5 gives a bar from 3 to 52 and dm = 17.5, stored as
                ' 18 because the Integer conversion rounds to even; 52 is returned.
                g4.DrawString(kotae, fnt, Brushes.Black, 0, 0)    '初項
                mx = kotae.Length * 14 '初項の文字分ずらす
                Select Case fugo
                    Case 0
                    Case 1
                        g4.DrawString("+", fnt, Brushes.Black, mx, 0)    '初項
                        mx = mx + 14 '初項の文字分＋１４ずらす
                    Case 2
                        g4.DrawString("-", fnt, Brushes.Black, mx, 0)    '初項
                        mx = mx + 14 '初項の文字分ずらす
                    Case 3
                        g4.DrawString("+", fnt, Brushes.Black, mx, -3)    '初項
                        g4.DrawString("-", fnt, Brushes.Black, mx, 6)    '初項
                        mx = mx + 14 '初項の文字分ずらす
                End Select

                If soto = 1 Then
                    rsoto = ""
                Else
                    rsoto = soto.ToString
                    g4.DrawString(rsoto, fnt, Brushes.Black, mx, 0)
                    mx = mx + rsoto.Length * 14
                End If
                g4.DrawString("√", fnt, Brushes.Black, mx, 0)
                mx = mx + 17


                g4.DrawString(rnaka, fnt, Brushes.Black, mx, 0)

                g4.DrawLine(pen1b, mx + 5, 1, mx + rnaka.Length * 14 + 5, 1)

                g4.DrawLine(pen1b, 3, 26, mx + rnaka.Length * 14 + 5 + 2, 26)
                dm = ((mx + rnaka.Length * 14 + 5 + 2) - 3 - rsita.Length * 14) / 2
                g4.DrawString(rsita, fnt, Brushes.Black, dm, 25)

                mx = mx + rnaka.Length * 14 + 7
            End If

        End If
        ' rsoto still holds the soto passed in, because soto was zeroed during the fold.
        If bb = 0 And fugo = 0 And naka = 1 And sita = 1 Then
            g4.DrawString(rsoto, fnt, Brushes.Black, 0, 13)    '初項
            mx = rsoto.Length * 14 '初項の文字分ずらす
        End If
        ' img4 is opaque white, so this copy blanks the 400×50 area of img3 at (xx, yy); anything
        ' that must stay visible there has to be drawn after this call.
        g3.DrawImage(img4, xx, yy, 400, 50)
        Return mx


    End Function
    ''' <summary>
    ''' Clears img3 and places six numbered answers in three columns at x 0, 300 and 600, on rows at
    ''' y 20 and 60. Each gyou23 call passes the row minus 13 because gyou23 adds 12 itself.
    ''' </summary>
    Private Sub Form43_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim xx As Integer
        For i As Integer = 1 To 20
            monkota(i) = Form41.monkota(i)
            monkotas(i) = Form41.monkotas(i)
        Next

        g3.FillRectangle(Brushes.White, 0, 0, img3.Width, img3.Height)
        xx = 20
        g3.DrawString("１．", fnt, Brushes.Black, 0, xx)
        gyou23(50, xx - 13, "x=" & monkotas(1) & "@cm@", 15)

        g3.DrawString("２．", fnt, Brushes.Black, 300, xx)
        gyou23(350, xx - 13, "x=" & monkotas(2) & "@cm@", 15)

        g3.DrawString("３．", fnt, Brushes.Black, 600, xx)
        gyou23(650, xx - 13, "x=" & monkotas(3) & "@cm@", 15)


        xx = 60
        g3.DrawString("４．", fnt, Brushes.Black, 0, xx)
        gyou23(50, xx - 13, "x=" & monkotas(4) & "@cm@", 15)

        g3.DrawString("５．", fnt, Brushes.Black, 300, xx)
        gyou23(350, xx - 13, "x=", 15)
        ' Answer 5 is built in pieces. "x=" ends at 380, and ruto1 draws from 383 with no leading
        ' term or sign, taking coefficient, radicand and denominator from monkota(1) to
        ' monkota(3). Its returned width places cm right after it. Label 6 and its answer come
        ' later, so the white strip over x 383 to 783 does not hide them.
        Dim bb As Integer = ruto1(383, xx - 13, 0, 0, monkota(1), monkota(2), monkota(3))
        gyou23(383 + bb, xx - 13, "@cm@", 15)

        g3.DrawString("６．", fnt, Brushes.Black, 600, xx)
        gyou23(650, xx - 13, "x=" & monkotas(5) & "@cm@", 15)


        ' img3 is 1000×800 but lands in a 600×600 area, so the sheet is scaled by 0.6 across and
        ' 0.75 down.
        g.DrawImage(img3, 0, 0, 600, 600)
        PictureBox1.Image = img
    End Sub

    ''' <summary>
    ''' Passing True to SetDataObject keeps the image on the clipboard after the application exits.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim result As DialogResult = MessageBox.Show("クリックボードにコピーしますか？",
                                             "",
                                             MessageBoxButtons.YesNo,
                                             MessageBoxIcon.Information)

        '何が選択されたか調べる 
        If result = DialogResult.Yes Then
            With Me.PictureBox1
                If .Image IsNot Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If

    End Sub
End Class
