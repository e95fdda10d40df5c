Partial Class strnum
    Inherits System.Windows.Forms.Form

    ' フォームが明示的に Dispose をオーバーライドし、コンポーネント一覧をクリーンアップします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.TextBox1 = New System.Windows.Forms.TextBox
        '
        'RadioButton1
        '
        Me.RadioButton1.Location = New System.Drawing.Point(40, 32)
        Me.RadioButton1.Size = New System.Drawing.Size(72, 24)
        Me.RadioButton1.Text = "テキスト"
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(112, 32)
        Me.RadioButton2.Size = New System.Drawing.Size(56, 24)
        Me.RadioButton2.Text = "数値"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(16, 56)
        Me.Button1.Size = New System.Drawing.Size(72, 24)
        Me.Button1.Text = "OK"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(96, 56)
        Me.Button2.Size = New System.Drawing.Size(72, 24)
        Me.Button2.Text = "Cancel"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(8, 8)
        Me.NumericUpDown1.Size = New System.Drawing.Size(48, 22)
        Me.NumericUpDown1.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(60, 8)
        Me.TextBox1.Size = New System.Drawing.Size(108, 22)
        Me.TextBox1.Text = ""
        '
        'strnum
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.ClientSize = New System.Drawing.Size(178, 86)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.RadioButton1)
        Me.Text = "strnum"

    End Sub
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button

End Class
