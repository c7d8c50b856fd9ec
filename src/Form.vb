''' <summary>
''' Drives a novel search-and-download window. On load it sets up the embedded browsers and checks a
''' remote state and version to decide between closing, launching an updater or deleting leftover
''' executables. It then raises the Chk_Thread flag that the long loops poll. A search from the
''' keyword box reaches Go_Execute, which scrapes results from the parsing host, writes them as a
''' local HTML table and shows it in Showhtml. Clicking a result link completes a navigation in
''' Showhtml, whose handler reads the book ID and name back out of the link's id and queues
''' Download, which appends chapters to a text file while a .Lz file records progress.
''' </summary>
Public Class Form
    ''' <summary>
    ''' The product version segment is removed from the per-user data path, so the search cache file
    ''' written in Go_Execute lands in the same folder regardless of version.
    ''' </summary>
    Dim Userpath = Replace(Application.UserAppDataPath, Me.ProductVersion, "")
    Dim Download_Url = My.Resources.Download_Url.ToString '下载地址
    ''' <summary>
    ''' Config.RandNum picks the number placed into the host name below; the field is set once, so
    ''' every scrape in this form uses the same host for the form's lifetime.
    ''' </summary>
    Dim PP_Num = Config.RandNum(0, 3) '随机地址
    Dim PP_Url = "http://c" & PP_Num & ".pp.cn/" '解析地址
    ''' <summary>
    ''' Both executable paths are used only in Form_Load: ExePath is where an update is downloaded
    ''' and started from, and both files are deleted when state is 1 and the versions match.
    ''' </summary>
    Dim ExePath = Application.StartupPath & "/自动更新.exe" '最新EXE路径
    Dim OldExePath = Application.StartupPath & "/MYTXT小说下载器.exe" '旧EXE文件
    Public Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Config.ReleaseMemory() '释放内存
            ' With the cross-thread check off, touching a control from another thread raises no
            ' exception.
            Control.CheckForIllegalCrossThreadCalls = False '关闭线程检测
            baidu.Visible = False
            baidu.IsWebBrowserContextMenuEnabled = False
            baidu.WebBrowserShortcutsEnabled = False
            baidu.ScrollBarsEnabled = False
            baidu.ScriptErrorsSuppressed = True
            baidu.Navigate("http://www.baidu.com") '打开百度
            Me.Text = Me.Text & " V" & Me.ProductVersion
            ' UBound of the process array is the count minus one, so a value above 0 means at
            ' least one other process with this name is running, and this copy closes.
            If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) > 0 Then
                Me.Close()
            End If
            tj.Visible = False
            tj.IsWebBrowserContextMenuEnabled = False
            tj.WebBrowserShortcutsEnabled = False
            tj.ScrollBarsEnabled = False
            tj.ScriptErrorsSuppressed = True
            tj.Navigate(Download_Url & My.Resources.Soft.Tj_Main.ToString) '打开推荐
            ' Both update values are fetched before any decision; an empty string from either
            ' fetch is treated as an expired version.
            Dim Call_Main_State = Config.Gethtml(Download_Url & My.Resources.Soft.Txt_Update.ToString, True)
            Dim Call_Main_Version = Config.Gethtml(Download_Url & My.Resources.Soft.Txt_Version.ToString, True)
            ' When the expiry text itself cannot be fetched, a fixed message is shown instead;
            ' either way the form closes, and Exit Sub skips the version comparison below.
            If Call_Main_State = "" Or Call_Main_Version = "" Then
                Dim Call_Main_Expire = Config.Gethtml(Download_Url & My.Resources.Soft.Txt_Expire.ToString, True)
                If Call_Main_Expire <> "" Then
                    MsgBox(Call_Main_Expire)
                Else
                    MsgBox("目前版本已经过期,请到QQ群:1000000,下载最新版本.")
                End If
                Me.Close()
                Exit Sub '已关闭, 不再往下比较版本
            End If
            ' Call_Main_State is compared with the number 1 under late binding. Example: a remote
            ' version that differs from ProductVersion with state 1 downloads the updater to
            ' ExePath and starts it; the same version with state 1 deletes the updater and old
            ' executable; any other state does neither.
            If Call_Main_Version <> Me.ProductVersion And Call_Main_State = 1 Then
                Config.Download_File(Download_Url & My.Resources.Soft.Exe_Update.ToString, ExePath)
                Config.Start_File(ExePath)
            ElseIf Call_Main_State = 1 Then
                Config.Del_File(ExePath)
                Config.Del_File(OldExePath)
            End If
            ' The label's text acts as a run flag: search and download loops continue only while
            ' it reads 1, and Form_Closed sets it to 0.
            Chk_Thread.Text = "1" '开始走检测
            PictureBox.Visible = False
            ToolStripStatusLabel.Text = "页面加载完毕."
            Showhtml.Visible = True
            Showhtml.IsWebBrowserContextMenuEnabled = False
            Showhtml.WebBrowserShortcutsEnabled = False
            Showhtml.ScrollBarsEnabled = False
            Showhtml.ScriptErrorsSuppressed = True
            Dim Call_Main_Notice = Config.Gethtml(Download_Url & My.Resources.Soft.Txt_Notice.ToString, True)
            NoticeBox.Text = Call_Main_Notice
        Catch ex As Exception
            MsgBox("Form_Load函数:" & ex.Message)
        End Try
    End Sub
    Public Sub Form_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Try
            ' Setting the flag to 0 makes the loops in Download and Go_Execute stop at their next
            ' check.
            Chk_Thread.Text = "0" '关闭
        Catch ex As Exception
            MsgBox("Form_Closed:" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' A result link has href "#", so clicking it navigates Showhtml, and this completed navigation
    ''' serves as the click event. The focused element, when it is an anchor, carries the metadata
    ''' that Go_Execute packed into its id.
    ''' </summary>
    Public Sub Showhtml_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles Showhtml.DocumentCompleted
        Try
            If Showhtml.Document.ActiveElement.TagName = "A" Then
                Dim Temp = Showhtml.Document.ActiveElement.Id
                ' GetBody takes the text between each label and the following ]. Example: an id of
                ' bookid[12],bookname[Abc],... yields 12 and Abc.
                Dim Book_BookID = Config.GetBody(Temp, "bookid[", "]", False, False)
                Dim Book_Name = Config.GetBody(Temp, "bookname[", "]", False, False)
                Dim Book_Info = Config.GetBody(Temp, "bookinfo[", "]", False, False)
                SaveFileDialog.InitialDirectory = Application.StartupPath
                SaveFileDialog.Title = Book_Name
                SaveFileDialog.RestoreDirectory = True
                SaveFileDialog.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
                ' FilterIndex 2 makes the second filter, all files, the initial choice.
                SaveFileDialog.FilterIndex = 2
                SaveFileDialog.FileName = Book_Name & ".txt"
                If SaveFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim Savefilepath = SaveFileDialog.FileName
                    ' The progress path is built from the book name alone, so it resolves against
                    ' the current directory rather than the folder chosen in the dialog.
                    Dim Lzfilepath = Book_Name & ".Lz"
                    ' BeginInvoke queues Download to run after this handler returns, so the save
                    ' dialog has already closed before collection starts.
                    Me.BeginInvoke(New MethodInvoker(Sub() Me.Download(Savefilepath, Lzfilepath, Book_BookID, Book_Name))) '在界面线程上下载, 控件只在此线程操作
                End If
            End If
        Catch ex As Exception
            MsgBox("Showhtml_DocumentCompleted函数:" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Collects every chapter of one book into Filepath. Lzfilepath holds the number of chapters
    ''' already written, which is also the index of the next chapter to fetch. It is rewritten after
    ''' each chapter, so an interrupted run can be continued.
    ''' </summary>
    Public Sub Download(ByVal Filepath, ByVal Lzfilepath, ByVal Bookid, ByVal Bookname)
        Try
            Dim IsContinue = "no"
            Dim Start_Page = 0
            ' Resuming is offered only when both files exist. Answering No, or a missing file,
            ' leaves IsContinue at no, and the download starts over with both files emptied.
            If System.IO.File.Exists(Filepath) And System.IO.File.Exists(Lzfilepath) Then '上次下载还没有下载完毕
                Dim ChoseDownloadRes As New System.Windows.Forms.DialogResult  ' 选择再次下载的结果 
                ChoseDownloadRes = System.Windows.Forms.MessageBox.Show("选择《是》,继续下载,选择《否》重新下载.", "是否继续上次下载?", System.Windows.Forms.MessageBoxButtons.YesNo)
                Select Case ChoseDownloadRes
                    Case System.Windows.Forms.DialogResult.Yes  ' 选择下载 
                        IsContinue = "yes"
                        ' An empty progress file keeps Start_Page at 0. Int truncates the stored
                        ' number, and non-numeric text raises an exception handled by the Catch
                        ' below.
                        If System.IO.File.ReadAllText(Lzfilepath) <> "" Then
                            Start_Page = Int(System.IO.File.ReadAllText(Lzfilepath))
                        End If
                End Select
            End If
            log.AppendText(Bookname & ",开始采集." & vbCrLf)
            Dim m_Page = Config.Gethtml(PP_Url & "i.php?ct=def&ac=show&bid=" & Bookid, True) '章节列表页
            ' The source section of the book page decides the source ID. Without a pub_jump link
            ' it becomes 0, which sends control to the cannot-get-list branch further down.
            Dim pcname_ = Config.GetBody(m_Page, "来源网站</span></p></div></div>", "转码阅读</div>", False, False) '来源所在整段文本
            Dim m_Sourceid
            If InStr(pcname_, "pub_jump") > 0 Then
                m_Sourceid = Config.GetBody(pcname_, "&sourceid=", "&", False, False) '来源ID
            Else
                m_Sourceid = "0"
            End If
            Dim m_PageNum
            ' With a page selector, the count is taken from the text before the closing select
            ' tag, narrowed in two passes with the same markers; without one, the list is treated
            ' as a single page.
            If InStr(m_Page, "</option></select>") > 0 Then
                m_PageNum = Config.GetBody_(m_Page, """ >", "</option></select>")
                m_PageNum = Config.GetBody(m_PageNum, """ >", "</option></select>", False, False) '全书总页数
            Else
                m_PageNum = "1"
            End If
            Dim Chk_Page As Object = ""
            Dim Page As Object = 1
            If Int(m_Sourceid) > 0 And Int(m_PageNum) > 0 Then

                ' m_PageNum is a string, so m_PageNum + 1 is evaluated numerically under late
                ' binding. Example: 3 pages fetches pages 1, 2 and 3, appending each fragment to
                ' Chk_Page with a one-unit MySleep between requests.
                While Page < m_PageNum + 1 And Chk_Thread.Text = "1"  '循环读取章节列表
                    m_Page = Config.Gethtml(PP_Url & "/ajax.php?ct=ajax&ac=in&bookid=" & Bookid & "&sourceid=" & m_Sourceid & "&page=" & Page & "&desc=asc", True) '章节列表页
                    m_Page = Config.GetBody(m_Page, "{""info3"":""", """,""", False, False) '截取内容
                    m_Page = Replace(m_Page, "\u", "%u")
                    m_Page = Replace(m_Page, "\/", "/")
                    m_Page = Replace(m_Page, "\""", """")
                    Chk_Page = Chk_Page & m_Page
                    Page = Page + 1
                    Config.MySleep(1)
                End While
                Chk_Page = Config.getChr(Chk_Page)
                ' If the assembled list contains no pub_jump entry, no chapters are fetched and a
                ' message is shown instead.
                If InStr(Chk_Page, "pub_jump") > 0 Then
                    ' Each chapter entry is reduced to the argument of its pub_jump call followed
                    ' by |*| and a line break. After the Split below, each element starts with
                    ' that chapter's query text, and one leftover element follows the final break.
                    Chk_Page = Config.Reg_replace(Chk_Page, "([\s\S]*?)<div class='indexList' onclick=""pub_jump([\s\S]*?)"" >([\s\S]*?)", "$2|*|<pribetix>" & vbCrLf)
                    Chk_Page = Split(Chk_Page, vbCrLf)
                    If IsContinue = "yes" Then
                        ' The loops stop at UBound - 1 to leave out that leftover element.
                        ' Example: 10 chapters give 11 elements with UBound 10 and last index 9; a
                        ' stored count of 10 therefore means every chapter is done.
                        If Start_Page > UBound(Chk_Page) - 1 Then
                            log.AppendText(Bookname & ",没有新章节" & vbCrLf)
                        Else
                            For Page = Start_Page To UBound(Chk_Page) - 1
                                ' Checked before each chapter, so closing the form stops the
                                ' download between chapters; what was written stays in both files
                                ' for a later resume.
                                If Chk_Thread.Text = "0" Then
                                    Exit Sub
                                End If
                                Dim Arr_PageInfo = Split(Chk_Page(Page), "|*|")
                                ' The bid and chapterid values come from the query text captured
                                ' by the regex; the source ID found on the book page is sent with
                                ' every chapter request.
                                Dim Shell_BookID = Config.GetBody(Arr_PageInfo(0), "bid=", "&", False, False)
                                Dim Show_ChapterID = Config.GetBody(Arr_PageInfo(0), "chapterid=", "&", False, False)
                                Dim Sh_PageData = Config.Gethtml(PP_Url & "i.php?ct=book&ac=in&bid=" & Shell_BookID & "&chapterid=" & Show_ChapterID & "&sourceid=" & m_Sourceid & "&from=shuqi", True)
                                Sh_PageData = Config.GetBody(Sh_PageData, "<body>", "</body>", False, False)
                                Dim Sh_PageTitle = Config.GetBody(Sh_PageData, "<div class='readTitle' id='readTitle' style='font-size:20px;font-weight: bold;' >", "</div>", False, False) '内容标题
                                Dim Sh_PageContent
                                ' Pages containing getChapCache have a script after the content,
                                ' so the content is cut at the script tag; otherwise it ends at
                                ' the first closing div.
                                If InStr(Sh_PageData, "getChapCache") > 0 Then
                                    Sh_PageContent = Config.GetBody(Sh_PageData, "<div id='readContent'>", "<script type='text/javascript'>", False, False)
                                Else
                                    Sh_PageContent = Config.GetBody(Sh_PageData, "<div id='readContent'>", "</div>", False, False)
                                End If
                                Sh_PageContent = Config.FormatText(Sh_PageContent)
                                ' Title and content are appended with the system default ANSI
                                ' encoding, followed by a blank line between chapters.
                                System.IO.File.AppendAllText(Filepath, Sh_PageTitle & vbCrLf & Sh_PageContent & vbCrLf & vbCrLf, System.Text.Encoding.Default)
                                ' Writing Page + 1 after the append records chapters 0 through
                                ' Page as done, so a resume starts at the next index.
                                System.IO.File.WriteAllText(Lzfilepath, Page + 1, System.Text.Encoding.Default)
                                log.AppendText(Bookname & "," & Sh_PageTitle & "采集成功" & vbCrLf)
                                Config.MySleep(1)
                            Next
                        End If
                    Else
                        ' A fresh download empties both files before the loop, discarding any
                        ' earlier content for this book.
                        System.IO.File.WriteAllText(Lzfilepath, "")
                        System.IO.File.WriteAllText(Filepath, "")
                        ' Same per-chapter steps as the resume branch, starting from index 0.
                        For Page = 0 To UBound(Chk_Page) - 1
                            If Chk_Thread.Text = "0" Then
                                Exit Sub
                            End If
                            Dim Arr_PageInfo = Split(Chk_Page(Page), "|*|")
                            Dim Shell_BookID = Config.GetBody(Arr_PageInfo(0), "bid=", "&", False, False)
                            Dim Show_ChapterID = Config.GetBody(Arr_PageInfo(0), "chapterid=", "&", False, False)
                            Dim Sh_PageData = Config.Gethtml(PP_Url & "i.php?ct=book&ac=in&bid=" & Shell_BookID & "&chapterid=" & Show_ChapterID & "&sourceid=" & m_Sourceid & "&from=shuqi", True)
                            Sh_PageData = Config.GetBody(Sh_PageData, "<body>", "</body>", False, False)
                            Dim Sh_PageTitle = Config.GetBody(Sh_PageData, "<div class='readTitle' id='readTitle' style='font-size:20px;font-weight: bold;' >", "</div>", False, False) '内容标题
                            Dim Sh_PageContent
                            If InStr(Sh_PageData, "getChapCache") > 0 Then
                                Sh_PageContent = Config.GetBody(Sh_PageData, "<div id='readContent'>", "<script type='text/javascript'>", False, False)
                            Else
                                Sh_PageContent = Config.GetBody(Sh_PageData, "<div id='readContent'>", "</div>", False, False)
                            End If
                            Sh_PageContent = Config.FormatText(Sh_PageContent)
                            System.IO.File.AppendAllText(Filepath, Sh_PageTitle & vbCrLf & Sh_PageContent & vbCrLf & vbCrLf, System.Text.Encoding.Default)
                            System.IO.File.WriteAllText(Lzfilepath, Page + 1, System.Text.Encoding.Default)
                            log.AppendText(Bookname & "," & Sh_PageTitle & "采集成功" & vbCrLf)
                            Config.MySleep(1)
                        Next
                    End If
                Else
                    MsgBox("无法获取章节信息")
                End If
            Else
                MsgBox("无法获取章节列表")
                log.AppendText(Bookname & ",无法获取章节列表." & vbCrLf)
            End If
            ' Reached when the page loop ends because the flag was cleared, but not when Exit Sub
            ' leaves from inside a chapter loop.
            log.AppendText(Bookname & ",采集结束." & vbCrLf)
        Catch ex As Exception
            MsgBox("Download:" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Minimizing hides the window by making it fully transparent and removing it from the taskbar.
    ''' The tray menu item's text is switched so that ToolStripMenuItem1_Click knows which action to
    ''' take next.
    ''' </summary>
    Public Sub Form_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        Try
            If Me.WindowState = Windows.Forms.FormWindowState.Minimized Then '最小化到系统托盘
                Me.Opacity = 0 '窗体透明为0，即不可见
                Me.ShowInTaskbar = False '在任务栏中不显示窗体
                ToolStripMenuItem1.Text = "显示界面"
                NotifyIcon.ShowBalloonTip(1)
            Else
                Me.Opacity = 100
                Me.ShowInTaskbar = True
                ToolStripMenuItem1.Text = "隐藏界面"
            End If
        Catch ex As Exception
            MsgBox("Form_SizeChanged:" & ex.Message)
        End Try
    End Sub
    Public Sub NotifyIcon_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon.MouseDoubleClick
        Try
            ' IIf evaluates both choices and returns an Object that is assigned back as the window
            ' state: a double-click restores a minimized window and minimizes any other.
            Me.WindowState = IIf(WindowState = FormWindowState.Minimized, FormWindowState.Normal, FormWindowState.Minimized) '双击系统图标，窗体显示，保证可见性
        Catch ex As Exception
            MsgBox("NotifyIcon_MouseDoubleClick:" & ex.Message)
        End Try
    End Sub
    Public Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        Try
            ' The menu text is the state kept by Form_SizeChanged.
            If ToolStripMenuItem1.Text = "显示界面" Then
                Me.WindowState = FormWindowState.Normal     '显示所有窗体
            Else
                Me.WindowState = FormWindowState.Minimized     '隐藏所有窗体
            End If
        Catch ex As Exception
            MsgBox("ToolStripMenuItem1_Click:" & ex.Message)
        End Try
    End Sub
    Public Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        Try
            Me.Close()
        Catch ex As Exception
            MsgBox("ToolStripMenuItem2_Click:" & ex.Message)
        End Try
    End Sub
    Private Sub Showhtml_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Showhtml.PreviewKeyDown
        Try
            ' Any Ctrl combination moves focus to the keyword box, away from the browser.
            If e.Control = True Then
                keyword.Focus()
                If e.KeyCode = Keys.N Then
                    MsgBox("禁止使用CTRL+N组合键")
                End If
            End If
        Catch ex As Exception
            MsgBox("Showhtml_PreviewKeyDown:" & ex.Message)
        End Try
    End Sub
    Private Sub baidu_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles baidu.PreviewKeyDown
        Try
            ' In this browser every key press, with or without Ctrl, moves focus to the keyword
            ' box; Ctrl+N also shows a message.
            If e.Control = True Then
                keyword.Focus()
                If e.KeyCode = Keys.N Then
                    MsgBox("禁止使用CTRL+N组合键")
                    Exit Sub
                End If
            Else
                keyword.Focus()
            End If
        Catch ex As Exception
            MsgBox("baidu_PreviewKeyDown:" & ex.Message)
        End Try
    End Sub
    Public Sub keyword_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles keyword.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                Go()
            End If
        Catch ex As Exception
            MsgBox("keyword_KeyDown:" & ex.Message)
        End Try
    End Sub
    Public Sub Search_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Search.Click
        Try
            Go()
        Catch ex As Exception
            MsgBox("Search_Click:" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' If the hidden browser is still on its start page, a fixed query is typed into its wd field
    ''' and the first form is submitted; the search itself always goes through Go_Execute.
    ''' </summary>
    Public Sub Go()
        Try
            ' The comparison needs the exact URL string including the trailing slash, so any other
            ' page skips the submit.
            If baidu.Url.ToString = "http://www.baidu.com/" Then '当出现FLSH不加载时,百度一下,回到百度中
                baidu.Document.All("wd").SetAttribute("value", "读书搜")
                baidu.Document.Forms(0).InvokeMember("submit") '让百度自动提交表单
            End If
            ' BeginInvoke defers Go_Execute until after the current key or click handler returns.
            Me.BeginInvoke(New MethodInvoker(AddressOf Go_Execute)) '在界面线程上检索, 浏览器控件只在此线程操作
        Catch ex As Exception
            MsgBox("Go:" & ex.Message)
        End Try
    End Sub
    Public Sub Go_Execute()
        Try
            Dim TXT_Count = 0
            Dim Chk_Page = ""
            If Len(keyword.Text) > 0 Then
                Dim Key_Word As Object = keyword.Text
                ToolStripStatusLabel.Text = Key_Word & ",正在进行检索......"
                Showhtml.DocumentText = "" '刷新
                PictureBox.Visible = True
                ' The keyword is URL-encoded before it is placed in the query string.
                Key_Word = System.Web.HttpUtility.UrlEncode(Key_Word)
                ' The loop repeats only while the reply is empty. A no-results reply ends it after
                ' one pass, while empty replies are retried up to 5 times, because TXT_Count rises
                ' on every pass that lacks the no-results text. The flag is compared with the
                ' number 1 here.
                While Chk_Page = "" And Chk_Thread.Text = 1 And TXT_Count < 5
                    Dim Sh_html
                    Chk_Page = Config.Gethtml(PP_Url & "i.php?&ct=sch&ac=in&keyword=" & Key_Word, True) '检索信息
                    If InStr(Chk_Page, "暂无搜索结果") > 0 Then '没有资源可供下载
                        Sh_html = ""
                    Else
                        TXT_Count = TXT_Count + 1
                        Sh_html = Config.GetBody(Chk_Page, "<div class='result_novel_title'>", "<div class='toTop'", False, False) '截取列表内容
                        Sh_html = Replace(Sh_html, "<span class='ad_good'>优质内容</span>", "")
                        Sh_html = Replace(Sh_html, "<span class='red'>", "")
                        Sh_html = Replace(Sh_html, "</span>", "")
                        ' The <AMWB> marker is appended so that the next GetBody call has an end
                        ' marker at the very end of the result block.
                        Sh_html = Sh_html & "<AMWB>"
                        Sh_html = Config.GetBody(Sh_html, "span onclick=""pub_jump", "<AMWB>", False, False)
                        ' Each result becomes one line of bid|*|name|*|author|*|info|*|latest from
                        ' captures 2, 4, 6, 8 and 10. The wrapper tags are then removed, and the
                        ' element after the last line break is skipped by the loop bound.
                        Sh_html = Config.Reg_replace(Sh_html, "([\s\S]*?)bid=([\s\S]*?)'([\s\S]*?)"">([\s\S]*?)<([\s\S]*?)>\(([\s\S]*?)\)([\s\S]*?)<p>([\s\S]*?)</p>([\s\S]*?)"">([\s\S]*?)</p>([\s\S]*?)", "<pribetix>$2|*|$4|*|$6|*|$8|*|$10</pribetix>" & vbCrLf)
                        Sh_html = Replace(Sh_html, "<pribetix>", "")
                        Sh_html = Replace(Sh_html, "</pribetix>", "")
                        Dim SH_arr = Split(Sh_html, vbCrLf)
                        Sh_html = ""
                        For i = 0 To UBound(SH_arr) - 1
                            If Chk_Thread.Text = "0" Then
                                Exit Sub
                            End If
                            Dim Arr_Book_Info = Split(SH_arr(i), "|*|")
                            Dim Book_BookID = Arr_Book_Info(0)
                            Dim Book_Name = Arr_Book_Info(1)
                            Dim Book_Author = Arr_Book_Info(2)
                            Dim Book_Info, Book_Zt
                            ' The fourth field is split on -, and the second and third parts
                            ' become the status and the bracketed value. Example: a-b-c yields b
                            ' and c.
                            If InStr(Arr_Book_Info(3), "-") > 0 Then
                                Book_Info = Split(Arr_Book_Info(3), "-")(1)
                                Book_Zt = Split(Arr_Book_Info(3), "-")(2)
                            Else
                                Book_Info = ""
                                Book_Zt = ""
                            End If
                            Dim Book_Latest = Arr_Book_Info(4)
                            Dim shtml
                            ' Serialized books show the latest chapter in the link title, and
                            ' others a complete-book title. Both encode bookid, bookname,
                            ' bookauthor and bookinfo in the link id for
                            ' Showhtml_DocumentCompleted to read.
                            If Book_Info = "连载" Then '选择来源时需要
                                shtml = "<tr><td>《<a href=""#"" id=""bookid[" & Book_BookID & "],bookname[" & Book_Name & "],bookauthor[" & Book_Author & "],bookinfo[" & Book_Info & "]"" title=""" & Book_Name & " 最新章节:" & Book_Latest & """>" & Book_Name & "</a>》,作者:" & Book_Author & "</td><td><font color='red'>" & Book_Info & "(" & Book_Zt & ")</font></td></tr>"
                            Else
                                shtml = "<tr><td>《<a href=""#"" id=""bookid[" & Book_BookID & "],bookname[" & Book_Name & "],bookauthor[" & Book_Author & "],bookinfo[" & Book_Info & "]"" title=""" & Book_Name & " 全本"">" & Book_Name & "</a>》,作者:" & Book_Author & "</td><td><font color='red'>" & Book_Info & "(" & Book_Zt & ")</font></td></tr>"
                            End If
                            Sh_html = Sh_html & shtml
                            Config.MySleep(1)
                        Next
                    End If
                    If Len(Sh_html) > 0 Then
                        ' The cache file is emptied and then written as UTF-8, matching the
                        ' charset meta tag, so the browser decodes the names correctly.
                        System.IO.File.WriteAllText(Userpath & "Cache_Show.html", "")
                        System.IO.File.AppendAllText(Userpath & "Cache_Show.html", "<html><head><meta http-equiv=""content-type"" content=""text/html;charset=utf-8""></head><body style=""margin:0""><table style=""font:12px;"">" & Sh_html & "</table></body></html>", System.Text.Encoding.UTF8)
                        ' Loading the file navigates Showhtml. Its DocumentCompleted handler then
                        ' runs, but it acts only when the focused element is an anchor.
                        Showhtml.Url = New System.Uri(Userpath & "Cache_Show.html")
                    Else
                        ' Shown on every pass whose result is empty, including retries after empty
                        ' replies.
                        MsgBox("检索结果不存在")
                    End If
                    PictureBox.Visible = False
                    ToolStripStatusLabel.Text = "检索完毕."
                    Config.MySleep(1)
                End While
            Else
                MsgBox("请输入您要查找的书籍名称")
            End If
        Catch ex As Exception
            MsgBox("Go_Execute函数:" & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' On each tick the whole log is replaced with a single timestamped line, so earlier entries
    ''' are dropped.
    ''' </summary>
    Public Sub Cls_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cls.Tick
        Try
            Config.ReleaseMemory() '清理内存
            log.Text = "-----清理日志完毕-----" & Now() & vbCrLf '情况记录日志
        Catch ex As Exception
            MsgBox("Cls_Tick:" & ex.Message)
        End Try
    End Sub
    Public Sub keyword_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles keyword.MouseClick
        '左键全部选择
        keyword.SelectAll()
    End Sub
End Class
