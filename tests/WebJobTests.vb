''' <summary>The jobs that go through the browser: the renderer, user32 and the stub sites stand in.</summary>
<Collection("program")>
Public Class WebJobTests

    ''' <summary>
    ''' One stub process serves the whole collection, so its recorded lines pile up across tests.
    ''' </summary>
    Private ReadOnly sites As StubSites

    Public Sub New(sites As StubSites)
        Me.sites = sites
        ' xUnit builds a new instance for each test, and this call drains the lines left by
        ' earlier tests, so each test's later Lines() sees only its own requests.
        sites.Lines()
    End Sub

    ''' <summary>
    ''' The cells are number, name, id, price and picture. The names and ids differ between rows, so
    ''' each recorded line can be matched to one row.
    ''' </summary>
    Private Shared ReadOnly Rows As String()() = {
        New String() {"1", "红色连衣裙", "10000000001", "40", "http://img.shopalpha.example/a1.jpg"},
        New String() {"2", "蓝色牛仔裤", "10000000002", "99", "http://img.shopalpha.example/a2.jpg"},
        New String() {"3", "白色衬衫", "10000000003", "60", "http://img.shopalpha.example/a3.jpg"}}

    Private Shared Sub AddRows(main As FormMain)
        For Each row As String() In Rows
            AddRow(main, row)
        Next
    End Sub

    <Fact>
    Public Sub StartOpensTheShopAddress()
        WithMain(Sub(main)
                     ' On start the form opens the first shop address, which the stub sites serve.
                     Assert.Equal("http://shopalpha.example/", main.WebBrowser1.Url.ToString())
                     Assert.Equal("首页-阿尔法小店-淘宝网", main.WebBrowser1.DocumentTitle)
                     Assert.NotNull(main.Icon)
                     Assert.NotNull(main.NotifyIcon1.Icon)
                 End Sub)
    End Sub

    <Fact>
    Public Sub AShopAddressShowsTheShopNameAndAnyOtherAddressTheErrorBox()
        WithMain(Sub(main)
                     ' Setting the text runs the handler right away; the shop page is fetched and
                     ' its name is filled in before the next line.
                     main.Cburl.Text = "http://shopbeta.example"
                     Assert.Equal("贝塔杂货铺", main.Txttitle.Text)
                     ' ClosingBoxes closes the error box and returns its text. Share stays
                     ' disabled after a rejected address.
                     Assert.Equal({"输入的网址有错，请重新输入"}, ClosingBoxes(Sub() main.Cburl.Text = "http://weibo.com"))
                     Assert.False(main.Button1.Enabled)
                 End Sub)
    End Sub

    <Fact>
    Public Sub TheSortBoxAndTheShopListOpenTheSearchPageInThatOrder()
        WithMain(Sub(main)
                     ' Choosing the sort entry opens the current shop's search page with that
                     ' order.
                     main.cbcheck.SelectedIndex = main.cbcheck.Items.IndexOf("价格↑")
                     Assert.Equal("http://shopalpha.example/search.htm?spm=&orderType=price_asc", main.WebBrowser1.Url.ToString())
                     Assert.Equal(3, main.WebBrowser1.Document.GetElementsByTagName("dl").Count)
                     ' Changing the shop keeps the chosen order in the new search address.
                     main.Cburl.SelectedIndex = 1
                     Assert.Equal("http://shopbeta.example/search.htm?spm=&orderType=price_asc", main.WebBrowser1.Url.ToString())
                 End Sub)
    End Sub

    <Fact>
    Public Sub FetchFillsTheListInOrderWithoutRepeatedNamesAndItsBoxClosesByItself()
        WithMain(Sub(main)
                     main.Cburl.Text = "http://shopbeta.example"
                     main.cbcheck.Text = "价格↑"
                     Dim took As Stopwatch = Stopwatch.StartNew()
                     ' The click blocks while fetching. A 4–9 s duration shows that the box closes
                     ' after a wait with nothing closing it, and the form is enabled again
                     ' afterwards.
                     main.Button3.PerformClick()
                     Assert.InRange(took.ElapsedMilliseconds, 4000, 9000)
                     Assert.True(main.Enabled)
                     ' Rows are renumbered from 1 in price order, prices have two decimals, and no
                     ' name appears twice.
                     Assert.Equal({"1|竹制筷子|20000000002|12.80|http://img.shopbeta.example/b2.jpg", "2|陶瓷茶杯|20000000001|25.00|http://img.shopbeta.example/b1.jpg"},
                                  main.LVSJ.Items.Cast(Of ListViewItem).Select(Function(row) String.Join("|", row.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(cell) cell.Text))))
                 End Sub)
    End Sub

    <Fact>
    Public Sub TheSiteBoxOpensTheSitesLoginPage()
        WithMain(Sub(main)
                     main.cbNT.SelectedIndex = main.cbNT.Items.IndexOf("开心网")
                     Assert.Equal("http://login.kaixin001.com/", main.WebBrowser1.Url.ToString())
                 End Sub)
    End Sub

    ''' <summary>Every listed item is shared once, with what the site's address carries of it.</summary>
    <Theory>
    <InlineData("爱逛街", False, False, False)>
    <InlineData("新浪微博", True, True, False)>
    <InlineData("QQ空间", True, True, False)>
    <InlineData("一键分享", True, True, False)>
    <InlineData("美丽说", True, True, True)>
    <InlineData("蘑菇街", True, True, False)>
    <InlineData("开心网", True, True, False)>
    <InlineData("花瓣", True, True, True)>
    <InlineData("点点网", True, False, False)>
    <InlineData("堆糖", True, True, True)>
    <InlineData("人人网", True, True, False)>
    <InlineData("淘宝收藏", False, False, False)>
    Public Sub StartSharingSharesEachListedItemOnce(site As String, withName As Boolean, withPicture As Boolean, withTags As Boolean)
        WithMain(Sub(main)
                     AddRows(main)
                     ' The tags are read from Form2's default instance when sharing.
                     Global.taofengxiang.My.MyProject.Forms.Form2.TBBQ.Text = "夏装"
                     main.cbtime.Text = "1"
                     main.cbNT.Text = site
                     main.Button1.PerformClick()
                     Assert.EndsWith("3个宝贝", main.Label5.Text)
                 End Sub)
        ' The stub records each request as a tab-separated line beginning with the site name. The
        ' lines are read after the form is disposed.
        Dim arrived As List(Of String) = sites.Lines().Where(Function(line) line.StartsWith(site & vbTab)).ToList()
        Assert.Equal(3, arrived.Count)
        For Each row As String() In Rows
            ' Each row is matched by name if the site carries it, else by id. Assert.Single fails
            ' if any item is sent twice.
            Dim line As String = Assert.Single(arrived, Function(one) one.Contains(If(withName, row(1), row(2))))
            If withName Then Assert.Contains("￥" & row(3), line)
            If withPicture Then Assert.Contains(row(4), line)
            If withTags Then Assert.Contains(vbTab & "tags=夏装", line)
        Next
    End Sub

    <Fact>
    Public Sub TheHiddenMogujieButtonSharesNothingWithFewerThanThreeRows()
        WithMain(Sub(main)
                     ' With one row the hidden button does nothing, so the browser stays on the
                     ' start page.
                     AddRow(main, Rows(0))
                     Raise(main.Button2, "OnClick", EventArgs.Empty)
                     Assert.Equal("http://shopalpha.example/", main.WebBrowser1.Url.ToString())
                 End Sub)
    End Sub

    <Fact>
    Public Sub StartSharingWithNoSiteChosenSharesNothing()
        WithMain(Sub(main)
                     AddRows(main)
                     Assert.Equal({"请选择你要疯享的地方！！"}, ClosingBoxes(Sub() main.Button1.PerformClick()))
                 End Sub)
        ' No request reaches the stubs when no site is chosen.
        Assert.Empty(sites.Lines())
    End Sub

    <Fact>
    Public Sub CollectCollectsEachItemOnlyWithTaobaoInTheSiteBox()
        WithMain(Sub(main)
                     AddRows(main)
                     main.cbtime.Text = "1"
                     main.cbNT.Text = "新浪微博"
                     Assert.Equal({"请获取宝贝后，选择淘宝网登录后尝试"}, ClosingBoxes(Sub() main.Button7.PerformClick()))
                     Assert.Empty(sites.Lines())
                     main.cbNT.Text = "淘宝网"
                     main.Button7.PerformClick()
                 End Sub)
        ' The first two tab fields, the site and id=…, must come in list order, one request per
        ' row.
        Assert.Equal(Rows.Select(Function(row) "淘宝网" & vbTab & "id=" & row(2)), sites.Lines().Select(Function(line) line.Substring(0, line.IndexOf(vbTab, line.IndexOf(vbTab) + 1))))
    End Sub

    <Fact>
    Public Sub DoubleClickOpensTheItemPage()
        WithMain(Sub(main)
                     AddRows(main)
                     ' Double-clicking opens the selected row's item page by its id.
                     main.LVSJ.Items(1).Selected = True
                     Raise(main.LVSJ, "OnDoubleClick", EventArgs.Empty)
                     Assert.Equal("https://item.taobao.com/item.htm?id=10000000002", main.WebBrowser1.Url.ToString())
                     Assert.Equal("淘宝收藏", main.WebBrowser1.DocumentTitle)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ThePublicFetchCalls()
        WithMain(Sub(main)
                     Assert.Contains("<title>首页-阿尔法小店-淘宝网</title>", main.GetCode("http://shopalpha.example"))
                     ' GetCode returns an empty string for an unreachable host, whereas posthtml
                     ' throws a WebException.
                     Assert.Equal("", main.GetCode("http://nowhere.example"))
                     Assert.Equal("<html><head><title>weibo.com</title></head><body>weibo.com/</body></html>", main.posthtml("http://weibo.com/"))
                     Assert.Throws(Of Net.WebException)(Function() main.posthtml("http://nowhere.example/"))
                 End Sub)
    End Sub
End Class
