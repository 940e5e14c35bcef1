''' <summary>The jobs that need no web site, through FormMain as the program shows it.</summary>
<Collection("program")>
Public Class FormMainTests

    <Fact>
    Public Sub SaveDataWritesTheListAsCsv()
        ' A new GUID name keeps the path clear of files from other runs, so the read-back sees
        ' only what Button10 wrote.
        Dim saved As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".csv")
        WithMain(Sub(main)
                     AddRow(main, "1", "红色连衣裙", "10000000001", "40", "http://img.example/a1.jpg")
                     AddRow(main, "2", "白色衬衫", "10000000003", "60", "http://img.example/a3.jpg")
                     ' Choosing starts a 200 ms timer that, once the save dialog is visible, types
                     ' the path into it and presses its button; the click has to run inside
                     ' Choosing because the dialog blocks until it is answered.
                     Choosing(main.SaveFileDialog1, saved, Sub() main.Button10.PerformClick())
                 End Sub)
        ' Each line ends in CRLF, and every data row has a trailing comma after the picture cell,
        ' so five cells give six fields with the last one empty.
        Assert.Equal("序号,宝贝名称,网址,价格,主图" & vbCrLf & "1,红色连衣裙,10000000001,40,http://img.example/a1.jpg," & vbCrLf &
                     "2,白色衬衫,10000000003,60,http://img.example/a3.jpg," & vbCrLf, File.ReadAllText(saved))
    End Sub

    <Fact>
    Public Sub ReadDataAppendsTheRowsAndDropsTheHeader()
        Dim csv As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".csv")
        ' The input has the same shape the save test expects, header and trailing commas included,
        ' so what Button10 writes is what Button11 reads.
        File.WriteAllText(csv, "序号,宝贝名称,网址,价格,主图" & vbCrLf & "1,陶瓷茶杯,20000000001,25,http://img.example/b1.jpg," & vbCrLf &
                               "2,竹制筷子,20000000002,13,http://img.example/b2.jpg," & vbCrLf)
        WithMain(Sub(main)
                     ' A row already in the list shows that reading appends rather than replaces.
                     AddRow(main, "1", "红色连衣裙", "10000000001", "40", "http://img.example/a1.jpg")
                     Choosing(main.OpenFileDialog1, csv, Sub() main.Button11.PerformClick())
                     Assert.Equal({"红色连衣裙", "陶瓷茶杯", "竹制筷子"}, main.LVSJ.Items.Cast(Of ListViewItem).Select(Function(row) row.SubItems(1).Text))
                     ' Only the first five cells are compared, so an empty sixth cell from the
                     ' trailing comma would not fail the test.
                     Assert.Equal({"2", "竹制筷子", "20000000002", "13", "http://img.example/b2.jpg"}, main.LVSJ.Items(2).SubItems.Cast(Of ListViewItem.ListViewSubItem).Take(5).Select(Function(cell) cell.Text))
                 End Sub)
    End Sub

    <Fact>
    Public Sub DeleteAllAndDeleteChecked()
        WithMain(Sub(main)
                     ' Every cell but the name is the same, so only the names tell the rows apart.
                     For Each name As String In {"a", "b", "c", "d"}
                         AddRow(main, "1", name, "1", "1", "p")
                     Next
                     ' Button5 removes just the checked middle rows and keeps the others in their
                     ' order; Button4 then clears all rows, checked or not.
                     main.LVSJ.Items(1).Checked = True
                     main.LVSJ.Items(2).Checked = True
                     main.Button5.PerformClick()
                     Assert.Equal({"a", "d"}, main.LVSJ.Items.Cast(Of ListViewItem).Select(Function(row) row.SubItems(1).Text))
                     main.Button4.PerformClick()
                     Assert.Equal(0, main.LVSJ.Items.Count)
                 End Sub)
    End Sub

    <Fact>
    Public Sub AHeaderClickSortsByThatColumnDescendingThenAscending()
        WithMain(Sub(main)
                     ' The values are chosen so that text order and number order differ: as text
                     ' "10" < "2" < "9", and as text "5.50" would rank above "39.90" and "100.00".
                     AddRow(main, "9", "b", "1", "39.90", "p")
                     AddRow(main, "10", "a", "1", "100.00", "p")
                     AddRow(main, "2", "c", "1", "5.50", "p")
                     ' The direction alternates with each click, whichever column is clicked. This
                     ' first click sorts names descending: c, b, a.
                     Raise(main.LVSJ, "OnColumnClick", New ColumnClickEventArgs(1))
                     Assert.Equal({"c", "b", "a"}, main.LVSJ.Items.Cast(Of ListViewItem).Select(Function(row) row.SubItems(1).Text))
                     ' The second click sorts ascending and gives 2, 9, 10, which is number order;
                     ' text order would give 10, 2, 9.
                     Raise(main.LVSJ, "OnColumnClick", New ColumnClickEventArgs(0))
                     Assert.Equal({"2", "9", "10"}, main.LVSJ.Items.Cast(Of ListViewItem).Select(Function(row) row.Text))
                     ' The third click is descending again: 100.00, 39.90, 5.50 gives a, b, c, so
                     ' prices also compare as numbers.
                     Raise(main.LVSJ, "OnColumnClick", New ColumnClickEventArgs(3))
                     Assert.Equal({"a", "b", "c"}, main.LVSJ.Items.Cast(Of ListViewItem).Select(Function(row) row.SubItems(1).Text))
                 End Sub)
    End Sub

    <Fact>
    Public Sub TheTagsStayForTheSharesAfterTheTagWindowIsClosed()
        WithMain(Sub(main)
                     main.Button8.PerformClick()
                     Dim tags As Form2 = Global.taofengxiang.My.MyProject.Forms.Form2
                     Assert.True(tags.Visible)
                     Assert.Equal("标签管理", tags.Text)
                     tags.TBBQ.Text = "连衣裙 夏装"
                     ' Closing must only hide the default instance. Re-reading My.Forms.Form2
                     ' afterwards still returns the typed tags, and the sharing tests depend on
                     ' that to get their tags.
                     tags.Close()
                     Assert.False(tags.IsDisposed)
                     Assert.Equal("连衣裙 夏装", Global.taofengxiang.My.MyProject.Forms.Form2.TBBQ.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub MinimisingGoesToTheTrayAndATrayClickRestores()
        WithMain(Sub(main)
                     ' The label is set first so the test can check that the tray tip copies it.
                     main.Label5.Text = "当前店铺获取宝贝3个,正在发布2个宝贝"
                     main.WindowState = FormWindowState.Minimized
                     Dim waited As Stopwatch = Stopwatch.StartNew()
                     ' The switch to the tray does not happen within the line above, so messages
                     ' are pumped for up to 5 s until it shows.
                     Do While main.ShowInTaskbar AndAlso waited.ElapsedMilliseconds < 5000
                         Application.DoEvents()
                     Loop
                     Assert.False(main.ShowInTaskbar)
                     Assert.True(main.NotifyIcon1.Visible)
                     Raise(main.NotifyIcon1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 0, 0, 0))
                     Assert.Equal(main.Label5.Text, main.NotifyIcon1.Text)
                     ' A tray click reverses minimising: the window is restored, the taskbar entry
                     ' comes back and the icon is hidden.
                     Raise(main.NotifyIcon1, "OnClick", EventArgs.Empty)
                     Assert.Equal(FormWindowState.Normal, main.WindowState)
                     Assert.True(main.ShowInTaskbar)
                     Assert.False(main.NotifyIcon1.Visible)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ThePublicCalculations()
        WithMain(Sub(main)
                     ' 2.341 to 2 places gives 2.35, so any remainder past the last place rounds
                     ' up. The precision of 10 absorbs floating-point error, and the exact 2.34
                     ' stays as it is.
                     Assert.Equal(2.35, main.getNumber(2.341, 2), 10)
                     Assert.Equal(2.34, main.getNumber(2.34, 2))
                     ' Every byte is escaped as %XX, and that includes the plain ASCII letter.
                     Assert.Equal("%41%E4%B8%AD", main.GBKEncode("A中"))
                 End Sub)
        ' 1428638700 s is 16535 days plus 14700 s, which is 04:05 UTC. The expected value is built
        ' as UTC and then made local, so unixTime2time returns local time.
        Assert.Equal(New DateTime(2015, 4, 10, 4, 5, 0).ToLocalTime(), FormMain.unixTime2time(1428638700))
    End Sub
End Class
