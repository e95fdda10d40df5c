''' <summary>
''' Lets the user mark each heading from 2 to headercount with a trailing "*" (RadioButton2) or
''' clear that mark (RadioButton1), working on the copy tmp_header made on load. OK copies
''' tmp_header back to header and sets DataConv_Flg True, while Cancel leaves header unchanged and
''' sets it False, so callers can check DataConv_Flg after the form closes.
''' </summary>
Public Class strnum

    Public Sub New()
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim i As Integer

        ' Heading 1 is copied back unchanged, because the spinner never selects it.
        For i = 1 To headercount
            header(i) = tmp_header(i)
        Next i

        DataConv_Flg = True
        Me.Close()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        DataConv_Flg = False
        Me.Close()

    End Sub

    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged

        ' Setting Value in the wrap branches raises this event again, so the spinner wraps around:
        ' with headercount 5, stepping down to 1 jumps to 5, and stepping up to 6 jumps to 2.
        If 1 < NumericUpDown1.Value And NumericUpDown1.Value < headercount + 1 Then
            TextBox1.Text = tmp_header(CInt(NumericUpDown1.Value))
            If Strings.Right(tmp_header(CInt(NumericUpDown1.Value)), 1) = "*" Then
                RadioButton1.Checked = False
                RadioButton2.Checked = True
            Else
                RadioButton1.Checked = True
                RadioButton2.Checked = False
            End If
        ElseIf NumericUpDown1.Value < 2 Then
            NumericUpDown1.Value = headercount
        ElseIf headercount < NumericUpDown1.Value Then
            NumericUpDown1.Value = 2
        End If

    End Sub

    Private Sub strnum_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        For i = 1 To headercount
            tmp_header(i) = header(i)
        Next i
        ' The spinner starts at 2, so heading 2 is shown with its type.
        NumericUpDown1_ValueChanged(sender, e)

    End Sub

    Private Sub RadioButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.Click

        If Strings.Right(TextBox1.Text, 1) <> "*" Then
            TextBox1.Text = TextBox1.Text & "*"
            ' Only the radio clicks write the edited text back into tmp_header.
            tmp_header(CInt(NumericUpDown1.Value)) = Trim(TextBox1.Text)
        End If

    End Sub

    Private Sub RadioButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.Click

        If Strings.Right(TextBox1.Text, 1) = "*" Then
            TextBox1.Text = Strings.Left(TextBox1.Text, Len(TextBox1.Text) - 1)
            tmp_header(CInt(NumericUpDown1.Value)) = Trim(TextBox1.Text)
        End If

    End Sub

End Class
