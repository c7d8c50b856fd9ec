'程序的各项工作: Form 按程序的方式构造(不显示, 在 Form_Load 的检查之后), 调用它自己的方法
Public Class Jobs
    ''' <summary>
    ''' The test expects this text from the version check that runs when the form loads.
    ''' </summary>
    Const Expired = "目前版本已经过期,请到QQ群:1000000,下载最新版本."
    ''' <summary>
    ''' Each chapter in the file is a title line, its body lines, then a blank line; the quotes and
    ''' &amp; in Ch2 check that the stub's HTML-encoded lines come back decoded.
    ''' </summary>
    Const Ch1 = "第一章 出山" & vbCrLf & "晨雾未散, 少年背起竹篓." & vbCrLf & "山路弯弯, 三天才到镇上." & vbCrLf & vbCrLf
    Const Ch2 = "第二章 小镇" & vbCrLf & "镇口有棵老槐树." & vbCrLf & "树下坐着卖茶的 ""阿婆"" & 她的猫." & vbCrLf & vbCrLf
    ''' <summary>
    ''' xUnit builds a new Jobs for each test, so each test gets its own empty temporary folder.
    ''' </summary>
    Dim Dir = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
    Dim Txt = IO.Path.Combine(Dir, "青山记.txt"), Lz = IO.Path.Combine(Dir, "青山记.Lz")
    Sub New()
        UseSite()
    End Sub
    Function Titles(ByVal path) As String()
        ' 第.章 matches one-character numerals only, which is enough for chapters one to seven.
        Return Regex.Matches(IO.File.ReadAllText(path), "第.章 \S+").Cast(Of Match).Select(Function(m) m.Value).ToArray()
    End Function

    <Fact> Sub Start_ShowsExpiryAndCloses()
        Dim f As New 读书搜.Form
        ' Show runs the load handler, which must raise only the expiry box and leave the form
        ' hidden.
        Assert.Equal({Expired}, Boxes(AddressOf f.Show))
        Assert.False(f.Visible)
        Assert.Equal("0", f.Chk_Thread.Text)
    End Sub

    <Fact> Sub Tray_MinimiseHidesAndMenuOrDoubleClickToggles()
        Dim f As New 读书搜.Form
        f.ToolStripMenuItem1.PerformClick()
        ' Each menu click flips the tray state, and the checks follow a raised SizeChanged; the
        ' second round restores opacity 1 and the taskbar button.
        Raise(f, "OnSizeChanged", EventArgs.Empty)
        Assert.Equal(New Object() {0.0, False, "显示界面"}, {f.Opacity, f.ShowInTaskbar, f.ToolStripMenuItem1.Text})
        f.ToolStripMenuItem1.PerformClick()
        Raise(f, "OnSizeChanged", EventArgs.Empty)
        Assert.Equal(New Object() {1.0, True, "隐藏界面"}, {f.Opacity, f.ShowInTaskbar, f.ToolStripMenuItem1.Text})
        ' Double-clicking the tray icon switches between Minimized and Normal.
        Raise(f.NotifyIcon, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
        Assert.Equal(FormWindowState.Minimized, f.WindowState)
        Raise(f.NotifyIcon, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
        Assert.Equal(FormWindowState.Normal, f.WindowState)
        ' The second menu item disposes the form.
        f.ToolStripMenuItem2.PerformClick()
        Assert.True(f.IsDisposed)
    End Sub

    <Fact> Sub KeyGuard_RefusesCtrlN()
        Dim f As New 读书搜.Form
        Assert.Equal({"禁止使用CTRL+N组合键", "禁止使用CTRL+N组合键"}, Boxes(Sub()
                                                                     Raise(f.Showhtml, "OnPreviewKeyDown", New PreviewKeyDownEventArgs(Keys.Control Or Keys.N))
                                                                     Raise(f.baidu, "OnPreviewKeyDown", New PreviewKeyDownEventArgs(Keys.Control Or Keys.N))
                                                                     ' Ctrl+C and a plain A must raise no box, so exactly
                                                                     ' two boxes show that only Ctrl+N is refused, in
                                                                     ' both browser controls.
                                                                     Raise(f.Showhtml, "OnPreviewKeyDown", New PreviewKeyDownEventArgs(Keys.Control Or Keys.C))
                                                                     Raise(f.baidu, "OnPreviewKeyDown", New PreviewKeyDownEventArgs(Keys.A))
                                                                 End Sub))
    End Sub

    <Fact> Sub KeywordClick_SelectsAll()
        Dim f As New 读书搜.Form
        f.keyword.Text = "青山记"
        Raise(f.keyword, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        ' 青山记 has three characters, so a selection length of 3 means the click selected all of it.
        Assert.Equal(3, f.keyword.SelectionLength)
    End Sub

    <Fact> Sub LogCleanup_ResetsLog()
        Dim f As New 读书搜.Form
        f.log.Text = "旧日志"
        Raise(f.Cls, "OnTick", EventArgs.Empty)
        ' The whole old log is replaced by one marker line that ends in CRLF.
        Assert.Matches("^-----清理日志完毕-----.+\r\n$", f.log.Text)
    End Sub

    <Fact> Sub Search_ListsMatchingBooks()
        Dim f As New 读书搜.Form
        ' Userpath is private and is read by reflection; the old page is deleted so that the check
        ' reads the file this search writes.
        Dim page = f.GetType().GetField("Userpath", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f) & "Cache_Show.html"
        IO.File.Delete(page)
        f.keyword.Text = "山"
        Assert.Empty(Boxes(AddressOf f.Go_Execute))
        Dim html = IO.File.ReadAllText(page)
        ' 山 matches 青山记 and 山河志 but not 雨巷; the latest-chapter title for book 1 comes from the
        ' stub's last chapter.
        Assert.Contains("id=""bookid[1],bookname[青山记],bookauthor[林远],bookinfo[连载]"" title=""青山记 最新章节:第七章 入城"">青山记</a>》,作者:林远</td><td><font color='red'>连载(12000)", html)
        Assert.Contains("id=""bookid[2],bookname[山河志],bookauthor[苏白],bookinfo[完结]"" title=""山河志 全本"">山河志</a>》,作者:苏白</td><td><font color='red'>完结(8000)", html)
        Assert.DoesNotContain("雨巷", html)
    End Sub

    <Fact> Sub Search_NoResultOrNoKeyword()
        Dim f As New 读书搜.Form
        f.keyword.Text = "无此书"
        Assert.Equal({"检索结果不存在"}, Boxes(AddressOf f.Go_Execute))
        f.keyword.Text = ""
        Assert.Equal({"请输入您要查找的书籍名称"}, Boxes(AddressOf f.Go_Execute))
    End Sub

    <Fact> Sub Download_WritesEveryChapterInOrder()
        Dim f As New 读书搜.Form
        ' Seven chapters at three per index page need (7 + 3 - 1) \ 3 = 3 pages, so the download
        ' must follow every page; chapter 2 carries the stub's getChapCache script, and an exact
        ' match on Ch2 shows the script is left out.
        Assert.Empty(Boxes(Sub() f.Download(Txt, Lz, "1", "青山记")))
        Assert.StartsWith(Ch1 & Ch2 & "第三章 夜雨", IO.File.ReadAllText(Txt))
        Assert.Equal({"第一章 出山", "第二章 小镇", "第三章 夜雨", "第四章 旧友", "第五章 渡口", "第六章 江上", "第七章 入城"}, Titles(Txt))
        ' The .Lz file holds the number of the last chapter saved.
        Assert.Equal("7", IO.File.ReadAllText(Lz))
        Assert.Equal(7, Regex.Matches(f.log.Text, "青山记,第.章 \S+采集成功").Count)
        Assert.EndsWith("青山记,第七章 入城采集成功" & vbCrLf & "青山记,采集结束." & vbCrLf, f.log.Text)
    End Sub

    <Fact> Sub Resume_YesGoesOnNoStartsAgain()
        Dim f As New 读书搜.Form
        IO.File.WriteAllText(Txt, "前五章" & vbCrLf)
        IO.File.WriteAllText(Lz, "5")
        ' An existing .Lz of 5 brings one prompt; Yes keeps the old text and appends only chapters
        ' 6 and 7.
        Assert.Equal({"选择《是》,继续下载,选择《否》重新下载."}, Boxes(Sub() f.Download(Txt, Lz, "1", "青山记"), DialogResult.Yes))
        Assert.StartsWith("前五章" & vbCrLf & "第六章 江上", IO.File.ReadAllText(Txt))
        Assert.Equal({"第六章 江上", "第七章 入城"}, Titles(Txt))
        Assert.Equal("7", IO.File.ReadAllText(Lz))
        ' No starts again from chapter 1 and rewrites the whole file.
        Assert.Single(Boxes(Sub() f.Download(Txt, Lz, "1", "青山记"), DialogResult.No))
        Assert.StartsWith(Ch1, IO.File.ReadAllText(Txt))
        Assert.Equal(7, Titles(Txt).Length)
    End Sub

    <Fact> Sub Close_StopsRunningDownloadBeforeNextChapter()
        Dim f As New 读书搜.Form
        ' Closing the form as soon as the first chapter is logged must stop the loop before
        ' chapter 2, which leaves Lz at 1 and Chk_Thread at 0.
        AddHandler f.log.TextChanged, Sub() If f.log.Text.Contains("采集成功") Then Raise(f, "OnClosed", EventArgs.Empty)
        Assert.Empty(Boxes(Sub() f.Download(Txt, Lz, "1", "青山记")))
        Assert.Equal("0", f.Chk_Thread.Text)
        Assert.Equal(Ch1, IO.File.ReadAllText(Txt))
        Assert.Equal("1", IO.File.ReadAllText(Lz))
        Assert.DoesNotContain("采集结束", f.log.Text)
    End Sub

    <Fact> Sub Download_UnknownBookHasNoChapterList()
        Dim f As New 读书搜.Form
        ' The stub does not know book 99 and answers 404; the test expects one box, a log line and
        ' no text file.
        Assert.Equal({"无法获取章节列表"}, Boxes(Sub() f.Download(Txt, Lz, "99", "无书")))
        Assert.Contains("无书,无法获取章节列表." & vbCrLf, f.log.Text)
        Assert.False(IO.File.Exists(Txt))
    End Sub
End Class
