'书站替身(stub): 代替够不着的书站 c0~c3.pp.cn, 按 books.txt 算出 Form.vb 向它发的四种请求的回答;
'其余主机和路径(更新服务器的文件也在内)一律 404. 程序经代理找到它: 启动时的 http_proxy, 测试里的 WebRequest.DefaultWebProxy.
Imports System.Net
Imports System.Text.RegularExpressions

Public Module BookSite
    Const PerPage = 3 '章节列表每页章数
    Const Sourceid = "8" '来源ID
    Dim Books As New List(Of String()) '书号, 书名, 作者, 类别, 状态, 字数
    Dim Chapters As New Dictionary(Of String, List(Of String())) '书号 -> 各章(标题, 正文各行)

    Sub Main(ByVal args() As String)
        Start(args(0))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    '在本机 port 端口开始服务
    Public Sub Start(ByVal port)
        Using r As New IO.StreamReader(GetType(BookSite).Assembly.GetManifestResourceStream("books.txt"))
            For Each line In r.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Skip(1)
                Dim f = line.Trim().Split("|"c)
                If IsNumeric(f(0)) Then Books.Add(f) : Chapters(f(0)) = New List(Of String()) Else Chapters(Books.Last()(0)).Add(f)
            Next
        End Using
        Dim l As New HttpListener
        l.Prefixes.Add("http://+:" & port & "/")
        l.Start()
        Dim t As New Threading.Thread(Sub() Serve(l)) With {.IsBackground = True}
        t.Start()
    End Sub

    Sub Serve(ByVal l As HttpListener)
        While True
            Dim c = l.GetContext()
            Dim body As String = Nothing
            Try
                body = Answer(c.Request.Url, c.Request.QueryString)
            Catch ex As Exception '参数不全等: 当作 404
            End Try
            If body Is Nothing Then
                c.Response.StatusCode = 404
                body = "not found"
            End If
            Dim bytes = Text.Encoding.UTF8.GetBytes(body)
            c.Response.ContentType = "text/html; charset=utf-8"
            c.Response.OutputStream.Write(bytes, 0, bytes.Length)
            c.Response.Close()
        End While
    End Sub

    Function Answer(ByVal url As Uri, ByVal q As Specialized.NameValueCollection) As String
        If Not Regex.IsMatch(url.Host, "^c[0-3]\.pp\.cn$") Then Return Nothing
        Dim path = url.AbsolutePath.TrimStart("/"c)
        If path = "i.php" And q("ct") = "sch" And q("ac") = "in" Then Return Search(q("keyword"))
        Dim b = Books.Find(Function(x) x(0) = If(q("bid"), q("bookid")))
        If b Is Nothing Then Return Nothing
        Dim list = Chapters(b(0))
        If path = "i.php" And q("ct") = "def" And q("ac") = "show" Then Return Show(b, list.Count)
        If q("sourceid") <> Sourceid Then Return Nothing
        If path = "ajax.php" And q("ct") = "ajax" And q("ac") = "in" Then Return Index(b(0), list, q("page"))
        Dim n = Val(q("chapterid"))
        If path = "i.php" And q("ct") = "book" And q("ac") = "in" And n >= 1 And n <= list.Count Then Return Chapter(list(n - 1), n)
        Return Nothing
    End Function

    '检索结果: 书名或作者含关键字的书
    Function Search(ByVal k As String) As String
        Dim hits = Books.FindAll(Function(x) k <> "" AndAlso (x(1).Contains(k) Or x(2).Contains(k)))
        If hits.Count = 0 Then Return "<html><body><div class='none'>暂无搜索结果</div></body></html>"
        Dim s = "<html><body>"
        For Each x In hits
            s &= "<div class='result_novel_title'><span onclick=""pub_jump('i.php?ct=def&ac=show&bid=" & x(0) & "')"">" & x(1).Replace(k, "<span class='red'>" & k & "</span>") &
                "</span><span class='author'>(" & x(2) & ")</span></div><p>" & x(3) & "-" & x(4) & "-" & x(5) & "</p><p class=""new"">" & Chapters(x(0)).Last()(0) & "</p>"
        Next
        Return s & "<div class='toTop'>回到顶部</div></body></html>"
    End Function

    '书页: 来源段和章节列表的分页
    Function Show(ByVal b() As String, ByVal count As Integer) As String
        Dim s = "<html><body><h1>" & b(1) & "</h1><div class='source'><p><span>来源网站</span></p></div></div><p onclick=""pub_jump('i.php?ct=book&ac=in&bid=" & b(0) &
            "&sourceid=" & Sourceid & "&from=shuqi')"">书山</p><div class='read'>转码阅读</div><select>"
        For p = 1 To (count + PerPage - 1) \ PerPage
            s &= "<option value=""" & p & """ >" & p & "</option>"
        Next
        Return s & "</select></body></html>"
    End Function

    '章节列表第 page 页, JSON 转义: 非 ASCII 为 \uXXXX, / 为 \/, " 为 \"
    Function Index(ByVal id As String, ByVal list As List(Of String()), ByVal page As String) As String
        Dim s = ""
        For i = (Val(page) - 1) * PerPage To Math.Min(Val(page) * PerPage, list.Count) - 1
            s &= "<div class='indexList' onclick=""pub_jump('i.php?ct=book&ac=in&bid=" & id & "&chapterid=" & (i + 1) & "&sourceid=" & Sourceid & "&from=shuqi')"" >" & list(i)(0) & "</div>"
        Next
        s = Regex.Replace(s.Replace("""", "\""").Replace("/", "\/"), "[^\x00-\x7f]", Function(m) "\u" & AscW(m.Value).ToString("x4"))
        Return "{""info3"":""" & s & """,""page"":""" & page & """}"
    End Function

    '章节页: 偶数章的正文后跟 getChapCache 脚本
    Function Chapter(ByVal c() As String, ByVal n As Integer) As String
        Dim s = "<html><head><title>" & c(0) & "</title></head><body><div class='readTitle' id='readTitle' style='font-size:20px;font-weight: bold;' >" & c(0) &
            "</div><div id='readContent'>" & String.Join("<br/>", c.Skip(1).Select(Function(x) Web.HttpUtility.HtmlEncode(x)))
        If n Mod 2 = 0 Then s &= "<script type='text/javascript'>getChapCache(" & n & ");</script>"
        Return s & "</div></body></html>"
    End Function
End Module
