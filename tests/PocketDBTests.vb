<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Each test drives a shown PocketDB form as its user does. The dialogs a step opens are answered
' in turn from a Timer that ticks in the dialog's own loop.
Public Class PocketDBTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so every test starts with a fresh
    ''' form, an empty answer queue and an empty log.
    ''' </summary>
    Private ReadOnly f As New PocketDB
    ''' <summary>
    ''' Reply takes these out in the order Answer queued them, one for each new dialog.
    ''' </summary>
    Private ReadOnly answers As New Queue(Of Action(Of Form))
    ''' <summary>
    ''' Reply adds the title of each dialog it handles, and tests add their own readings, so an
    ''' assertion can check the dialogs and the values in the order they happened.
    ''' </summary>
    Private ReadOnly seen As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks through whichever message loop is running, including a modal
    ''' dialog's, so Reply still runs while ShowDialog blocks the test.
    ''' </summary>
    Private ReadOnly ticker As New Timer With {.Interval = 100}
    ''' <summary>
    ''' Holds the dialog answered last, so a dialog that is still open on the next tick is not
    ''' answered or logged a second time.
    ''' </summary>
    Private handled As Form

    Public Sub New()
        AddHandler ticker.Tick, AddressOf Reply
        ticker.Start()
        f.Show()
    End Sub

    ''' <summary>
    ''' The timer is disposed before the form so that no later tick looks at a disposed window.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ticker.Dispose()
        f.Dispose()
    End Sub

    ' Keeps the newest dialog's title and hands it to the next answer; one beyond them is closed.
    Private Sub Reply(sender As Object, e As EventArgs)
        ' The newest open form is taken as the dialog to answer; when only the main form is open,
        ' the next line returns.
        Dim d As Form = Application.OpenForms(Application.OpenForms.Count - 1)
        If d Is f OrElse d Is handled Then Return
        handled = d
        seen.Add(d.Text)
        ' A dialog with no queued answer is closed, which ends its modal loop and returns control
        ' to the step that opened it.
        If answers.Count > 0 Then answers.Dequeue()(d) Else d.Close()
    End Sub

    ''' <summary>
    ''' Answers have to be queued before the click that opens the dialog, because that click does
    ''' not return until the dialog closes.
    ''' </summary>
    Private Sub Answer(ParamArray acts As Action(Of Form)())
        For Each act In acts
            answers.Enqueue(act)
        Next
    End Sub

    Private Shared Function Press(caption As String) As Action(Of Form)
        ' First throws if no button has exactly this caption, so a changed caption fails the test
        ' instead of leaving the dialog hanging.
        Return Sub(d) d.Controls.OfType(Of Button).First(Function(b) b.Text = caption).PerformClick()
    End Function

    ' Types into the dialog's text box (or the file dialog's name box), then presses OK or Open.
    Private Shared Function Enter(text As String, caption As String) As Action(Of Form)
        Return Sub(d)
                   Dim box As Control = d.Controls.OfType(Of TextBox).FirstOrDefault()
                   If box Is Nothing Then box = d.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                   box.Text = text
                   Press(caption)(d)
               End Sub
    End Function

    ''' <summary>
    ''' Writes into the temp folder and overwrites any earlier file of the same name, returning the
    ''' full path that the file dialog is given.
    ''' </summary>
    Private Shared Function Data(name As String, ParamArray lines As String()) As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), name)
        File.WriteAllLines(path, lines)
        Return path
    End Function

    Private Sub Open(path As String)
        Answer(Enter(path, "Open"))
        f.MenuItem5.PerformClick()
    End Sub

    Private Sub OpenSample()
        ' The tests below expect cells under the starred Age* header to load as Single values such
        ' as 30.0F.
        Open(Data("sample.csv", "ID,Name,Age*", "1,bob,30", "2,ann,20", "3,abe,40"))
    End Sub

    Private Function Rows() As Integer
        ' The count is taken from the DataView, so it reflects any filter a search has applied.
        Return DirectCast(f.DataGrid1.DataSource, DataView).Count
    End Function

    Private Shared Sub Raise(c As Control, name As String, args As EventArgs)
        ' "MouseDown" becomes the protected Control.OnMouseDown, called through reflection so that
        ' the control raises its event as if real input had arrived.
        GetType(Control).GetMethod("On" & name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {args})
    End Sub

    ' Column -1 taps the row header.
    Private Sub PenDown(row As Integer, col As Integer)
        ' For column -1 the bounds of column 0 are used and x is set 5 pixels to their left, which
        ' falls in the row header of the same row.
        Dim cell As Rectangle = f.DataGrid1.GetCellBounds(row, Math.Max(col, 0))
        Dim x As Integer = If(col < 0, cell.X - 5, cell.X + 2)
        Raise(f.DataGrid1, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, x, cell.Y + 2, 0))
    End Sub

    Private Sub Tap(row As Integer, col As Integer)
        PenDown(row, col)
        ' PenDown alone leaves the pen down, which the long-press test relies on; MouseUp turns it
        ' into a complete tap.
        Raise(f.DataGrid1, "MouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
    End Sub

    ' item is the menu item or the "..." button that starts the search.
    Private Sub Search(column As String, op As String, text As String, item As Object)
        ' item is typed Object, so PerformClick binds late and works for both a MenuItem and a
        ' Button.
        f.ComboBox1.SelectedItem = column
        f.ComboBox2.SelectedItem = op
        f.TextBox1.Text = text
        item.PerformClick()
    End Sub

    <Fact>
    Sub StartOpensTheMainWindowWithSaveLocked()
        ' Reply logs the title of the window Main opens, and this answer then logs its top-level
        ' menu texts and whether the third or fourth item of the first menu is enabled, before
        ' closing the window so that Main returns.
        Answer(Sub(d)
                   seen.Add(String.Join(" ", d.Menu.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text.Trim())))
                   seen.Add(d.Menu.MenuItems(0).MenuItems(2).Enabled Or d.Menu.MenuItems(0).MenuItems(3).Enabled)
                   d.Close()
               End Sub)
        PocketDB.Main()
        Assert.Equal({"PocketDB", "ﾌｧｲﾙ 編集 検索 ﾂｰﾙ", "False"}, seen)
    End Sub

    <Fact>
    Sub OpenLoadsCsvUpToTheLimitAndTxtAndCancelLoadsNothing()
        ' Sixty data rows are written but fifty are expected, and the key 1 is expected back
        ' padded to 00001.
        Open(Data("many.csv", {"ID,Name,Age*"}.Concat(Enumerable.Range(1, 60).Select(Function(i) i & ",n" & i & "," & i)).ToArray()))
        Assert.Equal("　件数：50" & vbCrLf, f.TextBox3.Text)
        Assert.Equal("00001", f.DataGrid1.Item(0, 0))
        Assert.Equal(1.0F, f.DataGrid1.Item(0, 2))
        Assert.False(f.MenuItem8.Enabled Or f.MenuItem9.Enabled)
        ' In a .txt file fields are split on tabs, so the space inside x y stays part of the
        ' field.
        Open(Data("tabs.txt", "ID" & vbTab & "Name", "7" & vbTab & "x y"))
        Assert.Equal({"00007", "x y"}, {f.DataGrid1.Item(0, 0), f.DataGrid1.Item(0, 1)})
        ' Cancelling the file dialog leaves the previous table, one row and two columns, in place.
        Answer(Press("Cancel"))
        f.MenuItem5.PerformClick()
        Assert.Equal({1, 2}, {Rows(), f.ComboBox1.Items.Count})
    End Sub

    <Fact>
    Sub OpenPadsKeysAndLeavesBadOrMissingFieldsEmpty()
        ' The expected results show 12a read as 00012 and abc as 00000, the non-number old in Age*
        ' left as DBNull, the missing Town left as "", and the extra fourth field dropped.
        Open(Data("rules.csv", "ID,Age*,Town", "12a,old", "abc,3,x,extra"))
        Assert.Equal({"00012", "00000"}, {f.DataGrid1.Item(0, 0), f.DataGrid1.Item(1, 0)})
        Assert.True(IsDBNull(f.DataGrid1.Item(0, 1)))
        Assert.Equal("", f.DataGrid1.Item(0, 2))
        Open(Data("twice.csv", "ID,Name", "1,a", "1,b"))
        ' Duplicate keys raise a dialog titled FileOpen; no answer is queued for it, so Reply
        ' closes it.
        Assert.Equal("FileOpen", seen.Last())
        Data("twice.csv", "ID")
    End Sub

    <Fact>
    Sub AddRowTakesTheHighestKeyPlusOne()
        ' The keys are 5, 9 and 8, so the new row gets 9+1 = 10, giving 00010 rather than the row
        ' count plus one.
        Open(Data("gaps.csv", "ID,Name", "5,a", "9,b", "8,c"))
        f.MenuItem20.PerformClick()
        Assert.Equal({4, "00010"}, {Rows(), f.DataGrid1.Item(3, 0)})
    End Sub

    <Fact>
    Sub DeleteRowRemovesTheTappedRow()
        OpenSample()
        ' Tapping the row header of row 1 selects ann, key 2, for deletion.
        Tap(1, -1)
        f.MenuItem19.PerformClick()
        Assert.Equal({"00001", "00003"}, {f.DataGrid1.Item(0, 0), f.DataGrid1.Item(1, 0)})
        Assert.Equal(2, Rows())
    End Sub

    <Fact>
    Sub ClearEmptiesTextAndNumericCells()
        OpenSample()
        Tap(0, 2)
        f.MenuItem10.PerformClick()
        Tap(0, 1)
        f.MenuItem10.PerformClick()
        Assert.True(IsDBNull(f.DataGrid1.Item(0, 2)))
        Assert.Equal("", f.DataGrid1.Item(0, 1))
    End Sub

    <Fact>
    Sub CutCopyAndPaste()
        OpenSample()
        ' MenuItem12 copies bob into the paste buffer, which is then pasted into the cell of ann.
        Tap(0, 1)
        f.MenuItem12.PerformClick()
        Tap(1, 1)
        f.MenuItem13.PerformClick()
        Assert.Equal("bob", f.DataGrid1.Item(1, 1))
        ' With TextBox1 focused, the same paste item fills the text box rather than the grid.
        f.TextBox1.Focus()
        f.MenuItem13.PerformClick()
        Assert.Equal("bob", f.TextBox1.Text)
        Tap(0, 2)
        f.MenuItem11.PerformClick()
        Assert.True(IsDBNull(f.DataGrid1.Item(0, 2)))
        Tap(1, 2)
        f.MenuItem13.PerformClick()
        Assert.Equal(30.0F, f.DataGrid1.Item(1, 2))
        ' After a cut value has been pasted once, the paste item is expected to be disabled.
        Assert.False(f.MenuItem13.Enabled)
    End Sub

    <Fact>
    Sub SearchWithLikeAndANumericOperator()
        OpenSample()
        ' Like wraps the text as *b*, which matches bob and abe.
        Search("Name", "Like", "b", f.MenuItem24)
        Assert.Equal({"00001", "00003"}, {f.DataGrid1.Item(0, 0), f.DataGrid1.Item(1, 0)})
        Assert.Equal("[Name] Like '*b*'　件数：2" & vbCrLf, f.TextBox3.Text)
        Search("Age*", ">", "25", f.Button1)
        Assert.Equal("[Age*] > 25　件数：2" & vbCrLf, f.TextBox3.Text)
    End Sub

    <Fact>
    Sub NarrowJoinsThePreviousFilter()
        OpenSample()
        Search("Name", "Like", "b", f.MenuItem24)
        ' Like b leaves bob (30) and abe (40), and < 35 then keeps only bob; EndsWith is used
        ' because the text also keeps the earlier filter.
        Search("Age*", "<", "35", f.MenuItem23)
        Assert.Equal({1, "00001"}, {Rows(), f.DataGrid1.Item(0, 0)})
        Assert.EndsWith("[Age*] < 35　件数：1" & vbCrLf, f.TextBox3.Text)
    End Sub

    <Fact>
    Sub NarrowWithNoEarlierFilterIsAPlainSearch()
        OpenSample()
        ' The full-width ＝ is expected to appear as = in the expression, with the text quoted.
        Search("Name", "＝", "ann", f.MenuItem23)
        Assert.Equal("[Name] = 'ann'　件数：1" & vbCrLf, f.TextBox3.Text)
    End Sub

    <Fact>
    Sub AllDataShowsEveryRowAgain()
        OpenSample()
        Search("Name", "Not", "ann", f.MenuItem24)
        f.MenuItem22.PerformClick()
        Assert.Equal("　件数：3" & vbCrLf, f.TextBox3.Text)
    End Sub

    <Fact>
    Sub SortAscendingAndDescending()
        OpenSample()
        ' MenuItem6 sorts the chosen column ascending and MenuItem7 descending, so Name gives abe
        ' then bob, and Age* puts 20 first.
        f.ComboBox1.SelectedItem = "Name"
        f.MenuItem6.PerformClick()
        Assert.Equal("abe", f.DataGrid1.Item(0, 1))
        f.MenuItem7.PerformClick()
        Assert.Equal("bob", f.DataGrid1.Item(0, 1))
        f.ComboBox1.SelectedItem = "Age*"
        f.MenuItem6.PerformClick()
        Assert.Equal(20.0F, f.DataGrid1.Item(0, 2))
    End Sub

    <Fact>
    Sub DataTypeDialogOkReloadsWithTheTypesAndCancelKeepsThem()
        Assert.False(f.MenuItem28.Enabled)
        Open(Data("one.csv", "ID", "1"))
        ' With a single-column file, the data type item is expected to stay disabled.
        Assert.False(f.MenuItem28.Enabled)
        Open(Data("types.csv", "ID,Name,Age", "1,bob,30"))
        f.TextBox1.Text = "kept"
        ' Cancel runs first and leaves the header as Age and TextBox1 as kept; OK reloads with the
        ' third column numeric, so the header gains a star and TextBox1 is emptied.
        For Each caption In {"Cancel", "OK"}
            Answer(Sub(d)
                       Dim dialog = DirectCast(d, strnum)
                       dialog.NumericUpDown1.Value = 3
                       dialog.RadioButton2.PerformClick()
                       Press(caption)(d)
                   End Sub)
            f.MenuItem28.PerformClick()
            seen.Add(f.ComboBox1.Items(2) & f.TextBox1.Text)
        Next
        Assert.Equal({"Open", "Open", "strnum", "Agekept", "strnum", "Age*"}, seen)
        Assert.Equal(30.0F, f.DataGrid1.Item(0, 2))
    End Sub

    <Fact>
    Sub LicenceKeyWrongShowsTheErrorAndEmptyChangesNothing()
        ' The wrong key brings up an error box titled key, and the second License dialog is given
        ' an empty key; after both, loading is still expected to stop at fifty rows.
        Answer(Enter("WRONG", "OK"), Press("OK"), Enter("", "OK"))
        f.MenuItem26.PerformClick()
        f.MenuItem26.PerformClick()
        Assert.Equal({"License", "key", "License"}, seen)
        Open(Data("many.csv", {"ID"}.Concat(Enumerable.Range(1, 60).Select(Function(i) i.ToString())).ToArray()))
        Assert.Equal(50, Rows())
        Assert.False(f.MenuItem8.Enabled)
    End Sub

    <Fact>
    Sub AboutShowsTheVersionBox()
        Answer(Press("OK"))
        f.MenuItem15.PerformClick()
        Assert.Equal({"about"}, seen)
    End Sub

    <Fact>
    Sub GridTapsEnterAndTheLongPressEditBox()
        OpenSample()
        Tap(0, 1)
        Assert.Equal("Name  bob" & vbCrLf, f.TextBox3.Text)
        ' Pressing Enter (character 13) is expected to move to the next row, ann.
        Raise(f.DataGrid1, "KeyPress", New KeyPressEventArgs(ChrW(13)))
        Assert.Equal("Name  ann" & vbCrLf, f.TextBox3.Text)
        Tap(2, -1)
        Assert.Equal("ID  00003" & vbCrLf & "Name  abe" & vbCrLf & "Age*  40" & vbCrLf, f.TextBox3.Text)
        PenDown(1, 1)
        ' Messages are pumped for 700 ms while the pen stays down, so that the form's own handling
        ' of a long press can run.
        Dim until As Date = Now.AddMilliseconds(700)
        Do While Now < until
            Application.DoEvents()
        Loop
        Assert.True(f.TextBox2.Visible)
        Assert.Equal("ann", f.TextBox2.Text)
        ' Editing the box is expected to write the new text straight into the grid cell.
        f.TextBox2.Text = "amy"
        Assert.Equal("amy", f.DataGrid1.Item(1, 1))
    End Sub

    <Fact>
    Sub DragBetweenGridAndTextAreaResizesThem()
        ' Dragging from y 194 up to y 120 is expected to put TextBox3's top one pixel below the
        ' drop point, at 121.
        Raise(f, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 100, 194, 0))
        Raise(f, "MouseMove", New MouseEventArgs(MouseButtons.Left, 0, 100, 120, 0))
        Raise(f, "MouseUp", New MouseEventArgs(MouseButtons.Left, 1, 100, 120, 0))
        Assert.Equal({92, 121, 146}, {f.DataGrid1.Height, f.TextBox3.Top, f.TextBox3.Height})
    End Sub

End Class
