Partial Class PocketDB
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem27 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem28 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem

    'メモ : 以下のプロシージャは Windows フォーム デザイナで必要です。 
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PocketDB))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MenuItem16 = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem20 = New System.Windows.Forms.MenuItem()
        Me.MenuItem19 = New System.Windows.Forms.MenuItem()
        Me.MenuItem21 = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.MenuItem17 = New System.Windows.Forms.MenuItem()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.MenuItem12 = New System.Windows.Forms.MenuItem()
        Me.MenuItem18 = New System.Windows.Forms.MenuItem()
        Me.MenuItem13 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItem22 = New System.Windows.Forms.MenuItem()
        Me.MenuItem25 = New System.Windows.Forms.MenuItem()
        Me.MenuItem24 = New System.Windows.Forms.MenuItem()
        Me.MenuItem23 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem15 = New System.Windows.Forms.MenuItem()
        Me.MenuItem26 = New System.Windows.Forms.MenuItem()
        Me.MenuItem14 = New System.Windows.Forms.MenuItem()
        Me.MenuItem28 = New System.Windows.Forms.MenuItem()
        Me.MenuItem27 = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.DataGrid1 = New System.Windows.Forms.DataGrid()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Timer1 = New System.Windows.Forms.Timer()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem2)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem3)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem4)
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.MenuItem5)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem16)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem8)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem9)
        Me.MenuItem1.Text = " ﾌｧｲﾙ "
        '
        'MenuItem5
        '
        Me.MenuItem5.Text = "Open"
        '
        'MenuItem16
        '
        Me.MenuItem16.Text = "-"
        '
        'MenuItem8
        '
        Me.MenuItem8.Enabled = False
        Me.MenuItem8.Text = "Save"
        '
        'MenuItem9
        '
        Me.MenuItem9.Enabled = False
        Me.MenuItem9.Text = "Save as"
        '
        'MenuItem2
        '
        Me.MenuItem2.Enabled = False
        Me.MenuItem2.MenuItems.Add(Me.MenuItem20)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem19)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem21)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem10)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem17)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem11)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem12)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem18)
        Me.MenuItem2.MenuItems.Add(Me.MenuItem13)
        Me.MenuItem2.Text = " 編集 "
        '
        'MenuItem20
        '
        Me.MenuItem20.Text = "行の追加"
        '
        'MenuItem19
        '
        Me.MenuItem19.Text = "行の削除"
        '
        'MenuItem21
        '
        Me.MenuItem21.Text = "-"
        '
        'MenuItem10
        '
        Me.MenuItem10.Text = "クリア"
        '
        'MenuItem17
        '
        Me.MenuItem17.Text = "-"
        '
        'MenuItem11
        '
        Me.MenuItem11.Text = "切り取り"
        '
        'MenuItem12
        '
        Me.MenuItem12.Text = "コピー"
        '
        'MenuItem18
        '
        Me.MenuItem18.Text = "-"
        '
        'MenuItem13
        '
        Me.MenuItem13.Enabled = False
        Me.MenuItem13.Text = "貼り付け"
        '
        'MenuItem3
        '
        Me.MenuItem3.Enabled = False
        Me.MenuItem3.MenuItems.Add(Me.MenuItem22)
        Me.MenuItem3.MenuItems.Add(Me.MenuItem25)
        Me.MenuItem3.MenuItems.Add(Me.MenuItem24)
        Me.MenuItem3.MenuItems.Add(Me.MenuItem23)
        Me.MenuItem3.Text = " 検索 "
        '
        'MenuItem22
        '
        Me.MenuItem22.Text = "全データ"
        '
        'MenuItem25
        '
        Me.MenuItem25.Text = "-"
        '
        'MenuItem24
        '
        Me.MenuItem24.Text = "検索"
        '
        'MenuItem23
        '
        Me.MenuItem23.Text = "絞込み"
        '
        'MenuItem4
        '
        Me.MenuItem4.MenuItems.Add(Me.MenuItem15)
        Me.MenuItem4.MenuItems.Add(Me.MenuItem26)
        Me.MenuItem4.MenuItems.Add(Me.MenuItem14)
        Me.MenuItem4.MenuItems.Add(Me.MenuItem28)
        Me.MenuItem4.MenuItems.Add(Me.MenuItem27)
        Me.MenuItem4.MenuItems.Add(Me.MenuItem6)
        Me.MenuItem4.MenuItems.Add(Me.MenuItem7)
        Me.MenuItem4.Text = " ﾂｰﾙ "
        '
        'MenuItem15
        '
        Me.MenuItem15.Text = "about"
        '
        'MenuItem26
        '
        Me.MenuItem26.Text = "ﾗｲｾﾝｽｷｰ"
        '
        'MenuItem14
        '
        Me.MenuItem14.Text = "-"
        '
        'MenuItem28
        '
        Me.MenuItem28.Enabled = False
        Me.MenuItem28.Text = "データ型の変更"
        '
        'MenuItem27
        '
        Me.MenuItem27.Text = "-"
        '
        'MenuItem6
        '
        Me.MenuItem6.Enabled = False
        Me.MenuItem6.Text = "昇順でｿｰﾄ"
        '
        'MenuItem7
        '
        Me.MenuItem7.Enabled = False
        Me.MenuItem7.Text = "降順でｿｰﾄ"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(128, 4)
        Me.TextBox1.Size = New System.Drawing.Size(86, 22)
        Me.TextBox1.Text = ""
        '
        'DataGrid1
        '
        Me.DataGrid1.Location = New System.Drawing.Point(1, 28)
        Me.DataGrid1.Size = New System.Drawing.Size(238, 165)
        Me.DataGrid1.Text = "DataGrid1"
        '
        'ComboBox1
        '
        Me.ComboBox1.Font = New System.Drawing.Font("MS UI Gothic", 9!, System.Drawing.FontStyle.Regular)
        Me.ComboBox1.Location = New System.Drawing.Point(1, 4)
        Me.ComboBox1.Size = New System.Drawing.Size(72, 23)
        '
        'ComboBox2
        '
        Me.ComboBox2.Font = New System.Drawing.Font("MS UI Gothic", 9!, System.Drawing.FontStyle.Regular)
        Me.ComboBox2.Items.Add("All")
        Me.ComboBox2.Items.Add("Like")
        Me.ComboBox2.Items.Add("＝")
        Me.ComboBox2.Items.Add("Not")
        Me.ComboBox2.Items.Add("=")
        Me.ComboBox2.Items.Add("=>")
        Me.ComboBox2.Items.Add(">")
        Me.ComboBox2.Items.Add("<=")
        Me.ComboBox2.Items.Add("<")
        Me.ComboBox2.Items.Add("<>")
        Me.ComboBox2.Items.Add("after")
        Me.ComboBox2.Items.Add("before")
        Me.ComboBox2.Location = New System.Drawing.Point(75, 4)
        Me.ComboBox2.Size = New System.Drawing.Size(51, 23)
        '
        'Timer1
        '
        Me.Timer1.Interval = 400
        '
        'TextBox2
        '
        Me.TextBox2.Enabled = False
        Me.TextBox2.Location = New System.Drawing.Point(160, 160)
        Me.TextBox2.Size = New System.Drawing.Size(72, 22)
        Me.TextBox2.Text = ""
        Me.TextBox2.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(60, 112)
        Me.ProgressBar1.Maximum = 10000
        Me.ProgressBar1.Size = New System.Drawing.Size(120, 18)
        Me.ProgressBar1.Visible = False
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("MS UI Gothic", 9!, System.Drawing.FontStyle.Regular)
        Me.Button1.Location = New System.Drawing.Point(216, 4)
        Me.Button1.Size = New System.Drawing.Size(22, 22)
        Me.Button1.Text = "..."
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(1, 195)
        Me.TextBox3.Multiline = True
        Me.TextBox3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox3.Size = New System.Drawing.Size(238, 72)
        Me.TextBox3.Text = ""
        '
        'PocketDB
        '
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.TextBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Text = "PocketDB"

    End Sub

End Class
