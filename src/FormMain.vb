' Scrapes an online shop's item list into the LVSJ list view, then walks that list. For each item
' it opens a share or favourite page in WebBrowser1 and clicks the page's submit control. Rows
' share one column layout: Text is a row number, and SubItems 1 to 4 hold name, item link or id,
' price and picture URL. The share, export and import paths all read the rows by those indexes.
' Pacing rests on a modal MsgBox with the app caption, which Timer3 finds by title and closes, so
' the box works as a countdown while the browser keeps loading. DocumentCompleted turns off page
' dialogs so they do not stall that loop, CSV export and import round-trip the list, and tray
' handling hides the form during long runs.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading

Public Class FormMain

    ''' <summary>
    ''' FindWindow returns 0 when no top-level window has the given title, and otherwise a handle
    ''' that PostMessage below then targets.
    ''' </summary>
    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Private Declare Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    ''' <summary>
    ''' Last window state that was not minimized, saved by FormMain_Resize and put back when the
    ''' tray icon is clicked.
    ''' </summary>
    Dim OldState As FormWindowState
    Dim hotsell As String
    Dim newOn As String
    Dim price_asc As String
    Dim bucket As String
    Dim hotkeep As String

    ''' <summary>
    ''' Rounds num up to n decimal places. Int floors, so the floored value is compared with num,
    ''' and one step of 10^-n is added when they differ: 3.141 with n 2 floors to 3.14, which
    ''' differs, so 3.15; 2.5 with n 1 stays 2.5; -1.234 with n 2 floors to -1.24 and becomes -1.23.
    ''' </summary>
    Function getNumber(ByVal num As Double, ByVal n As Integer) As Double
        If Int(num * 10 ^ n) / 10 ^ n = num Then
            Return Int(num * 10 ^ n) / 10 ^ n
        Else
            Return Int(num * 10 ^ n) / 10 ^ n + 1 / 10 ^ n
        End If
    End Function

    ''' <summary>
    ''' Fetches URL with a plain GET and returns the whole body with white space trimmed at both
    ''' ends. StreamReader decodes the text with its default detection (UTF-8 unless a byte order
    ''' mark says otherwise), and a network error or HTTP error status reaches the caller as an
    ''' exception.
    ''' </summary>
    Public Function posthtml(ByVal URL As String) As String
        Dim uri As New Uri(URL)
        '获取网页源码
        Dim request As HttpWebRequest = CType(WebRequest.Create(uri), HttpWebRequest)
        request.Method = "GET"
        '获取返回的数据     
        Dim response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)

        '将得到的数据放到put对象中
        Using put As New StreamReader(response.GetResponseStream)
            Return put.ReadToEnd.Trim
        End Using
    End Function
    ''' <summary>
    ''' Same download as posthtml, but the body is decoded as GB2312 and every failure is swallowed
    ''' into an empty string, so a caller cannot tell a failed fetch from an empty page.
    ''' </summary>
    Public Function GetCode(ByVal URL As String) As String
        Try
            Dim TaskRequest As HttpWebRequest = DirectCast(HttpWebRequest.Create(URL), HttpWebRequest)
            Dim TaskResponse As HttpWebResponse = DirectCast(TaskRequest.GetResponse(), HttpWebResponse)
            Using put As New StreamReader(TaskResponse.GetResponseStream(), System.Text.Encoding.GetEncoding("GB2312"))
                Return put.ReadToEnd
            End Using
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Converts seconds since the Unix epoch to local time. 62135596800 is the number of seconds
    ''' from DateTime's zero tick to the epoch, and multiplying by 10^7 turns seconds into 100-ns
    ''' ticks, so 0 becomes the epoch in UTC before ToLocalTime shifts it. The ByRef argument is
    ''' never changed.
    ''' </summary>
    Public Shared Function unixTime2time(ByRef UnixTimeStamp As Long) As DateTime

        Return New DateTime((UnixTimeStamp + 62135596800L) * 10000000L).ToLocalTime
    End Function
   

    ''' <summary>
    ''' Percent-encodes every byte of the input as produced by Encoding.Default and leaves no
    ''' character literal. Hex gives uppercase digits without a leading zero, so PadLeft supplies
    ''' one: byte 10 becomes %0A and the letter A becomes %41.
    ''' </summary>
    Function GBKEncode(ByVal sInput As String) As String
        Dim sResult As String = ""
        Dim pInBytes As Byte() = System.Text.Encoding.Default.GetBytes(sInput)
        For i As Integer = 0 To pInBytes.Length - 1
            sResult += "%" & Hex(pInBytes(i)).PadLeft(2, "0"c)
        Next
        Return sResult
    End Function

    ''' <summary>
    ''' Runs the share loop over every LVSJ row for the target chosen in cbNT. Each branch follows
    ''' one pattern: arm Timer3 with cbtime seconds, navigate to the target's share page with the
    ''' row's fields in the query, show the countdown box, then find the submit control by tag and a
    ''' marker in its OuterHtml and click it. The box is modal and pumps messages, so the page loads
    ''' while it is up.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A failing statement is skipped instead of ending the run: a missing element, a null
        ' Document or a non-numeric cbtime only skips that line, and execution goes on with the
        ' next statement.
        On Error Resume Next
        ' Selects the same tab that FormMain_Load and LVSJ_DoubleClick pick when they show a page,
        ' so each share page is visible while it is driven.
        TabControl1.SelectedIndex = 1
        ' With cbmin ticked the form minimizes, and FormMain_Resize turns that into a tray icon
        ' for the length of the run.
        If cbmin.Checked = True Then
            Me.WindowState = FormWindowState.Minimized
        End If
        Select Case cbNT.Text
            ' The placeholder entry means no target is chosen, so only a prompt is shown and
            ' nothing is posted.
            Case "请选择"
                MsgBox("请选择你要疯享的地方！！")

            Case "爱逛街"
                Dim i As Integer
                ' SubItems(2) is appended straight after id= here, so this branch expects the bare
                ' item id in that column, as Button3_Click_1 stores it.
                For i = 0 To LVSJ.Items.Count - 1
                    Timer3.Enabled = True
                    ' cbtime is in seconds, so 8 gives an 8000 ms countdown before Timer3_Tick
                    ' closes the box shown below.
                    Timer3.Interval = cbtime.Text * 1000
                    ' Progress text, which NotifyIcon1_MouseMove also copies to the tray tooltip;
                    ' i + 1 turns the zero-based index into a count from 1.
                    Label5.Text = "当前店铺获取宝贝" & LVSJ.Items.Count & "个,正在发布" & i + 1 & "个宝贝"
                    Me.WebBrowser1.Navigate("https://guang.taobao.com/publish/p/item.htm?spm=2013.1.0.0.WQb533&no_check=true&source=54&item_id=" & LVSJ.Items(i).SubItems(2).Text)
                    ' The caption must equal the title Timer3_Tick searches for. Closing the box
                    ' by message counts as Cancel and the loop goes on, so only a user's OK stops
                    ' the run.
                    If MsgBox(cbtime.Text & "秒后自动取消，点击确认则停止疯享", MsgBoxStyle.OkCancel, "淘疯享提醒您") = MsgBoxResult.Ok Then
                        Exit For
                    End If
                    Dim h As HtmlElement
                    ' The first button whose markup contains 'submit' is clicked, and Exit For
                    ' stops after that one click so a page with several such buttons posts once.
                    For Each h In Me.WebBrowser1.Document.GetElementsByTagName("button")
                        If h.OuterHtml.Contains("submit") = True Then
                            h.InvokeMember("click")
                            Exit For
                        End If
                    Next
                    ' Blocks the UI thread for 4.5 s after the click, before the next row
                    ' navigates away; during the pause the window neither repaints nor handles
                    ' timer ticks.
                    Thread.Sleep(4500)

                Next
                ' After the last row or an early stop, the browser goes back to the target's main
                ' page.
                WebBrowser1.Navigate("https://guang.taobao.com/street/i/index.htm")


            Case "新浪微博"


                Dim i As Integer
                For i = 0 To LVSJ.Items.Count - 1
                    Timer3.Enabled = True
                    Timer3.Interval = cbtime.Text * 1000
                    Label5.Text = "当前店铺获取宝贝" & LVSJ.Items.Count & "个,正在发布" & i + 1 & "个宝贝"
                    ' The query carries an item link built from SubItems(2), a title made of the
                    ' name, the price and Now, and the picture from SubItems(4).
                    Me.WebBrowser1.Navigate("http://service.weibo.com/share/share.php?url=https://item.taobao.com/item.htm?id=" & LVSJ.Items(i).SubItems(2).Text & "&title=淘疯享——" & LVSJ.Items(i).SubItems(1).Text & "￥" & LVSJ.Items(i).SubItems(3).Text & "分享时间" & Now & "&appkey=YOUR_APP_KEY&pic=" & LVSJ.Items(i).SubItems(4).Text & "&searchPic=true")
                    If MsgBox(cbtime.Text & "秒后自动取消，点击确认则停止疯享", MsgBoxStyle.OkCancel, "淘疯享提醒您") = MsgBoxResult.Ok Then
                        Exit For
                    End If
                    Dim f As HtmlElement
                    ' This target's share control is an anchor, recognised by 'shareIt' in its
                    ' markup.
                    For Each f In WebBrowser1.Document.GetElementsByTagName("a")
                        If f.OuterHtml.Contains("shareIt") = True Then
                            f.InvokeMember("click")
                            Exit For
                        End If
                    Next
                    Thread.Sleep(4500)

                Next
                WebBrowser1.Navigate("http://weibo.com/")

            Case "QQ空间"
                Dim i As Integer
                For i = 0 To LVSJ.Items.Count - 1
                    Timer3.Enabled = True
                    Timer3.Interval = cbtime.Text * 1000
                    Label5.Text = "当前店铺获取宝贝" & LVSJ.Items.Count & "个,正在发布" & i + 1 & "个宝贝"
                    ' Unlike the other branches, the title here is Txttitle, the shop name that
                    ' Cburl_TextChanged extracted; the row's name, link and price go into desc
                    ' instead.
                    Me.WebBrowser1.Navigate("http://sns.qzone.qq.com/cgi-bin/qzshare/cgi_qzshare_onekey?url=http://qzone.qq.com/&title=淘疯享——" & Txttitle.Text & "&desc=淘疯享——" & LVSJ.Items(i).SubItems(1).Text & "https://item.taobao.com/item.htm?id=" & LVSJ.Items(i).SubItems(2).Text & "￥" & LVSJ.Items(i).SubItems(3).Text & "分享时间" & Now & "&summary=&site=&pics=" & LVSJ.Items(i).SubItems(4).Text)
                    If MsgBox(cbtime.Text & "秒后自动取消，点击确认则停止疯享", MsgBoxStyle.OkCancel, "淘疯享提醒您") = MsgBoxResult.Ok Then
                        Exit For
                    End If
                    ' Timer3 is stopped once the box has closed, so it does not keep polling for a
                    ' window during the click and the sleep.
                    Timer3.Enabled = False
                    Dim f As HtmlElement
                    For Each f In WebBrowser1.Document.GetElementsByTagName("span")
                        If f.OuterHtml.Contains("btn_s1_h28_r") = True Then
                            f.InvokeMember("click")
                            Exit For
                        End If
                    Next
                    Thread.Sleep(4500)
                Next
                WebBrowser1.Navigate("http://qzone.qq.com/")

            Case "一键分享"
                For i As Integer = 0 To LVSJ.Items.Count - 1
                    Timer3.Enabled = True
                    Timer3.Interval = cbtime.Text * 1000
                    Label5.Text = "当前店铺获取宝贝" & LVSJ.Items.Count & "个,正在发布" & i + 1 & "个宝贝"
                    ' Here Navigate gets a Uri object, so the text must form a valid absolute URI;
                    ' otherwise the constructor throws and On Error Resume Next skips only this
                    ' navigation.
                    Me.WebBrowser1.Navigate(New Uri("http://s.share.baidu.com/mshare?click=1&url=" & LVSJ.Items(i).SubItems(2).Text & "&uid=0&to=mshare&type=text&pic=" & LVSJ.Items(i).SubItems(4).Text & "&title=" & LVSJ.Items(i).SubItems(1).Text & "https://item.taobao.com/item.htm?id=" & LVSJ.Items(i).SubItems(2).Text & "￥" & LVSJ.Items(i).SubItems(3).Text & "RMB&key=&desc=" & LVSJ.Items(i).SubItems(1).Text & "https://item.taobao.com/item.htm?id=" & LVSJ.Items(i).SubItems(2).Text & "￥" & LVSJ.Items(i).SubItems(3).Text & "&comment=&relateUid=&searchPic=0&sign=on&l=19ihp1aq019ihp1bp819ihp1glr&linkid=i8bn7b43xhj&firstime="))
                    If MsgBox(cbtime.Text & "秒后自动取消，点击确认则停止疯享", MsgBoxStyle.OkCancel, "淘疯享提醒您") = MsgBoxResult.Ok Then
                        Exit For
                    End If
                    Timer3.Enabled = False
                    Dim elem As HtmlElement
                    For Each elem In Me.WebBrowser1.Document.GetElementsByTagName("a")
                        If elem.OuterHtml.Contains("content_c_submit") = True Then
                            elem.InvokeMember("click")
                            Exit For
                        End If
                    Next
                    Thread.Sleep(4500)
                Next
                WebBrowser1.Navigate("http://weibo.com/")

            Case "美丽说"
                Dim i As Integer
                For i = 0 To LVSJ.Items.Count - 1
                    Timer3.Enabled = True
                    Timer3.Interval = cbtime.Text * 1000
                    Label5.Text = "当前店铺获取宝贝" & LVSJ.Items.Count & "个,正在发布" & i + 1 & "个宝贝"
                    Me.WebBrowser1.Navigate(New Uri("http://www.meilishuo.com/meilishuo_share?siteurl=" & Cburl.Text & "&content=淘疯享——" & LVSJ.Items(i).SubItems(1).Text & "https://item.taobao.com/item.htm?id=" & LVSJ.Items(i).SubItems(2).Text & "￥" & LVSJ.Items(i).SubItems(3).Text & "&picurl=" & LVSJ.Items(i).SubItems(4).Text))

                    If MsgBox(cbtime.Text & "秒后自动取消，点击确认则停止疯享", MsgBoxStyle.OkCancel, "淘疯享提醒您") = MsgBoxResult.Ok Then
                        Exit For
                    End If
                    Timer3.Enabled = False
                    ' This target needs its comment field filled before posting, and the text
                    ' comes from TBBQ on the default Form2 instance that Button8 opens. No sleep
                    ' follows the click, so the next row navigates as soon as the loop comes
                    ' round.
                    WebBrowser1.Document.GetElementById("forwardContent").SetAttribute("value", Form2.TBBQ.Text)
                    Me.WebBrowser1.Document.GetElementById("forwardMaga").InvokeMember("click")


                Next
                WebBrowser1.Navigate("http://www.meilishuo.com")

            Case "蘑菇街"
                Dim i As Integer
                For i = 0 To LVSJ.Items.Count - 1
                    Timer3.Enabled = True
                    Timer3.Interval = cbtime.Text * 1000
                    Label5.Text = "当前店铺获取宝贝" & LVSJ.Items.Count & "个,正在发布" & i + 1 & "个宝贝"
                    Me.WebBrowser1.Navigate(New Uri("http://www.mogujie.com/mshare?url=http%3A%2F%2Fwww.mogujie.com%2Fnote%2F1lsb5j4%3Fshowtype%3Dimage%26imageid%3D198ibci%23&content=淘疯享——" & LVSJ.Items(i).SubItems(1).Text & "￥" & LVSJ.Items(i).SubItems(3).Text & "&pic=" & LVSJ.Items(i).SubItems(4).Text & "&from=mogujie"))
                    ' A one-second pause and DoEvents let the navigation start before the modal
                    ' box appears, and the box then carries the rest of the wait.
                    Thread.Sleep(1000)
                    Application.DoEvents()
                    If MsgBox(cbtime.Text & "秒后自动取消，点击确认则停止疯享", MsgBoxStyle.OkCancel, "淘疯享提醒您") = MsgBoxResult.Ok Then
                        Exit For
                    End If
                    Timer3.Enabled = False
                    Dim f As HtmlElement
                    For Each f In WebBrowser1.Document.GetElementsByTagName("a")
                        ' The marker is the share label text, matched anywhere in an anchor's
                        ' markup, so the first anchor that contains it is clicked.
                        If f.OuterHtml.Contains("分享") = True Then
                            f.InvokeMember("click")
                            Exit For
                        End If
                    Next
                    Thread.Sleep(4500)
                Next
                WebBrowser1.Navigate("http://www.mogujie.com/")

            Case "开心网"
                Dim i As Integer
                For i = 0 To LVSJ.Items.Count - 1
                    Timer3.Enabled = True
                    Timer3.Interval = cbtime.Text * 1000
                    Label5.Text = "当前店铺获取宝贝" & LVSJ.Items.Count & "个,正在发布" & i + 1 & "个宝贝"
                    ' SubItems(2) appears twice, once as the url parameter and once joined into
                    ' the content text with the name, the price and the picture link.
                    Me.WebBrowser1.Navigate(New Uri("http://www.kaixin001.com/rest/records.php?url=" & LVSJ.Items(i).SubItems(2).Text & "&style=11&content=淘疯享——" & """" & "https://item.taobao.com/item.htm?id=" & LVSJ.Items(i).SubItems(2).Text & LVSJ.Items(i).SubItems(1).Text & "￥" & LVSJ.Items(i).SubItems(3).Text & "元" & LVSJ.Items(i).SubItems(4).Text & "&stime=&sig="))
                    Thread.Sleep(1000)
                    Application.DoEvents()
                    If MsgBox(cbtime.Text & "秒后自动取消，点击确认则停止疯享", MsgBoxStyle.OkCancel, "淘疯享提醒您") = MsgBoxResult.Ok Then
                        Exit For
                    End If
                    Timer3.Enabled = False
                    Dim f As HtmlElement
                    For Each f In WebBrowser1.Document.GetElementsByTagName("input")
                        If f.OuterHtml.Contains("分享") = True Then
                            f.InvokeMember("click")
                            Exit For
                        End If
                    Next
                    Thread.Sleep(4500)

                Next
                WebBrowser1.Navigate("http://www.kaixin001.com/")

            Case "花瓣"
                Dim i As Integer
                For i = 0 To LVSJ.Items.Count - 1
                    Timer3.Enabled = True
                    Timer3.Interval = cbtime.Text * 1000
                    Label5.Text = "当前店铺获取宝贝" & LVSJ.Items.Count & "个,正在发布" & i + 1 & "个宝贝"
                    Me.WebBrowser1.Navigate(New Uri("http://huaban.com/bookmarklet/?url=https://item.taobao.com/item.htm?id=" & LVSJ.Items(i).SubItems(2).Text & "&title=淘疯享——" & LVSJ.Items(i).SubItems(1).Text & "￥" & LVSJ.Items(i).SubItems(3).Text & "&media=" & LVSJ.Items(i).SubItems(4).Text))
                    Thread.Sleep(1000)
                    Application.DoEvents()
                    If MsgBox(cbtime.Text & "秒后自动取消，点击确认则停止疯享", MsgBoxStyle.OkCancel, "淘疯享提醒您") = MsgBoxResult.Ok Then
                        Exit For
                    End If
                    Timer3.Enabled = False
                    ' Tags for this target come from Form2.TBBQ and are written into the shareTags
                    ' field before the span carrying the post label is clicked.
                    Me.WebBrowser1.Document.GetElementById("shareTags").SetAttribute("value", Form2.TBBQ.Text)
                    Dim f As HtmlElement
                    For Each f In WebBrowser1.Document.GetElementsByTagName("span")
                        If f.OuterHtml.Contains("采下来") = True Then
                            f.InvokeMember("click")
                            Exit For
                        End If
                    Next
                    Thread.Sleep(4500)

                Next
                WebBrowser1.Navigate("http://huaban.com/")

            Case "点点网"
                Dim i As Integer
                For i = 0 To LVSJ.Items.Count - 1
                    Timer3.Enabled = True
                    Timer3.Interval = cbtime.Text * 1000
                    Label5.Text = "当前店铺获取宝贝" & LVSJ.Items.Count & "个,正在发布" & i + 1 & "个宝贝"
                    Me.WebBrowser1.Navigate(New Uri("http://www.diandian.com/share?lo=https://item.taobao.com/item.htm?id=" & LVSJ.Items(i).SubItems(2).Text & "&ti=淘疯享——" & LVSJ.Items(i).SubItems(1).Text & "￥" & LVSJ.Items(i).SubItems(3).Text & "&type=link"))
                    Thread.Sleep(1000)
                    Application.DoEvents()
                    If MsgBox(cbtime.Text & "秒后自动取消，点击确认则停止疯享", MsgBoxStyle.OkCancel, "淘疯享提醒您") = MsgBoxResult.Ok Then
                        Exit For
                    End If
                    Timer3.Enabled = False
                    Dim f As HtmlElement
                    For Each f In WebBrowser1.Document.GetElementsByTagName("span")
                        If f.OuterHtml.Contains("ctrlbuttonpb-submittext") = True Then
                            f.InvokeMember("click")
                            Exit For
                        End If
                    Next
                    Thread.Sleep(4500)
                Next
                WebBrowser1.Navigate("http://www.diandian.com/home")

            Case "堆糖"
                Dim i As Integer
                For i = 0 To LVSJ.Items.Count - 1
                    Timer3.Enabled = True
                    Timer3.Interval = cbtime.Text * 1000
                    Label5.Text = "当前店铺获取宝贝" & LVSJ.Items.Count & "个,正在发布" & i + 1 & "个宝贝"
                    Me.WebBrowser1.Navigate(New Uri("http://www.duitang.com/collect/?url=https://item.taobao.com/item.htm?id=" & LVSJ.Items(i).SubItems(2).Text & "&title=淘疯享——" & Cburl.Text & "&desc=" & LVSJ.Items(i).SubItems(1).Text & "￥" & LVSJ.Items(i).SubItems(3).Text & "&img=" & LVSJ.Items(i).SubItems(4).Text))
                    Thread.Sleep(1000)
                    Application.DoEvents()
                    If MsgBox(cbtime.Text & "秒后自动取消，点击确认则停止疯享", MsgBoxStyle.OkCancel, "淘疯享提醒您") = MsgBoxResult.Ok Then
                        Exit For
                    End If
                    Timer3.Enabled = False
                    ' Same tag source as the branch above, written into this target's tag input
                    ' before its submit button is clicked.
                    Me.WebBrowser1.Document.GetElementById("al-tagsipt").SetAttribute("value", Form2.TBBQ.Text)
                    Dim f As HtmlElement
                    For Each f In WebBrowser1.Document.GetElementsByTagName("button")
                        If f.OuterHtml.Contains("submit") = True Then
                            f.InvokeMember("click")
                            Exit For
                        End If
                    Next
                    Thread.Sleep(4500)
                Next
                WebBrowser1.Navigate("http://www.duitang.com")

            Case "人人网"
                Dim i As Integer
                For i = 0 To LVSJ.Items.Count - 1
                    Timer3.Enabled = True
                    Timer3.Interval = cbtime.Text * 1000
                    Label5.Text = "当前店铺获取宝贝" & LVSJ.Items.Count & "个,正在发布" & i + 1 & "个宝贝"
                    Me.WebBrowser1.Navigate(New Uri("http://widget.renren.com/dialog/share?resourceUrl=" & LVSJ.Items(i).SubItems(2).Text & "&srcUrl=" & LVSJ.Items(i).SubItems(2).Text & "&title=淘疯享——" & Txttitle.Text & "&description=" & LVSJ.Items(i).SubItems(1).Text & "￥" & LVSJ.Items(i).SubItems(3).Text & LVSJ.Items(i).SubItems(2).Text & "&pic=" & LVSJ.Items(i).SubItems(4).Text))
                    Thread.Sleep(1000)
                    Application.DoEvents()
                    If MsgBox(cbtime.Text & "秒后自动取消，点击确认则停止疯享", MsgBoxStyle.OkCancel, "淘疯享提醒您") = MsgBoxResult.Ok Then
                        Exit For
                    End If
                    Timer3.Enabled = False
                    ' No Thread.Sleep follows the click in this branch, so the only spacing
                    ' between rows is the countdown box.
                    Dim f As HtmlElement
                    For Each f In WebBrowser1.Document.GetElementsByTagName("input")
                        If f.OuterHtml.Contains("分享") = True Then
                            f.InvokeMember("click")
                            Exit For
                        End If
                    Next
                Next
                WebBrowser1.Navigate("http://www.renren.com/")


            Case "淘宝收藏"
                Dim i As Integer
                For i = 0 To LVSJ.Items.Count - 1
                    Timer3.Enabled = True
                    ' Here the countdown is a fifth of the stated seconds: cbtime 8 gives 1600 ms,
                    ' although the box text still says 8.
                    Timer3.Interval = cbtime.Text * 200
                    Label5.Text = "当前店铺共获取宝贝" & LVSJ.Items.Count & "个,正在收藏" & i + 1 & "个宝贝"
                    ' Opens the item page itself. The favourite link is then found by its label
                    ' text and clicked, and a 2 s pause with DoEvents lets the click's request run
                    ' before the next item.
                    Me.WebBrowser1.Navigate("https://item.taobao.com/item.htm?id=" & LVSJ.Items(i).SubItems(2).Text)
                    If MsgBox(cbtime.Text & "秒后自动取消，点击确认则停止收藏宝贝", MsgBoxStyle.OkCancel, "淘疯享提醒您") = MsgBoxResult.Ok Then
                        Exit For
                    End If
                    Timer3.Enabled = False
                    Dim h As HtmlElement
                    For Each h In Me.WebBrowser1.Document.GetElementsByTagName("a")
                        If h.OuterHtml.Contains("收藏宝贝") = True Then
                            h.InvokeMember("click")
                            Exit For
                        End If
                    Next
                    Thread.Sleep(2000)
                    Application.DoEvents()
                Next
                ' Ends on the favourites list page after the last item or an early stop.
                WebBrowser1.Navigate("http://favorite.taobao.com/item_collect.htm?spm=")

        End Select

    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs)


    End Sub

    ''' <summary>
    ''' Clicks the first input on the current page whose markup contains the login label, then stops
    ''' looking.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim elem As HtmlElement
        For Each elem In Me.WebBrowser1.Document.GetElementsByTagName("input")
            If elem.OuterHtml.Contains("登 录") = True Then
                elem.InvokeMember("click")
                Exit For

            End If
        Next

    End Sub


    ''' <summary>
    ''' Posts &amp;H10 (WM_CLOSE) to a top-level window with the given title whenever the timer
    ''' ticks and such a window is open, which closes it as the comment below says. vbNullString
    ''' passes a null class name, so only the title is matched.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Dim hwnd As Integer
        hwnd = FindWindow(vbNullString, "Web 浏览器")
        ' FindWindow gives 0 when nothing matches, and any nonzero handle converts to True here.
        If hwnd Then
            ' 关闭IE
            PostMessage(hwnd, &H10, 0, 0)
        End If

    End Sub

    ''' <summary>
    ''' Loads whatever URL Cburl holds at startup and shows the browser tab.
    ''' </summary>
    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        WebBrowser1.Navigate(Cburl.Text)
        TabControl1.SelectedIndex = 1

    End Sub

    ''' <summary>
    ''' Fills and submits the login form of the site named in cbNT, finding fields by element id,
    ''' and then disables Timer2, so each enabling runs exactly one attempt. A missing element is
    ''' skipped by On Error Resume Next, and a site with no case falls straight through to the
    ''' disable.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        On Error Resume Next
        Select Case cbNT.Text
            Case "百度空间"
                Me.WebBrowser1.Document.GetElementById("userName").SetAttribute("value", Cburl.Text)
                Me.WebBrowser1.Document.GetElementById("password").SetAttribute("value", Cburl.Text)
                Dim f As HtmlElement
                For Each f In Me.WebBrowser1.Document.GetElementsByTagName("input")
                    ' Every submit input with exactly this value is clicked; this loop has no Exit
                    ' For.
                    If f.GetAttribute("type") = "submit" And f.GetAttribute("value") = "登录" Then
                        f.InvokeMember("click")
                    End If
                Next

            Case "新浪微博"
                Me.WebBrowser1.Document.GetElementById("username").SetAttribute("inp username ", Cburl.Text)
                Me.WebBrowser1.Document.GetElementById("password").SetAttribute("inp password ", Cburl.Text)
                Dim f As HtmlElement
                For Each f In Me.WebBrowser1.Document.GetElementsByTagName("a")
                    If f.GetAttribute("登录") = "submitStates" Then
                        f.InvokeMember("click")
                    End If
                Next

            Case "腾讯微博"
                Me.WebBrowser1.Document.GetElementById("u").SetAttribute("value", Cburl.Text)
                Me.WebBrowser1.Document.GetElementById("p").SetAttribute("value", Cburl.Text)
                Dim f As HtmlElement
                For Each f In Me.WebBrowser1.Document.GetElementsByTagName("input")
                    If f.GetAttribute("type") = "submit" And f.GetAttribute("value") = "登 录" Then
                        f.InvokeMember("click")
                    End If
                Next

            Case "腾讯朋友"
                Me.WebBrowser1.Document.GetElementById("u").SetAttribute("value", Cburl.Text)
                Me.WebBrowser1.Document.GetElementById("p").SetAttribute("value", Cburl.Text)
                Dim f As HtmlElement
                For Each f In Me.WebBrowser1.Document.GetElementsByTagName("input")
                    If f.GetAttribute("type") = "submit" And f.GetAttribute("value") = "登 录" Then
                        f.InvokeMember("click")
                    End If
                Next

            Case "QQ空间"
                Me.WebBrowser1.Document.GetElementById("u").SetAttribute("value", Cburl.Text)
                Me.WebBrowser1.Document.GetElementById("p").SetAttribute("value", Cburl.Text)
                Dim f As HtmlElement
                For Each f In WebBrowser1.Document.GetElementsByTagName("input")
                    If f.GetAttribute("type") = "submit" And f.GetAttribute("value") = "登 录" Then
                        f.InvokeMember("click")

                    End If
                Next

            Case "搜狐微博"
                Me.WebBrowser1.Document.GetElementById("email").SetAttribute("value", Cburl.Text)
                Me.WebBrowser1.Document.GetElementById("password").SetAttribute("value", Cburl.Text)
                Dim f As HtmlElement
                For Each f In WebBrowser1.Document.GetElementsByTagName("a")
                    ' For this site the first anchor whose markup contains the login label is
                    ' clicked, and the loop then stops.
                    If f.OuterHtml.Contains("登录") = True Then
                        f.InvokeMember("click")
                        Exit For
                    End If
                Next
            Case "网易微博"
                Me.WebBrowser1.Document.GetElementById("loginEmailInput").SetAttribute("value", Cburl.Text)
                Me.WebBrowser1.Document.GetElementById("loginPassword").SetAttribute("value", Cburl.Text)
                Dim f As HtmlElement
                For Each f In WebBrowser1.Document.GetElementsByTagName("a")
                    If f.OuterHtml.Contains("登录") = True Then
                        f.InvokeMember("click")
                        Exit For
                    End If
                Next

        End Select
        Timer2.Enabled = False
    End Sub

    ''' <summary>
    ''' On each text change, fetches the URL in Cburl and copies the shop name into Txttitle. The
    ''' name is the text between the home-page marker and the site suffix in the GB2312-decoded
    ''' page. A page with no match sets Txttitle to an empty string, which Txttitle_TextChanged
    ''' reports. If the download fails, the later lines fail too and are skipped, so Txttitle keeps
    ''' its previous text.
    ''' </summary>
    Private Sub Cburl_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cburl.TextChanged
        On Error Resume Next
        Dim wc As New WebClient
        Dim localHtml As Byte()
        ' DownloadData blocks the UI thread, and this handler runs for every keystroke typed into
        ' Cburl.
        localHtml = wc.DownloadData(Cburl.Text)
        Dim strHtml As String = System.Text.Encoding.GetEncoding("GB2312").GetString(localHtml)
        Txttitle.Text = Regex.Match(strHtml, "首页-([\S\s]*?)-淘宝网").Groups(1).Value

    End Sub

    ''' <summary>
    ''' Scrapes the loaded shop search page into LVSJ with regular expressions on the body HTML. It
    ''' navigates to the sorted search and lets a one-second countdown box hold the UI while the
    ''' page loads, then reads the DOM. New rows are appended after existing ones, and rows without
    ''' a name are dropped at the end.
    ''' </summary>
    Private Sub BTNGET_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNGET.Click
        On Error Resume Next
        Dim WebData As New System.Net.WebClient
        Dim DNSData As New System.Net.WebClient
        Dim maxhit As Integer
        Dim page As Integer
        Timer3.Enabled = True
        Timer3.Interval = 1000
        ' Only the sales and newest options navigate here; any other choice leaves the page that
        ' cbcheck_SelectedIndexChanged or Cburl_SelectedIndexChanged already loaded.
        If cbcheck.Text = "销量↓" Then
            WebBrowser1.Navigate(Cburl.Text & "/search.htm?search=y&orderType=hotsell_desc")
        ElseIf cbcheck.Text = "新品↓" Then
            WebBrowser1.Navigate(Cburl.Text & "/search.htm?search=y&orderType=newOn_desc")
        End If
        TabControl1.SelectedIndex = 0

        ' Timer3 closes this box after 1000 ms, and the modal wait is what gives the page time to
        ' load before Body is read.
        MsgBox("程序自动确认", vbOKOnly, "淘疯享提醒您")
        Timer3.Enabled = False
        Dim contents As String = ""
        Dim nextpage As String = ""
        contents = WebBrowser1.Document.Body.InnerHtml()

        ' A copy of the raw body HTML is placed in TextBox1.
        TextBox1.Text = contents
        ' Page count comes from the 'page-info' text 1/N: a body with 1/12 gives 12. With no
        ' match, Int of an empty string throws, the line is skipped and page stays 0.
        page = Int(Regex.Match(contents, "page-info"">1/([\S\s]*?)</span>").Groups(1).Value)
        nextpage = Regex.Match(WebBrowser1.Document.Body.InnerHtml(), "page-info"">1/([\S\s]*?)""  >下一页</a>").Groups(1).Value
        nextpage = Regex.Match(nextpage, "<a  href=""([\S\s]*?)=2").Groups(1).Value
        ' Total hit count comes from the search summary, with the same fallback to 0 when it is
        ' missing.
        maxhit = Int(Regex.Match(WebBrowser1.Document.Body.InnerHtml(), "共搜索到<span> ([\S\s]*?) </span>个符合条件的商品").Groups(1).Value)
        Label5.Text = "当前店铺共有宝贝" & maxhit & "个,共有" & page & "页"
        ' This loop runs exactly once, so only the result page already loaded is scraped.
        For o As Integer = 1 To 1
            Label5.Text = "当前店铺获取宝贝" & maxhit & "个"
            Dim html As String = WebBrowser1.Document.Body.InnerHtml
            ' Each match is one item block, from 'dl class=' to the next '</dl>', and the lazy
            ' group keeps neighbouring blocks apart.
            Dim reg As New System.Text.RegularExpressions.Regex("dl class=([\S\s]*?)</dl>")
            Dim itemstr As MatchCollection = reg.Matches(html)
            Dim i As Integer
            Dim content As String
            For i = 0 To itemstr.Count - 1
                ' A 20 ms pause and DoEvents for each item keep the window responsive while rows
                ' are added.
                System.Threading.Thread.Sleep(20)
                Application.DoEvents()
                Dim list As New ListViewItem
                ' Numbering continues from the current row count, so a second scrape without
                ' Button4 appends rows numbered after the earlier ones.
                list.Text = LVSJ.Items.Count + 1

                content = itemstr(i).Value
                ' Each regex takes the first match inside one `dl class=` block. A missing match
                ' yields "". The c-price text lands in column 3.
                Dim name As String = Regex.Match(content, "<img alt=""([\S\s]*?)"" src=").Groups(1).Value
                ' imgTag holds everything from the image's alt text to the end of the dt, and it
                ' is then searched for the picture src.
                Dim imgTag As String = Regex.Match(content, "<img alt=""([\S\s]*?)</dt>").Groups(1).Value
                Dim NUM As String = Regex.Match(content, "<a class=""item-name"" href=""([\S\s]*?)"" target=""_blank"">").Groups(1).Value
                Dim price As String = Regex.Match(content, "c-price"">([\S\s]*?)</span></div>").Groups(1).Value
                ' Captures the src up to the '.jpg_' size suffix ('.' in the pattern matches any
                ' character). With src="//x/y/b.jpg_240x240.jpg" the capture is //x/y/b, which the
                ' row later stores with 'http:' before it and '.jpg' after it.
                Dim pic As String = Regex.Match(imgTag, "src=""([\S\s]*?).jpg_").Groups(1).Value

                list.SubItems.Add(name)
                ' 'http:' is prefixed to the captured href, which yields an absolute link when the
                ' captured value starts with //; the picture below gets the same prefix.
                list.SubItems.Add("http:" & NUM)
                list.SubItems.Add(price)
                list.SubItems.Add("http:" & pic & ".jpg")
                LVSJ.Items.Add(list)

            Next

        Next
        On Error Resume Next
        Dim U As Integer
        ' Walks backwards so that removing a row does not shift the index of rows still to be
        ' checked; rows with an empty name column are dropped.
        For U = LVSJ.Items.Count - 1 To 0 Step -1
            If LVSJ.Items(U).SubItems(1).Text = "" Then
                LVSJ.Items(U).Remove()
            Else

            End If
        Next

        ' Reports the shop's total hit count against the number of rows kept.
        Label5.Text = "当前店铺共有宝贝" & maxhit & "个,只获取获取" & LVSJ.Items.Count & "个宝贝！！"
    End Sub

    ''' <summary>
    ''' Sends only the third row (index 2) to one share page as a single manual run, and does
    ''' nothing with fewer than three rows. The 'ok' box waits for the user, and that wait lets the
    ''' page load before the share link is looked up.
    ''' </summary>
    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If LVSJ.Items.Count < 3 Then Exit Sub
        Me.WebBrowser1.Navigate(New Uri("http://www.mogujie.com/mshare?url=" & LVSJ.Items(2).SubItems(2).Text & "&content=淘疯享——" & LVSJ.Items(2).SubItems(1).Text & "&pic=" & LVSJ.Items(2).SubItems(4).Text & "&from=mogujie"))
        MsgBox("ok")
        Dim f As HtmlElement
        For Each f In Me.WebBrowser1.Document.GetElementsByTagName("a")
            If f.OuterHtml.Contains("分享") = True Then
                f.InvokeMember("click")
                System.Threading.Thread.Sleep(1000)
                Application.DoEvents()

                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Whenever a shop is picked from Cburl, loads its search in the order chosen in cbcheck. The
    ''' False argument keeps the page in WebBrowser1 instead of a new window, and an unknown sort
    ''' label navigates nowhere.
    ''' </summary>
    Private Sub Cburl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cburl.SelectedIndexChanged

        If cbcheck.Text = "销量↓" Then
            WebBrowser1.Navigate(Cburl.Text & "/search.htm?spm=&orderType=hotsell_desc", False)
        ElseIf cbcheck.Text = "新品↓" Then
            WebBrowser1.Navigate(Cburl.Text & "/search.htm?search=y&orderType=newOn_desc", False)
        ElseIf cbcheck.Text = "价格↑" Then
            WebBrowser1.Navigate(Cburl.Text & "/search.htm?spm=&orderType=price_asc", False)
        ElseIf cbcheck.Text = "价格↓" Then
            WebBrowser1.Navigate(Cburl.Text & "/search.htm?spm=&orderType=price_desc", False)
        ElseIf cbcheck.Text = "人气↓" Then
            WebBrowser1.Navigate(Cburl.Text & "/search.htm?spm=&orderType=coefp_desc&bucket_id=", False)
        ElseIf cbcheck.Text = "收藏↓" Then
            WebBrowser1.Navigate(Cburl.Text & "/search.htm?spm=&orderType=hotkeep_desc", False)
        End If
    End Sub

    ''' <summary>
    ''' Empties the item list, so the next scrape by BTNGET numbers its rows from 1.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        LVSJ.Items.Clear()
    End Sub

    ''' <summary>
    ''' Closes the countdown box by its caption, the one that the share, favourite and scrape loops
    ''' give their countdown boxes. It keeps firing while enabled and does nothing when no such
    ''' window exists. An OK/Cancel box closed this way returns Cancel, which the loops read as
    ''' 'keep going'; an OK-only box is simply dismissed.
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        Dim hwnd As Integer
        hwnd = FindWindow(vbNullString, "淘疯享提醒您")
        If hwnd Then
            PostMessage(hwnd, &H10, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' After every page load, script errors are silenced, and alert, confirm, prompt, the modal
    ''' dialogs and window.open are set to null through execScript, so a page calling them opens no
    ''' dialog that would hold up the loops. sender is typed Object, so the DomDocument calls are
    ''' late-bound, and any that fail are skipped.
    ''' </summary>
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        On Error Resume Next
        AddHandler DirectCast(sender, WebBrowser).Document.Window.Error, AddressOf Window_Error
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        sender.Document.DomDocument.parentWindow.execScript("window.alert=null;")
        sender.Document.DomDocument.parentWindow.execScript("window.confirm=null;")
        sender.Document.DomDocument.parentWindow.execScript("window.prompt=null;")
        sender.Document.DomDocument.parentWindow.execScript("window.showModalDialog=null;")
        sender.Document.DomDocument.parentWindow.execScript("window.showModalessDialog=null;")
        sender.Document.DomDocument.parentWindow.execScript("window.open=null;")

    End Sub

    ''' <summary>
    ''' Marks each script error as handled so the browser shows no error dialog for it.
    ''' </summary>
    Private Sub Window_Error(ByVal sender As Object, ByVal e As HtmlElementErrorEventArgs)
        On Error Resume Next
        e.Handled = True
        AddHandler DirectCast(sender, WebBrowser).Document.Window.Error, AddressOf Window_Error

    End Sub

    ''' <summary>
    ''' Txttitle holds the shop name found by Cburl_TextChanged. A blank name is treated as a bad
    ''' URL and disables scraping and sharing until a page yields a name again.
    ''' </summary>
    Private Sub Txttitle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Txttitle.TextChanged
        If Not Txttitle.Text = "" Then
            BTNGET.Enabled = True
            Button1.Enabled = True
        Else
            MsgBox("输入的网址有错，请重新输入")
            BTNGET.Enabled = False
            Button1.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' Mirrors Cburl_SelectedIndexChanged: choosing a sort order reloads the current shop's search
    ''' in that order within WebBrowser1.
    ''' </summary>
    Private Sub cbcheck_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbcheck.SelectedIndexChanged
        If cbcheck.Text = "销量↓" Then
            WebBrowser1.Navigate(Cburl.Text & "/search.htm?spm=&orderType=hotsell_desc", False)
        ElseIf cbcheck.Text = "新品↓" Then
            WebBrowser1.Navigate(Cburl.Text & "/search.htm?search=y&orderType=newOn_desc", False)
        ElseIf cbcheck.Text = "价格↑" Then
            WebBrowser1.Navigate(Cburl.Text & "/search.htm?spm=&orderType=price_asc", False)
        ElseIf cbcheck.Text = "价格↓" Then
            WebBrowser1.Navigate(Cburl.Text & "/search.htm?spm=&orderType=price_desc", False)
        ElseIf cbcheck.Text = "人气↓" Then
            WebBrowser1.Navigate(Cburl.Text & "/search.htm?spm=&orderType=coefp_desc&bucket_id=", False)
        ElseIf cbcheck.Text = "收藏↓" Then
            WebBrowser1.Navigate(Cburl.Text & "/search.htm?spm=&orderType=hotkeep_desc", False)
        End If
    End Sub

    ''' <summary>
    ''' On minimize, the form leaves the taskbar and shows in the tray; any other state is recorded
    ''' in OldState, so the tray click returns the window to normal or maximized as it was before.
    ''' </summary>
    Private Sub FormMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If Me.WindowState = FormWindowState.Minimized Then
            NotifyIcon1.Icon = Me.Icon
            Me.ShowInTaskbar = False
            NotifyIcon1.Visible = True
        Else
            OldState = Me.WindowState
        End If

    End Sub

    ''' <summary>
    ''' Restores the state saved before minimizing, puts the form back in the taskbar and hides the
    ''' tray icon again.
    ''' </summary>
    Private Sub NotifyIcon1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon1.Click
        Me.WindowState = OldState
        Me.ShowInTaskbar = True
        NotifyIcon1.Visible = False
    End Sub


    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick


    End Sub

    ''' <summary>
    ''' The tray tooltip tracks the progress text in Label5 each time the pointer moves over the
    ''' icon.
    ''' </summary>
    Private Sub NotifyIcon1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseMove
        NotifyIcon1.Text = Label5.Text
    End Sub

    ''' <summary>
    ''' Warns when the chosen delay is under 8 seconds. cbtime.Text is compared as a number through
    ''' late binding, so '5' warns and '10' does not.
    ''' </summary>
    Private Sub cbtime_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cbtime.SelectedIndexChanged
        If cbtime.Text < 8 Then
            MsgBox("速度太快会导致发布出错，建议设置在8秒以上！！")
        End If
    End Sub
    ''' <summary>
    ''' Cancels pop-up windows and loads their target in WebBrowser1 instead, taking the browser's
    ''' current status text as the URL to open.
    ''' </summary>
    Private Sub WebBrowser1_NewWindow(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles WebBrowser1.NewWindow
        On Error Resume Next
        AddHandler DirectCast(sender, WebBrowser).Document.Window.Error, AddressOf Window_Error
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        e.Cancel = True ' 不弹窗口 

        Me.WebBrowser1.Navigate(Me.WebBrowser1.StatusText) ' 内部打开
    End Sub

    ''' <summary>
    ''' Deletes ticked rows, walking from the end so removals do not shift rows that are not yet
    ''' checked.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        On Error Resume Next
        Dim U As Integer
        For U = LVSJ.Items.Count - 1 To 0 Step -1
            If LVSJ.Items(U).Checked = True Then
                LVSJ.Items(U).Remove()
            Else

            End If
        Next

    End Sub

    ''' <summary>
    ''' Picking a target opens its login or home page in the browser tab, so the user can sign in
    ''' before running Button1, and focus then moves to Button1. A target with no case leaves the
    ''' page unchanged.
    ''' </summary>
    Private Sub cbNT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbNT.SelectedIndexChanged
        On Error Resume Next

        Select Case cbNT.Text
            Case "新浪微博"
                TabControl1.SelectedIndex = 1
                WebBrowser1.Navigate("http://weibo.com/")
            Case "人人网"
                TabControl1.SelectedIndex = 1
                WebBrowser1.Navigate("http://www.renren.com/")

            Case "QQ空间"
                TabControl1.SelectedIndex = 1
                WebBrowser1.Navigate("http://qzone.qq.com/")

            Case "一键分享"
                TabControl1.SelectedIndex = 1
                WebBrowser1.Navigate("https://passport.baidu.com/v2/?login")

            Case "爱逛街"
                TabControl1.SelectedIndex = 1
                WebBrowser1.Navigate("https://login.taobao.com/member/login.jhtml")

            Case "淘宝收藏"
                TabControl1.SelectedIndex = 1
                WebBrowser1.Navigate("https://login.taobao.com/member/login.jhtml")

            Case "开心网"
                TabControl1.SelectedIndex = 1
                WebBrowser1.Navigate("http://login.kaixin001.com/")

            Case "花瓣"
                TabControl1.SelectedIndex = 1
                WebBrowser1.Navigate("http://huaban.com")

            Case "堆糖"
                TabControl1.SelectedIndex = 1
                WebBrowser1.Navigate("http://www.duitang.com/login/")

            Case "点点网"
                TabControl1.SelectedIndex = 1
                WebBrowser1.Navigate("http://www.diandian.com/login")

        End Select
        Button1.Focus()
    End Sub

    ''' <summary>
    ''' Shows the result of unixTime2time for a fixed timestamp in a message box.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim timeStamp As Long = 1428638700
        MsgBox(unixTime2time(timeStamp))

    End Sub

    ''' <summary>
    ''' Adds every row to favourites through the add-collection popup page, but only when cbNT names
    ''' the shop-site option; otherwise the user is told to fetch items and log in first. The
    ''' countdown is cbtime * 200 ms, as in the favourite branch of Button1_Click.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        If cbNT.Text = "淘宝网" Then
            Dim i As Integer
            For i = 0 To LVSJ.Items.Count - 1
                Timer3.Enabled = True
                Timer3.Interval = cbtime.Text * 200
                Label5.Text = "当前店铺共获取宝贝" & LVSJ.Items.Count & "个,正在收藏" & i + 1 & "个宝贝"
                ' Right(..., 11) keeps the last 11 characters of SubItems(2): for a link ending in
                ' an 11-digit id only the id remains, and a bare 11-digit id is kept as it is.
                WebBrowser1.Navigate(New Uri("http://favorite.taobao.com/popup/add_collection.htm?id=" & (Microsoft.VisualBasic.Right(LVSJ.Items(i).SubItems(2).Text, 11)) & "&itemtype=1&scjjc=1&_tb_token_=YOUR_TB_TOKEN"))
                If MsgBox(cbtime.Text & "秒后自动取消，点击确认则停止收藏宝贝", MsgBoxStyle.OkCancel, "淘疯享提醒您") = MsgBoxResult.Ok Then
                    Exit For
                End If
                Timer3.Enabled = False
                Dim f As HtmlElement
                For Each f In WebBrowser1.Document.GetElementsByTagName("button")
                    If f.OuterHtml.Contains("submit") = True Then
                        f.InvokeMember("click")
                        Exit For

                    End If
                Next
                ' A 2 s pause plus DoEvents between items lets the submitted page start before the
                ' next navigation.
                Thread.Sleep(2000)
                Application.DoEvents()
            Next
            WebBrowser1.Navigate("http://favorite.taobao.com/item_collect.htm?spm=")

        Else
            MsgBox("请获取宝贝后，选择淘宝网登录后尝试")
        End If


    End Sub

    ''' <summary>
    ''' Opens the default Form2 instance, whose TBBQ text the share branches use as comment or tag
    ''' text.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Form2.Show()
    End Sub

    ''' <summary>
    ''' Writes the list as comma-separated text: a header row, then for each item its 1-based
    ''' position, name, link, price and picture, with every line ending in a comma. FilterIndex 2
    ''' preselects the CSV filter because filter indexes start at 1. Encoding.Default matches what
    ''' Button11 reads back.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        On Error Resume Next

        SaveFileDialog1.Filter = "txt文本 (*.txt)|*.txt|csv文档 (*.csv)|*.csv|doc文档 (*.doc)|*.doc"
        SaveFileDialog1.RestoreDirectory = True

        ' The default file name is today's date in yyyy-MM-dd followed by a fixed suffix.
        SaveFileDialog1.FileName = Format(Today, "yyyy-MM-dd") & "分享的宝贝"
        SaveFileDialog1.FilterIndex = 2

        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim DataPath As String = SaveFileDialog1.FileName
            '准备一个要写入文件的所有内容的字符串
            '这个字符串包含了数据
            Dim DataString As String
            Dim StrText As String
            '为字符流实例化一个文件流
            Dim fsWriter As New FileStream(DataPath, FileMode.Create)
            '把文件流包装到字符流中
            Dim swText As New StreamWriter(fsWriter, Encoding.Default)
            StrText = vbNullString
            For index As Integer = 0 To LVSJ.Items.Count - 1 Step 1
                ' The row number is the list position plus one, not the row's own Text, so a
                ' sorted list exports renumbered. A row named Bag priced 39.90 in first place
                ' gives 1,Bag,link,39.90,picture,.
                StrText = StrText & (index + 1) & "," & LVSJ.Items(index).SubItems(1).Text & "," & LVSJ.Items(index).SubItems(2).Text & "," & LVSJ.Items(index).SubItems(3).Text & "," & LVSJ.Items(index).SubItems(4).Text & "," & vbCrLf
            Next
            DataString = "序号,宝贝名称,网址,价格,主图" & vbCrLf & StrText
            ''写入
            swText.Write(DataString)
            ' Closing the writer flushes the buffered text, and the file stream is closed after
            ' it.
            swText.Close()
            fsWriter.Close()
        End If
    End Sub

    ''' <summary>
    ''' Appends rows from a CSV file to LVSJ. Each line is split on commas: field 0 becomes the
    ''' row's Text and fields 1 to 5 its sub-items, so a line written by Button10, which ends in a
    ''' comma, yields an empty sixth field. A line with fewer than six fields raises an index error
    ''' that On Error Resume Next skips, and that row is added with fewer columns.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        On Error Resume Next
        TabControl1.SelectedIndex = 1

        Dim input As String
        Dim I As Integer
        Me.OpenFileDialog1.FileName = "需要打开的csv"
        Me.OpenFileDialog1.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Me.OpenFileDialog1.Filter = "csv文档 (*.csv)|*.csv"
        Me.OpenFileDialog1.RestoreDirectory = True
        If Me.OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

            '读取，逐行读取
            Dim mySr As StreamReader
            mySr = New StreamReader(OpenFileDialog1.FileName, Encoding.Default)  '读文件流

            '如果读取成功
            If Not mySr Is Nothing Then
                While Not mySr.EndOfStream ' 如果没有读完，则循环
                    Dim Item As New ListViewItem '创建新的一行
                    input = mySr.ReadLine() ' 读入一行
                    Dim items() As String = input.Split(",") '将读入的行拆分成多个单元

                    Item.Text = items(0) ' 第一个单元是 编号
                    Item.SubItems.Add(items(1)) ' 第二个单元是 标题
                    Item.SubItems.Add(items(2))
                    Item.SubItems.Add(items(3))
                    Item.SubItems.Add(items(4))
                    Item.SubItems.Add(items(5))

                    LVSJ.Items.Add(Item) ' 添加新行
                    I = I + 1 '计数器加1
                End While
                ' Rows whose number cell is not numeric, such as the header line, are removed
                ' after loading.
                For index As Integer = 0 To LVSJ.Items.Count - 1
                    If Not IsNumeric(LVSJ.Items(index).SubItems(0).Text) Then
                        LVSJ.Items.Item(index).Remove()
                    Else
                    End If
                Next
                mySr.Close() '关闭文件
            End If
        End If
        ' Returns to the list tab once loading is done.
        TabControl1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Scrapes the loaded search page through the DOM and replaces the list, with each dl element
    ''' becoming one row. Its data-id attribute is the item id, the img inside gives the name and
    ''' picture, and a span containing 'c-price' gives the price. The four sub-items are added only
    ''' once such a span is found. A final pass removes rows whose name repeats an earlier one,
    ''' keeping the first.
    ''' </summary>
    Private Sub Button3_Click_1(sender As Object, e As EventArgs) Handles Button3.Click
        On Error Resume Next
        Dim WebData As New System.Net.WebClient
        Dim DNSData As New System.Net.WebClient
        Dim PIC As String
        Dim NUM As String
        Dim NAME As String
        Dim PRICE As String
        Timer3.Enabled = True
        ' This variant waits 5 s in the countdown box for the page to load.
        Timer3.Interval = 5000

        If cbcheck.Text = "销量↓" Then
            WebBrowser1.Navigate(Cburl.Text & "/search.htm?search=y&orderType=hotsell_desc")
        ElseIf cbcheck.Text = "新品↓" Then
            WebBrowser1.Navigate(Cburl.Text & "/search.htm?search=y&orderType=newOn_desc")
        ElseIf cbcheck.Text = "价格↑" Then
            WebBrowser1.Navigate(Cburl.Text & "/search.htm?search=y&orderType=price_asc")
        ElseIf cbcheck.Text = "价格↓" Then
            WebBrowser1.Navigate(Cburl.Text & "/search.htm?spm=&orderType=price_desc")
        ElseIf cbcheck.Text = "人气↓" Then
            WebBrowser1.Navigate(Cburl.Text & "/search.htm?spm=&orderType=coefp_desc&bucket_id=")
        ElseIf cbcheck.Text = "收藏↓" Then
            WebBrowser1.Navigate(Cburl.Text & "/search.htm?spm=&orderType=hotkeep_desc")

        End If
        TabControl1.SelectedIndex = 0
        MsgBox("程序自动确认", vbOKOnly, "淘疯享提醒您")
        Timer3.Enabled = False
        ' The list is cleared before filling, so rows here are numbered from 1 by ROW.
        LVSJ.Items.Clear()
        Dim ROW As Integer = 1
        For Each ele As HtmlElement In WebBrowser1.Document.GetElementsByTagName("dl")
            Dim LI As New ListViewItem
            ' ROW advances only when a price span is found, so a dl without one is still added as
            ' a row, and the next row gets the same number.
            LI.Text = ROW
            NUM = ele.GetAttribute("data-id")
            '在dl 里,寻找 img 标签，并获取 宝贝名称 和 图片地址 
            For Each img As HtmlElement In ele.GetElementsByTagName("img")
                NAME = img.GetAttribute("alt") '宝贝名称
                PIC = img.GetAttribute("src") '获取图片地址

                '在dl 里,寻找 span标签，找出价格 span标签内含有 c-price 字符时，进行处理
                For Each span As HtmlElement In ele.GetElementsByTagName("span")
                    If span.OuterHtml.Contains("c-price") Then
                        ' Only the number of the price text is kept, cents included: "￥39.90" → "39.90".
                        PRICE = Regex.Match(span.InnerText, "[\d.]+").Value
                        LI.SubItems.Add(NAME)
                        LI.SubItems.Add(NUM)
                        LI.SubItems.Add(PRICE)
                        ' Removing the _240x240.jpg thumbnail suffix leaves the full picture link:
                        ' //x/y/b.jpg_240x240.jpg becomes //x/y/b.jpg.
                        LI.SubItems.Add(Replace(PIC, "_240x240.jpg", ""))
                        ROW += 1
                    End If
                Next
            Next
            LVSJ.Items.Add(LI)
        Next

        ' Keeps the first row of each name. For each i, later rows are scanned from the end down
        ' to i + 1 and any with the same name are removed; scanning downwards means a removal
        ' never shifts an index still to be visited.
        For i As Integer = 0 To LVSJ.Items.Count - 1
            For j As Integer = LVSJ.Items.Count - 1 To i + 1 Step -1
                If LVSJ.Items(i).SubItems(1).Text = LVSJ.Items(j).SubItems(1).Text Then
                    LVSJ.Items(j).Remove()
                End If
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Sorts LVSJ by the clicked column, reversing the direction on each click. The comparer's
    ''' direction is read from the current Sorting flag before that flag is flipped: Ascending gives
    ''' an ascending sort and leaves the flag at Descending, and the next click then sorts
    ''' descending. Starting from SortOrder.None, the first click sorts descending.
    ''' </summary>
    Private Sub LVSJ_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles LVSJ.ColumnClick

        Dim sort_class As ColumnSort =
            New ColumnSort(e.Column)
        sort_class.bAscending =
            LVSJ.Sorting = SortOrder.Ascending
        If sort_class.bAscending Then
            LVSJ.Sorting = SortOrder.Descending
        Else
            LVSJ.Sorting = SortOrder.Ascending
        End If
        LVSJ.ListViewItemSorter = sort_class
        ' Assigning the sorter performs the sort, and clearing it straight away means rows added
        ' later keep their insertion order instead of being sorted into place.
        LVSJ.ListViewItemSorter = Nothing
    End Sub
    ''' <summary>
    ''' Comparer for the one ListView column chosen by the constructor's index; bAscending picks the
    ''' direction and must be set before the ListView sorts with it.
    ''' </summary>
    Public Class ColumnSort
        Implements IComparer
        Dim columnNum As Integer = 0
        Public bAscending As Boolean = True
        Sub New(column_to_sort As Integer)
            columnNum = column_to_sort
        End Sub
        ''' <summary>
        ''' Three-way comparison that returns 1, -1 or 0 as x is greater than, smaller than or equal
        ''' to y.
        ''' </summary>
        Private Function CompareNumbers(x As Double, y As Double) As Integer
            If x > y Then
                Return 1
            ElseIf x < y Then
                Return -1
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Two cells compare as numbers only when both parse as Double, so "9" sorts before "10"
        ''' and "39.90" before "100.00". Otherwise the comparison is by string.
        ''' </summary>
        Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer _
            Implements IComparer.Compare
            Dim itemX As ListViewItem = CType(a, ListViewItem)
            Dim itemY As ListViewItem = CType(b, ListViewItem)
            Dim x As String = itemX.SubItems(columnNum).Text
            Dim y As String = itemY.SubItems(columnNum).Text
            ' The descending branch runs the same test and negates the result: prices 39.90 and
            ' 100.00 compare as -1 when ascending and 1 when descending.
            If Me.bAscending Then
                Dim numX As Double, numY As Double
                If Double.TryParse(x, numX) AndAlso
                       Double.TryParse(y, numY) Then
                    Return CompareNumbers(numX, numY)
                Else
                    Return String.Compare(x, y)
                End If
            Else
                Dim numX As Double, numY As Double
                If Double.TryParse(x, numX) AndAlso
                       Double.TryParse(y, numY) Then
                    Return (-1 * CompareNumbers(numX, numY))
                Else
                    Return (-1 * String.Compare(x, y))
                End If
            End If
        End Function
    End Class

    ''' <summary>
    ''' Opens the double-clicked row's item page and shows the browser tab. With no row selected,
    ''' SelectedItems(0) fails and the line is skipped.
    ''' </summary>
    Private Sub LVSJ_DoubleClick(sender As Object, e As EventArgs) Handles LVSJ.DoubleClick
        On Error Resume Next
        Me.WebBrowser1.Navigate("https://item.taobao.com/item.htm?id=" & LVSJ.SelectedItems(0).SubItems(2).Text)
        TabControl1.SelectedIndex = 1
    End Sub

    Private Sub LVSJ_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LVSJ.SelectedIndexChanged
    End Sub


End Class
