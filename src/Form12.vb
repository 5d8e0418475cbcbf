Imports System.Drawing.Printing

''' <summary>
''' The print sheet of set 1. Form22 to Form72 inherit it: each set's 6題印刷 puts its 1300×1935
''' canvas into PictureBox1.Image and shows the sheet.
''' </summary>
Public Class Form12

    ''' <summary>
    ''' Shows the print dialog and prints only on OK, as Form43's PrintForm does, with the sheet
    ''' image in place of the screen capture.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim pd As New PrintDocument()
        AddHandler pd.PrintPage, AddressOf PrintDocument1_PrintPage

        Dim pdlg As New PrintDialog()
        pdlg.Document = pd
        If pdlg.ShowDialog() = DialogResult.OK Then
            pd.Print()
        End If
    End Sub

    ''' <summary>
    ''' Scales the sheet to fit inside the page margins, keeping its proportions.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim sheet As Image = PictureBox1.Image
        Dim bai As Single = Math.Min(e.MarginBounds.Width / sheet.Width, e.MarginBounds.Height / sheet.Height)
        e.Graphics.DrawImage(sheet, e.MarginBounds.X, e.MarginBounds.Y, sheet.Width * bai, sheet.Height * bai)
    End Sub

    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        Dim ret As DialogResult = MessageBox.Show("クリックボードにコピーしますか？", "",
            MessageBoxButtons.YesNo, MessageBoxIcon.Information)

        If ret = DialogResult.Yes Then
            With Me.PictureBox1
                If .Image IsNot Nothing Then
                    Clipboard.SetDataObject(.Image, True)
                End If
            End With
            MessageBox.Show("クリックボードにコピーしました。")
        End If
    End Sub
End Class
