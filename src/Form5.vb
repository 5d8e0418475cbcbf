''' <summary>
''' The prime-factorisation page that the menu's 素因数分解 opens.
''' </summary>
Public Class Form5

    ''' <summary>
    ''' Shows the number in the box as a product of primes, for example 360＝2³×3²×5. A prime shows
    ''' as itself. Anything but a whole number of 2 or more asks for one.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim n As Integer
        If Not Integer.TryParse(TextBox1.Text, n) OrElse n < 2 Then
            MessageBox.Show("2以上の整数を入力してください。")
            Return
        End If
        Label1.Text = n & "＝" & Soinsu(n)
    End Sub

    ''' <summary>
    ''' Divides out each prime in turn; a repeated prime gets its count as a superscript.
    ''' </summary>
    Function Soinsu(ByVal n As Integer) As String
        Dim kata As String = "⁰¹²³⁴⁵⁶⁷⁸⁹"
        Dim kotae As String = ""
        Dim p As Integer = 1
        Do While n > 1
            p = p + 1
            If p > n \ p Then
                ' No factor up to √n is left, so n itself is prime.
                p = n
            End If
            Dim kai As Integer = 0
            Do While n Mod p = 0
                n = n \ p
                kai = kai + 1
            Loop
            If kai > 0 Then
                If kotae <> "" Then
                    kotae = kotae & "×"
                End If
                kotae = kotae & p
                If kai > 1 Then
                    For Each c As Char In kai.ToString
                        kotae = kotae & kata(AscW(c) - AscW("0"c))
                    Next
                End If
            End If
        Loop
        Return kotae
    End Function
End Class
