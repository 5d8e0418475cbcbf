' Draws a worksheet of values (x, surface area and volume, each with a unit) using a small inline
' math markup, shows it in PictureBox1, and lets the user print the form or copy the picture to
' the clipboard. Form53_Load copies the values from Form51 and passes each string to gyou23, which
' walks the string one character at a time and draws onto g3, the img3 canvas; img3 is then scaled
' onto img, which PictureBox1 displays. gyou and gyou2 apply the same markup but draw onto g, and
' ruto1 builds a surd or fraction on the scratch bitmap img4 before stamping it onto img3.
' PrintForm captures the form with BitBlt into the memoryImage field, and the PrintPage handler
' reads that field.
Imports System.Runtime.InteropServices

Public Class Form53
    ''' <summary>
    ''' PrintForm assigns this capture before printing and disposes it afterwards, so only the
    ''' PrintPage handler reads it, during Print.
    ''' </summary>
    Dim memoryImage As Bitmap
    ''' <summary>
    ''' 800x800 canvas that PictureBox1 displays; gyou and gyou2 draw on it through g, and
    ''' Form53_Load scales img3 onto it.
    ''' </summary>
    Dim img As New Bitmap(800, 800)
    Dim g As Graphics = Graphics.FromImage(img)
    Dim img2 As New Bitmap(100, 100)
    Dim g2 As Graphics = Graphics.FromImage(img2)
    ''' <summary>
    ''' 1000x800 main worksheet canvas that gyou23 and ruto1 draw on through g3; all of it is later
    ''' shrunk into 600x600 of img, so horizontal coordinates scale by 0.6 and vertical ones by
    ''' 0.75.
    ''' </summary>
    Dim img3 As New Bitmap(1000, 800)
    Dim g3 As Graphics = Graphics.FromImage(img3)
    ''' <summary>
    ''' 400x50 scratch area for ruto1, which clears it to white on each call and copies the whole of
    ''' it onto img3.
    ''' </summary>
    Dim img4 As New Bitmap(400, 50)
    Dim g4 As Graphics = Graphics.FromImage(img4)
    Dim fntc As New Font("Times New Roman", 26)
    ''' <summary>
    ''' fntcc (italic Times) draws the letters a to z, fnt draws all other text, and the small fntt
    ''' draws the superscript 2 and 3.
    ''' </summary>
    Dim fntcc As New Font("Times New Roman", 23, FontStyle.Italic)
    Dim fnt As New Font("ＭＳ 明朝", 20)
    Dim fntt As New Font("ＭＳ Ｐゴシック", 12)
    Dim pen1b As New Pen(Color.Black, 1)
    Dim pen2b As New Pen(Color.Black, 2)
    ''' <summary>
    ''' Both arrays have indices 0 to 25; Form53_Load fills 1 to 20 from Form51 and the worksheet
    ''' reads monkotas 1 to 16.
    ''' </summary>
    Dim monkota(25) As Integer
    Dim monkotas(25) As String

    ''' <summary>
    ''' Native block copy that CaptureControl uses to copy the on-screen pixels of a control into a
    ''' bitmap; SRCCOPY makes it a plain copy of the source.
    ''' </summary>
    <DllImport("gdi32.dll")>
    Private Shared Function BitBlt(
ByVal hdcDest As IntPtr,
ByVal nXDest As Integer,
ByVal nYDest As Integer,
ByVal nWidth As Integer,
ByVal nHeight As Integer,
ByVal hdcSrc As IntPtr,
ByVal nXSrc As Integer,
ByVal nYSrc As Integer,
ByVal dwRop As Integer
) As Boolean
    End Function

    ' BitBltのパラメータdwRopに指定する定数
    Const SRCCOPY As Integer = &HCC0020

    ''' <summary>
    ''' Byte count in Shift_JIS, where half-width characters take one byte and full-width ones take
    ''' two; the layout routines compare it with String.Length to choose a 15-pixel or a 28-pixel
    ''' advance, e.g. "a" gives 1 and "あ" gives 2.
    ''' </summary>
    Public Shared Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

    ''' <summary>
    ''' Returns the last iLength characters, or the whole string when it is shorter: sRight("abcde",
    ''' 2) is "de" and sRight("ab", 5) is "ab".
    ''' </summary>
    Public Shared Function sRight(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(stTarget.Length - iLength)
        Else
            Return stTarget
        End If
    End Function

    ''' <summary>
    ''' Returns the first iLength characters, or the whole string when it is shorter: sLeft("abcde",
    ''' 2) is "ab" and sLeft("ab", 5) is "ab".
    ''' </summary>
    Public Shared Function sLeft(ByVal stTarget As String, ByVal iLength As Integer) As String
        If iLength <= stTarget.Length Then
            Return stTarget.Substring(0, iLength)
        Else
            Return stTarget
        End If
    End Function
    ''' <summary>
    ''' The capture is taken before the print dialog opens, so the dialog is not among the copied
    ''' screen pixels; the PrintPage handler then draws the capture.
    ''' </summary>
    Sub PrintForm(ByVal frm As Form)

        memoryImage = CaptureControl(frm)

        Dim pd As New Printing.PrintDocument()

        AddHandler pd.PrintPage,
            AddressOf PrintDocument1_PrintPage
        '印刷ダイアログの作成
        Dim pdlg As New PrintDialog()
        pdlg.Document = pd
        '印刷ダイアログを表示する
        If pdlg.ShowDialog() = DialogResult.OK Then
            '印刷開始ボタンが押された時
            pd.Print()
        End If
        ' Print raises PrintPage before it returns, so the bitmap can be freed here; it is also
        ' freed when the dialog is cancelled.
        memoryImage.Dispose()
    End Sub

    ''' <summary>
    ''' Copies the pixels now on screen in ctrl's client area into a new bitmap of the same size;
    ''' the caller owns the returned bitmap and must dispose it.
    ''' </summary>
    Public Function CaptureControl(ByVal ctrl As Control) As Bitmap
        Dim g1 As Graphics = ctrl.CreateGraphics()
        ' This local shadows the memoryImage field; it becomes the field only when PrintForm
        ' assigns the return value.
        Dim memoryImage As New Bitmap(ctrl.ClientRectangle.Width, ctrl.ClientRectangle.Height, g1)
        Dim g2 As Graphics = Graphics.FromImage(memoryImage)

        ' Both device contexts are taken before BitBlt and released before the Graphics objects
        ' are disposed; while an HDC is held, its Graphics cannot be used for drawing.
        Dim dc1 As IntPtr = g1.GetHdc()
        Dim dc2 As IntPtr = g2.GetHdc()

        BitBlt(dc2, 0, 0, memoryImage.Width, memoryImage.Height,
            dc1, 0, 0, SRCCOPY)

        g1.ReleaseHdc(dc1)
        g2.ReleaseHdc(dc2)

        g2.Dispose()
        g1.Dispose()

        Return memoryImage
    End Function

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object,
        ByVal e As Printing.PrintPageEventArgs)
        ' Draws the capture with a 75-unit offset in the page's default units (hundredths of an
        ' inch); HasMorePages stays false, so one page is printed.
        e.Graphics.DrawImage(memoryImage, 75, 75)
    End Sub
    ''' <summary>
    ''' The button is hidden and the background set to white so neither shows in the printout;
    ''' Refresh repaints at once, because the capture copies screen pixels and would otherwise show
    ''' the old state.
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
    ''' Lays st out onto g from the top left, one character per pass, wrapping when the half-width
    ''' count z exceeds su*2; a caret draws a superscript 2.
    ''' </summary>
    Sub gyou(ByVal st As String, ByVal su As Integer)

        Dim ori_x = 40
        Dim p As Integer ' 以前の開始位置を一時記憶
        Dim x As Integer ' 一行の最初からの幅
        Dim y As Integer '最初からの行
        Dim z As Integer '一行の最初からの文字数
        y = 0
        x = 0
        z = 0
        ' The loop count is fixed from the starting length, and each pass removes the first
        ' character of st, so Left(st, 1) is the character being drawn and Mid(st, 2, 1) is the
        ' next one.
        For i = 1 To st.Length
            ' Lowercase letters are drawn in italic and 6 pixels higher, so the larger Times
            ' glyphs sit on the same line as the Mincho text.
            If (Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, 1) <= "z") Then
                g.DrawString(Microsoft.VisualBasic.Left(st, 1), fntcc, Brushes.Black, x, y - 6)

                x = x + 15
                z = z + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "^" Then
                g.DrawString("2", fntt, Brushes.Black, x + 3, y)

                x = x + 12
                z = z + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) <> "^" Then
                g.DrawString(Microsoft.VisualBasic.Left(st, 1), fnt, Brushes.Black, x, y)

                ' One Shift_JIS byte means half width: 15 pixels and one unit of z; two bytes
                ' means full width: 28 pixels and two units. For example "x=" takes 30 pixels and
                ' z 2, while "表面積" takes 84 pixels and z 6.
                If (Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1))) Then
                    x = x + 15
                    z = z + 1
                Else
                    x = x + 28
                    z = z + 2
                End If
            End If

            ' With su = 15 the line breaks once z passes 30, that is, after the 16th full-width
            ' character.
            If (z > (su * 2)) Then
                '句読点があるかチェック
                If (Microsoft.VisualBasic.Mid(st, 2, 1) = "。") Or (Microsoft.VisualBasic.Mid(st, 2, 1) = "，") Or (Microsoft.VisualBasic.Mid(st, 2, 1) = ",") Or (Microsoft.VisualBasic.Mid(st, 2, 1) = "｡") Then
                    g.DrawString(Microsoft.VisualBasic.Mid(st, 2, 1), fnt, Brushes.Black, x, y)
                    ' A space is added before the punctuation is removed, because the loop still
                    ' makes one pass per original character and Remove on an empty string throws.
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                p = x
                z = 0
                ' ori_x is the line height here: each wrap moves down 40 pixels and back to the
                ' left edge.
                y = y + ori_x
                x = 0
            End If
            st = st.Remove(0, 1)
        Next i


    End Sub
    Sub gyou2(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)

        Dim ori_x = 40
        Dim p As Integer ' 以前の開始位置を一時記憶
        Dim x As Integer ' 一行の最初からの幅
        Dim z As Integer '一行の最初からの文字数
        ' A fraction's numerator is drawn at yy - 12, so after this shift it starts at the y the
        ' caller passed.
        yy = 12 + yy
        x = 0
        z = 0
        For i = 1 To st.Length
            If (Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, 1) <= "z") Then
                g.DrawString(Microsoft.VisualBasic.Left(st, 1), fntcc, Brushes.Black, xx + x, yy - 6)

                x = x + 15
                z = z + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "~" Then
                g.DrawString("3", fntt, Brushes.Black, xx + x + 3, yy)

                x = x + 12
                z = z + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "@" Then
                Dim s2, s3 As String
                Dim n1 As Integer
                ' A closing @ must follow; without one, IndexOf returns -1 and Left throws.
                st = st.Remove(0, 1) + "   "
                n1 = st.IndexOf("@")
                s2 = Microsoft.VisualBasic.Left(st, n1)
                s3 = ""
                ' This pass uses s2.Length + 2 characters but counts as one loop pass, so spaces
                ' are added to keep later passes and their Remove calls supplied; the closing @
                ' stays at the front for the Remove at the end of the pass.
                For j = 1 To (s2.Length + 2)
                    s3 = s3 + " "
                Next j
                st = st.Remove(0, n1) + s3

                g.DrawString(s2, fnt, Brushes.Black, xx + x + 3, yy)

                x = x + (s2.Length * 16)
                z = z + s2.Length
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Æ" Then
                g.DrawString("+", fnt, Brushes.Black, xx + x + 3, yy - 2)
                g.DrawString("-", fnt, Brushes.Black, xx + x + 3, yy + 8)
                x = x + 17
                z = z + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "^" Then
                g.DrawString("2", fntt, Brushes.Black, xx + x + 3, yy)

                x = x + 12
                z = z + 1


            ElseIf Microsoft.VisualBasic.Left(st, 1) = "#" Then
                Dim s1, s2 As String
                Dim n1, n3, n4 As Integer
                ' The leading # is stripped, the numerator is cut up to the slash, then the
                ' denominator up to the closing #, which is left for the Remove at the end of the
                ' pass. The spaces added between steps, one of them full width, stand in for the
                ' consumed characters. Both the slash and the closing # are needed, or Left gets
                ' -1.
                st = st.Remove(0, 1) + " "
                n1 = st.IndexOf("/")
                s1 = Microsoft.VisualBasic.Left(st, n1)
                st = st.Remove(0, n1 + 1) + "   　  "
                n1 = st.IndexOf("#")
                s2 = Microsoft.VisualBasic.Left(st, n1)
                st = st.Remove(0, n1) + "    　 "

                ' A zero numerator prints just 0, and a denominator of 1 prints the numerator
                ' inline: #0/5# shows 0 and #7/1# shows 7.
                If s1 = "0" Then
                    g.DrawString("0", fnt, Brushes.Black, xx + x, yy)
                    x = x + 15
                    z = z + 1

                ElseIf s2 = "1" Then
                    g.DrawString(s1, fnt, Brushes.Black, xx + x, yy)
                    x = x + (s1.Length * 15)
                    z = z + s1.Length
                Else
                    ' Stacked form: numerator at yy - 12, denominator 23 pixels lower, bar at yy +
                    ' 13, all sized by the longer part at 13 pixels per character plus 5; the
                    ' shorter part moves right 7 pixels per missing character. For #3/14#: n4 = 7,
                    ' so 3 is drawn at x+12 and 14 at x+5; n3 = 31, the bar runs from x+5 to x+38,
                    ' x grows by 43 and z by 3.
                    If (s1.Length < s2.Length) Then

                        n4 = (s2.Length - s1.Length) * 7
                        g.DrawString(s1, fnt, Brushes.Black, xx + x + 5 + n4, yy - 12)
                        g.DrawString(s2, fnt, Brushes.Black, xx + x + 5, 23 + yy - 12)
                        n3 = (s2.Length * 13) + 5

                        g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + n3 + 7, 25 + yy - 12)
                        x = x + n3 + 7 + 5
                        z = z + s2.Length + 1
                    Else
                        n4 = (s1.Length - s2.Length) * 7
                        g.DrawString(s1, fnt, Brushes.Black, xx + x + 5, yy - 12)
                        g.DrawString(s2, fnt, Brushes.Black, xx + x + 5 + n4, 23 + yy - 12)
                        n3 = (s1.Length * 13) + 5
                        g.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + n3 + 7, 25 + yy - 12)
                        x = x + n3 + 7 + 5
                        z = z + s1.Length + 1

                    End If
                End If


            ElseIf Microsoft.VisualBasic.Left(st, 1) <> "^" Then
                g.DrawString(Microsoft.VisualBasic.Left(st, 1), fnt, Brushes.Black, xx + x, yy)

                If (Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1))) Then
                    x = x + 15
                    z = z + 1
                Else
                    x = x + 28
                    z = z + 2
                End If
            End If

            ' With su = 15 the line breaks when z reaches 30 or x passes 405 pixels; the width
            ' test catches wide items such as fractions whose z count stays small.
            If (z >= (su * 2)) Or x > (27 * su) Then
                '句読点があるかチェック
                If (Microsoft.VisualBasic.Mid(st, 2, 1) = "。") Or (Microsoft.VisualBasic.Mid(st, 2, 1) = "，") Or (Microsoft.VisualBasic.Mid(st, 2, 1) = ",") Or (Microsoft.VisualBasic.Mid(st, 2, 1) = "｡") Then
                    g.DrawString(Microsoft.VisualBasic.Mid(st, 2, 1), fnt, Brushes.Black, xx + x, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                p = x
                z = 0
                yy = yy + ori_x
                x = 0
            End If
            st = st.Remove(0, 1)
        Next i


    End Sub


    ''' <summary>
    ''' Version of gyou2 that draws on g3, the canvas Form53_Load builds. It adds &amp;text&amp; for
    ''' a square root, gives m and w a 22-pixel slot, and lets a √ inside a fraction numerator get
    ''' its own overline.
    ''' </summary>
    Sub gyou23(ByVal xx As Integer, ByVal yy As Integer, ByVal st As String, ByVal su As Integer)

        Dim ori_x = 40
        Dim p As Integer ' 以前の開始位置を一時記憶
        Dim x As Integer ' 一行の最初からの幅
        Dim z As Integer '一行の最初からの文字数
        yy = 12 + yy
        x = 0
        z = 0
        For i = 1 To st.Length
            If (Microsoft.VisualBasic.Left(st, 1) >= "a" And Microsoft.VisualBasic.Left(st, 1) <= "z") Then
                g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fntcc, Brushes.Black, xx + x, yy - 6)
                If Microsoft.VisualBasic.Left(st, 1) = "m" Or Microsoft.VisualBasic.Left(st, 1) = "w" Then
                    x = x + 22
                Else
                    x = x + 15
                End If
                z = z + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "~" Then
                g3.DrawString("3", fntt, Brushes.Black, xx + x + 3, yy)

                x = x + 12
                z = z + 1

            ElseIf Microsoft.VisualBasic.Left(st, 1) = "&" Then
                Dim s2, s3 As String
                Dim n1 As Integer
                st = st.Remove(0, 1) + "   "
                n1 = st.IndexOf("&")
                s2 = Microsoft.VisualBasic.Left(st, n1)
                s3 = ""
                For j = 1 To (s2.Length + 2)
                    s3 = s3 + " "
                Next j
                st = st.Remove(0, n1) + s3
                g3.DrawString("√", fnt, Brushes.Black, xx + x + 3, yy)
                g3.DrawString(s2, fnt, Brushes.Black, xx + x + 3 + 19, yy)

                x = x + (s2.Length * 16) + 24
                z = z + s2.Length + 1
                g3.DrawLine(pen1b, xx + x - s2.Length * 16, yy + 1, xx + x, yy + 1) '//図形を描く
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "@" Then
                Dim s2, s3 As String
                Dim n1 As Integer
                st = st.Remove(0, 1) + "   "
                n1 = st.IndexOf("@")
                s2 = Microsoft.VisualBasic.Left(st, n1)
                s3 = ""
                For j = 1 To (s2.Length + 2)
                    s3 = s3 + " "
                Next j
                st = st.Remove(0, n1) + s3

                g3.DrawString(s2, fnt, Brushes.Black, xx + x + 3, yy)

                x = x + (s2.Length * 16)
                z = z + s2.Length
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "Æ" Then
                g3.DrawString("+", fnt, Brushes.Black, xx + x + 3, yy - 2)
                g3.DrawString("-", fnt, Brushes.Black, xx + x + 3, yy + 8)
                x = x + 17
                z = z + 1
            ElseIf Microsoft.VisualBasic.Left(st, 1) = "^" Then
                g3.DrawString("2", fntt, Brushes.Black, xx + x + 3, yy)

                x = x + 12
                z = z + 1


            ElseIf Microsoft.VisualBasic.Left(st, 1) = "#" Then
                Dim s1, s2 As String
                Dim n1, n2, n3, n4 As Integer
                st = st.Remove(0, 1) + " "
                n1 = st.IndexOf("/")
                s1 = Microsoft.VisualBasic.Left(st, n1)
                st = st.Remove(0, n1 + 1) + "   　  "
                n1 = st.IndexOf("#")
                s2 = Microsoft.VisualBasic.Left(st, n1)
                st = st.Remove(0, n1) + "    　 "

                If s1 = "0" Then
                    g3.DrawString("0", fnt, Brushes.Black, xx + x, yy)
                    x = x + 15
                    z = z + 1

                ElseIf s2 = "1" Then
                    g3.DrawString(s1, fnt, Brushes.Black, xx + x, yy)
                    x = x + (s1.Length * 15)
                    z = z + s1.Length
                Else
                    If (s1.Length < s2.Length) Then

                        n4 = (s2.Length - s1.Length) * 7
                        g3.DrawString(s1, fnt, Brushes.Black, xx + x + 5 + n4, yy - 12)
                        g3.DrawString(s2, fnt, Brushes.Black, xx + x + 5, 23 + yy - 12)
                        n3 = (s2.Length * 13) + 5
                        g3.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + n3 + 7, 25 + yy - 12)
                        x = x + n3 + 7 + 5
                        z = z + s2.Length + 1
                    Else
                        ' When the numerator is at least as long as the denominator, it is drawn
                        ' one character at a time so a √ can be found. Ordinary characters advance
                        ' 14 pixels and √ advances 17; n7 marks where the overline starts, n6 = 6
                        ' widens the bar and the slot, and k = 2 moves the denominator right.
                        Dim n5, n6, n7, n8, k As Integer
                        Dim x1 As String
                        n2 = (s1.Length - s2.Length) * 7
                        x1 = s1
                        n5 = xx + x + 5
                        n6 = 0
                        n7 = 0
                        n8 = 0
                        k = 0
                        For j = 0 To x1.Length - 1
                            If Microsoft.VisualBasic.Mid(x1, j + 1, 1) = "√" Then
                                g3.DrawString("√", fnt, Brushes.Black, n5, yy - 12)
                                n7 = n5 + 15 + 5
                                n5 = n5 + 15 + 2
                                n6 = 6
                                k = 2
                            Else
                                g3.DrawString(Microsoft.VisualBasic.Mid(x1, j + 1, 1), fnt, Brushes.Black, n5, yy - 12)
                                n5 = n5 + 14
                            End If
                        Next
                        ' For numerator "2√3" over "5", with X = xx+x+5: the overline runs from
                        ' X+34 to X+50, the denominator is drawn at X+16, the bar runs from X to
                        ' X+52, x grows by 62 and z by 4.
                        If n6 = 6 Then
                            n8 = n5 + 5
                            g3.DrawLine(pen1b, n7, yy - 11, n8, yy - 11)
                        End If

                        g3.DrawString(s2, fnt, Brushes.Black, xx + x + 5 + n2 + k, 23 + yy - 12)
                        n3 = (s1.Length * 13) + 5
                        g3.DrawLine(pen1b, xx + x + 5, 25 + yy - 12, xx + x + n3 + 7 + n6, 25 + yy - 12)
                        x = x + n3 + 7 + 5 + n6
                        z = z + s1.Length + 1

                    End If
                End If


            ElseIf Microsoft.VisualBasic.Left(st, 1) <> "^" Then
                g3.DrawString(Microsoft.VisualBasic.Left(st, 1), fnt, Brushes.Black, xx + x, yy)

                If (Microsoft.VisualBasic.Left(st, 1).Length = LenB(Microsoft.VisualBasic.Left(st, 1))) Then
                    x = x + 15
                    z = z + 1
                Else
                    x = x + 28
                    z = z + 2
                End If
            End If

            If (z >= (su * 2)) Or x > (27 * su) Then
                '句読点があるかチェック
                If (Microsoft.VisualBasic.Mid(st, 2, 1) = "。") Or (Microsoft.VisualBasic.Mid(st, 2, 1) = "，") Or (Microsoft.VisualBasic.Mid(st, 2, 1) = ",") Or (Microsoft.VisualBasic.Mid(st, 2, 1) = "｡") Then
                    g3.DrawString(Microsoft.VisualBasic.Mid(st, 2, 1), fnt, Brushes.Black, xx + x, yy)
                    st = st & " "
                    st = st.Remove(0, 1)
                End If
                p = x
                z = 0
                yy = yy + ori_x
                x = 0
            End If
            st = st.Remove(0, 1)
        Next i


    End Sub


    ''' <summary>
    ''' Draws a value of the form (bb sign soto√naka)/sita on img4, stamps it onto img3 at (xx, yy)
    ''' and returns the width it used in pixels. fugo picks the sign: 1 plus, 2 minus, 3 plus-minus,
    ''' 0 none.
    ''' </summary>
    Function ruto1(ByVal xx As Integer, ByVal yy As Integer, ByVal bb As Integer, ByVal fugo As Integer, ByVal soto As Integer, ByVal naka As Integer, ByVal sita As Integer) As Integer
        ' img4 is cleared first because all 400x50 pixels are copied at the end; its white
        ' background also covers whatever lies beneath on img3.
        g4.FillRectangle(Brushes.White, 0, 0, 400, 50)
        Dim bbb, bbb2, bbb3 As String
        Dim bbb0 = soto.ToString
        Dim rut As Integer
        Dim rut2 As Integer
        Dim rutt As Integer = 0

        ' With naka = 1 the root equals soto, so for fugo 1 or 2 it is folded into bb and the
        ' fraction reduced; soto is then set to 0 so only the rational part is drawn.
        If naka = 1 Then
            Select Case fugo
                Case 1
                    bb = bb + soto
                Case 2
                    bb = bb - soto
            End Select
            Dim y3 = 1
            Dim big2 = 1
97:
            ' Trial division from 1 to 100 keeps the last y3 that divides both bb and sita, which
            ' gives their greatest common divisor when it is 100 or less. For bb = 2, soto = 4,
            ' fugo = 1, sita = 4: bb becomes 6, the common divisors are 1 and 2, and the result is
            ' 3 over 2.
            If bb Mod y3 = 0 And sita Mod y3 = 0 Then
                big2 = y3
            End If
            y3 = y3 + 1
            If y3 <= 100 Then GoTo 97
            ' The / operator gives a Double; big2 divides both values exactly, so storing the
            ' result back in an Integer loses nothing.
            bb = bb / big2
            sita = sita / big2
            If bb = 0 Then
                bbb = ""
            Else
                bbb = bb.ToString
            End If
            soto = 0
        End If

        ' A zero bb is drawn as nothing, so 0 + √3 shows only the root.
        If bb = 0 Then
            bbb = ""
        Else
            bbb = bb.ToString
        End If
        bbb2 = naka.ToString
        bbb3 = sita.ToString

        ' Denominator 1: everything sits on one line at y = 13, with widths counted as 14 pixels
        ' per character and 17 for the √.
        If sita = 1 Then
            g4.DrawString(bbb, fnt, Brushes.Black, 0, 13)
            rutt = bbb.Length * 14
            If soto = 0 Then
                Select Case fugo
                    Case 0
                    Case 1
                        rutt = bbb.Length * 14
                    Case 2
                        rutt = bbb.Length * 14
                    Case 3
                End Select
            Else
                Select Case fugo
                    Case 0
                    Case 1
                        g4.DrawString("+", fnt, Brushes.Black, rutt, 13)
                        rutt = rutt + 14
                    Case 2
                        g4.DrawString("-", fnt, Brushes.Black, rutt, 13)
                        rutt = rutt + 14
                    Case 3
                        g4.DrawString("+", fnt, Brushes.Black, rutt, 10)
                        g4.DrawString("-", fnt, Brushes.Black, rutt, 19)
                        rutt = rutt + 14
                End Select
                ' A coefficient of 1 is left out, so 1√2 shows as √2.
                If soto = 1 Then
                    bbb0 = ""
                Else
                    bbb0 = soto.ToString
                    g4.DrawString(bbb0, fnt, Brushes.Black, rutt, 13)
                    rutt = rutt + bbb0.Length * 14
                End If
                g4.DrawString("√", fnt, Brushes.Black, rutt, 13)
                rutt = rutt + 17
                g4.DrawString(bbb2, fnt, Brushes.Black, rutt, 13)
                ' The overline starts 5 pixels into the radicand and covers 14 pixels per digit;
                ' the returned width ends at its right end.
                g4.DrawLine(pen1b, rutt + 5, 14, rutt + bbb2.Length * 14 + 5, 14)
                rutt = rutt + bbb2.Length * 14 + 5
            End If
        Else 'もし分母が１でないとき
            ' Plain fraction: numerator at y = 0, denominator at y = 25, bar at y = 26, with the
            ' shorter part moved 7 pixels per missing character. For bb = 3 and sita = 14, "3" is
            ' drawn at 7 and the width returned is 29.
            If soto = 0 Then
                If bbb.Length <= bbb3.Length Then
                    g4.DrawString(bbb3, fnt, Brushes.Black, 0, 13 * 2 - 1)
                    rut = (bbb3.Length - bbb.Length) * 7
                    g4.DrawString(bbb, fnt, Brushes.Black, rut, 13 - 13)
                    g4.DrawLine(pen1b, 3, 13 * 2, bbb3.Length * 14 + 3, 13 * 2)
                    rutt = (bbb3.Length * 14) + 1
                Else
                    rut = (bbb.Length - bbb3.Length) * 7
                    g4.DrawString(bbb, fnt, Brushes.Black, 0, 13 - 13)
                    g4.DrawString(bbb3, fnt, Brushes.Black, rut, 13 * 2 - 1)
                    g4.DrawLine(pen1b, 3, 13 * 2, bbb.Length * 14 + 3, 13 * 2)
                    rutt = (bbb.Length * 14) + 1
                End If
            Else
                ' A root in the numerator: the numerator row is laid out as in the one-line case
                ' but at y = 0, its overline sits at y = 1, and the fraction bar runs from 3 to 2
                ' pixels past the radicand.
                g4.DrawString(bbb, fnt, Brushes.Black, 0, 13 - 13)
                rutt = bbb.Length * 14
                Select Case fugo
                    Case 0
                    Case 1
                        g4.DrawString("+", fnt, Brushes.Black, rutt, 13 - 13)
                        rutt = rutt + 14
                    Case 2
                        g4.DrawString("-", fnt, Brushes.Black, rutt, 13 - 13)
                        rutt = rutt + 14
                    Case 3
                        g4.DrawString("+", fnt, Brushes.Black, rutt, 13 - 16)
                        g4.DrawString("-", fnt, Brushes.Black, rutt, 13 - 7)
                        rutt = rutt + 14
                End Select
                If soto = 1 Then
                    bbb0 = ""
                Else
                    bbb0 = soto.ToString
                    g4.DrawString(bbb0, fnt, Brushes.Black, rutt, 13 - 13)
                    rutt = rutt + bbb0.Length * 14
                End If
                g4.DrawString("√", fnt, Brushes.Black, rutt, 13 - 13)
                rutt = rutt + 17
                g4.DrawString(bbb2, fnt, Brushes.Black, rutt, 13 - 13)
                g4.DrawLine(pen1b, rutt + 5, 13 - 13 + 1, rutt + bbb2.Length * 14 + 5, 13 - 13 + 1)
                g4.DrawLine(pen1b, 3, 13 * 2, rutt + bbb2.Length * 14 + 5 + 2, 13 * 2)
                ' Puts the denominator at half of (bar length minus the denominator's width); the
                ' Double result is rounded when stored in the Integer rut2.
                rut2 = (rutt + bbb2.Length * 14 + 5 + 2 - 3 - (bbb3.Length * 14)) / 2
                g4.DrawString(bbb3, fnt, Brushes.Black, rut2, 13 * 2 - 1)
                rutt = rutt + bbb2.Length * 14 + 7
            End If
        End If
        ' bbb0 still holds the soto text set at the start, so when folding leaves bb = 0 with no
        ' sign, that number is drawn alone. For bb = 0, fugo = 0, soto = 5, naka = 1, sita = 1,
        ' "5" is drawn and 14 returned.
        If bb = 0 And fugo = 0 And naka = 1 And sita = 1 Then
            g4.DrawString(bbb0, fnt, Brushes.Black, 0, 13)
            rutt = bbb0.Length * 14
        End If

        ' The whole 400x50 area is copied, not just the rutt pixels that were used.
        g3.DrawImage(img4, xx, yy, 400, 50) '更新したグラフィックス画像を表示；
        Return rutt
    End Function

    ''' <summary>
    ''' Builds the worksheet: copies entries 1 to 20 from Form51, clears img3, then writes six
    ''' numbered rows 40 pixels apart.
    ''' </summary>
    Private Sub Form53_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim x, y As Integer
        ' The values come from Form51, so they must be set there before this form loads.
        For x = 1 To 20
            monkota(x) = Form51.monkota(x)
            monkotas(x) = Form51.monkotas(x)
        Next

        g3.FillRectangle(Brushes.White, 0, 0, img3.Width, img3.Height)

        y = 20
        g3.DrawString("１．", fnt, Brushes.Black, 0, y)
        ' Passing y - 13 cancels most of the +12 inside gyou23, so the text lands at y - 1, level
        ' with the row number at y; @cm@ keeps the unit upright.
        gyou23(50, y - 13, "x=" & monkotas(1) & "@cm@", 15)

        y = 60
        g3.DrawString("２．", fnt, Brushes.Black, 0, y)
        ' Rows 2 to 6 add the surface area (表面積) at 350 with cm² through ^ and the volume (体積) at
        ' 750 with cm³ through ~. Each row reads three consecutive monkotas entries: row 2 reads 2
        ' to 4 and row 6 reads 14 to 16.
        gyou23(50, y - 13, "x=" & monkotas(2) & "@cm@", 15)
        gyou23(250, y - 13, "表面積", 15)
        gyou23(350, y - 13, monkotas(3) & "(@cm@^)", 15)
        gyou23(650, y - 13, "体積", 15)
        gyou23(750, y - 13, monkotas(4) & "(@cm@~)", 15)

        y = 100
        g3.DrawString("３．", fnt, Brushes.Black, 0, y)
        gyou23(50, y - 13, "x=" & monkotas(5) & "@cm@", 15)
        gyou23(250, y - 13, "表面積", 15)
        gyou23(350, y - 13, monkotas(6) & "(@cm@^)", 15)
        gyou23(650, y - 13, "体積", 15)
        gyou23(750, y - 13, monkotas(7) & "(@cm@~)", 15)

        y = 140
        g3.DrawString("４．", fnt, Brushes.Black, 0, y)
        gyou23(50, y - 13, "x=" & monkotas(8) & "@cm@", 15)
        gyou23(250, y - 13, "表面積", 15)
        gyou23(350, y - 13, monkotas(9) & "(@cm@^)", 15)
        gyou23(650, y - 13, "体積", 15)
        gyou23(750, y - 13, monkotas(10) & "(@cm@~)", 15)

        y = 180
        g3.DrawString("５．", fnt, Brushes.Black, 0, y)
        gyou23(50, y - 13, "x=" & monkotas(11) & "@cm@", 15)
        gyou23(250, y - 13, "表面積", 15)
        gyou23(350, y - 13, monkotas(12) & "(@cm@^)", 15)
        gyou23(650, y - 13, "体積", 15)
        gyou23(750, y - 13, monkotas(13) & "(@cm@~)", 15)


        y = 220
        g3.DrawString("６．", fnt, Brushes.Black, 0, y)
        gyou23(50, y - 13, "x=" & monkotas(14) & "@cm@", 15)
        gyou23(250, y - 13, "表面積", 15)
        gyou23(350, y - 13, monkotas(15) & "(@cm@^)", 15)
        gyou23(650, y - 13, "体積", 15)
        gyou23(750, y - 13, monkotas(16) & "(@cm@~)", 15)


        ' img3 is 1000x800, so drawing it into 600x600 scales it by 0.6 across and 0.75 down; the
        ' volume column at 750 lands at 450.
        g.DrawImage(img3, 0, 0, 600, 600) '更新したグラフィックス画像を表示；
        PictureBox1.Image = img

    End Sub

    ''' <summary>
    ''' Offers to copy the displayed worksheet image to the clipboard after a Yes/No prompt.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim ret As DialogResult
        'YesNo のボタンを表示する
        'デフォルトは [はい] ボタン
        ret = MessageBox.Show("クリックボードにコピーしますか？",
                                  "",
                                  MessageBoxButtons.YesNo,
                                  MessageBoxIcon.Information)
        If ret = DialogResult.Yes Then
            '画像を取得
            With PictureBox1
                ' Passing True to SetDataObject keeps the image on the clipboard after the
                ' application exits.
                If Not (.Image Is Nothing) Then
                    'イメージをクリップボードにコピー
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")

        End If
    End Sub
End Class
