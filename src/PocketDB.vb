' A Windows Forms table editor. The load handler sets the row limit IDmax from the second line of
' an ini file. The open handler reads a tab- or comma-separated file whose first line names the
' columns into one DataTable, keyed on the first column, and binds a DataView of it to DataGrid1.
' Grid mouse and key handlers record the touched cell in hit_r and hit_c and its text in cd_org;
' the clear, cut, copy, paste and popup-editor handlers act on that cell. Search handlers rebuild
' the DataView with a RowFilter, and the save handlers write the grid back out with the file's
' separator. Most handlers need a file to have been opened first, because they use header,
' headercount, dtTable and numericflag, which the open handler sets.
Imports System.Math
Imports System.IO
Imports System.Text

Public Class PocketDB

    ''' <summary>
    ''' Entry point: runs the form's message loop until the form closes.
    ''' </summary>
    Shared Sub Main()
        Application.Run(New PocketDB)
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Row cap for loading: 99999 when the stored key matches, otherwise 50. The open loop stops
    ''' after this many data lines, and only the 99999 value enables the two save menus.
    ''' </summary>
    Dim IDmax As Integer
    ''' <summary>
    ''' Path of the loaded file. Opening sets it from the dialog, Save As replaces it, and Save
    ''' overwrites the file it names.
    ''' </summary>
    Dim ofname As String
    ''' <summary>
    ''' Field separator, a tab for .txt or a comma for .csv. During an open it briefly holds the
    ''' file's three-letter extension while the separator is chosen.
    ''' </summary>
    Dim sepmoji As String
    ''' <summary>
    ''' Holds exactly one table, "myTable", which is dropped and rebuilt on every open.
    ''' </summary>
    Dim dtSet As New DataSet("myDataSet")
    Dim dtTable As DataTable
    ''' <summary>
    ''' The key column is header(1), so two lines whose keys come out equal raise a constraint error
    ''' and end the load.
    ''' </summary>
    Dim pkCol As DataColumn
    Dim dtView As DataView
    Dim tblStyle As DataGridTableStyle
    Dim clmStyle As DataGridColumnStyle
    ''' <summary>
    ''' Indexed by 1-based header position; True when that header ends in "*". Grid columns are
    ''' 0-based, so handlers read numericflag(hit_c + 1). Index 0 is never set and stays False.
    ''' </summary>
    Dim numericflag() As Boolean
    '検索
    Dim searchfilter As String
    ''' <summary>
    ''' The whole filter now applied to dtView. Narrowing ANDs onto it, and every unfiltered rebuild
    ''' clears it.
    ''' </summary>
    Dim searchfilter_old As String
    '編集
    Dim hit_r As Integer
    Dim hit_c As Integer
    ''' <summary>
    ''' Text of the selected cell, taken when the cell is picked; Copy and Cut take their value from
    ''' here.
    ''' </summary>
    Dim cd_org As String
    ''' <summary>
    ''' Internal clipboard; an empty string means there is nothing to paste.
    ''' </summary>
    Dim clip_boad As String
    ''' <summary>
    ''' True after Copy, so paste can repeat; False after Cut, so the first paste empties the
    ''' clipboard.
    ''' </summary>
    Dim paste_more_flg As Boolean

    ''' <summary>
    ''' Last pointer position over the grid; Timer1_Tick places the popup editor there.
    ''' </summary>
    Dim inpbox_x As Integer
    Dim inpbox_y As Integer

    ''' <summary>
    ''' True while a mouse button is down on the form itself; PocketDB_MouseMove uses it to drag the
    ''' grid/TextBox3 split.
    ''' </summary>
    Dim DG_mousedown As Boolean

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim line As String
        Dim license As String

        ' A missing or short ini file jumps to license_err without a matching key, so the limit
        ' falls to 50.
        On Error GoTo license_err
        Dim sr As New StreamReader("Program Files\PocketDB410\pocketdbini.txt", System.Text.Encoding.Default)
        ' The first line is read and ignored; the key is on the second line, the layout that
        ' MenuItem26_Click writes.
        line = sr.ReadLine
        license = sr.ReadLine
        sr.Close()
license_err:
        If Trim(license) = "YOUR-LICENSE-KEY" Then
            IDmax = 99999
        Else
            IDmax = 50
        End If

    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Dim rowcnt As Integer
        Dim csvline As String
        Dim csvcell As String
        Dim datarow As DataRow

        Dim i, k As Integer

        On Error GoTo FileOpen_err

        ' DataConv_Flg is checked after MenuItem28's dialog. When it is set, the current ofname
        ' and header array are reused, and the file dialog and header parse are skipped.
        If DataConv_Flg = False Then
            ofname = OpenFileName()
            If ofname = "" Then
                Exit Sub
            End If
        End If

        ' The extension picks the separator: "data.CSV" gives "csv" and a comma. Any other
        ' extension returns before the table or grid is touched.
        sepmoji = LCase(Microsoft.VisualBasic.Right(ofname, 3))

        Select Case sepmoji
            Case "txt"
                sepmoji = vbTab
            Case "csv"
                sepmoji = ","
            Case Else
                Exit Sub
        End Select

        ProgressBar1.Maximum = 1000
        Refresh()
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Dim r As StreamReader = New StreamReader(ofname, System.Text.Encoding.Default)
        ' Appending a separator and vbCr makes every field end in a separator, so the loop can cut
        ' up to the next separator until only vbCr is left. For example, "id,name" becomes
        ' "id,name," & vbCr, which yields "id" and then "name".
        csvline = r.ReadLine & sepmoji & vbCr

        If DataConv_Flg = False Then
            ' header is 1-based: slot 0 stays empty and each cell goes to UBound + 1, so after the
            ' loop headercount equals the number of columns.
            ReDim header(0)
            ReDim tmp_header(0)

            Do
                csvcell = Microsoft.VisualBasic.Left(csvline, InStr(csvline, sepmoji) - 1)
                csvline = Mid(csvline, InStr(csvline, sepmoji) + 1)
                headercount = UBound(header) + 1
                ReDim Preserve header(headercount)
                ReDim Preserve tmp_header(headercount)
                header(headercount) = csvcell
                tmp_header(headercount) = csvcell
            Loop Until csvline = vbCr
        End If

        ' Dropping the old table discards all earlier rows, columns and the key, so each open
        ' starts from nothing.
        dtSet.Tables.Clear()

        dtTable = dtSet.Tables.Add("myTable")

        ' PrimaryKeyとして設定する列を作成
        pkCol = dtTable.Columns.Add(header(1), System.Type.GetType("System.String"))
        dtTable.PrimaryKey = New DataColumn() {pkCol}

        ReDim numericflag(headercount)

        ' A header ending in "*", such as "price*", becomes a Single column with its numericflag
        ' set. Every other header after the first becomes a text column.
        For i = 2 To headercount
            If Microsoft.VisualBasic.Right(header(i), 1) = "*" Then
                dtTable.Columns.Add(header(i), System.Type.GetType("System.Single"))
                numericflag(i) = True
            Else
                dtTable.Columns.Add(header(i), System.Type.GetType("System.String"))
                numericflag(i) = False
            End If
        Next

        ComboBox1.Items.Clear()
        For i = 1 To headercount
            ComboBox1.Items.Add(header(i))
        Next
        ' Selects the second column as the sort and search column, but only when a second column
        ' exists.
        If headercount > 1 Then
            ComboBox1.SelectedIndex = 1
        End If

        ComboBox2.SelectedIndex = 1

        tblStyle = New DataGridTableStyle
        tblStyle.MappingName = "myTable"

        DataGrid1.TableStyles.Clear()
        DataGrid1.TableStyles.Add(tblStyle)

        tblStyle.GridColumnStyles.Clear()


        For i = 1 To headercount
            clmStyle = New DataGridTextBoxColumn

            clmStyle.MappingName = header(i)
            clmStyle.HeaderText = header(i)
            ' The column width is 10 pixels per header character plus 10; "name" gives 50.
            clmStyle.Width = Len(header(i)) * 10 + 10
            ' Numeric cells left as DBNull show as blank instead of the grid's default null text.
            clmStyle.NullText = ""
            tblStyle.GridColumnStyles.Add(clmStyle)
        Next

        '1行目セット
        csvline = r.ReadLine

        '2行目以降
        Do Until ((csvline = "") Or (rowcnt = IDmax))

            Dim datacount As Integer
            Dim datafld As String

            ' The loop ends on a blank line, at end of file (ReadLine returns Nothing, which
            ' equals "" in a VB string compare), or once rowcnt reaches IDmax. With IDmax 50, at
            ' most 50 data lines are taken.
            rowcnt = rowcnt + 1

            datacount = 0

            ' Same separator-and-vbCr sentinel as the header line, so the inner loop ends on the
            ' last field.
            csvline = csvline & sepmoji & vbCr

            datarow = dtTable.NewRow()
            Do
                datafld = Trim(Microsoft.VisualBasic.Left(csvline, InStr(csvline, sepmoji) - 1))
                csvline = Mid(csvline, InStr(csvline, sepmoji) + 1)
                datacount = datacount + 1
                If datacount = 1 Then
                    ' The key goes through Val and is formatted to five digits: " 7" gives
                    ' "00007", "abc" gives "00000", and "123456" stays "123456". Keys are stored
                    ' as text of this form, so text order matches number order up to five digits.
                    datarow(header(datacount)) = Format(Val(datafld), "00000")
                Else
                    If numericflag(datacount) = True Then
                        ' Text that is not numeric in a numeric column is skipped, leaving that
                        ' cell DBNull.
                        If IsNumeric(datafld) Then
                            datarow(header(datacount)) = CDbl(datafld)
                        End If
                    Else
                        datarow(header(datacount)) = datafld
                    End If
                End If
                ' Fields beyond the header's count are not read.
            Loop Until csvline = vbCr Or datacount = headercount
            If datarow(header(1)) = "" Then Exit Do
            ' A line with fewer fields than headers gets "" in its missing text columns, while
            ' missing numeric columns stay DBNull. With 4 headers and the line "a,b", datacount
            ' ends at 2, so k runs from 3 to 4.
            For k = datacount + 1 To headercount
                If numericflag(k) = False Then
                    datarow(header(k)) = ""
                End If
            Next

            dtTable.Rows.Add(datarow)

            csvline = r.ReadLine

        Loop
        ProgressBar1.Value = 950
        r.Close()

        ' An unfiltered, unsorted view of current rows; searches later replace it with a filtered
        ' one.
        dtView = New DataView(dtSet.Tables("myTable"), "", "", DataViewRowState.CurrentRows)
        DataGrid1.DataSource = dtView

        TextBox1.Text = ""
        searchfilter = ""
        searchfilter_old = ""

        TextBox3.Text = "　件数：" & dtView.Count & vbCrLf

        ProgressBar1.Value = ProgressBar1.Maximum

        MenuItem2.Enabled = True
        MenuItem3.Enabled = True
        MenuItem6.Enabled = True
        MenuItem7.Enabled = True
        ' The menu that opens strnum is enabled only when there is more than one column.
        MenuItem28.Enabled = (headercount > 1)

        ' Overwrite and Save As become available only at the full row limit.
        If IDmax = 99999 Then
            MenuItem8.Enabled = True
            MenuItem9.Enabled = True
        End If

        ProgressBar1.Visible = False
        ' Paste is disabled because clip_boad is emptied just below.
        MenuItem13.Enabled = False

        clip_boad = ""
        cd_org = ""

        Cursor.Current = System.Windows.Forms.Cursors.Default
        ' Clearing the flag makes the next open show the file dialog and parse the header line
        ' again.
        DataConv_Flg = False

        ' Resets the split to its default. TextBox3's bottom is 195 + 72 = 267, the same bottom
        ' that PocketDB_MouseMove keeps.
        DataGrid1.Height = 165
        TextBox3.Top = 195
        TextBox3.Height = 72

        Exit Sub

        'ファイル読み込みエラー
FileOpen_err:
        Cursor.Current = System.Windows.Forms.Cursors.Default
        ' The file is closed, and the grid shows the rows read so far, not the table cleared above.
        If Not r Is Nothing Then r.Close()
        DataGrid1.DataSource = dtTable
        Dim msg As String
        Dim mstyle As MsgBoxStyle
        Dim mtitle As String

        msg = "ファイルの読込み中に" & vbLf & "エラーが発生しました" & vbLf
        msg = msg & "ErrNo:" & Err.Number

        mstyle = MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton1
        mtitle = "FileOpen"
        MsgBox(msg, mstyle, mtitle)
        ProgressBar1.Visible = False
    End Sub
    '---上書き保存
    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        ' Overwrites ofname with the header line and then every row as the grid shows it, after
        ' asking the user. The default answer is No.
        Dim i, f As Integer

        Dim csvline As String
        Dim r As StreamWriter

        ' The filter and sort must be gone before writing: rows are read from the grid by index up
        ' to dtTable.Rows.Count, and a filtered view would have fewer rows than that.
        searchfilter = ""
        TextBox1.Text = ""
        dtView = New DataView(dtSet.Tables("myTable"), "", "", DataViewRowState.CurrentRows)
        DataGrid1.DataSource = dtView
        TextBox3.Text = searchfilter & "　件数：" & dtView.Count & vbCrLf
        searchfilter_old = ""

        Dim msg As String
        Dim mstyle As MsgBoxStyle
        Dim mtitle As String
        Dim ret As MsgBoxResult

        msg = "上書き保存しますか"
        mstyle = MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2
        mtitle = "Save"
        ret = MsgBox(msg, mstyle, mtitle)

        If ret = MsgBoxResult.No Then
            Exit Sub
        End If

        Refresh()

        On Error GoTo Save_err
        r = New StreamWriter(ofname, False, System.Text.Encoding.Default)

        For f = 1 To headercount
            ' Headers are written with their "*" kept, so a reopened file gets the same numeric
            ' columns. The trailing separator is cut off by the Left call below.
            csvline = csvline & header(f) & sepmoji
        Next
        csvline = Microsoft.VisualBasic.Left(csvline, Len(csvline) - 1)

        r.WriteLine(csvline)

        ProgressBar1.Value = 0
        ProgressBar1.Visible = True
        ProgressBar1.Maximum = dtTable.Rows.Count

        For i = 0 To (dtTable.Rows.Count - 1)
            csvline = ""
            For f = 0 To (headercount - 1)
                ' Grid column f is header(f + 1), so the key column comes first in each written
                ' line.
                csvline = csvline & DataGrid1.Item(i, f) & sepmoji
            Next
            csvline = Microsoft.VisualBasic.Left(csvline, Len(csvline) - 1)
            r.WriteLine(csvline)
            ProgressBar1.Value = i
        Next
        r.Close()
        ProgressBar1.Visible = False

        Exit Sub

        'セーブ処理エラー
Save_err:
        msg = "エラーが発生しました"
        mstyle = MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton1
        mtitle = "FileSave"
        MsgBox(msg, mstyle, mtitle)
        If Not r Is Nothing Then r.Close()
        ProgressBar1.Visible = False

    End Sub

    ''' <summary>
    ''' Save As: asks for a name, telling the dialog whether the current file is tab-separated. It
    ''' then writes the header and rows the same way MenuItem8_Click does, and the accepted name
    ''' becomes ofname, so later overwrites go to it.
    ''' </summary>
    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        Dim i, f As Integer
        Dim tabflag As Boolean

        Dim csvline As String
        Dim r As StreamWriter
        Dim sfname As String

        searchfilter = ""
        TextBox1.Text = ""
        dtView = New DataView(dtSet.Tables("myTable"), "", "", DataViewRowState.CurrentRows)
        DataGrid1.DataSource = dtView
        TextBox3.Text = searchfilter & "　件数：" & dtView.Count & vbCrLf
        searchfilter_old = ""

        ' tabflag is True when the current file is tab-separated.
        Select Case sepmoji
            Case vbTab
                tabflag = True
            Case ","
                tabflag = False
        End Select

        sfname = SaveFileName(tabflag)
        ' An empty name, as when the dialog is cancelled, writes nothing.
        If sfname <> "" Then

            ' The chosen file's extension decides the separator for the new file, which then
            ' becomes the loaded file. Any other extension returns without writing or changing them.
            Select Case LCase(Microsoft.VisualBasic.Right(sfname, 3))
                Case "txt"
                    sepmoji = vbTab
                Case "csv"
                    sepmoji = ","
                Case Else
                    Exit Sub
            End Select
            ofname = sfname

            Refresh()

            On Error GoTo Save_err
            r = New StreamWriter(ofname, False, System.Text.Encoding.Default)

            For f = 1 To headercount
                csvline = csvline & header(f) & sepmoji
            Next
            csvline = Microsoft.VisualBasic.Left(csvline, Len(csvline) - 1)

            r.WriteLine(csvline)

            ProgressBar1.Value = 0
            ProgressBar1.Visible = True
            ProgressBar1.Maximum = dtTable.Rows.Count

            For i = 0 To (dtTable.Rows.Count - 1)
                csvline = ""
                For f = 0 To (headercount - 1)
                    csvline = csvline & DataGrid1.Item(i, f) & sepmoji
                Next
                csvline = Microsoft.VisualBasic.Left(csvline, Len(csvline) - 1)
                r.WriteLine(csvline)
                ProgressBar1.Value = i
            Next
            r.Close()
            ProgressBar1.Visible = False

        End If
        Exit Sub

Save_err:
        MsgBox("エラーが発生しました", MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton1, "FileSave")
        If Not r Is Nothing Then r.Close()
        ProgressBar1.Visible = False

    End Sub

    ''' <summary>
    ''' Records the cell under the pointer and shows in TextBox3 either the whole row (row-header
    ''' hit) or that one cell. It then starts Timer1; if the button is still held when the timer
    ''' ticks, the popup editor opens, and MouseUp stops the timer for a quick click.
    ''' </summary>
    Private Sub DataGrid1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseDown
        Dim myHit As DataGrid.HitTestInfo
        Dim i As Integer

        On Error GoTo dataGrid1_err

        ' HitTest gives row -1 for points outside the rows, such as the column headers; the popup
        ' is still hidden before the method returns.
        myHit = DirectCast(sender, DataGrid).HitTest(e.X, e.Y)
        hit_r = myHit.Row
        hit_c = myHit.Column

        TextBox2.Visible = False
        TextBox2.Enabled = False

        If hit_r < 0 Then
            Exit Sub
        End If

        If hit_c = -1 Then
            TextBox3.Text = ""
            For i = 1 To headercount
                ' DataGrid1.Item is 0-based and header is 1-based, hence i - 1. Each line reads
                ' "name  value".
                TextBox3.Text = TextBox3.Text & header(i) & "  " & DataGrid1.Item(hit_r, i - 1) & vbCrLf
            Next
        Else
            ' A DBNull cell makes CType raise error 13, which the handler below turns into an
            ' empty cd_org.
            cd_org = CType(DataGrid1.Item(hit_r, hit_c), String)
            TextBox3.Text = header(hit_c + 1) & "  " & cd_org & vbCrLf
        End If

        inpbox_x = e.X
        inpbox_y = e.Y
        Timer1.Enabled = True
        Exit Sub

dataGrid1_err:
        Select Case Err.Number
            Case 13
                cd_org = ""
            Case Else
        End Select
        ' Resumes at the statement after the failing one, so TextBox3 still shows the column name
        ' and the timer still starts.
        Resume Next

    End Sub

    ''' <summary>
    ''' The key column and the row header (hit_c below 1) are ignored. On Enter, the tracked row
    ''' moves down one and that row's cell text becomes cd_org. In every case the cell is written
    ''' back with wd and shown in TextBox3.
    ''' </summary>
    Private Sub DataGrid1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataGrid1.KeyPress
        Dim wd As String

        On Error GoTo keypress_err

        If hit_c < 1 Then
            Exit Sub
        End If

        wd = CType(DataGrid1.Item(hit_r, hit_c), String)

        Select Case e.KeyChar

            Case ControlChars.Cr
                hit_r = hit_r + 1
                If numericflag(hit_c + 1) Then
                    wd = CType(DataGrid1.Item(hit_r, hit_c), String)
                Else
                    wd = CType(DataGrid1.Item(hit_r, hit_c), String)
                End If
                cd_org = wd
        End Select

        DataGrid1.Item(hit_r, hit_c) = wd

        TextBox3.Text = header(hit_c + 1) & "  " & wd & vbCrLf

        Exit Sub
keypress_err:
        ' Every error resumes at the next statement, so a failing step is skipped and the handler
        ' carries on.
        Resume Next

    End Sub

    Private Sub DataGrid1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.CurrentCellChanged

        ' Skipped while hit_c is -1, that is, after a row-header hit or while TextBox1 has focus.
        ' This keeps those states, which Delete and Paste rely on, from being replaced by the
        ' grid's current cell.
        If hit_c = -1 Then
            Exit Sub
        End If
        On Error GoTo dataGrid1_ccc_err

        hit_r = DataGrid1.CurrentCell.RowNumber
        hit_c = DataGrid1.CurrentCell.ColumnNumber
        ' A DBNull cell raises error 13 here, and cd_org becomes empty below.
        cd_org = CType(DataGrid1.Item(hit_r, hit_c), String)
        TextBox3.Text = header(hit_c + 1) & "  " & cd_org & vbCrLf

        Exit Sub

dataGrid1_ccc_err:
        Select Case Err.Number
            Case 13
                cd_org = ""
            Case Else
        End Select
        Resume Next
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        TextBox3.Text = ""
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        'Z→A
        On Error GoTo menu_z_a_err
        ' Sorts only the current dtView by the column named in ComboBox1. An unknown name raises
        ' and is swallowed, leaving the previous order. Any later rebuild of the view (search,
        ' add, delete, save) drops the sort.
        dtView.Sort = ComboBox1.Text & " DESC"
menu_z_a_err:
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        'A→Z
        On Error GoTo menu_a_z_err
        dtView.Sort = ComboBox1.Text & " ASC"
menu_a_z_err:
    End Sub

    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
        'クリア

        On Error GoTo clear_err
        ' Numeric cells get DBNull because a Single column cannot hold an empty string; text cells
        ' get "".
        If numericflag(hit_c + 1) Then
            DataGrid1.Item(hit_r, hit_c) = System.DBNull.Value
        Else
            DataGrid1.Item(hit_r, hit_c) = ""
        End If
        TextBox3.Text = header(hit_c + 1) & vbCrLf
        ' Clearing also empties the internal clipboard and disables Paste.
        clip_boad = ""
        MenuItem13.Enabled = False
clear_err:
    End Sub

    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        '切り取り
        On Error GoTo cut_err
        If numericflag(hit_c + 1) Then
            DataGrid1.Item(hit_r, hit_c) = System.DBNull.Value
        Else
            DataGrid1.Item(hit_r, hit_c) = ""
        End If
        TextBox3.Text = header(hit_c + 1) & vbCrLf
        ' cd_org still holds the value from before the cell was cleared, because it was captured
        ' when the cell was selected. The cut value can be pasted once.
        clip_boad = cd_org
        MenuItem13.Enabled = True
        paste_more_flg = False
cut_err:
    End Sub

    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        'コピー

        On Error GoTo cpy_err
        ' Copy leaves the cell alone and lets the value be pasted any number of times.
        clip_boad = cd_org
        MenuItem13.Enabled = True
        paste_more_flg = True
cpy_err:
    End Sub

    Private Sub MenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem13.Click
        '貼り付け
        On Error GoTo pst_err
        ' With nothing stored, only the refresh and clipboard steps below run.
        If clip_boad = "" Then

        Else
            ' Both are -1 only after TextBox1 got focus, so the paste goes into the search box.
            If hit_c = -1 And hit_r = -1 Then
                TextBox1.Text = clip_boad
            Else
                If numericflag(hit_c + 1) Then
                    ' Numeric columns get Val of the text: "12.5kg" gives 12.5 and "abc" gives 0.
                    DataGrid1.Item(hit_r, hit_c) = Val(clip_boad)
                Else
                    DataGrid1.Item(hit_r, hit_c) = clip_boad
                End If
            End If
            TextBox3.Text = header(hit_c + 1) & "  " & DataGrid1.Item(hit_r, hit_c) & vbCrLf
        End If
        ' Re-reads hit_r, hit_c and cd_org from the grid's current cell, so a later Copy takes the
        ' pasted value.
        DataGrid1_CurrentCellChanged(sender, e)
        ' After a Cut, the first paste empties the clipboard and disables Paste.
        If paste_more_flg = False Then
            clip_boad = ""
            MenuItem13.Enabled = False
        End If

pst_err:
    End Sub

    ''' <summary>
    ''' Clears any search so the new row is not hidden. It then adds a row keyed one above the
    ''' current highest key, with "" in text columns and DBNull in numeric ones, the same fill the
    ''' loader uses.
    ''' </summary>
    Private Sub MenuItem20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem20.Click
        '行の追加
        Dim datarow As DataRow
        Dim i As Integer

        TextBox1.Text = ""
        searchfilter_old = ""
        dtView = New DataView(dtSet.Tables("myTable"), "", "", DataViewRowState.CurrentRows)
        DataGrid1.DataSource = dtView
        TextBox3.Text = "　件数：" & dtView.Count & vbCrLf

        On Error GoTo add_err
        ' Compute("Max") over the string key column returns the greatest key text, and adding 1
        ' turns it into a number before formatting.
        datarow = dtTable.NewRow()
        ' The new key is the highest key plus 1: "00041" gives "00042".
        datarow(header(1)) = Format(dtTable.Compute("Max([" & header(1) & "])", "") + 1, "00000")
        For i = 2 To headercount
            If numericflag(i) Then
                datarow(header(i)) = System.DBNull.Value
            Else
                datarow(header(i)) = ""
            End If
        Next
        dtTable.Rows.Add(datarow)

        ' Rebuilding the view shows the new row unfiltered and drops any sort.
        dtView = New DataView(dtSet.Tables("myTable"), "", "", DataViewRowState.CurrentRows)
        DataGrid1.DataSource = dtView
        TextBox3.Text = ""

add_err:
    End Sub

    ''' <summary>
    ''' Deletes the row whose header was last clicked.
    ''' </summary>
    Private Sub MenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem19.Click
        '行の削除
        Dim datarow As DataRow

        On Error GoTo del_err
        ' Only a row-header hit (column -1 with a valid row) deletes anything.
        If hit_c = -1 And hit_r <> -1 Then
            ' The row is found through dtView by its displayed index, so in a sorted or filtered
            ' view the deleted row is the one the user sees.
            datarow = dtView(hit_r).Row
            dtTable.Rows.Remove(datarow)

            dtView = New DataView(dtSet.Tables("myTable"), "", "", DataViewRowState.CurrentRows)
            DataGrid1.DataSource = dtView
            TextBox3.Text = ""
        End If
del_err:
    End Sub

    Private Sub MenuItem24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem24.Click
        '検索
        kensaku(False)

    End Sub

    Private Sub MenuItem23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem23.Click
        '絞込み
        kensaku(True)

    End Sub

    Private Sub MenuItem22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem22.Click
        '検索フィルタ解除

        TextBox1.Text = ""
        searchfilter_old = ""
        dtView = New DataView(dtSet.Tables("myTable"), "", "", DataViewRowState.CurrentRows)
        DataGrid1.DataSource = dtView
        TextBox3.Text = "　件数：" & dtView.Count & vbCrLf

    End Sub

    ''' <summary>
    ''' Builds a RowFilter from the column in ComboBox1, the operator in ComboBox2 and the text in
    ''' TextBox1, then rebuilds dtView with it. When seekmethod is True and a filter is already
    ''' active, the new condition is ANDed onto it; otherwise it replaces it. TextBox3 gains one
    ''' line per applied condition, with the row count, and is cleared when a fresh search starts.
    ''' </summary>
    Private Sub kensaku(ByVal seekmethod As Boolean)
        Dim sfilter As String

        On Error GoTo seek_err
        If ComboBox1.Text = "" Then
            ' With no column chosen, the third column is used.
            ComboBox1.SelectedIndex = 2
        End If

        Select Case ComboBox2.SelectedItem
            ' "All" removes the filter and forces a fresh search, so narrowing cannot keep an old
            ' condition.
            Case "All"
                searchfilter = ""
                TextBox1.Text = ""
                seekmethod = False
            Case "Like"
                ' Text operators quote the value and double any single quote, so it's becomes
                ' 'it''s'. Like wraps the value in * to match it anywhere.
                searchfilter = "[" & ComboBox1.SelectedItem & "] Like '*" & Replace(TextBox1.Text, "'", "''") & "*'"
            Case "＝"
                searchfilter = "[" & ComboBox1.SelectedItem & "] = '" & Replace(TextBox1.Text, "'", "''") & "'"
            Case "Not"
                searchfilter = "[" & ComboBox1.SelectedItem & "] <> '" & Replace(TextBox1.Text, "'", "''") & "'"
            Case "="
                ' The half-width operators insert the text unquoted for numeric compares: ">" with
                ' 100 gives "[price*] > 100". An invalid expression raises at the DataView below
                ' and jumps to seek_err, leaving dtView and searchfilter_old as they were.
                searchfilter = "[" & ComboBox1.SelectedItem & "] = " & TextBox1.Text
            Case "=>"
                searchfilter = "[" & ComboBox1.SelectedItem & "] >= " & TextBox1.Text
            Case ">"
                searchfilter = "[" & ComboBox1.SelectedItem & "] > " & TextBox1.Text
            Case "<="
                searchfilter = "[" & ComboBox1.SelectedItem & "] <= " & TextBox1.Text
            Case "<"
                searchfilter = "[" & ComboBox1.SelectedItem & "] < " & TextBox1.Text
            Case "after"
                ' The date operators wrap the text in #, the DataColumn expression form for date
                ' literals.
                searchfilter = "[" & ComboBox1.SelectedItem & "] >= #" & TextBox1.Text & "#"
            Case "before"
                searchfilter = "[" & ComboBox1.SelectedItem & "] <= #" & TextBox1.Text & "#"
        End Select

        If seekmethod Then
            ' Narrowing with no active filter behaves as a fresh search.
            If searchfilter_old <> "" Then
                sfilter = searchfilter_old & " AND " & searchfilter
            Else
                seekmethod = False
                TextBox3.Text = ""
                sfilter = searchfilter
            End If
        Else
            searchfilter_old = ""
            TextBox3.Text = ""
            sfilter = searchfilter
        End If

        dtView = New DataView(dtSet.Tables("myTable"), sfilter, "", DataViewRowState.CurrentRows)
        DataGrid1.DataSource = dtView
        TextBox3.Text = TextBox3.Text & searchfilter & "　件数：" & dtView.Count & vbCrLf
        ' Stores the combined filter so the next narrowing builds on it.
        searchfilter_old = sfilter

seek_err:
    End Sub

    ''' <summary>
    ''' Tracks the pointer so the popup opens where the pointer is when the timer fires.
    ''' </summary>
    Private Sub DataGrid1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseMove
        inpbox_x = e.X
        inpbox_y = e.Y
    End Sub

    ''' <summary>
    ''' A release before the first tick cancels the popup, so a quick click only selects the cell.
    ''' </summary>
    Private Sub DataGrid1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseUp
        Timer1.Enabled = False
    End Sub
    ''タイマーカウントはタイマーのプロパティ画面から
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Long-press editor for any column but the key (hit_c above 0). It loads the cell text
        ' into TextBox2, sizes it at 60 px under 6 characters, 12 px per character under 17 (10
        ' characters gives 120), and 200 px otherwise, then focuses it with the caret at the end.
        On Error GoTo tick_err
        If hit_c > 0 Then
            TextBox2.Text = CType(DataGrid1.Item(hit_r, hit_c), String)
            If TextBox2.TextLength < 6 Then
                TextBox2.Width = 60
            Else
                If TextBox2.TextLength < 17 Then
                    TextBox2.Width = TextBox2.TextLength * 12
                Else
                    TextBox2.Width = 200
                End If
            End If

            ' Placed 12 px left of the pointer when it fits inside the grid; otherwise
            ' right-aligned 20 px in from the grid's right edge.
            If inpbox_x + TextBox2.Width < DataGrid1.Width Then
                TextBox2.Left = inpbox_x - 12
            Else
                TextBox2.Left = DataGrid1.Width - TextBox2.Width - 20
            End If
            ' The pointer y is relative to the grid, so the grid's Top converts it to form
            ' coordinates, and the box sits 27 px above the pointer.
            TextBox2.Top = inpbox_y + DataGrid1.Top - 27
            TextBox2.Enabled = True
            TextBox2.Visible = True
            TextBox2.SelectionStart = TextBox2.TextLength
            TextBox2.Focus()
        End If

        Exit Sub
tick_err:
        ' A DBNull cell makes the CType above raise, so the editor opens blank.
        If IsDBNull(DataGrid1.Item(hit_r, hit_c)) Then
            TextBox2.Text = ""
        End If
        Resume Next
    End Sub

    ''' <summary>
    ''' Each change to TextBox2 is written straight into the tracked cell, including the change
    ''' Timer1_Tick makes when it loads the cell's own text.
    ''' </summary>
    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

        ' Error 5 from storing text a numeric column cannot hold stores DBNull instead. Error 13
        ' retries with the plain text, and the method then resumes.
        On Error GoTo tc_err

        DataGrid1.Item(hit_r, hit_c) = TextBox2.Text

        Exit Sub
tc_err:
        Select Case Err.Number
            Case 5
                DataGrid1.Item(hit_r, hit_c) = System.Convert.DBNull
            Case 13
                DataGrid1.Item(hit_r, hit_c) = TextBox2.Text
            Case Else
        End Select
        Resume Next
    End Sub

    Private Sub TextBox2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyUp

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        kensaku(False)
    End Sub

    Private Sub MenuItem15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem15.Click
        Dim msg As String
        msg = "     PocketDB  ver4.10" & vbCrLf & vbCrLf
        msg = msg & "         2006/7/23" & vbCrLf & vbCrLf
        msg = msg & "Copyright  K.Sample"

        MsgBox(msg, MsgBoxStyle.OkOnly, "about")

    End Sub

    ''' <summary>
    ''' Prompts for the key, prefilled with the stored one. A match sets the limit to 99999,
    ''' rewrites the ini file as a "[key]" line followed by the key (the two-line layout Form1_Load
    ''' reads) and enables both save menus. A wrong non-empty key sets the limit to 50 and shows a
    ''' message, and an empty entry changes nothing. The new limit applies at the next open.
    ''' </summary>
    Private Sub MenuItem26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem26.Click
        Dim line As String
        Dim input As Object
        Dim license As String
        Dim errormsg As String
        Dim errorstyle As MsgBoxStyle
        Dim errortitle As String

        ' If the ini file cannot be read, the handler jumps to the error message and the prompt
        ' never appears.
        On Error GoTo license_err
        Dim sr As New StreamReader("Program Files\PocketDB410\pocketdbini.txt", System.Text.Encoding.Default)
        line = sr.ReadLine
        license = sr.ReadLine
        sr.Close()
        Dim licensekey As String

        licensekey = "ライセンスキーを入力して下さい。" & vbCrLf

        input = InputBox(licensekey, "License", license, -1, -1)
        'ライセンス入力
        license = Trim(CType(input, String))

        If license = "YOUR-LICENSE-KEY" Then
            IDmax = 99999
            Dim sw As New StreamWriter("Program Files\PocketDB410\pocketdbini.txt", False, System.Text.Encoding.Default)
            sw.WriteLine("[key]")
            sw.Write(license)
            sw.Close()
            MenuItem8.Enabled = True
            MenuItem9.Enabled = True
        Else
            If license = "" Then
                Exit Sub
            End If
            IDmax = 50
            licensekey = "ライセンスキーに誤りが有ります" & vbCrLf
            licensekey = licensekey & "大文字と小文字を区別して" & vbCrLf
            licensekey = licensekey & "半角で入力して下さい"
            errorstyle = MsgBoxStyle.Information
            errortitle = "key"
            MsgBox(licensekey, errorstyle, errortitle)
        End If
        Exit Sub
license_err:
        errormsg = "エラーが発生しました"
        errorstyle = MsgBoxStyle.Critical
        errortitle = "Error"
        MsgBox(errormsg, errorstyle, errortitle)
    End Sub

    ''' <summary>
    ''' Setting both to -1 marks TextBox1 as the paste target and makes DataGrid1_CurrentCellChanged
    ''' skip its update.
    ''' </summary>
    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        hit_r = -1
        hit_c = -1
    End Sub

    ''' <summary>
    ''' Shows strnum modally. If DataConv_Flg is set afterwards, the same file is reloaded through
    ''' MenuItem5_Click, without the file dialog or header parse.
    ''' </summary>
    Private Sub MenuItem28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem28.Click
        Dim numdialog As New strnum

        numdialog.ShowDialog()

        If DataConv_Flg Then
            MenuItem5_Click(sender, e)
        End If
    End Sub

    Private Sub PocketDB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        'DataGridの高さを変更
        If DG_mousedown And e.Y > 78 And e.Y < 238 Then
            DataGrid1.Height = e.Y - 28
            TextBox3.Top = 28 + DataGrid1.Height + 1
            TextBox3.Height = 267 - TextBox3.Top
        End If
    End Sub

    Private Sub PocketDB_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        DG_mousedown = True
    End Sub

    Private Sub PocketDB_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        DG_mousedown = False
    End Sub

End Class
