''' <summary>
''' Reaches the program's default form instances (My.Forms) by name, as the program's own code
''' does, and clicks their buttons.
''' </summary>
Module Ui
    Function Form(ByVal name As String) As Form
        Return CType(CallByName(三平方.My.MyProject.Forms, name, CallType.Get), Form)
    End Function

    ''' <summary>
    ''' Puts r in place of the set's own random source, so that its problems draw known values.
    ''' </summary>
    Sub Seed(ByVal frm As Form, ByVal r As Random)
        frm.GetType().GetField("rnd", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(frm, r)
    End Sub

    Sub Click(ByVal frm As Form, ByVal button As String)
        frm.Show()
        CType(frm.Controls(button), Button).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Counts the pixels in the rectangle that are not white (and not transparent).
    ''' </summary>
    Function Inked(ByVal bmp As Bitmap, ByVal area As Rectangle) As Integer
        Dim n As Integer = 0
        For y As Integer = area.Top To area.Bottom - 1 Step 3
            For x As Integer = area.Left To area.Right - 1 Step 3
                Dim c As Color = bmp.GetPixel(x, y)
                If c.A > 0 AndAlso CInt(c.R) + c.G + c.B < 600 Then
                    n = n + 1
                End If
            Next
        Next
        Return n
    End Function
End Module

''' <summary>
''' A Random that hands out the given values in turn, so that a test chooses what a problem draws.
''' </summary>
Class Scripted
    Inherits Random
    Private ReadOnly values As Queue(Of Integer)

    Sub New(ParamArray values() As Integer)
        Me.values = New Queue(Of Integer)(values)
    End Sub

    Public Overrides Function [Next](ByVal minValue As Integer, ByVal maxValue As Integer) As Integer
        Return values.Dequeue()
    End Function
End Class
