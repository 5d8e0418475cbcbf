<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Button1 = New Button()
        Button2 = New Button()
        Button3 = New Button()
        Button4 = New Button()
        Button5 = New Button()
        Button6 = New Button()
        Button7 = New Button()
        Button8 = New Button()
        Label1 = New Label()
        Button9 = New Button()
        SuspendLayout()
        ' 
        ' Button1
        ' 
        Button1.Location = New Point(8, 32)
        Button1.Name = "Button1"
        Button1.Size = New Size(60, 22)
        Button1.TabIndex = 0
        Button1.Text = "問題1"
        Button1.UseVisualStyleBackColor = True
        ' 
        ' Button2
        ' 
        Button2.Location = New Point(8, 60)
        Button2.Name = "Button2"
        Button2.Size = New Size(60, 22)
        Button2.TabIndex = 1
        Button2.Text = "問題2"
        Button2.UseVisualStyleBackColor = True
        ' 
        ' Button3
        ' 
        Button3.Location = New Point(8, 87)
        Button3.Name = "Button3"
        Button3.Size = New Size(60, 22)
        Button3.TabIndex = 2
        Button3.Text = "問題3"
        Button3.UseVisualStyleBackColor = True
        ' 
        ' Button4
        ' 
        Button4.Location = New Point(8, 115)
        Button4.Name = "Button4"
        Button4.Size = New Size(60, 22)
        Button4.TabIndex = 3
        Button4.Text = "問題4"
        Button4.UseVisualStyleBackColor = True
        ' 
        ' Button5
        ' 
        Button5.Location = New Point(8, 143)
        Button5.Name = "Button5"
        Button5.Size = New Size(60, 22)
        Button5.TabIndex = 4
        Button5.Text = "問題5"
        Button5.UseVisualStyleBackColor = True
        ' 
        ' Button6
        ' 
        Button6.Font = New Font("MS UI Gothic", 6.5F)
        Button6.Location = New Point(74, 143)
        Button6.Name = "Button6"
        Button6.Size = New Size(60, 22)
        Button6.TabIndex = 5
        Button6.Text = "素因数分解"
        Button6.UseVisualStyleBackColor = True
        ' 
        ' Button7
        ' 
        Button7.Location = New Point(74, 32)
        Button7.Name = "Button7"
        Button7.Size = New Size(60, 22)
        Button7.TabIndex = 6
        Button7.Text = "問題6"
        Button7.UseVisualStyleBackColor = True
        ' 
        ' Button8
        ' 
        Button8.Location = New Point(74, 60)
        Button8.Name = "Button8"
        Button8.Size = New Size(60, 22)
        Button8.TabIndex = 7
        Button8.Text = "問題7"
        Button8.UseVisualStyleBackColor = True
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Font = New Font("MS UI Gothic", 12F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Label1.ForeColor = Color.Green
        Label1.Location = New Point(5, 9)
        Label1.Name = "Label1"
        Label1.Size = New Size(133, 16)
        Label1.TabIndex = 8
        Label1.Text = "三平方の定理計算"
        ' 
        ' Button9
        ' 
        Button9.Font = New Font("MS UI Gothic", 6F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Button9.Location = New Point(74, 115)
        Button9.Name = "Button9"
        Button9.Size = New Size(60, 22)
        Button9.TabIndex = 9
        Button9.Text = "計算の工夫"
        Button9.UseVisualStyleBackColor = True
        ' 
        ' Form1
        ' 
        AutoScaleDimensions = New SizeF(6F, 11F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(141, 174)
        Controls.Add(Button9)
        Controls.Add(Label1)
        Controls.Add(Button8)
        Controls.Add(Button7)
        Controls.Add(Button6)
        Controls.Add(Button5)
        Controls.Add(Button4)
        Controls.Add(Button3)
        Controls.Add(Button2)
        Controls.Add(Button1)
        Font = New Font("MS UI Gothic", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        Name = "Form1"
        Text = "Form1"
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents Button6 As Button
    Friend WithEvents Button7 As Button
    Friend WithEvents Button8 As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Button9 As Button

End Class
